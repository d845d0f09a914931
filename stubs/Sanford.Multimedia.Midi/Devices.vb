' Stand-in for the Sanford MIDI library's devices and for the Launchpad itself: the input device
' reads MIDI messages as lines "status data1 data2" (decimal, status = command + channel) from
' standard input, and the output device writes them to standard output in the same form.
Namespace Sanford.Multimedia.Midi

    Public Enum ChannelCommand
        NoteOn = &H90
        Controller = &HB0
    End Enum

    Public Class ChannelMessage
        Public ReadOnly Command As ChannelCommand
        Public ReadOnly MidiChannel As Integer
        Public ReadOnly Data1 As Integer
        Public ReadOnly Data2 As Integer

        Public Sub New(ByVal command As ChannelCommand, ByVal channel As Integer, ByVal data1 As Integer, ByVal data2 As Integer)
            Me.Command = command
            MidiChannel = channel
            Me.Data1 = data1
            Me.Data2 = data2
        End Sub
    End Class

    Public Class ChannelMessageEventArgs
        Inherits EventArgs
        Public ReadOnly Message As ChannelMessage

        Public Sub New(ByVal message As ChannelMessage)
            Me.Message = message
        End Sub
    End Class

    Public Class InputDevice
        Implements IDisposable

        Public Const DeviceName As String = "Launchpad stand-in (standard input)"
        Public Event ChannelMessageReceived As EventHandler(Of ChannelMessageEventArgs)
        Private ReadOnly context As Threading.SynchronizationContext = Threading.SynchronizationContext.Current
        Private recording As Boolean

        ''' <summary>
        ''' The ID is ignored and nothing is opened, so any number works, while the library opens
        ''' that MIDI input device and throws when it cannot.
        ''' </summary>
        Public Sub New(ByVal deviceID As Integer)
        End Sub

        Public Sub StartRecording()
            recording = True
            Dim reader As New Threading.Thread(AddressOf ReadInput)
            reader.IsBackground = True
            reader.Start()
        End Sub

        Private Sub ReadInput()
            Dim line As String = Console.In.ReadLine()
            While line IsNot Nothing AndAlso recording
                Dim parts() As String = line.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
                If parts.Length = 3 Then
                    Dim status As Integer = CInt(parts(0))
                    Dim args As New ChannelMessageEventArgs(New ChannelMessage(status And &HF0, status And &HF, CInt(parts(1)), CInt(parts(2))))
                    If context Is Nothing Then
                        RaiseEvent ChannelMessageReceived(Me, args)
                    Else
                        context.Post(Sub(state) RaiseEvent ChannelMessageReceived(Me, args), Nothing)
                    End If
                End If
                line = Console.In.ReadLine()
            End While
        End Sub

        Public Sub StopRecording()
            recording = False
        End Sub

        Public Sub Close()
            recording = False
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub
    End Class

    Public Class MidiOutCaps
        Public ReadOnly name As String

        Public Sub New(ByVal name As String)
            Me.name = name
        End Sub
    End Class

    Public Class OutputDeviceBase
        Public Const DeviceName As String = "Launchpad stand-in (standard output)"

        Public Shared Function GetDeviceCapabilities(ByVal deviceID As Integer) As MidiOutCaps
            ' Any ID gives the same fixed name here, while the library asks the driver for that
            ' device's capabilities and throws for an ID with no device.
            Return New MidiOutCaps(DeviceName)
        End Function
    End Class

    Public Class OutputDevice
        Inherits OutputDeviceBase

        Public Sub New(ByVal deviceID As Integer)
        End Sub

        Public Sub Send(ByVal message As ChannelMessage)
            Console.Out.WriteLine((message.Command + message.MidiChannel) & " " & message.Data1 & " " & message.Data2)
            Console.Out.Flush()
        End Sub
    End Class

End Namespace

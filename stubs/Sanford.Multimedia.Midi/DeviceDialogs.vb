' Stand-in for the Sanford MIDI library's device dialogs: each lists the one stand-in device of
' Devices.vb, with OK and Cancel.
Namespace Sanford.Multimedia.Midi.UI

    Public Class DeviceDialog
        Inherits Form

        Protected ReadOnly Devices As New ListBox

        Public Sub New(ByVal title As String, ByVal deviceName As String)
            Text = title
            ClientSize = New Drawing.Size(280, 130)
            Devices.SetBounds(8, 8, 264, 80)
            ' This dialog lists only this one fixed name, while the library's device dialogs list
            ' each MIDI device the system reports.
            Devices.Items.Add(deviceName)
            Devices.SelectedIndex = 0
            Dim ok As New Button With {.Text = "OK", .DialogResult = DialogResult.OK}
            Dim cancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel}
            ok.SetBounds(116, 96, 75, 24)
            cancel.SetBounds(197, 96, 75, 24)
            Controls.AddRange(New Control() {Devices, ok, cancel})
            AcceptButton = ok
            CancelButton = cancel
        End Sub
    End Class

    Public Class InputDeviceDialog
        Inherits DeviceDialog

        Public Sub New()
            MyBase.New("MIDI In", InputDevice.DeviceName)
        End Sub

        Public ReadOnly Property InputDeviceID() As Integer
            Get
                Return Devices.SelectedIndex
            End Get
        End Property
    End Class

    Public Class OutputDeviceDialog
        Inherits DeviceDialog

        Public Sub New()
            MyBase.New("MIDI Out", OutputDevice.DeviceName)
        End Sub

        Public ReadOnly Property OutputDeviceID() As Integer
            Get
                Return Devices.SelectedIndex
            End Get
        End Property
    End Class

End Namespace

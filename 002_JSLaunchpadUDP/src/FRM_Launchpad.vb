Imports Sanford.Multimedia.Midi
Imports Sanford.Multimedia.Midi.UI

Imports System.IO.Ports
Imports System.Net
Imports System.Net.Sockets

''' <summary>
''' Bridges a MIDI controller and a server on the network. Each incoming MIDI channel message is
''' sent out as a UDP text line, and "MIDI_LPM" lines received over UDP are played on the chosen
''' MIDI output. Messages are ASCII in the form "name$field@field@field", ended by a carriage
''' return.
''' </summary>
Public Class FRM_Launchpad
    ''' <summary>
    ''' Set only once an output device is chosen. Every midiOut.Send in the form checks it first, so
    ''' midiOut is not used while it is still Nothing.
    ''' </summary>
    Dim outenabled As Boolean = False
    ''' <summary>
    ''' Background thread for the version check; start_Version_Check clears this reference when it
    ''' finishes.
    ''' </summary>
    Public track_Thread As Threading.Thread
    Public UdpClient_Listener As UdpClient
    ''' <summary>
    ''' Points at the newest listener thread, because each received datagram starts a fresh one.
    ''' </summary>
    Public UdpClient_Listener_Thread As Threading.Thread

    ''' <summary>
    ''' End stops the whole process, including any listener thread still blocked in Receive.
    ''' </summary>
    Private Sub FRM_Launchpad_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        End
    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.Text = Me.Text & " V" & Application.ProductVersion

        ' Writes the running version to a text file in the current working directory, overwriting
        ' any earlier copy.
        Dim mysw As IO.StreamWriter = IO.File.CreateText("js_Launchpad_udp_version.txt")
        mysw.Write(Application.ProductVersion)
        mysw.Flush()
        mysw.Close()

        ' The version check runs off the UI thread. Its result comes back through Lbl_upgrade1,
        ' which Timer_Up_Check_Tick copies into the label.
        track_Thread = New Threading.Thread(AddressOf start_Version_Check)
        track_Thread.Start()

        ' The listen port must be fixed before the ping is sent, because the ping tells the server
        ' which port to answer on. Start_UdpListener may still raise the port if the bind fails.
        ListenPort = ServerPort + 1
        Start_UdpListener()
        SEND_server_poll_MIDI()
    End Sub

    Private Sub FRM_Launchpad_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Each step runs even if an earlier one throws, such as when no input device was ever
        ' opened and midiIn is Nothing.
        On Error Resume Next
        midiIn.StopRecording()
        midiIn.Close()
        midiIn.Dispose()
        udpClient.Close()
        End
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim i As InputDeviceDialog = New InputDeviceDialog

        If i.ShowDialog() = DialogResult.OK Then
            Try
                ' Because midiIn is declared WithEvents, assigning it here attaches message_In,
                ' and StartRecording begins raising ChannelMessageReceived.
                midiIn = New InputDevice(i.InputDeviceID)
                midiIn.StartRecording()
            Catch ex As Exception
                MsgBox("Caught error on MIDI IN:     " & ex.ToString)
            End Try
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim o As OutputDeviceDialog = New OutputDeviceDialog

        If o.ShowDialog() = DialogResult.OK Then
            midiOut = New OutputDevice(o.OutputDeviceID)
            ' Enables every MIDI output path: Midi Thru, the pad buttons and notes arriving from
            ' the network.
            outenabled = True
        End If
    End Sub

    ''' <summary>
    ''' Shows the raw message, forwards it to the server, and optionally echoes it to the output.
    ''' Example: a NoteOn with Data1 36 and Data2 127 is sent as "MIDI_LP$144@36@127" plus CR, since
    ''' the NoteOn command value is 144.
    ''' </summary>
    Private Sub message_In(ByVal sender As Object, ByVal e As ChannelMessageEventArgs) Handles midiIn.ChannelMessageReceived
        TextBox1.Text = CInt(e.Message.Command)
        TextBox2.Text = e.Message.Data1
        TextBox3.Text = e.Message.Data2

        Send_DATA2("MIDI_LP$" & CInt(e.Message.Command) & "@" & e.Message.Data1 & "@" & e.Message.Data2 & vbCr)


        ' Thru needs both a chosen output and the checkbox; the same message object is resent
        ' unchanged.
        If outenabled = True And Midi_Thru.Checked = True Then
            midiOut.Send(e.Message)
        End If

    End Sub

    Private Sub Write_JSLogo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        If outenabled = True Then
            ' Each NoteOn addresses one pad by its note number, and the velocity byte carries the
            ' colour value from Launchpad_LED. These 12 pads go red and the 14 below go green.
            midiOut.Send(New ChannelMessage(ChannelCommand.NoteOn, 0, 0, Launchpad_LED.red_full))    'NONE    
            midiOut.Send(New ChannelMessage(ChannelCommand.NoteOn, 0, 1, Launchpad_LED.red_full))    'NONE    
            midiOut.Send(New ChannelMessage(ChannelCommand.NoteOn, 0, 2, Launchpad_LED.red_full))    'NONE    
            midiOut.Send(New ChannelMessage(ChannelCommand.NoteOn, 0, 3, Launchpad_LED.red_full))    'NONE    
            midiOut.Send(New ChannelMessage(ChannelCommand.NoteOn, 0, 4, Launchpad_LED.red_full))    'NONE    
            midiOut.Send(New ChannelMessage(ChannelCommand.NoteOn, 0, 18, Launchpad_LED.red_full))    'NONE    
            midiOut.Send(New ChannelMessage(ChannelCommand.NoteOn, 0, 34, Launchpad_LED.red_full))    'NONE    
            midiOut.Send(New ChannelMessage(ChannelCommand.NoteOn, 0, 50, Launchpad_LED.red_full))    'NONE    
            midiOut.Send(New ChannelMessage(ChannelCommand.NoteOn, 0, 66, Launchpad_LED.red_full))    'NONE    
            midiOut.Send(New ChannelMessage(ChannelCommand.NoteOn, 0, 65, Launchpad_LED.red_full))    'NONE    
            midiOut.Send(New ChannelMessage(ChannelCommand.NoteOn, 0, 64, Launchpad_LED.red_full))    'NONE    
            midiOut.Send(New ChannelMessage(ChannelCommand.NoteOn, 0, 48, Launchpad_LED.red_full))    'NONE    
            midiOut.Send(New ChannelMessage(ChannelCommand.NoteOn, 0, 119, Launchpad_LED.green_full))    'SELVEREN
            midiOut.Send(New ChannelMessage(ChannelCommand.NoteOn, 0, 118, Launchpad_LED.green_full))    'SELVEREN
            midiOut.Send(New ChannelMessage(ChannelCommand.NoteOn, 0, 117, Launchpad_LED.green_full))     'SELVEREN
            midiOut.Send(New ChannelMessage(ChannelCommand.NoteOn, 0, 116, Launchpad_LED.green_full))    'SELVEREN
            midiOut.Send(New ChannelMessage(ChannelCommand.NoteOn, 0, 103, Launchpad_LED.green_full))    'SELVEREN
            midiOut.Send(New ChannelMessage(ChannelCommand.NoteOn, 0, 87, Launchpad_LED.green_full))    'SELVEREN
            midiOut.Send(New ChannelMessage(ChannelCommand.NoteOn, 0, 86, Launchpad_LED.green_full))     'SELVEREN
            midiOut.Send(New ChannelMessage(ChannelCommand.NoteOn, 0, 85, Launchpad_LED.green_full))    'SELVEREN

            midiOut.Send(New ChannelMessage(ChannelCommand.NoteOn, 0, 84, Launchpad_LED.green_full))    'SELVEREN
            midiOut.Send(New ChannelMessage(ChannelCommand.NoteOn, 0, 68, Launchpad_LED.green_full))    'SELVEREN
            midiOut.Send(New ChannelMessage(ChannelCommand.NoteOn, 0, 52, Launchpad_LED.green_full))     'SELVEREN
            midiOut.Send(New ChannelMessage(ChannelCommand.NoteOn, 0, 53, Launchpad_LED.green_full))    'SELVEREN
            midiOut.Send(New ChannelMessage(ChannelCommand.NoteOn, 0, 54, Launchpad_LED.green_full))    'SELVEREN
            midiOut.Send(New ChannelMessage(ChannelCommand.NoteOn, 0, 55, Launchpad_LED.green_full))    'SELVEREN

        End If


        For j As Short = 104 To 111
        Next

    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        If outenabled = True Then
            ' Clears the same 26 pads that Write_JSLogo_Click lights, by sending their note
            ' numbers with the Off value.
            midiOut.Send(New ChannelMessage(ChannelCommand.NoteOn, 0, 0, Launchpad_LED.Off))    'NONE    
            midiOut.Send(New ChannelMessage(ChannelCommand.NoteOn, 0, 1, Launchpad_LED.Off))    'NONE    
            midiOut.Send(New ChannelMessage(ChannelCommand.NoteOn, 0, 2, Launchpad_LED.Off))    'NONE    
            midiOut.Send(New ChannelMessage(ChannelCommand.NoteOn, 0, 3, Launchpad_LED.Off))    'NONE    
            midiOut.Send(New ChannelMessage(ChannelCommand.NoteOn, 0, 4, Launchpad_LED.Off))    'NONE    
            midiOut.Send(New ChannelMessage(ChannelCommand.NoteOn, 0, 18, Launchpad_LED.Off))    'NONE    
            midiOut.Send(New ChannelMessage(ChannelCommand.NoteOn, 0, 34, Launchpad_LED.Off))    'NONE    
            midiOut.Send(New ChannelMessage(ChannelCommand.NoteOn, 0, 50, Launchpad_LED.Off))    'NONE    
            midiOut.Send(New ChannelMessage(ChannelCommand.NoteOn, 0, 66, Launchpad_LED.Off))    'NONE    
            midiOut.Send(New ChannelMessage(ChannelCommand.NoteOn, 0, 65, Launchpad_LED.Off))    'NONE    
            midiOut.Send(New ChannelMessage(ChannelCommand.NoteOn, 0, 64, Launchpad_LED.Off))    'NONE    
            midiOut.Send(New ChannelMessage(ChannelCommand.NoteOn, 0, 48, Launchpad_LED.Off))    'NONE    
            midiOut.Send(New ChannelMessage(ChannelCommand.NoteOn, 0, 119, Launchpad_LED.Off))
            midiOut.Send(New ChannelMessage(ChannelCommand.NoteOn, 0, 118, Launchpad_LED.Off))
            midiOut.Send(New ChannelMessage(ChannelCommand.NoteOn, 0, 117, Launchpad_LED.Off))
            midiOut.Send(New ChannelMessage(ChannelCommand.NoteOn, 0, 116, Launchpad_LED.Off))
            midiOut.Send(New ChannelMessage(ChannelCommand.NoteOn, 0, 103, Launchpad_LED.Off))
            midiOut.Send(New ChannelMessage(ChannelCommand.NoteOn, 0, 87, Launchpad_LED.Off))
            midiOut.Send(New ChannelMessage(ChannelCommand.NoteOn, 0, 86, Launchpad_LED.Off))
            midiOut.Send(New ChannelMessage(ChannelCommand.NoteOn, 0, 85, Launchpad_LED.Off))
            midiOut.Send(New ChannelMessage(ChannelCommand.NoteOn, 0, 84, Launchpad_LED.Off))
            midiOut.Send(New ChannelMessage(ChannelCommand.NoteOn, 0, 68, Launchpad_LED.Off))
            midiOut.Send(New ChannelMessage(ChannelCommand.NoteOn, 0, 52, Launchpad_LED.Off))
            midiOut.Send(New ChannelMessage(ChannelCommand.NoteOn, 0, 53, Launchpad_LED.Off))
            midiOut.Send(New ChannelMessage(ChannelCommand.NoteOn, 0, 54, Launchpad_LED.Off))
            midiOut.Send(New ChannelMessage(ChannelCommand.NoteOn, 0, 55, Launchpad_LED.Off))
        End If
    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click

        Try
            ' Shows the name of output device 0. With no output devices the call throws, and the
            ' message box shows the error instead.
            MsgBox(OutputDeviceBase.GetDeviceCapabilities(0).name)

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

#Region "UDP Server Control"

    Public Sub Start_UdpListener()
        Try
            port_client.Text = CStr(ListenPort)
            ' Mono lets sockets share a port unless told not to: the listener takes a port of its own
            UdpClient_Listener = New UdpClient()
            UdpClient_Listener.Client.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.ReuseAddress, False)
            ' Binding to IPAddress.Any accepts datagrams on every interface. If the port is taken,
            ' Bind throws and the Catch tries the next port.
            UdpClient_Listener.Client.Bind(New IPEndPoint(IPAddress.Any, ListenPort))
            UdpClient_Listener_Thread = New Threading.Thread(AddressOf UdpListener)
            UdpClient_Listener_Thread.Start()

            txtInfo.Text = "UDP Listen started " & CStr(ListenPort)
        Catch ex As Exception
            txtInfo.Text = txtInfo.Text & vbNewLine & ex.Message

            ' Retries upward one port at a time. Example: with ServerPort 5000 the first try is
            ' 5001 and the last is 5020, so at most 20 ports are tried before giving up, leaving
            ' only the errors in txtInfo.
            If ListenPort < ServerPort + 20 Then
                ListenPort = ListenPort + 1
                Start_UdpListener()
            End If

        End Try
    End Sub

    Public Sub Stop_UdpListener()

        Try
            ' Aborts the newest listener thread. Closing the socket also makes any Receive still
            ' waiting throw, which UdpListener catches.
            UdpClient_Listener_Thread.Abort()
            UdpClient_Listener.Close()
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try

    End Sub

    Public Sub UdpListener()
        ' each listener thread keeps its own sender, so the next thread's receive cannot change it
        Dim RemoteClientIp As New IPEndPoint(IPAddress.Any, 0)
        Try
            ' Blocks until one datagram arrives and fills RemoteClientIp with its sender.
            Dim ReceiveBytes As Byte() = UdpClient_Listener.Receive(RemoteClientIp)
            ' The next listener is started before this datagram is parsed, so a following datagram
            ' can be received while this one is handled. Each thread handles exactly one datagram.
            UdpListener_Run()
            Dim returnData As String = System.Text.Encoding.ASCII.GetChars(ReceiveBytes)

            ' Parsing runs on this listener thread, not on the UI thread.
            JS_Parse_NetRequest2(RemoteClientIp.Address.ToString, returnData)

        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try


    End Sub

    Private Sub SetText(ByVal [text] As String)
        txtInfo.Text = [text]
    End Sub

    Public Sub UdpListener_Run()
        UdpClient_Listener_Thread = New Threading.Thread(AddressOf UdpListener)
        UdpClient_Listener_Thread.Start()
    End Sub

#End Region


    Private Sub txtPort_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPort.TextChanged
        ' If the text is not a number, the conversion throws and ServerPort keeps its last value.
        On Error Resume Next
        ServerPort = txtPort.Text
    End Sub

#Region "SELVEREN Network"

    ''' <summary>
    ''' Shared by SEND_server_poll_MIDI and Send_DATA2; each call overwrites them before sending.
    ''' </summary>
    Dim GLOIP As IPAddress
    Dim GLO_PORTserver As Integer
    Dim bytCommand As Byte() = New Byte() {}
    ''' <summary>
    ''' One sending socket is reused, and Connect is called before every send to point it at either
    ''' the broadcast address or the server.
    ''' </summary>
    Dim udpClient As UdpClient = New UdpClient

    Public Sub SEND_server_poll_MIDI()
        Try
            ' Broadcasts the ping to every host on the local network, on the port typed in
            ' txtPort.
            GLOIP = IPAddress.Parse("255.255.255.255")
            GLO_PORTserver = CType(txtPort.Text, Integer)
            udpClient.Connect(GLOIP, GLO_PORTserver)
            ' The ping carries the actual listen port, e.g. "SERVER.PING.MIDI$1.0@5001" plus CR,
            ' so the server knows where to send its ACK.
            bytCommand = System.Text.Encoding.ASCII.GetBytes("SERVER.PING.MIDI$1.0@" & ListenPort & vbCr)
            udpClient.Send(bytCommand, bytCommand.Length)
        Catch e As Exception
            MsgBox(e.ToString())
        End Try

    End Sub

    ''' <summary>
    ''' Resends the ping on every tick until a "SERVER.PING.ACK" reply has set ServerFound. It then
    ''' copies the server's address into txtIP and disposes the timer so it cannot fire again.
    ''' </summary>
    Private Sub waitonack_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles waitonack.Tick

        If ServerFound = True Then
            waitonack.Enabled = False
            txtIP.Text = ServerIP
            waitonack.Dispose()
            waitonack = Nothing
        Else
            SEND_server_poll_MIDI()
        End If
    End Sub

    Private Sub Button28_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button28.Click
        SEND_server_poll_MIDI()
    End Sub

    ''' <summary>
    ''' Sends one text line to the address in txtIP. Until a server has been found or typed in,
    ''' IPAddress.Parse can throw, and the error is appended to txtInfo instead.
    ''' </summary>
    Public Sub Send_DATA2(ByVal mystring As String)
        Try
            GLOIP = IPAddress.Parse(txtIP.Text)
            GLO_PORTserver = CType(txtPort.Text, Integer)
            udpClient.Connect(GLOIP, GLO_PORTserver)
            bytCommand = System.Text.Encoding.ASCII.GetBytes(mystring)
            udpClient.Send(bytCommand, bytCommand.Length)
        Catch ex As Exception
            txtInfo.Text = txtInfo.Text & vbNewLine & ex.Message
        End Try
    End Sub

#End Region

#Region "Version Check"

    Private Sub start_Version_Check()
        Dim myJS_TRACK As New JS_TRACK
        Try
            ' Generate_URL runs before Send_URL; a failure in either sets the label text to "WWW
            ' not found".
            myJS_TRACK.Generate_URL()
            myJS_TRACK.Send_URL()
        Catch
            Lbl_upgrade1 = "WWW not found"
        End Try
        myJS_TRACK = Nothing
        track_Thread = Nothing
    End Sub

    ''' <summary>
    ''' Polls, on the UI thread, the string written by the version thread. Once it holds any text,
    ''' the text is shown and the timer is stopped and released.
    ''' </summary>
    Private Sub Timer_Up_Check_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer_Up_Check.Tick
        If Lbl_upgrade1 <> "" Then
            Lbl_upgrade.Text = Lbl_upgrade1
            Timer_Up_Check.Enabled = False
            Timer_Up_Check = Nothing
        End If
    End Sub

#End Region

#Region "Parsing"

    ''' <summary>
    ''' Splits a received line into the event name before the first "$" and the fields between that
    ''' "$" and the first CR. Example: "MIDI_LPM$144@0@60" plus CR gives eventname "MIDI_LPM" and
    ''' datapack "144@0@60".
    ''' </summary>
    Public Sub JS_Parse_NetRequest2(ByVal remoteip As String, ByVal data As String)
        Dim eventname As String = ""
        Dim ipack As String
        Dim datapack As String = ""
        Try
            ' If the line has no "$", Substring(0, -1) throws, eventname stays empty and no case
            ' below matches.
            eventname = data.Substring(0, data.IndexOf("$"))
            ipack = data.Substring(0, data.IndexOf(ControlChars.Cr) + 1)
            datapack = ipack.Substring(eventname.Length + 1).TrimEnd(ControlChars.Cr)
        Catch

        End Try

        Select Case eventname
            Case "MIDI_LPM"
                ' The three "@" fields become command, note and velocity bytes. A value above 255
                ' or a non-number throws out of this method, and the Catch in UdpListener handles
                ' it.
                Midi_OUT1(CType(datapack.Split("@"c)(0), Byte), CType(datapack.Split("@"c)(1), Byte), CType(datapack.Split("@"c)(2), Byte))
            Case "SERVER.PING.ACK"
                ' These shared values are read by waitonack_Tick on the UI thread, which is where
                ' txtIP gets updated.
                ServerFound = True
                ServerIP = remoteip
            Case "VersionMissmatch"

        End Select
    End Sub

#End Region

#Region "MIDI"

    Friend WithEvents midiIn As InputDevice
    Friend WithEvents midiOut As OutputDevice

    ''' <summary>
    ''' The command byte is used as the channel command on channel 0, so a network "144" plays a
    ''' NoteOn with Data1 as the note and Data2 as the velocity.
    ''' </summary>
    Public Sub Midi_OUT1(ByVal COMMAND As Byte, ByVal Data1 As Byte, ByVal Data2 As Byte)
        Try
            If outenabled = True Then
                midiOut.Send(New ChannelMessage(COMMAND, 0, Data1, Data2))
            End If
        Catch ex As Exception
            System.Console.Write("MIDI OUT ERROR" & ex.ToString)
        End Try
    End Sub

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        If outenabled = True Then
            ' Controller 123 is the standard MIDI All Notes Off message, sent here on channel 0.
            midiOut.Send(New ChannelMessage(ChannelCommand.Controller, 0, 123, 0))
        End If
    End Sub

#End Region

End Class

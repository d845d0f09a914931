Imports System.ComponentModel

Public Class Form_Remote1

    ''' <summary>
    ''' Socket bound to ListenPort by Start_UdpListener; each listener thread performs one Receive
    ''' on it.
    ''' </summary>
    Public UdpClient_Listener As System.Net.Sockets.UdpClient
    ''' <summary>
    ''' Overwritten each time UdpListener_Run starts a thread, so it holds only the most recently
    ''' started receive thread.
    ''' </summary>
    Public UdpClient_Listener_Thread As System.Threading.Thread
    ''' <summary>
    ''' Target address and port of the last send. Send_DATA, SEND_server_poll and SEND_artnet_poll
    ''' each set these and reconnect before sending.
    ''' </summary>
    Private GLOIP As System.Net.IPAddress
    Private GLO_PORTserver As Integer
    ''' <summary>
    ''' Bytes of the last text command sent by Send_DATA or SEND_server_poll.
    ''' </summary>
    Private bytCommand() As Byte = {}
    ''' <summary>
    ''' The single sending socket, shared by every sender. Each sender calls Connect before Send, so
    ''' a broadcast poll never leaves later commands aimed at the broadcast address. It is closed
    ''' when the form closes.
    ''' </summary>
    Private udpClient As New System.Net.Sockets.UdpClient
    Private Cue_recordMODE As Object = False
    ''' <summary>
    ''' Index of the light button toggled last; storeArtNetpacket uses it to pick whose channels are
    ''' copied onto the faders.
    ''' </summary>
    Private activateLIGHTINDEX As Short
    ''' <summary>
    ''' Running count of cue buttons created so far. Each new button takes it as its zero-based Tag
    ''' and shows it plus one as its caption.
    ''' </summary>
    Private ChanCount As Integer = 0
    Private Const buttonsize As Integer = 45
    ''' <summary>
    ''' Runtime faders built by JS_init_faders. Entry a carries Tag a+1, and JS_init_faders(13)
    ''' fills entries 0 to 12.
    ''' </summary>
    Private dmxencoders(14) As TrackBar
    Private chancounteencoders As Integer = 0
    ''' <summary>
    ''' Cue buttons; JS_init(11, 8) fills entries 0 to 87.
    ''' </summary>
    Private ChanBtn(88) As Button
    Private bankBtn(11) As Button
    ''' <summary>
    ''' Press counter for each cue button, indexed by the button's Tag, which sets the button's tint
    ''' in ChanFlash_MouseDown.
    ''' </summary>
    Public colorcount(88) As Integer
    ''' <summary>
    ''' One toggle-style check box per light received from the server, created by
    ''' JS_init_LightButtons.
    ''' </summary>
    Private lightbutton(30) As CheckBox
    Public bankBtncount As Integer
    Private lightbuttoncount As Integer = 0
    ''' <summary>
    ''' Read-only caption boxes above the faders, filled from the channel captions when a light is
    ''' checked.
    ''' </summary>
    Private Chanlbl(14) As TextBox

    ''' <summary>
    ''' Drag state for the Button9 grip that resizes Panel_Lights; mousex and mousey hold the
    ''' negated grab point inside the grip.
    ''' </summary>
    Private lights_control_Dragging As Boolean
    Private mousex As Object
    Private mousey As Object

    ''' <summary>
    ''' Chooses what a press on a cue button does in ChanFlash_MouseDown.
    ''' </summary>
    Public Enum CUE_MODETPYE As Byte
        _PLAYCUE
        _RECCUE_selective
        _RECCUE_all
    End Enum
    ''' <summary>
    ''' Set only by Radio_Run_CheckedChanged from the three mode radio buttons.
    ''' </summary>
    Public CUEMODE As CUE_MODETPYE

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    ''' <summary>
    ''' Reads the target address and port from txtIP and txtPort on every call, so editing either
    ''' box (or a SERVER.PING.ACK filling txtIP) redirects the next command. Callers put the command
    ''' text in txtMessage first and then call this. Any failure, such as an unparsable address, a
    ''' non-numeric port or a socket error, is appended to txtInfo and not rethrown.
    ''' </summary>
    Sub Send_DATA()
        Try
            'create an instance of the System.Net.IPAddress class and set the 
            'IP address to that contained in the txtIP text box
            GLOIP = System.Net.IPAddress.Parse(txtIP.Text)

            'create a numeric variable to hold the port on which the 
            'server is listening
            GLO_PORTserver = CInt(txtPort.Text)

            'set the UdpClient's connection to that defined in the 
            'IPAddress and port specified
            udpClient.Connect(GLOIP, GLO_PORTserver)

            ' Encoding.ASCII replaces any character outside ASCII with '?'.
            bytCommand = System.Text.Encoding.ASCII.GetBytes(txtMessage.Text)

            ' Send without an endpoint uses the address fixed by the preceding Connect.
            udpClient.Send(bytCommand, bytCommand.Length)

        Catch excError As Exception
            txtInfo.Text = txtInfo.Text & vbNewLine & excError.Message
        End Try

    End Sub

    ''' <summary>
    ''' Closes the sending socket, then End stops the whole application, including any listener
    ''' thread still blocked in Receive.
    ''' </summary>
    Private Sub Form1_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        udpClient.Close()
        End
    End Sub

    ''' <summary>
    ''' The order matters: ListenPort is settled and the listener bound before the ping goes out,
    ''' because the ping carries ListenPort and the server's acknowledgement has to find a bound
    ''' socket. Errors from any step are shown in a message box.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


        Try

            Text = Text & " V" & Application.ProductVersion
            hide_old_buttons()
            ' Initial guess only; Start_UdpListener moves it up when the port is taken.
            ListenPort = ServerPort + 1
            Start_UdpListener()
            SEND_server_poll()

            ' Eleven rows of eight give cue buttons 1 to 88, the range that Button2_Click asks the
            ' server to check.
            JS_init(11, 8)
            JS_init_faders(13)

            startup.Enabled = True
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Builds a grid of buttons on Panel_Cues. Each row gets a dark-blue bank button in column 0,
    ''' followed by `across` cue buttons to its right, 45 pixels apart. Both arguments are cut by
    ''' one to become inclusive loop bounds, so each must be at least 1 (Byte subtraction below zero
    ''' throws). Because ChanCount and bankBtncount are fields, a later call continues the
    ''' numbering. Example: row b=2, column a=3 gives ChanCount 19, placed at (180, 90), captioned
    ''' "20" and tagged 19.
    ''' </summary>
    Private Sub JS_init(ByVal down As Byte, ByVal across As Byte)
        Dim a, b As Integer
        down -= 1 : across -= 1

        For b = 0 To down
            bankBtn(bankBtncount) = New Button
            With bankBtn(bankBtncount)
                .Location = New Point(0, 0)
                .Top += b * buttonsize
                .Size = New Size(buttonsize, buttonsize)
                .TabIndex = ChanCount
                .Text = b + 1
                ' The Tag is the one-based row number, independent of ChanCount.
                .Tag = b + 1
                .BackColor = Color.DarkBlue
                .ForeColor = Color.White
            End With
            Panel_Cues.Controls.Add(bankBtn(bankBtncount))
            bankBtncount += 1
            For a = 0 To across
                ChanBtn(ChanCount) = New Button
                With ChanBtn(ChanCount)
                    .Location = New Point(buttonsize, 0)
                    .Left += a * buttonsize
                    .Top += b * buttonsize
                    .Size = New Size(buttonsize, buttonsize)
                    .TabIndex = ChanCount
                    .Text = ChanCount + 1
                    ' Zero-based cue index: ChanFlash_MouseDown adds one to send the cue number,
                    ' and the FileExist reply subtracts one to find the button again.
                    .Tag = ChanCount

                End With

                Panel_Cues.Controls.Add(ChanBtn(ChanCount))

                ' A single handler serves every cue button; the sender identifies which button was
                ' pressed.
                AddHandler ChanBtn(ChanCount).MouseDown, AddressOf ChanFlash_MouseDown

                ChanCount += 1
            Next
        Next
    End Sub

    ''' <summary>
    ''' Same grid as JS_init, but drawn 225 pixels lower and with bank captions offset by 24. It
    ''' continues ChanCount and bankBtncount from earlier calls.
    ''' </summary>
    Private Sub JS_init2(ByVal down As Byte, ByVal across As Byte)
        Dim a, b As Integer
        down -= 1 : across -= 1

        For b = 0 To down
            bankBtn(bankBtncount) = New Button
            With bankBtn(bankBtncount)
                .Location = New Point(0, 225)
                .Top += b * buttonsize
                .Size = New Size(buttonsize, buttonsize)
                .TabIndex = ChanCount
                .Text = b + 1 + 24
                .Tag = b + 1
                .BackColor = Color.DarkBlue
                .ForeColor = Color.White
            End With
            Panel_Cues.Controls.Add(bankBtn(bankBtncount))
            bankBtncount += 1
            For a = 0 To across
                ChanBtn(ChanCount) = New Button
                With ChanBtn(ChanCount)
                    .Location = New Point(buttonsize, 225)
                    .Left += a * buttonsize
                    .Top += b * buttonsize
                    .Size = New Size(buttonsize, buttonsize)
                    .TabIndex = ChanCount
                    .Text = ChanCount + 1
                    .Tag = ChanCount

                End With

                Panel_Cues.Controls.Add(ChanBtn(ChanCount))

                AddHandler ChanBtn(ChanCount).MouseDown, AddressOf ChanFlash_MouseDown

                ChanCount += 1

            Next
        Next
    End Sub
    ''' <summary>
    ''' Creates `across` vertical faders, each with a range of 0 to 255, placed 42 pixels apart from
    ''' x=448 at y=249, with a caption box 20 pixels above each. Example: a=2 sits at left 532 and
    ''' is tagged 3. The argument must be at least 1 and at most the size of dmxencoders and
    ''' Chanlbl.
    ''' </summary>
    Private Sub JS_init_faders(ByVal across As Byte)
        Dim a As Integer

        across -= 1

        For a = 0 To across
            dmxencoders(a) = New TrackBar
            With dmxencoders(a)
                .BackColor = Color.FromArgb(255, 128, 128)
                .LargeChange = 1
                .Maximum = 255
                .Orientation = Orientation.Vertical
                .Size = New Size(42, 150)
                .TickFrequency = 26
                .TickStyle = TickStyle.Both
                .Value = 255
                .Location = New Point(448, 249)
                .Left += a * 42
                .TabIndex = chancounteencoders
                ' One-based fader number, used to derive the channel or the channel offset in the
                ' level commands.
                .Tag = a + 1
            End With

            ' Added to the form rather than a panel and raised to the front so they sit above the
            ' designer's controls.
            Controls.Add(dmxencoders(a))
            dmxencoders(a).BringToFront()

            ' Scroll covers dragging and keyboard changes, while MouseDown jumps straight to the
            ' clicked level.
            AddHandler dmxencoders(a).Scroll, AddressOf dmx_level_trackbar
            AddHandler dmxencoders(a).MouseDown, AddressOf dmxlevel_MouseDown

            Chanlbl(a) = New TextBox
            With Chanlbl(a)
                .BackColor = System.Drawing.Color.FromArgb(192, 255, 255)
                .BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
                .Font = New System.Drawing.Font("Arial Narrow", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0)

                .Location = New System.Drawing.Point(448, 229)
                ' Keeps the caption box aligned over its fader.
                .Left = dmxencoders(a).Left

                .MaxLength = 15
                .Size = New System.Drawing.Size(36, 20)
                .TabStop = False
                .Text = ""
                .Tag = ChanCount
                .ReadOnly = True
            End With
            Controls.Add(Chanlbl(a))
            Chanlbl(a).BringToFront()



            chancounteencoders += 1
        Next
    End Sub
    Private Sub dmx_level_trackbar(ByVal sender As Object, ByVal e As EventArgs)
        Dim chantrack As TrackBar = sender
        If detect_selected() = "" Then
            txtMessage.Text = "dmxsoftlevel$1@" & ((Me.SoftChan.Value + Int32.Parse(chantrack.Tag)) - 1) & "@" & chantrack.Value & vbCr
        Else
            txtMessage.Text = "dmxsoftmulti1$1@" & detect_selected() & "@" & ((Int32.Parse(chantrack.Tag) - 1)) & "@" & chantrack.Value & vbCr
        End If

        Send_DATA()

    End Sub
    ''' <summary>
    ''' Turns the click's Y position into a level, treating pixels 13 to 136 of the fader as the
    ''' full travel. Above 13 gives 255 and below 136 gives 0. Example: y=74 gives 255 -
    ''' (61/123*255) = 128.5, which CByte rounds to 129.
    ''' </summary>
    Private Sub dmxlevel_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim chantrack As TrackBar
        Dim DMXbyte As Byte
        Dim DMX As Integer = e.Y
        Select Case DMX
            Case Is > 13 + 123
                DMXbyte = 0
            Case Is < 13
                DMXbyte = 255
            Case Else
                DMXbyte = CByte(255 - ((DMX - 13) / 123 * 255))
        End Select

        chantrack = CType(sender, TrackBar)

        ' Setting Value in code does not raise Scroll, so only the branch below sends anything
        ' from this handler, and only when lights are checked.
        chantrack.Value = DMXbyte

        If detect_selected() = "" Then
        Else
            txtMessage.Text = "dmxsoftmulti1$1@" & detect_selected() & "@" & ((Int32.Parse(chantrack.Tag) - 1)) & "@" & chantrack.Value & vbCr
            Send_DATA()
        End If


    End Sub
    ''' <summary>
    ''' In selective-record mode, records the checked lights into the pressed cue and then checks
    ''' Radio_Run. That raises Radio_Run_CheckedChanged, which returns to play mode, recolors the
    ''' bank buttons and asks which cues exist. In play mode, recalls the cue by its one-based
    ''' number. In record-all mode nothing is sent and only the tint below changes.
    ''' </summary>
    Private Sub ChanFlash_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim cuebtn As Button = sender

        If CUEMODE = CUE_MODETPYE._RECCUE_selective Then
            txtMessage.Text = "Record_selective$1@" & detect_selected() & "@" & CInt(cuebtn.Tag) + 1 & vbCr
            Send_DATA()
            Radio_Run.Checked = True
            Exit Sub
        ElseIf CUEMODE = CUE_MODETPYE._PLAYCUE Then
            txtMessage.Text = "cue_mem$" & CInt(cuebtn.Tag) + 1 & vbCr
            Send_DATA()
        End If

        ' Errors in the tinting are skipped rather than raised.
        On Error Resume Next
        colorcount(Int32.Parse(cuebtn.Tag)) += 1
        ' The four-argument FromArgb takes alpha first, so the color stays (1, 255, 255) while
        ' alpha climbs by 16 per press. It reaches full opacity at the 16th press; for example,
        ' the third press gives alpha 48.
        cuebtn.BackColor = Color.FromArgb(Math.Min(255, colorcount(Int32.Parse(cuebtn.Tag)) * 16), 1, 255, 255)
    End Sub
    ''' <summary>
    ''' Panel1 works as a pan/tilt pad. With the left button down, X and Y are clamped to 0..255 and
    ''' written to the faders numbered by Pan and Tilt, then sent the same way as dmx_level_trackbar
    ''' does. Example: Pan 1, SoftChan 10, no lights checked, x=300 gives fader 0 set to 255 and
    ''' "dmxsoftlevel$1@10@255".
    ''' </summary>
    Private Sub Panel1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel1.MouseMove
        Dim drawpen As Pen
        txtInfo.Text = e.X & " : " & e.Y
        If e.Button = Windows.Forms.MouseButtons.Left Then
            Dim x, y As Short
            txtInfo.Text &= " | click"
            txtInfo.Text &= " | " & detect_selected()

            x = e.X
            y = e.Y
            If x < 0 Then x = 0
            If y < 0 Then y = 0
            If x > 255 Then x = 255
            If y > 255 Then y = 255

            If x >= 0 And x < 256 Then
                ' Pan and Tilt are one-based fader numbers, hence the minus one.
                dmxencoders(CInt(Pan.Value - 1)).Value = x
                If Not detect_selected() = "" Then
                    txtMessage.Text = "dmxsoftmulti1$1@" & detect_selected() & "@" & (Pan.Value - 1) & "@" & dmxencoders(CInt(Pan.Value - 1)).Value & vbCr


                    Send_DATA()
                Else
                    txtMessage.Text = "dmxsoftlevel$1@" & ((SoftChan.Value - 1) + Pan.Value) & "@" & dmxencoders(CInt(Pan.Value - 1)).Value & vbCr
                    Send_DATA()
                End If

            End If
            If y >= 0 And y < 256 Then
                dmxencoders(CInt(Tilt.Value - 1)).Value = y
                If Not detect_selected() = "" Then
                    txtMessage.Text = "dmxsoftmulti1$1@" & detect_selected() & "@" & (Tilt.Value - 1) & "@" & dmxencoders(CInt(Tilt.Value - 1)).Value & vbCr

                    Send_DATA()
                Else
                    txtMessage.Text = "dmxsoftlevel$1@" & ((SoftChan.Value - 1) + Tilt.Value) & "@" & dmxencoders(CInt(Tilt.Value - 1)).Value & vbCr
                    Send_DATA()
                End If

            End If


        End If

        ' The trail mark is drawn with CreateGraphics and Panel1_Paint draws nothing, so marks
        ' vanish whenever the panel repaints.
        If e.Button <> Windows.Forms.MouseButtons.Left Then Exit Sub

        drawpen = New Pen(System.Drawing.Color.Blue)
        If e.Button = Windows.Forms.MouseButtons.Right Then drawpen = New Pen(System.Drawing.Color.Green)
        Dim graphicsObject As System.Drawing.Graphics = Panel1.CreateGraphics()
        graphicsObject.DrawLine(drawpen, e.X, e.Y + 1, e.X, e.Y)

        drawpen.Dispose()
        graphicsObject.Dispose()

    End Sub

    ''' <summary>
    ''' Generic layout: the first 13 faders turn orange, and the pad drives fader 1 for pan and
    ''' fader 2 for tilt. On Error Resume Next skips any line whose fader does not exist yet.
    ''' </summary>
    Sub setup_generic()
        On Error Resume Next
        Me.dmxencoders(0).BackColor = Color.Orange

        Me.dmxencoders(1).BackColor = Color.Orange
        Me.dmxencoders(2).BackColor = Color.Orange

        Me.dmxencoders(3).BackColor = Color.Orange
        Me.dmxencoders(4).BackColor = Color.Orange

        Me.dmxencoders(5).BackColor = Color.Orange
        Me.dmxencoders(6).BackColor = Color.Orange
        Me.dmxencoders(7).BackColor = Color.Orange

        Me.dmxencoders(8).BackColor = Color.Orange
        Me.dmxencoders(9).BackColor = Color.Orange

        Me.dmxencoders(10).BackColor = Color.Orange
        Me.dmxencoders(11).BackColor = Color.Orange
        Me.dmxencoders(12).BackColor = Color.Orange

        Me.Pan.Value = 1
        Me.Tilt.Value = 2
    End Sub
    ''' <summary>
    ''' Profile for lights 0-3 in selctedlighttoggle: the pad drives faders 4 and 5. Unlike
    ''' setup_generic, this profile and the ones below need all 13 faders to exist.
    ''' </summary>
    Sub setup_omega()
        Me.dmxencoders(0).BackColor = Color.Green

        Me.dmxencoders(1).BackColor = Color.Green

        Me.dmxencoders(2).BackColor = Color.Orange
        Me.dmxencoders(3).BackColor = Color.Blue

        Me.dmxencoders(4).BackColor = Color.Blue

        Me.Pan.Value = 4
        Me.Tilt.Value = 5
        Me.dmxencoders(5).BackColor = Color.Gray

        Me.dmxencoders(6).BackColor = Color.Gray

        Me.dmxencoders(7).BackColor = Color.Gray

        Me.dmxencoders(8).BackColor = Color.Gray
        Me.dmxencoders(9).BackColor = Color.Gray

        Me.dmxencoders(10).BackColor = Color.Gray
        Me.dmxencoders(11).BackColor = Color.Gray
        Me.dmxencoders(12).BackColor = Color.Gray
    End Sub
    ''' <summary>
    ''' Profile for lights 8-19: three colored faders, one orange, and the pad on faders 1 and 3.
    ''' </summary>
    Sub setup_led()
        Me.dmxencoders(0).BackColor = Color.Red
        Me.dmxencoders(1).BackColor = Color.Green
        Me.dmxencoders(2).BackColor = Color.Blue
        Me.dmxencoders(3).BackColor = Color.Orange
        Me.Pan.Value = 1
        Me.Tilt.Value = 3
        Me.dmxencoders(4).BackColor = Color.Gray
        Me.dmxencoders(5).BackColor = Color.Gray
        Me.dmxencoders(6).BackColor = Color.Gray
        Me.dmxencoders(7).BackColor = Color.Gray
        Me.dmxencoders(8).BackColor = Color.Gray
        Me.dmxencoders(9).BackColor = Color.Gray
        Me.dmxencoders(10).BackColor = Color.Gray
        Me.dmxencoders(11).BackColor = Color.Gray
        Me.dmxencoders(12).BackColor = Color.Gray


    End Sub

    ''' <summary>
    ''' Profile for light 6: the pad drives faders 5 and 6.
    ''' </summary>
    Sub setup_ledbar()
        Me.dmxencoders(0).BackColor = Color.Green
        Me.dmxencoders(1).BackColor = Color.Orange
        Me.dmxencoders(2).BackColor = Color.Blue
        Me.dmxencoders(3).BackColor = Color.Yellow
        Me.Pan.Value = 5
        Me.Tilt.Value = 6
        Me.dmxencoders(4).BackColor = Color.Gray
        Me.dmxencoders(5).BackColor = Color.Gray
        Me.dmxencoders(6).BackColor = Color.Gray
        Me.dmxencoders(7).BackColor = Color.Gray
        Me.dmxencoders(8).BackColor = Color.Gray
        Me.dmxencoders(9).BackColor = Color.Gray
        Me.dmxencoders(10).BackColor = Color.Gray
        Me.dmxencoders(11).BackColor = Color.Gray
        Me.dmxencoders(12).BackColor = Color.Gray

    End Sub
    ''' <summary>
    ''' Profile for lights 4-5: four green faders, with the pad on faders 1 and 2.
    ''' </summary>
    Sub setup_4chan()
        Me.dmxencoders(0).BackColor = Color.Green
        Me.dmxencoders(1).BackColor = Color.Green

        Me.dmxencoders(2).BackColor = Color.Green
        Me.dmxencoders(3).BackColor = Color.Green
        Me.Pan.Value = 1
        Me.Tilt.Value = 2
        Me.dmxencoders(4).BackColor = Color.Gray
        Me.dmxencoders(5).BackColor = Color.Gray
        Me.dmxencoders(6).BackColor = Color.Gray
        Me.dmxencoders(7).BackColor = Color.Gray
        Me.dmxencoders(8).BackColor = Color.Gray
        Me.dmxencoders(9).BackColor = Color.Gray
        Me.dmxencoders(10).BackColor = Color.Gray
        Me.dmxencoders(11).BackColor = Color.Gray
        Me.dmxencoders(12).BackColor = Color.Gray
    End Sub
    ''' <summary>
    ''' Profile for light 7: the pad drives faders 1 and 2.
    ''' </summary>
    Sub setup_hulk()
        Me.dmxencoders(0).BackColor = Color.Blue
        Me.dmxencoders(1).BackColor = Color.Blue
        Me.dmxencoders(2).BackColor = Color.Green
        Me.dmxencoders(3).BackColor = Color.Green
        Me.dmxencoders(4).BackColor = Color.Green
        Me.dmxencoders(5).BackColor = Color.Green
        Me.Pan.Value = 1
        Me.Tilt.Value = 2
        Me.dmxencoders(6).BackColor = Color.Gray
        Me.dmxencoders(7).BackColor = Color.Gray
        Me.dmxencoders(8).BackColor = Color.Gray
        Me.dmxencoders(9).BackColor = Color.Gray
        Me.dmxencoders(10).BackColor = Color.Gray
        Me.dmxencoders(11).BackColor = Color.Gray
        Me.dmxencoders(12).BackColor = Color.Gray

    End Sub
    ''' <summary>
    ''' Profile for light 20 and for Button6: every fader gets its own color, and the pad drives
    ''' faders 1 and 3.
    ''' </summary>
    Sub setup_MINSPOT()
        Me.dmxencoders(0).BackColor = Color.Blue
        Me.dmxencoders(1).BackColor = Color.Orange
        Me.dmxencoders(2).BackColor = Color.Blue
        Me.dmxencoders(3).BackColor = Color.Orange
        Me.dmxencoders(4).BackColor = Color.PeachPuff
        Me.dmxencoders(5).BackColor = Color.White
        Me.dmxencoders(6).BackColor = Color.Red
        Me.dmxencoders(7).BackColor = Color.Green
        Me.dmxencoders(8).BackColor = Color.Blue
        Me.dmxencoders(9).BackColor = Color.Gray
        Me.dmxencoders(10).BackColor = Color.PeachPuff
        Me.dmxencoders(11).BackColor = Color.Violet
        Me.dmxencoders(12).BackColor = Color.Snow
        Me.Pan.Value = 1
        Me.Tilt.Value = 3

    End Sub

    ''' <summary>
    ''' Any change of start channel puts the colors and pad assignment back to the generic layout.
    ''' </summary>
    Private Sub SoftChan_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SoftChan.ValueChanged
        setup_generic()
    End Sub

    ''' <summary>
    ''' Makes one toggle-style check box per received light, at most 31 (the size of lightbutton).
    ''' Each box is captioned with the light's name and sub_id and tagged with its index. The
    ''' diagonal placement is provisional, because sort_Light_buttons reflows the buttons
    ''' afterwards. lightbuttoncount keeps counting across calls, so a second call adds nothing once
    ''' every light has a button.
    ''' </summary>
    Private Sub JS_init_LightButtons()
        Dim i As Integer
        For i = 0 To JS_DMX.MY_Lights.lights.Length
            If lightbuttoncount >= JS_DMX.MY_Lights.lights.Length Then Exit For
            lightbutton(lightbuttoncount) = New CheckBox
            With lightbutton(lightbuttoncount)


                .Appearance = System.Windows.Forms.Appearance.Button
                .Size = New System.Drawing.Size(64, 24)
                .TabIndex = 172
                .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                .Location = New System.Drawing.Point(0, 0)

                .Left += i * 64
                .Top += i * 24
                .TabIndex = lightbuttoncount
                .Text = JS_DMX.MY_Lights.lights(lightbuttoncount).name & " " & JS_DMX.MY_Lights.lights(lightbuttoncount).sub_id
                .Tag = lightbuttoncount
                .BackColor = Color.LightSalmon
                .BringToFront()
                ' About 8.5 pixels per character; for example, a 6-character caption gives a width
                ' of 51.
                .Width = CInt((.Text.Length * 8.5))

            End With
            Panel_Lights.Controls.Add(lightbutton(lightbuttoncount))
            AddHandler lightbutton(lightbuttoncount).CheckedChanged, AddressOf selctedlighttoggle
            lightbuttoncount += 1
        Next
    End Sub
    ''' <summary>
    ''' Disposes two designer controls during Load, before the runtime faders are built.
    ''' </summary>
    Function hide_old_buttons()

        dmx_level.Dispose()

        TrackBar5.Dispose()


    End Function
    ''' <summary>
    ''' Checking or unchecking records the light's index for storeArtNetpacket. On checking, the
    ''' index range picks the fader profile: 0-3, 4-5, 6, 7, 8-19 and 20 each have one, and 21 or
    ''' above keeps the current one. The caption boxes are then filled from S_captions2, starting at
    ''' the light's DMX_Start. Example: DMX_Start 17 and four channels put captions 17 to 20 into
    ''' boxes 0 to 3 and clear boxes 4 to 13.
    ''' </summary>
    Private Sub selctedlighttoggle(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim lightbtn As CheckBox = sender
        activateLIGHTINDEX = lightbtn.Tag
        If lightbtn.Checked Then
            lightbtn.BackColor = Color.LightGreen
            If (lightbtn.Tag >= 0) And (lightbtn.Tag < 4) Then setup_omega()
            If (lightbtn.Tag >= 4) And (lightbtn.Tag < 6) Then setup_4chan()
            If (lightbtn.Tag >= 6) And (lightbtn.Tag < 7) Then setup_ledbar()
            If (lightbtn.Tag >= 7) And (lightbtn.Tag < 8) Then setup_hulk()
            If (lightbtn.Tag >= 8) And (lightbtn.Tag < 20) Then setup_led()
            If (lightbtn.Tag >= 20) And (lightbtn.Tag < 21) Then setup_MINSPOT()

            ' From here on, a failing lookup or an index past the caption boxes skips that
            ' statement instead of raising.
            On Error Resume Next

            Dim dmxstart = JS_DMX.MY_Lights.lights(CInt(lightbtn.Tag)).DMX_Start

            Dim j As Int16
            For j = 0 To CShort(JS_DMX.MY_Lights.lights(CInt(lightbtn.Tag)).numchans - 1)
                Chanlbl(j).Text = JS_DMX.S_captions2(j + dmxstart)
            Next
            ' j keeps the value it had after the first loop, so clearing starts at the first box
            ' left unfilled.
            For j = j To 13
                Chanlbl(j).Text = ""
            Next

        Else

            lightbtn.BackColor = Color.LightSalmon
        End If
    End Sub
    ''' <summary>
    ''' Returns the number of checked lights, then '@', then their one-based numbers, each followed
    ''' by '|'. Example: lights 1 and 3 checked gives "2@1|3|". It returns "" when none are checked,
    ''' which callers use to choose between a single-channel command and a multi-light command.
    ''' </summary>
    Function detect_selected() As String
        Dim groupstring As String = ""
        Dim a As Integer
        Dim selectedlights As Integer = 0
        For a = 0 To lightbuttoncount - 1
            If lightbutton(a).Checked Then
                groupstring &= (a + 1) & "|"
                selectedlights += 1
            End If
        Next
        If selectedlights > 0 Then
            Return selectedlights & "@" & groupstring
        Else
            Return ""
        End If
    End Function
    ''' <summary>
    ''' The blackout commands carry no arguments after the '$' and, like every command here, end
    ''' with a carriage return.
    ''' </summary>
    Private Sub Button23_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button23.Click
        txtMessage.Text = "blackoutON$" & vbCr
        Send_DATA()

    End Sub
    Private Sub Button25_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button25.Click
        txtMessage.Text = "blackoutOFF$" & vbCr
        Send_DATA()

    End Sub
    Private Sub Button24_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button24.Click
        txtMessage.Text = "blackoutTOGGLE$" & vbCr
        Send_DATA()

    End Sub
    ''' <summary>
    ''' Unchecking each box raises its CheckedChanged, which turns it back to salmon.
    ''' </summary>
    Private Sub Button27_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button27.Click
        Dim i As Integer
        For i = 0 To lightbuttoncount - 1
            lightbutton(i).Checked = False
        Next
    End Sub
    ''' <summary>
    ''' Resolves the local host name and returns "&amp;CLIENTIP=" followed by the first address
    ''' found, or a fixed placeholder host if resolution throws.
    ''' </summary>
    Public Function getlocalip() As String
        Dim myEntry As System.Net.IPHostEntry
        Dim SERVERIP As String
        Try
            myEntry = System.Net.Dns.Resolve("")
            SERVERIP = ("&CLIENTIP=" & myEntry.AddressList(0).ToString())
        Catch
            SERVERIP = "&CLIENTIP=host.example"
        End Try

        Return SERVERIP
    End Function
    ''' <summary>
    ''' Broadcasts a 12-byte packet with an Art-Net header to port 6454. UdpClient.Connect turns on
    ''' broadcasting when given the broadcast address. Failures are shown in a message box.
    ''' </summary>
    Sub SEND_artnet_poll()

        Try

            GLOIP = System.Net.IPAddress.Parse("255.255.255.255")

            'create a numeric variable to hold the port on which the 
            'server is listening
            GLO_PORTserver = 6454

            'set the UdpClient's connection to that defined in the 
            'IPAddress and port specified
            udpClient.Connect(GLOIP, GLO_PORTserver)

            ' A local array with the same name as the field, so the field keeps the last text
            ' command.
            Dim bytCommand(11) As Byte
            bytCommand(0) = &H41 'ascii("A")
            bytCommand(1) = &H72 'ascii("r")
            bytCommand(2) = &H74 'ascii("t")
            bytCommand(3) = &H2D 'ascii("-")
            bytCommand(4) = &H4E 'ascii("N")
            bytCommand(5) = &H65 'ascii("e")
            bytCommand(6) = &H74 'ascii("t")
            bytCommand(7) = &H0
            bytCommand(8) = &H0

            bytCommand(9) = &H20
            bytCommand(10) = &H0

            bytCommand(11) = &H0
            'send the message 
            udpClient.Send(bytCommand, bytCommand.Length)

        Catch excError As Exception

            'inform the user should an error occur
            MsgBox(excError.ToString)
        End Try

    End Sub
    ''' <summary>
    ''' Broadcasts "SERVER.PING$&lt;version&gt;@&lt;ListenPort&gt;" to the port typed in txtPort. A
    ''' SERVER.PING.ACK that reaches the listener then fills txtIP and sets ServerFound.
    ''' waitonack_Tick repeats this call until that happens.
    ''' </summary>
    Sub SEND_server_poll()

        Try
            GLOIP = System.Net.IPAddress.Parse("255.255.255.255")

            'create a numeric variable to hold the port on which the 
            'server is listening
            GLO_PORTserver = CInt(Me.txtPort.Text)

            'set the UdpClient's connection to that defined in the 
            'IPAddress and port specified
            udpClient.Connect(GLOIP, GLO_PORTserver)

            bytCommand = System.Text.Encoding.ASCII.GetBytes("SERVER.PING$" & JS_DMX.MY_Lights.Version & "@" & CStr(ListenPort) & vbCr)

            'send the message 
            udpClient.Send(bytCommand, bytCommand.Length)

        Catch excError As Exception

            'inform the user should an error occur
            MsgBox(excError.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Messages have the form "&lt;action&gt;$&lt;args&gt;" ending in a carriage return. Example:
    ''' "FileExist$True@12" + CR gives action "FileExist" and action_arg "True@12". Without a '$',
    ''' IndexOf gives -1 and Substring throws. The error is logged, action stays Nothing and no case
    ''' matches.
    ''' </summary>
    Sub JS_Parse_NetRequest2(ByVal remoteip As String, ByVal data As String)
        Dim action As String
        Dim actionwithseperator As String
        Dim action_arg As String
        Try

            ' the app uses a carrage return to terminate a command,
            ' so we need to split out the command data..
            action = data.Substring(0, data.IndexOf("$"))
            ' condition this substring to inculde the carrage return so it does not show up in the action_arg string
            actionwithseperator = data.Substring(0, data.IndexOf(ControlChars.Cr) + 1)

            ' clip it off so we are left with the arguments only
            action_arg = actionwithseperator.Substring(action.Length + 1)

            ' Removes the carriage return that the +1 above kept on actionwithseperator.
            action_arg = action_arg.TrimEnd(ControlChars.Cr)

        Catch
            Log_Error("Incomplete network fragment recieved", "Network_Module", "Parse_NetRequest", False)

            ' If no delimiter present, run will cause an error, so cover it with a try..catch

        End Try

        ' Several command names are recognized here and deliberately do nothing.
        Select Case action
            Case "SERVER.PING.ACK"

                ' The sender's address becomes the target of every later Send_DATA, and
                ' ServerFound ends the polling in waitonack_Tick.
                Me.txtIP.Text = remoteip
                txtInfo.Text = txtInfo.Text & remoteip
                ServerIP = remoteip
                ServerFound = True
            Case "SERVER.PING"

            Case "cue_mem"

            Case "dmxsoftlevel"

            Case "blackoutON"

            Case "blackoutOFF"

            Case "blackoutTOGGLE"

            Case "dmxsoftmulti1"
                Dim k As Integer
                For k = 0 To Int32.Parse(action_arg.Split("@")(1)) - 1
                Next

            ' The XML is the text between the first and second '@' of the raw message. Replacing
            ' the lights model and setting the flag lets WaitOnLights_Tick build the light
            ' buttons, and the captions are requested next.
            Case "Lights"
                'Process incoming data here
                JS_DMX.MY_Lights = JS_DMX.MY_Lights.DeserializeFromXmlString(data.Split("@")(1))
                Remote_Shared.LightsRecived = True


                txtMessage.Text = "GET_Captions$" & JS_DMX.MY_Lights.Version & "@" & vbCr
                Send_DATA()
            ' Same '@' split as for Lights, then unFillCaps post-processes the loaded captions.
            Case "Captions"
                JS_DMX.MY_Captions = JS_DMX.MY_Captions.DeserializeFromXmlString(data.Split("@")(1))
                JS_DMX.MY_Captions.unFillCaps()

            Case "VersionMissmatch"
                MsgBox("Version Mismatch: Remote application and Server App are not the same version")

            ' The reply is "True@N" or "False@N", where N is the one-based cue. Cue button N-1
            ' turns green if the cue exists and red if not. Example: "True@12" colors ChanBtn(11)
            ' green. The string arithmetic relies on VB converting "12" to a number.
            Case "FileExist"

                If action_arg.Split("@")(0) = "True" Then
                    Me.ChanBtn(action_arg.Split("@")(1) - 1).BackColor = Color.Green

                    Dim cueindex As Short = Short.Parse(action_arg.Split("@")(1) - 1)
                    If cueindex >= 8 Then cueindex += 8
                    If cueindex >= 24 Then cueindex += 8
                    If cueindex >= 40 Then cueindex += 8
                    If cueindex >= 56 Then cueindex += 8
                    If cueindex >= 72 Then cueindex += 8
                    If cueindex >= 88 Then cueindex += 8
                    If cueindex >= 104 Then cueindex += 8
                    If cueindex >= 120 Then cueindex += 8

                Else
                    Me.ChanBtn(action_arg.Split("@")(1) - 1).BackColor = Color.Red

                    Dim cueindex As Short = Short.Parse(action_arg.Split("@")(1) - 1)
                    If cueindex >= 8 Then cueindex += 8
                    If cueindex >= 24 Then cueindex += 8
                    If cueindex >= 40 Then cueindex += 8
                    If cueindex >= 56 Then cueindex += 8
                    If cueindex >= 72 Then cueindex += 8
                    If cueindex >= 88 Then cueindex += 8
                    If cueindex >= 104 Then cueindex += 8
                    If cueindex >= 120 Then cueindex += 8

                End If

            Case Else
        End Select
    End Sub

    ''' <summary>
    ''' Binds the listener on all interfaces at ListenPort and shows that port in port_client. If
    ''' binding fails, it moves to the next port and tries again recursively, stopping after
    ''' ServerPort+20. Example: with ServerPort 5000 it tries 5001 up to 5020.
    ''' </summary>
    Sub Start_UdpListener()
        Try
            Me.port_client.Text = CStr(ListenPort)
            ' Mono lets sockets share a port unless told not to: the listener takes a port of its own
            UdpClient_Listener = New System.Net.Sockets.UdpClient()
            UdpClient_Listener.Client.SetSocketOption(System.Net.Sockets.SocketOptionLevel.Socket, System.Net.Sockets.SocketOptionName.ReuseAddress, False)
            UdpClient_Listener.Client.Bind(New System.Net.IPEndPoint(System.Net.IPAddress.Any, ListenPort))
            ' Starts the first receive thread; after that, each thread starts its successor.
            UdpClient_Listener_Thread = New System.Threading.Thread(AddressOf Me.UdpListener)
            UdpClient_Listener_Thread.Start()

            txtInfo.Text = "UDP Listen started " & CStr(ListenPort)
        Catch ex As Exception
            txtInfo.Text = txtInfo.Text & vbNewLine & ex.Message
            If ListenPort < ServerPort + 20 Then
                ListenPort += 1
                Start_UdpListener()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Aborts only the most recent receive thread. Closing the socket makes any Receive still
    ''' blocked throw, and UdpListener logs that.
    ''' </summary>
    Public Sub Stop_UdpListener()
        Try
            UdpClient_Listener_Thread.Abort()
            UdpClient_Listener.Close()
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try
    End Sub

    ' UDP Listener
    Public Sub UdpListener()
        ' Each thread handles exactly one datagram. It blocks in Receive, starts the next thread
        ' at once so receiving continues, then hands the datagram to the window thread. A failed
        ' Receive ends the chain, because the successor is only started after a successful
        ' receive. A failure while handling does not end it.
        Dim bytImport() As Byte
        ' each listener thread keeps its own sender, so the next thread's receive cannot change it
        Dim RemoteClientIp As New System.Net.IPEndPoint(System.Net.IPAddress.Any, 0)

        Try

            bytImport = UdpClient_Listener.Receive(RemoteClientIp)
            ' activate the next thread
            UdpListener_Run()
            ' the controls belong to the window's thread, so the datagram is handled there
            Me.Invoke(New MethodInvoker(Sub()
                ' Shows the raw datagram text in txtInfo, followed by a quote mark.
                txtInfo.Text = (New String(System.Text.ASCIIEncoding.ASCII.GetChars(bytImport))) & ControlChars.Quote
                Dim packettype As String = (New String(System.Text.ASCIIEncoding.ASCII.GetChars(bytImport)))
                ' Text beginning "Art-Net" goes to the binary level handler; anything else is
                ' parsed as a command.
                If packettype.StartsWith("Art-Net") Then
                    storeArtNetpacket(bytImport)
                Else
                    ' The sender's address is passed along so a ping acknowledgement can record
                    ' the server's IP.
                    JS_Parse_NetRequest2(RemoteClientIp.Address.ToString, packettype)

                End If
            End Sub))
        Catch excError As Exception
            Log_Error(excError.ToString, "Network_Module", "UdpListener", False)
        End Try
    End Sub
    Public Sub UdpListener_Run()
        ' Create new thread.
        UdpClient_Listener_Thread = New System.Threading.Thread(AddressOf Me.UdpListener)
        ' Start thread.
        UdpClient_Listener_Thread.Start()

    End Sub

    ''' <summary>
    ''' Keeps ServerPort in step with the box; non-numeric text is ignored and leaves ServerPort
    ''' unchanged.
    ''' </summary>
    Private Sub txtPort_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPort.TextChanged

        On Error Resume Next

        ServerPort = CInt(txtPort.Text)

    End Sub

    Private Sub Button28_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button28.Click
        SEND_server_poll()
    End Sub


    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        setup_MINSPOT()
    End Sub

    ''' <summary>
    ''' Asks for the light list, sending the client's model version; the reply arrives as the Lights
    ''' command.
    ''' </summary>
    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        txtMessage.Text = "GET_Lights$" & JS_DMX.MY_Lights.Version & "@" & vbCr
        Send_DATA()

    End Sub
    ''' <summary>
    ''' Polls the lights-received flag. Once it is set, it removes the waiting controls, builds and
    ''' flows the light buttons, then disposes itself so this runs only once.
    ''' </summary>
    Private Sub WaitOnLights_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WaitOnLights.Tick
        If LightsRecived = True Then
            WaitOnLights.Enabled = False
            Button7.Dispose()
            Wait_Lights.Dispose()
            JS_init_LightButtons()
            sort_Light_buttons()
            Wait_Lights_Profiles.Dispose()
            WaitOnLights.Dispose()

        End If
    End Sub

    Private Sub cmdSend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSend.Click
        ' Call client method to send data to server
        Send_DATA()
    End Sub

    ''' <summary>
    ''' Once the server has answered, requests the light list and disposes the timer. The ping at
    ''' the end still runs on every tick, including the tick that found the server.
    ''' </summary>
    Private Sub waitonack_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles waitonack.Tick

        If ServerFound = True Then
            waitonack.Enabled = False

            txtMessage.Text = "GET_Lights$" & JS_DMX.MY_Lights.Version & "@" & vbCr
            Send_DATA()
            waitonack.Dispose()

        End If

        SEND_server_poll()

    End Sub

    Private Sub Panel1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint

    End Sub

    ''' <summary>
    ''' Button9 is a grip for resizing Panel_Lights. A left press stores the negated grab point and
    ''' confines the cursor to a client-area rectangle. That rectangle is shifted by the grab offset
    ''' and shortened by the rest of the grip's size, which keeps the grip near the visible area
    ''' while dragging.
    ''' </summary>
    Private Sub Button9_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button9.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            lights_control_Dragging = True

            mousex = -e.X
            mousey = -e.Y
            Dim mouselastposition As New Point
            mouselastposition = PointToClient(MousePosition)

            Dim offsetx As Integer
            Dim offsety As Integer

            offsetx = mouselastposition.X - Button9.Location.X


            offsety = PointToClient(MousePosition).Y - Button9.Location.Y

            Dim visibleWidth As Integer
            Dim visibleHeight As Integer

            visibleWidth = Me.ClientSize.Width - (Button9.Width - offsetx)
            visibleHeight = Me.ClientSize.Height - (Button9.Height - offsety)

            System.Windows.Forms.Cursor.Clip = Me.RectangleToScreen(New System.Drawing.Rectangle(offsetx, offsety, visibleWidth, visibleHeight))
            Button9.Invalidate()
        End If

    End Sub

    ''' <summary>
    ''' Positions the grip at the pointer minus the grab point, at least 50 pixels right of and
    ''' below the panel's top-left corner. The panel then ends 10 pixels past the grip. Example:
    ''' panel left 10 and grip left 200 give a panel width of 200. The light buttons reflow on each
    ''' move.
    ''' </summary>
    Private Sub Button9_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button9.MouseMove

        If lights_control_Dragging Then
            Dim mouseCurentlocation As New Point
            mouseCurentlocation = PointToClient(MousePosition)
            mouseCurentlocation.Offset(mousex, mousey)
            ' float the thing out so it don't screw up my drawing area
            If mouseCurentlocation.X < (Panel_Lights.Left + 50) Then mouseCurentlocation.X = (Panel_Lights.Left + 50)
            If mouseCurentlocation.Y < (Panel_Lights.Top + 50) Then mouseCurentlocation.Y = (Panel_Lights.Top + 50)
            Button9.Location = mouseCurentlocation
            Panel_Lights.Width = Button9.Left - (Panel_Lights.Left) + 10
            Panel_Lights.Height = Button9.Top - (Panel_Lights.Top) + 10
            sort_Light_buttons()
        End If

    End Sub

    ''' <summary>
    ''' Ends the drag and releases the cursor confinement.
    ''' </summary>
    Private Sub Button9_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button9.MouseUp
        If lights_control_Dragging Then
            lights_control_Dragging = False
            System.Windows.Forms.Cursor.Clip = Nothing
            Button9.Invalidate()
        End If
    End Sub

    ''' <summary>
    ''' Flows the light buttons left to right from button 0, starting a new row below the previous
    ''' button when the next one would pass the panel's width. Example: panel width 200 and four
    ''' 60-pixel buttons put them at left 0, 60 and 120, then the fourth wraps to left 0, top 24.
    ''' </summary>
    Public Sub sort_Light_buttons()
        Dim i, nextleft, nexttop As Integer
        For i = 1 To lightbuttoncount - 1
            nextleft = lightbutton(i - 1).Left + lightbutton(i - 1).Width
            nexttop = lightbutton(i - 1).Top
            If (nextleft + lightbutton(i).Width) > Panel_Lights.Width Then
                nextleft = 0
                nexttop = nexttop + lightbutton(i - 1).Height
            End If
            lightbutton(i).Left = nextleft
            lightbutton(i).Top = nexttop
        Next
    End Sub

    ''' <summary>
    ''' Draws guide boxes on the pad: a large gray box without diagonals, then small teal, orange
    ''' and red boxes in rows at y=30 and y=225. Like all CreateGraphics drawing here, they vanish
    ''' on repaint.
    ''' </summary>
    Private Sub Button8_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button8.Click
        draw_box1(42 * 3, 42 * 3, 107, 30 * 2, Color.Gray, False)
        draw_box1(42, 30, 42, 30, Color.Teal)
        draw_box1(207, 30, 42, 30, Color.Teal)
        draw_box1(80, 30, 42, 30, Color.Orange)
        draw_box1(165, 30, 42, 30, Color.Red)


        draw_box1(42, 225, 42, 30, Color.Teal)
        draw_box1(207, 225, 42, 30, Color.Teal)
        draw_box1(80, 225, 42, 30, Color.Orange)
        draw_box1(165, 225, 42, 30, Color.Red)

    End Sub

    ''' <summary>
    ''' cx and cy give the centre, while cpan and ctilt give the half-width and half-height. It
    ''' always draws the rectangle and its centre cross, plus the diagonals unless drawcross is
    ''' False. Example: (42, 30, 42, 30) gives the rectangle (0, 0, 84, 60).
    ''' </summary>
    Function draw_box1(ByVal cx As Short, ByVal cy As Short, ByVal cpan As Short, ByVal ctilt As Short, ByVal Color As Color, Optional ByVal drawcross As Boolean = True)
        Dim drawpen As Pen
        Dim graphicsObject As System.Drawing.Graphics = Panel1.CreateGraphics()
        drawpen = New Pen(Color)

        graphicsObject.DrawRectangle(drawpen, New System.Drawing.Rectangle(cx - cpan, cy - ctilt, cpan * 2, ctilt * 2))
        If drawcross = True Then
            graphicsObject.DrawLine(drawpen, cx - cpan, cy - ctilt, cx + cpan, cy + ctilt)
            graphicsObject.DrawLine(drawpen, cx + cpan, cy - ctilt, cx - cpan, cy + ctilt)
        End If
        'centreline
        graphicsObject.DrawLine(drawpen, cx, cy - ctilt, cx, cy + ctilt)
        graphicsObject.DrawLine(drawpen, cx - cpan, cy, cx + cpan, cy)

        drawpen.Dispose()
        graphicsObject.Dispose()
    End Function

    ''' <summary>
    ''' Forwarding the press lets a single click set pan and tilt without moving the pointer.
    ''' </summary>
    Private Sub Panel1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel1.MouseDown
        Panel1_MouseMove(sender, e)

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        txtMessage.Text = "GET_DMX_Values$@" & vbCr
        Send_DATA()
    End Sub

    ''' <summary>
    ''' Copies the received levels into DMX_Output_Levels_recived, then sets faders 0 onward from
    ''' the active light's channels. Setting Value does not raise Scroll, so this feedback is not
    ''' sent back. Example: a 118-byte packet copies levels 0 to 99. A light with DMX_Start 17 and
    ''' four channels then loads levels 16 to 19 into faders 0 to 3. encoderindex starts empty, and
    ''' CInt reads that as 0.
    ''' </summary>
    Private Sub storeArtNetpacket(ByVal input As Array)
        Dim i, encoderindex
        ' If this remote tool is active and the DMX listener is not on, no feedback will be seen
        ' on the encoders and preset buttons when you change them.
        Try
            ' only an ArtDmx packet (OpCode 0x5000, low byte first) carries levels, as many as it holds
            If input(8) <> 0 Or input(9) <> &H50 Then Exit Sub
            ' Bounded both by the 512 DMX slots and by the packet length, so a short packet copies
            ' only what it holds.
            For i = 0 To Math.Min(511, input.Length - 19)
                ' DMX Levels in the Art-Net start at 18 in the packet.
                ' to access these levels in the array we have to add 18.

                JS_DMX.DMX_Output_Levels_recived(CInt(i)) = input(i + 18)

            Next

            ' the array starts at 0, channels start at 1
            For i = JS_DMX.MY_Lights.lights(activateLIGHTINDEX).DMX_Start To JS_DMX.MY_Lights.lights(activateLIGHTINDEX).DMX_Start + JS_DMX.MY_Lights.lights(activateLIGHTINDEX).numchans - 1
                Me.dmxencoders(CInt(encoderindex)).Value = JS_DMX.DMX_Output_Levels_recived(i - 1)
                encoderindex += 1
                Debug.Print(encoderindex & " " & JS_DMX.DMX_Output_Levels_recived(i - 1) & " " & i)
            Next

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub


    ''' <summary>
    ''' Runs when Radio_Run is checked or cleared, and reads all three radios to decide the mode.
    ''' Play turns the bank buttons green and both record modes turn them red. The existence query
    ''' is re-sent on every change so the cue button colors stay current.
    ''' </summary>
    Private Sub Radio_Run_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Radio_Run.CheckedChanged
        On Error Resume Next
        Dim i As Int16
        If Radio_Run.Checked Then
            Radio_Run.BackColor = Color.LightGreen
            Radio_Rec.BackColor = Color.Gray
            Radio_Rec_ALL.BackColor = Color.Gray
            CUEMODE = CUE_MODETPYE._PLAYCUE

            For i = 0 To bankBtncount - 0

                bankBtn(i).BackColor = Color.Green

            Next
        ElseIf Radio_Rec.Checked Then
            Radio_Run.BackColor = Color.Gray
            Radio_Rec.BackColor = Color.Red
            Radio_Rec_ALL.BackColor = Color.Gray
            CUEMODE = CUE_MODETPYE._RECCUE_selective

            For i = 0 To bankBtncount - 0
                bankBtn(i).BackColor = Color.Red
            Next
        ElseIf Radio_Rec_ALL.Checked Then
            ' REC ALL
            Radio_Run.BackColor = Color.Gray
            Radio_Rec.BackColor = Color.Gray
            Radio_Rec_ALL.BackColor = Color.Red
            CUEMODE = CUE_MODETPYE._RECCUE_all

            For i = 0 To bankBtncount - 0

                bankBtn(i).BackColor = Color.Red

            Next
        Else
            ' Reached when none of the three radios is checked.
            MsgBox("HU? checked state ambigious")

        End If
        Button2_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Selective recording can be chosen only while CheckBox1 is checked.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        Radio_Rec.Enabled = CheckBox1.Checked
    End Sub

    ''' <summary>
    ''' Asks the server about cues 1 to 88; each answer arrives as a FileExist command that colors
    ''' one cue button.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        txtMessage.Text = "Check_HotCueExist$1@88" & vbCr
        Send_DATA()
    End Sub

    ''' <summary>
    ''' Disabling the startup timer makes its first tick also its last.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Try
            startup.Enabled = False
        Catch ex As Exception
        End Try
    End Sub
    Private Sub launch_midi()
        Try
            startup.Enabled = False
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' The startup timer is enabled at the end of Load and fires once before switching itself off
    ''' through Button3_Click.
    ''' </summary>
    Private Sub startup_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles startup.Tick
        Button3_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Opens a new, non-modal Effect1 window on each click.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Dim effect As New Effect1
        effect.Show()
    End Sub

End Class

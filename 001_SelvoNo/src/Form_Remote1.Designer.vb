Partial Class Form_Remote1
    Inherits System.Windows.Forms.Form

    Friend WithEvents Radio_Rec As System.Windows.Forms.RadioButton
    Friend WithEvents waitonack As System.Windows.Forms.Timer
    Friend WithEvents Button25 As System.Windows.Forms.Button
    Friend WithEvents Button9 As System.Windows.Forms.Button
    Friend WithEvents Button23 As System.Windows.Forms.Button
    Friend WithEvents TrackBar5 As System.Windows.Forms.TrackBar
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Pan As System.Windows.Forms.NumericUpDown
    Friend WithEvents SoftChan As System.Windows.Forms.NumericUpDown
    Friend WithEvents Tilt As System.Windows.Forms.NumericUpDown
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents dmx_level As System.Windows.Forms.TrackBar
    Friend WithEvents Lbl_upgrade As System.Windows.Forms.Label
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Radio_Run As System.Windows.Forms.RadioButton
    Friend WithEvents Radio_Rec_ALL As System.Windows.Forms.RadioButton
    Friend WithEvents Button27 As System.Windows.Forms.Button
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtMessage As System.Windows.Forms.TextBox
    Friend WithEvents txtPort As System.Windows.Forms.TextBox
    Friend WithEvents Button28 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents port_client As System.Windows.Forms.Label
    Friend WithEvents Panel_Lights As System.Windows.Forms.Panel
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents WaitOnLights As System.Windows.Forms.Timer
    Friend WithEvents Wait_Lights As System.Windows.Forms.Label
    Friend WithEvents Wait_Lights_Profiles As System.Windows.Forms.Label
    Friend WithEvents startup As System.Windows.Forms.Timer
    Friend WithEvents Button24 As System.Windows.Forms.Button
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents Panel_Cues As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents cmdSend As System.Windows.Forms.Button
    Friend WithEvents txtInfo As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtIP As System.Windows.Forms.TextBox

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Form_Remote1))
        Me.cmdSend = New System.Windows.Forms.Button
        Me.txtInfo = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtMessage = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtIP = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtPort = New System.Windows.Forms.TextBox
        Me.dmx_level = New System.Windows.Forms.TrackBar
        Me.SoftChan = New System.Windows.Forms.NumericUpDown
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.TrackBar5 = New System.Windows.Forms.TrackBar
        Me.Button23 = New System.Windows.Forms.Button
        Me.Button25 = New System.Windows.Forms.Button
        Me.Label4 = New System.Windows.Forms.Label
        Me.Button24 = New System.Windows.Forms.Button
        Me.Button27 = New System.Windows.Forms.Button
        Me.Button28 = New System.Windows.Forms.Button
        Me.Button6 = New System.Windows.Forms.Button
        Me.Button7 = New System.Windows.Forms.Button
        Me.WaitOnLights = New System.Windows.Forms.Timer(Me.components)
        Me.port_client = New System.Windows.Forms.Label
        Me.Panel_Lights = New System.Windows.Forms.Panel
        Me.Wait_Lights = New System.Windows.Forms.Label
        Me.Wait_Lights_Profiles = New System.Windows.Forms.Label
        Me.Panel_Cues = New System.Windows.Forms.Panel
        Me.waitonack = New System.Windows.Forms.Timer(Me.components)
        Me.Button9 = New System.Windows.Forms.Button
        Me.Button8 = New System.Windows.Forms.Button
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Pan = New System.Windows.Forms.NumericUpDown
        Me.Tilt = New System.Windows.Forms.NumericUpDown
        Me.Button1 = New System.Windows.Forms.Button
        Me.Lbl_upgrade = New System.Windows.Forms.Label
        Me.Radio_Run = New System.Windows.Forms.RadioButton
        Me.Radio_Rec = New System.Windows.Forms.RadioButton
        Me.Radio_Rec_ALL = New System.Windows.Forms.RadioButton
        Me.CheckBox1 = New System.Windows.Forms.CheckBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Button2 = New System.Windows.Forms.Button
        Me.Button3 = New System.Windows.Forms.Button
        Me.startup = New System.Windows.Forms.Timer(Me.components)
        Me.Button4 = New System.Windows.Forms.Button
        CType(Me.dmx_level, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SoftChan, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackBar5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Pan, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Tilt, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdSend
        '
        Me.cmdSend.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSend.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.cmdSend.Location = New System.Drawing.Point(696, 8)
        Me.cmdSend.Name = "cmdSend"
        Me.cmdSend.Size = New System.Drawing.Size(40, 24)
        Me.cmdSend.TabIndex = 0
        Me.cmdSend.Text = "Send"
        '
        'txtInfo
        '
        Me.txtInfo.Location = New System.Drawing.Point(488, 32)
        Me.txtInfo.Multiline = True
        Me.txtInfo.Name = "txtInfo"
        Me.txtInfo.ReadOnly = True
        Me.txtInfo.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtInfo.Size = New System.Drawing.Size(240, 32)
        Me.txtInfo.TabIndex = 1
        Me.txtInfo.Text = "INFORMATION"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(400, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 16)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Data To Send"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtMessage
        '
        Me.txtMessage.Location = New System.Drawing.Point(480, 6)
        Me.txtMessage.Multiline = True
        Me.txtMessage.Name = "txtMessage"
        Me.txtMessage.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtMessage.Size = New System.Drawing.Size(216, 20)
        Me.txtMessage.TabIndex = 3
        Me.txtMessage.Text = "TEST"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(8, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(96, 16)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "IP Address"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtIP
        '
        Me.txtIP.Location = New System.Drawing.Point(88, 0)
        Me.txtIP.Name = "txtIP"
        Me.txtIP.Size = New System.Drawing.Size(88, 20)
        Me.txtIP.TabIndex = 5
        Me.txtIP.Text = "127.0.0.1"
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label3.Location = New System.Drawing.Point(176, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(32, 16)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Port"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtPort
        '
        Me.txtPort.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.txtPort.Location = New System.Drawing.Point(208, 0)
        Me.txtPort.Name = "txtPort"
        Me.txtPort.Size = New System.Drawing.Size(48, 20)
        Me.txtPort.TabIndex = 7
        Me.txtPort.Text = "11000"
        '
        'dmx_level
        '
        Me.dmx_level.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.dmx_level.LargeChange = 1
        Me.dmx_level.Location = New System.Drawing.Point(448, 224)
        Me.dmx_level.Maximum = 255
        Me.dmx_level.Name = "dmx_level"
        Me.dmx_level.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.dmx_level.Size = New System.Drawing.Size(45, 150)
        Me.dmx_level.TabIndex = 142
        Me.dmx_level.Tag = ""
        Me.dmx_level.TickFrequency = 26
        Me.dmx_level.TickStyle = System.Windows.Forms.TickStyle.Both
        Me.dmx_level.Value = 255
        '
        'SoftChan
        '
        Me.SoftChan.Location = New System.Drawing.Point(440, 48)
        Me.SoftChan.Maximum = New Decimal(New Integer() {512, 0, 0, 0})
        Me.SoftChan.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.SoftChan.Name = "SoftChan"
        Me.SoftChan.Size = New System.Drawing.Size(40, 20)
        Me.SoftChan.TabIndex = 143
        Me.SoftChan.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Location = New System.Drawing.Point(472, 408)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(256, 256)
        Me.Panel1.TabIndex = 157
        '
        'TrackBar5
        '
        Me.TrackBar5.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.TrackBar5.LargeChange = 1
        Me.TrackBar5.Location = New System.Drawing.Point(688, 248)
        Me.TrackBar5.Maximum = 255
        Me.TrackBar5.Name = "TrackBar5"
        Me.TrackBar5.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.TrackBar5.Size = New System.Drawing.Size(45, 150)
        Me.TrackBar5.TabIndex = 158
        Me.TrackBar5.Tag = ""
        Me.TrackBar5.TickFrequency = 26
        Me.TrackBar5.TickStyle = System.Windows.Forms.TickStyle.Both
        Me.TrackBar5.Value = 255
        '
        'Button23
        '
        Me.Button23.Location = New System.Drawing.Point(56, 592)
        Me.Button23.Name = "Button23"
        Me.Button23.Size = New System.Drawing.Size(32, 24)
        Me.Button23.TabIndex = 173
        Me.Button23.Text = "On"
        '
        'Button25
        '
        Me.Button25.Location = New System.Drawing.Point(88, 592)
        Me.Button25.Name = "Button25"
        Me.Button25.Size = New System.Drawing.Size(32, 24)
        Me.Button25.TabIndex = 175
        Me.Button25.Text = "Off"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(0, 600)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(56, 16)
        Me.Label4.TabIndex = 176
        Me.Label4.Text = "Blackout:"
        '
        'Button24
        '
        Me.Button24.Location = New System.Drawing.Point(120, 592)
        Me.Button24.Name = "Button24"
        Me.Button24.Size = New System.Drawing.Size(32, 24)
        Me.Button24.TabIndex = 177
        Me.Button24.Text = "Flip"
        '
        'Button27
        '
        Me.Button27.Location = New System.Drawing.Point(432, 72)
        Me.Button27.Name = "Button27"
        Me.Button27.Size = New System.Drawing.Size(16, 120)
        Me.Button27.TabIndex = 179
        Me.Button27.Text = "pop"
        '
        'Button28
        '
        Me.Button28.Location = New System.Drawing.Point(0, 0)
        Me.Button28.Name = "Button28"
        Me.Button28.Size = New System.Drawing.Size(24, 24)
        Me.Button28.TabIndex = 181
        Me.Button28.Text = "@"
        '
        'Button6
        '
        Me.Button6.ForeColor = System.Drawing.Color.DimGray
        Me.Button6.Location = New System.Drawing.Point(208, 624)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(112, 16)
        Me.Button6.TabIndex = 185
        Me.Button6.Text = "MINSPOT 89/177"
        '
        'Button7
        '
        Me.Button7.ForeColor = System.Drawing.Color.DimGray
        Me.Button7.Location = New System.Drawing.Point(0, 624)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(56, 16)
        Me.Button7.TabIndex = 187
        Me.Button7.Text = "get_lights"
        '
        'WaitOnLights
        '
        Me.WaitOnLights.Enabled = True
        Me.WaitOnLights.Interval = 1000
        '
        'port_client
        '
        Me.port_client.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.port_client.Location = New System.Drawing.Point(264, 0)
        Me.port_client.Name = "port_client"
        Me.port_client.Size = New System.Drawing.Size(48, 16)
        Me.port_client.TabIndex = 189
        Me.port_client.Text = "port_client"
        '
        'Panel_Lights
        '
        Me.Panel_Lights.AutoScroll = True
        Me.Panel_Lights.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel_Lights.Location = New System.Drawing.Point(448, 72)
        Me.Panel_Lights.Name = "Panel_Lights"
        Me.Panel_Lights.Size = New System.Drawing.Size(280, 152)
        Me.Panel_Lights.TabIndex = 191
        '
        'Wait_Lights
        '
        Me.Wait_Lights.BackColor = System.Drawing.Color.IndianRed
        Me.Wait_Lights.Location = New System.Drawing.Point(504, 80)
        Me.Wait_Lights.Name = "Wait_Lights"
        Me.Wait_Lights.Size = New System.Drawing.Size(160, 40)
        Me.Wait_Lights.TabIndex = 193
        Me.Wait_Lights.Text = "Waiting For Light Data"
        Me.Wait_Lights.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Wait_Lights_Profiles
        '
        Me.Wait_Lights_Profiles.BackColor = System.Drawing.Color.IndianRed
        Me.Wait_Lights_Profiles.Location = New System.Drawing.Point(504, 136)
        Me.Wait_Lights_Profiles.Name = "Wait_Lights_Profiles"
        Me.Wait_Lights_Profiles.Size = New System.Drawing.Size(160, 40)
        Me.Wait_Lights_Profiles.TabIndex = 194
        Me.Wait_Lights_Profiles.Text = "Waiting For Light Profiles"
        Me.Wait_Lights_Profiles.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel_Cues
        '
        Me.Panel_Cues.BackColor = System.Drawing.SystemColors.Control
        Me.Panel_Cues.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel_Cues.Location = New System.Drawing.Point(8, 56)
        Me.Panel_Cues.Name = "Panel_Cues"
        Me.Panel_Cues.Size = New System.Drawing.Size(408, 504)
        Me.Panel_Cues.TabIndex = 195
        '
        'waitonack
        '
        Me.waitonack.Enabled = True
        Me.waitonack.Interval = 1000
        '
        'Button9
        '
        Me.Button9.Cursor = System.Windows.Forms.Cursors.SizeAll
        Me.Button9.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Button9.Location = New System.Drawing.Point(720, 216)
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(16, 16)
        Me.Button9.TabIndex = 198
        Me.Button9.Text = "+"
        '
        'Button8
        '
        Me.Button8.Location = New System.Drawing.Point(424, 536)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(48, 24)
        Me.Button8.TabIndex = 199
        Me.Button8.Text = "Grid1"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(424, 408)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(32, 16)
        Me.Label5.TabIndex = 200
        Me.Label5.Text = "X:"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(424, 448)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(32, 16)
        Me.Label6.TabIndex = 201
        Me.Label6.Text = "Y:"
        '
        'Pan
        '
        Me.Pan.Location = New System.Drawing.Point(424, 424)
        Me.Pan.Maximum = New Decimal(New Integer() {13, 0, 0, 0})
        Me.Pan.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.Pan.Name = "Pan"
        Me.Pan.Size = New System.Drawing.Size(40, 20)
        Me.Pan.TabIndex = 202
        Me.Pan.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Tilt
        '
        Me.Tilt.Location = New System.Drawing.Point(424, 472)
        Me.Tilt.Maximum = New Decimal(New Integer() {13, 0, 0, 0})
        Me.Tilt.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.Tilt.Name = "Tilt"
        Me.Tilt.Size = New System.Drawing.Size(40, 20)
        Me.Tilt.TabIndex = 203
        Me.Tilt.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'Button1
        '
        Me.Button1.ForeColor = System.Drawing.Color.DimGray
        Me.Button1.Location = New System.Drawing.Point(88, 624)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(120, 16)
        Me.Button1.TabIndex = 209
        Me.Button1.Text = "GET_DMX_Values"
        '
        'Lbl_upgrade
        '
        Me.Lbl_upgrade.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Lbl_upgrade.Location = New System.Drawing.Point(0, 656)
        Me.Lbl_upgrade.Name = "Lbl_upgrade"
        Me.Lbl_upgrade.Size = New System.Drawing.Size(240, 16)
        Me.Lbl_upgrade.TabIndex = 210
        Me.Lbl_upgrade.Text = "-"
        '
        'Radio_Run
        '
        Me.Radio_Run.Appearance = System.Windows.Forms.Appearance.Button
        Me.Radio_Run.BackColor = System.Drawing.Color.LightGreen
        Me.Radio_Run.Checked = True
        Me.Radio_Run.Location = New System.Drawing.Point(8, 32)
        Me.Radio_Run.Name = "Radio_Run"
        Me.Radio_Run.Size = New System.Drawing.Size(88, 24)
        Me.Radio_Run.TabIndex = 212
        Me.Radio_Run.TabStop = True
        Me.Radio_Run.Text = "Run Cue"
        Me.Radio_Run.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Radio_Rec
        '
        Me.Radio_Rec.Appearance = System.Windows.Forms.Appearance.Button
        Me.Radio_Rec.BackColor = System.Drawing.Color.Gray
        Me.Radio_Rec.Enabled = False
        Me.Radio_Rec.Location = New System.Drawing.Point(184, 32)
        Me.Radio_Rec.Name = "Radio_Rec"
        Me.Radio_Rec.Size = New System.Drawing.Size(128, 24)
        Me.Radio_Rec.TabIndex = 213
        Me.Radio_Rec.Text = "Record Cue (selected)"
        Me.Radio_Rec.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Radio_Rec_ALL
        '
        Me.Radio_Rec_ALL.Appearance = System.Windows.Forms.Appearance.Button
        Me.Radio_Rec_ALL.BackColor = System.Drawing.Color.Gray
        Me.Radio_Rec_ALL.Enabled = False
        Me.Radio_Rec_ALL.Location = New System.Drawing.Point(312, 32)
        Me.Radio_Rec_ALL.Name = "Radio_Rec_ALL"
        Me.Radio_Rec_ALL.Size = New System.Drawing.Size(96, 24)
        Me.Radio_Rec_ALL.TabIndex = 214
        Me.Radio_Rec_ALL.Text = "Record Cue(all)"
        Me.Radio_Rec_ALL.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CheckBox1
        '
        Me.CheckBox1.Location = New System.Drawing.Point(360, 656)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(104, 16)
        Me.CheckBox1.TabIndex = 215
        Me.CheckBox1.Text = "Enable Record"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(416, 392)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(48, 16)
        Me.Label8.TabIndex = 216
        Me.Label8.Text = "Relative:"
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(416, 32)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(48, 16)
        Me.Label9.TabIndex = 217
        Me.Label9.Text = "Manual:"
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(368, 624)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(96, 24)
        Me.Button2.TabIndex = 218
        Me.Button2.Text = "Poll_cue_exists"
        '
        'Button3
        '
        Me.Button3.Enabled = False
        Me.Button3.Location = New System.Drawing.Point(368, 600)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(80, 24)
        Me.Button3.TabIndex = 219
        Me.Button3.Text = "MIDI  Form"
        '
        'startup
        '
        Me.startup.Interval = 1000
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(368, 576)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(72, 24)
        Me.Button4.TabIndex = 220
        Me.Button4.Text = "Effect Form"
        '
        'Form_Remote1
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(736, 669)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.Add(Me.Radio_Rec_ALL)
        Me.Controls.Add(Me.Radio_Rec)
        Me.Controls.Add(Me.Radio_Run)
        Me.Controls.Add(Me.Lbl_upgrade)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Tilt)
        Me.Controls.Add(Me.Pan)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Button8)
        Me.Controls.Add(Me.Wait_Lights_Profiles)
        Me.Controls.Add(Me.Wait_Lights)
        Me.Controls.Add(Me.port_client)
        Me.Controls.Add(Me.Button7)
        Me.Controls.Add(Me.Button6)
        Me.Controls.Add(Me.Button28)
        Me.Controls.Add(Me.Button27)
        Me.Controls.Add(Me.Button24)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Button25)
        Me.Controls.Add(Me.Button23)
        Me.Controls.Add(Me.TrackBar5)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.SoftChan)
        Me.Controls.Add(Me.dmx_level)
        Me.Controls.Add(Me.txtPort)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtIP)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtMessage)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtInfo)
        Me.Controls.Add(Me.cmdSend)
        Me.Controls.Add(Me.Panel_Lights)
        Me.Controls.Add(Me.Panel_Cues)
        Me.Controls.Add(Me.Button9)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Form_Remote1"
        Me.Text = "SelvoNo"
        CType(Me.dmx_level, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SoftChan, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackBar5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Pan, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Tilt, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class

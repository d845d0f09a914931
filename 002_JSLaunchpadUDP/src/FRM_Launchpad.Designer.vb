<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_Launchpad
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_Launchpad))
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Lbl_upgrade = New System.Windows.Forms.Label()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.port_client = New System.Windows.Forms.Label()
        Me.Button28 = New System.Windows.Forms.Button()
        Me.txtPort = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtIP = New System.Windows.Forms.TextBox()
        Me.waitonack = New System.Windows.Forms.Timer(Me.components)
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtInfo = New System.Windows.Forms.TextBox()
        Me.Timer_Up_Check = New System.Windows.Forms.Timer(Me.components)
        Me.Midi_Thru = New System.Windows.Forms.CheckBox()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(106, 47)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(98, 30)
        Me.Button2.TabIndex = 6
        Me.Button2.Text = "Select MIDI Out"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(2, 47)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(98, 30)
        Me.Button1.TabIndex = 5
        Me.Button1.Text = "Select MIDI In"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'TextBox3
        '
        Me.TextBox3.Location = New System.Drawing.Point(108, 25)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(33, 20)
        Me.TextBox3.TabIndex = 9
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(69, 25)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(33, 20)
        Me.TextBox2.TabIndex = 8
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(30, 25)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(33, 20)
        Me.TextBox1.TabIndex = 7
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(2, 86)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(77, 36)
        Me.Button3.TabIndex = 10
        Me.Button3.Text = "JS_LOGO"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(2, 128)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(77, 36)
        Me.Button4.TabIndex = 11
        Me.Button4.Text = "X JS_LOGO"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'Lbl_upgrade
        '
        Me.Lbl_upgrade.AutoSize = True
        Me.Lbl_upgrade.Location = New System.Drawing.Point(-1, 167)
        Me.Lbl_upgrade.Name = "Lbl_upgrade"
        Me.Lbl_upgrade.Size = New System.Drawing.Size(10, 13)
        Me.Lbl_upgrade.TabIndex = 12
        Me.Lbl_upgrade.Text = "-"
        '
        'Button5
        '
        Me.Button5.Location = New System.Drawing.Point(85, 110)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(72, 31)
        Me.Button5.TabIndex = 13
        Me.Button5.Text = "test - out1"
        Me.Button5.UseVisualStyleBackColor = True
        '
        'port_client
        '
        Me.port_client.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.port_client.Location = New System.Drawing.Point(266, 0)
        Me.port_client.Name = "port_client"
        Me.port_client.Size = New System.Drawing.Size(48, 16)
        Me.port_client.TabIndex = 198
        Me.port_client.Text = "port_client"
        '
        'Button28
        '
        Me.Button28.Location = New System.Drawing.Point(2, 0)
        Me.Button28.Name = "Button28"
        Me.Button28.Size = New System.Drawing.Size(24, 24)
        Me.Button28.TabIndex = 197
        Me.Button28.Text = "@"
        '
        'txtPort
        '
        Me.txtPort.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.txtPort.Location = New System.Drawing.Point(210, 0)
        Me.txtPort.Name = "txtPort"
        Me.txtPort.Size = New System.Drawing.Size(48, 20)
        Me.txtPort.TabIndex = 196
        Me.txtPort.Text = "11000"
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label3.Location = New System.Drawing.Point(178, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(32, 16)
        Me.Label3.TabIndex = 195
        Me.Label3.Text = "Port"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtIP
        '
        Me.txtIP.Location = New System.Drawing.Point(90, 0)
        Me.txtIP.Name = "txtIP"
        Me.txtIP.Size = New System.Drawing.Size(88, 20)
        Me.txtIP.TabIndex = 194
        Me.txtIP.Text = "127.0.0.1"
        '
        'waitonack
        '
        Me.waitonack.Enabled = True
        Me.waitonack.Interval = 1000
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(10, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(96, 16)
        Me.Label2.TabIndex = 193
        Me.Label2.Text = "IP Address"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtInfo
        '
        Me.txtInfo.Location = New System.Drawing.Point(163, 110)
        Me.txtInfo.Multiline = True
        Me.txtInfo.Name = "txtInfo"
        Me.txtInfo.ReadOnly = True
        Me.txtInfo.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtInfo.Size = New System.Drawing.Size(240, 59)
        Me.txtInfo.TabIndex = 199
        Me.txtInfo.Text = "INFORMATION"
        '
        'Timer_Up_Check
        '
        Me.Timer_Up_Check.Enabled = True
        Me.Timer_Up_Check.Interval = 2000
        '
        'Midi_Thru
        '
        Me.Midi_Thru.AutoSize = True
        Me.Midi_Thru.Location = New System.Drawing.Point(147, 28)
        Me.Midi_Thru.Name = "Midi_Thru"
        Me.Midi_Thru.Size = New System.Drawing.Size(70, 17)
        Me.Midi_Thru.TabIndex = 200
        Me.Midi_Thru.Text = "Midi Thru"
        Me.Midi_Thru.UseVisualStyleBackColor = True
        '
        'Button6
        '
        Me.Button6.Enabled = False
        Me.Button6.Location = New System.Drawing.Point(85, 143)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(72, 23)
        Me.Button6.TabIndex = 201
        Me.Button6.Text = "panic"
        Me.Button6.UseVisualStyleBackColor = True
        '
        'FRM_Launchpad
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(410, 178)
        Me.Controls.Add(Me.Button6)
        Me.Controls.Add(Me.Midi_Thru)
        Me.Controls.Add(Me.txtInfo)
        Me.Controls.Add(Me.port_client)
        Me.Controls.Add(Me.Button28)
        Me.Controls.Add(Me.txtPort)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtIP)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Button5)
        Me.Controls.Add(Me.Lbl_upgrade)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.TextBox3)
        Me.Controls.Add(Me.TextBox2)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "FRM_Launchpad"
        Me.Text = "SELVEREN Launchpad UDP"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Lbl_upgrade As System.Windows.Forms.Label
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents port_client As System.Windows.Forms.Label
    Friend WithEvents Button28 As System.Windows.Forms.Button
    Friend WithEvents txtPort As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents waitonack As System.Windows.Forms.Timer
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtInfo As System.Windows.Forms.TextBox
    Friend WithEvents Timer_Up_Check As System.Windows.Forms.Timer
    Friend WithEvents Midi_Thru As System.Windows.Forms.CheckBox
    Private WithEvents Button6 As System.Windows.Forms.Button
    Public WithEvents txtIP As System.Windows.Forms.TextBox
End Class

''' <summary>
''' Drives the SelvoNo remote window Form_Remote1 as the DMX server would: the session builds the
''' form, takes its SERVER.PING, acknowledges it on the port the ping names and keeps the GET_Lights
''' request that follows. Helpers find a light's check box by Tag and a fader in the form's
''' dmxencoders array, and they select lights by clearing with Button27 and then checking the given
''' ones. The tests share this one session and build on each other, most of all on the patch of R02
''' (21 lights of five channels from channel 3) and the captions of R03.
''' </summary>
Public Class RemoteSession
    Inherits Harness(Of Form_Remote1)
    Public ReadOnly Ping, GetLights As String

    Public Sub New()
        MyBase.New(Function() New Form_Remote1)
        ' The form asks for the patch only after this acknowledgement, and R01 checks both
        ' requests.
        Ping = Expect("SERVER.PING$")
        ReplyPort = CInt(Ping.Split("@"c)(1))
        Reply("SERVER.PING.ACK$")
        GetLights = Expect("GET_Lights$")
    End Sub

    Public Function Light(ByVal index As Integer) As CheckBox
        ' Index 0 is the patch's first light, so Light(20) is the 21st, whose text R02 expects as
        ' "Fix 21", name and sub id.
        Return Form.Panel_Lights.Controls.OfType(Of CheckBox)().First(Function(b) b.Tag = index)
    End Function

    Public Function Fader(ByVal index As Integer) As TrackBar
        Return Field("dmxencoders")(index)
    End Function

    Public Function SelectLights(ByVal ParamArray lights() As Integer) As RemoteSession
        [Do](Sub()
                 ' With no arguments this only deselects, which R05 and R06 need so that the
                 ' faders follow SoftChan's channels.
                 Form.Button27.PerformClick()
                 For Each i As Integer In lights
                     Light(i).Checked = True
                 Next
             End Sub)
        Return Me
    End Function
End Class

<TestCaseOrderer("SelvoNo.Tests.ByName", "SelvoNo.Tests")>
Public Class RemoteTests
    Implements IClassFixture(Of RemoteSession)
    Private ReadOnly S As RemoteSession

    Public Sub New(ByVal session As RemoteSession)
        S = session
    End Sub

    ' The XML that the server sends, written with the program's own classes.
    Private Shared Function Xml(ByVal value As Object) As String
        Dim writer As New IO.StringWriter
        ' Serializing by the runtime type gives the root element the class name, matching the
        ' serializer each DeserializeFromXmlString builds for JS_Lights or JS_Captions.
        Call New Xml.Serialization.XmlSerializer(value.GetType()).Serialize(writer, value)
        Return writer.ToString()
    End Function

    <Fact> Sub R01_StartFindsTheServer()
        Assert.Equal("SelvoNo V" & Application.ProductVersion, S.Form.Text)
        Assert.Equal(11 + 88, S.Form.Panel_Cues.Controls.Count)
        Assert.Equal(13, S.Form.Controls.OfType(Of TrackBar)().Count())
        Assert.Equal("11002", S.Form.port_client.Text)
        Assert.Equal("SERVER.PING$1.0@11002" & vbCr, S.Ping)
        Assert.True(S.Until(Function() S.Form.txtIP.Text = "127.0.0.2" AndAlso ServerFound))
        Assert.Equal("GET_Lights$1.0@" & vbCr, S.GetLights)
    End Sub

    ' 21 lights of five channels from channel 3 on, each channel captioned "C<channel>".
    <Fact> Sub R02_LightsArriveAsButtons()
        ' Light i starts at channel 3 + 5i, so Light(1) covers channels 8 to 12 and Light(20)
        ' covers 103 to 107, the numbers R04, R05 and R11 rely on.
        Dim patch As New JS_Lights With {.lights = Enumerable.Range(0, 21).Select(Function(i) New JS_Light With {.name = "Fix", .sub_id = CStr(i + 1), .DMX_Start = 3 + 5 * i, .numchans = 5}).ToArray()}
        S.Reply("Lights$1.0@" & Xml(patch))
        Assert.Equal("GET_Captions$1.0@" & vbCr, S.Expect("GET_Captions$"))
        Assert.True(S.Until(Function() S.Form.Panel_Lights.Controls.OfType(Of CheckBox)().Count() = 21))
        Assert.Equal(21, JS_DMX.MY_Lights.lights.Length)
        Assert.Equal("Fix 21", S.Light(20).Text)
        Assert.True(S.Form.Wait_Lights.IsDisposed)
    End Sub

    <Fact> Sub R03_CaptionsFillTheirChannels()
        ' Range(3, 105) gives channels 3 to 107, exactly the 21 lights' channels. S_captions2 is
        ' indexed by channel number, so index 2, which has no caption, stays Nothing.
        Dim caps As New JS_Captions With {.captions = Enumerable.Range(3, 105).Select(Function(c) New JS_Caption With {.DMX_Chan = c, .caption = "C" & c}).ToArray()}
        S.Reply("Captions$1.0@" & Xml(caps))
        Assert.True(S.Until(Function() S_captions2(107) = "C107"))
        Assert.Equal(105, JS_DMX.MY_Captions.captions.Length)
        Assert.Null(S_captions2(2))
    End Sub

    <Fact> Sub R04_SelectingALightShowsItsLayoutAndCaptions()
        S.SelectLights(20)
        Assert.Equal(Color.Snow, S.Fader(12).BackColor)
        Assert.Equal(3D, S.Form.Tilt.Value)
        Dim captions() As TextBox = S.Field("Chanlbl")
        ' Light 20 starts at channel 103, so its five caption boxes show C103 to C107, and the
        ' sixth, past its channels, is empty.
        Assert.Equal("C103", captions(0).Text)
        Assert.Equal("C107", captions(4).Text)
        Assert.Equal("", captions(5).Text)
        S.SelectLights(0)
        Assert.Equal(Color.Green, S.Fader(0).BackColor)
        Assert.Equal(4D, S.Form.Pan.Value)
        ' The first fader and its caption box lie over the cue panel, not under it.
        Dim onTop As Func(Of Control, Boolean) = Function(c) S.Form.GetChildAtPoint(New Point(c.Left + c.Width \ 2, c.Top + c.Height \ 2)) Is c
        Assert.True(onTop(S.Fader(0)))
        Assert.True(onTop(captions(0)))
        S.Do(Sub() S.Form.Button27.PerformClick())
        Assert.False(S.Light(0).Checked)
    End Sub

    <Fact> Sub R05_FadersSendLevels()
        S.SelectLights()
        S.Do(Sub() S.Form.SoftChan.Value = 7)
        ' With no light selected the channel is SoftChan plus the fader index: 7 + 1 = 8.
        Assert.Equal("dmxsoftlevel$1@8@100" & vbCr, S.Sent(Sub()
                                                                  S.Fader(1).Value = 100
                                                                  Raise(S.Fader(1), "OnScroll", EventArgs.Empty)
                                                              End Sub))
        ' MouseDown sets the level but sends only for a selection.
        Assert.Equal("", S.Sent(Sub() Raise(S.Fader(2), "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 5, 13, 0))))
        Assert.Equal(255, S.Fader(2).Value)
        S.SelectLights(1, 3)
        ' The selected Light(1) and Light(3) are listed 1-based, each followed by "|", giving
        ' "2|4|"; then come fader 2 and level 0. The stub server adds the fader to each light's
        ' start, so light 2 (start 8) gets channel 10.
        Assert.Equal("dmxsoftmulti1$1@2@2|4|@2@0" & vbCr, S.Sent(Sub() Raise(S.Fader(2), "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 5, 200, 0))))
        Assert.Equal("dmxsoftmulti1$1@2@2|4|@1@100" & vbCr, S.Sent(Sub() Raise(S.Fader(1), "OnScroll", EventArgs.Empty)))
    End Sub

    <Fact> Sub R06_PadMovesPanAndTilt()
        S.SelectLights()
        S.Do(Sub() S.Form.SoftChan.Value = 1)
        ' SoftChan 1 puts pan on channel 1 and tilt on channel 2, the first two faders, and the
        ' pan level also lands in Fader(0).
        Dim sent As String = S.Sent(Sub() Raise(S.Form.Panel1, "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 0, 100, 300, 0)))
        Assert.Equal("dmxsoftlevel$1@1@100" & vbCr & "dmxsoftlevel$1@2@255" & vbCr, sent)
        Assert.Equal(100, S.Fader(0).Value)
        S.Do(Sub() S.Form.Button8.PerformClick())
        Dim pad As New Bitmap(1, 1)
        Dim corner As Point = S.Form.Panel1.PointToScreen(New Point(42, 10))
        Graphics.FromImage(pad).CopyFromScreen(corner, Point.Empty, pad.Size)
        Assert.Equal(Color.Teal.ToArgb(), pad.GetPixel(0, 0).ToArgb())
    End Sub

    <Fact> Sub R07_FixtureLayouts()
        S.Do(Sub() S.Form.Button6.PerformClick())
        Assert.Equal(Color.Violet, S.Fader(11).BackColor)
        Assert.Equal(3D, S.Form.Tilt.Value)
        S.Do(Sub() S.Form.SoftChan.Value = 9)
        Assert.Equal(Color.Orange, S.Fader(11).BackColor)
        Assert.Equal(2D, S.Form.Tilt.Value)
    End Sub

    <Fact> Sub R08_CuesPlayAndRecord()
        Dim cue5 As Button = S.Form.Panel_Cues.Controls.OfType(Of Button)().First(Function(b) b.Text = "5" AndAlso b.Left > 0)
        Dim press As Action = Sub() Raise(cue5, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
        Assert.Equal("cue_mem$5" & vbCr, S.Sent(press))
        S.SelectLights(1)
        Assert.Contains("Check_HotCueExist$1@88", S.Sent(Sub()
                                                              S.Form.CheckBox1.Checked = True
                                                              S.Form.Radio_Rec.Checked = True
                                                          End Sub))
        Assert.Equal(Color.Red, S.Form.Panel_Cues.Controls(0).BackColor)
        ' In record mode, pressing cue 5 records the selection as list "2|" (for Light(1)) under
        ' cue number 5, the key the stub server stores it by. The form then checks cue existence
        ' again and returns to Run.
        Assert.StartsWith("Record_selective$1@1@2|@5" & vbCr & "Check_HotCueExist$1@88", S.Sent(press))
        Assert.True(S.Form.Radio_Run.Checked)
        Assert.Equal(Color.Green, S.Form.Panel_Cues.Controls(0).BackColor)
    End Sub

    <Fact> Sub R09_CueExistenceColoursTheButtons()
        Assert.Equal("Check_HotCueExist$1@88" & vbCr, S.Sent(Sub() S.Form.Button2.PerformClick()))
        ' The server answers all 88 at once: odd cues exist, even ones don't.
        For n As Integer = 1 To 88
            ' VB writes a Boolean as "True" or "False", so cue 1 gets "FileExist$True@1". Button
            ' index i is cue i + 1, which is why even indexes turn green.
            S.Reply("FileExist$" & (n Mod 2 = 1) & "@" & n)
        Next
        Dim cues As Button() = S.Field("ChanBtn")
        Assert.True(S.Until(Function() Enumerable.Range(0, 88).All(Function(i) cues(i).BackColor = If(i Mod 2 = 0, Color.Green, Color.Red))))
    End Sub

    <Fact> Sub R10_Blackout()
        Assert.Equal("blackoutON$" & vbCr, S.Sent(Sub() S.Form.Button23.PerformClick()))
        Assert.Equal("blackoutOFF$" & vbCr, S.Sent(Sub() S.Form.Button25.PerformClick()))
        Assert.Equal("blackoutTOGGLE$" & vbCr, S.Sent(Sub() S.Form.Button24.PerformClick()))
    End Sub

    ' An Art-Net packet: the opcode's high byte at 9, the length at 16-17, then that many levels counting up from first.
    Private Shared Function ArtNet(ByVal opcode As Byte, ByVal channels As Integer, ByVal first As Integer) As Byte()
        ' Upper bound 17 + channels gives 18 header bytes plus the levels. The length goes high
        ' byte first, so 512 is 2, 0 and 221 is 0, 221.
        Dim packet(17 + channels) As Byte
        Encoding.ASCII.GetBytes("Art-Net").CopyTo(packet, 0)
        ' Byte 8 stays 0, so &H50 makes opcode &H5000 (ArtDmx) and &H21 makes &H2100
        ' (ArtPollReply).
        packet(9) = opcode
        packet(16) = CByte(channels \ 256)
        packet(17) = CByte(channels Mod 256)
        For i As Integer = 0 To channels - 1
            ' Channel k holds (first + k - 1) Mod 200, which keeps each level within a byte; with
            ' first 0, channel 200 holds 199.
            packet(18 + i) = CByte((first + i) Mod 200)
        Next
        Return packet
    End Function

    <Fact> Sub R11_ArtNetLevelsReachTheFaders()
        S.SelectLights(1)
        Assert.Equal("GET_DMX_Values$@" & vbCr, S.Sent(Sub() S.Form.Button1.PerformClick()))
        S.Reply(ArtNet(&H50, 512, 0))
        ' Light(1) starts at channel 8, so Fader(4) shows channel 12 at level 11 and Fader(0)
        ' shows channel 8 at level 7. Array index 199 is channel 200.
        Assert.True(S.Until(Function() S.Fader(4).Value = 11))
        Assert.Equal(7, S.Fader(0).Value)
        Assert.Equal(199, DMX_Output_Levels_recived(199))
        ' A poll reply carries no levels and a shorter packet sets the channels it holds, with no message box.
        S.Reply(ArtNet(&H21, 221, 50))
        S.Reply(ArtNet(&H50, 24, 100))
        ' The 24-channel packet starting at 100 gives channel 12 the level 111, while channel 101
        ' (index 100) keeps 100 from the full packet. The poll reply would have made it 150, so
        ' the 100 also shows the poll reply was ignored.
        Assert.True(S.Until(Function() S.Fader(4).Value = 111))
        Assert.Equal(100, DMX_Output_Levels_recived(100))
        Assert.False(Application.OpenForms.Cast(Of Form)().Any(Function(f) f.GetType().Name = "MessageBoxForm"))
    End Sub

    <Fact> Sub R12_SendAnyText()
        S.Do(Sub() S.Form.txtMessage.Text = "hello")
        Assert.Equal("hello", S.Sent(Sub() S.Form.cmdSend.PerformClick()))
        Using other As New UdpClient(11005)
            S.Do(Sub() S.Form.txtPort.Text = "11005")
            ' Changing txtPort redirects sends, and a second socket bound on 11005 receives the
            ' same text with no CR added. The port goes back to 11000 for later tests.
            S.Do(Sub() S.Form.cmdSend.PerformClick())
            Assert.Equal(11005, ServerPort)
            Assert.Equal("hello", Encoding.ASCII.GetString(other.Receive(Nothing)))
            S.Do(Sub() S.Form.txtPort.Text = "11000")
        End Using
    End Sub

    <Fact> Sub R13_EffectWindowOpens()
        S.Do(Sub() S.Form.Button4.PerformClick())
        Dim effect As Form = S.Opened("Effect1")
        Assert.True(effect.Visible)
        S.Do(Sub() effect.Close())
    End Sub

    <Fact> Sub R14_VersionMismatchIsShown()
        S.Reply("VersionMissmatch$")
        Assert.StartsWith("Version Mismatch", S.DismissMessageBox())
    End Sub

    <Fact> Sub R15_HandleResizesTheLightsPanel()
        Dim handle As Button = S.Form.Button9
        S.Do(Sub()
                 Cursor.Position = handle.PointToScreen(New Point(5, 5))
                 Raise(handle, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
                 Cursor.Position = S.Form.PointToScreen(S.Form.Panel_Lights.Location + New Size(160, 160))
                 Raise(handle, "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 0, 5, 5, 0))
                 Raise(handle, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
             End Sub)
        Assert.Equal(New Size(165, 165), S.Form.Panel_Lights.Size)
        Assert.True(S.Form.Panel_Lights.Controls.OfType(Of CheckBox)().All(Function(b) b.Right <= 165))
        ' If rows of button height start at the top, index 20 on row 6 means three lights a row at
        ' width 165, since 20 \ 3 = 6.
        Assert.Equal(6 * S.Light(0).Height, S.Light(20).Top)
    End Sub

    <Fact> Sub R16_ClosingEndsTheProgram()
        Assert.True(ClosesAndEnds(GetType(Form_Remote1).Assembly, "SelvoNo"))
    End Sub

    <Fact> Sub Rule_DatagramWithoutCommandIsLoggedAndIgnored()
        ' With no "$" there is no action. The program's Log_Error prints "module.procedure:
        ' message" on the console, which is what this checks, and the server address stays as it
        ' was.
        Dim logged As String = S.Output(Sub() S.Reply("garbage"))
        Assert.Contains("Network_Module.Parse_NetRequest: Incomplete network fragment", logged)
        Assert.Equal("127.0.0.2", S.Form.txtIP.Text)
    End Sub
End Class

''' <summary>
''' Drives the JSLaunchpadUDP window FRM_Launchpad through one shared session, which answers the
''' window's UDP messages as the server, its update check as the tracker and its MIDI input as the
''' Launchpad. The session's shared fields start a loopback TCP listener, point http_proxy at it and
''' replace standard input with a queue, all before the constructor builds the form and acknowledges
''' its MIDI ping. Tests push pad lines into Pad, capture what the MIDI output stub prints and
''' compare the datagrams the form sends. State carries over between tests: L5 to L7 use the devices
''' chosen in L3 and L4.
''' </summary>
Public Class LaunchpadSession
    Inherits Harness(Of FRM_Launchpad)
    ' In this runner the program's version is the runner's own, 2.9.3 with build metadata after "+".
    Public Shared Answer As String = Application.ProductVersion.Split("+"c)(0)
    Public Shared Query As String
    ''' <summary>
    ''' Shared fields initialise in order before the first session builds the form. Pad is assigned
    ''' after Tracker, which works because the MIDI input stub reads standard input only once it is
    ''' recording.
    ''' </summary>
    Public Shared ReadOnly Tracker As TcpListener = StartTracker()
    Public Shared ReadOnly Pad As New Concurrent.BlockingCollection(Of String)
    Public ReadOnly Ping As String

    ' Stands for the update tracker, reached through http_proxy, and for the pads on standard input.
    Private Shared Function StartTracker() As TcpListener
        ' Port 0 takes a free port from the system. That port goes into http_proxy, so the
        ' program's request for the tracker URL arrives here in proxy form, with the absolute URL
        ' in the request line that L2 checks.
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Environment.SetEnvironmentVariable("http_proxy", "http://127.0.0.1:" & CType(listener.LocalEndpoint, IPEndPoint).Port)
        Console.SetIn(New PadLines)
        Dim serve As New Threading.Thread(Sub()
                                              ' When the rule test stops Tracker, the pending
                                              ' accept throws. Catching that ends this thread, so
                                              ' later update checks find nothing listening and
                                              ' that test must come after every one needing the
                                              ' tracker.
                                              Try
                                                  Do
                                                      Using client As TcpClient = listener.AcceptTcpClient()
                                                          Dim reader As New IO.StreamReader(client.GetStream())
                                                          Query = reader.ReadLine()
                                                          ' Skips the headers up to the blank line. At end of
                                                          ' stream ReadLine gives Nothing, which VB string
                                                          ' comparison treats as equal to "", so a cut
                                                          ' connection also ends the loop.
                                                          While reader.ReadLine() <> ""
                                                          End While
                                                          ' The reply is HTTP/1.0 with no Content-Length, so
                                                          ' the body (Answer plus CRLF) ends when Using closes
                                                          ' the connection.
                                                          Dim reply() As Byte = Encoding.ASCII.GetBytes("HTTP/1.0 200 OK" & vbCrLf & vbCrLf & Answer & vbCrLf)
                                                          client.GetStream().Write(reply, 0, reply.Length)
                                                      End Using
                                                  Loop
                                              Catch ex As SocketException
                                              End Try
                                          End Sub)
        serve.IsBackground = True
        serve.Start()
        Return listener
    End Function

    Private Class PadLines
        Inherits IO.TextReader

        Public Overrides Function ReadLine() As String
            ' Blocks until a test adds a line, so each Pad.Add hands one line to the MIDI input
            ' stub reading standard input.
            Return Pad.Take()
        End Function
    End Class

    Public Sub New()
        MyBase.New(Function() New FRM_Launchpad)
        ' L1 checks the ping is "SERVER.PING.MIDI$1.0@11002" plus CR. The part after "@" is the
        ' port 11002 the form listens on, and the acknowledgement goes there.
        Ping = Expect("SERVER.PING.MIDI$")
        ReplyPort = CInt(Ping.Split("@"c)(1))
        Reply("SERVER.PING.ACK$")
    End Sub

    Public Sub Click(ByVal button As Button)
        ' BeginInvoke returns at once. These buttons open modal dialogs (L3, L4, L8), and a
        ' synchronous call would wait until the dialog closed, so the test could never dismiss it.
        Form.BeginInvoke(New MethodInvoker(AddressOf button.PerformClick))
    End Sub
End Class

<TestCaseOrderer("JS_Launchpad_UDP.Tests.ByName", "JSLaunchpadUDP.Tests")>
Public Class LaunchpadTests
    Implements IClassFixture(Of LaunchpadSession)
    Private ReadOnly S As LaunchpadSession

    Public Sub New(ByVal session As LaunchpadSession)
        S = session
    End Sub

    <Fact> Sub L1_StartFindsTheServer()
        Assert.Equal("SELVEREN Launchpad UDP V" & Application.ProductVersion, S.Form.Text)
        Assert.Equal(Application.ProductVersion, IO.File.ReadAllText("js_Launchpad_udp_version.txt"))
        Assert.Equal("11002", S.Form.port_client.Text)
        Assert.Equal("SERVER.PING.MIDI$1.0@11002" & vbCr, S.Ping)
        Assert.True(S.Until(Function() S.Form.txtIP.Text = "127.0.0.2"))
    End Sub

    <Fact> Sub L2_UpdateCheckShowsTheTrackersAnswer()
        Assert.True(S.Until(Function() S.Form.Lbl_upgrade.Text = "You have the latest Version"))
        Assert.StartsWith("GET http://tracker.example/tracker/trackme.php?appver=" & Application.ProductVersion & "&PCNAME=", LaunchpadSession.Query)
        Assert.Matches("&OS_Version=.*&CLIENTIP=.+&app_path=.+ HTTP", LaunchpadSession.Query)
    End Sub

    <Fact> Sub L3_MidiInReachesTheWindow()
        S.Click(S.Form.Button1)
        S.Dismiss("InputDeviceDialog")
        ' The stub splits status 144 into command 144 And &HF0 = &H90 (NoteOn) and channel 0. The
        ' window shows status 144, note 36 and velocity 127.
        LaunchpadSession.Pad.Add("144 36 127")
        Assert.True(S.Until(Function() S.Form.TextBox1.Text = "144" AndAlso S.Form.TextBox2.Text = "36" AndAlso S.Form.TextBox3.Text = "127"))
    End Sub

    <Fact> Sub L4_MidiOutIsChosen()
        Assert.Equal("", S.Output(Sub() S.Reply("MIDI_LPM$144@1@60")))
        S.Click(S.Form.Button2)
        S.Dismiss("OutputDeviceDialog")
        Assert.True(S.Until(Function() S.Field("outenabled")))
    End Sub

    <Fact> Sub L5_PadsGoToTheServer()
        Dim thru As String = S.Output(Sub() Assert.Equal("MIDI_LP$144@37@127" & vbCr, S.Sent(Sub() LaunchpadSession.Pad.Add("144 37 127"))))
        Assert.Equal("", thru)
        S.Do(Sub() S.Form.Midi_Thru.Checked = True)
        Assert.Equal("176 104 127" & vbLf, S.Output(Sub() LaunchpadSession.Pad.Add("176 104 127")))
    End Sub

    <Fact> Sub L6_ServerLightsThePads()
        Assert.Equal("144 36 60" & vbLf, S.Output(Sub() S.Reply("MIDI_LPM$144@36@60")))
    End Sub

    <Fact> Sub L7_LogoOnAndOff()
        Dim logo() As String = S.Output(Sub() S.Do(AddressOf S.Form.Button3.PerformClick)).Split(New Char() {ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)
        Assert.Equal(26, logo.Length)
        Assert.Equal("144 0 3", logo(0))
        Assert.Equal("144 55 48", logo(25))
        Dim off() As String = S.Output(Sub() S.Do(AddressOf S.Form.Button4.PerformClick)).Split(New Char() {ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)
        ' Off repeats the same notes at velocity 0: each logo line is cut at its last space and
        ' given " 0", so "144 0 3" becomes "144 0 0".
        Assert.Equal(logo.Select(Function(line) line.Substring(0, line.LastIndexOf(" ")) & " 0"), off)
    End Sub

    <Fact> Sub L8_NameOfOutputZero()
        S.Click(S.Form.Button5)
        Assert.Equal(OutputDeviceBase.GetDeviceCapabilities(0).name, S.DismissMessageBox())
    End Sub

    <Fact> Sub L9_ClosingEndsTheProgram()
        Assert.True(ClosesAndEnds(GetType(FRM_Launchpad).Assembly, "SELVEREN Launchpad UDP"))
    End Sub

    <Fact> Sub Rule_UpdateCheckAnswers()
        Dim check As MethodInfo = GetType(FRM_Launchpad).GetMethod("start_Version_Check", BindingFlags.NonPublic Or BindingFlags.Instance)
        ' 2.10 is newer than 2.9 as a number, though not as text.
        LaunchpadSession.Answer = "2.10.0"
        ' The tracker thread reads Answer on each request, so changing it changes the next reply.
        ' The label is asserted right after Invoke returns, so the check sets it before returning.
        check.Invoke(S.Form, Nothing)
        Assert.Equal("Newer Version Available", Lbl_upgrade1)
        LaunchpadSession.Answer = "0.9"
        check.Invoke(S.Form, Nothing)
        Assert.Equal("You have a Stable Beta Release", Lbl_upgrade1)
        LaunchpadSession.Tracker.Stop()
        check.Invoke(S.Form, Nothing)
        Assert.Equal("WWW not found", Lbl_upgrade1)
    End Sub
End Class

' Stand-in for the SELVEREN DMX server, which drives the lights themselves: it answers the UDP
' messages of SelvoNo and JSLaunchpadUDP from the small patch in patch.txt (one light a line: name;
' sub id;first channel;channel captions) and keeps the levels, blackout and cues in memory.
' It also stands in for the maker's update tracker: HTTP on 127.0.0.1 that answers the newest version.
' Start: DmxServer.exe [newest version, 1.0.0] [UDP port, 11000] [tracker port, 8080]
Module DmxServer
    Private ReadOnly patch As New JS_Lights
    Private ReadOnly captions As New JS_Captions
    Private ReadOnly levels(511) As Byte
    Private ReadOnly cues As New Dictionary(Of Integer, Dictionary(Of Integer, Byte))
    Private blackout As Boolean
    Private sequence As Byte
    Private server As UdpClient
    Private remote As IPEndPoint
    Private midi As IPEndPoint

    Sub Main(ByVal args() As String)
        Dim newest As String = If(args.Length > 0, args(0), "1.0.0")
        Dim udpPort As Integer = If(args.Length > 1, CInt(args(1)), 11000)
        Dim trackerPort As Integer = If(args.Length > 2, CInt(args(2)), 8080)
        LoadPatch(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "patch.txt"))
        Dim tracker As New Threading.Thread(Sub() RunTracker(trackerPort, newest))
        tracker.IsBackground = True
        tracker.Start()
        server = New UdpClient(udpPort)
        Console.WriteLine("DMX server stand-in on UDP " & udpPort & ", tracker on 127.0.0.1:" & trackerPort)
        While True
            Dim from As New IPEndPoint(IPAddress.Any, 0)
            Dim data As String = Encoding.ASCII.GetString(server.Receive(from)).TrimEnd(ControlChars.Cr)
            Console.WriteLine(data)
            Try
                Answer(from.Address, data)
            Catch ex As Exception
                Console.WriteLine("  not understood: " & ex.Message)
            End Try
        End While
    End Sub

    Private Sub LoadPatch(ByVal file As String)
        Dim lights As New List(Of JS_Light)
        Dim caps As New List(Of JS_Caption)
        For Each line As String In IO.File.ReadAllLines(file)
            Dim parts() As String = line.Split(";"c)
            If parts.Length < 4 Then Continue For
            Dim light As New JS_Light With {.name = parts(0), .sub_id = parts(1), .DMX_Start = CInt(parts(2)), .numchans = parts.Length - 3}
            For i As Integer = 3 To parts.Length - 1
                caps.Add(New JS_Caption With {.DMX_Chan = light.DMX_Start + i - 3, .caption = parts(i)})
            Next
            lights.Add(light)
        Next
        patch.lights = lights.ToArray
        captions.captions = caps.ToArray
    End Sub

    Private Function ToXml(ByVal value As Object) As String
        Dim writer As New IO.StringWriter
        Dim serializer As New Xml.Serialization.XmlSerializer(value.GetType)
        serializer.Serialize(writer, value)
        Return writer.ToString
    End Function

    Private Sub Send(ByVal client As IPEndPoint, ByVal data As Byte())
        If client IsNot Nothing Then server.Send(data, data.Length, client)
    End Sub

    Private Sub Reply(ByVal client As IPEndPoint, ByVal message As String)
        Send(client, Encoding.ASCII.GetBytes(message & vbCr))
    End Sub

    ' The lights numbered in a list "n|n|...", 1 being the patch's first light.
    Private Function Listed(ByVal list As String) As IEnumerable(Of JS_Light)
        Return list.Split(New Char() {"|"c}, StringSplitOptions.RemoveEmptyEntries).Select(Function(n) patch.lights(CInt(n) - 1))
    End Function

    Private Sub Answer(ByVal from As IPAddress, ByVal data As String)
        Dim action As String = data.Substring(0, data.IndexOf("$"))
        Dim args() As String = data.Substring(action.Length + 1).Split("@"c)
        Select Case action
            Case "SERVER.PING"
                remote = New IPEndPoint(from, CInt(args(1)))
                Reply(remote, If(args(0) = patch.Version, "SERVER.PING.ACK$", "VersionMissmatch$"))
            Case "SERVER.PING.MIDI"
                midi = New IPEndPoint(from, CInt(args(1)))
                Reply(midi, "SERVER.PING.ACK$")
            Case "GET_Lights"
                Reply(remote, "Lights$" & patch.Version & "@" & ToXml(patch))
            Case "GET_Captions"
                Reply(remote, "Captions$" & patch.Version & "@" & ToXml(captions))
            Case "dmxsoftlevel"
                levels(CInt(args(1)) - 1) = CByte(args(2))
            Case "dmxsoftmulti1"
                For Each light As JS_Light In Listed(args(2))
                    levels(light.DMX_Start + CInt(args(3)) - 1) = CByte(args(4))
                Next
            Case "blackoutON", "blackoutOFF", "blackoutTOGGLE"
                blackout = action = "blackoutON" OrElse (action = "blackoutTOGGLE" AndAlso Not blackout)
            Case "Record_selective"
                Dim cue As New Dictionary(Of Integer, Byte)
                For Each light As JS_Light In Listed(args(2))
                    For c As Integer = light.DMX_Start To light.DMX_Start + light.numchans - 1
                        cue(c) = levels(c - 1)
                    Next
                Next
                cues(CInt(args(3))) = cue
            Case "cue_mem"
                If cues.ContainsKey(CInt(args(0))) Then
                    For Each level As KeyValuePair(Of Integer, Byte) In cues(CInt(args(0)))
                        levels(level.Key - 1) = level.Value
                    Next
                End If
            Case "Check_HotCueExist"
                For n As Integer = CInt(args(0)) To CInt(args(1))
                    Reply(remote, "FileExist$" & cues.ContainsKey(n) & "@" & n)
                Next
            Case "GET_DMX_Values"
                Send(remote, ArtDmx())
            Case "MIDI_LP"
                Reply(midi, "MIDI_LPM$" & args(0) & "@" & args(1) & "@" & args(2))
        End Select
    End Sub

    ' ArtDmx: "Art-Net" and a zero byte, opcode 0x5000 low byte first, protocol version 14,
    ' sequence, physical, universe 0, length 512 high byte first, then the levels from byte 18.
    Private Function ArtDmx() As Byte()
        Dim packet(18 + 511) As Byte
        Encoding.ASCII.GetBytes("Art-Net").CopyTo(packet, 0)
        packet(9) = &H50
        packet(11) = 14
        sequence = CByte(sequence Mod 255 + 1)
        packet(12) = sequence
        packet(16) = 2
        If Not blackout Then levels.CopyTo(packet, 18)
        Return packet
    End Function

    Private Sub RunTracker(ByVal port As Integer, ByVal newest As String)
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        While True
            Using client As TcpClient = listener.AcceptTcpClient()
                Dim stream As NetworkStream = client.GetStream()
                Dim reader As New IO.StreamReader(stream)
                Console.WriteLine("tracker: " & reader.ReadLine())
                While reader.ReadLine() <> ""
                End While
                Dim body As String = newest & vbCrLf
                Dim answer() As Byte = Encoding.ASCII.GetBytes("HTTP/1.0 200 OK" & vbCrLf & "Content-Length: " & body.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf & body)
                stream.Write(answer, 0, answer.Length)
            End Using
        End While
    End Sub
End Module

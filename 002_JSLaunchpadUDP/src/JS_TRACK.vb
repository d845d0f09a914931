''' <summary>
''' Builds a request URL with the app version, computer name, OS version, a local IP address and the
''' startup folder, then fetches it and compares the returned version text with the running one.
''' Generate_URL must run first, because Send_URL only reads the URL that it stores. The comparison
''' text goes to JS_net.Lbl_upgrade1, and decode1 is a separate byte-shift helper.
''' </summary>
Public Class JS_TRACK

    Private Const APPname As String = "JS_Launchpad_UDP"
    Private Const SERVER As String = "http://tracker.example/"
    Private Const TrackAppURL As String = SERVER & "tracker/trackme.php?appver="

    Private MyURL As String
    Private Response As String
    Public pcname As String

    Dim objOS As System.Management.ManagementObjectSearcher

    Dim objMgmt As System.Management.ManagementObject

    Private STR_ComputerName As String
    Private STR_OSVersion As String

    Public Sub Generate_URL()

        ' If the WMI query fails, the fields stay Nothing, and VB's & operator turns Nothing into
        ' empty text in the URL.
        On Error Resume Next
        objOS = New System.Management.ManagementObjectSearcher("SELECT * FROM Win32_OperatingSystem")

        ' If the query returns several rows, the last row's values win.
        For Each objMgmt In objOS.Get
            STR_OSVersion = objMgmt("version").ToString
            STR_ComputerName = objMgmt("csname").ToString
        Next
        pcname = STR_ComputerName


        MyURL = TrackAppURL & Application.ProductVersion
        MyURL = MyURL & "&PCNAME=" & STR_ComputerName
        MyURL = MyURL & "&OS_Version=" & STR_OSVersion
        ' getlocalip supplies its own "&CLIENTIP=" prefix, so no separator is added here.
        MyURL = MyURL & getlocalip()
        MyURL = MyURL & "&app_path=" & Application.StartupPath

    End Sub


    Public Sub Send_URL()

        FRM_Launchpad.Lbl_upgrade.Text = "Checking for Update"


        Dim sData As String = DownloadWEBData(MyURL, "none", "none")
        ' Drops the last two characters, such as a trailing line break, so "1.2.3" plus CR LF
        ' becomes "1.2.3"; a reply shorter than two characters makes Substring throw.
        sData = sData.Substring(0, sData.Length - 2)


        ' The versions are compared as numbers; build metadata after "+" takes no part in it.
        Select Case New Version(Application.ProductVersion.Split("+"c)(0)).CompareTo(New Version(sData))
            ' Local 1.4.0 against server 1.3.9 gives 1; text that New Version can't parse throws
            ' before any case is reached.
            Case 1
                Response = "You have a Stable Beta Release"
            Case 0
                Response = "You have the latest Version"
            Case -1
                Response = "Newer Version Available"
        End Select


        JS_net.Lbl_upgrade1 = Response


    End Sub

    ''' <summary>
    ''' Subtracts 8 from each byte and writes the result back through ByRef, so "I" (&amp;H49)
    ''' becomes "A" (&amp;H41); a byte below 8 overflows and throws.
    ''' </summary>
    Public Sub decode1(ByRef f1 As String)
        Dim x() As Byte
        Dim i As Integer
        Dim value As String


        x = System.Text.Encoding.Default.GetBytes(f1)

        For i = 0 To (x.Length - 1)
            value = "8"
            x(i) = x(i) - Byte.Parse(value)
        Next

        f1 = System.Text.Encoding.Default.GetString(x)

    End Sub

    Function getlocalip() As String

        Try
            ' An empty host name resolves the local machine, and the first listed address may be
            ' IPv4 or IPv6; any failure returns fixed fallback text.
            Dim ipEntry As System.Net.IPHostEntry = System.Net.Dns.GetHostEntry("")
            Return "&CLIENTIP=" & ipEntry.AddressList(0).ToString

        Catch
            Return "&CLIENTIP=ga.tt.a.ca"
        End Try


    End Function

    ' Purpose: Function to download a webpages source data
    Public Function DownloadWEBData( _
                ByVal sURL As String, _
                ByVal sReferer As String, _
                ByVal sCookie As String, _
                Optional ByVal sExtraHeaders As String = "", _
                Optional ByVal sPOSTData As String = "", _
                Optional ByRef wWebclient As System.Net.WebClient = Nothing _
            ) As String
        Dim rawdata() As Byte
        Dim sHTML As String

        ' A new client is made on every call, and any client passed in wWebclient is ignored and
        ' then replaced with this one.
        Dim wClient As New System.Net.WebClient

        wClient.Headers.Add("User-Agent: VB.Net")
        wClient.Headers.Add("Keep-Alive: 300")
        If sExtraHeaders.Length > 0 Then
            wClient.Headers.Add(sExtraHeaders)
        End If

        ' Non-empty POST data sends an upload, otherwise a plain download; errors reach the
        ' caller.
        If sPOSTData.Length > 0 Then
            rawdata = wClient.UploadData(sURL, System.Text.Encoding.Default.GetBytes(sPOSTData))
        Else
            rawdata = wClient.DownloadData(sURL)
        End If

        sHTML = System.Text.Encoding.Default.GetString(rawdata)

        wWebclient = wClient
        Return sHTML

    End Function


End Class

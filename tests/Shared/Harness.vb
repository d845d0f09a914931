' Test harness: runs a program's main window on a UI thread of its own, stands for the DMX server
' on UDP port 11000 (answering from 127.0.0.2, so that the address the program learns is the
' server's), dismisses dialogs and message boxes, and closes a child program's window as a
' window manager does.
Public Class Harness(Of TForm As Form)
    Implements IDisposable
    Public Form As TForm
    Public ReplyPort As Integer
    ' Another program's listener on the first listen port, bound as Mono binds by default.
    Public ReadOnly Blocker As New UdpClient(11001)
    Private ReadOnly server As New UdpClient(11000)
    Private ReadOnly replier As New UdpClient(New IPEndPoint(IPAddress.Parse("127.0.0.2"), 0))

    Public Sub New(ByVal create As Func(Of TForm))
        server.Client.ReceiveTimeout = 5000
        Dim ready As New Threading.ManualResetEvent(False)
        Dim ui As New Threading.Thread(Sub()
                                           Form = create()
                                           AddHandler Form.Shown, Sub() ready.Set()
                                           Application.Run(Form)
                                       End Sub)
        ui.SetApartmentState(Threading.ApartmentState.STA)
        ui.IsBackground = True
        ui.Start()
        ready.WaitOne(30000)
    End Sub

    ' Closing the listener lets its waiting thread end, so that the test run can end.
    Public Sub Dispose() Implements IDisposable.Dispose
        Dim program As Object = Form
        program.UdpClient_Listener.Close()
    End Sub

    Public Sub [Do](ByVal action As Action)
        Form.Invoke(action)
    End Sub

    Public Function Until(ByVal condition As Func(Of Boolean)) As Boolean
        For i As Integer = 1 To 200
            If condition() Then Return True
            Threading.Thread.Sleep(50)
        Next
        Return False
    End Function

    Public Function Field(ByVal name As String) As Object
        Return GetType(TForm).GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Form)
    End Function

    ' The next datagram sent to the server that starts with prefix, or Nothing after 5 s.
    Public Function Expect(ByVal prefix As String) As String
        Try
            Do
                Dim text As String = Encoding.ASCII.GetString(server.Receive(Nothing))
                If text.StartsWith(prefix) Then Return text
            Loop
        Catch ex As SocketException
            Return Nothing
        End Try
    End Function

    ' All that the action makes the program send to the server within half a second.
    Public Function Sent(ByVal action As Action) As String
        While server.Available > 0
            server.Receive(Nothing)
        End While
        [Do](action)
        Dim all As String = ""
        Dim until As Date = Now.AddMilliseconds(500)
        While Now < until
            If server.Available > 0 Then all &= Encoding.ASCII.GetString(server.Receive(Nothing)) Else Threading.Thread.Sleep(20)
        End While
        Return all
    End Function

    Public Sub Reply(ByVal data() As Byte)
        replier.Send(data, data.Length, New IPEndPoint(IPAddress.Loopback, ReplyPort))
    End Sub

    Public Sub Reply(ByVal message As String)
        Reply(Encoding.ASCII.GetBytes(message & vbCr))
    End Sub

    ' What the program writes to standard output while the action runs and for the wait after it.
    Public Function Output(ByVal action As Action, Optional ByVal wait As Integer = 500) As String
        Dim writer As New IO.StringWriter
        Dim original As IO.TextWriter = Console.Out
        Console.SetOut(writer)
        Try
            action()
            Threading.Thread.Sleep(wait)
        Finally
            Console.SetOut(original)
        End Try
        Return writer.ToString()
    End Function

    ' Waits for an open window whose class is named typeName.
    Public Function Opened(ByVal typeName As String) As Form
        Dim found As Form = Nothing
        Until(Function()
                  found = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.GetType().Name = typeName)
                  Return found IsNot Nothing
              End Function)
        Threading.Thread.Sleep(200)
        Return found
    End Function

    ' Answers a dialog or message box with OK and disposes of it once it has closed.
    Public Function Dismiss(ByVal typeName As String) As Form
        Dim found As Form = Opened(typeName)
        found.Invoke(Sub() found.DialogResult = DialogResult.OK)
        Until(Function() Not found.Visible)
        [Do](Sub() found.Dispose())
        Return found
    End Function

    Public Function DismissMessageBox() As String
        Dim box As Form = Dismiss("MessageBoxForm")
        Return box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box)
    End Function

End Class

Public Module Desktop
    Public Sub Raise(ByVal control As Control, ByVal onEvent As String, ByVal args As EventArgs)
        control.GetType().GetMethod(onEvent, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(control, New Object() {args})
    End Sub

    Private Declare Function XOpenDisplay Lib "libX11.so.6" (ByVal name As IntPtr) As IntPtr
    Private Declare Function XInternAtom Lib "libX11.so.6" (ByVal display As IntPtr, ByVal name As String, ByVal onlyIfExists As Boolean) As Long
    Private Declare Function XSendEvent Lib "libX11.so.6" (ByVal display As IntPtr, ByVal window As Long, ByVal propagate As Boolean, ByVal mask As Long, ByVal xevent() As Byte) As Integer
    Private Declare Function XCloseDisplay Lib "libX11.so.6" (ByVal display As IntPtr) As Integer

    Private Function Windows(ByVal name As String) As String()
        Dim search As Process = Process.Start(New ProcessStartInfo("xdotool", "search --onlyvisible --name """ & name & """") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Return search.StandardOutput.ReadToEnd().Split(New Char() {ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)
    End Function

    ' Starts the built program as a child, waits for its window and asks the window to close
    ' (WM_DELETE_WINDOW); True when the program then ends.
    Public Function ClosesAndEnds(ByVal program As Reflection.Assembly, ByVal title As String) As Boolean
        Dim name As String = "^" & title & " V" & program.GetCustomAttribute(Of AssemblyInformationalVersionAttribute)().InformationalVersion & "$"
        Dim before() As String = Windows(name)
        Dim child As Process = Process.Start(New ProcessStartInfo("mono", """" & program.Location & """") With {.UseShellExecute = False})
        Dim window As Long = 0
        For i As Integer = 1 To 60
            Dim found As String = Windows(name).Except(before).FirstOrDefault()
            If found IsNot Nothing Then window = CLng(found) : Exit For
            Threading.Thread.Sleep(500)
        Next
        Threading.Thread.Sleep(1000)
        Dim display As IntPtr = XOpenDisplay(IntPtr.Zero)
        Dim message(191) As Byte
        BitConverter.GetBytes(33).CopyTo(message, 0)
        BitConverter.GetBytes(1).CopyTo(message, 16)
        BitConverter.GetBytes(display.ToInt64()).CopyTo(message, 24)
        BitConverter.GetBytes(window).CopyTo(message, 32)
        BitConverter.GetBytes(XInternAtom(display, "WM_PROTOCOLS", False)).CopyTo(message, 40)
        BitConverter.GetBytes(32).CopyTo(message, 48)
        BitConverter.GetBytes(XInternAtom(display, "WM_DELETE_WINDOW", False)).CopyTo(message, 56)
        XSendEvent(display, window, False, 0, message)
        XCloseDisplay(display)
        Dim ended As Boolean = child.WaitForExit(15000)
        If Not ended Then child.Kill()
        Return ended
    End Function
End Module

Public Class ByName
    Implements ITestCaseOrderer

    Public Function OrderTestCases(Of TTestCase As ITestCase)(ByVal testCases As IEnumerable(Of TTestCase)) As IEnumerable(Of TTestCase) Implements ITestCaseOrderer.OrderTestCases
        Return testCases.OrderBy(Function(t) t.TestMethod.Method.Name)
    End Function
End Class

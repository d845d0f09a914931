''' <summary>
''' Holds the server settings and update-check text that other modules share.
''' </summary>
Module JS_net
    Public ServerFound As Boolean = False
    Public ServerIP As String
    Public ServerPort As Integer = 11000
    Public ListenPort As Integer = 0

    Public Lbl_upgrade1 As String


End Module

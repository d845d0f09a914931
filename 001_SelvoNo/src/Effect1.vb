''' <summary>
''' A Windows Forms window class, opened from the remote window's Button4 in R13.
''' </summary>
Public Class Effect1
    Inherits System.Windows.Forms.Form
End Class

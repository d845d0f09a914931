''' <summary>
''' Keeps a shared flag starting False and prints each error to the console as "module.procedure:
''' message".
''' </summary>
Module Remote_Shared
    Public LightsRecived As Boolean = False

    Public Sub Log_Error(ByVal message As String, ByVal module_name As String, ByVal procedure_name As String, ByVal flag As Boolean)
        Console.WriteLine(module_name & "." & procedure_name & ": " & message)
    End Sub
End Module

Module JS_DMX
    ''' <summary>
    ''' The server's patch. Version is sent with every request; the server answers
    ''' VersionMissmatch when it is not its own.
    ''' </summary>
    Public MY_Lights As New JS_Lights
    Public MY_Captions As New JS_Captions
    ''' <summary>
    ''' The channel captions by DMX channel, 1 to 512.
    ''' </summary>
    Public S_captions2(512) As String
    ''' <summary>
    ''' The levels of the last Art-Net packet, index 0 = DMX channel 1.
    ''' </summary>
    Public DMX_Output_Levels_recived(511) As Byte
End Module

Public Class JS_Light
    Public name As String
    Public sub_id As String
    Public DMX_Start As Integer
    Public numchans As Integer
End Class

Public Class JS_Lights
    Public Version As String = "1.0"
    Public lights() As JS_Light = {}

    Public Function DeserializeFromXmlString(ByVal xml As String) As JS_Lights
        Dim serializer As New System.Xml.Serialization.XmlSerializer(GetType(JS_Lights))
        Return serializer.Deserialize(New System.IO.StringReader(xml))
    End Function
End Class

Public Class JS_Caption
    Public DMX_Chan As Integer
    Public caption As String
End Class

Public Class JS_Captions
    Public captions() As JS_Caption = {}

    Public Function DeserializeFromXmlString(ByVal xml As String) As JS_Captions
        Dim serializer As New System.Xml.Serialization.XmlSerializer(GetType(JS_Captions))
        Return serializer.Deserialize(New System.IO.StringReader(xml))
    End Function

    Public Sub unFillCaps()
        For Each cap As JS_Caption In captions
            S_captions2(cap.DMX_Chan) = cap.caption
        Next
    End Sub
End Class

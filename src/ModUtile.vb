Public Module ModUtile
    ''' <summary>
    ''' Writes obj as UTF-8 XML into fileName, replacing a file that is already there.
    ''' </summary>
    Public Sub SerializeObjectUtf8AndReplace(ByVal fileName As String, ByVal obj As Object)
        Dim serializer As New XmlSerializer(obj.GetType())
        Using writer As New StreamWriter(fileName, False, New UTF8Encoding(False))
            serializer.Serialize(writer, obj)
        End Using
    End Sub
End Module

''' <summary>
''' What the add-ins ask of a document's custom properties before they read one.
''' </summary>
Module DocumentPropertyCheck

    ''' <summary>
    ''' True when the collection (a document's CustomDocumentProperties) holds a property of that name.
    ''' </summary>
    Public Function isDocumentProperty(ByVal props As Object, ByVal name As String) As Boolean
        For Each prop In props
            If prop.Name = name Then
                Return True
            End If
        Next
        Return False
    End Function

End Module

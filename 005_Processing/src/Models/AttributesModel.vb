Namespace Global.Models

    Public Delegate Sub AttributeChangedDel(ByVal attr As String)

    ''' <summary>
    ''' Tells every registered listener the name of a setting (a DataBaseItem name) that changed.
    ''' </summary>
    Public Class AttributesModel
        Private ReadOnly _attributeChanged As New Dictionary(Of Object, AttributeChangedDel)

        Public Sub RegisterForAttributes(ByVal obj As Object, ByVal del As AttributeChangedDel)
            _attributeChanged(obj) = del
        End Sub

        Public Sub UnRegisterForAttributes(ByVal obj As Object)
            _attributeChanged.Remove(obj)
        End Sub

        Public Sub AttributeChanged(ByVal attr As String)
            For Each del As AttributeChangedDel In _attributeChanged.Values.ToList()
                del(attr)
            Next
        End Sub
    End Class

End Namespace

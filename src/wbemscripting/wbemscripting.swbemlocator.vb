Namespace wbemscripting
    Class swbemlocator
        ''' <summary>
        ''' Returns immediately without reading or storing either string, so calls have no effect.
        ''' </summary>
        Public Sub add(ByVal p1 As String, ByVal p2 As String)
        End Sub
    End Class
End Namespace

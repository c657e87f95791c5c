Partial Module ModuleDataExchange

    ' SKELETON: filled by the query work (issue 4)
    Public Function readOpenCartoDBxml(ByVal filename As String, ByVal testident As Boolean) As Boolean
        Return False
    End Function
    Public Function makeContents(ByVal filename As String) As Boolean
        Return False
    End Function
End Module

Partial Module ModuleDataAnalysis

    ' SKELETON: filled by the query work (issue 4)
    Public Sub unselect(ByVal arg As Integer)
    End Sub
    Public Function queryGeometry(ByVal selAttr As Integer, ByVal cls As Integer, ByVal p1 As mgisPOINTXY, ByVal p2 As mgisPOINTXY, ByVal verbose As Boolean) As Long
        Return 0
    End Function
    Public Function queryAttribute(ByVal selAttr As Integer, ByVal cls As Integer, ByVal attr As Integer, ByVal comp As Integer, ByVal value As String, ByVal combine As Integer, ByVal verbose As Boolean) As Long
        Return 0
    End Function
    Public Function getSelectionProperties(ByVal arg As Integer) As Long
        Return 0
    End Function
End Module

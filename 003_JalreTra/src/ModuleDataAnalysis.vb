Partial Module ModuleDataAnalysis

    ' SKELETON: filled by the map-picking work (issue 3)
    Public Function checkPoint(ByVal u As Integer, ByVal v As Integer) As Long
        Return 0
    End Function
    Public Function checkActivePoint(ByVal u As Integer, ByVal v As Integer) As Long
        Return 0
    End Function
    Public Function checkLine(ByVal u As Integer, ByVal v As Integer) As mgisOGS
        Return New mgisOGS
    End Function
    Public Function checkArea(ByVal u As Integer, ByVal v As Integer) As Long
        Return 0
    End Function
    Public Function checkText(ByVal u As Integer, ByVal v As Integer) As Long
        Return 0
    End Function
    Public Function checkMultiline(ByVal lineIndex As Long) As Long
        Return 0
    End Function
    Public Function checkPointLst(ByVal u As Integer, ByVal v As Integer) As Long()
        Dim res(pubCheckListDim) As Long
        Return res
    End Function
    Public Function checkLineLst(ByVal u As Integer, ByVal v As Integer) As mgisOGS()
        Dim res(pubCheckListDim) As mgisOGS
        Return res
    End Function
    Public Function checkAreaLst(ByVal u As Integer, ByVal v As Integer) As Long()
        Dim res(pubCheckListDim) As Long
        Return res
    End Function
    Public Function checkTextLst(ByVal u As Integer, ByVal v As Integer) As Long()
        Dim res(pubCheckListDim) As Long
        Return res
    End Function
    Public Function calDistInKM(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double) As Double
        Return 0
    End Function
    Public Function calAreaMeasure(ByVal arg As Integer) As Double
        Return 0
    End Function
    Public Function getMBR(ByVal grtyp As Integer, ByVal index As Long) As mgisCSMATH
        Return New mgisCSMATH
    End Function
    Public Function getCentroid(ByVal grtyp As Integer, ByVal index As Long) As mgisPOINTXY
        Return New mgisPOINTXY
    End Function
    Public Function calLengthPolyline(ByVal multiID As Long) As Double
        Return 0
    End Function
    Public Function calAreaPolygon(ByVal index As Long) As Double
        Return 0
    End Function
    Public Function sortXthenY(ByVal P() As mgisPOINTXY, ByVal n As Integer) As mgisPOINTXY()
        Return P
    End Function
    Public Function chainHull_2D(ByVal P() As mgisPOINTXY, ByVal n As Integer) As mgisPOINTlist
        Return New mgisPOINTlist
    End Function
    Public Function isLeft(ByVal P0 As mgisPOINTXY, ByVal P1 As mgisPOINTXY, ByVal P2 As mgisPOINTXY) As Double
        Return 0
    End Function
    Public Function pointInPolygon(ByVal areaIndex As Long, ByVal x As Double, ByVal y As Double) As mgisPIP
        Return New mgisPIP
    End Function
End Module

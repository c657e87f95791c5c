Imports System.Math

''' <summary>
''' Map picks on screen positions (u, v in pixels of PicturePlot) and the geometry helpers for
''' lengths, areas, boxes and hulls. A pick catches objects within pubEqualPoint pixels and passes
''' over what plotall does not draw: inactive objects, layers switched off and inactive classes.
''' Result 0 (or count 0 in slot 0 of a list) means nothing was found.
''' </summary>
Partial Module ModuleDataAnalysis

    ' Layer eingeschaltet und Objektklasse aktiv, wie in plotall
    Private Function pickable(ByVal layer As Integer, ByVal attr As Long) As Boolean
        Dim cls As Long

        cls = pubPlotData(attr).cls
        Return pubLayerOnOff(layer) And (cls = 0 Or (cls > 0 And pubDataSchema(cls).activ))
    End Function

    ' Naechster Punkt im Fang-Radius; visOnly = nur sichtbare Punkte
    Private Function nearestPoint(ByVal u As Integer, ByVal v As Integer, ByVal visOnly As Boolean) As Long
        Dim i As Long
        Dim d, dmin As Double
        Dim p As ModuleBaseGeom.mgisPOINTUV

        nearestPoint = 0
        For i = 1 To pubCountPoint
            If pubPlotPoint(i).activ And (pubPlotPoint(i).vis Or Not visOnly) Then
                If pickable(pubPlotPoint(i).layer, pubPlotPoint(i).attr) Then
                    p = math2scrn(pubPlotPoint(i).x, pubPlotPoint(i).y)
                    d = Sqrt((p.u - u) ^ 2 + (p.v - v) ^ 2)
                    If d <= pubEqualPoint And (nearestPoint = 0 Or d < dmin) Then
                        nearestPoint = i
                        dmin = d
                    End If
                End If
            End If
        Next i
    End Function

    ' Liniensegment im Fang-Radius (Lotfusspunkt innerhalb A-E)
    Private Function hitLine(ByVal l As Long, ByVal u As Integer, ByVal v As Integer) As mgisOGS
        Dim p1, p2 As ModuleBaseGeom.mgisPOINTUV
        Dim ogs As New mgisOGS

        If pubPlotLine(l).activ And pubPlotLine(l).vis Then
            If pickable(pubPlotLine(l).layer, pubPlotLine(l).attr) Then
                p1 = math2scrn(pubPlotPoint(pubPlotLine(l).aID).x, pubPlotPoint(pubPlotLine(l).aID).y)
                p2 = math2scrn(pubPlotPoint(pubPlotLine(l).eID).x, pubPlotPoint(pubPlotLine(l).eID).y)
                ogs = orthogs(p1.v, p1.u, p2.v, p2.u, v, u)
                If ogs.inAE And Abs(ogs.dist) <= pubEqualPoint Then ogs.index = l
            End If
        End If
        Return ogs
    End Function

    ''' <summary>
    ''' The nearest active point within the snap radius, visible or not: the invisible corner
    ''' points of lines and areas are caught too, so new lines snap to them and topology picks
    ''' find network nodes.
    ''' </summary>
    Public Function checkPoint(ByVal u As Integer, ByVal v As Integer) As Long
        Return nearestPoint(u, v, False)
    End Function

    ''' <summary>
    ''' The nearest point drawn on the map (active and visible) within the snap radius.
    ''' </summary>
    Public Function checkActivePoint(ByVal u As Integer, ByVal v As Integer) As Long
        Return nearestPoint(u, v, True)
    End Function

    ''' <summary>
    ''' The nearest active, visible line segment within the snap radius: .index is the line, .dist
    ''' and .tAE as orthogs gives them. .index = 0 when no line is hit.
    ''' </summary>
    Public Function checkLine(ByVal u As Integer, ByVal v As Integer) As mgisOGS
        Dim l As Long
        Dim ogs As mgisOGS
        Dim best As New mgisOGS

        For l = 1 To pubCountLine
            ogs = hitLine(l, u, v)
            If ogs.index > 0 And (best.index = 0 Or Abs(ogs.dist) < Abs(best.dist)) Then best = ogs
        Next l
        Return best
    End Function

    ''' <summary>
    ''' The multiline ID of line lineIndex, 0 for a single line or no line.
    ''' </summary>
    Public Function checkMultiline(ByVal lineIndex As Long) As Long
        If lineIndex < 1 Or lineIndex > pubCountLine Then Return 0
        Return pubPlotData(pubPlotLine(lineIndex).attr).multi
    End Function

    ''' <summary>
    ''' Bounding box in map units: grtyp 1 the point, 2 all active lines of the line's multiline
    ''' (only the segment when it has none), 3 the ring of the area.
    ''' </summary>
    Public Function getMBR(ByVal grtyp As Integer, ByVal index As Long) As mgisCSMATH
        Dim mbr As New mgisCSMATH
        Dim i, multi As Long
        Dim first As Boolean = True

        If grtyp = 1 Then
            extendMBR(mbr, first, pubPlotPoint(index).x, pubPlotPoint(index).y)
        ElseIf grtyp = 2 Then
            multi = checkMultiline(index)
            For i = 1 To pubCountLine
                If i = index Or (multi <> 0 And pubPlotLine(i).activ And pubPlotData(pubPlotLine(i).attr).multi = multi) Then
                    extendMBR(mbr, first, pubPlotPoint(pubPlotLine(i).aID).x, pubPlotPoint(pubPlotLine(i).aID).y)
                    extendMBR(mbr, first, pubPlotPoint(pubPlotLine(i).eID).x, pubPlotPoint(pubPlotLine(i).eID).y)
                End If
            Next i
        ElseIf grtyp = 3 Then
            For i = 1 To pubPlotArea(index).pIDS(0)
                extendMBR(mbr, first, pubPlotPoint(pubPlotArea(index).pIDS(i)).x, pubPlotPoint(pubPlotArea(index).pIDS(i)).y)
            Next i
        End If
        Return mbr
    End Function

    Private Sub extendMBR(ByRef mbr As mgisCSMATH, ByRef first As Boolean, ByVal x As Double, ByVal y As Double)
        If first Or x < mbr.xmin Then mbr.xmin = x
        If first Or x > mbr.xmax Then mbr.xmax = x
        If first Or y < mbr.ymin Then mbr.ymin = y
        If first Or y > mbr.ymax Then mbr.ymax = y
        first = False
    End Sub

    ''' <summary>
    ''' Is (x, y) in area areaIndex? A point on the ring counts as inside. An area followed by
    ''' areas of the same multi2 (the inner rings of an imported polygon) is one polygon: a
    ''' point in one of its holes is outside.
    ''' </summary>
    Public Function pointInPolygon(ByVal areaIndex As Long, ByVal x As Double, ByVal y As Double) As mgisPIP
        Dim result As New mgisPIP
        Dim a, k, n, multi2, last As Long
        Dim xa, ya, xb, yb, cross As Double

        result.index = areaIndex
        result.inPoly = False
        ' Innenringe: die folgenden Flaechen mit gleicher multi2, wenn areaIndex die erste ist
        multi2 = pubPlotData(pubPlotArea(areaIndex).attr).multi2
        last = areaIndex
        If multi2 <> 0 And pubPlotData(pubPlotArea(areaIndex - 1).attr).multi2 <> multi2 Then
            Do While last < pubCountArea AndAlso pubPlotData(pubPlotArea(last + 1).attr).multi2 = multi2
                last = last + 1
            Loop
        End If
        For a = areaIndex To last
            If a = areaIndex Or pubPlotArea(a).activ Then
                n = pubPlotArea(a).pIDS(0)
                For k = 1 To n
                    xa = pubPlotPoint(pubPlotArea(a).pIDS(k)).x
                    ya = pubPlotPoint(pubPlotArea(a).pIDS(k)).y
                    xb = pubPlotPoint(pubPlotArea(a).pIDS(k Mod n + 1)).x
                    yb = pubPlotPoint(pubPlotArea(a).pIDS(k Mod n + 1)).y
                    ' auf dem Rand?
                    cross = (xb - xa) * (y - ya) - (yb - ya) * (x - xa)
                    If Abs(cross) <= 0.000000001 * ((xb - xa) ^ 2 + (yb - ya) ^ 2) And _
                       x >= Min(xa, xb) And x <= Max(xa, xb) And y >= Min(ya, yb) And y <= Max(ya, yb) Then
                        result.inPoly = True
                        Return result
                    End If
                    ' Strahl nach rechts: jede Kreuzung wechselt zwischen innen und aussen
                    If (ya > y) <> (yb > y) Then
                        If x < xa + (xb - xa) * (y - ya) / (yb - ya) Then result.inPoly = Not result.inPoly
                    End If
                Next k
            End If
        Next a
        Return result
    End Function

    ' SKELETON: filled by the map-picking work (issue 3)
    Public Function checkArea(ByVal u As Integer, ByVal v As Integer) As Long
        Return 0
    End Function
    Public Function checkText(ByVal u As Integer, ByVal v As Integer) As Long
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
End Module

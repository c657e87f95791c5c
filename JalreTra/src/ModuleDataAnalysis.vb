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

    ' Abstand zum Punkt in Pixeln; unendlich fuer Punkte, die nicht gefangen werden
    ' (visOnly = nur sichtbare Punkte)
    Private Function distPoint(ByVal i As Long, ByVal u As Integer, ByVal v As Integer, ByVal visOnly As Boolean) As Double
        Dim p As ModuleBaseGeom.mgisPOINTUV

        If pubPlotPoint(i).activ And (pubPlotPoint(i).vis Or Not visOnly) Then
            If pickable(pubPlotPoint(i).layer, pubPlotPoint(i).attr) Then
                p = math2scrn(pubPlotPoint(i).x, pubPlotPoint(i).y)
                Return Sqrt((p.u - u) ^ 2 + (p.v - v) ^ 2)
            End If
        End If
        Return Double.PositiveInfinity
    End Function

    ' Naechster Punkt im Fang-Radius
    Private Function nearestPoint(ByVal u As Integer, ByVal v As Integer, ByVal visOnly As Boolean) As Long
        Dim i As Long
        Dim d, dmin As Double

        nearestPoint = 0
        For i = 1 To pubCountPoint
            d = distPoint(i, u, v, visOnly)
            If d <= pubEqualPoint And (nearestPoint = 0 Or d < dmin) Then
                nearestPoint = i
                dmin = d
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

    ''' <summary>
    ''' The first active, visible area containing the position. Area 1 is drawn on top, so the
    ''' search runs from 1 up.
    ''' </summary>
    Public Function checkArea(ByVal u As Integer, ByVal v As Integer) As Long
        Dim res() As Long

        res = checkAreaLst(u, v)
        If res(0) = 0 Then Return 0
        Return res(1)
    End Function

    ''' <summary>
    ''' The nearest shown text whose anchor lies within the snap radius.
    ''' </summary>
    Public Function checkText(ByVal u As Integer, ByVal v As Integer) As Long
        Dim t As Long
        Dim d, dmin As Double

        checkText = 0
        For t = 1 To pubCountText
            d = distText(t, u, v)
            If d <= pubEqualPoint And (checkText = 0 Or d < dmin) Then
                checkText = t
                dmin = d
            End If
        Next t
    End Function

    ' Abstand zum Text-Anker in Pixeln; unendlich fuer Texte, die plotall nicht zeigt
    Private Function distText(ByVal t As Long, ByVal u As Integer, ByVal v As Integer) As Double
        Dim p As ModuleBaseGeom.mgisPOINTUV

        If pubPlotText(t).activ And pubPlotText(t).vis And pubLayerOnOff(pubPlotText(t).layer) Then
            If pubPlotText(t).scaleniv > calScale(0) Then
                p = math2scrn(pubPlotText(t).x, pubPlotText(t).y)
                Return Sqrt((p.u - u) ^ 2 + (p.v - v) ^ 2)
            End If
        End If
        Return Double.PositiveInfinity
    End Function

    ''' <summary>
    ''' All visible points within the snap radius: slot 0 the count, slots 1.. the indices, at most
    ''' pubCheckListDim. Invisible corner points carry no attributes and are left out.
    ''' </summary>
    Public Function checkPointLst(ByVal u As Integer, ByVal v As Integer) As Long()
        Dim res(pubCheckListDim) As Long
        Dim i As Long

        For i = 1 To pubCountPoint
            If res(0) = pubCheckListDim Then Exit For
            If distPoint(i, u, v, True) <= pubEqualPoint Then
                res(0) = res(0) + 1
                res(res(0)) = i
            End If
        Next i
        Return res
    End Function

    ''' <summary>
    ''' All line segments within the snap radius, count in slot 0 (.index).
    ''' </summary>
    Public Function checkLineLst(ByVal u As Integer, ByVal v As Integer) As mgisOGS()
        Dim res(pubCheckListDim) As mgisOGS
        Dim ogs As mgisOGS
        Dim l As Long

        For l = 1 To pubCountLine
            If res(0).index = pubCheckListDim Then Exit For
            ogs = hitLine(l, u, v)
            If ogs.index > 0 Then
                res(0).index = res(0).index + 1
                res(res(0).index) = ogs
            End If
        Next l
        Return res
    End Function

    ''' <summary>
    ''' All active, visible areas containing the position, count in slot 0.
    ''' </summary>
    Public Function checkAreaLst(ByVal u As Integer, ByVal v As Integer) As Long()
        Dim res(pubCheckListDim) As Long
        Dim a As Long
        Dim b As ModuleBaseGeom.mgisPOINTXY

        b = scrn2math(u, v)
        For a = 1 To pubCountArea
            If res(0) = pubCheckListDim Then Exit For
            If pubPlotArea(a).activ And pubPlotArea(a).vis And pickable(pubPlotArea(a).layer, pubPlotArea(a).attr) Then
                If pointInPolygon(a, b.x, b.y).inPoly Then
                    res(0) = res(0) + 1
                    res(res(0)) = a
                End If
            End If
        Next a
        Return res
    End Function

    ''' <summary>
    ''' All shown texts with their anchor within the snap radius, count in slot 0.
    ''' </summary>
    Public Function checkTextLst(ByVal u As Integer, ByVal v As Integer) As Long()
        Dim res(pubCheckListDim) As Long
        Dim t As Long

        For t = 1 To pubCountText
            If res(0) = pubCheckListDim Then Exit For
            If distText(t, u, v) <= pubEqualPoint Then
                res(0) = res(0) + 1
                res(res(0)) = t
            End If
        Next t
        Return res
    End Function

    ''' <summary>
    ''' Distance of two map points in km (kft for feet). Projected: metres x 0.001. Geographic:
    ''' degrees, the longitude difference shortened by cos of the mean latitude, x 111.19444 km.
    ''' </summary>
    Public Function calDistInKM(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double) As Double
        If pubCRSMainTyp = enumCRStyp.CRStProjected Then
            Return Sqrt((x2 - x1) ^ 2 + (y2 - y1) ^ 2) * 0.001
        Else
            Return Sqrt(((x2 - x1) * Cos((y1 + y2) / 2 * PI / 180)) ^ 2 + (y2 - y1) ^ 2) * 111.19444444444444
        End If
    End Function

    ''' <summary>
    ''' Area in km^2 (kft^2) of the ring digitised with the area-measure tool
    ''' (pubDigAreaPoints 1..pubDigAreaCount, screen positions).
    ''' </summary>
    Public Function calAreaMeasure(ByVal arg As Integer) As Double
        Dim P(pubDigAreaCount) As mgisPOINTXY
        Dim i As Long

        For i = 1 To pubDigAreaCount
            P(i) = scrn2math(pubDigAreaPoints(i).u, pubDigAreaPoints(i).v)
        Next i
        Return calAreaRing(P, pubDigAreaCount)
    End Function

    ''' <summary>
    ''' Area in km^2 (kft^2) of the ring of area index.
    ''' </summary>
    Public Function calAreaPolygon(ByVal index As Long) As Double
        Return calAreaRing(ringPoints(index), pubPlotArea(index).pIDS(0))
    End Function

    ' Ring einer Flaeche als Koordinaten 1..n
    Private Function ringPoints(ByVal index As Long) As mgisPOINTXY()
        Dim n, i As Long

        n = pubPlotArea(index).pIDS(0)
        Dim P(n) As mgisPOINTXY
        For i = 1 To n
            P(i).x = pubPlotPoint(pubPlotArea(index).pIDS(i)).x
            P(i).y = pubPlotPoint(pubPlotArea(index).pIDS(i)).y
        Next i
        Return P
    End Function

    ' Gauss'sche Flaechenformel; geographisch mit cos der mittleren Breite
    Private Function calAreaRing(ByVal P() As mgisPOINTXY, ByVal n As Long) As Double
        Dim i As Long
        Dim s, ym As Double

        If n < 3 Then Return 0
        s = 0 : ym = 0
        For i = 1 To n
            s = s + (P(i).x - P(1).x) * (P(i Mod n + 1).y - P(1).y) - (P(i Mod n + 1).x - P(1).x) * (P(i).y - P(1).y)
            ym = ym + P(i).y / n
        Next i
        If pubCRSMainTyp = enumCRStyp.CRStProjected Then
            Return Abs(s) / 2 * 0.000001
        Else
            Return Abs(s) / 2 * Cos(ym * PI / 180) * 111.19444444444444 ^ 2
        End If
    End Function

    ''' <summary>
    ''' grtyp 1: the point, 2: the midpoint of line index, 3: the centroid of the area ring (the
    ''' mean of its corners when the ring has no area).
    ''' </summary>
    Public Function getCentroid(ByVal grtyp As Integer, ByVal index As Long) As mgisPOINTXY
        Dim c As New mgisPOINTXY
        Dim P() As mgisPOINTXY
        Dim i, n As Long
        Dim f, s, cx, cy As Double

        If grtyp = 1 Then
            c.x = pubPlotPoint(index).x
            c.y = pubPlotPoint(index).y
        ElseIf grtyp = 2 Then
            c.x = (pubPlotPoint(pubPlotLine(index).aID).x + pubPlotPoint(pubPlotLine(index).eID).x) / 2
            c.y = (pubPlotPoint(pubPlotLine(index).aID).y + pubPlotPoint(pubPlotLine(index).eID).y) / 2
        ElseIf grtyp = 3 Then
            P = ringPoints(index)
            n = pubPlotArea(index).pIDS(0)
            If n = 0 Then Return c
            ' relativ zum 1. Punkt rechnen, damit grosse Koordinaten genau bleiben
            s = 0 : cx = 0 : cy = 0
            For i = 1 To n
                f = (P(i).x - P(1).x) * (P(i Mod n + 1).y - P(1).y) - (P(i Mod n + 1).x - P(1).x) * (P(i).y - P(1).y)
                s = s + f
                cx = cx + (P(i).x + P(i Mod n + 1).x - 2 * P(1).x) * f
                cy = cy + (P(i).y + P(i Mod n + 1).y - 2 * P(1).y) * f
            Next i
            If s <> 0 Then
                c.x = P(1).x + cx / (3 * s)
                c.y = P(1).y + cy / (3 * s)
            Else
                For i = 1 To n
                    c.x = c.x + P(i).x / n
                    c.y = c.y + P(i).y / n
                Next i
            End If
        End If
        Return c
    End Function

    ''' <summary>
    ''' Length in km (kft) of the active, visible lines of multiline multiID; 0 for multiID 0.
    ''' </summary>
    Public Function calLengthPolyline(ByVal multiID As Long) As Double
        Dim l As Long
        Dim a, e As Long

        calLengthPolyline = 0
        If multiID = 0 Then Exit Function
        For l = 1 To pubCountLine
            If pubPlotLine(l).activ And pubPlotLine(l).vis And pubPlotData(pubPlotLine(l).attr).multi = multiID Then
                a = pubPlotLine(l).aID
                e = pubPlotLine(l).eID
                calLengthPolyline = calLengthPolyline + calDistInKM(pubPlotPoint(a).x, pubPlotPoint(a).y, pubPlotPoint(e).x, pubPlotPoint(e).y)
            End If
        Next l
    End Function

    ''' <summary>
    ''' A copy of P with P(1..n) sorted by x, then by y.
    ''' </summary>
    Public Function sortXthenY(ByVal P() As mgisPOINTXY, ByVal n As Integer) As mgisPOINTXY()
        Dim S() As mgisPOINTXY = CType(P.Clone(), mgisPOINTXY())

        Array.Sort(S, 1, n, Comparer(Of mgisPOINTXY).Create(Function(a, b) If(a.x <> b.x, a.x.CompareTo(b.x), a.y.CompareTo(b.y))))
        Return S
    End Function

    ''' <summary>
    ''' Convex hull of the points P(1..n), sorted by sortXthenY (monotone chain). The hull runs
    ''' counter-clockwise in points(1..count) and is closed: the last point repeats the first.
    ''' Points on a hull edge are left out, so collinear points give a hull of their two end
    ''' points (first, last, first).
    ''' </summary>
    Public Function chainHull_2D(ByVal P() As mgisPOINTXY, ByVal n As Integer) As mgisPOINTlist
        Dim hull As New mgisPOINTlist
        Dim H(2 * n + 1) As mgisPOINTXY
        Dim i, k, t As Integer

        k = 0
        ' untere Huelle von links nach rechts
        For i = 1 To n
            Do While k >= 2 AndAlso isLeft(H(k - 1), H(k), P(i)) <= 0
                k = k - 1
            Loop
            k = k + 1
            H(k) = P(i)
        Next i
        ' obere Huelle von rechts zurueck zum ersten Punkt
        t = k + 1
        For i = n - 1 To 1 Step -1
            Do While k >= t AndAlso isLeft(H(k - 1), H(k), P(i)) <= 0
                k = k - 1
            Loop
            k = k + 1
            H(k) = P(i)
        Next i
        ReDim Preserve H(k)
        hull.points = H
        hull.count = k
        Return hull
    End Function

    ''' <summary>
    ''' &gt; 0 when P2 lies left of the line P0 to P1, 0 on it, &lt; 0 right of it.
    ''' </summary>
    Public Function isLeft(ByVal P0 As mgisPOINTXY, ByVal P1 As mgisPOINTXY, ByVal P2 As mgisPOINTXY) As Double
        Return (P1.x - P0.x) * (P2.y - P0.y) - (P2.x - P0.x) * (P1.y - P0.y)
    End Function
End Module

''' <summary>
''' Builds neighbour tables between the global points, lines and areas, and runs analyses on them:
''' Delaunay triangulation of the points of the active class, Dijkstra routing and cost spreading
''' over the point graph, and point and line buffers. Every function reads and writes shared
''' module-level state (pubPlotPoint, pubPlotLine, pubPlotArea, pubTopoPoint, Orte, Verbindungen,
''' Dijkstra, Puffer). Element arrays are used from index 1, and slot 0 of each ID list holds its
''' count. createTopo must run before routing, since getTopoLinks copies the point-point lists from
''' pubTopoPoint; prepareRouting then fills Orte and Verbindungen for calTopoDIJKSTRA, and
''' preparePointBuffer or prepareLineBuffer fills Orte for the buffer functions. showTopoGraph
''' highlights the last result on screen and saveTopoHTML writes it as an HTML table.
''' </summary>
Module ModuleTopoFunctions

    'Funktionen des Moduls:

    '   ModuleTopoFunctions
    '  createTopo
    '  prepareTriang
    '  Triangulate
    '  Triang2Lines
    '  prepareRouting
    '  getTopoLocations
    '  calTopoXproj
    '  getTopoLinks
    '  calTopoWeight
    '  calTopoDIJKSTRA
    '  preparePointBuffer
    '  calPointBuffer
    '  prepareLineBuffer
    '  calLineBuffer
    '  showTopoGraph
    '  saveTopoHTML

    '************************************** Funktionen ***********************************

    '---------------------------createTopo
    '
    '  Erzeugung der Topologien in pubTopoPoint, pubTopoLine und pubTopoArea
    '  Rückgabe: True, wenn die Topologien erzeugt wurden
    '
    Public Function createTopo(ByVal arg As Integer) As Boolean
        '
        Dim topopOBJ As New mgisTOPOPOINTS
        Dim topolOBJ As New mgisTOPOLINES
        Dim topoaOBJ As New mgisTOPOAREAS
        Dim point As Long
        Dim line As Long
        Dim line1 As Long
        Dim point1 As Long
        Dim area As Long
        Dim area1 As Long
        ' Result(1) to Result(6) count the six relation kinds (point-point, point-line,
        ' point-area, line-line, line-area, area-area) for the closing message; Result(0) is not
        ' used.
        Dim Result(6) As Long
        Dim k As Long
        Dim point2 As Long
        Dim kp As Long
        Dim stext As String
        Dim ok As Boolean

        ok = False

        ' getActiveLines(0) and getActiveAreas(0) are compared with 0 as counts of usable lines
        ' and areas; when both are 0 nothing is built and the function returns False after the
        ' message.
        If (getActiveLines(0) = 0 And getActiveAreas(0) = 0) Then
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                MsgBox("Zur Erstellung von Topologien sind Linien und/oder Flächen notwendig! Topologie kann nicht erstellt werden!", MsgBoxStyle.Exclamation, "Vorbedingung")
                stext = "teilweise"
            Else
                MsgBox("Creation of Topologies needs Lines and/or Areas! Topology can not be created!", MsgBoxStyle.Exclamation, "Precondition")
                stext = "partially"
            End If
            ok = False 'Keine Analyse möglich - Abbruch !
        Else
            stext = ""
            ' Missing points or lines only produce a warning; creation goes on, and the area check
            ' below does the same.
            If getActivePoints(0) = 0 Or getActiveLines(0) = 0 Then
                If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                    MsgBox("Warnung: Für Routing sind Punkte und Linien notwendig! Topologie wird unvollständig erstellt!", MsgBoxStyle.Exclamation, "Vorbedingung")
                    stext = "teilweise"
                Else
                    MsgBox("Warning: Routing needs Points and Lines! Topology will be created incompletely!", MsgBoxStyle.Exclamation, "Precondition")
                    stext = "partially"
                End If
            End If

            ' stext is cleared again here, so the closing message carries the word "partially"
            ' only when the area check below sets it.
            stext = ""
            If getActiveAreas(0) = 0 Then
                If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                    MsgBox("Warnung: Für flächenhafte Analysen sind Flächen notwendig! Topologie wird unvollständig erstellt!", MsgBoxStyle.Exclamation, "Vorbedingung")
                    stext = "teilweise"
                Else
                    MsgBox("Warning: Areal Analysis needs Areas! Topology will be created incompletely!", MsgBoxStyle.Exclamation, "Precondition")
                    stext = "partially"
                End If
            End If

            '
            'Prüfung auf doppelte Punkte
            '
            For point1 = 1 To pubCountPoint
                ' point2 records the first other point lying within 1e-6 of point1 in both x and
                ' y. Every stored point is compared, active or not, and the first such pair ends
                ' both loops. Example: points 3 at (10, 20) and 8 at (10.0000004, 20) stop the
                ' search with point1 = 3 and point2 = 8.
                point2 = 0
                For point = 1 To pubCountPoint
                    If point <> point1 And Math.Abs(pubPlotPoint(point).x - pubPlotPoint(point1).x) < 0.000001 And Math.Abs(pubPlotPoint(point).y - pubPlotPoint(point1).y) < 0.000001 Then
                        point2 = point
                        Exit For
                    End If
                Next point
                If point2 <> 0 Then Exit For
            Next point1

            ' A duplicate leaves pubTopoPoint, pubTopoLine and pubTopoArea as they were,
            ' pubTopoCreated is not set, and the function returns False.
            If point2 <> 0 Then
                If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                    MsgBox("Punkte und Linien dürfen nicht doppelt sein!" & _
                            ControlChars.CrLf & _
                            " Datensatz bereinigen oder mittels der Option 'Soll eine Identitätsprüfung durchgeführt werden' mit 'JA' einlesen!", _
                            MsgBoxStyle.Information, "Daten-Inkonsistenz")
                Else
                    MsgBox("Points and Lines must be unique!" & vbCrLf & _
                           " Clear up Data Set or read in answering Option 'Should be made an Identity Check' with 'YES'!", _
                           MsgBoxStyle.Information, "Data Inconsistence")
                End If
            Else
                ' Element 0 of each topology list is filled with a placeholder so that a list
                ' index equals the point, line or area number. After each Add a new object is
                ' created, so no two slots receive the same instance.
                pubTopoPoint.Clear()
                pubTopoPoint.Add(topopOBJ)
                topopOBJ = Nothing
                topopOBJ = New mgisTOPOPOINTS
                For point = 1 To pubCountPoint
                    pubTopoPoint.Add(topopOBJ)
                    ' Every count slot starts at 0, so an element skipped by the passes below
                    ' reads as having no neighbours.
                    pubTopoPoint(point).aIDs(0) = 0
                    pubTopoPoint(point).lIDs(0) = 0
                    pubTopoPoint(point).pIDs(0) = 0
                    topopOBJ = Nothing
                    topopOBJ = New mgisTOPOPOINTS
                Next point
                pubTopoLine.Clear()
                pubTopoLine.Add(topolOBJ)
                topolOBJ = Nothing
                topolOBJ = New mgisTOPOLINES
                For line = 1 To pubCountLine
                    pubTopoLine.Add(topolOBJ)
                    pubTopoLine(line).aIDs(0) = 0
                    pubTopoLine(line).lIDs(0) = 0
                    topolOBJ = Nothing
                    topolOBJ = New mgisTOPOLINES
                Next line
                pubTopoArea.Clear()
                pubTopoArea.Add(topoaOBJ)
                topoaOBJ = Nothing
                topoaOBJ = New mgisTOPOAREAS
                For area = 1 To pubCountArea
                    pubTopoArea.Add(topoaOBJ)
                    pubTopoArea(area).aIDs(0) = 0
                    topoaOBJ = Nothing
                    topoaOBJ = New mgisTOPOAREAS
                Next area

                '
                ' Punkt-Punkt
                '
                Result(1) = 0
                For point = 1 To pubCountPoint
                    If pubPlotPoint(point).activ And pubPlotPoint(point).vis Then
                        kp = 0
                        For line = 1 To pubCountLine
                            If pubPlotLine(line).activ And pubPlotLine(line).vis Then
                                If (pubPlotLine(line).aID = point) Then
                                    Result(1) = Result(1) + 1
                                    kp = kp + 1
                                    ' Each line end at this point takes one slot, so pIDs must
                                    ' have room for as many entries as lines meet at the busiest
                                    ' point.
                                    pubTopoPoint(point).pIDs(kp) = pubPlotLine(line).eID
                                End If
                                If (pubPlotLine(line).eID = point) Then
                                    Result(1) = Result(1) + 1
                                    kp = kp + 1
                                    pubTopoPoint(point).pIDs(kp) = pubPlotLine(line).aID
                                End If
                            End If
                        Next line
                        ' The count goes into slot 0 after all lines have been scanned.
                        ' getTopoLinks and calTopoDIJKSTRA read it as the number of neighbours.
                        pubTopoPoint(point).pIDs(0) = kp
                    Else
                        pubTopoPoint(point).pIDs(0) = 0
                    End If
                Next point
                '
                ' Punkt-Linie
                '
                Result(2) = 0
                ' Point-line pass: a line counts once per point even when both of its ends are
                ' that point, because the two end tests are joined by Or here, unlike the pass
                ' above.
                For point = 1 To pubCountPoint
                    If pubPlotPoint(point).activ And pubPlotPoint(point).vis Then
                        k = 0
                        For line = 1 To pubCountLine
                            If pubPlotLine(line).activ And pubPlotLine(line).vis Then
                                If (pubPlotLine(line).aID = point Or pubPlotLine(line).eID = point) Then
                                    Result(2) = Result(2) + 1
                                    k = k + 1
                                    pubTopoPoint(point).lIDs(k) = line
                                End If
                            End If
                        Next line
                        pubTopoPoint(point).lIDs(0) = k
                    Else
                        pubTopoPoint(point).lIDs(0) = 0
                    End If
                Next point
                '
                ' Punkt-Fläche
                '
                Result(3) = 0
                ' Point-area pass: an area is listed for a point when the point is one of its
                ' corner IDs pIDS(1..pIDS(0)). Exit For stops at the first match, so a corner that
                ' appears twice in the ring still adds the area only once.
                For point = 1 To pubCountPoint
                    If pubPlotPoint(point).activ And pubPlotPoint(point).vis Then
                        k = 0
                        For area = 1 To pubCountArea
                            If pubPlotArea(area).activ And pubPlotArea(area).vis Then
                                For point1 = 1 To pubPlotArea(area).pIDS(0)
                                    If pubPlotArea(area).pIDS(point1) = point Then
                                        Result(3) = Result(3) + 1
                                        k = k + 1
                                        pubTopoPoint(point).aIDs(k) = area
                                        Exit For
                                    End If
                                Next point1
                            End If
                        Next area
                        pubTopoPoint(point).aIDs(0) = k
                    Else
                        pubTopoPoint(point).aIDs(0) = 0
                    End If
                Next point

                '
                ' Linie-Linie
                '
                Result(4) = 0
                ' Line-line pass: another line is a neighbour when it starts where this line ends
                ' or ends where this line starts. Two lines that share only their start points, or
                ' only their end points, are not linked. Line itself is not excluded, so a line
                ' with aID = eID lists itself.
                For line = 1 To pubCountLine
                    If pubPlotLine(line).activ And pubPlotLine(line).vis Then
                        k = 0
                        For line1 = 1 To pubCountLine
                            If pubPlotLine(line1).activ And pubPlotLine(line1).vis Then
                                If (pubPlotLine(line1).aID = pubPlotLine(line).eID Or pubPlotLine(line1).eID = pubPlotLine(line).aID) Then
                                    Result(4) = Result(4) + 1
                                    k = k + 1
                                    pubTopoLine(line).lIDs(k) = line1
                                End If
                            End If
                        Next line1
                        pubTopoLine(line).lIDs(0) = k
                    Else
                        pubTopoLine(line).lIDs(0) = 0
                    End If
                Next line
                '
                ' Linie-Fläche
                '
                Result(5) = 0
                ' Line-area pass: the same membership test as the point-area pass, run over the
                ' area's line list lIDS instead of its corners.
                For line = 1 To pubCountLine
                    If pubPlotLine(line).activ And pubPlotLine(line).vis Then
                        k = 0
                        For area = 1 To pubCountArea
                            If pubPlotArea(area).activ And pubPlotArea(area).vis Then
                                For line1 = 1 To pubPlotArea(area).lIDS(0)
                                    If pubPlotArea(area).lIDS(line1) = line Then
                                        Result(5) = Result(5) + 1
                                        k = k + 1
                                        pubTopoLine(line).aIDs(k) = area
                                        Exit For
                                    End If
                                Next line1
                            End If
                        Next area
                        pubTopoLine(line).aIDs(0) = k
                    Else
                        pubTopoLine(line).aIDs(0) = 0
                    End If
                Next line

                '
                ' Fläche-Fläche
                '
                Result(6) = 0
                ' Area-area pass: each area is checked against every other active, visible area,
                ' and Exit For stops at the first shared corner, so each neighbour is listed once.
                For area = 1 To pubCountArea
                    If pubPlotArea(area).activ And pubPlotArea(area).vis Then
                        k = 0
                        For area1 = 1 To pubCountArea
                            ' Another area is a neighbour when one of its corner points is a
                            ' corner point of this area.
                            If area1 <> area And pubPlotArea(area1).activ And pubPlotArea(area1).vis Then
                                For point = 1 To pubPlotArea(area1).pIDS(0)
                                    ' Array.IndexOf searches from index 1 for pIDS(0) elements, so
                                    ' only the used corner slots are examined and the count in
                                    ' slot 0 is never matched. A found corner returns a position
                                    ' of at least 1, and a miss returns -1. Example: this area has
                                    ' pIDS = {3, 7, 8, 9}; a neighbour corner 8 returns 2, and the
                                    ' areas are linked.
                                    If Array.IndexOf(pubPlotArea(area).pIDS, pubPlotArea(area1).pIDS(point), _
                                            1, CInt(pubPlotArea(area).pIDS(0))) > 0 Then
                                        Result(6) = Result(6) + 1 'Anzahl der Anschlüsse (Flächen)
                                        k = k + 1 'Zählvariable
                                        pubTopoArea(area).aIDs(k) = area1 'TOPO-Flächen-ID
                                        Exit For
                                    End If
                                Next point
                            End If
                        Next area1
                        pubTopoArea(area).aIDs(0) = k
                    Else
                        pubTopoArea(area).aIDs(0) = 0
                    End If
                Next area

                ' pubTopoCreated is set only on this path, after all six passes have run.
                pubTopoCreated = True

                If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                    MsgBox("Topologien " & stext & " erzeugt!" & vbCrLf & _
                           CStr(Result(1)) & " Punkt-Punkt" & vbCrLf & _
                           CStr(Result(2)) & " Punkt-Linie" & vbCrLf & _
                           CStr(Result(3)) & " Punkt-Fläche" & vbCrLf & _
                           CStr(Result(4)) & " Linie-Linie" & vbCrLf & _
                           CStr(Result(5)) & " Linie-Fläche" & vbCrLf & _
                           CStr(Result(6)) & " Fläche-Fläche", MsgBoxStyle.Information, "Topologien")
                Else
                    MsgBox("Topologies created " & stext & "!" & vbCrLf & _
                           CStr(Result(1)) & " Point-Point" & vbCrLf & _
                           CStr(Result(2)) & " Point-Line" & vbCrLf & _
                           CStr(Result(3)) & " Point-Area" & vbCrLf & _
                           CStr(Result(4)) & " Line-Line" & vbCrLf & _
                           CStr(Result(5)) & " Line-Area" & vbCrLf & _
                           CStr(Result(6)) & " Area-Area", MsgBoxStyle.Information, "Topologies")
                End If
                ' ok becomes True only here, so the function returns True only when the topologies
                ' were built.
                ok = True
            End If
        End If
        Return ok
    End Function

    ' Point number of each vertex in pubVertex, for Triang2Lines
    Private triangPoint() As Long

    '********************************************************************************
    '
    '  Vorbereitung für Delauny Triangulierung. Die Koordinaten der Punkte
    '  der aktiven Klasse werden in das Array pubVertex gestellt
    '
    '  Rückgabewert: Anzahl der Eckpunkte
    '
    Public Function prepareTriang(ByVal arg As Integer) As Long
        ' nvert counts the vertices taken and is also the return value.
        Dim nvert As Long
        Dim point As Long
        Dim attr As Long

        nvert = 0
        ' triangPoint is resized on every call, which clears it, so it maps vertex numbers of this
        ' run only. Triang2Lines reads this mapping and must therefore run after this call and
        ' Triangulate.
        ReDim triangPoint(pubSizeVertices)

        '
        ' Vorbereitung der Punkteliste für Delauny-Triangulation
        '
        For point = 1 To pubCountPoint
            attr = pubPlotPoint(point).attr
            ' Only active, visible points whose attribute record has class pubActiveClass become
            ' vertices. The vertex number nvert and the point number are stored side by side in
            ' pubVertex and triangPoint.
            If (pubPlotPoint(point).activ And pubPlotPoint(point).vis And pubPlotData(attr).cls = pubActiveClass) Then
                ' Three slots stay free after the last vertex, because Triangulate writes the
                ' supertriangle corners at nvert+1 to nvert+3. Example: with pubSizeVertices =
                ' 100, at most 97 vertices are taken, which leaves 98 to 100 for the
                ' supertriangle.
                If nvert < pubSizeVertices - 3 Then
                    nvert = nvert + 1
                    pubVertex(nvert).x = pubPlotPoint(point).x
                    pubVertex(nvert).y = pubPlotPoint(point).y
                    triangPoint(nvert) = point
                    ' z is set to 0 so the vertices are treated as flat; the triangulation uses
                    ' only x and y.
                    pubVertex(nvert).z = 0.0#
                Else
                    If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                        MsgBox("Dimensionierung für Dreieckspunkte zu klein!", MsgBoxStyle.Information, "prepareTriang")

                    Else
                        MsgBox("Dimensioning for Triangle Points not sufficient!", MsgBoxStyle.Information, "prepareTriang")
                    End If

                    ' When the table is full, the vertices gathered so far are kept and returned,
                    ' and the remaining points are left out of the triangulation.
                    Exit For
                End If
            End If
        Next point

        ' The returned count is the nvert that Triangulate expects as its argument.
        prepareTriang = nvert

    End Function

    '******************************************************************************
    '
    ' Create Delauny Triangulation
    '
    ' Übergabeparameter:  Anzahl der Eckpunkte
    '                     Rückgabewert: Anzahl der erzeugten Dreiecke
    Public Function Triangulate(ByVal nvert As Long) As Long
        Dim xmin As Double
        Dim xmax As Double
        Dim ymin As Double
        Dim ymax As Double
        Dim dx As Double
        Dim dy As Double
        Dim dxmid As Double
        Dim dymid As Double
        Dim dmid As Double
        Dim ntrisum As Long
        Dim nc As Long
        Dim dr As Double
        Dim dxc As Double
        Dim dyc As Double
        Dim InCircleOK As mgisInCirc
        ' trvv(1, e) and trvv(2, e) hold the two vertex numbers of edge e in the edge list. Each
        ' removed triangle adds three edges, so three columns are reserved per triangle.
        Dim trvv(2, pubSizeTriangles * 3) As Long
        Dim n As Long
        Dim i As Long
        Dim i1 As Long
        Dim vert As Long
        ' complete(t) belongs to triangle slot t. Like trvv it starts with default values (False
        ' and 0) on each call.
        Dim complete(pubSizeTriangles) As Boolean

        '
        ' Set up the supertriangle
        '
        ' This is a triangle which encompasses all the sample points.
        ' The supertriangle coordinates are added to the end of the
        ' vertex list. The supertriangle is the first triangle in
        ' the triangle list.
        '
        xmin = pubVertex(1).x
        ymin = pubVertex(1).y
        xmax = xmin
        ymax = ymin
        For vert = 2 To nvert
            If (pubVertex(vert).x < xmin) Then xmin = pubVertex(vert).x
            If (pubVertex(vert).x > xmax) Then xmax = pubVertex(vert).x
            If (pubVertex(vert).y < ymin) Then ymin = pubVertex(vert).y
            If (pubVertex(vert).y > ymax) Then ymax = pubVertex(vert).y
        Next vert
        dx = xmax - xmin
        dy = ymax - ymin
        ' dmid is the larger of the two box extents, so the supertriangle scales with the wider
        ' side.
        If (dx > dy) Then
            dmid = dx
        Else
            dmid = dy
        End If                      'wenn dx>dy, dann dmid=dx, sonst dmid=dy
        dxmid = (xmax + xmin) / 2
        dymid = (ymax + ymin) / 2
        ' Supertriangle corners: for a box centred at (0, 0) with dmid = 10 they are (-20, -10),
        ' (0, 20) and (20, -10). This triangle contains the whole box, so every sample point lies
        ' inside it.
        pubVertex(nvert + 1).x = dxmid - 2 * dmid
        pubVertex(nvert + 1).y = dymid - dmid
        pubVertex(nvert + 2).x = dxmid
        pubVertex(nvert + 2).y = dymid + 2 * dmid
        pubVertex(nvert + 3).x = dxmid + 2 * dmid
        pubVertex(nvert + 3).y = dymid - dmid

        'Setup the triangle count and triangle list 
        'to contain the supertriangle
        pubTriangle(1).vv0 = nvert + 1
        pubTriangle(1).vv1 = nvert + 2
        pubTriangle(1).vv2 = nvert + 3
        ' complete moves with its triangle whenever entries are swapped. Only triangles whose flag is
        ' False are tested against new vertices.
        complete(1) = False
        ntrisum = 1

        '
        ' Start the triangulation and include each sample point in turn
        '
        For vert = 1 To nvert
            '
            ' Zero the edge list.
            ' The edge list is the triangle edges whose circumscription
            ' circles enclose the current vertex.
            '
            nc = 0
            ' n walks the live triangles 1..ntrisum. When a triangle is removed, the last one is
            ' copied into slot n and n steps back, so the copied triangle is tested next and none
            ' is skipped. The loop test comes at the end, so triangle 1 is always tested.
            n = 0
            Do
                n = n + 1
                If complete(n) = False Then
                    ' InCircle also returns the circumcentre and radius through dxc, dyc and dr,
                    ' but only its two flags are used here.
                    InCircleOK = InCircle(pubVertex(vert).x, pubVertex(vert).y, pubVertex(pubTriangle(n).vv0).x, pubVertex(pubTriangle(n).vv0).y, pubVertex(pubTriangle(n).vv1).x, pubVertex(pubTriangle(n).vv1).y, pubVertex(pubTriangle(n).vv2).x, pubVertex(pubTriangle(n).vv2).y, dxc, dyc, dr)
                    ' A degenerate triangle (all three corners at the same y) stops the whole
                    ' triangulation, and 0 is returned as the triangle count.
                    If (InCircleOK.OK = False) Then
                        Return 0
                    ElseIf (InCircleOK.value = True) Then
                        '
                        '   Set up the edge list, add triangle to list of triangles
                        '   to be deleted.
                        '
                        trvv(1, nc + 1) = pubTriangle(n).vv0
                        trvv(2, nc + 1) = pubTriangle(n).vv1
                        trvv(1, nc + 2) = pubTriangle(n).vv1
                        trvv(2, nc + 2) = pubTriangle(n).vv2
                        trvv(1, nc + 3) = pubTriangle(n).vv2
                        trvv(2, nc + 3) = pubTriangle(n).vv0
                        nc = nc + 3

                        ' Copy last triangle in list to overwrite triangle to be deleted

                        pubTriangle(n).vv0 = pubTriangle(ntrisum).vv0
                        pubTriangle(n).vv1 = pubTriangle(ntrisum).vv1
                        pubTriangle(n).vv2 = pubTriangle(ntrisum).vv2
                        complete(n) = complete(ntrisum)
                        n = n - 1
                        ' Shrinking ntrisum drops the duplicate that was copied into slot n.
                        ntrisum = ntrisum - 1
                    End If

                End If

            Loop While n < ntrisum
            '
            ' Make the edge list consistent by marking all multiple edges and their
            ' triangles for deletion.
            '
            i = 1
            ' The outer loop stops before the last edge, because that edge has no later edge to
            ' pair with.
            Do Until i >= nc

                ' Zero marks a deleted edge. Vertex numbers start at 1, so 0 never names a real
                ' vertex.
                If ((trvv(1, i) <> 0) And (trvv(2, i) <> 0)) Then
                    i1 = i + 1
                    Do Until i1 > nc
                        If ((trvv(1, i1) <> 0) And (trvv(2, i1) <> 0)) Then
                            ' Only the reversed pair matches; a second copy of an edge in the same
                            ' direction is not removed.
                            If (trvv(1, i) = trvv(2, i1)) Then
                                If (trvv(2, i) = trvv(1, i1)) Then
                                    trvv(1, i) = 0
                                    trvv(2, i) = 0
                                    trvv(1, i1) = 0
                                    trvv(2, i1) = 0
                                End If
                            End If

                        End If

                        i1 = i1 + 1
                    Loop

                End If

                i = i + 1
            Loop

            '
            ' Add the new triangles for the current vertex to the list of triangles
            '
            For i = 1 To nc
                If ((trvv(1, i) <> 0) And (trvv(2, i) <> 0)) Then
                    ' The triangle table is bounded by pubSizeTriangles; when it is full the
                    ' function returns 0, the same value it returns for a degenerate triangle.
                    If (ntrisum < pubSizeTriangles) Then
                        ntrisum = ntrisum + 1
                        pubTriangle(ntrisum).vv0 = trvv(1, i)
                        pubTriangle(ntrisum).vv1 = trvv(2, i)
                        pubTriangle(ntrisum).vv2 = vert
                        complete(ntrisum) = False
                    Else
                        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                            MsgBox("Dimensionierung für Dreiecke zu klein!", MsgBoxStyle.Exclamation, "Triangulate")

                        Else
                            MsgBox("Dimensioning for Triangles not sufficient!", MsgBoxStyle.Exclamation, "Triangulate")
                        End If

                        Return 0
                    End If
                End If
            Next i

        Next vert

        '
        ' Remove triangles with supertriangle vertices
        ' These are triangles which have a vertex number greater than nvert
        '
        vert = 0
        ' The loop test comes at the end, so triangle 1 is always checked, even when ntrisum is 1.
        Do
            vert = vert + 1
            If ((pubTriangle(vert).vv0 > nvert) Or (pubTriangle(vert).vv1 > nvert) Or (pubTriangle(vert).vv2 > nvert)) Then
                pubTriangle(vert).vv0 = pubTriangle(ntrisum).vv0
                pubTriangle(vert).vv1 = pubTriangle(ntrisum).vv1
                pubTriangle(vert).vv2 = pubTriangle(ntrisum).vv2
                vert = vert - 1
                ntrisum = ntrisum - 1
            End If
        Loop Until vert >= ntrisum

        ' The remaining triangles occupy pubTriangle(1..ntrisum), and ntrisum is returned as their
        ' count.
        Return ntrisum

    End Function

    ''' <summary>
    ''' The circumcentre is found where the perpendicular bisectors of edges 1-2 and 2-3 cross; m1
    ''' and m2 are their slopes and (mx, my) the edge midpoints. The inside test compares squared
    ''' distances, so the decision needs no square root. The radius r is returned only as a
    ''' by-product.
    ''' </summary>
    Private Function InCircle(ByVal xp As Double, ByVal yp As Double, ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double, ByVal x3 As Double, ByVal y3 As Double, ByRef xc As Double, ByRef yc As Double, ByRef r As Double) As mgisInCirc
        ' ----------------------------------------------------------------------
        '   Subroutine for Delauny triangularization. Returns
        '   value=TRUE if the sample point xp,yp lies inside the circle defined by the points
        '   x1,y1, x2,y2, x3,y3 : xc, yc, r return parameters are center and radius;
        '   OK=TRUE means correct running of function
        ' ----------------------------------------------------------------------
        Dim ret As mgisInCirc
        Dim m1 As Double
        Dim m2 As Double
        Dim mx1 As Double
        Dim mx2 As Double
        Dim my1 As Double
        Dim my2 As Double
        Dim dx As Double
        Dim dy As Double
        Dim distc As Double
        Dim drsq As Double
        Dim eps As Double

        ' eps is the tolerance for treating two y values as equal, that is, for treating an edge
        ' as horizontal.
        eps = 0.000001

        ret.value = False
        ret.OK = False
        ' Checks for special cases
        If (Math.Abs(y1 - y2) < eps And Math.Abs(y2 - y3) < eps) Then
            ret.OK = False
            MsgBox("Error: Points are coincident!", MsgBoxStyle.Exclamation, "InCircle")
            Return ret
        ElseIf (Math.Abs(y2 - y1) < eps) Then
            m2 = -(x3 - x2) / (y3 - y2)
            mx2 = (x2 + x3) / 2.0
            my2 = (y2 + y3) / 2.0
            xc = (x2 + x1) / 2.0
            yc = (m2 * (xc - mx2) + my2)
        ElseIf (Math.Abs(y3 - y2) < eps) Then
            m1 = -(x2 - x1) / (y2 - y1)
            mx1 = (x1 + x2) / 2.0
            my1 = (y1 + y2) / 2.0
            xc = (x3 + x2) / 2.0
            yc = (m1 * (xc - mx1) + my1)
        Else
            ' General case. Example: points (0,0), (2,2), (4,0) give m1 = -1 and m2 = 1 with
            ' midpoints (1,1) and (3,1). Then xc = (-1 - 3 + 1 - 1) / (-2) = 2 and yc = -1 * (2 -
            ' 1) + 1 = 0, and the radius to (2,2) is 2.
            m1 = -(x2 - x1) / (y2 - y1)
            m2 = -(x3 - x2) / (y3 - y2)
            mx1 = (x1 + x2) / 2.0
            mx2 = (x2 + x3) / 2.0
            my1 = (y1 + y2) / 2.0
            my2 = (y2 + y3) / 2.0
            xc = (m1 * mx1 - m2 * mx2 + my2 - my1) / (m1 - m2)
            yc = (m1 * (xc - mx1) + my1)
        End If
        ' Quadrat des Radius vom Mittelpunkt des Umkreises zu Pkt 2
        dx = x2 - xc
        dy = y2 - yc
        drsq = dx * dx + dy * dy
        r = Math.Sqrt(drsq)

        ' Quadrat der Distanz des Testpunktes vom Mittelpunkt des Umkreises
        dx = xp - xc
        dy = yp - yc
        distc = dx * dx + dy * dy
        ret.OK = True

        ' A point exactly on the circle counts as inside (<=), so four points on one circle also
        ' cause the triangle to be removed.
        If (distc <= drsq) Then
            ret.value = True
        Else
            ret.value = False
        End If

        Return ret

    End Function

    ''' <summary>
    ''' R is the 2-D cross product of (p - p1) with (p2 - p1), and its sign decides the side.
    ''' Example: line (0,0)→(1,0) and point (0,1) give R = 1 * 1 - 0 * 0 = 1 &gt; 0, so the result
    ''' is -1, left of the line.
    ''' </summary>
    Private Function WhichSide(ByVal xp As Double, ByVal yp As Double, ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double) As Integer
        'Return -1 if the point xp,yp is to the left of the line x1,y1 to x2,y2
        'Return 0 if the point xp,yp is on the line
        'Return 1 if the point xp,yp is to the right of the line
        'Params
        'xp - x coord of point to test
        'yp - y coord of point to test
        'x1 - x coord of first point defining line
        'y1 - y coord of first point defining line
        'x2 - x coord of second point defining line
        'y2 - y coord of second point defining line
        '
        '   Formula is (see comp.graphics algorithms FAQ) : 
        '   (y - y1) * (x2 - x1) - (y2 - y1) * (x - x1)
        '   if > 0 then it's to one side, if < 0 its to the other side. Which is
        '   left and which is right depends on pont order.
        '
        Dim R As Double
        '  
        R = (yp - y1) * (x2 - x1) - (y2 - y1) * (xp - x1)

        ' R is compared exactly with 0, with no tolerance, so only exactly collinear points return
        ' 0.
        If (R > 0) Then
            Return -1
        ElseIf (R = 0) Then
            Return 0
        Else
            Return 1
        End If

    End Function

    ''' <summary>
    ''' Vertex numbers stored in pubTriangle are turned back into point numbers of pubPlotPoint.
    ''' Each triangle offers its three edges, and only edges for which testLine returns 0 are saved.
    ''' </summary>
    Public Function Triang2Lines(ByVal arg As Integer) As Long
        '
        ' Zerlegen der Delauny-Dreiecke in Liniensegmente
        ' ( (x0,y0) , (x1, y1) ) ,( (x1, y1) (x2, y2) ), ( (x2, y2) (x0, y0) )
        ' Bereits vorhandene Linien werden nicht erneut erzeugt.
        '
        ' OUT: gibt die Anzahl der erzeugten Kanten zurück
        '
        Dim triangle As Long
        Dim line, point1, point2 As Long

        ' line counts the saved edges; it numbers their names L_Triang_1, L_Triang_2 and so on,
        ' and is returned.
        line = 0
        ' Triangles are read from pubTriangle(1..pubCountTriangles), in the layout Triangulate
        ' leaves them.
        For triangle = 1 To pubCountTriangles
            For v = 1 To 3
                If v = 1 Then
                    ' triangPoint turns each vertex number back into a point number, so the
                    ' mapping from the last prepareTriang call must still be current.
                    point1 = triangPoint(pubTriangle(triangle).vv0)
                    point2 = triangPoint(pubTriangle(triangle).vv1)
                ElseIf v = 2 Then
                    point1 = triangPoint(pubTriangle(triangle).vv1)
                    point2 = triangPoint(pubTriangle(triangle).vv2)
                ElseIf v = 3 Then
                    point1 = triangPoint(pubTriangle(triangle).vv2)
                    point2 = triangPoint(pubTriangle(triangle).vv0)
                End If
                If testLine(pubPlotPoint(point1).x, pubPlotPoint(point1).y, pubPlotPoint(point2).x, pubPlotPoint(point2).y) = 0 Then
                    line = line + 1
                    ' Each new line runs from point1 to point2 with their coordinates, and takes
                    ' the active colour, line type and layer.
                    saveLine("L_Triang_" & CStr(line), point1, point2, pubPlotPoint(point1).x, pubPlotPoint(point1).y, pubPlotPoint(point2).x, pubPlotPoint(point2).y, pubActiveColor, pubActiveLinTyp, pubActiveLayer, True, 0, 0)
                End If
            Next v
        Next triangle
        Return line
    End Function

    ''' <summary>
    ''' Sets the speed table and the distance factor, then runs the four preparation steps in the
    ''' order each one needs. getTopoLocations fills Orte, calTopoXproj scales Orte.x, getTopoLinks
    ''' fills Verbindungen.C and B, and calTopoWeight reads all of them to fill W. The step results
    ''' are overwritten in turn, and the function returns True in every case.
    ''' </summary>
    Public Function prepareRouting(ByVal categoryIndex As Long) As Boolean
        ' Vorbereitungen zum Routing innerhalb Topologien
        ' In dieser Version nur temporär vereinbart: Höchstgeschwindigkeiten in km/h
        Startbedingung.K = New Double(pubCONNBclasses) {}
        Startbedingung.K(1) = enumCONNCFG.v1
        Startbedingung.K(2) = enumCONNCFG.v2
        Startbedingung.K(3) = enumCONNCFG.v3
        Startbedingung.K(4) = enumCONNCFG.v4
        Startbedingung.L = enumCONNCFG.cf 'Korrekturfaktor für Wegstrecke


        Dim ok As Boolean = getTopoLocations(0)
        ok = calTopoXproj(0)
        ok = getTopoLinks(categoryIndex)
        ok = calTopoWeight(categoryIndex)
        Return (True)
    End Function

    ''' <summary>
    ''' Fills Orte with the name and coordinates of the selected points, at the index equal to the
    ''' point number.
    ''' </summary>
    Public Function getTopoLocations(ByVal arg As Integer) As Boolean
        '   Liest die relevanten Ortsinformationen in die Structure Orte ein
        Dim o, num As Long
        Dim point As Long

        ' With pubActiveTopo = 1 only active, visible points are kept, otherwise all active
        ' points. Orte entry o is point o, as the routing and buffers index it by point number;
        ' a point that is left out keeps an empty entry.
        num = pubCountPoint

        ' ReDim clears all earlier entries, so a point left out below keeps an empty name and zero
        ' coordinates.
        ReDim Orte.name(num)
        ReDim Orte.x(num)
        ReDim Orte.y(num)
        ReDim Orte.xo(num)

        o = 0
        For point = 1 To pubCountPoint
            If pubActiveTopo = enumTOPO.TOPORouting Then
                If pubPlotPoint(point).activ And pubPlotPoint(point).vis Then
                    o = point
                    ' The name joins the point name with its ID, for example "A_ID17" for a point
                    ' named "A" with ID 17. The HTML report prints this text.
                    Orte.name(o) = pubPlotPoint(point).name & "_ID" & CStr(pubPlotPoint(point).ID)
                    Orte.x(o) = pubPlotPoint(point).x
                    Orte.y(o) = pubPlotPoint(point).y
                End If
            Else
                If pubPlotPoint(point).activ Then
                    o = point
                    Orte.name(o) = pubPlotPoint(point).name & "_ID" & CStr(pubPlotPoint(point).ID)
                    Orte.x(o) = pubPlotPoint(point).x
                    Orte.y(o) = pubPlotPoint(point).y
                End If
            End If
        Next point

        ' Orte.num becomes the number of the last point kept, not the number of points kept. Loops
        ' over 1..Orte.num therefore also visit skipped points with empty entries. Example: with
        ' points 1..10 and only 2, 5 and 8 kept, Orte.num = 8.
        Orte.num = o
        Return (True)
    End Function

    ''' <summary>
    ''' For geographic coordinates each x is multiplied by the cosine of its y, read in degrees.
    ''' Example: x = 10 at y = 60 becomes 10 * 0.5 = 5. The unscaled x is kept in Orte.xo for the
    ''' HTML report. A second call without getTopoLocations in between would scale x again and
    ''' overwrite xo with scaled values.
    ''' </summary>
    Public Function calTopoXproj(ByVal arg As Integer) As Boolean
        '   Korrektur der x-Werte auf den Breitengrad

        Dim o As Long
        Dim kor As Double

        For o = 1 To Orte.num
            Orte.xo(o) = Orte.x(o)
            If pubCRSMainTyp = enumCRStyp.CRStGeographic Then
                ' y is converted from degrees to radians before the cosine is taken.
                kor = Math.Cos(Orte.y(o) * Math.PI / 180)
            Else
                kor = 1.0#
            End If
            Orte.x(o) = kor * Orte.x(o)
        Next o
        Return (True)
    End Function


    ''' <summary>
    ''' Builds the adjacency table Verbindungen from the point-point lists of pubTopoPoint, so
    ''' createTopo must have run on the current data.
    ''' </summary>
    Public Function getTopoLinks(ByVal categoryIndex As Long) As Boolean
        'Bestimmt die Art der Verbindungen

        Dim point As Long
        Dim v, i As Integer
        Dim typ As Integer
        Dim num As Long

        num = Orte.num
        ' Row i, like Orte entry i, is point i, and stays empty for a point that is left out. Each
        ' row has column 1 for the point number, column 2 for the neighbour count and columns
        ' 3.. for the neighbours. C holds neighbour point numbers, and B holds the road class of
        ' each link in the same column.
        ReDim Verbindungen.B(num, pubSizeIDref2 + 2)
        ReDim Verbindungen.C(num, pubSizeIDref2 + 2)
        ' col is the last column index, pubSizeIDref2 + 2. calTopoDIJKSTRA and saveTopoHTML scan
        ' columns 3..col for neighbours.
        Verbindungen.col = CInt(pubSizeIDref2 + 2)
        Verbindungen.num = num

        i = 0
        For point = 1 To pubCountPoint
            ' Only active, visible points get a row; other rows keep zeros, so their neighbour
            ' count C(i, 2) is 0.
            If pubPlotPoint(point).activ And pubPlotPoint(point).vis Then
                i = point
                Verbindungen.B(i, 1) = CInt(point)
                Verbindungen.B(i, 2) = CInt(pubTopoPoint(point).pIDs(0))
                Verbindungen.C(i, 1) = point
                Verbindungen.C(i, 2) = pubTopoPoint(point).pIDs(0)
                ' All pubSizeIDref2 neighbour slots are copied, not only the first pIDs(0).
                ' calTopoWeight uses only the first C(i, 2) of them.
                For v = 1 To pubSizeIDref2
                    Verbindungen.C(i, 2 + v) = pubTopoPoint(point).pIDs(v)

                    ' Without a category, every link gets road class 1.
                    If categoryIndex = 0 Then
                        Verbindungen.B(i, 2 + v) = 1
                    Else
                        Dim elem1, elem2, erg As Long
                        Dim attrNum As Long
                        elem1 = point
                        elem2 = pubTopoPoint(point).pIDs(v)
                        ' Bestimmen der Verbindungs-Art (Straßenklasse, Defaultwert ist 1)
                        erg = testLine(pubPlotPoint(elem1).x, pubPlotPoint(elem1).y, _
                                    pubPlotPoint(elem2).x, pubPlotPoint(elem2).y)
                        attrNum = pubPlotLine(erg).attr
                        typ = CInt(Val(pubPlotData(attrNum).attr(categoryIndex)))

                        ' Classes outside 1..pubCONNBclasses fall back to 1, which keeps the
                        ' lookup Startbedingung.K(typ) in range. Example: "7" with 4 classes
                        ' becomes 1.
                        If typ < 1 Or typ > pubCONNBclasses Then
                            typ = 1
                        End If
                        Verbindungen.B(i, 2 + v) = typ
                    End If

                Next v

            End If
        Next point
        '
        Return (True)
    End Function

    ''' <summary>
    ''' The weight of each link is its planar length in the scaled Orte coordinates divided by kor,
    ''' and with a category also by the class speed K(typ). The result is a distance or a travel
    ''' time, and calTopoDIJKSTRA minimises it.
    ''' </summary>
    Public Function calTopoWeight(ByVal categoryIndex As Long) As Boolean
        '   Berechnung der Gewichte (Wegstrecke bzw. Fahrzeit) der Verbindungen

        Dim i, v, num As Long
        Dim typ As Long
        Dim kor As Double
        Dim num1 As Long
        Dim point1 As Long


        num = Orte.num
        ' W has the same shape as C and B, so W(i, 2 + v) is the weight of the link to C(i, 2 +
        ' v).
        ReDim Verbindungen.W(num, pubSizeIDref2 + 2)
        ' kor is a fixed divisor that depends only on whether the coordinates are geographic or
        ' projected.
        If pubCRSMainTyp = enumCRStyp.CRStGeographic Then
            kor = 0.008993255058705971
        Else
            kor = 1000.0#
        End If

        For i = 1 To Verbindungen.num
            Verbindungen.W(i, 1) = Verbindungen.C(i, 1)
            Verbindungen.W(i, 2) = Verbindungen.C(i, 2)
            ' num1 is the neighbour count of row i, so only the used link columns get weights; a
            ' skipped point with count 0 gets none.
            num1 = Verbindungen.C(i, 2)
            For v = 1 To num1
                typ = Verbindungen.B(i, 2 + v)
                point1 = Verbindungen.C(i, 2 + v)

                If categoryIndex = 0 Then
                    ' Example, projected data without a category: points 3000 apart in x and 4000
                    ' in y give a length of 5000 and W = 5000 / 1000 = 5.
                    Verbindungen.W(i, 2 + v) = Math.Sqrt((Orte.x(i) - Orte.x(point1)) ^ 2 + (Orte.y(i) - Orte.y(point1)) ^ 2) / kor
                Else
                    ' With a category the same length is also divided by the class speed: 5000 /
                    ' (50 * 1000) = 0.1 for a class whose speed is 50.
                    Verbindungen.W(i, 2 + v) = Math.Sqrt((Orte.x(i) - Orte.x(point1)) ^ 2 + (Orte.y(i) - Orte.y(point1)) ^ 2) / (Startbedingung.K(typ) * kor) 'km/h
                End If

            Next v
        Next i
        '
        Return (True)
    End Function

    Public Function calTopoDIJKSTRA(ByVal var As Integer) As Boolean
        '
        '   Dijkstra Shortest Path - Algorithmus für Routing innerhalb einer Topologie
        '   Eingabewerte: Orte x,y sowie Startbedingung und Adjazenzmatrix Verbindungen
        '   Ausgabewerte: Oi(i), Om(i), S(i)
        '   Hilfsfeldwerte: F(i), N(i), T(i)
        '   var = 0: Route von Startbedingung.indexA nach Startbedingung.indexE
        '   sonst:   Kosten aller Orte ab Startbedingung.indexA
        '

        Dim i, k As Integer
        Dim u As Long

        ' S holds the best cost so far, T is 1 while a node is open and 0 once settled, N is the
        ' step at which a node was settled, and F is the step that last improved its cost. All are
        ' indexed by point number up to Orte.num.
        ReDim Dijkstra.Oi(Orte.num)
        ReDim Dijkstra.Om(Orte.num)
        ReDim Dijkstra.S(Orte.num)
        ReDim Dijkstra.F(Orte.num)
        ReDim Dijkstra.N(Orte.num)
        ReDim Dijkstra.T(Orte.num)

        Dim c As Integer
        Dim t, j, e As Long
        Dim n As Long
        Dim stepNo As Long
        Dim B(pubSizeIDref2 + 2) As Double
        Dim vpi(Orte.num) As Double
        Dim indexmatrix(Orte.num) As Long
        Dim costfinal As Double
        Dim qs(Orte.num) As Long
        Dim indexmatrix1(Orte.num) As Long
        Dim found As Long
        Dim vt(Orte.num) As Double
        Dim qstrich(Orte.num) As Long
        Dim vi(Orte.num) As Double
        Dim vil(Orte.num) As Double
        Dim vtk(Orte.num) As Double
        Dim vx(Orte.num) As Double
        Dim nrx As Long
        Dim v1 As Long
        Dim newCost As Double

        For u = 1 To Orte.num
            ' Every node starts open with a cost of 1e10, which stands for "not reached yet".
            ' Skipped points are also open nodes with that cost.
            Dijkstra.S(u) = 10000000000.0
            Dijkstra.F(u) = 0
            Dijkstra.N(u) = 0
            Dijkstra.T(u) = 1
        Next u

        ' The start node gets cost 0, so it is chosen and settled in step 1.
        Dijkstra.S(Startbedingung.indexA) = 0

        ' One node is settled per step, so Orte.num steps settle every node unless reaching the
        ' target ends the loop early.
        For stepNo = 1 To Orte.num
            'Wähle den unerledigten Knoten mit minimalen Kosten
            indexmatrix = findValueInVector(Dijkstra.T, Orte.num, 1.0) 'unerledigte Knoten
            ' vpi holds the costs of the open nodes only, so the minimum ignores nodes that are
            ' already settled.
            vpi = partOfVector(Dijkstra.S, indexmatrix, indexmatrix(0))
            costfinal = minOfVector(vpi, CInt(vpi(0)))

            ' qs lists every node whose cost equals the minimum, open or settled, and vt keeps the
            ' open node numbers for the tie check below.
            qs = findValueInVector(Dijkstra.S, Orte.num, costfinal)
            For v1 = 1 To indexmatrix(0)
                vt(v1) = indexmatrix(v1)
            Next v1

            ' When several nodes share the minimum cost, the first one that is still open is moved
            ' to qs(1). Example: settled start 1 and open node 4 both at cost 0 give qs = {1, 4},
            ' and node 4 is chosen.
            If qs(0) > 1 Then
                For v1 = 1 To qs(0)
                    found = findValueInVector(vt, indexmatrix(0), qs(v1))(0)
                    If found <> 0 Then
                        qs(1) = qs(v1)
                        Exit For
                    End If
                Next v1
            End If

            ' N stores the step number at which this node is settled; the route walk-back turns F
            ' step numbers into nodes through it.
            Dijkstra.N(qs(1)) = stepNo
            ' C(i, 1) holds the point's own number, so this compares the chosen node with the
            ' target. For a route the search ends as soon as the target is chosen, and nodes
            ' settled later stay unknown.
            If var = 0 And Verbindungen.C(qs(1), 1) = Startbedingung.indexE Then
                Exit For
            End If
            'Nachbarn des gewählten Knotens
            t = Verbindungen.C(qs(1), 2)
            k = 0
            For e = 3 To (3 + t - 1)
                k = k + 1
                vil(e - 2) = Verbindungen.C(qs(1), e)
            Next e
            vil(0) = k
            '
            indexmatrix = findValueInVector(Dijkstra.T, Orte.num, 1.0) 'unerledigte Knoten
            For i = 1 To indexmatrix(0)
                vi(i) = Verbindungen.C(indexmatrix(i), 1)
            Next i
            vi(0) = indexmatrix(0)
            nrx = 0
            vtk(0) = 0
            qstrich(0) = 0

            'Ermittle die unerledigten Nachbarn
            For i = 1 To CInt(vil(0))
                found = findValueInVector(vi, CInt(vi(0)), vil(i))(0)
                If found <> 0 Then
                    nrx = nrx + 1 'Anzahl der gefundenen Eckpunkte
                    vtk(nrx) = vil(i)
                    vtk(0) = nrx

                    For j = 1 To Orte.num
                        vx(j) = Verbindungen.C(j, 1)
                    Next j
                    vx(0) = Orte.num

                    indexmatrix1 = findValueInVector(vx, CInt(vx(0)), vil(i))
                    qstrich(nrx) = indexmatrix1(1)
                    qstrich(0) = nrx
                End If
            Next i

            ' Update der F(i) und S(i) der unerledigten Nachbarn
            For n = 1 To CInt(vtk(0))
                For j = 3 To Verbindungen.col
                    B(j - 2) = Verbindungen.C(qs(1), j)
                Next j
                ' B(0) is col - 2, the number of neighbour columns 3..col, all of which are
                ' searched.
                B(0) = Verbindungen.col - 3 + 1

                indexmatrix1 = findValueInVector(B, CInt(B(0)), CInt(vtk(n)))

                ' indexmatrix1(1) is the neighbour's position in that list, so its weight sits in
                ' column 2 + position.
                newCost = Dijkstra.S(qs(1)) + Verbindungen.W(qs(1), 2 + indexmatrix1(1))
                'wenn S[Ku] + W[Ku i] < S[i], dann S[i] = S[Ku] + W[Ku i] und F[i] = Ku
                If newCost < Dijkstra.S(qstrich(n)) Then
                    Dijkstra.S(qstrich(n)) = newCost
                    ' The step number stepNo is stored instead of the node index. The walk-back turns
                    ' it into a node again by looking up N.
                    Dijkstra.F(qstrich(n)) = stepNo
                End If
            Next n

            ' The node is closed only after its neighbours are updated, so it is never chosen
            ' again.
            Dijkstra.T(qs(1)) = 0
        Next stepNo

        '
        ' Ausgabe der Route
        '
        If var = 0 Then
            c = 1
            k = CInt(Startbedingung.indexE)
            Dijkstra.Oi(1) = Startbedingung.indexE
            Dijkstra.Om(1) = Verbindungen.C(Dijkstra.Oi(1), 1)
            costfinal = Dijkstra.S(Startbedingung.indexE)
            ' The walk runs from the target back to the start, and c < Orte.num limits it to
            ' Orte.num entries. Example: route 1→4→7 gives F(7) = 2, the step at which node 4 was
            ' settled; N(4) = 2 leads back to node 4, then F(4) = 1 and N(1) = 1 lead to node 1,
            ' so Oi = {7, 4, 1}.
            Do While Dijkstra.Oi(c) <> Startbedingung.indexA And c < Orte.num
                c = c + 1
                i = CInt(Dijkstra.F(k))
                ' The node whose settle step N equals F(k) is the predecessor of k on the best
                ' path.
                indexmatrix1 = findValueInVector(Dijkstra.N, Orte.num, i)
                Dijkstra.Oi(c) = indexmatrix1(1) 'indexnummer
                Dijkstra.Om(c) = Verbindungen.C(Dijkstra.Oi(c), 1) 'indexnummer
                k = CInt(indexmatrix1(1))
            Loop

            ' Oi and Om are stored target first, start last, and slot 0 holds their length;
            ' saveTopoHTML and showTopoGraph rely on this layout.
            Dijkstra.Oi(0) = c
            Dijkstra.Om(0) = c
        Else
            ' For spreading, S(0) holds the node count, so callers loop over S(1..S(0)) to compare
            ' each cost with the limit.
            Dijkstra.S(0) = Orte.num
        End If

        ' pubTopoDone lets showTopoGraph draw the result.
        pubTopoDone = True


        Return (True)
    End Function

    ''' <summary>
    ''' Fills Orte and scales its x values for the buffer distance tests. Returns False in every
    ''' case.
    ''' </summary>
    Public Function preparePointBuffer(ByVal arg As Integer) As Boolean
        Dim ok As Boolean = getTopoLocations(0)
        ok = calTopoXproj(0)
        Return False
    End Function

    ''' <summary>
    ''' Flags the points within PufferInput.dist of point PufferInput.index, measured as planar
    ''' distance in the scaled Orte coordinates. Line and area flags are then derived from those
    ''' point flags. With AND or OR, every flag is combined with the flag left by the previous call.
    ''' </summary>
    Public Function calPointBuffer(ByVal PufferInput As mgisTOPObuffer, ByVal relationInput As Integer, ByVal verkOp As Integer, ByVal verbose As Boolean) As Boolean
        'Topologie-Analyse: Generierung eines Buffers (Umgebung) um einen Punkt
        ' Ausgabe in der Structure Puffer:
        '   Flags für Punkte, Linien und Flächen sowie deren Anzahl
        '   relation 1: mindestens ein Punkt im Puffer, relation 2: alle Punkte im Puffer
        '   verkOp: -2/-1 neuer Puffer, 1 Verknüpfung UND, 2 Verknüpfung ODER
        '
        If verkOp = enumQUERYCOMBINE.COMBsingle Or verkOp = enumQUERYCOMBINE.COMB1st Then
            If pubActiveTopo = enumTOPO.TOPORouting Then
                ReDim Puffer.pIDs(getActivePoints(0))
            Else
                ReDim Puffer.pIDs(pubCountPoint)
            End If
            ReDim Puffer.lIDs(pubCountLine)
            ReDim Puffer.aIDs(pubCountArea)
        End If

        ' The relation text is kept for the report: in Puffer1 for a single or first buffer, in
        ' Puffer2 for a combined second one.
        Puffer.relation = pubTopoRelation(relationInput)

        If verkOp = enumQUERYCOMBINE.COMBsingle Or verkOp = enumQUERYCOMBINE.COMB1st Then
            Puffer1.relation = pubTopoRelation(relationInput)
        Else
            Puffer2.relation = pubTopoRelation(relationInput)
        End If

        Dim pointN As Long
        pointN = PufferInput.index
        Dim num As Long
        Dim dist1 As Double
        Dim rc As Boolean
        Dim cnt As Long
        Dim point, line, area, lastHit, ai As Long

        'Punkte
        num = 0
        ' The first point pass covers every active point, visible or not, and its flags drive the
        ' line and area passes below.
        For point = 1 To pubCountPoint
            If pubPlotPoint(point).activ Then
                ' Orte must have been filled and scaled by preparePointBuffer, and dist is
                ' compared in those units. Example: centre (0, 0), point (3, 4) and dist 5 give a
                ' distance of 5 <= 5, so the point is inside.
                dist1 = Math.Sqrt((Orte.x(point) - Orte.x(pointN)) ^ 2 + (Orte.y(point) - Orte.y(pointN)) ^ 2)

                If (verkOp = enumQUERYCOMBINE.COMBsingle Or verkOp = enumQUERYCOMBINE.COMB1st) Then
                    If dist1 <= PufferInput.dist Then
                        num = num + 1
                        Puffer.pIDs(point) = True
                    Else
                        Puffer.pIDs(point) = False
                    End If
                ElseIf (verkOp = enumQUERYCOMBINE.COMBand) Then
                    If (Puffer.pIDs(point) And (dist1 <= PufferInput.dist)) Then
                        num = num + 1
                        Puffer.pIDs(point) = True
                    Else
                        Puffer.pIDs(point) = False
                    End If
                ElseIf (verkOp = enumQUERYCOMBINE.COMBor) Then
                    If (Puffer.pIDs(point) Or (dist1 <= PufferInput.dist)) Then
                        num = num + 1
                        Puffer.pIDs(point) = True
                    Else
                        Puffer.pIDs(point) = False
                    End If
                ElseIf (verkOp = enumQUERYCOMBINE.COMBoff) Then
                End If
            Else
                Puffer.pIDs(point) = False
            End If
        Next point

        Puffer.pcount = num 'Anzahl der verbleibenden Punkte

        'Linien
        num = 0
        ' Relation meet flags a line when at least one of its ends is flagged; contain needs both
        ' ends flagged (cnt = 2).
        For line = 1 To pubCountLine
            cnt = 0
            If pubPlotLine(line).activ And pubPlotLine(line).vis Then
                ' lastHit keeps the number of the last line that passed. Because line numbers only
                ' grow, lastHit = line is true only when this line passed.
                If relationInput = enumPUFFREL.RELmeet Then
                    If (Puffer.pIDs(pubPlotLine(line).aID) Or Puffer.pIDs(pubPlotLine(line).eID)) Then
                        lastHit = line
                    End If
                ElseIf relationInput = enumPUFFREL.RELcontain Then
                    If (Puffer.pIDs(pubPlotLine(line).aID)) Then
                        cnt = cnt + 1
                    End If
                    If (Puffer.pIDs(pubPlotLine(line).eID)) Then
                        cnt = cnt + 1
                    End If
                End If

                ' For a new buffer, a line that fails keeps its current flag, which is False
                ' because the arrays were just cleared.
                If (verkOp = enumQUERYCOMBINE.COMBsingle Or verkOp = enumQUERYCOMBINE.COMB1st) Then
                    If (relationInput = enumPUFFREL.RELmeet And lastHit = line) Then
                        num = num + 1
                        Puffer.lIDs(line) = True
                    ElseIf (relationInput = enumPUFFREL.RELcontain And cnt = 2) Then
                        num = num + 1
                        Puffer.lIDs(line) = True
                    End If
                ElseIf (verkOp = enumQUERYCOMBINE.COMBand) Then
                    If (Puffer.lIDs(line) And (relationInput = enumPUFFREL.RELmeet And lastHit = line)) Then
                        num = num + 1
                        Puffer.lIDs(line) = True
                    ElseIf (Puffer.lIDs(line) And (relationInput = enumPUFFREL.RELcontain And cnt = 2)) Then
                        num = num + 1
                        Puffer.lIDs(line) = True
                    Else
                        Puffer.lIDs(line) = False
                    End If
                ElseIf (verkOp = enumQUERYCOMBINE.COMBor) Then
                    ' And binds tighter than Or in VB, so this reads Puffer.lIDs(line) Or
                    ' (relation is meet And lastHit = line).
                    If (Puffer.lIDs(line) Or _
                        relationInput = enumPUFFREL.RELmeet And lastHit = line) Then
                        num = num + 1
                        Puffer.lIDs(line) = True
                    ElseIf (Puffer.lIDs(line) Or _
                        relationInput = enumPUFFREL.RELcontain And cnt = 2) Then
                        num = num + 1
                        Puffer.lIDs(line) = True
                    Else
                        Puffer.lIDs(line) = False
                    End If
                ElseIf (verkOp = enumQUERYCOMBINE.COMBoff) Then
                End If
            Else
                Puffer.lIDs(line) = False
            End If

        Next line

        Puffer.lcount = num

        'Flächen
        num = 0
        ' Relation meet flags an area when any corner is flagged, and stops at the first one;
        ' contain needs every corner flagged, so cnt must equal pIDS(0). Example: a four-corner
        ' area with three corners inside meets but does not contain.
        For area = 1 To pubCountArea
            rc = False
            cnt = 0
            If (pubPlotArea(area).activ And
                pubPlotArea(area).vis) Then
                For ai = 1 To pubPlotArea(area).pIDS(0)
                    If (relationInput = enumPUFFREL.RELmeet) Then
                        If (Puffer.pIDs(pubPlotArea(area).pIDS(ai))) Then
                            lastHit = area
                            Exit For
                        End If
                    ElseIf (relationInput = enumPUFFREL.RELcontain) Then
                        If (Puffer.pIDs(pubPlotArea(area).pIDS(ai))) Then
                            cnt = cnt + 1
                        End If
                    End If
                Next ai

                If (verkOp = enumQUERYCOMBINE.COMBsingle Or verkOp = enumQUERYCOMBINE.COMB1st) Then
                    If (relationInput = enumPUFFREL.RELmeet And lastHit = area) Then
                        num = num + 1
                        Puffer.aIDs(area) = True
                    ElseIf relationInput = enumPUFFREL.RELcontain And cnt = pubPlotArea(area).pIDS(0) Then
                        num = num + 1
                        Puffer.aIDs(area) = True
                    End If
                ElseIf verkOp = enumQUERYCOMBINE.COMBand Then
                    If Puffer.aIDs(area) And (relationInput = enumPUFFREL.RELmeet And lastHit = area) Then
                        num = num + 1
                        Puffer.aIDs(area) = True
                    ElseIf Puffer.aIDs(area) And (relationInput = enumPUFFREL.RELcontain And cnt = pubPlotArea(area).pIDS(0)) Then
                        num = num + 1
                        Puffer.aIDs(area) = True
                    Else
                        Puffer.aIDs(area) = False
                    End If
                ElseIf verkOp = enumQUERYCOMBINE.COMBor Then
                    If Puffer.aIDs(area) Or (relationInput = enumPUFFREL.RELmeet And lastHit = area) Then
                        num = num + 1
                        Puffer.aIDs(area) = True
                    ElseIf Puffer.aIDs(area) Or (relationInput = enumPUFFREL.RELcontain And cnt = pubPlotArea(area).pIDS(0)) Then
                        num = num + 1
                        Puffer.aIDs(area) = True
                    Else
                        Puffer.aIDs(area) = False
                    End If
                ElseIf verkOp = enumQUERYCOMBINE.COMBoff Then
                End If
            Else
                Puffer.aIDs(area) = False
            End If
        Next area  'Schleife der Areas

        Puffer.acount = num

        'Punkte (nur aktive und sichtbare)
        num = 0
        For point = 1 To pubCountPoint
            If (pubPlotPoint(point).activ And pubPlotPoint(point).vis) Then
                dist1 = Math.Sqrt((Orte.x(point) - Orte.x(pointN)) ^ 2 + (Orte.y(point) - Orte.y(pointN)) ^ 2)

                If (verkOp = enumQUERYCOMBINE.COMBsingle Or verkOp = enumQUERYCOMBINE.COMB1st) Then
                    If dist1 <= PufferInput.dist Then
                        num = num + 1
                        Puffer.pIDs(point) = True
                    Else
                        Puffer.pIDs(point) = False
                    End If
                ElseIf (verkOp = enumQUERYCOMBINE.COMBand) Then
                    If (Puffer.pIDs(point) And (dist1 <= PufferInput.dist)) Then
                        num = num + 1
                        Puffer.pIDs(point) = True
                    Else
                        Puffer.pIDs(point) = False
                    End If
                ElseIf (verkOp = enumQUERYCOMBINE.COMBor) Then
                    If (Puffer.pIDs(point) Or (dist1 <= PufferInput.dist)) Then
                        num = num + 1
                        Puffer.pIDs(point) = True
                    Else
                        Puffer.pIDs(point) = False
                    End If
                ElseIf (verkOp = enumQUERYCOMBINE.COMBoff) Then
                End If
            Else
                Puffer.pIDs(point) = False
            End If
        Next point

        Puffer.pcount = num 'Anzahl der verbleibenden Punkte
        ' pubTopoDone lets showTopoGraph draw the buffer.
        pubTopoDone = True

        Return (True)
    End Function

    ''' <summary>
    ''' Same preparation as preparePointBuffer: Orte is filled and scaled. Returns False in every
    ''' case.
    ''' </summary>
    Public Function prepareLineBuffer(ByVal arg As Integer) As Boolean
        Dim ok As Boolean = getTopoLocations(0)
        ok = calTopoXproj(0)
        Return False
    End Function

    ''' <summary>
    ''' Works like calPointBuffer, but a point is inside when orthogs, given the ends of line
    ''' pufferInput.index and the point, reports an absolute dist within pufferInput.dist and inAE =
    ''' True. Lines and areas are then flagged from the point flags exactly as in calPointBuffer.
    ''' </summary>
    Public Function calLineBuffer(ByVal pufferInput As mgisTOPObuffer, ByVal relationInput As Integer, ByVal verkOp As Integer, ByVal verbose As Boolean) As Boolean
        'Topologie-Analyse: Generierung eines Buffers (Umgebung) um eine Linie
        ' Für jeden Punkt wird der Lotabstand zur Linie gegen den Grenzabstand getestet
        ' Ausgabe in der Structure Puffer:
        '   Flags für Punkte, Linien und Flächen sowie deren Anzahl
        '   relation 1: mindestens ein Punkt im Puffer, relation 2: alle Punkte im Puffer
        '   verkOp: -2/-1 neuer Puffer, 1 Verknüpfung UND, 2 Verknüpfung ODER
        '
        Dim stPoint As mgisOGS
        Dim rc As Boolean

        ' As in calPointBuffer, only a new buffer clears the flag arrays; AND and OR combine with
        ' the flags left from before.
        If verkOp = enumQUERYCOMBINE.COMBsingle Or verkOp = enumQUERYCOMBINE.COMB1st Then
            If pubActiveTopo = enumTOPO.TOPORouting Then
                ReDim Puffer.pIDs(getActivePoints(0))
            Else
                ReDim Puffer.pIDs(pubCountPoint)
            End If
            ReDim Puffer.lIDs(pubCountLine)
            ReDim Puffer.aIDs(pubCountArea)
        End If

        Puffer.relation = pubTopoRelation(relationInput)

        If verkOp = enumQUERYCOMBINE.COMBsingle Or verkOp = enumQUERYCOMBINE.COMB1st Then
            Puffer1.relation = pubTopoRelation(relationInput)
        Else
            Puffer2.relation = pubTopoRelation(relationInput)
        End If
        Dim lineN As Long
        lineN = pufferInput.index
        Dim pointX, point0, lastHit As Long
        Dim point1, point2 As Long
        Dim line1, area1 As Long
        Dim num As Long
        Dim cnt As Long
        ' The buffer line's start and end point numbers index Orte, so prepareLineBuffer must have
        ' filled Orte first.
        point1 = pubPlotLine(lineN).aID
        point2 = pubPlotLine(lineN).eID

        'Punkte
        num = 0
        For point0 = 1 To pubCountPoint
            If pubPlotPoint(point0).activ Then
                ' The line ends and the tested point are read from Orte, so all three use the
                ' scaled x values.
                stPoint = orthogs(Orte.x(point1), Orte.y(point1), Orte.x(point2), Orte.y(point2), Orte.x(point0), Orte.y(point0))

                If (verkOp = enumQUERYCOMBINE.COMBsingle Or verkOp = enumQUERYCOMBINE.COMB1st) Then
                    ' dist is compared by its absolute value, so a point on either side of the
                    ' line passes when it is close enough.
                    If Math.Abs(stPoint.dist) <= pufferInput.dist And _
                                stPoint.inAE = True Then
                        num = num + 1
                        Puffer.pIDs(point0) = True
                    Else
                        Puffer.pIDs(point0) = False
                    End If
                ElseIf verkOp = enumQUERYCOMBINE.COMBand Then
                    If Puffer.pIDs(point0) And _
                            (Math.Abs(stPoint.dist) <= pufferInput.dist And _
                               stPoint.inAE = True) Then
                        num = num + 1
                        Puffer.pIDs(point0) = True
                    Else
                        Puffer.pIDs(point0) = False
                    End If
                ElseIf verkOp = enumQUERYCOMBINE.COMBor Then
                    If Puffer.pIDs(point0) Or
                            (Math.Abs(stPoint.dist) <= pufferInput.dist And
                               stPoint.inAE = True) Then
                        num = num + 1
                        Puffer.pIDs(point0) = True
                    Else
                        Puffer.pIDs(point0) = False
                    End If
                ElseIf verkOp = enumQUERYCOMBINE.COMBoff Then
                End If
            Else
                Puffer.pIDs(point0) = False 'Flag
            End If
        Next point0

        Puffer.pcount = num
        '
        'Linien
        num = 0
        ' Lines are flagged from the end-point flags just set, with the same meet and contain
        ' rules and the same lastHit marker as in calPointBuffer.
        For line1 = 1 To pubCountLine
            cnt = 0
            If (pubPlotLine(line1).activ And pubPlotLine(line1).vis) Then
                ' lastHit works as a marker in the same way as in calPointBuffer: the last
                ' line that passed.
                If relationInput = enumPUFFREL.RELmeet Then
                    If (Puffer.pIDs(pubPlotLine(line1).aID) Or Puffer.pIDs(pubPlotLine(line1).eID)) Then
                        lastHit = line1
                    End If
                ElseIf relationInput = enumPUFFREL.RELcontain Then
                    If (Puffer.pIDs(pubPlotLine(line1).aID)) Then
                        cnt = cnt + 1
                    End If
                    If (Puffer.pIDs(pubPlotLine(line1).eID)) Then
                        cnt = cnt + 1
                    End If
                End If

                If (verkOp = enumQUERYCOMBINE.COMBsingle Or verkOp = enumQUERYCOMBINE.COMB1st) Then
                    If (relationInput = enumPUFFREL.RELmeet And lastHit = line1) Then
                        num = num + 1
                        Puffer.lIDs(line1) = True
                    ElseIf (relationInput = enumPUFFREL.RELcontain And cnt = 2) Then
                        num = num + 1
                        Puffer.lIDs(line1) = True
                    End If
                ElseIf verkOp = enumQUERYCOMBINE.COMBand Then
                    If (Puffer.lIDs(line1) And (relationInput = enumPUFFREL.RELmeet And lastHit = line1)) Then
                        num = num + 1
                        Puffer.lIDs(line1) = True
                    ElseIf (Puffer.lIDs(line1) And _
                        relationInput = enumPUFFREL.RELcontain And cnt = 2) Then
                        num = num + 1
                        Puffer.lIDs(line1) = True
                    Else
                        Puffer.lIDs(line1) = False
                    End If
                ElseIf verkOp = enumQUERYCOMBINE.COMBor Then
                    ' And binds tighter than Or, so each condition is the old flag Or the relation
                    ' test.
                    If (Puffer.lIDs(line1) Or relationInput = enumPUFFREL.RELmeet And lastHit = line1) Then
                        num = num + 1
                        Puffer.lIDs(line1) = True
                    ElseIf (Puffer.lIDs(line1) Or
                        relationInput = enumPUFFREL.RELcontain And cnt = 2) Then
                        num = num + 1
                        Puffer.lIDs(line1) = True
                    Else
                        Puffer.lIDs(line1) = False
                    End If
                ElseIf verkOp = enumQUERYCOMBINE.COMBoff Then
                End If
            Else
                Puffer.lIDs(line1) = False
            End If

        Next line1

        Puffer.lcount = num

        'Flächen
        num = 0
        ' Areas use the same rules: meet needs any corner flagged, contain needs every corner (cnt
        ' = pIDS(0)).
        For area1 = 1 To pubCountArea
            rc = False
            cnt = 0
            If (pubPlotArea(area1).activ And pubPlotArea(area1).vis) Then
                For pointX = 1 To pubPlotArea(area1).pIDS(0)
                    If (relationInput = enumPUFFREL.RELmeet) Then
                        If (Puffer.pIDs(pubPlotArea(area1).pIDS(pointX))) Then
                            lastHit = area1
                            Exit For
                        End If
                    ElseIf (relationInput = enumPUFFREL.RELcontain) Then
                        If (Puffer.pIDs(pubPlotArea(area1).pIDS(pointX))) Then
                            cnt = cnt + 1
                        End If
                    End If
                Next pointX


                If (verkOp = enumQUERYCOMBINE.COMBsingle Or verkOp = enumQUERYCOMBINE.COMB1st) Then
                    If (relationInput = enumPUFFREL.RELmeet And lastHit = area1) Then
                        num = num + 1
                        Puffer.aIDs(area1) = True
                    ElseIf (relationInput = enumPUFFREL.RELcontain And cnt = pubPlotArea(area1).pIDS(0)) Then
                        num = num + 1
                        Puffer.aIDs(area1) = True
                    End If
                ElseIf verkOp = enumQUERYCOMBINE.COMBand Then
                    If (Puffer.aIDs(area1) And (relationInput = enumPUFFREL.RELmeet And lastHit = area1)) Then
                        num = num + 1
                        Puffer.aIDs(area1) = True
                    ElseIf (Puffer.aIDs(area1) And
                        (relationInput = enumPUFFREL.RELcontain And cnt = pubPlotArea(area1).pIDS(0))) Then
                        num = num + 1
                        Puffer.aIDs(area1) = True
                    Else
                        Puffer.aIDs(area1) = False
                    End If
                ElseIf verkOp = enumQUERYCOMBINE.COMBor Then
                    If (Puffer.aIDs(area1) Or (relationInput = enumPUFFREL.RELmeet And lastHit = area1)) Then
                        num = num + 1
                        Puffer.aIDs(area1) = True
                    ElseIf (Puffer.aIDs(area1) _
                        Or (relationInput = enumPUFFREL.RELcontain And cnt = pubPlotArea(area1).pIDS(0))) Then
                        num = num + 1
                        Puffer.aIDs(area1) = True
                    Else
                        Puffer.aIDs(area1) = False
                    End If
                ElseIf verkOp = enumQUERYCOMBINE.COMBoff Then
                End If
            Else
                Puffer.aIDs(area1) = False ' Flag
            End If
        Next area1

        Puffer.acount = num

        'Punkte (nur aktive und sichtbare)
        num = 0
        ' Final point pass over active and visible points, as in calPointBuffer; its flags and
        ' count are the ones the report and display use.
        For point0 = 1 To pubCountPoint
            If pubPlotPoint(point0).activ And pubPlotPoint(point0).vis Then
                stPoint = orthogs(Orte.x(point1), Orte.y(point1), Orte.x(point2), Orte.y(point2), Orte.x(point0), Orte.y(point0))

                If (verkOp = enumQUERYCOMBINE.COMBsingle Or verkOp = enumQUERYCOMBINE.COMB1st) Then
                    If Math.Abs(stPoint.dist) <= pufferInput.dist And _
                                stPoint.inAE = True Then
                        num = num + 1
                        Puffer.pIDs(point0) = True
                    Else
                        Puffer.pIDs(point0) = False
                    End If
                ElseIf verkOp = enumQUERYCOMBINE.COMBand Then
                    If Puffer.pIDs(point0) And _
                            (Math.Abs(stPoint.dist) <= pufferInput.dist And _
                               stPoint.inAE = True) Then
                        num = num + 1
                        Puffer.pIDs(point0) = True
                    Else
                        Puffer.pIDs(point0) = False
                    End If
                ElseIf verkOp = enumQUERYCOMBINE.COMBor Then
                    If Puffer.pIDs(point0) Or _
                            (Math.Abs(stPoint.dist) <= pufferInput.dist And _
                               stPoint.inAE = True) Then
                        num = num + 1
                        Puffer.pIDs(point0) = True
                    Else
                        Puffer.pIDs(point0) = False
                    End If
                ElseIf verkOp = enumQUERYCOMBINE.COMBoff Then
                End If
            Else
                Puffer.pIDs(point0) = False 'Flag
            End If
        Next point0

        Puffer.pcount = num 'Anzahl der verbleibenden Punkte
        ' pubTopoDone lets showTopoGraph draw the buffer.
        pubTopoDone = True

        Return (True)

    End Function

    ''' <summary>
    ''' Highlights the stored result of the chosen analysis. Until a routing, spreading or buffer
    ''' run has set pubTopoDone, it draws nothing and returns False.
    ''' </summary>
    Public Function showTopoGraph(ByVal topoAnalyse As Integer) As Boolean
        'Bildschirmdarstellung von Ausgaben topologischer Analysen
        Dim i As Long
        Dim p, l, a, pidREF1 As Long
        Dim visible As Boolean
        Dim ok As Boolean

        ok = False
        If pubTopoDone = False Then
            Return ok
        End If
        'Routing
        If topoAnalyse = enumTOPO.TOPORouting Then
            ' Each route node is highlighted. Between consecutive nodes, the first active, visible
            ' line joining them, in either direction, is also highlighted.
            For i = 1 To Dijkstra.Oi(0)
                highlightPoint(Dijkstra.Oi(i), True)
                If i < Dijkstra.Oi(0) Then
                    For l = 1 To pubCountLine
                        visible = (pubPlotLine(l).activ And pubPlotLine(l).vis)
                        If visible Then
                            If (pubPlotLine(l).aID = Dijkstra.Oi(i) And pubPlotLine(l).eID = Dijkstra.Oi(i + 1)) Or (pubPlotLine(l).eID = Dijkstra.Oi(i) And pubPlotLine(l).aID = Dijkstra.Oi(i + 1)) Then
                                pidREF1 = l
                                Exit For
                            End If
                        End If
                    Next l
                    highlightLine(pidREF1, True, 1.0)
                End If
            Next i
        ElseIf topoAnalyse = enumTOPO.TOPOSpreading Then
            ' Spreading highlights every node whose network cost S is within Startbedingung.Costs.
            ' Example: with Costs = 10, nodes at costs 3 and 10 are drawn and a node at 10.5 is
            ' not.
            For p = 1 To CLng(Dijkstra.S(0))
                If Dijkstra.S(p) <= Startbedingung.Costs Then highlightPoint(p, True)
            Next p
        ElseIf topoAnalyse = enumTOPO.TOPOPntBuffer Or topoAnalyse = enumTOPO.TOPOLinBuffer Then
            ' Both buffer kinds draw the same three flag arrays left in Puffer.
            For p = 1 To pubCountPoint
                If Puffer.pIDs(p) Then highlightPoint(p, True)
            Next p
            For l = 1 To pubCountLine
                If Puffer.lIDs(l) Then highlightLine(l, True, 1.0)
            Next l
            For a = 1 To pubCountArea
                If Puffer.aIDs(a) Then highlightArea(a, True)
            Next a
        End If
        ok = True
        Return (ok)
    End Function


    ''' <summary>
    ''' Writes the last result as an HTML table to Routing.html, Spreading.html or Puffer.html in
    ''' the application's startup folder, replacing any earlier file. Returns the number of points
    ''' written, and for routing also the total time, distance and mean speed; these totals stay 0
    ''' for the other analyses.
    ''' </summary>
    Public Function saveTopoHTML(ByVal topoAnalyse As Integer, ByVal verkOp As Integer) As mgisTOPOroute
        'speichert eine Html-Ausgabe der Ergebnisse
        'topoAnalyse: 1 Routing, 2 Spreading, 3 Punkt-Puffer, 4 Linien-Puffer
        Dim toplvers As Integer
        Dim nr1, nr2, nr3 As Long
        Dim pidref1(2) As Long
        Dim distAE(2) As Double
        Dim distout(2) As String
        Dim valueStr As String
        Dim result As mgisTOPOroute
        Dim pufferCount As Integer
        Dim vlabel1(pubCONNBclasses) As String
        Dim fak1, fak2 As Double
        Dim dist0, dist As Double
        Dim veg1, zeit0, stepHours, zeit, ZeitSum, vel, v1 As Double
        Dim tv As Long
        Dim typStr, ortStr As String
        Dim date1, StartTimeStr, shapeString, datei As String
        Dim PoiNo() As Long
        Dim Wstrich() As Double
        Dim tr, p1 As Integer
        Dim uml1, p0, p, l1, a1 As Long
        Dim cenLine, cenArea As mgisPOINTXY

        ZeitSum = 0.0
        veg1 = 0.0
        vel = 0.0
        result = New mgisTOPOroute

        Dim topoAnalyseD As DateTime
        topoAnalyseD = DateTime.Today.Date
        ' The date is written as day.month.year without leading zeros, for example 5.3.2024.
        date1 = topoAnalyseD.Day & "." & topoAnalyseD.Month & "." & topoAnalyseD.Year

        Dim startTime As DateTime
        startTime = Now
        ' The start time uses two digits per field, for example 09:05:07.
        StartTimeStr = Format(startTime.Hour, "00") & ":" & Format(startTime.Minute, "00") & ":" & Format(startTime.Second, "00")

        ' This default name stays in place only when topoAnalyse matches none of the branches
        ' below, and it is then used only in the closing message.
        datei = Application.StartupPath & "\Topo.html"
        valueStr = ""
        'Einheit der Ausgabe
        If pubCRSMainUnit = enumCRSunit.CRSmeter Or pubCRSMainUnit = enumCRSunit.CRSdeg Then
            valueStr = "km"
        ElseIf pubCRSMainUnit = enumCRSunit.CRSfeet Then
            valueStr = "kft"
        End If
        'Ausgabe Routing
        If topoAnalyse = enumTOPO.TOPORouting Then
            ' Labels 1 to 4 name the road classes that index Startbedingung.K and Verbindungen.B.
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                vlabel1(1) = "Standardstrasse"
                vlabel1(2) = "Hauptstrasse"
                vlabel1(3) = "Bundesstrasse"
                vlabel1(4) = "Autobahn"
            Else
                vlabel1(1) = "Small Street"
                vlabel1(2) = "Usual Street"
                vlabel1(3) = "Main Street"
                vlabel1(4) = "Motorway"
            End If
            ReDim PoiNo(Orte.num)
            ReDim Wstrich(pubSizeIDref2 + 2)

            datei = Application.StartupPath & "\Routing.html"
            ' The data set name is cfgFile cut three characters before its last dot, for example
            ' "mapcfg.xml" becomes "map". cfgFile therefore needs at least three characters before
            ' that dot.
            shapeString = cfgFile.Substring(0, cfgFile.LastIndexOf(".") - 3)
            toplvers = FreeFile()
            ' OpenMode.Output creates the file or replaces an existing one.
            FileOpen(toplvers, datei, OpenMode.Output)
            PrintLine(toplvers, "<!-- created by JalreTra  at " & date1 & " at " & StartTimeStr & " from Data Set " & shapeString & " -->")
            PrintLine(toplvers, "<html>")
            PrintLine(toplvers, "<head>")
            PrintLine(toplvers, "<title>Result Protocol " & shapeString & "</title>")
            PrintLine(toplvers, "</head>")
            PrintLine(toplvers, "<body>")
            PrintLine(toplvers, "<H1>Routing from " & Startbedingung.nameA & " to " & Startbedingung.nameE & "</H1>")
            PrintLine(toplvers, "<table border='1'>")
            PrintLine(toplvers, "<th>Town</th><th>Street</th><th>s(all)</th><th>s_i</th><th>t(all)</th><th>t_i</th><th>v(mean)</th><th>v_i</th>")
            PrintLine(toplvers, "<tr>")
            PrintLine(toplvers, "<th></th><th></th><th>[" & valueStr & "]</th><th>[" & valueStr & "]</th><th>[min]</th><th>[min]</th><th>[" & valueStr & "/h]</th><th>[" & valueStr & "/h]</th>")
            PrintLine(toplvers, "</tr>")
            PrintLine(toplvers, "<tr>")
            PrintLine(toplvers, "<th>" & Startbedingung.nameA & "</th><th></th><th>0.0</th><th></th><th>0.0</th><th></th><th>0.0</th><th></th>")
            PrintLine(toplvers, "</tr>")

            veg1 = 0.0
            zeit0 = 0.0
            ' Oi runs from the target back to the start, so counting nr1 down from Oi(0) to 2
            ' prints the legs in travel order. nr2 is where each leg begins and nr3 where it ends.
            For nr1 = Dijkstra.Oi(0) To 2 Step -1
                nr2 = Dijkstra.Oi(nr1)
                nr3 = Dijkstra.Oi(nr1 - 1)
                'Entfernung zwischen den Punkten
                If pubCRSMainTyp = enumCRStyp.CRStProjected Then
                    fak1 = 1.0
                    fak2 = 0.001
                Else
                    fak1 = Math.Cos((Orte.y(nr3) + Orte.y(nr2)) / 2 * Math.PI / 180)
                    fak2 = 111.19444444444444
                End If

                ' Example, projected data with L = 1: a leg 3000 by 4000 gives 5000 * 0.001 = 5.
                dist0 = Math.Sqrt(((Orte.xo(nr3) - Orte.xo(nr2)) * fak1) ^ 2 + (Orte.y(nr3) - Orte.y(nr2)) ^ 2) * fak2 * Startbedingung.L

                veg1 = veg1 + dist0
                ' Wstrich lists nr2's neighbours, so the position of nr3 in it selects the B
                ' column that holds the road class of this leg.
                For tr = 3 To Verbindungen.col
                    Wstrich(tr - 2) = Verbindungen.C(nr2, tr)
                Next tr
                Wstrich(0) = Verbindungen.col - 3 + 1

                PoiNo = findValueInVector(Wstrich, CLng(Wstrich(0)), nr3)
                tv = Verbindungen.B(nr2, 2 + PoiNo(1))
                v1 = Startbedingung.K(tv)
                ' stepHours is the travel time in hours (distance / km/h), and zeit converts it to
                ' minutes. For example, 7 km at 70 km/h gives 0.1 h and 6 min.
                stepHours = dist0 / v1
                zeit0 = zeit0 + stepHours
                ortStr = Orte.name(nr3)
                typStr = vlabel1(tv)
                ' vel is the running mean speed: total distance over total hours. Example: 5 km at
                ' 50 (0.1 h) then 7 km at 70 (0.1 h) give 12 / 0.2 = 60.
                vel = veg1 / zeit0
                zeit = stepHours * 60
                ZeitSum = zeit0 * 60

                PrintLine(toplvers, "<tr>")
                PrintLine(toplvers, "<th> </th><th>" & typStr & "</th><th> </th><th>" & _
                          Replace(Format(dist0, "0.000"), ",", ".") & "</th><th> </th><th>" & _
                          Replace(Format(zeit, "0.000"), ",", ".") & "</th><th> </th><th>" & _
                          Replace(Format(v1, "G"), ",", ".") & "</th>")
                PrintLine(toplvers, "</tr>")
                PrintLine(toplvers, "<tr>")
                PrintLine(toplvers, "<th>" & ortStr & "</th><th> </th><th>" & _
                          Replace(Format(veg1, "0.000"), ",", ".") & "</th><th> </th><th>" & _
                          Replace(Format(ZeitSum, "0.000"), ",", ".") & "</th><th> </th><th>" & _
                          Replace(Format(vel, "0.000"), ",", ".") & "</th><th> </th>")
                PrintLine(toplvers, "</tr>")
            Next nr1
            PrintLine(toplvers, "</table>")
            PrintLine(toplvers, "<P>")
            PrintLine(toplvers, "</P>")
            PrintLine(toplvers, "<BR>")
            PrintLine(toplvers, "<BR>")
            PrintLine(toplvers, "</body>")
            PrintLine(toplvers, "</html>")
            FileClose(toplvers)
            result.numpoints = Dijkstra.Oi(0)
            'Ausgabe Spreading
        ElseIf topoAnalyse = enumTOPO.TOPOSpreading Then
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                vlabel1(1) = "Standardstrasse"
                vlabel1(2) = "Hauptstrasse"
                vlabel1(3) = "Bundesstrasse"
                vlabel1(4) = "Autobahn"
            Else
                vlabel1(1) = "Small Street"
                vlabel1(2) = "Usual Street"
                vlabel1(3) = "Main Street"
                vlabel1(4) = "Motorway"
            End If
            ReDim PoiNo(Orte.num)
            ReDim Wstrich(pubSizeIDref2 + 2)

            datei = Application.StartupPath & "\Spreading.html"
            shapeString = cfgFile.Substring(0, cfgFile.LastIndexOf(".") - 3)
            toplvers = FreeFile()
            FileOpen(toplvers, datei, OpenMode.Output)
            PrintLine(toplvers, "<!-- created by JalreTra  at " & date1 & " at " & StartTimeStr & " from Data Set " & shapeString & " -->")
            PrintLine(toplvers, "<html>")
            PrintLine(toplvers, "<head>")
            PrintLine(toplvers, "<title>Result Protocol " & shapeString & "</title>")
            PrintLine(toplvers, "</head>")
            PrintLine(toplvers, "<body>")
            PrintLine(toplvers, "<H1>Spreading from " & Startbedingung.nameA & " with maximum distance " & CStr(Startbedingung.Costs) & valueStr & " </H1>")
            PrintLine(toplvers, "<table border='1'>")
            PrintLine(toplvers, "<th>Town</th><th>Costs</th>")
            PrintLine(toplvers, "<tr>")
            PrintLine(toplvers, "<th></th><th>[" & valueStr & "]</th>")
            PrintLine(toplvers, "</tr>")
            PrintLine(toplvers, "<tr>")
            PrintLine(toplvers, "<th>" & Startbedingung.nameA & "</th><th>0.0</th>")
            PrintLine(toplvers, "</tr>")
            uml1 = 0
            ' Spreading lists each node other than the start whose network cost S is within
            ' Startbedingung.Costs. The printed value is the straight-line distance from the
            ' start, scaled like the route legs, not the cost S.
            For p0 = 1 To CLng(Dijkstra.S(0))
                If Dijkstra.S(p0) <= Startbedingung.Costs And p0 <> Startbedingung.indexA Then
                    uml1 = uml1 + 1
                    nr2 = Startbedingung.indexA
                    nr3 = p0
                    If pubCRSMainTyp = enumCRStyp.CRStProjected Then
                        fak1 = 1.0
                        fak2 = 0.001
                    Else
                        fak1 = Math.Cos((Orte.y(nr3) + Orte.y(nr2)) / 2 * Math.PI / 180)
                        fak2 = 111.19444444444444
                    End If
                    dist = Math.Sqrt(((Orte.xo(nr3) - Orte.xo(nr2)) * fak1) ^ 2 + (Orte.y(nr3) - Orte.y(nr2)) ^ 2) * fak2 * Startbedingung.L

                    PrintLine(toplvers, "<tr>")
                    PrintLine(toplvers, "<th>" & Orte.name(p0) & "</th><th>" & Replace(Format(dist, "0.000"), ",", ".") & "</th>")
                    PrintLine(toplvers, "</tr>")
                End If

            Next p0

            PrintLine(toplvers, "</table>")
            PrintLine(toplvers, "<P>")
            PrintLine(toplvers, "</P>")
            PrintLine(toplvers, "<BR>")
            PrintLine(toplvers, "<BR>")
            PrintLine(toplvers, "</body>")
            PrintLine(toplvers, "</html>")
            FileClose(toplvers)
            ' numpoints is the number of rows written, not counting the start row.
            result.numpoints = uml1
        ElseIf topoAnalyse = enumTOPO.TOPOPntBuffer Or topoAnalyse = enumTOPO.TOPOLinBuffer Then
            'Ausgabe der Puffer
            pidref1(1) = Puffer1.index
            pidref1(2) = Puffer2.index
            ' A line buffer is measured from the start point of its line.
            If topoAnalyse = enumTOPO.TOPOLinBuffer Then
                pidref1(1) = pubPlotLine(Puffer1.index).aID
                pidref1(2) = pubPlotLine(Puffer2.index).aID
            End If
            datei = Application.StartupPath & "\Puffer.html"
            shapeString = cfgFile.Substring(0, cfgFile.LastIndexOf(".") - 3)
            toplvers = FreeFile()
            FileOpen(toplvers, datei, OpenMode.Output)
            PrintLine(toplvers, "<!-- created by JalreTra  at " & date1 & " at " & StartTimeStr & " from Data Set " & shapeString & " -->")
            PrintLine(toplvers, "<html>")
            PrintLine(toplvers, "<head>")
            PrintLine(toplvers, "<title>Result Protocol " & shapeString & "</title>")
            PrintLine(toplvers, "</head>")
            PrintLine(toplvers, "<body>")
            If topoAnalyse = enumTOPO.TOPOPntBuffer Then
                PrintLine(toplvers, "<H1>Point Buffer around Point " & CStr(Puffer1.index) & " with Radius " & CStr(Puffer1.dist) & ", Option " & Puffer1.relation & "</H1>")
                pufferCount = 1
                ' A positive verkOp means a second buffer was combined with the first; its
                ' operator name comes from pubQueryCombine, and a second distance column is
                ' filled.
                If verkOp > 0 Then
                    PrintLine(toplvers, "<H1>" & pubQueryCombine(verkOp) & " Point Buffer around Point " & CStr(Puffer2.index) & " with Radius " & CStr(Puffer2.dist) & ", Option " & Puffer2.relation & "</H1>")
                    pufferCount = 2
                End If
            ElseIf topoAnalyse = enumTOPO.TOPOLinBuffer Then
                PrintLine(toplvers, "<H1>Line Buffer around Line " & CStr(Puffer1.index) & " with Distance " & CStr(Puffer1.dist) & ", Option " & Puffer1.relation & "</H1>")
                pufferCount = 1
                If verkOp > 0 Then
                    PrintLine(toplvers, "<H1>" & pubQueryCombine(verkOp) & " Line Buffer around Line " & CStr(Puffer2.index) & " with Distance " & CStr(Puffer2.dist) & ", Option " & Puffer2.relation & "</H1>")
                    pufferCount = 2
                End If
            End If
            PrintLine(toplvers, "<table border='1'>")
            PrintLine(toplvers, "<th>Point ID</th><th>Distance 1</th><th>Distance 2</th>")
            For p = 1 To pubCountPoint
                If Puffer.pIDs(p) Then
                    ' Column 2 shows "---" when there is only one buffer, because only column 1 is
                    ' filled then.
                    distout(2) = "---"
                    For p1 = 1 To pufferCount
                        ' For projected data fak2 is 1 here, so buffer distances stay in
                        ' coordinate units, unlike the route legs, which are multiplied by 0.001.
                        If pubCRSMainTyp = enumCRStyp.CRStProjected Then
                            fak1 = 1.0
                            fak2 = 1.0
                        Else
                            fak1 = Math.Cos((Orte.y(pidref1(p1)) + Orte.y(p)) / 2 * Math.PI / 180)
                            fak2 = 111.19444444444444
                        End If

                        distAE(p1) = Math.Sqrt(((Orte.xo(pidref1(p1)) - Orte.xo(p)) * fak1) ^ 2 + (Orte.y(pidref1(p1)) - Orte.y(p)) ^ 2) * fak2
                        distout(p1) = Replace(Format(distAE(p1), "0.000"), ",", ".")
                    Next p1

                    PrintLine(toplvers, "<tr>")
                    PrintLine(toplvers, "<th>" & p.ToString() & "</th><th>" & distout(1) & "</th><th>" & distout(2) & "</th>")
                    PrintLine(toplvers, "</tr>")
                End If
            Next p
            PrintLine(toplvers, "</table>")
            PrintLine(toplvers, "<table border='1'>")
            PrintLine(toplvers, "<th>Line ID</th><th>Distance 1</th><th>Distance 2</th>")
            For l1 = 1 To pubCountLine
                If Puffer.lIDs(l1) Then
                    ' Line distances are measured to the centroid that getCentroid returns for
                    ' element type 2.
                    cenLine = getCentroid(2, l1)
                    distout(2) = "---"
                    For p1 = 1 To pufferCount
                        If pubCRSMainTyp = enumCRStyp.CRStProjected Then
                            fak1 = 1.0
                            fak2 = 1.0
                        Else
                            fak1 = Math.Cos((Orte.y(pidref1(p1)) + cenLine.y) / 2 * Math.PI / 180)
                            fak2 = 111.19444444444444
                        End If
                        distAE(p1) = Math.Sqrt(((Orte.xo(pidref1(p1)) - cenLine.x) * fak1) ^ 2 + (Orte.y(pidref1(p1)) - cenLine.y) ^ 2) * fak2
                        distout(p1) = Replace(Format(distAE(p1), "0.000"), ",", ".")
                    Next p1

                    PrintLine(toplvers, "<tr>")
                    PrintLine(toplvers, "<th>" & l1.ToString() & "</th><th>" & distout(1) & "</th><th>" & distout(2) & "</th>")
                    PrintLine(toplvers, "</tr>")
                End If
            Next l1
            PrintLine(toplvers, "</table>")
            PrintLine(toplvers, "<table border='1'>")
            PrintLine(toplvers, "<th>Area ID</th><th>Distance 1</th><th>Distance 2</th>")
            For a1 = 1 To pubCountArea
                If Puffer.aIDs(a1) Then
                    ' Area distances are measured to the centroid that getCentroid returns for
                    ' element type 3.
                    cenArea = getCentroid(3, a1)
                    distout(2) = "---"
                    For p1 = 1 To pufferCount
                        If pubCRSMainTyp = enumCRStyp.CRStProjected Then
                            fak1 = 1.0
                            fak2 = 1.0
                        Else
                            ' Area rows take the reference point from pubPlotPoint, not from Orte.
                            fak1 = Math.Cos((pubPlotPoint(pidref1(p1)).y + cenArea.y) / 2 * Math.PI / 180)
                            fak2 = 111.19444444444444
                        End If
                        distAE(p1) = Math.Sqrt(((pubPlotPoint(pidref1(p1)).x - cenArea.x) * fak1) ^ 2 + (pubPlotPoint(pidref1(p1)).y - cenArea.y) ^ 2) * fak2
                        distout(p1) = Replace(Format(distAE(p1), "0.000"), ",", ".")
                    Next p1

                    PrintLine(toplvers, "<tr>")
                    PrintLine(toplvers, "<th>" & a1.ToString() & "</th><th>" & distout(1) & "</th><th>" & distout(2) & "</th>")
                    PrintLine(toplvers, "</tr>")
                End If
            Next a1
            PrintLine(toplvers, "</table>")
            PrintLine(toplvers, "<P>")
            PrintLine(toplvers, "</P>")
            PrintLine(toplvers, "<BR>")
            PrintLine(toplvers, "<BR>")
            PrintLine(toplvers, "</body>")
            PrintLine(toplvers, "</html>")
            FileClose(toplvers)
            result.numpoints = 0
        End If

        ' The message names the file that was written.
        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            MsgBox(datei & " wurde erzeugt!", _
                                MsgBoxStyle.Information, "Topologische Analyse")
        Else
            MsgBox(datei & " was created!", _
                                MsgBoxStyle.Information, "Topological Analysis")
        End If
        'Rückgabe Gesamtergebnis für Routing
        result.zeitsumme = ZeitSum
        result.wegsumme = veg1
        result.velomittel = vel
        Return (result)

    End Function


End Module

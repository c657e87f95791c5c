' Imports a KML file into the drawing. It first registers three attribute classes for points,
' lines and areas, named after the file. It then walks every Placemark element and turns its
' Point, LineString and Polygon children into stored points, line segments and areas. Coordinates
' pass through trafoIn before storage. When identity testing is on, testPoint and testLine let
' existing elements be reused instead of stored again. Each newly stored point, segment and area
' ring gets an attribute row in its class via saveData, and the import ends by recording its
' extent and calling fitToExtent.
Imports System.IO, ClassVermaus, System.Windows.Forms, System.Text, System.Drawing, System.Math
Imports System.Xml, System.Xml.Linq
Imports PdfSharp.Drawing
Imports PdfSharp.Pdf
Imports JalreTra.ModuleGeodFunctions
Imports JalreTra.ModuleBaseGeom
Imports JalreTra.ModuleBaseData
Imports JalreTra.ModuleElementFunctions
Imports JalreTra.ModulePlotFunctions
Imports JalreTra.ModuleSurveyFunctions
Imports JalreTra.ModuleTrackingFunctions
Imports JalreTra.ModuleDataExchange
Partial Module ModuleDataExchange

    ''' <summary>
    ''' Returns True when the import runs to its end. Returns False when the file cannot be loaded,
    ''' when the Placemark lookup fails, or when importAbort is reached. With testident True,
    ''' testPoint and testLine are asked for an existing element before each save; with False
    ''' everything is saved new, except where the polygon branch forces testing on.
    ''' </summary>
    Function readKML(ByVal filename As String, ByVal testident As Boolean) As Boolean

        Dim kmlDoc As New XmlDocument
        Dim strName, filenameshort As String
        ' schArr holds the attribute count in slot 0 and the attribute names in slots 1 to 3.
        ' schFlags and schProp hold per-attribute settings under the same indices.
        Dim schArr(5) As String, schProp(5, 2) As String, schFlags(5) As Boolean
        Dim savesch As New mgisSAVESCH
        Dim nodelist As XmlNodeList, nodelisto As XmlNodeList

        Dim i, j, k, countpx, countpy, countpz, grx, countlx, counttl, counttp As Long
        Dim countps As Integer
        Dim l As Integer
        Dim isIn As Long
        ' Per-ring lists for saveArea. Slot 0 holds the vertex count. Slots 1 to n hold the point
        ' IDs (locpx) and the ID of the segment that starts at each vertex (locpo).
        Dim locpx(pubSizeIDref) As Long, locpo(pubSizeIDref) As Long

        Dim metaTxt As String
        Dim pcount As Long
        Dim indices As New mgisINDICES
        Dim li, y As Long
        ' One slot more than a ring's vertices, for the closing copy of its first vertex.
        Dim normPoi(pubSizeIDref + 1) As mgisPOINTXY
        Dim normString As String
        Dim auxstring() As String, intext() As String
        Dim klass As String, geomtyp, multiTyp As Integer
        Dim hatched, saveState As Boolean
        ' Class IDs from saveSchema, indexed by geometry type (1 point, 2 line, 3 area), so
        ' klassenID(geomtyp) picks the class for saveData.
        Dim klassenID(3) As Long
        ' Attribute row passed to saveData: slot 0 the attribute count, 1 the placemark name, 2
        ' the height text (third value of the last coordinate tuple read), 3 the Any value.
        Dim impColValues(5) As String

        readKML = False
        strName = filename
        ' Keeps the caller's flag, because the polygon branch overwrites testident while it
        ' processes rings.
        Dim testidentIn As Boolean = testident

        'Schema definieren
        For i = 1 To 3
            klass = ""
            If i = 1 Then
                klass = "Point"
                geomtyp = 1
            ElseIf i = 2 Then
                klass = "Line"
                geomtyp = 2
            ElseIf i = 3 Then
                klass = "Poly"
                geomtyp = 3
            End If
            ' Class name is the file name without folder and extension plus the class suffix. For
            ' example, "C:\data\park.kml" with "Point" gives "parkPoint". The name ends at the
            ' first dot after the last path separator, so a dot in a folder name does not count.
            filenameshort = filename.Substring(filename.LastIndexOf(System.IO.Path.DirectorySeparatorChar) + 1, filename.IndexOf(".", filename.LastIndexOf(System.IO.Path.DirectorySeparatorChar) + 1) - filename.LastIndexOf(System.IO.Path.DirectorySeparatorChar) - 1) & klass
            countps = 3
            schArr(0) = CStr(countps)
            schArr(1) = "PlacemarkName"
            schArr(2) = "Height"
            schArr(3) = "Any"
            For j = 1 To countps
                schFlags(j) = False
                schProp(j, 1) = ""
                schProp(j, 2) = ""
            Next j
            ' The three classes are created before the file is loaded, so they stay registered
            ' even when loading fails below.
            savesch = saveSchema(geomtyp, 0, filenameshort, schArr, schFlags, schProp)

            klassenID(i) = savesch.classID
            grx = pubCountPoint + 1
            impColValues(0) = CStr(countps)
            ' No placemark part fills "Any"; its value is an empty text.
            impColValues(3) = ""
        Next i

        klass = ""
        metaTxt = ""

        ' Load reads and parses the whole file; any read or XML error shows a message and returns
        ' False.
        Try
            kmlDoc.Load(filename)
            readKML = True
        Catch ex As Exception
            readKML = False
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                MsgBox("Datei " & filename & " konnte nicht gelesen werden: " & vbCrLf & ex.ToString, MsgBoxStyle.Critical, "KML")
            Else
                MsgBox("File" & filename & " could not be read: " & vbCrLf & ex.ToString, MsgBoxStyle.Critical, "KML")
            End If
            Exit Function
        End Try


        Try
            nodelist = kmlDoc.GetElementsByTagName("description")
        Catch ex As Exception
            readKML = False
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                MsgBox("Features konnten nicht gelesen werden: " & vbCrLf & ex.ToString, MsgBoxStyle.Information, "Metadata")
            Else
                MsgBox("Features could not be read: " & vbCrLf & ex.ToString, MsgBoxStyle.Information, "Metadata")
            End If
            Exit Function
        End Try


        'meta
        Try
            normString = ""
            ' Joins the text of all description elements, each followed by a line break. A failure
            ' here only shows a message, and the import goes on.
            For j = 1 To nodelist.Count
                normString = normString & nodelist(j - 1).InnerText & vbCrLf
            Next j
        Catch ex As Exception
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                MsgBox("KML-Metadaten konnten nicht interpretiert werden: " & vbCrLf & ex.ToString, MsgBoxStyle.Information, "Metadata")
            Else
                MsgBox("KML Metadata could not be interpreted: " & vbCrLf & ex.ToString, MsgBoxStyle.Information, "Metadata")
            End If

        End Try

        'GIS-Objekte KML bearbeiten
        li = 0
        countpy = 0
        counttl = 0
        countlx = 0
        countpz = 0
        counttp = 0
        countpx = 0
        grx = pubCountData
        'Retrieve the childNodes in Categorie
        Try
            ' GetElementsByTagName searches the whole document in document order, so Placemarks
            ' are found at any depth of Folder or Document nesting.
            nodelist = kmlDoc.GetElementsByTagName("Placemark")
        Catch ex As Exception
            readKML = False
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                MsgBox("Features konnten nicht gelesen werden: " & vbCrLf & ex.ToString, MsgBoxStyle.Critical, "Features (Placemarks)")
            Else
                MsgBox("Features could not be read: " & vbCrLf & ex.ToString, MsgBoxStyle.Critical, "Features (Placemarks)")
            End If
            Exit Function
        End Try
        ' filenameshort is reused here as the tag of this import: the number of a newly claimed
        ' extent slot, or "x" when all pubSizeImportExtents slots are taken. Every point name
        ' below starts with "P-KML#" and this tag, and getImportExtent looks points up by that
        ' prefix at the end.
        If pubCountImportExtents < pubSizeImportExtents Then
            pubCountImportExtents = pubCountImportExtents + 1
            filenameshort = pubCountImportExtents.ToString
        Else
            filenameshort = "x"
        End If

        pcount = nodelist.Count
        For j = 1 To pcount
            ' The name comes from the first child named "name"; without one, the name attribute
            ' stays empty.
            impColValues(1) = ""
            For i = 1 To nodelist.Item(j - 1).ChildNodes.Count
                If nodelist.Item(j - 1).ChildNodes.Item(i - 1).Name.CompareTo("name") = 0 Then
                    impColValues(1) = nodelist.Item(j - 1).ChildNodes.Item(i - 1).InnerText
                    Exit For
                End If
            Next i
            For i = 1 To nodelist.Item(j - 1).ChildNodes.Count
                multiTyp = 0
                ' Only the first child of a MultiGeometry is examined, so it is read as a single
                ' Point, LineString or Polygon, whichever comes first. multiTyp is reset for each
                ' child, so the value never carries over to the next sibling.
                If nodelist.Item(j - 1).ChildNodes.Item(i - 1).Name.CompareTo("MultiGeometry") = 0 Then
                    If nodelist.Item(j - 1).ChildNodes.Item(i - 1).ChildNodes.Item(0).Name.CompareTo("Point") = 0 Then
                        multiTyp = 1
                    ElseIf nodelist.Item(j - 1).ChildNodes.Item(i - 1).ChildNodes.Item(0).Name.CompareTo("LineString") = 0 Then
                        multiTyp = 2
                    ElseIf nodelist.Item(j - 1).ChildNodes.Item(i - 1).ChildNodes.Item(0).Name.CompareTo("Polygon") = 0 Then
                        multiTyp = 3
                    End If
                End If
                ' Handles a plain Point, or a MultiGeometry whose first member is a Point;
                ' nodelisto ends up holding the children of the Point element.
                If nodelist.Item(j - 1).ChildNodes.Item(i - 1).Name.CompareTo("Point") = 0 Or multiTyp = 1 Then
                    If nodelist.Item(j - 1).ChildNodes.Item(i - 1).Name.CompareTo("Point") = 0 Then
                        nodelisto = nodelist.Item(j - 1).ChildNodes.Item(i - 1).ChildNodes
                    Else
                        nodelisto = nodelist.Item(j - 1).ChildNodes.Item(i - 1).ChildNodes.Item(0).ChildNodes
                    End If
                    normString = ""
                    For k = 1 To nodelisto.Count
                        If nodelisto.Item(k - 1).Name.CompareTo("coordinates") = 0 Then
                            normString = nodelisto.Item(k - 1).InnerText
                            Exit For
                        End If
                    Next k
                    ' A tuple is used only if it has exactly three comma-separated values. For
                    ' example, "8.5,47.3,410" gives x 8.5, y 47.3, z 410 and the height text
                    ' "410". Val always reads a dot as the decimal sign, whatever the culture.
                    auxstring = normString.Split(",")
                    If auxstring.Count = 3 Then
                        pubImpAreaPoints(1).x = Val(auxstring(0))
                        pubImpAreaPoints(1).y = Val(auxstring(1))
                        pubImpAreaPoints(1).z = Val(auxstring(2))
                        impColValues(2) = auxstring(2)
                    End If
                    ' trafoIn receives only x and y (the KML longitude and latitude); the altitude
                    ' is not passed on.
                    normPoi(1) = trafoIn(pubImpAreaPoints(1).x, pubImpAreaPoints(1).y)
                    If testident = True Then
                        isIn = testPoint(normPoi(1).x, normPoi(1).y)
                    Else
                        isIn = 0
                    End If
                    ' testPoint yields 0 when no match exists. A nonzero result is reused as the
                    ' ID and marked old, and no attribute row is written for it.
                    If isIn = 0 Then
                        countpy = countpy + 1
                        ' A standalone point gets a name numbered with pubCountMultiPoint.
                        ' Vertices of lines and rings below share the bare "P-KML#" plus tag name.
                        pubImpAreaPoints(1).ID = savePoint("P-KML#" & filenameshort & "_" & CStr(pubCountMultiPoint), normPoi(1).x, normPoi(1).y, pubActiveColor, pubActivePSize, pubActiveLayer, True, 0)
                        pubImpAreaPoints(1).old = False
                        ' pubStopImport is checked after each save. If it is set, control jumps to
                        ' importAbort and everything already saved stays in place.
                        If pubStopImport = True Then
                            GoTo importAbort
                        End If
                        geomtyp = 1
                        grx = grx + 1
                        ' pubCountPoint is read after savePoint, so the row is attached to the
                        ' element index that is current after the save.
                        saveState = saveData(geomtyp, pubCountPoint, klassenID(geomtyp), impColValues)
                    Else
                        pubImpAreaPoints(1).ID = isIn
                        pubImpAreaPoints(1).old = True
                    End If 'isin
                ElseIf nodelist.Item(j - 1).ChildNodes.Item(i - 1).Name.CompareTo("LineString") = 0 Or multiTyp = 2 Then
                    If nodelist.Item(j - 1).ChildNodes.Item(i - 1).Name.CompareTo("LineString") = 0 Then
                        nodelisto = nodelist.Item(j - 1).ChildNodes.Item(i - 1).ChildNodes
                    Else
                        nodelisto = nodelist.Item(j - 1).ChildNodes.Item(i - 1).ChildNodes.Item(0).ChildNodes
                    End If
                    normString = ""
                    For k = 1 To nodelisto.Count
                        If nodelisto.Item(k - 1).Name.CompareTo("coordinates") = 0 Then
                            normString = nodelisto.Item(k - 1).InnerText
                            Exit For
                        End If
                    Next k
                    ' CChar keeps only the first character of vbCrLf, so the separators are space,
                    ' CR and LF. A run of separators yields empty pieces, which are skipped.
                    intext = normString.Split(CChar(" "), CChar(vbCrLf), CChar(vbCr), CChar(vbLf))
                    li = 0
                    For k = 1 To intext.Count
                        If intext(k - 1) = "" Then
                        Else
                            auxstring = intext(k - 1).Split(",")
                            ' At most pubSizeIDref tuples are kept, and any tuple without exactly
                            ' three values is dropped. For example, "1,2,0 3,4,0 5,6" gives li =
                            ' 2.
                            If auxstring.Count = 3 And li < pubSizeIDref Then
                                li = li + 1
                                pubImpAreaPoints(li).x = Val(auxstring(0))
                                pubImpAreaPoints(li).y = Val(auxstring(1))
                                pubImpAreaPoints(li).z = Val(auxstring(2))
                                impColValues(2) = auxstring(2)
                            End If
                        End If
                    Next k
                    For l = 1 To li
                        normPoi(l) = trafoIn(pubImpAreaPoints(l).x, pubImpAreaPoints(l).y)
                        If testident = True Then
                            isIn = testPoint(normPoi(l).x, normPoi(l).y)
                        Else
                            isIn = 0
                        End If
                        If isIn = 0 Then
                            countpy = countpy + 1
                            pubImpAreaPoints(l).ID = savePoint("P-KML#" & filenameshort, normPoi(l).x, normPoi(l).y, pubActiveColor, pubActivePSize, pubActiveLayer, False, 0)
                            pubImpAreaPoints(l).old = False
                            If pubStopImport = True Then
                                GoTo importAbort
                            End If
                        Else
                            pubImpAreaPoints(l).ID = isIn
                            pubImpAreaPoints(l).old = True
                        End If 'isin
                    Next l
                    ' countlx counts line strings and rings, while counttl counts single segments.
                    ' pubCountMultiLine and pubCountMultiLine2 rise once per line string and go to
                    ' saveLine with every segment of it.
                    countlx = countlx + 1
                    pubCountMultiLine2 = pubCountMultiLine2 + 1
                    pubCountMultiLine = pubCountMultiLine + 1
                    ' A line of li vertices becomes li - 1 segments: 3 vertices give segments 1-2
                    ' and 2-3. A line with one vertex or none gives no segment. Each segment name
                    ' carries the line counter and the placemark number j.
                    For l = 1 To li - 1
                        If testident = True Then
                            isIn = testLine(normPoi(l).x, normPoi(l).y, normPoi(l + 1).x, normPoi(l + 1).y)
                        Else
                            isIn = 0
                        End If
                        If isIn = 0 Then
                            counttl = counttl + 1
                            indices = saveLine("L-KML#" & filenameshort & "_" & CStr(pubCountMultiLine) & "/" & CStr(j), pubImpAreaPoints(l).ID, pubImpAreaPoints(l + 1).ID, normPoi(l).x, normPoi(l).y, normPoi(l + 1).x, normPoi(l + 1).y, pubActiveColor, pubActiveLinTyp, pubActiveLayer, True, pubCountMultiLine, pubCountMultiLine2)
                            ' pubImpAreaLines(l) holds the ID of the segment that starts at vertex
                            ' l, whether it is new or matched by testLine.
                            pubImpAreaLines(l).ID = indices.line
                            If pubStopImport = True Then
                                GoTo importAbort
                            End If
                            geomtyp = 2
                            grx = grx + 1
                            saveState = saveData(geomtyp, pubCountLine, klassenID(geomtyp), impColValues)
                        Else
                            pubImpAreaLines(l).ID = isIn
                        End If 'isin
                    Next l
                ElseIf nodelist.Item(j - 1).ChildNodes.Item(i - 1).Name.CompareTo("Polygon") = 0 Or multiTyp = 3 Then
                    ' counttp and pubCountMultiArea2 count polygons, while pubCountMultiArea
                    ' counts rings. Each outerBoundaryIs or innerBoundaryIs becomes its own area,
                    ' in document order.
                    hatched = True
                    normString = ""
                    counttp = counttp + 1
                    pubCountMultiArea2 = pubCountMultiArea2 + 1
                    If nodelist.Item(j - 1).ChildNodes.Item(i - 1).Name.CompareTo("Polygon") = 0 Then
                        nodelisto = nodelist.Item(j - 1).ChildNodes.Item(i - 1).ChildNodes
                    Else
                        nodelisto = nodelist.Item(j - 1).ChildNodes.Item(i - 1).ChildNodes.Item(0).ChildNodes
                    End If
                    For k = 1 To nodelisto.Count
                        ' Each ring starts again from the caller's flag, because the previous ring
                        ' may have left it True.
                        testident = testidentIn
                        If nodelisto.Item(k - 1).Name.CompareTo("outerBoundaryIs") = 0 Then
                            pubCountMultiArea = pubCountMultiArea + 1
                            ' The ring text is taken from the first child of the first child, so
                            ' the coordinates element is expected as the first child of the
                            ' LinearRing.
                            normString = nodelisto.Item(k - 1).ChildNodes.Item(0).ChildNodes.Item(0).InnerText
                            hatched = True
                        ElseIf nodelisto.Item(k - 1).Name.CompareTo("innerBoundaryIs") = 0 Then
                            pubCountMultiArea = pubCountMultiArea + 1
                            normString = nodelisto.Item(k - 1).ChildNodes.Item(0).ChildNodes.Item(0).InnerText
                            ' An inner ring gets hatched False, which later gives its area color
                            ' 0.
                            hatched = False
                        Else
                            Continue For
                        End If
                        intext = normString.Split(CChar(" "), CChar(vbCrLf), CChar(vbCr), CChar(vbLf))
                        li = 0
                        For l = 1 To intext.Count
                            If intext(l - 1) = "" Then
                            Else
                                auxstring = intext(l - 1).Split(",")
                                If auxstring.Count = 3 And li < pubSizeIDref Then
                                    li = li + 1
                                    pubImpAreaPoints(li).x = Val(auxstring(0))
                                    pubImpAreaPoints(li).y = Val(auxstring(1))
                                    pubImpAreaPoints(li).z = Val(auxstring(2))
                                    impColValues(2) = auxstring(2)
                                End If
                            End If
                        Next l
                        For l = 1 To li
                            ' Identity testing is forced on from the last vertex. KML rings repeat
                            ' their first vertex at the end, so testPoint can return the ID of the
                            ' point just saved for vertex 1 instead of storing it twice. The flag
                            ' then stays True through this ring's segment loop.
                            If l = li Then
                                testident = True
                            End If
                            normPoi(l) = trafoIn(pubImpAreaPoints(l).x, pubImpAreaPoints(l).y)
                            If testident = True Then
                                isIn = testPoint(normPoi(l).x, normPoi(l).y)
                            Else
                                isIn = 0
                            End If
                            If isIn = 0 Then
                                countpy = countpy + 1
                                pubImpAreaPoints(l).ID = savePoint("P-KML#" & filenameshort, normPoi(l).x, normPoi(l).y, pubActiveColor, pubActivePSize, pubActiveLayer, False, 0)
                                pubImpAreaPoints(l).old = False
                                If pubStopImport = True Then
                                    GoTo importAbort
                                End If
                            Else
                                pubImpAreaPoints(l).ID = isIn
                                pubImpAreaPoints(l).old = True
                            End If 'isin
                        Next l
                        countlx = countlx + 1
                        pubCountMultiLine2 = pubCountMultiLine2 + 1
                        pubCountMultiLine = pubCountMultiLine + 1
                        ' Copying vertex 1 into slot li + 1 lets the segment loop run from 1 to li
                        ' and close the ring. With li = 4, it stores segments 1-2, 2-3, 3-4 and
                        ' 4-1.
                        normPoi(li + 1) = normPoi(1)
                        pubImpAreaPoints(li + 1).ID = pubImpAreaPoints(1).ID
                        For l = 1 To li
                            If testident = True Then
                                isIn = testLine(normPoi(l).x, normPoi(l).y, normPoi(l + 1).x, normPoi(l + 1).y)
                            Else
                                isIn = 0
                            End If
                            If isIn = 0 Then
                                counttl = counttl + 1
                                indices = saveLine("L-KML#" & filenameshort & "_" & CStr(pubCountMultiLine) & "/" & CStr(j), pubImpAreaPoints(l).ID, pubImpAreaPoints(l + 1).ID, normPoi(l).x, normPoi(l).y, normPoi(l + 1).x, normPoi(l + 1).y, pubActiveColor, pubActiveLinTyp, pubActiveLayer, False, pubCountMultiLine, pubCountMultiLine2)
                                pubImpAreaLines(l).ID = indices.line
                                If pubStopImport = True Then
                                    GoTo importAbort
                                End If
                            Else
                                pubImpAreaLines(l).ID = isIn
                            End If 'isin
                            ' Only slots below pubSizeIDref are recorded. Reaching that bound
                            ' shows a message and aborts the import.
                            If l < pubSizeIDref Then
                                locpx(l) = pubImpAreaPoints(l).ID
                                locpo(l) = pubImpAreaLines(l).ID
                            Else
                                MsgBox("Dimensioning of locVec not sufficient", MsgBoxStyle.Information, "KML in")
                                GoTo importAbort
                            End If
                        Next l
                        ' Slot 0 of both lists holds li, because a closed ring has as many
                        ' segments as vertices.
                        locpx(0) = li
                        locpo(0) = li
                        countpz = countpz + 1
                        ' Outer rings use the active color and inner rings color 0. Both pass the
                        ' ring counter and the polygon counter to saveArea.
                        If hatched = True Then
                            y = saveArea("A-KML#" & filenameshort & "_" & CStr(pubCountMultiArea) & "/" & CStr(j), locpx, locpo, pubActiveColor, pubActiveAreaHatch, pubActiveLayer, True, pubCountMultiArea, pubCountMultiArea2)
                        Else
                            y = saveArea("A-KML#" & filenameshort & "_" & CStr(pubCountMultiArea) & "/" & CStr(j), locpx, locpo, 0, pubActiveAreaHatch, pubActiveLayer, True, pubCountMultiArea, pubCountMultiArea2)
                        End If
                        geomtyp = 3
                        grx = grx + 1
                        ' One attribute row is written per ring, attached to the area index
                        ' pubCountArea after saveArea.
                        saveState = saveData(geomtyp, pubCountArea, klassenID(geomtyp), impColValues)
                    Next k 'innerboundary
                    ' The last ring's closing vertex forced testident to True; the placemarks that
                    ' follow take the caller's setting again.
                    testident = testidentIn
                End If 'point or area
            Next i 'geometries
        Next j 'placemarks

        ' A claimed slot with at least one new point records the file name with its extension and
        ' the extent. A claimed slot without new points is given back by lowering the count. With
        ' the tag "x", nothing is recorded.
        If countpy > 0 And filenameshort <> "x" Then
            pubImportNames(pubCountImportExtents) = filename.Substring(filename.LastIndexOf(System.IO.Path.DirectorySeparatorChar) + 1)
            pubImportExtents(pubCountImportExtents) = getImportExtent("P-KML#" & filenameshort)
        ElseIf filenameshort = "x" Then
        Else
            pubCountImportExtents = pubCountImportExtents - 1
        End If
        ' fitToExtent runs whether or not anything was imported.
        fitToExtent(0)
        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            ' Shows the new points, then the segments with the number of lines and rings in
            ' brackets, then the areas (one per ring) with the number of polygons in brackets.
            MsgBox("3 Objektarten wurden erzeugt: " & vbCrLf & "Punkte: " & CStr(countpy) & vbCrLf & "Linien: " & CStr(counttl) & "(" & CStr(countlx) & ")" & vbCrLf & "Flächen: " & CStr(countpz) & "(" & CStr(counttp) & ")" & vbCrLf, MsgBoxStyle.Information, "Import-Ergebnis")
        Else
            MsgBox("3 Object Classes were created: " & vbCrLf & "Points: " & CStr(countpy) & vbCrLf & "Lines: " & CStr(counttl) & "(" & CStr(countlx) & ")" & vbCrLf & "Areas: " & CStr(countpz) & "(" & CStr(counttp) & ")" & vbCrLf, MsgBoxStyle.Information, "Import Result")
        End If

        ' pubGetActiveML is set only after a completed import, never after importAbort.
        pubGetActiveML = True
        readKML = True
        Exit Function

' Reached through any GoTo on pubStopImport or on the locpx bound. It returns False, and the
' classes and elements already stored are left in place.
importAbort:
        readKML = False

    End Function

End Module

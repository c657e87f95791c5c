' Imports an ESRI shapefile into the program's shared drawing data, then hands its attribute table
' to the dBase reader. readShape reads the 100-byte header: the file code and length are
' big-endian, and the version, shape type and bounding box are little-endian. It widens the global
' map extent and walks the records. Every vertex becomes a saved point, each pair of consecutive
' vertices a saved line, and each polygon ring a saved area. The two private helpers decode
' integers and doubles from the one open BinaryReader, so every call advances the shared stream
' position and calls must follow the file's field order exactly.
Imports System.IO

Partial Module ModuleDataExchange

#Region "shape import"

    ''' <summary>
    ''' Returns True only when the whole file was read and the matching .dbf was passed on.
    ''' testIdent asks for each new vertex and segment to be looked up first with testPoint and
    ''' testLine, so existing elements are reused instead of saved again. The file is opened before
    ''' any check, so a missing file raises from the FileStream constructor instead of returning
    ''' False.
    ''' </summary>
    Public Function readShape(ByVal filename As String, ByVal testIdent As Boolean) As Boolean

        Dim ioBin As BinaryReader
        Dim ioStru As FileStream
        Dim shpFileCode, shpVersion, shapeRec, recShapeType As Long
        Dim lineID, ptID, areaID, sid As Long
        Dim countPoints, countLines, countAreas As Long
        Dim countLinesArea, startIndex As Long

        ' locPt(1) holds the previous transformed vertex and locPt(2) the current one; only these
        ' two indices are used.
        Dim locPt(5) As mgisPOINTXY
        Dim areaData, locExtent As mgisCSMATH

        Dim int32bit, graphTyp, numParts As Integer
        Dim filelength, k, defaultType, numPoints As Long
        Dim loopParts, k1, locLoop As Long
        Dim littleEndian As Boolean
        ' recParts keeps the 1-based first vertex index of each part plus one sentinel after the
        ' last part, so part p covers vertices recParts(p) to recParts(p+1)-1.
        Dim recParts(pubSHPdimParts + 1) As Integer
        Dim recPoints(pubSHPdimPoints + 1) As Long
        Dim shapeRecordLength As Long
        Dim filepath, pathDBF As String
        ' Keeps the caller's testIdent, because the polygon branch overwrites testIdent when
        ' closing rings and restores it from this copy at the start of each part.
        Dim testeIdent As Boolean
        Dim recordOffset(12) As Long
        Dim valueZM(12) As Double
        Dim ID As mgisINDICES
        Dim partsLoop As Long
        Dim extTag As String
        ' idRef and idRefLin collect the point IDs and line IDs of one polygon ring for saveArea;
        ' index 0 of each is reserved for the count.
        Dim idRef() As Long, idRefLin() As Long
        Dim showImportElements As String
        Dim zPube As String
        Dim done As Boolean
        ' These count shapefile records, not parts, and appear in parentheses in the final
        ' summary.
        Dim appendToMultiLine As Long
        Dim appendToMultiArea As Long

        ID = Nothing
        ReDim idRef(pubSizeIDref)
        ReDim idRefLin(pubSizeIDref)

        readShape = False
        ' pubGetActiveML stays False for the whole geometry import and is set True only just
        ' before the attribute table is read.
        pubGetActiveML = False

        filepath = filename
        ' The attribute table is expected beside the .shp with the same base name; a name without
        ' any dot makes LastIndexOf return -1, and Substring then throws.
        pathDBF = filename.Substring(0, filename.LastIndexOf(".")) & ".dbf"

        testeIdent = testIdent
        ioStru = New FileStream(filepath, FileMode.Open, FileAccess.Read)
        ioBin = New BinaryReader(ioStru)

        Dim importName As String = ""
        showImportElements = ""
        zPube = ""
        lineID = 0
        countPoints = 0
        countLines = 0
        countAreas = 0
        appendToMultiLine = 0
        appendToMultiArea = 0

        '/*** defaults ***/
        littleEndian = False
        '/*** defaults ***/

        shpFileCode = readBytesToLng(ioBin, 4, 1, littleEndian)
        ' The file length at byte 24 counts 16-bit words, which is why the record loop compares
        ' the byte position with filelength*2.
        ioStru.Seek(24, SeekOrigin.Begin)
        filelength = readBytesToLng(ioBin, 4, 1, littleEndian)
        ' we know that position 24-27 is in Big-Endian format

        littleEndian = True
        ' From byte 28 on, the header fields and all record contents are little-endian.
        shpVersion = readBytesToLng(ioBin, 4, 1, littleEndian)
        defaultType = readBytesToLng(ioBin, 4, 1, littleEndian)
        ' startIndex is the number the first element of this file will get in the global point,
        ' line or area count; it is passed to readDBaseUsingDataReader. An unsupported type leaves
        ' it 0, and the loop rejects the file anyway.
        If defaultType = pubSHPpoint Then
            startIndex = pubCountPoint + 1
        ElseIf defaultType = pubSHPpolyline Then
            startIndex = pubCountLine + 1
        ElseIf defaultType = pubSHPpolygon Then
            startIndex = pubCountArea + 1
        End If

        'Get extents
        areaData.xmin = readBytesToDbl(ioBin, 8, 2, littleEndian)
        areaData.ymin = readBytesToDbl(ioBin, 8, 2, littleEndian)
        areaData.xmax = readBytesToDbl(ioBin, 8, 2, littleEndian)
        areaData.ymax = readBytesToDbl(ioBin, 8, 2, littleEndian)
        areaData.zmin = readBytesToDbl(ioBin, 8, 2, littleEndian)
        areaData.zmax = readBytesToDbl(ioBin, 8, 2, littleEndian)
        ' do nothing with M's
        valueZM(1) = readBytesToDbl(ioBin, 8, 2, littleEndian)
        valueZM(2) = readBytesToDbl(ioBin, 8, 2, littleEndian)

        ' Only the header's two corners pass through trafoIn, and each side of pubMAT can only
        ' grow; the per-record boxes read later are not merged.
        locPt(1) = trafoIn(areaData.xmin, areaData.ymin)
        locPt(2) = trafoIn(areaData.xmax, areaData.ymax)
        If locPt(1).x < pubMAT.xmin Then pubMAT.xmin = locPt(1).x
        If locPt(2).x > pubMAT.xmax Then pubMAT.xmax = locPt(2).x
        If locPt(1).y < pubMAT.ymin Then pubMAT.ymin = locPt(1).y
        If locPt(2).y > pubMAT.ymax Then pubMAT.ymax = locPt(2).y

        countLinesArea = 0
        loopParts = 0

        ' Reserves one slot in the import-extent table for this file. The numeric tag becomes part
        ' of every element name. When the table is full, tag "x" is used and the counter is left
        ' alone. The record-level error paths give a numbered slot back by decrementing the
        ' counter.
        If pubCountImportExtents < pubSizeImportExtents Then
            pubCountImportExtents += 1
            extTag = pubCountImportExtents.ToString
        Else
            extTag = "x"
        End If

        'Two loops until end of file
        While (ioStru.Position <
            ((filelength * 2)) And Not pubStopImport)

            'Get next record entry
            littleEndian = False
            ' Each record starts with an 8-byte big-endian header holding the record number and
            ' content length. Neither value is used to skip data, so the content must be consumed
            ' field by field to stay aligned.
            shapeRec = readBytesToLng(ioBin, 4, 1, littleEndian)
            'read for the length of record
            shapeRecordLength = readBytesToLng(ioBin, 4, 1, littleEndian)
            'read for record's shapetype
            littleEndian = True

            ' The file-wide shape type from the header picks the branch; the per-record shape type
            ' read next is not compared with it.
            If defaultType = pubSHPpoint Then
                ' pubCountMultiPoint counts point records across all imports and forms the name
                ' suffix; with tag 3 and the counter at 17, the name is "P-SHP#3_17".
                pubCountMultiPoint = pubCountMultiPoint + 1L
                graphTyp = 1
                recShapeType = readBytesToLng(ioBin, 4, 1, littleEndian)
                pubImpAreaPoints(1).x = readBytesToDbl(ioBin, 8, 2, littleEndian)
                pubImpAreaPoints(1).y = readBytesToDbl(ioBin, 8, 2, littleEndian)

                int32bit = pubActiveLayer ' relict from cad format
                locPt(1) = trafoIn(pubImpAreaPoints(1).x, pubImpAreaPoints(1).y)
                ' testPoint returns 0 when it finds no existing point. Any other value is reused
                ' as the ID, and the point is marked old instead of being saved.
                If testIdent = True Then
                    ptID = testPoint(locPt(1).x, locPt(1).y)
                Else
                    ptID = 0
                End If

                If ptID = 0 Then
                    countPoints += 1L ' counter for points
                    pubImpAreaPoints(1).ID = savePoint("P-SHP#" & extTag & "_" & pubCountMultiPoint, _
                                locPt(1).x, locPt(1).y, _
                                pubActiveColor, pubActivePSize, int32bit, True, _
                                pubCountMultiPoint)
                    pubImpAreaPoints(1).old = False
                    ' pubStopImport is checked right after each save, so a stop request ends the
                    ' import at once instead of at the next record.
                    If pubStopImport Then
                        GoTo exitImp
                    End If
                Else
                    pubImpAreaPoints(1).ID = ptID
                    pubImpAreaPoints(1).old = True
                End If

                ' Labels are refreshed and free memory is checked only when the count of new
                ' points is a multiple of 100. DoEvents lets the form repaint and handle input
                ' during the long loop.
                If pubShowImportElements And countPoints Mod 100 = 0 Then
                    frmplot.LabelNumPoints.Text = getActivePoints(0)
                    frmplot.LabelNumPsAll.Text = pubCountPoint
                    If getAvailPhysMemory(0) < minPhysMemory Then
                        GoTo lowMemory
                    End If
                    System.Windows.Forms.Application.DoEvents()
                End If

            ElseIf defaultType = pubSHPpolyline Then
                graphTyp = 2
                countLinesArea = countLinesArea + 1
                recShapeType = readBytesToLng(ioBin, 4, 1, littleEndian)
                locExtent.xmin = readBytesToDbl(ioBin, 8, 2, littleEndian)
                locExtent.ymin = readBytesToDbl(ioBin, 8, 2, littleEndian)
                locExtent.xmax = readBytesToDbl(ioBin, 8, 2, littleEndian)
                locExtent.ymax = readBytesToDbl(ioBin, 8, 2, littleEndian)
                ' The part array that follows holds numParts 0-based start offsets into the
                ' record's numPoints vertices.
                numParts = readBytesToLng(ioBin, 4, 1, littleEndian)
                numPoints = readBytesToLng(ioBin, 4, 1, littleEndian)

                k = 0
                For k1 = 1 To numParts
                    If k1 <= pubSHPdimParts Then
                        k = k1 'set k to value of the last array entry
                        recParts(k1) = readBytesToLng(ioBin, 4, 1, littleEndian) + 1
                    Else
                        MsgBox("Dimensioning of recParts not sufficient", _
                                        MsgBoxStyle.Information, "SHP in")
                        readShape = False
                        If Not extTag = "x" Then pubCountImportExtents -= 1
                        GoTo exitImp
                    End If
                Next k1

                ' Sentinel after the last part. Example: numParts 2, numPoints 5, offsets 0 and 3
                ' give recParts 1, 4 and 6, so part 1 reads vertices 1 to 3 and part 2 reads
                ' vertices 4 and 5.
                recParts(k + 1) = numPoints + 1

                ' pubCountMultiLine2 identifies the whole record, while pubCountMultiLine, raised
                ' per part below, names each part; saveLine receives both.
                pubCountMultiLine2 += 1 ' identifier of multiline
                appendToMultiLine += 1

                'Loop through multiline parts
                For partsLoop = 1 To numParts

                    pubCountMultiLine += 1

                    If pubShowImportElements And pubCountMultiLine Mod 100 = 0 Then
                        frmplot.LabelNumMLines.Text = pubCountMultiLine
                        Application.DoEvents()
                    End If

                    If partsLoop <= pubSHPdimParts Then
                        ' lineID restarts at 0 for each part, so no segment joins the last vertex
                        ' of one part to the first vertex of the next.
                        lineID = 0
                        For locLoop = recParts(partsLoop) To recParts(partsLoop + 1) - 1
                            lineID = lineID + 1
                            pubImpAreaPoints(2).x = readBytesToDbl(ioBin, 8, 2, littleEndian)
                            pubImpAreaPoints(2).y = readBytesToDbl(ioBin, 8, 2, littleEndian)

                            int32bit = pubActiveLayer ' relict from cad format
                            locPt(2) = trafoIn(pubImpAreaPoints(2).x, pubImpAreaPoints(2).y)
                            If testIdent = True Then
                                ptID = testPoint(locPt(2).x, locPt(2).y)
                            Else
                                ptID = 0
                            End If

                            If ptID = 0 Then
                                countPoints += 1L ' counter for points
                                pubImpAreaPoints(2).ID = savePoint("P-SHP#" & extTag & "_" & pubCountMultiLine & "/" & partsLoop, _
                                 locPt(2).x, locPt(2).y, pubActiveColor, pubActivePSize, _
                                 int32bit, False, pubCountMultiPoint)
                                pubImpAreaPoints(2).old = False
                                If pubStopImport Then
                                    GoTo exitImp
                                End If
                            Else
                                pubImpAreaPoints(2).ID = ptID
                                pubImpAreaPoints(2).old = True
                            End If

                            'connect points
                            If lineID > 1 Then
                                ' From the second vertex of a part on, a segment from the previous
                                ' vertex (slot 1) to the current one (slot 2) is saved, or the ID
                                ' from testLine is reused. Polyline segment IDs go to
                                ' pubImpAreaLines(1).
                                If testIdent = True Then
                                    sid = testLine(locPt(1).x, locPt(1).y, locPt(2).x, locPt(2).y)
                                Else
                                    sid = 0
                                End If
                                If sid = 0 Then
                                    countLines += 1
                                    ID = saveLine("L-SHP#" & extTag & "_" & pubCountMultiLine & "/" & partsLoop, _
                                      pubImpAreaPoints(1).ID, pubImpAreaPoints(2).ID, _
                                      locPt(1).x, locPt(1).y, locPt(2).x, locPt(2).y, _
                                      pubActiveColor, pubActiveLinTyp, pubActiveLayer, _
                                      True, pubCountMultiLine, pubCountMultiLine2)
                                    pubImpAreaLines(1).ID = ID.line
                                    If pubStopImport Then
                                        GoTo exitImp
                                    End If
                                Else
                                    pubImpAreaLines(1).ID = sid
                                End If
                            End If
                            '//// special part for multilines here start
                            pubImpAreaPoints(1).x = pubImpAreaPoints(2).x
                            ' The current vertex becomes the previous one for the next segment.
                            ' Its ID and old flag must move too, because saveLine takes the start
                            ' point ID from slot 1.
                            pubImpAreaPoints(1).y = pubImpAreaPoints(2).y
                            pubImpAreaPoints(1).ID = pubImpAreaPoints(2).ID
                            pubImpAreaPoints(1).old = pubImpAreaPoints(2).old
                            locPt(1).x = locPt(2).x
                            locPt(1).y = locPt(2).y
                            '//// special part for multilines here end

                            If pubShowImportElements And countLines Mod 100 = 0 Then
                                ' This refresh is keyed to the count of new lines, not points, so
                                ' it runs on every vertex while that count stays at a multiple of
                                ' 100.
                                frmplot.LabelNumPsAll.Text = pubCountPoint
                                frmplot.LabelNumLines.Text = getActiveLines(0)
                                If getAvailPhysMemory(0) < minPhysMemory Then
                                    GoTo lowMemory
                                End If
                                System.Windows.Forms.Application.DoEvents()
                            End If

                        Next locLoop
                    End If
                Next partsLoop
            ElseIf defaultType = pubSHPpolygon Then
                graphTyp = 3

                loopParts = loopParts + 1

                recShapeType = readBytesToLng(ioBin, 4, 1, littleEndian)
                locExtent.xmin = readBytesToDbl(ioBin, 8, 2, littleEndian)
                locExtent.ymin = readBytesToDbl(ioBin, 8, 2, littleEndian)
                locExtent.xmax = readBytesToDbl(ioBin, 8, 2, littleEndian)
                locExtent.ymax = readBytesToDbl(ioBin, 8, 2, littleEndian)

                numParts = readBytesToLng(ioBin, 4, 1, littleEndian)
                numPoints = readBytesToLng(ioBin, 4, 1, littleEndian)

                k = 0
                For k1 = 1 To numParts
                    If k1 <= pubSHPdimParts Then
                        k = k1
                        recParts(k1) = readBytesToLng(ioBin, 4, 1, littleEndian) + 1
                    Else
                        MsgBox("Dimensioning of recParts not sufficient", _
                               MsgBoxStyle.Information, "SHP in")
                        readShape = False
                        If Not extTag = "x" Then pubCountImportExtents -= 1
                        GoTo exitImp
                    End If
                Next k1

                ' Same sentinel as in the polyline branch; for example, one ring of 5 vertices
                ' with offset 0 gives recParts 1 and 6.
                recParts(k + 1) = numPoints + 1

                pubCountMultiArea2 = pubCountMultiArea2 + 1 ' identifier of multiarea
                appendToMultiArea += 1

                'Loop through multipolygon parts
                For partsLoop = 1 To numParts

                    ' testIdent is restored from the caller's value at every part, because the
                    ' closing-vertex rule below forces it to True.
                    testIdent = testeIdent
                    pubCountMultiArea += 1

                    If partsLoop <= pubSHPdimParts Then
                        lineID = 0
                        For locLoop = recParts(partsLoop) To recParts(partsLoop + 1) - 1
                            ' Shapefile rings are closed, with the last vertex repeating the
                            ' first. Identity testing is therefore forced on for that vertex and
                            ' its closing segment, even when the caller turned testing off.
                            If locLoop = recParts(partsLoop + 1) - 1 Then testIdent = True
                            lineID += 1

                            pubImpAreaPoints(2).x = readBytesToDbl(ioBin, 8, 2, littleEndian)
                            pubImpAreaPoints(2).y = readBytesToDbl(ioBin, 8, 2, littleEndian)

                            int32bit = pubActiveLayer
                            locPt(2) = trafoIn(pubImpAreaPoints(2).x, pubImpAreaPoints(2).y)
                            If testIdent = True Then
                                ptID = testPoint(locPt(2).x, locPt(2).y)
                            Else
                                ptID = 0
                            End If
                            If ptID = 0 Then
                                countPoints += 1L ' count for all points
                                pubImpAreaPoints(2).ID = savePoint("P-SHP#" & extTag & "_" & pubCountMultiArea & "/" & partsLoop, _
                                    locPt(2).x, locPt(2).y, _
                                    pubActiveColor, pubActivePSize, _
                                    int32bit, False, pubCountMultiPoint)
                                pubImpAreaPoints(2).old = False
                                If pubStopImport Then
                                    GoTo exitImp
                                End If
                            Else
                                pubImpAreaPoints(2).ID = ptID
                                pubImpAreaPoints(2).old = True
                            End If

                            If lineID > 1 Then
                                If testIdent = True Then
                                    sid = testLine(locPt(1).x, locPt(1).y, locPt(2).x, locPt(2).y)
                                Else
                                    sid = 0
                                End If
                                If sid = 0 Then
                                    countLines += 1
                                    ' Ring edges are saved with False and with pubCountMultiLine
                                    ' in both counter positions, unlike the polyline segments
                                    ' above.
                                    ID = saveLine("L-SHP#" & extTag & "_" & pubCountMultiArea & "/" & partsLoop, _
                                      pubImpAreaPoints(1).ID, pubImpAreaPoints(2).ID, _
                                        locPt(1).x, locPt(1).y, locPt(2).x, locPt(2).y, _
                                        pubActiveColor, pubActiveLinTyp, pubActiveLayer, _
                                        False, pubCountMultiLine, pubCountMultiLine)
                                    pubImpAreaLines(2).ID = ID.line
                                    If pubStopImport Then
                                        GoTo exitImp
                                    End If
                                Else
                                    pubImpAreaLines(2).ID = sid
                                End If
                            End If

                            ' The point ID of vertex n goes to idRef(n), and the ID of the edge
                            ' ending at it goes to idRefLin(n-1). A ring longer than pubSizeIDref
                            ' vertices aborts the import.
                            If lineID <= pubSizeIDref Then
                                idRef(lineID) = pubImpAreaPoints(2).ID
                                If lineID > 1 Then idRefLin(lineID - 1) = pubImpAreaLines(2).ID
                            Else
                                MsgBox("Dimensioning of locVec not sufficient", _
                                    MsgBoxStyle.Information, "SHP in")
                                readShape = False
                                If Not extTag = "x" Then pubCountImportExtents -= 1
                                GoTo exitImp
                            End If

                            '//// special part for multipolygons here start
                            pubImpAreaPoints(1).x = pubImpAreaPoints(2).x
                            pubImpAreaPoints(1).y = pubImpAreaPoints(2).y
                            pubImpAreaPoints(1).ID = pubImpAreaPoints(2).ID
                            pubImpAreaPoints(1).old = pubImpAreaPoints(2).old
                            locPt(1).x = locPt(2).x
                            locPt(1).y = locPt(2).y
                            '//// special part for multipolygons here end

                            If pubShowImportElements And countAreas Mod 10 = 0 Then
                                ' countAreas changes only between rings, so within one ring this
                                ' refresh runs either on every vertex or on none.
                                frmplot.LabelNumPsAll.Text = pubCountPoint
                                frmplot.LabelNumLines.Text = getActiveLines(0)
                                frmplot.LabelNumAreas.Text = getActiveAreas(0)
                                If getAvailPhysMemory(0) < minPhysMemory Then
                                    GoTo lowMemory
                                End If
                                Application.DoEvents()
                            End If

                        Next locLoop
                    End If

                    ' Example: a square stored as 5 vertices fills idRef(1..5) and idRefLin(1..4).
                    ' Both counts become 4, so saveArea sees 4 corners and 4 edges, and the
                    ' repeated closing vertex is not counted.
                    idRef(0) = lineID - 1 ' reuse as point counter
                    idRefLin(0) = lineID - 1 ' reuse as line counter

                    countAreas += 1L   ' counter for area
                    done = True   ' allow drawing params etc.
                    ' The first part of a record is saved with the active color and any further
                    ' ring with color 0. All parts of the record share pubCountMultiArea2 as the
                    ' record identifier.
                    If partsLoop = 1 Then ' new area
                        done = True
                        areaID = saveArea("A-SHP#" & extTag & "_" & pubCountMultiArea & "/" & partsLoop, _
                            idRef, idRefLin, _
                            pubActiveColor, pubActiveAreaHatch, _
                            int32bit, True, pubCountMultiArea, pubCountMultiArea2)
                    Else
                        done = False
                        areaID = saveArea("A-SHP#" & extTag & "_" & pubCountMultiArea & "/" & partsLoop, _
                            idRef, idRefLin, _
                            0, _
                            pubActiveAreaHatch, _
                            int32bit, True, pubCountMultiArea, pubCountMultiArea2)
                    End If

                Next partsLoop
            Else
                ' Any type other than the point, polyline and polygon constants stops the import
                ' at the first record, after the header extent was already merged into pubMAT.
                If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                    MsgBox("Dieses Shape-Datenmodell wird nicht unterstützt.", _
                       MsgBoxStyle.Information, "Shape in")
                Else
                    MsgBox("This Shape Data Model is not supported.", _
          MsgBoxStyle.Information, "Shape in")
                End If
                If Not extTag = "x" Then pubCountImportExtents -= 1
                GoTo exitImp
            End If

        End While

        ioBin.Close()
        ioStru.Close()

        'force recognised imported points to extent
        If countPoints > 0 And Not extTag = "x" Then
            ' With no path separator in the name, LastIndexOf gives -1 and the whole name is kept.
            pubImportNames(pubCountImportExtents) = filename.Substring(filename.LastIndexOf(IO.Path.DirectorySeparatorChar) + 1)
            ' getImportExtent receives the point-name prefix with this file's tag. Vertices of all
            ' three shape kinds were saved under that prefix.
            pubImportExtents(pubCountImportExtents) = getImportExtent("P-SHP#" & extTag)
        ElseIf extTag = "x" Then
            ' leave pubCountImportExtents as is
        Else
            ' No new point was saved, so the reserved extent slot is given back.
            pubCountImportExtents -= 1
        End If
        fitToExtent(0)

        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            ' Lines and areas count only newly saved elements, with the record counts in
            ' parentheses; reused points and lines are not counted.
            MsgBox("Punkte: " & countPoints & vbNewLine & _
                   "Linien: " & countLines & "(" & appendToMultiLine & ")" & vbNewLine & "Flächen: " & _
                   countAreas & "(" & appendToMultiArea & ")" & vbNewLine, _
                    MsgBoxStyle.Information, "Import-Ergebnis")
        Else
            MsgBox("Points: " & countPoints & vbNewLine & _
                   "Lines: " & countLines & "(" & appendToMultiLine & ")" & vbNewLine & "Areas: " & _
                   countAreas & "(" & appendToMultiArea & ")" & vbNewLine, _
                    MsgBoxStyle.Information, "Import Result")
        End If

        pubGetActiveML = True
        ' graphTyp is the type of the last branch taken: 1 point, 2 polyline, 3 polygon. A file
        ' with no records leaves it 0.
        readDBaseUsingDataReader(graphTyp, pathDBF, startIndex)

        readShape = True
        ' Success jumps over the error labels to the shared cleanup.
        GoTo normalizeData
' Reached when pubStopImport is set after a save, when a record exceeds the part or vertex
' limits, or when the shape type is not supported.
exitImp:
        ' Error exits skip fitToExtent, the summary and the .dbf import. The stop-flag exits do
        ' not give the extent slot back.
        readShape = False
        GoTo normalizeData
lowMemory:
        ' After the message, control falls through into normalizeData; the extent slot reserved
        ' for this file stays taken.
        MsgBox("Available Physical Memory (" & getAvailPhysMemory(0).ToString & _
            "MB) in critical area. Import stopped!", MsgBoxStyle.Critical, "Import Stopped")
        readShape = False
normalizeData:
        ' On the success path the streams are already closed above; closing a closed stream again
        ' does nothing.
        ioBin.Close()
        ioStru.Close()
    End Function


    'Get integer values from file
    Private Function readBytesToLng(ByVal br As BinaryReader, ByVal numBytes As Integer, _
                                     ByVal type As Integer, ByVal byteOrder As Boolean) As Long
        ' VB array bounds are upper indices, so both arrays hold numBytes+1 bytes; only the first
        ' numBytes are used.
        Dim value(numBytes), bytes(numBytes) As Byte
        Dim j As Integer

        'Read values in again
        If byteOrder = True Then 'Little-Endian (LSB first)
            ' BinaryReader always decodes little-endian. type must be 1 and numBytes 2, 4 or 8;
            ' otherwise 0 is returned and no bytes are consumed.
            If type = 1 Then 'System.Integer 
                If numBytes = 2 Then 'Int16
                    readBytesToLng = br.ReadInt16
                ElseIf numBytes = 4 Then 'Int32
                    readBytesToLng = br.ReadInt32
                ElseIf numBytes = 8 Then 'Int64
                    readBytesToLng = br.ReadInt64
                Else
                    readBytesToLng = 0
                End If
            Else
                readBytesToLng = 0
            End If
        ElseIf byteOrder = False Then 'Big-Endian (MSB first)
            ' The bytes are reversed and then decoded by BitConverter in host order, which yields
            ' the big-endian value on a little-endian host. Example: 00 00 01 2C becomes 2C 01 00
            ' 00, and ToInt32 gives 300. Here an unsupported type or size still consumes numBytes
            ' bytes before returning 0.
            bytes = br.ReadBytes(numBytes)
            For j = 0 To numBytes - 1
                value(numBytes - 1 - j) = bytes(j)
            Next

            If type = 1 Then 'System.Integer
                If numBytes = 2 Then
                    readBytesToLng = BitConverter.ToInt16(value, 0)
                ElseIf numBytes = 4 Then
                    readBytesToLng = BitConverter.ToInt32(value, 0)
                ElseIf numBytes = 8 Then
                    readBytesToLng = BitConverter.ToInt64(value, 0)
                Else
                    readBytesToLng = 0
                End If
            Else
                readBytesToLng = 0
            End If
        End If
    End Function

    'Get floating point values from file
    Private Function readBytesToDbl(ByVal br As BinaryReader, ByVal numBytes As Integer, _
                                    ByVal type As Integer, ByVal byteOrder As Boolean) As Double
        ' Sized numBytes+1 for the same reason as in readBytesToLng; the extra byte is never used.
        Dim value(numBytes), bytes(numBytes) As Byte
        Dim j As Integer

        'Read values in again
        If byteOrder = True Then 'Little-Endian (LSB first)
            ' Only type 2 with 4 or 8 bytes is decoded; any other combination returns 0.0 without
            ' reading. readShape reads every double through this little-endian branch.
            If type = 2 Then 'System.Single
                If numBytes = 4 Then 'Single
                    readBytesToDbl = br.ReadSingle
                ElseIf numBytes = 8 Then 'Double
                    readBytesToDbl = br.ReadDouble
                Else
                    readBytesToDbl = 0.0
                End If
            Else
                readBytesToDbl = 0.0
            End If
        ElseIf byteOrder = False Then 'Big-Endian (MSB first)
            bytes = br.ReadBytes(numBytes)
            For j = 0 To numBytes - 1
                value(numBytes - 1 - j) = bytes(j)
            Next

            If type = 2 Then 'System.Single
                If numBytes = 4 Then
                    readBytesToDbl = BitConverter.ToSingle(value, 0)
                ElseIf numBytes = 8 Then
                    readBytesToDbl = BitConverter.ToDouble(value, 0)
                Else
                    readBytesToDbl = 0.0
                End If
            Else
                readBytesToDbl = 0.0
            End If
        End If
    End Function


#End Region

End Module

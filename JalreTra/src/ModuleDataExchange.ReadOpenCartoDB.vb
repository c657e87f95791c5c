Imports System.Xml

Partial Module ModuleDataExchange

    ''' <summary>
    ''' Reads one file as saveOpenCartoDBxml writes it: root Points, Lines or Areas, then one
    ''' element per object named after its class without the "OCDB_" prefix, whose children are the
    ''' attributes in schema order with the coordinates (longitude/latitude in degrees.minutes or
    ''' easting/northing, vertices separated by "#") before the last attribute. Each element name
    ''' becomes the class "OCDB_" & name. The file's coordinate type sets the In/Out system as the
    ''' writer does; for easting/northing the central meridian is asked. When testident is True,
    ''' points and segments found by testPoint/testLine are reused rather than created again.
    ''' Returns False if the file cannot be read or the meridian is not given.
    ''' </summary>
    Public Function readOpenCartoDBxml(ByVal filename As String, ByVal testident As Boolean) As Boolean
        Dim ocdbDoc As New XmlDocument
        Dim feature, child As XmlNode
        Dim grtyp, countAttr, n, k, theme, kind, psize As Integer
        Dim tag, extTag, msg As String
        Dim coordX, coordY As String
        Dim geographic As Boolean
        Dim crsSet As Boolean = False
        Dim optL0 As Integer
        ' Maps each element name to the classID that saveSchema returned, so each class is created
        ' only once per file and later objects with the same name reuse its ID. Its Count is the
        ' number of classes in the final report.
        Dim classIDs As New Dictionary(Of String, Long)
        Dim savesch As mgisSAVESCH
        Dim indices As mgisINDICES
        Dim countP, countL, countML, countA, isIn, multiID, multiID2 As Long
        ' One slot beyond pubSizeIDref lets an area with the full pubSizeIDref vertices repeat its
        ' first vertex at n+1 to close the ring. locpo only needs slots up to n because an area
        ' has n segments. Index 0 of locpx and locpo takes the count before saveArea.
        Dim normPoi(pubSizeIDref + 1) As mgisPOINTXY
        Dim locpx(pubSizeIDref + 1) As Long, locpo(pubSizeIDref) As Long
        Dim xs(), ys() As String

        ' The result stays False on every early exit and at importAbort. Only the path that
        ' reaches the final summary sets True.
        readOpenCartoDBxml = False
        Try
            ' With no resolver, Load does not fetch external resources such as a DTD that the file
            ' refers to.
            ocdbDoc.XmlResolver = Nothing
            ocdbDoc.Load(filename)
        Catch ex As Exception
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                MsgBox("Datei " & filename & " konnte nicht gelesen werden: " & vbCrLf & ex.Message, MsgBoxStyle.Critical, "openCartoDB")
            Else
                MsgBox("File " & filename & " could not be read: " & vbCrLf & ex.Message, MsgBoxStyle.Critical, "openCartoDB")
            End If
            Exit Function
        End Try

        ' The root name fixes the geometry type for the whole file. The type is passed to
        ' saveSchema and saveData, and it is also the minimum vertex count checked before objects
        ' are built.
        Select Case ocdbDoc.DocumentElement.Name
            Case "Points" : grtyp = 1
            Case "Lines" : grtyp = 2
            Case "Areas" : grtyp = 3
            Case Else
                If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                    MsgBox("Datei " & filename & " enthält keine openCartoDB-Punkte, -Linien oder -Flächen!", MsgBoxStyle.Critical, "openCartoDB")
                Else
                    MsgBox("File " & filename & " contains no openCartoDB Points, Lines or Areas!", MsgBoxStyle.Critical, "openCartoDB")
                End If
                Exit Function
        End Select

        ' Import extent slot as in readKML: all points of this import are named "P-OCDB#<slot>".
        If pubCountImportExtents < pubSizeImportExtents Then
            ' The slot is reserved before any object exists. If no point is created, the slot is
            ' given back after the loop. When all slots are used, extTag "x" still names the
            ' points, but no extent is recorded.
            pubCountImportExtents = pubCountImportExtents + 1
            extTag = pubCountImportExtents.ToString
        Else
            extTag = "x"
        End If

        ' Non-element nodes and a "metadata" element are skipped. So is any feature that lacks one
        ' of its two coordinate elements.
        For Each feature In ocdbDoc.DocumentElement.ChildNodes
            If feature.NodeType <> XmlNodeType.Element Or feature.Name = "metadata" Then Continue For
            tag = feature.Name

            ' attributes in file order, coordinates apart
            Dim names(feature.ChildNodes.Count) As String
            ' Both arrays are sized by the child count, so every attribute fits at index
            ' 1..countAttr and index 0 keeps the count as text. For example, the children name,
            ' code, longitude, latitude and remark give countAttr 3 with names(0) = "3".
            Dim values(feature.ChildNodes.Count) As String
            countAttr = 0 : coordX = "" : coordY = ""
            For Each child In feature.ChildNodes
                If child.NodeType <> XmlNodeType.Element Then Continue For
                Select Case child.Name
                    ' The coordinate element names decide how the vertices of this feature are
                    ' parsed. Only the first feature that has coordinates decides the In/Out
                    ' system below.
                    Case "longitude", "easting" : coordX = child.InnerText : geographic = (child.Name = "longitude")
                    Case "latitude", "northing" : coordY = child.InnerText
                    Case Else
                        countAttr = countAttr + 1
                        names(countAttr) = child.Name
                        values(countAttr) = child.InnerText
                End Select
            Next child
            names(0) = CStr(countAttr)
            values(0) = CStr(countAttr)
            ' Skipping here comes before any schema or system change. A file whose features all
            ' lack coordinates therefore creates no class and leaves the In/Out system as it was.
            If coordX = "" Or coordY = "" Then Continue For

            ' In/Out system as saveOpenCartoDBxml sets it (WGS84, UTM); the file has no meridian
            If Not crsSet Then
                ' The system is set once per call, from the first feature that has a full
                ' coordinate pair.
                crsSet = True
                pubCRSInOutDatum = enumCRSdatum.CRSwgs84
                pubCRSInOutProj = 1
                If geographic Then
                    pubCRSInOutTyp = enumCRStyp.CRStGeographic
                    pubCRSInOutL0 = 0
                Else
                    pubCRSInOutTyp = enumCRStyp.CRStProjected
                    optL0 = -1
                    ' Only UTM central meridians within ±180 pass. 9 gives (9+3) Mod 6 = 0 and is
                    ' accepted, while 10 gives 1 and is asked again. The start value -1 gives 2,
                    ' so the box appears at least once.
                    Do While optL0 < -180 Or optL0 > 180 Or ((optL0 + 3) Mod 6 <> 0)
                        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                            msg = InputBox("Bitte Bezugsmeridian für UTM-Projektion eingeben: ", "In/Out-System: L0", pubCRSInOutL0)
                        Else
                            msg = InputBox("Please enter Central Meridian for UTM Projection: ", "In/Out-System: L0", pubCRSInOutL0)
                        End If
                        ' An empty answer ends the import with False. This happens while the first
                        ' coordinate feature is handled, before any object is saved.
                        If msg = "" Then GoTo importAbort
                        ' "9.7" truncates to 9. Text that is not a number gives 0, which fails the
                        ' test ((0+3) Mod 6 = 3), so the box is shown again.
                        optL0 = Fix(Val(msg))
                    Loop
                    pubCRSInOutL0 = optL0
                End If
            End If

            ' The class is built from the attribute names of the first element with this name.
            ' Values of later elements with the same name are stored by position against that
            ' class.
            If Not classIDs.ContainsKey(tag) Then
                Dim schFlags(countAttr) As Boolean, schProp(countAttr, 2) As String
                ' Each attribute gets empty property strings, and its flag stays False, before the
                ' arrays are handed to saveSchema.
                For k = 1 To countAttr
                    schProp(k, 1) = "" : schProp(k, 2) = ""
                Next k
                savesch = saveSchema(grtyp, 0, "OCDB_" & tag, names, schFlags, schProp)
                classIDs.Add(tag, savesch.classID)
            End If

            ' Vertices are paired by position. n is capped by the shorter list and by
            ' pubSizeIDref, so extra vertices are dropped. For example, "12.30#12.45" with
            ' "47.10#47.20" gives n = 2.
            xs = coordX.Split("#") : ys = coordY.Split("#")
            n = Math.Min(Math.Min(xs.Length, ys.Length), pubSizeIDref)
            ' a point needs one vertex, a line two, an area three
            If n < grtyp Then Continue For
            For k = 1 To n
                If geographic Then
                    ' Degrees.minutes text is turned into decimal degrees before trafoIn converts
                    ' the pair into the normalized coordinates stored in normPoi.
                    normPoi(k) = trafoIn(formatDEGhex2DEGdec(xs(k - 1)), formatDEGhex2DEGdec(ys(k - 1)))
                Else
                    normPoi(k) = trafoIn(Val(xs(k - 1)), Val(ys(k - 1)))
                End If
            Next k

            If grtyp = 1 Then
                ' When testPoint finds a point at these coordinates, no point is created and no
                ' attribute data is stored for this feature.
                If testident Then isIn = testPoint(normPoi(1).x, normPoi(1).y) Else isIn = 0
                If isIn = 0 Then
                    countP = countP + 1
                    ' a code "<theme><kind>" (2001: peaks, kind 1) within the theme's icon rows takes
                    ' the size 100 + that row, which plotPointIcon draws as the row's icon
                    psize = pubActivePSize : k = Array.IndexOf(names, "code")
                    ' "2001" gives theme 2 and kind Val("001") = 1.
                    If k > 0 Then theme = Val(Left(values(k), 1)) : kind = Val(Mid(values(k), 2))
                    ' The kind must lie within 1..pubIconIndex(theme, 2). With a start row R in
                    ' pubIconIndex(theme, 1), kind 3 gives psize 100 + R + 2.
                    If k > 0 AndAlso kind >= 1 And kind <= pubIconIndex(theme, 2) Then psize = 100 + pubIconIndex(theme, 1) + kind - 1
                    savePoint("P-OCDB#" & extTag & "_" & CStr(countP), normPoi(1).x, normPoi(1).y, pubActiveColor, psize, pubActiveLayer, True, 0)
                    If pubStopImport Then GoTo importAbort
                    ' The data is attached to the object at the current pubCountPoint, so this
                    ' call must follow savePoint directly.
                    saveData(1, pubCountPoint, classIDs(tag), values)
                End If
                Continue For
            End If

            ' vertices of lines and areas are invisible points
            For k = 1 To n
                ' A vertex that is found again is reused by index, so the new segments connect to
                ' points already in the project.
                If testident Then isIn = testPoint(normPoi(k).x, normPoi(k).y) Else isIn = 0
                If isIn = 0 Then
                    countP = countP + 1
                    ' The value savePoint returns is kept as the vertex index for the segments and
                    ' for the area.
                    isIn = savePoint("P-OCDB#" & extTag & "_" & CStr(countP), normPoi(k).x, normPoi(k).y, pubActiveColor, pubActivePSize, pubActiveLayer, False, 0)
                    If pubStopImport Then GoTo importAbort
                End If
                ' Either the index that was found or the new one, so locpx(1..n) always holds the
                ' vertex chain in order.
                locpx(k) = isIn
            Next k

            If grtyp = 2 Then
                ' two vertices are a single line, more a polyline (as the digitizer saves them)
                multiID = 0 : multiID2 = 0
                ' Every segment of one polyline shares these multi IDs. A two-vertex line keeps 0
                ' for both. countML is the polyline count shown in parentheses in the report.
                If n > 2 Then
                    pubCountMultiLine = pubCountMultiLine + 1
                    pubCountMultiLine2 = pubCountMultiLine2 + 1
                    multiID = pubCountMultiLine : multiID2 = pubCountMultiLine2
                    countML = countML + 1
                End If
                For k = 1 To n - 1
                    ' n vertices give n-1 segments, so 4 vertices give 3. A segment that is found
                    ' again is neither created nor given data, and it is not counted.
                    If testident Then isIn = testLine(normPoi(k).x, normPoi(k).y, normPoi(k + 1).x, normPoi(k + 1).y) Else isIn = 0
                    If isIn = 0 Then
                        countL = countL + 1
                        saveLine("L-OCDB#" & extTag & "_" & CStr(countL), locpx(k), locpx(k + 1), normPoi(k).x, normPoi(k).y, normPoi(k + 1).x, normPoi(k + 1).y, pubActiveColor, pubActiveLinTyp, pubActiveLayer, True, multiID, multiID2)
                        If pubStopImport Then GoTo importAbort
                        ' Each new segment gets its own copy of the feature's values, at the line
                        ' index that saveLine has just assigned.
                        saveData(2, pubCountLine, classIDs(tag), values)
                    End If
                Next k
            Else
                ' ring of invisible segments, the last one closing back to the first vertex
                locpx(n + 1) = locpx(1) : normPoi(n + 1) = normPoi(1)
                ' n vertices give n segments. A triangle gives 1-2, 2-3 and 3-1, the last one
                ' using the copy at n+1.
                For k = 1 To n
                    If testident Then isIn = testLine(normPoi(k).x, normPoi(k).y, normPoi(k + 1).x, normPoi(k + 1).y) Else isIn = 0
                    If isIn = 0 Then
                        ' Boundary segments are invisible, share one name without a counter, carry
                        ' no multi IDs and no attribute data, and are not counted in countL.
                        indices = saveLine("L-OCDB#" & extTag, locpx(k), locpx(k + 1), normPoi(k).x, normPoi(k).y, normPoi(k + 1).x, normPoi(k + 1).y, pubActiveColor, pubActiveLinTyp, pubActiveLayer, False, 0, 0)
                        ' The line index from saveLine goes into locpo, as does a segment index
                        ' found by testLine.
                        isIn = indices.line
                    End If
                    locpo(k) = isIn
                Next k
                ' Element 0 of both arrays carries the count n that goes with the chains in 1..n.
                locpx(0) = n : locpo(0) = n
                pubCountMultiArea = pubCountMultiArea + 1
                pubCountMultiArea2 = pubCountMultiArea2 + 1
                countA = countA + 1
                ' Each area gets fresh multi IDs of its own. The boundary segments above keep 0.
                saveArea("A-OCDB#" & extTag & "_" & CStr(countA), locpx, locpo, pubActiveColor, pubActiveAreaHatch, pubActiveLayer, True, pubCountMultiArea, pubCountMultiArea2)
                If pubStopImport Then GoTo importAbort
                ' The feature's values are attached to the area just saved, at the current
                ' pubCountArea.
                saveData(3, pubCountArea, classIDs(tag), values)
            End If
        Next feature

        ' countP also counts invisible vertices, so a file that holds only lines or areas still
        ' records an extent. The extent is asked for by the name prefix given to every point of
        ' this import.
        If countP > 0 And extTag <> "x" Then
            pubImportNames(pubCountImportExtents) = IO.Path.GetFileName(filename)
            pubImportExtents(pubCountImportExtents) = getImportExtent("P-OCDB#" & extTag)
        ElseIf extTag <> "x" Then
            ' The slot is released when nothing new was created, for example when testident finds
            ' every object already present.
            pubCountImportExtents = pubCountImportExtents - 1
        End If
        fitToExtent(0)
        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            ' The counts cover only newly created objects. Points include invisible vertices, and
            ' Lines exclude area boundaries.
            MsgBox(classIDs.Count & " Objektarten wurden gelesen: " & vbCrLf & "Punkte: " & CStr(countP) & vbCrLf & "Linien: " & CStr(countL) & " (" & CStr(countML) & ")" & vbCrLf & "Flächen: " & CStr(countA), MsgBoxStyle.Information, "Import-Ergebnis")
        Else
            MsgBox(classIDs.Count & " Object Classes were read: " & vbCrLf & "Points: " & CStr(countP) & vbCrLf & "Lines: " & CStr(countL) & " (" & CStr(countML) & ")" & vbCrLf & "Areas: " & CStr(countA), MsgBoxStyle.Information, "Import Result")
        End If
        readOpenCartoDBxml = True
        Exit Function

' Reached on a cancelled meridian or when pubStopImport is set. Objects saved so far remain, and
' the reserved extent slot is neither filled nor released.
importAbort:
        readOpenCartoDBxml = False
    End Function

    ''' <summary>
    ''' Inverse of formatDEGdec2DEGhex: "12.30" (degrees.minutes) gives 12.5, "-7.15" gives -7.25.
    ''' </summary>
    Private Function formatDEGhex2DEGdec(ByVal degreeStr As String) As Double
        ' The part after the dot is read as whole minutes: "12.30" gives 12 + 30/60, but "12.5"
        ' gives 12 + 5/60. Parts after a second dot are ignored.
        Dim parts() As String = degreeStr.Trim.Split(".")
        Dim degreeAbso As Double

        ' The sign is taken from the text rather than from the degrees, so "-0.30" gives -0.5 even
        ' though Val("-0") is 0.
        degreeAbso = Math.Abs(Val(parts(0)))
        If parts.Length > 1 Then degreeAbso = degreeAbso + Val(parts(1)) / 60
        If degreeStr.Trim.StartsWith("-") Then degreeAbso = -degreeAbso
        formatDEGhex2DEGdec = degreeAbso
    End Function

    ''' <summary>
    ''' Writes the project overview as plain text: program, date, project files, reference system,
    ''' extent, object counts, layers and object classes with their attributes and objects.
    ''' Returns False, after a message, if the file cannot be written.
    ''' </summary>
    Public Function makeContents(ByVal filename As String) As Boolean
        Dim fileNr As Integer
        Dim i, j As Long
        Dim txt As String
        ' The counts are indexed by the cls value of each object's attribute record, in the range
        ' 0..pubCountSchema.
        Dim clsCount(pubCountSchema) As Long

        ' objects per class
        For i = 1 To pubCountPoint
            ' Only objects that are both active and visible count, so per-class totals can be
            ' lower than the number of stored objects.
            If pubPlotPoint(i).activ And pubPlotPoint(i).vis Then clsCount(pubPlotData(pubPlotPoint(i).attr).cls) += 1
        Next i
        For i = 1 To pubCountLine
            If pubPlotLine(i).activ And pubPlotLine(i).vis Then clsCount(pubPlotData(pubPlotLine(i).attr).cls) += 1
        Next i
        For i = 1 To pubCountArea
            If pubPlotArea(i).activ And pubPlotArea(i).vis Then clsCount(pubPlotData(pubPlotArea(i).attr).cls) += 1
        Next i

        ' The result stays False unless every line is written.
        makeContents = False
        fileNr = FreeFile()
        Try
            ' Output mode creates the file or overwrites an existing one.
            FileOpen(fileNr, filename, OpenMode.Output)
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                PrintLine(fileNr, MGISlogo & MGISvers & " - Projektübersicht vom " & Now.ToString)
                PrintLine(fileNr, "")
                PrintLine(fileNr, "Dateien:")
                PrintLine(fileNr, "  Projekt:   " & cfgFile)
                PrintLine(fileNr, "  Punkte:    " & pointFile)
                PrintLine(fileNr, "  Linien:    " & lineFile)
                PrintLine(fileNr, "  Flächen:   " & areaFile)
                PrintLine(fileNr, "  Texte:     " & textFile)
                PrintLine(fileNr, "  Attribute: " & dataFile)
                PrintLine(fileNr, "  Schema:    " & schemaFile)
                PrintLine(fileNr, "")
                txt = "Referenzsystem: "
            Else
                PrintLine(fileNr, MGISlogo & MGISvers & " - Project Overview of " & Now.ToString)
                PrintLine(fileNr, "")
                PrintLine(fileNr, "Files:")
                PrintLine(fileNr, "  Project:    " & cfgFile)
                PrintLine(fileNr, "  Points:     " & pointFile)
                PrintLine(fileNr, "  Lines:      " & lineFile)
                PrintLine(fileNr, "  Areas:      " & areaFile)
                PrintLine(fileNr, "  Texts:      " & textFile)
                PrintLine(fileNr, "  Attributes: " & dataFile)
                PrintLine(fileNr, "  Schema:     " & schemaFile)
                PrintLine(fileNr, "")
                txt = "Reference System: "
            End If
            ' The type, datum and unit names come from lookup arrays indexed by the main system
            ' codes. The projection is added only for projected systems.
            txt = txt & pubCRStyp(pubCRSMainTyp) & ", " & pubCRSdatum(pubCRSMainDatum)
            If pubCRSMainTyp = enumCRStyp.CRStProjected Then txt = txt & ", " & pubCRSproj(pubCRSMainProj)
            PrintLine(fileNr, txt & ", " & pubCRSunit(pubCRSMainUnit) & ", L0 = " & pubCRSMainL0)
            PrintLine(fileNr, "Extent: x " & pubMAT.xmin & " .. " & pubMAT.xmax & ", y " & pubMAT.ymin & " .. " & pubMAT.ymax)
            PrintLine(fileNr, "")
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                ' The totals come from the counting helpers and so can differ from the per-class
                ' counts in clsCount.
                PrintLine(fileNr, "Punkte: " & getVisiblePoints(0) & ", Linien: " & getActiveLines(0) & " (Polylinien: " & getActiveMultiLines(0) & ")" & _
                          ", Flächen: " & getActiveAreas(0) & ", Texte: " & getActiveTexts(0) & ", Objektarten: " & getActiveClasses(0) & ", Layer: " & pubCountLayer)
                PrintLine(fileNr, "")
                PrintLine(fileNr, "Layer:")
            Else
                PrintLine(fileNr, "Points: " & getVisiblePoints(0) & ", Lines: " & getActiveLines(0) & " (Polylines: " & getActiveMultiLines(0) & ")" & _
                          ", Areas: " & getActiveAreas(0) & ", Texts: " & getActiveTexts(0) & ", Object Classes: " & getActiveClasses(0) & ", Layers: " & pubCountLayer)
                PrintLine(fileNr, "")
                PrintLine(fileNr, "Layers:")
            End If
            For i = 1 To pubCountLayer
                If pubLanguage = eLanguage.LANGUAGE_GERMAN Then txt = IIf(pubLayerOnOff(i), " (an)", " (aus)") Else txt = IIf(pubLayerOnOff(i), " (on)", " (off)")
                PrintLine(fileNr, "  " & i & " " & pubLayer(i) & txt)
            Next i
            PrintLine(fileNr, "")
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then PrintLine(fileNr, "Objektarten:") Else PrintLine(fileNr, "Object Classes:")
            For i = 1 To pubCountSchema
                ' Inactive classes are left out, but the printed number stays the schema index, so
                ' gaps show where classes are inactive.
                If Not pubDataSchema(i).activ Then Continue For
                txt = ""
                ' aNames(0) holds the attribute count as text, the layout that readSchema fills.
                For j = 1 To CLng(pubDataSchema(i).aNames(0))
                    If j > 1 Then txt = txt & ", "
                    txt = txt & pubDataSchema(i).aNames(j)
                Next j
                ' Each line gives the class index, name, geometry type name, the number of active
                ' visible objects, and then the attribute names.
                PrintLine(fileNr, "  " & i & " " & pubDataSchema(i).name & " (" & pubGraphTyp(pubDataSchema(i).grtyp) & ", " & clsCount(i) & "): " & txt)
            Next i
            FileClose(fileNr)
            makeContents = True
        Catch ex As Exception
            ' FileClose also runs when the failure happened at FileOpen.
            FileClose(fileNr)
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                MsgBox("Datei " & filename & " konnte nicht geschrieben werden: " & vbCrLf & ex.Message, MsgBoxStyle.Critical, "Übersicht")
            Else
                MsgBox("File " & filename & " could not be written: " & vbCrLf & ex.Message, MsgBoxStyle.Critical, "Overview")
            End If
        End Try
    End Function
End Module

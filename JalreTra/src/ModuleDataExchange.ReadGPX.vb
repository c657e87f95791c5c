' Imports a GPX file into the drawing as points, lines and attribute records. It first saves an
' attribute schema with Name, Time and Height columns, then loads the XML and widens the map
' extent from the metadata bounds. Three passes follow in a fixed order: tracks, then routes, then
' waypoints. Each pass transforms lon/lat through trafoIn, saves points, and for tracks and routes
' saves a line between each pair of successive points, with one saveData record per new line or
' new waypoint. The counters j, l1 and l2 carry across all passes, and the two pubImpAreaPoints
' and pnts slots hand the previous point on to the next iteration.
Imports System.IO
Imports System.Xml
Imports JalreTra.ModuleGlobal
Imports JalreTra.ModuleBaseGeom
Imports JalreTra.ModuleStringFormating
Imports JalreTra.ModuleFieldFunctions
Imports JalreTra.ModuleBaseData

Partial Module ModuleDataExchange

    ''' <summary>
    ''' Returns False if the file cannot be loaded, a tag list cannot be fetched, pubStopImport is
    ''' set after a save, or physical memory falls below minPhysMemory. An error while interpreting
    ''' one section is shown in a message, and the next section still runs. When testident is True,
    ''' points and lines already present at the same transformed coordinates are reused, not
    ''' duplicated.
    ''' </summary>
    Public Function readGPXdata(ByVal filename As String, ByVal testident As Boolean) As Boolean
        'Daten einlesen ohne Datei-Dialog (zB Drag/Drop)
        Dim i, j, a, b As Long
        Dim n, k As Integer
        Dim l1, l2, f1, f2 As Long
        Dim key As String
        Dim geoList As XmlNodeList
        Dim xmlDoc As New XmlDocument
        Dim dateiname, ablageName As String
        Dim Zeile As Long
        Dim zaehl, zeitIndex As Integer
        Dim defindx As mgisINDICES
        Dim jAnz As Long
        Dim lid As Long
        Dim spaltenNam(), spaltenDat() As String
        Dim spaltenAuth() As Boolean
        Dim attrAuth(,) As String
        Dim extTag As String
        Dim eleIndex As Integer
        Dim pdar() As Long
        Dim pdarold() As Long
        Dim pidsav, cpsav As Long
        ' Slots 1 and 2 hold transformed coordinates. In tracks, slot 1 is the previous point and
        ' slot 2 the current one. Routes use them the other way round.
        Dim pnts(pubSizeIDref) As mgisPOINTXY
        Dim result As Boolean
        Dim addattr As mgisSAVESCH
        addattr = Nothing
        Dim DateiErw(7) As String
        ' The arrays hold 6 entries but only indices 0 to 3 are used, for the column count and the
        ' three columns.
        ReDim spaltenNam(5), spaltenAuth(5), attrAuth(5, 2), spaltenDat(5), pdarold(pubSizeIDref), pdar(pubSizeIDref)
        defindx = Nothing
        readGPXdata = False
        Dim schid, POKID As Long
        Dim wert As String
        Dim graphTyp As Integer

        dateiname = filename
        ' Keeps the file name between the last path separator and the first dot after it, e.g.
        ' "C:\gps\tour.day1.gpx" gives "tour". It names the attribute schema.
        ablageName = filename.Substring(filename.LastIndexOf(IO.Path.DirectorySeparatorChar) + 1, filename.IndexOf(".", filename.LastIndexOf(IO.Path.DirectorySeparatorChar) + 1) - filename.LastIndexOf(IO.Path.DirectorySeparatorChar) - 1)

        'Strukturinfo vorgeben
        n = 3
        ' Slot 0 holds the column count, stored as the text "3", and the column names follow in
        ' slots 1 to 3. spaltenDat uses the same layout for values.
        spaltenNam(0) = n
        spaltenNam(1) = "Name"
        spaltenNam(2) = "Time"
        spaltenNam(3) = "Height"
        ' Index 0 of spaltenAuth and attrAuth is left unset; only the three columns are
        ' initialised.
        For i = 1 To n
            spaltenAuth(i) = False
            attrAuth(i, 1) = ""
            attrAuth(i, 2) = ""
        Next
        graphTyp = 1
        ' The schema is saved as graphTyp 1 under ablageName. Its classID, kept in schid, goes
        ' into every saveData call of this import, for line records and point records alike.
        addattr = saveSchema(graphTyp, 0, ablageName, spaltenNam, spaltenAuth, attrAuth)
        schid = addattr.classID

        cpsav = pubCountPoint + 1
        spaltenDat(0) = n
        wert = ""
        extTag = ""

        Try
            ' With no resolver, Load does not fetch external DTDs or entities that the file refers
            ' to.
            xmlDoc.XmlResolver = Nothing
            xmlDoc.Load(filename)
            readGPXdata = True
        Catch ex As Exception
            readGPXdata = False
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                MsgBox("Datei " & filename & " konnte nicht gelesen werden: " & vbNewLine & ex.ToString, vbOKOnly + vbCritical, "GPX")
            Else
                MsgBox("File" & filename & " could not be read: " & vbNewLine & ex.ToString, vbOKOnly + vbCritical, "GPX")
            End If
            Exit Function
        End Try

        'Metadaten lesen
        Try
            ' GetElementsByTagName matches an element's qualified name at any depth. GPX elements
            ' in a default namespace have no prefix, so "metadata" matches them.
            geoList = xmlDoc.GetElementsByTagName("metadata")
        Catch ex As Exception
            readGPXdata = False
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                MsgBox("Features konnten nicht gelesen werden: " & vbNewLine & ex.ToString, vbOKOnly + vbInformation, "Metadata")
            Else
                MsgBox("Features could not be read: " & vbNewLine & ex.ToString, vbOKOnly + vbInformation, "Metadata")
            End If
            Exit Function
        End Try

        Try
            ' This takes the bounds element of metadata, its attributes by name. Longitude goes to
            ' x and latitude to y, and both corners are taken into the main system like the track
            ' points.
            pnts(1).x = geoList.Item(0).Item("bounds").Attributes("minlon").InnerText
            pnts(1).y = geoList.Item(0).Item("bounds").Attributes("minlat").InnerText
            pnts(2).x = geoList.Item(0).Item("bounds").Attributes("maxlon").InnerText
            pnts(2).y = geoList.Item(0).Item("bounds").Attributes("maxlat").InnerText
            ' The bounds attribute strings are turned into numbers by VB's implicit conversion,
            ' which follows the current culture, whereas the points below use Val.
            pnts(1) = trafoIn(pnts(1).x, pnts(1).y)
            pnts(2) = trafoIn(pnts(2).x, pnts(2).y)
            ' The extent can only grow. The minimum corner can lower xmin/ymin, and the maximum
            ' corner can raise xmax/ymax. For example, if xmin is 500 and the transformed minlon
            ' gives 420, xmin becomes 420; a value of 600 leaves it at 500.
            If pnts(1).x < pubMAT.xmin Then
                pubMAT.xmin = pnts(1).x
            End If
            If pnts(2).x > pubMAT.xmax Then
                pubMAT.xmax = pnts(2).x
            End If
            If pnts(1).y < pubMAT.ymin Then
                pubMAT.ymin = pnts(1).y
            End If
            If pnts(2).y > pubMAT.ymax Then
                pubMAT.ymax = pnts(2).y
            End If
            ' The view fits the widened extent before any point is read, and it is fitted again
            ' after all sections.
            fitToExtent(0)
        Catch ex As Exception
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                MsgBox("GPX-Metadaten konnten nicht interpretiert werden: " & vbNewLine & ex.ToString, vbOKOnly + vbInformation, "Metadata")
            Else
                MsgBox("GPX Metadata could not be interpreted: " & vbNewLine & ex.ToString, vbOKOnly + vbInformation, "Metadata")
            End If
        End Try

        'Tracks Lesen
        'Schemadaten bestimmen
        Zeile = 0
        j = 0
        l1 = 0
        l2 = 0
        pidsav = 0
        cpsav = pubCountData

        Try
            geoList = xmlDoc.GetElementsByTagName("trk")
        Catch ex As Exception
            readGPXdata = False
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                MsgBox("Features konnten nicht gelesen werden: " & vbNewLine & ex.ToString, vbOKOnly + vbCritical, "Features (Tracks)")
            Else
                MsgBox("Features could not be read: " & vbNewLine & ex.ToString, vbOKOnly + vbCritical, "Features (Tracks)")
            End If
            Exit Function
        End Try
        Try
            ' If a free extent slot exists, the counter is raised and its number becomes the tag
            ' in every point and line name of this section. Otherwise the tag is "x" and no extent
            ' is recorded.
            If pubCountImportExtents < pubSizeImportExtents Then
                pubCountImportExtents = pubCountImportExtents + 1
                extTag = pubCountImportExtents.ToString
            Else
                extTag = "x"
            End If

            jAnz = geoList.Count
            For i = 1 To jAnz 'Zählervariable über die Trackliste
                ' The scan leaves zaehl at the index of the last child named "name", or at -1 if
                ' there is none.
                zaehl = -1
                For k = 1 To geoList(i - 1).ChildNodes.Count
                    If (geoList(i - 1).ChildNodes(k - 1)).Name = "name" Then
                        zaehl = k - 1
                    End If
                Next

                key = geoList.Item(i - 1).ChildNodes.Item(0).Name
                wert = ""
                If zaehl = -1 Then
                    wert = wert
                Else
                    wert = geoList.Item(i - 1).ChildNodes.Item(0).InnerText
                End If
                ' This Name value is written into the record of every line saved for this track,
                ' across all its segments. It is empty when no name child exists.
                spaltenDat(1) = wert

                Dim trkList As XmlNodeList = geoList.Item(i - 1).ChildNodes

                For a = 1 To trkList.Count 'Zählervariable über den Inhalt eines Tracks
                    ' Only trkseg children are read; other track children are skipped.
                    If trkList.Item(a - 1).Name = "trkseg" Then 'Start eines neuen Segments

                        ' l2 counts segments here and routes later, and it appears in parentheses
                        ' in the final message. Both multiline counters go up once per segment and
                        ' are passed to every saveLine of that segment.
                        l2 = l2 + 1
                        pubCountMultiLine = pubCountMultiLine + 1
                        pubCountMultiLine2 = pubCountMultiLine2 + 1
                        Dim trKseg As XmlNodeList = trkList.Item(a - 1).ChildNodes
                        ' Resetting Zeile means the first point of a segment is never joined to
                        ' the last point of the previous segment.
                        Zeile = 0

                        For b = 1 To trKseg.Count 'Durchlauf der Punkte eines Segments
                            Zeile = Zeile + 1
                            zeitIndex = -1 : eleIndex = -1
                            ' Time and elevation are found by scanning the point's children; the
                            ' last match wins and -1 means absent.
                            For k = 1 To trKseg(b - 1).ChildNodes.Count
                                If trKseg(b - 1).ChildNodes(k - 1).Name = "time" Then
                                    zeitIndex = k - 1
                                End If
                                If trKseg(b - 1).ChildNodes(k - 1).Name = "ele" Then
                                    eleIndex = k - 1
                                End If
                            Next

                            ' The lat attribute is taken as y and lon as x, in either order on
                            ' the element. Val always reads a dot as the decimal point and yields
                            ' 0 for empty or non-numeric text.
                            pubImpAreaPoints(2).x = Val(trKseg(b - 1).Attributes("lon").InnerText)
                            pubImpAreaPoints(2).y = Val(trKseg(b - 1).Attributes("lat").InnerText)
                            ' The Time column stores the raw element text, or an empty string when
                            ' there is no time element.
                            If zeitIndex = -1 Then
                                spaltenDat(2) = ""
                            Else
                                spaltenDat(2) = trKseg(b - 1).ChildNodes(zeitIndex).InnerText
                            End If
                            ' A missing ele gives height 0. The height then also fills the Height
                            ' column, converted to text.
                            If eleIndex = -1 Then
                                pubImpAreaPoints(2).z = 0.0
                            Else
                                pubImpAreaPoints(2).z = Val(trKseg(b - 1).ChildNodes(eleIndex).InnerText)
                            End If
                            spaltenDat(3) = pubImpAreaPoints(2).z

                            ' pnts(2) is the current point in the main system, while pnts(1) still
                            ' holds the previous one from the end of the last iteration.
                            pnts(2) = trafoIn(pubImpAreaPoints(2).x, pubImpAreaPoints(2).y)
                            'Testen ob Punkt schon vorhanden
                            If testident Then
                                POKID = testPoint(pnts(2).x, pnts(2).y)
                            Else
                                POKID = 0
                            End If

                            If POKID = 0 Then
                                ' j counts every point read, new or reused, so reused points also
                                ' advance the numbering. With extTag "4" and j = 57, the name is
                                ' "P-GPXT#4_57"; when no extent slot was free, it is
                                ' "P-GPXT#x_57".
                                j = j + 1
                                pubImpAreaPoints(2).ID = savePoint("P-GPXT#" & extTag & "_" & j, pnts(2).x, pnts(2).y, pubActiveColor, 2, pubActiveLayer, False, 0)
                                pubImpAreaPoints(2).old = False
                                ' The stop flag is checked after each save. Leaving here returns
                                ' False and skips the later sections, the final fit and the
                                ' summary.
                                If pubStopImport Then
                                    readGPXdata = False
                                    Exit Function 'wenn abbruchflag gesetzt
                                End If
                                ' The point is hidden and has no record of its own; the line that ends
                                ' here carries its values.
                            Else
                                j = j + 1
                                pubImpAreaPoints(2).ID = POKID
                                pubImpAreaPoints(2).old = True
                            End If

                            ' The first point of a segment only becomes the previous point. From
                            ' the second point on, a line runs from the previous point (f1) to the
                            ' current one (f2). A segment of 4 points gives 3 lines, named with
                            ' "/2", "/3" and "/4".
                            If Zeile > 1 Then

                                If testident Then
                                    ' If a line with these endpoints already exists, no new line
                                    ' or record is saved; its ID is kept instead.
                                    lid = testLine(pnts(1).x, pnts(1).y, pnts(2).x, pnts(2).y)
                                Else
                                    lid = 0
                                End If

                                If lid = 0 Then
                                    l1 = l1 + 1
                                    f1 = pubImpAreaPoints(1).ID
                                    f2 = pubImpAreaPoints(2).ID
                                    ' l1 counts only new lines, across all sections. With extTag
                                    ' "4", l1 = 12 and Zeile = 3, the name is "L-GPXT#4_12/3".
                                    defindx = saveLine("L-GPXT#" & extTag & "_" & l1 & "/" & Zeile, f1, f2, pnts(1).x, pnts(1).y, pnts(2).x, pnts(2).y, pubActiveColor, pubActiveLinTyp, pubActiveLayer, True, pubCountMultiLine, pubCountMultiLine2)
                                    pubImpAreaLines(1).ID = defindx.line
                                    If pubStopImport Then 'wenn abbruchflag gesetzt
                                        readGPXdata = False
                                        Exit Function
                                    End If
                                    graphTyp = 2
                                    ' The record is type 2 (line) with pubCountLine as its index.
                                    ' It carries the track name plus the time and height of the
                                    ' line's end point.
                                    result = saveData(graphTyp, pubCountLine, schid, spaltenDat)
                                    cpsav = cpsav + 1

                                    ' The labels update only when a new line is saved while j is a
                                    ' multiple of 100. Since reused points also advance j, a
                                    ' multiple can pass without an update.
                                    If pubShowImportElements And j Mod 100 = 0 Then
                                        frmplot.LabelNumPoints.Text = getActivePoints(0).ToString
                                        frmplot.LabelNumPsAll.Text = pubCountPoint.ToString
                                        frmplot.LabelNumLines.Text = getActiveLines(0).ToString
                                        frmplot.LabelNumMLines.Text = getActiveMultiLines(0).ToString
                                        ' DoEvents lets the form repaint the labels and handle
                                        ' pending events between batches.
                                        If getAvailPhysMemory(0) < minPhysMemory Then
                                            MsgBox("Available Physical Memory (" & getAvailPhysMemory(0).ToString & "MB) in critical area. Import stopped!", vbOKOnly + vbCritical, "Import Stopped")
                                            readGPXdata = False
                                            Exit Function
                                        Else
                                            Application.DoEvents()
                                        End If
                                    End If


                                Else
                                    pubImpAreaLines(1).ID = lid
                                End If

                            End If
                            ' The current point becomes the previous one for every point read,
                            ' including the first of a segment and points whose line was reused.
                            pubImpAreaPoints(1).x = pubImpAreaPoints(2).x
                            pubImpAreaPoints(1).y = pubImpAreaPoints(2).y
                            pubImpAreaPoints(1).ID = pubImpAreaPoints(2).ID
                            pubImpAreaPoints(1).old = pubImpAreaPoints(2).old
                            pnts(1).x = pnts(2).x
                            pnts(1).y = pnts(2).y
                        Next

                    End If

                Next
            Next



            ' The slot is kept only if at least one track point was read; since j starts at 0,
            ' this matches the j > pidsav test of the later sections. The stored name is the part
            ' after the last separator, for example "tour.day1.gpx". Otherwise the reserved slot
            ' is given back.
            If j > 0 And extTag <> "x" Then
                pubImportNames(pubCountImportExtents) = filename.Substring(filename.LastIndexOf(IO.Path.DirectorySeparatorChar) + 1)
                pubImportExtents(pubCountImportExtents) = getImportExtent("P-GPXT#" & extTag)
            Else
                If extTag <> "x" Then
                    pubCountImportExtents = pubCountImportExtents - 1
                End If
            End If

        Catch ex As Exception
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                MsgBox("GPX-Daten konnten nicht interpretiert werden: " & vbNewLine & ex.ToString, vbOKOnly + vbCritical, "GPX In (Tracks)")
            Else
                MsgBox("GPX Data could not be interpreted: " & vbNewLine & ex.ToString, vbOKOnly + vbCritical, "GPX In (Tracks)")
            End If
            ' After an error the reserved slot is released, but points and lines already saved
            ' stay in the drawing.
            If extTag <> "x" Then pubCountImportExtents = pubCountImportExtents - 1
        End Try


        'Routen
        'Schemadaten bestimmen
        Zeile = 0
        ' j counts on through the sections; pidsav keeps its value at this section's start.
        pidsav = j
        cpsav = pubCountData

        Try
            geoList = xmlDoc.GetElementsByTagName("rte")
        Catch ex As Exception
            readGPXdata = False
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                MsgBox("Features konnten nicht gelesen werden: " & vbNewLine & ex.ToString, vbOKOnly + vbCritical, "Features (Routes)")
            Else
                MsgBox("Features could not be read: " & vbNewLine & ex.ToString, vbOKOnly + vbCritical, "Features (Routes)")
            End If
            Exit Function
        End Try
        Try
            ' Each section reserves its own slot, so one file can add up to three import extents.
            If pubCountImportExtents < pubSizeImportExtents Then
                pubCountImportExtents = pubCountImportExtents + 1
                extTag = pubCountImportExtents.ToString
            Else
                extTag = "x"
            End If
            jAnz = geoList.Count
            For i = 1 To jAnz 'Zählervariable über die Routenliste
                ' Each route forms one multiline, raised once per route and counted in l2 like a
                ' track segment.
                l2 = l2 + 1
                pubCountMultiLine = pubCountMultiLine + 1
                pubCountMultiLine2 = pubCountMultiLine2 + 1
                zaehl = -1
                For k = 1 To geoList(i - 1).ChildNodes.Count
                    If (geoList(i - 1).ChildNodes(k - 1)).Name = "name" Then
                        zaehl = k - 1
                    End If
                Next

                key = geoList.Item(i - 1).ChildNodes.Item(0).Name
                wert = ""
                If zaehl = -1 Then
                    wert = wert
                Else
                    wert = geoList.Item(i - 1).ChildNodes.Item(0).InnerText
                End If
                spaltenDat(1) = wert

                Dim trkList As XmlNodeList = geoList.Item(i - 1).ChildNodes

                Zeile = 0
                For a = 1 To trkList.Count 'Zählervariable über den Inhalt einer Route
                    If trkList.Item(a - 1).Name = "rtept" Then
                        Zeile = Zeile + 1
                        ' Route points are direct children of rte, so trKseg just aliases the
                        ' route's child list and b = a. Non-rtept children are skipped but still
                        ' advance a.
                        Dim trKseg As XmlNodeList = trkList
                        b = a

                        zeitIndex = -1 : eleIndex = -1
                        For k = 1 To trKseg(b - 1).ChildNodes.Count
                            If trKseg(b - 1).ChildNodes(k - 1).Name = "time" Then
                                zeitIndex = k - 1
                            End If
                            If trKseg(b - 1).ChildNodes(k - 1).Name = "ele" Then
                                eleIndex = k - 1
                            End If
                        Next

                        ' Here slot 1 is the current point and slot 2 the previous one, the
                        ' reverse of the track pass.
                        pubImpAreaPoints(1).x = Val(trKseg(b - 1).Attributes("lon").InnerText)
                        pubImpAreaPoints(1).y = Val(trKseg(b - 1).Attributes("lat").InnerText)
                        If zeitIndex = -1 Then
                            spaltenDat(2) = ""
                        Else
                            spaltenDat(2) = trKseg(b - 1).ChildNodes(zeitIndex).InnerText
                        End If
                        If eleIndex = -1 Then
                            pubImpAreaPoints(1).z = 0.0
                        Else
                            pubImpAreaPoints(1).z = Val(trKseg(b - 1).ChildNodes(eleIndex).InnerText)
                        End If
                        spaltenDat(3) = pubImpAreaPoints(1).z


                        pnts(1) = trafoIn(pubImpAreaPoints(1).x, pubImpAreaPoints(1).y)

                        'Testen ob Punkt schon vorhanden
                        If testident Then
                            POKID = testPoint(pnts(1).x, pnts(1).y)
                        Else
                            POKID = 0
                        End If


                        If POKID = 0 Then 'Ja neuer Punkt
                            j = j + 1
                            pubImpAreaPoints(1).ID = savePoint("P-GPXR#" & extTag & "_" & j, pnts(1).x, pnts(1).y, pubActiveColor, 2, pubActiveLayer, False, 0)
                            pubImpAreaPoints(1).old = False
                            If pubStopImport Then
                                readGPXdata = False
                                Exit Function 'wenn abbruchflag gesetzt
                            End If
                        Else
                            j = j + 1
                            pubImpAreaPoints(1).ID = POKID
                            pubImpAreaPoints(1).old = True
                        End If

                        If Zeile > 1 Then

                            If testident Then
                                lid = testLine(pnts(1).x, pnts(1).y, pnts(2).x, pnts(2).y)
                            Else
                                lid = 0
                            End If

                            If lid = 0 Then
                                l1 = l1 + 1
                                f1 = pubImpAreaPoints(1).ID
                                f2 = pubImpAreaPoints(2).ID

                                ' This line runs from the current point f1 back to the previous
                                ' point f2, the opposite direction to track lines. The coordinate
                                ' pairs follow the same order.
                                defindx = saveLine("L-GPXR#" & extTag & "_" & l1 & "/" & Zeile, f1, f2, pnts(1).x, pnts(1).y, pnts(2).x, pnts(2).y, pubActiveColor, pubActiveLinTyp, pubActiveLayer, True, pubCountMultiLine, pubCountMultiLine2)
                                pubImpAreaLines(1).ID = defindx.line
                                If pubStopImport Then 'wenn abbruchflag gesetzt
                                    readGPXdata = False
                                    Exit Function
                                End If

                                graphTyp = 2
                                result = saveData(graphTyp, pubCountLine, schid, spaltenDat)
                                cpsav = cpsav + 1

                                If pubShowImportElements And j Mod 100 = 0 Then
                                    frmplot.LabelNumPoints.Text = getActivePoints(0).ToString
                                    frmplot.LabelNumPsAll.Text = pubCountPoint.ToString
                                    frmplot.LabelNumLines.Text = getActiveLines(0).ToString
                                    frmplot.LabelNumMLines.Text = getActiveMultiLines(0).ToString
                                    If getAvailPhysMemory(0) < minPhysMemory Then
                                        MsgBox("Available Physical Memory (" & getAvailPhysMemory(0).ToString & "MB) in critical area. Import stopped!", vbOKOnly + vbCritical, "Import Stopped")
                                        readGPXdata = False
                                        Exit Function
                                    Else
                                        Application.DoEvents()
                                    End If
                                End If


                            Else
                                pubImpAreaLines(1).ID = lid
                            End If

                        End If
                        ' The current point moves into slot 2 to serve as the previous point for
                        ' the next rtept.
                        pubImpAreaPoints(2).x = pubImpAreaPoints(1).x
                        pubImpAreaPoints(2).y = pubImpAreaPoints(1).y
                        pubImpAreaPoints(2).ID = pubImpAreaPoints(1).ID
                        pubImpAreaPoints(2).old = pubImpAreaPoints(1).old
                        pnts(2).x = pnts(1).x
                        pnts(2).y = pnts(1).y


                    End If

                Next
            Next

            ' pidsav holds j from the section's start, so only points read in this section keep
            ' the extent slot.
            If j > pidsav And extTag <> "x" Then
                pubImportNames(pubCountImportExtents) = filename.Substring(filename.LastIndexOf(IO.Path.DirectorySeparatorChar) + 1)
                pubImportExtents(pubCountImportExtents) = getImportExtent("P-GPXR#" & extTag)
            Else
                If extTag <> "x" Then
                    pubCountImportExtents = pubCountImportExtents - 1
                End If
            End If

        Catch ex As Exception
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                MsgBox("GPX-Daten konnten nicht interpretiert werden: " & vbNewLine & ex.ToString, vbOKOnly + vbCritical, "GPX In (Routes)")
            Else
                MsgBox("GPX Data could not be interpreted: " & vbNewLine & ex.ToString, vbOKOnly + vbCritical, "GPX In (Routes)")
            End If
            If extTag <> "x" Then pubCountImportExtents = pubCountImportExtents - 1
        End Try

        'Waypoints
        'Schemadaten bestimmen
        Zeile = 0
        pidsav = j
        cpsav = pubCountData

        Try
            geoList = xmlDoc.GetElementsByTagName("wpt")
        Catch ex As Exception
            readGPXdata = False
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                MsgBox("Features konnten nicht gelesen werden: " & vbNewLine & ex.ToString, vbOKOnly + vbCritical, "Features (Waypoints)")
            Else
                MsgBox("Features could not be read: " & vbNewLine & ex.ToString, vbOKOnly + vbCritical, "Features (Waypoints)")
            End If
            Exit Function
        End Try
        Try
            If pubCountImportExtents < pubSizeImportExtents Then
                pubCountImportExtents = pubCountImportExtents + 1
                extTag = pubCountImportExtents.ToString
            Else
                extTag = "x"
            End If
            jAnz = geoList.Count
            For i = 1 To jAnz 'Zählervariable über die Wegpunktliste
                ' pubCountMultiPoint rises once for every waypoint, whether it is saved or reused.
                pubCountMultiPoint = pubCountMultiPoint + 1
                zaehl = -1 : zeitIndex = -1 : eleIndex = -1
                For k = 1 To geoList(i - 1).ChildNodes.Count
                    If geoList(i - 1).ChildNodes(k - 1).Name = "name" Then
                        zaehl = k - 1
                    End If
                    If geoList(i - 1).ChildNodes(k - 1).Name = "time" Then
                        zeitIndex = k - 1
                    End If
                    If geoList(i - 1).ChildNodes(k - 1).Name = "ele" Then
                        eleIndex = k - 1
                    End If
                Next

                ' Unlike tracks and routes, the waypoint name is read from the matched name child
                ' itself.
                If zaehl <> -1 Then
                    key = geoList.Item(i - 1).ChildNodes.Item(zaehl).Name
                End If
                wert = ""
                If zaehl = -1 Then
                    wert = wert
                Else
                    wert = geoList.Item(i - 1).ChildNodes.Item(zaehl).InnerText
                End If
                spaltenDat(1) = wert

                pubImpAreaPoints(1).x = Val(geoList(i - 1).Attributes("lon").InnerText)
                pubImpAreaPoints(1).y = Val(geoList(i - 1).Attributes("lat").InnerText)
                If zeitIndex = -1 Then
                    spaltenDat(2) = ""
                Else
                    spaltenDat(2) = geoList(i - 1).ChildNodes(zeitIndex).InnerText
                End If
                If eleIndex = -1 Then
                    pubImpAreaPoints(1).z = 0.0
                Else
                    pubImpAreaPoints(1).z = Val(geoList(i - 1).ChildNodes(eleIndex).InnerText)
                End If
                spaltenDat(3) = pubImpAreaPoints(1).z


                pnts(1) = trafoIn(pubImpAreaPoints(1).x, pubImpAreaPoints(1).y)
                'Testen ob Punkt schon vorhanden
                If testident Then
                    POKID = testPoint(pnts(1).x, pnts(1).y)
                Else
                    POKID = 0
                End If
                If POKID = 0 Then
                    j = j + 1
                    ' Waypoints are saved with the flag True, unlike track and route points. Each
                    ' gets its own type 1 record keyed by pubCountPoint, while reused waypoints
                    ' get no new record.
                    pubImpAreaPoints(1).ID = savePoint("P-GPXW#" & extTag & "_" & j, pnts(1).x, pnts(1).y, pubActiveColor, 2, pubActiveLayer, True, 0)
                    pubImpAreaPoints(1).old = False
                    If pubStopImport Then
                        readGPXdata = False
                        Exit Function 'wenn abbruchflag gesetzt
                    End If
                    graphTyp = 1
                    cpsav = cpsav + 1
                    result = saveData(graphTyp, pubCountPoint, schid, spaltenDat)
                Else
                    j = j + 1
                    pubImpAreaPoints(1).ID = POKID
                    pubImpAreaPoints(1).old = True
                End If
            Next

            If j > pidsav And extTag <> "x" Then
                pubImportNames(pubCountImportExtents) = filename.Substring(filename.LastIndexOf(IO.Path.DirectorySeparatorChar) + 1)
                pubImportExtents(pubCountImportExtents) = getImportExtent("P-GPXW#" & extTag)
            Else
                If extTag <> "x" Then
                    pubCountImportExtents = pubCountImportExtents - 1
                End If
            End If

        Catch ex As Exception
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                MsgBox("GPX-Daten konnten nicht interpretiert werden: " & vbNewLine & ex.ToString, vbOKOnly + vbCritical, "GPX In (Waypoints)")
            Else
                MsgBox("GPX Data could not be interpreted: " & vbNewLine & ex.ToString, vbOKOnly + vbCritical, "GPX In (Waypoints)")
            End If
            If extTag <> "x" Then pubCountImportExtents = pubCountImportExtents - 1
        End Try

        fitToExtent(0)
        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            MsgBox("Punkte: " & j & vbNewLine & "Linien: " & l1 & "(" & l2 & ")" & vbNewLine, vbOKOnly + vbInformation, "Import-Ergebnis")
        Else
            MsgBox("Points: " & j & vbNewLine & "Lines: " & l1 & "(" & l2 & ")" & vbNewLine, vbOKOnly + vbInformation, "Import Result")
        End If
        pubGetActiveML = True
        ' The function returns True here even when a section's Catch reported an interpretation
        ' error.
        readGPXdata = True
    End Function


End Module

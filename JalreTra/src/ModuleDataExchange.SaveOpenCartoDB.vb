' Exports the active, visible plot features whose schema name starts with "OCDB" to as many as
' three XML files (points, lines and areas), named from the given filename. Before any coordinate
' is converted, it sets the shared pubCRSInOut* globals from geoOrPrj and utmL0, so every trafoOut
' call below runs after that choice is made. Each section writes a temporary file in the current
' directory. It then copies that file line by line to the final name, swapping characters on the
' way, and deletes the temporary file. Lines take two passes: the first measures runs of
' consecutive multiline segments, and the second joins each run into one element. A message box
' then reports the counts in German or English.
Partial Module ModuleDataExchange

    ''' <summary>
    ''' filename needs at least four characters, because its last four (for example ".xml") are
    ''' replaced by "Pnt.xml", "Lin.xml" or "Are.xml", so "map.xml" gives "mapPnt.xml". utmL0 is
    ''' used only when geoOrPrj is not 2. There is no Try block, so I/O errors propagate and True is
    ''' the only value returned.
    ''' </summary>
    Public Function saveOpenCartoDBxml(ByVal filename As String, ByVal geoOrPrj As Integer, ByVal utmL0 As Integer) As Boolean
        Dim datum1 As System.DateTime
        Dim nrP As Long
        Dim dataIdx As Long
        Dim multiLineTyp As Long
        Dim scaleX As Double
        Dim scaleY As Double
        Dim transX As Double
        Dim transY As Double
        Dim covar01 As Double
        Dim covar02 As Double
        Dim covar12 As Double

        Dim lineNr As Long
        Dim multiLineNr As Long
        Dim areaNr As Long
        Dim fileNr As Integer
        Dim fileNrTmp As Integer
        Dim tmpS As String
        Dim tmpFilename As String
        Dim tmpid As Long
        Dim tmpA As Long
        Dim tmpE As Long

        Dim ii As Long
        Dim tmpMat As mgisCSMATH
        Dim pX(2) As mgisPOINTXY
        Dim ring, dp, tl, number, aValue, mID, tmpDE As Long
        Dim iR, barContMult As Long
        ' Sized one past the largest of the four feature counts, which is an upper bound on the
        ' number of multiline runs, since that cannot exceed pubCountLine. From index 1 on, it
        ' holds the segment count of each run found in the first line pass.
        Dim lineContMult(CInt(max2(pubCountMultiPoint, max2(pubCountLine, max2(pubCountMultiLine, pubCountMultiArea)))) + 1) As Long
        Dim lineStart As Boolean = False
        Dim aP, aL, aA As Long
        Dim eL, eA As Long
        Dim d1, d1max, d10 As Long
        Dim poi As Long
        Dim specCharFound As Boolean
        Dim tmpChar As Char
        Dim datestr, timestr As String
        Dim tm As System.DateTime
        Dim tmp2 As String
        Dim tmInt As Long
        Dim oNa As String
        Dim oLe As Long
        Dim ovTyp As Integer
        Dim li As Long
        Dim cPnt, oA, oB As Long
        Dim s1, tl1, tl2 As Long

        ' This check only produces a warning, and the export continues whatever specCharAtts
        ' returns.
        specCharFound = specCharAtts(0, pubUmlautReplChar)
        If specCharFound = True Then
            MsgBox("Warning: Some Attribute Names/Values contain non-compatible Characters!", MsgBoxStyle.Exclamation, "Check Umlaute")
        End If

        datum1 = System.DateTime.Today
        ' Day and month are not zero-padded, while the time below pads each field to two digits,
        ' for example hour 9, minute 5, second 7 gives "09:05:07".
        datestr = datum1.Date.Day & "." & datum1.Date.Month & "." & datum1.Date.Year
        tm = Now
        timestr = Format(tm.Hour, "00") & ":" & Format(tm.Minute, "00") & ":" & Format(tm.Second, "00")

        ' Any value other than 2 selects projected output. Both branches fix the datum to WGS84
        ' and pubCRSInOutProj to 1, and only the type and L0 differ.
        If geoOrPrj = 2 Then 'Geodatics WGS84
            pubCRSInOutTyp = enumCRStyp.CRStGeographic
            pubCRSInOutL0 = 0
            pubCRSInOutDatum = enumCRSdatum.CRSwgs84
            pubCRSInOutProj = 1
        Else  'UTM
            pubCRSInOutTyp = enumCRStyp.CRStProjected
            pubCRSInOutL0 = utmL0
            pubCRSInOutDatum = enumCRSdatum.CRSwgs84
            pubCRSInOutProj = 1
        End If

        'points file
        If getActivePoints(0) > 0 Then
            ' OpenMode.Output truncates any existing file of this name in the current working
            ' directory. The same temporary name is reused on every export.
            tmpFilename = "tmpPnt.xml"
            fileNr = FreeFile()
            FileOpen(fileNr, tmpFilename, OpenMode.Output)
            ' The export bounds come from the pubMAT extent, converted corner by corner. pX(1)
            ' becomes the lower-left corner and pX(2) the upper-right corner.
            With tmpMat
                .xmin = pubMAT.xmin
                .ymin = pubMAT.ymin
                .xmax = pubMAT.xmax
                .ymax = pubMAT.ymax
            End With
            pX(1) = trafoOut(tmpMat.xmin, tmpMat.ymin)
            pX(2) = trafoOut(tmpMat.xmax, tmpMat.ymax)

            PrintLine(fileNr, "<?xml version='1.0' encoding='UTF-8'?>")
            ' cfgFile must contain a dot at index 3 or later, or Substring throws. The cut also
            ' drops the three characters before the dot, so "survey_01.cfg" gives "survey".
            PrintLine(fileNr, "<!-- openCartoDB POINTS created by JalreTra  at " & datestr & " at " & timestr & " from Data Set " & cfgFile.Substring(0, cfgFile.LastIndexOf(".") - 3) & " -->")
            PrintLine(fileNr, "<!-- coordinates: -->")
            If geoOrPrj = 2 Then
                PrintLine(fileNr, "<!-- * positions in degrees.minutes -->")
            Else
                PrintLine(fileNr, "<!-- * positions in UTM/WGS84 -->")
            End If
            PrintLine(fileNr, "<!-- * heights in meters -->")

            PrintLine(fileNr, "<Points xmlns:ns1='http://www.mapdata.example'>")
            PrintLine(fileNr, "    <metadata>")
            ' These Double values use default string conversion, so a locale comma in them is
            ' turned into a dot by the copy pass below.
            PrintLine(fileNr, "        <bounds minlat='" & pX(1).y & "' minlon='" & pX(1).x & "' maxlat='" & pX(2).y & "' maxlon='" & pX(2).x & "' />")
            PrintLine(fileNr, "        <system datum='WGS84' proj='UTM' />")
            PrintLine(fileNr, "    </metadata>")
            nrP = 0
            For poi = 1 To pubCountPoint
                dataIdx = pubPlotPoint(poi).attr
                tmpA = pubPlotData(dataIdx).cls
                ' Substring(0, 4) throws for schema names shorter than four characters. The tag
                ' written next drops the first five characters, so "OCDB_Tree" becomes "Tree".
                If pubPlotPoint(poi).activ And pubPlotPoint(poi).vis And pubDataSchema(tmpA).name.Substring(0, 4) = "OCDB" Then
                    nrP = nrP + 1
                    PrintLine(fileNr, "    <" & pubDataSchema(tmpA).name.Substring(5) & ">")
                    ' aNames(0) holds the attribute count n. Attributes 1 to n-1 come before the
                    ' coordinates and attribute n follows them. For example, with n = 4, three
                    ' attributes precede the geometry and the fourth is written after it.
                    For aP = 1 To pubDataSchema(tmpA).aNames(0) - 1
                        PrintLine(fileNr, "            <" & pubDataSchema(tmpA).aNames(aP) & ">" & xmlValue(pubPlotData(dataIdx).attr(aP)) & "</" & pubDataSchema(tmpA).aNames(aP) & ">")
                    Next aP
                    'geom coordinates
                    pX(1) = trafoOut(pubPlotPoint(poi).x, pubPlotPoint(poi).y)
                    ' Geographic output goes through formatDEGdec2DEGhex. Projected output uses
                    ' six decimals, with whatever decimal separator the current culture gives.
                    If geoOrPrj = 2 Then 'Geodatics WGS84
                        PrintLine(fileNr, "            <longitude>" & formatDEGdec2DEGhex(pX(1).x) & "</longitude>")
                        PrintLine(fileNr, "            <latitude>" & formatDEGdec2DEGhex(pX(1).y) & "</latitude>")
                    Else
                        PrintLine(fileNr, "            <easting>" & Format(pX(1).x, "0.000000") & "</easting>")
                        PrintLine(fileNr, "            <northing>" & Format(pX(1).y, "0.000000") & "</northing>")
                    End If
                    aP = pubDataSchema(tmpA).aNames(0)
                    PrintLine(fileNr, "            <" & pubDataSchema(tmpA).aNames(aP) & ">" & xmlValue(pubPlotData(dataIdx).attr(aP)) & "</" & pubDataSchema(tmpA).aNames(aP) & ">")
                    PrintLine(fileNr, "    </" & pubDataSchema(tmpA).name.Substring(5) & ">")
                End If
            Next poi
            PrintLine(fileNr, "</Points>")
            FileClose(fileNr)

            'reformat data with "." as decimal separator
            fileNr = FreeFile()
            FileOpen(fileNr, tmpFilename, OpenMode.Input)
            fileNrTmp = FreeFile()
            FileOpen(fileNrTmp, filename.Substring(0, filename.Length - 4) & "Pnt.xml", OpenMode.Output)
            Do While Not EOF(fileNr)
                tmpS = LineInput(fileNr)
                ' This turns commas from a locale decimal separator into dots; attribute text
                ' was written by xmlValue and holds none. After that, every "*" becomes a comma,
                ' so the header lines "<!-- * positions ..." come out as "<!-- , positions ...".
                tmpS = tmpS.Replace(",", ".")
                PrintLine(fileNrTmp, tmpS.Replace("*", ","))
            Loop
            FileClose(fileNr)
            ' The temporary file is already closed at this point, so it can be deleted before the
            ' output handle is closed.
            Kill(tmpFilename)
            FileClose(fileNrTmp)
        End If

        'lines file
        If getActiveLines(0) > 0 Then
            tmpFilename = "tmpLin.xml"
            fileNr = FreeFile()
            FileOpen(fileNr, tmpFilename, OpenMode.Output)
            With tmpMat
                .xmin = pubMAT.xmin
                .ymin = pubMAT.ymin
                .xmax = pubMAT.xmax
                .ymax = pubMAT.ymax
            End With
            pX(1) = trafoOut(tmpMat.xmin, tmpMat.ymin)
            pX(2) = trafoOut(tmpMat.xmax, tmpMat.ymax)

            PrintLine(fileNr, "<?xml version='1.0' encoding='UTF-8'?>")
            PrintLine(fileNr, "<!-- openCartoDB LINES created by JalreTra  at " & datestr & " at " & timestr & " from Data Set " & cfgFile.Substring(0, cfgFile.LastIndexOf(".") - 3) & " -->")
            PrintLine(fileNr, "<!-- coordinates: -->")
            If geoOrPrj = 2 Then
                PrintLine(fileNr, "<!-- * positions in degrees.minutes -->")
            Else
                PrintLine(fileNr, "<!-- * positions in UTM/WGS84 -->")
            End If
            PrintLine(fileNr, "<!-- * heights in meters -->")

            PrintLine(fileNr, "<Lines xmlns:ns1='http://www.mapdata.example'>")
            PrintLine(fileNr, "    <metadata>")
            PrintLine(fileNr, "        <bounds minlat='" & pX(1).y & "' minlon='" & pX(1).x & "' maxlat='" & pX(2).y & "' maxlon='" & pX(2).x & "' />")
            PrintLine(fileNr, "        <system datum='WGS84' proj='UTM' />")
            PrintLine(fileNr, "    </metadata>")
            'calc length of multilines
            oLe = -1 : oA = 0 : oB = 0
            For li = 1 To pubCountLine
                tmpA = pubPlotLine(li).attr
                If (pubPlotData(tmpA).multi <> 0) And pubPlotLine(li).activ And pubPlotLine(li).vis Then
                    ovTyp = pubPlotData(tmpA).multi
                    If (ovTyp <> oLe) Or (ovTyp = 0) Then
                        ' When a new value begins, the finished run's length is stored under its
                        ' index before oA moves on.
                        If (li <> 1) Then lineContMult(oA) = oB
                        oLe = ovTyp
                        oB = 1
                        oA = oA + 1
                    Else
                        oB = oB + 1
                    End If
                End If
            Next
            ' Stores the last run. d10 becomes the number of runs. With no multiline segments, oA
            ' stays 0 and d10 = 0, so the second pass never starts a run.
            lineContMult(oA) = oB
            d10 = oA

            ' Second-pass state: tl1 counts the multiline segments seen, tl2 is the cumulative
            ' segment index where the current run ends, and d1 counts the vertices collected.
            oLe = -1 : oA = 0 : oB = 0 : cPnt = 0
            tl2 = 0 : tl1 = 0
            lineNr = 0 : multiLineNr = 0
            tmpS = "" : tmp2 = ""

            For li = 1 To pubCountLine
                tmpA = pubPlotLine(li).attr
                ovTyp = pubPlotData(tmpA).multi
                tmpE = pubPlotData(tmpA).cls
                If pubPlotLine(li).activ And pubPlotLine(li).vis And pubDataSchema(tmpE).name.Substring(0, 4) = "OCDB" Then
                    If (pubPlotData(tmpA).multi <> 0) And pubPlotLine(li).activ Then
                        'line part of multiline
                        tl1 = tl1 + 1
                        ' A new run starts once tl1 passes the end of the current run. oB becomes
                        ' that run's vertex count, which is its segment count plus one. With runs
                        ' of 3 and 2, segment 1 sets oB = 4 and tl2 = 3, and segment 4 sets oB = 3
                        ' and tl2 = 5.
                        If (tl1 > tl2) And (oA < d10) Then
                            oA = oA + 1
                            oB = lineContMult(oA) + 1
                            tl2 = tl2 + lineContMult(oA)
                            lineStart = True
                        Else
                            lineStart = False
                        End If
                    Else
                        'simple line
                        oB = 1
                    End If
                    ' A simple line becomes its own element, with start and end joined by "#"
                    ' inside each coordinate tag.
                    If oB = 1 Then
                        lineNr = lineNr + 1
                        tmpA = pubPlotLine(li).attr
                        tmpE = pubPlotData(tmpA).cls
                        'attributes
                        PrintLine(fileNr, "    <" & pubDataSchema(tmpE).name.Substring(5) & ">")
                        For aL = 1 To pubDataSchema(tmpE).aNames(0) - 1
                            PrintLine(fileNr, "            <" & pubDataSchema(tmpE).aNames(aL) & ">" & xmlValue(pubPlotData(tmpA).attr(aL)) & "</" & pubDataSchema(tmpE).aNames(aL) & ">")
                        Next aL
                        'geom
                        tmpid = pubPlotLine(li).aID : tmpDE = pubPlotLine(li).eID
                        pX(1) = trafoOut(pubPlotPoint(tmpid).x, pubPlotPoint(tmpid).y)
                        pX(2) = trafoOut(pubPlotPoint(tmpDE).x, pubPlotPoint(tmpDE).y)
                        If geoOrPrj = 2 Then 'Geodatics WGS84
                            PrintLine(fileNr, "            <longitude>" & formatDEGdec2DEGhex(pX(1).x) & "#" & formatDEGdec2DEGhex(pX(2).x) & "</longitude>")
                            PrintLine(fileNr, "            <latitude>" & formatDEGdec2DEGhex(pX(1).y) & "#" & formatDEGdec2DEGhex(pX(2).y) & "</latitude>")
                        Else
                            PrintLine(fileNr, "            <easting>" & Format(pX(1).x, "0.000000") & "#" & Format(pX(2).x, "0.000000") & "</easting>")
                            PrintLine(fileNr, "            <northing>" & Format(pX(1).y, "0.000000") & "#" & Format(pX(2).y, "0.000000") & "</northing>")
                        End If
                        aL = pubDataSchema(tmpE).aNames(0)
                        PrintLine(fileNr, "            <" & pubDataSchema(tmpE).aNames(aL) & ">" & xmlValue(pubPlotData(tmpA).attr(aL)) & "</" & pubDataSchema(tmpE).aNames(aL) & ">")
                        PrintLine(fileNr, "    </" & pubDataSchema(tmpE).name.Substring(5) & ">")
                    Else
                        ' At the start of a run, the element is opened with the first segment's
                        ' leading attributes. The coordinate strings are seeded with both of that
                        ' segment's endpoints, so d1 starts at 2.
                        If lineStart Then
                            lineNr = lineNr + 1
                            multiLineNr = multiLineNr + 1
                            d1 = 2
                            tmpA = pubPlotLine(li).attr
                            tmpE = pubPlotData(tmpA).cls
                            PrintLine(fileNr, "    <" & pubDataSchema(tmpE).name.Substring(5) & ">")
                            For aL = 1 To pubDataSchema(tmpE).aNames(0) - 1
                                PrintLine(fileNr, "            <" & pubDataSchema(tmpE).aNames(aL) & ">" & xmlValue(pubPlotData(tmpA).attr(aL)) & "</" & pubDataSchema(tmpE).aNames(aL) & ">")
                            Next aL
                            'geom
                            tmpid = pubPlotLine(li).aID : tmpDE = pubPlotLine(li).eID
                            pX(1) = trafoOut(pubPlotPoint(tmpid).x, pubPlotPoint(tmpid).y)
                            pX(2) = trafoOut(pubPlotPoint(tmpDE).x, pubPlotPoint(tmpDE).y)
                            If geoOrPrj = 2 Then 'Geodatics WGS84
                                tmpS = formatDEGdec2DEGhex(pX(1).x) & "#" & formatDEGdec2DEGhex(pX(2).x)
                                tmp2 = formatDEGdec2DEGhex(pX(1).y) & "#" & formatDEGdec2DEGhex(pX(2).y)
                            Else
                                tmpS = Format(pX(1).x, "0.000000") & "#" & Format(pX(2).x, "0.000000")
                                tmp2 = Format(pX(1).y, "0.000000") & "#" & Format(pX(2).y, "0.000000")
                            End If
                        Else
                            ' Each later segment adds only its end point. The chain therefore
                            ' takes each segment to begin where the previous one ended, and d1
                            ' counts the vertices.
                            lineNr = lineNr + 1
                            d1 = d1 + 1
                            tmpDE = pubPlotLine(li).eID
                            pX(1) = trafoOut(pubPlotPoint(tmpDE).x, pubPlotPoint(tmpDE).y)
                            If geoOrPrj = 2 Then 'Geodatics WGS84
                                tmpS = tmpS & "#" & formatDEGdec2DEGhex(pX(1).x)
                                tmp2 = tmp2 & "#" & formatDEGdec2DEGhex(pX(1).y)
                            Else
                                tmpS = tmpS & "#" & Format(pX(1).x, "0.000000")
                                tmp2 = tmp2 & "#" & Format(pX(1).y, "0.000000")
                            End If
                        End If
                        ' d1 reaches oB when the run's last segment has been added, and only then
                        ' are the coordinates written. tmpA and tmpE now come from this last
                        ' segment, so the trailing attribute and closing tag come from it, while
                        ' the leading attributes came from the first segment.
                        If (d1 = oB) Then
                            'coordinates
                            If geoOrPrj = 2 Then
                                PrintLine(fileNr, "            <longitude>" & tmpS & "</longitude>")
                                PrintLine(fileNr, "            <latitude>" & tmp2 & "</latitude>")
                            Else
                                PrintLine(fileNr, "            <easting>" & tmpS & "</easting>")
                                PrintLine(fileNr, "            <northing>" & tmp2 & "</northing>")
                            End If
                            aL = pubDataSchema(tmpE).aNames(0)
                            PrintLine(fileNr, "            <" & pubDataSchema(tmpE).aNames(aL) & ">" & xmlValue(pubPlotData(tmpA).attr(aL)) & "</" & pubDataSchema(tmpE).aNames(aL) & ">")
                            PrintLine(fileNr, "    </" & pubDataSchema(tmpE).name.Substring(5) & ">")
                            ' The strings are cleared so the next run or simple line starts empty.
                            tmpS = "" : tmp2 = ""
                        End If
                    End If
                End If
            Next li
            PrintLine(fileNr, "</Lines>")
            FileClose(fileNr)

            'reformat data with "." as decimal separator
            fileNr = FreeFile()
            FileOpen(fileNr, tmpFilename, OpenMode.Input)
            fileNrTmp = FreeFile()
            ' Same copy pass as for points, ending in "Lin.xml".
            FileOpen(fileNrTmp, filename.Substring(0, filename.Length - 4) & "Lin.xml", OpenMode.Output)
            Do While Not EOF(fileNr)
                tmpS = LineInput(fileNr)
                tmpS = tmpS.Replace(",", ".")
                PrintLine(fileNrTmp, tmpS.Replace("*", ","))
            Loop
            FileClose(fileNr)
            Kill(tmpFilename)
            FileClose(fileNrTmp)
        End If

        'areas file
        If getActiveAreas(0) > 0 Then
            tmpFilename = "tmpAre.xml"
            fileNr = FreeFile()
            FileOpen(fileNr, tmpFilename, OpenMode.Output)
            With tmpMat
                .xmin = pubMAT.xmin
                .ymin = pubMAT.ymin
                .xmax = pubMAT.xmax
                .ymax = pubMAT.ymax
            End With
            pX(1) = trafoOut(tmpMat.xmin, tmpMat.ymin)
            pX(2) = trafoOut(tmpMat.xmax, tmpMat.ymax)

            PrintLine(fileNr, "<?xml version='1.0' encoding='UTF-8'?>")
            PrintLine(fileNr, "<!-- openCartoDB AREAS created by JalreTra  at " & datestr & " at " & timestr & " from Data Set " & cfgFile.Substring(0, cfgFile.LastIndexOf(".") - 3) & " -->")
            PrintLine(fileNr, "<!-- coordinates: -->")
            If geoOrPrj = 2 Then
                PrintLine(fileNr, "<!-- * positions in degrees.minutes -->")
            Else
                PrintLine(fileNr, "<!-- * positions in UTM/WGS84 -->")
            End If
            PrintLine(fileNr, "<!-- * heights in meters -->")

            PrintLine(fileNr, "<Areas xmlns:ns1='http://www.mapdata.example'>")
            PrintLine(fileNr, "    <metadata>")
            PrintLine(fileNr, "        <bounds minlat='" & pX(1).y & "' minlon='" & pX(1).x & "' maxlat='" & pX(2).y & "' maxlon='" & pX(2).x & "' />")
            PrintLine(fileNr, "        <system datum='WGS84' proj='UTM' />")
            PrintLine(fileNr, "    </metadata>")
            areaNr = 0
            For iR = 1 To pubCountArea
                dataIdx = pubPlotArea(iR).attr
                tmpA = pubPlotData(dataIdx).cls
                If pubPlotArea(iR).activ And pubPlotArea(iR).vis And pubDataSchema(tmpA).name.Substring(0, 4) = "OCDB" Then
                    areaNr = areaNr + 1
                    PrintLine(fileNr, "    <" & pubDataSchema(tmpA).name.Substring(5) & ">")
                    For aA = 1 To pubDataSchema(tmpA).aNames(0) - 1
                        PrintLine(fileNr, "            <" & pubDataSchema(tmpA).aNames(aA) & ">" & xmlValue(pubPlotData(dataIdx).attr(aA)) & "</" & pubDataSchema(tmpA).aNames(aA) & ">")
                    Next aA
                    'geom
                    tmpid = pubPlotArea(iR).pIDS(1)

                    pX(1) = trafoOut(pubPlotPoint(tmpid).x, pubPlotPoint(tmpid).y)
                    tmpS = "" : tmp2 = ""

                    ' pIDS(0) holds the vertex count and pIDS(1..n) hold indexes into
                    ' pubPlotPoint. Each vertex is converted and joined with "#" in stored order,
                    ' the first one starting the strings.
                    For aA = 1 To pubPlotArea(iR).pIDS(0)
                        tmpid = pubPlotArea(iR).pIDS(aA)
                        pX(1) = trafoOut(pubPlotPoint(tmpid).x, pubPlotPoint(tmpid).y)

                        If geoOrPrj = 2 Then 'Geodatics WGS84
                            If aA = 1 Then
                                tmpS = formatDEGdec2DEGhex(pX(1).x)
                                tmp2 = formatDEGdec2DEGhex(pX(1).y)
                            Else
                                tmpS = tmpS & "#" & formatDEGdec2DEGhex(pX(1).x)
                                tmp2 = tmp2 & "#" & formatDEGdec2DEGhex(pX(1).y)
                            End If
                        Else
                            If aA = 1 Then
                                tmpS = Format(pX(1).x, "0.00")
                                tmp2 = Format(pX(1).y, "0.00")
                            Else
                                tmpS = tmpS & "#" & Format(pX(1).x, "0.000000")
                                tmp2 = tmp2 & "#" & Format(pX(1).y, "0.000000")
                            End If
                        End If

                    Next aA
                    ' Areas get a single coordinate pair of tags holding every vertex, then the
                    ' trailing attribute n, the same layout as for lines.
                    If geoOrPrj = 2 Then
                        PrintLine(fileNr, "            <longitude>" & tmpS & "</longitude>")
                        PrintLine(fileNr, "            <latitude>" & tmp2 & "</latitude>")
                    Else
                        PrintLine(fileNr, "            <easting>" & tmpS & "</easting>")
                        PrintLine(fileNr, "            <northing>" & tmp2 & "</northing>")
                    End If
                    aA = pubDataSchema(tmpA).aNames(0)
                    PrintLine(fileNr, "            <" & pubDataSchema(tmpA).aNames(aA) & ">" & xmlValue(pubPlotData(dataIdx).attr(aA)) & "</" & pubDataSchema(tmpA).aNames(aA) & ">")
                    PrintLine(fileNr, "    </" & pubDataSchema(tmpA).name.Substring(5) & ">")
                End If
            Next iR
            PrintLine(fileNr, "</Areas>")
            FileClose(fileNr)

            'reformat data with "." as decimal separator
            fileNr = FreeFile()
            FileOpen(fileNr, tmpFilename, OpenMode.Input)
            fileNrTmp = FreeFile()
            ' Same copy pass, ending in "Are.xml".
            FileOpen(fileNrTmp, filename.Substring(0, filename.Length - 4) & "Are.xml", OpenMode.Output)
            Do While Not EOF(fileNr)
                tmpS = LineInput(fileNr)
                tmpS = tmpS.Replace(",", ".")
                PrintLine(fileNrTmp, tmpS.Replace("*", ","))
            Loop
            FileClose(fileNr)
            Kill(tmpFilename)
            FileClose(fileNrTmp)
        End If

        ' lineNr counts every segment written, including each part of a multiline. multiLineNr, shown in
        ' brackets, counts multiline elements.
        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            MsgBox("Punkte: " & nrP & vbCrLf & "Linien: " & lineNr & " " & "(" & multiLineNr & ")" & vbCrLf & "Flächen: " & areaNr & vbCrLf, MsgBoxStyle.Information, "Export-Ergebnis")
        Else
            MsgBox("Points: " & nrP & vbCrLf & "Lines: " & lineNr & " " & "(" & multiLineNr & ")" & vbCrLf & "Areas: " & areaNr & vbCrLf, MsgBoxStyle.Information, "Export Result")
        End If
        ' Reached only when every section has finished without an exception.
        saveOpenCartoDBxml = True

    End Function

End Module

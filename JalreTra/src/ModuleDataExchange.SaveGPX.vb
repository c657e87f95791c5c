' Exports the active, visible geometry to a GPX 1.1 file, either as waypoints from points or as
' tracks or routes built from lines and areas. saveGPXdata first writes the whole document to a
' temporary file, then copies it line by line to the target, turning commas into dots and
' asterisks into commas. Every coordinate goes through trafoOut before writing. Elevation, name
' and time for each element come from its attribute record in pubPlotData. Lines sharing a nonzero
' multi value are counted into runs in a first pass, so that a second pass can merge each run into
' one element.
Partial Module ModuleDataExchange

    ''' <summary>
    ''' trkOrRteOrWpt selects 1 tracks, 2 routes or 3 waypoints; any other value writes only the
    ''' header, bounds and closing tag. The result is only ever True, because I/O failures are
    ''' rethrown after cleanup. A message box then reports the counts of points, lines (grouped
    ''' multi-lines in brackets) and areas.
    ''' </summary>
    Function saveGPXdata(ByVal filename As String, ByVal trkOrRteOrWpt As Integer) As Boolean

        Dim file1, file2 As Integer
        Dim cls As Long
        Dim code As Long
        Dim attrInd As Long
        Dim i, k, m, lin, succ, pct, cta, ctl, ctpt, pcta As Long
        Dim buff As String
        Dim tmpFile As String
        Dim pp1, pp2, pIDa, pIDe As Long
        Dim trans As ModuleBaseGeom.mgisCSMATH
        Dim geoP(2) As ModuleBaseGeom.mgisPOINTXY
        Dim ef As Long
        Dim aI, aN, ncn() As Long
        ' ncn(1..lin) receives the number of segments in each run of same-multi lines; its upper
        ' bound is derived from pubCountMultiPoint, pubCountLine, pubCountMultiLine and
        ' pubCountMultiArea through max2.
        ReDim ncn(max2(pubCountMultiPoint, max2(pubCountLine, max2(pubCountMultiLine, pubCountMultiArea))))
        Dim nI, nN, vEl, lpt As Long
        Dim cT, ac, ac2, cDat, cDatgpx As String
        Dim dtT As Date
        Dim bD, isc, sm As Boolean
        Dim answ As MsgBoxResult
        Dim delS As Boolean = False

        trans = New ModuleBaseGeom.mgisCSMATH

        'Test auf gültige Zeichen in den Attributnamen und -werten:
        bD = specCharAtts(0, pubUmlautReplChar)
        ' The check only warns; the export goes on either way.
        If bD Then
            MsgBox("Warning: Some Attribute Names/Values contain non-compatible Characters!", vbExclamation, "Check Umlaute")
        End If
        dtT = Date.Today
        ' Day, month and year are joined with dots and not zero-padded, while the time below is
        ' padded to two digits per field.
        cDat = dtT.Date.Day & "." & dtT.Date.Month & "." & dtT.Date.Year
        dtT = Now
        cDatgpx = Format(dtT.Hour, "00") & ":" & Format(dtT.Minute, "00") & ":" & _
               Format(dtT.Second, "00")

        ' The name is relative, so the temporary file is created in the current directory; it is
        ' deleted after the copy or on failure.
        tmpFile = "tmp.gpx"
        file1 = FreeFile()
        Try
            FileOpen(file1, tmpFile, OpenMode.Output)

            ' The metadata bounds are the corners of pubMAT's extent, transformed like every other
            ' coordinate; lat is the y and lon the x of the result.
            trans.xmin = pubMAT.xmin : trans.ymin = pubMAT.ymin
            trans.xmax = pubMAT.xmax : trans.ymax = pubMAT.ymax

            geoP(1) = trafoOut(trans.xmin, trans.ymin)
            geoP(2) = trafoOut(trans.xmax, trans.ymax)

            PrintLine(file1, "<?xml version='1.0' encoding='UTF-8'?>")


            ' The data set name is cfgFile cut at its last dot minus three more characters, e.g.
            ' "roadsabc.cfg" gives "roads".
            PrintLine(file1, "<!-- created by JalreTra  at " & cDat & " at " & cDatgpx & " from Data Set " & _
                      cfgFile.Substring(0, cfgFile.LastIndexOf(".") - 3) & " -->")

            PrintLine(file1, "<gpx version='1.1' creator='JalreTra GPX export' " & _
                      "xmlns='http://www.topografix.com/GPX/1/1' " & _
                      "xmlns:xsi = 'http://www.w3.org/2001/XMLSchema-instance' " & _
                      "xsi:schemaLocation = 'http://www.topografix.com/GPX/1/1 " & _
                      "http://www.topografix.com/GPX/1/1/gpx.xsd' > ")

            PrintLine(file1, "    <metadata>")

            PrintLine(file1, "        <bounds minlat='" & geoP(1).y & "' minlon='" & geoP(1).x & _
                      "' maxlat='" & geoP(2).y & "' maxlon='" & geoP(2).x & "' />")

            PrintLine(file1, "    </metadata>")

            ' buff is the element tag; point tags append "pt" to it, giving trkpt, rtept or wptpt.
            buff = "trk"
            If trkOrRteOrWpt = 1 Then
                buff = "trk"
            ElseIf trkOrRteOrWpt = 2 Then
                buff = "rte"
            ElseIf trkOrRteOrWpt = 3 Then
                buff = "wpt"
            End If

            If trkOrRteOrWpt = 3 Then 'Wegpunkte
                ctpt = 0
                ' Only points that are both active and visible are exported; attr(3), attr(1) and
                ' attr(2) of the attached record are written as elevation, name and time, the name
                ' escaped for XML.
                For k = 1 To pubCountPoint
                    If pubPlotPoint(k).activ And pubPlotPoint(k).vis Then
                        ctpt += 1
                        attrInd = pubPlotPoint(k).attr
                        cls = pubPlotData(attrInd).cls
                        geoP(1) = trafoOut(pubPlotPoint(k).x, pubPlotPoint(k).y)
                        PrintLine(file1, "    <" & buff & " lat='" & geoP(1).y & _
                                  "' lon='" & geoP(1).x & "'>")
                        PrintLine(file1, "        <ele>" & pubPlotData(attrInd).attr(3) & "</ele>")
                        PrintLine(file1, "        <name>" & xmlValue(pubPlotData(attrInd).attr(1)) & "</name>")
                        PrintLine(file1, "        <time>" & pubPlotData(attrInd).attr(2) & "</time>")
                        PrintLine(file1, "    </" & buff & ">")
                    End If
                Next k

            ElseIf trkOrRteOrWpt = 1 Or trkOrRteOrWpt = 2 Then 'Tracks, Routes
                ' The first pass counts runs. Among active, visible lines with nonzero multi, a
                ' run continues while multi stays the same as on the previous such line. Lines
                ' skipped in between do not break it. For example, qualifying multi values
                ' 5,5,5,7,7 give ncn(1)=3, ncn(2)=2 and lin=2.
                code = -1 : succ = 0 : cta = 0
                For i = 1 To pubCountLine
                    attrInd = pubPlotLine(i).attr
                    If Not (pubPlotData(attrInd).multi = 0) And pubPlotLine(i).activ And pubPlotLine(i).vis Then
                        m = pubPlotData(attrInd).multi
                        ' m = 0 cannot hold here because of the test above, so only a change of
                        ' multi starts a run.
                        If Not (m = code) Or m = 0 Then
                            If Not i = 1 Then
                                ncn(succ) = cta
                            End If
                            code = m : cta = 1 : succ = succ + 1
                        Else
                            cta = cta + 1
                        End If
                    End If
                Next i
                ' Closes the last run; lin is the number of runs, or 0 when no line qualified.
                ncn(succ) = cta : lin = succ

                ' The second pass walks the same lines in the same order, so the runs line up with
                ' ncn.
                code = -1 : succ = 0 : cta = 0 : pp2 = 0 : pp1 = 0 : pct = 0 : lpt = 0

                For i = 1 To pubCountLine
                    If pubPlotLine(i).activ And pubPlotLine(i).vis Then
                        attrInd = pubPlotLine(i).attr
                        m = pubPlotData(attrInd).multi
                        If Not (pubPlotData(attrInd).multi = 0) And pubPlotLine(i).activ Then
                            pp1 = pp1 + 1
                            ' pp1 counts multi segments seen so far and pp2 totals the segments of
                            ' the runs already started. pp1 > pp2 therefore marks the first
                            ' segment of the next run. cta becomes that run's point count, one
                            ' more than its segment count.
                            If pp1 > pp2 And succ < lin Then
                                succ = succ + 1 : cta = ncn(succ) + 1 : pp2 = pp2 + ncn(succ)
                                isc = True
                            Else : isc = False
                            End If
                        Else
                            ' Lines with multi = 0 become separate elements with just their two
                            ' end points.
                            cta = 1
                        End If
                        If cta = 1 Then
                            pct = pct + 1
                            attrInd = pubPlotLine(i).attr
                            cls = pubPlotData(attrInd).cls
                            PrintLine(file1, "    <" & buff & ">")
                            PrintLine(file1, "        <name>" & xmlValue(pubPlotData(attrInd).attr(1)) & "</name>")
                            If trkOrRteOrWpt = 1 Then
                                PrintLine(file1, "        <trkseg>")
                            End If

                            ' aID and eID index the start and end point of the segment in
                            ' pubPlotPoint.
                            pIDa = pubPlotLine(i).aID : pIDe = pubPlotLine(i).eID
                            geoP(1) = trafoOut(pubPlotPoint(pIDa).x, pubPlotPoint(pIDa).y)
                            geoP(2) = trafoOut(pubPlotPoint(pIDe).x, pubPlotPoint(pIDe).y)

                            PrintLine(file1, "            <" & buff & "pt lat='" & geoP(1).y & _
                                      "' lon='" & geoP(1).x & "'>")
                            PrintLine(file1, "                <ele>" & _
                                      pubPlotData(attrInd).attr(3) & "</ele>")
                            PrintLine(file1, "                <time>" & _
                                      pubPlotData(attrInd).attr(2) & "</time>")
                            PrintLine(file1, "            </" & buff & "pt>")

                            PrintLine(file1, "            <" & buff & "pt lat='" & geoP(2).y & _
                                      "' lon='" & geoP(2).x & "'>")
                            PrintLine(file1, "                <ele>" & _
                                      pubPlotData(attrInd).attr(3) & "</ele>")
                            PrintLine(file1, "                <time>" & _
                                      pubPlotData(attrInd).attr(2) & "</time>")
                            PrintLine(file1, "            </" & buff & "pt>")

                            If trkOrRteOrWpt = 1 Then
                                PrintLine(file1, "        </trkseg>")
                            End If

                            PrintLine(file1, "    </" & buff & ">")

                        Else
                            ' The first segment of a run opens the element, takes its name from
                            ' its own record, and writes both of its end points.
                            If isc Then
                                pct = pct + 1 : lpt = lpt + 1
                                ' nI counts the points written so far into the open element.
                                nI = 2
                                attrInd = pubPlotLine(i).attr
                                cls = pubPlotData(attrInd).cls
                                PrintLine(file1, "    <" & buff & ">")
                                PrintLine(file1, "        <name>" & xmlValue(pubPlotData(attrInd).attr(1)) & "</name>")
                                If trkOrRteOrWpt = 1 Then
                                    PrintLine(file1, "        <trkseg>")
                                End If
                                pIDa = pubPlotLine(i).aID : pIDe = pubPlotLine(i).eID

                                geoP(1) = trafoOut(pubPlotPoint(pIDa).x, pubPlotPoint(pIDa).y)
                                geoP(2) = trafoOut(pubPlotPoint(pIDe).x, pubPlotPoint(pIDe).y)

                                PrintLine(file1, "            <" & buff & "pt lat='" & geoP(1).y & _
                                          "' lon='" & geoP(1).x & "'>")
                                PrintLine(file1, "                <ele>" & _
                                          pubPlotData(attrInd).attr(3) & "</ele>")
                                PrintLine(file1, "                <time>" & _
                                          pubPlotData(attrInd).attr(2) & "</time>")
                                PrintLine(file1, "            </" & buff & "pt>")

                                PrintLine(file1, "            <" & buff & "pt lat='" & geoP(2).y & _
                                          "' lon='" & geoP(2).x & "'>")
                                PrintLine(file1, "                <ele>" & _
                                          pubPlotData(attrInd).attr(3) & "</ele>")
                                PrintLine(file1, "                <time>" & _
                                          pubPlotData(attrInd).attr(2) & "</time>")
                                PrintLine(file1, "            </" & buff & "pt>")

                            Else
                                ' Later segments of a run add only their end point, so each is
                                ' taken to start where the previous one ended. Ele and time come
                                ' from this segment's own record, while the name came from the
                                ' run's first segment.
                                pct = pct + 1
                                nI += 1
                                pIDe = pubPlotLine(i).eID
                                geoP(1) = trafoOut(pubPlotPoint(pIDe).x, pubPlotPoint(pIDe).y)

                                PrintLine(file1, "            <" & buff & "pt lat='" & geoP(1).y & _
                                          "' lon='" & geoP(1).x & "'>")
                                PrintLine(file1, "                <ele>" & _
                                          pubPlotData(attrInd).attr(3) & "</ele>")
                                PrintLine(file1, "                <time>" & _
                                          pubPlotData(attrInd).attr(2) & "</time>")
                                PrintLine(file1, "            </" & buff & "pt>")
                            End If

                            ' The element closes once the run's points are all written: for 3
                            ' segments cta = 4, and nI reaches 2, 3, 4 over the three lines.
                            If nI = cta Then

                                If trkOrRteOrWpt = 1 Then
                                    PrintLine(file1, "        </trkseg>")
                                End If

                                PrintLine(file1, "    </" & buff & ">")
                            End If
                        End If
                    End If
                Next i

                ' Areas are exported in the same track or route form, one element per active,
                ' visible area.
                pcta = 0
                For k = 1 To pubCountArea
                    If pubPlotArea(k).activ And pubPlotArea(k).vis Then
                        pcta = pcta + 1
                        attrInd = pubPlotArea(k).attr
                        cls = pubPlotData(attrInd).cls
                        PrintLine(file1, "    <" & buff & ">")
                        PrintLine(file1, "        <name>" & xmlValue(pubPlotData(attrInd).attr(1)) & "</name>")
                        If trkOrRteOrWpt = 1 Then
                            PrintLine(file1, "        <trkseg>")
                        End If
                        ' pIDS(0) holds the vertex count and pIDS(1..count) the point indexes,
                        ' written in stored order.
                        For m = 1 To pubPlotArea(k).pIDS(0)
                            pIDa = pubPlotArea(k).pIDS(m)
                            geoP(1) = trafoOut(pubPlotPoint(pIDa).x, pubPlotPoint(pIDa).y)

                            PrintLine(file1, "            <" & buff & "pt lat='" & geoP(1).y & _
                                      "' lon='" & geoP(1).x & "'>")
                            PrintLine(file1, "                <ele>" & _
                                      pubPlotData(attrInd).attr(3) & "</ele>")
                            PrintLine(file1, "                <time>" & _
                                      pubPlotData(attrInd).attr(2) & "</time>")
                            PrintLine(file1, "            </" & buff & "pt>")
                        Next m

                        ' The first vertex is repeated so that the written point sequence ends
                        ' where it began.
                        m = 1
                        pIDa = pubPlotArea(k).pIDS(m)
                        geoP(1) = trafoOut(pubPlotPoint(pIDa).x, pubPlotPoint(pIDa).y)
                        PrintLine(file1, "            <" & buff & "pt lat='" & geoP(1).y & _
                                  "' lon='" & geoP(1).x & "'>")
                        PrintLine(file1, "                <ele>" & _
                                  pubPlotData(attrInd).attr(3) & "</ele>")
                        PrintLine(file1, "                <time>" & _
                                  pubPlotData(attrInd).attr(2) & "</time>")
                        PrintLine(file1, "            </" & buff & "pt>")

                        If trkOrRteOrWpt = 1 Then
                            PrintLine(file1, "        </trkseg>")
                        End If

                        PrintLine(file1, "    </" & buff & ">")

                    End If
                Next k

            End If

            'close XML:
            PrintLine(file1, "</gpx>")
            FileClose(file1)

            'read data again
            file1 = FreeFile()
            ' The temporary file is reread only after it has been closed, so everything printed
            ' above is included.
            FileOpen(file1, tmpFile, OpenMode.Input)

            file2 = FreeFile()
            FileOpen(file2, filename, OpenMode.Output)
            While Not EOF(file1)
                buff = LineInput(file1)
                ' Every comma becomes a dot, which turns decimal commas from number formatting
                ' into dots but also changes commas inside names. Asterisks are then written as
                ' commas.
                buff = buff.Replace(",", ".")

                PrintLine(file2, buff.Replace("*", ","))

            End While
            FileClose(file1)
            ' The temporary file is closed before Kill removes it; file2 is closed right after.
            Kill(tmpFile)
            FileClose(file2)
        Catch
            ' file2 stays 0 until FreeFile assigns it, so the test skips closing a target that was
            ' never opened. The temporary file is deleted before the exception is rethrown.
            FileClose(file1)
            If file2 > 0 Then FileClose(file2)
            System.IO.File.Delete(tmpFile)
            Throw
        End Try

        ' ctpt counts waypoints, pct counts exported line segments, lpt counts merged runs and
        ' pcta counts areas.
        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            MsgBox("Punkte: " & ctpt & vbCrLf & "Linien: " & pct & " (" & lpt & ")" & vbCrLf & _
                   "Flächen: " & pcta & vbCrLf, MsgBoxStyle.Information, "Export-Ergebnis")
        Else
            MsgBox("Points: " & ctpt & vbCrLf & "Lines: " & pct & " (" & lpt & ")" & vbCrLf & _
                   "Areas: " & pcta & vbCrLf, MsgBoxStyle.Information, "Export Result")

        End If

        ' Reached only when no exception occurred.
        saveGPXdata = True

    End Function


End Module

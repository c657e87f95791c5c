' Writes every active, visible point, line and area from the shared plot arrays to a KML file, one
' Placemark each, with attributes from pubDataSchema and pubPlotData and coordinates passed
' through trafoOut. Point and line vertices are looked up in pubPlotPoint by the IDs that lines
' and areas store. Lines that share a non-zero multi id are merged into one LineString, using a
' counting pass and then a writing pass. Areas that share multi2 become one Polygon with an outer
' ring and inner rings. The XML goes first to a temporary file with "*" between coordinates, and
' is then rewritten into the target file with normalized separators.
Partial Module ModuleDataExchange

    ''' <summary>
    ''' Export kml (coordinates in Google Maps)
    ''' </summary>
    ''' <param name="filename">kml-file name with path</param>
    ''' <returns>boolean</returns>
    Function saveKML(ByVal filename As String) As Boolean
        ' k counts written points and l counts written line segments; pocountLine counts
        ' multi-line Placemarks and pocountArea counts written areas, and all four are shown in
        ' the closing message box.
        Dim i, j, k, l, m, n, iLast, iNext, iArcOld, iArcNew, pCla, pIDe, vCla, vAttI, IDarc, IDarcN, nx As Long
        Dim fname, fid, fOID, altTag, sLine As String
        Dim pArcs() As Long
        Dim tmp As Boolean
        Dim e2e As New mgisCSMATH, a2e As New mgisCSMATH
        Dim xy(2) As mgisPOINTXY
        Dim fnum, fnum3 As Integer
        Dim headi As Boolean
        Dim pocountMP, pocountLine, pocountArea As Long
        Dim imark, iNxtmrk As Boolean
        ' pArcs is indexed by multi-line group number starting at 1, so it needs at least as many
        ' slots as there are groups; the largest of the four counts is used as the upper bound.
        ReDim pArcs(max2(pubCountMultiPoint, max2(pubCountLine, max2(pubCountMultiLine, pubCountMultiArea))))
        ' The result of specCharAtts only triggers a warning; the export continues either way.
        tmp = specCharAtts(0, pubUmlautReplChar)
        If tmp = True Then
            MsgBox("Warning: Some Attribute Names/Values contain non-compatible Characters!", vbOKOnly + vbExclamation, "Check Umlaute")
        End If
        fname = filename
        ' The output is written to tmp.gml in the current directory and copied into filename at
        ' the end, so the separator rewriting can be applied line by line.
        fid = "tmp.gml"
        fnum = FreeFile()
        FileOpen(fnum, fid, OpenMode.Output)
        PrintLine(fnum, "<?xml version='1.0' encoding='UTF-8'?>")
        PrintLine(fnum, "<kml xmlns='http://www.opengis.net/kml/2.2'>")
        k = 0
        For i = 1 To pubCountPoint
            If (pubPlotPoint(i).activ = True) And (pubPlotPoint(i).vis = True) Then
                k = k + 1
                j = pubPlotPoint(i).attr
                pCla = pubPlotData(j).cls
                PrintLine(fnum, "    <Placemark>")
                PrintLine(fnum, "            <name>" & pubDataSchema(pCla).name & "/Object " & i.ToString & "</name>")
                PrintLine(fnum, "            <description>" & "KML-Export JalreTra" & "</description>")
                headi = False
                altTag = "0"
                ' Altitude comes from the first attribute named "height", in any letter case.
                ' Attributes before it leave altTag at "0", and once headi is set, later
                ' attributes cannot change it. For example, with attributes (id, Height, height),
                ' altTag takes the value of Height.
                For l = 1 To pubDataSchema(pCla).aNames(0)
                    ' Attribute names become element names, and values are escaped for XML.
                    PrintLine(fnum, "            <" & pubDataSchema(pCla).aNames(l) & ">" & xmlValue(pubPlotData(j).attr(l)) & "</" & pubDataSchema(pCla).aNames(l) & ">")
                    If headi = False Then
                        If pubDataSchema(pCla).aNames(l).ToLower.CompareTo("height") = 0 Then
                            altTag = pubPlotData(j).attr(l)
                            headi = True
                        Else
                            altTag = "0"
                            headi = False
                        End If
                    End If
                Next l
                xy(1) = trafoOut(pubPlotPoint(i).x, pubPlotPoint(i).y)
                PrintLine(fnum, "            <Point>")
                ' The coordinate numbers are concatenated with the current culture, so their
                ' decimal sign may be a comma. "*" marks the real coordinate separators until the
                ' final rewrite.
                PrintLine(fnum, "                    <coordinates>" & xy(1).x & "*" & xy(1).y & "*" & altTag & "</coordinates>")
                PrintLine(fnum, "            </Point>")
                PrintLine(fnum, "    </Placemark>")
            End If
        Next i
        'multilines auflösen
        iArcOld = -1
        IDarc = 0
        IDarcN = 0
        ' First pass: count the consecutive active, visible segments that share a non-zero multi
        ' id, as the second pass writes them. pArcs(g) holds the segment count of group g.
        ' Segments of one multi-line must be adjacent in pubPlotLine.
        For i = 1 To pubCountLine
            j = pubPlotLine(i).attr
            If (pubPlotData(j).multi <> 0) And pubPlotLine(i).activ And pubPlotLine(i).vis Then
                iArcNew = pubPlotData(j).multi
                If (iArcNew <> iArcOld) Or (iArcNew = 0) Then
                    ' Slot 0 of pArcs only ever receives 0 here, because no group is open before
                    ' the first one starts.
                    If i <> 1 Then
                        pArcs(IDarc) = IDarcN
                    End If
                    iArcOld = iArcNew
                    IDarcN = 1
                    IDarc = IDarc + 1
                Else
                    IDarcN = IDarcN + 1
                End If
            End If
        Next i
        ' Stores the count of the last open group. If there are no multi segments, pocountMP stays
        ' 0 and every line is written singly.
        pArcs(IDarc) = IDarcN
        pocountMP = IDarc
        iArcOld = -1
        IDarc = 0
        IDarcN = 0
        n = 0
        m = 0
        l = 0
        pocountLine = 0
        ' m counts the multi segments seen so far, and n is the number of segments in the groups
        ' started so far, so m > n marks the first segment of the next group. For example, with
        ' groups of 3 and 2 segments: m=1 starts group 1 (IDarcN=4, n=3), m=2 and m=3 continue it,
        ' and m=4 starts group 2 (IDarcN=3, n=5).
        For i = 1 To pubCountLine
            If (pubPlotLine(i).activ And pubPlotLine(i).vis) = True Then
                j = pubPlotLine(i).attr
                iArcNew = pubPlotData(j).multi
                If (pubPlotData(j).multi <> 0) And pubPlotLine(i).activ Then
                    m = m + 1
                    If (m > n) And (IDarc < pocountMP) Then
                        IDarc = IDarc + 1
                        ' IDarcN becomes the group's vertex count, one more than its segment
                        ' count, so it is at least 2 for any group.
                        IDarcN = pArcs(IDarc) + 1
                        n = n + pArcs(IDarc)
                        imark = True
                    Else
                        imark = False
                    End If
                Else
                    ' A line without a multi id is written as its own Placemark.
                    IDarcN = 1
                End If
                ' Only lines outside a multi group reach this branch, because a group sets IDarcN
                ' to 2 or more.
                If IDarcN = 1 Then
                    l = l + 1
                    j = pubPlotLine(i).attr
                    pCla = pubPlotData(j).cls
                    PrintLine(fnum, "    <Placemark>")
                    PrintLine(fnum, "            <name>" & pubDataSchema(pCla).name & "/Object " & i.ToString & "</name>")
                    PrintLine(fnum, "            <description>" & "KML-Export JalreTra" & "</description>")
                    headi = False
                    altTag = "0"
                    For vAttI = 1 To pubDataSchema(pCla).aNames(0)
                        PrintLine(fnum, "            <" & pubDataSchema(pCla).aNames(vAttI) & ">" & xmlValue(pubPlotData(j).attr(vAttI)) & "</" & pubDataSchema(pCla).aNames(vAttI) & ">")
                        If headi = False Then
                            If pubDataSchema(pCla).aNames(vAttI).ToLower.CompareTo("height") = 0 Then
                                altTag = pubPlotData(j).attr(vAttI)
                                headi = True
                            Else
                                altTag = "0"
                                headi = False
                            End If
                        End If
                    Next vAttI
                    vCla = pubPlotLine(i).aID
                    pIDe = pubPlotLine(i).eID
                    xy(1) = trafoOut(pubPlotPoint(vCla).x, pubPlotPoint(vCla).y)
                    xy(2) = trafoOut(pubPlotPoint(pIDe).x, pubPlotPoint(pIDe).y)
                    PrintLine(fnum, "            <LineString>")
                    ' A single segment has two vertices, its start point aID and its end point
                    ' eID.
                    PrintLine(fnum, "                    <coordinates>" & xy(1).x & "*" & xy(1).y & "*" & altTag & vbCrLf & xy(2).x & "*" & xy(2).y & "*" & altTag & "</coordinates>")
                    PrintLine(fnum, "            </LineString>")
                    PrintLine(fnum, "    </Placemark>")
                Else
                    ' The first segment of a group opens the LineString and writes both endpoints.
                    ' iLast counts the vertices written so far.
                    If imark Then
                        l = l + 1
                        pocountLine = pocountLine + 1
                        iLast = 2
                        j = pubPlotLine(i).attr
                        pCla = pubPlotData(j).cls
                        PrintLine(fnum, "    <Placemark>")
                        PrintLine(fnum, "            <name>" & pubDataSchema(pCla).name & "/Object " & i.ToString & "</name>")
                        PrintLine(fnum, "            <description>" & "KML-Export JalreTra" & "</description>")
                        headi = False
                        altTag = "0"
                        For vAttI = 1 To pubDataSchema(pCla).aNames(0)
                            PrintLine(fnum, "            <" & pubDataSchema(pCla).aNames(vAttI) & ">" & xmlValue(pubPlotData(j).attr(vAttI)) & "</" & pubDataSchema(pCla).aNames(vAttI) & ">")
                            If headi = False Then
                                If pubDataSchema(pCla).aNames(vAttI).ToLower.CompareTo("height") = 0 Then
                                    altTag = pubPlotData(j).attr(vAttI)
                                    headi = True
                                Else
                                    altTag = "0"
                                    headi = False
                                End If
                            End If
                        Next vAttI
                        vCla = pubPlotLine(i).aID
                        pIDe = pubPlotLine(i).eID
                        xy(1) = trafoOut(pubPlotPoint(vCla).x, pubPlotPoint(vCla).y)
                        xy(2) = trafoOut(pubPlotPoint(pIDe).x, pubPlotPoint(pIDe).y)
                        PrintLine(fnum, "            <LineString>")
                        PrintLine(fnum, "                    <coordinates>")
                        PrintLine(fnum, "                        " & xy(1).x & "*" & xy(1).y & "*" & altTag)
                        PrintLine(fnum, "                        " & xy(2).x & "*" & xy(2).y & "*" & altTag)
                    Else
                        ' A continuation segment adds only its end point, so each segment must
                        ' start where the previous one ended. These vertices always get altitude
                        ' 0.
                        l = l + 1
                        iLast = iLast + 1
                        pIDe = pubPlotLine(i).eID
                        altTag = "0"
                        xy(1) = trafoOut(pubPlotPoint(pIDe).x, pubPlotPoint(pIDe).y)
                        PrintLine(fnum, "                        " & xy(1).x & "*" & xy(1).y & "*" & altTag)
                    End If
                    ' The group closes once the vertex count reaches IDarcN. For 3 segments,
                    ' IDarcN=4 and iLast goes 2, 3, 4, so the tags close after the third segment.
                    If iLast = IDarcN Then
                        PrintLine(fnum, "                    </coordinates>")
                        PrintLine(fnum, "            </LineString>")
                        PrintLine(fnum, "    </Placemark>")
                    End If
                End If
            End If
        Next i
        pocountArea = 0
        ' Each written area is one ring, and pocountArea counts rings rather than polygons.
        For i = 1 To pubCountArea
            If (pubPlotArea(i).activ And pubPlotArea(i).vis) = True Then
                pocountArea = pocountArea + 1
                j = pubPlotArea(i).attr
                pCla = pubPlotData(j).cls
                ' Consecutive areas with the same multi2 form one Placemark. The first ring is
                ' outer and the following ones inner, all in one Polygon.
                iArcNew = pubPlotData(j).multi2
                ' Look ahead at the next written area, skipping inactive or hidden ones, to know
                ' whether this ring is the last of its group. The last area has no successor, so
                ' -1 is used.
                nx = nextWrittenArea(i)
                If nx <= pubCountArea Then
                    vAttI = pubPlotArea(nx).attr
                    vCla = pubPlotData(vAttI).cls
                    iNext = pubPlotData(vAttI).multi2
                Else
                    vAttI = -1
                    vCla = -1
                    iNext = -1
                End If
                ' An area continues the current polygon when its multi2 equals that of the
                ' previous written area. iArcOld enters this loop still holding -1 from the line
                ' pass.
                If (i > 1) And (iArcNew = iArcOld) Then
                    IDarcN = IDarcN + 1
                    imark = False
                    ' iNxtmrk is True when the next written area has a different multi2, or when
                    ' there is none, which makes this ring the last of its polygon.
                    If iArcNew = iNext Then
                        iNxtmrk = False
                    Else
                        iNxtmrk = True
                    End If
                Else
                    IDarcN = 1
                    imark = True
                    If iArcNew = iNext Then
                        iNxtmrk = False
                    Else
                        iNxtmrk = True
                    End If
                End If
                iArcOld = iArcNew
                ' fOID builds the KML element names outerBoundaryIs and innerBoundaryIs.
                If IDarcN = 1 Then
                    fOID = "outer"
                Else
                    fOID = "inner"
                End If
                ' altTag is reset for every ring and is only read from the attributes on a
                ' polygon's first ring, so inner rings use altitude 0.
                altTag = "0"
                If imark Then
                    PrintLine(fnum, "    <Placemark>")
                    PrintLine(fnum, "            <name>" & pubDataSchema(pCla).name & "/Object " & i.ToString & "</name>")
                    PrintLine(fnum, "            <description>" & "KML-Export JalreTra" & "</description>")
                    headi = False
                    For vAttI = 1 To pubDataSchema(pCla).aNames(0)
                        PrintLine(fnum, "            <" & pubDataSchema(pCla).aNames(vAttI) & ">" & xmlValue(pubPlotData(j).attr(vAttI)) & "</" & pubDataSchema(pCla).aNames(vAttI) & ">")
                        If headi = False Then
                            If pubDataSchema(pCla).aNames(vAttI).ToLower.CompareTo("height") = 0 Then
                                altTag = pubPlotData(j).attr(vAttI)
                                headi = True
                            Else
                                altTag = "0"
                                headi = False
                            End If
                        End If
                    Next vAttI
                End If
                vCla = pubPlotArea(i).pIDS(1)
                xy(1) = trafoOut(pubPlotPoint(vCla).x, pubPlotPoint(vCla).y)
                If imark Then PrintLine(fnum, "            <Polygon>")
                PrintLine(fnum, "                <" & fOID & "BoundaryIs>")
                PrintLine(fnum, "                    <LinearRing>")
                PrintLine(fnum, "                        <coordinates>")
                ' pIDS(0) holds the vertex count and pIDS(1..count) the point IDs. The vertices
                ' are written exactly as stored, with no closing vertex added.
                For vAttI = 1 To pubPlotArea(i).pIDS(0)
                    vCla = pubPlotArea(i).pIDS(vAttI)
                    xy(1) = trafoOut(pubPlotPoint(vCla).x, pubPlotPoint(vCla).y)
                    PrintLine(fnum, "                            " & xy(1).x & "*" & xy(1).y & "*" & altTag)
                Next vAttI
                PrintLine(fnum, "                        </coordinates>")
                PrintLine(fnum, "                    </LinearRing>")
                PrintLine(fnum, "                </" & fOID & "BoundaryIs>")
                ' Close the Polygon and the Placemark only after the group's last ring.
                If iNxtmrk Then
                    PrintLine(fnum, "            </Polygon>")
                    PrintLine(fnum, "    </Placemark>")
                End If
            End If
        Next i
        ' Close root element
        PrintLine(fnum, "</kml>")
        ' The temporary file must be closed before it is reopened for reading.
        FileClose(fnum)
        fnum = FreeFile()
        FileOpen(fnum, fid, OpenMode.Input)
        fnum3 = FreeFile()
        FileOpen(fnum3, filename, OpenMode.Output)
        Do While Not EOF(fnum)
            sLine = LineInput(fnum)
            ' Every comma becomes a point, then "*" becomes the coordinate comma. Attribute values
            ' were written by xmlValue and hold neither character.
            sLine = sLine.Replace(",", ".")
            PrintLine(fnum3, sLine.Replace("*", ","))
        Loop
        ' The temporary file is closed before Kill, because an open file cannot be deleted.
        FileClose(fnum)
        Kill(fid)
        FileClose(fnum3)
        ' The line figure counts every written segment, and the number in parentheses is the count
        ' of merged multi-line Placemarks.
        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            MsgBox("Punkte: " & k & vbCrLf & _
               "Linien: " & l & " (" & pocountLine & ")" & vbCrLf & _
                "Flächen: " & pocountArea & vbCrLf, vbInformation + vbOKOnly, "Export-Ergebnis")
        Else
            MsgBox("Points: " & k & vbCrLf & _
              "Lines: " & l & " (" & pocountLine & ")" & vbCrLf & _
            "Areas: " & pocountArea & vbCrLf, vbInformation + vbOKOnly, "Export Result")
        End If
        ' True is the only result; failures in the file calls raise exceptions instead of
        ' returning False.
        Return True
    End Function
End Module

' Exports the active, visible points, lines and areas held in the shared pub* arrays as a GML 2
' feature collection, and writes a matching XSD schema next to it. saveGML first writes all
' features to a temporary tmp.gml, with "*" between x and y, and passes every coordinate through
' trafoOut. It then copies that file line by line to the target name, rewriting the separators,
' and deletes the temporary file. Lines that share a nonzero multi ID are counted in a first pass
' and then written as one LineString each. Consecutive areas with the same multi2 value are merged
' into one Polygon with an outer ring and inner rings. The schema declares one feature type per
' pubDataSchema class, and message boxes report any schema warning and the feature counts.
Partial Module ModuleDataExchange

    ''' <summary>
    ''' Reaching the end always returns True; an exception from a file operation or a Substring call
    ''' leaves the function instead. The filename must contain a dot, and cfgFile must have its last
    ''' dot at index 3 or later.
    ''' </summary>
    Function saveGML(ByVal filename As String) As Boolean
        'Schreibt .gml - File ohne Warnungen
        ' Purpose: Legt GML2.x-Datei an
        ' Inputs: filename, Dateiname Output
        ' Outputs: TRUE, falls erfolgreich
        ' Open Issues: Ideogramme nicht exportierbar


        Dim exName, multiID, klassID, PAttr, AAttr2, zc, m2, m3, max2Out As Long
        Dim zeilenCount, Cperim, arID, ML, multiSegCount As Long
        Dim DOutput, DEingabe, DHeute As String

        Dim ierr As Boolean
        Dim acsMATH As mgisCSMATH
        Dim FOut, FNr As Integer

        Dim startsFeature As Boolean
        Dim XOut(2) As mgisPOINTXY
        ' One slot per multiline group, indexed from 1; the array is sized by nested max2 calls
        ' over the multi-point, line, multi-line and multi-area counts.
        Dim pMulti(max2(pubCountMultiPoint, max2(pubCountLine, max2(pubCountMultiLine, pubCountMultiArea)))) As Long
        Dim mxm As Long
        Dim bool As Boolean = False

        Dim Df, DAttr, DEingabe2 As String
        Dim dn, datum As Date
        Dim i, j, lK, zc2, frid, nx As Long
        Dim x1, x2 As Long
        Dim swarning As Boolean

        ' The result of specCharAtts only triggers this warning; the export goes on either way.
        swarning = specCharAtts(0, pubUmlautReplChar)
        If swarning = True Then MsgBox("Warning: Some Attribute Names/Values contain non-compatible Characters!", _
                                       MsgBoxStyle.Exclamation, "Check Umlaute")

        datum = Today
        ' Day and month are not zero-padded here, while the time in Df is padded to two digits, so
        ' 9:05:07 becomes "09:05:07".
        DHeute = CStr(datum.Day()) & "." & CStr(datum.Month()) & "." & CStr(datum.Year())
        dn = Now
        Df = Format(dn.Hour, "00") & ":" & Format(dn.Minute, "00") & ":" & Format(dn.Second, "00")
        ' Replaces only the last extension, so "out.gml" becomes "out.xsd". A filename without a
        ' dot gives LastIndexOf = -1, and Substring throws.
        DOutput = filename.Substring(0, filename.LastIndexOf(".")) & ".xsd"
        ' The relative name puts the temporary file in the current directory, and OpenMode.Output
        ' overwrites any earlier file of that name.
        DEingabe = "tmp.gml"
        FOut = FreeFile()
        FileOpen(FOut, DEingabe, OpenMode.Output)

        ' Koordinatentransformation rückwärts zum Schreiben in Dateien 
        acsMATH.xmin = pubMAT.xmin
        acsMATH.ymin = pubMAT.ymin
        acsMATH.xmax = pubMAT.xmax
        acsMATH.ymax = pubMAT.ymax
        XOut(1) = trafoOut(acsMATH.xmin, acsMATH.ymin)
        XOut(2) = trafoOut(acsMATH.xmax, acsMATH.ymax)

        ' geometrische Koordinatenloesung: EPSG Code ist unabhängig vom Maßstab
        If pubMAT.ymin >= 0 Then
            DEingabe2 = getEPSGcode(1)
        Else
            DEingabe2 = getEPSGcode(1)
        End If

        ' Globale XSI und XML-Definition
        PrintLine(FOut, "<?xml version='1.0' encoding='UTF-8'?>")
        ' Cuts cfgFile three characters before its last dot: for "roads_de.cfg" the dot is at 8,
        ' so Substring(0, 5) gives "roads".
        PrintLine(FOut, "<!-- created by JalreTra  at " & DHeute & " at " & Df & " from Data Set " & cfgFile.Substring(0, cfgFile.LastIndexOf(".") - 3) & " -->")
        PrintLine(FOut, "<gml2:FeatureCollection xmlns:gml2='http://www.geodata.example/gml2' xmlns:gml='http://www.opengis.net/gml' xmlns:xsi='http://www.w3.org/2001/XMLSchema-instance' xsi:schemaLocation='http://www.geodata.example/gml2 " & DOutput & "'>")
        ' Feld für die Blattbegrenzung
        PrintLine(FOut, "    <gml:boundedBy>")
        ' The bounding box writes the trafoOut corners, in the output system like the features.
        PrintLine(FOut, "        <gml:Box srsName='" & DEingabe2 & "'><gml:coordinates>" & XOut(1).x _
                  & "*" & XOut(1).y & " " & XOut(2).x & "*" & XOut(2).y & "</gml:coordinates></gml:Box>")
        PrintLine(FOut, "    </gml:boundedBy>")


        ' Punkt-Export
        zc2 = 0
        For exName = 1 To pubCountPoint
            If pubPlotPoint(exName).activ And pubPlotPoint(exName).vis Then
                zc2 = zc2 + 1
                PAttr = pubPlotPoint(exName).attr
                klassID = pubPlotData(PAttr).cls
                PrintLine(FOut, "    <gml:featureMember>")
                PrintLine(FOut, "        <gml2:" & pubDataSchema(klassID).name & " ID='" & zc2 & "'>")
                ' aNames(0) holds the attribute count as text. Names aNames(1..n) pair by index
                ' with the values attr(1..n), and a count of 0 writes no attribute elements.
                For j = 1 To CLng(pubDataSchema(klassID).aNames(0))
                    PrintLine(FOut, "            <gml2:" & pubDataSchema(klassID).aNames(j) & ">" & xmlValue(pubPlotData(PAttr).attr(j)) & "</gml2:" & pubDataSchema(klassID).aNames(j) & ">")
                Next
                XOut(1) = trafoOut(pubPlotPoint(exName).x, pubPlotPoint(exName).y)
                ' geometrische Koordinatenloesung: EPSG Code ist unabhängig vom Maßstab
                If XOut(1).y >= 0 Then
                    DEingabe2 = getEPSGcode(1)
                Else
                    DEingabe2 = getEPSGcode(1)
                End If
                PrintLine(FOut, "            <gml:pointProperty>")
                PrintLine(FOut, "                <gml:Point srsName='" & DEingabe2 & "'>")
                PrintLine(FOut, "                    <gml:coordinates>" & XOut(1).x & "*" & XOut(1).y & "</gml:coordinates>")
                PrintLine(FOut, "                </gml:Point>")
                PrintLine(FOut, "            </gml:pointProperty>")
                PrintLine(FOut, "        </gml2:" & pubDataSchema(klassID).name & ">")
                PrintLine(FOut, "    </gml:featureMember>")
            End If
        Next exName


        ' Zählen von Multilinien und ggf. Punkte davon hinzufügen
        mxm = -1
        arID = 0                    ' ArID = aktuelle Fläche
        zc = 0                      ' zc = Punktzähler auf einer Fläche
        For i = 1 To pubCountLine
            PAttr = pubPlotLine(i).attr
            If pubPlotData(PAttr).multi <> 0 And pubPlotLine(i).activ = True And pubPlotLine(i).vis Then   ' Multilinien!
                multiID = pubPlotData(PAttr).multi
                If multiID <> mxm Or multiID = 0 Then
                    If i <> 1 Then pMulti(arID) = zc 'END OF AREA
                    mxm = multiID
                    zc = 1
                    arID = arID + 1
                Else
                    zc = zc + 1
                End If
            End If
        Next
        ' Stores the length of the last group. With no multilines arID stays 0, so pMulti(0)=0 and
        ' max2Out=0, and the second pass opens no multiline.
        pMulti(arID) = zc               'END OF AREA
        max2Out = arID                  'END OF AREA
        ' Export  MULTILINIEN

        mxm = -1
        arID = 0                    ' ArID = aktuelle Fläche
        zc = 0                      ' zc = Punktzähler auf einer Fläche
        zeilenCount = 0
        multiSegCount = 0
        Cperim = 0
        ML = 0
        For exName = 1 To pubCountLine
            ' Test ob neue Multiline- Anfang
            If pubPlotLine(exName).activ And pubPlotLine(exName).vis Then
                PAttr = pubPlotLine(exName).attr
                multiID = pubPlotData(PAttr).multi
                If pubPlotData(PAttr).multi <> 0 And pubPlotLine(exName).activ = True Then   ' Multilinien!
                    ' multiSegCount counts the multiline members seen so far. When it passes
                    ' zeilenCount, the members of all earlier groups are used up and the next
                    ' group begins.
                    multiSegCount = multiSegCount + 1

                    ' Neuen Multiline - Anfang: Host - Linie gefunden
                    ' Dazu die Folge - Punktid und Daten der Linie
                    If multiSegCount > zeilenCount And arID < max2Out Then
                        arID = arID + 1
                        ' zc is the point count of the new multiline, i.e. its line count plus
                        ' one, so it is never 1 here. For groups of sizes 3 and 2: the first line
                        ' sets zc=4 and zeilenCount=3, and writes two points with lK=2. The next
                        ' two lines raise lK to 3 and 4, and lK=zc closes the feature. At
                        ' multiSegCount=4 the second group starts with zc=3.
                        zc = pMulti(arID) + 1               ' Punkte der neuen Fläche
                        zeilenCount = zeilenCount + pMulti(arID)    ' erledichte Punkte der Multilinien
                        startsFeature = True
                    Else
                        startsFeature = False
                    End If
                    ' EINDEUTIGER und VORHERIGER MULTILINIEN PUNKT: 
                Else
                    ' A line with multi = 0 is written on its own as a two-point LineString with
                    ' ID Cperim.
                    zc = 1
                End If

                If zc = 1 Then
                    Cperim = Cperim + 1
                    PAttr = pubPlotLine(exName).attr
                    klassID = pubPlotData(PAttr).cls
                    PrintLine(FOut, "    <gml:featureMember>")
                    PrintLine(FOut, "        <gml2:" & pubDataSchema(klassID).name & " ID='" & Cperim & "'>")
                    For j = 1 To CLng(pubDataSchema(klassID).aNames(0))
                        PrintLine(FOut, "            <gml2:" & pubDataSchema(klassID).aNames(j) & ">" & xmlValue(pubPlotData(PAttr).attr(j)) & "</gml2:" & pubDataSchema(klassID).aNames(j) & ">")
                    Next

                    ' aID and eID index pubPlotPoint and give the start and end points of the
                    ' line.
                    x1 = pubPlotLine(exName).aID
                    x2 = pubPlotLine(exName).eID
                    XOut(1) = trafoOut(pubPlotPoint(x1).x, pubPlotPoint(x1).y)
                    XOut(2) = trafoOut(pubPlotPoint(x2).x, pubPlotPoint(x2).y)
                    ' geometrische Koordinatenloesung: EPSG Code ist unabhängig vom Maßstab
                    If XOut(1).y >= 0 Then
                        DEingabe2 = getEPSGcode(1)
                    Else
                        DEingabe2 = getEPSGcode(1)
                    End If
                    PrintLine(FOut, "            <gml:lineStringProperty>")
                    PrintLine(FOut, "                <gml:LineString srsName='" & DEingabe2 & "'>")
                    PrintLine(FOut, "                    <gml:coordinates>" & XOut(1).x & "*" & XOut(1).y & " " & XOut(2).x & "*" & XOut(2).y & "</gml:coordinates>")
                    PrintLine(FOut, "                </gml:LineString>")
                    PrintLine(FOut, "            </gml:lineStringProperty>")
                    PrintLine(FOut, "        </gml2:" & pubDataSchema(klassID).name & ">")
                    PrintLine(FOut, "    </gml:featureMember>")
                Else
                    ' The first member opens the feature and writes both of its end points, so lK
                    ' starts at 2 points written.
                    If startsFeature = True Then
                        Cperim = Cperim + 1
                        ML = ML + 1
                        lK = 2
                        PAttr = pubPlotLine(exName).attr
                        klassID = pubPlotData(PAttr).cls
                        PrintLine(FOut, "    <gml:featureMember>")
                        PrintLine(FOut, "        <gml2:" & pubDataSchema(klassID).name & " ID='" & ML & "'>")
                        For j = 1 To CLng(pubDataSchema(klassID).aNames(0))
                            PrintLine(FOut, "            <gml2:" & pubDataSchema(klassID).aNames(j) & ">" & xmlValue(pubPlotData(PAttr).attr(j)) & "</gml2:" & pubDataSchema(klassID).aNames(j) & ">")
                        Next

                        x1 = pubPlotLine(exName).aID
                        x2 = pubPlotLine(exName).eID
                        XOut(1) = trafoOut(pubPlotPoint(x1).x, pubPlotPoint(x1).y)
                        XOut(2) = trafoOut(pubPlotPoint(x2).x, pubPlotPoint(x2).y)

                        PrintLine(FOut, "            <gml:lineStringProperty>")
                        PrintLine(FOut, "                <gml:LineString srsName='" & DEingabe2 & "'>")
                        PrintLine(FOut, "                    <gml:coordinates>")
                        ' Print does not end the line, so all points of the multiline collect on
                        ' one coordinates line, each followed by a space.
                        Print(FOut, "                        " & XOut(1).x & "*" & XOut(1).y & " " & XOut(2).x & "*" & XOut(2).y & " ")
                    Else
                        ' A later member adds only its eID point; its start point is not written,
                        ' so the members are taken as a chain joined end to start.
                        Cperim = Cperim + 1
                        lK = lK + 1
                        x2 = pubPlotLine(exName).eID
                        XOut(1) = trafoOut(pubPlotPoint(x2).x, pubPlotPoint(x2).y)
                        Print(FOut, XOut(1).x & "*" & XOut(1).y & " ")
                    End If
                    If lK = zc Then                          'Ende einer Einzelmultilinie
                        ' Ends the single coordinates line before the closing tags.
                        Print(FOut, vbNewLine)
                        PrintLine(FOut, "                    </gml:coordinates>")
                        PrintLine(FOut, "                </gml:LineString>")
                        PrintLine(FOut, "            </gml:lineStringProperty>")
                        PrintLine(FOut, "        </gml2:" & pubDataSchema(klassID).name & ">")
                        PrintLine(FOut, "    </gml:featureMember>")
                    End If
                End If
            End If
        Next exName


        ' Flaechen
        frid = 0
        For exName = 1 To pubCountArea
            ' Test ob neues Feature ohne Host
            If pubPlotArea(exName).activ And pubPlotArea(exName).vis Then
                frid = frid + 1
                PAttr = pubPlotArea(exName).attr            ' Zeiger
                klassID = pubPlotData(PAttr).cls             ' aktuelle Klasse
                multiID = pubPlotData(PAttr).multi2
                ' Check multi1
                ' The lookahead reads the next area that is written, skipping inactive or hidden
                ' ones.
                nx = nextWrittenArea(exName)
                ' A result beyond pubCountArea means no written area follows, and m3 = -1 then
                ' matches no multi2 value.
                If nx <= pubCountArea Then
                    AAttr2 = pubPlotArea(nx).attr
                    m2 = pubPlotData(AAttr2).cls
                    m3 = pubPlotData(AAttr2).multi2
                Else
                    AAttr2 = -1
                    m2 = -1
                    m3 = -1
                End If
                ' An area with the same multi2 as the previous written area adds an inner ring to
                ' the open polygon. swarning is reused here: it is True when the next written area
                ' has a different multi2, or when none follows, and that closes the feature after
                ' this ring. For 4,4,6: the first ring opens, the second closes, and the third
                ' opens and closes.
                If exName > 1 And multiID = mxm Then
                    zc = zc + 1
                    startsFeature = False
                    If multiID = m3 Then
                        swarning = False
                    Else
                        swarning = True
                    End If

                Else
                    zc = 1
                    startsFeature = True
                    If multiID = m3 Then
                        swarning = False
                    Else
                        swarning = True
                    End If
                End If
                mxm = multiID

                ' SUCHE START VON MULTILINIEN INNENRING

                If zc = 1 Then
                    ' DAttr becomes part of the tag name, giving outerBoundaryIs or
                    ' innerBoundaryIs.
                    DAttr = "outer"
                Else
                    DAttr = "inner"
                End If
                ' EINDEUTIGER und VORHERIGER MULTILINIEN PUNKT: 
                If startsFeature = True Then
                    PrintLine(FOut, "    <gml:featureMember>")
                    PrintLine(FOut, "        <gml2:" & pubDataSchema(klassID).name & " ID='" & frid & "'>")
                    For j = 1 To CLng(pubDataSchema(klassID).aNames(0))
                        PrintLine(FOut, "            <gml2:" & pubDataSchema(klassID).aNames(j) & ">" & xmlValue(pubPlotData(PAttr).attr(j)) & "</gml2:" & pubDataSchema(klassID).aNames(j) & ">")
                    Next
                    PrintLine(FOut, "            <gml:polygonProperty>")
                    PrintLine(FOut, "                <gml:Polygon srsName='" & DEingabe2 & "'>")
                End If

                ' The first ring point is transformed only to choose the EPSG code for this ring.
                x1 = pubPlotArea(exName).pIDS(1)
                XOut(1) = trafoOut(pubPlotPoint(x1).x, pubPlotPoint(x1).y)
                ' geometrische Koordinatenloesung: EPSG Code ist unabhängig vom Maßstab
                If XOut(1).y >= 0 Then
                    DEingabe2 = getEPSGcode(1)
                Else
                    DEingabe2 = getEPSGcode(1)
                End If
                PrintLine(FOut, "                    <gml:" & DAttr & "BoundaryIs><gml:LinearRing>")
                PrintLine(FOut, "                        <gml:coordinates>")
                Print(FOut, "                            ")
                ' pIDS(0) is read as the length. Points 1 to pIDS(0) are written.
                For j = 1 To pubPlotArea(exName).pIDS(0)
                    x1 = pubPlotArea(exName).pIDS(j)
                    XOut(1) = trafoOut(pubPlotPoint(x1).x, pubPlotPoint(x1).y)
                    Print(FOut, XOut(1).x & "*" & XOut(1).y & " ")
                Next
                Print(FOut, vbNewLine)
                PrintLine(FOut, "                        </gml:coordinates>")
                PrintLine(FOut, "                    </gml:LinearRing></gml:" & DAttr & "BoundaryIs>")
                ' Linienende : Multilinie verharren
                If swarning = True Then
                    PrintLine(FOut, "                </gml:Polygon>")
                    PrintLine(FOut, "            </gml:polygonProperty>")
                    PrintLine(FOut, "        </gml2:" & pubDataSchema(klassID).name & ">")
                    PrintLine(FOut, "    </gml:featureMember>")
                End If
            End If
        Next exName

        ' The root must be closed and the file flushed before it is read back below.
        PrintLine(FOut, "</gml2:FeatureCollection>")
        FileClose(FOut)

        ' ##############################################
        ' # Zurücklesen Tmp-Datei Löschen Tmp-Datei
        ' ##############################################

        FOut = FreeFile()
        FileOpen(FOut, DEingabe, OpenMode.Input)
        FNr = FreeFile()
        FileOpen(FNr, filename, OpenMode.Output)
        ' LineInput drops the line ending and PrintLine adds it back, so the line structure is
        ' copied unchanged.
        Do While Not EOF(FOut)        ' Tabellenende-Bedingung testen.
            DEingabe2 = LineInput(FOut)        ' Zeile einlesen.
            ' Decimal commas from the number formatting become dots first, and only then does each
            ' "*" placeholder become the GML coordinate comma. Swapping the two steps would turn
            ' every separator into a dot. Attribute values were written by xmlValue and hold
            ' neither character.
            DEingabe2 = DEingabe2.Replace(",", ".")
            PrintLine(FNr, DEingabe2.Replace("*", ","))   ' Zeile ausgeben.
        Loop
        FileClose(FOut)
        ' The temporary file is deleted once it has been fully read; the target file is closed
        ' just after.
        Kill(DEingabe)
        FileClose(FNr)

        ' ##############################################
        ' # Schreiben der XSD Datei
        ' ##############################################
        FOut = FreeFile()
        ' DOutput is the same .xsd path that the GML root names in its schemaLocation.
        FileOpen(FOut, DOutput, OpenMode.Output)

        PrintLine(FOut, "<?xml version='1.0' encoding='UTF-8'?>")
        PrintLine(FOut, "<!-- erzeugt von JalreTra  am " & DHeute & " um " & Df & " vom Datenbestand " & cfgFile.Substring(0, cfgFile.LastIndexOf(".") - 3) & " -->")
        PrintLine(FOut, "<schema xmlns='http://www.w3.org/2001/XMLSchema'" & _
                        " xmlns:gml='http://www.opengis.net/gml'" & _
                        " xmlns:xlink='http://www.w3.org/1999/xlink'" & _
                        " xmlns:gml2='http://www.geodata.example/gml2'" & _
                        " targetNamespace='http://www.geodata.example/gml2'" & _
                        " elementFormDefault='qualified'>")
        ' Imports the GML 2.1.2 feature schema, which provides AbstractFeatureType, the geometry
        ' property elements and the substitution groups used below.
        PrintLine(FOut, "<import namespace='http://www.opengis.net/gml' schemaLocation='http://schemas.opengis.net/gml/2.1.2/feature.xsd'/>")
        PrintLine(FOut, "<element name='FeatureCollection' type='gml2:FeatureCollectionType' substitutionGroup='gml:_FeatureCollection'/>")
        For exName = 1 To pubCountSchema
            ' Each class name becomes a global element in the gml:_Feature substitution group, so
            ' it may appear inside a featureMember.
            PrintLine(FOut, "<element name='" & pubDataSchema(exName).name & "' type='gml2:" & pubDataSchema(exName).name & "Type' substitutionGroup='gml:_Feature'/>")
        Next

        PrintLine(FOut, "<complexType name='FeatureCollectionType'>")
        PrintLine(FOut, "    <complexContent>")
        PrintLine(FOut, "        <extension base='gml:AbstractFeatureCollectionType'>")
        PrintLine(FOut, "        </extension>")
        PrintLine(FOut, "    </complexContent>")
        PrintLine(FOut, "</complexType>")
        ' ############################
        ierr = True                                 ' Graphic Typ ist vom Anwender festgelegt
        ' ############################
        For exName = 1 To pubCountSchema
            PrintLine(FOut, "<complexType name='" & pubDataSchema(exName).name & "Type'>")
            PrintLine(FOut, "    <complexContent>")
            PrintLine(FOut, "        <extension base='gml:AbstractFeatureType'>")
            PrintLine(FOut, "            <sequence>")
            For j = 1 To CLng(pubDataSchema(exName).aNames(0))
                ' Every attribute is declared as string, whatever its values hold.
                PrintLine(FOut, "                <element name='" & pubDataSchema(exName).aNames(j) & "' type='string'/>")
            Next

            PrintLine(FOut, "                <choice>")
            ' grtyp 1 allows point geometry, 2 line geometry and 3 polygon geometry, each as a
            ' single or a multi property.
            If pubDataSchema(exName).grtyp = 1 Then
                PrintLine(FOut, "                    <element ref='gml:pointProperty'/>")
                PrintLine(FOut, "                    <element ref='gml:multiPointProperty'/>")
            ElseIf pubDataSchema(exName).grtyp = 2 Then
                PrintLine(FOut, "                    <element ref='gml:lineStringProperty'/>")
                PrintLine(FOut, "                    <element ref='gml:multiLineStringProperty'/>")
            ElseIf pubDataSchema(exName).grtyp = 3 Then
                PrintLine(FOut, "                    <element ref='gml:polygonProperty'/>")
                PrintLine(FOut, "                    <element ref='gml:multiPolygonProperty'/>")
            Else
                ierr = False
            End If
            PrintLine(FOut, "                </choice>")

            PrintLine(FOut, "            </sequence>")
            PrintLine(FOut, "        </extension>")
            PrintLine(FOut, "    </complexContent>")
            PrintLine(FOut, "</complexType>")
        Next
        PrintLine(FOut, "</schema>")
        FileClose(FOut)
        ' ############################
        ' Check auf richtige Datentypwahl
        If ierr = False Then
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                MsgBox("Warnung: Der Graphische Typ ist im vorhandenen Datenschema nicht festgelegt!", _
                       MsgBoxStyle.Exclamation, "XSD-Export")
            Else
                MsgBox("Warning: The Graphic Type is not determined in the current Datea Schema!", _
                       MsgBoxStyle.Exclamation, "XSD Export")
            End If
        End If
        ' ############################
        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            MsgBox("Punkte: " & zc2 & vbNewLine & _
                 "Linien: " & Cperim & " (" & ML & ")" & vbNewLine & _
                 "Flächen: " & frid & vbNewLine, MsgBoxStyle.Information, "Export-Ergebnis")
        Else
            MsgBox("Points: " & zc2 & vbNewLine & _
                 "Lines: " & Cperim & " (" & ML & ")" & vbNewLine & _
                 "Areas: " & frid & vbNewLine, MsgBoxStyle.Information, "Export Result")
        End If
        ' ##############################################
        saveGML = True
    End Function

End Module

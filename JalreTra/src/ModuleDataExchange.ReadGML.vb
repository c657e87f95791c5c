' Imports a GML file into the drawing's points, lines and areas, after first loading a schema
' through readXSD from the .xsd file with the same base name. Each feature member is matched to a
' schema layer by name. Its attribute texts are collected into strparts. Its geometry is broken
' down: points become saved points, line strings become chains of two-point line records, and
' polygon rings become vertex points, segment lines and a closing line that saveArea joins into an
' area. When testident is set, testPoint and testLine let coordinates and segments that already
' exist reuse their ids. A slot in pubImportNames/pubImportExtents is reserved before the feature
' loop and given back on failure or when no new point was created.
Option Strict Off
Option Explicit On

Imports ClassVermausCs
Imports System.Xml

Partial Module ModuleDataExchange

    Public Function readGML(ByVal filename As String, ByVal testident As Boolean) As Boolean
        Dim GMLdoc As XmlDocument = New XmlDocument
        Dim GMLelementList As XmlNodeList
        Dim GMLelement, GMLlayerName, GMLproperty As String
        Dim pchildnode As XmlNode
        Dim pFirstPoint As mgisPOINTXY
        ' Only indices 1 and 2 are used: aPoint(1) holds the transformed previous vertex and
        ' aPoint(2) the current one, matching the pubImpAreaPoints(1)/(2) slots.
        Dim aPoint(5) As mgisPOINTXY
        pFirstPoint = New mgisPOINTXY
        Dim xsdFile As String
        Dim result As Integer
        Dim countRecords As Long

        ' Index 0 receives the schema's attribute count, and indices 1 to aNames(0) receive the
        ' attribute texts in schema order, which is the layout handed to saveData.
        Dim strparts(0 To pubSizeData) As String
        ' ptref and idref describe one ring for saveArea: element 0 holds the vertex count, and
        ' element k holds the point id of vertex k and the id of the line that ends at it.
        Dim ptref(0 To pubSizeIDref) As Long
        Dim idref(0 To pubSizeIDref) As Long

        Dim Text As String

        'Array Schleifen - Zähler
        Dim irecord As Long ' attributeBase 1
        Dim i As Long    ' Laufvariable
        Dim j As Long ' Laufvariable
        Dim iLayer As Long ' Layer
        Dim iVertex As Long ' Vertices im Geometry-Tag
        Dim nValues As Integer
        Dim iPoint As Long
        Dim I1 As Long
        Dim k As Long
        Dim attr As Integer

        Dim countpoints, countlines, countareas, countmultilines, countmultiareas As Long

        Dim filerec As String
        Dim saveOK As Boolean

        Dim pointstring, GMLcrs As String

        Dim imais, jmais As Long
        Dim pointnumber As Long

        Dim actGroup As Integer

        Dim testPointId As Long
        Dim testLineId As Long

        Dim saveOKLin As mgisINDICES
        Dim firstLinePointID, secondLinePointID, firstAreaPointID As Long

        Dim imaya, imayb, imaiya As Long 'max Points in GML multiLineStrings and multiAreas
        Dim ringid As String
        Dim multiAreaFirst As Boolean

        Dim saveOKarea As Long
        Dim extTag, GMLstringX As String

        ' Cleared here and set again only on the successful path at the end, so every early exit
        ' leaves it False.
        pubGetActiveML = False
        filerec = filename

        'xmldocument laden
        xsdFile = filename.Substring(0, filename.LastIndexOf(".")) + ".xsd"
        GMLstringX = ""
        ringid = ""

        iVertex = 0
        countpoints = 0
        countlines = 0
        countareas = 0
        countmultilines = 0
        countmultiareas = 0
        ' imaya counts attribute records, starting after the existing pubCountData. Example:
        ' with pubCountData=10 and a multipoint of 3 points, imaya becomes 13.
        imaya = pubCountData

        result = readXSD(xsdFile)

        ' readXSD signals failure with -1; any other value is reported as the number of object
        ' classes it loaded.
        If result = -1 Then
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                MsgBox("Das XSD-Schema konnte nicht gelesen werden.", MsgBoxStyle.Information, "GML-Import")
            Else
                MsgBox("The XSD Schema could not be read.", MsgBoxStyle.Information, "GML Import")
            End If
            readGML = False
            Exit Function
        Else
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                MsgBox("Es wurden " & result.ToString & " Objektarten importiert.", MsgBoxStyle.Information, "GML-Import")
            Else
                MsgBox(result.ToString & " Object Classes were imported.", MsgBoxStyle.Information, "GML Import")
            End If

            Try
                ' With no resolver, XmlDocument does not fetch external DTDs or entities while
                ' loading the file.
                GMLdoc.XmlResolver = Nothing
                GMLdoc.Load(filename)
                readGML = True
            Catch ex As Exception
                readGML = False
                If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                    MsgBox("Datei " & filename & " konnte nicht gelesen werden: " & vbNewLine & ex.ToString, MsgBoxStyle.Critical, "GML")
                Else
                    MsgBox("File " & filename & " could not be read: " & vbNewLine & ex.ToString, MsgBoxStyle.Critical, "GML")
                End If
                Exit Function
            End Try

            Try
                ' es gibt zwei Arten featureMember:
                ' gml:featureMember bzw. xsd:element(*.xsd)
                GMLelementList = GMLdoc.GetElementsByTagName(pubGMLfeatureMember)  ' Name der Root-Node  'gml:featureMember
                ' This fallback runs only when the first tag name finds no element at all.
                If GMLelementList.Count = 0 Then
                    GMLelementList = GMLdoc.GetElementsByTagName(pubXSDelementXSD)
                End If

            Catch ex As Exception
                readGML = False
                If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                    MsgBox("Features konnten nicht gelesen werden: " & vbNewLine & ex.ToString, MsgBoxStyle.Critical, "Features")
                Else
                    MsgBox("Features could not be read: " & vbNewLine & ex.ToString, MsgBoxStyle.Critical, "Features")
                End If
                Exit Function
            End Try

            Try

                ' Reserves the next extent slot and uses its number as extTag in every point name
                ' of this import; when all pubSizeImportExtents slots are used, "x" is used
                ' instead and nothing is stored or released later.
                If pubCountImportExtents < pubSizeImportExtents Then
                    pubCountImportExtents = pubCountImportExtents + 1
                    extTag = pubCountImportExtents.ToString
                Else
                    extTag = "x"
                End If

                countRecords = GMLelementList.Count
                For irecord = 1 To countRecords
                    ' Item(0) is the feature element itself, because XmlDocument drops
                    ' whitespace-only text nodes by default (PreserveWhitespace is left False).
                    GMLlayerName = GMLelementList.Item(irecord - 1).ChildNodes.Item(0).Name

                    ' Layer feststellen
                    iLayer = 0
                    For i = 1 To pubCountSchema
                        ' Matching is by substring and the first schema entry wins, so a feature
                        ' named "RoadEdge" would be assigned to a layer "Road" if that layer comes
                        ' first.
                        If InStr(GMLlayerName, pubDataSchema(i).name) > 0 Then
                            iLayer = i
                            Exit For
                        End If
                    Next

                    ' grtyp is read before the layer check; for a feature with no matching layer,
                    ' the record is skipped below anyway.
                    actGroup = pubDataSchema(iLayer).grtyp

                    If iLayer > 0 Then ' Layer gefunden

                        ' Each child of the feature is one property, either an attribute value or
                        ' a geometry property; every child goes through the same attribute match
                        ' and geometry tests.
                        nValues = GMLelementList.Item(irecord - 1).ChildNodes.Item(0).ChildNodes.Count 'number of values of gmllayer
                        For i = 1 To nValues

                            GMLelement = GMLelementList.Item(irecord - 1).ChildNodes.Item(0).ChildNodes.Item(i - 1).Name
                            Try
                                If GMLelementList.Item(irecord - 1).ChildNodes.Item(0).ChildNodes.Item(i - 1).HasChildNodes() Then
                                    ' GMLproperty is the name of the geometry element inside the
                                    ' property, so geometry is recognised either by the property
                                    ' tag or by the tag nested inside it.
                                    GMLproperty = GMLelementList.Item(irecord - 1).ChildNodes.Item(0).ChildNodes.Item(i - 1).ChildNodes.Item(0).Name
                                Else
                                    GMLproperty = ""
                                End If

                                For j = 1 To pubDataSchema(iLayer).aNames(0)
                                    ' Text after the first colon is compared, so "app:name"
                                    ' matches the schema name "name"; a name with no colon is
                                    ' compared whole, because IndexOf returns -1 and the substring
                                    ' starts at 0.
                                    If StrComp(GMLelement.Substring(GMLelement.IndexOf(":") + 1), pubDataSchema(iLayer).aNames(j)) = 0 Then
                                        Text = GMLelementList.Item(irecord - 1).ChildNodes.Item(0).ChildNodes.Item(i - 1).InnerText
                                        strparts(j) = Text
                                    End If
                                Next

                                strparts(0) = pubDataSchema(iLayer).aNames(0)


                                ' The point, line and polygon tests are separate If blocks rather
                                ' than ElseIf, so a property whose names match more than one
                                ' family is processed by each matching block.
                                If InStr(GMLelement, pubGMLpointProp) > 0 Or InStr(GMLelement, pubGMLmultiPointProp) > 0 Or InStr(GMLproperty, pubGMLpoint) > 0 Or InStr(GMLproperty, pubGMLmultiPoint) > 0 Then ' Points

                                    'CRS feststellen
                                    pchildnode = GMLelementList.Item(irecord - 1).ChildNodes.Item(0).ChildNodes.Item(i - 1).ChildNodes.Item(0)
                                    ' The srsName found here is kept in GMLcrs; trafoIn below is
                                    ' called with the coordinates only.
                                    For attr = 1 To pchildnode.Attributes.Count
                                        If pchildnode.Attributes.Item(attr - 1).Name = pubGMLattrSrsName Then
                                            GMLcrs = pchildnode.Attributes.Item(attr - 1).Value
                                            Exit For
                                        End If
                                    Next

                                    ' For a multipoint, every child of the geometry node is a
                                    ' member holding one point, read three levels down; a single
                                    ' point reads the text of its first child.
                                    If InStr(GMLelement, pubGMLmultiPointProp) > 0 Or InStr(GMLproperty, pubGMLmultiPoint) > 0 Then
                                        imais = pchildnode.ChildNodes.Count
                                    Else
                                        imais = 1
                                    End If

                                    pointnumber = 0

                                    For jmais = 0 To imais - 1
                                        If InStr(GMLelement, pubGMLmultiPointProp) > 0 Or InStr(GMLproperty, pubGMLmultiPoint) > 0 Then
                                            pointstring = pchildnode.ChildNodes.Item(jmais).ChildNodes.Item(0).ChildNodes.Item(0).InnerText.Trim
                                        Else
                                            pointstring = pchildnode.ChildNodes.Item(0).InnerText.Trim
                                        End If

                                        ' Koordinatenpaar am Komma trennen
                                        I1 = pointstring.IndexOf(",")
                                        pubImpAreaPoints(1).x = Val(pointstring.Substring(0, I1))
                                        pubImpAreaPoints(1).y = Val(pointstring.Substring(I1 + 1))

                                        ' transformieren
                                        aPoint(1) = trafoIn(pubImpAreaPoints(1).x, pubImpAreaPoints(1).y)

                                        ' With testident set, testPoint returns the id of an
                                        ' existing point at these coordinates, or 0, and 0 leads
                                        ' to a new point.
                                        If testident Then
                                            testPointId = testPoint(aPoint(1).x, aPoint(1).y)
                                        Else
                                            testPointId = 0
                                        End If

                                        If testPointId = 0 Then
                                            countpoints = countpoints + 1
                                            ' The "P-GML#" & extTag prefix is what
                                            ' getImportExtent looks for at the end, so all points
                                            ' of this import must keep this name format.
                                            pubImpAreaPoints(1).ID = savePoint("P-GML#" & extTag & "_" & countpoints, aPoint(1).x, aPoint(1).y, pubActiveColor, pubActivePSize, pubActiveLayer, True, 0)
                                            pubImpAreaPoints(1).old = False
                                            ' The stop flag is checked right after each save and
                                            ' ends the import through label 1, which returns
                                            ' False.
                                            If pubStopImport = True Then
                                                GoTo 1
                                            End If
                                        Else
                                            pubImpAreaPoints(1).ID = testPointId
                                            pubImpAreaPoints(1).old = True
                                        End If

                                        ' UI labels are refreshed only every 100th new point to
                                        ' keep the import fast; the same check stops the import
                                        ' through errplot when free physical memory falls below
                                        ' minPhysMemory.
                                        If pubShowImportElements = True And countpoints Mod 100 = 0 Then
                                            frmplot.LabelNumPoints.Text = getActivePoints(0)
                                            frmplot.LabelNumPsAll.Text = pubCountPoint
                                            If getAvailPhysMemory(0) < minPhysMemory Then
                                                GoTo errplot
                                            Else
                                                Application.DoEvents()
                                            End If
                                        End If


                                        ' pointnumber counts the point objects of this feature,
                                        ' and the saveData loop later uses it to give each of them
                                        ' the attributes.
                                        pointnumber = pointnumber + 1

                                    Next jmais

                                    imaya = imaya + pointnumber

                                End If

                                'Lines und MultiLines
                                If InStr(GMLelement, pubGMLlineProp) > 0 Or InStr(GMLelement, pubGMLmultiLineProp) > 0 Or InStr(GMLproperty, pubGMLline) > 0 Or InStr(GMLproperty, pubGMLmultiLine) > 0 Then

                                    'CRS feststellen
                                    pchildnode = GMLelementList.Item(irecord - 1).ChildNodes.Item(0).ChildNodes.Item(i - 1).ChildNodes.Item(0)
                                    For attr = 1 To pchildnode.Attributes.Count
                                        If pchildnode.Attributes.Item(attr - 1).Name = pubGMLattrSrsName Then
                                            GMLcrs = pchildnode.Attributes.Item(attr - 1).Value
                                            Exit For
                                        End If
                                    Next

                                    ' Tag durchlaufen (immer 1 x, wenn es keine MultiLine ist)
                                    If InStr(GMLelement, pubGMLmultiLineProp) > 0 Or InStr(GMLproperty, pubGMLmultiLine) > 0 Then
                                        ' For a multiline, each child of the geometry node is one
                                        ' line string; a plain line string has one part, read from
                                        ' its first child.
                                        imaiya = pchildnode.ChildNodes.Count
                                    Else
                                        imaiya = 1
                                    End If

                                    pointnumber = 0

                                    For jmais = 0 To imaiya - 1

                                        If InStr(GMLelement, pubGMLmultiLineProp) > 0 Or InStr(GMLproperty, pubGMLmultiLine) > 0 Then
                                            pointstring = pchildnode.ChildNodes.Item(jmais).ChildNodes.Item(0).ChildNodes.Item(0).InnerText.Trim
                                        Else
                                            pointstring = pchildnode.ChildNodes.Item(0).InnerText.Trim
                                        End If
                                        ' GMLstringX is cut down as the vertices are read, so the
                                        ' catch handler below shows the coordinate text that was
                                        ' still unread.
                                        GMLstringX = pointstring

                                        'MultiLine zuweisen
                                        pubCountMultiLine = pubCountMultiLine + 1
                                        ' Every part gets new multi-line numbers, and all segment
                                        ' lines of that part are saved under them.
                                        pubCountMultiLine2 = pubCountMultiLine2 + 1
                                        If pubShowImportElements = True And pubCountMultiLine Mod 100 = 0 Then
                                            frmplot.LabelNumMLines.Text = pubCountMultiLine
                                            Application.DoEvents()
                                        End If

                                        ' im GML-Format Leerzeichen zwischen den Koord.paaren und Komma zwischen den Koordinaten
                                        iVertex = 0
                                        countmultilines = countmultilines + 1
                                        k = 1
                                        Do While k > 0
                                            iVertex = iVertex + 1 'number of Coords
                                            ' On the first pass k is set to 0 so that Substring
                                            ' keeps the whole string; later passes remove
                                            ' everything up to and including the space found in
                                            ' the previous pass.
                                            If iVertex = 1 Then k = 0

                                            GMLstringX = GMLstringX.Substring(k)

                                            I1 = GMLstringX.IndexOf(",")
                                            ' InStr gives the 1-based position of the space, so
                                            ' the y text length is k - I1 - 1; with no space left,
                                            ' k is 0, this pair is the last one, and the loop ends
                                            ' after it.
                                            k = InStr(GMLstringX, " ")
                                            ' Trace for "1,2 3,4": the first pass finds I1=1 and
                                            ' k=4, reads x "1" and y "2"; the second pass works on
                                            ' "3,4", finds k=0, reads "3" and "4", and ends the
                                            ' loop.
                                            If k = 0 Then
                                                iPoint = GMLstringX.Length - I1 - 1
                                            Else
                                                iPoint = k - I1 - 1
                                            End If

                                            pubImpAreaPoints(2).x = Val(GMLstringX.Substring(0, I1).Trim)
                                            pubImpAreaPoints(2).y = Val(GMLstringX.Substring(I1 + 1, iPoint).Trim)

                                            ' transformieren
                                            aPoint(2) = trafoIn(pubImpAreaPoints(2).x, pubImpAreaPoints(2).y)

                                            If testident Then
                                                testPointId = testPoint(aPoint(2).x, aPoint(2).y)
                                            Else
                                                testPointId = 0
                                            End If

                                            If testPointId = 0 Then
                                                countpoints = countpoints + 1
                                                pubImpAreaPoints(2).ID = savePoint("P-GML#" & extTag & "_" & countpoints, aPoint(2).x, aPoint(2).y, pubActiveColor, pubActivePSize, pubActiveLayer, False, 0)
                                                pubImpAreaPoints(2).old = False
                                                If pubStopImport = True Then
                                                    GoTo 1
                                                End If
                                            Else
                                                pubImpAreaPoints(2).ID = testPointId
                                                pubImpAreaPoints(2).old = True
                                            End If


                                            ' A segment needs a previous vertex, so the first
                                            ' vertex of a part creates only a point; n vertices
                                            ' give n-1 segments.
                                            If iVertex > 1 Then

                                                If testident Then
                                                    ' With testident, testLine returns the id of an
                                                    ' existing line between these two positions, or 0;
                                                    ' an existing line is reused rather than saved
                                                    ' again.
                                                    testLineId = testLine(aPoint(1).x, aPoint(1).y, aPoint(2).x, aPoint(2).y)
                                                Else
                                                    testLineId = 0
                                                End If

                                                If testLineId = 0 Then
                                                    countlines = countlines + 1
                                                    firstLinePointID = pubImpAreaPoints(1).ID
                                                    secondLinePointID = pubImpAreaPoints(2).ID
                                                    'Liniendatensatz (Punktdaten) schreiben
                                                    saveOKLin = saveLine("L-GML_" & countlines & "/" & iVertex, firstLinePointID, secondLinePointID, aPoint(1).x, aPoint(1).y, aPoint(2).x, aPoint(2).y, pubActiveColor, pubActiveLinTyp, pubActiveLayer, True, pubCountMultiLine, pubCountMultiLine2)
                                                    pubImpAreaLines(1).ID = saveOKLin.line
                                                    If pubStopImport = True Then
                                                        GoTo 1
                                                    End If
                                                Else
                                                    pubImpAreaLines(1).ID = testLineId
                                                End If
                                            End If

                                            'Koord. für weitere Linie speichern
                                            pubImpAreaPoints(1).x = pubImpAreaPoints(2).x
                                            pubImpAreaPoints(1).y = pubImpAreaPoints(2).y
                                            pubImpAreaPoints(1).ID = pubImpAreaPoints(2).ID
                                            pubImpAreaPoints(1).old = pubImpAreaPoints(2).old
                                            aPoint(1).x = aPoint(2).x
                                            aPoint(1).y = aPoint(2).y

                                            ' The progress check runs when countlines is a
                                            ' multiple of 100, so it depends on how many new lines
                                            ' were saved.
                                            If pubShowImportElements = True And countlines Mod 100 = 0 Then

                                                frmplot.LabelNumPsAll.Text = pubCountPoint
                                                frmplot.LabelNumMLines.Text = getActiveMultiLines(0)
                                                frmplot.LabelNumLines.Text = getActiveLines(0)
                                                If getAvailPhysMemory(0) < minPhysMemory Then
                                                    GoTo errplot
                                                Else
                                                    Application.DoEvents()
                                                End If

                                            End If

                                        Loop 'Vertices
                                        ' Adds the segment count of this part; a part with 4
                                        ' vertices adds 3, matching the number of line objects it
                                        ' produced.
                                        pointnumber = pointnumber + iVertex - 1

                                    Next jmais 'GML-Teile

                                    ' For two parts of 3 segments each, pointnumber is 6 and
                                    ' imaiya is 2, so imaya grows by 5.
                                    imaya = imaya + pointnumber - imaiya + 1

                                End If

                                ' Reset for every property value, so a ring counts as outer unless
                                ' the name test below says otherwise.
                                multiAreaFirst = True

                                'Polygon
                                If InStr(GMLelement, pubGMLpolygonProp) > 0 Or InStr(GMLelement, pubGMLmultiPolygonProp) > 0 Or InStr(GMLproperty, pubGMLpolygon) > 0 Or InStr(GMLproperty, pubGMLmultiPolygon) > 0 Then

                                    'CRS feststellen
                                    pchildnode = GMLelementList.Item(irecord - 1).ChildNodes.Item(0).ChildNodes.Item(i - 1).ChildNodes.Item(0)
                                    For attr = 1 To pchildnode.Attributes.Count
                                        If pchildnode.Attributes.Item(attr - 1).Name = pubGMLattrSrsName Then
                                            GMLcrs = pchildnode.Attributes.Item(attr - 1).Value
                                            Exit For
                                        End If
                                    Next

                                    ' For a polygon the children are its boundary rings (exterior
                                    ' and any interior); for a multipolygon they are the polygon
                                    ' members. Each child becomes one area.
                                    imayb = pchildnode.ChildNodes.Count

                                    pointnumber = 0
                                    ' countmultiareas goes up once per polygon or multipolygon
                                    ' geometry, while countareas further on goes up once per ring.
                                    countmultiareas = countmultiareas + 1 'for each multiPolygon

                                    For jmais = 0 To imayb - 1
                                        If InStr(GMLelement, pubGMLmultiPolygonProp) > 0 Or InStr(GMLproperty, pubGMLmultiPolygon) > 0 Then
                                            '<gml:multiPolygon> mit einfachem <gml:exterior>
                                            pointstring = pchildnode.ChildNodes.Item(jmais).ChildNodes.Item(0).ChildNodes.Item(0).InnerText.Trim
                                        Else
                                            '<gml:polygon> konstruiert mit <gml:outerBoundaryIs> bzw. <gml:exterior>
                                            pointstring = pchildnode.ChildNodes.Item(jmais).InnerText.Trim
                                        End If
                                        GMLstringX = pointstring

                                        'MultiArea zuweisen
                                        pubCountMultiArea = pubCountMultiArea + 1
                                        ' Each ring gets new multi-area numbers, which are passed
                                        ' to saveArea.
                                        pubCountMultiArea2 = pubCountMultiArea2 + 1

                                        'Feststellen, ob das Polygon mit einem äußeren Ring beginnt
                                        If InStr(GMLelement, pubGMLmultiPolygonProp) > 0 Or InStr(GMLproperty, pubGMLmultiPolygon) > 0 Then
                                            ' Only a node name containing "outer" or "exterior"
                                            ' counts as an outer ring. Any other ring is saved
                                            ' with color 0.
                                            If InStr(pchildnode.ChildNodes.Item(jmais).ChildNodes.Item(0).ChildNodes.Item(0).Name, "outer") > 0 Or InStr(pchildnode.ChildNodes.Item(jmais).ChildNodes.Item(0).ChildNodes.Item(0).Name, "exterior") > 0 Then
                                                'multipolygon beginnt mit outside
                                                multiAreaFirst = True
                                            Else
                                                multiAreaFirst = False
                                            End If
                                        Else
                                            If InStr(pchildnode.ChildNodes.Item(jmais).Name, "outer") > 0 Or InStr(pchildnode.ChildNodes.Item(jmais).Name, "exterior") > 0 Then
                                                'polygon beginnt mit outside
                                                multiAreaFirst = True
                                            Else
                                                multiAreaFirst = False
                                            End If
                                        End If

                                        ' im GML-Format Leerzeichen zwischen den Koord.paaren und Komma zwischen den Koordinaten

                                        iVertex = 0
                                        k = 1
                                        Do While k > 0
                                            iVertex = iVertex + 1 'number of Coords
                                            If iVertex = 1 Then k = 0

                                            GMLstringX = GMLstringX.Substring(k)

                                            I1 = GMLstringX.IndexOf(",")
                                            k = InStr(GMLstringX, " ")
                                            If k = 0 Then
                                                iPoint = GMLstringX.Length - I1 - 1
                                            Else
                                                iPoint = k - I1 - 1
                                            End If

                                            pubImpAreaPoints(2).x = Val(GMLstringX.Substring(0, I1).Trim)
                                            pubImpAreaPoints(2).y = Val(GMLstringX.Substring(I1 + 1, iPoint).Trim)

                                            ' transformieren
                                            aPoint(2) = trafoIn(pubImpAreaPoints(2).x, pubImpAreaPoints(2).y)

                                            If testident Then
                                                testPointId = testPoint(aPoint(2).x, aPoint(2).y)
                                            Else
                                                testPointId = 0
                                            End If

                                            If testPointId = 0 Then
                                                countpoints = countpoints + 1
                                                pubImpAreaPoints(2).ID = savePoint("P-GML#" & extTag & "_" & countpoints, aPoint(2).x, aPoint(2).y, pubActiveColor, pubActivePSize, pubActiveLayer, False, 0)
                                                pubImpAreaPoints(2).old = False
                                                If pubStopImport = True Then
                                                    GoTo 1
                                                End If
                                            Else
                                                pubImpAreaPoints(2).ID = testPointId
                                                pubImpAreaPoints(2).old = True
                                            End If

                                            ' The first vertex's id and position are kept for the
                                            ' closing segment written after the loop.
                                            If iVertex = 1 Then
                                                ' Erster Punkt der Area!
                                                firstAreaPointID = pubImpAreaPoints(2).ID 'gespeichert für Flächenbildung
                                                pFirstPoint = aPoint(2) 'für die Schlusslinie vom letzten zum 1. Punkt
                                            End If

                                            If iVertex > 1 Then

                                                If testident Then
                                                    testLineId = testLine(aPoint(1).x, aPoint(1).y, aPoint(2).x, aPoint(2).y)
                                                Else
                                                    testLineId = 0
                                                End If

                                                If testLineId = 0 Then
                                                    countlines = countlines + 1
                                                    firstLinePointID = pubImpAreaPoints(1).ID
                                                    secondLinePointID = pubImpAreaPoints(2).ID
                                                    'Liniendatensatz (Punktdaten) schreiben
                                                    saveOKLin = saveLine("L-GML_" & countlines, firstLinePointID, secondLinePointID, aPoint(1).x, aPoint(1).y, aPoint(2).x, aPoint(2).y, pubActiveColor, pubActiveLinTyp, pubActiveLayer, False, pubCountMultiLine, pubCountMultiLine2)
                                                    ' These segments are saved under the current
                                                    ' multi-line numbers, not new ones, and with the
                                                    ' boolean False, unlike the line block.
                                                    pubImpAreaLines(2).ID = saveOKLin.line
                                                    If pubStopImport = True Then
                                                        GoTo 1
                                                    End If
                                                Else
                                                    pubImpAreaLines(2).ID = testLineId

                                                End If

                                            End If

                                            ' Each ring vertex needs its own ptref/idref slot. On
                                            ' overflow the reserved extent slot is handed back and
                                            ' the import ends with False; records saved before
                                            ' that remain.
                                            If iVertex < pubSizeIDref Then
                                                ptref(iVertex) = pubImpAreaPoints(2).ID
                                                ' For vertex 1, idref gets whatever line id the slot
                                                ' held before; that entry is overwritten with the
                                                ' closing line after the loop.
                                                idref(iVertex) = pubImpAreaLines(2).ID
                                            Else
                                                MsgBox("Dimensioning of locVec not sufficient", MsgBoxStyle.Information, "SHP in")
                                                If Not extTag = "x" Then pubCountImportExtents -= 1
                                                readGML = False
                                                Exit Function
                                            End If

                                            'Koord. für weitere Linie speichern
                                            pubImpAreaPoints(1).x = pubImpAreaPoints(2).x
                                            pubImpAreaPoints(1).y = pubImpAreaPoints(2).y
                                            pubImpAreaPoints(1).ID = pubImpAreaPoints(2).ID
                                            pubImpAreaPoints(1).old = pubImpAreaPoints(2).old
                                            aPoint(1).x = aPoint(2).x
                                            aPoint(1).y = aPoint(2).y

                                        Loop 'Vertices

                                        ' Linie schliessen, d.h. letzten Punkt mit dem 1. Punkt verbinden
                                        countlines = countlines + 1
                                        firstLinePointID = firstAreaPointID
                                        secondLinePointID = pubImpAreaPoints(2).ID
                                        aPoint(1).x = pFirstPoint.x
                                        aPoint(1).y = pFirstPoint.y
                                        saveOKLin = saveLine("L-GML_" & countlines, firstLinePointID, secondLinePointID, aPoint(1).x, aPoint(1).y, aPoint(2).x, aPoint(2).y, pubActiveColor, pubActiveLinTyp, pubActiveLayer, False, pubCountMultiLine, pubCountMultiLine2)
                                        ' For a ring "0,0 10,0 10,10", iVertex is 3: idref(2) is
                                        ' segment 1-2, idref(3) is 2-3, idref(1) is the closing
                                        ' 3-1, and ptref(0)=idref(0)=3.
                                        ptref(1) = firstAreaPointID
                                        idref(1) = saveOKLin.line
                                        ptref(0) = iVertex
                                        idref(0) = iVertex

                                        'Flächendatensatz auf Basis der Punkt- und Liniendatensätze schreiben
                                        countareas = countareas + 1
                                        ' An outer ring gets the active color and any other ring
                                        ' color 0; the area name combines the running multi-area
                                        ' number and the feature's record number.
                                        If multiAreaFirst = True Then
                                            saveOKarea = saveArea("A-GML_" & pubCountMultiArea & "/" & irecord, ptref, idref, pubActiveColor, pubActiveAreaHatch, pubActiveLayer, True, pubCountMultiArea, pubCountMultiArea2)
                                        Else
                                            saveOKarea = saveArea("A-GML_" & pubCountMultiArea & "/" & irecord, ptref, idref, 0, pubActiveAreaHatch, pubActiveLayer, True, pubCountMultiArea, pubCountMultiArea2)
                                        End If

                                        If pubStopImport = True Then
                                            GoTo 1
                                        End If

                                        ' Area progress is refreshed every 10 areas, with the same
                                        ' memory check as for points and lines.
                                        If pubShowImportElements = True And countareas Mod 10 = 0 Then

                                            frmplot.LabelNumPsAll.Text = pubCountPoint
                                            frmplot.LabelNumLines.Text = getActiveLines(0)
                                            frmplot.LabelNumAreas.Text = getActiveAreas(0)
                                            If getAvailPhysMemory(0) < minPhysMemory Then
                                                GoTo errplot
                                            Else
                                                Application.DoEvents()
                                            End If

                                        End If

                                        ' One area object is produced per ring, so pointnumber
                                        ' counts rings in this block.
                                        pointnumber = pointnumber + 1

                                    Next jmais

                                    imaya = imaya + pointnumber

                                End If

                            Catch ex As Exception
                                ' An error in one property value is reported and that value is
                                ' skipped; the loop goes on with the next property of the same
                                ' feature.
                                MsgBox("Error?: " & GMLstringX & vbNewLine & ex.ToString, MsgBoxStyle.Critical, "Features")

                                Exit Try

                            End Try
                        Next i ' Werte des GML-Layers

                        'save AttributeData
                        ' saveData takes the object index: the feature's objects are the last
                        ' pointnumber points, lines or areas.
                        For i = 1 To pointnumber
                            ' Choose picks the point, line or area counter for grtyp 1, 2 or 3;
                            ' with actGroup 2, pubCountLine 50 and pointnumber 3, attributes go to
                            ' indices 48, 49 and 50. pointnumber holds the value set by the last
                            ' geometry block processed.
                            saveOK = saveData(actGroup, Choose(actGroup, pubCountPoint, pubCountLine, pubCountArea) - pointnumber + i, iLayer, strparts)
                        Next

                    End If

                Next irecord 'Layer im GML-File

                ' The extent and the file name (text after the last path separator) are stored only if
                ' this file created new points and a slot was reserved.
                If countpoints > 0 And Not extTag = "x" Then
                    'Import_Layer_Names
                    pubImportNames(pubCountImportExtents) = filename.Substring(filename.LastIndexOf(IO.Path.DirectorySeparatorChar) + 1)
                    'Import_Layer_Extents
                    pubImportExtents(pubCountImportExtents) = getImportExtent("P-GML#" & extTag)
                Else
                    ' With no new points, a slot reserved at the start is released so the next
                    ' import reuses its number.
                    If extTag = "x" Then
                    Else
                        pubCountImportExtents -= 1
                    End If
                End If

            Catch ex As Exception

                If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                    MsgBox("GML-Daten konnten nicht interpretiert werden: " & vbNewLine & ex.ToString, MsgBoxStyle.Critical, "GML In")
                Else
                    MsgBox("GML Data could not be interpreted: " & vbNewLine & ex.ToString, MsgBoxStyle.Critical, "GML In")
                End If
                ' An error while reading features releases a reserved slot; execution then
                ' continues to the zoom and summary below, so the function still returns True.
                If Not extTag = "x" Then pubCountImportExtents -= 1

            End Try
            ' The view is refit after every import that gets past the XSD and file load, including
            ' one stopped by the catch above.
            fitToExtent(0)

            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                ' The numbers in brackets are the multiline parts and the polygon geometries;
                ' outside them are the individual lines and ring areas.
                MsgBox("Punkte: " & countpoints & vbNewLine & "Linien: " & countlines & "(" & countmultilines & ")" & vbNewLine & _
                "Flächen: " & countareas & "(" & countmultiareas & ")" & vbNewLine, MsgBoxStyle.Information, "Import-Ergebnis")
            Else
                MsgBox("Points: " & countpoints & vbNewLine & "Lines: " & countlines & "(" & countmultilines & ")" & vbNewLine & _
                "Areas: " & countareas & "(" & countmultiareas & ")" & vbNewLine, MsgBoxStyle.Information, "Import Result")
            End If
            pubGetActiveML = True
            readGML = True
        End If
        Exit Function


1:
        ' Reached when pubStopImport was seen after a save; objects already saved stay, and the
        ' extent slot is not released on this path.
        readGML = False
        Exit Function
errplot:
        ' Reached from the progress checks when available physical memory drops below
        ' minPhysMemory; the import ends with False and objects saved so far stay.
        MsgBox("Available Physical Memory (" & getAvailPhysMemory(0).ToString & "MB) in critical area. Import stopped!", MsgBoxStyle.Critical, "Import Stopped")
        readGML = False
    End Function

End Module

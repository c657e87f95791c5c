' Reads a DXF text file token by token and turns the entities it finds into the program's own
' points, lines, areas and texts: header extents, single points, two-point lines, vertex
' sequences, four-corner faces and texts, each recognised by one of the pubDXF marker strings.
' Every coordinate goes through trafoIn before it is tested and stored. When testIdent is set,
' testPoint, testLine and testText are checked first, so an existing element is reused instead of
' stored again. Points are always stored or matched before the lines that link their IDs, and
' lines before the area built from them. pubImpAreaPoints and pubImpAreaLines act as scratch
' buffers for the current entity, while the layer list, the frmplot labels, the import-extent
' slots and the multi-line and multi-area counters are shared state updated along the way.
Imports System.Math

Partial Module ModuleDataExchange
#Region "DXF-Import"
    ''' <summary>
    ''' Returns True when the main loop ends or a format error is caught, and False when
    ''' pubStopImport is found set right after a save or free memory runs low. With testIdent set,
    ''' each point, line and text is first looked up at its transformed position, and a nonzero ID
    ''' is reused instead of storing a duplicate.
    ''' </summary>
    Public Function readDXF(ByVal filename As String, ByVal testIdent As Boolean) As Boolean
        ' anz counts vertices of the current sequence. anz1 to anz4 count newly stored points,
        ' lines, areas and texts. anz5 counts vertex sequences, which are shown in brackets after
        ' the line total.
        Dim anz, anz1, anz2, anz3, anz4, anz5 As Long
        Dim FileNr As Integer
        Dim erg As String
        Dim ID, IDc, i As Long
        Dim PuID As Long
        ' Transformed positions of the current entity's points, indexed from 1 in step with
        ' pubImpAreaPoints; slot 5 is used to close a face.
        Dim Pdxf(pubSizeIDref) As mgisPOINTXY
        Dim inpLayer As String = ""
        Dim inpStr As String = ""
        Dim name As String = "", value As String = ""
        Dim cADR As Integer
        Dim ext As mgisCSMATH = Nothing
        Dim indc As mgisINDICES = Nothing
        ' Point and line IDs handed to saveArea for one face; slot 0 holds the entry count.
        Dim IDsArea(pubSizeIDref), IDsLine(pubSizeIDref) As Long

        ' Default result; only the path through ende sets True.
        readDXF = False
        ' FileOpen runs before the Try, so a failure to open the file is not handled by the Catch
        ' below.
        FileNr = FreeFile()
        FileOpen(FileNr, filename, OpenMode.Input)
        Try
            ' Reserves the next import-extent slot, whose number becomes the name tag erg; for
            ' example, slot 3 gives point names starting "P-DXF#3". When all pubSizeImportExtents
            ' slots are taken, erg is "x" and no extent is recorded for this file.
            If (pubCountImportExtents < pubSizeImportExtents) Then
                pubCountImportExtents += 1
                erg = pubCountImportExtents.ToString
            Else
                erg = "x"
            End If

            ' Each pass reads one token and dispatches on it, and a token that matches no entity
            ' marker is dropped. The inner skip loops call Input until their marker appears, so
            ' running out of data inside an entity makes Input throw and lands in the Catch.
            Do While (Not EOF(FileNr) And pubStopImport = False)
                'Grenzen:
                Input(FileNr, inpStr)
                ' Header extents: each skip loop starts from the marker just read, and the Input
                ' after a coordinate marker reads the value that follows it.
                If (inpStr = pubDXFextmin) Or (inpStr = pubDXFextmax) Then
                    If (inpStr = pubDXFextmin) Then
                        Do While (inpStr <> pubDXFxcoord1)
                            Input(FileNr, inpStr)
                        Loop
                        Input(FileNr, ext.xmin)
                        Do While (inpStr <> pubDXFycoord1)
                            Input(FileNr, inpStr)
                        Loop
                        Input(FileNr, ext.ymin)
                    ElseIf (inpStr = pubDXFextmax) Then
                        Do While (inpStr <> pubDXFxcoord1)
                            Input(FileNr, inpStr)
                        Loop
                        Input(FileNr, ext.xmax)
                        Do While (inpStr <> pubDXFycoord1)
                            Input(FileNr, inpStr)
                        Loop
                        Input(FileNr, ext.ymax)
                    End If
                    ' Runs after either marker, so the corner not yet read still holds its
                    ' previous content. The comparisons below only ever widen pubMAT, never shrink
                    ' it.
                    Pdxf(1) = trafoIn(ext.xmin, ext.ymin)
                    Pdxf(2) = trafoIn(ext.xmax, ext.ymax)

                    If Pdxf(1).x < pubMAT.xmin Then pubMAT.xmin = Pdxf(1).x
                    If Pdxf(2).x > pubMAT.xmax Then pubMAT.xmax = Pdxf(2).x
                    If Pdxf(1).y < pubMAT.ymin Then pubMAT.ymin = Pdxf(1).y
                    If Pdxf(2).y > pubMAT.ymax Then pubMAT.ymax = Pdxf(2).y
                ElseIf (inpStr = pubDXFpoint) Then
                    ' Single point: layer name, then x and y, then an optional z.
                    Do While (inpStr <> pubDXFlayer)
                        Input(FileNr, inpStr)
                    Loop
                    Input(FileNr, inpLayer)
                    Do While (inpStr <> pubDXFxcoord1)
                        Input(FileNr, inpStr)
                    Loop
                    Input(FileNr, pubImpAreaPoints(1).x)
                    Do While (inpStr <> pubDXFycoord1)
                        Input(FileNr, inpStr)
                    Loop
                    Input(FileNr, pubImpAreaPoints(1).y)
                    ' Reads one token past y. If it is the z marker, the z value follows;
                    ' otherwise the token is discarded, because the next pass of the main loop
                    ' reads a fresh one.
                    Input(FileNr, inpStr)
                    If inpStr = pubDXFzcoord1 Then
                        Input(FileNr, pubImpAreaPoints(1).z)
                    End If
                    ' A zero from testLayer is treated as an unknown layer. It is appended to
                    ' pubLayer and to frmplot's checked list, whose zero-based index is one less
                    ' than the layer number, so layer 5 is item 4 and is shown checked.
                    cADR = testLayer(inpLayer)
                    If (cADR = 0) Then
                        pubCountLayer += 1
                        cADR = pubCountLayer
                        pubLayer(pubCountLayer) = inpLayer
                        frmplot.CheckedListBoxLayer.Items.Add(inpLayer)
                        frmplot.CheckedListBoxLayer.SetItemChecked(pubCountLayer - 1, True)
                    End If
                    ' The duplicate test and storage use the trafoIn result, not the raw file
                    ' coordinates.
                    Pdxf(1) = trafoIn(pubImpAreaPoints(1).x, pubImpAreaPoints(1).y)
                    If (testIdent = True) Then
                        IDc = testPoint(Pdxf(1).x, Pdxf(1).y)
                    Else
                        IDc = 0
                    End If
                    If (IDc = 0) Then
                        anz1 += 1
                        ' Single points get pubCountMultiPoint appended to their name, while
                        ' points created for lines, sequences and faces use the bare "P-DXF#" &
                        ' erg stem.
                        pubImpAreaPoints(1).ID = savePoint("P-DXF#" & erg & "_" & pubCountMultiPoint, Pdxf(1).x, Pdxf(1).y, pubActiveColor, pubActivePSize, cADR, True, 0)
                        pubImpAreaPoints(1).old = False
                        ' If pubStopImport is set after a save, the file is abandoned through
                        ' anfang, with no summary and no extent bookkeeping.
                        If pubStopImport Then GoTo anfang
                    Else
                        pubImpAreaPoints(1).ID = IDc
                        ' old=True marks a point that already existed before this import.
                        pubImpAreaPoints(1).old = True
                    End If
                ElseIf (inpStr = pubDXFline) Then 'weitere Zeile (Pseudolinien)
                    ' Two-point line: the start is read like a single point, and the end uses the
                    ' second set of coordinate markers.
                    Do While (inpStr <> pubDXFlayer)
                        Input(FileNr, inpStr)
                    Loop
                    Input(FileNr, inpLayer)
                    Do While (inpStr <> pubDXFxcoord1)
                        Input(FileNr, inpStr)
                    Loop
                    Input(FileNr, pubImpAreaPoints(1).x)
                    Do While (inpStr <> pubDXFycoord1)
                        Input(FileNr, inpStr)
                    Loop
                    Input(FileNr, pubImpAreaPoints(1).y)
                    ' Here the lookahead token matters. Without a z it may already be the next
                    ' coordinate marker, and the skip loop that follows then exits at once,
                    ' because its test runs before any read.
                    Input(FileNr, inpStr)
                    If inpStr = pubDXFzcoord1 Then
                        Input(FileNr, pubImpAreaPoints(1).z)
                    End If
                    Do While (inpStr <> pubDXFxcoord2)
                        Input(FileNr, inpStr)
                    Loop
                    Input(FileNr, pubImpAreaPoints(2).x)
                    Do While (inpStr <> pubDXFycoord2)
                        Input(FileNr, inpStr)
                    Loop
                    Input(FileNr, pubImpAreaPoints(2).y)
                    Input(FileNr, inpStr)
                    If inpStr = pubDXFzcoord2 Then
                        Input(FileNr, pubImpAreaPoints(2).z)
                    End If
                    cADR = testLayer(inpLayer)
                    If (cADR = 0) Then
                        pubCountLayer += 1
                        cADR = pubCountLayer
                        pubLayer(pubCountLayer) = inpLayer
                        frmplot.CheckedListBoxLayer.Items.Add(inpLayer)
                        frmplot.CheckedListBoxLayer.SetItemChecked(pubCountLayer - 1, True)
                    End If
                    ' Both ends are stored or matched first, so their IDs exist before saveLine
                    ' links them.
                    For i = 1 To 2
                        Pdxf(i) = trafoIn(pubImpAreaPoints(i).x, pubImpAreaPoints(i).y)
                        If (testIdent = True) Then
                            IDc = testPoint(Pdxf(i).x, Pdxf(i).y)
                        Else
                            IDc = 0
                        End If
                        If (IDc = 0) Then
                            anz1 += 1
                            pubImpAreaPoints(i).ID = savePoint("P-DXF#" & erg, Pdxf(i).x, Pdxf(i).y, pubActiveColor, pubActivePSize, cADR, False, 0)
                            pubImpAreaPoints(i).old = False
                            If (pubStopImport = True) Then GoTo anfang
                        Else
                            pubImpAreaPoints(i).ID = IDc
                            pubImpAreaPoints(i).old = True
                        End If
                    Next
                    ' testLine gets the transformed end positions; a nonzero result is kept as the
                    ' line ID and nothing new is stored.
                    If (testIdent = True) Then
                        ID = testLine(Pdxf(1).x, Pdxf(1).y, Pdxf(2).x, Pdxf(2).y)
                    Else
                        ID = 0
                    End If
                    If (ID = 0) Then
                        anz2 += 1
                        indc = saveLine("L-DXF#" & erg & "_" & pubCountMultiLine, pubImpAreaPoints(1).ID, pubImpAreaPoints(2).ID, Pdxf(1).x, Pdxf(1).y, Pdxf(2).x, Pdxf(2).y, pubActiveColor, pubActiveLinTyp, pubActiveLayer, True, 0, 0)
                        ' pubImpAreaLines(1) records the line's ID whether it is new or reused.
                        pubImpAreaLines(1).ID = indc.line
                        If pubStopImport Then GoTo anfang
                    Else
                        pubImpAreaLines(1).ID = ID
                    End If
                ElseIf (inpStr = pubDXFpolyline) Then 'dreidimensional interpretiert
                    ' Vertex sequence: after the layer name, skip to the first vertex marker, then
                    ' read one vertex per pass until the sequence-end marker.
                    Do While (inpStr <> pubDXFlayer)
                        Input(FileNr, inpStr)
                    Loop
                    Input(FileNr, inpLayer)
                    Do While (inpStr <> pubDXFvertex)
                        Input(FileNr, inpStr)
                    Loop
                    anz = 0
                    ' The condition is tested with the marker the inner skip left at the end of
                    ' each vertex, so a sequence-end marker right after a vertex's y or z stops
                    ' the loop.
                    Do While (inpStr <> pubDXFseqend)
                        anz = anz + 1
                        Do While (inpStr <> pubDXFxcoord1)
                            Input(FileNr, inpStr)
                        Loop
                        Input(FileNr, pubImpAreaPoints(anz).x)
                        Do While (inpStr <> pubDXFycoord1)
                            Input(FileNr, inpStr)
                        Loop
                        Input(FileNr, pubImpAreaPoints(anz).y)
                        Input(FileNr, inpStr)
                        If inpStr = pubDXFzcoord1 Then
                            Input(FileNr, pubImpAreaPoints(anz).z)
                        End If
                        ' Skips the vertex's remaining fields and stops on either marker. If the
                        ' lookahead token after y was already one of them, no further token is
                        ' read.
                        Do While (inpStr <> pubDXFvertex) And (inpStr <> pubDXFseqend)
                            Input(FileNr, inpStr)
                        Loop
                    Loop
                    cADR = testLayer(inpLayer)
                    If (cADR = 0) Then
                        pubCountLayer += 1
                        cADR = pubCountLayer
                        pubLayer(pubCountLayer) = inpLayer
                        frmplot.CheckedListBoxLayer.Items.Add(inpLayer)
                        frmplot.CheckedListBoxLayer.SetItemChecked(pubCountLayer - 1, True)
                    End If

                    ' Each vertex becomes a new or matched point, giving the IDs that the segments
                    ' below connect.
                    For i = 1 To anz
                        Pdxf(i) = trafoIn(pubImpAreaPoints(i).x, pubImpAreaPoints(i).y)
                        If (testIdent = True) Then
                            IDc = testPoint(Pdxf(i).x, Pdxf(i).y)
                        Else
                            IDc = 0
                        End If
                        If (IDc = 0) Then
                            anz1 += 1
                            pubImpAreaPoints(i).ID = savePoint("P-DXF#" & erg, Pdxf(i).x, Pdxf(i).y, pubActiveColor, pubActivePSize, cADR, False, 0)
                            pubImpAreaPoints(i).old = False
                            If (pubStopImport = True) Then GoTo anfang
                        Else
                            pubImpAreaPoints(i).ID = IDc
                            pubImpAreaPoints(i).old = True
                        End If
                    Next
                    ' These counters rise once per sequence, not once per segment, so all segments
                    ' of one sequence share pubCountMultiLine and pubCountMultiLine2.
                    anz5 += 1
                    pubCountMultiLine2 += 1
                    pubCountMultiLine += 1
                    ' anz vertices give anz-1 segments, each joining vertex i to i+1, so a
                    ' one-vertex sequence gives none. For example, slot 3, the 7th multi-line and
                    ' segment 2 give the name "L-DXF#3_7/2".
                    For i = 1 To anz - 1
                        If (testIdent = True) Then
                            ID = testLine(Pdxf(i).x, Pdxf(i).y, Pdxf(i + 1).x, Pdxf(i + 1).y)
                        Else
                            ID = 0
                        End If
                        If (ID = 0) Then
                            anz2 += 1
                            indc = saveLine("L-DXF#" & erg & "_" & pubCountMultiLine & "/" & i, pubImpAreaPoints(i).ID, pubImpAreaPoints(i + 1).ID, Pdxf(i).x, Pdxf(i).y, Pdxf(i + 1).x, Pdxf(i + 1).y, pubActiveColor, pubActiveLinTyp, pubActiveLayer, True, pubCountMultiLine, pubCountMultiLine2)
                            pubImpAreaLines(i).ID = indc.line
                            If pubStopImport Then GoTo anfang
                        Else
                            pubImpAreaLines(i).ID = ID
                        End If
                    Next
                ElseIf (inpStr = pubDXFface) Then 'dreidimensional
                    ' Face: four corners read with the first to fourth coordinate marker sets,
                    ' each with an optional z.
                    Do While (inpStr <> pubDXFlayer)
                        Input(FileNr, inpStr)
                    Loop
                    Input(FileNr, inpLayer)
                    Do While (inpStr <> pubDXFxcoord1)
                        Input(FileNr, inpStr)
                    Loop
                    Input(FileNr, pubImpAreaPoints(1).x)
                    Do While (inpStr <> pubDXFycoord1)
                        Input(FileNr, inpStr)
                    Loop
                    Input(FileNr, pubImpAreaPoints(1).y)
                    Input(FileNr, inpStr)
                    If inpStr = pubDXFzcoord1 Then
                        Input(FileNr, pubImpAreaPoints(1).z)
                    End If
                    Do While (inpStr <> pubDXFxcoord2)
                        Input(FileNr, inpStr)
                    Loop
                    Input(FileNr, pubImpAreaPoints(2).x)
                    Do While (inpStr <> pubDXFycoord2)
                        Input(FileNr, inpStr)
                    Loop
                    Input(FileNr, pubImpAreaPoints(2).y)
                    Input(FileNr, inpStr)
                    If inpStr = pubDXFzcoord2 Then
                        Input(FileNr, pubImpAreaPoints(2).z)
                    End If
                    Do While (inpStr <> pubDXFxcoord3)
                        Input(FileNr, inpStr)
                    Loop
                    Input(FileNr, pubImpAreaPoints(3).x)
                    Do While (inpStr <> pubDXFycoord3)
                        Input(FileNr, inpStr)
                    Loop
                    Input(FileNr, pubImpAreaPoints(3).y)
                    Input(FileNr, inpStr)
                    If inpStr = pubDXFzcoord3 Then
                        Input(FileNr, pubImpAreaPoints(3).z)
                    End If
                    Do While (inpStr <> pubDXFxcoord4)
                        Input(FileNr, inpStr)
                    Loop
                    Input(FileNr, pubImpAreaPoints(4).x)
                    Do While (inpStr <> pubDXFycoord4)
                        Input(FileNr, inpStr)
                    Loop
                    Input(FileNr, pubImpAreaPoints(4).y)
                    Input(FileNr, inpStr)
                    If inpStr = pubDXFzcoord4 Then
                        Input(FileNr, pubImpAreaPoints(4).z)
                    End If
                    cADR = testLayer(inpLayer)
                    If (cADR = 0) Then
                        pubCountLayer += 1
                        cADR = pubCountLayer
                        pubLayer(pubCountLayer) = inpLayer
                        frmplot.CheckedListBoxLayer.Items.Add(inpLayer)
                        frmplot.CheckedListBoxLayer.SetItemChecked(pubCountLayer - 1, True)
                    End If
                    For i = 1 To 4
                        Pdxf(i) = trafoIn(pubImpAreaPoints(i).x, pubImpAreaPoints(i).y)
                        If (testIdent = True) Then
                            IDc = testPoint(Pdxf(i).x, Pdxf(i).y)
                        Else
                            IDc = 0
                        End If
                        If (IDc = 0) Then
                            anz1 += 1
                            pubImpAreaPoints(i).ID = savePoint("P-DXF#" & erg, Pdxf(i).x, Pdxf(i).y, pubActiveColor, pubActivePSize, cADR, False, 0)
                            pubImpAreaPoints(i).old = False
                            If (pubStopImport = True) Then GoTo anfang
                        Else
                            pubImpAreaPoints(i).ID = IDc
                            pubImpAreaPoints(i).old = True
                        End If
                    Next
                    ' Copies corner 1 into slot 5, so the loop over i=1..4 can use i+1 and produce
                    ' the closing edge from corner 4 back to corner 1 without a special case.
                    pubImpAreaPoints(5).x = pubImpAreaPoints(1).x
                    pubImpAreaPoints(5).y = pubImpAreaPoints(1).y
                    pubImpAreaPoints(5).ID = pubImpAreaPoints(1).ID
                    pubImpAreaPoints(5).old = pubImpAreaPoints(1).old
                    Pdxf(5).x = Pdxf(1).x
                    Pdxf(5).y = Pdxf(1).y
                    For i = 1 To 4
                        If (testIdent = True) Then
                            ID = testLine(Pdxf(i).x, Pdxf(i).y, Pdxf(i + 1).x, Pdxf(i + 1).y)
                        Else
                            ID = 0
                        End If
                        If (ID = 0) Then
                            anz2 += 1
                            indc = saveLine("L-DXF#" & erg, pubImpAreaPoints(i).ID, pubImpAreaPoints(i + 1).ID, Pdxf(i).x, Pdxf(i).y, Pdxf(i + 1).x, Pdxf(i + 1).y, pubActiveColor, pubActiveLinTyp, pubActiveLayer, False, 0, 0)
                            pubImpAreaLines(i).ID = indc.line
                            If pubStopImport Then GoTo anfang
                        Else
                            pubImpAreaLines(i).ID = ID
                        End If
                    Next
                    ' Collects the four corner IDs and four edge IDs, new or reused, for the area.
                    For i = 1 To 4
                        IDsArea(i) = pubImpAreaPoints(i).ID
                        IDsLine(i) = pubImpAreaLines(i).ID
                    Next
                    ' Slot 0 carries the count, 4, ahead of the IDs in 1..4.
                    IDsArea(0) = 4
                    IDsLine(0) = 4
                    anz3 += 1
                    pubCountMultiArea2 += 1
                    pubCountMultiArea += 1
                    ' pubCountMultiArea, already raised for this face, is used as the name suffix
                    ' and also passed as the last two arguments.
                    PuID = saveArea("A-DXF#" & erg & "_" & pubCountMultiArea, IDsArea, IDsLine, pubActiveColor, pubActiveAreaHatch, cADR, True, pubCountMultiArea, pubCountMultiArea)
                    If pubStopImport Then GoTo anfang
                ElseIf (inpStr = pubDXFtext) Then
                    ' Text: layer, anchor point with optional z, then the value token that follows
                    ' the text-value marker.
                    Do While (inpStr <> pubDXFlayer)
                        Input(FileNr, inpStr)
                    Loop
                    Input(FileNr, inpLayer)
                    Do While (inpStr <> pubDXFxcoord1)
                        Input(FileNr, inpStr)
                    Loop
                    Input(FileNr, pubImpAreaPoints(1).x)
                    Do While (inpStr <> pubDXFycoord1)
                        Input(FileNr, inpStr)
                    Loop
                    Input(FileNr, pubImpAreaPoints(1).y)
                    Input(FileNr, inpStr)
                    If inpStr = pubDXFzcoord1 Then
                        Input(FileNr, pubImpAreaPoints(1).z)
                    End If
                    Do While (inpStr <> pubDXFtextvalue)
                        Input(FileNr, inpStr)
                    Loop
                    Input(FileNr, value)
                    cADR = testLayer(inpLayer)
                    If (cADR = 0) Then
                        pubCountLayer += 1
                        cADR = pubCountLayer
                        pubLayer(pubCountLayer) = inpLayer
                        frmplot.CheckedListBoxLayer.Items.Add(inpLayer)
                        frmplot.CheckedListBoxLayer.SetItemChecked(pubCountLayer - 1, True)
                    End If
                    Pdxf(1) = trafoIn(pubImpAreaPoints(1).x, pubImpAreaPoints(1).y)
                    If (testIdent = True) Then
                        ' Texts are matched only by position through testText; the text value
                        ' plays no part in the match.
                        IDc = testText(Pdxf(1).x, Pdxf(1).y)
                    Else
                        IDc = 0
                    End If
                    If (IDc = 0) Then
                        anz4 += 1
                        ' The returned text ID is kept in pubImpAreaPoints(1).ID, the same slot
                        ' that points use.
                        pubImpAreaPoints(1).ID = saveText("T-DXF#" & erg, Pdxf(1).x, Pdxf(1).y, value, pubActiveColor, pubActivePSize, 1, 1, 0, cADR, True, 0, pubTextSclNivAll)
                        pubImpAreaPoints(1).old = False
                        If pubStopImport Then GoTo anfang
                    Else
                        pubImpAreaPoints(1).ID = IDc
                        pubImpAreaPoints(1).old = True
                    End If

                End If
                ' Mod binds tighter than =, and = tighter than And, so this reads as display
                ' enabled and anz1 a multiple of 100. It holds on every pass while the count sits
                ' on such a value, including 0 before any point is stored, so the labels refresh
                ' on each token until the count moves on.
                If pubShowImportElements And anz1 Mod 100 = 0 Then
                    frmplot.LabelNumPoints.Text = getActivePoints(0)
                    frmplot.LabelNumPsAll.Text = pubCountPoint
                    ' Free physical memory below minPhysMemory leaves through mem, which closes
                    ' the file and returns False. On that path the reserved extent slot stays
                    ' counted.
                    If getAvailPhysMemory(0) < minPhysMemory Then GoTo mem
                    ' DoEvents lets the labels repaint and the form respond during a long import.
                    Application.DoEvents()
                End If
                If pubShowImportElements And anz2 Mod 100 = 0 Then
                    frmplot.LabelNumLines.Text = getActiveLines(0)
                    frmplot.LabelNumMLines.Text = getActiveMultiLines(0)
                    frmplot.LabelNumPsAll.Text = pubCountPoint
                    If getAvailPhysMemory(0) < minPhysMemory Then GoTo mem
                    Application.DoEvents()
                End If
                ' Areas refresh every 10 faces instead of every 100.
                If pubShowImportElements And anz3 Mod 10 = 0 Then
                    frmplot.LabelNumAreas.Text = getActiveAreas(0)
                    frmplot.LabelNumLines.Text = getActiveLines(0)
                    frmplot.LabelNumPsAll.Text = pubCountPoint
                    If getAvailPhysMemory(0) < minPhysMemory Then GoTo mem
                    Application.DoEvents()
                End If
            Loop
            ' The slot is kept only if this file added at least one new point. The stored name is
            ' the part after the last path separator; with none, LastIndexOf gives -1 and the
            ' whole name is kept.
            If anz1 > 0 And erg <> "x" Then
                pubImportNames(pubCountImportExtents) = filename.Substring(filename.LastIndexOf(IO.Path.DirectorySeparatorChar) + 1)
                ' The extent is computed by getImportExtent from the point-name stem of this
                ' file's slot.
                pubImportExtents(pubCountImportExtents) = getImportExtent("P-DXF#" & erg)
            ElseIf erg = "x" Then
            Else
                ' Reverses the increment made before the loop, so the next import gets the same
                ' slot number.
                pubCountImportExtents -= 1
            End If
        Catch ex As Exception
            ' Shows the last token read, which is where parsing stopped.
            MsgBox("Format weicht vom Standard ab (Input: " & inpStr & ").", MsgBoxStyle.Information, "DXF Import")
            ' Gives back the reserved slot; with erg "x" no slot was taken.
            If erg <> "x" Then pubCountImportExtents -= 1
            ' Control goes on to ende, so after a format error the file is still closed, the view
            ' refitted and the counts stored so far reported, and the function returns True.
            GoTo ende
        End Try
ende:
        FileClose(FileNr)
        ' fitToExtent runs only on the normal and error paths; the stop and memory paths skip it
        ' along with the summary.
        fitToExtent(0)
        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            ' The line count is followed by the number of vertex sequences in brackets.
            MsgBox("Punkte: " & anz1 & vbNewLine & "Linien: " & anz2 & " (" & anz5 & ")" & vbNewLine & "Flächen: " & anz3 & vbNewLine & _
                   "Texte: " & anz4, MsgBoxStyle.Information, "Import-Ergebnis")
        Else
            MsgBox("Points: " & anz1 & vbNewLine & "Lines: " & anz2 & " (" & anz5 & ")" & vbNewLine & "Areas: " & anz3 & vbNewLine & _
                   "Textes: " & anz4, MsgBoxStyle.Information, "Import Result")
        End If
        readDXF = True
        Exit Function
anfang:
        ' Stop path: closes the file and returns False; this code removes nothing that was already
        ' saved.
        FileClose(FileNr)
        readDXF = False
        Exit Function
mem:
        FileClose(FileNr)
        ' Reports the free-memory figure measured at this moment, in MB.
        MsgBox("Available Physical Memory (" & getAvailPhysMemory(0) & "MB) in critical area. Import stopped!", MsgBoxStyle.Critical, "Import Stopped")

        readDXF = False
    End Function

#End Region

End Module

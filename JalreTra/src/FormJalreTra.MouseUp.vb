' Dispatches each mouse release on the plot picture box to whichever interactive tool is active,
' checked in a fixed order: digitizer modes first, then attribute and text editing, zoom, place
' markers and pan, geometry edits, topology picks and surveying picks. Multi-click tools keep
' their progress between calls in shared module state (pubFirst, pubMean, pubFirstPoint,
' pubDigAreaCount with the pubDigAreaPoints and pubDigAreaLines arrays) and in three Static
' locals, so clicks must arrive in the order each tool expects. Clicks arrive in screen units, and
' scrn2math and math2scrn convert between these and map coordinates. Keyboard entry joins the same
' path by converting typed map coordinates to screen units. New geometry is stored through
' savePoint, saveLine, saveArea and saveText and then drawn by the ModulePlotFunctions plot calls,
' and most tools switch their mode off when they finish and refresh the digitizer combo box and
' tool label.
Imports System.Math

Partial Public Class FormJalreTra
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Runs once per mouse button release. Only the Polyline, Area and MeasArea modes tell the
    ''' buttons apart: there a left release adds a vertex and any other button finishes the shape.
    ''' Every other mode reacts the same way to either button.
    ''' </summary>
    Private Sub PicturePlot_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PicturePlot.MouseUp
        'select point,line or area via mouse digitizer or via keyboard

        Static b As ModuleBaseGeom.mgisPOINTXY, a As ModuleBaseGeom.mgisPOINTXY
        ' Static, like b and a on the line above, so these keep their values from one mouse-up to
        ' the next. The Polyline and Area modes rely on a holding the previous vertex in map
        ' coordinates, and Pan relies on b holding the map position of its first click until the
        ' second one arrives.
        Static o As ModuleBaseGeom.mgisPOINTUV
        ' Ordinary Dim locals are reset to 0 or Nothing on every call. The "nothing found" tests
        ' below rely on ID, ID2, IDa and IDt starting at 0.
        Dim mPS As ModuleBaseGeom.mgisPOINTUV, ls As ModuleBaseGeom.mgisINDICES, mAE As ModuleBaseGeom.mgisOGS
        ' Sized by pubCheckListDim like the other hit arrays, but the list calls further down
        ' assign whole arrays to these variables, so the arrays returned by those calls replace
        ' these.
        Dim hitLinesOGS(ModuleGlobal.pubCheckListDim) As ModuleBaseGeom.mgisOGS
        ' Point and line ID lists handed to saveArea. The upper bound pubSizeIDref limits how many
        ' vertices one digitized area can carry.
        Dim pIDs(ModuleGlobal.pubSizeIDref) As Long, lIDs(ModuleGlobal.pubSizeIDref) As Long
        ' In the text modes only hitTexts is filled, so the other three keep a zero count in
        ' element 0. The "nothing found" test and the single-hit test below depend on that.
        Dim hitPoints(ModuleGlobal.pubCheckListDim) As Long, hitLines(ModuleGlobal.pubCheckListDim) As Long, hitAreas(ModuleGlobal.pubCheckListDim) As Long, hitTexts(ModuleGlobal.pubCheckListDim) As Long
        ' elemType records which kind of element a pick resolved to: 1 point, 2 line, 3 area, 0
        ' text. The later branches act on whichever ID variable matches it.
        Dim ID As Long, ID2 As Long, ID3 As Long, IDa As Long, IDt As Long, ret As Boolean, attr As Long, schema As String
        Dim xKey As Double, yKey As Double, poskom As Integer, strDigKey1 As String, strTxt As String
        Dim sval As String, l As Double, t As Integer, elemType As Integer, fak As Double, fac As Double, areaSize As Double
        Dim Res As MsgBoxResult, delOldLine As Boolean, I As Integer, i2 As Integer, nval As Integer, ParTxt As String, hitList As String, s1 As String

        'check Task
        If ModuleGlobal.pubCursorMenuActive = True Then
            'exit
        Else
            ' The digitizer mode is tested before every other tool state. While pubActiveDigitzer
            ' holds any of the modes handled here, the data, zoom, edit, topology and surveying
            ' branches further down are not reached.
            If ModuleGlobal.pubActiveDigitzer = enumDIGITIZER.Point Then
                'Digitize via Keyboard
                If ModuleGlobal.pubDigiKeyInput = True Then
                    strDigKey1 = ""
                    poskom = -1
                    ' Keyboard entry loop, repeated in most modes below. A cancelled InputBox
                    ' gives an empty string and leaves the handler, and text without a comma makes
                    ' IndexOf return -1 and asks again. Example: "12.5,40" gives poskom 4.
                    Do While poskom = -1

                        ' Prompts and messages throughout come in German or English depending on
                        ' pubLanguage, and the two branches differ only in their text.
                        If ModuleGlobal.pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                            strDigKey1 = InputBox("Bitte Koordinaten durch Komma getrennt eingeben!", "Koordinaten-Eingabe")
                        Else
                            strDigKey1 = InputBox("Please type in Coordinates separated by Comma!", "Coordinates Input")
                        End If


                        poskom = strDigKey1.IndexOf(",")
                        ' Tested after IndexOf, which returns -1 for an empty string, so a
                        ' cancelled box exits here instead of asking again.
                        If strDigKey1 = "" Then
                            Exit Sub 'cancel key
                        End If
                    Loop


                    ' Val reads the leading number of each half and ignores the rest. It skips
                    ' blanks and takes a period as the decimal separator whatever the culture, so
                    ' "12.5, 40" gives x = 12.5 and y = 40, and a non-numeric half gives 0.
                    xKey = (Val(strDigKey1.Substring(0, poskom)))
                    yKey = (Val(strDigKey1.Substring(poskom + 1)))
                    ' Converted to screen units so the hit test below treats typed and clicked
                    ' positions the same way. xKey and yKey are still used later as the exact map
                    ' coordinates of a new point.
                    mPS = ModulePlotFunctions.math2scrn(xKey, yKey)
                Else
                    ' e.X and e.Y are pixel positions within PicturePlot, the same screen units
                    ' that math2scrn produces.
                    mPS.u = e.X
                    mPS.v = e.Y
                End If

                'check: Punkt auswaehlen
                ID = ModuleDataAnalysis.checkPoint(mPS.u, mPS.v)
                ' A result of 0 from checkPoint is the only case that creates a point. Clicking
                ' where checkPoint finds a stored point creates nothing and just ends the tool.
                If ID = 0 Then
                    'create pointelement + plot
                    If ModuleGlobal.pubDigiKeyInput = True Then
                        ' Typed coordinates are stored as entered rather than round-tripped
                        ' through pixels, so a keyboard point lands exactly on the typed values.
                        b.x = xKey
                        b.y = yKey
                    Else
                        ' A mouse point is converted back from pixels, so its map precision
                        ' depends on the current zoom.
                        b = ModulePlotFunctions.scrn2math(mPS.u, mPS.v)
                    End If

                    ' The name is built from pubCountMultiPoint. The ID returned by savePoint is
                    ' passed to plotPoint, which draws the point at the clicked pixel position
                    ' with the active colour and size.
                    ID = ModuleDataExchange.savePoint("P_" & ModuleBaseGeom.pubCountMultiPoint, b.x, b.y, ModuleBaseGeom.pubActiveColor, ModuleBaseGeom.pubActivePSize, ModuleGlobal.pubActiveLayer, True, 0)
                    ModulePlotFunctions.plotPoint(ID, mPS.u, mPS.v, ModuleBaseGeom.pubActiveColor, ModuleBaseGeom.pubActivePSize)
                    ' Refreshes the scale label on the plot form after drawing.
                    ModuleGlobal.frmplot.LabelScaleText.Text = "1:" + ModulePlotFunctions.calScale(0).ToString
                End If
                ' Point is a one-shot tool: after one click, hit or not, the digitizer returns to
                ' Off and the combo box and tool label show that state.
                ModuleGlobal.pubActiveDigitzer = enumDIGITIZER.Off
                ComboBoxDigitizer.SelectedIndex = ModuleGlobal.pubActiveDigitzer 'Statusabfrage Immer
                LabelToolFunction.Text = ModuleGlobal.pubDigitizer(ModuleGlobal.pubActiveDigitzer) 'Statusabfrage Immer

            ElseIf ModuleGlobal.pubActiveDigitzer = enumDIGITIZER.Line Then
                'digitize line
                If ModuleGlobal.pubFirst = True Then
                    'first Point
                    If ModuleGlobal.pubDigiKeyInput = True Then
                        'Digitize via Keyboard
                        strDigKey1 = ""
                        poskom = -1
                        Do While poskom = -1

                            If ModuleGlobal.pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                                strDigKey1 = InputBox("Bitte Koordinaten durch Komma getrennt eingeben!", "Koordinaten-Eingabe")
                            Else
                                strDigKey1 = InputBox("Please type in Coordinates separated by Comma!", "Coordinates Input")
                            End If


                            poskom = strDigKey1.IndexOf(",")
                            If strDigKey1 = "" Then
                                Exit Sub 'cancel key
                            End If
                        Loop


                        xKey = (Val(strDigKey1.Substring(0, poskom)))
                        yKey = (Val(strDigKey1.Substring(poskom + 1)))
                        mPS = ModulePlotFunctions.math2scrn(xKey, yKey)
                        ' In the Line mode only the keyboard path counts the first point in
                        ' pubDigAreaCount. The count is cleared after the second point or when the
                        ' second prompt is cancelled.
                        pubDigAreaCount += 1
                        pubDigAreaPoints(pubDigAreaCount).u = mPS.u
                        pubDigAreaPoints(pubDigAreaCount).v = mPS.v
                    Else
                        mPS.u = e.X
                        mPS.v = e.Y
                    End If

                    'check first point
                    ID = ModuleDataAnalysis.checkPoint(mPS.u, mPS.v)
                    If ID = 0 Then
                        'create pointelement + plot
                        pubFirstPoint.u = mPS.u
                        ' pubFirstPoint keeps the first point's screen position and ID across
                        ' mouse-ups. The second click rebuilds the first point's map coordinates
                        ' from these pixels.
                        pubFirstPoint.v = mPS.v
                        If ModuleGlobal.pubDigiKeyInput = True Then
                            b.x = xKey
                            b.y = yKey
                        Else
                            b = ModulePlotFunctions.scrn2math(mPS.u, mPS.v)
                        End If

                        ' Saved under the plain name "P", with False in the argument where the
                        ' Point mode passes True.
                        pubFirstPoint.ID = ModuleDataExchange.savePoint("P", b.x, b.y, ModuleBaseGeom.pubActiveColor, ModuleBaseGeom.pubActivePSize, ModuleGlobal.pubActiveLayer, False, 0)
                        ModulePlotFunctions.plotPoint(pubFirstPoint.ID, mPS.u, mPS.v, ModuleBaseGeom.pubActiveColor, ModuleBaseGeom.pubActivePSize)
                    Else
                        ' For an existing point the stored map coordinates are projected to
                        ' screen, so pubFirstPoint sits on that point rather than on the clicked
                        ' pixel. The assignment overwrites the whole pubFirstPoint value, so its
                        ' ID is set again on the next line.
                        pubFirstPoint = ModulePlotFunctions.math2scrn(ModuleGlobal.pubPlotPoint(ID).x, ModuleGlobal.pubPlotPoint(ID).y)
                        pubFirstPoint.ID = ID
                        ModulePlotFunctions.highlightPoint(pubFirstPoint.ID, True)
                    End If
                    ' With pubFirst False, the next mouse-up takes the second-point branch.
                    pubFirst = False
                Else
                    'second Point
                    If ModuleGlobal.pubDigiKeyInput = True Then
                        'Digitize via Keyboard
                        strDigKey1 = ""
                        poskom = -1
                        Do While poskom = -1

                            If ModuleGlobal.pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                                strDigKey1 = InputBox("Bitte Koordinaten durch Komma getrennt eingeben!", "Koordinaten-Eingabe")
                            Else
                                strDigKey1 = InputBox("Please type in Coordinates separated by Comma!", "Coordinates Input")
                            End If


                            poskom = strDigKey1.IndexOf(",")
                            If strDigKey1 = "" Then
                                ' Cancelling the second prompt clears the count left by the first
                                ' keyboard point but leaves pubFirst False, so the next click is
                                ' still taken as the second point.
                                ModuleGlobal.pubDigAreaCount = 0
                                Exit Sub 'cancel key
                            End If
                        Loop


                        xKey = (Val(strDigKey1.Substring(0, poskom)))
                        yKey = (Val(strDigKey1.Substring(poskom + 1)))
                        mPS = ModulePlotFunctions.math2scrn(xKey, yKey)
                    Else
                        mPS.u = e.X
                        mPS.v = e.Y
                    End If

                    'check second point
                    ID = ModuleDataAnalysis.checkPoint(mPS.u, mPS.v)
                    'create pointelement + plot
                    If ID = 0 Then
                        'new point
                        o.u = mPS.u
                        ' o holds the second point in screen units for the plotLine call that
                        ' draws the new line.
                        o.v = mPS.v
                        If ModuleGlobal.pubDigiKeyInput = True Then
                            b.x = xKey
                            b.y = yKey
                        Else
                            b = ModulePlotFunctions.scrn2math(mPS.u, mPS.v)
                        End If

                        ID = ModuleDataExchange.savePoint("P", b.x, b.y, ModuleBaseGeom.pubActiveColor, ModuleBaseGeom.pubActivePSize, ModuleGlobal.pubActiveLayer, False, 0)
                        ModulePlotFunctions.plotPoint(ID, mPS.u, mPS.v, ModuleBaseGeom.pubActiveColor, ModuleBaseGeom.pubActivePSize)
                    Else
                        'old point
                        o = ModulePlotFunctions.math2scrn(ModuleGlobal.pubPlotPoint(ID).x, ModuleGlobal.pubPlotPoint(ID).y)
                        ' b takes the stored map coordinates of the existing point, so the new
                        ' line ends exactly on it.
                        b.x = ModuleGlobal.pubPlotPoint(ID).x
                        b.y = ModuleGlobal.pubPlotPoint(ID).y
                        ModulePlotFunctions.highlightPoint(ID, True)
                    End If
                    ' The first point's map position is recovered from its stored pixel position
                    ' rather than kept in map units.
                    a = ModulePlotFunctions.scrn2math(pubFirstPoint.u, pubFirstPoint.v)

                    'create lineelement + plot
                    ID2 = ModuleDataExchange.testLine(a.x, a.y, b.x, b.y)
                    ' A zero result from testLine is the only case that saves a line, named "L_"
                    ' plus pubCountMultiLine.
                    If ID2 = 0 Then
                        ' The arguments give the first point's ID before the second's, but the
                        ' coordinates of b before those of a.
                        ls = ModuleDataExchange.saveLine("L_" & ModuleBaseGeom.pubCountMultiLine, pubFirstPoint.ID, ID, b.x, b.y, a.x, a.y, ModuleBaseGeom.pubActiveColor, ModuleBaseGeom.pubActiveLinTyp, ModuleGlobal.pubActiveLayer, True, 0, 0)
                    Else
                    End If
                    ' Drawn from the second point o to the first point's stored pixels in the
                    ' active colour and line type, using the line ID held in ls.
                    ModulePlotFunctions.plotLine(ls.line, o.u, o.v, pubFirstPoint.u, pubFirstPoint.v, ModuleBaseGeom.pubActiveColor, ModuleBaseGeom.pubActiveLinTyp)
                    ModuleGlobal.frmplot.LabelScaleText.Text = "1:" + ModulePlotFunctions.calScale(0).ToString
                    ModuleGlobal.pubDigAreaCount = 0
                    ' Highlights set on the two end points during the two clicks are switched off.
                    ModulePlotFunctions.highlightPoint(pubFirstPoint.ID, False)
                    ModulePlotFunctions.highlightPoint(ID, False)
                    ' pubFirstPoint.ID and pubFirst are reset so the next Line session starts with
                    ' a fresh first point.
                    pubFirstPoint.ID = 0
                    pubFirst = True
                    ModuleGlobal.pubActiveDigitzer = enumDIGITIZER.Off
                    ComboBoxDigitizer.SelectedIndex = ModuleGlobal.pubActiveDigitzer 'Statusabfrage Immer
                    LabelToolFunction.Text = ModuleGlobal.pubDigitizer(ModuleGlobal.pubActiveDigitzer) 'Statusabfrage Immer

                End If
            ElseIf ModuleGlobal.pubActiveDigitzer = enumDIGITIZER.Polyline Then
                'digitize polyline
                ModuleGlobal.pubDigArea = True
                ' A left release adds a vertex and any other button finishes the polyline.
                If e.Button = Windows.Forms.MouseButtons.Left Then
                    ' pubFirst marks the first vertex of a new polyline. Both multiline counters
                    ' are raised once here, and every segment saved afterwards passes their
                    ' current values to saveLine, so all segments of this polyline carry the same
                    ' pair.
                    If ModuleGlobal.pubFirst = True Then
                        ModuleGlobal.pubFirst = False
                        ModuleBaseGeom.pubCountMultiLine2 += 1
                        ModuleBaseGeom.pubCountMultiLine += 1
                    End If

                    If ModuleGlobal.pubDigiKeyInput = True Then
                        'Digitize via Keyboard
                        strDigKey1 = ""
                        poskom = -1
                        Do While poskom = -1

                            If ModuleGlobal.pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                                strDigKey1 = InputBox("Bitte Koordinaten durch Komma getrennt eingeben!", "Koordinaten-Eingabe")
                            Else
                                strDigKey1 = InputBox("Please type in Coordinates separated by Comma!", "Coordinates Input")
                            End If


                            poskom = strDigKey1.IndexOf(",")
                            If strDigKey1 = "" Then
                                Exit Sub 'cancel key
                            End If
                        Loop


                        xKey = (Val(strDigKey1.Substring(0, poskom)))
                        yKey = (Val(strDigKey1.Substring(poskom + 1)))

                        mPS = ModulePlotFunctions.math2scrn(xKey, yKey)
                        ' Unlike the Line mode, both the keyboard and the mouse path append the
                        ' vertex in screen units to pubDigAreaPoints. The list is 1-based: the
                        ' first click makes pubDigAreaCount 1 and fills pubDigAreaPoints(1).
                        pubDigAreaCount += 1
                        pubDigAreaPoints(pubDigAreaCount).u = mPS.u
                        pubDigAreaPoints(pubDigAreaCount).v = mPS.v
                    Else
                        mPS.u = e.X
                        mPS.v = e.Y
                        pubDigAreaCount += 1
                        pubDigAreaPoints(pubDigAreaCount).u = e.X
                        pubDigAreaPoints(pubDigAreaCount).v = e.Y
                    End If

                    'check point
                    ID = ModuleDataAnalysis.checkPoint(mPS.u, mPS.v)
                    If ID = 0 Then
                        'create point and plot
                        If ModuleGlobal.pubDigiKeyInput = True Then
                            b.x = xKey
                            b.y = yKey
                        Else
                            b = ModulePlotFunctions.scrn2math(mPS.u, mPS.v)
                        End If

                        ' Each vertex records its point ID and whether it reused a stored point
                        ' (old = True) or created a new one (old = False).
                        ModuleGlobal.pubDigAreaPoints(pubDigAreaCount).ID = ModuleDataExchange.savePoint("P", b.x, b.y, ModuleBaseGeom.pubActiveColor, ModuleBaseGeom.pubActivePSize, ModuleGlobal.pubActiveLayer, False, 0)
                        ModuleGlobal.pubDigAreaPoints(pubDigAreaCount).old = False

                        ModulePlotFunctions.plotPoint(ModuleGlobal.pubDigAreaPoints(pubDigAreaCount).ID, mPS.u, mPS.v, ModuleBaseGeom.pubActiveColor, ModuleBaseGeom.pubActivePSize)
                    Else
                        ' An existing point contributes its stored map coordinates, so the segment
                        ' ends exactly on it.
                        b.x = ModuleGlobal.pubPlotPoint(ID).x
                        b.y = ModuleGlobal.pubPlotPoint(ID).y
                        ModuleGlobal.pubDigAreaPoints(pubDigAreaCount).ID = ID
                        ModuleGlobal.pubDigAreaPoints(pubDigAreaCount).old = True
                        ModulePlotFunctions.highlightPoint(ModuleGlobal.pubDigAreaPoints(pubDigAreaCount).ID, True)
                    End If
                    If pubDigAreaCount = 1 Then
                        pubFirstPoint.u = e.X
                        pubFirstPoint.v = e.Y
                    End If
                    ' From the second vertex on, a segment joins the previous vertex a, kept in
                    ' the Static variable since the last click, to the current vertex b. Example:
                    ' after three clicks pubDigAreaLines(1) joins vertices 1 and 2 and
                    ' pubDigAreaLines(2) joins vertices 2 and 3.
                    If pubDigAreaCount >= 2 Then
                        'create line and plot
                        ID2 = ModuleDataExchange.testLine(a.x, a.y, b.x, b.y)
                        ' A new segment is saved only when testLine gives 0. Otherwise the ID it
                        ' returned is recorded, so every step of the vertex chain still names a
                        ' line.
                        If ID2 = 0 Then
                            ls = ModuleDataExchange.saveLine("L", ModuleGlobal.pubDigAreaPoints(pubDigAreaCount - 1).ID, ModuleGlobal.pubDigAreaPoints(pubDigAreaCount).ID, a.x, a.y, b.x, b.y, ModuleBaseGeom.pubActiveColor, ModuleBaseGeom.pubActiveLinTyp, ModuleGlobal.pubActiveLayer, True, ModuleBaseGeom.pubCountMultiLine, ModuleBaseGeom.pubCountMultiLine2)
                            pubDigAreaLines(pubDigAreaCount - 1).ID = ls.line
                        Else
                            pubDigAreaLines(pubDigAreaCount - 1).ID = ID2
                        End If

                        ' The segment is drawn with the fixed colour argument 9 instead of the
                        ' active colour. After the last click the whole plot is redrawn from
                        ' stored data by plotall.
                        ModulePlotFunctions.plotLine(pubDigAreaLines(pubDigAreaCount - 1).ID, pubDigAreaPoints(pubDigAreaCount - 1).u, pubDigAreaPoints(pubDigAreaCount - 1).v, pubDigAreaPoints(pubDigAreaCount).u, pubDigAreaPoints(pubDigAreaCount).v, 9, ModuleBaseGeom.pubActiveLinTyp)
                    End If
                    ' b becomes the previous vertex for the next click, and this copy into the
                    ' Static a is what links consecutive calls.
                    a.x = b.x
                    a.y = b.y
                Else
                    For i = 1 To pubDigAreaCount
                        If ModuleGlobal.pubDigAreaPoints(pubDigAreaCount).old = True Then
                            ModulePlotFunctions.highlightPoint(ModuleGlobal.pubDigAreaPoints(i).ID, False)
                            ModulePlotFunctions.highlightPoint(ID, False)
                        End If
                    Next

                    'finished 
                    If ModuleGlobal.pubDigAreaCount < 3 Then
                        If ModuleGlobal.pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                            MsgBox("Es müssen mindestens 3 Punkte digitalisiert werden!", MsgBoxStyle.Information, "Polylinie")
                        Else
                            MsgBox("At least 3 Points must be digitized!", MsgBoxStyle.Information, "Polyline")
                        End If
                        ' With fewer than 3 vertices, the points and segments already saved stay
                        ' stored and only the vertex list is emptied. The tool remains in Polyline
                        ' mode with pubFirst still False, so the next left click starts a new list
                        ' under the same multiline counters.
                        pubDigAreaCount = 0
                        pubDigArea = True
                        pubDigAreaPoints(1).ID = 0
                        Exit Sub
                    End If

                    ' On a successful finish the vertex list and pubFirst are reset before the
                    ' redraw, so the next Polyline session raises the multiline counters again.
                    pubDigAreaCount = 0
                    pubDigArea = True
                    pubDigAreaPoints(1).ID = 0
                    pubFirst = True
                    ' objgr is cleared to white and plotall(0) redraws all stored data, so the
                    ' temporary colour-9 segments are drawn anew from what was saved.
                    objgr.Clear(Color.White)
                    ModulePlotFunctions.plotall(0)
                    ModuleGlobal.frmplot.LabelScaleText.Text = "1:" + ModulePlotFunctions.calScale(0).ToString
                    ' Shows the multiline counter, which was raised once for this polyline.
                    Me.LabelNumMLines.Text = ModuleBaseGeom.pubCountMultiLine
                    If ModuleGlobal.pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                        MsgBox("Polylinie fertig!", MsgBoxStyle.Information, "Polylinie")
                    Else
                        MsgBox("Polyline finished!", MsgBoxStyle.Information, "Polyline")
                    End If
                    ModuleGlobal.pubActiveDigitzer = enumDIGITIZER.Off
                    ComboBoxDigitizer.SelectedIndex = ModuleGlobal.pubActiveDigitzer 'Statusabfrage Immer
                    LabelToolFunction.Text = ModuleGlobal.pubDigitizer(ModuleGlobal.pubActiveDigitzer) 'Statusabfrage Immer
                End If
            ElseIf ModuleGlobal.pubActiveDigitzer = enumDIGITIZER.Rectangle Then
                'digitize rectangle
                If ModuleGlobal.pubFirst = True Then
                    If ModuleGlobal.pubDigiKeyInput = True Then
                        'Digitize via Keyboard
                        strDigKey1 = ""
                        poskom = -1
                        Do While poskom = -1

                            If ModuleGlobal.pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                                strDigKey1 = InputBox("Bitte Koordinaten durch Komma getrennt eingeben!", "Koordinaten-Eingabe")
                            Else
                                strDigKey1 = InputBox("Please type in Coordinates separated by Comma!", "Coordinates Input")
                            End If


                            poskom = strDigKey1.IndexOf(",")
                            If strDigKey1 = "" Then
                                Exit Sub 'cancel key
                            End If
                        Loop


                        xKey = (Val(strDigKey1.Substring(0, poskom)))
                        yKey = (Val(strDigKey1.Substring(poskom + 1)))

                        mPS = ModulePlotFunctions.math2scrn(xKey, yKey)
                        ' The keyboard path keeps the first corner in pubFirstPoint and also
                        ' appends it to pubDigAreaPoints, whose count is cleared after the second
                        ' corner.
                        pubFirstPoint.u = mPS.u
                        pubFirstPoint.v = mPS.v

                        pubDigAreaCount = pubDigAreaCount + 1
                        pubDigAreaPoints(pubDigAreaCount).u = mPS.u
                        pubDigAreaPoints(pubDigAreaCount).v = mPS.v
                    Else
                        mPS.u = e.X
                        mPS.v = e.Y
                        ' For a mouse first corner, pubFirstPoint keeps the raw click position.
                        pubFirstPoint.u = e.X
                        pubFirstPoint.v = e.Y
                    End If


                    'check first point
                    ID = ModuleDataAnalysis.checkPoint(mPS.u, mPS.v)
                    If ID = 0 Then
                        'create point and plot

                        If ModuleGlobal.pubDigiKeyInput = True Then
                            b.x = xKey
                            b.y = yKey
                        Else
                            b = ModulePlotFunctions.scrn2math(mPS.u, mPS.v)
                        End If

                        pubFirstPoint.ID = ModuleDataExchange.savePoint("P", b.x, b.y, ModuleBaseGeom.pubActiveColor, ModuleBaseGeom.pubActivePSize, ModuleGlobal.pubActiveLayer, False, 0)
                        ModulePlotFunctions.plotPoint(pubFirstPoint.ID, mPS.u, mPS.v, ModuleBaseGeom.pubActiveColor, ModuleBaseGeom.pubActivePSize)
                    Else
                        ' When a stored point is reused, pubFirstPoint keeps the clicked pixels
                        ' rather than moving to the stored point's screen position, unlike the
                        ' Line mode.
                        pubFirstPoint.ID = ID
                        ModulePlotFunctions.highlightPoint(pubFirstPoint.ID, True)
                    End If
                    ' The next mouse-up completes the rectangle.
                    pubFirst = False
                Else
                    If ModuleGlobal.pubDigiKeyInput = True Then
                        'Digitize via Keyboard
                        strDigKey1 = ""
                        poskom = -1
                        Do While poskom = -1

                            If ModuleGlobal.pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                                strDigKey1 = InputBox("Bitte Koordinaten durch Komma getrennt eingeben!", "Koordinaten-Eingabe")
                            Else
                                strDigKey1 = InputBox("Please type in Coordinates separated by Comma!", "Coordinates Input")
                            End If


                            poskom = strDigKey1.IndexOf(",")
                            If strDigKey1 = "" Then
                                ' Cancelling on the second corner clears the count but leaves
                                ' pubFirst False, so the next click is still treated as the second
                                ' corner.
                                pubDigAreaCount = 0
                                Exit Sub 'cancel key
                            End If
                        Loop


                        xKey = (Val(strDigKey1.Substring(0, poskom)))
                        yKey = (Val(strDigKey1.Substring(poskom + 1)))

                        mPS = ModulePlotFunctions.math2scrn(xKey, yKey)
                    Else
                        mPS.u = e.X
                        mPS.v = e.Y
                    End If



                    'check second point
                    ID = ModuleDataAnalysis.checkPoint(mPS.u, mPS.v)
                    'create pointelement + plot
                    If ID = 0 Then
                        'new point
                        If ModuleGlobal.pubDigiKeyInput = True Then
                            b.x = xKey
                            b.y = yKey
                        Else
                            b = ModulePlotFunctions.scrn2math(mPS.u, mPS.v)
                        End If

                        ID = ModuleDataExchange.savePoint("P", b.x, b.y, ModuleBaseGeom.pubActiveColor, ModuleBaseGeom.pubActivePSize, ModuleGlobal.pubActiveLayer, False, 0)
                        ModulePlotFunctions.plotPoint(ID, mPS.u, mPS.v, ModuleBaseGeom.pubActiveColor, ModuleBaseGeom.pubActivePSize)
                    Else
                        'old point
                        b.x = ModuleGlobal.pubPlotPoint(ID).x
                        b.y = ModuleGlobal.pubPlotPoint(ID).y
                        ModulePlotFunctions.highlightPoint(ID, True)
                    End If

                    'plot the other two corners
                    ModulePlotFunctions.plotPoint(ID, e.X, pubFirstPoint.v, ModuleBaseGeom.pubActiveColor, ModuleBaseGeom.pubActivePSize)
                    ' The two remaining corners combine the second click's x with the first
                    ' corner's v, and the first corner's u with the second click's y. Both are
                    ' drawn with the second corner's ID.
                    ModulePlotFunctions.plotPoint(ID, pubFirstPoint.u, e.Y, ModuleBaseGeom.pubActiveColor, ModuleBaseGeom.pubActivePSize)
                    ' The rectangle's four edges form one multiline. The counters are raised once
                    ' here, and every saveLine below passes the same name, "L_" plus
                    ' pubCountMultiLine, and the same counter pair.
                    ModuleBaseGeom.pubCountMultiLine2 += 1
                    ModuleBaseGeom.pubCountMultiLine += 1

                    ' a is the first corner in map units and b the second, so the edges run from b
                    ' to (b.x, a.y), then to a, then to (a.x, b.y), and back to b. Example: a =
                    ' (0, 0) and b = (10, 5) give edges (10,5)-(10,0), (10,0)-(0,0), (0,0)-(0,5)
                    ' and (0,5)-(10,5).
                    a = ModulePlotFunctions.scrn2math(pubFirstPoint.u, pubFirstPoint.v)

                    'create 4 linelement + plot
                    ls = ModuleDataExchange.saveLine("L_" & ModuleBaseGeom.pubCountMultiLine, pubFirstPoint.ID, 0, b.x, b.y, b.x, a.y, ModuleBaseGeom.pubActiveColor, ModuleBaseGeom.pubActiveLinTyp, ModuleGlobal.pubActiveLayer, True, ModuleBaseGeom.pubCountMultiLine, ModuleBaseGeom.pubCountMultiLine2)
                    ' The first and third edges pass 0 as their end ID. The eID returned in ls is
                    ' then passed as the start ID of the following edge, so consecutive edges
                    ' refer to the same corner ID.
                    ls = ModuleDataExchange.saveLine("L_" & ModuleBaseGeom.pubCountMultiLine, ls.eID, ID, b.x, a.y, a.x, a.y, ModuleBaseGeom.pubActiveColor, ModuleBaseGeom.pubActiveLinTyp, ModuleGlobal.pubActiveLayer, True, ModuleBaseGeom.pubCountMultiLine, ModuleBaseGeom.pubCountMultiLine2)
                    ls = ModuleDataExchange.saveLine("L_" & ModuleBaseGeom.pubCountMultiLine, ID, 0, a.x, a.y, a.x, b.y, ModuleBaseGeom.pubActiveColor, ModuleBaseGeom.pubActiveLinTyp, ModuleGlobal.pubActiveLayer, True, ModuleBaseGeom.pubCountMultiLine, ModuleBaseGeom.pubCountMultiLine2)
                    ' The last edge closes the ring back to the first corner's ID.
                    ls = ModuleDataExchange.saveLine("L_" & ModuleBaseGeom.pubCountMultiLine, ls.eID, pubFirstPoint.ID, a.x, b.y, b.x, b.y, ModuleBaseGeom.pubActiveColor, ModuleBaseGeom.pubActiveLinTyp, ModuleGlobal.pubActiveLayer, True, ModuleBaseGeom.pubCountMultiLine, ModuleBaseGeom.pubCountMultiLine2)

                    ' plotRectangle draws from the first corner's stored pixels to the current
                    ' click position.
                    ModulePlotFunctions.plotRectangle(ID, pubFirstPoint.u, pubFirstPoint.v, e.X, e.Y, ModuleBaseGeom.pubActiveColor, ModuleBaseGeom.pubActiveLinTyp)

                    ModuleGlobal.frmplot.LabelScaleText.Text = "1:" + ModulePlotFunctions.calScale(0).ToString
                    ' Resets the count, the highlights, pubFirstPoint.ID and pubFirst, the same as
                    ' the end of the Line mode.
                    pubDigAreaCount = 0
                    ModulePlotFunctions.highlightPoint(pubFirstPoint.ID, False)
                    ModulePlotFunctions.highlightPoint(ID, False)
                    pubFirstPoint.ID = 0
                    pubFirst = True
                    ModuleGlobal.pubActiveDigitzer = enumDIGITIZER.Off
                    ComboBoxDigitizer.SelectedIndex = ModuleGlobal.pubActiveDigitzer 'Statusabfrage Immer
                    LabelToolFunction.Text = ModuleGlobal.pubDigitizer(ModuleGlobal.pubActiveDigitzer) 'Statusabfrage Immer
                End If
            ElseIf ModuleGlobal.pubActiveDigitzer = enumDIGITIZER.Area Then
                'digitize area
                ModuleGlobal.pubDigArea = True
                ' A left release adds a vertex and any other button closes the area.
                If e.Button = Windows.Forms.MouseButtons.Left Then
                    If ModuleGlobal.pubDigiKeyInput = True Then
                        'Digitize via Keyboard
                        strDigKey1 = ""
                        poskom = -1
                        Do While poskom = -1

                            If ModuleGlobal.pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                                strDigKey1 = InputBox("Bitte Koordinaten durch Komma getrennt eingeben!", "Koordinaten-Eingabe")
                            Else
                                strDigKey1 = InputBox("Please type in Coordinates separated by Comma!", "Coordinates Input")
                            End If


                            poskom = strDigKey1.IndexOf(",")
                            If strDigKey1 = "" Then
                                Exit Sub 'cancel key
                            End If
                        Loop


                        xKey = (Val(strDigKey1.Substring(0, poskom)))
                        yKey = (Val(strDigKey1.Substring(poskom + 1)))

                        mPS = ModulePlotFunctions.math2scrn(xKey, yKey)
                        pubDigAreaCount += 1
                        pubDigAreaPoints(pubDigAreaCount).u = mPS.u
                        pubDigAreaPoints(pubDigAreaCount).v = mPS.v
                    Else
                        mPS.u = e.X
                        mPS.v = e.Y
                        pubDigAreaCount += 1
                        pubDigAreaPoints(pubDigAreaCount).u = e.X
                        pubDigAreaPoints(pubDigAreaCount).v = e.Y
                    End If

                    'check point
                    ID = ModuleDataAnalysis.checkPoint(mPS.u, mPS.v)
                    If ID = 0 Then
                        'create point and plot

                        If ModuleGlobal.pubDigiKeyInput = True Then
                            b.x = xKey
                            b.y = yKey
                        Else
                            b = ModulePlotFunctions.scrn2math(mPS.u, mPS.v)
                        End If

                        ModuleGlobal.pubDigAreaPoints(pubDigAreaCount).ID = ModuleDataExchange.savePoint("P", b.x, b.y, ModuleBaseGeom.pubActiveColor, ModuleBaseGeom.pubActivePSize, ModuleGlobal.pubActiveLayer, False, 0)
                        ModuleGlobal.pubDigAreaPoints(pubDigAreaCount).old = False
                        ModulePlotFunctions.plotPoint(ModuleGlobal.pubDigAreaPoints(pubDigAreaCount).ID, mPS.u, mPS.v, ModuleBaseGeom.pubActiveColor, ModuleBaseGeom.pubActivePSize)
                    Else
                        b.x = ModuleGlobal.pubPlotPoint(ID).x
                        b.y = ModuleGlobal.pubPlotPoint(ID).y
                        ModuleGlobal.pubDigAreaPoints(pubDigAreaCount).ID = ID
                        ModuleGlobal.pubDigAreaPoints(pubDigAreaCount).old = True
                        ModulePlotFunctions.highlightPoint(ModuleGlobal.pubDigAreaPoints(pubDigAreaCount).ID, True)
                    End If
                    ' pubFirstPoint keeps the first vertex in screen units. When the area is
                    ' closed, this position is converted back to map units for the closing edge.
                    If pubDigAreaCount = 1 Then
                        pubFirstPoint.u = mPS.u
                        pubFirstPoint.v = mPS.v
                    End If
                    If pubDigAreaCount >= 2 Then
                        'create line and plot
                        ID2 = ModuleDataExchange.testLine(a.x, a.y, b.x, b.y)
                        If ID2 = 0 Then
                            ' Unlike polyline segments, area edges pass False and zero multiline
                            ' counters. The edges are tied together only through the ID lists
                            ' passed to saveArea at the finish.
                            ls = ModuleDataExchange.saveLine("L", ModuleGlobal.pubDigAreaPoints(pubDigAreaCount - 1).ID, ModuleGlobal.pubDigAreaPoints(pubDigAreaCount).ID, a.x, a.y, b.x, b.y, ModuleBaseGeom.pubActiveColor, ModuleBaseGeom.pubActiveLinTyp, ModuleGlobal.pubActiveLayer, False, 0, 0)
                            pubDigAreaLines(pubDigAreaCount - 1).ID = ls.line
                        Else
                            pubDigAreaLines(pubDigAreaCount - 1).ID = ID2
                        End If

                        ' Drawn with the fixed colour argument 9, the same as the polyline
                        ' segments.
                        ModulePlotFunctions.plotLine(pubDigAreaLines(pubDigAreaCount - 1).ID, pubDigAreaPoints(pubDigAreaCount - 1).u, pubDigAreaPoints(pubDigAreaCount - 1).v, pubDigAreaPoints(pubDigAreaCount).u, pubDigAreaPoints(pubDigAreaCount).v, 9, ModuleBaseGeom.pubActiveLinTyp)
                    End If
                    a.x = b.x
                    a.y = b.y
                Else
                    'finished
                    'check minimum nr of points
                    If ModuleGlobal.pubDigAreaCount < 3 Then
                        If ModuleGlobal.pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                            MsgBox("Es müssen mindestens 3 Punkte digitalisiert werden!", MsgBoxStyle.Information, "Fläche")
                        Else
                            MsgBox("At least 3 Points must be digitized!", MsgBoxStyle.Information, "Area")
                        End If
                        For i = 1 To pubDigAreaCount
                            If pubDigAreaPoints(pubDigAreaCount).old = True Then
                                ModulePlotFunctions.highlightPoint(ModuleGlobal.pubDigAreaPoints(i).ID, False)
                                ModulePlotFunctions.highlightPoint(ID, False)
                            End If
                        Next
                        ' With fewer than 3 vertices the list is emptied and the tool stays in
                        ' Area mode. Points and edges saved so far remain stored.
                        pubDigAreaCount = 0
                        pubDigArea = True
                        pubDigAreaPoints(1).ID = 0
                        Exit Sub
                    End If
                    'close poly because of last line
                    ModuleBaseGeom.pubCountMultiArea2 += 1
                    ' The area counters are raised only once the shape has enough vertices, so an
                    ' aborted area uses no number.
                    ModuleBaseGeom.pubCountMultiArea += 1

                    ' b is reused for the first vertex, converted back from its stored pixels. a
                    ' still holds the last vertex, so testLine checks the closing edge.
                    b = ModulePlotFunctions.scrn2math(pubFirstPoint.u, pubFirstPoint.v)
                    'create line and plot
                    ID2 = ModuleDataExchange.testLine(a.x, a.y, b.x, b.y)
                    If ID2 = 0 Then
                        ' The closing edge runs from the last vertex ID to the first and is stored
                        ' at pubDigAreaLines(n), the slot after the n - 1 regular edges. Example:
                        ' 4 vertices give edges 1-2, 2-3 and 3-4 in slots 1 to 3 and the closing
                        ' edge 4-1 in slot 4.
                        ls = ModuleDataExchange.saveLine("L", pubDigAreaPoints(pubDigAreaCount).ID, pubDigAreaPoints(1).ID, a.x, a.y, b.x, b.y, ModuleBaseGeom.pubActiveColor, ModuleBaseGeom.pubActiveLinTyp, ModuleGlobal.pubActiveLayer, False, 0, 0)
                        pubDigAreaLines(pubDigAreaCount).ID = ls.line
                    Else
                        pubDigAreaLines(pubDigAreaCount).ID = ID2
                    End If
                    ' The closing edge is drawn with the fixed colour argument 2.
                    ModulePlotFunctions.plotLine(pubDigAreaLines(pubDigAreaCount).ID, pubDigAreaPoints(pubDigAreaCount).u, pubDigAreaPoints(pubDigAreaCount).v, pubDigAreaPoints(1).u, pubDigAreaPoints(1).v, 2, ModuleBaseGeom.pubActiveLinTyp)


                    'create area element + plot
                    For i = 1 To pubDigAreaCount
                        ' pIDs and lIDs hold the count in element 0 and the IDs in 1 to n. Example:
                        ' 4 vertices give pIDs = {4, p1, p2, p3, p4} and lIDs = {4, l1, l2, l3, l4},
                        ' where l4 closes back to p1. n must not exceed pubSizeIDref, the upper
                        ' bound of both arrays.
                        pIDs(i) = pubDigAreaPoints(i).ID
                        lIDs(i) = pubDigAreaLines(i).ID
                    Next
                    pIDs(0) = pubDigAreaCount
                    lIDs(0) = pubDigAreaCount

                    'last Param: start of inner loops
                    IDa = ModuleDataExchange.saveArea("A_" & ModuleBaseGeom.pubCountMultiArea, pIDs, lIDs, ModuleBaseGeom.pubActiveColor, ModuleBaseGeom.pubActiveAreaHatch, ModuleGlobal.pubActiveLayer, True, ModuleBaseGeom.pubCountMultiArea, ModuleBaseGeom.pubCountMultiArea2)
                    ' The area ID returned by saveArea is drawn with the active colour and hatch.
                    ModulePlotFunctions.plotArea(IDa, ModuleBaseGeom.pubActiveColor, ModuleBaseGeom.pubActiveAreaHatch)

                    For i = 1 To pubDigAreaCount
                        If pubDigAreaPoints(pubDigAreaCount).old = True Then
                            ModulePlotFunctions.highlightPoint(ModuleGlobal.pubDigAreaPoints(i).ID, False)
                            ModulePlotFunctions.highlightPoint(ID, False)
                        End If
                    Next
                    ' Clears the vertex list and pubDigAreaPoints(1).ID and redraws the whole plot
                    ' from stored data before the finish message.
                    pubDigAreaCount = 0
                    pubDigArea = True
                    pubDigAreaPoints(1).ID = 0
                    objgr.Clear(Color.White) 'back to default
                    ModulePlotFunctions.plotall(0)
                    ModuleGlobal.frmplot.LabelScaleText.Text = "1:" + ModulePlotFunctions.calScale(0).ToString
                    If ModuleGlobal.pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                        MsgBox("Fläche fertig!", MsgBoxStyle.Information, "Fläche")
                    Else
                        MsgBox("Area finished!", MsgBoxStyle.Information, "Area")
                    End If
                    ModuleGlobal.pubActiveDigitzer = enumDIGITIZER.Off
                    ComboBoxDigitizer.SelectedIndex = ModuleGlobal.pubActiveDigitzer 'Statusabfrage Immer
                    LabelToolFunction.Text = ModuleGlobal.pubDigitizer(ModuleGlobal.pubActiveDigitzer) 'Statusabfrage Immer
                End If
            ElseIf ModuleGlobal.pubActiveDigitzer = enumDIGITIZER.Text Then
                'digitize text
                If ModuleGlobal.pubDigiKeyInput = True Then
                    'Digitize via Keyboard
                    strDigKey1 = ""
                    poskom = -1
                    Do While poskom = -1

                        If ModuleGlobal.pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                            strDigKey1 = InputBox("Bitte Koordinaten durch Komma getrennt eingeben!", "Koordinaten-Eingabe")
                        Else
                            strDigKey1 = InputBox("Please type in Coordinates separated by Comma!", "Coordinates Input")
                        End If


                        poskom = strDigKey1.IndexOf(",")
                        If strDigKey1 = "" Then
                            Exit Sub 'cancel key
                        End If
                    Loop


                    xKey = (Val(strDigKey1.Substring(0, poskom)))
                    yKey = (Val(strDigKey1.Substring(poskom + 1)))

                    ' A typed text position is converted to screen units for the hit test against
                    ' existing texts.
                    mPS = ModulePlotFunctions.math2scrn(xKey, yKey)

                Else

                    mPS.u = e.X
                    mPS.v = e.Y
                End If

                'check text
                IDt = ModuleDataAnalysis.checkText(mPS.u, mPS.v)
                ' IDt = 0 means no text lies at this position. Only then is a new text created.
                ' Clicking an existing text does nothing.
                If IDt = 0 Then
                    'set mark, create text and plot
                    If ModuleGlobal.pubDigiKeyInput = True Then
                        b.x = xKey
                        b.y = yKey
                    Else
                        b = ModulePlotFunctions.scrn2math(mPS.u, mPS.v)
                    End If
                    ' setMarker marks the position before the text is asked for.
                    ModulePlotFunctions.setMarker(mPS.u, mPS.v, True)

                    strTxt = ""
                    ' Cancel also gives an empty string, so this prompt repeats until some text is
                    ' entered. There is no way to back out at this step.
                    Do While strTxt = ""
                        If ModuleGlobal.pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                            strTxt = (InputBox("Bitte Text eingeben:", "Text-Inhalt neu"))
                        Else
                            strTxt = (InputBox("Please type in Text:", "Text Contents new"))
                        End If
                    Loop

                    ' Stored at the map position b with the active colour, size and layer. The
                    ' same three values 1, 1, 0 go to both saveText and plotText, so the first
                    ' drawing matches the stored record.
                    IDt = ModuleDataExchange.saveText("P_" & ModuleBaseGeom.pubCountMultiPoint, b.x, b.y, strTxt, ModuleBaseGeom.pubActiveColor, ModuleBaseGeom.pubActivePSize, 1, 1, 0, ModuleGlobal.pubActiveLayer, True, 0, pubTextSclNivAll)
                    ModulePlotFunctions.plotText(IDt, mPS.u, mPS.v, strTxt, ModuleBaseGeom.pubActiveColor, ModuleBaseGeom.pubActivePSize, 1, 1, 0)
                End If
                ' The text tool ends after one click, whether or not a text was created.
                ModuleGlobal.pubActiveDigitzer = enumDIGITIZER.Off
                ComboBoxDigitizer.SelectedIndex = ModuleGlobal.pubActiveDigitzer
                LabelToolFunction.Text = ModuleGlobal.pubDigitizer(ModuleGlobal.pubActiveDigitzer) 'Statusabfrage Immer

            ElseIf ModuleGlobal.pubActiveDigitzer = enumDIGITIZER.Delete Then
                'select point line or area
                If pubDeleteText <> True Then
                    ' Delete searches in the order point, line, area: a line is searched only when
                    ' no point is hit, and an area only when neither is, so a point lying on a
                    ' line is what gets deleted. This mode uses the mouse position only, with no
                    ' keyboard entry.
                    ID = ModuleDataAnalysis.checkPoint(e.X, e.Y)
                    elemType = 1
                    If ID = 0 Then
                        ' checkLine returns a structure whose index is the line ID and whose tAE
                        ' is passed on to highlightLine.
                        mAE = ModuleDataAnalysis.checkLine(e.X, e.Y)
                        ID2 = mAE.index
                        elemType = 2
                    End If
                    If ID = 0 And ID2 = 0 Then
                        IDa = ModuleDataAnalysis.checkArea(e.X, e.Y)
                        elemType = 3
                    End If
                Else
                    ' With pubDeleteText set, only texts are searched.
                    IDt = ModuleDataAnalysis.checkText(e.X, e.Y)
                    elemType = 0
                End If

                ' All four IDs start at 0 and only one family of searches runs, so this single
                ' test covers both the text and the geometry paths.
                If ID = 0 And ID2 = 0 And IDa = 0 And IDt = 0 Then
                    If ModuleGlobal.pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                        MsgBox("Kein Element gefunden!", MsgBoxStyle.Information, "Daten")
                    Else
                        MsgBox("No Element found!", MsgBoxStyle.Information, "Data")
                    End If
                    Exit Sub
                End If

                ' elemType holds the kind from the last search that ran. Each later search runs
                ' only after the earlier ones miss, so elemType names the kind of element found.
                If elemType = 1 Then
                    'select point
                    ModulePlotFunctions.highlightPoint(ID, True)
                    ' The point is highlighted first, then deletePoint is called and its Boolean
                    ' result kept in ret.
                    ret = ModuleDataEdit.deletePoint(ID)
                ElseIf elemType = 2 Then
                    If ModuleGlobal.pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                        ' Yes asks for the whole multiline and No for the picked segment only.
                        Res = MsgBox("Option Multilinie?", MsgBoxStyle.YesNo, "Löschen")
                    Else
                        Res = MsgBox("Option MultiLine?", MsgBoxStyle.YesNo, "Delete")
                    End If
                    If Res = MsgBoxResult.No Then
                        'select line
                        ModulePlotFunctions.highlightLine(ID2, True, mAE.tAE)
                        ret = ModuleDataEdit.deleteLine(ID2)
                    Else
                        'select multiline
                        ID3 = ModuleDataAnalysis.checkMultiline(ID2)
                        ' A result that is not positive falls back to deleting the single segment
                        ' even after Yes.
                        If ID3 > 0 Then
                            ModulePlotFunctions.highlightMultiline(ID3, True)
                            ret = ModuleDataEdit.deleteMultiLine(ID3)
                        Else
                            ModulePlotFunctions.highlightLine(ID2, True, mAE.tAE)
                            ret = ModuleDataEdit.deleteLine(ID2)
                        End If

                    End If
                ElseIf elemType = 3 Then
                    'select area
                    ModulePlotFunctions.highlightArea(IDa, True)
                    ret = ModuleDataEdit.deleteArea(IDa)
                ElseIf elemType = 0 Then
                    'select text
                    ModulePlotFunctions.setMarker(e.X, e.Y, True)
                    ret = ModuleDataEdit.deleteText(IDt)
                    ' Deleting a text also switches pubShowAnchors off.
                    ModuleGlobal.pubShowAnchors = False


                End If
                ' Delete is a one-shot tool and returns to Off after one pick.
                ModuleGlobal.pubActiveDigitzer = enumDIGITIZER.Off
                ComboBoxDigitizer.SelectedIndex = ModuleGlobal.pubActiveDigitzer
                LabelToolFunction.Text = ModuleGlobal.pubDigitizer(ModuleGlobal.pubActiveDigitzer) 'Statusabfrage Immer

            ElseIf ModuleGlobal.pubActiveDigitzer = enumDIGITIZER.MeasDistance Then
                'create distance
                If ModuleGlobal.pubFirst = True Then
                    ' The first click only stores its pixel position and sets a marker. The
                    ' handler then exits, and the second click completes the measurement.
                    pubFirstPoint.u = e.X
                    pubFirstPoint.v = e.Y
                    ModulePlotFunctions.setMarker(e.X, e.Y, True)
                    pubFirst = False
                    Exit Sub
                End If

                o.u = e.X
                o.v = e.Y

                ModulePlotFunctions.setMarker(e.X, e.Y, True)

                ' Both ends are converted to map coordinates. calDistInKM receives the second
                ' point before the first.
                b = ModulePlotFunctions.scrn2math(e.X, e.Y)
                a = ModulePlotFunctions.scrn2math(pubFirstPoint.u, pubFirstPoint.v)

                If pubCRSMainTyp = enumCRStyp.CRStProjected Then
                    fak = 1
                    fac = 0.001 'fixfaktor statt 1000
                Else
                    fak = Cos((b.y + a.y) / 2 * PI / 180)
                    fac = 111.19444444444444
                End If

                l = ModuleDataAnalysis.calDistInKM(b.x, b.y, a.x, a.y)

                ' pubFirst is reset before the result is shown, so the next measurement starts
                ' again with a first point.
                pubFirst = True
                s1 = ""
                ' The unit label follows the main CRS unit: metre and degree systems both report
                ' in km, feet in kft, and any other unit leaves the label empty. The value shows
                ' three decimals, so 1.23456 appears as 1.235.
                If pubCRSMainUnit = enumCRSunit.CRSmeter Or pubCRSMainUnit = enumCRSunit.CRSdeg Then
                    s1 = "km"
                ElseIf pubCRSMainUnit = enumCRSunit.CRSfeet Then
                    s1 = "kft"
                End If


                If ModuleGlobal.pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                    MsgBox("Abstand [" & s1 & "]: " & (l).ToString("0.000"), MsgBoxStyle.Information, "Abstand")
                Else
                    MsgBox("Distance [" & s1 & "]: " & (l).ToString("0.000"), MsgBoxStyle.Information, "Distance")
                End If
                ModuleGlobal.pubActiveDigitzer = enumDIGITIZER.Off
                ComboBoxDigitizer.SelectedIndex = ModuleGlobal.pubActiveDigitzer 'Statusabfrage Immer
                LabelToolFunction.Text = ModuleGlobal.pubDigitizer(ModuleGlobal.pubActiveDigitzer) 'Statusabfrage Immer
                ' popActiveTask(0) is called only after the second click. The first click leaves
                ' before reaching it.
                t = ModuleInitStructures.popActiveTask(0)
            ElseIf ModuleGlobal.pubActiveDigitzer = enumDIGITIZER.MeasArea Then
                'create surface
                pubDigArea = True
                If e.Button = Windows.Forms.MouseButtons.Left Then
                    'to create new point
                    pubDigAreaCount = pubDigAreaCount + 1
                    ' Measured vertices are screen positions only. No points are saved, and each
                    ' ID is simply the vertex's list position: 1 for the first click, 2 for the
                    ' second.
                    pubDigAreaPoints(pubDigAreaCount).u = e.X
                    pubDigAreaPoints(pubDigAreaCount).v = e.Y
                    pubDigAreaPoints(pubDigAreaCount).ID = pubDigAreaCount
                    ModulePlotFunctions.setMarker(e.X, e.Y, True)
                Else
                    'finished
                    'check minimum nr of points
                    If pubDigAreaCount < 3 Then
                        If ModuleGlobal.pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                            MsgBox("Es müssen mindestens 3 Punkte digitalisiert werden!", MsgBoxStyle.Information, "Fläche")
                        Else
                            MsgBox("At least 3 Points must be digitized!", MsgBoxStyle.Information, "Area")
                        End If
                        'new loop: reset all markers 
                        For i = 1 To pubDigAreaCount
                            If pubDigAreaPoints(pubDigAreaCount).old = True Then
                                ModulePlotFunctions.setMarker(pubDigAreaPoints(i).u, pubDigAreaPoints(i).v, False)
                            End If
                        Next
                        ' With too few vertices the list is emptied and the tool stays in MeasArea
                        ' mode for a new attempt.
                        pubDigAreaCount = 0
                        pubDigArea = True
                        pubDigAreaPoints(1).ID = 0
                        Exit Sub
                    End If

                    'Calculation
                    areaSize = ModuleDataAnalysis.calAreaMeasure(0)
                    ' The area is computed before the vertex list is emptied further down.
                    s1 = ""
                    If pubCRSMainUnit = enumCRSunit.CRSmeter Or pubCRSMainUnit = enumCRSunit.CRSdeg Then
                        s1 = "km"
                    ElseIf pubCRSMainUnit = enumCRSunit.CRSfeet Then
                        s1 = "kft"
                    End If

                    If ModuleGlobal.pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                        ' The label is the distance unit with an s in front, giving [skm] or
                        ' [skft], or [s] alone for other units.
                        MsgBox("Fläche [s" & s1 & "]: " & (areaSize).ToString("0.000"), MsgBoxStyle.Information, "Flächeninhalt")
                    Else
                        MsgBox("Area [s" & s1 & "]: " & (areaSize).ToString("0.000"), MsgBoxStyle.Information, "Area Measure")
                    End If
                    For i = 1 To pubDigAreaCount
                        If pubDigAreaPoints(pubDigAreaCount).old = True Then
                            ModulePlotFunctions.setMarker(pubDigAreaPoints(i).u, pubDigAreaPoints(i).v, False)
                        End If
                    Next
                    pubDigAreaCount = 0
                    pubDigArea = True
                    pubDigAreaPoints(1).ID = 0
                    ' Clearing to white and running plotall removes the vertex markers along with
                    ' everything else, and then stored data is drawn again.
                    objgr.Clear(Color.White) 'back to default
                    ModulePlotFunctions.plotall(0)
                    ModuleGlobal.pubActiveDigitzer = enumDIGITIZER.Off
                    ComboBoxDigitizer.SelectedIndex = ModuleGlobal.pubActiveDigitzer 'Statusabfrage Immer
                    LabelToolFunction.Text = ModuleGlobal.pubDigitizer(ModuleGlobal.pubActiveDigitzer) 'Statusabfrage Immer
                    t = ModuleInitStructures.popActiveTask(0)
                End If

            ElseIf ModuleGlobal.pubActiveData = enumDATA.AttrNew Or ModuleGlobal.pubActiveData = enumDATA.AttrChange Or ModuleGlobal.pubActiveData = enumDATA.AttrDelete Or ModuleGlobal.pubActiveData = enumDATA.AttrShow Or ModuleGlobal.pubActiveData = enumDATA.TextChange Or ModuleGlobal.pubActiveData = enumDATA.TextColor Or ModuleGlobal.pubActiveData = enumDATA.TextSize Or ModuleGlobal.pubActiveData = enumDATA.TextLayer Or ModuleGlobal.pubActiveData = enumDATA.TextAlign Or ModuleGlobal.pubActiveData = enumDATA.TextOrient Then
                'select text and point line area via pick

                'check, select , delete , data , text
                If ModuleGlobal.pubActiveData < 5 Then
                    'select elements delete, data,point datas
                    hitPoints = ModuleDataAnalysis.checkPointLst(e.X, e.Y)
                    ' Modes 1 to 4 collect every point, line and area under the cursor. Modes 5 to
                    ' 10 collect texts only. Each hit array holds the hit count in element 0 and
                    ' IDs from element 1.
                    elemType = 1

                    ' checkLineLst returns full line hit records, and only each record's index is
                    ' copied into hitLines so all three lists share one layout. Entries are copied
                    ' up to pubCheckListDim, and element 0 carries the count in the index field of
                    ' the first record.
                    hitLinesOGS = ModuleDataAnalysis.checkLineLst(e.X, e.Y)
                    For i = 1 To pubCheckListDim
                        hitLines(i) = hitLinesOGS(i).index
                    Next
                    hitLines(0) = hitLinesOGS(0).index
                    elemType = 2
                    hitAreas = ModuleDataAnalysis.checkAreaLst(e.X, e.Y)
                    ' elemType ends at 3 here only as a marker that a geometry mode is active. The
                    ' real kind is set once a single hit or the user's list choice decides it.
                    elemType = 3
                Else
                    ' In the text modes only texts are searched, and elemType 0 marks the text
                    ' path.
                    hitTexts = ModuleDataAnalysis.checkTextLst(e.X, e.Y)
                    elemType = 0

                End If

                ' If no list holds anything under the cursor, the pick ends with a message.
                If hitPoints(0) = 0 And hitLines(0) = 0 And hitAreas(0) = 0 And hitTexts(0) = 0 Then
                    'error no element found
                    If ModuleGlobal.pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                        MsgBox("Kein Element gefunden!", MsgBoxStyle.Information, "Daten/Text")
                    Else
                        MsgBox("No Element found!", MsgBoxStyle.Information, "Data/Text")
                    End If
                    Exit Sub
                End If

                'check and one element selected?
                If (hitPoints(0) + hitLines(0) + hitAreas(0) = 1) And elemType <> 0 Then
                    ' Exactly one geometric hit is taken without asking, and the ElseIf chain
                    ' finds the list that holds it.
                    If hitPoints(0) = 1 Then
                        'select point
                        ID = hitPoints(1)
                        elemType = 1
                    ElseIf hitLines(0) = 1 Then
                        'select line
                        ID2 = hitLines(1)
                        elemType = 2
                    ElseIf hitAreas(0) = 1 Then
                        'select area
                        IDa = hitAreas(1)
                        elemType = 3
                    End If
                Else
                    'more than one element found: select and check here
                    If elemType = 0 Then
                        ' In the text modes the first text hit is used without asking, even when
                        ' several texts lie under the cursor.
                        IDt = hitTexts(1)
                        elemType = 0
                    Else

                        'create string with elements and count
                        i2 = 0
                        ' Builds one numbered list over points, lines and areas in that order. i2
                        ' runs across all three lists, so each element gets its own choice number.
                        ' Example: 2 points, 1 line and 2 areas give choices 1-2, 3 and 4-5.
                        hitList = ""
                        If ModuleGlobal.pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                            For i = 1 To hitPoints(0)
                                i2 = i2 + 1
                                ' The object class shown for each hit is found through its attr
                                ' index into pubPlotData and that record's cls index into
                                ' pubDataSchema.
                                attr = pubPlotPoint(hitPoints(i)).attr
                                schema = ModuleGlobal.pubDataSchema(ModuleGlobal.pubPlotData(attr).cls).name
                                hitList = hitList + "(" + i2.ToString + ") Punkt-Objekt " + ModuleGlobal.pubPlotPoint(hitPoints(i)).name + vbCrLf + " ... Objektart " + schema + vbCrLf
                            Next
                            For i = 1 To hitLines(0)
                                i2 = i2 + 1
                                attr = pubPlotLine(hitLines(i)).attr
                                schema = ModuleGlobal.pubDataSchema(ModuleGlobal.pubPlotData(attr).cls).name
                                hitList = hitList + "(" + i2.ToString + ") Linien-Objekt " + ModuleGlobal.pubPlotLine(hitLines(i)).name + vbCrLf + " ... Objektart " + schema + vbCrLf
                            Next
                            For i = 1 To hitAreas(0)
                                i2 = i2 + 1
                                attr = pubPlotArea(hitAreas(i)).attr
                                schema = ModuleGlobal.pubDataSchema(ModuleGlobal.pubPlotData(attr).cls).name
                                hitList = hitList + "(" + i2.ToString + ") Flächen-Objekt " + ModuleGlobal.pubPlotArea(hitAreas(i)).name + vbCrLf + " ... Objektart " + schema + vbCrLf
                            Next
                            hitList = hitList + " " + vbCrLf + " "
                            nval = -1
                            ' The prompt repeats until the entry lies between 1 and i2. The
                            ' default answer is 1, and an empty answer cancels the pick.
                            Do While nval < 1 Or nval > i2
                                sval = InputBox("Folgende Elemente " & i2 & " wurden gefunden:" & vbCrLf & hitList, "Objekt-Auswahl", "1")
                                If sval = "" Then
                                    Exit Sub 'cancel
                                End If
                                ' Int(Val(...)) drops decimals and turns non-numeric text into 0,
                                ' which the loop rejects. "2.9" selects 2.
                                nval = Int(Val(sval))
                            Loop
                        Else
                            'english
                            For i = 1 To hitPoints(0)
                                i2 = i2 + 1
                                attr = pubPlotPoint(hitPoints(i)).attr
                                schema = ModuleGlobal.pubDataSchema(ModuleGlobal.pubPlotData(attr).cls).name
                                hitList = hitList + "(" + i2.ToString + ") Point Object " + ModuleGlobal.pubPlotPoint(hitPoints(i)).name + vbCrLf + " ... ObjectClass " + schema + vbCrLf

                            Next
                            For i = 1 To hitLines(0)
                                i2 = i2 + 1
                                attr = pubPlotLine(hitLines(i)).attr
                                schema = ModuleGlobal.pubDataSchema(ModuleGlobal.pubPlotData(attr).cls).name
                                hitList = hitList + "(" + i2.ToString + ") Line Object " + ModuleGlobal.pubPlotLine(hitLines(i)).name + vbCrLf + "  ... ObjectClass " + schema + vbCrLf
                            Next
                            For i = 1 To hitAreas(0)
                                i2 = i2 + 1
                                attr = pubPlotArea(hitAreas(i)).attr
                                schema = ModuleGlobal.pubDataSchema(ModuleGlobal.pubPlotData(attr).cls).name
                                hitList = hitList + "(" + i2.ToString + ") Area Object " + ModuleGlobal.pubPlotArea(hitAreas(i)).name + vbCrLf + " ... ObjectClass " + schema + vbCrLf
                            Next
                            hitList = hitList + " " + vbCrLf + " "
                            nval = -1
                            Do While nval < 1 Or nval > i2
                                sval = InputBox("The following " & i2 & " Elements were found:" & vbCrLf & hitList, "Object Choice", "1")
                                If sval = "" Then
                                    Exit Sub 'cancel
                                End If
                                nval = Int(Val(sval))
                            Loop
                        End If

                        ' Maps the running number back to its list. With 2 points and 1 line,
                        ' choice 5 gives IDa = hitAreas(5 - 3) = hitAreas(2).
                        If nval <= hitPoints(0) Then
                            ID = hitPoints(nval)
                            elemType = 1
                        ElseIf nval <= hitPoints(0) + hitLines(0) Then
                            ID2 = hitLines(nval - hitPoints(0))
                            elemType = 2
                        ElseIf nval <= hitPoints(0) + hitLines(0) + hitAreas(0) Then
                            IDa = hitAreas(nval - (hitPoints(0) + hitLines(0)))
                            elemType = 3
                        End If
                    End If
                End If


                ' A picked geometry element is highlighted, and showAttributes receives the
                ' element kind together with its ID.
                If elemType = 1 Then
                    ModulePlotFunctions.highlightPoint(ID, True)
                    ModuleDataEdit.showAttributes(elemType, ID)
                ElseIf elemType = 2 Then
                    ModulePlotFunctions.highlightLine(ID2, True, mAE.tAE)

                    ' A line that belongs to a multiline also gets the whole multiline
                    ' highlighted, but the attributes shown are still those of the picked segment
                    ' ID2.
                    ID3 = ModuleDataAnalysis.checkMultiline(ID2)
                    If ID3 <> 0 Then
                        ModulePlotFunctions.highlightMultiline(ID3, True)
                    End If

                    ModuleDataEdit.showAttributes(elemType, ID2)
                ElseIf elemType = 3 Then
                    ModulePlotFunctions.highlightArea(IDa, True)
                    ModuleDataEdit.showAttributes(elemType, IDa)
                ElseIf elemType = 0 Then

                    ' Text modes: 5 changes content, 6 colour, 7 size, 8 layer, 9 alignment and 10
                    ' orientation of the picked text IDt.
                    ModulePlotFunctions.setMarker(e.X, e.Y, True) 'reset marker
                    ' TextChange fills the prompt with the current content. As with new texts, an
                    ' empty result, including cancel, asks again.
                    If ModuleGlobal.pubActiveData = enumDATA.TextChange Then
                        strTxt = ""
                        Do While strTxt = ""
                            If ModuleGlobal.pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                                strTxt = (InputBox("Neuen Text eingeben:", "Text-Inhalt ändern", ModuleGlobal.pubPlotText(IDt).inhalt))
                            Else
                                strTxt = (InputBox("Please type in Text:", "Change Text Contents", ModuleGlobal.pubPlotText(IDt).inhalt))
                            End If
                        Loop

                        ' Only the text record in pubPlotText is changed here. The redraw at the
                        ' end of this branch shows the new content.
                        ModuleGlobal.pubPlotText(IDt).inhalt = strTxt


                    ElseIf ModuleGlobal.pubActiveData = enumDATA.TextColor Then

                        If ModuleGlobal.pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                            Res = MsgBox("Text in Farbe " & pubColor(ModuleBaseGeom.pubActiveColor) & " ändern?", MsgBoxStyle.YesNo, "Text-Farbe ändern")
                        Else
                            Res = MsgBox("Change Text Color in " & pubColor(ModuleBaseGeom.pubActiveColor) & " ?", MsgBoxStyle.YesNo, "Change Text Color")
                        End If
                        ' For colour, size and layer, the new value is the currently active one
                        ' named in the question. No leaves the text unchanged and skips the
                        ' redraw.
                        If Res = MsgBoxResult.No Then
                            Exit Sub
                        End If
                        ModuleGlobal.pubPlotText(IDt).col = ModuleBaseGeom.pubActiveColor

                    ElseIf ModuleGlobal.pubActiveData = enumDATA.TextSize Then
                        If ModuleGlobal.pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                            Res = MsgBox("Text-Größe in " & ModuleBaseGeom.pubActivePSize & " ändern?", MsgBoxStyle.YesNo, "Text-Größe ändern")
                        Else
                            Res = MsgBox("Change Text Size in " & ModuleBaseGeom.pubActivePSize & " ?", MsgBoxStyle.YesNo, "Change Text Size")
                        End If
                        If Res = MsgBoxResult.No Then
                            Exit Sub
                        End If
                        ModuleGlobal.pubPlotText(IDt).size = ModuleBaseGeom.pubActivePSize

                    ElseIf ModuleGlobal.pubActiveData = enumDATA.TextLayer Then
                        If ModuleGlobal.pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                            Res = MsgBox("Text-Layer in " & pubLayer(pubActiveLayer) & " ändern?", MsgBoxStyle.YesNo, "Text-Layer ändern")
                        Else
                            Res = MsgBox("Change Text Layer in " & pubLayer(pubActiveLayer) & " ?", MsgBoxStyle.YesNo, "Change Text Layer")
                        End If
                        If Res = MsgBoxResult.No Then
                            Exit Sub
                        End If
                        ModuleGlobal.pubPlotText(IDt).layer = ModuleGlobal.pubActiveLayer
                    ElseIf ModuleGlobal.pubActiveData = enumDATA.TextAlign Then
                        If ModuleGlobal.pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                            Res = MsgBox("Text-Alignment ändern?", MsgBoxStyle.YesNo, "Text-Alignment ändern")
                        Else
                            Res = MsgBox("Change Text Alignment?", MsgBoxStyle.YesNo, "Change Text Alignment")
                        End If
                        If Res = MsgBoxResult.No Then
                            Exit Sub
                        End If
                        ' nval starts at -9, outside the accepted range, so the prompt is shown at
                        ' least once.
                        nval = -9

                        Do While nval < -1.0 Or nval > +1.0
                            If ModuleGlobal.pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                                ParTxt = InputBox("Bitte neues  H o r i z o n t a l e s  Alignment eingeben " & vbCrLf & " (-1 < 0 < +1) !", "Text Alignment Hor", "1")
                            Else
                                ParTxt = InputBox("Please enter new  H o r i z o n t a l  Alignment " & vbCrLf & " (-1 < 0 < +1) !", "Text Alignment Hor", "1")
                            End If
                            If ParTxt = "" Then
                                Exit Sub 'cancel
                            End If
                            ' CInt rounds to the nearest whole number, with halves going to the
                            ' even neighbour, so "0.6" gives 1, "0.5" gives 0 and "-1.4" gives -1.
                            ' Only -1, 0 and 1 pass the loop test.
                            nval = CInt(Val(ParTxt))
                        Loop
                        ' The active horizontal alignment is set before the vertical prompt, but
                        ' the text record changes only after both values are accepted.
                        ModuleGlobal.pubActiveTextAlignHor = nval
                        nval = -9

                        Do While nval < -1.0 Or nval > +1.0
                            If ModuleGlobal.pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                                ParTxt = InputBox("Bitte neues  V e r t i k a l e s  Alignment eingeben " & vbCrLf & " (-1 < 0 < +1) !", "Text Alignment Ver", "1")
                            Else
                                ParTxt = InputBox("Please enter new  V e r t i k a l  Alignment " & vbCrLf & " (-1 < 0 < +1) !", "Text Alignment Ver", "1")
                            End If
                            If ParTxt = "" Then
                                Exit Sub 'cancel
                            End If
                            nval = CInt(Val(ParTxt))
                        Loop
                        ModuleGlobal.pubActiveTextAlignVer = nval
                        ModuleGlobal.pubPlotText(IDt).alignhor = ModuleGlobal.pubActiveTextAlignHor
                        ModuleGlobal.pubPlotText(IDt).alignver = ModuleGlobal.pubActiveTextAlignVer
                    ElseIf ModuleGlobal.pubActiveData = enumDATA.TextOrient Then
                        If ModuleGlobal.pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                            Res = MsgBox("Text-Orientierung ändern?", MsgBoxStyle.YesNo, "Text-Orientierung ändern")
                        Else
                            Res = MsgBox("Change Text Orientation?", MsgBoxStyle.YesNo, "Change Text Orientation")
                        End If
                        If Res = MsgBoxResult.No Then
                            Exit Sub
                        End If
                        ' -999 lies outside the range, so the first prompt is always shown.
                        nval = -999

                        Do While nval < -180 Or nval > 180
                            If ModuleGlobal.pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                                ParTxt = InputBox("Bitte neuen Orientierungswinkel eingeben " & vbCrLf & " (-180.0 < 0.0 < +180.0) !", "Text Orientierung", "0.0")
                            Else
                                ParTxt = InputBox("Please enter new Orientation Angle " & vbCrLf & " (-180.0 < 0.0 < +180.0) !", "Text Orientation", "0.0")
                            End If
                            If ParTxt = "" Then
                                Exit Sub 'cancel
                            End If
                            ' Val is clamped to -999..999 before CInt, so a huge entry cannot
                            ' overflow the Integer conversion, and anything outside -180..180 is
                            ' asked again. Example: "270" gives 270 and repeats, while "45.6"
                            ' gives 46 and is accepted.
                            nval = CInt(Math.Max(-999, Math.Min(999, Val(ParTxt))))
                        Loop
                        ModuleGlobal.pubActiveTextOrientAng = nval
                        ModuleGlobal.pubPlotText(IDt).orient = ModuleGlobal.pubActiveTextOrientAng
                    End If

                    ' After any text change that was carried out, anchors are switched off and the
                    ' whole plot is redrawn so the edited text appears.
                    ModuleGlobal.pubShowAnchors = False
                    objgr.Clear(Color.White)
                    ModulePlotFunctions.plotall(0)
                End If


                ' Only the attribute modes end their task here with popActiveTask(0). The text
                ' modes do not call it.
                If ModuleGlobal.pubActiveData = enumDATA.AttrNew Or ModuleGlobal.pubActiveData = enumDATA.AttrChange Or ModuleGlobal.pubActiveData = enumDATA.AttrDelete Or ModuleGlobal.pubActiveData = enumDATA.AttrShow Then
                    t = ModuleInitStructures.popActiveTask(0)
                End If

            ElseIf ModuleGlobal.pubZoomState = enumZOOM.ZoomIn Then
                'Zoom One level
                'create new matrix
                ModuleGlobal.pubMATbackup.xmin = ModuleGlobal.pubMAT.xmin
                ' The current extents are saved in pubMATbackup before being replaced.
                ModuleGlobal.pubMATbackup.ymin = ModuleGlobal.pubMAT.ymin
                ModuleGlobal.pubMATbackup.xmax = ModuleGlobal.pubMAT.xmax
                ModuleGlobal.pubMATbackup.ymax = ModuleGlobal.pubMAT.ymax
                ModuleGlobal.pubMATbackup.zmin = ModuleGlobal.pubMAT.zmin
                ModuleGlobal.pubMATbackup.zmax = ModuleGlobal.pubMAT.zmax

                ' The clicked map position becomes the new centre and is kept in pubZoomCenter.
                b = ModulePlotFunctions.scrn2math(e.X, e.Y)

                ModuleGlobal.pubZoomCenter.x = b.x
                ModuleGlobal.pubZoomCenter.y = b.y

                ' Each new half-width is the old width divided by 2 * pubZOOMscale, so the view
                ' shrinks by pubZOOMscale around the click. Example: x from 0 to 1000,
                ' pubZOOMscale 2 and a click at x = 300 give xmin = 300 - 250 = 50 and xmax = 550.
                ' The z limits are copied unchanged.
                ModuleGlobal.pubMAT.xmin = b.x - (ModuleGlobal.pubMATbackup.xmax - ModuleGlobal.pubMATbackup.xmin) / (2 * pubZOOMscale)
                ModuleGlobal.pubMAT.ymin = b.y - (ModuleGlobal.pubMATbackup.ymax - ModuleGlobal.pubMATbackup.ymin) / (2 * pubZOOMscale)
                ModuleGlobal.pubMAT.xmax = b.x + (ModuleGlobal.pubMATbackup.xmax - ModuleGlobal.pubMATbackup.xmin) / (2 * pubZOOMscale)
                ModuleGlobal.pubMAT.ymax = b.y + (ModuleGlobal.pubMATbackup.ymax - ModuleGlobal.pubMATbackup.ymin) / (2 * pubZOOMscale)
                ModuleGlobal.pubMAT.zmin = ModuleGlobal.pubMATbackup.zmin
                ModuleGlobal.pubMAT.zmax = ModuleGlobal.pubMATbackup.zmax
                'plot
                objgr.Clear(Color.White)
                ModulePlotFunctions.plotall(0)

                LabelScaleText.Text = "1:" + ModulePlotFunctions.calScale(0).ToString
                ' Zoom in takes one click: the depth counts up by one and the zoom state returns
                ' to Off.
                ModuleGlobal.pubZoomDepth = ModuleGlobal.pubZoomDepth + 1
                ModuleGlobal.pubZoomState = enumZOOM.ZoomOff

                t = ModuleInitStructures.popActiveTask(0)
                LabelToolFunction.Text = ModuleGlobal.pubDigitizer(ModuleGlobal.pubActiveDigitzer) 'Statusabfrage Immer

            ElseIf ModuleGlobal.pubZoomState = enumZOOM.ZoomLoc Then
                'Place Marker
                If ModuleGlobal.pubDigiKeyInput = True Then
                    'Digitize via Keyboard
                    strDigKey1 = ""
                    poskom = -1
                    Do While poskom = -1

                        If ModuleGlobal.pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                            strDigKey1 = InputBox("Bitte Koordinaten durch Komma getrennt eingeben!", "Koordinaten-Eingabe")
                        Else
                            strDigKey1 = InputBox("Please type in Coordinates separated by Comma!", "Coordinates Input")
                        End If


                        poskom = strDigKey1.IndexOf(",")
                        If strDigKey1 = "" Then
                            Exit Sub 'cancel key
                        End If
                    Loop


                    xKey = (Val(strDigKey1.Substring(0, poskom)))
                    yKey = (Val(strDigKey1.Substring(poskom + 1)))
                    ' Typed marker coordinates are kept exactly in b, and only the marker display
                    ' uses the converted screen position.
                    b.x = xKey
                    b.y = yKey
                    mPS = ModulePlotFunctions.math2scrn(xKey, yKey)
                Else
                    b = ModulePlotFunctions.scrn2math(e.X, e.Y)
                    mPS.u = e.X
                    mPS.v = e.Y
                End If

                If ModuleGlobal.pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                    strTxt = InputBox("Bitte Bezeichnung für die Ortsmarkierung eingeben!", "Bezeichnung")
                Else
                    strTxt = InputBox("Please type in Name for the Place Marker!", "Definition")
                End If

                ' Cancelling the name leaves the handler before the marker is set and before the
                ' zoom state is reset.
                If strTxt = "" Then
                    Exit Sub 'cancel key
                End If

                ModulePlotFunctions.setMarker(mPS.u, mPS.v, True)

                ' Markers fill slots 1 to pubSizeLocations, and each slot stores the calMM(0)
                ' value, the map coordinates and the name at the same index. Once the count has
                ' reached pubSizeLocations, nothing is stored and a message is shown.
                If ModuleGlobal.pubCountLocations < ModuleGlobal.pubSizeLocations Then
                    ModuleGlobal.pubCountLocations = ModuleGlobal.pubCountLocations + 1
                    ModuleGlobal.pubLocationScales(pubCountLocations) = ModulePlotFunctions.calMM(0)
                    ModuleGlobal.pubLocationCoords(pubCountLocations).x = b.x
                    ModuleGlobal.pubLocationCoords(pubCountLocations).y = b.y
                    ModuleGlobal.pubLocationNames(pubCountLocations) = strTxt
                Else
                    If ModuleGlobal.pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                        MsgBox("Es können keine weiteren Ortsmarkierungen gespeichert werden!", MsgBoxStyle.Information, "Speicher")
                    Else
                        MsgBox("No more Place Markers can be saved!", MsgBoxStyle.Information, "Memory")
                    End If
                End If
                ' The zoom state returns to Off whether the marker was stored or refused.
                ModuleGlobal.pubZoomState = enumZOOM.ZoomOff
                t = ModuleInitStructures.popActiveTask(0)
            ElseIf ModuleGlobal.pubZoomState = enumZOOM.Pan Then
                'Move back from one level set first end last corner
                ModuleGlobal.pubMATbackup.xmin = ModuleGlobal.pubMAT.xmin
                ' The extents are copied to pubMATbackup on both clicks, so the shift below
                ' applies to the extents current at the second click.
                ModuleGlobal.pubMATbackup.ymin = ModuleGlobal.pubMAT.ymin
                ModuleGlobal.pubMATbackup.xmax = ModuleGlobal.pubMAT.xmax
                ModuleGlobal.pubMATbackup.ymax = ModuleGlobal.pubMAT.ymax
                ModuleGlobal.pubMATbackup.zmin = ModuleGlobal.pubMAT.zmin
                ModuleGlobal.pubMATbackup.zmax = ModuleGlobal.pubMAT.zmax

                ' The first click stores its map position in the Static b and sets a marker. b
                ' keeps that value until the second click.
                If ModuleGlobal.pubFirst = True Then
                    b = ModulePlotFunctions.scrn2math(e.X, e.Y)
                    ModulePlotFunctions.setMarker(e.X, e.Y, True)
                    ModuleGlobal.pubFirst = False
                Else
                    a = ModulePlotFunctions.scrn2math(e.X, e.Y)
                    ModulePlotFunctions.setMarker(e.X, e.Y, True)

                    ' The view moves by the map distance between the two clicks, so the point
                    ' under the first click ends up under the second. Example: x from 0 to 100,
                    ' first click at 20 and second at 50 give a shift of 30 and new x from -30 to
                    ' 70, which puts map x 20 fifty units from the left edge, where the second
                    ' click was.
                    ModuleGlobal.pubMAT.xmin = ModuleGlobal.pubMATbackup.xmin - (a.x - b.x)
                    ModuleGlobal.pubMAT.ymin = ModuleGlobal.pubMATbackup.ymin - (a.y - b.y)
                    ModuleGlobal.pubMAT.xmax = ModuleGlobal.pubMATbackup.xmax - (a.x - b.x)
                    ModuleGlobal.pubMAT.ymax = ModuleGlobal.pubMATbackup.ymax - (a.y - b.y)
                    ModuleGlobal.pubMAT.zmin = ModuleGlobal.pubMATbackup.zmin
                    ModuleGlobal.pubMAT.zmax = ModuleGlobal.pubMATbackup.zmax
                    'plot
                    objgr.Clear(Color.White)
                    ModulePlotFunctions.plotall(0)
                    ModuleGlobal.pubZoomState = enumZOOM.ZoomOff
                    t = ModuleInitStructures.popActiveTask(0)
                    LabelToolFunction.Text = ModuleGlobal.pubDigitizer(ModuleGlobal.pubActiveDigitzer) 'Statusabfrage Immer
                End If

            ElseIf ModuleGlobal.pubActiveGeoEdit = enumEDITgeo.PointLOC Then
                'move point to new place
                Dim old As ModuleBaseGeom.mgisPOINTXY, new1 As ModuleBaseGeom.mgisPOINTXY
                'pick point element and get coords
                ID = ModuleDataAnalysis.checkActivePoint(e.X, e.Y)
                elemType = 1
                ' A checkActivePoint result of 0 or below ends the edit mode without any change.
                If ID <= 0 Then
                    ModuleGlobal.pubActiveGeoEdit = enumEDITgeo.EditOff
                    Exit Sub
                End If
                old.x = ModuleGlobal.pubPlotPoint(ID).x
                old.y = ModuleGlobal.pubPlotPoint(ID).y
                'input new
                strDigKey1 = ""
                poskom = -1
                Do While poskom = -1

                    If ModuleGlobal.pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                        ' The prompt shows the current coordinates. The entry uses the same comma
                        ' format and cancel rule as keyboard digitizing.
                        strDigKey1 = InputBox("Die bisherigen Koordinaten sind X= " & old.x.ToString & ", Y= " & old.y.ToString & vbCrLf & "Bitte neue Koordinaten durch Komma getrennt eingeben!", "Koordinaten-Eingabe")
                    Else
                        strDigKey1 = InputBox("The current Coordinates are X= " & old.x.ToString & ", Y= " & old.y.ToString & vbCrLf & "Please type in new Coordinates separated by Comma!", "Coordinates Input")
                    End If

                    poskom = strDigKey1.IndexOf(",")
                    If strDigKey1 = "" Then
                        ' Cancel leaves the handler with the edit mode still set, so the next
                        ' click picks a point again.
                        Exit Sub 'cancel key
                    End If
                Loop

                new1.x = (Val(strDigKey1.Substring(0, poskom)))
                new1.y = (Val(strDigKey1.Substring(poskom + 1)))

                ' The new coordinates are written straight into pubPlotPoint, and this branch does
                ' not redraw.
                ModuleGlobal.pubPlotPoint(ID).x = new1.x
                ModuleGlobal.pubPlotPoint(ID).y = new1.y
                ModuleGlobal.pubActiveGeoEdit = enumEDITgeo.EditOff
            ElseIf ModuleGlobal.pubActiveGeoEdit = enumEDITgeo.LineLODplus Or ModuleGlobal.pubActiveGeoEdit = enumEDITgeo.LineLODminus Or ModuleGlobal.pubActiveGeoEdit = enumEDITgeo.LineDougPeu Then
                'pick line
                mAE = ModuleDataAnalysis.checkLine(e.X, e.Y)
                ID2 = mAE.index
                elemType = 2
                ID3 = ModuleDataAnalysis.checkMultiline(ID2)
                ' Only a segment that belongs to a multiline is accepted, and the whole multiline
                ' ID3 is handed to the chosen routine.
                If ID3 > 0 Then
                    ModulePlotFunctions.highlightMultiline(ID3, True)
                Else
                    'error
                    If ModuleGlobal.pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                        MsgBox("Keine PolyLinie gewählt!", MsgBoxStyle.Information, "MultiLinien-LOD")
                    Else
                        MsgBox("No PolyLine selected!", MsgBoxStyle.Information, "MultiLine-LOD")
                    End If
                    ModuleGlobal.pubActiveGeoEdit = enumEDITgeo.EditOff
                    Exit Sub
                End If


                'polyline old delete 
                If ModuleGlobal.pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                    Res = MsgBox("Soll die alte PolyLinie gelöscht werden?", MsgBoxStyle.YesNo, "MultiLinien-LOD")
                Else
                    Res = MsgBox("Should the old PolyLine be deleted?", MsgBoxStyle.YesNo, "MultiLine-LOD")
                End If

                ' delOldLine tells the edit routine whether to delete the original polyline (Yes) or keep
                ' it (No).
                If Res = MsgBoxResult.No Then
                    ' delOldLine is passed to whichever of the three routines runs below.
                    delOldLine = False
                Else
                    delOldLine = True
                End If

                If ModuleGlobal.pubActiveGeoEdit = enumEDITgeo.LineLODplus Then
                    'chaikinplus      
                    ret = ModuleDataEdit.chaikinPlus(ID3, delOldLine)

                ElseIf ModuleGlobal.pubActiveGeoEdit = enumEDITgeo.LineLODminus Then
                    'chaikinminus
                    ret = ModuleDataEdit.chaikinMinus(ID3, delOldLine)

                ElseIf ModuleGlobal.pubActiveGeoEdit = enumEDITgeo.LineDougPeu Then
                    'douglas-peucker
                    'input new
                    l = -1
                    ' The tolerance must be positive. Val of an empty or non-numeric entry is 0,
                    ' so cancel repeats the prompt instead of leaving. Example: "0.5" is accepted,
                    ' while "-2" or "abc" asks again.
                    Do While l <= 0

                        If ModuleGlobal.pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                            strTxt = InputBox("Diese Funktion benötigt eine Angabe für die maximale metrische Abweichung. Bitte Toleranz eingeben!", "Douglas-Peucker", "")
                        Else
                            strTxt = InputBox("This Function needs an Input for the maximal metric Distance. Please type in Tolerance Value!", "Douglas-Peucker", "")
                        End If

                        l = Val(strTxt)
                    Loop
                    ret = ModuleDataEdit.douglasPeucker(ID3, delOldLine, l)
                End If
                ' The edit state returns to Off after the routine, whatever its result.
                ModuleGlobal.pubActiveGeoEdit = enumEDITgeo.EditOff
            ElseIf pubActiveTopo = enumTOPO.TOPORouting Or pubActiveTopo = enumTOPO.TOPOSpreading Or pubActiveTopo = enumTOPO.TOPOPntBuffer Or pubActiveTopo = enumTOPO.TOPOLinBuffer Then
                If ModuleGlobal.pubActiveTopo = enumTOPO.TOPORouting Then
                    'Routing: Start
                    If ModuleGlobal.pubFirst = True Then
                        'first Point
                        ID = ModuleDataAnalysis.checkPoint(e.X, e.Y)
                        ' pubFirst chooses between routing start and destination, and this branch
                        ' does not change pubFirst itself.
                        If ID = 0 Then
                            MsgBox("No Point found!", MsgBoxStyle.Information, "Routing: Start")
                            Exit Sub
                        End If

                        ' The button text shows the array index ID, while the Tag joins the
                        ' point's name with its own ID field. A point named P whose ID field is 12
                        ' gives "P_ID12".
                        frmtopo.ButtonElem1.Text = "P " & ID.ToString
                        frmtopo.ButtonElem1.Tag = pubPlotPoint(ID).name & "_ID" & pubPlotPoint(ID).ID
                        ModulePlotFunctions.highlightPoint(ID, True)

                        ' After each pick the topology form is brought to the front.
                        frmtopo.BringToFront()
                    Else
                        'second Point
                        ID = ModuleDataAnalysis.checkPoint(e.X, e.Y)
                        If ID = 0 Then
                            MsgBox("No Point found!", MsgBoxStyle.Information, "Routing: Destination")
                            Exit Sub
                        End If

                        frmtopo.ButtonElem2.Text = "P " & ID.ToString
                        frmtopo.ButtonElem2.Tag = pubPlotPoint(ID).name & "_ID" & pubPlotPoint(ID).ID
                        ModulePlotFunctions.highlightPoint(ID, True)

                        frmtopo.BringToFront()
                    End If
                Else
                    If ModuleGlobal.pubActiveTopo = enumTOPO.TOPOSpreading Then
                    'Spreading: Start
                    'first Point
                    ID = ModuleDataAnalysis.checkPoint(e.X, e.Y)
                    If ID = 0 Then
                        MsgBox("No Point found!", MsgBoxStyle.Information, "Spreading: Start")
                        Exit Sub
                    End If

                    frmtopo.ButtonElem1.Text = "P " & ID.ToString
                    ' Spreading has a single start pick, which always fills the first button and
                    ' its Tag in the name_ID form.
                    frmtopo.ButtonElem1.Tag = pubPlotPoint(ID).name & "_ID" & pubPlotPoint(ID).ID
                    ModulePlotFunctions.highlightPoint(ID, True)

                    frmtopo.BringToFront()
                ElseIf ModuleGlobal.pubActiveTopo = enumTOPO.TOPOPntBuffer Then
                    'PointBuffer Pick
                    ID = ModuleDataAnalysis.checkPoint(e.X, e.Y)
                    If ID = 0 Then
                        MsgBox("No Point found!", MsgBoxStyle.Information, "Point Buffer")
                        Exit Sub
                    End If
                    ' Buffer picks fill Puffer1 and the first button while pubFirst is True, and
                    ' Puffer2 and the second button otherwise. Each stores the picked index and
                    ' the name_ID text.
                    If ModuleGlobal.pubFirst = True Then
                        Puffer1.index = ID
                        Puffer1.name = pubPlotPoint(ID).name & "_ID" & pubPlotPoint(ID).ID
                        frmtopo.ButtonElem1.Text = "P " & ID.ToString
                    Else
                        Puffer2.index = ID
                        Puffer2.name = pubPlotPoint(ID).name & "_ID" & pubPlotPoint(ID).ID
                        frmtopo.ButtonElem2.Text = "P " & ID.ToString
                    End If
                    ModulePlotFunctions.highlightPoint(ID, True)

                    frmtopo.BringToFront()
                ElseIf ModuleGlobal.pubActiveTopo = enumTOPO.TOPOLinBuffer Then
                    'line Buffer Pick
                    mAE = ModuleDataAnalysis.checkLine(e.X, e.Y)
                    ID2 = mAE.index

                    If ID2 = 0 Then
                        MsgBox("No Line found!", MsgBoxStyle.Information, "Line Buffer")
                        Exit Sub
                    End If
                    If ModuleGlobal.pubFirst = True Then
                        Puffer1.index = ID2
                        Puffer1.name = pubPlotLine(ID2).name & "_ID" & pubPlotLine(ID2).ID
                        frmtopo.ButtonElem1.Text = "L " & ID2.ToString
                    Else
                        Puffer2.index = ID2
                        Puffer2.name = pubPlotLine(ID2).name & "_ID" & pubPlotLine(ID2).ID
                        frmtopo.ButtonElem2.Text = "L " & ID2.ToString
                    End If
                    ' The highlight passes 0 as its third argument, where the other line
                    ' highlights pass mAE.tAE.
                    ModulePlotFunctions.highlightLine(ID2, True, 0)

                    frmtopo.BringToFront()

                    End If
                End If
            ElseIf ModuleGlobal.pubActiveVK = enumVK.ArcSection Or ModuleGlobal.pubActiveVK = enumVK.ForwardSection Or ModuleGlobal.pubActiveVK = enumVK.BackwardSection Or ModuleGlobal.pubActiveVK = enumVK.TraverseOneSided Or ModuleGlobal.pubActiveVK = enumVK.TraverseTwoSided Then
                'Section SD trafoRD trafoTL trafoTA label text pick
                If ModuleGlobal.pubActiveVK = enumVK.ArcSection Or ModuleGlobal.pubActiveVK = enumVK.ForwardSection Or ModuleGlobal.pubActiveVK = enumVK.BackwardSection Then
                    ' Section tools read pubFirst and pubMean together to choose the slot: first
                    ' True with mean False fills point 1, first False with mean True fills the
                    ' middle point, and both False fills point 2. Both True does nothing for these
                    ' tools.
                    If ModuleGlobal.pubFirst = True And ModuleGlobal.pubMean = False Then
                        'first Point
                        ID = ModuleDataAnalysis.checkPoint(e.X, e.Y)
                        If ID = 0 Then
                            MsgBox("No Point found!", MsgBoxStyle.Information, "Section: first Point")
                            Exit Sub
                        End If

                        ModulePlotFunctions.highlightPoint(ID, True)
                        frmschnitt.ButtonPunkt1.Text = "P " & ID.ToString
                        ' Double coordinates go into TextBox.Text through implicit conversion,
                        ' formatted by the current culture.
                        frmschnitt.TextBoxP1x.Text = pubPlotPoint(ID).x
                        frmschnitt.TextBoxP1y.Text = pubPlotPoint(ID).y
                        frmschnitt.BringToFront()
                    ElseIf ModuleGlobal.pubFirst = False And ModuleGlobal.pubMean = True Then
                        'mid point
                        ID = ModuleDataAnalysis.checkPoint(e.X, e.Y)
                        If ID = 0 Then
                            MsgBox("No Point found!", MsgBoxStyle.Information, "Section: mid Point")
                            Exit Sub
                        End If

                        ModulePlotFunctions.highlightPoint(ID, True)
                        frmschnitt.ButtonPunktM.Text = "P " & ID.ToString
                        frmschnitt.TextBoxPMx.Text = pubPlotPoint(ID).x
                        frmschnitt.TextBoxPMy.Text = pubPlotPoint(ID).y
                        frmschnitt.BringToFront()
                    ElseIf ModuleGlobal.pubFirst = False And ModuleGlobal.pubMean = False Then
                        'second Point
                        ID = ModuleDataAnalysis.checkPoint(e.X, e.Y)
                        If ID = 0 Then
                            MsgBox("No Point found!", MsgBoxStyle.Information, "Section: second Point")
                            Exit Sub
                        End If

                        ModulePlotFunctions.highlightPoint(ID, True)
                        frmschnitt.ButtonPunkt2.Text = "P " & ID.ToString
                        frmschnitt.TextBoxP2x.Text = pubPlotPoint(ID).x
                        frmschnitt.TextBoxP2y.Text = pubPlotPoint(ID).y
                        frmschnitt.BringToFront()
                    Else
                        'error
                    End If
                ElseIf ModuleGlobal.pubActiveVK = enumVK.TraverseOneSided Or ModuleGlobal.pubActiveVK = enumVK.TraverseTwoSided Then
                    ' Traverse tools use the same flag pairs for points 0, 1 and N, and
                    ' additionally map both flags True to the middle point fields.
                    If ModuleGlobal.pubFirst = True And ModuleGlobal.pubMean = False Then
                        'first Point
                        ID = ModuleDataAnalysis.checkPoint(e.X, e.Y)
                        If ID = 0 Then
                            MsgBox("No Point found!", MsgBoxStyle.Information, "Section: first Point")
                            Exit Sub
                        End If

                        ModulePlotFunctions.highlightPoint(ID, True)
                        frmpolygon.ButtonPunkt0.Text = "P " & ID.ToString
                        frmpolygon.TextBoxP0x.Text = pubPlotPoint(ID).x
                        frmpolygon.TextBoxP0y.Text = pubPlotPoint(ID).y
                        frmpolygon.BringToFront()
                    ElseIf ModuleGlobal.pubFirst = False And ModuleGlobal.pubMean = True Then
                        'mid point
                        ID = ModuleDataAnalysis.checkPoint(e.X, e.Y)
                        If ID = 0 Then
                            MsgBox("No Point found!", MsgBoxStyle.Information, "Section: mid Point")
                            Exit Sub
                        End If

                        ModulePlotFunctions.highlightPoint(ID, True)
                        frmpolygon.ButtonPunkt1.Text = "P " & ID.ToString
                        frmpolygon.TextBoxP1x.Text = pubPlotPoint(ID).x
                        frmpolygon.TextBoxP1y.Text = pubPlotPoint(ID).y
                        frmpolygon.BringToFront()
                    ElseIf ModuleGlobal.pubFirst = False And ModuleGlobal.pubMean = False Then
                        'second Point
                        ID = ModuleDataAnalysis.checkPoint(e.X, e.Y)
                        If ID = 0 Then
                            MsgBox("No Point found!", MsgBoxStyle.Information, "Section: second Point")
                            Exit Sub
                        End If

                        ModulePlotFunctions.highlightPoint(ID, True)
                        frmpolygon.ButtonPunktN.Text = "P " & ID.ToString
                        frmpolygon.TextBoxPNx.Text = pubPlotPoint(ID).x
                        frmpolygon.TextBoxPNy.Text = pubPlotPoint(ID).y
                        frmpolygon.BringToFront()
                    ElseIf ModuleGlobal.pubFirst = True And ModuleGlobal.pubMean = True Then
                        ID = ModuleDataAnalysis.checkPoint(e.X, e.Y)
                        If ID = 0 Then
                            MsgBox("No Point found!", MsgBoxStyle.Information, "Section: second Point")
                            Exit Sub
                        End If

                        ModulePlotFunctions.highlightPoint(ID, True)
                        frmpolygon.ButtonPunktM.Text = "P " & ID.ToString
                        frmpolygon.TextBoxPMx.Text = pubPlotPoint(ID).x
                        frmpolygon.TextBoxPMy.Text = pubPlotPoint(ID).y
                        frmpolygon.BringToFront()
                    Else
                        'error
                    End If
                Else
                    'error
                End If
            ElseIf ModuleGlobal.pubActiveVK = enumVK.StationingMeasure Or ModuleGlobal.pubActiveVK = enumVK.StationingStakeOut Then
                'Free-Stationing: Pick Point
                If ModuleGlobal.pubFirst = True And ModuleGlobal.pubMean = False Then
                    'first Point
                    ID = ModuleDataAnalysis.checkPoint(e.X, e.Y)
                    If ID = 0 Then
                        MsgBox("No Point found!", MsgBoxStyle.Information, "Free Stationing: Pick Ident Point")
                        Exit Sub
                    End If

                    ModulePlotFunctions.highlightPoint(ID, True)
                    ' The first state fills the identical point's coordinates, the middle state
                    ' fills the measured point's number and coordinates, and the other flag
                    ' combinations do nothing.
                    frmstation.TextBoxIdPntXsys2.Text = pubPlotPoint(ID).x
                    frmstation.TextBoxIdPntYsys2.Text = pubPlotPoint(ID).y
                    frmstation.BringToFront()
                ElseIf ModuleGlobal.pubFirst = False And ModuleGlobal.pubMean = True Then
                    'mid point
                    ID = ModuleDataAnalysis.checkPoint(e.X, e.Y)
                    If ID = 0 Then
                        MsgBox("No Point found!", MsgBoxStyle.Information, "Free Stationing: Pick New Point")
                        Exit Sub
                    End If

                    ModulePlotFunctions.highlightPoint(ID, True)
                    ' The measured point number box receives the point's array index.
                    frmstation.TextBoxMeasPntNum.Text = ID.ToString
                    frmstation.TextBoxMeasPntXorDist.Text = pubPlotPoint(ID).x
                    frmstation.TextBoxMeasPntYorDir.Text = pubPlotPoint(ID).y
                    frmstation.BringToFront()
                Else
                    'error
                End If
            ElseIf ModuleGlobal.pubActiveVK = enumVK.RouteMarkeOutDev Then
                'free-stationing1d route developer route trafo pick text
                If ModuleGlobal.pubFirst = True And ModuleGlobal.pubMean = False Then
                    'first Point
                    ID = ModuleDataAnalysis.checkPoint(e.X, e.Y)
                    If ID = 0 Then
                        MsgBox("No Point found!", MsgBoxStyle.Information, "Route Developer Trafo: Pick Ident Point")
                        Exit Sub
                    End If

                    ModulePlotFunctions.highlightPoint(ID, True)
                    ' The route tool puts only the picked point index on its two buttons, with no
                    ' coordinates.
                    frmvkroute.ButtonPunkt1.Text = ID.ToString
                    frmvkroute.BringToFront()
                ElseIf ModuleGlobal.pubFirst = False And ModuleGlobal.pubMean = True Then
                    'mid point
                    ID = ModuleDataAnalysis.checkPoint(e.X, e.Y)
                    If ID = 0 Then
                        MsgBox("No Point found!", MsgBoxStyle.Information, "Route Developer Trafog: Pick Ident Point")
                        Exit Sub
                    End If

                    ModulePlotFunctions.highlightPoint(ID, True)
                    frmvkroute.ButtonPunkt2.Text = ID.ToString
                    frmvkroute.BringToFront()
                Else
                    'error
                End If
            ElseIf ModuleGlobal.pubActiveVK = enumVK.NetworkAdjustment Then
                '2d net adjustment pick point
                ID = ModuleDataAnalysis.checkPoint(e.X, e.Y)
                If ID = 0 Then
                    MsgBox("No Point found!", MsgBoxStyle.Information, "Net-Adjustment: Pick Point")
                    Exit Sub
                End If

                ModulePlotFunctions.highlightPoint(ID, True)
                frmnetzaus.TextBoxKoordNummer.Text = ID.ToString
                frmnetzaus.TextBoxX.Text = pubPlotPoint(ID).x
                frmnetzaus.TextBoxY.Text = pubPlotPoint(ID).y
                frmnetzaus.BringToFront()
                ' After a successful pick, network adjustment switches the surveying tool off, so
                ' each click picks one point.
                pubActiveVK = enumVK.VKoff
            ElseIf ModuleGlobal.pubActiveVK = enumVK.HeightProfile Then
                'profile pick line
                mAE = ModuleDataAnalysis.checkLine(e.X, e.Y)
                ID2 = mAE.index
                elemType = 2
                ID3 = ModuleDataAnalysis.checkMultiline(ID2)
                ' HeightProfile needs a segment that belongs to a multiline. Otherwise the button
                ' gets "-1" as its value, and in both cases the tool is switched off afterwards.
                If ID3 > 0 Then
                    ModulePlotFunctions.highlightMultiline(ID3, True)
                    frmprofile.ButtonPickLine.Text = ID3.ToString
                Else
                    'error
                    MsgBox("Please pick a PolyLine!", MsgBoxStyle.Information, "Pick Result: Single Line")
                    frmprofile.ButtonPickLine.Text = "-1"
                End If
                frmprofile.BringToFront()

                pubActiveVK = enumVK.VKoff
            Else
                ' Reached only when no digitizer, data, zoom, edit, topology or surveying state
                ' matched.
                If ModuleGlobal.pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                    MsgBox("Bitte Werkzeug wählen!", MsgBoxStyle.Information, "Digitzer")
                Else
                    MsgBox("Please select Tool!", MsgBoxStyle.Information, "Digitzer")
                End If
            End If
        End If

    End Sub


End Class

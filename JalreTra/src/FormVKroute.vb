' Builds a route from straights and circular arcs, chains them into point coordinates in a local
' system, draws a preview and saves the route on the map using a two-point Helmert transformation.
' Elements are registered one at a time into DataGridViewElements. ButtonBerechnen reads them back
' oldest first, fills the form-level RoutePnts arrays and the drawing bounds locMAT and locSCR,
' writes lengths into the grid and draws the preview. Plotting and the mouse readout depend on
' those bounds. ButtonPunkt1, ButtonPunkt2 and ButtonCalcTrafo link chosen route points to map
' picks through shared pub flags.
Imports System.Windows.Forms.DataGridView

Public Class FormVKroute


    ''' <summary>
    ''' Unit suffix for labels and the coordinate readout. Load sets it once from the main CRS unit,
    ''' and it stays empty for any unit other than meter, degree or feet.
    ''' </summary>
    Dim unitStr As String
    ''' <summary>
    ''' Number of registered elements. It equals the number of filled grid rows below row 0 and is
    ''' also the highest element index in the RoutePnts and Ele arrays, so it must only change
    ''' together with the grid: Register adds one and Delete resets it to 0.
    ''' </summary>
    Dim countElements As Integer
    ''' <summary>
    ''' Upper bound for all per-element arrays. VB bounds are inclusive, so (maxElements, 2) gives
    ''' indices 0 to 20 by 0 to 2. In RoutePntsCoord, (0, 1) is the route start, (i, 1) is the end
    ''' point of element i and (i, 2) is the centre of an arc element.
    ''' </summary>
    Dim maxElements As Integer = 20

    '* Arrays der Trassenpunkte / Trassen-Elemente */
    Dim RoutePntsCoord(maxElements, 2) As ModuleBaseGeom.mgisPOINTXY   'Koordinaten der Trassen-Punkte */
    ''' <summary>
    ''' Per element, (i, 1) holds the type code 0 to 4 in ComboBoxEleTyp order, and (i, 2) holds 1
    ''' for a straight or 2 for an arc. The bounding-box loop tests for the value 2 to decide
    ''' whether to sample arc points.
    ''' </summary>
    Dim RoutePntsCode(maxElements, 2) As Integer   'Code für Trassen-Symbol */
    ''' <summary>
    ''' Per element, (i, 1) holds the length of a straight or the radius of an arc, and (i, 2) holds
    ''' the central angle of an arc in gon, always stored positive. plotRouteCircle and the bounding
    ''' box read both values.
    ''' </summary>
    Dim RoutePntsEle(maxElements, 2) As Double     'Parameter für Trassen-Element */

    'Grafik
    Dim locgr As Graphics
    ''' <summary>
    ''' Local bounds of the route, filled by ButtonBerechnen and read by math2preview and
    ''' preview2math. Until then all fields are zero, so both conversions return a zero point.
    ''' </summary>
    Dim locMAT As ModuleBaseGeom.mgisCSMATH
    ''' <summary>
    ''' Pixel window of the preview with a border of rand pixels on each side. It is set together
    ''' with locMAT.
    ''' </summary>
    Dim locSCR As ModuleBaseGeom.mgisCSSCRN

    ''' <summary>
    ''' Copies this form's Tag into pubActiveVK whenever the mouse enters the form. ButtonPunkt1 and
    ''' ButtonPunkt2 overwrite the same global with the picking mode.
    ''' </summary>
    Private Sub FormVKroute_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseEnter
        pubActiveVK = Me.Tag

    End Sub

    ''' <summary>
    ''' Sets the unit text, the localized hints and the five element types, and hides the third and
    ''' fourth parameter fields. It also creates the Graphics that every preview drawing goes
    ''' through.
    ''' </summary>
    Private Sub FormVKroute_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Aktuelles Basissystem bestimmen
        unitStr = ""
        ' Degree-based systems also get "m", so lengths are labelled in meters unless the main
        ' unit is feet.
        If (pubCRSMainUnit = enumCRSunit.CRSmeter) Or (pubCRSMainUnit = enumCRSunit.CRSdeg) Then
            unitStr = "m"
        ElseIf (pubCRSMainUnit = enumCRSunit.CRSfeet) Then
            unitStr = "ft"
        End If

        If (pubLanguage = eLanguage.LANGUAGE_GERMAN) Then
            LabelHinweisElemente.Text = "Bitte zuerst Typ wählen, dann Parameter eigeben, Button Übernehmen drücken, Button Reset drücken, Button Berechnen drücken."
        Else
            LabelHinweisElemente.Text = "Please choose Type first, then enter Parameters, press Button Register, press Button Reset, press Button Calculate."
        End If

        'Listenfelder Typ aufüllen und setzen
        ComboBoxEleTyp.Items.Clear()
        ' The item order defines the type code: index 0 is a straight, 1 and 2 are arcs by length
        ' (right, left), and 3 and 4 are arcs by central angle (right, left). ButtonBerechnen
        ' reads this index back from the grid, so reordering the items changes how stored rows are
        ' computed.
        If (pubLanguage = eLanguage.LANGUAGE_GERMAN) Then
            ComboBoxEleTyp.Items.Add("Gerade")
            ComboBoxEleTyp.Items.Add("Kreis-Bogen rechts")
            ComboBoxEleTyp.Items.Add("Kreis-Bogen links")
            ComboBoxEleTyp.Items.Add("Kreis-Winkel rechts")
            ComboBoxEleTyp.Items.Add("Kreis-Winkel links")
            ComboBoxEleTyp.Text = "Bitte wählen!"
        Else
            ComboBoxEleTyp.Items.Add("Straight")
            ComboBoxEleTyp.Items.Add("Circle by Arc right")
            ComboBoxEleTyp.Items.Add("Circle by Arc left")
            ComboBoxEleTyp.Items.Add("Circle by Angle right")
            ComboBoxEleTyp.Items.Add("Circle by Angle left")
            ComboBoxEleTyp.Text = "Please choose!"
        End If

        ' With no selection, ButtonUebernehmen refuses to register until a type is picked.
        ComboBoxEleTyp.SelectedIndex = -1


        ' These stay hidden because ButtonBerechnen overwrites their grid columns with the element
        ' length and the running station.
        LabelParam3.Visible = False
        LabelParam4.Visible = False
        TextBoxParam3.Visible = False
        TextBoxParam4.Visible = False


        If (pubLanguage = eLanguage.LANGUAGE_GERMAN) Then
            LabelHinweisTrafo.Text = "Bitte zwei unterschiedliche Punkte wählen, die entsprechenden Punkte im Hauptfenster anpicken, Button Transformation drücken."

        Else
            LabelHinweisTrafo.Text = "Please choose two different Points, pick the matching Points in the Main Window, then press Button Transformation."

        End If

        ' locgr draws directly onto the picture box surface, and such drawing is lost when the
        ' control repaints; ButtonRedraw draws the route again. The Graphics must exist before any
        ' plot function runs, and FormClosing disposes it.
        locgr = PictureBoxPreview.CreateGraphics()

    End Sub

    ''' <summary>
    ''' Disposes the preview Graphics and stores a fresh FormVKroute in frmvkroute. After that,
    ''' frmvkroute no longer refers to this instance, and none of its grid rows, counters or arrays
    ''' carry over.
    ''' </summary>
    Private Sub FormVKroute_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        'Instanz der FormVKroute entfernen
        locgr.Dispose()
        frmvkroute = New FormVKroute

    End Sub

    ''' <summary>
    ''' Adapts the labels and enabled boxes to the chosen type. A straight takes only Param1
    ''' (length); every arc takes Param1 (radius) and Param2 (arc length, or central angle in gon).
    ''' </summary>
    Private Sub ComboBoxTyp_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxEleTyp.SelectedIndexChanged

        Dim locCmb As Integer

        locCmb = ComboBoxEleTyp.SelectedIndex
        ' An index of -1 comes from Load or Reset; there is no type to adapt to then.
        If (locCmb = -1) Then
            Exit Sub
        ElseIf (locCmb = 0) Then
            If (pubLanguage = eLanguage.LANGUAGE_GERMAN) Then
                'Gerade
                LabelParam1.Text = "Strecke [" & unitStr & "]"
                LabelParam2.Text = "---"
                LabelParam3.Text = "---"
                LabelParam4.Text = "---"
            Else
                'Straight
                LabelParam1.Text = "Distance [" & unitStr & "]"
                LabelParam2.Text = "---"
                LabelParam3.Text = "---"
                LabelParam4.Text = "---"
            End If

            ' For a straight only Param1 is checked on registering. Whatever Param2 still holds is
            ' stored in the grid, but ButtonBerechnen ignores it for type 0.
            TextBoxParam1.Enabled = True
            TextBoxParam2.Enabled = False
            TextBoxParam3.Enabled = False
            TextBoxParam4.Enabled = False

        ElseIf (locCmb = 1) Then
            If (pubLanguage = eLanguage.LANGUAGE_GERMAN) Then
                'Kreisbogen mit Bogenlänge rechts
                LabelParam1.Text = "Radius [" & unitStr & "]"
                LabelParam2.Text = "Bogenlänge [" & unitStr & "]"
                LabelParam3.Text = "---"
                LabelParam4.Text = "---"
            Else
                'Circle by Arc right
                LabelParam1.Text = "Radius [" & unitStr & "]"
                LabelParam2.Text = "Length of Arc [" & unitStr & "]"
                LabelParam3.Text = "---"
                LabelParam4.Text = "---"
            End If

            TextBoxParam1.Enabled = True
            TextBoxParam2.Enabled = True
            TextBoxParam3.Enabled = False
            TextBoxParam4.Enabled = False
        ElseIf (locCmb = 2) Then
            If (pubLanguage = eLanguage.LANGUAGE_GERMAN) Then
                'Kreisbogen mit Bogenlänge links
                LabelParam1.Text = "Radius [" & unitStr & "]"
                LabelParam2.Text = "Bogenlänge [" & unitStr & "]"
                LabelParam3.Text = "---"
                LabelParam4.Text = "---"
            Else
                'Circle by Arc left
                LabelParam1.Text = "Radius [" & unitStr & "]"
                LabelParam2.Text = "Length of Arc [" & unitStr & "]"
                LabelParam3.Text = "---"
                LabelParam4.Text = "---"
            End If

            TextBoxParam1.Enabled = True
            TextBoxParam2.Enabled = True
            TextBoxParam3.Enabled = False
            TextBoxParam4.Enabled = False
        ElseIf (locCmb = 3) Then
            If (pubLanguage = eLanguage.LANGUAGE_GERMAN) Then
                'Kreisbogen mit Winkel rechts
                LabelParam1.Text = "Radius [" & unitStr & "]"
                ' This value enters the calculation unchanged as gon, on a scale of 400 per full
                ' circle.
                LabelParam2.Text = "Zentriwinkel [gon]"
                LabelParam3.Text = "---"
                LabelParam4.Text = "---"
            Else
                'Circle by Angle right
                LabelParam1.Text = "Radius [" & unitStr & "]"
                LabelParam2.Text = "Centric Angle [gon]"
                LabelParam3.Text = "---"
                LabelParam4.Text = "---"
            End If

            TextBoxParam1.Enabled = True
            TextBoxParam2.Enabled = True
            TextBoxParam3.Enabled = False
            TextBoxParam4.Enabled = False
        ElseIf (locCmb = 4) Then
            If (pubLanguage = eLanguage.LANGUAGE_GERMAN) Then
                'Kreisbogen mit Winkel links
                LabelParam1.Text = "Radius [" & unitStr & "]"
                LabelParam2.Text = "Zentriwinkel [gon]"
                LabelParam3.Text = "---"
                LabelParam4.Text = "---"
            Else
                'Circle by Angle left
                LabelParam1.Text = "Radius [" & unitStr & "]"
                LabelParam2.Text = "Centric Angle [gon]"
                LabelParam3.Text = "---"
                LabelParam4.Text = "---"
            End If
            TextBoxParam1.Enabled = True
            TextBoxParam2.Enabled = True
            TextBoxParam3.Enabled = False
            TextBoxParam4.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Validates the inputs for the selected type and stores them as a new grid row. Registration
    ''' stops once countElements reaches maxElements - 1 (19), which keeps index countElements + 1
    ''' in ButtonCalcTrafo within the 0 to 20 array bound. Each new element lands in row 1 and the
    ''' older ones move down, so the grid lists the newest first.
    ''' </summary>
    Private Sub ButtonUebernehmen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonUebernehmen.Click

        'prüfen ob Maximalanzahl erreicht ist
        If (countElements = maxElements - 1) Then
            If (pubLanguage = eLanguage.LANGUAGE_GERMAN) Then
                MsgBox("Es können maximal " & maxElements.ToString & " Elemente festgelegt werden!", MsgBoxStyle.Information, "Eingabe")
            Else
                MsgBox("A Maximum of " & maxElements.ToString & " Elements can be determined!", MsgBoxStyle.Information, "Input")
            End If
            Exit Sub
        End If

        'Überprüfen, ob Element-Typ gewählt wurde
        If (ComboBoxEleTyp.SelectedIndex = -1) Then
            If (pubLanguage = eLanguage.LANGUAGE_GERMAN) Then
                MsgBox("Bitte zuerst Element-Typ wählen!", MsgBoxStyle.Information, "Eingabe")
            Else
                MsgBox("Please choose Element Type first!", MsgBoxStyle.Information, "Input")
            End If
            Exit Sub
        End If

        'Überprüfen, ob bei einer Geraden der erste Parameter numerisch ist
        If (ComboBoxEleTyp.SelectedIndex = 0) And (IsNumeric(TextBoxParam1.Text) = False) Then
            If (pubLanguage = eLanguage.LANGUAGE_GERMAN) Then
                MsgBox("Parameter müssen numerisch sein!", MsgBoxStyle.Information, "Eingabe")
            Else
                MsgBox("Parameters must be numeric!", MsgBoxStyle.Information, "Input")
            End If
            Exit Sub
        End If

        'Überprüfen, ob bei Kreiselementen beide Parameter numerisch sind
        If (ComboBoxEleTyp.SelectedIndex > 0) And ((IsNumeric(TextBoxParam1.Text) = False) Or (IsNumeric(TextBoxParam2.Text) = False)) Then
            If (pubLanguage = eLanguage.LANGUAGE_GERMAN) Then
                MsgBox("Parameter müssen numerisch sein!", MsgBoxStyle.Information, "Eingabe")
            Else
                MsgBox("Parameters must be numeric!", MsgBoxStyle.Information, "Input")
            End If
            Exit Sub
        End If

        'Elementzaehler hochzaehlen
        countElements = countElements + 1

        'DataView aufbereiten
        ' Row 0 must be a real row: values written into the grid's new-row line are not kept.
        If DataGridViewElements.Rows(0).IsNewRow Then DataGridViewElements.Rows.Insert(0, 1)
        'verwendete Werte uebernehmen
        DataGridViewElements.Item(0, 0).Value = ComboBoxEleTyp.SelectedIndex.ToString & "#" & ComboBoxEleTyp.SelectedItem
        ' Column 0 holds "index#text", for example "3#Circle by Angle right". ButtonBerechnen
        ' parses the leading digit back as the type code.
        DataGridViewElements.Item(1, 0).Value = TextBoxParam1.Text
        DataGridViewElements.Item(2, 0).Value = TextBoxParam2.Text
        DataGridViewElements.Item(3, 0).Value = TextBoxParam3.Text
        DataGridViewElements.Item(4, 0).Value = TextBoxParam4.Text

        ' Pushes the filled row to index 1 and leaves an empty real row at 0 for the next element.
        ' Trace for elements A, B and C: after A the rows are blank, A; after B they are blank, B,
        ' A; after C they are blank, C, B, A. Row k therefore holds element countElements - k + 1.
        DataGridViewElements.Rows.Insert(0, 1)

        If (pubLanguage = eLanguage.LANGUAGE_GERMAN) Then
            LabelEleCounter.Text = countElements & " Elemente"

        Else
            LabelEleCounter.Text = countElements & " Elements"
        End If

    End Sub

    ''' <summary>
    ''' Clears only the type and parameter inputs. Registered rows and countElements stay unchanged.
    ''' </summary>
    Private Sub ButtonReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonReset.Click
        ComboBoxEleTyp.SelectedIndex = -1
        If (pubLanguage = eLanguage.LANGUAGE_GERMAN) Then
            ComboBoxEleTyp.Text = "Bitte wählen!"
        Else
            ComboBoxEleTyp.Text = "Please choose!"
        End If
        LabelParam1.Text = "Param 1"
        LabelParam2.Text = "Param 2"
        LabelParam3.Text = "Param 3"
        LabelParam4.Text = "Param 4"
        TextBoxParam1.Text = ""
        TextBoxParam2.Text = ""
        TextBoxParam3.Text = ""
        TextBoxParam4.Text = ""
        ' All four boxes are enabled again; picking a type disables the ones it does not use.
        TextBoxParam1.Enabled = True
        TextBoxParam2.Enabled = True
        TextBoxParam3.Enabled = True
        TextBoxParam4.Enabled = True
    End Sub

    ''' <summary>
    ''' After confirmation, removes all registered elements. The RoutePnts arrays and the preview
    ''' keep their old content until the next calculation.
    ''' </summary>
    Private Sub ButtonLoeschen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonLoeschen.Click
        Dim locresult As Integer = 7 'Vorbelegung Nein

        If (pubLanguage = eLanguage.LANGUAGE_GERMAN) Then
            locresult = MsgBox("Wollen Sie alle Eingaben im DataView löschen?", MsgBoxStyle.YesNoCancel, "Löschen!")
        Else
            locresult = MsgBox("Do you want to delete all Entries in DataView?", MsgBoxStyle.YesNoCancel, "Delete!")
        End If

        ' MsgBox returns 6 for Yes. No (7) and Cancel leave the grid and the counter untouched.
        If (locresult = 6) Then
            'DataGridViewElements initialisieren
            DataGridViewElements.Rows.Clear()


            ' With all rows gone, row 0 is the grid's new-row line again, so the next registration
            ' inserts a real row first.
            countElements = 0

        End If
        ' The label is refreshed after every answer, so it always shows the current countElements.
        If (pubLanguage = eLanguage.LANGUAGE_GERMAN) Then
            LabelEleCounter.Text = countElements & " Elemente"
        Else
            LabelEleCounter.Text = countElements & " Elements"
        End If

    End Sub

    ''' <summary>
    ''' Builds the route from the registered rows. The first loop reads the grid oldest first into
    ''' 1-based arrays. The second loop chains the elements, each starting at its predecessor's end
    ''' point, with the first starting at the origin. Lengths then go back into the grid, the
    ''' drawing bounds are derived, and the preview and point lists are refreshed. With no elements
    ''' both loops are skipped and the point lists contain only 0.
    ''' </summary>
    Private Sub ButtonBerechnen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonBerechnen.Click
        '* Berechnungs-Parameter  */
        Dim xmin As ModuleBaseGeom.mgisPOINTXY
        Dim xmax As ModuleBaseGeom.mgisPOINTXY
        Dim pnt0 As ModuleBaseGeom.mgisPOINTXY
        ' Index 0 of these arrays is never filled from the grid. EleS(0) stays 0 and serves as the
        ' running total before element 1.
        Dim routeCodeType(maxElements) As Integer
        Dim EleCd(maxElements) As Double
        Dim EleLn(maxElements) As Double
        Dim EleZ(maxElements) As Double
        Dim EleS(maxElements) As Double
        Dim EleAL(maxElements) As Double

        'Elementweise Daten Rücknehmen und umrechnen und Arrays übergeben
        For k = countElements To 1 Step -1
            'Element-Code aus erstem Zeichen des Typ-Textes
            routeCodeType(countElements - k + 1) = Val(DataGridViewElements.Item(0, k).Value.ToString.Substring(0, 1))
            'Parameter1 anpassen
            EleLn(countElements - k + 1) = CDbl(DataGridViewElements.Item(1, k).Value.ToString)
            'Parameter2 nur bei Kreiselementen
            If (routeCodeType(countElements - k + 1)) > 0 Then
                ' The type code comes from the first character of the "index#text" cell, which
                ' holds only while type indices stay single digits. CDbl reads the local format
                ' that IsNumeric accepted at input, thousands separators included.
                EleCd(countElements - k + 1) = CDbl(DataGridViewElements.Item(2, k).Value.ToString)
            Else
                ' A straight has no second parameter. Straights read only EleLn, so the 0 here
                ' keeps EleCd neutral.
                EleCd(countElements - k + 1) = 0
            End If
            'Element-Werte belegen
            EleZ(countElements - k + 1) = 0
            EleS(countElements - k + 1) = 0
        Next

        ' Each element is placed relative to element i - 1. A straight or arc after a straight
        ' takes its reference direction from the last two end points (i - 2 and i - 1, so the
        ' start point for i = 2). After an arc, the reference runs from that arc's centre to its
        ' end point. Types 1 and 3 are both right arcs and types 2 and 4 both left arcs, so every
        ' branch tests them in pairs.
        For i = 1 To countElements

            ' For a straight, EleLn is the length. The first straight runs from (0, 0) to (0,
            ' length); for example, length 100 ends at (0, 100). The local route therefore starts
            ' along the positive y axis, which is also why first arcs put their centre on the x
            ' axis.
            If (routeCodeType(i) = 0) Then
                'Element Gerade
                If (i = 1) Then
                    'Code Gerade Startpunkt =0, Endpunkt =1
                    RoutePntsCode(i, 1) = 0
                    ' Code 1 in column 2 marks an element without a centre, so the bounding box
                    ' does not sample an arc for it.
                    RoutePntsCode(i, 2) = 1
                    'Koordinaten Start im Ursprung, Endpunkt in Achsrichtung mit Distanz=Länge
                    pnt0.x = 0
                    pnt0.y = 0
                    RoutePntsCoord(0, 1) = pnt0
                    pnt0.x = 0
                    pnt0.y = EleLn(i)
                    ' Only a first element writes RoutePntsCoord(0, 1), so the start is the origin
                    ' on every calculation.
                    RoutePntsCoord(i, 1) = pnt0
                    'real Strecke übernehmen
                    RoutePntsEle(i, 1) = EleLn(i)

                Else
                    'Startpunkt aus Endpunkt des Vorgängers (Gerade, rechter oder linker Kreisbogen)
                    If (RoutePntsCode(i - 1, 1) = 0) Then
                        'VorElement-Code =0 (Gerade)
                        'aktuelles Element
                        RoutePntsCode(i, 1) = 0

                        'Endpunkt-Code
                        RoutePntsCode(i, 2) = 1

                        'Koordinaten aus Vorelement-Ende, Richtungswinkel 200 gon
                        pnt0 = VKpolaran(RoutePntsCoord(i - 2, 1).x, RoutePntsCoord(i - 2, 1).y, RoutePntsCoord(i - 1, 1).x, RoutePntsCoord(i - 1, 1).y, EleLn(i), 200)
                        ' Each predecessor case differs only in the reference pair and in the
                        ' angle offset. A change of convention must therefore be applied to the
                        ' matching branch of every element type.
                        RoutePntsCoord(i, 1) = pnt0
                        'real Strecke übernehmen
                        RoutePntsEle(i, 1) = EleLn(i)
                    ElseIf ((RoutePntsCode(i - 1, 1) = 1) Or (RoutePntsCode(i - 1, 1) = 3)) Then
                        'VorElement-Code=1 oder 3 (Kreisbogen rechts)
                        'aktuelles Element
                        RoutePntsCode(i, 1) = 0

                        'Endpunkt-Code
                        RoutePntsCode(i, 2) = 1

                        'Koordinaten aus Vorelement-Ende, Richtungswinkel 300 gon
                        pnt0 = VKpolaran(RoutePntsCoord(i - 1, 2).x, RoutePntsCoord(i - 1, 2).y, RoutePntsCoord(i - 1, 1).x, RoutePntsCoord(i - 1, 1).y, EleLn(i), 300)
                        RoutePntsCoord(i, 1) = pnt0
                        'real Strecke übernehmen
                        RoutePntsEle(i, 1) = EleLn(i)
                    ElseIf ((RoutePntsCode(i - 1, 1) = 2) Or (RoutePntsCode(i - 1, 1) = 4)) Then
                        'VorElement-Code=2 oder 4 (Kreisbogen links)
                        'aktuelles Element
                        RoutePntsCode(i, 1) = 0

                        'Endpunkt-Code
                        RoutePntsCode(i, 2) = 1

                        'Koordinaten aus Vorelement-Ende, Richtungswinkel 100 gon
                        pnt0 = VKpolaran(RoutePntsCoord(i - 1, 2).x, RoutePntsCoord(i - 1, 2).y, RoutePntsCoord(i - 1, 1).x, RoutePntsCoord(i - 1, 1).y, EleLn(i), 100)
                        RoutePntsCoord(i, 1) = pnt0
                        'real Strecke übernehmen
                        RoutePntsEle(i, 1) = EleLn(i)
                    End If
                End If
                'Ergebnis-Länge
                EleZ(i) = EleLn(i)
                ' Running station: the previous total plus this length. For example, 100 followed
                ' by 57.5 gives 157.5.
                EleS(i) = EleS(i - 1) + EleLn(i)


            ElseIf (routeCodeType(i) = 1) Then
                'Element Kreisbogen mit Bogenlänge rechts
                If (i = 1) Then
                    'Code Kreisbogen =1
                    RoutePntsCode(i, 1) = 1
                    'Code Mittelpunkt =2
                    RoutePntsCode(i, 2) = 2
                    'Koordinaten Start im Ursprung
                    pnt0.x = 0
                    pnt0.y = 0
                    RoutePntsCoord(0, 1) = pnt0
                    'Zentriwinkel aus Bogenlänge, Endpunkt um Mittelpunkt drehen
                    EleAL(i) = ((EleCd(i)) / (2 * EleLn(i) * Math.PI) * 400)
                    ' For a first right arc the centre lies one radius to the right at (R, 0). The
                    ' end point comes from VKpolaran with the origin, the centre, the radius and
                    ' the central angle. The angle is EleCd / (2 pi R) of 400 gon. For example, R
                    ' = 100 and arc 50 give 50 / 628.319 * 400 = 31.831 gon.
                    pnt0 = VKpolaran(0, 0, EleLn(i), 0, EleLn(i), EleAL(i))
                    RoutePntsCoord(i, 1) = pnt0
                    'Mittelpunkt rechts, Distanz=Radius
                    pnt0.x = EleLn(i)
                    pnt0.y = 0
                    RoutePntsCoord(i, 2) = pnt0
                    'reale Strecke übernehmen
                    RoutePntsEle(i, 1) = EleLn(i)
                    ' The angle rather than the arc length is stored, because plotRouteCircle and
                    ' the bounding box step along the arc by angle.
                    RoutePntsEle(i, 2) = EleAL(i)
                Else
                    If (RoutePntsCode(i - 1, 1) = 0) Then
                        'VorElement-Code=0 (Gerade)
                        'aktuelles Element
                        RoutePntsCode(i, 1) = 1
                        'Mittelpunkt: Richtungswinkel 300 gon
                        RoutePntsCode(i, 2) = 2
                        ' For an arc after a straight, the centre is placed at radius distance
                        ' from the straight's end, off the straight's reference direction. The end
                        ' point is then turned about that centre by the central angle, starting
                        ' from the previous end point.
                        pnt0 = VKpolaran(RoutePntsCoord(i - 2, 1).x, RoutePntsCoord(i - 2, 1).y, RoutePntsCoord(i - 1, 1).x, RoutePntsCoord(i - 1, 1).y, EleLn(i), 300)
                        RoutePntsCoord(i, 2) = pnt0
                        'Endpunkt um Mittelpunkt mit Zentriwinkel
                        EleAL(i) = ((EleCd(i)) / (2 * EleLn(i) * Math.PI) * 400)
                        pnt0 = VKpolaran(RoutePntsCoord(i - 1, 1).x, RoutePntsCoord(i - 1, 1).y, RoutePntsCoord(i, 2).x, RoutePntsCoord(i, 2).y, EleLn(i), EleAL(i))
                        RoutePntsCoord(i, 1) = pnt0

                        'real Strecke übernehmen
                        RoutePntsEle(i, 1) = EleLn(i)
                        RoutePntsEle(i, 2) = EleAL(i)
                    ElseIf ((RoutePntsCode(i - 1, 1) = 1) Or (RoutePntsCode(i - 1, 1) = 3)) Then
                        'VorElement-Code=1 oder 3
                        'aktuelles Element
                        RoutePntsCode(i, 1) = 1
                        'Mittelpunkt: Richtungswinkel 0 gon
                        RoutePntsCode(i, 2) = 2
                        ' The offset here is measured on the previous arc's centre-to-end
                        ' direction, not on a straight's direction, so it differs from the
                        ' straight case.
                        pnt0 = VKpolaran(RoutePntsCoord(i - 1, 2).x, RoutePntsCoord(i - 1, 2).y, RoutePntsCoord(i - 1, 1).x, RoutePntsCoord(i - 1, 1).y, EleLn(i), 0)
                        RoutePntsCoord(i, 2) = pnt0
                        'Endpunkt um Mittelpunkt mit Zentriwinkel
                        EleAL(i) = ((EleCd(i)) / (2 * EleLn(i) * Math.PI) * 400)
                        pnt0 = VKpolaran(RoutePntsCoord(i - 1, 1).x, RoutePntsCoord(i - 1, 1).y, RoutePntsCoord(i, 2).x, RoutePntsCoord(i, 2).y, EleLn(i), EleAL(i))
                        ' Column 1 always receives the element's end point, and the next element
                        ' uses it as its start.
                        RoutePntsCoord(i, 1) = pnt0
                        'real Strecke übernehmen
                        RoutePntsEle(i, 1) = EleLn(i)
                        RoutePntsEle(i, 2) = EleAL(i)
                    ElseIf ((RoutePntsCode(i - 1, 1) = 2) Or (RoutePntsCode(i - 1, 1) = 4)) Then
                        'VorElement-Code=2 oder 4
                        'aktuelles Element
                        RoutePntsCode(i, 1) = 1
                        'Mittelpunkt: Richtungswinkel 200 gon
                        RoutePntsCode(i, 2) = 2
                        pnt0 = VKpolaran(RoutePntsCoord(i - 1, 2).x, RoutePntsCoord(i - 1, 2).y, RoutePntsCoord(i - 1, 1).x, RoutePntsCoord(i - 1, 1).y, EleLn(i), 200)
                        RoutePntsCoord(i, 2) = pnt0
                        'Endpunkt um Mittelpunkt mit Zentriwinkel
                        EleAL(i) = ((EleCd(i)) / (2 * EleLn(i) * Math.PI) * 400)
                        pnt0 = VKpolaran(RoutePntsCoord(i - 1, 1).x, RoutePntsCoord(i - 1, 1).y, RoutePntsCoord(i, 2).x, RoutePntsCoord(i, 2).y, EleLn(i), EleAL(i))
                        RoutePntsCoord(i, 1) = pnt0
                        'real Strecke übernehmen
                        RoutePntsEle(i, 1) = EleLn(i)
                        RoutePntsEle(i, 2) = EleAL(i)
                    End If
                End If
                ' For arcs given by length, the element length is the entered arc length itself,
                ' not recomputed from the angle.
                EleZ(i) = EleCd(i)
                EleS(i) = EleS(i - 1) + EleCd(i)


            ElseIf (routeCodeType(i) = 2) Then
                'Element Kreisbogen mit Bogenlänge links
                If (i = 1) Then
                    'Code Kreisbogen =2
                    RoutePntsCode(i, 1) = 2
                    'Code Mittelpunkt =2
                    RoutePntsCode(i, 2) = 2
                    'Koordinaten Start im Ursprung
                    pnt0.x = 0
                    pnt0.y = 0
                    RoutePntsCoord(0, 1) = pnt0
                    'Zentriwinkel aus Bogenlänge, Endpunkt um Mittelpunkt drehen
                    EleAL(i) = ((EleCd(i)) / (2 * EleLn(i) * Math.PI) * 400)
                    ' Left arcs mirror right ones: the centre is at (-R, 0) and the central angle
                    ' is passed with a negative sign. RoutePntsEle stores the positive angle, and
                    ' readers take the sign from the type code.
                    pnt0 = VKpolaran(0, 0, -1 * EleLn(i), 0, EleLn(i), -1 * EleAL(i))
                    RoutePntsCoord(i, 1) = pnt0
                    'Mittelpunkt links, Distanz=Radius
                    pnt0.x = -1 * EleLn(i)
                    pnt0.y = 0
                    RoutePntsCoord(i, 2) = pnt0
                    'real Strecke übernehmen
                    RoutePntsEle(i, 1) = EleLn(i)
                    RoutePntsEle(i, 2) = EleAL(i)

                Else
                    If (RoutePntsCode(i - 1, 1) = 0) Then
                        'VorElement-Code=0 (Gerade)
                        'aktuelles Element
                        RoutePntsCode(i, 1) = 2
                        'Mittelpunkt: Richtungswinkel 100 gon
                        RoutePntsCode(i, 2) = 2
                        pnt0 = VKpolaran(RoutePntsCoord(i - 2, 1).x, RoutePntsCoord(i - 2, 1).y, RoutePntsCoord(i - 1, 1).x, RoutePntsCoord(i - 1, 1).y, EleLn(i), 100)
                        RoutePntsCoord(i, 2) = pnt0
                        'Endpunkt um Mittelpunkt mit Zentriwinkel
                        EleAL(i) = ((EleCd(i)) / (2 * EleLn(i) * Math.PI) * 400)
                        ' The negative angle turns the end point around the centre in the opposite
                        ' sense to types 1 and 3.
                        pnt0 = VKpolaran(RoutePntsCoord(i - 1, 1).x, RoutePntsCoord(i - 1, 1).y, RoutePntsCoord(i, 2).x, RoutePntsCoord(i, 2).y, EleLn(i), -1 * EleAL(i))
                        RoutePntsCoord(i, 1) = pnt0
                        'real Strecke übernehmen
                        RoutePntsEle(i, 1) = EleLn(i)
                        RoutePntsEle(i, 2) = EleAL(i)
                    ElseIf ((RoutePntsCode(i - 1, 1) = 1) Or (RoutePntsCode(i - 1, 1) = 3)) Then
                        'VorElement-Code=1 oder 3
                        'aktuelles Element
                        RoutePntsCode(i, 1) = 2
                        'Mittelpunkt: Richtungswinkel 200 gon
                        RoutePntsCode(i, 2) = 2
                        pnt0 = VKpolaran(RoutePntsCoord(i - 1, 2).x, RoutePntsCoord(i - 1, 2).y, RoutePntsCoord(i - 1, 1).x, RoutePntsCoord(i - 1, 1).y, EleLn(i), 200)
                        RoutePntsCoord(i, 2) = pnt0
                        'Endpunkt um Mittelpunkt mit Zentriwinkel
                        EleAL(i) = ((EleCd(i)) / (2 * EleLn(i) * Math.PI) * 400)
                        pnt0 = VKpolaran(RoutePntsCoord(i - 1, 1).x, RoutePntsCoord(i - 1, 1).y, RoutePntsCoord(i, 2).x, RoutePntsCoord(i, 2).y, EleLn(i), -1 * EleAL(i))
                        RoutePntsCoord(i, 1) = pnt0
                        'real Strecke übernehmen
                        RoutePntsEle(i, 1) = EleLn(i)
                        RoutePntsEle(i, 2) = EleAL(i)
                    ElseIf ((RoutePntsCode(i - 1, 1) = 2) Or (RoutePntsCode(i - 1, 1) = 4)) Then
                        'VorElement-Code=2 oder 4
                        'aktuelles Element
                        RoutePntsCode(i, 1) = 2
                        'Mittelpunkt: Richtungswinkel 0 gon
                        RoutePntsCode(i, 2) = 2
                        pnt0 = VKpolaran(RoutePntsCoord(i - 1, 2).x, RoutePntsCoord(i - 1, 2).y, RoutePntsCoord(i - 1, 1).x, RoutePntsCoord(i - 1, 1).y, EleLn(i), 0)
                        RoutePntsCoord(i, 2) = pnt0
                        'Endpunkt um Mittelpunkt mit Zentriwinkel
                        EleAL(i) = ((EleCd(i)) / (2 * EleLn(i) * Math.PI) * 400)
                        pnt0 = VKpolaran(RoutePntsCoord(i - 1, 1).x, RoutePntsCoord(i - 1, 1).y, RoutePntsCoord(i, 2).x, RoutePntsCoord(i, 2).y, EleLn(i), -1 * EleAL(i))
                        RoutePntsCoord(i, 1) = pnt0
                        'real Strecke übernehmen
                        RoutePntsEle(i, 1) = EleLn(i)
                        RoutePntsEle(i, 2) = EleAL(i)
                    End If
                End If
                EleZ(i) = EleCd(i)
                EleS(i) = EleS(i - 1) + EleCd(i)


            ElseIf (routeCodeType(i) = 3) Then
                'Element Kreisbogen mit Winkel rechts
                If (i = 1) Then
                    'Code Kreisbogen mit Winkel =3
                    RoutePntsCode(i, 1) = 3
                    'Code Mittelpunkt =2
                    RoutePntsCode(i, 2) = 2
                    'Koordinaten Start im Ursprung
                    pnt0.x = 0
                    pnt0.y = 0
                    RoutePntsCoord(0, 1) = pnt0
                    'Endpunkt um Mittelpunkt mit Zentriwinkel
                    pnt0 = VKpolaran(0, 0, EleLn(i), 0, EleLn(i), EleCd(i))
                    RoutePntsCoord(i, 1) = pnt0
                    'Mittelpunkt rechts, Distanz=Radius
                    pnt0.x = EleLn(i)
                    pnt0.y = 0
                    RoutePntsCoord(i, 2) = pnt0
                    'real Strecke übernehmen
                    RoutePntsEle(i, 1) = EleLn(i)
                    RoutePntsEle(i, 2) = EleCd(i)

                Else
                    If (RoutePntsCode(i - 1, 1) = 0) Then
                        'VorElement-Code=0
                        'aktuelles Element              'Code Kreis-Winkel rechts -> 3
                        RoutePntsCode(i, 1) = 3
                        'aktuelles Element              'Code Mittelpunkt
                        RoutePntsCode(i, 2) = 2
                        'Mittelpunkt: Richtungswinkel 300 gon
                        pnt0 = VKpolaran(RoutePntsCoord(i - 2, 1).x, RoutePntsCoord(i - 2, 1).y, RoutePntsCoord(i - 1, 1).x, RoutePntsCoord(i - 1, 1).y, EleLn(i), 300)
                        RoutePntsCoord(i, 2) = pnt0
                        'Endpunkt um Mittelpunkt mit Zentriwinkel
                        pnt0 = VKpolaran(RoutePntsCoord(i - 1, 1).x, RoutePntsCoord(i - 1, 1).y, RoutePntsCoord(i, 2).x, RoutePntsCoord(i, 2).y, EleLn(i), EleCd(i))
                        RoutePntsCoord(i, 1) = pnt0
                        'real Strecke übernehmen
                        RoutePntsEle(i, 1) = EleLn(i)
                        RoutePntsEle(i, 2) = EleCd(i)
                    ElseIf ((RoutePntsCode(i - 1, 1) = 1) Or (RoutePntsCode(i - 1, 1) = 3)) Then
                        'VorElement-Code=1 oder 3
                        'aktuelles Element              'Code Kreis-Winkel rechts -> 3
                        RoutePntsCode(i, 1) = 3
                        'aktuelles Element              'Code Mittelpunkt
                        RoutePntsCode(i, 2) = 2
                        'Mittelpunkt: Richtungswinkel 0 gon
                        pnt0 = VKpolaran(RoutePntsCoord(i - 1, 2).x, RoutePntsCoord(i - 1, 2).y, RoutePntsCoord(i - 1, 1).x, RoutePntsCoord(i - 1, 1).y, EleLn(i), 0)
                        RoutePntsCoord(i, 2) = pnt0
                        'Endpunkt um Mittelpunkt mit Zentriwinkel
                        pnt0 = VKpolaran(RoutePntsCoord(i - 1, 1).x, RoutePntsCoord(i - 1, 1).y, RoutePntsCoord(i, 2).x, RoutePntsCoord(i, 2).y, EleLn(i), EleCd(i))
                        RoutePntsCoord(i, 1) = pnt0
                        'real Strecke übernehmen
                        RoutePntsEle(i, 1) = EleLn(i)
                        RoutePntsEle(i, 2) = EleCd(i)
                    ElseIf ((RoutePntsCode(i - 1, 1) = 2) Or (RoutePntsCode(i - 1, 1) = 4)) Then
                        'VorElement-Code=2 oder 4
                        'aktuelles Element              'Code Kreis-Winkel rechts -> 3
                        RoutePntsCode(i, 1) = 3
                        'aktuelles Element              'Code Mittelpunkt
                        RoutePntsCode(i, 2) = 2
                        'Mittelpunkt: Richtungswinkel 200 gon
                        pnt0 = VKpolaran(RoutePntsCoord(i - 1, 2).x, RoutePntsCoord(i - 1, 2).y, RoutePntsCoord(i - 1, 1).x, RoutePntsCoord(i - 1, 1).y, EleLn(i), 200)
                        RoutePntsCoord(i, 2) = pnt0
                        'Endpunkt um Mittelpunkt mit Zentriwinkel
                        pnt0 = VKpolaran(RoutePntsCoord(i - 1, 1).x, RoutePntsCoord(i - 1, 1).y, RoutePntsCoord(i, 2).x, RoutePntsCoord(i, 2).y, EleLn(i), EleCd(i))
                        RoutePntsCoord(i, 1) = pnt0
                        'real Strecke übernehmen
                        RoutePntsEle(i, 1) = EleLn(i)
                        RoutePntsEle(i, 2) = EleCd(i)
                    End If
                End If
                ' Arc length from the angle is the angle's share of 400 gon times the
                ' circumference. For example, R = 100 and 100 gon give 100 * 628.319 / 400 =
                ' 157.080.
                EleZ(i) = EleCd(i) * (2 * EleLn(i) * Math.PI) / 400
                EleS(i) = EleS(i - 1) + EleZ(i)

            ElseIf (routeCodeType(i) = 4) Then
                'Element Kreisbogen mit Winkel links
                If (i = 1) Then
                    'Code Kreisbogen mit Winkel =4
                    RoutePntsCode(i, 1) = 4
                    'Code Mittelpunkt =2
                    RoutePntsCode(i, 2) = 2
                    'Koordinaten Start im Ursprung
                    pnt0.x = 0
                    pnt0.y = 0
                    RoutePntsCoord(0, 1) = pnt0
                    'Endpunkt um Mittelpunkt mit Zentriwinkel
                    pnt0 = VKpolaran(0, 0, -1 * EleLn(i), 0, EleLn(i), -1 * EleCd(i))
                    RoutePntsCoord(i, 1) = pnt0
                    'Mittelpunkt links, Distanz=Radius
                    pnt0.x = -1 * EleLn(i)
                    pnt0.y = 0
                    RoutePntsCoord(i, 2) = pnt0
                    'real Strecke übernehmen
                    RoutePntsEle(i, 1) = EleLn(i)
                    ' As for type 2, the negative angle is used only to place the point, and the
                    ' positive value is stored.
                    RoutePntsEle(i, 2) = EleCd(i)

                Else
                    If (RoutePntsCode(i - 1, 1) = 0) Then
                        'VorElement-Code=0
                        'aktuelles Element              'Code Kreis-Winkel links -> 4
                        RoutePntsCode(i, 1) = 4
                        'aktuelles Element              'Code Mittelpunkt
                        RoutePntsCode(i, 2) = 2
                        'Mittelpunkt: Richtungswinkel 100 gon
                        pnt0 = VKpolaran(RoutePntsCoord(i - 2, 1).x, RoutePntsCoord(i - 2, 1).y, RoutePntsCoord(i - 1, 1).x, RoutePntsCoord(i - 1, 1).y, EleLn(i), 100)
                        RoutePntsCoord(i, 2) = pnt0
                        'Endpunkt um Mittelpunkt mit Zentriwinkel links
                        pnt0 = VKpolaran(RoutePntsCoord(i - 1, 1).x, RoutePntsCoord(i - 1, 1).y, RoutePntsCoord(i, 2).x, RoutePntsCoord(i, 2).y, EleLn(i), -1 * EleCd(i))
                        RoutePntsCoord(i, 1) = pnt0
                        'real Strecke übernehmen
                        RoutePntsEle(i, 1) = EleLn(i)
                        RoutePntsEle(i, 2) = EleCd(i)
                    ElseIf ((RoutePntsCode(i - 1, 1) = 1) Or (RoutePntsCode(i - 1, 1) = 3)) Then
                        'VorElement-Code=1 oder 3
                        'aktuelles Element              'Code Kreis-Winkel links -> 4
                        RoutePntsCode(i, 1) = 4
                        'aktuelles Element              'Code Mittelpunkt
                        RoutePntsCode(i, 2) = 2
                        'Mittelpunkt: Richtungswinkel 200 gon
                        pnt0 = VKpolaran(RoutePntsCoord(i - 1, 2).x, RoutePntsCoord(i - 1, 2).y, RoutePntsCoord(i - 1, 1).x, RoutePntsCoord(i - 1, 1).y, EleLn(i), 200)
                        RoutePntsCoord(i, 2) = pnt0
                        'Endpunkt um Mittelpunkt mit Zentriwinkel links
                        pnt0 = VKpolaran(RoutePntsCoord(i - 1, 1).x, RoutePntsCoord(i - 1, 1).y, RoutePntsCoord(i, 2).x, RoutePntsCoord(i, 2).y, EleLn(i), -1 * EleCd(i))
                        RoutePntsCoord(i, 1) = pnt0
                        'real Strecke übernehmen
                        RoutePntsEle(i, 1) = EleLn(i)
                        RoutePntsEle(i, 2) = EleCd(i)
                    ElseIf ((RoutePntsCode(i - 1, 1) = 2) Or (RoutePntsCode(i - 1, 1) = 4)) Then
                        'VorElement-Code=2 oder 4
                        'aktuelles Element              'Code Kreis-Winkel links -> 4
                        RoutePntsCode(i, 1) = 4
                        'aktuelles Element              'Code Mittelpunkt
                        RoutePntsCode(i, 2) = 2
                        'Mittelpunkt: Richtungswinkel 0 gon
                        pnt0 = VKpolaran(RoutePntsCoord(i - 1, 2).x, RoutePntsCoord(i - 1, 2).y, RoutePntsCoord(i - 1, 1).x, RoutePntsCoord(i - 1, 1).y, EleLn(i), 0)
                        RoutePntsCoord(i, 2) = pnt0
                        'Endpunkt um Mittelpunkt mit Zentriwinkel links
                        pnt0 = VKpolaran(RoutePntsCoord(i - 1, 1).x, RoutePntsCoord(i - 1, 1).y, RoutePntsCoord(i, 2).x, RoutePntsCoord(i, 2).y, EleLn(i), -1 * EleCd(i))
                        RoutePntsCoord(i, 1) = pnt0
                        'real Strecke übernehmen
                        RoutePntsEle(i, 1) = EleLn(i)
                        RoutePntsEle(i, 2) = EleCd(i)
                    End If
                End If
                EleZ(i) = EleCd(i) * (2 * EleLn(i) * Math.PI) / 400
                ' Same running total as for the other types. Any change to EleZ here shifts every
                ' following station.
                EleS(i) = EleS(i - 1) + EleZ(i)
            End If
        Next

        '* Ergebnisse in DataView aktualisieren  */
        For k = countElements To 1 Step -1
            ' Results overwrite the Param3 and Param4 columns, mapping k back to the element index
            ' as when reading. The format "0000.000" pads to four integer digits, so 157.0796
            ' becomes 0157.080.
            DataGridViewElements.Item(3, k).Value = Format(EleZ(countElements - k + 1), "0000.000")
            DataGridViewElements.Item(4, k).Value = Format(EleS(countElements - k + 1), "0000.000")
        Next

        'Grafik anpassen
        xmin.x = 999999999.0 : xmin.y = 999999999.0
        ' Sentinels that the first compared point replaces. Coordinates beyond ±999999999 would
        ' not be covered.
        xmax.x = -999999999.0 : xmax.y = -999999999.0
        ' Starts at i = 0 to include the route start. Column 2 adds the arc centres, so centre
        ' symbols and radius lines stay inside the preview.
        For i = 0 To countElements
            If RoutePntsCoord(i, 1).x < xmin.x Then xmin.x = RoutePntsCoord(i, 1).x
            If RoutePntsCoord(i, 1).y < xmin.y Then xmin.y = RoutePntsCoord(i, 1).y
            If RoutePntsCoord(i, 1).x > xmax.x Then xmax.x = RoutePntsCoord(i, 1).x
            If RoutePntsCoord(i, 1).y > xmax.y Then xmax.y = RoutePntsCoord(i, 1).y

            If RoutePntsCoord(i, 2).x < xmin.x Then xmin.x = RoutePntsCoord(i, 2).x
            If RoutePntsCoord(i, 2).y < xmin.y Then xmin.y = RoutePntsCoord(i, 2).y
            If RoutePntsCoord(i, 2).x > xmax.x Then xmax.x = RoutePntsCoord(i, 2).x
            If RoutePntsCoord(i, 2).y > xmax.y Then xmax.y = RoutePntsCoord(i, 2).y

            ' Uses the same ten-step division as plotRouteCircle, so the box contains the drawn
            ' polyline. Steps 0 and 10 are the start and end points, which column 1 already
            ' covers.
            If RoutePntsCode(i, 2) = 2 Then
                ' The inner chord points of an arc, as plotRouteCircle draws them, count too.
                For j As Integer = 1 To 9
                    ' The sign is -1 for left types 2 and 4, matching the negative angle used when
                    ' the arc was computed. Radius and positive angle come from RoutePntsEle.
                    pnt0 = VKpolaran(RoutePntsCoord(i - 1, 1).x, RoutePntsCoord(i - 1, 1).y, RoutePntsCoord(i, 2).x, RoutePntsCoord(i, 2).y, RoutePntsEle(i, 1), j * ((RoutePntsEle(i, 2) / 10) * If((RoutePntsCode(i, 1) = 2) Or (RoutePntsCode(i, 1) = 4), -1, 1)))
                    If pnt0.x < xmin.x Then xmin.x = pnt0.x
                    If pnt0.y < xmin.y Then xmin.y = pnt0.y
                    If pnt0.x > xmax.x Then xmax.x = pnt0.x
                    If pnt0.y > xmax.y Then xmax.y = pnt0.y
                Next
            End If
        Next
        ' A route of straights only runs along the y axis and has zero x width, and math2preview
        ' refuses to scale a zero range. Spreading x by half the y extent to each side gives a
        ' usable box; for example, y from 0 to 100 gives x from -50 to 50.
        If (xmin.x = 0 And xmax.x = 0) Then
            xmin.x = -xmax.y / 2
            xmax.x = xmax.y / 2
        End If
        'Grenzen in locMAT übernehmen
        locMAT.xmin = xmin.x : locMAT.xmax = xmax.x
        locMAT.ymin = xmin.y : locMAT.ymax = xmax.y
        locMAT.zmin = 0 : locMAT.zmax = 0

        ' The pixel extent is read from the picture box of the form held in frmvkroute.
        locSCR.umin = 0 : locSCR.umax = frmvkroute.PictureBoxPreview.Width
        locSCR.vmin = 0 : locSCR.vmax = frmvkroute.PictureBoxPreview.Height
        ' Keeps 30 pixels free on every side of the drawing.
        locSCR.rand = 30

        'Preview zeichnen
        locgr.Clear(Color.White)

        ' Clearing first removes the previous route; ButtonRedraw draws without clearing.
        plotRouteAll(0)


        'Listenfelder Punkt aufüllen und setzen
        ComboBoxPunkt1.Items.Clear()
        ' The lists offer 0 to countElements, so a list index equals the route point number that
        ' ButtonCalcTrafo looks up in RoutePntsCoord.
        For icount = 0 To countElements
            ComboBoxPunkt1.Items.Add(icount.ToString)
        Next

        If (pubLanguage = eLanguage.LANGUAGE_GERMAN) Then
            ComboBoxPunkt1.Text = "Wählen!"
        Else
            ComboBoxPunkt1.Text = "Choose!"
        End If

        'Listenfelder Punkt aufüllen und setzen
        ComboBoxPunkt2.Items.Clear()
        For icount = 0 To countElements
            ComboBoxPunkt2.Items.Add(icount.ToString)
        Next

        If (pubLanguage = eLanguage.LANGUAGE_GERMAN) Then
            ComboBoxPunkt2.Text = "Wählen!"
        Else
            ComboBoxPunkt2.Text = "Choose!"
        End If
    End Sub

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        Me.Close()
    End Sub

#Region "Funktionen zum Plotten einer Trasse in PreviewFenster"
    ''' <summary>
    ''' Draws the whole route from the RoutePnts arrays through locMAT and locSCR, so a prior
    ''' ButtonBerechnen is needed. Each element's end point is drawn with its number. Arcs also get
    ''' their centre drawn with the same number, the arc itself, and thin lines from start and end
    ''' to the centre. Orientation 1 is passed for types 1 and 3, and -1 for types 2 and 4.
    ''' </summary>
    Private Function plotRouteAll(ByVal par As Integer) As Boolean
        'von überlagertem Fenster aufgerufen
        Dim icount As Integer

        'Ausgabe: Geometrie + Punkt-Symbole und Nummmern
        For icount = 1 To countElements
            If icount = 1 Then
                ' Start point 0 is drawn once, in the first pass, because no element owns it.
                plotRoutePoint(RoutePntsCoord(0, 1), 8, 6, "0", 5)
            End If

            If RoutePntsCode(icount, 1) = 0 Then
                plotRoutePoint(RoutePntsCoord(icount, 1), 8, 6, icount.ToString, 5)
                ' A straight runs from the previous end point, which is the start point when
                ' icount is 1.
                plotRouteLine(RoutePntsCoord(icount - 1, 1), RoutePntsCoord(icount, 1), 8, 2)
            ElseIf RoutePntsCode(icount, 1) = 1 Then
                plotRoutePoint(RoutePntsCoord(icount, 1), 8, 6, icount.ToString, 5)
                plotRoutePoint(RoutePntsCoord(icount, 2), 10, 6, icount.ToString, 5)
                ' The arc starts at the previous end point. The stored angle is positive, and the
                ' orientation argument supplies the direction.
                plotRouteCircle(RoutePntsCoord(icount - 1, 1), RoutePntsCoord(icount, 1), RoutePntsCoord(icount, 2), RoutePntsEle(icount, 2), 1, 8, 2)
                plotRouteLine(RoutePntsCoord(icount - 1, 1), RoutePntsCoord(icount, 2), 10, 1)
                plotRouteLine(RoutePntsCoord(icount, 1), RoutePntsCoord(icount, 2), 10, 1)
            ElseIf RoutePntsCode(icount, 1) = 2 Then
                plotRoutePoint(RoutePntsCoord(icount, 1), 8, 6, icount.ToString, 5)
                plotRoutePoint(RoutePntsCoord(icount, 2), 10, 6, icount.ToString, 5)
                plotRouteCircle(RoutePntsCoord(icount - 1, 1), RoutePntsCoord(icount, 1), RoutePntsCoord(icount, 2), RoutePntsEle(icount, 2), -1, 8, 2)
                plotRouteLine(RoutePntsCoord(icount - 1, 1), RoutePntsCoord(icount, 2), 10, 1)
                plotRouteLine(RoutePntsCoord(icount, 1), RoutePntsCoord(icount, 2), 10, 1)
            ElseIf RoutePntsCode(icount, 1) = 3 Then
                plotRoutePoint(RoutePntsCoord(icount, 1), 8, 6, icount.ToString, 5)
                plotRoutePoint(RoutePntsCoord(icount, 2), 10, 6, icount.ToString, 5)
                plotRouteCircle(RoutePntsCoord(icount - 1, 1), RoutePntsCoord(icount, 1), RoutePntsCoord(icount, 2), RoutePntsEle(icount, 2), 1, 8, 2)
                plotRouteLine(RoutePntsCoord(icount - 1, 1), RoutePntsCoord(icount, 2), 10, 1)
                plotRouteLine(RoutePntsCoord(icount, 1), RoutePntsCoord(icount, 2), 10, 1)
            ElseIf RoutePntsCode(icount, 1) = 4 Then
                plotRoutePoint(RoutePntsCoord(icount, 1), 8, 6, icount.ToString, 5)
                plotRoutePoint(RoutePntsCoord(icount, 2), 10, 6, icount.ToString, 5)
                plotRouteCircle(RoutePntsCoord(icount - 1, 1), RoutePntsCoord(icount, 1), RoutePntsCoord(icount, 2), RoutePntsEle(icount, 2), -1, 8, 2)
                plotRouteLine(RoutePntsCoord(icount - 1, 1), RoutePntsCoord(icount, 2), 10, 1)
                plotRouteLine(RoutePntsCoord(icount, 1), RoutePntsCoord(icount, 2), 10, 1)
            End If
        Next

    End Function

    ''' <summary>
    ''' Draws a filled circle of diameter Psize pixels centred on the scaled point, in colour
    ''' pubColors(Col), and writes text with its top-left corner at that point. The font size is
    ''' Tsize times locFaktor; for example, 5 gives a 10-point serif font. The brush and font are
    ''' created and disposed on every call.
    ''' </summary>
    Private Function plotRoutePoint(ByVal pntStruct As ModuleBaseGeom.mgisPOINTXY, ByVal Col As Integer, ByVal Psize As Integer, ByVal text As String, ByVal Tsize As Integer) As Boolean
        Dim DrawfontString As System.Drawing.Font
        Dim scaleP As ModuleBaseGeom.mgisPOINTUV = New ModuleBaseGeom.mgisPOINTUV
        Dim locColor As ModuleBaseGeom.mgisRGB = New ModuleBaseGeom.mgisRGB
        Dim locSolidBrush As System.Drawing.SolidBrush
        Dim locFaktor As Integer = 2
        '* Funktion zeichnet Punktsymbol und Punktnummer   */
        '* Punkt vom Mathematischen auf Logisches Koordinatensystem tranformieren */
        scaleP = math2preview(pntStruct.x, pntStruct.y, locMAT, locSCR)
        locColor.red = pubColors(Col).red
        locColor.grn = pubColors(Col).grn
        locColor.blu = pubColors(Col).blu
        locSolidBrush = New SolidBrush(System.Drawing.Color.FromArgb(locColor.red, locColor.grn, locColor.blu))
        DrawfontString = New System.Drawing.Font(System.Drawing.FontFamily.GenericSerif, Tsize * locFaktor)

        'Punktsymbol zeichnen
        locgr.FillEllipse(locSolidBrush, CInt(scaleP.u - (Psize / 2)), CInt(scaleP.v - (Psize / 2)), Psize, Psize)

        'Punktnummer zeichnen
        locgr.DrawString(text, DrawfontString, locSolidBrush, scaleP.u, scaleP.v)
        locSolidBrush.Dispose()
        DrawfontString.Dispose()

        plotRoutePoint = True

    End Function
    ''' <summary>
    ''' Draws one segment between the two scaled points in pubColors(Col), with a pen width of Width
    ''' pixels. Index 0 of scaleP is not used.
    ''' </summary>
    Private Function plotRouteLine(ByVal pntStruct1 As ModuleBaseGeom.mgisPOINTXY, ByVal pntStruct2 As ModuleBaseGeom.mgisPOINTXY, ByVal Col As Integer, ByVal Width As Integer) As Boolean
        '* Funktion zeichnet Linie zwischen zwei Punkten   */
        Dim scaleP(2) As ModuleBaseGeom.mgisPOINTUV
        Dim locColor As ModuleBaseGeom.mgisRGB = New ModuleBaseGeom.mgisRGB
        Dim locPen As System.Drawing.Pen

        scaleP(1) = math2preview(pntStruct1.x, pntStruct1.y, locMAT, locSCR)
        scaleP(2) = math2preview(pntStruct2.x, pntStruct2.y, locMAT, locSCR)

        locColor.red = pubColors(Col).red
        locColor.grn = pubColors(Col).grn
        locColor.blu = pubColors(Col).blu
        locPen = New Pen(System.Drawing.Color.FromArgb(locColor.red, locColor.grn, locColor.blu))
        locPen.Width = Width
        locgr.DrawLine(locPen, scaleP(1).u, scaleP(1).v, scaleP(2).u, scaleP(2).v)
        locPen.Dispose()

        plotRouteLine = True

    End Function

    ''' <summary>
    ''' Approximates the arc by ten chords around pntStruct0. Each of the points 0 to 10 comes from
    ''' VKpolaran with the start point, the centre, the HS field of VKriwi's result from centre to
    ''' start, and i times the step. The step is centrAngle / 10 times arcOrientation; for example,
    ''' 31.831 gon to the left gives -3.1831 gon per step.
    ''' </summary>
    Private Function plotRouteCircle(ByVal pntStruct1 As ModuleBaseGeom.mgisPOINTXY, ByVal pntStruct2 As ModuleBaseGeom.mgisPOINTXY, ByVal pntStruct0 As ModuleBaseGeom.mgisPOINTXY, ByVal centrAngle As Double, ByVal arcOrientation As Integer, ByVal Col As Integer, ByVal Width As Integer) As Boolean
        '* Funktion zeichnet Kreisbogen um Mittelpunkt   */
        Dim scaleP(2) As ModuleBaseGeom.mgisPOINTUV
        Dim locColor As ModuleBaseGeom.mgisRGB = New ModuleBaseGeom.mgisRGB
        Dim locPen As System.Drawing.Pen
        Dim i, icountMaxArcPoints As Integer
        Dim LinePoints() As ModuleBaseGeom.mgisPOINTXY
        Dim scaleLinePoints() As ModuleBaseGeom.mgisPOINTUV
        Dim triDir(2) As ModuleBaseGeod.mgisUTdirAngle
        Dim arcAngleStep As Double
        ' The bounding box in ButtonBerechnen samples the same ten divisions, so a change to this
        ' count must be matched there.
        icountMaxArcPoints = 10
        ReDim LinePoints(icountMaxArcPoints)
        ReDim scaleLinePoints(icountMaxArcPoints)
        triDir(1) = ModuleGeodFunctions.VKriwi(pntStruct0.x, pntStruct0.y, pntStruct1.x, pntStruct1.y) 'Riwi
        triDir(2) = ModuleGeodFunctions.VKriwi(pntStruct0.x, pntStruct0.y, pntStruct2.x, pntStruct2.y) 'Riwi
        arcAngleStep = (centrAngle / icountMaxArcPoints) * arcOrientation
        For i = 0 To icountMaxArcPoints
            LinePoints(i) = VKpolaran(pntStruct1.x, pntStruct1.y, pntStruct0.x, pntStruct0.y, triDir(1).HS, i * (arcAngleStep))
            ' Each point is converted to pixels right away, so the drawing loop only joins pixel
            ' positions.
            scaleLinePoints(i) = math2preview(LinePoints(i).x, LinePoints(i).y, locMAT, locSCR)
        Next

        locColor.red = pubColors(Col).red
        locColor.grn = pubColors(Col).grn
        locColor.blu = pubColors(Col).blu
        locPen = New Pen(System.Drawing.Color.FromArgb(locColor.red, locColor.grn, locColor.blu))
        locPen.Width = Width
        ' Chords join consecutive points, from point 0 at the arc start to point 10 at the full
        ' central angle.
        For i = 1 To icountMaxArcPoints
            locgr.DrawLine(locPen, scaleLinePoints(i - 1).u, scaleLinePoints(i - 1).v, scaleLinePoints(i).u, scaleLinePoints(i).v)
        Next
        locPen.Dispose()

        plotRouteCircle = True

    End Function
    '* Postionierung des Kurvenschreibers auf der Voransicht Page */  

    Private Function math2preview(ByVal x As Double, ByVal y As Double, ByVal locMAT As ModuleBaseGeom.mgisCSMATH, ByVal locSCR As ModuleBaseGeom.mgisCSSCRN) As ModuleBaseGeom.mgisPOINTUV
        ' Maps local coordinates to preview pixels with one scale for both axes, the smaller of
        ' the x and y fits. The route keeps its shape and fits the window minus rand on each side.
        ' Example: a 400 x 300 box with rand 30 and ranges of 100 by 100 gives factorX 3.4 and
        ' factorY 2.4, so factor 2.4, and (xmin, ymin) maps to u 30, v 270.
        Dim pntLoc As ModuleBaseGeom.mgisPOINTUV = New ModuleBaseGeom.mgisPOINTUV
        Dim factor As Double
        Dim factorX, factorY As Double

        ' A zero range would divide by zero, so the function returns the default zero point
        ' instead. This is also what happens before the first calculation.
        If (locMAT.xmax - locMAT.xmin = 0 Or locMAT.ymax - locMAT.ymin = 0) Then
            Exit Function
        End If

        factorX = (locSCR.umax - locSCR.rand - (locSCR.umin + locSCR.rand)) / (locMAT.xmax - locMAT.xmin)
        factorY = (locSCR.vmax - locSCR.rand - (locSCR.vmin + locSCR.rand)) / (locMAT.ymax - locMAT.ymin)
        If factorX < factorY Then
            factor = factorX
        Else
            factor = factorY
        End If

        pntLoc.u = locSCR.umin + locSCR.rand + (x - locMAT.xmin) * factor
        ' Subtracting from vmax - rand puts ymin on the bottom border, with larger y values higher
        ' up, because pixel rows grow downward.
        pntLoc.v = locSCR.vmax - locSCR.rand - (y - locMAT.ymin) * factor

        math2preview = pntLoc

    End Function

    '* Postionierung des Kurvenschreibers auf der Voransicht Page */    
    Private Function preview2math(ByVal u As Double, ByVal v As Double, ByVal locMAT As ModuleBaseGeom.mgisCSMATH, ByVal locSCR As ModuleBaseGeom.mgisCSSCRN) As ModuleBaseGeom.mgisPOINTXY
        ' Inverse of math2preview with the same factor, used for the mouse readout. From the
        ' example there, pixel (30, 270) gives back (xmin, ymin).
        Dim pntLoc As ModuleBaseGeom.mgisPOINTXY = New ModuleBaseGeom.mgisPOINTXY
        Dim factor As Double
        Dim factorX, factorY As Double

        ' Same zero-range guard as math2preview; the readout then shows 0 for both coordinates.
        If (locMAT.xmax - locMAT.xmin = 0 Or locMAT.ymax - locMAT.ymin = 0) Then
            Exit Function
        End If

        factorX = (locSCR.umax - locSCR.rand - (locSCR.umin + locSCR.rand)) / (locMAT.xmax - locMAT.xmin)
        factorY = (locSCR.vmax - locSCR.rand - (locSCR.vmin + locSCR.rand)) / (locMAT.ymax - locMAT.ymin)
        If factorX < factorY Then
            factor = factorX
        Else
            factor = factorY
        End If

        pntLoc.x = locMAT.xmin + (u - (locSCR.umin + locSCR.rand)) / factor
        ' The sign flip mirrors the flipped v axis of math2preview.
        pntLoc.y = locMAT.ymin - (v - (locSCR.vmax - locSCR.rand)) / factor

        preview2math = pntLoc

    End Function


#End Region

    ''' <summary>
    ''' Sets the shared flags for picking the first map point: pubActiveData off, pubActiveVK in
    ''' route marker mode, pubFirst True and pubMean False. It does nothing until at least one
    ''' element exists.
    ''' </summary>
    Private Sub ButtonPunkt1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonPunkt1.Click
        If (countElements = 0) Then
            Exit Sub
        End If
        'Wait on Click Point for Helmert Parameters
        pubActiveData = enumDATA.AttrOff
        pubActiveVK = enumVK.RouteMarkeOutDev
        pubFirst = True
        pubMean = False
    End Sub

    ''' <summary>
    ''' Same mode as ButtonPunkt1, but pubFirst False and pubMean True mark the pick as the second
    ''' point.
    ''' </summary>
    Private Sub ButtonPunkt2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonPunkt2.Click
        If (countElements = 0) Then
            Exit Sub
        End If
        'Wait on Click Point for Helmert Parameters
        pubActiveData = enumDATA.AttrOff
        pubActiveVK = enumVK.RouteMarkeOutDev
        pubFirst = False
        pubMean = True

    End Sub

    ''' <summary>
    ''' Fits a two-point Helmert transformation from two route points to two map points. If its
    ''' scale is within 0.001 of 1, it transforms every route point and saves the results as map
    ''' points. Route points come from the indices of ComboBoxPunkt1 and ComboBoxPunkt2. Map points
    ''' come from pubPlotPoint at the numbers in the text of ButtonPunkt1 and ButtonPunkt2.
    ''' </summary>
    Private Sub ButtonCalcTrafo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCalcTrafo.Click
        'Trafo for Preview
        Dim locID As Long
        Dim testpkt(2) As Integer
        Dim tstIntPkt(2) As Long
        Dim x(2), y(2), ux(2), uy(2) As Double
        Dim routeX(maxElements), routeY(maxElements) As Double
        Dim mapPts(maxElements) As ModuleBaseGeom.mgisPOINTXY
        Dim triTrPr As ModuleBaseGeod.mgisUTtrafoPar
        Dim corTri(maxElements) As Boolean
        Dim i As Integer
        If (countElements = 0) Then
            MsgBox("Nothing to do!", MsgBoxStyle.Information, "Input")
            Exit Sub
        End If

        'Punktschlüssel speichern
        testpkt(1) = ComboBoxPunkt1.SelectedIndex
        testpkt(2) = ComboBoxPunkt2.SelectedIndex
        ' Val reads the leading digits of the button text. A text without a number gives 0, which
        ' the check below treats as not picked.
        tstIntPkt(1) = Val(ButtonPunkt1.Text)
        tstIntPkt(2) = Val(ButtonPunkt2.Text)

        If (testpkt(1) = -1 Or testpkt(2) = -1) Then
            If (pubLanguage = eLanguage.LANGUAGE_GERMAN) Then
                MsgBox("Bitte zwei Punkte auswählen!", MsgBoxStyle.Information, "Eingabe")
            Else
                MsgBox("Please choice two Points!", MsgBoxStyle.Information, "Input")
            End If
            Exit Sub
        End If

        If (tstIntPkt(1) = 0 Or tstIntPkt(2) = 0) Then
            If (pubLanguage = eLanguage.LANGUAGE_GERMAN) Then
                MsgBox("Bitte zwei Punkte anklicken!", MsgBoxStyle.Information, "Eingabe")
            Else
                MsgBox("Please pick two Points!", MsgBoxStyle.Information, "Input")
            End If
            Exit Sub
        End If

        ' Identical route points or identical map points leave a two-point fit without a defined
        ' direction or scale, so both cases are rejected.
        If (testpkt(1) = testpkt(2) Or tstIntPkt(1) = tstIntPkt(2)) Then
            If (pubLanguage = eLanguage.LANGUAGE_GERMAN) Then
                MsgBox("Die 2 Punkte müssen unterschiedlich sein!", MsgBoxStyle.Information, "Eingabe")
            Else
                MsgBox("The 2 Points must be different!", MsgBoxStyle.Information, "Input")
            End If
            Exit Sub
        End If

        For i = 1 To 2
            'Trafo mit 2 Punkten
            x(i) = RoutePntsCoord(testpkt(i), 1).x
            ' Arrays are filled from index 1, VKhelmert2Dpar is told there are 2 points, and
            ' corTri is set True for both of them.
            y(i) = RoutePntsCoord(testpkt(i), 1).y
            ux(i) = pubPlotPoint(tstIntPkt(i)).x
            uy(i) = pubPlotPoint(tstIntPkt(i)).y
            corTri(i) = True
        Next

        'Helmert-Trafo rechnen
        triTrPr = ModuleGeodFunctions.VKhelmert2Dpar(x, y, ux, uy, corTri, 2)
        ' The scale is shown with nine decimals whatever the outcome, so the user can judge a
        ' rejected fit.
        LabelMaszstab.Text = "m = " & Format(triTrPr.Scalex, "0.000000000")
        ' Only near-unit scales lead to transformed points. For example, 1.0004 passes and 1.002
        ' is rejected.
        If (triTrPr.done = True And Math.Abs(1 - triTrPr.Scalex) < 0.001) Then


            ' alle Punkte transformieren
            For i = 0 To countElements
                ' The index is shifted by one because the transformation arrays are read from
                ' index 1. Route point 0 goes to index 1, and point countElements goes to
                ' countElements + 1.
                routeX(i + 1) = RoutePntsCoord(i, 1).x
                routeY(i + 1) = RoutePntsCoord(i, 1).y
            Next
            ' mapPts is read at 1 to countElements + 1, in the same order as routeX and routeY.
            mapPts = ModuleGeodFunctions.VKhelmert2Dtrafo(routeX, routeY, triTrPr, countElements + 1)

            'Trafopunkte als Testpunkte speichern 'gleicher Name => ueberschreiben
            For i = 1 To countElements + 1
                ' Route point k is saved as "P_VK_TD" & (k + 1), so the start becomes P_VK_TD1.
                ' locID keeps the ID of the last saved point, which is highlighted afterwards.
                locID = savePoint("P_VK_TD" & i.ToString, mapPts(i).x, mapPts(i).y, pubActiveColor, pubActivePSize, pubActiveLayer, True, 0)
            Next
            'Refresh und Anzeigen (Highlight)
            objgr.Clear(Color.White)

            ' The main plot is cleared and fully redrawn so the new points appear, and then the
            ' scale label of frmplot is updated.
            plotall(0)
            highlightPoint(locID, True)
            frmplot.LabelScaleText.Text = "1:" & calScale(0).ToString
        End If

        ' This message depends only on done. A scale rejected above still reports success here.
        If (triTrPr.done = True) Then
            If (pubLanguage = eLanguage.LANGUAGE_GERMAN) Then
                LabelCalcMeldung.Text = "Trafo erfolgreich!"
            Else
                LabelCalcMeldung.Text = "Trafo successful!"
            End If
        Else
            If (pubLanguage = eLanguage.LANGUAGE_GERMAN) Then
                LabelCalcMeldung.Text = "Trafo fehlerhaft!"
            Else
                LabelCalcMeldung.Text = "Trafo failed!"
            End If
        End If

    End Sub

    ''' <summary>
    ''' Shows the local route coordinate under the mouse, rounded to 3 decimals with the unit, using
    ''' the bounds of the last calculation.
    ''' </summary>
    Private Sub PictureBoxPreview_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBoxPreview.MouseMove
        'Mauskoordinaten
        Dim pntLoc As ModuleBaseGeom.mgisPOINTUV
        Dim pntMath As ModuleBaseGeom.mgisPOINTXY
        pntLoc.u = e.X
        pntLoc.v = e.Y
        pntMath = preview2math(pntLoc.u, pntLoc.v, locMAT, locSCR)

        LabelRechtsText.Text = Math.Round(pntMath.x, 3) & unitStr
        LabelHochText.Text = Math.Round(pntMath.y, 3) & unitStr

    End Sub

    ''' <summary>
    ''' Draws the route again on top of whatever the preview shows, without clearing it, for example
    ''' after the picture box repainted and lost the earlier drawing.
    ''' </summary>
    Private Sub ButtonRedraw_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRedraw.Click
        plotRouteAll(0)
    End Sub
End Class

' Computes the new points of a surveying traverse from a grid of distances and angles, either
' one-sided or two-sided, as selected by the shared pubActiveVK value. Load shows the end-point
' controls (N and M) only for the two-sided case, and the point buttons set shared selection
' flags. The calculate button reads and checks the inputs, passes them to VKpolyein or VKpolybei,
' lists the results and draws them. The save button reads the result grid back and stores the
' points through savePoint, then redraws the whole plot.
Imports JalreTra.ModuleGlobal
Imports JalreTra.ModuleDataExchange
Imports JalreTra.ModulePlotFunctions
Imports JalreTra.ModuleGeodFunctions
Imports JalreTra.ModuleBaseGeom
Public Class FormVKPolygone
    Private Sub FormVKPolygone_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseEnter
        ' The form's Tag must hold an enumVK value, because Load and both compute handlers branch
        ' on pubActiveVK.
        pubActiveVK = CInt(Me.Tag)
    End Sub
    Private Sub FormVKPolygone_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Only the two traverse kinds are handled; any other pubActiveVK leaves the controls as
        ' designed.
        If pubActiveVK = enumVK.TraverseOneSided Then
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then Me.Text = "Polygonzug einseitig" Else Me.Text = "One-Sided Traverse"
            ButtonPunktN.Visible = False
            ButtonPunktM.Visible = False
            LabelStaticPN.Visible = False
            LabelStaticPM.Visible = False
            TextBoxPNx.Visible = False
            TextBoxPNy.Visible = False
            TextBoxPMx.Visible = False
            TextBoxPMy.Visible = False
        ElseIf pubActiveVK = enumVK.TraverseTwoSided Then
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then Me.Text = "Polygonzug beidseitig" Else Me.Text = "Two-Sided Traverse"
            ButtonPunktN.Visible = True
            ButtonPunktM.Visible = True
            LabelStaticPN.Visible = True
            LabelStaticPM.Visible = True
            TextBoxPNx.Visible = True
            TextBoxPNy.Visible = True
            TextBoxPMx.Visible = True
            TextBoxPMy.Visible = True
        End If
    End Sub
    Private Sub FormVKPolygone_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Replaces the shared frmpolygon reference with a fresh, unloaded instance, so later code
        ' does not use the form being closed.
        frmpolygon = New FormVKPolygone
    End Sub
    Private Sub ButtonPunkt0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonPunkt0.Click
        ' The four point buttons differ only in the pubFirst/pubMean pair: P0 True/False, P1
        ' False/True, PN False/False, PM True/True.
        pubActiveData = enumDATA.AttrOff : pubFirst = True : pubMean = False
    End Sub
    Private Sub ButtonPunkt1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonPunkt1.Click
        pubActiveData = enumDATA.AttrOff : pubFirst = False : pubMean = True
    End Sub
    Private Sub ButtonPunktN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonPunktN.Click
        pubActiveData = enumDATA.AttrOff : pubFirst = False : pubMean = False
    End Sub
    Private Sub ButtonPunktM_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonPunktM.Click
        pubActiveData = enumDATA.AttrOff : pubFirst = True : pubMean = True
    End Sub
    Private Sub ButtonBerechne_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonBerechne.Click
        Dim runde As Integer
        Dim x0, y0, xN, yN, xM, yM, X, Y As Double
        Dim i As Integer
        Dim stext As String
        Dim cellwert As Object
        Dim valstr() As Object
        ReDim valstr(4)
        Dim mpunkt0, mpuntM1 As mgisPOINTUV
        Dim mpunkt() As mgisPOINTXY
        ' Index 0 of these arrays is left unused; legs and new points occupy indices 1 to runde,
        ' so the arrays hold pubSizeVKPolygon + 1 entries.
        ReDim mpunkt(pubSizeVKPolygon)
        mpunkt0 = New mgisPOINTUV : mpuntM1 = New mgisPOINTUV
        Dim Distanz(pubSizeVKPolygon), Winkel(pubSizeVKPolygon) As Double
        ' The end points are checked only after the start points pass, and only for the two-sided
        ' traverse.
        If TextBoxP0x.Text = "" Or TextBoxP0y.Text = "" Or TextBoxP1x.Text = "" Or TextBoxP1y.Text = "" Then
            MsgBox("Please choose all Points!", MsgBoxStyle.Information, "Input") : Exit Sub
        ElseIf pubActiveVK = enumVK.TraverseTwoSided Then
            If TextBoxPNx.Text = "" Or TextBoxPNy.Text = "" Or TextBoxPMx.Text = "" Or TextBoxPMy.Text = "" Then
                MsgBox("Please choose all Points!", MsgBoxStyle.Information, "Input") : Exit Sub
            End If
        End If
        If pubActiveVK = enumVK.TraverseOneSided Then
            ' Commas become dots because Val reads only a dot as the decimal separator and stops
            ' at the first other character: "12,5" would give 12, while "12.5" gives 12.5.
            x0 = Val(TextBoxP0x.Text.Replace(",", ".")) : y0 = Val(TextBoxP0y.Text.Replace(",", "."))
            X = Val(TextBoxP1x.Text.Replace(",", ".")) : Y = Val(TextBoxP1y.Text.Replace(",", "."))
            ' Every grid row except the last counts as one leg, so 6 rows give runde = 5; anything
            ' beyond pubSizeVKPolygon is dropped after the message so the arrays are not overrun.
            runde = DataGridViewStreckenWinkel.Rows.Count - 1
            If runde > pubSizeVKPolygon Then
                runde = pubSizeVKPolygon
                If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                    MsgBox("Es können maximal " & pubSizeVKPolygon & " Polygonpunkte bestimmt werden!", MsgBoxStyle.Information, "Anzahl Polygonpunkte")
                Else : MsgBox("Only maximal " & pubSizeVKPolygon & " Polygon Points can be defined!", MsgBoxStyle.Information, "Number of Polygon Points")
                End If
            End If
            For i = 1 To runde
                ' Grid row i - 1 fills array index i.
                cellwert = DataGridViewStreckenWinkel.Rows(i - 1).Cells(0).Value
                stext = Convert.ToString(cellwert)
                Distanz(i) = Val(stext.Replace(",", "."))
                cellwert = DataGridViewStreckenWinkel.Rows(i - 1).Cells(1).Value
                stext = Convert.ToString(cellwert)
                Winkel(i) = Val(stext.Replace(",", "."))
                ' The first invalid row ends the handler before any output, so the previous result
                ' grid and plot stay unchanged; distances must be above zero and angles within 0
                ' to 400 gon inclusive.
                If Distanz(i) <= 0 Then
                    If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                        MsgBox("Strecken müssen größer als Null sein!", MsgBoxStyle.Information, "Eingabe")
                    Else : MsgBox("Distances must be greater than Zero!", MsgBoxStyle.Information, "Input")
                    End If
                    Exit Sub
                ElseIf Winkel(i) < 0 Or Winkel(i) > 400 Then
                    If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                        MsgBox("Brechungswinkel müssen im Bereich 0 ... 400 gon liegen!", MsgBoxStyle.Information, "Eingabe")
                    Else : MsgBox("Angles must be between 0 ... 400 gon!", MsgBoxStyle.Information, "Input")
                    End If
                    Exit Sub
                End If
            Next i
        ElseIf pubActiveVK = enumVK.TraverseTwoSided Then
            x0 = Val(TextBoxP0x.Text.Replace(",", ".")) : y0 = Val(TextBoxP0y.Text.Replace(",", "."))
            X = Val(TextBoxP1x.Text.Replace(",", ".")) : Y = Val(TextBoxP1y.Text.Replace(",", "."))
            xN = Val(TextBoxPNx.Text.Replace(",", ".")) : yN = Val(TextBoxPNy.Text.Replace(",", "."))
            xM = Val(TextBoxPMx.Text.Replace(",", ".")) : yM = Val(TextBoxPMy.Text.Replace(",", "."))
            ' Same counting and capping as the one-sided branch; the end points N and M are read
            ' in addition.
            runde = DataGridViewStreckenWinkel.Rows.Count - 1
            If runde > pubSizeVKPolygon Then
                runde = pubSizeVKPolygon
                If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                    MsgBox("Es können maximal " & pubSizeVKPolygon & " Polygonpunkte bestimmt werden!", MsgBoxStyle.Information, "Anzahl Polygonpunkte")
                Else : MsgBox("Only maximal " & pubSizeVKPolygon & " Polygon Points can be defined!", MsgBoxStyle.Information, "Number of Polygon Points")
                End If
            End If
            For i = 1 To runde
                cellwert = DataGridViewStreckenWinkel.Rows(i - 1).Cells(0).Value
                stext = Convert.ToString(cellwert)
                Distanz(i) = Val(stext.Replace(",", "."))
                cellwert = DataGridViewStreckenWinkel.Rows(i - 1).Cells(1).Value
                stext = Convert.ToString(cellwert)
                Winkel(i) = Val(stext.Replace(",", "."))
                If Distanz(i) <= 0 Then
                    If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                        MsgBox("Strecken müssen größer als Null sein!", MsgBoxStyle.Information, "Eingabe")
                    Else : MsgBox("Distances must be greater than Zero!", MsgBoxStyle.Information, "Input")
                    End If
                    Exit Sub
                ElseIf Winkel(i) < 0 Or Winkel(i) > 400 Then
                    If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                        MsgBox("Brechungswinkel müssen im Bereich 0 ... 400 gon liegen!", MsgBoxStyle.Information, "Eingabe")
                    Else : MsgBox("Angles must be between 0 ... 400 gon!", MsgBoxStyle.Information, "Input")
                    End If
                    Exit Sub
                End If
            Next i
        End If
        ' Both routines return the new points in indices 1 to runde, with dx and dy alongside the
        ' coordinates.
        If pubActiveVK = enumVK.TraverseOneSided Then : mpunkt = VKpolyein(x0, y0, X, Y, runde, Distanz, Winkel)
        ElseIf pubActiveVK = enumVK.TraverseTwoSided Then : mpunkt = VKpolybei(x0, y0, X, Y, xN, yN, xM, yM, runde, Distanz, Winkel)
        End If
        'Output der Neupunkt-Koordinaten + Klaffungen
        DataGridViewNeupunkte.Rows.Clear()
        For i = 1 To runde
            ' Coordinates are written with three decimals and the misclosures dx/dy with one,
            ' using the current culture's decimal separator, which is why the save handler
            ' converts commas again.
            valstr(0) = mpunkt(i).x.ToString("0.000")
            valstr(1) = mpunkt(i).y.ToString("0.000")
            valstr(2) = mpunkt(i).dx.ToString("0.0")
            valstr(3) = mpunkt(i).dy.ToString("0.0")
            DataGridViewNeupunkte.Rows.Add(valstr)
        Next
        For i = 1 To runde
            ' Each new point gets a marker and a line back to its predecessor; for the first point
            ' the predecessor is P1 (X, Y), so the drawn chain runs P1, point 1, ..., point runde.
            mpunkt0 = math2scrn(mpunkt(i).x, mpunkt(i).y)
            Call setMarker(mpunkt0.u, mpunkt0.v, True)
            If i = 1 Then : mpuntM1 = math2scrn(X, Y)
            Else : mpuntM1 = math2scrn(mpunkt(i - 1).x, mpunkt(i - 1).y)
            End If
            Call setMarkerLine(mpunkt0.u, mpunkt0.v, mpuntM1.u, mpuntM1.v, True)
        Next i
    End Sub
    Private Sub ButtonSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSave.Click
        Dim runde, i As Integer
        Dim i0 As Long
        Dim stext As String
        Dim cellwert As Object
        Dim mpunkt As mgisPOINTXY
        mpunkt = New mgisPOINTXY
        Dim pname As String = ""
        If pubActiveVK = enumVK.TraverseOneSided Then : pname = "PZE"
        ElseIf pubActiveVK = enumVK.TraverseTwoSided Then : pname = "PZB"
        End If
        ' The two-sided traverse lists its start and end point too, so only the rows between them
        ' are saved; the one-sided traverse lists new points only, and all are saved.
        Dim first As Integer = If(pubActiveVK = enumVK.TraverseOneSided, 1, 2)
        ' As in the compute handler, the last row is not counted.
        runde = DataGridViewNeupunkte.Rows.Count - 1
        ' With runde = 5, the one-sided traverse saves rows 1 to 5, while the two-sided one saves
        ' rows 2 to 4.
        For i = first To runde + 1 - first
            cellwert = DataGridViewNeupunkte.Rows(i - 1).Cells(0).Value
            ' The values are read back from the formatted text, so saved coordinates carry only
            ' the three displayed decimals.
            stext = Convert.ToString(cellwert) : mpunkt.x = Val(stext.Replace(",", "."))
            cellwert = DataGridViewNeupunkte.Rows(i - 1).Cells(1).Value
            stext = Convert.ToString(cellwert) : mpunkt.y = Val(stext.Replace(",", "."))
            ' Each point is stored under "P_VK_PZE" or "P_VK_PZB" with the active color, size and
            ' layer, and the index returned by savePoint is used to highlight it.
            i0 = savePoint("P_VK_" & pname, mpunkt.x, mpunkt.y, pubActiveColor, pubActivePSize, pubActiveLayer, True, 0)
            Call highlightPoint(i0, True)
        Next i
        ' The drawing surface is cleared to white and everything is replotted, so the markers and
        ' lines from the compute step disappear; the scale label is then refreshed from calScale.
        objgr.Clear(Color.White)
        Call plotall(0)
        frmplot.LabelScaleText.Text = "1:" & calScale(0)
    End Sub
    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        ' Closing raises FormClosing, which swaps in a new instance for frmpolygon.
        Me.Close()
    End Sub
End Class

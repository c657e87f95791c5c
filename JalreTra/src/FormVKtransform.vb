Imports JalreTra.ModuleGlobal
Imports JalreTra.ModuleBaseGeod
Imports JalreTra.ModuleBaseGeom
Imports JalreTra.ModulePlotFunctions
Imports JalreTra.ModuleGeodFunctions
Imports JalreTra.ModuleDataExchange

''' <summary>
''' Free stationing (Tag 31 measurement, 32 stake-out). The measurement system (system 1) has the
''' station at its origin; the identical points tie it to the GIS system (system 2) by a plane
''' Helmert transformation. Polar values are a distance and a direction in gon, clockwise from
''' the local +Y axis.
''' </summary>
Public Class FormVKtransform

    ' Parameters of the last "Calculate Parameters": system 1 to GIS and GIS to system 1.
    Private trafoPar As mgisUTtrafoPar
    Private trafoParInv As mgisUTtrafoPar

    ''' <summary>
    ''' Hovering over this form makes its stationing mode the active one, so the shared map-click
    ''' handling refers to this window again. The mode number is kept in Tag.
    ''' </summary>
    Private Sub FormVKtransform_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseEnter
        pubActiveVK = CInt(Me.Tag)
    End Sub

    ''' <summary>
    ''' The mode is read from pubActiveVK here, while the other handlers read Me.Tag. The caller
    ''' must set pubActiveVK before the form loads.
    ''' </summary>
    Private Sub FormVKtransform_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Index 0 is cartesian, 1 polar. Nothing is selected until the user chooses.
        ComboBoxCoordType.Items.Clear()
        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            ComboBoxCoordType.Items.Add("Kartesisch (X/Y)")
            ComboBoxCoordType.Items.Add("Polar (Strecke/Richtung)")
            ComboBoxCoordType.Text = "Bitte wählen!"
        Else
            ComboBoxCoordType.Items.Add("Cartesian (X/Y)")
            ComboBoxCoordType.Items.Add("Polar (Distance/Direction)")
            ComboBoxCoordType.Text = "Please choose!"
        End If

        If pubActiveVK = enumVK.StationingMeasure Then
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then Me.Text = "Freie Stationierung: Aufnahme" Else Me.Text = "Free Stationing: Measurement"
            ButtonMeasPntSave.Visible = True
        ElseIf pubActiveVK = enumVK.StationingStakeOut Then
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then Me.Text = "Freie Stationierung: Absteckung" Else Me.Text = "Free Stationing: Stake-Out"
            ' The stake-out points are picked from the map, which already holds them, so there is
            ' no file to load and nothing to save.
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then ButtonMeasPntLoadPick.Text = "Pick Neupkt." Else ButtonMeasPntLoadPick.Text = "Pick New Pnt."
            ButtonMeasPntSave.Visible = False
        End If
    End Sub

    Private Sub FormVKtransform_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' frmstation is set to a fresh, unloaded instance, so entries and parameters of the
        ' closing form are not reached through that variable afterwards.
        frmstation = New FormVKtransform
    End Sub

    Private Sub ComboBoxCoordType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxCoordType.SelectedIndexChanged
        Dim cunit As String = ""
        Dim sX, sY As String

        ' Degree-based systems are labelled in metres too. Any other unit leaves cunit empty,
        ' which gives headers such as "Distance []".
        If pubCRSMainUnit = enumCRSunit.CRSmeter Or pubCRSMainUnit = enumCRSunit.CRSdeg Then
            cunit = "m"
        ElseIf pubCRSMainUnit = enumCRSunit.CRSfeet Then
            cunit = "ft"
        End If
        ' With no choice made (SelectedIndex -1), the cartesian labels are shown.
        If ComboBoxCoordType.SelectedIndex = 1 Then
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                sX = "Strecke [" & cunit & "]" : sY = "Richtung [gon]"
            Else
                sX = "Distance [" & cunit & "]" : sY = "Direction [gon]"
            End If
        Else
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                sX = "X (Rechts)" : sY = "Y (Hoch)"
            Else
                sX = "X (Easting)" : sY = "Y (Northing)"
            End If
        End If
        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then LabelIdentPntSys1.Text = "Mess-System: " & sX & " / " & sY Else LabelIdentPntSys1.Text = "Meas-System: " & sX & " / " & sY
        ' Measurement: the new points are typed in system 1. Stake-out: they are GIS points and
        ' the results are system-1 values.
        If CInt(Me.Tag) = enumVK.StationingStakeOut Then
            ' In stake-out, columns 1 and 2 keep their designer headers because they hold GIS
            ' coordinates. Only the result columns take the system-1 labels.
            DataGridViewMeasPnt.Columns(4).HeaderText = sX
            DataGridViewMeasPnt.Columns(5).HeaderText = sY
        Else
            LabelMeasPntXorDist.Text = sX
            LabelMeasPntYorDir.Text = sY
            DataGridViewMeasPnt.Columns(1).HeaderText = sX
            DataGridViewMeasPnt.Columns(2).HeaderText = sY
        End If
    End Sub

    Private Sub ButtonIdPntPick_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonIdPntPick.Click
        ' The next map clicks fill the GIS boxes of the identical point (FormJalreTra.MouseUp.vb).
        pubActiveVK = CInt(Me.Tag)
        ' The flag pair is True/False here and False/True in the stake-out pick of
        ' ButtonMeasPntLoadPick_Click. That pair is what tells an identical-point pick from a
        ' new-point pick.
        pubActiveData = enumDATA.AttrOff : pubFirst = True : pubMean = False
    End Sub

    Private Sub ButtonIdPntAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonIdPntAdd.Click
        Dim x, y As Double

        If Not coordTypeChosen() Then Exit Sub
        ' All four boxes must be numeric, and a comma is accepted as the decimal sign. The boxes
        ' are cleared only after the row is added, so a rejected entry stays editable.
        If Not (isNum(TextBoxIdPntXsys1) And isNum(TextBoxIdPntYsys1) And isNum(TextBoxIdPntXsys2) And isNum(TextBoxIdPntYsys2)) Then
            numberMessage() : Exit Sub
        End If
        ' Polar values are stored as local X/Y, so the grid always holds cartesian pairs.
        If Not readSys1(Val(TextBoxIdPntXsys1.Text.Replace(",", ".")), Val(TextBoxIdPntYsys1.Text.Replace(",", ".")), x, y) Then Exit Sub
        ' Columns 0-1 hold local X/Y and columns 2-3 hold GIS X/Y. ButtonCalcTrafoPar_Click reads
        ' them back by these positions.
        DataGridViewIdentPnt.Rows.Add(x, y, Val(TextBoxIdPntXsys2.Text.Replace(",", ".")), Val(TextBoxIdPntYsys2.Text.Replace(",", ".")))
        TextBoxIdPntXsys1.Text = "" : TextBoxIdPntYsys1.Text = ""
        TextBoxIdPntXsys2.Text = "" : TextBoxIdPntYsys2.Text = ""
    End Sub

    Private Sub ButtonCalcTrafoPar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCalcTrafoPar.Click
        Dim i, n As Integer

        ' The arrays run from 1 to n and index 0 is unused. Grid row i-1 goes to array slot i,
        ' which is the indexing VKhelmert2Dpar and VKhelmert2Dtrafo are called with.
        n = DataGridViewIdentPnt.Rows.Count
        Dim x1(n), y1(n), x2(n), y2(n) As Double
        Dim use(n) As Boolean
        For i = 1 To n
            x1(i) = cellVal(DataGridViewIdentPnt, i - 1, 0) : y1(i) = cellVal(DataGridViewIdentPnt, i - 1, 1)
            x2(i) = cellVal(DataGridViewIdentPnt, i - 1, 2) : y2(i) = cellVal(DataGridViewIdentPnt, i - 1, 3)
            use(i) = True
        Next
        ' Every identical point is used (use(i) = True). The parameters are recomputed from the
        ' whole grid on each click.
        trafoPar = VKhelmert2Dpar(x1, y1, x2, y2, use, n)
        LabelTrafoPar.Text = ""
        If Not trafoPar.done Then
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                MsgBox("Mindestens 2 verschiedene identische Punkte erforderlich!", MsgBoxStyle.Information, "Parameter")
            Else
                MsgBox("At least 2 different Identical Points are needed!", MsgBoxStyle.Information, "Parameters")
            End If
            Exit Sub
        End If
        ' The inverse set is computed by swapping the two systems, not by inverting trafoPar.
        ' ButtonCalcNewPnts_Click uses it to bring stake-out points from GIS into system 1.
        trafoParInv = VKhelmert2Dpar(x2, y2, x1, y1, use, n)
        ' Residuals (GIS minus transformed) in 1/100 of the unit, as VKhelmert2Dpar gives them.
        For i = 1 To n
            ' Columns 4 and 5 of each identical point receive its residuals. They are overwritten
            ' on each recalculation.
            DataGridViewIdentPnt.Rows(i - 1).Cells(4).Value = trafoPar.Resx(i)
            DataGridViewIdentPnt.Rows(i - 1).Cells(5).Value = trafoPar.Resy(i)
        Next
        ' The origin of system 1 is the station, so the shift is its GIS position and the rotation
        ' the direction of the local +Y axis.
        LabelTrafoPar.Text = "Station: X = " & Format(trafoPar.Shiftx, "0.000") & "  Y = " & Format(trafoPar.Shifty, "0.000") &
            "  t = " & Format((trafoPar.Rotx + 400) Mod 400, "0.0000") & " gon  m = " & Format(trafoPar.Scalex, "0.000000000")
    End Sub

    Private Sub ButtonMeasPntLoadPick_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonMeasPntLoadPick.Click
        Dim wortsplit() As String
        Dim zeile As String
        Dim dlg As New OpenFileDialog

        ' In stake-out this button only arms map picking. The file dialog below is used in
        ' measurement mode only.
        If CInt(Me.Tag) = enumVK.StationingStakeOut Then
            ' The next map clicks fill the new point boxes (FormJalreTra.MouseUp.vb).
            pubActiveVK = CInt(Me.Tag)
            pubActiveData = enumDATA.AttrOff : pubFirst = False : pubMean = True
            Exit Sub
        End If

        ' One point a line: number, X or distance, Y or direction and an optional height.
        dlg.InitialDirectory = pubNetzDir
        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            dlg.Filter = "Messpunkte (*.txt)|*.txt|Alle Dateien (*.*)|*.*"
            dlg.Title = "Messpunkte laden"
        Else
            dlg.Filter = "Measured Points (*.txt)|*.txt|All Files (*.*)|*.*"
            dlg.Title = "Load Measured Points"
        End If
        ' Any result other than Cancel goes on to read the chosen file.
        If dlg.ShowDialog() = Windows.Forms.DialogResult.Cancel Then Exit Sub

        ' Rows read from the file are appended to the rows already in the grid.
        For Each zeile In IO.File.ReadAllLines(dlg.FileName)
            ' Runs of spaces or tabs count as one separator, and blank lines are skipped.
            wortsplit = zeile.Split(New Char() {" "c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
            If wortsplit.Length = 0 Then Continue For
            ' The point number (field 0) may be any text. Fields 1, 2 and an optional field 3 must
            ' be numeric after commas become dots. Example: "12 105,3 48.2" adds number "12" with
            ' 105.3 and 48.2, while a line with 2 or 5 fields stops reading.
            If (wortsplit.Length = 3 Or wortsplit.Length = 4) AndAlso IsNumeric(wortsplit(1).Replace(",", ".")) AndAlso
               IsNumeric(wortsplit(2).Replace(",", ".")) AndAlso (wortsplit.Length = 3 OrElse IsNumeric(wortsplit(3).Replace(",", "."))) Then
                ' Values are stored as read, as X/Y or as distance/direction. The coordinate type
                ' chosen when ButtonCalcNewPnts_Click runs decides how they are interpreted.
                DataGridViewMeasPnt.Rows.Add(wortsplit(0), Val(wortsplit(1).Replace(",", ".")), Val(wortsplit(2).Replace(",", ".")))
                If wortsplit.Length = 4 Then DataGridViewMeasPnt.Rows(DataGridViewMeasPnt.Rows.Count - 1).Cells(3).Value = Val(wortsplit(3).Replace(",", "."))
            Else
                ' Reading stops at the first bad line; the rows read before it stay.
                If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                    MsgBox("Formatierungsfehler in " & dlg.FileName & "?", MsgBoxStyle.Information, "Datei")
                Else
                    MsgBox("Formatting Error in " & dlg.FileName & "?", MsgBoxStyle.Information, "File")
                End If
                Exit For
            End If
        Next
    End Sub

    Private Sub ButtonMeasPntAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonMeasPntAdd.Click
        Dim nr As String

        ' The height is optional, but if typed it must be numeric.
        If Not (isNum(TextBoxMeasPntXorDist) And isNum(TextBoxMeasPntYorDir)) Or
           (TextBoxMeasPntHeight.Text <> "" And Not isNum(TextBoxMeasPntHeight)) Then
            numberMessage() : Exit Sub
        End If
        ' Without a number the points are counted on.
        nr = TextBoxMeasPntNum.Text
        ' Example: with 3 rows in the grid, an unnumbered point gets "4".
        If nr = "" Then nr = (DataGridViewMeasPnt.Rows.Count + 1).ToString
        DataGridViewMeasPnt.Rows.Add(nr, Val(TextBoxMeasPntXorDist.Text.Replace(",", ".")), Val(TextBoxMeasPntYorDir.Text.Replace(",", ".")))
        If TextBoxMeasPntHeight.Text <> "" Then DataGridViewMeasPnt.Rows(DataGridViewMeasPnt.Rows.Count - 1).Cells(3).Value = Val(TextBoxMeasPntHeight.Text.Replace(",", "."))
        TextBoxMeasPntNum.Text = "" : TextBoxMeasPntXorDist.Text = "" : TextBoxMeasPntYorDir.Text = "" : TextBoxMeasPntHeight.Text = ""
    End Sub

    Private Sub ButtonCalcNewPnts_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCalcNewPnts.Click
        Dim i, n As Integer
        Dim res() As mgisPOINTXY
        Dim puv As mgisPOINTUV
        Dim ri As mgisUTdirAngle

        ' trafoPar.done is False until ButtonCalcTrafoPar_Click succeeds, so new points cannot be
        ' computed before the parameters.
        If Not trafoPar.done Then
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                MsgBox("Bitte zuerst die Parameter berechnen!", MsgBoxStyle.Information, "Parameter")
            Else
                MsgBox("Please calculate the Parameters first!", MsgBoxStyle.Information, "Parameters")
            End If
            Exit Sub
        End If
        If Not coordTypeChosen() Then Exit Sub

        n = DataGridViewMeasPnt.Rows.Count
        Dim xa(n), ya(n) As Double
        ' In stake-out, columns 1 and 2 hold GIS coordinates and are transformed with the inverse
        ' parameters.
        If CInt(Me.Tag) = enumVK.StationingStakeOut Then
            ' GIS points into system 1, shown as X/Y or as distance and direction from the station.
            For i = 1 To n
                xa(i) = cellVal(DataGridViewMeasPnt, i - 1, 1) : ya(i) = cellVal(DataGridViewMeasPnt, i - 1, 2)
            Next
            res = VKhelmert2Dtrafo(xa, ya, trafoParInv, n)
            For i = 1 To n
                If ComboBoxCoordType.SelectedIndex = 1 Then
                    ' Distance and direction are taken from the origin of system 1, the station.
                    ' They go to columns 4 and 5, whose headers
                    ' ComboBoxCoordType_SelectedIndexChanged set to distance and direction.
                    ri = VKriwi(0, 0, res(i).x, res(i).y)
                    DataGridViewMeasPnt.Rows(i - 1).Cells(4).Value = ri.HS
                    DataGridViewMeasPnt.Rows(i - 1).Cells(5).Value = ri.RW
                Else
                    DataGridViewMeasPnt.Rows(i - 1).Cells(4).Value = res(i).x
                    DataGridViewMeasPnt.Rows(i - 1).Cells(5).Value = res(i).y
                End If
            Next
        Else
            For i = 1 To n
                ' All rows are converted before anything is written. One invalid polar row
                ' therefore aborts the run and leaves the grid's earlier results untouched.
                If Not readSys1(cellVal(DataGridViewMeasPnt, i - 1, 1), cellVal(DataGridViewMeasPnt, i - 1, 2), xa(i), ya(i)) Then Exit Sub
            Next
            ' Measured points are transformed into GIS with trafoPar, and each result gets a
            ' marker on the map. Stake-out results are not marked.
            res = VKhelmert2Dtrafo(xa, ya, trafoPar, n)
            For i = 1 To n
                DataGridViewMeasPnt.Rows(i - 1).Cells(4).Value = res(i).x
                DataGridViewMeasPnt.Rows(i - 1).Cells(5).Value = res(i).y
                puv = math2scrn(res(i).x, res(i).y)
                setMarker(puv.u, puv.v, True)
            Next
        End If
    End Sub

    Private Sub ButtonMeasPntSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonMeasPntSave.Click
        Dim i As Integer
        Dim ids As New List(Of Long)

        ' Only computed rows are saved, named "P_VK_FS" and their number.
        For i = 0 To DataGridViewMeasPnt.Rows.Count - 1
            ' A row counts as computed when column 4 is not empty. Rows added after the last
            ' calculation are skipped.
            If Convert.ToString(DataGridViewMeasPnt.Rows(i).Cells(4).Value) <> "" Then
                ' Example: point number 7 is saved as "P_VK_FS7" with its GIS X/Y and the active
                ' colour, size and layer. The returned ids are kept for highlighting.
                ids.Add(savePoint("P_VK_FS" & Convert.ToString(DataGridViewMeasPnt.Rows(i).Cells(0).Value),
                    cellVal(DataGridViewMeasPnt, i, 4), cellVal(DataGridViewMeasPnt, i, 5), pubActiveColor, pubActivePSize, pubActiveLayer, True, 0))
            End If
        Next
        If ids.Count = 0 Then
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                MsgBox("Bitte zuerst die Neupunkte berechnen!", MsgBoxStyle.Information, "Neupunkte")
            Else
                MsgBox("Please calculate the New Points first!", MsgBoxStyle.Information, "New Points")
            End If
            Exit Sub
        End If
        ' The whole map is redrawn before the saved points are highlighted, and the scale label is
        ' refreshed afterwards.
        objgr.Clear(Color.White)
        plotall(0)
        For Each id As Long In ids
            highlightPoint(id, True)
        Next
        frmplot.LabelScaleText.Text = "1:" & calScale(0).ToString()
    End Sub

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Typed system-1 values as local X/Y. Polar: distance greater than 0 and direction 0 ... 400 gon.
    ''' </summary>
    Private Function readSys1(ByVal xOrDist As Double, ByVal yOrDir As Double, ByRef x As Double, ByRef y As Double) As Boolean
        ' Polar input is checked and converted. Cartesian input passes through without range
        ' checks.
        If ComboBoxCoordType.SelectedIndex = 1 Then
            ' A message box explains each rejection, so callers only need to stop on False.
            If xOrDist <= 0 Then
                If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                    MsgBox("Strecken müssen größer als Null sein!", MsgBoxStyle.Information, "Eingabe")
                Else
                    MsgBox("Distances must be greater than Zero!", MsgBoxStyle.Information, "Input")
                End If
                Return False
            ElseIf yOrDir < 0 Or yOrDir > 400 Then
                If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                    MsgBox("Richtungen müssen im Bereich 0 ... 400 gon liegen!", MsgBoxStyle.Information, "Eingabe")
                Else
                    MsgBox("Directions must be between 0 ... 400 gon!", MsgBoxStyle.Information, "Input")
                End If
                Return False
            End If
            ' The direction is turned from gon to radians (factor π/200) and measured clockwise
            ' from +Y. Example: distance 10 at 100 gon gives x = 10·sin(π/2) = 10 and y =
            ' 10·cos(π/2) = 0, a point on the +X axis; at 0 gon it is (0, 10).
            x = xOrDist * Math.Sin(yOrDir * Math.PI / 200) : y = xOrDist * Math.Cos(yOrDir * Math.PI / 200)
        Else
            x = xOrDist : y = yOrDir
        End If
        Return True
    End Function

    Private Function coordTypeChosen() As Boolean
        ' Both adding identical points and computing new points depend on the coordinate type, so
        ' both call this check first.
        If ComboBoxCoordType.SelectedIndex < 0 Then
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                MsgBox("Bitte Koordinaten-Typ wählen!", MsgBoxStyle.Information, "Eingabe")
            Else
                MsgBox("Please choose Coordinate Type!", MsgBoxStyle.Information, "Input")
            End If
            Return False
        End If
        Return True
    End Function

    Private Function isNum(ByVal box As TextBox) As Boolean
        ' Empty text counts as not numeric. A comma is accepted as the decimal sign.
        Return box.Text <> "" AndAlso IsNumeric(box.Text.Replace(",", "."))
    End Function

    Private Sub numberMessage()
        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            MsgBox("Bitte alle Werte numerisch eingeben!", MsgBoxStyle.Information, "Eingabe")
        Else
            MsgBox("Please enter all Values as Numbers!", MsgBoxStyle.Information, "Input")
        End If
    End Sub

    ''' <summary>
    ''' An empty or Nothing cell becomes "" and Val gives 0. Blank cells are therefore read as zero,
    ''' not rejected.
    ''' </summary>
    Private Function cellVal(ByVal grid As DataGridView, ByVal row As Integer, ByVal col As Integer) As Double
        ' Cells hold Doubles or, after editing, text; Val needs "." as the decimal point.
        Return Val(Convert.ToString(grid.Rows(row).Cells(col).Value).Replace(",", "."))
    End Function
End Class

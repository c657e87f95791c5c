Partial Class FormAusgleichung
    Inherits System.Windows.Forms.Form

''' <summary>
''' Cuts the last extLength characters and appends newExt without looking for a dot, e.g.
''' "C:\net\a.kin" with "kot" and 3 gives "C:\net\a.kot". A path shorter than extLength makes
''' Substring throw.
''' </summary>
Private Function changeExtension(ByVal pathFile As String, ByVal newExt As String, ByVal extLength As Integer) As String

    Return pathFile.Substring(0, pathFile.Length - extLength) & newExt

End Function


''' <summary>
''' The checks run in a fixed order, and the first empty input stops the handler with a message in
''' the current language. The checks only catch empty text, not text that fails to parse.
''' </summary>
Private Sub ButtonStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonStart.Click

    Dim succ As Boolean

    Dim newPoint As New mgisPOINTXY
    Dim sysPoint As New mgisPOINTUV

    ' The text "-" means that no file has been chosen.
    If RichTextBoxKoordinaten.Text = "-" Then

        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            MessageBox.Show("Bitte Koordinaten-Datei wählen!", "Eingaben", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            MessageBox.Show("Please choose Coordinate File!", "Input", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
        Exit Sub
    End If
    If RichTextBoxBeobachtungen.Text = "-" Then
        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            MessageBox.Show("Bitte Beobachtungs-Datei wählen!", "Eingaben", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            MessageBox.Show("Please choose Observation File!", "Input", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
        Exit Sub
    End If
    If ComboBoxNetzart.SelectedIndex = -1 Then
        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            MessageBox.Show("Bitte Netz-Dimension wählen!", "Eingaben", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            MessageBox.Show("Please choose Net Dimension!", "Input", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
        Exit Sub
    End If
    If TextBoxGewichtseinheit.Text = "" Then
        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            MessageBox.Show("Bitte Gewichtseinheit angeben!", "Eingaben", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            MessageBox.Show("Please enter Gewichtseinheit!", "Input", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
        Exit Sub
    End If
    If TextBoxRefraktion.Text = "" Then
        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            MessageBox.Show("Bitte Refraktionskoeffizient angeben!", "Eingaben", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            MessageBox.Show("Please enter Refraction Coefficient!", "Input", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
        Exit Sub
    End If
    If TextBoxVarianzfaktor.Text = "" Then
        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            MessageBox.Show("Bitte Varianzfaktor a priori angeben!", "Eingaben", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            MessageBox.Show("Please enter Variance Factor a priori!", "Input", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
        Exit Sub
    End If
    If TextBoxDeltaX.Text = "" Then
        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            MessageBox.Show("Bitte Änderung Delta x angeben!", "Eingaben", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            MessageBox.Show("Please enter Change of Delta x!", "Input", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
        Exit Sub
    End If
    If TextBoxIterationen.Text = "" Then
        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            MessageBox.Show("Bitte maximale Anzahl Iterationen angeben!", "Eingaben", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            MessageBox.Show("Please enter maximum Number of Iterations!", "Input", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
        Exit Sub
    End If
    If TextBoxRegeFaktor.Text = "" Then
        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            MessageBox.Show("Bitte Regewichtungs-Faktor angeben!", "Eingaben", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            MessageBox.Show("Please enter Factor of Regewichtung!", "Input", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
        Exit Sub
    End If

    Dim netAdj As New WinAppTaldelix.Vermaus

    netAdj.Kin = RichTextBoxKoordinaten.Text
    netAdj.Bin = RichTextBoxBeobachtungen.Text
    netAdj.Oin = RichTextBoxOrientierungen.Text
    ' Output, report and graphic paths are derived from the input paths by swapping the last three
    ' characters. The report and the SVG take the observation file's stem.
    netAdj.Kaus = changeExtension(netAdj.Kin, "kot", 3)
    netAdj.Baus = changeExtension(netAdj.Bin, "mot", 3)
    ' "-" means no orientation file, and it is too short for changeExtension, so a fixed name is
    ' used instead.
    If RichTextBoxOrientierungen.Text = "-" Then
        netAdj.Oaus = "lSquNet.oot"
    Else
        netAdj.Oaus = changeExtension(netAdj.Oin, "oot", 3)
    End If
    netAdj.report = changeExtension(netAdj.Bin, "htm", 3)
    netAdj.graphik = changeExtension(netAdj.Bin, "svg", 3)
    ' The combo index is stored 1-based, and the loops below use this value as the number of
    ' CoordsAdj rows per coordinate.
    netAdj.DD = (ComboBoxNetzart.SelectedIndex + 1)
    netAdj.E0 = Double.Parse(TextBoxGewichtseinheit.Text)
    netAdj.KK = Double.Parse(TextBoxRefraktion.Text)
    Dim metricExp As Integer
    ' An empty selection gives index -1 and metricExp 0.
    metricExp = ComboBoxMetrik.SelectedIndex + 1
    ' Indices 0 to 3 give 10^(index): index 0 gives 1 and index 3 gives 1000. Index 4 or higher
    ' gives 0.001. With no selection the result is 0.1.
    If metricExp < 5 Then
        netAdj.FM = 1 / 10 * (10 ^ metricExp)
    Else
        netAdj.FM = 0.001  ' E-3
    End If
    ' This uses the same formula without a cap, so index 0 gives 1 and index 2 gives 100.
    netAdj.FW = 1 / 10 * (10 ^ (ComboBoxWinkel.SelectedIndex + 1))
    netAdj.S00 = Double.Parse(TextBoxVarianzfaktor.Text)
    netAdj.Sdx = Double.Parse(TextBoxDeltaX.Text)
    netAdj.Miter = Integer.Parse(TextBoxIterationen.Text)
    netAdj.Rege = CheckBoxRegewichtung.Checked
    netAdj.FR = Double.Parse(TextBoxRegeFaktor.Text)
    ' The run state is reset before every start, so clicking Start again does not continue a
    ' previous run.
    netAdj.Iter = 0
    netAdj.Stop = False
    ' Delta_x starts at twice Sdx and so begins larger than it, e.g. Sdx 0.001 gives 0.002.
    netAdj.Delta_x = 2 * netAdj.Sdx

    Try
        ' Any exception from in_verm ends the handler with a generic status text, and nothing is
        ' plotted or saved. A False return does not stop the handler: the status and markers are
        ' still shown, and only the save block below needs succ.
        succ = netAdj.in_verm(pubLanguage)
    Catch
        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            RichTextBoxStatus.Text = "Fehler" & vbCrLf & "Runtime Error in DLL. Bitte Eingaben überprüfen (Dateien/Maske)!"
        Else
            RichTextBoxStatus.Text = "Error" & vbCrLf & "Runtime Error in DLL. Please check Input (Files/Mask)"
        End If
        Exit Sub
    End Try
    RichTextBoxStatus.Text = netAdj.Status & ", " & netAdj.Iter & " Iteration(s)" & vbCrLf & netAdj.Fehler

    ' plot blue marker for unknown points
    '-------------------------------------
    For i As Integer = 1 To netAdj.CoordsCnt
        ' With DD = 3, coordinate i takes x from row 3i-1, y from row 3i-2 and the height from row
        ' 3i, so i = 2 reads rows 5, 4 and 6. Otherwise x comes from row DD*i and y from row
        ' DD*i-1, so DD = 2 and i = 2 read rows 4 and 3.
        If netAdj.DD = 3 Then
            newPoint.x = netAdj.CoordsAdj((netAdj.DD * i) - 1, 1)
            newPoint.y = netAdj.CoordsAdj((netAdj.DD * i) - 2, 1)
        Else
            newPoint.x = netAdj.CoordsAdj(netAdj.DD * i, 1)
            newPoint.y = netAdj.CoordsAdj((netAdj.DD * i) - 1, 1)
        End If
        ' Plot coordinates are converted to screen units before the marker is set.
        sysPoint = math2scrn(newPoint.x, newPoint.y)
        setMarker(sysPoint.u, sysPoint.v, True)
    Next i

    ' Points are stored only when the checkbox is set, the adjustment reported success and the net
    ' has at least two dimensions.
    If CheckBoxUebernehmen.Checked = True And succ = True And netAdj.DD >= 2 Then

        Dim labelSchema() As String, changePos() As Boolean, changeText(,) As String, vals() As String
        Dim saveInfo As mgisSAVESCH

        ' The arrays hold indices 0 to 5, but only 0 to num are filled.
        ReDim labelSchema(5)
        ReDim changePos(5), changeText(5, 2), vals(5)
        saveInfo = Nothing

        Dim strDate As String
        Dim strZeit As String
        Dim adjLayer As String
        Dim layerID As Integer
        Dim i As Integer
        Dim schemaID As Long
        Dim num As Integer
        Dim curDate As Date
        Dim zTime As Date
        Dim parentID As Integer
        Dim elemID As Long
        Dim testID As Long
        Dim FirstSave As Boolean
        Dim pointCounter As Long

        ' FirstSave is not changed in this handler, so every coordinate goes through testPoint.
        FirstSave = True
        curDate = Date.Today
        ' The date and time are built without zero padding, so hour 9, minute 5 and second 7 give
        ' "9:5:7". The same timestamp is used for every point of this run.
        strDate = curDate.Day & "." & curDate.Month & "." & curDate.Year
        zTime = Now
        strZeit = zTime.Hour & ":" & zTime.Minute & ":" & zTime.Second

        ' create Layer
        '-------------
        adjLayer = "lSquNet"
        ' A result of 0 is taken as "layer not present". The layer is then appended at the next
        ' layer slot and checked in the plot form's list, whose 0-based index is pubCountLayer -
        ' 1.
        layerID = testLayer(adjLayer)  'create new layer with Strecken
        If layerID = 0 Then  ' new layer 
            pubCountLayer = pubCountLayer + 1
            layerID = pubCountLayer
            pubLayer(pubCountLayer) = adjLayer
            frmplot.CheckedListBoxLayer.Items.Add(adjLayer)
            frmplot.CheckedListBoxLayer.SetItemChecked(pubCountLayer - 1, True)
        End If
        parentID = 1

        ' create Schema
        '--------------
        Dim schemaName As String = netAdj.Kin.Substring(netAdj.Kin.LastIndexOf(IO.Path.DirectorySeparatorChar) + 1, netAdj.Kin.IndexOf(".", netAdj.Kin.LastIndexOf(IO.Path.DirectorySeparatorChar) + 1) - netAdj.Kin.LastIndexOf(IO.Path.DirectorySeparatorChar) - 1)
        ' labelSchema(0) holds the label count as text, and entries 1 to num hold the label names.
        ' changePos and changeText are filled for the same indices.
        num = 3  'number of labels
        labelSchema(0) = CStr(num) : labelSchema(1) = "CoordNumber" : labelSchema(2) = "Time" : labelSchema(3) = "Height"
        For i = 1 To num : changePos(i) = False : changeText(i, 1) = "" : changeText(i, 2) = "" : Next
        ' The schema is named after the coordinate file name between the last path separator and
        ' the first dot after it, e.g. "C:\net\a.kin" gives "a".
        saveInfo = saveSchema(parentID, 0, schemaName, labelSchema, changePos, changeText)
        ' The returned classID is the schema used for every saveData call below.
        schemaID = saveInfo.classID

        elemID = pubCountPoint + 1

        ' save coordinates as Points with Description = Number of Coord (and Time)
        '-------------------------------------------------------------------------
        vals(0) = CStr(num)

        For i = 1 To netAdj.CoordsCnt

            If netAdj.DD = 3 Then
                newPoint.X = netAdj.CoordsAdj((netAdj.DD * i) - 1, 1)
                newPoint.Y = netAdj.CoordsAdj((netAdj.DD * i) - 2, 1)
            Else
                newPoint.X = netAdj.CoordsAdj(netAdj.DD * i, 1)
                newPoint.Y = netAdj.CoordsAdj((netAdj.DD * i) - 1, 1)
            End If


            ' Each point's values are the coordinate number, the run timestamp and, for three
            ' dimensions only, the height from row 3i.
            vals(1) = netAdj.CoordsNum(i)
            vals(2) = strDate & " " & strZeit
            If netAdj.DD = 3 Then
                vals(3) = netAdj.CoordsAdj((netAdj.DD * i), 1).ToString
            Else
                vals(3) = ""
            End If

            If FirstSave = True Then
                ' A nonzero testID is handled as an existing point at these coordinates. That
                ' point's ID is reused and no new point is drawn.
                testID = testPoint(newPoint.X, newPoint.Y)
            Else
                testID = 0
            End If

            If testID = 0 Then
                ' pointCounter grows on both branches, so a new point's name carries its
                ' coordinate's position. If coordinate 2 matches an existing point, coordinate 3
                ' is still named "P-LSQUNET_3".
                pointCounter = pointCounter + 1
                ModuleGlobal.pubImpAreaPoints(1).ID = savePoint("P-LSQUNET_" & pointCounter, newPoint.X, newPoint.Y, pubActiveColor, 2, layerID, True, 0)
                ModuleGlobal.pubImpAreaPoints(1).old = False
                parentID = 1
                elemID = elemID + 1
                succ = saveData(parentID, pubCountPoint, schemaID, vals)
            Else
                pointCounter = pointCounter + 1
                ModuleGlobal.pubImpAreaPoints(1).ID = testID
                ModuleGlobal.pubImpAreaPoints(1).old = True
            End If

            parentID = 1
            elemID = elemID + 1
            ' This runs for new and reused points alike and attaches vals to the ID held in
            ' pubImpAreaPoints(1).
            succ = saveData(parentID, ModuleGlobal.pubImpAreaPoints(1).ID, schemaID, vals)
        Next i
        ' ===== end save coordinates as points =======

        fitToExtent(0)
        ' After the view is fitted to the data, the scale label is refreshed as "1:" plus the
        ' computed scale.
        frmplot.LabelScaleText.Text = "1:" & calScale(0).ToString

    End If
End Sub

Private Sub ButtonExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonExit.Click
    Me.Close()
End Sub


''' <summary>
''' Only the two global modes are set here; no point is picked in this handler.
''' </summary>
Private Sub ButtonPickPoint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonPickPoint.Click

    pubActiveData = enumDATA.AttrOff 'False: reserved for UserInput in all Forms Data-Functions
    pubActiveVK = enumVK.NetworkAdjustment

End Sub

Private Sub ButtonKoordUebernehmen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonKoordUebernehmen.Click

    If ComboBoxKoordStatus.SelectedIndex = -1 Then
        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            MsgBox("Bitte Status wählen!", MsgBoxStyle.Information, "Eingabe")
        Else
            MsgBox("Please choose State!", MsgBoxStyle.Information, "Input")
        End If
        Exit Sub
    End If

    ' IsNumeric follows the current culture, so a decimal comma can pass here; the save handler
    ' turns commas into dots.
    If Not IsNumeric(TextBoxX.Text) Or Not IsNumeric(TextBoxY.Text) Or Not IsNumeric(TextBoxH.Text) Then
        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            MsgBox("Koordinaten müssen numerisch sein!", MsgBoxStyle.Information, "Eingabe")
        Else
            MsgBox("Coordinates must be numeric!", MsgBoxStyle.Information, "Input")
        End If
        Exit Sub
    End If

    If Not IsNumeric(TextBoxKoordNummer.Text) Then
        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            MsgBox("Punktnummer (numerisch) muss eingegeben werden!", MsgBoxStyle.Information, "Eingabe")
        Else
            MsgBox("Point Number (numeric) must be entered!", MsgBoxStyle.Information, "Input")
        End If
        Exit Sub
    End If

    ' countKoord must equal the number of filled grid rows, because the save loop reads rows 1 to
    ' countKoord.
    countKoord = countKoord + 1

    ' Koord in DataGridView übernehmen
    '---------------------------------
    ' Row 0 must be a real row: values written into the grid's new-row line are not kept.
    If DataGridViewKoord.Rows(0).IsNewRow Then DataGridViewKoord.Rows.Insert(0, 1)
    ' The new entry is written to row 0, and a blank row is then inserted above it. Entries
    ' therefore end at rows 1 to n with the newest at row 1: after three adds, rows 1, 2 and 3
    ' hold the third, second and first entry.
    DataGridViewKoord.Item(0, 0).Value = TextBoxKoordNummer.Text
    DataGridViewKoord.Item(1, 0).Value = TextBoxX.Text
    DataGridViewKoord.Item(2, 0).Value = TextBoxY.Text
    DataGridViewKoord.Item(3, 0).Value = TextBoxH.Text
    ' The status is stored as the combo index, not as its text.
    DataGridViewKoord.Item(4, 0).Value = ComboBoxKoordStatus.SelectedIndex

    DataGridViewKoord.Rows.Insert(0, 1)

    If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
        LabelKoordCounter.Text = countKoord & " Punkte"
    Else
        LabelKoordCounter.Text = countKoord & " Points"
    End If

End Sub

''' <summary>
''' Only the input fields are cleared; the grid and countKoord are kept.
''' </summary>
Private Sub ButtonKoordReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonKoordReset.Click

    TextBoxKoordNummer.Text = ""
    TextBoxX.Text = ""
    TextBoxY.Text = ""
    TextBoxH.Text = ""
    ComboBoxKoordStatus.SelectedIndex = -1
    If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
        ComboBoxKoordStatus.Text = "Bitte wählen!"
    Else
        ComboBoxKoordStatus.Text = "Please choose!"
    End If

End Sub

Private Sub ButtonKoordLoeschen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonKoordLoeschen.Click

    Dim RetVal As Integer = 7

    If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
        RetVal = MsgBox("Wollen Sie alle Eingaben im DataView löschen?", MsgBoxStyle.YesNoCancel, "Löschen!")
    Else
        RetVal = MsgBox("Do you want to delete all Entries in DataView?", MsgBoxStyle.YesNoCancel, "Delete!")
    End If
    ' Only Yes clears the grid and the counter; No and Cancel keep both. The label is refreshed in
    ' every case.
    If RetVal = MsgBoxResult.Yes Then
        DataGridViewKoord.Rows.Clear()
        countKoord = 0
    End If
    If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
        LabelKoordCounter.Text = countKoord & " Punkte"
    Else
        LabelKoordCounter.Text = countKoord & " Points"
    End If

End Sub

Private Sub ButtonKoordSpeichern_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonKoordSpeichern.Click

    Dim RetVal As Integer

    ' The last saved path without its extension is offered as the default file name.
    Dim koordString As String = dateiStamm

    frmplot.SaveFileDialog1.InitialDirectory = pubNetzDir
    frmplot.SaveFileDialog1.Filter = "*.kin|*.kin"
    frmplot.SaveFileDialog1.Title = "Output Coordinates"
    frmplot.SaveFileDialog1.FileName = koordString

    RetVal = frmplot.SaveFileDialog1.ShowDialog
    If RetVal = System.Windows.Forms.DialogResult.Cancel Then

        Exit Sub

    Else
        koordString = frmplot.SaveFileDialog1.FileName
        ' The stem is everything before the last dot, so "C:\net\a.kin" gives "C:\net\a".
        dateiStamm = koordString.Substring(0, koordString.LastIndexOf("."))
        Dim freeNum As Integer = FreeFile()
        ' OpenMode.Output creates the file or overwrites an existing one.
        FileOpen(freeNum, koordString, OpenMode.Output)
        Dim point As String
        Dim x As String
        Dim y As String
        Dim h As String
        Dim state As String
        ' The loop goes from the highest row down to row 1, which writes the entries oldest first,
        ' in the order they were added.
        For i As Integer = countKoord To 1 Step -1
            point = DataGridViewKoord.Item(0, i).Value.ToString
            ' Commas are replaced with dots so that the file uses dot decimals whatever the
            ' culture was at input.
            x = DataGridViewKoord.Item(1, i).Value.ToString.Replace(",", ".")
            y = DataGridViewKoord.Item(2, i).Value.ToString.Replace(",", ".")
            h = DataGridViewKoord.Item(3, i).Value.ToString.Replace(",", ".")
            state = DataGridViewKoord.Item(4, i).Value.ToString
            ' Each line holds number, y, x, height and status, separated by spaces. y is written
            ' before x.
            PrintLine(freeNum, point & " " & y & " " & x & " " & h & " " & state)
        Next i
        FileClose(freeNum)
        ' The saved file becomes the coordinate input for the next Start.
        RichTextBoxKoordinaten.Text = koordString

    End If

End Sub
End Class

' Builds two lists in grids, adjustment observations and point orientations, and writes each list
' to a space-separated text file. The observation type combo box decides which input boxes are
' editable and what their labels read. The add handlers check only the enabled boxes and put the
' new entry at the top of the grid. After each add, row 0 is an empty placeholder and the entries
' sit in rows 1 through countBeob or countOrient, newest first. The save handlers rely on this and
' the counters: they read from the counter down to row 1, so each file lists entries oldest first.
' Both save handlers offer dateiStamm as the default name and replace it with the chosen path
' minus its extension.
Partial Public Class FormAusgleichung
    Inherits System.Windows.Forms.Form

    Private Sub ComboBoxBeobTyp_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBoxBeobTyp.SelectedIndexChanged

        ' Every type change starts from empty boxes, so a value typed for one type is never
        ' carried into another. If no branch below matches, such as index -1, the boxes stay
        ' cleared and keep the previous enabled states and labels.
        TextBoxBeobIn.Text = ""
        TextBoxBeobVon.Text = ""
        TextBoxBeobNach.Text = ""
        TextBoxBeobSigmaOrWert1.Text = ""
        TextBoxBeobSigmaOrWert2.Text = ""

        ' Indices 0 and 1 take a point number and its sigma values. Index 0 uses one sigma and
        ' index 1 uses two. From and to stay disabled.
        If ComboBoxBeobTyp.SelectedIndex = 0 Then

            TextBoxBeobIn.Enabled = True
            TextBoxBeobVon.Enabled = False
            TextBoxBeobNach.Enabled = False
            TextBoxBeobSigmaOrWert1.Enabled = True
            TextBoxBeobSigmaOrWert2.Enabled = False
            TextBoxBeobSigmaOrWert1.Text = ""
            TextBoxBeobSigmaOrWert2.Text = ""

            LabelBeobIn.Text = "Nummer in"
            LabelBeobSigmaOrWert1.Text = "Sigma dH"
            LabelBeobSigmaOrWert2.Text = "---"

        ElseIf ComboBoxBeobTyp.SelectedIndex = 1 Then

            TextBoxBeobIn.Enabled = True
            TextBoxBeobVon.Enabled = False
            TextBoxBeobNach.Enabled = False
            TextBoxBeobSigmaOrWert1.Enabled = True
            TextBoxBeobSigmaOrWert2.Enabled = True
            TextBoxBeobSigmaOrWert1.Text = ""
            TextBoxBeobSigmaOrWert2.Text = ""

            LabelBeobIn.Text = "Nummer in"
            LabelBeobSigmaOrWert1.Text = "Sigma X"
            LabelBeobSigmaOrWert2.Text = "Sigma Y"

        ElseIf ComboBoxBeobTyp.SelectedIndex = 2 Then

            ' Indices 2 and 3 lock the sigma boxes and prefill "0.000", giving fixed points. The
            ' add handler still checks the first box as numeric, and "0.000" passes that check.
            TextBoxBeobIn.Enabled = True
            TextBoxBeobVon.Enabled = False
            TextBoxBeobNach.Enabled = False
            TextBoxBeobSigmaOrWert1.Enabled = False
            TextBoxBeobSigmaOrWert2.Enabled = False
            TextBoxBeobSigmaOrWert1.Text = "0.000"
            TextBoxBeobSigmaOrWert2.Text = ""

            LabelBeobIn.Text = "Nummer in"
            LabelBeobSigmaOrWert1.Text = "Sigma dH"
            LabelBeobSigmaOrWert2.Text = "---"

        ElseIf ComboBoxBeobTyp.SelectedIndex = 3 Then

            TextBoxBeobIn.Enabled = True
            TextBoxBeobVon.Enabled = False
            TextBoxBeobNach.Enabled = False
            TextBoxBeobSigmaOrWert1.Enabled = False
            TextBoxBeobSigmaOrWert2.Enabled = False
            TextBoxBeobSigmaOrWert1.Text = "0.000"
            TextBoxBeobSigmaOrWert2.Text = "0.000"

            LabelBeobIn.Text = "Nummer in"
            LabelBeobSigmaOrWert1.Text = "Sigma X"
            LabelBeobSigmaOrWert2.Text = "Sigma Y"

        ElseIf ComboBoxBeobTyp.SelectedIndex = 4 Then

            ' Index 4 is the only type where all five boxes are enabled. Its first box is
            ' relabelled "Dist (1D)". The add handler lets that box stay empty, and the save
            ' handler then drops it from the output line.
            TextBoxBeobIn.Enabled = True
            TextBoxBeobVon.Enabled = True
            TextBoxBeobNach.Enabled = True
            TextBoxBeobSigmaOrWert1.Enabled = True
            TextBoxBeobSigmaOrWert2.Enabled = True
            TextBoxBeobSigmaOrWert1.Text = ""
            TextBoxBeobSigmaOrWert2.Text = ""

            LabelBeobIn.Text = "Dist (1D)"
            LabelBeobSigmaOrWert1.Text = "dH"
            LabelBeobSigmaOrWert2.Text = "Sigma"

        ElseIf ComboBoxBeobTyp.SelectedIndex = 5 Then

            ' Indices 5 and 6 are point-to-point measurements: from and to are required and the
            ' single point box is disabled.
            TextBoxBeobIn.Enabled = False
            TextBoxBeobVon.Enabled = True
            TextBoxBeobNach.Enabled = True
            TextBoxBeobSigmaOrWert1.Enabled = True
            TextBoxBeobSigmaOrWert2.Enabled = True
            TextBoxBeobSigmaOrWert1.Text = ""
            TextBoxBeobSigmaOrWert2.Text = ""

            LabelBeobIn.Text = "Nummer in"
            LabelBeobSigmaOrWert1.Text = "S"
            LabelBeobSigmaOrWert2.Text = "Sigma"

        ElseIf ComboBoxBeobTyp.SelectedIndex = 6 Then

            TextBoxBeobIn.Enabled = False
            TextBoxBeobVon.Enabled = True
            TextBoxBeobNach.Enabled = True
            TextBoxBeobSigmaOrWert1.Enabled = True
            TextBoxBeobSigmaOrWert2.Enabled = True
            TextBoxBeobSigmaOrWert1.Text = ""
            TextBoxBeobSigmaOrWert2.Text = ""

            LabelBeobIn.Text = "Nummer in"
            LabelBeobSigmaOrWert1.Text = "S"
            LabelBeobSigmaOrWert2.Text = "Sigma"

        ElseIf ComboBoxBeobTyp.SelectedIndex = 7 Then

            ' Indices 7 to 9 use the point box plus the to box, but not from. Only the label of
            ' the value box differs between them.
            TextBoxBeobIn.Enabled = True
            TextBoxBeobVon.Enabled = False
            TextBoxBeobNach.Enabled = True
            TextBoxBeobSigmaOrWert1.Enabled = True
            TextBoxBeobSigmaOrWert2.Enabled = True
            TextBoxBeobSigmaOrWert1.Text = ""
            TextBoxBeobSigmaOrWert2.Text = ""

            LabelBeobIn.Text = "Nummer in"
            LabelBeobSigmaOrWert1.Text = "r"
            LabelBeobSigmaOrWert2.Text = "Sigma"

        ElseIf ComboBoxBeobTyp.SelectedIndex = 8 Then

            TextBoxBeobIn.Enabled = True
            TextBoxBeobVon.Enabled = False
            TextBoxBeobNach.Enabled = True
            TextBoxBeobSigmaOrWert1.Enabled = True
            TextBoxBeobSigmaOrWert2.Enabled = True
            TextBoxBeobSigmaOrWert1.Text = ""
            TextBoxBeobSigmaOrWert2.Text = ""

            LabelBeobIn.Text = "Nummer in"
            LabelBeobSigmaOrWert1.Text = "t"
            LabelBeobSigmaOrWert2.Text = "Sigma"

        ElseIf ComboBoxBeobTyp.SelectedIndex = 9 Then

            TextBoxBeobIn.Enabled = True
            TextBoxBeobVon.Enabled = False
            TextBoxBeobNach.Enabled = True
            TextBoxBeobSigmaOrWert1.Enabled = True
            TextBoxBeobSigmaOrWert2.Enabled = True
            TextBoxBeobSigmaOrWert1.Text = ""
            TextBoxBeobSigmaOrWert2.Text = ""

            LabelBeobIn.Text = "Nummer in"
            LabelBeobSigmaOrWert1.Text = "z"
            LabelBeobSigmaOrWert2.Text = "Sigma"

        ElseIf ComboBoxBeobTyp.SelectedIndex = 10 Then

            ' Index 10 needs point, from and to, written in that order by the save handler.
            TextBoxBeobIn.Enabled = True
            TextBoxBeobVon.Enabled = True
            TextBoxBeobNach.Enabled = True
            TextBoxBeobSigmaOrWert1.Enabled = True
            TextBoxBeobSigmaOrWert2.Enabled = True
            TextBoxBeobSigmaOrWert1.Text = ""
            TextBoxBeobSigmaOrWert2.Text = ""

            LabelBeobIn.Text = "Nummer in"
            LabelBeobSigmaOrWert1.Text = "h"
            LabelBeobSigmaOrWert2.Text = "Sigma"

        End If

    End Sub

    Private Sub ButtonBeobUebernehmen_Click(sender As Object, e As EventArgs) Handles ButtonBeobUebernehmen.Click

        ' The checks run in this fixed order, and each failure shows a message in the chosen
        ' language and stops before any row or counter changes.
        If ComboBoxBeobTyp.SelectedIndex = -1 Then
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                MsgBox("Bitte Beobachtungstyp wählen!", MsgBoxStyle.Information, "Eingabe")
            Else
                MsgBox("Please choose Observation Type!", MsgBoxStyle.Information, "Input")
            End If
            Exit Sub
        ElseIf Not IsNumeric(TextBoxBeobSigmaOrWert1.Text) Then
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                MsgBox("Werte müssen numerisch sein!", MsgBoxStyle.Information, "Eingabe")
            Else
                MsgBox("Values must be numeric!", MsgBoxStyle.Information, "Input")
            End If
            Exit Sub
        ElseIf TextBoxBeobSigmaOrWert2.Enabled And Not IsNumeric(TextBoxBeobSigmaOrWert2.Text) Then
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                MsgBox("Werte müssen numerisch sein!", MsgBoxStyle.Information, "Eingabe")
            Else
                MsgBox("Values must be numeric!", MsgBoxStyle.Information, "Input")
            End If
            Exit Sub
        ElseIf TextBoxBeobIn.Enabled And Not IsNumeric(TextBoxBeobIn.Text) And Not ComboBoxBeobTyp.SelectedIndex = 4 Then
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                MsgBox("Punktnummer in (numerisch) muss eingegeben werden!", MsgBoxStyle.Information, "Eingabe")
            Else
                MsgBox("Point Number in (numeric) must be entered!", MsgBoxStyle.Information, "Input")
            End If
            Exit Sub
        ElseIf TextBoxBeobVon.Enabled And Not IsNumeric(TextBoxBeobVon.Text) Then
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                MsgBox("Punktnummer von (numerisch) muss eingegeben werden!", MsgBoxStyle.Information, "Eingabe")
            Else
                MsgBox("Point Number from (numeric) must be entered!", MsgBoxStyle.Information, "Input")
            End If
            Exit Sub
        ElseIf TextBoxBeobNach.Enabled And Not IsNumeric(TextBoxBeobNach.Text) Then
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                MsgBox("Punktnummer nach (numerisch) muss eingegeben werden!", MsgBoxStyle.Information, "Eingabe")
            Else
                MsgBox("Point Number to must (numeric) be entered!", MsgBoxStyle.Information, "Input")
            End If
            Exit Sub
        Else
            ' The counter must match the number of filled rows below the placeholder, because the
            ' save loop reads exactly rows countBeob down to 1.
            countBeob = countBeob + 1

            ' Row 0 must be a real row: values written into the grid's new-row line are not kept.
            If DataGridViewBeob.Rows(0).IsNewRow Then DataGridViewBeob.Rows.Insert(0, 1)
            ' The type index becomes the two-letter code the save handler branches on. Indices 0
            ' and 2 both give "ha", and 1 and 3 both give "la", so fixed and free points differ in
            ' the file only by their values.
            If ComboBoxBeobTyp.SelectedIndex = 0 Then
                DataGridViewBeob.Item(0, 0).Value = "ha"
            ElseIf ComboBoxBeobTyp.SelectedIndex = 1 Then
                DataGridViewBeob.Item(0, 0).Value = "la"
            ElseIf ComboBoxBeobTyp.SelectedIndex = 2 Then
                DataGridViewBeob.Item(0, 0).Value = "ha"
            ElseIf ComboBoxBeobTyp.SelectedIndex = 3 Then
                DataGridViewBeob.Item(0, 0).Value = "la"
            ElseIf ComboBoxBeobTyp.SelectedIndex = 4 Then
                DataGridViewBeob.Item(0, 0).Value = "hu"
            ElseIf ComboBoxBeobTyp.SelectedIndex = 5 Then
                DataGridViewBeob.Item(0, 0).Value = "hs"
            ElseIf ComboBoxBeobTyp.SelectedIndex = 6 Then
                DataGridViewBeob.Item(0, 0).Value = "rs"
            ElseIf ComboBoxBeobTyp.SelectedIndex = 7 Then
                DataGridViewBeob.Item(0, 0).Value = "hr"
            ElseIf ComboBoxBeobTyp.SelectedIndex = 8 Then
                DataGridViewBeob.Item(0, 0).Value = "rw"
            ElseIf ComboBoxBeobTyp.SelectedIndex = 9 Then
                DataGridViewBeob.Item(0, 0).Value = "zd"
            ElseIf ComboBoxBeobTyp.SelectedIndex = 10 Then
                DataGridViewBeob.Item(0, 0).Value = "hw"
            End If

            ' All five boxes are copied as text, disabled ones included. Those are empty because
            ' the type change cleared them, except for the prefilled "0.000".
            DataGridViewBeob.Item(1, 0).Value = TextBoxBeobIn.Text
            DataGridViewBeob.Item(2, 0).Value = TextBoxBeobVon.Text
            DataGridViewBeob.Item(3, 0).Value = TextBoxBeobNach.Text
            DataGridViewBeob.Item(4, 0).Value = TextBoxBeobSigmaOrWert1.Text
            DataGridViewBeob.Item(5, 0).Value = TextBoxBeobSigmaOrWert2.Text

            ' A new empty row pushes the entry just written down to row 1, keeping row 0 free for
            ' the next add. For example, after three adds the rows are blank, third, second,
            ' first.
            DataGridViewBeob.Rows.Insert(0, 1)

            ' The counter label is refreshed only after a successful add.
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                LabelBeobCounter.Text = CStr(countBeob) & " Beobachtungen"
            Else
                LabelBeobCounter.Text = CStr(countBeob) & " Observations"
            End If

        End If

    End Sub

    Private Sub ButtonBeobReset_Click(sender As Object, e As EventArgs) Handles ButtonBeobReset.Click
        ' Setting the index to -1 raises the type-change handler, which clears the boxes. The
        ' prompt text is then shown in the combo box, and the add handler rejects entries until a
        ' type is chosen again.
        ComboBoxBeobTyp.SelectedIndex = -1
        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            ComboBoxBeobTyp.Text = "Bitte wählen!"
        Else
            ComboBoxBeobTyp.Text = "Please choose!"
        End If
        TextBoxBeobIn.Text = ""
        TextBoxBeobVon.Text = ""
        TextBoxBeobNach.Text = ""
        TextBoxBeobSigmaOrWert1.Text = ""
        TextBoxBeobSigmaOrWert2.Text = ""
    End Sub

    Private Sub ButtonBeobLoeschen_Click(sender As Object, e As EventArgs) Handles ButtonBeobLoeschen.Click

        ' The answer starts as No, so only an explicit Yes clears anything. No and Cancel both
        ' leave the grid and counter as they were.
        Dim MsgAns As MsgBoxResult = vbNo

        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            MsgAns = MsgBox("Wollen Sie alle Eingaben im DataView löschen?", MsgBoxStyle.YesNoCancel, "Löschen!")
        Else
            MsgAns = MsgBox("Do you want to delete all Entries in DataView?", MsgBoxStyle.YesNoCancel, "Delete!")
        End If
        ' Clearing the rows and zeroing the counter together keeps the save loop from reading rows
        ' that no longer exist.
        If MsgAns = vbYes Then ' User chose Yes.
            DataGridViewBeob.Rows.Clear()
            countBeob = 0
        End If

        ' The label is rewritten on every answer, which is harmless when nothing was deleted.
        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            LabelBeobCounter.Text = CStr(countBeob) & " Beobachtungen"
        Else
            LabelBeobCounter.Text = CStr(countBeob) & " Observations"
        End If

    End Sub

    Private Sub ButtonBeobSpeichern_Click(sender As Object, e As EventArgs) Handles ButtonBeobSpeichern.Click

        Dim kind As String
        Dim point As String
        Dim ptVon As String
        Dim ptNach As String
        Dim value As String
        Dim sigma As String
        Dim x As Integer
        Dim filename As String
        Dim Datei1 As Integer

        ' The dialog belongs to frmplot and is shared with the orientation save, so its filter,
        ' title and directory are set again on every call.
        filename = dateiStamm
        frmplot.SaveFileDialog1.InitialDirectory = pubNetzDir
        frmplot.SaveFileDialog1.Filter = "*.min|*.min"
        frmplot.SaveFileDialog1.Title = "Output Observations"
        frmplot.SaveFileDialog1.FileName = filename
        ' Cancelling writes nothing and leaves dateiStamm unchanged.
        If frmplot.SaveFileDialog1.ShowDialog = Windows.Forms.DialogResult.Cancel Then

        Else
            filename = frmplot.SaveFileDialog1.FileName

            ' Keeping the path without its extension lets the orientation save offer the same stem
            ' with its own extension.
            dateiStamm = filename.Substring(0, filename.LastIndexOf("."))

            ' FileOpen in Output mode creates the file or overwrites an existing one.
            Datei1 = FreeFile()
            FileOpen(Datei1, filename, OpenMode.Output)

            ' Walking from the counter down to row 1 writes the oldest entry first and skips the
            ' empty placeholder at row 0.
            For x = countBeob To 1 Step -1
                kind = CStr(DataGridViewBeob.Item(0, x).Value)
                point = CStr(DataGridViewBeob.Item(1, x).Value)
                ptVon = CStr(DataGridViewBeob.Item(2, x).Value)
                ptNach = CStr(DataGridViewBeob.Item(3, x).Value)
                ' Commas become periods in the value and sigma fields, so a decimal comma typed in
                ' the boxes is written with a decimal point.
                value = Replace(CStr(DataGridViewBeob.Item(4, x).Value), ",", ".")
                sigma = Replace(CStr(DataGridViewBeob.Item(5, x).Value), ",", ".")
                ' Each code has its own field order. "ha" writes only the point and the first
                ' value, and the second column is left out of the line.
                If kind = "ha" Then
                    PrintLine(Datei1, kind & " " & point & " " & value)
                ElseIf kind = "la" Then
                    PrintLine(Datei1, kind & " " & point & " " & value & " " & sigma)
                ElseIf kind = "hu" Then
                    ' When the optional first box is empty, the trailing field is omitted. For
                    ' example, from 3, to 8, value "1,25" and sigma "0,01" give "hu 3 8 1.25
                    ' 0.01".
                    If point = "" Then
                        PrintLine(Datei1, kind & " " & ptVon & " " & ptNach & " " & value & " " & sigma)
                    Else
                        PrintLine(Datei1, kind & " " & ptVon & " " & ptNach & " " & value & " " & sigma & " " & point)
                    End If
                ElseIf kind = "hs" Then
                    PrintLine(Datei1, kind & " " & ptVon & " " & ptNach & " " & value & " " & sigma)
                ElseIf kind = "rs" Then
                    PrintLine(Datei1, kind & " " & ptVon & " " & ptNach & " " & value & " " & sigma)
                ElseIf kind = "hr" Then
                    PrintLine(Datei1, kind & " " & point & " " & ptNach & " " & value & " " & sigma)
                ElseIf kind = "rw" Then
                    PrintLine(Datei1, kind & " " & point & " " & ptNach & " " & value & " " & sigma)
                ElseIf kind = "zd" Then
                    PrintLine(Datei1, kind & " " & point & " " & ptNach & " " & value & " " & sigma)
                ElseIf kind = "hw" Then
                    ' "hw" is the only code that writes point, from and to together, in that
                    ' order, followed by value and sigma.
                    PrintLine(Datei1, kind & " " & point & " " & ptVon & " " & ptNach & " " & value & " " & sigma)
                End If
            Next

            FileClose(Datei1)

            ' The saved path is shown in the form once the file is closed.
            RichTextBoxBeobachtungen.Text = filename

        End If

    End Sub

    Private Sub ButtonOrientUebernehmen_Click(sender As Object, e As EventArgs) Handles ButtonOrientUebernehmen.Click

        ' The value is checked before the point number, so when both are wrong only the value
        ' message appears.
        If Not IsNumeric(TextBoxOrientUnbekannte.Text) Then
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                MsgBox("Winkelangaben müssen numerisch sein!", MsgBoxStyle.Information, "Eingabe")
            Else
                MsgBox("Angle Values must be numeric!", MsgBoxStyle.Information, "Input")
            End If
            Exit Sub
        ElseIf Not IsNumeric(TextBoxOrientNummer.Text) Then
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                MsgBox("Punktnummer (numerisch) muss eingegeben werden!", MsgBoxStyle.Information, "Eingabe")
            Else
                MsgBox("Point Number (numeric) must be entered!", MsgBoxStyle.Information, "Input")
            End If
            Exit Sub
        Else
            ' The same placeholder scheme as the observation grid applies: entries fill rows 1 to
            ' countOrient, newest first, and the save loop depends on this.
            countOrient = countOrient + 1

            ' Row 0 must be a real row: values written into the grid's new-row line are not kept.
            If DataGridViewOrient.Rows(0).IsNewRow Then DataGridViewOrient.Rows.Insert(0, 1)
            DataGridViewOrient.Item(0, 0).Value = TextBoxOrientNummer.Text
            DataGridViewOrient.Item(1, 0).Value = TextBoxOrientUnbekannte.Text

            ' The blank row inserted here is reused by the next add, because its IsNewRow is
            ' false.
            DataGridViewOrient.Rows.Insert(0, 1)

            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                LabelOrientCounter.Text = CStr(countOrient) & " Orientierungen"
            Else
                LabelOrientCounter.Text = CStr(countOrient) & " Orientations"
            End If

        End If
    End Sub

    ''' <summary>
    ''' Only the two input boxes are cleared. The grid and the counter are untouched.
    ''' </summary>
    Private Sub ButtonOrientReset_Click(sender As Object, e As EventArgs) Handles ButtonOrientReset.Click
        TextBoxOrientNummer.Text = ""
        TextBoxOrientUnbekannte.Text = ""
    End Sub

    Private Sub ButtonOrientLoeschen_Click(sender As Object, e As EventArgs) Handles ButtonOrientLoeschen.Click

        ' The same Yes-only rule applies as for observations: No or Cancel keeps the rows and the
        ' counter.
        Dim MsgAns As MsgBoxResult = vbNo

        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            MsgAns = MsgBox("Wollen Sie alle Eingaben im DataView löschen?", MsgBoxStyle.YesNoCancel, "Löschen!")
        Else
            MsgAns = MsgBox("Do you want to delete all Entries in DataView?", MsgBoxStyle.YesNoCancel, "Delete!")
        End If

        If MsgAns = vbYes Then ' User chose Yes.
            DataGridViewOrient.Rows.Clear()
            countOrient = 0
        End If

        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            LabelOrientCounter.Text = CStr(countOrient) & " Orientierungen"
        Else
            LabelOrientCounter.Text = CStr(countOrient) & " Orientations"
        End If

    End Sub

    Private Sub ButtonOrientSpeichern_Click(sender As Object, e As EventArgs) Handles ButtonOrientSpeichern.Click

        Dim Datei1 As Integer
        Dim filename As String
        Dim x As Integer
        Dim point As String
        Dim orient As String

        ' The shared dateiStamm is offered as the default name, so a stem chosen while saving
        ' observations is suggested here with the .oin filter.
        filename = dateiStamm
        frmplot.SaveFileDialog1.InitialDirectory = pubNetzDir
        frmplot.SaveFileDialog1.Filter = "*.oin|*.oin"
        frmplot.SaveFileDialog1.Title = "Output Orientation"
        frmplot.SaveFileDialog1.FileName = filename
        If frmplot.SaveFileDialog1.ShowDialog = Windows.Forms.DialogResult.Cancel Then

        Else
            filename = frmplot.SaveFileDialog1.FileName

            ' The chosen path without its extension becomes the new shared stem for both save
            ' handlers.
            dateiStamm = filename.Substring(0, filename.LastIndexOf("."))

            Datei1 = FreeFile()
            FileOpen(Datei1, filename, OpenMode.Output)

            ' Rows are written oldest first, one "number value" pair per line.
            For x = countOrient To 1 Step -1
                point = DataGridViewOrient.Item(0, x).Value.ToString
                ' Only the value gets the comma-to-period replacement. For example, number "7"
                ' with value "12,5" is written as "7 12.5".
                orient = DataGridViewOrient.Item(1, x).Value.ToString.Replace(",", ".")
                PrintLine(Datei1, point & " " & orient)
            Next

            FileClose(Datei1)

            RichTextBoxOrientierungen.Text = filename

        End If

    End Sub

End Class

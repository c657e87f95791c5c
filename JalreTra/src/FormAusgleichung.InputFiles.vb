' Loads two space-separated text files chosen by the user into grids on the form: one holds
' orientation entries and the other holds observation entries. Each button handler opens the
' shared OpenFileDialog1 in pubNetzDir and shows the chosen path in a rich text box. It then
' clears its grid and fills it line by line, counting accepted lines in the form field countOrient
' or countBeob. A line that does not match the expected format stops reading there, keeps the rows
' already read, marks the path box dark orange and shows a message; the count label is set either
' way, in the language picked by pubLanguage.
Partial Public Class FormAusgleichung
    Inherits System.Windows.Forms.Form

#Region "Orientierungen"

    Private Sub ButtonOrientierungen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOrientierungen.Click
        OpenFileDialog1.InitialDirectory = pubNetzDir
        OpenFileDialog1.FileName = "-"
        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            OpenFileDialog1.Filter = "Orientierungen (*.oin)|*.oin"
            OpenFileDialog1.Title = "Orientierungs-Datei laden"
        Else
            OpenFileDialog1.Filter = "Orientations (*.oin)|*.oin"
            OpenFileDialog1.Title = "Load Orientation File"
        End If

        Dim dlg As DialogResult
        dlg = OpenFileDialog1.ShowDialog()
        ' On cancel the handler returns before touching anything, so the grid, path box and
        ' counter keep the contents of the previous load.
        If dlg = Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If

        ' The path is read back from this box for FileOpen and for the error text, so the box
        ' always names the file actually read. Resetting the color to white clears the orange mark
        ' left by an earlier failed load.
        RichTextBoxOrientierungen.Text = OpenFileDialog1.FileName
        RichTextBoxOrientierungen.BackColor = System.Drawing.Color.White
        DataGridViewOrient.Rows.Clear()
        ' Row 0 must be a real row: values written into the grid's new-row line are not kept.
        DataGridViewOrient.Rows.Insert(0, 1)

        Dim File As Integer
        ' FreeFile supplies an unused file number for the Visual Basic file functions; FileClose
        ' after the loop releases it.
        File = FreeFile()
        FileOpen(File, RichTextBoxOrientierungen.Text, OpenMode.Input)
        Dim felder() As String
        Dim zeile As String
        ' The counter is reset here so the label reflects only the file just chosen, not earlier
        ' loads.
        countOrient = 0
        Do While Not EOF(File)
            zeile = LineInput(File)
            ' Splitting on a single space means two spaces in a row produce an empty field, so "12
            ' 3.5" gives three fields and fails the count check.
            felder = zeile.Split(CChar(" "))
            ' Split always returns at least one element, so felder(0) exists. An empty line gives
            ' one empty field and counts as a format error. A trailing blank line therefore stops
            ' loading with the error message.
            If felder.Count = 2 And IsNumeric(felder(0)) Then
                ' Only the first field is checked as numeric; the second is stored as text
                ' unchecked. Example: "12 3.5" splits into {"12","3.5"}, Count is 2 and "12" is
                ' numeric, so column 0 gets "12" and column 1 gets "3.5".
                countOrient = countOrient + 1
                DataGridViewOrient.Item(0, 0).Value = felder(0)
                DataGridViewOrient.Item(1, 0).Value = felder(1)
                ' Inserting an empty row at index 0 pushes the just-filled row down, so the grid
                ' lists entries in reverse file order with a blank row on top.
                DataGridViewOrient.Rows.Insert(0, 1)
            Else
                If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                    MsgBox("Formatierungsfehler in " & RichTextBoxOrientierungen.Text & "?", MsgBoxStyle.Information, "Datei")
                Else
                    MsgBox("Formattieng Error in " & RichTextBoxOrientierungen.Text & "?", MsgBoxStyle.Information, "File")
                End If
                RichTextBoxOrientierungen.BackColor = System.Drawing.Color.DarkOrange
                ' Reading stops at the first bad line. Rows already filled stay in the grid and
                ' countOrient holds their number, so the label below still reports a partial
                ' count.
                Exit Do
            End If
        Loop
        FileClose(File)

        ' This runs after both a full read and an early stop, so the label always matches the rows
        ' in the grid.
        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            LabelOrientCounter.Text = CStr(countOrient) & " Orientierungen"
        Else
            LabelOrientCounter.Text = CStr(countOrient) & " Orientations"
        End If

    End Sub

#End Region

#Region "Beobachtungen"

    Private Sub ButtonBeobachtungen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonBeobachtungen.Click

        OpenFileDialog1.InitialDirectory = pubNetzDir
        OpenFileDialog1.FileName = "-"
        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            OpenFileDialog1.Filter = "Beobachtungen (*.min)|*.min"
            OpenFileDialog1.Title = "Beobachtungs-Datei laden (Messungen)"
        Else
            OpenFileDialog1.Filter = "Observations (*.min)|*.min"
            OpenFileDialog1.Title = "Load Observation File (Measurement)"
        End If

        Dim dlg As DialogResult
        dlg = OpenFileDialog1.ShowDialog()
        If dlg = Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If

        RichTextBoxBeobachtungen.Text = OpenFileDialog1.FileName
        RichTextBoxBeobachtungen.BackColor = System.Drawing.Color.White
        ' Clearing first means a new load replaces the previous observations rather than appending
        ' to them.
        DataGridViewBeob.Rows.Clear()
        ' Row 0 must be a real row: values written into the grid's new-row line are not kept.
        DataGridViewBeob.Rows.Insert(0, 1)

        Dim File As Integer
        File = FreeFile()
        FileOpen(File, RichTextBoxBeobachtungen.Text, OpenMode.Input)
        Dim felder() As String
        Dim zeile As String
        ' Reset per load so LabelBeobCounter counts only this file's accepted lines.
        countBeob = 0
        Do While Not EOF(File)
            zeile = LineInput(File)
            felder = zeile.Split(CChar(" "))
            ' Each branch is chosen by the code in the first field plus an exact field count.
            ' AndAlso checks the count before IsNumeric indexes felder(1) or felder(2), so a short
            ' line falls through to the error branch instead of raising an index error. Column 0
            ' always receives the code, and each code maps its remaining fields to columns 1 to 5
            ' differently.
            If felder(0) = "ha" AndAlso felder.Count = 3 AndAlso IsNumeric(felder(1)) Then
                ' Höhendifferenz
                countBeob = countBeob + 1
                DataGridViewBeob.Item(0, 0).Value = felder(0)
                DataGridViewBeob.Item(1, 0).Value = felder(1)
                DataGridViewBeob.Item(4, 0).Value = felder(2)
                DataGridViewBeob.Rows.Insert(0, 1)
            ElseIf felder(0) = "la" AndAlso felder.Count = 4 AndAlso IsNumeric(felder(1)) Then
                ' Streckenmessung
                countBeob = countBeob + 1
                ' The "la" line fills columns 1, 4 and 5 from fields 1 to 3, leaving columns 2 and
                ' 3 blank.
                DataGridViewBeob.Item(0, 0).Value = felder(0)
                DataGridViewBeob.Item(1, 0).Value = felder(1)
                DataGridViewBeob.Item(4, 0).Value = felder(2)
                DataGridViewBeob.Item(5, 0).Value = felder(3)
                DataGridViewBeob.Rows.Insert(0, 1)
            ElseIf felder(0) = "hu" AndAlso (felder.Count = 5 Or felder.Count = 6) AndAlso IsNumeric(felder(1)) AndAlso IsNumeric(felder(2)) Then
                ' "hu" accepts five or six fields. Fields 1 to 4 go to columns 2 to 5, and a sixth
                ' field, when present, goes to column 1. Example: "hu 10 20 5.1 0.3 7" puts "7" in
                ' column 1, "10" in column 2, "20" in column 3, "5.1" in column 4 and "0.3" in
                ' column 5; without the "7", column 1 stays empty.
                countBeob = countBeob + 1
                DataGridViewBeob.Item(0, 0).Value = felder(0)
                If felder.Count = 6 Then
                    DataGridViewBeob.Item(1, 0).Value = felder(5)
                End If
                DataGridViewBeob.Item(2, 0).Value = felder(1)
                DataGridViewBeob.Item(3, 0).Value = felder(2)
                DataGridViewBeob.Item(4, 0).Value = felder(3)
                DataGridViewBeob.Item(5, 0).Value = felder(4)
                DataGridViewBeob.Rows.Insert(0, 1)
            ElseIf felder(0) = "hs" AndAlso felder.Count = 5 AndAlso IsNumeric(felder(1)) AndAlso IsNumeric(felder(2)) Then
                ' Distanzmessung (schräg) Horizontal
                countBeob = countBeob + 1
                ' "hs" and the "rs" branch below share one layout: fields 1 to 4 go to columns 2
                ' to 5 and column 1 stays empty.
                DataGridViewBeob.Item(0, 0).Value = felder(0)
                DataGridViewBeob.Item(2, 0).Value = felder(1)
                DataGridViewBeob.Item(3, 0).Value = felder(2)
                DataGridViewBeob.Item(4, 0).Value = felder(3)
                DataGridViewBeob.Item(5, 0).Value = felder(4)
                DataGridViewBeob.Rows.Insert(0, 1)
            ElseIf felder(0) = "rs" AndAlso felder.Count = 5 AndAlso IsNumeric(felder(1)) AndAlso IsNumeric(felder(2)) Then
                ' Distanzmessung (schräg)
                countBeob = countBeob + 1
                DataGridViewBeob.Item(0, 0).Value = felder(0)
                DataGridViewBeob.Item(2, 0).Value = felder(1)
                DataGridViewBeob.Item(3, 0).Value = felder(2)
                DataGridViewBeob.Item(4, 0).Value = felder(3)
                DataGridViewBeob.Item(5, 0).Value = felder(4)
                DataGridViewBeob.Rows.Insert(0, 1)
            ElseIf felder(0) = "hr" AndAlso felder.Count = 5 AndAlso IsNumeric(felder(1)) AndAlso IsNumeric(felder(2)) Then
                ' rechtwinkliges dr
                countBeob = countBeob + 1
                ' "hr", "rw" and "zd" share one layout: field 1 goes to column 1, column 2 is
                ' skipped, and fields 2 to 4 go to columns 3 to 5.
                DataGridViewBeob.Item(0, 0).Value = felder(0)
                DataGridViewBeob.Item(1, 0).Value = felder(1)
                DataGridViewBeob.Item(3, 0).Value = felder(2)
                DataGridViewBeob.Item(4, 0).Value = felder(3)
                DataGridViewBeob.Item(5, 0).Value = felder(4)
                DataGridViewBeob.Rows.Insert(0, 1)

            ElseIf felder(0) = "rw" AndAlso felder.Count = 5 AndAlso IsNumeric(felder(1)) AndAlso IsNumeric(felder(2)) Then
                ' Horizontalwinkel
                countBeob = countBeob + 1
                DataGridViewBeob.Item(0, 0).Value = felder(0)
                DataGridViewBeob.Item(1, 0).Value = felder(1)
                DataGridViewBeob.Item(3, 0).Value = felder(2)
                DataGridViewBeob.Item(4, 0).Value = felder(3)
                DataGridViewBeob.Item(5, 0).Value = felder(4)
                DataGridViewBeob.Rows.Insert(0, 1)
            ElseIf felder(0) = "zd" AndAlso felder.Count = 5 AndAlso IsNumeric(felder(1)) AndAlso IsNumeric(felder(2)) Then
                ' Zenitdistanz
                countBeob = countBeob + 1
                DataGridViewBeob.Item(0, 0).Value = felder(0)
                DataGridViewBeob.Item(1, 0).Value = felder(1)
                DataGridViewBeob.Item(3, 0).Value = felder(2)
                DataGridViewBeob.Item(4, 0).Value = felder(3)
                DataGridViewBeob.Item(5, 0).Value = felder(4)
                DataGridViewBeob.Rows.Insert(0, 1)
            ElseIf felder(0) = "hw" AndAlso felder.Count = 6 AndAlso IsNumeric(felder(1)) AndAlso IsNumeric(felder(2)) AndAlso IsNumeric(felder(3)) Then
                ' Lageplanwinkel
                countBeob = countBeob + 1
                ' "hw" is the only code that requires three numeric fields, and it fills columns 0
                ' to 5 in field order.
                DataGridViewBeob.Item(0, 0).Value = felder(0)
                DataGridViewBeob.Item(1, 0).Value = felder(1)
                DataGridViewBeob.Item(2, 0).Value = felder(2)
                DataGridViewBeob.Item(3, 0).Value = felder(3)
                DataGridViewBeob.Item(4, 0).Value = felder(4)
                DataGridViewBeob.Item(5, 0).Value = felder(5)
                DataGridViewBeob.Rows.Insert(0, 1)
            Else
                If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                    MsgBox("Formatierungsfehler in " & RichTextBoxBeobachtungen.Text & "?", MsgBoxStyle.Information, "Datei")
                Else
                    MsgBox("Formattieng Error in " & RichTextBoxBeobachtungen.Text & "?", MsgBoxStyle.Information, "File")
                End If
                ' As with orientations, the first unmatched line ends reading. This includes an
                ' empty trailing line, whose single empty field matches no code.
                RichTextBoxBeobachtungen.BackColor = System.Drawing.Color.DarkOrange
                Exit Do
            End If
        Loop
        FileClose(File)

        ' Set after the loop in both outcomes, so a partial load shows the number of rows that
        ' were accepted before the stop.
        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            LabelBeobCounter.Text = CStr(countBeob) & " Beobachtungen"
        Else
            LabelBeobCounter.Text = CStr(countBeob) & " Observations"
        End If

    End Sub

#End Region

End Class

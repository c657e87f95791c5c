' Imports a CSV file into the data schema by letting the user map CSV columns onto attributes of
' an existing or new object class. The prescan handler reads the first line to list the columns
' and checks that every later line has the same field count. Choosing a class fills the attribute
' list, which always ends with X and Y entries. Each add moves one column and one attribute out of
' their lists into the mapping grid and records their positions in indexCSV and indexAttr, so
' prescan and class choice must come before any pairs are added. The read handler requires X and Y
' to be mapped, then passes the mapping, separator, class and scale factors to readCSVdata.
Imports ClassVermausCs
Public Class FormGetCSV

    ''' <summary>
    ''' Maps a position in ComboBoxClasses to a schema index. Combo position 0 is the "create new"
    ''' entry, so the c-th class with grtyp 1 sits at combo position c and is stored in classIDs(c).
    ''' </summary>
    Private classIDs(pubCountSchema) As Int64
    Private separator As String
    ''' <summary>
    ''' Number of fields in the first CSV line, set by the prescan. It also decides how many generic
    ''' attributes a new class gets.
    ''' </summary>
    Private countAttr As Integer
    ''' <summary>
    ''' Schema index of the target class, or -1 when a new class is to be created; it is passed
    ''' unchanged to readCSVdata.
    ''' </summary>
    Private classID As Int64
    Private countPairs As Integer
    ''' <summary>
    ''' indexCSV(k) and indexAttr(k) hold the 1-based CSV column and the attribute position of the
    ''' k-th added pair. Element 0 of each holds the pair count, which is the layout readCSVdata
    ''' receives.
    ''' </summary>
    Private indexCSV(pubSizeData) As Integer
    Private indexAttr(pubSizeData) As Integer

    Private Sub FormGetCSV_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ComboBoxSeparator.Items.Clear()
        ComboBoxSeparator.Items.Add(",")
        ComboBoxSeparator.Items.Add(";")
        ComboBoxSeparator.Items.Add(" ")
        ' The blank text makes the prescan reject the form until a separator is picked or typed.
        ComboBoxSeparator.Text = ""

        ComboBoxClasses.Items.Clear()
        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            ComboBoxClasses.Items.Add("Neue Objektart erzeugen")
        Else
            ComboBoxClasses.Items.Add("Create new Object Class")
        End If

        Dim c As Int32 = 0
        ' Only schema entries with grtyp 1 are offered as target classes, and their positions are
        ' kept in classIDs for the selection handler.
        For i As Int64 = 1 To pubCountSchema
            If pubDataSchema(i).grtyp = 1 Then
                c = c + 1
                ComboBoxClasses.Items.Add(pubGraphSign(pubDataSchema(i).grtyp) & pubDataSchema(i).name)
                classIDs(c) = i
            End If
        Next

        ' These hidden lists run parallel to the visible ones and hold the original column or
        ' attribute number for each entry. They keep that number valid after earlier entries have
        ' been removed.
        ListBoxIndexCSV.Visible = False
        ListBoxIndexAttr.Visible = False

        TextBoxFaktorX.Text = "1.0"
        TextBoxFaktorY.Text = "1.0"

        countPairs = 0

    End Sub

    Private Sub FormGetCSV_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Replaces the shared form variable with a fresh instance, so the next use starts with
        ' empty lists, zero pairs and default factors.
        frmgetcsv = New FormGetCSV

    End Sub

    Private Sub ButtonPrescan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonPrescan.Click
        'Prescan - Start

        If ComboBoxSeparator.SelectedIndex = -1 And ComboBoxSeparator.Text = "" Then
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                MsgBox("Bitte zuerst Trennzeichen wählen oder eingeben!", MsgBoxStyle.Information, "Auswahl")
            Else
                MsgBox("Please choose or enter Separator at first!", MsgBoxStyle.Information, "Choice")
            End If

        ElseIf ComboBoxSeparator.SelectedIndex = -1 And ComboBoxSeparator.Text.Length > 1 Then
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                MsgBox("Bitte nur ein Zeichen als Trennzeichen eingeben!", MsgBoxStyle.Information, "Separator")
            Else
                MsgBox("Please enter just one Character as Separator!", MsgBoxStyle.Information, "Separator")
            End If
        Else
            If ComboBoxSeparator.SelectedIndex = -1 Then
                separator = ComboBoxSeparator.Text
            Else
                separator = ComboBoxSeparator.Items(ComboBoxSeparator.SelectedIndex)
            End If
            countAttr = 0

            Dim filenum As Integer = FreeFile()
            Dim currentRow As String
            Dim rowAttr As String()

            FileOpen(filenum, pubCSVfilename, OpenMode.Input)
            Try

                ' The first line supplies the column captions. Its field count becomes countAttr,
                ' the reference for every later line.
                currentRow = LineInput(filenum)
                rowAttr = currentRow.Split(separator)
                ListBoxCSVdaten.Items.Clear()
                ListBoxIndexCSV.Items.Clear()


                For c As Integer = 0 To rowAttr.Count - 1
                    countAttr = countAttr + 1
                    ListBoxCSVdaten.Items.Add(rowAttr(c))
                    ' Stores the 1-based column number so the entry keeps its original column
                    ' after other entries are removed.
                    ListBoxIndexCSV.Items.Add(c + 1)
                Next


                ' The later lines are read only to compare field counts. On a mismatch the file is
                ' closed, both column lists are emptied and the prescan stops, so no pairs can be
                ' added.
                Do While Not EOF(filenum)
                    'Open and read

                    currentRow = LineInput(filenum)
                    rowAttr = currentRow.Split(separator)

                    'Determine number of columns
                    If rowAttr.Count <> countAttr Then
                        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                            MsgBox("Nicht alle Zeilen haben die gleiche Anzahl Spalten!", MsgBoxStyle.Information, "CSV Daten")
                        Else
                            MsgBox("Not all Rows have the same Number of Columns!", MsgBoxStyle.Information, "CSV Data")
                        End If
                        FileClose(filenum)
                        ListBoxCSVdaten.Items.Clear()
                        ListBoxIndexCSV.Items.Clear()
                        Exit Sub

                    End If

                Loop
            Catch ex As Exception
                ' Any read or split failure is silent: the file is closed and the column lists are
                ' emptied.
                FileClose(filenum)
                ListBoxCSVdaten.Items.Clear()
                ListBoxIndexCSV.Items.Clear()
                Exit Sub
            End Try

            FileClose(filenum)
            'Prescan - End
        End If

    End Sub

    Private Sub ComboBoxClasses_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxClasses.SelectedIndexChanged

        ' -1 is kept for the "create new" choice at position 0. Other positions replace it with
        ' the schema index of the chosen class.
        classID = -1
        If ComboBoxClasses.SelectedIndex = 0 Then
            ListBoxAttribute.Items.Clear()
            ListBoxIndexAttr.Items.Clear()
            classID = -1

            Dim c As Int64 = 0

            ' A new class gets one generic attribute per CSV column except two, which are left for
            ' X and Y. For example, countAttr 5 gives attr1 to attr3, then X with index 4 and Y
            ' with index 5.
            For i As Int64 = 1 To countAttr - 2
                c = c + 1
                ListBoxAttribute.Items.Add("attr" & i.ToString)
                ListBoxIndexAttr.Items.Add(i)
            Next

            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                ListBoxAttribute.Items.Add("X (L/Rechts)")
            Else
                ListBoxAttribute.Items.Add("X (Long/Easting)")
            End If

            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                ListBoxAttribute.Items.Add("Y (B/Hoch)")
            Else
                ListBoxAttribute.Items.Add("Y (Lat/Northing)")
            End If
            ListBoxIndexAttr.Items.Add(c + 1)
            ListBoxIndexAttr.Items.Add(c + 2)

        Else
            ListBoxAttribute.Items.Clear()
            ListBoxIndexAttr.Items.Clear()

            classID = classIDs(ComboBoxClasses.SelectedIndex)

            Dim c As Int64 = 0
            ' Element 0 of aNames holds the attribute count as text, and the names follow from
            ' index 1. X and Y are then numbered count+1 and count+2.
            For i As Int64 = 1 To CLng(pubDataSchema(classID).aNames(0))
                c = c + 1
                ListBoxAttribute.Items.Add(pubDataSchema(classID).aNames(i))
                ListBoxIndexAttr.Items.Add(i)
            Next


            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                ListBoxAttribute.Items.Add("X (L/Rechts)")
            Else
                ListBoxAttribute.Items.Add("X (Long/Easting)")
            End If
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                ListBoxAttribute.Items.Add("Y (B/Hoch)")
            Else
                ListBoxAttribute.Items.Add("Y (Lat/Northing)")
            End If

            ListBoxIndexAttr.Items.Add(c + 1)
            ListBoxIndexAttr.Items.Add(c + 2)

        End If

    End Sub

    Private Sub ButtonAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAdd.Click
        'Copy from ListBox to DataGridView and delete ListBox Entry
        If ListBoxCSVdaten.SelectedIndex = -1 Or ListBoxAttribute.SelectedIndex = -1 Then
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                MsgBox("Bitte zuerst je ein Element wählen!", MsgBoxStyle.Information, "Auswahl")
            Else
                MsgBox("Please choose an Element at first!", MsgBoxStyle.Information, "Choice")
            End If

        Else

            countPairs = countPairs + 1

            ' The pair is written into the blank top row, and then a new empty row is inserted at
            ' index 0, which pushes it down. Pair k therefore ends up at grid row countPairs-k+1.
            ' For example, after three adds the first pair is at row 3 and the third at row 1, and
            ' row 0 stays free for the next add. The grid's new-row line holds no values under
            ' Mono, so the first pair gets an ordinary row.
            If DataGridViewZuordnung.Rows(0).IsNewRow Then DataGridViewZuordnung.Rows.Insert(0, 1)
            DataGridViewZuordnung.Item(0, 0).Value = ListBoxCSVdaten.Items(ListBoxCSVdaten.SelectedIndex)
            DataGridViewZuordnung.Item(1, 0).Value = ListBoxAttribute.Items(ListBoxAttribute.SelectedIndex)

            DataGridViewZuordnung.Rows.Insert(0, 1)

            ' The CSV index is read through the data list's selection because both lists are
            ' parallel.
            indexCSV(countPairs) = CInt(ListBoxIndexCSV.Items(ListBoxCSVdaten.SelectedIndex))
            indexCSV(0) = countPairs
            indexAttr(countPairs) = CInt(ListBoxIndexAttr.Items(ListBoxAttribute.SelectedIndex))
            indexAttr(0) = countPairs

            ' The index lists are removed first because removing the data entry changes its
            ' SelectedIndex, which both RemoveAt calls rely on.
            ListBoxIndexCSV.Items.RemoveAt(ListBoxCSVdaten.SelectedIndex)
            ListBoxCSVdaten.Items.RemoveAt(ListBoxCSVdaten.SelectedIndex)

            ListBoxIndexAttr.Items.RemoveAt(ListBoxAttribute.SelectedIndex)
            ListBoxAttribute.Items.RemoveAt(ListBoxAttribute.SelectedIndex)

        End If
    End Sub

    Private Sub ButtonClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonClear.Click
        'Delete all Entries in DataGridView
        Dim Ergebnis As Integer = vbNo
        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            Ergebnis = MsgBox("Wollen Sie alle Eingaben im DataView löschen?", MsgBoxStyle.YesNoCancel, "Löschen!")
        Else
            Ergebnis = MsgBox("Do you want to delete all Entries in DataView?", MsgBoxStyle.YesNoCancel, "Delete!")
        End If
        ' The default of No keeps the grid.
        If Ergebnis = vbYes Then
            ' Only the grid and the pair count are reset. Columns and attributes removed by
            ' earlier adds stay out of their lists until the prescan or class choice refills them.
            DataGridViewZuordnung.Rows.Clear()
            countPairs = 0
            indexCSV(0) = countPairs
            indexAttr(0) = countPairs
        End If
    End Sub

    Private Sub ButtonLesen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonLesen.Click
        'Start Import

        Dim attrNames(pubSizeData) As String
        Dim attrBounded(pubSizeData) As Boolean
        Dim counter As Integer
        Dim faktor(2) As Double
        Dim attrBounds(pubSizeData, 2) As String
        Dim firstrow As Boolean
        Dim sumPoints As Int64

        ' A paired attribute is removed from the list, so any remaining X or Y caption means that
        ' coordinate has no CSV column.
        For i As Integer = 0 To ListBoxAttribute.Items.Count - 1
            Dim itemText As String = ListBoxAttribute.Items(i).ToString
            If itemText = "X (L/Rechts)" Or itemText = "X (Long/Easting)" Or itemText = "Y (B/Hoch)" Or itemText = "Y (Lat/Northing)" Then
                If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                    MsgBox("Die Koordinaten X und Y müssen zugeordnet werden!", MsgBoxStyle.Information, "Koordinaten")
                Else
                    MsgBox("The Coordinates X and Y must be assigned!", MsgBoxStyle.Information, "Coordinates")
                End If
                Exit Sub
            End If
        Next

        ' A comma is turned into a dot before Val, so "0,5" reads as 0.5. Text Val cannot parse
        ' yields 0 and is rejected below. Index 1 is X, index 2 is Y, and index 0 is unused.
        faktor(1) = Val(TextBoxFaktorX.Text.Replace(",", "."))
        faktor(2) = Val(TextBoxFaktorY.Text.Replace(",", "."))

        If faktor(1) <= 0 Or faktor(2) <= 0 Then
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                MsgBox("Die Faktoren der Koordinaten X und Y müssen größer als Null sein!", MsgBoxStyle.Information, "Faktoren")
            Else
                MsgBox("The Factors of the Coordinates X and Y must be greater than Zero!", MsgBoxStyle.Information, "Factors")
            End If
        Else
            firstrow = CheckBoxErsteZeile.Checked

            counter = 0
            ' Walking the grid rows from countPairs down to 1 restores add order, so attrNames(k)
            ' matches indexCSV(k) and indexAttr(k).
            For i As Integer = countPairs To 1 Step -1
                counter = counter + 1
                ' Grid row 0 is the empty top row, so pair rows run from 1 to countPairs.
                attrNames(counter) = (DataGridViewZuordnung.Item(1, i).Value).ToString
            Next

            ' The name count is stored as text in element 0, matching the aNames layout of the
            ' schema.
            attrNames(0) = CStr(counter)

            For i As Integer = 1 To counter
                ' No value bounds are set for any imported attribute.
                attrBounded(i) = False
                attrBounds(i, 1) = ""
                attrBounds(i, 2) = ""
            Next

            Try
                ' initDone is false only while readCSVdata runs and is set back to true whether
                ' the import succeeds or throws.
                initDone = False
                sumPoints = readCSVdata(pubCSVfilename, _
                                        separator, _
                                        indexCSV, _
                                        indexAttr, _
                                        classID, _
                                        attrNames, _
                                        attrBounded, _
                                        attrBounds, _
                                        faktor, _
                                        firstrow, _
                                        pubCSVidenttest)
                initDone = True

            Catch ex As Exception
                ' A failed import is reported as zero points in the result label.
                sumPoints = 0
                initDone = True
                If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                    MsgBox("Die Datei konnte nicht importiert werden!", MsgBoxStyle.Information, "Import")
                Else
                    MsgBox("The File could not be imported!", MsgBoxStyle.Information, "Import")
                End If
            End Try

            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                LabelErgebnis.Text = sumPoints & " Punkte importiert."
            Else
                LabelErgebnis.Text = sumPoints & " Points imported."
            End If
        End If
    End Sub

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click

        ' Closing raises FormClosing, which replaces the shared form instance.
        Me.Close()

    End Sub

End Class

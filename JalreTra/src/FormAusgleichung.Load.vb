' Sets up the input screen for a network adjustment and loads point coordinates from a file into a
' grid. On load, it fills the network-type, length-unit, angle-unit, point-status and
' observation-type lists in German or English according to pubLanguage. It also writes default
' values into the text boxes and resets countKoord, countBeob, countOrient and dateiStamm. The
' coordinate button reads a chosen .kin file line by line into DataGridViewKoord, counting
' accepted lines in countKoord. Closing the form puts a fresh instance into frmnetzaus, and
' entering it with the mouse publishes its Tag to pubActiveVK.
Partial Public Class FormAusgleichung
    Inherits System.Windows.Forms.Form

#Region "Eigenschaften"

#End Region

    Private Sub FormAusgleichung_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseEnter
        ' Each time the pointer enters the form, its Tag is copied into the shared pubActiveVK.
        pubActiveVK = Tag
    End Sub

    Private Sub FormAusgleichung_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        Dim unitName As String = ""
        ' Metre and degree systems both use "m" as the base length unit. For any other
        ' pubCRSMainUnit, unitName stays empty, so the length list then holds only the bare
        ' prefixes.
        If pubCRSMainUnit = enumCRSunit.CRSmeter Or pubCRSMainUnit = enumCRSunit.CRSdeg Then unitName = "m"
        If pubCRSMainUnit = enumCRSunit.CRSfeet Then unitName = "ft"

        'Netzart
        ComboBoxNetzart.Items.Clear()
        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            ComboBoxNetzart.Items.Add("Höhennetz")
            ComboBoxNetzart.Items.Add("Lagenetz")
            ComboBoxNetzart.Items.Add("Raumnetz")
            ' A prompt text is written instead of selecting an item, so the user must pick the
            ' network type.
            ComboBoxNetzart.Text = "Bitte wählen!"
        Else
            ComboBoxNetzart.Items.Add("1D-Network")
            ComboBoxNetzart.Items.Add("2D-Network")
            ComboBoxNetzart.Items.Add("3D-Network")
            ComboBoxNetzart.Text = "Please choose!"
        End If

        'Gewichtseinheit
        TextBoxGewichtseinheit.Text = Format(1000.0, "0.0")
        ' Format uses the current culture's decimal separator, so on a German system these
        ' defaults appear as "1000,0" and "0,13".
        TextBoxRefraktion.Text = Format(0.13, "0.00")

        'Längenmetrik
        ComboBoxMetrik.Items.Clear()
        ComboBoxMetrik.Items.Add(unitName) ' default SI-Unit in autocad metrisch o. englisch
        ComboBoxMetrik.Items.Add("d" & unitName)
        ComboBoxMetrik.Items.Add("c" & unitName)
        ComboBoxMetrik.Items.Add("m" & unitName)
        ComboBoxMetrik.Items.Add("k" & unitName)
        ' Preselects the bare base unit. For feet, the list reads ft, dft, cft, mft, kft.
        ComboBoxMetrik.SelectedIndex = 0

        'Winkelmetrik
        ComboBoxWinkel.Items.Clear()
        ComboBoxWinkel.Items.Add("gon")
        ComboBoxWinkel.Items.Add("dgon")
        ComboBoxWinkel.Items.Add("cgon")
        ComboBoxWinkel.Items.Add("mgon")
        ' Preselects plain gon as the angle unit.
        ComboBoxWinkel.SelectedIndex = 0

        TextBoxVarianzfaktor.Text = Format(1.0, "0.0")
        TextBoxDeltaX.Text = Format(0.01, "0.00")
        TextBoxIterationen.Text = "1"
        TextBoxRegeFaktor.Text = Format(2.0, "0.0")

        ' Koordinaten-Datei
        countKoord = 0
        ComboBoxKoordStatus.Items.Clear()
        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            ComboBoxKoordStatus.Items.Add("unbekannt")
            ComboBoxKoordStatus.Items.Add("bekannt")
            ComboBoxKoordStatus.Text = "Bitte wählen!"
        Else
            ComboBoxKoordStatus.Items.Add("unknown")
            ComboBoxKoordStatus.Items.Add("known")
            ComboBoxKoordStatus.Text = "Please choose!"
        End If


        ' Beob-Datei
        countBeob = 0
        ComboBoxBeobTyp.Items.Clear()
        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            ComboBoxBeobTyp.Items.Add("Höhenanschluss")
            ComboBoxBeobTyp.Items.Add("Lageanschluss")
            ComboBoxBeobTyp.Items.Add("Höhenfestpunkt")
            ComboBoxBeobTyp.Items.Add("Lagefestpunkt")
            ComboBoxBeobTyp.Items.Add("Höhenunterschied")
            ComboBoxBeobTyp.Items.Add("Horizontalstrecke")
            ComboBoxBeobTyp.Items.Add("Raumstrecke")
            ComboBoxBeobTyp.Items.Add("Horizontalrichtung")
            ComboBoxBeobTyp.Items.Add("Richtungswinkel")
            ComboBoxBeobTyp.Items.Add("Zenitdistanz")
            ComboBoxBeobTyp.Items.Add("Horizontalwinkel")
            ComboBoxBeobTyp.Text = "Bitte wählen!"
        Else
            ComboBoxBeobTyp.Items.Add("Stochastic Height")
            ComboBoxBeobTyp.Items.Add("Stochastic Point")
            ComboBoxBeobTyp.Items.Add("Reference Height")
            ComboBoxBeobTyp.Items.Add("Reference Point")
            ComboBoxBeobTyp.Items.Add("Height Difference")
            ComboBoxBeobTyp.Items.Add("Horizontal Distance")
            ComboBoxBeobTyp.Items.Add("Slope Distance")
            ComboBoxBeobTyp.Items.Add("Horizontal Direction")
            ComboBoxBeobTyp.Items.Add("Bearing Angle")
            ComboBoxBeobTyp.Items.Add("Zenith Distance")
            ComboBoxBeobTyp.Items.Add("Horizontal Angle")
            ComboBoxBeobTyp.Text = "Please choose!"
        End If

        ' Orientierung
        countOrient = 0

        ' Clearing dateiStamm means no file stem is carried into a new session of the form.
        dateiStamm = ""

    End Sub


    Private Sub FormAusgleichung_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' The closing form is replaced in frmnetzaus by a new, not yet loaded instance. The next
        ' time it is shown, Load runs again and every entry starts from its defaults.
        frmnetzaus = New FormAusgleichung
    End Sub


    Private Sub ButtonKoordinaten_Click(sender As System.Object, e As System.EventArgs) Handles ButtonKoordinaten.Click

        Dim fileNum, k As Integer
        Dim wortsplit() As String
        Dim zeile As String

        OpenFileDialog1.InitialDirectory = pubNetzDir
        OpenFileDialog1.FileName = "-"
        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            OpenFileDialog1.Filter = "Koordinaten (*.kin)|*.kin"
            OpenFileDialog1.Title = "Koordinaten-Datei laden"
        Else
            OpenFileDialog1.Filter = "Coordinates (*.kin)|*.kin"
            OpenFileDialog1.Title = "Load Coordinate File"
        End If

        ' Only Cancel aborts, and any other dialog result goes on to read
        ' OpenFileDialog1.FileName.
        Select Case OpenFileDialog1.ShowDialog()
            Case Windows.Forms.DialogResult.Cancel
                Exit Sub
        End Select

        RichTextBoxKoordinaten.Text = OpenFileDialog1.FileName
        ' Resets the colour, which turns DarkOrange when a format error was found in an earlier
        ' load.
        RichTextBoxKoordinaten.BackColor = System.Drawing.Color.White

        ' Tabelle löschen
        DataGridViewKoord.Rows.Clear()
        ' Row 0 must be a real row: values written into the grid's new-row line are not kept.
        DataGridViewKoord.Rows.Insert(0, 1)

        ' FreeFile supplies an unused file number for the VB FileOpen, LineInput, EOF and
        ' FileClose calls that follow.
        fileNum = FreeFile() ' Dateiverweiser besorgen.

        FileOpen(fileNum, RichTextBoxKoordinaten.Text, OpenMode.Input) '' öffnen zum Lesen
        countKoord = 0
        Do While Not EOF(fileNum)   ' Zeilen lesen.

            zeile = LineInput(fileNum)

            ' The line is split on single spaces, so doubled spaces create empty fields and change
            ' the count. A blank line gives one empty field and is rejected.
            wortsplit = zeile.Split(" ")

            ' Formatierung überprüfen
            If wortsplit.Count = 5 And IsNumeric(wortsplit(0)) Then
                countKoord += 1
                ' Fields 1 and 2 are swapped on the way into the grid. For "12 100.0 200.0 5.0 x",
                ' column 1 gets 200.0 and column 2 gets 100.0.
                DataGridViewKoord(0, 0).Value = wortsplit(0)
                DataGridViewKoord(1, 0).Value = wortsplit(2)
                DataGridViewKoord(2, 0).Value = wortsplit(1)
                DataGridViewKoord(3, 0).Value = wortsplit(3)
                DataGridViewKoord(4, 0).Value = wortsplit(4)
                ' A new blank row is inserted at the top, pushing the filled row down. After two
                ' lines, row 0 is empty, row 1 holds the second line and row 2 holds the first.
                DataGridViewKoord.Rows.Insert(0, 1)

            Else
                If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                    MsgBox("Formatierungsfehler in " & RichTextBoxKoordinaten.Text & "?", MsgBoxStyle.Information, "Datei")
                Else
                    MsgBox("Formattieng Error in " & RichTextBoxKoordinaten.Text & "?", MsgBoxStyle.Information, "File")
                End If

                RichTextBoxKoordinaten.BackColor = System.Drawing.Color.DarkOrange
                ' Reading stops at the first rejected line, but rows already added stay in the
                ' grid and remain counted in countKoord.
                Exit Do
            End If
        Loop
        ' Closing the file releases fileNum, whether the loop ran to the end or stopped on an
        ' error.
        FileClose(fileNum)   ' Datei schließen.	

        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            ' The label shows only the accepted lines, e.g. "3 Punkte" if the fourth line failed.
            LabelKoordCounter.Text = Me.countKoord & " Punkte"
        Else
            LabelKoordCounter.Text = Me.countKoord & " Points"
        End If

    End Sub


End Class

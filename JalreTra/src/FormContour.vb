''' <summary>
''' A dialog where the user picks an object class, an attribute holding height values, one of five
''' interpolation methods, a number of threshold steps and a contrast factor, and then starts a
''' contour-level calculation. Loading the form fills the combo boxes. Choosing a class refills the
''' attribute list, so the class must be chosen before the attribute. The compute, stop and toggle
''' buttons share the global flags pubCalContourLevels and pubPlotContourLevels, and each path that
''' changes the picture ends by calling plotall(0). The redraw button only recomputes thresholds
''' from the current step and contrast choices, without recalculating contour levels.
''' </summary>
Public Class FormContour

    Private Sub FormContour_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                                 Handles MyBase.Load
        Dim i As Long

        ComboBoxClass.Items.Clear()
        ' The "-----" entry sits at index 0, so combo index i lines up with pubDataSchema(i); the
        ' compute button rejects index 0 and -1 alike.
        ComboBoxClass.Items.Add("-----")
        For i = 1 To pubCountSchema
            ComboBoxClass.Items.Add(pubDataSchema(i).name)
        Next
        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            ComboBoxClass.Text = "Bitte wählen!"
        Else
            ComboBoxClass.Text = "Please choose!"
        End If
        ComboBoxClass.SelectedIndex = -1

        ComboBoxMethode.Items.Clear()
        ' Combo index k holds pubInterMethods(k + 1); the compute button adds 1 back, so no
        ' selection (-1) becomes method 0.
        For i = 1 To 5
            ComboBoxMethode.Items.Add(pubInterMethods(i))
        Next
        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            ComboBoxMethode.Text = "Bitte wählen!"
        Else
            ComboBoxMethode.Text = "Please choose!"
        End If
        ComboBoxMethode.SelectedIndex = -1

        ComboBoxThreeshold.Items.Clear()
        For i = 1 To 8
            ' The items are 2, 4, 8, … 256; index k means 2 ^ (k + 1) steps, so the default index
            ' 4 gives 32.
            ComboBoxThreeshold.Items.Add((2 ^ i).ToString)
        Next
        ComboBoxThreeshold.SelectedIndex = 4

        ComboBoxKontrast.Items.Clear()
        For i = 1 To 4
            ' The items read 1.00, 0.50, 0.33 and 0.25; index k means 1 / (k + 1), so the default
            ' index 1 gives 0.5.
            ComboBoxKontrast.Items.Add((1 / i).ToString("0.00"))
        Next
        ComboBoxKontrast.SelectedIndex = 1

        Call rdHeightGrid(0)

    End Sub
    Private Sub ComboBoxClass_SelectedIndexChanged(ByVal sender As System.Object, _
                    ByVal e As System.EventArgs) Handles ComboBoxClass.SelectedIndexChanged
        Dim i, j As Long

        ' Index j is used directly as the schema index, because the placeholder at position 0
        ' keeps the offsets equal.
        j = ComboBoxClass.SelectedIndex
        ComboBoxAttrName.Items.Clear()
        ComboBoxAttrName.Items.Add("-----")
        ' Element 0 of aNames holds the attribute count and the names start at 1; the "-----"
        ' entry keeps attribute index i matching aNames(i).
        For i = 1 To CLng(pubDataSchema(j).aNames(0))
            ComboBoxAttrName.Items.Add(pubDataSchema(j).aNames(i))
        Next
        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            ComboBoxAttrName.Text = "Bitte wählen!"
        Else
            ComboBoxAttrName.Text = "Please choose!"
        End If
        ComboBoxAttrName.SelectedIndex = -1
    End Sub

    Private Sub ButtonBerechne_Click(ByVal sender As System.Object, _
                    ByVal e As System.EventArgs) Handles ButtonBerechne.Click
        Dim classIndex As Integer
        Dim nameIndex As Integer
        Dim methode As Integer
        Dim SchichtStufen As Integer
        Dim Kontrast As Double
        Dim success As Boolean

        classIndex = ComboBoxClass.SelectedIndex
        nameIndex = ComboBoxAttrName.SelectedIndex
        ' The +1 undoes the offset from the load handler; with nothing selected the result is 0,
        ' which triggers the method message below.
        methode = ComboBoxMethode.SelectedIndex + 1
        ' This is the same mapping as the load handler, e.g. index 2 gives 2 ^ 3 = 8 steps; the
        ' Double result is stored in an Integer.
        SchichtStufen = 2 ^ (ComboBoxThreeshold.SelectedIndex + 1)
        ' Example: index 3 gives 1 / 4 = 0.25.
        Kontrast = 1 / (ComboBoxKontrast.SelectedIndex + 1)

        ' This rejects both the "-----" placeholder (0) and no selection (-1) for class or
        ' attribute.
        If classIndex <= 0 Or nameIndex <= 0 Then
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                MsgBox("Bitte Objektart und dann Attribut wählen, " & _
                       "das die Höhen-Information enthält!", vbInformation, _
                       "Information")
            Else
                MsgBox("Please choose Object Class and then Attribute which " & _
                       "contains Height Information!", vbInformation, "Information")
            End If

        ElseIf methode = 0 Then
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                MsgBox("Bitte Interpolationsmethode für die Höhen-Information wählen!", _
                       vbInformation, "Methode")
            Else
                MsgBox("Please choose Interpolation Method for the Height Information!", _
                       vbInformation, "Method")
            End If

        ElseIf SchichtStufen = 0 Then
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                MsgBox("Bitte Anzahl Stufen für das Threesholding wählen!", _
                       vbInformation, "Threeshold")
            Else
                MsgBox("Please choose Number of Steps for the Threesholding!", _
                       vbInformation, "Threeshold")
            End If

        ElseIf Kontrast = 0 Then
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                MsgBox("Bitte Skalierungs-Faktor für den Kontrast wählen!", _
                       vbInformation, "Kontrast")
            Else
                MsgBox("Please choose Scaling Factor for the Contrast!", _
                       vbInformation, "Contrast")
            End If

        Else
            ' The red stop button marks a running calculation, and pubCalContourLevels is raised
            ' before the call; ButtonStop_Click clears the flag and turns the button green.
            ButtonStop.BackColor = Color.Red
            ButtonStop.Focus()
            pubCalContourLevels = True

            success = calContourLevels(classIndex, nameIndex, methode, SchichtStufen, Kontrast)

            If success Then
                ' Plotting is enabled only after a successful calculation, and plotall(0) then
                ' redraws.
                pubPlotContourLevels = True
                Call plotall(0)
            ElseIf Not success Then
                If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                    MsgBox("Bitte Auswahl von Objektart und Attribut überprüfen!", _
                           vbInformation, "Fehler")
                Else
                    MsgBox("Please check Selection of Object Class and Attribute!", _
                           vbInformation, "Error")
                End If
            End If
        End If

    End Sub
    Private Sub ButtonStop_Click(ByVal sender As System.Object, _
                    ByVal e As System.EventArgs) Handles ButtonStop.Click
        pubCalContourLevels = False
        pubPlotContourLevels = False
        ButtonStop.BackColor = Color.Green
        ' After both flags are cleared, DoEvents lets pending window messages be handled at once.
        Application.DoEvents()
    End Sub

    Private Sub ButtonHoehenAus_Click(ByVal sender As System.Object, _
                                      ByVal e As System.EventArgs) Handles ButtonHoehenAus.Click
        ' This toggles pubPlotContourLevels; the button text names what the next click will do,
        ' the label colour on frmplot shows the current state, and the picture is redrawn in both
        ' cases.
        If pubPlotContourLevels = True Then
            pubPlotContourLevels = False
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                ButtonHoehenAus.Text = "Höhenplot EIN"
            Else
                ButtonHoehenAus.Text = "Height Plot ON"
            End If
            frmplot.LabelContourLevels.BackColor = Color.LightSalmon

        ElseIf pubPlotContourLevels = False Then
            pubPlotContourLevels = True
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                ButtonHoehenAus.Text = "Höhenplot AUS"
            Else
                ButtonHoehenAus.Text = "Height Plot OFF"
            End If
            frmplot.LabelContourLevels.BackColor = Color.LightSeaGreen
        End If
        Call plotall(0)
    End Sub

    Private Sub ButtonOK_Click(ByVal sender As System.Object, _
                               ByVal e As System.EventArgs) Handles ButtonOK.Click
        Me.Close()

    End Sub

    Private Sub ButtonNeuzeichnen_Click(ByVal sender As System.Object, _
                                      ByVal e As System.EventArgs) Handles ButtonNeuzeichnen.Click
        Dim SchichtStufen As Integer
        Dim Kontrast As Double

        ' This uses the same index-to-value mapping as the compute button, but only calThreesholds
        ' is called, so the class, attribute and method choices are not read here.
        SchichtStufen = 2 ^ (ComboBoxThreeshold.SelectedIndex + 1)
        Kontrast = 1 / (ComboBoxKontrast.SelectedIndex + 1)

        If SchichtStufen = 0 Then
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                MsgBox("Bitte Anzahl Stufen für das Threesholding wählen!", _
                       vbInformation, "Threeshold")
            Else
                MsgBox("Please choose Number of Steps for the Threesholding!", _
                       vbInformation, "Threeshold")
            End If

        ElseIf Kontrast = 0 Then
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                MsgBox("Bitte Skalierungs-Faktor für den Kontrast wählen!", _
                       vbInformation, "Kontrast")
            Else
                MsgBox("Please choose Scaling Factor for the Contrast!", _
                       vbInformation, "Contrast")
            End If

        Else
            Call calThreesholds(SchichtStufen, Kontrast)
            Call plotall(0)
        End If
    End Sub

End Class

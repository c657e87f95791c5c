' Collects the inputs for building contour lines from a height attribute of one object class into
' a line class, then starts calContourLines and shows how many lines it produced. On load the
' combo boxes are filled from the global schema pubDataSchema and the method list pubInterMethods;
' a leading "-----" entry makes each list index equal the schema or attribute index. Picking a
' source or destination class refills that side's attribute list. Calculate checks the choices in
' a fixed order and then runs the calculation under the shared flag pubCalContourLines, which the
' Stop button clears.
Imports ClassVermausCs
Public Class FormContourLines

    ' *** LOAD FORM ****************************************************
    Private Sub FormContourLines_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' ---- local variables
        Dim i, cat As Int64

        ' Degree-based systems get the same metre labels as metric ones. If the unit is neither of
        ' these or feet, both labels keep their designer text.
        If (pubCRSMainUnit = enumCRSunit.CRSmeter Or pubCRSMainUnit = enumCRSunit.CRSdeg) Then
            LabelStaticIntervall.Text = "Intervall in [m]"
            If (pubLanguage = ModuleGlobal.eLanguage.LANGUAGE_GERMAN) Then LabelStaticRaster.Text = "Raster-Auflösung in [m]" Else LabelStaticRaster.Text = "Raster Resolutiong in [m]"
        ElseIf (pubCRSMainUnit = enumCRSunit.CRSfeet) Then
            LabelStaticIntervall.Text = "Intervall in [ft]"
            If (pubLanguage = ModuleGlobal.eLanguage.LANGUAGE_GERMAN) Then LabelStaticRaster.Text = "Raster-Auflösung in [ft]" Else LabelStaticRaster.Text = "Raster Resolution in [ft]"
        End If

        ComboBoxFromClass.Items.Clear()
        ' The placeholder at index 0 shifts every class name to its schema index, so SelectedIndex
        ' can be used as the pubDataSchema index without conversion (schema entries run from 1 to
        ' pubCountSchema).
        ComboBoxFromClass.Items.Add("-----")
        ' add object classes to combo box
        For cat = 1 To pubCountSchema
            ComboBoxFromClass.Items.Add(pubDataSchema(cat).name)
        Next
        If (pubLanguage = ModuleGlobal.eLanguage.LANGUAGE_GERMAN) Then ComboBoxFromClass.Text = "Bitte wählen!" Else ComboBoxFromClass.Text = "Please choose!"
        ComboBoxFromClass.SelectedIndex = -1

        ComboBoxToClass.Items.Clear()
        ComboBoxToClass.Items.Add("-----")
        ' add object classes to combo box
        For cat = 1 To pubCountSchema
            ComboBoxToClass.Items.Add(pubDataSchema(cat).name)
        Next
        If (pubLanguage = ModuleGlobal.eLanguage.LANGUAGE_GERMAN) Then ComboBoxToClass.Text = "Bitte wählen!" Else ComboBoxToClass.Text = "Please choose!"
        ComboBoxToClass.SelectedIndex = -1


        ' No placeholder here, so the method list is zero-based; ButtonCalculate_Click adds 1 to
        ' map it back to pubInterMethods indices 1 to 5.
        ComboBoxMethode.Items.Clear()
        For i = 1 To 5
            ComboBoxMethode.Items.Add(pubInterMethods(i))
        Next
        If (pubLanguage = ModuleGlobal.eLanguage.LANGUAGE_GERMAN) Then ComboBoxMethode.Text = "Bitte wählen!" Else ComboBoxMethode.Text = "Please choose!"
        ComboBoxMethode.SelectedIndex = -1


        ComboBoxIntervall.Items.Clear()
        ComboBoxIntervall.Items.Add("1.0")
        ComboBoxIntervall.Items.Add("2.0")
        ComboBoxIntervall.Items.Add("2.5")
        ComboBoxIntervall.Items.Add("5.0")
        ComboBoxIntervall.Items.Add("10.0")
        ComboBoxIntervall.Items.Add("20.0")
        ComboBoxIntervall.Items.Add("25.0")
        ComboBoxIntervall.Items.Add("50.0")
        ComboBoxIntervall.Items.Add("100.0")
        ' Index 4 preselects "10.0" as the default height interval.
        ComboBoxIntervall.SelectedIndex = 4

        ComboBoxRaster.Items.Clear()
        ComboBoxRaster.Items.Add("5.0")
        ComboBoxRaster.Items.Add("10.0")
        ComboBoxRaster.Items.Add("20.0")
        ComboBoxRaster.Items.Add("50.0")
        ComboBoxRaster.Items.Add("100.0")
        ComboBoxRaster.Items.Add("200.0")
        ComboBoxRaster.Items.Add("500.0")
        ComboBoxRaster.Items.Add("1000.0")
        ComboBoxRaster.Items.Add("2000.0")
        ' Index 3 preselects "50.0" as the default grid spacing.
        ComboBoxRaster.SelectedIndex = 3


        ' Preview is the default, so nothing is stored unless the user picks Storage (saveMode is
        ' read from RadioButtonStorage).
        RadioButtonPreview.Checked = True
        RadioButtonStorage.Checked = False
    End Sub

    ' *** SELECT CLASS ****************************************************
    Private Sub ComboBoxFromClass_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxFromClass.SelectedIndexChanged
        ' ---- local variables
        Dim i, cat, anz_attr As Int64

        ' Because of the "-----" entry, the selected index is the schema index of the class.
        cat = ComboBoxFromClass.SelectedIndex

        ComboBoxFromAttrName.Items.Clear()
        ComboBoxFromAttrName.Items.Add("-----")
        ' add attributes to combo box
        anz_attr = pubDataSchema(cat).aNames(0)
        For i = 1 To anz_attr
            ComboBoxFromAttrName.Items.Add(pubDataSchema(cat).aNames(i))
        Next
        If (pubLanguage = ModuleGlobal.eLanguage.LANGUAGE_GERMAN) Then ComboBoxFromAttrName.Text = "Bitte wählen!" Else ComboBoxFromAttrName.Text = "Please choose!"
        ComboBoxFromAttrName.SelectedIndex = -1
    End Sub

    ' *** SELECT CLASS ****************************************************
    Private Sub ComboBoxToClass_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxToClass.SelectedIndexChanged
        ' ---- local variables
        Dim cat, i, anz_attr As Int64


        cat = ComboBoxToClass.SelectedIndex


        ' Only classes whose grtyp is 2 are accepted as destination; the warning text calls these
        ' line classes.
        If (pubDataSchema(cat).grtyp <> 2) Then
            MsgBox("The selected Object Class is not of Type Line!", MsgBoxStyle.Information, "Warning")
            ' Emptying the attribute list leaves toAttr at -1, so Calculate refuses to run until a
            ' valid destination is chosen.
            ComboBoxToAttrName.Items.Clear()
        Else
            ComboBoxToAttrName.Items.Clear()
            ComboBoxToAttrName.Items.Add("-----")
            ' add attributes to combo box
            anz_attr = pubDataSchema(cat).aNames(0)
            For i = 1 To anz_attr
                ComboBoxToAttrName.Items.Add(pubDataSchema(cat).aNames(i))
            Next
            If (pubLanguage = ModuleGlobal.eLanguage.LANGUAGE_GERMAN) Then ComboBoxToAttrName.Text = "Bitte wählen!" Else ComboBoxToAttrName.Text = "Please choose!"
            ComboBoxToAttrName.SelectedIndex = -1
        End If
    End Sub

    ' *** CALCULATE BUTTON ****************************************************
    Private Sub ButtonCalculate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCalculate.Click
        ' ---- local variables
        Dim fromAttr, toAttr, fromClass, toClass,
        interMethod, interIntervall, rasterResol As Int32
        Dim heightStep, raster As Double
        Dim result As Int32
        Dim saveMode As Boolean


        fromClass = ComboBoxFromClass.SelectedIndex
        fromAttr = ComboBoxFromAttrName.SelectedIndex
        toClass = ComboBoxToClass.SelectedIndex
        toAttr = ComboBoxToAttrName.SelectedIndex
        ' Adding 1 maps the zero-based list to indices 1 to 5. It also turns "nothing selected"
        ' (-1) into 0, which the checks below test for.
        interMethod = ComboBoxMethode.SelectedIndex + 1
        ' These two indices serve only the empty-selection checks; the numeric values passed on
        ' come from the item text below.
        interIntervall = ComboBoxIntervall.SelectedIndex + 1
        rasterResol = ComboBoxRaster.SelectedIndex + 1
        ' Val reads the item text as a number with a dot as decimal separator. For example, "2.5"
        ' gives heightStep = 2.5, and the default "50.0" gives raster = 50.
        heightStep = Val(ComboBoxIntervall.SelectedItem)
        raster = Val(ComboBoxRaster.SelectedItem)
        saveMode = RadioButtonStorage.Checked


        ' Index 0 is the "-----" placeholder and -1 means nothing chosen; neither is a real class
        ' or attribute.
        If (fromClass <= 0 Or fromAttr <= 0) Then
            If (pubLanguage = ModuleGlobal.eLanguage.LANGUAGE_GERMAN) Then
                MsgBox("Bitte Objektart und dann Attribut wählen, das die Höhen-Information enthält!", MsgBoxStyle.Information, "Höhen-Information")
            Else
                MsgBox("Please choose Object Class and then Attribute which contains Height Information!", MsgBoxStyle.Information, "Height Information")
            End If
        ElseIf (toClass <= 0 Or toAttr <= 0) Then
            If (pubLanguage = ModuleGlobal.eLanguage.LANGUAGE_GERMAN) Then
                MsgBox("Bitte Objektart und dann Attribut wählen, das die Höhen-Information enthält!", MsgBoxStyle.Information, "Speicherort")
            Else
                MsgBox("Please choose Object Class and then Attribute which contains Height Information!", MsgBoxStyle.Information, "Destination")
            End If
        ElseIf (interMethod = 0) Then
            If (pubLanguage = ModuleGlobal.eLanguage.LANGUAGE_GERMAN) Then
                MsgBox("Bitte Interpolationsmethode für die Höhen-Information wählen!", MsgBoxStyle.Information, "Methode")
            Else
                MsgBox("Please choose Interpolation Method for the Height Information!", MsgBoxStyle.Information, "Method")
            End If
        ElseIf (interIntervall = 0) Then
            If (pubLanguage = ModuleGlobal.eLanguage.LANGUAGE_GERMAN) Then
                MsgBox("Bitte Intervall für die Interpolation wählen!", MsgBoxStyle.Information, "Intervall")
            Else
                MsgBox("Please choose Intervall for the Interpolation!", MsgBoxStyle.Information, "Intervall")
            End If
        ElseIf (rasterResol = 0) Then
            If (pubLanguage = ModuleGlobal.eLanguage.LANGUAGE_GERMAN) Then
                MsgBox("Bitte Raster-Auflösung für das Punktgitter wählen!", MsgBoxStyle.Information, "Rasterpunkte")
            Else
                MsgBox("Please choose Raster Resolution for the Point Grid!", MsgBoxStyle.Information, "Raster Points")
            End If
        Else
            ' The Stop button turns red while a run is active, and focus moves to it so the user
            ' can cancel easily.
            ButtonStop.BackColor = Color.Red
            ButtonStop.Focus()
            ' Set before each run so that a stop from an earlier run does not carry over;
            ' ButtonStop_Click sets this shared flag back to False.
            pubCalContourLines = True

            ' generate the contour lines
            result = calContourLines(fromClass, fromAttr, toClass, toAttr, interMethod, heightStep, raster, saveMode)
            ' show in a label the results
            If (pubLanguage = ModuleGlobal.eLanguage.LANGUAGE_GERMAN) Then
                LabelResult.Text = result.ToString + " Höhenlinien generiert!"
            Else
                LabelResult.Text = result.ToString + " Contour Lines generated!"
            End If
        End If
    End Sub

    ' *** OK BUTTON ****************************************************
    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        Me.Close()
    End Sub

    ' *** STOP BUTTON ****************************************************
    Private Sub ButtonStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonStop.Click
        ' Clears the shared flag that Calculate set, and the green button shows that a stop was
        ' requested.
        pubCalContourLines = False
        ButtonStop.BackColor = Color.Green
        ' DoEvents lets the form handle its pending messages right away, such as repainting the
        ' button.
        Application.DoEvents()
    End Sub
End Class

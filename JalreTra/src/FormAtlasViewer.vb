' Lets the user pick a feature category and one of its names, then fills the separate query window
' (frmquery) with a matching class, attribute, DISTINCT operator and value. It can also zoom to
' the current selection and list each selected feature's bounding box. The category combo's item
' order is shared by both SelectedIndexChanged handlers: index 0 to 5 picks both the name list and
' the pubDataSchema entry 1 to 6. The query window has to be opened with ButtonOpenQuery before a
' name is chosen.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Imports ClassVermausCs.ClassGrafik
Imports ClassVermausCs.ClassWinsystem
Imports ClassVermausCs.ClassFileSystem

Public Class FormAtlasViewer

    ''' <summary>
    ''' Adds the six categories in a fixed order that the index checks in both selection handlers
    ''' depend on, so reordering them here means changing those handlers too. Placeholder and hint
    ''' texts follow pubLanguage, with German only for LANGUAGE_GERMAN and English for any other
    ''' value. The query button, both combo boxes and the zoom button start disabled.
    ''' </summary>
    Private Sub FormAtlasViewer_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ComboBoxFeatureCateg.Items.Clear()
        ComboBoxFeatureCateg.Items.Add("Countries")
        ComboBoxFeatureCateg.Items.Add("Lakes")
        ComboBoxFeatureCateg.Items.Add("Rivers")
        ComboBoxFeatureCateg.Items.Add("Cities")
        ComboBoxFeatureCateg.Items.Add("Peaks")
        ComboBoxFeatureCateg.Items.Add("Sanctuaries")
        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            ComboBoxFeatureCateg.Text = "Bitte Kategorie wählen!"
        Else
            ComboBoxFeatureCateg.Text = "Please select Category!"
        End If
        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            LabelRemarkQuery.Text = "Nach Auswahl im Abfrage-Fenster Query drücken!"
            LabelRemark1.Text = "Text-Layer Capitals, BigCities, AllCities, "
            LabelRemark2.Text = "PeaksNames, PeaksHeights und Sanctuaries "
            LabelRemark3.Text = "in JalreTra Toolbox nach Belieben ein-/ausschalten!"
        Else
            LabelRemarkQuery.Text = "After Choice press Query in Query Window!"
            LabelRemark1.Text = "Text-Layers Capitals, BigCities, AllCities, "
            LabelRemark2.Text = "PeaksNames, PeaksHeights and Sanctuaries "
            LabelRemark3.Text = "to set on/off in the JalreTra Toolbox at discretion!"
        End If
        ButtonOpenQuery.Enabled = False
        ComboBoxFeatureCateg.Enabled = False
        ComboBoxNameList.Enabled = False
        ButtonZoomToResult.Enabled = False
    End Sub

    ''' <summary>
    ''' Clearing first makes a category switch replace the names rather than append to them. Any
    ''' index outside 0 to 5 leaves the name list empty.
    ''' </summary>
    Private Sub ComboBoxFeatureCateg_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxFeatureCateg.SelectedIndexChanged
        ComboBoxNameList.Items.Clear()
        Dim i As Integer
        If ComboBoxFeatureCateg.SelectedIndex = 0 Then
            ' The loop starts at 1, so item 0 of each list is never shown; a list of 4 items adds
            ' items 1, 2 and 3, and a list of 0 or 1 items adds nothing.
            For i = 1 To pubAtlasListCountries.Count - 1
                ComboBoxNameList.Items.Add(pubAtlasListCountries.Item(i))
            Next
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                ComboBoxNameList.Text = "Bitte Land wählen!"
            Else
                ComboBoxNameList.Text = "Please select Country!"
            End If
        ElseIf ComboBoxFeatureCateg.SelectedIndex = 1 Then
            For i = 1 To pubAtlasListLakes.Count - 1
                ComboBoxNameList.Items.Add(pubAtlasListLakes.Item(i))
            Next
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                ComboBoxNameList.Text = "Bitte See wählen!"
            Else
                ComboBoxNameList.Text = "Please select Lake!"
            End If
        ElseIf ComboBoxFeatureCateg.SelectedIndex = 2 Then
            For i = 1 To pubAtlasListRivers.Count - 1
                ComboBoxNameList.Items.Add(pubAtlasListRivers.Item(i))
            Next
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                ComboBoxNameList.Text = "Bitte Fluss wählen!"
            Else
                ComboBoxNameList.Text = "Please select River!"
            End If
        ElseIf ComboBoxFeatureCateg.SelectedIndex = 3 Then
            For i = 1 To pubAtlasListCities.Count - 1
                ComboBoxNameList.Items.Add(pubAtlasListCities.Item(i))
            Next
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                ComboBoxNameList.Text = "Bitte Stadt wählen!"
            Else
                ComboBoxNameList.Text = "Please select City!"
            End If
        ElseIf ComboBoxFeatureCateg.SelectedIndex = 4 Then
            For i = 1 To pubAtlasListPeaks.Count - 1
                ComboBoxNameList.Items.Add(pubAtlasListPeaks.Item(i))
            Next
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                ComboBoxNameList.Text = "Bitte Berggipfel wählen!"
            Else
                ComboBoxNameList.Text = "Please select Peak!"
            End If
        ElseIf ComboBoxFeatureCateg.SelectedIndex = 5 Then
            For i = 1 To pubAtlasListSanctuaries.Count - 1
                ComboBoxNameList.Items.Add(pubAtlasListSanctuaries.Item(i))
            Next
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                ComboBoxNameList.Text = "Bitte Heiligtum wählen!"
            Else
                ComboBoxNameList.Text = "Please select Sanctuary!"
            End If
        End If
    End Sub

    ''' <summary>
    ''' Refuses to fill the query window unless it exists undisposed and is visible.
    ''' </summary>
    Private Sub ComboBoxNameList_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxNameList.SelectedIndexChanged
        If (frmquery.IsDisposed) Or (frmquery.Visible = False) Then
            MsgBox("Please click 'Open Query'!", vbInformation, "Window")
            Exit Sub
        End If
        Dim attrName As String = "name"
        ' Category index k selects the class named by pubDataSchema(k + 1), for example Rivers (2)
        ' uses pubDataSchema(3). Lakes (1) is the only category whose name attribute is "name1".
        If ComboBoxFeatureCateg.SelectedIndex = 0 Then
            frmquery.ComboBoxClass.SelectedIndex = frmquery.ComboBoxClass.Items.IndexOf(pubDataSchema(1).name)
            attrName = "name"
        ElseIf ComboBoxFeatureCateg.SelectedIndex = 1 Then
            frmquery.ComboBoxClass.SelectedIndex = frmquery.ComboBoxClass.Items.IndexOf(pubDataSchema(2).name)
            attrName = "name1"
        ElseIf ComboBoxFeatureCateg.SelectedIndex = 2 Then
            frmquery.ComboBoxClass.SelectedIndex = frmquery.ComboBoxClass.Items.IndexOf(pubDataSchema(3).name)
            attrName = "name"
        ElseIf ComboBoxFeatureCateg.SelectedIndex = 3 Then
            frmquery.ComboBoxClass.SelectedIndex = frmquery.ComboBoxClass.Items.IndexOf(pubDataSchema(4).name)
            attrName = "name"
        ElseIf ComboBoxFeatureCateg.SelectedIndex = 4 Then
            frmquery.ComboBoxClass.SelectedIndex = frmquery.ComboBoxClass.Items.IndexOf(pubDataSchema(5).name)
            attrName = "name"
        ElseIf ComboBoxFeatureCateg.SelectedIndex = 5 Then
            frmquery.ComboBoxClass.SelectedIndex = frmquery.ComboBoxClass.Items.IndexOf(pubDataSchema(6).name)
            attrName = "name"
        End If
        ' IndexOf returns -1 when the text is not an item, and setting SelectedIndex to -1 leaves
        ' that combo box without a selection rather than failing.
        frmquery.ComboBoxAttrNameSel.SelectedIndex = frmquery.ComboBoxAttrNameSel.Items.IndexOf(attrName)
        frmquery.ComboBoxAttrName.SelectedIndex = frmquery.ComboBoxAttrName.Items.IndexOf(attrName)
        frmquery.ComboBoxOperator.SelectedIndex = frmquery.ComboBoxOperator.Items.IndexOf("DISTINCT")
        ' Under Option Strict Off the selected item, an Object, is converted to String implicitly.
        frmquery.TextBoxAttrValue.Text = ComboBoxNameList.Items(ComboBoxNameList.SelectedIndex)
        frmquery.BringToFront()
    End Sub

    Private Sub ButtonOpenQuery_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOpenQuery.Click
        ' The query window is created anew on each click, so frmquery always refers to the most
        ' recent window. pubActiveQuery is set before it opens.
        pubActiveQuery = enumQUERYTYPE.QUERYattr
        frmquery = Nothing
        frmquery = New FormAbfrage()
        ' setLanguage runs after the new window exists and before it is shown.
        setLanguage(0)
        ' The query window copies its Tag into pubActiveQuery whenever the mouse enters it.
        frmquery.Tag = enumQUERYTYPE.QUERYattr
        frmquery.Show()
    End Sub

    ''' <summary>
    ''' The listing is built only after zoomToSelected and getSelectionProperties have both run, and
    ''' it reads pubAtlasListSelection.
    ''' </summary>
    Private Sub ButtonZoomToResult_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonZoomToResult.Click
        zoomToSelected(0)
        getSelectionProperties(0)
        ' Clearing first keeps repeated clicks from stacking old results.
        RichTextBoxQueryResult.Text = ""
        Dim n As Long
        ' One line per selected feature, numbered from 1 and holding its x range after "L:" and
        ' its y range after "B:". For example, xmin 7.5, xmax 10.25, ymin 46.2 and ymax 47.8 give
        ' "1 L: 007.50<010.25, B: 46.20<47.80". An empty selection leaves the box blank.
        For n = 0 To pubAtlasListSelection.Count - 1
            RichTextBoxQueryResult.Text = RichTextBoxQueryResult.Text + (n + 1).ToString + " L: " + Format(pubAtlasListSelection.Item(n).boundary.xmin, "000.00") _
                + "<" + Format(pubAtlasListSelection.Item(n).boundary.xmax, "000.00") _
                + ", B: " + Format(pubAtlasListSelection.Item(n).boundary.ymin, "00.00") + "<" + Format(pubAtlasListSelection.Item(n).boundary.ymax, "00.00") + vbNewLine
        Next n
    End Sub

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        Me.Close()
    End Sub
End Class

''' <summary>
''' Shows the schema's object classes and their attributes as a two-level tree, lets the user edit
''' the selected node through one shared set of controls, and writes the edits back into
''' pubDataSchema. Load builds the nodes and gives each a fixed-width key in its Tag: "ocls" plus a
''' three-digit class index, or "attr" plus that index, "#" and a two-digit attribute index.
''' AfterSelect parses this key into classID, attrID and changeType and fills the controls. The save
''' button acts on those three fields, so it always applies to the node selected last. Saving an
''' object class also refreshes that class's entry in the plot form's checked list.
''' </summary>
Public Class FormSchTreeView

    ' Treenode für die Objektarten
    Private objektartNode(pubCountSchema) As TreeNode

    ' Treenode für die Objektart-Attribute
    Private attributeNode(pubCountSchema, pubSizeData) As TreeNode

    ''' <summary>
    ''' 1-based index into pubDataSchema, set by AfterSelect from the node's Tag and read by the
    ''' save handler.
    ''' </summary>
    Private classID As Long
    Private attrID As Integer
    
    ''' <summary>
    ''' Holds "attr" or "ocls" after a selection; until then it matches neither, so saving does
    ''' nothing.
    ''' </summary>
    Private changeType As String

    ''' _____________________________________________________________________
    ''' Form Load: Die Tree-View-Ansicht von Schema.
    Private Sub FormSchTreeView_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Durchgang von Objektart
        For k As Long = 1 To pubCountSchema

            ' Objektart 'k'
            objektartNode(k) = TreeViewSchema.Nodes.Add(pubDataSchema(k).name)
            ' For example, k = 5 gives "ocls005". The three-digit width is what Substring(4, 3) in
            ' AfterSelect depends on.
            objektartNode(k).Tag = "ocls" & Format(k, "000")
            ' Green marks an active class and OrangeRed an inactive one; the save handler uses the
            ' same colours.
            If pubDataSchema(k).activ Then
                objektartNode(k).ForeColor = Color.Green
            ElseIf Not pubDataSchema(k).activ Then
                objektartNode(k).ForeColor = Color.OrangeRed
            End If

            ' Durchgang von jede Eigenschaft von Objektart
            For i As Long = 1 To pubDataSchema(k).aNames(0)

                attributeNode(k, i) = objektartNode(k).Nodes.Add(pubDataSchema(k).aNames(i))
                ' For example, class 5, attribute 7 gives "attr005#07".
                attributeNode(k, i).Tag = "attr" & Format(k, "000") & "#" & Format(i, "00")

            Next

        Next

        ' The combo starts with the limit choices but with no entry selected, because no node is
        ' selected yet.
        ComboBoxAttrBounded.Items.Clear()
        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            ComboBoxAttrBounded.Items.Add("nicht beschränkt")
        Else
            ComboBoxAttrBounded.Items.Add("not limited")
        End If
        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            ComboBoxAttrBounded.Items.Add("beschränkt")
        Else
            ComboBoxAttrBounded.Items.Add("limited")
        End If
        ComboBoxAttrBounded.SelectedIndex = -1

    End Sub

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        Me.Close()
    End Sub

    Private Sub TreeViewSchema_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeViewSchema.AfterSelect

        ' Every node created in Load has a Tag, so each selected node yields a key here.
        Dim changeObjekt As String = e.Node.Tag.ToString
        Dim positionTrenner As Integer

        ' Fall-1: Attribut der Objektart selektiert
        If changeObjekt.Substring(0, 4) = "attr" Then

            changeType = "attr"

            positionTrenner = changeObjekt.IndexOf("#")
            ' The three digits convert implicitly to a number, so "attr005#07" gives classID 5 and
            ' attrID 7.
            classID = changeObjekt.Substring(4, 3)
            attrID = changeObjekt.Substring(positionTrenner + 1, 2)

            TextBoxAttrName.Text = pubDataSchema(classID).aNames(attrID)

            ' The same combo shows either the limit choice or the active state, so its items are
            ' rebuilt on every selection.
            ComboBoxAttrBounded.Items.Clear()
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                ComboBoxAttrBounded.Items.Add("nicht beschränkt")
            Else
                ComboBoxAttrBounded.Items.Add("not limited")
            End If
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                ComboBoxAttrBounded.Items.Add("beschränkt")
            Else
                ComboBoxAttrBounded.Items.Add("limited")
            End If
            ' For attributes, index 0 means not limited and index 1 means limited.
            If Not pubDataSchema(classID).bounded(attrID) Then
                ComboBoxAttrBounded.SelectedIndex = 0
            Else
                ComboBoxAttrBounded.SelectedIndex = 1
            End If

            TextBoxAttrMinBound.Text = pubDataSchema(classID).minBound(attrID).ToString
            TextBoxAttrMaxBound.Text = pubDataSchema(classID).maxBound(attrID).ToString

            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                LabelStaticAttrName.Text = "Attribut: Name"
                LabelStaticAttrBounded.Text = "Einschränkungen"
                LabelStaticAttrMinBound.Text = "untere Grenze"
                LabelStaticAttrMaxBound.Text = "obere Grenze"
            Else
                LabelStaticAttrName.Text = "Attribute: Name"
                LabelStaticAttrBounded.Text = "Limitations"
                LabelStaticAttrMinBound.Text = "lower Limit"
                LabelStaticAttrMaxBound.Text = "upper Limit"
            End If

        End If
        ' Fall-2: Objektart selektiert
        If changeObjekt.Substring(0, 4) = "ocls" Then

            changeType = "ocls"

            classID = changeObjekt.Substring(4, 3)

            ' The name text box is reused for the class name.
            TextBoxAttrName.Text = pubDataSchema(classID).name

            ComboBoxAttrBounded.Items.Clear()
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                ComboBoxAttrBounded.Items.Add("aktiv")
            Else
                ComboBoxAttrBounded.Items.Add("active")
            End If
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                ComboBoxAttrBounded.Items.Add("inaktiv")
            Else
                ComboBoxAttrBounded.Items.Add("inactive")
            End If
            ' For classes, index 0 means active and index 1 means inactive; the save handler
            ' relies on this order.
            If pubDataSchema(classID).activ Then
                ComboBoxAttrBounded.SelectedIndex = 0
            Else
                ComboBoxAttrBounded.SelectedIndex = 1
            End If

            ' The bound fields do not apply to a class, so they are cleared here.
            TextBoxAttrMinBound.Text = ""
            TextBoxAttrMaxBound.Text = ""

            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                LabelStaticAttrName.Text = "Objektart: Name"
                LabelStaticAttrBounded.Text = "Status"
                LabelStaticAttrMinBound.Text = "-"
                LabelStaticAttrMaxBound.Text = "-"
            Else
                LabelStaticAttrName.Text = "Object Class: Name"
                LabelStaticAttrBounded.Text = "State"
                LabelStaticAttrMinBound.Text = "-"
                LabelStaticAttrMaxBound.Text = "-"
            End If

        End If


    End Sub

    Private Sub ButtonSaveAttr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSaveAttr.Click

        ' Prefix shown before the class name in the plot form's list.
        Dim markSign As String

        ' Fall_1: Attribut
        If changeType = "attr" Then

            pubDataSchema(classID).aNames(attrID) = TextBoxAttrName.Text

            ' The combo index is mapped back to bounded using the attribute meaning set in
            ' AfterSelect.
            If ComboBoxAttrBounded.SelectedIndex = 0 Then
                pubDataSchema(classID).bounded(attrID) = False
            Else
                pubDataSchema(classID).bounded(attrID) = True
            End If

            pubDataSchema(classID).minBound(attrID) = TextBoxAttrMinBound.Text
            pubDataSchema(classID).maxBound(attrID) = TextBoxAttrMaxBound.Text

            ' Only the tree label changes here; the attribute's position in the tree stays the
            ' same.
            attributeNode(classID, attrID).Text = pubDataSchema(classID).aNames(attrID)

        End If
        ' Fall_2: Objektart
        If changeType = "ocls" Then

            pubDataSchema(classID).name = TextBoxAttrName.Text
            ' The class meaning applies here: index 0 means active.
            If ComboBoxAttrBounded.SelectedIndex = 0 Then
                pubDataSchema(classID).activ = True
                objektartNode(classID).ForeColor = Color.Green
            Else
                pubDataSchema(classID).activ = False
                objektartNode(classID).ForeColor = Color.OrangeRed
            End If

            ' Objektart im Baum der Ansicht
            objektartNode(classID).Text = pubDataSchema(classID).name

            ' Status der Objektart
            markSign = "   "
            ' grtyp values 1 to 3 select a sign from pubGraphSign; any other value keeps the
            ' three-space prefix.
            If pubDataSchema(classID).grtyp = 1 Then
                markSign = pubGraphSign(1)
            ElseIf pubDataSchema(classID).grtyp = 2 Then
                markSign = pubGraphSign(2)
            ElseIf pubDataSchema(classID).grtyp = 3 Then
                markSign = pubGraphSign(3)
            End If

            ' Fuer CheckedListBox in der Form Plot wird Objektart neu aktualisiert
            frmplot.CheckedListBoxClass.Items(classID - 1) = markSign & pubDataSchema(classID).name

            ' Objektart ist aktiviert
            If pubDataSchema(classID).activ Then
                ' The item's check mark follows the class's active state.
                frmplot.CheckedListBoxClass.SetItemChecked(classID - 1, True)
            ElseIf Not pubDataSchema(classID).activ Then
                frmplot.CheckedListBoxClass.SetItemChecked(classID - 1, False)
            End If

        End If

    End Sub

End Class

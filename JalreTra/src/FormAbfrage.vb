''' <summary>
''' A single form runs either a geometric (rectangle) query or an attributive query. Its mode comes
''' from the shared pubActiveQuery rather than from its own state. Load sets the title, fills the
''' class list, hides the controls of the other mode and fills the operator and combine lists.
''' Picking a class fills the three attribute lists. The Query button checks the inputs, clears the
''' selection with unselect(0) and runs queryGeometry or queryAttribute. It then shows the count and
''' redraws with the hits highlighted.
''' </summary>
Public Class FormAbfrage

    Private Sub FormAbfrage_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseEnter

        ' The Tag holds the query kind. Load and ButtonQuery read the shared pubActiveQuery, not
        ' the Tag, so hovering makes this form's mode the active one when more than one query form
        ' is open.
        pubActiveQuery = Me.Tag
        
    End Sub

    Private Sub FormAbfrage_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim i As Long

        ' If pubActiveQuery matches neither kind, the title is left unchanged.
        If pubActiveQuery = enumQUERYTYPE.QUERYgeom Then
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                Me.Text = "geometrische Abfrage"
            Else
                Me.Text = "geometric Query"
            End If
        ElseIf pubActiveQuery = enumQUERYTYPE.QUERYattr Then
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                Me.Text = "attributive Abfrage"
            Else
                Me.Text = "attibutive Query"
            End If
        End If

        ComboBoxClass.Items.Clear()

        ' The placeholder takes index 0, so combo index i maps to pubDataSchema(i), which the loop
        ' fills from 1 to pubCountSchema. Choosing "-----" gives class index 0.
        ComboBoxClass.Items.Add("-----")
        For i = 1 To pubCountSchema
            ComboBoxClass.Items.Add(pubDataSchema(i).name)
        Next i

        ' Geometric mode hides every attribute-condition control but keeps ComboBoxAttrNameSel,
        ' which both modes require.
        If pubActiveQuery = enumQUERYTYPE.QUERYgeom Then
            ComboBoxAttrName.Visible = False
            ComboBoxOperator.Visible = False
            TextBoxAttrValue.Visible = False
            ComboBoxVerknuepf.Visible = False
            ComboBoxAttrName2.Visible = False
            ComboBoxOperator2.Visible = False
            TextBoxAttrValue2.Visible = False
            LabelStaticAnd.Visible = True
        ElseIf pubActiveQuery = enumQUERYTYPE.QUERYattr Then
            TextBoxXmin.Visible = False
            LabelStaticX.Visible = False
            TextBoxXmax.Visible = False
            TextBoxYmin.Visible = False
            LabelStaticY.Visible = False
            TextBoxYmax.Visible = False
            LabelStaticAnd.Visible = False

            ' The second condition row moves up to Top 67, into the space left by the hidden
            ' coordinate boxes.
            ComboBoxVerknuepf.Top = 67
            ComboBoxAttrName2.Top = 67
            ComboBoxOperator2.Top = 67
            TextBoxAttrValue2.Top = 67

            ' Items come from pubQueryComp(1..8), so combo index k holds pubQueryComp(k+1).
            ' ButtonQuery relies on this +1 when it computes the comparison code.
            ComboBoxOperator.Items.Clear()
            For i = 1 To 8
                ComboBoxOperator.Items.Add(pubQueryComp(i))
            Next i
            ' Index -1 shows the prompt text, and ButtonQuery rejects -1 as no choice.
            ComboBoxOperator.SelectedIndex = -1
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                ComboBoxOperator.Text = "Bitte wählen!"
            Else
                ComboBoxOperator.Text = "Please select!"
            End If

            ' Entries 0..2 are added in order, so the combo index equals the combine code. The
            ' default 0 is compared with COMBoff for a single condition.
            ComboBoxVerknuepf.Items.Clear()
            For i = 0 To 2
                ComboBoxVerknuepf.Items.Add(pubQueryCombine(i))
            Next i
            ComboBoxVerknuepf.SelectedIndex = 0

            ComboBoxOperator2.Items.Clear()
            For i = 1 To 8
                ComboBoxOperator2.Items.Add(pubQueryComp(i))
            Next i
            ComboBoxOperator2.SelectedIndex = -1
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                ComboBoxOperator2.Text = "Ggf. wählen!"
            Else
                ComboBoxOperator2.Text = "Select optionally!"
            End If
    
        End If
    End Sub


    Private Sub ComboBoxClass_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxClass.SelectedIndexChanged

        Dim i, classIndex As Long

        ' Because of the placeholder, this index points straight into pubDataSchema. The
        ' placeholder itself reads pubDataSchema(0).
        classIndex = ComboBoxClass.SelectedIndex

        ComboBoxAttrName.Items.Clear()
        ComboBoxAttrName2.Items.Clear()
        ComboBoxAttrNameSel.Items.Clear()

        ComboBoxAttrName.Items.Add("-----")
        ComboBoxAttrName2.Items.Add("-----")
        ComboBoxAttrNameSel.Items.Add("-----")

        ' aNames(0) holds the attribute count and the names start at 1. For example, aNames(0)=3
        ' gives four items, "-----" plus three names, so combo index i is attribute id i.
        For i = 1 To pubDataSchema(classIndex).aNames(0)
            ComboBoxAttrName.Items.Add(pubDataSchema(classIndex).aNames(i))
            ComboBoxAttrName2.Items.Add(pubDataSchema(classIndex).aNames(i))
            ComboBoxAttrNameSel.Items.Add(pubDataSchema(classIndex).aNames(i))
        Next i
        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            ComboBoxAttrName.Text = "Bitte wählen!"
        Else
            ComboBoxAttrName.Text = "Please select!"
        End If
        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            ComboBoxAttrName2.Text = "Bitte ggf. wählen!"
        Else
            ComboBoxAttrName2.Text = "Please select optionally!"
        End If
        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            ComboBoxAttrNameSel.Text = "Nach Objektart wählen!"
        Else
            ComboBoxAttrNameSel.Text = "Select after Object Class!"
        End If

        ' All three indices are reset so that a new class forces new attribute choices before the
        ' query passes validation.
        ComboBoxAttrName.SelectedIndex = -1
        ComboBoxAttrName2.SelectedIndex = -1
        ComboBoxAttrNameSel.SelectedIndex = -1

    End Sub

    Private Sub ButtonQuery_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonQuery.Click

        Dim selAttr, attrId1, classIndex, comp1, attrId2, comp2, combine As Integer
        Dim attrValue, attrValue2 As String
        Dim nfound As Long
        Dim p1, p2 As mgisPOINTXY

        If pubActiveQuery = enumQUERYTYPE.QUERYgeom Then

            ' Geometric queries need a selection attribute, a class and all four coordinates.
            ' Class index 0 ("-----") is not rejected here.
            If ComboBoxAttrNameSel.SelectedIndex = -1 Or ComboBoxClass.SelectedIndex = -1 Or TextBoxXmin.Text = "" _
                    Or TextBoxYmin.Text = "" Or TextBoxXmax.Text = "" Or TextBoxYmax.Text = "" Then

                MsgBox("Please enter all input values!", vbInformation, "Query")
                Exit Sub
            End If
        ElseIf pubActiveQuery = enumQUERYTYPE.QUERYattr Then
            ' An index below 1 rejects both no selection and the "-----" placeholder.
            If ComboBoxAttrNameSel.SelectedIndex = -1 Or ComboBoxClass.SelectedIndex = -1 Or ComboBoxAttrName.SelectedIndex < 1 _
                    Or ComboBoxOperator.SelectedIndex = -1 Or TextBoxAttrValue.Text = "" Then

                MsgBox("Please enter all input values!", vbInformation, "Query")
                Exit Sub
            End If
            ' Any combine other than index 0 needs a real second attribute.
            If ComboBoxVerknuepf.SelectedIndex > 0 And ComboBoxAttrName2.SelectedIndex < 1 Then
                MsgBox("Please enter all input values!", vbInformation, "Query")
                Exit Sub
            End If
            ' Once a second attribute is chosen, its operator and value are required even if
            ' combine is 0, in which case they are not used.
            If ComboBoxAttrName2.SelectedIndex > 0 And (ComboBoxOperator2.SelectedIndex = -1 Or TextBoxAttrValue2.Text = "") Then
                MsgBox("Please enter all input values!", vbInformation, "Query")
                Exit Sub
            End If
        End If

        unselect(0)
        If pubActiveQuery = enumQUERYTYPE.QUERYgeom Then
            selAttr = ComboBoxAttrNameSel.SelectedIndex
            classIndex = ComboBoxClass.SelectedIndex
            ' Val reads the leading number with a dot as the decimal separator, whatever the
            ' culture. "12.5m" gives 12.5, and non-numeric text gives 0.
            p1.x = Val(TextBoxXmin.Text)
            p1.y = Val(TextBoxYmin.Text)
            p2.x = Val(TextBoxXmax.Text)
            p2.y = Val(TextBoxYmax.Text)
            unselect(0)
            nfound = queryGeometry(selAttr, classIndex, p1, p2, True)
            LabelAnzahl.Text = nfound
        ElseIf pubActiveQuery = enumQUERYTYPE.QUERYattr Then
            selAttr = ComboBoxAttrNameSel.SelectedIndex
            classIndex = ComboBoxClass.SelectedIndex
            attrId1 = ComboBoxAttrName.SelectedIndex
            ' The code is the 1-based list position minus pubCompListOffset. For example, the
            ' third entry (index 2) with offset 1 gives 2.
            comp1 = ComboBoxOperator.SelectedIndex + 1 - pubCompListOffset
            attrValue = TextBoxAttrValue.Text
            combine = ComboBoxVerknuepf.SelectedIndex
            attrId2 = ComboBoxAttrName2.SelectedIndex
            ' If operator 2 is unset, this yields -pubCompListOffset. That value is only used when
            ' combine > 0, and validation then guarantees an operator was chosen.
            comp2 = ComboBoxOperator2.SelectedIndex + 1 - pubCompListOffset
            attrValue2 = TextBoxAttrValue2.Text
            unselect(0)
            ' Index 0 runs one COMBsingle query. Otherwise the first condition runs as COMB1st and
            ' the second is combined with its result using the chosen code, so nfound is the count
            ' from the second call.
            If combine = enumQUERYCOMBINE.COMBoff Then
                nfound = queryAttribute(selAttr, classIndex, attrId1, comp1, attrValue, enumQUERYCOMBINE.COMBsingle, True)
            ElseIf combine > 0 Then
                nfound = queryAttribute(selAttr, classIndex, attrId1, comp1, attrValue, enumQUERYCOMBINE.COMB1st, True)
                nfound = queryAttribute(selAttr, classIndex, attrId2, comp2, attrValue2, combine, True)
            End If
            LabelAnzahl.Text = nfound
        End If

        ' The map is cleared to white, replotted and the new selection highlighted.
        objgr.Clear(Color.White)
        plotall(0)
        highlightSelected(True)

    End Sub

    Private Sub ButtonRedraw_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRedraw.Click

        ' This redraws with the current selection and does not query again.
        objgr.Clear(Color.White)
        plotall(0)
        highlightSelected(True)

    End Sub

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click

        Me.Close()

    End Sub


End Class

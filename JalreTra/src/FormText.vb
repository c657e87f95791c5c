''' <summary>
''' Lets the user pick a class, one of its attributes, a color, size, layer, alignment and
''' orientation, then creates texts through createText. Load fills each list from the shared 1-based
''' pub arrays in index order, so the other handlers turn a zero-based SelectedIndex back into an
''' array index by adding one. Choosing a class refills the attribute list from that class's schema
''' entry. Create checks the selections, passes them on, shows the returned count and redraws the
''' whole plot.
''' </summary>
Public Class FormText

    Private Sub FormText_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim n As Long
        Dim i As Long

        ComboBoxClasses.Items.Clear()
        For n = 1 To pubCountSchema
            ' Each item is the class name prefixed with the sign for its graphic type, added in
            ' schema order so item k-1 is schema entry k.
            ComboBoxClasses.Items.Add(pubGraphSign(pubDataSchema(n).grtyp) + pubDataSchema(n).name)
        Next n

        ComboBoxColors.Items.Clear()
        For n = 1 To 7
            ComboBoxColors.Items.Add(pubColor(n))
        Next n

        ComboBoxSizes.Items.Clear()
        For n = 1 To 10
            ComboBoxSizes.Items.Add(n)
        Next n

        ComboBoxLayers.Items.Clear()
        For n = 1 To pubCountLayer
            ComboBoxLayers.Items.Add(pubLayer(n))
        Next n

        ComboBoxAlignHor.Items.Clear()
        For n = 1 To 3
            ComboBoxAlignHor.Items.Add(pubTextAlignHor(n))
        Next n
        ' Preselects index pubTextAlignOffset; Create subtracts the same offset, so this default
        ' yields h = 1.
        ComboBoxAlignHor.SelectedIndex = pubTextAlignOffset - 1 + 1

        ComboBoxAlignVer.Items.Clear()
        For n = 1 To 3
            ComboBoxAlignVer.Items.Add(pubTextAlignVer(n))
        Next n
        ComboBoxAlignVer.SelectedIndex = pubTextAlignOffset - 1 + 1

        ComboBoxOrientAngle.Items.Clear()
        For n = 1 To 9
            ComboBoxOrientAngle.Items.Add(pubTextOrientAng(n))
        Next n
        ComboBoxOrientAngle.SelectedIndex = pubTextOrientOffset - 1

    End Sub

    Private Sub ComboBoxClasses_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxClasses.SelectedIndexChanged
        Dim n As Long
        Dim i As Long
        Dim maxattr As Long

        n = ComboBoxClasses.SelectedIndex + 1

        ComboBoxAttributes.Items.Clear()
        ' Element 0 of aNames holds the attribute count as text, and the names follow from index
        ' 1.
        maxattr = CLng(pubDataSchema(n).aNames(0))
        For i = 1 To maxattr
            ComboBoxAttributes.Items.Add(pubDataSchema(n).aNames(i))
        Next i

        If (pubLanguage = eLanguage.LANGUAGE_GERMAN) Then ComboBoxAttributes.Text = "Bitte wählen!" Else ComboBoxAttributes.Text = "Please select!"
        ' Clears the selection so Create refuses to run until an attribute of the newly chosen
        ' class is picked.
        ComboBoxAttributes.SelectedIndex = -1
    End Sub

    Private Sub ButtonCreate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCreate.Click
        Dim c, at, col, s, l, t, h, v As Integer
        Dim textCount As Long
        Dim a As Double

        If ComboBoxClasses.SelectedIndex = -1 Or _
           ComboBoxAttributes.SelectedIndex = -1 Or _
           ComboBoxColors.SelectedIndex = -1 Or _
           ComboBoxSizes.SelectedIndex = -1 Or _
           ComboBoxLayers.SelectedIndex = -1 Or _
           ComboBoxAlignHor.SelectedIndex = -1 Or _
           ComboBoxAlignVer.SelectedIndex = -1 _
        Then
            MsgBox("Please select all values!", MsgBoxStyle.Information, "Input")
            Exit Sub
        End If

        c = ComboBoxClasses.SelectedIndex + 1
        at = ComboBoxAttributes.SelectedIndex + 1
        col = ComboBoxColors.SelectedIndex + 1
        ' Sizes were added as 1 to 10, so index 2 gives s = 3.
        s = ComboBoxSizes.SelectedIndex + 1
        l = ComboBoxLayers.SelectedIndex + 1

        t = pubDataSchema(c).grtyp
        h = ComboBoxAlignHor.SelectedIndex + 1 - pubTextAlignOffset
        v = ComboBoxAlignVer.SelectedIndex + 1 - pubTextAlignOffset
        a = Val(pubTextOrientAng(ComboBoxOrientAngle.SelectedIndex + 1))


        ' createText returns a count, which the label then shows.
        textCount = createText(t, c, at, col, s, h, v, a, l)
        LabelNumber.Text = CStr(textCount)

        ' The drawing surface is wiped white and fully replotted so the new texts appear.
        objgr.Clear(Color.White)
        plotall(0)

    End Sub

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        Me.Close()
    End Sub


End Class

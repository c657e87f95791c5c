' Edits the attribute record of one plotted point, line or area: the object's number sits in
' LabelID and its graphical type (1 point, 2 line, 3 area) in the hidden LabelVirtuellGraphTyp.
' Choosing an object class rebuilds the attribute grid from the shared pubDataSchema and
' pubPlotData tables. Saving writes the form back through saveAttributesFromForm, and also to the
' lines linked to it as one multiline feature. ButtonSave's color reports the save result, and
' later edits reset it.
Imports System.ComponentModel

Public Class FormAttribute
    Private Sub FormAttribute_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The label is hidden on load; it only carries the graphical type that the handlers read.
        LabelVirtuellGraphTyp.Visible = False
    End Sub
    Private Sub FormAttribute_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing
        ' Replaces the global form reference with a new instance, so later use does not reach the
        ' closing one.
        frmattr = New FormAttribute
    End Sub

    ''' <summary>
    ''' Resetting the save color marks the form as changed since the last save result was shown.
    ''' </summary>
    Private Sub ComboBoxColor_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBoxColor.SelectedIndexChanged
        ButtonSave.BackColor = Color.FromKnownColor(KnownColor.Control)
    End Sub

    Private Sub ComboBoxLtypPsize_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBoxLtypPsize.SelectedIndexChanged
        ButtonSave.BackColor = Color.FromKnownColor(KnownColor.Control)
    End Sub

    Private Sub ComboBoxLayer_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBoxLayer.SelectedIndexChanged
        ButtonSave.BackColor = Color.FromKnownColor(KnownColor.Control)
    End Sub

    Private Sub ListBoxChangClass_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBoxChangClass.SelectedIndexChanged
        ButtonSave.BackColor = Color.FromKnownColor(KnownColor.Control)
    End Sub

    Private Sub DataGridViewAttr_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridViewAttr.CellContentClick
        ButtonSave.BackColor = Color.FromKnownColor(KnownColor.Control)
    End Sub

    Private Sub ButtonChangeClass_Click(sender As Object, e As EventArgs) Handles ButtonChangeClass.Click
        Dim i As Long, k As Long, idExist As Long, z As Integer
        Dim m As Long, n As Object
        Dim actItem(2) As Object
        'first other entries from listbox
        m = ListBoxChangClass.SelectedIndex
        LabelClass.Text = pubDataSchema(m).name
        z = LabelVirtuellGraphTyp.Text
        'Check out to which kind of object should be connected
        If pubDataSchema(m).grtyp <> z And m > 0 Then
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                MsgBox("Diese Objektart ist nicht für diesen graphischen Typ bestimmt!", MsgBoxStyle.Exclamation, "Objektart")
            Else
                MsgBox("This Object Class is not defined for this graphical Type!", MsgBoxStyle.Exclamation, "Object Class")
            End If
            Exit Sub
        Else
            If m = 0 Then
                If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                    n = MsgBox("Wollen Sie wirklich die Verknüpfung mit einer Objektart entfernen?", MsgBoxStyle.YesNoCancel + MsgBoxStyle.ApplicationModal, "Keine Objektart")
                Else
                    n = MsgBox("Do you really want to delete the Connection with an Object Class?", MsgBoxStyle.YesNoCancel + MsgBoxStyle.ApplicationModal, "No Object Class")
                End If
                ' Only Yes goes on to remove the class link.
                If n = vbNo Or n = vbCancel Then Exit Sub
            End If
            idExist = LabelID.Text
            ' Each graphical type has its own object table, whose attr field is the index of the
            ' object's row in pubPlotData.
            If z = 1 Then
                i = pubPlotPoint(idExist).attr
            ElseIf z = 2 Then
                i = pubPlotLine(idExist).attr
            ElseIf z = 3 Then
                i = pubPlotArea(idExist).attr
            End If
            pubPlotData(i).cls = m
            ' attr(0) holds the attribute count, copied from the class's aNames(0); values already
            ' in attr(1) and up are kept, so with a three-name class the grid shows names 1 to 3
            ' beside whatever those slots held.
            pubPlotData(i).attr(0) = pubDataSchema(pubPlotData(i).cls).aNames(0)
            DataGridViewAttr.Rows.Clear() '+++++++++++++ List of all Attributes
            For k = 1 To pubDataSchema(pubPlotData(i).cls).aNames(0)
                actItem(0) = pubDataSchema(pubPlotData(i).cls).aNames(k)
                actItem(1) = pubPlotData(i).attr(k)
                '+++++++ write the attributes into the grid
                DataGridViewAttr.Rows.Add(actItem)
            Next k
        End If
    End Sub

    Private Sub ButtonSave_Click(sender As Object, e As EventArgs) Handles ButtonSave.Click
        '1. to write again into the objects all entries in the ComboBoxes and the DataGridView into the matching dataLine in pubData()
            Dim cntRes As Integer
            Dim k As Long, multi As Long, z As Integer, i As Long
            z = LabelVirtuellGraphTyp.Text
            k = LabelID.Text
            ' The result of 1, -1 or anything else picks the button color below.
            cntRes = saveAttributesFromForm(z, k)
        '2. if Kind Line and Detail Object test, if there are any connections to other geom. objects (multiline feature)
        '      if yes, and the geom. objects are visible, active and also multi feature, than write the attributes from the form also to this data entries.
            If z = 2 Then
                ' A nonzero value is the multiline group of this line; k is then reused as the
                ' index over all lines.
                multi = checkMultiline(k)
                If multi <> 0 Then
                    For k = 1 To pubCountLine
                        i = pubPlotLine(k).attr
                        ' Every active, visible line in the same group, the edited line included,
                        ' gets the form's attributes, and cntRes keeps only the last call's
                        ' result.
                        If pubPlotData(i).multi = multi And pubPlotLine(k).activ = True And pubPlotLine(k).vis = True Then
                            cntRes = saveAttributesFromForm(z, k)
                        End If
                    Next k
                End If
            End If

            If cntRes = 1 Then
                ButtonSave.BackColor = Color.Green
            ElseIf cntRes = -1 Then
                ButtonSave.BackColor = Color.Red
            Else
                ButtonSave.BackColor = Color.Yellow
            End If
    End Sub

    ''' <summary>
    ''' Hiding instead of closing keeps this instance and its entries for the next showing, and the
    ''' Closing handler does not run.
    ''' </summary>
    Private Sub ButtonOK_Click(sender As Object, e As EventArgs) Handles ButtonOK.Click
        '================== Close the Attribute Dialog
        Me.Hide()
    End Sub
End Class

''' <summary>
''' Collects an object class definition (a graph type from three choices, a class name and a list of
''' attributes) and passes it to saveSchema. Load fills both combo boxes and empties the attribute
''' grid and CountAttr. Each Add Attribute click appends one grid row and raises CountAttr, so the
''' counter matches the row count that Add Class relies on. Add Class copies the rows into 1-based
''' arrays before saving, and closing the form puts a fresh instance into frmclass.
''' </summary>
Public Class FormObjektart

    ''' <summary>
    ''' Number of rows added through ButtonAddAttribute; ButtonAddClass uses it to size its arrays
    ''' and to decide how many grid rows to read.
    ''' </summary>
    Dim CountAttr As Integer

    Private Sub FormObjektart_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ComboBoxGraphTyp.Items.Clear()
        ' Combo index 0 holds pubGraphTyp(1), so ButtonAddClass adds 1 to the selected index to
        ' get the graph type back.
        For i = 1 To 3
            ComboBoxGraphTyp.Items.Add(ModuleBaseGeom.pubGraphTyp(i))
        Next i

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
        ' Index 0 means unlimited and index 1 limited; the handlers below test SelectedIndex = 1
        ' to decide whether bounds apply.
        ComboBoxAttrBounded.SelectedIndex = 0

        CountAttr = 0
        DataGridViewAttributes.Rows.Clear()

    End Sub

    Private Sub FormObjektart_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' A later use of frmclass then refers to a new form rather than the one now closing.
        frmclass = New FormObjektart
    End Sub

    Private Sub ButtonAddAttribute_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAddAttribute.Click

        If TextBoxAttrName.Text = "" Then
            MsgBox("Please enter all input values!", vbInformation, "Attribut")
            Exit Sub
        End If
        If ComboBoxAttrBounded.SelectedIndex = 1 Then
            If TextBoxAttrMinBound.Text = "" Or TextBoxAttrMaxBound.Text = "" Then
                MsgBox("Please enter all input values!", vbInformation, "Attribut")
                Exit Sub
            End If
        End If

        Dim strName As String
        Dim blBound As Boolean
        Dim dblMin, dblMax As Double

        strName = TextBoxAttrName.Text
        If ComboBoxAttrBounded.SelectedIndex = 1 Then
            blBound = True
            ' Val reads only dot decimals and stops at the first character it cannot parse, so
            ' "2,5" becomes 2.5 and non-numeric text gives 0.
            dblMin = Val(TextBoxAttrMinBound.Text.Replace(",", "."))
            dblMax = Val(TextBoxAttrMaxBound.Text.Replace(",", "."))
        Else
            blBound = False
            dblMin = 0.0
            dblMax = 0.0
        End If

        CountAttr += 1

        Dim row(4) As Object
        row(0) = strName
        row(1) = blBound
        If ComboBoxAttrBounded.SelectedIndex = 1 Then
            row(2) = dblMin
            row(3) = dblMax
        Else
            ' Unlimited attributes show empty cells rather than 0 in the bound columns.
            row(2) = ""
            row(3) = ""
        End If
        DataGridViewAttributes.Rows.Add(row)

    End Sub

    Private Sub ButtonClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonClear.Click

        TextBoxAttrName.Text = ""
        ComboBoxAttrBounded.SelectedIndex = 0
        TextBoxAttrMinBound.Text = ""
        TextBoxAttrMaxBound.Text = ""

    End Sub

    Private Sub ButtonAddClass_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAddClass.Click

        Dim savedSchema As New mgisSAVESCH
        If ComboBoxGraphTyp.SelectedIndex = -1 Or TextBoxClassName.Text = "" Then
            MsgBox("Please enter all input values!", vbInformation, "Object Class")
            Exit Sub
        End If

        Dim intGraphTyp As Integer
        intGraphTyp = ComboBoxGraphTyp.SelectedIndex + 1
        Dim strClassName As String
        strClassName = TextBoxClassName.Text

        ' Grid row i - 1 goes to index i, so indexes 1 to CountAttr hold attributes and index 0 is
        ' left free.
        Dim strAttributName(CountAttr) As String
        Dim blAttributBound(CountAttr) As Boolean
        Dim strAttributBounds(CountAttr, 2) As String
        For i = 1 To CountAttr
            strAttributName(i) = DataGridViewAttributes.Rows(i - 1).Cells(0).Value
            blAttributBound(i) = DataGridViewAttributes.Rows(i - 1).Cells(1).Value
            strAttributBounds(i, 1) = DataGridViewAttributes.Rows(i - 1).Cells(2).Value
            strAttributBounds(i, 2) = DataGridViewAttributes.Rows(i - 1).Cells(3).Value
        Next i
        ' Slot 0 carries the attribute count as text, for example "3" for three rows.
        strAttributName(0) = CountAttr

        ' The grid and CountAttr are not reset after saving, so another class saved next also gets
        ' these attributes.
        savedSchema = saveSchema(intGraphTyp, 0, strClassName, strAttributName, blAttributBound, strAttributBounds)
        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            MsgBox("Objektart " & strClassName & " gespeichert!", vbInformation, "Speichern")
        Else
            MsgBox("Object Class " & strClassName & " saved!", vbInformation, "Save")
        End If

    End Sub

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click

        ' Closing raises FormClosing, which resets frmclass.
        Me.Close()

    End Sub

End Class

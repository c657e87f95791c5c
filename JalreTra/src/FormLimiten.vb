''' <summary>
''' Lets the user edit the map limits (xmin, ymin, xmax, ymax) held in pubMAT. On load the boxes
''' show the current global limits, and pubZoomState decides whether a combo box lists place
''' markers, import sets, or stays hidden. Picking an entry only rewrites the four text boxes. Only
''' the save button checks the boxes, writes them into pubMAT, redraws the plot and closes the form.
''' </summary>
Public Class FormLimiten

    Private Sub FormLimiten_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        'Eingabefelder füllen, die letzten Eingaben anzeigen (gesetzt oder nach Zoom verändert)
        Me.TextBoxXmin.Text = Format(pubMAT.xmin, "0.000000")
        Me.TextBoxYmin.Text = Format(pubMAT.ymin, "0.000000")
        Me.TextBoxXmax.Text = Format(pubMAT.xmax, "0.000000")
        Me.TextBoxYmax.Text = Format(pubMAT.ymax, "0.000000")


        'hier kommt die Einschränkung durch Imports!

        Dim n As Integer
        Dim importName As String

        Select Case pubZoomState
            Case enumZOOM.ZoomTo ' Place nicht anklicken:
                'Ortsnamen und Skalierung ändern nach Auswahl in comboboxLocation
                Me.ComboBoxLocations.Items.Clear()

                ' The lists are read from entry 1 on, and items are added in array order, because
                ' the selection handler maps item index k back to array entry k+1.
                For n = 1 To pubCountLocations
                    Me.ComboBoxLocations.Items.Add(pubLocationNames(n))
                Next

                Me.ComboBoxLocations.Visible = True
                If pubLanguage = eLanguage.LANGUAGE_GERMAN Then Me.ComboBoxLocations.Text = "Ortsmarkierung wählen!" Else _
                Me.ComboBoxLocations.Text = "Select Place Marker!"
            Case enumZOOM.ZoomSet ' Import nicht anklicken:
                'Auswahl von Imports-Stufen und Skalierung ändern nach Auswahl in comboboxLocation

                Me.ComboBoxLocations.Items.Clear()

                For n = 1 To pubCountImportExtents

                    importName = pubImportNames(n)
                    ' An empty name still gets a placeholder item, so each extent keeps its own
                    ' list position and stays aligned with pubImportExtents.
                    If String.IsNullOrEmpty(importName) Then importName = "-----"

                    Me.ComboBoxLocations.Items.Add(importName)
                Next

                Me.ComboBoxLocations.Visible = True
                If pubLanguage = eLanguage.LANGUAGE_GERMAN Then Me.ComboBoxLocations.Text = "Import-Satz wählen!" Else _
                Me.ComboBoxLocations.Text = "Select Import Set!"

            ' When the box is hidden, no selection can fire, so the limits come only from what is
            ' typed.
            Case Else
                Me.ComboBoxLocations.Visible = False ' nicht in place und nicht in import

        End Select

    End Sub

    Private Sub ButtonSave_Click(sender As System.Object, e As System.EventArgs) Handles ButtonSave.Click

        Dim local_mat As mgisCSMATH = Nothing

        'Eingaben prüfen
        If Me.TextBoxXmin.Text = "" Or Me.TextBoxYmin.Text = "" Or Me.TextBoxXmax.Text = "" Or Me.TextBoxYmax.Text = "" Then

            MsgBox("Please enter all input values!")
            Exit Sub

        Else
            ' Commas become points because Val reads only a point as the decimal separator. Val
            ' stops at the first character it cannot read, so "12,5abc" gives 12.5, and text with
            ' no leading number gives 0.
            local_mat.xmin = Val(Me.TextBoxXmin.Text.Replace(",", "."))
            local_mat.ymin = Val(Me.TextBoxYmin.Text.Replace(",", "."))
            local_mat.xmax = Val(Me.TextBoxXmax.Text.Replace(",", "."))
            local_mat.ymax = Val(Me.TextBoxYmax.Text.Replace(",", "."))
        End If

        ' Only a strictly greater minimum is rejected, so equal minimum and maximum pass through
        ' to pubMAT.
        If local_mat.xmin > local_mat.xmax Then

            MsgBox("Enter minimum smaller than maximum: x!")
            Exit Sub

        Else
            If local_mat.ymin > local_mat.ymax Then

                MsgBox("Enter minimum smaller than maximum: y!")
                Exit Sub

            Else
                'Änderungen sind i.O.

                'global setzen
                pubMAT.xmin = local_mat.xmin
                pubMAT.ymin = local_mat.ymin
                pubMAT.xmax = local_mat.xmax
                pubMAT.ymax = local_mat.ymax

                ' The drawing surface is cleared to white before plotall(0) redraws with the new
                ' global limits, and then the scale label is refreshed.
                objgr.Clear(Color.White)
                plotall(0)
                frmplot.LabelScaleText.Text = "1:" & calScale(0).ToString

                Me.Close()

            End If

        End If

    End Sub

    Private Sub ComboBoxLocations_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ComboBoxLocations.SelectedIndexChanged

        Dim selectedIndexplus As Integer

        ' The combo box index starts at 0 and the arrays start at 1, so the first item reads entry
        ' 1.
        selectedIndexplus = Me.ComboBoxLocations.SelectedIndex + 1

        If pubZoomState = enumZOOM.ZoomTo Then
            Dim XY As mgisPOINTXY = Nothing, scale As Long
            'XY und Skalierung für Ort aus der Listbox holen
            XY = pubLocationCoords(selectedIndexplus)
            scale = pubLocationScales(selectedIndexplus)

            'Bereich unter dem Label ermitteln
            Dim mapwidth As Double, mapheight As Double, radius As Double
            ' This is the screen span inside the margin rand on both sides, divided by the
            ' marker's scale. For example, umin 0, umax 1000, rand 50 and scale 1000 give (950 -
            ' 50) / 1000 = 0.9.
            mapwidth = (pubSCR.umax - pubSCR.rand - (pubSCR.umin + pubSCR.rand)) / scale
            mapheight = (pubSCR.vmax - pubSCR.rand - (pubSCR.vmin + pubSCR.rand)) / scale
            ' The larger half span becomes the radius, so the box is a square centred on the
            ' marker. For example, width 0.9 and height 0.6 give radius 0.45.
            If mapwidth > mapheight Then
                radius = mapwidth / 2
            Else
                radius = mapheight / 2
            End If

            'Werte in xmin xmax ymin ymax
            Me.TextBoxXmin.Text = Format(XY.x - radius, "0.000000")
            Me.TextBoxYmin.Text = Format(XY.y - radius, "0.000000")
            Me.TextBoxXmax.Text = Format(XY.x + radius, "0.000000")
            Me.TextBoxYmax.Text = Format(XY.y + radius, "0.000000")

        ElseIf pubZoomState = enumZOOM.ZoomSet Then

            ' The stored extent is copied as it is, and pubMAT changes only when Save is pressed.
            Me.TextBoxXmin.Text = Format(pubImportExtents(selectedIndexplus).xmin, "0.000000")
            Me.TextBoxYmin.Text = Format(pubImportExtents(selectedIndexplus).ymin, "0.000000")
            Me.TextBoxXmax.Text = Format(pubImportExtents(selectedIndexplus).xmax, "0.000000")
            Me.TextBoxYmax.Text = Format(pubImportExtents(selectedIndexplus).ymax, "0.000000")

        End If

    End Sub

End Class

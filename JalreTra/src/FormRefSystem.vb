''' <summary>
''' Edits one of two coordinate reference system settings, chosen by pubActiveCRS: the main system
''' or the import/export system. On load it fills four combo boxes from the shared pubCRS name
''' arrays and selects the stored 1-based type, projection, unit and datum values. The type and
''' projection handlers reset dependent controls to defaults whenever those choices change. Save
''' checks the entries, writes them back to the pubCRSMain or pubCRSInOut globals, refreshes three
''' labels on frmplot from the main system and closes the form.
''' </summary>
Public Class FormRefSystem

    Private Sub FormRefSystem_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        'START--initialisation -------------------------------------------------------------------
        If pubActiveCRS = enumCRS.CRSmain Then
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                Me.Text = "Haupt-Referenzsystem"
            Else
                Me.Text = "Main System"
            End If
        ElseIf pubActiveCRS = enumCRS.CRSinout Then
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                Me.Text = "Import-/Export-System"
            Else
                Me.Text = "Import/Export System"
            End If
        End If
        '
        Me.ComboBoxTyp.Items.Clear()
        ' All four lists are filled before any selection is made below, because selecting the type
        ' raises ComboBoxTyp_SelectedIndexChanged, which sets indices on the projection, unit and
        ' datum boxes, and setting an index on an empty list throws.
        For i = 1 To 2
            ' The name arrays are read from index 1, so a combo index is always the stored 1-based
            ' value minus one.
            Me.ComboBoxTyp.Items.Add(pubCRStyp(i))
        Next
        '
        ' Now add the Texts of the ListBox Columns 
        Me.ComboBoxProjektion.Items.Clear()
        For i = 1 To 4
            Me.ComboBoxProjektion.Items.Add(pubCRSproj(i))
        Next
        '
        ' Now add the Texts of the ListBox Columns 
        Me.ComboBoxUnit.Items.Clear()
        For i = 1 To 3
            Me.ComboBoxUnit.Items.Add(pubCRSunit(i))
        Next
        '
        ' Now add the Texts of the ListBox Columns 
        Me.ComboBoxDatum.Items.Clear()
        For i = 1 To 7
            Me.ComboBoxDatum.Items.Add(pubCRSdatum(i))
        Next
        '
        If pubActiveCRS = enumCRS.CRSmain Then
            ' Assigning the type index raises ComboBoxTyp_SelectedIndexChanged, whose projection
            ' selection raises ComboBoxProjektion_SelectedIndexChanged; those handlers write
            ' default meridian, unit and datum values, so the stored values are assigned again
            ' afterwards. Example: stored projection 3 makes the cascade set meridian "-2" and
            ' datum index 5, then the assignments below restore pubCRSMainL0 and pubCRSMainDatum -
            ' 1.
            Me.ComboBoxTyp.SelectedIndex = pubCRSMainTyp - 1
            If pubCRSMainTyp = enumCRStyp.CRStProjected Then
                Me.ComboBoxProjektion.SelectedIndex = pubCRSMainProj - 1
                Me.ComboBoxProjektion.Enabled = True
                Me.TextBoxMeridian.Text = pubCRSMainL0.ToString
                Me.TextBoxMeridian.Enabled = True
                Me.ComboBoxUnit.SelectedIndex = pubCRSMainUnit - 1
                Me.ComboBoxUnit.Enabled = True
            Else
                ' For a non-projected type the projection, meridian and unit controls are disabled
                ' but keep their stored values.
                Me.ComboBoxProjektion.Enabled = False
                Me.TextBoxMeridian.Enabled = False
                Me.ComboBoxUnit.Enabled = False
            End If
            ' The datum is set last so it overrides the datum the projection handler picked.
            Me.ComboBoxDatum.SelectedIndex = pubCRSMainDatum - 1
        ElseIf pubActiveCRS = enumCRS.CRSinout Then
            ' Same sequence as above, reading the import/export globals.
            Me.ComboBoxTyp.SelectedIndex = pubCRSInOutTyp - 1
            If pubCRSInOutTyp = enumCRStyp.CRStProjected Then
                Me.ComboBoxProjektion.SelectedIndex = pubCRSInOutProj - 1
                Me.ComboBoxProjektion.Enabled = True
                Me.TextBoxMeridian.Text = pubCRSInOutL0.ToString
                Me.TextBoxMeridian.Enabled = True
                Me.ComboBoxUnit.SelectedIndex = pubCRSInOutUnit - 1
                Me.ComboBoxUnit.Enabled = True
            Else
                Me.ComboBoxProjektion.Enabled = False
                Me.TextBoxMeridian.Enabled = False
                Me.ComboBoxUnit.Enabled = False
            End If
            Me.ComboBoxDatum.SelectedIndex = pubCRSInOutDatum - 1

        End If
    End Sub

    ''' <summary>
    ''' Index 0 is treated as projected: it restores the active system's stored projection and
    ''' meridian and picks unit index 1. Any other index blanks and disables those controls and
    ''' picks unit index 0. It also runs during Load, before the stored unit is reapplied.
    ''' </summary>
    Private Sub ComboBoxTyp_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBoxTyp.SelectedIndexChanged
        '
        ' first clear the ListBox Columns 
        Me.ComboBoxProjektion.Items.Clear()
        ' Now add the Texts of the ListBox Columns 
        For i = 1 To 4
            Me.ComboBoxProjektion.Items.Add(pubCRSproj(i))
        Next
        '
        If pubActiveCRS = enumCRS.CRSmain Then
            If Me.ComboBoxTyp.SelectedIndex = 0 Then
                Me.ComboBoxProjektion.SelectedIndex = pubCRSMainProj - 1
                ' The Double is converted to text implicitly; it runs after the projection
                ' selection, so it replaces the default meridian the projection handler just
                ' wrote.
                Me.TextBoxMeridian.Text = pubCRSMainL0
                Me.TextBoxMeridian.Enabled = True
                Me.ComboBoxProjektion.Enabled = True
                Me.ComboBoxUnit.SelectedIndex = 1
                Me.ComboBoxUnit.Enabled = True
            Else
                Me.TextBoxMeridian.Text = ""
                Me.TextBoxMeridian.Enabled = False
                Me.ComboBoxProjektion.SelectedIndex = -1
                Me.ComboBoxProjektion.Enabled = False
                Me.ComboBoxUnit.SelectedIndex = 0
                Me.ComboBoxUnit.Enabled = False
            End If
        ElseIf pubActiveCRS = enumCRS.CRSinout Then
            ' Mirrors the main-system branch using the import/export globals.
            If Me.ComboBoxTyp.SelectedIndex = 0 Then
                Me.ComboBoxProjektion.SelectedIndex = pubCRSInOutProj - 1
                Me.TextBoxMeridian.Text = pubCRSInOutL0
                Me.TextBoxMeridian.Enabled = True
                Me.ComboBoxProjektion.Enabled = True
                Me.ComboBoxUnit.SelectedIndex = 1
                Me.ComboBoxUnit.Enabled = True
            Else
                Me.TextBoxMeridian.Text = ""
                Me.TextBoxMeridian.Enabled = False
                Me.ComboBoxProjektion.SelectedIndex = -1
                Me.ComboBoxProjektion.Enabled = False
                Me.ComboBoxUnit.SelectedIndex = 0
                Me.ComboBoxUnit.Enabled = False
            End If
        End If

    End Sub

    ''' <summary>
    ''' Presets follow the projection index: 2 fixes the meridian at "-2" and picks datum 5, 3
    ''' relabels the field ICODE and empties it for a typed code with datum 6, and 0 or 1 write
    ''' meridian "0" with the datum of the same index.
    ''' </summary>
    Private Sub ComboBoxProjektion_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBoxProjektion.SelectedIndexChanged
        If ComboBoxProjektion.SelectedIndex = 2 Then
            LabelStaticMeridian.Text = "-----"
            TextBoxMeridian.Text = "-2"
            ComboBoxUnit.SelectedIndex = 1
            ComboBoxDatum.SelectedIndex = 5
        ElseIf ComboBoxProjektion.SelectedIndex = 3 Then
            LabelStaticMeridian.Text = "ICODE"
            TextBoxMeridian.Text = ""
            ComboBoxUnit.SelectedIndex = 2
            ComboBoxDatum.SelectedIndex = 6
        Else
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                LabelStaticMeridian.Text = "Hauptmeridian"
            Else
                LabelStaticMeridian.Text = "Main Meridian"
            End If
            TextBoxMeridian.Text = "0"
            ComboBoxUnit.SelectedIndex = 1
            ' Index -1 (nothing selected) keeps the label, meridian and unit presets but leaves
            ' the datum unchanged.
            If ComboBoxProjektion.SelectedIndex = 1 Then
                ComboBoxDatum.SelectedIndex = 1
            ElseIf ComboBoxProjektion.SelectedIndex = 0 Then
                ComboBoxDatum.SelectedIndex = 0
            End If
        End If

    End Sub

    ''' <summary>
    ''' Validates the form, saves it into the active system's globals, updates the plot window's
    ''' summary labels and closes.
    ''' </summary>
    Private Sub ButtonSave_Click(sender As Object, e As EventArgs) Handles ButtonSave.Click
        Dim projSuffix As String
        ' Only the projected type needs meridian text; for projection index 2 the handler has
        ' already filled in "-2", so this check passes.
        If Me.ComboBoxTyp.SelectedIndex = 0 And Me.TextBoxMeridian.Text = "" Then
            MsgBox("Please enter all input values!")
            Exit Sub
        End If
        'save MainCRS
        If pubActiveCRS = enumCRS.CRSmain Then
            If Me.ComboBoxTyp.SelectedIndex = 0 Then
                Dim l0 As Double
                Dim proj As Integer = Me.ComboBoxProjektion.SelectedIndex + 1 '0=pseudo, 1=UTM, TM 3deg, BB, ICODE
                ' SelectedIndex is -1 when nothing is chosen, so a value of 0 means no
                ' projection.
                If proj = 0 Then
                    MsgBox("Please select Projection!")
                    Exit Sub
                End If
                ' Index 2 always stores -2, ignoring the text box.
                If Me.ComboBoxProjektion.SelectedIndex = 2 Then
                    l0 = -2
                ElseIf Me.ComboBoxProjektion.SelectedIndex = 3 Then
                    ' Val reads the leading numeric part, so "405" gives 405 and is accepted,
                    ' while "100" is rejected.
                    l0 = Val(Me.TextBoxMeridian.Text.Trim)
                    If l0 < 101 Or l0 > 5401 Then
                        MsgBox("Enter ICODE between 101 and 5401!")
                        Exit Sub
                    End If
                Else
                    ' Val only recognises a period as decimal separator, so a comma is turned into
                    ' one: "9,5" gives 9.5. Text Val cannot read gives 0, which lies inside the
                    ' range.
                    l0 = Val(Me.TextBoxMeridian.Text.Replace(",", "."))
                    If l0 < -180 Or l0 > 180 Then
                        MsgBox("Enter Meridian between -180 and +180!")
                        Exit Sub
                    End If
                End If
                ' Rejects both no selection (-1) and the first unit entry (0).
                If Me.ComboBoxUnit.SelectedIndex <= 0 Then
                    MsgBox("Select a metric Unit!")
                    Exit Sub
                End If
                ' Projection and meridian are written only for the projected type; a geographic
                ' save keeps the earlier values, which the type handler shows again when the type
                ' is switched back.
                pubCRSMainProj = proj
                pubCRSMainL0 = l0
            End If
            ' Each index is stored plus one; a geographic type stores unit 1, since the type
            ' handler selected unit index 0.
            pubCRSMainTyp = Me.ComboBoxTyp.SelectedIndex + 1                '1=pseudo, 2=global
            pubCRSMainDatum = Me.ComboBoxDatum.SelectedIndex + 1            '0=--, 1=WGS84, 2=Krass
            pubCRSMainUnit = Me.ComboBoxUnit.SelectedIndex + 1            '0=--, 1=m, 2=Feet, 3=US-Feet
                                                                          ' save InOutCRS
        ElseIf pubActiveCRS = enumCRS.CRSinout Then
            ' Mirrors the main-system branch, writing the import/export globals.
            If Me.ComboBoxTyp.SelectedIndex = 0 Then
                Dim l0 As Double
                Dim proj As Integer = Me.ComboBoxProjektion.SelectedIndex + 1 '0=pseudo, 1=UTM, TM 3deg, BB, ICODE
                If proj = 0 Then
                    MsgBox("Please select Projection!")
                    Exit Sub
                End If
                If Me.ComboBoxProjektion.SelectedIndex = 2 Then
                    l0 = -2
                ElseIf Me.ComboBoxProjektion.SelectedIndex = 3 Then
                    l0 = Val(Me.TextBoxMeridian.Text.Trim)
                    If l0 < 101 Or l0 > 5401 Then
                        MsgBox("Enter ICODE between 101 and 5401!")
                        Exit Sub
                    End If
                Else
                    l0 = Val(Me.TextBoxMeridian.Text.Replace(",", "."))
                    If l0 < -180 Or l0 > 180 Then
                        MsgBox("Enter Meridian between -180 and +180!")
                        Exit Sub
                    End If
                End If
                If Me.ComboBoxUnit.SelectedIndex <= 0 Then
                    MsgBox("Select a metric Unit!")
                    Exit Sub
                End If
                pubCRSInOutProj = proj
                pubCRSInOutL0 = l0
            End If
            pubCRSInOutTyp = Me.ComboBoxTyp.SelectedIndex + 1                '1=pseudo, 2=global
            pubCRSInOutDatum = Me.ComboBoxDatum.SelectedIndex + 1            '0=--, 1=WGS84, 2=Krass
            pubCRSInOutUnit = Me.ComboBoxUnit.SelectedIndex + 1            '0=--, 1=m, 2=Feet, 3=US-Feet
        End If
        ' The frmplot labels always describe the main system, even after editing the import/export
        ' system. Example: a projected main system with projection 2 shows pubCRStyp(type) & ":" &
        ' pubCRSproj(2).
        projSuffix = ""
        If pubCRSMainTyp = enumCRStyp.CRStProjected Then projSuffix = ":" & pubCRSproj(pubCRSMainProj)
        frmplot.LabelCStypeText.Text = pubCRStyp(pubCRSMainTyp) & projSuffix
        frmplot.LabelCSdatumText.Text = pubCRSdatum(pubCRSMainDatum)
        frmplot.LabelCSunitText.Text = pubCRSunit(pubCRSMainUnit)
        ' Reached only when every check passed; a failed check exits earlier and leaves the form
        ' open for correction.
        Me.Close()
    End Sub

    ''' <summary>
    ''' Carries no Handles clause, so this declaration wires it to no event; it runs the coordinate
    ''' transformations on fixed sample inputs and overwrites each result without using it.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs)
        Dim utm As mgisPOINTXY
        Dim geo As mgisPOINTLB
        utm = trafoLonLat2OSGB(0, 55, 6)
        geo = trafoOSGB2LonLat(527915.821, 569106.723, 6)
        ' test for tm7
        '
        utm = trafoLonLat2StPl(-120.0, 35.0, 405, 7)
        utm = trafoLonLat2StPl(-80.0, 25.0, 901, 7)
        utm = trafoLonLat2StPl(-135.0, 55.0, 5001, 7)
        utm = trafoLonLat2StPl(-71, 42, 2002, 7)
        '
        geo = trafoStPl2LonLat(1817448.207, 668204.656, 405, 7)
        geo = trafoStPl2LonLat(300947.47, 74213.284, 901, 7)
        geo = trafoStPl2LonLat(733356.682, 353217.163, 5001, 7)
        geo = trafoStPl2LonLat(458572.514, 111184.557, 2002, 7)

    End Sub
End Class

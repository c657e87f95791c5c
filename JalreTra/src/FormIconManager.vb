''' <summary>
''' Lets the user assign an image file and a transparency flag to each attribute of an icon theme,
''' and set one scaling and orientation for all icons of a theme. Load fills the theme lists from
''' pubIconThema, the file list from pubIconDir and the geometry lists from pubIconGeoDef. A theme's
''' rows in pubIconName are found through pubIconIndex (first row, row count), so every handler
''' turns the theme combo's SelectedIndex into those rows. Choosing an attribute selects its stored
''' file, which previews it on PictureBoxIcon through the shared locgr. The save buttons write back
''' into pubIconName or pubIconGeoSel and then call plotall(0).
''' </summary>
Public Class FormIconManager

    Dim locgr As Graphics

    Private Sub FormIconManager_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim i As Integer
        Dim lIcon As System.Collections.ObjectModel.ReadOnlyCollection(Of String)
        Dim ext As String
        Dim str As String

        ComboBoxThema.Items.Clear()
        ' Themes are stored 1-based, so combo index k stands for theme k+1; every handler relies
        ' on this mapping.
        For i = 1 To pubIconThemeCount
            ComboBoxThema.Items.Add(pubIconThema(i))
        Next i
        ComboBoxThema.SelectedIndex = -1
        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            ComboBoxThema.Text = "Bitte zuerst wählen!"
        Else
            ComboBoxThema.Text = "Please choose first!"
        End If

        lIcon = My.Computer.FileSystem.GetFiles(pubIconDir)

        ComboBoxIconFile.Items.Clear()
        For Each str In lIcon
            ' The extension is the text after the last dot, so "tree.GIF" gives "GIF"; a name
            ' without a dot yields the whole name, which then matches no extension.
            ext = str.Substring(str.LastIndexOf(".") + 1, str.Length - str.LastIndexOf(".") - 1)
            ' The comparison is case-sensitive, so only all-lowercase or all-uppercase extensions
            ' pass; "Jpg" is left out.
            If ext = "jpg" Or ext = "jpeg" Or ext = "gif" Or ext = "bmp" Or ext = "JPG" Or ext = "JPEG" Or ext = "GIF" Or ext = "BMP" Then
                ' Only the bare file name is listed; the preview and save handlers rebuild the
                ' full path from pubIconDir.
                ComboBoxIconFile.Items.Add(IO.Path.GetFileName(str))
            End If
        Next

        locgr = PictureBoxIcon.CreateGraphics
        ' Saving stays disabled until an attribute with a listed file, or a loadable file, has
        ' been selected.
        ButtonSaveAssign.Enabled = False

        ComboBoxThema2.Items.Clear()
        For i = 1 To pubIconThemeCount
            ComboBoxThema2.Items.Add(pubIconThema(i))
        Next i
        ComboBoxThema2.SelectedIndex = -1
        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            ComboBoxThema2.Text = "Bitte zuerst wählen!"
        Else
            ComboBoxThema2.Text = "Please choose first!"
        End If

        ComboBoxSkalierung.Items.Clear()
        ' Entry (1,0) holds the number of scaling options, and entries 1 to that count hold the
        ' options; if Val cannot read a number it returns 0 and the list stays empty.
        For i = 1 To CInt(Val(pubIconGeoDef(1, 0)))
            ComboBoxSkalierung.Items.Add(pubIconGeoDef(1, i))
        Next i
        ComboBoxSkalierung.SelectedIndex = -1

        ComboBoxOrientierung.Items.Clear()
        For i = 1 To CInt(Val(pubIconGeoDef(2, 0)))
            ComboBoxOrientierung.Items.Add(pubIconGeoDef(2, i))
        Next i
        ComboBoxOrientierung.SelectedIndex = -1

    End Sub

    Private Sub ComboBoxThema_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxThema.SelectedIndexChanged

        Dim i, icontheme, iconFirstRow, iconRowCount As Integer
        Dim igefunden As Boolean
        Dim iconbitmap As Bitmap
        Dim rec As Rectangle


        icontheme = ComboBoxThema.SelectedIndex + 1

        ' Column 1 gives the theme's first row in pubIconName and column 2 its row count; first 5
        ' and count 3 list rows 5 to 7.
        iconFirstRow = pubIconIndex(icontheme, 1)
        iconRowCount = pubIconIndex(icontheme, 2)

        igefunden = False
        ComboBoxAttribut.Items.Clear()
        ' With a row count of 0 the loop does not run, so igefunden stays False and the "no value"
        ' text is shown.
        For i = iconFirstRow To iconFirstRow + iconRowCount - 1
            igefunden = True
            ComboBoxAttribut.Items.Add(pubIconName(i, 2))
        Next i
        If igefunden = True Then
            ComboBoxAttribut.SelectedIndex = -1
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                ComboBoxAttribut.Text = "Bitte wählen!"
            Else
                ComboBoxAttribut.Text = "Please choose!"
            End If
        Else
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                ComboBoxAttribut.Text = "Kein Wert!"
            Else
                ComboBoxAttribut.Text = "No Value!"
            End If
        End If

        ' A blank 21x21 bitmap wipes the preview, because the fresh attribute list has no
        ' selection yet.
        iconbitmap = New Bitmap(21, 21)
        locgr.Clear(Color.White)
        rec = New Rectangle(0, 0, PictureBoxIcon.Width, PictureBoxIcon.Height)
        locgr.DrawImage(iconbitmap, rec)

        ButtonSaveAssign.Enabled = False

    End Sub

    Private Sub ComboBoxAttribut_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxAttribut.SelectedIndexChanged

        Dim iconFirstRow, iconRowCount, iconattr, i As Integer
        Dim igefunden As Boolean

        Dim icontheme As Integer = ComboBoxThema.SelectedIndex + 1
        iconFirstRow = pubIconIndex(icontheme, 1)
        iconRowCount = pubIconIndex(icontheme, 2)

        iconattr = ComboBoxAttribut.SelectedIndex + 1

        igefunden = False
        For i = 0 To ComboBoxIconFile.Items.Count - 1
            ' The attribute's row is first row plus attribute minus 1 (first 5, second attribute
            ' gives row 6); column 1 holds its file name and column 0 its transparency flag.
            If ComboBoxIconFile.Items(i) = pubIconName(iconFirstRow + iconattr - 1, 1) Then
                igefunden = True
                ' Setting SelectedIndex raises ComboBoxIconFile_SelectedIndexChanged, which loads
                ' and previews the chosen file.
                ComboBoxIconFile.SelectedIndex = i
                If pubIconName(iconFirstRow + iconattr - 1, 0) = "1" Then
                    CheckBoxTransparenz.Checked = True
                Else
                    CheckBoxTransparenz.Checked = False
                End If
            End If
        Next i

        If igefunden = True Then
            ButtonSaveAssign.Enabled = True
        ElseIf igefunden = False Then
            ComboBoxIconFile.SelectedIndex = -1
            ButtonSaveAssign.Enabled = False
        End If

    End Sub
    Private Sub ComboBoxIconFile_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxIconFile.SelectedIndexChanged

        Dim iconfilesel As String = ComboBoxIconFile.Text
        Dim iconbitmap As Bitmap
        Dim rec As Rectangle
        Try
            ' The Bitmap constructor throws when the file is missing or unreadable; the catch then
            ' warns the user and previews a blank 21x21 bitmap instead.
            iconbitmap = New Bitmap(pubIconDir & IO.Path.DirectorySeparatorChar & iconfilesel)
            ButtonSaveAssign.Enabled = True
        Catch
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                MsgBox("Angegebene Datei nicht vorhanden oder Dateiformat nicht lesbar!", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "Icon Datei")
            Else
                MsgBox("Entered File not existent or File Format not readable!", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "Icon File")
            End If
            iconbitmap = New Bitmap(21, 21)
        End Try
        locgr.Clear(Color.White)
        rec = New Rectangle(0, 0, PictureBoxIcon.Width, PictureBoxIcon.Height)
        locgr.DrawImage(iconbitmap, rec)
        ' DoEvents lets pending window messages run before the handler returns.
        Application.DoEvents()


    End Sub

    Private Sub ButtonSpeichern_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonSaveAssign.Click

        Dim iconFirstRow, iconRowCount, iconattr As Integer
        Dim iconbitmap As Bitmap
        Dim iconfilesel As String
        Dim rec As Rectangle

        Dim icontheme As Integer = ComboBoxThema.SelectedIndex + 1
        iconFirstRow = pubIconIndex(icontheme, 1)
        iconRowCount = pubIconIndex(icontheme, 2)

        iconattr = ComboBoxAttribut.SelectedIndex + 1

        ' This needs a selected file; the save button is only enabled once a file or attribute
        ' selection has succeeded.
        iconfilesel = ComboBoxIconFile.Items(ComboBoxIconFile.SelectedIndex)
        Try
            ' Loading the bitmap first checks the file, so pubIconName changes only if the load
            ' succeeds and a bad file leaves the old assignment in place.
            iconbitmap = New Bitmap(pubIconDir & IO.Path.DirectorySeparatorChar & iconfilesel)
            pubIconName(iconFirstRow + iconattr - 1, 1) = iconfilesel
            If CheckBoxTransparenz.Checked = True Then
                ' The flag is kept as the text "1" or "0", the same form the attribute handler
                ' reads back into the checkbox.
                pubIconName(iconFirstRow + iconattr - 1, 0) = "1"
            Else
                pubIconName(iconFirstRow + iconattr - 1, 0) = "0"
            End If
            plotall(0)
        Catch
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                MsgBox("Angegebene Datei nicht vorhanden oder Dateiformat nicht lesbar!", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "Icon Datei")
            Else
                MsgBox("Entered File not existent or File Format not readable!", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "Icon File")
            End If
            iconbitmap = New Bitmap(21, 21)
        End Try
        locgr.Clear(Color.White)
        rec = New Rectangle(0, 0, PictureBoxIcon.Width, PictureBoxIcon.Height)
        locgr.DrawImage(iconbitmap, rec)
        Application.DoEvents()

    End Sub
    Private Sub ComboBoxThema2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxThema2.SelectedIndexChanged

        Dim iconFirstRow, iconRowCount As Integer

        Dim icontheme As Integer = ComboBoxThema2.SelectedIndex + 1
        iconFirstRow = pubIconIndex(icontheme, 1)
        iconRowCount = pubIconIndex(icontheme, 2)


        ' The first row of the theme stands for the whole theme, because ButtonSaveGeo_Click
        ' writes the same values to every row; stored option numbers are 1-based, so a stored 0
        ' clears the selection.
        ComboBoxSkalierung.SelectedIndex = pubIconGeoSel(iconFirstRow, 1) - 1
        ComboBoxOrientierung.SelectedIndex = pubIconGeoSel(iconFirstRow, 2) - 1

    End Sub
    Private Sub ButtonSaveGeo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonSaveGeo.Click

        Dim i, iconFirstRow, iconRowCount As Integer

        Dim icontheme As Integer = ComboBoxThema2.SelectedIndex + 1
        iconFirstRow = pubIconIndex(icontheme, 1)
        iconRowCount = pubIconIndex(icontheme, 2)

        ' Every row of the theme gets the same scaling and orientation; an unselected combo stores
        ' 0.
        For i = iconFirstRow To iconFirstRow + iconRowCount - 1
            pubIconGeoSel(i, 1) = ComboBoxSkalierung.SelectedIndex + 1
            pubIconGeoSel(i, 2) = ComboBoxOrientierung.SelectedIndex + 1
        Next i

        plotall(0)

    End Sub
    Private Sub ButtonOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        ' Closing discards nothing, since both save buttons have already written their changes
        ' into the shared tables.
        Close()
    End Sub

End Class

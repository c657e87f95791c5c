<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormVKPolygone
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ButtonPunkt0 = New System.Windows.Forms.Button
        Me.ButtonPunkt1 = New System.Windows.Forms.Button
        Me.ButtonPunktN = New System.Windows.Forms.Button
        Me.ButtonPunktM = New System.Windows.Forms.Button
        Me.TextBoxP0x = New System.Windows.Forms.TextBox
        Me.TextBoxP0y = New System.Windows.Forms.TextBox
        Me.TextBoxP1x = New System.Windows.Forms.TextBox
        Me.TextBoxP1y = New System.Windows.Forms.TextBox
        Me.TextBoxPNx = New System.Windows.Forms.TextBox
        Me.TextBoxPNy = New System.Windows.Forms.TextBox
        Me.TextBoxPMx = New System.Windows.Forms.TextBox
        Me.TextBoxPMy = New System.Windows.Forms.TextBox
        Me.LabelStaticStrecken = New System.Windows.Forms.Label
        Me.LabelStaticWinkel = New System.Windows.Forms.Label
        Me.DataGridViewStreckenWinkel = New System.Windows.Forms.DataGridView
        Me.ButtonBerechne = New System.Windows.Forms.Button
        Me.ButtonSave = New System.Windows.Forms.Button
        Me.DataGridViewNeupunkte = New System.Windows.Forms.DataGridView
        Me.ButtonOK = New System.Windows.Forms.Button
        Me.LabelStaticX = New System.Windows.Forms.Label
        Me.LabelStaticY = New System.Windows.Forms.Label
        Me.LabelStaticP0 = New System.Windows.Forms.Label
        Me.LabelStaticP1 = New System.Windows.Forms.Label
        Me.LabelStaticPN = New System.Windows.Forms.Label
        Me.LabelStaticPM = New System.Windows.Forms.Label
        Me.LabelKoord = New System.Windows.Forms.Label
        Me.LabelKlaff = New System.Windows.Forms.Label
        Me.Strecken = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.BWinkel = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.XKoord = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.YKoord = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DX = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DY = New System.Windows.Forms.DataGridViewTextBoxColumn
        CType(Me.DataGridViewStreckenWinkel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridViewNeupunkte, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ButtonPunkt0
        '
        Me.ButtonPunkt0.Location = New System.Drawing.Point(26, 21)
        Me.ButtonPunkt0.Margin = New System.Windows.Forms.Padding(2)
        Me.ButtonPunkt0.Name = "ButtonPunkt0"
        Me.ButtonPunkt0.Size = New System.Drawing.Size(50, 27)
        Me.ButtonPunkt0.TabIndex = 0
        Me.ButtonPunkt0.Text = "P0"
        Me.ButtonPunkt0.UseVisualStyleBackColor = True
        '
        'ButtonPunkt1
        '
        Me.ButtonPunkt1.Location = New System.Drawing.Point(26, 53)
        Me.ButtonPunkt1.Margin = New System.Windows.Forms.Padding(2)
        Me.ButtonPunkt1.Name = "ButtonPunkt1"
        Me.ButtonPunkt1.Size = New System.Drawing.Size(50, 27)
        Me.ButtonPunkt1.TabIndex = 1
        Me.ButtonPunkt1.Text = "P1"
        Me.ButtonPunkt1.UseVisualStyleBackColor = True
        '
        'ButtonPunktN
        '
        Me.ButtonPunktN.Location = New System.Drawing.Point(26, 84)
        Me.ButtonPunktN.Margin = New System.Windows.Forms.Padding(2)
        Me.ButtonPunktN.Name = "ButtonPunktN"
        Me.ButtonPunktN.Size = New System.Drawing.Size(50, 27)
        Me.ButtonPunktN.TabIndex = 2
        Me.ButtonPunktN.Text = "PN"
        Me.ButtonPunktN.UseVisualStyleBackColor = True
        '
        'ButtonPunktM
        '
        Me.ButtonPunktM.Location = New System.Drawing.Point(26, 116)
        Me.ButtonPunktM.Margin = New System.Windows.Forms.Padding(2)
        Me.ButtonPunktM.Name = "ButtonPunktM"
        Me.ButtonPunktM.Size = New System.Drawing.Size(50, 27)
        Me.ButtonPunktM.TabIndex = 3
        Me.ButtonPunktM.Text = "PN+1"
        Me.ButtonPunktM.UseVisualStyleBackColor = True
        '
        'TextBoxP0x
        '
        Me.TextBoxP0x.Location = New System.Drawing.Point(113, 27)
        Me.TextBoxP0x.Margin = New System.Windows.Forms.Padding(2)
        Me.TextBoxP0x.Name = "TextBoxP0x"
        Me.TextBoxP0x.Size = New System.Drawing.Size(95, 20)
        Me.TextBoxP0x.TabIndex = 4
        '
        'TextBoxP0y
        '
        Me.TextBoxP0y.Location = New System.Drawing.Point(222, 27)
        Me.TextBoxP0y.Margin = New System.Windows.Forms.Padding(2)
        Me.TextBoxP0y.Name = "TextBoxP0y"
        Me.TextBoxP0y.Size = New System.Drawing.Size(95, 20)
        Me.TextBoxP0y.TabIndex = 5
        '
        'TextBoxP1x
        '
        Me.TextBoxP1x.Location = New System.Drawing.Point(113, 59)
        Me.TextBoxP1x.Margin = New System.Windows.Forms.Padding(2)
        Me.TextBoxP1x.Name = "TextBoxP1x"
        Me.TextBoxP1x.Size = New System.Drawing.Size(95, 20)
        Me.TextBoxP1x.TabIndex = 6
        '
        'TextBoxP1y
        '
        Me.TextBoxP1y.Location = New System.Drawing.Point(222, 59)
        Me.TextBoxP1y.Margin = New System.Windows.Forms.Padding(2)
        Me.TextBoxP1y.Name = "TextBoxP1y"
        Me.TextBoxP1y.Size = New System.Drawing.Size(95, 20)
        Me.TextBoxP1y.TabIndex = 7
        '
        'TextBoxPNx
        '
        Me.TextBoxPNx.Location = New System.Drawing.Point(113, 91)
        Me.TextBoxPNx.Margin = New System.Windows.Forms.Padding(2)
        Me.TextBoxPNx.Name = "TextBoxPNx"
        Me.TextBoxPNx.Size = New System.Drawing.Size(95, 20)
        Me.TextBoxPNx.TabIndex = 8
        '
        'TextBoxPNy
        '
        Me.TextBoxPNy.Location = New System.Drawing.Point(222, 91)
        Me.TextBoxPNy.Margin = New System.Windows.Forms.Padding(2)
        Me.TextBoxPNy.Name = "TextBoxPNy"
        Me.TextBoxPNy.Size = New System.Drawing.Size(95, 20)
        Me.TextBoxPNy.TabIndex = 9
        '
        'TextBoxPMx
        '
        Me.TextBoxPMx.Location = New System.Drawing.Point(113, 122)
        Me.TextBoxPMx.Margin = New System.Windows.Forms.Padding(2)
        Me.TextBoxPMx.Name = "TextBoxPMx"
        Me.TextBoxPMx.Size = New System.Drawing.Size(95, 20)
        Me.TextBoxPMx.TabIndex = 10
        '
        'TextBoxPMy
        '
        Me.TextBoxPMy.Location = New System.Drawing.Point(222, 122)
        Me.TextBoxPMy.Margin = New System.Windows.Forms.Padding(2)
        Me.TextBoxPMy.Name = "TextBoxPMy"
        Me.TextBoxPMy.Size = New System.Drawing.Size(95, 20)
        Me.TextBoxPMy.TabIndex = 11
        '
        'LabelStaticStrecken
        '
        Me.LabelStaticStrecken.AutoSize = True
        Me.LabelStaticStrecken.Location = New System.Drawing.Point(111, 160)
        Me.LabelStaticStrecken.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LabelStaticStrecken.Name = "LabelStaticStrecken"
        Me.LabelStaticStrecken.Size = New System.Drawing.Size(67, 13)
        Me.LabelStaticStrecken.TabIndex = 12
        Me.LabelStaticStrecken.Text = "Strecken [m]"
        '
        'LabelStaticWinkel
        '
        Me.LabelStaticWinkel.AutoSize = True
        Me.LabelStaticWinkel.Location = New System.Drawing.Point(220, 160)
        Me.LabelStaticWinkel.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LabelStaticWinkel.Name = "LabelStaticWinkel"
        Me.LabelStaticWinkel.Size = New System.Drawing.Size(115, 13)
        Me.LabelStaticWinkel.TabIndex = 13
        Me.LabelStaticWinkel.Text = "Brechungswinkel [gon]"
        '
        'DataGridViewStreckenWinkel
        '
        Me.DataGridViewStreckenWinkel.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridViewStreckenWinkel.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Strecken, Me.BWinkel})
        Me.DataGridViewStreckenWinkel.Location = New System.Drawing.Point(82, 188)
        Me.DataGridViewStreckenWinkel.Margin = New System.Windows.Forms.Padding(2)
        Me.DataGridViewStreckenWinkel.Name = "DataGridViewStreckenWinkel"
        Me.DataGridViewStreckenWinkel.RowTemplate.Height = 24
        Me.DataGridViewStreckenWinkel.Size = New System.Drawing.Size(250, 138)
        Me.DataGridViewStreckenWinkel.TabIndex = 14
        '
        'ButtonBerechne
        '
        Me.ButtonBerechne.Location = New System.Drawing.Point(113, 343)
        Me.ButtonBerechne.Margin = New System.Windows.Forms.Padding(2)
        Me.ButtonBerechne.Name = "ButtonBerechne"
        Me.ButtonBerechne.Size = New System.Drawing.Size(94, 26)
        Me.ButtonBerechne.TabIndex = 15
        Me.ButtonBerechne.Text = "Berechne"
        Me.ButtonBerechne.UseVisualStyleBackColor = True
        '
        'ButtonSave
        '
        Me.ButtonSave.Location = New System.Drawing.Point(26, 570)
        Me.ButtonSave.Margin = New System.Windows.Forms.Padding(2)
        Me.ButtonSave.Name = "ButtonSave"
        Me.ButtonSave.Size = New System.Drawing.Size(70, 27)
        Me.ButtonSave.TabIndex = 16
        Me.ButtonSave.Text = "Speichern"
        Me.ButtonSave.UseVisualStyleBackColor = True
        '
        'DataGridViewNeupunkte
        '
        Me.DataGridViewNeupunkte.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridViewNeupunkte.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.XKoord, Me.YKoord, Me.DX, Me.DY})
        Me.DataGridViewNeupunkte.Location = New System.Drawing.Point(29, 412)
        Me.DataGridViewNeupunkte.Margin = New System.Windows.Forms.Padding(2)
        Me.DataGridViewNeupunkte.Name = "DataGridViewNeupunkte"
        Me.DataGridViewNeupunkte.RowTemplate.Height = 24
        Me.DataGridViewNeupunkte.Size = New System.Drawing.Size(303, 138)
        Me.DataGridViewNeupunkte.TabIndex = 17
        '
        'ButtonOK
        '
        Me.ButtonOK.Location = New System.Drawing.Point(285, 570)
        Me.ButtonOK.Margin = New System.Windows.Forms.Padding(2)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(46, 27)
        Me.ButtonOK.TabIndex = 18
        Me.ButtonOK.Text = "OK"
        Me.ButtonOK.UseVisualStyleBackColor = True
        '
        'LabelStaticX
        '
        Me.LabelStaticX.AutoSize = True
        Me.LabelStaticX.Location = New System.Drawing.Point(111, 9)
        Me.LabelStaticX.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LabelStaticX.Name = "LabelStaticX"
        Me.LabelStaticX.Size = New System.Drawing.Size(57, 13)
        Me.LabelStaticX.TabIndex = 19
        Me.LabelStaticX.Text = "X (Rechts)"
        '
        'LabelStaticY
        '
        Me.LabelStaticY.AutoSize = True
        Me.LabelStaticY.Location = New System.Drawing.Point(220, 9)
        Me.LabelStaticY.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LabelStaticY.Name = "LabelStaticY"
        Me.LabelStaticY.Size = New System.Drawing.Size(49, 13)
        Me.LabelStaticY.TabIndex = 20
        Me.LabelStaticY.Text = "Y (Hoch)"
        '
        'LabelStaticP0
        '
        Me.LabelStaticP0.AutoSize = True
        Me.LabelStaticP0.Location = New System.Drawing.Point(85, 28)
        Me.LabelStaticP0.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LabelStaticP0.Name = "LabelStaticP0"
        Me.LabelStaticP0.Size = New System.Drawing.Size(20, 13)
        Me.LabelStaticP0.TabIndex = 21
        Me.LabelStaticP0.Text = "P0"
        '
        'LabelStaticP1
        '
        Me.LabelStaticP1.AutoSize = True
        Me.LabelStaticP1.Location = New System.Drawing.Point(85, 59)
        Me.LabelStaticP1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LabelStaticP1.Name = "LabelStaticP1"
        Me.LabelStaticP1.Size = New System.Drawing.Size(20, 13)
        Me.LabelStaticP1.TabIndex = 22
        Me.LabelStaticP1.Text = "P1"
        '
        'LabelStaticPN
        '
        Me.LabelStaticPN.AutoSize = True
        Me.LabelStaticPN.Location = New System.Drawing.Point(85, 91)
        Me.LabelStaticPN.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LabelStaticPN.Name = "LabelStaticPN"
        Me.LabelStaticPN.Size = New System.Drawing.Size(22, 13)
        Me.LabelStaticPN.TabIndex = 23
        Me.LabelStaticPN.Text = "PN"
        '
        'LabelStaticPM
        '
        Me.LabelStaticPM.AutoSize = True
        Me.LabelStaticPM.Location = New System.Drawing.Point(79, 123)
        Me.LabelStaticPM.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LabelStaticPM.Name = "LabelStaticPM"
        Me.LabelStaticPM.Size = New System.Drawing.Size(34, 13)
        Me.LabelStaticPM.TabIndex = 24
        Me.LabelStaticPM.Text = "PN+1"
        '
        'LabelKoord
        '
        Me.LabelKoord.AutoSize = True
        Me.LabelKoord.Location = New System.Drawing.Point(80, 385)
        Me.LabelKoord.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LabelKoord.Name = "LabelKoord"
        Me.LabelKoord.Size = New System.Drawing.Size(64, 13)
        Me.LabelKoord.TabIndex = 25
        Me.LabelKoord.Text = "Koordinaten"
        '
        'LabelKlaff
        '
        Me.LabelKlaff.AutoSize = True
        Me.LabelKlaff.Location = New System.Drawing.Point(259, 385)
        Me.LabelKlaff.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LabelKlaff.Name = "LabelKlaff"
        Me.LabelKlaff.Size = New System.Drawing.Size(75, 13)
        Me.LabelKlaff.TabIndex = 26
        Me.LabelKlaff.Text = "Residuen [cm]"
        '
        'Strecken
        '
        Me.Strecken.HeaderText = "Strecken"
        Me.Strecken.Name = "Strecken"
        Me.Strecken.Width = 95
        '
        'BWinkel
        '
        Me.BWinkel.HeaderText = "Winkel beta"
        Me.BWinkel.Name = "BWinkel"
        Me.BWinkel.Width = 95
        '
        'XKoord
        '
        Me.XKoord.HeaderText = "X (Rechts)"
        Me.XKoord.Name = "XKoord"
        Me.XKoord.Width = 85
        '
        'YKoord
        '
        Me.YKoord.HeaderText = "Y (Hoch)"
        Me.YKoord.Name = "YKoord"
        Me.YKoord.Width = 85
        '
        'DX
        '
        Me.DX.HeaderText = "dX"
        Me.DX.Name = "DX"
        Me.DX.Width = 35
        '
        'DY
        '
        Me.DY.HeaderText = "dY"
        Me.DY.Name = "DY"
        Me.DY.Width = 35
        '
        'FormVKPolygone
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(362, 618)
        Me.Controls.Add(Me.LabelKlaff)
        Me.Controls.Add(Me.LabelKoord)
        Me.Controls.Add(Me.LabelStaticPM)
        Me.Controls.Add(Me.LabelStaticPN)
        Me.Controls.Add(Me.LabelStaticP1)
        Me.Controls.Add(Me.LabelStaticP0)
        Me.Controls.Add(Me.LabelStaticY)
        Me.Controls.Add(Me.LabelStaticX)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.DataGridViewNeupunkte)
        Me.Controls.Add(Me.ButtonSave)
        Me.Controls.Add(Me.ButtonBerechne)
        Me.Controls.Add(Me.DataGridViewStreckenWinkel)
        Me.Controls.Add(Me.LabelStaticWinkel)
        Me.Controls.Add(Me.LabelStaticStrecken)
        Me.Controls.Add(Me.TextBoxPMy)
        Me.Controls.Add(Me.TextBoxPMx)
        Me.Controls.Add(Me.TextBoxPNy)
        Me.Controls.Add(Me.TextBoxPNx)
        Me.Controls.Add(Me.TextBoxP1y)
        Me.Controls.Add(Me.TextBoxP1x)
        Me.Controls.Add(Me.TextBoxP0y)
        Me.Controls.Add(Me.TextBoxP0x)
        Me.Controls.Add(Me.ButtonPunktM)
        Me.Controls.Add(Me.ButtonPunktN)
        Me.Controls.Add(Me.ButtonPunkt1)
        Me.Controls.Add(Me.ButtonPunkt0)
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.Name = "FormVKPolygone"
        Me.Text = "Polygone VK"
        CType(Me.DataGridViewStreckenWinkel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridViewNeupunkte, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ButtonPunkt0 As System.Windows.Forms.Button
    Friend WithEvents ButtonPunkt1 As System.Windows.Forms.Button
    Friend WithEvents ButtonPunktN As System.Windows.Forms.Button
    Friend WithEvents ButtonPunktM As System.Windows.Forms.Button
    Friend WithEvents TextBoxP0x As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxP0y As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxP1x As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxP1y As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxPNx As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxPNy As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxPMx As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxPMy As System.Windows.Forms.TextBox
    Friend WithEvents LabelStaticStrecken As System.Windows.Forms.Label
    Friend WithEvents LabelStaticWinkel As System.Windows.Forms.Label
    Friend WithEvents DataGridViewStreckenWinkel As System.Windows.Forms.DataGridView
    Friend WithEvents ButtonBerechne As System.Windows.Forms.Button
    Friend WithEvents ButtonSave As System.Windows.Forms.Button
    Friend WithEvents DataGridViewNeupunkte As System.Windows.Forms.DataGridView
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents LabelStaticX As System.Windows.Forms.Label
    Friend WithEvents LabelStaticY As System.Windows.Forms.Label
    Friend WithEvents LabelStaticP0 As System.Windows.Forms.Label
    Friend WithEvents LabelStaticP1 As System.Windows.Forms.Label
    Friend WithEvents LabelStaticPN As System.Windows.Forms.Label
    Friend WithEvents LabelStaticPM As System.Windows.Forms.Label
    Friend WithEvents LabelKoord As System.Windows.Forms.Label
    Friend WithEvents LabelKlaff As System.Windows.Forms.Label
    Friend WithEvents Strecken As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents BWinkel As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents XKoord As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents YKoord As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DX As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DY As System.Windows.Forms.DataGridViewTextBoxColumn
End Class

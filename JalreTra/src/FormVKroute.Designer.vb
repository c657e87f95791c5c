<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormVKroute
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
        Me.GroupBoxElements = New System.Windows.Forms.GroupBox()
        Me.ButtonBerechnen = New System.Windows.Forms.Button()
        Me.ButtonLoeschen = New System.Windows.Forms.Button()
        Me.ButtonReset = New System.Windows.Forms.Button()
        Me.DataGridViewElements = New System.Windows.Forms.DataGridView()
        Me.ElementTyp = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Parameter1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Parameter2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.LengthEle = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.LengthRoute = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ButtonUebernehmen = New System.Windows.Forms.Button()
        Me.LabelEleCounter = New System.Windows.Forms.Label()
        Me.TextBoxParam4 = New System.Windows.Forms.TextBox()
        Me.TextBoxParam3 = New System.Windows.Forms.TextBox()
        Me.TextBoxParam2 = New System.Windows.Forms.TextBox()
        Me.TextBoxParam1 = New System.Windows.Forms.TextBox()
        Me.ComboBoxEleTyp = New System.Windows.Forms.ComboBox()
        Me.LabelParam4 = New System.Windows.Forms.Label()
        Me.LabelParam3 = New System.Windows.Forms.Label()
        Me.LabelParam2 = New System.Windows.Forms.Label()
        Me.LabelParam1 = New System.Windows.Forms.Label()
        Me.LabelType = New System.Windows.Forms.Label()
        Me.LabelHinweisElemente = New System.Windows.Forms.Label()
        Me.GroupBoxPreview = New System.Windows.Forms.GroupBox()
        Me.ButtonRedraw = New System.Windows.Forms.Button()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.LabelHochText = New System.Windows.Forms.Label()
        Me.LabelStaticHoch = New System.Windows.Forms.Label()
        Me.LabelRechtsText = New System.Windows.Forms.Label()
        Me.LabelStaticRechts = New System.Windows.Forms.Label()
        Me.LabelCalcMeldung = New System.Windows.Forms.Label()
        Me.ButtonCalcTrafo = New System.Windows.Forms.Button()
        Me.ButtonPunkt2 = New System.Windows.Forms.Button()
        Me.ComboBoxPunkt2 = New System.Windows.Forms.ComboBox()
        Me.LabelPunkt2 = New System.Windows.Forms.Label()
        Me.ButtonPunkt1 = New System.Windows.Forms.Button()
        Me.ComboBoxPunkt1 = New System.Windows.Forms.ComboBox()
        Me.LabelPunkt1 = New System.Windows.Forms.Label()
        Me.LabelHinweisTrafo = New System.Windows.Forms.Label()
        Me.PictureBoxPreview = New System.Windows.Forms.PictureBox()
        Me.LabelMaszstab = New System.Windows.Forms.Label()
        Me.GroupBoxElements.SuspendLayout()
        CType(Me.DataGridViewElements, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxPreview.SuspendLayout()
        CType(Me.PictureBoxPreview, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBoxElements
        '
        Me.GroupBoxElements.Controls.Add(Me.ButtonBerechnen)
        Me.GroupBoxElements.Controls.Add(Me.ButtonLoeschen)
        Me.GroupBoxElements.Controls.Add(Me.ButtonReset)
        Me.GroupBoxElements.Controls.Add(Me.DataGridViewElements)
        Me.GroupBoxElements.Controls.Add(Me.ButtonUebernehmen)
        Me.GroupBoxElements.Controls.Add(Me.LabelEleCounter)
        Me.GroupBoxElements.Controls.Add(Me.TextBoxParam4)
        Me.GroupBoxElements.Controls.Add(Me.TextBoxParam3)
        Me.GroupBoxElements.Controls.Add(Me.TextBoxParam2)
        Me.GroupBoxElements.Controls.Add(Me.TextBoxParam1)
        Me.GroupBoxElements.Controls.Add(Me.ComboBoxEleTyp)
        Me.GroupBoxElements.Controls.Add(Me.LabelParam4)
        Me.GroupBoxElements.Controls.Add(Me.LabelParam3)
        Me.GroupBoxElements.Controls.Add(Me.LabelParam2)
        Me.GroupBoxElements.Controls.Add(Me.LabelParam1)
        Me.GroupBoxElements.Controls.Add(Me.LabelType)
        Me.GroupBoxElements.Controls.Add(Me.LabelHinweisElemente)
        Me.GroupBoxElements.Location = New System.Drawing.Point(20, 13)
        Me.GroupBoxElements.Name = "GroupBoxElements"
        Me.GroupBoxElements.Size = New System.Drawing.Size(659, 217)
        Me.GroupBoxElements.TabIndex = 0
        Me.GroupBoxElements.TabStop = False
        Me.GroupBoxElements.Text = "Elemente"
        '
        'ButtonBerechnen
        '
        Me.ButtonBerechnen.Location = New System.Drawing.Point(552, 173)
        Me.ButtonBerechnen.Name = "ButtonBerechnen"
        Me.ButtonBerechnen.Size = New System.Drawing.Size(87, 28)
        Me.ButtonBerechnen.TabIndex = 16
        Me.ButtonBerechnen.Text = "Berechnen"
        Me.ButtonBerechnen.UseVisualStyleBackColor = True
        '
        'ButtonLoeschen
        '
        Me.ButtonLoeschen.Location = New System.Drawing.Point(552, 136)
        Me.ButtonLoeschen.Name = "ButtonLoeschen"
        Me.ButtonLoeschen.Size = New System.Drawing.Size(87, 25)
        Me.ButtonLoeschen.TabIndex = 15
        Me.ButtonLoeschen.Text = "Delete"
        Me.ButtonLoeschen.UseVisualStyleBackColor = True
        '
        'ButtonReset
        '
        Me.ButtonReset.Location = New System.Drawing.Point(552, 94)
        Me.ButtonReset.Name = "ButtonReset"
        Me.ButtonReset.Size = New System.Drawing.Size(87, 28)
        Me.ButtonReset.TabIndex = 14
        Me.ButtonReset.Text = "Reset"
        Me.ButtonReset.UseVisualStyleBackColor = True
        '
        'DataGridViewElements
        '
        Me.DataGridViewElements.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridViewElements.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ElementTyp, Me.Parameter1, Me.Parameter2, Me.LengthEle, Me.LengthRoute})
        Me.DataGridViewElements.Location = New System.Drawing.Point(20, 94)
        Me.DataGridViewElements.Name = "DataGridViewElements"
        Me.DataGridViewElements.Size = New System.Drawing.Size(508, 107)
        Me.DataGridViewElements.TabIndex = 13
        '
        'ElementTyp
        '
        Me.ElementTyp.HeaderText = "Element-Typ"
        Me.ElementTyp.Name = "ElementTyp"
        Me.ElementTyp.Width = 120
        '
        'Parameter1
        '
        Me.Parameter1.HeaderText = "Parameter1"
        Me.Parameter1.Name = "Parameter1"
        Me.Parameter1.Width = 80
        '
        'Parameter2
        '
        Me.Parameter2.HeaderText = "Parameter2"
        Me.Parameter2.Name = "Parameter2"
        Me.Parameter2.Width = 80
        '
        'LengthEle
        '
        Me.LengthEle.HeaderText = "Element-Länge"
        Me.LengthEle.Name = "LengthEle"
        Me.LengthEle.Width = 80
        '
        'LengthRoute
        '
        Me.LengthRoute.HeaderText = "Trassen-Länge"
        Me.LengthRoute.Name = "LengthRoute"
        Me.LengthRoute.Width = 80
        '
        'ButtonUebernehmen
        '
        Me.ButtonUebernehmen.Location = New System.Drawing.Point(552, 56)
        Me.ButtonUebernehmen.Name = "ButtonUebernehmen"
        Me.ButtonUebernehmen.Size = New System.Drawing.Size(87, 28)
        Me.ButtonUebernehmen.TabIndex = 12
        Me.ButtonUebernehmen.Text = "Übernehmen"
        Me.ButtonUebernehmen.UseVisualStyleBackColor = True
        '
        'LabelEleCounter
        '
        Me.LabelEleCounter.AutoSize = True
        Me.LabelEleCounter.Location = New System.Drawing.Point(549, 40)
        Me.LabelEleCounter.Name = "LabelEleCounter"
        Me.LabelEleCounter.Size = New System.Drawing.Size(39, 13)
        Me.LabelEleCounter.TabIndex = 11
        Me.LabelEleCounter.Text = "Anzahl"
        '
        'TextBoxParam4
        '
        Me.TextBoxParam4.Location = New System.Drawing.Point(446, 58)
        Me.TextBoxParam4.Name = "TextBoxParam4"
        Me.TextBoxParam4.Size = New System.Drawing.Size(82, 20)
        Me.TextBoxParam4.TabIndex = 10
        '
        'TextBoxParam3
        '
        Me.TextBoxParam3.Location = New System.Drawing.Point(350, 58)
        Me.TextBoxParam3.Name = "TextBoxParam3"
        Me.TextBoxParam3.Size = New System.Drawing.Size(82, 20)
        Me.TextBoxParam3.TabIndex = 9
        '
        'TextBoxParam2
        '
        Me.TextBoxParam2.Location = New System.Drawing.Point(254, 58)
        Me.TextBoxParam2.Name = "TextBoxParam2"
        Me.TextBoxParam2.Size = New System.Drawing.Size(82, 20)
        Me.TextBoxParam2.TabIndex = 8
        '
        'TextBoxParam1
        '
        Me.TextBoxParam1.Location = New System.Drawing.Point(158, 58)
        Me.TextBoxParam1.Name = "TextBoxParam1"
        Me.TextBoxParam1.Size = New System.Drawing.Size(82, 20)
        Me.TextBoxParam1.TabIndex = 7
        '
        'ComboBoxEleTyp
        '
        Me.ComboBoxEleTyp.FormattingEnabled = True
        Me.ComboBoxEleTyp.Location = New System.Drawing.Point(20, 58)
        Me.ComboBoxEleTyp.Name = "ComboBoxEleTyp"
        Me.ComboBoxEleTyp.Size = New System.Drawing.Size(121, 21)
        Me.ComboBoxEleTyp.TabIndex = 6
        Me.ComboBoxEleTyp.Text = "Bitte wählen!"
        '
        'LabelParam4
        '
        Me.LabelParam4.AutoSize = True
        Me.LabelParam4.Location = New System.Drawing.Point(443, 42)
        Me.LabelParam4.Name = "LabelParam4"
        Me.LabelParam4.Size = New System.Drawing.Size(46, 13)
        Me.LabelParam4.TabIndex = 5
        Me.LabelParam4.Text = "Param 4"
        '
        'LabelParam3
        '
        Me.LabelParam3.AutoSize = True
        Me.LabelParam3.Location = New System.Drawing.Point(347, 42)
        Me.LabelParam3.Name = "LabelParam3"
        Me.LabelParam3.Size = New System.Drawing.Size(46, 13)
        Me.LabelParam3.TabIndex = 4
        Me.LabelParam3.Text = "Param 3"
        '
        'LabelParam2
        '
        Me.LabelParam2.AutoSize = True
        Me.LabelParam2.Location = New System.Drawing.Point(251, 42)
        Me.LabelParam2.Name = "LabelParam2"
        Me.LabelParam2.Size = New System.Drawing.Size(46, 13)
        Me.LabelParam2.TabIndex = 3
        Me.LabelParam2.Text = "Param 2"
        '
        'LabelParam1
        '
        Me.LabelParam1.AutoSize = True
        Me.LabelParam1.Location = New System.Drawing.Point(155, 42)
        Me.LabelParam1.Name = "LabelParam1"
        Me.LabelParam1.Size = New System.Drawing.Size(46, 13)
        Me.LabelParam1.TabIndex = 2
        Me.LabelParam1.Text = "Param 1"
        '
        'LabelType
        '
        Me.LabelType.AutoSize = True
        Me.LabelType.Location = New System.Drawing.Point(17, 42)
        Me.LabelType.Name = "LabelType"
        Me.LabelType.Size = New System.Drawing.Size(66, 13)
        Me.LabelType.TabIndex = 1
        Me.LabelType.Text = "Element-Typ"
        '
        'LabelHinweisElemente
        '
        Me.LabelHinweisElemente.AutoSize = True
        Me.LabelHinweisElemente.Location = New System.Drawing.Point(17, 20)
        Me.LabelHinweisElemente.Name = "LabelHinweisElemente"
        Me.LabelHinweisElemente.Size = New System.Drawing.Size(73, 13)
        Me.LabelHinweisElemente.TabIndex = 0
        Me.LabelHinweisElemente.Text = "Nutzerhinweis"
        '
        'GroupBoxPreview
        '
        Me.GroupBoxPreview.Controls.Add(Me.LabelMaszstab)
        Me.GroupBoxPreview.Controls.Add(Me.ButtonRedraw)
        Me.GroupBoxPreview.Controls.Add(Me.ButtonOK)
        Me.GroupBoxPreview.Controls.Add(Me.LabelHochText)
        Me.GroupBoxPreview.Controls.Add(Me.LabelStaticHoch)
        Me.GroupBoxPreview.Controls.Add(Me.LabelRechtsText)
        Me.GroupBoxPreview.Controls.Add(Me.LabelStaticRechts)
        Me.GroupBoxPreview.Controls.Add(Me.LabelCalcMeldung)
        Me.GroupBoxPreview.Controls.Add(Me.ButtonCalcTrafo)
        Me.GroupBoxPreview.Controls.Add(Me.ButtonPunkt2)
        Me.GroupBoxPreview.Controls.Add(Me.ComboBoxPunkt2)
        Me.GroupBoxPreview.Controls.Add(Me.LabelPunkt2)
        Me.GroupBoxPreview.Controls.Add(Me.ButtonPunkt1)
        Me.GroupBoxPreview.Controls.Add(Me.ComboBoxPunkt1)
        Me.GroupBoxPreview.Controls.Add(Me.LabelPunkt1)
        Me.GroupBoxPreview.Controls.Add(Me.LabelHinweisTrafo)
        Me.GroupBoxPreview.Controls.Add(Me.PictureBoxPreview)
        Me.GroupBoxPreview.Location = New System.Drawing.Point(20, 236)
        Me.GroupBoxPreview.Name = "GroupBoxPreview"
        Me.GroupBoxPreview.Size = New System.Drawing.Size(659, 524)
        Me.GroupBoxPreview.TabIndex = 1
        Me.GroupBoxPreview.TabStop = False
        Me.GroupBoxPreview.Text = "Voransicht"
        '
        'ButtonRedraw
        '
        Me.ButtonRedraw.Location = New System.Drawing.Point(551, 310)
        Me.ButtonRedraw.Name = "ButtonRedraw"
        Me.ButtonRedraw.Size = New System.Drawing.Size(87, 29)
        Me.ButtonRedraw.TabIndex = 14
        Me.ButtonRedraw.Text = "Redraw"
        Me.ButtonRedraw.UseVisualStyleBackColor = True
        '
        'ButtonOK
        '
        Me.ButtonOK.Location = New System.Drawing.Point(585, 480)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(53, 26)
        Me.ButtonOK.TabIndex = 2
        Me.ButtonOK.Text = "OK"
        Me.ButtonOK.UseVisualStyleBackColor = True
        '
        'LabelHochText
        '
        Me.LabelHochText.AutoSize = True
        Me.LabelHochText.BackColor = System.Drawing.SystemColors.Info
        Me.LabelHochText.Location = New System.Drawing.Point(550, 436)
        Me.LabelHochText.Name = "LabelHochText"
        Me.LabelHochText.Size = New System.Drawing.Size(47, 13)
        Me.LabelHochText.TabIndex = 13
        Me.LabelHochText.Text = "Northing"
        '
        'LabelStaticHoch
        '
        Me.LabelStaticHoch.AutoSize = True
        Me.LabelStaticHoch.Location = New System.Drawing.Point(550, 413)
        Me.LabelStaticHoch.Name = "LabelStaticHoch"
        Me.LabelStaticHoch.Size = New System.Drawing.Size(33, 13)
        Me.LabelStaticHoch.TabIndex = 12
        Me.LabelStaticHoch.Text = "Hoch"
        '
        'LabelRechtsText
        '
        Me.LabelRechtsText.AutoSize = True
        Me.LabelRechtsText.BackColor = System.Drawing.SystemColors.Info
        Me.LabelRechtsText.Location = New System.Drawing.Point(550, 387)
        Me.LabelRechtsText.Name = "LabelRechtsText"
        Me.LabelRechtsText.Size = New System.Drawing.Size(42, 13)
        Me.LabelRechtsText.TabIndex = 11
        Me.LabelRechtsText.Text = "Easting"
        '
        'LabelStaticRechts
        '
        Me.LabelStaticRechts.AutoSize = True
        Me.LabelStaticRechts.Location = New System.Drawing.Point(550, 364)
        Me.LabelStaticRechts.Name = "LabelStaticRechts"
        Me.LabelStaticRechts.Size = New System.Drawing.Size(41, 13)
        Me.LabelStaticRechts.TabIndex = 10
        Me.LabelStaticRechts.Text = "Rechts"
        '
        'LabelCalcMeldung
        '
        Me.LabelCalcMeldung.AutoSize = True
        Me.LabelCalcMeldung.Location = New System.Drawing.Point(550, 272)
        Me.LabelCalcMeldung.Name = "LabelCalcMeldung"
        Me.LabelCalcMeldung.Size = New System.Drawing.Size(48, 13)
        Me.LabelCalcMeldung.TabIndex = 9
        Me.LabelCalcMeldung.Text = "Meldung"
        '
        'ButtonCalcTrafo
        '
        Me.ButtonCalcTrafo.Location = New System.Drawing.Point(551, 205)
        Me.ButtonCalcTrafo.Name = "ButtonCalcTrafo"
        Me.ButtonCalcTrafo.Size = New System.Drawing.Size(87, 29)
        Me.ButtonCalcTrafo.TabIndex = 8
        Me.ButtonCalcTrafo.Text = "Transformation"
        Me.ButtonCalcTrafo.UseVisualStyleBackColor = True
        '
        'ButtonPunkt2
        '
        Me.ButtonPunkt2.Location = New System.Drawing.Point(551, 161)
        Me.ButtonPunkt2.Name = "ButtonPunkt2"
        Me.ButtonPunkt2.Size = New System.Drawing.Size(87, 25)
        Me.ButtonPunkt2.TabIndex = 7
        Me.ButtonPunkt2.Text = "Pick P2"
        Me.ButtonPunkt2.UseVisualStyleBackColor = True
        '
        'ComboBoxPunkt2
        '
        Me.ComboBoxPunkt2.FormattingEnabled = True
        Me.ComboBoxPunkt2.Location = New System.Drawing.Point(551, 134)
        Me.ComboBoxPunkt2.Name = "ComboBoxPunkt2"
        Me.ComboBoxPunkt2.Size = New System.Drawing.Size(87, 21)
        Me.ComboBoxPunkt2.TabIndex = 6
        '
        'LabelPunkt2
        '
        Me.LabelPunkt2.AutoSize = True
        Me.LabelPunkt2.Location = New System.Drawing.Point(549, 118)
        Me.LabelPunkt2.Name = "LabelPunkt2"
        Me.LabelPunkt2.Size = New System.Drawing.Size(41, 13)
        Me.LabelPunkt2.TabIndex = 5
        Me.LabelPunkt2.Text = "Punkt2"
        '
        'ButtonPunkt1
        '
        Me.ButtonPunkt1.Location = New System.Drawing.Point(552, 81)
        Me.ButtonPunkt1.Name = "ButtonPunkt1"
        Me.ButtonPunkt1.Size = New System.Drawing.Size(87, 25)
        Me.ButtonPunkt1.TabIndex = 4
        Me.ButtonPunkt1.Text = "Pick P1"
        Me.ButtonPunkt1.UseVisualStyleBackColor = True
        '
        'ComboBoxPunkt1
        '
        Me.ComboBoxPunkt1.FormattingEnabled = True
        Me.ComboBoxPunkt1.Location = New System.Drawing.Point(552, 54)
        Me.ComboBoxPunkt1.Name = "ComboBoxPunkt1"
        Me.ComboBoxPunkt1.Size = New System.Drawing.Size(87, 21)
        Me.ComboBoxPunkt1.TabIndex = 3
        '
        'LabelPunkt1
        '
        Me.LabelPunkt1.AutoSize = True
        Me.LabelPunkt1.Location = New System.Drawing.Point(550, 38)
        Me.LabelPunkt1.Name = "LabelPunkt1"
        Me.LabelPunkt1.Size = New System.Drawing.Size(41, 13)
        Me.LabelPunkt1.TabIndex = 2
        Me.LabelPunkt1.Text = "Punkt1"
        '
        'LabelHinweisTrafo
        '
        Me.LabelHinweisTrafo.AutoSize = True
        Me.LabelHinweisTrafo.Location = New System.Drawing.Point(17, 16)
        Me.LabelHinweisTrafo.Name = "LabelHinweisTrafo"
        Me.LabelHinweisTrafo.Size = New System.Drawing.Size(73, 13)
        Me.LabelHinweisTrafo.TabIndex = 1
        Me.LabelHinweisTrafo.Text = "Nutzerhinweis"
        '
        'PictureBoxPreview
        '
        Me.PictureBoxPreview.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.PictureBoxPreview.Location = New System.Drawing.Point(20, 38)
        Me.PictureBoxPreview.Name = "PictureBoxPreview"
        Me.PictureBoxPreview.Size = New System.Drawing.Size(508, 468)
        Me.PictureBoxPreview.TabIndex = 0
        Me.PictureBoxPreview.TabStop = False
        '
        'LabelMaszstab
        '
        Me.LabelMaszstab.AutoSize = True
        Me.LabelMaszstab.Location = New System.Drawing.Point(549, 247)
        Me.LabelMaszstab.Name = "LabelMaszstab"
        Me.LabelMaszstab.Size = New System.Drawing.Size(67, 13)
        Me.LabelMaszstab.TabIndex = 15
        Me.LabelMaszstab.Text = "Scale Factor"
        '
        'FormVKroute
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(699, 772)
        Me.Controls.Add(Me.GroupBoxPreview)
        Me.Controls.Add(Me.GroupBoxElements)
        Me.Name = "FormVKroute"
        Me.Text = "Trassen-Entwurf"
        Me.GroupBoxElements.ResumeLayout(False)
        Me.GroupBoxElements.PerformLayout()
        CType(Me.DataGridViewElements, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxPreview.ResumeLayout(False)
        Me.GroupBoxPreview.PerformLayout()
        CType(Me.PictureBoxPreview, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBoxElements As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBoxPreview As System.Windows.Forms.GroupBox
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents TextBoxParam1 As System.Windows.Forms.TextBox
    Friend WithEvents ComboBoxEleTyp As System.Windows.Forms.ComboBox
    Friend WithEvents LabelParam4 As System.Windows.Forms.Label
    Friend WithEvents LabelParam3 As System.Windows.Forms.Label
    Friend WithEvents LabelParam2 As System.Windows.Forms.Label
    Friend WithEvents LabelParam1 As System.Windows.Forms.Label
    Friend WithEvents LabelType As System.Windows.Forms.Label
    Friend WithEvents LabelHinweisElemente As System.Windows.Forms.Label
    Friend WithEvents TextBoxParam4 As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxParam3 As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxParam2 As System.Windows.Forms.TextBox
    Friend WithEvents LabelEleCounter As System.Windows.Forms.Label
    Friend WithEvents ButtonUebernehmen As System.Windows.Forms.Button
    Friend WithEvents DataGridViewElements As System.Windows.Forms.DataGridView
    Friend WithEvents ButtonReset As System.Windows.Forms.Button
    Friend WithEvents ButtonLoeschen As System.Windows.Forms.Button
    Friend WithEvents ButtonBerechnen As System.Windows.Forms.Button
    Friend WithEvents PictureBoxPreview As System.Windows.Forms.PictureBox
    Friend WithEvents ElementTyp As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Parameter1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Parameter2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents LengthEle As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents LengthRoute As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents LabelHinweisTrafo As System.Windows.Forms.Label
    Friend WithEvents LabelPunkt1 As System.Windows.Forms.Label
    Friend WithEvents ButtonPunkt1 As System.Windows.Forms.Button
    Friend WithEvents ComboBoxPunkt1 As System.Windows.Forms.ComboBox
    Friend WithEvents ButtonPunkt2 As System.Windows.Forms.Button
    Friend WithEvents ComboBoxPunkt2 As System.Windows.Forms.ComboBox
    Friend WithEvents LabelPunkt2 As System.Windows.Forms.Label
    Friend WithEvents ButtonCalcTrafo As System.Windows.Forms.Button
    Friend WithEvents LabelCalcMeldung As System.Windows.Forms.Label
    Friend WithEvents LabelRechtsText As System.Windows.Forms.Label
    Friend WithEvents LabelStaticRechts As System.Windows.Forms.Label
    Friend WithEvents LabelHochText As System.Windows.Forms.Label
    Friend WithEvents LabelStaticHoch As System.Windows.Forms.Label
    Friend WithEvents ButtonRedraw As System.Windows.Forms.Button
    Friend WithEvents LabelMaszstab As System.Windows.Forms.Label
End Class

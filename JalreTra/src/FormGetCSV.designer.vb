<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormGetCSV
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
        Me.GroupBoxPrescan = New System.Windows.Forms.GroupBox
        Me.LabelPrescanHinweis = New System.Windows.Forms.Label
        Me.ButtonPrescan = New System.Windows.Forms.Button
        Me.ComboBoxSeparator = New System.Windows.Forms.ComboBox
        Me.GroupBoxZuordnung = New System.Windows.Forms.GroupBox
        Me.LabelFaktorY = New System.Windows.Forms.Label
        Me.LabelFaktorX = New System.Windows.Forms.Label
        Me.TextBoxFaktorY = New System.Windows.Forms.TextBox
        Me.TextBoxFaktorX = New System.Windows.Forms.TextBox
        Me.ListBoxIndexAttr = New System.Windows.Forms.ListBox
        Me.ListBoxIndexCSV = New System.Windows.Forms.ListBox
        Me.ButtonClear = New System.Windows.Forms.Button
        Me.DataGridViewZuordnung = New System.Windows.Forms.DataGridView
        Me.ColumnCSV = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.ColumnCls = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.ButtonAdd = New System.Windows.Forms.Button
        Me.LabelZuordnen = New System.Windows.Forms.Label
        Me.ListBoxAttribute = New System.Windows.Forms.ListBox
        Me.ListBoxCSVdaten = New System.Windows.Forms.ListBox
        Me.LabelObjektart = New System.Windows.Forms.Label
        Me.ComboBoxClasses = New System.Windows.Forms.ComboBox
        Me.ButtonLesen = New System.Windows.Forms.Button
        Me.ButtonOK = New System.Windows.Forms.Button
        Me.LabelErgebnis = New System.Windows.Forms.Label
        Me.GroupBoxOptionen = New System.Windows.Forms.GroupBox
        Me.CheckBoxErsteZeile = New System.Windows.Forms.CheckBox
        Me.GroupBoxPrescan.SuspendLayout()
        Me.GroupBoxZuordnung.SuspendLayout()
        CType(Me.DataGridViewZuordnung, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxOptionen.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBoxPrescan
        '
        Me.GroupBoxPrescan.Controls.Add(Me.LabelPrescanHinweis)
        Me.GroupBoxPrescan.Controls.Add(Me.ButtonPrescan)
        Me.GroupBoxPrescan.Controls.Add(Me.ComboBoxSeparator)
        Me.GroupBoxPrescan.Location = New System.Drawing.Point(17, 12)
        Me.GroupBoxPrescan.Name = "GroupBoxPrescan"
        Me.GroupBoxPrescan.Size = New System.Drawing.Size(336, 70)
        Me.GroupBoxPrescan.TabIndex = 0
        Me.GroupBoxPrescan.TabStop = False
        Me.GroupBoxPrescan.Text = "Prescan"
        '
        'LabelPrescanHinweis
        '
        Me.LabelPrescanHinweis.AutoSize = True
        Me.LabelPrescanHinweis.Location = New System.Drawing.Point(13, 21)
        Me.LabelPrescanHinweis.Name = "LabelPrescanHinweis"
        Me.LabelPrescanHinweis.Size = New System.Drawing.Size(207, 13)
        Me.LabelPrescanHinweis.TabIndex = 2
        Me.LabelPrescanHinweis.Text = "Bitte Trennzeichen wählen oder eingeben!"
        '
        'ButtonPrescan
        '
        Me.ButtonPrescan.Location = New System.Drawing.Point(245, 19)
        Me.ButtonPrescan.Name = "ButtonPrescan"
        Me.ButtonPrescan.Size = New System.Drawing.Size(74, 39)
        Me.ButtonPrescan.TabIndex = 1
        Me.ButtonPrescan.Text = "Prescan starten"
        Me.ButtonPrescan.UseVisualStyleBackColor = True
        '
        'ComboBoxSeparator
        '
        Me.ComboBoxSeparator.FormattingEnabled = True
        Me.ComboBoxSeparator.Location = New System.Drawing.Point(162, 37)
        Me.ComboBoxSeparator.Name = "ComboBoxSeparator"
        Me.ComboBoxSeparator.Size = New System.Drawing.Size(58, 21)
        Me.ComboBoxSeparator.TabIndex = 0
        '
        'GroupBoxZuordnung
        '
        Me.GroupBoxZuordnung.Controls.Add(Me.ListBoxIndexAttr)
        Me.GroupBoxZuordnung.Controls.Add(Me.ListBoxIndexCSV)
        Me.GroupBoxZuordnung.Controls.Add(Me.ButtonClear)
        Me.GroupBoxZuordnung.Controls.Add(Me.DataGridViewZuordnung)
        Me.GroupBoxZuordnung.Controls.Add(Me.ButtonAdd)
        Me.GroupBoxZuordnung.Controls.Add(Me.LabelZuordnen)
        Me.GroupBoxZuordnung.Controls.Add(Me.ListBoxAttribute)
        Me.GroupBoxZuordnung.Controls.Add(Me.ListBoxCSVdaten)
        Me.GroupBoxZuordnung.Controls.Add(Me.LabelObjektart)
        Me.GroupBoxZuordnung.Controls.Add(Me.ComboBoxClasses)
        Me.GroupBoxZuordnung.Location = New System.Drawing.Point(17, 88)
        Me.GroupBoxZuordnung.Name = "GroupBoxZuordnung"
        Me.GroupBoxZuordnung.Size = New System.Drawing.Size(336, 316)
        Me.GroupBoxZuordnung.TabIndex = 1
        Me.GroupBoxZuordnung.TabStop = False
        Me.GroupBoxZuordnung.Text = "Zuordnung"
        '
        'LabelFaktorY
        '
        Me.LabelFaktorY.AutoSize = True
        Me.LabelFaktorY.Location = New System.Drawing.Point(173, 20)
        Me.LabelFaktorY.Name = "LabelFaktorY"
        Me.LabelFaktorY.Size = New System.Drawing.Size(47, 13)
        Me.LabelFaktorY.TabIndex = 13
        Me.LabelFaktorY.Text = "Faktor Y"
        '
        'LabelFaktorX
        '
        Me.LabelFaktorX.AutoSize = True
        Me.LabelFaktorX.Location = New System.Drawing.Point(13, 20)
        Me.LabelFaktorX.Name = "LabelFaktorX"
        Me.LabelFaktorX.Size = New System.Drawing.Size(47, 13)
        Me.LabelFaktorX.TabIndex = 12
        Me.LabelFaktorX.Text = "Faktor X"
        '
        'TextBoxFaktorY
        '
        Me.TextBoxFaktorY.Location = New System.Drawing.Point(226, 17)
        Me.TextBoxFaktorY.Name = "TextBoxFaktorY"
        Me.TextBoxFaktorY.Size = New System.Drawing.Size(95, 20)
        Me.TextBoxFaktorY.TabIndex = 11
        '
        'TextBoxFaktorX
        '
        Me.TextBoxFaktorX.Location = New System.Drawing.Point(66, 17)
        Me.TextBoxFaktorX.Name = "TextBoxFaktorX"
        Me.TextBoxFaktorX.Size = New System.Drawing.Size(95, 20)
        Me.TextBoxFaktorX.TabIndex = 10
        '
        'ListBoxIndexAttr
        '
        Me.ListBoxIndexAttr.FormattingEnabled = True
        Me.ListBoxIndexAttr.Location = New System.Drawing.Point(323, 63)
        Me.ListBoxIndexAttr.Name = "ListBoxIndexAttr"
        Me.ListBoxIndexAttr.Size = New System.Drawing.Size(12, 108)
        Me.ListBoxIndexAttr.TabIndex = 9
        '
        'ListBoxIndexCSV
        '
        Me.ListBoxIndexCSV.FormattingEnabled = True
        Me.ListBoxIndexCSV.Location = New System.Drawing.Point(0, 63)
        Me.ListBoxIndexCSV.Name = "ListBoxIndexCSV"
        Me.ListBoxIndexCSV.Size = New System.Drawing.Size(12, 108)
        Me.ListBoxIndexCSV.TabIndex = 8
        '
        'ButtonClear
        '
        Me.ButtonClear.Location = New System.Drawing.Point(245, 177)
        Me.ButtonClear.Name = "ButtonClear"
        Me.ButtonClear.Size = New System.Drawing.Size(74, 25)
        Me.ButtonClear.TabIndex = 7
        Me.ButtonClear.Text = "Clear"
        Me.ButtonClear.UseVisualStyleBackColor = True
        '
        'DataGridViewZuordnung
        '
        Me.DataGridViewZuordnung.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridViewZuordnung.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ColumnCSV, Me.ColumnCls})
        Me.DataGridViewZuordnung.Location = New System.Drawing.Point(16, 208)
        Me.DataGridViewZuordnung.Name = "DataGridViewZuordnung"
        Me.DataGridViewZuordnung.Size = New System.Drawing.Size(303, 89)
        Me.DataGridViewZuordnung.TabIndex = 6
        '
        'ColumnCSV
        '
        Me.ColumnCSV.HeaderText = "CSV Attribut"
        Me.ColumnCSV.Name = "ColumnCSV"
        Me.ColumnCSV.Width = 120
        '
        'ColumnCls
        '
        Me.ColumnCls.HeaderText = "Class Attribut"
        Me.ColumnCls.Name = "ColumnCls"
        Me.ColumnCls.Width = 120
        '
        'ButtonAdd
        '
        Me.ButtonAdd.Location = New System.Drawing.Point(128, 177)
        Me.ButtonAdd.Name = "ButtonAdd"
        Me.ButtonAdd.Size = New System.Drawing.Size(79, 25)
        Me.ButtonAdd.TabIndex = 5
        Me.ButtonAdd.Text = "Hinzufügen"
        Me.ButtonAdd.UseVisualStyleBackColor = True
        '
        'LabelZuordnen
        '
        Me.LabelZuordnen.AutoSize = True
        Me.LabelZuordnen.Location = New System.Drawing.Point(13, 47)
        Me.LabelZuordnen.Name = "LabelZuordnen"
        Me.LabelZuordnen.Size = New System.Drawing.Size(131, 13)
        Me.LabelZuordnen.TabIndex = 4
        Me.LabelZuordnen.Text = "Bitte je ein Paar zuordnen!"
        '
        'ListBoxAttribute
        '
        Me.ListBoxAttribute.FormattingEnabled = True
        Me.ListBoxAttribute.Location = New System.Drawing.Point(174, 63)
        Me.ListBoxAttribute.Name = "ListBoxAttribute"
        Me.ListBoxAttribute.Size = New System.Drawing.Size(145, 108)
        Me.ListBoxAttribute.TabIndex = 3
        '
        'ListBoxCSVdaten
        '
        Me.ListBoxCSVdaten.FormattingEnabled = True
        Me.ListBoxCSVdaten.Location = New System.Drawing.Point(16, 63)
        Me.ListBoxCSVdaten.Name = "ListBoxCSVdaten"
        Me.ListBoxCSVdaten.Size = New System.Drawing.Size(145, 108)
        Me.ListBoxCSVdaten.TabIndex = 2
        '
        'LabelObjektart
        '
        Me.LabelObjektart.AutoSize = True
        Me.LabelObjektart.Location = New System.Drawing.Point(13, 27)
        Me.LabelObjektart.Name = "LabelObjektart"
        Me.LabelObjektart.Size = New System.Drawing.Size(114, 13)
        Me.LabelObjektart.TabIndex = 1
        Me.LabelObjektart.Text = "Bitte Objektart wählen!"
        '
        'ComboBoxClasses
        '
        Me.ComboBoxClasses.FormattingEnabled = True
        Me.ComboBoxClasses.Location = New System.Drawing.Point(174, 24)
        Me.ComboBoxClasses.Name = "ComboBoxClasses"
        Me.ComboBoxClasses.Size = New System.Drawing.Size(145, 21)
        Me.ComboBoxClasses.TabIndex = 0
        '
        'ButtonLesen
        '
        Me.ButtonLesen.Location = New System.Drawing.Point(17, 492)
        Me.ButtonLesen.Name = "ButtonLesen"
        Me.ButtonLesen.Size = New System.Drawing.Size(96, 32)
        Me.ButtonLesen.TabIndex = 2
        Me.ButtonLesen.Text = "Import starten"
        Me.ButtonLesen.UseVisualStyleBackColor = True
        '
        'ButtonOK
        '
        Me.ButtonOK.Location = New System.Drawing.Point(296, 496)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(56, 25)
        Me.ButtonOK.TabIndex = 3
        Me.ButtonOK.Text = "OK"
        Me.ButtonOK.UseVisualStyleBackColor = True
        '
        'LabelErgebnis
        '
        Me.LabelErgebnis.AutoSize = True
        Me.LabelErgebnis.Location = New System.Drawing.Point(119, 504)
        Me.LabelErgebnis.Name = "LabelErgebnis"
        Me.LabelErgebnis.Size = New System.Drawing.Size(48, 13)
        Me.LabelErgebnis.TabIndex = 4
        Me.LabelErgebnis.Text = "Ergebnis"
        '
        'GroupBoxOptionen
        '
        Me.GroupBoxOptionen.Controls.Add(Me.CheckBoxErsteZeile)
        Me.GroupBoxOptionen.Controls.Add(Me.LabelFaktorX)
        Me.GroupBoxOptionen.Controls.Add(Me.LabelFaktorY)
        Me.GroupBoxOptionen.Controls.Add(Me.TextBoxFaktorX)
        Me.GroupBoxOptionen.Controls.Add(Me.TextBoxFaktorY)
        Me.GroupBoxOptionen.Location = New System.Drawing.Point(17, 410)
        Me.GroupBoxOptionen.Name = "GroupBoxOptionen"
        Me.GroupBoxOptionen.Size = New System.Drawing.Size(336, 72)
        Me.GroupBoxOptionen.TabIndex = 5
        Me.GroupBoxOptionen.TabStop = False
        Me.GroupBoxOptionen.Text = "Optionen"
        '
        'CheckBoxErsteZeile
        '
        Me.CheckBoxErsteZeile.AutoSize = True
        Me.CheckBoxErsteZeile.Location = New System.Drawing.Point(16, 49)
        Me.CheckBoxErsteZeile.Name = "CheckBoxErsteZeile"
        Me.CheckBoxErsteZeile.Size = New System.Drawing.Size(125, 17)
        Me.CheckBoxErsteZeile.TabIndex = 14
        Me.CheckBoxErsteZeile.Text = "Erste Zeile ignorieren"
        Me.CheckBoxErsteZeile.UseVisualStyleBackColor = True
        '
        'FormGetCSV
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(373, 537)
        Me.Controls.Add(Me.GroupBoxOptionen)
        Me.Controls.Add(Me.LabelErgebnis)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.ButtonLesen)
        Me.Controls.Add(Me.GroupBoxZuordnung)
        Me.Controls.Add(Me.GroupBoxPrescan)
        Me.Name = "FormGetCSV"
        Me.Text = "Import CSV Punkte"
        Me.GroupBoxPrescan.ResumeLayout(False)
        Me.GroupBoxPrescan.PerformLayout()
        Me.GroupBoxZuordnung.ResumeLayout(False)
        Me.GroupBoxZuordnung.PerformLayout()
        CType(Me.DataGridViewZuordnung, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxOptionen.ResumeLayout(False)
        Me.GroupBoxOptionen.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBoxPrescan As System.Windows.Forms.GroupBox
    Friend WithEvents ButtonPrescan As System.Windows.Forms.Button
    Friend WithEvents ComboBoxSeparator As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBoxZuordnung As System.Windows.Forms.GroupBox
    Friend WithEvents LabelPrescanHinweis As System.Windows.Forms.Label
    Friend WithEvents ListBoxAttribute As System.Windows.Forms.ListBox
    Friend WithEvents ListBoxCSVdaten As System.Windows.Forms.ListBox
    Friend WithEvents LabelObjektart As System.Windows.Forms.Label
    Friend WithEvents ComboBoxClasses As System.Windows.Forms.ComboBox
    Friend WithEvents DataGridViewZuordnung As System.Windows.Forms.DataGridView
    Friend WithEvents ButtonAdd As System.Windows.Forms.Button
    Friend WithEvents LabelZuordnen As System.Windows.Forms.Label
    Friend WithEvents ButtonClear As System.Windows.Forms.Button
    Friend WithEvents ButtonLesen As System.Windows.Forms.Button
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents LabelErgebnis As System.Windows.Forms.Label
    Friend WithEvents ColumnCSV As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColumnCls As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ListBoxIndexCSV As System.Windows.Forms.ListBox
    Friend WithEvents ListBoxIndexAttr As System.Windows.Forms.ListBox
    Friend WithEvents TextBoxFaktorY As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxFaktorX As System.Windows.Forms.TextBox
    Friend WithEvents LabelFaktorY As System.Windows.Forms.Label
    Friend WithEvents LabelFaktorX As System.Windows.Forms.Label
    Friend WithEvents GroupBoxOptionen As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBoxErsteZeile As System.Windows.Forms.CheckBox
End Class

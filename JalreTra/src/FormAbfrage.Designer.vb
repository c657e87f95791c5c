<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormAbfrage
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
        Me.LabelStaticSelect = New System.Windows.Forms.Label
        Me.LabelStaticWhere = New System.Windows.Forms.Label
        Me.ComboBoxAttrName = New System.Windows.Forms.ComboBox
        Me.ComboBoxOperator = New System.Windows.Forms.ComboBox
        Me.TextBoxAttrValue = New System.Windows.Forms.TextBox
        Me.TextBoxXmin = New System.Windows.Forms.TextBox
        Me.LabelStaticX = New System.Windows.Forms.Label
        Me.TextBoxXmax = New System.Windows.Forms.TextBox
        Me.TextBoxYmin = New System.Windows.Forms.TextBox
        Me.LabelStaticY = New System.Windows.Forms.Label
        Me.TextBoxYmax = New System.Windows.Forms.TextBox
        Me.ButtonQuery = New System.Windows.Forms.Button
        Me.ButtonOK = New System.Windows.Forms.Button
        Me.LabelStaticAnzahl = New System.Windows.Forms.Label
        Me.LabelAnzahl = New System.Windows.Forms.Label
        Me.ButtonRedraw = New System.Windows.Forms.Button
        Me.LabelStaticFrom = New System.Windows.Forms.Label
        Me.ComboBoxAttrNameSel = New System.Windows.Forms.ComboBox
        Me.LabelStaticAnd = New System.Windows.Forms.Label
        Me.ComboBoxClass = New System.Windows.Forms.ComboBox
        Me.ComboBoxAttrName2 = New System.Windows.Forms.ComboBox
        Me.ComboBoxOperator2 = New System.Windows.Forms.ComboBox
        Me.TextBoxAttrValue2 = New System.Windows.Forms.TextBox
        Me.ComboBoxVerknuepf = New System.Windows.Forms.ComboBox
        Me.SuspendLayout()
        '
        'LabelStaticSelect
        '
        Me.LabelStaticSelect.AutoSize = True
        Me.LabelStaticSelect.BackColor = System.Drawing.SystemColors.Info
        Me.LabelStaticSelect.Location = New System.Drawing.Point(24, 18)
        Me.LabelStaticSelect.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LabelStaticSelect.Name = "LabelStaticSelect"
        Me.LabelStaticSelect.Size = New System.Drawing.Size(35, 13)
        Me.LabelStaticSelect.TabIndex = 0
        Me.LabelStaticSelect.Text = "select"
        '
        'LabelStaticWhere
        '
        Me.LabelStaticWhere.AutoSize = True
        Me.LabelStaticWhere.BackColor = System.Drawing.SystemColors.Info
        Me.LabelStaticWhere.Location = New System.Drawing.Point(361, 18)
        Me.LabelStaticWhere.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LabelStaticWhere.Name = "LabelStaticWhere"
        Me.LabelStaticWhere.Size = New System.Drawing.Size(36, 13)
        Me.LabelStaticWhere.TabIndex = 4
        Me.LabelStaticWhere.Text = "where"
        '
        'ComboBoxAttrName
        '
        Me.ComboBoxAttrName.FormattingEnabled = True
        Me.ComboBoxAttrName.Location = New System.Drawing.Point(238, 42)
        Me.ComboBoxAttrName.Margin = New System.Windows.Forms.Padding(2)
        Me.ComboBoxAttrName.Name = "ComboBoxAttrName"
        Me.ComboBoxAttrName.Size = New System.Drawing.Size(122, 21)
        Me.ComboBoxAttrName.TabIndex = 5
        Me.ComboBoxAttrName.Text = "Bitte wählen!"
        '
        'ComboBoxOperator
        '
        Me.ComboBoxOperator.FormattingEnabled = True
        Me.ComboBoxOperator.Location = New System.Drawing.Point(364, 42)
        Me.ComboBoxOperator.Margin = New System.Windows.Forms.Padding(2)
        Me.ComboBoxOperator.Name = "ComboBoxOperator"
        Me.ComboBoxOperator.Size = New System.Drawing.Size(94, 21)
        Me.ComboBoxOperator.TabIndex = 6
        Me.ComboBoxOperator.Text = "Bitte wählen!"
        '
        'TextBoxAttrValue
        '
        Me.TextBoxAttrValue.Location = New System.Drawing.Point(462, 42)
        Me.TextBoxAttrValue.Margin = New System.Windows.Forms.Padding(2)
        Me.TextBoxAttrValue.Name = "TextBoxAttrValue"
        Me.TextBoxAttrValue.Size = New System.Drawing.Size(122, 20)
        Me.TextBoxAttrValue.TabIndex = 7
        '
        'TextBoxXmin
        '
        Me.TextBoxXmin.Location = New System.Drawing.Point(238, 69)
        Me.TextBoxXmin.Margin = New System.Windows.Forms.Padding(2)
        Me.TextBoxXmin.Name = "TextBoxXmin"
        Me.TextBoxXmin.Size = New System.Drawing.Size(122, 20)
        Me.TextBoxXmin.TabIndex = 12
        '
        'LabelStaticX
        '
        Me.LabelStaticX.AutoSize = True
        Me.LabelStaticX.BackColor = System.Drawing.SystemColors.Info
        Me.LabelStaticX.Location = New System.Drawing.Point(368, 72)
        Me.LabelStaticX.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LabelStaticX.Name = "LabelStaticX"
        Me.LabelStaticX.Size = New System.Drawing.Size(86, 13)
        Me.LabelStaticX.TabIndex = 13
        Me.LabelStaticX.Text = "<= Rechtwert <="
        '
        'TextBoxXmax
        '
        Me.TextBoxXmax.Location = New System.Drawing.Point(462, 69)
        Me.TextBoxXmax.Margin = New System.Windows.Forms.Padding(2)
        Me.TextBoxXmax.Name = "TextBoxXmax"
        Me.TextBoxXmax.Size = New System.Drawing.Size(122, 20)
        Me.TextBoxXmax.TabIndex = 14
        '
        'TextBoxYmin
        '
        Me.TextBoxYmin.Location = New System.Drawing.Point(238, 93)
        Me.TextBoxYmin.Margin = New System.Windows.Forms.Padding(2)
        Me.TextBoxYmin.Name = "TextBoxYmin"
        Me.TextBoxYmin.Size = New System.Drawing.Size(122, 20)
        Me.TextBoxYmin.TabIndex = 16
        '
        'LabelStaticY
        '
        Me.LabelStaticY.AutoSize = True
        Me.LabelStaticY.BackColor = System.Drawing.SystemColors.Info
        Me.LabelStaticY.Location = New System.Drawing.Point(370, 95)
        Me.LabelStaticY.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LabelStaticY.Name = "LabelStaticY"
        Me.LabelStaticY.Size = New System.Drawing.Size(83, 13)
        Me.LabelStaticY.TabIndex = 17
        Me.LabelStaticY.Text = "<= Hochwert <="
        '
        'TextBoxYmax
        '
        Me.TextBoxYmax.Location = New System.Drawing.Point(462, 93)
        Me.TextBoxYmax.Margin = New System.Windows.Forms.Padding(2)
        Me.TextBoxYmax.Name = "TextBoxYmax"
        Me.TextBoxYmax.Size = New System.Drawing.Size(122, 20)
        Me.TextBoxYmax.TabIndex = 18
        '
        'ButtonQuery
        '
        Me.ButtonQuery.Location = New System.Drawing.Point(238, 124)
        Me.ButtonQuery.Margin = New System.Windows.Forms.Padding(2)
        Me.ButtonQuery.Name = "ButtonQuery"
        Me.ButtonQuery.Size = New System.Drawing.Size(72, 28)
        Me.ButtonQuery.TabIndex = 21
        Me.ButtonQuery.Text = "Query"
        Me.ButtonQuery.UseVisualStyleBackColor = True
        '
        'ButtonOK
        '
        Me.ButtonOK.Location = New System.Drawing.Point(26, 124)
        Me.ButtonOK.Margin = New System.Windows.Forms.Padding(2)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(53, 28)
        Me.ButtonOK.TabIndex = 23
        Me.ButtonOK.Text = "OK"
        Me.ButtonOK.UseVisualStyleBackColor = True
        '
        'LabelStaticAnzahl
        '
        Me.LabelStaticAnzahl.AutoSize = True
        Me.LabelStaticAnzahl.Location = New System.Drawing.Point(317, 131)
        Me.LabelStaticAnzahl.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LabelStaticAnzahl.Name = "LabelStaticAnzahl"
        Me.LabelStaticAnzahl.Size = New System.Drawing.Size(42, 13)
        Me.LabelStaticAnzahl.TabIndex = 19
        Me.LabelStaticAnzahl.Text = "Anzahl:"
        '
        'LabelAnzahl
        '
        Me.LabelAnzahl.AutoSize = True
        Me.LabelAnzahl.BackColor = System.Drawing.SystemColors.Info
        Me.LabelAnzahl.Location = New System.Drawing.Point(368, 131)
        Me.LabelAnzahl.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LabelAnzahl.Name = "LabelAnzahl"
        Me.LabelAnzahl.Size = New System.Drawing.Size(39, 13)
        Me.LabelAnzahl.TabIndex = 20
        Me.LabelAnzahl.Text = "Anzahl"
        '
        'ButtonRedraw
        '
        Me.ButtonRedraw.Location = New System.Drawing.Point(464, 125)
        Me.ButtonRedraw.Margin = New System.Windows.Forms.Padding(2)
        Me.ButtonRedraw.Name = "ButtonRedraw"
        Me.ButtonRedraw.Size = New System.Drawing.Size(88, 26)
        Me.ButtonRedraw.TabIndex = 22
        Me.ButtonRedraw.Text = "Neuzeichnen"
        Me.ButtonRedraw.UseVisualStyleBackColor = True
        '
        'LabelStaticFrom
        '
        Me.LabelStaticFrom.AutoSize = True
        Me.LabelStaticFrom.BackColor = System.Drawing.SystemColors.Info
        Me.LabelStaticFrom.Location = New System.Drawing.Point(206, 18)
        Me.LabelStaticFrom.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LabelStaticFrom.Name = "LabelStaticFrom"
        Me.LabelStaticFrom.Size = New System.Drawing.Size(27, 13)
        Me.LabelStaticFrom.TabIndex = 2
        Me.LabelStaticFrom.Text = "from"
        '
        'ComboBoxAttrNameSel
        '
        Me.ComboBoxAttrNameSel.FormattingEnabled = True
        Me.ComboBoxAttrNameSel.Location = New System.Drawing.Point(73, 15)
        Me.ComboBoxAttrNameSel.Margin = New System.Windows.Forms.Padding(2)
        Me.ComboBoxAttrNameSel.Name = "ComboBoxAttrNameSel"
        Me.ComboBoxAttrNameSel.Size = New System.Drawing.Size(122, 21)
        Me.ComboBoxAttrNameSel.TabIndex = 1
        Me.ComboBoxAttrNameSel.Text = "Nach Objektart wählen!"
        '
        'LabelStaticAnd
        '
        Me.LabelStaticAnd.AutoSize = True
        Me.LabelStaticAnd.BackColor = System.Drawing.SystemColors.Info
        Me.LabelStaticAnd.Location = New System.Drawing.Point(206, 94)
        Me.LabelStaticAnd.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LabelStaticAnd.Name = "LabelStaticAnd"
        Me.LabelStaticAnd.Size = New System.Drawing.Size(30, 13)
        Me.LabelStaticAnd.TabIndex = 15
        Me.LabelStaticAnd.Text = "AND"
        '
        'ComboBoxClass
        '
        Me.ComboBoxClass.FormattingEnabled = True
        Me.ComboBoxClass.ItemHeight = 13
        Me.ComboBoxClass.Location = New System.Drawing.Point(238, 15)
        Me.ComboBoxClass.Margin = New System.Windows.Forms.Padding(2)
        Me.ComboBoxClass.Name = "ComboBoxClass"
        Me.ComboBoxClass.Size = New System.Drawing.Size(122, 21)
        Me.ComboBoxClass.TabIndex = 20
        Me.ComboBoxClass.Text = "Zuerst wählen!"
        '
        'ComboBoxAttrName2
        '
        Me.ComboBoxAttrName2.FormattingEnabled = True
        Me.ComboBoxAttrName2.Location = New System.Drawing.Point(238, 53)
        Me.ComboBoxAttrName2.Name = "ComboBoxAttrName2"
        Me.ComboBoxAttrName2.Size = New System.Drawing.Size(122, 21)
        Me.ComboBoxAttrName2.TabIndex = 9
        Me.ComboBoxAttrName2.Text = "Bitte ggf. wählen!"
        '
        'ComboBoxOperator2
        '
        Me.ComboBoxOperator2.FormattingEnabled = True
        Me.ComboBoxOperator2.Location = New System.Drawing.Point(364, 53)
        Me.ComboBoxOperator2.Name = "ComboBoxOperator2"
        Me.ComboBoxOperator2.Size = New System.Drawing.Size(94, 21)
        Me.ComboBoxOperator2.TabIndex = 10
        Me.ComboBoxOperator2.Text = "Bitte ggf. wählen!"
        '
        'TextBoxAttrValue2
        '
        Me.TextBoxAttrValue2.Location = New System.Drawing.Point(462, 53)
        Me.TextBoxAttrValue2.Name = "TextBoxAttrValue2"
        Me.TextBoxAttrValue2.Size = New System.Drawing.Size(122, 20)
        Me.TextBoxAttrValue2.TabIndex = 11
        '
        'ComboBoxVerknuepf
        '
        Me.ComboBoxVerknuepf.FormattingEnabled = True
        Me.ComboBoxVerknuepf.Location = New System.Drawing.Point(182, 53)
        Me.ComboBoxVerknuepf.Name = "ComboBoxVerknuepf"
        Me.ComboBoxVerknuepf.Size = New System.Drawing.Size(50, 21)
        Me.ComboBoxVerknuepf.TabIndex = 8
        Me.ComboBoxVerknuepf.Text = "v"
        '
        'FormAbfrage
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(601, 173)
        Me.Controls.Add(Me.ComboBoxVerknuepf)
        Me.Controls.Add(Me.TextBoxAttrValue2)
        Me.Controls.Add(Me.ComboBoxOperator2)
        Me.Controls.Add(Me.ComboBoxAttrName2)
        Me.Controls.Add(Me.ComboBoxClass)
        Me.Controls.Add(Me.LabelStaticAnd)
        Me.Controls.Add(Me.ComboBoxAttrNameSel)
        Me.Controls.Add(Me.LabelStaticFrom)
        Me.Controls.Add(Me.ButtonRedraw)
        Me.Controls.Add(Me.LabelAnzahl)
        Me.Controls.Add(Me.LabelStaticAnzahl)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.ButtonQuery)
        Me.Controls.Add(Me.TextBoxYmax)
        Me.Controls.Add(Me.LabelStaticY)
        Me.Controls.Add(Me.TextBoxYmin)
        Me.Controls.Add(Me.TextBoxXmax)
        Me.Controls.Add(Me.LabelStaticX)
        Me.Controls.Add(Me.TextBoxXmin)
        Me.Controls.Add(Me.TextBoxAttrValue)
        Me.Controls.Add(Me.ComboBoxOperator)
        Me.Controls.Add(Me.ComboBoxAttrName)
        Me.Controls.Add(Me.LabelStaticWhere)
        Me.Controls.Add(Me.LabelStaticSelect)
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.Name = "FormAbfrage"
        Me.Text = "Abfrage"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LabelStaticSelect As System.Windows.Forms.Label
    Friend WithEvents LabelStaticWhere As System.Windows.Forms.Label
    Friend WithEvents ComboBoxAttrName As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxOperator As System.Windows.Forms.ComboBox
    Friend WithEvents TextBoxAttrValue As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxXmin As System.Windows.Forms.TextBox
    Friend WithEvents LabelStaticX As System.Windows.Forms.Label
    Friend WithEvents TextBoxXmax As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxYmin As System.Windows.Forms.TextBox
    Friend WithEvents LabelStaticY As System.Windows.Forms.Label
    Friend WithEvents TextBoxYmax As System.Windows.Forms.TextBox
    Friend WithEvents ButtonQuery As System.Windows.Forms.Button
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents LabelStaticAnzahl As System.Windows.Forms.Label
    Friend WithEvents LabelAnzahl As System.Windows.Forms.Label
    Friend WithEvents ButtonRedraw As System.Windows.Forms.Button
    Friend WithEvents LabelStaticFrom As System.Windows.Forms.Label
    Friend WithEvents ComboBoxAttrNameSel As System.Windows.Forms.ComboBox
    Friend WithEvents LabelStaticAnd As System.Windows.Forms.Label
    Friend WithEvents ComboBoxClass As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxAttrName2 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxOperator2 As System.Windows.Forms.ComboBox
    Friend WithEvents TextBoxAttrValue2 As System.Windows.Forms.TextBox
    Friend WithEvents ComboBoxVerknuepf As System.Windows.Forms.ComboBox
End Class

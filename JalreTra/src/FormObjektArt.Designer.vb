<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormObjektart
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
        Me.LabelStaticGraphTyp = New System.Windows.Forms.Label()
        Me.ComboBoxGraphTyp = New System.Windows.Forms.ComboBox()
        Me.LabelStaticClassName = New System.Windows.Forms.Label()
        Me.TextBoxClassName = New System.Windows.Forms.TextBox()
        Me.GroupBoxAttribute = New System.Windows.Forms.GroupBox()
        Me.ButtonClear = New System.Windows.Forms.Button()
        Me.DataGridViewAttributes = New System.Windows.Forms.DataGridView()
        Me.ColumnAttrName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColumnAttrBounded = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColumnAttrMinBound = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColumnAttrMaxBound = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ButtonAddAttribute = New System.Windows.Forms.Button()
        Me.TextBoxAttrMaxBound = New System.Windows.Forms.TextBox()
        Me.LabelStaticAttrMaxBound = New System.Windows.Forms.Label()
        Me.TextBoxAttrMinBound = New System.Windows.Forms.TextBox()
        Me.LabelStaticAttrMinBound = New System.Windows.Forms.Label()
        Me.ComboBoxAttrBounded = New System.Windows.Forms.ComboBox()
        Me.LabelStaticAttrBounded = New System.Windows.Forms.Label()
        Me.TextBoxAttrName = New System.Windows.Forms.TextBox()
        Me.LabelStaticAttrName = New System.Windows.Forms.Label()
        Me.ButtonAddClass = New System.Windows.Forms.Button()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.GroupBoxAttribute.SuspendLayout()
        CType(Me.DataGridViewAttributes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LabelStaticGraphTyp
        '
        Me.LabelStaticGraphTyp.AutoSize = True
        Me.LabelStaticGraphTyp.Location = New System.Drawing.Point(24, 18)
        Me.LabelStaticGraphTyp.Name = "LabelStaticGraphTyp"
        Me.LabelStaticGraphTyp.Size = New System.Drawing.Size(85, 13)
        Me.LabelStaticGraphTyp.TabIndex = 0
        Me.LabelStaticGraphTyp.Text = "Graphischer Typ"
        '
        'ComboBoxGraphTyp
        '
        Me.ComboBoxGraphTyp.FormattingEnabled = True
        Me.ComboBoxGraphTyp.Location = New System.Drawing.Point(141, 15)
        Me.ComboBoxGraphTyp.Name = "ComboBoxGraphTyp"
        Me.ComboBoxGraphTyp.Size = New System.Drawing.Size(103, 21)
        Me.ComboBoxGraphTyp.TabIndex = 1
        Me.ComboBoxGraphTyp.Text = "Bitte wählen!"
        '
        'LabelStaticClassName
        '
        Me.LabelStaticClassName.AutoSize = True
        Me.LabelStaticClassName.Location = New System.Drawing.Point(24, 44)
        Me.LabelStaticClassName.Name = "LabelStaticClassName"
        Me.LabelStaticClassName.Size = New System.Drawing.Size(84, 13)
        Me.LabelStaticClassName.TabIndex = 2
        Me.LabelStaticClassName.Text = "Objektart: Name"
        '
        'TextBoxClassName
        '
        Me.TextBoxClassName.Location = New System.Drawing.Point(141, 41)
        Me.TextBoxClassName.Name = "TextBoxClassName"
        Me.TextBoxClassName.Size = New System.Drawing.Size(103, 20)
        Me.TextBoxClassName.TabIndex = 3
        '
        'GroupBoxAttribute
        '
        Me.GroupBoxAttribute.Controls.Add(Me.ButtonClear)
        Me.GroupBoxAttribute.Controls.Add(Me.DataGridViewAttributes)
        Me.GroupBoxAttribute.Controls.Add(Me.ButtonAddAttribute)
        Me.GroupBoxAttribute.Controls.Add(Me.TextBoxAttrMaxBound)
        Me.GroupBoxAttribute.Controls.Add(Me.LabelStaticAttrMaxBound)
        Me.GroupBoxAttribute.Controls.Add(Me.TextBoxAttrMinBound)
        Me.GroupBoxAttribute.Controls.Add(Me.LabelStaticAttrMinBound)
        Me.GroupBoxAttribute.Controls.Add(Me.ComboBoxAttrBounded)
        Me.GroupBoxAttribute.Controls.Add(Me.LabelStaticAttrBounded)
        Me.GroupBoxAttribute.Controls.Add(Me.TextBoxAttrName)
        Me.GroupBoxAttribute.Controls.Add(Me.LabelStaticAttrName)
        Me.GroupBoxAttribute.Location = New System.Drawing.Point(12, 77)
        Me.GroupBoxAttribute.Name = "GroupBoxAttribute"
        Me.GroupBoxAttribute.Size = New System.Drawing.Size(308, 355)
        Me.GroupBoxAttribute.TabIndex = 4
        Me.GroupBoxAttribute.TabStop = False
        Me.GroupBoxAttribute.Text = "Attribut"
        '
        'ButtonClear
        '
        Me.ButtonClear.Location = New System.Drawing.Point(15, 137)
        Me.ButtonClear.Name = "ButtonClear"
        Me.ButtonClear.Size = New System.Drawing.Size(68, 32)
        Me.ButtonClear.TabIndex = 10
        Me.ButtonClear.Text = "Clear"
        Me.ButtonClear.UseVisualStyleBackColor = True
        '
        'DataGridViewAttributes
        '
        Me.DataGridViewAttributes.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridViewAttributes.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ColumnAttrName, Me.ColumnAttrBounded, Me.ColumnAttrMinBound, Me.ColumnAttrMaxBound})
        Me.DataGridViewAttributes.Location = New System.Drawing.Point(15, 195)
        Me.DataGridViewAttributes.Name = "DataGridViewAttributes"
        Me.DataGridViewAttributes.Size = New System.Drawing.Size(282, 137)
        Me.DataGridViewAttributes.TabIndex = 9
        '
        'ColumnAttrName
        '
        Me.ColumnAttrName.HeaderText = "Attribut Name"
        Me.ColumnAttrName.Name = "ColumnAttrName"
        '
        'ColumnAttrBounded
        '
        Me.ColumnAttrBounded.HeaderText = "Bound"
        Me.ColumnAttrBounded.Name = "ColumnAttrBounded"
        Me.ColumnAttrBounded.Width = 50
        '
        'ColumnAttrMinBound
        '
        Me.ColumnAttrMinBound.HeaderText = "Min"
        Me.ColumnAttrMinBound.Name = "ColumnAttrMinBound"
        Me.ColumnAttrMinBound.Width = 35
        '
        'ColumnAttrMaxBound
        '
        Me.ColumnAttrMaxBound.HeaderText = "Max"
        Me.ColumnAttrMaxBound.Name = "ColumnAttrMaxBound"
        Me.ColumnAttrMaxBound.Width = 35
        '
        'ButtonAddAttribute
        '
        Me.ButtonAddAttribute.Location = New System.Drawing.Point(129, 137)
        Me.ButtonAddAttribute.Name = "ButtonAddAttribute"
        Me.ButtonAddAttribute.Size = New System.Drawing.Size(103, 32)
        Me.ButtonAddAttribute.TabIndex = 8
        Me.ButtonAddAttribute.Text = "Hinzufügen"
        Me.ButtonAddAttribute.UseVisualStyleBackColor = True
        '
        'TextBoxAttrMaxBound
        '
        Me.TextBoxAttrMaxBound.Location = New System.Drawing.Point(129, 101)
        Me.TextBoxAttrMaxBound.Name = "TextBoxAttrMaxBound"
        Me.TextBoxAttrMaxBound.Size = New System.Drawing.Size(103, 20)
        Me.TextBoxAttrMaxBound.TabIndex = 7
        '
        'LabelStaticAttrMaxBound
        '
        Me.LabelStaticAttrMaxBound.AutoSize = True
        Me.LabelStaticAttrMaxBound.Location = New System.Drawing.Point(12, 104)
        Me.LabelStaticAttrMaxBound.Name = "LabelStaticAttrMaxBound"
        Me.LabelStaticAttrMaxBound.Size = New System.Drawing.Size(71, 13)
        Me.LabelStaticAttrMaxBound.TabIndex = 6
        Me.LabelStaticAttrMaxBound.Text = "obere Grenze"
        '
        'TextBoxAttrMinBound
        '
        Me.TextBoxAttrMinBound.Location = New System.Drawing.Point(129, 75)
        Me.TextBoxAttrMinBound.Name = "TextBoxAttrMinBound"
        Me.TextBoxAttrMinBound.Size = New System.Drawing.Size(103, 20)
        Me.TextBoxAttrMinBound.TabIndex = 5
        '
        'LabelStaticAttrMinBound
        '
        Me.LabelStaticAttrMinBound.AutoSize = True
        Me.LabelStaticAttrMinBound.Location = New System.Drawing.Point(12, 78)
        Me.LabelStaticAttrMinBound.Name = "LabelStaticAttrMinBound"
        Me.LabelStaticAttrMinBound.Size = New System.Drawing.Size(74, 13)
        Me.LabelStaticAttrMinBound.TabIndex = 4
        Me.LabelStaticAttrMinBound.Text = "untere Grenze"
        '
        'ComboBoxAttrBounded
        '
        Me.ComboBoxAttrBounded.FormattingEnabled = True
        Me.ComboBoxAttrBounded.Location = New System.Drawing.Point(129, 49)
        Me.ComboBoxAttrBounded.Name = "ComboBoxAttrBounded"
        Me.ComboBoxAttrBounded.Size = New System.Drawing.Size(103, 21)
        Me.ComboBoxAttrBounded.TabIndex = 3
        '
        'LabelStaticAttrBounded
        '
        Me.LabelStaticAttrBounded.AutoSize = True
        Me.LabelStaticAttrBounded.Location = New System.Drawing.Point(12, 52)
        Me.LabelStaticAttrBounded.Name = "LabelStaticAttrBounded"
        Me.LabelStaticAttrBounded.Size = New System.Drawing.Size(90, 13)
        Me.LabelStaticAttrBounded.TabIndex = 2
        Me.LabelStaticAttrBounded.Text = "Einschränkungen"
        '
        'TextBoxAttrName
        '
        Me.TextBoxAttrName.Location = New System.Drawing.Point(129, 23)
        Me.TextBoxAttrName.Name = "TextBoxAttrName"
        Me.TextBoxAttrName.Size = New System.Drawing.Size(103, 20)
        Me.TextBoxAttrName.TabIndex = 1
        '
        'LabelStaticAttrName
        '
        Me.LabelStaticAttrName.AutoSize = True
        Me.LabelStaticAttrName.Location = New System.Drawing.Point(12, 26)
        Me.LabelStaticAttrName.Name = "LabelStaticAttrName"
        Me.LabelStaticAttrName.Size = New System.Drawing.Size(74, 13)
        Me.LabelStaticAttrName.TabIndex = 0
        Me.LabelStaticAttrName.Text = "Attribut: Name"
        '
        'ButtonAddClass
        '
        Me.ButtonAddClass.Location = New System.Drawing.Point(12, 452)
        Me.ButtonAddClass.Name = "ButtonAddClass"
        Me.ButtonAddClass.Size = New System.Drawing.Size(86, 32)
        Me.ButtonAddClass.TabIndex = 5
        Me.ButtonAddClass.Text = "Speichern"
        Me.ButtonAddClass.UseVisualStyleBackColor = True
        '
        'ButtonOK
        '
        Me.ButtonOK.Location = New System.Drawing.Point(239, 452)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(73, 32)
        Me.ButtonOK.TabIndex = 6
        Me.ButtonOK.Text = "OK"
        Me.ButtonOK.UseVisualStyleBackColor = True
        '
        'FormObjektart
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(332, 505)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.ButtonAddClass)
        Me.Controls.Add(Me.GroupBoxAttribute)
        Me.Controls.Add(Me.TextBoxClassName)
        Me.Controls.Add(Me.LabelStaticClassName)
        Me.Controls.Add(Me.ComboBoxGraphTyp)
        Me.Controls.Add(Me.LabelStaticGraphTyp)
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.Name = "FormObjektart"
        Me.Text = "Neue Objektart"
        Me.GroupBoxAttribute.ResumeLayout(False)
        Me.GroupBoxAttribute.PerformLayout()
        CType(Me.DataGridViewAttributes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LabelStaticGraphTyp As System.Windows.Forms.Label
    Friend WithEvents ComboBoxGraphTyp As System.Windows.Forms.ComboBox
    Friend WithEvents LabelStaticClassName As System.Windows.Forms.Label
    Friend WithEvents TextBoxClassName As System.Windows.Forms.TextBox
    Friend WithEvents GroupBoxAttribute As System.Windows.Forms.GroupBox
    Friend WithEvents LabelStaticAttrBounded As System.Windows.Forms.Label
    Friend WithEvents TextBoxAttrName As System.Windows.Forms.TextBox
    Friend WithEvents LabelStaticAttrName As System.Windows.Forms.Label
    Friend WithEvents ComboBoxAttrBounded As System.Windows.Forms.ComboBox
    Friend WithEvents TextBoxAttrMaxBound As System.Windows.Forms.TextBox
    Friend WithEvents LabelStaticAttrMaxBound As System.Windows.Forms.Label
    Friend WithEvents TextBoxAttrMinBound As System.Windows.Forms.TextBox
    Friend WithEvents LabelStaticAttrMinBound As System.Windows.Forms.Label
    Friend WithEvents DataGridViewAttributes As System.Windows.Forms.DataGridView
    Friend WithEvents ButtonAddAttribute As System.Windows.Forms.Button
    Friend WithEvents ColumnAttrName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColumnAttrBounded As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColumnAttrMinBound As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColumnAttrMaxBound As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ButtonAddClass As System.Windows.Forms.Button
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents ButtonClear As System.Windows.Forms.Button
End Class

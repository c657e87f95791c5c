<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormSchTreeView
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
        Me.TreeViewSchema = New System.Windows.Forms.TreeView
        Me.LabelObjektarten = New System.Windows.Forms.Label
        Me.ButtonOK = New System.Windows.Forms.Button
        Me.LabelStaticAttrName = New System.Windows.Forms.Label
        Me.TextBoxAttrName = New System.Windows.Forms.TextBox
        Me.LabelStaticAttrBounded = New System.Windows.Forms.Label
        Me.ComboBoxAttrBounded = New System.Windows.Forms.ComboBox
        Me.LabelStaticAttrMinBound = New System.Windows.Forms.Label
        Me.TextBoxAttrMinBound = New System.Windows.Forms.TextBox
        Me.LabelStaticAttrMaxBound = New System.Windows.Forms.Label
        Me.TextBoxAttrMaxBound = New System.Windows.Forms.TextBox
        Me.ButtonSaveAttr = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'TreeViewSchema
        '
        Me.TreeViewSchema.Location = New System.Drawing.Point(15, 39)
        Me.TreeViewSchema.Name = "TreeViewSchema"
        Me.TreeViewSchema.Size = New System.Drawing.Size(254, 352)
        Me.TreeViewSchema.TabIndex = 0
        '
        'LabelObjektarten
        '
        Me.LabelObjektarten.AutoSize = True
        Me.LabelObjektarten.Location = New System.Drawing.Point(12, 9)
        Me.LabelObjektarten.Name = "LabelObjektarten"
        Me.LabelObjektarten.Size = New System.Drawing.Size(125, 13)
        Me.LabelObjektarten.TabIndex = 1
        Me.LabelObjektarten.Text = "Objektarten und Attribute"
        '
        'ButtonOK
        '
        Me.ButtonOK.Location = New System.Drawing.Point(220, 521)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(49, 34)
        Me.ButtonOK.TabIndex = 2
        Me.ButtonOK.Text = "OK"
        Me.ButtonOK.UseVisualStyleBackColor = True
        '
        'LabelStaticAttrName
        '
        Me.LabelStaticAttrName.AutoSize = True
        Me.LabelStaticAttrName.Location = New System.Drawing.Point(21, 410)
        Me.LabelStaticAttrName.Name = "LabelStaticAttrName"
        Me.LabelStaticAttrName.Size = New System.Drawing.Size(74, 13)
        Me.LabelStaticAttrName.TabIndex = 3
        Me.LabelStaticAttrName.Text = "Attribut: Name"
        '
        'TextBoxAttrName
        '
        Me.TextBoxAttrName.Location = New System.Drawing.Point(140, 407)
        Me.TextBoxAttrName.Name = "TextBoxAttrName"
        Me.TextBoxAttrName.Size = New System.Drawing.Size(129, 20)
        Me.TextBoxAttrName.TabIndex = 4
        '
        'LabelStaticAttrBounded
        '
        Me.LabelStaticAttrBounded.AutoSize = True
        Me.LabelStaticAttrBounded.Location = New System.Drawing.Point(22, 436)
        Me.LabelStaticAttrBounded.Name = "LabelStaticAttrBounded"
        Me.LabelStaticAttrBounded.Size = New System.Drawing.Size(90, 13)
        Me.LabelStaticAttrBounded.TabIndex = 5
        Me.LabelStaticAttrBounded.Text = "Einschränkungen"
        '
        'ComboBoxAttrBounded
        '
        Me.ComboBoxAttrBounded.FormattingEnabled = True
        Me.ComboBoxAttrBounded.Location = New System.Drawing.Point(140, 434)
        Me.ComboBoxAttrBounded.Name = "ComboBoxAttrBounded"
        Me.ComboBoxAttrBounded.Size = New System.Drawing.Size(129, 21)
        Me.ComboBoxAttrBounded.TabIndex = 6
        '
        'LabelStaticAttrMinBound
        '
        Me.LabelStaticAttrMinBound.AutoSize = True
        Me.LabelStaticAttrMinBound.Location = New System.Drawing.Point(21, 464)
        Me.LabelStaticAttrMinBound.Name = "LabelStaticAttrMinBound"
        Me.LabelStaticAttrMinBound.Size = New System.Drawing.Size(74, 13)
        Me.LabelStaticAttrMinBound.TabIndex = 7
        Me.LabelStaticAttrMinBound.Text = "untere Grenze"
        '
        'TextBoxAttrMinBound
        '
        Me.TextBoxAttrMinBound.Location = New System.Drawing.Point(140, 461)
        Me.TextBoxAttrMinBound.Name = "TextBoxAttrMinBound"
        Me.TextBoxAttrMinBound.Size = New System.Drawing.Size(129, 20)
        Me.TextBoxAttrMinBound.TabIndex = 8
        '
        'LabelStaticAttrMaxBound
        '
        Me.LabelStaticAttrMaxBound.AutoSize = True
        Me.LabelStaticAttrMaxBound.Location = New System.Drawing.Point(21, 490)
        Me.LabelStaticAttrMaxBound.Name = "LabelStaticAttrMaxBound"
        Me.LabelStaticAttrMaxBound.Size = New System.Drawing.Size(71, 13)
        Me.LabelStaticAttrMaxBound.TabIndex = 9
        Me.LabelStaticAttrMaxBound.Text = "obere Grenze"
        '
        'TextBoxAttrMaxBound
        '
        Me.TextBoxAttrMaxBound.Location = New System.Drawing.Point(140, 487)
        Me.TextBoxAttrMaxBound.Name = "TextBoxAttrMaxBound"
        Me.TextBoxAttrMaxBound.Size = New System.Drawing.Size(129, 20)
        Me.TextBoxAttrMaxBound.TabIndex = 10
        '
        'ButtonSaveAttr
        '
        Me.ButtonSaveAttr.Location = New System.Drawing.Point(24, 521)
        Me.ButtonSaveAttr.Name = "ButtonSaveAttr"
        Me.ButtonSaveAttr.Size = New System.Drawing.Size(113, 34)
        Me.ButtonSaveAttr.TabIndex = 11
        Me.ButtonSaveAttr.Text = "Speichern"
        Me.ButtonSaveAttr.UseVisualStyleBackColor = True
        '
        'FormSchTreeView
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(292, 567)
        Me.Controls.Add(Me.ButtonSaveAttr)
        Me.Controls.Add(Me.TextBoxAttrMaxBound)
        Me.Controls.Add(Me.LabelStaticAttrMaxBound)
        Me.Controls.Add(Me.TextBoxAttrMinBound)
        Me.Controls.Add(Me.LabelStaticAttrMinBound)
        Me.Controls.Add(Me.ComboBoxAttrBounded)
        Me.Controls.Add(Me.LabelStaticAttrBounded)
        Me.Controls.Add(Me.TextBoxAttrName)
        Me.Controls.Add(Me.LabelStaticAttrName)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.LabelObjektarten)
        Me.Controls.Add(Me.TreeViewSchema)
        Me.Name = "FormSchTreeView"
        Me.Text = "Schema Tree-View"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TreeViewSchema As System.Windows.Forms.TreeView
    Friend WithEvents LabelObjektarten As System.Windows.Forms.Label
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents LabelStaticAttrName As System.Windows.Forms.Label
    Friend WithEvents TextBoxAttrName As System.Windows.Forms.TextBox
    Friend WithEvents LabelStaticAttrBounded As System.Windows.Forms.Label
    Friend WithEvents ComboBoxAttrBounded As System.Windows.Forms.ComboBox
    Friend WithEvents LabelStaticAttrMinBound As System.Windows.Forms.Label
    Friend WithEvents TextBoxAttrMinBound As System.Windows.Forms.TextBox
    Friend WithEvents LabelStaticAttrMaxBound As System.Windows.Forms.Label
    Friend WithEvents TextBoxAttrMaxBound As System.Windows.Forms.TextBox
    Friend WithEvents ButtonSaveAttr As System.Windows.Forms.Button
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormStyleEditor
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
        Me.GroupBoxAssignment = New System.Windows.Forms.GroupBox()
        Me.ComboBoxGraphColor = New System.Windows.Forms.ComboBox()
        Me.LabelGraphColor = New System.Windows.Forms.Label()
        Me.PictureBoxStyle = New System.Windows.Forms.PictureBox()
        Me.ComboBoxGraphSize = New System.Windows.Forms.ComboBox()
        Me.ButtonChangeStyle = New System.Windows.Forms.Button()
        Me.TextBoxAttributeValue = New System.Windows.Forms.TextBox()
        Me.LabelLike = New System.Windows.Forms.Label()
        Me.ComboBoxAttributeName = New System.Windows.Forms.ComboBox()
        Me.LabelAttributeName = New System.Windows.Forms.Label()
        Me.ComboBoxLayerOrClass = New System.Windows.Forms.ComboBox()
        Me.LabelLayerOrClass = New System.Windows.Forms.Label()
        Me.ComboBoxTarget = New System.Windows.Forms.ComboBox()
        Me.LabelTarget = New System.Windows.Forms.Label()
        Me.ComboBoxGraphStyle = New System.Windows.Forms.ComboBox()
        Me.LabelGraphStyle = New System.Windows.Forms.Label()
        Me.ComboBoxGraphTyp = New System.Windows.Forms.ComboBox()
        Me.LabelGraphTyp = New System.Windows.Forms.Label()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.GroupBoxAssignment.SuspendLayout()
        CType(Me.PictureBoxStyle, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBoxAssignment
        '
        Me.GroupBoxAssignment.Controls.Add(Me.ComboBoxGraphColor)
        Me.GroupBoxAssignment.Controls.Add(Me.LabelGraphColor)
        Me.GroupBoxAssignment.Controls.Add(Me.PictureBoxStyle)
        Me.GroupBoxAssignment.Controls.Add(Me.ComboBoxGraphSize)
        Me.GroupBoxAssignment.Controls.Add(Me.ButtonChangeStyle)
        Me.GroupBoxAssignment.Controls.Add(Me.TextBoxAttributeValue)
        Me.GroupBoxAssignment.Controls.Add(Me.LabelLike)
        Me.GroupBoxAssignment.Controls.Add(Me.ComboBoxAttributeName)
        Me.GroupBoxAssignment.Controls.Add(Me.LabelAttributeName)
        Me.GroupBoxAssignment.Controls.Add(Me.ComboBoxLayerOrClass)
        Me.GroupBoxAssignment.Controls.Add(Me.LabelLayerOrClass)
        Me.GroupBoxAssignment.Controls.Add(Me.ComboBoxTarget)
        Me.GroupBoxAssignment.Controls.Add(Me.LabelTarget)
        Me.GroupBoxAssignment.Controls.Add(Me.ComboBoxGraphStyle)
        Me.GroupBoxAssignment.Controls.Add(Me.LabelGraphStyle)
        Me.GroupBoxAssignment.Controls.Add(Me.ComboBoxGraphTyp)
        Me.GroupBoxAssignment.Controls.Add(Me.LabelGraphTyp)
        Me.GroupBoxAssignment.Location = New System.Drawing.Point(26, 19)
        Me.GroupBoxAssignment.Name = "GroupBoxAssignment"
        Me.GroupBoxAssignment.Size = New System.Drawing.Size(277, 313)
        Me.GroupBoxAssignment.TabIndex = 0
        Me.GroupBoxAssignment.TabStop = False
        Me.GroupBoxAssignment.Text = "Style Zuordnung"
        '
        'ComboBoxGraphColor
        '
        Me.ComboBoxGraphColor.FormattingEnabled = True
        Me.ComboBoxGraphColor.Location = New System.Drawing.Point(127, 92)
        Me.ComboBoxGraphColor.Name = "ComboBoxGraphColor"
        Me.ComboBoxGraphColor.Size = New System.Drawing.Size(131, 21)
        Me.ComboBoxGraphColor.TabIndex = 5
        '
        'LabelGraphColor
        '
        Me.LabelGraphColor.AutoSize = True
        Me.LabelGraphColor.Location = New System.Drawing.Point(20, 95)
        Me.LabelGraphColor.Name = "LabelGraphColor"
        Me.LabelGraphColor.Size = New System.Drawing.Size(91, 13)
        Me.LabelGraphColor.TabIndex = 4
        Me.LabelGraphColor.Text = "Graphische Farbe"
        '
        'PictureBoxStyle
        '
        Me.PictureBoxStyle.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.PictureBoxStyle.Location = New System.Drawing.Point(23, 257)
        Me.PictureBoxStyle.Name = "PictureBoxStyle"
        Me.PictureBoxStyle.Size = New System.Drawing.Size(62, 38)
        Me.PictureBoxStyle.TabIndex = 14
        Me.PictureBoxStyle.TabStop = False
        '
        'ComboBoxGraphSize
        '
        Me.ComboBoxGraphSize.FormattingEnabled = True
        Me.ComboBoxGraphSize.Location = New System.Drawing.Point(225, 57)
        Me.ComboBoxGraphSize.Name = "ComboBoxGraphSize"
        Me.ComboBoxGraphSize.Size = New System.Drawing.Size(33, 21)
        Me.ComboBoxGraphSize.TabIndex = 14
        '
        'ButtonChangeStyle
        '
        Me.ButtonChangeStyle.Location = New System.Drawing.Point(179, 263)
        Me.ButtonChangeStyle.Name = "ButtonChangeStyle"
        Me.ButtonChangeStyle.Size = New System.Drawing.Size(73, 32)
        Me.ButtonChangeStyle.TabIndex = 15
        Me.ButtonChangeStyle.Text = "Ändern"
        Me.ButtonChangeStyle.UseVisualStyleBackColor = True
        '
        'TextBoxAttributeValue
        '
        Me.TextBoxAttributeValue.Location = New System.Drawing.Point(127, 225)
        Me.TextBoxAttributeValue.Name = "TextBoxAttributeValue"
        Me.TextBoxAttributeValue.Size = New System.Drawing.Size(131, 20)
        Me.TextBoxAttributeValue.TabIndex = 13
        '
        'LabelLike
        '
        Me.LabelLike.AutoSize = True
        Me.LabelLike.Location = New System.Drawing.Point(81, 228)
        Me.LabelLike.Name = "LabelLike"
        Me.LabelLike.Size = New System.Drawing.Size(30, 13)
        Me.LabelLike.TabIndex = 12
        Me.LabelLike.Text = "LIKE"
        '
        'ComboBoxAttributeName
        '
        Me.ComboBoxAttributeName.FormattingEnabled = True
        Me.ComboBoxAttributeName.Location = New System.Drawing.Point(127, 195)
        Me.ComboBoxAttributeName.Name = "ComboBoxAttributeName"
        Me.ComboBoxAttributeName.Size = New System.Drawing.Size(131, 21)
        Me.ComboBoxAttributeName.TabIndex = 11
        '
        'LabelAttributeName
        '
        Me.LabelAttributeName.AutoSize = True
        Me.LabelAttributeName.Location = New System.Drawing.Point(20, 198)
        Me.LabelAttributeName.Name = "LabelAttributeName"
        Me.LabelAttributeName.Size = New System.Drawing.Size(94, 13)
        Me.LabelAttributeName.TabIndex = 10
        Me.LabelAttributeName.Text = "Attribut-Bedingung"
        '
        'ComboBoxLayerOrClass
        '
        Me.ComboBoxLayerOrClass.FormattingEnabled = True
        Me.ComboBoxLayerOrClass.Location = New System.Drawing.Point(127, 160)
        Me.ComboBoxLayerOrClass.Name = "ComboBoxLayerOrClass"
        Me.ComboBoxLayerOrClass.Size = New System.Drawing.Size(131, 21)
        Me.ComboBoxLayerOrClass.TabIndex = 9
        '
        'LabelLayerOrClass
        '
        Me.LabelLayerOrClass.AutoSize = True
        Me.LabelLayerOrClass.Location = New System.Drawing.Point(20, 163)
        Me.LabelLayerOrClass.Name = "LabelLayerOrClass"
        Me.LabelLayerOrClass.Size = New System.Drawing.Size(91, 13)
        Me.LabelLayerOrClass.TabIndex = 8
        Me.LabelLayerOrClass.Text = "Layer oder Klasse"
        '
        'ComboBoxTarget
        '
        Me.ComboBoxTarget.FormattingEnabled = True
        Me.ComboBoxTarget.Location = New System.Drawing.Point(127, 126)
        Me.ComboBoxTarget.Name = "ComboBoxTarget"
        Me.ComboBoxTarget.Size = New System.Drawing.Size(131, 21)
        Me.ComboBoxTarget.TabIndex = 7
        '
        'LabelTarget
        '
        Me.LabelTarget.AutoSize = True
        Me.LabelTarget.Location = New System.Drawing.Point(20, 129)
        Me.LabelTarget.Name = "LabelTarget"
        Me.LabelTarget.Size = New System.Drawing.Size(91, 13)
        Me.LabelTarget.TabIndex = 6
        Me.LabelTarget.Text = "Ziel der Änderung"
        '
        'ComboBoxGraphStyle
        '
        Me.ComboBoxGraphStyle.FormattingEnabled = True
        Me.ComboBoxGraphStyle.Location = New System.Drawing.Point(127, 57)
        Me.ComboBoxGraphStyle.Name = "ComboBoxGraphStyle"
        Me.ComboBoxGraphStyle.Size = New System.Drawing.Size(97, 21)
        Me.ComboBoxGraphStyle.TabIndex = 3
        '
        'LabelGraphStyle
        '
        Me.LabelGraphStyle.AutoSize = True
        Me.LabelGraphStyle.Location = New System.Drawing.Point(20, 60)
        Me.LabelGraphStyle.Name = "LabelGraphStyle"
        Me.LabelGraphStyle.Size = New System.Drawing.Size(81, 13)
        Me.LabelGraphStyle.TabIndex = 2
        Me.LabelGraphStyle.Text = "Graphischer Stil"
        '
        'ComboBoxGraphTyp
        '
        Me.ComboBoxGraphTyp.FormattingEnabled = True
        Me.ComboBoxGraphTyp.Location = New System.Drawing.Point(127, 23)
        Me.ComboBoxGraphTyp.Name = "ComboBoxGraphTyp"
        Me.ComboBoxGraphTyp.Size = New System.Drawing.Size(131, 21)
        Me.ComboBoxGraphTyp.TabIndex = 1
        '
        'LabelGraphTyp
        '
        Me.LabelGraphTyp.AutoSize = True
        Me.LabelGraphTyp.Location = New System.Drawing.Point(20, 26)
        Me.LabelGraphTyp.Name = "LabelGraphTyp"
        Me.LabelGraphTyp.Size = New System.Drawing.Size(85, 13)
        Me.LabelGraphTyp.TabIndex = 0
        Me.LabelGraphTyp.Text = "Graphischer Typ"
        '
        'ButtonOK
        '
        Me.ButtonOK.Location = New System.Drawing.Point(226, 350)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(52, 29)
        Me.ButtonOK.TabIndex = 1
        Me.ButtonOK.Text = "OK"
        Me.ButtonOK.UseVisualStyleBackColor = True
        '
        'FormStyleEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(331, 391)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.GroupBoxAssignment)
        Me.Name = "FormStyleEditor"
        Me.Text = "Style Editor"
        Me.GroupBoxAssignment.ResumeLayout(False)
        Me.GroupBoxAssignment.PerformLayout()
        CType(Me.PictureBoxStyle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBoxAssignment As System.Windows.Forms.GroupBox
    Friend WithEvents ComboBoxGraphTyp As System.Windows.Forms.ComboBox
    Friend WithEvents LabelGraphTyp As System.Windows.Forms.Label
    Friend WithEvents LabelTarget As System.Windows.Forms.Label
    Friend WithEvents ComboBoxGraphStyle As System.Windows.Forms.ComboBox
    Friend WithEvents LabelGraphStyle As System.Windows.Forms.Label
    Friend WithEvents ComboBoxTarget As System.Windows.Forms.ComboBox
    Friend WithEvents TextBoxAttributeValue As System.Windows.Forms.TextBox
    Friend WithEvents LabelLike As System.Windows.Forms.Label
    Friend WithEvents ComboBoxAttributeName As System.Windows.Forms.ComboBox
    Friend WithEvents LabelAttributeName As System.Windows.Forms.Label
    Friend WithEvents ComboBoxLayerOrClass As System.Windows.Forms.ComboBox
    Friend WithEvents LabelLayerOrClass As System.Windows.Forms.Label
    Friend WithEvents ButtonChangeStyle As System.Windows.Forms.Button
    Friend WithEvents ComboBoxGraphSize As System.Windows.Forms.ComboBox
    Friend WithEvents PictureBoxStyle As System.Windows.Forms.PictureBox
    Friend WithEvents LabelGraphColor As System.Windows.Forms.Label
    Friend WithEvents ComboBoxGraphColor As System.Windows.Forms.ComboBox
    Friend WithEvents ButtonOK As System.Windows.Forms.Button

End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormLimiten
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
        Me.LabelXmin = New System.Windows.Forms.Label()
        Me.TextBoxXmin = New System.Windows.Forms.TextBox()
        Me.LabelYmin = New System.Windows.Forms.Label()
        Me.TextBoxYmin = New System.Windows.Forms.TextBox()
        Me.LabelXmax = New System.Windows.Forms.Label()
        Me.TextBoxXmax = New System.Windows.Forms.TextBox()
        Me.LabelYmax = New System.Windows.Forms.Label()
        Me.TextBoxYmax = New System.Windows.Forms.TextBox()
        Me.ButtonSave = New System.Windows.Forms.Button()
        Me.ComboBoxLocations = New System.Windows.Forms.ComboBox()
        Me.SuspendLayout()
        '
        'LabelXmin
        '
        Me.LabelXmin.AutoSize = True
        Me.LabelXmin.Location = New System.Drawing.Point(18, 17)
        Me.LabelXmin.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LabelXmin.Name = "LabelXmin"
        Me.LabelXmin.Size = New System.Drawing.Size(68, 13)
        Me.LabelXmin.TabIndex = 0
        Me.LabelXmin.Text = "X links unten"
        '
        'TextBoxXmin
        '
        Me.TextBoxXmin.Location = New System.Drawing.Point(102, 13)
        Me.TextBoxXmin.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.TextBoxXmin.Name = "TextBoxXmin"
        Me.TextBoxXmin.Size = New System.Drawing.Size(70, 20)
        Me.TextBoxXmin.TabIndex = 1
        '
        'LabelYmin
        '
        Me.LabelYmin.AutoSize = True
        Me.LabelYmin.Location = New System.Drawing.Point(18, 42)
        Me.LabelYmin.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LabelYmin.Name = "LabelYmin"
        Me.LabelYmin.Size = New System.Drawing.Size(68, 13)
        Me.LabelYmin.TabIndex = 2
        Me.LabelYmin.Text = "Y links unten"
        '
        'TextBoxYmin
        '
        Me.TextBoxYmin.Location = New System.Drawing.Point(102, 38)
        Me.TextBoxYmin.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.TextBoxYmin.Name = "TextBoxYmin"
        Me.TextBoxYmin.Size = New System.Drawing.Size(70, 20)
        Me.TextBoxYmin.TabIndex = 3
        '
        'LabelXmax
        '
        Me.LabelXmax.AutoSize = True
        Me.LabelXmax.Location = New System.Drawing.Point(18, 82)
        Me.LabelXmax.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LabelXmax.Name = "LabelXmax"
        Me.LabelXmax.Size = New System.Drawing.Size(73, 13)
        Me.LabelXmax.TabIndex = 4
        Me.LabelXmax.Text = "X rechts oben"
        '
        'TextBoxXmax
        '
        Me.TextBoxXmax.Location = New System.Drawing.Point(102, 80)
        Me.TextBoxXmax.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.TextBoxXmax.Name = "TextBoxXmax"
        Me.TextBoxXmax.Size = New System.Drawing.Size(70, 20)
        Me.TextBoxXmax.TabIndex = 5
        '
        'LabelYmax
        '
        Me.LabelYmax.AutoSize = True
        Me.LabelYmax.Location = New System.Drawing.Point(18, 106)
        Me.LabelYmax.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LabelYmax.Name = "LabelYmax"
        Me.LabelYmax.Size = New System.Drawing.Size(73, 13)
        Me.LabelYmax.TabIndex = 6
        Me.LabelYmax.Text = "Y rechts oben"
        '
        'TextBoxYmax
        '
        Me.TextBoxYmax.Location = New System.Drawing.Point(102, 104)
        Me.TextBoxYmax.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.TextBoxYmax.Name = "TextBoxYmax"
        Me.TextBoxYmax.Size = New System.Drawing.Size(70, 20)
        Me.TextBoxYmax.TabIndex = 7
        '
        'ButtonSave
        '
        Me.ButtonSave.Location = New System.Drawing.Point(102, 138)
        Me.ButtonSave.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.ButtonSave.Name = "ButtonSave"
        Me.ButtonSave.Size = New System.Drawing.Size(69, 36)
        Me.ButtonSave.TabIndex = 8
        Me.ButtonSave.Text = "Speichern"
        Me.ButtonSave.UseVisualStyleBackColor = True
        '
        'ComboBoxLocations
        '
        Me.ComboBoxLocations.FormattingEnabled = True
        Me.ComboBoxLocations.Location = New System.Drawing.Point(21, 192)
        Me.ComboBoxLocations.Name = "ComboBoxLocations"
        Me.ComboBoxLocations.Size = New System.Drawing.Size(150, 21)
        Me.ComboBoxLocations.TabIndex = 9
        Me.ComboBoxLocations.Text = "Bitte Ortsmarkierung wählen!"
        '
        'FormLimiten
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(196, 235)
        Me.Controls.Add(Me.ComboBoxLocations)
        Me.Controls.Add(Me.ButtonSave)
        Me.Controls.Add(Me.TextBoxYmax)
        Me.Controls.Add(Me.LabelYmax)
        Me.Controls.Add(Me.TextBoxXmax)
        Me.Controls.Add(Me.LabelXmax)
        Me.Controls.Add(Me.TextBoxYmin)
        Me.Controls.Add(Me.LabelYmin)
        Me.Controls.Add(Me.TextBoxXmin)
        Me.Controls.Add(Me.LabelXmin)
        Me.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.Name = "FormLimiten"
        Me.Text = "Limiten setzen"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LabelXmin As System.Windows.Forms.Label
    Friend WithEvents TextBoxXmin As System.Windows.Forms.TextBox
    Friend WithEvents LabelYmin As System.Windows.Forms.Label
    Friend WithEvents TextBoxYmin As System.Windows.Forms.TextBox
    Friend WithEvents LabelXmax As System.Windows.Forms.Label
    Friend WithEvents TextBoxXmax As System.Windows.Forms.TextBox
    Friend WithEvents LabelYmax As System.Windows.Forms.Label
    Friend WithEvents TextBoxYmax As System.Windows.Forms.TextBox
    Friend WithEvents ButtonSave As System.Windows.Forms.Button
    Friend WithEvents ComboBoxLocations As System.Windows.Forms.ComboBox
End Class

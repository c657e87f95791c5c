<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormIconManager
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
        Me.GroupBoxAssignment = New System.Windows.Forms.GroupBox
        Me.CheckBoxTransparenz = New System.Windows.Forms.CheckBox
        Me.ComboBoxIconFile = New System.Windows.Forms.ComboBox
        Me.LabelIconDatei = New System.Windows.Forms.Label
        Me.LabelAttribut = New System.Windows.Forms.Label
        Me.LabelThema = New System.Windows.Forms.Label
        Me.ButtonSaveAssign = New System.Windows.Forms.Button
        Me.PictureBoxIcon = New System.Windows.Forms.PictureBox
        Me.ComboBoxAttribut = New System.Windows.Forms.ComboBox
        Me.ComboBoxThema = New System.Windows.Forms.ComboBox
        Me.ButtonOK = New System.Windows.Forms.Button
        Me.GroupBoxGeometrie = New System.Windows.Forms.GroupBox
        Me.LabelThema2 = New System.Windows.Forms.Label
        Me.ComboBoxThema2 = New System.Windows.Forms.ComboBox
        Me.ButtonSaveGeo = New System.Windows.Forms.Button
        Me.LabelOrientierung = New System.Windows.Forms.Label
        Me.LabelSkalierung = New System.Windows.Forms.Label
        Me.ComboBoxOrientierung = New System.Windows.Forms.ComboBox
        Me.ComboBoxSkalierung = New System.Windows.Forms.ComboBox
        Me.GroupBoxAssignment.SuspendLayout()
        CType(Me.PictureBoxIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxGeometrie.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBoxAssignment
        '
        Me.GroupBoxAssignment.Controls.Add(Me.CheckBoxTransparenz)
        Me.GroupBoxAssignment.Controls.Add(Me.ComboBoxIconFile)
        Me.GroupBoxAssignment.Controls.Add(Me.LabelIconDatei)
        Me.GroupBoxAssignment.Controls.Add(Me.LabelAttribut)
        Me.GroupBoxAssignment.Controls.Add(Me.LabelThema)
        Me.GroupBoxAssignment.Controls.Add(Me.ButtonSaveAssign)
        Me.GroupBoxAssignment.Controls.Add(Me.PictureBoxIcon)
        Me.GroupBoxAssignment.Controls.Add(Me.ComboBoxAttribut)
        Me.GroupBoxAssignment.Controls.Add(Me.ComboBoxThema)
        Me.GroupBoxAssignment.Location = New System.Drawing.Point(22, 18)
        Me.GroupBoxAssignment.Name = "GroupBoxAssignment"
        Me.GroupBoxAssignment.Size = New System.Drawing.Size(326, 228)
        Me.GroupBoxAssignment.TabIndex = 0
        Me.GroupBoxAssignment.TabStop = False
        Me.GroupBoxAssignment.Text = "Icon Zuordnung"
        '
        'CheckBoxTransparenz
        '
        Me.CheckBoxTransparenz.AutoSize = True
        Me.CheckBoxTransparenz.Location = New System.Drawing.Point(19, 147)
        Me.CheckBoxTransparenz.Name = "CheckBoxTransparenz"
        Me.CheckBoxTransparenz.Size = New System.Drawing.Size(186, 17)
        Me.CheckBoxTransparenz.TabIndex = 7
        Me.CheckBoxTransparenz.Text = "weiße Farbe transparent anzeigen"
        Me.CheckBoxTransparenz.UseVisualStyleBackColor = True
        '
        'ComboBoxIconFile
        '
        Me.ComboBoxIconFile.FormattingEnabled = True
        Me.ComboBoxIconFile.Location = New System.Drawing.Point(94, 104)
        Me.ComboBoxIconFile.Name = "ComboBoxIconFile"
        Me.ComboBoxIconFile.Size = New System.Drawing.Size(125, 21)
        Me.ComboBoxIconFile.TabIndex = 7
        '
        'LabelIconDatei
        '
        Me.LabelIconDatei.AutoSize = True
        Me.LabelIconDatei.Location = New System.Drawing.Point(16, 107)
        Me.LabelIconDatei.Name = "LabelIconDatei"
        Me.LabelIconDatei.Size = New System.Drawing.Size(56, 13)
        Me.LabelIconDatei.TabIndex = 6
        Me.LabelIconDatei.Text = "Icon Datei"
        '
        'LabelAttribut
        '
        Me.LabelAttribut.AutoSize = True
        Me.LabelAttribut.Location = New System.Drawing.Point(16, 66)
        Me.LabelAttribut.Name = "LabelAttribut"
        Me.LabelAttribut.Size = New System.Drawing.Size(40, 13)
        Me.LabelAttribut.TabIndex = 5
        Me.LabelAttribut.Text = "Attribut"
        '
        'LabelThema
        '
        Me.LabelThema.AutoSize = True
        Me.LabelThema.Location = New System.Drawing.Point(16, 25)
        Me.LabelThema.Name = "LabelThema"
        Me.LabelThema.Size = New System.Drawing.Size(40, 13)
        Me.LabelThema.TabIndex = 4
        Me.LabelThema.Text = "Thema"
        '
        'ButtonSaveAssign
        '
        Me.ButtonSaveAssign.Location = New System.Drawing.Point(233, 179)
        Me.ButtonSaveAssign.Name = "ButtonSaveAssign"
        Me.ButtonSaveAssign.Size = New System.Drawing.Size(73, 32)
        Me.ButtonSaveAssign.TabIndex = 0
        Me.ButtonSaveAssign.Text = "Speichern"
        Me.ButtonSaveAssign.UseVisualStyleBackColor = True
        '
        'PictureBoxIcon
        '
        Me.PictureBoxIcon.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.PictureBoxIcon.Location = New System.Drawing.Point(248, 72)
        Me.PictureBoxIcon.Name = "PictureBoxIcon"
        Me.PictureBoxIcon.Size = New System.Drawing.Size(42, 42)
        Me.PictureBoxIcon.TabIndex = 3
        Me.PictureBoxIcon.TabStop = False
        '
        'ComboBoxAttribut
        '
        Me.ComboBoxAttribut.FormattingEnabled = True
        Me.ComboBoxAttribut.Location = New System.Drawing.Point(94, 63)
        Me.ComboBoxAttribut.Name = "ComboBoxAttribut"
        Me.ComboBoxAttribut.Size = New System.Drawing.Size(125, 21)
        Me.ComboBoxAttribut.TabIndex = 2
        '
        'ComboBoxThema
        '
        Me.ComboBoxThema.FormattingEnabled = True
        Me.ComboBoxThema.Location = New System.Drawing.Point(94, 22)
        Me.ComboBoxThema.Name = "ComboBoxThema"
        Me.ComboBoxThema.Size = New System.Drawing.Size(125, 21)
        Me.ComboBoxThema.TabIndex = 1
        '
        'ButtonOK
        '
        Me.ButtonOK.Location = New System.Drawing.Point(306, 466)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(42, 32)
        Me.ButtonOK.TabIndex = 1
        Me.ButtonOK.Text = "OK"
        Me.ButtonOK.UseVisualStyleBackColor = True
        '
        'GroupBoxGeometrie
        '
        Me.GroupBoxGeometrie.Controls.Add(Me.LabelThema2)
        Me.GroupBoxGeometrie.Controls.Add(Me.ComboBoxThema2)
        Me.GroupBoxGeometrie.Controls.Add(Me.ButtonSaveGeo)
        Me.GroupBoxGeometrie.Controls.Add(Me.LabelOrientierung)
        Me.GroupBoxGeometrie.Controls.Add(Me.LabelSkalierung)
        Me.GroupBoxGeometrie.Controls.Add(Me.ComboBoxOrientierung)
        Me.GroupBoxGeometrie.Controls.Add(Me.ComboBoxSkalierung)
        Me.GroupBoxGeometrie.Location = New System.Drawing.Point(22, 252)
        Me.GroupBoxGeometrie.Name = "GroupBoxGeometrie"
        Me.GroupBoxGeometrie.Size = New System.Drawing.Size(326, 199)
        Me.GroupBoxGeometrie.TabIndex = 2
        Me.GroupBoxGeometrie.TabStop = False
        Me.GroupBoxGeometrie.Text = "Icon Geometrie"
        '
        'LabelThema2
        '
        Me.LabelThema2.AutoSize = True
        Me.LabelThema2.Location = New System.Drawing.Point(16, 25)
        Me.LabelThema2.Name = "LabelThema2"
        Me.LabelThema2.Size = New System.Drawing.Size(40, 13)
        Me.LabelThema2.TabIndex = 4
        Me.LabelThema2.Text = "Thema"
        '
        'ComboBoxThema2
        '
        Me.ComboBoxThema2.FormattingEnabled = True
        Me.ComboBoxThema2.Location = New System.Drawing.Point(94, 22)
        Me.ComboBoxThema2.Name = "ComboBoxThema2"
        Me.ComboBoxThema2.Size = New System.Drawing.Size(125, 21)
        Me.ComboBoxThema2.TabIndex = 1
        '
        'ButtonSaveGeo
        '
        Me.ButtonSaveGeo.Location = New System.Drawing.Point(233, 150)
        Me.ButtonSaveGeo.Name = "ButtonSaveGeo"
        Me.ButtonSaveGeo.Size = New System.Drawing.Size(73, 32)
        Me.ButtonSaveGeo.TabIndex = 0
        Me.ButtonSaveGeo.Text = "Speichern"
        Me.ButtonSaveGeo.UseVisualStyleBackColor = True
        '
        'LabelOrientierung
        '
        Me.LabelOrientierung.AutoSize = True
        Me.LabelOrientierung.Location = New System.Drawing.Point(16, 107)
        Me.LabelOrientierung.Name = "LabelOrientierung"
        Me.LabelOrientierung.Size = New System.Drawing.Size(64, 13)
        Me.LabelOrientierung.TabIndex = 6
        Me.LabelOrientierung.Text = "Orientierung"
        '
        'LabelSkalierung
        '
        Me.LabelSkalierung.AutoSize = True
        Me.LabelSkalierung.Location = New System.Drawing.Point(16, 66)
        Me.LabelSkalierung.Name = "LabelSkalierung"
        Me.LabelSkalierung.Size = New System.Drawing.Size(57, 13)
        Me.LabelSkalierung.TabIndex = 5
        Me.LabelSkalierung.Text = "Skalierung"
        '
        'ComboBoxOrientierung
        '
        Me.ComboBoxOrientierung.FormattingEnabled = True
        Me.ComboBoxOrientierung.Location = New System.Drawing.Point(94, 104)
        Me.ComboBoxOrientierung.Name = "ComboBoxOrientierung"
        Me.ComboBoxOrientierung.Size = New System.Drawing.Size(96, 21)
        Me.ComboBoxOrientierung.TabIndex = 3
        '
        'ComboBoxSkalierung
        '
        Me.ComboBoxSkalierung.FormattingEnabled = True
        Me.ComboBoxSkalierung.Location = New System.Drawing.Point(94, 63)
        Me.ComboBoxSkalierung.Name = "ComboBoxSkalierung"
        Me.ComboBoxSkalierung.Size = New System.Drawing.Size(96, 21)
        Me.ComboBoxSkalierung.TabIndex = 2
        '
        'FormIconManager
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(372, 510)
        Me.Controls.Add(Me.GroupBoxGeometrie)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.GroupBoxAssignment)
        Me.Name = "FormIconManager"
        Me.Text = "Icon Manager"
        Me.GroupBoxAssignment.ResumeLayout(False)
        Me.GroupBoxAssignment.PerformLayout()
        CType(Me.PictureBoxIcon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxGeometrie.ResumeLayout(False)
        Me.GroupBoxGeometrie.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBoxAssignment As System.Windows.Forms.GroupBox
    Friend WithEvents ButtonSaveAssign As System.Windows.Forms.Button
    Friend WithEvents PictureBoxIcon As System.Windows.Forms.PictureBox
    Friend WithEvents ComboBoxAttribut As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxThema As System.Windows.Forms.ComboBox
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents LabelIconDatei As System.Windows.Forms.Label
    Friend WithEvents LabelAttribut As System.Windows.Forms.Label
    Friend WithEvents LabelThema As System.Windows.Forms.Label
    Friend WithEvents GroupBoxGeometrie As System.Windows.Forms.GroupBox
    Friend WithEvents ComboBoxSkalierung As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxOrientierung As System.Windows.Forms.ComboBox
    Friend WithEvents LabelOrientierung As System.Windows.Forms.Label
    Friend WithEvents LabelSkalierung As System.Windows.Forms.Label
    Friend WithEvents ButtonSaveGeo As System.Windows.Forms.Button
    Friend WithEvents ComboBoxIconFile As System.Windows.Forms.ComboBox
    Friend WithEvents CheckBoxTransparenz As System.Windows.Forms.CheckBox
    Friend WithEvents LabelThema2 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxThema2 As System.Windows.Forms.ComboBox
End Class

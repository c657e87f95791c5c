<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormProfile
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
        Me.LabelStaticRemark = New System.Windows.Forms.Label
        Me.LabelStaticClass = New System.Windows.Forms.Label
        Me.ComboBoxClass = New System.Windows.Forms.ComboBox
        Me.LabelStaticAttrName = New System.Windows.Forms.Label
        Me.ComboBoxAttrName = New System.Windows.Forms.ComboBox
        Me.LabelStaticInterParam = New System.Windows.Forms.Label
        Me.LabelStaticMethode = New System.Windows.Forms.Label
        Me.ComboBoxMethode = New System.Windows.Forms.ComboBox
        Me.LabelStaticResolution = New System.Windows.Forms.Label
        Me.TextBoxResolution = New System.Windows.Forms.TextBox
        Me.ButtonBerechne = New System.Windows.Forms.Button
        Me.PictureBoxProfile = New System.Windows.Forms.PictureBox
        Me.ButtonPickLine = New System.Windows.Forms.Button
        Me.LabelResult = New System.Windows.Forms.Label
        Me.ButtonOK = New System.Windows.Forms.Button
        Me.LabelStaticLength = New System.Windows.Forms.Label
        Me.LabelLengthText = New System.Windows.Forms.Label
        Me.LabelStaticHeight = New System.Windows.Forms.Label
        Me.LabelHeightText = New System.Windows.Forms.Label
        CType(Me.PictureBoxProfile, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LabelStaticRemark
        '
        Me.LabelStaticRemark.AutoSize = True
        Me.LabelStaticRemark.Location = New System.Drawing.Point(24, 17)
        Me.LabelStaticRemark.Name = "LabelStaticRemark"
        Me.LabelStaticRemark.Size = New System.Drawing.Size(158, 13)
        Me.LabelStaticRemark.TabIndex = 0
        Me.LabelStaticRemark.Text = "Bitte Höhen-Information wählen!"
        '
        'LabelStaticClass
        '
        Me.LabelStaticClass.AutoSize = True
        Me.LabelStaticClass.Location = New System.Drawing.Point(24, 44)
        Me.LabelStaticClass.Name = "LabelStaticClass"
        Me.LabelStaticClass.Size = New System.Drawing.Size(50, 13)
        Me.LabelStaticClass.TabIndex = 1
        Me.LabelStaticClass.Text = "Objektart"
        '
        'ComboBoxClass
        '
        Me.ComboBoxClass.FormattingEnabled = True
        Me.ComboBoxClass.Location = New System.Drawing.Point(117, 41)
        Me.ComboBoxClass.Name = "ComboBoxClass"
        Me.ComboBoxClass.Size = New System.Drawing.Size(126, 21)
        Me.ComboBoxClass.TabIndex = 2
        '
        'LabelStaticAttrName
        '
        Me.LabelStaticAttrName.AutoSize = True
        Me.LabelStaticAttrName.Location = New System.Drawing.Point(24, 75)
        Me.LabelStaticAttrName.Name = "LabelStaticAttrName"
        Me.LabelStaticAttrName.Size = New System.Drawing.Size(71, 13)
        Me.LabelStaticAttrName.TabIndex = 3
        Me.LabelStaticAttrName.Text = "Attribut-Name"
        '
        'ComboBoxAttrName
        '
        Me.ComboBoxAttrName.FormattingEnabled = True
        Me.ComboBoxAttrName.Location = New System.Drawing.Point(117, 72)
        Me.ComboBoxAttrName.Name = "ComboBoxAttrName"
        Me.ComboBoxAttrName.Size = New System.Drawing.Size(126, 21)
        Me.ComboBoxAttrName.TabIndex = 4
        '
        'LabelStaticInterParam
        '
        Me.LabelStaticInterParam.AutoSize = True
        Me.LabelStaticInterParam.Location = New System.Drawing.Point(306, 17)
        Me.LabelStaticInterParam.Name = "LabelStaticInterParam"
        Me.LabelStaticInterParam.Size = New System.Drawing.Size(185, 13)
        Me.LabelStaticInterParam.TabIndex = 5
        Me.LabelStaticInterParam.Text = "Bitte Interpolations-Parameter wählen!"
        '
        'LabelStaticMethode
        '
        Me.LabelStaticMethode.AutoSize = True
        Me.LabelStaticMethode.Location = New System.Drawing.Point(306, 44)
        Me.LabelStaticMethode.Name = "LabelStaticMethode"
        Me.LabelStaticMethode.Size = New System.Drawing.Size(49, 13)
        Me.LabelStaticMethode.TabIndex = 6
        Me.LabelStaticMethode.Text = "Methode"
        '
        'ComboBoxMethode
        '
        Me.ComboBoxMethode.FormattingEnabled = True
        Me.ComboBoxMethode.Location = New System.Drawing.Point(372, 41)
        Me.ComboBoxMethode.Name = "ComboBoxMethode"
        Me.ComboBoxMethode.Size = New System.Drawing.Size(167, 21)
        Me.ComboBoxMethode.TabIndex = 7
        '
        'LabelStaticResolution
        '
        Me.LabelStaticResolution.AutoSize = True
        Me.LabelStaticResolution.Location = New System.Drawing.Point(306, 75)
        Me.LabelStaticResolution.Name = "LabelStaticResolution"
        Me.LabelStaticResolution.Size = New System.Drawing.Size(82, 13)
        Me.LabelStaticResolution.TabIndex = 8
        Me.LabelStaticResolution.Text = "Auflösung in [m]"
        '
        'TextBoxResolution
        '
        Me.TextBoxResolution.Location = New System.Drawing.Point(476, 72)
        Me.TextBoxResolution.Name = "TextBoxResolution"
        Me.TextBoxResolution.Size = New System.Drawing.Size(63, 20)
        Me.TextBoxResolution.TabIndex = 9
        '
        'ButtonBerechne
        '
        Me.ButtonBerechne.Location = New System.Drawing.Point(595, 56)
        Me.ButtonBerechne.Name = "ButtonBerechne"
        Me.ButtonBerechne.Size = New System.Drawing.Size(105, 37)
        Me.ButtonBerechne.TabIndex = 10
        Me.ButtonBerechne.Text = "Berechne"
        Me.ButtonBerechne.UseVisualStyleBackColor = True
        '
        'PictureBoxProfile
        '
        Me.PictureBoxProfile.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.PictureBoxProfile.Location = New System.Drawing.Point(27, 116)
        Me.PictureBoxProfile.Name = "PictureBoxProfile"
        Me.PictureBoxProfile.Size = New System.Drawing.Size(673, 153)
        Me.PictureBoxProfile.TabIndex = 11
        Me.PictureBoxProfile.TabStop = False
        '
        'ButtonPickLine
        '
        Me.ButtonPickLine.Location = New System.Drawing.Point(595, 17)
        Me.ButtonPickLine.Name = "ButtonPickLine"
        Me.ButtonPickLine.Size = New System.Drawing.Size(105, 27)
        Me.ButtonPickLine.TabIndex = 12
        Me.ButtonPickLine.Text = "Pick PolyLine"
        Me.ButtonPickLine.UseVisualStyleBackColor = True
        '
        'LabelResult
        '
        Me.LabelResult.AutoSize = True
        Me.LabelResult.Location = New System.Drawing.Point(24, 292)
        Me.LabelResult.Name = "LabelResult"
        Me.LabelResult.Size = New System.Drawing.Size(48, 13)
        Me.LabelResult.TabIndex = 13
        Me.LabelResult.Text = "Ergebnis"
        '
        'ButtonOK
        '
        Me.ButtonOK.Location = New System.Drawing.Point(615, 285)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(85, 27)
        Me.ButtonOK.TabIndex = 14
        Me.ButtonOK.Text = "OK"
        Me.ButtonOK.UseVisualStyleBackColor = True
        '
        'LabelStaticLength
        '
        Me.LabelStaticLength.AutoSize = True
        Me.LabelStaticLength.Location = New System.Drawing.Point(306, 292)
        Me.LabelStaticLength.Name = "LabelStaticLength"
        Me.LabelStaticLength.Size = New System.Drawing.Size(65, 13)
        Me.LabelStaticLength.TabIndex = 15
        Me.LabelStaticLength.Text = "Länge in [m]"
        '
        'LabelLengthText
        '
        Me.LabelLengthText.AutoSize = True
        Me.LabelLengthText.BackColor = System.Drawing.SystemColors.Info
        Me.LabelLengthText.Location = New System.Drawing.Point(377, 292)
        Me.LabelLengthText.Name = "LabelLengthText"
        Me.LabelLengthText.Size = New System.Drawing.Size(40, 13)
        Me.LabelLengthText.TabIndex = 16
        Me.LabelLengthText.Text = "Length"
        '
        'LabelStaticHeight
        '
        Me.LabelStaticHeight.AutoSize = True
        Me.LabelStaticHeight.Location = New System.Drawing.Point(443, 292)
        Me.LabelStaticHeight.Name = "LabelStaticHeight"
        Me.LabelStaticHeight.Size = New System.Drawing.Size(61, 13)
        Me.LabelStaticHeight.TabIndex = 17
        Me.LabelStaticHeight.Text = "Höhe in [m]"
        '
        'LabelHeightText
        '
        Me.LabelHeightText.AutoSize = True
        Me.LabelHeightText.BackColor = System.Drawing.SystemColors.Info
        Me.LabelHeightText.Location = New System.Drawing.Point(507, 292)
        Me.LabelHeightText.Name = "LabelHeightText"
        Me.LabelHeightText.Size = New System.Drawing.Size(38, 13)
        Me.LabelHeightText.TabIndex = 18
        Me.LabelHeightText.Text = "Height"
        '
        'FormProfile
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(727, 331)
        Me.Controls.Add(Me.LabelHeightText)
        Me.Controls.Add(Me.LabelStaticHeight)
        Me.Controls.Add(Me.LabelLengthText)
        Me.Controls.Add(Me.LabelStaticLength)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.LabelResult)
        Me.Controls.Add(Me.ButtonPickLine)
        Me.Controls.Add(Me.PictureBoxProfile)
        Me.Controls.Add(Me.ButtonBerechne)
        Me.Controls.Add(Me.TextBoxResolution)
        Me.Controls.Add(Me.LabelStaticResolution)
        Me.Controls.Add(Me.ComboBoxMethode)
        Me.Controls.Add(Me.LabelStaticMethode)
        Me.Controls.Add(Me.LabelStaticInterParam)
        Me.Controls.Add(Me.ComboBoxAttrName)
        Me.Controls.Add(Me.LabelStaticAttrName)
        Me.Controls.Add(Me.ComboBoxClass)
        Me.Controls.Add(Me.LabelStaticClass)
        Me.Controls.Add(Me.LabelStaticRemark)
        Me.Name = "FormProfile"
        Me.Text = "Höhen-Profile"
        CType(Me.PictureBoxProfile, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LabelStaticRemark As System.Windows.Forms.Label
    Friend WithEvents LabelStaticClass As System.Windows.Forms.Label
    Friend WithEvents ComboBoxClass As System.Windows.Forms.ComboBox
    Friend WithEvents LabelStaticAttrName As System.Windows.Forms.Label
    Friend WithEvents ComboBoxAttrName As System.Windows.Forms.ComboBox
    Friend WithEvents LabelStaticInterParam As System.Windows.Forms.Label
    Friend WithEvents LabelStaticMethode As System.Windows.Forms.Label
    Friend WithEvents ComboBoxMethode As System.Windows.Forms.ComboBox
    Friend WithEvents LabelStaticResolution As System.Windows.Forms.Label
    Friend WithEvents TextBoxResolution As System.Windows.Forms.TextBox
    Friend WithEvents ButtonBerechne As System.Windows.Forms.Button
    Friend WithEvents PictureBoxProfile As System.Windows.Forms.PictureBox
    Friend WithEvents ButtonPickLine As System.Windows.Forms.Button
    Friend WithEvents LabelResult As System.Windows.Forms.Label
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents LabelStaticLength As System.Windows.Forms.Label
    Friend WithEvents LabelLengthText As System.Windows.Forms.Label
    Friend WithEvents LabelStaticHeight As System.Windows.Forms.Label
    Friend WithEvents LabelHeightText As System.Windows.Forms.Label
End Class

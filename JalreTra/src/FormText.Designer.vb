<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormText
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
        Me.LabelStaticClasses = New System.Windows.Forms.Label
        Me.ComboBoxClasses = New System.Windows.Forms.ComboBox
        Me.LabelStaticAttributes = New System.Windows.Forms.Label
        Me.ComboBoxAttributes = New System.Windows.Forms.ComboBox
        Me.LabelStaticColors = New System.Windows.Forms.Label
        Me.ComboBoxColors = New System.Windows.Forms.ComboBox
        Me.LabelStaticSizes = New System.Windows.Forms.Label
        Me.ComboBoxSizes = New System.Windows.Forms.ComboBox
        Me.LabelStaticLayers = New System.Windows.Forms.Label
        Me.ComboBoxLayers = New System.Windows.Forms.ComboBox
        Me.ButtonCreate = New System.Windows.Forms.Button
        Me.LabelStaticNumber = New System.Windows.Forms.Label
        Me.LabelNumber = New System.Windows.Forms.Label
        Me.ButtonOK = New System.Windows.Forms.Button
        Me.LabelAlignHor = New System.Windows.Forms.Label
        Me.ComboBoxAlignHor = New System.Windows.Forms.ComboBox
        Me.LabelAlignVer = New System.Windows.Forms.Label
        Me.ComboBoxAlignVer = New System.Windows.Forms.ComboBox
        Me.LabelOrientAngle = New System.Windows.Forms.Label
        Me.ComboBoxOrientAngle = New System.Windows.Forms.ComboBox
        Me.SuspendLayout()
        '
        'LabelStaticClasses
        '
        Me.LabelStaticClasses.AutoSize = True
        Me.LabelStaticClasses.Location = New System.Drawing.Point(22, 16)
        Me.LabelStaticClasses.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LabelStaticClasses.Name = "LabelStaticClasses"
        Me.LabelStaticClasses.Size = New System.Drawing.Size(50, 13)
        Me.LabelStaticClasses.TabIndex = 0
        Me.LabelStaticClasses.Text = "Objektart"
        '
        'ComboBoxClasses
        '
        Me.ComboBoxClasses.FormattingEnabled = True
        Me.ComboBoxClasses.Location = New System.Drawing.Point(96, 14)
        Me.ComboBoxClasses.Margin = New System.Windows.Forms.Padding(2)
        Me.ComboBoxClasses.Name = "ComboBoxClasses"
        Me.ComboBoxClasses.Size = New System.Drawing.Size(126, 21)
        Me.ComboBoxClasses.TabIndex = 1
        Me.ComboBoxClasses.Text = "Bitte wählen!"
        '
        'LabelStaticAttributes
        '
        Me.LabelStaticAttributes.AutoSize = True
        Me.LabelStaticAttributes.Location = New System.Drawing.Point(22, 46)
        Me.LabelStaticAttributes.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LabelStaticAttributes.Name = "LabelStaticAttributes"
        Me.LabelStaticAttributes.Size = New System.Drawing.Size(40, 13)
        Me.LabelStaticAttributes.TabIndex = 2
        Me.LabelStaticAttributes.Text = "Attribut"
        '
        'ComboBoxAttributes
        '
        Me.ComboBoxAttributes.FormattingEnabled = True
        Me.ComboBoxAttributes.Location = New System.Drawing.Point(96, 43)
        Me.ComboBoxAttributes.Margin = New System.Windows.Forms.Padding(2)
        Me.ComboBoxAttributes.Name = "ComboBoxAttributes"
        Me.ComboBoxAttributes.Size = New System.Drawing.Size(126, 21)
        Me.ComboBoxAttributes.TabIndex = 3
        Me.ComboBoxAttributes.Text = "Bitte wählen!"
        '
        'LabelStaticColors
        '
        Me.LabelStaticColors.AutoSize = True
        Me.LabelStaticColors.Location = New System.Drawing.Point(22, 81)
        Me.LabelStaticColors.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LabelStaticColors.Name = "LabelStaticColors"
        Me.LabelStaticColors.Size = New System.Drawing.Size(34, 13)
        Me.LabelStaticColors.TabIndex = 4
        Me.LabelStaticColors.Text = "Farbe"
        '
        'ComboBoxColors
        '
        Me.ComboBoxColors.FormattingEnabled = True
        Me.ComboBoxColors.Location = New System.Drawing.Point(96, 79)
        Me.ComboBoxColors.Margin = New System.Windows.Forms.Padding(2)
        Me.ComboBoxColors.Name = "ComboBoxColors"
        Me.ComboBoxColors.Size = New System.Drawing.Size(126, 21)
        Me.ComboBoxColors.TabIndex = 5
        Me.ComboBoxColors.Text = "Bitte wählen!"
        '
        'LabelStaticSizes
        '
        Me.LabelStaticSizes.AutoSize = True
        Me.LabelStaticSizes.Location = New System.Drawing.Point(22, 110)
        Me.LabelStaticSizes.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LabelStaticSizes.Name = "LabelStaticSizes"
        Me.LabelStaticSizes.Size = New System.Drawing.Size(36, 13)
        Me.LabelStaticSizes.TabIndex = 6
        Me.LabelStaticSizes.Text = "Größe"
        '
        'ComboBoxSizes
        '
        Me.ComboBoxSizes.FormattingEnabled = True
        Me.ComboBoxSizes.Location = New System.Drawing.Point(96, 108)
        Me.ComboBoxSizes.Margin = New System.Windows.Forms.Padding(2)
        Me.ComboBoxSizes.Name = "ComboBoxSizes"
        Me.ComboBoxSizes.Size = New System.Drawing.Size(126, 21)
        Me.ComboBoxSizes.TabIndex = 7
        Me.ComboBoxSizes.Text = "Bitte wählen!"
        '
        'LabelStaticLayers
        '
        Me.LabelStaticLayers.AutoSize = True
        Me.LabelStaticLayers.Location = New System.Drawing.Point(22, 140)
        Me.LabelStaticLayers.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LabelStaticLayers.Name = "LabelStaticLayers"
        Me.LabelStaticLayers.Size = New System.Drawing.Size(33, 13)
        Me.LabelStaticLayers.TabIndex = 8
        Me.LabelStaticLayers.Text = "Layer"
        '
        'ComboBoxLayers
        '
        Me.ComboBoxLayers.FormattingEnabled = True
        Me.ComboBoxLayers.Location = New System.Drawing.Point(96, 137)
        Me.ComboBoxLayers.Margin = New System.Windows.Forms.Padding(2)
        Me.ComboBoxLayers.Name = "ComboBoxLayers"
        Me.ComboBoxLayers.Size = New System.Drawing.Size(126, 21)
        Me.ComboBoxLayers.TabIndex = 9
        Me.ComboBoxLayers.Text = "Bitte wählen!"
        '
        'ButtonCreate
        '
        Me.ButtonCreate.Location = New System.Drawing.Point(96, 282)
        Me.ButtonCreate.Margin = New System.Windows.Forms.Padding(2)
        Me.ButtonCreate.Name = "ButtonCreate"
        Me.ButtonCreate.Size = New System.Drawing.Size(126, 27)
        Me.ButtonCreate.TabIndex = 10
        Me.ButtonCreate.Text = "Texte Erzeugen"
        Me.ButtonCreate.UseVisualStyleBackColor = True
        '
        'LabelStaticNumber
        '
        Me.LabelStaticNumber.AutoSize = True
        Me.LabelStaticNumber.Location = New System.Drawing.Point(23, 329)
        Me.LabelStaticNumber.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LabelStaticNumber.Name = "LabelStaticNumber"
        Me.LabelStaticNumber.Size = New System.Drawing.Size(39, 13)
        Me.LabelStaticNumber.TabIndex = 11
        Me.LabelStaticNumber.Text = "Anzahl"
        '
        'LabelNumber
        '
        Me.LabelNumber.AutoSize = True
        Me.LabelNumber.BackColor = System.Drawing.SystemColors.Info
        Me.LabelNumber.Location = New System.Drawing.Point(97, 329)
        Me.LabelNumber.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LabelNumber.Name = "LabelNumber"
        Me.LabelNumber.Size = New System.Drawing.Size(68, 13)
        Me.LabelNumber.TabIndex = 12
        Me.LabelNumber.Text = "Text-Objekte"
        '
        'ButtonOK
        '
        Me.ButtonOK.Location = New System.Drawing.Point(171, 357)
        Me.ButtonOK.Margin = New System.Windows.Forms.Padding(2)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(51, 28)
        Me.ButtonOK.TabIndex = 13
        Me.ButtonOK.Text = "OK"
        Me.ButtonOK.UseVisualStyleBackColor = True
        '
        'LabelAlignHor
        '
        Me.LabelAlignHor.AutoSize = True
        Me.LabelAlignHor.Location = New System.Drawing.Point(22, 178)
        Me.LabelAlignHor.Name = "LabelAlignHor"
        Me.LabelAlignHor.Size = New System.Drawing.Size(76, 13)
        Me.LabelAlignHor.TabIndex = 14
        Me.LabelAlignHor.Text = "Hor. Alignment"
        '
        'ComboBoxAlignHor
        '
        Me.ComboBoxAlignHor.FormattingEnabled = True
        Me.ComboBoxAlignHor.Location = New System.Drawing.Point(96, 175)
        Me.ComboBoxAlignHor.Name = "ComboBoxAlignHor"
        Me.ComboBoxAlignHor.Size = New System.Drawing.Size(126, 21)
        Me.ComboBoxAlignHor.TabIndex = 15
        Me.ComboBoxAlignHor.Text = "Default"
        '
        'LabelAlignVer
        '
        Me.LabelAlignVer.AutoSize = True
        Me.LabelAlignVer.Location = New System.Drawing.Point(22, 209)
        Me.LabelAlignVer.Name = "LabelAlignVer"
        Me.LabelAlignVer.Size = New System.Drawing.Size(75, 13)
        Me.LabelAlignVer.TabIndex = 16
        Me.LabelAlignVer.Text = "Ver. Alignment"
        '
        'ComboBoxAlignVer
        '
        Me.ComboBoxAlignVer.FormattingEnabled = True
        Me.ComboBoxAlignVer.Location = New System.Drawing.Point(96, 206)
        Me.ComboBoxAlignVer.Name = "ComboBoxAlignVer"
        Me.ComboBoxAlignVer.Size = New System.Drawing.Size(126, 21)
        Me.ComboBoxAlignVer.TabIndex = 17
        Me.ComboBoxAlignVer.Text = "Default"
        '
        'LabelOrientAngle
        '
        Me.LabelOrientAngle.AutoSize = True
        Me.LabelOrientAngle.Location = New System.Drawing.Point(22, 240)
        Me.LabelOrientAngle.Name = "LabelOrientAngle"
        Me.LabelOrientAngle.Size = New System.Drawing.Size(58, 13)
        Me.LabelOrientAngle.TabIndex = 18
        Me.LabelOrientAngle.Text = "Orientation"
        '
        'ComboBoxOrientAngle
        '
        Me.ComboBoxOrientAngle.FormattingEnabled = True
        Me.ComboBoxOrientAngle.Location = New System.Drawing.Point(96, 237)
        Me.ComboBoxOrientAngle.Name = "ComboBoxOrientAngle"
        Me.ComboBoxOrientAngle.Size = New System.Drawing.Size(126, 21)
        Me.ComboBoxOrientAngle.TabIndex = 19
        Me.ComboBoxOrientAngle.Text = "Default"
        '
        'FormText
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(244, 398)
        Me.Controls.Add(Me.ComboBoxOrientAngle)
        Me.Controls.Add(Me.LabelOrientAngle)
        Me.Controls.Add(Me.ComboBoxAlignVer)
        Me.Controls.Add(Me.LabelAlignVer)
        Me.Controls.Add(Me.ComboBoxAlignHor)
        Me.Controls.Add(Me.LabelAlignHor)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.LabelNumber)
        Me.Controls.Add(Me.LabelStaticNumber)
        Me.Controls.Add(Me.ButtonCreate)
        Me.Controls.Add(Me.ComboBoxLayers)
        Me.Controls.Add(Me.LabelStaticLayers)
        Me.Controls.Add(Me.ComboBoxSizes)
        Me.Controls.Add(Me.LabelStaticSizes)
        Me.Controls.Add(Me.ComboBoxColors)
        Me.Controls.Add(Me.LabelStaticColors)
        Me.Controls.Add(Me.ComboBoxAttributes)
        Me.Controls.Add(Me.LabelStaticAttributes)
        Me.Controls.Add(Me.ComboBoxClasses)
        Me.Controls.Add(Me.LabelStaticClasses)
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.Name = "FormText"
        Me.Text = "Texte erzeugen"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LabelStaticClasses As System.Windows.Forms.Label
    Friend WithEvents ComboBoxClasses As System.Windows.Forms.ComboBox
    Friend WithEvents LabelStaticAttributes As System.Windows.Forms.Label
    Friend WithEvents ComboBoxAttributes As System.Windows.Forms.ComboBox
    Friend WithEvents LabelStaticColors As System.Windows.Forms.Label
    Friend WithEvents ComboBoxColors As System.Windows.Forms.ComboBox
    Friend WithEvents LabelStaticSizes As System.Windows.Forms.Label
    Friend WithEvents ComboBoxSizes As System.Windows.Forms.ComboBox
    Friend WithEvents LabelStaticLayers As System.Windows.Forms.Label
    Friend WithEvents ComboBoxLayers As System.Windows.Forms.ComboBox
    Friend WithEvents ButtonCreate As System.Windows.Forms.Button
    Friend WithEvents LabelStaticNumber As System.Windows.Forms.Label
    Friend WithEvents LabelNumber As System.Windows.Forms.Label
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents LabelAlignHor As System.Windows.Forms.Label
    Friend WithEvents ComboBoxAlignHor As System.Windows.Forms.ComboBox
    Friend WithEvents LabelAlignVer As System.Windows.Forms.Label
    Friend WithEvents ComboBoxAlignVer As System.Windows.Forms.ComboBox
    Friend WithEvents LabelOrientAngle As System.Windows.Forms.Label
    Friend WithEvents ComboBoxOrientAngle As System.Windows.Forms.ComboBox
End Class

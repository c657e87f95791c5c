<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormContourLines
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LabelStaticFromRemark = New System.Windows.Forms.Label
        Me.LabelStaticFromClass = New System.Windows.Forms.Label
        Me.ComboBoxFromClass = New System.Windows.Forms.ComboBox
        Me.LabelFromAttrName = New System.Windows.Forms.Label
        Me.ComboBoxFromAttrName = New System.Windows.Forms.ComboBox
        Me.LabelStaticToRemark = New System.Windows.Forms.Label
        Me.LabelStaticToClass = New System.Windows.Forms.Label
        Me.ComboBoxToClass = New System.Windows.Forms.ComboBox
        Me.LabelToAttrName = New System.Windows.Forms.Label
        Me.ComboBoxToAttrName = New System.Windows.Forms.ComboBox
        Me.LabelStaticInterParam = New System.Windows.Forms.Label
        Me.LabelStaticMethode = New System.Windows.Forms.Label
        Me.ComboBoxMethode = New System.Windows.Forms.ComboBox
        Me.LabelStaticIntervall = New System.Windows.Forms.Label
        Me.ComboBoxIntervall = New System.Windows.Forms.ComboBox
        Me.LabelStaticRaster = New System.Windows.Forms.Label
        Me.ComboBoxRaster = New System.Windows.Forms.ComboBox
        Me.ButtonCalculate = New System.Windows.Forms.Button
        Me.LabelResult = New System.Windows.Forms.Label
        Me.ButtonOK = New System.Windows.Forms.Button
        Me.LabelProgress = New System.Windows.Forms.Label
        Me.ProgressBarCalc = New System.Windows.Forms.ProgressBar
        Me.ButtonStop = New System.Windows.Forms.Button
        Me.GroupBoxModus = New System.Windows.Forms.GroupBox
        Me.RadioButtonStorage = New System.Windows.Forms.RadioButton
        Me.RadioButtonPreview = New System.Windows.Forms.RadioButton
        Me.GroupBoxModus.SuspendLayout()
        Me.SuspendLayout()
        '
        'LabelStaticFromRemark
        '
        Me.LabelStaticFromRemark.AutoSize = True
        Me.LabelStaticFromRemark.Location = New System.Drawing.Point(22, 18)
        Me.LabelStaticFromRemark.Name = "LabelStaticFromRemark"
        Me.LabelStaticFromRemark.Size = New System.Drawing.Size(158, 13)
        Me.LabelStaticFromRemark.TabIndex = 0
        Me.LabelStaticFromRemark.Text = "Bitte Höhen-Information wählen!"
        '
        'LabelStaticFromClass
        '
        Me.LabelStaticFromClass.AutoSize = True
        Me.LabelStaticFromClass.Location = New System.Drawing.Point(22, 49)
        Me.LabelStaticFromClass.Name = "LabelStaticFromClass"
        Me.LabelStaticFromClass.Size = New System.Drawing.Size(50, 13)
        Me.LabelStaticFromClass.TabIndex = 1
        Me.LabelStaticFromClass.Text = "Objektart"
        '
        'ComboBoxFromClass
        '
        Me.ComboBoxFromClass.FormattingEnabled = True
        Me.ComboBoxFromClass.Location = New System.Drawing.Point(117, 46)
        Me.ComboBoxFromClass.Name = "ComboBoxFromClass"
        Me.ComboBoxFromClass.Size = New System.Drawing.Size(126, 21)
        Me.ComboBoxFromClass.TabIndex = 2
        '
        'LabelFromAttrName
        '
        Me.LabelFromAttrName.AutoSize = True
        Me.LabelFromAttrName.Location = New System.Drawing.Point(22, 80)
        Me.LabelFromAttrName.Name = "LabelFromAttrName"
        Me.LabelFromAttrName.Size = New System.Drawing.Size(71, 13)
        Me.LabelFromAttrName.TabIndex = 3
        Me.LabelFromAttrName.Text = "Attribut-Name"
        '
        'ComboBoxFromAttrName
        '
        Me.ComboBoxFromAttrName.FormattingEnabled = True
        Me.ComboBoxFromAttrName.Location = New System.Drawing.Point(117, 77)
        Me.ComboBoxFromAttrName.Name = "ComboBoxFromAttrName"
        Me.ComboBoxFromAttrName.Size = New System.Drawing.Size(126, 21)
        Me.ComboBoxFromAttrName.TabIndex = 4
        '
        'LabelStaticToRemark
        '
        Me.LabelStaticToRemark.AutoSize = True
        Me.LabelStaticToRemark.Location = New System.Drawing.Point(22, 119)
        Me.LabelStaticToRemark.Name = "LabelStaticToRemark"
        Me.LabelStaticToRemark.Size = New System.Drawing.Size(125, 13)
        Me.LabelStaticToRemark.TabIndex = 5
        Me.LabelStaticToRemark.Text = "Bitte Speicherort wählen!"
        '
        'LabelStaticToClass
        '
        Me.LabelStaticToClass.AutoSize = True
        Me.LabelStaticToClass.Location = New System.Drawing.Point(22, 150)
        Me.LabelStaticToClass.Name = "LabelStaticToClass"
        Me.LabelStaticToClass.Size = New System.Drawing.Size(50, 13)
        Me.LabelStaticToClass.TabIndex = 6
        Me.LabelStaticToClass.Text = "Objektart"
        '
        'ComboBoxToClass
        '
        Me.ComboBoxToClass.FormattingEnabled = True
        Me.ComboBoxToClass.Location = New System.Drawing.Point(117, 147)
        Me.ComboBoxToClass.Name = "ComboBoxToClass"
        Me.ComboBoxToClass.Size = New System.Drawing.Size(126, 21)
        Me.ComboBoxToClass.TabIndex = 7
        '
        'LabelToAttrName
        '
        Me.LabelToAttrName.AutoSize = True
        Me.LabelToAttrName.Location = New System.Drawing.Point(22, 181)
        Me.LabelToAttrName.Name = "LabelToAttrName"
        Me.LabelToAttrName.Size = New System.Drawing.Size(71, 13)
        Me.LabelToAttrName.TabIndex = 8
        Me.LabelToAttrName.Text = "Attribut-Name"
        '
        'ComboBoxToAttrName
        '
        Me.ComboBoxToAttrName.FormattingEnabled = True
        Me.ComboBoxToAttrName.Location = New System.Drawing.Point(117, 178)
        Me.ComboBoxToAttrName.Name = "ComboBoxToAttrName"
        Me.ComboBoxToAttrName.Size = New System.Drawing.Size(126, 21)
        Me.ComboBoxToAttrName.TabIndex = 9
        '
        'LabelStaticInterParam
        '
        Me.LabelStaticInterParam.AutoSize = True
        Me.LabelStaticInterParam.Location = New System.Drawing.Point(22, 220)
        Me.LabelStaticInterParam.Name = "LabelStaticInterParam"
        Me.LabelStaticInterParam.Size = New System.Drawing.Size(185, 13)
        Me.LabelStaticInterParam.TabIndex = 10
        Me.LabelStaticInterParam.Text = "Bitte Interpolations-Parameter wählen!"
        '
        'LabelStaticMethode
        '
        Me.LabelStaticMethode.AutoSize = True
        Me.LabelStaticMethode.Location = New System.Drawing.Point(22, 250)
        Me.LabelStaticMethode.Name = "LabelStaticMethode"
        Me.LabelStaticMethode.Size = New System.Drawing.Size(49, 13)
        Me.LabelStaticMethode.TabIndex = 11
        Me.LabelStaticMethode.Text = "Methode"
        '
        'ComboBoxMethode
        '
        Me.ComboBoxMethode.FormattingEnabled = True
        Me.ComboBoxMethode.Location = New System.Drawing.Point(76, 247)
        Me.ComboBoxMethode.Name = "ComboBoxMethode"
        Me.ComboBoxMethode.Size = New System.Drawing.Size(167, 21)
        Me.ComboBoxMethode.TabIndex = 12
        '
        'LabelStaticIntervall
        '
        Me.LabelStaticIntervall.AutoSize = True
        Me.LabelStaticIntervall.Location = New System.Drawing.Point(22, 281)
        Me.LabelStaticIntervall.Name = "LabelStaticIntervall"
        Me.LabelStaticIntervall.Size = New System.Drawing.Size(72, 13)
        Me.LabelStaticIntervall.TabIndex = 13
        Me.LabelStaticIntervall.Text = "Intervall in [m]"
        '
        'ComboBoxIntervall
        '
        Me.ComboBoxIntervall.FormattingEnabled = True
        Me.ComboBoxIntervall.Location = New System.Drawing.Point(186, 278)
        Me.ComboBoxIntervall.Name = "ComboBoxIntervall"
        Me.ComboBoxIntervall.Size = New System.Drawing.Size(57, 21)
        Me.ComboBoxIntervall.TabIndex = 14
        '
        'LabelStaticRaster
        '
        Me.LabelStaticRaster.AutoSize = True
        Me.LabelStaticRaster.Location = New System.Drawing.Point(22, 312)
        Me.LabelStaticRaster.Name = "LabelStaticRaster"
        Me.LabelStaticRaster.Size = New System.Drawing.Size(116, 13)
        Me.LabelStaticRaster.TabIndex = 15
        Me.LabelStaticRaster.Text = "Raster-Auflösung in [m]"
        '
        'ComboBoxRaster
        '
        Me.ComboBoxRaster.FormattingEnabled = True
        Me.ComboBoxRaster.Location = New System.Drawing.Point(186, 309)
        Me.ComboBoxRaster.Name = "ComboBoxRaster"
        Me.ComboBoxRaster.Size = New System.Drawing.Size(57, 21)
        Me.ComboBoxRaster.TabIndex = 16
        '
        'ButtonCalculate
        '
        Me.ButtonCalculate.Location = New System.Drawing.Point(133, 366)
        Me.ButtonCalculate.Name = "ButtonCalculate"
        Me.ButtonCalculate.Size = New System.Drawing.Size(110, 28)
        Me.ButtonCalculate.TabIndex = 17
        Me.ButtonCalculate.Text = "Berechne"
        Me.ButtonCalculate.UseVisualStyleBackColor = True
        '
        'LabelResult
        '
        Me.LabelResult.AutoSize = True
        Me.LabelResult.Location = New System.Drawing.Point(22, 482)
        Me.LabelResult.Name = "LabelResult"
        Me.LabelResult.Size = New System.Drawing.Size(48, 13)
        Me.LabelResult.TabIndex = 18
        Me.LabelResult.Text = "Ergebnis"
        '
        'ButtonOK
        '
        Me.ButtonOK.Location = New System.Drawing.Point(206, 474)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(37, 28)
        Me.ButtonOK.TabIndex = 19
        Me.ButtonOK.Text = "OK"
        Me.ButtonOK.UseVisualStyleBackColor = True
        '
        'LabelProgress
        '
        Me.LabelProgress.AutoSize = True
        Me.LabelProgress.Location = New System.Drawing.Point(22, 434)
        Me.LabelProgress.Name = "LabelProgress"
        Me.LabelProgress.Size = New System.Drawing.Size(48, 13)
        Me.LabelProgress.TabIndex = 20
        Me.LabelProgress.Text = "Progress"
        '
        'ProgressBarCalc
        '
        Me.ProgressBarCalc.Location = New System.Drawing.Point(76, 437)
        Me.ProgressBarCalc.Name = "ProgressBarCalc"
        Me.ProgressBarCalc.Size = New System.Drawing.Size(104, 10)
        Me.ProgressBarCalc.TabIndex = 21
        '
        'ButtonStop
        '
        Me.ButtonStop.BackColor = System.Drawing.Color.Red
        Me.ButtonStop.Location = New System.Drawing.Point(199, 423)
        Me.ButtonStop.Name = "ButtonStop"
        Me.ButtonStop.Size = New System.Drawing.Size(44, 34)
        Me.ButtonStop.TabIndex = 22
        Me.ButtonStop.Text = "STOP"
        Me.ButtonStop.UseVisualStyleBackColor = False
        '
        'GroupBoxModus
        '
        Me.GroupBoxModus.Controls.Add(Me.RadioButtonStorage)
        Me.GroupBoxModus.Controls.Add(Me.RadioButtonPreview)
        Me.GroupBoxModus.Location = New System.Drawing.Point(25, 344)
        Me.GroupBoxModus.Name = "GroupBoxModus"
        Me.GroupBoxModus.Size = New System.Drawing.Size(92, 67)
        Me.GroupBoxModus.TabIndex = 23
        Me.GroupBoxModus.TabStop = False
        Me.GroupBoxModus.Text = "Modus"
        '
        'RadioButtonStorage
        '
        Me.RadioButtonStorage.AutoSize = True
        Me.RadioButtonStorage.Location = New System.Drawing.Point(12, 42)
        Me.RadioButtonStorage.Name = "RadioButtonStorage"
        Me.RadioButtonStorage.Size = New System.Drawing.Size(73, 17)
        Me.RadioButtonStorage.TabIndex = 1
        Me.RadioButtonStorage.TabStop = True
        Me.RadioButtonStorage.Text = "Speichern"
        Me.RadioButtonStorage.UseVisualStyleBackColor = True
        '
        'RadioButtonPreview
        '
        Me.RadioButtonPreview.AutoSize = True
        Me.RadioButtonPreview.Location = New System.Drawing.Point(12, 19)
        Me.RadioButtonPreview.Name = "RadioButtonPreview"
        Me.RadioButtonPreview.Size = New System.Drawing.Size(75, 17)
        Me.RadioButtonPreview.TabIndex = 0
        Me.RadioButtonPreview.TabStop = True
        Me.RadioButtonPreview.Text = "Voransicht"
        Me.RadioButtonPreview.UseVisualStyleBackColor = True
        '
        'FormContourLines
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(269, 521)
        Me.Controls.Add(Me.GroupBoxModus)
        Me.Controls.Add(Me.ButtonStop)
        Me.Controls.Add(Me.ProgressBarCalc)
        Me.Controls.Add(Me.LabelProgress)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.LabelResult)
        Me.Controls.Add(Me.ButtonCalculate)
        Me.Controls.Add(Me.ComboBoxRaster)
        Me.Controls.Add(Me.LabelStaticRaster)
        Me.Controls.Add(Me.ComboBoxIntervall)
        Me.Controls.Add(Me.LabelStaticIntervall)
        Me.Controls.Add(Me.ComboBoxMethode)
        Me.Controls.Add(Me.LabelStaticMethode)
        Me.Controls.Add(Me.LabelStaticInterParam)
        Me.Controls.Add(Me.ComboBoxToAttrName)
        Me.Controls.Add(Me.LabelToAttrName)
        Me.Controls.Add(Me.ComboBoxToClass)
        Me.Controls.Add(Me.LabelStaticToClass)
        Me.Controls.Add(Me.LabelStaticToRemark)
        Me.Controls.Add(Me.ComboBoxFromAttrName)
        Me.Controls.Add(Me.LabelFromAttrName)
        Me.Controls.Add(Me.ComboBoxFromClass)
        Me.Controls.Add(Me.LabelStaticFromClass)
        Me.Controls.Add(Me.LabelStaticFromRemark)
        Me.Name = "FormContourLines"
        Me.Text = "Höhenlinien"
        Me.GroupBoxModus.ResumeLayout(False)
        Me.GroupBoxModus.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LabelStaticFromRemark As System.Windows.Forms.Label
    Friend WithEvents LabelStaticFromClass As System.Windows.Forms.Label
    Friend WithEvents ComboBoxFromClass As System.Windows.Forms.ComboBox
    Friend WithEvents LabelFromAttrName As System.Windows.Forms.Label
    Friend WithEvents ComboBoxFromAttrName As System.Windows.Forms.ComboBox
    Friend WithEvents LabelStaticToRemark As System.Windows.Forms.Label
    Friend WithEvents LabelStaticToClass As System.Windows.Forms.Label
    Friend WithEvents ComboBoxToClass As System.Windows.Forms.ComboBox
    Friend WithEvents LabelToAttrName As System.Windows.Forms.Label
    Friend WithEvents ComboBoxToAttrName As System.Windows.Forms.ComboBox
    Friend WithEvents LabelStaticInterParam As System.Windows.Forms.Label
    Friend WithEvents LabelStaticMethode As System.Windows.Forms.Label
    Friend WithEvents ComboBoxMethode As System.Windows.Forms.ComboBox
    Friend WithEvents LabelStaticIntervall As System.Windows.Forms.Label
    Friend WithEvents ComboBoxIntervall As System.Windows.Forms.ComboBox
    Friend WithEvents LabelStaticRaster As System.Windows.Forms.Label
    Friend WithEvents ComboBoxRaster As System.Windows.Forms.ComboBox
    Friend WithEvents ButtonCalculate As System.Windows.Forms.Button
    Friend WithEvents LabelResult As System.Windows.Forms.Label
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents LabelProgress As System.Windows.Forms.Label
    Friend WithEvents ProgressBarCalc As System.Windows.Forms.ProgressBar
    Friend WithEvents ButtonStop As System.Windows.Forms.Button
    Friend WithEvents GroupBoxModus As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButtonStorage As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonPreview As System.Windows.Forms.RadioButton

End Class

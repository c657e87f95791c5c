<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormContour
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
        Me.ComboBoxClass = New System.Windows.Forms.ComboBox
        Me.ComboBoxAttrName = New System.Windows.Forms.ComboBox
        Me.LabelStaticClass = New System.Windows.Forms.Label
        Me.LabelStaticAttrName = New System.Windows.Forms.Label
        Me.LabelStaticRemark = New System.Windows.Forms.Label
        Me.ButtonBerechne = New System.Windows.Forms.Button
        Me.ButtonOK = New System.Windows.Forms.Button
        Me.LabelProgress = New System.Windows.Forms.Label
        Me.ComboBoxMethode = New System.Windows.Forms.ComboBox
        Me.LabelStaticMethode = New System.Windows.Forms.Label
        Me.ButtonHoehenAus = New System.Windows.Forms.Button
        Me.ComboBoxThreeshold = New System.Windows.Forms.ComboBox
        Me.LabelStaticThreeshold = New System.Windows.Forms.Label
        Me.ButtonStop = New System.Windows.Forms.Button
        Me.LabelStaticKontrast = New System.Windows.Forms.Label
        Me.ComboBoxKontrast = New System.Windows.Forms.ComboBox
        Me.ProgressBarCalc = New System.Windows.Forms.ProgressBar
        Me.ButtonNeuzeichnen = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'ComboBoxClass
        '
        Me.ComboBoxClass.FormattingEnabled = True
        Me.ComboBoxClass.Location = New System.Drawing.Point(117, 46)
        Me.ComboBoxClass.Name = "ComboBoxClass"
        Me.ComboBoxClass.Size = New System.Drawing.Size(126, 21)
        Me.ComboBoxClass.TabIndex = 0
        '
        'ComboBoxAttrName
        '
        Me.ComboBoxAttrName.FormattingEnabled = True
        Me.ComboBoxAttrName.Location = New System.Drawing.Point(117, 79)
        Me.ComboBoxAttrName.Name = "ComboBoxAttrName"
        Me.ComboBoxAttrName.Size = New System.Drawing.Size(126, 21)
        Me.ComboBoxAttrName.TabIndex = 1
        '
        'LabelStaticClass
        '
        Me.LabelStaticClass.AutoSize = True
        Me.LabelStaticClass.Location = New System.Drawing.Point(22, 49)
        Me.LabelStaticClass.Name = "LabelStaticClass"
        Me.LabelStaticClass.Size = New System.Drawing.Size(50, 13)
        Me.LabelStaticClass.TabIndex = 11
        Me.LabelStaticClass.Text = "Objektart"
        '
        'LabelStaticAttrName
        '
        Me.LabelStaticAttrName.AutoSize = True
        Me.LabelStaticAttrName.Location = New System.Drawing.Point(22, 82)
        Me.LabelStaticAttrName.Name = "LabelStaticAttrName"
        Me.LabelStaticAttrName.Size = New System.Drawing.Size(71, 13)
        Me.LabelStaticAttrName.TabIndex = 12
        Me.LabelStaticAttrName.Text = "Attribut-Name"
        '
        'LabelStaticRemark
        '
        Me.LabelStaticRemark.AutoSize = True
        Me.LabelStaticRemark.Location = New System.Drawing.Point(22, 18)
        Me.LabelStaticRemark.Name = "LabelStaticRemark"
        Me.LabelStaticRemark.Size = New System.Drawing.Size(158, 13)
        Me.LabelStaticRemark.TabIndex = 10
        Me.LabelStaticRemark.Text = "Bitte Höhen-Information wählen!"
        '
        'ButtonBerechne
        '
        Me.ButtonBerechne.Location = New System.Drawing.Point(133, 152)
        Me.ButtonBerechne.Name = "ButtonBerechne"
        Me.ButtonBerechne.Size = New System.Drawing.Size(110, 28)
        Me.ButtonBerechne.TabIndex = 3
        Me.ButtonBerechne.Text = "Berechne"
        Me.ButtonBerechne.UseVisualStyleBackColor = True
        '
        'ButtonOK
        '
        Me.ButtonOK.Location = New System.Drawing.Point(25, 379)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(37, 28)
        Me.ButtonOK.TabIndex = 9
        Me.ButtonOK.Text = "OK"
        Me.ButtonOK.UseVisualStyleBackColor = True
        '
        'LabelProgress
        '
        Me.LabelProgress.AutoSize = True
        Me.LabelProgress.Location = New System.Drawing.Point(24, 197)
        Me.LabelProgress.Name = "LabelProgress"
        Me.LabelProgress.Size = New System.Drawing.Size(48, 13)
        Me.LabelProgress.TabIndex = 14
        Me.LabelProgress.Text = "Progress"
        '
        'ComboBoxMethode
        '
        Me.ComboBoxMethode.FormattingEnabled = True
        Me.ComboBoxMethode.Location = New System.Drawing.Point(77, 115)
        Me.ComboBoxMethode.Name = "ComboBoxMethode"
        Me.ComboBoxMethode.Size = New System.Drawing.Size(167, 21)
        Me.ComboBoxMethode.TabIndex = 2
        '
        'LabelStaticMethode
        '
        Me.LabelStaticMethode.AutoSize = True
        Me.LabelStaticMethode.Location = New System.Drawing.Point(22, 118)
        Me.LabelStaticMethode.Name = "LabelStaticMethode"
        Me.LabelStaticMethode.Size = New System.Drawing.Size(49, 13)
        Me.LabelStaticMethode.TabIndex = 13
        Me.LabelStaticMethode.Text = "Methode"
        '
        'ButtonHoehenAus
        '
        Me.ButtonHoehenAus.Location = New System.Drawing.Point(133, 379)
        Me.ButtonHoehenAus.Name = "ButtonHoehenAus"
        Me.ButtonHoehenAus.Size = New System.Drawing.Size(110, 28)
        Me.ButtonHoehenAus.TabIndex = 8
        Me.ButtonHoehenAus.Text = "Höhenplot AUS"
        Me.ButtonHoehenAus.UseVisualStyleBackColor = True
        '
        'ComboBoxThreeshold
        '
        Me.ComboBoxThreeshold.FormattingEnabled = True
        Me.ComboBoxThreeshold.Location = New System.Drawing.Point(194, 254)
        Me.ComboBoxThreeshold.Name = "ComboBoxThreeshold"
        Me.ComboBoxThreeshold.Size = New System.Drawing.Size(49, 21)
        Me.ComboBoxThreeshold.TabIndex = 5
        '
        'LabelStaticThreeshold
        '
        Me.LabelStaticThreeshold.AutoSize = True
        Me.LabelStaticThreeshold.Location = New System.Drawing.Point(22, 257)
        Me.LabelStaticThreeshold.Name = "LabelStaticThreeshold"
        Me.LabelStaticThreeshold.Size = New System.Drawing.Size(132, 13)
        Me.LabelStaticThreeshold.TabIndex = 16
        Me.LabelStaticThreeshold.Text = "Threeshold: Anzahl Stufen"
        '
        'ButtonStop
        '
        Me.ButtonStop.BackColor = System.Drawing.Color.Red
        Me.ButtonStop.Location = New System.Drawing.Point(199, 186)
        Me.ButtonStop.Name = "ButtonStop"
        Me.ButtonStop.Size = New System.Drawing.Size(44, 34)
        Me.ButtonStop.TabIndex = 4
        Me.ButtonStop.Text = "STOP"
        Me.ButtonStop.UseVisualStyleBackColor = False
        '
        'LabelStaticKontrast
        '
        Me.LabelStaticKontrast.AutoSize = True
        Me.LabelStaticKontrast.Location = New System.Drawing.Point(22, 289)
        Me.LabelStaticKontrast.Name = "LabelStaticKontrast"
        Me.LabelStaticKontrast.Size = New System.Drawing.Size(102, 13)
        Me.LabelStaticKontrast.TabIndex = 17
        Me.LabelStaticKontrast.Text = "Kontrast: Skalierung"
        '
        'ComboBoxKontrast
        '
        Me.ComboBoxKontrast.FormattingEnabled = True
        Me.ComboBoxKontrast.Location = New System.Drawing.Point(194, 286)
        Me.ComboBoxKontrast.Name = "ComboBoxKontrast"
        Me.ComboBoxKontrast.Size = New System.Drawing.Size(50, 21)
        Me.ComboBoxKontrast.TabIndex = 6
        '
        'ProgressBarCalc
        '
        Me.ProgressBarCalc.Location = New System.Drawing.Point(78, 200)
        Me.ProgressBarCalc.Name = "ProgressBarCalc"
        Me.ProgressBarCalc.Size = New System.Drawing.Size(108, 10)
        Me.ProgressBarCalc.Step = 5
        Me.ProgressBarCalc.TabIndex = 15
        '
        'ButtonNeuzeichnen
        '
        Me.ButtonNeuzeichnen.Location = New System.Drawing.Point(152, 329)
        Me.ButtonNeuzeichnen.Name = "ButtonNeuzeichnen"
        Me.ButtonNeuzeichnen.Size = New System.Drawing.Size(91, 28)
        Me.ButtonNeuzeichnen.TabIndex = 7
        Me.ButtonNeuzeichnen.Text = "Neuzeichnen"
        Me.ButtonNeuzeichnen.UseVisualStyleBackColor = True
        '
        'FormContour
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(264, 426)
        Me.Controls.Add(Me.ButtonNeuzeichnen)
        Me.Controls.Add(Me.ProgressBarCalc)
        Me.Controls.Add(Me.ComboBoxKontrast)
        Me.Controls.Add(Me.LabelStaticKontrast)
        Me.Controls.Add(Me.ButtonStop)
        Me.Controls.Add(Me.LabelStaticThreeshold)
        Me.Controls.Add(Me.ComboBoxThreeshold)
        Me.Controls.Add(Me.ButtonHoehenAus)
        Me.Controls.Add(Me.LabelStaticMethode)
        Me.Controls.Add(Me.ComboBoxMethode)
        Me.Controls.Add(Me.LabelProgress)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.ButtonBerechne)
        Me.Controls.Add(Me.LabelStaticRemark)
        Me.Controls.Add(Me.LabelStaticAttrName)
        Me.Controls.Add(Me.LabelStaticClass)
        Me.Controls.Add(Me.ComboBoxAttrName)
        Me.Controls.Add(Me.ComboBoxClass)
        Me.Name = "FormContour"
        Me.Text = "Höhen-Schichtstufen"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ComboBoxClass As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxAttrName As System.Windows.Forms.ComboBox
    Friend WithEvents LabelStaticClass As System.Windows.Forms.Label
    Friend WithEvents LabelStaticAttrName As System.Windows.Forms.Label
    Friend WithEvents LabelStaticRemark As System.Windows.Forms.Label
    Friend WithEvents ButtonBerechne As System.Windows.Forms.Button
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents LabelProgress As System.Windows.Forms.Label
    Friend WithEvents ComboBoxMethode As System.Windows.Forms.ComboBox
    Friend WithEvents LabelStaticMethode As System.Windows.Forms.Label
    Friend WithEvents ButtonHoehenAus As System.Windows.Forms.Button
    Friend WithEvents ComboBoxThreeshold As System.Windows.Forms.ComboBox
    Friend WithEvents LabelStaticThreeshold As System.Windows.Forms.Label
    Friend WithEvents ButtonStop As System.Windows.Forms.Button
    Friend WithEvents LabelStaticKontrast As System.Windows.Forms.Label
    Friend WithEvents ComboBoxKontrast As System.Windows.Forms.ComboBox
    Friend WithEvents ProgressBarCalc As System.Windows.Forms.ProgressBar
    Friend WithEvents ButtonNeuzeichnen As System.Windows.Forms.Button
End Class

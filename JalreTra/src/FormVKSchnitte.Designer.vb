<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormVKSchnitte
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
        Me.ButtonPunkt1 = New System.Windows.Forms.Button()
        Me.TextBoxP1x = New System.Windows.Forms.TextBox()
        Me.TextBoxP1y = New System.Windows.Forms.TextBox()
        Me.ButtonPunktM = New System.Windows.Forms.Button()
        Me.TextBoxPMx = New System.Windows.Forms.TextBox()
        Me.TextBoxPMy = New System.Windows.Forms.TextBox()
        Me.ButtonPunkt2 = New System.Windows.Forms.Button()
        Me.TextBoxP2x = New System.Windows.Forms.TextBox()
        Me.TextBoxP2y = New System.Windows.Forms.TextBox()
        Me.TextBoxS1Alpha = New System.Windows.Forms.TextBox()
        Me.TextBoxS2Beta = New System.Windows.Forms.TextBox()
        Me.LabelStaticX = New System.Windows.Forms.Label()
        Me.LabelStaticY = New System.Windows.Forms.Label()
        Me.LabelStaticSoderWinkel = New System.Windows.Forms.Label()
        Me.ButtonBerechne = New System.Windows.Forms.Button()
        Me.ButtonSave = New System.Windows.Forms.Button()
        Me.TextBoxPNx = New System.Windows.Forms.TextBox()
        Me.TextBoxPNy = New System.Windows.Forms.TextBox()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.LabelStaticP1 = New System.Windows.Forms.Label()
        Me.LabelStaticlPM = New System.Windows.Forms.Label()
        Me.LabelStaticP2 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'ButtonPunkt1
        '
        Me.ButtonPunkt1.Location = New System.Drawing.Point(26, 21)
        Me.ButtonPunkt1.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.ButtonPunkt1.Name = "ButtonPunkt1"
        Me.ButtonPunkt1.Size = New System.Drawing.Size(50, 27)
        Me.ButtonPunkt1.TabIndex = 0
        Me.ButtonPunkt1.Text = "P1"
        Me.ButtonPunkt1.UseVisualStyleBackColor = True
        '
        'TextBoxP1x
        '
        Me.TextBoxP1x.Location = New System.Drawing.Point(112, 25)
        Me.TextBoxP1x.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.TextBoxP1x.Name = "TextBoxP1x"
        Me.TextBoxP1x.Size = New System.Drawing.Size(95, 20)
        Me.TextBoxP1x.TabIndex = 1
        '
        'TextBoxP1y
        '
        Me.TextBoxP1y.Location = New System.Drawing.Point(221, 25)
        Me.TextBoxP1y.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.TextBoxP1y.Name = "TextBoxP1y"
        Me.TextBoxP1y.Size = New System.Drawing.Size(95, 20)
        Me.TextBoxP1y.TabIndex = 2
        '
        'ButtonPunktM
        '
        Me.ButtonPunktM.Location = New System.Drawing.Point(26, 60)
        Me.ButtonPunktM.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.ButtonPunktM.Name = "ButtonPunktM"
        Me.ButtonPunktM.Size = New System.Drawing.Size(50, 27)
        Me.ButtonPunktM.TabIndex = 4
        Me.ButtonPunktM.Text = "PM"
        Me.ButtonPunktM.UseVisualStyleBackColor = True
        '
        'TextBoxPMx
        '
        Me.TextBoxPMx.Location = New System.Drawing.Point(112, 64)
        Me.TextBoxPMx.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.TextBoxPMx.Name = "TextBoxPMx"
        Me.TextBoxPMx.Size = New System.Drawing.Size(95, 20)
        Me.TextBoxPMx.TabIndex = 5
        '
        'TextBoxPMy
        '
        Me.TextBoxPMy.Location = New System.Drawing.Point(221, 64)
        Me.TextBoxPMy.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.TextBoxPMy.Name = "TextBoxPMy"
        Me.TextBoxPMy.Size = New System.Drawing.Size(95, 20)
        Me.TextBoxPMy.TabIndex = 6
        '
        'ButtonPunkt2
        '
        Me.ButtonPunkt2.Location = New System.Drawing.Point(26, 99)
        Me.ButtonPunkt2.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.ButtonPunkt2.Name = "ButtonPunkt2"
        Me.ButtonPunkt2.Size = New System.Drawing.Size(50, 27)
        Me.ButtonPunkt2.TabIndex = 7
        Me.ButtonPunkt2.Text = "P2"
        Me.ButtonPunkt2.UseVisualStyleBackColor = True
        '
        'TextBoxP2x
        '
        Me.TextBoxP2x.Location = New System.Drawing.Point(112, 103)
        Me.TextBoxP2x.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.TextBoxP2x.Name = "TextBoxP2x"
        Me.TextBoxP2x.Size = New System.Drawing.Size(95, 20)
        Me.TextBoxP2x.TabIndex = 8
        '
        'TextBoxP2y
        '
        Me.TextBoxP2y.Location = New System.Drawing.Point(221, 103)
        Me.TextBoxP2y.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.TextBoxP2y.Name = "TextBoxP2y"
        Me.TextBoxP2y.Size = New System.Drawing.Size(95, 20)
        Me.TextBoxP2y.TabIndex = 9
        '
        'TextBoxS1Alpha
        '
        Me.TextBoxS1Alpha.Location = New System.Drawing.Point(348, 25)
        Me.TextBoxS1Alpha.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.TextBoxS1Alpha.Name = "TextBoxS1Alpha"
        Me.TextBoxS1Alpha.Size = New System.Drawing.Size(83, 20)
        Me.TextBoxS1Alpha.TabIndex = 3
        '
        'TextBoxS2Beta
        '
        Me.TextBoxS2Beta.Location = New System.Drawing.Point(348, 103)
        Me.TextBoxS2Beta.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.TextBoxS2Beta.Name = "TextBoxS2Beta"
        Me.TextBoxS2Beta.Size = New System.Drawing.Size(83, 20)
        Me.TextBoxS2Beta.TabIndex = 10
        '
        'LabelStaticX
        '
        Me.LabelStaticX.AutoSize = True
        Me.LabelStaticX.Location = New System.Drawing.Point(110, 7)
        Me.LabelStaticX.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LabelStaticX.Name = "LabelStaticX"
        Me.LabelStaticX.Size = New System.Drawing.Size(57, 13)
        Me.LabelStaticX.TabIndex = 11
        Me.LabelStaticX.Text = "X (Rechts)"
        '
        'LabelStaticY
        '
        Me.LabelStaticY.AutoSize = True
        Me.LabelStaticY.Location = New System.Drawing.Point(219, 7)
        Me.LabelStaticY.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LabelStaticY.Name = "LabelStaticY"
        Me.LabelStaticY.Size = New System.Drawing.Size(49, 13)
        Me.LabelStaticY.TabIndex = 12
        Me.LabelStaticY.Text = "Y (Hoch)"
        '
        'LabelStaticSoderWinkel
        '
        Me.LabelStaticSoderWinkel.AutoSize = True
        Me.LabelStaticSoderWinkel.Location = New System.Drawing.Point(346, 7)
        Me.LabelStaticSoderWinkel.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LabelStaticSoderWinkel.Name = "LabelStaticSoderWinkel"
        Me.LabelStaticSoderWinkel.Size = New System.Drawing.Size(56, 13)
        Me.LabelStaticSoderWinkel.TabIndex = 13
        Me.LabelStaticSoderWinkel.Text = "s / Winkel"
        '
        'ButtonBerechne
        '
        Me.ButtonBerechne.Location = New System.Drawing.Point(112, 149)
        Me.ButtonBerechne.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.ButtonBerechne.Name = "ButtonBerechne"
        Me.ButtonBerechne.Size = New System.Drawing.Size(94, 26)
        Me.ButtonBerechne.TabIndex = 14
        Me.ButtonBerechne.Text = "Berechne"
        Me.ButtonBerechne.UseVisualStyleBackColor = True
        '
        'ButtonSave
        '
        Me.ButtonSave.Location = New System.Drawing.Point(26, 202)
        Me.ButtonSave.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.ButtonSave.Name = "ButtonSave"
        Me.ButtonSave.Size = New System.Drawing.Size(70, 27)
        Me.ButtonSave.TabIndex = 15
        Me.ButtonSave.Text = "Speichern"
        Me.ButtonSave.UseVisualStyleBackColor = True
        '
        'TextBoxPNx
        '
        Me.TextBoxPNx.Location = New System.Drawing.Point(112, 206)
        Me.TextBoxPNx.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.TextBoxPNx.Name = "TextBoxPNx"
        Me.TextBoxPNx.Size = New System.Drawing.Size(95, 20)
        Me.TextBoxPNx.TabIndex = 16
        '
        'TextBoxPNy
        '
        Me.TextBoxPNy.Location = New System.Drawing.Point(221, 206)
        Me.TextBoxPNy.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.TextBoxPNy.Name = "TextBoxPNy"
        Me.TextBoxPNy.Size = New System.Drawing.Size(95, 20)
        Me.TextBoxPNy.TabIndex = 17
        '
        'ButtonOK
        '
        Me.ButtonOK.Location = New System.Drawing.Point(383, 202)
        Me.ButtonOK.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(46, 27)
        Me.ButtonOK.TabIndex = 18
        Me.ButtonOK.Text = "OK"
        Me.ButtonOK.UseVisualStyleBackColor = True
        '
        'LabelStaticP1
        '
        Me.LabelStaticP1.AutoSize = True
        Me.LabelStaticP1.Location = New System.Drawing.Point(85, 28)
        Me.LabelStaticP1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LabelStaticP1.Name = "LabelStaticP1"
        Me.LabelStaticP1.Size = New System.Drawing.Size(20, 13)
        Me.LabelStaticP1.TabIndex = 19
        Me.LabelStaticP1.Text = "P1"
        '
        'LabelStaticlPM
        '
        Me.LabelStaticlPM.AutoSize = True
        Me.LabelStaticlPM.Location = New System.Drawing.Point(85, 67)
        Me.LabelStaticlPM.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LabelStaticlPM.Name = "LabelStaticlPM"
        Me.LabelStaticlPM.Size = New System.Drawing.Size(23, 13)
        Me.LabelStaticlPM.TabIndex = 20
        Me.LabelStaticlPM.Text = "PM"
        '
        'LabelStaticP2
        '
        Me.LabelStaticP2.AutoSize = True
        Me.LabelStaticP2.Location = New System.Drawing.Point(85, 106)
        Me.LabelStaticP2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LabelStaticP2.Name = "LabelStaticP2"
        Me.LabelStaticP2.Size = New System.Drawing.Size(20, 13)
        Me.LabelStaticP2.TabIndex = 21
        Me.LabelStaticP2.Text = "P2"
        '
        'FormVKSchnitte
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(450, 258)
        Me.Controls.Add(Me.LabelStaticP2)
        Me.Controls.Add(Me.LabelStaticlPM)
        Me.Controls.Add(Me.LabelStaticP1)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.TextBoxPNy)
        Me.Controls.Add(Me.TextBoxPNx)
        Me.Controls.Add(Me.ButtonSave)
        Me.Controls.Add(Me.ButtonBerechne)
        Me.Controls.Add(Me.LabelStaticSoderWinkel)
        Me.Controls.Add(Me.LabelStaticY)
        Me.Controls.Add(Me.LabelStaticX)
        Me.Controls.Add(Me.TextBoxS2Beta)
        Me.Controls.Add(Me.TextBoxS1Alpha)
        Me.Controls.Add(Me.TextBoxP2y)
        Me.Controls.Add(Me.TextBoxP2x)
        Me.Controls.Add(Me.ButtonPunkt2)
        Me.Controls.Add(Me.TextBoxPMy)
        Me.Controls.Add(Me.TextBoxPMx)
        Me.Controls.Add(Me.ButtonPunktM)
        Me.Controls.Add(Me.TextBoxP1y)
        Me.Controls.Add(Me.TextBoxP1x)
        Me.Controls.Add(Me.ButtonPunkt1)
        Me.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.Name = "FormVKSchnitte"
        Me.Text = "Schnitte VK"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ButtonPunkt1 As System.Windows.Forms.Button
    Friend WithEvents TextBoxP1x As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxP1y As System.Windows.Forms.TextBox
    Friend WithEvents ButtonPunktM As System.Windows.Forms.Button
    Friend WithEvents TextBoxPMx As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxPMy As System.Windows.Forms.TextBox
    Friend WithEvents ButtonPunkt2 As System.Windows.Forms.Button
    Friend WithEvents TextBoxP2x As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxP2y As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxS1Alpha As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxS2Beta As System.Windows.Forms.TextBox
    Friend WithEvents LabelStaticX As System.Windows.Forms.Label
    Friend WithEvents LabelStaticY As System.Windows.Forms.Label
    Friend WithEvents LabelStaticSoderWinkel As System.Windows.Forms.Label
    Friend WithEvents ButtonBerechne As System.Windows.Forms.Button
    Friend WithEvents ButtonSave As System.Windows.Forms.Button
    Friend WithEvents TextBoxPNx As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxPNy As System.Windows.Forms.TextBox
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents LabelStaticP1 As System.Windows.Forms.Label
    Friend WithEvents LabelStaticlPM As System.Windows.Forms.Label
    Friend WithEvents LabelStaticP2 As System.Windows.Forms.Label
End Class

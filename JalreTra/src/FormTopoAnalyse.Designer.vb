<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormTopoAnalyse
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.GroupBoxElemente = New System.Windows.Forms.GroupBox()
        Me.LabelFlaechen = New System.Windows.Forms.Label()
        Me.LabelStaticFlaechen = New System.Windows.Forms.Label()
        Me.LabelLinien = New System.Windows.Forms.Label()
        Me.LabelStaticLinien = New System.Windows.Forms.Label()
        Me.LabelPunkte = New System.Windows.Forms.Label()
        Me.LabelStaticPunkte = New System.Windows.Forms.Label()
        Me.GroupBoxAnalyse = New System.Windows.Forms.GroupBox()
        Me.ButtonBerechne = New System.Windows.Forms.Button()
        Me.ComboBoxRelation1 = New System.Windows.Forms.ComboBox()
        Me.TextBoxDistanz1 = New System.Windows.Forms.TextBox()
        Me.LabelStaticDistanz1 = New System.Windows.Forms.Label()
        Me.ButtonElem2 = New System.Windows.Forms.Button()
        Me.ButtonElem1 = New System.Windows.Forms.Button()
        Me.GroupBoxErgebnis = New System.Windows.Forms.GroupBox()
        Me.LabelFlaechen2 = New System.Windows.Forms.Label()
        Me.LabelStaticFlaechen2 = New System.Windows.Forms.Label()
        Me.LabelLinien2 = New System.Windows.Forms.Label()
        Me.LabelStaticLinien2 = New System.Windows.Forms.Label()
        Me.LabelPunkte2 = New System.Windows.Forms.Label()
        Me.LabelStaticPunkte2 = New System.Windows.Forms.Label()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.ButtonRedraw = New System.Windows.Forms.Button()
        Me.LabelStaticDistanz2 = New System.Windows.Forms.Label()
        Me.TextBoxDistanz2 = New System.Windows.Forms.TextBox()
        Me.ComboBoxRelation2 = New System.Windows.Forms.ComboBox()
        Me.ComboBoxCombined = New System.Windows.Forms.ComboBox()
        Me.GroupBoxElemente.SuspendLayout()
        Me.GroupBoxAnalyse.SuspendLayout()
        Me.GroupBoxErgebnis.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBoxElemente
        '
        Me.GroupBoxElemente.Controls.Add(Me.LabelFlaechen)
        Me.GroupBoxElemente.Controls.Add(Me.LabelStaticFlaechen)
        Me.GroupBoxElemente.Controls.Add(Me.LabelLinien)
        Me.GroupBoxElemente.Controls.Add(Me.LabelStaticLinien)
        Me.GroupBoxElemente.Controls.Add(Me.LabelPunkte)
        Me.GroupBoxElemente.Controls.Add(Me.LabelStaticPunkte)
        Me.GroupBoxElemente.Location = New System.Drawing.Point(24, 19)
        Me.GroupBoxElemente.Margin = New System.Windows.Forms.Padding(2)
        Me.GroupBoxElemente.Name = "GroupBoxElemente"
        Me.GroupBoxElemente.Padding = New System.Windows.Forms.Padding(2)
        Me.GroupBoxElemente.Size = New System.Drawing.Size(241, 97)
        Me.GroupBoxElemente.TabIndex = 0
        Me.GroupBoxElemente.TabStop = False
        Me.GroupBoxElemente.Text = "Elemente"
        '
        'LabelFlaechen
        '
        Me.LabelFlaechen.AutoSize = True
        Me.LabelFlaechen.Location = New System.Drawing.Point(123, 67)
        Me.LabelFlaechen.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LabelFlaechen.Name = "LabelFlaechen"
        Me.LabelFlaechen.Size = New System.Drawing.Size(48, 13)
        Me.LabelFlaechen.TabIndex = 5
        Me.LabelFlaechen.Text = "Anzahl F"
        '
        'LabelStaticFlaechen
        '
        Me.LabelStaticFlaechen.AutoSize = True
        Me.LabelStaticFlaechen.Location = New System.Drawing.Point(17, 67)
        Me.LabelStaticFlaechen.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LabelStaticFlaechen.Name = "LabelStaticFlaechen"
        Me.LabelStaticFlaechen.Size = New System.Drawing.Size(45, 13)
        Me.LabelStaticFlaechen.TabIndex = 4
        Me.LabelStaticFlaechen.Text = "Flächen"
        '
        'LabelLinien
        '
        Me.LabelLinien.AutoSize = True
        Me.LabelLinien.Location = New System.Drawing.Point(123, 45)
        Me.LabelLinien.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LabelLinien.Name = "LabelLinien"
        Me.LabelLinien.Size = New System.Drawing.Size(48, 13)
        Me.LabelLinien.TabIndex = 3
        Me.LabelLinien.Text = "Anzahl L"
        '
        'LabelStaticLinien
        '
        Me.LabelStaticLinien.AutoSize = True
        Me.LabelStaticLinien.Location = New System.Drawing.Point(17, 45)
        Me.LabelStaticLinien.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LabelStaticLinien.Name = "LabelStaticLinien"
        Me.LabelStaticLinien.Size = New System.Drawing.Size(35, 13)
        Me.LabelStaticLinien.TabIndex = 2
        Me.LabelStaticLinien.Text = "Linien"
        '
        'LabelPunkte
        '
        Me.LabelPunkte.AutoSize = True
        Me.LabelPunkte.Location = New System.Drawing.Point(123, 22)
        Me.LabelPunkte.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LabelPunkte.Name = "LabelPunkte"
        Me.LabelPunkte.Size = New System.Drawing.Size(49, 13)
        Me.LabelPunkte.TabIndex = 1
        Me.LabelPunkte.Text = "Anzahl P"
        '
        'LabelStaticPunkte
        '
        Me.LabelStaticPunkte.AutoSize = True
        Me.LabelStaticPunkte.Location = New System.Drawing.Point(17, 22)
        Me.LabelStaticPunkte.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LabelStaticPunkte.Name = "LabelStaticPunkte"
        Me.LabelStaticPunkte.Size = New System.Drawing.Size(41, 13)
        Me.LabelStaticPunkte.TabIndex = 0
        Me.LabelStaticPunkte.Text = "Punkte"
        '
        'GroupBoxAnalyse
        '
        Me.GroupBoxAnalyse.Controls.Add(Me.ComboBoxCombined)
        Me.GroupBoxAnalyse.Controls.Add(Me.ComboBoxRelation2)
        Me.GroupBoxAnalyse.Controls.Add(Me.TextBoxDistanz2)
        Me.GroupBoxAnalyse.Controls.Add(Me.LabelStaticDistanz2)
        Me.GroupBoxAnalyse.Controls.Add(Me.ButtonBerechne)
        Me.GroupBoxAnalyse.Controls.Add(Me.ComboBoxRelation1)
        Me.GroupBoxAnalyse.Controls.Add(Me.TextBoxDistanz1)
        Me.GroupBoxAnalyse.Controls.Add(Me.LabelStaticDistanz1)
        Me.GroupBoxAnalyse.Controls.Add(Me.ButtonElem2)
        Me.GroupBoxAnalyse.Controls.Add(Me.ButtonElem1)
        Me.GroupBoxAnalyse.Location = New System.Drawing.Point(24, 129)
        Me.GroupBoxAnalyse.Margin = New System.Windows.Forms.Padding(2)
        Me.GroupBoxAnalyse.Name = "GroupBoxAnalyse"
        Me.GroupBoxAnalyse.Padding = New System.Windows.Forms.Padding(2)
        Me.GroupBoxAnalyse.Size = New System.Drawing.Size(241, 162)
        Me.GroupBoxAnalyse.TabIndex = 1
        Me.GroupBoxAnalyse.TabStop = False
        Me.GroupBoxAnalyse.Text = "Analyse"
        '
        'ButtonBerechne
        '
        Me.ButtonBerechne.Location = New System.Drawing.Point(114, 121)
        Me.ButtonBerechne.Margin = New System.Windows.Forms.Padding(2)
        Me.ButtonBerechne.Name = "ButtonBerechne"
        Me.ButtonBerechne.Size = New System.Drawing.Size(109, 28)
        Me.ButtonBerechne.TabIndex = 9
        Me.ButtonBerechne.Text = "Berechne"
        Me.ButtonBerechne.UseVisualStyleBackColor = True
        '
        'ComboBoxRelation1
        '
        Me.ComboBoxRelation1.FormattingEnabled = True
        Me.ComboBoxRelation1.Location = New System.Drawing.Point(114, 37)
        Me.ComboBoxRelation1.Margin = New System.Windows.Forms.Padding(2)
        Me.ComboBoxRelation1.Name = "ComboBoxRelation1"
        Me.ComboBoxRelation1.Size = New System.Drawing.Size(109, 21)
        Me.ComboBoxRelation1.TabIndex = 4
        Me.ComboBoxRelation1.Text = "Relation wählen!"
        '
        'TextBoxDistanz1
        '
        Me.TextBoxDistanz1.Location = New System.Drawing.Point(168, 13)
        Me.TextBoxDistanz1.Margin = New System.Windows.Forms.Padding(2)
        Me.TextBoxDistanz1.Name = "TextBoxDistanz1"
        Me.TextBoxDistanz1.Size = New System.Drawing.Size(55, 20)
        Me.TextBoxDistanz1.TabIndex = 3
        Me.TextBoxDistanz1.Text = "0"
        '
        'LabelStaticDistanz1
        '
        Me.LabelStaticDistanz1.AutoSize = True
        Me.LabelStaticDistanz1.Location = New System.Drawing.Point(111, 16)
        Me.LabelStaticDistanz1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LabelStaticDistanz1.Name = "LabelStaticDistanz1"
        Me.LabelStaticDistanz1.Size = New System.Drawing.Size(51, 13)
        Me.LabelStaticDistanz1.TabIndex = 2
        Me.LabelStaticDistanz1.Text = "Distanz 1"
        '
        'ButtonElem2
        '
        Me.ButtonElem2.Location = New System.Drawing.Point(20, 80)
        Me.ButtonElem2.Margin = New System.Windows.Forms.Padding(2)
        Me.ButtonElem2.Name = "ButtonElem2"
        Me.ButtonElem2.Size = New System.Drawing.Size(74, 28)
        Me.ButtonElem2.TabIndex = 1
        Me.ButtonElem2.Text = "Element 2"
        Me.ButtonElem2.UseVisualStyleBackColor = True
        '
        'ButtonElem1
        '
        Me.ButtonElem1.Location = New System.Drawing.Point(20, 25)
        Me.ButtonElem1.Margin = New System.Windows.Forms.Padding(2)
        Me.ButtonElem1.Name = "ButtonElem1"
        Me.ButtonElem1.Size = New System.Drawing.Size(74, 28)
        Me.ButtonElem1.TabIndex = 0
        Me.ButtonElem1.Text = "Element 1"
        Me.ButtonElem1.UseVisualStyleBackColor = True
        '
        'GroupBoxErgebnis
        '
        Me.GroupBoxErgebnis.Controls.Add(Me.LabelFlaechen2)
        Me.GroupBoxErgebnis.Controls.Add(Me.LabelStaticFlaechen2)
        Me.GroupBoxErgebnis.Controls.Add(Me.LabelLinien2)
        Me.GroupBoxErgebnis.Controls.Add(Me.LabelStaticLinien2)
        Me.GroupBoxErgebnis.Controls.Add(Me.LabelPunkte2)
        Me.GroupBoxErgebnis.Controls.Add(Me.LabelStaticPunkte2)
        Me.GroupBoxErgebnis.Location = New System.Drawing.Point(24, 306)
        Me.GroupBoxErgebnis.Margin = New System.Windows.Forms.Padding(2)
        Me.GroupBoxErgebnis.Name = "GroupBoxErgebnis"
        Me.GroupBoxErgebnis.Padding = New System.Windows.Forms.Padding(2)
        Me.GroupBoxErgebnis.Size = New System.Drawing.Size(241, 97)
        Me.GroupBoxErgebnis.TabIndex = 2
        Me.GroupBoxErgebnis.TabStop = False
        Me.GroupBoxErgebnis.Text = "Ergebnis"
        '
        'LabelFlaechen2
        '
        Me.LabelFlaechen2.AutoSize = True
        Me.LabelFlaechen2.Location = New System.Drawing.Point(126, 67)
        Me.LabelFlaechen2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LabelFlaechen2.Name = "LabelFlaechen2"
        Me.LabelFlaechen2.Size = New System.Drawing.Size(48, 13)
        Me.LabelFlaechen2.TabIndex = 5
        Me.LabelFlaechen2.Text = "Anzahl F"
        '
        'LabelStaticFlaechen2
        '
        Me.LabelStaticFlaechen2.AutoSize = True
        Me.LabelStaticFlaechen2.Location = New System.Drawing.Point(17, 67)
        Me.LabelStaticFlaechen2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LabelStaticFlaechen2.Name = "LabelStaticFlaechen2"
        Me.LabelStaticFlaechen2.Size = New System.Drawing.Size(45, 13)
        Me.LabelStaticFlaechen2.TabIndex = 4
        Me.LabelStaticFlaechen2.Text = "Flächen"
        '
        'LabelLinien2
        '
        Me.LabelLinien2.AutoSize = True
        Me.LabelLinien2.Location = New System.Drawing.Point(126, 45)
        Me.LabelLinien2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LabelLinien2.Name = "LabelLinien2"
        Me.LabelLinien2.Size = New System.Drawing.Size(48, 13)
        Me.LabelLinien2.TabIndex = 3
        Me.LabelLinien2.Text = "Anzahl L"
        '
        'LabelStaticLinien2
        '
        Me.LabelStaticLinien2.AutoSize = True
        Me.LabelStaticLinien2.Location = New System.Drawing.Point(18, 45)
        Me.LabelStaticLinien2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LabelStaticLinien2.Name = "LabelStaticLinien2"
        Me.LabelStaticLinien2.Size = New System.Drawing.Size(35, 13)
        Me.LabelStaticLinien2.TabIndex = 2
        Me.LabelStaticLinien2.Text = "Linien"
        '
        'LabelPunkte2
        '
        Me.LabelPunkte2.AutoSize = True
        Me.LabelPunkte2.Location = New System.Drawing.Point(126, 22)
        Me.LabelPunkte2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LabelPunkte2.Name = "LabelPunkte2"
        Me.LabelPunkte2.Size = New System.Drawing.Size(49, 13)
        Me.LabelPunkte2.TabIndex = 1
        Me.LabelPunkte2.Text = "Anzahl P"
        '
        'LabelStaticPunkte2
        '
        Me.LabelStaticPunkte2.AutoSize = True
        Me.LabelStaticPunkte2.Location = New System.Drawing.Point(17, 22)
        Me.LabelStaticPunkte2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LabelStaticPunkte2.Name = "LabelStaticPunkte2"
        Me.LabelStaticPunkte2.Size = New System.Drawing.Size(41, 13)
        Me.LabelStaticPunkte2.TabIndex = 0
        Me.LabelStaticPunkte2.Text = "Punkte"
        '
        'ButtonOK
        '
        Me.ButtonOK.Location = New System.Drawing.Point(213, 417)
        Me.ButtonOK.Margin = New System.Windows.Forms.Padding(2)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(52, 34)
        Me.ButtonOK.TabIndex = 3
        Me.ButtonOK.Text = "OK"
        Me.ButtonOK.UseVisualStyleBackColor = True
        '
        'ButtonRedraw
        '
        Me.ButtonRedraw.Location = New System.Drawing.Point(24, 417)
        Me.ButtonRedraw.Margin = New System.Windows.Forms.Padding(2)
        Me.ButtonRedraw.Name = "ButtonRedraw"
        Me.ButtonRedraw.Size = New System.Drawing.Size(94, 34)
        Me.ButtonRedraw.TabIndex = 4
        Me.ButtonRedraw.Text = "Neuzeichnen"
        Me.ButtonRedraw.UseVisualStyleBackColor = True
        '
        'LabelStaticDistanz2
        '
        Me.LabelStaticDistanz2.AutoSize = True
        Me.LabelStaticDistanz2.Location = New System.Drawing.Point(111, 72)
        Me.LabelStaticDistanz2.Name = "LabelStaticDistanz2"
        Me.LabelStaticDistanz2.Size = New System.Drawing.Size(51, 13)
        Me.LabelStaticDistanz2.TabIndex = 5
        Me.LabelStaticDistanz2.Text = "Distanz 2"
        '
        'TextBoxDistanz2
        '
        Me.TextBoxDistanz2.Location = New System.Drawing.Point(168, 69)
        Me.TextBoxDistanz2.Name = "TextBoxDistanz2"
        Me.TextBoxDistanz2.Size = New System.Drawing.Size(55, 20)
        Me.TextBoxDistanz2.TabIndex = 6
        Me.TextBoxDistanz2.Text = "0"
        '
        'ComboBoxRelation2
        '
        Me.ComboBoxRelation2.FormattingEnabled = True
        Me.ComboBoxRelation2.Location = New System.Drawing.Point(114, 95)
        Me.ComboBoxRelation2.Name = "ComboBoxRelation2"
        Me.ComboBoxRelation2.Size = New System.Drawing.Size(109, 21)
        Me.ComboBoxRelation2.TabIndex = 7
        Me.ComboBoxRelation2.Text = "Relation wählen!"
        '
        'ComboBoxCombined
        '
        Me.ComboBoxCombined.FormattingEnabled = True
        Me.ComboBoxCombined.Location = New System.Drawing.Point(21, 56)
        Me.ComboBoxCombined.Name = "ComboBoxCombined"
        Me.ComboBoxCombined.Size = New System.Drawing.Size(53, 21)
        Me.ComboBoxCombined.TabIndex = 8
        '
        'FormTopoAnalyse
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(286, 466)
        Me.Controls.Add(Me.ButtonRedraw)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.GroupBoxErgebnis)
        Me.Controls.Add(Me.GroupBoxAnalyse)
        Me.Controls.Add(Me.GroupBoxElemente)
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.Name = "FormTopoAnalyse"
        Me.Text = "Topologische Analyse"
        Me.GroupBoxElemente.ResumeLayout(False)
        Me.GroupBoxElemente.PerformLayout()
        Me.GroupBoxAnalyse.ResumeLayout(False)
        Me.GroupBoxAnalyse.PerformLayout()
        Me.GroupBoxErgebnis.ResumeLayout(False)
        Me.GroupBoxErgebnis.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBoxElemente As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBoxAnalyse As System.Windows.Forms.GroupBox
    Friend WithEvents LabelFlaechen As System.Windows.Forms.Label
    Friend WithEvents LabelStaticFlaechen As System.Windows.Forms.Label
    Friend WithEvents LabelLinien As System.Windows.Forms.Label
    Friend WithEvents LabelStaticLinien As System.Windows.Forms.Label
    Friend WithEvents LabelPunkte As System.Windows.Forms.Label
    Friend WithEvents LabelStaticPunkte As System.Windows.Forms.Label
    Friend WithEvents LabelStaticDistanz1 As System.Windows.Forms.Label
    Friend WithEvents ButtonElem2 As System.Windows.Forms.Button
    Friend WithEvents ButtonElem1 As System.Windows.Forms.Button
    Friend WithEvents ComboBoxRelation1 As System.Windows.Forms.ComboBox
    Friend WithEvents TextBoxDistanz1 As System.Windows.Forms.TextBox
    Friend WithEvents ButtonBerechne As System.Windows.Forms.Button
    Friend WithEvents GroupBoxErgebnis As System.Windows.Forms.GroupBox
    Friend WithEvents LabelFlaechen2 As System.Windows.Forms.Label
    Friend WithEvents LabelStaticFlaechen2 As System.Windows.Forms.Label
    Friend WithEvents LabelLinien2 As System.Windows.Forms.Label
    Friend WithEvents LabelStaticLinien2 As System.Windows.Forms.Label
    Friend WithEvents LabelPunkte2 As System.Windows.Forms.Label
    Friend WithEvents LabelStaticPunkte2 As System.Windows.Forms.Label
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents ButtonRedraw As System.Windows.Forms.Button
    Friend WithEvents ComboBoxRelation2 As System.Windows.Forms.ComboBox
    Friend WithEvents TextBoxDistanz2 As System.Windows.Forms.TextBox
    Friend WithEvents LabelStaticDistanz2 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxCombined As System.Windows.Forms.ComboBox
End Class

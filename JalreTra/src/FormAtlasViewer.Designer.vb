<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormAtlasViewer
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
        Me.ButtonOpenQuery = New System.Windows.Forms.Button
        Me.ButtonZoomToResult = New System.Windows.Forms.Button
        Me.RichTextBoxQueryResult = New System.Windows.Forms.RichTextBox
        Me.ComboBoxFeatureCateg = New System.Windows.Forms.ComboBox
        Me.ComboBoxNameList = New System.Windows.Forms.ComboBox
        Me.RichTextBoxDataLoad = New System.Windows.Forms.RichTextBox
        Me.ButtonOK = New System.Windows.Forms.Button
        Me.LabelRemark1 = New System.Windows.Forms.Label
        Me.LabelRemark2 = New System.Windows.Forms.Label
        Me.LabelRemarkQuery = New System.Windows.Forms.Label
        Me.LabelRemark3 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'ButtonOpenQuery
        '
        Me.ButtonOpenQuery.Location = New System.Drawing.Point(27, 108)
        Me.ButtonOpenQuery.Name = "ButtonOpenQuery"
        Me.ButtonOpenQuery.Size = New System.Drawing.Size(111, 42)
        Me.ButtonOpenQuery.TabIndex = 0
        Me.ButtonOpenQuery.Text = "Abfrage öffnen"
        Me.ButtonOpenQuery.UseVisualStyleBackColor = True
        '
        'ButtonZoomToResult
        '
        Me.ButtonZoomToResult.Location = New System.Drawing.Point(27, 392)
        Me.ButtonZoomToResult.Name = "ButtonZoomToResult"
        Me.ButtonZoomToResult.Size = New System.Drawing.Size(111, 42)
        Me.ButtonZoomToResult.TabIndex = 1
        Me.ButtonZoomToResult.Text = "Zoom zu Abfrage-Ergebnis"
        Me.ButtonZoomToResult.UseVisualStyleBackColor = True
        '
        'RichTextBoxQueryResult
        '
        Me.RichTextBoxQueryResult.Location = New System.Drawing.Point(27, 268)
        Me.RichTextBoxQueryResult.Name = "RichTextBoxQueryResult"
        Me.RichTextBoxQueryResult.Size = New System.Drawing.Size(228, 109)
        Me.RichTextBoxQueryResult.TabIndex = 2
        Me.RichTextBoxQueryResult.Text = ""
        '
        'ComboBoxFeatureCateg
        '
        Me.ComboBoxFeatureCateg.FormattingEnabled = True
        Me.ComboBoxFeatureCateg.Location = New System.Drawing.Point(27, 171)
        Me.ComboBoxFeatureCateg.Name = "ComboBoxFeatureCateg"
        Me.ComboBoxFeatureCateg.Size = New System.Drawing.Size(228, 21)
        Me.ComboBoxFeatureCateg.TabIndex = 3
        '
        'ComboBoxNameList
        '
        Me.ComboBoxNameList.FormattingEnabled = True
        Me.ComboBoxNameList.Location = New System.Drawing.Point(27, 198)
        Me.ComboBoxNameList.Name = "ComboBoxNameList"
        Me.ComboBoxNameList.Size = New System.Drawing.Size(228, 21)
        Me.ComboBoxNameList.TabIndex = 4
        '
        'RichTextBoxDataLoad
        '
        Me.RichTextBoxDataLoad.Location = New System.Drawing.Point(27, 21)
        Me.RichTextBoxDataLoad.Name = "RichTextBoxDataLoad"
        Me.RichTextBoxDataLoad.Size = New System.Drawing.Size(228, 71)
        Me.RichTextBoxDataLoad.TabIndex = 5
        Me.RichTextBoxDataLoad.Text = ""
        '
        'ButtonOK
        '
        Me.ButtonOK.Location = New System.Drawing.Point(207, 400)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(48, 34)
        Me.ButtonOK.TabIndex = 6
        Me.ButtonOK.Text = "OK"
        Me.ButtonOK.UseVisualStyleBackColor = True
        '
        'LabelRemark1
        '
        Me.LabelRemark1.AutoSize = True
        Me.LabelRemark1.Location = New System.Drawing.Point(24, 451)
        Me.LabelRemark1.Name = "LabelRemark1"
        Me.LabelRemark1.Size = New System.Drawing.Size(84, 13)
        Me.LabelRemark1.TabIndex = 7
        Me.LabelRemark1.Text = "Benutzerhinweis"
        '
        'LabelRemark2
        '
        Me.LabelRemark2.AutoSize = True
        Me.LabelRemark2.Location = New System.Drawing.Point(24, 464)
        Me.LabelRemark2.Name = "LabelRemark2"
        Me.LabelRemark2.Size = New System.Drawing.Size(115, 13)
        Me.LabelRemark2.TabIndex = 8
        Me.LabelRemark2.Text = "Benutzerhinweis weiter"
        '
        'LabelRemarkQuery
        '
        Me.LabelRemarkQuery.AutoSize = True
        Me.LabelRemarkQuery.Location = New System.Drawing.Point(24, 237)
        Me.LabelRemarkQuery.Name = "LabelRemarkQuery"
        Me.LabelRemarkQuery.Size = New System.Drawing.Size(115, 13)
        Me.LabelRemarkQuery.TabIndex = 9
        Me.LabelRemarkQuery.Text = "Benutzerhinweis Query"
        '
        'LabelRemark3
        '
        Me.LabelRemark3.AutoSize = True
        Me.LabelRemark3.Location = New System.Drawing.Point(24, 477)
        Me.LabelRemark3.Name = "LabelRemark3"
        Me.LabelRemark3.Size = New System.Drawing.Size(142, 13)
        Me.LabelRemark3.TabIndex = 10
        Me.LabelRemark3.Text = "Benutzerhinweis noch weiter"
        '
        'FormAtlasViewer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(292, 509)
        Me.Controls.Add(Me.LabelRemark3)
        Me.Controls.Add(Me.LabelRemarkQuery)
        Me.Controls.Add(Me.LabelRemark2)
        Me.Controls.Add(Me.LabelRemark1)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.RichTextBoxDataLoad)
        Me.Controls.Add(Me.ComboBoxNameList)
        Me.Controls.Add(Me.ComboBoxFeatureCateg)
        Me.Controls.Add(Me.RichTextBoxQueryResult)
        Me.Controls.Add(Me.ButtonZoomToResult)
        Me.Controls.Add(Me.ButtonOpenQuery)
        Me.Name = "FormAtlasViewer"
        Me.Text = "Atlas Viewer"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ButtonOpenQuery As System.Windows.Forms.Button
    Friend WithEvents ButtonZoomToResult As System.Windows.Forms.Button
    Friend WithEvents RichTextBoxQueryResult As System.Windows.Forms.RichTextBox
    Friend WithEvents ComboBoxFeatureCateg As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxNameList As System.Windows.Forms.ComboBox
    Friend WithEvents RichTextBoxDataLoad As System.Windows.Forms.RichTextBox
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents LabelRemark1 As System.Windows.Forms.Label
    Friend WithEvents LabelRemark2 As System.Windows.Forms.Label
    Friend WithEvents LabelRemarkQuery As System.Windows.Forms.Label
    Friend WithEvents LabelRemark3 As System.Windows.Forms.Label
End Class

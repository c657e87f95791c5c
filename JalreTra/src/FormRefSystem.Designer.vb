<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormRefSystem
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
        Me.LabelStaticTyp = New System.Windows.Forms.Label()
        Me.ComboBoxTyp = New System.Windows.Forms.ComboBox()
        Me.LabelStaticMeridian = New System.Windows.Forms.Label()
        Me.TextBoxMeridian = New System.Windows.Forms.TextBox()
        Me.LabelStaticDatum = New System.Windows.Forms.Label()
        Me.ComboBoxDatum = New System.Windows.Forms.ComboBox()
        Me.LabelStaticProj = New System.Windows.Forms.Label()
        Me.ComboBoxProjektion = New System.Windows.Forms.ComboBox()
        Me.ButtonSave = New System.Windows.Forms.Button()
        Me.ComboBoxUnit = New System.Windows.Forms.ComboBox()
        Me.LabelStaticUnit = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'LabelStaticTyp
        '
        Me.LabelStaticTyp.AutoSize = True
        Me.LabelStaticTyp.Location = New System.Drawing.Point(26, 23)
        Me.LabelStaticTyp.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LabelStaticTyp.Name = "LabelStaticTyp"
        Me.LabelStaticTyp.Size = New System.Drawing.Size(25, 13)
        Me.LabelStaticTyp.TabIndex = 0
        Me.LabelStaticTyp.Text = "Typ"
        '
        'ComboBoxTyp
        '
        Me.ComboBoxTyp.FormattingEnabled = True
        Me.ComboBoxTyp.Location = New System.Drawing.Point(111, 20)
        Me.ComboBoxTyp.Margin = New System.Windows.Forms.Padding(2)
        Me.ComboBoxTyp.Name = "ComboBoxTyp"
        Me.ComboBoxTyp.Size = New System.Drawing.Size(100, 21)
        Me.ComboBoxTyp.TabIndex = 1
        '
        'LabelStaticMeridian
        '
        Me.LabelStaticMeridian.AutoSize = True
        Me.LabelStaticMeridian.Location = New System.Drawing.Point(26, 87)
        Me.LabelStaticMeridian.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LabelStaticMeridian.Name = "LabelStaticMeridian"
        Me.LabelStaticMeridian.Size = New System.Drawing.Size(75, 13)
        Me.LabelStaticMeridian.TabIndex = 4
        Me.LabelStaticMeridian.Text = "Hauptmeridian"
        '
        'TextBoxMeridian
        '
        Me.TextBoxMeridian.Location = New System.Drawing.Point(111, 84)
        Me.TextBoxMeridian.Margin = New System.Windows.Forms.Padding(2)
        Me.TextBoxMeridian.Name = "TextBoxMeridian"
        Me.TextBoxMeridian.Size = New System.Drawing.Size(50, 20)
        Me.TextBoxMeridian.TabIndex = 5
        '
        'LabelStaticDatum
        '
        Me.LabelStaticDatum.AutoSize = True
        Me.LabelStaticDatum.Location = New System.Drawing.Point(26, 151)
        Me.LabelStaticDatum.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LabelStaticDatum.Name = "LabelStaticDatum"
        Me.LabelStaticDatum.Size = New System.Drawing.Size(38, 13)
        Me.LabelStaticDatum.TabIndex = 8
        Me.LabelStaticDatum.Text = "Datum"
        '
        'ComboBoxDatum
        '
        Me.ComboBoxDatum.FormattingEnabled = True
        Me.ComboBoxDatum.Location = New System.Drawing.Point(111, 148)
        Me.ComboBoxDatum.Margin = New System.Windows.Forms.Padding(2)
        Me.ComboBoxDatum.Name = "ComboBoxDatum"
        Me.ComboBoxDatum.Size = New System.Drawing.Size(100, 21)
        Me.ComboBoxDatum.TabIndex = 9
        '
        'LabelStaticProj
        '
        Me.LabelStaticProj.AutoSize = True
        Me.LabelStaticProj.Location = New System.Drawing.Point(26, 55)
        Me.LabelStaticProj.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LabelStaticProj.Name = "LabelStaticProj"
        Me.LabelStaticProj.Size = New System.Drawing.Size(54, 13)
        Me.LabelStaticProj.TabIndex = 2
        Me.LabelStaticProj.Text = "Projektion"
        '
        'ComboBoxProjektion
        '
        Me.ComboBoxProjektion.FormattingEnabled = True
        Me.ComboBoxProjektion.Location = New System.Drawing.Point(111, 52)
        Me.ComboBoxProjektion.Margin = New System.Windows.Forms.Padding(2)
        Me.ComboBoxProjektion.Name = "ComboBoxProjektion"
        Me.ComboBoxProjektion.Size = New System.Drawing.Size(100, 21)
        Me.ComboBoxProjektion.TabIndex = 3
        '
        'ButtonSave
        '
        Me.ButtonSave.Location = New System.Drawing.Point(111, 191)
        Me.ButtonSave.Margin = New System.Windows.Forms.Padding(2)
        Me.ButtonSave.Name = "ButtonSave"
        Me.ButtonSave.Size = New System.Drawing.Size(100, 36)
        Me.ButtonSave.TabIndex = 10
        Me.ButtonSave.Text = "Speichern"
        Me.ButtonSave.UseVisualStyleBackColor = True
        '
        'ComboBoxUnit
        '
        Me.ComboBoxUnit.FormattingEnabled = True
        Me.ComboBoxUnit.Location = New System.Drawing.Point(111, 116)
        Me.ComboBoxUnit.Name = "ComboBoxUnit"
        Me.ComboBoxUnit.Size = New System.Drawing.Size(65, 21)
        Me.ComboBoxUnit.TabIndex = 7
        '
        'LabelStaticUnit
        '
        Me.LabelStaticUnit.AutoSize = True
        Me.LabelStaticUnit.Location = New System.Drawing.Point(26, 119)
        Me.LabelStaticUnit.Name = "LabelStaticUnit"
        Me.LabelStaticUnit.Size = New System.Drawing.Size(39, 13)
        Me.LabelStaticUnit.TabIndex = 6
        Me.LabelStaticUnit.Text = "Einheit"
        '
        'FormRefSystem
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(230, 248)
        Me.Controls.Add(Me.LabelStaticUnit)
        Me.Controls.Add(Me.ComboBoxUnit)
        Me.Controls.Add(Me.ButtonSave)
        Me.Controls.Add(Me.ComboBoxProjektion)
        Me.Controls.Add(Me.LabelStaticProj)
        Me.Controls.Add(Me.ComboBoxDatum)
        Me.Controls.Add(Me.LabelStaticDatum)
        Me.Controls.Add(Me.TextBoxMeridian)
        Me.Controls.Add(Me.LabelStaticMeridian)
        Me.Controls.Add(Me.ComboBoxTyp)
        Me.Controls.Add(Me.LabelStaticTyp)
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.Name = "FormRefSystem"
        Me.Text = "Referenzsystem"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LabelStaticTyp As System.Windows.Forms.Label
    Friend WithEvents ComboBoxTyp As System.Windows.Forms.ComboBox
    Friend WithEvents LabelStaticMeridian As System.Windows.Forms.Label
    Friend WithEvents TextBoxMeridian As System.Windows.Forms.TextBox
    Friend WithEvents LabelStaticDatum As System.Windows.Forms.Label
    Friend WithEvents ComboBoxDatum As System.Windows.Forms.ComboBox
    Friend WithEvents LabelStaticProj As System.Windows.Forms.Label
    Friend WithEvents ComboBoxProjektion As System.Windows.Forms.ComboBox
    Friend WithEvents ButtonSave As System.Windows.Forms.Button
    Friend WithEvents ComboBoxUnit As System.Windows.Forms.ComboBox
    Friend WithEvents LabelStaticUnit As System.Windows.Forms.Label
End Class

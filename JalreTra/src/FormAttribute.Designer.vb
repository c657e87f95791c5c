<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormAttribute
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormAttribute))
        Me.DataGridViewAttr = New System.Windows.Forms.DataGridView()
        Me.ColumnAttrName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColumnAttrValue = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.LabelGraphTyp = New System.Windows.Forms.Label()
        Me.LabelStaticID = New System.Windows.Forms.Label()
        Me.LabelID = New System.Windows.Forms.Label()
        Me.LabelStaticName = New System.Windows.Forms.Label()
        Me.LabelName = New System.Windows.Forms.Label()
        Me.LabelStaticXNref = New System.Windows.Forms.Label()
        Me.LabelXNref = New System.Windows.Forms.Label()
        Me.LabelStaticYNref = New System.Windows.Forms.Label()
        Me.LabelYNref = New System.Windows.Forms.Label()
        Me.LabelStaticCol = New System.Windows.Forms.Label()
        Me.ComboBoxColor = New System.Windows.Forms.ComboBox()
        Me.LabelStaticLtypPsize = New System.Windows.Forms.Label()
        Me.ComboBoxLtypPsize = New System.Windows.Forms.ComboBox()
        Me.LabelStaticLayer = New System.Windows.Forms.Label()
        Me.ComboBoxLayer = New System.Windows.Forms.ComboBox()
        Me.LabelStaticClass = New System.Windows.Forms.Label()
        Me.LabelClass = New System.Windows.Forms.Label()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.ButtonSave = New System.Windows.Forms.Button()
        Me.ButtonChangeClass = New System.Windows.Forms.Button()
        Me.ListBoxChangClass = New System.Windows.Forms.ListBox()
        Me.LabelVirtuellGraphTyp = New System.Windows.Forms.Label()
        Me.LabelStaticLaengeFlaeche = New System.Windows.Forms.Label()
        Me.LabelLaengeFlaeche = New System.Windows.Forms.Label()
        CType(Me.DataGridViewAttr, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DataGridViewAttr
        '
        Me.DataGridViewAttr.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridViewAttr.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ColumnAttrName, Me.ColumnAttrValue})
        Me.DataGridViewAttr.Location = New System.Drawing.Point(27, 311)
        Me.DataGridViewAttr.Name = "DataGridViewAttr"
        Me.DataGridViewAttr.RowTemplate.Height = 24
        Me.DataGridViewAttr.Size = New System.Drawing.Size(260, 207)
        Me.DataGridViewAttr.TabIndex = 0
        '
        'ColumnAttrName
        '
        Me.ColumnAttrName.HeaderText = "Attributname"
        Me.ColumnAttrName.Name = "ColumnAttrName"
        '
        'ColumnAttrValue
        '
        Me.ColumnAttrValue.HeaderText = "Attributwert"
        Me.ColumnAttrValue.Name = "ColumnAttrValue"
        '
        'LabelGraphTyp
        '
        Me.LabelGraphTyp.AutoSize = True
        Me.LabelGraphTyp.Location = New System.Drawing.Point(25, 21)
        Me.LabelGraphTyp.Name = "LabelGraphTyp"
        Me.LabelGraphTyp.Size = New System.Drawing.Size(85, 13)
        Me.LabelGraphTyp.TabIndex = 1
        Me.LabelGraphTyp.Text = "Graphischer Typ"
        '
        'LabelStaticID
        '
        Me.LabelStaticID.AutoSize = True
        Me.LabelStaticID.Location = New System.Drawing.Point(75, 60)
        Me.LabelStaticID.Name = "LabelStaticID"
        Me.LabelStaticID.Size = New System.Drawing.Size(18, 13)
        Me.LabelStaticID.TabIndex = 2
        Me.LabelStaticID.Text = "ID"
        '
        'LabelID
        '
        Me.LabelID.AutoSize = True
        Me.LabelID.BackColor = System.Drawing.SystemColors.Info
        Me.LabelID.Location = New System.Drawing.Point(174, 60)
        Me.LabelID.Name = "LabelID"
        Me.LabelID.Size = New System.Drawing.Size(18, 13)
        Me.LabelID.TabIndex = 3
        Me.LabelID.Text = "ID"
        '
        'LabelStaticName
        '
        Me.LabelStaticName.AutoSize = True
        Me.LabelStaticName.Location = New System.Drawing.Point(75, 84)
        Me.LabelStaticName.Name = "LabelStaticName"
        Me.LabelStaticName.Size = New System.Drawing.Size(35, 13)
        Me.LabelStaticName.TabIndex = 4
        Me.LabelStaticName.Text = "Name"
        '
        'LabelName
        '
        Me.LabelName.AutoSize = True
        Me.LabelName.BackColor = System.Drawing.SystemColors.Info
        Me.LabelName.Location = New System.Drawing.Point(174, 84)
        Me.LabelName.Name = "LabelName"
        Me.LabelName.Size = New System.Drawing.Size(35, 13)
        Me.LabelName.TabIndex = 5
        Me.LabelName.Text = "Name"
        '
        'LabelStaticXNref
        '
        Me.LabelStaticXNref.AutoSize = True
        Me.LabelStaticXNref.Location = New System.Drawing.Point(75, 109)
        Me.LabelStaticXNref.Name = "LabelStaticXNref"
        Me.LabelStaticXNref.Size = New System.Drawing.Size(39, 13)
        Me.LabelStaticXNref.TabIndex = 6
        Me.LabelStaticXNref.Text = "X/Nref"
        '
        'LabelXNref
        '
        Me.LabelXNref.AutoSize = True
        Me.LabelXNref.BackColor = System.Drawing.SystemColors.Info
        Me.LabelXNref.Location = New System.Drawing.Point(174, 109)
        Me.LabelXNref.Name = "LabelXNref"
        Me.LabelXNref.Size = New System.Drawing.Size(39, 13)
        Me.LabelXNref.TabIndex = 7
        Me.LabelXNref.Text = "X/Nref"
        '
        'LabelStaticYNref
        '
        Me.LabelStaticYNref.AutoSize = True
        Me.LabelStaticYNref.Location = New System.Drawing.Point(75, 133)
        Me.LabelStaticYNref.Name = "LabelStaticYNref"
        Me.LabelStaticYNref.Size = New System.Drawing.Size(39, 13)
        Me.LabelStaticYNref.TabIndex = 8
        Me.LabelStaticYNref.Text = "Y/Nref"
        '
        'LabelYNref
        '
        Me.LabelYNref.AutoSize = True
        Me.LabelYNref.BackColor = System.Drawing.SystemColors.Info
        Me.LabelYNref.Location = New System.Drawing.Point(174, 133)
        Me.LabelYNref.Name = "LabelYNref"
        Me.LabelYNref.Size = New System.Drawing.Size(39, 13)
        Me.LabelYNref.TabIndex = 9
        Me.LabelYNref.Text = "Y/Nref"
        '
        'LabelStaticCol
        '
        Me.LabelStaticCol.AutoSize = True
        Me.LabelStaticCol.Location = New System.Drawing.Point(75, 182)
        Me.LabelStaticCol.Name = "LabelStaticCol"
        Me.LabelStaticCol.Size = New System.Drawing.Size(34, 13)
        Me.LabelStaticCol.TabIndex = 10
        Me.LabelStaticCol.Text = "Farbe"
        '
        'ComboBoxColor
        '
        Me.ComboBoxColor.FormattingEnabled = True
        Me.ComboBoxColor.Location = New System.Drawing.Point(173, 182)
        Me.ComboBoxColor.Name = "ComboBoxColor"
        Me.ComboBoxColor.Size = New System.Drawing.Size(114, 21)
        Me.ComboBoxColor.TabIndex = 11
        '
        'LabelStaticLtypPsize
        '
        Me.LabelStaticLtypPsize.AutoSize = True
        Me.LabelStaticLtypPsize.Location = New System.Drawing.Point(75, 206)
        Me.LabelStaticLtypPsize.Name = "LabelStaticLtypPsize"
        Me.LabelStaticLtypPsize.Size = New System.Drawing.Size(57, 13)
        Me.LabelStaticLtypPsize.TabIndex = 12
        Me.LabelStaticLtypPsize.Text = "Ltyp/Psize"
        '
        'ComboBoxLtypPsize
        '
        Me.ComboBoxLtypPsize.FormattingEnabled = True
        Me.ComboBoxLtypPsize.Location = New System.Drawing.Point(173, 206)
        Me.ComboBoxLtypPsize.Name = "ComboBoxLtypPsize"
        Me.ComboBoxLtypPsize.Size = New System.Drawing.Size(114, 21)
        Me.ComboBoxLtypPsize.TabIndex = 13
        '
        'LabelStaticLayer
        '
        Me.LabelStaticLayer.AutoSize = True
        Me.LabelStaticLayer.Location = New System.Drawing.Point(75, 231)
        Me.LabelStaticLayer.Name = "LabelStaticLayer"
        Me.LabelStaticLayer.Size = New System.Drawing.Size(33, 13)
        Me.LabelStaticLayer.TabIndex = 14
        Me.LabelStaticLayer.Text = "Layer"
        '
        'ComboBoxLayer
        '
        Me.ComboBoxLayer.FormattingEnabled = True
        Me.ComboBoxLayer.Location = New System.Drawing.Point(173, 231)
        Me.ComboBoxLayer.Name = "ComboBoxLayer"
        Me.ComboBoxLayer.Size = New System.Drawing.Size(114, 21)
        Me.ComboBoxLayer.TabIndex = 15
        '
        'LabelStaticClass
        '
        Me.LabelStaticClass.AutoSize = True
        Me.LabelStaticClass.Location = New System.Drawing.Point(75, 255)
        Me.LabelStaticClass.Name = "LabelStaticClass"
        Me.LabelStaticClass.Size = New System.Drawing.Size(50, 13)
        Me.LabelStaticClass.TabIndex = 16
        Me.LabelStaticClass.Text = "Objektart"
        '
        'LabelClass
        '
        Me.LabelClass.AutoSize = True
        Me.LabelClass.BackColor = System.Drawing.SystemColors.Info
        Me.LabelClass.Location = New System.Drawing.Point(174, 255)
        Me.LabelClass.Name = "LabelClass"
        Me.LabelClass.Size = New System.Drawing.Size(50, 13)
        Me.LabelClass.TabIndex = 17
        Me.LabelClass.Text = "Objektart"
        '
        'ButtonOK
        '
        Me.ButtonOK.Location = New System.Drawing.Point(234, 534)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(53, 29)
        Me.ButtonOK.TabIndex = 18
        Me.ButtonOK.Text = "OK"
        Me.ButtonOK.UseVisualStyleBackColor = True
        '
        'ButtonSave
        '
        Me.ButtonSave.Location = New System.Drawing.Point(141, 534)
        Me.ButtonSave.Name = "ButtonSave"
        Me.ButtonSave.Size = New System.Drawing.Size(67, 29)
        Me.ButtonSave.TabIndex = 19
        Me.ButtonSave.Text = "Speichern"
        Me.ButtonSave.UseVisualStyleBackColor = True
        '
        'ButtonChangeClass
        '
        Me.ButtonChangeClass.Location = New System.Drawing.Point(27, 534)
        Me.ButtonChangeClass.Name = "ButtonChangeClass"
        Me.ButtonChangeClass.Size = New System.Drawing.Size(110, 29)
        Me.ButtonChangeClass.TabIndex = 20
        Me.ButtonChangeClass.Text = "Objektart setzen"
        Me.ButtonChangeClass.UseVisualStyleBackColor = True
        '
        'ListBoxChangClass
        '
        Me.ListBoxChangClass.FormattingEnabled = True
        Me.ListBoxChangClass.Location = New System.Drawing.Point(173, 271)
        Me.ListBoxChangClass.Name = "ListBoxChangClass"
        Me.ListBoxChangClass.Size = New System.Drawing.Size(114, 17)
        Me.ListBoxChangClass.TabIndex = 21
        '
        'LabelVirtuellGraphTyp
        '
        Me.LabelVirtuellGraphTyp.AutoSize = True
        Me.LabelVirtuellGraphTyp.Location = New System.Drawing.Point(174, 21)
        Me.LabelVirtuellGraphTyp.Name = "LabelVirtuellGraphTyp"
        Me.LabelVirtuellGraphTyp.Size = New System.Drawing.Size(87, 13)
        Me.LabelVirtuellGraphTyp.TabIndex = 22
        Me.LabelVirtuellGraphTyp.Text = "virtuell GraphTyp"
        '
        'LabelStaticLaengeFlaeche
        '
        Me.LabelStaticLaengeFlaeche.AutoSize = True
        Me.LabelStaticLaengeFlaeche.Location = New System.Drawing.Point(75, 158)
        Me.LabelStaticLaengeFlaeche.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LabelStaticLaengeFlaeche.Name = "LabelStaticLaengeFlaeche"
        Me.LabelStaticLaengeFlaeche.Size = New System.Drawing.Size(74, 13)
        Me.LabelStaticLaengeFlaeche.TabIndex = 23
        Me.LabelStaticLaengeFlaeche.Text = "Länge/Fläche"
        '
        'LabelLaengeFlaeche
        '
        Me.LabelLaengeFlaeche.AutoSize = True
        Me.LabelLaengeFlaeche.BackColor = System.Drawing.SystemColors.Info
        Me.LabelLaengeFlaeche.Location = New System.Drawing.Point(174, 158)
        Me.LabelLaengeFlaeche.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LabelLaengeFlaeche.Name = "LabelLaengeFlaeche"
        Me.LabelLaengeFlaeche.Size = New System.Drawing.Size(74, 13)
        Me.LabelLaengeFlaeche.TabIndex = 24
        Me.LabelLaengeFlaeche.Text = "Länge/Fläche"
        '
        'FormAttribute
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(306, 584)
        Me.Controls.Add(Me.LabelLaengeFlaeche)
        Me.Controls.Add(Me.LabelStaticLaengeFlaeche)
        Me.Controls.Add(Me.LabelVirtuellGraphTyp)
        Me.Controls.Add(Me.ListBoxChangClass)
        Me.Controls.Add(Me.ButtonChangeClass)
        Me.Controls.Add(Me.ButtonSave)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.LabelClass)
        Me.Controls.Add(Me.LabelStaticClass)
        Me.Controls.Add(Me.ComboBoxLayer)
        Me.Controls.Add(Me.LabelStaticLayer)
        Me.Controls.Add(Me.ComboBoxLtypPsize)
        Me.Controls.Add(Me.LabelStaticLtypPsize)
        Me.Controls.Add(Me.ComboBoxColor)
        Me.Controls.Add(Me.LabelStaticCol)
        Me.Controls.Add(Me.LabelYNref)
        Me.Controls.Add(Me.LabelStaticYNref)
        Me.Controls.Add(Me.LabelXNref)
        Me.Controls.Add(Me.LabelStaticXNref)
        Me.Controls.Add(Me.LabelName)
        Me.Controls.Add(Me.LabelStaticName)
        Me.Controls.Add(Me.LabelID)
        Me.Controls.Add(Me.LabelStaticID)
        Me.Controls.Add(Me.LabelGraphTyp)
        Me.Controls.Add(Me.DataGridViewAttr)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FormAttribute"
        Me.Text = "Attribute"
        CType(Me.DataGridViewAttr, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents DataGridViewAttr As System.Windows.Forms.DataGridView
    Friend WithEvents ColumnAttrName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColumnAttrValue As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents LabelGraphTyp As System.Windows.Forms.Label
    Friend WithEvents LabelStaticID As System.Windows.Forms.Label
    Friend WithEvents LabelID As System.Windows.Forms.Label
    Friend WithEvents LabelStaticName As System.Windows.Forms.Label
    Friend WithEvents LabelName As System.Windows.Forms.Label
    Friend WithEvents LabelStaticXNref As System.Windows.Forms.Label
    Friend WithEvents LabelXNref As System.Windows.Forms.Label
    Friend WithEvents LabelStaticYNref As System.Windows.Forms.Label
    Friend WithEvents LabelYNref As System.Windows.Forms.Label
    Friend WithEvents LabelStaticCol As System.Windows.Forms.Label
    Friend WithEvents ComboBoxColor As System.Windows.Forms.ComboBox
    Friend WithEvents LabelStaticLtypPsize As System.Windows.Forms.Label
    Friend WithEvents ComboBoxLtypPsize As System.Windows.Forms.ComboBox
    Friend WithEvents LabelStaticLayer As System.Windows.Forms.Label
    Friend WithEvents ComboBoxLayer As System.Windows.Forms.ComboBox
    Friend WithEvents LabelStaticClass As System.Windows.Forms.Label
    Friend WithEvents LabelClass As System.Windows.Forms.Label
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents ButtonSave As System.Windows.Forms.Button
    Friend WithEvents ButtonChangeClass As System.Windows.Forms.Button
    Friend WithEvents ListBoxChangClass As System.Windows.Forms.ListBox
    Friend WithEvents LabelVirtuellGraphTyp As System.Windows.Forms.Label
    Friend WithEvents LabelStaticLaengeFlaeche As System.Windows.Forms.Label
    Friend WithEvents LabelLaengeFlaeche As System.Windows.Forms.Label
End Class

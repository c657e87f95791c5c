<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormVKtransform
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.LabelCoordType = New System.Windows.Forms.Label
        Me.ComboBoxCoordType = New System.Windows.Forms.ComboBox
        Me.GroupBoxIdenticalPoints = New System.Windows.Forms.GroupBox
        Me.LabelIdentPntSys1 = New System.Windows.Forms.Label
        Me.TextBoxIdPntXsys1 = New System.Windows.Forms.TextBox
        Me.TextBoxIdPntYsys1 = New System.Windows.Forms.TextBox
        Me.LabelIdentPntSys2 = New System.Windows.Forms.Label
        Me.TextBoxIdPntXsys2 = New System.Windows.Forms.TextBox
        Me.TextBoxIdPntYsys2 = New System.Windows.Forms.TextBox
        Me.ButtonIdPntPick = New System.Windows.Forms.Button
        Me.ButtonIdPntAdd = New System.Windows.Forms.Button
        Me.DataGridViewIdentPnt = New System.Windows.Forms.DataGridView
        Me.ButtonCalcTrafoPar = New System.Windows.Forms.Button
        Me.LabelTrafoPar = New System.Windows.Forms.Label
        Me.LabelMeasPntNum = New System.Windows.Forms.Label
        Me.TextBoxMeasPntNum = New System.Windows.Forms.TextBox
        Me.LabelMeasPntXorDist = New System.Windows.Forms.Label
        Me.TextBoxMeasPntXorDist = New System.Windows.Forms.TextBox
        Me.LabelMeasPntYorDir = New System.Windows.Forms.Label
        Me.TextBoxMeasPntYorDir = New System.Windows.Forms.TextBox
        Me.LabelMeasPntHeight = New System.Windows.Forms.Label
        Me.TextBoxMeasPntHeight = New System.Windows.Forms.TextBox
        Me.ButtonMeasPntAdd = New System.Windows.Forms.Button
        Me.ButtonMeasPntLoadPick = New System.Windows.Forms.Button
        Me.DataGridViewMeasPnt = New System.Windows.Forms.DataGridView
        Me.ButtonCalcNewPnts = New System.Windows.Forms.Button
        Me.ButtonMeasPntSave = New System.Windows.Forms.Button
        Me.GroupBoxNewPoints = New System.Windows.Forms.GroupBox
        Me.ButtonOK = New System.Windows.Forms.Button
        Me.IdSys1X = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.IdSys1Y = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.IdSys2X = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.IdSys2Y = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.IdResX = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.IdResY = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.MeasNr = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.MeasXorDist = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.MeasYorDir = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.MeasHeight = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.NewX = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.NewY = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.GroupBoxIdenticalPoints.SuspendLayout()
        Me.GroupBoxNewPoints.SuspendLayout()
        CType(Me.DataGridViewIdentPnt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridViewMeasPnt, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DataGridViewCellStyle1
        '
        DataGridViewCellStyle1.Format = "0.0"
        '
        'DataGridViewCellStyle2
        '
        DataGridViewCellStyle2.Format = "0.000"
        '
        'LabelCoordType
        '
        Me.LabelCoordType.AutoSize = True
        Me.LabelCoordType.Location = New System.Drawing.Point(12, 14)
        Me.LabelCoordType.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LabelCoordType.Name = "LabelCoordType"
        Me.LabelCoordType.Size = New System.Drawing.Size(155, 13)
        Me.LabelCoordType.TabIndex = 0
        Me.LabelCoordType.Text = "Bitte Koordinaten-Typ wählen!"
        '
        'ComboBoxCoordType
        '
        Me.ComboBoxCoordType.FormattingEnabled = True
        Me.ComboBoxCoordType.Location = New System.Drawing.Point(200, 11)
        Me.ComboBoxCoordType.Margin = New System.Windows.Forms.Padding(2)
        Me.ComboBoxCoordType.Name = "ComboBoxCoordType"
        Me.ComboBoxCoordType.Size = New System.Drawing.Size(210, 21)
        Me.ComboBoxCoordType.TabIndex = 1
        '
        'LabelIdentPntSys1
        '
        Me.LabelIdentPntSys1.AutoSize = True
        Me.LabelIdentPntSys1.Location = New System.Drawing.Point(8, 20)
        Me.LabelIdentPntSys1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LabelIdentPntSys1.Name = "LabelIdentPntSys1"
        Me.LabelIdentPntSys1.Size = New System.Drawing.Size(190, 13)
        Me.LabelIdentPntSys1.TabIndex = 0
        Me.LabelIdentPntSys1.Text = "Mess-System: X (Rechts) / Y (Hoch)"
        '
        'TextBoxIdPntXsys1
        '
        Me.TextBoxIdPntXsys1.Location = New System.Drawing.Point(10, 38)
        Me.TextBoxIdPntXsys1.Margin = New System.Windows.Forms.Padding(2)
        Me.TextBoxIdPntXsys1.Name = "TextBoxIdPntXsys1"
        Me.TextBoxIdPntXsys1.Size = New System.Drawing.Size(100, 20)
        Me.TextBoxIdPntXsys1.TabIndex = 1
        '
        'TextBoxIdPntYsys1
        '
        Me.TextBoxIdPntYsys1.Location = New System.Drawing.Point(114, 38)
        Me.TextBoxIdPntYsys1.Margin = New System.Windows.Forms.Padding(2)
        Me.TextBoxIdPntYsys1.Name = "TextBoxIdPntYsys1"
        Me.TextBoxIdPntYsys1.Size = New System.Drawing.Size(100, 20)
        Me.TextBoxIdPntYsys1.TabIndex = 2
        '
        'LabelIdentPntSys2
        '
        Me.LabelIdentPntSys2.AutoSize = True
        Me.LabelIdentPntSys2.Location = New System.Drawing.Point(230, 20)
        Me.LabelIdentPntSys2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LabelIdentPntSys2.Name = "LabelIdentPntSys2"
        Me.LabelIdentPntSys2.Size = New System.Drawing.Size(180, 13)
        Me.LabelIdentPntSys2.TabIndex = 3
        Me.LabelIdentPntSys2.Text = "GIS-System: X (Rechts) / Y (Hoch)"
        '
        'TextBoxIdPntXsys2
        '
        Me.TextBoxIdPntXsys2.Location = New System.Drawing.Point(232, 38)
        Me.TextBoxIdPntXsys2.Margin = New System.Windows.Forms.Padding(2)
        Me.TextBoxIdPntXsys2.Name = "TextBoxIdPntXsys2"
        Me.TextBoxIdPntXsys2.Size = New System.Drawing.Size(100, 20)
        Me.TextBoxIdPntXsys2.TabIndex = 4
        '
        'TextBoxIdPntYsys2
        '
        Me.TextBoxIdPntYsys2.Location = New System.Drawing.Point(336, 38)
        Me.TextBoxIdPntYsys2.Margin = New System.Windows.Forms.Padding(2)
        Me.TextBoxIdPntYsys2.Name = "TextBoxIdPntYsys2"
        Me.TextBoxIdPntYsys2.Size = New System.Drawing.Size(100, 20)
        Me.TextBoxIdPntYsys2.TabIndex = 5
        '
        'ButtonIdPntPick
        '
        Me.ButtonIdPntPick.Location = New System.Drawing.Point(455, 33)
        Me.ButtonIdPntPick.Margin = New System.Windows.Forms.Padding(2)
        Me.ButtonIdPntPick.Name = "ButtonIdPntPick"
        Me.ButtonIdPntPick.Size = New System.Drawing.Size(100, 27)
        Me.ButtonIdPntPick.TabIndex = 6
        Me.ButtonIdPntPick.Text = "Pick Festpkt."
        Me.ButtonIdPntPick.UseVisualStyleBackColor = True
        '
        'ButtonIdPntAdd
        '
        Me.ButtonIdPntAdd.Location = New System.Drawing.Point(455, 65)
        Me.ButtonIdPntAdd.Margin = New System.Windows.Forms.Padding(2)
        Me.ButtonIdPntAdd.Name = "ButtonIdPntAdd"
        Me.ButtonIdPntAdd.Size = New System.Drawing.Size(100, 27)
        Me.ButtonIdPntAdd.TabIndex = 7
        Me.ButtonIdPntAdd.Text = "Hinzufügen"
        Me.ButtonIdPntAdd.UseVisualStyleBackColor = True
        '
        'DataGridViewIdentPnt
        '
        Me.DataGridViewIdentPnt.AllowUserToAddRows = False
        Me.DataGridViewIdentPnt.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridViewIdentPnt.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.IdSys1X, Me.IdSys1Y, Me.IdSys2X, Me.IdSys2Y, Me.IdResX, Me.IdResY})
        Me.DataGridViewIdentPnt.Location = New System.Drawing.Point(10, 100)
        Me.DataGridViewIdentPnt.Margin = New System.Windows.Forms.Padding(2)
        Me.DataGridViewIdentPnt.Name = "DataGridViewIdentPnt"
        Me.DataGridViewIdentPnt.RowHeadersWidth = 25
        Me.DataGridViewIdentPnt.RowTemplate.Height = 24
        Me.DataGridViewIdentPnt.Size = New System.Drawing.Size(545, 150)
        Me.DataGridViewIdentPnt.TabIndex = 8
        '
        'ButtonCalcTrafoPar
        '
        Me.ButtonCalcTrafoPar.Location = New System.Drawing.Point(10, 258)
        Me.ButtonCalcTrafoPar.Margin = New System.Windows.Forms.Padding(2)
        Me.ButtonCalcTrafoPar.Name = "ButtonCalcTrafoPar"
        Me.ButtonCalcTrafoPar.Size = New System.Drawing.Size(140, 27)
        Me.ButtonCalcTrafoPar.TabIndex = 9
        Me.ButtonCalcTrafoPar.Text = "Parameter berechnen"
        Me.ButtonCalcTrafoPar.UseVisualStyleBackColor = True
        '
        'LabelTrafoPar
        '
        Me.LabelTrafoPar.AutoSize = True
        Me.LabelTrafoPar.Location = New System.Drawing.Point(160, 265)
        Me.LabelTrafoPar.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LabelTrafoPar.Name = "LabelTrafoPar"
        Me.LabelTrafoPar.Size = New System.Drawing.Size(10, 13)
        Me.LabelTrafoPar.TabIndex = 10
        Me.LabelTrafoPar.Text = ""
        '
        'LabelMeasPntNum
        '
        Me.LabelMeasPntNum.AutoSize = True
        Me.LabelMeasPntNum.Location = New System.Drawing.Point(8, 20)
        Me.LabelMeasPntNum.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LabelMeasPntNum.Name = "LabelMeasPntNum"
        Me.LabelMeasPntNum.Size = New System.Drawing.Size(96, 13)
        Me.LabelMeasPntNum.TabIndex = 0
        Me.LabelMeasPntNum.Text = "Nummer (optional)"
        '
        'TextBoxMeasPntNum
        '
        Me.TextBoxMeasPntNum.Location = New System.Drawing.Point(10, 38)
        Me.TextBoxMeasPntNum.Margin = New System.Windows.Forms.Padding(2)
        Me.TextBoxMeasPntNum.Name = "TextBoxMeasPntNum"
        Me.TextBoxMeasPntNum.Size = New System.Drawing.Size(80, 20)
        Me.TextBoxMeasPntNum.TabIndex = 1
        '
        'LabelMeasPntXorDist
        '
        Me.LabelMeasPntXorDist.AutoSize = True
        Me.LabelMeasPntXorDist.Location = New System.Drawing.Point(100, 20)
        Me.LabelMeasPntXorDist.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LabelMeasPntXorDist.Name = "LabelMeasPntXorDist"
        Me.LabelMeasPntXorDist.Size = New System.Drawing.Size(57, 13)
        Me.LabelMeasPntXorDist.TabIndex = 2
        Me.LabelMeasPntXorDist.Text = "X (Rechts)"
        '
        'TextBoxMeasPntXorDist
        '
        Me.TextBoxMeasPntXorDist.Location = New System.Drawing.Point(102, 38)
        Me.TextBoxMeasPntXorDist.Margin = New System.Windows.Forms.Padding(2)
        Me.TextBoxMeasPntXorDist.Name = "TextBoxMeasPntXorDist"
        Me.TextBoxMeasPntXorDist.Size = New System.Drawing.Size(100, 20)
        Me.TextBoxMeasPntXorDist.TabIndex = 3
        '
        'LabelMeasPntYorDir
        '
        Me.LabelMeasPntYorDir.AutoSize = True
        Me.LabelMeasPntYorDir.Location = New System.Drawing.Point(204, 20)
        Me.LabelMeasPntYorDir.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LabelMeasPntYorDir.Name = "LabelMeasPntYorDir"
        Me.LabelMeasPntYorDir.Size = New System.Drawing.Size(49, 13)
        Me.LabelMeasPntYorDir.TabIndex = 4
        Me.LabelMeasPntYorDir.Text = "Y (Hoch)"
        '
        'TextBoxMeasPntYorDir
        '
        Me.TextBoxMeasPntYorDir.Location = New System.Drawing.Point(206, 38)
        Me.TextBoxMeasPntYorDir.Margin = New System.Windows.Forms.Padding(2)
        Me.TextBoxMeasPntYorDir.Name = "TextBoxMeasPntYorDir"
        Me.TextBoxMeasPntYorDir.Size = New System.Drawing.Size(100, 20)
        Me.TextBoxMeasPntYorDir.TabIndex = 5
        '
        'LabelMeasPntHeight
        '
        Me.LabelMeasPntHeight.AutoSize = True
        Me.LabelMeasPntHeight.Location = New System.Drawing.Point(316, 20)
        Me.LabelMeasPntHeight.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LabelMeasPntHeight.Name = "LabelMeasPntHeight"
        Me.LabelMeasPntHeight.Size = New System.Drawing.Size(83, 13)
        Me.LabelMeasPntHeight.TabIndex = 6
        Me.LabelMeasPntHeight.Text = "Höhe (optional)"
        '
        'TextBoxMeasPntHeight
        '
        Me.TextBoxMeasPntHeight.Location = New System.Drawing.Point(318, 38)
        Me.TextBoxMeasPntHeight.Margin = New System.Windows.Forms.Padding(2)
        Me.TextBoxMeasPntHeight.Name = "TextBoxMeasPntHeight"
        Me.TextBoxMeasPntHeight.Size = New System.Drawing.Size(80, 20)
        Me.TextBoxMeasPntHeight.TabIndex = 7
        '
        'ButtonMeasPntAdd
        '
        Me.ButtonMeasPntAdd.Location = New System.Drawing.Point(455, 33)
        Me.ButtonMeasPntAdd.Margin = New System.Windows.Forms.Padding(2)
        Me.ButtonMeasPntAdd.Name = "ButtonMeasPntAdd"
        Me.ButtonMeasPntAdd.Size = New System.Drawing.Size(100, 27)
        Me.ButtonMeasPntAdd.TabIndex = 8
        Me.ButtonMeasPntAdd.Text = "Hinzufügen"
        Me.ButtonMeasPntAdd.UseVisualStyleBackColor = True
        '
        'ButtonMeasPntLoadPick
        '
        Me.ButtonMeasPntLoadPick.Location = New System.Drawing.Point(455, 65)
        Me.ButtonMeasPntLoadPick.Margin = New System.Windows.Forms.Padding(2)
        Me.ButtonMeasPntLoadPick.Name = "ButtonMeasPntLoadPick"
        Me.ButtonMeasPntLoadPick.Size = New System.Drawing.Size(100, 27)
        Me.ButtonMeasPntLoadPick.TabIndex = 9
        Me.ButtonMeasPntLoadPick.Text = "Aus Datei ..."
        Me.ButtonMeasPntLoadPick.UseVisualStyleBackColor = True
        '
        'DataGridViewMeasPnt
        '
        Me.DataGridViewMeasPnt.AllowUserToAddRows = False
        Me.DataGridViewMeasPnt.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridViewMeasPnt.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.MeasNr, Me.MeasXorDist, Me.MeasYorDir, Me.MeasHeight, Me.NewX, Me.NewY})
        Me.DataGridViewMeasPnt.Location = New System.Drawing.Point(10, 100)
        Me.DataGridViewMeasPnt.Margin = New System.Windows.Forms.Padding(2)
        Me.DataGridViewMeasPnt.Name = "DataGridViewMeasPnt"
        Me.DataGridViewMeasPnt.RowHeadersWidth = 25
        Me.DataGridViewMeasPnt.RowTemplate.Height = 24
        Me.DataGridViewMeasPnt.Size = New System.Drawing.Size(545, 150)
        Me.DataGridViewMeasPnt.TabIndex = 10
        '
        'ButtonCalcNewPnts
        '
        Me.ButtonCalcNewPnts.Location = New System.Drawing.Point(10, 258)
        Me.ButtonCalcNewPnts.Margin = New System.Windows.Forms.Padding(2)
        Me.ButtonCalcNewPnts.Name = "ButtonCalcNewPnts"
        Me.ButtonCalcNewPnts.Size = New System.Drawing.Size(140, 27)
        Me.ButtonCalcNewPnts.TabIndex = 11
        Me.ButtonCalcNewPnts.Text = "Neupunkte berechnen"
        Me.ButtonCalcNewPnts.UseVisualStyleBackColor = True
        '
        'ButtonMeasPntSave
        '
        Me.ButtonMeasPntSave.Location = New System.Drawing.Point(160, 258)
        Me.ButtonMeasPntSave.Margin = New System.Windows.Forms.Padding(2)
        Me.ButtonMeasPntSave.Name = "ButtonMeasPntSave"
        Me.ButtonMeasPntSave.Size = New System.Drawing.Size(100, 27)
        Me.ButtonMeasPntSave.TabIndex = 12
        Me.ButtonMeasPntSave.Text = "Speichern"
        Me.ButtonMeasPntSave.UseVisualStyleBackColor = True
        '
        'ButtonOK
        '
        Me.ButtonOK.Location = New System.Drawing.Point(522, 654)
        Me.ButtonOK.Margin = New System.Windows.Forms.Padding(2)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(60, 27)
        Me.ButtonOK.TabIndex = 4
        Me.ButtonOK.Text = "OK"
        Me.ButtonOK.UseVisualStyleBackColor = True
        '
        'GroupBoxIdenticalPoints
        '
        Me.GroupBoxIdenticalPoints.Controls.Add(Me.LabelTrafoPar)
        Me.GroupBoxIdenticalPoints.Controls.Add(Me.ButtonCalcTrafoPar)
        Me.GroupBoxIdenticalPoints.Controls.Add(Me.DataGridViewIdentPnt)
        Me.GroupBoxIdenticalPoints.Controls.Add(Me.ButtonIdPntAdd)
        Me.GroupBoxIdenticalPoints.Controls.Add(Me.ButtonIdPntPick)
        Me.GroupBoxIdenticalPoints.Controls.Add(Me.TextBoxIdPntYsys2)
        Me.GroupBoxIdenticalPoints.Controls.Add(Me.TextBoxIdPntXsys2)
        Me.GroupBoxIdenticalPoints.Controls.Add(Me.LabelIdentPntSys2)
        Me.GroupBoxIdenticalPoints.Controls.Add(Me.TextBoxIdPntYsys1)
        Me.GroupBoxIdenticalPoints.Controls.Add(Me.TextBoxIdPntXsys1)
        Me.GroupBoxIdenticalPoints.Controls.Add(Me.LabelIdentPntSys1)
        Me.GroupBoxIdenticalPoints.Location = New System.Drawing.Point(12, 42)
        Me.GroupBoxIdenticalPoints.Margin = New System.Windows.Forms.Padding(2)
        Me.GroupBoxIdenticalPoints.Name = "GroupBoxIdenticalPoints"
        Me.GroupBoxIdenticalPoints.Padding = New System.Windows.Forms.Padding(2)
        Me.GroupBoxIdenticalPoints.Size = New System.Drawing.Size(570, 295)
        Me.GroupBoxIdenticalPoints.TabIndex = 2
        Me.GroupBoxIdenticalPoints.TabStop = False
        Me.GroupBoxIdenticalPoints.Text = "Identische Punkte"
        '
        'GroupBoxNewPoints
        '
        Me.GroupBoxNewPoints.Controls.Add(Me.ButtonMeasPntSave)
        Me.GroupBoxNewPoints.Controls.Add(Me.ButtonCalcNewPnts)
        Me.GroupBoxNewPoints.Controls.Add(Me.DataGridViewMeasPnt)
        Me.GroupBoxNewPoints.Controls.Add(Me.ButtonMeasPntLoadPick)
        Me.GroupBoxNewPoints.Controls.Add(Me.ButtonMeasPntAdd)
        Me.GroupBoxNewPoints.Controls.Add(Me.TextBoxMeasPntHeight)
        Me.GroupBoxNewPoints.Controls.Add(Me.LabelMeasPntHeight)
        Me.GroupBoxNewPoints.Controls.Add(Me.TextBoxMeasPntYorDir)
        Me.GroupBoxNewPoints.Controls.Add(Me.LabelMeasPntYorDir)
        Me.GroupBoxNewPoints.Controls.Add(Me.TextBoxMeasPntXorDist)
        Me.GroupBoxNewPoints.Controls.Add(Me.LabelMeasPntXorDist)
        Me.GroupBoxNewPoints.Controls.Add(Me.TextBoxMeasPntNum)
        Me.GroupBoxNewPoints.Controls.Add(Me.LabelMeasPntNum)
        Me.GroupBoxNewPoints.Location = New System.Drawing.Point(12, 350)
        Me.GroupBoxNewPoints.Margin = New System.Windows.Forms.Padding(2)
        Me.GroupBoxNewPoints.Name = "GroupBoxNewPoints"
        Me.GroupBoxNewPoints.Padding = New System.Windows.Forms.Padding(2)
        Me.GroupBoxNewPoints.Size = New System.Drawing.Size(570, 295)
        Me.GroupBoxNewPoints.TabIndex = 3
        Me.GroupBoxNewPoints.TabStop = False
        Me.GroupBoxNewPoints.Text = "Neupunkte"
        '
        'IdSys1X
        '
        Me.IdSys1X.DefaultCellStyle = DataGridViewCellStyle2
        Me.IdSys1X.HeaderText = "X (Rechts)"
        Me.IdSys1X.Name = "IdSys1X"
        Me.IdSys1X.Width = 95
        '
        'IdSys1Y
        '
        Me.IdSys1Y.DefaultCellStyle = DataGridViewCellStyle2
        Me.IdSys1Y.HeaderText = "Y (Hoch)"
        Me.IdSys1Y.Name = "IdSys1Y"
        Me.IdSys1Y.Width = 95
        '
        'IdSys2X
        '
        Me.IdSys2X.HeaderText = "X (Rechts)"
        Me.IdSys2X.Name = "IdSys2X"
        Me.IdSys2X.Width = 105
        '
        'IdSys2Y
        '
        Me.IdSys2Y.HeaderText = "Y (Hoch)"
        Me.IdSys2Y.Name = "IdSys2Y"
        Me.IdSys2Y.Width = 105
        '
        'IdResX
        '
        Me.IdResX.DefaultCellStyle = DataGridViewCellStyle1
        Me.IdResX.HeaderText = "dX"
        Me.IdResX.Name = "IdResX"
        Me.IdResX.Width = 50
        '
        'IdResY
        '
        Me.IdResY.DefaultCellStyle = DataGridViewCellStyle1
        Me.IdResY.HeaderText = "dY"
        Me.IdResY.Name = "IdResY"
        Me.IdResY.Width = 50
        '
        'MeasNr
        '
        Me.MeasNr.HeaderText = "Nr."
        Me.MeasNr.Name = "MeasNr"
        Me.MeasNr.Width = 55
        '
        'MeasXorDist
        '
        Me.MeasXorDist.DefaultCellStyle = DataGridViewCellStyle2
        Me.MeasXorDist.HeaderText = "X (Rechts)"
        Me.MeasXorDist.Name = "MeasXorDist"
        Me.MeasXorDist.Width = 95
        '
        'MeasYorDir
        '
        Me.MeasYorDir.DefaultCellStyle = DataGridViewCellStyle2
        Me.MeasYorDir.HeaderText = "Y (Hoch)"
        Me.MeasYorDir.Name = "MeasYorDir"
        Me.MeasYorDir.Width = 95
        '
        'MeasHeight
        '
        Me.MeasHeight.DefaultCellStyle = DataGridViewCellStyle2
        Me.MeasHeight.HeaderText = "Höhe"
        Me.MeasHeight.Name = "MeasHeight"
        Me.MeasHeight.Width = 60
        '
        'NewX
        '
        Me.NewX.DefaultCellStyle = DataGridViewCellStyle2
        Me.NewX.HeaderText = "X (Rechts)"
        Me.NewX.Name = "NewX"
        Me.NewX.Width = 105
        '
        'NewY
        '
        Me.NewY.DefaultCellStyle = DataGridViewCellStyle2
        Me.NewY.HeaderText = "Y (Hoch)"
        Me.NewY.Name = "NewY"
        Me.NewY.Width = 105
        '
        'FormVKtransform
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(594, 692)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.GroupBoxNewPoints)
        Me.Controls.Add(Me.GroupBoxIdenticalPoints)
        Me.Controls.Add(Me.ComboBoxCoordType)
        Me.Controls.Add(Me.LabelCoordType)
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.Name = "FormVKtransform"
        Me.Text = "Transformation / Freie Stationierung"
        CType(Me.DataGridViewIdentPnt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridViewMeasPnt, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxIdenticalPoints.ResumeLayout(False)
        Me.GroupBoxIdenticalPoints.PerformLayout()
        Me.GroupBoxNewPoints.ResumeLayout(False)
        Me.GroupBoxNewPoints.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LabelCoordType As System.Windows.Forms.Label
    Friend WithEvents ComboBoxCoordType As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBoxIdenticalPoints As System.Windows.Forms.GroupBox
    Friend WithEvents LabelIdentPntSys1 As System.Windows.Forms.Label
    Friend WithEvents TextBoxIdPntXsys1 As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxIdPntYsys1 As System.Windows.Forms.TextBox
    Friend WithEvents LabelIdentPntSys2 As System.Windows.Forms.Label
    Friend WithEvents TextBoxIdPntXsys2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxIdPntYsys2 As System.Windows.Forms.TextBox
    Friend WithEvents ButtonIdPntPick As System.Windows.Forms.Button
    Friend WithEvents ButtonIdPntAdd As System.Windows.Forms.Button
    Friend WithEvents DataGridViewIdentPnt As System.Windows.Forms.DataGridView
    Friend WithEvents ButtonCalcTrafoPar As System.Windows.Forms.Button
    Friend WithEvents LabelTrafoPar As System.Windows.Forms.Label
    Friend WithEvents LabelMeasPntNum As System.Windows.Forms.Label
    Friend WithEvents TextBoxMeasPntNum As System.Windows.Forms.TextBox
    Friend WithEvents LabelMeasPntXorDist As System.Windows.Forms.Label
    Friend WithEvents TextBoxMeasPntXorDist As System.Windows.Forms.TextBox
    Friend WithEvents LabelMeasPntYorDir As System.Windows.Forms.Label
    Friend WithEvents TextBoxMeasPntYorDir As System.Windows.Forms.TextBox
    Friend WithEvents LabelMeasPntHeight As System.Windows.Forms.Label
    Friend WithEvents TextBoxMeasPntHeight As System.Windows.Forms.TextBox
    Friend WithEvents ButtonMeasPntAdd As System.Windows.Forms.Button
    Friend WithEvents ButtonMeasPntLoadPick As System.Windows.Forms.Button
    Friend WithEvents DataGridViewMeasPnt As System.Windows.Forms.DataGridView
    Friend WithEvents ButtonCalcNewPnts As System.Windows.Forms.Button
    Friend WithEvents ButtonMeasPntSave As System.Windows.Forms.Button
    Friend WithEvents GroupBoxNewPoints As System.Windows.Forms.GroupBox
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents IdSys1X As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents IdSys1Y As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents IdSys2X As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents IdSys2Y As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents IdResX As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents IdResY As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents MeasNr As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents MeasXorDist As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents MeasYorDir As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents MeasHeight As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents NewX As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents NewY As System.Windows.Forms.DataGridViewTextBoxColumn
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormVKtransform
    Inherits System.Windows.Forms.Form

    Private Sub InitializeComponent()
        Me.LabelCoordType = New System.Windows.Forms.Label
        Me.GroupBoxIdenticalPoints = New System.Windows.Forms.GroupBox
        Me.ButtonIdPntPick = New System.Windows.Forms.Button
        Me.ButtonIdPntAdd = New System.Windows.Forms.Button
        Me.ButtonCalcTrafoPar = New System.Windows.Forms.Button
        Me.LabelIdentPntSys1 = New System.Windows.Forms.Label
        Me.LabelIdentPntSys2 = New System.Windows.Forms.Label
        Me.DataGridViewIdentPnt = New System.Windows.Forms.DataGridView
        Me.GroupBoxNewPoints = New System.Windows.Forms.GroupBox
        Me.ButtonMeasPntLoadPick = New System.Windows.Forms.Button
        Me.ButtonMeasPntAdd = New System.Windows.Forms.Button
        Me.ButtonCalcNewPnts = New System.Windows.Forms.Button
        Me.ButtonMeasPntSave = New System.Windows.Forms.Button
        Me.LabelMeasPntNum = New System.Windows.Forms.Label
        Me.LabelMeasPntXorDist = New System.Windows.Forms.Label
        Me.LabelMeasPntYorDir = New System.Windows.Forms.Label
        Me.LabelMeasPntHeight = New System.Windows.Forms.Label
        Me.DataGridViewMeasPnt = New System.Windows.Forms.DataGridView
        Me.TextBoxIdPntXsys2 = New System.Windows.Forms.TextBox
        Me.TextBoxIdPntYsys2 = New System.Windows.Forms.TextBox
        Me.TextBoxMeasPntNum = New System.Windows.Forms.TextBox
        Me.TextBoxMeasPntXorDist = New System.Windows.Forms.TextBox
        Me.TextBoxMeasPntYorDir = New System.Windows.Forms.TextBox
        Me.DataGridViewIdentPnt.ColumnCount = 6
        Me.DataGridViewMeasPnt.ColumnCount = 6
    End Sub

    Friend WithEvents LabelCoordType As System.Windows.Forms.Label
    Friend WithEvents GroupBoxIdenticalPoints As System.Windows.Forms.GroupBox
    Friend WithEvents ButtonIdPntPick As System.Windows.Forms.Button
    Friend WithEvents ButtonIdPntAdd As System.Windows.Forms.Button
    Friend WithEvents ButtonCalcTrafoPar As System.Windows.Forms.Button
    Friend WithEvents LabelIdentPntSys1 As System.Windows.Forms.Label
    Friend WithEvents LabelIdentPntSys2 As System.Windows.Forms.Label
    Friend WithEvents DataGridViewIdentPnt As System.Windows.Forms.DataGridView
    Friend WithEvents GroupBoxNewPoints As System.Windows.Forms.GroupBox
    Friend WithEvents ButtonMeasPntLoadPick As System.Windows.Forms.Button
    Friend WithEvents ButtonMeasPntAdd As System.Windows.Forms.Button
    Friend WithEvents ButtonCalcNewPnts As System.Windows.Forms.Button
    Friend WithEvents ButtonMeasPntSave As System.Windows.Forms.Button
    Friend WithEvents LabelMeasPntNum As System.Windows.Forms.Label
    Friend WithEvents LabelMeasPntXorDist As System.Windows.Forms.Label
    Friend WithEvents LabelMeasPntYorDir As System.Windows.Forms.Label
    Friend WithEvents LabelMeasPntHeight As System.Windows.Forms.Label
    Friend WithEvents DataGridViewMeasPnt As System.Windows.Forms.DataGridView
    Friend WithEvents TextBoxIdPntXsys2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxIdPntYsys2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxMeasPntNum As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxMeasPntXorDist As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxMeasPntYorDir As System.Windows.Forms.TextBox
End Class

' Designer-generated partial form class that declares the form's controls as WithEvents fields:
' labels, text boxes, buttons, a DataGridView and two sets of grid columns. It also holds three
' integer counters and a string field as form state. Disposal first releases the designer's
' component container and then defers to the base Form.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FormAusgleichung
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Any code that runs before InitializeComponent returns sees the WithEvents control fields
    ''' below as Nothing.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponent()
    End Sub

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base Form is still disposed even if releasing the
        ' component container throws.
        Try
            ' A disposing value of False means the call came from finalization, so the managed
            ' container is left alone. The null check covers forms with no container at all.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Because these fields are WithEvents, assigning a different control to one of them moves any
    ''' Handles-based event wiring to the new instance.
    ''' </summary>
    Friend WithEvents TextBoxBeobSigmaOrWert2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxBeobSigmaOrWert1 As System.Windows.Forms.TextBox
    Friend WithEvents LabelBeobSigmaOrWert2 As System.Windows.Forms.Label
    Friend WithEvents LabelBeobSigmaOrWert1 As System.Windows.Forms.Label
    Friend WithEvents LabelBeobNach As System.Windows.Forms.Label
    Friend WithEvents LabelBeobVon As System.Windows.Forms.Label
    Friend WithEvents LabelBeobIn As System.Windows.Forms.Label
    Friend WithEvents LabelBeobTyp As System.Windows.Forms.Label
    Friend WithEvents ButtonBeobUebernehmen As System.Windows.Forms.Button
    Friend WithEvents DataGridViewBeob As System.Windows.Forms.DataGridView
    Friend WithEvents ButtonBeobReset As System.Windows.Forms.Button
    Friend WithEvents ButtonBeobSpeichern As System.Windows.Forms.Button
    Friend WithEvents ButtonKoordLoeschen As System.Windows.Forms.Button
    Friend WithEvents ButtonBeobLoeschen As System.Windows.Forms.Button
    Friend WithEvents ButtonOrientLoeschen As System.Windows.Forms.Button
    ''' <summary>
    ''' These six columns and the five at ColKNummer belong to separate column sets.
    ''' </summary>
    Friend WithEvents ColBeobTyp As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColBeobIn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColBeobVon As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColBeobNach As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColWert As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColSigmaOrWert2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ButtonPickPoint As System.Windows.Forms.Button
    Friend WithEvents LabelKoordCounter As System.Windows.Forms.Label
    Friend WithEvents LabelBeobCounter As System.Windows.Forms.Label
    Friend WithEvents LabelOrientCounter As System.Windows.Forms.Label
    Friend WithEvents ColKNummer As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColX As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColY As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColH As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColStatus As System.Windows.Forms.DataGridViewTextBoxColumn

    ''' <summary>
    ''' All three counters start at 0 and dateiStamm starts as Nothing, which callers must allow for
    ''' before first assignment.
    ''' </summary>
    Private countKoord, countBeob, countOrient As Integer
    Private dateiStamm As String

End Class

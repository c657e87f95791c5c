''' <summary>
''' Start window shown while the main window loads (FormJalreTra_Load opens it, FormJalreTra_Shown
''' closes it). The language is not known yet when it appears, so its text is neutral.
''' </summary>
Public Class FormSplash
    Inherits System.Windows.Forms.Form

    Public Sub New()
        Dim LabelName As New Label
        Dim LabelVersion As New Label
        LabelName.Text = MGISlogo
        LabelName.Font = New Font("Microsoft Sans Serif", 24.0!, FontStyle.Bold)
        LabelName.SetBounds(20, 20, 320, 45)
        LabelVersion.Text = "Version " & MGISvers & vbCrLf & "July 2008 - Nov. 2012, telsalia"
        LabelVersion.SetBounds(20, 75, 320, 40)
        Me.Controls.Add(LabelName)
        Me.Controls.Add(LabelVersion)
        Me.FormBorderStyle = FormBorderStyle.FixedSingle
        Me.ControlBox = False
        Me.ShowInTaskbar = False
        Me.ClientSize = New Size(360, 130)
    End Sub
End Class

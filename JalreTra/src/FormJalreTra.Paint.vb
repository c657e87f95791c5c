' Starts Timer1 from the plot picture box's paint event, but only once initialization has
' finished.
Imports System.Math
Imports PdfSharp.Drawing
Imports PdfSharp.Pdf
Imports System.Data.SqlClient
Imports System.Threading
Partial Public Class FormJalreTra
    Inherits System.Windows.Forms.Form

    Private Sub PicturePlot_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PicturePlot.Paint
        ' Paints before initDone is set do nothing here, and repeated paints leave an already
        ' running timer running.
        If initDone Then Timer1.Start()

    End Sub
End Class

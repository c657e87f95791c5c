' Shows the map coordinates under the mouse for each move over the plot and, once initialised with
' quick info enabled, hit-tests points, lines and areas at the cursor. Points take priority over
' lines and lines over areas. The first hit's attribute record supplies the text for a floating
' label when its class matches pubQuickInfoClass; otherwise the label is hidden.
Partial Public Class FormJalreTra
	Inherits System.Windows.Forms.Form

	Private Sub PictureBoxPlot_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PicturePlot.MouseMove
		Dim mousePoint As mgisPOINTXY
		mousePoint = New mgisPOINTXY

		mousePoint = scrn2math(e.X, e.Y)
		'********************************************************
		' Wyświetla bieżące współrzędne kursora myszy
		'********************************************************
		LabelMouseXText.Text = mousePoint.x.ToString("0000000.000")
		LabelMouseYText.Text = mousePoint.y.ToString("0000000.000")


		' Coordinates update even before initialisation, but quick info waits until initDone is
		' set.
		If Not initDone Then Exit Sub


		If pubQuickInfo Then showQuickInfo(e)

	End Sub

    Public Sub showQuickInfo(ByVal e As System.Windows.Forms.MouseEventArgs)

        Dim hitPoints(pubCheckListDim) As Long
        Dim hitLines(pubCheckListDim) As Long
        Dim hitAreas(pubCheckListDim) As Long

        Dim hitLinesOGS(pubCheckListDim) As mgisOGS

        Dim cls As Long
        Dim attr As Long
        Dim index As Long


        Dim i As Integer
        Dim info As String


        ' Element 0 of each hit array is tested as a hit count and element 1 is used as the first
        ' hit's index.
        hitPoints = checkPointLst(e.X, e.Y)
        Dim ag As Integer

        i = 1

        hitLinesOGS = checkLineLst(e.X, e.Y)


        ' Copies line indices into hitLines so lines are read the same way as the point and area arrays.
        For ag = 1 To pubCheckListDim
            hitLines(ag) = hitLinesOGS(ag).index


        Next
        ' The loop starts at 1, so the count in element 0 is copied separately.
        hitLines(0) = hitLinesOGS(0).index
        i = 2

        hitAreas = checkAreaLst(e.X, e.Y)      'sprawdzanie powierzchni

        i = 3


        info = ""

        ' Only the first hit of the chosen kind is checked; if its class differs, lower-priority
        ' kinds are not tried.
        If hitPoints(0) > 0 Then
            index = hitPoints(1)
            i = 1
            attr = pubPlotPoint(index).attr
            cls = pubPlotData(attr).cls
            If cls = pubQuickInfoClass Then info = pubPlotData(attr).attr(pubQuickInfoIndex)
        Else
            If hitLines(0) > 0 Then
                index = hitLines(1)
                i = 2
                attr = pubPlotLine(index).attr
                cls = pubPlotData(attr).cls
                If cls = pubQuickInfoClass Then info = pubPlotData(attr).attr(pubQuickInfoIndex)
            Else
                If hitAreas(0) > 0 Then
                    index = hitAreas(1)
                    i = 3
                    attr = pubPlotArea(index).attr
                    cls = pubPlotData(attr).cls
                    If cls = pubQuickInfoClass Then info = pubPlotData(attr).attr(pubQuickInfoIndex)
                End If
            End If
        End If
        If info <> "" Then
            frmplot.LabelQuickInfoText.Text = info
            frmplot.LabelQuickInfoText.Left = e.X + frmplot.PicturePlot.Left
            ' The picture box offset moves the label into form coordinates, 14 pixels above the
            ' pointer, e.g. e.Y=100, Top=40 gives 126.
            frmplot.LabelQuickInfoText.Top = e.Y + frmplot.PicturePlot.Top - 14
            frmplot.LabelQuickInfoText.Visible = True
        Else
            frmplot.LabelQuickInfoText.Text = info
            frmplot.LabelQuickInfoText.Left = 31
            frmplot.LabelQuickInfoText.Top = 670
            frmplot.LabelQuickInfoText.Visible = False
        End If
    End Sub


End Class

Partial Module ModulePlotFunctions

    ''' <summary>
    ''' Fills and outlines the ring of area index with the fill and pen of areaBrush.
    ''' </summary>
    Sub plotArea(ByVal index As Long, ByVal col As Integer, ByVal atyp As Integer)

        ' Flaeche plotten
        Dim br As Brush
        Dim pen As Pen = Nothing
        Dim im As Image = Nothing
        Dim p As ModuleBaseGeom.mgisPOINTUV
        Dim i, n As Long

        ' Abarbeitung Layer
        If checkLayer(3, index) = False Then GoTo exitPlotArea

        n = pubPlotArea(index).pIDS(0)
        If n < 3 Then GoTo exitPlotArea
        Dim pts(CInt(n) - 1) As Point
        For i = 1 To n
            p = math2scrn(pubPlotPoint(pubPlotArea(index).pIDS(i)).x, pubPlotPoint(pubPlotArea(index).pIDS(i)).y)
            pts(CInt(i) - 1) = New Point(p.u, p.v)
        Next i

        br = areaBrush(col, atyp, pen, im)
        If br Is Nothing Then
            br = New SolidBrush(pen.Color)
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then MsgBox("Fläche: type nicht definiert!", MsgBoxStyle.Critical, "PlotArea") Else MsgBox("Area: type not defined!", MsgBoxStyle.Critical, "PlotArea")
        End If

        objgr.FillPolygon(br, pts)
        br.Dispose()
        objgr.DrawPolygon(pen, pts)

        pen.Dispose()
        If im IsNot Nothing Then im.Dispose()

exitPlotArea:

    End Sub

    ''' <summary>
    ''' The fill of area type atyp in colour col (index in pubColors) and the pen of its outline,
    ''' for the map and the style editor's sample: 0 solid with a white outline, 1 to 6 GDI+
    ''' hatches over AntiqueWhite, 7 to 14 the hatch bitmaps pubHatchName in pubIconDir (im holds
    ''' the bitmap while the brush is used), both outlined in the fill colour. Another atyp gives
    ''' Nothing and the pen in the fill colour.
    ''' </summary>
    Function areaBrush(ByVal col As Integer, ByVal atyp As Integer, ByRef pen As Pen, ByRef im As Image) As Brush
        Dim hatches() As Drawing2D.HatchStyle = {Drawing2D.HatchStyle.DarkVertical, Drawing2D.HatchStyle.DarkHorizontal,
            Drawing2D.HatchStyle.DarkDownwardDiagonal, Drawing2D.HatchStyle.DarkUpwardDiagonal, Drawing2D.HatchStyle.Cross, Drawing2D.HatchStyle.DiagonalCross}
        Dim c As Color = Color.FromArgb(pubColors(col).red, pubColors(col).grn, pubColors(col).blu)

        pen = New Pen(c)
        If atyp = 0 Then
            pen.Color = Color.White
            Return New SolidBrush(c)
        ElseIf atyp >= 1 And atyp <= 6 Then
            Return New Drawing2D.HatchBrush(hatches(atyp - 1), c, Color.AntiqueWhite)
        ElseIf atyp >= 7 And atyp <= 14 Then
            im = Image.FromFile(pubIconDir + IO.Path.DirectorySeparatorChar + pubHatchName(atyp - 6, 1))
            Return New TextureBrush(im)
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' The area filled in its colour on the PDF page, outlined like plotArea (PDFsharp has no
    ''' hatch brushes, so every atyp prints solid). As printall does for lines, the area is left
    ''' out unless all corners lie inside the page margins.
    ''' </summary>
    Sub printArea(ByVal index As Long, ByVal col As Integer, ByVal atyp As Integer, ByVal LL As ModuleBaseGeom.mgisPOINTUV, ByVal UR As ModuleBaseGeom.mgisPOINTUV, ByVal gfx As PdfSharp.Drawing.XGraphics, ByVal orient As Integer)

        ' Flaeche drucken
        Dim rgbCol As New ModuleBaseGeom.mgisRGB
        Dim brush As PdfSharp.Drawing.XSolidBrush
        Dim pen As PdfSharp.Drawing.XPen
        Dim p As ModuleBaseGeom.mgisPOINTUV
        Dim i, n As Long
        Dim factor As Double ' Faktor für Abkehrung von linearer Darstellung Icon(index) gegen Ist

        ' Abarbeitung Layer
        If checkLayer(3, index) = False Then GoTo exitPrintArea

        n = pubPlotArea(index).pIDS(0)
        If n < 3 Then GoTo exitPrintArea
        Dim pts(CInt(n) - 1) As PdfSharp.Drawing.XPoint
        For i = 1 To n
            p = math2pdf(LL, UR, pubPlotPoint(pubPlotArea(index).pIDS(i)).x, pubPlotPoint(pubPlotArea(index).pIDS(i)).y, orient)
            If p.u < pubPDFrand Or p.u > UR.u - pubPDFrand Or p.v < pubPDFrand Or p.v > UR.v - pubPDFrand Then GoTo exitPrintArea
            pts(CInt(i) - 1) = New PdfSharp.Drawing.XPoint(p.u, p.v)
        Next i

        factor = 3

        rgbCol.red = pubColors(col).red
        rgbCol.grn = pubColors(col).grn
        rgbCol.blu = pubColors(col).blu

        brush = New PdfSharp.Drawing.XSolidBrush(PdfSharp.Drawing.XColor.FromArgb(rgbCol.red, rgbCol.grn, rgbCol.blu))
        If atyp = 0 Then
            pen = New PdfSharp.Drawing.XPen(PdfSharp.Drawing.XColor.FromArgb(255, 255, 255), 1 / factor)
        Else
            pen = New PdfSharp.Drawing.XPen(PdfSharp.Drawing.XColor.FromArgb(rgbCol.red, rgbCol.grn, rgbCol.blu), 1 / factor)
        End If

        gfx.DrawPolygon(pen, brush, pts, PdfSharp.Drawing.XFillMode.Winding)

exitPrintArea:

    End Sub
End Module

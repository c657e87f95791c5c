Partial Module ModulePlotFunctions

    ''' <summary>
    ''' Fills and outlines the ring of area index, with the fills of the style editor's sample:
    ''' atyp 0 solid with a white outline, 1 to 6 GDI+ hatches over AntiqueWhite, 7 to 14 the hatch
    ''' bitmaps pubHatchName in pubIconDir.
    ''' </summary>
    Sub plotArea(ByVal index As Long, ByVal col As Integer, ByVal atyp As Integer)

        ' Flaeche plotten
        Dim rgbCol As New ModuleBaseGeom.mgisRGB
        Dim br As Brush = Nothing
        Dim pen As Pen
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

        rgbCol.red = pubColors(col).red
        rgbCol.grn = pubColors(col).grn
        rgbCol.blu = pubColors(col).blu

        pen = New Pen(Color.FromArgb(rgbCol.red, rgbCol.grn, rgbCol.blu))
        If atyp = 0 Then
            br = New SolidBrush(Color.FromArgb(rgbCol.red, rgbCol.grn, rgbCol.blu))
            pen.Color = Color.White
        ElseIf atyp >= 1 And atyp <= 6 Then
            If atyp = 1 Then br = New Drawing2D.HatchBrush(Drawing2D.HatchStyle.DarkVertical, Color.FromArgb(rgbCol.red, rgbCol.grn, rgbCol.blu), Color.AntiqueWhite)
            If atyp = 2 Then br = New Drawing2D.HatchBrush(Drawing2D.HatchStyle.DarkHorizontal, Color.FromArgb(rgbCol.red, rgbCol.grn, rgbCol.blu), Color.AntiqueWhite)
            If atyp = 3 Then br = New Drawing2D.HatchBrush(Drawing2D.HatchStyle.DarkDownwardDiagonal, Color.FromArgb(rgbCol.red, rgbCol.grn, rgbCol.blu), Color.AntiqueWhite)
            If atyp = 4 Then br = New Drawing2D.HatchBrush(Drawing2D.HatchStyle.DarkUpwardDiagonal, Color.FromArgb(rgbCol.red, rgbCol.grn, rgbCol.blu), Color.AntiqueWhite)
            If atyp = 5 Then br = New Drawing2D.HatchBrush(Drawing2D.HatchStyle.Cross, Color.FromArgb(rgbCol.red, rgbCol.grn, rgbCol.blu), Color.AntiqueWhite)
            If atyp = 6 Then br = New Drawing2D.HatchBrush(Drawing2D.HatchStyle.DiagonalCross, Color.FromArgb(rgbCol.red, rgbCol.grn, rgbCol.blu), Color.AntiqueWhite)
        ElseIf atyp >= 7 And atyp <= 14 Then
            im = Image.FromFile(pubIconDir + IO.Path.DirectorySeparatorChar + pubHatchName(atyp - 6, 1))
            br = New TextureBrush(im)
        Else
            br = New SolidBrush(Color.FromArgb(rgbCol.red, rgbCol.grn, rgbCol.blu))
            If pubLanguage = 1 Then MsgBox("Fläche: type nicht definiert!", MsgBoxStyle.Critical, "PlotArea") Else MsgBox("Area: type not defined!", MsgBoxStyle.Critical, "PlotArea")
        End If

        objgr.FillPolygon(br, pts)
        br.Dispose()
        objgr.DrawPolygon(pen, pts)

        pen.Dispose()
        If im IsNot Nothing Then im.Dispose()

exitPlotArea:

    End Sub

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

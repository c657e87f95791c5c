Partial Module ModulePlotFunctions

    ' SKELETON: filled by the map-picking work (issue 3)
    Sub plotArea(ByVal index As Long, ByVal col As Integer, ByVal atyp As Integer)
    End Sub
    Sub printArea(ByVal index As Long, ByVal col As Integer, ByVal atyp As Integer, ByVal LL As ModuleBaseGeom.mgisPOINTUV, ByVal UR As ModuleBaseGeom.mgisPOINTUV, ByVal gfx As PdfSharp.Drawing.XGraphics, ByVal orient As Integer)
    End Sub
End Module

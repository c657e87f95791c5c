Partial Class FormJalreTra
    Inherits System.Windows.Forms.Form

    Friend WithEvents PicturePlot As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBoxTools As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBoxCoords As System.Windows.Forms.GroupBox
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrintToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CloseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DXFinToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SHPinToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GML2inToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CSVinToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GPXinToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OCDBinToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DXFoutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SHPoutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GML2outToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SVGoutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GPXoutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OCDBoutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ViewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LimitsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LimSetToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LimFitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LimSubsetToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ZoomToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ZoomInToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ZoomOutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PlaceMarkerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PanToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RedrawToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CoordGridToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PMsetToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PMzoomToToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GridOnToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GridOffToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ColorsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PointSizeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LineTypeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AreaHatchToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TextToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

End Class

Partial Class FormJalreTra
    Inherits System.Windows.Forms.Form

    Friend WithEvents ColorByLayerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ColorByClassToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PSizeByLayerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PSizeByClassToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LTypeByLayerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LTypeByClassToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LayerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AHatchByLayerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AHatchByClassToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TColorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSizeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TLayerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TVisibleToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TCreateToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TChangeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TDeleteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TColorByLayerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TColorSingleToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSizeByLayerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSizeSingleToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TLayerSingleToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TVisOnByLayerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TVisOffByLayerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LayerNewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LayerByClassToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MeasureToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DistanceToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AreaMeasToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DataToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SchemaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NewClassToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SchTreeViewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SchXmlImportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents XSDImportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AttributesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents QueryToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AttrCaptureToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AttrChangeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AttrDeleteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AttrShowToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AttrClassByLayerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents QuByGeometryToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class

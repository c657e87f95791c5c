Partial Class FormJalreTra
    Inherits System.Windows.Forms.Form

    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ContextPanToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextZoomInToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextZoomOutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextZoomFitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextAttrShowToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RedimensioningToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RedimColorsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RedimLayersToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RedimAttrPerClassToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RedimAreaRefsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RedimTopoRefsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RedimTriangPointsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RedimTriangTrianglesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RedimTraversePointsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RedimPlaceMarkersToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RedimClassImportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ButtonAttrEdit As System.Windows.Forms.Button
    Friend WithEvents ButtonArea As System.Windows.Forms.Button
    Friend WithEvents LabelCSunitText As System.Windows.Forms.Label
    Friend WithEvents LabelCSunit As System.Windows.Forms.Label
    Friend WithEvents FreeStationingMeasToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FreeStationingPlanToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StyleEditorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContourLinesCalcToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HeightProfileCalcToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AtlasViewerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TAlignmentToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents THorizontalToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TVerticalToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TOrientationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TAngleByLayerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TAlignSingleToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TAngleSingleToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents KMLinToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents KMLoutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RouteMarkedOutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ButtonAttrQuery As System.Windows.Forms.Button
    Friend WithEvents WeatherViewerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents SpreadingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class

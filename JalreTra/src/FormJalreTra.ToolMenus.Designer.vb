Partial Class FormJalreTra
    Inherits System.Windows.Forms.Form

    Friend WithEvents QuByAttributeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TopologyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TriangulationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TopoCreateToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RoutingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PointBufferToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LineBufferToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TopoEndToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReferenceSystemToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MainSystemToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImpExpSystemToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SurveyingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ArcSectionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ForwardSectionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BackwardSectionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TraverseOneSidedToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TraverseTwoSidedToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NetworkAdjustmentToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HeightInfoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContourLevelsCalcToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContourLevelsOnToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContourLevelsOffToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CartographyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents IconManagerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents IconsOnToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents IconsOffToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExtrasToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ProjectOverviewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PreferencesSetToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PreferencesExchangeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CaptureRadiusToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ZoomingFactorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SVGmappingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DataDirToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NetDataDirToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents IconDirToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImportDisplayToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PoleDistToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MainMeridianToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImpDisActiveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImpDisPassiveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class

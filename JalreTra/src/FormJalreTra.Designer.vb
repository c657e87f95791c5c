Partial Class FormJalreTra
    Inherits System.Windows.Forms.Form

    'HINWEIS: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormJalreTra))
        Me.PicturePlot = New System.Windows.Forms.PictureBox()
        Me.GroupBoxTools = New System.Windows.Forms.GroupBox()
        Me.ButtonAttrQuery = New System.Windows.Forms.Button()
        Me.ButtonArea = New System.Windows.Forms.Button()
        Me.ButtonAttrEdit = New System.Windows.Forms.Button()
        Me.LabelObjectClass = New System.Windows.Forms.Label()
        Me.LabelLayer = New System.Windows.Forms.Label()
        Me.LabelAreaHatch = New System.Windows.Forms.Label()
        Me.LabelLineType = New System.Windows.Forms.Label()
        Me.LabelPSize = New System.Windows.Forms.Label()
        Me.LabelColor = New System.Windows.Forms.Label()
        Me.LabelTypeIn = New System.Windows.Forms.Label()
        Me.LabelDigitizer = New System.Windows.Forms.Label()
        Me.ButtonAttrShow = New System.Windows.Forms.Button()
        Me.ButtonFit = New System.Windows.Forms.Button()
        Me.ButtonZoomOut = New System.Windows.Forms.Button()
        Me.ButtonZoomIn = New System.Windows.Forms.Button()
        Me.ButtonPan = New System.Windows.Forms.Button()
        Me.ButtonDist = New System.Windows.Forms.Button()
        Me.ButtonTextGen = New System.Windows.Forms.Button()
        Me.CheckedListBoxClass = New System.Windows.Forms.CheckedListBox()
        Me.CheckedListBoxLayer = New System.Windows.Forms.CheckedListBox()
        Me.ComboBoxAreaHatch = New System.Windows.Forms.ComboBox()
        Me.ComboBoxLineType = New System.Windows.Forms.ComboBox()
        Me.ComboBoxPSize = New System.Windows.Forms.ComboBox()
        Me.ComboBoxColor = New System.Windows.Forms.ComboBox()
        Me.ButtonTextInput = New System.Windows.Forms.Button()
        Me.ComboBoxDigitizer = New System.Windows.Forms.ComboBox()
        Me.GroupBoxCoords = New System.Windows.Forms.GroupBox()
        Me.LabelPointIcons = New System.Windows.Forms.Label()
        Me.LabelContourLevels = New System.Windows.Forms.Label()
        Me.LabelQuickInfo = New System.Windows.Forms.Label()
        Me.LabelCSunitText = New System.Windows.Forms.Label()
        Me.LabelCSunit = New System.Windows.Forms.Label()
        Me.LabelToolFunction = New System.Windows.Forms.Label()
        Me.LabelMouseY = New System.Windows.Forms.Label()
        Me.LabelMouseX = New System.Windows.Forms.Label()
        Me.LabelCSdatum = New System.Windows.Forms.Label()
        Me.LabelCStype = New System.Windows.Forms.Label()
        Me.LabelScales = New System.Windows.Forms.Label()
        Me.LabelMouseYText = New System.Windows.Forms.Label()
        Me.LabelMouseXText = New System.Windows.Forms.Label()
        Me.LabelCSdatumText = New System.Windows.Forms.Label()
        Me.LabelCStypeText = New System.Windows.Forms.Label()
        Me.LabelScaleText = New System.Windows.Forms.Label()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DXFinToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SHPinToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GML2inToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CSVinToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GPXinToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.KMLinToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OCDBinToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DXFoutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SHPoutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GML2outToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SVGoutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GPXoutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.KMLoutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OCDBoutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrintToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CloseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ViewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LimitsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LimSetToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LimFitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LimSubsetToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ZoomToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ZoomInToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ZoomOutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PlaceMarkerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PMsetToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PMzoomToToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PanToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RedrawToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CoordGridToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GridOnToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GridOffToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ColorsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ColorByLayerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ColorByClassToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PointSizeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PSizeByLayerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PSizeByClassToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LineTypeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LTypeByLayerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LTypeByClassToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AreaHatchToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AHatchByLayerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AHatchByClassToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TextToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TColorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TColorByLayerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TColorSingleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSizeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSizeByLayerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSizeSingleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TLayerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TLayerSingleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TVisibleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TVisOnByLayerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TVisOffByLayerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TAlignmentToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.THorizontalToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TVerticalToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TAlignSingleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TOrientationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TAngleByLayerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TAngleSingleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TCreateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TChangeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TDeleteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LayerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LayerNewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LayerByClassToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GeometryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PGeometryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LGeometryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ChaikinPlusToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ChaikinMinusToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DouglasPeuckerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MeasureToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DistanceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AreaMeasToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DataToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SchemaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewClassToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SchTreeViewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SchXmlImportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.XSDImportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AttributesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AttrCaptureToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AttrChangeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AttrDeleteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AttrShowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AttrClassByLayerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.QuickInfoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.QueryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.QuByGeometryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.QuByAttributeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TopologyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TriangulationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UseAllPointsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TopoCreateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RoutingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SpreadingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PointBufferToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LineBufferToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TopoEndToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReferenceSystemToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MainSystemToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImpExpSystemToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SurveyingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ArcSectionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ForwardSectionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BackwardSectionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TraverseOneSidedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TraverseTwoSidedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FreeStationingMeasToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FreeStationingPlanToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RouteMarkedOutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NetworkAdjustmentToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HeightInfoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContourLinesCalcToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HeightProfileCalcToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContourLevelsCalcToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContourLevelsOnToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContourLevelsOffToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CartographyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AtlasViewerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.WeatherViewerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StyleEditorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.IconManagerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.IconsOnToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.IconsOffToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExtrasToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ProjectOverviewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PreferencesSetToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CaptureRadiusToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ZoomingFactorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SVGmappingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PoleDistToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MainMeridianToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DataDirToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NetDataDirToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.IconDirToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImportDisplayToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImpDisActiveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImpDisPassiveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RedimensioningToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RedimColorsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RedimLayersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RedimClassImportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RedimAttrPerClassToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RedimAreaRefsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RedimTopoRefsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RedimTriangPointsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RedimTriangTrianglesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RedimTraversePointsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RedimPlaceMarkersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PreferencesExchangeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrefsImportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrefsExportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HTMLhelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MainVersionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DLLsVersionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GroupBoxObjects = New System.Windows.Forms.GroupBox()
        Me.LabelClasses = New System.Windows.Forms.Label()
        Me.LabelLayers = New System.Windows.Forms.Label()
        Me.LabelTexts = New System.Windows.Forms.Label()
        Me.LabelAreas = New System.Windows.Forms.Label()
        Me.LabelMLines = New System.Windows.Forms.Label()
        Me.LabelLines = New System.Windows.Forms.Label()
        Me.LabelPointsAll = New System.Windows.Forms.Label()
        Me.LabelPoints = New System.Windows.Forms.Label()
        Me.LabelNumClasses = New System.Windows.Forms.Label()
        Me.LabelNumLayer = New System.Windows.Forms.Label()
        Me.LabelNumTexts = New System.Windows.Forms.Label()
        Me.LabelNumAreas = New System.Windows.Forms.Label()
        Me.LabelNumMLines = New System.Windows.Forms.Label()
        Me.LabelNumLines = New System.Windows.Forms.Label()
        Me.LabelNumPsAll = New System.Windows.Forms.Label()
        Me.LabelNumPoints = New System.Windows.Forms.Label()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.LabelFileStatus = New System.Windows.Forms.Label()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ContextPanToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextZoomInToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextZoomOutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextZoomFitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextAttrShowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.LabelQuickInfoText = New System.Windows.Forms.Label()
        CType(Me.PicturePlot, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxTools.SuspendLayout()
        Me.GroupBoxCoords.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.GroupBoxObjects.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'PicturePlot
        '
        Me.PicturePlot.BackColor = System.Drawing.Color.White
        Me.PicturePlot.Location = New System.Drawing.Point(28, 98)
        Me.PicturePlot.Name = "PicturePlot"
        Me.PicturePlot.Size = New System.Drawing.Size(1047, 569)
        Me.PicturePlot.TabIndex = 1
        Me.PicturePlot.TabStop = False
        '
        'GroupBoxTools
        '
        Me.GroupBoxTools.Controls.Add(Me.ButtonAttrQuery)
        Me.GroupBoxTools.Controls.Add(Me.ButtonArea)
        Me.GroupBoxTools.Controls.Add(Me.ButtonAttrEdit)
        Me.GroupBoxTools.Controls.Add(Me.LabelObjectClass)
        Me.GroupBoxTools.Controls.Add(Me.LabelLayer)
        Me.GroupBoxTools.Controls.Add(Me.LabelAreaHatch)
        Me.GroupBoxTools.Controls.Add(Me.LabelLineType)
        Me.GroupBoxTools.Controls.Add(Me.LabelPSize)
        Me.GroupBoxTools.Controls.Add(Me.LabelColor)
        Me.GroupBoxTools.Controls.Add(Me.LabelTypeIn)
        Me.GroupBoxTools.Controls.Add(Me.LabelDigitizer)
        Me.GroupBoxTools.Controls.Add(Me.ButtonAttrShow)
        Me.GroupBoxTools.Controls.Add(Me.ButtonFit)
        Me.GroupBoxTools.Controls.Add(Me.ButtonZoomOut)
        Me.GroupBoxTools.Controls.Add(Me.ButtonZoomIn)
        Me.GroupBoxTools.Controls.Add(Me.ButtonPan)
        Me.GroupBoxTools.Controls.Add(Me.ButtonDist)
        Me.GroupBoxTools.Controls.Add(Me.ButtonTextGen)
        Me.GroupBoxTools.Controls.Add(Me.CheckedListBoxClass)
        Me.GroupBoxTools.Controls.Add(Me.CheckedListBoxLayer)
        Me.GroupBoxTools.Controls.Add(Me.ComboBoxAreaHatch)
        Me.GroupBoxTools.Controls.Add(Me.ComboBoxLineType)
        Me.GroupBoxTools.Controls.Add(Me.ComboBoxPSize)
        Me.GroupBoxTools.Controls.Add(Me.ComboBoxColor)
        Me.GroupBoxTools.Controls.Add(Me.ButtonTextInput)
        Me.GroupBoxTools.Controls.Add(Me.ComboBoxDigitizer)
        Me.GroupBoxTools.Location = New System.Drawing.Point(28, 31)
        Me.GroupBoxTools.Name = "GroupBoxTools"
        Me.GroupBoxTools.Size = New System.Drawing.Size(1047, 61)
        Me.GroupBoxTools.TabIndex = 1
        Me.GroupBoxTools.TabStop = False
        Me.GroupBoxTools.Text = "Werkzeuge"
        '
        'ButtonAttrQuery
        '
        Me.ButtonAttrQuery.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ButtonAttrQuery.Location = New System.Drawing.Point(790, 34)
        Me.ButtonAttrQuery.Name = "ButtonAttrQuery"
        Me.ButtonAttrQuery.Size = New System.Drawing.Size(44, 24)
        Me.ButtonAttrQuery.TabIndex = 9
        Me.ButtonAttrQuery.Text = "SQL"
        Me.ButtonAttrQuery.UseVisualStyleBackColor = False
        '
        'ButtonArea
        '
        Me.ButtonArea.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ButtonArea.Location = New System.Drawing.Point(837, 34)
        Me.ButtonArea.Name = "ButtonArea"
        Me.ButtonArea.Size = New System.Drawing.Size(44, 24)
        Me.ButtonArea.TabIndex = 11
        Me.ButtonArea.Text = "Area"
        Me.ButtonArea.UseVisualStyleBackColor = False
        '
        'ButtonAttrEdit
        '
        Me.ButtonAttrEdit.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ButtonAttrEdit.Location = New System.Drawing.Point(971, 34)
        Me.ButtonAttrEdit.Name = "ButtonAttrEdit"
        Me.ButtonAttrEdit.Size = New System.Drawing.Size(72, 24)
        Me.ButtonAttrEdit.TabIndex = 17
        Me.ButtonAttrEdit.Text = "Edit Attr"
        Me.ButtonAttrEdit.UseVisualStyleBackColor = False
        '
        'LabelObjectClass
        '
        Me.LabelObjectClass.AutoSize = True
        Me.LabelObjectClass.Location = New System.Drawing.Point(625, 18)
        Me.LabelObjectClass.Name = "LabelObjectClass"
        Me.LabelObjectClass.Size = New System.Drawing.Size(50, 13)
        Me.LabelObjectClass.TabIndex = 25
        Me.LabelObjectClass.Text = "Objektart"
        '
        'LabelLayer
        '
        Me.LabelLayer.AutoSize = True
        Me.LabelLayer.Location = New System.Drawing.Point(467, 18)
        Me.LabelLayer.Name = "LabelLayer"
        Me.LabelLayer.Size = New System.Drawing.Size(33, 13)
        Me.LabelLayer.TabIndex = 24
        Me.LabelLayer.Text = "Layer"
        '
        'LabelAreaHatch
        '
        Me.LabelAreaHatch.AutoSize = True
        Me.LabelAreaHatch.Location = New System.Drawing.Point(364, 18)
        Me.LabelAreaHatch.Name = "LabelAreaHatch"
        Me.LabelAreaHatch.Size = New System.Drawing.Size(76, 13)
        Me.LabelAreaHatch.TabIndex = 23
        Me.LabelAreaHatch.Text = "Flächenmuster"
        '
        'LabelLineType
        '
        Me.LabelLineType.AutoSize = True
        Me.LabelLineType.Location = New System.Drawing.Point(267, 18)
        Me.LabelLineType.Name = "LabelLineType"
        Me.LabelLineType.Size = New System.Drawing.Size(49, 13)
        Me.LabelLineType.TabIndex = 22
        Me.LabelLineType.Text = "Linientyp"
        '
        'LabelPSize
        '
        Me.LabelPSize.AutoSize = True
        Me.LabelPSize.Location = New System.Drawing.Point(215, 18)
        Me.LabelPSize.Name = "LabelPSize"
        Me.LabelPSize.Size = New System.Drawing.Size(46, 13)
        Me.LabelPSize.TabIndex = 21
        Me.LabelPSize.Text = "P-Größe"
        '
        'LabelColor
        '
        Me.LabelColor.AutoSize = True
        Me.LabelColor.Location = New System.Drawing.Point(141, 18)
        Me.LabelColor.Name = "LabelColor"
        Me.LabelColor.Size = New System.Drawing.Size(34, 13)
        Me.LabelColor.TabIndex = 20
        Me.LabelColor.Text = "Farbe"
        '
        'LabelTypeIn
        '
        Me.LabelTypeIn.AutoSize = True
        Me.LabelTypeIn.Location = New System.Drawing.Point(114, 18)
        Me.LabelTypeIn.Name = "LabelTypeIn"
        Me.LabelTypeIn.Size = New System.Drawing.Size(25, 13)
        Me.LabelTypeIn.TabIndex = 19
        Me.LabelTypeIn.Text = "Key"
        '
        'LabelDigitizer
        '
        Me.LabelDigitizer.AutoSize = True
        Me.LabelDigitizer.Location = New System.Drawing.Point(3, 18)
        Me.LabelDigitizer.Name = "LabelDigitizer"
        Me.LabelDigitizer.Size = New System.Drawing.Size(44, 13)
        Me.LabelDigitizer.TabIndex = 18
        Me.LabelDigitizer.Text = "Digitizer"
        '
        'ButtonAttrShow
        '
        Me.ButtonAttrShow.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ButtonAttrShow.Location = New System.Drawing.Point(971, 9)
        Me.ButtonAttrShow.Name = "ButtonAttrShow"
        Me.ButtonAttrShow.Size = New System.Drawing.Size(72, 24)
        Me.ButtonAttrShow.TabIndex = 16
        Me.ButtonAttrShow.Text = "Show Attr"
        Me.ButtonAttrShow.UseVisualStyleBackColor = False
        '
        'ButtonFit
        '
        Me.ButtonFit.BackColor = System.Drawing.Color.Yellow
        Me.ButtonFit.Location = New System.Drawing.Point(928, 9)
        Me.ButtonFit.Name = "ButtonFit"
        Me.ButtonFit.Size = New System.Drawing.Size(37, 24)
        Me.ButtonFit.TabIndex = 14
        Me.ButtonFit.Text = "Fit"
        Me.ButtonFit.UseVisualStyleBackColor = False
        '
        'ButtonZoomOut
        '
        Me.ButtonZoomOut.BackColor = System.Drawing.Color.Yellow
        Me.ButtonZoomOut.Location = New System.Drawing.Point(928, 34)
        Me.ButtonZoomOut.Name = "ButtonZoomOut"
        Me.ButtonZoomOut.Size = New System.Drawing.Size(37, 24)
        Me.ButtonZoomOut.TabIndex = 15
        Me.ButtonZoomOut.Text = "Z-"
        Me.ButtonZoomOut.UseVisualStyleBackColor = False
        '
        'ButtonZoomIn
        '
        Me.ButtonZoomIn.BackColor = System.Drawing.Color.Yellow
        Me.ButtonZoomIn.Location = New System.Drawing.Point(888, 34)
        Me.ButtonZoomIn.Name = "ButtonZoomIn"
        Me.ButtonZoomIn.Size = New System.Drawing.Size(37, 24)
        Me.ButtonZoomIn.TabIndex = 13
        Me.ButtonZoomIn.Text = "Z+"
        Me.ButtonZoomIn.UseVisualStyleBackColor = False
        '
        'ButtonPan
        '
        Me.ButtonPan.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.ButtonPan.Location = New System.Drawing.Point(888, 9)
        Me.ButtonPan.Name = "ButtonPan"
        Me.ButtonPan.Size = New System.Drawing.Size(37, 24)
        Me.ButtonPan.TabIndex = 12
        Me.ButtonPan.Text = "Pan"
        Me.ButtonPan.UseVisualStyleBackColor = False
        '
        'ButtonDist
        '
        Me.ButtonDist.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ButtonDist.Location = New System.Drawing.Point(837, 9)
        Me.ButtonDist.Name = "ButtonDist"
        Me.ButtonDist.Size = New System.Drawing.Size(44, 24)
        Me.ButtonDist.TabIndex = 10
        Me.ButtonDist.Text = "Dist"
        Me.ButtonDist.UseVisualStyleBackColor = False
        '
        'ButtonTextGen
        '
        Me.ButtonTextGen.BackColor = System.Drawing.Color.PaleVioletRed
        Me.ButtonTextGen.Location = New System.Drawing.Point(790, 9)
        Me.ButtonTextGen.Name = "ButtonTextGen"
        Me.ButtonTextGen.Size = New System.Drawing.Size(44, 24)
        Me.ButtonTextGen.TabIndex = 8
        Me.ButtonTextGen.Text = "TG"
        Me.ButtonTextGen.UseVisualStyleBackColor = False
        '
        'CheckedListBoxClass
        '
        Me.CheckedListBoxClass.FormattingEnabled = True
        Me.CheckedListBoxClass.Location = New System.Drawing.Point(628, 34)
        Me.CheckedListBoxClass.Name = "CheckedListBoxClass"
        Me.CheckedListBoxClass.Size = New System.Drawing.Size(152, 19)
        Me.CheckedListBoxClass.TabIndex = 7
        '
        'CheckedListBoxLayer
        '
        Me.CheckedListBoxLayer.FormattingEnabled = True
        Me.CheckedListBoxLayer.Location = New System.Drawing.Point(470, 34)
        Me.CheckedListBoxLayer.Name = "CheckedListBoxLayer"
        Me.CheckedListBoxLayer.Size = New System.Drawing.Size(152, 19)
        Me.CheckedListBoxLayer.TabIndex = 6
        '
        'ComboBoxAreaHatch
        '
        Me.ComboBoxAreaHatch.FormattingEnabled = True
        Me.ComboBoxAreaHatch.Location = New System.Drawing.Point(366, 34)
        Me.ComboBoxAreaHatch.Name = "ComboBoxAreaHatch"
        Me.ComboBoxAreaHatch.Size = New System.Drawing.Size(98, 21)
        Me.ComboBoxAreaHatch.TabIndex = 5
        '
        'ComboBoxLineType
        '
        Me.ComboBoxLineType.FormattingEnabled = True
        Me.ComboBoxLineType.Location = New System.Drawing.Point(268, 34)
        Me.ComboBoxLineType.Name = "ComboBoxLineType"
        Me.ComboBoxLineType.Size = New System.Drawing.Size(92, 21)
        Me.ComboBoxLineType.TabIndex = 4
        '
        'ComboBoxPSize
        '
        Me.ComboBoxPSize.FormattingEnabled = True
        Me.ComboBoxPSize.Location = New System.Drawing.Point(218, 34)
        Me.ComboBoxPSize.Name = "ComboBoxPSize"
        Me.ComboBoxPSize.Size = New System.Drawing.Size(44, 21)
        Me.ComboBoxPSize.TabIndex = 3
        '
        'ComboBoxColor
        '
        Me.ComboBoxColor.FormattingEnabled = True
        Me.ComboBoxColor.Location = New System.Drawing.Point(144, 34)
        Me.ComboBoxColor.Name = "ComboBoxColor"
        Me.ComboBoxColor.Size = New System.Drawing.Size(68, 21)
        Me.ComboBoxColor.TabIndex = 2
        '
        'ButtonTextInput
        '
        Me.ButtonTextInput.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.ButtonTextInput.Location = New System.Drawing.Point(114, 33)
        Me.ButtonTextInput.Name = "ButtonTextInput"
        Me.ButtonTextInput.Size = New System.Drawing.Size(26, 24)
        Me.ButtonTextInput.TabIndex = 1
        Me.ButtonTextInput.Text = "T"
        Me.ButtonTextInput.UseVisualStyleBackColor = False
        '
        'ComboBoxDigitizer
        '
        Me.ComboBoxDigitizer.FormattingEnabled = True
        Me.ComboBoxDigitizer.Location = New System.Drawing.Point(6, 34)
        Me.ComboBoxDigitizer.Name = "ComboBoxDigitizer"
        Me.ComboBoxDigitizer.Size = New System.Drawing.Size(104, 21)
        Me.ComboBoxDigitizer.TabIndex = 0
        '
        'GroupBoxCoords
        '
        Me.GroupBoxCoords.Controls.Add(Me.LabelPointIcons)
        Me.GroupBoxCoords.Controls.Add(Me.LabelContourLevels)
        Me.GroupBoxCoords.Controls.Add(Me.LabelQuickInfo)
        Me.GroupBoxCoords.Controls.Add(Me.LabelCSunitText)
        Me.GroupBoxCoords.Controls.Add(Me.LabelCSunit)
        Me.GroupBoxCoords.Controls.Add(Me.LabelToolFunction)
        Me.GroupBoxCoords.Controls.Add(Me.LabelMouseY)
        Me.GroupBoxCoords.Controls.Add(Me.LabelMouseX)
        Me.GroupBoxCoords.Controls.Add(Me.LabelCSdatum)
        Me.GroupBoxCoords.Controls.Add(Me.LabelCStype)
        Me.GroupBoxCoords.Controls.Add(Me.LabelScales)
        Me.GroupBoxCoords.Controls.Add(Me.LabelMouseYText)
        Me.GroupBoxCoords.Controls.Add(Me.LabelMouseXText)
        Me.GroupBoxCoords.Controls.Add(Me.LabelCSdatumText)
        Me.GroupBoxCoords.Controls.Add(Me.LabelCStypeText)
        Me.GroupBoxCoords.Controls.Add(Me.LabelScaleText)
        Me.GroupBoxCoords.Location = New System.Drawing.Point(28, 699)
        Me.GroupBoxCoords.Name = "GroupBoxCoords"
        Me.GroupBoxCoords.Size = New System.Drawing.Size(585, 51)
        Me.GroupBoxCoords.TabIndex = 2
        Me.GroupBoxCoords.TabStop = False
        Me.GroupBoxCoords.Text = "Koordinaten"
        '
        'LabelPointIcons
        '
        Me.LabelPointIcons.AutoSize = True
        Me.LabelPointIcons.BackColor = System.Drawing.Color.LightSeaGreen
        Me.LabelPointIcons.Location = New System.Drawing.Point(322, 31)
        Me.LabelPointIcons.Name = "LabelPointIcons"
        Me.LabelPointIcons.Size = New System.Drawing.Size(55, 13)
        Me.LabelPointIcons.TabIndex = 15
        Me.LabelPointIcons.Text = "Point Icon"
        '
        'LabelContourLevels
        '
        Me.LabelContourLevels.AutoSize = True
        Me.LabelContourLevels.BackColor = System.Drawing.Color.LightSeaGreen
        Me.LabelContourLevels.Location = New System.Drawing.Point(251, 31)
        Me.LabelContourLevels.Name = "LabelContourLevels"
        Me.LabelContourLevels.Size = New System.Drawing.Size(58, 13)
        Me.LabelContourLevels.TabIndex = 14
        Me.LabelContourLevels.Text = "Cont.Level"
        '
        'LabelQuickInfo
        '
        Me.LabelQuickInfo.AutoSize = True
        Me.LabelQuickInfo.BackColor = System.Drawing.Color.LightSalmon
        Me.LabelQuickInfo.Location = New System.Drawing.Point(182, 31)
        Me.LabelQuickInfo.Name = "LabelQuickInfo"
        Me.LabelQuickInfo.Size = New System.Drawing.Size(56, 13)
        Me.LabelQuickInfo.TabIndex = 13
        Me.LabelQuickInfo.Text = "Quick Info"
        '
        'LabelCSunitText
        '
        Me.LabelCSunitText.AutoSize = True
        Me.LabelCSunitText.BackColor = System.Drawing.SystemColors.Info
        Me.LabelCSunitText.Location = New System.Drawing.Point(535, 12)
        Me.LabelCSunitText.Name = "LabelCSunitText"
        Me.LabelCSunitText.Size = New System.Drawing.Size(38, 13)
        Me.LabelCSunitText.TabIndex = 12
        Me.LabelCSunitText.Text = "CSunit"
        '
        'LabelCSunit
        '
        Me.LabelCSunit.AutoSize = True
        Me.LabelCSunit.Location = New System.Drawing.Point(494, 12)
        Me.LabelCSunit.Name = "LabelCSunit"
        Me.LabelCSunit.Size = New System.Drawing.Size(39, 13)
        Me.LabelCSunit.TabIndex = 11
        Me.LabelCSunit.Text = "Einheit"
        '
        'LabelToolFunction
        '
        Me.LabelToolFunction.AutoSize = True
        Me.LabelToolFunction.BackColor = System.Drawing.SystemColors.Info
        Me.LabelToolFunction.Location = New System.Drawing.Point(6, 31)
        Me.LabelToolFunction.Name = "LabelToolFunction"
        Me.LabelToolFunction.Size = New System.Drawing.Size(100, 13)
        Me.LabelToolFunction.TabIndex = 10
        Me.LabelToolFunction.Text = "Werkzeug-Funktion"
        '
        'LabelMouseY
        '
        Me.LabelMouseY.AutoSize = True
        Me.LabelMouseY.Location = New System.Drawing.Point(383, 12)
        Me.LabelMouseY.Name = "LabelMouseY"
        Me.LabelMouseY.Size = New System.Drawing.Size(14, 13)
        Me.LabelMouseY.TabIndex = 9
        Me.LabelMouseY.Text = "Y"
        '
        'LabelMouseX
        '
        Me.LabelMouseX.AutoSize = True
        Me.LabelMouseX.Location = New System.Drawing.Point(280, 12)
        Me.LabelMouseX.Name = "LabelMouseX"
        Me.LabelMouseX.Size = New System.Drawing.Size(14, 13)
        Me.LabelMouseX.TabIndex = 8
        Me.LabelMouseX.Text = "X"
        '
        'LabelCSdatum
        '
        Me.LabelCSdatum.AutoSize = True
        Me.LabelCSdatum.Location = New System.Drawing.Point(141, 12)
        Me.LabelCSdatum.Name = "LabelCSdatum"
        Me.LabelCSdatum.Size = New System.Drawing.Size(38, 13)
        Me.LabelCSdatum.TabIndex = 7
        Me.LabelCSdatum.Text = "Datum"
        '
        'LabelCStype
        '
        Me.LabelCStype.AutoSize = True
        Me.LabelCStype.Location = New System.Drawing.Point(6, 12)
        Me.LabelCStype.Name = "LabelCStype"
        Me.LabelCStype.Size = New System.Drawing.Size(25, 13)
        Me.LabelCStype.TabIndex = 6
        Me.LabelCStype.Text = "Typ"
        '
        'LabelScales
        '
        Me.LabelScales.AutoSize = True
        Me.LabelScales.Location = New System.Drawing.Point(383, 31)
        Me.LabelScales.Name = "LabelScales"
        Me.LabelScales.Size = New System.Drawing.Size(48, 13)
        Me.LabelScales.TabIndex = 5
        Me.LabelScales.Text = "Maßstab"
        '
        'LabelMouseYText
        '
        Me.LabelMouseYText.AutoSize = True
        Me.LabelMouseYText.BackColor = System.Drawing.SystemColors.Info
        Me.LabelMouseYText.Location = New System.Drawing.Point(397, 12)
        Me.LabelMouseYText.Name = "LabelMouseYText"
        Me.LabelMouseYText.Size = New System.Drawing.Size(46, 13)
        Me.LabelMouseYText.TabIndex = 4
        Me.LabelMouseYText.Text = "MouseY"
        '
        'LabelMouseXText
        '
        Me.LabelMouseXText.AutoSize = True
        Me.LabelMouseXText.BackColor = System.Drawing.SystemColors.Info
        Me.LabelMouseXText.Location = New System.Drawing.Point(295, 12)
        Me.LabelMouseXText.Name = "LabelMouseXText"
        Me.LabelMouseXText.Size = New System.Drawing.Size(46, 13)
        Me.LabelMouseXText.TabIndex = 3
        Me.LabelMouseXText.Text = "MouseX"
        '
        'LabelCSdatumText
        '
        Me.LabelCSdatumText.AutoSize = True
        Me.LabelCSdatumText.BackColor = System.Drawing.SystemColors.Info
        Me.LabelCSdatumText.Location = New System.Drawing.Point(182, 12)
        Me.LabelCSdatumText.Name = "LabelCSdatumText"
        Me.LabelCSdatumText.Size = New System.Drawing.Size(50, 13)
        Me.LabelCSdatumText.TabIndex = 2
        Me.LabelCSdatumText.Text = "CSdatum"
        '
        'LabelCStypeText
        '
        Me.LabelCStypeText.AutoSize = True
        Me.LabelCStypeText.BackColor = System.Drawing.SystemColors.Info
        Me.LabelCStypeText.Location = New System.Drawing.Point(37, 12)
        Me.LabelCStypeText.Name = "LabelCStypeText"
        Me.LabelCStypeText.Size = New System.Drawing.Size(41, 13)
        Me.LabelCStypeText.TabIndex = 1
        Me.LabelCStypeText.Text = "CStype"
        '
        'LabelScaleText
        '
        Me.LabelScaleText.AutoSize = True
        Me.LabelScaleText.BackColor = System.Drawing.SystemColors.Info
        Me.LabelScaleText.Location = New System.Drawing.Point(433, 31)
        Me.LabelScaleText.Name = "LabelScaleText"
        Me.LabelScaleText.Size = New System.Drawing.Size(34, 13)
        Me.LabelScaleText.TabIndex = 0
        Me.LabelScaleText.Text = "Scale"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.ViewToolStripMenuItem, Me.EditToolStripMenuItem, Me.MeasureToolStripMenuItem, Me.DataToolStripMenuItem, Me.TopologyToolStripMenuItem, Me.ReferenceSystemToolStripMenuItem, Me.SurveyingToolStripMenuItem, Me.HeightInfoToolStripMenuItem, Me.CartographyToolStripMenuItem, Me.ExtrasToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(1099, 24)
        Me.MenuStrip1.TabIndex = 4
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewToolStripMenuItem, Me.OpenToolStripMenuItem, Me.SaveToolStripMenuItem, Me.ImportToolStripMenuItem, Me.ExportToolStripMenuItem, Me.PrintToolStripMenuItem, Me.CloseToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.FileToolStripMenuItem.Text = "Datei"
        '
        'NewToolStripMenuItem
        '
        Me.NewToolStripMenuItem.Name = "NewToolStripMenuItem"
        Me.NewToolStripMenuItem.Size = New System.Drawing.Size(121, 22)
        Me.NewToolStripMenuItem.Text = "Neu"
        '
        'OpenToolStripMenuItem
        '
        Me.OpenToolStripMenuItem.Name = "OpenToolStripMenuItem"
        Me.OpenToolStripMenuItem.Size = New System.Drawing.Size(121, 22)
        Me.OpenToolStripMenuItem.Text = "Öffnen"
        '
        'SaveToolStripMenuItem
        '
        Me.SaveToolStripMenuItem.Name = "SaveToolStripMenuItem"
        Me.SaveToolStripMenuItem.Size = New System.Drawing.Size(121, 22)
        Me.SaveToolStripMenuItem.Text = "Speichern"
        '
        'ImportToolStripMenuItem
        '
        Me.ImportToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DXFinToolStripMenuItem, Me.SHPinToolStripMenuItem, Me.GML2inToolStripMenuItem, Me.CSVinToolStripMenuItem, Me.GPXinToolStripMenuItem, Me.KMLinToolStripMenuItem, Me.OCDBinToolStripMenuItem})
        Me.ImportToolStripMenuItem.Name = "ImportToolStripMenuItem"
        Me.ImportToolStripMenuItem.Size = New System.Drawing.Size(121, 22)
        Me.ImportToolStripMenuItem.Text = "Import"
        '
        'DXFinToolStripMenuItem
        '
        Me.DXFinToolStripMenuItem.Name = "DXFinToolStripMenuItem"
        Me.DXFinToolStripMenuItem.Size = New System.Drawing.Size(138, 22)
        Me.DXFinToolStripMenuItem.Text = "DXF"
        '
        'SHPinToolStripMenuItem
        '
        Me.SHPinToolStripMenuItem.Name = "SHPinToolStripMenuItem"
        Me.SHPinToolStripMenuItem.Size = New System.Drawing.Size(138, 22)
        Me.SHPinToolStripMenuItem.Text = "SHP"
        '
        'GML2inToolStripMenuItem
        '
        Me.GML2inToolStripMenuItem.Name = "GML2inToolStripMenuItem"
        Me.GML2inToolStripMenuItem.Size = New System.Drawing.Size(138, 22)
        Me.GML2inToolStripMenuItem.Text = "GML2"
        '
        'CSVinToolStripMenuItem
        '
        Me.CSVinToolStripMenuItem.Name = "CSVinToolStripMenuItem"
        Me.CSVinToolStripMenuItem.Size = New System.Drawing.Size(138, 22)
        Me.CSVinToolStripMenuItem.Text = "CSV Daten"
        '
        'GPXinToolStripMenuItem
        '
        Me.GPXinToolStripMenuItem.Name = "GPXinToolStripMenuItem"
        Me.GPXinToolStripMenuItem.Size = New System.Drawing.Size(138, 22)
        Me.GPXinToolStripMenuItem.Text = "GPX Daten"
        '
        'KMLinToolStripMenuItem
        '
        Me.KMLinToolStripMenuItem.Name = "KMLinToolStripMenuItem"
        Me.KMLinToolStripMenuItem.Size = New System.Drawing.Size(138, 22)
        Me.KMLinToolStripMenuItem.Text = "KML (ASCII)"
        '
        'OCDBinToolStripMenuItem
        '
        Me.OCDBinToolStripMenuItem.Name = "OCDBinToolStripMenuItem"
        Me.OCDBinToolStripMenuItem.Size = New System.Drawing.Size(138, 22)
        Me.OCDBinToolStripMenuItem.Text = "openCartoDB"
        '
        'ExportToolStripMenuItem
        '
        Me.ExportToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DXFoutToolStripMenuItem, Me.SHPoutToolStripMenuItem, Me.GML2outToolStripMenuItem, Me.SVGoutToolStripMenuItem, Me.GPXoutToolStripMenuItem, Me.KMLoutToolStripMenuItem, Me.OCDBoutToolStripMenuItem})
        Me.ExportToolStripMenuItem.Name = "ExportToolStripMenuItem"
        Me.ExportToolStripMenuItem.Size = New System.Drawing.Size(121, 22)
        Me.ExportToolStripMenuItem.Text = "Export"
        '
        'DXFoutToolStripMenuItem
        '
        Me.DXFoutToolStripMenuItem.Name = "DXFoutToolStripMenuItem"
        Me.DXFoutToolStripMenuItem.Size = New System.Drawing.Size(138, 22)
        Me.DXFoutToolStripMenuItem.Text = "DXF"
        '
        'SHPoutToolStripMenuItem
        '
        Me.SHPoutToolStripMenuItem.Name = "SHPoutToolStripMenuItem"
        Me.SHPoutToolStripMenuItem.Size = New System.Drawing.Size(138, 22)
        Me.SHPoutToolStripMenuItem.Text = "SHP"
        '
        'GML2outToolStripMenuItem
        '
        Me.GML2outToolStripMenuItem.Name = "GML2outToolStripMenuItem"
        Me.GML2outToolStripMenuItem.Size = New System.Drawing.Size(138, 22)
        Me.GML2outToolStripMenuItem.Text = "GML2"
        '
        'SVGoutToolStripMenuItem
        '
        Me.SVGoutToolStripMenuItem.Name = "SVGoutToolStripMenuItem"
        Me.SVGoutToolStripMenuItem.Size = New System.Drawing.Size(138, 22)
        Me.SVGoutToolStripMenuItem.Text = "SVG"
        '
        'GPXoutToolStripMenuItem
        '
        Me.GPXoutToolStripMenuItem.Name = "GPXoutToolStripMenuItem"
        Me.GPXoutToolStripMenuItem.Size = New System.Drawing.Size(138, 22)
        Me.GPXoutToolStripMenuItem.Text = "GPX Daten"
        '
        'KMLoutToolStripMenuItem
        '
        Me.KMLoutToolStripMenuItem.Name = "KMLoutToolStripMenuItem"
        Me.KMLoutToolStripMenuItem.Size = New System.Drawing.Size(138, 22)
        Me.KMLoutToolStripMenuItem.Text = "KML (ASCII)"
        '
        'OCDBoutToolStripMenuItem
        '
        Me.OCDBoutToolStripMenuItem.Name = "OCDBoutToolStripMenuItem"
        Me.OCDBoutToolStripMenuItem.Size = New System.Drawing.Size(138, 22)
        Me.OCDBoutToolStripMenuItem.Text = "openCartoDB"
        '
        'PrintToolStripMenuItem
        '
        Me.PrintToolStripMenuItem.Name = "PrintToolStripMenuItem"
        Me.PrintToolStripMenuItem.Size = New System.Drawing.Size(121, 22)
        Me.PrintToolStripMenuItem.Text = "Drucken"
        '
        'CloseToolStripMenuItem
        '
        Me.CloseToolStripMenuItem.Name = "CloseToolStripMenuItem"
        Me.CloseToolStripMenuItem.Size = New System.Drawing.Size(121, 22)
        Me.CloseToolStripMenuItem.Text = "Beenden"
        '
        'ViewToolStripMenuItem
        '
        Me.ViewToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LimitsToolStripMenuItem, Me.ZoomToolStripMenuItem, Me.PlaceMarkerToolStripMenuItem, Me.PanToolStripMenuItem, Me.RedrawToolStripMenuItem, Me.CoordGridToolStripMenuItem})
        Me.ViewToolStripMenuItem.Name = "ViewToolStripMenuItem"
        Me.ViewToolStripMenuItem.Size = New System.Drawing.Size(54, 20)
        Me.ViewToolStripMenuItem.Text = "Ansicht"
        '
        'LimitsToolStripMenuItem
        '
        Me.LimitsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LimSetToolStripMenuItem, Me.LimFitToolStripMenuItem, Me.LimSubsetToolStripMenuItem})
        Me.LimitsToolStripMenuItem.Name = "LimitsToolStripMenuItem"
        Me.LimitsToolStripMenuItem.Size = New System.Drawing.Size(163, 22)
        Me.LimitsToolStripMenuItem.Text = "Limiten"
        '
        'LimSetToolStripMenuItem
        '
        Me.LimSetToolStripMenuItem.Name = "LimSetToolStripMenuItem"
        Me.LimSetToolStripMenuItem.Size = New System.Drawing.Size(107, 22)
        Me.LimSetToolStripMenuItem.Text = "setzen"
        '
        'LimFitToolStripMenuItem
        '
        Me.LimFitToolStripMenuItem.Name = "LimFitToolStripMenuItem"
        Me.LimFitToolStripMenuItem.Size = New System.Drawing.Size(107, 22)
        Me.LimFitToolStripMenuItem.Text = "Fit"
        '
        'LimSubsetToolStripMenuItem
        '
        Me.LimSubsetToolStripMenuItem.Name = "LimSubsetToolStripMenuItem"
        Me.LimSubsetToolStripMenuItem.Size = New System.Drawing.Size(107, 22)
        Me.LimSubsetToolStripMenuItem.Text = "Subset"
        '
        'ZoomToolStripMenuItem
        '
        Me.ZoomToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ZoomInToolStripMenuItem, Me.ZoomOutToolStripMenuItem})
        Me.ZoomToolStripMenuItem.Name = "ZoomToolStripMenuItem"
        Me.ZoomToolStripMenuItem.Size = New System.Drawing.Size(163, 22)
        Me.ZoomToolStripMenuItem.Text = "Zoom"
        '
        'ZoomInToolStripMenuItem
        '
        Me.ZoomInToolStripMenuItem.Name = "ZoomInToolStripMenuItem"
        Me.ZoomInToolStripMenuItem.Size = New System.Drawing.Size(121, 22)
        Me.ZoomInToolStripMenuItem.Text = "Zoom In"
        '
        'ZoomOutToolStripMenuItem
        '
        Me.ZoomOutToolStripMenuItem.Name = "ZoomOutToolStripMenuItem"
        Me.ZoomOutToolStripMenuItem.Size = New System.Drawing.Size(121, 22)
        Me.ZoomOutToolStripMenuItem.Text = "Zoom Out"
        '
        'PlaceMarkerToolStripMenuItem
        '
        Me.PlaceMarkerToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PMsetToolStripMenuItem, Me.PMzoomToToolStripMenuItem})
        Me.PlaceMarkerToolStripMenuItem.Name = "PlaceMarkerToolStripMenuItem"
        Me.PlaceMarkerToolStripMenuItem.Size = New System.Drawing.Size(163, 22)
        Me.PlaceMarkerToolStripMenuItem.Text = "Ortsmarkierung"
        '
        'PMsetToolStripMenuItem
        '
        Me.PMsetToolStripMenuItem.Name = "PMsetToolStripMenuItem"
        Me.PMsetToolStripMenuItem.Size = New System.Drawing.Size(115, 22)
        Me.PMsetToolStripMenuItem.Text = "setzen"
        '
        'PMzoomToToolStripMenuItem
        '
        Me.PMzoomToToolStripMenuItem.Name = "PMzoomToToolStripMenuItem"
        Me.PMzoomToToolStripMenuItem.Size = New System.Drawing.Size(115, 22)
        Me.PMzoomToToolStripMenuItem.Text = "Zoom To"
        '
        'PanToolStripMenuItem
        '
        Me.PanToolStripMenuItem.Name = "PanToolStripMenuItem"
        Me.PanToolStripMenuItem.Size = New System.Drawing.Size(163, 22)
        Me.PanToolStripMenuItem.Text = "Pan"
        '
        'RedrawToolStripMenuItem
        '
        Me.RedrawToolStripMenuItem.Name = "RedrawToolStripMenuItem"
        Me.RedrawToolStripMenuItem.Size = New System.Drawing.Size(163, 22)
        Me.RedrawToolStripMenuItem.Text = "Neuzeichnen"
        '
        'CoordGridToolStripMenuItem
        '
        Me.CoordGridToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.GridOnToolStripMenuItem, Me.GridOffToolStripMenuItem})
        Me.CoordGridToolStripMenuItem.Name = "CoordGridToolStripMenuItem"
        Me.CoordGridToolStripMenuItem.Size = New System.Drawing.Size(163, 22)
        Me.CoordGridToolStripMenuItem.Text = "Koordinaten-Gitter"
        '
        'GridOnToolStripMenuItem
        '
        Me.GridOnToolStripMenuItem.Name = "GridOnToolStripMenuItem"
        Me.GridOnToolStripMenuItem.Size = New System.Drawing.Size(122, 22)
        Me.GridOnToolStripMenuItem.Text = "Gitter Ein"
        '
        'GridOffToolStripMenuItem
        '
        Me.GridOffToolStripMenuItem.Name = "GridOffToolStripMenuItem"
        Me.GridOffToolStripMenuItem.Size = New System.Drawing.Size(122, 22)
        Me.GridOffToolStripMenuItem.Text = "Gitter Aus"
        '
        'EditToolStripMenuItem
        '
        Me.EditToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ColorsToolStripMenuItem, Me.PointSizeToolStripMenuItem, Me.LineTypeToolStripMenuItem, Me.AreaHatchToolStripMenuItem, Me.TextToolStripMenuItem, Me.LayerToolStripMenuItem, Me.GeometryToolStripMenuItem})
        Me.EditToolStripMenuItem.Name = "EditToolStripMenuItem"
        Me.EditToolStripMenuItem.Size = New System.Drawing.Size(37, 20)
        Me.EditToolStripMenuItem.Text = "Edit"
        '
        'ColorsToolStripMenuItem
        '
        Me.ColorsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ColorByLayerToolStripMenuItem, Me.ColorByClassToolStripMenuItem})
        Me.ColorsToolStripMenuItem.Name = "ColorsToolStripMenuItem"
        Me.ColorsToolStripMenuItem.Size = New System.Drawing.Size(144, 22)
        Me.ColorsToolStripMenuItem.Text = "Farbe"
        '
        'ColorByLayerToolStripMenuItem
        '
        Me.ColorByLayerToolStripMenuItem.Name = "ColorByLayerToolStripMenuItem"
        Me.ColorByLayerToolStripMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.ColorByLayerToolStripMenuItem.Text = "Farbe nach Layer"
        '
        'ColorByClassToolStripMenuItem
        '
        Me.ColorByClassToolStripMenuItem.Name = "ColorByClassToolStripMenuItem"
        Me.ColorByClassToolStripMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.ColorByClassToolStripMenuItem.Text = "Farbe nach Objektart"
        '
        'PointSizeToolStripMenuItem
        '
        Me.PointSizeToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PSizeByLayerToolStripMenuItem, Me.PSizeByClassToolStripMenuItem})
        Me.PointSizeToolStripMenuItem.Name = "PointSizeToolStripMenuItem"
        Me.PointSizeToolStripMenuItem.Size = New System.Drawing.Size(144, 22)
        Me.PointSizeToolStripMenuItem.Text = "Punktgröße"
        '
        'PSizeByLayerToolStripMenuItem
        '
        Me.PSizeByLayerToolStripMenuItem.Name = "PSizeByLayerToolStripMenuItem"
        Me.PSizeByLayerToolStripMenuItem.Size = New System.Drawing.Size(178, 22)
        Me.PSizeByLayerToolStripMenuItem.Text = "Größe nach Layer"
        '
        'PSizeByClassToolStripMenuItem
        '
        Me.PSizeByClassToolStripMenuItem.Name = "PSizeByClassToolStripMenuItem"
        Me.PSizeByClassToolStripMenuItem.Size = New System.Drawing.Size(178, 22)
        Me.PSizeByClassToolStripMenuItem.Text = "Größe nach Objektart"
        '
        'LineTypeToolStripMenuItem
        '
        Me.LineTypeToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LTypeByLayerToolStripMenuItem, Me.LTypeByClassToolStripMenuItem})
        Me.LineTypeToolStripMenuItem.Name = "LineTypeToolStripMenuItem"
        Me.LineTypeToolStripMenuItem.Size = New System.Drawing.Size(144, 22)
        Me.LineTypeToolStripMenuItem.Text = "Linientyp"
        '
        'LTypeByLayerToolStripMenuItem
        '
        Me.LTypeByLayerToolStripMenuItem.Name = "LTypeByLayerToolStripMenuItem"
        Me.LTypeByLayerToolStripMenuItem.Size = New System.Drawing.Size(192, 22)
        Me.LTypeByLayerToolStripMenuItem.Text = "Linientyp nach Layer"
        '
        'LTypeByClassToolStripMenuItem
        '
        Me.LTypeByClassToolStripMenuItem.Name = "LTypeByClassToolStripMenuItem"
        Me.LTypeByClassToolStripMenuItem.Size = New System.Drawing.Size(192, 22)
        Me.LTypeByClassToolStripMenuItem.Text = "Linientyp nach Objektart"
        '
        'AreaHatchToolStripMenuItem
        '
        Me.AreaHatchToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AHatchByLayerToolStripMenuItem, Me.AHatchByClassToolStripMenuItem})
        Me.AreaHatchToolStripMenuItem.Name = "AreaHatchToolStripMenuItem"
        Me.AreaHatchToolStripMenuItem.Size = New System.Drawing.Size(144, 22)
        Me.AreaHatchToolStripMenuItem.Text = "Flächenmuster"
        '
        'AHatchByLayerToolStripMenuItem
        '
        Me.AHatchByLayerToolStripMenuItem.Name = "AHatchByLayerToolStripMenuItem"
        Me.AHatchByLayerToolStripMenuItem.Size = New System.Drawing.Size(182, 22)
        Me.AHatchByLayerToolStripMenuItem.Text = "Muster nach Layer"
        '
        'AHatchByClassToolStripMenuItem
        '
        Me.AHatchByClassToolStripMenuItem.Name = "AHatchByClassToolStripMenuItem"
        Me.AHatchByClassToolStripMenuItem.Size = New System.Drawing.Size(182, 22)
        Me.AHatchByClassToolStripMenuItem.Text = "Muster nach Objektart"
        '
        'TextToolStripMenuItem
        '
        Me.TextToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TColorToolStripMenuItem, Me.TSizeToolStripMenuItem, Me.TLayerToolStripMenuItem, Me.TVisibleToolStripMenuItem, Me.TAlignmentToolStripMenuItem, Me.TOrientationToolStripMenuItem, Me.TCreateToolStripMenuItem, Me.TChangeToolStripMenuItem, Me.TDeleteToolStripMenuItem})
        Me.TextToolStripMenuItem.Name = "TextToolStripMenuItem"
        Me.TextToolStripMenuItem.Size = New System.Drawing.Size(144, 22)
        Me.TextToolStripMenuItem.Text = "Text"
        '
        'TColorToolStripMenuItem
        '
        Me.TColorToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TColorByLayerToolStripMenuItem, Me.TColorSingleToolStripMenuItem})
        Me.TColorToolStripMenuItem.Name = "TColorToolStripMenuItem"
        Me.TColorToolStripMenuItem.Size = New System.Drawing.Size(188, 22)
        Me.TColorToolStripMenuItem.Text = "Farbe"
        '
        'TColorByLayerToolStripMenuItem
        '
        Me.TColorByLayerToolStripMenuItem.Name = "TColorByLayerToolStripMenuItem"
        Me.TColorByLayerToolStripMenuItem.Size = New System.Drawing.Size(158, 22)
        Me.TColorByLayerToolStripMenuItem.Text = "Farbe nach Layer"
        '
        'TColorSingleToolStripMenuItem
        '
        Me.TColorSingleToolStripMenuItem.Name = "TColorSingleToolStripMenuItem"
        Me.TColorSingleToolStripMenuItem.Size = New System.Drawing.Size(158, 22)
        Me.TColorSingleToolStripMenuItem.Text = "einzeln ändern"
        '
        'TSizeToolStripMenuItem
        '
        Me.TSizeToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSizeByLayerToolStripMenuItem, Me.TSizeSingleToolStripMenuItem})
        Me.TSizeToolStripMenuItem.Name = "TSizeToolStripMenuItem"
        Me.TSizeToolStripMenuItem.Size = New System.Drawing.Size(188, 22)
        Me.TSizeToolStripMenuItem.Text = "Größe"
        '
        'TSizeByLayerToolStripMenuItem
        '
        Me.TSizeByLayerToolStripMenuItem.Name = "TSizeByLayerToolStripMenuItem"
        Me.TSizeByLayerToolStripMenuItem.Size = New System.Drawing.Size(158, 22)
        Me.TSizeByLayerToolStripMenuItem.Text = "Farbe nach Layer"
        '
        'TSizeSingleToolStripMenuItem
        '
        Me.TSizeSingleToolStripMenuItem.Name = "TSizeSingleToolStripMenuItem"
        Me.TSizeSingleToolStripMenuItem.Size = New System.Drawing.Size(158, 22)
        Me.TSizeSingleToolStripMenuItem.Text = "einzeln ändern"
        '
        'TLayerToolStripMenuItem
        '
        Me.TLayerToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TLayerSingleToolStripMenuItem})
        Me.TLayerToolStripMenuItem.Name = "TLayerToolStripMenuItem"
        Me.TLayerToolStripMenuItem.Size = New System.Drawing.Size(188, 22)
        Me.TLayerToolStripMenuItem.Text = "Layer"
        '
        'TLayerSingleToolStripMenuItem
        '
        Me.TLayerSingleToolStripMenuItem.Name = "TLayerSingleToolStripMenuItem"
        Me.TLayerSingleToolStripMenuItem.Size = New System.Drawing.Size(144, 22)
        Me.TLayerSingleToolStripMenuItem.Text = "einzeln ändern"
        '
        'TVisibleToolStripMenuItem
        '
        Me.TVisibleToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TVisOnByLayerToolStripMenuItem, Me.TVisOffByLayerToolStripMenuItem})
        Me.TVisibleToolStripMenuItem.Name = "TVisibleToolStripMenuItem"
        Me.TVisibleToolStripMenuItem.Size = New System.Drawing.Size(188, 22)
        Me.TVisibleToolStripMenuItem.Text = "Sichtbarkeit"
        '
        'TVisOnByLayerToolStripMenuItem
        '
        Me.TVisOnByLayerToolStripMenuItem.Name = "TVisOnByLayerToolStripMenuItem"
        Me.TVisOnByLayerToolStripMenuItem.Size = New System.Drawing.Size(178, 22)
        Me.TVisOnByLayerToolStripMenuItem.Text = "Texte ein nach Layer"
        '
        'TVisOffByLayerToolStripMenuItem
        '
        Me.TVisOffByLayerToolStripMenuItem.Name = "TVisOffByLayerToolStripMenuItem"
        Me.TVisOffByLayerToolStripMenuItem.Size = New System.Drawing.Size(178, 22)
        Me.TVisOffByLayerToolStripMenuItem.Text = "Texte aus nach Layer"
        '
        'TAlignmentToolStripMenuItem
        '
        Me.TAlignmentToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.THorizontalToolStripMenuItem, Me.TVerticalToolStripMenuItem, Me.TAlignSingleToolStripMenuItem})
        Me.TAlignmentToolStripMenuItem.Name = "TAlignmentToolStripMenuItem"
        Me.TAlignmentToolStripMenuItem.Size = New System.Drawing.Size(188, 22)
        Me.TAlignmentToolStripMenuItem.Text = "Alignment"
        '
        'THorizontalToolStripMenuItem
        '
        Me.THorizontalToolStripMenuItem.Name = "THorizontalToolStripMenuItem"
        Me.THorizontalToolStripMenuItem.Size = New System.Drawing.Size(178, 22)
        Me.THorizontalToolStripMenuItem.Text = "Horizontal nach Layer"
        '
        'TVerticalToolStripMenuItem
        '
        Me.TVerticalToolStripMenuItem.Name = "TVerticalToolStripMenuItem"
        Me.TVerticalToolStripMenuItem.Size = New System.Drawing.Size(178, 22)
        Me.TVerticalToolStripMenuItem.Text = "Vertical nach Layer"
        '
        'TAlignSingleToolStripMenuItem
        '
        Me.TAlignSingleToolStripMenuItem.Name = "TAlignSingleToolStripMenuItem"
        Me.TAlignSingleToolStripMenuItem.Size = New System.Drawing.Size(178, 22)
        Me.TAlignSingleToolStripMenuItem.Text = "einzeln ändern"
        '
        'TOrientationToolStripMenuItem
        '
        Me.TOrientationToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TAngleByLayerToolStripMenuItem, Me.TAngleSingleToolStripMenuItem})
        Me.TOrientationToolStripMenuItem.Name = "TOrientationToolStripMenuItem"
        Me.TOrientationToolStripMenuItem.Size = New System.Drawing.Size(188, 22)
        Me.TOrientationToolStripMenuItem.Text = "Orientierung"
        '
        'TAngleByLayerToolStripMenuItem
        '
        Me.TAngleByLayerToolStripMenuItem.Name = "TAngleByLayerToolStripMenuItem"
        Me.TAngleByLayerToolStripMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.TAngleByLayerToolStripMenuItem.Text = "Winkel nach Layer"
        '
        'TAngleSingleToolStripMenuItem
        '
        Me.TAngleSingleToolStripMenuItem.Name = "TAngleSingleToolStripMenuItem"
        Me.TAngleSingleToolStripMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.TAngleSingleToolStripMenuItem.Text = "einzeln ändern"
        '
        'TCreateToolStripMenuItem
        '
        Me.TCreateToolStripMenuItem.Name = "TCreateToolStripMenuItem"
        Me.TCreateToolStripMenuItem.Size = New System.Drawing.Size(188, 22)
        Me.TCreateToolStripMenuItem.Text = "Erzeugen aus Objektart"
        '
        'TChangeToolStripMenuItem
        '
        Me.TChangeToolStripMenuItem.Name = "TChangeToolStripMenuItem"
        Me.TChangeToolStripMenuItem.Size = New System.Drawing.Size(188, 22)
        Me.TChangeToolStripMenuItem.Text = "Textinhalt ändern"
        '
        'TDeleteToolStripMenuItem
        '
        Me.TDeleteToolStripMenuItem.Name = "TDeleteToolStripMenuItem"
        Me.TDeleteToolStripMenuItem.Size = New System.Drawing.Size(188, 22)
        Me.TDeleteToolStripMenuItem.Text = "Textobjekt löschen"
        '
        'LayerToolStripMenuItem
        '
        Me.LayerToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LayerNewToolStripMenuItem, Me.LayerByClassToolStripMenuItem})
        Me.LayerToolStripMenuItem.Name = "LayerToolStripMenuItem"
        Me.LayerToolStripMenuItem.Size = New System.Drawing.Size(144, 22)
        Me.LayerToolStripMenuItem.Text = "Layer"
        '
        'LayerNewToolStripMenuItem
        '
        Me.LayerNewToolStripMenuItem.Name = "LayerNewToolStripMenuItem"
        Me.LayerNewToolStripMenuItem.Size = New System.Drawing.Size(176, 22)
        Me.LayerNewToolStripMenuItem.Text = "Neuer Layer"
        '
        'LayerByClassToolStripMenuItem
        '
        Me.LayerByClassToolStripMenuItem.Name = "LayerByClassToolStripMenuItem"
        Me.LayerByClassToolStripMenuItem.Size = New System.Drawing.Size(176, 22)
        Me.LayerByClassToolStripMenuItem.Text = "Layer nach Objektart"
        '
        'GeometryToolStripMenuItem
        '
        Me.GeometryToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PGeometryToolStripMenuItem, Me.LGeometryToolStripMenuItem})
        Me.GeometryToolStripMenuItem.Name = "GeometryToolStripMenuItem"
        Me.GeometryToolStripMenuItem.Size = New System.Drawing.Size(144, 22)
        Me.GeometryToolStripMenuItem.Text = "Geometrie"
        '
        'PGeometryToolStripMenuItem
        '
        Me.PGeometryToolStripMenuItem.Name = "PGeometryToolStripMenuItem"
        Me.PGeometryToolStripMenuItem.Size = New System.Drawing.Size(145, 22)
        Me.PGeometryToolStripMenuItem.Text = "Punkt-Lage"
        '
        'LGeometryToolStripMenuItem
        '
        Me.LGeometryToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ChaikinPlusToolStripMenuItem, Me.ChaikinMinusToolStripMenuItem, Me.DouglasPeuckerToolStripMenuItem})
        Me.LGeometryToolStripMenuItem.Name = "LGeometryToolStripMenuItem"
        Me.LGeometryToolStripMenuItem.Size = New System.Drawing.Size(145, 22)
        Me.LGeometryToolStripMenuItem.Text = "PolyLinie - LOD"
        '
        'ChaikinPlusToolStripMenuItem
        '
        Me.ChaikinPlusToolStripMenuItem.Name = "ChaikinPlusToolStripMenuItem"
        Me.ChaikinPlusToolStripMenuItem.Size = New System.Drawing.Size(154, 22)
        Me.ChaikinPlusToolStripMenuItem.Text = "Chaikin-plus"
        '
        'ChaikinMinusToolStripMenuItem
        '
        Me.ChaikinMinusToolStripMenuItem.Name = "ChaikinMinusToolStripMenuItem"
        Me.ChaikinMinusToolStripMenuItem.Size = New System.Drawing.Size(154, 22)
        Me.ChaikinMinusToolStripMenuItem.Text = "Chaikin-minus"
        '
        'DouglasPeuckerToolStripMenuItem
        '
        Me.DouglasPeuckerToolStripMenuItem.Name = "DouglasPeuckerToolStripMenuItem"
        Me.DouglasPeuckerToolStripMenuItem.Size = New System.Drawing.Size(154, 22)
        Me.DouglasPeuckerToolStripMenuItem.Text = "Douglas-Peucker"
        '
        'MeasureToolStripMenuItem
        '
        Me.MeasureToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DistanceToolStripMenuItem, Me.AreaMeasToolStripMenuItem})
        Me.MeasureToolStripMenuItem.Name = "MeasureToolStripMenuItem"
        Me.MeasureToolStripMenuItem.Size = New System.Drawing.Size(55, 20)
        Me.MeasureToolStripMenuItem.Text = "Messen"
        '
        'DistanceToolStripMenuItem
        '
        Me.DistanceToolStripMenuItem.Name = "DistanceToolStripMenuItem"
        Me.DistanceToolStripMenuItem.Size = New System.Drawing.Size(114, 22)
        Me.DistanceToolStripMenuItem.Text = "Abstand"
        '
        'AreaMeasToolStripMenuItem
        '
        Me.AreaMeasToolStripMenuItem.Name = "AreaMeasToolStripMenuItem"
        Me.AreaMeasToolStripMenuItem.Size = New System.Drawing.Size(114, 22)
        Me.AreaMeasToolStripMenuItem.Text = "Fläche"
        '
        'DataToolStripMenuItem
        '
        Me.DataToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SchemaToolStripMenuItem, Me.AttributesToolStripMenuItem, Me.QueryToolStripMenuItem})
        Me.DataToolStripMenuItem.Name = "DataToolStripMenuItem"
        Me.DataToolStripMenuItem.Size = New System.Drawing.Size(48, 20)
        Me.DataToolStripMenuItem.Text = "Daten"
        '
        'SchemaToolStripMenuItem
        '
        Me.SchemaToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewClassToolStripMenuItem, Me.SchTreeViewToolStripMenuItem, Me.SchXmlImportToolStripMenuItem, Me.XSDImportToolStripMenuItem})
        Me.SchemaToolStripMenuItem.Name = "SchemaToolStripMenuItem"
        Me.SchemaToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.SchemaToolStripMenuItem.Text = "Schema"
        '
        'NewClassToolStripMenuItem
        '
        Me.NewClassToolStripMenuItem.Name = "NewClassToolStripMenuItem"
        Me.NewClassToolStripMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.NewClassToolStripMenuItem.Text = "Neue Objektart"
        '
        'SchTreeViewToolStripMenuItem
        '
        Me.SchTreeViewToolStripMenuItem.Name = "SchTreeViewToolStripMenuItem"
        Me.SchTreeViewToolStripMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.SchTreeViewToolStripMenuItem.Text = "Schema Tree View"
        '
        'SchXmlImportToolStripMenuItem
        '
        Me.SchXmlImportToolStripMenuItem.Name = "SchXmlImportToolStripMenuItem"
        Me.SchXmlImportToolStripMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.SchXmlImportToolStripMenuItem.Text = "sch.xml-Import"
        '
        'XSDImportToolStripMenuItem
        '
        Me.XSDImportToolStripMenuItem.Name = "XSDImportToolStripMenuItem"
        Me.XSDImportToolStripMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.XSDImportToolStripMenuItem.Text = "XSD-Import"
        '
        'AttributesToolStripMenuItem
        '
        Me.AttributesToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AttrCaptureToolStripMenuItem, Me.AttrChangeToolStripMenuItem, Me.AttrDeleteToolStripMenuItem, Me.AttrShowToolStripMenuItem, Me.AttrClassByLayerToolStripMenuItem, Me.QuickInfoToolStripMenuItem})
        Me.AttributesToolStripMenuItem.Name = "AttributesToolStripMenuItem"
        Me.AttributesToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.AttributesToolStripMenuItem.Text = "Attribute"
        '
        'AttrCaptureToolStripMenuItem
        '
        Me.AttrCaptureToolStripMenuItem.Name = "AttrCaptureToolStripMenuItem"
        Me.AttrCaptureToolStripMenuItem.Size = New System.Drawing.Size(176, 22)
        Me.AttrCaptureToolStripMenuItem.Text = "erfassen"
        '
        'AttrChangeToolStripMenuItem
        '
        Me.AttrChangeToolStripMenuItem.Name = "AttrChangeToolStripMenuItem"
        Me.AttrChangeToolStripMenuItem.Size = New System.Drawing.Size(176, 22)
        Me.AttrChangeToolStripMenuItem.Text = "ändern"
        '
        'AttrDeleteToolStripMenuItem
        '
        Me.AttrDeleteToolStripMenuItem.Name = "AttrDeleteToolStripMenuItem"
        Me.AttrDeleteToolStripMenuItem.Size = New System.Drawing.Size(176, 22)
        Me.AttrDeleteToolStripMenuItem.Text = "löschen"
        '
        'AttrShowToolStripMenuItem
        '
        Me.AttrShowToolStripMenuItem.Name = "AttrShowToolStripMenuItem"
        Me.AttrShowToolStripMenuItem.Size = New System.Drawing.Size(176, 22)
        Me.AttrShowToolStripMenuItem.Text = "anzeigen"
        '
        'AttrClassByLayerToolStripMenuItem
        '
        Me.AttrClassByLayerToolStripMenuItem.Name = "AttrClassByLayerToolStripMenuItem"
        Me.AttrClassByLayerToolStripMenuItem.Size = New System.Drawing.Size(176, 22)
        Me.AttrClassByLayerToolStripMenuItem.Text = "Objektart nach Layer"
        '
        'QuickInfoToolStripMenuItem
        '
        Me.QuickInfoToolStripMenuItem.Name = "QuickInfoToolStripMenuItem"
        Me.QuickInfoToolStripMenuItem.Size = New System.Drawing.Size(176, 22)
        Me.QuickInfoToolStripMenuItem.Text = "QuickInfo"
        '
        'QueryToolStripMenuItem
        '
        Me.QueryToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.QuByGeometryToolStripMenuItem, Me.QuByAttributeToolStripMenuItem})
        Me.QueryToolStripMenuItem.Name = "QueryToolStripMenuItem"
        Me.QueryToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.QueryToolStripMenuItem.Text = "Abfrage"
        '
        'QuByGeometryToolStripMenuItem
        '
        Me.QuByGeometryToolStripMenuItem.Name = "QuByGeometryToolStripMenuItem"
        Me.QuByGeometryToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.QuByGeometryToolStripMenuItem.Text = "geometrisch"
        '
        'QuByAttributeToolStripMenuItem
        '
        Me.QuByAttributeToolStripMenuItem.Name = "QuByAttributeToolStripMenuItem"
        Me.QuByAttributeToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.QuByAttributeToolStripMenuItem.Text = "attributiv"
        '
        'TopologyToolStripMenuItem
        '
        Me.TopologyToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TriangulationToolStripMenuItem, Me.UseAllPointsToolStripMenuItem, Me.TopoCreateToolStripMenuItem, Me.RoutingToolStripMenuItem, Me.SpreadingToolStripMenuItem, Me.PointBufferToolStripMenuItem, Me.LineBufferToolStripMenuItem, Me.TopoEndToolStripMenuItem})
        Me.TopologyToolStripMenuItem.Name = "TopologyToolStripMenuItem"
        Me.TopologyToolStripMenuItem.Size = New System.Drawing.Size(65, 20)
        Me.TopologyToolStripMenuItem.Text = "Topologie"
        '
        'TriangulationToolStripMenuItem
        '
        Me.TriangulationToolStripMenuItem.Name = "TriangulationToolStripMenuItem"
        Me.TriangulationToolStripMenuItem.Size = New System.Drawing.Size(176, 22)
        Me.TriangulationToolStripMenuItem.Text = "Triangulation"
        '
        'UseAllPointsToolStripMenuItem
        '
        Me.UseAllPointsToolStripMenuItem.Name = "UseAllPointsToolStripMenuItem"
        Me.UseAllPointsToolStripMenuItem.Size = New System.Drawing.Size(176, 22)
        Me.UseAllPointsToolStripMenuItem.Text = "Alle Punkte einsetzen"
        '
        'TopoCreateToolStripMenuItem
        '
        Me.TopoCreateToolStripMenuItem.Name = "TopoCreateToolStripMenuItem"
        Me.TopoCreateToolStripMenuItem.Size = New System.Drawing.Size(176, 22)
        Me.TopoCreateToolStripMenuItem.Text = "Topologie aufbauen"
        '
        'RoutingToolStripMenuItem
        '
        Me.RoutingToolStripMenuItem.Name = "RoutingToolStripMenuItem"
        Me.RoutingToolStripMenuItem.Size = New System.Drawing.Size(176, 22)
        Me.RoutingToolStripMenuItem.Text = "Routing"
        '
        'SpreadingToolStripMenuItem
        '
        Me.SpreadingToolStripMenuItem.Name = "SpreadingToolStripMenuItem"
        Me.SpreadingToolStripMenuItem.Size = New System.Drawing.Size(176, 22)
        Me.SpreadingToolStripMenuItem.Text = "Ausbreitung"
        '
        'PointBufferToolStripMenuItem
        '
        Me.PointBufferToolStripMenuItem.Name = "PointBufferToolStripMenuItem"
        Me.PointBufferToolStripMenuItem.Size = New System.Drawing.Size(176, 22)
        Me.PointBufferToolStripMenuItem.Text = "Punkt-Puffer"
        '
        'LineBufferToolStripMenuItem
        '
        Me.LineBufferToolStripMenuItem.Name = "LineBufferToolStripMenuItem"
        Me.LineBufferToolStripMenuItem.Size = New System.Drawing.Size(176, 22)
        Me.LineBufferToolStripMenuItem.Text = "Linien-Puffer"
        '
        'TopoEndToolStripMenuItem
        '
        Me.TopoEndToolStripMenuItem.Name = "TopoEndToolStripMenuItem"
        Me.TopoEndToolStripMenuItem.Size = New System.Drawing.Size(176, 22)
        Me.TopoEndToolStripMenuItem.Text = "Topologie beenden"
        '
        'ReferenceSystemToolStripMenuItem
        '
        Me.ReferenceSystemToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MainSystemToolStripMenuItem, Me.ImpExpSystemToolStripMenuItem})
        Me.ReferenceSystemToolStripMenuItem.Name = "ReferenceSystemToolStripMenuItem"
        Me.ReferenceSystemToolStripMenuItem.Size = New System.Drawing.Size(108, 20)
        Me.ReferenceSystemToolStripMenuItem.Text = "Referenz-Systeme"
        '
        'MainSystemToolStripMenuItem
        '
        Me.MainSystemToolStripMenuItem.Name = "MainSystemToolStripMenuItem"
        Me.MainSystemToolStripMenuItem.Size = New System.Drawing.Size(181, 22)
        Me.MainSystemToolStripMenuItem.Text = "Haupt-System"
        '
        'ImpExpSystemToolStripMenuItem
        '
        Me.ImpExpSystemToolStripMenuItem.Name = "ImpExpSystemToolStripMenuItem"
        Me.ImpExpSystemToolStripMenuItem.Size = New System.Drawing.Size(181, 22)
        Me.ImpExpSystemToolStripMenuItem.Text = "Import-Export-System"
        '
        'SurveyingToolStripMenuItem
        '
        Me.SurveyingToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ArcSectionToolStripMenuItem, Me.ForwardSectionToolStripMenuItem, Me.BackwardSectionToolStripMenuItem, Me.TraverseOneSidedToolStripMenuItem, Me.TraverseTwoSidedToolStripMenuItem, Me.FreeStationingMeasToolStripMenuItem, Me.FreeStationingPlanToolStripMenuItem, Me.RouteMarkedOutToolStripMenuItem, Me.NetworkAdjustmentToolStripMenuItem})
        Me.SurveyingToolStripMenuItem.Name = "SurveyingToolStripMenuItem"
        Me.SurveyingToolStripMenuItem.Size = New System.Drawing.Size(77, 20)
        Me.SurveyingToolStripMenuItem.Text = "Vermessung"
        '
        'ArcSectionToolStripMenuItem
        '
        Me.ArcSectionToolStripMenuItem.Name = "ArcSectionToolStripMenuItem"
        Me.ArcSectionToolStripMenuItem.Size = New System.Drawing.Size(191, 22)
        Me.ArcSectionToolStripMenuItem.Text = "Bogenschnitt"
        '
        'ForwardSectionToolStripMenuItem
        '
        Me.ForwardSectionToolStripMenuItem.Name = "ForwardSectionToolStripMenuItem"
        Me.ForwardSectionToolStripMenuItem.Size = New System.Drawing.Size(191, 22)
        Me.ForwardSectionToolStripMenuItem.Text = "Vorwärtsschnitt"
        '
        'BackwardSectionToolStripMenuItem
        '
        Me.BackwardSectionToolStripMenuItem.Name = "BackwardSectionToolStripMenuItem"
        Me.BackwardSectionToolStripMenuItem.Size = New System.Drawing.Size(191, 22)
        Me.BackwardSectionToolStripMenuItem.Text = "Rückwärtsschnitt"
        '
        'TraverseOneSidedToolStripMenuItem
        '
        Me.TraverseOneSidedToolStripMenuItem.Name = "TraverseOneSidedToolStripMenuItem"
        Me.TraverseOneSidedToolStripMenuItem.Size = New System.Drawing.Size(191, 22)
        Me.TraverseOneSidedToolStripMenuItem.Text = "Polygonzug einseitig"
        '
        'TraverseTwoSidedToolStripMenuItem
        '
        Me.TraverseTwoSidedToolStripMenuItem.Name = "TraverseTwoSidedToolStripMenuItem"
        Me.TraverseTwoSidedToolStripMenuItem.Size = New System.Drawing.Size(191, 22)
        Me.TraverseTwoSidedToolStripMenuItem.Text = "Polygonzug beidseitig"
        '
        'FreeStationingMeasToolStripMenuItem
        '
        Me.FreeStationingMeasToolStripMenuItem.Name = "FreeStationingMeasToolStripMenuItem"
        Me.FreeStationingMeasToolStripMenuItem.Size = New System.Drawing.Size(191, 22)
        Me.FreeStationingMeasToolStripMenuItem.Text = "Freie Stat. / Aufnahme"
        '
        'FreeStationingPlanToolStripMenuItem
        '
        Me.FreeStationingPlanToolStripMenuItem.Name = "FreeStationingPlanToolStripMenuItem"
        Me.FreeStationingPlanToolStripMenuItem.Size = New System.Drawing.Size(191, 22)
        Me.FreeStationingPlanToolStripMenuItem.Text = "Freie Stat. / Absteckung"
        '
        'RouteMarkedOutToolStripMenuItem
        '
        Me.RouteMarkedOutToolStripMenuItem.Name = "RouteMarkedOutToolStripMenuItem"
        Me.RouteMarkedOutToolStripMenuItem.Size = New System.Drawing.Size(191, 22)
        Me.RouteMarkedOutToolStripMenuItem.Text = "Trassen-Entwurf"
        '
        'NetworkAdjustmentToolStripMenuItem
        '
        Me.NetworkAdjustmentToolStripMenuItem.Name = "NetworkAdjustmentToolStripMenuItem"
        Me.NetworkAdjustmentToolStripMenuItem.Size = New System.Drawing.Size(191, 22)
        Me.NetworkAdjustmentToolStripMenuItem.Text = "Netz-Ausgleichung"
        '
        'HeightInfoToolStripMenuItem
        '
        Me.HeightInfoToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ContourLinesCalcToolStripMenuItem, Me.HeightProfileCalcToolStripMenuItem, Me.ContourLevelsCalcToolStripMenuItem, Me.ContourLevelsOnToolStripMenuItem, Me.ContourLevelsOffToolStripMenuItem})
        Me.HeightInfoToolStripMenuItem.Name = "HeightInfoToolStripMenuItem"
        Me.HeightInfoToolStripMenuItem.Size = New System.Drawing.Size(78, 20)
        Me.HeightInfoToolStripMenuItem.Text = "Höhendaten"
        '
        'ContourLinesCalcToolStripMenuItem
        '
        Me.ContourLinesCalcToolStripMenuItem.Name = "ContourLinesCalcToolStripMenuItem"
        Me.ContourLinesCalcToolStripMenuItem.Size = New System.Drawing.Size(193, 22)
        Me.ContourLinesCalcToolStripMenuItem.Text = "Höhenlinien berechnen"
        '
        'HeightProfileCalcToolStripMenuItem
        '
        Me.HeightProfileCalcToolStripMenuItem.Name = "HeightProfileCalcToolStripMenuItem"
        Me.HeightProfileCalcToolStripMenuItem.Size = New System.Drawing.Size(193, 22)
        Me.HeightProfileCalcToolStripMenuItem.Text = "Höhen-Profil berechnen"
        '
        'ContourLevelsCalcToolStripMenuItem
        '
        Me.ContourLevelsCalcToolStripMenuItem.Name = "ContourLevelsCalcToolStripMenuItem"
        Me.ContourLevelsCalcToolStripMenuItem.Size = New System.Drawing.Size(193, 22)
        Me.ContourLevelsCalcToolStripMenuItem.Text = "Schichtstufen berechnen"
        '
        'ContourLevelsOnToolStripMenuItem
        '
        Me.ContourLevelsOnToolStripMenuItem.Name = "ContourLevelsOnToolStripMenuItem"
        Me.ContourLevelsOnToolStripMenuItem.Size = New System.Drawing.Size(193, 22)
        Me.ContourLevelsOnToolStripMenuItem.Text = "Schichtstufen Ein"
        '
        'ContourLevelsOffToolStripMenuItem
        '
        Me.ContourLevelsOffToolStripMenuItem.Name = "ContourLevelsOffToolStripMenuItem"
        Me.ContourLevelsOffToolStripMenuItem.Size = New System.Drawing.Size(193, 22)
        Me.ContourLevelsOffToolStripMenuItem.Text = "Schichtstufen Aus"
        '
        'CartographyToolStripMenuItem
        '
        Me.CartographyToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AtlasViewerToolStripMenuItem, Me.WeatherViewerToolStripMenuItem, Me.StyleEditorToolStripMenuItem, Me.IconManagerToolStripMenuItem, Me.IconsOnToolStripMenuItem, Me.IconsOffToolStripMenuItem})
        Me.CartographyToolStripMenuItem.Name = "CartographyToolStripMenuItem"
        Me.CartographyToolStripMenuItem.Size = New System.Drawing.Size(81, 20)
        Me.CartographyToolStripMenuItem.Text = "Kartographie"
        '
        'AtlasViewerToolStripMenuItem
        '
        Me.AtlasViewerToolStripMenuItem.Name = "AtlasViewerToolStripMenuItem"
        Me.AtlasViewerToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.AtlasViewerToolStripMenuItem.Text = "Atlas Viewer"
        '
        'WeatherViewerToolStripMenuItem
        '
        Me.WeatherViewerToolStripMenuItem.Name = "WeatherViewerToolStripMenuItem"
        Me.WeatherViewerToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.WeatherViewerToolStripMenuItem.Text = "Wetter Viewer"
        '
        'StyleEditorToolStripMenuItem
        '
        Me.StyleEditorToolStripMenuItem.Name = "StyleEditorToolStripMenuItem"
        Me.StyleEditorToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.StyleEditorToolStripMenuItem.Text = "Style-Editor"
        '
        'IconManagerToolStripMenuItem
        '
        Me.IconManagerToolStripMenuItem.Name = "IconManagerToolStripMenuItem"
        Me.IconManagerToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.IconManagerToolStripMenuItem.Text = "Icon-Manager"
        '
        'IconsOnToolStripMenuItem
        '
        Me.IconsOnToolStripMenuItem.Name = "IconsOnToolStripMenuItem"
        Me.IconsOnToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.IconsOnToolStripMenuItem.Text = "Icons Ein"
        '
        'IconsOffToolStripMenuItem
        '
        Me.IconsOffToolStripMenuItem.Name = "IconsOffToolStripMenuItem"
        Me.IconsOffToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.IconsOffToolStripMenuItem.Text = "Icons Aus"
        '
        'ExtrasToolStripMenuItem
        '
        Me.ExtrasToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ProjectOverviewToolStripMenuItem, Me.PreferencesSetToolStripMenuItem, Me.PreferencesExchangeToolStripMenuItem})
        Me.ExtrasToolStripMenuItem.Name = "ExtrasToolStripMenuItem"
        Me.ExtrasToolStripMenuItem.Size = New System.Drawing.Size(50, 20)
        Me.ExtrasToolStripMenuItem.Text = "Extras"
        '
        'ProjectOverviewToolStripMenuItem
        '
        Me.ProjectOverviewToolStripMenuItem.Name = "ProjectOverviewToolStripMenuItem"
        Me.ProjectOverviewToolStripMenuItem.Size = New System.Drawing.Size(190, 22)
        Me.ProjectOverviewToolStripMenuItem.Text = "Projekt-Übersicht"
        '
        'PreferencesSetToolStripMenuItem
        '
        Me.PreferencesSetToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CaptureRadiusToolStripMenuItem, Me.ZoomingFactorToolStripMenuItem, Me.SVGmappingToolStripMenuItem, Me.DataDirToolStripMenuItem, Me.NetDataDirToolStripMenuItem, Me.IconDirToolStripMenuItem, Me.ImportDisplayToolStripMenuItem, Me.RedimensioningToolStripMenuItem})
        Me.PreferencesSetToolStripMenuItem.Name = "PreferencesSetToolStripMenuItem"
        Me.PreferencesSetToolStripMenuItem.Size = New System.Drawing.Size(190, 22)
        Me.PreferencesSetToolStripMenuItem.Text = "Einstellungen setzen"
        '
        'CaptureRadiusToolStripMenuItem
        '
        Me.CaptureRadiusToolStripMenuItem.Name = "CaptureRadiusToolStripMenuItem"
        Me.CaptureRadiusToolStripMenuItem.Size = New System.Drawing.Size(181, 22)
        Me.CaptureRadiusToolStripMenuItem.Text = "Fang-Radius"
        '
        'ZoomingFactorToolStripMenuItem
        '
        Me.ZoomingFactorToolStripMenuItem.Name = "ZoomingFactorToolStripMenuItem"
        Me.ZoomingFactorToolStripMenuItem.Size = New System.Drawing.Size(181, 22)
        Me.ZoomingFactorToolStripMenuItem.Text = "Zoom-Faktor"
        '
        'SVGmappingToolStripMenuItem
        '
        Me.SVGmappingToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PoleDistToolStripMenuItem, Me.MainMeridianToolStripMenuItem})
        Me.SVGmappingToolStripMenuItem.Name = "SVGmappingToolStripMenuItem"
        Me.SVGmappingToolStripMenuItem.Size = New System.Drawing.Size(181, 22)
        Me.SVGmappingToolStripMenuItem.Text = "SVG-Netzentwürfe"
        '
        'PoleDistToolStripMenuItem
        '
        Me.PoleDistToolStripMenuItem.Name = "PoleDistToolStripMenuItem"
        Me.PoleDistToolStripMenuItem.Size = New System.Drawing.Size(182, 22)
        Me.PoleDistToolStripMenuItem.Text = "Poldistanz Hauptbreite"
        '
        'MainMeridianToolStripMenuItem
        '
        Me.MainMeridianToolStripMenuItem.Name = "MainMeridianToolStripMenuItem"
        Me.MainMeridianToolStripMenuItem.Size = New System.Drawing.Size(182, 22)
        Me.MainMeridianToolStripMenuItem.Text = "Haupt-Meridian"
        '
        'DataDirToolStripMenuItem
        '
        Me.DataDirToolStripMenuItem.Name = "DataDirToolStripMenuItem"
        Me.DataDirToolStripMenuItem.Size = New System.Drawing.Size(181, 22)
        Me.DataDirToolStripMenuItem.Text = "Daten-Verzeichnis"
        '
        'NetDataDirToolStripMenuItem
        '
        Me.NetDataDirToolStripMenuItem.Name = "NetDataDirToolStripMenuItem"
        Me.NetDataDirToolStripMenuItem.Size = New System.Drawing.Size(181, 22)
        Me.NetDataDirToolStripMenuItem.Text = "Netzdaten-Verzeichnis"
        '
        'IconDirToolStripMenuItem
        '
        Me.IconDirToolStripMenuItem.Name = "IconDirToolStripMenuItem"
        Me.IconDirToolStripMenuItem.Size = New System.Drawing.Size(181, 22)
        Me.IconDirToolStripMenuItem.Text = "Icon-Verzeichnis"
        '
        'ImportDisplayToolStripMenuItem
        '
        Me.ImportDisplayToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ImpDisActiveToolStripMenuItem, Me.ImpDisPassiveToolStripMenuItem})
        Me.ImportDisplayToolStripMenuItem.Name = "ImportDisplayToolStripMenuItem"
        Me.ImportDisplayToolStripMenuItem.Size = New System.Drawing.Size(181, 22)
        Me.ImportDisplayToolStripMenuItem.Text = "Import-Anzeige"
        '
        'ImpDisActiveToolStripMenuItem
        '
        Me.ImpDisActiveToolStripMenuItem.Name = "ImpDisActiveToolStripMenuItem"
        Me.ImpDisActiveToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.ImpDisActiveToolStripMenuItem.Text = "aktiv setzen"
        '
        'ImpDisPassiveToolStripMenuItem
        '
        Me.ImpDisPassiveToolStripMenuItem.Name = "ImpDisPassiveToolStripMenuItem"
        Me.ImpDisPassiveToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.ImpDisPassiveToolStripMenuItem.Text = "passiv setzen"
        '
        'RedimensioningToolStripMenuItem
        '
        Me.RedimensioningToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RedimColorsToolStripMenuItem, Me.RedimLayersToolStripMenuItem, Me.RedimClassImportToolStripMenuItem, Me.RedimAttrPerClassToolStripMenuItem, Me.RedimAreaRefsToolStripMenuItem, Me.RedimTopoRefsToolStripMenuItem, Me.RedimTriangPointsToolStripMenuItem, Me.RedimTriangTrianglesToolStripMenuItem, Me.RedimTraversePointsToolStripMenuItem, Me.RedimPlaceMarkersToolStripMenuItem})
        Me.RedimensioningToolStripMenuItem.Name = "RedimensioningToolStripMenuItem"
        Me.RedimensioningToolStripMenuItem.Size = New System.Drawing.Size(181, 22)
        Me.RedimensioningToolStripMenuItem.Text = "Redimensionierung"
        '
        'RedimColorsToolStripMenuItem
        '
        Me.RedimColorsToolStripMenuItem.Name = "RedimColorsToolStripMenuItem"
        Me.RedimColorsToolStripMenuItem.Size = New System.Drawing.Size(195, 22)
        Me.RedimColorsToolStripMenuItem.Text = "Farben"
        '
        'RedimLayersToolStripMenuItem
        '
        Me.RedimLayersToolStripMenuItem.Name = "RedimLayersToolStripMenuItem"
        Me.RedimLayersToolStripMenuItem.Size = New System.Drawing.Size(195, 22)
        Me.RedimLayersToolStripMenuItem.Text = "Layer"
        '
        'RedimClassImportToolStripMenuItem
        '
        Me.RedimClassImportToolStripMenuItem.Name = "RedimClassImportToolStripMenuItem"
        Me.RedimClassImportToolStripMenuItem.Size = New System.Drawing.Size(195, 22)
        Me.RedimClassImportToolStripMenuItem.Text = "Objektarten beim Import"
        '
        'RedimAttrPerClassToolStripMenuItem
        '
        Me.RedimAttrPerClassToolStripMenuItem.Name = "RedimAttrPerClassToolStripMenuItem"
        Me.RedimAttrPerClassToolStripMenuItem.Size = New System.Drawing.Size(195, 22)
        Me.RedimAttrPerClassToolStripMenuItem.Text = "Attribute je Objektart"
        '
        'RedimAreaRefsToolStripMenuItem
        '
        Me.RedimAreaRefsToolStripMenuItem.Name = "RedimAreaRefsToolStripMenuItem"
        Me.RedimAreaRefsToolStripMenuItem.Size = New System.Drawing.Size(195, 22)
        Me.RedimAreaRefsToolStripMenuItem.Text = "Flächen-Referenzen"
        '
        'RedimTopoRefsToolStripMenuItem
        '
        Me.RedimTopoRefsToolStripMenuItem.Name = "RedimTopoRefsToolStripMenuItem"
        Me.RedimTopoRefsToolStripMenuItem.Size = New System.Drawing.Size(195, 22)
        Me.RedimTopoRefsToolStripMenuItem.Text = "Topologische Referenzen"
        '
        'RedimTriangPointsToolStripMenuItem
        '
        Me.RedimTriangPointsToolStripMenuItem.Name = "RedimTriangPointsToolStripMenuItem"
        Me.RedimTriangPointsToolStripMenuItem.Size = New System.Drawing.Size(195, 22)
        Me.RedimTriangPointsToolStripMenuItem.Text = "Triangulations-Punkte"
        '
        'RedimTriangTrianglesToolStripMenuItem
        '
        Me.RedimTriangTrianglesToolStripMenuItem.Name = "RedimTriangTrianglesToolStripMenuItem"
        Me.RedimTriangTrianglesToolStripMenuItem.Size = New System.Drawing.Size(195, 22)
        Me.RedimTriangTrianglesToolStripMenuItem.Text = "Triangulations-Dreiecke"
        '
        'RedimTraversePointsToolStripMenuItem
        '
        Me.RedimTraversePointsToolStripMenuItem.Name = "RedimTraversePointsToolStripMenuItem"
        Me.RedimTraversePointsToolStripMenuItem.Size = New System.Drawing.Size(195, 22)
        Me.RedimTraversePointsToolStripMenuItem.Text = "Polygonzug-Punkte"
        '
        'RedimPlaceMarkersToolStripMenuItem
        '
        Me.RedimPlaceMarkersToolStripMenuItem.Name = "RedimPlaceMarkersToolStripMenuItem"
        Me.RedimPlaceMarkersToolStripMenuItem.Size = New System.Drawing.Size(195, 22)
        Me.RedimPlaceMarkersToolStripMenuItem.Text = "Ortsmarkierungen"
        '
        'PreferencesExchangeToolStripMenuItem
        '
        Me.PreferencesExchangeToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PrefsImportToolStripMenuItem, Me.PrefsExportToolStripMenuItem})
        Me.PreferencesExchangeToolStripMenuItem.Name = "PreferencesExchangeToolStripMenuItem"
        Me.PreferencesExchangeToolStripMenuItem.Size = New System.Drawing.Size(190, 22)
        Me.PreferencesExchangeToolStripMenuItem.Text = "Einstellungen Austausch"
        '
        'PrefsImportToolStripMenuItem
        '
        Me.PrefsImportToolStripMenuItem.Name = "PrefsImportToolStripMenuItem"
        Me.PrefsImportToolStripMenuItem.Size = New System.Drawing.Size(106, 22)
        Me.PrefsImportToolStripMenuItem.Text = "Import"
        '
        'PrefsExportToolStripMenuItem
        '
        Me.PrefsExportToolStripMenuItem.Name = "PrefsExportToolStripMenuItem"
        Me.PrefsExportToolStripMenuItem.Size = New System.Drawing.Size(106, 22)
        Me.PrefsExportToolStripMenuItem.Text = "Export"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HTMLhelpToolStripMenuItem, Me.MainVersionToolStripMenuItem, Me.DLLsVersionToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(40, 20)
        Me.HelpToolStripMenuItem.Text = "Hilfe"
        '
        'HTMLhelpToolStripMenuItem
        '
        Me.HTMLhelpToolStripMenuItem.Name = "HTMLhelpToolStripMenuItem"
        Me.HTMLhelpToolStripMenuItem.Size = New System.Drawing.Size(134, 22)
        Me.HTMLhelpToolStripMenuItem.Text = "HTML-Hilfe"
        '
        'MainVersionToolStripMenuItem
        '
        Me.MainVersionToolStripMenuItem.Name = "MainVersionToolStripMenuItem"
        Me.MainVersionToolStripMenuItem.Size = New System.Drawing.Size(134, 22)
        Me.MainVersionToolStripMenuItem.Text = "Version Main"
        '
        'DLLsVersionToolStripMenuItem
        '
        Me.DLLsVersionToolStripMenuItem.Name = "DLLsVersionToolStripMenuItem"
        Me.DLLsVersionToolStripMenuItem.Size = New System.Drawing.Size(134, 22)
        Me.DLLsVersionToolStripMenuItem.Text = "Version DLLs"
        '
        'GroupBoxObjects
        '
        Me.GroupBoxObjects.Controls.Add(Me.LabelClasses)
        Me.GroupBoxObjects.Controls.Add(Me.LabelLayers)
        Me.GroupBoxObjects.Controls.Add(Me.LabelTexts)
        Me.GroupBoxObjects.Controls.Add(Me.LabelAreas)
        Me.GroupBoxObjects.Controls.Add(Me.LabelMLines)
        Me.GroupBoxObjects.Controls.Add(Me.LabelLines)
        Me.GroupBoxObjects.Controls.Add(Me.LabelPointsAll)
        Me.GroupBoxObjects.Controls.Add(Me.LabelPoints)
        Me.GroupBoxObjects.Controls.Add(Me.LabelNumClasses)
        Me.GroupBoxObjects.Controls.Add(Me.LabelNumLayer)
        Me.GroupBoxObjects.Controls.Add(Me.LabelNumTexts)
        Me.GroupBoxObjects.Controls.Add(Me.LabelNumAreas)
        Me.GroupBoxObjects.Controls.Add(Me.LabelNumMLines)
        Me.GroupBoxObjects.Controls.Add(Me.LabelNumLines)
        Me.GroupBoxObjects.Controls.Add(Me.LabelNumPsAll)
        Me.GroupBoxObjects.Controls.Add(Me.LabelNumPoints)
        Me.GroupBoxObjects.Location = New System.Drawing.Point(623, 699)
        Me.GroupBoxObjects.Name = "GroupBoxObjects"
        Me.GroupBoxObjects.Size = New System.Drawing.Size(452, 51)
        Me.GroupBoxObjects.TabIndex = 3
        Me.GroupBoxObjects.TabStop = False
        Me.GroupBoxObjects.Text = "Objekte"
        '
        'LabelClasses
        '
        Me.LabelClasses.AutoSize = True
        Me.LabelClasses.Location = New System.Drawing.Point(350, 31)
        Me.LabelClasses.Name = "LabelClasses"
        Me.LabelClasses.Size = New System.Drawing.Size(44, 13)
        Me.LabelClasses.TabIndex = 15
        Me.LabelClasses.Text = "Klassen"
        '
        'LabelLayers
        '
        Me.LabelLayers.AutoSize = True
        Me.LabelLayers.Location = New System.Drawing.Point(350, 12)
        Me.LabelLayers.Name = "LabelLayers"
        Me.LabelLayers.Size = New System.Drawing.Size(38, 13)
        Me.LabelLayers.TabIndex = 14
        Me.LabelLayers.Text = "Layers"
        '
        'LabelTexts
        '
        Me.LabelTexts.AutoSize = True
        Me.LabelTexts.Location = New System.Drawing.Point(250, 31)
        Me.LabelTexts.Name = "LabelTexts"
        Me.LabelTexts.Size = New System.Drawing.Size(34, 13)
        Me.LabelTexts.TabIndex = 13
        Me.LabelTexts.Text = "Texte"
        '
        'LabelAreas
        '
        Me.LabelAreas.AutoSize = True
        Me.LabelAreas.Location = New System.Drawing.Point(250, 12)
        Me.LabelAreas.Name = "LabelAreas"
        Me.LabelAreas.Size = New System.Drawing.Size(45, 13)
        Me.LabelAreas.TabIndex = 12
        Me.LabelAreas.Text = "Flächen"
        '
        'LabelMLines
        '
        Me.LabelMLines.AutoSize = True
        Me.LabelMLines.Location = New System.Drawing.Point(140, 31)
        Me.LabelMLines.Name = "LabelMLines"
        Me.LabelMLines.Size = New System.Drawing.Size(44, 13)
        Me.LabelMLines.TabIndex = 11
        Me.LabelMLines.Text = "MLinien"
        '
        'LabelLines
        '
        Me.LabelLines.AutoSize = True
        Me.LabelLines.Location = New System.Drawing.Point(140, 12)
        Me.LabelLines.Name = "LabelLines"
        Me.LabelLines.Size = New System.Drawing.Size(35, 13)
        Me.LabelLines.TabIndex = 10
        Me.LabelLines.Text = "Linien"
        '
        'LabelPointsAll
        '
        Me.LabelPointsAll.AutoSize = True
        Me.LabelPointsAll.Location = New System.Drawing.Point(10, 31)
        Me.LabelPointsAll.Name = "LabelPointsAll"
        Me.LabelPointsAll.Size = New System.Drawing.Size(36, 13)
        Me.LabelPointsAll.TabIndex = 9
        Me.LabelPointsAll.Text = "P(alle)"
        '
        'LabelPoints
        '
        Me.LabelPoints.AutoSize = True
        Me.LabelPoints.Location = New System.Drawing.Point(8, 12)
        Me.LabelPoints.Name = "LabelPoints"
        Me.LabelPoints.Size = New System.Drawing.Size(41, 13)
        Me.LabelPoints.TabIndex = 8
        Me.LabelPoints.Text = "Punkte"
        '
        'LabelNumClasses
        '
        Me.LabelNumClasses.AutoSize = True
        Me.LabelNumClasses.BackColor = System.Drawing.SystemColors.Info
        Me.LabelNumClasses.Location = New System.Drawing.Point(393, 31)
        Me.LabelNumClasses.Name = "LabelNumClasses"
        Me.LabelNumClasses.Size = New System.Drawing.Size(43, 13)
        Me.LabelNumClasses.TabIndex = 7
        Me.LabelNumClasses.Text = "Classes"
        '
        'LabelNumLayer
        '
        Me.LabelNumLayer.AutoSize = True
        Me.LabelNumLayer.BackColor = System.Drawing.SystemColors.Info
        Me.LabelNumLayer.Location = New System.Drawing.Point(393, 12)
        Me.LabelNumLayer.Name = "LabelNumLayer"
        Me.LabelNumLayer.Size = New System.Drawing.Size(33, 13)
        Me.LabelNumLayer.TabIndex = 6
        Me.LabelNumLayer.Text = "Layer"
        '
        'LabelNumTexts
        '
        Me.LabelNumTexts.AutoSize = True
        Me.LabelNumTexts.BackColor = System.Drawing.SystemColors.Info
        Me.LabelNumTexts.Location = New System.Drawing.Point(296, 31)
        Me.LabelNumTexts.Name = "LabelNumTexts"
        Me.LabelNumTexts.Size = New System.Drawing.Size(33, 13)
        Me.LabelNumTexts.TabIndex = 5
        Me.LabelNumTexts.Text = "Texts"
        '
        'LabelNumAreas
        '
        Me.LabelNumAreas.AutoSize = True
        Me.LabelNumAreas.BackColor = System.Drawing.SystemColors.Info
        Me.LabelNumAreas.Location = New System.Drawing.Point(295, 12)
        Me.LabelNumAreas.Name = "LabelNumAreas"
        Me.LabelNumAreas.Size = New System.Drawing.Size(34, 13)
        Me.LabelNumAreas.TabIndex = 4
        Me.LabelNumAreas.Text = "Areas"
        '
        'LabelNumMLines
        '
        Me.LabelNumMLines.AutoSize = True
        Me.LabelNumMLines.BackColor = System.Drawing.SystemColors.Info
        Me.LabelNumMLines.Location = New System.Drawing.Point(183, 31)
        Me.LabelNumMLines.Name = "LabelNumMLines"
        Me.LabelNumMLines.Size = New System.Drawing.Size(41, 13)
        Me.LabelNumMLines.TabIndex = 3
        Me.LabelNumMLines.Text = "MLines"
        '
        'LabelNumLines
        '
        Me.LabelNumLines.AutoSize = True
        Me.LabelNumLines.BackColor = System.Drawing.SystemColors.Info
        Me.LabelNumLines.Location = New System.Drawing.Point(183, 12)
        Me.LabelNumLines.Name = "LabelNumLines"
        Me.LabelNumLines.Size = New System.Drawing.Size(32, 13)
        Me.LabelNumLines.TabIndex = 2
        Me.LabelNumLines.Text = "Lines"
        '
        'LabelNumPsAll
        '
        Me.LabelNumPsAll.AutoSize = True
        Me.LabelNumPsAll.BackColor = System.Drawing.SystemColors.Info
        Me.LabelNumPsAll.Location = New System.Drawing.Point(59, 31)
        Me.LabelNumPsAll.Name = "LabelNumPsAll"
        Me.LabelNumPsAll.Size = New System.Drawing.Size(47, 13)
        Me.LabelNumPsAll.TabIndex = 1
        Me.LabelNumPsAll.Text = "PointsAll"
        '
        'LabelNumPoints
        '
        Me.LabelNumPoints.AutoSize = True
        Me.LabelNumPoints.BackColor = System.Drawing.SystemColors.Info
        Me.LabelNumPoints.Location = New System.Drawing.Point(60, 12)
        Me.LabelNumPoints.Name = "LabelNumPoints"
        Me.LabelNumPoints.Size = New System.Drawing.Size(36, 13)
        Me.LabelNumPoints.TabIndex = 0
        Me.LabelNumPoints.Text = "Points"
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(136, 683)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(939, 10)
        Me.ProgressBar1.TabIndex = 4
        '
        'LabelFileStatus
        '
        Me.LabelFileStatus.AutoSize = True
        Me.LabelFileStatus.BackColor = System.Drawing.SystemColors.Info
        Me.LabelFileStatus.Location = New System.Drawing.Point(31, 683)
        Me.LabelFileStatus.Name = "LabelFileStatus"
        Me.LabelFileStatus.Size = New System.Drawing.Size(65, 13)
        Me.LabelFileStatus.TabIndex = 5
        Me.LabelFileStatus.Text = "Datei-Status"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ContextPanToolStripMenuItem, Me.ContextZoomInToolStripMenuItem, Me.ContextZoomOutToolStripMenuItem, Me.ContextZoomFitToolStripMenuItem, Me.ContextAttrShowToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(123, 114)
        '
        'ContextPanToolStripMenuItem
        '
        Me.ContextPanToolStripMenuItem.Name = "ContextPanToolStripMenuItem"
        Me.ContextPanToolStripMenuItem.Size = New System.Drawing.Size(122, 22)
        Me.ContextPanToolStripMenuItem.Text = "Pan"
        '
        'ContextZoomInToolStripMenuItem
        '
        Me.ContextZoomInToolStripMenuItem.Name = "ContextZoomInToolStripMenuItem"
        Me.ContextZoomInToolStripMenuItem.Size = New System.Drawing.Size(122, 22)
        Me.ContextZoomInToolStripMenuItem.Text = "Zoom In"
        '
        'ContextZoomOutToolStripMenuItem
        '
        Me.ContextZoomOutToolStripMenuItem.Name = "ContextZoomOutToolStripMenuItem"
        Me.ContextZoomOutToolStripMenuItem.Size = New System.Drawing.Size(122, 22)
        Me.ContextZoomOutToolStripMenuItem.Text = "Zoom Out"
        '
        'ContextZoomFitToolStripMenuItem
        '
        Me.ContextZoomFitToolStripMenuItem.Name = "ContextZoomFitToolStripMenuItem"
        Me.ContextZoomFitToolStripMenuItem.Size = New System.Drawing.Size(122, 22)
        Me.ContextZoomFitToolStripMenuItem.Text = "Zoom Fit"
        '
        'ContextAttrShowToolStripMenuItem
        '
        Me.ContextAttrShowToolStripMenuItem.Name = "ContextAttrShowToolStripMenuItem"
        Me.ContextAttrShowToolStripMenuItem.Size = New System.Drawing.Size(122, 22)
        Me.ContextAttrShowToolStripMenuItem.Text = "Show Attr"
        '
        'LabelQuickInfoText
        '
        Me.LabelQuickInfoText.AutoSize = True
        Me.LabelQuickInfoText.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.LabelQuickInfoText.Location = New System.Drawing.Point(31, 670)
        Me.LabelQuickInfoText.Name = "LabelQuickInfoText"
        Me.LabelQuickInfoText.Size = New System.Drawing.Size(53, 13)
        Me.LabelQuickInfoText.TabIndex = 6
        Me.LabelQuickInfoText.Text = "QuickInfo"
        '
        'FormJalreTra
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1099, 769)
        Me.Controls.Add(Me.LabelQuickInfoText)
        Me.Controls.Add(Me.GroupBoxTools)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.LabelFileStatus)
        Me.Controls.Add(Me.PicturePlot)
        Me.Controls.Add(Me.GroupBoxObjects)
        Me.Controls.Add(Me.GroupBoxCoords)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "FormJalreTra"
        Me.Text = "JalreTra"
        CType(Me.PicturePlot, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxTools.ResumeLayout(False)
        Me.GroupBoxTools.PerformLayout()
        Me.GroupBoxCoords.ResumeLayout(False)
        Me.GroupBoxCoords.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.GroupBoxObjects.ResumeLayout(False)
        Me.GroupBoxObjects.PerformLayout()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class

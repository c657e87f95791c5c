Imports System.Text
Imports System.Text.RegularExpressions

''' <summary>
''' The File menu's jobs (project files, exchange formats, PDF print) through the handlers the
''' menu items call, with file dialogs, message boxes and input boxes answered as a user would.
''' </summary>
<TestFixture>
Public Class FileTests

    Private dir As String
    Private main As FormJalreTra

    <OneTimeSetUp>
    Public Sub StartUp()
        main = MainWindow()
        dir = FixtureFolder()
    End Sub

    <SetUp>
    Public Sub EmptyMap()
        NewProject()
    End Sub

    ''' <summary>Opening and saving a project leave the current directory in the project's folder.</summary>
    <TearDown>
    Public Sub BackHome()
        ChDir(TestContext.CurrentContext.TestDirectory)
    End Sub

    Private Function FileIn(ByVal name As String) As String
        Return Path.Combine(dir, name)
    End Function

    ''' <summary>Runs a menu item with the given file for its dialog and answers for its boxes.</summary>
    Private Sub Menu(ByVal item As ToolStripMenuItem, ByVal file As String, ParamArray answers() As Object)
        FileAnswers.Enqueue(file)
        For Each a In answers
            If TypeOf a Is DialogResult Then TestSupport.Answers.Enqueue(a) Else InputAnswers.Enqueue(CStr(a))
        Next
        item.PerformClick()
    End Sub

    ''' <summary>
    ''' A small map made with the program's own functions: two points of class "Well", a
    ''' two-segment polyline of class "Road" on layer "roads", a triangle area of class "Lake" and
    ''' a text; each class has two attributes.
    ''' </summary>
    Private Sub BuildMap()
        Dim wells = NewClass(1, "Well", "kind", "depth")
        savePoint("P_1", 11.5, 48.25, 2, 3, 1, True, 0)
        saveData(1, pubCountPoint, wells, {"2", "spring", "12"})
        savePoint("P_2", 11.75, 48.5, 3, 3, 1, True, 0)
        saveData(1, pubCountPoint, wells, {"2", "well", "40"})
        Dim roads = NewClass(2, "Road", "ref", "lanes")
        saveLayer("roads")
        pubCountMultiLine += 1 : pubCountMultiLine2 += 1
        Dim l1 = saveLine("L_1", 0, 0, 11.0, 48.0, 11.25, 48.1, 4, 1, 2, True, pubCountMultiLine, pubCountMultiLine2)
        saveData(2, l1.line, roads, {"2", "B13", "2"})
        Dim l2 = saveLine("L_1", l1.eID, 0, 11.25, 48.1, 11.5, 48.0, 4, 1, 2, True, pubCountMultiLine, pubCountMultiLine2)
        saveData(2, l2.line, roads, {"2", "B13", "2"})
        Dim lakes = NewClass(3, "Lake", "name", "area")
        pubCountMultiArea += 1 : pubCountMultiArea2 += 1
        saveData(3, Area({12.0, 48.0, 12.5, 48.0, 12.25, 48.5}, 5, multi:=pubCountMultiArea), lakes, {"2", "Chiemsee", "80"})
        pubActiveClass = 0
        saveText("T_1", 11.6, 48.3, "Lake", 1, 3, 1, 1, 0, 1, True, 0, pubTextSclNivAll)
    End Sub

    Private Const MapRecords = "Well spring 12|Well well 40|Road B13 2|Road B13 2|Lake Chiemsee 80"

    ''' <summary>The visible points, the texts and the areas' corners as "x y" lists, rounded to 1e-5.</summary>
    Private Function Shapes() As String
        Dim xy = Function(x As Double, y As Double) Math.Round(x, 5) & " " & Math.Round(y, 5)
        Dim s As New StringBuilder
        For i = 1 To pubCountPoint
            If pubPlotPoint(i).vis Then s.Append("P " & xy(pubPlotPoint(i).x, pubPlotPoint(i).y) & ";")
        Next
        For i = 1 To pubCountText
            s.Append("T " & pubPlotText(i).inhalt & " " & xy(pubPlotText(i).x, pubPlotText(i).y) & ";")
        Next
        For i = 1 To pubCountArea
            s.Append("A")
            For j = 1 To pubPlotArea(i).pIDS(0)
                Dim p = pubPlotPoint(pubPlotArea(i).pIDS(j))
                s.Append(" " & xy(p.x, p.y))
            Next
            s.Append(";")
        Next
        Return s.ToString
    End Function

    ''' <summary>Class name and attribute values of every visible point, line and area.</summary>
    Private Function Records() As String
        Dim rec = Function(attr As Long) pubDataSchema(pubPlotData(attr).cls).name & " " & String.Join(" ", pubPlotData(attr).attr.Skip(1).Take(CInt(pubPlotData(attr).attr(0))))
        Dim all = pubPlotPoint.Skip(1).Where(Function(p) p.vis).Select(Function(p) rec(p.attr)) _
            .Concat(pubPlotLine.Skip(1).Where(Function(l) l.vis).Select(Function(l) rec(l.attr))) _
            .Concat(pubPlotArea.Skip(1).Where(Function(a) a.vis).Select(Function(a) rec(a.attr)))
        Return String.Join("|", all)
    End Function

    ''' <summary>The lines' end points, each line sorted and the list sorted, rounded to 1e-5.</summary>
    Private Function Lines(ByVal visibleOnly As Boolean) As String
        Dim xy = Function(id As Long) Math.Round(pubPlotPoint(id).x, 5) & " " & Math.Round(pubPlotPoint(id).y, 5)
        Return String.Join(";", pubPlotLine.Skip(1).Where(Function(l) l.vis Or Not visibleOnly) _
            .Select(Function(l) String.Join("-", {xy(l.aID), xy(l.eID)}.OrderBy(Function(s) s))).OrderBy(Function(s) s))
    End Function

    Private Function Data(ByVal name As String) As String
        Return Path.Combine(TestContext.CurrentContext.TestDirectory, "data", "files", name)
    End Function

    ''' <summary>The operators of the PDF's first page in drawing order, each with its operands.</summary>
    Private Function PdfContent(ByVal file As String) As List(Of String)
        Dim doc = PdfSharp.Pdf.IO.PdfReader.Open(file, PdfSharp.Pdf.IO.PdfDocumentOpenMode.Import)
        Dim seq = PdfSharp.Pdf.Content.ContentReader.ReadContent(doc.Pages(0))
        Return Enumerable.Range(0, seq.Count).Select(Function(i) CType(seq(i), PdfSharp.Pdf.Content.Objects.COperator)) _
            .Select(Function(o) o.Name & String.Concat(Enumerable.Range(0, o.Operands.Count).Select(Function(k) " " & o.Operands(k).ToString()))).ToList()
    End Function

    ''' <summary>UTM zone 32 (central meridian 9°) on WGS84, in metres, as FormRefSystem sets it.</summary>
    Private Sub Utm32(ByVal mainSystem As Boolean)
        If mainSystem Then
            pubCRSMainTyp = enumCRStyp.CRStProjected : pubCRSMainProj = enumCRSprojection.CRSUTM
            pubCRSMainL0 = 9 : pubCRSMainUnit = enumCRSunit.CRSmeter
        Else
            pubCRSInOutTyp = enumCRStyp.CRStProjected : pubCRSInOutProj = enumCRSprojection.CRSUTM
            pubCRSInOutL0 = 9 : pubCRSInOutUnit = enumCRSunit.CRSmeter
        End If
    End Sub

    <Test>
    Public Sub NewProjectEmptiesTheMapOnlyOnYes()
        BuildMap()
        Answers.Enqueue(DialogResult.No)
        main.NewToolStripMenuItem.PerformClick()
        Assert.AreEqual(2, main.CheckedListBoxLayer.Items.Count)
        Answers.Enqueue(DialogResult.Yes)
        main.NewToolStripMenuItem.PerformClick()
        Assert.AreEqual("0 0 0 0 0 0", String.Join(" ", pubCountPoint, pubCountLine, pubCountArea, pubCountText, pubCountData, pubCountSchema))
        Assert.AreEqual("1", String.Join(",", main.CheckedListBoxLayer.Items.Cast(Of Object)))
        Assert.AreEqual(0, main.CheckedListBoxClass.Items.Count)
        Assert.AreEqual(1, pubPlotPoint.Count, "only the unused slot 0")
    End Sub

    <Test>
    Public Sub ProjectSavedAndOpenedAgain()
        BuildMap()
        Dim before = Shapes()
        Menu(main.SaveToolStripMenuItem, FileIn("map.minfo"))
        StringAssert.StartsWith("mapcfg.xml" & vbCrLf & "mappnt.xml", File.ReadAllText(FileIn("map.minfo")))
        Assert.IsTrue(File.Exists(FileIn("mappnt.xml")), "parts beside the project file")
        NewProject()
        Menu(main.OpenToolStripMenuItem, FileIn("map.minfo"))
        Assert.AreEqual("8 5 1 1", pubCountPoint & " " & pubCountLine & " " & pubCountArea & " " & pubCountText)
        Assert.AreEqual(before, Shapes())
        Assert.AreEqual("Well Road Lake", String.Join(" ", pubDataSchema.Skip(1).Select(Function(c) c.name)))
        Assert.AreEqual(MapRecords, Records())
        Assert.AreEqual("roads", pubLayer(pubPlotLine(1).layer))
    End Sub

    ''' <summary>Data > Schema > sch.xml import of the saved project's classes into a map that has
    ''' "Spring" and "Well" already: the duplicate is declined, the two others come in as two
    ''' classes after them, and a project with an area of the last one opens again.</summary>
    <Test>
    Public Sub SchemaImportSkipsADeclinedDuplicate()
        BuildMap()
        Menu(main.SaveToolStripMenuItem, FileIn("schema.minfo"))
        NewProject()
        NewClass(1, "Spring", "depth")
        NewClass(1, "Well", "kind")
        Menu(main.SchXmlImportToolStripMenuItem, FileIn("schemasch.xml"), DialogResult.No)
        Assert.AreEqual("XSD Import | 2 Object Classes were imported.", LastMessage("XSD Import"))
        Assert.AreEqual("Spring Well Road Lake", String.Join(" ", pubDataSchema.Skip(1).Select(Function(c) c.name)))
        Assert.AreEqual("lanes", pubDataSchema(3).aNames(2))
        saveData(3, Area({12.0, 48.0, 12.5, 48.0, 12.25, 48.5}, 5), 4, {"2", "Chiemsee", "80"})
        Menu(main.SaveToolStripMenuItem, FileIn("imported.minfo"))
        NewProject()
        Menu(main.OpenToolStripMenuItem, FileIn("imported.minfo"))
        Assert.AreEqual("Spring Well Road Lake", String.Join(" ", pubDataSchema.Skip(1).Select(Function(c) c.name)))
        Assert.AreEqual("depth|kind|ref lanes|name area", String.Join("|", pubDataSchema.Skip(1).Select(Function(c) String.Join(" ", c.aNames.Skip(1).Take(CInt(c.aNames(0)))))))
        Assert.AreEqual("Lake Chiemsee 80", Records())
    End Sub

    <Test>
    Public Sub DxfExportedAndImportedAgain()
        BuildMap()
        Dim before = Shapes()
        Menu(main.DXFoutToolStripMenuItem, FileIn("map.dxf"))
        StringAssert.Contains("Points: 2", LastMessage("Export Result"))
        NewProject()
        Menu(main.DXFinToolStripMenuItem, FileIn("map.dxf"))
        ' The DXF reader makes areas only of 3DFACEs; the area comes back as a closed polyline.
        StringAssert.Contains("Points: 9" & vbLf & "Lines: 5 (2)" & vbLf & "Areas: 0" & vbLf & "Textes: 1", LastMessage("Import Result").Replace(vbCr, ""))
        Assert.AreEqual(before.Substring(0, before.IndexOf("A")), Shapes())
        Assert.AreEqual("1 roads 1", pubLayer(pubPlotPoint(1).layer) & " " & pubLayer(pubPlotPoint(3).layer) & " " & pubLayer(pubPlotPoint(6).layer))
        Assert.AreEqual(12.25, pubPlotPoint(8).x, 0.000001, "third corner of the area")
    End Sub

    <Test>
    Public Sub Gml2ExportedAndImportedAgain()
        BuildMap()
        Dim before = Shapes()
        Menu(main.GML2outToolStripMenuItem, FileIn("map.gml"))
        StringAssert.DoesNotContain("xsd:", File.ReadAllText(FileIn("map.xsd")))
        NewProject()
        Menu(main.GML2inToolStripMenuItem, FileIn("map.gml"))
        StringAssert.StartsWith("3 Object Classes", LastMessage("GML Import").Split("|"c)(1).Trim())
        Assert.AreEqual(before.Replace("T Lake 11.6 48.3;", ""), Shapes())
        Assert.AreEqual(MapRecords, Records())
    End Sub

    <Test>
    Public Sub Gml2KeepsAngleBracketsAndTheAttributesBeforeAClassWithout()
        BuildMap()
        pubPlotData(pubPlotArea(1).attr).attr(1) = "Chiemsee <Inn>, Alz*"
        NewClass(1, "Marker")
        Menu(main.GML2outToolStripMenuItem, FileIn("marks.gml"))
        NewProject()
        Menu(main.GML2inToolStripMenuItem, FileIn("marks.gml"))
        Assert.AreEqual(MapRecords.Replace("Chiemsee", "Chiemsee <Inn>, Alz*"), Records())
    End Sub

    ''' <summary>File > Import > CSV opens FormGetCSV; the form's prescan reads the columns.</summary>
    Private Function CsvForm(ByVal file As String, ByVal identity As DialogResult) As FormGetCSV
        Menu(main.CSVinToolStripMenuItem, file, identity)
        Dim form = frmgetcsv
        form.ComboBoxSeparator.Text = ";"
        form.ButtonPrescan.PerformClick()
        Return form
    End Function

    <Test>
    Public Sub CsvPointsImportedThroughTheForm()
        Dim form = CsvForm(Data("wells.dat"), DialogResult.No)
        form.CheckBoxErsteZeile.Checked = True
        form.ComboBoxClasses.SelectedIndex = 0
        ' pairs: column "name" to attr1, "x" to X, "y" to Y
        For i = 1 To 3
            form.ListBoxCSVdaten.SelectedIndex = 0
            form.ListBoxAttribute.SelectedIndex = 0
            form.ButtonAdd.PerformClick()
        Next
        form.ButtonLesen.PerformClick()
        form.Close()
        Assert.AreEqual("2 Points imported.", form.LabelErgebnis.Text)
        Assert.AreEqual("P 11.5 48.25;P 11.75 48.5;", Shapes())
        Assert.AreEqual("wells A 11.5 48.25|wells B 11.75 48.5", Records())
    End Sub

    <Test>
    Public Sub CsvRowWithMissingColumnStopsThePrescan()
        Dim form = CsvForm(Data("wells-bad.dat"), DialogResult.No)
        form.Close()
        Assert.IsNotNull(LastMessage("Not all Rows have the same Number of Columns"))
        Assert.AreEqual(0, form.ListBoxCSVdaten.Items.Count)
    End Sub

    ''' <summary>A GPX file with each lon attribute before its lat, the bounds' too.</summary>
    Private Shared Function LonFirst(ByVal gpx As String) As String
        Return Regex.Replace(gpx, "(min|max)?lat='([^']*)' (min|max)?lon='([^']*)'", "$3lon='$4' $1lat='$2'")
    End Function

    <TestCase("1", "trk")>
    <TestCase("2", "rte")>
    Public Sub GpxTrackOrRouteExportedAndImportedAgain(ByVal kind As String, ByVal tag As String)
        BuildMap()
        ' the polyline and the area's ring become one track or route each
        Dim before = Lines(False)
        Menu(main.GPXoutToolStripMenuItem, FileIn("way.gpx"), kind)
        StringAssert.Contains("<" & tag & ">", File.ReadAllText(FileIn("way.gpx")))
        File.WriteAllText(FileIn("way.gpx"), LonFirst(File.ReadAllText(FileIn("way.gpx"))))
        NewProject()
        Menu(main.GPXinToolStripMenuItem, FileIn("way.gpx"), DialogResult.No)
        Assert.AreEqual(before, Lines(True))
        StringAssert.StartsWith("way B13 2 0|way B13 2 0|way Chiemsee 80 0", Records())
        ' colour by the active class "way" changes its 5 lines only; Limits > Subset lists one import
        main.ColorByClassToolStripMenuItem.PerformClick()
        Assert.AreEqual("Color by Object Class | 5 Objects were changed.", LastMessage("Color by Object Class"))
        main.LimSubsetToolStripMenuItem.PerformClick()
        Assert.AreEqual(1, frmlimits.ComboBoxLocations.Items.Count)
        frmlimits.Close()
    End Sub

    <Test>
    Public Sub GpxTrackLeavesOutAHiddenSegment()
        BuildMap()
        pubPlotLine(2).vis = False
        Menu(main.GPXoutToolStripMenuItem, FileIn("half.gpx"), "1")
        NewProject()
        Menu(main.GPXinToolStripMenuItem, FileIn("half.gpx"), DialogResult.No)
        Assert.AreEqual("11 48-11.25 48.1;12 48-12.25 48.5;12 48-12.5 48;12.25 48.5-12.5 48", Lines(True))
    End Sub

    ''' <summary>The road's second segment and the lake's island hidden: the XML exports close the
    ''' road after its first segment and the lake after its outer ring.</summary>
    <TestCase("KML", "half.kml", "")>
    <TestCase("GML2", "half.gml", "")>
    <TestCase("SVG", "half.svg", "12")>
    Public Sub XmlExportClosesAPolylineWithAHiddenSegment(ByVal format As String, ByVal name As String, ByVal answer As String)
        BuildMap()
        pubPlotLine(2).vis = False
        pubPlotArea(Area({12.2, 48.1, 12.3, 48.1, 12.25, 48.2}, multi:=pubCountMultiArea)).vis = False
        Dim item = If(format = "KML", main.KMLoutToolStripMenuItem, If(format = "GML2", main.GML2outToolStripMenuItem, main.SVGoutToolStripMenuItem))
        If answer = "" Then Menu(item, FileIn(name)) Else Menu(item, FileIn(name), answer)
        Assert.DoesNotThrow(Sub() Call New Xml.XmlDocument().Load(FileIn(name)))
    End Sub

    <Test>
    Public Sub GpxWaypointsExportedAndImportedAgain()
        BuildMap()
        pubPlotData(pubPlotPoint(1).attr).attr(1) = "spring, old"
        Menu(main.GPXoutToolStripMenuItem, FileIn("points.gpx"), "3")
        ' the metadata name comes before the bounds, as the GPX schema orders them; lon before lat
        File.WriteAllText(FileIn("points.gpx"), LonFirst(File.ReadAllText(FileIn("points.gpx")).Replace("<metadata>", "<metadata><name>points</name>")))
        NewProject()
        Menu(main.GPXinToolStripMenuItem, FileIn("points.gpx"), DialogResult.No)
        Assert.IsNull(LastMessage("GPX Metadata could not be interpreted"))
        Assert.AreEqual("P 11.5 48.25;P 11.75 48.5;", Shapes())
        Assert.AreEqual("points spring, old 12 0|points well 40 0", Records())
    End Sub

    <Test>
    Public Sub KmlExportedAndImportedAgain()
        BuildMap()
        ' an island in the lake: its outer and inner boundary in one Polygon
        Area({12.2, 48.1, 12.3, 48.1, 12.25, 48.2}, multi:=pubCountMultiArea)
        Dim before = Shapes()
        Dim ways = Lines(True)
        Menu(main.KMLoutToolStripMenuItem, FileIn("map.kml"))
        Assert.AreEqual(1, Regex.Matches(File.ReadAllText(FileIn("map.kml")), "<Polygon>").Count)
        NewProject()
        Menu(main.KMLinToolStripMenuItem, FileIn("map.kml"), DialogResult.No)
        Assert.AreEqual(pubPlotData(pubPlotArea(1).attr).multi2, pubPlotData(pubPlotArea(2).attr).multi2)
        Assert.AreEqual(before.Replace("T Lake 11.6 48.3;", ""), Shapes())
        Assert.AreEqual(ways, Lines(True))
        Assert.AreEqual("mapPoint Well/Object 1 0 |mapPoint Well/Object 2 0 |mapLine Road/Object 1 0 |mapLine Road/Object 1 0 |mapPoly Lake/Object 1 0 |mapPoly Lake/Object 1 0 ", Records())
        ' the imported objects' third value "Any" is empty text: the SVG export checks every value
        Menu(main.SVGoutToolStripMenuItem, FileIn("kml.svg"), "12")
        Assert.IsTrue(File.Exists(FileIn("kml.svg")))
    End Sub

    <Test>
    Public Sub IdentityCheckKeepsDuplicatesOut()
        BuildMap()
        Menu(main.KMLoutToolStripMenuItem, FileIn("same.kml"))
        Dim counts = pubCountPoint & " " & pubCountLine
        Menu(main.KMLinToolStripMenuItem, FileIn("same.kml"), DialogResult.Yes)
        StringAssert.Contains("Points: 0", LastMessage("Import Result"))
        Assert.AreEqual(counts, pubCountPoint & " " & pubCountLine)
    End Sub

    ''' <summary>Identity check off: a point after a polygon at one of its corners is a point of
    ''' its own.</summary>
    <Test>
    Public Sub KmlPointAfterAPolygonKeepsTheIdentityCheckOff()
        File.WriteAllText(FileIn("after.kml"), "<kml xmlns='http://www.opengis.net/kml/2.2'><Document>" &
            "<Placemark><Polygon><outerBoundaryIs><LinearRing><coordinates>12,48,0 12.5,48,0 12.25,48.5,0 12,48,0</coordinates></LinearRing></outerBoundaryIs></Polygon></Placemark>" &
            "<Placemark><Point><coordinates>12,48,0</coordinates></Point></Placemark></Document></kml>")
        Menu(main.KMLinToolStripMenuItem, FileIn("after.kml"), DialogResult.No)
        StringAssert.Contains("Points: 4", LastMessage("Import Result"))
    End Sub

    ''' <summary>A ring with as many vertices as an area's references hold, or more, is refused with a
    ''' message.</summary>
    <Test>
    Public Sub KmlRingTooLongForAnAreaIsRefused()
        File.WriteAllText(FileIn("ring.kml"), "<kml xmlns='http://www.opengis.net/kml/2.2'><Document>" &
            "<Placemark><Polygon><outerBoundaryIs><LinearRing><coordinates>12,48,0 12.5,48,0 12.5,48.5,0 12,48.5,0 12,48,0</coordinates></LinearRing></outerBoundaryIs></Polygon></Placemark></Document></kml>")
        pubSizeIDref = 4
        Try
            Menu(main.KMLinToolStripMenuItem, FileIn("ring.kml"), DialogResult.No)
        Finally
            pubSizeIDref = 10000
        End Try
        Assert.IsNotNull(LastMessage("Dimensioning of locVec not sufficient"))
        Assert.AreEqual(0, pubCountArea)
    End Sub

    <Test>
    Public Sub SvgMapExported()
        BuildMap()
        pubPlotPoint(1).name = "Well <1>"
        Menu(main.SVGoutToolStripMenuItem, FileIn("map.svg"), "12")
        Dim svg = File.ReadAllText(FileIn("map.svg"))
        StringAssert.Contains("<title>Well &lt;1&gt;</title>", svg)
        StringAssert.Contains("Projection: Cylinder - Lambert", svg)
        StringAssert.Contains("<polygon points=' 683,261 999,261 841,50 '", svg)
        StringAssert.Contains("<polyline points='50,261 208,218 366,261", svg)
        Assert.AreEqual(2, svg.Split({"<circle"}, StringSplitOptions.None).Length - 1)
        StringAssert.Contains(vbLf & "Lake" & vbCrLf & "</text>", svg)
    End Sub

    ''' <summary>The SVG export's "Polykon Lambert-Lagrange" (code 1): on the central meridian
    ''' y = (v - 1/v) / ((v + 1/v) / 2 + 1) with v = ((1 + sin 30°) / (1 - sin 30°))^(1/4).</summary>
    <Test>
    Public Sub LagrangeProjectionOfThirtyDegreesNorth()
        Dim p = math2proj(1, 0, 30)
        Assert.AreEqual(0.0, p.x, 0.000001)
        Assert.AreEqual(0.272939, p.y, 0.000001)
    End Sub

    ''' <summary>
    ''' Portrait and landscape: the lake (filled in its colour), the two road segments, the point,
    ''' the point icon (an image) and the two texts are drawn; landscape turns the map, so the road's
    ''' first segment runs the other way.
    ''' </summary>
    <TestCase("0", 1)>
    <TestCase("1", -1)>
    Public Sub MapPrintedToPdf(ByVal orientation As String, ByVal eastward As Integer)
        BuildMap()
        pubPlotPoint(2).size = 101 ' icon 1
        main.LimFitToolStripMenuItem.PerformClick()
        Menu(main.PrintToolStripMenuItem, FileIn("map" & orientation & ".pdf"), orientation)
        Dim ops = PdfContent(FileIn("map" & orientation & ".pdf"))
        Dim count = Function(op As String) ops.Where(Function(o) o.Split(" "c)(0) = op).Count()
        Assert.AreEqual("1 2 4 1 1 2", count("B") & " " & count("S") - 1 & " " & count("l") & " " & count("f") & " " & count("Do") & " " & count("Tj"),
                        "area fills, strokes (lines, point outline), line segments (road, lake), point fills, images, texts")
        Dim lake = ops.IndexOf("B")
        Dim c = pubColors(5)
        Assert.AreEqual(String.Format(Globalization.CultureInfo.InvariantCulture, "rg {0:0.###} {1:0.###} {2:0.###}", c.red / 255, c.grn / 255, c.blu / 255),
                        ops.Take(lake).Last(Function(o) o.StartsWith("rg ")), "the lake is filled in its colour")
        Dim road = ops.FindIndex(lake, Function(o) o.StartsWith("m "))
        Dim u = Function(op As String) Val(op.Split(" "c)(1))
        Assert.AreEqual(eastward, Math.Sign(u(ops(road + 1)) - u(ops(road))))
    End Sub

    ''' <summary>Map in degrees, files in UTM: trafoOut projects on export, trafoIn takes it back.</summary>
    <Test>
    Public Sub ProjectedInOutSystemOnExportAndImport()
        BuildMap()
        main.LimFitToolStripMenuItem.PerformClick()
        Utm32(False)
        Menu(main.DXFoutToolStripMenuItem, FileIn("utm.dxf"))
        Dim dxf = File.ReadAllLines(FileIn("utm.dxf")).Select(Function(l) l.Trim()).ToList()
        Dim p = dxf.IndexOf("POINT")
        Dim x = dxf.IndexOf("10", p), y = dxf.IndexOf("20", p)
        ' 11.5° E 48.25° N in UTM zone 32: E 685579.37 m, N 5347108.78 m, the zone before the easting
        Assert.AreEqual(32685579.37, Val(dxf(x + 1)), 0.05)
        Assert.AreEqual(5347108.78, Val(dxf(y + 1)), 0.05)
        NewProject()
        Utm32(False)
        Menu(main.DXFinToolStripMenuItem, FileIn("utm.dxf"))
        Assert.AreEqual(11.5, pubPlotPoint(1).x, 0.0000001)
        Assert.AreEqual(48.25, pubPlotPoint(1).y, 0.0000001)
    End Sub

    ''' <summary>Map in degrees, files in the British grid (Airy): a point on Shetland comes
    ''' back.</summary>
    <Test>
    Public Sub BritishGridOnExportAndImport()
        Dim grid = Sub()
                       pubCRSInOutTyp = enumCRStyp.CRStProjected : pubCRSInOutProj = enumCRSprojection.CRSossi
                       pubCRSInOutDatum = enumCRSdatum.CRSairy : pubCRSInOutUnit = enumCRSunit.CRSmeter
                   End Sub
        savePoint("P_1", -1.3, 60.8, 2, 3, 1, True, 0)
        main.LimFitToolStripMenuItem.PerformClick()
        grid()
        Menu(main.DXFoutToolStripMenuItem, FileIn("osgb.dxf"))
        NewProject()
        grid()
        Menu(main.DXFinToolStripMenuItem, FileIn("osgb.dxf"))
        Assert.AreEqual(-1.3, pubPlotPoint(1).x, 0.000001)
        Assert.AreEqual(60.8, pubPlotPoint(1).y, 0.000001)
    End Sub

    ''' <summary>Map in UTM, in metres or feet, files in degrees: trafoOut unprojects on export,
    ''' trafoIn projects again.</summary>
    <TestCase(enumCRSunit.CRSmeter, 1.0)>
    <TestCase(enumCRSunit.CRSfeet, m2feet)>
    Public Sub GeographicInOutSystemOnExportAndImport(ByVal unit As Integer, ByVal f As Double)
        Utm32(True) : pubCRSMainUnit = unit
        savePoint("P_1", 32685579.37 * f, 5347108.78 * f, 2, 3, 1, True, 0)
        main.LimFitToolStripMenuItem.PerformClick()
        Menu(main.KMLoutToolStripMenuItem, FileIn("geo.kml"))
        Dim coords = XDocument.Load(FileIn("geo.kml")).Descendants("{http://www.opengis.net/kml/2.2}coordinates").First().Value.Split(","c)
        Assert.AreEqual(11.5, Val(coords(0)), 0.000001)
        Assert.AreEqual(48.25, Val(coords(1)), 0.000001)
        NewProject()
        Utm32(True) : pubCRSMainUnit = unit
        Menu(main.KMLinToolStripMenuItem, FileIn("geo.kml"), DialogResult.No)
        Assert.AreEqual(32685579.37 * f, pubPlotPoint(1).x, 0.01)
        Assert.AreEqual(5347108.78 * f, pubPlotPoint(1).y, 0.01)
    End Sub

    ''' <summary>Map in the state plane zone 3104 (New York Long Island), files in degrees: the
    ''' map's zone is used both ways.</summary>
    <Test>
    Public Sub StatePlaneMainSystemOnImportAndExport()
        pubCRSMainTyp = enumCRStyp.CRStProjected : pubCRSMainProj = enumCRSprojection.CRScssi
        pubCRSMainL0 = 3104 : pubCRSMainUnit = enumCRSunit.CRSmeter
        File.WriteAllText(FileIn("li.kml"), "<kml xmlns='http://www.opengis.net/kml/2.2'><Document>" &
            "<Placemark><Point><coordinates>-73.5,40.75,0</coordinates></Point></Placemark></Document></kml>")
        Menu(main.KMLinToolStripMenuItem, FileIn("li.kml"), DialogResult.No)
        Assert.AreEqual(342225.76, pubPlotPoint(1).x, 0.01)
        Assert.AreEqual(64897.31, pubPlotPoint(1).y, 0.01)
        main.LimFitToolStripMenuItem.PerformClick()
        Menu(main.KMLoutToolStripMenuItem, FileIn("li2.kml"))
        Dim coords = XDocument.Load(FileIn("li2.kml")).Descendants("{http://www.opengis.net/kml/2.2}coordinates").First().Value.Split(","c)
        Assert.AreEqual(-73.5, Val(coords(0)), 0.000001)
        Assert.AreEqual(40.75, Val(coords(1)), 0.000001)
    End Sub

    ''' <summary>A DXF coordinate that is no number ends the read there; what came before stays.</summary>
    <Test>
    Public Sub DxfBadNumberStopsTheImport()
        BuildMap()
        Menu(main.DXFoutToolStripMenuItem, FileIn("bad.dxf"))
        Dim dxf = File.ReadAllLines(FileIn("bad.dxf")).ToList()
        Dim second = dxf.FindIndex(dxf.IndexOf("POINT") + 1, Function(l) l = "POINT")
        dxf(dxf.FindIndex(second, Function(l) l.Trim() = "10") + 1) = "eleven"
        File.WriteAllLines(FileIn("bad.dxf"), dxf)
        NewProject()
        Menu(main.DXFinToolStripMenuItem, FileIn("bad.dxf"))
        Assert.IsNotNull(LastMessage("Format weicht vom Standard ab"))
        StringAssert.Contains("Points: 1", LastMessage("Import Result"))
        Assert.AreEqual("P 11.5 48.25;", Shapes())
    End Sub

    ''' <summary>A broken line in an XML exchange file: the reader says so and adds no object.</summary>
    <TestCase("gml")>
    <TestCase("gpx")>
    <TestCase("kml")>
    Public Sub XmlFileWithABrokenLineIsRefused(ByVal format As String)
        BuildMap()
        Dim file = FileIn("broken." & format)
        Select Case format
            Case "gml" : Menu(main.GML2outToolStripMenuItem, file)
            Case "gpx" : Menu(main.GPXoutToolStripMenuItem, file, "3")
            Case "kml" : Menu(main.KMLoutToolStripMenuItem, file)
        End Select
        Dim text = IO.File.ReadAllText(file)
        IO.File.WriteAllText(file, text.Remove(text.IndexOf("</"), 2)) ' the first end tag loses its "</"
        NewProject()
        Select Case format
            Case "gml" : Menu(main.GML2inToolStripMenuItem, file)
            Case "gpx" : Menu(main.GPXinToolStripMenuItem, file, DialogResult.No)
            Case "kml" : Menu(main.KMLinToolStripMenuItem, file, DialogResult.No)
        End Select
        Assert.IsNotNull(LastMessage("could not be read"))
        Assert.AreEqual(0, pubCountPoint + pubCountLine + pubCountArea)
    End Sub
End Class

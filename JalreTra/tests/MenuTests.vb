Imports System.Reflection

''' <summary>
''' The main window's menu items, each through its PerformClick, and the surveying
''' forms' computations through their own buttons.
''' </summary>
<TestFixture>
Public Class MenuTests

    ''' <summary>
    ''' Three levels up from the test output directory, then data/menus; towns.xsd and point.kml are
    ''' read from there, so the build output must keep that depth.
    ''' </summary>
    Private Shared ReadOnly Property DataDir As String
        Get
            Return Path.GetFullPath(Path.Combine(TestContext.CurrentContext.TestDirectory, "..", "..", "..", "data", "menus"))
        End Get
    End Property

    ''' <summary>Empty map with the classes of towns.xsd: 1 Town (points: Name, Height), 2 Road
    ''' (lines: Class); Town is the active class.</summary>
    Private Shared Function TownsProject() As FormJalreTra
        NewProject()
        Dim main = MainWindow()
        ' The schema is read directly rather than through the menu, which
        ' XsdImportReadsTheSchemaClasses covers; it yields class 1 Town and class 2 Road.
        readXSD(Path.Combine(DataDir, "towns.xsd"))
        ' Index 0 of the class list is Town, so points saved after this take the Town class until
        ' a test selects another entry.
        main.CheckedListBoxClass.SelectedIndex = 0
        Return main
    End Function

    ''' <summary>A point of the active class with the given name attribute.</summary>
    Private Shared Function Town(ByVal name As String, ByVal x As Double, ByVal y As Double) As Long
        ' savePoint returns the new point's number, which callers keep to reach the point and its
        ' data record.
        Dim p = savePoint(name, x, y, 1, 1, 1, True, 0)
        ' attr(1) of the point's data record is the first schema attribute, Name; the Height slot
        ' attr(2) stays as savePoint left it.
        pubPlotData(pubPlotPoint(p).attr).attr(1) = name
        Return p
    End Function

    Private Shared Function MenuItem(ByVal main As FormJalreTra, ByVal name As String) As ToolStripMenuItem
        ' Builds the property name from the short name, e.g. "Routing" gives
        ' RoutingToolStripMenuItem, so TestCase rows can name menu items as text; an unknown name
        ' makes GetProperty return Nothing and GetValue then fails with a NullReferenceException.
        Return CType(GetType(FormJalreTra).GetProperty(name & "ToolStripMenuItem", BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).GetValue(main), ToolStripMenuItem)
    End Function

    Private Shared Sub ClickLabel(ByVal label As Label)
        ' Label has no PerformClick, so the protected Control.OnClick is invoked by reflection,
        ' which raises the label's Click handlers as a user click would.
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(label, {EventArgs.Empty})
    End Sub

    ''' <summary>Four towns on a square of 1000 with side roads and the diagonal 1-3.</summary>
    Private Shared Function RoadNetwork() As FormJalreTra
        Dim main = TownsProject()
        ' The leading 0 makes p(k) the point of the k-th town, so the pairs below read as A=1 to
        ' D=4; the pair {1, 3} is the diagonal A-C, 1000 × √2 ≈ 1414.2 long.
        Dim p = {0L, Town("A", 0, 0), Town("B", 1000, 0), Town("C", 1000, 1000), Town("D", 0, 1000)}
        ' Index 1 is Road, so the lines saved next get the Road class.
        main.CheckedListBoxClass.SelectedIndex = 1
        For Each ab In {({1, 2}), ({2, 3}), ({3, 4}), ({4, 1}), ({1, 3})}
            saveLine("R", p(ab(0)), p(ab(1)), 0, 0, 0, 0, 1, 1, 1, True, 0, 0)
        Next
        ' A projected metre system makes the analyses treat coordinates as metres rather than
        ' degrees; the routing length 1.414 below is the 1414 m diagonal divided by 1000.
        pubCRSMainTyp = enumCRStyp.CRStProjected : pubCRSMainUnit = enumCRSunit.CRSmeter
        ' Clicked once all objects exist and before any ClickMap, so the view it sets up covers
        ' the whole square.
        main.ButtonFit.PerformClick()
        Return main
    End Function

    <Test>
    Public Sub CreateTopologyRelatesPointsAndLines()
        Dim main = RoadNetwork()
        ' Cleared first, so the IsTrue check below can only pass if the menu item itself creates
        ' the topology.
        pubTopoCreated = False
        ' the triangles A-B-C and A-C-D share the diagonal's corners
        Dim abc = saveArea("A", {3, 1, 2, 3}, {3, 1, 2, 5}, 1, 0, 1, True, 0, 0)
        Dim acd = saveArea("A", {3, 1, 3, 4}, {3, 5, 3, 4}, 1, 0, 1, True, 0, 0)
        main.TopoCreateToolStripMenuItem.PerformClick()
        Assert.IsTrue(pubTopoCreated)
        Assert.IsNotNull(LastMessage("10 Point-Point"))
        ' Element 0 of each topology list is a count: A touches B, C and D, so three point
        ' neighbours; B lies on two roads, A-B and B-C; abc has one neighbouring area, acd, across
        ' the shared diagonal.
        Assert.AreEqual(3, pubTopoPoint(1).pIDs(0))
        Assert.AreEqual(2, pubTopoPoint(2).lIDs(0))
        Assert.AreEqual({1L, acd}, pubTopoArea(abc).aIDs.Take(2))
    End Sub

    ' The item opens the analysis form in its mode and title; picks from A (0,0) (routing: to C
    ' (1000,1000); line buffer: the diagonal A-C), the distance, the result's points / lines /
    ' areas and its report; Topo end switches the mode off.
    <TestCase("Routing", enumTOPO.TOPORouting, "Routing", "0;0|1000;1000", "", "2|1.414|1.697", "Routing.html")>
    <TestCase("Spreading", enumTOPO.TOPOSpreading, "Spreading", "0;0", "1.2", "2|-|-", "Spreading.html")>
    <TestCase("PointBuffer", enumTOPO.TOPOPntBuffer, "Point Buffer", "0;0", "1100", "3|5|0", "Puffer.html")>
    <TestCase("LineBuffer", enumTOPO.TOPOLinBuffer, "Line Buffer", "500;500", "100", "2|5|0", "Puffer.html")>
    Public Sub TopologicalAnalysesComputeAndReport(ByVal item As String, ByVal mode As Integer, ByVal title As String, ByVal picks As String, ByVal dist As String, ByVal result As String, ByVal report As String)
        Dim main = RoadNetwork()
        ' Topology has to exist before an analysis item is clicked; each case builds it afresh on
        ' a new network.
        main.TopoCreateToolStripMenuItem.PerformClick()
        MenuItem(main, item).PerformClick()
        Assert.AreEqual(mode, pubActiveTopo)
        Assert.AreEqual(mode, CInt(frmtopo.Tag))
        Assert.IsTrue(frmtopo.Visible)
        Assert.AreEqual(title, frmtopo.Text)
        Assert.AreEqual(title, main.LabelToolFunction.Text)
        ' 4 is the number of towns in the network.
        Assert.AreEqual("4", frmtopo.LabelPunkte.Text)
        With frmtopo
            ' Each pick presses the element button first, so the following map click is taken as
            ' that element; only Routing has a second pick, made with ButtonElem2.
            Dim buttons = {.ButtonElem1, .ButtonElem2}
            Dim xy = picks.Split("|"c)
            For k = 0 To xy.Length - 1
                buttons(k).PerformClick()
                ' Val parses with "." whatever the culture, which matches the "x;y" texts of the
                ' TestCase rows.
                ClickMap(Val(xy(k).Split(";"c)(0)), Val(xy(k).Split(";"c)(1)))
            Next
            ' Routing gets an empty distance; the other cases put their buffer or spreading
            ' distance here.
            .TextBoxDistanz1.Text = dist
            ' A relation is only chosen when the combo box offers more than one entry.
            If .ComboBoxRelation1.Items.Count > 1 Then .ComboBoxRelation1.SelectedIndex = 0
            .ButtonBerechne.PerformClick()
            ' Points, lines and areas of the result joined with "|"; for the Point Buffer of 1100
            ' around A the three points are A, B and D at 1000, while C at 1414 lies outside.
            Assert.AreEqual(result, .LabelPunkte2.Text & "|" & .LabelLinien2.Text & "|" & .LabelFlaechen2.Text)
        End With
        ' Leaving the topology mode is checked on the main window before the form is closed.
        main.TopoEndToolStripMenuItem.PerformClick()
        Assert.AreEqual(CInt(enumTOPO.TOPOOff), pubActiveTopo)
        Assert.AreEqual("Topo off", main.LabelToolFunction.Text)
        frmtopo.Close()
        ' The report path is cut from the last "was created!" message: the text after " | "
        ' without that suffix, with backslashes turned into the platform's separator so
        ' File.Exists also works where "\" is no separator.
        Dim message = LastMessage(" was created!")
        Dim file = message.Substring(message.IndexOf(" | ") + 3).Replace(" was created!", "").Replace("\"c, Path.DirectorySeparatorChar)
        StringAssert.EndsWith(report, file)
        Assert.IsTrue(IO.File.Exists(file))
        ' Deleted so that a later test reading a report of the same name sees only its own output.
        IO.File.Delete(file)
    End Sub

    ' A hidden town A before the others: the route from B to D runs through C, and the report lists
    ' C and D.
    <Test>
    Public Sub RoutingLeavesOutAHiddenPoint()
        Dim main = RoadNetwork()
        main.TopoCreateToolStripMenuItem.PerformClick()
        ' Hidden after the topology is built, so the routing itself has to leave A out; the only
        ' route from B to D then runs B-C-D.
        pubPlotPoint(1).vis = False
        main.RoutingToolStripMenuItem.PerformClick()
        With frmtopo
            .ButtonElem1.PerformClick() : ClickMap(1000, 0)
            .ButtonElem2.PerformClick() : ClickMap(0, 1000)
            .ButtonBerechne.PerformClick()
            ' Three points B, C and D and a length of 2.000, the two 1000 m sides divided by 1000.
            Assert.AreEqual("3|2.000", .LabelPunkte2.Text & "|" & .LabelLinien2.Text)
            .Close()
        End With
        main.TopoEndToolStripMenuItem.PerformClick()
        ' The report is written to Application.StartupPath; its column heads carry each point's
        ' name and number, e.g. C_ID3.
        Dim html = IO.File.ReadAllText(Path.Combine(Application.StartupPath, "Routing.html"))
        StringAssert.Contains("<th>C_ID3</th>", html)
        StringAssert.Contains("<th>D_ID4</th>", html)
        IO.File.Delete(Path.Combine(Application.StartupPath, "Routing.html"))
    End Sub

    ' In degrees and after a routing run (no buffer run yet, as after the start): Line Buffer
    ' opens without drawing another analysis's result, and the buffer of 0.6 around the road
    ' (2, 0.4)-(3, 0.4) takes its ends and P 0.55 away, not Q 0.7 and R 0.65 away; the report
    ' lists the road's start 0 km away and its middle 0.5° of longitude away.
    <Test>
    Public Sub LineBufferAfterRoutingMeasuresInDegrees()
        Dim main = TownsProject()
        ' A and B form a road along latitude 0.4; P lies 0.55 north of its middle, Q 0.7 south of
        ' its middle and R 0.65 south of the point (2.3, 0.4) on it.
        Dim a = Town("A", 2, 0.4), b = Town("B", 3, 0.4), p = Town("P", 2.5, 0.95)
        Town("Q", 2.5, -0.3) : Town("R", 2.3, -0.25)
        main.CheckedListBoxClass.SelectedIndex = 1
        saveLine("R", a, b, 0, 0, 0, 0, 1, 1, 1, True, 0, 0)
        main.ButtonFit.PerformClick()
        main.TopoCreateToolStripMenuItem.PerformClick()
        ' The routing from A to B runs first, so Line Buffer afterwards opens on the state another
        ' analysis left behind.
        main.RoutingToolStripMenuItem.PerformClick()
        frmtopo.ButtonElem1.PerformClick() : ClickMap(2, 0.4)
        frmtopo.ButtonElem2.PerformClick() : ClickMap(3, 0.4)
        frmtopo.ButtonBerechne.PerformClick()
        frmtopo.Close()
        ' A fresh mgisTOPObuffer puts the buffer state back to how it is at program start, before
        ' any buffer run.
        Puffer = New mgisTOPObuffer
        main.LineBufferToolStripMenuItem.PerformClick()
        Drawn()
        With frmtopo
            ' The pick at the road's middle selects the road A-B as the buffered element.
            .ButtonElem1.PerformClick() : ClickMap(2.5, 0.4)
            .TextBoxDistanz1.Text = "0.6"
            .ComboBoxRelation1.SelectedIndex = 0
            .ButtonBerechne.PerformClick()
            ' Three points A, B and P lie within 0.6, and the one road; Q and R at 0.7 and 0.65
            ' fall outside.
            Assert.AreEqual("3|1", .LabelPunkte2.Text & "|" & .LabelLinien2.Text)
            Assert.IsTrue(Puffer.pIDs(p))
            .Close()
        End With
        main.TopoEndToolStripMenuItem.PerformClick()
        Dim html = IO.File.ReadAllText(Path.Combine(Application.StartupPath, "Puffer.html"))
        ' The report row for A, the road's start, with distance 0.000.
        StringAssert.Contains("<th>" & a & "</th><th>0.000</th>", html)
        ' Half a degree of longitude at latitude 0.4 is about 0.5 × 111.2 km × cos 0.4° ≈ 55.6 km,
        ' so the report gives the middle's distance in km.
        StringAssert.Contains("<th>1</th><th>55.596</th>", html, "the road's middle")
        ' Both reports are removed, since the routing run wrote one as well.
        For Each report In {"Routing.html", "Puffer.html"}
            IO.File.Delete(Path.Combine(Application.StartupPath, report))
        Next
    End Sub

    <Test>
    Public Sub ReferenceSystemsAreSetAndUsedByAnImport()
        Dim main = MainWindow()
        NewProject()
        main.ImpExpSystemToolStripMenuItem.PerformClick()
        ' The item decides which system the shared form edits; the same frmrefsys is used for the
        ' main system below, with another title.
        Assert.AreEqual(CInt(enumCRS.CRSinout), pubActiveCRS)
        Assert.AreEqual("Import/Export System", frmrefsys.Text)
        frmrefsys.ComboBoxTyp.SelectedIndex = 1             ' geographic WGS84
        frmrefsys.ComboBoxDatum.SelectedIndex = 0
        frmrefsys.ButtonSave.PerformClick()
        ' Save stores the geographic type into the import/export system only; the main system is
        ' set separately below.
        Assert.AreEqual(CInt(enumCRStyp.CRStGeographic), pubCRSInOutTyp)

        main.MainSystemToolStripMenuItem.PerformClick()
        Assert.AreEqual(CInt(enumCRS.CRSmain), pubActiveCRS)
        Assert.AreEqual("Main System", frmrefsys.Text)
        frmrefsys.ComboBoxTyp.SelectedIndex = 0             ' UTM on meridian 9, metre, WGS84
        frmrefsys.ComboBoxProjektion.SelectedIndex = 0
        frmrefsys.TextBoxMeridian.Text = "9"
        frmrefsys.ComboBoxUnit.SelectedIndex = 1
        frmrefsys.ComboBoxDatum.SelectedIndex = 0
        frmrefsys.ButtonSave.PerformClick()
        Assert.IsFalse(frmrefsys.Visible)
        Assert.AreEqual(CInt(enumCRStyp.CRStProjected), pubCRSMainTyp)
        ' The meridian text "9" becomes the main system's central meridian.
        Assert.AreEqual(9, pubCRSMainL0)

        ' 9°E 45°N lies on the central meridian (zone 32)
        FileAnswers.Enqueue(Path.Combine(DataDir, "point.kml"))
        main.KMLinToolStripMenuItem.PerformClick()
        Assert.AreEqual(1, pubCountPoint)
        ' On the central meridian the UTM easting is the 500000 m false easting, with the zone 32
        ' put in front as 32 × 10⁶; 4982950.4 is the northing of 45°N.
        Assert.AreEqual(32500000.0, pubPlotPoint(1).x, 0.01)
        Assert.AreEqual(4982950.4, pubPlotPoint(1).y, 0.1)
        ' A new project at the end leaves no imported point behind for the next test.
        NewProject()
    End Sub

    <Test>
    Public Sub XsdImportReadsTheSchemaClasses()
        Dim main = MainWindow()
        NewProject()
        FileAnswers.Enqueue(Path.Combine(DataDir, "towns.xsd"))
        ' The file prompt of the menu path is answered from FileAnswers.
        main.XSDImportToolStripMenuItem.PerformClick()
        Assert.IsNotNull(LastMessage("2 Object Classes were imported"))
        Assert.AreEqual(2, pubCountSchema)
        Assert.AreEqual("Town", pubDataSchema(1).name)
        ' grtyp 1 and 2 are the point and line types of Town and Road; aNames(2) is Height because
        ' aNames(1) is Name.
        Assert.AreEqual(1, pubDataSchema(1).grtyp)
        Assert.AreEqual("Height", pubDataSchema(1).aNames(2))
        Assert.AreEqual(2, pubDataSchema(2).grtyp)
    End Sub

    <Test>
    Public Sub AttributesAreCapturedChangedDeletedAndShownByClick()
        Dim main = TownsProject()
        Town("A", 0, 0)
        main.CheckedListBoxClass.SelectedIndex = 1          ' B gets no class (Road is a line class)
        Dim b = savePoint("B", 100, 100, 1, 1, 1, True, 0)
        main.ButtonFit.PerformClick()
        ' The data record of B, checked after every step below.
        Dim data = pubPlotData(pubPlotPoint(b).attr)

        ' capture: B gets the class Town and a name
        main.AttrCaptureToolStripMenuItem.PerformClick()
        ' pubDataEdit holds the mode captions, 1 capture, 2 change, 3 delete and 4 show, each put
        ' on the main window while its mode is active.
        Assert.AreEqual(pubDataEdit(1), main.LabelToolFunction.Text)
        ' Each ClickMap at (100, 100) picks B in the current mode and opens frmattr with that
        ' mode's title.
        ClickMap(100, 100)
        Assert.AreEqual("Attribute: New", frmattr.Text)
        ' Index 1 of the class list is Town; index 0 stands for no class, as the delete step shows
        ' by setting cls back to 0.
        frmattr.ListBoxChangClass.SelectedIndex = 1
        frmattr.ButtonChangeClass.PerformClick()
        ' Row 0 of the grid is the first attribute, Name; row 1 is Height.
        frmattr.DataGridViewAttr.Rows(0).Cells(1).Value = "B"
        frmattr.ButtonSave.PerformClick()
        Assert.AreEqual(1, data.cls)
        Assert.AreEqual("B", data.attr(1))

        ' change: the height of B
        main.AttrChangeToolStripMenuItem.PerformClick()
        Assert.AreEqual(pubDataEdit(2), main.LabelToolFunction.Text)
        ClickMap(100, 100)
        Assert.AreEqual("Attributes: Change", frmattr.Text)
        frmattr.DataGridViewAttr.Rows(1).Cells(1).Value = "250"
        frmattr.ButtonSave.PerformClick()
        Assert.AreEqual("250", data.attr(2))

        ' show
        main.AttrShowToolStripMenuItem.PerformClick()
        Assert.AreEqual(pubDataEdit(4), main.LabelToolFunction.Text)
        ClickMap(100, 100)
        Assert.AreEqual("Attribute: View", frmattr.Text)
        Assert.AreEqual(CStr(b), frmattr.LabelID.Text)
        Assert.AreEqual("Town", frmattr.LabelClass.Text)
        Assert.AreEqual("Height", frmattr.DataGridViewAttr.Rows(1).Cells(0).Value)
        Assert.AreEqual("250", frmattr.DataGridViewAttr.Rows(1).Cells(1).Value)
        ' View mode hides Save, so nothing can be stored from it.
        Assert.IsFalse(frmattr.ButtonSave.Visible)

        ' delete: B loses its class again
        main.AttrDeleteToolStripMenuItem.PerformClick()
        Assert.AreEqual(pubDataEdit(3), main.LabelToolFunction.Text)
        ClickMap(100, 100)
        Assert.AreEqual("Attribute: Delete", frmattr.Text)
        ' The delete form opens with B's current class selected.
        Assert.AreEqual(1, frmattr.ListBoxChangClass.SelectedIndex)
        frmattr.ListBoxChangClass.SelectedIndex = 0
        frmattr.ButtonChangeClass.PerformClick()
        Assert.AreEqual(0, data.cls)
        frmattr.Close()
    End Sub

    <Test>
    Public Sub ClassByLayerGivesTheLayersObjectsTheActiveClass()
        Dim main = TownsProject()
        main.CheckedListBoxClass.SelectedIndex = 1      ' Road, a line class: the point gets no class and keeps none
        Dim p = savePoint("P", 1, 1, 1, 1, 1, True, 0)
        main.AttrClassByLayerToolStripMenuItem.PerformClick()
        ' The point cannot take the line class Road, so nothing is changed.
        Assert.IsNotNull(LastMessage("0 Objects were changed"))
        main.CheckedListBoxClass.SelectedIndex = 0
        main.AttrClassByLayerToolStripMenuItem.PerformClick()
        Assert.IsNotNull(LastMessage("1 Objects were changed"))
        Assert.AreEqual(1, pubPlotData(pubPlotPoint(p).attr).cls)
        ' its new values are empty texts, which the GML export writes
        Dim gml = Path.Combine(FixtureFolder(), "towns.gml")
        FileAnswers.Enqueue(gml)
        main.GML2outToolStripMenuItem.PerformClick()
        ' The empty Name is written as an empty element rather than left out.
        StringAssert.Contains("<gml2:Name></gml2:Name>", IO.File.ReadAllText(gml))
    End Sub

    <Test>
    Public Sub QuickInfoShowsTheNameUnderTheMouseAndTogglesFromMenuAndLabel()
        Dim main = TownsProject()
        ' Cleared first, so the menu click below has to switch it on.
        pubQuickInfo = False
        main.QuickInfoToolStripMenuItem.PerformClick()
        Assert.IsTrue(pubQuickInfo)
        ' Quick info follows the active class, Town, number 1.
        Assert.AreEqual(1, pubQuickInfoClass)
        Assert.AreEqual(Color.LightSeaGreen, main.LabelQuickInfo.BackColor)
        ' moving over a town shows its name
        Town("A", 0, 0) : Town("B", 100, 100)
        main.ButtonFit.PerformClick()
        ' math2scrn turns map coordinates into the screen position u, v on the plot, which the
        ' mouse event below carries.
        Dim p = math2scrn(100, 100)
        ' The private MouseMove handler is called by reflection with a mouse event at B's
        ' position, as moving the mouse there would.
        GetType(FormJalreTra).GetMethod("PictureBoxPlot_MouseMove", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(main, {main.PicturePlot, New MouseEventArgs(MouseButtons.None, 0, p.u, p.v, 0)})
        Assert.IsTrue(main.LabelQuickInfoText.Visible)
        Assert.AreEqual("B", main.LabelQuickInfoText.Text)
        ' Clicking the label switches quick info off again and changes its colour.
        ClickLabel(main.LabelQuickInfo)
        Assert.IsFalse(pubQuickInfo)
        Assert.AreEqual(Color.LightSalmon, main.LabelQuickInfo.BackColor)
    End Sub

    ''' <summary>The class's points on a square of 100 and, as geographic points, of 0.2
    ''' degrees.</summary>
    <TestCase(0.0, 1.0)>
    <TestCase(11.1, 0.002)>
    Public Sub TriangulationJoinsTheClassPointsByLines(ByVal origin As Double, ByVal unit As Double)
        Dim main = TownsProject()
        ' X is saved first, so it is point 1, and is moved to class 2, which the triangulation of
        ' the Town class must leave out; the five towns become points 2 to 6, the centre being 6.
        Dim other = savePoint("X", 500, 500, 1, 1, 1, True, 0)
        pubPlotData(pubPlotPoint(other).attr).cls = 2
        For Each xy In {({0, 0}), ({100, 0}), ({100, 100}), ({0, 100}), ({50, 50})}
            ' With origin 0 and unit 1 the towns span a square of 100; with origin 11.1 and unit
            ' 0.002 a square of 0.2 degrees.
            Town("T", origin + xy(0) * unit, origin + xy(1) * unit)
        Next
        main.TriangulationToolStripMenuItem.PerformClick()
        ' Four corners and a centre give four triangles and eight lines: the four sides plus one
        ' spoke from each corner to the centre.
        Assert.AreEqual(4, pubCountTriangles)
        Assert.AreEqual(8, pubCountLine)
        ' Triangulation lines carry their line number in their name.
        Assert.AreEqual("L_Triang_8", pubPlotLine(8).name)
        ' every line joins two of the class's points; the centre has four of them
        Dim centre = 0
        For l = 1 To 8
            Dim a = pubPlotLine(l).aID, b = pubPlotLine(l).eID
            Assert.AreNotEqual(a, b)
            Assert.That({a, b}, Has.None.EqualTo(other))
            ' Only the four spokes touch point 6.
            If a = 6 Or b = 6 Then centre += 1
        Next
        Assert.AreEqual(4, centre)
    End Sub

    ' P1, (PM,) P2 picked on the map, the two elements, the new point; directions in gon
    ' clockwise from north (+y)
    <TestCase("ArcSection", enumVK.ArcSection, "0;0|6;8", "6", "8", 6.0, 0.0, "P_VK_BS")>
    <TestCase("ForwardSection", enumVK.ForwardSection, "0;0|10;10", "50", "50", 10.0, 0.0, "P_VK_VS")>
    <TestCase("BackwardSection", enumVK.BackwardSection, "0;10|20;20|10;0", "50", "50", 0.0, 0.0, "P_VK_RS")>
    Public Sub SectionsComputeAndSaveTheNewPoint(ByVal item As String, ByVal mode As Integer, ByVal points As String, ByVal e1 As String, ByVal e2 As String, ByVal x As Double, ByVal y As Double, ByVal name As String)
        Dim main = TownsProject()
        ' "x;y|x;y" becomes one coordinate array per picked point, in pick order.
        Dim known = points.Split("|"c).Select(Function(c) c.Split(";"c).Select(Function(v) Val(v)).ToArray()).ToArray()
        For Each xy In known
            ' Town numbers follow the pick order, so the new point gets number known.Length + 1.
            Town("K", xy(0), xy(1))
        Next
        main.ButtonFit.PerformClick()
        MenuItem(main, item).PerformClick()
        Assert.AreEqual(mode, pubActiveVK)
        Assert.AreEqual(mode, CInt(frmschnitt.Tag))
        Assert.IsTrue(frmschnitt.Visible)
        ' The middle-point field shows only for BackwardSection, the one case with three known
        ' points.
        Assert.AreEqual(mode = enumVK.BackwardSection, frmschnitt.TextBoxPMx.Visible)
        With frmschnitt
            Dim buttons = If(known.Length = 3, {.ButtonPunkt1, .ButtonPunktM, .ButtonPunkt2}, {.ButtonPunkt1, .ButtonPunkt2})
            For k = 0 To known.Length - 1
                buttons(k).PerformClick()
                ClickMap(known(k)(0), known(k)(1))
                ' After a pick the button caption shows "P" and the pick's number.
                Assert.AreEqual("P " & (k + 1), buttons(k).Text)
            Next
            ' For ArcSection the elements are the distances 6 from P1 (0,0) and 8 from P2 (6,8),
            ' meeting at (6,0); for ForwardSection the angles of 50 gon at each end of the base
            ' (0,0)-(10,10), meeting at (10,0); for BackwardSection, seen from (0,0), P1 (0,10),
            ' PM (20,20) and P2 (10,0) lie at 0, 50 and 100 gon, so both angles are 50.
            .TextBoxS1Alpha.Text = e1 : .TextBoxS2Beta.Text = e2
            .ButtonBerechne.PerformClick()
            ' The result box may show a decimal comma, which is turned into "." because Val reads
            ' only that.
            Assert.AreEqual(x, Val(.TextBoxPNx.Text.Replace(",", ".")), 0.001)
            Assert.AreEqual(y, Val(.TextBoxPNy.Text.Replace(",", ".")), 0.001)
            .ButtonSave.PerformClick()
            .Close()
        End With
        Dim n = known.Length + 1
        Assert.AreEqual(n, pubCountPoint)
        Assert.AreEqual(name, pubPlotPoint(n).name)
        Assert.AreEqual(x, pubPlotPoint(n).x, 0.001)
    End Sub

    ' Traverse from P1 (0,0), oriented on P0 (0,-100): north 10, then a right turn, east 10; the
    ' two-sided one closes on PN (10,10) oriented on PN+1 (110,10) and saves its inner point only.
    <TestCase("TraverseOneSided", enumVK.TraverseOneSided, "10;200|10;300", "0;10|10;10", "P_VK_PZE")>
    <TestCase("TraverseTwoSided", enumVK.TraverseTwoSided, "10;200|10;300|1;200", "0;0|0;10|10;10", "P_VK_PZB")>
    Public Sub TraversesComputeAndSaveTheirNewPoints(ByVal item As String, ByVal mode As Integer, ByVal legs As String, ByVal result As String, ByVal name As String)
        Dim main = TownsProject()
        ' Picked in this order: P0 to orient on, P1 the start, PN the end, PN+1 to orient on at
        ' the end; the one-sided traverse uses only the first two.
        Dim known = {({0, -100}), ({0, 0}), ({10, 10}), ({110, 10})}
        For Each xy In known
            Town("K", xy(0), xy(1))
        Next
        main.ButtonFit.PerformClick()
        MenuItem(main, item).PerformClick()
        Assert.AreEqual(mode, pubActiveVK)
        Assert.AreEqual(mode, CInt(frmpolygon.Tag))
        Dim twoSided = (mode = enumVK.TraverseTwoSided)
        Assert.AreEqual(twoSided, frmpolygon.TextBoxPNx.Visible)
        With frmpolygon
            Dim buttons = If(twoSided, {.ButtonPunkt0, .ButtonPunkt1, .ButtonPunktN, .ButtonPunktM}, {.ButtonPunkt0, .ButtonPunkt1})
            For k = 0 To buttons.Length - 1
                buttons(k).PerformClick()
                ClickMap(known(k)(0), known(k)(1))
                Assert.AreEqual("P " & (k + 1), buttons(k).Text)
            Next
            ' Each row is distance;angle: from P1, with P0 due south, 200 gon goes straight on,
            ' north 10 to (0,10), and 300 gon turns right, east 10 to (10,10); the two-sided case
            ' adds a third row.
            For Each leg In legs.Split("|"c)
                .DataGridViewStreckenWinkel.Rows.Add(leg.Split(";"c))
            Next
            .ButtonBerechne.PerformClick()
            Dim expected = result.Split("|"c)
            ' The new-point grid is compared row by row; the two-sided grid starts with P1 (0,0)
            ' and ends with PN (10,10).
            For i = 0 To expected.Length - 1
                Dim xy = expected(i).Split(";"c)
                Assert.AreEqual(Val(xy(0)), Val(CStr(.DataGridViewNeupunkte.Rows(i).Cells(0).Value).Replace(",", ".")), 0.001)
                Assert.AreEqual(Val(xy(1)), Val(CStr(.DataGridViewNeupunkte.Rows(i).Cells(1).Value).Replace(",", ".")), 0.001)
            Next
            .ButtonSave.PerformClick()
            .Close()
        End With
        ' The one-sided traverse saves both computed points, the two-sided only the inner (0,10)
        ' between the known P1 and PN.
        Dim news = If(twoSided, 1, 2)
        Assert.AreEqual(4 + news, pubCountPoint)
        Assert.AreEqual(name, pubPlotPoint(5).name)
        ' The last saved point lies at y 10: (10,10) one-sided and (0,10) two-sided.
        Assert.AreEqual(10.0, pubPlotPoint(4 + news).y, 0.001)
    End Sub

    <Test>
    Public Sub RouteDesignComputesAndPlacesTheRoute()
        Dim main = TownsProject()
        ' Q1 and Q2 are the targets of the route's first two points; Q3 is just another map point.
        Town("Q1", 1000, 1000) : Town("Q2", 1000, 1100) : Town("Q3", 1300, 1300)
        main.ButtonFit.PerformClick()
        main.RouteMarkedOutToolStripMenuItem.PerformClick()
        Assert.AreEqual(CInt(enumVK.RouteMarkeOutDev), pubActiveVK)
        Assert.AreEqual(CInt(enumVK.RouteMarkeOutDev), CInt(frmvkroute.Tag))
        With frmvkroute
            ' a straight of 100, then a right arc of radius 100 through 100 gon
            .ComboBoxEleTyp.SelectedIndex = 0 : .TextBoxParam1.Text = "100"
            .ButtonUebernehmen.PerformClick()
            ' Element type 3 with radius and angle of 100 each; its arc length is 100 × π/2 ≈
            ' 157.08, so the route ends at 100 + 157.08 = 257.08.
            .ComboBoxEleTyp.SelectedIndex = 3 : .TextBoxParam1.Text = "100" : .TextBoxParam2.Text = "100"
            .ButtonUebernehmen.PerformClick()
            .ButtonBerechnen.PerformClick()
            Assert.AreEqual(157.08, Val(CStr(.DataGridViewElements.Item(3, 1).Value).Replace(",", ".")), 0.001)
            Assert.AreEqual(257.08, Val(CStr(.DataGridViewElements.Item(4, 1).Value).Replace(",", ".")), 0.001)
            Assert.AreEqual(100.0, Val(CStr(.DataGridViewElements.Item(4, 2).Value).Replace(",", ".")), 0.001)
            ' Three route points: the start, the end of the straight and the end of the arc.
            Assert.AreEqual(3, .ComboBoxPunkt1.Items.Count)
            ' route points 0 and 1 onto the map points Q1 and Q2: the route is moved by (1000, 1000)
            .ComboBoxPunkt1.SelectedIndex = 0 : .ComboBoxPunkt2.SelectedIndex = 1
            .ButtonPunkt1.PerformClick() : ClickMap(1000, 1000)
            .ButtonPunkt2.PerformClick() : ClickMap(1000, 1100)
            ' Route point 0 goes to (1000,1000) and point 1, 100 north of it, to (1000,1100), a
            ' pure shift by (1000,1000).
            .ButtonCalcTrafo.PerformClick()
            Assert.AreEqual("Trafo successful!", .LabelCalcMeldung.Text)
            .Close()
        End With
        ' Three towns plus the three placed route points.
        Assert.AreEqual(6, pubCountPoint)
        Assert.AreEqual("P_VK_TD3", pubPlotPoint(6).name)
        Assert.AreEqual(1100.0, pubPlotPoint(6).x, 0.001)
        ' Locally the arc starts at (0,100) heading north, turns right about its centre (100,100)
        ' and ends at (100,200); shifted by (1000,1000) that is (1100,1200).
        Assert.AreEqual(1200.0, pubPlotPoint(6).y, 0.001)
    End Sub

    <Test>
    Public Sub ContourLinesAreComputedIntoALineClass()
        Dim main = TownsProject()
        ' heights rising eastwards by 1 in 10 on a grid of 400 x 400 and a column of 39 at 445,
        ' which makes the extent no whole number of the raster steps of 10 m chosen below
        For Each x In {0, 100, 200, 300, 400, 445}
            For y = 1000 To 1400 Step 100
                Dim t = Town("H", x, y)
                ' Height, attr(2), is x/10 on the grid, so height h lies at x = 10h; the column at
                ' 445 has 39.
                pubPlotData(pubPlotPoint(t).attr).attr(2) = If(x > 400, 39, x / 10).ToString
            Next
        Next
        pubCRSMainTyp = enumCRStyp.CRStProjected : pubCRSMainUnit = enumCRSunit.CRSmeter
        main.ContourLinesCalcToolStripMenuItem.PerformClick()
        Assert.IsTrue(frmcontlin.Visible)
        With frmcontlin
            ' Heights come from class 1 Town, the contour lines go to class 2 Road.
            .ComboBoxFromClass.SelectedIndex = 1 : .ComboBoxToClass.SelectedIndex = 2
            .ComboBoxMethode.SelectedIndex = 1                    ' inverse distance
            .ComboBoxRaster.SelectedIndex = 1
            ' the height attribute, then the destination attribute left unchosen
            .ButtonCalculate.PerformClick()
            Assert.IsNotNull(LastMessage("Height Information | Please choose Object Class and then Attribute"))
            .ComboBoxFromAttrName.SelectedIndex = 2
            .ButtonCalculate.PerformClick()
            Assert.IsNotNull(LastMessage("Destination | Please choose Object Class and then Attribute"))
            .ComboBoxToAttrName.SelectedIndex = 1
            .RadioButtonStorage.Checked = True
            .ButtonCalculate.PerformClick()
            StringAssert.EndsWith(" Contour Lines generated!", .LabelResult.Text)
            ' Val reads the leading count of "N Contour Lines generated!".
            Assert.GreaterOrEqual(Val(.LabelResult.Text), 3)
            .Close()
        End With
        ' the saved contour segments run north-south at their height, through the measured points
        Dim heights As New Dictionary(Of String, Double)
        ' Only visible lines named L-CONTOUR… are contour segments; other lines, such as the
        ' hull's, are skipped.
        For l = 1 To pubCountLine
            Dim ln = pubPlotLine(l)
            If ln.name.StartsWith("L-CONTOUR") And ln.vis Then
                Dim h = pubPlotData(ln.attr).attr(1)
                ' Keeps the smallest start x seen for each height, i.e. its westernmost point.
                heights(h) = Math.Min(pubPlotPoint(ln.aID).x, If(heights.ContainsKey(h), heights(h), Double.MaxValue))
                Assert.AreEqual(2, pubPlotData(ln.attr).cls)
                ' As height is x/10, every segment of height h starts within 10 of x = 10h.
                Assert.AreEqual(Val(h) * 10, pubPlotPoint(ln.aID).x, 10.0)
            End If
        Next
        ' At least the levels 10, 20 and 30 must be present.
        Assert.That(heights.Keys, [Is].SupersetOf({"10", "20", "30"}))
        For Each h In heights.Keys
            Assert.AreEqual(Val(h) * 10, heights(h), 0.5, "westernmost point of " & h)
        Next
        ' the convex hull, a hidden area, is bounded by its own hull lines
        Dim hull = pubPlotArea.Skip(1).First(Function(a) a.name.StartsWith("A-CHULL"))
        ' lIDS(0) counts the hull's line numbers that follow it.
        Assert.That(hull.lIDS.Skip(1).Take(CInt(hull.lIDS(0))).Select(Function(l) pubPlotLine(CInt(l)).name), Has.All.StartsWith("L-CHULL"))
        ' a level with more crossings than the search holds ends it with a message
        pubNumContLinePnts = 20
        Try
            main.ContourLinesCalcToolStripMenuItem.PerformClick()
            With frmcontlin
                .ComboBoxFromClass.SelectedIndex = 1 : .ComboBoxToClass.SelectedIndex = 2
                .ComboBoxMethode.SelectedIndex = 1 : .ComboBoxRaster.SelectedIndex = 1
                .ComboBoxFromAttrName.SelectedIndex = 2 : .ComboBoxToAttrName.SelectedIndex = 1
                .ButtonCalculate.PerformClick()
                Assert.IsNotNull(LastMessage("ncmax too small"))
                .Close()
            End With
        Finally
            ' Restored in Finally, so a failing assertion does not leave the limit of 20 for later
            ' tests.
            pubNumContLinePnts = 10000
        End Try
    End Sub

End Class

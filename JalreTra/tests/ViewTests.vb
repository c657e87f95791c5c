''' <summary>
''' The view, edit-style, cartography, height and Extras jobs of the main window, each through the
''' menu item, button or form control that a user would use.
''' </summary>
<TestFixture>
Public Class ViewTests

    ''' <summary>
    ''' Runs before every test in the fixture, so answers left unread by an earlier test cannot
    ''' reach the InputBoxes of the next one. This covers a prompt that was refused early or never
    ''' shown.
    ''' </summary>
    <SetUp>
    Public Sub ClearAnswers()
        InputAnswers.Clear()
    End Sub

    ''' <summary>Texts for the next InputBoxes.</summary>
    Private Shared Sub Answer(ByVal ParamArray texts() As String)
        ' Texts are queued in argument order, so the first text answers the first InputBox that
        ' the next click raises. Answer("0", "7") gives "0" to the first prompt and "7" to the
        ' repeat. When the queue is empty the tests expect the InputBox to act as cancelled, as at
        ' the second zoom-factor click.
        For Each t In texts
            InputAnswers.Enqueue(t)
        Next
    End Sub

    ''' <summary>Sets the map window and clears every pick mode, as after a fresh start.</summary>
    Private Shared Sub Window(ByVal xmin As Double, ByVal ymin As Double, ByVal xmax As Double, ByVal ymax As Double)
        ' Writes the map window fields directly. The math2scrn and scrn2math calls that follow in
        ' a test convert through this window, so expected points are computed only after calling
        ' Window.
        pubMAT.xmin = xmin : pubMAT.ymin = ymin : pubMAT.xmax = xmax : pubMAT.ymax = ymax
        ' Every pick mode is reset so that a following ClickPixel or ClickMap is handled only by
        ' the mode that the next menu click switches on, not by one left over from an earlier
        ' test.
        pubActiveDigitzer = enumDIGITIZER.Off : pubActiveData = enumDATA.AttrOff : pubActiveQuery = enumQUERYTYPE.QUERYoff : pubActiveVK = enumVK.VKoff
        pubActiveTopo = enumTOPO.TOPOOff : pubActiveGeoEdit = enumEDITgeo.EditOff : pubZoomState = enumZOOM.ZoomOff : pubCursorMenuActive = False
    End Sub

    ''' <summary>Number of non-white pixels within r pixels of the map point (x, y).</summary>
    Private Shared Function Ink(ByVal bmp As Bitmap, ByVal x As Double, ByVal y As Double, Optional ByVal r As Integer = 3) As Integer
        ' The map point is converted once to the pixel (u, v), and a square of 2r+1 pixels per
        ' side is counted around it. The default r = 3 checks 7 × 7 = 49 pixels, so the result
        ' lies between 0 and 49; r = 12 widens the square to 25 × 25.
        Dim p = math2scrn(x, y)
        Dim n = 0
        For u = p.u - r To p.u + r
            For v = p.v - r To p.v + r
                ' Pixels outside the bitmap are skipped because GetPixel throws for them, so a
                ' point near the border still gives a count. Colours are compared by ARGB value
                ' because a Color read from a bitmap is not Equal to the named Color.White even
                ' when the channels match.
                If u >= 0 AndAlso v >= 0 AndAlso u < bmp.Width AndAlso v < bmp.Height AndAlso bmp.GetPixel(u, v).ToArgb() <> Color.White.ToArgb() Then n += 1
            Next
        Next
        Return n
    End Function

    ''' <summary>Gives the object (graphic type 1/2/3, index) of class cls the attribute values.</summary>
    Private Shared Sub SetAttributes(ByVal grtyp As Integer, ByVal index As Long, ByVal cls As Integer, ByVal ParamArray values() As String)
        ' The array has one slot more than there are values: slot 0 carries the count as text, and
        ' the values follow from slot 1. For example, SetAttributes(1, p, towns, "Alpha", "5000")
        ' passes {"2", "Alpha", "5000"} to saveData, and with no values the array is {"0"}.
        Dim a(values.Length) As String
        a(0) = CStr(values.Length)
        For i = 1 To values.Length
            a(i) = values(i - 1)
        Next
        ' The tests pass 1 as the graphic type for points and 3 for areas.
        saveData(grtyp, index, cls, a)
    End Sub

    ' ------------------------------------------------------------------ Extras

    <Test>
    Public Sub PreferencesExportAndImportKeepTheSettings()
        ' A new project leaves no objects in memory, which the import needs. The refused import at
        ' the end shows what happens once an object exists.
        NewProject()
        Dim main = MainWindow()
        ' These settings are global and shared by every test. Their values are kept here and
        ' written back in the Finally block whatever the asserts do.
        Dim snap = pubEqualPoint, zoom = pubZOOMscale, pole = pubDelta0, meridian = pubLambda0
        Dim dataDir = pubDataDir, shown = pubShowImportElements
        Try
            ' These values differ from any default, so after the round trip each one can only have
            ' come from the preferences file.
            pubEqualPoint = 7 : pubZOOMscale = 3 : pubDelta0 = 30.5 : pubLambda0 = -12
            pubDataDir = "/maps/data" : pubShowImportElements = True
            main.PrefsExportToolStripMenuItem.PerformClick()
            Assert.IsNotNull(LastMessage("Preferences exported"))
            Assert.IsTrue(File.Exists(pubPrefsFile))

            ' Overwriting every setting before the import proves that the asserted values were
            ' read back from pubPrefsFile rather than left in memory.
            pubEqualPoint = 1 : pubZOOMscale = 1 : pubDelta0 = 1 : pubLambda0 = 1
            pubDataDir = "" : pubShowImportElements = False
            main.PrefsImportToolStripMenuItem.PerformClick()
            Assert.AreEqual(7, pubEqualPoint)
            Assert.AreEqual(3, pubZOOMscale)
            Assert.AreEqual(30.5, pubDelta0)
            Assert.AreEqual(-12.0, pubLambda0)
            Assert.AreEqual("/maps/data", pubDataDir)
            Assert.IsTrue(pubShowImportElements)

            ' With objects in memory the import is refused and nothing changes.
            savePoint("P", 1, 1, 1, 3, 1, True, 0)
            ' This is set after the object exists. An import that went through would restore the
            ' exported 7, so the assert on 2 shows the import changed nothing.
            pubEqualPoint = 2
            main.PrefsImportToolStripMenuItem.PerformClick()
            Assert.IsNotNull(LastMessage("save the current Project"))
            Assert.AreEqual(2, pubEqualPoint)
        Finally
            pubEqualPoint = snap : pubZOOMscale = zoom : pubDelta0 = pole : pubLambda0 = meridian
            pubDataDir = dataDir : pubShowImportElements = shown
            ' File.Delete does not throw when the file is absent, so this cleanup also works when
            ' the export failed. Removing the file keeps later tests from importing these values.
            File.Delete(pubPrefsFile)
        End Try
    End Sub

    ''' <summary>
    ''' Each prompt is expected to repeat after a value it refuses. "0" is not positive, so the
    ''' capture radius takes the second answer, 7.
    ''' </summary>
    <Test>
    Public Sub SnapRadiusAndZoomFactorTakePositiveNumbers()
        Dim main = MainWindow()
        Dim snap = pubEqualPoint, zoom = pubZOOMscale
        Try
            Answer("0", "7")
            main.CaptureRadiusToolStripMenuItem.PerformClick()
            Assert.AreEqual(7, pubEqualPoint)

            ' The zoom factor takes 3 at the first prompt. The second click finds no queued
            ' answer, which acts as Cancel.
            Answer("3")
            main.ZoomingFactorToolStripMenuItem.PerformClick()
            Assert.AreEqual(3, pubZOOMscale)

            main.ZoomingFactorToolStripMenuItem.PerformClick()
            Assert.AreEqual(3, pubZOOMscale, "Cancel keeps the factor")
        Finally
            pubEqualPoint = snap : pubZOOMscale = zoom
        End Try
    End Sub

    ''' <summary>
    ''' The answers 95 for the pole distance and 200 for the main meridian are expected to be
    ''' refused. Each menu item then asks again and stores the second answer, 30 and -15.
    ''' </summary>
    <Test>
    Public Sub SvgProjectionParametersTakeDegreesInRange()
        Dim main = MainWindow()
        Dim pole = pubDelta0, meridian = pubLambda0
        Try
            Answer("95", "30")
            main.PoleDistToolStripMenuItem.PerformClick()
            Assert.AreEqual(30.0, pubDelta0)

            Answer("200", "-15")
            main.MainMeridianToolStripMenuItem.PerformClick()
            Assert.AreEqual(-15.0, pubLambda0)
        Finally
            pubDelta0 = pole : pubLambda0 = meridian
        End Try
    End Sub

    <Test>
    Public Sub FoldersAreTypedIn()
        Dim main = MainWindow()
        Dim data = pubDataDir, net = pubNetzDir, icons = pubIconDir
        Try
            ' The three answers are read in queue order, one per menu item, so the click order
            ' must match the order of the answers.
            Answer("/maps/data", "/maps/net", "/maps/icons")
            main.DataDirToolStripMenuItem.PerformClick()
            main.NetDataDirToolStripMenuItem.PerformClick()
            main.IconDirToolStripMenuItem.PerformClick()
            Assert.AreEqual("/maps/data", pubDataDir)
            Assert.AreEqual("/maps/net", pubNetzDir)
            Assert.AreEqual("/maps/icons", pubIconDir)
            ' Cancel keeps each folder
            main.DataDirToolStripMenuItem.PerformClick()
            main.NetDataDirToolStripMenuItem.PerformClick()
            main.IconDirToolStripMenuItem.PerformClick()
            ' The three folders are joined into one string, so a single failure message shows all
            ' of them after the cancelled prompts.
            Assert.AreEqual("/maps/data /maps/net /maps/icons", pubDataDir & " " & pubNetzDir & " " & pubIconDir)
        Finally
            pubDataDir = data : pubNetzDir = net : pubIconDir = icons
        End Try
    End Sub

    <Test>
    Public Sub ImportDisplayIsSwitchedActiveAndPassive()
        Dim main = MainWindow()
        Dim shown = pubShowImportElements
        Try
            ' The two menu items act as a pair: the chosen one turns LightSeaGreen, the other
            ' LightSalmon, and the flag follows the chosen item.
            main.ImpDisActiveToolStripMenuItem.PerformClick()
            Assert.IsTrue(pubShowImportElements)
            Assert.AreEqual(Color.LightSeaGreen, main.ImpDisActiveToolStripMenuItem.BackColor)
            main.ImpDisPassiveToolStripMenuItem.PerformClick()
            Assert.IsFalse(pubShowImportElements)
            Assert.AreEqual(Color.LightSeaGreen, main.ImpDisPassiveToolStripMenuItem.BackColor)
            Assert.AreEqual(Color.LightSalmon, main.ImpDisActiveToolStripMenuItem.BackColor)
        Finally
            pubShowImportElements = shown
        End Try
    End Sub

    <Test>
    Public Sub EveryRedimensioningItemSetsItsSize()
        NewProject()
        Dim main = MainWindow()
        Window(0, 0, 100, 50)
        ' A place marker is set first, so the loop can show that redimensioning the place markers
        ' removes the stored ones.
        Answer("Hut")
        main.PMsetToolStripMenuItem.PerformClick()
        ClickPixel(500, 200)
        ' Each entry holds a menu item, a getter for its size variable, and a getter for the upper
        ' bound of an array that must follow that size. The third item is Nothing where no array
        ' is checked.
        Dim items As New List(Of Tuple(Of ToolStripMenuItem, Func(Of Long), Func(Of Long)))
        Dim add = Sub(item As ToolStripMenuItem, size As Func(Of Long), bound As Func(Of Long)) _
                      items.Add(Tuple.Create(item, size, bound))
        ' The lambdas read the globals when invoked, not when created, so after a click they see
        ' the arrays that the menu item has just allocated.
        add(main.RedimColorsToolStripMenuItem, Function() pubSizeColor, Function() pubColors.GetUpperBound(0))
        add(main.RedimLayersToolStripMenuItem, Function() pubSizeLayer, Function() pubLayerOnOff.GetUpperBound(0))
        add(main.RedimClassImportToolStripMenuItem, Function() pubSizeSchemaImport, Nothing)
        add(main.RedimAttrPerClassToolStripMenuItem, Function() pubSizeData, Function() pubPlotData(0).attr.GetUpperBound(0))
        add(main.RedimAreaRefsToolStripMenuItem, Function() pubSizeIDref, Function() pubPlotArea(0).pIDS.GetUpperBound(0))
        add(main.RedimTopoRefsToolStripMenuItem, Function() pubSizeIDref2, Nothing)
        add(main.RedimTriangPointsToolStripMenuItem, Function() pubSizeVertices, Function() pubVertex.GetUpperBound(0))
        add(main.RedimTriangTrianglesToolStripMenuItem, Function() pubSizeTriangles, Function() pubTriangle.GetUpperBound(0))
        add(main.RedimTraversePointsToolStripMenuItem, Function() pubSizeVKPolygon, Nothing)
        add(main.RedimPlaceMarkersToolStripMenuItem, Function() pubSizeLocations, Function() pubLocationScales.GetUpperBound(0))
        Try
            For Each it In items
                ' Each size is asked to grow by one after a refused -1. If a size were 20, the
                ' prompt would get "-1" and then "21". Both the size variable and the array's
                ' upper bound must then read 21, so the arrays are indexed up to the size itself.
                Dim wanted = it.Item2.Invoke() + 1
                Answer("-1", CStr(wanted))
                it.Item1.PerformClick()
                Assert.AreEqual(wanted, it.Item2.Invoke(), it.Item1.Name)
                If it.Item3 IsNot Nothing Then Assert.AreEqual(wanted, it.Item3.Invoke(), it.Item1.Name)
            Next
            ' After the loop, the colour table is filled again and the names array follows the
            ' place-marker size. No marker remains, and the zoom-to form has no entries to offer.
            Assert.IsNotNull(pubColor(1), "the colours are filled again")
            Assert.AreEqual(pubSizeLocations, pubLocationNames.GetUpperBound(0))
            Assert.AreEqual(0, pubCountLocations, "the stored place markers are gone")
            main.PMzoomToToolStripMenuItem.PerformClick()
            Assert.AreEqual(0, frmlimits.ComboBoxLocations.Items.Count)
            frmlimits.Close()
        Finally
            ' Redimensioning the layers clears their names and switches them off.
            pubLayer(1) = "1" : pubLayerOnOff(1) = True
            ' The tests that open frmlimits all set pubZoomState back to ZoomOff, so no pick mode
            ' carries into the next test.
            pubZoomState = enumZOOM.ZoomOff
        End Try
    End Sub

    ' ------------------------------------------------------------------ Help

    <Test>
    Public Sub HtmlHelpOpensTheHelpPageInTheViewer()
        Dim main = MainWindow()
        Dim here = TestContext.CurrentContext.WorkDirectory
        ' The script copies its first argument to helpviewer.out, and MONO_HELP_VIEWER points at
        ' it. The help item is expected to start that program with the help page, so the copied
        ' file shows which page was handed over.
        Dim viewer = Path.Combine(here, "helpviewer.sh")
        Dim shown = Path.Combine(here, "helpviewer.out")
        ' Output from an earlier run is removed so that the existence check reflects this click
        ' only.
        File.Delete(shown)
        File.WriteAllText(viewer, "#!/bin/sh" & vbLf & "cp ""$1"" """ & shown & """" & vbLf)
        ' The script needs the execute bit before it can be started. Waiting for chmod to exit
        ' keeps the click from racing it.
        Process.Start("chmod", "+x " & viewer).WaitForExit()
        Dim cwd = Environment.CurrentDirectory
        Environment.SetEnvironmentVariable("MONO_HELP_VIEWER", viewer)
        Try
            ' Started from another folder, as a user may start the program.
            Environment.CurrentDirectory = Path.GetTempPath()
            main.HTMLhelpToolStripMenuItem.PerformClick()
            ' The viewer runs as its own process and may finish after the click returns. The file
            ' is therefore polled every 50 ms for up to 5000 ms, about 100 checks, before giving
            ' up.
            Dim waited = 0
            While Not File.Exists(shown) AndAlso waited < 5000
                Threading.Thread.Sleep(50) : waited += 50
            End While
        Finally
            ' The working folder and the variable are restored before the asserts run. A failing
            ' assert therefore cannot leave the process in the temporary folder with the script as
            ' its help viewer.
            Environment.CurrentDirectory = cwd
            Environment.SetEnvironmentVariable("MONO_HELP_VIEWER", Nothing)
        End Try
        Assert.IsTrue(File.Exists(shown), "the viewer got the help page")
        ' The copied page must be the program's help page, found even though the working folder
        ' was the temporary one.
        StringAssert.Contains("<h1>JalreTra Help</h1>", File.ReadAllText(shown))
    End Sub

    <Test>
    Public Sub VersionBoxesNameTheVersions()
        Dim main = MainWindow()
        ' Each version box is looked up by its caption. Its text must name the main version and,
        ' for the libraries, PDFsharp.
        main.MainVersionToolStripMenuItem.PerformClick()
        StringAssert.Contains("Version 1.1.8", LastMessage("Version Main"))
        main.DLLsVersionToolStripMenuItem.PerformClick()
        StringAssert.Contains("PDFsharp", LastMessage("Version DLLs"))
    End Sub

    ' ------------------------------------------------------------------ View

    <Test>
    Public Sub ZoomInCentresOnTheClickAndShrinksByTheFactor()
        NewProject()
        Dim main = MainWindow()
        Window(0, 0, 100, 50)
        ' The map point under pixel (400, 300) is taken before the click, because the zoom changes
        ' the window and with it what scrn2math returns.
        Dim centre = scrn2math(400, 300)
        main.ZoomInToolStripMenuItem.PerformClick()
        ' The menu item only arms the zoom; this click centres the window on the point and divides
        ' its width by pubZOOMscale. With a factor of 2, the 100-unit width would become 50.
        ' pubZoomState back at 0 shows the mode ends after one click.
        ClickPixel(400, 300)
        Assert.AreEqual(centre.x, (pubMAT.xmin + pubMAT.xmax) / 2, 0.000001)
        Assert.AreEqual(centre.y, (pubMAT.ymin + pubMAT.ymax) / 2, 0.000001)
        Assert.AreEqual(100.0 / pubZOOMscale, pubMAT.xmax - pubMAT.xmin, 0.000001)
        Assert.AreEqual(0, pubZoomState, "one click only")
    End Sub

    <Test>
    Public Sub ZoomOutWidensAboutTheCentre()
        NewProject()
        Dim main = MainWindow()
        Window(0, 0, 100, 50)
        ' Zooming out needs no click. The window keeps its centre (50, 25) and multiplies its
        ' half-widths 50 and 25 by the factor, so a factor of 2 gives x from -50 to 150 and y from
        ' -25 to 75.
        main.ZoomOutToolStripMenuItem.PerformClick()
        Assert.AreEqual(50 - 50 * pubZOOMscale, pubMAT.xmin, 0.000001)
        Assert.AreEqual(50 + 50 * pubZOOMscale, pubMAT.xmax, 0.000001)
        Assert.AreEqual(25 - 25 * pubZOOMscale, pubMAT.ymin, 0.000001)
        Assert.AreEqual(25 + 25 * pubZOOMscale, pubMAT.ymax, 0.000001)
    End Sub

    <Test>
    Public Sub FitShowsTheDataExtent()
        NewProject()
        Dim main = MainWindow()
        Window(-180, -90, 180, 90)
        savePoint("P", 10, 20, 1, 3, 1, True, 0)
        savePoint("P", 30, 60, 1, 3, 1, True, 0)
        ' Only these two points exist, so the fitted window is exactly their bounding box, (10,
        ' 20) to (30, 60), with no margin. The scale label must show "1:" followed by calScale(0)
        ' for that window.
        main.LimFitToolStripMenuItem.PerformClick()
        Assert.AreEqual(10.0, pubMAT.xmin)
        Assert.AreEqual(20.0, pubMAT.ymin)
        Assert.AreEqual(30.0, pubMAT.xmax)
        Assert.AreEqual(60.0, pubMAT.ymax)
        Assert.AreEqual("1:" & calScale(0), main.LabelScaleText.Text)
    End Sub

    <Test>
    Public Sub PanMovesTheMapFromTheFirstToTheSecondClick()
        NewProject()
        Dim main = MainWindow()
        Window(0, 0, 100, 50)
        ' Both map points are taken from the window before the pan. The window then moves by the
        ' negative of their difference, so the point under the first click ends under the second.
        ' A second click 12 units to the right would move xmin from 0 to -12 and xmax from 100 to
        ' 88.
        Dim from = scrn2math(300, 300), [to] = scrn2math(420, 250)
        main.PanToolStripMenuItem.PerformClick()
        ClickPixel(300, 300)
        ClickPixel(420, 250)
        Assert.AreEqual(-([to].x - from.x), pubMAT.xmin, 0.000001)
        Assert.AreEqual(-([to].y - from.y), pubMAT.ymin, 0.000001)
        Assert.AreEqual(100 - ([to].x - from.x), pubMAT.xmax, 0.000001)
        ' The second click ends the pan mode.
        Assert.AreEqual(0, pubZoomState)
    End Sub

    <Test>
    Public Sub LimitsAreSetFromTheTypedWindow()
        NewProject()
        Dim main = MainWindow()
        Window(0, 0, 100, 50)
        main.LimSetToolStripMenuItem.PerformClick()
        Dim form = frmlimits
        Try
            ' Val reads only a full stop as the decimal separator, so a comma the form may show is
            ' replaced before comparing.
            Assert.AreEqual(100.0, Val(form.TextBoxXmax.Text.Replace(",", ".")), "the form shows the current window")
            ' A minimum above its maximum must be refused with a message and must leave pubMAT as
            ' Window set it.
            form.TextBoxXmin.Text = "20" : form.TextBoxXmax.Text = "10"
            form.ButtonSave.PerformClick()
            Assert.IsNotNull(LastMessage("minimum smaller than maximum: x"))
            Assert.AreEqual(0.0, pubMAT.xmin, "a refused window keeps the old one")

            ' The form is expected to accept both "1,5" and "11.5", storing 1.5 and 11.5. A valid
            ' save also hides the form.
            form.TextBoxXmin.Text = "1,5" : form.TextBoxYmin.Text = "2"
            form.TextBoxXmax.Text = "11.5" : form.TextBoxYmax.Text = "12"
            form.ButtonSave.PerformClick()
            Assert.AreEqual(1.5, pubMAT.xmin)
            Assert.AreEqual(2.0, pubMAT.ymin)
            Assert.AreEqual(11.5, pubMAT.xmax)
            Assert.AreEqual(12.0, pubMAT.ymax)
            Assert.IsFalse(form.Visible)
        Finally
            ' The form is closed in every case so it does not stay open for later tests.
            form.Close()
        End Try
    End Sub

    <Test>
    Public Sub SubsetFitsTheWindowToAnImportSet()
        NewProject()
        Dim main = MainWindow()
        Window(-180, -90, 180, 90)
        ' This far point lies outside the import set, so a window fitted to all data would reach
        ' (-100, -40). The asserted bounds come from the set alone.
        savePoint("P", -100, -40, 1, 3, 1, True, 0)
        ' readGPXdata returns True on success. The file is expected to form one import set, which
        ' the form lists as its single entry.
        Assert.IsTrue(readGPXdata(Path.Combine(TestContext.CurrentContext.TestDirectory, "data", "view", "waypoints.gpx"), False))
        main.LimSubsetToolStripMenuItem.PerformClick()
        Dim form = frmlimits
        Try
            Assert.AreEqual(1, form.ComboBoxLocations.Items.Count)
            form.ComboBoxLocations.SelectedIndex = 0
            form.ButtonSave.PerformClick()
            Assert.AreEqual(10.5, pubMAT.xmin, 0.000001)
            Assert.AreEqual(47.25, pubMAT.ymin, 0.000001)
            Assert.AreEqual(11.5, pubMAT.xmax, 0.000001)
            Assert.AreEqual(48.0, pubMAT.ymax, 0.000001)
        Finally
            form.Close()
            ' This restores the zoom mode, as the other frmlimits tests do.
            pubZoomState = enumZOOM.ZoomOff
        End Try
    End Sub

    <Test>
    Public Sub PlaceMarkerIsSetByClickAndZoomedTo()
        NewProject()
        Dim main = MainWindow()
        Window(0, 0, 100, 50)
        ' The map point and calMM(0) are read under the 0-to-100 window, because the marker stores
        ' both as they are when it is set.
        Dim spot = scrn2math(500, 200)
        Dim pixelsPerUnit = calMM(0)
        Answer("Hut")
        main.PMsetToolStripMenuItem.PerformClick()
        ClickPixel(500, 200)
        ' The new marker is the last one, at index pubCountLocations. The marker lists count from
        ' 1 while the form's combo counts from 0, hence SelectedIndex n - 1 below.
        Dim n = pubCountLocations
        Assert.AreEqual("Hut", pubLocationNames(n))
        Assert.AreEqual(spot.x, pubLocationCoords(n).x, 0.000001)
        Assert.AreEqual(pixelsPerUnit, pubLocationScales(n))

        ' A world window is set first, so zooming to the marker visibly changes both the centre
        ' and the scale.
        Window(-180, -90, 180, 90)
        main.PMzoomToToolStripMenuItem.PerformClick()
        Dim form = frmlimits
        Try
            form.ComboBoxLocations.SelectedIndex = n - 1
            form.ButtonSave.PerformClick()
            Assert.AreEqual(spot.x, (pubMAT.xmin + pubMAT.xmax) / 2, 0.001)
            Assert.AreEqual(spot.y, (pubMAT.ymin + pubMAT.ymax) / 2, 0.001)
            ' The marker's scale comes back. The drawable width is the screen width less the
            ' margin on both sides, and dividing it by the stored pixels per unit gives the window
            ' width. With 800 drawable pixels and 8 pixels per unit, the window would be 100 units
            ' wide, 50 either side of the marker.
            Dim radius = (pubSCR.umax - pubSCR.umin - 2 * pubSCR.rand) / pixelsPerUnit / 2
            Assert.AreEqual(2 * radius, pubMAT.xmax - pubMAT.xmin, 0.001)
        Finally
            form.Close()
            pubZoomState = enumZOOM.ZoomOff
        End Try
    End Sub

    <Test>
    Public Sub GridIsDrawnOnlyWhenSwitchedOn()
        NewProject()
        Dim main = MainWindow()
        ' A new project has no objects, so any ink on a grid line can only come from the grid.
        Window(0, 0, 1000, 500)
        main.GridOnToolStripMenuItem.PerformClick()
        Assert.IsTrue(pubShowGrid)
        Dim withGrid = Drawn()
        main.GridOffToolStripMenuItem.PerformClick()
        Assert.IsFalse(pubShowGrid)
        Dim without = Drawn()
        ' Radius 1 checks a 3 × 3 patch where the grid line at pubGridX(2) crosses height 250. The
        ' same patch must be blank once the grid is off.
        Assert.Greater(Ink(withGrid, pubGridX(2), 250, 1), 0, "a grid line is drawn")
        Assert.AreEqual(0, Ink(without, pubGridX(2), 250, 1))
    End Sub

    ' ------------------------------------------------------------------ Layers and classes

    <Test>
    Public Sub LayerAndClassVisibilityFollowTheirTicks()
        NewProject()
        Dim main = MainWindow()
        Window(0, 0, 100, 50)
        saveLayer("2")
        ' The point at (20, 20) goes on the new layer 2 before any class exists. The point at (60,
        ' 30) on layer 1 is made after NewClass and is expected to belong to Wells.
        savePoint("P", 20, 20, 1, 5, 2, True, 0)
        NewClass(1, "Wells")
        savePoint("P", 60, 30, 1, 5, 1, True, 0)
        Assert.Greater(Ink(Drawn(), 20, 20), 0)

        ' The checked lists count from 0 while layers and classes count from 1: item 1 is layer 2,
        ' and item 0 is class 1, Wells. Unticking the item must clear the flag and hide only that
        ' layer's point.
        main.CheckedListBoxLayer.SetItemChecked(1, False)
        Assert.IsFalse(pubLayerOnOff(2))
        Dim shot = Drawn()
        Assert.AreEqual(0, Ink(shot, 20, 20), "layer 2 is hidden")
        Assert.Greater(Ink(shot, 60, 30), 0)
        main.CheckedListBoxLayer.SetItemChecked(1, True)
        Assert.IsTrue(pubLayerOnOff(2))

        ' Hiding class Wells removes only the point made after NewClass; the layer 2 point stays
        ' drawn.
        main.CheckedListBoxClass.SetItemChecked(0, False)
        shot = Drawn()
        Assert.AreEqual(0, Ink(shot, 60, 30), "class Wells is hidden")
        Assert.Greater(Ink(shot, 20, 20), 0)
        main.CheckedListBoxClass.SetItemChecked(0, True)
        Assert.Greater(Ink(Drawn(), 60, 30), 0)
    End Sub

    <Test>
    Public Sub NewLayerIsAddedAndMadeActive()
        NewProject()
        Dim main = MainWindow()
        Dim count = pubCountLayer
        Answer("Roads")
        main.LayerNewToolStripMenuItem.PerformClick()
        ' The new layer is appended. Its name goes to pubLayer(count + 1), its list item to
        ' 0-based index count, and it becomes the active layer.
        Assert.AreEqual(count + 1, pubCountLayer)
        Assert.AreEqual("Roads", pubLayer(pubCountLayer))
        Assert.AreEqual("Roads", main.CheckedListBoxLayer.Items(pubCountLayer - 1))
        Assert.AreEqual(pubCountLayer, pubActiveLayer)

        ' Without a queued answer the prompt acts as cancelled, so no layer is added. A repeated
        ' name is refused with a message.
        main.LayerNewToolStripMenuItem.PerformClick()
        Assert.AreEqual(count + 1, pubCountLayer, "Cancel adds no layer")

        Answer("Roads")
        main.LayerNewToolStripMenuItem.PerformClick()
        Assert.AreEqual(count + 1, pubCountLayer, "an existing name adds no layer")
        Assert.IsNotNull(LastMessage("Layer Roads exists already!"))
    End Sub

    <Test>
    Public Sub LayerByClassMovesTheClassToTheActiveLayer()
        NewProject()
        Dim main = MainWindow()
        Dim wells = NewClass(1, "Wells")
        Dim w1 = savePoint("P", 1, 1, 1, 3, 1, True, 0)
        Dim w2 = savePoint("P", 2, 2, 1, 3, 1, True, 0)
        ' Clearing the class selection makes the next point classless, which shows that only
        ' objects of the chosen class move.
        main.CheckedListBoxClass.SelectedIndex = -1
        Dim loose = savePoint("P", 3, 3, 1, 3, 1, True, 0)
        saveLayer("2")
        main.CheckedListBoxClass.SelectedIndex = wells - 1
        main.LayerByClassToolStripMenuItem.PerformClick()
        ' The message is expected to carry the count of moved objects, 2, after the caption and "
        ' | ". Both wells move to layer 2, and the classless point stays on layer 1.
        StringAssert.StartsWith("Layer by Object Class | 2 ", LastMessage("Layer by Object Class"))
        Assert.AreEqual(2, pubPlotPoint(w1).layer)
        Assert.AreEqual(2, pubPlotPoint(w2).layer)
        Assert.AreEqual(1, pubPlotPoint(loose).layer)
    End Sub

    ' ------------------------------------------------------------------ Styles

    <Test>
    Public Sub RestylingByLayerChangesTheActiveLayersObjects()
        NewProject()
        Dim main = MainWindow()
        Dim p1 = savePoint("P", 1, 1, 1, 3, 1, True, 0)
        ' c1 and c2 are invisible points on layer 1 that serve as the line's ends. The line and
        ' the area go on layer 2, and p1 on layer 1 must not change.
        Dim c1 = savePoint("P", 5, 1, 1, 3, 1, False, 0)
        Dim c2 = savePoint("P", 5, 5, 1, 3, 1, False, 0)
        saveLayer("2")
        Dim p2 = savePoint("P", 2, 2, 1, 3, 2, True, 0)
        Dim l2 = saveLine("L", c1, c2, 0, 0, 0, 0, 1, 1, 2, True, 0, 0).line
        Dim a2 = Area({1, 1, 5, 1, 5, 5}, layer:=2)
        ' Combo indices count from 0 for these values: colour index 3 becomes colour 4, size 6
        ' becomes size 7, and line type 2 becomes type 3. Hatch index 5, however, is stored as
        ' hatch 5.
        main.ComboBoxColor.SelectedIndex = 3
        main.ComboBoxPSize.SelectedIndex = 6
        main.ComboBoxLineType.SelectedIndex = 2
        main.ComboBoxAreaHatch.SelectedIndex = 5

        main.ColorByLayerToolStripMenuItem.PerformClick()
        ' p2, l2, a2 and the area's three corners and three sides
        StringAssert.StartsWith("Color by Layer | 9 ", LastMessage("Color by Layer"))
        main.PSizeByLayerToolStripMenuItem.PerformClick()
        main.LTypeByLayerToolStripMenuItem.PerformClick()
        main.AHatchByLayerToolStripMenuItem.PerformClick()

        Assert.AreEqual(4, pubPlotPoint(p2).col)
        Assert.AreEqual(4, pubPlotLine(l2).col)
        Assert.AreEqual(4, pubPlotArea(a2).col)
        ' Only layer 2 objects changed; p1 keeps colour 1 and size 3.
        Assert.AreEqual(1, pubPlotPoint(p1).col)
        Assert.AreEqual(7, pubPlotPoint(p2).size)
        Assert.AreEqual(3, pubPlotPoint(p1).size)
        Assert.AreEqual(3, pubPlotLine(l2).ltyp)
        Assert.AreEqual(5, pubPlotArea(a2).atyp)
    End Sub

    <Test>
    Public Sub RestylingByClassChangesTheActiveClassesObjects()
        NewProject()
        Dim main = MainWindow()
        ' Objects take the class selected when they are made. loose and the corner points come
        ' before any class, and each NewClass is followed by the one object of that class.
        Dim loose = savePoint("P", 1, 1, 1, 3, 1, True, 0)
        Dim c1 = savePoint("P", 5, 1, 1, 3, 1, False, 0)
        Dim c2 = savePoint("P", 5, 5, 1, 3, 1, False, 0)
        Dim wells = NewClass(1, "Wells")
        Dim well = savePoint("P", 2, 2, 1, 3, 1, True, 0)
        Dim roads = NewClass(2, "Roads")
        Dim road = saveLine("L", c1, c2, 0, 0, 0, 0, 1, 1, 1, True, 0, 0).line
        Dim fields = NewClass(3, "Fields")
        Dim field = Area({1, 1, 5, 1, 5, 5})
        main.ComboBoxColor.SelectedIndex = 3
        main.ComboBoxPSize.SelectedIndex = 6
        main.ComboBoxLineType.SelectedIndex = 2
        main.ComboBoxAreaHatch.SelectedIndex = 5

        ' Class k is list item k - 1. Colour and size go to Wells, the line type to Roads, and the
        ' hatch to Fields. The message counts one changed object, the well.
        main.CheckedListBoxClass.SelectedIndex = wells - 1
        main.ColorByClassToolStripMenuItem.PerformClick()
        StringAssert.StartsWith("Color by Object Class | 1 ", LastMessage("Color by Object Class"))
        main.PSizeByClassToolStripMenuItem.PerformClick()
        main.CheckedListBoxClass.SelectedIndex = roads - 1
        main.LTypeByClassToolStripMenuItem.PerformClick()
        main.CheckedListBoxClass.SelectedIndex = fields - 1
        main.AHatchByClassToolStripMenuItem.PerformClick()

        Assert.AreEqual(4, pubPlotPoint(well).col)
        Assert.AreEqual(7, pubPlotPoint(well).size)
        ' loose has no class and keeps its colour and size.
        Assert.AreEqual(1, pubPlotPoint(loose).col)
        Assert.AreEqual(3, pubPlotPoint(loose).size)
        Assert.AreEqual(3, pubPlotLine(road).ltyp)
        Assert.AreEqual(5, pubPlotArea(field).atyp)
    End Sub

    <Test>
    Public Sub TextPropertiesChangeByLayer()
        NewProject()
        Dim main = MainWindow()
        ' other sits on layer 1, and t1 and t2 on layer 2. other must keep colour 1 and angle 0,
        ' while both layer 2 texts take the new values.
        Dim other = saveText("T", 1, 1, "one", 1, 3, 0, 0, 0, 1, True, 0, pubTextSclNivAll)
        saveLayer("2")
        Dim t1 = saveText("T", 2, 2, "two", 1, 3, 0, 0, 0, 2, True, 0, pubTextSclNivAll)
        Dim t2 = saveText("T", 3, 3, "three", 1, 3, 0, 0, 0, 2, True, 0, pubTextSclNivAll)
        ' Colour index 4 becomes colour 5 and size index 7 becomes size 8, as with the other
        ' by-layer items.
        main.ComboBoxColor.SelectedIndex = 4
        main.ComboBoxPSize.SelectedIndex = 7

        main.TColorByLayerToolStripMenuItem.PerformClick()
        StringAssert.StartsWith("Text Color by Layer | 2 ", LastMessage("Text Color by Layer"))
        main.TSizeByLayerToolStripMenuItem.PerformClick()
        ' Switching the texts off and then on again leaves them visible, so the vis assert below
        ' checks the "on" item.
        main.TVisOffByLayerToolStripMenuItem.PerformClick()
        Assert.IsFalse(pubPlotText(t1).vis)
        main.TVisOnByLayerToolStripMenuItem.PerformClick()
        ' The horizontal and vertical items apply the active alignments set here. The texts are
        ' expected to store 1 and -1 for them.
        pubActiveTextAlignHor = 0 : pubActiveTextAlignVer = 1
        main.THorizontalToolStripMenuItem.PerformClick()
        main.TVerticalToolStripMenuItem.PerformClick()
        ' 200 is expected to be refused as an angle, so the item asks again and stores 45.
        Answer("200", "45")
        main.TAngleByLayerToolStripMenuItem.PerformClick()

        For Each t In {t1, t2}
            Assert.AreEqual(5, pubPlotText(t).col)
            Assert.AreEqual(8, pubPlotText(t).size)
            Assert.IsTrue(pubPlotText(t).vis)
            Assert.AreEqual(1, pubPlotText(t).alignhor)
            Assert.AreEqual(-1, pubPlotText(t).alignver)
            Assert.AreEqual(45.0, pubPlotText(t).orient)
        Next
        Assert.AreEqual(1, pubPlotText(other).col)
        Assert.AreEqual(0.0, pubPlotText(other).orient)
    End Sub

    <Test>
    Public Sub TextsAreGeneratedFromAClassAttribute()
        NewProject()
        Dim main = MainWindow()
        ' With no class defined, the item only reports that none is available.
        main.TCreateToolStripMenuItem.PerformClick()
        Assert.IsNotNull(LastMessage("There is no Object Class available!"))

        ' Alpha has 5000 inhabitants and Beta an empty value, which shows that an empty second
        ' attribute still yields a text.
        Dim towns = NewClass(1, "Towns", "name", "inhabitants")
        SetAttributes(1, savePoint("P", 10, 20, 1, 3, 1, True, 0), towns, "Alpha", "5000")
        SetAttributes(1, savePoint("P", 30, 40, 1, 3, 1, True, 0), towns, "Beta", "")
        main.ButtonTextGen.PerformClick()
        Dim form = frmtext
        Try
            ' Attribute item 0 is the name. Colour index 2 gives colour 3 and size index 3 gives
            ' size 4, on layer 1.
            form.ComboBoxClasses.SelectedIndex = towns - 1
            form.ComboBoxAttributes.SelectedIndex = 0
            form.ComboBoxColors.SelectedIndex = 2
            form.ComboBoxSizes.SelectedIndex = 3
            form.ComboBoxLayers.SelectedIndex = 0
            form.ButtonCreate.PerformClick()
            Assert.AreEqual("2", form.LabelNumber.Text)
            Assert.AreEqual(2, pubCountText)
            Assert.AreEqual("Alpha", pubPlotText(1).inhalt)
            Assert.AreEqual(10.0, pubPlotText(1).x)
            Assert.AreEqual(3, pubPlotText(1).col)
            Assert.AreEqual(4, pubPlotText(1).size)
            ' Alpha's scale level is tied to its 5000 inhabitants and must read 500000.
            Assert.AreEqual(500000, pubPlotText(1).scaleniv, "towns show by their inhabitants")
            Assert.AreEqual("Beta", pubPlotText(2).inhalt)
        Finally
            form.Close()
        End Try
    End Sub

    <Test>
    Public Sub StyleEditorRestylesALayerAndAClassWhereAnAttributeMatches()
        NewProject()
        Dim main = MainWindow()
        ' loose is on layer 1 and onTwo on layer 2. The two fields share one area shape and differ
        ' only in their crop value.
        Dim loose = savePoint("P", 1, 1, 1, 3, 1, True, 0)
        saveLayer("2")
        Dim onTwo = savePoint("P", 2, 2, 1, 3, 2, True, 0)
        Dim fields = NewClass(3, "Fields", "crop")
        Dim wheat = Area({1, 1, 5, 1, 5, 5})
        SetAttributes(3, wheat, fields, "wheat")
        Dim rye = Area({1, 1, 5, 1, 5, 5})
        SetAttributes(3, rye, fields, "rye")
        main.StyleEditorToolStripMenuItem.PerformClick()
        Dim form = frmstyleedit
        Try
            ' These choices select points, colour index 2 and style index 1, targeting entry 1 of
            ' the layers, which is layer 2. Only onTwo changes, and its size code 34 stands for
            ' the chosen symbol.
            form.ComboBoxGraphTyp.SelectedIndex = 0
            form.ComboBoxGraphColor.SelectedIndex = 2
            form.ComboBoxGraphStyle.SelectedIndex = 1
            form.ComboBoxTarget.SelectedIndex = 0
            form.ComboBoxLayerOrClass.SelectedIndex = 1
            form.ButtonChangeStyle.PerformClick()
            StringAssert.StartsWith("Style Change | 1 ", LastMessage("Style Change"))
            Assert.AreEqual(34, pubPlotPoint(onTwo).size, "solid triangle of size 4")
            Assert.AreEqual(3, pubPlotPoint(onTwo).col)
            Assert.AreEqual(3, pubPlotPoint(loose).size)

            ' Messages are cleared so the IsEmpty check below sees only what choosing hatch 7
            ' raised.
            Messages.Clear()
            form.ComboBoxGraphTyp.SelectedIndex = 2
            form.ComboBoxGraphColor.SelectedIndex = 4
            form.ComboBoxGraphStyle.SelectedIndex = 7
            Assert.IsEmpty(Messages, "the meadow hatch file is shown")
            ' Target 1 selects a class, and attribute entry 1 is expected to be crop. Only the
            ' area whose value is wheat takes hatch 7 and colour 5; rye keeps hatch 0.
            form.ComboBoxTarget.SelectedIndex = 1
            form.ComboBoxLayerOrClass.SelectedIndex = fields - 1
            form.ComboBoxAttributeName.SelectedIndex = 1
            form.TextBoxAttributeValue.Text = "wheat"
            form.ButtonChangeStyle.PerformClick()
            StringAssert.StartsWith("Style Change | 1 ", LastMessage("Style Change"))
            Assert.AreEqual(7, pubPlotArea(wheat).atyp)
            Assert.AreEqual(5, pubPlotArea(wheat).col)
            Assert.AreEqual(0, pubPlotArea(rye).atyp)
        Finally
            form.Close()
        End Try
    End Sub

    ' ------------------------------------------------------------------ Icons

    <Test>
    Public Sub IconManagerAssignsAnIconFileAndGeometryToATheme()
        Dim main = MainWindow()
        ' The icon tables are global, so the changed entries are kept here and written back in the
        ' Finally block.
        Dim file1 = pubIconName(1, 1), flag1 = pubIconName(1, 0)
        Dim geo = {pubIconGeoSel(10, 1), pubIconGeoSel(10, 2)}
        main.IconManagerToolStripMenuItem.PerformClick()
        Dim form = frmiconman
        Try
            CollectionAssert.Contains(form.ComboBoxIconFile.Items, "Buddhism.JPG")
            CollectionAssert.Contains(form.ComboBoxIconFile.Items, "PeakTransparent.GIF")
            ' Theme 2 lists the religions starting with Buddhism. Choosing its first attribute
            ' shows that row's file and enables the save button.
            form.ComboBoxThema.SelectedIndex = 2
            Assert.AreEqual({"Buddhism", "Christianity", "Hinduism"}, form.ComboBoxAttribut.Items.Cast(Of String).Take(3).ToArray())
            form.ComboBoxAttribut.SelectedIndex = 0
            Assert.AreEqual("Buddhism.JPG", form.ComboBoxIconFile.Text)
            Assert.IsTrue(form.ButtonSaveAssign.Enabled)
            form.ComboBoxIconFile.SelectedItem = "Shinto.JPG"
            form.CheckBoxTransparenz.Checked = True
            ' Saving stores the new file in pubIconName(1, 1) and the transparency flag as "1" in
            ' pubIconName(1, 0). No "Icon File" message means the file could be read.
            form.ButtonSaveAssign.PerformClick()
            Assert.IsNull(LastMessage("Icon File"), "the icon file is read")
            Assert.AreEqual("Shinto.JPG", pubIconName(1, 1))
            Assert.AreEqual("1", pubIconName(1, 0))

            ' The three geometry choices are stored as their index plus 1: scaling 0 becomes 1 and
            ' orientation 2 becomes 3. For this theme they go to rows 10 to 12 of pubIconGeoSel.
            form.ComboBoxThema2.SelectedIndex = 1
            form.ComboBoxSkalierung.SelectedIndex = 0
            form.ComboBoxOrientierung.SelectedIndex = 2
            form.ButtonSaveGeo.PerformClick()
            For row = 10 To 12
                Assert.AreEqual(1, pubIconGeoSel(row, 1))
                Assert.AreEqual(3, pubIconGeoSel(row, 2))
            Next
        Finally
            form.Close()
            pubIconName(1, 1) = file1 : pubIconName(1, 0) = flag1
            For row = 10 To 12
                pubIconGeoSel(row, 1) = geo(0) : pubIconGeoSel(row, 2) = geo(1)
            Next
        End Try
    End Sub

    <Test>
    Public Sub IconsOnDrawTheIconFileInsteadOfTheDot()
        NewProject()
        Dim main = MainWindow()
        Window(0, 0, 100, 50)
        ' Size 101 is expected to draw through icon row 1, whose file Buddhism.JPG is blank. With
        ' icons on nothing shows near the point, and with icons off a dot does; the 12-pixel
        ' radius covers a 25 × 25 patch.
        savePoint("P", 50, 25, 1, 101, 1, True, 0)
        Try
            main.IconsOffToolStripMenuItem.PerformClick()
            Assert.IsFalse(pubPlotIcons)
            Assert.Greater(Ink(Drawn(), 50, 25, 12), 0, "a dot without icons")
            main.IconsOnToolStripMenuItem.PerformClick()
            Assert.IsTrue(pubPlotIcons)
            ' Switching icons on also colours the status label.
            Assert.AreEqual(Color.LightSeaGreen, main.LabelPointIcons.BackColor)
            Assert.AreEqual(0, Ink(Drawn(), 50, 25, 12), "the blank Buddhism.JPG is drawn")
        Finally
            ' Icons are switched off in every case, so later drawings show plain symbols.
            main.IconsOffToolStripMenuItem.PerformClick()
        End Try
    End Sub

    ''' <summary>The atlas peaks and sanctuaries carry the size of their kind's icon row (Summit 10,
    ''' Christianity 2), and the file the Icon Manager gives the Summit row is drawn at a peak.</summary>
    <Test>
    Public Sub AtlasPeaksAndSanctuariesAreDrawnThroughTheirIconRows()
        NewProject()
        Dim main = MainWindow()
        ' Opening the atlas viewer loads the atlas points. Its form is closed at once because only
        ' the data are used.
        main.AtlasViewerToolStripMenuItem.PerformClick()
        frmatlasview.Close()
        ' named returns the first visible point whose attribute 2 equals the given name. First
        ' throws if nothing matches, so the test fails there.
        Dim named = Function(name As String) Enumerable.Range(1, CInt(pubCountPoint)).First(Function(i) pubPlotPoint(i).vis AndAlso pubPlotData(pubPlotPoint(i).attr).attr(2) = name)
        Dim peak = named("Matterhorn")
        Assert.AreEqual({110, 102}, {pubPlotPoint(peak).size, pubPlotPoint(named("Einsiedeln")).size})

        ' The icon folder and the Summit row's file are kept and restored, because the folder is
        ' pointed at one holding a 16 × 16 red bitmap.
        Dim iconDir = pubIconDir, summit = pubIconName(10, 1)
        pubIconDir = FixtureFolder()
        Using red As New Bitmap(16, 16)
            Graphics.FromImage(red).Clear(Color.Red)
            red.Save(Path.Combine(pubIconDir, "red.bmp"), Imaging.ImageFormat.Bmp)
        End Using
        ' The peak's pixel is taken once. The window does not change afterwards, so the same pixel
        ' is checked with icons on and off.
        Dim p = math2scrn(pubPlotPoint(peak).x, pubPlotPoint(peak).y)
        Try
            main.IconManagerToolStripMenuItem.PerformClick()
            ' Theme 1, attribute 0 is expected to be the Summit row. Giving it red.bmp turns the
            ' peak's pixel pure red, and with icons off a plain symbol replaces it.
            frmiconman.ComboBoxThema.SelectedIndex = 1
            frmiconman.ComboBoxAttribut.SelectedIndex = 0
            frmiconman.ComboBoxIconFile.SelectedItem = "red.bmp"
            frmiconman.ButtonSaveAssign.PerformClick()
            frmiconman.Close()
            Assert.AreEqual(Color.Red.ToArgb(), Drawn().GetPixel(p.u, p.v).ToArgb(), "the Summit row's file")
            main.IconsOffToolStripMenuItem.PerformClick()
            Assert.AreNotEqual(Color.Red.ToArgb(), Drawn().GetPixel(p.u, p.v).ToArgb(), "a plain symbol")
        Finally
            pubIconDir = iconDir
            pubIconName(10, 1) = summit
        End Try
    End Sub

    ' ------------------------------------------------------------------ Heights

    <Test>
    Public Sub ContourLevelsShadeTheHeightsAndSwitchOnAndOff()
        NewProject()
        Dim main = MainWindow()
        Window(0, 0, 100, 50)
        Dim heights = NewClass(1, "Heights", "h")
        SetAttributes(1, savePoint("P", 40, 20, 1, 3, 1, True, 0), heights, "100")
        SetAttributes(1, savePoint("P", 42, 22, 1, 3, 1, True, 0), heights, "200")
        main.ContourLevelsCalcToolStripMenuItem.PerformClick()
        Dim form = frmcontour
        Try
            ' In this form the class is chosen with item heights rather than heights - 1, and the
            ' attribute h with item 1.
            form.ComboBoxClass.SelectedIndex = heights
            form.ComboBoxMethode.SelectedIndex = 0
            form.ButtonBerechne.PerformClick()
            ' Calculating before an attribute is chosen must only report that one is missing.
            Assert.IsNotNull(LastMessage("and then Attribute"), "attribute left unchosen")
            form.ComboBoxAttrName.SelectedIndex = 1
            form.ButtonBerechne.PerformClick()
            Assert.IsTrue(pubPlotContourLevels)
            ' The grid is indexed by screen pixel. The lowest height, 100 at (40, 20), maps to
            ' 255, and the highest, 200 at (42, 22), maps to 0.
            Dim low = math2scrn(40, 20), high = math2scrn(42, 22)
            Assert.AreEqual(255, pubHeightGrid(low.u, low.v), "lowest height")
            Assert.AreEqual(0, pubHeightGrid(high.u, high.v), "highest height")

            main.ContourLevelsOffToolStripMenuItem.PerformClick()
            Assert.IsFalse(pubPlotContourLevels)
            main.ContourLevelsOnToolStripMenuItem.PerformClick()
            Assert.IsTrue(pubPlotContourLevels)
        Finally
            form.Close()
            ' The drawing flag is left False so the shading does not appear in later drawings.
            pubPlotContourLevels = False
        End Try
    End Sub

    <Test>
    Public Sub HeightProfileFollowsThePickedPolyline()
        NewProject()
        Dim main = MainWindow()
        Window(0, 0, 100, 50)
        Dim heights = NewClass(1, "Heights", "h")
        SetAttributes(1, savePoint("P", 10, 10, 1, 3, 1, True, 0), heights, "100")
        SetAttributes(1, savePoint("P", 90, 10, 1, 3, 1, True, 0), heights, "200")
        SetAttributes(1, savePoint("P", 50, 40, 1, 3, 1, True, 0), heights, "150")
        ' A new polyline number is taken by counting up pubCountMultiLine. Both lines carry that
        ' number, with part numbers 1 and 2.
        pubCountMultiLine += 1
        Dim poly = pubCountMultiLine
        ' The first line runs from (20, 15) to (60, 15) and returns its end point as eID. The
        ' second line starts at that point and ends at (60, 30), so the polyline bends at (60,
        ' 15).
        Dim corner = saveLine("L", 0, 0, 20, 15, 60, 15, 1, 1, 1, True, poly, 1).eID
        saveLine("L", corner, 0, 0, 0, 60, 30, 1, 1, 1, True, poly, 2)
        main.HeightProfileCalcToolStripMenuItem.PerformClick()
        Dim form = frmprofile
        Try
            form.ButtonPickLine.PerformClick()
            ' A click on the first segment at (40, 15) picks the whole polyline, and the button
            ' then shows its number.
            ClickMap(40, 15)
            Assert.AreEqual(CStr(poly), form.ButtonPickLine.Text)

            form.ComboBoxClass.SelectedIndex = heights
            form.ComboBoxMethode.SelectedIndex = 0
            form.ButtonBerechne.PerformClick()
            Assert.IsNotNull(LastMessage("and then Attribute"), "attribute left unchosen")
            form.ComboBoxAttrName.SelectedIndex = 1
            ' 1000 km is about 9 degrees: samples at 0, 9, ..., 36 and 38.6 (40 degrees at latitude
            ' 15) on the first line, at 0, 9 and 15 on the second.
            form.TextBoxResolution.Text = "1000000"
            Dim bmp As New Bitmap(form.PictureBoxProfile.Width, form.PictureBoxProfile.Height)
            ' A bitmap of the picture box's size replaces the private Graphics field locgr by
            ' reflection. The profile is then drawn where its pixels can be read.
            GetType(FormProfile).GetField("locgr", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(form, Graphics.FromImage(bmp))
            form.ButtonBerechne.PerformClick()
            ' Six samples on the first line and three on the second give the 9 points.
            Assert.AreEqual("9 Points interpolated!", form.LabelResult.Text)
            ' the vertical at the end point (60, 30) stands on the frame's right edge
            Dim edge = bmp.Width - pubProfileSCR.rand
            ' More than 50 ink pixels in that column show that a vertical line is drawn there.
            Assert.Greater(Enumerable.Range(0, bmp.Height).Count(Function(v) bmp.GetPixel(edge, v).ToArgb() <> Color.White.ToArgb()), 50)
            ' The start (20, 15) lies about 11.2 from the 100 point, 39 from (50, 40) and 70 from
            ' (90, 10), so it takes 100. The end (60, 30) lies about 14.1 from (50, 40) against 36
            ' from (90, 10), which gives the maximum of 150.
            Assert.AreEqual(100.0, pubProfileMAT.ymin, "nearest height at the start")
            Assert.AreEqual(150.0, pubProfileMAT.ymax)
            ' a height of 300 nearest to the second sample only, not to a vertex
            SetAttributes(1, savePoint("P", 32, 18, 1, 3, 1, True, 0), heights, "300")
            ' Every vertex still has a closer height than the new 300 point. (20, 15) is 11.2 from
            ' the 100 point against 12.4 from (32, 18). (60, 15) is 26.9 from (50, 40) against
            ' 28.2. (60, 30) is 14.1 against 30.5. A maximum of 300 therefore comes from a sample
            ' between vertices.
            form.ButtonBerechne.PerformClick()
            Assert.AreEqual(300.0, pubProfileMAT.ymax)

            form.ButtonPickLine.PerformClick()
            ' Pixel (5, 5) is far from both lines, so the pick finds nothing and the button shows
            ' -1.
            ClickPixel(5, 5)
            Assert.AreEqual("-1", form.ButtonPickLine.Text, "a miss picks no polyline")
        Finally
            form.Close()
        End Try
    End Sub

End Class

Imports System.Text.RegularExpressions

''' <summary>
''' Map picks, measuring and area drawing (ModuleDataAnalysis, plotArea), driven like a
''' user: a tool is chosen with the main window's own combo box, buttons and menu items, and the
''' clicks go to its PicturePlot mouse handlers at screen positions from math2scrn.
''' </summary>
<TestFixture>
Public Class AnalysisTests

    ''' <summary>
    ''' Each test starts from a new project, so the counters begin where the assertions expect them:
    ''' the first point saved is pubPlotPoint(1), and one click leaves pubCountPoint at 1.
    ''' </summary>
    <SetUp>
    Public Sub StartMap()
        NewProject()
    End Sub

    ''' <summary>
    ''' Tools, edit modes and the layer switch are module-wide state that would carry into the next
    ''' test. HitsWithinTheSnapRadiusOnly, for one, turns layer 1 off.
    ''' </summary>
    <TearDown>
    Public Sub EndMap()
        frmattr.Hide()
        pubActiveData = enumDATA.AttrOff
        pubActiveGeoEdit = enumEDITgeo.EditOff
        pubLayerOnOff(1) = True
    End Sub

    ''' <summary>
    ''' This is the conversion the program draws with, so a click or a GetPixel at Px(x, y) lands on
    ''' the pixel where the map position (x, y) is drawn.
    ''' </summary>
    Private Shared Function Px(ByVal x As Double, ByVal y As Double) As ModuleBaseGeom.mgisPOINTUV
        Return math2scrn(x, y)
    End Function

    ''' <summary>
    ''' The three-component FromArgb gives alpha 255, so the integer compares directly with
    ''' Bitmap.GetPixel(...).ToArgb().
    ''' </summary>
    Private Shared Function Rgb(ByVal col As Integer) As Integer
        Return Color.FromArgb(pubColors(col).red, pubColors(col).grn, pubColors(col).blu).ToArgb()
    End Function

    ' A metric map at 10 m a pixel, so round map positions fall on whole pixels.
    Private Shared Sub ProjectedMap()
        ' The extent is the plot's width and height less the border rand on both sides, times 10.
        ' With umax - umin = 800 and rand = 10, xmax = (800 - 20) * 10 = 7800. The measuring tests
        ' use this map so that 3000 by 4000 m comes out as 5 km.
        pubCRSMainTyp = enumCRStyp.CRStProjected
        pubCRSMainUnit = enumCRSunit.CRSmeter
        pubMAT.xmin = 0 : pubMAT.xmax = (pubSCR.umax - pubSCR.umin - 2 * pubSCR.rand) * 10
        pubMAT.ymin = 0 : pubMAT.ymax = (pubSCR.vmax - pubSCR.vmin - 2 * pubSCR.rand) * 10
    End Sub

    ' The colours in the 3 x 3 pixels around (x, y).
    Private Shared Function ColoursNear(ByVal bmp As Bitmap, ByVal x As Double, ByVal y As Double) As HashSet(Of Integer)
        ' The tests check membership only, so a line drawn one pixel off its exact position still
        ' counts.
        Dim found As New HashSet(Of Integer)
        Dim c = Px(x, y)
        For du = -1 To 1
            For dv = -1 To 1
                found.Add(bmp.GetPixel(c.u + du, c.v + dv).ToArgb())
            Next
        Next
        Return found
    End Function

    ' The colours in the 9 x 9 pixels from (x, y) to the lower right.
    Private Shared Function ColoursAt(ByVal bmp As Bitmap, ByVal x As Double, ByVal y As Double) As HashSet(Of Integer)
        ' GDI+ hatch patterns repeat every 8 pixels, so a 9 x 9 block holds both the hatch lines
        ' and the background of any hatch.
        Dim found As New HashSet(Of Integer)
        Dim c = Px(x, y)
        For du = 0 To 8
            For dv = 0 To 8
                found.Add(bmp.GetPixel(c.u + du, c.v + dv).ToArgb())
            Next
        Next
        Return found
    End Function

    ' A polyline with its own multiline number, saved as the polyline tool does.
    Private Shared Function Polyline(ParamArray xy() As Double) As Long
        ' Both multiline counters go up first, so every segment of this call shares a new number.
        ' Corner points are saved with False, like the snapped but undrawn corners in
        ' HitsWithinTheSnapRadiusOnly. For (0,0, 20,0, 40,10) the loop saves (20,0) and joins it
        ' to (0,0), then saves (40,10) and joins it to (20,0): three points, two lines.
        Dim a, e As Long
        pubCountMultiLine += 1
        pubCountMultiLine2 += 1
        a = savePoint("P", xy(0), xy(1), 1, 3, 1, False, 0)
        For i = 2 To xy.Length - 2 Step 2
            e = savePoint("P", xy(i), xy(i + 1), 1, 3, 1, False, 0)
            saveLine("L", a, e, xy(i - 2), xy(i - 1), xy(i), xy(i + 1), 1, 1, 1, True, pubCountMultiLine, pubCountMultiLine2)
            a = e
        Next
        Return pubCountMultiLine
    End Function

    ''' <summary>
    ''' Only active, visible segments count, in order of line index. A result of 0 therefore shows
    ''' that a tool has replaced the polyline.
    ''' </summary>
    Private Shared Function LinesOf(ByVal multi As Long) As List(Of Long)
        Dim found As New List(Of Long)
        For l As Long = 1 To pubCountLine
            If pubPlotLine(l).activ And pubPlotLine(l).vis And pubPlotData(pubPlotLine(l).attr).multi = multi Then found.Add(l)
        Next
        Return found
    End Function

    ''' <summary>
    ''' This takes the number after the last colon at the end of the message, e.g. "...: 5.000"
    ''' gives 5. Double.Parse follows the current culture, so the decimal separator must match it.
    ''' </summary>
    Private Shared Function Number(ByVal message As String) As Double
        Return Double.Parse(Regex.Match(message, ":\s*(-?[0-9.,]+)\s*$").Groups(1).Value)
    End Function

    ' ---- digitising ----------------------------------------------------------------------

    <Test>
    Public Sub DigitisePointDrawsIt()
        Dim main = MainWindow()
        main.ComboBoxDigitizer.SelectedIndex = 1
        Dim bmp = Drawn(Sub() ClickMap(10, 20))

        Assert.AreEqual(1, pubCountPoint)
        Assert.IsTrue(pubPlotPoint(1).vis)
        Assert.AreEqual(10, pubPlotPoint(1).x, 1)
        Assert.AreEqual(20, pubPlotPoint(1).y, 1)
        Assert.AreEqual(Rgb(pubActiveColor), bmp.GetPixel(Px(10, 20).u, Px(10, 20).v).ToArgb())
        ' A single point ends the tool, and the digitizer drops back to 0.
        Assert.AreEqual(0, pubActiveDigitzer)
    End Sub

    <Test>
    Public Sub DigitiseLineSnapsToAPointAndDrawsIt()
        Dim main = MainWindow()
        Dim old = savePoint("P_1", 40, 0, 1, 3, 1, True, 0)
        main.ComboBoxDigitizer.SelectedIndex = 2
        Dim target = Px(40, 0)
        ' This puts the second click 3 pixels right of the existing point, inside the 5-pixel snap
        ' radius. The line therefore ends on that point, and only the start point is new.
        target.u += 3
        Dim bmp = Drawn(Sub()
                            ClickMap(0, 0)
                            ClickPixel(target.u, target.v)
                        End Sub)

        Assert.AreEqual(1, pubCountLine)
        Assert.AreEqual(old, pubPlotLine(1).eID, "the second click lies 3 pixels from the point")
        Assert.AreEqual(2, pubCountPoint)
        ' (20, 0) is the middle of the line from (0, 0) to (40, 0).
        Assert.That(ColoursNear(bmp, 20, 0), Has.Member(Rgb(pubActiveColor)))
    End Sub

    <Test>
    Public Sub DigitisePolylineMakesOneMultiline()
        Dim main = MainWindow()
        main.ComboBoxDigitizer.SelectedIndex = 3
        ClickMap(0, 0)
        ClickMap(20, 10)
        ClickMap(40, 0)
        ' The right click ends the polyline, so three clicks give two segments joined at (20, 10).
        Dim bmp = Drawn(Sub() ClickMap(40, 0, MouseButtons.Right))

        Dim segments = LinesOf(pubCountMultiLine)
        Assert.AreEqual(2, segments.Count)
        Assert.AreEqual(pubPlotLine(segments(0)).eID, pubPlotLine(segments(1)).aID)
        ' (30, 5) is the middle of the segment (20, 10) to (40, 0).
        Assert.That(ColoursNear(bmp, 30, 5), Has.Member(Rgb(pubActiveColor)))
        Assert.AreEqual(0, pubActiveDigitzer)
    End Sub

    <Test>
    Public Sub DigitiseRectangleMakesFourSides()
        Dim main = MainWindow()
        main.ComboBoxDigitizer.SelectedIndex = 4
        ClickMap(0, 0)
        Dim bmp = Drawn(Sub() ClickMap(40, 30))

        Dim sides = LinesOf(pubCountMultiLine)
        Assert.AreEqual(4, sides.Count)
        ' As LengthCentroidAndBoxOfObjects shows, the box of one segment spans its whole
        ' multiline, so any side yields the full 40 x 30 rectangle.
        Dim box = getMBR(2, sides(0))
        Assert.AreEqual(0, box.xmin, 1)
        Assert.AreEqual(40, box.xmax, 1)
        Assert.AreEqual(30, box.ymax, 1)
        ' (40, 15) is the middle of the right side.
        Assert.That(ColoursNear(bmp, 40, 15), Has.Member(Rgb(pubActiveColor)))
    End Sub

    <Test>
    Public Sub DigitiseAreaFillsItWithColourAndHatch()
        Dim main = MainWindow()
        ' Combo index 1 is colour 2 of pubColors, as the assertion on Rgb(2) below shows. Hatch
        ' index 5 becomes atyp 5, which areaBrush maps to hatches(4), a Cross HatchBrush in the
        ' fill colour over AntiqueWhite.
        main.ComboBoxColor.SelectedIndex = 1
        main.ComboBoxAreaHatch.SelectedIndex = 5
        main.ComboBoxDigitizer.SelectedIndex = 5
        ClickMap(0, 0)
        ClickMap(60, 0)
        ClickMap(60, 40)
        ClickMap(0, 40)
        Dim bmp = Drawn(Sub() ClickMap(0, 40, MouseButtons.Right))

        Assert.AreEqual(1, pubCountArea)
        ' pIDS(0) holds the corner count. The closing right click falls on the last corner and
        ' adds none.
        Assert.AreEqual(4, pubPlotArea(1).pIDS(0))
        Assert.AreEqual(5, pubPlotArea(1).atyp)
        ' cross hatch: lines in the area colour over AntiqueWhite
        Dim inside = ColoursAt(bmp, 30, 20)
        Assert.That(inside, Has.Member(Rgb(2)))
        Assert.That(inside, Has.Member(Color.AntiqueWhite.ToArgb()))
    End Sub

    ' ---- picking existing objects ---------------------------------------------------------

    <Test>
    Public Sub DeleteAnAreaByClick()
        Dim main = MainWindow()
        Dim a = Area({0, 0, 60, 0, 60, 40, 0, 40}, 2)
        main.ComboBoxDigitizer.SelectedIndex = 7
        ' The Yes is queued before the click that raises the question.
        Answers.Enqueue(DialogResult.Yes)
        ClickMap(30, 20)

        Assert.IsFalse(pubPlotArea(a).activ)
    End Sub

    <Test>
    Public Sub ChangeAttributesOfAClickedPolylineAndSave()
        Dim main = MainWindow()
        Dim schema = NewClass(2, "Strasse", "Name")
        Dim multi = Polyline(0, 0, 20, 0, 40, 10)
        main.ButtonAttrEdit.PerformClick()
        ClickMap(10, 0)
        ' Column 1 of row 0 is the value of the class's first attribute, stored as attr(1).
        frmattr.DataGridViewAttr.Rows(0).Cells(1).Value = "Hauptstrasse"
        frmattr.ButtonSave.PerformClick()

        For Each l In LinesOf(multi)
            Assert.AreEqual("Hauptstrasse", pubPlotData(pubPlotLine(l).attr).attr(1))
        Next
        ' A green save button shows that the save went through.
        Assert.AreEqual(Color.Green, frmattr.ButtonSave.BackColor)
    End Sub

    <Test>
    Public Sub CaptureAttributesOfAClickedArea()
        Dim main = MainWindow()
        Dim a = Area({0, 0, 60, 0, 60, 40, 0, 40}, 3)
        Dim schema = NewClass(3, "Wald", "Art")
        Dim data = pubPlotData(pubPlotArea(a).attr)
        main.AttrCaptureToolStripMenuItem.PerformClick()
        ClickMap(30, 20)
        frmattr.ListBoxChangClass.SelectedIndex = schema
        frmattr.ButtonChangeClass.PerformClick()
        frmattr.DataGridViewAttr.Rows(0).Cells(1).Value = "Buche"
        frmattr.ButtonSave.PerformClick()

        Assert.AreEqual(schema, data.cls)
        Assert.AreEqual("Buche", data.attr(1))
    End Sub

    <Test>
    Public Sub ChangeContentAndAngleOfAClickedTextThenDeleteIt()
        Dim main = MainWindow()
        Dim t = saveText("T", 10, 20, "alt", 1, 3, 1, 1, 0, 1, True, 0, pubTextSclNivAll)
        main.TChangeToolStripMenuItem.PerformClick()
        ' The queued text is the reply to the input box the click opens.
        InputAnswers.Enqueue("neu")
        ClickMap(10, 20)
        Assert.AreEqual("neu", pubPlotText(t).inhalt)

        main.TAngleSingleToolStripMenuItem.PerformClick()
        Answers.Enqueue(DialogResult.Yes)
        InputAnswers.Enqueue("45")
        ClickMap(10, 20)
        Assert.AreEqual(45, pubPlotText(t).orient)

        main.TDeleteToolStripMenuItem.PerformClick()
        ClickMap(10, 20)
        Assert.IsFalse(pubPlotText(t).activ)
    End Sub

    <Test>
    Public Sub MoveAClickedPoint()
        Dim main = MainWindow()
        Dim p = savePoint("P_1", 10, 20, 1, 3, 1, True, 0)
        main.PGeometryToolStripMenuItem.PerformClick()
        ' The input is the new position as "x, y". The edit mode must be back at 0 afterwards.
        InputAnswers.Enqueue("12.5, 21.5")
        ClickMap(10, 20)

        Assert.AreEqual(12.5, pubPlotPoint(p).x)
        Assert.AreEqual(21.5, pubPlotPoint(p).y)
        Assert.AreEqual(0, pubActiveGeoEdit)
    End Sub

    <Test>
    Public Sub ChaikinPlusCutsTheCornersOfAClickedPolyline()
        Dim main = MainWindow()
        ' Cutting each segment at a quarter and three quarters while keeping both ends gives 6
        ' points and 5 segments. Since LinesOf keeps index order, cut(2) runs from (30, 0) to (40,
        ' 10).
        Dim old = Polyline(0, 0, 40, 0, 40, 40)
        main.ChaikinPlusToolStripMenuItem.PerformClick()
        Answers.Enqueue(DialogResult.Yes)
        ClickMap(20, 0)

        Assert.AreEqual(0, LinesOf(old).Count)
        Dim cut = LinesOf(pubCountMultiLine)
        Assert.AreEqual(5, cut.Count)
        ' 0,0 - 10,0 - 30,0 - 40,10 - 40,30 - 40,40
        Dim p = pubPlotPoint(pubPlotLine(cut(2)).aID)
        Assert.AreEqual(30, p.x, 0.000001)
        Assert.AreEqual(0, p.y, 0.000001)
    End Sub

    <Test>
    Public Sub ChaikinMinusRestoresTheCornersOfAClickedPolyline()
        Dim main = MainWindow()
        ' These are the six points the Chaikin cut of 0,0 - 40,0 - 40,40 gives. Undoing it should
        ' yield two segments meeting at the corner (40, 0).
        Dim old = Polyline(0, 0, 10, 0, 30, 0, 40, 10, 40, 30, 40, 40)
        main.ChaikinMinusToolStripMenuItem.PerformClick()
        Answers.Enqueue(DialogResult.Yes)
        ClickMap(20, 0)

        Assert.AreEqual(0, LinesOf(old).Count)
        Dim coarse = LinesOf(pubCountMultiLine)
        Assert.AreEqual(2, coarse.Count)
        Dim corner = pubPlotPoint(pubPlotLine(coarse(0)).eID)
        Assert.AreEqual(40, corner.x, 0.000001)
        Assert.AreEqual(0, corner.y, 0.000001)
    End Sub

    <Test>
    Public Sub DouglasPeuckerSimplifiesAClickedPolyline()
        Dim main = MainWindow()
        ' The answer No keeps the old polyline. With tolerance 1, (20, 0.5) lies only 0.5 from the
        ' chord (0,0)-(40,0) and is dropped, while (40, 0) stays because (60, 30) is far off that
        ' chord. The click at (50, 15) lies on the last segment.
        Dim old = Polyline(0, 0, 20, 0.5, 40, 0, 60, 30)
        main.DouglasPeuckerToolStripMenuItem.PerformClick()
        Answers.Enqueue(DialogResult.No)
        InputAnswers.Enqueue("1")
        ClickMap(50, 15)

        Assert.AreEqual(3, LinesOf(old).Count, "the old polyline is kept")
        Dim simple = LinesOf(pubCountMultiLine)
        Assert.AreEqual(2, simple.Count)
        Assert.AreEqual(40, pubPlotPoint(pubPlotLine(simple(0)).eID).x)
    End Sub

    ' ---- measuring ------------------------------------------------------------------------

    <Test>
    Public Sub MeasureDistanceByTwoClicks()
        Dim main = MainWindow()
        ProjectedMap()
        main.ButtonDist.PerformClick()
        ClickMap(1000, 1000)
        ' The clicks are 3000 m and 4000 m apart, so the distance is 5000 m, reported in km as in
        ' calDistInKM.
        ClickMap(4000, 5000)

        Assert.AreEqual(5.0, Number(Messages.Last()), 0.0005)
        Assert.AreEqual(0, pubActiveDigitzer)
    End Sub

    <Test>
    Public Sub MeasureAreaByClicks()
        Dim main = MainWindow()
        ProjectedMap()
        main.ButtonArea.PerformClick()
        ClickMap(1000, 1000)
        ClickMap(3000, 1000)
        ClickMap(3000, 4000)
        ClickMap(1000, 4000)
        ' The clicks outline 2000 m by 3000 m, i.e. 6 km². The right click closes the ring and
        ' resets the corner count to 0.
        ClickMap(1000, 4000, MouseButtons.Right)

        Assert.AreEqual(6.0, Number(Messages.Last()), 0.0005)
        Assert.AreEqual(0, pubDigAreaCount)
    End Sub

    ' ---- areas on screen ------------------------------------------------------------------

    <Test>
    Public Sub RedrawShowsAreasTopFirst()
        Dim main = MainWindow()
        Area({0, 0, 40, 0, 40, 40, 0, 40}, 2)
        Area({20, 20, 80, 20, 80, 60, 20, 60}, 3)
        Dim bmp = Drawn(Sub() main.ButtonFit.PerformClick())

        ' The areas overlap from 20 to 40 on both axes, so (30, 30) lies in both. Finding area 1's
        ' colour there means it was painted after area 2.
        Assert.AreEqual(Rgb(2), bmp.GetPixel(Px(30, 30).u, Px(30, 30).v).ToArgb(), "area 1 lies on top")
    End Sub

    ' ---- rules ----------------------------------------------------------------------------

    <Test>
    Public Sub HitsWithinTheSnapRadiusOnly()
        Dim visible = savePoint("P_1", 10, 20, 1, 3, 1, True, 0)
        Dim corner = savePoint("P", 50, 20, 1, 3, 1, False, 0)
        saveLine("L", savePoint("P", 0, 0, 1, 3, 1, False, 0), savePoint("P", 40, 0, 1, 3, 1, False, 0), 0, 0, 40, 0, 1, 1, 1, True, 0, 0)
        Dim p = Px(10, 20)

        ' A miss at 4, 4 (5.66 pixels) and a hit at 3, 4 (5 pixels) put the snap radius between 5
        ' and 5.66 pixels.
        Assert.AreEqual(visible, checkPoint(p.u + 3, p.v + 4), "5 pixels away")
        Assert.AreEqual(0, checkPoint(p.u + 4, p.v + 4), "5.7 pixels away")
        Assert.AreEqual(corner, checkPoint(Px(50, 20).u, Px(50, 20).v), "corner points snap")
        Assert.AreEqual(0, checkActivePoint(Px(50, 20).u, Px(50, 20).v), "but are not drawn")
        Assert.AreEqual(0, checkPointLst(Px(50, 20).u, Px(50, 20).v)(0))
        Dim onLine = Px(20, 0)
        ' The line lies along v = onLine.v, so these probes test the line's snap distance: 5
        ' pixels hits, 7 misses.
        Assert.AreEqual(1, checkLine(onLine.u, onLine.v - 5).index)
        Assert.AreEqual(0, checkLine(onLine.u, onLine.v - 7).index)
        Assert.AreEqual(0, checkLine(Px(60, 0).u, onLine.v).index, "beyond the end")
        pubLayerOnOff(1) = False
        Assert.AreEqual(0, checkPoint(p.u, p.v), "layer switched off")
    End Sub

    <Test>
    Public Sub PointInPolygonCountsTheRingAndLeavesHoles()
        ' Both rings share multi 7. The outer area treats the inner ring as a hole, while the
        ' hole, taken alone, is an area of its own. Points on an edge count as inside.
        Dim outer = Area({0, 0, 100, 0, 100, 100, 0, 100}, 2, multi:=7)
        Dim hole = Area({40, 40, 60, 40, 60, 60, 40, 60}, 0, multi:=7)

        Assert.IsTrue(pointInPolygon(outer, 20, 20).inPoly)
        Assert.IsFalse(pointInPolygon(outer, 50, 50).inPoly, "in the hole")
        Assert.IsTrue(pointInPolygon(hole, 50, 50).inPoly, "the hole as an area of its own")
        Assert.IsTrue(pointInPolygon(outer, 100, 30).inPoly, "on the right edge")
        Assert.IsTrue(pointInPolygon(outer, 30, 100).inPoly, "on the top edge")
        Assert.IsTrue(pointInPolygon(outer, 40, 50).inPoly, "on the hole's edge")
        Assert.IsFalse(pointInPolygon(outer, 101, 30).inPoly)
        ' At (50, 50) the click picks the hole, not the outer area around it.
        Assert.AreEqual(hole, checkArea(Px(50, 50).u, Px(50, 50).v))
        Assert.AreEqual(outer, checkArea(Px(20, 20).u, Px(20, 20).v))
    End Sub

    <Test>
    Public Sub DistanceAndAreaProjectedAndGeographic()
        pubCRSMainTyp = enumCRStyp.CRStProjected
        ' 3000 m and 4000 m give a 5000 m hypotenuse, and the square is 2000 m by 3000 m.
        Assert.AreEqual(5.0, calDistInKM(0, 0, 3000, 4000), 0.000001)
        Dim square = Area({0, 0, 2000, 0, 2000, 3000, 0, 3000}, 2)
        Assert.AreEqual(6.0, calAreaPolygon(square), 0.000001)
        pubCRSMainTyp = enumCRStyp.CRStGeographic
        ' At latitude 60 a degree of longitude is half a degree of latitude, since cos 60° = 0.5.
        ' For the same reason the one-degree cell centred on 60° has half the area of a square
        ' degree of latitude.
        Assert.AreEqual(111.19444 / 2, calDistInKM(10, 60, 11, 60), 0.001)
        Assert.AreEqual(111.19444, calDistInKM(10, 59.5, 10, 60.5), 0.001)
        Dim cell = Area({10, 59.5, 11, 59.5, 11, 60.5, 10, 60.5}, 2)
        Assert.AreEqual(111.19444 ^ 2 / 2, calAreaPolygon(cell), 0.1)
    End Sub

    <Test>
    Public Sub LengthCentroidAndBoxOfObjects()
        pubCRSMainTyp = enumCRStyp.CRStProjected
        Dim multi = Polyline(0, 0, 3000, 4000, 3000, 0)
        ' The segments are 5000 m from (0,0) to (3000,4000) and 4000 m from there to (3000,0), 9
        ' km in all.
        Assert.AreEqual(9.0, calLengthPolyline(multi), 0.000001)
        Dim box = getMBR(2, LinesOf(multi)(1))
        Assert.AreEqual({0.0, 3000.0, 0.0, 4000.0}, {box.xmin, box.xmax, box.ymin, box.ymax}, "the whole polyline")
        ' an L of a 2 x 1 and a 1 x 1 square, corners far from the origin
        Dim ell = Area({500000, 5000000, 500002, 5000000, 500002, 5000001, 500001, 5000001, 500001, 5000002, 500000, 5000002}, 2)
        ' The 2 x 1 part (area 2) has its centroid at (1, 0.5), and the 1 x 1 part (area 1) at
        ' (0.5, 1.5). Weighted, x = (2*1 + 0.5)/3 = 5/6 and likewise y = 5/6, which must hold to
        ' 1e-6 despite the offsets.
        Dim c = getCentroid(3, ell)
        Assert.AreEqual(500000 + 5 / 6, c.x, 0.000001)
        Assert.AreEqual(5000000 + 5 / 6, c.y, 0.000001)
        ' A segment's centroid is its midpoint: (1500, 2000) for (0,0)-(3000,4000).
        Dim mid = getCentroid(2, LinesOf(multi)(0))
        Assert.AreEqual({1500.0, 2000.0}, {mid.x, mid.y})
    End Sub

    <Test>
    Public Sub HullOfPoints()
        Dim P(5) As ModuleBaseGeom.mgisPOINTXY
        For i = 1 To 4
            ' This gives (4,8), (3,6), (2,4), (1,2), all on y = 2x, in P(1) to P(4).
            P(i).x = 5 - i : P(i).y = 2 * (5 - i)
        Next
        Dim hull = chainHull_2D(sortXthenY(P, 4), 4)
        Assert.AreEqual(3, hull.count, "collinear: first, last, first")
        Assert.AreEqual(1, hull.points(1).x)
        Assert.AreEqual(4, hull.points(2).x)
        Assert.AreEqual(1, hull.points(3).x)

        ' These are the four corners of a 4 x 4 square and its centre (2, 2). The hull holds the
        ' corners plus the first again, so its count is 5.
        Dim xy = {2.0, 2.0, 0.0, 0.0, 4.0, 4.0, 4.0, 0.0, 0.0, 4.0}
        Dim Q(5) As ModuleBaseGeom.mgisPOINTXY
        For i = 1 To 5
            Q(i).x = xy(2 * i - 2) : Q(i).y = xy(2 * i - 1)
        Next
        hull = chainHull_2D(sortXthenY(Q, 5), 5)
        Assert.AreEqual(5, hull.count, "square, closed")
        For i = 2 To hull.count
            Assert.Greater(isLeft(hull.points(i - 1), hull.points(i), Q(1)), 0, "counter-clockwise around the inner point")
        Next
    End Sub
End Class

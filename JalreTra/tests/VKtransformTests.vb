Imports System.Globalization

''' <summary>Free stationing (Surveying > Free Stat. / Measurement and / Stake-Out, FormVKtransform).</summary>
<TestFixture>
Public Class VKtransformTests

    ' Station (GIS position of the measurement system's origin) and orientation [gon] of the
    ' measurement system used by the job tests.
    Private Const StX As Double = 40, StY As Double = 30, StRot As Double = 50

    ''' <summary>
    ''' Three map points are picked as identical points and typed with their exact toLocal
    ''' coordinates, so the fitted transformation reproduces them and each residual in cells 4 and 5
    ''' stays within 0.05.
    ''' </summary>
    <Test>
    Public Sub MeasurementPicksIdenticalPointsAndSavesNewPointsOnTheMap()
        NewProject()
        Dim ids = {addMapPoint(10, 10), addMapPoint(60, 20), addMapPoint(30, 70)}
        ' openStation closes any open free stationing form first; the Finally below closes this
        ' one with OK, so the next test opens it fresh.
        Dim f = openStation(MainWindow().FreeStationingMeasToolStripMenuItem)
        Try
            ' Index 0 takes the measurement-system values as X/Y coordinates; index 1, used in
            ' other tests, takes them as distance and direction.
            f.ComboBoxCoordType.SelectedIndex = 0
            For Each id In ids
                addIdenticalPoint(f, id)
            Next
            f.ButtonCalcTrafoPar.PerformClick()
            For i = 0 To 2
                Assert.AreEqual(0.0, CDbl(f.DataGridViewIdentPnt.Rows(i).Cells(4).Value), 0.05)
                Assert.AreEqual(0.0, CDbl(f.DataGridViewIdentPnt.Rows(i).Cells(5).Value), 0.05)
            Next
            ' Two new points typed in the measurement system, numbered 101 and 102.
            Dim targets = {New PointF(25, 45), New PointF(50, 50)}
            For i = 0 To 1
                ' Example: target (25, 45) lies at dx = −15, dy = 15 from the station; at 50 gon
                ' (45°) toLocal gives X = −21.213, Y = 0.
                Dim l = toLocal(targets(i).X, targets(i).Y)
                f.TextBoxMeasPntNum.Text = (101 + i).ToString
                f.TextBoxMeasPntXorDist.Text = txt(l.X) : f.TextBoxMeasPntYorDir.Text = txt(l.Y)
                f.ButtonMeasPntAdd.PerformClick()
            Next
            ' ButtonCalcNewPnts turns the typed local values back into GIS coordinates, which the
            ' save then writes to the map.
            f.ButtonCalcNewPnts.PerformClick()
            Dim before = pubCountPoint
            f.ButtonMeasPntSave.PerformClick()
            ' The save appends one point per measured row, so the two new points are found at
            ' indices before + 1 and before + 2.
            Assert.AreEqual(before + 2, pubCountPoint)
            For i = 0 To 1
                Dim p = pubPlotPoint(before + 1 + i)
                Assert.AreEqual("P_VK_FS" & (101 + i), p.name)
                ' A tolerance this small holds because txt types the local values with round-trip
                ' precision.
                Assert.AreEqual(targets(i).X, p.x, 0.0001)
                Assert.AreEqual(targets(i).Y, p.y, 0.0001)
            Next
        Finally
            f.ButtonOK.PerformClick()
        End Try
    End Sub

    ''' <summary>
    ''' Stake-out runs the other way: a GIS point picked on the map becomes distance and direction
    ''' in the measurement system; this mode of the form hides the save button.
    ''' </summary>
    <Test>
    Public Sub StakeOutGivesDistanceAndDirectionOfAPickedMapPoint()
        NewProject()
        Dim ids = {addMapPoint(10, 10), addMapPoint(60, 20), addMapPoint(30, 70)}
        Dim target = addMapPoint(55, 55)
        Dim f = openStation(MainWindow().FreeStationingPlanToolStripMenuItem)
        Try
            Assert.IsFalse(f.ButtonMeasPntSave.Visible)
            f.ComboBoxCoordType.SelectedIndex = 0
            For Each id In ids
                addIdenticalPoint(f, id)
            Next
            f.ButtonCalcTrafoPar.PerformClick()
            ' Stake-out values as distance and direction from the station.
            f.ComboBoxCoordType.SelectedIndex = 1
            ' No file name is queued, so any file dialog this button opens is cancelled; the map
            ' click after it supplies the point, whose map index then appears as its number.
            f.ButtonMeasPntLoadPick.PerformClick()
            ClickMap(pubPlotPoint(target).x, pubPlotPoint(target).y)
            Assert.AreEqual(target.ToString, f.TextBoxMeasPntNum.Text)
            f.ButtonMeasPntAdd.PerformClick()
            f.ButtonCalcNewPnts.PerformClick()
            ' Example: (55, 55) lies at dx = 15, dy = 25, so toLocal gives X = −7.071, Y = 28.284;
            ' distance √850 = 29.155, direction atan2(X, Y) = −15.596 gon, which becomes 384.404.
            Dim l = toLocal(55, 55)
            Dim row = f.DataGridViewMeasPnt.Rows(0)
            ' Cell 4 holds the horizontal distance and cell 5 the direction, counted from the
            ' local Y axis toward X in gon and kept in 0..400 by adding 400 and taking Mod 400.
            Assert.AreEqual(Math.Sqrt(l.X * l.X + l.Y * l.Y), CDbl(row.Cells(4).Value), 0.0001)
            Assert.AreEqual((Math.Atan2(l.X, l.Y) * 200 / Math.PI + 400) Mod 400, CDbl(row.Cells(5).Value), 0.0001)
        Finally
            f.ButtonOK.PerformClick()
        End Try
    End Sub

    ''' <summary>
    ''' Target coordinates are built from a known rotation, scale and shift, so VKhelmert2Dpar has
    ''' to return exactly those parameters and zero residuals.
    ''' </summary>
    <Test>
    Public Sub HelmertParametersOfAnExactSimilarityTransformation()
        ' Rotation beyond 100 gon, where the quadrant of the rotation matters.
        Dim rot = 250.0, m = 1.0002, shX = 1000.0, shY = 2000.0
        ' Index 0 stays unused: the arrays are read from 1 to the count 3, and use(0) is False.
        Dim x1 = {0.0, 10, 80, 30}, y1 = {0.0, 5, 20, 90}
        Dim x2(3), y2(3) As Double
        Dim use = {False, True, True, True}
        Dim r = rot * Math.PI / 200
        For i = 1 To 3
            ' 250 gon is 225°, so both cos r and sin r are negative, which tests the quadrant
            ' handling of the rotation.
            x2(i) = shX + m * (y1(i) * Math.Sin(r) + x1(i) * Math.Cos(r))
            y2(i) = shY + m * (y1(i) * Math.Cos(r) - x1(i) * Math.Sin(r))
        Next
        Dim par = VKhelmert2Dpar(x1, y1, x2, y2, use, 3)
        Assert.IsTrue(par.done)
        Assert.AreEqual(shX, par.Shiftx, 0.000001)
        Assert.AreEqual(shY, par.Shifty, 0.000001)
        Assert.AreEqual(m, par.Scalex, 0.000000001)
        ' Rotx may be returned as a negative angle; a value such as −150 gon maps to 250 after
        ' adding 400 and taking Mod 400.
        Assert.AreEqual(rot, (par.Rotx + 400) Mod 400, 0.000001)
        ' VKhelmert2Dtrafo applies the parameters to system 1; its result, indexed 1 to 3 like the
        ' input, must land on x2, y2.
        Dim back = VKhelmert2Dtrafo(x1, y1, par, 3)
        For i = 1 To 3
            ' Residuals are compared with zero without any tolerance.
            Assert.AreEqual(0.0, par.Resx(i)) : Assert.AreEqual(0.0, par.Resy(i))
            Assert.AreEqual(x2(i), back(i).x, 0.000001) : Assert.AreEqual(y2(i), back(i).y, 0.000001)
        Next
    End Sub

    ''' <summary>
    ''' Only typed coordinates are used, so no map points and no NewProject are needed; MainWindow
    ''' just makes sure the program is running.
    ''' </summary>
    <Test>
    Public Sub InconsistentIdenticalPointShowsResidualsInItsRow()
        MainWindow()
        Dim f = openStation(MainWindow().FreeStationingMeasToolStripMenuItem)
        Try
            f.ComboBoxCoordType.SelectedIndex = 0
            ' A square shifted by (1000, 2000); the GIS X of the third corner is off by 8 cm.
            Dim sys1 = {New PointF(0, 0), New PointF(100, 0), New PointF(100, 100), New PointF(0, 100)}
            For i = 0 To 3
                f.TextBoxIdPntXsys1.Text = txt(sys1(i).X) : f.TextBoxIdPntYsys1.Text = txt(sys1(i).Y)
                ' The 8 cm is added only to the GIS X of index 2.
                f.TextBoxIdPntXsys2.Text = txt(sys1(i).X + 1000 + If(i = 2, 0.08, 0))
                f.TextBoxIdPntYsys2.Text = txt(sys1(i).Y + 2000)
                f.ButtonIdPntAdd.PerformClick()
            Next
            f.ButtonCalcTrafoPar.PerformClick()
            ' Residuals in cm, row by row.
            Dim expected = {{0.0, 0.0}, {-2.0, 2.0}, {4.0, 0.0}, {-2.0, -2.0}}
            For i = 0 To 3
                Assert.AreEqual(expected(i, 0), CDbl(f.DataGridViewIdentPnt.Rows(i).Cells(4).Value), 0.001, "dX row " & i)
                Assert.AreEqual(expected(i, 1), CDbl(f.DataGridViewIdentPnt.Rows(i).Cells(5).Value), 0.001, "dY row " & i)
            Next
        Finally
            f.ButtonOK.PerformClick()
        End Try
    End Sub

    ''' <summary>
    ''' A single identical pair is too few for a transformation; the form reports this in German or
    ''' English, depending on the program's language.
    ''' </summary>
    <Test>
    Public Sub TooFewIdenticalPointsAreReported()
        MainWindow()
        Dim f = openStation(MainWindow().FreeStationingMeasToolStripMenuItem)
        Try
            f.ComboBoxCoordType.SelectedIndex = 0
            f.TextBoxIdPntXsys1.Text = "1" : f.TextBoxIdPntYsys1.Text = "2"
            f.TextBoxIdPntXsys2.Text = "3" : f.TextBoxIdPntYsys2.Text = "4"
            f.ButtonIdPntAdd.PerformClick()
            ' Cleared so that LastMessage only finds the boxes raised by the calculation below.
            Messages.Clear()
            f.ButtonCalcTrafoPar.PerformClick()
            Assert.IsNotNull(If(LastMessage("2 verschiedene"), LastMessage("2 different")))
            ' Without parameters no new point is computed.
            f.TextBoxMeasPntXorDist.Text = "5" : f.TextBoxMeasPntYorDir.Text = "6"
            f.ButtonMeasPntAdd.PerformClick()
            f.ButtonCalcNewPnts.PerformClick()
            ' Without parameters the GIS cell of the new row stays empty; Convert.ToString also
            ' turns a Nothing cell into an empty string.
            Assert.AreEqual("", Convert.ToString(f.DataGridViewMeasPnt.Rows(0).Cells(4).Value))
        Finally
            f.ButtonOK.PerformClick()
        End Try
    End Sub

    ''' <summary>
    ''' Measured points come from a text file in distance-and-direction form: number, distance,
    ''' direction and an optional height per line.
    ''' </summary>
    <Test>
    Public Sub MeasuredPointsFromFileAsDistanceAndDirection()
        MainWindow()
        Dim file = Path.Combine(FixtureFolder(), "polar.txt")
        ' The second line has a decimal comma; the expected GIS Y of 1950 shows that it is read as
        ' distance 50 at direction 200.
        IO.File.WriteAllLines(file, {"7 100 100 12.5", "8 50,0 200"})
        Dim f = openStation(MainWindow().FreeStationingMeasToolStripMenuItem)
        Try
            ' Station at GIS (1000, 2000), local axes parallel to the GIS axes.
            f.ComboBoxCoordType.SelectedIndex = 1
            ' Two pairs at distance 100: direction 0 meets GIS (1000, 2100) and direction 100
            ' meets (1100, 2000), which puts the station at (1000, 2000) with 0 toward +Y and 100
            ' toward +X.
            For Each p In {(0.0, 1000.0, 2100.0), (100.0, 1100.0, 2000.0)}
                f.TextBoxIdPntXsys1.Text = "100" : f.TextBoxIdPntYsys1.Text = txt(p.Item1)
                f.TextBoxIdPntXsys2.Text = txt(p.Item2) : f.TextBoxIdPntYsys2.Text = txt(p.Item3)
                f.ButtonIdPntAdd.PerformClick()
            Next
            f.ButtonCalcTrafoPar.PerformClick()
            ' The queued name answers the open dialog raised by ButtonMeasPntLoadPick.
            FileAnswers.Enqueue(file)
            f.ButtonMeasPntLoadPick.PerformClick()
            f.ButtonCalcNewPnts.PerformClick()
            Dim rows = f.DataGridViewMeasPnt.Rows
            Assert.AreEqual(2, rows.Count)
            Assert.AreEqual("7", rows(0).Cells(0).Value)
            Assert.AreEqual(12.5, CDbl(rows(0).Cells(3).Value))
            ' Point 7: distance 100 at 100 gon gives (1000 + 100, 2000); its fourth field, 12.5,
            ' is kept in cell 3.
            Assert.AreEqual(1100.0, CDbl(rows(0).Cells(4).Value), 0.0001)
            Assert.AreEqual(2000.0, CDbl(rows(0).Cells(5).Value), 0.0001)
            ' Point 8: distance 50 at 200 gon points along −Y and gives (1000, 1950).
            Assert.AreEqual(1000.0, CDbl(rows(1).Cells(4).Value), 0.0001)
            Assert.AreEqual(1950.0, CDbl(rows(1).Cells(5).Value), 0.0001)
        Finally
            f.ButtonOK.PerformClick()
        End Try
    End Sub

    ' --- helpers ---

    ''' <summary>Opens the free stationing form through its menu item, closing an open one first.</summary>
    Private Function openStation(ByVal item As ToolStripMenuItem) As FormVKtransform
        ' Both menu items return the same frmstation, so an open one is closed with OK first and
        ' then reopened in the mode of this item.
        If frmstation.Visible Then frmstation.ButtonOK.PerformClick()
        item.PerformClick()
        ' DoEvents lets the form finish showing before the test drives its controls.
        Application.DoEvents()
        Return frmstation
    End Function

    Private Function addMapPoint(ByVal x As Double, ByVal y As Double) As Long
        ' The name carries the coordinates, e.g. P10_10; plotall(0) redraws the map with the new
        ' point.
        Dim id = savePoint("P" & x & "_" & y, x, y, pubActiveColor, pubActivePSize, pubActiveLayer, True, 0)
        plotall(0)
        Return id
    End Function

    ''' <summary>Picks the map point and types its measurement-system coordinates, then adds the pair.</summary>
    Private Sub addIdenticalPoint(ByVal f As FormVKtransform, ByVal id As Long)
        ' The pick comes first, so the map click after it supplies the GIS side of the pair; only
        ' the system-1 boxes are typed here.
        f.ButtonIdPntPick.PerformClick()
        ClickMap(pubPlotPoint(id).x, pubPlotPoint(id).y)
        Dim l = toLocal(pubPlotPoint(id).x, pubPlotPoint(id).y)
        f.TextBoxIdPntXsys1.Text = txt(l.X) : f.TextBoxIdPntYsys1.Text = txt(l.Y)
        f.ButtonIdPntAdd.PerformClick()
    End Sub

    ''' <summary>GIS point in the measurement system of station (StX, StY) with orientation StRot.</summary>
    Private Function toLocal(ByVal x As Double, ByVal y As Double) As (X As Double, Y As Double)
        ' Angles are in gon, where 200 gon is π, so 50 gon becomes π/4; e.g. (10, 10) gives dx =
        ' −30, dy = −20 and after rotation X = −7.071, Y = −35.355.
        Dim r = StRot * Math.PI / 200, dx = x - StX, dy = y - StY
        Return (dx * Math.Cos(r) - dy * Math.Sin(r), dx * Math.Sin(r) + dy * Math.Cos(r))
    End Function

    Private Function txt(ByVal v As Double) As String
        ' "R" keeps every digit and the invariant culture writes a dot, so the form gets exactly
        ' the computed doubles whatever the current culture is.
        Return v.ToString("R", CultureInfo.InvariantCulture)
    End Function
End Class

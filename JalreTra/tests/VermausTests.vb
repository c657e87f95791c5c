''' <summary>
''' Surveying > Network adjustment: the job through the menu item and FormAusgleichung's Start
''' button, and the rules of the adjustment engine WinAppTaldelix.Vermaus.
''' </summary>
<TestFixture>
Public Class VermausTests

    ''' <summary>
    ''' Set fresh for each test by MakeDir; every input and output file of a test goes here.
    ''' </summary>
    Private dir As String
    ''' <summary>
    ''' Result of the last in_verm call made by Adjust; the asserts read it together with v.Fehler.
    ''' </summary>
    Private ok As Boolean

    <SetUp>
    Public Sub MakeDir()
        ' FixtureFolder deletes and recreates the folder, so no files of an earlier test remain.
        dir = FixtureFolder()
    End Sub

    Private Function Inv(d As Double) As String
        ' Six decimals with a dot, the form in which the generated observation values are written.
        Return d.ToString("F6", Globalization.CultureInfo.InvariantCulture)
    End Function

    Private Function Num(s As String) As Double
        Return Double.Parse(s, Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>Writes name.kin/.min and runs the engine set up as the Start button does.</summary>
    Private Function Adjust(name As String, dd As Integer, kin As String(), min As String(), Optional lang As Integer = 2, Optional fm As Double = 1) As WinAppTaldelix.Vermaus
        ' All outputs go beside the inputs under the same stem, and Oin "-" means no orientation
        ' file is read; lang 1 gives the engine's texts in German and 2 in English, as the error
        ' test shows.
        Dim stem = Path.Combine(dir, name)
        File.WriteAllLines(stem & ".kin", kin)
        File.WriteAllLines(stem & ".min", min)
        Dim v As New WinAppTaldelix.Vermaus With {
            .Kin = stem & ".kin", .Bin = stem & ".min", .Oin = "-",
            .Kaus = stem & ".kot", .Baus = stem & ".mot", .Oaus = stem & ".oot", .report = stem & ".htm", .graphik = stem & ".svg",
            .DD = dd, .E0 = 1000, .KK = 0.13, .FM = fm, .FW = 1, .S00 = 1, .Sdx = 0.000001, .Miter = 10, .FR = 2}
        ' Delta_x is derived from Sdx after the initializer: 2 × 0.000001 = 0.000002.
        v.Delta_x = 2 * v.Sdx
        ok = v.in_verm(lang)
        Return v
    End Function

    ''' <summary>Fields of the .kot line of point nr.</summary>
    Private Function Kot(v As WinAppTaldelix.Vermaus, nr As String) As String()
        ' Lines are split on single spaces; First throws when no line starts with nr, which fails
        ' the test.
        Return File.ReadAllLines(v.Kaus).Select(Function(l) l.Split(" "c)).First(Function(f) f(0) = nr)
    End Function

    ''' <summary>Starts the form's adjustment as a 2D net with sigmas in mm and mgon, to 0.0001 in at
    ''' most 10 iterations.</summary>
    Private Sub Start2D(frm As FormAusgleichung)
        ' Net type index 1 is the 2D net; index 0, used for levelling, is the 1D net.
        frm.ComboBoxNetzart.SelectedIndex = 1
        frm.ComboBoxMetrik.SelectedIndex = 3
        frm.ComboBoxWinkel.SelectedIndex = 3
        frm.TextBoxDeltaX.Text = "0.0001"
        frm.TextBoxIterationen.Text = "10"
        frm.ButtonStart.PerformClick()
    End Sub

    <Test>
    Public Sub NetworkAdjustmentRunsFromTheSurveyingMenu()
        NewProject()
        Dim main = MainWindow()
        ' The data files are copied, so the saves below overwrite only the copies and the outputs
        ' land beside them.
        For Each f In Directory.GetFiles(Path.Combine(TestContext.CurrentContext.TestDirectory, "data", "lsqunet"))
            File.Copy(f, Path.Combine(dir, Path.GetFileName(f)))
        Next
        main.NetworkAdjustmentToolStripMenuItem.PerformClick()
        Dim frm = frmnetzaus
        Assert.IsTrue(frm.Visible)
        ' Opening the form also marks the network adjustment as the active surveying job.
        Assert.AreEqual(CInt(enumVK.NetworkAdjustment), pubActiveVK)

        ' 2D net: 2 known and 2 new points, distances (sigma in mm) and directions (in mgon)
        FileAnswers.Enqueue(Path.Combine(dir, "net2d.kin"))
        frm.ButtonKoordinaten.PerformClick()
        FileAnswers.Enqueue(Path.Combine(dir, "net2d.min"))
        frm.ButtonBeobachtungen.PerformClick()
        FileAnswers.Enqueue(Path.Combine(dir, "net2d.oin"))
        frm.ButtonOrientierungen.PerformClick()
        ' saved over the loaded files from the tabs, they come out unchanged
        For Each t In {(0, frm.ButtonKoordSpeichern, "net2d.kin"), (1, frm.ButtonBeobSpeichern, "net2d.min"), (2, frm.ButtonOrientSpeichern, "net2d.oin")}
            frm.TabControlErfassung.SelectedIndex = t.Item1
            FileAnswers.Enqueue(Path.Combine(dir, t.Item3))
            t.Item2.PerformClick()
            Assert.AreEqual(File.ReadAllLines(Path.Combine(TestContext.CurrentContext.TestDirectory, "data", "lsqunet", t.Item3)), File.ReadAllLines(Path.Combine(dir, t.Item3)), t.Item3)
        Next
        frm.TextBoxGewichtseinheit.Text = "1000"
        ' With this box checked the adjusted new points are taken onto the map, which the point
        ' count below checks.
        frm.CheckBoxUebernehmen.Checked = True
        Dim points = pubCountPoint
        Start2D(frm)

        ' The status text follows the program language, so the expected start is chosen from it.
        Dim finished = If(pubLanguage = eLanguage.LANGUAGE_GERMAN, "Ausgleichung beendet,", "Adjustment finished,")
        StringAssert.StartsWith(finished, frm.RichTextBoxStatus.Text)
        StringAssert.Contains("Iteration(s)", frm.RichTextBoxStatus.Text)
        StringAssert.Contains("s0 = ", frm.RichTextBoxStatus.Text)
        ' The new points go to a layer named lSquNet, which must exist after the run.
        Dim layer = testLayer("lSquNet")
        Assert.Greater(layer, 0)
        Assert.AreEqual(points + 2, pubCountPoint)
        For Each k In {1, 2}
            Dim p = pubPlotPoint(points + k)
            Assert.AreEqual(layer, p.layer)
            Assert.AreEqual("net2d", pubDataSchema(pubPlotData(p.attr).cls).name)
            ' Each new map point gets an attribute row of class net2d whose first attribute is its
            ' point number, 3 or 4.
            Assert.AreEqual(CStr(k + 2), pubPlotData(p.attr).attr(1))
        Next
        ' point 4 is truly at N 5380, E 1520 (map y, x)
        Assert.AreEqual(1520, pubPlotPoint(points + 2).x, 0.005)
        Assert.AreEqual(5380, pubPlotPoint(points + 2).y, 0.005)
        Assert.AreEqual(4, File.ReadAllLines(Path.Combine(dir, "net2d.kot")).Length)
        Assert.AreEqual(11, File.ReadAllLines(Path.Combine(dir, "net2d.mot")).Length)
        ' The second field of the first .oot line is the found orientation unknown.
        Assert.AreEqual(12.3456, Num(File.ReadAllLines(Path.Combine(dir, "net2d.oot"))(0).Split(" "c)(1)), 0.002)
        StringAssert.Contains("s0 a posteriori", File.ReadAllText(Path.Combine(dir, "net2d.htm")))
        StringAssert.Contains("<circle", File.ReadAllText(Path.Combine(dir, "net2d.svg")))

        ' 1D levelling net
        frm.RichTextBoxOrientierungen.Text = "-"
        FileAnswers.Enqueue(Path.Combine(dir, "net1d.kin"))
        frm.ButtonKoordinaten.PerformClick()
        FileAnswers.Enqueue(Path.Combine(dir, "net1d.min"))
        frm.ButtonBeobachtungen.PerformClick()
        ' Index 0 switches to the 1D levelling net; the other settings made by Start2D stay.
        frm.ComboBoxNetzart.SelectedIndex = 0
        frm.ButtonStart.PerformClick()
        StringAssert.StartsWith(finished, frm.RichTextBoxStatus.Text)
        ' The levelling run adds no map points.
        Assert.AreEqual(points + 2, pubCountPoint)
        ' Point 11 is a new point: its plane coordinates pass through unchanged and its adjusted
        ' height starts with 251.23.
        StringAssert.StartsWith("11 5100.0000 1050.0000 251.23", File.ReadAllLines(Path.Combine(dir, "net1d.kot"))(1))
        ' without an orientation file the form names the .oot bare, so it lands in the current folder
        Assert.IsTrue(File.Exists("lSquNet.oot"))
        File.Delete("lSquNet.oot")

        ' the same net with no fixed point
        File.WriteAllText(Path.Combine(dir, "net1d.kin"), File.ReadAllText(Path.Combine(dir, "net1d.kin")).Replace(" 1" & vbCr, " 0" & vbCr))
        ' Only two height differences remain, and without a fixed height the run has to stop with
        ' the datum message.
        File.WriteAllText(Path.Combine(dir, "net1d.min"), "hu 10 11 1.234 1 500" & vbCrLf & "hu 11 12 0.800 1 400" & vbCrLf)
        frm.ButtonStart.PerformClick()
        StringAssert.Contains(If(pubLanguage = eLanguage.LANGUAGE_GERMAN, "Datum fehlt", "datum missing"), frm.RichTextBoxStatus.Text)
        frm.Close()
    End Sub

    <Test>
    Public Sub NetTypedIntoTheTabsIsSavedAndAdjusted()
        NewProject()
        MainWindow().NetworkAdjustmentToolStripMenuItem.PerformClick()
        Dim frm = frmnetzaus
        Dim net = Path.Combine(TestContext.CurrentContext.TestDirectory, "data", "lsqunet", "net2d.")
        Dim lines = Function(ext As String) File.ReadAllLines(net & ext).Select(Function(l) l.Split(" "c))
        ' the 2D net of the data files typed in line by line on each tab and saved there
        For Each f In lines("kin")
            frm.TextBoxKoordNummer.Text = f(0) : frm.TextBoxY.Text = f(1) : frm.TextBoxX.Text = f(2) : frm.TextBoxH.Text = f(3)
            frm.ComboBoxKoordStatus.SelectedIndex = CInt(f(4))
            frm.ButtonKoordUebernehmen.PerformClick()
        Next
        FileAnswers.Enqueue(Path.Combine(dir, "typed.kin"))
        frm.ButtonKoordSpeichern.PerformClick()
        frm.TabControlErfassung.SelectedIndex = 1
        ' horizontal distances (from, to) and directions (at, to)
        For Each f In lines("min")
            frm.ComboBoxBeobTyp.SelectedIndex = If(f(0) = "hs", 5, 7)
            If f(0) = "hs" Then frm.TextBoxBeobVon.Text = f(1) Else frm.TextBoxBeobIn.Text = f(1)
            frm.TextBoxBeobNach.Text = f(2) : frm.TextBoxBeobSigmaOrWert1.Text = f(3) : frm.TextBoxBeobSigmaOrWert2.Text = f(4)
            frm.ButtonBeobUebernehmen.PerformClick()
        Next
        FileAnswers.Enqueue(Path.Combine(dir, "typed.min"))
        frm.ButtonBeobSpeichern.PerformClick()
        frm.TabControlErfassung.SelectedIndex = 2
        For Each f In lines("oin")
            frm.TextBoxOrientNummer.Text = f(0) : frm.TextBoxOrientUnbekannte.Text = f(1)
            frm.ButtonOrientUebernehmen.PerformClick()
        Next
        FileAnswers.Enqueue(Path.Combine(dir, "typed.oin"))
        frm.ButtonOrientSpeichern.PerformClick()
        For Each ext In {"kin", "min", "oin"}
            Assert.AreEqual(File.ReadAllLines(net & ext), File.ReadAllLines(Path.Combine(dir, "typed." & ext)), ext)
        Next
        Start2D(frm)
        ' point 4 is truly at N 5380, E 1520
        Dim p4 = File.ReadAllLines(Path.Combine(dir, "typed.kot")).Select(Function(l) l.Split(" "c)).First(Function(f) f(0) = "4")
        Assert.AreEqual(5380, Num(p4(1)), 0.005)
        Assert.AreEqual(1520, Num(p4(2)), 0.005)
        frm.Close()
    End Sub

    ''' <summary>
    ''' True plane coordinates (columns 0 and 1) and heights (column 2) of points 1 to 4; row i − 1
    ''' holds point i.
    ''' </summary>
    Private Shared ReadOnly TrueNet As Double(,) = {{1000, 1000, 100}, {1000, 1600, 110}, {1450, 1150, 120}, {1380, 1520, 105}}

    Private Function Dist(a As Integer, b As Integer) As Double
        ' Horizontal distance between points a and b, numbered from 1; e.g. Dist(1, 3) = √(450² +
        ' 150²) = 474.342.
        Return Math.Sqrt((TrueNet(b - 1, 0) - TrueNet(a - 1, 0)) ^ 2 + (TrueNet(b - 1, 1) - TrueNet(a - 1, 1)) ^ 2)
    End Function

    Private Function Dir400(a As Integer, b As Integer) As Double
        ' Direction from a to b in gon, measured from the column-0 axis toward the column-1 axis
        ' and kept in 0..400; e.g. Dir400(1, 2) has Δ0 = 0, Δ1 = 600 and gives 100.
        Dim t = Math.Atan2(TrueNet(b - 1, 1) - TrueNet(a - 1, 1), TrueNet(b - 1, 0) - TrueNet(a - 1, 0)) * 200 / Math.PI
        Return (t + 400) Mod 400
    End Function

    <TestCase(2)>
    <TestCase(3)>
    Public Sub ErrorFreeNetRecoversTheTrueCoordinates(dd As Integer)
        ' new points 3 and 4 start some metres off; every observation type of the net dimension
        Dim dH = Function(a As Integer, b As Integer) TrueNet(b - 1, 2) - TrueNet(a - 1, 2)
        ' Zenith distance in gon from the true height difference less 0.87·D²/(2·6380000), a
        ' curvature and refraction term where 0.87 is 1 − KK of Adjust; for 1 to 3 the term is
        ' 0.0153 m, so 20 becomes 19.9847.
        Dim zd = Function(a As Integer, b As Integer) Math.Atan2(Dist(a, b), dH(a, b) - 0.87 * Dist(a, b) ^ 2 / (2 * 6380000.0)) * 200 / Math.PI
        ' The hr directions are reduced by an orientation of 37.1234 gon, which the adjustment has
        ' to recover; rw uses the plain direction and hw the angle at 4 from 2 to 1.
        Dim min As New List(Of String) From {
            "hs 1 3 " & Inv(Dist(1, 3)) & " 0.003", "hs 2 4 " & Inv(Dist(2, 4)) & " 0.003",
            "rs 3 4 " & Inv(Math.Sqrt(Dist(3, 4) ^ 2 + dH(3, 4) ^ 2)) & " 0.003",
            "hr 1 2 " & Inv((Dir400(1, 2) - 37.1234 + 400) Mod 400) & " 0.001",
            "hr 1 3 " & Inv((Dir400(1, 3) - 37.1234 + 400) Mod 400) & " 0.001",
            "hr 1 4 " & Inv((Dir400(1, 4) - 37.1234 + 400) Mod 400) & " 0.001",
            "rw 2 3 " & Inv(Dir400(2, 3)) & " 0.001",
            "hw 4 2 1 " & Inv((Dir400(4, 1) - Dir400(4, 2) + 400) Mod 400) & " 0.001",
            "zd 1 3 " & Inv(zd(1, 3)) & " 0.001", "zd 2 4 " & Inv(zd(2, 4)) & " 0.001", "zd 3 4 " & Inv(zd(3, 4)) & " 0.001"}
        ' the heights of new points are approximations only in 3D
        Dim kin = {"1 1000 1000 100 1", "2 1000 1600 110 1", "3 1453 1147 " & If(dd = 2, "120", "118") & " 0", "4 1378 1522.5 " & If(dd = 2, "105", "107") & " 0"}
        ' Points 1 and 2 are fixed by status 1, while 3 and 4 start about 3 m off, e.g. 3 at
        ' (1453, 1147) against the true (1450, 1150).
        Dim v = Adjust("net", dd, kin, min.ToArray())

        Assert.IsTrue(ok, v.Fehler)
        ' Gauss-Newton converges quadratically from metres to 1e-6; a wrong derivative would not
        Assert.LessOrEqual(v.Iter, 4)
        ' CoordsNum is read from index 1, and only the new points 3 and 4 are unknowns.
        Assert.AreEqual({Nothing, "3", "4"}, v.CoordsNum)
        For k = 1 To 2
            For c = 0 To dd - 1
                ' CoordsAdj holds dd values per new point in order; with dd = 3, point 4 (k = 2)
                ' uses indices 4, 5 and 6 and is checked against TrueNet row 3.
                Assert.AreEqual(TrueNet(k + 1, c), v.CoordsAdj(dd * (k - 1) + c + 1, 1), 0.00002)
            Next
        Next
        ' The height of 3 is 120 in both cases: kept from its start value in 2D and adjusted from
        ' 118 in 3D.
        Assert.AreEqual(120, Num(Kot(v, "3")(3)), 0.00002)
        ' Fehler starts with "s0 = " (five characters), followed by s0 up to the first comma.
        Assert.Less(Num(v.Fehler.Split(","c)(0).Substring(5)), 0.01)
        ' The second field of the .oot holds the orientation found for the hr set.
        Assert.AreEqual(37.1234, Num(File.ReadAllText(v.Oaus).Split(" "c)(1)), 0.00001)
        ' In 2D three .mot lines end in " -", as many as there are zd lines; in 3D there are none.
        Assert.AreEqual(If(dd = 2, 3, 0), File.ReadAllLines(v.Baus).Count(Function(l) l.EndsWith(" -")))
    End Sub

    <Test>
    Public Sub LevellingLoopGivesTheExpectedHeightsAndS0()
        ' sigma 1 mm (FM = 1000) per E0 = 1000 m: the misclosure of 6 mm goes 1:2:3 to the lines,
        ' every normalised residual is -sqrt(6)
        Dim kin = {"1 0 0 100 1", "2 0 0 101 0", "3 0 0 103 0"}
        ' The loop misclosure is 1.000 + 2.000 − 2.994 = +0.006 m; corrections of −1, −2 and −3 mm
        ' give 0.999, 1.998 and −2.997, so the heights are 100.999 and 102.997, closing back on
        ' 100.
        Dim min = {"hu 1 2 1.000 1 1000", "hu 2 3 2.000 1 2000", "hu 3 1 -2.994 1 3000"}
        Dim v = Adjust("loop", 1, kin, min, fm:=1000)

        Assert.IsTrue(ok, v.Fehler)
        Assert.AreEqual(100.999, v.CoordsAdj(1, 1), 0.000001)
        Assert.AreEqual(102.997, v.CoordsAdj(2, 1), 0.000001)
        ' With variances of 1, 2 and 3 mm² and residuals of 1, 2 and 3 mm, vᵀPv = 1 + 2 + 3 = 6
        ' over r = 1, so s0 = √6 = 2.4495.
        StringAssert.StartsWith("s0 = 2.4495, n = 3, u = 2, r = 1", v.Fehler)
        ' The .mot line repeats the input and adds the adjusted value 1.9980, the residual −2.0000
        ' (1.998 − 2.000 m in mm) and the normalised residual −2.45.
        Assert.AreEqual("hu 2 3 2.000 1 2000 1.9980 -2.0000 -2.45", File.ReadAllLines(v.Baus)(1))
    End Sub

    <Test>
    Public Sub FixedPointDoesNotMove()
        ' point 1 is new by status but fixed by la with sigma 0; the distance 1-2 does not fit
        Dim v = Adjust("fix", 2, {"1 0 0 0 0", "2 0 100 0 1", "3 80 50 0 0"},
                       {"la 1 0.000 0.000", "hs 1 2 100.05 0.01", "hs 1 3 94.34 0.01", "hs 2 3 94.34 0.01"})
        ' Point 3 lies √(80² + 50²) = 94.34 from both 1 and 2, which are 100 apart, so the 5 cm
        ' misfit of 100.05 has to go to the observations and to point 3, not to point 1.
        Assert.IsTrue(ok, v.Fehler)
        ' All .kot fields of point 1 stay as in the input: zero coordinates, zero height and
        ' status 0.
        Assert.AreEqual({"1", "0.0000", "0.0000", "0.0000", "0"}, Kot(v, "1"))
        ' Point 1 is not counted as an unknown although its status is 0; only point 3 is.
        Assert.AreEqual({Nothing, "3"}, v.CoordsNum)
        ' The la line is reported with F for both of its components.
        StringAssert.StartsWith("la 1 0.000 0.000 F F", File.ReadAllLines(v.Baus)(0))
    End Sub

    <Test>
    Public Sub StochasticControlPointMovesByTheExpectedAmount()
        ' sigma X (easting) 1 cm, sigma Y (northing) 2 cm; the distance is 2 cm long with 1 cm,
        ' so the point takes half of it in easting and none in northing
        Dim v = Adjust("sto", 2, {"1 0 0 0 1", "2 0 100 0 1"}, {"la 1 0.01 0.02", "hs 1 2 100.02 0.01"})
        ' The 2 cm misfit meets equal 1 cm sigmas of point and distance, so each takes 1 cm; vᵀPv
        ' = 1 + 1 = 2 over r = 3 − 2 = 1 gives s0 = √2 = 1.4142.
        Assert.IsTrue(ok, v.Fehler)
        ' CoordsCnt counts points, 1 here, while CoordsAdj holds both coordinates of that point:
        ' the first stays 0 and the second moves by −0.01 along the line to point 2.
        Assert.AreEqual(1, v.CoordsCnt)
        Assert.AreEqual(0, v.CoordsAdj(1, 1), 0.0000001)
        Assert.AreEqual(-0.01, v.CoordsAdj(2, 1), 0.0000001)
        StringAssert.StartsWith("s0 = 1.4142, n = 3, u = 2, r = 1", v.Fehler)
    End Sub

    ''' <summary>
    ''' Each failure has to come back through ok, Status and Fehler, not as an exception.
    ''' </summary>
    <Test>
    Public Sub SingularNetAndBadInputAreReportedWithoutException()
        ' no fixed point: datum defect
        Dim v = Adjust("free", 2, {"1 0 0 0 0", "2 0 100 0 0", "3 80 50 0 0"}, {"hs 1 2 100 0.01", "hs 1 3 94.34 0.01", "hs 2 3 94.34 0.01"}, 1)
        ' lang 1 gives the German texts, and after the failure no coordinates are left.
        Assert.IsFalse(ok)
        Assert.AreEqual("Fehler", v.Status)
        StringAssert.Contains("Datum fehlt", v.Fehler)
        Assert.AreEqual(0, v.CoordsCnt)

        ' Point 9 is observed but not listed in the .kin, and the message names it.
        v = Adjust("unknown", 2, {"1 0 0 0 1", "2 0 100 0 0"}, {"hs 1 2 100 0.01", "hs 1 9 50 0.01"})
        Assert.IsFalse(ok)
        StringAssert.Contains("Point 9", v.Fehler)
        ' An unreadable value is reported with its line number and the line itself.
        v = Adjust("bad", 2, {"1 0 0 0 1", "2 0 100 0 0"}, {"hs 1 2 abc 0.01"})
        Assert.IsFalse(ok)
        StringAssert.Contains("line 1: hs 1 2 abc 0.01", v.Fehler)
        ' The same engine object is reused with a missing input file; in_verm returns False and
        ' Fehler starts with the English text of lang 2.
        v.Kin = Path.Combine(dir, "none.kin")
        Assert.IsFalse(v.in_verm(2))
        StringAssert.StartsWith("File not found", v.Fehler)
    End Sub
End Class

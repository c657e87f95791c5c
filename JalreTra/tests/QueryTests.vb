Imports System.Globalization

''' <summary>
''' Queries by attribute and geometry, openCartoDB export and import, and the project overview.
''' </summary>
<TestFixture>
Public Class QueryTests

    ''' <summary>
    ''' Class numbers returned by NewClass in BuildMap; each test rebuilds the map and so sets them
    ''' anew.
    ''' </summary>
    Private Shared cityCls, riverCls, lakeCls As Long

    Private Shared folder As String

    <OneTimeSetUp>
    Public Sub MakeFolder()
        ' All output files of this fixture go to one folder.
        folder = FixtureFolder()
    End Sub

    ''' <summary>
    ''' An empty map with three classes: four cities (code, name, inhabitants), a polyline of two
    ''' segments and a single line (name, length), and a lake (name, depth). Coordinates lie on
    ''' whole minutes so that the degrees.minutes of openCartoDB keep them.
    ''' </summary>
    Private Shared Sub BuildMap()
        NewProject()
        ' NewClass takes the graphic type (1 point, 2 line, 3 area as used here), the class name
        ' and the attribute names, and returns the class number.
        cityCls = NewClass(1, "OCDB_City", "code", "name", "inhabitants")
        AddPoint(9.05, 48.1, "1001", "Alpha", "500")
        AddPoint(9.2, 48.2, "2001", "Beta", "1500")
        ' "1500.0" equals Beta's "1500" as a number but not as text, which the operator tests rely
        ' on.
        AddPoint(9.4, 48.3, "2002", "Gamma", "1500.0")
        AddPoint(9.6, 48.45, "3003", "delta", "90")
        riverCls = NewClass(2, "OCDB_River", "name", "length")
        ' Both counters advance once, so the two Neckar segments share one multi number; Brook is
        ' saved with 0 and stands alone.
        pubCountMultiLine += 1 : pubCountMultiLine2 += 1
        Dim seg = saveLine("L", 0, 0, 9.0, 48.0, 9.3, 48.15, 1, 1, 1, True, pubCountMultiLine, pubCountMultiLine2)
        ' The first value is the number of values that follow, as AddPoint's "3" is.
        saveData(2, seg.line, riverCls, {"2", "Neckar", "3"})
        ' The second segment starts at the first one's end point eID, which joins the two into one
        ' polyline.
        seg = saveLine("L", seg.eID, 0, 9.3, 48.15, 9.5, 48.4, 1, 1, 1, True, pubCountMultiLine, pubCountMultiLine2)
        saveData(2, seg.line, riverCls, {"2", "Neckar", "3"})
        seg = saveLine("L", 0, 0, 9.1, 48.05, 9.15, 48.1, 1, 1, 1, True, 0, 0)
        saveData(2, seg.line, riverCls, {"2", "Brook", "1"})
        lakeCls = NewClass(3, "OCDB_Lake", "name", "depth")
        pubCountMultiArea += 1 : pubCountMultiArea2 += 1
        ' Area takes the corners as x,y pairs.
        saveData(3, Area({9.2, 48.0, 9.35, 48.0, 9.35, 48.1, 9.2, 48.1}, 2, multi:=pubCountMultiArea), lakeCls, {"2", "Pond", "4"})
    End Sub

    Private Shared Sub AddPoint(ByVal x As Double, ByVal y As Double, ByVal ParamArray values As String())
        saveData(1, savePoint("P", x, y, 1, 3, 1, True, 0), cityCls, {"3"}.Concat(values).ToArray())
    End Sub

    ''' <summary>Selected objects as "P:name", "L:name", "A:name", in list order.</summary>
    Private Shared Function Selected() As String
        Dim res As New List(Of String)
        ' Looks up where "name" sits among the object's class attributes, so one helper serves all
        ' three classes, whose names are at different positions.
        Dim name = Function(rec As Long)
                       Dim d = pubPlotData(rec)
                       Return d.attr(Array.IndexOf(pubDataSchema(d.cls).aNames, "name"))
                   End Function
        For i = 1 To pubCountPoint
            If pubPlotPoint(i).selected Then res.Add("P:" & name(pubPlotPoint(i).attr))
        Next
        For i = 1 To pubCountLine
            If pubPlotLine(i).selected Then res.Add("L:" & name(pubPlotLine(i).attr))
        Next
        For i = 1 To pubCountArea
            If pubPlotArea(i).selected Then res.Add("A:" & name(pubPlotArea(i).attr))
        Next
        Return String.Join(",", res)
    End Function

    <Test>
    Public Sub AttributeQueryWindowSelectsByOneAndTwoConditions()
        BuildMap()
        MainWindow().QuByAttributeToolStripMenuItem.PerformClick()
        Dim q = frmquery
        Try
            Assert.AreEqual(CInt(enumQUERYTYPE.QUERYattr), pubActiveQuery)
            Assert.AreEqual(CInt(enumQUERYTYPE.QUERYattr), CInt(q.Tag))
            Assert.IsTrue(q.Visible)
            Assert.AreEqual("attibutive Query", q.Text)
            q.ComboBoxClass.SelectedIndex = cityCls
            ' For cities attribute 1 is code, 2 name and 3 inhabitants; name is shown and
            ' inhabitants is compared.
            q.ComboBoxAttrNameSel.SelectedIndex = 2
            q.ComboBoxAttrName.SelectedIndex = 3
            ' The operator list is indexed by the enum value plus pubCompListOffset minus 1.
            q.ComboBoxOperator.SelectedIndex = enumQUERYCOMP.COMPequal + pubCompListOffset - 1
            q.TextBoxAttrValue.Text = "1500"
            q.ButtonQuery.PerformClick()
            Assert.AreEqual("2", q.LabelAnzahl.Text)
            Assert.AreEqual("P:Beta,P:Gamma", Selected())

            q.ComboBoxVerknuepf.SelectedIndex = enumQUERYCOMBINE.COMBand
            q.ComboBoxAttrName2.SelectedIndex = 2
            q.ComboBoxOperator2.SelectedIndex = enumQUERYCOMP.COMPlike + pubCompListOffset - 1
            ' With AND only Beta has 1500 inhabitants and a name ending in "ta"; with OR delta
            ' joins by its name.
            q.TextBoxAttrValue2.Text = "*ta"
            q.ButtonQuery.PerformClick()
            Assert.AreEqual("1", q.LabelAnzahl.Text)
            Assert.AreEqual("P:Beta", Selected())

            q.ComboBoxVerknuepf.SelectedIndex = enumQUERYCOMBINE.COMBor
            q.ButtonQuery.PerformClick()
            Assert.AreEqual("3", q.LabelAnzahl.Text)
            Assert.AreEqual("P:Beta,P:Gamma,P:delta", Selected())
        Finally
            q.Close()
        End Try
    End Sub

    <Test>
    Public Sub GeometryQueryWindowSelectsWholeObjectsOfTheClassInTheWindow()
        BuildMap()
        MainWindow().QuByGeometryToolStripMenuItem.PerformClick()
        Dim q = frmquery
        Try
            Assert.AreEqual(CInt(enumQUERYTYPE.QUERYgeom), pubActiveQuery)
            Assert.AreEqual(CInt(enumQUERYTYPE.QUERYgeom), CInt(q.Tag))
            Assert.IsTrue(q.Visible)
            Assert.AreEqual("geometric Query", q.Text)
            q.ComboBoxClass.SelectedIndex = cityCls
            q.ComboBoxAttrNameSel.SelectedIndex = 2
            q.TextBoxXmin.Text = "9.1" : q.TextBoxXmax.Text = "9.5"
            ' The y bounds are entered larger first; the window still covers 48.15 to 48.35 and
            ' holds Beta (9.2, 48.2) and Gamma (9.4, 48.3), while Alpha lies at 48.1 and delta at
            ' 9.6.
            q.TextBoxYmin.Text = "48.35" : q.TextBoxYmax.Text = "48.15"
            q.ButtonQuery.PerformClick()
            Assert.AreEqual("2", q.LabelAnzahl.Text)
            Assert.AreEqual("P:Beta,P:Gamma", Selected())

            ' the window cuts the polyline, so only the single line lies wholly inside
            q.ComboBoxClass.SelectedIndex = riverCls
            q.ComboBoxAttrNameSel.SelectedIndex = 1
            q.TextBoxXmin.Text = "9.0" : q.TextBoxXmax.Text = "9.2"
            q.TextBoxYmin.Text = "48.0" : q.TextBoxYmax.Text = "48.2"
            ' Neckar's first segment runs to 9.3 and leaves the window, while Brook lies between
            ' 9.1 and 9.15.
            q.ButtonQuery.PerformClick()
            Assert.AreEqual("1", q.LabelAnzahl.Text)
            Assert.AreEqual("L:Brook", Selected())
        Finally
            q.Close()
        End Try
    End Sub

    <Test>
    Public Sub ComparisonOperatorsCompareNumbersAsNumbersAndTextAsText()
        BuildMap()
        ' Numbers compare as numbers: greater than 90 leaves out delta's 90, and 1500 also equals
        ' Gamma's "1500.0"; "#001" takes any digit before 001, giving codes 1001 and 2001; names
        ' compare as text, so only Alpha is less than "Beta", and "D*" matches none, since delta
        ' starts lower case.
        Dim cases = {
            (enumQUERYCOMP.COMPnotequ, 3, "1500", "P:Alpha,P:delta"),
            (enumQUERYCOMP.COMPless, 3, "1500", "P:Alpha,P:delta"),
            (enumQUERYCOMP.COMPlequ, 3, "500", "P:Alpha,P:delta"),
            (enumQUERYCOMP.COMPequal, 3, "1500", "P:Beta,P:Gamma"),
            (enumQUERYCOMP.COMPgequ, 3, "1500", "P:Beta,P:Gamma"),
            (enumQUERYCOMP.COMPgreater, 3, "90", "P:Alpha,P:Beta,P:Gamma"),
            (enumQUERYCOMP.COMPlike, 1, "#001", "P:Alpha,P:Beta"),
            (enumQUERYCOMP.COMPdistinct, 3, "1500", "P:Beta"),
            (enumQUERYCOMP.COMPless, 2, "Beta", "P:Alpha"),
            (enumQUERYCOMP.COMPlike, 2, "D*", "")}
        For Each c In cases
            Dim n = queryAttribute(2, cityCls, c.Item2, c.Item1, c.Item3, enumQUERYCOMBINE.COMBsingle, False)
            Assert.AreEqual(c.Item4, Selected(), c.ToString())
            ' The returned count must equal the number of selected names, 0 for an empty list.
            Assert.AreEqual(If(c.Item4 = "", 0, c.Item4.Split(","c).Length), n, c.ToString())
        Next
        ' an incomplete second condition (no attribute, no operator) leaves the selection
        queryAttribute(2, cityCls, 3, enumQUERYCOMP.COMPequal, "1500", enumQUERYCOMBINE.COMB1st, False)
        ' Attribute 0 and operator -4 leave the second condition incomplete, so the count stays at
        ' the first condition's 2.
        Assert.AreEqual(2, queryAttribute(2, cityCls, 0, -4, "", enumQUERYCOMBINE.COMBand, False))
        Assert.AreEqual("P:Beta,P:Gamma", Selected())
    End Sub

    ''' <summary>Every visible object with class, attributes and coordinates (5 decimals).</summary>
    Private Shared Function Describe() As String
        Dim sb As New System.Text.StringBuilder
        ' The list starts with 0, so lines without a multi number print "multi0" and the others
        ' are numbered by first appearance, which keeps the text equal when an import assigns
        ' other multi numbers.
        Dim multis As New List(Of Long) From {0}
        Dim rec = Function(a As Long)
                      Dim d = pubPlotData(a)
                      ' attr(0) is the number of values; Nothing values print as empty text.
                      Return pubDataSchema(d.cls).name & "[" & String.Join(",", d.attr.Skip(1).Take(CInt(d.attr(0))).Select(Function(v) If(v, ""))) & "]"
                  End Function
        ' Invariant culture with five decimals, so the text does not depend on the locale and
        ' rounding below that is ignored.
        Dim xy = Function(p As Long) String.Format(CultureInfo.InvariantCulture, " {0:F5}/{1:F5}", pubPlotPoint(p).x, pubPlotPoint(p).y)
        For i = 1 To pubCountPoint
            ' Only active and visible objects are described.
            If pubPlotPoint(i).activ And pubPlotPoint(i).vis Then sb.AppendLine("P " & rec(pubPlotPoint(i).attr) & xy(i))
        Next
        For i = 1 To pubCountLine
            Dim ln = pubPlotLine(i)
            If Not (ln.activ And ln.vis) Then Continue For
            Dim m = pubPlotData(ln.attr).multi
            If Not multis.Contains(m) Then multis.Add(m)
            sb.AppendLine("L " & rec(ln.attr) & xy(ln.aID) & xy(ln.eID) & " multi" & multis.IndexOf(m))
        Next
        For i = 1 To pubCountArea
            Dim ar = pubPlotArea(i)
            If ar.activ And ar.vis Then sb.AppendLine("A " & rec(ar.attr) & String.Concat(ar.pIDS.Skip(1).Take(CInt(ar.pIDS(0))).Select(xy)))
        Next
        Return sb.ToString()
    End Function

    <Test>
    Public Sub OpenCartoDBExportThenImportGivesTheSameObjectsInBothCoordinateTypes()
        Dim main = MainWindow()
        ' Option "2" writes longitudes, option "1" eastings; option 1 also asks one more question,
        ' answered with "9" on the export and on each of the three imports.
        For Each opt In {"2", "1"}
            BuildMap()
            ' in degrees.minutes a town just west of Greenwich keeps its sign
            If opt = "2" Then AddPoint(-0.5, 48.5, "4004", "Epsilon", "10")
            Dim before = Describe()
            Dim file = Path.Combine(folder, "ocdb" & opt & ".xml")
            FileAnswers.Enqueue(file)
            ' Each InputAnswers entry answers one input prompt, in order.
            InputAnswers.Enqueue(opt)
            If opt = "1" Then InputAnswers.Enqueue("9")
            main.OCDBoutToolStripMenuItem.PerformClick()
            ' The export writes three files, ending in Pnt, Lin and Are.
            StringAssert.Contains(If(opt = "2", "<longitude>", "<easting>"), IO.File.ReadAllText(file.Replace(".xml", "Are.xml")))

            NewProject()
            For Each part In {"Pnt", "Lin", "Are"}
                FileAnswers.Enqueue(file.Replace(".xml", part & ".xml"))
                If opt = "1" Then InputAnswers.Enqueue("9")
                main.OCDBinToolStripMenuItem.PerformClick()
            Next
            Assert.AreEqual(before, Describe(), "option " & opt)
            ' Every queued answer was taken, so each expected prompt was really asked.
            Assert.AreEqual(0, InputAnswers.Count)
            If opt = "1" Then Continue For

            ' again: with the identity check (answered Yes) nothing is added, without it every
            ' point comes twice
            Dim lines = getActiveLines(0), points = getVisiblePoints(0)
            FileAnswers.Enqueue(file.Replace(".xml", "Lin.xml"))
            main.OCDBinToolStripMenuItem.PerformClick()
            FileAnswers.Enqueue(file.Replace(".xml", "Pnt.xml"))
            ' No to the identity question makes the points import a second time.
            Answers.Enqueue(DialogResult.No)
            main.OCDBinToolStripMenuItem.PerformClick()
            Assert.AreEqual({lines, 2 * points}, {getActiveLines(0), getVisiblePoints(0)})
        Next
    End Sub

    <Test>
    Public Sub ProjectOverviewFileListsTheProjectsClassesAndObjects()
        BuildMap()
        Dim oldCfg = cfgFile
        Try
            ' survey.txt is read from the same folder as this cfgFile.
            cfgFile = Path.Combine(folder, "surveycfg.xml")
            MainWindow().ProjectOverviewToolStripMenuItem.PerformClick()
            Dim text = File.ReadAllText(Path.Combine(folder, "survey.txt"))
            StringAssert.Contains(cfgFile, text)
            ' Each class line gives the name, graphic type, object count and attribute names: 4
            ' cities, 3 river lines (two Neckar segments and Brook), 1 lake.
            StringAssert.Contains("OCDB_City (" & pubGraphTyp(1) & ", 4): code, name, inhabitants", text)
            StringAssert.Contains("OCDB_River (" & pubGraphTyp(2) & ", 3): name, length", text)
            StringAssert.Contains("OCDB_Lake (" & pubGraphTyp(3) & ", 1): name, depth", text)
            Assert.IsNotNull(LastMessage("survey.txt"))
        Finally
            ' Restored even when an assertion fails, so later tests see the former configuration
            ' file.
            cfgFile = oldCfg
        End Try
    End Sub
End Class

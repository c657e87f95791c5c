''' <summary>
''' Shapefile attributes through the dBASE ODBC driver (stubs/odbc-dbase) and the Atlas viewer
''' with its shipped data, reached through the program's menus.
''' </summary>
<TestFixture>
Public Class DbaseTests

    Private folder As String

    <SetUp>
    Public Sub MakeFolder()
        folder = FixtureFolder()
    End Sub

    Private Shared Function DataFile(ByVal name As String) As String
        Return Path.Combine(TestContext.CurrentContext.TestDirectory, "data", "dbase", name)
    End Function

    ''' <summary>File > Import > Shapefile with the given path.</summary>
    Private Shared Sub ImportShape(ByVal file As String)
        FileAnswers.Enqueue(file)
        MainWindow().SHPinToolStripMenuItem.PerformClick()
    End Sub

    ''' <summary>One line per visible point, line and area of the class: its coordinates (a line's two
    ''' ends in order of their coordinates, an area's ring) and its attribute values.</summary>
    Private Shared Function ObjectsOf(ByVal cls As Integer) As List(Of String)
        Dim result As New List(Of String)
        Dim xy = Function(id As Long) Math.Round(pubPlotPoint(id).x, 6) & " " & Math.Round(pubPlotPoint(id).y, 6)
        Dim add = Sub(attr As Long, corners As IEnumerable(Of String))
                      Dim data = pubPlotData(attr)
                      If data.cls <> cls Then Return
                      result.Add(String.Join(",", corners) & " | " & String.Join("|", data.attr.Skip(1).Take(CInt(data.attr(0)))))
                  End Sub
        For i = 1 To pubCountPoint
            If pubPlotPoint(i).activ And pubPlotPoint(i).vis Then add(pubPlotPoint(i).attr, {xy(i)})
        Next
        For i = 1 To pubCountLine
            Dim l = pubPlotLine(i)
            If l.activ And l.vis Then add(l.attr, {xy(l.aID), xy(l.eID)}.OrderBy(Function(c) c))
        Next
        For i = 1 To pubCountArea
            Dim a = pubPlotArea(i)
            If a.activ And a.vis Then add(a.attr, a.pIDS.Skip(1).Take(CInt(a.pIDS(0))).Select(xy))
        Next
        Return result
    End Function

    ''' <summary>The record starts of a .shp, walked by the records' content lengths, and the offsets
    ''' its .shx gives, both in 16-bit words as the format counts them.</summary>
    Private Shared Sub AssertIndexFitsTheRecords(ByVal shp As String)
        Dim big = Function(b() As Byte, i As Integer) BitConverter.ToInt32(b.Skip(i).Take(4).Reverse().ToArray(), 0)
        Dim main = File.ReadAllBytes(shp), index = File.ReadAllBytes(Path.ChangeExtension(shp, ".shx"))
        Dim starts As New List(Of Integer)
        Dim at = 100
        Do While at < main.Length
            starts.Add(at \ 2)
            at += 8 + 2 * big(main, at + 4)
        Loop
        CollectionAssert.AreEqual(starts, Enumerable.Range(0, (index.Length - 100) \ 8).Select(Function(k) big(index, 100 + 8 * k)), shp)
    End Sub

    Private Shared Function ClassNamed(ByVal name As String) As Integer
        For c = 1 To pubCountSchema
            If pubDataSchema(c).name = name Then Return c
        Next
        Return 0
    End Function

    ''' <summary>One shapefile per class, chosen in the class list: the areas of another tool's file,
    ''' points and a two-segment polyline made here.</summary>
    <Test>
    Public Sub ShapefileExportAndImportKeepGeometryAndAttributes()
        NewProject()
        Dim main = MainWindow()
        ImportShape(DataFile("parcels.shp"))
        Dim springs = NewClass(1, "springs", "name", "depth")
        saveData(1, savePoint("P", 8.25, 47.125, 1, 3, 1, True, 0), springs, {"2", "North", "12"})
        saveData(1, savePoint("P", 8.5, 47.375, 1, 3, 1, True, 0), springs, {"2", "South", "40"})
        Dim roads = NewClass(2, "roads", "ref")
        pubCountMultiLine += 1 : pubCountMultiLine2 += 1
        Dim l1 = saveLine("L", 0, 0, 8.0, 47.0, 8.5, 47.25, 1, 1, 1, True, pubCountMultiLine, pubCountMultiLine2)
        saveData(2, l1.line, roads, {"1", "B13"})
        saveData(2, saveLine("L", l1.eID, 0, 0, 0, 9.0, 47.5, 1, 1, 1, True, pubCountMultiLine, pubCountMultiLine2).line, roads, {"1", "B13"})
        Dim names = {"parcels", "springs", "roads"}
        Dim before = names.Select(Function(n) ObjectsOf(ClassNamed(n))).ToList()
        Assert.AreEqual({3, 2, 2}, before.Select(Function(o) o.Count))

        For Each n In names
            main.CheckedListBoxClass.SelectedIndex = ClassNamed(n) - 1
            FileAnswers.Enqueue(Path.Combine(folder, n & ".shp"))
            main.SHPoutToolStripMenuItem.PerformClick()
            AssertIndexFitsTheRecords(Path.Combine(folder, n & ".shp"))
            If n = "parcels" Then StringAssert.Contains("2 Attributes exported", LastMessage("DBF out"))
        Next
        NewProject()
        For Each n In names
            ImportShape(Path.Combine(folder, n & ".shp"))
        Next

        For k = 0 To names.Length - 1
            CollectionAssert.AreEqual(before(k), ObjectsOf(ClassNamed(names(k))), names(k))
        Next
    End Sub

    <Test>
    Public Sub ImportReadsTheDbfOfAnotherToolWithItsFieldWidthsAndEmptyValues()
        ' wells.dbf was written by pyshp: fields of width 1, 24, 40 and a number of width 6; the
        ' second well has an empty note and an empty depth.
        NewProject()
        ImportShape(DataFile("wells.shp"))
        Dim cls = ClassNamed("wells")
        CollectionAssert.AreEqual({"4", "id", "name", "note", "depth"}, pubDataSchema(cls).aNames.Take(5))
        Dim rows = Enumerable.Range(1, CInt(pubCountPoint)).Select(Function(i) pubPlotData(pubPlotPoint(i).attr)) _
            .Where(Function(d) d.cls = cls).Select(Function(d) String.Join("|", d.attr.Skip(1).Take(4))).ToList()
        CollectionAssert.AreEqual({"A|Brunnen Süd|dug 1911, lined with stone|120", "B|North well||NULL", "C|Spring|seasonal|7"}, rows)
    End Sub

    <Test>
    Public Sub ExportShortensAttributeNamesToTenCharacters()
        NewProject()
        ImportShape(DataFile("parcels.shp"))
        Dim cls = ClassNamed("parcels")
        pubDataSchema(cls).aNames(2) = "owner_of_the_parcel"
        FileAnswers.Enqueue(Path.Combine(folder, "owners.shp"))
        MainWindow().SHPoutToolStripMenuItem.PerformClick()
        NewProject()
        ImportShape(Path.Combine(folder, "owners.shp"))
        Assert.AreEqual("owner_of_t", pubDataSchema(ClassNamed("owners")).aNames(2))
    End Sub

    <Test>
    Public Sub ExportTellsApartNamesSharingTheirFirstTenCharacters()
        NewProject()
        ImportShape(DataFile("parcels.shp"))
        Dim cls = ClassNamed("parcels")
        pubDataSchema(cls).aNames(1) = "owner_of_the_house"
        pubDataSchema(cls).aNames(2) = "owner_of_the_parcel"
        FileAnswers.Enqueue(Path.Combine(folder, "twins.shp"))
        MainWindow().SHPoutToolStripMenuItem.PerformClick()
        NewProject()
        ImportShape(Path.Combine(folder, "twins.shp"))
        CollectionAssert.AreEqual({"owner_of_t", "owner_of_2"}, pubDataSchema(ClassNamed("twins")).aNames.Skip(1).Take(2))
    End Sub

    ''' <summary>A pond with an island (two rings of one record) and a second pond, read with the part
    ''' limit set to the first record's two rings.</summary>
    <Test>
    Public Sub ImportReadsTheRingsOfARecordThatFillsThePartLimit()
        NewProject()
        Dim ponds = NewClass(3, "ponds", "name")
        saveData(3, Area({8.0, 47.0, 9.0, 47.0, 9.0, 48.0}, multi:=1), ponds, {"1", "Mill"})
        saveData(3, Area({8.75, 47.25, 8.875, 47.25, 8.875, 47.5}, multi:=1), ponds, {"1", "Mill"})
        saveData(3, Area({10.0, 47.0, 10.5, 47.0, 10.5, 47.5}, multi:=2), ponds, {"1", "Weir"})
        Dim before = ObjectsOf(ponds)
        FileAnswers.Enqueue(Path.Combine(folder, "ponds.shp"))
        MainWindow().SHPoutToolStripMenuItem.PerformClick()
        NewProject()
        Dim limit = pubSHPdimParts
        pubSHPdimParts = 2
        Try
            ImportShape(Path.Combine(folder, "ponds.shp"))
        Finally
            pubSHPdimParts = limit
        End Try
        CollectionAssert.AreEqual(before, ObjectsOf(ClassNamed("ponds")))
    End Sub

    ''' <summary>A pond followed by a field that shares its multi-area number: the pond's record
    ''' holds its own ring only.</summary>
    <Test>
    Public Sub ExportLeavesTheNextAreaOfAnotherClassOutOfARecord()
        NewProject()
        Dim fields = NewClass(3, "fields", "name")
        Dim ponds = NewClass(3, "ponds", "name")
        saveData(3, Area({8.0, 47.0, 9.0, 47.0, 9.0, 48.0}, multi:=1), ponds, {"1", "Mill"})
        saveData(3, Area({9.0, 47.0, 10.0, 47.0, 9.0, 48.0}, multi:=1), fields, {"1", "Acre"})
        Dim before = ObjectsOf(ponds)
        FileAnswers.Enqueue(Path.Combine(folder, "pond.shp"))
        MainWindow().SHPoutToolStripMenuItem.PerformClick()
        AssertIndexFitsTheRecords(Path.Combine(folder, "pond.shp"))
        NewProject()
        ImportShape(Path.Combine(folder, "pond.shp"))
        CollectionAssert.AreEqual(before, ObjectsOf(ClassNamed("pond")))
    End Sub

    <Test>
    Public Sub ImportOfAShapefileWithoutItsDbf()
        NewProject()
        ' The geometry comes in, the driver's diagnostic is shown.
        For Each ext In {".shp", ".shx"}
            File.Copy(DataFile("parcels" & ext), Path.Combine(folder, "lonely" & ext))
        Next
        ImportShape(Path.Combine(folder, "lonely.shp"))
        Assert.AreEqual(3, pubCountArea)
        StringAssert.Contains("[42S02]", LastMessage("DBF in"))
        StringAssert.Contains("'lonely.dbf' not found", LastMessage("DBF in"))
        Assert.AreEqual(0, pubCountSchema)
    End Sub

    ''' <summary>The texts of the text layer with the given name, sorted.</summary>
    Private Shared Function TextsOfLayer(ByVal name As String) As List(Of String)
        Dim layer = Enumerable.Range(1, pubCountLayer).FirstOrDefault(Function(i) pubLayer(i) = name)
        Return Enumerable.Range(1, CInt(pubCountText)).Select(Function(i) pubPlotText(i)) _
            .Where(Function(t) t.activ AndAlso t.layer = layer).Select(Function(t) t.inhalt).OrderBy(Function(t) t).ToList()
    End Function

    <Test>
    Public Sub AtlasViewerLoadsItsDataAndZoomsToAChosenCountry()
        NewProject()
        MainWindow().AtlasViewerToolStripMenuItem.PerformClick()
        Dim viewer = frmatlasview
        CollectionAssert.AreEqual({"Berlin", "Bern", "Paris", "Rome", "Vienna"}, TextsOfLayer("Capitals"))
        CollectionAssert.AreEqual({"Berlin", "Hamburg", "Milan", "Munich", "Paris", "Rome", "Vienna"}, TextsOfLayer("BigCities"))
        Assert.AreEqual(10, TextsOfLayer("AllCities").Count)
        CollectionAssert.Contains(TextsOfLayer("PeaksNames"), "Matterhorn")
        CollectionAssert.Contains(TextsOfLayer("PeaksHeights"), "4478")
        CollectionAssert.Contains(TextsOfLayer("Sanctuaries"), "Einsiedeln")

        viewer.ComboBoxFeatureCateg.SelectedIndex = 0
        CollectionAssert.AreEqual({"Austria", "France", "Germany", "Italy", "Switzerland"}, viewer.ComboBoxNameList.Items)
        viewer.ButtonOpenQuery.PerformClick()
        viewer.ComboBoxNameList.SelectedIndex = viewer.ComboBoxNameList.Items.IndexOf("Switzerland")
        ' the mouse moves into the query window before its button is pressed
        GetType(Control).GetMethod("OnMouseEnter", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(frmquery, {EventArgs.Empty})
        frmquery.ButtonQuery.PerformClick()
        ' twice: each selected object is listed once
        viewer.ButtonZoomToResult.PerformClick()
        viewer.ButtonZoomToResult.PerformClick()

        Assert.AreEqual("1 L: " & Format(6.0, "000.00") & "<" & Format(10.5, "000.00") & ", B: " & _
                        Format(45.8, "00.00") & "<" & Format(47.8, "00.00"), viewer.RichTextBoxQueryResult.Text.Trim())
        Assert.That(pubMAT.xmin <= 6.0 And pubMAT.xmax >= 10.5 And pubMAT.xmax - pubMAT.xmin < 20)
        frmquery.Close()
        viewer.Close()
    End Sub
End Class

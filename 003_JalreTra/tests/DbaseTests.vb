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

    ''' <summary>One line per active area of the class: its ring's coordinates and its attribute values.</summary>
    Private Shared Function AreasWithAttributes(ByVal cls As Integer) As List(Of String)
        Dim result As New List(Of String)
        For i = 1 To pubCountArea
            Dim data = pubPlotData(pubPlotArea(i).attr)
            If Not pubPlotArea(i).activ OrElse data.cls <> cls Then Continue For
            Dim ring As New List(Of String)
            For k = 1 To CInt(pubPlotArea(i).pIDS(0))
                Dim p = pubPlotPoint(pubPlotArea(i).pIDS(k))
                ring.Add(Math.Round(p.x, 6) & " " & Math.Round(p.y, 6))
            Next
            Dim values = Enumerable.Range(1, CInt(data.attr(0))).Select(Function(j) data.attr(j))
            result.Add(String.Join(",", ring) & " | " & String.Join("|", values))
        Next
        Return result
    End Function

    Private Shared Function ClassNamed(ByVal name As String) As Integer
        For c = 1 To pubCountSchema
            If pubDataSchema(c).name = name Then Return c
        Next
        Return 0
    End Function

    <Test>
    Public Sub ShapefileExportAndImportKeepGeometryAndAttributes()
        NewProject()
        ImportShape(DataFile("parcels.shp"))
        Dim before = AreasWithAttributes(ClassNamed("parcels"))
        Assert.AreEqual(3, before.Count)

        FileAnswers.Enqueue(Path.Combine(folder, "parcels.shp"))
        MainWindow().SHPoutToolStripMenuItem.PerformClick()
        StringAssert.Contains("2 Attributes exported", LastMessage("DBF out"))
        NewProject()
        ImportShape(Path.Combine(folder, "parcels.shp"))

        CollectionAssert.AreEqual(before, AreasWithAttributes(ClassNamed("parcels")))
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
    Public Sub ImportOfFilesThatDoNotExist()
        NewProject()
        ' The dialog refuses a shapefile that is not there and the handler ends on Cancel.
        ImportShape(Path.Combine(folder, "nothere.shp"))
        StringAssert.Contains("does not exist", Messages.Last())
        Assert.AreEqual(0, pubCountPoint)
        ' A shapefile without its .dbf: the geometry comes in, the driver's diagnostic is shown.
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

''' <summary>
''' Cartography > Weather Viewer: the job through its menu item against the stand-in report server
''' stubs/metar-ftp started here, and the position rules of the report parser (getWeatherData).
''' </summary>
<TestFixture>
Public Class WeatherTests

    Private root As String
    Private server As Process
    Private url As String
    Private dataDir As String

    <SetUp>
    Public Sub MakeRoot()
        root = FixtureFolder()
        Directory.CreateDirectory(Path.Combine(root, "data", "observations", "metar", "decoded"))
        NewProject()
        dataDir = pubDataDir
    End Sub

    <TearDown>
    Public Sub StopServer()
        Environment.SetEnvironmentVariable("JALRETRA_METAR_SERVER", Nothing)
        If server IsNot Nothing Then
            server.Kill()
            server.WaitForExit()
            server.Dispose()
            server = Nothing
        End If
        pubDataDir = dataDir
    End Sub

    ''' <summary>Starts stubs/metar-ftp on a free port serving root and points the setting at it.</summary>
    Private Sub StartServer()
        Dim script = Path.Combine(TestContext.CurrentContext.TestDirectory, "..", "..", "..", "..", "..", "stubs", "metar-ftp", "metar_ftp.py")
        server = Process.Start(New ProcessStartInfo(script, "--port 0 --root """ & root & """") With {
            .UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True})
        server.BeginErrorReadLine()
        url = server.StandardOutput.ReadLine()
        Environment.SetEnvironmentVariable("JALRETRA_METAR_SERVER", url)
    End Sub

    Private Function Report(icao As String) As String
        Return Path.Combine(root, "data", "observations", "metar", "decoded", icao & ".TXT")
    End Function

    ''' <summary>The weather point of the k-th airport of the list, or Nothing.</summary>
    Private Function Airport(k As Integer) As ModuleBaseGeom.mgisPLOTPOINTS
        Return pubPlotPoint.FirstOrDefault(Function(p) p IsNot Nothing AndAlso p.name = "ICAOweather_AW_" & k)
    End Function

    Private Function Text(name As String) As ModuleBaseGeom.mgisPLOTTEXTS
        Return pubPlotText.FirstOrDefault(Function(t) t IsNot Nothing AndAlso t.name = name)
    End Function

    <Test>
    Public Sub WeatherViewerShowsTheAirportsTheServerHasReportsFor()
        ' The first four airports of Data/ICAObiggest.txt; the server has no report for EHAM.
        Dim stub = Path.Combine(TestContext.CurrentContext.TestDirectory, "..", "..", "..", "..", "..", "stubs", "metar-ftp")
        For Each icao In {"KJFK", "SBGR", "YSSY"}
            File.Copy(Path.Combine(stub, "data", "observations", "metar", "decoded", icao & ".TXT"), Report(icao))
        Next
        StartServer()

        InputAnswers.Enqueue("4")
        MainWindow().WeatherViewerToolStripMenuItem.PerformClick()

        ' The base map: coastlines and boundary lines are polylines of 70 and 19 segments.
        Assert.GreaterOrEqual(pubCountLine, 89)

        Dim failed = If(pubLanguage = eLanguage.LANGUAGE_GERMAN, "Herunterladen von ", "Download of ") & url & "/data/observations/metar/decoded/EHAM.TXT"
        Assert.IsNotNull(LastMessage(failed))
        Assert.IsNull(Airport(1))
        Assert.AreEqual("AirportWeather", pubLayer(pubCountLayer))

        ' New York: northern and western; its report also has a "Windchill" line.
        Dim ny = Airport(2)
        Assert.AreEqual(-(73 + 46 / 60), ny.x, 0.000001)
        Assert.AreEqual(40 + 38 / 60, ny.y, 0.000001)
        Assert.AreEqual(8, ny.col)
        CollectionAssert.AreEqual({"New York", "United States", "KJFK", "40-38N", "073-46W", "-1.1C", "46%", "1020hPa", "from the NW (310 degrees) at 13MPH", "clear"},
                                  pubPlotData(CInt(ny.attr)).attr.Skip(1).Take(10))
        Assert.AreEqual("KJFK", Text("ICAOweather_AC_2").inhalt)
        Assert.AreEqual("-1.1C", Text("ICAOweather_WT_2").inhalt)
        Assert.AreEqual("1020hPa", Text("ICAOweather_WP_2").inhalt)
        Assert.AreEqual(pubCountLayer, Text("ICAOweather_WP_2").layer)
        Assert.AreEqual(ny.x, Text("ICAOweather_WP_2").x)

        ' Sao Paulo: southern and western; Sydney: southern and eastern.
        Assert.AreEqual(-(46 + 28 / 60), Airport(3).x, 0.000001)
        Assert.AreEqual(-(23 + 26 / 60), Airport(3).y, 0.000001)
        Assert.AreEqual("20C", Text("ICAOweather_WT_3").inhalt)
        Assert.AreEqual(4, Airport(3).col)
        Assert.AreEqual(151 + 11 / 60, Airport(4).x, 0.000001)
        Assert.AreEqual(-(33 + 57 / 60), Airport(4).y, 0.000001)
        Assert.AreEqual("overcast", pubPlotData(CInt(Airport(4).attr)).attr(10))
    End Sub

    <Test>
    Public Sub ReportPositionsDropSecondsAndNeedHemisphereLetters()
        pubDataDir = root
        File.WriteAllLines(Path.Combine(root, "ICAObiggest.txt"), {"Nowhere;Test;XXXX;;;;", "Southwest;Test;SWXX;;;;"})
        File.WriteAllLines(Report("XXXX"), {"Nowhere Field, Test (XXXX) 52-18 004-46 10M", "Sky conditions: clear"})
        ' the first report read has no sky conditions: its airport gets symbol 2
        File.WriteAllLines(Report("SWXX"), {"South West Field, Test (SWXX) 12-45-50S 077-06-59W 10M"})
        StartServer()

        Assert.IsTrue(getWeatherData(2))

        Dim unread = If(pubLanguage = eLanguage.LANGUAGE_GERMAN, "Position in Datei ", "Position in File ") & url & "/data/observations/metar/decoded/XXXX.TXT"
        Assert.IsNotNull(LastMessage(unread))
        Assert.IsNull(Airport(1))
        Assert.AreEqual(-(77 + 6 / 60), Airport(2).x, 0.000001)
        Assert.AreEqual(-(12 + 45 / 60), Airport(2).y, 0.000001)
        Assert.AreEqual(2, Airport(2).col)
    End Sub
End Class

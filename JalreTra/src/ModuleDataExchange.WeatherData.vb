' Downloads decoded METAR weather reports over FTP for the airports in a local ICAO list and turns
' each one into map objects. getWeatherData saves an attribute schema first. For each airport line
' it builds a URL from the ICAO code and has downloadEle fetch the report into a fixed local file.
' It then parses latitude and longitude from the report's first line, and temperature, humidity,
' pressure, wind and sky conditions from later lines. Each parsed station becomes four text
' labels, one weather point symbol chosen from the sky text, and an attribute record tied to that
' point, and the map is redrawn after every airport.
Imports System.IO

Partial Module ModuleDataExchange

    '  Reads out all one-liner ICAO weather data from NOAA
    '  Adds the found informations to a layer 'AirportWeather'

    '-------------------------------------------------------------------------------

    Public Function getWeatherData(ByVal maxNumber As Integer) As Boolean
        ' airportFields is replaced by the Split result. values(1..3) hold the first three list
        ' fields, and assValues(1..7) hold the latitude text, longitude text, temperature,
        ' humidity, pressure, wind and sky conditions. valuesArray(1..4) hold the degree and
        ' minute parts of both coordinates.
        Dim airportFields(7), values(3), assValues(7), valuesArray(4) As String
        Dim textstring As String
        Dim filenr, hdrNr, weatherNr, airNr, graphTyp As Integer
        Dim readstring, separator As String
        Dim dataOk As Boolean
        Dim pos, posEnd, posEastN, posEastS, posNorthN, posNorthS As Integer
        Dim lineread As String
        Dim helpL2, signEast, helpL3, signNorth As Integer
        Dim positionFound As Boolean
        Dim xy1 As ModuleBaseGeom.mgisPOINTXY
        Dim airNames(10) As String
        Dim bounded(10) As Boolean
        Dim helpm(10, 2) As String
        Dim textvalues(10) As String
        Dim schemaID, newID As Long
        Dim objectDataCount As Long
        Dim k As Integer
        Dim htmlPath, downloadResult As String
        Dim mySave As ModuleBaseData.mgisSAVESCH

        mySave = New ModuleBaseData.mgisSAVESCH

        'Bubble Message Box
        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            MsgBox("Wetterdaten von Flughäfen werden heruntergeladen. Bitte warten Sie auf die nächste Meldung!", MsgBoxStyle.Information, "Herunterladen")
        Else
            MsgBox("Some Weather Datasets of Airports are downloaded. Please wait for the next Message!", MsgBoxStyle.Information, "Download")
        End If

        Dim vectorType As String = "AirportICAO"

        ' Index 0 of airNames carries the field count as text and indices 1 to 10 carry the field
        ' names; textvalues uses the same layout, so each record value lines up with its schema
        ' field.
        airNr = 10
        airNames(0) = CStr(airNr)
        airNames(1) = "City"
        airNames(2) = "Country"
        airNames(3) = "ICAO"
        airNames(4) = "Latitude"
        airNames(5) = "Longitude"
        airNames(6) = "Temperatur"
        airNames(7) = "RHumidity"
        airNames(8) = "Pressure"
        airNames(9) = "Wind"
        airNames(10) = "SkyCond"

        ' Only indices 1 to airNr are set, so index 0 of bounded and helpm stays at its default,
        ' matching the count slot in airNames.
        For i As Integer = 1 To airNr
            bounded(i) = False
            helpm(i, 1) = ""
            helpm(i, 2) = ""
        Next i

        'Save SketchObjects Geometrie
        graphTyp = 1
        ' The schema is saved once per run, before any airport is read, and its classID is reused
        ' by every saveData call below.
        mySave = saveSchema(graphTyp, 0, vectorType, airNames, bounded, helpm)
        schemaID = mySave.classID
        objectDataCount = ModuleBaseGeom.pubCountPoint + 1

        textvalues(0) = CStr(airNr)

        Dim metarServer As String = Environ("JALRETRA_METAR_SERVER")
        If metarServer = "" Then metarServer = "ftp://tgftp.nws.noaa.gov"

        ' Each line is split on semicolons and only its first three fields are read, so every line
        ' needs at least three.
        textstring = pubDataDir & "\ICAObiggest.txt"
        separator = ";"

        filenr = FreeFile()
        FileOpen(filenr, textstring, OpenMode.Input)
        k = 0
        ' Sky conditions start empty, so a first report without them gets symbol 2.
        assValues(7) = ""

        '  Reihenfolge der Felder in ICAO-Quelldatei:
        '  City,Country,ICAO,IATA?,Latitude,Longitude,Altitude

        Do While Not EOF(filenr) And k < maxNumber
            ' k counts list lines read, not stations stored, so maxNumber caps lines and a value
            ' of zero or less reads none; k also makes each object name unique within the run.
            k = k + 1
            readstring = LineInput(filenr)
            airportFields = readstring.Split(separator)
            values(1) = airportFields(0).Trim
            values(2) = airportFields(1).Trim
            values(3) = airportFields(2).Trim

            ' The server is the NOAA one unless the setting JALRETRA_METAR_SERVER (environment
            ' variable) names another, e.g. ftp://127.0.0.1:2121 for stubs/metar-ftp.
            htmlPath = metarServer + "/data/observations/metar/decoded/" _
                                                   + values(3).Trim + ".TXT"
            ' Every download overwrites this same local file, so it only ever holds the current
            ' airport's report.
            Dim htmlFile As String = "NASAweatherICAO.txt"   'ICAO 

            ' DoEvents lets the form repaint and respond before the blocking download.
            System.Windows.Forms.Application.DoEvents()
            downloadResult = downloadEle(htmlPath, htmlFile)

            ' downloadEle returns the local file name on success, which contains ".txt"; "none" or
            ' an exception message marks failure. The check matches the lowercase htmlFile, not
            ' the uppercase URL.
            If InStr(downloadResult, ".txt") > 0 Then
                dataOk = True
            Else
                If File.Exists(htmlFile) Then
                Else
                End If
                dataOk = False
                If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                    MsgBox("Herunterladen von " & htmlPath & " fehlgeschlagen!" & vbCrLf & "Fehler: " & downloadResult, MsgBoxStyle.Information, "Web-Fehler")
                Else
                    MsgBox("Download of " & htmlPath & " failed!" & vbCrLf & "Error: " & downloadResult, MsgBoxStyle.Information, "Web-Error")
                End If
            End If

            If dataOk Then
                ' From here on, any runtime error while opening or parsing, such as a negative
                ' Substring length or CDbl on non-numeric text, jumps to errLine and ends the
                ' whole run.
                On Error GoTo errLine
                hdrNr = FreeFile()
                FileOpen(hdrNr, htmlFile, OpenMode.Input)
                lineread = LineInput(hdrNr)

                pos = lineread.IndexOf(")")
                posEnd = lineread.Length - 1
                ' Keeps only the text after the first ")". For a header such as "Name (ABCD)
                ' 51-28N 000-27W 24M", this leaves " 51-28N 000-27W 24M".
                lineread = lineread.Substring(pos + 1, posEnd - pos)

                ' With no second ")", pos is -1, so the latitude substring below starts at index
                ' 0.
                pos = lineread.IndexOf(")")
                posNorthN = lineread.LastIndexOf("N")
                posNorthS = lineread.LastIndexOf("S")
                If Not posNorthN = -1 Then
                    posEnd = posNorthN
                    signNorth = 1
                Else
                    If Not posNorthS = -1 Then
                        posEnd = posNorthS
                        signNorth = -1
                    Else
                        posEnd = -1
                    End If
                End If

                ' In the example the last "N" is at index 6, so Substring(0, 7) trims to "51-28N"
                ' and signNorth is 1.
                If Not posEnd = -1 Then
                    assValues(1) = lineread.Substring(pos + 1, posEnd - pos).Trim
                    positionFound = True
                Else
                    positionFound = False
                End If

                ' Longitude starts just after the latitude letter. In the example the last "W" is
                ' at 14, so Substring(7, 8) gives "000-27W" and signEast is -1.
                pos = posEnd
                posEastN = lineread.LastIndexOf("E")
                posEastS = lineread.LastIndexOf("W")
                If Not posEastN = -1 Then
                    posEnd = posEastN
                    signEast = 1
                Else
                    If Not posEastS = -1 Then
                        posEnd = posEastS
                        signEast = -1
                    Else
                        posEnd = -1
                    End If
                End If

                ' Only this result decides positionFound, because it overwrites the latitude result.
                ' positionFound is True when a longitude letter was found.
                If Not posEnd = -1 Then
                    assValues(2) = lineread.Substring(pos + 1, posEnd - pos).Trim
                    positionFound = True
                Else
                    positionFound = False
                End If

                If positionFound Then

                    ' Degrees are the text before the first "-". Minutes run to one character
                    ' before a second "-", or with only one "-" to just before the hemisphere
                    ' letter, so any seconds part is dropped. For "51-28N": degrees "51", posEnd
                    ' 4, minutes "28", y = (51 + 28/60) * 1 ≈ 51.467.
                    pos = 0
                    helpL2 = assValues(1).IndexOf("-")
                    valuesArray(1) = assValues(1).Substring(pos, helpL2).Trim
                    pos = assValues(1).IndexOf("-")
                    posNorthN = assValues(1).LastIndexOf("-")
                    If posNorthN = pos Then
                        posEnd = assValues(1).Length - 1 - 1
                    Else
                        posEnd = posNorthN - 1
                    End If
                    valuesArray(2) = assValues(1).Substring(pos + 1, posEnd - pos).Trim
                    xy1.y = (Val(valuesArray(1)) + Val(CDbl(valuesArray(2)) / 60)) * signNorth

                    ' For "000-27W": degrees "000", minutes "27", x = (0 + 27/60) * -1 = -0.45.
                    pos = 0
                    helpL3 = assValues(2).IndexOf("-")
                    valuesArray(3) = assValues(2).Substring(pos, helpL3).Trim
                    pos = assValues(2).IndexOf("-")
                    posEastN = assValues(2).LastIndexOf("-")
                    If posEastN = pos Then
                        posEnd = assValues(2).Length - 1 - 1
                    Else
                        posEnd = posEastN - 1
                    End If
                    valuesArray(4) = assValues(2).Substring(pos + 1, posEnd - pos).Trim
                    xy1.x = (Val(valuesArray(3)) + Val(CDbl(valuesArray(4)) / 60)) * signEast
                    ' The remaining lines are matched by prefix; a later line with the same prefix
                    ' overwrites the earlier value.
                    Do While Not EOF(hdrNr)

                        lineread = LineInput(hdrNr)

                        ' For "Temperature: 62 F (17 C)", the text between "(" and the first "C"
                        ' gives "17C".
                        If lineread.StartsWith("Temperature") Then
                            pos = lineread.IndexOf("(")
                            posEnd = lineread.IndexOf("C")
                            assValues(3) = lineread.Substring(pos + 1, posEnd - pos - 1).Trim + "C"


                        Else
                            If lineread.StartsWith("Relative Humidity") Then
                                pos = lineread.IndexOf(":")
                                posEnd = lineread.IndexOf("%")
                                assValues(4) = lineread.Substring(pos + 1, posEnd - pos - 1).Trim + "%"
                            Else
                                ' LastIndexOf("(") picks the bracket just before the hPa value, so
                                ' "... (1020 hPa)" yields "1020hPa".
                                If lineread.StartsWith("Pressure (altimeter)") Then
                                    pos = lineread.LastIndexOf("(")
                                    posEnd = lineread.IndexOf("hPa")
                                    assValues(5) = lineread.Substring(pos + 1, posEnd - pos - 1).Trim + "hPa"
                                Else
                                    ' "Wind:", as "Wind" alone also takes the later "Windchill:" line.
                                    If lineread.StartsWith("Wind:") Then
                                        ' Takes the text between the first ":" and "MPH". Without
                                        ' "MPH" it runs to the line end but drops the last
                                        ' character, and "MPH" is appended either way.
                                        pos = lineread.IndexOf(":")
                                        posEastN = lineread.IndexOf("MPH")
                                        posEastS = lineread.Length - 1
                                        If Not posEastN = -1 Then
                                            posEnd = posEastN
                                        Else
                                            posEnd = posEastS
                                        End If
                                        assValues(6) = lineread.Substring(pos + 1, posEnd - pos - 1).Trim + "MPH"
                                    Else
                                        If lineread.StartsWith("Sky conditions") Then
                                            pos = lineread.IndexOf(":")
                                            posEnd = lineread.Length - 1
                                            ' Everything after the first ":" is kept for the
                                            ' symbol choice below.
                                            assValues(7) = lineread.Substring(pos + 1, posEnd - pos).Trim
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    Loop

                    ' Runs once per stored station. The layer numbered pubCountLayer is then
                    ' switched on in pubLayerOnOff and in the zero-based checklist, whose item
                    ' index is one less.
                    newID = saveLayer("AirportWeather")

                    pubLayerOnOff(pubCountLayer) = True
                    frmplot.CheckedListBoxLayer.SetItemChecked(pubCountLayer - 1, True)

                    ' The four labels share the station position and the layer pubCountLayer; they
                    ' carry country, ICAO code, temperature and pressure. Each uses a different
                    ' combination of ±1 in the two arguments after the 4.
                    newID = saveText("ICAOweather_CC_" & k.ToString, _
                                    xy1.x, xy1.y, values(2), 1, 4, -1, 1, 0, _
                                    pubCountLayer, True, 0, pubTextSclNivAll)
                    newID = saveText("ICAOweather_AC_" & k.ToString, _
                                    xy1.x, xy1.y, values(3), 1, 4, 1, 1, 0, _
                                    pubCountLayer, True, 0, pubTextSclNivAll)
                    newID = saveText("ICAOweather_WT_" & k.ToString, _
                                    xy1.x, xy1.y, assValues(3), 1, 4, -1, -1, 0, _
                                    pubCountLayer, True, 0, pubTextSclNivAll)
                    newID = saveText("ICAOweather_WP_" & k.ToString, _
                                    xy1.x, xy1.y, assValues(5), 1, 4, 1, -1, 0, _
                                    pubCountLayer, True, 0, pubTextSclNivAll)


                    ' The checks run in this order, so any text containing "clear" gets 8 even if
                    ' it also mentions cloud, e.g. "mostly clear". Text matching none of them,
                    ' including empty text, gets 2.
                    If assValues(7).Contains("clear") Then
                        weatherNr = 8
                    Else
                        If assValues(7).Contains("partly cloudy") Then
                            weatherNr = 4
                        Else
                            If assValues(7).Contains("mostly cloudy") Then
                                weatherNr = 10
                            Else
                                If assValues(7).Contains("overcast") Then
                                    weatherNr = 7
                                Else
                                    weatherNr = 2
                                End If
                            End If
                        End If
                    End If

                    ' The point goes on pubActiveLayer rather than pubCountLayer. Its ID is kept
                    ' in pubImpAreaPoints(2) so that saveData attaches the attribute record to it.
                    pubImpAreaPoints(2).ID = savePoint("ICAOweather_AW_" & k.ToString, _
                                                        xy1.x, _
                                                        xy1.y, _
                                                        weatherNr, _
                                                        54, _
                                                        pubActiveLayer, _
                                                        True, _
                                                        0)

                    textvalues(0) = CStr(airNr)
                    textvalues(1) = values(1)
                    textvalues(2) = values(2)
                    textvalues(3) = values(3)
                    textvalues(4) = assValues(1)
                    textvalues(5) = assValues(2)
                    textvalues(6) = assValues(3)
                    textvalues(7) = assValues(4)
                    textvalues(8) = assValues(5)
                    textvalues(9) = assValues(6)
                    textvalues(10) = assValues(7)

                    ' saveData's result overwrites dataOk, which is set again from the next
                    ' download before it is read.
                    objectDataCount = objectDataCount + 1
                    dataOk = saveData(graphTyp, pubImpAreaPoints(2).ID, schemaID, textvalues)

                Else
                    If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                        MsgBox("Position in Datei " & htmlPath & " konnte nicht gelesen werden!", MsgBoxStyle.Exclamation, "Daten")
                    Else
                        MsgBox("Position in File " & htmlPath & " could not be read/parsed!", MsgBoxStyle.Exclamation, "Data")
                    End If
                End If
                ' Closed only when it was opened: FileClose(0) would close every file, the airport
                ' list too, when the first download fails.
                FileClose(hdrNr)
            Else
            End If

            ' The map is redrawn after every airport, so stations appear one by one, and
            ' calScale(0) refreshes the scale label.
            objgr.Clear(Color.White)

            plotall(0)
            frmplot.LabelScaleText.Text = "1:" & calScale(0).ToString
        Loop

        FileClose(filenr)


        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            MsgBox("Wetter Viewer hat alle Wetter-Daten heruntergeladen!", MsgBoxStyle.Information, "Fertig")
        Else
            MsgBox("Weather Viewer has downloaded all Weather Datasets!", MsgBoxStyle.Information, "Done")
        End If

        Return True
' Reached only through On Error. After the message the function ends with the default result
' False, and no further airports are read.
errLine:
        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            MsgBox("Datei " & htmlPath & " konnte nicht gelesen werden!", MsgBoxStyle.Exclamation, "Daten")
        Else
            MsgBox("File " & htmlPath & " could not be read/parsed!", MsgBoxStyle.Exclamation, "Data")
        End If

    End Function

    ' Downnload einer Datei von Address via ftp
    Private Function downloadEle(ByVal site As String, ByVal localFile As String) As String
        Try
            ' The conversion to FtpWebRequest needs an ftp address; any other scheme fails here,
            ' and the Catch turns that into a returned message.
            Dim ftp As System.Net.FtpWebRequest = System.Net.WebRequest.Create(site)
            ftp.Method = System.Net.WebRequestMethods.Ftp.DownloadFile
            Dim response As System.Net.FtpWebResponse = ftp.GetResponse()
            Dim ftpStream As System.IO.Stream = response.GetResponseStream()
            ' The buffer holds 100001 bytes. Reading stops when it is full or the stream ends, so
            ' at most that many bytes are saved.
            Dim buffer(100000) As Byte
            Dim readed As Integer
            Dim remaining As Integer = buffer.Length
            Dim position As Integer = 0
            Do While remaining > 0
                readed = ftpStream.Read(buffer, position, remaining)
                If readed = 0 Then Exit Do
                position += readed
                remaining -= readed
            Loop
            ' FileMode.Create replaces any earlier report, and the file is written even when
            ' nothing was read.
            Dim fn As New System.IO.FileStream(localFile, System.IO.FileMode.Create, System.IO.FileAccess.Write)
            fn.Write(buffer, 0, position)
            ftpStream.Close()
            fn.Close()
            ' The return value is the only status: the file name on success, "none" for an empty
            ' download, or the exception message from the Catch.
            If position > 0 Then Return localFile Else Return "none"
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

End Module

' Converts degree values and attribute text into the forms the exports write, and rebuilds the
' shared plot state from fixed datasets in pubDataDir. Both loaders empty every point, line, area,
' text, data and schema list, reset the drawing tools, the coordinate reference settings and the
' extent to a world frame in degrees, then read one dataset at a time and redraw after each.
' getAtlasDataNames reads what loadAtlasData left in pubPlotData and pubDataSchema and groups
' feature names by the position of each record's schema, so it depends on the order in which
' datasets were read. specCharAtts rewrites stored attribute names, values and text contents in
' place.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic
Imports System
Imports System.Math
Imports ClassVermausCs
Imports PdfSharp
Imports PdfSharp.Drawing
Imports PdfSharp.Pdf

Partial Module ModuleDataExchange
    ''' <summary>
    ''' Works on the absolute value and adds the sign back as text, so values between -1 and 0 keep
    ''' their minus even though their whole-degree part is 0.
    ''' </summary>
    Public Function formatDEGdec2DEGhex(ByVal degree As Double) As String
        Dim d, m, sig As Integer
        Dim degreeAbso As Double

        degreeAbso = Abs(degree)
        sig = Sign(degree)

        ' Fix truncates toward zero, which on the absolute value is the whole-degree part.
        d = Fix(degreeAbso)
        ' Minutes are the fraction times 60, rounded with Math.Round, which rounds exact halves to
        ' the even neighbour: 0.2 gives 12 and 0.75 gives 45.
        m = Round((degreeAbso - d) * 60)

        ' The part after the dot is whole minutes padded to two digits, not a decimal fraction.
        ' For example 12.5 gives "12.30", -7.25 gives "-7.15", -0.5 gives "-0.30" and 3.0833 gives "3.05".
        formatDEGdec2DEGhex = IIf(sig < 0, "-", "") + CStr(d) + "." + Format(m, "00")
    End Function
    ''' <summary>
    ''' A value as XML text for the exports whose temporary file is copied with "," turned into
    ''' "." and "*" into ",": both are written as character references, which the copy leaves as
    ''' they are and XML readers turn back into the characters.
    ''' </summary>
    Public Function xmlValue(ByVal value As String) As String
        ' Appending "" turns Nothing into an empty string before Escape. The two replacements run
        ' after Escape so that the "&" of the new character references is not escaped a second
        ' time.
        Return System.Security.SecurityElement.Escape(value & "").Replace(",", "&#44;").Replace("*", "&#42;")
    End Function
    ''' <summary>
    ''' The index of the first active and visible area after area i, the next one an export
    ''' writes, or pubCountArea + 1 when none follows.
    ''' </summary>
    Public Function nextWrittenArea(ByVal i As Long) As Long
        ' Starts one past i and skips areas whose activ or vis flag is off. With pubCountArea = 5
        ' and areas 3 and 4 inactive, i = 2 gives 5 and i = 5 gives 6.
        nextWrittenArea = i + 1
        ' AndAlso tests the bound first, so pubPlotArea is never indexed past pubCountArea.
        Do While nextWrittenArea <= pubCountArea AndAlso Not (pubPlotArea(nextWrittenArea).activ And pubPlotArea(nextWrittenArea).vis)
            nextWrittenArea = nextWrittenArea + 1
        Loop
    End Function
    ''' <summary>
    ''' Replaces, in place, every character that checkUmlaute flags with replChar in the attribute
    ''' names and values reached from points, lines and areas, and in text contents, and returns
    ''' True if anything was changed. A schema or data record reached from several features is
    ''' checked again each time, but after the first pass nothing in it is flagged, so the repeats
    ''' change nothing.
    ''' </summary>
    Public Function specCharAtts(ByVal par As Integer, ByVal replChar As Char) As Boolean
        Dim i, j, schemaIndex, attnr As Long
        specCharAtts = False
        For i = 1 To pubCountPoint
            attnr = pubPlotPoint(i).attr
            schemaIndex = pubPlotData(attnr).cls
            ' aNames(0) holds the number of attribute names, which sit at 1 to that count, and the
            ' same index is used for the record's values, so attr needs at least as many entries
            ' as its schema has names.
            For j = 1 To pubDataSchema(schemaIndex).aNames(0)
                If checkUmlaute(pubDataSchema(schemaIndex).aNames(j)) Then
                    specCharAtts = True
                    pubDataSchema(schemaIndex).aNames(j) = changeUmlaute(pubDataSchema(schemaIndex).aNames(j), replChar)
                End If
                If checkUmlaute(pubPlotData(attnr).attr(j)) Then
                    specCharAtts = True
                    pubPlotData(attnr).attr(j) = changeUmlaute(pubPlotData(attnr).attr(j), replChar)
                End If
            Next
        Next
        For i = 1 To pubCountLine
            attnr = pubPlotLine(i).attr
            schemaIndex = pubPlotData(attnr).cls
            For j = 1 To pubDataSchema(schemaIndex).aNames(0)
                If checkUmlaute(pubDataSchema(schemaIndex).aNames(j)) Then
                    specCharAtts = True
                    pubDataSchema(schemaIndex).aNames(j) = changeUmlaute(pubDataSchema(schemaIndex).aNames(j), replChar)
                End If
                If checkUmlaute(pubPlotData(attnr).attr(j)) Then
                    specCharAtts = True
                    pubPlotData(attnr).attr(j) = changeUmlaute(pubPlotData(attnr).attr(j), replChar)
                End If
            Next
        Next

        For i = 1 To pubCountArea
            attnr = pubPlotArea(i).attr
            schemaIndex = pubPlotData(attnr).cls
            For j = 1 To pubDataSchema(schemaIndex).aNames(0)
                If checkUmlaute(pubDataSchema(schemaIndex).aNames(j)) Then
                    specCharAtts = True
                    pubDataSchema(schemaIndex).aNames(j) = changeUmlaute(pubDataSchema(schemaIndex).aNames(j), replChar)
                End If
                If checkUmlaute(pubPlotData(attnr).attr(j)) Then
                    specCharAtts = True
                    pubPlotData(attnr).attr(j) = changeUmlaute(pubPlotData(attnr).attr(j), replChar)
                End If
            Next
        Next
        ' Text items carry no attributes, so only their content is checked.
        For i = 1 To pubCountText
            If checkUmlaute(pubPlotText(i).inhalt) Then
                specCharAtts = True
                pubPlotText(i).inhalt = changeUmlaute(pubPlotText(i).inhalt, replChar)
            End If
        Next

    End Function
    ''' <summary>
    ''' True as soon as one character's Asc code lies below 32 (control characters) or above 126, or
    ''' is 38 (the ampersand). An empty string gives False.
    ''' </summary>
    Private Function checkUmlaute(ByVal testStr As String) As Boolean
        Dim k, asciiCode As Integer

        checkUmlaute = False
        For k = 0 To testStr.Length - 1
            asciiCode = Asc(testStr(k))
            If asciiCode < 32 Or asciiCode > 126 Or asciiCode = 38 Then
                checkUmlaute = True
                Exit For
            End If
        Next

    End Function
    ''' <summary>
    ''' Each flagged character is removed from the whole string at once with String.Replace. Because
    ''' one character becomes one character, the length stays the same and the loop bound, fixed at
    ''' entry, still matches. For example "Zürich &amp; Genf" with "_" becomes "Z_rich _ Genf". A
    ''' replChar that is itself flagged stays in the result.
    ''' </summary>
    Private Function changeUmlaute(ByVal testStr As String, ByVal replChar As Char) As String
        Dim k, asciiCode As Integer
        Dim testChar As Char
        For k = 0 To testStr.Length - 1
            testChar = testStr(k)
            asciiCode = Asc(testChar)
            If asciiCode < 32 Or asciiCode > 126 Or asciiCode = 38 Then
                testStr = testStr.Replace(testChar, replChar)
            End If
        Next
        changeUmlaute = testStr
    End Function
    ''' <summary>
    ''' Replaces all loaded data with the atlas datasets, in order: countries, lakes, rivers and the
    ''' XML file. After each read the view is cleared and redrawn, the scale label is updated and a
    ''' line is added to the load log. Returns True whatever the readers return.
    ''' </summary>
    Public Function loadAtlasData(ByVal arg As Integer) As Boolean
        Dim fName1, fName2, fName3, fName4 As String
        Dim res As Boolean
        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            ' MsgBox blocks until it is confirmed, so loading starts only after that.
            MsgBox("Einige Datenbestände werden geladen. Bitte bestätigen Sie die Meldungen!", MsgBoxStyle.Information, "Laden")
        Else
            MsgBox("Some Datasets are loaded. Please confirm the Messages!", MsgBoxStyle.Information, "Load")
        End If
        ' Every counter is reset to zero except the layer count, which is 1 to match the single
        ' layer "1" added to the layer list below.
        pubCountImportExtents = 0
        pubCountLayer = 1
        pubCountPoint = 0
        pubCountLine = 0
        pubCountArea = 0
        pubCountData = 0
        pubCountSchema = 0
        pubCountMultiPoint = 0
        pubCountMultiLine = 0
        pubCountMultiLine2 = 0
        pubCountMultiArea = 0
        pubCountMultiArea2 = 0
        pubCountText = 0

        pubPlotPoint.Clear()
        pubPlotLine.Clear()
        pubPlotArea.Clear()
        pubPlotText.Clear()
        pubPlotData.Clear()
        pubDataSchema.Clear()

        ' Run after the lists are cleared and before any reader adds records, so each reader
        ' starts from the state these routines set up.
        initPoints(0)
        initLines(0)
        initAreas(0)
        initText(0)
        initData(0)
        initSchema(0)

        pubActiveDigitzer = enumDIGITIZER.Off
        ' The digitizer and hatch enum values are used directly as combo indices, while colour,
        ' point size and line type are numbered from 1 and so are lowered by one.
        frmplot.ComboBoxDigitizer.SelectedIndex = pubActiveDigitzer
        frmplot.LabelToolFunction.Text = pubDigitizer(pubActiveDigitzer)
        pubActiveColor = 1
        frmplot.ComboBoxColor.SelectedIndex = pubActiveColor - 1
        pubActivePSize = 3
        frmplot.ComboBoxPSize.SelectedIndex = pubActivePSize - 1
        pubActiveLinTyp = enumLINTYP.solid
        frmplot.ComboBoxLineType.SelectedIndex = pubActiveLinTyp - 1
        pubGetActiveML = True
        pubActiveAreaHatch = enumAREAHATCH.noHatchSolid
        frmplot.ComboBoxAreaHatch.SelectedIndex = pubActiveAreaHatch

        pubActiveLayer = 1
        pubActiveClass = 0

        pubCRSMainTyp = enumCRStyp.CRStGeographic
        pubCRSInOutTyp = enumCRStyp.CRStGeographic
        pubCRSMainL0 = 0
        pubCRSInOutL0 = 0
        pubCRSMainDatum = enumCRSdatum.CRSwgs84
        pubCRSInOutDatum = enumCRSdatum.CRSwgs84
        pubCRSMainProj = 1
        pubCRSInOutProj = 1
        pubCRSMainUnit = enumCRSunit.CRSdeg
        pubCRSInOutUnit = enumCRSunit.CRSdeg

        ' World extent in degrees: longitude -180 to 180 and latitude -90 to 90, with no height
        ' range.
        pubMAT.xmin = -180.0
        pubMAT.xmax = +180.0
        pubMAT.ymin = -90.0
        pubMAT.ymax = +90.0
        pubMAT.zmin = 0.0
        pubMAT.zmax = 0.0

        objgr.Clear(Color.White)

        frmplot.CheckedListBoxLayer.Items.Clear()
        frmplot.CheckedListBoxLayer.Items.Add("1")
        ' Checks the only layer entry, index 0, since pubActiveLayer is 1.
        frmplot.CheckedListBoxLayer.SetItemChecked(pubActiveLayer - 1, True)
        frmplot.CheckedListBoxClass.Items.Clear()

        frmplot.LabelCStypeText.Text = pubCRStyp(pubCRSMainTyp)
        frmplot.LabelCSdatumText.Text = pubCRSdatum(pubCRSMainDatum)
        frmplot.LabelCSunitText.Text = pubCRSunit(pubCRSMainUnit)

        pubShowGrid = False
        pubPlotContourLevels = False
        pubCRSInOutTyp = enumCRStyp.CRStGeographic
        pubCRSInOutUnit = enumCRSunit.CRSdeg
        pubCRSInOutDatum = enumCRSdatum.CRSwgs84
        pubCRSMainTyp = enumCRStyp.CRStGeographic
        pubCRSMainUnit = enumCRSunit.CRSdeg
        pubCRSMainDatum = enumCRSdatum.CRSwgs84

        frmatlasview.RichTextBoxDataLoad.Text = "Loading countries.shp" + vbCrLf
        fName1 = pubDataDir + "\countries.shp"
        ' The active colour is set before each read: 11 for countries, 3 for lakes, 4 for rivers,
        ' and the XML read keeps 4.
        pubActiveColor = 11
        ' initDone is cleared for the duration of each read and set again before the redraw that
        ' follows.
        initDone = False
        res = readShape(fName1, False)
        initDone = True

        ' Redrawing after each dataset lets the view fill up step by step, and the scale label
        ' follows calScale(0).
        objgr.Clear(Color.White)
        plotall(0)
        frmplot.LabelScaleText.Text = "1:" + calScale(0).ToString

        frmatlasview.RichTextBoxDataLoad.Text += "Loading 50m_lakes.shp" + vbCrLf
        fName2 = pubDataDir + "\50m_lakes.shp"
        pubActiveColor = 3
        initDone = False
        res = readShape(fName2, False)
        initDone = True

        objgr.Clear(Color.White)
        plotall(0)
        frmplot.LabelScaleText.Text = "1:" + calScale(0).ToString

        frmatlasview.RichTextBoxDataLoad.Text += "Loading 50m_rivers_lake_centerlines.shp" + vbCrLf
        fName3 = pubDataDir + "\50m_rivers_lake_centerlines.shp"
        pubActiveColor = 4
        initDone = False
        res = readShape(fName3, False)
        initDone = True

        objgr.Clear(Color.White)
        plotall(0)
        frmplot.LabelScaleText.Text = "1:" + calScale(0).ToString

        frmatlasview.RichTextBoxDataLoad.Text += "Loading openCartoDBworld.xml" + vbCrLf
        fName4 = pubDataDir + "\openCartoDBworld.xml"
        initDone = False
        res = readOpenCartoDBxml(fName4, False)
        initDone = True

        objgr.Clear(Color.White)
        plotall(0)
        frmplot.LabelScaleText.Text = "1:" + calScale(0).ToString

        frmatlasview.RichTextBoxDataLoad.Text += "Loading Done!" + vbCrLf
        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            MsgBox("Atlas Viewer hat alle Datenbestände geladen!", MsgBoxStyle.Information, "Fertig")
        Else
            MsgBox("Atlas Viewer has loaded all Datasets!", MsgBoxStyle.Information, "Done")
        End If

        ' pubAtlasImport is set only after all four reads have been made.
        pubAtlasImport = True
        loadAtlasData = True
    End Function
    ''' <summary>
    ''' Fills the six atlas name lists from the loaded data records without repeating names, then
    ''' sorts them. Each list first receives an empty entry, which Sort keeps first because the
    ''' empty string sorts before every other name.
    ''' </summary>
    Public Function getAtlasDataNames(ByVal arg As Integer) As Boolean
        Dim zeilenStr As String
        Dim schemaIndex, i As Long
        Dim schemaAttr, attIndex, maxAttIndex, j As Integer

        pubAtlasListCountries.Add("")
        pubAtlasListLakes.Add("")
        pubAtlasListRivers.Add("")
        pubAtlasListCities.Add("")
        pubAtlasListPeaks.Add("")
        pubAtlasListSanctuaries.Add("")

        ' Looks up the column named "name" in the record's schema and falls back to "name1". If
        ' neither exists, attIndex stays 0 and attr(0) is taken as the name.
        For i = 1 To pubCountData
            schemaIndex = pubPlotData(i).cls
            attIndex = 0
            maxAttIndex = pubDataSchema(schemaIndex).aNames(0)
            For j = 1 To maxAttIndex
                If pubDataSchema(schemaIndex).aNames(j) = "name" Then
                    attIndex = j
                    Exit For
                End If
            Next
            If attIndex = 0 Then
                maxAttIndex = pubDataSchema(schemaIndex).aNames(0)
                For j = 1 To maxAttIndex
                    If pubDataSchema(schemaIndex).aNames(j) = "name1" Then
                        attIndex = j
                        Exit For
                    End If
                Next
            End If
            ' schemaAttr is the position of the first schema whose name equals that of the
            ' record's schema, so records of schemas that share a name are grouped together.
            ' Positions 1 to 6 go to countries, lakes, rivers, cities, peaks and sanctuaries, and
            ' any other position is ignored. For example, a record of schema 5 whose name matches
            ' schema 2 goes to the lakes list.
            schemaAttr = 0
            For j = 1 To pubCountSchema
                If pubDataSchema(schemaIndex).name = pubDataSchema(j).name Then
                    schemaAttr = j
                    Exit For
                End If
            Next

            If schemaAttr = 1 Then
                zeilenStr = pubPlotData(i).attr(attIndex)
                ' Contains scans the list, which keeps each name only once in its list.
                If Not pubAtlasListCountries.Contains(zeilenStr) Then
                    pubAtlasListCountries.Add(zeilenStr)
                End If
            ElseIf schemaAttr = 2 Then
                zeilenStr = pubPlotData(i).attr(attIndex)
                If Not pubAtlasListLakes.Contains(zeilenStr) Then
                    pubAtlasListLakes.Add(zeilenStr)
                End If
            ElseIf schemaAttr = 3 Then
                zeilenStr = pubPlotData(i).attr(attIndex)
                If Not pubAtlasListRivers.Contains(zeilenStr) Then
                    pubAtlasListRivers.Add(zeilenStr)
                End If
            ElseIf schemaAttr = 4 Then
                zeilenStr = pubPlotData(i).attr(attIndex)
                If Not pubAtlasListCities.Contains(zeilenStr) Then
                    pubAtlasListCities.Add(zeilenStr)
                End If
            ElseIf schemaAttr = 5 Then
                zeilenStr = pubPlotData(i).attr(attIndex)
                If Not pubAtlasListPeaks.Contains(zeilenStr) Then
                    pubAtlasListPeaks.Add(zeilenStr)
                End If
            ElseIf schemaAttr = 6 Then
                zeilenStr = pubPlotData(i).attr(attIndex)
                If Not pubAtlasListSanctuaries.Contains(zeilenStr) Then
                    pubAtlasListSanctuaries.Add(zeilenStr)
                End If
            End If
        Next
        pubAtlasListCountries.Sort()
        pubAtlasListLakes.Sort()
        pubAtlasListRivers.Sort()
        pubAtlasListCities.Sort()
        pubAtlasListPeaks.Sort()
        pubAtlasListSanctuaries.Sort()
        ' Overwrites the load log rather than appending to it.
        frmatlasview.RichTextBoxDataLoad.Text = "Feature Names extracted" + vbCrLf
        getAtlasDataNames = True
    End Function

    ''' <summary>
    ''' Same reset as loadAtlasData, then reads coastlines, land boundaries, lakes and rivers, in
    ''' that order, with colours 11, 11, 3 and 3, redrawing after each. No log lines are written per
    ''' dataset, and pubAtlasImport is not set. Returns True whatever the readers return.
    ''' </summary>
    Public Function loadWorldBasedata(ByVal arg As Integer) As Boolean
        Dim fName1, fName2, fName3, fName5 As String
        Dim res As Boolean

        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            MsgBox("Einige Basis-Datenbestände werden geladen. Bitte bestätigen Sie die Meldungen!", MsgBoxStyle.Information, "Laden")
        Else
            MsgBox("Some Base Datasets are loaded. Please confirm the Messages!", MsgBoxStyle.Information, "Load")
        End If
        pubCountImportExtents = 0
        pubCountLayer = 1
        pubCountPoint = 0
        pubCountLine = 0
        pubCountArea = 0
        pubCountData = 0
        pubCountSchema = 0
        pubCountMultiPoint = 0
        pubCountMultiLine = 0
        pubCountMultiLine2 = 0
        pubCountMultiArea = 0
        pubCountMultiArea2 = 0
        pubCountText = 0

        pubPlotPoint.Clear()
        pubPlotLine.Clear()
        pubPlotArea.Clear()
        pubPlotText.Clear()
        pubPlotData.Clear()
        pubDataSchema.Clear()

        initPoints(0)
        initLines(0)
        initAreas(0)
        initText(0)
        initData(0)
        initSchema(0)

        pubActiveDigitzer = enumDIGITIZER.Off
        frmplot.ComboBoxDigitizer.SelectedIndex = pubActiveDigitzer
        frmplot.LabelToolFunction.Text = pubDigitizer(pubActiveDigitzer)
        pubActiveColor = 1
        frmplot.ComboBoxColor.SelectedIndex = pubActiveColor - 1
        pubActivePSize = 3
        frmplot.ComboBoxPSize.SelectedIndex = pubActivePSize - 1
        pubActiveLinTyp = enumLINTYP.solid
        frmplot.ComboBoxLineType.SelectedIndex = pubActiveLinTyp - 1
        pubGetActiveML = True
        pubActiveAreaHatch = enumAREAHATCH.noHatchSolid
        frmplot.ComboBoxAreaHatch.SelectedIndex = pubActiveAreaHatch

        pubActiveLayer = 1
        pubActiveClass = 0

        pubCRSMainTyp = enumCRStyp.CRStGeographic
        pubCRSInOutTyp = enumCRStyp.CRStGeographic
        pubCRSMainL0 = 0
        pubCRSInOutL0 = 0
        pubCRSMainDatum = enumCRSdatum.CRSwgs84
        pubCRSInOutDatum = enumCRSdatum.CRSwgs84
        pubCRSMainProj = 1
        pubCRSInOutProj = 1
        pubCRSMainUnit = enumCRSunit.CRSdeg
        pubCRSInOutUnit = enumCRSunit.CRSdeg

        pubMAT.xmin = -180.0
        pubMAT.xmax = +180.0
        pubMAT.ymin = -90.0
        pubMAT.ymax = +90.0
        pubMAT.zmin = 0.0
        pubMAT.zmax = 0.0

        objgr.Clear(Color.White)

        frmplot.CheckedListBoxLayer.Items.Clear()
        frmplot.CheckedListBoxLayer.Items.Add("1")
        frmplot.CheckedListBoxLayer.SetItemChecked(pubActiveLayer - 1, True)
        frmplot.CheckedListBoxClass.Items.Clear()

        frmplot.LabelCStypeText.Text = pubCRStyp(pubCRSMainTyp)
        frmplot.LabelCSdatumText.Text = pubCRSdatum(pubCRSMainDatum)
        frmplot.LabelCSunitText.Text = pubCRSunit(pubCRSMainUnit)

        pubShowGrid = False
        pubPlotContourLevels = False
        pubCRSInOutTyp = enumCRStyp.CRStGeographic
        pubCRSInOutUnit = enumCRSunit.CRSdeg
        pubCRSInOutDatum = enumCRSdatum.CRSwgs84
        pubCRSMainTyp = enumCRStyp.CRStGeographic
        pubCRSMainUnit = enumCRSunit.CRSdeg
        pubCRSMainDatum = enumCRSdatum.CRSwgs84


        ' Coastlines are read and drawn first, so the later layers are drawn over them in each
        ' redraw.
        fName1 = pubDataDir + "\50m_coastline.shp"
        pubActiveColor = 11
        initDone = False
        res = readShape(fName1, False)
        initDone = True

        objgr.Clear(Color.White)
        plotall(0)
        frmplot.LabelScaleText.Text = "1:" + calScale(0).ToString

        fName5 = pubDataDir + "\ne_50m_admin_0_boundary_lines_land.shp"
        pubActiveColor = 11
        initDone = False
        res = readShape(fName5, False)
        initDone = True

        objgr.Clear(Color.White)
        plotall(0)
        frmplot.LabelScaleText.Text = "1:" + calScale(0).ToString

        fName2 = pubDataDir + "\50m_lakes.shp"
        pubActiveColor = 3
        initDone = False
        res = readShape(fName2, False)
        initDone = True

        objgr.Clear(Color.White)
        plotall(0)
        frmplot.LabelScaleText.Text = "1:" + calScale(0).ToString

        fName3 = pubDataDir + "\50m_rivers_lake_centerlines.shp"
        pubActiveColor = 3
        initDone = False
        res = readShape(fName3, False)
        initDone = True

        objgr.Clear(Color.White)
        plotall(0)
        frmplot.LabelScaleText.Text = "1:" + calScale(0).ToString

        ' Appended to whatever text the log already holds, since this routine does not reset it.
        frmatlasview.RichTextBoxDataLoad.Text += "Loading Done!" + vbCrLf
        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            MsgBox("Wetter Viewer hat alle Basis-Datenbestände geladen!", MsgBoxStyle.Information, "Fertig")
        Else
            MsgBox("Weather Viewer has loaded all Base datasets!", MsgBoxStyle.Information, "Done")
        End If

        loadWorldBasedata = True
    End Function

End Module

' Handles the main form's tool and settings menu clicks and the status labels that mirror them.
' Most tool dialogs share one preamble: it switches off digitizing, attribute access, zooming and
' the topo scale, then creates a fresh form, calls setLanguage(0) and shows it. The surveying
' dialogs run that preamble through openSurveying with a mode value. Display toggles flip shared
' plot flags, recolour a label green or salmon, and redraw through plotall(0). Settings items
' prompt with InputBox and loop until the value is in range or the box returns empty, then store
' it in a shared pub variable; most Redim items also reallocate shared arrays.
Option Strict Off
Option Explicit On

Imports System.Math
Imports System.IO
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices.Marshal
Imports System.Drawing.Printing
Imports System.Windows.Forms
Partial Public Class FormJalreTra

    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Resets the map tool state, then opens a new contour-lines dialog.
    ''' ComboBoxDigitizer.SelectedIndex takes the enum value directly, so enumDIGITIZER.Off must
    ''' also be a valid list index, and the label text is looked up in pubDigitizer by that same
    ''' value.
    ''' </summary>
    Private Sub ContourLinesCalcToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContourLinesCalcToolStripMenuItem.Click
        ' activate Height Contour Lines Dialogue
        ' activate Digitizer Tool
        pubActiveDigitzer = enumDIGITIZER.Off
        ComboBoxDigitizer.SelectedIndex = pubActiveDigitzer
        LabelToolFunction.Text = pubDigitizer(pubActiveDigitzer)
        ' deactivate all data access
        pubActiveData = enumDATA.AttrOff
        pubZoomState = enumZOOM.ZoomOff
        ' activate the topo scale
        pubActiveTopo = enumTOPO.TOPOOff
        ' Call Initiation of Contour Lines Form
        frmcontlin = Nothing
        ' Each click builds a new instance and replaces the frmcontlin reference. setLanguage(0)
        ' runs after the form object exists and before Show.
        frmcontlin = New FormContourLines()
        setLanguage(0)

        frmcontlin.Show()

    End Sub

    ''' <summary>
    ''' Same reset sequence as the contour-lines handler, ending with a fresh contour-calculation
    ''' form held in frmcontour.
    ''' </summary>
    Private Sub ContourLevelsCalcToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContourLevelsCalcToolStripMenuItem.Click
        ' activate Height Contour Calculation Dialogue
        ' activate Digitizer Tool
        pubActiveDigitzer = enumDIGITIZER.Off
        ComboBoxDigitizer.SelectedIndex = pubActiveDigitzer
        LabelToolFunction.Text = pubDigitizer(pubActiveDigitzer)
        ' deactivate all data access
        pubActiveData = enumDATA.AttrOff
        pubZoomState = enumZOOM.ZoomOff
        ' activate the topo scale
        pubActiveTopo = enumTOPO.TOPOOff
        ' Call Initiation of Contour Calculation Form
        frmcontour = Nothing
        frmcontour = New FormContour()
        setLanguage(0)

        frmcontour.Show()

    End Sub

    ''' <summary>
    ''' Same reset sequence, then a new profile form is stored in frmprofile and shown; a form
    ''' opened by an earlier click is not closed here.
    ''' </summary>
    Private Sub HeightProfileCalcToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles HeightProfileCalcToolStripMenuItem.Click
        ' activate Height Profile Calculation Dialogue
        ' activate Digitizer Tool
        pubActiveDigitzer = enumDIGITIZER.Off
        ComboBoxDigitizer.SelectedIndex = pubActiveDigitzer
        LabelToolFunction.Text = pubDigitizer(pubActiveDigitzer)
        ' deactivate all data access
        pubActiveData = enumDATA.AttrOff
        pubZoomState = enumZOOM.ZoomOff
        ' activate the topo scale
        pubActiveTopo = enumTOPO.TOPOOff
        ' Call Initiation of Height Profile Calculation Form
        frmprofile = Nothing
        frmprofile = New FormProfile()
        setLanguage(0)

        frmprofile.Show()

    End Sub

    ''' <summary>
    ''' Shows a surveying form in mode enumVK after the map state is reset as for the other tool
    ''' forms; its Tag gives pubActiveVK again whenever the mouse enters it.
    ''' </summary>
    Private Sub openSurveying(ByVal frm As Form, ByVal mode As Integer)
        pubActiveDigitzer = enumDIGITIZER.Off
        ComboBoxDigitizer.SelectedIndex = pubActiveDigitzer
        LabelToolFunction.Text = pubDigitizer(pubActiveDigitzer)
        pubActiveData = enumDATA.AttrOff
        pubZoomState = enumZOOM.ZoomOff
        pubActiveTopo = enumTOPO.TOPOOff
        pubActiveVK = mode
        frm.Tag = mode
        setLanguage(0)
        frm.Show()
    End Sub

    ''' <summary>
    ''' Creates a new adjustment form on each click and hands it to openSurveying together with the
    ''' NetworkAdjustment mode.
    ''' </summary>
    Private Sub NetworkAdjustmentToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles NetworkAdjustmentToolStripMenuItem.Click
        frmnetzaus = New FormAusgleichung()
        openSurveying(frmnetzaus, enumVK.NetworkAdjustment)
    End Sub

    Private Sub FreeStationingMeasToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles FreeStationingMeasToolStripMenuItem.Click
        ' Open in the other mode: closing re-creates frmstation, so Load sets up this mode.
        If frmstation.Visible And CInt(frmstation.Tag) <> enumVK.StationingMeasure Then frmstation.Close()
        ' When frmstation is hidden or already in this mode, the existing instance is passed on
        ' unchanged and openSurveying only updates its mode and shows it.
        openSurveying(frmstation, enumVK.StationingMeasure)
    End Sub

    Private Sub FreeStationingPlanToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles FreeStationingPlanToolStripMenuItem.Click
        ' Tag is converted with CInt, so a form whose Tag is still Nothing compares as 0 against
        ' the stake-out mode.
        If frmstation.Visible And CInt(frmstation.Tag) <> enumVK.StationingStakeOut Then frmstation.Close()
        openSurveying(frmstation, enumVK.StationingStakeOut)
    End Sub

    Private Sub ArcSectionToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ArcSectionToolStripMenuItem.Click
        ' Arc, forward and backward sections all use FormVKSchnitte; each click builds a new
        ' instance in frmschnitt, and the three handlers differ only in the mode passed to
        ' openSurveying.
        frmschnitt = New FormVKSchnitte()
        openSurveying(frmschnitt, enumVK.ArcSection)
    End Sub

    Private Sub ForwardSectionToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ForwardSectionToolStripMenuItem.Click
        frmschnitt = New FormVKSchnitte()
        openSurveying(frmschnitt, enumVK.ForwardSection)
    End Sub

    Private Sub BackwardSectionToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BackwardSectionToolStripMenuItem.Click
        frmschnitt = New FormVKSchnitte()
        openSurveying(frmschnitt, enumVK.BackwardSection)
    End Sub

    Private Sub TraverseOneSidedToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TraverseOneSidedToolStripMenuItem.Click
        ' One-sided and two-sided traverses likewise share FormVKPolygone and differ only in the
        ' mode value.
        frmpolygon = New FormVKPolygone()
        openSurveying(frmpolygon, enumVK.TraverseOneSided)
    End Sub

    Private Sub TraverseTwoSidedToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TraverseTwoSidedToolStripMenuItem.Click
        frmpolygon = New FormVKPolygone()
        openSurveying(frmpolygon, enumVK.TraverseTwoSided)
    End Sub

    Private Sub RouteMarkedOutToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RouteMarkedOutToolStripMenuItem.Click
        ' Route stake-out uses its own form type with the RouteMarkeOutDev mode.
        frmvkroute = New FormVKroute()
        openSurveying(frmvkroute, enumVK.RouteMarkeOutDev)
    End Sub

    Private Sub ContourLevelsOnToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContourLevelsOnToolStripMenuItem.Click
        ' Plotting is switched on only once pubHCLinitDone is set. Otherwise the message is shown
        ' and pubPlotContourLevels keeps its previous value. The label is recoloured and the plot
        ' redrawn either way.
        If pubHCLinitDone Then
            pubPlotContourLevels = True
        Else
            MsgBox("No Height Contour Levels calculated yet!", MsgBoxStyle.Information, "Option not relevant")
        End If

        LabelContourLevels.BackColor = Color.LightSeaGreen
        plotall(0)
    End Sub

    Private Sub ContourLevelsOffToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContourLevelsOffToolStripMenuItem.Click
        ' Switching off has no precondition; the salmon label marks the off state.
        pubPlotContourLevels = False
        LabelContourLevels.BackColor = Color.LightSalmon
        plotall(0)

    End Sub


    ''' <summary>
    ''' The label acts as a toggle with the same rules as the two menu items. From off it tries to
    ''' switch on, subject to pubHCLinitDone; from on it switches off. It then redraws.
    ''' </summary>
    Private Sub LabelContourLevels_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LabelContourLevels.Click
        If Not pubPlotContourLevels Then
            If pubHCLinitDone Then
                pubPlotContourLevels = True
            Else
                MsgBox("No Height Contour Levels calculated yet!", MsgBoxStyle.Information, "Option not relevant")
            End If
            LabelContourLevels.BackColor = Color.LightSeaGreen
        Else
            pubPlotContourLevels = False
            LabelContourLevels.BackColor = Color.LightSalmon
        End If
        plotall(0)
    End Sub


    ''' <summary>
    ''' Same tool reset as the contour dialogs, then a fresh icon-manager form in frmiconman.
    ''' </summary>
    Private Sub IconManagerToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles IconManagerToolStripMenuItem.Click
        ' activate Icon Management Dialogue
        ' activate Digitizer Tool
        pubActiveDigitzer = enumDIGITIZER.Off
        ComboBoxDigitizer.SelectedIndex = pubActiveDigitzer
        LabelToolFunction.Text = pubDigitizer(pubActiveDigitzer)
        ' deactivate all data access
        pubActiveData = enumDATA.AttrOff
        pubZoomState = enumZOOM.ZoomOff
        ' activate the topo scale
        pubActiveTopo = enumTOPO.TOPOOff
        ' Call Initiation of Icon Management Form
        frmiconman = Nothing
        frmiconman = New FormIconManager()
        setLanguage(0)

        frmiconman.Show()
    End Sub

    ''' <summary>
    ''' Unlike contour levels, icons need no precondition to be switched on; the label colour tracks
    ''' pubPlotIcons.
    ''' </summary>
    Private Sub IconsOnToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles IconsOnToolStripMenuItem.Click
        '  Icons plotten
        pubPlotIcons = True
        LabelPointIcons.BackColor = Color.LightSeaGreen
        plotall(0)
    End Sub

    Private Sub IconsOffToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles IconsOffToolStripMenuItem.Click
        '  Icons nicht mehr plotten
        pubPlotIcons = False
        LabelPointIcons.BackColor = Color.LightSalmon
        plotall(0)

    End Sub

    ''' <summary>
    ''' Each click on the status label inverts pubPlotIcons, recolours the label to match and
    ''' redraws.
    ''' </summary>
    Private Sub LabelPointIcons_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LabelPointIcons.Click
        If Not pubPlotIcons Then
            pubPlotIcons = True
            LabelPointIcons.BackColor = Color.LightSeaGreen
        Else
            pubPlotIcons = False
            LabelPointIcons.BackColor = Color.LightSalmon
        End If
        plotall(0)
    End Sub

    ''' <summary>
    ''' Same reset sequence, then a new style-editor form in frmstyleedit.
    ''' </summary>
    Private Sub StyleEditorToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StyleEditorToolStripMenuItem.Click
        ' activate Style Editor Form
        ' activate Digitizer Tool
        pubActiveDigitzer = enumDIGITIZER.Off
        ComboBoxDigitizer.SelectedIndex = pubActiveDigitzer
        LabelToolFunction.Text = pubDigitizer(pubActiveDigitzer)
        ' deactivate all data access
        pubActiveData = enumDATA.AttrOff
        pubZoomState = enumZOOM.ZoomOff
        ' activate the topo scale
        pubActiveTopo = enumTOPO.TOPOOff
        ' Call Initiation of Style Editor Form
        frmstyleedit = Nothing
        frmstyleedit = New FormStyleEditor()
        setLanguage(0)

        frmstyleedit.Show()
    End Sub

    ''' <summary>
    ''' Opens the atlas viewer and, unless atlas data were already imported, offers to replace the
    ''' current data and builds the thematic text layers. Only a Yes answer continues; No or Cancel
    ''' close the viewer that was just shown.
    ''' </summary>
    Private Sub AtlasViewerToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AtlasViewerToolStripMenuItem.Click
        ' Lade Atlasdaten
        ' activate Digitizer Tool
        pubActiveDigitzer = enumDIGITIZER.Off
        ComboBoxDigitizer.SelectedIndex = pubActiveDigitzer
        LabelToolFunction.Text = pubDigitizer(pubActiveDigitzer)
        ' deactivate all data access
        pubActiveData = enumDATA.AttrOff
        pubZoomState = enumZOOM.ZoomOff
        ' activate the topo scale
        pubActiveTopo = enumTOPO.TOPOOff
        ' Call Initiation of Atlas Viewer Form
        frmatlasview = Nothing
        frmatlasview = New FormAtlasViewer()
        setLanguage(0)

        frmatlasview.Show()
        ' When pubAtlasImport is already True the whole load is skipped. Only the control enabling
        ' at the end runs, based on the pubAtlasTexts value left by the earlier load.
        If Not pubAtlasImport Then
            Dim resp
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                resp = MsgBox("Wollen Sie den vorhandenen Datenbestand aus dem Speicher entfernen?", MsgBoxStyle.YesNoCancel, "Neu")
            Else
                resp = MsgBox("Do you want to delete the displayed Data from JalreTra?", MsgBoxStyle.YesNoCancel, "New")
            End If
            If resp = MsgBoxResult.No Or resp = MsgBoxResult.Cancel Then
                frmatlasview.Close()
                Exit Sub
            End If

            ' Icons stay hidden during the load and are switched back on only after all the text
            ' layers below are built.
            pubPlotIcons = False

            ' okNames is only assigned when okData is True. It stays False after a failed load, so
            ' the text block is skipped.
            Dim okData As Boolean = loadAtlasData(0)
            Dim okNames As Boolean
            If okData Then
                okNames = getAtlasDataNames(0)

            End If

            ' Cleared before the load so that a failed load leaves the viewer's query controls
            ' disabled further down.
            pubAtlasTexts = False
            If okData And okNames Then
                ' create Caps Lock Thematic Text for Capitals
                Dim res0 As Long
                Dim res1 As Long
                Dim res2 As Long
                ' Each block follows one pattern: select features with queryAttribute, save a
                ' named layer, build texts in layer pubCountLayer from the selection, then
                ' unselect so the next query starts from an empty selection.
                res0 = queryAttribute(2, 4, 1, 3, "#001", -2, False)
                res1 = saveLayer("Capitals")
                res2 = createTextSelected(1, 4, 2, 1, 4, 1, 1, 0, pubCountLayer)
                unselect(0)
                ' Create Capitals and Big Cities Texts
                res0 = queryAttribute(2, 4, 5, 2, "1000000", -2, False)
                res1 = saveLayer("BigCities")
                ' pubCountLayer is used as the number of the layer just saved. Its entry in
                ' CheckedListBoxLayer sits one lower because the list box is zero-based. Both are
                ' switched off so the layer starts hidden, while the Capitals layer above stays
                ' visible.
                pubLayerOnOff(pubCountLayer) = False
                frmplot.CheckedListBoxLayer.SetItemChecked(pubCountLayer - 1, False)
                res2 = createTextSelected(1, 4, 2, 1, 4, 1, 1, 0, pubCountLayer)
                unselect(0)

                ' All cities
                res1 = saveLayer("AllCities")
                pubLayerOnOff(pubCountLayer) = False
                frmplot.CheckedListBoxLayer.SetItemChecked(pubCountLayer - 1, False)
                ' AllCities texts come from createText rather than createTextSelected, so no query
                ' precedes this block and no unselect follows it.
                res2 = createText(1, 4, 2, 1, 4, 1, 1, 0, pubCountLayer)

                ' Peaks
                res1 = saveLayer("PeaksNames")
                pubLayerOnOff(pubCountLayer) = False
                frmplot.CheckedListBoxLayer.SetItemChecked(pubCountLayer - 1, False)
                res2 = createText(1, 5, 2, 7, 4, 1, -1, 0, pubCountLayer)

                ' PeaksHeights is not switched off, so it starts visible; its createText call
                ' differs from PeaksNames in the third, sixth and seventh arguments.
                res1 = saveLayer("PeaksHeights")
                res2 = createText(1, 5, 6, 7, 4, 0, 1, 0, pubCountLayer)

                ' Religious Places
                res1 = saveLayer("Sanctuaries")
                pubLayerOnOff(pubCountLayer) = False
                frmplot.CheckedListBoxLayer.SetItemChecked(pubCountLayer - 1, False)
                res2 = createText(1, 6, 2, 10, 4, 1, 1, 0, pubCountLayer)
                ' Progress lines are appended to the viewer's load log in order, the last one
                ' marking completion.
                With frmatlasview.RichTextBoxDataLoad
                    .Text = .Text + "Feature Texts created" + vbCrLf
                End With
                With frmatlasview.RichTextBoxDataLoad
                    .Text = .Text + "Ready!" + vbCrLf
                End With
                pubPlotIcons = True
                pubAtlasTexts = True
            End If
        End If

        ' The query, name-list and zoom controls are enabled only when text layers exist, either
        ' from this call or from an earlier import.
        If pubAtlasTexts Then
            frmatlasview.ButtonOpenQuery.Enabled = True
            frmatlasview.ComboBoxFeatureCateg.Enabled = True
            frmatlasview.ComboBoxNameList.Enabled = True
            frmatlasview.ButtonZoomToResult.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Asks whether to replace the current data, warns that a download follows, asks for an airport
    ''' count, then loads the world base data before the weather data. Only Yes proceeds past the
    ''' first question.
    ''' </summary>
    Private Sub WeatherViewerToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WeatherViewerToolStripMenuItem.Click
        ' Lade Wetterdaten
        Dim ergebnis As Boolean
        Dim numins As String
        Dim resp
        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            resp = MsgBox("Wollen Sie den vorhandenen Datenbestand aus dem Speicher entfernen?", MsgBoxStyle.YesNoCancel, "Neu")
        Else
            resp = MsgBox("Do you want to delete the displayed Data from JalreTra?", MsgBoxStyle.YesNoCancel, "New")
        End If
        If resp = MsgBoxResult.No Or resp = MsgBoxResult.Cancel Then
            Exit Sub
        End If

        ' Inform user about the download
        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            MsgBox("Es muessen Daten aus dem Internet geladen werden. Bitte öffnen Sie Ihre Web-Verbindung!", MsgBoxStyle.Information, "Verteilte Daten")
        Else
            MsgBox("Data from the Internet have to be downloaded. Please open your Internet Connection!", MsgBoxStyle.Information, "Distributed Data")
        End If

        ' determine db for query
        Dim airportCount As Integer = -1
        Dim maxAirports As Integer = 105
        ' Re-prompts until the count is between 1 and 105. Val reads only the leading number, so
        ' "200" and "abc" (0) both re-prompt, "40 airports" gives 40, and an empty answer, as from
        ' Cancel, leaves without loading anything.
        While airportCount <= 0 Or airportCount > maxAirports
            ' query user input
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                numins = InputBox("Bitte Anzahl Flughäfen eingeben (max. " + CStr(maxAirports) + ")!", "Anzahl Datensätze", "50")
            Else
                numins = InputBox("Please enter Number of Airports (max. " + CStr(maxAirports) + ")!", "Number of Datasets", "50")

            End If

            If numins = "" Then
                Exit Sub
            End If
            airportCount = CLng(Val(numins))
        End While

        ' Base data are loaded first and weather data for airportCount airports second; the
        ' Boolean results do not change what follows.
        ergebnis = loadWorldBasedata(0)
        ergebnis = getWeatherData(airportCount)

    End Sub


    ''' <summary>
    ''' Writes a project overview text file named after the configuration file, or neu.txt when no
    ''' configuration file is set.
    ''' </summary>
    Private Sub ProjectOverviewToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ProjectOverviewToolStripMenuItem.Click
        ' make Project Overview Text
        Dim ergebnis As Boolean
        Dim filename As String = ""

        If cfgFile = "" Then
            filename = "neu.txt"
        Else
            ' Drops the extension and the three characters before it. For "projcfg.xml" the dot is
            ' at index 7, so Substring(0, 4) gives "proj" and the file becomes "proj.txt". Any
            ' folder part is kept. The name needs a dot with at least three characters before it.
            filename = cfgFile.Substring(0, cfgFile.LastIndexOf(".") - 3) + ".txt"
        End If
        ergebnis = makeContents(filename)
        ' The confirmation appears only when makeContents returns True; a False result gives no
        ' message here.
        If ergebnis Then
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                MsgBox("Die Datei " + filename + " wurde erzeugt!", MsgBoxStyle.Information, "Übersicht")
            Else
                MsgBox("File " + filename + " was created!", MsgBoxStyle.Information, "Overview")
            End If
        End If

    End Sub


    ''' <summary>
    ''' Starts at -1 to force the first prompt and repeats until a positive whole number is given;
    ''' the current pubEqualPoint is offered as the default. Val ignores trailing text and CInt
    ''' rounds, so "7px" gives 7, while "0.4" gives 0 and prompts again.
    ''' </summary>
    Private Sub CaptureRadiusToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CaptureRadiusToolStripMenuItem.Click
        ' Screen Radius Eingabe
        Dim number As Integer
        Dim numins As String
        ' define Screen Radius
        number = -1
        While number <= 0
            ' query user input
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                numins = InputBox("Bitte Fang-Radius in Bildschirm-Einheiten (Pixel) eingeben (Default = 5)!", "Fang-Radius", pubEqualPoint.ToString)
            Else
                numins = InputBox("Please enter the Snap Radius in Screen Units (Pixel) (Default = 5)!", "Snap Radius", pubEqualPoint.ToString)

            End If
            If numins = "" Then
                Exit Sub
            End If
            number = CInt(Val(numins))
        End While
        pubEqualPoint = number

    End Sub

    ''' <summary>
    ''' Same loop as the snap radius, storing a positive zoom factor in pubZOOMscale; the prompt
    ''' offers the current value, which need not be 5.
    ''' </summary>
    Private Sub ZoomingFactorToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ZoomingFactorToolStripMenuItem.Click
        ' Zoomfaktor
        Dim number As Integer
        Dim numins As String
        ' define Zoomfactor
        number = -1
        While number <= 0
            ' query user input
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                numins = InputBox("Bitte Zoom-Faktor eingeben (Default = 5)!", "Zoom-Faktor", pubZOOMscale.ToString)
            Else
                numins = InputBox("Please enter Zooming Factor (Default = 5)!", "Zooming Factor", pubZOOMscale.ToString)

            End If
            If numins = "" Then
                Exit Sub
            End If
            number = CInt(Val(numins))
        End While
        pubZOOMscale = number

    End Sub

    ''' <summary>
    ''' Starting at 0 forces a prompt. The loop accepts whole numbers from -90 to 90 other than 0,
    ''' so "0" and "120" ask again, while "-30" is stored as -30.
    ''' </summary>
    Private Sub PoleDistToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PoleDistToolStripMenuItem.Click
        ' Poldistanz der Hauptbreite
        Dim number As Integer
        Dim numins As String
        ' define Pole Distance
        number = 0
        While Abs(number) > 90 Or Abs(number) = 0
            ' query user input
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                numins = InputBox("Bitte Poldistanz der Hauptbreite eingeben (Default = 45Grad)!" + vbCrLf + _
                "(SVG-Export bei Azimutal- und Kegelentwürfen)", _
                "Poldistanz der Hauptbreite", pubDelta0.ToString)
            Else
                numins = InputBox("Please enter Pole Distance of Central Latitude (Default = 45Degrees)!" + vbCrLf + _
                "(SVG Export for Azimutal and Cone Mapping Projections)", _
                "Pole Distance of Central Latitude", pubDelta0.ToString)

            End If
            If numins = "" Then
                Exit Sub
            End If
            number = CInt(Val(numins))
        End While
        pubDelta0 = number

    End Sub

    ''' <summary>
    ''' Starting at 360 forces a prompt. The loop ends once the absolute value is at most 180, so
    ''' "200" asks again and "-120" is stored. An empty answer keeps pubLambda0 unchanged.
    ''' </summary>
    Private Sub MainMeridianToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MainMeridianToolStripMenuItem.Click
        ' Länge des Hauptmeridians
        Dim number As Integer
        Dim numins As String
        ' define Longitude of Central Meridian
        number = 360
        While Abs(number) < -180 Or Abs(number) > 180
            ' query user input
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                numins = InputBox("Bitte Länge des Hauptmeridians eingeben (Default = 0Grad)!" + vbCrLf + _
                 "(SVG-Export bei Azimutal- und Kegelentwürfen)", _
                 "Länge Hauptmeridian", pubLambda0.ToString)
            Else
                numins = InputBox("Pleas enter Longitude of Central Meridian (Default = 0Degrees)!" + vbCrLf + _
                 "(SVG Export for Azimutal and Cone Mapping Projections)", _
                 "Longitude Central Meridian", pubLambda0.ToString)

            End If
            If numins = "" Then
                Exit Sub
            End If
            number = CInt(Val(numins))
        End While
        pubLambda0 = number

    End Sub


    Private Sub DataDirToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataDirToolStripMenuItem.Click
        '  Define a new data directory
        Dim dirIn As String
        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            ' The current folder is offered as the default, and the returned text is stored
            ' unchanged. Cancel returns "", which keeps the folder.
            dirIn = InputBox("Bitte Daten-Verzeichnis eintragen: ", "Daten-Verzeichnis festlegen", pubDataDir)
        Else
            dirIn = InputBox("Please type in Data Directory: ", "Define Data Directory", pubDataDir)
        End If
        If dirIn <> "" Then pubDataDir = dirIn

    End Sub

    ''' <summary>
    ''' Works like the data folder: the current pubNetzDir is offered, and any non-empty text
    ''' replaces it with no check that the folder exists.
    ''' </summary>
    Private Sub NetDataDirToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles NetDataDirToolStripMenuItem.Click
        '  Define a new net data directory
        Dim dirIn As String
        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            dirIn = InputBox("Bitte Netzdaten-Verzeichnis eintragen: ", "Netzdaten-Verzeichnis festlegen", pubNetzDir)
        Else
            dirIn = InputBox("Please type in Net Data Directory: ", "Define Net Data Directory", pubNetzDir)
        End If
        If dirIn <> "" Then pubNetzDir = dirIn

    End Sub

    ''' <summary>
    ''' Same pattern for pubIconDir: any non-empty text is stored as typed.
    ''' </summary>
    Private Sub IconDirToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles IconDirToolStripMenuItem.Click
        '  Define a new Icon directory
        Dim dirIn As String
        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            dirIn = InputBox("Bitte Icon-Verzeichnis eintragen: ", "Icon-Verzeichnis festlegen", pubIconDir)
        Else
            dirIn = InputBox("Please type in Icon Directory: ", "Define con Directory", pubIconDir)
        End If
        If dirIn <> "" Then pubIconDir = dirIn

    End Sub

    ''' <summary>
    ''' The two import-display items work as a pair: the chosen one turns green and the other
    ''' salmon. Both are reached through frmplot, and no redraw is started here.
    ''' </summary>
    Private Sub ImpDisActiveToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImpDisActiveToolStripMenuItem.Click
        pubShowImportElements = True
        frmplot.ImpDisActiveToolStripMenuItem.BackColor = Color.LightSeaGreen
        frmplot.ImpDisPassiveToolStripMenuItem.BackColor = Color.LightSalmon

    End Sub

    Private Sub ImpDisPassiveToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImpDisPassiveToolStripMenuItem.Click
        pubShowImportElements = False
        frmplot.ImpDisActiveToolStripMenuItem.BackColor = Color.LightSalmon
        frmplot.ImpDisPassiveToolStripMenuItem.BackColor = Color.LightSeaGreen

    End Sub


    ''' <summary>
    ''' Reallocates the colour arrays to a size given by the user. ReDim without Preserve creates
    ''' new arrays, so the stored colours are discarded and initColor(0) then runs on the new ones.
    ''' </summary>
    Private Sub RedimColorsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RedimColorsToolStripMenuItem.Click
        '  Redimensionate Properties of Color Dialog
        Dim OldPubSizeColor As Integer
        Dim numero As String
        Dim number As Integer = -1

        While number <= 0 Or number > Integer.MaxValue
            ' query user input
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                numero = InputBox("Bitte Anzahl speicherbarer Farben eingeben !", "Redim Farben", pubSizeColor.ToString)
            Else
                numero = InputBox("Please enter Number of Colors !", "Redim Colors", pubSizeColor.ToString)
            End If
            If numero = "" Then
                Exit Sub
            End If
            number = CInt(Val(numero))
        End While
        OldPubSizeColor = pubSizeColor
        pubSizeColor = number
        Try
            ' The arrays get upper bound pubSizeColor, so entering 64 gives 65 slots, indexed 0 to
            ' 64.
            ReDim pubColor(pubSizeColor)
            ReDim pubColors(pubSizeColor)
            initColor(0)
        Catch
            pubSizeColor = OldPubSizeColor
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                MsgBox("Redimensionierung konnte nicht ausgeführt werden!", MsgBoxStyle.Exclamation, "Redim Farben")
            Else
                MsgBox("Redimensioning could not be executed!", MsgBoxStyle.Exclamation, "Redim Colors")
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern for layers: pubLayer and pubLayerOnOff are rebuilt with upper bound
    ''' pubSizeLayer, and every entry starts at its type's default value.
    ''' </summary>
    Private Sub RedimLayersToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RedimLayersToolStripMenuItem.Click
        '  Redimensionate Layer Arrays
        Dim OldPubSizeLayer As Integer
        Dim numero As String
        Dim number As Integer = -1

        While number <= 0 Or number > Integer.MaxValue
            ' query user input
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                numero = InputBox("Bitte Anzahl speicherbarer Layer eingeben !", "Redim Layer", pubSizeLayer.ToString)
            Else
                numero = InputBox("Please enter Number of Layers !", "Redim Layers", pubSizeLayer.ToString)
            End If
            If numero = "" Then
                Exit Sub
            End If
            number = CInt(Val(numero))
        End While
        OldPubSizeLayer = pubSizeLayer
        pubSizeLayer = number
        Try
            ReDim pubLayer(pubSizeLayer)
            ReDim pubLayerOnOff(pubSizeLayer)
        Catch
            pubSizeLayer = OldPubSizeLayer
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                MsgBox("Redimensionierung konnte nicht ausgeführt werden!", MsgBoxStyle.Exclamation, "Redim Layer")
            Else
                MsgBox("Redimensioning could not be executed!", MsgBoxStyle.Exclamation, "Redim Layers")
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Only the stored count pubSizeSchemaImport changes in this handler, and no array is
    ''' reallocated here. The new size applies wherever that count is read later.
    ''' </summary>
    Private Sub RedimClassImportToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RedimClassImportToolStripMenuItem.Click
        '  Redimensionate Number of Import Classes - Objektarten beim Datenimport
        Dim OldPubSizeImport As Long
        Dim numero As String
        Dim number As Long = -1

        While number <= 0 Or number > Long.MaxValue
            ' query user input
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                numero = InputBox("Bitte Anzahl importierbarer Objektarten eingeben !", "Redim Import Objektarten", pubSizeSchemaImport.ToString)
            Else
                numero = InputBox("Please enter Number of importable Object Classes !", "Redim Import Object Classes", pubSizeSchemaImport.ToString)
            End If
            If numero = "" Then
                Exit Sub
            End If
            number = CLng(Val(numero))
        End While
        OldPubSizeImport = pubSizeSchemaImport
        pubSizeSchemaImport = number
    End Sub


    ''' <summary>
    ''' Resizes the attribute array of each data record from index 0 to pubCountData, discarding
    ''' their current attribute values. Records above pubCountData are not touched.
    ''' </summary>
    Private Sub RedimAttrPerClassToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RedimAttrPerClassToolStripMenuItem.Click
        '  Redimensionate Properties of Attribute Array
        Dim OldPubSizeData As Long
        Dim i As Long
        Dim numero As String
        Dim number As Long = -1

        While number <= 0 Or number > Long.MaxValue
            ' query user input
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                numero = InputBox("Bitte Anzahl speicherbarer Attribute eingeben !", "Redim Attribute", pubSizeData.ToString)
            Else
                numero = InputBox("Please enter Number of Attributes !", "Redim Attributes", pubSizeData.ToString)
            End If
            If numero = "" Then
                Exit Sub
            End If
            number = CLng(Val(numero))
        End While

        OldPubSizeData = pubSizeData
        pubSizeData = number
        Try
            ' Each record gets upper bound pubSizeData, so a size of 10 gives 11 attribute slots
            ' per record. A failure restores the size counter and reports it.
            For i = 0 To pubCountData
                ReDim pubPlotData(i).attr(pubSizeData)
            Next i
        Catch
            pubSizeData = OldPubSizeData
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                MsgBox("Redimensionierung konnte nicht ausgeführt werden!", MsgBoxStyle.Exclamation, "Redim Attribute")
            Else
                MsgBox("Redimensioning could not be executed!", MsgBoxStyle.Exclamation, "Redim Attributes")
            End If
        End Try
    End Sub

End Class

Imports System.IO
Imports System.Math
Imports System.Threading.Thread
Imports JalreTra.ModuleDataExchange
Imports JalreTra.ModuleBaseGeod

Partial Public Class FormJalreTra
    Inherits System.Windows.Forms.Form

#Region "Windows Einstellungen"


    Private Sub FormJalreTra_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '-Splash Start
        '-----------------------------------
        'create a new splash screen
        frmSplash = New FormSplash
        frmSplash.StartPosition = FormStartPosition.CenterScreen
        frmSplash.Show()
        ' Load blocks the message loop until it returns, so DoEvents is needed to paint the splash
        ' now; without it the splash stays blank for the whole initialisation.
        Application.DoEvents()
        '-----------------------------------

        '-Form Start
        initDone = False
        ' Timer1_Tick only draws once initDone is True, so it stays False until the very end of
        ' this handler. frmplot must point at this form before any frmplot. access below.
        frmplot = Me
        frmquery = New FormAbfrage
        frmattr = New FormAttribute
        frmlimits = New FormLimiten
        frmclass = New FormObjektart
        frmrefsys = New FormRefSystem
        frmtreeview = New FormSchTreeView
        frmtext = New FormText
        frmtopo = New FormTopoAnalyse
        frmpolygon = New FormVKPolygone
        frmschnitt = New FormVKSchnitte
        frmstation = New FormVKtransform
        frmvkroute = New FormVKroute
        frmcontour = New FormContour
        frmcontlin = New FormContourLines
        frmprofile = New FormProfile
        frmnetzaus = New FormAusgleichung
        frmgetcsv = New FormGetCSV
        frmiconman = New FormIconManager
        frmstyleedit = New FormStyleEditor
        frmatlasview = New FormAtlasViewer
        pubAtlasImport = False
        '-
        With frmplot.LabelQuickInfoText
            .Visible = False
        End With
        '-
        pubQuickInfo = False
        pubQuickInfoClass = 0
        pubQuickInfoIndex = 1


        'Spracheinstellungen
        'pubLanguage= 1 : deutsch
        'pubLanguage= 2 : englisch
        If Application.CurrentCulture.TextInfo.CultureName = "de-AT" Or _
            Application.CurrentCulture.TextInfo.CultureName = "de-CH" Or _
                Application.CurrentCulture.TextInfo.CultureName = "de-DE" Or _
                    Application.CurrentCulture.TextInfo.CultureName = "de-LI" Or _
                        Application.CurrentCulture.TextInfo.CultureName = "de-LU" Then
            ' Only these five exact culture names select German (1); every other culture,
            ' including neutral "de", gets English (2).
            pubLanguage = eLanguage.LANGUAGE_GERMAN
        Else
            pubLanguage = eLanguage.LANGUAGE_ENGLISH
        End If

        ' Must run after pubLanguage is decided above.
        setLanguage(0)

        'Durchführung Voreinstellungen vom Benutzer
        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            ' Only No loads pubPrefsFile; the Boolean result of readPreferences is not checked.
            Dim answer As MsgBoxResult = MsgBox _
                    ("Mit Standard-Einstellungen starten?", MsgBoxStyle.YesNo, _
                        "JalreTra Einstellungen")
            If answer = MsgBoxResult.No Then
                readPreferences(pubPrefsFile)
            End If
        Else
            Dim answer As MsgBoxResult = MsgBox _
                    ("Start up with Standard Preferences?", MsgBoxStyle.YesNo, _
                        "JalreTra Preferences")
            If answer = MsgBoxResult.No Then
                readPreferences(pubPrefsFile)
            End If
        End If

        pubShowImportElements = True
        '-
        With frmplot.ImpDisActiveToolStripMenuItem
            .BackColor = Color.LightSeaGreen
        End With
        '-
        With frmplot.ImpDisPassiveToolStripMenuItem
            .BackColor = Color.LightSalmon
        End With

        pubCountImportExtents = 0


        'Initialisierung von Datenstrukturen für Daten-Austausch
        pubCountPoint = 0 : pubCountMultiPoint = 0
        ' Setzen Umgebung für Erstpunkt (absoluter Neustart) 
        initPoints(0)
        ' Slot 0 is prepared by initPoints and placed on layer 1, the only layer the layer list
        ' starts with; lines, areas and texts below do the same.
        pubPlotPoint(0).layer = 1

        '-
        With LabelNumPoints
            .Text = getActivePoints(0)
        End With
        '-

        '-
        With LabelNumPsAll
            .Text = pubCountPoint
        End With
        '-

        pubCountLine = 0 : pubCountMultiLine = 0 : pubCountMultiLine2 = 0
        ' Setzen Umgebung für Erstlinie (absoluter Neustart) 
        initLines(0)
        pubPlotLine(0).layer = 1

        '-
        With LabelNumLines
            .Text = getActiveLines(0)
        End With
        '-

        '-
        With LabelNumMLines
            .Text = getActiveMultiLines(0)
        End With
        '-

        pubCountArea = 0 : pubCountMultiArea = 0 : pubCountMultiArea2 = 0
        ' Setzen Umgebung für Erstflache (absoluter Neustart) 
        initAreas(0)
        pubPlotArea(0).layer = 1

        '-
        With LabelNumAreas
            .Text = getActiveAreas(0)
        End With
        '-

        pubCountData = 0
        ' Setzen Umgebung für Daten-Zuordnung zu graf. Elementen (absoluter Neustart) 
        initData(0) ' Import-globale Datenstruktur vorbereiten
        initDataEdit(0) ' Interne Datenedit-Datenstruktur vorbereiten

        '-
        With LabelNumClasses
            .Text = getActiveClasses(0)
        End With
        '-

        ' Setzen Umgebung für aktives Datenset (absoluter Neustart)
        pubActiveData = enumDATA.AttrOff

        pubCountSchema = 0
        pubCountText = 0
        ' Setzen Umgebung für Text-Zuordnung zu graf. Elementen (absoluter Neustart) 
        initText(0)
        pubPlotText(0).layer = 1

        '-
        With frmplot.LabelNumTexts
            .Text = getActiveTexts(0)
        End With
        '-

        pubShowAnchors = False                  'Ankerpunkte NICHT anzeigen 
        pubPlotIcons = True                       'Für Symbole: Punktsymbole zeichnen 
        pubPlotContourLevels = False            'Höhenlinien nicht zeichnen 
        pubHCLinitDone = False                  'HCL-Daten aus INI-Datei bereits ausgelesen? 
        initInterMeth(0)
        pubActiveTaskType = -1                  'Beim Programmstart ist noch keine Aufgabe gewählt

        initTools(0)   'Arbeitsmodus und Digitizer-Einstellungen festlegen 

        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            ComboBoxDigitizer.Text = "Bitte wählen!"
        Else
            ComboBoxDigitizer.Text = "Please select!"
        End If

        Dim count As Integer
        ' Eight entries, indices 0 to 7, so pubDigitizer must hold at least that many after
        ' initTools.
        For count = 0 To 7
            ComboBoxDigitizer.Items.Add(pubDigitizer(count))
        Next
        pubFirst = False          'nächste Koord.-Eingabe ist nicht der Erstpunkt 
        pubFirstPoint.ID = 0
        pubDigArea = False    'zu digitalisierende Geometrie ist keine Area  

        pubDigAreaPoints(1).ID = 0

        pubDigiKeyInput = False 'Tastatur-Digitalisierung ausgeschaltet 
        ButtonTextInput.BackColor = Color.Orange
        pubActiveDigitzer = enumDIGITIZER.Off   'Editierwerkzeug: Digitizer
        LabelToolFunction.Text = pubDigitizer(pubActiveDigitzer)
        pubActiveGeoEdit = enumEDITgeo.EditOff    'Editierwerkzeug: Abgrenzung Geometrie
        initZoom(0)
        pubZoomState = enumZOOM.ZoomOff        'Plot-Ausschnitt wird NICHT vergrößert oder verkleinert 
        pubZoomDepth = 1        'Plot-Ausschnitt gleich Mass-Bereich 
        initColor(0)

        ' Farben-Box befüllen
        For count = 1 To 7
            ComboBoxColor.Items.Add(pubColor(count))
        Next
        pubActiveColor = 1               'aktuelle Farbnummer = 1
        ' Colours fill the box from number 1, so the index is the colour number minus 1; colour 1
        ' is index 0.
        ComboBoxColor.SelectedIndex = pubActiveColor - 1
        initPntIcon(0)
        ' PSize-Box befüllen
        For count = 1 To 10
            ComboBoxPSize.Items.Add(count)
        Next
        pubActivePSize = 3          'aktuelle Strichstärke = 3
        ' Sizes 1 to 10 fill the box in order, so size 3 is index 2.
        ComboBoxPSize.SelectedIndex = pubActivePSize - 1
        initLinTyp(0)

        ' LineType-Box befüllen
        For count = 1 To 4
            ComboBoxLineType.Items.Add(pubLinTyp(count))
        Next
        pubActiveLinTyp = enumLINTYP.solid               'aktueller Linientyp = durchgezogen 
        ' Line types 1 to 4 fill the box from index 0, so line type 1 is index 0.
        ComboBoxLineType.SelectedIndex = pubActiveLinTyp - 1

        pubGetActiveML = True ' Bei Mehrfachlinien: Gesamtlinie editieren
        initAreaHatch(0)
        initAreFile(0)
        ' AreaHatch-Box befüllen
        For count = 0 To 6
            ComboBoxAreaHatch.Items.Add(pubAreaHatch(count))
        Next
        pubActiveAreaHatch = enumAREAHATCH.noHatchSolid       'Area-Schraffur gefüllt = 0
        ' Unlike the other boxes, hatches start at 0, so the hatch number is the index itself.
        ComboBoxAreaHatch.SelectedIndex = pubActiveAreaHatch
        initTextAlignments(0)
        initTextOrientation(0)

        ' Ebenen-Liste initialisieren
        initLayers(0)
        CheckedListBoxLayer.Items.Add("1")
        pubActiveLayer = 1
        ' Layer numbers are 1-based and list items 0-based, so layer 1 is item 0.
        CheckedListBoxLayer.SetItemChecked(pubActiveLayer - 1, True)
        pubLayerOnOff(1) = True                        'Ebene auf "ON" setzen
        pubCountLayer = 1

        '-
        With LabelNumLayer
            .Text = pubCountLayer
        End With
        '-

        '-
        initGraphSigns(0)                                'Punktsymbole vorbereiten 
        initGraphTyps(0)                                 'Strichstile vorbereiten 
        initSchema(0)                                    'Schema für Datenklassen
        pubActiveClass = 0                               'Noch kein Datensatz als aktiv gewählt 
        pubDataSchema(0).activ = True                       'Nichts (leer) ist aktiv 
        pubStopImport = False                            'Import-Prozess ist nicht abzubrechen
        initTopoAnalayse(0)
        initTopoRelation(0)
        pubTopoCreated = False
        pubActiveTopo = enumTOPO.TOPOOff                                'Nur erster Punkt ist Pflichtpunkt 
        initQueryComp(0)
        initQueryCombine(0)
        pubActiveQuery = enumQUERYTYPE.QUERYoff                               'Erste Phase: Query-Kriterium eingeben 
        initCRStyp(0)   ' Typen-Box befüllen
        initCRSdatum(0)    ' Datum-Box befüllen
        initCRSproj(0)  ' Projektion-Box befüllen
        initCRSunit(0)   ' Einheiten-Box befüllen
        initEPSGcodes(0) ' EPSG-Codes für welt.GIS bereitstellen
        pubCRSMainTyp = enumCRStyp.CRStGeographic       ' Standardeinstellung: geogr. Koordinaten
        pubCRSInOutTyp = enumCRStyp.CRStGeographic      ' Standardmäßig gleiches Referenzsystem ein- wie auslesen
        pubCRSMainL0 = 0        ' Standard Meridian Umrechnung ellips. Koordinaten
        pubCRSInOutL0 = 0       ' Standardmäßig gleiches Datum ein- wie auslesen
        pubCRSMainDatum = enumCRSdatum.CRSwgs84     ' Standardeinstellung: WGS84
        pubCRSInOutDatum = enumCRSdatum.CRSwgs84    ' Standardmäßig gleiches Datum ein- wie auslesen
        pubCRSMainProj = 1      ' Standardeinstellung: WGS84-Geodätisch, Kugelkoord.
        pubCRSInOutProj = 1     ' Standardmäßig gleiches Referenzsystem ein- wie auslesen
        pubCRSMainUnit = enumCRSunit.CRSdeg      ' Standardeinstellung: radiant in WGS84-Kugelkoord. (geogr.) 
        pubCRSInOutUnit = enumCRSunit.CRSdeg     ' Standardmäßig gleiches Referenzsystem ein- wie auslesen
        ' Refernzsystem-Infos aus Arry ausgeben und am Label anzeigen
        LabelCStypeText.Text = pubCRStyp(pubCRSMainTyp)
        LabelCSdatumText.Text = pubCRSdatum(pubCRSMainDatum)
        LabelCSunitText.Text = pubCRSunit(pubCRSMainUnit)
        LabelScaleText.Text = "1:" & calScale(0)

        ' Kartenprojektionsdaten initialisieren
        initKartenProj(0)
        ' Neue Daten vorbereiten
        Dim prefix As String
        ' The prefix picks the default file names by language, for example "neupnt.xml" in German
        ' or "newpnt.xml" in English, and also names the window title.
        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then prefix = "neu" Else prefix = "new"
        pubDataDir = Application.StartupPath & "\Data"
        pointFile = prefix & "pnt.xml" : lineFile = prefix & "lin.xml"
        areaFile = prefix & "are.xml" : textFile = prefix & "txt.xml"
        dataFile = prefix & "att.xml" : schemaFile = prefix & "sch.xml"
        cfgFile = prefix & "cfg.xml"

        pubNetzDir = Application.StartupPath & "\LSquNet"
        pubIconDir = Application.StartupPath & IO.Path.DirectorySeparatorChar & "Icons"

        ' Zeitaufwand für Programmstart messen
        Dim staTime As System.Threading.Thread
        ' IsBackground keeps this thread from holding the process open at exit; below-normal
        ' priority keeps it behind the UI thread.
        staTime = New Threading.Thread(AddressOf doApplWait)
        staTime.Priority = Threading.ThreadPriority.BelowNormal
        staTime.IsBackground = True
        staTime.Start()

        ' Zeichenfläche ("Canvas") initialisieren
        objgr = PicturePlot.CreateGraphics    ' Zeichenfläche vorbereiten 
        ' A Graphics from CreateGraphics draws straight onto the control and is not kept on
        ' repaint, which is why Timer1_Tick redraws everything with plotall.
        objgr.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        PicturePlot.BackColor = Color.White  ' Hintergrundfarbe weiß
        Me.Text = "JalreTra " & prefix & ".minfo"
        pubSCR.umin = 0
        ' The screen extent is taken from the picture box size at this moment.
        pubSCR.umax = frmplot.PicturePlot.Width
        pubSCR.vmin = 0
        pubSCR.vmax = frmplot.PicturePlot.Height
        ' A 20-pixel margin is left inside the picture box edges.
        pubSCR.rand = 20 ' 20 Pixel am Rand

        ' Mass für plot-area = (-180 +180 -90 +90)
        pubMAT.xmin = -180
        ' Together with xmin above, the default extent is the whole earth in degrees, longitude
        ' -180 to 180 and latitude -90 to 90, to match the default geographic reference system;
        ' the height range is zero.
        pubMAT.xmax = 180
        pubMAT.ymin = -90
        pubMAT.ymax = 90
        pubMAT.zmin = 0
        pubMAT.zmax = 0

        'File-Status anzeigen
        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            frmplot.LabelFileStatus.Text = "Datei-Status"
        Else
            frmplot.LabelFileStatus.Text = "File Status"
        End If

        ' Data Source is the Data folder under the startup path, where free DBF tables are opened
        ' directly, with Exclusive=Yes.
        Dim connectionstring As String = _
                        "Provider=VFPOLEDB;" & _
                        "Data Source=" & pubDataDir & ";" & _
                        "Exclusive=Yes;"
        Dim conn As System.Data.OleDb.OleDbConnection = _
                                Nothing
        ' The connection only probes whether the VFPOLEDB provider can open the Data directory;
        ' nothing is read and it is closed in Finally. Any exception from Open shows the driver
        ' message, but startup continues either way.
        Try
            ' FoxPro-Tabellen direkt auf eine bestimmte Datenbank bindbar
            ' DBF ist eine sog. Freitabelle ohne Referenz auf eine DB
            conn = New System.Data.OleDb.OleDbConnection(connectionstring)
            conn.Open()
        Catch
            MsgBox("To use Shape File Exchange install FoxPro 9.0 Driver " & _
                   "at first (VFPOLEDBSetup.msi)!", _
                      MsgBoxStyle.Exclamation, _
                   "DB Driver missing")
        Finally
            If conn IsNot Nothing Then conn.Close()
        End Try
        conn = Nothing
        ' Aktuellen Arbeitsmodus auf "unbenutzt" setzen
        pubCursorMenuActive = False

        'Splash Ende
        initDone = True
        ' initDone has just been set True as the last init step. The timer is left stopped, so no
        ' redraw happens until something starts it, and each tick stops it again after one full
        ' plotall.
        Timer1.Interval = 100 ' ms
        Timer1.Stop()

    End Sub

    Private Sub FormJalreTra_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown

        ' Shown fires only after Load has returned and the main window is first displayed, so the
        ' splash stays up for the whole of Load and closes here.
        frmSplash.Close()

    End Sub

    ' Zeitaufwand für Programmstart messen: runs on its own background thread until the start is
    ' done and touches no control.
    Private Sub doApplWait()
        Dim watch As Stopwatch = Stopwatch.StartNew()
        Do Until initDone
            Threading.Thread.Sleep(50)
        Loop
        Debug.WriteLine("JalreTra start: " & watch.ElapsedMilliseconds & " ms")
    End Sub


    ''' <summary>
    ''' One-shot redraw: it does nothing while initDone is False and stops the timer after the first
    ''' drawing tick.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        If initDone Then
            objgr.Clear(Color.White)
            plotall(0)
            LabelScaleText.Text = "1:" & calScale(0).ToString
            Timer1.Stop()
        End If

    End Sub

#End Region

#Region "Menüpunkt 'Neu' "

    ''' <summary>
    ''' Clears all loaded data back to the startup state. Only Yes clears; No and Cancel both leave
    ''' everything as it is.
    ''' </summary>
    Private Sub NewToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewToolStripMenuItem.Click
        Dim auswahl As Object
        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            auswahl = MsgBox("Wollen Sie den vorhandenen Datenbestand aus dem Speicher entfernen?", MsgBoxStyle.YesNoCancel, "Neu")
        Else
            auswahl = MsgBox("Do you want to delete the displayed Data from JalreTra?", MsgBoxStyle.YesNoCancel, "New")

        End If
        If auswahl = MsgBoxResult.Yes Then
            frmplot.Text = "JalreTra "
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
            ' Each collection is emptied first and then rebuilt by its init call, so slot 0 exists
            ' again before anything indexes it.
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
            pubActiveDigitzer = enumDIGITIZER.Off      'Editierwerkzeug: Digitizer 
            ' Setting SelectedIndex to 0 selects the first digitizer entry, in step with
            ' pubActiveDigitzer.
            ComboBoxDigitizer.SelectedIndex = pubActiveDigitzer
            LabelToolFunction.Text = pubDigitizer(pubActiveDigitzer)
            pubActiveColor = 1               'aktuelle Farbnummer = 1 (schwarz)
            ComboBoxColor.SelectedIndex = pubActiveColor - 1
            pubActivePSize = 3          'aktuelle Strichstärke = 3 
            ComboBoxPSize.SelectedIndex = pubActivePSize - 1
            pubActiveLinTyp = enumLINTYP.solid         'aktueller Linientyp = durchgezogen 
            ComboBoxLineType.SelectedIndex = pubActiveLinTyp - 1
            pubGetActiveML = True       'bei Mehrfachlinien: Gesamtlinie editieren
            pubActiveAreaHatch = enumAREAHATCH.noHatchSolid       'Area-Schraffur gefüllt 
            ComboBoxAreaHatch.SelectedIndex = pubActiveAreaHatch
            pubActiveLayer = 1          'Aktive Ebene = 1 
            pubActiveClass = 0          'Noch kein Datensatz als aktiv gewählt
            pubCRSMainTyp = enumCRStyp.CRStGeographic       ' Standardeinstellung: geogr. Koordinaten
            pubCRSInOutTyp = enumCRStyp.CRStGeographic      ' Standardmäßig gleiches Referenzsystem ein- wie auslesen
            pubCRSMainL0 = 0        ' Standard Meridian Umrechnung ellips. Koordinaten
            pubCRSInOutL0 = 0       ' Standardmäßig gleiches Datum ein- wie auslesen
            pubCRSMainDatum = enumCRSdatum.CRSwgs84     ' Standardeinstellung: WGS84
            pubCRSInOutDatum = enumCRSdatum.CRSwgs84    ' Standardmäßig gleiches Datum ein- wie auslesen
            pubCRSMainProj = 1      ' Standardeinstellung: WGS84-Geodätisch, Kugelkoord.
            pubCRSInOutProj = 1     ' Standardmäßig gleiches Referenzsystem ein- wie auslesen
            pubCRSMainUnit = enumCRSunit.CRSdeg      ' Standardeinstellung: radiant in WGS84-Kugelkoord. (geogr.) 
            pubCRSInOutUnit = enumCRSunit.CRSdeg     ' Standardmäßig gleiches Referenzsystem ein- wie auslesen
            ' Massstab auf gesamte Erde, umzeichnen 
            pubMAT.xmin = -180
            pubMAT.xmax = 180
            pubMAT.ymin = -90
            pubMAT.ymax = 90
            pubMAT.zmin = 0
            pubMAT.zmax = 0
            objgr.Clear(Color.White) 'Plot-Area leeren 
            CheckedListBoxLayer.Items.Clear()
            ' The layer list is rebuilt with the single layer "1", matching pubCountLayer = 1 and
            ' pubActiveLayer = 1.
            CheckedListBoxLayer.Items.Add("1")
            CheckedListBoxLayer.SetItemChecked(pubActiveLayer - 1, True)
            CheckedListBoxClass.Items.Clear()
            LabelCStypeText.Text = pubCRStyp(pubCRSMainTyp)
            LabelCSdatumText.Text = pubCRSdatum(pubCRSMainDatum)
            LabelCSunitText.Text = pubCRSunit(pubCRSMainUnit)
            pubShowGrid = False         ' Gitter nicht anzeigen
            pubPlotContourLevels = False ' Höhenlinien nicht anzeigen
            pubAtlasImport = False
        End If
    End Sub

#End Region

End Class

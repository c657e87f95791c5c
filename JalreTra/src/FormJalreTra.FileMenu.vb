' Menu handlers for loading, saving, importing and exporting the project's map data, for printing
' it to PDF, and for setting map limits and zoom. Nearly every file action follows one path: set
' up the shared open or save dialog on frmplot, read the chosen path, ask format options through
' InputBox loops that re-prompt until the entry is in range, then call a reader or writer. Each
' handler that reads data directly clears initDone around the read, then wipes objgr, calls
' plotall(0) and refreshes the scale label from calScale(0). Prompts follow pubLanguage, dialogs
' start in pubDataDir, and the zoom handlers work on the shared extent pubMAT and pubZoomState.
Imports System.IO
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.Math

Imports ClassVermausCs
Imports ClassVermausCs.Mensor

Partial Public Class FormJalreTra
    Inherits System.Windows.Forms.Form

    Private pActKoord As mgisPOINTXY
    Private pPunktKoord As mgisPOINTUV

    ''' <summary>
    ''' Loads a native .minfo project, but only into an empty session. The handler works out whether
    ''' the user cancelled from the file name rather than from the dialog result.
    ''' </summary>
    Private Sub OpenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenToolStripMenuItem.Click

        Dim RC As Boolean
        Dim PathTo As String
        Dim pScale As Long

        ' A single nonzero count among points, lines, areas or texts blocks the open, so a load
        ' never merges into existing data.
        If pubCountPoint > 0 Or pubCountLine > 0 Or pubCountArea > 0 Or pubCountText > 0 Then

            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                MsgBox("Bitte zuerst das aktuelle Projekt speichern, ein neues Projekt anlegen und dann öffnen!", MsgBoxStyle.Information, "Projekt")
            Else
                MsgBox("Please save the current Project at first, create a new Project and then open!", MsgBoxStyle.Information, "Project")
            End If

        Else


            PathTo = ""

            frmplot.OpenFileDialog1.InitialDirectory = pubDataDir
            frmplot.OpenFileDialog1.Filter = "*.minfo|*.minfo"
            frmplot.OpenFileDialog1.Title = "JalreTra Input"
            ' FileName is set to the empty PathTo before showing, so a cancelled dialog leaves an
            ' empty name and the check below exits.
            frmplot.OpenFileDialog1.FileName = PathTo
            frmplot.OpenFileDialog1.ShowDialog()


            PathTo = frmplot.OpenFileDialog1.FileName
            If PathTo = "" Then Exit Sub

            ' initDone is False for exactly the span of readFiles and True again after it,
            ' whatever readFiles returns; the redraw then runs in the same way.
            initDone = False
            RC = readFiles(PathTo)
            initDone = True
            ' The canvas is cleared before plotall(0) so nothing drawn earlier stays under the new
            ' data, and the scale label is recomputed afterwards for the new view.
            objgr.Clear(Color.White)
            plotall(0)
            frmplot.LabelScaleText.Text = "1:" + calScale(0).ToString

        End If

    End Sub

    ''' <summary>
    ''' Writes the whole project to a .minfo file; like Open, it treats an empty file name as a
    ''' cancel.
    ''' </summary>
    Private Sub SaveToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveToolStripMenuItem.Click

        Dim RC As Boolean
        Dim PathTo As String

        PathTo = ""


        frmplot.SaveFileDialog1.InitialDirectory = pubDataDir
        frmplot.SaveFileDialog1.Filter = "*.minfo|*.minfo"
        frmplot.SaveFileDialog1.Title = "JalreTra Output"
        frmplot.SaveFileDialog1.FileName = PathTo
        frmplot.SaveFileDialog1.ShowDialog()


        PathTo = frmplot.SaveFileDialog1.FileName
        If PathTo = "" Then Exit Sub

        RC = saveFiles(PathTo)

    End Sub


    ''' <summary>
    ''' Imports a DXF file. Unlike Open, it does not check for existing objects, and the False
    ''' argument goes to readDXF unchanged.
    ''' </summary>
    Private Sub DXFinToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DXFinToolStripMenuItem.Click

        Dim RC As Boolean
        Dim PathTo As String
        Dim intResult As Integer
        Dim pScale As Long

        PathTo = ""

        frmplot.OpenFileDialog1.InitialDirectory = pubDataDir
        frmplot.OpenFileDialog1.Filter = "*.dxf|*.dxf"
        frmplot.OpenFileDialog1.Title = "DXF Input"
        frmplot.OpenFileDialog1.FileName = PathTo
        intResult = frmplot.OpenFileDialog1.ShowDialog()


        PathTo = frmplot.OpenFileDialog1.FileName
        ' Cancel is detected from the dialog result here, so the file name is not tested for
        ' emptiness.
        If intResult = DialogResult.Cancel Then
            Exit Sub
        End If


        initDone = False
        RC = readDXF(PathTo, False)
        initDone = True
        objgr.Clear(Color.White)
        plotall(0)
        Me.LabelScaleText.Text = "1:" + calScale(0).ToString


    End Sub

    ''' <summary>
    ''' Shapefile import, with the same dialog, reset and redraw sequence as the DXF import. The
    ''' reader gets False as its second argument.
    ''' </summary>
    Private Sub SHPinToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SHPinToolStripMenuItem.Click
        Dim RC As Boolean
        Dim PathTo As String
        Dim intResult As Integer
        Dim pScale As Long

        PathTo = ""

        frmplot.OpenFileDialog1.InitialDirectory = pubDataDir
        frmplot.OpenFileDialog1.Filter = "*.shp|*.shp"
        frmplot.OpenFileDialog1.Title = "ShapeFile Input"
        frmplot.OpenFileDialog1.FileName = PathTo
        intResult = frmplot.OpenFileDialog1.ShowDialog()


        PathTo = frmplot.OpenFileDialog1.FileName

        If intResult = DialogResult.Cancel Then
            Exit Sub
        End If

        initDone = False
        RC = readShape(PathTo, False)
        initDone = True
        objgr.Clear(Color.White)
        plotall(0)
        Me.LabelScaleText.Text = "1:" + calScale(0).ToString


    End Sub

    ''' <summary>
    ''' GML import, following the DXF sequence and passing False to readGML.
    ''' </summary>
    Private Sub GML2inToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GML2inToolStripMenuItem.Click

        Dim RC As Boolean
        Dim PathTo As String
        Dim intResult As Integer
        Dim pScale As Long

        PathTo = ""

        frmplot.OpenFileDialog1.InitialDirectory = pubDataDir
        frmplot.OpenFileDialog1.Filter = "*.gml|*.gml"
        frmplot.OpenFileDialog1.Title = "GML Input"
        frmplot.OpenFileDialog1.FileName = PathTo
        intResult = frmplot.OpenFileDialog1.ShowDialog()


        PathTo = frmplot.OpenFileDialog1.FileName

        If intResult = DialogResult.Cancel Then
            Exit Sub
        End If

        initDone = False
        RC = readGML(PathTo, False)
        initDone = True
        objgr.Clear(Color.White)
        plotall(0)
        Me.LabelScaleText.Text = "1:" + calScale(0).ToString

    End Sub

    ''' <summary>
    ''' CSV point import. Unlike the other imports, this handler does not read the file itself: it
    ''' stores the path and the identity-check choice, then opens FormGetCSV.
    ''' </summary>
    Private Sub CSVinToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CSVinToolStripMenuItem.Click

        Dim RC As Boolean
        Dim PathTo As String
        Dim intResult As Integer
        Dim pScale As Long

        Dim intIdentity As Integer

        PathTo = ""

        frmplot.OpenFileDialog1.InitialDirectory = pubDataDir
        frmplot.OpenFileDialog1.Filter = "*.dat|*.dat"
        frmplot.OpenFileDialog1.Title = "CSV Point Input"
        frmplot.OpenFileDialog1.FileName = PathTo
        intResult = frmplot.OpenFileDialog1.ShowDialog()


        PathTo = frmplot.OpenFileDialog1.FileName

        If intResult = DialogResult.Cancel Then
            Exit Sub
        End If

        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            intIdentity = MsgBox("Soll eine Identitätsprüfung durchgeführt werden?", MsgBoxStyle.YesNo, "CSV Import")
        Else
            intIdentity = MsgBox("Should be made an Identity Check?", MsgBoxStyle.YesNo, "CSV Import")
        End If

        ' Yes maps to True and No to False, and that Boolean becomes the identity-check flag.
        If intIdentity = MsgBoxResult.No Then
            RC = False
        Else
            RC = True
        End If

        ' Both public fields are filled before FormGetCSV is created, so they already hold this
        ' file and choice when the form starts.
        pubCSVfilename = PathTo
        pubCSVidenttest = RC

        ' Assigning Nothing only drops the reference, so an earlier FormGetCSV window is not
        ' closed by this code. setLanguage(0) runs after the new form exists and before it is
        ' shown.
        frmgetcsv = Nothing
        frmgetcsv = New FormGetCSV
        setLanguage(0)
        frmgetcsv.Show()

    End Sub

    ''' <summary>
    ''' GPX import. The Yes/No identity-check answer is passed straight into readGPXdata, then the
    ''' usual redraw follows.
    ''' </summary>
    Private Sub GPXinToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GPXinToolStripMenuItem.Click

        Dim RC As Boolean
        Dim PathTo As String
        Dim intResult As Integer
        Dim pScale As Long

        Dim intIdentity As Integer

        PathTo = ""

        frmplot.OpenFileDialog1.InitialDirectory = pubDataDir
        frmplot.OpenFileDialog1.Filter = "*.gpx|*.gpx"
        frmplot.OpenFileDialog1.Title = "GPX-Daten Input"
        frmplot.OpenFileDialog1.FileName = PathTo
        intResult = frmplot.OpenFileDialog1.ShowDialog()


        PathTo = frmplot.OpenFileDialog1.FileName

        If intResult = DialogResult.Cancel Then
            Exit Sub
        End If

        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            intIdentity = MsgBox("Soll eine Identitätsprüfung durchgeführt werden?", MsgBoxStyle.YesNo, "GPX Import")
        Else
            intIdentity = MsgBox("Should be made an Identity Check?", MsgBoxStyle.YesNo, "GPX Import")
        End If

        If intIdentity = MsgBoxResult.No Then
            RC = False
        Else
            RC = True
        End If

        initDone = False
        ' RC first carries the identity-check choice into the reader and is then overwritten by
        ' the reader's return value.
        RC = readGPXdata(PathTo, RC)
        initDone = True
        objgr.Clear(Color.White)
        plotall(0)
        Me.LabelScaleText.Text = "1:" + calScale(0).ToString

    End Sub

    ''' <summary>
    ''' KML import, using the same identity-check prompt and redraw sequence as the GPX import.
    ''' </summary>
    Private Sub KMLinToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles KMLinToolStripMenuItem.Click

        Dim RC As Boolean
        Dim PathTo As String
        Dim intResult As Integer
        Dim pScale As Long

        Dim intIdentity As Integer

        PathTo = ""

        frmplot.OpenFileDialog1.InitialDirectory = pubDataDir
        frmplot.OpenFileDialog1.Filter = "*.kml|*.kml"
        frmplot.OpenFileDialog1.Title = "KML File Input"
        frmplot.OpenFileDialog1.FileName = PathTo
        intResult = frmplot.OpenFileDialog1.ShowDialog()


        PathTo = frmplot.OpenFileDialog1.FileName

        If intResult = DialogResult.Cancel Then
            Exit Sub
        End If

        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            intIdentity = MsgBox("Soll eine Identitätsprüfung durchgeführt werden?", MsgBoxStyle.YesNo, "KML Import")
        Else
            intIdentity = MsgBox("Should be made an Identity Check?", MsgBoxStyle.YesNo, "KML Import")
        End If


        If intIdentity = MsgBoxResult.No Then
            RC = False
        Else
            RC = True
        End If

        initDone = False
        RC = readKML(PathTo, RC)
        initDone = True
        objgr.Clear(Color.White)
        plotall(0)
        Me.LabelScaleText.Text = "1:" + calScale(0).ToString

    End Sub

    ''' <summary>
    ''' OpenCartoDB XML import. It asks the identity-check question and passes the answer to
    ''' readOpenCartoDBxml, as the GPX and KML imports do.
    ''' </summary>
    Private Sub OCDBinToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OCDBinToolStripMenuItem.Click

        Dim RC As Boolean
        Dim PathTo As String
        Dim intResult As Integer
        Dim pScale As Long

        Dim intIdentity As Integer

        PathTo = ""

        frmplot.OpenFileDialog1.InitialDirectory = pubDataDir
        frmplot.OpenFileDialog1.Filter = "*.xml|*.xml"
        frmplot.OpenFileDialog1.Title = "OpenCartoDB-Daten Input"
        frmplot.OpenFileDialog1.FileName = PathTo
        intResult = frmplot.OpenFileDialog1.ShowDialog()


        PathTo = frmplot.OpenFileDialog1.FileName

        If intResult = DialogResult.Cancel Then
            Exit Sub
        End If

        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            intIdentity = MsgBox("Soll eine Identitätsprüfung durchgeführt werden?", MsgBoxStyle.YesNo, "OpenCartoDB Import")
        Else
            intIdentity = MsgBox("Should be made an Identity Check?", MsgBoxStyle.YesNo, "OpenCartoDB Import")
        End If


        If intIdentity = MsgBoxResult.No Then
            RC = False
        Else
            RC = True
        End If

        initDone = False
        RC = readOpenCartoDBxml(PathTo, RC)
        initDone = True
        objgr.Clear(Color.White)
        plotall(0)
        Me.LabelScaleText.Text = "1:" + calScale(0).ToString

    End Sub

    ''' <summary>
    ''' Exports all data as DXF. No options are asked, and cancelling the dialog ends the handler.
    ''' </summary>
    Private Sub DXFoutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DXFoutToolStripMenuItem.Click
        Dim RC As Boolean
        Dim PathTo As String
        Dim intResult As Integer

        PathTo = ""


        frmplot.SaveFileDialog1.InitialDirectory = pubDataDir
        frmplot.SaveFileDialog1.Filter = "*.dxf|*.dxf"
        frmplot.SaveFileDialog1.Title = "Output as DXF"
        frmplot.SaveFileDialog1.FileName = PathTo
        intResult = frmplot.SaveFileDialog1.ShowDialog()


        PathTo = frmplot.SaveFileDialog1.FileName
        If intResult = DialogResult.Cancel Then
            Exit Sub
        End If

        RC = saveDXF(PathTo)

    End Sub

    ''' <summary>
    ''' Exports only the active object class as a shapefile, so class 0 is refused before any dialog
    ''' appears.
    ''' </summary>
    Private Sub SHPoutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SHPoutToolStripMenuItem.Click

        Dim RC As Boolean
        Dim PathTo, FileTo As String
        Dim intResult As Integer

        If pubActiveClass = 0 Then
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                MsgBox("Export in ShapeFile nur für Objektarten möglich!", MsgBoxStyle.Information, "Shape Output")
            Else
                MsgBox("Export in ShapeFile only possible for Object Classes!", MsgBoxStyle.Information, "Shape Output")
            End If
            Exit Sub
        End If

        RC = False

        PathTo = ""
        FileTo = ""
        RC = True

        frmplot.SaveFileDialog1.InitialDirectory = pubDataDir
        frmplot.SaveFileDialog1.Filter = "*.shp|*.shp"
        ' The dialog title takes the class name from pubDataSchema, indexed by pubActiveClass.
        frmplot.SaveFileDialog1.Title = pubDataSchema(pubActiveClass).name + " Output as ShapeFile"
        frmplot.SaveFileDialog1.FileName = PathTo
        intResult = frmplot.SaveFileDialog1.ShowDialog()


        PathTo = frmplot.SaveFileDialog1.FileName
        If intResult = DialogResult.Cancel Then
            Exit Sub
        End If

        ' Takes the bare file name without its folder or extension. For example, a path ending in
        ' a separator followed by roads.shp gives roads.shp and then roads.
        FileTo = PathTo.Substring(PathTo.LastIndexOf(IO.Path.DirectorySeparatorChar) + 1)
        FileTo = FileTo.Substring(0, FileTo.LastIndexOf("."))

        ' The full path and the class index go to saveShape.
        RC = saveShape(PathTo, pubActiveClass)


    End Sub

    Private Sub GML2outToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GML2outToolStripMenuItem.Click

        Dim RC As Boolean
        Dim PathTo As String
        Dim intResult As Integer

        PathTo = ""


        frmplot.SaveFileDialog1.InitialDirectory = pubDataDir
        frmplot.SaveFileDialog1.Filter = "*.gml|*.gml"
        frmplot.SaveFileDialog1.Title = "Output as GML"
        frmplot.SaveFileDialog1.FileName = PathTo
        intResult = frmplot.SaveFileDialog1.ShowDialog()


        PathTo = frmplot.SaveFileDialog1.FileName
        If intResult = DialogResult.Cancel Then
            Exit Sub
        End If

        RC = saveGML(PathTo)

    End Sub

    ''' <summary>
    ''' Exports to SVG. A map projection is asked for only when the main CRS type is geographic; any
    ''' other CRS passes 0 to saveSVG.
    ''' </summary>
    Private Sub SVGoutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SVGoutToolStripMenuItem.Click

        Dim RC As Boolean
        Dim PathTo As String
        Dim intResult As Integer

        PathTo = ""


        frmplot.SaveFileDialog1.InitialDirectory = pubDataDir
        frmplot.SaveFileDialog1.Filter = "*.svg|*.svg"
        frmplot.SaveFileDialog1.Title = "Output as SVG"
        frmplot.SaveFileDialog1.FileName = PathTo
        intResult = frmplot.SaveFileDialog1.ShowDialog()


        PathTo = frmplot.SaveFileDialog1.FileName
        If intResult = DialogResult.Cancel Then
            Exit Sub
        End If


        'prepare Projection
        Dim vOption, s, msg As String
        Dim z, vIntOpt As Integer

        ' Builds the prompt text from every nonempty pubKartenProj entry from 1 to 37, one line
        ' each as "(n) name".
        s = ""
        For z = 1 To 37
            If Len(pubKartenProj(z)) > 0 Then
                s = s & "(" & z.ToString & ") " & pubKartenProj(z) & vbNewLine
            End If
        Next z
        s = s & "   "
        If pubCRSMainTyp = enumCRStyp.CRStGeographic Then
            vIntOpt = 0
            ' Accepts only 1, 11–15, 21–24 or 31–34 and otherwise asks again; the prompt suggests
            ' 12. Starting at 0 forces at least one prompt.
            Do While vIntOpt < 1 Or (vIntOpt > 1 And vIntOpt < 11) Or (vIntOpt > 15 And vIntOpt < 21) Or (vIntOpt > 24 And vIntOpt < 31) Or vIntOpt > 34
                If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                    vOption = InputBox("Bitte Karten-Projektion wählen: " & vbNewLine & s, "Projektion", 12)
                Else
                    vOption = InputBox("Please choose Mapping Projection: " & vbNewLine & s, "Projection", 12)
                End If

                ' An empty reply, which is what InputBox returns on Cancel, abandons the export.
                If vOption = "" Then Exit Sub
                ' Val reads the leading number and gives 0 for non-numeric text, so "abc" fails
                ' the range test and the prompt repeats.
                vIntOpt = Val(vOption)

            Loop
        Else
            vIntOpt = 0
        End If

        RC = saveSVG(PathTo, vIntOpt)

    End Sub

    ''' <summary>
    ''' Exports to GPX after asking whether the data is written as track (1), route (2) or waypoints
    ''' (3).
    ''' </summary>
    Private Sub GPXoutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GPXoutToolStripMenuItem.Click

        Dim RC As Boolean
        Dim PathTo, msg As String
        Dim intResult As Integer
        Dim optType As Integer

        PathTo = ""


        frmplot.SaveFileDialog1.InitialDirectory = pubDataDir
        frmplot.SaveFileDialog1.Filter = "*.gpx|*.gpx"
        frmplot.SaveFileDialog1.Title = "Output as GPX"
        frmplot.SaveFileDialog1.FileName = PathTo
        intResult = frmplot.SaveFileDialog1.ShowDialog()


        PathTo = frmplot.SaveFileDialog1.FileName
        If intResult = DialogResult.Cancel Then
            Exit Sub
        End If

        optType = 0
        ' The loop repeats until the entry is 1, 2 or 3. For example, "4" or "x" asks again, while
        ' "2" ends the loop with a route export.
        Do While optType < 1 Or optType > 3
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                msg = InputBox("Als (1) GPX Track oder " & vbNewLine & "als (2) GPX Route oder " & vbNewLine & "als (3) GPX Waypoints speichern?", "GPX Export Option", "1")
            Else
                msg = InputBox("Save as (1) GPX Track or " & vbNewLine & "as (2) GPX Route or " & vbNewLine & "as (3) GPX Waypoints?", "GPX Export Option", "1")
            End If

            If msg = "" Then Exit Sub
            optType = Val(msg)

        Loop

        RC = saveGPXdata(PathTo, optType)

    End Sub

    Private Sub KMLoutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles KMLoutToolStripMenuItem.Click

        Dim RC As Boolean
        Dim PathTo As String
        Dim intResult As Integer

        PathTo = ""


        frmplot.SaveFileDialog1.InitialDirectory = pubDataDir
        frmplot.SaveFileDialog1.Filter = "*.kml|*.kml"
        frmplot.SaveFileDialog1.Title = "Output as KML"
        frmplot.SaveFileDialog1.FileName = PathTo
        intResult = frmplot.SaveFileDialog1.ShowDialog()


        PathTo = frmplot.SaveFileDialog1.FileName
        If intResult = DialogResult.Cancel Then
            Exit Sub
        End If

        RC = saveKML(PathTo)

    End Sub


    ''' <summary>
    ''' Exports to OpenCartoDB XML, either as UTM-projected coordinates (1) or as geographic ones
    ''' (2). The UTM choice also needs a central meridian.
    ''' </summary>
    Private Sub OCDBoutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OCDBoutToolStripMenuItem.Click

        Dim RC As Boolean
        Dim PathTo As String
        Dim intResult As Integer
        Dim optType As Integer
        Dim msg As String
        Dim optL0 As Integer

        PathTo = ""


        frmplot.SaveFileDialog1.InitialDirectory = pubDataDir
        frmplot.SaveFileDialog1.Filter = "*.xml|*.xml"
        frmplot.SaveFileDialog1.Title = "Output as openCartoDB"
        frmplot.SaveFileDialog1.FileName = PathTo
        intResult = frmplot.SaveFileDialog1.ShowDialog()


        PathTo = frmplot.SaveFileDialog1.FileName
        If intResult = DialogResult.Cancel Then
            Exit Sub
        End If

        optType = 0
        Do While optType < 1 Or optType > 2
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                msg = InputBox("Koordinaten (1) mit Projektion(UTM) oder " & vbNewLine & "(2) Geographisch speichern?", "openCartoDB Export Option", "2")
            Else
                msg = InputBox("Save Coordinates (1) with Projection(UTM) or " & vbNewLine & "(2) Geographic?", "openCartoDB Export Option", "2")
            End If

            If msg = "" Then Exit Sub
            optType = Val(msg)

        Loop

        ' optL0 keeps its declared default of 0 when option 2 is chosen, so saveOpenCartoDBxml
        ' still receives a value.
        If optType = 1 Then
            optL0 = -1
            ' Accepts meridians from -180 to 180 where (L0 + 3) Mod 6 is 0: 3, 9 … 177 and -3, -9
            ' … -177. The starting -1 gives 2 and forces a prompt, and the suggested 0 gives 3, so
            ' it is asked for again.
            Do While optL0 < -180 Or optL0 > 180 Or ((optL0 + 3) Mod 6 <> 0)
                If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                    msg = InputBox("Bitte Bezugsmeridian für UTM-Projektion eingeben: ", "In/Out-System: L0", 0)
                Else
                    msg = InputBox("Please enter Central Meridian for UTM Projection: ", "In/Out-System: L0", 0)
                End If

                If msg = "" Then Exit Sub
                ' Fix drops the fraction, so "9.7" becomes 9 and is accepted.
                optL0 = Fix(Val(msg))

            Loop
        End If

        RC = saveOpenCartoDBxml(PathTo, optType, optL0)

    End Sub

    ''' <summary>
    ''' Prints the map to a PDF file after asking for portrait (0) or landscape (1) orientation.
    ''' </summary>
    Private Sub PrintToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintToolStripMenuItem.Click

        Dim RC As Boolean
        Dim PathTo, msg As String
        Dim intResult As Integer
        Dim optOrient As Integer


        PathTo = ""


        frmplot.SaveFileDialog1.InitialDirectory = pubDataDir
        frmplot.SaveFileDialog1.Filter = "*.pdf|*.pdf"
        frmplot.SaveFileDialog1.Title = "PDF Print Output"
        frmplot.SaveFileDialog1.FileName = PathTo
        intResult = frmplot.SaveFileDialog1.ShowDialog()


        PathTo = frmplot.SaveFileDialog1.FileName
        If intResult = DialogResult.Cancel Then
            Exit Sub
        End If

        optOrient = -1
        ' Starting at -1 forces the prompt. Only 0 or 1 end the loop, and an empty reply cancels
        ' the print.
        Do While optOrient < 0 Or optOrient > 1
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                msg = InputBox("Bitte Orientierung eingeben: (0) senkrecht (1) quer!", "Orientierung", "0")
            Else
                msg = InputBox("Please enter Orientation: (0) vertical (1) crosswise!", "Orientation", "0")
            End If

            If msg = "" Then Exit Sub
            optOrient = Val(msg)

        Loop

        RC = printall(PathTo, optOrient)

    End Sub

    ''' <summary>
    ''' Closing the form goes through the normal Close path, so its closing events still run.
    ''' </summary>
    Private Sub CloseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseToolStripMenuItem.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Opens a fresh limits form without changing any active tool state, unlike the subset entry
    ''' below.
    ''' </summary>
    Private Sub LimSetToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LimSetToolStripMenuItem.Click

        frmlimits = Nothing
        frmlimits = New FormLimiten
        setLanguage(0)
        frmlimits.Show()


    End Sub

    ''' <summary>
    ''' Fits the view to the data extent, then redraws and refreshes the scale label. The fit comes
    ''' first so the redraw and calScale(0) see the new extent.
    ''' </summary>
    Private Sub LimFitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LimFitToolStripMenuItem.Click

        fitToExtent(0)
        objgr.Clear(Color.White)
        plotall(0)
        LabelScaleText.Text = "1:" + calScale(0).ToString

    End Sub

    ''' <summary>
    ''' Before opening the limits form, this handler switches off digitizing, attribute, topology
    ''' and VK modes and puts zooming into the ZoomSet state.
    ''' </summary>
    Private Sub LimSubsetToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LimSubsetToolStripMenuItem.Click

        pubActiveDigitzer = enumDIGITIZER.Off
        ' The enumDIGITIZER value is used directly as the combo index, so Off must match the
        ' position of its item in the list.
        ComboBoxDigitizer.SelectedIndex = pubActiveDigitzer
        pubActiveData = enumDATA.AttrOff
        pubActiveTopo = enumTOPO.TOPOOff
        pubActiveVK = enumVK.VKoff
        pubZoomState = enumZOOM.ZoomSet
        ' The tool label text is looked up in pubZoom, indexed by the current zoom state.
        LabelToolFunction.Text = pubZoom(pubZoomState)

        frmlimits = Nothing
        frmlimits = New FormLimiten
        setLanguage(0)
        frmlimits.Show()

    End Sub

    ''' <summary>
    ''' Only selects the zoom-in tool: pushActiveTask(0) runs first, then the state and label
    ''' change. No extent is altered here.
    ''' </summary>
    Private Sub ZoomInToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZoomInToolStripMenuItem.Click
        Dim vOption As Integer

        vOption = pushActiveTask(0)

        pubZoomState = enumZOOM.ZoomIn
        LabelToolFunction.Text = pubZoom(pubZoomState)

    End Sub

    ''' <summary>
    ''' Zooms out at once around the centre of the current extent, scaling its half-width and
    ''' half-height by pubZOOMscale.
    ''' </summary>
    Private Sub ZoomOutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZoomOutToolStripMenuItem.Click

        pubZoomState = enumZOOM.ZoomOut
        ' The old extent is copied first because the new bounds are computed from it while pubMAT
        ' itself is being overwritten.
        pubMATbackup.xmin = pubMAT.xmin
        pubMATbackup.ymin = pubMAT.ymin
        pubMATbackup.xmax = pubMAT.xmax
        pubMATbackup.ymax = pubMAT.ymax
        pubMATbackup.zmin = pubMAT.zmin
        pubMATbackup.zmax = pubMAT.zmax

        pubZoomCenter.x = (pubMAT.xmax + pubMAT.xmin) / 2
        pubZoomCenter.y = (pubMAT.ymax + pubMAT.ymin) / 2

        ' For example, with xmin 0, xmax 100 and pubZOOMscale 2, the centre is 50 and the
        ' half-width is 50, so the new x range becomes -50 to 150.
        pubMAT.xmin = pubZoomCenter.x - ((pubMATbackup.xmax - pubMATbackup.xmin) / 2) * pubZOOMscale
        pubMAT.ymin = pubZoomCenter.y - ((pubMATbackup.ymax - pubMATbackup.ymin) / 2) * pubZOOMscale
        pubMAT.xmax = pubZoomCenter.x + ((pubMATbackup.xmax - pubMATbackup.xmin) / 2) * pubZOOMscale
        pubMAT.ymax = pubZoomCenter.y + ((pubMATbackup.ymax - pubMATbackup.ymin) / 2) * pubZOOMscale
        ' The z limits are zeroed rather than scaled.
        pubMAT.zmin = 0
        pubMAT.zmax = 0
        objgr.Clear(Color.White)
        plotall(0)
        LabelScaleText.Text = "1:" + calScale(0).ToString

        ' The state returns to ZoomOff after the redraw, because this zoom finishes inside the
        ' handler and leaves no tool waiting.
        pubZoomState = enumZOOM.ZoomOff

    End Sub

    ''' <summary>
    ''' Selects the ZoomLoc tool the same way zoom-in does: pushActiveTask(0) first, then the state
    ''' and label, with no redraw.
    ''' </summary>
    Private Sub PMsetToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PMsetToolStripMenuItem.Click
        Dim vOption As Integer

        vOption = pushActiveTask(0)

        pubZoomState = enumZOOM.ZoomLoc
        LabelToolFunction.Text = pubZoom(pubZoomState)

    End Sub

End Class

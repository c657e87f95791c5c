' Handles the main form's menu, toolbar, list and context-menu events for resizing shared data
' arrays, switching between digitizer, zoom, query and attribute modes, choosing drawing symbols
' and layers, and zooming the plot. Almost all state lives in form-wide pub fields that these
' handlers set and other drawing and mouse code reads. Most handlers therefore set one mode value,
' clear the competing ones and write the matching entry of pubDigitizer, pubZoom or pubDataEdit
' into LabelToolFunction, and tool buttons call pushActiveTask(0) first. Resize handlers prompt
' until a positive number is entered, store the new size, then ReDim without Preserve, restoring
' the old size in the Catch if that fails. Zoom-out and fit change pubMAT, then clear objgr, call
' plotall(0) and refresh the scale label from calScale(0), in that order.
Option Strict Off
Option Explicit On
Imports System.Math
Imports System.Drawing.Graphics
Imports System.Drawing.Imaging

Partial Public Class FormJalreTra
    Inherits System.Windows.Forms.Form

#Region "Redim Arrays"

    ' Redimensionieren der Flächen-Referenzvariablen ------------------------------------------------------------------
    Private Sub RedimAreaRefsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RedimAreaRefsToolStripMenuItem.Click
        ' Asks for the number of point/line references each area can hold, then reallocates pIDS
        ' and lIDS of every area from index 0 to pubCountArea with the new bound, so all
        ' references held in those arrays before are discarded.
        Dim m As Long
        Dim FlaechReferenz As String
        Dim NewSizeIDRef As Long = -1

        ' The loop repeats while the value is zero or negative. Val reads only the leading number
        ' of the text, so "abc" gives 0 and asks again, and "250 pts" gives 250. With Option
        ' Strict Off the Double from Val is converted to Long on assignment, so "12.6" becomes 13.
        While NewSizeIDRef <= 0 Or NewSizeIDRef > Long.MaxValue
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                ' The current size is offered as the default text, so confirming without editing
                ' keeps the same bound but still reallocates.
                FlaechReferenz = InputBox("Bitte Anzahl speicherbarer Punkte/Linien je Fläche eingeben !", "Redim Flächen-Referenzen", pubSizeIDref)
            Else
                FlaechReferenz = InputBox("Please enter Number of Points/Lines per Area !", "Redim Area References", pubSizeIDref)
            End If

            ' InputBox returns an empty string when the user cancels or clears the box; the
            ' handler then ends with size and arrays unchanged.
            If FlaechReferenz = "" Then
                Exit Sub
            End If
            NewSizeIDRef = Val(FlaechReferenz)
        End While

        ' Größe der vollständigen Arrays neu setzen ================================================================
        Dim OldSizeIDref As Long = pubSizeIDref
        ' The size is stored before reallocating so the ReDim statements read the new bound; the
        ' previous value is kept in OldSizeIDref for the Catch.
        pubSizeIDref = NewSizeIDRef

        Try
            ' -------------------------------------------------------------------------------------------------------
            For m = 0 To pubCountArea
                ' The bound is inclusive, so a size of 100 gives 101 slots, 0 to 100. Without
                ' Preserve every element starts at its default value.
                ReDim pubPlotArea(m).pIDS(pubSizeIDref)
                ReDim pubPlotArea(m).lIDS(pubSizeIDref)
            Next m

        Catch
            ' Any exception during reallocation, such as running out of memory, puts the previous
            ' size back and reports the failure in the current UI language.
            pubSizeIDref = OldSizeIDref
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                MsgBox("Redimensionierung konnte nicht ausgeführt werden!", MsgBoxStyle.Exclamation, "Redim Flächen-Referenzen")
            Else
                MsgBox("Redimensioning could not be executed!", MsgBoxStyle.Exclamation, "Redim Area References")
            End If
        End Try

    End Sub

    ' Redimensionieren der Topo-Referenzvariablen -------------------------------------------------------------------------
    Private Sub RedimTopoRefsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RedimTopoRefsToolStripMenuItem.Click
        ' Same prompt-and-resize pattern for topological references per object: points get three
        ' reference arrays, lines two and areas one, all with the same inclusive bound.
        Dim l As Long
        Dim ll As Long
        Dim m As Long
        Dim ReferenzTopo As String
        Dim NewSizeIDRef2 As Long = -1

        ' Zero, negative or non-numeric input shows the prompt again, with the current
        ' pubSizeIDref2 as default.
        While NewSizeIDRef2 <= 0 Or NewSizeIDRef2 > Long.MaxValue
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                ReferenzTopo = InputBox("Bitte Anzahl speicherbarer Topologischer Verweise je Objekt eingeben !", "Redim Topologie-Referenzen", pubSizeIDref2)
            Else
                ReferenzTopo = InputBox("Please enter Number of Topological References per Object !", "Redim Topology References", pubSizeIDref2)
            End If

            ' Cancel leaves pubSizeIDref2 and all topology arrays untouched.
            If ReferenzTopo = "" Then
                Exit Sub
            End If
            NewSizeIDRef2 = Val(ReferenzTopo)
        End While

        ' Größe der vollständigen Arrays neu setzen ================================================================
        Dim OldSizeIDref2 As Long = pubSizeIDref2
        pubSizeIDref2 = NewSizeIDRef2

        Try
            ' Topology arrays are reallocated only when pubTopoCreated is True; otherwise only
            ' pubSizeIDref2 changes and no array is touched.
            If pubTopoCreated = True Then
                ' -------------------------------------------------------------------------------------------------------
                For l = 0 To pubCountPoint
                    ' Each point's aIDs, lIDs and pIDs receive the new bound together, so they
                    ' always share one size; their earlier contents are lost.
                    ReDim pubTopoPoint(l).aIDs(pubSizeIDref2)
                    ReDim pubTopoPoint(l).lIDs(pubSizeIDref2)
                    ReDim pubTopoPoint(l).pIDs(pubSizeIDref2)
                Next l
                ' ------------------------------------------------------------------------------------------------------
                For ll = 0 To pubCountLine
                    ' Lines, from index 0 to pubCountLine, get aIDs and lIDs.
                    ReDim pubTopoLine(ll).aIDs(pubSizeIDref2)
                    ReDim pubTopoLine(ll).lIDs(pubSizeIDref2)
                Next ll
                ' ------------------------------------------------------------------------------------------------------
                For m = 0 To pubCountArea
                    ' Areas, from index 0 to pubCountArea, get only aIDs.
                    ReDim pubTopoArea(m).aIDs(pubSizeIDref2)
                Next m
            End If
        Catch
            ' On failure the stored size goes back to its earlier value before the message is
            ' shown.
            pubSizeIDref2 = OldSizeIDref2
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                MsgBox("Redimensionierung konnte nicht ausgeführt werden!", MsgBoxStyle.Exclamation, "Redim Topologie-Referenzen")
            Else
                MsgBox("Redimensioning could not be executed!", MsgBoxStyle.Exclamation, "Redim Topology References")
            End If
        End Try

    End Sub


    ' REDIMENSIONIEREN VON ARRAYS ##############################################################################
    ' Erneut dimensionieren der Triangulations-Datenfelder -------------------------------------------------------------
    Private Sub RedimTriangPointsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RedimTriangPointsToolStripMenuItem.Click

        ' Prompts for the number of triangulation points; on success pubVertex is reallocated as a
        ' single array from 0 to pubSizeVertices, discarding every vertex held before.
        Dim NeuePunkte As String
        Dim NewSizeVertices As Long = -1

        ' -------------------------------------------------------------------------------------------------------
        While NewSizeVertices <= 0 Or NewSizeVertices > Long.MaxValue
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                NeuePunkte = InputBox("Bitte Anzahl speicherbarer Triangulationspunkte eingeben !", "Redim Triangulationspunkte", pubSizeVertices)
            Else
                NeuePunkte = InputBox("Please enter Number of Triangulation Points !", "Redim Triangulation Points", pubSizeVertices)
            End If
            If NeuePunkte = "" Then
                Exit Sub
            End If
            ' Non-numeric text gives 0 from Val and keeps the loop running.
            NewSizeVertices = Val(NeuePunkte)
        End While

        ' Größe der vollständigen Arrays neu setzen ================================================================
        Dim OldSizeVertices As Long = pubSizeVertices
        pubSizeVertices = NewSizeVertices

        ' The single ReDim of pubVertex is the only step that can fail here; a failure restores
        ' pubSizeVertices.
        Try
            ' -------------------------------------------------------------------------------------------------------
            ReDim pubVertex(pubSizeVertices)

        Catch
            pubSizeVertices = OldSizeVertices
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                MsgBox("Redimensionierung konnte nicht ausgeführt werden!", MsgBoxStyle.Exclamation, "Redim Triangulationspunkte")
            Else
                MsgBox("Redimensioning could not be executed!", MsgBoxStyle.Exclamation, "Redim Triangulation Points")
            End If
        End Try
    End Sub

    ' Erneut dimensionieren der Triangulations-Datenfelder -------------------------------------------------------------
    Private Sub RedimTriangTrianglesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RedimTriangTrianglesToolStripMenuItem.Click

        ' Same pattern for triangles: pubTriangle is reallocated from 0 to pubSizeTriangles and
        ' all earlier triangles are dropped.
        Dim NeueDreiecke As String
        Dim NewSizeTriangles As Long = -1

        ' -------------------------------------------------------------------------------------------------------
        While NewSizeTriangles <= 0 Or NewSizeTriangles > Long.MaxValue
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                NeueDreiecke = InputBox("Bitte Anzahl speicherbarer Triangulationsdreiecke eingeben !", "Redim Triangulationsdreiecke", pubSizeTriangles)
            Else
                NeueDreiecke = InputBox("Please enter Number of Triangulation Triangles !", "Redim Triangulation Triangles", pubSizeTriangles)
            End If
            If NeueDreiecke = "" Then
                Exit Sub
            End If
            NewSizeTriangles = Val(NeueDreiecke)
        End While

        ' Größe der vollständigen Arrays neu setzen ================================================================
        Dim OldSizeTriangles As Long = pubSizeTriangles
        pubSizeTriangles = NewSizeTriangles

        ' ReDim of pubTriangle without Preserve; on failure pubSizeTriangles returns to
        ' OldSizeTriangles.
        Try
            ' -------------------------------------------------------------------------------------------------------
            ReDim pubTriangle(pubSizeTriangles)

        Catch
            pubSizeTriangles = OldSizeTriangles
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                MsgBox("Redimensionierung konnte nicht ausgeführt werden!", MsgBoxStyle.Exclamation, "Redim Triangulationsdreiecke")
            Else
                MsgBox("Redimensioning could not be executed!", MsgBoxStyle.Exclamation, "Redim Triangulation Triangles")
            End If
        End Try
    End Sub

    ' ########################################################################################
    ' Redimensionieren der Polygonzugpunkte und -linien -------------------------------------------------------------------------
    Private Sub RedimTraversePointsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RedimTraversePointsToolStripMenuItem.Click
        ' Only stores the number of traverse points; this handler reallocates no array, so
        ' pubSizeVKPolygon changes and nothing else.
        Dim PolyVK As String
        Dim NewSizeVKPoly As Integer = -1
        ' -------------------------------------------------------------------------------------------------------
        While NewSizeVKPoly <= 0 Or NewSizeVKPoly > Integer.MaxValue
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                PolyVK = InputBox("Bitte Anzahl speicherbarer Polygonzugspunkte eingeben !", "Redim Polygonzugspunkte", pubSizeVKPolygon)
            Else
                PolyVK = InputBox("Please enter Number of Traverse Points !", "Redim Traverse Points", pubSizeVKPolygon)
            End If
            If PolyVK = "" Then
                Exit Sub
            End If
            ' The Double from Val is converted to Integer here, since NewSizeVKPoly is an Integer,
            ' unlike the Long sizes above.
            NewSizeVKPoly = Val(PolyVK)
        End While
        ' Nothing is allocated in this handler, so there is no Try and no old value to restore.
        pubSizeVKPolygon = NewSizeVKPoly

    End Sub

    ' Redimensionieren der Ortsmarkierungen ------------------------------------------------------------------------
    Private Sub RedimPlaceMarkersToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RedimPlaceMarkersToolStripMenuItem.Click
        ' Place markers use three parallel arrays (names, coordinates, scales) that share one
        ' bound, resized together below.
        Dim Locations As String
        Dim NewSizeLocations As Integer = -1

        ' -------------------------------------------------------------------------------------------------------
        While NewSizeLocations <= 0 Or NewSizeLocations > Integer.MaxValue
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                Locations = InputBox("Bitte Anzahl speicherbarer Ortsmarkierungen eingeben !", "Redim Ortsmarkierungen", pubSizeLocations)
            Else
                Locations = InputBox("Please enter Number of Place Markers!", "Redim Place Markers", pubSizeLocations)
            End If
            If Locations = "" Then
                Exit Sub
            End If
            ' Val converts the text; zero or non-numeric input repeats the prompt.
            NewSizeLocations = Val(Locations)
        End While

        ' Größe der vollständigen Arrays neu setzen ================================================================
        Dim OldSizeLocations As Integer = pubSizeLocations
        pubSizeLocations = NewSizeLocations

        ' Names, coordinates and scales get the same bound so each index stays a matching set.
        ' Existing place markers are dropped because ReDim has no Preserve, so the count is reset.
        Try
            ' --------------------------------------------------------------------------------------------------------
            ReDim pubLocationNames(pubSizeLocations)
            ReDim pubLocationCoords(pubSizeLocations)
            ReDim pubLocationScales(pubSizeLocations)
            ' Runs only when all three ReDim statements have succeeded, so an empty set of markers
            ' is marked as holding 0 entries.
            pubCountLocations = 0
        Catch
            pubSizeLocations = OldSizeLocations
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                MsgBox("Redimensionierung konnte nicht ausgeführt werden!", MsgBoxStyle.Exclamation, "Redim Ortsmarkierungen")
            Else
                MsgBox("Redimensioning could not be executed!", MsgBoxStyle.Exclamation, "Redim Place Markers")
            End If
        End Try

    End Sub

#End Region

#Region "Preferences"

    ''' <summary>
    ''' Loads preferences from pubPrefsFile through readPreferences; the Boolean result is kept in a
    ''' local and not checked, so this handler shows nothing itself.
    ''' </summary>
    Private Sub PrefsImportToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrefsImportToolStripMenuItem.Click
        ' READ DEFAULT DATA FROM FILE TO AN ARRAY
        Dim preferenzen As Boolean = readPreferences(pubPrefsFile)

    End Sub

    ''' <summary>
    ''' Writes preferences to the same pubPrefsFile through savePreferences; its result is likewise
    ''' not checked here.
    ''' </summary>
    Private Sub PrefsExportToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrefsExportToolStripMenuItem.Click
        ' WRITE DEFAULT DATA TO FILE FROM AN ARRAY
        Dim preferenzen As Boolean = savePreferences(pubPrefsFile)

    End Sub

    Private Sub HTMLhelpToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HTMLhelpToolStripMenuItem.Click
        ' Opens the HTML help file located in the application's base directory, with this form as
        ' parent of the help window.
        Help.ShowHelp(Me, AppDomain.CurrentDomain.BaseDirectory & "JalreTrahelp.htm")
    End Sub

    Private Sub MainVersionToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MainVersionToolStripMenuItem.Click
        ' Shows fixed version text in an information box; nothing is read from assembly metadata.
        MsgBox("JalreTra " + " Version 1.1." + "8" + vbCrLf + _
               "July 2008 - Nov. 2012, telsalia", MsgBoxStyle.Information, "Version Main")
    End Sub

    Private Sub DLLsVersionToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DLLsVersionToolStripMenuItem.Click
        ' Shows fixed text for the net adjustment and PDF libraries; the values are not read from
        ' the loaded assemblies.
        MsgBox("Net Adjustment by telsalia: Okt 2011" + vbCrLf + "PDFCreator by PDFsharp and MigraDoc: 1.31", MsgBoxStyle.Information, "Version DLLs")
    End Sub

#End Region

#Region "Punkt Digitizer"

    ''' <summary>
    ''' Choosing a digitizer function first turns off data, query, zoom, topology and traverse modes
    ''' so that only one mode is active, then stores the list index as pubActiveDigitzer; the list
    ''' order therefore has to match enumDIGITIZER.
    ''' </summary>
    Private Sub ComboBoxDigitizer_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxDigitizer.SelectedIndexChanged
        ' indizieren der gewählten Funktion in der Liste ----------------------------------------
        pubActiveData = enumDATA.AttrOff
        pubActiveQuery = enumQUERYTYPE.QUERYoff
        pubZoomState = enumZOOM.ZoomOff
        pubActiveTopo = enumTOPO.TOPOOff
        pubActiveVK = enumVK.VKoff
        pubActiveDigitzer = ComboBoxDigitizer.SelectedIndex

        ' Vorinitialisieren des ersten Durchgangs der Digitalisierfunktion
        ' Grund. Jede Funktion lässt sich aktivieren und diese weist dann ihren Ablauf-Verarbeitungs-Steuerindex
        ' pubFirst = True, bei jedem ersten Funktionsdurchlauf auf. Die kann hier zur bequemeren Benutzerführung
        ' bereits hier stattfinden. Spezielle Funktionen werden einzeln aufgeführt.
        Select Case pubActiveDigitzer
            ' Functions that need a start point begin with pubFirst True so the next pass of the
            ' digitizing code is treated as its first.
            Case enumDIGITIZER.Line
                pubFirst = True
            ' Polyline sets pubFirst and also starts vertex collection like an area, with the
            ' counter at 0.
            Case enumDIGITIZER.Polyline
                pubFirst = True
                pubDigArea = True
                pubDigAreaCount = 0
            Case enumDIGITIZER.Rectangle
                pubFirst = True
            ' Area and MeasArea reset pubDigAreaCount to 0 so a new outline starts empty.
            Case enumDIGITIZER.Area
                pubDigArea = True
                pubDigAreaCount = 0
            ' Text needs no preparation and leaves all flags as they are.
            Case enumDIGITIZER.Text
            Case enumDIGITIZER.Delete
                ' Delete starts with pubDeleteText False.
                pubDeleteText = False
            Case enumDIGITIZER.MeasDistance
                pubFirst = True
            Case enumDIGITIZER.MeasArea
                pubDigArea = True
                pubDigAreaCount = 0
        End Select

        ' WORK REACTIVATED FUNCTION AND SET CONDITION PARAMETERS ###########################################################
        LabelToolFunction.Text = pubDigitizer(pubActiveDigitzer)

    End Sub

    ''' <summary>
    ''' Toggles user key input of ID texts; the button colour shows the state, aquamarine for on and
    ''' orange for off.
    ''' </summary>
    Private Sub ButtonTextInput_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonTextInput.Click

        ' NUTZER_EINGABE_VON_ID-TEXTEN -------------------
        If pubDigiKeyInput = False Then
            ' Funktion starten
            pubDigiKeyInput = True
            ButtonTextInput.BackColor = Color.Aquamarine
        Else
            ' Funktion stoppen
            pubDigiKeyInput = False
            ButtonTextInput.BackColor = Color.Orange
        End If
    End Sub

#End Region

#Region "POINT + LINE SYMBOLISATION"

    ' ############## Neue Farbe wählen ----------------------------------------------------------------------
    Private Sub ComboBoxColor_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxColor.SelectedIndexChanged
        ' List indexes start at 0 while pubActiveColor starts at 1, so the first entry gives
        ' colour 1; point size and line type below follow the same rule.
        pubActiveColor = ComboBoxColor.SelectedIndex + 1
    End Sub

    Private Sub ComboBoxPSize_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxPSize.SelectedIndexChanged
        pubActivePSize = ComboBoxPSize.SelectedIndex + 1
    End Sub

    Private Sub ComboBoxLineType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxLineType.SelectedIndexChanged
        pubActiveLinTyp = ComboBoxLineType.SelectedIndex + 1
    End Sub

    Private Sub ComboBoxAreaHatch_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxAreaHatch.SelectedIndexChanged
        ' Hatch keeps the 0-based index as it is, so the first entry gives 0, unlike colour, size
        ' and line type.
        pubActiveAreaHatch = ComboBoxAreaHatch.SelectedIndex
    End Sub

#End Region

#Region "layer on/off, layer select and change active Schemaklasse"
    ''' <summary>
    ''' Layer numbers start at 1: list row 0 is layer 1.
    ''' </summary>
    Private Sub CheckedListBoxLayer_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckedListBoxLayer.SelectedIndexChanged
        ' Neuen Layer wählen
        pubActiveLayer = CheckedListBoxLayer.SelectedIndex + 1
    End Sub

    ''' <summary>
    ''' ItemCheck fires before the state changes, so e.CurrentValue is the old state: a row going
    ''' from unchecked to checked switches its layer on, one going from checked to unchecked
    ''' switches it off. An indeterminate old state leaves the flag unchanged.
    ''' </summary>
    Private Sub CheckedListBoxLayers_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles CheckedListBoxLayer.ItemCheck
        ' Layer für den Auswahlmodus aktivieren bzw. -inaktivieren
        If e.CurrentValue = CheckState.Unchecked Then
            pubLayerOnOff(e.Index + 1) = True
        ElseIf e.CurrentValue = CheckState.Checked Then
            pubLayerOnOff(e.Index + 1) = False
        End If

        ' Timer1 is started only once initDone is True, so checks applied while the list is filled
        ' during start-up do not start it.
        If initDone = True Then
            Timer1.Start()
        End If
    End Sub

    ''' <summary>
    ''' Class numbers start at 1: list row 0 selects schema class 1.
    ''' </summary>
    Private Sub CheckedListBoxClass_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckedListBoxClass.SelectedIndexChanged
        ' Neue Schemaklasse wählen
        pubActiveClass = CheckedListBoxClass.SelectedIndex + 1
    End Sub

    ''' <summary>
    ''' Same old-state logic as the layer list, but it sets the activ flag of the matching
    ''' pubDataSchema entry, whose index is the row plus 1.
    ''' </summary>
    Private Sub CheckedListBoxClass_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles CheckedListBoxClass.ItemCheck
        ' Schemaklasse für den Auswahlmodus aktivieren bzw. -inaktivieren
        If e.CurrentValue = CheckState.Unchecked Then
            pubDataSchema(e.Index + 1).activ = True
        ElseIf e.CurrentValue = CheckState.Checked Then
            pubDataSchema(e.Index + 1).activ = False
        End If
        If initDone = True Then
            Timer1.Start()
        End If
    End Sub
#End Region

#Region "QUERY DATA BY MOUSE SELECTION"

    ' FUNKTION: ############## Text erzeugen ------------------------------------------------------------------------------
    Private Sub ButtonTextGen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonTextGen.Click
        ' Beim Start muss pr bereits Schemaklasse sein
        If pubCountSchema = 0 Then
            ' With no schema classes the text form is not opened at all; only a message appears.
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                MsgBox("Es ist keine Objektart vorhanden!", MsgBoxStyle.Information, "Texte erzeugen")
            Else
                MsgBox("There is no Object Class available!", MsgBoxStyle.Information, "Create Texts")
            End If
            Exit Sub
        End If

        ' Setting of Form Properties
        frmtext = Nothing
        ' Each click creates a new FormText in frmtext; setLanguage(0) runs after the form exists
        ' and before Show, which opens it modeless so the main form stays usable.
        frmtext = New FormText

        ' Initialisierungen der Struktur und der Comboboxen --------------------------------------------------
        setLanguage(0)

        ' Show Dialog Form
        frmtext.Show()

    End Sub

#Region "query attributes of objects"
    ''' <summary>
    ''' Shared by the toolbar button and both query menu entries; sender alone decides between query
    ''' by geometry and query by attribute.
    ''' </summary>
    Private Sub ButtonAttrQuery_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAttrQuery.Click, QuByAttributeToolStripMenuItem.Click, QuByGeometryToolStripMenuItem.Click

        ' aktive Funktionen des Digitizers und des Zooms demaktivieren
        pubActiveDigitzer = enumDIGITIZER.Off
        ' Setting SelectedIndex raises ComboBoxDigitizer_SelectedIndexChanged when the index
        ' changes, and that handler resets pubActiveQuery and the other modes to 0. pubActiveQuery
        ' must therefore be set only after this line.
        ComboBoxDigitizer.SelectedIndex = pubActiveDigitzer
        ' Label text comes from pubDigitizer at the Off index.
        LabelToolFunction.Text = pubDigitizer(pubActiveDigitzer)

        ' Deactivate Tool 
        pubActiveData = enumDATA.AttrOff
        pubZoomState = enumZOOM.ZoomOff
        pubActiveVK = enumVK.VKoff
        pubActiveTopo = enumTOPO.TOPOOff

        ' Mark Object modification: 1 query by geometry (Data > Query menu), 2 by attribute
        Dim byGeometry As Boolean = sender Is QuByGeometryToolStripMenuItem
        ' Only the geometry menu item gives 1; both the toolbar button and the attribute menu item
        ' give 2.
        pubActiveQuery = If(byGeometry, 1, 2)

        ' Setting of Form Properties
        frmquery = Nothing
        ' A new query form is built on every call, so each query starts from a fresh instance.
        frmquery = New FormAbfrage

        ' Initialisierungen der Struktur und der Comboboxen --------------------------------------------------

        setLanguage(0)
        ' The query type travels in Tag and is set before Show, so it is already in place when the
        ' form opens.
        frmquery.Tag = If(byGeometry, enumQUERYTYPE.QUERYgeom, enumQUERYTYPE.QUERYattr)

        ' Show Dialog Form
        frmquery.Show()
    End Sub
#End Region

#End Region

#Region "setting task"
    ''' <summary>
    ''' pushActiveTask(0) buffers the previous task; its return value is not used. Measure-distance
    ''' mode then starts with pubFirst True.
    ''' </summary>
    Private Sub ButtonDist_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDist.Click
        ' Puffer die letzte aktive Funktionalität
        Dim x As Integer = pushActiveTask(0)

        ' Funktion starten
        pubActiveDigitzer = enumDIGITIZER.MeasDistance
        pubFirst = True
        LabelToolFunction.Text = pubDigitizer(pubActiveDigitzer)

    End Sub

    Private Sub ButtonArea_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonArea.Click
        ' Puffer die letzte aktive Funktionalität
        Dim x As Integer = pushActiveTask(0)

        ' Funktion starten
        pubActiveDigitzer = enumDIGITIZER.MeasArea
        ' Area measurement begins with pubDigArea True and an empty vertex count, as when MeasArea
        ' is chosen from the combo box.
        pubDigArea = True
        pubDigAreaCount = 0
        LabelToolFunction.Text = pubDigitizer(pubActiveDigitzer)

    End Sub
#End Region

#Region "Zoom and select Digitizer Function"

    ''' <summary>
    ''' Pan starts with pubFirst True so the following drag is handled as a first pass.
    ''' </summary>
    Private Sub ButtonPan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonPan.Click
        ' Puffer die letzte aktive Funktionalität
        Dim x As Integer = pushActiveTask(0)

        ' PARAMETER: starten der ZoomFunktion: PAN = 6, ZOOM IN = 1, ZOOM OUT = 2
        pubZoomState = enumZOOM.Pan
        pubFirst = True
        LabelToolFunction.Text = pubZoom(pubZoomState)

    End Sub

    ''' <summary>
    ''' Only sets the zoom-in state and label after buffering the previous task; this handler does
    ''' not redraw.
    ''' </summary>
    Private Sub ButtonZoomIn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonZoomIn.Click
        ' Puffer die letzte aktive Funktionalität
        Dim x As Integer = pushActiveTask(0)

        ' PARAMETER: starten der ZoomFunktion: OFF = 0, ZOOM IN = 1, ZOOM OUT = 2, PAN = 6
        pubZoomState = enumZOOM.ZoomIn
        LabelToolFunction.Text = pubZoom(pubZoomState)

    End Sub

    Private Sub ButtonZoomOut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonZoomOut.Click

        ' Unlike zoom in, zoom out acts at once: no pushActiveTask call, the extent is recomputed
        ' and redrawn, and the state is set back to ZoomOff at the end.
        pubZoomState = enumZOOM.ZoomOut

        ' backup the current zoom extent
        pubMATbackup.xmin = pubMAT.xmin
        pubMATbackup.ymin = pubMAT.ymin

        pubMATbackup.xmax = pubMAT.xmax
        pubMATbackup.ymax = pubMAT.ymax

        ' in-/decrease zoom extent proportional to calculated current extent and scale
        pubMATbackup.zmin = pubMAT.zmin
        pubMATbackup.zmax = pubMAT.zmax

        ' calculate the current center coordinates
        pubZoomCenter.x = (pubMAT.xmax + pubMAT.xmin) / 2
        ' The centre is the midpoint of the current extent in x and y, taken before pubMAT is
        ' overwritten.
        pubZoomCenter.y = (pubMAT.ymax + pubMAT.ymin) / 2

        ' calculate new extent of new center with proportionaly decreased scalesize
        pubMAT.xmin = pubZoomCenter.x - (((pubMATbackup.xmax - pubMATbackup.xmin) / 2) * pubZOOMscale)
        pubMAT.ymin = pubZoomCenter.y - (((pubMATbackup.ymax - pubMATbackup.ymin) / 2) * pubZOOMscale)

        ' The new extent keeps the centre and multiplies each half-width by pubZOOMscale. Example:
        ' x from 0 to 100 with pubZOOMscale 2 gives centre 50 and half-width 50 * 2 = 100, so x
        ' runs from -50 to 150.
        pubMAT.xmax = pubZoomCenter.x + (((pubMATbackup.xmax - pubMATbackup.xmin) / 2) * pubZOOMscale)
        pubMAT.ymax = pubZoomCenter.y + (((pubMATbackup.ymax - pubMATbackup.ymin) / 2) * pubZOOMscale)

        ' The z range is set to 0, while the previous z values stay in pubMATbackup.
        pubMAT.zmin = 0.0#
        pubMAT.zmax = 0.0#
        ' Erst ganze Seite weiß füllen ------------------------------------------------
        objgr.Clear(Color.White)
        ' The page is cleared to white first, so plotall(0) draws onto an empty surface; the scale
        ' label is then computed from the new extent.
        plotall(0)
        LabelScaleText.Text = "1:" + calScale(0).ToString
        ' The zoom state goes back to off, so later plot clicks are not treated as zoom input.
        pubZoomState = enumZOOM.ZoomOff
    End Sub

    Private Sub ButtonFit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonFit.Click
        ' fitToExtent(0) runs before clearing, so the clear and plotall(0) draw with the extent it
        ' sets, and calScale(0) reports the matching scale.
        fitToExtent(0)
        ' Erst ganze Seite weiß füllen ------------------------------------------------
        objgr.Clear(Color.White)
        plotall(0)
        LabelScaleText.Text = "1:" + calScale(0).ToString
    End Sub
#End Region

#Region "query and edit attributes and time by query for mouse selection"

    Private Sub ButtonAttributes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAttrShow.Click, AttrShowToolStripMenuItem.Click
        ' Puffer die letzte aktive Funktionalität
        Dim x As Integer = pushActiveTask(0)

        pubActiveData = enumDATA.AttrShow
        LabelToolFunction.Text = pubDataEdit(pubActiveData)
    End Sub

    Private Sub ButtonAttrEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAttrEdit.Click, AttrChangeToolStripMenuItem.Click
        ' Puffer die letzte aktive Funktionalität
        Dim x As Integer = pushActiveTask(0)

        pubActiveData = enumDATA.AttrChange
        LabelToolFunction.Text = pubDataEdit(pubActiveData)
    End Sub

#End Region

#Region "Context Menue"

    ' CONTEXT MENUE OPERATIONS ########################################################################
    Private Sub ContextPanToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContextPanToolStripMenuItem.Click
        ' Puffer die letzte aktive Funktionalität
        Dim x As Integer = pushActiveTask(0)

        ' Same as the Pan button, but it also clears pubCursorMenuActive, which MouseDown set when
        ' it opened the menu.
        pubZoomState = enumZOOM.Pan
        ' OFF = 0, ZOOM IN = 1, ZOOM OUT = 2, Pan = 6
        ' Flag für den Ablaufsteuerindex auf ersten Pan-Searchdurchlauf setzen -----------
        pubFirst = True
        LabelToolFunction.Text = pubZoom(pubZoomState)
        pubCursorMenuActive = False
    End Sub

    Private Sub ContextZoomInToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContextZoomInToolStripMenuItem.Click
        ' Puffer die letzte aktive Funktionalität
        Dim x As Integer = pushActiveTask(0)

        ' Same as the zoom-in button; it only sets state and label, then clears
        ' pubCursorMenuActive.
        pubZoomState = enumZOOM.ZoomIn
        ' OFF = 0, ZOOM IN = 1, ZOOM OUT = 2
        LabelToolFunction.Text = pubZoom(pubZoomState)
        pubCursorMenuActive = False
    End Sub

    ''' <summary>
    ''' Same extent calculation as ButtonZoomOut_Click: centre kept, half-widths multiplied by
    ''' pubZOOMscale, z range set to 0 and the plot redrawn.
    ''' </summary>
    Private Sub ContextZoomOutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContextZoomOutToolStripMenuItem.Click
        ' PARAMETER: Zoomstatus ZOOM OUT aktiv = 2
        pubZoomState = enumZOOM.ZoomOut
        ' backup the current zoom extent

        pubMATbackup.xmin = pubMAT.xmin
        pubMATbackup.ymin = pubMAT.ymin

        pubMATbackup.xmax = pubMAT.xmax
        pubMATbackup.ymax = pubMAT.ymax

        ' in-/decrease zoom extent proportional to calculated current extent and scale
        pubMATbackup.zmin = pubMAT.zmin
        pubMATbackup.zmax = pubMAT.zmax

        ' calculate the current center coordinates
        pubZoomCenter.x = (pubMAT.xmax + pubMAT.xmin) / 2
        pubZoomCenter.y = (pubMAT.ymax + pubMAT.ymin) / 2

        ' calculate new extent of new center with proportionaly decreased scalesize
        pubMAT.xmin = pubZoomCenter.x - (((pubMATbackup.xmax - pubMATbackup.xmin) / 2) * pubZOOMscale)
        pubMAT.ymin = pubZoomCenter.y - (((pubMATbackup.ymax - pubMATbackup.ymin) / 2) * pubZOOMscale)

        pubMAT.xmax = pubZoomCenter.x + (((pubMATbackup.xmax - pubMATbackup.xmin) / 2) * pubZOOMscale)
        pubMAT.ymax = pubZoomCenter.y + (((pubMATbackup.ymax - pubMATbackup.ymin) / 2) * pubZOOMscale)

        pubMAT.zmin = 0.0
        pubMAT.zmax = 0.0
        ' Erst ganze Seite weiß füllen ------------------------------------------------
        objgr.Clear(Color.White)
        plotall(0)
        LabelScaleText.Text = "1:" + calScale(0).ToString
        pubZoomState = enumZOOM.ZoomOff
        ' Clears the flag that MouseDown set when the context menu was opened.
        pubCursorMenuActive = False
    End Sub

    Private Sub ContextZoomFitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContextZoomFitToolStripMenuItem.Click
        ' Fit through the context menu; same steps as ButtonFit_Click, followed by clearing
        ' pubCursorMenuActive.
        fitToExtent(0)
        ' Erst ganze Seite weiß füllen ------------------------------------------------
        objgr.Clear(Color.White)
        plotall(0)
        LabelScaleText.Text = "1:" + calScale(0).ToString
        pubCursorMenuActive = False
    End Sub

    ''' <summary>
    ''' Switches to showing attributes like ButtonAttributes_Click, then clears pubCursorMenuActive.
    ''' </summary>
    Private Sub ContextAttrShowToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContextAttrShowToolStripMenuItem.Click
        ' Puffer die letzte aktive Funktionalität
        Dim x As Integer = pushActiveTask(0)

        pubActiveData = enumDATA.AttrShow
        LabelToolFunction.Text = pubDataEdit(pubActiveData)
        pubCursorMenuActive = False
    End Sub

    ' MOUSE OPERATIONS ########################################################################
    Private Sub PicturePlot_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PicturePlot.MouseDown

        ' The context menu opens only on a right click while no digitizer function is active;
        ' pubCursorMenuActive stays True until one of the context handlers above clears it.
        If pubActiveDigitzer = enumDIGITIZER.Off And (e.Button = MouseButtons.Right) Then
            pubCursorMenuActive = True

            ' The position is the click point inside the picture box, given relative to the
            ' picture box.
            ContextMenuStrip1.Show(PicturePlot, e.X, e.Y)
        End If
    End Sub
#End Region

#Region "popup toolstrip"
#End Region

End Class

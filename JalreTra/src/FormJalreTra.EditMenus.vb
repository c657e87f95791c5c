' Handles the main form's edit, view, schema and analysis menu commands, either by switching the
' program into a working mode or by running a bulk change at once. Mode commands write shared pub…
' state variables (digitizer tool, data edit, zoom, topology, geometric edit) and show the
' matching text from pubDigitizer, pubZoom, pubDataEdit or pubTopoAnalyse in LabelToolFunction;
' these handlers do no editing themselves. Bulk commands pass the active color, size, line type,
' hatch, layer or class to a change function and report the returned object count in German or
' English. Secondary forms are built anew on each click, then setLanguage(0) is called, then Show.
' Several commands call pushActiveTask(0) before they overwrite the current mode.
Partial Public Class FormJalreTra
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Starts real-time zoom through a limits form. Digitizer, data edit, query, topology and VK
    ''' modes are all switched off first, so pubZoomState = ZoomTo is the one active state. A new
    ''' FormLimiten replaces any earlier one on each click.
    ''' </summary>
    Private Sub PMzoomToToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PMzoomToToolStripMenuItem.Click

        '
        ' Aktion: Echtzeit-Zoom
        '
        pubActiveDigitzer = enumDIGITIZER.Off
        ' Writing the enum value into SelectedIndex relies on the combo box items being in
        ' enumDIGITIZER order; the combo's own selection handling then runs as well.
        ComboBoxDigitizer.SelectedIndex = pubActiveDigitzer
        LabelToolFunction.Text = pubDigitizer(pubActiveDigitzer)
        '
        pubActiveData = enumDATA.AttrOff
        pubActiveQuery = enumQUERYTYPE.QUERYoff
        pubActiveTopo = enumTOPO.TOPOOff
        pubActiveVK = enumVK.VKoff
        '
        pubZoomState = enumZOOM.ZoomTo
        ' Overwrites the digitizer text written above, so the label ends up showing the zoom mode.
        LabelToolFunction.Text = pubZoom(pubZoomState)
        '
        frmlimits = Nothing
        ' The old reference is dropped and a fresh form is built, so each click starts from a new
        ' instance rather than reusing one.
        frmlimits = New FormLimiten
        '
        Call setLanguage(0)
        frmlimits.Show()

    End Sub

    ''' <summary>
    ''' Switches to panning after buffering the previous task through pushActiveTask(0); unlike the
    ''' zoom and text commands, the other mode variables are left as they were.
    ''' </summary>
    Private Sub PanToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PanToolStripMenuItem.Click

        '
        ' Aktion: Pan
        '
        Dim i As Integer = pushActiveTask(0)
        pubZoomState = enumZOOM.Pan   'Pan
        pubFirst = True
        LabelToolFunction.Text = pubZoom(pubZoomState)

    End Sub

    ''' <summary>
    ''' The redraw is not drawn here but requested by starting Timer1; while initDone is still False
    ''' the click does nothing.
    ''' </summary>
    Private Sub RedrawToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RedrawToolStripMenuItem.Click

        '
        ' Aktion: Redraw screen
        '
        If initDone Then Timer1.Start()

    End Sub

    ''' <summary>
    ''' Only the flag changes and no redraw is started, so the grid appears, or in the Off handler
    ''' below vanishes, with the next drawing pass.
    ''' </summary>
    Private Sub GridOnToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GridOnToolStripMenuItem.Click

        '
        ' Aktion: Grid on
        '
        pubShowGrid = True

    End Sub

    Private Sub GridOffToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GridOffToolStripMenuItem.Click

        '
        ' Aktion: Grid off
        '
        pubShowGrid = False

    End Sub

    ''' <summary>
    ''' Applies pubActiveColor to the objects of pubActiveLayer and reports how many changed; the
    ''' message is shown even when the count is 0. The other by-layer and by-class handlers below
    ''' follow the same pattern, each with its own change function.
    ''' </summary>
    Private Sub ColorByLayerToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ColorByLayerToolStripMenuItem.Click

        '
        ' Aktion: Farbe nach Layer
        '
        Dim count As Long = changeColorByLayer(pubActiveColor, pubActiveLayer)
        ' Any pubLanguage other than German gets the English text.
        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            MsgBox("Es wurden " & count & " Objekte geändert.", MsgBoxStyle.Information, "Farbe nach Layer")
        Else
            MsgBox(count & " Objects were changed.", MsgBoxStyle.Information, "Color by Layer")
        End If

    End Sub

    ''' <summary>
    ''' Same as the layer version, but the objects are selected by pubActiveClass.
    ''' </summary>
    Private Sub ColorByClassToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ColorByClassToolStripMenuItem.Click

        '
        ' Aktion: Farbe nach Objektart
        '
        Dim count As Long = changeColorByClass(pubActiveColor, pubActiveClass)
        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            MsgBox("Es wurden " & count & " Objekte geändert.", MsgBoxStyle.Information, "Farbe nach Objektart")
        Else
            MsgBox(count & " Objects were changed.", MsgBoxStyle.Information, "Color by Object Class")
        End If

    End Sub

    ''' <summary>
    ''' The new point size for objects on pubActiveLayer comes from pubActivePSize.
    ''' </summary>
    Private Sub PSizeByLayerToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PSizeByLayerToolStripMenuItem.Click

        '
        ' Aktion: Punktgröße nach Layer
        '
        Dim count As Long = changePsizeByLayer(pubActivePSize, pubActiveLayer)
        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            MsgBox("Es wurden " & count & " Objekte geändert.", MsgBoxStyle.Information, "Punktgröße nach Layer")
        Else
            MsgBox(count & " Objects were changed.", MsgBoxStyle.Information, "Point Size by Layer")
        End If

    End Sub

    Private Sub PSizeByClassToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PSizeByClassToolStripMenuItem.Click

        '
        ' Aktion: Punktgröße nach Objektart
        '
        Dim count As Long = changePsizeByClass(pubActivePSize, pubActiveClass)
        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            MsgBox("Es wurden " & count & " Objekte geändert.", MsgBoxStyle.Information, "Punktgröße nach Objektart")
        Else
            MsgBox(count & " Objects were changed.", MsgBoxStyle.Information, "Point Size by Object Class")
        End If

    End Sub

    ''' <summary>
    ''' The new line type comes from pubActiveLinTyp, with objects selected by layer.
    ''' </summary>
    Private Sub LTypeByLayerToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LTypeByLayerToolStripMenuItem.Click

        '
        ' Aktion: Linientyp nach Layer 
        '
        Dim count As Long = changeLinTypByLayer(pubActiveLinTyp, pubActiveLayer)
        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            MsgBox("Es wurden " & count & " Objekte geändert.", MsgBoxStyle.Information, "Linientyp nach Layer")
        Else
            MsgBox(count & " Objects were changed.", MsgBoxStyle.Information, "Linen Type by Layer")
        End If

    End Sub

    Private Sub LTypeByClassToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LTypeByClassToolStripMenuItem.Click

        '
        ' Aktion: Linientyp nach Objektart 
        '
        Dim count As Long = changeLinTypByClass(pubActiveLinTyp, pubActiveClass)
        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            MsgBox("Es wurden " & count & " Objekte geändert.", MsgBoxStyle.Information, "Linientyp nach Objektart")
        Else
            MsgBox(count & " Objects were changed.", MsgBoxStyle.Information, "Linen Type by Object Class")
        End If

    End Sub

    ''' <summary>
    ''' The new area hatch comes from pubActiveAreaHatch; the class variant follows below.
    ''' </summary>
    Private Sub AHatchByLayerToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AHatchByLayerToolStripMenuItem.Click

        '
        ' Aktion: Flaechenmuster nach Layer 
        '
        Dim count As Long = changeAreaHatchByLayer(pubActiveAreaHatch, pubActiveLayer)
        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            MsgBox("Es wurden " & count & " Objekte geändert.", MsgBoxStyle.Information, "Flächenmuster nach Layer")
        Else
            MsgBox(count & " Objects were changed.", MsgBoxStyle.Information, "Area Hatch by Layer")
        End If

    End Sub

    Private Sub AHatchByClassToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AHatchByClassToolStripMenuItem.Click

        '
        ' Aktion: Flaechenmuster nach Objektart 
        '
        Dim count As Long = changeAreaHatchByClass(pubActiveAreaHatch, pubActiveClass)
        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            MsgBox("Es wurden " & count & " Objekte geändert.", MsgBoxStyle.Information, "Flächenmuster nach Objektart")
        Else
            MsgBox(count & " Objects were changed.", MsgBoxStyle.Information, "Area Hatch by Object Class")
        End If

    End Sub

    ''' <summary>
    ''' Text color uses the same pubActiveColor as the geometry color commands, so both draw from
    ''' one active color.
    ''' </summary>
    Private Sub TColorByLayerToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TColorByLayerToolStripMenuItem.Click

        '
        ' Aktion: Text-Farbe nach Layer
        '
        Dim count As Long = changeTcolorByLayer(pubActiveColor, pubActiveLayer)
        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            MsgBox("Es wurden " & count & " Objekte geändert.", MsgBoxStyle.Information, "Text-Farbe nach Layer")
        Else
            MsgBox(count & " Objects were changed.", MsgBoxStyle.Information, "Text Color by Layer")
        End If

    End Sub

    ''' <summary>
    ''' Enters single-text color editing: digitizer, zoom and topology are switched off, the data
    ''' mode becomes TextColor and anchors are shown. Query and VK modes are not touched here. The
    ''' other single-text handlers (size, layer, alignment, angle, change) differ only in the
    ''' enumDATA value they set.
    ''' </summary>
    Private Sub TColorSingleToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TColorSingleToolStripMenuItem.Click

        '
        ' Aktion: Text-Farbe Einzelobjekt
        '
        pubActiveDigitzer = enumDIGITIZER.Off
        ComboBoxDigitizer.SelectedIndex = pubActiveDigitzer
        '
        pubZoomState = enumZOOM.ZoomOff
        pubActiveTopo = enumTOPO.TOPOOff
        pubActiveData = enumDATA.TextColor  'Text-Farbe geometrisch
        pubShowAnchors = True
        LabelToolFunction.Text = pubDataEdit(pubActiveData)

    End Sub

    ''' <summary>
    ''' Text size is taken from pubActivePSize, the same value the point-size commands use.
    ''' </summary>
    Private Sub TSizeByLayerToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSizeByLayerToolStripMenuItem.Click

        '
        ' Aktion: Text-Size nach Layer
        '
        Dim count As Long = changeTsizeByLayer(pubActivePSize, pubActiveLayer)
        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            MsgBox("Es wurden " & count & " Objekte geändert.", MsgBoxStyle.Information, "Text-Größe nach Layer")
        Else
            MsgBox(count & " Objects were changed.", MsgBoxStyle.Information, "Text Size by Layer")
        End If

    End Sub

    ''' <summary>
    ''' Single-text size editing, set up like the color variant above.
    ''' </summary>
    Private Sub TSizeSingleToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSizeSingleToolStripMenuItem.Click

        '
        ' Aktion: Text-Groesse Einzelobjekt
        '
        pubActiveDigitzer = enumDIGITIZER.Off
        ComboBoxDigitizer.SelectedIndex = pubActiveDigitzer
        '
        pubZoomState = enumZOOM.ZoomOff
        pubActiveTopo = enumTOPO.TOPOOff
        pubActiveData = enumDATA.TextSize  'Text-Groesse geometrisch
        pubShowAnchors = True
        LabelToolFunction.Text = pubDataEdit(pubActiveData)

    End Sub

    ''' <summary>
    ''' Single-text layer editing, set up like the color variant above.
    ''' </summary>
    Private Sub TLayerSingleToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TLayerSingleToolStripMenuItem.Click

        '
        ' Aktion: Text-Layer Einzelobjekt
        '
        pubActiveDigitzer = enumDIGITIZER.Off
        ComboBoxDigitizer.SelectedIndex = pubActiveDigitzer
        '
        pubZoomState = enumZOOM.ZoomOff
        pubActiveTopo = enumTOPO.TOPOOff
        pubActiveData = enumDATA.TextLayer  'Text-Layer geometrisch
        pubShowAnchors = True
        LabelToolFunction.Text = pubDataEdit(pubActiveData)

    End Sub

    ''' <summary>
    ''' Makes texts on pubActiveLayer visible; the Off handler below passes False to the same
    ''' function.
    ''' </summary>
    Private Sub TVisOnByLayerToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TVisOnByLayerToolStripMenuItem.Click

        '
        ' Aktion: Text-Sichtbarkeit ON nach Layer
        '
        Dim count As Long = changeTextVisibleByLayer(True, pubActiveLayer)
        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            MsgBox("Es wurden " & count & " Objekte geändert.", MsgBoxStyle.Information, "Text-Sichtbarkeit nach Layer")
        Else
            MsgBox(count & " Objects were changed.", MsgBoxStyle.Information, "Text Visibility by Layer")
        End If

    End Sub

    Private Sub TVisOffByLayerToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TVisOffByLayerToolStripMenuItem.Click

        '
        ' Aktion: Text-Sichtbarkeit OFF nach Layer
        '
        Dim count As Long = changeTextVisibleByLayer(False, pubActiveLayer)
        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            MsgBox("Es wurden " & count & " Objekte geändert.", MsgBoxStyle.Information, "Text-Sichtbarkeit nach Layer")
        Else
            MsgBox(count & " Objects were changed.", MsgBoxStyle.Information, "Text Visibility by Layer")
        End If

    End Sub

    ''' <summary>
    ''' Each click advances the horizontal alignment one step through -1, 0, 1 and applies it at
    ''' once to texts on pubActiveLayer, with no prompt.
    ''' </summary>
    Private Sub HorizontalToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles THorizontalToolStripMenuItem.Click

        '
        ' Aktion: Text-Align Hor nach Layer
        '
        pubActiveTextAlignHor = (pubActiveTextAlignHor + 1 + 1) Mod 3 - 1
        ' The step above maps -1 to 0 (1 Mod 3 - 1), 0 to 1 (2 Mod 3 - 1) and 1 back to -1 (3 Mod
        ' 3 - 1); the value after the step is the one written to the layer.
        Dim count As Long = changeTextAlignHorByLayer(pubActiveTextAlignHor, pubActiveLayer)
        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            MsgBox("Es wurden " & count & " Objekte geändert.", MsgBoxStyle.Information, "Text-Alignment Hor nach Layer")
        Else
            MsgBox(count & " Objects were changed.", MsgBoxStyle.Information, "Text Alignment Hor by Layer")
        End If

    End Sub

    ''' <summary>
    ''' Vertical alignment cycles -1, 0, 1, -1 with the same formula as the horizontal command and
    ''' is applied to pubActiveLayer at once.
    ''' </summary>
    Private Sub VerticalToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TVerticalToolStripMenuItem.Click

        '
        ' Aktion: Text-Align Ver nach Layer
        '
        pubActiveTextAlignVer = (pubActiveTextAlignVer + 1 + 1) Mod 3 - 1
        Dim count As Long = changeTextAlignVerByLayer(pubActiveTextAlignVer, pubActiveLayer)
        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            MsgBox("Es wurden " & count & " Objekte geändert.", MsgBoxStyle.Information, "Text-Alignment Ver nach Layer")
        Else
            MsgBox(count & " Objects were changed.", MsgBoxStyle.Information, "Text Alignment Ver by Layer")
        End If

    End Sub

    ''' <summary>
    ''' Single-text alignment editing, set up like the color variant above.
    ''' </summary>
    Private Sub TAlignSingleToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TAlignSingleToolStripMenuItem.Click

        '
        ' Aktion: Text-Align Einzelobjekt
        '
        pubActiveDigitzer = enumDIGITIZER.Off
        ComboBoxDigitizer.SelectedIndex = pubActiveDigitzer
        '
        pubZoomState = enumZOOM.ZoomOff
        pubActiveTopo = enumTOPO.TOPOOff
        pubActiveData = enumDATA.TextAlign  'Text-Align geometrisch
        pubShowAnchors = True
        LabelToolFunction.Text = pubDataEdit(pubActiveData)

    End Sub

    ''' <summary>
    ''' Asks for a text orientation angle and applies it to texts on pubActiveLayer. The prompt
    ''' repeats until the value lies in -180..180; an empty answer, which is also what Cancel
    ''' returns, leaves without any change.
    ''' </summary>
    Private Sub TAngleToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TAngleByLayerToolStripMenuItem.Click

        '
        ' Aktion: Text-Winkel nach Layer
        '
        Dim orientationIN As String
        ' -999 lies outside the allowed range, so the loop always runs at least once.
        Dim orientation As Integer = -999
        Dim count As Long
        '
        Do While (orientation < -180 Or orientation > 180)
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                orientationIN = InputBox("Bitte neuen Orientierungswinkel eingeben " & vbNewLine & " (-180.0 < 0.0 < +180.0) !", "Text Orientierung", "0.0")
            Else
                orientationIN = InputBox("Please enter new Orientation Angle " & vbNewLine & " (-180.0 < 0.0 < +180.0) !", "Text Orientation", "0.0")
            End If
            ' Leaving here keeps pubActiveTextOrientAng unchanged.
            If orientationIN = "" Then Exit Sub
            ' Val reads the leading number and gives 0 for text with none, so "abc" becomes 0 and
            ' is accepted. Clamping to ±999 before CInt turns huge input such as "1e20" into 999,
            ' which is asked again instead of overflowing. CInt rounds to whole degrees with
            ' banker's rounding: "180.5" gives 180 and is accepted, "-180.7" gives -181 and is
            ' asked again.
            orientation = CInt(Math.Max(-999, Math.Min(999, Val(orientationIN))))
        Loop
        ' Stored only after a value in range has been read.
        pubActiveTextOrientAng = orientation
        count = changeTextOrientAngleByLayer(pubActiveTextOrientAng, pubActiveLayer)
        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            MsgBox("Es wurden " & count & " Objekte geändert.", MsgBoxStyle.Information, "Text-Orientierung nach Layer")
        Else
            MsgBox(count & " Objects were changed.", MsgBoxStyle.Information, "Text Orientation by Layer")
        End If

    End Sub

    ''' <summary>
    ''' Single-text angle editing, set up like the color variant above.
    ''' </summary>
    Private Sub TAngleSingleToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TAngleSingleToolStripMenuItem.Click

        '
        ' Aktion: Text-Winkel Einzelobjekt
        '
        pubActiveDigitzer = enumDIGITIZER.Off
        ComboBoxDigitizer.SelectedIndex = pubActiveDigitzer
        '
        pubZoomState = enumZOOM.ZoomOff
        pubActiveTopo = enumTOPO.TOPOOff
        pubActiveData = enumDATA.TextOrient  'Text-Winkel geometrisch
        pubShowAnchors = True
        LabelToolFunction.Text = pubDataEdit(pubActiveData)

    End Sub

    ''' <summary>
    ''' Opens the text creation form only when at least one object class exists; with pubCountSchema
    ''' = 0 a message is shown and no form is created.
    ''' </summary>
    Private Sub TCreateToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TCreateToolStripMenuItem.Click

        '
        ' Aktion: Erzeuge Texte nach AttributMapping
        '
        If pubCountSchema = 0 Then
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                MsgBox("Es ist keine Objektart vorhanden!", MsgBoxStyle.Information, "Texte erzeugen")
            Else
                MsgBox("There is no Object Class available!", MsgBoxStyle.Information, "Create Texts")
            End If
            Exit Sub
        End If
        frmtext = Nothing
        frmtext = New FormText
        '
        Call setLanguage(0)
        frmtext.Show()

    End Sub

    ''' <summary>
    ''' Change mode for single texts, set up like the other single-text commands.
    ''' </summary>
    Private Sub TChangeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TChangeToolStripMenuItem.Click

        '
        ' Aktion: Aendere Koordinaten Text
        '
        pubActiveDigitzer = enumDIGITIZER.Off
        ComboBoxDigitizer.SelectedIndex = pubActiveDigitzer
        '
        pubZoomState = enumZOOM.ZoomOff
        pubActiveTopo = enumTOPO.TOPOOff
        pubActiveData = enumDATA.TextChange  'Aendern Text
        pubShowAnchors = True
        LabelToolFunction.Text = pubDataEdit(pubActiveData)

    End Sub

    ''' <summary>
    ''' Selects text deletion: data, zoom and topology are switched off and the digitizer is set to
    ''' its Delete tool through the combo box.
    ''' </summary>
    Private Sub TDeleteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TDeleteToolStripMenuItem.Click

        '
        ' Aktion: Loesche Texte
        '
        pubActiveData = enumDATA.AttrOff
        pubZoomState = enumZOOM.ZoomOff
        pubActiveTopo = enumTOPO.TOPOOff
        pubActiveDigitzer = enumDIGITIZER.Delete
        ComboBoxDigitizer.SelectedIndex = pubActiveDigitzer
        ' After the combo box: choosing its tool 7 (delete element) clears pubDeleteText.
        pubDeleteText = True
        pubShowAnchors = True
        ' The label shows the pubDataEdit text for AttrOff, not a digitizer text.
        LabelToolFunction.Text = pubDataEdit(pubActiveData)

    End Sub

    ''' <summary>
    ''' Creates a layer named by the user; the suggested name is pubCountLayer + 1 as text, for
    ''' example "6" when five layers exist. An empty answer or Cancel adds nothing.
    ''' </summary>
    Private Sub LayerNewToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LayerNewToolStripMenuItem.Click

        '
        ' Aktion: New Layer
        '
        Dim layerIN As String
        '
        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            layerIN = InputBox("Bitte Name für den neuen Layer eingeben: ", "Neuer Layer", CStr(pubCountLayer + 1))
        Else
            layerIN = InputBox("Pleas enter the Name for the new Layer: ", "New Layer", CStr(pubCountLayer + 1))
        End If
        If layerIN = "" Then
            Exit Sub
        End If
        ' saveLayer returning False is reported as a duplicate name; on success no message is
        ' shown.
        If Not saveLayer(layerIN) Then
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                MsgBox("Layer " & layerIN & " existiert schon!", MsgBoxStyle.Information, "Neuer Layer")
            Else
                MsgBox("Layer " & layerIN & " exists already!", MsgBoxStyle.Information, "New Layer")
            End If
        End If

    End Sub

    ''' <summary>
    ''' Puts objects of pubActiveClass onto pubActiveLayer and reports the count.
    ''' </summary>
    Private Sub LayerByClassToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LayerByClassToolStripMenuItem.Click

        '
        ' Aktion: Layer nach Objektart 
        '
        Dim count As Long = changeLayerByClass(pubActiveLayer, pubActiveClass)
        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            MsgBox("Es wurden " & count & " Objekte geändert.", MsgBoxStyle.Information, "Layer nach Objektart")
        Else
            MsgBox(count & " Objects were changed.", MsgBoxStyle.Information, "Layer by Object Class")
        End If

    End Sub

    ''' <summary>
    ''' Arms point relocation: data, zoom, topology and VK modes are switched off and
    ''' pubActiveGeoEdit selects PointLOC; the message only asks for the click. The digitizer
    ''' selection is left as it is.
    ''' </summary>
    Private Sub PGeometryToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PGeometryToolStripMenuItem.Click

        '
        ' Aktion: Lage Punkte
        '
        pubActiveData = enumDATA.AttrOff   'geometrisch
        pubZoomState = enumZOOM.ZoomOff
        pubActiveTopo = enumTOPO.TOPOOff
        pubActiveVK = enumVK.VKoff
        pubActiveGeoEdit = enumEDITgeo.PointLOC
        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            MsgBox("Bitte Punkt anklicken.", MsgBoxStyle.Information, "Punkt-Lage")
        Else
            MsgBox("Please click Point.", MsgBoxStyle.Information, "Point-Location")
        End If

    End Sub

    ''' <summary>
    ''' Chaikin plus for a polyline picked next, set up like point relocation.
    ''' </summary>
    Private Sub ChaikinPlusToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChaikinPlusToolStripMenuItem.Click

        '
        ' Aktion: Chaikin Plus
        '
        pubActiveData = enumDATA.AttrOff   'geometrisch
        pubZoomState = enumZOOM.ZoomOff
        pubActiveTopo = enumTOPO.TOPOOff
        pubActiveVK = enumVK.VKoff
        pubActiveGeoEdit = enumEDITgeo.LineLODplus
        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            MsgBox("Bitte PolyLinie anklicken.", MsgBoxStyle.Information, "Chaikin-plus")
        Else
            MsgBox("Please click PolyLine.", MsgBoxStyle.Information, "Chaikin-plus")
        End If

    End Sub

    ''' <summary>
    ''' Chaikin minus, set up the same way; the user is warned that attributes are not carried over.
    ''' </summary>
    Private Sub ChaikinMinusToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChaikinMinusToolStripMenuItem.Click

        '
        ' Aktion: Chaikin Minus
        '
        pubActiveData = enumDATA.AttrOff   'geometrisch
        pubZoomState = enumZOOM.ZoomOff
        pubActiveTopo = enumTOPO.TOPOOff
        pubActiveVK = enumVK.VKoff
        pubActiveGeoEdit = enumEDITgeo.LineLODminus
        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            MsgBox("Bitte PolyLinie anklicken. Vorhandene Attribute werden nicht übertragen!", MsgBoxStyle.Information, "Chaikin-minus")
        Else
            MsgBox("Please click PolyLine. Existing Attributes are not transferred!", MsgBoxStyle.Information, "Chaikin-minus")
        End If

    End Sub

    ''' <summary>
    ''' Douglas-Peucker simplification of a picked polyline, set up like the Chaikin commands.
    ''' </summary>
    Private Sub DouglasPeuckerToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DouglasPeuckerToolStripMenuItem.Click

        '
        ' Aktion: Douglas-Peucker
        '
        pubActiveData = enumDATA.AttrOff   'geometrisch
        pubZoomState = enumZOOM.ZoomOff
        pubActiveTopo = enumTOPO.TOPOOff
        pubActiveVK = enumVK.VKoff
        pubActiveGeoEdit = enumEDITgeo.LineDougPeu
        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            MsgBox("Bitte PolyLinie anklicken. Vorhandene Attribute werden nicht übertragen!", MsgBoxStyle.Information, "Chaikin-minus")
        Else
            MsgBox("Please click PolyLine. Existing Attributes are not transferred!", MsgBoxStyle.Information, "Chaikin-minus")
        End If

    End Sub

    ''' <summary>
    ''' Starts distance measuring after buffering the previous task; only the label is updated here,
    ''' not the combo box.
    ''' </summary>
    Private Sub DistanceToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DistanceToolStripMenuItem.Click

        '
        ' Aktion: Distanz
        '
        Dim i As Integer = pushActiveTask(0)
        pubActiveDigitzer = enumDIGITIZER.MeasDistance
        LabelToolFunction.Text = pubDigitizer(pubActiveDigitzer)

    End Sub

    ''' <summary>
    ''' Starts area measuring; pubDigAreaCount is reset to 0 so each start begins a new area.
    ''' </summary>
    Private Sub AreaMeasToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AreaMeasToolStripMenuItem.Click

        '
        ' Aktion: Flächemaß
        '
        Dim i As Integer = pushActiveTask(0)
        pubActiveDigitzer = enumDIGITIZER.MeasArea
        pubDigArea = True
        pubDigAreaCount = 0
        LabelToolFunction.Text = pubDigitizer(pubActiveDigitzer)

    End Sub

    ''' <summary>
    ''' Opens a new FormObjektart for defining object classes.
    ''' </summary>
    Private Sub NewClassToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewClassToolStripMenuItem.Click

        '
        ' Aktion: Neue Objektarten
        '
        frmclass = Nothing
        frmclass = New FormObjektart
        Call setLanguage(0)
        frmclass.Show()

    End Sub

    ''' <summary>
    ''' Opens a new schema tree view form.
    ''' </summary>
    Private Sub SchTreeViewToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SchTreeViewToolStripMenuItem.Click

        '
        ' Aktion: Schema TreeView
        '
        frmtreeview = Nothing
        frmtreeview = New FormSchTreeView
        Call setLanguage(0)
        frmtreeview.Show()

    End Sub

    ''' <summary>
    ''' Serves two menu items: the sender decides whether an XSD or a sch.xml schema is read, and
    ''' one code path handles both.
    ''' </summary>
    Private Sub SchXmlImportToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SchXmlImportToolStripMenuItem.Click, XSDImportToolStripMenuItem.Click

        '
        ' Aktion: Schema Import
        '
        Dim FileName As String = ""
        Dim schoutput As Integer
        ' Data > Schema > XSD import reads an XML schema with readXSD, otherwise a sch.xml file.
        Dim kind As String = If(sender Is XSDImportToolStripMenuItem, "XSD", "sch.xml")
        '
        frmplot.OpenFileDialog1.InitialDirectory = pubDataDir
        ' Only files whose names end in sch.xml (or .xsd) are listed.
        frmplot.OpenFileDialog1.Filter = If(kind = "XSD", "*.xsd|*.xsd", "*sch.xml|*sch.xml")
        ' The dialog belongs to frmplot and is shared, so directory, filter, title and file name
        ' are all set again on each use.
        frmplot.OpenFileDialog1.Title = "JalreTra-Schema Input"
        ' FileName is still empty here, so the dialog starts with no name filled in.
        frmplot.OpenFileDialog1.FileName = FileName
        '
        frmplot.OpenFileDialog1.ShowDialog()
        '
        FileName = frmplot.OpenFileDialog1.FileName
        ' A cancelled dialog leaves the empty name set above, which ends the import.
        If FileName = "" Then
            Exit Sub
        Else
            ' readSchema and readXSD return -1 on failure and otherwise the number of imported object
            ' classes. That number can be 0, which is still reported as a success.
            schoutput = If(kind = "XSD", readXSD(FileName), readSchema(FileName))
            If schoutput = -1 Then
                If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                    MsgBox("Das " & kind & "-Schema konnte nicht gelesen werden.", MsgBoxStyle.Information, "XSD-Import")
                Else
                    MsgBox("The " & kind & " Schema could not be read.", MsgBoxStyle.Information, "XSD Import")
                End If
            Else
                If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                    MsgBox("Es wurden " + schoutput.ToString + " Objektarten importiert.", MsgBoxStyle.Information, "XSD-Import")
                Else
                    MsgBox(schoutput.ToString + " Object Classes were imported.", MsgBoxStyle.Information, "XSD Import")
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Buffers the current task, then switches data editing to new attribute capture; the other
    ''' mode variables are left as they are.
    ''' </summary>
    Private Sub AttrCaptureToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AttrCaptureToolStripMenuItem.Click
        ' Puffer die letzte aktive Funktionalität
        Dim x As Integer = pushActiveTask(0)

        pubActiveData = enumDATA.AttrNew
        LabelToolFunction.Text = pubDataEdit(pubActiveData)
    End Sub

    ''' <summary>
    ''' Same as attribute capture, but for attribute deletion.
    ''' </summary>
    Private Sub AttrDeleteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AttrDeleteToolStripMenuItem.Click
        ' Puffer die letzte aktive Funktionalität
        Dim x As Integer = pushActiveTask(0)

        pubActiveData = enumDATA.AttrDelete
        LabelToolFunction.Text = pubDataEdit(pubActiveData)
    End Sub

    ''' <summary>
    ''' Assigns pubActiveClass to objects on pubActiveLayer, the reverse direction of Layer by Class
    ''' above.
    ''' </summary>
    Private Sub AttrClassByLayerToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AttrClassByLayerToolStripMenuItem.Click

        '
        ' Aktion: Objektart nach Layer
        '
        Dim count As Long = changeClassByLayer(pubActiveClass, pubActiveLayer)
        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            MsgBox("Es wurden " & count & " Objekte geändert.", MsgBoxStyle.Information, "Objektart nach Layer")
        Else
            MsgBox(count & " Objects were changed.", MsgBoxStyle.Information, "Object Class by Layer")
        End If

    End Sub

    ''' <summary>
    ''' QuickInfo shows attribute pubQuickInfoIndex of objects of the active class while the mouse
    ''' moves over the map (showQuickInfo).
    ''' </summary>
    Private Sub QuickInfoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles QuickInfoToolStripMenuItem.Click, LabelQuickInfo.Click
        ' Reached from both the menu item and the label itself. Switching on records
        ' pubActiveClass at that moment, so later class changes do not affect QuickInfo until it
        ' is switched off and on again. The label color shows the state: sea green for on, salmon
        ' for off.
        If Not pubQuickInfo Then
            pubQuickInfo = True
            pubQuickInfoClass = pubActiveClass
            LabelQuickInfo.BackColor = Color.LightSeaGreen
        Else
            pubQuickInfo = False
            ' Hiding the text on switch-off keeps the last info from staying on screen.
            LabelQuickInfoText.Visible = False
            LabelQuickInfo.BackColor = Color.LightSalmon
        End If
    End Sub

    ''' <summary>
    ''' Runs three steps in order: prepareTriang returns the vertex count passed to Triangulate,
    ''' Triangulate returns the triangle count kept in pubCountTriangles, and Triang2Lines turns the
    ''' result into lines.
    ''' </summary>
    Private Sub TriangulationToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TriangulationToolStripMenuItem.Click
        ' Delaunay triangulation of the active class's points; the edges become lines
        Dim nvert As Long = prepareTriang(0)
        pubCountTriangles = Triangulate(nvert)
        Dim count As Long = Triang2Lines(0)
        ' The map is cleared to white before plotall so the new lines are drawn on a fresh
        ' surface.
        objgr.Clear(Color.White)
        plotall(0)
    End Sub

    Private Sub TopoCreateToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TopoCreateToolStripMenuItem.Click
        ' Builds topology through createTopo(0); this handler shows no message of its own.
        Dim ok As Boolean = createTopo(0)
    End Sub

    ''' <summary>
    ''' Opens the topological analysis form in mode enumTOPO 1 to 4; its Tag keeps the mode for
    ''' MouseEnter.
    ''' </summary>
    Private Sub openTopoAnalyse(ByVal mode As Integer)
        ' Other modes are switched off first, so the topology analysis is the only active mode.
        pubActiveDigitzer = enumDIGITIZER.Off
        ComboBoxDigitizer.SelectedIndex = pubActiveDigitzer
        pubActiveData = enumDATA.AttrOff
        pubZoomState = enumZOOM.ZoomOff
        pubActiveVK = enumVK.VKoff
        ' mode arrives as Integer and becomes the topology state; it also indexes pubTopoAnalyse
        ' for the label, so each mode needs an entry there.
        pubActiveTopo = mode
        ' No result is drawn until this analysis has run.
        pubTopoDone = False
        LabelToolFunction.Text = pubTopoAnalyse(mode)
        ' A fresh form replaces any earlier one each time an analysis starts.
        frmtopo = Nothing
        frmtopo = New FormTopoAnalyse
        frmtopo.Tag = mode
        setLanguage(0)
        frmtopo.Show()
    End Sub

    ''' <summary>
    ''' The four analysis commands differ only in the enumTOPO value they pass.
    ''' </summary>
    Private Sub RoutingToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RoutingToolStripMenuItem.Click
        openTopoAnalyse(enumTOPO.TOPORouting)
    End Sub

    Private Sub SpreadingToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SpreadingToolStripMenuItem.Click
        openTopoAnalyse(enumTOPO.TOPOSpreading)
    End Sub

    Private Sub PointBufferToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PointBufferToolStripMenuItem.Click
        openTopoAnalyse(enumTOPO.TOPOPntBuffer)
    End Sub

    Private Sub LineBufferToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LineBufferToolStripMenuItem.Click
        openTopoAnalyse(enumTOPO.TOPOLinBuffer)
    End Sub

    ''' <summary>
    ''' Ends topology mode and updates the label; the analysis form and pubTopoDone are not touched
    ''' here.
    ''' </summary>
    Private Sub TopoEndToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TopoEndToolStripMenuItem.Click
        pubActiveTopo = enumTOPO.TOPOOff
        LabelToolFunction.Text = pubTopoAnalyse(pubActiveTopo)
    End Sub

    ''' <summary>
    ''' Serves both reference-system menu items: pubActiveCRS is set from the sender before the form
    ''' is created, CRSinout for import/export and CRSmain otherwise.
    ''' </summary>
    Private Sub MainSystemToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MainSystemToolStripMenuItem.Click, ImpExpSystemToolStripMenuItem.Click
        pubActiveCRS = If(sender Is ImpExpSystemToolStripMenuItem, enumCRS.CRSinout, enumCRS.CRSmain)
        frmrefsys = Nothing
        frmrefsys = New FormRefSystem
        setLanguage(0)
        frmrefsys.Show()
    End Sub

#Region "dragWindow"

    Private d As ModuleBaseGeom.mgisPOINTUV

#End Region

End Class

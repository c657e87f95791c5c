' Runs a dialog for three intersection constructions: an arc section from two distances, a forward
' section from two angles, and a backward section from two angles and a third point. The mode
' comes from the shared pubActiveVK. Load reads it to set the title, the label text and whether
' the middle-point controls show, and the calculate and save handlers read it again. The point
' buttons only set shared selection flags, while calculate reads coordinates from the text boxes.
' Calculate calls the routine for the current mode, shows the result and marks it on screen; save
' stores the shown result as a new point and redraws the plot.
Imports ClassVermausCs
Imports JalreTra.ModuleGlobal
Imports JalreTra.ModuleBaseGeod
Imports JalreTra.ModuleBaseGeom
Imports JalreTra.ModulePlotFunctions
Imports JalreTra.ModuleGeodFunctions
Imports JalreTra.ModuleDataExchange

Public Class FormVKSchnitte

    ''' <summary>
    ''' Local names for the shared mode values, so pubActiveVK can be compared against them; a value
    ''' matching none of them leaves Load without any mode-specific setup.
    ''' </summary>
    Private Enum vkID
        vkBS = enumVK.ArcSection
        vkVS = enumVK.ForwardSection
        vkRS = enumVK.BackwardSection
    End Enum
    ''' <summary>
    ''' Only GERMAN is tested in this form, so every other language value gets the English texts.
    ''' </summary>
    Private Enum Language
        GERMAN = eLanguage.LANGUAGE_GERMAN
        ENGLISH = eLanguage.LANGUAGE_ENGLISH
    End Enum

    ''' <summary>
    ''' Stores this form's Tag as the active mode whenever the mouse enters it, so the shared mode
    ''' follows the window the pointer is over.
    ''' </summary>
    Private Sub FormVKSchnitte_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.MouseEnter
        pubActiveVK = CInt(Me.Tag)
    End Sub

    ''' <summary>
    ''' Load has no mode of its own: it reads pubActiveVK, so that variable must already hold one of
    ''' the three vkID values when the form loads.
    ''' </summary>
    Private Sub FormVKSchnitte_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim cunit As String = ""

        ' Degree-based systems also get "m"; any other unit leaves cunit empty, which gives a
        ' label such as "Distances []".
        If pubCRSMainUnit = enumCRSunit.CRSmeter Or pubCRSMainUnit = enumCRSunit.CRSdeg Then
            cunit = "m"
        ElseIf pubCRSMainUnit = enumCRSunit.CRSfeet Then
            cunit = "ft"
        End If

        If pubActiveVK = vkID.vkBS Then
            If pubLanguage = Language.GERMAN Then
                Me.Text = "Bogenschnitt: Neupunkt rechts"
            Else
                Me.Text = "Arc Section: New Point on the right"
            End If

            ' Arc and forward sections use only two known points, so the middle-point button,
            ' label and boxes stay hidden; only the backward section shows them.
            ButtonPunktM.Visible = False
            LabelStaticlPM.Visible = False
            TextBoxPMx.Visible = False
            TextBoxPMy.Visible = False
            If pubLanguage = Language.GERMAN Then
                LabelStaticSoderWinkel.Text = "Strecken [" & cunit & "]"
            Else
                LabelStaticSoderWinkel.Text = "Distances [" & cunit & "]"
            End If

        ElseIf pubActiveVK = vkID.vkVS Then
            If pubLanguage = Language.GERMAN Then
                Me.Text = "Vorwärtsschnitt: Neupunkt rechts"
            Else
                Me.Text = "Forwards Section: New Point on the right"
            End If
            ButtonPunktM.Visible = False
            LabelStaticlPM.Visible = False
            TextBoxPMx.Visible = False
            TextBoxPMy.Visible = False
            If pubLanguage = Language.GERMAN Then
                LabelStaticSoderWinkel.Text = "Winkel [gon]"
            Else
                LabelStaticSoderWinkel.Text = "Angles [gon]"
            End If
        ElseIf pubActiveVK = vkID.vkRS Then
            If pubLanguage = Language.GERMAN Then
                Me.Text = "Rückwärtsschnitt"
            Else
                Me.Text = "Backwards Section"
            End If
            ' The backward section needs a third known point, so its controls are shown here.
            ButtonPunktM.Visible = True
            LabelStaticlPM.Visible = True
            TextBoxPMx.Visible = True
            TextBoxPMy.Visible = True
            If pubLanguage = Language.GERMAN Then
                LabelStaticSoderWinkel.Text = "Winkel [gon]"
            Else
                LabelStaticSoderWinkel.Text = "Angles [gon]"
            End If
        End If
    End Sub

    ''' <summary>
    ''' The three point buttons differ only in the flags they set: the first point sets pubFirst
    ''' True, the middle point sets pubMean True, and the second point sets both False.
    ''' </summary>
    Private Sub ButtonPunkt1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonPunkt1.Click
        pubActiveData = enumDATA.AttrOff       'inactivate Pskunkt, Pline, Parea
        pubFirst = True
        pubMean = False
    End Sub

    Private Sub ButtonPunktM_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonPunktM.Click
        pubActiveData = enumDATA.AttrOff       'inactivate Pskunkt, Pline, Parea
        pubFirst = False
        pubMean = True
    End Sub

    Private Sub ButtonPunkt2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonPunkt2.Click
        pubActiveData = enumDATA.AttrOff       'inactivate Pskunkt, Pline, Parea
        pubFirst = False
        pubMean = False
    End Sub

    ''' <summary>
    ''' Validates the input, parses the numbers, calls the routine for the current mode and shows
    ''' the result; any failed check shows a message and exits, leaving the result boxes unchanged.
    ''' </summary>
    Private Sub ButtonBerechne_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonBerechne.Click
        Dim alpha As Double
        Dim beta As Double
        Dim pkte As mgisPOINTXY = Nothing
        Dim puvN As mgisPOINTUV = Nothing
        Dim p1x As Double
        Dim p1y As Double
        Dim pMx As Double
        Dim pMy As Double
        Dim p2x As Double
        Dim p2y As Double
        Dim s1 As Double
        Dim s2 As Double

        ' Both outer points are needed in every mode; the middle point is checked below, and only
        ' for the backward section.
        If TextBoxP1x.Text = "" Or TextBoxP1y.Text = "" Or
           TextBoxP2x.Text = "" Or TextBoxP2y.Text = "" Then
            MsgBox("Please select all Points!", MsgBoxStyle.Information, "Input")
            Exit Sub
        End If

        If pubActiveVK = vkID.vkRS Then
            If TextBoxPMx.Text = "" Or TextBoxPMy.Text = "" Then
                MsgBox("Please select all Points!", MsgBoxStyle.Information, "Input")
                Exit Sub
            End If
        End If

        If TextBoxS1Alpha.Text = "" Or TextBoxS2Beta.Text = "" Then
            MsgBox("Pleas enter all Elements!", MsgBoxStyle.Information, "Input")
            Exit Sub
        End If

        If pubActiveVK = vkID.vkBS Then
            ' Val reads only a period as the decimal separator, so a comma is swapped first:
            ' "12,5" becomes 12.5, while Val("12,5") alone gives 12. Non-numeric text gives 0,
            ' which the next check rejects as a distance.
            s1 = Val(TextBoxS1Alpha.Text.Replace(",", "."))
            s2 = Val(TextBoxS2Beta.Text.Replace(",", "."))

            If s1 <= 0 Or s2 <= 0 Then
                If pubLanguage = Language.GERMAN Then
                    MsgBox("Strecken müssen größer als Null sein!", MsgBoxStyle.Information, "Strecken")
                Else
                    MsgBox("Distances must be greater then Zero!", MsgBoxStyle.Information, "Distances")
                End If
                Exit Sub
            End If

            p1x = Val(TextBoxP1x.Text.Replace(",", "."))
            p1y = Val(TextBoxP1y.Text.Replace(",", "."))
            p2x = Val(TextBoxP2x.Text.Replace(",", "."))
            p2y = Val(TextBoxP2y.Text.Replace(",", "."))
        ElseIf pubActiveVK = vkID.vkVS Then
            alpha = Val(TextBoxS1Alpha.Text.Replace(",", "."))
            beta = Val(TextBoxS2Beta.Text.Replace(",", "."))

            ' Angles are in gon (400 per full circle). The bounds are inclusive, so -400 and 400
            ' pass and 400.1 is rejected; non-numeric text parses to 0 and passes.
            If alpha < -400 Or alpha > 400 Or beta < -400 Or beta > 400 Then
                If pubLanguage = Language.GERMAN Then
                    MsgBox("Winkel müssen im Bereich -400 ... 400 gon sein!", MsgBoxStyle.Information, "Winkel")
                Else
                    MsgBox("Angles must be between -400 ... 400 gon!", MsgBoxStyle.Information, "Angles")
                End If
                Exit Sub
            End If

            p1x = Val(TextBoxP1x.Text.Replace(",", "."))
            p1y = Val(TextBoxP1y.Text.Replace(",", "."))
            p2x = Val(TextBoxP2x.Text.Replace(",", "."))
            p2y = Val(TextBoxP2y.Text.Replace(",", "."))
        ElseIf pubActiveVK = vkID.vkRS Then
            ' Same parsing and range check as the forward section, plus the middle point's
            ' coordinates.
            alpha = Val(TextBoxS1Alpha.Text.Replace(",", "."))
            beta = Val(TextBoxS2Beta.Text.Replace(",", "."))

            If alpha < -400 Or alpha > 400 Or beta < -400 Or beta > 400 Then
                If pubLanguage = Language.GERMAN Then
                    MsgBox("Winkel müssen im Bereich -400 ... 400 gon sein!", MsgBoxStyle.Information, "Winkel")
                Else
                    MsgBox("Angles must be between -400 ... 400 gon!", MsgBoxStyle.Information, "Angles")
                End If
                Exit Sub
            End If

            p1x = Val(TextBoxP1x.Text.Replace(",", "."))
            p1y = Val(TextBoxP1y.Text.Replace(",", "."))
            pMx = Val(TextBoxPMx.Text.Replace(",", "."))
            pMy = Val(TextBoxPMy.Text.Replace(",", "."))
            p2x = Val(TextBoxP2x.Text.Replace(",", "."))
            p2y = Val(TextBoxP2y.Text.Replace(",", "."))
        End If

        ' A result counts as "no intersection" when either coordinate is infinite or NaN, so both
        ' coordinates are tested for both before any output is written.
        If pubActiveVK = vkID.vkBS Then
            pkte = VKbogensch(p1x, p1y, p2x, p2y, s1, s2)
            If Double.IsInfinity(pkte.x) Or Double.IsInfinity(pkte.y) Or Double.IsNaN(pkte.x) Or Double.IsNaN(pkte.y) Then
                If pubLanguage = Language.GERMAN Then
                    MsgBox("Kein Schnittpunkt!", MsgBoxStyle.Exclamation, "Bogenschnitt")
                Else
                    MsgBox("No Intersection!", MsgBoxStyle.Exclamation, "Arc Section")
                End If
                Exit Sub
            End If
        ElseIf pubActiveVK = vkID.vkVS Then
            pkte = VKvorsch(p1x, p1y, p2x, p2y, alpha, beta)
            If Double.IsInfinity(pkte.x) Or Double.IsInfinity(pkte.y) Or Double.IsNaN(pkte.x) Or Double.IsNaN(pkte.y) Then
                If pubLanguage = Language.GERMAN Then
                    MsgBox("Kein Schnittpunkt!", MsgBoxStyle.Exclamation, "Vorwärtsschnitt")
                Else
                    MsgBox("No Intersection!", MsgBoxStyle.Exclamation, "Forwards Section")
                End If
                Exit Sub
            End If
        ElseIf pubActiveVK = vkID.vkRS Then
            ' The argument order is first point, middle point, second point, then the two angles.
            pkte = VKruecksch(p1x, p1y, pMx, pMy, p2x, p2y, alpha, beta)
            If Double.IsInfinity(pkte.x) Or Double.IsInfinity(pkte.y) Or Double.IsNaN(pkte.x) Or Double.IsNaN(pkte.y) Then
                If pubLanguage = Language.GERMAN Then
                    MsgBox("Kein Schnittpunkt!", MsgBoxStyle.Exclamation, "Rückwärtsschnitt")
                Else
                    MsgBox("No Intersection!", MsgBoxStyle.Exclamation, "Backwards Section")
                End If
                Exit Sub
            End If
        End If

        ' Shown with three decimals, so 1234.56789 appears as 1234.568; save later reads these
        ' rounded strings back.
        TextBoxPNx.Text = pkte.x.ToString("0.000")
        TextBoxPNy.Text = pkte.y.ToString("0.000")
        ' Converts the map coordinates to screen u,v before the marker is placed.
        puvN = math2scrn(pkte.x, pkte.y)
        setMarker(puvN.u, puvN.v, True)
    End Sub

    ''' <summary>
    ''' Saves whatever the result boxes hold, not a value kept from the last calculation, so hand
    ''' edits to those boxes are stored too.
    ''' </summary>
    Private Sub ButtonSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSave.Click
        Dim pointId As Long
        Dim pname As String
        Dim pkte As mgisPOINTXY = Nothing

        pkte.x = Val(TextBoxPNx.Text.Replace(",", "."))
        pkte.y = Val(TextBoxPNy.Text.Replace(",", "."))
        pname = ""
        ' The mode sets the name suffix: a backward section is saved as "P_VK_RS", and an unknown
        ' mode gives "P_VK_".
        If pubActiveVK = vkID.vkBS Then
            pname = "BS"
        ElseIf pubActiveVK = vkID.vkVS Then
            pname = "VS"
        ElseIf pubActiveVK = vkID.vkRS Then
            pname = "RS"
        End If
        pointId = savePoint("P_VK_" + pname,
               pkte.x, pkte.y, pubActiveColor, pubActivePSize, pubActiveLayer, True, 0)
        ' Clearing to white before plotall redraws everything, including the new point, from
        ' scratch. Highlighting comes after the redraw so it lands on the fresh plot.
        objgr.Clear(Color.White)
        plotall(0)
        highlightPoint(pointId, True)
        ' The scale label is refreshed from calScale(0) once the plot has been redrawn.
        frmplot.LabelScaleText.Text = "1:" & calScale(0).ToString()
    End Sub

    ''' <summary>
    ''' Closing resets neither pubActiveVK nor the point-selection flags.
    ''' </summary>
    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        Me.Close()
    End Sub
End Class

''' <summary>
''' Drives one topology analysis on the shared map: routing between two points, spreading from one
''' point within a distance, or buffering around one or two points or lines. The mode and language
''' come from the globals pubActiveTopo and pubLanguage, and pubActiveTopo must already be set when
''' the form loads, since Load builds captions, visible inputs and relation lists from it. The two
''' element buttons only set pubFirst and clear pubActiveData. The chosen start, destination or
''' buffer elements are then read back from the button captions, Startbedingung, Puffer1 and
''' Puffer2. The calculate button checks the inputs per mode, runs the prepare and calculate
''' routines, redraws the map with the result overlay, writes the result page and shows counts or
''' sums in the result labels.
''' </summary>
Public Class FormTopoAnalyse

    ''' <summary>
    ''' Mirrors enumTOPO so comparisons against the global pubActiveTopo read by mode name; the
    ''' values are the enumTOPO values, so both can be mixed in calls such as
    ''' calTopoDIJKSTRA(enumTOPO.TOPOSpreading).
    ''' </summary>
    Private Enum Topology
        NotActivated = enumTOPO.TOPOOff
        RoutingTopology = enumTOPO.TOPORouting
        SpreadingTopology = enumTOPO.TOPOSpreading
        WayBufferTopology = enumTOPO.TOPOPntBuffer
        LineBufferTopology = enumTOPO.TOPOLinBuffer
    End Enum
    ''' <summary>
    ''' Mirrors eLanguage. Every caption and message below has a German branch and an English branch
    ''' chosen by comparing pubLanguage with GermanSelected.
    ''' </summary>
    Private Enum LanguageSelection
        GermanSelected = eLanguage.LANGUAGE_GERMAN
        EnglishSelected = eLanguage.LANGUAGE_ENGLISH
    End Enum
    ''' <summary>
    ''' Holds only the non-combined value. The calculate handler treats a combine index equal to it
    ''' as a single buffer query and any greater index as a combined one.
    ''' </summary>
    Private Enum QueryMode
        Seperated = enumQUERYCOMBINE.COMBoff
    End Enum

    ''' <summary>
    ''' Restores the shared mode from this form's Tag whenever the pointer enters. This matters
    ''' because every handler below branches on pubActiveTopo, not on the Tag.
    ''' </summary>
    Private Sub FormTopoAnalyse_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseEnter
        pubActiveTopo = Me.Tag
    End Sub

    ''' <summary>
    ''' Sets up the controls for the mode in pubActiveTopo in three passes: the window title, the
    ''' input controls, and then the result label captions. Whatever a branch leaves unset keeps its
    ''' designer value.
    ''' </summary>
    Private Sub FormTopoAnalyse_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i, relationIndex, j As Long
        Dim distanceunit As String

        If pubActiveTopo = Topology.RoutingTopology Then
            If pubLanguage = LanguageSelection.GermanSelected Then
                Me.Text = "Routing"
            Else
                Me.Text = "Routing"
            End If
        ElseIf pubActiveTopo = Topology.SpreadingTopology Then
            If pubLanguage = LanguageSelection.GermanSelected Then
                Me.Text = "Ausbreitung"
            Else
                Me.Text = "Spreading"
            End If
        ElseIf pubActiveTopo = Topology.WayBufferTopology Then
            If pubLanguage = LanguageSelection.GermanSelected Then
                Me.Text = "Punkt-Puffer"
            Else
                Me.Text = "Point Buffer"
            End If
        ElseIf pubActiveTopo = Topology.LineBufferTopology Then
            If pubLanguage = LanguageSelection.GermanSelected Then
                Me.Text = "Linien-Puffer"
            Else
                Me.Text = "Line Buffer"
            End If
        End If

        'draw active values
        LabelPunkte.Text = getActivePoints(0)
        LabelLinien.Text = getActiveLines(0)
        LabelFlaechen.Text = getActiveAreas(0)

        'find distance unit
        distanceunit = "km"
        If pubCRSMainUnit = enumCRSunit.CRSdeg Or pubCRSMainUnit = enumCRSunit.CRSmeter Then
            distanceunit = "km"
        ElseIf pubCRSMainUnit = enumCRSunit.CRSfeet Then
            distanceunit = "kft"
        End If

        '==========================================================================================

        If pubActiveTopo = Topology.RoutingTopology Then
            'Routing

            If pubLanguage = LanguageSelection.GermanSelected Then
                ButtonElem1.Text = "Start"
            Else
                ButtonElem1.Text = "Start"
            End If
            If pubLanguage = LanguageSelection.GermanSelected Then
                ButtonElem2.Text = "Ziel"
            Else
                ButtonElem2.Text = "Destination"
            End If
            '---
            ButtonElem2.Visible = True
            ' Routing needs no distances and no combine mode. Only the optional attribute list may
            ' be shown, and only if a relation class is found below.
            LabelStaticDistanz1.Visible = False
            TextBoxDistanz1.Visible = False
            LabelStaticDistanz2.Visible = False
            TextBoxDistanz2.Visible = False
            ComboBoxRelation1.Visible = False
            ComboBoxRelation2.Visible = False
            ComboBoxCombined.Visible = False
            '---
            'find possible relation attribut
            relationIndex = 0
            If pubActiveClass > 0 Then
                For i = 1 To pubCountLine
                    If pubPlotLine(i).activ And pubPlotLine(i).vis And pubPlotLine(i).attr > 0 Then
                        j = pubPlotLine(i).attr
                        relationIndex = pubPlotData(j).cls
                        Exit For
                    End If
                Next
            Else
                relationIndex = 0
            End If
            If relationIndex > 0 Then
                If pubLanguage = LanguageSelection.GermanSelected Then
                    ComboBoxRelation1.Text = "Attribut wählen!"
                Else
                    ComboBoxRelation1.Text = "Choose Attribute!"
                End If
                ' aNames(0) holds the count of attribute names, and the names sit in 1..aNames(0).
                ' Item 0 is the "no attribute" entry, so the list index equals the position in
                ' aNames. For example, picking the third name gives list index 3, which later
                ' becomes dindex 3.
                ComboBoxRelation1.Items.Clear()
                If pubLanguage = LanguageSelection.GermanSelected Then
                    ComboBoxRelation1.Items.Add(">kein Attribut<")
                Else
                    ComboBoxRelation1.Items.Add(">no Attribute<")
                End If
                For i = 1 To pubDataSchema(relationIndex).aNames(0)
                    ComboBoxRelation1.Items.Add(pubDataSchema(relationIndex).aNames(i))
                Next
                ComboBoxRelation1.Visible = True
            Else
                ComboBoxRelation1.Visible = False
            End If

        ElseIf pubActiveTopo = Topology.SpreadingTopology Then
            'Ausbreitung

            If pubLanguage = LanguageSelection.GermanSelected Then
                ButtonElem1.Text = "Start"
            Else
                ButtonElem1.Text = "Start"
            End If
            ' Spreading starts from a single point, so the second element button is hidden. Only
            ' the first distance box is offered, labelled with the unit found above.
            ButtonElem2.Visible = False
            If pubLanguage = LanguageSelection.GermanSelected Then
                LabelStaticDistanz1.Text = "Dist. [" & distanceunit & "]"
            Else
                LabelStaticDistanz1.Text = "Dist. [" & distanceunit & "]"
            End If
            LabelStaticDistanz1.Visible = True
            TextBoxDistanz1.Visible = True
            LabelStaticDistanz2.Visible = False
            TextBoxDistanz2.Visible = False
            ComboBoxRelation1.Visible = True
            ComboBoxRelation1.SelectedIndex = -1
            ComboBoxRelation2.Visible = False
            ComboBoxCombined.Visible = False

            '---
            ComboBoxRelation1.Items.Clear()
            If pubLanguage = LanguageSelection.GermanSelected Then
                ComboBoxRelation1.Items.Add(">kein Attribut<")
            Else
                ComboBoxRelation1.Items.Add(">no Attribute<")
            End If
            '---
            ComboBoxRelation1.SelectedIndex = 0

        ElseIf pubActiveTopo = Topology.WayBufferTopology Then
            'Point Buffer

            If pubLanguage = LanguageSelection.GermanSelected Then
                ' In buffer modes the two element buttons name the first and second point. Their
                ' captions are fixed text here, and the calculate handler reads the buffer
                ' elements from Puffer1 and Puffer2, not from these captions.
                ButtonElem1.Text = "Punkt 1"
            Else
                ButtonElem1.Text = "Point 1"
            End If
            If pubLanguage = LanguageSelection.GermanSelected Then
                ButtonElem2.Text = "Punkt 2"
            Else
                ButtonElem2.Text = "Point 2"
            End If
            '---
            ButtonElem2.Visible = True
            If pubLanguage = LanguageSelection.GermanSelected Then
                LabelStaticDistanz1.Text = "Radius 1"
            Else
                LabelStaticDistanz1.Text = "Radius 1"
            End If
            LabelStaticDistanz1.Visible = True
            TextBoxDistanz1.Visible = True
            If pubLanguage = LanguageSelection.GermanSelected Then
                LabelStaticDistanz2.Text = "Radius 2"
            Else
                LabelStaticDistanz2.Text = "Radius 2"
            End If
            LabelStaticDistanz2.Visible = True
            TextBoxDistanz2.Visible = True
            If pubLanguage = LanguageSelection.GermanSelected Then
                ComboBoxRelation1.Text = "Relation wählen!"
            Else
                ComboBoxRelation1.Text = "Choose Relation!"
            End If
            ' Both relation lists get pubTopoRelation(1) and pubTopoRelation(2). They are left
            ' with no selection (-1), so the calculate handler refuses to run until relation 1 is
            ' picked, and relation 2 too when a combined query is chosen.
            ComboBoxRelation1.Items.Clear()
            For i = 1 To 2
                ComboBoxRelation1.Items.Add(pubTopoRelation(i))
            Next
            ComboBoxRelation1.Visible = True
            ComboBoxRelation1.SelectedIndex = -1
            If pubLanguage = LanguageSelection.GermanSelected Then
                ComboBoxRelation2.Text = "Relation wählen!"
            Else
                ComboBoxRelation2.Text = "Choose Relation!"
            End If
            ComboBoxRelation2.Items.Clear()
            For i = 1 To 2
                ComboBoxRelation2.Items.Add(pubTopoRelation(i))
            Next
            ComboBoxRelation2.Visible = True
            ComboBoxRelation2.SelectedIndex = -1
            '---
            ComboBoxCombined.Items.Clear()
            For i = 0 To 2
                ComboBoxCombined.Items.Add(pubQueryCombine(i))
            Next
            ComboBoxCombined.Visible = True
            ComboBoxCombined.SelectedIndex = 0
            '---

        ElseIf pubActiveTopo = Topology.LineBufferTopology Then
            'Line Buffer

            If pubLanguage = LanguageSelection.GermanSelected Then
                ' The line buffer setup matches the point buffer setup, except that the captions
                ' name lines and distances instead of points and radii.
                ButtonElem1.Text = "Linie 1"
            Else
                ButtonElem1.Text = "Line 1"
            End If
            If pubLanguage = LanguageSelection.GermanSelected Then
                ButtonElem2.Text = "Linie 2"
            Else
                ButtonElem2.Text = "Line 2"
            End If
            '---
            ButtonElem2.Visible = True
            If pubLanguage = LanguageSelection.GermanSelected Then
                LabelStaticDistanz1.Text = "Abstand 1"
            Else
                LabelStaticDistanz1.Text = "Distance 1"
            End If
            LabelStaticDistanz1.Visible = True
            TextBoxDistanz1.Visible = True
            If pubLanguage = LanguageSelection.GermanSelected Then
                LabelStaticDistanz2.Text = "Abstand 2"
            Else
                LabelStaticDistanz2.Text = "Distance 2"
            End If
            LabelStaticDistanz2.Visible = True
            TextBoxDistanz2.Visible = True
            If pubLanguage = LanguageSelection.GermanSelected Then
                ComboBoxRelation1.Text = "Relation wählen!"
            Else
                ComboBoxRelation1.Text = "Choose Relation!"
            End If
            ComboBoxRelation1.Items.Clear()
            For i = 1 To 2
                ComboBoxRelation1.Items.Add(pubTopoRelation(i))
            Next
            ComboBoxRelation1.Visible = True
            ComboBoxRelation1.SelectedIndex = -1
            If pubLanguage = LanguageSelection.GermanSelected Then
                ComboBoxRelation2.Text = "Relation wählen!"
            Else
                ComboBoxRelation2.Text = "Choose Relation!"
            End If
            ComboBoxRelation2.Items.Clear()
            For i = 1 To 2
                ComboBoxRelation2.Items.Add(pubTopoRelation(i))
            Next
            ComboBoxRelation2.Visible = True
            ComboBoxRelation2.SelectedIndex = -1
            '---
            ComboBoxCombined.Items.Clear()
            For i = 0 To 2
                ComboBoxCombined.Items.Add(pubQueryCombine(i))
            Next
            ComboBoxCombined.Visible = True
            ComboBoxCombined.SelectedIndex = 0

        End If

        'Ergebnis
        '==========================================================================================
        If pubActiveTopo = Topology.RoutingTopology Then
            'Routing

            If pubLanguage = LanguageSelection.GermanSelected Then
                LabelStaticPunkte2.Text = "Punkte"
            Else
                LabelStaticPunkte2.Text = "Points"
            End If

            If pubLanguage = LanguageSelection.GermanSelected Then
                LabelStaticLinien2.Text = "Weg [" & distanceunit & "]"
            Else
                LabelStaticLinien2.Text = "Way [" & distanceunit & "]"
            End If

            If pubLanguage = LanguageSelection.GermanSelected Then
                LabelStaticFlaechen2.Text = "Zeit [min]"
            Else
                LabelStaticFlaechen2.Text = "Time [min]"
            End If

        ElseIf pubActiveTopo = Topology.SpreadingTopology Then

            If pubLanguage = LanguageSelection.GermanSelected Then
                LabelStaticPunkte2.Text = "Punkte"
            Else
                LabelStaticPunkte2.Text = "Points"
            End If
            If pubLanguage = LanguageSelection.GermanSelected Then
                LabelStaticLinien2.Text = "-"
            Else
                LabelStaticLinien2.Text = "-"
            End If
            If pubLanguage = LanguageSelection.GermanSelected Then
                LabelStaticFlaechen2.Text = "-"
            Else
                LabelStaticFlaechen2.Text = "-"
            End If

        ElseIf pubActiveTopo = Topology.WayBufferTopology Or _
            pubActiveTopo = Topology.LineBufferTopology Then

            If pubLanguage = LanguageSelection.GermanSelected Then
                LabelStaticPunkte2.Text = "Punkte"
            Else
                LabelStaticPunkte2.Text = "Points"
            End If
            If pubLanguage = LanguageSelection.GermanSelected Then
                LabelStaticLinien2.Text = "Linien"
            Else
                LabelStaticLinien2.Text = "Lines"
            End If
            If pubLanguage = LanguageSelection.GermanSelected Then
                LabelStaticFlaechen2.Text = "Flächen"
            Else
                LabelStaticFlaechen2.Text = "Areas"
            End If

        End If

    End Sub

    ''' <summary>
    ''' Marks the first element as the one being chosen: pubFirst is set True and pubActiveData is
    ''' switched off. With pubActiveTopo at NotActivated, only pubActiveData changes and pubFirst
    ''' keeps its value.
    ''' </summary>
    Private Sub ButtonElem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonElem1.Click
        pubActiveData = enumDATA.AttrOff
        If pubActiveTopo = Topology.RoutingTopology Then
            pubFirst = True
        ElseIf pubActiveTopo = Topology.SpreadingTopology Then
            pubFirst = True
        ElseIf pubActiveTopo = Topology.WayBufferTopology Then
            pubFirst = True
        ElseIf pubActiveTopo = Topology.LineBufferTopology Then
            pubFirst = True
        End If
    End Sub

    Private Sub ButtonElem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonElem2.Click
        pubActiveData = enumDATA.AttrOff
        If pubActiveTopo = Topology.RoutingTopology Then
            pubFirst = False
        ElseIf pubActiveTopo = Topology.SpreadingTopology Then
            pubFirst = False
        ElseIf pubActiveTopo = Topology.WayBufferTopology Then
            pubFirst = False
        ElseIf pubActiveTopo = Topology.LineBufferTopology Then
            pubFirst = False
        End If
    End Sub

    ''' <summary>
    ''' Validates the inputs for the current mode and stops at the first failing check with a
    ''' message box. It then runs the analysis and fills the result labels. In every mode the order
    ''' is prepare, calculate, clear the map to white, plotall(0), showTopoGraph, and finally
    ''' saveTopoHTML. The map is replotted before the overlay is drawn, and the return values kept
    ''' in debug are not inspected, so the sequence goes on regardless of what each step returns.
    ''' </summary>
    Private Sub ButtonBerechne_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonBerechne.Click
        Dim debug As Boolean
        Dim route As mgisTOPOroute
        Dim rindex, rrelation1, rrelation2, rqueryMode As Integer
        Dim dindex As Long

        route = New mgisTOPOroute
        If pubActiveTopo = Topology.RoutingTopology Then
            'Routing
            Startbedingung.indexA = Val(ButtonElem1.Text.Substring(1))
            Startbedingung.nameA = ButtonElem1.Tag
            Startbedingung.indexE = Val(ButtonElem2.Text.Substring(1))
            Startbedingung.nameE = ButtonElem2.Tag
            If Startbedingung.indexA = 0 Or Startbedingung.indexE = 0 Then
                If pubLanguage = LanguageSelection.GermanSelected Then
                    MsgBox("Bitte Start- und Zielpunkt wählen!", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, "Punkte")
                Else
                    MsgBox("Please select Starting and Destination Point!", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, "Points")
                End If
                Exit Sub
            End If

            ' Index 0 (the "no attribute" entry) and -1 (nothing selected, or the list was hidden)
            ' both give dindex 0. A picked attribute at list index k gives dindex k, which is its
            ' position in aNames.
            If ComboBoxRelation1.SelectedIndex > 0 Then
                dindex = ComboBoxRelation1.SelectedIndex + 1 - 1
            Else
                dindex = 0
            End If
            rrelation1 = 0
            debug = prepareRouting(dindex)
            debug = calTopoDIJKSTRA(0)
            ' The map is cleared and replotted first, so the routing overlay from showTopoGraph
            ' lands on a fresh base map rather than on earlier results.
            objgr.Clear(Color.White)
            plotall(0)
            debug = showTopoGraph(Topology.RoutingTopology)
            ' rrelation1 is always 0 here. The route object returned by saveTopoHTML replaces the
            ' empty one created above and supplies the point count and the length and time sums,
            ' formatted with three decimals.
            route = saveTopoHTML(Topology.RoutingTopology, rrelation1)
            LabelPunkte2.Text = route.numpoints
            LabelLinien2.Text = route.wegsumme.ToString("0.000")
            LabelFlaechen2.Text = route.zeitsumme.ToString("0.000")

        ElseIf pubActiveTopo = Topology.SpreadingTopology Then
            'Ausbreitung
            Startbedingung.indexA = Val(ButtonElem1.Text.Substring(1))
            Startbedingung.nameA = ButtonElem1.Tag
            If Startbedingung.indexA = 0 Then
                If pubLanguage = LanguageSelection.GermanSelected Then
                    MsgBox("Bitte Startpunkt wählen!", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, "Punkte")
                Else
                    MsgBox("Please select Starting Point!", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, "Points")
                End If
                Exit Sub
            End If
            ' Commas are replaced before Val, because Val reads only a period as the decimal
            ' separator. For example, "2,5" becomes "2.5" and gives 2.5, while Val("2,5") alone
            ' would give 2. Empty or non-numeric text gives 0 and is rejected by the check below.
            Startbedingung.Costs = Val(TextBoxDistanz1.Text.Replace(",", "."))
            If Startbedingung.Costs <= 0 Then
                If pubLanguage = LanguageSelection.GermanSelected Then
                    MsgBox("Distanz muß größer als Null sein!", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, "Distanz 1")
                Else
                    MsgBox("Distance must be greater than Zero!", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, "Distance 1")
                End If
                Exit Sub
            End If

            If ComboBoxRelation1.SelectedIndex > 0 Then
                dindex = ComboBoxRelation1.SelectedIndex + 1 - 1
            Else
                dindex = 0
            End If
            ' Spreading sets indexE to a neighbouring index so that it always differs from indexA:
            ' a start of 1 gives 2, and a start of 5 gives 4.
            rrelation1 = 0
            If Startbedingung.indexA = 1 Then
                Startbedingung.indexE = Startbedingung.indexA + 1
            Else
                Startbedingung.indexE = Startbedingung.indexA - 1
            End If
            debug = prepareRouting(dindex)
            ' The Dijkstra run is told it is spreading, whereas routing passes 0. Only the point
            ' count is shown afterwards.
            debug = calTopoDIJKSTRA(enumTOPO.TOPOSpreading)
            objgr.Clear(Color.White)
            plotall(0)
            debug = showTopoGraph(Topology.SpreadingTopology)
            route = saveTopoHTML(Topology.SpreadingTopology, rrelation1)
            LabelPunkte2.Text = route.numpoints
            LabelLinien2.Text = "-"
            LabelFlaechen2.Text = "-"

        ElseIf pubActiveTopo = Topology.WayBufferTopology Then
            'Point Buffer
            If Puffer1.index = 0 Then
                If pubLanguage = LanguageSelection.GermanSelected Then
                    MsgBox("Bitte Punkt wählen!", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, "Punkte 1")
                Else
                    MsgBox("Please select Point!", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, "Points 1")
                End If
                Exit Sub
            End If
            Puffer1.dist = Val(TextBoxDistanz1.Text.Replace(",", "."))
            If Puffer1.dist <= 0 Then
                If pubLanguage = LanguageSelection.GermanSelected Then
                    MsgBox("Radius muß größer als Null sein!", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, "Radius 1")
                Else
                    MsgBox("Radius must be greater than Zero!", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, "Radius 1")
                End If
                Exit Sub
            End If
            ' Shifts the relation selection by one. No selection (-1) gives 0 and is rejected. The
            ' first relation (index 0) gives 1, matching pubTopoRelation(1).
            rindex = ComboBoxRelation1.SelectedIndex + 1
            If rindex < 1 Then
                If pubLanguage = LanguageSelection.GermanSelected Then
                    MsgBox("Bitte Relation wählen!", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, "Relation 1")
                Else
                    MsgBox("Please select Relation!", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, "Relation 1")
                End If
                Exit Sub
            End If
            ' The second point, its radius and its relation are checked only when the combine
            ' index is above 0. In a single query, Puffer2 and rrelation2 may stay unset or
            ' invalid without stopping the run. Puffer2.dist is still overwritten from the second
            ' box in both cases.
            rqueryMode = ComboBoxCombined.SelectedIndex
            If ComboBoxCombined.SelectedIndex > 0 And Puffer2.index = 0 Then
                If pubLanguage = LanguageSelection.GermanSelected Then
                    MsgBox("Bitte Punkt wählen!", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, "Punkte 2")
                Else
                    MsgBox("Please select Point!", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, "Points 2")
                End If
                Exit Sub
            End If
            Puffer2.dist = Val(TextBoxDistanz2.Text.Replace(",", "."))
            If ComboBoxCombined.SelectedIndex > 0 And Puffer2.dist <= 0 Then
                If pubLanguage = LanguageSelection.GermanSelected Then
                    MsgBox("Radius muß größer als Null sein!", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, "Radius 2")
                Else
                    MsgBox("Radius must be greater than Zero!", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, "Radius 2")
                End If
                Exit Sub
            End If
            rrelation2 = ComboBoxRelation2.SelectedIndex + 1
            If ComboBoxCombined.SelectedIndex > 0 And rrelation2 < 1 Then
                If pubLanguage = LanguageSelection.GermanSelected Then
                    MsgBox("Bitte Relation wählen!", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, "Relation 2")
                Else
                    MsgBox("Please select Relation!", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, "Relation 2")
                End If
                Exit Sub
            End If

            'calculate Point Buffer
            debug = preparePointBuffer(0)
            If rqueryMode = QueryMode.Seperated Then
                debug = calPointBuffer(Puffer1, rindex, enumQUERYCOMBINE.COMBsingle, True)
            ElseIf rqueryMode > QueryMode.Seperated Then
                debug = calPointBuffer(Puffer1, rindex, enumQUERYCOMBINE.COMB1st, True)
                debug = calPointBuffer(Puffer2, rrelation2, rqueryMode, True)
            End If
            objgr.Clear(Color.White)
            plotall(0)
            debug = showTopoGraph(Topology.WayBufferTopology)
            ' For buffers, the combine mode takes the relation slot of saveTopoHTML. The labels
            ' show the point, line and area counts from the shared Puffer result, not from the
            ' returned route.
            route = saveTopoHTML(Topology.WayBufferTopology, rqueryMode)
            LabelPunkte2.Text = Puffer.pcount.ToString
            LabelLinien2.Text = Puffer.lcount.ToString
            LabelFlaechen2.Text = Puffer.acount.ToString

        ElseIf pubActiveTopo = Topology.LineBufferTopology Then
            'Line Buffer
            If Puffer1.index = 0 Then
                If pubLanguage = LanguageSelection.GermanSelected Then
                    MsgBox("Bitte Linie wählen!", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, "Linien 1")
                Else
                    MsgBox("Please select Line!", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, "Lines 1")
                End If
                Exit Sub
            End If
            Puffer1.dist = Val(TextBoxDistanz1.Text.Replace(",", "."))
            If Puffer1.dist <= 0 Then
                If pubLanguage = LanguageSelection.GermanSelected Then
                    MsgBox("Abstand muß größer als Null sein!", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, "Abstand 1")
                Else
                    MsgBox("Distance must be greater than Zero!", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, "Distance 1")
                End If
                Exit Sub
            End If
            rindex = ComboBoxRelation1.SelectedIndex + 1
            If rindex < 1 Then
                If pubLanguage = LanguageSelection.GermanSelected Then
                    MsgBox("Bitte Relation wählen!", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, "Relation 1")
                Else
                    MsgBox("Please select Relation!", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, "Relation 1")
                End If
                Exit Sub
            End If
            rqueryMode = ComboBoxCombined.SelectedIndex
            If ComboBoxCombined.SelectedIndex > 0 And Puffer2.index = 0 Then
                If pubLanguage = LanguageSelection.GermanSelected Then
                    MsgBox("Bitte Linie wählen!", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, "Linien 2")
                Else
                    MsgBox("Please select Line!", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, "Lines 2")
                End If
                Exit Sub
            End If
            Puffer2.dist = Val(TextBoxDistanz2.Text.Replace(",", "."))
            If ComboBoxCombined.SelectedIndex > 0 And Puffer2.dist <= 0 Then
                If pubLanguage = LanguageSelection.GermanSelected Then
                    MsgBox("Abstand muß größer als Null sein!", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, "Abstand 2")
                Else
                    MsgBox("Distance must be greater than Zero!", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, "Distance 2")
                End If
                Exit Sub
            End If
            rrelation2 = ComboBoxRelation2.SelectedIndex + 1
            If ComboBoxCombined.SelectedIndex > 0 And rrelation2 < 1 Then
                If pubLanguage = LanguageSelection.GermanSelected Then
                    MsgBox("Bitte Relation wählen!", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, "Relation 2")
                Else
                    MsgBox("Please select Relation!", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, "Relation 2")
                End If
                Exit Sub
            End If

            'calculate Line Buffer
            debug = prepareLineBuffer(0)
            If rqueryMode = QueryMode.Seperated Then
                debug = calLineBuffer(Puffer1, rindex, enumQUERYCOMBINE.COMBsingle, True)
            ElseIf rqueryMode > QueryMode.Seperated Then
                debug = calLineBuffer(Puffer1, rindex, enumQUERYCOMBINE.COMB1st, True)
                debug = calLineBuffer(Puffer2, rrelation2, rqueryMode, True)
            End If
            objgr.Clear(Color.White)
            plotall(0)
            debug = showTopoGraph(Topology.LineBufferTopology)
            route = saveTopoHTML(Topology.LineBufferTopology, rqueryMode)
            LabelPunkte2.Text = Puffer.pcount.ToString
            LabelLinien2.Text = Puffer.lcount.ToString
            LabelFlaechen2.Text = Puffer.acount.ToString
        End If
    End Sub

    ''' <summary>
    ''' Clears the map and replots it with plotall(0) without calling showTopoGraph, so any drawn
    ''' analysis overlay disappears from the map.
    ''' </summary>
    Private Sub ButtonRedraw_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRedraw.Click
        objgr.Clear(Color.White)
        plotall(0)
        Exit Sub
    End Sub

    ''' <summary>
    ''' Resets the shared mode to NotActivated before closing. After that, the element buttons and
    ''' MouseEnter of other code paths see no active topology until the mode is set again.
    ''' </summary>
    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        pubActiveTopo = Topology.NotActivated
        Me.Close()
    End Sub
End Class

''' <summary>
''' Style dialog that writes the chosen size, line type, area type and colour straight into the
''' shared point, line and area arrays. The encoded style numbers must stay identical between the
''' preview handlers and ButtonChangeStyle_Click, so that the sample shows what gets stored.
''' </summary>
Public Class FormStyleEditor

    'Define local Variables
    Dim locgr As System.Drawing.Graphics

    '***********************************************************************
    '***********************************************************************
    '*******                                                         *******
    '*******    Graphics Form Load Event                             *******
    '*******                                                         *******
    '***********************************************************************
    '***********************************************************************
    Private Sub FormStyleEditor_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        'Fill Data into the Combo Boxes
        '------------------------------

        'Graphic Type = POINT, LINE, AREA
        ComboBoxGraphTyp.Items.Clear()
        ' The list position plus one is the type number (1 point, 2 line, 3 area). All handlers
        ' test SelectedIndex 0/1/2, so the order of these items must not change.
        ComboBoxGraphTyp.Items.Add(pubGraphTyp(1))
        ComboBoxGraphTyp.Items.Add(pubGraphTyp(2))
        ComboBoxGraphTyp.Items.Add(pubGraphTyp(3))
        ' The prompt is set as plain Text, not as an item, so SelectedIndex stays -1. The input
        ' checks rely on -1 meaning that nothing was chosen.
        ComboBoxGraphTyp.SelectedIndex = -1
        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            ComboBoxGraphTyp.Text = "Bitte wählen!"
        Else
            ComboBoxGraphTyp.Text = "Please select!"
        End If

        'Graphic Color
        ComboBoxGraphColor.Items.Clear()
        ' The colour number stored in objects is SelectedIndex + 1, so item n must stay at
        ' position n - 1.
        ComboBoxGraphColor.Items.Add(pubColor(1))
        ComboBoxGraphColor.Items.Add(pubColor(2))
        ComboBoxGraphColor.Items.Add(pubColor(3))
        ComboBoxGraphColor.Items.Add(pubColor(4))
        ComboBoxGraphColor.Items.Add(pubColor(5))
        ComboBoxGraphColor.Items.Add(pubColor(6))
        ComboBoxGraphColor.Items.Add(pubColor(7))
        ComboBoxGraphColor.Items.Add(pubColor(8))
        ComboBoxGraphColor.Items.Add(pubColor(9))
        ComboBoxGraphColor.Items.Add(pubColor(10))
        ComboBoxGraphColor.SelectedIndex = -1
        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            ComboBoxGraphColor.Text = "Bitte wählen!"
        Else
            ComboBoxGraphColor.Text = "Please select!"
        End If

        'Target = LAYER, OBJECT CLASS
        ComboBoxTarget.Items.Clear()
        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            ' Index 0 must stay the layer entry and index 1 the object class entry. The other
            ' handlers branch on these indices, not on the text.
            ComboBoxTarget.Items.Add("Layer")
            ComboBoxTarget.Items.Add("Objektart")
        Else
            ComboBoxTarget.Items.Add("Layer")
            ComboBoxTarget.Items.Add("Object Class")
        End If
        ComboBoxTarget.SelectedIndex = -1
        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            ComboBoxTarget.Text = "Bitte wählen!"
        Else
            ComboBoxTarget.Text = "Please select!"
        End If


        'Get graphics of Picturebox
        '--------------------------
        locgr = PictureBoxStyle.CreateGraphics()

    End Sub



    '***********************************************************************
    '***********************************************************************
    '*******                                                         *******
    '*******    Graphics Type Combo Box Change = Entry of Graphics   *******
    '*******                        Style Combo Box                  *******
    '*******                                                         *******
    '***********************************************************************
    '***********************************************************************
    Private Sub ComboBoxGraphTyp_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxGraphTyp.SelectedIndexChanged

        'define local variables
        Dim indx As Integer

        'build Graphic Style Combo Box
        ComboBoxGraphStyle.Items.Clear()
        ComboBoxGraphSize.Items.Clear()
        ' Point styles use index 0 as the plain size-only code. Every other index is encoded
        ' together with the size.
        If ComboBoxGraphTyp.SelectedIndex = 0 Then
            ComboBoxGraphStyle.Items.Add("Solid Point")
            ComboBoxGraphStyle.Items.Add("Solid Triangle")
            ComboBoxGraphStyle.Items.Add("Solid Square")
            ComboBoxGraphStyle.Items.Add("Solid Rhomb")
            ComboBoxGraphStyle.Items.Add("Meas. Point")
            ComboBoxGraphStyle.Items.Add("Trigo. Point")
            ComboBoxGraphStyle.Items.Add("Bound. Point")
            ' Sizes 1..9 sit at indices 0..8, so size = SelectedIndex + 1.
            For indx = 1 To 9
                ComboBoxGraphSize.Items.Add(indx.ToString)
            Next
            ' The default is size 4. The size change handler returns early here because the style
            ' list was just cleared and has no selection.
            ComboBoxGraphSize.SelectedIndex = 3
        ElseIf ComboBoxGraphTyp.SelectedIndex = 1 Then
            ' Index 0 ("Solid Line") is the only line style whose code includes the size.
            ComboBoxGraphStyle.Items.Add("Solid Line")
            ComboBoxGraphStyle.Items.Add("Dashed")
            ComboBoxGraphStyle.Items.Add("Dotted")
            ComboBoxGraphStyle.Items.Add("DashDot")
            ComboBoxGraphStyle.Items.Add("DashDotDot")
            ComboBoxGraphStyle.Items.Add("Wide-Dashed")
            ComboBoxGraphStyle.Items.Add("Wide-Dotted")
            ComboBoxGraphStyle.Items.Add("Wide-DashDot")
            For indx = 1 To 9
                ComboBoxGraphSize.Items.Add(indx.ToString)
            Next
            ComboBoxGraphSize.SelectedIndex = 3
        ElseIf ComboBoxGraphTyp.SelectedIndex = 2 Then
            ' The area style index 0..14 is stored unchanged as the area type. showSample splits
            ' it into solid (0), hatch (1..6) and texture (7..14).
            ComboBoxGraphStyle.Items.Add("Solid Area")
            ComboBoxGraphStyle.Items.Add("Lin vertical")
            ComboBoxGraphStyle.Items.Add("Lin horizontal")
            ComboBoxGraphStyle.Items.Add("left diagonal")
            ComboBoxGraphStyle.Items.Add("right diagonal")
            ComboBoxGraphStyle.Items.Add("Check parallel")
            ComboBoxGraphStyle.Items.Add("Check diagonal")
            ComboBoxGraphStyle.Items.Add("Hatch Meadow")
            ComboBoxGraphStyle.Items.Add("Hatch Field")
            ComboBoxGraphStyle.Items.Add("Hatch Forest")
            ComboBoxGraphStyle.Items.Add("Hatch Bushes")
            ComboBoxGraphStyle.Items.Add("Hatch Fallow")
            ComboBoxGraphStyle.Items.Add("Hatch Marsh")
            ComboBoxGraphStyle.Items.Add("Hatch Steppe")
            ComboBoxGraphStyle.Items.Add("Hatch Desert")
            ' Areas have no size. The size list stays empty, and the size check in
            ' ButtonChangeStyle_Click is skipped for areas.
            ComboBoxGraphSize.Text = "-"
        End If

        'Initialise Entries
        ComboBoxGraphStyle.SelectedIndex = -1
        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            ComboBoxGraphStyle.Text = "Bitte wählen!"
        Else
            ComboBoxGraphStyle.Text = "Please select!"
        End If

    End Sub

    '***********************************************************************
    '***********************************************************************
    '*******                                                         *******
    '*******    Graphics Target Layer/ObjCls Combo Box Change    *******
    '*******                                                         *******
    '***********************************************************************
    '***********************************************************************
    Private Sub ComboBoxTarget_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxTarget.SelectedIndexChanged

        'define local variables
        Dim indx As Integer

        'build LAYER Entries
        If ComboBoxTarget.SelectedIndex = 0 Then 'LAYER

            'build Layer Combo Box
            ComboBoxLayerOrClass.Items.Clear()
            ' pubLayer is 1-based, so list position i holds layer i + 1, which is the number
            ' compared against each object's layer.
            For indx = 1 To pubCountLayer
                ComboBoxLayerOrClass.Items.Add(pubLayer(indx))
            Next
            ComboBoxLayerOrClass.SelectedIndex = -1
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                ComboBoxLayerOrClass.Text = "Bitte wählen!"
            Else
                ComboBoxLayerOrClass.Text = "Please select!"
            End If
            LabelLayerOrClass.Text = "UPDATE Layer"
            ' The attribute filter applies only to object classes, so it is disabled for layers.
            ComboBoxAttributeName.Enabled = False
            TextBoxAttributeValue.Enabled = False

            'build OBJECT CLASS Entries
        ElseIf ComboBoxTarget.SelectedIndex = 1 Then 'OBJECT CLASS

            'build Attribut Combo Box
            ComboBoxLayerOrClass.Items.Clear()
            For indx = 1 To pubCountSchema
                ' The item text is the type sign followed by the class name. Positions must follow
                ' pubDataSchema so that SelectedIndex + 1 gives the class number.
                ComboBoxLayerOrClass.Items.Add(pubGraphSign(pubDataSchema(indx).grtyp) + pubDataSchema(indx).name)
            Next
            ComboBoxLayerOrClass.SelectedIndex = -1
            ' With no classes the list stays empty, and ButtonChangeStyle_Click then reports that
            ' only layer changes are possible.
            If pubCountSchema > 0 Then
                If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                    ComboBoxLayerOrClass.Text = "Objektart wählen!"
                Else
                    ComboBoxLayerOrClass.Text = "Select Obj.Class!"
                End If
            Else
                If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                    ComboBoxLayerOrClass.Text = "------"
                Else
                    ComboBoxLayerOrClass.Text = "------"
                End If
            End If
            LabelLayerOrClass.Text = "UPDATE Obj.Cls."
            ComboBoxAttributeName.Enabled = True
            TextBoxAttributeValue.Enabled = True

        End If

    End Sub


    '***********************************************************************
    '***********************************************************************
    '*******                                                         *******
    '*******    Graphics Target Layer/ObjCls Combo Box Change    *******
    '*******                                                         *******
    '***********************************************************************
    '***********************************************************************
    Private Sub ComboBoxLayerOrClass_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxLayerOrClass.SelectedIndexChanged

        'define local variables
        Dim ocls, iattr As Long

        'build OBJECT CLASS Entries
        If ComboBoxTarget.SelectedIndex = 1 Then 'OBJECT CLASS

            'define Object Class Counter
            ocls = ComboBoxLayerOrClass.SelectedIndex + 1

            'Build Attribute List of selected Class
            ComboBoxAttributeName.Items.Clear()
            ' The whole-class entry takes index 0, so the attribute at list index n is attribute n
            ' of the class.
            ComboBoxAttributeName.Items.Add(">WHOLE_CLASS<")
            ' aNames(0) holds the number of attribute names, which are stored at 1..count.
            For iattr = 1 To pubDataSchema(ocls).aNames(0)
                ComboBoxAttributeName.Items.Add(pubDataSchema(ocls).aNames(iattr))
            Next
            ComboBoxAttributeName.SelectedIndex = -1
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                ComboBoxAttributeName.Text = "Attribut wählen!"
            Else
                ComboBoxAttributeName.Text = "Select Attribute!"
            End If
            LabelAttributeName.Text = "WHERE Attribute"
            TextBoxAttributeValue.Text = ""

        Else
            ' Layer targets have no attribute condition.
            LabelAttributeName.Text = "------"
            TextBoxAttributeValue.Text = ""
        End If

    End Sub

    '***********************************************************************
    '***********************************************************************
    '*******                                                         *******
    '*******    Change the style button was clicked              *******
    '*******                                                         *******
    '***********************************************************************
    '***********************************************************************
    Private Sub ButtonChangeStyle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonChangeStyle.Click

        'Define local variables
        Dim ocls, attr, icat, count, i As Long
        Dim fldvalue As String
        Dim attrIndex, lty, sz, col, lyr, areatyp As Integer

        'check whether all entries have been done in the form
        If ComboBoxGraphTyp.SelectedIndex = -1 Or ComboBoxGraphStyle.SelectedIndex = -1 Or ComboBoxTarget.SelectedIndex = -1 Or ComboBoxGraphColor.SelectedIndex = -1 Then
            ' The type, style, target and colour must be chosen before anything is changed.
            MsgBox("Please make all Selections!", MsgBoxStyle.Information, "Input")
            Exit Sub
        End If

        'check whether POINT or LINE size selection has been done in the form
        If (ComboBoxGraphTyp.SelectedIndex = 0 Or ComboBoxGraphTyp.SelectedIndex = 1) And ComboBoxGraphSize.SelectedIndex = -1 Then
            ' The size is required only for points and lines.
            MsgBox("Please make all Selections!", MsgBoxStyle.Information, "Input")
            Exit Sub
        End If

        'check whether LAYER or OBJECT CLASS has been selected in the form
        If ComboBoxTarget.SelectedIndex = 1 And ComboBoxLayerOrClass.Items.Count > 0 And ComboBoxLayerOrClass.SelectedIndex = -1 Then
            ' An empty class list passes this check and is handled by the check below.
            MsgBox("Please make all Selections!", MsgBoxStyle.Information, "Input")
            Exit Sub
        End If

        'check whether ATTRIBUTE or ATTRIBUTE VALUE has been selected or entered in the form
        If ComboBoxTarget.SelectedIndex = 1 And ComboBoxAttributeName.Items.Count > 0 And ComboBoxAttributeName.SelectedIndex = -1 Then
            ' When the class has attributes, an entry must be picked. Picking the whole-class
            ' entry counts as a choice.
            MsgBox("Please make all Selections!", MsgBoxStyle.Information, "Input")
            Exit Sub
        End If

        'check whether a change of the OBJECT CLASS is possible
        If ComboBoxTarget.SelectedIndex = 1 And ComboBoxLayerOrClass.Items.Count = 0 And ComboBoxAttributeName.Items.Count = 0 Then
            ' Both lists are empty only when no object classes exist.
            MsgBox("No Object Class Change possible, only Layer Change!", MsgBoxStyle.Information, "Input")
            Exit Sub
        End If


        'initialise update counter
        '-------------------------
        count = 0

        'change style in case of selection via OBJECT CLASS but not whole class
        '----------------------------------------------------------------------
        If ComboBoxTarget.SelectedIndex = 1 Then

            'define local variables based on OBJECT CLASS change
            'if not whole class AND attribute empty, but value filled => no valid change
            ocls = ComboBoxLayerOrClass.SelectedIndex + 1
            ' attrIndex equals the attribute list index. 0 is the ">WHOLE_CLASS<" entry, and n selects
            ' attribute n of the object's data record. For example, the third entry (index 2)
            ' filters on attr(2).
            attrIndex = ComboBoxAttributeName.SelectedIndex + 1 - 1
            fldvalue = TextBoxAttributeValue.Text
            col = ComboBoxGraphColor.SelectedIndex + 1

            'check whether graphic type was selected correctly
            '-------------------------------------------------
            'check whether POINT selection was done in the form
            If ComboBoxGraphTyp.SelectedIndex = 0 And pubDataSchema(ocls).grtyp <> 1 Then
                ' The class's grtyp must equal the chosen type number (1 point, 2 line, 3 area).
                ' Otherwise nothing is changed.
                MsgBox("The selected Object Class is not of Point Type!", MsgBoxStyle.Information, "Input")
                Exit Sub
            End If
            'check whether LINE selection was done in the form
            If ComboBoxGraphTyp.SelectedIndex = 1 And pubDataSchema(ocls).grtyp <> 2 Then
                MsgBox("The selected Object Class is not of Line Type!", MsgBoxStyle.Information, "Input")
                Exit Sub
            End If
            'check whether AREA selection was done in the form
            If ComboBoxGraphTyp.SelectedIndex = 2 And pubDataSchema(ocls).grtyp <> 3 Then
                MsgBox("The selected Object Class is not of Area Type!", MsgBoxStyle.Information, "Input")
                Exit Sub
            End If

            'attribute is empty => use ALL OBJECT CLASS
            'When attribute is empty but a value is entered => do nothing
            '------------------------------------------------------------
            'Update POINTS
            If ComboBoxGraphTyp.SelectedIndex = 0 Then

                'select size and style and set the variable accordingly
                If ComboBoxGraphStyle.SelectedIndex = 0 Then
                    ' "Solid Point" stores the plain size 1..9 as its code.
                    sz = ComboBoxGraphSize.SelectedIndex + 1
                Else
                    ' Point style codes other than solid are 20 + 10 × style index + size. For
                    ' example, "Solid Triangle" (index 1) at size 4 gives 20 + 10 + 4 = 34, and
                    ' "Bound. Point" (index 6) at size 9 gives 89. This puts these codes in
                    ' 31..89, apart from the plain sizes 1..9 used for "Solid Point".
                    sz = 20 + 10 * ((ComboBoxGraphStyle.SelectedIndex + 1) - 1) + ComboBoxGraphSize.SelectedIndex + 1
                End If

                'loop through all POINT and Update style
                '---------------------------------------
                For i = 1 To pubCountPoint
                    ' The class of a point comes from its data record. Only active points of the
                    ' chosen class are considered.
                    icat = pubPlotData(pubPlotPoint(i).attr).cls
                    If pubPlotPoint(i).activ = True And icat = ocls Then
                        attr = pubPlotPoint(i).attr
                        'any attribute and not the while Object Class
                        If attrIndex > 0 And pubPlotData(attr).attr(attrIndex) = fldvalue Then
                            ' The value is compared with the = operator, so it must match the text
                            ' exactly and no wildcard matching happens. With an attribute
                            ' selected, an empty value box matches only empty attribute values.
                            pubPlotPoint(i).size = sz
                            pubPlotPoint(i).col = col
                            count = count + 1
                            'the whole Object Class and not any specific attribute
                        ElseIf attrIndex = 0 Then
                            pubPlotPoint(i).size = sz
                            pubPlotPoint(i).col = col
                            count = count + 1
                        End If
                    End If
                Next i

            ElseIf ComboBoxGraphTyp.SelectedIndex = 1 Then

                'select size and style and set the variable accordingly
                If ComboBoxGraphStyle.SelectedIndex = 0 Then
                    ' This branch runs only for "Solid Line" (index 0), so the code is 10 + 10 × 1
                    ' + size, which is 21..29. For example, size 4 gives 24. The width is encoded
                    ' only for solid lines.
                    lty = 10 + 10 * (ComboBoxGraphStyle.SelectedIndex + 1) + ComboBoxGraphSize.SelectedIndex + 1
                Else
                    ' Dashed and dotted styles get codes 2..8 from their list position. The chosen
                    ' size does not enter the code for these styles.
                    lty = ComboBoxGraphStyle.SelectedIndex + 1
                End If

                'loop through all LINE and Update style
                '---------------------------------------
                For i = 1 To pubCountLine
                    ' The class of a line comes from its data record. Only active lines of the
                    ' chosen class are considered.
                    icat = pubPlotData(pubPlotLine(i).attr).cls
                    If pubPlotLine(i).activ = True And icat = ocls Then
                        attr = pubPlotLine(i).attr
                        'any attribute and not the while Object Class
                        If attrIndex > 0 And pubPlotData(attr).attr(attrIndex) = fldvalue Then
                            pubPlotLine(i).ltyp = lty
                            pubPlotLine(i).col = col
                            count = count + 1
                            'the whole Object Class and not any specific attribute
                        ElseIf attrIndex = 0 Then
                            pubPlotLine(i).ltyp = lty
                            pubPlotLine(i).col = col
                            count = count + 1
                        End If
                    End If
                Next i

            ElseIf ComboBoxGraphTyp.SelectedIndex = 2 Then

                'select size and style and set the variable accordingly
                areatyp = ComboBoxGraphStyle.SelectedIndex + 1 - 1

                'loop through all AREA and Update style
                '--------------------------------------
                For i = 1 To pubCountArea
                    ' The class of an area comes from its data record. Only active areas of the
                    ' chosen class are considered.
                    icat = pubPlotData(pubPlotArea(i).attr).cls
                    If pubPlotArea(i).activ = True And icat = ocls Then
                        attr = pubPlotArea(i).attr
                        'any attribute and not the while Object Class
                        If attrIndex > 0 And pubPlotData(attr).attr(attrIndex) = fldvalue Then
                            ' For areas only the fill type and colour are set. There is no size.
                            pubPlotArea(i).atyp = areatyp
                            pubPlotArea(i).col = col
                            count = count + 1
                            'the whole Object Class and not any specific attribute
                        ElseIf attrIndex = 0 Then
                            pubPlotArea(i).atyp = areatyp
                            pubPlotArea(i).col = col
                            count = count + 1
                        End If
                    End If
                Next i

            End If

            'change style in case of selection via LAYER
            '-------------------------------------------
        Else

            'define local variables based on LAYER change
            lyr = ComboBoxLayerOrClass.SelectedIndex + 1
            col = ComboBoxGraphColor.SelectedIndex + 1

            'check whether graphic type was selected correctly
            '-------------------------------------------------
            If ComboBoxGraphTyp.SelectedIndex = 0 Then
                'select size and style and set the variable accordingly
                If ComboBoxGraphStyle.SelectedIndex = 0 Then
                    sz = ComboBoxGraphSize.SelectedIndex + 1
                Else
                    sz = 20 + 10 * ((ComboBoxGraphStyle.SelectedIndex + 1) - 1) + ComboBoxGraphSize.SelectedIndex + 1
                End If
                For i = 1 To pubCountPoint
                    ' The layer path ignores classes and attributes. Every active point on the
                    ' layer is changed.
                    If pubPlotPoint(i).activ = True And pubPlotPoint(i).layer = lyr Then
                        pubPlotPoint(i).size = sz
                        pubPlotPoint(i).col = col
                        count = count + 1
                    End If
                Next i
            ElseIf ComboBoxGraphTyp.SelectedIndex = 1 Then
                'select size and style and set the variable accordingly
                If ComboBoxGraphStyle.SelectedIndex = 0 Then
                    ' Same encoding as the object class path, so both targets store identical
                    ' codes.
                    lty = 10 + 10 * (ComboBoxGraphStyle.SelectedIndex + 1) + ComboBoxGraphSize.SelectedIndex + 1
                Else
                    lty = ComboBoxGraphStyle.SelectedIndex + 1
                End If
                For i = 1 To pubCountLine
                    ' Every active line on the layer is changed.
                    If pubPlotLine(i).activ = True And pubPlotLine(i).layer = lyr Then
                        pubPlotLine(i).ltyp = lty
                        pubPlotLine(i).col = col
                        count = count + 1
                    End If
                Next i
            ElseIf ComboBoxGraphTyp.SelectedIndex = 2 Then
                'select Style
                areatyp = ComboBoxGraphStyle.SelectedIndex + 1 - 1
                For i = 1 To pubCountArea
                    ' Every active area on the layer is changed.
                    If pubPlotArea(i).activ = True And pubPlotArea(i).layer = lyr Then
                        pubPlotArea(i).atyp = areatyp
                        pubPlotArea(i).col = col
                        count = count + 1
                    End If
                Next i
            End If

        End If

        'output of the message
        '---------------------
        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            ' The count includes objects that already had the same style.
            MsgBox("Es wurden " + CStr(count) + " Objekte geändert.", MsgBoxStyle.Information, "Stil-Änderung")
        Else
            MsgBox(CStr(count) + " Objects were changed.", MsgBoxStyle.Information, "Style Change")
        End If

        'plot the picture
        '----------------
        plotall(0)

    End Sub

    '***********************************************************************
    '***********************************************************************
    '*******                                                         *******
    '*******    Graphics Style Combo Box Change = Display style  *******
    '*******           and color together with size in the form   *******
    '*******            Function showSample for display          *******
    '*******                                                         *******
    '***********************************************************************
    '***********************************************************************
    Private Sub ComboBoxGraphStyle_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxGraphStyle.SelectedIndexChanged

        'define local variables
        Dim style As Integer

        'show the sample of the selected style and the selected color in the style form
        '-----------------------------------------------------------------------------
        If ComboBoxGraphStyle.SelectedIndex = -1 Or ComboBoxGraphColor.SelectedIndex = -1 Then
            ' No preview is shown until both the style and the colour are chosen.
            Exit Sub
        ElseIf ComboBoxGraphTyp.SelectedIndex = 0 Then
            If ComboBoxGraphStyle.SelectedIndex = 0 Then
                ' Same point encoding as ButtonChangeStyle_Click, so the preview matches the
                ' stored result.
                style = ComboBoxGraphSize.SelectedIndex + 1
            Else
                style = 20 + 10 * ((ComboBoxGraphStyle.SelectedIndex + 1) - 1) + ComboBoxGraphSize.SelectedIndex + 1
            End If
            showSample(style, ComboBoxGraphColor.SelectedIndex + 1)
        ElseIf ComboBoxGraphTyp.SelectedIndex = 1 Then
            If ComboBoxGraphStyle.SelectedIndex = 0 Then
                ' Same line encoding as ButtonChangeStyle_Click.
                style = 10 + 10 * (ComboBoxGraphStyle.SelectedIndex + 1) + ComboBoxGraphSize.SelectedIndex + 1
            Else
                style = ComboBoxGraphStyle.SelectedIndex + 1
            End If
            showSample(style, ComboBoxGraphColor.SelectedIndex + 1)
        ElseIf ComboBoxGraphTyp.SelectedIndex = 2 Then
            ' Area codes are the plain style index.
            style = ComboBoxGraphStyle.SelectedIndex + 1 - 1
            showSample(style, ComboBoxGraphColor.SelectedIndex + 1)
        End If
    End Sub

    '***********************************************************************
    '***********************************************************************
    '*******                                                         *******
    '*******    Graphics Size Combo Box Change = Display style   *******
    '*******           and color together with size in the form  *******
    '*******            Function showSample for display          *******
    '*******                                                         *******
    '***********************************************************************
    '***********************************************************************
    Private Sub ComboBoxGraphSize_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxGraphSize.SelectedIndexChanged

        'define local variables
        Dim style As Integer

        'show the sample of the selected style and the selected color in the style form
        '-----------------------------------------------------------------------------
        If ComboBoxGraphStyle.SelectedIndex = -1 Or ComboBoxGraphColor.SelectedIndex = -1 Then
            Exit Sub
        ElseIf ComboBoxGraphTyp.SelectedIndex = 0 Then
            If ComboBoxGraphStyle.SelectedIndex = 0 Then
                ' Repeats the point encoding so that a size change refreshes the sample.
                style = ComboBoxGraphSize.SelectedIndex + 1
            Else
                style = 20 + 10 * ((ComboBoxGraphStyle.SelectedIndex + 1) - 1) + ComboBoxGraphSize.SelectedIndex + 1
            End If
            showSample(style, ComboBoxGraphColor.SelectedIndex + 1)
        ElseIf ComboBoxGraphTyp.SelectedIndex = 1 Then
            If ComboBoxGraphStyle.SelectedIndex = 0 Then
                ' Repeats the line encoding. For dashed styles the code does not change with the
                ' size.
                style = 10 + 10 * (ComboBoxGraphStyle.SelectedIndex + 1) + ComboBoxGraphSize.SelectedIndex + 1
            Else
                style = ComboBoxGraphStyle.SelectedIndex + 1
            End If
            showSample(style, ComboBoxGraphColor.SelectedIndex + 1)
        ElseIf ComboBoxGraphTyp.SelectedIndex = 2 Then
            style = ComboBoxGraphStyle.SelectedIndex + 1 - 1
            showSample(style, ComboBoxGraphColor.SelectedIndex + 1)
        End If
    End Sub

    '***********************************************************************
    '***********************************************************************
    '*******                                                         *******
    '*******    Graphics Color Combo Box Change = Display style  *******
    '*******           and color together with size in the form  *******
    '*******            Function showSample for display          *******
    '*******                                                         *******
    '***********************************************************************
    '***********************************************************************
    Private Sub ComboBoxGraphColor_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxGraphColor.SelectedIndexChanged

        'define local variables
        Dim style As Integer

        'show the sample of the selected style and the selected color in the style form
        '-----------------------------------------------------------------------------
        If ComboBoxGraphStyle.SelectedIndex = -1 Or ComboBoxGraphColor.SelectedIndex = -1 Then
            Exit Sub
        ElseIf ComboBoxGraphTyp.SelectedIndex = 0 Then
            If ComboBoxGraphStyle.SelectedIndex = 0 Then
                ' Repeats the point encoding so that a colour change refreshes the sample.
                style = ComboBoxGraphSize.SelectedIndex + 1
            Else
                style = 20 + 10 * ((ComboBoxGraphStyle.SelectedIndex + 1) - 1) + ComboBoxGraphSize.SelectedIndex + 1
            End If
            showSample(style, ComboBoxGraphColor.SelectedIndex + 1)
        ElseIf ComboBoxGraphTyp.SelectedIndex = 1 Then
            If ComboBoxGraphStyle.SelectedIndex = 0 Then
                ' Repeats the line encoding.
                style = 10 + 10 * (ComboBoxGraphStyle.SelectedIndex + 1) + ComboBoxGraphSize.SelectedIndex + 1
            Else
                style = ComboBoxGraphStyle.SelectedIndex + 1
            End If
            showSample(style, ComboBoxGraphColor.SelectedIndex + 1)
        ElseIf ComboBoxGraphTyp.SelectedIndex = 2 Then
            style = ComboBoxGraphStyle.SelectedIndex + 1 - 1
            showSample(style, ComboBoxGraphColor.SelectedIndex + 1)
        End If
    End Sub

    '***********************************************************************
    '***********************************************************************
    '*******                                                         *******
    '*******    Function which displays style and color or size  *******
    '*******           in the form according to the entry made   *******
    '*******                                                         *******
    '***********************************************************************
    '***********************************************************************
    Private Sub showSample(ByVal style As Integer, ByVal colorIndex As Integer)

        'define local variables
        Dim col As New mgisRGB
        ' objgr is pointed at the picture box graphics for the drawing calls below and restored at
        ' the end. The sample therefore goes through the same routines as the map, with the object
        ' argument 0.
        Dim old_gr As System.Drawing.Graphics
        Dim im As System.Drawing.Image
        Dim x0, y0, x1, y1 As Integer
        Dim br As Object
        Dim penType As Object
        Dim rec1 As Rectangle

        'redrect graphics to form
        '------------------------
        old_gr = objgr : objgr = locgr
        ' colorIndex is 1-based, matching the colour list position plus one.
        col.red = pubColors(colorIndex).red
        col.grn = pubColors(colorIndex).grn
        col.blu = pubColors(colorIndex).blu


        'show the sample of the selected style and the selected color in the style form
        '-----------------------------------------------------------------------------
        If ComboBoxGraphTyp.SelectedIndex = 0 Then 'point
            ' The / operator yields a Double, which is rounded on assignment to Integer. With the
            ' designer size of 62×38, this gives the centre (31,19).
            x0 = (PictureBoxStyle.Width / 2)
            y0 = (PictureBoxStyle.Height / 2)
            locgr.Clear(Color.White)
            plotPoint(0, x0, y0, colorIndex, style)
            Application.DoEvents()
        ElseIf ComboBoxGraphTyp.SelectedIndex = 1 Then 'line
            ' With the designer size, the sample line runs from x = 8 to x = 54 (7.75 and 54.25
            ' rounded) at y = 19.
            x0 = (PictureBoxStyle.Width / 8)
            y0 = (PictureBoxStyle.Height / 2)
            x1 = (PictureBoxStyle.Width / 8 * 7)
            y1 = (PictureBoxStyle.Height / 2)
            locgr.Clear(Color.White)
            plotLine(0, x0, y0, x1, y1, colorIndex, style)
            Application.DoEvents()
        ElseIf ComboBoxGraphTyp.SelectedIndex = 2 Then  'area
            x0 = (PictureBoxStyle.Width / 8)
            y0 = (PictureBoxStyle.Height / 8)
            x1 = (PictureBoxStyle.Width / 4 * 3)
            y1 = (PictureBoxStyle.Height / 4 * 3)
            locgr.Clear(Color.White)
            ' The Rectangle constructor takes width and height, so x1 and y1 are used as sizes.
            ' With the designer size of 62×38, the rectangle starts at (8,5) and is 46×28, so it
            ' ends at 54,33 inside the box.
            rec1 = New Rectangle(x0, y0, x1, y1)

            'create area display
            'Bug: Many standard html colored (e.g. Black, White, Red, ...) are
            'not displayed, since the corresponding brush Type is not defined.
            'Therefore this portion was programmed by additional If-Condition
            'instead of Select-Case! This Bug was reported in September 2008
            ' Area codes select the fill as on the map (plotArea): 0 is a solid fill with a white
            ' outline, 1..6 are GDI+ hatches over AntiqueWhite, and 7..14 are textures read from
            ' image files. Any other code leaves br as Nothing.
            br = areaBrush(colorIndex, style, penType, im)

            'Draw Area
            locgr.FillRectangle(br, rec1)
            ' The outline is drawn after the fill so that it stays visible on top.
            locgr.DrawRectangle(penType, rec1)
            If br IsNot Nothing Then CType(br, IDisposable).Dispose()
            If penType IsNot Nothing Then CType(penType, IDisposable).Dispose()
            If im IsNot Nothing Then im.Dispose()
            Application.DoEvents()
        End If

        'redrect graphics back to original output
        '----------------------------------------
        locgr = objgr : objgr = old_gr
    End Sub

    '***********************************************************************
    '***********************************************************************
    '*******                                                         *******
    '*******    Leave the form                                       *******
    '*******                                                         *******
    '***********************************************************************
    '***********************************************************************
    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        ' Closing applies nothing further, because each click on "Ändern" has already written its
        ' changes.
        Me.Close()
    End Sub

End Class

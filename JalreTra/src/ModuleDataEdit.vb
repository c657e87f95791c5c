' Edits the shared drawing data in place: the public 1-based arrays of points, lines, areas and
' texts, the attribute records in pubPlotData and the class definitions in pubDataSchema. Each
' element reaches its class through its attr index into pubPlotData, so class filters make two
' array reads while layer filters read the element alone. The bulk change functions set one
' display property on matching active elements and return how many they changed; the delete
' functions clear the activ flag after a confirmation box and then redraw. showAttributes fills
' frmattr from one element and saveAttributesFromForm writes the form back, both using stored
' value minus one as the list index for colour, size, line type and layer. The text functions
' place labels through saveText, and the Chaikin and Douglas-Peucker functions rebuild one
' polyline as new points and lines under a freshly incremented multi-line id.
Imports JalreTra.ModuleBaseGeom

Module ModuleDataEdit

    ''' <summary>
    ''' Sets colour col on every active point, line and area on the given layer and returns the
    ''' total over all three arrays. For example, two points and three lines on layer 4 return 5.
    ''' Deactivated elements are skipped and keep their old colour, and empty arrays give 0.
    ''' </summary>
    Public Function changeColorByLayer(ByVal col As Integer, ByVal layer As Integer) As Long
        Dim countElem As Long = 0
        Dim i, n1, n2, n3 As Long
        ' The function-name assignment only seeds the result. The Return at the end sets the value
        ' the caller gets.
        changeColorByLayer = countElem
        ' Punkte

        n3 = pubCountPoint
        ' The arrays are walked from 1 to their counter, so slot 0 is never edited.
        For i = 1 To n3
            ' VB's And evaluates both operands, so the layer is read even for entries that are no
            ' longer active.
            If pubPlotPoint(i).activ And pubPlotPoint(i).layer = layer Then
                pubPlotPoint(i).col = col
                countElem = countElem + 1
            End If
        Next i

        ' Linien
        n2 = pubCountLine
        For i = 1 To n2
            If pubPlotLine(i).activ And pubPlotLine(i).layer = layer Then
                pubPlotLine(i).col = col
                countElem = countElem + 1
            End If
        Next i

        ' Flächen

        n1 = pubCountArea
        For i = 1 To n1
            If pubPlotArea(i).activ And pubPlotArea(i).layer = layer Then
                pubPlotArea(i).col = col
                countElem = countElem + 1
            End If
        Next i
        Return countElem

    End Function     ' changeColorByLayer

    ''' <summary>
    ''' Works like changeColorByLayer, but the filter is the class of the element's attribute record
    ''' rather than its own layer. Several elements that share one record all change together.
    ''' </summary>
    Public Function changeColorByClass(ByVal col As Integer, ByVal cls As Integer) As Long
        Dim countElem As Long = 0
        Dim i, n1, n2, n3 As Long
        Dim class_ As Long
        changeColorByClass = countElem

        ' Punkte

        n3 = pubCountPoint
        For i = 1 To n3
            ' The class is read before the activ test, so every point up to pubCountPoint, deleted
            ' or not, needs an attr index that exists in pubPlotData.
            class_ = pubPlotData(pubPlotPoint(i).attr).cls

            If pubPlotPoint(i).activ And class_ = cls Then
                pubPlotPoint(i).col = col
                countElem = countElem + 1
            End If
        Next i

        ' Linien

        n2 = pubCountLine
        For i = 1 To n2
            class_ = pubPlotData(pubPlotLine(i).attr).cls
            If pubPlotLine(i).activ And class_ = cls Then
                pubPlotLine(i).col = col
                countElem = countElem + 1
            End If

        Next i

        ' Flächen

        n1 = pubCountArea
        For i = 1 To n1
            class_ = pubPlotData(pubPlotArea(i).attr).cls
            If pubPlotArea(i).activ And class_ = cls Then
                pubPlotArea(i).col = col
                countElem = countElem + 1
            End If
        Next i
        Return countElem

    End Function      ' changeColorByClass

    ''' <summary>
    ''' Only points carry a size. The value is a size code, and showAttributes reads 1 to 10 as
    ''' plain sizes and values above 20 as symbol codes such as 43 for "Square 3". Any such code can
    ''' be passed here.
    ''' </summary>
    Public Function changePsizeByLayer(ByVal Psize As Integer, ByVal layer As Integer) As Long

        Dim countElem As Long = 0
        Dim i, n3 As Long
        changePsizeByLayer = countElem

        n3 = pubCountPoint
        For i = 1 To n3
            If pubPlotPoint(i).activ And pubPlotPoint(i).layer = layer Then
                pubPlotPoint(i).size = Psize
                countElem = countElem + 1
            End If
        Next i
        Return countElem

    End Function     ' changePsizeByLayer

    ''' <summary>
    ''' This is the class-filtered twin of changePsizeByLayer. Lines and areas are not visited
    ''' because they have no size field.
    ''' </summary>
    Public Function changePsizeByClass(ByVal Psize As Integer, ByVal cls As Integer) As Long

        Dim countElem As Long = 0
        Dim i, n3 As Long
        Dim class_ As Long
        changePsizeByClass = countElem

        ' Punkte

        n3 = pubCountPoint
        For i = 1 To n3
            class_ = pubPlotData(pubPlotPoint(i).attr).cls
            If pubPlotPoint(i).activ And class_ = cls Then
                pubPlotPoint(i).size = Psize
                countElem = countElem + 1
            End If
        Next i
        Return countElem

    End Function     ' changePsizeByClass

    ''' <summary>
    ''' Sets the line-type code on active lines of one layer. showAttributes reads 1 to 8 as entries
    ''' of pubLinTyp and values above 20 as a width, so 23 displays as "Width 3".
    ''' </summary>
    Public Function changeLinTypByLayer(ByVal linTyp As Integer, ByVal layer As Integer) As Long
        Dim countElem As Long = 0
        Dim i, n3 As Long
        changeLinTypByLayer = countElem

        n3 = pubCountLine
        For i = 1 To n3
            If pubPlotLine(i).activ And pubPlotLine(i).layer = layer Then
                pubPlotLine(i).ltyp = linTyp
                countElem = countElem + 1
            End If
        Next i
        Return countElem

    End Function     ' changeLinTypByLayer 

    ''' <summary>
    ''' This is the class-filtered twin of changeLinTypByLayer. The class comes from each line's
    ''' attribute record.
    ''' </summary>
    Public Function changeLinTypByClass(ByVal linTyp As Integer, ByVal cls As Integer) As Long
        Dim countElem As Long = 0
        Dim i, n3 As Long
        Dim class_ As Long
        changeLinTypByClass = countElem

        n3 = pubCountLine
        For i = 1 To n3
            class_ = pubPlotData(pubPlotLine(i).attr).cls
            If pubPlotLine(i).activ And class_ = cls Then
                pubPlotLine(i).ltyp = linTyp
                countElem = countElem + 1
            End If
        Next i
        Return countElem

    End Function     ' changeLinTypByClass  

    ''' <summary>
    ''' The hatch value is a 0-based index into pubAreaHatch (0 to 14), unlike colour and line type,
    ''' which are 1-based. Passing 0 selects the first hatch entry.
    ''' </summary>
    Public Function changeAreaHatchByLayer(ByVal areaHatch As Integer, ByVal layer As Integer) As Long
        Dim countElem As Long = 0
        Dim i, n3 As Long
        changeAreaHatchByLayer = countElem

        n3 = pubCountArea
        For i = 1 To n3
            If pubPlotArea(i).activ And pubPlotArea(i).layer = layer Then
                pubPlotArea(i).atyp = areaHatch
                countElem = countElem + 1
            End If
        Next i
        Return countElem

    End Function    ' changeAreaHatchByLayer


    ''' <summary>
    ''' This is the class-filtered twin of changeAreaHatchByLayer.
    ''' </summary>
    Public Function changeAreaHatchByClass(ByVal areaHatch As Integer, ByVal cls As Integer) As Long
        Dim countElem As Long = 0
        Dim i, n3 As Long
        Dim class_ As Long
        changeAreaHatchByClass = countElem

        n3 = pubCountArea
        For i = 1 To n3
            class_ = pubPlotData(pubPlotArea(i).attr).cls
            If pubPlotArea(i).activ And class_ = cls Then
                pubPlotArea(i).atyp = areaHatch
                countElem = countElem + 1
            End If
        Next i
        Return countElem

    End Function    ' changeAreaHatchByClass

    ''' <summary>
    ''' Texts are filtered by layer only. They have no class lookup because no attr index is read
    ''' for them here.
    ''' </summary>
    Public Function changeTcolorByLayer(ByVal col As Integer, ByVal layer As Integer) As Long
        Dim countElem As Long = 0
        Dim i, n3 As Long
        changeTcolorByLayer = countElem

        n3 = pubCountText
        For i = 1 To n3
            If pubPlotText(i).activ And pubPlotText(i).layer = layer Then
                pubPlotText(i).col = col
                countElem = countElem + 1
            End If
        Next i
        Return countElem

    End Function   ' changeTcolorByLayer

    ''' <summary>
    ''' Sets the text size on active texts of the layer and returns how many were changed.
    ''' </summary>
    Public Function changeTsizeByLayer(ByVal Tsize As Integer, ByVal layer As Integer) As Long

        Dim countElem As Long = 0
        Dim i, n3 As Long
        changeTsizeByLayer = countElem

        n3 = pubCountText
        For i = 1 To n3
            If pubPlotText(i).activ And pubPlotText(i).layer = layer Then
                pubPlotText(i).size = Tsize
                countElem = countElem + 1
            End If
        Next i
        Return countElem

    End Function   ' changeTsizeByLayer

    ''' <summary>
    ''' This changes only the vis flag. Hidden texts stay active, so later layer operations still
    ''' reach and count them.
    ''' </summary>
    Public Function changeTextVisibleByLayer(ByVal visible As Boolean, ByVal layer As Integer) As Long

        Dim countElem As Long = 0
        Dim i, n3 As Long
        changeTextVisibleByLayer = countElem

        n3 = pubCountText
        For i = 1 To n3
            If pubPlotText(i).activ And pubPlotText(i).layer = layer Then
                pubPlotText(i).vis = visible
                countElem = countElem + 1
            End If
        Next i
        Return countElem

    End Function   ' changeTextVisibleByLayer

    ''' <summary>
    ''' Stores the horizontal alignment code as given, with no range check.
    ''' </summary>
    Public Function changeTextAlignHorByLayer(ByVal alignment As Integer, ByVal layer As Integer) As Long

        Dim countElem As Long = 0
        Dim i, n3 As Long
        changeTextAlignHorByLayer = countElem

        n3 = pubCountText
        For i = 1 To n3
            If pubPlotText(i).activ And pubPlotText(i).layer = layer Then
                pubPlotText(i).alignhor = alignment
                countElem = countElem + 1
            End If
        Next i
        Return countElem

    End Function   ' changeTextAlignHorByLayer

    ''' <summary>
    ''' Stores the vertical alignment code as given, with no range check.
    ''' </summary>
    Public Function changeTextAlignVerByLayer(ByVal alignment As Integer, ByVal layer As Integer) As Long

        Dim countElem As Long = 0
        Dim i, n3 As Long
        changeTextAlignVerByLayer = countElem

        n3 = pubCountText
        For i = 1 To n3
            If pubPlotText(i).activ And pubPlotText(i).layer = layer Then
                pubPlotText(i).alignver = alignment
                countElem = countElem + 1
            End If
        Next i
        Return countElem

    End Function   ' changeTextAlignVerByLayer

    ''' <summary>
    ''' The orientation is a Double and is copied unchanged onto each matching text.
    ''' </summary>
    Public Function changeTextOrientAngleByLayer(ByVal orient As Double, ByVal layer As Integer) As Long

        Dim countElem As Long = 0
        Dim i, n3 As Long
        changeTextOrientAngleByLayer = countElem

        n3 = pubCountText
        For i = 1 To n3
            If pubPlotText(i).activ And pubPlotText(i).layer = layer Then
                pubPlotText(i).orient = orient
                countElem = countElem + 1
            End If
        Next i
        Return countElem

    End Function   ' changeTextOrientAngleByLayer

    ''' <summary>
    ''' Reassigns class cls to active, visible elements of the layer, but only in the array that
    ''' matches the schema's geometry type: 1 for points, 2 for lines, 3 for areas. If grtyp is 2,
    ''' only lines are counted, because the point and area loops can never match. The count is per
    ''' element, so a record shared by two elements is set twice and counted twice.
    ''' </summary>
    Public Function changeClassByLayer(ByVal cls As Integer, ByVal layer As Integer) As Long

        Dim countElem As Long = 0
        Dim i, n1, n2, n3, attr As Long
        changeClassByLayer = countElem

        ' Punkte

        n3 = pubCountPoint
        For i = 1 To n3
            ' The grtyp test does not depend on i, so within one call it is either true or false
            ' for the whole loop.
            If pubPlotPoint(i).activ And pubPlotPoint(i).vis And pubPlotPoint(i).layer = layer And pubDataSchema(cls).grtyp = 1 Then
                attr = pubPlotPoint(i).attr
                ' Changing the class also resizes the record's attribute count in setDataClass, so
                ' the attribute grid shows the new class's columns.
                setDataClass(attr, cls)

                countElem = countElem + 1
            End If
        Next i

        ' Linien

        n2 = pubCountLine
        For i = 1 To n2
            If pubPlotLine(i).activ And pubPlotLine(i).vis And pubPlotLine(i).layer = layer And pubDataSchema(cls).grtyp = 2 Then
                attr = pubPlotLine(i).attr
                setDataClass(attr, cls)

                countElem = countElem + 1
            End If
        Next i

        ' Flächen

        n1 = pubCountArea
        For i = 1 To n1
            If pubPlotArea(i).activ And pubPlotArea(i).vis And pubPlotArea(i).layer = layer And pubDataSchema(cls).grtyp = 3 Then
                attr = pubPlotArea(i).attr
                setDataClass(attr, cls)

                countElem = countElem + 1
            End If
        Next i
        Return countElem

    End Function   ' changeClassByLayer

    ''' <summary>
    ''' Gives record attr the class cls. attr(0) is the attribute count used as the loop bound by
    ''' showAttributes and saveAttributesFromForm, and it is taken from the new class's aNames(0).
    ''' Values in attr(1…) are kept; those never set become empty texts.
    ''' </summary>
    Private Sub setDataClass(ByVal attr As Long, ByVal cls As Integer)
        Dim j As Integer
        pubPlotData(attr).cls = cls
        pubPlotData(attr).attr(0) = pubDataSchema(cls).aNames(0)
        For j = 1 To CInt(pubPlotData(attr).attr(0))
            If pubPlotData(attr).attr(j) Is Nothing Then pubPlotData(attr).attr(j) = ""
        Next j
    End Sub

    ''' <summary>
    ''' Moves every active element of class cls onto the given layer. Unlike changeClassByLayer,
    ''' this does not test vis, so hidden elements move as well.
    ''' </summary>
    Public Function changeLayerByClass(ByVal layer As Integer, ByVal cls As Integer) As Long
        Dim countElem As Long = 0
        Dim i, n1, n2, attr, cls_, n3 As Long
        changeLayerByClass = countElem

        ' Punkte

        n3 = pubCountPoint
        For i = 1 To n3
            attr = pubPlotPoint(i).attr
            ' The class lookup runs before the activ test, so deleted points still need a valid
            ' attr index.
            cls_ = pubPlotData(attr).cls


            If pubPlotPoint(i).activ And cls_ = cls Then
                pubPlotPoint(i).layer = layer
                countElem = countElem + 1
            End If
        Next i

        ' Linien

        n2 = pubCountLine
        For i = 1 To n2
            attr = pubPlotLine(i).attr
            cls_ = pubPlotData(attr).cls
            If pubPlotLine(i).activ And cls_ = cls Then
                pubPlotLine(i).layer = layer
                countElem = countElem + 1
            End If
        Next i

        ' Flächen

        n1 = pubCountArea
        For i = 1 To n1
            attr = pubPlotArea(i).attr
            cls_ = pubPlotData(attr).cls
            If pubPlotArea(i).activ And cls_ = cls Then
                pubPlotArea(i).layer = layer
                countElem = countElem + 1
            End If
        Next i
        Return countElem

    End Function   ' changeLayerByClass

    ''' <summary>
    ''' Deletion is soft: the point is only marked inactive and keeps its index, so lines that refer
    ''' to it by aID or eID still point at the same slot. No and Cancel both leave the data
    ''' unchanged. The function returns False in every case, so its result does not tell whether
    ''' anything was deleted.
    ''' </summary>
    Public Function deletePoint(ByVal index As Long) As Boolean
        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            If MsgBox("Wollen Sie Punkt " & index & " wirklich löschen?", MsgBoxStyle.YesNoCancel, "Punkt löschen") = MsgBoxResult.Yes Then
                pubPlotPoint(index).activ = False

            End If
        Else
            If MsgBox("Do you really want to delete the Point " & index & " ?", MsgBoxStyle.YesNoCancel, "Delete Point") = MsgBoxResult.Yes Then
                pubPlotPoint(index).activ = False

            End If

        End If
        ' The redraw runs whatever the answer was: clear the canvas to white, draw everything
        ' again with plotall(0), then show the scale from calScale(0) as "1:n".
        objgr.Clear(Color.White)
        Call plotall(0)
        frmplot.LabelScaleText.Text = "1:" & calScale(0).ToString
        Return False
    End Function   ' deletePoint

    ''' <summary>
    ''' Marks one line inactive after confirmation. Its end points stay active.
    ''' </summary>
    Public Function deleteLine(ByVal index As Long) As Boolean
        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            If MsgBox("Wollen Sie Linie " & index & " wirklich löschen?", MsgBoxStyle.YesNoCancel, "Linie löschen") = MsgBoxResult.Yes Then
                pubPlotLine(index).activ = False

            End If
        Else
            If MsgBox("Do you really want to delete the Line " & index & " ?", MsgBoxStyle.YesNoCancel, "Delete Line") = MsgBoxResult.Yes Then
                pubPlotLine(index).activ = False

            End If
        End If
        objgr.Clear(Color.White)
        Call plotall(0)
        frmplot.LabelScaleText.Text = "1:" & calScale(0).ToString
        Return False
    End Function   ' deleteLine

    ''' <summary>
    ''' Marks one area inactive after confirmation, using the same redraw as the other delete
    ''' functions.
    ''' </summary>
    Public Function deleteArea(ByVal index As Long) As Boolean
        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            If MsgBox("Wollen Sie Fläche " & index & " wirklich löschen?", MsgBoxStyle.YesNoCancel, "Flaeche löschen") = MsgBoxResult.Yes Then
                pubPlotArea(index).activ = False

            End If
        Else
            If MsgBox("Do you really want to delete the Area " & index & " ?", MsgBoxStyle.YesNoCancel, "Delete Area") = MsgBoxResult.Yes Then
                pubPlotArea(index).activ = False

            End If
        End If
        objgr.Clear(Color.White)
        Call plotall(0)
        frmplot.LabelScaleText.Text = "1:" & calScale(0).ToString
        Return False
    End Function   ' deleteArea

    ''' <summary>
    ''' Here index is a multi-line id, not a position in pubPlotLine. Every line whose attribute
    ''' record has multi equal to index is deactivated, whether or not it is visible. The points at
    ''' the ends of those lines stay active.
    ''' </summary>
    Public Function deleteMultiLine(ByVal index As Long) As Boolean

        Dim indMultiLineAttr, i, n2 As Long
        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            If MsgBox("Wollen Sie die Multilinie " & index & " wirklich löschen?", MsgBoxStyle.YesNoCancel, "MultiLinie löschen") = MsgBoxResult.Yes Then
                ' delete all Lines of MultiLine
                n2 = pubCountLine
                For i = 1 To n2
                    indMultiLineAttr = pubPlotLine(i).attr
                    ' The test goes through the attribute record, so lines that share a record
                    ' with the multi-line are removed together.
                    If pubPlotData(indMultiLineAttr).multi = index Then pubPlotLine(i).activ = False
                Next i
            End If
        Else
            If MsgBox("Do you really want to delete the MultiLinie " & index & " ?", MsgBoxStyle.YesNoCancel, "Delete MultiLinie") = MsgBoxResult.Yes Then
                n2 = pubCountLine
                For i = 1 To n2
                    indMultiLineAttr = pubPlotLine(i).attr
                    If pubPlotData(indMultiLineAttr).multi = index Then pubPlotLine(i).activ = False
                Next i
            End If
        End If
        objgr.Clear(Color.White)
        Call plotall(0)
        frmplot.LabelScaleText.Text = "1:" & calScale(0).ToString
        Return False
    End Function   ' deleteMultiLine

    ''' <summary>
    ''' Marks one text inactive after confirmation and redraws.
    ''' </summary>
    Public Function deleteText(ByVal index As Long) As Boolean
        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            If MsgBox("Wollen Sie Text " & index & " wirklich löschen?", MsgBoxStyle.YesNoCancel, "Text löschen") = MsgBoxResult.Yes Then
                pubPlotText(index).activ = False

            End If
        Else
            If MsgBox("Do you really want to delete the  Text " & index & "?", MsgBoxStyle.YesNoCancel, "Delete Text") = MsgBoxResult.Yes Then
                pubPlotText(index).activ = False

            End If
        End If
        objgr.Clear(Color.White)
        Call plotall(0)
        frmplot.LabelScaleText.Text = "1:" & calScale(0).ToString
        Return False
    End Function   ' deleteText

    ''' <summary>
    ''' Fills frmattr from one element: graphTyp selects point (1), line (2) or area (3), and index
    ''' is its position in that array. The combo lists are rebuilt on every call, so a list index
    ''' always equals stored value minus one (hatch excepted). After the type-specific part, the
    ''' attribute grid and the window mode, set by pubActiveData, are the same for all three types.
    ''' For a graphTyp outside 1 to 3, indAttribute stays 0 and the grid shows record 0.
    ''' </summary>
    Public Function showAttributes(ByVal graphTyp As Integer, ByVal index As Long) As Boolean
        Dim indAttribute, iPsize, ii, iLtyp, indLayer, n3, n2, n1 As Long
        Dim aF, Laenge As Double
        Dim titleF As String
        Dim obj(2) As Object
        Dim nr, j As Long
        Dim infoPsize As Integer

        titleF = ""
        ' The unit suffix goes into the length and area headings. Metres and degrees give "km",
        ' feet give "kft", and any other unit leaves it empty. The area heading adds an "s" in
        ' front, giving "skm".
        If pubCRSMainUnit = enumCRSunit.CRSmeter Or pubCRSMainUnit = enumCRSunit.CRSdeg Then
            titleF = "km"
        ElseIf pubCRSMainUnit = enumCRSunit.CRSfeet Then
            titleF = "kft"
        End If

        ' The type is kept on the form as text, so code that handles the form later can tell which
        ' array index refers to.
        frmattr.LabelVirtuellGraphTyp.Text = graphTyp

        If graphTyp = 1 Then ' Point  
            frmattr.LabelGraphTyp.Text = "Point"
            frmattr.LabelStaticXNref.Text = "X"
            frmattr.LabelStaticYNref.Text = "Y"
            frmattr.LabelStaticLaengeFlaeche.Text = "-----"
            frmattr.LabelStaticLtypPsize.Text = "P-Size"
            frmattr.ComboBoxColor.Items.Clear()
            ' There are eleven colours, pubColor(1 to 11), so colour code 1 is list index 0.
            For nr = 1 To 11
                frmattr.ComboBoxColor.Items.Add(pubColor(nr))
            Next nr
            frmattr.ComboBoxLtypPsize.Items.Clear()

            For nr = 1 To 10
                frmattr.ComboBoxLtypPsize.Items.Add(nr)
            Next nr

            frmattr.ComboBoxLayer.Items.Clear()
            n3 = pubCountLayer
            For nr = 1 To n3
                frmattr.ComboBoxLayer.Items.Add(pubLayer(nr))
            Next nr
            ' The point array is indexed without a bounds check, so index must lie between 1 and
            ' pubCountPoint.
            frmattr.LabelID.Text = pubPlotPoint(index).ID
            frmattr.LabelName.Text = pubPlotPoint(index).name
            frmattr.LabelXNref.Text = pubPlotPoint(index).x.ToString("0.000")
            frmattr.LabelYNref.Text = pubPlotPoint(index).y.ToString("0.000")
            frmattr.LabelLaengeFlaeche.Text = "-----"
            frmattr.ComboBoxColor.SelectedIndex = pubPlotPoint(index).col - 1
            infoPsize = pubPlotPoint(index).size
            ' This decodes the size code. Codes 1 to 10 select list entry size-1. Codes above 20
            ' select nothing (-1), and the text names the symbol and its digit, so 43 shows
            ' "Square 3" and 75 shows "Trigo Point 5". Codes 11 to 20 match neither branch, so
            ' iPsize keeps its initial 0 and the first entry is selected.
            If infoPsize <= 10 Then
                iPsize = pubPlotPoint(index).size - 1
                frmattr.ComboBoxLtypPsize.Text = ""
            ElseIf infoPsize > 20 Then
                iPsize = -1
                If infoPsize > 30 And infoPsize <= 39 Then
                    frmattr.ComboBoxLtypPsize.Text = "Triangle " & (infoPsize - 30).ToString
                ElseIf infoPsize > 40 And infoPsize <= 49 Then
                    frmattr.ComboBoxLtypPsize.Text = "Square " & (infoPsize - 40).ToString
                ElseIf infoPsize > 50 And infoPsize <= 59 Then
                    frmattr.ComboBoxLtypPsize.Text = "Rhomb " & (infoPsize - 50).ToString
                ElseIf infoPsize > 60 And infoPsize <= 69 Then
                    frmattr.ComboBoxLtypPsize.Text = "Measure Point " & (infoPsize - 60).ToString
                ElseIf infoPsize > 70 And infoPsize <= 79 Then
                    frmattr.ComboBoxLtypPsize.Text = "Trigo Point " & (infoPsize - 70).ToString
                ElseIf infoPsize > 80 And infoPsize <= 89 Then
                    frmattr.ComboBoxLtypPsize.Text = "Boundary Stone " & (infoPsize - 80).ToString
                End If

            End If

            frmattr.ComboBoxLtypPsize.SelectedIndex = iPsize
            ' Layers are numbered from 1, while the layer list holds pubLayer(1 to pubCountLayer)
            ' from index 0.
            frmattr.ComboBoxLayer.SelectedIndex = pubPlotPoint(index).layer - 1
            indAttribute = pubPlotPoint(index).attr
            ' The class name is looked up through the attribute record, so it reflects the latest
            ' setDataClass.
            frmattr.LabelClass.Text = pubDataSchema(pubPlotData(indAttribute).cls).name


        ElseIf graphTyp = 2 Then ' Line 
            frmattr.LabelGraphTyp.Text = "Line"
            frmattr.LabelStaticXNref.Text = "ID(A)"
            frmattr.LabelStaticYNref.Text = "ID(E)"
            ' The length comes from calLengthPolyline for the line's multi id, so it covers the
            ' whole polyline, not just this one segment.
            frmattr.LabelStaticLaengeFlaeche.Text = "Len PL [" & titleF & "]"
            frmattr.LabelStaticLtypPsize.Text = "L-Type"

            frmattr.ComboBoxColor.Items.Clear()
            For nr = 1 To 11
                frmattr.ComboBoxColor.Items.Add(pubColor(nr))
            Next nr

            frmattr.ComboBoxLtypPsize.Items.Clear()

            For nr = 1 To 8
                frmattr.ComboBoxLtypPsize.Items.Add(pubLinTyp(nr))
            Next nr
            frmattr.ComboBoxLayer.Items.Clear()
            n2 = pubCountLayer
            For nr = 1 To n2
                frmattr.ComboBoxLayer.Items.Add(pubLayer(nr))
            Next nr
            frmattr.LabelID.Text = pubPlotLine(index).ID
            frmattr.LabelName.Text = pubPlotLine(index).name
            ' For lines, the X and Y fields show the start and end point ids (aID, eID) instead of
            ' coordinates.
            frmattr.LabelXNref.Text = pubPlotLine(index).aID
            frmattr.LabelYNref.Text = pubPlotLine(index).eID
            Laenge = calLengthPolyline(pubPlotData(pubPlotLine(index).attr).multi)
            frmattr.LabelLaengeFlaeche.Text = Laenge.ToString("0.000")
            frmattr.ComboBoxColor.SelectedIndex = pubPlotLine(index).col - 1

            ' This decodes the line type. Codes 1 to 8 select entry ltyp-1, and codes above 20
            ' show "Width n", so 23 shows "Width 3". Codes 9 to 20 leave iLtyp at 0 and select the
            ' first entry.
            infoPsize = pubPlotLine(index).ltyp
            If infoPsize <= 8 Then
                iLtyp = pubPlotLine(index).ltyp - 1
                frmattr.ComboBoxLtypPsize.Text = ""
            ElseIf infoPsize > 20 Then
                iLtyp = -1
                frmattr.ComboBoxLtypPsize.Text = "Width " & (infoPsize - 20).ToString
            End If
            frmattr.ComboBoxLtypPsize.SelectedIndex = iLtyp
            frmattr.ComboBoxLayer.SelectedIndex = pubPlotLine(index).layer - 1
            indAttribute = pubPlotLine(index).attr
            frmattr.LabelClass.Text = pubDataSchema(pubPlotData(indAttribute).cls).name

        ElseIf graphTyp = 3 Then ' Area
            frmattr.LabelGraphTyp.Text = "Area"
            ' For areas, the two fields show element 0 of pIDS and lIDS under the N(P) and N(L)
            ' headings.
            frmattr.LabelStaticXNref.Text = "N(P)"
            frmattr.LabelStaticYNref.Text = "N(L)"
            frmattr.LabelStaticLaengeFlaeche.Text = "Area [s" & titleF & "]"
            frmattr.LabelStaticLtypPsize.Text = "A-Type"
            frmattr.ComboBoxColor.Items.Clear()
            For nr = 1 To 11
                frmattr.ComboBoxColor.Items.Add(pubColor(nr))
            Next nr

            frmattr.ComboBoxLtypPsize.Items.Clear()

            ' The hatch list starts at pubAreaHatch(0), so atyp is used as the list index
            ' directly, without the minus one.
            For nr = 0 To 14
                frmattr.ComboBoxLtypPsize.Items.Add(pubAreaHatch(nr))
            Next nr
            frmattr.ComboBoxLayer.Items.Clear()
            n1 = pubCountLayer
            For nr = 1 To n1
                frmattr.ComboBoxLayer.Items.Add(pubLayer(nr))
            Next nr
            frmattr.LabelID.Text = pubPlotArea(index).ID
            frmattr.LabelName.Text = pubPlotArea(index).name
            frmattr.LabelXNref.Text = pubPlotArea(index).pIDS(0)
            frmattr.LabelYNref.Text = pubPlotArea(index).lIDS(0)

            ' The surface comes from calAreaPolygon for this area and is shown with three
            ' decimals.
            aF = calAreaPolygon(index)

            frmattr.LabelLaengeFlaeche.Text = aF.ToString("0.000")
            frmattr.ComboBoxColor.SelectedIndex = pubPlotArea(index).col - 1
            frmattr.ComboBoxLtypPsize.SelectedIndex = pubPlotArea(index).atyp
            frmattr.ComboBoxLayer.SelectedIndex = pubPlotArea(index).layer - 1
            indAttribute = pubPlotArea(index).attr
            frmattr.LabelClass.Text = pubDataSchema(pubPlotData(indAttribute).cls).name

        End If

        ' Grid row r-1 holds attribute r. saveAttributesFromForm reads the rows back by the same
        ' mapping.
        frmattr.DataGridViewAttr.Rows.Clear()

        ' attr(0) is the attribute count. Column 0 takes the name from the record's class schema
        ' and column 1 takes the stored value.
        For j = 1 To pubPlotData(indAttribute).attr(0)
            obj(0) = pubDataSchema(pubPlotData(indAttribute).cls).aNames(j)
            obj(1) = pubPlotData(indAttribute).attr(j)
            frmattr.DataGridViewAttr.Rows.Add(obj)

        Next j

        ' The modes differ in what can be edited. New and Delete show Save and the class list,
        ' Change shows only Save, and Show hides both, so the form is read-only.
        If pubActiveData = enumDATA.AttrNew Or pubActiveData = enumDATA.AttrDelete Then   ' Neu oder Löschen
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then ' German
                If pubActiveData = enumDATA.AttrNew Then
                    frmattr.Text = "Attribute: Neu"
                Else
                    frmattr.Text = "Attribute: Löschen"
                End If
            Else    ' English
                If pubActiveData = enumDATA.AttrNew Then
                    frmattr.Text = "Attribute: New"
                Else
                    frmattr.Text = "Attribute: Delete"
                End If
            End If
            frmattr.ButtonSave.Visible = True
            frmattr.ButtonChangeClass.Visible = True
            frmattr.ListBoxChangClass.Visible = True
            frmattr.ListBoxChangClass.Items.Clear()
            n1 = pubCountSchema
            ' Entry 0 is the "-----" schema entry, so a list index is the class number.
            For j = 0 To n1
                frmattr.ListBoxChangClass.Items.Add(pubGraphSign(pubDataSchema(j).grtyp) & pubDataSchema(j).name)
            Next
            ' The class number is used as the list index because the list starts at schema entry
            ' 0.
            frmattr.ListBoxChangClass.SelectedIndex = pubPlotData(indAttribute).cls
        ElseIf pubActiveData = enumDATA.AttrChange Then ' Ändern

            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                frmattr.Text = "Attribute: Ändern"
            Else
                frmattr.Text = "Attributes: Change"
            End If
            frmattr.ButtonSave.Visible = True
            frmattr.ButtonChangeClass.Visible = False
            frmattr.ListBoxChangClass.Visible = False
        ElseIf pubActiveData = enumDATA.AttrShow Then ' Anzeige
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                frmattr.Text = "Attribute: Anzeige"
            Else
                frmattr.Text = "Attribute: View"
            End If
            frmattr.ButtonSave.Visible = False
            frmattr.ButtonChangeClass.Visible = False
            frmattr.ListBoxChangClass.Visible = False
        End If

        frmattr.Show()
        frmattr.BringToFront()
        Return True

    End Function    ' showAttributes

    ''' <summary>
    ''' Writes the frmattr values back into the element and its attribute record, reversing
    ''' showAttributes. It returns 1 if the last row processed was accepted, -1 if a bounded value
    ''' was out of range, and 0 if the record has no attributes.
    ''' </summary>
    Public Function saveAttributesFromForm(ByVal graphTyp As Integer, ByVal index As Long) As Integer
        Dim indAttribute, cls As Long
        Dim counter As Integer = 0
        Dim valid As Integer = 0

        If graphTyp = 1 Then
            ' A colour list with no selection has index -1, which stores colour code 0.
            pubPlotPoint(index).col = frmattr.ComboBoxColor.SelectedIndex + 1
            ' Size is written only when a list entry is chosen. A symbol code such as 43, shown as
            ' text with index -1, therefore survives a save unless the user picks an entry.
            If frmattr.ComboBoxLtypPsize.SelectedIndex >= 0 Then pubPlotPoint(index).size = frmattr.ComboBoxLtypPsize.SelectedIndex + 1
            pubPlotPoint(index).layer = frmattr.ComboBoxLayer.SelectedIndex + 1
            indAttribute = pubPlotPoint(index).attr
        ElseIf graphTyp = 2 Then
            pubPlotLine(index).col = frmattr.ComboBoxColor.SelectedIndex + 1
            ' Width codes above 20 are kept the same way, because index -1 skips the write.
            If frmattr.ComboBoxLtypPsize.SelectedIndex >= 0 Then pubPlotLine(index).ltyp = frmattr.ComboBoxLtypPsize.SelectedIndex + 1
            pubPlotLine(index).layer = frmattr.ComboBoxLayer.SelectedIndex + 1
            indAttribute = pubPlotLine(index).attr
        ElseIf graphTyp = 3 Then
            pubPlotArea(index).col = frmattr.ComboBoxColor.SelectedIndex + 1
            ' The hatch is stored as the raw list index because the hatch list is 0-based.
            pubPlotArea(index).atyp = frmattr.ComboBoxLtypPsize.SelectedIndex
            pubPlotArea(index).layer = frmattr.ComboBoxLayer.SelectedIndex + 1
            indAttribute = pubPlotArea(index).attr
        End If
        Dim indLayer, iRow As Long

        ' Attribute speichern
        cls = pubPlotData(indAttribute).cls
        Dim txt As Object, iError As Integer
        ' The loop bound is the record's own count, so the grid must hold at least attr(0) rows,
        ' as built by showAttributes.
        For iRow = 1 To pubPlotData(indAttribute).attr(0)
            txt = frmattr.DataGridViewAttr.Rows(iRow - 1).Cells(1).Value
            If pubDataSchema(cls).bounded(iRow) = True Then
                ' Val reads the leading number of a text, and a value with no leading number gives
                ' 0. Both bounds are inclusive. With bounds "0" and "100", "250" is rejected,
                ' "100" is accepted, and "abc" counts as 0 and is accepted.
                If Val(txt) >= Val(pubDataSchema(cls).minBound(iRow)) And Val(txt) <= Val(pubDataSchema(cls).maxBound(iRow)) Then
                    pubPlotData(indAttribute).attr(iRow) = CType(txt, String)
                    valid = 1
                Else
                    If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                        MsgBox("Der Attributewert von " & pubDataSchema(cls).aNames(iRow) & " muss zwischen " & pubDataSchema(cls).minBound(iRow) & " und " & pubDataSchema(cls).maxBound(iRow) & " liegen!", MsgBoxStyle.Information, "Attributwert")
                    Else
                        MsgBox("The Attribute Value of " & pubDataSchema(cls).aNames(iRow) & " must be between " & pubDataSchema(cls).minBound(iRow) & " and " & pubDataSchema(cls).maxBound(iRow) & " !", MsgBoxStyle.Information, "Attribute Value")
                    End If
                    valid = -1
                    ' Rows before the failing one are already stored, and later rows keep their
                    ' old values, because the loop stops here.
                    Exit For
                End If
            Else
                ' Attributes without bounds are stored as text with no check.
                pubPlotData(indAttribute).attr(iRow) = CType(txt, String)
                valid = 1
            End If
        Next iRow
        Return valid
    End Function 'saveAttributesFromForm

    ''' <summary>
    ''' Creates label texts for class classIndex from attribute attrIndex. Each active, visible
    ''' point is labelled at its coordinates, each polyline once at its middle segment, and each
    ''' area at its centroid. Texts are named "T_Class_" plus the class, such as "T_Class_7", and
    ''' are stored through saveText. The return value is the number of texts created across all
    ''' three kinds.
    ''' </summary>
    Public Function createText(ByVal graphTyp As Integer, ByVal classIndex As Integer, ByVal attrIndex As Integer, ByVal col As Integer, ByVal size As Integer, ByVal alignHor As Integer, ByVal alignVer As Integer, ByVal orient As Double, ByVal layer As Integer) As Long

        Dim indexOfText, indAttribute, indText, indMP As Long
        Dim n1, n2, n3, n4, nmax As Long
        Dim valueString As String
        Dim posText As mgisPOINTXY
        Dim inhabit, max, attMultiLine, ii As Long
        Dim condit As Boolean
        Dim countMP, countMP2, countMA, ptyp As Long
        Dim iav, indML, indMA, attAreaIND As Long
        countMP = 0
        createText = countMP
        posText = New mgisPOINTXY
        ' count holds the number of lines in each polyline, from index 1 up. Its size is the
        ' largest of the four element counters, which bounds the number of groups the first pass
        ' can form.
        Dim count(max2(pubCountMultiPoint, max2(pubCountLine, max2(pubCountMultiLine, pubCountMultiArea)))) As Long

        ' Punkte 
        n3 = pubCountPoint
        For indMP = 1 To n3
            condit = pubPlotPoint(indMP).activ And pubPlotPoint(indMP).vis
            If condit Then
                indAttribute = pubPlotPoint(indMP).attr
                ptyp = pubPlotData(indAttribute).cls
                If ptyp = classIndex Then
                    countMP = countMP + 1 ' Anzahl Texte
                    indexOfText = indexOfText + 1 ' index of pubPlotText
                    posText.x = pubPlotPoint(indMP).x
                    posText.y = pubPlotPoint(indMP).y
                    ' Prüfung auf Datenableitung aus Attribut
                    valueString = pubPlotData(indAttribute).attr(attrIndex)
                    inhabit = 0
                    ' This looks for an attribute whose schema name equals pubTextSclNivAttName. A
                    ' numeric value there sets the text's scale level to value*100, so 50 gives
                    ' 5000. A missing or non-numeric value falls back to pubTextSclNivAll.
                    For iav = 1 To pubPlotData(indAttribute).attr(0)
                        If pubDataSchema(classIndex).aNames(iav) = pubTextSclNivAttName Then
                            If IsNumeric(pubPlotData(indAttribute).attr(iav)) Then
                                inhabit = pubPlotData(indAttribute).attr(iav)
                            Else
                                inhabit = 0
                            End If
                            Exit For
                        End If
                    Next iav
                    max = pubTextSclNivAll
                    If inhabit <> 0 Then
                        max = inhabit * 100
                    Else
                        max = pubTextSclNivAll
                    End If


                    saveText("T_Class_" & classIndex, posText.x, posText.y, valueString, col, size, alignHor, alignVer, orient, layer, True, 0, max)

                End If

            End If
        Next indMP

        Dim indexOfML, countD As Long
        Dim countLines, lastLineOfML As Long
        Dim multiID, segmentPos As Long
        Dim isMiddleSegment, condition As Boolean
        indexOfML = -1
        n4 = 0
        countD = 0
        ' First pass: counts consecutive active, visible lines sharing a multi id, so the lines of
        ' one polyline must be contiguous in pubPlotLine. Example: ids 5,5,5,7,7 give count(1) = 3
        ' and count(2) = 2. Multi id 0 always starts a new group.
        For indML = 1 To pubCountLine
            attMultiLine = pubPlotLine(indML).attr
            If pubPlotLine(indML).activ And pubPlotLine(indML).vis Then
                attMultiLine = pubPlotLine(indML).attr
                multiID = pubPlotData(attMultiLine).multi
                If multiID <> indexOfML Or multiID = 0 Then
                    If indML <> 1 Then count(n4) = countD
                    indexOfML = multiID
                    countD = 1
                    n4 = n4 + 1
                Else
                    countD = countD + 1
                End If

            End If
        Next indML
        ' This closes the last group. If no line is active and visible, nmax stays 0 and the
        ' second pass places no line labels.
        count(n4) = countD
        nmax = n4
        indexOfML = -1
        n4 = 0
        countD = 0
        lastLineOfML = 0
        countLines = 0
        ' Second pass: walks the same groups. countD becomes the vertex count of the current
        ' polyline and segmentPos the position of the segment within it.
        For indML = 1 To pubCountLine
            condition = pubPlotLine(indML).activ And pubPlotLine(indML).vis

            If condition Then
                attMultiLine = pubPlotLine(indML).attr
                multiID = pubPlotData(attMultiLine).multi
                isMiddleSegment = False
                If pubPlotLine(indML).activ Then
                    countLines = countLines + 1

                    If countLines > lastLineOfML And n4 <= nmax Then
                        n4 = n4 + 1
                        countD = count(n4) + 1
                        lastLineOfML = lastLineOfML + count(n4)
                        condition = True
                        segmentPos = 1
                    Else
                        condition = False
                        segmentPos = segmentPos + 1
                    End If
                End If

                ' This picks one middle segment per polyline. With an even vertex count it picks
                ' the segment whose position lies strictly between countD/2-0.5 and countD/2+0.5,
                ' so 4 vertices give segment 2. With an odd count the window is countD/2 to
                ' countD/2+1, so 5 vertices give segment 3 and 3 vertices give segment 2. A single
                ' segment (countD 2) is always chosen.
                If countD = 2 Or (countD Mod 2 = 0 And segmentPos > 0.5 * countD - 0.5 And segmentPos < 0.5 * countD - 0.5 + 1) Or (countD Mod 2 = 1 And segmentPos > 0.5 * countD And segmentPos < 0.5 * countD + 1) Then
                    isMiddleSegment = True
                Else
                    isMiddleSegment = False
                End If
                If isMiddleSegment = True Then
                    attMultiLine = pubPlotLine(indML).attr
                    ptyp = pubPlotData(attMultiLine).cls
                    ' The class test runs after the middle segment is chosen. A polyline whose
                    ' middle segment has another class gets no label, even if other segments
                    ' match.
                    If ptyp = classIndex Then
                        countMP = countMP + 1
                        countMP2 = countMP2 + 1

                        ' getCentroid(2, …) gives the position for this one segment, so the label
                        ' sits on the middle segment of the polyline.
                        posText = getCentroid(2, indML)

                        'Textwert
                        valueString = pubPlotData(attMultiLine).attr(attrIndex)

                        ' Line and area labels always use pubTextSclNivAll. Only point labels take
                        ' the scale level from an attribute.
                        max = pubTextSclNivAll
                        saveText("T_Class_" & classIndex, posText.x, posText.y, valueString, col, size, alignHor, alignVer, orient, layer, True, 0, max)
                    End If

                End If
            End If
        Next indML


        ' Flächen
        n2 = pubCountArea
        For indMA = 1 To n2
            If pubPlotArea(indMA).activ And pubPlotArea(indMA).vis Then
                'Text anbringen, falls classIndex 
                attAreaIND = pubPlotArea(indMA).attr
                ptyp = pubPlotData(attAreaIND).cls
                If ptyp = classIndex Then
                    countMP = countMP + 1
                    countMA = countMA + 1
                    ' Area labels are placed at the area's getCentroid(3, …) position.
                    posText = getCentroid(3, indMA)

                    valueString = pubPlotData(attAreaIND).attr(attrIndex)

                    max = pubTextSclNivAll
                    saveText("T_Class_" & classIndex, posText.x, posText.y, valueString, col, size, alignHor, alignVer, orient, layer, True, 0, max)

                End If

            End If

        Next indMA

        Return countMP

    End Function 'createText

    ''' <summary>
    ''' Does the same as createText, but the filter is the selected flag instead of active and
    ''' visible. Every selected line segment gets its own label, with no middle-segment logic, and
    ''' every text uses pubTextSclNivAll as its scale level. The return value is the total over
    ''' points, lines and areas.
    ''' </summary>
    Public Function createTextSelected(ByVal graphTyp As Integer, ByVal classIndex As Integer, ByVal attrIndex As Integer, ByVal col As Integer, ByVal size As Integer, ByVal alignHor As Integer, ByVal alignVer As Integer, ByVal orient As Double, ByVal layer As Integer) As Long

        Dim indexOfText, indAttribute, indText, indMP As Long
        Dim indML, indMA As Long
        Dim n1, n2, n3 As Long
        Dim valueString As String
        Dim posText As mgisPOINTXY
        posText = New mgisPOINTXY
        Dim max As Long
        Dim countP, countL, countA, ptyp As Long
        Dim condit As Boolean
        countP = 0
        createTextSelected = countP


        ' Punkte 

        n3 = pubCountPoint
        For indMP = 1 To n3
            ' Only selected is tested here, so a selected element that is inactive or hidden is
            ' still labelled.
            condit = pubPlotPoint(indMP).selected
            If condit Then
                indAttribute = pubPlotPoint(indMP).attr
                ptyp = pubPlotData(indAttribute).cls
                If ptyp = classIndex Then
                    countP = countP + 1 ' Anzahl Texte
                    indexOfText = indexOfText + 1 ' index of pubPlotText
                    posText.x = pubPlotPoint(indMP).x
                    posText.y = pubPlotPoint(indMP).y

                    'Textwert
                    valueString = pubPlotData(indAttribute).attr(attrIndex)

                    saveText("T_Class_" & classIndex, posText.x, posText.y, valueString, col, size, alignHor, alignVer, orient, layer, True, 0, pubTextSclNivAll)

                End If
            End If

        Next indMP


        ' Linien B&L
        n2 = pubCountLine
        For indML = 1 To n2
            condit = pubPlotLine(indML).selected
            If condit Then
                indAttribute = pubPlotLine(indML).attr
                ptyp = pubPlotData(indAttribute).cls
                If ptyp = classIndex Then
                    countP = countP + 1
                    countL = countL + 1
                    posText = getCentroid(2, indML)
                    'Textwert
                    valueString = pubPlotData(indAttribute).attr(attrIndex)

                    saveText("T_Class_" & classIndex, posText.x, posText.y, valueString, col, size, alignHor, alignVer, orient, layer, True, 0, pubTextSclNivAll)

                End If
            End If

        Next indML


        ' Flächen
        n1 = pubCountArea
        For indMA = 1 To n1
            condit = pubPlotArea(indMA).selected
            If condit Then
                indAttribute = pubPlotArea(indMA).attr
                ptyp = pubPlotData(indAttribute).cls
                If ptyp = classIndex Then
                    countP = countP + 1
                    countA = countA + 1
                    posText = getCentroid(3, indMA)
                    'Textwert
                    valueString = pubPlotData(indAttribute).attr(attrIndex)

                    saveText("T_Class_" & classIndex, posText.x, posText.y, valueString, col, size, alignHor, alignVer, orient, layer, True, 0, pubTextSclNivAll)
                End If
            End If
        Next indMA

        Return countP
    End Function 'createTextSelected

    ''' <summary>
    ''' Does one Chaikin corner-cutting step on the polyline with multi id indML. For each active,
    ''' visible segment from A to E, new points are made at one quarter (Q) and three quarters (R)
    ''' of the way, and the lines prev→Q and Q→R are saved. For example, (0,0)–(4,0) gives Q (1,0)
    ''' and R (3,0). All new lines share the multi id made by the increment on the first matching
    ''' segment. The result forms a chain only if the segments appear in pubPlotLine in path order.
    ''' </summary>
    Public Function chaikinPlus(ByVal indML As Long, ByVal delOldLine As Boolean) As Boolean
        Dim arrayMLineI(0 To 3) As mgisINDICES
        Dim newP(0 To 4) As mgisPOINTXY
        Dim indA, indE, attrMultiLine, multiID, j, countL, indLine As Long
        Dim col, ltyp, layer As Integer
        countL = 1
        For indLine = 1 To pubCountLine
            attrMultiLine = pubPlotLine(indLine).attr
            multiID = pubPlotData(attrMultiLine).multi
            If multiID = indML And pubPlotLine(indLine).activ And pubPlotLine(indLine).vis Then
                indA = pubPlotLine(indLine).aID
                indE = pubPlotLine(indLine).eID
                col = pubPlotLine(indLine).col : ltyp = pubPlotLine(indLine).ltyp : layer = pubPlotLine(indLine).layer
                newP(0).ID = pubPlotLine(indLine).aID
                newP(0).x = pubPlotPoint(newP(0).ID).x
                newP(0).y = pubPlotPoint(newP(0).ID).y
                newP(2).ID = pubPlotLine(indLine).eID
                newP(2).x = pubPlotPoint(newP(2).ID).x
                newP(2).y = pubPlotPoint(newP(2).ID).y
                ' The first segment starts the new chain at the original start point. Each later
                ' segment starts at the previous segment's R, carried in newP(4).
                If countL = 1 Then
                    newP(3).ID = newP(0).ID
                    newP(3).x = newP(0).x
                    newP(3).y = newP(0).y
                    pubCountMultiLine = pubCountMultiLine + 1
                    pubCountMultiLine2 = pubCountMultiLine2 + 1

                Else
                    newP(3).ID = newP(4).ID
                    newP(3).x = newP(4).x
                    newP(3).y = newP(4).y
                End If


                newP(1).x = 0.75 * newP(0).x + 0.25 * newP(2).x
                newP(1).y = 0.75 * newP(0).y + 0.25 * newP(2).y
                newP(4).x = 0.25 * newP(0).x + 0.75 * newP(2).x
                newP(4).y = 0.25 * newP(0).y + 0.75 * newP(2).y
                ' The new points get the line's colour and layer and the current pubActivePSize.
                ' The False and 0 arguments are passed the same way for every generated point.
                newP(1).ID = savePoint("P-LLODp", newP(1).x, newP(1).y, pubPlotLine(indLine).col, pubActivePSize, pubPlotLine(indLine).layer, False, 0)
                newP(4).ID = savePoint("P-LLODp", newP(4).x, newP(4).y, pubPlotLine(indLine).col, pubActivePSize, pubPlotLine(indLine).layer, False, 0)
                arrayMLineI(1) = saveLine("L-LLODp", newP(3).ID, newP(1).ID, newP(3).x, newP(3).y, newP(1).x, newP(1).y, pubPlotLine(indLine).col, pubPlotLine(indLine).ltyp, pubPlotLine(indLine).layer, True, pubCountMultiLine, pubCountMultiLine2)
                arrayMLineI(2) = saveLine("L-LLODp", newP(1).ID, newP(4).ID, newP(1).x, newP(1).y, newP(4).x, newP(4).y, pubPlotLine(indLine).col, pubPlotLine(indLine).ltyp, pubPlotLine(indLine).layer, True, pubCountMultiLine, pubCountMultiLine2)

                If delOldLine = True Then pubPlotLine(indLine).activ = False
                ' With delOldLine, the old segment is hidden, and so is every interior start point
                ' after the first. The original first and last points are kept because the new
                ' polyline begins and ends at them.
                If delOldLine = True And countL > 1 Then pubPlotPoint(indA).activ = False
                countL = countL + 1
            End If

        Next indLine

        ' This closes the chain with a line from the last R to the last original end point, styled
        ' from the last matching segment.
        arrayMLineI(2) = saveLine("L-LLODp", newP(4).ID, newP(2).ID, newP(4).x, newP(4).y, newP(2).x, newP(2).y, col, ltyp, layer, True, pubCountMultiLine, pubCountMultiLine2)
        ' The redraw covers the new polyline and any segments that were deactivated.
        objgr.Clear(Color.White)
        plotall(0)
        Return True

    End Function    ' chaikinPlus

    ''' <summary>
    ''' Tries to reverse a Chaikin step on polyline indML by rebuilding the original corners from
    ''' every second segment. It needs at least four vertices, that is three active, visible
    ''' segments. It shows a message and returns False if there are fewer, or stops early if a
    ''' rebuilt corner is implausible.
    ''' </summary>
    Public Function chaikinMinus(ByVal indML As Long, ByVal delOldLine As Boolean) As Boolean
        Dim arrayMLineI1(0 To 1) As mgisINDICES
        Dim newP(0 To 3) As mgisPOINTXY
        Dim indA, indE, attrMultiLine, multiID, j, countL, anzPointsMultiLine2, indLine As Long
        Dim col, ltyp, layer As Integer
        Dim abstand3, abstand2 As Double

        countL = 1

        For indLine = 1 To pubCountLine
            attrMultiLine = pubPlotLine(indLine).attr
            multiID = pubPlotData(attrMultiLine).multi

            If multiID = indML And pubPlotLine(indLine).activ And pubPlotLine(indLine).vis Then
                countL = countL + 1
            End If

        Next indLine
        ' countL started at 1, so after counting it equals segments plus one, the vertex count of
        ' the polyline.
        anzPointsMultiLine2 = countL

        If countL < 4 Then

            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                MsgBox("Anzahl Punkte muss >= 4 sein!", MsgBoxStyle.Information, "Chaikin-minus")
            Else
                MsgBox("Number of Points must be >= 4!", MsgBoxStyle.Information, "Chaikin-minus")
            End If

            ' Nothing has been created or deactivated yet at this return.
            Return False
        End If
        countL = 1

        For indLine = 1 To pubCountLine
            attrMultiLine = pubPlotLine(indLine).attr
            multiID = pubPlotData(attrMultiLine).multi

            If multiID = indML And pubPlotLine(indLine).activ And pubPlotLine(indLine).vis Then

                If countL = 1 Then
                    indA = pubPlotLine(indLine).aID
                    indE = pubPlotLine(indLine).eID
                    newP(0).ID = pubPlotPoint(indA).ID
                    newP(0).x = pubPlotPoint(indA).x
                    newP(0).y = pubPlotPoint(indA).y

                End If
                ' Only even-numbered segments rebuild a corner. Their start point is taken as Q =
                ' 0.75·prev + 0.25·P, so P = 4·(Q − 0.75·prev). For example, prev (0,0) and Q
                ' (1,0) give P (4,0). prev is the original first point for segment 2 and the
                ' previously rebuilt corner after that.
                If countL Mod 2 = 0 Then
                    indA = pubPlotLine(indLine).aID
                    indE = pubPlotLine(indLine).eID
                    If countL = 2 Then
                        newP(0).ID = newP(0).ID
                        newP(0).x = pubPlotPoint(newP(0).ID).x
                        newP(0).y = pubPlotPoint(newP(0).ID).y
                        pubCountMultiLine = pubCountMultiLine + 1
                        pubCountMultiLine2 = pubCountMultiLine2 + 1
                    Else
                        newP(0).ID = newP(2).ID
                        newP(0).x = pubPlotPoint(newP(0).ID).x
                        newP(0).y = pubPlotPoint(newP(0).ID).y
                    End If
                    newP(1).ID = pubPlotLine(indLine).aID
                    newP(1).x = pubPlotPoint(newP(1).ID).x
                    newP(1).y = pubPlotPoint(newP(1).ID).y
                    newP(2).x = newP(1).x - 0.75 * newP(0).x
                    newP(2).y = newP(1).y - 0.75 * newP(0).y
                    newP(2).x = 4 * newP(2).x
                    newP(2).y = 4 * newP(2).y

                    newP(3).ID = pubPlotLine(indLine).eID
                    newP(3).x = pubPlotPoint(newP(3).ID).x
                    newP(3).y = pubPlotPoint(newP(3).ID).y
                    abstand3 = Math.Sqrt((newP(3).x - newP(1).x) ^ 2 + (newP(3).y - newP(1).y) ^ 2)
                    abstand2 = Math.Sqrt((newP(1).x - newP(2).x) ^ 2 + (newP(1).y - newP(2).y) ^ 2)

                    ' This is a plausibility check. If the rebuilt corner lies more than five
                    ' times the length of Q→E away from Q, the run stops. For example, a Q→E
                    ' length of 1 with a corner 6 away aborts. Points, lines and deactivations
                    ' made so far stay in place.
                    If abstand2 > 5 * abstand3 Then
                        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                            MsgBox("Chaikin-minus ist für diese Geometry nicht geeignet!", MsgBoxStyle.Information, "Abbruch")
                        Else
                            MsgBox("Chaikin-minus for this geometry not suitable!", MsgBoxStyle.Information, "Abort")
                        End If
                        Exit For
                    End If
                    newP(2).ID = savePoint("P-LLODm", newP(2).x, newP(2).y, pubPlotLine(indLine).col, pubActivePSize, pubPlotLine(indLine).layer, False, 0)

                    arrayMLineI1(1) = saveLine("L-LLODm", newP(0).ID, newP(2).ID, newP(0).x, newP(0).y, newP(2).x, newP(2).y, pubPlotLine(indLine).col, pubPlotLine(indLine).ltyp, pubPlotLine(indLine).layer, True, pubCountMultiLine, pubCountMultiLine2)

                    If delOldLine = True Then pubPlotLine(indLine).activ = False
                    ' In a single-line If, every statement after the colon belongs to the Then, so
                    ' both end points are deactivated only when delOldLine is set.
                    If delOldLine = True Then pubPlotPoint(indA).activ = False : pubPlotPoint(indE).activ = False
                End If
                ' Every matching segment, odd or even, is hidden when delOldLine is set.
                If delOldLine = True Then pubPlotLine(indLine).activ = False
                countL = countL + 1
                ' After the increment, countL equals the vertex count on the last matching
                ' segment. Only then is that segment's end point deactivated.
                If delOldLine = True And countL = anzPointsMultiLine2 Then indA = pubPlotLine(indLine).aID : indE = pubPlotLine(indLine).eID : pubPlotPoint(indE).activ = False

            End If

        Next indLine

        objgr.Clear(Color.White)
        plotall(0)
        Return True

    End Function   'chaikinMinus

    ''' <summary>
    ''' Simplifies polyline indML with the Douglas-Peucker method. It collects the vertex
    ''' coordinates (each matching segment's start point, plus the end point of the last one),
    ''' reduces them with DouglasPeuckerMain at the given Tolerance, and saves the kept vertices as
    ''' new points joined by new lines under a fresh multi id. No redraw is done here.
    ''' </summary>
    Public Function douglasPeucker(ByVal indML As Long, ByVal delOldLine As Boolean, ByVal Tolerance As Double) As Boolean
        Dim arrayMLineI(0 To 1) As mgisINDICES
        Dim A, index, m, nr1, nr2, attrMultiLine, multiID, i, nr, indP1, indA, indE, indLeft, attLeft, multiLeft As Long
        Dim indLine, nrP As Long
        Dim col, ltyp, layer As Integer

        Dim newP(0 To 2) As mgisPOINTXY
        Dim lstOrig As New List(Of ModuleBaseGeom.mgisPOINTXY)
        Dim lstReduced As New List(Of ModuleBaseGeom.mgisPOINTXY)
        Dim vertex As mgisPOINTXY

        nr2 = 1
        For indLine = 1 To pubCountLine
            attrMultiLine = pubPlotLine(indLine).attr
            multiID = pubPlotData(attrMultiLine).multi
            If multiID = indML And pubPlotLine(indLine).activ And pubPlotLine(indLine).vis Then
                nr2 = nr2 + 1
            End If
        Next indLine

        ' indP1 is the vertex count, segments plus one. nr2 reaches it on the last matching
        ' segment.
        indP1 = nr2
        nr2 = 1
        lstOrig.Clear()
        For indLine = 1 To pubCountLine
            attrMultiLine = pubPlotLine(indLine).attr
            multiID = pubPlotData(attrMultiLine).multi

            If multiID = indML And pubPlotLine(indLine).activ And pubPlotLine(indLine).vis Then
                indA = pubPlotLine(indLine).aID
                indE = pubPlotLine(indLine).eID
                vertex.x = pubPlotPoint(indA).x
                vertex.y = pubPlotPoint(indA).y
                lstOrig.Add(vertex)
                vertex = New mgisPOINTXY
                vertex = New mgisPOINTXY
                ' With delOldLine, each old segment and both of its end points are hidden while
                ' the coordinates are collected.
                If delOldLine = True Then pubPlotLine(indLine).activ = False
                If delOldLine = True Then pubPlotPoint(indA).activ = False : pubPlotPoint(indE).activ = False
                nr2 = nr2 + 1

                ' Only on the last segment is its end point added, the style captured and the
                ' multi-line counters advanced. If no segment matches, the list stays empty and
                ' nothing is saved.
                If nr2 = indP1 Then
                    vertex.x = pubPlotPoint(indE).x
                    vertex.y = pubPlotPoint(indE).y
                    lstOrig.Add(vertex)
                    col = pubPlotLine(indLine).col
                    ltyp = pubPlotLine(indLine).ltyp
                    layer = pubPlotLine(indLine).layer
                    pubCountMultiLine = pubCountMultiLine + 1
                    pubCountMultiLine2 = pubCountMultiLine2 + 1
                End If
            End If
        Next indLine

        lstReduced = DouglasPeuckerMain(lstOrig, Tolerance)
        ' The first kept vertex only becomes a point. Each later vertex becomes a point and a line
        ' from the previous one, so k kept vertices give k−1 lines.
        For nrP = 1 To lstReduced.Count
            If nrP = 1 Then
                newP(1).ID = savePoint("P-LLODm", lstReduced(nrP - 1).x, lstReduced(nrP - 1).y, col, pubActivePSize, layer, False, 0)
                newP(0).ID = newP(1).ID
            Else
                newP(1).ID = savePoint("P-LLODm", lstReduced(nrP - 1).x, lstReduced(nrP - 1).y, col, pubActivePSize, layer, False, 0)
                arrayMLineI(1) = saveLine("L-LLODm", newP(0).ID, newP(1).ID, lstReduced(nrP - 2).x, lstReduced(nrP - 2).y, lstReduced(nrP - 1).x, lstReduced(nrP - 1).y, col, ltyp, layer, True, pubCountMultiLine, pubCountMultiLine2)
                newP(0).ID = newP(1).ID
            End If
        Next nrP
        Return True
    End Function

    ''' <summary>
    ''' Returns the points kept by a Douglas-Peucker reduction, in their original order. A list of
    ''' fewer than three points comes back as the same list. The first and last indices are always
    ''' kept. When the first and last points are equal, as in a closed ring, the end of the base
    ''' line steps back until it differs, because a zero-length base line yields no usable
    ''' distances.
    ''' </summary>
    Public Function DouglasPeuckerMain(ByVal Points As List(Of mgisPOINTXY), ByVal Tolerance As Double) As List(Of mgisPOINTXY)
        Dim FirstIndex As Integer = 0
        Dim LastIndex As Integer = Points.Count - 1
        Dim PointIndexsToKeep As New List(Of Integer)
        'Never remove the first or last point, so add them to the keep list
        'The easist way to reduce is to check for the point furthest away from the base line (P1 -> P2)
        Dim MaxDistanceIndex As Integer

        If Points.Count < 3 Then
            DouglasPeuckerMain = Points
            Exit Function
        End If
        PointIndexsToKeep.Add(FirstIndex)
        PointIndexsToKeep.Add(LastIndex)
        While Points(FirstIndex).Equals(Points(LastIndex))
            LastIndex -= 1
        End While
        'perform the Douglas Peucker reduction routine, passing in our point list, start / end index, tolerence and the list of points to keep
        DouglasPeuckerReduction(Points, FirstIndex, LastIndex, Tolerance, PointIndexsToKeep)
        Dim ReturnPoints As New List(Of mgisPOINTXY)
        ' The recursion adds indices depth-first, so sorting restores the path order before the
        ' points are copied out.
        PointIndexsToKeep.Sort()
        For Each PointIndex As Integer In PointIndexsToKeep
            ReturnPoints.Add(Points(PointIndex))
        Next
        DouglasPeuckerMain = ReturnPoints
    End Function

    ''' <summary>
    ''' Finds the point between firstPoint and lastPoint that lies farthest from the chord joining
    ''' them. If that distance exceeds the tolerance, the point's index is added to the keep list
    ''' and both halves are handled recursively. For example, with (0,0), (5,3), (10,0) and
    ''' tolerance 1, index 1 is kept (distance 3). With tolerance 4, only the ends are kept. The
    ''' kept indices go out through the list, and the return value is always True.
    ''' </summary>
    Public Function DouglasPeuckerReduction(ByVal Points As List(Of mgisPOINTXY), ByVal firstPoint As Integer, ByVal lastPoint As Integer, ByVal tolerance As Double, ByRef pointIndexsToKeep As List(Of Integer)) As Boolean
        Dim dist As Double
        Dim I As Integer
        Dim maxDistanceIndex As Integer
        Dim distance As Double = 0.0

        For I = firstPoint To lastPoint
            dist = PerpendicularDistance(Points(firstPoint), Points(lastPoint), Points(I))
            ' The end points of the range have distance 0, and the comparison is strict, so they
            ' are never chosen. A range with no point off the chord leaves maxDistanceIndex at 0,
            ' and the guard below then adds nothing.
            If dist > distance Then
                distance = dist
                maxDistanceIndex = I
            End If
        Next

        If (distance > tolerance) And (maxDistanceIndex <> 0) Then
            'The Max distance is greater than our tolerance, so we need to keep the point and recurse above and below this point
            pointIndexsToKeep.Add(maxDistanceIndex)
            DouglasPeuckerReduction(Points, firstPoint, maxDistanceIndex, tolerance, pointIndexsToKeep)
            DouglasPeuckerReduction(Points, maxDistanceIndex, lastPoint, tolerance, pointIndexsToKeep)
        End If
        DouglasPeuckerReduction = True
    End Function

    ''' <summary>
    ''' Returns the distance of Point from the straight line through Point1 and Point2. It computes
    ''' the triangle's area with the shoelace formula and divides twice that area by the base
    ''' length. For (0,0), (10,0) and (5,3), the area is 15 and the base is 10, giving a height of
    ''' 3. If Point1 equals Point2, the result is 0/0, which is NaN in Double arithmetic and never
    ''' compares greater than a distance.
    ''' </summary>
    Public Function PerpendicularDistance(ByVal Point1 As mgisPOINTXY, ByVal Point2 As mgisPOINTXY, _
                                          ByVal Point As mgisPOINTXY) As Double
        Dim Area, Base, Height As Double
        Area = Math.Abs(0.5 * (Point1.x * Point2.y + Point2.x * Point.y + Point.x * Point1.y - Point2.x * Point1.y - Point.x * Point2.y - Point1.x * Point.y))
        Base = Math.Sqrt((Point1.x - Point2.x) ^ 2 + (Point1.y - Point2.y) ^ 2)

        'Area = 1/2 * b * h
        'rearranging this for h 
        'h= area * 2/b
        Height = Area / Base * 2

        PerpendicularDistance = Height

    End Function

End Module

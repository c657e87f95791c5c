Partial Module ModuleDataAnalysis

    ''' <summary>
    ''' Clears the selection of all points, lines and areas. arg is not read.
    ''' </summary>
    Public Sub unselect(ByVal arg As Integer)
        Dim i As Long

        For i = 1 To pubCountPoint
            pubPlotPoint(i).selected = False
        Next i
        For i = 1 To pubCountLine
            pubPlotLine(i).selected = False
        Next i
        For i = 1 To pubCountArea
            pubPlotArea(i).selected = False
        Next i
    End Sub

    ''' <summary>
    ''' Selects the active, visible objects of class cls whose bounding box (getMBR) lies wholly in
    ''' the window p1/p2 (corners in any order) and returns how many were selected. selAttr (the
    ''' SELECT column of the query window) and verbose do not change the selection.
    ''' </summary>
    Public Function queryGeometry(ByVal selAttr As Integer, ByVal cls As Integer, ByVal p1 As mgisPOINTXY, ByVal p2 As mgisPOINTXY, ByVal verbose As Boolean) As Long
        Dim i As Long
        Dim win As mgisCSMATH

        win.xmin = Math.Min(p1.x, p2.x) : win.xmax = Math.Max(p1.x, p2.x)
        win.ymin = Math.Min(p1.y, p2.y) : win.ymax = Math.Max(p1.y, p2.y)

        queryGeometry = 0
        For i = 1 To pubCountPoint
            With pubPlotPoint(i)
                If .activ And .vis And pubPlotData(.attr).cls = cls Then
                    If queryInWindow(getMBR(1, i), win) Then
                        .selected = True
                        queryGeometry = queryGeometry + 1
                    End If
                End If
            End With
        Next i
        For i = 1 To pubCountLine
            With pubPlotLine(i)
                If .activ And .vis And pubPlotData(.attr).cls = cls Then
                    If queryInWindow(getMBR(2, i), win) Then
                        .selected = True
                        queryGeometry = queryGeometry + 1
                    End If
                End If
            End With
        Next i
        For i = 1 To pubCountArea
            With pubPlotArea(i)
                If .activ And .vis And pubPlotData(.attr).cls = cls Then
                    If queryInWindow(getMBR(3, i), win) Then
                        .selected = True
                        queryGeometry = queryGeometry + 1
                    End If
                End If
            End With
        Next i
    End Function

    Private Function queryInWindow(ByVal mbr As mgisCSMATH, ByVal win As mgisCSMATH) As Boolean
        queryInWindow = mbr.xmin >= win.xmin And mbr.xmax <= win.xmax And mbr.ymin >= win.ymin And mbr.ymax <= win.ymax
    End Function

    ''' <summary>
    ''' Tests attribute attr of the active, visible objects of class cls against value with the
    ''' operator comp (enumQUERYCOMP) and sets their selection by combine (enumQUERYCOMBINE):
    ''' COMBsingle/COMB1st take the result, COMBand and COMBor join it with the selection so far.
    ''' Returns the number of objects of the class selected afterwards. An attribute or operator
    ''' out of range leaves the selection as it is (with a message when verbose). selAttr (the
    ''' SELECT column) does not change the selection.
    ''' </summary>
    Public Function queryAttribute(ByVal selAttr As Integer, ByVal cls As Integer, ByVal attr As Integer, ByVal comp As Integer, ByVal value As String, ByVal combine As Integer, ByVal verbose As Boolean) As Long
        Dim i As Long
        Dim valid As Boolean

        valid = cls >= 1 And cls <= pubCountSchema And comp >= enumQUERYCOMP.COMPnotequ And comp <= enumQUERYCOMP.COMPdistinct
        If valid Then valid = attr >= 1 And attr <= CInt(pubDataSchema(cls).aNames(0))
        If Not valid And verbose Then
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                MsgBox("Die Bedingung ist unvollständig und wird nicht angewendet!", MsgBoxStyle.Information, "Abfrage")
            Else
                MsgBox("The Condition is incomplete and is not applied!", MsgBoxStyle.Information, "Query")
            End If
        End If

        queryAttribute = 0
        For i = 1 To pubCountPoint
            With pubPlotPoint(i)
                If .activ And .vis And pubPlotData(.attr).cls = cls Then
                    If valid Then .selected = queryCombine(.selected, queryCompare(pubPlotData(.attr).attr(attr), comp, value), combine)
                    If .selected Then queryAttribute = queryAttribute + 1
                End If
            End With
        Next i
        For i = 1 To pubCountLine
            With pubPlotLine(i)
                If .activ And .vis And pubPlotData(.attr).cls = cls Then
                    If valid Then .selected = queryCombine(.selected, queryCompare(pubPlotData(.attr).attr(attr), comp, value), combine)
                    If .selected Then queryAttribute = queryAttribute + 1
                End If
            End With
        Next i
        For i = 1 To pubCountArea
            With pubPlotArea(i)
                If .activ And .vis And pubPlotData(.attr).cls = cls Then
                    If valid Then .selected = queryCombine(.selected, queryCompare(pubPlotData(.attr).attr(attr), comp, value), combine)
                    If .selected Then queryAttribute = queryAttribute + 1
                End If
            End With
        Next i
    End Function

    ''' <summary>
    ''' Compares numerically when both texts are numbers, else as text (ordinal). LIKE is the VB
    ''' Like pattern ("#" one digit, "*" any text), DISTINCT is exact text equality.
    ''' </summary>
    Private Function queryCompare(ByVal attrValue As String, ByVal comp As Integer, ByVal value As String) As Boolean
        Dim d As Integer

        If attrValue Is Nothing Then attrValue = ""
        If comp = enumQUERYCOMP.COMPlike Then Return attrValue Like value
        If comp = enumQUERYCOMP.COMPdistinct Then Return attrValue = value
        If IsNumeric(attrValue) And IsNumeric(value) Then
            d = Val(attrValue).CompareTo(Val(value))
        Else
            d = String.CompareOrdinal(attrValue, value)
        End If
        Select Case comp
            Case enumQUERYCOMP.COMPnotequ : Return d <> 0
            Case enumQUERYCOMP.COMPless : Return d < 0
            Case enumQUERYCOMP.COMPlequ : Return d <= 0
            Case enumQUERYCOMP.COMPequal : Return d = 0
            Case enumQUERYCOMP.COMPgequ : Return d >= 0
            Case Else : Return d > 0
        End Select
    End Function

    Private Function queryCombine(ByVal selected As Boolean, ByVal hit As Boolean, ByVal combine As Integer) As Boolean
        If combine = enumQUERYCOMBINE.COMBand Then
            Return selected And hit
        ElseIf combine = enumQUERYCOMBINE.COMBor Then
            Return selected Or hit
        End If
        Return hit
    End Function

    ''' <summary>
    ''' Refills pubAtlasListSelection with every selected point, line and area, its name and its
    ''' bounding box, and returns the number of entries. arg is not read.
    ''' </summary>
    Public Function getSelectionProperties(ByVal arg As Integer) As Long
        Dim i As Long

        pubAtlasListSelection.Clear()
        For i = 1 To pubCountPoint
            If pubPlotPoint(i).selected Then addSelectionProperties(1, i, pubPlotPoint(i).name)
        Next i
        For i = 1 To pubCountLine
            If pubPlotLine(i).selected Then addSelectionProperties(2, i, pubPlotLine(i).name)
        Next i
        For i = 1 To pubCountArea
            If pubPlotArea(i).selected Then addSelectionProperties(3, i, pubPlotArea(i).name)
        Next i
        getSelectionProperties = pubAtlasListSelection.Count
    End Function

    Private Sub addSelectionProperties(ByVal grtyp As Integer, ByVal index As Long, ByVal name As String)
        Dim props As mgisSELECTPROPS

        props.grtyp = grtyp
        props.ID = index
        props.name = name
        props.boundary = getMBR(grtyp, index)
        pubAtlasListSelection.Add(props)
    End Sub
End Module

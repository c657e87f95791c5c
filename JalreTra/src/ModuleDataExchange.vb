' Builds and queries the in-memory drawing model: points, lines, areas, texts, layers, attribute
' schemas and their attribute records, all kept in shared public collections with running
' counters. Each save routine first increments its counter and stores that value as the new
' element's ID, and later lookups index the collections by those same numbers, so IDs and
' positions have to stay in step. Visible points, lines and areas get a record in pubPlotData
' whose number is kept in the element's attr field, and saveData fills that record later, so a
' geometry must be saved before its attributes. saveSchema, saveLayer and saveText also update
' controls on frmplot, and the count and test functions scan the collections from 1 up to the
' counters.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Module ModuleDataExchange

    ''' <summary>
    ''' Returns the new point's ID, which is the incremented pubCountPoint. Only visible points get
    ''' an attribute record; hidden points, such as the line endpoints made by saveLine, only store
    ''' coordinates and style.
    ''' </summary>
    Public Function savePoint(ByVal name As String, ByVal X As Double, ByVal y As Double, ByVal col As Integer, _
                           ByVal psize As Integer, ByVal layer As Integer, ByVal visible As Boolean, ByVal multiID As Long) As Long
        Dim j As Integer
        Dim pset As New mgisPLOTPOINTS
        Dim pdat As New mgisPLOTDATA

        ' The counter is raised before the ID is taken, so the first point gets ID 1.
        pubCountPoint = pubCountPoint + 1 ' tatsächlich vorhande Punkte
        pset.activ = True
        pset.vis = visible
        pset.ID = pubCountPoint
        pset.name = name
        pset.x = X
        pset.y = y
        pset.col = col
        pset.size = psize
        pset.layer = layer
        If visible Then
            pubCountData = pubCountData + 1
            ' attr links the point to its record: the record gets number pubCountData, which is
            ' the position used later in pubPlotData(set_).
            pset.attr = pubCountData
            pdat.multi = multiID
            ' A point has only one multi ID, so it is written to both multi fields.
            pdat.multi2 = multiID
            ' If the active class is a point class (grtyp 1), the record is pre-assigned to it.
            ' The slots are blanked up to the class's attribute count, which is held as text in
            ' aNames(0). For example, "3" clears attr(1) to attr(3).
            If pubActiveClass > 0 And pubDataSchema(pubActiveClass).grtyp = 1 Then ' Single Attribute collection
                pdat.cls = pubActiveClass
                pdat.activ = True
                pdat.attr(0) = pubDataSchema(pubActiveClass).aNames(0)
                For j = 1 To CInt(pdat.attr(0))
                    pdat.attr(j) = ""
                Next j
            End If
            pubPlotData.Add(pdat)
        End If
        pubPlotPoint.Add(pset)
        savePoint = pubCountPoint
    End Function

    ''' <summary>
    ''' Returns a mgisINDICES holding the new line ID and the two endpoint IDs actually used. A
    ''' caller can pass an existing point ID, or 0 to have a hidden point created at the given
    ''' coordinates.
    ''' </summary>
    Public Function saveLine(ByVal name As String, ByVal aID As Long, ByVal eID As Long, ByVal aX As Double, ByVal aY As Double, _
                            ByVal eX As Double, ByVal eY As Double, ByVal col As Integer, ByVal lintyp As Integer, _
                             ByVal layer As Integer, ByVal visible As Boolean, ByVal multiID As Long, ByVal multiID2 As Long) As mgisINDICES
        Dim j As Integer
        Dim lset As New mgisPLOTLINES
        Dim ldat As New mgisPLOTDATA
        Dim result As New mgisINDICES

        pubCountLine = pubCountLine + 1
        ' neue Eckpunkt eintragen
        If aID = 0 Then aID = savePoint("P", aX, aY, col, pubActivePSize, layer, False, multiID)
        If eID = 0 Then eID = savePoint("P", eX, eY, col, pubActivePSize, layer, False, multiID)

        ' Liniendaten eintragen
        lset.activ = True
        lset.vis = visible
        lset.ID = pubCountLine
        lset.name = name
        lset.aID = aID
        lset.eID = eID
        lset.col = col
        lset.ltyp = lintyp
        lset.layer = layer
        If visible Then
            pubCountData = pubCountData + 1
            lset.attr = pubCountData
            ldat.multi = multiID
            ldat.multi2 = multiID2
            ' Same pre-fill as in savePoint, but only when the active class is a line class (grtyp
            ' 2). Lines keep both multi IDs separately.
            If pubActiveClass > 0 And pubDataSchema(pubActiveClass).grtyp = 2 Then ' Single Attribute collection
                ldat.cls = pubActiveClass
                ldat.activ = True
                ldat.attr(0) = pubDataSchema(pubActiveClass).aNames(0)
                For j = 1 To CInt(ldat.attr(0))
                    ldat.attr(j) = ""
                Next j
            End If
            pubPlotData.Add(ldat)
        End If
        pubPlotLine.Add(lset)

        result.line = pubCountLine
        result.aID = aID
        result.eID = eID
        saveLine = result
    End Function

    ''' <summary>
    ''' pIDs and lIDs are count-prefixed arrays: element 0 holds how many IDs follow. For example,
    ''' pIDs = {3, 7, 8, 9} copies points 7, 8 and 9. Areas only reference existing points and lines
    ''' and never create them. Returns the new area ID.
    ''' </summary>
    Public Function saveArea(ByVal name As String, ByVal pIDs() As Long, ByVal lIDs() As Long, ByVal col As Integer, _
                             ByVal areatyp As Integer, ByVal layer As Integer, ByVal visible As Boolean, ByVal multiID As Long, ByVal multiID2 As Long) As Long
        Dim j As Long
        Dim aset As New mgisPLOTAREAS
        Dim adat As New mgisPLOTDATA

        pubCountArea = pubCountArea + 1
        aset.activ = True
        aset.vis = visible
        aset.ID = pubCountArea
        aset.name = name
        aset.pIDS(0) = pIDs(0)
        For j = 1 To pIDs(0)
            aset.pIDS(j) = pIDs(j)
        Next j
        aset.lIDS(0) = lIDs(0)
        For j = 1 To lIDs(0)
            aset.lIDS(j) = lIDs(j)
        Next j
        aset.col = col
        aset.atyp = areatyp
        aset.layer = layer
        If visible Then
            pubCountData = pubCountData + 1
            aset.attr = pubCountData
            adat.multi = multiID
            adat.multi2 = multiID2
            ' Pre-fills the record only when the active class is an area class (grtyp 3).
            If pubActiveClass > 0 And pubDataSchema(pubActiveClass).grtyp = 3 Then ' Single Attribute collection
                adat.cls = pubActiveClass
                adat.activ = True
                adat.attr(0) = pubDataSchema(pubActiveClass).aNames(0)
                For j = 1 To CLng(adat.attr(0))
                    adat.attr(j) = ""
                Next j
            End If
            pubPlotData.Add(adat)
        End If
        pubPlotArea.Add(aset)
        saveArea = pubCountArea
    End Function

    ''' <summary>
    ''' Adds an attribute class, or reports an existing one with the same name. The result's done is
    ''' True only when a class was added, and classID is the new or existing class number. anames(0)
    ''' holds the attribute count as text, and bounds(i, 1) and bounds(i, 2) give the min and max
    ''' for attribute i.
    ''' </summary>
    Public Function saveSchema(ByVal graphtyp As Integer, ByVal index As Long, ByVal name As String, ByVal anames() As String, _
                               ByVal bounded() As Boolean, ByVal bounds(,) As String) As mgisSAVESCH
        Dim ls, len As Long
        Dim add As Boolean
        Dim schem As New mgisDATASCHEMA
        Dim answer As MsgBoxResult
        Dim result As New mgisSAVESCH

        result.classID = False: result.done = False
        ' identische Objektklasse vorhanden?
        add = True
        ' Only the first class with an equal name is handled. On Yes the name gets a number
        ' appended, e.g. "Roads" with 3 classes becomes "Roads4". On No the existing class number
        ' is returned with done = False.
        For ls = 1 To pubCountSchema
            If pubDataSchema(ls).name = name Then
                add = False
                If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                    answer = MsgBox("Objektart mit Bezeichnung '" & name & "' vorhanden" & vbCrLf & "Soll diese nochmals ergänzt werden?", MsgBoxStyle.YesNo, "Datenschema")
                Else
                    answer = MsgBox("Object Class with Name '" & name & "' exists" & vbCrLf & "Should it be added again?", MsgBoxStyle.YesNo, "Date Schema")
                End If
                If answer = MsgBoxResult.Yes Then
                    name = name & CStr(pubCountSchema + 1)
                    add = True
                Else
                    result.classID = ls
                    result.done = False
                    add = False
                End If
                Exit For
            End If
        Next ls

        If add Then
            pubCountSchema = pubCountSchema + 1
            schem.activ = True
            schem.grtyp = graphtyp
            schem.ID = pubCountSchema
            schem.name = name
            schem.aNames(0) = anames(0)
            ' If more attributes are requested than a record can hold (pubSizeData), only the
            ' first pubSizeData are kept and the stored count is reduced. For example, "12" with
            ' pubSizeData 10 keeps 10 and shows a warning.
            len = CLng(anames(0))
            For ls = 1 To len
                If ls <= pubSizeData Then
                    schem.aNames(ls) = anames(ls)
                    schem.bounded(ls) = bounded(ls)
                    schem.minBound(ls) = bounds(ls, 1)
                    schem.maxBound(ls) = bounds(ls, 2)
                Else
                    schem.aNames(0) = pubSizeData
                    If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                        MsgBox("Anzahl Attribute je Objekte (pubSizeData = " & pubSizeData.ToString & _
                                        ") zu klein!", MsgBoxStyle.Exclamation, "Voreinstellungen")
                    Else
                        MsgBox("Number of Attributes of each Object (pubSizeData = " & pubSizeData.ToString & _
                                        ") to small!", MsgBoxStyle.Exclamation, "Preferences")
                    End If
                    Exit For
                End If
            Next ls
            pubDataSchema.Add(schem)
            ' The list box is 0-based while class numbers start at 1, so the new class appears at
            ' index pubCountSchema - 1. It is shown with the sign of its geometry type, then
            ' selected and checked.
            frmplot.CheckedListBoxClass.Items.Add(pubGraphSign(pubDataSchema(pubCountSchema).grtyp) & pubDataSchema(pubCountSchema).name)
            frmplot.CheckedListBoxClass.SelectedIndex = pubCountSchema - 1
            frmplot.CheckedListBoxClass.SetItemChecked(pubCountSchema - 1, True)
            result.classID = pubCountSchema
            result.done = True
        End If

        saveSchema = result
    End Function

    ''' <summary>
    ''' Fills the attribute record of an existing point (graphTyp 1), line (2) or area (3) at the
    ''' given index. It returns False and sets pubStopImport when the record number is beyond
    ''' pubCountData.
    ''' </summary>
    Public Function saveData(ByVal graphTyp As Integer, ByVal index As Long, ByVal classID As Long, _
                             ByVal attributes() As String) As Boolean
        Dim len As Long
        Dim set_ As Long
        Dim i As Long

        If graphTyp = 1 Then
            ' The element's attr field was set by savePoint, saveLine or saveArea when the element
            ' was visible. For any other graphTyp, set_ stays 0.
            set_ = pubPlotPoint(index).attr
        ElseIf graphTyp = 2 Then
            set_ = pubPlotLine(index).attr
        ElseIf graphTyp = 3 Then
            set_ = pubPlotArea(index).attr
        End If

        If set_ > pubCountData Then
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                MsgBox("Es können keinen Attribute mehr gespeichert werden!", MsgBoxStyle.Exclamation, "Speicher")
            Else
                MsgBox("No more Attributes can be saved!", MsgBoxStyle.Exclamation, "Memory")
            End If
            pubStopImport = True
            saveData = False
            Exit Function
        End If
        pubPlotData(set_).activ = True
        pubPlotData(set_).cls = classID
        pubPlotData(set_).attr(0) = attributes(0)
        ' attributes(0) is the count as text. Values past pubSizeData are dropped, and the stored
        ' count is cut to pubSizeData, as in saveSchema.
        len = CLng(attributes(0))
        For i = 1 To len
            If i <= pubSizeData Then
                pubPlotData(set_).attr(i) = attributes(i)
            Else
                pubPlotData(set_).attr(0) = pubSizeData
                Exit For
            End If
        Next i
        saveData = True
    End Function

    ''' <summary>
    ''' Texts get no attribute record. After storing, the text counter label on frmplot is refreshed
    ''' with the number of active, visible texts.
    ''' </summary>
    Public Function saveText(ByVal name As String, ByVal X As Double, ByVal y As Double, ByVal text As String, _
                           ByVal col As Integer, ByVal psize As Integer, ByVal alignHor As Integer, ByVal alignVer As Integer, ByVal orient As Double, _
                           ByVal layer As Integer, ByVal visible As Boolean, ByVal multiID As Long, ByVal sclniv As Long) As Long
        Dim tset As New mgisPLOTTEXTS

        pubCountText = pubCountText + 1
        tset.activ = True
        tset.vis = visible
        tset.ID = pubCountText
        tset.name = name
        tset.x = X
        tset.y = y
        tset.col = col
        tset.size = psize
        tset.layer = layer
        tset.inhalt = text
        tset.alignhor = alignHor
        tset.alignver = alignVer
        tset.orient = orient
        tset.scaleniv = sclniv
        pubPlotText.Add(tset)
        frmplot.LabelNumTexts.Text = CStr(getActiveTexts(0))
        saveText = pubCountText
    End Function

    ''' <summary>
    ''' Returns True only when a new layer was added. An existing name returns False silently, and a
    ''' full layer table (pubSizeLayer reached) returns False with a message.
    ''' </summary>
    Public Function saveLayer(ByVal name As String) As Boolean
        Dim i, retNum As Integer
        Dim add As Boolean

        saveLayer = False : add = True
        For i = 1 To pubCountLayer
            If pubLayer(i) = name Then
                add = False
                retNum = i
                Exit For
            End If
        Next i
        ' New layers start switched on, and are added, selected and checked in the layer list box
        ' at 0-based position pubCountLayer - 1.
        If add And pubCountLayer < pubSizeLayer Then
            pubCountLayer = pubCountLayer + 1
            retNum = pubCountLayer
            pubLayer(retNum) = name
            pubLayerOnOff(retNum) = True
            frmplot.CheckedListBoxLayer.Items.Add(pubLayer(retNum))
            frmplot.CheckedListBoxLayer.SelectedIndex = pubCountLayer - 1
            frmplot.CheckedListBoxLayer.SetItemChecked(pubCountLayer - 1, True)
            saveLayer = True
        ElseIf add And pubCountLayer >= pubSizeLayer Then
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                MsgBox("Es kann kein Layer mehr gespeichert werden!", MsgBoxStyle.Exclamation, "Speicher")
            Else
                MsgBox("No more Layers can be saved!", MsgBoxStyle.Exclamation, "Memory")
            End If
            saveLayer = False
        End If

        ' The layer count label is refreshed on every call, even when nothing was added.
        frmplot.LabelNumLayer.Text = CStr(pubCountLayer)
    End Function

    ''' <summary>
    ''' Counts points that are both active and visible, scanning IDs 1 to pubCountPoint.
    ''' </summary>
    Public Function getVisiblePoints(ByVal arg As Integer) As Long
        Dim ls As Long

        getVisiblePoints = 0
        For ls = 1 To pubCountPoint
            If pubPlotPoint(ls).activ And pubPlotPoint(ls).vis Then
                getVisiblePoints = getVisiblePoints + 1
            End If
        Next ls
    End Function

    Public Function getActivePoints(ByVal arg As Integer) As Long
        Dim ls As Long

        getActivePoints = 0
        For ls = 1 To pubCountPoint
            If pubPlotPoint(ls).activ Then
                getActivePoints = getActivePoints + 1
            End If
        Next ls
    End Function

    ''' <summary>
    ''' Counts lines that are both active and visible, not active alone.
    ''' </summary>
    Public Function getActiveLines(ByVal arg As Integer) As Long
        Dim ls As Long

        getActiveLines = 0
        For ls = 1 To pubCountLine
            If pubPlotLine(ls).activ And pubPlotLine(ls).vis Then
                getActiveLines = getActiveLines + 1
            End If
        Next ls
    End Function

    Public Function getActiveAreas(ByVal arg As Integer) As Long
        Dim ls As Long

        getActiveAreas = 0
        For ls = 1 To pubCountArea
            If pubPlotArea(ls).activ And pubPlotArea(ls).vis Then
                getActiveAreas = getActiveAreas + 1
            End If
        Next ls
    End Function

    ''' <summary>
    ''' Counts distinct non-zero multi IDs among active, visible lines, so lines sharing one multi
    ''' ID count once. For example, lines with multi 5, 5, 7 and 0 give 2. allIDs has room for
    ''' pubCountLine entries, which is the most distinct IDs possible, and is filled from index 1 as
    ''' the count grows.
    ''' </summary>
    Public Function getActiveMultiLines(ByVal arg As Integer) As Long
        Dim ls, set_, ds As Long
        Dim oneOnly As Boolean
        Dim allIDs(pubCountLine) As Long

        getActiveMultiLines = 0
        For ls = 1 To pubCountLine
            If pubPlotLine(ls).activ And pubPlotLine(ls).vis Then
                set_ = pubPlotLine(ls).attr ' Attribute enthalten multiIDs
                oneOnly = False
                For ds = 1 To getActiveMultiLines
                    ' The inner loop only checks the IDs collected so far, since the function's
                    ' running value is its upper bound.
                    If pubPlotData(set_).multi <> 0 And pubPlotData(set_).multi = allIDs(ds) Then
                        oneOnly = True
                        Exit For
                    End If
                Next ds
                If pubPlotData(set_).multi <> 0 And Not oneOnly Then
                    getActiveMultiLines = getActiveMultiLines + 1
                    allIDs(getActiveMultiLines) = pubPlotData(set_).multi
                End If
            End If
        Next ls

    End Function

    ''' <summary>
    ''' Counts classes whose activ flag is set; visibility does not apply to classes.
    ''' </summary>
    Public Function getActiveClasses(ByVal arg As Integer) As Long
        Dim ls As Long

        getActiveClasses = 0
        For ls = 1 To pubCountSchema
            If pubDataSchema(ls).activ Then
                getActiveClasses = getActiveClasses + 1
            End If
        Next ls
    End Function

    Public Function getActiveTexts(ByVal arg As Integer) As Long
        Dim ls As Long

        getActiveTexts = 0
        For ls = 1 To pubCountText
            If pubPlotText(ls).activ And pubPlotText(ls).vis Then
                getActiveTexts = getActiveTexts + 1
            End If
        Next ls
    End Function

    ''' <summary>
    ''' Returns the ID of the first point within 0.000001 of the coordinates on both axes, or 0 if
    ''' there is none. All points count, including hidden and inactive ones.
    ''' </summary>
    Public Function testPoint(ByVal x As Double, ByVal y As Double) As Long
        Dim ls As Long

        testPoint = 0
        For ls = 1 To pubCountPoint
            If System.Math.Abs(pubPlotPoint(ls).x - x) < 0.000001 And System.Math.Abs(pubPlotPoint(ls).y - y) < 0.000001 Then
                testPoint = ls
                Exit For
            End If
        Next ls
    End Function

    ''' <summary>
    ''' Finds the first line whose endpoints match the two coordinates within 0.000001, in either
    ''' direction. So A-to-E and E-to-A count as the same line. Returns 0 if there is no match.
    ''' </summary>
    Public Function testLine(ByVal xA As Double, ByVal yA As Double, ByVal xE As Double, ByVal yE As Double) As Long
        Dim ls, p1, p2 As Long

        testLine = 0
        For ls = 1 To pubCountLine
            p1 = pubPlotLine(ls).aID
            p2 = pubPlotLine(ls).eID
            If (System.Math.Abs(pubPlotPoint(p1).x - xA) < 0.000001 And System.Math.Abs(pubPlotPoint(p1).y - yA) < 0.000001 And _
            System.Math.Abs(pubPlotPoint(p2).x - xE) < 0.000001 And System.Math.Abs(pubPlotPoint(p2).y - yE) < 0.000001) _
            Or (System.Math.Abs(pubPlotPoint(p1).x - xE) < 0.000001 And System.Math.Abs(pubPlotPoint(p1).y - yE) < 0.000001 And _
            System.Math.Abs(pubPlotPoint(p2).x - xA) < 0.000001 And System.Math.Abs(pubPlotPoint(p2).y - yA) < 0.000001) Then
                testLine = ls
                Exit For
            End If
        Next ls
    End Function

    ''' <summary>
    ''' Same tolerance test as testPoint, applied to text anchor positions. It does not look at the
    ''' text content.
    ''' </summary>
    Public Function testText(ByVal x As Double, ByVal y As Double) As Long
        Dim ls As Long

        testText = 0
        For ls = 1 To pubCountText
            If System.Math.Abs(pubPlotText(ls).x - x) < 0.000001 And System.Math.Abs(pubPlotText(ls).y - y) < 0.000001 Then
                testText = ls
                Exit For
            End If
        Next ls
    End Function

    ''' <summary>
    ''' Returns the 1-based position of the layer with exactly this name, or 0. The comparison
    ''' follows VB's string equality, so case is significant under the default Option Compare
    ''' Binary.
    ''' </summary>
    Public Function testLayer(ByVal name As String) As Integer
        Dim ls As Long

        testLayer = 0
        For ls = 1 To pubCountLayer
            If pubLayer(ls) = name Then
                testLayer = ls
                Exit For
            End If
        Next ls
    End Function

End Module

' Exports the map's active, visible objects on switched-on layers to an SVG file and reports what
' was written. First it fixes a frame in output coordinates. For geographic data the frame comes
' from projecting the extent from getExtent, or, for the polar branch, a ring at latitude ±0.1.
' Otherwise the extent is used directly. The frame's aspect ratio sets the pixel size. Areas,
' lines, points, an optional pole cross, texts and a caption then go to tmp.svg as u*v coordinate
' pairs. A second pass copies that file to the target while fixing the number separators, then
' appends the script block and the closing tag.
Option Strict Off
Option Explicit On

Partial Module ModuleDataExchange

    ''' <summary>
    ''' filename is the final output path. kartoProj names the projection in both captions and is
    ''' passed to every math2proj call. For geographic data it also picks the frame branch (up to 15
    ''' or above) and whether the pole cross is drawn (21 and up). No path assigns False, so a
    ''' caller sees True whenever no exception escapes.
    ''' </summary>
    Function saveSVG(ByVal filename As String, ByVal kartoProj As Integer) As Boolean

        Dim tmpFile As String
        Dim datNr As Long
        Dim textAux As String
        Dim delZ As Long
        Dim linieAux As Long
        Dim i As Long

        Dim lIndex As Long
        Dim pIndex As Long
        Dim pI As Long

        ' Counters for the closing report: pAnz counts points, fAnz areas and txtAnz texts. lAnz
        ' counts every exported line segment, single or part of a polyline, and mlAnz counts
        ' polylines. fOpAnz, fClAnz and multiSum drive the multi-line grouping.
        Dim lAnz As Long
        Dim pAnz As Long
        Dim fAnz As Long
        Dim fOpAnz As Long
        Dim fClAnz As Long
        Dim txtAnz As Long
        Dim mlAnz As Long
        Dim multiSum As Long
        Dim polAnz As Long

        Dim linClass As Long
        Dim linClPre As Long
        Dim linMulti As Long
        Dim linStart As Boolean
        Dim lineCount As Long
        Dim xAux As Double
        Dim yAux As Double

        ' pArr's upper bound is the largest of four object counts. The first line pass stores one
        ' run length per index here, starting at 1.
        Dim pArr(ModuleMathFunctions.max2(pubCountMultiPoint, ModuleMathFunctions.max2(pubCountLine, ModuleMathFunctions.max2(pubCountMultiLine, pubCountMultiArea)))) As Long

        Dim col As String

        Dim KartenReihe As mgisCSMATH
        Dim ykartenP As Double
        Dim ms As Double

        Dim w As Integer
        Dim timeNo, DateNo As DateTime
        Dim DateStr, timeStr As String

        Dim mgisPlotPoint_svg As mgisPOINTUV
        Dim mgisPlotPoint_svg2 As mgisPOINTUV
        Dim mgisPlotPoint_wgs84 As mgisPOINTXY
        Dim mgisPlotPoint_wgs84b As mgisPOINTXY

        Dim mgisRahmenLU As mgisPOINTXY
        Dim mgisRahmenRU As mgisPOINTXY
        Dim mgisRahmenLO As mgisPOINTXY
        Dim mgisRahmenRO As mgisPOINTXY

        Dim objname As String

        Dim rec As Integer
        Dim outRec As Integer

        Dim pointsize As Integer

        Dim mgisRahmenMin As mgisPOINTXY
        Dim mgisRahmenMax As mgisPOINTXY
        Dim alp As mgisPOINTXY
        Dim ome As mgisPOINTXY
        Dim all As mgisPOINTXY
        Dim oml As mgisPOINTXY
        Dim MittP As mgisPOINTXY
        Dim ltyp As Integer
        Dim DeltaA As Double
        Dim ratioYX As Double
        Dim mapname As String

        Dim fontsize As Integer

        Dim charW As Boolean

        ' A true result only raises this warning. The export carries on with the names as they
        ' are.
        charW = specCharAtts(0, pubUmlautReplChar)
        If charW = True Then MsgBox("Warning: Some Attribute Names/Values contain non-compatible Characters!", MsgBoxStyle.Exclamation, "Check Umlaute")

        ' Day and month are written without zero padding, while the time below is padded to two
        ' digits per field, for example 09:05:03.
        DateNo = Date.Today
        DateStr = DateNo.Date.Day & "." & DateNo.Date.Month & "." & DateNo.Date.Year
        timeNo = Now()
        timeStr = Format(timeNo.Hour, "00") & ":" & Format(timeNo.Minute, "00") & ":" & Format(timeNo.Second, "00")

        ' KartenReihe supplies xmin, xmax, ymin and ymax. Every frame computation below starts
        ' from these four values.
        KartenReihe = getExtent(0)

        ' Both branches end with mgisRahmenMin and mgisRahmenMax set. proj2svg and math2svg take
        ' these two corners to scale every coordinate.
        If pubCRSMainTyp = enumCRStyp.CRStGeographic Then ' geogr. Koordinatensystem
            mapname = pubKartenProj(kartoProj)

            ' In this branch the x limits come from the longitude extremes taken at latitude 0,
            ' and the y limits from the latitude extremes taken at longitude 0.
            If kartoProj <= 15 Then
                ' "Allgemeine" Fall
                mgisRahmenLU = math2proj(kartoProj, KartenReihe.xmin, 0)
                mgisRahmenRU = math2proj(kartoProj, KartenReihe.xmax, 0)
                mgisRahmenLO = math2proj(kartoProj, 0, KartenReihe.ymin)
                mgisRahmenRO = math2proj(kartoProj, 0, KartenReihe.ymax)

                mgisRahmenMin.x = mgisRahmenLU.x
                mgisRahmenMin.y = mgisRahmenLO.y

                mgisRahmenMax.x = mgisRahmenRU.x
                mgisRahmenMax.y = mgisRahmenRO.y
            Else

                ' Polare Projektionen
                If Not (Math.Sign(KartenReihe.ymin) = Math.Sign(KartenReihe.ymax)) Then
                    ' A mismatch only shows this message. Execution continues and the hemisphere
                    ' is taken from the sign of ymax below.
                    If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                        MsgBox("Diese Projektion kann nur für die Nord- oder die Süd-Halbkugel verwendet werden!", MsgBoxStyle.Information, "Speichern als SVG")
                    Else
                        MsgBox("This Projection can be used only for either the North or the South Hemisphere!", MsgBoxStyle.Information, "Save as SVG")
                    End If
                End If

                ' w is +1 or -1 and puts the frame ring at latitude 0.1·w and the cross
                ' construction near the pole of the same sign.
                w = Math.Sign(KartenReihe.ymax)

                ' The frame's x limits come from longitudes -90 and 90, its lower y from longitude
                ' 0 and its upper y from longitude 180, all at latitude 0.1·w.
                mgisRahmenLU = math2proj(kartoProj, -90, 0.1 * w)
                mgisRahmenRU = math2proj(kartoProj, 90, 0.1 * w)
                mgisRahmenLO = math2proj(kartoProj, 0, 0.1 * w)
                mgisRahmenRO = math2proj(kartoProj, 180, 0.1 * w)

                mgisRahmenMin.x = mgisRahmenLU.x
                mgisRahmenMin.y = mgisRahmenLO.y

                mgisRahmenMax.x = mgisRahmenRU.x
                mgisRahmenMax.y = mgisRahmenRO.y

                ' DeltaA is the half-length of each pole-cross arm in projected units. A frame 600
                ' units wide gives arms reaching 20 units to each side of the centre.
                DeltaA = (mgisRahmenRU.x - mgisRahmenLU.x) / 30

                ' MittP, built by gersch from two short segments at longitudes -45 and 45 between
                ' latitudes 85 and 89, is the centre of the cross drawn after the points.
                ome = math2proj(kartoProj, -45, 89 * w)
                oml = math2proj(kartoProj, -45, 85 * w)
                alp = math2proj(kartoProj, 45, 89 * w)
                all = math2proj(kartoProj, 45, 85 * w)

                MittP = gersch(ome.x, ome.y, oml.x, oml.y, alp.x, alp.y, all.x, all.y)

            End If
        Else
            mapname = pubKartenProj(kartoProj)

            ' Projektion math=proj
            mgisRahmenMin.x = KartenReihe.xmin
            ' Without a geographic system the frame is the data extent itself, and math2svg
            ' converts coordinates without a projection step.
            mgisRahmenMin.y = KartenReihe.ymin

            mgisRahmenMax.x = KartenReihe.xmax
            mgisRahmenMax.y = KartenReihe.ymax

        End If

        ' Größe der Ausgabe bestimmen
        ratioYX = (mgisRahmenMax.y - mgisRahmenMin.y) / (mgisRahmenMax.x - mgisRahmenMin.x)

        ' The longer side gets pubSVGpixSize. With 800 pixels and a frame 360 wide and 180 tall,
        ' ratioYX is 0.5 and the output is 800×400. A frame 180 wide and 360 tall gives ratioYX 2
        ' and 400×800.
        If ratioYX < 1 Then
            ' Querformat, Höhe anpassen
            ms = pubSVGpixSize
            ykartenP = pubSVGpixSize * ratioYX
        Else
            ' Breite anpassen
            ms = pubSVGpixSize / ratioYX
            ykartenP = pubSVGpixSize
        End If

        ' tmp.svg is a relative path, so it lands in the current working directory. An existing
        ' file of that name there is overwritten and later deleted.
        tmpFile = "tmp.svg"

        ' Datei oeffnen...
        rec = FreeFile()

        FileOpen(rec, tmpFile, OpenMode.Output)
        ' col starts as white. Each Select Case below sets it only for codes 1 to 7, so any other
        ' code keeps the colour of the previous object.
        col = "white"

        PrintLine(rec, "<?xml version='1.0' encoding='ISO-8859-1'?>")
        PrintLine(rec, "<!DOCTYPE svg PUBLIC '-//W3C//DTD SVG 1.1//EN' 'http://www.w3.org/Graphics/SVG/1.1/DTD/svg11.dtd'>")
        ' The onload handler named here is defined in the script block appended after the second
        ' pass.
        PrintLine(rec, "<svg xmlns='http://www.w3.org/2000/svg' width='" & ms & "' height='" & ykartenP & "' onload='LoadHandler(evt)'>")
        ' cfgFile is cut at its last dot and three more characters are dropped, so world001.cfg
        ' becomes world. This needs a dot at index 3 or later, or Substring throws.
        PrintLine(rec, "<!-- Projection: " & mapname & " / created by JalreTra  at " & DateStr & " at " & timeStr & " from Data Set " & cfgFile.Substring(0, cfgFile.LastIndexOf(".") - 3) & " -->")

        ' The background rectangle uses the offsets but has the same size as the svg element, and
        ' its fill pubSVGback is reused later as the polyline fill.
        PrintLine(rec, "<rect x='" & pubSVGxoffset & "' y='" & pubSVGyoffset & "' width='" & ms & "' height='" & ykartenP & "' fill='" & pubSVGback & "'/>")

        ''''' FLAECHEN
        For lIndex = 1 To pubCountArea
            ' All four object sections use the same filter: activ, vis and the object's layer
            ' switched on in pubLayerOnOff.
            If pubPlotArea(lIndex).activ And pubPlotArea(lIndex).vis And pubLayerOnOff(pubPlotArea(lIndex).layer) Then
                fAnz = fAnz + 1
                pI = pubPlotArea(lIndex).atyp

                Select Case pubPlotArea(lIndex).col
                    Case 1
                        col = "red"
                    Case 2
                        col = "green"
                    Case 3
                        col = "blue"
                    Case 4
                        col = "cyan"
                    Case 5
                        col = "magenta"
                    Case 6
                        col = "yellow"
                    Case 7
                        col = "black"
                End Select

                objname = xmlValue(pubPlotArea(lIndex).name)

                Print(rec, "<polygon points=' ")
                ' pIDS(0) holds the vertex count and pIDS(1) to pIDS(n) hold indices into
                ' pubPlotPoint, so the polygon's points follow that stored order.
                For i = 1 To pubPlotArea(lIndex).pIDS(0)

                    delZ = pubPlotArea(lIndex).pIDS(i)
                    If pubCRSMainTyp = enumCRStyp.CRStGeographic Then ' geogr.
                        ' SVG / Proj
                        xAux = pubPlotPoint(delZ).x - pubLambda0
                        ' Longitudes are shifted by the central meridian and wrapped once into
                        ' -180..180. For example, x 170 with pubLambda0 -30 gives 200, which
                        ' becomes -160.
                        If xAux < -180 Then xAux = xAux + 360
                        If xAux > 180 Then xAux = xAux - 360
                        yAux = pubPlotPoint(delZ).y
                        mgisPlotPoint_wgs84 = math2proj(kartoProj, xAux, yAux)
                        mgisPlotPoint_svg = proj2svg(mgisRahmenMin, mgisRahmenMax, mgisPlotPoint_wgs84.x, mgisPlotPoint_wgs84.y)
                    Else
                        mgisPlotPoint_svg = math2svg(mgisRahmenMin, mgisRahmenMax, pubPlotPoint(delZ).x, pubPlotPoint(delZ).y)
                    End If

                    ' Each pair is written as u*v. The second pass turns the star into the comma
                    ' SVG expects between x and y.
                    Print(rec, mgisPlotPoint_svg.u & "*" & mgisPlotPoint_svg.v & " ")

                Next i
                ' The opening points attribute is closed here, after the loop has written every
                ' vertex followed by a space.
                PrintLine(rec, "' style='fill:" & col & "; stroke:black; stroke-width:1'>")
                PrintLine(rec, "<title>" & objname & "</title>")
                PrintLine(rec, "</polygon>")
            End If
        Next

        ''''' LINIEN

        linClPre = -1

        ' This first pass counts consecutive visible lines that share a nonzero multi id. Each run
        ' of equal ids takes one pArr slot. For ids 5,5,5,7,7 it gives pArr(1)=3 and pArr(2)=2.
        ' Ids 5,7,5 give three runs of 1.
        For lIndex = 1 To pubCountLine
            linClass = pubPlotLine(lIndex).attr
            If (pubPlotData(linClass).multi <> 0) And pubPlotLine(lIndex).activ And pubPlotLine(lIndex).vis And pubLayerOnOff(pubPlotLine(lIndex).layer) Then
                linMulti = pubPlotData(linClass).multi   ' 0 = Multi ist aus ; anderenfalls Linie gehört zu Multi-Line-Id
                If linMulti <> linClPre Or linMulti = 0 Then
                    ' When a new run starts, the length of the run just finished is stored before
                    ' linieAux moves on to the new slot.
                    If Not (lIndex = 1) Then pArr(linieAux) = lineCount
                    linClPre = linMulti
                    lineCount = 1
                    linieAux = linieAux + 1
                Else
                    lineCount = lineCount + 1
                End If
            End If
        Next lIndex
        ' The last run has no successor to trigger its store, so it is written after the loop.
        pArr(linieAux) = lineCount
        ' fClAnz is the number of runs, and the second pass stops consuming pArr once it reaches
        ' this value.
        fClAnz = linieAux

        ' jetzt alle Linien ausgeben
        linClPre = -1
        ' Grouping state is reset, because the second pass must walk the same lines in the same
        ' order to match runs with pArr entries.
        linieAux = 0
        lineCount = 0
        multiSum = 0
        fOpAnz = 0
        lAnz = 0
        mlAnz = 0
        For lIndex = 1 To pubCountLine
            If pubPlotLine(lIndex).activ And pubPlotLine(lIndex).vis And pubLayerOnOff(pubPlotLine(lIndex).layer) Then
                linClass = pubPlotLine(lIndex).attr
                linMulti = pubPlotData(linClass).multi

                If (pubPlotData(linClass).multi <> 0) And pubPlotLine(lIndex).activ Then
                    fOpAnz = fOpAnz + 1
                    ' fOpAnz counts multi lines seen so far and multiSum counts lines covered by
                    ' runs already opened. When fOpAnz passes multiSum, this line starts the next
                    ' run.
                    If (fOpAnz > multiSum) And (linieAux < fClAnz) Then
                        linieAux = linieAux + 1
                        ' A polyline has one more point than it has segments. A run of 3 lines
                        ' gives lineCount 4, so even a run of a single line gets lineCount 2 and
                        ' takes the polyline path.
                        lineCount = pArr(linieAux) + 1
                        multiSum = multiSum + pArr(linieAux)
                        linStart = True
                    Else
                        linStart = False
                    End If
                Else
                    ' Lines with multi 0 always get lineCount 1, so the branch below writes them
                    ' as standalone line elements.
                    lineCount = 1
                End If

                If lineCount = 1 Then
                    ' neue Linie "at all"
                    lAnz = lAnz + 1
                    ' aID and eID are the start and end indices into pubPlotPoint. Both ends are
                    ' converted the same way as area vertices.
                    pIndex = pubPlotLine(lIndex).aID
                    pI = pubPlotLine(lIndex).eID
                    If pubCRSMainTyp = enumCRStyp.CRStGeographic Then ' geogr.
                        ' SVG / Proj
                        xAux = pubPlotPoint(pIndex).x - pubLambda0
                        If xAux < -180 Then xAux = xAux + 360
                        If xAux > 180 Then xAux = xAux - 360
                        yAux = pubPlotPoint(pIndex).y
                        mgisPlotPoint_wgs84 = math2proj(kartoProj, xAux, yAux)
                        mgisPlotPoint_svg = proj2svg(mgisRahmenMin, mgisRahmenMax, mgisPlotPoint_wgs84.x, mgisPlotPoint_wgs84.y)
                        xAux = pubPlotPoint(pI).x - pubLambda0
                        If xAux < -180 Then xAux = xAux + 360
                        If xAux > 180 Then xAux = xAux - 360
                        yAux = pubPlotPoint(pI).y
                        mgisPlotPoint_wgs84b = math2proj(kartoProj, xAux, yAux)
                        mgisPlotPoint_svg2 = proj2svg(mgisRahmenMin, mgisRahmenMax, mgisPlotPoint_wgs84b.x, mgisPlotPoint_wgs84b.y)
                    Else
                        mgisPlotPoint_svg = math2svg(mgisRahmenMin, mgisRahmenMax, pubPlotPoint(pIndex).x, pubPlotPoint(pIndex).y)
                        mgisPlotPoint_svg2 = math2svg(mgisRahmenMin, mgisRahmenMax, pubPlotPoint(pI).x, pubPlotPoint(pI).y)
                    End If

                    ltyp = pubPlotLine(lIndex).ltyp

                    Select Case pubPlotLine(lIndex).col
                        Case 1
                            col = "red"
                        Case 2
                            col = "green"
                        Case 3
                            col = "blue"
                        Case 4
                            col = "cyan"
                        Case 5
                            col = "magenta"
                        Case 6
                            col = "yellow"
                        Case 7
                            col = "black"
                    End Select

                    objname = xmlValue(pubPlotLine(lIndex).name)

                    PrintLine(rec, "<line x1='" & mgisPlotPoint_svg.u & "' y1='" & mgisPlotPoint_svg.v & "' x2='" & mgisPlotPoint_svg2.u & "' y2='" & mgisPlotPoint_svg2.v & "' style='stroke:" & col & "; stroke-width:1'>")
                    PrintLine(rec, "<title>" & objname & "</title>")
                    PrintLine(rec, "</line>")
                Else

                    ' The first member of a run writes both of its endpoints and opens the
                    ' polyline, so polAnz starts at 2.
                    If linStart Then
                        lAnz = lAnz + 1
                        mlAnz = mlAnz + 1
                        polAnz = 2

                        linClass = pubPlotLine(lIndex).attr
                        datNr = pubPlotData(linClass).cls

                        ' SVG / Proj
                        pIndex = pubPlotLine(lIndex).aID
                        pI = pubPlotLine(lIndex).eID
                        If pubCRSMainTyp = enumCRStyp.CRStGeographic Then ' geogr.
                            xAux = pubPlotPoint(pIndex).x - pubLambda0
                            If xAux < -180 Then xAux = xAux + 360
                            If xAux > 180 Then xAux = xAux - 360
                            yAux = pubPlotPoint(pIndex).y
                            mgisPlotPoint_wgs84 = math2proj(kartoProj, xAux, yAux)
                            mgisPlotPoint_svg = proj2svg(mgisRahmenMin, mgisRahmenMax, mgisPlotPoint_wgs84.x, mgisPlotPoint_wgs84.y)

                            xAux = pubPlotPoint(pI).x - pubLambda0
                            If xAux < -180 Then xAux = xAux + 360
                            If xAux > 180 Then xAux = xAux - 360
                            yAux = pubPlotPoint(pI).y
                            mgisPlotPoint_wgs84b = math2proj(kartoProj, xAux, yAux)
                            mgisPlotPoint_svg2 = proj2svg(mgisRahmenMin, mgisRahmenMax, mgisPlotPoint_wgs84b.x, mgisPlotPoint_wgs84b.y)
                        Else
                            mgisPlotPoint_svg = math2svg(mgisRahmenMin, mgisRahmenMax, pubPlotPoint(pIndex).x, pubPlotPoint(pIndex).y)
                            mgisPlotPoint_svg2 = math2svg(mgisRahmenMin, mgisRahmenMax, pubPlotPoint(pI).x, pubPlotPoint(pI).y)
                        End If

                        ltyp = pubPlotLine(lIndex).ltyp

                        Select Case pubPlotLine(lIndex).col
                            Case 1
                                col = "red"
                            Case 2
                                col = "green"
                            Case 3
                                col = "blue"
                            Case 4
                                col = "cyan"
                            Case 5
                                col = "magenta"
                            Case 6
                                col = "yellow"
                            Case 7
                                col = "black"
                        End Select

                        ' The points attribute is left open here. Following members append their
                        ' points and the closing code below ends it.
                        Print(rec, "<polyline points='" & mgisPlotPoint_svg.u & "*" & mgisPlotPoint_svg.v & " " & mgisPlotPoint_svg2.u & "*" & mgisPlotPoint_svg2.v & " ")

                    Else
                        ' Multi-Linien-Mittel- und Endpunkte
                        lAnz = lAnz + 1
                        polAnz = polAnz + 1
                        ' Later members add only their end point, so the polyline takes each
                        ' member's start to be the previous member's end.
                        pI = pubPlotLine(lIndex).eID
                        If pubCRSMainTyp = enumCRStyp.CRStGeographic Then ' geogr.
                            ' SVG / Proj
                            xAux = pubPlotPoint(pI).x - pubLambda0
                            If xAux < -180 Then xAux = xAux + 360
                            If xAux > 180 Then xAux = xAux - 360
                            yAux = pubPlotPoint(pI).y
                            mgisPlotPoint_wgs84b = math2proj(kartoProj, xAux, yAux)
                            mgisPlotPoint_svg2 = proj2svg(mgisRahmenMin, mgisRahmenMax, mgisPlotPoint_wgs84b.x, mgisPlotPoint_wgs84b.y)
                        Else
                            mgisPlotPoint_svg2 = math2svg(mgisRahmenMin, mgisRahmenMax, pubPlotPoint(pI).x, pubPlotPoint(pI).y)
                        End If

                        ltyp = pubPlotLine(lIndex).ltyp

                        Select Case pubPlotLine(lIndex).col
                            Case 1
                                col = "red"
                            Case 2
                                col = "green"
                            Case 3
                                col = "blue"
                            Case 4
                                col = "cyan"
                            Case 5
                                col = "magenta"
                            Case 6
                                col = "yellow"
                            Case 7
                                col = "black"
                        End Select

                        Print(rec, mgisPlotPoint_svg2.u & "*" & mgisPlotPoint_svg2.v & " ")

                    End If

                    ' The element is closed once the point count reaches the run's lineCount. For
                    ' a run of 3 that happens at polAnz 4, on the third member, whose name and
                    ' colour the title and stroke then use.
                    If polAnz = lineCount Then
                        Print(rec, vbNewLine)

                        objname = xmlValue(pubPlotLine(lIndex).name)
                        ' Polylines are filled with the background colour, not with their stroke
                        ' colour.
                        Print(rec, "' style='stroke:" & col & "; fill:" & pubSVGback & "; stroke-width:1'>")
                        PrintLine(rec, "<title>" & objname & "</title>")
                        PrintLine(rec, "</polyline>")
                    End If

                End If

            End If
        Next

        ''''' PUNKTE
        pAnz = 0
        ' Points are exported after lines, so in the SVG's painting order circles lie over lines
        ' and areas.
        For pIndex = 1 To pubCountPoint
            If pubPlotPoint(pIndex).activ And pubPlotPoint(pIndex).vis And pubLayerOnOff(pubPlotPoint(pIndex).layer) Then
                pAnz = pAnz + 1
                If pubCRSMainTyp = enumCRStyp.CRStGeographic Then ' geogr.
                    ' SVG / Proj
                    xAux = pubPlotPoint(pIndex).x - pubLambda0
                    If xAux < -180 Then xAux = xAux + 360
                    If xAux > 180 Then xAux = xAux - 360
                    yAux = pubPlotPoint(pIndex).y
                    mgisPlotPoint_wgs84 = math2proj(kartoProj, xAux, yAux)
                    mgisPlotPoint_svg = proj2svg(mgisRahmenMin, mgisRahmenMax, mgisPlotPoint_wgs84.x, mgisPlotPoint_wgs84.y)
                Else
                    mgisPlotPoint_svg = math2svg(mgisRahmenMin, mgisRahmenMax, pubPlotPoint(pIndex).x, pubPlotPoint(pIndex).y)
                End If

                ' Sizes up to 10 become the radius directly. 31–39, 41–49 and 51–59 drop their
                ' tens (35 gives 5), and 101–199 give radius 4. Other sizes above 20 only show a
                ' message, and sizes 11 to 20 match no branch; in both cases pointsize keeps its
                ' previous value, which starts at 0.
                If pubPlotPoint(pIndex).size <= 10 Then
                    pointsize = pubPlotPoint(pIndex).size
                ElseIf pubPlotPoint(pIndex).size > 20 Then
                    If (pubPlotPoint(pIndex).size > 30) And (pubPlotPoint(pIndex).size <= 39) Then
                        pointsize = pubPlotPoint(pIndex).size - 30
                    ElseIf (pubPlotPoint(pIndex).size > 40) And (pubPlotPoint(pIndex).size <= 49) Then
                        pointsize = pubPlotPoint(pIndex).size - 40
                    ElseIf (pubPlotPoint(pIndex).size > 50) And (pubPlotPoint(pIndex).size <= 59) Then
                        pointsize = pubPlotPoint(pIndex).size - 50
                    ElseIf (pubPlotPoint(pIndex).size > 100) And (pubPlotPoint(pIndex).size <= 199) Then
                        pointsize = 4
                    Else
                        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                            MsgBox("Punkt: size nicht definiert!", MsgBoxStyle.Critical, "PlotPoint")
                        Else
                            MsgBox("Point: size not defined!", MsgBoxStyle.Critical, "PlotPoint")
                        End If
                    End If
                End If

                Select Case pubPlotPoint(pIndex).col
                    Case 1
                        col = "red"
                    Case 2
                        col = "green"
                    Case 3
                        col = "blue"
                    Case 4
                        col = "cyan"
                    Case 5
                        col = "magenta"
                    Case 6
                        col = "yellow"
                    Case 7
                        col = "black"
                End Select

                objname = xmlValue(pubPlotPoint(pIndex).name)

                PrintLine(rec, "<circle cx='" & mgisPlotPoint_svg.u & "' cy='" & mgisPlotPoint_svg.v & "' r='" & pointsize & "' style='fill:" & col & ";stroke:black'>")
                PrintLine(rec, "<title>" & objname & "</title>")
                PrintLine(rec, "</circle>")
            End If
        Next

        ''''' Pol-Symbol "Kreuz aus Strichen"

        If (pubCRSMainTyp = enumCRStyp.CRStGeographic) And (kartoProj >= 21) Then
            ' The cross is drawn from MittP and DeltaA, which only the polar branch computes. Its
            ' arms already lie in projected units, so they go straight to proj2svg.
            mgisPlotPoint_svg = proj2svg(mgisRahmenMin, mgisRahmenMax, MittP.x - DeltaA, MittP.y)
            mgisPlotPoint_svg2 = proj2svg(mgisRahmenMin, mgisRahmenMax, MittP.x + DeltaA, MittP.y)
            col = "black"
            objname = "Pol"
            PrintLine(rec, "<line x1='" & mgisPlotPoint_svg.u & "' y1='" & mgisPlotPoint_svg.v & "' x2='" & mgisPlotPoint_svg2.u & "' y2='" & mgisPlotPoint_svg2.v & "' style='stroke:" & col & "; stroke-width:1'>")
            PrintLine(rec, "<title>" & objname & "</title>")
            PrintLine(rec, "</line>")

            mgisPlotPoint_svg = proj2svg(mgisRahmenMin, mgisRahmenMax, MittP.x, MittP.y - DeltaA)
            mgisPlotPoint_svg2 = proj2svg(mgisRahmenMin, mgisRahmenMax, MittP.x, MittP.y + DeltaA)
            col = "black"
            objname = "Pol"
            PrintLine(rec, "<line x1='" & mgisPlotPoint_svg.u & "' y1='" & mgisPlotPoint_svg.v & "' x2='" & mgisPlotPoint_svg2.u & "' y2='" & mgisPlotPoint_svg2.v & "' style='stroke:" & col & "; stroke-width:1'>")
            PrintLine(rec, "<title>" & objname & "</title>")
            PrintLine(rec, "</line>")
        End If

        txtAnz = 0

        ' Text positions are shifted, wrapped and projected exactly like point coordinates. Labels
        ' are centred on that position by text-anchor middle.
        For pIndex = 1 To pubCountText
            If pubPlotText(pIndex).activ And pubPlotText(pIndex).vis And pubLayerOnOff(pubPlotText(pIndex).layer) Then
                txtAnz = txtAnz + 1
                If pubCRSMainTyp = enumCRStyp.CRStGeographic Then ' geogr.
                    ' SVG / Proj
                    xAux = pubPlotText(pIndex).x - pubLambda0
                    If xAux < -180 Then xAux = xAux + 360
                    If xAux > 180 Then xAux = xAux - 360
                    yAux = pubPlotText(pIndex).y
                    mgisPlotPoint_wgs84 = math2proj(kartoProj, xAux, yAux)
                    mgisPlotPoint_svg = proj2svg(mgisRahmenMin, mgisRahmenMax, mgisPlotPoint_wgs84.x, mgisPlotPoint_wgs84.y)
                Else
                    mgisPlotPoint_svg = math2svg(mgisRahmenMin, mgisRahmenMax, pubPlotText(pIndex).x, pubPlotText(pIndex).y)
                End If

                ' CInt rounds halves to the even integer, so size 10 with factor 1.25 gives 12.5
                ' and becomes 12.
                fontsize = CInt(pubPlotText(pIndex).size * pubSVGtextFactor)

                Select Case pubPlotText(pIndex).col
                    Case 1
                        col = "red"
                    Case 2
                        col = "green"
                    Case 3
                        col = "blue"
                    Case 4
                        col = "cyan"
                    Case 5
                        col = "magenta"
                    Case 6
                        col = "yellow"
                    Case 7
                        col = "black"
                End Select

                ' The label content comes from inhalt, passed through xmlValue, and goes on its
                ' own line between the text tags.
                objname = xmlValue(pubPlotText(pIndex).inhalt)
                PrintLine(rec, "<text x='" & mgisPlotPoint_svg.u & "' y='" & mgisPlotPoint_svg.v & "' fill='" & col & "' font-size='" & fontsize & "' font-family='Arial' text-anchor='middle'>")
                PrintLine(rec, objname)
                PrintLine(rec, "</text>")
            End If
        Next

        ' Zusatzinformation (disclaimer)
        PrintLine(rec, "<text x='11' y='21' fill='gray' font-size='10pt' font-family='Arial'>")
        ' The caption sits at a fixed position in the top-left and repeats the shortened
        ' configuration name from the header comment.
        PrintLine(rec, cfgFile.Substring(0, cfgFile.LastIndexOf(".") - 3) & " in Projection: " & pubKartenProj(kartoProj) & " / generated with JalreTra ")
        PrintLine(rec, "</text>")

        ' The temp file must be closed before it is reopened for reading under a new file number.
        FileClose(rec)

        rec = FreeFile()
        FileOpen(rec, tmpFile, OpenMode.Input)
        outRec = FreeFile()
        FileOpen(outRec, filename, OpenMode.Output)
        ' Each line read is copied to the target file after the replacements below, so the target
        ' starts out with the same lines in the same order.
        While Not EOF(rec)
            textAux = LineInput(rec)

            ' Numbers were formatted with the current culture and may carry a decimal comma, so x
            ' and y were separated by "*". This pass turns commas into points and "*" into the
            ' coordinate comma. Names and label texts were written by xmlValue, so they hold
            ' neither character.
            textAux = textAux.Replace(",", ".")
            PrintLine(outRec, textAux.Replace("*", ","))

        End While
        FileClose(rec)
        ' The temp file is deleted only after its handle is closed. The target stays open for the
        ' trailing script.
        Kill(tmpFile)

        ' The script is appended after the separator pass, so its text is not touched by the
        ' replacements. LoadHandler creates a Title object from the document with the argument 12,
        ' using code that Title.js must supply beside the SVG.
        PrintLine(outRec, "<script href='Title.js' />")
        PrintLine(outRec, "<script><![CDATA[")
        PrintLine(outRec, "function LoadHandler(event)")
        PrintLine(outRec, "{")
        PrintLine(outRec, "new Title(event.getTarget().getOwnerDocument(), 12);")
        PrintLine(outRec, "}")
        PrintLine(outRec, "]]></script>")

        ' Print adds no line break, so the file ends right after the closing svg tag.
        Print(outRec, "</svg>")
        FileClose(outRec)
        ' In this report the number of lines includes every polyline member, and the number in
        ' parentheses counts the polylines themselves.
        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            MsgBox("Punkte: " & pAnz & vbNewLine & "Linien: " & lAnz & " (" & mlAnz & ")" & vbNewLine & "Flächen: " & fAnz & vbNewLine & "Texte: " & txtAnz, MsgBoxStyle.Information, "Export-Ergebnis")
        Else
            MsgBox("Points: " & pAnz & vbNewLine & "Lines: " & lAnz & " (" & mlAnz & ")" & vbNewLine & "Areas: " & fAnz & vbNewLine & "Texts: " & txtAnz, MsgBoxStyle.Information, "Export Result")
        End If

        saveSVG = True

    End Function

End Module

' Writes the current drawing to a DXF text file as alternating group-code and value lines, one
' PrintLine per line, then shows how many entities were written. The header carries the drawing
' extents, the tables carry one line type and one layer per pubLayer entry, and the entity section
' takes points, lines, areas and texts in that order. Each coordinate goes through trafoOut before
' it is written. Lines that share a nonzero multi value take two passes: the first measures each
' run of consecutive lines, and the second joins each run into one POLYLINE and writes every other
' visible line as a LINE.
Option Strict Off
Option Explicit On
Imports System.Math

Partial Module ModuleDataExchange


    ''' <summary>
    ''' Builds the whole file in one forward pass over the shared pub* arrays, counting what it
    ''' writes, and returns True once the file is closed and the summary box has been shown.
    ''' </summary>
    Public Function saveDXF(ByVal filename As String) As Boolean
        Dim ihandle As Integer
        Dim I As Long
        Dim Lauf As Long
        Dim Lauf1 As Long
        Dim PunktzahlPkt As Long
        Dim PunktzahlLin, PunktLin As Long
        Dim PunktzahlFH As Long
        Dim PunktzahlText As Long
        Dim zlExtB As Long
        Dim SitMg As mgisCSMATH
        ' Scratch pair for transformed coordinates, reused all through the method: pkte(1) is a
        ' start or single point, pkte(2) an end point, and index 0 is never read.
        Dim pkte(2) As mgisPOINTXY
        Dim ok As Boolean
        ' Holds the length of each run of multi lines found by the first line pass, in slots 1 to
        ' the number of runs; the second pass reads these lengths back in the same order.
        Dim indAtrMl() As Long
        Dim naDXF As String
        Dim PunktX, PunktY As String
        Dim d As Long
        Dim heute As Date
        Dim zeit As Date
        Dim zeitP As String
        ' ringSchluss counts runs, akRing holds the multi value of the run being measured, and
        ' akMultiFLat holds the current run length in the first pass and the expected vertex count
        ' in the second.
        Dim ringSchluss As Long
        Dim akAnzPkt As Long
        Dim sumMultiPkt As Long
        Dim akRing As Long
        Dim maxMPolLin As Long
        Dim nPolicheck As Long
        Dim akMultiFLat As Long
        Dim obRing As Boolean
        Dim aID, eID As Integer
        Dim ltyp1 As Integer
        Dim ftyp As Integer
        ' There is at most one run per line, so the slots up to the run count fit as long as the
        ' size is at least pubCountLine.
        ReDim indAtrMl(Max2(pubCountMultiPoint, Max2(pubCountLine, Max2(pubCountMultiLine, pubCountMultiArea))))
        ok = False

        'Tagesdatum einstellen
        heute = Today.Date
        ' Day and month are written without zero padding, unlike the time below, which pads hours,
        ' minutes and seconds to two digits each.
        naDXF = CStr(heute.Day) & "." & CStr(heute.Month) & "." & CStr(heute.Year)

        'Zeit einsetzen
        zeit = Now
        zeitP = Format(zeit.Hour, "00") & ":" & Format(zeit.Minute, "00") & ":" & Format(zeit.Second, "00")

        'Datei anlegen
        ihandle = FreeFile()
        ' Output mode creates the file, or empties it if it already exists.
        FileOpen(ihandle, filename, OpenMode.Output)

        '1.Transformation der min und max Daten auf geografische Koordinaten
        SitMg.xmin = pubMat.xmin
        SitMg.ymin = pubMat.ymin
        SitMg.xmax = pubMat.xmax
        SitMg.ymax = pubMat.ymax
        pkte(1) = trafoOut(SitMg.xmin, SitMg.ymin)
        pkte(2) = trafoOut(SitMg.xmax, SitMg.ymax)

        'Header
        PrintLine(ihandle, "999")
        ' cfgFile must contain a dot: otherwise LastIndexOf returns -1 and Substring throws before
        ' anything else is written.
        PrintLine(ihandle, "DXF created by JalreTra  at " & naDXF & " at " & zeitP & " from Data Set " & cfgFile.Substring(0, cfgFile.LastIndexOf(".")))
        PrintLine(ihandle, " 0")
        PrintLine(ihandle, "SECTION")
        PrintLine(ihandle, " 2")
        PrintLine(ihandle, "HEADER")
        PrintLine(ihandle, " 9")
        PrintLine(ihandle, "$ACADVER")
        PrintLine(ihandle, " 1")
        PrintLine(ihandle, "AC1006")
        PrintLine(ihandle, " 9")
        PrintLine(ihandle, "$INSBASE")
        PrintLine(ihandle, " 10")
        PrintLine(ihandle, "0.0")
        PrintLine(ihandle, " 20")
        PrintLine(ihandle, "0.0")
        PrintLine(ihandle, " 30")
        PrintLine(ihandle, "0.0")
        PrintLine(ihandle, " 9")
        PrintLine(ihandle, "$EXTMIN")
        PrintLine(ihandle, " 10")
        ' Extents use three decimals and entities use six; the comma is replaced so that a locale
        ' with a comma decimal separator still yields the dot that DXF needs.
        PrintLine(ihandle, Replace(Format(pkte(1).x, "#######0.000"), ",", "."))
        PrintLine(ihandle, " 20")
        PrintLine(ihandle, Replace(Format(pkte(1).y, "#######0.000"), ",", "."))
        PrintLine(ihandle, " 9")
        PrintLine(ihandle, "$EXTMAX")
        PrintLine(ihandle, " 10")
        PrintLine(ihandle, Replace(Format(pkte(2).x, "#######0.000"), ",", "."))
        PrintLine(ihandle, " 20")
        PrintLine(ihandle, Replace(Format(pkte(2).y, "#######0.000"), ",", "."))
        PrintLine(ihandle, " 0")
        PrintLine(ihandle, "ENDSEC")
        'Tabellen-Block
        PrintLine(ihandle, " 0")
        PrintLine(ihandle, "SECTION")
        PrintLine(ihandle, " 2")
        PrintLine(ihandle, "TABLES")
        ' Defines a single line type, AUSGEZOGEN, and every layer below refers to it by name.
        PrintLine(ihandle, " 0")
        PrintLine(ihandle, "TABLE")
        PrintLine(ihandle, " 2")
        PrintLine(ihandle, "LTYPE")
        PrintLine(ihandle, " 70")
        PrintLine(ihandle, "1")
        PrintLine(ihandle, " 0")
        PrintLine(ihandle, "LTYPE")
        PrintLine(ihandle, " 2")
        PrintLine(ihandle, "AUSGEZOGEN")
        PrintLine(ihandle, " 70")
        PrintLine(ihandle, "64")
        PrintLine(ihandle, " 3")
        PrintLine(ihandle, "Ausgezogene Linie")
        PrintLine(ihandle, " 72")
        PrintLine(ihandle, "65")
        PrintLine(ihandle, " 73")
        PrintLine(ihandle, "0")
        PrintLine(ihandle, " 40")
        PrintLine(ihandle, "0.0")
        PrintLine(ihandle, " 0")
        PrintLine(ihandle, "ENDTAB")
        PrintLine(ihandle, " 0")
        PrintLine(ihandle, "TABLE")
        PrintLine(ihandle, " 2")
        PrintLine(ihandle, "LAYER")
        PrintLine(ihandle, " 70")
        PrintLine(ihandle, "9")
        ' Layer 0 is always written, with colour 7, because the VERTEX and SEQEND records below
        ' put some of their parts on layer 0.
        PrintLine(ihandle, " 0")
        PrintLine(ihandle, "LAYER")
        PrintLine(ihandle, " 2")
        PrintLine(ihandle, "0")
        PrintLine(ihandle, " 70")
        PrintLine(ihandle, "0")
        PrintLine(ihandle, " 62")
        PrintLine(ihandle, "7")
        PrintLine(ihandle, " 6")
        PrintLine(ihandle, "AUSGEZOGEN")
        PrintLine(ihandle, " 0")
        ' Each entity looks up its layer name with its layer index into pubLayer, so every index
        ' used below must lie between 1 and pubCountLayer.
        For I = 1 To pubCountLayer
            PrintLine(ihandle, "LAYER")
            PrintLine(ihandle, " 2")
            PrintLine(ihandle, pubLayer(I))
            PrintLine(ihandle, " 70")
            PrintLine(ihandle, "0")
            PrintLine(ihandle, " 62")
            PrintLine(ihandle, "3")
            PrintLine(ihandle, " 6")
            PrintLine(ihandle, "AUSGEZOGEN")
            PrintLine(ihandle, " 0")
        Next I
        PrintLine(ihandle, "ENDTAB")
        PrintLine(ihandle, " 0")
        PrintLine(ihandle, "ENDSEC")
        'Entity-Block
        PrintLine(ihandle, " 0")
        PrintLine(ihandle, "SECTION")
        PrintLine(ihandle, " 2")
        PrintLine(ihandle, "ENTITIES")
        PrintLine(ihandle, " 0")
        PrintLine(ihandle, "ENDSEC")
        PrintLine(ihandle, " 0")
        PrintLine(ihandle, "SECTION")
        PrintLine(ihandle, " 2")
        PrintLine(ihandle, "ENTITIES")
        ' Every entity below ends with a " 0" line, so the next entity name, or the closing
        ' ENDSEC, always follows a 0 group code.
        PrintLine(ihandle, " 0")
        'Punkte
        PunktzahlPkt = 0
        For I = 1 To pubCountPoint
            If pubPlotPoint(I).activ And pubPlotPoint(I).vis Then
                PunktzahlPkt = PunktzahlPkt + 1
                pkte(1) = trafoOut(pubPlotPoint(I).x, pubPlotPoint(I).y)
                PrintLine(ihandle, "POINT")
                PrintLine(ihandle, " 8")
                PrintLine(ihandle, pubLayer(pubPlotPoint(I).layer))
                PrintLine(ihandle, " 100")
                PrintLine(ihandle, "AcDbPoint")
                PrintLine(ihandle, " 999")
                PrintLine(ihandle, "Punkt " & pubPlotPoint(I).ID)
                PrintLine(ihandle, " 10")
                ' Each coordinate is formatted with six decimals, and its comma is then turned
                ' into a dot as in the header.
                PunktX = Format(pkte(1).x, "0.000000")

                PunktX = Replace(PunktX, ",", ".")
                PrintLine(ihandle, PunktX)
                PrintLine(ihandle, " 20")
                PunktY = Format(pkte(1).y, "0.000000")
                PunktY = Replace(PunktY, ",", ".")
                PrintLine(ihandle, PunktY)
                PrintLine(ihandle, " 30")
                ' The z group is filled from a constant string through the same formatting and
                ' replacement, not from the point.
                PunktY = Format("0.000000", "0.000000")
                PunktY = Replace(PunktY, ",", ".")
                PrintLine(ihandle, PunktY)
                PrintLine(ihandle, " 0")
            End If
        Next I

        'Linien
        akRing = -1
        ringSchluss = 0
        akMultiFLat = 0
        For Lauf = 1 To pubCountLine
            d = pubPlotLine(Lauf).attr
            If Not pubPlotData(d).multi = 0 And pubPlotLine(Lauf).activ And pubPlotLine(Lauf).vis Then
                nPolicheck = pubPlotData(d).multi
                ' A change of multi value starts a new run; the test for zero never holds here,
                ' because the enclosing If already excludes zero.
                If (Not (nPolicheck = akRing)) Or nPolicheck = 0 Then
                    'neuer multipol
                    If Not (Lauf = 1) Then indAtrMl(ringSchluss) = akMultiFLat
                    akRing = nPolicheck
                    akMultiFLat = 1
                    ringSchluss = ringSchluss + 1
                Else
                    akMultiFLat = akMultiFLat + 1
                End If
            End If
        Next Lauf
        ' Saves the last open run; if no line qualifies, ringSchluss stays 0, maxMPolLin is 0 and
        ' the second pass never starts a run.
        indAtrMl(ringSchluss) = akMultiFLat
        maxMPolLin = ringSchluss
        akRing = -1
        ringSchluss = 0
        akMultiFLat = 0

        ' sumMultiPkt is the number of qualifying lines covered by the runs started so far;
        ' akAnzPkt counts the qualifying lines seen so far.
        sumMultiPkt = 0
        akAnzPkt = 0
        '    '/**Zug***/
        PunktzahlLin = 0
        PunktLin = 0

        ' Second pass. It must see the lines in the same order and with the same activ/vis/multi
        ' filter as the first pass, or the run boundaries will not line up. A hidden line is passed
        ' over without ending the run it stands in.
        For Lauf = 1 To pubCountLine
            d = pubPlotLine(Lauf).attr
            nPolicheck = pubPlotData(d).multi
            If (Not pubPlotData(d).multi = 0) And pubPlotLine(Lauf).activ And pubPlotLine(Lauf).vis Then
                akAnzPkt = akAnzPkt + 1
                If (akAnzPkt > sumMultiPkt) And (ringSchluss < maxMPolLin) Then
                    'neuer ring
                    ringSchluss = ringSchluss + 1
                    ' The expected vertex count is the run length plus one, because n chained
                    ' lines have n+1 end points; for a run of 3 that gives 4.
                    akMultiFLat = indAtrMl(ringSchluss) + 1
                    sumMultiPkt = sumMultiPkt + indAtrMl(ringSchluss)
                    obRing = True
                Else
                    obRing = False
                End If
            ElseIf pubPlotLine(Lauf).vis Then
                akMultiFLat = 1
            End If
            '
            If akMultiFLat = 1 Then
                If pubPlotLine(Lauf).activ And pubPlotLine(Lauf).vis Then
                    PunktzahlLin = PunktzahlLin + 1
                    ' aID and eID are indices into pubPlotPoint, and the points they name supply
                    ' the two ends.
                    aID = pubPlotLine(Lauf).aID
                    eID = pubPlotLine(Lauf).eID
                    ltyp1 = pubPlotLine(Lauf).ltyp
                    pkte(1) = trafoOut(pubPlotPoint(aID).x, pubPlotPoint(aID).y)
                    pkte(2) = trafoOut(pubPlotPoint(eID).x, pubPlotPoint(eID).y)
                    PrintLine(ihandle, "LINE")
                    PrintLine(ihandle, " 8")
                    PrintLine(ihandle, pubLayer(pubPlotLine(Lauf).layer))
                    PrintLine(ihandle, " 100")
                    PrintLine(ihandle, "AcDbLine")
                    PrintLine(ihandle, " 999")
                    PrintLine(ihandle, "Linie " & aID & "-" & eID)
                    PrintLine(ihandle, " 10")
                    PunktX = Format(pkte(1).x, "0.000000")
                    PunktX = Replace(PunktX, ",", ".")
                    PrintLine(ihandle, PunktX)
                    PrintLine(ihandle, " 20")
                    PunktY = Format(pkte(1).y, "0.000000")
                    PunktY = Replace(PunktY, ",", ".")
                    PrintLine(ihandle, PunktY)
                    PrintLine(ihandle, " 30")
                    PunktY = Format("0.000000", "0.000000")
                    PunktY = Replace(PunktY, ",", ".")
                    PrintLine(ihandle, PunktY)
                    PrintLine(ihandle, " 11")
                    PunktX = Format(pkte(2).x, "0.000000")
                    PunktX = Replace(PunktX, ",", ".")
                    PrintLine(ihandle, PunktX)
                    PrintLine(ihandle, " 21")
                    PunktY = Format(pkte(2).y, "0.000000")
                    PunktY = Replace(PunktY, ",", ".")
                    PrintLine(ihandle, PunktY)
                    PrintLine(ihandle, " 31")
                    PunktY = Format("0.000000", "0.000000")
                    PunktY = Replace(PunktY, ",", ".")
                    PrintLine(ihandle, PunktY)
                    PrintLine(ihandle, " 0")
                End If
            Else
                'zu diesem Multi gehörender Zug
                If pubPlotLine(Lauf).activ And pubPlotLine(Lauf).vis Then
                    ' At the start of a run, a POLYLINE header is written with the flag 66=1 to
                    ' show that VERTEX records follow, and then both end points of the first line.
                    If obRing Then
                        PunktzahlLin = PunktzahlLin + 1
                        PunktLin = PunktLin + 1
                        ' zlExtB counts the vertices written for the current polyline, and is also
                        ' used as the number in the vertex's 999 comment.
                        zlExtB = 2
                        PrintLine(ihandle, "POLYLINE")
                        ' The handles EF, 106, 10A and 10B are fixed strings, repeated for every
                        ' polyline and vertex.
                        PrintLine(ihandle, "   5")
                        PrintLine(ihandle, "EF")
                        PrintLine(ihandle, " 8")
                        PrintLine(ihandle, pubLayer(pubPlotLine(Lauf).layer))
                        PrintLine(ihandle, " 66")
                        PrintLine(ihandle, "1")
                        PrintLine(ihandle, " 10")
                        PrintLine(ihandle, "0.0")
                        PrintLine(ihandle, " 20")
                        PrintLine(ihandle, "0.0")
                        PrintLine(ihandle, " 30")
                        PrintLine(ihandle, "0.0")
                        PrintLine(ihandle, " 0")
                        aID = pubPlotLine(Lauf).aID
                        eID = pubPlotLine(Lauf).eID
                        ltyp1 = pubPlotLine(Lauf).ltyp
                        pkte(1) = trafoOut(pubPlotPoint(aID).x, pubPlotPoint(aID).y)
                        pkte(2) = trafoOut(pubPlotPoint(eID).x, pubPlotPoint(eID).y)
                        ' The first vertex goes on layer 0, while the second and later vertices go
                        ' on the line's own layer.
                        PrintLine(ihandle, "VERTEX")
                        PrintLine(ihandle, " 5")
                        PrintLine(ihandle, "106")
                        PrintLine(ihandle, " 8")
                        PrintLine(ihandle, "0")
                        PrintLine(ihandle, " 999")
                        PrintLine(ihandle, "Punkt " & 1)
                        PrintLine(ihandle, " 10")
                        PunktX = Format(pkte(1).x, "0.000000")
                        PunktX = Replace(PunktX, ",", ".")
                        PrintLine(ihandle, PunktX)
                        PrintLine(ihandle, " 20")
                        PunktY = Format(pkte(1).y, "0.000000")
                        PunktY = Replace(PunktY, ",", ".")
                        PrintLine(ihandle, PunktY)
                        PrintLine(ihandle, " 30")
                        PunktY = Format("0.000000", "0.000000")
                        PunktY = Replace(PunktY, ",", ".")
                        PrintLine(ihandle, PunktY)
                        PrintLine(ihandle, " 0")
                        PrintLine(ihandle, "VERTEX")
                        PrintLine(ihandle, " 5")
                        PrintLine(ihandle, "106")
                        PrintLine(ihandle, " 8")
                        PrintLine(ihandle, pubLayer(pubPlotLine(Lauf).layer))
                        PrintLine(ihandle, " 999")
                        PrintLine(ihandle, "Punkt " & 2)
                        PrintLine(ihandle, " 10")
                        PunktX = Format(pkte(2).x, "0.000000")
                        PunktX = Replace(PunktX, ",", ".")
                        PrintLine(ihandle, PunktX)
                        PrintLine(ihandle, " 20")
                        PunktY = Format(pkte(2).y, "0.000000")
                        PunktY = Replace(PunktY, ",", ".")
                        PrintLine(ihandle, PunktY)
                        PrintLine(ihandle, " 30")
                        PunktY = Format("0.000000", "0.000000")
                        PunktY = Replace(PunktY, ",", ".")
                        PrintLine(ihandle, PunktY)
                        PrintLine(ihandle, " 0")
                    Else
                        'weitere Punktzugweiten
                        PunktzahlLin = PunktzahlLin + 1
                        zlExtB = zlExtB + 1
                        eID = pubPlotLine(Lauf).eID
                        ltyp1 = pubPlotLine(Lauf).ltyp
                        pkte(1) = trafoOut(pubPlotPoint(eID).x, pubPlotPoint(eID).y)
                        PrintLine(ihandle, "VERTEX")
                        PrintLine(ihandle, " 5")
                        PrintLine(ihandle, "106")
                        PrintLine(ihandle, " 8")
                        PrintLine(ihandle, pubLayer(pubPlotLine(Lauf).layer))
                        PrintLine(ihandle, " 999")
                        PrintLine(ihandle, "Punkt " & zlExtB)
                        PrintLine(ihandle, " 10")
                        PunktX = Format(pkte(1).x, "0.000000")
                        PunktX = Replace(PunktX, ",", ".")
                        PrintLine(ihandle, PunktX)
                        PrintLine(ihandle, " 20")
                        PunktY = Format(pkte(1).y, "0.000000")
                        PunktY = Replace(PunktY, ",", ".")
                        PrintLine(ihandle, PunktY)
                        PrintLine(ihandle, " 30")
                        PunktY = Format("0.000000", "0.000000")
                        PunktY = Replace(PunktY, ",", ".")
                        PrintLine(ihandle, PunktY)
                        PrintLine(ihandle, " 0")
                    End If
                    ' The polyline closes once the vertex count reaches run length plus one. With
                    ' a run of 3, zlExtB goes 2, 3, 4, and SEQEND follows the third line.
                    If zlExtB = akMultiFLat Then
                        PrintLine(ihandle, "SEQEND")
                        PrintLine(ihandle, " 5")
                        PrintLine(ihandle, "10B")
                        PrintLine(ihandle, " 8")
                        PrintLine(ihandle, "0")
                        PrintLine(ihandle, " 0")
                    End If


                End If
            End If
        Next Lauf
        '    '/**Flaechen**/
        PunktzahlFH = 0
        For Lauf = 1 To pubCountArea
            If pubPlotArea(Lauf).activ And pubPlotArea(Lauf).vis Then
                PunktzahlFH = PunktzahlFH + 1
                ftyp = pubPlotArea(Lauf).atyp
                PrintLine(ihandle, "POLYLINE")
                PrintLine(ihandle, "   5")
                PrintLine(ihandle, "EF")
                PrintLine(ihandle, " 8")
                PrintLine(ihandle, pubLayer(pubPlotArea(Lauf).layer))
                PrintLine(ihandle, " 66")
                PrintLine(ihandle, "1")
                PrintLine(ihandle, " 10")
                PrintLine(ihandle, "0.0")
                PrintLine(ihandle, " 20")
                PrintLine(ihandle, "0.0")
                PrintLine(ihandle, " 30")
                PrintLine(ihandle, "0.0")
                PrintLine(ihandle, " 0")
                ' Writes vertices pIDS(1) to pIDS(pIDS(0)), then pIDS(1) again to close the
                ' ring. With pIDS(0) = 4 that is points 1 to 4 plus the closing point, 5 vertices
                ' in all. If pIDS(0) is 0, only the closing vertex is written.
                For Lauf1 = 1 To pubPlotArea(Lauf).pIDS(0)
                    ' pubImpAreaPoints(1) is used as scratch, so this export overwrites that
                    ' shared slot with the last point it handled.
                    pubImpAreaPoints(1).ID = pubPlotArea(Lauf).pIDS(Lauf1)
                    pubImpAreaPoints(1).x = pubPlotPoint(pubImpAreaPoints(1).ID).x
                    pubImpAreaPoints(1).y = pubPlotPoint(pubImpAreaPoints(1).ID).y
                    pkte(1) = trafoOut(pubImpAreaPoints(1).x, pubImpAreaPoints(1).y)
                    PrintLine(ihandle, "VERTEX")
                    PrintLine(ihandle, " 5")
                    PrintLine(ihandle, "106")
                    PrintLine(ihandle, " 8")
                    PrintLine(ihandle, pubLayer(pubPlotArea(Lauf).layer))
                    PrintLine(ihandle, " 999")
                    PrintLine(ihandle, "Punkt " & Lauf1)
                    PrintLine(ihandle, " 10")
                    PunktX = Format(pkte(1).x, "0.000000")
                    PunktX = Replace(PunktX, ",", ".")
                    PrintLine(ihandle, PunktX)
                    PrintLine(ihandle, " 20")
                    PunktY = Format(pkte(1).y, "0.000000")
                    PunktY = Replace(PunktY, ",", ".")
                    PrintLine(ihandle, PunktY)
                    PrintLine(ihandle, " 30")
                    PunktY = Format("0.000000", "0.000000")
                    PunktY = Replace(PunktY, ",", ".")
                    PrintLine(ihandle, PunktY)
                    PrintLine(ihandle, " 0")
                Next Lauf1
                ' The closing vertex repeats pIDS(1), so pIDS(1) is read even when pIDS(0) is 0.
                pubImpAreaPoints(1).ID = pubPlotArea(Lauf).pIDS(1)
                pubImpAreaPoints(1).x = pubPlotPoint(pubImpAreaPoints(1).ID).x
                pubImpAreaPoints(1).y = pubPlotPoint(pubImpAreaPoints(1).ID).y
                pkte(1) = trafoOut(pubImpAreaPoints(1).x, pubImpAreaPoints(1).y)
                PrintLine(ihandle, "VERTEX")
                PrintLine(ihandle, " 5")
                PrintLine(ihandle, "10A")
                PrintLine(ihandle, " 8")
                PrintLine(ihandle, pubLayer(pubPlotArea(Lauf).layer))
                PrintLine(ihandle, " 999")
                PrintLine(ihandle, "Punkt " & 1 & " (Ringschluss)")
                PrintLine(ihandle, " 10")
                PunktX = Format(pkte(1).x, "0.000000")
                PunktX = Replace(PunktX, ",", ".")
                PrintLine(ihandle, PunktX)
                PrintLine(ihandle, " 20")
                PunktY = Format(pkte(1).y, "0.000000")
                PunktY = Replace(PunktY, ",", ".")
                PrintLine(ihandle, PunktY)
                PrintLine(ihandle, " 30")
                PunktY = Format("0.000000", "0.000000")
                PunktY = Replace(PunktY, ",", ".")
                PrintLine(ihandle, PunktY)
                PrintLine(ihandle, " 0")
                ' SEQEND ends the vertex list that the 66=1 flag in this area's POLYLINE header
                ' opened.
                PrintLine(ihandle, "SEQEND")
                PrintLine(ihandle, " 5")
                PrintLine(ihandle, "10B")
                PrintLine(ihandle, " 8")
                PrintLine(ihandle, "0")
                PrintLine(ihandle, " 0")
            End If
        Next Lauf
        '    '/**Punkttext**/
        PunktzahlText = 0
        For Lauf = 1 To pubCountText
            If pubPlotText(Lauf).activ And pubPlotText(Lauf).vis Then
                PunktzahlText = PunktzahlText + 1
                pkte(1) = trafoOut(pubPlotText(Lauf).x, pubPlotText(Lauf).y)
                PrintLine(ihandle, "TEXT")
                PrintLine(ihandle, " 8")
                PrintLine(ihandle, pubLayer(pubPlotText(Lauf).layer))
                PrintLine(ihandle, " 100")
                PrintLine(ihandle, "AcDbText")
                PrintLine(ihandle, " 999")
                PrintLine(ihandle, "Text " & pubPlotText(Lauf).ID)
                PrintLine(ihandle, " 10")
                PunktX = Format(pkte(1).x, "0.000000")
                PunktX = Replace(PunktX, ",", ".")
                PrintLine(ihandle, PunktX)
                PrintLine(ihandle, " 20")
                PunktY = Format(pkte(1).y, "0.000000")
                PunktY = Replace(PunktY, ",", ".")
                PrintLine(ihandle, PunktY)
                PrintLine(ihandle, " 30")
                PunktY = Format("0.000000", "0.000000")
                PunktY = Replace(PunktY, ",", ".")
                PrintLine(ihandle, PunktY)
                PrintLine(ihandle, " 40")
                ' Text height is one hundredth of the height of the untransformed pubMat extent;
                ' for example, ymin 0 and ymax 500 give 5.000000.
                PunktY = Format((pubMat.ymax - pubMat.ymin) / 100, "0.000000")
                PunktY = Replace(PunktY, ",", ".")
                PrintLine(ihandle, PunktY)
                PrintLine(ihandle, " 1")
                ' The content is written as it stands, on a single value line.
                PrintLine(ihandle, pubPlotText(Lauf).inhalt)
                PrintLine(ihandle, " 0")
            End If
        Next Lauf
        'Entity-Block Ende
        PrintLine(ihandle, "ENDSEC")
        PrintLine(ihandle, " 0")
        PrintLine(ihandle, "EOF")
        FileClose(ihandle)
        ' The summary counts written points, line segments with the number of polylines in
        ' brackets, areas and texts, in German or in English.
        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            MsgBox("Punkte: " & PunktzahlPkt & vbNewLine _
                       & "Linien: " & PunktzahlLin & " (" & PunktLin & ")" & vbNewLine _
                       & "Flächen: " & PunktzahlFH & vbNewLine _
                       & "Texte: " & PunktzahlText, MsgBoxStyle.Information, "Export-Ergebnis")
        Else
            MsgBox("Points: " & PunktzahlPkt & vbNewLine _
                       & "Lines: " & PunktzahlLin & " (" & PunktLin & ")" & vbNewLine _
                       & "Areas: " & PunktzahlFH & vbNewLine _
                       & "Texts: " & PunktzahlText, MsgBoxStyle.Information, "Export Result")
        End If
        ' True is returned on every path that reaches this point.
        Return True

    End Function
End Module

' Writes the features of one class as an ESRI shapefile pair: the .shp holds the geometry and the
' .shx holds the index. It then has saveDBaseUsingNonQuery write the matching .dbf attribute
' table. saveShape reads the shared pubPlot* arrays and pubPlotData in two passes. The first pass
' counts the selected, active items, so that the file lengths can go into the headers before any
' record is written. The second pass writes the records. Every number goes through
' writeBytesFromLng or writeBytesFromDbl: file codes, lengths and record headers are big-endian,
' and shape content is little-endian, as the shapefile format requires.
Option Strict Off
Option Explicit On
Imports System.IO
Partial Module ModuleDataExchange


    ''' <summary>
    ''' vector export of features with class number (cls) in ESRI shape format (.shp + .shx), 
    ''' attribute data export copes to DBase format (.dbf) using saveDBaseUsingNonQuery()
    ''' </summary>
    Public Function saveShape(ByVal filename As String, ByVal cls As Integer) As Boolean
        Dim blnWrite As Boolean
        Dim strShapeFile As String
        Dim strIndexFile As String
        Dim strDBaseFile As String
        Dim lngGeomType As Integer
        Dim fsShape As FileStream
        Dim bwShape As BinaryWriter
        Dim fsIndex As FileStream
        Dim bwIndex As BinaryWriter
        Dim littleEndian As Boolean
        ' All lengths and offsets here are counted in 16-bit words, as the shapefile header and
        ' index expect. lngFileLenShape holds the current .shp offset in words.
        Dim lngFileLen As Long
        Dim lngFileLenShape As Long
        Dim lngFileLenIndex As Long
        ' lngRecCountPT, lngRecCountPL and lngRecCountPA each hold the summed size in words of all
        ' records of that geometry, with record headers included.
        Dim lngRecCountPT As Long
        Dim lngRecCountPL As Long
        Dim lngRecCountPA As Long
        Dim lngCountPartsPT As Long
        Dim lngCountPartsPL As Long
        Dim lngCountFeatPL As Long
        Dim lngCountPartsPA As Long
        Dim lngCountFeatPA As Long
        Dim lngCountXYPA As Long
        Dim lngCountInnerPA As Long
        Dim lngCountParts As Long
        Dim lngCountPoints As Long
        Dim lngCountSegs As Long
        Dim lngCountXY As Long
        Dim lngAnlClass As Long
        Dim lngAnlClassOld As Long
        Dim lngAnlClassP, lngAnlClassPOld As Long
        Dim lngAnlClassPNext As Long
        Dim lngFlaeIDPNext As Long
        Dim lngFIDmax As Long
        Dim lngFIDlast As Long
        Dim udtMBR As mgisCSMATH
        Dim udtMBRpt As mgisCSMATH
        Dim udtWGS(2) As mgisPOINTXY
        Dim FeatType As Long
        Dim recordLenPT As Long
        Dim recordLenPL As Long
        Dim recordLenPA As Long
        ' X holds a pubPlotData index in most loops and a pubPlotPoint index in the ring loop.
        Dim X, Y, lngAttrP, ii, jj, kk As Long
        Dim intCountParts As Integer
        Dim validMBR As Boolean

        Dim lngPartsArray(pubSHPdimParts + 1) As Integer
        ' Per area index, this holds the start offset of that area's ring within its feature's
        ' point list.
        Dim lngPointsArray(pubSHPdimPoints + 1) As Long
        ' For lines, this holds each feature's segment count, indexed by feature number. For
        ' areas, it is indexed by area index: a feature's first area holds the feature's ring
        ' count, and each following ring holds 0. Its upper bound is the largest of the four
        ' counts named.
        Dim lngFIDStartAtPart(CInt(max2(pubCountMultiPoint, max2(pubCountLine, max2(pubCountMultiLine, pubCountMultiArea))))) As Long 'Zeiger in DS zu FeatureID, wo neuer Part beginnt

        ' Stays False only if an exception ends the function early. Every normal path, including
        ' an unsupported geometry type, returns True.
        saveShape = False

        strShapeFile = filename
        ' filename must contain a dot. With none, LastIndexOf gives -1 and Substring throws. The
        ' companion files share everything before the last dot, so roads.shp gives roads.shx and
        ' roads.dbf.
        strIndexFile = filename.Substring(0, filename.LastIndexOf(".")) & ".shx"
        strDBaseFile = filename.Substring(0, filename.LastIndexOf(".")) & ".dbf"

        ' grtyp selects the geometry: 1 is point, 2 is line and 3 is polygon.
        lngGeomType = pubDataSchema(cls).grtyp

        ' The first pass only counts, because the header lengths come before all records and must
        ' be known before writing.
        If lngGeomType = 1 Then 'Point
            lngCountPartsPT = 0
            For ii = 1 To pubCountPoint
                X = pubPlotPoint(ii).attr
                If pubPlotData(X).cls = cls And pubPlotPoint(ii).activ = True Then 'Klassenselektion und Aktivst
                    lngCountPartsPT = lngCountPartsPT + 1
                End If
            Next ii
        ElseIf lngGeomType = 2 Then 'Line
            lngCountPartsPL = 0
            lngCountFeatPL = 0
            lngAnlClassOld = -1
            For ii = 1 To pubCountLine
                X = pubPlotLine(ii).attr
                If pubPlotData(X).cls = cls And pubPlotLine(ii).activ = True Then 'Klassenselektion und Aktivst
                    lngCountPartsPL = lngCountPartsPL + 1
                    lngAnlClass = pubPlotData(X).multi
                    ' A new line feature starts when multi changes between consecutive selected
                    ' lines, or whenever multi is 0, so lines with multi 0 are never joined.
                    ' Example: multi values 4, 4, 0, 0, 7 give features {4,4}, {0}, {0}, {7},
                    ' which is 5 parts in 4 features.
                    If lngAnlClass <> lngAnlClassOld Or lngAnlClass = 0 Then 'Feature-Anfang
                        lngCountFeatPL = lngCountFeatPL + 1
                        lngAnlClassOld = pubPlotData(X).multi
                    End If
                End If
            Next ii
        ElseIf lngGeomType = 3 Then 'Polygon
            lngCountPartsPA = 0
            lngCountFeatPA = 0
            lngAnlClassOld = -1
            For ii = 1 To pubCountArea
                X = pubPlotArea(ii).attr
                If pubPlotData(X).cls = cls And pubPlotArea(ii).activ = True Then 'Klassenselektion und Aktivst
                    lngCountPartsPA = lngCountPartsPA + 1
                    ' Polygons are grouped by multi2 only, and a value of 0 gets no special
                    ' treatment here.
                    If pubPlotData(X).multi2 <> lngAnlClassOld Then 'Feature-Anfang
                        lngCountFeatPA = lngCountFeatPA + 1
                        lngAnlClassOld = pubPlotData(X).multi2
                    End If
                End If
            Next ii
        End If

        ' Each point record is 4 header words plus 10 content words: the shape type and two
        ' doubles.
        lngRecCountPT = lngCountPartsPT * 14
        ' Each line feature takes 28 fixed words: 4 header, 2 type, 16 box, 2 part count, 2 point
        ' count and 2 for its single part index. Each point adds 8 words. A feature of n segments
        ' has n + 1 points, so the points sum to parts + features. Example: one feature of 3
        ' segments gives 28 + 4 * 8 = 60 words.
        lngRecCountPL = lngCountFeatPL * 28 + (lngCountPartsPL + lngCountFeatPL) * 8

        lngCountXYPA = 0
        ' The sum runs for every geometry type but is only used in the polygon length. Each ring
        ' is written closed, its first point repeated at its end, hence the + 1.
        For ii = 1 To pubCountArea 'im Shape je äußerem Polygon AUCH die innenliegenden PolygonPunkte usw.
            X = pubPlotArea(ii).attr
            If pubPlotData(X).cls = cls And pubPlotArea(ii).activ = True Then 'Klassenselektion und Aktivst
                lngCountXYPA = lngCountXYPA + pubPlotArea(ii).pIDS(0) + 1
            End If
        Next ii
        ' Each ring after a feature's first needs its own 2-word part index. The first ring's
        ' index is already inside the 28 fixed words.
        lngCountInnerPA = lngCountPartsPA - lngCountFeatPA
        lngRecCountPA = lngCountFeatPA * 28 + lngCountInnerPA * 2 + lngCountXYPA * 8

        ' File lengths include the 50-word (100-byte) header, and each index entry is 4 words
        ' (offset and length). Example: 2 points give 50 + 28 = 78 words in the .shp and 50 + 8 =
        ' 58 in the .shx.
        If lngGeomType = 1 Then 'Point
            lngFileLen = 50 + lngRecCountPT
            lngFileLenIndex = 50 + lngCountPartsPT * 4
            FeatType = pubSHPpoint
        ElseIf lngGeomType = 2 Then 'Line
            lngFileLen = 50 + lngRecCountPL
            lngFileLenIndex = 50 + lngCountFeatPL * 4
            FeatType = pubSHPpolyline
        ElseIf lngGeomType = 3 Then 'Polygon
            lngFileLen = 50 + lngRecCountPA
            lngFileLenIndex = 50 + lngCountFeatPA * 4
            FeatType = pubSHPpolygon
        End If

        ' FileMode.Create replaces existing files. Exceptions from opening or writing are not
        ' caught here and propagate to the caller.
        fsShape = New FileStream(strShapeFile, FileMode.Create, FileAccess.Write)
        bwShape = New BinaryWriter(fsShape)

        fsIndex = New FileStream(strIndexFile, FileMode.Create, FileAccess.Write)
        bwIndex = New BinaryWriter(fsIndex)

        ' The first 28 header bytes are big-endian: the file code, five zero integers, then the
        ' file length in words.
        littleEndian = False
        blnWrite = writeBytesFromLng(bwShape, pubSHPfilecode, 4, 1, littleEndian)
        blnWrite = writeBytesFromLng(bwShape, 0, 4, 1, littleEndian) 'unused, on instantiation, expand as apps req
        blnWrite = writeBytesFromLng(bwShape, 0, 4, 1, littleEndian) 'unused, on instantiation, expand as apps req
        blnWrite = writeBytesFromLng(bwShape, 0, 4, 1, littleEndian) 'unused, on instantiation, expand as apps req
        blnWrite = writeBytesFromLng(bwShape, 0, 4, 1, littleEndian) 'unused, on instantiation, expand as apps req
        blnWrite = writeBytesFromLng(bwShape, 0, 4, 1, littleEndian) 'unused, on instantiation, expand as apps req
        blnWrite = writeBytesFromLng(bwShape, lngFileLen, 4, 1, littleEndian)

        blnWrite = writeBytesFromLng(bwIndex, pubSHPfilecode, 4, 1, littleEndian)
        blnWrite = writeBytesFromLng(bwIndex, 0, 4, 1, littleEndian) 'unused, on instantiation, expand as apps req
        blnWrite = writeBytesFromLng(bwIndex, 0, 4, 1, littleEndian) 'unused, on instantiation, expand as apps req
        blnWrite = writeBytesFromLng(bwIndex, 0, 4, 1, littleEndian) 'unused, on instantiation, expand as apps req
        blnWrite = writeBytesFromLng(bwIndex, 0, 4, 1, littleEndian) 'unused, on instantiation, expand as apps req
        blnWrite = writeBytesFromLng(bwIndex, 0, 4, 1, littleEndian) 'unused, on instantiation, expand as apps req
        blnWrite = writeBytesFromLng(bwIndex, lngFileLenIndex, 4, 1, littleEndian)

        ' The rest of the 100-byte header is little-endian: version, shape type, then eight
        ' doubles for the x, y, z and m ranges.
        littleEndian = True
        blnWrite = writeBytesFromLng(bwShape, pubSHPfilevers, 4, 1, littleEndian)
        blnWrite = writeBytesFromLng(bwShape, FeatType, 4, 1, littleEndian)
        ' The header box comes from pubMAT's extent rather than from the exported records. Only
        ' its two corners pass through trafoOut.
        udtMBR.xmin = pubMAT.xmin
        udtMBR.ymin = pubMAT.ymin
        udtMBR.xmax = pubMAT.xmax
        udtMBR.ymax = pubMAT.ymax
        'Projektion
        udtWGS(1) = trafoOut(udtMBR.xmin, udtMBR.ymin)
        udtWGS(2) = trafoOut(udtMBR.xmax, udtMBR.ymax)
        blnWrite = writeBytesFromDbl(bwShape, udtWGS(1).x, 8, 2, littleEndian)
        blnWrite = writeBytesFromDbl(bwShape, udtWGS(1).y, 8, 2, littleEndian)
        blnWrite = writeBytesFromDbl(bwShape, udtWGS(2).x, 8, 2, littleEndian)
        blnWrite = writeBytesFromDbl(bwShape, udtWGS(2).y, 8, 2, littleEndian)
        ' The z range is taken from pubMAT untransformed, and the two zeros that follow fill the m
        ' range.
        blnWrite = writeBytesFromDbl(bwShape, pubMAT.zmin, 8, 2, littleEndian)
        blnWrite = writeBytesFromDbl(bwShape, pubMAT.zmax, 8, 2, littleEndian)
        blnWrite = writeBytesFromDbl(bwShape, 0, 8, 2, littleEndian)
        blnWrite = writeBytesFromDbl(bwShape, 0, 8, 2, littleEndian)

        ' The .shx header repeats the .shp header except for the length, where it uses its own
        ' value written above.
        blnWrite = writeBytesFromLng(bwIndex, pubSHPfilevers, 4, 1, littleEndian)
        blnWrite = writeBytesFromLng(bwIndex, FeatType, 4, 1, littleEndian)
        'Projektion
        blnWrite = writeBytesFromDbl(bwIndex, udtWGS(1).x, 8, 2, littleEndian)
        blnWrite = writeBytesFromDbl(bwIndex, udtWGS(1).y, 8, 2, littleEndian)
        blnWrite = writeBytesFromDbl(bwIndex, udtWGS(2).x, 8, 2, littleEndian)
        blnWrite = writeBytesFromDbl(bwIndex, udtWGS(2).y, 8, 2, littleEndian)
        blnWrite = writeBytesFromDbl(bwIndex, pubMAT.zmin, 8, 2, littleEndian)
        blnWrite = writeBytesFromDbl(bwIndex, pubMAT.zmax, 8, 2, littleEndian)
        blnWrite = writeBytesFromDbl(bwIndex, 0, 8, 2, littleEndian)
        blnWrite = writeBytesFromDbl(bwIndex, 0, 8, 2, littleEndian)

        ' Each selected, active point becomes one record numbered by its pubPlotPoint index, so
        ' record numbers follow source indices and can have gaps.
        If FeatType = pubSHPpoint Then
            For ii = 1 To pubCountPoint
                X = pubPlotPoint(ii).attr
                ' 10 words: a 4-byte type plus two 8-byte doubles.
                recordLenPT = 10

                If pubPlotData(X).cls = cls And pubPlotPoint(ii).activ = True Then 'Klassenselektion und Aktivst
                    'Header
                    littleEndian = False
                    ' The offset, in 16-bit words like all lengths, is taken before the record
                    ' header, so the index points at the header, not the content.
                    lngFileLenShape = fsShape.Position \ 2
                    blnWrite = writeBytesFromLng(bwShape, ii, 4, 1, littleEndian)
                    blnWrite = writeBytesFromLng(bwShape, recordLenPT, 4, 1, littleEndian)
                    'Index
                    blnWrite = writeBytesFromLng(bwIndex, lngFileLenShape, 4, 1, littleEndian)
                    blnWrite = writeBytesFromLng(bwIndex, recordLenPT, 4, 1, littleEndian)
                    'Record
                    littleEndian = True
                    udtWGS(1) = trafoOut(pubPlotPoint(ii).x, pubPlotPoint(ii).y)
                    blnWrite = writeBytesFromLng(bwShape, FeatType, 4, 1, littleEndian)
                    blnWrite = writeBytesFromDbl(bwShape, udtWGS(1).x, 8, 2, littleEndian)
                    blnWrite = writeBytesFromDbl(bwShape, udtWGS(1).y, 8, 2, littleEndian)
                End If
                lngAnlClassOld = lngAnlClass
            Next ii
        ElseIf FeatType = pubSHPpolyline Then
            ' The first polyline pass stores each feature's segment count at
            ' lngFIDStartAtPart(feature number). A finished feature's count is stored when the
            ' next one starts, and the last one after the loop. Example: selected segments with
            ' multi 5, 5, 5, 9, 9 give entry 1 = 3, entry 2 = 2 and lngFIDlast = 2.
            lngAnlClassOld = -1
            lngFIDmax = 0
            lngCountParts = 0
            For ii = 1 To pubCountLine 'Ermittlung Part-Anzahl
                X = pubPlotLine(ii).attr
                If pubPlotData(X).cls = cls And pubPlotLine(ii).activ = True Then 'Klassenselektion und Aktivst
                    X = pubPlotLine(ii).attr
                    lngAnlClass = pubPlotData(X).multi
                    If lngAnlClass <> lngAnlClassOld Or lngAnlClass = 0 Then 'Feature-Anfang
                        If Not ii = 1 Then
                            lngFIDStartAtPart(lngFIDmax) = lngCountParts
                        End If
                        lngAnlClassOld = lngAnlClass
                        lngCountParts = 1
                        lngFIDmax = lngFIDmax + 1
                    Else
                        lngCountParts = lngCountParts + 1
                    End If
                End If
            Next ii
            lngFIDStartAtPart(lngFIDmax) = lngCountParts 'Letzter
            lngFIDlast = lngFIDmax
            ' In the second pass, lngCountPoints sums the segment counts of the features opened so
            ' far. A selected segment whose running number exceeds that sum opens the next
            ' feature. Continuing the example, segments 1 and 4 open features, and segments 2, 3
            ' and 5 extend them.
            lngAnlClassOld = -1
            lngFIDmax = 0
            lngCountParts = 0
            lngCountPoints = 0
            lngCountSegs = 0
            For ii = 1 To pubCountLine
                X = pubPlotLine(ii).attr
                lngAnlClass = pubPlotData(X).multi
                If pubPlotData(X).cls = cls And pubPlotLine(ii).activ = True Then 'Klassenselektion und Aktivst
                    lngCountSegs = lngCountSegs + 1
                    If lngCountSegs > lngCountPoints And lngFIDmax <= lngFIDlast Then
                        'Neuer Part, vorbereiten
                        lngFIDmax = lngFIDmax + 1
                        ' lngCountParts now holds the feature's point count, segments + 1, so 3
                        ' segments give 4.
                        lngCountParts = lngFIDStartAtPart(lngFIDmax) + 1
                        lngCountPoints = lngCountPoints + lngFIDStartAtPart(lngFIDmax)
                        validMBR = True
                        ' 24 content words (type 2, box 16, part count 2, point count 2, one part
                        ' index 2) plus 8 words per point. 4 points give 56, and adding the 4-word
                        ' record header gives the 60 words per feature assumed in the header.
                        recordLenPL = 6 * 4 + lngCountParts * 8
                    Else
                        validMBR = False
                    End If
                End If
                If pubPlotData(X).cls = cls And pubPlotLine(ii).activ = True Then 'Klassenselektion und Aktivst
                    ' Only a feature's opening segment writes a record header, an index entry and
                    ' its start point. The record number and the getMBR box both come from that
                    ' segment's index.
                    If validMBR Then
                        'Header
                        littleEndian = False
                        lngFileLenShape = fsShape.Position \ 2
                        blnWrite = writeBytesFromLng(bwShape, ii, 4, 1, littleEndian)
                        blnWrite = writeBytesFromLng(bwShape, recordLenPL, 4, 1, littleEndian)
                        'Index
                        blnWrite = writeBytesFromLng(bwIndex, lngFileLenShape, 4, 1, littleEndian)
                        blnWrite = writeBytesFromLng(bwIndex, recordLenPL, 4, 1, littleEndian)
                        'Record
                        littleEndian = True
                        udtMBRpt = getMBR(lngGeomType, ii)
                        udtWGS(1) = trafoOut(udtMBRpt.xmin, udtMBRpt.ymin)
                        udtWGS(2) = trafoOut(udtMBRpt.xmax, udtMBRpt.ymax)
                        blnWrite = writeBytesFromLng(bwShape, FeatType, 4, 1, littleEndian)
                        blnWrite = writeBytesFromDbl(bwShape, udtWGS(1).x, 8, 2, littleEndian)
                        blnWrite = writeBytesFromDbl(bwShape, udtWGS(1).y, 8, 2, littleEndian)
                        blnWrite = writeBytesFromDbl(bwShape, udtWGS(2).x, 8, 2, littleEndian)
                        blnWrite = writeBytesFromDbl(bwShape, udtWGS(2).y, 8, 2, littleEndian)
                        ' Every line feature is written as one part starting at point 0.
                        blnWrite = writeBytesFromLng(bwShape, 1, 4, 1, littleEndian)
                        blnWrite = writeBytesFromLng(bwShape, lngCountParts, 4, 1, littleEndian)
                        blnWrite = writeBytesFromLng(bwShape, 0, 4, 1, littleEndian)
                        ' aID and eID are the segment's start and end point indices into
                        ' pubPlotPoint.
                        udtWGS(1) = trafoOut(pubPlotPoint(pubPlotLine(ii).aID).x, pubPlotPoint(pubPlotLine(ii).aID).y)
                        udtWGS(2) = trafoOut(pubPlotPoint(pubPlotLine(ii).eID).x, pubPlotPoint(pubPlotLine(ii).eID).y)
                        blnWrite = writeBytesFromDbl(bwShape, udtWGS(1).x, 8, 2, littleEndian)
                        blnWrite = writeBytesFromDbl(bwShape, udtWGS(1).y, 8, 2, littleEndian)
                        blnWrite = writeBytesFromDbl(bwShape, udtWGS(2).x, 8, 2, littleEndian)
                        blnWrite = writeBytesFromDbl(bwShape, udtWGS(2).y, 8, 2, littleEndian)
                    Else
                        'Record
                        udtWGS(2) = trafoOut(pubPlotPoint(pubPlotLine(ii).eID).x, pubPlotPoint(pubPlotLine(ii).eID).y)
                        ' A continuing segment adds only its end point, so the part is the chain
                        ' of stored segments in order, each taken to begin where the previous one
                        ' ended. littleEndian is still True from the opening segment.
                        blnWrite = writeBytesFromDbl(bwShape, udtWGS(2).x, 8, 2, littleEndian)
                        blnWrite = writeBytesFromDbl(bwShape, udtWGS(2).y, 8, 2, littleEndian)
                    End If
                End If
            Next ii
        ElseIf FeatType = pubSHPpolygon Then
            ' lngFIDmax rises by one per area, so in this pass it equals ii and indexes both
            ' arrays by area.
            lngFIDmax = 0
            lngFIDlast = 0
            ' This pass runs over all areas, not only the selected class. It groups consecutive
            ' areas with equal multi2 and class into one feature.
            For ii = 1 To pubCountArea 'Ermittlung Part-Anzahl
                lngFIDmax = lngFIDmax + 1
                lngAttrP = pubPlotArea(ii).attr
                lngAnlClassP = pubPlotData(lngAttrP).cls
                lngAnlClass = pubPlotData(lngAttrP).multi2

                If ii < pubCountArea Then
                    Y = pubPlotArea(ii + 1).attr
                    lngAnlClassPNext = pubPlotData(Y).cls
                    lngFlaeIDPNext = pubPlotData(Y).multi2
                Else
                    Y = -1
                    lngAnlClassPNext = -1
                    lngFlaeIDPNext = -1
                End If
                ' An area joins the previous area's feature when multi2 and class both match. The
                ' feature's first area then receives the running ring count, and the joining area
                ' gets 0. Example: areas 3, 4 and 5 with equal keys end with entries 3, 0, 0.
                If ii > 1 And lngAnlClass = lngAnlClassOld And lngAnlClassP = lngAnlClassPOld Then
                    lngCountParts = lngCountParts + 1
                    lngFIDStartAtPart(lngFIDmax) = 0
                    lngFIDStartAtPart(lngFIDlast) = lngCountParts
                    ' Start offset of this ring inside the feature's point list. Example: rings of
                    ' 10, 6 and 5 points, each written closed, give offsets 0, 11, 18.
                    lngPointsArray(lngFIDmax) = lngPointsArray(lngFIDmax - 1) + pubPlotArea(lngFIDmax - 1).pIDS(0) + 1
                Else
                    ' A new feature starts with one ring at point offset 0.
                    lngCountParts = 1
                    lngFIDlast = lngFIDmax
                    lngFIDStartAtPart(lngFIDmax) = lngCountParts
                    lngPointsArray(lngFIDmax) = 0
                End If
                lngAnlClassOld = lngAnlClass
                lngAnlClassPOld = lngAnlClassP
            Next ii
            ' The second pass writes only selected, active areas. The first-pass entry decides
            ' whether an area opens a record (1 or more rings) or only appends its points to the
            ' record before it (0).
            For ii = 1 To pubCountArea 'Flächenverarbeitung
                X = pubPlotArea(ii).attr
                If pubPlotData(X).cls = cls And pubPlotArea(ii).activ = True Then 'Klassenselektion und Aktivst
                    littleEndian = False
                    If lngFIDStartAtPart(ii) = 1 Then 'Kennzeichen Innen- oder Schlaufenpolygonliniendaten
                        intCountParts = 1
                        lngCountXY = pubPlotArea(ii).pIDS(0) + 1
                    ElseIf lngFIDStartAtPart(ii) > 1 Then
                        intCountParts = lngFIDStartAtPart(ii)
                        lngCountXY = 0
                        For jj = 0 To intCountParts - 1
                            lngCountXY = lngCountXY + pubPlotArea(ii + jj).pIDS(0) + 1
                        Next jj
                    ElseIf lngFIDStartAtPart(ii) = 0 Then
                        ' A following ring opens no record, so only its points are written further
                        ' below.
                        intCountParts = 0
                        lngCountXY = 0
                    End If
                    ' 44 fixed bytes = 22 words, plus 2 words per part index and 8 per point.
                    ' Example: an outer ring of 5 points with one hole of 4, both closed, gives
                    ' 22 + 4 + 88 = 114 words.
                    recordLenPA = 22 + 2 * intCountParts + lngCountXY * 8 'XY-Koordinaten
                    If intCountParts = 1 Or intCountParts > 1 Then 'Außenpolygon
                        lngFileLenShape = fsShape.Position \ 2
                        blnWrite = writeBytesFromLng(bwShape, ii, 4, 1, littleEndian)
                        blnWrite = writeBytesFromLng(bwShape, recordLenPA, 4, 1, littleEndian)
                        'Index
                        blnWrite = writeBytesFromLng(bwIndex, lngFileLenShape, 4, 1, littleEndian)
                        blnWrite = writeBytesFromLng(bwIndex, recordLenPA, 4, 1, littleEndian)
                        'Record
                        littleEndian = True
                        ' The record number and the getMBR box both refer to the feature's first
                        ' area.
                        udtMBRpt = getMBR(lngGeomType, ii)
                        udtWGS(1) = trafoOut(udtMBRpt.xmin, udtMBRpt.ymin)
                        udtWGS(2) = trafoOut(udtMBRpt.xmax, udtMBRpt.ymax)
                        blnWrite = writeBytesFromLng(bwShape, FeatType, 4, 1, littleEndian)
                        blnWrite = writeBytesFromDbl(bwShape, udtWGS(1).x, 8, 2, littleEndian)
                        blnWrite = writeBytesFromDbl(bwShape, udtWGS(1).y, 8, 2, littleEndian)
                        blnWrite = writeBytesFromDbl(bwShape, udtWGS(2).x, 8, 2, littleEndian)
                        blnWrite = writeBytesFromDbl(bwShape, udtWGS(2).y, 8, 2, littleEndian)
                        ' Part count and point count come first, then one start offset per ring,
                        ' read from lngPointsArray for this area and the ones after it.
                        blnWrite = writeBytesFromLng(bwShape, intCountParts, 4, 1, littleEndian)
                        blnWrite = writeBytesFromLng(bwShape, lngCountXY, 4, 1, littleEndian)
                        For kk = 0 To intCountParts - 1
                            blnWrite = writeBytesFromLng(bwShape, lngPointsArray(ii + kk), 4, 1, littleEndian) 'Zeiger auf Punkt des Polygonanfangs
                        Next kk
                    Else
                        ' Without a header, these points follow directly after the previous ring
                        ' of the same feature and so continue that record.
                        littleEndian = True
                    End If
                    ' Ring points in stored order, then the first again to close the ring. The part
                    ' offsets assume the same order.
                    For kk = 1 To pubPlotArea(ii).pIDS(0) + 1
                        ' pIDS(0) holds the ring's point count and pIDS(1..n) its point indices.
                        ' When kk = n + 1, index 1 is reused, so n = 4 reads pIDS 1, 2, 3, 4, 1.
                        X = pubPlotArea(ii).pIDS(If(kk > pubPlotArea(ii).pIDS(0), 1, kk))
                        udtWGS(1) = trafoOut(pubPlotPoint(X).x, pubPlotPoint(X).y) 'Record
                        blnWrite = writeBytesFromDbl(bwShape, udtWGS(1).x, 8, 2, littleEndian)
                        blnWrite = writeBytesFromDbl(bwShape, udtWGS(1).y, 8, 2, littleEndian)
                    Next kk
                End If
            Next ii
        Else
            ' Reached when FeatType matches none of the three types. The .shp and .shx then hold
            ' only the headers written above, and the count message and .dbf export still follow.
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                MsgBox("Dieses Shape-Datenmodell wird nicht unterstützt.", MsgBoxStyle.Information, "Shape out")
            Else
                MsgBox("This Shape Data Model is not supported.", MsgBoxStyle.Information, "Shape out")
            End If
        End If

        ' Closing the writers flushes the buffered records before the files are used.
        bwShape.Close()
        fsShape.Close()
        bwIndex.Close()
        fsIndex.Close()

        ' The counts come from the first pass and show parts with the feature count in brackets.
        ' Counts for the other geometry types stay 0.
        If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
            MsgBox("Punkte: " & lngCountPartsPT & vbCrLf & "Linien: " & lngCountPartsPL & _
                    "(" & lngCountFeatPL & ")" & vbCrLf & "Flächen: " & lngCountPartsPA & "(" & lngCountFeatPA & _
                    ")" & vbCrLf, MsgBoxStyle.Information, "Export-Ergebnis")
        Else
            MsgBox("Points: " & lngCountPartsPT & vbCrLf & "Lines: " & lngCountPartsPL & _
                    "(" & lngCountFeatPL & ")" & vbCrLf & "Areas: " & lngCountPartsPA & "(" & lngCountFeatPA & _
                    ")" & vbCrLf, MsgBoxStyle.Information, "Export Result")
        End If
        'Attributdaten speichern
        If System.IO.File.Exists(strDBaseFile) Then
            System.IO.File.Delete(strDBaseFile)
        End If
        saveDBaseUsingNonQuery(lngGeomType, cls, strDBaseFile)

        saveShape = True
    End Function

    ''' <summary>
    ''' Writes an integer in 2, 4 or 8 bytes. type must be 1. byteOrder True means little-endian and
    ''' False means big-endian. For any other type or size, nothing is written and False is
    ''' returned. Convert.ToInt16 and Convert.ToInt32 throw OverflowException when the value does
    ''' not fit.
    ''' </summary>
    Private Function writeBytesFromLng(ByVal bw As BinaryWriter, ByVal valueLng As Long, _
            ByVal numBytes As Integer, ByVal type As Integer, _
            ByVal byteOrder As Boolean) As Boolean

        ' VB bounds give these arrays numBytes + 1 elements, and only the first numBytes are used.
        ' The small array is replaced by BitConverter's result.
        Dim bytesOrderSmall() As Byte = New Byte(numBytes) {}
        Dim bytesOrderBig() As Byte = New Byte(numBytes) {}
        Dim min As Integer

        Select Case byteOrder
            Case True 'Little Endian
                If type = 1 Then
                    If numBytes = 2 Then
                        ' BinaryWriter writes little-endian, so no reordering is needed on this
                        ' path.
                        bw.Write(Convert.ToInt16(valueLng))
                        writeBytesFromLng = True
                    ElseIf numBytes = 4 Then
                        bw.Write(Convert.ToInt32(valueLng))
                        writeBytesFromLng = True
                    ElseIf numBytes = 8 Then
                        bw.Write(valueLng)
                        writeBytesFromLng = True
                    Else
                        writeBytesFromLng = False
                    End If
                Else
                    writeBytesFromLng = False
                End If
            ' BitConverter returns bytes in machine order, which is little-endian on common
            ' platforms, and the loop reverses them. Example: 1000 in 4 bytes comes back as E8 03
            ' 00 00 and is written as 00 00 03 E8.
            Case False 'Big Endian, reverse order
                If type = 1 Then
                    If numBytes = 2 Then
                        bytesOrderSmall = BitConverter.GetBytes(Convert.ToInt16(valueLng))
                        For min = 0 To numBytes - 1
                            bytesOrderBig(numBytes - 1 - min) = bytesOrderSmall(min)
                        Next min
                        For min = 0 To numBytes - 1
                            bw.Write(bytesOrderBig(min))
                        Next min
                        writeBytesFromLng = True
                    ElseIf numBytes = 4 Then
                        bytesOrderSmall = BitConverter.GetBytes(Convert.ToInt32(valueLng))
                        For min = 0 To numBytes - 1
                            bytesOrderBig(numBytes - 1 - min) = bytesOrderSmall(min)
                        Next min
                        For min = 0 To numBytes - 1
                            bw.Write(bytesOrderBig(min))
                        Next min
                        writeBytesFromLng = True
                    ElseIf numBytes = 8 Then
                        bytesOrderSmall = BitConverter.GetBytes(valueLng)
                        For min = 0 To numBytes - 1
                            bytesOrderBig(numBytes - 1 - min) = bytesOrderSmall(min)
                        Next min
                        For min = 0 To numBytes - 1
                            bw.Write(bytesOrderBig(min))
                        Next min
                        writeBytesFromLng = True
                    Else
                        writeBytesFromLng = False
                    End If
                Else
                    writeBytesFromLng = False
                End If
        End Select
    End Function

    ''' <summary>
    ''' Same scheme for floating values: type must be 2. Size 4 writes a Single rounded from the
    ''' Double, and size 8 writes the Double. Any other type or size writes nothing and returns
    ''' False.
    ''' </summary>
    Private Function writeBytesFromDbl(ByVal bw As BinaryWriter, ByVal valueDbl As Double, _
            ByVal numBytes As Integer, ByVal type As Integer, _
            ByVal byteOrder As Boolean) As Boolean

        Dim bytesSmall() As Byte = New Byte(numBytes) {}
        Dim bytesBig() As Byte = New Byte(numBytes) {}
        Dim min As Integer

        Select Case byteOrder
            Case True 'Little Endian
                If type = 2 Then
                    If numBytes = 4 Then
                        bw.Write(Convert.ToSingle(valueDbl))
                        writeBytesFromDbl = True
                    ElseIf numBytes = 8 Then
                        bw.Write(valueDbl)
                        writeBytesFromDbl = True
                    Else
                        writeBytesFromDbl = False
                    End If
                Else
                    writeBytesFromDbl = False
                End If
            ' The big-endian path reverses BitConverter's bytes as in writeBytesFromLng. saveShape
            ' writes doubles only in the little-endian 8-byte form.
            Case False 'Big Endian, reverse order
                If type = 2 Then
                    If numBytes = 4 Then
                        bytesSmall = BitConverter.GetBytes(Convert.ToSingle(valueDbl))
                        For min = 0 To numBytes - 1
                            bytesBig(numBytes - 1 - min) = bytesSmall(min)
                        Next min
                        For min = 0 To numBytes - 1
                            bw.Write(bytesBig(min))
                        Next min
                        writeBytesFromDbl = True
                    ElseIf numBytes = 8 Then
                        bytesSmall = BitConverter.GetBytes(valueDbl)
                        For min = 0 To numBytes - 1
                            bytesBig(numBytes - 1 - min) = bytesSmall(min)
                        Next min
                        For min = 0 To numBytes - 1
                            bw.Write(bytesBig(min))
                        Next min
                        writeBytesFromDbl = True
                    Else
                        writeBytesFromDbl = False
                    End If
                Else
                    writeBytesFromDbl = False
                End If
        End Select

    End Function

End Module

' Interpolates heights of the points of one object class from their numeric attribute and turns
' them into three products: a height profile drawn along a polyline, contour lines traced on a
' regular grid, and a grid of 0..255 levels for the plot window. Each path first calls
' getHeightLim and getGroundLim to get the value range and the extent. Then, for each sample, it
' calls getNextPoints to collect the nearest class points and calInterpolPoints or
' calInterpolLevel to weight their heights. The shared state is module-wide: pubPlotPoint,
' pubPlotData and pubPlotLine supply the data, pubProfileMAT and pubProfileSCR hold the profile
' mapping, and pubHeightGrid and pubThreesholdsLUT hold the level grid and its lookup table.
' rdHeightGrid sizes pubHeightGrid before calContourLevels writes into it.
Imports System.Drawing.Drawing2D
Imports System.Math
Imports System.Drawing.Text

Module ModuleGridFunctions

    ''' <summary>
    ''' Draws the height profile of polyline polyIndex into locgr and returns the number of height
    ''' samples taken, or 0 when the class has no usable heights or extent. Two passes go over the
    ''' same lines. The first only finds the lowest and highest valid height, to scale the vertical
    ''' axis. The second samples each line every linResolution from its start, draws the curve
    ''' between successive samples, and draws vertical strokes from the base height up to the curve
    ''' at each line's start and end. Lines are laid end to end along the horizontal axis in loop
    ''' order.
    ''' </summary>
    Public Function calHeightProfile(ByVal selClass As Integer, ByVal selAttr As Integer, _
        ByVal method As Integer, ByVal linResolution As Double, ByVal polyIndex As Long, ByVal locgr As Graphics) As Integer

        ' Localisation variables 
        Dim locID01 As Long             ' return value from point and line definition
        Dim locID02 As Long             ' return value from point and line definition
        Dim locHulls As mgisPOINTlist
        Dim HullPoint As New mgisPOINTXY
        Dim locAttr As Long
        Dim plotPnts() As mgisPOINTXY
        Dim locmaxPnts As Integer
        Dim pntsL() As mgisPOINTXY
        Dim locCount As Integer
        Dim locMat As New mgisCSMATH
        Dim HeightLimit As New mgisHEIGHTlimits
        Dim Hgt(2) As Double
        Dim sampleDist(2) As Double
        Dim sampleHgt(2) As Double
        Dim locID As Long
        Dim posProfileA As mgisPOINTUV
        Dim posProfileB As mgisPOINTUV
        Dim posMath1 As mgisPOINTXY
        Dim posMath2 As mgisPOINTXY
        Dim locCnt As Integer
        Dim visPoly As Boolean
        Dim LocRGB As mgisRGB
        Dim SB As SolidBrush
        Dim sFont As Font
        Dim locPen As Drawing.Pen
        Dim locPenCurve As Drawing.Pen
        Dim sF As StringFormat

        Dim locNextPnts As New mgisHEIGHTcontour
        Dim locOffset As Double = 0
        Dim posProfile1 As mgisPOINTUV
        Dim posProfile2 As mgisPOINTUV
        Dim posMathA As New mgisPOINTXY
        Dim posMathB As New mgisPOINTXY
        Dim distLine As Double
        Dim iLine As Integer
        Dim r As Double
        Dim hgtOutOfRange As Boolean

        posMath1 = New mgisPOINTXY
        posMath2 = New mgisPOINTXY
        posProfile1 = New mgisPOINTUV
        posProfile2 = New mgisPOINTUV
        posProfileA = New mgisPOINTUV
        posProfileB = New mgisPOINTUV
        LocRGB = New mgisRGB

        ' Stays 0 if either limit check below leaves the function early.
        calHeightProfile = 0

        HeightLimit = getHeightLim(selClass, selAttr)
        ' getHeightLim gives hmin = hmax = 0 when every height of the class reads as 0, as Val
        ' does for non-numeric text; nothing can be scaled then.
        If HeightLimit.hmin = 0 And HeightLimit.hmax = 0 Then
            Exit Function
        End If
        locMat = getGroundLim(selClass)
        ' getGroundLim starts from 1e10 and -1e10, so with no active point of the class xmin
        ' equals ymin and xmax equals ymax; the test also ends the call when those pairs happen to
        ' coincide for real points.
        If locMat.xmin = locMat.ymin And locMat.xmax = locMat.ymax Then
            Exit Function
        End If

        ' The polyline length from calLengthPolyline is multiplied by 1000, the same factor
        ' applied to calDistInKM below, so the per-line distances are on its scale.
        Dim linLength As Double = calLengthPolyline(polyIndex) * 1000

        ' For unit 1 the resolution and the length are divided by the constant and multiplied by
        ' 360, just as each distLine is below, so all three share one scale; units 2 and 3, and
        ' any other value, leave them as given.
        If ModuleBaseGeod.pubCRSMainUnit = 2 Or ModuleBaseGeod.pubCRSMainUnit = 3 Then
            linResolution = linResolution
            linLength = linLength
        ElseIf ModuleBaseGeod.pubCRSMainUnit = 1 Then
            linResolution = linResolution / 40030173.59204114 * 360
            linLength = linLength / 40030173.59204114 * 360
        End If

        ' HeightLimit.count counts each point of the class whether active or not, so it bounds the
        ' active points collected here; index 0 stays unused.
        ReDim plotPnts(HeightLimit.count)
        locmaxPnts = 0
        For locID = 1 To pubCountPoint
            If pubPlotPoint(locID).activ = True Then
                locAttr = pubPlotPoint(locID).attr
                If pubPlotData(locAttr).cls = selClass Then
                    locmaxPnts += 1
                    plotPnts(locmaxPnts).x = pubPlotPoint(locID).x
                    plotPnts(locmaxPnts).y = pubPlotPoint(locID).y
                End If
            End If
        Next locID

        ' The active points are sorted by x then y before chainHull_2D builds their hull, whose
        ' consecutive points the drawing pass uses to decide which samples are drawn.
        pntsL = sortXthenY(plotPnts, locmaxPnts)
        locHulls = chainHull_2D(pntsL, locmaxPnts)

        'Determine  max hgt of border and inner points of the profile curve 

        Hgt(1) = 9999
        Hgt(2) = -9999
        ' Hgt(1) and Hgt(2) collect the lowest and highest valid heights at line end points and at
        ' the samples between them. They keep 9999 and -9999 if no point gives a height within
        ' hmin..hmax, and they set the vertical scale and the base of the profile.
        For locID = 1 To pubCountLine
            locAttr = pubPlotLine(locID).attr
            ' A line belongs to the profile when its data record's multi equals polyIndex and the
            ' line is both active and visible; the drawing pass uses the same test, so both passes
            ' see the same lines in the same order.
            If pubPlotData(locAttr).multi = polyIndex And pubPlotLine(locID).activ = True _
                And pubPlotLine(locID).vis = True Then
                locID01 = pubPlotLine(locID).aID
                locID02 = pubPlotLine(locID).eID
                posMathA.x = pubPlotPoint(locID01).x
                posMathA.y = pubPlotPoint(locID01).y
                posMathB.x = pubPlotPoint(locID02).x
                posMathB.y = pubPlotPoint(locID02).y

                HullPoint.x = posMathA.x
                HullPoint.y = posMathA.y

                ' Height at the line's start point: getNextPoints gathers the nearest class points
                ' and calInterpolPoints weights them by the chosen method.
                locNextPnts = getNextPoints(selClass, selAttr, HullPoint, method)
                Hgt(0) = calInterpolPoints(locNextPnts, HeightLimit.hmin, HeightLimit.hmax, method)
                ' The empty Then branch drops values outside hmin..hmax, such as -9999 from
                ' calInterpolPoints, so they cannot widen the scale.
                If Hgt(0) < HeightLimit.hmin Or Hgt(0) > HeightLimit.hmax Then   ' Error val caused by interpol
                Else
                    If Hgt(0) < Hgt(1) Then
                        Hgt(1) = Hgt(0)
                    End If
                    If Hgt(0) > Hgt(2) Then
                        Hgt(2) = Hgt(0)
                    End If
                End If
                HullPoint.x = posMathB.x
                HullPoint.y = posMathB.y

                locNextPnts = getNextPoints(selClass, selAttr, HullPoint, method)
                Hgt(0) = calInterpolPoints(locNextPnts, HeightLimit.hmin, HeightLimit.hmax, method)
                If Hgt(0) < HeightLimit.hmin Or Hgt(0) > HeightLimit.hmax Then   ' Error val caused by interpol
                Else
                    If Hgt(0) < Hgt(1) Then
                        Hgt(1) = Hgt(0)
                    End If
                    If Hgt(0) > Hgt(2) Then
                        Hgt(2) = Hgt(0)
                    End If
                End If

                ' The inner points are the samples that the curve below is drawn through.
                distLine = calDistInKM(posMathA.x, posMathA.y, posMathB.x, posMathB.y) * 1000
                If ModuleBaseGeod.pubCRSMainUnit = 1 Then distLine = distLine / 40030173.59204114 * 360
                ' Starts at linResolution because the start point was sampled above; the last
                ' sample can fall short of the end point, which was also sampled above.
                ' linResolution must be positive, since a zero step never advances r.
                For r = linResolution To distLine Step linResolution
                    HullPoint.x = posMathA.x + (posMathB.x - posMathA.x) * (r / distLine)
                    HullPoint.y = posMathA.y + (posMathB.y - posMathA.y) * (r / distLine)
                    locNextPnts = getNextPoints(selClass, selAttr, HullPoint, method)
                    Hgt(0) = calInterpolPoints(locNextPnts, HeightLimit.hmin, HeightLimit.hmax, method)
                    If Hgt(0) >= HeightLimit.hmin And Hgt(0) <= HeightLimit.hmax Then
                        Hgt(1) = Min(Hgt(1), Hgt(0))
                        Hgt(2) = Max(Hgt(2), Hgt(0))
                    End If
                Next r

            End If
        Next locID

        ' The profile's math frame: x runs from 0 to the converted polyline length and y from the
        ' lowest to the highest valid height. If no height was valid, ymin is 9999 and ymax is
        ' -9999.
        pubProfileMAT.xmin = 0
        pubProfileMAT.xmax = linLength
        pubProfileMAT.ymin = Hgt(1)
        pubProfileMAT.ymax = Hgt(2)
        pubProfileMAT.zmin = 0
        pubProfileMAT.zmax = 0

        '   frame screen coordinates 
        pubProfileSCR.umin = 0
        ' The screen frame is the whole picture box of the profile form; the margin set below
        ' keeps 30 pixels free on each side for math2profile.
        pubProfileSCR.umax = ModuleGlobal.frmprofile.PictureBoxProfile.Width
        pubProfileSCR.vmin = 0
        pubProfileSCR.vmax = ModuleGlobal.frmprofile.PictureBoxProfile.Height

        'Frame boundary 
        pubProfileSCR.rand = 30

        ' pubColors(10) colours the vertical strokes, the base line and the labels; pubColors(11)
        ' colours the profile curve.
        LocRGB.red = pubColors(10).red
        LocRGB.grn = pubColors(10).grn
        LocRGB.blu = pubColors(10).blu
        locPen = New Pen(Color.FromArgb(LocRGB.red, LocRGB.grn, LocRGB.blu))

        LocRGB.red = pubColors(11).red
        LocRGB.grn = pubColors(11).grn
        LocRGB.blu = pubColors(11).blu
        locPenCurve = New Pen(Color.FromArgb(LocRGB.red, LocRGB.grn, LocRGB.blu))

        locgr.Clear(Color.White)

        ' locOffset is the horizontal position where the current line starts on the profile; it
        ' grows by each line's distLine.
        locOffset = 0

        ' locCnt counts every sample taken in this pass and becomes the return value; locCount
        ' counts the lines drawn and is not returned.
        locCnt = 0
        locCount = 0
        For locID = 1 To pubCountLine
            locAttr = pubPlotLine(locID).attr
            If pubPlotData(locAttr).multi = polyIndex And pubPlotLine(locID).activ = True _
                And pubPlotLine(locID).vis = True Then
                locCount += 1
                locID01 = pubPlotLine(locID).aID
                locID02 = pubPlotLine(locID).eID
                posMathA.x = pubPlotPoint(locID01).x
                posMathA.y = pubPlotPoint(locID01).y
                posMathB.x = pubPlotPoint(locID02).x
                posMathB.y = pubPlotPoint(locID02).y

                ' Measured as linLength is, so that the line lengths add up to the frame width.
                distLine = calDistInKM(posMathA.x, posMathA.y, posMathB.x, posMathB.y) * 1000
                If ModuleBaseGeod.pubCRSMainUnit = 1 Then distLine = distLine / 40030173.59204114 * 360

                ' Samples at r = 0, linResolution, 2 * linResolution and so on up to distLine.
                ' Example: distLine 250 and linResolution 100 give samples at 0, 100 and 200, and
                ' the end point at 250 is added after the loop. locCnt grows by 4, and curve
                ' segments cover 0-100, 100-200 and 200-250.
                For r = 0 To distLine Step linResolution
                    locCnt += 1
                    sampleDist(2) = r
                    HullPoint.x = posMathA.x + (posMathB.x - posMathA.x) * (r / distLine)
                    HullPoint.y = posMathA.y + (posMathB.y - posMathA.y) * (r / distLine)

                    'Find out if outside of or crossing the hull
                    visPoly = True
                    ' A sample counts as inside the hull, and may be drawn, only if isLeft returns
                    ' a positive value for every pair of consecutive hull points; the first
                    ' non-positive result ends the check.
                    For iLine = 2 To locHulls.count
                        If isLeft(locHulls.points(iLine - 1), locHulls.points(iLine), HullPoint) <= 0 Then
                            visPoly = False
                            Exit For
                        End If
                    Next iLine

                    'Determine Next Height Points and Interpolate Height Value
                    locNextPnts = getNextPoints(selClass, selAttr, HullPoint, method)
                    sampleHgt(2) = calInterpolPoints(locNextPnts, HeightLimit.hmin, HeightLimit.hmax, method)
                    ' Index 1 of sampleDist and sampleHgt holds the previous sample and index 2 the current
                    ' one. A curve segment needs both heights in range, and none is drawn at r = 0
                    ' because the previous values belong to the preceding line.
                    hgtOutOfRange = False
                    If sampleHgt(1) < HeightLimit.hmin Or sampleHgt(1) > HeightLimit.hmax Or sampleHgt(2) < HeightLimit.hmin Or _
                        sampleHgt(2) > HeightLimit.hmax Then
                        hgtOutOfRange = True
                    End If

                    'Draw lower wall
                    If r > 0 And visPoly = True And hgtOutOfRange = False Then
                        posMath1.x = locOffset + sampleDist(1)
                        posMath1.y = sampleHgt(1)
                        posMath2.x = locOffset + sampleDist(2)
                        posMath2.y = sampleHgt(2)
                        posProfileA = math2profile(posMath1.x, posMath1.y, pubProfileMAT, pubProfileSCR)
                        posProfileB = math2profile(posMath2.x, posMath2.y, pubProfileMAT, pubProfileSCR)
                        locgr.DrawLine(locPenCurve, posProfileA.u, posProfileA.v, posProfileB.u, posProfileB.v)
                    End If

                    'Draw area under the curves
                    hgtOutOfRange = False
                    If sampleHgt(2) < HeightLimit.hmin Or sampleHgt(2) > HeightLimit.hmax Then
                        hgtOutOfRange = True
                    End If
                    ' At the line's start a vertical stroke rises from the base height Hgt(1) to
                    ' the sampled height, marking where one line joins the previous one on the
                    ' profile.
                    If r = 0 And visPoly = True And hgtOutOfRange = False Then
                        posProfile1 = math2profile(locOffset + sampleDist(2), Hgt(1), pubProfileMAT, pubProfileSCR)
                        posProfile2 = math2profile(locOffset + sampleDist(2), sampleHgt(2), pubProfileMAT, pubProfileSCR)
                        locgr.DrawLine(locPen, posProfile1.u, posProfile1.v, posProfile2.u, posProfile2.v)
                    End If

                    ' The current sample becomes the previous one for the next segment; after the
                    ' loop it is the last sample before the end point.
                    sampleDist(1) = sampleDist(2)
                    sampleHgt(1) = sampleHgt(2)
                Next r

                ' The end point is sampled separately because the stepped loop usually stops short
                ' of distLine; when distLine is reached inside the loop, that position is sampled
                ' twice.
                locCnt += 1
                sampleDist(2) = distLine

                HullPoint.x = posMathB.x
                HullPoint.y = posMathB.y

                'Find out if outside of or crossing the hull
                visPoly = True
                For iLine = 2 To locHulls.count
                    If isLeft(locHulls.points(iLine - 1), locHulls.points(iLine), HullPoint) <= 0 Then
                        visPoly = False
                        Exit For
                    End If
                Next iLine

                'Determine Next Height Points and Interpolate Height Value
                locNextPnts = getNextPoints(selClass, selAttr, HullPoint, method)
                sampleHgt(2) = calInterpolPoints(locNextPnts, HeightLimit.hmin, HeightLimit.hmax, method)

                hgtOutOfRange = False
                ' Closes the curve from the last loop sample to the end point, under the same
                ' range test as inside the loop; the hull test used is the one just made for the
                ' end point.
                If sampleHgt(1) < HeightLimit.hmin Or sampleHgt(1) > HeightLimit.hmax Or sampleHgt(2) < HeightLimit.hmin Or sampleHgt(2) > HeightLimit.hmax Then
                    hgtOutOfRange = True
                End If

                'Draw lower wall
                If visPoly = True And hgtOutOfRange = False Then
                    posMath1.x = locOffset + sampleDist(1)
                    posMath1.y = sampleHgt(1)
                    posMath2.x = locOffset + sampleDist(2)
                    posMath2.y = sampleHgt(2)
                    posProfileA = math2profile(posMath1.x, posMath1.y, pubProfileMAT, pubProfileSCR)
                    posProfileB = math2profile(posMath2.x, posMath2.y, pubProfileMAT, pubProfileSCR)
                    locgr.DrawLine(locPenCurve, posProfileA.u, posProfileA.v, posProfileB.u, posProfileB.v)
                End If

                'Draw area under the curves
                hgtOutOfRange = False
                If sampleHgt(2) < HeightLimit.hmin Or sampleHgt(2) > HeightLimit.hmax Then
                    hgtOutOfRange = True
                End If
                ' A vertical stroke from the base to the end point's height closes this line's
                ' section of the profile.
                If visPoly = True And hgtOutOfRange = False Then
                    posProfile1 = math2profile(locOffset + sampleDist(2), Hgt(1), pubProfileMAT, pubProfileSCR)
                    posProfile2 = math2profile(locOffset + sampleDist(2), sampleHgt(2), pubProfileMAT, pubProfileSCR)
                    locgr.DrawLine(locPen, posProfile1.u, posProfile1.v, posProfile2.u, posProfile2.v)
                End If

                ' The next line starts where this one ends, so the lines follow one another along
                ' the horizontal axis in loop order.
                locOffset = locOffset + distLine
            End If
        Next locID

        'Draw lower boundary
        posProfile1 = math2profile(0, Hgt(1), pubProfileMAT, pubProfileSCR)
        ' The base line at Hgt(1) spans from 0 to locOffset, the sum of the distances of the lines
        ' drawn above.
        posProfile2 = math2profile(locOffset, Hgt(1), pubProfileMAT, pubProfileSCR)
        locgr.DrawLine(locPen, posProfile1.u, posProfile1.v, posProfile2.u, posProfile2.v)

        'Draw parameters...

        LocRGB.red = pubColors(10).red
        LocRGB.grn = pubColors(10).grn
        LocRGB.blu = pubColors(10).blu

        sFont = New Font(FontFamily.GenericSerif, 7)
        SB = New SolidBrush(Color.FromArgb(LocRGB.red, LocRGB.grn, LocRGB.blu))

        sF = New StringFormat
        sF.LineAlignment = StringAlignment.Near
        sF.Alignment = StringAlignment.Center

        posProfile1 = math2profile(0, Hgt(1), pubProfileMAT, pubProfileSCR)
        ' Labels sit centred just below their anchor: 0 at the left end of the base line and the
        ' polyline length at its right end.
        locgr.DrawString(0, sFont, SB, posProfile1.u, posProfile1.v, sF)

        posProfile1 = math2profile(locOffset, Hgt(1), pubProfileMAT, pubProfileSCR)
        ' The right label calls calLengthPolyline again and shows its value times 1000, rounded to
        ' one decimal, without the unit-1 conversion that linLength received.
        locgr.DrawString(Math.Round(calLengthPolyline(polyIndex) * 1000, 1), sFont, SB, posProfile1.u, posProfile1.v, sF)

        sF.LineAlignment = StringAlignment.Center
        sF.Alignment = StringAlignment.Far

        posProfile1 = math2profile(0, Hgt(1), pubProfileMAT, pubProfileSCR)
        ' Height labels are right-aligned and vertically centred at the left edge of the frame, at
        ' the base height and at the top of the scale.
        locgr.DrawString(Math.Round(Hgt(1), 1), sFont, SB, posProfile1.u, posProfile1.v, sF)
        posProfile1 = math2profile(0, Hgt(2), pubProfileMAT, pubProfileSCR)
        locgr.DrawString(Math.Round(Hgt(2), 1), sFont, SB, posProfile1.u, posProfile1.v, sF)

        calHeightProfile = locCnt

    End Function

    ''' <summary>
    ''' Maps a math point into the profile picture: x from xmin..xmax onto umin + rand..umax - rand,
    ''' and y from ymin..ymax onto vmax - rand..vmin + rand, so larger heights sit higher. A
    ''' zero-width or zero-height math frame returns the new point without setting u or v.
    ''' </summary>
    Public Function math2profile(ByVal x As Double, ByVal y As Double, ByVal locMAT As mgisCSMATH, ByVal locSCR As mgisCSSCRN) As mgisPOINTUV

        Dim ku As Double
        Dim kv As Double

        math2profile = New mgisPOINTUV

        If locMAT.xmax - locMAT.xmin = 0 Or locMAT.ymax - locMAT.ymin = 0 Then
            Exit Function
        End If
        'screenj ratio

        ku = (locSCR.umax - locSCR.rand - (locSCR.umin + locSCR.rand)) / (locMAT.xmax - locMAT.xmin)
        kv = (locSCR.vmax - locSCR.rand - (locSCR.vmin + locSCR.rand)) / (locMAT.ymax - locMAT.ymin)

        math2profile.u = CInt(locSCR.umin + locSCR.rand + (x - locMAT.xmin) * ku)
        ' v is measured up from the bottom margin, and CInt rounds both results to whole pixels.
        math2profile.v = CInt(locSCR.vmax - locSCR.rand - (y - locMAT.ymin) * kv)

    End Function

    ''' <summary>
    ''' Inverse of math2profile with the same frame and scale factors. With the numbers traced
    ''' there, u = 215 gives x = 0 + (215 - 30) / 0.37 = 500, and v = 115 gives y = 100 - (115 -
    ''' 200) / 1.7 = 150. A degenerate math frame returns the new point without setting x or y.
    ''' </summary>
    Public Function profile2math(ByVal u As Double, ByVal v As Double, ByVal locMAT As mgisCSMATH, ByVal locSCR As mgisCSSCRN) As mgisPOINTXY

        Dim ku As Double
        Dim kv As Double

        profile2math = New mgisPOINTXY

        If locMAT.xmax - locMAT.xmin = 0 Or locMAT.ymax - locMAT.ymin = 0 Then
            Exit Function
        End If

        'screenj ratio
        ku = (locSCR.umax - locSCR.rand - (locSCR.umin + locSCR.rand)) / (locMAT.xmax - locMAT.xmin)
        kv = (locSCR.vmax - locSCR.rand - (locSCR.vmin + locSCR.rand)) / (locMAT.ymax - locMAT.ymin)

        profile2math.x = locMAT.xmin + (u - (locSCR.umin + locSCR.rand)) / ku
        profile2math.y = locMAT.ymin - (v - (locSCR.vmax - locSCR.rand)) / kv

    End Function

    ''' <summary>
    ''' Builds contour lines for the heights of class selFromClass and either stores them as points,
    ''' lines and data records of class selToClass or draws them as marker lines. It samples
    ''' interpolated heights on a regular grid, picks at most 20 evenly spaced levels, traces them
    ''' with searchContourLines, and saves the convex hull of the active height points as an area.
    ''' Each contour segment is then flagged by whether its end point lies in that area. Returns the
    ''' number of traced lines, or 0 when the limits are unusable or pubCalContourLines is cleared
    ''' during sampling.
    ''' </summary>
    Public Function calContourLines(ByVal selFromClass As Integer, ByVal selFromAttr As Integer, _
        ByVal selToClass As Integer, ByVal selToAttr As Integer, ByVal method As Integer, _
        ByVal heightStep As Double, ByVal groundStep As Double, ByVal saveMode As Boolean) As Integer

        Dim HeightLimit As New mgisHEIGHTlimits
        Dim hmincl As Integer
        Dim locMat As New mgisCSMATH
        Dim nl As Integer
        Dim ptr As Integer
        Dim x As Double
        Dim y As Double
        Dim gridwx As Integer
        Dim gridwy As Integer
        Dim j As Integer
        Dim locAttr As Long
        Dim plotPnts() As mgisPOINTXY
        Dim locmaxPnts As Integer
        Dim pntsL() As mgisPOINTXY
        Dim locCount As Integer
        Dim locHulls As mgisPOINTlist
        Dim hullPIDs() As Long
        Dim hullLIDs() As Long
        Dim k As Integer
        Dim ThPnt(2) As mgisPOINTXY
        Dim IDl As Long
        Dim IDp0 As Long
        Dim IDp1 As Long
        Dim IDa As Long
        Dim IDp2 As Long
        Dim locIndices As New mgisINDICES
        Dim xyz(,) As Double
        Dim jter As Integer
        Dim jit As Integer
        Dim stringSplit() As String
        Dim graphTyp As Integer
        Dim locSchema As Integer
        Dim locClass As Long
        Dim IDb As Boolean
        Dim scaleFac As Double
        Dim MinSpaceGrd As Integer
        Dim ContourLines As List(Of mgisHEIGHTlines)
        Dim locHgt As Double
        Dim locIncluded As Boolean
        Dim HullPoint As New mgisPOINTXY
        Dim locNextPnts As New mgisHEIGHTcontour
        Dim cl() As Double
        Dim uv As New mgisPOINTUV
        Dim uvPrev As New mgisPOINTUV
        Dim uvn As New mgisPIP

        ContourLines = New List(Of mgisHEIGHTlines)

        'Get Height Limits
        HeightLimit = getHeightLim(selFromClass, selFromAttr)
        If HeightLimit.hmin = 0 And HeightLimit.hmax = 0 Then
            Exit Function
        End If
        locMat = getGroundLim(selFromClass)
        If locMat.xmin = locMat.ymin And locMat.xmax = locMat.ymax Then
            Exit Function
        End If

        ' groundStep gets the same unit-1 scaling as the profile resolution in calHeightProfile.
        If ModuleBaseGeod.pubCRSMainUnit = 2 Or ModuleBaseGeod.pubCRSMainUnit = 3 Then
            groundStep = groundStep
        ElseIf ModuleBaseGeod.pubCRSMainUnit = 1 Then
            groundStep = groundStep / 40030173.59204114 * 360
        End If

        'determine number of grid points
        gridwx = Round((locMat.xmax - locMat.xmin) / groundStep) + 1
        gridwy = Round((locMat.ymax - locMat.ymin) / groundStep) + 1

        ' Example: an extent of 5000 with groundStep 10 gives 501 nodes; the step doubles to 20
        ' (251 nodes) and to 40 (126 nodes), the first count not above 200.
        Do While gridwx > 200 Or gridwy > 200
            groundStep = groundStep * 2
            gridwx = Round((locMat.xmax - locMat.xmin) / groundStep) + 1
            gridwy = Round((locMat.ymax - locMat.ymin) / groundStep) + 1
        Loop

        'array xyz(i,j): Height values at corresponding x,y coordinates, 
        ReDim xyz(gridwx, gridwy)

        ' gridwx and gridwy are recounted while sampling, so they end as the node counts that the
        ' stepped loops actually visit. Example with step 40: an extent of 150 gives Round(3.75) +
        ' 1 = 5 for the array size, but the loop visits 0, 40, 80 and 120, so gridwx becomes 4 and
        ' the array keeps a spare column.
        gridwx = 0
        For x = locMat.xmin To locMat.xmax Step groundStep
            gridwx += 1
            gridwy = 0
            For y = locMat.ymin To locMat.ymax Step groundStep
                ' pubCalContourLines is checked at each node, and the Application.DoEvents calls
                ' below let the form clear it. Clearing it abandons the run and returns 0 before
                ' anything is saved.
                If pubCalContourLines = True Then
                    gridwy += 1
                    HullPoint.x = x
                    HullPoint.y = y
                    locNextPnts = getNextPoints(selFromClass, selFromAttr, HullPoint, method)
                    locHgt = calInterpolPoints(locNextPnts, HeightLimit.hmin, HeightLimit.hmax, method)
                    xyz(gridwx, gridwy) = locHgt
                Else
                    Return 0
                End If
            Next y
            ' Progress is the column's position across the extent in percent; the form is updated
            ' only when the rounded value is a multiple of 5, so neighbouring columns can repeat a
            ' value.
            ptr = Round((x - locMat.xmin) / (locMat.xmax - locMat.xmin) * 100)
            If ptr Mod 5 = 0 Then
                frmcontlin.LabelProgress.Text = ptr & "%"
                frmcontlin.ProgressBarCalc.Value = ptr
                Application.DoEvents()
            End If
        Next x
        frmcontlin.LabelProgress.Text = "100%"
        frmcontlin.ProgressBarCalc.Value = 100
        Application.DoEvents()

        'searchingsmallest increment for contour lines
        nl = Round((HeightLimit.hmax - HeightLimit.hmin) / heightStep) + 1
        ' Example: hmin 12.34, hmax 87.6 and heightStep 1 give 76 levels; doubling gives 39 levels
        ' at step 2 and 20 at step 4, which passes the limit of 20.
        Do While nl > 20
            heightStep = heightStep * 2
            nl = Round((HeightLimit.hmax - HeightLimit.hmin) / heightStep) + 1
        Loop

        ReDim cl(nl)
        Dim clim As Double

        ' Levels are placed on multiples of heightStep counted in tenths. With hmin 12.34 and
        ' heightStep 4, hmincl starts at 123 and MinSpaceGrd is 40; the loop steps up to 160, so
        ' the first level is 16.0 and the levels run 16, 20, 24 and so on. 10 * heightStep must
        ' round to a nonzero whole number for the Mod.
        hmincl = Round(10 * HeightLimit.hmin)
        MinSpaceGrd = Round(10 * heightStep)

        ' hmincl is raised before each test, so the first level lies strictly above the rounded
        ' hmin; if no multiple turns up within 1000 tenths, clim stays 0.
        For ptr = 1 To 1000
            hmincl = hmincl + 1
            If hmincl Mod MinSpaceGrd = 0 Then
                clim = hmincl * 0.1
                Exit For
            End If
        Next ptr

        For ptr = 1 To nl
            cl(ptr) = clim + (ptr - 1) * heightStep
        Next

        scaleFac = 300 / Math.Max(locMat.xmax - locMat.xmin, locMat.ymax - locMat.ymin)

        ' The last node sampled lies at a whole number of steps from the minimum, which may fall
        ' short of the maximum; the nodes are spread up to it.
        ContourLines = searchContourLines(gridwx, gridwy, scaleFac, nl, locMat.xmin, locMat.xmin + (gridwx - 1) * groundStep, locMat.ymin, locMat.ymin + (gridwy - 1) * groundStep, cl, xyz)

        '------------------------------------------------------------
        'Set Convex Hulls of Height Measuring Point
        '------------------------------------------------------------

        ReDim plotPnts(HeightLimit.count)
        locmaxPnts = 0
        For ptr = 1 To pubCountPoint
            If pubPlotPoint(ptr).activ = True Then
                locAttr = pubPlotPoint(ptr).attr
                If pubPlotData(locAttr).cls = selFromClass Then
                    locmaxPnts += 1
                    plotPnts(locmaxPnts).x = pubPlotPoint(ptr).x
                    plotPnts(locmaxPnts).y = pubPlotPoint(ptr).y
                End If
            End If
        Next ptr

        ' The hull of the active height points is built as in calHeightProfile and then stored, so
        ' that pointInPolygon can test contour points against the saved area.
        pntsL = sortXthenY(plotPnts, locmaxPnts)
        locHulls = chainHull_2D(pntsL, locmaxPnts)
        locCount = locHulls.count

        ReDim hullPIDs(locCount)
        ReDim hullLIDs(locCount)

        'Starting IDs for top of walls
        pubCountMultiLine += 1
        ' Both multi-line counters move on by one before the hull lines are saved, and saveLine
        ' receives their new values.
        pubCountMultiLine2 += 1
        j = 0
        For ptr = 1 To locHulls.count
            j += 1
            'Extract hulls coordinates
            ThPnt(2) = locHulls.points(ptr)
            ' testPoint returns 0 when it finds no point at these coordinates; a new hull point is
            ' saved then, otherwise the found ID is reused and marked old.
            IDp1 = testPoint(ThPnt(2).x, ThPnt(2).y)
            If IDp1 = 0 Then
                pubImpAreaPoints(2).ID = savePoint("P-CHULL#" & ptr.ToString & "_" & j, _
                    ThPnt(2).x, ThPnt(2).y, 9, 2, 1, False, pubCountMultiPoint)
                pubImpAreaPoints(2).old = False
            Else
                pubImpAreaPoints(2).ID = IDp1
                pubImpAreaPoints(2).old = True
            End If
            ' From the second hull point on, an edge joins the previous point in slot 1 to the
            ' current one in slot 2; testLine likewise lets an existing line with the same end
            ' coordinates be reused.
            If j > 1 Then
                IDp0 = pubImpAreaPoints(1).ID
                IDp2 = pubImpAreaPoints(2).ID
                IDl = testLine(ThPnt(1).x, ThPnt(1).y, ThPnt(2).x, ThPnt(2).y)
                If IDl = 0 Then
                    locIndices = saveLine("L-CHULL#" & ptr.ToString & "_" & CStr(j - 1), IDp0, _
                        IDp2, ThPnt(1).x, ThPnt(1).y, ThPnt(2).x, ThPnt(2).y, 9, 3, 1, True, _
                        pubCountMultiLine, pubCountMultiLine2)
                    pubImpAreaLines(1).ID = locIndices.line
                Else
                    pubImpAreaLines(1).ID = IDl
                End If
            End If
            ' hullPIDs and hullLIDs are filled from index 1 in hull order; j equals ptr
            ' throughout, and the last vertex adds no edge of its own.
            hullPIDs(j) = pubImpAreaPoints(2).ID
            If j > 1 Then hullLIDs(j - 1) = pubImpAreaLines(1).ID
            ' Slot 2 of pubImpAreaPoints is copied to slot 1 and ThPnt(2) to ThPnt(1), so the next
            ' pass sees this point as the previous one.
            pubImpAreaPoints(1).x = pubImpAreaPoints(2).x
            pubImpAreaPoints(1).y = pubImpAreaPoints(2).y
            pubImpAreaPoints(1).ID = pubImpAreaPoints(2).ID
            pubImpAreaPoints(1).old = pubImpAreaPoints(2).old
            ThPnt(1).x = ThPnt(2).x
            ThPnt(1).y = ThPnt(2).y
        Next ptr

        ' Index 0 of hullPIDs holds the vertex count and index 0 of hullLIDs the edge count, one
        ' less, since the hull's last vertex repeats its first; the entries after it hold the IDs
        ' handed to saveArea.
        hullPIDs(0) = j
        hullLIDs(0) = j - 1

        ' Both area counters move on before saveArea, whose returned ID is what pointInPolygon
        ' tests against below.
        pubCountMultiArea += 1
        pubCountMultiArea2 += 1
        IDa = saveArea("A-CHULL#" & pubCountMultiArea, hullPIDs, hullLIDs, 9, 0, 1, _
            False, pubCountMultiArea, pubCountMultiArea2)

        'region plot
        plotall(0)

        ' The first entry of aNames holds the attribute count of the target class schema, which
        ' sizes the attribute strings written with each contour line.
        locSchema = CInt(pubDataSchema(selToClass).aNames(0))
        ReDim stringSplit(locSchema)

        k = 0

        'Starting IDs for top of walls
        pubCountMultiLine2 += 1
        ' Each traced line gets a new value of pubCountMultiLine, while pubCountMultiLine2 was
        ' raised once for the whole set; k counts the lines and is returned.
        For ptr = 1 To ContourLines.Count
            pubCountMultiLine += 1
            k += 1
            j = 0
            For jter = 1 To ContourLines(ptr - 1).count
                j += 1
                ThPnt(2) = ContourLines(ptr - 1).points(jter)
                ' In save mode each contour point is stored as it is reached; otherwise it is only
                ' converted to screen coordinates for drawing.
                If saveMode = True Then  'Save to database
                    pubImpAreaPoints(2).ID = savePoint("P-CONTOUR#" & ptr.ToString & "_" & j, _
                        ThPnt(2).x, ThPnt(2).y, 11, 2, pubActiveLayer, False, 0)
                    pubImpAreaPoints(2).old = False
                Else  'calculate math to screen coordinates
                    uv = math2scrn(ThPnt(2).x, ThPnt(2).y)
                End If
                ' locIncluded depends only on the current point, so a segment counts as inside
                ' when its end point lies in the hull area.
                uvn = pointInPolygon(IDa, ThPnt(2).x, ThPnt(2).y)
                If uvn.inPoly = True Then
                    locIncluded = True
                Else
                    locIncluded = False
                End If
                ' Segments start with a line's second point; slot 1 of pubImpAreaPoints, or
                ' uvPrev, then holds the previous point.
                If j > 1 Then
                    If saveMode = True Then  'Save to database
                        IDp0 = pubImpAreaPoints(1).ID
                        IDp2 = pubImpAreaPoints(2).ID
                        locIndices = saveLine("L-CONTOUR#" & ptr.ToString & "_" & CStr(j - 1), IDp0, _
                            IDp2, ThPnt(1).x, ThPnt(1).y, ThPnt(2).x, ThPnt(2).y, 11, 3, pubActiveLayer, locIncluded, _
                            pubCountMultiLine, pubCountMultiLine2)
                        pubImpAreaLines(1).ID = locIndices.line
                        graphTyp = 2
                        locClass = selToClass
                        ' Every attribute string is reset to empty before selToAttr receives the
                        ' contour's level, so no value carries over from the previous record.
                        stringSplit(0) = pubDataSchema(locClass).aNames(0)   'length of schema
                        For jit = 1 To CInt(stringSplit(0))
                            stringSplit(jit) = ""
                        Next
                        stringSplit(selToAttr) = ContourLines(ptr - 1).height.ToString   'height values set to points on plotfile
                        ' saveData runs after saveLine and receives pubCountLine together with the
                        ' target class and the attribute strings.
                        IDb = saveData(graphTyp, pubCountLine, locClass, stringSplit)
                    Else
                        ' Without saving, only segments whose end point lies inside the hull are
                        ' drawn, from the previous screen point to the current one.
                        If locIncluded = True Then
                            setMarkerLine(uv.u, uv.v, uvPrev.u, uvPrev.v, True)
                        End If
                    End If
                End If
                ThPnt(1).x = ThPnt(2).x
                ThPnt(1).y = ThPnt(2).y
                ' The previous-point state kept depends on the mode: database IDs and coordinates
                ' when saving, screen coordinates when drawing.
                If saveMode = True Then  'Save to database
                    pubImpAreaPoints(1).x = pubImpAreaPoints(2).x
                    pubImpAreaPoints(1).y = pubImpAreaPoints(2).y
                    pubImpAreaPoints(1).ID = pubImpAreaPoints(2).ID
                    pubImpAreaPoints(1).old = pubImpAreaPoints(2).old
                Else 'keep previous screen coordinates
                    uvPrev.u = uv.u
                    uvPrev.v = uv.v
                End If
            Next jter
        Next ptr

        ' The stop button turns green once the whole run has finished.
        frmcontlin.ButtonStop.BackColor = Color.Green

        'region plot
        If saveMode = True Then
            plotall(0)
        End If

        Return k

    End Function

    ''' <summary>
    ''' Turns the neighbours from getNextPoints into one height. heights(0) holds how many to use,
    ''' and heights(1..) and distances(1..) are ordered nearest first. Method 1 takes the nearest
    ''' height; methods 2 and 3 weight by 1 / distance, and methods 4 and 5 by 1 / distance squared,
    ''' differing only in how many neighbours getNextPoints keeps. Any other method returns 0.
    ''' </summary>
    Public Function calInterpolPoints(ByVal pNext As mgisHEIGHTcontour, ByVal hMin As Double, ByVal hMax As Double, ByVal method As Integer) As Double

        Dim ptr1 As Long
        Dim denom As Double
        Dim sumn As Double
        Dim weight As Double

        ' Equal limits return -9999 without looking at the neighbours.
        If hMin = hMax Then
            calInterpolPoints = -9999
            Exit Function
        End If

        If method = 1 Then   ' nearest point method
            calInterpolPoints = pNext.heights(1)
        ElseIf method = 2 Then ' inverse distance
            ' Example: neighbours at distances 1 and 2 with heights 10 and 20 give denom = 1.5,
            ' weights 2/3 and 1/3, and a height of 13.33. If heights(0) is -1, as getNextPoints
            ' sets it for an empty slot, both loops run zero times and the result is 0.
            denom = 0
            For ptr1 = 1 To CLng(pNext.heights(0))
                denom = denom + 1 / pNext.distances(ptr1)
            Next ptr1
            sumn = 0
            For ptr1 = 1 To CLng(pNext.heights(0))
                weight = 1 / pNext.distances(ptr1) / denom
                sumn = sumn + pNext.heights(ptr1) * weight
            Next ptr1
            calInterpolPoints = sumn
        ElseIf method = 3 Then  ' inverse distance
            denom = 0
            For ptr1 = 1 To CLng(pNext.heights(0))
                denom = denom + 1 / pNext.distances(ptr1)
            Next ptr1
            sumn = 0
            For ptr1 = 1 To CLng(pNext.heights(0))
                weight = 1 / pNext.distances(ptr1) / denom
                sumn = sumn + pNext.heights(ptr1) * weight
            Next ptr1
            calInterpolPoints = sumn
        ElseIf method = 4 Then  ' inverse distance squared 
            ' With the same two neighbours, squared weights give denom = 1.25, weights 0.8 and
            ' 0.2, and a height of 12, closer to the nearer point.
            denom = 0
            For ptr1 = 1 To CLng(pNext.heights(0))
                denom = denom + 1 / (pNext.distances(ptr1) * pNext.distances(ptr1))
            Next ptr1
            sumn = 0
            For ptr1 = 1 To CLng(pNext.heights(0))
                weight = 1 / (pNext.distances(ptr1) * pNext.distances(ptr1)) / denom
                sumn = sumn + pNext.heights(ptr1) * weight
            Next ptr1
            calInterpolPoints = sumn
        ElseIf method = 5 Then  ' inverse distance squared 
            denom = 0
            For ptr1 = 1 To CLng(pNext.heights(0))
                denom = denom + 1 / (pNext.distances(ptr1) * pNext.distances(ptr1))
            Next ptr1
            sumn = 0
            For ptr1 = 1 To CLng(pNext.heights(0))
                weight = 1 / (pNext.distances(ptr1) * pNext.distances(ptr1)) / denom
                sumn = sumn + pNext.heights(ptr1) * weight
            Next ptr1
            calInterpolPoints = sumn
        End If

        Exit Function

    End Function

    'Linear search algorithm with sharp corners


    Public Function searchContourLines(ByVal m As Integer, ByVal n As Integer, ByVal scalefac As Double, ByVal nl As Integer, _
            ByVal xmin As Double, ByVal xmax As Double, ByVal ymin As Double, ByVal ymax As Double, ByVal cl() As Double, _
            ByVal zv(,) As Double) As List(Of mgisHEIGHTlines)

        ' Traces contour lines for nl levels on an m by n grid of heights zv, whose nodes lie
        ' evenly between xmin..xmax and ymin..ymax. For each level it first records every crossing
        ' of a grid edge, tagged with the numbers of the two grid cells that share the edge. It
        ' then chains crossings that share a cell into lines. Returns one entry per traced line
        ' with its points from index 1, its point count and its level.
        Dim lc As Integer              '** Counts the number of elements of contors
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim test0 As Double
        Dim test1 As Double
        Dim test2 As Double
        Dim test3 As Double
        Dim counter As Integer
        Dim ThSCR As mgisPOINTXY
        Dim tempzv() As Double
        Dim xv() As Double
        Dim yv() As Double
        Dim HeightLine As List(Of mgisHEIGHTlines)
        Dim number As Integer
        Dim index3(,,) As Double
        Dim xyz2(,,) As Double
        Dim xypc() As mgisPOINTXY
        Dim locHeight As New mgisHEIGHTlines
        Dim ix As Integer
        Dim iy As Integer
        Dim ntp As Integer
        Dim jter As Integer
        Dim jit As Integer

        HeightLine = New List(Of mgisHEIGHTlines)
        ThSCR = New mgisPOINTXY

        ReDim xv(m)
        ReDim yv(n)

        ' pubNumContLinePnts bounds both the crossings per level and the points per traced line.
        number = pubNumContLinePnts
        ReDim xyz2(number, 2, nl)
        ReDim index3(number, 2, nl)
        ReDim tempzv(nl)
        ReDim xypc(number)

        'Recreate x- y-coordinates of the file
        For i = 1 To m
            ' Node coordinates are spread evenly, so xmax and ymax must be the positions of the
            ' last sampled nodes, which is what calContourLines passes.
            xv(i) = xmin + (i - 1) * (xmax - xmin) / (m - 1)
        Next
        For j = 1 To n
            yv(j) = ymin + (j - 1) * (ymax - ymin) / (n - 1)
        Next

        'Initialize 
        lc = 0
        'Cycling over contor values
        For k = 1 To nl

            'start point of contor lines (counter)
            counter = 0
            test0 = cl(k)

            For i = 1 To m
                For j = 1 To n

                    ' test1 is the height above the level at node (i, j); a sign change against a
                    ' neighbour means the contour crosses the edge between them, with zero counted
                    ' as above.
                    test1 = zv(i, j) - test0

                    'Vertical lines
                    If j <> n Then
                        test2 = zv(i, j + 1) - test0
                        'sign change?
                        If (test1 >= 0 And test2 < 0) Or (test1 < 0 And test2 >= 0) Then
                            'add contor segment
                            counter = counter + 1
                            'overflow? The search ends with the lines of the levels before.
                            If counter >= number Then
                                MsgBox("*** Error: ncmax too small in contr!", MsgBoxStyle.Critical, "searchContourLines")
                                Return HeightLine
                            End If

                            xyz2(counter, 1, k) = xv(i)
                            ' The crossing is found by linear interpolation along the edge.
                            ' Example: heights 12 and 7 at y = 0 and y = 10 with level 10 give
                            ' test1 = 2 and test2 = -3, so y = (2 * 10 + 3 * 0) / 5 = 4.
                            xyz2(counter, 2, k) = (test1 * yv(j + 1) - test2 * yv(j)) / (test1 - test2)

                            'Array index3 contains start/end flags of contor/grid segments
                            If i = 1 Then
                                index3(counter, 1, k) = 0
                            Else
                                ' Cells are numbered i + (j - 1) * m by their corner node with the
                                ' lower i and j. A vertical edge at column i between rows j and j
                                ' + 1 is shared by cell i - 1 on one side and cell i on the other;
                                ' on the outer columns 1 and m the missing side is 0, which marks
                                ' the grid border.
                                index3(counter, 1, k) = i - 1 + (j - 1) * m
                            End If

                            If i = m Then
                                index3(counter, 2, k) = 0
                            Else
                                index3(counter, 2, k) = i + (j - 1) * m
                            End If

                        End If
                    End If

                    'Horizontal lines
                    If i <> m Then
                        test3 = zv(i + 1, j) - test0
                        'sign change
                        If (test1 >= 0 And test3 < 0) Or (test1 < 0 And test3 >= 0) Then
                            'add contor segment
                            counter = counter + 1
                            If counter >= number Then
                                MsgBox("*** Error: ncmax too small in contr!", MsgBoxStyle.Critical, "searchContourLines")
                                Return HeightLine
                            End If

                            xyz2(counter, 1, k) = (test1 * xv(i + 1) - test3 * xv(i)) / (test1 - test3)
                            xyz2(counter, 2, k) = yv(j)

                            'Array index3 contains start/end flags of contor/grid segments
                            If j = 1 Then
                                index3(counter, 1, k) = 0
                            Else
                                ' A horizontal edge between columns i and i + 1 at row j is shared
                                ' by the cell numbered with row j - 1 and the one numbered with
                                ' row j; rows 1 and n put 0 on their outer side.
                                index3(counter, 1, k) = i + (j - 2) * m
                            End If
                            If j = n Then
                                index3(counter, 2, k) = 0
                            Else
                                index3(counter, 2, k) = i + (j - 1) * m
                            End If
                        End If
                    End If

                Next j
            Next i

            tempzv(k) = counter

            'Export Contor Segment into temp coorindate files

            'Cycle over the current contor number
            For i = 1 To counter
                'cycle over the two grid segments
                For j = 1 To 2
                    ' Each crossing can start a trace in each of its two directions; a side
                    ' already cleared by an earlier trace is skipped.
                    ix = index3(i, j, k)
                    'grid segment not yet copied?
                    If ix <> 0 Then
                        ntp = 0
                        ThSCR.x = xyz2(i, 1, k)
                        ThSCR.y = xyz2(i, 2, k)
                        ntp += 1
                        xypc(ntp) = ThSCR
                        'Invalidate grid segment
                        index3(i, j, k) = 0
                        'List further points of the contor segment until the end adress (ix) is zero
                        Do While ix <> 0
                            ' Each pass scans all crossings for one that still names cell ix,
                            ' appends it, clears that side and moves ix to the cell on its other
                            ' side. The trace ends when ix becomes 0: at a border edge or, for a
                            ' closed contour, on returning to the start crossing, which is
                            ' appended again so the first and last points coincide. If an open
                            ' contour's first listed crossing lies inside the grid, its other
                            ' direction is traced later as a separate line from the same point.
                            For jter = 1 To counter
                                For jit = 1 To 2
                                    iy = index3(jter, jit, k)
                                    If iy = ix And ix <> 0 Then
                                        ThSCR.x = xyz2(jter, 1, k)
                                        ThSCR.y = xyz2(jter, 2, k)
                                        ntp += 1
                                        xypc(ntp) = ThSCR
                                        'Invalidate found grid segment 
                                        index3(jter, jit, k) = 0
                                        ix = index3(jter, 3 - jit, k)
                                        index3(jter, 3 - jit, k) = 0
                                    End If
                                Next jit
                            Next jter
                        Loop

                        'Write back current coordinate file
                        lc = lc + 1
                        ' xypc is reallocated after the Add, so the next traced line gets its own
                        ' points array.
                        locHeight.count = ntp
                        locHeight.points = xypc
                        locHeight.height = test0
                        HeightLine.Add(locHeight)
                        ReDim xypc(number)
                    End If
                Next j
            Next i
        Next k

        Return HeightLine

    End Function

    ''' <summary>
    ''' Fills pubHeightGrid with a 0..255 level for each screen pixel inside the ground extent of
    ''' the class, using scrn2math to place each pixel and calInterpolLevel to weight its
    ''' neighbours. Returns False when the limits are unusable or the run is stopped, and True when
    ''' every column has been filled.
    ''' </summary>
    Public Function calContourLevels(ByVal selClass As Integer, ByVal selAttr As Integer, _
        ByVal method As Integer, ByVal numThree As Integer, ByVal scaleThree As Double) As Boolean

        Dim HeightLimit As New mgisHEIGHTlimits
        Dim locMat As New mgisCSMATH
        Dim locSCR As New mgisCSSCRN
        Dim i As Integer
        Dim j As Integer
        Dim nextCentrum As New mgisPOINTXY
        Dim nextPnts As New mgisHEIGHTcontour
        Dim level As Short
        Dim pointUV As New mgisPOINTUV
        Dim ptr As Integer

        HeightLimit = getHeightLim(selClass, selAttr)
        If HeightLimit.hmin = 0 And HeightLimit.hmax = 0 Then
            Return False
        End If

        'Get Ground Limits
        locMat = getGroundLim(selClass)
        If locMat.xmin = locMat.ymin And locMat.xmax = locMat.ymax Then
            Return False
        End If

        'Get screen coordinates
        pointUV = math2scrn(locMat.xmin, locMat.ymin)
        ' The lower-left math corner gives the left and bottom screen edges and the upper-right
        ' corner gives the right and top, because screen v grows downward.
        locSCR.umin = pointUV.u
        locSCR.vmax = pointUV.v  'lower left (math)
        pointUV = math2scrn(locMat.xmax, locMat.ymax)
        locSCR.umax = pointUV.u
        locSCR.vmin = pointUV.v    'top right (math)

        ' The threshold table is rebuilt first with the requested band count and scale.
        calThreesholds(numThree, scaleThree)

        For i = locSCR.umin To locSCR.umax
            For j = locSCR.vmin To locSCR.vmax
                ' Checked per pixel, so that the stop button, reachable through
                ' Application.DoEvents, ends the run with False; the grid keeps the levels already
                ' written.
                If pubCalContourLevels = True Then
                    nextCentrum = scrn2math(i, j)
                    nextPnts = getNextPoints(selClass, selAttr, nextCentrum, method)
                    level = calInterpolLevel(nextPnts, HeightLimit.hmin, HeightLimit.hmax, method)
                    pubHeightGrid(i, j) = level
                Else
                    Return False
                End If
            Next j
            ' Progress is the column's position in percent between umin and umax; as in
            ' calContourLines, the form updates only on multiples of 5.
            ptr = Round((i - locSCR.umin) / (locSCR.umax - locSCR.umin) * 100)
            If ptr Mod 5 = 0 Then
                frmcontour.LabelProgress.Text = ptr & "%"
                frmcontour.ProgressBarCalc.Value = ptr
                Application.DoEvents()
            End If
        Next i

        frmcontour.ButtonStop.BackColor = Color.Green

        Return True

    End Function

    ''' <summary>
    ''' Looks the level up in pubThreesholdsLUT, whose entries 0..255 calThreesholds fills.
    ''' </summary>
    Public Function setThreeshold(ByVal level As Short) As Short

        setThreeshold = pubThreesholdsLUT(level)

    End Function

    ''' <summary>
    ''' Weights neighbours as calInterpolPoints does, but first maps each height to a level by (hMax
    ''' - h) / (hMax - hMin) * 255, so hMax becomes 0 and hMin becomes 255. The weighted sum is
    ''' stored as a Short. Methods outside 1..5 give 0, and an empty neighbour list (heights(0) =
    ''' -1) gives 0 for methods 2 to 5.
    ''' </summary>
    Public Function calInterpolLevel(ByVal pNext As mgisHEIGHTcontour, ByVal hMin As Double, _
        ByVal hMax As Double, ByVal method As Integer) As Short

        Dim ptr1 As Long
        Dim denom As Double
        Dim sumn As Double
        Dim weight As Double


        ' Equal limits give 255, the same value rdHeightGrid fills the grid with.
        If hMin = hMax Then
            calInterpolLevel = 255
            Exit Function
        End If

        If method = 1 Then   ' nearest point method
            ' Example: hMin 100, hMax 200 and a nearest height of 150 give 127.5, which the Short
            ' result rounds to 128.
            calInterpolLevel = (hMax - pNext.heights(1)) / (hMax - hMin) * 255
        ElseIf method = 2 Then ' inverse distance
            denom = 0
            For ptr1 = 1 To CLng(pNext.heights(0))
                denom = denom + 1 / pNext.distances(ptr1)
            Next ptr1
            sumn = 0
            For ptr1 = 1 To CLng(pNext.heights(0))
                weight = 1 / pNext.distances(ptr1) / denom
                sumn = sumn + (hMax - pNext.heights(ptr1)) / (hMax - hMin) * 255 * weight
            Next ptr1
            calInterpolLevel = sumn
        ElseIf method = 3 Then  ' inverse distance
            denom = 0
            For ptr1 = 1 To CLng(pNext.heights(0))
                denom = denom + 1 / pNext.distances(ptr1)
            Next ptr1
            sumn = 0
            For ptr1 = 1 To CLng(pNext.heights(0))
                weight = 1 / pNext.distances(ptr1) / denom
                sumn = sumn + (hMax - pNext.heights(ptr1)) / (hMax - hMin) * 255 * weight
            Next ptr1
            calInterpolLevel = sumn
        ElseIf method = 4 Then  ' inverse distance squared 
            denom = 0
            For ptr1 = 1 To CLng(pNext.heights(0))
                denom = denom + 1 / (pNext.distances(ptr1) * pNext.distances(ptr1))
            Next ptr1
            sumn = 0
            For ptr1 = 1 To CLng(pNext.heights(0))
                weight = 1 / (pNext.distances(ptr1) * pNext.distances(ptr1)) / denom
                sumn = sumn + (hMax - pNext.heights(ptr1)) / (hMax - hMin) * 255 * weight
            Next ptr1
            calInterpolLevel = sumn
        ElseIf method = 5 Then  ' inverse distance squared 
            denom = 0
            For ptr1 = 1 To CLng(pNext.heights(0))
                denom = denom + 1 / (pNext.distances(ptr1) * pNext.distances(ptr1))
            Next ptr1
            sumn = 0
            For ptr1 = 1 To CLng(pNext.heights(0))
                weight = 1 / (pNext.distances(ptr1) * pNext.distances(ptr1)) / denom
                sumn = sumn + (hMax - pNext.heights(ptr1)) / (hMax - hMin) * 255 * weight
            Next ptr1
            calInterpolLevel = sumn
        End If


        Exit Function

    End Function

    ''' <summary>
    ''' Finds the class points nearest to pntCentrum and returns their attribute values in heights
    ''' and their distances in distances, nearest first, with the count to use at index 0. It scans
    ''' every point of the class, active or not, and keeps at most pubNumberOfNextPoints candidates.
    ''' The count is then capped at 4 for methods 2 and 4 and at 9 for methods 3 and 5, and set to 1
    ''' for any other method.
    ''' </summary>
    Public Function getNextPoints(ByVal selClass As Integer, ByVal selAttr As Integer, _
        ByVal pntCentrum As mgisPOINTXY, ByVal method As Integer) _
        As mgisHEIGHTcontour

        Dim locCnt As Long
        Dim locDist(ModuleBaseData.pubNumberOfNextPoints + 1) As Double
        Dim locIDpoint() As Long
        Dim ptr As Long
        Dim locRES() As Double
        Dim kiter As Long
        Dim locIDatr As Long
        Dim heightcontour As New mgisHEIGHTcontour
        Dim currentDistance As Double

        ' The ID array has one slot beyond pubNumberOfNextPoints for the entry pushed out during
        ' insertion, as locDist does; locRES needs none.
        ReDim locIDpoint(ModuleBaseData.pubNumberOfNextPoints + 1)
        ReDim locRES(ModuleBaseData.pubNumberOfNextPoints)
        For ptr = 1 To ModuleBaseData.pubNumberOfNextPoints
            ' Empty slots start at distance 1e20 and ID -1, so any point closer than 1e20 enters
            ' while slots are still empty.
            locDist(ptr) = 1.0E+20
            locIDpoint(ptr) = -1
            locRES(ptr) = -1
        Next

        locCnt = 0
        For ptr = 1 To pubCountPoint
            locIDatr = pubPlotPoint(ptr).attr
            If pubPlotData(locIDatr).cls = selClass Then
                'Select minimum distance
                currentDistance = Sqrt(((pntCentrum.x - pubPlotPoint(ptr).x) ^ 2) + _
                    ((pntCentrum.y - pubPlotPoint(ptr).y) ^ 2))
                ' A point lying on the centre gets distance 1e-10 instead of 0, so the
                ' inverse-distance weights stay finite and that point dominates them.
                If Abs(currentDistance - 0) < 0.0000000001 Then
                    currentDistance = 0.0000000001
                End If
                'Get index of refinement point coordinates
                If currentDistance < locDist(pubNumberOfNextPoints) Then
                    'number of correct refinement points increases by 1
                    locCnt = locCnt + 1
                    ' Insertion from the tail keeps locDist(1..N) sorted ascending, with N =
                    ' pubNumberOfNextPoints. The entry pushed out lands in slot N + 1, which is
                    ' why these arrays reach N + 1.
                    For kiter = pubNumberOfNextPoints To 1 Step -1
                        ' Example with N = 3 and distances 1, 3, 5: a new distance 2 moves 5 to
                        ' slot 4 and 3 to slot 3, is placed in slot 2, stops at slot 1, and leaves
                        ' 1, 2, 3.
                        If currentDistance < locDist(kiter) Then
                            locDist(kiter + 1) = locDist(kiter)
                            locIDpoint(kiter + 1) = locIDpoint(kiter)
                            locDist(kiter) = currentDistance
                            locIDpoint(kiter) = ptr
                        End If
                    Next kiter
                End If
            End If
        Next ptr

        ' locCnt counts insertions, one per qualifying point, and is capped here to the number of
        ' neighbours the method weights.
        If method = 2 Or method = 4 Then
            If locCnt > 4 Then
                locCnt = 4
            End If
        ElseIf method = 3 Or method = 5 Then
            If locCnt > 9 Then
                locCnt = 9
            End If
        Else
            locCnt = 1
        End If

        ' Index 0 of both arrays carries the count; the interpolation functions read it from
        ' heights(0).
        locDist(0) = locCnt
        locRES(0) = locCnt
        For ptr = 1 To CLng(locRES(0))
            If locIDpoint(ptr) > -1 Then
                locIDatr = pubPlotPoint(locIDpoint(ptr)).attr
                locRES(ptr) = Val(pubPlotData(locIDatr).attr(selAttr))
            Else
                ' A slot with no point found sets the count to -1, so the interpolation loops do
                ' nothing. The loop limit was fixed at entry, so the message repeats for each such
                ' slot.
                locRES(0) = -1
                If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                    MsgBox("Gewählte Objektart ist enthält keine Punkte!", _
                            MsgBoxStyle.Exclamation, "getNextPoints")
                Else
                    MsgBox("Chosen Object Class does not contain Points!", _
                            MsgBoxStyle.Exclamation, "getNextPoints")
                End If
            End If
        Next ptr

        heightcontour.heights = locRES
        heightcontour.distances = locDist

        Return heightcontour

    End Function

    ''' <summary>
    ''' Returns the bounding box of the active points of the class. Because the box starts at 1e10
    ''' and -1e10, an empty class leaves xmin = ymin and xmax = ymax, which the callers treat as no
    ''' extent.
    ''' </summary>
    Public Function getGroundLim(ByVal selClass As Integer) As mgisCSMATH
        Dim locMAT As New mgisCSMATH
        Dim locID As Long
        Dim locAttr As Long
        locMAT.xmin = 10000000000
        locMAT.ymin = 10000000000
        locMAT.xmax = -10000000000
        locMAT.ymax = -10000000000
        For locID = 1 To pubCountPoint
            If pubPlotPoint(locID).activ = True Then
                locAttr = pubPlotPoint(locID).attr
                If pubPlotData(locAttr).cls = selClass Then
                    If pubPlotPoint(locID).x < locMAT.xmin Then
                        locMAT.xmin = pubPlotPoint(locID).x
                    End If
                    If pubPlotPoint(locID).x > locMAT.xmax Then
                        locMAT.xmax = pubPlotPoint(locID).x
                    End If
                    If pubPlotPoint(locID).y < locMAT.ymin Then
                        locMAT.ymin = pubPlotPoint(locID).y
                    End If
                    If pubPlotPoint(locID).y > locMAT.ymax Then
                        locMAT.ymax = pubPlotPoint(locID).y
                    End If
                End If
            End If
        Next locID

        getGroundLim = locMAT

    End Function

    ''' <summary>
    ''' Returns the smallest and largest value of attribute selAttr over each point of the class,
    ''' active or not, and how many points were counted; Val reads non-numeric text as 0.
    ''' </summary>
    Public Function getHeightLim(ByVal selClass As Integer, ByVal selAttr As Integer) As mgisHEIGHTlimits

        Dim locCount As Long
        Dim locAttr As Long
        Dim locVal As Double
        Dim locZMAX As Double
        Dim locZMIN As Double
        Dim ptr As Long
        Dim locHeight As New mgisHEIGHTlimits

        locCount = 0
        ' With no point of the class the limits stay at 999999.9 and -999999.9 and count is 0.
        locZMIN = 999999.9
        locZMAX = -999999.9

        For ptr = 1 To pubCountPoint
            locAttr = pubPlotPoint(ptr).attr
            If pubPlotData(locAttr).cls = selClass Then
                locCount = locCount + 1
                locVal = Val(pubPlotData(locAttr).attr(selAttr))
                If locVal < locZMIN Then
                    locZMIN = locVal
                End If
                If locVal > locZMAX Then
                    locZMAX = locVal
                End If
            End If
        Next ptr
        locHeight.hmin = locZMIN
        locHeight.hmax = locZMAX
        locHeight.count = locCount
        ' The message appears when both limits are 0, which is what an attribute that is all zero
        ' or all non-numeric produces; the callers then stop.
        If locHeight.hmin = 0 And locHeight.hmax = 0 Then
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                MsgBox("Gewähltes Attribut ist nicht numerisch!", _
                    MsgBoxStyle.Exclamation, "getHeightLim")
            Else
                MsgBox("Chosen Attribute is not numeric!", _
                    MsgBoxStyle.Exclamation, "getHeightLim")
            End If
        End If

        getHeightLim = locHeight

    End Function

    ''' <summary>
    ''' Fills pubThreesholdsLUT(0..255) so that each band of hweit consecutive levels maps to one
    ''' level near the band's middle, then pulls that value towards 255 by scale. number must be
    ''' positive.
    ''' </summary>
    Public Sub calThreesholds(ByVal number As Integer, ByVal scale As Double)

        Dim hweit As Short
        Dim z As Integer

        ' hweit is 256 / number converted to Short, so it is rounded: 4 bands give 64 and 3 bands
        ' give 85.
        hweit = 256 / number
        For z = 0 To 255
            ' Example with hweit 64: levels 0..63 map to 64 - 1 - 32 = 31, and levels 64..127 map
            ' to 128 - 1 - 32 = 95.
            pubThreesholdsLUT(z) = (Fix(z / hweit) + 1) * hweit - 1 - Fix(hweit / 2)
            ' Scale shrinks the distance from 255: with scale 1 the value 31 stays 31, and with
            ' scale 0.5 it becomes 255 - Fix(224 * 0.5) = 143.
            pubThreesholdsLUT(z) = 255 - Fix((255 - pubThreesholdsLUT(z)) * scale)
        Next z

    End Sub

    ''' <summary>
    ''' Resizes pubHeightGrid to the plot picture's width and height, with both upper bounds
    ''' inclusive, resets every cell and sets pubHCLinitDone.
    ''' </summary>
    Public Sub rdHeightGrid(ByVal par As Integer)
        '================================================
        ' PAR = 0 Heightgrid cleared
        '   ELSE Heightgrid filled with threesholds 
        '================================================

        Dim i As Integer
        Dim j As Integer


        'Redim new sizes at each new plot (leave height grid always active)
        ReDim pubHeightGrid(frmplot.PicturePlot.Width, frmplot.PicturePlot.Height)
        ' Each cell is set to 255, the level calInterpolLevel gives to the lowest height.
        For i = 0 To frmplot.PicturePlot.Width
            For j = 0 To frmplot.PicturePlot.Height
                pubHeightGrid(i, j) = 255
            Next j
        Next i

        pubHCLinitDone = True

    End Sub

End Module

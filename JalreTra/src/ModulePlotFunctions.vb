' Turns map coordinates into drawing positions and draws the map's points, lines, texts, grid and
' scale bar, either onto the shared GDI+ surface objgr or onto a PDFsharp page. Every conversion
' reads the current map extent pubMAT and a target rectangle (pubSCR for the screen, the page for
' PDF, a computed pixel box for SVG). It applies one uniform factor, the smaller of the horizontal
' and vertical fits, so map proportions are kept. plotall and printall walk the global area, line,
' point and text arrays in a fixed order and hand each visible item to a per-type draw routine,
' which looks its colour up in pubColors and rechecks its layer on frmplot. pubMAT must be set,
' for example by fitToExtent, fitToImportSet or zoomToSelected, before anything is drawn, and
' createGrid must fill the grid arrays before plotGrid or printGrid reads them.
Partial Module ModulePlotFunctions

    ''' <summary>
    ''' Exact inverse of math2scrn, using the same factor and margins, so a point converted there
    ''' and back returns unchanged. createGrid uses it to find which map area the window's corners
    ''' cover, and printContourLevels uses it to map screen pixels onto the page.
    ''' </summary>
    Function scrn2math(ByVal u As Double, ByVal v As Double) As ModuleBaseGeom.mgisPOINTXY

        ' Bildschirm-Koordinaten (u, v) in Karten-Koordinaten (x, y) umrechnen
        Dim koeff, koeffx, koeffy As Double
        Dim erg As New ModuleBaseGeom.mgisPOINTXY

        ' A zero-width or zero-height extent would divide by zero below, so the result is returned
        ' without its coordinates being set.
        If (pubMAT.xmax - pubMAT.xmin = 0.0) Or (pubMAT.ymax - pubMAT.ymin = 0.0) Then GoTo errExit

        ' Berechnung des Bildschirm: Maximaler Skalierungs-Faktor koeff
        koeffx = ((pubSCR.umax - pubSCR.rand) - (pubSCR.umin + pubSCR.rand)) / (pubMAT.xmax - pubMAT.xmin)
        koeffy = ((pubSCR.vmax - pubSCR.rand) - (pubSCR.vmin + pubSCR.rand)) / (pubMAT.ymax - pubMAT.ymin)
        ' Takes the smaller of the two fits so the whole extent fits inside the margin on both
        ' axes. Example: an 800x600 window with a margin of 10 and an extent of 100 by 50 gives
        ' 780/100 = 7.8 and 580/50 = 11.6, so 7.8 pixels per map unit is used.
        If koeffx < koeffy Then
            koeff = koeffx
        Else
            koeff = koeffy
        End If

        ' Berechnung der Matrix-Koordinaten
        erg.x = pubMAT.xmin + (u - (pubSCR.umin + pubSCR.rand)) / koeff
        ' Screen v grows downwards while map y grows upwards, so v is measured from the bottom
        ' margin line and its sign is flipped. With the numbers above, v = 395 gives y = -(395 -
        ' 590) / 7.8 = 25.
        erg.y = (pubMAT.ymin) - 1 * (v - (pubSCR.vmax - pubSCR.rand)) / koeff

' Both the guard and normal completion end here, so the degenerate case returns erg untouched.
errExit:
        Return erg
    End Function

    ''' <summary>
    ''' Converts a map coordinate to a window pixel using pubMAT and pubSCR. xmin sits at the left
    ''' margin and ymin at the bottom margin. Example with an 800x600 window, margin 10 and extent
    ''' 0..100 by 0..50 (factor 7.8): the point (50, 25) lands at u = 10 + 50 * 7.8 = 400 and v =
    ''' 590 - 25 * 7.8 = 395.
    ''' </summary>
    Function math2scrn(ByVal x As Double, ByVal y As Double) As ModuleBaseGeom.mgisPOINTUV

        ' Karten-Koordinaten (x,y) in Bildschirm-Koordinaten (u, v) umrechnen
        Dim koeff, koeffx, koeffy As Double
        Dim erg As New ModuleBaseGeom.mgisPOINTUV

        If (pubMAT.xmax - pubMAT.xmin = 0.0) Or (pubMAT.ymax - pubMAT.ymin = 0.0) Then GoTo errExit

        ' Berechnung des Bildschirm: Maximaler Skalierungs-Faktor koeff
        koeffx = ((pubSCR.umax - pubSCR.rand) - (pubSCR.umin + pubSCR.rand)) / (pubMAT.xmax - pubMAT.xmin)
        koeffy = ((pubSCR.vmax - pubSCR.rand) - (pubSCR.vmin + pubSCR.rand)) / (pubMAT.ymax - pubMAT.ymin)
        If koeffx < koeffy Then
            koeff = koeffx
        Else
            koeff = koeffy
        End If

        ' Berechnung der Bildschirm-Koordinaten
        erg.u = pubSCR.umin + pubSCR.rand + (x - pubMAT.xmin) * koeff
        ' The subtraction from the bottom margin line turns the upward map y into the downward
        ' screen v.
        erg.v = (pubSCR.vmax - pubSCR.rand) - (y - pubMAT.ymin) * koeff

errExit:
        Return erg
    End Function

    ''' <summary>
    ''' Maps a map coordinate onto a PDF page whose corners are LL and UR, keeping the margin
    ''' pubPDFrand on every side. orient 0 places the map upright; any other value turns it a
    ''' quarter turn so the map's x axis runs up the page. PDFsharp page coordinates grow downwards
    ''' from the top, which is why v is measured from UR.v.
    ''' </summary>
    Function math2pdf(ByVal LL As ModuleBaseGeom.mgisPOINTUV, _
                      ByVal UR As ModuleBaseGeom.mgisPOINTUV, _
                      ByVal x As Double, _
                      ByVal y As Double, _
                      ByVal orient As Integer) As ModuleBaseGeom.mgisPOINTUV

        ' Karten-Koordinaten (x,y) in PDF-System-Koordinaten (u, v) umrechnen
        Dim koeff, koeffx, koeffy As Double
        Dim erg As New ModuleBaseGeom.mgisPOINTUV

        ' Same degenerate-extent guard as the screen conversions; the caller receives an unset
        ' point.
        If (pubMAT.xmax - pubMAT.xmin = 0.0) Or (pubMAT.ymax - pubMAT.ymin = 0.0) Then GoTo errExit

        ' Upright page. Example: page corners (0,0) and (600,800), margin 20, extent 100 by 50
        ' give 560/100 = 5.6 and 760/50 = 15.2, so 5.6 points per map unit.
        If orient = 0 Then ' Hochformat
            ' Berechnung des Bildschirm: Maximaler Skalierungs-Faktor koeff
            koeffx = (UR.u - pubPDFrand - (LL.u + pubPDFrand)) / (pubMAT.xmax - pubMAT.xmin)
            koeffy = (UR.v - pubPDFrand - (LL.v + pubPDFrand)) / (pubMAT.ymax - pubMAT.ymin)
            If koeffx < koeffy Then
                koeff = koeffx
            Else
                koeff = koeffy
            End If

            ' Berechnung der Bildschirm-Koordinaten
            erg.u = LL.u + pubPDFrand + (x - pubMAT.xmin) * koeff
            erg.v = (UR.v - pubPDFrand) - (y - pubMAT.ymin) * koeff
        Else ' Querformat
            '' Berechnung des Bildschirm: Maximaler Skalierungs-Faktor koeff
            koeffx = (UR.u - pubPDFrand - (LL.u + pubPDFrand)) / (pubMAT.ymax - pubMAT.ymin)
            ' For the turned layout the map's y range spans the page width and its x range spans
            ' the page height, so the ranges swap places. With the example above: 560/50 = 11.2
            ' and 760/100 = 7.6, giving 7.6, a larger scale for a wide extent.
            koeffy = (UR.v - pubPDFrand - (LL.v + pubPDFrand)) / (pubMAT.xmax - pubMAT.xmin)
            If koeffx < koeffy Then
                koeff = koeffx
            Else
                koeff = koeffy
            End If

            '' Berechnung der Bildschirm-Koordinaten
            erg.u = (UR.u - pubPDFrand) - (y - pubMAT.ymin) * koeff
            erg.v = (UR.v - pubPDFrand) - (x - pubMAT.xmin) * koeff
        End If


errExit:
        Return erg
    End Function

    ''' <summary>
    ''' Maps a map coordinate into an SVG pixel box whose longer side is pubSVGpixSize, fitting the
    ''' extent given by LL and UR instead of pubMAT. A margin of pubSVGrand is kept on every side.
    ''' </summary>
    Function math2svg(ByVal LL As ModuleBaseGeom.mgisPOINTXY, _
                      ByVal UR As ModuleBaseGeom.mgisPOINTXY, _
                      ByVal x As Double, _
                      ByVal y As Double) As ModuleBaseGeom.mgisPOINTUV

        '' Karten-Koordinaten (x,y) in SVG-System-Koordinaten (u, v) umrechnen
        Dim koeff, koeffx, koeffy As Double
        Dim pix As New ModuleBaseGeom.mgisCSSCRN
        Dim math As New ModuleBaseGeom.mgisCSMATH
        Dim erg As New ModuleBaseGeom.mgisPOINTUV
        Dim m As Double
        Dim svgWidth, svgHeight As Double

        math.xmin = LL.x
        math.ymin = LL.y
        math.xmax = UR.x
        math.ymax = UR.y

        ' m is height over width of the extent. Example: an extent 200 wide and 100 tall with
        ' pubSVGpixSize 1000 gives m = 0.5, a box 1000 by 500; a taller extent keeps the height at
        ' the full size and shrinks the width instead.
        m = (UR.y - LL.y) / (UR.x - LL.x)
        If m < 1 Then
            svgWidth = pubSVGpixSize
            svgHeight = pubSVGpixSize * m
        Else
            svgWidth = pubSVGpixSize / m
            svgHeight = pubSVGpixSize
        End If

        pix.rand = pubSVGrand
        pix.umin = 0.0
        pix.vmin = 0.0
        pix.umax = svgWidth
        pix.vmax = svgHeight

        ' m was already computed above; Double division by zero gives infinity or NaN rather than
        ' an exception, and this guard then returns the point unset.
        If (math.xmax - math.xmin = 0.0) Or (math.ymax - math.ymin = 0.0) Then GoTo errExit

        ' Berechnung des Bildschirm: Maximaler Skalierungs-Faktor koeff
        koeffx = ((pix.umax - pix.rand) - (pix.umin + pix.rand)) / (math.xmax - math.xmin)
        koeffy = ((pix.vmax - pix.rand) - (pix.vmin + pix.rand)) / (math.ymax - math.ymin)
        If koeffx < koeffy Then
            koeff = koeffx
        Else
            koeff = koeffy
        End If

        ' Berechnung der Bildschirm-Koordinaten
        erg.u = pix.umin + pix.rand + (x - math.xmin) * koeff
        erg.v = (pix.vmax - pix.rand) - (y - math.ymin) * koeff

errExit:
        Return erg

    End Function

    ''' <summary>
    ''' Projects a longitude/latitude pair given in degrees with the method chosen by the numeric
    ''' code proj. Each branch is independent and fills erg directly, or through pol2cart for the
    ''' polar cases. An unknown code shows a message and returns erg unset.
    ''' </summary>
    Function math2proj(ByVal proj As Integer, _
                       ByVal lambda As Double, _
                       ByVal phi As Double) As ModuleBaseGeom.mgisPOINTXY

        Dim erg As New ModuleBaseGeom.mgisPOINTXY
        Dim m, q, xx, zz As Double
        Dim el As Double

        ' Inputs arrive in degrees and are turned into radians. zz is the angular distance from
        ' the nearer pole: 90 degrees latitude gives 0, the equator gives pi/2. Because it uses
        ' the absolute latitude, points mirrored across the equator get the same zz.
        lambda = lambda * (Math.PI / 180)
        phi = phi * (Math.PI / 180)
        zz = 0.5 * Math.PI - Math.Abs(phi)
        ' el is the global pubDelta0 taken from degrees to radians; the azimuthal codes 21 to 24
        ' read it.
        el = pubDelta0 * (Math.PI / 180)
        q = 0.5 * Math.PI - Math.Abs(el)

        ' At the equator and longitude 0, m = 1 and xx = 2, so the result is the origin; m grows
        ' with latitude and pushes y up or down.
        If proj = 1 Then ' Stereographic
            m = ((1.0 + Math.Sin(phi)) / (1.0 - Math.Sin(phi))) ^ 0.25
            xx = (m + 1.0 / m) / 2 + Math.Cos(lambda / 2)
            erg.x = 2 * Math.Sin(lambda / 2) / xx
            erg.y = (m - 1.0 / m) / xx

        ElseIf proj = 11 Then ' []norm
            ' Returns the radian values themselves as plane coordinates.
            erg.x = lambda
            erg.y = phi

        ElseIf proj = 12 Then ' Sinus
            erg.x = lambda
            erg.y = Math.Sin(phi)

        ElseIf proj = 13 Then ' Mercator
            ' At the equator tan(0) + 1/cos(0) = 1, whose logarithm gives y = 0; y grows without
            ' limit towards the poles.
            erg.x = lambda
            erg.y = Math.Log(Math.Tan(phi) + 1.0 / Math.Cos(phi))

        ElseIf proj = 14 Then ' Mollweide ellip. f = 1/297
            erg.x = Math.Sqrt(9.8696 - 4 * (phi * (Math.PI / 180)) ^ 2 * 0.0003) * lambda / Math.PI
            erg.y = phi


        ElseIf proj = 15 Then ' Sanson-flamsteed
            ' Narrows the longitude by the cosine of the latitude: at 60 degrees a longitude span
            ' shrinks to half.
            erg.x = Math.Cos(phi) * lambda
            erg.y = phi

        ElseIf proj = 21 Then ' Azimutal-Gnomonisch
            Dim r, alpha As Double
            ' Codes 21 to 24 compress the angle around the centre by cos(el) or a similar term,
            ' and take the radius from el and zz, scaled by pubRadius.
            alpha = lambda * Math.Cos(el)
            r = (Math.Tan(el) - (el - zz) / (0.5 * Math.PI)) * pubRadius
            ' pol2cart takes degrees, so the radian angle shifted by a quarter turn is turned back
            ' to degrees. Longitude 0 then becomes -90 degrees, a point straight below the centre
            ' on the plane.
            erg = pol2cart(r, (alpha - 0.5 * Math.PI) / (Math.PI / 180))

        ElseIf proj = 22 Then ' Azimutal-Stereographisch
            Dim r, alpha As Double
            alpha = lambda * Math.Cos(el)
            r = Math.Sqrt(1 + (Math.Cos(el)) ^ 2 - 2 * Math.Cos(el) * Math.Cos(zz)) / Math.Cos(el) * pubRadius
            erg = pol2cart(r, (alpha - 0.5 * Math.PI) / (Math.PI / 180))

        ElseIf proj = 23 Then ' Azimutal-Orthographisch
            Dim r, alpha As Double
            alpha = lambda * Math.Cos(el)
            r = Math.Tan(el) * (Math.Tan(zz / 2) / Math.Tan(el / 2)) ^ Math.Cos(el) * pubRadius
            erg = pol2cart(r, (alpha - 0.5 * Math.PI) / (Math.PI / 180))

        ElseIf proj = 24 Then ' Azimutal-Equidistant
            Dim r, alpha As Double
            ' Unlike codes 21 to 23, the angular compression here depends on the point's own zz as
            ' well as on el.
            alpha = lambda * Math.Sin(zz) / (Math.Tan(el) - (el - zz))
            r = (Math.Tan(el) - (el - zz) / (0.5 * Math.PI)) * pubRadius
            erg = pol2cart(r, (alpha - 0.5 * Math.PI) / (Math.PI / 180))

        ElseIf proj = 31 Then ' Orthographisch
            Dim r, alpha As Double
            ' Codes 31 to 34 use the longitude unchanged as the polar angle, so meridians are
            ' evenly spaced rays around the pole.
            alpha = lambda
            ' Radius is the sine of zz: the pole sits at the centre and the equator at pubRadius.
            r = Math.Sin(zz) * pubRadius
            erg = pol2cart(r, (alpha - 0.5 * Math.PI) / (Math.PI / 180))

        ElseIf proj = 32 Then ' Stereographisch
            Dim r, alpha As Double
            alpha = lambda
            ' Radius grows as twice the sine of half of zz; at the equator this gives about 1.414
            ' times pubRadius.
            r = 2 * Math.Sin(zz / 2) * pubRadius
            erg = pol2cart(r, (alpha - 0.5 * Math.PI) / (Math.PI / 180))

        ElseIf proj = 33 Then ' Gnomonisch
            Dim r, alpha As Double
            alpha = lambda
            ' Radius grows as twice the tangent of half of zz; at the equator this gives exactly 2
            ' times pubRadius.
            r = 2 * Math.Tan(zz / 2) * pubRadius
            erg = pol2cart(r, (alpha - 0.5 * Math.PI) / (Math.PI / 180))

        ElseIf proj = 34 Then ' Equidistant
            Dim r, alpha As Double
            alpha = lambda
            ' Radius is proportional to zz: the pole gives 0, latitude 45 gives half of pubRadius,
            ' the equator gives pubRadius.
            r = zz / (0.5 * Math.PI) * pubRadius
            erg = pol2cart(r, (alpha - 0.5 * Math.PI) / (Math.PI / 180))

        Else
            ' No branch matched; the message is in the interface language and erg leaves with its
            ' coordinates unset.
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                MsgBox("Projektions-Code nicht bekannt!", MsgBoxStyle.Exclamation, "Karten-Projektion")
            Else
                MsgBox("Projection Code not known!", MsgBoxStyle.Exclamation, "Map Projection")
            End If
        End If

        Return erg

    End Function

    ''' <summary>
    ''' Performs the same mapping as math2svg step for step, fitting x and y into a pixel box sized
    ''' from the LL–UR extent.
    ''' </summary>
    Function proj2svg(ByVal LL As ModuleBaseGeom.mgisPOINTXY, _
                      ByVal UR As ModuleBaseGeom.mgisPOINTXY, _
                      ByVal x As Double, _
                      ByVal y As Double) As ModuleBaseGeom.mgisPOINTUV

        '' Karten-Koordinaten (x,y) in SVG-System-Koordinaten (u, v) umrechnen
        Dim koeff, koeffx, koeffy As Double
        Dim pix As New ModuleBaseGeom.mgisCSSCRN
        Dim math As New ModuleBaseGeom.mgisCSMATH
        Dim erg As New ModuleBaseGeom.mgisPOINTUV
        Dim m As Double
        Dim svgWidth, svgHeight As Double

        math.xmin = LL.x
        math.ymin = LL.y
        math.xmax = UR.x
        math.ymax = UR.y

        m = (UR.y - LL.y) / (UR.x - LL.x)
        If m < 1 Then
            svgWidth = pubSVGpixSize
            svgHeight = pubSVGpixSize * m
        Else
            svgWidth = pubSVGpixSize / m
            svgHeight = pubSVGpixSize
        End If

        pix.rand = pubSVGrand
        pix.umin = 0.0
        pix.vmin = 0.0
        pix.umax = svgWidth
        pix.vmax = svgHeight

        If (math.xmax - math.xmin = 0.0) Or (math.ymax - math.ymin = 0.0) Then GoTo errExit

        ' Berechnung des Bildschirm: Maximaler Skalierungs-Faktor koeff
        koeffx = ((pix.umax - pix.rand) - (pix.umin + pix.rand)) / (math.xmax - math.xmin)
        koeffy = ((pix.vmax - pix.rand) - (pix.vmin + pix.rand)) / (math.ymax - math.ymin)
        If koeffx < koeffy Then
            koeff = koeffx
        Else
            koeff = koeffy
        End If

        ' Berechnung der Bildschirm-Koordinaten
        erg.u = pix.umin + pix.rand + (x - math.xmin) * koeff
        erg.v = (pix.vmax - pix.rand) - (y - math.ymin) * koeff

errExit:
        Return erg

    End Function

    ''' <summary>
    ''' Converts a radius and an angle in degrees, measured anticlockwise from the positive x axis,
    ''' to plane coordinates.
    ''' </summary>
    Private Function pol2cart(r As Double, alpha As Double) As ModuleBaseGeom.mgisPOINTXY
        Dim p As New ModuleBaseGeom.mgisPOINTXY
        p.x = r * Math.Cos(alpha * (Math.PI / 180))
        p.y = r * Math.Sin(alpha * (Math.PI / 180))
        Return p
    End Function

    ''' <summary>
    ''' Inverse of pol2cart. A negative angle from atn2 gets 360 added, so a point below the x axis
    ''' comes back as an angle above 180 rather than a negative one.
    ''' </summary>
    Private Function cart2pol(x As Double, y As Double) As ModuleBaseGeom.mgisPOINTPOL
        Dim p As New ModuleBaseGeom.mgisPOINTPOL
        p.r = Math.Sqrt(x * x + y * y)
        p.alpha = atn2(y, x)
        If p.alpha < 0 Then p.alpha = p.alpha + 360
        Return p
    End Function

    ''' <summary>
    ''' Resets the view to everything active and marks the zoom depth as 1; the parameter is passed
    ''' through to nothing.
    ''' </summary>
    Sub fitToExtent(ByVal arg As Integer)

        ' Anpassen Darstellungsfläche and Extent
        pubMAT = getExtent(0)
        pubZoomDepth = 1

    End Sub

    ''' <summary>
    ''' Bounding box of all active points and texts, visible or not.
    ''' </summary>
    Function getExtent(ByVal arg As Integer) As ModuleBaseGeom.mgisCSMATH
        Dim extent As New ModuleBaseGeom.mgisCSMATH

        ' Sentinels far outside any coordinate, so the first active item replaces them. With no
        ' active items the box stays inverted (xmin above xmax).
        extent.xmin = 10000000000.0
        extent.ymin = 10000000000.0
        extent.xmax = -10000000000.0
        extent.ymax = -10000000000.0

        For iP = 1 To pubCountPoint
            If pubPlotPoint(iP).activ Then      ' Obwohl nicht angezeigt ggf. für Formatfüllung herangezogen
                If pubPlotPoint(iP).x < extent.xmin Then extent.xmin = pubPlotPoint(iP).x
                If pubPlotPoint(iP).x > extent.xmax Then extent.xmax = pubPlotPoint(iP).x
                If pubPlotPoint(iP).y < extent.ymin Then extent.ymin = pubPlotPoint(iP).y
                If pubPlotPoint(iP).y > extent.ymax Then extent.ymax = pubPlotPoint(iP).y
            End If
        Next iP


        ' Text-Koordinaten für Zoom auch berücksichtigen
        For iT = 1 To pubCountText
            If pubPlotText(iT).activ Then
                If pubPlotText(iT).x < extent.xmin Then extent.xmin = pubPlotText(iT).x
                If pubPlotText(iT).x > extent.xmax Then extent.xmax = pubPlotText(iT).x
                If pubPlotText(iT).y < extent.ymin Then extent.ymin = pubPlotText(iT).y
                If pubPlotText(iT).y > extent.ymax Then extent.ymax = pubPlotText(iT).y
            End If
        Next iT

        ' The loops only ever widen the box, so its size depends on which items are active, not on
        ' their order.
        getExtent = extent

    End Function

    ''' <summary>
    ''' Switches the view to a stored import extent and marks the zoom depth as 2; num must be a
    ''' valid index into pubImportExtents.
    ''' </summary>
    Sub fitToImportSet(ByVal num As Integer)

        ' Anpassen Darstellungsfläche and Extent
        pubMAT = pubImportExtents(num)
        pubZoomDepth = 2

    End Sub

    ''' <summary>
    ''' Bounding box of active points whose name contains IDstart and active texts whose name
    ''' contains the matching text ID. The sentinel behaviour for an empty result matches getExtent.
    ''' </summary>
    Function getImportExtent(ByVal IDstart As String) As ModuleBaseGeom.mgisCSMATH
        Dim extent As New ModuleBaseGeom.mgisCSMATH
        Dim IDtext As String

        extent.xmin = 10000000000.0
        extent.ymin = 10000000000.0
        extent.xmax = -10000000000.0
        extent.ymax = -10000000000.0

        ' The text ID is "T" plus IDstart without its first character, so an ID "X7" looks for
        ' "T7". IDstart needs at least one character or Substring throws.
        IDtext = "T" & IDstart.Substring(1)

        For iP = 1 To pubCountPoint
            ' Contains is a substring test, so "X7" also matches names such as "X70".
            If pubPlotPoint(iP).activ And pubPlotPoint(iP).name.Contains(IDstart) Then      ' Obwohl nicht angezeigt ggf. für Formatfüllung herangezogen
                If pubPlotPoint(iP).x < extent.xmin Then extent.xmin = pubPlotPoint(iP).x
                If pubPlotPoint(iP).x > extent.xmax Then extent.xmax = pubPlotPoint(iP).x
                If pubPlotPoint(iP).y < extent.ymin Then extent.ymin = pubPlotPoint(iP).y
                If pubPlotPoint(iP).y > extent.ymax Then extent.ymax = pubPlotPoint(iP).y
            End If
        Next iP

        For iT = 1 To pubCountText
            If pubPlotText(iT).activ And pubPlotText(iT).name.Contains(IDtext) Then ' und Text berücksichtigen
                If pubPlotText(iT).x < extent.xmin Then extent.xmin = pubPlotText(iT).x
                If pubPlotText(iT).x > extent.xmax Then extent.xmax = pubPlotText(iT).x
                If pubPlotText(iT).y < extent.ymin Then extent.ymin = pubPlotText(iT).y
                If pubPlotText(iT).y > extent.ymax Then extent.ymax = pubPlotText(iT).y
            End If
        Next iT

        getImportExtent = extent

    End Function

#Region "Plot-Funktionen"

    ''' <summary>
    ''' Redraws the whole window on objgr in layers: contour shading, areas, lines, points, grid,
    ''' texts, text anchors, topography and digitising markers, then refreshes the counters on
    ''' frmplot. Later layers paint over earlier ones, so texts and markers stay on top.
    ''' </summary>
    Sub plotall(ByVal arg As Integer)

        Dim a, l, cls As Long
        Dim i1, i2 As Long
        Dim D As Double
        Dim p1, p2 As New ModuleBaseGeom.mgisPOINTUV

        ' Alles löschen
        objgr.Clear(Color.White)

        ' Pseudo-Höhenlinien
        If pubPlotContourLevels Then Call plotContourLevels(0)

        ' Area-Reihenfolge von hinten nach vorne abarbeiten
        For a = pubCountArea To 1 Step -1
            ' Abarbeitung nur bei aktivierter Klasse, attr adressiert in class.cls
            If (pubPlotArea(a).activ And pubPlotArea(a).vis And pubLayerOnOff(pubPlotArea(a).layer)) Then
                ' Areas run from the last index to the first, so lower-numbered areas are painted
                ' last and cover higher ones. Each item must be active, visible and on a
                ' switched-on layer; its class comes from its attribute record.
                cls = pubPlotData(pubPlotArea(a).attr).cls
                ' Class 0 means unclassified and always drawn; a positive class is drawn only
                ' while its schema entry is active.
                If cls = 0 Or (cls > 0 And pubDataSchema(cls).activ) Then
                    Call plotArea(a, pubPlotArea(a).col, pubPlotArea(a).atyp)
                End If
            End If
        Next a

        ' Objekte
        For l = 1 To pubCountLine
            ' Abarbeitung nur bei aktivierter Klasse, attr adressiert in class.cls
            If (pubPlotLine(l).activ And pubPlotLine(l).vis And pubLayerOnOff(pubPlotLine(l).layer)) Then
                cls = pubPlotData(pubPlotLine(l).attr).cls
                If cls = 0 Or (cls > 0 And pubDataSchema(cls).activ) Then
                    ' Lines store only the indices of their start and end points; the coordinates
                    ' come from the point array.
                    i1 = pubPlotLine(l).aID
                    i2 = pubPlotLine(l).eID
                    p1 = math2scrn(pubPlotPoint(i1).x, pubPlotPoint(i1).y)
                    p2 = math2scrn(pubPlotPoint(i2).x, pubPlotPoint(i2).y)
                    ' plotLine checks the layer again against the checkbox list on frmplot, so a
                    ' line must pass both pubLayerOnOff and that list to appear.
                    Call plotLine(l, p1.u, p1.v, p2.u, p2.v, pubPlotLine(l).col, pubPlotLine(l).ltyp)
                End If
            End If
        Next l

        ' Punkte
        For P = 1 To pubCountPoint
            ' Abarbeitung nur bei aktivierter Klasse, attr adressiert in class.cls
            If (pubPlotPoint(P).activ And pubPlotPoint(P).vis And pubLayerOnOff(pubPlotPoint(P).layer)) Then
                cls = pubPlotData(pubPlotPoint(P).attr).cls
                If cls = 0 Or (cls > 0 And pubDataSchema(cls).activ) Then
                    p1 = math2scrn(pubPlotPoint(P).x, (pubPlotPoint(P).y))
                    ' Icon mode adds bitmap icons for size codes 101 to 199; otherwise those codes
                    ' become small dots.
                    If pubPlotIcons Then
                        Call plotPointIcon(P, p1.u, p1.v, pubPlotPoint(P).col, pubPlotPoint(P).size)
                    Else
                        Call plotPoint(P, p1.u, p1.v, pubPlotPoint(P).col, pubPlotPoint(P).size)
                    End If
                End If
            End If
        Next P

        ' Grid
        If pubShowGrid Then
            ' createGrid fills pubGridX and pubGridY for the current window and returns the step,
            ' which plotGrid prints as the scale bar label.
            D = createGrid(0)
            Call plotGrid(D)
        End If

        ' Text
        For t = 1 To pubCountText
            ' Plot-Attribute
            If (pubPlotText(t).activ And pubPlotText(t).vis And pubLayerOnOff(pubPlotText(t).layer)) _
               Then
                ' A text shows only while its scale level is above the current scale denominator.
                ' Example: level 50000 is drawn at 1:25000 but hidden at 1:100000. calScale
                ' returns 0 for a degenerate extent and -1 on overflow, so then any text with a
                ' positive level passes.
                If pubPlotText(t).scaleniv > calScale(0) Then
                    p1 = math2scrn(pubPlotText(t).x, pubPlotText(t).y)
                    Call plotText(t, p1.u, p1.v, pubPlotText(t).inhalt, pubPlotText(t).col, pubPlotText(t).size, pubPlotText(t).alignhor, pubPlotText(t).alignver, pubPlotText(t).orient)
                End If
            End If
        Next t

        ' Text-Anchor
        If pubShowAnchors Then Call plotTextAnchors(0)

        ' Topographie
        Call showTopoGraph(pubActiveTopo)

        ' Markierung in DigArea
        For i = 1 To pubDigAreaCount
            ' Digitising points are stored as screen pixels and drawn without conversion; from the
            ' second point on, each is joined to its predecessor.
            Call setMarker(pubDigAreaPoints(i).u, pubDigAreaPoints(i).v, True)
            If i >= 2 Then
                Call setMarkerLine(pubDigAreaPoints(i - 1).u, pubDigAreaPoints(i - 1).v, pubDigAreaPoints(i).u, pubDigAreaPoints(i).v, True)
            End If
        Next i

        ' Kartendaten
        frmplot.LabelNumPoints.Text = getVisiblePoints(0)
        ' Counter labels are refreshed on every full redraw.
        frmplot.LabelNumPsAll.Text = getActivePoints(0)
        frmplot.LabelNumLines.Text = getActiveLines(0)
        frmplot.LabelNumMLines.Text = getActiveMultiLines(0)
        frmplot.LabelNumAreas.Text = getActiveAreas(0)
        frmplot.LabelNumTexts.Text = getActiveTexts(0)
        frmplot.LabelNumClasses.Text = getActiveClasses(0)

    End Sub

    ''' <summary>
    ''' Draws one point symbol at a screen pixel. The size code picks the shape: up to 10 is a
    ''' filled circle of that diameter, and from 31 to 89 the tens digit picks a shape while the
    ''' units digit gives its size in pixels. Codes 11 to 20 draw nothing, and codes outside the
    ''' listed bands draw a circle and show a message.
    ''' </summary>
    Sub plotPoint(ByVal index As Long, _
                  ByVal u As Integer, _
                  ByVal v As Integer, _
                  ByVal col As Integer, _
                  ByVal psize As Integer)

        ' Punkt plotten
        Dim it As Integer
        Dim rgbCol As New ModuleBaseGeom.mgisRGB
        Dim brush As SolidBrush
        Dim pen As Pen
        Dim pps(0 To 2) As PointF
        Dim ppr(0 To 3) As PointF

        ' Abarbeitung Layer
        If checkLayer(1, index) = False Then GoTo exitPlotPoint

        ' col indexes pubColors; the brush and pen are only created after the layer check, so the
        ' early exit has nothing to release.
        rgbCol.red = pubColors(col).red
        rgbCol.grn = pubColors(col).grn
        rgbCol.blu = pubColors(col).blu

        brush = New SolidBrush(Color.FromArgb(rgbCol.red, rgbCol.grn, rgbCol.blu))
        pen = New Pen(Color.FromArgb(rgbCol.red, rgbCol.grn, rgbCol.blu))

        If psize <= 10 Then
            objgr.FillEllipse(brush, CInt(u - psize / 2), CInt(v - psize / 2), psize, psize)
        ElseIf psize > 20 Then
            ' Example: code 36 gives a 6-pixel triangle whose base lies 2 pixels below v and whose
            ' apex lies 4 pixels above, so its centroid sits on the point.
            If psize > 30 And psize <= 39 Then ' Dreieck-1
                it = psize - 30
                pps(0).X = CInt(u - it / 2)
                pps(0).Y = CInt(v + it / 3)
                pps(1).X = CInt(u + it / 2)
                pps(1).Y = CInt(v + it / 3)
                pps(2).X = u
                pps(2).Y = CInt(v - it / 3 * 2)
                objgr.FillPolygon(brush, pps)
            ElseIf psize > 40 And psize <= 49 Then ' Quadrat
                it = psize - 40
                objgr.FillRectangle(brush, CInt(u - it / 2), CInt(v - it / 2), it, it)
            ElseIf psize > 50 And psize <= 59 Then ' Figur-1
                ' A square turned 45 degrees: each corner lies it/2 times the square root of 2
                ' from the centre, which makes every side it pixels long.
                it = psize - 50
                ppr(0).X = u
                ppr(0).Y = CInt(v + it / 2 * Math.Sqrt(2))
                ppr(1).X = CInt(u + it / 2 * Math.Sqrt(2))
                ppr(1).Y = v
                ppr(2).X = u
                ppr(2).Y = CInt(v - it / 2 * Math.Sqrt(2))
                ppr(3).X = CInt(u - it / 2 * Math.Sqrt(2))
                ppr(3).Y = v
                objgr.FillPolygon(brush, ppr)
            ElseIf psize > 60 And psize <= 69 Then ' Ring
                it = psize - 60
                ' Outline symbols (ring, open triangle) add a 2-pixel dot marking the exact
                ' position.
                objgr.DrawEllipse(pen, CInt(u - it / 2), CInt(v - it / 2), it, it)
                objgr.DrawEllipse(pen, u - 1, v - 1, 2, 2)
            ElseIf psize > 70 And psize <= 79 Then ' Dreieck-0
                it = psize - 70
                pps(0).X = CInt(u - it / 2)
                pps(0).Y = CInt(v + it / 3)
                pps(1).X = CInt(u + it / 2)
                pps(1).Y = CInt(v + it / 3)
                pps(2).X = u
                pps(2).Y = CInt(v - it / 3 * 2)
                objgr.DrawPolygon(pen, pps)
                objgr.DrawEllipse(pen, u - 1, v - 1, 2, 2)
            ElseIf psize > 80 And psize <= 89 Then ' Viereck
                it = psize - 80
                objgr.DrawRectangle(pen, CInt(u - it / 2), CInt(v - it / 2), it, it)
            ElseIf psize > 100 And psize <= 199 Then ' von Anderen
                ' Codes 101 to 199 are icon numbers; without icon mode they become a fixed 4-pixel
                ' dot.
                objgr.FillEllipse(brush, u - 2, v - 2, 4, 4)
            Else
                objgr.FillEllipse(brush, CInt(u - psize / 2), CInt(v - psize / 2), psize, psize)
                ' Shown once per offending point, so many points with the same bad code produce as
                ' many messages.
                If pubLanguage = eLanguage.LANGUAGE_GERMAN Then MsgBox("Punkt: size nicht definiert!", MsgBoxStyle.Critical, "PlotPoint") Else MsgBox("Point: size not defined!", MsgBoxStyle.Critical, "PlotPoint")
            End If
        End If

        ' GDI+ brushes and pens hold native handles and are released after each point rather than
        ' kept.
        brush.Dispose()
        pen.Dispose()

exitPlotPoint:

    End Sub

    Sub plotLine(ByVal index As Long, _
                 ByVal u1 As Integer, _
                 ByVal v1 As Integer, _
                 ByVal u2 As Integer, _
                 ByVal v2 As Integer, _
                 ByVal col As Integer, _
                 ByVal lintyp As Integer)

        ' Linie plotten
        Dim rgbCol As New ModuleBaseGeom.mgisRGB
        Dim pen As Pen
        Dim dash As Single()
        Dim dotdash As Single()

        ' Abarbeitung Layer
        If checkLayer(2, index) = False Then GoTo exitPlotLine

        rgbCol.red = pubColors(col).red
        rgbCol.grn = pubColors(col).grn
        rgbCol.blu = pubColors(col).blu

        pen = New Pen(Color.FromArgb(rgbCol.red, rgbCol.grn, rgbCol.blu))

        If lintyp = 1 Then
            pen.DashStyle = Drawing2D.DashStyle.Solid
        ElseIf lintyp = 2 Then
            pen.DashStyle = Drawing2D.DashStyle.Dash
        ElseIf lintyp = 3 Then
            pen.DashStyle = Drawing2D.DashStyle.Dot
        ElseIf lintyp = 4 Then
            pen.DashStyle = Drawing2D.DashStyle.DashDot
        ElseIf lintyp = 5 Then
            pen.DashStyle = Drawing2D.DashStyle.DashDotDot
        ElseIf lintyp = 6 Then
            ' GDI+ dash pattern entries are multiples of the pen width; at width 1, code 6 gives
            ' 12-pixel dashes with 8-pixel gaps.
            ReDim dash(0 To 1)
            dash(0) = 12
            dash(1) = 8
            pen.DashPattern = dash
        ElseIf lintyp = 7 Then
            ReDim dash(0 To 1)
            dash(0) = 4
            dash(1) = 16
            pen.DashPattern = dash
        ElseIf lintyp = 8 Then
            ReDim dotdash(0 To 3)
            dotdash(0) = 4
            dotdash(1) = 6
            dotdash(2) = 2
            dotdash(3) = 8
            pen.DashPattern = dotdash
        Else
            ' The width codes force a solid style, because only one property is set per code.
            pen.DashStyle = Drawing2D.DashStyle.Solid
            If lintyp = 21 Then
                pen.Width = 1
            ElseIf lintyp = 22 Then
                pen.Width = 2
            ElseIf lintyp = 23 Then
                pen.Width = 3
            ElseIf lintyp = 24 Then
                pen.Width = 4
            ElseIf lintyp = 25 Then
                pen.Width = 5
            ElseIf lintyp = 26 Then
                pen.Width = 6
            ElseIf lintyp = 27 Then
                pen.Width = 7
            ElseIf lintyp = 28 Then
                pen.Width = 8
            ElseIf lintyp = 29 Then
                pen.Width = 9
            Else
                pen.Width = 1
                If pubLanguage = eLanguage.LANGUAGE_GERMAN Then MsgBox("Linie: type nicht definiert!", MsgBoxStyle.Critical, "PlotLine") Else MsgBox("Line: type not defined!", MsgBoxStyle.Critical, "PlotLine")
            End If
        End If

        ' Coordinates arrive already converted; index is used only for the layer check.
        objgr.DrawLine(pen, u1, v1, u2, v2)

        pen.Dispose()

exitPlotLine:

    End Sub

    ''' <summary>
    ''' Draws a rectangle from two opposite corners given in any order, without a layer check. Style
    ''' codes above 4 keep the pen's default solid style.
    ''' </summary>
    Sub plotRectangle(ByVal index As Long, _
                      ByVal u1 As Integer, _
                      ByVal v1 As Integer, _
                      ByVal u2 As Integer, _
                      ByVal v2 As Integer, _
                      ByVal col As Integer, _
                      ByVal lintyp As Integer)

        ' Rechteck plotten
        Dim rgbCol As New ModuleBaseGeom.mgisRGB
        Dim pen As Pen

        rgbCol.red = pubColors(col).red
        rgbCol.grn = pubColors(col).grn
        rgbCol.blu = pubColors(col).blu

        pen = New Pen(Color.FromArgb(rgbCol.red, rgbCol.grn, rgbCol.blu))

        If lintyp = 1 Then
            pen.DashStyle = Drawing2D.DashStyle.Solid
        ElseIf lintyp = 2 Then
            pen.DashStyle = Drawing2D.DashStyle.Dash
        ElseIf lintyp = 3 Then
            pen.DashStyle = Drawing2D.DashStyle.Dot
        ElseIf lintyp = 4 Then
            pen.DashStyle = Drawing2D.DashStyle.DashDot
        End If

        ' DrawRectangle needs the top-left corner, so each of the four corner orders picks its own
        ' origin. If the corners share a u or a v, no branch matches and nothing is drawn.
        If u1 < u2 And v1 < v2 Then
            objgr.DrawRectangle(pen, u1, v1, Math.Abs(u2 - u1), Math.Abs(v2 - v1))
        ElseIf u1 < u2 And v1 > v2 Then
            objgr.DrawRectangle(pen, u1, v2, Math.Abs(u2 - u1), Math.Abs(v2 - v1))
        ElseIf u1 > u2 And v1 < v2 Then
            objgr.DrawRectangle(pen, u2, v1, Math.Abs(u2 - u1), Math.Abs(v2 - v1))
        ElseIf u1 > u2 And v1 > v2 Then
            objgr.DrawRectangle(pen, u2, v2, Math.Abs(u2 - u1), Math.Abs(v2 - v1))
        End If

        pen.Dispose()

    End Sub

    ''' <summary>
    ''' Draws an ellipse centred on (u1, v1) whose width and height are the distances to (u2, v2),
    ''' without a layer check.
    ''' </summary>
    Sub plotEllipse(ByVal index As Long, _
                    ByVal u1 As Integer, _
                    ByVal v1 As Integer, _
                    ByVal u2 As Integer, _
                    ByVal v2 As Integer, _
                    ByVal col As Integer, _
                    ByVal lintyp As Integer, _
                    ByVal tae As Double)

        ' Ellipse plotten
        Dim rgbCol As New ModuleBaseGeom.mgisRGB
        Dim pen As Pen

        rgbCol.red = pubColors(col).red
        rgbCol.grn = pubColors(col).grn
        rgbCol.blu = pubColors(col).blu

        pen = New Pen(Color.FromArgb(rgbCol.red, rgbCol.grn, rgbCol.blu))

        If lintyp = 1 Then
            pen.DashStyle = Drawing2D.DashStyle.Solid
        ElseIf lintyp = 2 Then
            pen.DashStyle = Drawing2D.DashStyle.Dash
        ElseIf lintyp = 3 Then
            pen.DashStyle = Drawing2D.DashStyle.Dot
        ElseIf lintyp = 4 Then
            pen.DashStyle = Drawing2D.DashStyle.DashDot
        End If

        ' Example: centre (100, 50) and second point (110, 60) give a 10-pixel circle whose box
        ' starts at (95, 45).
        objgr.DrawEllipse(pen, u1 - CInt(Math.Abs(u2 - u1) / 2), v1 - CInt(Math.Abs(v2 - v1) / 2), Math.Abs(u2 - u1), Math.Abs(v2 - v1))

        pen.Dispose()

    End Sub

    ''' <summary>
    ''' Draws a text at a screen pixel, rotated by orient degrees about that pixel, in a serif font
    ''' from pubColors' colour. The alignment codes choose which side of the text touches the
    ''' anchor.
    ''' </summary>
    Sub plotText(ByVal index As Long, _
                 ByVal u As Integer, _
                 ByVal v As Integer, _
                 ByVal text As String, _
                 ByVal col As Integer, _
                 ByVal tsize As Integer, _
                 ByVal alignHor As Integer, _
                 ByVal alignVer As Integer, _
                 ByVal orient As Double)

        ''Text plotten
        Dim rgbCol As New ModuleBaseGeom.mgisRGB
        Dim brush As SolidBrush
        Dim font As Font
        Dim stringFormat As StringFormat
        Dim monitorskal As Integer = 2

        ' Abarbeitung Layer
        If checkLayer(0, index) = False Then GoTo exitPlotText

        rgbCol.red = pubColors(col).red
        rgbCol.grn = pubColors(col).grn
        rgbCol.blu = pubColors(col).blu

        ' Font size is twice the stored size; printText uses the same doubling.
        font = New Font(FontFamily.GenericSerif, tsize * monitorskal)
        brush = New SolidBrush(Color.FromArgb(rgbCol.red, rgbCol.grn, rgbCol.blu))
        stringFormat = New StringFormat

        ' 1 starts the text at the anchor, 0 centres it, -1 ends it there; other values keep the
        ' default start alignment.
        If alignHor = 1 Then
            stringFormat.Alignment = StringAlignment.Near
        ElseIf alignHor = 0 Then
            stringFormat.Alignment = StringAlignment.Center
        ElseIf alignHor = -1 Then
            stringFormat.Alignment = StringAlignment.Far
        End If

        ' 1 puts the text above the anchor, 0 centres it vertically, -1 hangs it below.
        If alignVer = 1 Then
            stringFormat.LineAlignment = StringAlignment.Far
        ElseIf alignVer = 0 Then
            stringFormat.LineAlignment = StringAlignment.Center
        ElseIf alignVer = -1 Then
            stringFormat.LineAlignment = StringAlignment.Near
        End If

        ' Rotation is applied around the anchor by shifting it to the origin first. The sign is
        ' flipped because positive GDI+ angles turn clockwise on a downward-growing screen, so a
        ' positive orient turns the text anticlockwise.
        objgr.TranslateTransform(u, v)
        objgr.RotateTransform(-orient)
        objgr.TranslateTransform(-u, -v)
        objgr.DrawString(text, font, brush, u, v, stringFormat)
        ' The same steps in reverse undo the rotation instead of resetting the transform, so any
        ' transform objgr had before is kept.
        objgr.TranslateTransform(u, v)
        objgr.RotateTransform(orient)
        objgr.TranslateTransform(-u, -v)

        font.Dispose()
        brush.Dispose()
        stringFormat.Dispose()

exitPlotText:

    End Sub

    ''' <summary>
    ''' Marks every active and visible text position with a 3-pixel dot in colour 9, regardless of
    ''' layer.
    ''' </summary>
    Sub plotTextAnchors(ByVal arg As Integer)

        Dim col As Integer = 9
        Dim i As Long
        Dim p As New ModuleBaseGeom.mgisPOINTUV
        Dim rgbCol As New ModuleBaseGeom.mgisRGB
        Dim pAnchor As Integer = 3
        Dim brush As SolidBrush

        rgbCol.red = pubColors(col).red
        rgbCol.grn = pubColors(col).grn
        rgbCol.blu = pubColors(col).blu
        brush = New SolidBrush(Color.FromArgb(rgbCol.red, rgbCol.grn, rgbCol.blu))

        For i = 1 To pubCountText
            If pubPlotText(i).activ And pubPlotText(i).vis Then
                p = math2scrn(pubPlotText(i).x, pubPlotText(i).y)
                objgr.FillEllipse(brush, CInt(p.u - pAnchor / 2), CInt(p.v - pAnchor / 2), pAnchor, pAnchor)
            End If
        Next i

        brush.Dispose()

    End Sub

    ''' <summary>
    ''' Same symbol scheme as plotPoint, except that codes 101 to 199 draw bitmap icon number psize
    ''' - 100 from pubIconDir, scaled and rotated per the icon settings.
    ''' </summary>
    Sub plotPointIcon(ByVal index As Long, _
             ByVal u As Integer, _
             ByVal v As Integer, _
             ByVal col As Integer, _
             ByVal psize As Integer)

        ' Punkt plotten
        Dim it As Integer
        Dim rgbCol As New ModuleBaseGeom.mgisRGB
        Dim brush As SolidBrush
        Dim pen As Pen
        Dim pps(0 To 2) As PointF
        Dim ppr(0 To 3) As PointF

        Dim sf As Double ' Scalefactor zu Windows-Bild-Funktionen
        Dim phi As Double ' orientElementDegree
        Dim bmp As Drawing.Bitmap
        Dim rect As Rectangle
        Dim scp As Point
        Dim ww, hh As Integer
        Dim mx As Drawing2D.Matrix

        '' Abarbeitung Layer
        If checkLayer(1, index) = False Then GoTo exitPlotPointIcon

        rgbCol.red = pubColors(col).red
        rgbCol.grn = pubColors(col).grn
        rgbCol.blu = pubColors(col).blu

        brush = New SolidBrush(Color.FromArgb(rgbCol.red, rgbCol.grn, rgbCol.blu))
        pen = New Pen(Color.FromArgb(rgbCol.red, rgbCol.grn, rgbCol.blu))

        If psize <= 10 Then
            objgr.FillEllipse(brush, CInt(u - psize / 2), CInt(v - psize / 2), psize, psize)
        ElseIf psize > 20 Then
            If psize > 30 And psize <= 39 Then ' Dreieck-1
                it = psize - 30
                pps(0).X = CInt(u - it / 2)
                pps(0).Y = CInt(v + it / 3)
                pps(1).X = CInt(u + it / 2)
                pps(1).Y = CInt(v + it / 3)
                pps(2).X = u
                pps(2).Y = CInt(v - it / 3 * 2)
                objgr.FillPolygon(brush, pps)
            ElseIf psize > 40 And psize <= 49 Then ' Quadrat
                it = psize - 40
                objgr.FillRectangle(brush, CInt(u - it / 2), CInt(v - it / 2), it, it)
            ElseIf psize > 50 And psize <= 59 Then ' Figur-1
                it = psize - 50
                ppr(0).X = u
                ppr(0).Y = CInt(v + it / 2 * Math.Sqrt(2))
                ppr(1).X = CInt(u + it / 2 * Math.Sqrt(2))
                ppr(1).Y = v
                ppr(2).X = u
                ppr(2).Y = CInt(v - it / 2 * Math.Sqrt(2))
                ppr(3).X = CInt(u - it / 2 * Math.Sqrt(2))
                ppr(3).Y = v
                objgr.FillPolygon(brush, ppr)
            ElseIf psize > 60 And psize <= 69 Then ' Ring
                it = psize - 60
                objgr.DrawEllipse(pen, CInt(u - it / 2), CInt(v - it / 2), it, it)
                objgr.DrawEllipse(pen, u - 1, v - 1, 2, 2)
            ElseIf psize > 70 And psize <= 79 Then ' Dreieck-0
                it = psize - 70
                pps(0).X = CInt(u - it / 2)
                pps(0).Y = CInt(v + it / 3)
                pps(1).X = CInt(u + it / 2)
                pps(1).Y = CInt(v + it / 3)
                pps(2).X = u
                pps(2).Y = CInt(v - it / 3 * 2)
                objgr.DrawPolygon(pen, pps)
                objgr.DrawEllipse(pen, u - 1, v - 1, 2, 2)
            ElseIf psize > 80 And psize <= 89 Then ' Viereck
                it = psize - 80
                objgr.DrawRectangle(pen, CInt(u - it / 2), CInt(v - it / 2), it, it)
            ElseIf psize > 100 And psize <= 199 Then ' von Anderen
                ' Row 0, column 0 of pubIconName holds the highest icon number; codes above it
                ' release the drawing objects and return without drawing.
                If psize > 100 + CDbl(pubIconName(0, 0)) Then brush.Dispose() : pen.Dispose() : Exit Sub
                ' Column 1 of the icon's row holds its file name inside pubIconDir.
                Try
                    bmp = New Bitmap(pubIconDir & IO.Path.DirectorySeparatorChar & pubIconName(psize - 100, 1))
                Catch
                    ' A file that cannot be loaded is replaced by a blank 21x21 image with a
                    ' single black centre pixel, so the icon still marks the position.
                    bmp = New Bitmap(21, 21)
                    bmp.SetPixel(11, 11, Color.Black)
                End Try

                ' Half the image size, used to centre the icon on the point.
                ww = CInt(Fix(0.5 * bmp.Width))
                hh = CInt(Fix(0.5 * bmp.Height))
                mx = New Drawing2D.Matrix
                ' Scale factor and rotation come from pubIconGeoDef rows 1 and 2, picked by the
                ' icon's own columns in pubIconGeoSel. Val gives 0 for text that does not start
                ' with a number; a zero scale would make the later division by sf infinite.
                sf = Val(pubIconGeoDef(1, pubIconGeoSel(psize - 100, 1)))
                phi = Val(pubIconGeoDef(2, pubIconGeoSel(psize - 100, 2)))
                scp = New Point(CInt(sf * ww), CInt(sf * hh))

                ' Moves the origin to the point, scales by sf, shifts back by half the scaled
                ' image so it is centred, and rotates by phi about the scaled centre.
                mx.Translate(u, v)
                mx.Scale(sf, sf)
                mx.Translate(-sf * ww, -sf * hh)
                mx.RotateAt(phi, scp)
                objgr.Transform = mx
                ' Column 0 set to "1" turns white pixels transparent, so the icon's background
                ' does not hide the map.
                If pubIconName(psize - 100, 0) = "1" Then bmp.MakeTransparent(Color.White)
                rect = New Rectangle(0, 0, CInt(sf * bmp.Width), CInt(sf * bmp.Height))
                objgr.DrawImage(bmp, rect)
                ' Undoes the steps in reverse order and assigns the matrix again, returning objgr
                ' close to its earlier transform for the following points.
                mx.RotateAt(-phi, scp)
                mx.Translate(sf * ww, sf * hh)
                mx.Scale(1 / sf, 1 / sf)
                mx.Translate(-u, -v)
                objgr.Transform = mx

                bmp.Dispose()
                mx.Dispose()
            Else
                If pubLanguage = eLanguage.LANGUAGE_GERMAN Then MsgBox("Punkt/Icon: size nicht definiert!", MsgBoxStyle.Critical, "PlotPointIcon") Else MsgBox("Point/Icon: size not defined!", MsgBoxStyle.Critical, "PlotPointIcon")
            End If
        End If

        brush.Dispose()
        pen.Dispose()

exitPlotPointIcon:

    End Sub

    ''' <summary>
    ''' Draws the grid lines stored by createGrid in colour 10 with dashed style 2, then a scale bar
    ''' one grid step long. distGrid is that step.
    ''' </summary>
    Sub plotGrid(ByVal distGrid As Double)

        Dim i As Integer
        Dim p1, p2 As New ModuleBaseGeom.mgisPOINTUV

        ' Vertical lines run from the first to the last Y value and horizontal lines from the
        ' first to the last X value, so the grid covers only the rectangle the stored values span.
        For i = 1 To pubCountGridX
            p1 = math2scrn(pubGridX(i), pubGridY(1))
            p2 = math2scrn(pubGridX(i), pubGridY(pubCountGridY))
            Call plotLine(0, p1.u, p1.v, p2.u, p2.v, 10, 2)
        Next i

        For i = 1 To pubCountGridY
            p1 = math2scrn(pubGridX(1), pubGridY(i))
            p2 = math2scrn(pubGridX(pubCountGridX), pubGridY(i))
            Call plotLine(0, p1.u, p1.v, p2.u, p2.v, 10, 2)
        Next i

        ' The bar spans from the third-last to the second-last X value along the second-last Y
        ' line, near the upper right, so it is one step long; at least three X and two Y values
        ' are needed for these indices.
        p1 = math2scrn(pubGridX(pubCountGridX - 2), pubGridY(pubCountGridY - 1))
        p2 = math2scrn(pubGridX(pubCountGridX - 1), pubGridY(pubCountGridY - 1))
        Call plotScaleBar(distGrid.ToString, p1.u, p1.v, p2.u, p2.v, 8, 5)

    End Sub

    ''' <summary>
    ''' Draws a scale bar between two screen points: a thick line with white segments and a label
    ''' with the distance and, for projected systems, its unit.
    ''' </summary>
    Sub plotScaleBar(ByVal distGrid As String, _
                     ByVal u1 As Integer, _
                     ByVal v1 As Integer, _
                     ByVal u2 As Integer, _
                     ByVal v2 As Integer, _
                     ByVal col As Integer, _
                     ByVal size As Integer)

        ' Maßstabsbalken plotten
        Dim text As String
        Dim i As Integer = 1
        Dim distSpan As Integer
        Dim rgbCol As New ModuleBaseGeom.mgisRGB
        Dim pen As Pen


        rgbCol.red = pubColors(col).red
        rgbCol.grn = pubColors(col).grn
        rgbCol.blu = pubColors(col).blu

        pen = New Pen(Color.FromArgb(rgbCol.red, rgbCol.grn, rgbCol.blu))

        pen.DashStyle = Drawing2D.DashStyle.Solid
        ' A 3-pixel dark line forms the base; white segments are then laid over it.
        pen.Width = 3
        objgr.DrawLine(pen, u1, v1, u2, v2)

        pen.Color = Color.White
        ' The bar is split into nine parts and parts 2, 4, 6 and 8 are painted white. Example: a
        ' 90-pixel bar gives parts 10 wide and white stretches at 10–20, 30–40, 50–60 and 70–80.
        distSpan = CInt(Math.Round((u2 - u1) / 9))
        For i = 1 To 7 Step 2
            objgr.DrawLine(pen, u1 + distSpan * i, v1, u1 + distSpan * (i + 1), v2)
        Next i

        ' Geographic labels carry no unit; projected ones get " m" or " ft", and other units stay
        ' plain.
        If pubCRSMainTyp = enumCRStyp.CRStGeographic Then ' Ist geographisch
            text = distGrid
        Else
            text = distGrid
            If pubCRSMainUnit = enumCRSunit.CRSmeter Then
                text = distGrid & " m"
            ElseIf pubCRSMainUnit = enumCRSunit.CRSfeet Then
                text = distGrid & " ft"
            End If
        End If
        ' The label's width is estimated as its length times size, and half of that is subtracted
        ' to centre it. Example: "500 m" at size 5 shifts left by 5 * 2 * 5 / 2 = 25 pixels from
        ' the bar's middle.
        Call plotText(0, CInt((u1 + u2) / 2 - Len(text) * 2 * size / 2), v1 + 3, text, col, size, 1, 1, 0)

        pen.Dispose()

    End Sub

    ''' <summary>
    ''' Picks a round grid step from the width of pubMAT, fills pubGridX and pubGridY with multiples
    ''' of it covering the whole window plus one step on each side, and returns the step.
    ''' </summary>
    Function createGrid(ByVal arg As Integer) As Double
        Dim i As Integer
        Dim potenz As Integer
        Dim vorfaktor, minGrid, maxGrid, stepGrid, fakRef, deltaMath As Double
        Dim ni As Integer
        Dim corners As New ModuleBaseGeom.mgisCSMATH
        Dim pt As New ModuleBaseGeom.mgisPOINTXY

        ' The step is a power of ten times 0.5, 1, 1.5, 2 and so on. Examples: width 1000 gives
        ' log 3, potenz 2, fakRef 1, vorfaktor 1 and a step of 100; width 5000 gives log 3.7,
        ' potenz 3, fakRef 0.7, vorfaktor 0.5 and a step of 500.
        deltaMath = Math.Log10(pubMAT.xmax - pubMAT.xmin)
        potenz = CInt(Math.Round(deltaMath) - 1)
        fakRef = deltaMath - potenz
        vorfaktor = (Fix(10 ^ fakRef / 10) + 1) / 2
        stepGrid = (10 ^ potenz) * vorfaktor

        ' Counts restart at zero on each call, so earlier grids are overwritten rather than added
        ' to.
        pubCountGridX = 0
        pubCountGridY = 0

        ' The window's lower-left and upper-right corners, taken through scrn2math, include the
        ' margins, so the grid reaches the window edges.
        pt = scrn2math(pubSCR.umin, pubSCR.vmax)
        corners.xmin = pt.x
        corners.ymin = pt.y

        pt = scrn2math(pubSCR.umax, pubSCR.vmin)
        corners.xmax = pt.x
        corners.ymax = pt.y

        ' Fix truncates towards zero. Example: xmin 230 with step 100 gives Fix(1.3) * 100 = 100,
        ' and xmax 870 gives Fix(9.7) * 100 = 900, so ni = 8 + 1 = 9 lines from 100 to 900.
        minGrid = Fix((corners.xmin - stepGrid) / stepGrid) * stepGrid
        maxGrid = Fix((corners.xmax + stepGrid) / stepGrid) * stepGrid
        ni = CInt(Math.Round((maxGrid - minGrid) / stepGrid) + 1)

        For i = 1 To ni
            pubCountGridX = pubCountGridX + 1
            pubGridX(pubCountGridX) = minGrid + stepGrid * (i - 1)
        Next i

        ' The y lines use the same step as x, chosen from the horizontal width only.
        minGrid = Fix((corners.ymin - stepGrid) / stepGrid) * stepGrid
        maxGrid = Fix((corners.ymax + stepGrid) / stepGrid) * stepGrid
        ni = CInt(Math.Round((maxGrid - minGrid) / stepGrid) + 1)

        For i = 1 To ni
            pubCountGridY = pubCountGridY + 1
            pubGridY(pubCountGridY) = minGrid + stepGrid * (i - 1)
        Next i

        createGrid = stepGrid

    End Function

    ''' <summary>
    ''' Returns the pixels-per-map-unit factor used by the screen conversions, rounded to a whole
    ''' number. Example: 7.8 returns 8; a degenerate extent skips the assignment and returns 0.
    ''' </summary>
    Function calMM(ByVal arg As Integer) As Long
        Dim den, koeffx, koeffy As Double

        If (pubMAT.xmax - pubMAT.xmin = 0.0) Or (pubMAT.ymax - pubMAT.ymin = 0.0) Then GoTo errExit

        ' Berechnung des Bildschirm: Maximaler Skalierungs-Faktor koeff
        koeffx = ((pubSCR.umax - pubSCR.rand) - (pubSCR.umin + pubSCR.rand)) / (pubMAT.xmax - pubMAT.xmin)
        koeffy = ((pubSCR.vmax - pubSCR.rand) - (pubSCR.vmin + pubSCR.rand)) / (pubMAT.ymax - pubMAT.ymin)
        If koeffx < koeffy Then
            den = koeffx
        Else
            den = koeffy
        End If
        calMM = CLng(den)

errExit:
    End Function

    ''' <summary>
    ''' Returns the scale denominator of the current view, assuming 4000 pixels per metre. den is
    ''' pixels per map unit, so den / 4000 is metres of screen per map unit. A degenerate extent
    ''' skips the assignment and returns 0.
    ''' </summary>
    Function calScale(ByVal arg As Integer) As Long
        Dim den As Double
        Dim faktorMeter As Double
        Dim definitionEinesMeters As Double = 4000 ' Unterstelle 4000 dpi

        Dim koeffx, koeffy As Double


        If (pubMAT.xmax - pubMAT.xmin = 0.0) Or (pubMAT.ymax - pubMAT.ymin = 0.0) Then GoTo errExit

        ' Berechnung des Bildschirm: Maximaler Skalierungs-Faktor koeff
        koeffx = ((pubSCR.umax - pubSCR.rand) - (pubSCR.umin + pubSCR.rand)) / (pubMAT.xmax - pubMAT.xmin)
        koeffy = ((pubSCR.vmax - pubSCR.rand) - (pubSCR.vmin + pubSCR.rand)) / (pubMAT.ymax - pubMAT.ymin)
        If koeffx < koeffy Then
            den = koeffx
        Else
            den = koeffy
        End If

        ' Projected coordinates count as metres; otherwise one map unit is taken as one degree,
        ' using the same metres-per-degree value as zoomToSelected.
        If pubCRSMainTyp = enumCRStyp.CRStProjected Then ' cartesisch
            faktorMeter = 1
        Else ' Geographisch
            faktorMeter = 111194.92664455873#
        End If
        Try
            ' Example: a projected view at 7.8 pixels per unit gives 1 / (7.8 / 4000) = 512.8,
            ' returned as 513. A zero factor gives infinity, whose conversion to Long throws, so
            ' -1 comes back.
            calScale = Math.Round(faktorMeter / (den / definitionEinesMeters))
        Catch
            calScale = -1
        End Try

errExit:
    End Function

    ''' <summary>
    ''' Shades the window pixel by pixel from pubHeightGrid, rendering through an off-screen buffer
    ''' and then copying the finished image onto objgr. pubHeightGrid must cover the full width and
    ''' height of PicturePlot.
    ''' </summary>
    Sub plotContourLevels(ByVal par As Integer)

        ' Nutzt doublebuffering-Logik für Schnellzugriff

        Dim intensity As Short
        Dim brush As SolidBrush

        ' The buffer is sized to the picture box plus one pixel so one allocation covers the whole
        ' plot.
        Dim context As BufferedGraphicsContext = BufferedGraphicsManager.Current
        context.MaximumBuffer = New Size(frmplot.PicturePlot.Width + 1, _
                                         frmplot.PicturePlot.Height + 1)

        Dim plotGraphics As Graphics = frmplot.PicturePlot.CreateGraphics()
        Dim buffer As BufferedGraphics = context.Allocate(plotGraphics, _
                                                          New Rectangle(0, 0, frmplot.PicturePlot.Width, frmplot.PicturePlot.Height))

        brush = New SolidBrush(Color.Black)

        For i As Integer = 0 To frmplot.PicturePlot.Width - 1
            For j As Integer = 0 To frmplot.PicturePlot.Height - 1
                intensity = pubHeightGrid(i, j)
                intensity = setThreeshold(intensity)
                ' Color.FromArgb accepts only 0 to 255, so setThreeshold must return values in
                ' that range or this throws.
                brush.Color = Color.FromArgb(intensity, intensity, intensity)
                buffer.Graphics.FillRectangle(brush, i, j, 1, 1)
            Next
        Next

        ' Rendering onto objgr places the shading under everything plotall draws after it.
        buffer.Render(objgr)

        brush.Dispose()
        buffer.Dispose()
        plotGraphics.Dispose()

    End Sub

#Region "Plotte mit Icon-Muster nach Geometrie"

    ''' <summary>
    ''' Tells whether an item's layer is ticked in frmplot's layer list. grtyp 0 is text, 1 point, 2
    ''' line, 3 area; any other value returns False.
    ''' </summary>
    Function checkLayer(ByVal grtyp As Integer, _
                        ByVal index As Long) As Boolean
        Dim layerOn As Boolean = False

        ' Abarbeitung Layer geometrisches Objekt passiert
        If grtyp = 0 Then
            ' Layers are numbered from 1 while list items start at 0, hence the -1; a layer of 0
            ' or above the item count makes GetItemChecked throw.
            If frmplot.CheckedListBoxLayer.GetItemChecked(pubPlotText(index).layer - 1) = True Then
                layerOn = True
            Else
                layerOn = False
            End If

        ElseIf grtyp = 1 Then
            If frmplot.CheckedListBoxLayer.GetItemChecked(pubPlotPoint(index).layer - 1) = True Then
                layerOn = True
            Else
                layerOn = False
            End If

        ElseIf grtyp = 2 Then
            If frmplot.CheckedListBoxLayer.GetItemChecked(pubPlotLine(index).layer - 1) = True Then
                layerOn = True
            Else
                layerOn = False
            End If

        ElseIf grtyp = 3 Then
            If frmplot.CheckedListBoxLayer.GetItemChecked(pubPlotArea(index).layer - 1) = True Then
                layerOn = True
            Else
                layerOn = False
            End If

        End If

        checkLayer = layerOn

    End Function

    ''' <summary>
    ''' Draws a dotted 10-pixel circle around a point: colour 9 when light is True, colour 0
    ''' otherwise.
    ''' </summary>
    Sub highlightPoint(ByVal index As Long, _
                       ByVal light As Boolean)

        Dim col As Integer
        Dim p1 As New ModuleBaseGeom.mgisPOINTUV

        If light = True Then col = 9 Else col = 0

        p1 = math2scrn(pubPlotPoint(index).x, pubPlotPoint(index).y)

        Call plotEllipse(0, p1.u, p1.v, p1.u + 10, p1.v + 10, col, 3, 0.0)

    End Sub

    ''' <summary>
    ''' Marks a line either with a dotted circle at its midpoint (tae 0) or by redrawing it solid in
    ''' the highlight colour. The redraw goes through plotLine and so honours the line's layer.
    ''' </summary>
    Sub highlightLine(ByVal index As Long, _
                       ByVal light As Boolean, _
                       ByVal tae As Double)

        Dim col As Integer
        Dim p1, p2 As New ModuleBaseGeom.mgisPOINTUV

        If light = True Then col = 9 Else col = 0

        p1 = math2scrn(pubPlotPoint(pubPlotLine(index).aID).x, pubPlotPoint(pubPlotLine(index).aID).y)
        p2 = math2scrn(pubPlotPoint(pubPlotLine(index).eID).x, pubPlotPoint(pubPlotLine(index).eID).y)

        If tae = 0 Then
            Call plotEllipse(0, CInt((p1.u + p2.u) / 2), CInt((p1.v + p2.v) / 2), CInt((p1.u + p2.u) / 2 + 10), CInt((p1.v + p2.v) / 2 + 10), col, 3, tae)
        Else
            Call plotLine(index, p1.u, p1.v, p2.u, p2.v, col, 1)
        End If
    End Sub

    ''' <summary>
    ''' Redraws every boundary line of an area dotted in the highlight colour.
    ''' </summary>
    Sub highlightArea(ByVal index As Long, _
                      ByVal light As Boolean)
        Dim l As Long
        Dim col As Integer
        Dim pID, aID, eID As Long
        Dim p1, p2 As New ModuleBaseGeom.mgisPOINTUV

        If light = True Then col = 9 Else col = 0

        ' Flächencharakteristik umrechnen. Abarbeitung eines Flächenrandes folgt!
        For l = 1 To pubPlotArea(index).lIDS(0)
            ' lIDS(0) holds the count of boundary lines and lIDS(1) onwards hold line indices into
            ' pubPlotLine.
            pID = pubPlotArea(index).lIDS(l)
            aID = pubPlotLine(pID).aID
            eID = pubPlotLine(pID).eID
            p1 = math2scrn(pubPlotPoint(aID).x, pubPlotPoint(aID).y)
            p2 = math2scrn(pubPlotPoint(eID).x, pubPlotPoint(eID).y)

            Call plotLine(pID, p1.u, p1.v, p2.u, p2.v, col, 3)

        Next l


    End Sub

    ''' <summary>
    ''' Redraws in the highlight colour every active, visible line whose attribute belongs to
    ''' multiline polyIndex, keeping each line's own style.
    ''' </summary>
    Sub highlightMultiline(ByVal polyIndex As Long, _
                           ByVal light As Boolean)
        Dim col As Integer
        Dim attr, aID, eID As Long
        Dim p1, p2 As New ModuleBaseGeom.mgisPOINTUV

        If light = True Then col = 9 Else col = 0

        For l = 1 To pubCountLine

            attr = pubPlotLine(l).attr   ' attr von Linie l
            If pubPlotData(attr).multi = polyIndex _
                And pubPlotLine(l).activ And pubPlotLine(l).vis Then   ' Linie passt in den Kontext
                aID = pubPlotLine(l).aID
                eID = pubPlotLine(l).eID
                p1 = math2scrn(pubPlotPoint(aID).x, pubPlotPoint(aID).y)
                p2 = math2scrn(pubPlotPoint(eID).x, pubPlotPoint(eID).y)
                Call plotLine(l, p1.u, p1.v, p2.u, p2.v, col, pubPlotLine(l).ltyp)
            End If
        Next l

    End Sub

    ''' <summary>
    ''' Marks every selected point, line and area; lines are passed a non-zero tae, so they are
    ''' redrawn rather than circled.
    ''' </summary>
    Sub highlightSelected(ByVal light As Boolean)

        ' Punkte
        For i As Long = 1 To pubCountPoint
            If pubPlotPoint(i).selected = True Then highlightPoint(i, light)
        Next i

        ' Linien
        For i As Long = 1 To pubCountLine
            If pubPlotLine(i).selected = True Then highlightLine(i, light, 1)
        Next i

        ' Flächen
        For i As Long = 1 To pubCountArea
            If pubPlotArea(i).selected = True Then highlightArea(i, light)
        Next i

    End Sub

    ''' <summary>
    ''' Dotted 10-pixel circle centred on a screen pixel, used for digitising positions.
    ''' </summary>
    Sub setMarker(ByVal u As Integer, _
                  ByVal v As Integer, _
                  ByVal light As Boolean)

        Dim col As Integer

        If light = True Then col = 9 Else col = 0
        Call plotEllipse(0, u, v, u + 10, v + 10, col, 3, 0.0)

    End Sub

    ''' <summary>
    ''' Solid 1-pixel line between two screen pixels in colour 9 or 0, drawn without a layer check.
    ''' </summary>
    Sub setMarkerLine(ByVal u1 As Integer, _
                      ByVal v1 As Integer, _
                      ByVal u2 As Integer, _
                      ByVal v2 As Integer, _
                      ByVal light As Boolean)

        Dim col As Integer
        Dim rgbCol As New ModuleBaseGeom.mgisRGB
        Dim pen As Pen

        If light = True Then col = 9 Else col = 0

        rgbCol.red = pubColors(col).red
        rgbCol.grn = pubColors(col).grn
        rgbCol.blu = pubColors(col).blu

        pen = New Pen(Color.FromArgb(rgbCol.red, rgbCol.grn, rgbCol.blu))
        pen.DashStyle = Drawing2D.DashStyle.Solid

        objgr.DrawLine(pen, u1, v1, u2, v2)

        pen.Dispose()

    End Sub

    ''' <summary>
    ''' Zooms to the union of the bounding boxes of all selected points, lines and areas, pads it by
    ''' about one degree on the ground, and redraws.
    ''' </summary>
    Sub zoomToSelected(ByVal arg As Integer)

        Dim i As Long
        Dim dx As Double
        Dim uyf As Double
        Dim mbr As New ModuleBaseGeom.mgisCSMATH

        ' Sentinels far outside any coordinate, replaced by the first selected item's box.
        Dim xmin As Double = +1000000000000000.0#
        Dim ymin As Double = +1000000000000000.0#
        Dim xmax As Double = -1000000000000000.0#
        Dim ymax As Double = -1000000000000000.0#

        '' Punkte
        For i = 1 To pubCountPoint
            If pubPlotPoint(i).selected = True Then
                ' getMBR takes a type code (1 point, 2 line, 3 area) and an index and returns that
                ' item's bounding box.
                mbr = getMBR(1, i)
                If mbr.xmin < xmin Then xmin = mbr.xmin
                If mbr.ymin < ymin Then ymin = mbr.ymin
                If mbr.xmax > xmax Then xmax = mbr.xmax
                If mbr.ymax > ymax Then ymax = mbr.ymax
            End If
        Next i

        '' Linien
        For i = 1 To pubCountLine
            If pubPlotLine(i).selected = True Then
                mbr = getMBR(2, i)
                If mbr.xmin < xmin Then xmin = mbr.xmin
                If mbr.ymin < ymin Then ymin = mbr.ymin
                If mbr.xmax > xmax Then xmax = mbr.xmax
                If mbr.ymax > ymax Then ymax = mbr.ymax
            End If
        Next i

        '' Flächen
        For i = 1 To pubCountArea
            If pubPlotArea(i).selected = True Then
                mbr = getMBR(3, i)
                If mbr.xmin < xmin Then xmin = mbr.xmin
                If mbr.ymin < ymin Then ymin = mbr.ymin
                If mbr.xmax > xmax Then xmax = mbr.xmax
                If mbr.ymax > ymax Then ymax = mbr.ymax
            End If
        Next i

        ' uyf is one degree in the map unit: 1 in degrees, about 111195 in metres and 364813 in
        ' feet, so the padding is the same on the ground.
        If pubCRSMainUnit = enumCRSunit.CRSdeg Then ' deg
            uyf = 1.0
        ElseIf pubCRSMainUnit = enumCRSunit.CRSmeter Then ' m
            uyf = 111194.92664455873#
        ElseIf pubCRSMainUnit = enumCRSunit.CRSfeet Then ' ft
            uyf = 364812.75145852595
        End If

        ' When the unit is none of the three, uyf keeps its default 0 and the padding adds
        ' nothing.
        If (xmin - xmax < 1.0 * uyf) Or (ymin - ymax < 1.0 * uyf) Then
            dx = 1.0
            xmin = xmin - dx * uyf
            ymin = ymin - dx * uyf
            xmax = xmax + dx * uyf
            ymax = ymax + dx * uyf
        End If

        If (xmin = xmax) Or (ymin = ymax) Then
            dx = 1.0
            xmin = xmin - dx * uyf
            ymin = ymin - dx * uyf
            xmax = xmax + dx * uyf
            ymax = ymax + dx * uyf
        End If

        If (xmin = +1000000000000000.0#) Or (ymin = +1000000000000000.0#) Or (xmax = -1000000000000000.0#) Or (ymax = -1000000000000000.0#) Then
            MsgBox("No Zoom possible!", MsgBoxStyle.Information, "zoomToSelected")
        Else
            ' Darstellungsfläche an Extent anpassen
            pubMAT.xmin = xmin
            pubMAT.ymin = ymin
            pubMAT.xmax = xmax
            pubMAT.ymax = ymax

            ' Bildschirm löschen
            objgr.Clear(Color.White)

            ' Plotten
            plotall(0)
            ' calScale reads the new pubMAT, so it is called only after the extent has been set.
            frmplot.LabelScaleText.Text = "1:" & calScale(0).ToString

        End If

    End Sub

#End Region

#Region "Drucken "

    ''' <summary>
    ''' Writes the visible map to a new PDF file and opens it with the system's default viewer.
    ''' Areas, lines, points, grid and texts are drawn in the same order as plotall, converted by
    ''' math2pdf for the chosen page orientation, and items are dropped unless they lie inside the
    ''' margin. Whenever it finishes it returns True; a failed save only shows a message.
    ''' </summary>
    Function printall(ByVal fileName As String, ByVal orient As Integer) As Boolean

        Dim i As Long
        Dim i1, i2 As Long
        Dim cls As Long
        Dim D As Double
        Dim doc As New PdfSharp.Pdf.PdfDocument
        Dim pic As PdfSharp.Pdf.PdfPage
        Dim gfx As PdfSharp.Drawing.XGraphics
        Dim p1, p2 As New ModuleBaseGeom.mgisPOINTUV
        Dim LL, UR As New ModuleBaseGeom.mgisPOINTUV

        ' Without Windows' GDI PDFsharp finds no font files by itself.
        If PdfSharp.Fonts.GlobalFontSettings.FontResolver Is Nothing And Environment.OSVersion.Platform = PlatformID.Unix Then PdfSharp.Fonts.GlobalFontSettings.FontResolver = New PdfFontResolver
        doc.Info.Title = "Created with JalreTra.NET using PDFsharp"
        ' One page at PDFsharp's default size; its width and height in points become the target
        ' rectangle.
        pic = doc.AddPage()
        gfx = PdfSharp.Drawing.XGraphics.FromPdfPage(pic)

        Dim head As New PdfSharp.Drawing.XFont("Verdana", 20, PdfSharp.Drawing.XFontStyle.Bold)

        ' LL is the page origin, so the margin tests below can compare directly with pubPDFrand.
        LL.u = 0
        LL.v = 0
        UR.u = pic.Width.Point
        UR.v = pic.Height.Point


        Dim xf As New PdfSharp.Drawing.XFont("Verdana", 8, PdfSharp.Drawing.XFontStyle.Bold)
        Dim xbr As New PdfSharp.Drawing.XSolidBrush(PdfSharp.Drawing.XColor.FromArgb(205, 205, 205))
        ' A small grey header at the top left, drawn before the map so map items print over it.
        gfx.DrawString("JalreTra.NET Graphics", xf, xbr, LL.u + 3, LL.v + 10)

        ' Pseudo-Höhenlinien
        If pubPlotContourLevels Then Call printContourLevels(0, LL, UR, gfx, orient)

        ' Area-Reihenfolge von hinten nach vorne abarbeiten
        For a = pubCountArea To 1 Step -1
            ' Abarbeitung nur bei aktivierter Klasse, attr adressiert in class.cls
            If (pubPlotArea(a).activ And pubPlotArea(a).vis And pubLayerOnOff(pubPlotArea(a).layer)) Then
                cls = pubPlotData(pubPlotArea(a).attr).cls
                If cls = 0 Or (cls > 0 And pubDataSchema(cls).activ) Then
                    Call printArea(a, pubPlotArea(a).col, 0, LL, UR, gfx, orient)
                End If
            End If
        Next a

        ' Message abarbeiten
        Application.DoEvents()

        ' Objekte
        For i = 1 To pubCountLine
            ' Abarbeitung nur bei aktivierter Klasse, attr adressiert in class.cls
            If (pubPlotLine(i).activ And pubPlotLine(i).vis And pubLayerOnOff(pubPlotLine(i).layer)) Then
                cls = pubPlotData(pubPlotLine(i).attr).cls
                If cls = 0 Or (cls > 0 And pubDataSchema(cls).activ) Then
                    i1 = pubPlotLine(i).aID
                    i2 = pubPlotLine(i).eID
                    p1 = math2pdf(LL, UR, pubPlotPoint(i1).x, pubPlotPoint(i1).y, orient)
                    p2 = math2pdf(LL, UR, pubPlotPoint(i2).x, pubPlotPoint(i2).y, orient)
                    ' A line is printed only if both ends lie inside the margin; lines crossing
                    ' the edge are left out rather than cut.
                    If p1.u >= pubPDFrand And p1.u <= UR.u - pubPDFrand And _
                       p1.v >= pubPDFrand And p1.v <= UR.v - pubPDFrand And _
                       p2.u >= pubPDFrand And p2.u <= UR.u - pubPDFrand And _
                       p2.v >= pubPDFrand And p2.v <= UR.v - pubPDFrand Then
                        Call printLine_(i, p1.u, p1.v, p2.u, p2.v, pubPlotLine(i).col, pubPlotLine(i).ltyp, gfx)
                    End If
                End If
            End If
        Next i

        ' Message abarbeiten
        Application.DoEvents()

        ' Punkte
        For i = 1 To pubCountPoint
            ' Abarbeitung nur bei aktivierter Klasse, attr adressiert in class.cls
            If (pubPlotPoint(i).activ And pubPlotPoint(i).vis And pubLayerOnOff(pubPlotPoint(i).layer)) Then
                cls = pubPlotData(pubPlotPoint(i).attr).cls
                If cls = 0 Or (cls > 0 And pubDataSchema(cls).activ) Then
                    p1 = math2pdf(LL, UR, pubPlotPoint(i).x, (pubPlotPoint(i).y), orient)
                    ' Points and texts follow the same inside-the-margin rule for their single
                    ' position.
                    If p1.u >= pubPDFrand And p1.u <= UR.u - pubPDFrand And _
                       p1.v >= pubPDFrand And p1.v <= UR.v - pubPDFrand Then
                        If pubPlotIcons Then
                            Call printPointIcon(i, p1.u, p1.v, pubPlotPoint(i).col, pubPlotPoint(i).size, orient, gfx)
                        Else
                            Call printPoint(i, p1.u, p1.v, pubPlotPoint(i).col, pubPlotPoint(i).size, gfx)
                        End If
                    End If
                End If
            End If
        Next i


        ' Grid
        If pubShowGrid Then
            ' The grid step and grid values come from the screen window, not from the page, so the
            ' printed grid matches what was on screen.
            D = createGrid(0)
            Call printGrid(D, LL, UR, gfx, orient)
        End If

        ' Text
        For i = 1 To pubCountText
            If (pubPlotText(i).activ And pubPlotText(i).vis And pubLayerOnOff(pubPlotText(i).layer)) Then
                ' Same scale-level rule as plotall, using the screen scale.
                If pubPlotText(i).scaleniv > calScale(0) Then
                    p1 = math2pdf(LL, UR, pubPlotText(i).x, pubPlotText(i).y, orient)
                    If p1.u >= pubPDFrand And p1.u <= UR.u - pubPDFrand And _
                       p1.v >= pubPDFrand And p1.v <= UR.v - pubPDFrand Then
                        Call printText(i, p1.u, p1.v, pubPlotText(i).inhalt, pubPlotText(i).col, pubPlotText(i).size, pubPlotText(i).alignhor, pubPlotText(i).alignver, pubPlotText(i).orient, gfx, orient)
                    End If
                End If
            End If
        Next i

        Dim fname As String = fileName
        Try
            ' Process.Start opens the saved file with whatever program is associated with PDF
            ' files; if saving throws, the message covers it.
            doc.Save(fname)
            System.Diagnostics.Process.Start(fname)
        Catch
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then MsgBox("PDF-Dokument konnte nicht erstellt werden. Dokument möglicherweise durch andere Anwendung geöffnet!", MsgBoxStyle.Exclamation, "Save PDF") Else MsgBox("PDF Document could not be created. Document may be opened by another Application!", MsgBoxStyle.Exclamation, "Save PDF")
        End Try

        Return (True)

    End Function


    ''' <summary>
    ''' PDF counterpart of plotPoint using the same size codes. Sizes are scaled to s^1.25 / 3
    ''' points, so small symbols shrink less than large ones. Each shape is outlined with the pen,
    ''' then filled.
    ''' </summary>
    Sub printPoint(ByVal index As Long, _
                   ByVal u As Integer, _
                   ByVal v As Integer, _
                   ByVal col As Integer, _
                   ByVal psize As Integer, _
                   ByVal gfx As PdfSharp.Drawing.XGraphics)

        ' Punkt plotten
        Dim it As Integer
        Dim rgbCol As New ModuleBaseGeom.mgisRGB
        Dim brush As PdfSharp.Drawing.XBrush
        Dim fillmode As PdfSharp.Drawing.XFillMode
        Dim pen As PdfSharp.Drawing.XPen
        Dim pps(0 To 2) As PdfSharp.Drawing.XPoint
        Dim ppr(0 To 3) As PdfSharp.Drawing.XPoint
        Dim factor As Double ' Faktor für Abkehrung von linearer Darstellung Icon(index) gegen Ist

        ' Abarbeitung Layer
        If checkLayer(1, index) = False Then GoTo exitPrintPoint

        ' Example: code 8 gives a circle of 8^1.25 / 3 = 13.45 / 3, about 4.5 points across.
        factor = 3

        rgbCol.red = pubColors(col).red
        rgbCol.grn = pubColors(col).grn
        rgbCol.blu = pubColors(col).blu

        pen = New PdfSharp.Drawing.XPen(PdfSharp.Drawing.XColor.FromArgb(rgbCol.red, rgbCol.grn, rgbCol.blu))

        If psize <= 10 Then
            brush = New PdfSharp.Drawing.XSolidBrush(PdfSharp.Drawing.XColor.FromArgb(rgbCol.red, rgbCol.grn, rgbCol.blu))
            gfx.DrawEllipse(pen, CInt(u - psize ^ 1.25 / 2 / factor), CInt(v - psize ^ 1.25 / 2 / factor), psize ^ 1.25 / factor, psize ^ 1.25 / factor)
            gfx.DrawEllipse(brush, CInt(u - psize ^ 1.25 / 2 / factor), CInt(v - psize ^ 1.25 / 2 / factor), psize ^ 1.25 / factor, psize ^ 1.25 / factor)
        ElseIf psize > 20 Then
            brush = New PdfSharp.Drawing.XSolidBrush(PdfSharp.Drawing.XColor.FromArgb(rgbCol.red, rgbCol.grn, rgbCol.blu))
            fillmode = PdfSharp.Drawing.XFillMode.Winding
            ' The bands match plotPoint: 31–39 triangle, 41–49 square, 51–59 diamond, 61–69 ring,
            ' 71–79 open triangle, 81–89 open square. Codes 11 to 20 again draw nothing.
            If psize > 30 And psize <= 39 Then ' Dreieck-1
                it = psize - 30
                pps(0).X = CInt(u - it ^ 1.25 / 2 / factor)
                pps(0).Y = CInt(v + it ^ 1.25 / 3 / factor)
                pps(1).X = CInt(u + it ^ 1.25 / 2 / factor)
                pps(1).Y = CInt(v + it ^ 1.25 / 3 / factor)
                pps(2).X = u
                pps(2).Y = CInt(v - it ^ 1.25 / 3 * 2 / factor)
                gfx.DrawPolygon(pen, pps)
                gfx.DrawPolygon(brush, pps, fillmode)
            ElseIf psize > 40 And psize <= 49 Then ' Quadrat
                it = psize - 40
                ppr(0).X = CInt(u - it ^ 1.25 / 2 / factor)
                ppr(0).Y = CInt(v - it ^ 1.25 / 2 / factor)
                ppr(1).X = CInt(u + it ^ 1.25 / 2 / factor)
                ppr(1).Y = CInt(v - it ^ 1.25 / 2 / factor)
                ppr(2).X = CInt(u + it ^ 1.25 / 2 / factor)
                ppr(2).Y = CInt(v + it ^ 1.25 / 2 / factor)
                ppr(3).X = CInt(u - it ^ 1.25 / 2 / factor)
                ppr(3).Y = CInt(v + it ^ 1.25 / 2 / factor)
                gfx.DrawPolygon(pen, ppr)
                gfx.DrawPolygon(brush, ppr, fillmode)
            ElseIf psize > 50 And psize <= 59 Then ' Figur-1
                it = psize - 50
                ppr(0).X = u
                ppr(0).Y = CInt(v + it ^ 1.25 / 2 * Math.Sqrt(2) / factor)
                ppr(1).X = CInt(u + it ^ 1.25 / 2 * Math.Sqrt(2) / factor)
                ppr(1).Y = v
                ppr(2).X = u
                ppr(2).Y = CInt(v - it ^ 1.25 / 2 * Math.Sqrt(2) / factor)
                ppr(3).X = CInt(u - it ^ 1.25 / 2 * Math.Sqrt(2) / factor)
                ppr(3).Y = v
                gfx.DrawPolygon(pen, ppr)
                gfx.DrawPolygon(brush, ppr, fillmode)
            ElseIf psize > 60 And psize <= 69 Then ' Ring
                it = psize - 60
                gfx.DrawEllipse(pen, CInt(u - it ^ 1.25 / 2 / factor), CInt(v - it ^ 1.25 / 2 / factor), it ^ 1.25 / factor, it ^ 1.25 / factor)
                gfx.DrawEllipse(pen, CInt(u - 2 ^ 1.25 / 2 / factor), CInt(v - 2 ^ 1.25 / 2 / factor), 2 ^ 1.25 / factor, 2 ^ 1.25 / factor)
            ElseIf psize > 70 And psize <= 79 Then ' Dreieck-0
                it = psize - 70
                pps(0).X = CInt(u - it ^ 1.25 / 2 / factor)
                pps(0).Y = CInt(v + it ^ 1.25 / 3 / factor)
                pps(1).X = CInt(u + it ^ 1.25 / 2 / factor)
                pps(1).Y = CInt(v + it ^ 1.25 / 3 / factor)
                pps(2).X = u
                pps(2).Y = CInt(v - it ^ 1.25 / 3 * 2 / factor)
                gfx.DrawPolygon(pen, pps)
                gfx.DrawEllipse(pen, CInt(u - 2 ^ 1.25 / 2 / factor), CInt(v - 2 ^ 1.25 / 2 / factor), 2 ^ 1.25 / factor, 2 ^ 1.25 / factor)
            ElseIf psize > 80 And psize <= 89 Then ' Viereck
                it = psize - 80
                ppr(0).X = CInt(u - it ^ 1.25 / 2 / factor)
                ppr(0).Y = CInt(v - it ^ 1.25 / 2 / factor)
                ppr(1).X = CInt(u + it ^ 1.25 / 2 / factor)
                ppr(1).Y = CInt(v - it ^ 1.25 / 2 / factor)
                ppr(2).X = CInt(u + it ^ 1.25 / 2 / factor)
                ppr(2).Y = CInt(v + it ^ 1.25 / 2 / factor)
                ppr(3).X = CInt(u - it ^ 1.25 / 2 / factor)
                ppr(3).Y = CInt(v + it ^ 1.25 / 2 / factor)
                gfx.DrawPolygon(pen, ppr)
            ElseIf psize > 100 And psize <= 199 Then ' von Anderen
                brush = New PdfSharp.Drawing.XSolidBrush(PdfSharp.Drawing.XColor.FromArgb(rgbCol.red, rgbCol.grn, rgbCol.blu))
                ' Icon codes print as a fixed dot of 4^1.25 / 3, about 1.9 points.
                gfx.DrawEllipse(pen, CInt(u - 4 ^ 1.25 / 2 / factor), CInt(v - 4 ^ 1.25 / 2 / factor), 4 ^ 1.25 / factor, 4 ^ 1.25 / factor)
                gfx.DrawEllipse(brush, CInt(u - 4 ^ 1.25 / 2 / factor), CInt(v - 4 ^ 1.25 / 2 / factor), 4 ^ 1.25 / factor, 4 ^ 1.25 / factor)
            Else
                brush = New PdfSharp.Drawing.XSolidBrush(PdfSharp.Drawing.XColor.FromArgb(rgbCol.red, rgbCol.grn, rgbCol.blu))
                gfx.DrawEllipse(pen, CInt(u - psize ^ 1.25 / 2 / factor), CInt(v - psize ^ 1.25 / 2 / factor), psize ^ 1.25 / factor, psize ^ 1.25 / factor)
                gfx.DrawEllipse(brush, CInt(u - psize ^ 1.25 / 2 / factor), CInt(v - psize ^ 1.25 / 2 / factor), psize ^ 1.25 / factor, psize ^ 1.25 / factor)
                If pubLanguage = eLanguage.LANGUAGE_GERMAN Then MsgBox("Punkt: size nicht definiert!", MsgBoxStyle.Critical, "PrintPoint") _
                Else MsgBox("Point: size not defined!", MsgBoxStyle.Critical, "PrintPoint")
            End If
        End If

exitPrintPoint:

    End Sub

    ''' <summary>
    ''' PDF counterpart of plotLine with the same style codes; the width codes 21–29 are divided by
    ''' 3, so code 23 prints at 1 point.
    ''' </summary>
    Sub printLine_(ByVal index As Long, _
                   ByVal u1 As Integer, _
                   ByVal v1 As Integer, _
                   ByVal u2 As Integer, _
                   ByVal v2 As Integer, _
                   ByVal col As Integer, _
                   ByVal lintyp As Integer, _
                   ByVal gfx As PdfSharp.Drawing.XGraphics)

        ''' Linie plotten
        Dim rgbCol As New ModuleBaseGeom.mgisRGB
        Dim pen As PdfSharp.Drawing.XPen
        Dim dash As Double()
        Dim dotdash As Double()
        Dim factor As Double ' Faktor für Abkehrung von linearer Darstellung Icon(index) gegen Ist

        '' Abarbeitung Layer
        If checkLayer(2, index) = False Then GoTo exitPrintLine

        rgbCol.red = pubColors(col).red
        rgbCol.grn = pubColors(col).grn
        rgbCol.blu = pubColors(col).blu
        factor = 3

        pen = New PdfSharp.Drawing.XPen(PdfSharp.Drawing.XColor.FromArgb(rgbCol.red, rgbCol.grn, rgbCol.blu))

        If lintyp = 1 Then
            pen.DashStyle = PdfSharp.Drawing.XDashStyle.Solid
        ElseIf lintyp = 2 Then
            pen.DashStyle = PdfSharp.Drawing.XDashStyle.Dash
        ElseIf lintyp = 3 Then
            pen.DashStyle = PdfSharp.Drawing.XDashStyle.Dot
        ElseIf lintyp = 4 Then
            pen.DashStyle = PdfSharp.Drawing.XDashStyle.DashDot
        ElseIf lintyp = 5 Then
            pen.DashStyle = PdfSharp.Drawing.XDashStyle.DashDotDot
        ElseIf lintyp = 6 Then
            ReDim dash(0 To 1)
            dash(0) = 12
            dash(1) = 8
            pen.DashPattern = dash
        ElseIf lintyp = 7 Then
            ReDim dash(0 To 1)
            dash(0) = 4
            dash(1) = 16
            pen.DashPattern = dash
        ElseIf lintyp = 8 Then
            ReDim dotdash(0 To 3)
            dotdash(0) = 4
            dotdash(1) = 6
            dotdash(2) = 2
            dotdash(3) = 8
            pen.DashPattern = dotdash
        Else
            pen.DashStyle = PdfSharp.Drawing.XDashStyle.Solid
            If lintyp = 21 Then
                pen.Width = 1 / factor
            ElseIf lintyp = 22 Then
                pen.Width = 2 / factor
            ElseIf lintyp = 23 Then
                pen.Width = 3 / factor
            ElseIf lintyp = 24 Then
                pen.Width = 4 / factor
            ElseIf lintyp = 25 Then
                pen.Width = 5 / factor
            ElseIf lintyp = 26 Then
                pen.Width = 6 / factor
            ElseIf lintyp = 27 Then
                pen.Width = 7 / factor
            ElseIf lintyp = 28 Then
                pen.Width = 8 / factor
            ElseIf lintyp = 29 Then
                pen.Width = 9 / factor
            Else
                pen.Width = 1 / factor
                If pubLanguage = eLanguage.LANGUAGE_GERMAN Then MsgBox("Linie: type nicht definiert!", MsgBoxStyle.Critical, "PrintLine_") _
                Else MsgBox("Line: type not defined!", MsgBoxStyle.Critical, "PrintLine_")
            End If
        End If

        ' Coordinates are whole points, because the callers pass Integers.
        gfx.DrawLine(pen, u1, v1, u2, v2)

exitPrintLine:

    End Sub

    ''' <summary>
    ''' PDF counterpart of plotText in bold Verdana. The landscape layout adds a quarter turn so
    ''' labels follow the turned map from math2pdf.
    ''' </summary>
    Sub printText(ByVal index As Long, _
             ByVal u As Integer, _
             ByVal v As Integer, _
             ByVal text As String, _
             ByVal col As Integer, _
             ByVal tsize As Integer, _
             ByVal alignHor As Integer, _
             ByVal alignVer As Integer, _
             ByVal orient As Double, _
             ByVal gfx As PdfSharp.Drawing.XGraphics, _
             ByVal paperOrient As Integer)

        ''Text plotten
        Dim rgbCol As New ModuleBaseGeom.mgisRGB
        Dim brush As PdfSharp.Drawing.XBrush
        Dim font As PdfSharp.Drawing.XFont
        Dim stringFormat As PdfSharp.Drawing.XStringFormat
        Dim monitorskal As Integer = 2 ' 4000dpi A3 zu 300 dpi ppi screen A4

        '' Abarbeitung Layer
        If checkLayer(0, index) = False Then GoTo exitPrintText

        rgbCol.red = pubColors(col).red
        rgbCol.grn = pubColors(col).grn
        rgbCol.blu = pubColors(col).blu

        ' Doubled size as on screen; the font is looked up by name through PDFsharp.
        font = New PdfSharp.Drawing.XFont("Verdana", tsize * monitorskal, PdfSharp.Drawing.XFontStyle.Bold)
        brush = New PdfSharp.Drawing.XSolidBrush(PdfSharp.Drawing.XColor.FromArgb(rgbCol.red, rgbCol.grn, rgbCol.blu))
        stringFormat = New PdfSharp.Drawing.XStringFormat

        If alignHor = 1 Then
            stringFormat.Alignment = PdfSharp.Drawing.XStringAlignment.Near
        ElseIf alignHor = 0 Then
            stringFormat.Alignment = PdfSharp.Drawing.XStringAlignment.Center
        ElseIf alignHor = -1 Then
            stringFormat.Alignment = PdfSharp.Drawing.XStringAlignment.Far
        End If

        If alignVer = 1 Then
            stringFormat.LineAlignment = PdfSharp.Drawing.XLineAlignment.Far
        ElseIf alignVer = 0 Then
            stringFormat.LineAlignment = PdfSharp.Drawing.XLineAlignment.Center
        ElseIf alignVer = -1 Then
            stringFormat.LineAlignment = PdfSharp.Drawing.XLineAlignment.Near
        End If

        ' Upright page: the same rotate-about-the-anchor steps as on screen, undone in reverse
        ' afterwards.
        If paperOrient = 0 Then ' Hochformat
            gfx.TranslateTransform(u, v)
            gfx.RotateTransform(-orient)
            gfx.TranslateTransform(-u, -v)
            gfx.DrawString(text, font, brush, u, v, stringFormat)
            gfx.TranslateTransform(u, v)
            gfx.RotateTransform(orient)
            gfx.TranslateTransform(-u, -v)

        Else ' Querformat
            gfx.TranslateTransform(u, v)
            ' The extra 90 degrees matches math2pdf, which turns the map a quarter turn for this
            ' layout.
            gfx.RotateTransform(-(90 + orient))
            gfx.TranslateTransform(-u, -v)
            gfx.DrawString(text, font, brush, u, v, stringFormat)
            gfx.TranslateTransform(u, v)
            gfx.RotateTransform((90 + orient))
            gfx.TranslateTransform(-u, -v)

        End If

exitPrintText:

    End Sub

    ''' <summary>
    ''' PDF counterpart of plotPointIcon. Geometric codes match printPoint, and icon codes 101 to
    ''' 199 embed the bitmap, sized from its resolution and turned an extra -90 degrees in
    ''' landscape.
    ''' </summary>
    Sub printPointIcon(ByVal index As Long, _
         ByVal u As Integer, _
         ByVal v As Integer, _
         ByVal col As Integer, _
         ByVal psize As Integer, _
         ByVal orient As Integer, _
         ByVal gfx As PdfSharp.Drawing.XGraphics)

        ' Punkt plotten
        Dim it As Integer
        Dim rgbCol As New ModuleBaseGeom.mgisRGB
        Dim brush As PdfSharp.Drawing.XBrush
        Dim fillmode As PdfSharp.Drawing.XFillMode
        Dim pen As PdfSharp.Drawing.XPen
        Dim pps(0 To 2) As PdfSharp.Drawing.XPoint
        Dim ppr(0 To 3) As PdfSharp.Drawing.XPoint

        Dim sf As Double ' Scalefactor zu Windows-Bild-Funktionen
        Dim phi As Double ' orientElementDegree
        Dim bmp As Drawing.Bitmap
        Dim heightPt, widthPt As Double

        Dim ww, hh As Integer
        Dim scp As PdfSharp.Drawing.XPoint
        Dim factor As Double ' Faktor für Abkehrung von linearer Darstellung Icon(index) gegen Ist

        '' Abarbeitung Layer
        If checkLayer(1, index) = False Then GoTo exitPrintPointIcon

        factor = 3

        rgbCol.red = pubColors(col).red
        rgbCol.grn = pubColors(col).grn
        rgbCol.blu = pubColors(col).blu

        pen = New PdfSharp.Drawing.XPen(PdfSharp.Drawing.XColor.FromArgb(rgbCol.red, rgbCol.grn, rgbCol.blu))

        If psize <= 10 Then
            brush = New PdfSharp.Drawing.XSolidBrush(PdfSharp.Drawing.XColor.FromArgb(rgbCol.red, rgbCol.grn, rgbCol.blu))
            gfx.DrawEllipse(pen, CInt(u - psize ^ 1.25 / 2 / factor), CInt(v - psize ^ 1.25 / 2 / factor), psize ^ 1.25 / factor, psize ^ 1.25 / factor)
            gfx.DrawEllipse(brush, CInt(u - psize ^ 1.25 / 2 / factor), CInt(v - psize ^ 1.25 / 2 / factor), psize ^ 1.25 / factor, psize ^ 1.25 / factor)
        ElseIf psize > 20 Then
            brush = New PdfSharp.Drawing.XSolidBrush(PdfSharp.Drawing.XColor.FromArgb(rgbCol.red, rgbCol.grn, rgbCol.blu))
            fillmode = PdfSharp.Drawing.XFillMode.Winding
            If psize > 30 And psize <= 39 Then ' Dreieck-1
                it = psize - 30
                pps(0).X = CInt(u - it ^ 1.25 / 2 / factor)
                pps(0).Y = CInt(v + it ^ 1.25 / 3 / factor)
                pps(1).X = CInt(u + it ^ 1.25 / 2 / factor)
                pps(1).Y = CInt(v + it ^ 1.25 / 3 / factor)
                pps(2).X = u
                pps(2).Y = CInt(v - it ^ 1.25 / 3 * 2 / factor)
                gfx.DrawPolygon(pen, pps)
                gfx.DrawPolygon(brush, pps, fillmode)
            ElseIf psize > 40 And psize <= 49 Then ' Quadrat
                it = psize - 40
                ppr(0).X = CInt(u - it ^ 1.25 / 2 / factor)
                ppr(0).Y = CInt(v - it ^ 1.25 / 2 / factor)
                ppr(1).X = CInt(u + it ^ 1.25 / 2 / factor)
                ppr(1).Y = CInt(v - it ^ 1.25 / 2 / factor)
                ppr(2).X = CInt(u + it ^ 1.25 / 2 / factor)
                ppr(2).Y = CInt(v + it ^ 1.25 / 2 / factor)
                ppr(3).X = CInt(u - it ^ 1.25 / 2 / factor)
                ppr(3).Y = CInt(v + it ^ 1.25 / 2 / factor)
                gfx.DrawPolygon(pen, ppr)
                gfx.DrawPolygon(brush, ppr, fillmode)
            ElseIf psize > 50 And psize <= 59 Then ' Figur-1
                it = psize - 50
                ppr(0).X = u
                ppr(0).Y = CInt(v + it ^ 1.25 / 2 * Math.Sqrt(2) / factor)
                ppr(1).X = CInt(u + it ^ 1.25 / 2 * Math.Sqrt(2) / factor)
                ppr(1).Y = v
                ppr(2).X = u
                ppr(2).Y = CInt(v - it ^ 1.25 / 2 * Math.Sqrt(2) / factor)
                ppr(3).X = CInt(u - it ^ 1.25 / 2 * Math.Sqrt(2) / factor)
                ppr(3).Y = v
                gfx.DrawPolygon(pen, ppr)
                gfx.DrawPolygon(brush, ppr, fillmode)
            ElseIf psize > 60 And psize <= 69 Then ' Ring
                it = psize - 60
                gfx.DrawEllipse(pen, CInt(u - it ^ 1.25 / 2 / factor), CInt(v - it ^ 1.25 / 2 / factor), it ^ 1.25 / factor, it ^ 1.25 / factor)
                gfx.DrawEllipse(pen, CInt(u - 2 ^ 1.25 / 2 / factor), CInt(v - 2 ^ 1.25 / 2 / factor), 2 ^ 1.25 / factor, 2 ^ 1.25 / factor)
            ElseIf psize > 70 And psize <= 79 Then ' Dreieck-0
                it = psize - 70
                pps(0).X = CInt(u - it ^ 1.25 / 2 / factor)
                pps(0).Y = CInt(v + it ^ 1.25 / 3 / factor)
                pps(1).X = CInt(u + it ^ 1.25 / 2 / factor)
                pps(1).Y = CInt(v + it ^ 1.25 / 3 / factor)
                pps(2).X = u
                pps(2).Y = CInt(v - it ^ 1.25 / 3 * 2 / factor)
                gfx.DrawPolygon(pen, pps)
                gfx.DrawEllipse(pen, CInt(u - 2 ^ 1.25 / 2 / factor), CInt(v - 2 ^ 1.25 / 2 / factor), 2 ^ 1.25 / factor, 2 ^ 1.25 / factor)
            ElseIf psize > 80 And psize <= 89 Then ' Viereck
                it = psize - 80
                ppr(0).X = CInt(u - it ^ 1.25 / 2 / factor)
                ppr(0).Y = CInt(v - it ^ 1.25 / 2 / factor)
                ppr(1).X = CInt(u + it ^ 1.25 / 2 / factor)
                ppr(1).Y = CInt(v - it ^ 1.25 / 2 / factor)
                ppr(2).X = CInt(u + it ^ 1.25 / 2 / factor)
                ppr(2).Y = CInt(v + it ^ 1.25 / 2 / factor)
                ppr(3).X = CInt(u - it ^ 1.25 / 2 / factor)
                ppr(3).Y = CInt(v + it ^ 1.25 / 2 / factor)
                gfx.DrawPolygon(pen, ppr)
            ElseIf psize > 100 And psize <= 199 Then ' von Anderen
                ' Icon numbers above the count in row 0 of pubIconName print nothing; no drawing
                ' objects need releasing here.
                If psize > 100 + CDbl(pubIconName(0, 0)) Then Exit Sub
                Try
                    bmp = New Bitmap(pubIconDir & IO.Path.DirectorySeparatorChar & pubIconName(psize - 100, 1))
                Catch
                    bmp = New Bitmap(21, 21)
                    bmp.SetPixel(11, 11, Color.Black)
                End Try
                ' An image without a resolution reads as 96 dpi in Windows' GDI+ and as 0 in libgdiplus.
                If bmp.HorizontalResolution = 0 Then bmp.SetResolution(96, 96)

                ' Converts pixels to points through the image's dpi, then scales by 0.75. Example:
                ' 32 pixels at 96 dpi give 32 x 72 / 96 x 0.75 = 18 points.
                widthPt = bmp.Width * 72 / bmp.HorizontalResolution * 0.75 '72 für 4000 dpi * 72 pixel pro Inch to Printer-Points (72dpi) Publication quality
                heightPt = bmp.Height * 72 / bmp.VerticalResolution * 0.75
                ww = CInt(Fix(0.5 * widthPt))
                hh = CInt(Fix(0.5 * heightPt))
                ' Same lookups as plotPointIcon: Val gives 0 for non-numeric text, and the later
                ' division by sf needs it non-zero.
                sf = Val(pubIconGeoDef(1, pubIconGeoSel(psize - 100, 1)))
                phi = Val(pubIconGeoDef(2, pubIconGeoSel(psize - 100, 2)))

                ' On a turned page the icon is turned back a quarter turn so it stays aligned with
                ' the map.
                If orient = 0 Then
                    phi = phi + 0
                Else
                    phi = phi - 90
                End If

                scp = New PdfSharp.Drawing.XPoint(sf * ww, sf * hh)

                ' Moves to the point, scales, centres the icon on it and rotates about its centre,
                ' as on screen.
                gfx.TranslateTransform(u, v)
                gfx.ScaleTransform(sf, sf)
                gfx.TranslateTransform(-sf * ww, -sf * hh)
                gfx.RotateAtTransform(phi, scp)
                If pubIconName(psize - 100, 0) = "1" Then bmp.MakeTransparent(Color.White)
                Dim rectPrinter As PdfSharp.Drawing.XRect
                rectPrinter = New PdfSharp.Drawing.XRect(0, 0, CInt(sf * widthPt), CInt(sf * heightPt))
                ' The bitmap is re-encoded as PNG in memory for PDFsharp; PNG keeps the
                ' transparency set just above.
                Dim bmpStream As New IO.MemoryStream
                bmp.Save(bmpStream, Drawing.Imaging.ImageFormat.Png)
                gfx.DrawImage(PdfSharp.Drawing.XImage.FromStream(bmpStream), rectPrinter)
                ' Undoes the transform in reverse so the following items print untransformed.
                gfx.RotateAtTransform(-phi, scp)
                gfx.TranslateTransform(sf * ww, sf * hh)
                gfx.ScaleTransform(1 / sf, 1 / sf)
                gfx.TranslateTransform(-u, -v)

                bmp.Dispose()

            Else
                If pubLanguage = eLanguage.LANGUAGE_GERMAN Then MsgBox("Punkt: size nicht definiert!", MsgBoxStyle.Critical, "PrintPoint") Else MsgBox("Point: size not defined!", MsgBoxStyle.Critical, "PrintPoint")
            End If
        End If

exitPrintPointIcon:

    End Sub

    ''' <summary>
    ''' Prints the grid lines from createGrid, pinned to the page margin, and places a scale bar
    ''' near the last grid lines that still lie within the page.
    ''' </summary>
    Sub printGrid(ByVal distGrid As Double, _
                  ByVal LL As ModuleBaseGeom.mgisPOINTUV, _
                  ByVal UR As ModuleBaseGeom.mgisPOINTUV, _
                  ByVal gfx As PdfSharp.Drawing.XGraphics, _
                  ByVal orient As Integer)
        Dim i As Integer
        Dim i1, i2 As Integer
        Dim p1, p2 As New ModuleBaseGeom.mgisPOINTUV

        For i = 1 To pubCountGridX
            p1 = math2pdf(LL, UR, pubGridX(i), pubGridY(1), orient)
            p2 = math2pdf(LL, UR, pubGridX(i), pubGridY(pubCountGridY), orient)
            ' i1 ends as the last vertical grid line that fits inside the margin (upright) or
            ' stays below the top margin (turned).
            If orient = 0 Then
                If p1.u <= (UR.u - pubPDFrand) And p2.u <= (UR.u - pubPDFrand) Then
                    i1 = i
                End If
            Else
                If p1.v >= pubPDFrand And p2.v >= pubPDFrand Then
                    i1 = i
                End If
            End If
            ' Each end is clamped on each axis separately; a line lying wholly beyond one edge is
            ' drawn along that margin edge.
            If p1.u < pubPDFrand Then
                p1.u = pubPDFrand
            ElseIf p1.u > (UR.u - pubPDFrand) Then
                p1.u = UR.u - pubPDFrand
            End If
            If p1.v < pubPDFrand Then
                p1.v = pubPDFrand
            ElseIf p1.v > (UR.v - pubPDFrand) Then
                p1.v = UR.v - pubPDFrand
            End If
            If p2.u < pubPDFrand Then
                p2.u = pubPDFrand
            ElseIf p2.u > (UR.u - pubPDFrand) Then
                p2.u = UR.u - pubPDFrand
            End If
            If p2.v < pubPDFrand Then
                p2.v = pubPDFrand
            ElseIf p2.v > (UR.v - pubPDFrand) Then
                p2.v = UR.v - pubPDFrand
            End If
            Call printLine_(0, p1.u, p1.v, p2.u, p2.v, 10, 2, gfx)
        Next i

        For i = 1 To pubCountGridY
            p1 = math2pdf(LL, UR, pubGridX(1), pubGridY(i), orient)
            p2 = math2pdf(LL, UR, pubGridX(pubCountGridX), pubGridY(i), orient)
            ' i2 ends as the last horizontal grid line below the top margin (upright) or right of
            ' the left margin (turned).
            If orient = 0 Then
                If p1.v >= pubPDFrand And p2.v >= pubPDFrand Then
                    i2 = i
                End If
            Else
                If p1.u >= pubPDFrand And p2.u >= pubPDFrand Then
                    i2 = i
                End If
            End If
            If p1.u < pubPDFrand Then
                p1.u = pubPDFrand
            ElseIf p1.u > (UR.u - pubPDFrand) Then
                p1.u = UR.u - pubPDFrand
            End If
            If p1.v < pubPDFrand Then
                p1.v = pubPDFrand
            ElseIf p1.v > (UR.v - pubPDFrand) Then
                p1.v = UR.v - pubPDFrand
            End If
            If p2.u < pubPDFrand Then
                p2.u = pubPDFrand
            ElseIf p2.u > (UR.u - pubPDFrand) Then
                p2.u = UR.u - pubPDFrand
            End If
            If p2.v < pubPDFrand Then
                p2.v = pubPDFrand
            ElseIf p2.v > (UR.v - pubPDFrand) Then
                p2.v = UR.v - pubPDFrand
            End If
            Call printLine_(0, p1.u, p1.v, p2.u, p2.v, 10, 2, gfx)
        Next i

        If orient = 0 Then
            ' The bar runs from grid line i1 - 2 to i1 - 1 on line i2 - 1. If no line qualified,
            ' i1 or i2 stays 0, the indices go negative and the lookup throws.
            p1 = math2pdf(LL, UR, pubGridX(i1 - 2), pubGridY(i2 - 1), orient)
            p2 = math2pdf(LL, UR, pubGridX(i1 - 1), pubGridY(i2 - 1), orient)
        Else
            p1 = math2pdf(LL, UR, pubGridX(i1 - 2), pubGridY(i2 - 1), orient)
            p2 = math2pdf(LL, UR, pubGridX(i1 - 1), pubGridY(i2 - 1), orient)

        End If
        Call printScaleBar(distGrid.ToString, p1.u, p1.v, p2.u, p2.v, 8, 5, gfx, orient)

    End Sub

    ''' <summary>
    ''' PDF counterpart of plotScaleBar. On a turned page the bar runs along v, and its white
    ''' segments and label follow that direction.
    ''' </summary>
    Sub printScaleBar(ByVal distGrid As String, _
                     ByVal u1 As Integer, _
                     ByVal v1 As Integer, _
                     ByVal u2 As Integer, _
                     ByVal v2 As Integer, _
                     ByVal col As Integer, _
                     ByVal size As Integer, _
                     ByVal gfx As PdfSharp.Drawing.XGraphics, _
                     ByVal paperOrient As Integer)
        Dim text As String
        Dim i As Integer = 1
        Dim distSpan As Integer
        Dim rgbCol As New ModuleBaseGeom.mgisRGB
        Dim pen As PdfSharp.Drawing.XPen
        Dim factor As Double = 3

        rgbCol.red = pubColors(col).red
        rgbCol.grn = pubColors(col).grn
        rgbCol.blu = pubColors(col).blu

        pen = New PdfSharp.Drawing.XPen(PdfSharp.Drawing.XColor.FromArgb(rgbCol.red, rgbCol.grn, rgbCol.blu))

        pen.DashStyle = PdfSharp.Drawing.XDashStyle.Solid
        ' Width 3 here is in points and is not divided by the symbol factor.
        pen.Width = 3
        gfx.DrawLine(pen, u1, v1, u2, v2)

        pen.Color = PdfSharp.Drawing.XColors.White
        ' i takes 1, 3, 5 and 7, whitening four of the nine parts as on screen.
        Do
            If paperOrient = 0 Then
                distSpan = CInt(Math.Round((u2 - u1) / 9))
                gfx.DrawLine(pen, u1 + distSpan * i, v1, u1 + distSpan * (i + 1), v2)
            Else
                distSpan = CInt(Math.Round((v2 - v1) / 9))
                gfx.DrawLine(pen, u1, v1 + distSpan * i, u2, v1 + distSpan * (i + 1))
            End If
            i = i + 2
        Loop Until i > 7

        ' Every non-geographic system gets the metre suffix here.
        If pubCRSMainTyp = enumCRStyp.CRStGeographic Then ' Ist geographisch
            text = distGrid
        Else
            text = distGrid & " m"
        End If
        If paperOrient = 0 Then ' Hochformat
            ' Upright: label centred under the bar's middle by the same width estimate as on
            ' screen, with the gap scaled by 3.
            Call printText(0, CInt((u1 + u2) / 2 - Len(text) * 2 * size / 2), CInt(v1 + 3 * factor), text, col, size, 1, 1, 0, gfx, paperOrient)
        Else
            ' Turned: the label sits beside the bar, offset along u and centred along v.
            Call printText(0, CInt(u1 + 3 * factor), CInt((v1 + v2) / 2 + Len(text) * 2 * size / 2), text, col, size, 1, 1, 0, gfx, paperOrient)
        End If


    End Sub

    ''' <summary>
    ''' Prints the contour shading by sending each screen pixel through scrn2math and math2pdf. Each
    ''' pixel becomes a 1-point grey square outline on the page if it lands inside the margin.
    ''' </summary>
    Sub printContourLevels(ByVal par As Integer, _
                           ByVal LL As ModuleBaseGeom.mgisPOINTUV, _
                           ByVal UR As ModuleBaseGeom.mgisPOINTUV, _
                           ByVal gfx As PdfSharp.Drawing.XGraphics, _
                           ByVal orient As Integer)

        ' Nutzt doublebuffering-Logik für Schnellzugriff
        Dim intensity As Short
        Dim pen As PdfSharp.Drawing.XPen
        Dim math As New ModuleBaseGeom.mgisPOINTXY
        Dim scrn As New ModuleBaseGeom.mgisPOINTUV

        pen = New PdfSharp.Drawing.XPen(PdfSharp.Drawing.XColors.Black)

        For i As Integer = 0 To frmplot.PicturePlot.Width - 1
            For j As Integer = 0 To frmplot.PicturePlot.Height - 1
                intensity = pubHeightGrid(i, j)
                intensity = setThreeshold(intensity)
                pen.Color = PdfSharp.Drawing.XColor.FromArgb(intensity, intensity, intensity)
                ' Screen pixel to map to page: the shading follows the page's scale and
                ' orientation rather than the window's pixel grid.
                math = scrn2math(i, j)
                scrn = math2pdf(LL, UR, math.x, math.y, orient)
                If scrn.u >= pubPDFrand And scrn.u <= (UR.u - pubPDFrand) And _
                   scrn.v >= pubPDFrand And scrn.v <= (UR.v - pubPDFrand) Then
                    ' The square is outlined by the pen in the pixel's grey; on the page its size
                    ' is fixed at 1 point regardless of scale.
                    gfx.DrawRectangle(pen, scrn.u, scrn.v, 1, 1)
                End If
            Next
        Next

    End Sub

#End Region

#End Region

End Module

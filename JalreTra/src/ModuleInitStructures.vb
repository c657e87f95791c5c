' Fills the program's shared lookup tables: display labels chosen by pubLanguage, fixed RGB color
' values, point-icon and hatch catalogs, and reference-system lists. Each init routine either
' writes fixed indices of a public array or appends a first placeholder record to a public
' collection. Preferences travel through an XML file: savePreferences writes the current sizing,
' directory and projection settings with decimal commas turned into dots, and readPreferences
' applies them only to an empty project after checking the root element and its version attribute.
' setLanguage relabels menus, controls and grid headers on the application's forms. pushActiveTask
' and popActiveTask share a one-slot store that parks the active interaction mode and later
' restores it.
Imports System.Xml
Imports System.IO

''' <summary>
''' The routines below keep no fields of their own. They share state only through the pub-prefixed
''' globals they write, so call order matters only where one routine reads what another wrote.
''' </summary>
Module ModuleInitStructures

    ''' <summary>
    ''' Tags which mode family sits in the one-slot store that pushActiveTask fills and
    ''' popActiveTask empties. NOTASK (-1) marks the store as empty. For it, and for any value it
    ''' does not recognise, popActiveTask returns 0 without touching a mode variable.
    ''' </summary>
    Public Enum enumTASK
        NOTASK = -1
        DATAEDIT = 0
        DIGITIZER = 1
        DATAQUERY = 2
        GEODCALC = 3
        TOPOANAL = 4
    End Enum

    ''' <summary>
    ''' Writes the ten digitizer tool labels to pubDigitizer indices 0 to 9; index 0 is the off
    ''' entry and the rest are the drawing, text, delete and measuring tools. Nothing here resizes
    ''' the array, so it must already hold at least ten slots or the assignment throws. Both
    ''' branches fill the same indices in the same order, so a position taken from this array names
    ''' the same tool whichever language is active.
    ''' </summary>
    Sub initTools(ByVal arg As Integer)
        ' Like the other label routines here, only German is tested. Any other pubLanguage value
        ' takes the English texts, so a further language needs a new branch in each routine as
        ' well as in setLanguage.
        If (pubLanguage = eLanguage.LANGUAGE_GERMAN) Then
            pubDigitizer(0) = "Digitizer Aus"
            pubDigitizer(1) = "Punkt"
            pubDigitizer(2) = "Linie"
            pubDigitizer(3) = "Polylinie"
            pubDigitizer(4) = "Rechteck"
            pubDigitizer(5) = "Poly-Fläche"
            pubDigitizer(6) = "Text setzen"
            pubDigitizer(7) = "Objekt Löschen"
            pubDigitizer(8) = "Abstand messen"
            pubDigitizer(9) = "Fläche messen"
        Else
            pubDigitizer(0) = "Digitizer Off"
            pubDigitizer(1) = "Point"
            pubDigitizer(2) = "Line"
            pubDigitizer(3) = "Polyline"
            pubDigitizer(4) = "Rectangle"
            pubDigitizer(5) = "Poly-Area"
            pubDigitizer(6) = "Set Text"
            pubDigitizer(7) = "Delete Object"
            pubDigitizer(8) = "Measure Dist"
            pubDigitizer(9) = "Measure Area"
        End If
    End Sub

    ''' <summary>
    ''' Fills pubDataEdit indices 0 to 10: 0 is the off state, 1 to 4 are attribute operations and 5
    ''' to 10 are text property edits. Both branches keep the same order, so an index means the same
    ''' operation in either language. The array needs at least eleven slots.
    ''' </summary>
    Sub initDataEdit(ByVal arg As Integer)
        If (pubLanguage = eLanguage.LANGUAGE_GERMAN) Then
            pubDataEdit(0) = "Attr-Edit Aus"
            pubDataEdit(1) = "Attr-Neuerfassung"
            pubDataEdit(2) = "Attr-Änderung"
            pubDataEdit(3) = "Attr-Löschung"
            pubDataEdit(4) = "Attr-Anzeige"
            pubDataEdit(5) = "Text Ändern"
            pubDataEdit(6) = "Text Farbe"
            pubDataEdit(7) = "Text Größe"
            pubDataEdit(8) = "Text Layer"
            pubDataEdit(9) = "Text Alignment"
            pubDataEdit(10) = "Text Orientierung"
        Else
            pubDataEdit(0) = "Attr Edit Off"
            pubDataEdit(1) = "Attr Register"
            pubDataEdit(2) = "Attr Change"
            pubDataEdit(3) = "Attr Delete"
            pubDataEdit(4) = "Attr Display"
            pubDataEdit(5) = "Text Contents"
            pubDataEdit(6) = "Text Color"
            pubDataEdit(7) = "Text Size"
            pubDataEdit(8) = "Text Layer"
            pubDataEdit(9) = "Text Alignment"
            pubDataEdit(10) = "Text Orientation"
        End If
    End Sub

    ''' <summary>
    ''' Sets pubZoom indices 0 to 3 and 6 only. Indices 4 and 5 are not written here and keep
    ''' whatever they held before the call. Only the text at index 0 differs between the two
    ''' languages.
    ''' </summary>
    Sub initZoom(ByVal arg As Integer)
        If (pubLanguage = eLanguage.LANGUAGE_GERMAN) Then
            pubZoom(0) = "Zoom Aus"
            pubZoom(1) = "Zoom In"
            pubZoom(2) = "Zoom Out"
            pubZoom(3) = "Zoom To"
            pubZoom(6) = "Pan"
        Else
            pubZoom(0) = "Zoom Off"
            pubZoom(1) = "Zoom In"
            pubZoom(2) = "Zoom Out"
            pubZoom(3) = "Zoom To"
            pubZoom(6) = "Pan"
        End If
    End Sub

    ''' <summary>
    ''' Builds the color palette as two parallel tables: pubColor holds the translated name and
    ''' pubColors holds the red, grn and blu components for the same index. Only the names depend on
    ''' pubLanguage. The RGB block after the branch runs for every language, so the palette values
    ''' are identical in German and English. Both arrays need at least twelve slots, and adding a
    ''' color means writing the same index in both places.
    ''' </summary>
    Sub initColor(ByVal arg As Integer)
        If (pubLanguage = eLanguage.LANGUAGE_GERMAN) Then
            pubColor(0) = "Weiß"
            pubColor(1) = "Rot"
            pubColor(2) = "Grün"
            pubColor(3) = "Blau"
            pubColor(4) = "Cyan"
            pubColor(5) = "Magenta"
            pubColor(6) = "Gelb"
            pubColor(7) = "Schwarz"
            pubColor(8) = "Orange"
            pubColor(9) = "Violett"
            pubColor(10) = "Grau"
            pubColor(11) = "Braun"
        Else
            pubColor(0) = "White"
            pubColor(1) = "Red"
            pubColor(2) = "Green"
            pubColor(3) = "Blue"
            pubColor(4) = "Cyan"
            pubColor(5) = "Magenta"
            pubColor(6) = "Yellow"
            pubColor(7) = "Black"
            pubColor(8) = "Orange"
            pubColor(9) = "Violett"
            pubColor(10) = "Grey"
            pubColor(11) = "Brown"
        End If
        ' Components run from 0 for none to 255 for full intensity. Indices 0 to 7 use only full
        ' and zero channels, from white (255,255,255) through the primary and secondary colors to
        ' black (0,0,0).
        pubColors(0).red = 255
        pubColors(0).grn = 255
        pubColors(0).blu = 255
        pubColors(1).red = 255
        pubColors(1).grn = 0
        pubColors(1).blu = 0
        pubColors(2).red = 0
        pubColors(2).grn = 255
        pubColors(2).blu = 0
        pubColors(3).red = 0
        pubColors(3).grn = 0
        pubColors(3).blu = 255
        pubColors(4).red = 0
        pubColors(4).grn = 255
        pubColors(4).blu = 255
        pubColors(5).red = 255
        pubColors(5).grn = 0
        pubColors(5).blu = 255
        pubColors(6).red = 255
        pubColors(6).grn = 255
        pubColors(6).blu = 0
        pubColors(7).red = 0
        pubColors(7).grn = 0
        pubColors(7).blu = 0
        ' Indices 8 to 11 use intermediate values. Orange is full red with green 127 and no blue,
        ' and grey at index 10 sets all three channels to 127.
        pubColors(8).red = 255
        pubColors(8).grn = 127
        pubColors(8).blu = 0
        pubColors(9).red = 175
        pubColors(9).grn = 100
        pubColors(9).blu = 255
        pubColors(10).red = 127
        pubColors(10).grn = 127
        pubColors(10).blu = 127
        pubColors(11).red = 223
        pubColors(11).grn = 191
        pubColors(11).blu = 0
    End Sub

    ''' <summary>
    ''' Builds the point-icon catalog from several two-dimensional tables: theme names, the catalog
    ''' rows belonging to each theme, the icon rows themselves, lists of scale and angle values, and
    ''' a per-row selection table. pubLanguage has no effect here, since all labels and file names
    ''' are fixed. The arrays must already be dimensioned to reach row 12 and the column indices
    ''' used below.
    ''' </summary>
    Sub initPntIcon(ByVal arg As Integer)
        ' Three themes are used, at indices 1 to 3. pubIconThemeCount records that count, and
        ' index 0 of pubIconThema is left untouched.
        pubIconThemeCount = 3
        pubIconThema(1) = "cities"
        pubIconThema(2) = "peaks"
        pubIconThema(3) = "sanctuaries"
        ' Each theme row holds two numbers that match a first catalog row and a row count. Theme 3
        ' starts at row 1 with 9 rows, covering the nine religion icons 1 to 9. Theme 2 starts at
        ' row 10 with 3 rows, covering rows 10, 11 and 12. Theme 1 gets no entries here.
        pubIconIndex(3, 1) = 1
        pubIconIndex(3, 2) = 9
        pubIconIndex(2, 1) = 10
        pubIconIndex(2, 2) = 3
        ' Row 0 is a header whose column 0 holds the number of catalog rows, 12, converted to text
        ' because the table stores strings. Data rows 1 to 12 each store the image file name in
        ' column 1, the display label in column 2 and a flag in column 0.
        pubIconName(0, 0) = CStr(12)
        pubIconName(1, 1) = "Buddhism.JPG"
        pubIconName(1, 2) = "Buddhism"
        pubIconName(1, 0) = "0"
        pubIconName(2, 1) = "Christianity.JPG"
        pubIconName(2, 2) = "Christianity"
        pubIconName(2, 0) = "0"
        pubIconName(3, 1) = "Hinduism.JPG"
        pubIconName(3, 2) = "Hinduism"
        pubIconName(3, 0) = "0"
        pubIconName(4, 1) = "Islam.JPG"
        pubIconName(4, 2) = "Islam"
        pubIconName(4, 0) = "0"
        pubIconName(5, 1) = "Jainism.JPG"
        pubIconName(5, 2) = "Jainism"
        pubIconName(5, 0) = "0"
        pubIconName(6, 1) = "Judaism.JPG"
        pubIconName(6, 2) = "Judaism"
        pubIconName(6, 0) = "0"
        pubIconName(7, 1) = "Shinto.JPG"
        pubIconName(7, 2) = "Shinto"
        pubIconName(7, 0) = "0"
        pubIconName(8, 1) = "Sikhism.JPG"
        pubIconName(8, 2) = "Sikhism"
        pubIconName(8, 0) = "0"
        pubIconName(9, 1) = "OtherReligion.JPG"
        pubIconName(9, 2) = "OtherReligion"
        pubIconName(9, 0) = "0"
        ' The flag column is "1" for rows 10 to 12, the three GIF files whose names contain
        ' Transparent, and "0" for the nine JPG rows above.
        pubIconName(10, 1) = "PeakTransparent.GIF"
        pubIconName(10, 2) = "Summit"
        pubIconName(10, 0) = "1"
        pubIconName(11, 1) = "VolcTransparent.GIF"
        pubIconName(11, 2) = "Volcano"
        pubIconName(11, 0) = "1"
        pubIconName(12, 1) = "PassTransparent.GIF"
        pubIconName(12, 2) = "Pass"
        pubIconName(12, 0) = "1"
        ' Each pubIconGeoDef row starts with a count in column 0, followed by that many values as
        ' text. Row 1 lists six scale factors from 1.00 down to 0.50 in steps of 0.10. The values
        ' use a dot as decimal separator whatever the current culture is.
        pubIconGeoDef(1, 0) = "6"
        pubIconGeoDef(1, 1) = "1.00"
        pubIconGeoDef(1, 2) = "0.90"
        pubIconGeoDef(1, 3) = "0.80"
        pubIconGeoDef(1, 4) = "0.70"
        pubIconGeoDef(1, 5) = "0.60"
        pubIconGeoDef(1, 6) = "0.50"
        ' Row 2 lists eight angle values from 0 to 315. Column k holds (k - 1) times 45, so column
        ' 4 holds 135.00.
        pubIconGeoDef(2, 0) = "8"
        pubIconGeoDef(2, 1) = "0.00"
        pubIconGeoDef(2, 2) = "45.00"
        pubIconGeoDef(2, 3) = "90.00"
        pubIconGeoDef(2, 4) = "135.00"
        pubIconGeoDef(2, 5) = "180.00"
        pubIconGeoDef(2, 6) = "225.00"
        pubIconGeoDef(2, 7) = "270.00"
        pubIconGeoDef(2, 8) = "315.00"
        ' pubIconGeoSel follows the catalog rows: cell (0,0) holds 11, and rows 1 to 12 each
        ' receive two integers. Column 2 is 1 for every row. Column 1 is 3 for the JPG rows 1 to 9
        ' and 4 for the GIF rows 10 to 12.
        pubIconGeoSel(0, 0) = 11
        pubIconGeoSel(1, 1) = 3
        pubIconGeoSel(1, 2) = 1
        pubIconGeoSel(2, 1) = 3
        pubIconGeoSel(2, 2) = 1
        pubIconGeoSel(3, 1) = 3
        pubIconGeoSel(3, 2) = 1
        pubIconGeoSel(4, 1) = 3
        pubIconGeoSel(4, 2) = 1
        pubIconGeoSel(5, 1) = 3
        pubIconGeoSel(5, 2) = 1
        pubIconGeoSel(6, 1) = 3
        pubIconGeoSel(6, 2) = 1
        pubIconGeoSel(7, 1) = 3
        pubIconGeoSel(7, 2) = 1
        pubIconGeoSel(8, 1) = 3
        pubIconGeoSel(8, 2) = 1
        pubIconGeoSel(9, 1) = 3
        pubIconGeoSel(9, 2) = 1
        pubIconGeoSel(10, 1) = 4
        pubIconGeoSel(10, 2) = 1
        pubIconGeoSel(11, 1) = 4
        pubIconGeoSel(11, 2) = 1
        pubIconGeoSel(12, 1) = 4
        pubIconGeoSel(12, 2) = 1
    End Sub

    ''' <summary>
    ''' Builds the area-hatch bitmap catalog in the same layout as the icon catalog. Cell (0,0)
    ''' holds the row count 8 as text, and rows 1 to 8 store the bitmap file name in column 1, a
    ''' label in column 2 and "0" in column 0. The labels are fixed English text and do not follow
    ''' pubLanguage.
    ''' </summary>
    Sub initAreFile(ByVal arg As Integer)
        pubHatchName(0, 0) = CStr(8)
        ' The labels equal the English pubAreaHatch texts at indices 7 to 14, so catalog row i
        ' carries the same label as hatch pattern i + 6. For example, row 1, meadow, matches
        ' pattern 7.
        pubHatchName(1, 1) = "HatchMeadow.BMP"
        pubHatchName(1, 2) = "Sign. Meadow"
        pubHatchName(1, 0) = "0"
        pubHatchName(2, 1) = "HatchField.BMP"
        pubHatchName(2, 2) = "Sign. Field"
        pubHatchName(2, 0) = "0"
        pubHatchName(3, 1) = "HatchForest.BMP"
        pubHatchName(3, 2) = "Sign. Forest"
        pubHatchName(3, 0) = "0"
        pubHatchName(4, 1) = "HatchBushes.BMP"
        pubHatchName(4, 2) = "Sign. Bushes"
        pubHatchName(4, 0) = "0"
        pubHatchName(5, 1) = "HatchFallow.BMP"
        pubHatchName(5, 2) = "Sign. Fallow"
        pubHatchName(5, 0) = "0"
        pubHatchName(6, 1) = "HatchMarsh.BMP"
        pubHatchName(6, 2) = "Sign. Marsh"
        pubHatchName(6, 0) = "0"
        pubHatchName(7, 1) = "HatchSteppe.BMP"
        pubHatchName(7, 2) = "Sign. Steppe"
        pubHatchName(7, 0) = "0"
        pubHatchName(8, 1) = "HatchDesert.BMP"
        pubHatchName(8, 2) = "Sign. Desert"
        pubHatchName(8, 0) = "0"
    End Sub

    ''' <summary>
    ''' Fills line-type labels at indices 1 to 8; index 0 is not written here, so the first usable
    ''' entry is 1. The solid, dashed, dotted, dash-dot and dash-dot-dot styles come first. Indices
    ''' 6 to 8 hold wide variants of dashed, dotted and dash-dot.
    ''' </summary>
    Sub initLinTyp(ByVal arg As Integer)
        If (pubLanguage = eLanguage.LANGUAGE_GERMAN) Then
            pubLinTyp(1) = "durchgehend"
            pubLinTyp(2) = "gestrichelt"
            pubLinTyp(3) = "punktiert"
            pubLinTyp(4) = "strichpunktiert"
            pubLinTyp(5) = "strichdoppelpunkt"
            pubLinTyp(6) = "weit-gestrichelt"
            pubLinTyp(7) = "weit-punktiert"
            pubLinTyp(8) = "weit-strichpunkt."
        Else
            pubLinTyp(1) = "solid"
            pubLinTyp(2) = "dashed"
            pubLinTyp(3) = "dottet"
            pubLinTyp(4) = "dashdot"
            pubLinTyp(5) = "dashdotdot"
            pubLinTyp(6) = "wide-dashed"
            pubLinTyp(7) = "wide-dottet"
            pubLinTyp(8) = "wide-dashdot"
        End If
    End Sub

    ''' <summary>
    ''' Fills fifteen hatch labels at indices 0 to 14. Index 0 means no hatch, 1 to 6 are line and
    ''' check patterns, and 7 to 14 are signature patterns whose English labels match catalog rows 1
    ''' to 8 written by initAreFile.
    ''' </summary>
    Sub initAreaHatch(ByVal arg As Integer)

        If (pubLanguage = eLanguage.LANGUAGE_GERMAN) Then
            pubAreaHatch(0) = "kein Muster"
            pubAreaHatch(1) = "Lin senkrecht"
            pubAreaHatch(2) = "Lin waagerecht"
            pubAreaHatch(3) = "links diagonal"
            pubAreaHatch(4) = "rechts diagonal"
            pubAreaHatch(5) = "Karo parallel"
            pubAreaHatch(6) = "Karo diagonal"
            pubAreaHatch(7) = "Sign. Wiese"
            pubAreaHatch(8) = "Sign. Feld"
            pubAreaHatch(9) = "Sign. Wald"
            pubAreaHatch(10) = "Sign. Büsche"
            pubAreaHatch(11) = "Sign. Brache"
            pubAreaHatch(12) = "Sign. Marsch"
            pubAreaHatch(13) = "Sign. Steppe"
            pubAreaHatch(14) = "Sign. Wüste"
        Else
            pubAreaHatch(0) = "no Hatch"
            pubAreaHatch(1) = "Lin vertical"
            pubAreaHatch(2) = "Lin horizontal"
            pubAreaHatch(3) = "left diagonal"
            pubAreaHatch(4) = "right diagonal"
            pubAreaHatch(5) = "Check parallel"
            pubAreaHatch(6) = "Check diagonal"
            pubAreaHatch(7) = "Sign. Meadow"
            pubAreaHatch(8) = "Sign. Field"
            pubAreaHatch(9) = "Sign. Forest"
            pubAreaHatch(10) = "Sign. Bushes"
            pubAreaHatch(11) = "Sign. Fallow"
            pubAreaHatch(12) = "Sign. Marsh"
            pubAreaHatch(13) = "Sign. Steppe"
            pubAreaHatch(14) = "Sign. Desert"
        End If
    End Sub

    ''' <summary>
    ''' Stores alignment names under the codes -1, 0 and 1, each shifted by pubTextAlignOffset so
    ''' that the negative code lands on a valid index. The arrays start at index 0, so the offset
    ''' must be at least 1. With an offset of 1, the horizontal table reads right, center, left at
    ''' indices 0, 1 and 2.
    ''' </summary>
    Sub initTextAlignments(ByVal arg As Integer)

        If (pubLanguage = eLanguage.LANGUAGE_GERMAN) Then
            ' Horizontal code 1 is left and -1 is right, while vertical code 1 is bottom and -1 is
            ' top. A positive code therefore means the left or lower side in both tables.
            pubTextAlignHor(1 + pubTextAlignOffset) = "links"
            pubTextAlignHor(0 + pubTextAlignOffset) = "zentrisch"
            pubTextAlignHor(-1 + pubTextAlignOffset) = "rechts"
            pubTextAlignVer(1 + pubTextAlignOffset) = "unten"
            pubTextAlignVer(0 + pubTextAlignOffset) = "mittig"
            pubTextAlignVer(-1 + pubTextAlignOffset) = "oben"
        Else
            pubTextAlignHor(1 + pubTextAlignOffset) = "left"
            pubTextAlignHor(0 + pubTextAlignOffset) = "center"
            pubTextAlignHor(-1 + pubTextAlignOffset) = "right"
            pubTextAlignVer(1 + pubTextAlignOffset) = "bottom"
            pubTextAlignVer(0 + pubTextAlignOffset) = "middle"
            pubTextAlignVer(-1 + pubTextAlignOffset) = "top"
        End If

    End Sub

    ''' <summary>
    ''' Fills text angles for codes -4 to 4, where code k stands for k times 45 and is stored at
    ''' index k + pubTextOrientOffset; code -3 yields "-135.0". The offset must be at least 4 to
    ''' keep code -4 at or above index 0, and the table then spans nine slots. The texts carry an
    ''' explicit sign and are the same for every language.
    ''' </summary>
    Sub initTextOrientation(ByVal arg As Integer)
        pubTextOrientAng(-4 + pubTextOrientOffset) = "-180.0"
        pubTextOrientAng(-3 + pubTextOrientOffset) = "-135.0"
        pubTextOrientAng(-2 + pubTextOrientOffset) = "-90.0"
        pubTextOrientAng(-1 + pubTextOrientOffset) = "-45.0"
        pubTextOrientAng(0 + pubTextOrientOffset) = "0.0"
        pubTextOrientAng(1 + pubTextOrientOffset) = "+45.0"
        pubTextOrientAng(2 + pubTextOrientOffset) = "+90.0"
        pubTextOrientAng(3 + pubTextOrientOffset) = "+135.0"
        pubTextOrientAng(4 + pubTextOrientOffset) = "+180.0"
    End Sub

    ''' <summary>
    ''' Sets three short symbol strings at indices 1 to 3. Each is padded with one space on both
    ''' sides, so all three are three characters wide. pubGraphTyp uses the same three indices.
    ''' </summary>
    Sub initGraphSigns(ByVal arg As Integer)
        pubGraphSign(1) = " * "
        pubGraphSign(2) = " - "
        pubGraphSign(3) = " o "
    End Sub

    ''' <summary>
    ''' Graphic type names at indices 1 to 3 in point, line, area order; index 0 is not written.
    ''' </summary>
    Sub initGraphTyps(ByVal arg As Integer)
        If (pubLanguage = eLanguage.LANGUAGE_GERMAN) Then
            pubGraphTyp(1) = "Punkt"
            pubGraphTyp(2) = "Linie"
            pubGraphTyp(3) = "Fläche"
        Else
            pubGraphTyp(1) = "Point"
            pubGraphTyp(2) = "Line"
            pubGraphTyp(3) = "Area"
        End If
    End Sub

    ''' <summary>
    ''' Reference-system type names: 1 is projected and 2 is geographic. Index 0 is not written.
    ''' </summary>
    Sub initCRStyp(ByVal arg As Integer)
        If (pubLanguage = eLanguage.LANGUAGE_GERMAN) Then
            pubCRStyp(1) = "projiziert"
            pubCRStyp(2) = "geographisch"
        Else
            pubCRStyp(1) = "projected"
            pubCRStyp(2) = "geographic"
        End If
    End Sub

    ''' <summary>
    ''' Seven datum labels at indices 1 to 7. Each names an ellipsoid and a datum separated by a
    ''' slash, and they are the same for every language.
    ''' </summary>
    Sub initCRSdatum(ByVal arg As Integer)

        pubCRSdatum(1) = "WGS84/ITFR"
        pubCRSdatum(2) = "Bessel/DHDN"
        pubCRSdatum(3) = "Hayford/ED50"
        pubCRSdatum(4) = "Int1980/ETRF"
        pubCRSdatum(5) = "Krassow./S-42"
        pubCRSdatum(6) = "Airy30/OSGB36"
        pubCRSdatum(7) = "Int1980/NAD83"

    End Sub

    ''' <summary>
    ''' Projection names at indices 1 to 4; they do not depend on pubLanguage.
    ''' </summary>
    Sub initCRSproj(ByVal arg As Integer)
        pubCRSproj(1) = "UTM"
        pubCRSproj(2) = "GK(D)"
        pubCRSproj(3) = "OSGB"
        pubCRSproj(4) = "State Plane"
    End Sub

    ''' <summary>
    ''' Unit names at indices 1 to 3 for degrees, meters and feet. These are display texts only;
    ''' setLanguage picks its length suffix from pubCRSMainUnit instead.
    ''' </summary>
    Sub initCRSunit(ByVal arg As Integer)
        pubCRSunit(1) = "Deg"
        pubCRSunit(2) = "Meter"
        pubCRSunit(3) = "Feet"
    End Sub

    ''' <summary>
    ''' Stores fourteen code strings at indices 1 to 14, kept as text and not translated. The same
    ''' text appears at more than one index ("32" at 2 and 8), so looking up an index by its value
    ''' is not unique and callers must work by index.
    ''' </summary>
    Sub initEPSGcodes(ByVal arg As Integer)
        pubGMLepsg(1) = "4326"
        pubGMLepsg(2) = "32"
        pubGMLepsg(3) = "4314"
        pubGMLepsg(4) = "3146"
        pubGMLepsg(5) = "4230"
        pubGMLepsg(6) = "230"
        pubGMLepsg(7) = "6258"
        pubGMLepsg(8) = "32"
        pubGMLepsg(9) = "4284"
        pubGMLepsg(10) = "284"
        pubGMLepsg(11) = "4001"
        pubGMLepsg(12) = "27700"
        pubGMLepsg(13) = "4269"
        pubGMLepsg(14) = "NNNN"
    End Sub

    ''' <summary>
    ''' Fills map projection names under sparse codes: 0 and 1 stand alone, 11 to 15 are cylinder
    ''' projections, 21 to 24 are cone projections and 31 to 34 are azimuthal ones. The tens digit
    ''' gives the family, so code 23 is the Lambert cone. Codes in between are not set here, and the
    ''' array must reach index 34.
    ''' </summary>
    Sub initKartenProj(ByVal arg As Integer)
        If (pubLanguage = eLanguage.LANGUAGE_GERMAN) Then
            pubKartenProj(0) = "rechtwinklige Koordinaten"
            pubKartenProj(1) = "Polykon Lambert-Lagrange"
            pubKartenProj(11) = "Zylinder - Quadr. Plattkarte"
            pubKartenProj(12) = "Zylinder - Lambert"
            pubKartenProj(13) = "Zylinder - Mercator"
            pubKartenProj(14) = "Zylinder - Apian"
            pubKartenProj(15) = "Zylinder - Mercator-Sanson"
            pubKartenProj(21) = "Kegel - Ptolemäus"
            pubKartenProj(22) = "Kegel - Albers"
            pubKartenProj(23) = "Kegel - Lambert"
            pubKartenProj(24) = "Kegel - Bonne"
            pubKartenProj(31) = "Azimutal - Orthographisch"
            pubKartenProj(32) = "Azimutal - Lambert"
            pubKartenProj(33) = "Azimutal - Stereographisch"
            pubKartenProj(34) = "Azimutal - Mittabstandstreu"
        Else
            pubKartenProj(0) = "orthogonal Coordinates"
            pubKartenProj(1) = "Polykon Lambert-Lagrange"
            pubKartenProj(11) = "Cylinder - Quadr. Plattkarte"
            pubKartenProj(12) = "Cylinder - Lambert"
            pubKartenProj(13) = "Cylinder - Mercator"
            pubKartenProj(14) = "Cylinder - Apian"
            pubKartenProj(15) = "Cylinder - Mercator-Sanson"
            pubKartenProj(21) = "Cone - Ptolemäus"
            pubKartenProj(22) = "Cone - Albers"
            pubKartenProj(23) = "Cone - Lambert"
            pubKartenProj(24) = "Cone - Bonne"
            pubKartenProj(31) = "Azimutal - Orthographic"
            pubKartenProj(32) = "Azimutal - Lambert"
            pubKartenProj(33) = "Azimutal - Stereographic"
            pubKartenProj(34) = "Azimutal - Mittabstandstreu"
        End If
    End Sub

    ''' <summary>
    ''' Topology analysis labels at indices 0 to 4. Index 0 is the off state, followed by routing,
    ''' spreading, point buffer and line buffer.
    ''' </summary>
    Sub initTopoAnalayse(ByVal arg As Integer)
        If (pubLanguage = eLanguage.LANGUAGE_GERMAN) Then
            pubTopoAnalyse(0) = "Topo aus"
            pubTopoAnalyse(1) = "Routing"
            pubTopoAnalyse(2) = "Ausbreitung"
            pubTopoAnalyse(3) = "Punkt-Puffer"
            pubTopoAnalyse(4) = "Linien-Puffer"
        Else
            pubTopoAnalyse(0) = "Topo off"
            pubTopoAnalyse(1) = "Routing"
            pubTopoAnalyse(2) = "Spreading"
            pubTopoAnalyse(3) = "Point Buffer"
            pubTopoAnalyse(4) = "Line Buffer"
        End If
    End Sub

    ''' <summary>
    ''' Relation names at indices 1 and 2, in English for every language.
    ''' </summary>
    Sub initTopoRelation(ByVal arg As Integer)
        pubTopoRelation(1) = "overlaps"
        pubTopoRelation(2) = "covers"
    End Sub

    ''' <summary>
    ''' Stores comparison names under codes -3 to 4, shifted by pubCompListOffset. Negative codes
    ''' are not-equal and the less-than forms, 0 is equal, 1 and 2 are the greater-than forms, and 3
    ''' and 4 are the keywords LIKE and DISTINCT. The offset must be at least 3. With an offset of
    ''' 3, "not equal" sits at index 0 and DISTINCT at index 7, so the array needs eight slots.
    ''' </summary>
    Sub initQueryComp(ByVal arg As Integer)
        If (pubLanguage = eLanguage.LANGUAGE_GERMAN) Then
            pubQueryComp(-3 + pubCompListOffset) = "ungleich"
            pubQueryComp(-2 + pubCompListOffset) = "kleiner"
            pubQueryComp(-1 + pubCompListOffset) = "kleiner/gleich"
            pubQueryComp(0 + pubCompListOffset) = "gleich"
            pubQueryComp(1 + pubCompListOffset) = "groeszer/gleich"
            pubQueryComp(2 + pubCompListOffset) = "groeszer"
            ' LIKE and DISTINCT stay untranslated in both branches, unlike the other operator
            ' names.
            pubQueryComp(3 + pubCompListOffset) = "LIKE"
            pubQueryComp(4 + pubCompListOffset) = "DISTINCT"
        Else
            pubQueryComp(-3 + pubCompListOffset) = "not equal"
            pubQueryComp(-2 + pubCompListOffset) = "less"
            pubQueryComp(-1 + pubCompListOffset) = "less/equal"
            pubQueryComp(0 + pubCompListOffset) = "equal"
            pubQueryComp(1 + pubCompListOffset) = "greater/equal"
            pubQueryComp(2 + pubCompListOffset) = "greater"
            pubQueryComp(3 + pubCompListOffset) = "LIKE"
            pubQueryComp(4 + pubCompListOffset) = "DISTINCT"
        End If
    End Sub

    ''' <summary>
    ''' Index 0 holds a dash placeholder ahead of the AND and OR connectors at 1 and 2. Both
    ''' branches write the same texts.
    ''' </summary>
    Sub initQueryCombine(ByVal arg As Integer)
        If (pubLanguage = eLanguage.LANGUAGE_GERMAN) Then
            pubQueryCombine(0) = "-----"
            pubQueryCombine(1) = "AND"
            pubQueryCombine(2) = "OR"
        Else
            pubQueryCombine(0) = "-----"
            pubQueryCombine(1) = "AND"
            pubQueryCombine(2) = "OR"
        End If
    End Sub

    ''' <summary>
    ''' Interpolation method names at indices 1 to 5. Nearest neighbourhood is at 1, then inverse
    ''' distance and inverse square distance follow at 2 to 5, each in a (4) and a (9) variant.
    ''' </summary>
    Sub initInterMeth(ByVal arg As Integer)

        If (pubLanguage = eLanguage.LANGUAGE_GERMAN) Then
            pubInterMethods(1) = "Nächste Nachbarschaft"
            pubInterMethods(2) = "Inverser Abstand (4)"
            pubInterMethods(3) = "Inverser Abstand (9)"
            pubInterMethods(4) = "Inverses Abstandsquadrat (4)"
            pubInterMethods(5) = "Inverses Abstandsquadrat (9)"
        Else
            pubInterMethods(1) = "Next Neighbourhood"
            pubInterMethods(2) = "Inverse Distance (4)"
            pubInterMethods(3) = "Inverse Distance (9)"
            pubInterMethods(4) = "Inverse Square Distance (4)"
            pubInterMethods(5) = "Inverse Square Distance (9)"
        End If
    End Sub


    ''' <summary>
    ''' Names layer 1 "1". The placeholder point, line, area and text records appended by the
    ''' routines below are all put on layer 1.
    ''' </summary>
    Sub initLayers(ByVal arg As Integer)
        pubLayer(1) = "1"
    End Sub

    ''' <summary>
    ''' Appends an inactive point record to pubPlotPoint, then sets layer 1 on the element at index
    ''' 0. The second step addresses index 0 rather than the new record, so it reaches the new
    ''' record only when the collection was empty before the call. Run twice, it appends two
    ''' placeholders and sets the first one's layer both times.
    ''' </summary>
    Sub initPoints(ByVal arg As Integer)
        Dim plot_point As New mgisPLOTPOINTS
        plot_point.activ = False
        pubPlotPoint.Add(plot_point)
        pubPlotPoint(0).layer = 1
    End Sub

    ''' <summary>
    ''' Same placeholder pattern as initPoints, for line records in pubPlotLine, with the same
    ''' index-0 rule.
    ''' </summary>
    Sub initLines(ByVal arg As Integer)
        Dim plot_line As New mgisPLOTLINES
        plot_line.activ = False
        pubPlotLine.Add(plot_line)
        pubPlotLine(0).layer = 1
    End Sub

    ''' <summary>
    ''' Same placeholder pattern as initPoints, for area records in pubPlotArea.
    ''' </summary>
    Sub initAreas(ByVal arg As Integer)
        Dim plot_area As New mgisPLOTAREAS
        plot_area.activ = False
        pubPlotArea.Add(plot_area)
        pubPlotArea(0).layer = 1
    End Sub

    ''' <summary>
    ''' Same placeholder pattern as initPoints, for text records in pubPlotText.
    ''' </summary>
    Sub initText(ByVal arg As Integer)
        Dim plot_text As New mgisPLOTTEXTS
        plot_text.activ = False
        pubPlotText.Add(plot_text)
        pubPlotText(0).layer = 1
    End Sub

    ''' <summary>
    ''' Appends an inactive data record to pubPlotData. Unlike the geometry placeholders, it gets no
    ''' layer assignment.
    ''' </summary>
    Sub initData(ByVal arg As Integer)
        Dim plot_data As New mgisPLOTDATA
        plot_data.activ = False
        pubPlotData.Add(plot_data)
    End Sub

    ''' <summary>
    ''' Appends an inactive schema record and names the element at index 0 with the dash text also
    ''' used in pubQueryCombine(0). As in initPoints, that element is the new record only if the
    ''' collection was empty before the call.
    ''' </summary>
    Sub initSchema(ByVal arg As Integer)
        Dim data_schema As New mgisDATASCHEMA
        data_schema.activ = False
        pubDataSchema.Add(data_schema)
        pubDataSchema(0).name = "-----"
    End Sub

    ''' <summary>
    ''' Loads preferences from an XML file and applies them to the shared settings. It returns False
    ''' when the project already holds objects, when the file cannot be loaded, when no Prefs
    ''' element exists or when the version differs from pubPrefsVersion; each case first shows a
    ''' message box. It returns True once every value has been applied. Values are applied one after
    ''' another with no rollback, so an exception raised partway leaves the settings before it
    ''' already changed.
    ''' </summary>
    Function readPreferences(ByVal filename As String) As Boolean

        ' Result starts as False, which is what the function returns when the non-empty-project
        ' branch skips all loading.
        Dim Result As Boolean
        Dim xmldoc As New XmlDocument
        Dim coordnodes As XmlNodeList
        Dim geomnodes As XmlNodeList
        Dim attrnodes As XmlNodeList
        Dim refnodes As XmlNodeList
        Dim topnodes As XmlNodeList
        Dim prefnodes As XmlNodeList
        Dim Prefsversion As Integer
        Dim displmsg(4) As String

        ' Loading is refused while any point, line, area or text exists. The user is asked to save
        ' and start a new project, and the file is not opened at all.
        If (pubCountPoint > 0 Or pubCountLine > 0 Or pubCountArea > 0 Or pubCountText > 0) Then
            If (pubLanguage = eLanguage.LANGUAGE_GERMAN) Then
                MsgBox("Bitte zuerst das aktuelle Projekt speichern und ein neues Projekt anlegen!", MsgBoxStyle.Information, "Projekt")
            Else
                MsgBox("Please save the current Project at first and create a new Project!", MsgBoxStyle.Information, "Project")
            End If
        Else

            ' Load throws on a missing or unreadable file and on malformed XML. Every such
            ' exception is caught here and reported with the same message, and the function
            ' returns at once.
            Try
                xmldoc.Load(filename)
                Result = True
            Catch
                Result = False
                If (pubLanguage = eLanguage.LANGUAGE_GERMAN) Then
                    MsgBox("Datei " + filename + " konnte nicht gelesen werden!", MsgBoxStyle.Critical, "Einstellungen")
                Else
                    MsgBox("File " + filename + " could not be read!", MsgBoxStyle.Critical, "Preferences")
                End If
                Return Result
            End Try

            ' GetElementsByTagName searches the whole tree, so this check passes wherever a Prefs
            ' element sits. A well-formed file without one is rejected with the same
            ' unreadable-file message.
            prefnodes = xmldoc.GetElementsByTagName("Prefs")

            If (prefnodes.Count = 0) Then
                Result = False
                If (pubLanguage = eLanguage.LANGUAGE_GERMAN) Then
                    MsgBox("Datei " + filename + " konnte nicht gelesen werden!", MsgBoxStyle.Critical, "Einstellungen")
                Else
                    MsgBox("File " + filename + " could not be read!", MsgBoxStyle.Critical, "Preferences")
                End If
                Return Result
            End If

            Try
                ' Reads the version attribute from the document's third top-level node. In files
                ' written by savePreferences, those nodes are the XML declaration, the comment and
                ' the Prefs root, so index 2 is the root. A missing node or attribute throws, and
                ' the catch substitutes "0", which converts to the Integer 0.
                Prefsversion = xmldoc.ChildNodes(2).Attributes("version").InnerText
            Catch
                Prefsversion = "0"
            End Try

            ' A mismatch with pubPrefsVersion stops the load before any setting is changed, so a
            ' file of another version cannot partly overwrite the current values. The message
            ' names the expected version.
            If (Not (Prefsversion = pubPrefsVersion)) Then
                Result = False
                If (pubLanguage = eLanguage.LANGUAGE_GERMAN) Then
                    displmsg = {"Datei ", filename, " hat nicht die richtige Version(", pubPrefsVersion, ")!"}
                    MsgBox(String.Concat(displmsg), MsgBoxStyle.Critical, "Einstellungen")
                Else
                    ' The array literal replaces displmsg, and String.Concat joins the five parts.
                    ' For example, file prefs.xml with an expected version of 3 gives "File
                    ' prefs.xml does not have the right Version(3)!".
                    displmsg = {"File ", filename, " does not have the right Version(", pubPrefsVersion, ")!"}
                    MsgBox(String.Concat(displmsg), MsgBoxStyle.Critical, "Preferences")
                End If
                Return Result
            End If

            ' Each setting comes from the first element with its tag, wherever it is nested. The
            ' view, dirs, mapprojs and redim grouping written by savePreferences plays no part
            ' when reading, but the tag names must match exactly.
            coordnodes = xmldoc.GetElementsByTagName("snapradius")
            ' Val parses the leading number with a dot as decimal separator regardless of culture
            ' and ignores trailing text; text with no leading number gives 0. CInt then rounds to
            ' the nearest integer, with halves going to the even neighbour, so "7.6" becomes 8 and
            ' "2.5" becomes 2.
            pubEqualPoint = CInt(Val(coordnodes.Item(0).InnerText))

            coordnodes = xmldoc.GetElementsByTagName("zoomfactor")
            ' The zoom factor goes through the same Val and CInt rounding as the snap radius, so a
            ' fractional value saved by hand is rounded on load.
            pubZOOMscale = CInt(Val(coordnodes.Item(0).InnerText))

            geomnodes = xmldoc.GetElementsByTagName("datadir")
            ' The three directory settings are taken verbatim as the element's text, including any
            ' spaces inside it.
            pubDataDir = geomnodes.Item(0).InnerText

            geomnodes = xmldoc.GetElementsByTagName("netadir")
            pubNetzDir = geomnodes.Item(0).InnerText

            geomnodes = xmldoc.GetElementsByTagName("icondir")
            pubIconDir = geomnodes.Item(0).InnerText

            topnodes = xmldoc.GetElementsByTagName("import")
            ' The import element's InnerText is the joined text of its children. In a file written
            ' by savePreferences, its only child is showele, so this yields the showele value.
            pubShowImportElements = topnodes.Item(0).InnerText

            refnodes = xmldoc.GetElementsByTagName("poledist")
            ' The two map-projection values are kept as Double straight from Val, with no
            ' rounding, so a saved "12.5" comes back as 12.5. Under a culture with a decimal comma
            ' this works only because the writer replaced the comma with a dot.
            pubDelta0 = Val(refnodes.Item(0).InnerText)

            refnodes = xmldoc.GetElementsByTagName("centrmer")
            pubLambda0 = Val(refnodes.Item(0).InnerText)

            attrnodes = xmldoc.GetElementsByTagName("points")

            attrnodes = xmldoc.GetElementsByTagName("lines")

            attrnodes = xmldoc.GetElementsByTagName("areas")

            attrnodes = xmldoc.GetElementsByTagName("texts")

            attrnodes = xmldoc.GetElementsByTagName("colors")
            ' The redim values are sizes and are rounded to whole numbers: colors and layers go
            ' through CInt, and the counts stored as Long go through CLng.
            pubSizeColor = CInt(Val(attrnodes.Item(0).InnerText))

            attrnodes = xmldoc.GetElementsByTagName("layers")
            pubSizeLayer = CInt(Val(attrnodes.Item(0).InnerText))

            attrnodes = xmldoc.GetElementsByTagName("classes")

            attrnodes = xmldoc.GetElementsByTagName("classimp")
            ' CLng accepts values beyond the Integer range, so these sizes can exceed 2147483647
            ' without overflowing on load.
            pubSizeSchemaImport = CLng(Val(attrnodes.Item(0).InnerText))

            attrnodes = xmldoc.GetElementsByTagName("clattrs")
            pubSizeData = CLng(Val(attrnodes.Item(0).InnerText))

            attrnodes = xmldoc.GetElementsByTagName("arefs")
            pubSizeIDref = CLng(Val(attrnodes.Item(0).InnerText))

            attrnodes = xmldoc.GetElementsByTagName("trefs")
            pubSizeIDref2 = CLng(Val(attrnodes.Item(0).InnerText))

            attrnodes = xmldoc.GetElementsByTagName("trpnts")
            pubSizeVertices = CLng(Val(attrnodes.Item(0).InnerText))

            attrnodes = xmldoc.GetElementsByTagName("trtrngls")
            pubSizeTriangles = CLng(Val(attrnodes.Item(0).InnerText))

            attrnodes = xmldoc.GetElementsByTagName("surppnts")
            ' surppnts and locmarks go back through CInt, so a stored value above 2147483647
            ' raises an overflow exception here, after all earlier settings have already been
            ' applied.
            pubSizeVKPolygon = CInt(Val(attrnodes.Item(0).InnerText))

            attrnodes = xmldoc.GetElementsByTagName("locmarks")
            pubSizeLocations = CInt(Val(attrnodes.Item(0).InnerText))

            ' Reached only when every lookup above completed without an exception.
            Result = True
        End If
        Return Result

    End Function

    ''' <summary>
    ''' Writes the current preferences as XML in two passes. The document is first printed line by
    ''' line to a scratch file, then copied to the requested file with commas turned into dots and
    ''' asterisks into commas, after which the scratch file is deleted. The layout matches what
    ''' readPreferences expects: declaration first, comment second and the Prefs root with its
    ''' version attribute third. File errors are not caught and reach the caller as exceptions.
    ''' </summary>
    Function savePreferences(ByVal filename As String) As Boolean

        ' Today's date and the current time go only into the header comment; readPreferences does
        ' not read them.
        Dim pref_day As DateTime = Date.Today.Date
        Dim iFile1 As Integer
        Dim iFile2 As Integer
        Dim tmpname As String
        Dim pref_datum As String
        Dim pref_zeit As String
        Dim line As String
        Dim y As DateTime

        ' Day and month are written without zero padding, in day.month.year order.
        pref_datum = CStr(pref_day.Day) & "." & CStr(pref_day.Month) & "." & CStr(pref_day.Year)
        y = Now()
        ' Hours, minutes and seconds are padded to two digits, so 9 h 5 min 7 s becomes 09:05:07.
        pref_zeit = Format(y.Hour(), "00") + ":" + Format(y.Minute(), "00") + ":" + Format(y.Second(), "00")
        ' The scratch file name is relative, so the file lands in the process's current directory.
        ' Output mode creates it or truncates an existing file of that name.
        tmpname = "tmp.xml"

        ' FreeFile returns an unused file number. The same variable is reused for the reading pass
        ' after this handle is closed.
        iFile1 = FreeFile()
        FileOpen(iFile1, tmpname, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
        ' The declaration must stay on the first line and the comment on the second, because
        ' readPreferences finds the Prefs root by its position as the third top-level node.
        PrintLine(iFile1, "<?xml version='1.0' encoding='UTF-8'?>")                 ' XML header

        ' general comment for stored preferences
        PrintLine(iFile1, "<!-- JalreTra : Preferences " + pref_datum + " " + pref_zeit + " -->")

        ' open root node
        PrintLine(iFile1, "<Prefs xmlns:ns1='http://www.gisprefs.example' version='" & pubPrefsVersion & "'>")

        ' Elements are grouped under view, dirs, import, mapprojs and redim. The reader looks tags
        ' up by name anywhere in the tree, so it is the tag names, not the nesting, that must stay
        ' in step with readPreferences.
        PrintLine(iFile1, "    <view>")

        PrintLine(iFile1, "        <snapradius>" & CStr(pubEqualPoint) & "</snapradius>")

        PrintLine(iFile1, "        <zoomfactor>" & CStr(pubZOOMscale) & "</zoomfactor>")

        PrintLine(iFile1, "    </view>")

        PrintLine(iFile1, "    <dirs>")

        PrintLine(iFile1, "        <datadir>" & pubDataDir & "</datadir>")

        PrintLine(iFile1, "        <netadir>" & pubNetzDir & "</netadir>")

        PrintLine(iFile1, "        <icondir>" & pubIconDir & "</icondir>")

        PrintLine(iFile1, "    </dirs>")

        PrintLine(iFile1, "    <import>")

        ' showele is the only child of import, which lets readPreferences read the value through
        ' the text of the import element.
        PrintLine(iFile1, "        <showele>" & CStr(pubShowImportElements) & "</showele>")

        PrintLine(iFile1, "    </import>")

        PrintLine(iFile1, "    <mapprojs>")

        ' CStr formats these numbers in the current culture, which may produce a decimal comma.
        ' The copy pass below turns it into the dot that Val needs on reading.
        PrintLine(iFile1, "        <poledist>" & CStr(pubDelta0) & "</poledist>")

        PrintLine(iFile1, "        <centrmer>" & CStr(pubLambda0) & "</centrmer>")

        PrintLine(iFile1, "    </mapprojs>")


        PrintLine(iFile1, "    <redim>")

        ' Points, lines, areas, texts and classes are written as the fixed word dynamic rather
        ' than a number.
        PrintLine(iFile1, "        <points>dynamic</points>")

        PrintLine(iFile1, "        <lines>dynamic</lines>")

        PrintLine(iFile1, "        <areas>dynamic</areas>")

        PrintLine(iFile1, "        <texts>dynamic</texts>")

        PrintLine(iFile1, "        <colors>" & CStr(pubSizeColor) & "</colors>")

        PrintLine(iFile1, "        <layers>" & CStr(pubSizeLayer) & "</layers>")

        PrintLine(iFile1, "        <classes>dynamic</classes>")

        ' Each size is written with CStr under the tag that readPreferences looks up for it; for
        ' example, classimp feeds pubSizeSchemaImport.
        PrintLine(iFile1, "        <classimp>" & CStr(pubSizeSchemaImport) & "</classimp>")

        PrintLine(iFile1, "        <clattrs>" & CStr(pubSizeData) & "</clattrs>")

        PrintLine(iFile1, "        <arefs>" & CStr(pubSizeIDref) & "</arefs>")

        PrintLine(iFile1, "        <trefs>" & CStr(pubSizeIDref2) & "</trefs>")

        PrintLine(iFile1, "        <trpnts>" & CStr(pubSizeVertices) & "</trpnts>")

        PrintLine(iFile1, "        <trtrngls>" & CStr(pubSizeTriangles) & "</trtrngls>")

        PrintLine(iFile1, "        <surppnts>" & CStr(pubSizeVKPolygon) & "</surppnts>")

        PrintLine(iFile1, "        <locmarks>" & CStr(pubSizeLocations) & "</locmarks>")

        PrintLine(iFile1, "    </redim>")

        PrintLine(iFile1, "</Prefs>")

        ' The scratch file must be closed before it is reopened for reading under a new file
        ' number.
        FileClose(iFile1)

        ' replace comma decimal separator by dot, asterisk by comma

        iFile1 = FreeFile()
        ' Second pass: the scratch file is read line by line, and each transformed line goes to
        ' the destination, which Output mode creates or overwrites.
        FileOpen(iFile1, tmpname, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        iFile2 = FreeFile()
        ' iFile2 is requested while iFile1 is still open, so FreeFile returns a different number.
        FileOpen(iFile2, filename, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

        ' LineInput returns one line without its line break, and PrintLine adds one back, so the
        ' output has exactly as many lines as the scratch file.
        While Not EOF(iFile1)
            line = LineInput(iFile1)
            ' Commas become dots first and asterisks become commas second; in the opposite order,
            ' the commas produced from asterisks would be turned into dots as well. For example,
            ' "3,75" is written as "3.75" and "a*b" as "a,b".
            line = line.Replace(",", ".")
            PrintLine(iFile2, line.Replace("*", ","))
        End While

        FileClose(iFile1)
        ' The scratch file is deleted once its handle is closed; the destination is closed right
        ' after.
        Kill(tmpname)
        FileClose(iFile2)

        If (pubLanguage = eLanguage.LANGUAGE_GERMAN) Then
            MsgBox("Einstellungen exportiert!", MsgBoxStyle.Information, "Export")
        Else
            MsgBox("Preferences exported!", MsgBoxStyle.Information, "Export")
        End If

        ' Returns True on every path that gets this far, since any file error has already surfaced
        ' as an exception.
        Return True

    End Function

    ''' <summary>
    ''' Relabels the visible texts of the main form and the tool forms for the current pubLanguage.
    ''' It sets menu items, labels, buttons, group boxes, tab pages, combo-box texts and grid column
    ''' headers by control name. Every control named here must exist on its form in both branches,
    ''' so renaming or removing a control means editing both the German and the English block. A
    ''' value that is neither German nor English leaves all texts as they were.
    ''' </summary>
    Sub setLanguage(ByVal par As Integer)
        Dim faktorlen As String
        faktorlen = ""

        ' faktorlen is the length unit shown in the traverse form labels. It is "m" when the main
        ' unit is meter or degree, "ft" for feet, and empty for any other unit, which leaves the
        ' brackets empty.
        If (pubCRSMainUnit = enumCRSunit.CRSmeter Or pubCRSMainUnit = enumCRSunit.CRSdeg) Then
            faktorlen = "m"
        ElseIf (pubCRSMainUnit = enumCRSunit.CRSfeet) Then
            faktorlen = "ft"
        End If

        ' Unlike the init routines, which treat every non-German value as English, this method
        ' tests both languages explicitly.
        If (pubLanguage = eLanguage.LANGUAGE_GERMAN) Then
            '  G E R M A N ------------------------------------
            ' MAIN frame ***************************************************

            ' top menu
            frmplot.FileToolStripMenuItem.Text = "Datei"

            frmplot.NewToolStripMenuItem.Text = "Neu"
            frmplot.OpenToolStripMenuItem.Text = "Öffnen"
            frmplot.SaveToolStripMenuItem.Text = "Speichern"
            frmplot.ImportToolStripMenuItem.Text = "Import"
            frmplot.CSVinToolStripMenuItem.Text = "CSV Daten"
            frmplot.GPXinToolStripMenuItem.Text = "GPX Daten"
            frmplot.ExportToolStripMenuItem.Text = "Export"
            frmplot.GPXoutToolStripMenuItem.Text = "GPX Daten"
            frmplot.PrintToolStripMenuItem.Text = "Drucken"
            frmplot.CloseToolStripMenuItem.Text = "Beenden"

            frmplot.ViewToolStripMenuItem.Text = "Ansicht"
            frmplot.LimitsToolStripMenuItem.Text = "Limiten"
            frmplot.LimSetToolStripMenuItem.Text = "setzen"
            frmplot.LimFitToolStripMenuItem.Text = "Fit"
            frmplot.LimSubsetToolStripMenuItem.Text = "Fit Subset"

            frmplot.ZoomToolStripMenuItem.Text = "Zoom"
            frmplot.ZoomInToolStripMenuItem.Text = "Zoom In"
            frmplot.ZoomOutToolStripMenuItem.Text = "Zoom Out"
            frmplot.PlaceMarkerToolStripMenuItem.Text = "Ortsmarkierung"
            frmplot.PMsetToolStripMenuItem.Text = "setzen"
            frmplot.PMzoomToToolStripMenuItem.Text = "Zoom To"
            frmplot.PanToolStripMenuItem.Text = "Pan"
            frmplot.RedrawToolStripMenuItem.Text = "Neuzeichnen"
            frmplot.CoordGridToolStripMenuItem.Text = "Koordinaten-Gitter"
            frmplot.GridOnToolStripMenuItem.Text = "Gitter Ein"
            frmplot.GridOffToolStripMenuItem.Text = "Gitter Aus"

            frmplot.EditToolStripMenuItem.Text = "Edit"

            frmplot.ColorsToolStripMenuItem.Text = "Farben"
            frmplot.ColorByLayerToolStripMenuItem.Text = "Farbe nach Layer"
            frmplot.ColorByClassToolStripMenuItem.Text = "Farbe nach Objektart"

            frmplot.PointSizeToolStripMenuItem.Text = "Punktgröße"
            frmplot.PSizeByLayerToolStripMenuItem.Text = "Größe nach Layer"
            frmplot.PSizeByClassToolStripMenuItem.Text = "Größe nach Objektart"

            frmplot.LineTypeToolStripMenuItem.Text = "Linientypen"
            frmplot.LTypeByLayerToolStripMenuItem.Text = "Linientyp nach Layer"
            frmplot.LTypeByClassToolStripMenuItem.Text = "Linientyp nach Objektart"

            frmplot.AreaHatchToolStripMenuItem.Text = "Flächenmuster"
            frmplot.AHatchByLayerToolStripMenuItem.Text = "Muster nach Layer"
            frmplot.AHatchByClassToolStripMenuItem.Text = "Muster nach Objektart"

            frmplot.TextToolStripMenuItem.Text = "Texte"
            frmplot.TColorToolStripMenuItem.Text = "Farbe"
            frmplot.TColorByLayerToolStripMenuItem.Text = "Farbe nach Layer"
            frmplot.TColorSingleToolStripMenuItem.Text = "einzeln ändern"
            frmplot.TSizeToolStripMenuItem.Text = "Größe"
            frmplot.TSizeByLayerToolStripMenuItem.Text = "Größe nach Layer"
            frmplot.TSizeSingleToolStripMenuItem.Text = "einzeln ändern"
            frmplot.TLayerToolStripMenuItem.Text = "Layer"
            frmplot.TLayerSingleToolStripMenuItem.Text = "einzeln ändern"
            frmplot.TVisibleToolStripMenuItem.Text = "Sichtbarkeit"
            frmplot.TVisOnByLayerToolStripMenuItem.Text = "Text ein nach Layer"
            frmplot.TVisOffByLayerToolStripMenuItem.Text = "Text aus nach Layer"

            frmplot.TAlignmentToolStripMenuItem.Text = "Alignment"
            frmplot.THorizontalToolStripMenuItem.Text = "Horizontal nach Layer"
            frmplot.TVerticalToolStripMenuItem.Text = "Vertikal nach Layer"
            frmplot.TAlignSingleToolStripMenuItem.Text = "einzeln ändern"

            frmplot.TOrientationToolStripMenuItem.Text = "Orientierung"
            frmplot.TAngleByLayerToolStripMenuItem.Text = "Winkel nach Layer"
            frmplot.TAngleSingleToolStripMenuItem.Text = "einzeln ändern"

            frmplot.TCreateToolStripMenuItem.Text = "Erzeugen aus Objektart"
            frmplot.TChangeToolStripMenuItem.Text = "Textinhalt ändern"
            frmplot.TDeleteToolStripMenuItem.Text = "Textobjekt löschen"

            frmplot.LayerToolStripMenuItem.Text = "Layer"
            frmplot.LayerNewToolStripMenuItem.Text = "Neuer Layer"
            frmplot.LayerByClassToolStripMenuItem.Text = "Layer nach Objektart"

            frmplot.GeometryToolStripMenuItem.Text = "Geometrie"
            frmplot.PGeometryToolStripMenuItem.Text = "Punkt-Lage"
            frmplot.LGeometryToolStripMenuItem.Text = "PolyLinie - LOD"
            frmplot.ChaikinPlusToolStripMenuItem.Text = "Chaikin-plus"
            frmplot.ChaikinMinusToolStripMenuItem.Text = "Chaikin-minus"

            frmplot.MeasureToolStripMenuItem.Text = "Messen"
            frmplot.DistanceToolStripMenuItem.Text = "Abstand"
            frmplot.AreaMeasToolStripMenuItem.Text = "Fläche"

            frmplot.DataToolStripMenuItem.Text = "Daten"

            frmplot.SchemaToolStripMenuItem.Text = "Schema"
            frmplot.NewClassToolStripMenuItem.Text = "Neue Objektart"
            frmplot.SchTreeViewToolStripMenuItem.Text = "Schema Tree View"
            frmplot.SchXmlImportToolStripMenuItem.Text = "sch.xml-Import"
            frmplot.XSDImportToolStripMenuItem.Text = "XSD-Import"

            frmplot.AttributesToolStripMenuItem.Text = "Attribute"
            frmplot.AttrCaptureToolStripMenuItem.Text = "erfassen"
            frmplot.AttrChangeToolStripMenuItem.Text = "ändern"
            frmplot.AttrDeleteToolStripMenuItem.Text = "löschen"
            frmplot.AttrShowToolStripMenuItem.Text = "anzeigen"
            frmplot.AttrClassByLayerToolStripMenuItem.Text = "Objektart nach Layer"

            frmplot.QueryToolStripMenuItem.Text = "Abfrage"
            frmplot.QuByGeometryToolStripMenuItem.Text = "geometrisch"
            frmplot.QuByAttributeToolStripMenuItem.Text = "attributiv"

            frmplot.TopologyToolStripMenuItem.Text = "Topologie"
            frmplot.TriangulationToolStripMenuItem.Text = "Triangulation"
            frmplot.UseAllPointsToolStripMenuItem.Text = "Alle Punkte einsetzen"
            frmplot.TopoCreateToolStripMenuItem.Text = "Topo aufbauen"
            frmplot.RoutingToolStripMenuItem.Text = "Routing"
            frmplot.SpreadingToolStripMenuItem.Text = "Ausbreitung"
            frmplot.LineBufferToolStripMenuItem.Text = "Linien-Puffer"
            frmplot.PointBufferToolStripMenuItem.Text = "Punkt-Puffer"
            frmplot.TopoEndToolStripMenuItem.Text = "Topo beenden"

            frmplot.ReferenceSystemToolStripMenuItem.Text = "Referenzsysteme"
            frmplot.MainSystemToolStripMenuItem.Text = "Haupt-System"
            frmplot.ImpExpSystemToolStripMenuItem.Text = "Export-/Import-System"

            frmplot.SurveyingToolStripMenuItem.Text = "Vermessung"
            frmplot.ArcSectionToolStripMenuItem.Text = "Bogenschnitt"
            frmplot.ForwardSectionToolStripMenuItem.Text = "Vorwärtsschnitt"
            frmplot.BackwardSectionToolStripMenuItem.Text = "Rückwärtsschnitt"
            frmplot.TraverseOneSidedToolStripMenuItem.Text = "Polygonzug einseitig"
            frmplot.TraverseTwoSidedToolStripMenuItem.Text = "Polygonzug beidseitig"
            frmplot.FreeStationingMeasToolStripMenuItem.Text = "Freie Stat. / Aufnahme"
            frmplot.FreeStationingPlanToolStripMenuItem.Text = "Freie Stat. / Absteckung"
            frmplot.RouteMarkedOutToolStripMenuItem.Text = "Trassen-Entwurf"
            frmplot.NetworkAdjustmentToolStripMenuItem.Text = "Netz-Ausgleichung"

            frmplot.HeightInfoToolStripMenuItem.Text = "Höhendaten"
            frmplot.ContourLinesCalcToolStripMenuItem.Text = "Höhenlinien berechnen"
            frmplot.HeightProfileCalcToolStripMenuItem.Text = "Höhenprofil berechnen"
            frmplot.ContourLevelsCalcToolStripMenuItem.Text = "Schichtstufen berechnen"
            frmplot.ContourLevelsOffToolStripMenuItem.Text = "Schichtstufen Aus"
            frmplot.ContourLevelsOnToolStripMenuItem.Text = "Schichtstufen Ein"

            frmplot.CartographyToolStripMenuItem.Text = "Kartographie"
            frmplot.WeatherViewerToolStripMenuItem.Text = "Wetter Viewer"
            frmplot.IconManagerToolStripMenuItem.Text = "Icon-Manager"
            frmplot.IconsOffToolStripMenuItem.Text = "Icons Aus"
            frmplot.IconsOnToolStripMenuItem.Text = "Icons Ein"

            frmplot.StyleEditorToolStripMenuItem.Text = "Style-Editor"

            frmplot.ExtrasToolStripMenuItem.Text = "Extras"
            frmplot.ProjectOverviewToolStripMenuItem.Text = "Projekt-Übersicht"
            frmplot.PreferencesSetToolStripMenuItem.Text = "Einstellungen setzen"
            frmplot.CaptureRadiusToolStripMenuItem.Text = "Fang-Radius"
            frmplot.ZoomingFactorToolStripMenuItem.Text = "Zoom-Faktor"
            frmplot.RedimensioningToolStripMenuItem.Text = "Redimensionierung"
            frmplot.RedimColorsToolStripMenuItem.Text = "Farben"
            frmplot.RedimLayersToolStripMenuItem.Text = "Layer"
            frmplot.RedimClassImportToolStripMenuItem.Text = "Objektarten beim Import"
            frmplot.RedimAttrPerClassToolStripMenuItem.Text = "Attribute je Objektart"
            frmplot.RedimAreaRefsToolStripMenuItem.Text = "Flächen-Referenzen"
            frmplot.RedimTopoRefsToolStripMenuItem.Text = "Topo-Referenzen"
            frmplot.RedimTriangPointsToolStripMenuItem.Text = "Triangulationspunkte"
            frmplot.RedimTriangTrianglesToolStripMenuItem.Text = "Triangulationsdreiecke"
            frmplot.RedimTraversePointsToolStripMenuItem.Text = "Polygonzugspunkte"
            frmplot.RedimPlaceMarkersToolStripMenuItem.Text = "Ortsmarkierungen"
            frmplot.SVGmappingToolStripMenuItem.Text = "SVG - Netzentwürfe"
            frmplot.PoleDistToolStripMenuItem.Text = "Poldistanz Hauptbreite"
            frmplot.MainMeridianToolStripMenuItem.Text = "Hauptmeridian"
            frmplot.DataDirToolStripMenuItem.Text = "Daten-Verzeichnis"
            frmplot.NetDataDirToolStripMenuItem.Text = "Netzdaten-Verzeichnis"
            frmplot.IconDirToolStripMenuItem.Text = "Icon-Verzeichnis"
            frmplot.ImportDisplayToolStripMenuItem.Text = "Import-Anzeige"
            frmplot.ImpDisActiveToolStripMenuItem.Text = "aktiv"
            frmplot.ImpDisPassiveToolStripMenuItem.Text = "passiv"
            frmplot.PreferencesExchangeToolStripMenuItem.Text = "Einstellungen speichern"
            frmplot.PrefsExportToolStripMenuItem.Text = "Export"
            frmplot.PrefsImportToolStripMenuItem.Text = "Import"

            frmplot.HelpToolStripMenuItem.Text = "Hilfe"
            frmplot.HTMLhelpToolStripMenuItem.Text = "HTML Hilfe"
            frmplot.MainVersionToolStripMenuItem.Text = "Version Main"
            frmplot.DLLsVersionToolStripMenuItem.Text = "Version DLLs"

            ' left side frame
            frmplot.GroupBoxTools.Text = "Werkzeuge"
            frmplot.LabelDigitizer.Text = "Digitizer"
            frmplot.LabelColor.Text = "Farben"
            frmplot.LabelPSize.Text = "P-Größe"
            frmplot.LabelLineType.Text = "Linientypen"
            frmplot.LabelAreaHatch.Text = "Flächenmuster"
            frmplot.LabelLayer.Text = "Layer"
            frmplot.LabelObjectClass.Text = "Objektarten"
            frmplot.ComboBoxDigitizer.Text = "Bitte wählen!"
            frmplot.CheckedListBoxClass.Text = "keine"

            frmplot.GroupBoxCoords.Text = "Koordinaten"
            frmplot.LabelScales.Text = "Maßstab"
            frmplot.LabelCStype.Text = "Typ"
            frmplot.LabelCSdatum.Text = "Datum"
            frmplot.LabelCSunit.Text = "Einheit"

            frmplot.GroupBoxObjects.Text = "Objekte"
            frmplot.LabelPoints.Text = "Punkte"
            frmplot.LabelLines.Text = "Linien"
            frmplot.LabelAreas.Text = "Flächen"
            frmplot.LabelLayers.Text = "Layer"
            frmplot.LabelPointsAll.Text = "P(alle)"
            frmplot.LabelMLines.Text = "MLinien"
            frmplot.LabelTexts.Text = "Texte"
            frmplot.LabelClasses.Text = "Klassen"
            frmplot.ButtonTextGen.Text = "TG"
            frmplot.ButtonAttrQuery.Text = "SQL"
            frmplot.ButtonDist.Text = "Dist"
            frmplot.ButtonArea.Text = "Area"
            frmplot.ButtonPan.Text = "Pan"
            frmplot.ButtonZoomIn.Text = "Z+"
            frmplot.ButtonFit.Text = "Fit"
            frmplot.ButtonAttrShow.Text = "Attr-Anzeige"
            frmplot.ButtonAttrEdit.Text = "Attr-Editor"

            ' Q U E R Y ******************************************************************
            frmquery.Text = "Abfrage"
            ' Both blocks set the same query-form controls. The two coordinate labels each place
            ' the axis name between two <= signs.
            frmquery.ComboBoxAttrNameSel.Text = "Nach Objektart wählen"
            frmquery.ComboBoxClass.Text = "Zuerst wählen!"
            frmquery.ComboBoxAttrName.Text = "Bitte wählen!"
            frmquery.ComboBoxOperator.Text = "Bitte wählen!"
            frmquery.ComboBoxAttrName2.Text = "Bitte ggf.wählen!"
            frmquery.ComboBoxOperator2.Text = "Bitte ggf.wählen!"
            frmquery.LabelStaticX.Text = "<= Rechtswert <="
            frmquery.LabelStaticY.Text = "<= Hochwert <="
            frmquery.ButtonQuery.Text = "Query"
            frmquery.ButtonRedraw.Text = "Neuzeichnen"

            ' A T T R I B U T E *****************************************************************
            frmattr.Text = "Attribute"
            frmattr.LabelStaticCol.Text = "Farbe"
            frmattr.LabelStaticClass.Text = "Objektart"
            frmattr.ButtonChangeClass.Text = "Objektart setzen"
            frmattr.ButtonSave.Text = "Speichern"
            ' Grid headers are addressed by column position, so reordering a grid's columns in the
            ' designer changes which column receives which header.
            frmattr.DataGridViewAttr.Columns(0).HeaderText = "Attributname"
            frmattr.DataGridViewAttr.Columns(1).HeaderText = "Attributwert"

            ' L I M I T S *****************************************************************
            frmlimits.Text = "Limiten setzen"
            frmlimits.LabelXmin.Text = "X links unten"
            frmlimits.LabelYmin.Text = "Y links unten"
            frmlimits.LabelXmax.Text = "X rechts oben"
            frmlimits.LabelYmax.Text = "Y rechts oben"
            frmlimits.ButtonSave.Text = "Speichern"
            frmlimits.ComboBoxLocations.Text = "Bitte Ortsmarkierung wählen!"

            ' D A T A - C L A S S *********************************************************
            frmclass.Text = "Neue Objektart"
            frmclass.LabelStaticGraphTyp.Text = "Graphischer Typ"
            frmclass.ComboBoxGraphTyp.Text = "Bitte wählen!"
            frmclass.LabelStaticClassName.Text = "Objektart: Name"
            frmclass.LabelStaticAttrName.Text = "Attribut: Name"
            frmclass.LabelStaticAttrBounded.Text = "Einschränkungen"
            frmclass.LabelStaticAttrMinBound.Text = "untere Grenze"
            frmclass.LabelStaticAttrMaxBound.Text = "obere Grenze"
            frmclass.ButtonClear.Text = "Clear"
            frmclass.ButtonAddAttribute.Text = "Hinzufügen"
            frmclass.ButtonAddClass.Text = "Speichern"

            ' R E F E R E N C E - S Y S T E M B E S C H R E I B U N G *****************************
            frmrefsys.Text = "Referenz-System"
            frmrefsys.LabelStaticTyp.Text = "Typ"
            frmrefsys.LabelStaticProj.Text = "Projektion"
            frmrefsys.LabelStaticMeridian.Text = "Haupt-Meridian"
            frmrefsys.LabelStaticUnit.Text = "Einheit"
            frmrefsys.LabelStaticDatum.Text = "Datum"
            frmrefsys.ButtonSave.Text = "Speichern"

            ' S C H E M A - Tree View mit Attribut-Definition *****************************
            frmtreeview.Text = "Schema Tree-View"
            frmtreeview.LabelObjektarten.Text = "Objektarten und Attribute"
            frmtreeview.LabelStaticAttrName.Text = "Attribut: Name"
            frmtreeview.LabelStaticAttrBounded.Text = "Einschränkungen"
            frmtreeview.LabelStaticAttrMinBound.Text = "untere Grenze"
            frmtreeview.LabelStaticAttrMaxBound.Text = "obere Grenze"
            frmtreeview.ButtonSaveAttr.Text = "Speichern"

            ' T E X T G E N E R A T O R  (Automatisches Generieren von Textfeldern)
            frmtext.Text = "Texte erzeugen"
            frmtext.LabelStaticClasses.Text = "Objektart"
            frmtext.ComboBoxClasses.Text = "Bitte wählen!"
            frmtext.LabelStaticAttributes.Text = "Attribut"
            frmtext.ComboBoxAttributes.Text = "Bitte wählen!"
            frmtext.LabelStaticColors.Text = "Farbe"
            frmtext.ComboBoxColors.Text = "Bitte wählen!"
            frmtext.LabelStaticSizes.Text = "Größe"
            frmtext.ComboBoxSizes.Text = "Bitte wählen!"
            frmtext.LabelStaticLayers.Text = "Layer"
            frmtext.ComboBoxLayers.Text = "Bitte wählen!"
            frmtext.LabelOrientAngle.Text = "Orientierung"
            frmtext.LabelStaticNumber.Text = "Anzahl"
            frmtext.ButtonCreate.Text = "Texte erzeugen"

            ' T O P O L O G I S C H E   A N A L Y S E *****************************
            frmtopo.Text = "Topologische Analyse"
            frmtopo.GroupBoxElemente.Text = "Elemente"
            frmtopo.LabelStaticPunkte.Text = "Punkte"
            frmtopo.LabelStaticLinien.Text = "Linien"
            frmtopo.LabelStaticFlaechen.Text = "Flächen"
            frmtopo.GroupBoxAnalyse.Text = "Analyse"
            frmtopo.LabelStaticDistanz1.Text = "Distanz"
            frmtopo.ComboBoxRelation1.Text = "Relation wählen!"
            frmtopo.ButtonBerechne.Text = "Berechne"
            frmtopo.GroupBoxErgebnis.Text = "Ergebnis"
            frmtopo.LabelStaticPunkte2.Text = "Punkte"
            frmtopo.LabelStaticLinien2.Text = "Linien"
            frmtopo.LabelStaticFlaechen2.Text = "Flächen"
            frmtopo.ButtonRedraw.Text = "Neuzeichnen"

            ' P O L Y G O N Z U G *************************************************************
            frmpolygon.Text = "Polygone VK"
            frmpolygon.LabelStaticX.Text = "X (Rechts)"
            frmpolygon.LabelStaticY.Text = "Y (Hoch)"
            ' faktorlen is spliced into the unit brackets. With feet the labels read "Strecken
            ' [ft]" and "Residuen [cft]"; with meters they read "Strecken [m]" and "Residuen
            ' [cm]".
            frmpolygon.LabelStaticStrecken.Text = "Strecken [" + faktorlen + "]"
            frmpolygon.LabelStaticWinkel.Text = "Brechungswinkel [gon]"
            frmpolygon.ButtonBerechne.Text = "Berechne"
            frmpolygon.LabelKoord.Text = "Koordinaten"
            frmpolygon.LabelKlaff.Text = "Residuen [c" + faktorlen + "]"
            frmpolygon.ButtonSave.Text = "Speichern"
            frmpolygon.DataGridViewStreckenWinkel.Columns(0).HeaderText = "Strecken"
            frmpolygon.DataGridViewStreckenWinkel.Columns(1).HeaderText = "Winkel_beta"
            frmpolygon.DataGridViewNeupunkte.Columns(0).HeaderText = "X (Rechts)"
            frmpolygon.DataGridViewNeupunkte.Columns(1).HeaderText = "Y (Hoch)"
            frmpolygon.DataGridViewNeupunkte.Columns(2).HeaderText = "dX"
            frmpolygon.DataGridViewNeupunkte.Columns(3).HeaderText = "dY"

            ' S C H N I T T E ********************************************************
            frmschnitt.Text = "Schnitte VK"
            frmschnitt.LabelStaticX.Text = "X (Rechts)"
            frmschnitt.LabelStaticY.Text = "Y (Hoch)"
            frmschnitt.ButtonBerechne.Text = "Berechne"
            frmschnitt.ButtonSave.Text = "Speichern"

            ' S T A T I O N I E R U N G ***********************************************
            frmstation.Text = "Transformation / Freie Stationierung"
            frmstation.LabelCoordType.Text = "Bitte Koordinaten-Typ wählen!"
            frmstation.GroupBoxIdenticalPoints.Text = "Identische Punkte"
            frmstation.ButtonIdPntPick.Text = "Pick Festpkt."
            frmstation.ButtonIdPntAdd.Text = "Hinzufügen"
            frmstation.ButtonCalcTrafoPar.Text = "Parameter berechnen"
            frmstation.LabelIdentPntSys1.Text = "Mess-System: X (Rechts) / Y (Hoch)"
            frmstation.LabelIdentPntSys2.Text = "GIS-System: X (Rechts) / Y (Hoch)"
            ' The identical-points grid shows two coordinate pairs side by side, with columns 0-1
            ' and 2-3 carrying the same headers, followed by the two difference columns dX and dY.
            frmstation.DataGridViewIdentPnt.Columns(0).HeaderText = "X (Rechts)"
            frmstation.DataGridViewIdentPnt.Columns(1).HeaderText = "Y (Hoch)"
            frmstation.DataGridViewIdentPnt.Columns(2).HeaderText = "X (Rechts)"
            frmstation.DataGridViewIdentPnt.Columns(3).HeaderText = "Y (Hoch)"
            frmstation.DataGridViewIdentPnt.Columns(4).HeaderText = "dX"
            frmstation.DataGridViewIdentPnt.Columns(5).HeaderText = "dY"
            frmstation.GroupBoxNewPoints.Text = "Neupunkte"
            frmstation.ButtonMeasPntLoadPick.Text = "Aus Datei ..."
            frmstation.ButtonMeasPntAdd.Text = "Hinzufügen"
            frmstation.ButtonCalcNewPnts.Text = "Neupunkte berechnen"
            frmstation.ButtonMeasPntSave.Text = "Speichern"
            frmstation.LabelMeasPntNum.Text = "Nummer (optional)"
            frmstation.LabelMeasPntXorDist.Text = "X (Rechts)"
            frmstation.LabelMeasPntYorDir.Text = "Y (Hoch)"
            frmstation.LabelMeasPntHeight.Text = "Höhe (optional)"
            ' In the measured-points grid, column 0 is the number, 1 to 3 are X, Y and height, and
            ' 4 and 5 repeat the X and Y headers.
            frmstation.DataGridViewMeasPnt.Columns(0).HeaderText = "Nr."
            frmstation.DataGridViewMeasPnt.Columns(1).HeaderText = "X (Rechts)"
            frmstation.DataGridViewMeasPnt.Columns(2).HeaderText = "Y (Hoch)"
            frmstation.DataGridViewMeasPnt.Columns(3).HeaderText = "Höhe"
            frmstation.DataGridViewMeasPnt.Columns(4).HeaderText = "X (Rechts)"
            frmstation.DataGridViewMeasPnt.Columns(5).HeaderText = "Y (Hoch)"

            ' T R A S S E N E N T W U R F ************************************************
            frmvkroute.Text = "Trassen-Entwurf"
            frmvkroute.GroupBoxElements.Text = "Elemente"
            frmvkroute.LabelType.Text = "Element-Typ"
            frmvkroute.LabelEleCounter.Text = "Anzahl"
            frmvkroute.ButtonUebernehmen.Text = "Übernehmen"
            frmvkroute.ButtonReset.Text = "Reset"
            frmvkroute.ButtonLoeschen.Text = "Delete"
            frmvkroute.ButtonBerechnen.Text = "Berechnen"
            frmvkroute.GroupBoxPreview.Text = "Voransicht"
            frmvkroute.LabelPunkt1.Text = "Punkt 1"
            frmvkroute.LabelPunkt2.Text = "Punkt 2"
            frmvkroute.ButtonCalcTrafo.Text = "Transformation"
            frmvkroute.LabelMaszstab.Text = "Skalierungsfaktor"
            frmvkroute.LabelCalcMeldung.Text = "Meldung"
            frmvkroute.LabelStaticRechts.Text = "Rechts"
            frmvkroute.LabelStaticHoch.Text = "Hoch"
            ' Only columns 0, 3 and 4 of this grid get headers here; columns 1 and 2 keep whatever
            ' header they already had.
            frmvkroute.DataGridViewElements.Columns(0).HeaderText = "Element-Typ"
            frmvkroute.DataGridViewElements.Columns(3).HeaderText = "Element-Länge"
            frmvkroute.DataGridViewElements.Columns(4).HeaderText = "Trassen-Länge"

            ' H Ö H E N - S C H I C H T S T U F E N **************************************
            frmcontour.Text = "Höhen-Schichtstufen"
            frmcontour.LabelStaticRemark.Text = "Bitte Höhen-Information wählen!"
            frmcontour.LabelStaticClass.Text = "Objektart"
            frmcontour.LabelStaticAttrName.Text = "Attribut-Name"
            frmcontour.LabelStaticMethode.Text = "Methode"
            frmcontour.ButtonBerechne.Text = "Berechne"
            frmcontour.LabelStaticThreeshold.Text = "Threeshold: Anzahl Stufen"
            frmcontour.LabelStaticKontrast.Text = "Kontrast: Skalierung"
            frmcontour.ButtonNeuzeichnen.Text = "Neuzeichnen"
            frmcontour.ButtonHoehenAus.Text = "Höhenplot AUS"

            ' H Ö H E N - L I N I E N *****************************************
            frmcontlin.Text = "Höhenlinien"
            frmcontlin.LabelStaticFromRemark.Text = "Bitte Höhen-Information wählen!"
            frmcontlin.LabelStaticFromClass.Text = "Objektart"
            frmcontlin.LabelFromAttrName.Text = "Attribut-Name"
            frmcontlin.LabelStaticToRemark.Text = "Bitte Speicherort wählen!"
            frmcontlin.LabelStaticToClass.Text = "Objektart"
            frmcontlin.LabelToAttrName.Text = "Attribut-Name"
            frmcontlin.LabelStaticInterParam.Text = "Bitte Interpolations-Parameter wählen!"
            frmcontlin.LabelStaticMethode.Text = "Methode"
            frmcontlin.LabelStaticIntervall.Text = "Intervall in [m]"
            frmcontlin.LabelStaticRaster.Text = "Raster Auflösung in [m]"
            frmcontlin.GroupBoxModus.Text = "Modus"
            frmcontlin.RadioButtonPreview.Text = "Voransicht"
            frmcontlin.RadioButtonStorage.Text = "Speichern"
            frmcontlin.ButtonCalculate.Text = "Berechne"
            frmcontlin.LabelResult.Text = "Ergebnis"

            ' H Ö H E N - P R O F I L *****************************************
            frmprofile.Text = "Höhen-Profile"
            frmprofile.LabelStaticRemark.Text = "Bitte Höhen-Information wählen!"
            frmprofile.LabelStaticClass.Text = "Objektart"
            frmprofile.LabelStaticAttrName.Text = "Attribut-Name"
            frmprofile.LabelStaticInterParam.Text = "Bitte Interpolations-Parameter wählen!"
            frmprofile.LabelStaticMethode.Text = "Methode"
            frmprofile.LabelStaticResolution.Text = "Linien-Auflösung in [m]"
            frmprofile.ButtonBerechne.Text = "Berechne"
            frmprofile.LabelResult.Text = "Ergebnis"

            ' N E T Z - A U S G L E I C H U N G ***************************************
            frmnetzaus.Text = "Kleinste Quadrate Netz-Ausgleichung"
            frmnetzaus.GroupBoxDaten.Text = "Datenpfad und Eingabedateien"
            frmnetzaus.ButtonKoordinaten.Text = "Koordinaten-Datei"
            frmnetzaus.ButtonBeobachtungen.Text = "Beobachtungs-Datei"
            frmnetzaus.ButtonOrientierungen.Text = "Orientierungs-Datei"
            frmnetzaus.GroupBoxNetz.Text = "Netzart und A priori"
            frmnetzaus.LabelNetzart.Text = "Netzdimension"
            frmnetzaus.LabelGewichtseinheit.Text = "Gewichtseinheit / niv. dH"
            frmnetzaus.LabelRefraktion.Text = "Refraktionskoeff. / tr. Zd."
            frmnetzaus.GroupBoxFaktoren.Text = "Faktoren"
            frmnetzaus.LabelMetrik.Text = "Metrische Größe"
            frmnetzaus.LabelWinkel.Text = "Winkel"
            frmnetzaus.LabelVarianzfaktor.Text = "Varianzfaktor a priori"
            frmnetzaus.GroupBoxAbbruch.Text = "Abbruch-Bedingung"
            frmnetzaus.LabelDeltaX.Text = "Änderung Delta x"
            frmnetzaus.LabelIterationen.Text = "Maximale Anzahl Iterationen"
            frmnetzaus.GroupBoxGewichtung.Text = "Re-Gewichtung"
            frmnetzaus.CheckBoxRegewichtung.Text = "Re-Gewichtung"
            frmnetzaus.LabelRegeFaktor.Text = "Re-Gewichtungs-Faktor"
            frmnetzaus.GroupBoxBerechnung.Text = "Berechnung"
            frmnetzaus.CheckBoxUebernehmen.Text = "Neupunkte in JalreTra speichern"
            frmnetzaus.ButtonStart.Text = "Start"
            frmnetzaus.ButtonExit.Text = "Exit"

            ' The adjustment form has three tab pages (coordinates, observations and
            ' orientations), each with input labels, a counter, four buttons and a grid whose
            ' headers repeat the label texts.
            frmnetzaus.TabPageKoordinaten.Text = "Koordinaten"
            frmnetzaus.LabelKoordNummer.Text = "Nummer"
            frmnetzaus.LabelX.Text = "X (Rechts)"
            frmnetzaus.LabelY.Text = "Y (Hoch)"
            frmnetzaus.LabelH.Text = "Höhe"
            frmnetzaus.LabelKoordStatus.Text = "Status"
            frmnetzaus.LabelKoordCounter.Text = "Anzahl"
            frmnetzaus.ButtonKoordUebernehmen.Text = "Übernehmen"
            frmnetzaus.ButtonKoordReset.Text = "Reset"
            frmnetzaus.ButtonKoordLoeschen.Text = "Löschen"
            frmnetzaus.ButtonKoordSpeichern.Text = "Speichern"
            ' Coordinate grid columns run number, X, Y, height, status. The English block below
            ' sets the same five positions.
            frmnetzaus.DataGridViewKoord.Columns(0).HeaderText = "Nummer"
            frmnetzaus.DataGridViewKoord.Columns(1).HeaderText = "X (Rechts)"
            frmnetzaus.DataGridViewKoord.Columns(2).HeaderText = "Y (Hoch)"
            frmnetzaus.DataGridViewKoord.Columns(3).HeaderText = "Höhe"
            frmnetzaus.DataGridViewKoord.Columns(4).HeaderText = "Status"

            frmnetzaus.TabPageBeobachtungen.Text = "Beobachtungen"
            frmnetzaus.LabelBeobTyp.Text = "Beobachtungstyp"
            frmnetzaus.LabelBeobIn.Text = "Nummer in"
            frmnetzaus.LabelBeobVon.Text = "Nummer von"
            frmnetzaus.LabelBeobNach.Text = "Nummer nach"
            frmnetzaus.LabelBeobSigmaOrWert1.Text = "Sigma/Wert1"
            frmnetzaus.LabelBeobSigmaOrWert2.Text = "Sigma/Wert2"
            frmnetzaus.LabelBeobCounter.Text = "Anzahl"
            frmnetzaus.ButtonBeobUebernehmen.Text = "Übernehmen"
            frmnetzaus.ButtonBeobReset.Text = "Reset"
            frmnetzaus.ButtonBeobLoeschen.Text = "Löschen"
            frmnetzaus.ButtonBeobSpeichern.Text = "Speichern"
            frmnetzaus.DataGridViewBeob.Columns(0).HeaderText = "Beob.typ"
            frmnetzaus.DataGridViewBeob.Columns(1).HeaderText = "Nummer in"
            frmnetzaus.DataGridViewBeob.Columns(2).HeaderText = "Nummer von"
            frmnetzaus.DataGridViewBeob.Columns(3).HeaderText = "Nummer nach"
            frmnetzaus.DataGridViewBeob.Columns(4).HeaderText = "Sigma/Wert1"
            frmnetzaus.DataGridViewBeob.Columns(5).HeaderText = "Sigma/Wert2"

            frmnetzaus.TabPageOrientierungen.Text = "Orientierungen"
            frmnetzaus.LabelOrientNummer.Text = "Nummer"
            frmnetzaus.LabelOrientUnbekannt.Text = "Orientierungsunbekannte"
            frmnetzaus.LabelOrientCounter.Text = "Anzahl"
            frmnetzaus.ButtonOrientUebernehmen.Text = "Übernehmen"
            frmnetzaus.ButtonOrientReset.Text = "Reset"
            frmnetzaus.ButtonOrientLoeschen.Text = "Löschen"
            frmnetzaus.ButtonOrientSpeichern.Text = "Speichern"
            frmnetzaus.DataGridViewOrient.Columns(0).HeaderText = "Nummer"
            frmnetzaus.DataGridViewOrient.Columns(1).HeaderText = "Orient.unbekannte"


            ' D A T A - I M P O R T - F O R M *********************************************
            frmgetcsv.Text = "Import CSV Punkte"
            frmgetcsv.GroupBoxPrescan.Text = "Prescan"
            frmgetcsv.LabelPrescanHinweis.Text = "Bitte Trennzeichen wählen oder eingeben!"
            frmgetcsv.ButtonPrescan.Text = "Prescan starten"
            frmgetcsv.GroupBoxZuordnung.Text = "Zuordnung"
            frmgetcsv.LabelObjektart.Text = "Bitte Objektart wählen!"
            frmgetcsv.LabelZuordnen.Text = "Bitte je ein Paar zuordnen!"
            frmgetcsv.ButtonAdd.Text = "Hinzufügen"
            frmgetcsv.ButtonClear.Text = "Clear"
            frmgetcsv.GroupBoxOptionen.Text = "Optionen"
            frmgetcsv.LabelFaktorX.Text = "Faktor X"
            frmgetcsv.LabelFaktorY.Text = "Faktor Y"
            frmgetcsv.CheckBoxErsteZeile.Text = "Erste Zeile ignorieren"
            frmgetcsv.ButtonLesen.Text = "Import starten"
            frmgetcsv.LabelErgebnis.Text = "Ergebnis"

            ' I C O N - M A N A G E R *****************************************
            frmiconman.Text = "Icon Manager"
            frmiconman.GroupBoxAssignment.Text = "Icon Zuordnung"
            frmiconman.LabelThema.Text = "Thema"
            frmiconman.LabelAttribut.Text = "Attribut"
            frmiconman.LabelIconDatei.Text = "Icon Datei"
            frmiconman.CheckBoxTransparenz.Text = "weiße Farbe transparent anzeigen"
            frmiconman.ButtonSaveAssign.Text = "Speichern"

            frmiconman.GroupBoxGeometrie.Text = "Icon Geometrie"
            frmiconman.LabelThema2.Text = "Thema"
            frmiconman.LabelSkalierung.Text = "Skalierung"
            frmiconman.LabelOrientierung.Text = "Orientierung"
            frmiconman.ButtonSaveGeo.Text = "Speichern"

            ' S T Y L E - E D I T O R ********************************************
            frmstyleedit.Text = "Style Editor"
            frmstyleedit.GroupBoxAssignment.Text = "Stil Zuordnung"
            frmstyleedit.LabelGraphTyp.Text = "Graphischer Typ"
            frmstyleedit.LabelGraphStyle.Text = "Graphischer Stil"
            frmstyleedit.LabelGraphColor.Text = "Graphische Farbe"
            frmstyleedit.LabelTarget.Text = "Ziel der Änderung"
            frmstyleedit.LabelLayerOrClass.Text = "Layer oder Klasse"
            frmstyleedit.LabelAttributeName.Text = "Attribut-Bedingung"
            frmstyleedit.ButtonChangeStyle.Text = "Ändern"

            frmatlasview.Text = "Atlas Viewer"
            frmatlasview.ButtonOpenQuery.Text = "Abfrage öffnen"
            frmatlasview.ButtonZoomToResult.Text = "Zoom zu Abfrage-Ergebnis"

        ElseIf (pubLanguage = eLanguage.LANGUAGE_ENGLISH) Then

            ' MAIN frame ***************************************************

            ' top menu
            frmplot.FileToolStripMenuItem.Text = "File"

            ' The English block sets the same controls as the German block in the same order, so a
            ' control added to one block belongs at the matching place in the other.
            frmplot.NewToolStripMenuItem.Text = "New"
            frmplot.OpenToolStripMenuItem.Text = "Open"
            frmplot.SaveToolStripMenuItem.Text = "Save"
            frmplot.ImportToolStripMenuItem.Text = "Import"
            frmplot.CSVinToolStripMenuItem.Text = "CSV Data"
            frmplot.GPXinToolStripMenuItem.Text = "GPX Data"
            frmplot.ExportToolStripMenuItem.Text = "Export"
            frmplot.GPXoutToolStripMenuItem.Text = "GPX Data"
            frmplot.PrintToolStripMenuItem.Text = "Print"
            frmplot.CloseToolStripMenuItem.Text = "Quit"

            frmplot.ViewToolStripMenuItem.Text = "View"
            frmplot.LimitsToolStripMenuItem.Text = "Limits"
            frmplot.LimSetToolStripMenuItem.Text = "set"
            frmplot.LimFitToolStripMenuItem.Text = "Fit"
            frmplot.LimSubsetToolStripMenuItem.Text = "Fit Subset"

            frmplot.ZoomToolStripMenuItem.Text = "Zoom"
            frmplot.ZoomInToolStripMenuItem.Text = "Zoom In"
            frmplot.ZoomOutToolStripMenuItem.Text = "Zoom Out"
            frmplot.PlaceMarkerToolStripMenuItem.Text = "Place Marker"
            frmplot.PMsetToolStripMenuItem.Text = "set"
            frmplot.PMzoomToToolStripMenuItem.Text = "Zoom To"
            frmplot.PanToolStripMenuItem.Text = "Pan"
            frmplot.RedrawToolStripMenuItem.Text = "Redraw"
            frmplot.CoordGridToolStripMenuItem.Text = "Coordinate Grid"
            frmplot.GridOnToolStripMenuItem.Text = "Grid On"
            frmplot.GridOffToolStripMenuItem.Text = "Grid Off"

            frmplot.EditToolStripMenuItem.Text = "Edit"

            frmplot.ColorsToolStripMenuItem.Text = "Colors"
            frmplot.ColorByLayerToolStripMenuItem.Text = "Color by Layer"
            frmplot.ColorByClassToolStripMenuItem.Text = "Color by Object Class"

            frmplot.PointSizeToolStripMenuItem.Text = "Point Size"
            frmplot.PSizeByLayerToolStripMenuItem.Text = "Size by Layer"
            frmplot.PSizeByClassToolStripMenuItem.Text = "Size by Object Class"

            frmplot.LineTypeToolStripMenuItem.Text = "Line Types"
            frmplot.LTypeByLayerToolStripMenuItem.Text = "Line Type by Layer"
            frmplot.LTypeByClassToolStripMenuItem.Text = "Line Type by Object Class"

            frmplot.AreaHatchToolStripMenuItem.Text = "Area Hatch"
            frmplot.AHatchByLayerToolStripMenuItem.Text = "Hatch by Layer"
            frmplot.AHatchByClassToolStripMenuItem.Text = "Hatch by Object Class"


            frmplot.TextToolStripMenuItem.Text = "Texts"
            frmplot.TColorToolStripMenuItem.Text = "Color"
            frmplot.TColorByLayerToolStripMenuItem.Text = "Color by Layer"
            frmplot.TColorSingleToolStripMenuItem.Text = "change single one"
            frmplot.TSizeToolStripMenuItem.Text = "Size"
            frmplot.TSizeByLayerToolStripMenuItem.Text = "Size by Layer"
            frmplot.TSizeSingleToolStripMenuItem.Text = "change single one"
            frmplot.TLayerToolStripMenuItem.Text = "Layer"
            frmplot.TLayerSingleToolStripMenuItem.Text = "change single one"
            frmplot.TVisibleToolStripMenuItem.Text = "Visibility"
            frmplot.TVisOnByLayerToolStripMenuItem.Text = "Text On by Layer"
            frmplot.TVisOffByLayerToolStripMenuItem.Text = "Text Off by Layer"

            frmplot.TAlignmentToolStripMenuItem.Text = "Alignment"
            frmplot.THorizontalToolStripMenuItem.Text = "Horizontal by Layer"
            frmplot.TVerticalToolStripMenuItem.Text = "Vertical by Layer"
            frmplot.TAlignSingleToolStripMenuItem.Text = "change single one"

            frmplot.TOrientationToolStripMenuItem.Text = "Orientation"
            frmplot.TAngleByLayerToolStripMenuItem.Text = "Angle by Layer"
            frmplot.TAngleSingleToolStripMenuItem.Text = "change single one"

            frmplot.TCreateToolStripMenuItem.Text = "Generate from Object Class"
            frmplot.TChangeToolStripMenuItem.Text = "Change Text Contents"
            frmplot.TDeleteToolStripMenuItem.Text = "Delete Text Object"

            frmplot.LayerToolStripMenuItem.Text = "Layers"
            frmplot.LayerNewToolStripMenuItem.Text = "New Layer"
            frmplot.LayerByClassToolStripMenuItem.Text = "Layer by Object Class"

            frmplot.GeometryToolStripMenuItem.Text = "Geometry"
            frmplot.PGeometryToolStripMenuItem.Text = "Point-Location"
            frmplot.LGeometryToolStripMenuItem.Text = "PolyLine - LOD"
            frmplot.ChaikinPlusToolStripMenuItem.Text = "Chaikin-plus"
            frmplot.ChaikinMinusToolStripMenuItem.Text = "Chaikin-minus"

            frmplot.MeasureToolStripMenuItem.Text = "Measure"
            frmplot.DistanceToolStripMenuItem.Text = "Distance"
            frmplot.AreaMeasToolStripMenuItem.Text = "Area"

            frmplot.DataToolStripMenuItem.Text = "Data"

            frmplot.SchemaToolStripMenuItem.Text = "Schema"
            frmplot.NewClassToolStripMenuItem.Text = "New Object Class"
            frmplot.SchTreeViewToolStripMenuItem.Text = "Schema Tree View"
            frmplot.SchXmlImportToolStripMenuItem.Text = "sch.xml Import"
            frmplot.XSDImportToolStripMenuItem.Text = "XSD Import"

            frmplot.AttributesToolStripMenuItem.Text = "Attributes"
            frmplot.AttrCaptureToolStripMenuItem.Text = "register"
            frmplot.AttrChangeToolStripMenuItem.Text = "change"
            frmplot.AttrDeleteToolStripMenuItem.Text = "delete"
            frmplot.AttrShowToolStripMenuItem.Text = "display"
            frmplot.AttrClassByLayerToolStripMenuItem.Text = "Object Class by Layer"

            frmplot.QueryToolStripMenuItem.Text = "Query"
            frmplot.QuByGeometryToolStripMenuItem.Text = "geometric"
            frmplot.QuByAttributeToolStripMenuItem.Text = "by Attribute"

            frmplot.TopologyToolStripMenuItem.Text = "Topology"
            frmplot.TriangulationToolStripMenuItem.Text = "Triangulation"
            frmplot.UseAllPointsToolStripMenuItem.Text = "Use all Points"
            frmplot.TopoCreateToolStripMenuItem.Text = "create Topology"
            frmplot.RoutingToolStripMenuItem.Text = "Routing"
            frmplot.SpreadingToolStripMenuItem.Text = "Spreading"
            frmplot.LineBufferToolStripMenuItem.Text = "Line Buffer"
            frmplot.PointBufferToolStripMenuItem.Text = "Point Buffer"
            frmplot.TopoEndToolStripMenuItem.Text = "quit Topology"

            frmplot.ReferenceSystemToolStripMenuItem.Text = "Reference Systems"
            frmplot.MainSystemToolStripMenuItem.Text = "Main System"
            frmplot.ImpExpSystemToolStripMenuItem.Text = "Export/Import System"

            frmplot.SurveyingToolStripMenuItem.Text = "Surveying"
            frmplot.ArcSectionToolStripMenuItem.Text = "Arc Section"
            frmplot.ForwardSectionToolStripMenuItem.Text = "Forwards Section"
            frmplot.BackwardSectionToolStripMenuItem.Text = "Backwards Section"
            frmplot.TraverseOneSidedToolStripMenuItem.Text = "Traverse one-sided"
            frmplot.TraverseTwoSidedToolStripMenuItem.Text = "Traverse two-sided"
            frmplot.FreeStationingMeasToolStripMenuItem.Text = "Free Stat. / Measurement"
            frmplot.FreeStationingPlanToolStripMenuItem.Text = "Free Stat. / Stake-Out"
            frmplot.RouteMarkedOutToolStripMenuItem.Text = "Develop Marked-Out Route"
            frmplot.NetworkAdjustmentToolStripMenuItem.Text = "Least Square Net Adjustment"

            frmplot.HeightInfoToolStripMenuItem.Text = "Height Data"
            frmplot.ContourLinesCalcToolStripMenuItem.Text = "Compute Contour Lines"
            frmplot.HeightProfileCalcToolStripMenuItem.Text = "Compute Height Profile"
            frmplot.ContourLevelsCalcToolStripMenuItem.Text = "Compute Contour Levels"
            frmplot.ContourLevelsOffToolStripMenuItem.Text = "Contour Levels Off"
            frmplot.ContourLevelsOnToolStripMenuItem.Text = "Contour Levels On"

            frmplot.CartographyToolStripMenuItem.Text = "Cartography"
            frmplot.WeatherViewerToolStripMenuItem.Text = "Weather Viewer"
            frmplot.IconManagerToolStripMenuItem.Text = "Icon Manager"
            frmplot.IconsOffToolStripMenuItem.Text = "Icons Off"
            frmplot.IconsOnToolStripMenuItem.Text = "Icons On"

            frmplot.StyleEditorToolStripMenuItem.Text = "Style Editor"

            frmplot.ExtrasToolStripMenuItem.Text = "Extra"
            frmplot.ProjectOverviewToolStripMenuItem.Text = "Project Overview"
            frmplot.PreferencesSetToolStripMenuItem.Text = "Set Preferences"
            frmplot.CaptureRadiusToolStripMenuItem.Text = "Snap Radius"
            frmplot.ZoomingFactorToolStripMenuItem.Text = "Zoom Factor"
            frmplot.RedimensioningToolStripMenuItem.Text = "Redimensioning"
            frmplot.RedimColorsToolStripMenuItem.Text = "Colors"
            frmplot.RedimLayersToolStripMenuItem.Text = "Layers"
            frmplot.RedimClassImportToolStripMenuItem.Text = "Object Classes while Import"
            frmplot.RedimAttrPerClassToolStripMenuItem.Text = "Attributes per Object Class"
            frmplot.RedimAreaRefsToolStripMenuItem.Text = "Area References"
            frmplot.RedimTopoRefsToolStripMenuItem.Text = "Topological References"
            frmplot.RedimTriangPointsToolStripMenuItem.Text = "Triangulation Points"
            frmplot.RedimTriangTrianglesToolStripMenuItem.Text = "Triangulation Triangles"
            frmplot.RedimTraversePointsToolStripMenuItem.Text = "Traverse Points"
            frmplot.RedimPlaceMarkersToolStripMenuItem.Text = "Place Markers"
            frmplot.SVGmappingToolStripMenuItem.Text = "SVG Map Projections"
            frmplot.PoleDistToolStripMenuItem.Text = "Pole Distance Central Latitude"
            frmplot.MainMeridianToolStripMenuItem.Text = "Central Meridian"
            frmplot.DataDirToolStripMenuItem.Text = "Data Directory"
            frmplot.NetDataDirToolStripMenuItem.Text = "Net Data Directory"
            frmplot.IconDirToolStripMenuItem.Text = "Point Icon Directory"
            frmplot.ImportDisplayToolStripMenuItem.Text = "Import Display"
            frmplot.ImpDisActiveToolStripMenuItem.Text = "active"
            frmplot.ImpDisPassiveToolStripMenuItem.Text = "passive"
            frmplot.PreferencesExchangeToolStripMenuItem.Text = "Save Preferences"
            frmplot.PrefsExportToolStripMenuItem.Text = "Export"
            frmplot.PrefsImportToolStripMenuItem.Text = "Import"

            frmplot.HelpToolStripMenuItem.Text = "Help"
            frmplot.HTMLhelpToolStripMenuItem.Text = "HTML Help"
            frmplot.MainVersionToolStripMenuItem.Text = "Version Main"
            frmplot.DLLsVersionToolStripMenuItem.Text = "Version DLLs"

            ' left side frame
            frmplot.GroupBoxTools.Text = "Tools"
            frmplot.LabelDigitizer.Text = "Digitizer"
            frmplot.LabelColor.Text = "Colors"
            frmplot.LabelPSize.Text = "P.Size"
            frmplot.LabelLineType.Text = "Line Types"
            frmplot.LabelAreaHatch.Text = "Area Hatches"
            frmplot.LabelLayer.Text = "Layers"
            frmplot.LabelObjectClass.Text = "Object Classes"
            frmplot.ComboBoxDigitizer.Text = "Please select!"
            frmplot.CheckedListBoxClass.Text = "none"

            frmplot.GroupBoxCoords.Text = "Coordinates"
            frmplot.LabelScales.Text = "Scale"
            frmplot.LabelCStype.Text = "Type"
            frmplot.LabelCSdatum.Text = "Datum"
            frmplot.LabelCSunit.Text = "Unit"

            frmplot.GroupBoxObjects.Text = "Objects"
            frmplot.LabelPoints.Text = "Points"
            frmplot.LabelLines.Text = "Lines"
            frmplot.LabelAreas.Text = "Areas"
            frmplot.LabelLayers.Text = "Layers"
            frmplot.LabelPointsAll.Text = "P(all)"
            frmplot.LabelMLines.Text = "MLines"
            frmplot.LabelTexts.Text = "Texts"
            frmplot.LabelClasses.Text = "Classes"
            frmplot.ButtonTextGen.Text = "TG"
            frmplot.ButtonAttrQuery.Text = "SQL"
            frmplot.ButtonDist.Text = "Dist"
            frmplot.ButtonArea.Text = "Area"
            frmplot.ButtonPan.Text = "Pan"
            frmplot.ButtonZoomIn.Text = "Z+"
            frmplot.ButtonFit.Text = "Fit"
            frmplot.ButtonAttrShow.Text = "Show Attr"
            frmplot.ButtonAttrEdit.Text = "Edit Attr"

            ' Q U E R Y ******************************************************************
            frmquery.Text = "Query"
            frmquery.ComboBoxAttrNameSel.Text = "Select after Object Class"
            frmquery.ComboBoxClass.Text = "Select at first!"
            frmquery.ComboBoxAttrName.Text = "Please select!"
            frmquery.ComboBoxOperator.Text = "Please select!"
            frmquery.ComboBoxAttrName2.Text = "Select optionally!"
            frmquery.ComboBoxOperator2.Text = "Select optionally!"
            frmquery.LabelStaticX.Text = "<= Easting <="
            frmquery.LabelStaticY.Text = "<= Northing <="
            frmquery.ButtonQuery.Text = "Query"
            frmquery.ButtonRedraw.Text = "Redraw"

            ' A T T R I B U T E *****************************************************************
            frmattr.Text = "Attributes"
            frmattr.LabelStaticCol.Text = "Color"
            frmattr.LabelStaticClass.Text = "Object Class"
            frmattr.ButtonChangeClass.Text = "Set Class"
            frmattr.ButtonSave.Text = "Save"
            frmattr.DataGridViewAttr.Columns(0).HeaderText = "Attribute_Name"
            frmattr.DataGridViewAttr.Columns(1).HeaderText = "Attribute_Value"

            ' L I M I T S *****************************************************************
            frmlimits.Text = "Set Limits"
            frmlimits.LabelXmin.Text = "X lower left"
            frmlimits.LabelYmin.Text = "Y lower left"
            frmlimits.LabelXmax.Text = "X upper right"
            frmlimits.LabelYmax.Text = "Y upper right"
            frmlimits.ButtonSave.Text = "Save"
            frmlimits.ComboBoxLocations.Text = "Please choose Place Marker!"

            ' D A T A - C L A S S *********************************************************
            frmclass.Text = "New Object Class"
            frmclass.LabelStaticGraphTyp.Text = "Graphical Type"
            frmclass.ComboBoxGraphTyp.Text = "Please select!"
            frmclass.LabelStaticClassName.Text = "Object Class: Name"
            frmclass.LabelStaticAttrName.Text = "Attribute: Name"
            frmclass.LabelStaticAttrBounded.Text = "Limitations"
            frmclass.LabelStaticAttrMinBound.Text = "lower Limit"
            frmclass.LabelStaticAttrMaxBound.Text = "upper Limit"
            frmclass.ButtonClear.Text = "Clear"
            frmclass.ButtonAddAttribute.Text = "Add Attribute"
            frmclass.ButtonAddClass.Text = "Save"

            ' R E F E R E N C E - S Y S T E M B E S C H R E I B U N G *****************************
            frmrefsys.Text = "Reference System"
            frmrefsys.LabelStaticTyp.Text = "Type"
            frmrefsys.LabelStaticProj.Text = "Projection"
            frmrefsys.LabelStaticMeridian.Text = "Central Meridian"
            frmrefsys.LabelStaticUnit.Text = "Unit"
            frmrefsys.LabelStaticDatum.Text = "Datum"
            frmrefsys.ButtonSave.Text = "Save"

            ' S C H E M A - Tree View mit Attribut-Definition *****************************
            frmtreeview.Text = "Schema Tree View"
            frmtreeview.LabelObjektarten.Text = "Object Classes and Attributes"
            frmtreeview.LabelStaticAttrName.Text = "Attribute: Name"
            frmtreeview.LabelStaticAttrBounded.Text = "Limitations"
            frmtreeview.LabelStaticAttrMinBound.Text = "lower Limit"
            frmtreeview.LabelStaticAttrMaxBound.Text = "upper Limit"
            frmtreeview.ButtonSaveAttr.Text = "Save"

            ' T E X T G E N E R A T O R  (Automatisches Generieren von Textfeldern)
            frmtext.Text = "Create Texts"
            frmtext.LabelStaticClasses.Text = "Object Class"
            frmtext.ComboBoxClasses.Text = "Please select!"
            frmtext.LabelStaticAttributes.Text = "Attribute"
            frmtext.ComboBoxAttributes.Text = "Please select!"
            frmtext.LabelStaticColors.Text = "Color"
            frmtext.ComboBoxColors.Text = "Please select!"
            frmtext.LabelStaticSizes.Text = "Size"
            frmtext.ComboBoxSizes.Text = "Please select!"
            frmtext.LabelStaticLayers.Text = "Layer"
            frmtext.ComboBoxLayers.Text = "Please select!"
            frmtext.LabelOrientAngle.Text = "Orientation"
            frmtext.LabelStaticNumber.Text = "Number"
            frmtext.ButtonCreate.Text = "Create Texts"

            ' T O P O L O G I S C H E   A N A L Y S E *****************************
            frmtopo.Text = "Topological Analysis"
            frmtopo.GroupBoxElemente.Text = "Elements"
            frmtopo.LabelStaticPunkte.Text = "Points"
            frmtopo.LabelStaticLinien.Text = "Lines"
            frmtopo.LabelStaticFlaechen.Text = "Areas"
            frmtopo.GroupBoxAnalyse.Text = "Analysis"
            frmtopo.LabelStaticDistanz1.Text = "Distance"
            frmtopo.ComboBoxRelation1.Text = "Choose Relation!"
            frmtopo.ButtonBerechne.Text = "Calculate"
            frmtopo.GroupBoxErgebnis.Text = "Result"
            frmtopo.LabelStaticPunkte2.Text = "Points"
            frmtopo.LabelStaticLinien2.Text = "Lines"
            frmtopo.LabelStaticFlaechen2.Text = "Areas"
            frmtopo.ButtonRedraw.Text = "Redraw"

            ' P O L Y G O N Z U G *************************************************************
            frmpolygon.Text = "Traverse Survey"
            frmpolygon.LabelStaticX.Text = "X (Easting)"
            frmpolygon.LabelStaticY.Text = "Y (Northing)"
            ' Same unit splice as in the German block: feet give "Distances [ft]" and "Residues
            ' [cft]".
            frmpolygon.LabelStaticStrecken.Text = "Distances [" + faktorlen + "]"
            frmpolygon.LabelStaticWinkel.Text = "Angles [gon]"
            frmpolygon.ButtonBerechne.Text = "Calculate"
            frmpolygon.LabelKoord.Text = "Coordinates"
            frmpolygon.LabelKlaff.Text = "Residues [c" + faktorlen + "]"
            frmpolygon.ButtonSave.Text = "Save"
            frmpolygon.DataGridViewStreckenWinkel.Columns(0).HeaderText = "Distances"
            frmpolygon.DataGridViewStreckenWinkel.Columns(1).HeaderText = "Angles"
            frmpolygon.DataGridViewNeupunkte.Columns(0).HeaderText = "X (Easting)"
            frmpolygon.DataGridViewNeupunkte.Columns(1).HeaderText = "Y (Northing)"
            frmpolygon.DataGridViewNeupunkte.Columns(2).HeaderText = "dX"
            frmpolygon.DataGridViewNeupunkte.Columns(3).HeaderText = "dY"

            ' S C H N I T T E ********************************************************
            frmschnitt.Text = "Intersection Survey"
            frmschnitt.LabelStaticX.Text = "X (Easting)"
            frmschnitt.LabelStaticY.Text = "Y (Northing)"
            frmschnitt.ButtonBerechne.Text = "Calculate"
            frmschnitt.ButtonSave.Text = "Save"

            ' S T A T I O N I E R U N G ***********************************************
            frmstation.Text = "Transformation / Free Stationing"
            frmstation.LabelCoordType.Text = "Please choose Coordinate Type!"
            frmstation.GroupBoxIdenticalPoints.Text = "Identical Points"
            frmstation.ButtonIdPntPick.Text = "Pick Fix.Pnt."
            frmstation.ButtonIdPntAdd.Text = "Add Pnt."
            frmstation.ButtonCalcTrafoPar.Text = "Calculate Parameters"
            frmstation.LabelIdentPntSys1.Text = "Meas-System: X (Easting) / Y (Northing)"
            frmstation.LabelIdentPntSys2.Text = "GIS-System: X (Easting) / Y (Northing)"
            frmstation.DataGridViewIdentPnt.Columns(0).HeaderText = "X (Easting)"
            frmstation.DataGridViewIdentPnt.Columns(1).HeaderText = "Y (Northing)"
            frmstation.DataGridViewIdentPnt.Columns(2).HeaderText = "X (Easting)"
            frmstation.DataGridViewIdentPnt.Columns(3).HeaderText = "Y (Northing)"
            frmstation.DataGridViewIdentPnt.Columns(4).HeaderText = "dX"
            frmstation.DataGridViewIdentPnt.Columns(5).HeaderText = "dY"
            frmstation.GroupBoxNewPoints.Text = "New Points"
            frmstation.ButtonMeasPntLoadPick.Text = "From File ..."
            frmstation.ButtonMeasPntAdd.Text = "Add Pnt."
            frmstation.ButtonCalcNewPnts.Text = "Calculate New Points"
            frmstation.ButtonMeasPntSave.Text = "Save"
            frmstation.LabelMeasPntNum.Text = "Number (optional)"
            frmstation.LabelMeasPntXorDist.Text = "X (Easting)"
            frmstation.LabelMeasPntYorDir.Text = "Y (Northing)"
            frmstation.LabelMeasPntHeight.Text = "Height (optional)"
            frmstation.DataGridViewMeasPnt.Columns(0).HeaderText = "No."
            frmstation.DataGridViewMeasPnt.Columns(1).HeaderText = "X (Easting)"
            frmstation.DataGridViewMeasPnt.Columns(2).HeaderText = "Y (Northing)"
            frmstation.DataGridViewMeasPnt.Columns(3).HeaderText = "Height"
            frmstation.DataGridViewMeasPnt.Columns(4).HeaderText = "X (Easting)"
            frmstation.DataGridViewMeasPnt.Columns(5).HeaderText = "Y (Northing)"

            ' T R A S S E N E N T W U R F ************************************************
            frmvkroute.Text = "Marked-Out Route"
            frmvkroute.GroupBoxElements.Text = "Elements"
            frmvkroute.LabelType.Text = "Element Type"
            frmvkroute.LabelEleCounter.Text = "Number"
            frmvkroute.ButtonUebernehmen.Text = "Register"
            frmvkroute.ButtonReset.Text = "Reset"
            frmvkroute.ButtonLoeschen.Text = "Delete"
            frmvkroute.ButtonBerechnen.Text = "Calculate"
            frmvkroute.GroupBoxPreview.Text = "Preview"
            frmvkroute.LabelPunkt1.Text = "Point 1"
            frmvkroute.LabelPunkt2.Text = "Point 2"
            frmvkroute.ButtonCalcTrafo.Text = "Transformation"
            frmvkroute.LabelMaszstab.Text = "Scale Factor"
            frmvkroute.LabelCalcMeldung.Text = "Message"
            frmvkroute.LabelStaticRechts.Text = "Easting"
            frmvkroute.LabelStaticHoch.Text = "Northing"
            ' As in German, only columns 0, 3 and 4 of the elements grid receive headers.
            frmvkroute.DataGridViewElements.Columns(0).HeaderText = "Element Type"
            frmvkroute.DataGridViewElements.Columns(3).HeaderText = "Length Element"
            frmvkroute.DataGridViewElements.Columns(4).HeaderText = "Length Route"

            ' H Ö H E N - S C H I C H T S T U F E N **************************************
            frmcontour.Text = "Height Contour Levels"
            frmcontour.LabelStaticRemark.Text = "Please choose Height Information!"
            frmcontour.LabelStaticClass.Text = "Object Class"
            frmcontour.LabelStaticAttrName.Text = "Attribute Name"
            frmcontour.LabelStaticMethode.Text = "Method"
            frmcontour.ButtonBerechne.Text = "Calculate"
            frmcontour.LabelStaticThreeshold.Text = "Threeshold: Number of Steps"
            frmcontour.LabelStaticKontrast.Text = "Contrast: Scaling"
            frmcontour.ButtonNeuzeichnen.Text = "Redraw"
            frmcontour.ButtonHoehenAus.Text = "Height Plot OFF"

            ' H Ö H E N - L I N I E N *****************************************
            frmcontlin.Text = "Height Contour Lines"
            frmcontlin.LabelStaticFromRemark.Text = "Please choose Height Information!"
            frmcontlin.LabelStaticFromClass.Text = "Object Class"
            frmcontlin.LabelFromAttrName.Text = "Attribute Name"
            frmcontlin.LabelStaticToRemark.Text = "Please choose Destination of Storage!"
            frmcontlin.LabelStaticToClass.Text = "Object Class"
            frmcontlin.LabelToAttrName.Text = "Attribute Name"
            frmcontlin.LabelStaticInterParam.Text = "Please choose Interpolation Parameters!"
            frmcontlin.LabelStaticMethode.Text = "Methode"
            frmcontlin.LabelStaticIntervall.Text = "Intervall in [m]"
            frmcontlin.LabelStaticRaster.Text = "Raster Resolution in [m]"
            frmcontlin.GroupBoxModus.Text = "Mode"
            frmcontlin.RadioButtonPreview.Text = "Preview"
            frmcontlin.RadioButtonStorage.Text = "Store"
            frmcontlin.ButtonCalculate.Text = "Calculate"
            frmcontlin.LabelResult.Text = "Result"

            ' H Ö H E N - P R O F I L *****************************************
            frmprofile.Text = "Height Profile"
            frmprofile.LabelStaticRemark.Text = "Please choose Height Information!"
            frmprofile.LabelStaticClass.Text = "Object Class"
            frmprofile.LabelStaticAttrName.Text = "Attribute Name"
            frmprofile.LabelStaticInterParam.Text = "Please choose Interpolation Parameters!"
            frmprofile.LabelStaticMethode.Text = "Methode"
            frmprofile.LabelStaticResolution.Text = "Line Resolution in [m]"
            frmprofile.ButtonBerechne.Text = "Calculate"
            frmprofile.LabelResult.Text = "Result"

            ' N E T Z - A U S G L E I C H U N G ***************************************
            frmnetzaus.Text = "Least Squares Network Adjustment"
            frmnetzaus.GroupBoxDaten.Text = "Data Path and Input Files"
            frmnetzaus.ButtonKoordinaten.Text = "Coordinate File"
            frmnetzaus.ButtonBeobachtungen.Text = "Observation File"
            frmnetzaus.ButtonOrientierungen.Text = "Orientation File"
            frmnetzaus.GroupBoxNetz.Text = "Network Dim and A priori"
            frmnetzaus.LabelNetzart.Text = "Network Dimension"
            frmnetzaus.LabelGewichtseinheit.Text = "Unit Weight / niv. dH"
            frmnetzaus.LabelRefraktion.Text = "Refraction Coeff. / tr. Zd."
            frmnetzaus.GroupBoxFaktoren.Text = "Factors"
            frmnetzaus.LabelMetrik.Text = "Metric Unit"
            frmnetzaus.LabelWinkel.Text = "Angles"
            frmnetzaus.LabelVarianzfaktor.Text = "Variance Factor a priori"
            frmnetzaus.GroupBoxAbbruch.Text = "Cancelling Condition"
            frmnetzaus.LabelDeltaX.Text = "Change Delta x"
            frmnetzaus.LabelIterationen.Text = "Maximum Number of Iterations"
            frmnetzaus.GroupBoxGewichtung.Text = "Re-Weighting"
            frmnetzaus.CheckBoxRegewichtung.Text = "Re-Weighting"
            frmnetzaus.LabelRegeFaktor.Text = "Factor of Re-Weighting"
            frmnetzaus.GroupBoxBerechnung.Text = "Calculation"
            frmnetzaus.CheckBoxUebernehmen.Text = "Store New Points in JalreTra"
            frmnetzaus.ButtonStart.Text = "Start"
            frmnetzaus.ButtonExit.Text = "Exit"

            frmnetzaus.TabPageKoordinaten.Text = "Coordinates"
            frmnetzaus.LabelKoordNummer.Text = "Number"
            frmnetzaus.LabelX.Text = "X (Easting)"
            frmnetzaus.LabelY.Text = "Y (Northing)"
            frmnetzaus.LabelH.Text = "Height"
            frmnetzaus.LabelKoordStatus.Text = "State"
            frmnetzaus.LabelKoordCounter.Text = "Count"
            frmnetzaus.ButtonKoordUebernehmen.Text = "Register"
            frmnetzaus.ButtonKoordReset.Text = "Reset"
            frmnetzaus.ButtonKoordLoeschen.Text = "Delete"
            frmnetzaus.ButtonKoordSpeichern.Text = "Save"
            frmnetzaus.DataGridViewKoord.Columns(0).HeaderText = "Number"
            frmnetzaus.DataGridViewKoord.Columns(1).HeaderText = "X (Easting)"
            frmnetzaus.DataGridViewKoord.Columns(2).HeaderText = "Y (Northing)"
            frmnetzaus.DataGridViewKoord.Columns(3).HeaderText = "Height"
            frmnetzaus.DataGridViewKoord.Columns(4).HeaderText = "State"

            frmnetzaus.TabPageBeobachtungen.Text = "Observations"
            frmnetzaus.LabelBeobTyp.Text = "Observation Type"
            frmnetzaus.LabelBeobIn.Text = "Number in"
            frmnetzaus.LabelBeobVon.Text = "Number from"
            frmnetzaus.LabelBeobNach.Text = "Number to"
            frmnetzaus.LabelBeobSigmaOrWert1.Text = "Sigma/Value1"
            frmnetzaus.LabelBeobSigmaOrWert2.Text = "Sigma/Value2"
            frmnetzaus.LabelBeobCounter.Text = "Count"
            frmnetzaus.ButtonBeobUebernehmen.Text = "Register"
            frmnetzaus.ButtonBeobReset.Text = "Reset"
            frmnetzaus.ButtonBeobLoeschen.Text = "Delete"
            frmnetzaus.ButtonBeobSpeichern.Text = "Save"
            frmnetzaus.DataGridViewBeob.Columns(0).HeaderText = "Obs.Type"
            frmnetzaus.DataGridViewBeob.Columns(1).HeaderText = "Number in"
            frmnetzaus.DataGridViewBeob.Columns(2).HeaderText = "Number from"
            frmnetzaus.DataGridViewBeob.Columns(3).HeaderText = "Number to"
            frmnetzaus.DataGridViewBeob.Columns(4).HeaderText = "Sigma/Value1"
            frmnetzaus.DataGridViewBeob.Columns(5).HeaderText = "Sigma/Value2"

            frmnetzaus.TabPageOrientierungen.Text = "Orientations"
            frmnetzaus.LabelOrientNummer.Text = "Number"
            frmnetzaus.LabelOrientUnbekannt.Text = "Orientational Unknown"
            frmnetzaus.LabelOrientCounter.Text = "Count"
            frmnetzaus.ButtonOrientUebernehmen.Text = "Register"
            frmnetzaus.ButtonOrientReset.Text = "Reset"
            frmnetzaus.ButtonOrientLoeschen.Text = "Delete"
            frmnetzaus.ButtonOrientSpeichern.Text = "Save"
            frmnetzaus.DataGridViewOrient.Columns(0).HeaderText = "Number"
            frmnetzaus.DataGridViewOrient.Columns(1).HeaderText = "Orient.Unknown"


            ' D A T A - I M P O R T - F O R M *********************************************
            frmgetcsv.Text = "Import CSV Points"
            frmgetcsv.GroupBoxPrescan.Text = "Prescan"
            frmgetcsv.LabelPrescanHinweis.Text = "Please choose or enter Separator!"
            frmgetcsv.ButtonPrescan.Text = "Start Prescan"
            frmgetcsv.GroupBoxZuordnung.Text = "Assignment"
            frmgetcsv.LabelObjektart.Text = "Please choose Object Class"
            frmgetcsv.LabelZuordnen.Text = "Please assign a Pair!"
            frmgetcsv.ButtonAdd.Text = "Add"
            frmgetcsv.ButtonClear.Text = "Clear"
            frmgetcsv.GroupBoxOptionen.Text = "Options"
            frmgetcsv.LabelFaktorX.Text = "Factor X"
            frmgetcsv.LabelFaktorY.Text = "Factor Y"
            frmgetcsv.CheckBoxErsteZeile.Text = "Ignore first Line"
            frmgetcsv.ButtonLesen.Text = "Start Import"
            frmgetcsv.LabelErgebnis.Text = "Summary"

            ' I C O N - M A N A G E R *****************************************
            frmiconman.Text = "Icon Manager"
            frmiconman.GroupBoxAssignment.Text = "Icon Assignment"
            frmiconman.LabelThema.Text = "Theme"
            frmiconman.LabelAttribut.Text = "Attribute"
            frmiconman.LabelIconDatei.Text = "Icon File"
            frmiconman.CheckBoxTransparenz.Text = "display white Color transparently"
            frmiconman.ButtonSaveAssign.Text = "Save"

            frmiconman.GroupBoxGeometrie.Text = "Icon Geometry"
            frmiconman.LabelThema2.Text = "Theme"
            frmiconman.LabelSkalierung.Text = "Scale"
            frmiconman.LabelOrientierung.Text = "Orientation"
            frmiconman.ButtonSaveGeo.Text = "Save"

            ' S T Y L E - E D I T O R ********************************************
            frmstyleedit.Text = "Style Editor"
            frmstyleedit.GroupBoxAssignment.Text = "Style Assignment"
            frmstyleedit.LabelGraphTyp.Text = "Graphic Type"
            frmstyleedit.LabelGraphStyle.Text = "Graphic Style"
            frmstyleedit.LabelGraphColor.Text = "Graphic Color"
            frmstyleedit.LabelTarget.Text = "Target of Change"
            frmstyleedit.LabelLayerOrClass.Text = "Layer or Obj.Cls."
            frmstyleedit.LabelAttributeName.Text = "Attribute Condition"
            frmstyleedit.ButtonChangeStyle.Text = "Change"

            frmatlasview.Text = "Atlas Viewer"
            frmatlasview.ButtonOpenQuery.Text = "Open Query"
            frmatlasview.ButtonZoomToResult.Text = "Zoom to Query Result"


        End If
    End Sub

    ''' <summary>
    ''' Switches off every active interaction mode and remembers one of them so popActiveTask can
    ''' restore it. pubActiveData, pubActiveDigitzer, pubActiveQuery, pubActiveVK and pubActiveTopo
    ''' are checked in that order. Each active one is set to its off value and written into the
    ''' single slot pubActiveTaskType/pubActiveTaskState, so a later one overwrites an earlier one.
    ''' The result is the number of modes switched off. For example, with data edit and topology
    ''' both active it returns 2, and the slot holds TOPOANAL with the topology state.
    ''' </summary>
    Function pushActiveTask(ByVal arg As Integer) As Integer

        ' When no mode is active, the result stays 0 and the slot keeps whatever an earlier
        ' unpopped push left there, so a following pop may restore that older entry.
        Dim Result As Integer = 0

        ' Each block saves the mode's state before resetting it. Swapping those two assignments
        ' would store the off value, and the later restore would only set the mode off again.
        If (Not (pubActiveData = enumDATA.AttrOff)) Then
            pubActiveTaskType = enumTASK.DATAEDIT
            pubActiveTaskState = pubActiveData
            pubActiveData = enumDATA.AttrOff
            Result += 1
        End If
        ' The digitizer block runs after the data-edit block, so when both are active the slot
        ' ends up holding the digitizer.
        If (Not (pubActiveDigitzer = enumDIGITIZER.Off)) Then
            pubActiveTaskType = enumTASK.DIGITIZER
            pubActiveTaskState = pubActiveDigitzer
            pubActiveDigitzer = enumDIGITIZER.Off
            Result += 1
        End If
        If (Not (pubActiveQuery = enumQUERYTYPE.QUERYoff)) Then
            pubActiveTaskType = enumTASK.DATAQUERY
            pubActiveTaskState = pubActiveQuery
            pubActiveQuery = enumQUERYTYPE.QUERYoff
            Result += 1
        End If
        If (Not (pubActiveVK = enumVK.VKoff)) Then
            pubActiveTaskType = enumTASK.GEODCALC
            pubActiveTaskState = pubActiveVK
            pubActiveVK = enumVK.VKoff
            Result += 1
        End If
        ' Topology is checked last, so an active topology mode always wins the slot over any other
        ' active mode.
        If (Not (pubActiveTopo = enumTOPO.TOPOOff)) Then
            pubActiveTaskType = enumTASK.TOPOANAL
            pubActiveTaskState = pubActiveTopo
            pubActiveTopo = enumTOPO.TOPOOff
            Result += 1
        End If
        ' The count tells the caller how many modes were switched off, while only one of them can
        ' come back through popActiveTask.
        Return Result
    End Function

    ''' <summary>
    ''' Restores the mode parked by pushActiveTask. The slot type picks which mode variable receives
    ''' pubActiveTaskState back, the slot is marked NOTASK, and 1 is returned. With an empty slot it
    ''' returns 0 and changes nothing, so a second pop after one push returns 0. Modes switched off
    ''' by the same push but overwritten in the slot stay off.
    ''' </summary>
    Function popActiveTask(ByVal arg As Integer) As Integer
        If (pubActiveTaskType = enumTASK.DATAEDIT) Then
            pubActiveData = pubActiveTaskState
            ' Marking the slot empty keeps a repeated pop from reapplying the same state later,
            ' for example after the user has changed the mode again.
            pubActiveTaskType = enumTASK.NOTASK
            Return 1
        ElseIf (pubActiveTaskType = enumTASK.DIGITIZER) Then
            pubActiveDigitzer = pubActiveTaskState
            pubActiveTaskType = enumTASK.NOTASK
            Return 1
        ElseIf (pubActiveTaskType = enumTASK.DATAQUERY) Then
            pubActiveQuery = pubActiveTaskState
            pubActiveTaskType = enumTASK.NOTASK
            Return 1
        ElseIf (pubActiveTaskType = enumTASK.GEODCALC) Then
            pubActiveVK = pubActiveTaskState
            pubActiveTaskType = enumTASK.NOTASK
            Return 1
        ElseIf (pubActiveTaskType = enumTASK.TOPOANAL) Then
            pubActiveTopo = pubActiveTaskState
            pubActiveTaskType = enumTASK.NOTASK
            Return 1
        Else
            ' Reached for NOTASK and for any slot value outside the five mode families; no mode
            ' variable is touched.
            Return 0
        End If
    End Function

End Module

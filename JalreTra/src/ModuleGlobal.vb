''' <summary>
''' Holds the program-wide state that the forms and routines share: fixed settings, references to
''' the open forms, the plot and topology lists, working arrays for digitizing and import, and the
''' keyword tables used for DXF, shapefile, XSD, GML, SVG and PDF data. Module field initializers
''' run in declaration order, so each size field (pubSizeImportExtents, pubSizeLayer, pubSizeGridX,
''' pubSizeLocations and the like) already holds its value when the array below it takes it as an
''' upper bound. The arrays are sized once, when the module initializes. getAvailPhysMemory reports
''' free physical memory in whole megabytes.
''' </summary>
Module ModuleGlobal

    ''' <summary>
    ''' Members start at 1, so an Integer holding 0 matches neither language; pubLanguage is
    ''' declared as a plain Integer and starts at 0.
    ''' </summary>
    Public Enum eLanguage
        LANGUAGE_GERMAN = 1
        LANGUAGE_ENGLISH = 2
    End Enum

    Public Const noFILE As String = "*****"
    ''' <summary>
    ''' noATTR, noCLASS and noPOLY all equal 0, which is also the default of any unassigned Integer
    ''' field, so a fresh field already compares equal to them.
    ''' </summary>
    Public Const noATTR As Integer = 0
    Public Const noCLASS As Integer = 0
    Public Const noPOLY As Integer = 0

    ''' <summary>
    ''' Both hemisphere constants equal 1, so a value compared against one of them also matches the
    ''' other.
    ''' </summary>
    Public Const pubHemiN As Integer = 1
    Public Const pubHemiS As Integer = 1

    ''' <summary>
    ''' All four pubNew constants share the value 0, so they cannot be told apart by value.
    ''' </summary>
    Public Const pubNewPoint As Integer = 0
    Public Const pubNewLine As Integer = 0
    Public Const pubNewArea As Integer = 0
    Public Const pubNewText As Integer = 0
    Public Const pubTextSclNivAll As Integer = 300000000
    Public Const pubTextSclNivAttName As String = "inhabitants"

    ''' <summary>
    ''' Equals π/180, so multiplying degrees by it gives radians: 90 × rho ≈ 1.5708.
    ''' </summary>
    Public Const rho As Double = 0.017453292519943295
    ''' <summary>
    ''' Equals 1/0.3048, the international foot being 0.3048 m, so 100 m × m2feet ≈ 328.08 ft.
    ''' </summary>
    Public Const m2feet As Double = 3.280839895013123

    Public Const MGISlogo As String = "JalreTra "
    Public Const MGISvers As String = "1.1.8"
    Public Const MGISdate As String = "Nov. 2012"
    Public cfgFile As String
    Public pubLanguage As Integer

    Public pubPrefsFile As String = "mgisprefs.cml"
    Public pubPrefsVersion As String = "2"

    Public objgr As Graphics
    Public initDone As Boolean
    Public pubShowImportElements As Boolean
    Public pubCountImportExtents As Integer
    Public pubSizeImportExtents As Integer = 100
    ''' <summary>
    ''' With pubSizeImportExtents set to 100 on the line above, these two arrays each get indices 0
    ''' to 100, that is 101 slots.
    ''' </summary>
    Public pubImportNames(pubSizeImportExtents) As String
    Public pubImportExtents(pubSizeImportExtents) As mgisCSMATH
    Public pubShowAnchors As Boolean
    Public pubActiveTaskType As Integer
    Public pubActiveTaskState As Integer
    Public pubActiveDigitzer As Integer
    Public pubActiveGeoEdit As Integer
    Public pubDeleteText As Boolean
    Public pubFirst As Boolean
    Public pubMean As Boolean
    Public pubDigArea As Boolean
    Public pubDigAreaCount As Long
    Public pubImpAreaCount As Long
    Public pubDigiKeyInput As Boolean

    ''' <summary>
    ''' Each form field stays Nothing until an instance is assigned, so it must be assigned before
    ''' its members are used.
    ''' </summary>
    Public frmplot As FormJalreTra
    Public frmSplash As FormSplash
    Public frmquery As FormAbfrage
    Public frmattr As FormAttribute
    Public frmlimits As FormLimiten
    Public frmclass As FormObjektart
    Public frmrefsys As FormRefSystem
    Public frmtreeview As FormSchTreeView
    Public frmtext As FormText
    Public frmtopo As FormTopoAnalyse
    Public frmschnitt As FormVKSchnitte
    Public frmpolygon As FormVKPolygone
    Public frmstation As FormVKtransform
    Public frmvkroute As FormVKroute
    Public frmcontour As FormContour
    Public frmcontlin As FormContourLines
    Public frmprofile As FormProfile
    Public frmnetzaus As FormAusgleichung
    Public frmgetcsv As FormGetCSV
    Public pubCountLayer As Integer
    Public pubActiveLayer As Integer
    Public pubActiveClass As Integer
    Public pubActiveData As Integer
    Public pubQuickInfo As Boolean
    Public pubQuickInfoClass As Integer
    Public pubQuickInfoIndex As Integer
    Public pubActiveQuery As Integer
    Public pubTopoCreated As Boolean
    Public pubActiveTopo As Integer
    Public pubActiveVK As Integer
    Public pubPlotIcons As Boolean
    Public frmiconman As FormIconManager
    Public frmstyleedit As FormStyleEditor
    Public frmatlasview As FormAtlasViewer
    Public pubHCLinitDone As Boolean
    Public pubCountGridX As Integer
    Public pubCountGridY As Integer
    Public pubShowGrid As Boolean

    Public pubCursorMenuActive As Boolean
    Public pubZoomState As Integer
    Public pubZoomDepth As Integer

    Public pubCountLocations As Integer
    Public pubStopImport As Boolean
    Public pubAtlasImport As Boolean
    Public pubAtlasTexts As Boolean
    Public pubCSVfilename As String
    Public pubCSVidenttest As Boolean

    Public pubDataDir As String
    Public pubNetzDir As String
    Public pubIconDir As String
    Public pointFile As String
    Public lineFile As String
    Public areaFile As String
    Public textFile As String
    Public dataFile As String
    Public schemaFile As String

    ''' <summary>
    ''' These lists are created with New when the module initializes, so items can be added to them
    ''' without first creating the list.
    ''' </summary>
    Public pubPlotPoint As New List(Of mgisPLOTPOINTS)  ' Liste aller Punktdaten, die geplottet werden können
    Public pubPlotLine As New List(Of mgisPLOTLINES)    ' Liste aller Liniendaten, die geplottet werden können
    Public pubPlotArea As New List(Of mgisPLOTAREAS)    ' Liste aller Flächendaten, die geplottet werden können
    Public pubPlotText As New List(Of mgisPLOTTEXTS)    ' Liste aller Textdaten, die geplottet werden können
    Public pubPlotData As New List(Of mgisPLOTDATA)     ' Liste aller Attributdaten, die geplottet werden können
    Public pubDataSchema As New List(Of mgisDATASCHEMA)

    Public pubSizeIDref As Long = 10000         ' Punktzahl der Layerobjekte eine Objektart
    Public pubTextAlignOffset As Integer = 2
    Public pubActiveTextAlignHor As Integer = 1
    Public pubActiveTextAlignVer As Integer = 1
    Public pubTextOrientOffset As Integer = 5
    Public pubActiveTextOrientAng As Double = 0.0

    Public pubTopoPoint As New List(Of mgisTOPOPOINTS)  ' Multiplikation von pubPlotPoint mit den Topologieinformationen
    Public pubTopoLine As New List(Of mgisTOPOLINES)    ' Multiplikation von pubPlotLine mit den Topologieinformationen
    Public pubTopoArea As New List(Of mgisTOPOAREAS)    ' Multiplikation von pubPlotArea mit den Topologieinformationen

    Public pubFirstPoint As mgisPOINTUV
    ''' <summary>
    ''' With pubSizeIDref at 10000 these arrays have 10001 entries each, and pubImpAreaPoints one
    ''' more for the closing copy of a ring's first vertex. Reassigning pubSizeIDref later leaves
    ''' them at that size.
    ''' </summary>
    Public pubDigAreaPoints(pubSizeIDref) As mgisPOINTUV
    Public pubDigAreaLines(pubSizeIDref) As mgisPOINTUV
    Public pubImpAreaPoints(pubSizeIDref + 1) As mgisPOINTXY
    Public pubImpAreaLines(pubSizeIDref) As mgisPOINTXY
    ''' <summary>
    ''' An upper bound of 9 gives ten slots, indices 0 to 9.
    ''' </summary>
    Public pubDigitizer(9) As String

    ''' <summary>
    ''' pubLayer and pubLayerOnOff share this bound, so both run from 0 to 100 and an index valid in
    ''' one is valid in the other.
    ''' </summary>
    Public pubSizeLayer As Integer = 100                ' Nr. erste Layergruppe aller pubPlot Variablen Liste <100
    Public pubLayer(pubSizeLayer) As String             ' Liste manueller Layerdefinitionen (Attribute-classes)
    Public pubLayerOnOff(pubSizeLayer) As Boolean       ' Liste aller Layer On oder Off

    Public pubSizeSchemaImport As Long = 500
    Public pubCheckListDim As Integer = 20
    ''' <summary>
    ''' Upper bound 10 gives eleven entries, indices 0 to 10.
    ''' </summary>
    Public pubDataEdit(10) As String

    ''' <summary>
    ''' The query arrays hold nine comparison entries (0–8) and four combine entries (0–3).
    ''' </summary>
    Public pubQueryComp(8) As String
    Public pubCompListOffset As Integer = 4
    Public pubQueryCombine(3) As String

    ''' <summary>
    ''' Five analysis entries (0–4) and three relation entries (0–2).
    ''' </summary>
    Public pubTopoAnalyse(4) As String
    Public pubTopoRelation(2) As String
    Public pubSizeIDref2 As Long = 20
    Public Orte As mgisTOPOlocations                ' Orte und ihre Eigenschaften
    Public Verbindungen As mgisTOPOlinks            ' Verbindungen und wie sie schnell sind
    Public Startbedingung As mgisTOPOstart          ' Welche Orte stehen in Verbindung

    Public Dijkstra As mgisTOPOdijkstra             ' Ergebnis der Shortes-path-Analyse
    Public pubCONNBclasses As Integer = 4           ' Nr. of classes for connection analysis

    Public Puffer As mgisTOPObuffer                 ' Buffer-Analyse einfarbig
    Public Puffer1 As mgisTOPObuffer                ' Buffer-Analyse zweifarbig
    Public Puffer2 As mgisTOPObuffer

    Public pubSizeVKPolygon As Integer = 100

    Public pubMAT, pubMATbackup As mgisCSMATH
    Public pubSCR As mgisCSSCRN
    Public pubProfileMAT As mgisCSMATH
    Public pubProfileSCR As mgisCSSCRN

    Public pubSizeGridX As Integer = 100
    Public pubSizeGridY As Integer = 100
    ''' <summary>
    ''' Both grid arrays take their bounds from the size fields above, giving 101 coordinates each
    ''' for the default of 100.
    ''' </summary>
    Public pubGridX(pubSizeGridX) As Double
    Public pubGridY(pubSizeGridY) As Double
    ''' <summary>
    ''' Seven entries, indices 0 to 6.
    ''' </summary>
    Public pubZoom(6) As String
    Public pubZoomCenter As mgisPOINTXY

    Public pubSizeLocations As Integer = 100
    ''' <summary>
    ''' The names, coordinates and scales arrays share pubSizeLocations as their bound, so one index
    ''' addresses the matching name, coordinate and scale of a location.
    ''' </summary>
    Public pubLocationNames(pubSizeLocations) As String
    Public pubLocationCoords(pubSizeLocations) As mgisPOINTXY
    Public pubLocationScales(pubSizeLocations) As Long

    ''' <summary>
    ''' The c suffix makes this a Char literal rather than a one-character String.
    ''' </summary>
    Public pubUmlautReplChar As Char = "#"c

    ''' <summary>
    ''' $EXTMIN and $EXTMAX are DXF header variables for the drawing extents; the strings after them
    ''' are DXF entity type names, matched as text.
    ''' </summary>
    Public pubDXFextmin As String = "$EXTMIN"
    Public pubDXFextmax As String = "$EXTMAX"
    Public pubDXFpoint As String = "POINT"
    Public pubDXFline As String = "LINE"
    Public pubDXFpolyline As String = "POLYLINE"
    Public pubDXFvertex As String = "VERTEX"
    Public pubDXFseqend As String = "SEQEND"
    Public pubDXFface As String = "3DFACE"
    Public pubDXFtext As String = "TEXT"
    ''' <summary>
    ''' DXF group codes are kept as strings because a DXF file holds each code on its own text line;
    ''' 1 carries the text value, 8 the layer name, 999 a comment.
    ''' </summary>
    Public pubDXFtextvalue As String = "1"
    Public pubDXFlayer As String = "8"
    Public pubDXFcomment As String = "999"

    ''' <summary>
    ''' In DXF, codes 10/20/30 carry X, Y and Z of the first point, 11/21/31 of the second, and so
    ''' on; a 3DFACE uses all four corners, up to codes 13/23/33.
    ''' </summary>
    Public pubDXFxcoord1 As String = "10"
    Public pubDXFycoord1 As String = "20"
    Public pubDXFzcoord1 As String = "30"
    Public pubDXFxcoord2 As String = "11"
    Public pubDXFycoord2 As String = "21"
    Public pubDXFzcoord2 As String = "31"
    Public pubDXFxcoord3 As String = "12"
    Public pubDXFycoord3 As String = "22"
    Public pubDXFzcoord3 As String = "32"
    Public pubDXFxcoord4 As String = "13"
    Public pubDXFycoord4 As String = "23"
    Public pubDXFzcoord4 As String = "33"

    ''' <summary>
    ''' 9994 and 1000 are the file code and version found in a shapefile header; shape types 1, 3
    ''' and 5 denote point, polyline and polygon records.
    ''' </summary>
    Public pubSHPfilecode As Integer = 9994
    Public pubSHPfilevers As Integer = 1000
    Public pubSHPpoint As Integer = 1
    Public pubSHPpolyline As Integer = 3
    Public pubSHPpolygon As Integer = 5
    Public pubSHPdimParts As Integer = 1000
    Public pubSHPdimPoints As Integer = 1000

    ''' <summary>
    ''' Each XSD keyword is held without a prefix, with xsd: and with xs:, so a schema written in
    ''' any of these forms can be matched.
    ''' </summary>
    Public pubXSDelementOnly As String = "element"
    Public pubXSDelementXSD As String = "xsd:element"
    Public pubXSDelementXS As String = "xs:element"
    Public pubXSDsequenceOnly As String = "sequence"
    Public pubXSDsequenceXSD As String = "xsd:sequence"
    Public pubXSDsequenceXS As String = "xs:sequence"
    Public pubXSDnameAttr As String = "name"

    ''' <summary>
    ''' The array bound is the literal 14, not pubSizeEPSG, so the two agree only by value; the
    ''' array has 15 entries, indices 0 to 14.
    ''' </summary>
    Public pubSizeEPSG As Integer = 14
    Public pubGMLepsg(14) As String
    Public pubGMLgml_Feature As String = "gml:_Feature"
    Public pubGMLGeometryPropType As String = "gml:GeometryPropertyType"
    Public pubGMLpointProp As String = "gml:pointProperty"
    Public pubGMLmultiPointProp As String = "gml:multiPointProperty"
    Public pubGMLpoint As String = "gml:Point"
    Public pubGMLmultiPoint As String = "gml:MultiPoint"
    Public pubGMLlineProp As String = "gml:lineStringProperty"
    Public pubGMLmultiLineProp As String = "gml:multiLineStringProperty"
    Public pubGMLline As String = "gml:LineString"
    Public pubGMLmultiLine As String = "gml:MultiLineString"
    Public pubGMLpolygonProp As String = "gml:polygonProperty"
    Public pubGMLmultiPolygonProp As String = "gml:multiPolygonProperty"
    Public pubGMLpolygon As String = "gml:Polygon"
    Public pubGMLmultiPolygon As String = "gml:MultiPolygon"
    ''' <summary>
    ''' Each attribute type appears in several spellings (short code, bare name, xsd: with capital,
    ''' xsd: lowercase, xs:), so a schema in any of them can be read as integer, double or string.
    ''' </summary>
    Public pubGMLattrIntegerShort As String = "int"
    Public pubGMLattrIntegerOnly As String = "integer"
    Public pubGMLattrInteger As String = "xsd:Int"
    Public pubGMLattrIntegerLC As String = "xsd:integer"
    Public pubGMLattrIntegerXS As String = "xs:int"
    Public pubGMLattrDoubleShort As String = "dbl"
    Public pubGMLattrDoubleOnly As String = "double"
    Public pubGMLattrDouble As String = "xsd:Double"
    Public pubGMLattrDoubleLC As String = "xsd:double"
    Public pubGMLattrDoubleXS As String = "xs:double"
    Public pubGMLattrStringShort As String = "str"
    Public pubGMLattrStringOnly As String = "string"
    Public pubGMLattrString As String = "xsd:String"
    Public pubGMLattrStringLC As String = "xsd:string"
    Public pubGMLattrStringXS As String = "xs:string"
    ''' <summary>
    ''' gml:featureMember is the GML element that wraps each feature, and srsName is the attribute
    ''' naming a geometry's coordinate reference system.
    ''' </summary>
    Public pubGMLfeatureMember As String = "gml:featureMember"
    Public pubGMLattrSrsName As String = "srsName"

    Public pubSVGpixSize As Integer = 1400
    Public pubSVGrand As Integer = 50
    Public pubSVGxoffset As Integer = 0
    Public pubSVGyoffset As Integer = 0
    Public pubSVGback As String = "lightyellow"
    Public pubSVGtextFactor As Double = 4.0

    Public pubPDFrand As Integer = 20

    ''' <summary>
    ''' The atlas lists start empty and already exist, so code can add to them at once.
    ''' </summary>
    Public pubAtlasListSelection As New List(Of mgisSELECTPROPS)
    Public pubAtlasListCountries As New List(Of String)
    Public pubAtlasListLakes As New List(Of String)
    Public pubAtlasListRivers As New List(Of String)
    Public pubAtlasListCities As New List(Of String)
    Public pubAtlasListPeaks As New List(Of String)
    Public pubAtlasListSanctuaries As New List(Of String)
    '
    ' ************************************* MemoryManagment **********************************************
    '
    Public minPhysMemory As Double = 300.0
    ' Funktionen zur Speicherüberwachung  ---------------------
    Private Declare Sub GlobalMemoryStatus Lib "kernel32.dll" (ByRef lpBuffer As MEMORYSTATUS)

    Function getAvailPhysMemory(ByVal par As Integer) As Integer
        ' Integer division by 1024 twice turns bytes into whole megabytes, rounding down:
        ' 1,610,612,736 bytes gives 1536. My.Computer.Info works where kernel32.dll is missing.
        getAvailPhysMemory = My.Computer.Info.AvailablePhysicalMemory \ 1024 \ 1024
    End Function
    '  MENMORY STATUS for >Win2000
    Private Structure MEMORYSTATUS
        ''' <summary>
        ''' The six size fields are UIntPtr so they match the native SIZE_T width, widening from 4
        ''' to 8 bytes in a 64-bit process and keeping the layout GlobalMemoryStatus writes into.
        ''' </summary>
        Dim dwLength As Integer
        Dim dwMemoryLoad As Integer
        Dim dwTotalPhys As UIntPtr
        Dim dwAvailPhys As UIntPtr
        Dim dwTotalPageFile As UIntPtr
        Dim dwAvailPageFile As UIntPtr
        Dim dwTotalVirtual As UIntPtr
        Dim dwAvailVirtual As UIntPtr
    End Structure
    ''' <summary>
    ''' Module-level buffer for GlobalMemoryStatus.
    ''' </summary>
    Dim m_ms As MEMORYSTATUS

End Module

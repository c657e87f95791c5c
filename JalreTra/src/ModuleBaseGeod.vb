''' <summary>
''' Declares geodetic and projection support: structures that group ellipsoid, transformation and
''' projection constants, coordinate-system settings held as module-wide globals, and enums that
''' number datums, projections, units, map projections and surveying tasks. Each coordinate-system
''' setting comes in a pair, one with Main and one with InOut in its name, matching the two non-off
''' members of enumCRS. Several enums start at 1 or use values grouped by tens, and some lookup
''' arrays here are sized so those enum values can index them directly.
''' </summary>
Module ModuleBaseGeod
    Public Structure mgisUTellconst
        Dim A, B, C, F, N, H As Double
        Dim EQ, EQZ, NQ As Double
        Dim A0, A2, A4, A6, A8 As Double
    End Structure
    Public Structure mgisUTparMolode
        Dim MdX, MdY, MdZ As Double
    End Structure
    Public Structure mgisUTtrafoPar
        Dim done As Boolean
        Dim Shiftx, Shifty, Rotx, Roty, Scalex, Scaley As Double
        ''' <summary>
        ''' Resx and Resy are arrays inside a structure, so they start as Nothing, and copying the
        ''' structure copies only their references, leaving both copies sharing the same arrays.
        ''' </summary>
        Dim Resx(), Resy() As Double
    End Structure
    Public Structure mgisUTtconpc
        Dim EPS, R, V0 As Double
        Dim V2, V4, V6 As Double
        Dim SO As Double
    End Structure
    Public Structure mgisUTtconst
        Dim EPS, R As Double
        Dim A, B, C As Double
        Dim U, V, W As Double
        Dim SO As Double
    End Structure
    Public Structure mgisUToconst
        Dim A, B, C, D As Double
        Dim SGO, CGO, SGC, CGC As Double
        Dim XI, LONO As Double
        Dim F0, F2, F4, F6 As Double
    End Structure
    Public Structure mgisUTStPlTab
        Dim IZC() As Integer
        Dim AP() As String
        Dim SPCC(,) As Double
        Dim UTMC() As Double
        Dim ZN() As String
    End Structure
    Public Structure mgisUTStPlCon
        Dim NORTH, EAST As Double
        Dim Lat, Lon, CONV, KP As Double
        Dim IZ As Double
        Dim mess As String
    End Structure
    Public Structure mgisUTkoeffBG
        Dim K2B, K4B, K6B, K8B As Double
        Dim K2G, K4G, K6G, K8G As Double
    End Structure
    Public Structure mgisUTlconst
        Dim E, ESQ, SINFO, RB As Double
        Dim K, KO, NO, G As Double
    End Structure
    Public Structure mgisUTdirAngle
        Dim RW, HS As Double
    End Structure
    ''' <summary>
    ''' Upper bounds 2, 7 and 3 let pubCRStyp, pubCRSdatum and pubCRSunit be indexed directly by
    ''' enumCRStyp, enumCRSdatum and enumCRSunit values, which start at 1, leaving index 0 spare.
    ''' </summary>
    Public pubCRStyp(2), pubCRSdatum(7), pubCRSproj(4), pubCRSunit(3) As String
    Public pubActiveCRS, pubCRSMainTyp, pubCRSInOutTyp As Integer
    Public pubCRSMainL0, pubCRSInOutL0 As Double
    Public pubCRSMainDatum, pubCRSInOutDatum, pubCRSMainProj, pubCRSInOutProj As Integer
    Public pubCRSMainUnit, pubCRSInOutUnit As Integer
    ''' <summary>
    ''' Upper bound 37 covers every enumKartenProj value, the largest being 34.
    ''' </summary>
    Public pubKartenProj(37) As String
    Public pubRadius As Double = 1.0#
    Public pubDelta0 As Double = 45.0#
    Public pubLambda0 As Double = 0.0#
    Public Enum enumCRS
        CRSoff = 0
        CRSmain
        CRSinout
    End Enum
    Public Enum enumCRStyp
        CRStProjected = 1
        CRStGeographic
    End Enum
    Public Enum enumCRSdatum
        CRSwgs84 = 1
        CRSbessel
        CRShayford
        CRSint1980
        CRSkrass
        CRSairy
        CRSnad83
    End Enum
    ''' <summary>
    ''' Members are numbered 1 to 14 in declaration order, so a value is a position in this list,
    ''' not the registry code itself.
    ''' </summary>
    Public Enum enumEPSGcodes
        EPSGwgs84Geogr = 1
        EPSGwgs84UTM
        EPSGdhdnGeogr
        EPSGdhdnGK
        EPSGed50Geogr
        EPSGed50UTM
        EPSGetrfGeogr
        EPSGetrfUTM
        EPSGs42Geogr
        EPSGs42GK
        EPSGosgbGeogr
        EPSGosgbGrid
        EPSGnad83Geogr
        EPSGnad83StPl
    End Enum
    Public Enum enumCRSprojection
        CRSUTM = 1
        CRSUTMgeneral
        CRSossi
        CRScssi
        CRSvoel
    End Enum
    Public Enum enumCRSunit
        CRSdeg = 1
        CRSmeter
        CRSfeet
    End Enum
    ''' <summary>
    ''' The tens digit groups the projection family: 11 to 15 are cylindrical, 21 to 24 conic and 31
    ''' to 34 azimuthal. For example, ConeLambert follows ConePtolemaeus = 21 and ConeAlbers, so it
    ''' is 23.
    ''' </summary>
    Public Enum enumKartenProj
        OrthogonalCoord = 0 'Kartesische Koordinaten
        PolykonLambertLagrange = 1 'polykonform. vom Typ Lambert-Lagrange
        CylinderQuPlatt = 11 'zylindergleiche Normalaufnahme von Quirini-Plattners
        CylinderLambert   'zylindergleiche Normalaufnahme inflächentreu von Lambert
        CylinderMercator  'zylinderformige Normalaufnahme von Mercator
        CylinderApian     'zylinderformige Normalaufnahme flächentreu von Apian
        CylinderMercSanson 'zylinderformige Normalaufnahme von Mercator-Sanson
        ConePtolemaeus = 21  'kegelgleiche Normalaufnahme von Ptolemaeus
        ConeAlbers        'kegelgleiche Normalaufnahme inflächentreu von Albers
        ConeLambert   'kegelgleiche Normalaufnahme von Lambert
        ConeBonne   'kegelähnliche Normalaufnahme inflächentreu von Bonne
        AzimutalOrthogr = 31  'azimutale Normalaufnahme orthograph.
        AzimutalLambert        'azimutale Normalaufnahme inflächentreu von Lambert
        AzimutalStereogr   'azimutale Normalaufnahme stereograph.
        AzimutalMittAbstTreu  'azimutale Normalaufnahme von Mittelstaed abstaendetreu
    End Enum
    ''' <summary>
    ''' Values are grouped by tens per task family. The explicit 33 on RouteMarkeOutDev equals what
    ''' implicit numbering after StationingStakeOut (32) would give.
    ''' </summary>
    Public Enum enumVK
        VKoff = 0
        ArcSection = 11
        ForwardSection
        BackwardSection
        TraverseOneSided = 21
        TraverseTwoSided
        StationingMeasure = 31
        StationingStakeOut
        RouteMarkeOutDev = 33
        NetworkAdjustment = 41
        HeightProfile = 51
    End Enum
End Module

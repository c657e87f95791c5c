''' <summary>
''' Declares the shared geometric model: value structures for colours, math and screen extents,
''' point forms and helper records, and enums for editing, zooming, styling, interpolation and
''' digitizing modes. It also declares plot classes for points, lines, areas and texts, and topology
''' classes holding linked ID arrays. Lookup arrays are module-wide globals sized by constants. The
''' array-owning classes allocate their arrays in their constructors from pubSizeIDref or
''' pubSizeIDref2, read at construction time. Module-level pubCount variables exist alongside
''' same-named instance fields in the plot classes.
''' </summary>
Module ModuleBaseGeom
    Public Structure mgisRGB
        Dim red As Integer
        Dim grn As Integer
        Dim blu As Integer
    End Structure
    ''' <summary>
    ''' Unlike mgisCSSCRN below, this extent carries a z range, while mgisCSSCRN instead adds rand
    ''' to its u and v ranges.
    ''' </summary>
    Public Structure mgisCSMATH
        Dim xmin As Double
        Dim xmax As Double
        Dim ymin As Double
        Dim ymax As Double
        Dim zmin As Double
        Dim zmax As Double
    End Structure
    Public Structure mgisCSSCRN
        Dim umin As Double
        Dim umax As Double
        Dim vmin As Double
        Dim vmax As Double
        Dim rand As Double
    End Structure
    Public Structure mgisPOINTXY
        Dim x As Double
        Dim y As Double
        Dim z As Double
        Dim ID As Long
        Dim old As Boolean
        Dim dx As Double
        Dim dy As Double
    End Structure
    ''' <summary>
    ''' u and v are Integer, so Double values stored here are rounded to whole numbers.
    ''' </summary>
    Public Structure mgisPOINTUV
        Dim u As Integer
        Dim v As Integer
        Dim ID As Long
        Dim old As Boolean
    End Structure
    Public Structure mgisPOINTLB
        Dim lambda As Double
        Dim phi As Double
        Dim H As Double
        Dim lo As Double
    End Structure
    Public Structure mgisPOINTPOL
        Dim r As Double
        Dim alpha As Double
    End Structure
    Public Structure mgisOGS
        Dim index As Long
        Dim dist As Double
        Dim tAE As Double
        Dim inAE As Boolean
    End Structure
    Public Structure mgisPIP
        Dim index As Long
        Dim inPoly As Boolean
    End Structure
    ''' <summary>
    ''' Arrays in this and the following structures start as Nothing, and copying a structure shares
    ''' them rather than duplicating them.
    ''' </summary>
    Public Structure mgisBUBBLEindex
        Dim sorted() As Double
        Dim sortind() As Integer
        Dim count As Integer
    End Structure
    Public Structure mgisPOINTlist
        Dim points() As mgisPOINTXY
        Dim count As Integer
    End Structure
    Public Structure mgisHEIGHTlimits
        Dim hmin As Double
        Dim hmax As Double
        Dim count As Integer
    End Structure
    Public Structure mgisHEIGHTlines
        Dim points() As mgisPOINTXY
        Dim height As Double
        Dim count As Integer
    End Structure
    Public Structure mgisHEIGHTcontour
        Public heights() As Double
        Public distances() As Double
    End Structure
    Public Enum enumEDITgeo
        EditOff = 0
        PointLOC
        LineLODplus
        LineLODminus
        LineDougPeu
    End Enum
    Public Enum enumZOOM
        ZoomOff = 0
        ZoomIn
        ZoomOut
        ZoomTo
        ZoomLoc
        ZoomSet
        Pan
    End Enum
    Public Enum enumCOLOR
        White = 0
        Red
        Green
        Blue
        Cyan
        Magenta
        Yellow
        Black
        Orange
        Violett
        Gray
        Brown
    End Enum
    ''' <summary>
    ''' Line styles run 1 to 8 and widths 21 to 29, so a value's range tells a style from a width;
    ''' pubLinTyp(8) covers indices up to 8.
    ''' </summary>
    Public Enum enumLINTYP
        solid = 1
        dashed
        dotted
        dashdot
        dashdotdot
        widedashed
        widedotted
        widedashdot
        width1 = 21
        width2
        width3
        width4
        width5
        width6
        width7
        width8
        width9
    End Enum
    ''' <summary>
    ''' Values run 0 to 14, matching the upper bound of pubAreaHatch.
    ''' </summary>
    Public Enum enumAREAHATCH
        noHatchSolid = 0
        linVertical
        linHorizontal
        linLeftDiag
        linRightDiag
        linCaroParallel
        linCaroDiagonal
        hatchMeadow
        hatchField
        hatchForest
        hatchBushes
        hatchFallow
        hatchMarsh
        hatchSteppe
        hatchDesert
    End Enum
    ''' <summary>
    ''' Horizontal and vertical alignment both use -1, 0 and 1, so right and top share -1 and left
    ''' and bottom share 1. Keep the two enums apart when storing them as Integer, as in alignhor
    ''' and alignver.
    ''' </summary>
    Public Enum enumALIGNHOR
        right = -1
        center
        left
    End Enum
    Public Enum enumALIGNVER
        top = -1
        middle
        bottom
    End Enum
    ''' <summary>
    ''' Values step from -4 to 4 with horizontal at 0, and the magnitude times 45 equals the angle
    ''' in the name; for example, right135 is 3 and left90 is -2.
    ''' </summary>
    Public Enum enumORIENTANGLE
        left180 = -4
        left135
        left90
        left45
        horizontal
        right45
        right90
        right135
        right180
    End Enum
    ''' <summary>
    ''' Members run 1 to 5, within the 0 to 5 index range of pubInterMethods in ModuleBaseData.
    ''' </summary>
    Public Enum enumINTERMETH
        METHnextnei = 1
        METHinvdist4
        METHinvdist9
        METHisqdist4
        METHisqdist9
    End Enum
    Public Enum enumDIGITIZER
        Off = 0
        Point
        Line
        Polyline
        Rectangle
        Area
        Text
        Delete
        MeasDistance
        MeasArea
    End Enum
    ''' <summary>
    ''' Shares member names with enumDIGITIZER but not all values: Area is 3 here and 5 there, and
    ''' Text is 0 here and 6 there, so integers from one enum cannot stand in for the other.
    ''' </summary>
    Public Enum enumGRAPHTYP
        Text = 0
        Point
        Line
        Area
    End Enum
    Public pubZOOMscale As Integer = 5
    Public pubEqualPoint As Integer = 5
    Public pubSizeColor As Integer = 100
    ''' <summary>
    ''' pubSizeColor is declared above, so its initializer runs first and these arrays get 101
    ''' entries, indices 0 to 100. Had it been declared after them, they would be sized from 0.
    ''' Later changes to pubSizeColor do not resize them.
    ''' </summary>
    Public pubColor(pubSizeColor) As String
    Public pubColors(pubSizeColor) As mgisRGB
    Public pubLinTyp(8) As String
    Public pubIconThema(10) As String
    Public pubIconIndex(10, 2) As Integer
    ''' <summary>
    ''' pubIconName, pubIconGeoSel and pubHatchName share the shape 100 rows by 3 columns.
    ''' </summary>
    Public pubIconName(99, 2) As String
    Public pubIconGeoDef(2, 8) As String
    Public pubIconGeoSel(99, 2) As Integer
    Public pubIconThemeCount As Integer
    Public pubAreaHatch(14) As String
    Public pubHatchName(99, 2) As String
    Public pubTextAlignHor(3) As String
    Public pubTextAlignVer(3) As String
    Public pubTextOrientAng(9) As String
    Public pubGraphTyp(3), pubGraphSign(3) As String
    Public pubGetActiveML As Boolean
    Public pubActiveColor, pubActivePSize, pubActiveLinTyp, pubActiveAreaHatch As Integer
    ''' <summary>
    ''' pubCountPoint and pubCountMultiPoint here are per-instance fields that hide the module-level
    ''' variables of the same names within this class's code.
    ''' </summary>
    Public Class mgisPLOTPOINTS
        Public activ As Boolean
        Public vis As Boolean
        Public ID As Long
        Public name As String
        Public x, y As Double
        Public col As Integer
        Public size As Integer
        Public layer As Integer
        Public attr As Long
        Public selected As Boolean
        Public pubCountPoint, pubCountMultiPoint As Long
        Sub New()
        End Sub
    End Class
    Public Class mgisPLOTLINES
        Public activ As Boolean
        Public vis As Boolean
        Public ID As Long
        Public name As String
        Public aID, eID As Long
        Public col As Integer
        Public ltyp As Integer
        Public layer As Integer
        Public attr As Long
        Public selected As Boolean
        Public pubCountLine As Long
        Public pubCountMultiLine, pubCountMultiLine2 As Long
        Sub New()
        End Sub
    End Class
    Public Class mgisPLOTAREAS
        Public activ As Boolean
        Public vis As Boolean
        Public ID As Long
        Public name As String
        Public pIDS() As Long
        Public lIDS() As Long
        Public col As Integer
        Public atyp As Integer
        Public layer As Integer
        Public attr As Long
        Public selected As Boolean
        Public pubCountArea As Long
        Public pubCountMultiArea, pubCountMultiArea2 As Long
        Sub New()
            ' Both arrays get the same upper bound, read from pubSizeIDref when the object is
            ' created.
            ReDim pIDS(pubSizeIDref), lIDS(pubSizeIDref)
        End Sub
    End Class
    Public Class mgisPLOTTEXTS
        Public activ As Boolean
        Public vis As Boolean
        Public ID As Long
        Public name As String
        Public x, y As Double
        Public col As Integer
        Public size As Integer
        Public layer As Integer
        Public inhalt As String
        Public alignhor As Integer
        Public alignver As Integer
        Public orient As Double
        Public scaleniv As Long
        Public pubCountText As Long
        Sub New()
        End Sub
    End Class
    ''' <summary>
    ''' Each instance owns three Long arrays, each with upper bound pubSizeIDref2.
    ''' </summary>
    Public Class mgisTOPOPOINTS
        Public pIDs() As Long
        Public lIDs() As Long
        Public aIDs() As Long
        Sub New()
            ReDim pIDs(pubSizeIDref2), lIDs(pubSizeIDref2), aIDs(pubSizeIDref2)
        End Sub
    End Class
    Public Class mgisTOPOLINES
        Public lIDs() As Long
        Public aIDs() As Long
        Sub New()
            ReDim lIDs(pubSizeIDref2), aIDs(pubSizeIDref2)
        End Sub
    End Class
    Public Class mgisTOPOAREAS
        Public aIDs() As Long
        Sub New()
            ReDim aIDs(pubSizeIDref2)
        End Sub
    End Class
    Public Structure mgisINDICES
        Public line, aID, eID As Long
    End Structure
    ''' <summary>
    ''' These shared counters are distinct from the same-named instance fields in the plot classes
    ''' and in mgisPLOTDATA.
    ''' </summary>
    Public pubCountPoint, pubCountLine, pubCountArea, pubCountText As Long
    Public pubCountData, pubCountSchema As Long
    Public pubCountMultiPoint, pubCountMultiLine, pubCountMultiLine2 As Long
    Public pubCountMultiArea, pubCountMultiArea2 As Long
End Module

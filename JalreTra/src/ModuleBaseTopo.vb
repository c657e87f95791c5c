''' <summary>
''' Declares routing, buffering and triangulation support: structures for start data, locations,
''' link matrices, Dijkstra working arrays, route totals and buffer results. It also declares enums
''' for connection classes, buffer relations and topology modes, and fixed-size global vertex and
''' triangle tables with their counters.
''' </summary>
Module ModuleBaseTopo
    Public Structure mgisTOPOstart
        Dim indexA, indexE As Long
        Dim nameA, nameE As String
        Dim K() As Double
        Dim L, Costs As Double
    End Structure
    Public Structure mgisTOPOlocations
        Dim num As Long
        Dim name() As String
        Dim x(), y(), xo() As Double
    End Structure
    Public Structure mgisTOPOlinks
        Dim num As Long
        Dim col As Integer
        Dim B(,) As Integer
        Dim C(,) As Long
        Dim W(,) As Double
    End Structure
    Public Structure mgisTOPOdijkstra
        Dim Oi() As Long
        Dim Om() As Long
        Dim S() As Double
        Dim F() As Double
        Dim N() As Double
        Dim T() As Double
    End Structure
    Public Structure mgisTOPOroute
        Dim numpoints As Long
        Dim wegsumme As Double
        Dim zeitsumme As Double
        Dim velomittel As Double
    End Structure
    Public Structure mgisTOPObuffer
        Dim index As Long
        Dim name As String
        Dim dist As Double
        Dim relation As String
        Dim pcount, lcount, acount As Long
        Dim pIDs() As Boolean
        Dim lIDs() As Boolean
        Dim aIDs() As Boolean
    End Structure
    ''' <summary>
    ''' Every member has an explicit value, so cf is 1 and v1 to v4 are 50, 70, 90 and 100, with no
    ''' implicit numbering.
    ''' </summary>
    Public Enum enumCONNCFG
        cf = 1
        v1 = 50
        v2 = 70
        v3 = 90
        v4 = 100
    End Enum
    Public Enum enumCONNB
        ClassOne = 1
        ClassTwo
        ClassThree
        ClassFour
    End Enum
    Public Enum enumPUFFREL
        RELmeet = 1
        RELcontain
    End Enum
    Public Enum enumTOPO
        TOPOOff = 0
        TOPORouting
        TOPOSpreading
        TOPOPntBuffer
        TOPOLinBuffer
    End Enum
    Public Structure mgisdVertex
        Dim x, y, z As Double
    End Structure
    ''' <summary>
    ''' Stores three Long fields and no coordinates; coordinates appear only in mgisdVertex.
    ''' </summary>
    Public Structure mgisdTriangle
        Dim vv0, vv1, vv2 As Long
    End Structure
    ''' <summary>
    ''' These sizes are declared before the tables, so their initializers run first: pubVertex gets
    ''' 1001 slots and pubTriangle 2001. Changing these sizes later does not resize the arrays.
    ''' </summary>
    Public pubSizeVertices As Long = 1000L
    Public pubSizeTriangles As Long = 2000L
    Public pubVertex(pubSizeVertices) As mgisdVertex
    Public pubTriangle(pubSizeTriangles) As mgisdTriangle
    Public pubCountVertices, pubCountTriangles As Long
    Public pubTopoDone As Boolean
    Public Structure mgisInCirc
        Dim value As Boolean
        Dim OK As Boolean
    End Structure
End Module

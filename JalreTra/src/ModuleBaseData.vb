''' <summary>
''' Declares shared data-layer types and globals: selection and schema-save records, and enums that
''' encode query comparison, query combination, query kind and attribute or text edit actions. It
''' also declares two classes whose arrays are sized from pubSizeData. Both classes read pubSizeData
''' only when constructed, so it must hold its final value before instances are created; changing it
''' later leaves existing arrays at their old size.
''' </summary>
Module ModuleBaseData
    Public Structure mgisSELECTPROPS
        Dim grtyp As Integer
        Dim ID As Long
        Dim name As String
        Dim boundary As mgisCSMATH
    End Structure
    Public Structure mgisSAVESCH
        Dim classID As Integer
        Dim done As Boolean
    End Structure
    ''' <summary>
    ''' Numbering starts at -3, so COMPless is -2, COMPequal is 0 and COMPdistinct is 4.
    ''' </summary>
    Public Enum enumQUERYCOMP
        COMPnotequ = -3
        COMPless
        COMPlequ
        COMPequal
        COMPgequ
        COMPgreater
        COMPlike
        COMPdistinct
    End Enum
    Public Enum enumQUERYCOMBINE
        ''' <summary>
        ''' COMBsingle is -2, COMB1st -1 and COMBoff 0, so only COMBand (1) and COMBor (2) are
        ''' positive.
        ''' </summary>
        COMBsingle = -2
        COMB1st
        COMBoff
        COMBand
        COMBor
    End Enum
    Public Enum enumQUERYTYPE
        QUERYoff
        QUERYgeom
        QUERYattr
    End Enum
    Public Enum enumDATA
        AttrOff
        AttrNew
        AttrChange
        AttrDelete
        AttrShow
        TextChange
        TextColor
        TextSize
        TextLayer
        TextAlign
        TextOrient
    End Enum
    Public Class mgisPLOTDATA
        Public activ As Boolean
        Public cls As Long
        Public attr() As String
        Public multi, multi2, clsnum As Long
        Public pubCountData As Long
        Sub New()
            ' With pubSizeData at 20 this makes 21 slots, indices 0 to 20.
            ReDim attr(pubSizeData)
        End Sub
    End Class
    Public Class mgisDATASCHEMA
        Public activ As Boolean
        Public grtyp As Integer
        Public ID As Long
        Public name As String
        Public aNames() As String
        Public bounded() As Boolean
        Public minBound() As String
        Public maxBound() As String
        Public pubCountSchema As Long
        Sub New()
            ' The four arrays get the same upper bound, so one index addresses the same attribute
            ' slot in each.
            ReDim aNames(pubSizeData)
            ReDim bounded(pubSizeData)
            ReDim minBound(pubSizeData)
            ReDim maxBound(pubSizeData)
        End Sub
    End Class
    Public pubSizeData As Long = 20L
    Public pubNumberOfNextPoints As Integer = 9
    Public pubInterMethods(5) As String
    Public pubThreesholdsLUT(255) As Int16
    Public pubNumContLinePnts As Int32 = 10000
    Public pubCalContourLines As Boolean
    Public pubCalContourLevels, pubPlotContourLevels As Boolean
    Public pubHeightGrid(,) As Int16
End Module

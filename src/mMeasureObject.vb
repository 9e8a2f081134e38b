' Holds shared, module-wide measurement state: enums for row mode, input kind and direction,
' two-slot collections and counters, and flag/point pairs for the sub-line angle and diagonal, all
' Public so any code can read or change them.
Namespace FreePhotomasterPro.NET
Module mMeasureObject

    Public Enum EnumMeasureRow
        MM_Single = 0
        MM_Double = 1
    End Enum
    Public Enum EnumMeasureInputInfoType
        MM_Kyori = 0
        MM_String = 1
    End Enum
    Public Enum EnumMeasureType
        MM_Horz = 0
        MM_Vert = 1
        MM_Diagonal = 2
    End Enum

    ''' <summary>
    ''' VB array bounds are inclusive, so each of these arrays has two elements, at indices 0 and 1;
    ''' each Hashtable slot stays Nothing until one is assigned.
    ''' </summary>
    Public colMeasure(1) As Hashtable
    Public MeasureNum(1) As Integer
    Public m_SubLineAngleMeasureType As EnumMeasureType
    Public m_FlagSubLineAngle1 As Boolean
    Public m_FlagSubLineAngle2 As Boolean
    Public m_SubLineAnglePoint1 As PointF
    Public m_SubLineAnglePoint2 As PointF

    Public m_FlagDiagonalAngle1 As Boolean
    Public m_FlagDiagonalAngle2 As Boolean
    Public m_DiagonalPoint1 As PointF
    Public m_DiagonalPoint2 As PointF

    ''' <summary>
    ''' Declared without bounds, so the array is Nothing until ReDim gives it a size.
    ''' </summary>
    Public m_FlagMeasureSelected() As Boolean

End Module
End Namespace

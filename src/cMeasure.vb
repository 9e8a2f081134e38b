' Stores a measurement's settings and the object numbers of its parts, without drawing anything
' itself. Scalar settings are plain properties with field-initializer defaults. Three growable
' lists sit behind indexed properties: the per-column texts with their staggered flags (length
' Col), the line object numbers (LineNum) and the arrow object numbers (ArrowNum). A list grows
' only when an index at or past its count is written, and a read assumes that index was written
' before, so callers fill a list by writing index 0, then 1, and so on. Only the arrow list can
' shrink by one member; the Delete subs empty a list whole.
Option Strict Off
Option Explicit On
Namespace FreePhotomasterPro.NET
''' <summary>
''' A measurement (寸法): its type and rows, the lines and arrows it is drawn with (by their object
''' numbers), the measured texts, and the style of the lines and the text. It belongs to no group
''' itself; its lines and arrows do.
''' </summary>
Class cMeasure

    ''' <summary>
    ''' The same fixed-text ClassName pattern as the other drawing classes; it never changes.
    ''' </summary>
    Private m_ClassName As String = "cMeasure"

    Public ReadOnly Property ClassName() As String
        Get
            Return m_ClassName
        End Get
    End Property

    ''' <summary>
    ''' Type and Row default to MM_Horz and MM_Single, and the setters accept any value of their
    ''' enums.
    ''' </summary>
    Private m_Type As mMeasureObject.EnumMeasureType = mMeasureObject.EnumMeasureType.MM_Horz
    Public Property Type() As mMeasureObject.EnumMeasureType
        Get
            Return m_Type
        End Get
        Set(ByVal Value As mMeasureObject.EnumMeasureType)
            m_Type = Value
        End Set
    End Property

    Private m_Row As mMeasureObject.EnumMeasureRow = mMeasureObject.EnumMeasureRow.MM_Single
    Public Property Row() As mMeasureObject.EnumMeasureRow
        Get
            Return m_Row
        End Get
        Set(ByVal Value As mMeasureObject.EnumMeasureRow)
            m_Row = Value
        End Set
    End Property

    Private m_LineColorIndex As Integer = 16
    Public Property LineColorIndex() As Integer
        Get
            Return m_LineColorIndex
        End Get
        Set(ByVal Value As Integer)
            m_LineColorIndex = Value
        End Set
    End Property

    Private m_LineWeightIndex As Integer = 3
    Public Property LineWeightIndex() As Integer
        Get
            Return m_LineWeightIndex
        End Get
        Set(ByVal Value As Integer)
            m_LineWeightIndex = Value
        End Set
    End Property

    ''' <summary>
    ''' PenStyle starts from mObjectCommon.InitPenStyle when the instance is created, and the setter
    ''' stores whatever it is handed.
    ''' </summary>
    Private m_PenStyle As mObjectCommon.cPenStyle = mObjectCommon.InitPenStyle
    Public Property PenStyle() As mObjectCommon.cPenStyle
        Get
            Return m_PenStyle
        End Get
        Set(ByVal Value As mObjectCommon.cPenStyle)
            m_PenStyle = Value
        End Set
    End Property

    ''' <summary>
    ''' Unlike cLineBalloon, both ends default to mm_Triangle and share the single ArrowHeadSize
    ''' below.
    ''' </summary>
    Private m_BeginArrowHeadStyle As mArrowObject.EnumArrowHeadStyle = mArrowObject.EnumArrowHeadStyle.mm_Triangle
    Public Property BeginArrowHeadStyle() As mArrowObject.EnumArrowHeadStyle
        Get
            Return m_BeginArrowHeadStyle
        End Get
        Set(ByVal Value As mArrowObject.EnumArrowHeadStyle)
            m_BeginArrowHeadStyle = Value
        End Set
    End Property

    Private m_EndArrowHeadStyle As mArrowObject.EnumArrowHeadStyle = mArrowObject.EnumArrowHeadStyle.mm_Triangle
    Public Property EndArrowHeadStyle() As mArrowObject.EnumArrowHeadStyle
        Get
            Return m_EndArrowHeadStyle
        End Get
        Set(ByVal Value As mArrowObject.EnumArrowHeadStyle)
            m_EndArrowHeadStyle = Value
        End Set
    End Property

    Private m_ArrowHeadSize As mArrowObject.EnumArrowHeadSize = mArrowObject.EnumArrowHeadSize.mm_Medium
    Public Property ArrowHeadSize() As mArrowObject.EnumArrowHeadSize
        Get
            Return m_ArrowHeadSize
        End Get
        Set(ByVal Value As mArrowObject.EnumArrowHeadSize)
            m_ArrowHeadSize = Value
        End Set
    End Property

    Private m_RectFontName As Integer = 2
    Public Property RectFontName() As Integer
        Get
            Return m_RectFontName
        End Get
        Set(ByVal Value As Integer)
            m_RectFontName = Value
        End Set
    End Property

    Private m_RectFontBold As Boolean = False
    Public Property RectFontBold() As Boolean
        Get
            Return m_RectFontBold
        End Get
        Set(ByVal Value As Boolean)
            m_RectFontBold = Value
        End Set
    End Property

    ''' <summary>
    ''' The font size is a Single here, unlike the Integer size in cLineBalloon.
    ''' </summary>
    Private m_RectFontSize As Single = 11
    Public Property RectFontSize() As Single
        Get
            Return m_RectFontSize
        End Get
        Set(ByVal Value As Single)
            m_RectFontSize = Value
        End Set
    End Property

    Private m_RectFontColorIndex As Integer = 16
    Public Property RectFontColorIndex() As Integer
        Get
            Return m_RectFontColorIndex
        End Get
        Set(ByVal Value As Integer)
            m_RectFontColorIndex = Value
        End Set
    End Property

    ''' <summary>
    ''' BackColorIndex starts at -1, unlike the other colour indexes, which start at 16.
    ''' </summary>
    Private m_BackColorIndex As Integer = -1
    Public Property BackColorIndex() As Integer
        Get
            Return m_BackColorIndex
        End Get
        Set(ByVal Value As Integer)
            m_BackColorIndex = Value
        End Set
    End Property

    ''' <summary>
    ''' RowLength and ExtendLength start at 0 and take any Single, including negatives.
    ''' </summary>
    Private m_RowLength As Single = 0
    Public Property RowLength() As Single
        Get
            Return m_RowLength
        End Get
        Set(ByVal Value As Single)
            m_RowLength = Value
        End Set
    End Property

    Private m_ExtendLength As Single = 0
    Public Property ExtendLength() As Single
        Get
            Return m_ExtendLength
        End Get
        Set(ByVal Value As Single)
            m_ExtendLength = Value
        End Set
    End Property

    Private m_FlagDrawMeasure As Boolean = True
    Public Property FlagDrawMeasure() As Boolean
        Get
            Return m_FlagDrawMeasure
        End Get
        Set(ByVal Value As Boolean)
            m_FlagDrawMeasure = Value
        End Set
    End Property

    ''' <summary>
    ''' Each Attach flag and its text below are stored separately: setting a text does not set its
    ''' flag, and clearing a flag keeps the text.
    ''' </summary>
    Private m_FlagAttachPreFirstLineText As Boolean = False
    Public Property FlagAttachPreFirstLineText() As Boolean
        Get
            Return m_FlagAttachPreFirstLineText
        End Get
        Set(ByVal Value As Boolean)
            m_FlagAttachPreFirstLineText = Value
        End Set
    End Property

    Private m_FlagAttachPostFirstLineText As Boolean = False
    Public Property FlagAttachPostFirstLineText() As Boolean
        Get
            Return m_FlagAttachPostFirstLineText
        End Get
        Set(ByVal Value As Boolean)
            m_FlagAttachPostFirstLineText = Value
        End Set
    End Property

    Private m_FlagAttachPreSecondLineText As Boolean = False
    Public Property FlagAttachPreSecondLineText() As Boolean
        Get
            Return m_FlagAttachPreSecondLineText
        End Get
        Set(ByVal Value As Boolean)
            m_FlagAttachPreSecondLineText = Value
        End Set
    End Property

    Private m_FlagAttachPostSecondLineText As Boolean = False
    Public Property FlagAttachPostSecondLineText() As Boolean
        Get
            Return m_FlagAttachPostSecondLineText
        End Get
        Set(ByVal Value As Boolean)
            m_FlagAttachPostSecondLineText = Value
        End Set
    End Property

    Private m_PreFirstLineText As String = String.Empty
    Public Property PreFirstLineText() As String
        Get
            Return m_PreFirstLineText
        End Get
        Set(ByVal Value As String)
            m_PreFirstLineText = Value
        End Set
    End Property

    Private m_PostFirstLineText As String = String.Empty
    Public Property PostFirstLineText() As String
        Get
            Return m_PostFirstLineText
        End Get
        Set(ByVal Value As String)
            m_PostFirstLineText = Value
        End Set
    End Property

    Private m_PreSecondLineText As String = String.Empty
    Public Property PreSecondLineText() As String
        Get
            Return m_PreSecondLineText
        End Get
        Set(ByVal Value As String)
            m_PreSecondLineText = Value
        End Set
    End Property

    Private m_PostSecondLineText As String = String.Empty
    Public Property PostSecondLineText() As String
        Get
            Return m_PostSecondLineText
        End Get
        Set(ByVal Value As String)
            m_PostSecondLineText = Value
        End Set
    End Property

    ''' <summary>
    ''' The angles are plain Singles with no normalising to a range.
    ''' </summary>
    Private m_Angle As Single = 0
    Public Property Angle() As Single
        Get
            Return m_Angle
        End Get
        Set(ByVal Value As Single)
            m_Angle = Value
        End Set
    End Property

    ''' <summary>
    ''' MeasureDecimal is only stored here; no rounding or formatting uses it in this class, and
    ''' strUpperMeasure is kept exactly as set.
    ''' </summary>
    Private m_MeasureDecimal As Integer = 2
    Public Property MeasureDecimal() As Integer
        Get
            Return m_MeasureDecimal
        End Get
        Set(ByVal Value As Integer)
            m_MeasureDecimal = Value
        End Set
    End Property

    Private m_strUpperMeasure As String = String.Empty
    Public Property strUpperMeasure() As String
        Get
            Return m_strUpperMeasure
        End Get
        Set(ByVal Value As String)
            m_strUpperMeasure = Value
        End Set
    End Property

    Private m_FlagMeasureInputInfoType As mMeasureObject.EnumMeasureInputInfoType = mMeasureObject.EnumMeasureInputInfoType.MM_Kyori
    Public Property FlagMeasureInputInfoType() As mMeasureObject.EnumMeasureInputInfoType
        Get
            Return m_FlagMeasureInputInfoType
        End Get
        Set(ByVal Value As mMeasureObject.EnumMeasureInputInfoType)
            m_FlagMeasureInputInfoType = Value
        End Set
    End Property

    Private m_SubLineAngle As Single = 0
    Public Property SubLineAngle() As Single
        Get
            Return m_SubLineAngle
        End Get
        Set(ByVal Value As Single)
            m_SubLineAngle = Value
        End Set
    End Property

    ''' <summary>
    ''' OldSubLineAngle is never copied from SubLineAngle inside this class; a caller must set it if
    ''' it is to hold the earlier value.
    ''' </summary>
    Private m_OldSubLineAngle As Single = 0
    Public Property OldSubLineAngle() As Single
        Get
            Return m_OldSubLineAngle
        End Get
        Set(ByVal Value As Single)
            m_OldSubLineAngle = Value
        End Set
    End Property

    ''' <summary>
    ''' The measurement texts, one per column (Col of them), and for each whether it is drawn on the
    ''' other side of its line (FlagStaggered). Point and Arrow are two names for the same texts;
    ''' writing one index past the end adds a column.
    ''' </summary>
    Private m_Point() As String
    ''' <summary>
    ''' GrowCol resizes this array together with m_Point, so both stay at Col entries.
    ''' </summary>
    Private m_FlagStaggered() As Boolean
    ''' <summary>
    ''' Col is one more than the highest column index written so far, or 0 before any write.
    ''' </summary>
    Private m_Col As Integer = 0

    Public ReadOnly Property Col() As Integer
        Get
            Return m_Col
        End Get
    End Property

    ''' <summary>
    ''' For example, with Col = 2, a write at index 4 resizes both arrays to indexes 0 through 4,
    ''' sets texts 2, 3 and 4 to String.Empty, and sets Col to 5. A write below Col changes nothing
    ''' here.
    ''' </summary>
    Private Sub GrowCol(ByVal Index As Integer)
        If Index >= m_Col Then
            ReDim Preserve m_Point(Index)
            ReDim Preserve m_FlagStaggered(Index)
            Dim i As Integer
            ' The loop starts at the old count, so existing texts are kept. The new staggered
            ' flags get Boolean's default False from ReDim.
            For i = m_Col To Index
                m_Point(i) = String.Empty
            Next i
            m_Col = Index + 1
        End If
    End Sub

    ''' <summary>
    ''' Default property, so obj(i) reads Point(i). Reading before any write throws
    ''' NullReferenceException because the array is still Nothing, and reading an index at or past
    ''' Col throws IndexOutOfRangeException.
    ''' </summary>
    Default Public Property Point(ByVal Index As Integer) As String
        Get
            Return m_Point(Index)
        End Get
        Set(ByVal Value As String)
            GrowCol(Index)
            m_Point(Index) = Value
        End Set
    End Property

    ''' <summary>
    ''' Arrow shares m_Point with Point, so writing Arrow(i) overwrites Point(i) and the reverse.
    ''' </summary>
    Public Property Arrow(ByVal Index As Integer) As String
        Get
            Return m_Point(Index)
        End Get
        Set(ByVal Value As String)
            GrowCol(Index)
            m_Point(Index) = Value
        End Set
    End Property

    ''' <summary>
    ''' Writing a staggered flag at a new index also adds an empty text at that index, because
    ''' GrowCol grows both arrays.
    ''' </summary>
    Public Property FlagStaggered(ByVal Index As Integer) As Boolean
        Get
            Return m_FlagStaggered(Index)
        End Get
        Set(ByVal Value As Boolean)
            GrowCol(Index)
            m_FlagStaggered(Index) = Value
        End Set
    End Property

    ''' <summary>
    ''' Object numbers of the lines (colLine) and arrows (colArrow) that make up this measurement.
    ''' Writing index LineNum (or ArrowNum) appends one; the Delete subs empty the lists.
    ''' </summary>
    Private m_LineObjNum() As Integer
    Private m_LineNum As Integer = 0
    Private m_ArrowObjNum() As Integer
    Private m_ArrowNum As Integer = 0

    Public ReadOnly Property LineNum() As Integer
        Get
            Return m_LineNum
        End Get
    End Property

    Public ReadOnly Property ArrowNum() As Integer
        Get
            Return m_ArrowNum
        End Get
    End Property

    ''' <summary>
    ''' Skipped indexes keep Integer's default 0. For example, with LineNum = 1, writing index 3
    ''' leaves entries 1 and 2 at 0 and sets LineNum to 4. Duplicates are not checked.
    ''' </summary>
    Public Property LineObjNum(ByVal Index As Integer) As Integer
        Get
            Return m_LineObjNum(Index)
        End Get
        Set(ByVal Value As Integer)
            ' An index below the count just overwrites that entry without resizing.
            If Index >= m_LineNum Then
                ReDim Preserve m_LineObjNum(Index)
                m_LineNum = Index + 1
            End If
            m_LineObjNum(Index) = Value
        End Set
    End Property

    ''' <summary>
    ''' ArrowObjNum follows the same grow-on-write rule as LineObjNum, with ArrowNum as its count.
    ''' </summary>
    Public Property ArrowObjNum(ByVal Index As Integer) As Integer
        Get
            Return m_ArrowObjNum(Index)
        End Get
        Set(ByVal Value As Integer)
            If Index >= m_ArrowNum Then
                ReDim Preserve m_ArrowObjNum(Index)
                m_ArrowNum = Index + 1
            End If
            m_ArrowObjNum(Index) = Value
        End Set
    End Property

    Public Sub DeleteLineObjNum()
        ' Erase leaves the array as Nothing, so reads throw until a write regrows it. ReDim
        ' Preserve in the setter accepts a Nothing array.
        Erase m_LineObjNum
        m_LineNum = 0
    End Sub

    Public Sub DeleteArrowObjNum()
        Erase m_ArrowObjNum
        m_ArrowNum = 0
    End Sub

    ''' <summary>
    ''' Takes arrow ObjNum out of the arrow list; the later entries move down by one. Nothing happens
    ''' when ObjNum is not in the list.
    ''' </summary>
    Public Sub RemoveArrowMember(ByVal ObjNum As Integer)
        ' pos stays -1 while ObjNum has not been found.
        Dim i, pos As Integer
        pos = -1
        ' Only the first matching entry is found and removed; a later duplicate stays in the list.
        For i = 0 To m_ArrowNum - 1
            If m_ArrowObjNum(i) = ObjNum Then
                pos = i
                Exit For
            End If
        Next i
        If pos = -1 Then Exit Sub
        ' For example, [5, 8, 9] with 8 removed shifts to [5, 9, 9]. The count drops to 2, and
        ' ReDim Preserve trims the array to [5, 9].
        For i = pos To m_ArrowNum - 2
            m_ArrowObjNum(i) = m_ArrowObjNum(i + 1)
        Next i
        m_ArrowNum = m_ArrowNum - 1
        ' Removing the last member erases the array, giving the same state as DeleteArrowObjNum.
        If m_ArrowNum = 0 Then
            Erase m_ArrowObjNum
        Else
            ReDim Preserve m_ArrowObjNum(m_ArrowNum - 1)
        End If
    End Sub

End Class
End Namespace

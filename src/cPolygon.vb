' Holds a free-form shape as a growable vertex list plus its bounding box, centre, rotation, fill,
' blend and arrow-head settings. Vertices live in m_Point with the count in m_NumPoint. Point,
' Vertex, Item, PX and PY all write through SetPointValue, so any write at or past the end grows
' both together. NumPoint and RemoveAtPoint are the only ways to shorten the list. The centre and
' box are plain stored values that nothing here recomputes when vertices change, so they must be
' refreshed after editing points.
Option Strict Off
Option Explicit On
Namespace FreePhotomasterPro.NET
''' <summary>
''' Property holder for a free-form shape (多角形): a closed polygon or an open polyline
''' (FreeFormType), drawn as straight segments, a curve or freehand (PolyLineType). The trim lasso
''' and trim polygon of the picture editors are held in this class too.
''' </summary>
Class cPolygon
    Inherits cDrawObject

    ''' <summary>
    ''' Fixed by its initialiser and only readable through ClassName.
    ''' </summary>
    Private m_ClassName As String = "cPolygon"

    Public ReadOnly Property ClassName() As String
        Get
            Return m_ClassName
        End Get
    End Property

    ''' <summary>
    ''' -1 is the starting fill index. Any integer is stored as given.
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

    Private m_FlagAlphaBlend As Boolean = False
    Public Property FlagAlphaBlend() As Boolean
        Get
            Return m_FlagAlphaBlend
        End Get
        Set(ByVal Value As Boolean)
            m_FlagAlphaBlend = Value
        End Set
    End Property

    ''' <summary>
    ''' Kept while FlagAlphaBlend is False, so the flag can be switched back on without losing the
    ''' last percentage, 60 on a new shape.
    ''' </summary>
    Private m_AlphaBlendPercent As Single = 60
    Public Property AlphaBlendPercent() As Single
        Get
            Return m_AlphaBlendPercent
        End Get
        Set(ByVal Value As Single)
            m_AlphaBlendPercent = Value
        End Set
    End Property

    ''' <summary>
    ''' A new object is a polygon with line type mm_None until these are set. Both are stored as
    ''' given, with no check against each other.
    ''' </summary>
    Private m_FreeFormType As mPolygonObject.EnumFreeFormType = mPolygonObject.EnumFreeFormType.mm_Polygon
    Public Property FreeFormType() As mPolygonObject.EnumFreeFormType
        Get
            Return m_FreeFormType
        End Get
        Set(ByVal Value As mPolygonObject.EnumFreeFormType)
            m_FreeFormType = Value
        End Set
    End Property

    Private m_PolyLineType As mPolygonObject.EnumPolyLineType = mPolygonObject.EnumPolyLineType.mm_None
    Public Property PolyLineType() As mPolygonObject.EnumPolyLineType
        Get
            Return m_PolyLineType
        End Get
        Set(ByVal Value As mPolygonObject.EnumPolyLineType)
            m_PolyLineType = Value
        End Set
    End Property

    ''' <summary>
    ''' Arrow heads are stored for both ends whatever FreeFormType is, starting as no head at medium
    ''' size.
    ''' </summary>
    Private m_BeginArrowHeadStyle As mArrowObject.EnumArrowHeadStyle = mArrowObject.EnumArrowHeadStyle.mm_None
    Public Property BeginArrowHeadStyle() As mArrowObject.EnumArrowHeadStyle
        Get
            Return m_BeginArrowHeadStyle
        End Get
        Set(ByVal Value As mArrowObject.EnumArrowHeadStyle)
            m_BeginArrowHeadStyle = Value
        End Set
    End Property

    Private m_BeginArrowHeadSize As mArrowObject.EnumArrowHeadSize = mArrowObject.EnumArrowHeadSize.mm_Medium
    Public Property BeginArrowHeadSize() As mArrowObject.EnumArrowHeadSize
        Get
            Return m_BeginArrowHeadSize
        End Get
        Set(ByVal Value As mArrowObject.EnumArrowHeadSize)
            m_BeginArrowHeadSize = Value
        End Set
    End Property

    Private m_EndArrowHeadStyle As mArrowObject.EnumArrowHeadStyle = mArrowObject.EnumArrowHeadStyle.mm_None
    Public Property EndArrowHeadStyle() As mArrowObject.EnumArrowHeadStyle
        Get
            Return m_EndArrowHeadStyle
        End Get
        Set(ByVal Value As mArrowObject.EnumArrowHeadStyle)
            m_EndArrowHeadStyle = Value
        End Set
    End Property

    Private m_EndArrowHeadSize As mArrowObject.EnumArrowHeadSize = mArrowObject.EnumArrowHeadSize.mm_Medium
    Public Property EndArrowHeadSize() As mArrowObject.EnumArrowHeadSize
        Get
            Return m_EndArrowHeadSize
        End Get
        Set(ByVal Value As mArrowObject.EnumArrowHeadSize)
            m_EndArrowHeadSize = Value
        End Set
    End Property

    ''' <summary>
    ''' Stored independently of FreeFormType. Nothing here makes the two agree.
    ''' </summary>
    Private m_FlagClosedCurve As Boolean = False
    Public Property FlagClosedCurve() As Boolean
        Get
            Return m_FlagClosedCurve
        End Get
        Set(ByVal Value As Boolean)
            m_FlagClosedCurve = Value
        End Set
    End Property

    ''' <summary>
    ''' Stored in whatever unit callers use. The setter does not wrap or clamp it.
    ''' </summary>
    Private m_rotation As Single = 0
    Public Property rotation() As Single
        Get
            Return m_rotation
        End Get
        Set(ByVal Value As Single)
            m_rotation = Value
        End Set
    End Property

    ''' <summary>
    ''' The vertices, 0 to NumPoint - 1. Point, Vertex and Item are three names for the same list.
    ''' Writing one index past the end appends a vertex, so a shape is built by writing
    ''' Point(NumPoint) for each new point.
    ''' </summary>
    Private m_Point() As mPolygonObject.Vector2f
    ''' <summary>
    ''' Must equal the array length whenever the array exists. The NumPoint setter and SetPointValue
    ''' are the only places that change either one, and they change both together.
    ''' </summary>
    Private m_NumPoint As Integer = 0

    ''' <summary>
    ''' Setting the count keeps the first points and drops the rest (or pads with (0, 0)).
    ''' </summary>
    Public Property NumPoint() As Integer
        Get
            Return m_NumPoint
        End Get
        Set(ByVal Value As Integer)
            ' A negative count is treated as 0 rather than being passed to ReDim.
            If Value < 0 Then Value = 0
            If Value = 0 Then
                ' Erase leaves no array at all. The next write through SetPointValue re-creates
                ' it, because ReDim Preserve accepts an unallocated array.
                Erase m_Point
            Else
                ' Keeps elements 0 to Value - 1. Shrinking from 5 to 3 drops points 3 and 4;
                ' growing adds default entries at the end.
                ReDim Preserve m_Point(Value - 1)
            End If
            m_NumPoint = Value
        End Set
    End Property

    ''' <summary>
    ''' Writing further past the end than one index also works and leaves default points in the gap.
    ''' With 3 points, writing index 5 gives 6 points, with 3 and 4 left at their default. A
    ''' negative Index is not at or above m_NumPoint, so it goes straight to the array access.
    ''' </summary>
    Private Sub SetPointValue(ByVal Index As Integer, ByVal Value As mPolygonObject.Vector2f)
        If Index >= m_NumPoint Then
            ReDim Preserve m_Point(Index)
            m_NumPoint = Index + 1
        End If
        m_Point(Index) = Value
    End Sub

    ''' <summary>
    ''' Reads never grow the list. Only the setters of these indexed properties extend it.
    ''' </summary>
    Public Property Point(ByVal Index As Integer) As mPolygonObject.Vector2f
        Get
            Return m_Point(Index)
        End Get
        Set(ByVal Value As mPolygonObject.Vector2f)
            SetPointValue(Index, Value)
        End Set
    End Property

    Public Property Vertex(ByVal Index As Integer) As mPolygonObject.Vector2f
        Get
            Return m_Point(Index)
        End Get
        Set(ByVal Value As mPolygonObject.Vector2f)
            SetPointValue(Index, Value)
        End Set
    End Property

    Default Public Property Item(ByVal Index As Integer) As mPolygonObject.Vector2f
        Get
            Return m_Point(Index)
        End Get
        Set(ByVal Value As mPolygonObject.Vector2f)
            SetPointValue(Index, Value)
        End Set
    End Property

    ''' <summary>
    ''' The getter reads one coordinate of an existing vertex, so Index must be below NumPoint.
    ''' </summary>
    Public Property PX(ByVal Index As Integer) As Single
        Get
            Return m_Point(Index).x
        End Get
        Set(ByVal Value As Single)
            Dim p As mPolygonObject.Vector2f
            ' An existing vertex is copied first so the other coordinate survives. A new index
            ' starts from an unset Vector2f. PX(n) = a followed by PY(n) = b therefore builds one
            ' vertex (a, b): the first call appends it, and the second finds n < NumPoint and
            ' keeps a.
            If Index < m_NumPoint Then p = m_Point(Index)
            p.x = Value
            SetPointValue(Index, p)
        End Set
    End Property

    Public Property PY(ByVal Index As Integer) As Single
        Get
            Return m_Point(Index).y
        End Get
        Set(ByVal Value As Single)
            Dim p As mPolygonObject.Vector2f
            If Index < m_NumPoint Then p = m_Point(Index)
            p.y = Value
            SetPointValue(Index, p)
        End Set
    End Property

    ''' <summary>
    ''' Removes vertex Index and moves the later ones down by one.
    ''' </summary>
    Public Sub RemoveAtPoint(ByVal Index As Integer)
        Dim i As Integer
        ' An out-of-range index changes nothing and raises no error.
        If Index < 0 Or Index >= m_NumPoint Then Exit Sub
        ' Shifts each later point down one slot. With 4 points, removing index 1 copies 2 into 1
        ' and 3 into 2, leaving the old last point duplicated in slot 3.
        For i = Index To m_NumPoint - 2
            m_Point(i) = m_Point(i + 1)
        Next i
        ' Going through the NumPoint property rather than the field also trims the duplicate last
        ' slot. Removing the only point erases the array.
        NumPoint = m_NumPoint - 1
    End Sub

    ''' <summary>
    ''' Bounding box (top-left and bottom-right) and centre, as set by mPolygonObject.CalcBoundingBox
    ''' and CalcCenter; rotation turns the shape about Center.
    ''' </summary>
    Private m_Center As mPolygonObject.Vector2f
    ''' <summary>
    ''' Rect_tl and Rect_br are independent stored values; this class never orders them or checks
    ''' them against the vertices.
    ''' </summary>
    Private m_Rect_tl As mPolygonObject.Vector2f
    Private m_Rect_br As mPolygonObject.Vector2f

    Public Property Center() As mPolygonObject.Vector2f
        Get
            Return m_Center
        End Get
        Set(ByVal Value As mPolygonObject.Vector2f)
            m_Center = Value
        End Set
    End Property
    ''' <summary>
    ''' These component setters write into the field itself, so changing X leaves Y as it was.
    ''' </summary>
    Public Property CenterX() As Single
        Get
            Return m_Center.x
        End Get
        Set(ByVal Value As Single)
            m_Center.x = Value
        End Set
    End Property
    Public Property CenterY() As Single
        Get
            Return m_Center.y
        End Get
        Set(ByVal Value As Single)
            m_Center.y = Value
        End Set
    End Property
    Public Property Rect_tl() As mPolygonObject.Vector2f
        Get
            Return m_Rect_tl
        End Get
        Set(ByVal Value As mPolygonObject.Vector2f)
            m_Rect_tl = Value
        End Set
    End Property
    Public Property Rect_tlX() As Single
        Get
            Return m_Rect_tl.x
        End Get
        Set(ByVal Value As Single)
            m_Rect_tl.x = Value
        End Set
    End Property
    Public Property Rect_tlY() As Single
        Get
            Return m_Rect_tl.y
        End Get
        Set(ByVal Value As Single)
            m_Rect_tl.y = Value
        End Set
    End Property
    Public Property Rect_br() As mPolygonObject.Vector2f
        Get
            Return m_Rect_br
        End Get
        Set(ByVal Value As mPolygonObject.Vector2f)
            m_Rect_br = Value
        End Set
    End Property
    Public Property Rect_brX() As Single
        Get
            Return m_Rect_br.x
        End Get
        Set(ByVal Value As Single)
            m_Rect_br.x = Value
        End Set
    End Property
    Public Property Rect_brY() As Single
        Get
            Return m_Rect_br.y
        End Get
        Set(ByVal Value As Single)
            m_Rect_br.y = Value
        End Set
    End Property

End Class
End Namespace

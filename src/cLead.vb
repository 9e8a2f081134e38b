' Holds the settings of a slanted label with a leader line and works out the area it covers on the
' page. GetTextRectF measures the text with GDI+ in the label's font and lays the unrotated text
' box at the scaled end point. Bounds merges both line endpoints with the text corners from
' mLeadObject.GetLeadTextCorners into one rectangle, which PL, pT, pW and pH expose. The remaining
' properties only store values, with defaults set where each field is declared.
Option Strict Off
Option Explicit On
Namespace FreePhotomasterPro.NET
''' <summary>
''' A slanted label (傾斜文字) with a leader line: the leader runs from (PX1, PY1) to (PX2, PY2),
''' where the text starts and runs at Angle degrees. W1, W2 and T are the text box margins.
''' </summary>
Class cLead
    Inherits cDrawObject

    ''' <summary>
    ''' Fixed text with no setter, so every instance reports the same class name.
    ''' </summary>
    Private m_ClassName As String = "cLead"

    Public ReadOnly Property ClassName() As String
        Get
            Return m_ClassName
        End Get
    End Property

    Private m_PX1 As Single
    Public Property PX1() As Single
        Get
            Return m_PX1
        End Get
        Set(ByVal Value As Single)
            m_PX1 = Value
        End Set
    End Property

    Private m_PY1 As Single
    Public Property PY1() As Single
        Get
            Return m_PY1
        End Get
        Set(ByVal Value As Single)
            m_PY1 = Value
        End Set
    End Property

    ''' <summary>
    ''' PX2 and PY2 also anchor GetTextRectF, so changing them moves the text box along with the
    ''' line's end.
    ''' </summary>
    Private m_PX2 As Single
    Public Property PX2() As Single
        Get
            Return m_PX2
        End Get
        Set(ByVal Value As Single)
            m_PX2 = Value
        End Set
    End Property

    Private m_PY2 As Single
    Public Property PY2() As Single
        Get
            Return m_PY2
        End Get
        Set(ByVal Value As Single)
            m_PY2 = Value
        End Set
    End Property

    ' The box round the label (left, top, width, height): its leader line and its text box, turned
    ' at Angle about the text start (a label without its line is its text box alone).
    ' CommentInfo.IsObjectInPicRect tests it against the picture's rectangle as it does a text box's
    ' PL/pT/pW/pH.
    Private Function Bounds() As RectangleF
        ' The rectangle starts as the box of the two endpoints, so it is correct whichever end
        ' lies further left or higher, and it still covers the line if no corners come back.
        Dim l As Single = Math.Min(m_PX1, m_PX2), t As Single = Math.Min(m_PY1, m_PY2)
        Dim r As Single = Math.Max(m_PX1, m_PX2), b As Single = Math.Max(m_PY1, m_PY2)
        ' Each corner point can only widen the rectangle. For example, a line from (10, 40) to
        ' (30, 20) gives l=10, t=20, r=30, b=40, and a corner at (80, 15) then moves r to 80 and t
        ' to 15.
        For Each p As PointF In mLeadObject.GetLeadTextCorners(Me, 1, 0, 0)
            l = Math.Min(l, p.X) : t = Math.Min(t, p.Y)
            r = Math.Max(r, p.X) : b = Math.Max(b, p.Y)
        Next
        ' FromLTRB takes edges rather than a size, so the width and height come out as r - l and b
        ' - t, which the Min/Max steps keep non-negative.
        Return RectangleF.FromLTRB(l, t, r, b)
    End Function

    ''' <summary>
    ''' PL, pT, pW and pH each call Bounds afresh, so each read measures the text again; they are
    ''' read-only, so the label is moved through PX1 to PY2 instead.
    ''' </summary>
    Public ReadOnly Property PL() As Single
        Get
            Return Bounds().Left
        End Get
    End Property

    Public ReadOnly Property pT() As Single
        Get
            Return Bounds().Top
        End Get
    End Property

    Public ReadOnly Property pW() As Single
        Get
            Return Bounds().Width
        End Get
    End Property

    Public ReadOnly Property pH() As Single
        Get
            Return Bounds().Height
        End Get
    End Property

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
    ''' W1 and W2 default to 2 points each and T to 0; GetTextRectF turns them into pixels with
    ''' CPointToPixelX/Y and Scale.
    ''' </summary>
    Private m_W1 As Single = 2
    Public Property W1() As Single
        Get
            Return m_W1
        End Get
        Set(ByVal Value As Single)
            m_W1 = Value
        End Set
    End Property

    Private m_W2 As Single = 2
    Public Property W2() As Single
        Get
            Return m_W2
        End Get
        Set(ByVal Value As Single)
            m_W2 = Value
        End Set
    End Property

    Private m_T As Single = 0
    Public Property T() As Single
        Get
            Return m_T
        End Get
        Set(ByVal Value As Single)
            m_T = Value
        End Set
    End Property

    Private m_BackColorIndex As Integer = -1
    Public Property BackColorIndex() As Integer
        Get
            Return m_BackColorIndex
        End Get
        Set(ByVal Value As Integer)
            m_BackColorIndex = Value
        End Set
    End Property

    Private m_strText As String = String.Empty
    Public Property strText() As String
        Get
            Return m_strText
        End Get
        Set(ByVal Value As String)
            m_strText = Value
        End Set
    End Property

    ''' <summary>
    ''' An index that GetTextRectF turns into a font name through GetFontNameArray, not a font name
    ''' itself.
    ''' </summary>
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

    Private m_RectAlignH As mObjectCommon.nAlignH = mObjectCommon.nAlignH.mm_hLeft
    Public Property RectAlignH() As mObjectCommon.nAlignH
        Get
            Return m_RectAlignH
        End Get
        Set(ByVal Value As mObjectCommon.nAlignH)
            m_RectAlignH = Value
        End Set
    End Property

    Private m_RectAlignV As mObjectCommon.nAlignV = mObjectCommon.nAlignV.mm_vCenter
    Public Property RectAlignV() As mObjectCommon.nAlignV
        Get
            Return m_RectAlignV
        End Get
        Set(ByVal Value As mObjectCommon.nAlignV)
            m_RectAlignV = Value
        End Set
    End Property

    Private m_RectULine As Boolean = False
    Public Property RectULine() As Boolean
        Get
            Return m_RectULine
        End Get
        Set(ByVal Value As Boolean)
            m_RectULine = Value
        End Set
    End Property

    Private m_AutoSize As Boolean = True
    Public Property AutoSize() As Boolean
        Get
            Return m_AutoSize
        End Get
        Set(ByVal Value As Boolean)
            m_AutoSize = Value
        End Set
    End Property

    Private m_Orientation As mYokoTextBoxObject.EnumOrientation = mYokoTextBoxObject.EnumOrientation.mm_Horizontal
    Public Property Orientation() As mYokoTextBoxObject.EnumOrientation
        Get
            Return m_Orientation
        End Get
        Set(ByVal Value As mYokoTextBoxObject.EnumOrientation)
            m_Orientation = Value
        End Set
    End Property

    ''' <summary>
    ''' With the begin head a triangle and the end head none, a new label has an arrowhead at its
    ''' begin end only.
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

    Private m_FlagLineShow As Boolean = True
    Public Property FlagLineShow() As Boolean
        Get
            Return m_FlagLineShow
        End Get
        Set(ByVal Value As Boolean)
            m_FlagLineShow = Value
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
    ''' Kept apart from FlagAlphaBlend, so turning the flag off and on again keeps the percentage.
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
    ''' The rectangle of the text, unrotated, in page units multiplied by Scale. The text starts at
    ''' the end point (PX2, PY2) and runs along the angle; W1 and W2 are the gaps (in points) before
    ''' and after it and T the gap above and below, so the box is W1 + text width + W2 wide and
    ''' the text height + 2 T high, centred on PY2.
    ''' </summary>
    Public Function GetTextRectF(ByVal Scale As Single) As RectangleF
        Dim sz As SizeF
        Dim strFontName As String
        ' Bold and underline are combined with Or, so both can apply at once; both take part in
        ' the measuring below.
        Dim fs As FontStyle = FontStyle.Regular
        If m_RectFontBold Then fs = fs Or FontStyle.Bold
        If m_RectULine Then fs = fs Or FontStyle.Underline
        strFontName = GetFontNameArray(m_RectFontName)
        ' The point size is scaled with the page, and a size of 0 or less is raised to 1 because a
        ' GDI+ Font cannot be built with such a size.
        Dim fSize As Single = m_RectFontSize * Scale
        If fSize <= 0 Then fSize = 1
        ' A 1x1 bitmap provides a Graphics only for measuring; PageUnit Pixel makes MeasureString
        ' return pixels even though the font size is given in points.
        Using bmp As New Bitmap(1, 1)
            Using g As Graphics = Graphics.FromImage(bmp)
                g.PageUnit = GraphicsUnit.Pixel
                Using f As New Font(strFontName, fSize, fs, GraphicsUnit.Point)
                    Dim s As String = m_strText
                    ' Empty text is measured as one space, so the box keeps a line's height
                    ' instead of collapsing to zero.
                    If s = String.Empty Then s = " "
                    ' GenericTypographic measures without the padding GDI+ normally adds around a
                    ' string, so W1 and W2 are the only side gaps.
                    sz = g.MeasureString(s, f, New PointF(0, 0), StringFormat.GenericTypographic)
                    ' The height is raised to at least the font's line height, so a line of small
                    ' characters gets no shorter box.
                    If sz.Height < f.GetHeight(g) Then sz.Height = f.GetHeight(g)
                End Using
            End Using
        End Using
        Dim w1 As Single = m_W1 * Scale * CPointToPixelX
        Dim w2 As Single = m_W2 * Scale * CPointToPixelX
        Dim t As Single = m_T * Scale * CPointToPixelY
        Dim x As Single = m_PX2 * Scale
        Dim y As Single = m_PY2 * Scale
        ' With Scale 1, T 0, PY2 100 and a 50x16 pixel text, the top is 100 - 8 - 0 = 92 and the
        ' height 16, while the width is 50 plus both converted margins.
        Return New RectangleF(x, y - sz.Height / 2 - t, w1 + sz.Width + w2, sz.Height + 2 * t)
    End Function

End Class
End Namespace

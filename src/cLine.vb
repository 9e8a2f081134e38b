' Stores the settings of one straight line: its two endpoints, an arrowhead style and size for
' each end, a link to a measurement object, and the font and colour settings of an attached text.
' The class only holds values; each property reads or writes its field with no checks, and the
' defaults are set where the fields are declared.
Option Strict Off
Option Explicit On
Namespace FreePhotomasterPro.NET
''' <summary>
''' Property holder for a straight line or an arrow (矢印 and 補助線 share it). A line that belongs to
''' a measurement (寸法) records the measurement's object number and the font of its text.
''' </summary>
Class cLine
    Inherits cDrawObject

    ''' <summary>
    ''' Fixed text with no setter, so every instance reports the same class name.
    ''' </summary>
    Private m_ClassName As String = "cLine"

    Public ReadOnly Property ClassName() As String
        Get
            Return m_ClassName
        End Get
    End Property

    ''' <summary>
    ''' PX1 and PY1 are the first endpoint and PX2 and PY2 the second; they are stored as given,
    ''' with no ordering between the ends.
    ''' </summary>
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

    ''' <summary>
    ''' Both arrowhead styles default to mm_None, so a new instance is a plain line until a style is
    ''' set, unlike cLead, whose begin head defaults to a triangle.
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
    ''' FlagMeasured and MeasureObjNum are stored separately and nothing here ties one to the other,
    ''' so code that sets one has to keep the other consistent itself.
    ''' </summary>
    Private m_FlagMeasured As Boolean = False
    Public Property FlagMeasured() As Boolean
        Get
            Return m_FlagMeasured
        End Get
        Set(ByVal Value As Boolean)
            m_FlagMeasured = Value
        End Set
    End Property

    Private m_MeasureObjNum As Integer = 0
    Public Property MeasureObjNum() As Integer
        Get
            Return m_MeasureObjNum
        End Get
        Set(ByVal Value As Integer)
            m_MeasureObjNum = Value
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

    ''' <summary>
    ''' An Integer index rather than a name, with the same default of 2 as cLead.RectFontName, which
    ''' cLead resolves through GetFontNameArray.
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

    ''' <summary>
    ''' The size defaults to 11; unlike cLead.GetTextRectF, nothing here raises a zero or negative
    ''' value, so any floor has to be applied where the font is built.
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
    ''' Defaults to False, so an attached text box stays hidden until this flag is set.
    ''' </summary>
    Private m_FlagTextBoxShow As Boolean = False
    Public Property FlagTextBoxShow() As Boolean
        Get
            Return m_FlagTextBoxShow
        End Get
        Set(ByVal Value As Boolean)
            m_FlagTextBoxShow = Value
        End Set
    End Property

End Class
End Namespace

' Holds one line callout's settings as plain properties on top of cDrawObject, with no drawing or
' computing of its own. Each getter returns its backing field and each setter stores the value
' unchanged, with no range checks or side effects. The field initializers set the defaults, so a
' new instance has no arrow heads at either end, medium head sizes, horizontal text centred both
' ways, no alpha blending and an empty text.
Option Strict Off
Option Explicit On
Namespace FreePhotomasterPro.NET
''' <summary>
''' Property holder for a line callout (線吹き出し): the text box (PL, pt, pW, pH), the leader's
''' start point (JointStartX/Y) and its bend point (JointMiddleX/Y), arrow heads, text settings and
''' group membership.
''' </summary>
Class cLineBalloon
    Inherits cDrawObject

    ''' <summary>
    ''' ClassName reports this fixed text for every instance, and nothing in the class changes it.
    ''' </summary>
    Private m_ClassName As String = "cLineBalloon"

    Public ReadOnly Property ClassName() As String
        Get
            Return m_ClassName
        End Get
    End Property

    ''' <summary>
    ''' PL, pt, pW and pH are independent Singles. Setting one never adjusts another, and none is
    ''' kept non-negative or inside any bounds.
    ''' </summary>
    Private m_PL As Single
    Public Property PL() As Single
        Get
            Return m_PL
        End Get
        Set(ByVal Value As Single)
            m_PL = Value
        End Set
    End Property

    Private m_pT As Single
    Public Property pt() As Single
        Get
            Return m_pT
        End Get
        Set(ByVal Value As Single)
            m_pT = Value
        End Set
    End Property

    Private m_pW As Single
    Public Property pW() As Single
        Get
            Return m_pW
        End Get
        Set(ByVal Value As Single)
            m_pW = Value
        End Set
    End Property

    Private m_pH As Single
    Public Property pH() As Single
        Get
            Return m_pH
        End Get
        Set(ByVal Value As Single)
            m_pH = Value
        End Set
    End Property

    ''' <summary>
    ''' Colours and the font name are kept as Integer indexes rather than Color or Font objects, and
    ''' this class never resolves them.
    ''' </summary>
    Private m_BackColorIndex As Integer = 39
    Public Property BackColorIndex() As Integer
        Get
            Return m_BackColorIndex
        End Get
        Set(ByVal Value As Integer)
            m_BackColorIndex = Value
        End Set
    End Property

    ''' <summary>
    ''' Each end of the leader has its own style and size pair, so the two ends can differ.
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
    ''' The leader's points are separate X and Y Singles with no link to the box, so changing PL or
    ''' pt leaves JointStartX/Y and JointMiddleX/Y where they were.
    ''' </summary>
    Private m_JointMiddleX As Single
    Public Property JointMiddleX() As Single
        Get
            Return m_JointMiddleX
        End Get
        Set(ByVal Value As Single)
            m_JointMiddleX = Value
        End Set
    End Property

    Private m_JointMiddleY As Single
    Public Property JointMiddleY() As Single
        Get
            Return m_JointMiddleY
        End Get
        Set(ByVal Value As Single)
            m_JointMiddleY = Value
        End Set
    End Property

    Private m_JointStartX As Single
    Public Property JointStartX() As Single
        Get
            Return m_JointStartX
        End Get
        Set(ByVal Value As Single)
            m_JointStartX = Value
        End Set
    End Property

    Private m_JointStartY As Single
    Public Property JointStartY() As Single
        Get
            Return m_JointStartY
        End Get
        Set(ByVal Value As Single)
            m_JointStartY = Value
        End Set
    End Property

    ''' <summary>
    ''' strText starts as String.Empty, so a new instance reads as an empty string rather than
    ''' Nothing; the setter can still store Nothing.
    ''' </summary>
    Private m_strText As String = String.Empty
    Public Property strText() As String
        Get
            Return m_strText
        End Get
        Set(ByVal Value As String)
            m_strText = Value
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
    ''' RectFontSize is an Integer here, so a fractional size is truncated by whoever converts it
    ''' in; cMeasure keeps its font size as a Single.
    ''' </summary>
    Private m_RectFontSize As Integer = 11
    Public Property RectFontSize() As Integer
        Get
            Return m_RectFontSize
        End Get
        Set(ByVal Value As Integer)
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

    Private m_RectAlignH As mObjectCommon.nAlignH = mObjectCommon.nAlignH.mm_Center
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

    ''' <summary>
    ''' AutoSize is only a stored flag; nothing here recomputes pW or pH when it is True.
    ''' </summary>
    Private m_AutoSize As Boolean = False
    Public Property AutoSize() As Boolean
        Get
            Return m_AutoSize
        End Get
        Set(ByVal Value As Boolean)
            m_AutoSize = Value
        End Set
    End Property

    ''' <summary>
    ''' Orientation is stored alone; switching it does not swap pW and pH.
    ''' </summary>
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
    ''' FlagAlphaBlend and AlphaBlendPercent are stored independently, so the percentage keeps its
    ''' value while blending is off.
    ''' </summary>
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
    ''' The percentage is a Single with no clamp, so values below 0 or above 100 are kept as given.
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

End Class
End Namespace

' Keeps a rectangle's settings as separate private fields, each behind a plain getter and setter,
' on top of what cDrawObject inherits. No setter checks, clamps or links values, so a negative
' coordinate, an out-of-range index or an alpha percent over 100 is stored as given, and any range
' handling falls to the code that reads these objects. Apart from ClassName, each field whose name
' cTextBox also uses starts with the same value in both classes.
Option Strict Off
Option Explicit On
Namespace FreePhotomasterPro.NET
''' <summary>
''' Property holder for a rectangle drawing object; the three bracket kinds (大括弧, 中括弧, 左大括弧)
''' use it too. It covers geometry, line and fill settings, text settings and membership in object
''' groups.
''' </summary>
Class cRect
    Inherits cDrawObject

    ''' <summary>
    ''' The fixed value "cRect" differs from cTextBox's "cTextBox", so this string tells the two
    ''' kinds apart; there is no setter to change it.
    ''' </summary>
    Private m_ClassName As String = "cRect"

    Public ReadOnly Property ClassName() As String
        Get
            Return m_ClassName
        End Get
    End Property

    ''' <summary>
    ''' PX1/PY1 and PX2/PY2 are two independent X/Y pairs: nothing here orders them, so PX1 may
    ''' exceed PX2 and a difference such as PX2 - PX1 can come out negative.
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

    Private m_TX2 As Single
    Public Property TX2() As Single
        Get
            Return m_TX2
        End Get
        Set(ByVal Value As Single)
            m_TX2 = Value
        End Set
    End Property

    ''' <summary>
    ''' Holds an index, not a colour value; a new object starts at 39 and the setter accepts any
    ''' Integer.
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
    ''' Starts False and, like every flag in this class, changes no other field when set.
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

    ''' <summary>
    ''' Starts as String.Empty, so a new object reads back an empty string rather than Nothing; the
    ''' setter still stores Nothing if given it.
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

    ''' <summary>
    ''' The value is an Integer, starting at 2, not text.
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
    ''' Size starts at 11 and the colour index at 16; neither setter checks the range.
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

    ''' <summary>
    ''' Both alignments start centred, horizontally with mm_Center and vertically with mm_vCenter.
    ''' </summary>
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
    ''' The enum comes from mYokoTextBoxObject, the same type cTextBox uses, and starts as
    ''' mm_Horizontal.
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
    ''' Kept at 60 even while FlagAlphaBlend is False, so the last percent is still there when the
    ''' flag is turned on; values outside 0 to 100 are not refused.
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
    ''' Setting this flag does not touch PX1, PY1, PX2 or PY2; they stay as stored.
    ''' </summary>
    Private m_FlagSameWidthAndheight As Boolean = False
    Public Property FlagSameWidthAndheight() As Boolean
        Get
            Return m_FlagSameWidthAndheight
        End Get
        Set(ByVal Value As Boolean)
            m_FlagSameWidthAndheight = Value
        End Set
    End Property

    ''' <summary>
    ''' Starts at 0; the setter neither wraps nor clamps the value.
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

End Class
End Namespace

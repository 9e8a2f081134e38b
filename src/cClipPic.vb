Option Strict Off
Option Explicit On
Namespace FreePhotomasterPro.NET
''' <summary>
''' A pasted picture (画像) or blackboard image on a page: its rectangle, the image (a bitmap or
''' enhanced metafile handle, and the file kept in the album's clip folder), its frame and group
''' membership. Index is the page index (0 or 1) the picture was made for.
''' </summary>
Class cClipPic
    Inherits cDrawObject

    Private m_ClassName As String = "cClipPic"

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

    Private m_pX2 As Single
    Public Property pX2() As Single
        Get
            Return m_pX2
        End Get
        Set(ByVal Value As Single)
            m_pX2 = Value
        End Set
    End Property

    Private m_pY2 As Single
    Public Property pY2() As Single
        Get
            Return m_pY2
        End Get
        Set(ByVal Value As Single)
            m_pY2 = Value
        End Set
    End Property

    Private m_Handle As Integer = 0
    Public Property Handle() As Integer
        Get
            Return m_Handle
        End Get
        Set(ByVal Value As Integer)
            m_Handle = Value
        End Set
    End Property

    Private m_FileName As String = String.Empty
    Public Property FileName() As String
        Get
            Return m_FileName
        End Get
        Set(ByVal Value As String)
            m_FileName = Value
        End Set
    End Property

    Private m_PicType As mClipBoard.EnumPicType = mClipBoard.EnumPicType.MM_Bitmap
    Public Property PicType() As mClipBoard.EnumPicType
        Get
            Return m_PicType
        End Get
        Set(ByVal Value As mClipBoard.EnumPicType)
            m_PicType = Value
        End Set
    End Property

    Private m_FlagTextBoxShow As Boolean = False
    Public Property FlagTextBoxShow() As Boolean
        Get
            Return m_FlagTextBoxShow
        End Get
        Set(ByVal Value As Boolean)
            m_FlagTextBoxShow = Value
        End Set
    End Property

    Private m_Index As Integer = 0
    Public Property Index() As Integer
        Get
            Return m_Index
        End Get
        Set(ByVal Value As Integer)
            m_Index = Value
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
    ''' The electronic blackboard (黒板) drawn in this picture, or Nothing for a plain pasted image.
    ''' </summary>
    Public m_cBKBoard As cBKBoard

End Class
End Namespace

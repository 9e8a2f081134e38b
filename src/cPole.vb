' Holds a pole drawing object's settings as plain fields behind get/set properties, added to what
' cDrawObject carries. No property computes or checks a value: each setter stores what it is given
' and each getter returns it. The field initialisers are therefore the whole default state of a
' new pole.
Option Strict Off
Option Explicit On
Namespace FreePhotomasterPro.NET
''' <summary>
''' Property holder for a survey pole (標柱): its two end points, stripe colours, stripe interval
''' and width, the measured distance and the link to the pole it starts from (StartID, -1 for
''' none).
''' </summary>
Class cPole
    Inherits cDrawObject

    ''' <summary>
    ''' Set only by its initialiser and exposed read-only through ClassName, so every instance
    ''' reports the same string.
    ''' </summary>
    Private m_ClassName As String = "cPole"

    Public ReadOnly Property ClassName() As String
        Get
            Return m_ClassName
        End Get
    End Property

    ''' <summary>
    ''' The two end points are four independent Singles. Nothing keeps them ordered, so (PX1, PY1)
    ''' may lie right of or below (PX2, PY2), and Distance is not derived from them here.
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
    ''' Colours are stored as indexes, not colours. A new pole starts with back index 39 and fore
    ''' index 16, and any integer, including a negative one, is accepted.
    ''' </summary>
    Private m_PoleBackColorIndex As Integer = 39
    Public Property PoleBackColorIndex() As Integer
        Get
            Return m_PoleBackColorIndex
        End Get
        Set(ByVal Value As Integer)
            m_PoleBackColorIndex = Value
        End Set
    End Property

    Private m_PoleForeColorIndex As Integer = 16
    Public Property PoleForeColorIndex() As Integer
        Get
            Return m_PoleForeColorIndex
        End Get
        Set(ByVal Value As Integer)
            m_PoleForeColorIndex = Value
        End Set
    End Property

    ''' <summary>
    ''' PoleInterval starts at 1.0 and PoleWidth at 2.5. The setters pass zero or negative values
    ''' through unchanged, so any range rule has to be applied by whoever assigns them.
    ''' </summary>
    Private m_PoleInterval As Single = 1.0F
    Public Property PoleInterval() As Single
        Get
            Return m_PoleInterval
        End Get
        Set(ByVal Value As Single)
            m_PoleInterval = Value
        End Set
    End Property

    Private m_PoleWidth As Single = 2.5F
    Public Property PoleWidth() As Single
        Get
            Return m_PoleWidth
        End Get
        Set(ByVal Value As Single)
            m_PoleWidth = Value
        End Set
    End Property

    ''' <summary>
    ''' Distance and ExcludedDistance both start at 0 and are stored independently of each other and
    ''' of the end points.
    ''' </summary>
    Private m_Distance As Single = 0
    Public Property Distance() As Single
        Get
            Return m_Distance
        End Get
        Set(ByVal Value As Single)
            m_Distance = Value
        End Set
    End Property

    Private m_ExcludedDistance As Single = 0
    Public Property ExcludedDistance() As Single
        Get
            Return m_ExcludedDistance
        End Get
        Set(ByVal Value As Single)
            m_ExcludedDistance = Value
        End Set
    End Property

    Private m_StartColorIndex As Integer = 0
    Public Property StartColorIndex() As Integer
        Get
            Return m_StartColorIndex
        End Get
        Set(ByVal Value As Integer)
            m_StartColorIndex = Value
        End Set
    End Property

    ''' <summary>
    ''' A new pole starts unlinked at -1 and stays so until StartID is assigned. Nothing here checks
    ''' that an assigned ID exists.
    ''' </summary>
    Private m_StartID As Integer = -1
    Public Property StartID() As Integer
        Get
            Return m_StartID
        End Get
        Set(ByVal Value As Integer)
            m_StartID = Value
        End Set
    End Property

    ''' <summary>
    ''' Each flag starts False and has no effect inside this class.
    ''' </summary>
    Private m_FlagEndRightAngle As Boolean = False
    Public Property FlagEndRightAngle() As Boolean
        Get
            Return m_FlagEndRightAngle
        End Get
        Set(ByVal Value As Boolean)
            m_FlagEndRightAngle = Value
        End Set
    End Property

    Private m_FlagMeasurePole As Boolean = False
    Public Property FlagMeasurePole() As Boolean
        Get
            Return m_FlagMeasurePole
        End Get
        Set(ByVal Value As Boolean)
            m_FlagMeasurePole = Value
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
    ''' The percentage is kept while FlagAlphaBlend is False, so turning the flag on later finds the
    ''' last value set, 60 on a new object.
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

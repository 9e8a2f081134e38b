Option Strict Off
Option Explicit On
Namespace FreePhotomasterPro.NET
''' <summary>
''' Property holder for a survey pole (標柱): its two end points, stripe colours, stripe interval
''' and width, the measured distance and the link to the pole it starts from (StartID, -1 for
''' none).
''' </summary>
Class cPole

    Private m_ClassName As String = "cPole"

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

    Private m_PenStyle As mObjectCommon.cPenStyle = mObjectCommon.InitPenStyle
    Public Property PenStyle() As mObjectCommon.cPenStyle
        Get
            Return m_PenStyle
        End Get
        Set(ByVal Value As mObjectCommon.cPenStyle)
            m_PenStyle = Value
        End Set
    End Property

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

    Private m_StartID As Integer = -1
    Public Property StartID() As Integer
        Get
            Return m_StartID
        End Get
        Set(ByVal Value As Integer)
            m_StartID = Value
        End Set
    End Property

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

    Private m_Zorder As Integer
    Public Property Zorder() As Integer
        Get
            Return m_Zorder
        End Get
        Set(ByVal Value As Integer)
            m_Zorder = Value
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
    ''' The group-number setter sets this flag, and emptying the list clears it. Setting it directly
    ''' does not touch the list.
    ''' </summary>
    Private m_FlagGrouped As Boolean = False
    Public Property FlagGrouped() As Boolean
        Get
            Return m_FlagGrouped
        End Get
        Set(ByVal Value As Boolean)
            m_FlagGrouped = Value
        End Set
    End Property
    ''' <summary>
    ''' m_MaxIndex is the last valid index into m_GroupObjNum. -1 means the list is empty and the
    ''' array may be Nothing.
    ''' </summary>
    Private m_MaxIndex As Integer = -1
    Public ReadOnly Property MaxIndex() As Integer
        Get
            Return m_MaxIndex
        End Get
    End Property
    ''' <summary>
    ''' With m_MaxIndex at -1 the loop never reads the array, so an erased array raises no error.
    ''' </summary>
    Private Function Contain(ByVal Value As Integer) As Boolean
        Dim i As Integer
        For i = 0 To m_MaxIndex
            If Value = m_GroupObjNum(i) Then Return True
        Next i
        Return False
    End Function
    Private m_GroupObjNum() As Integer
    ''' <summary>
    ''' Reading returns the most recently added group number, or 0 when there is none. Writing
    ''' appends rather than replaces, and values below 1 or numbers already present are ignored, so
    ''' 0 never enters the list. Setting 3, 5, 3 leaves [3, 5] and reads back 5.
    ''' </summary>
    Public Property GroupObjNum() As Integer
        Get
            If m_MaxIndex >= 0 Then
                Return m_GroupObjNum(m_MaxIndex)
            Else
                Return 0
            End If
        End Get
        Set(ByVal Value As Integer)
            If Value < 1 Then
                Exit Property
            End If
            If Contain(Value) Then Exit Property
            m_MaxIndex = m_MaxIndex + 1
            ReDim Preserve m_GroupObjNum(m_MaxIndex)
            m_GroupObjNum(m_MaxIndex) = Value
            m_FlagGrouped = True
        End Set
    End Property
    ''' <summary>
    ''' Removes only the last added number, like a stack pop. Removing the final one erases the
    ''' array and clears FlagGrouped, and on an empty list it just resets.
    ''' </summary>
    Public Sub DeleteGroupObjNum()
        If m_MaxIndex >= 1 Then
            m_MaxIndex = m_MaxIndex - 1
            ReDim Preserve m_GroupObjNum(m_MaxIndex)
        Else
            Erase m_GroupObjNum
            m_MaxIndex = -1
            m_FlagGrouped = False
        End If

    End Sub
    Public Sub AllDeleteGroupObjNum()
        Erase m_GroupObjNum
        m_MaxIndex = -1
        m_FlagGrouped = False
    End Sub
    ''' <summary>
    ''' No bounds check is done here. Index must be 0 to MaxIndex, and any call on an empty list
    ''' throws because the array is Nothing.
    ''' </summary>
    Public Function GetGroupObjNum(ByVal Index As Integer) As Integer
        Return m_GroupObjNum(Index)
    End Function

    ''' <summary>
    ''' Replaces every occurrence. Unlike the setter it skips the duplicate and below-1 checks, so
    ''' NewGroupObjNum can end up in the list twice.
    ''' </summary>
    Public Sub ExchangeGroupObjNum(ByVal OldGroupObjNum As Integer, ByVal NewGroupObjNum As Integer)
        Dim d As Integer
        For d = 0 To m_MaxIndex
            If m_GroupObjNum(d) = OldGroupObjNum Then
                m_GroupObjNum(d) = NewGroupObjNum
            End If
        Next d

    End Sub

    Private m_FlagBKBoard As Boolean = False
    ''' <summary>
    ''' True for an object that belongs to an electronic blackboard (drawn and edited with the
    ''' blackboard, not on its own).
    ''' </summary>
    Public Property FlagBKBoard() As Boolean
        Get
            Return m_FlagBKBoard
        End Get
        Set(ByVal value As Boolean)
            m_FlagBKBoard = value
        End Set
    End Property

End Class
End Namespace

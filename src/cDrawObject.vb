' Keeps the line settings, z-order, blackboard flag and group membership that the drawing objects
' share. Group membership is a stack of group numbers: setting GroupObjNum pushes a number,
' reading it gives the top, and DeleteGroupObjNum pops it. MaxIndex is the top's index, or -1 when
' the list is empty. FlagGrouped is True whenever the list has at least one entry.
Option Strict Off
Option Explicit On
Namespace FreePhotomasterPro.NET
''' <summary>
''' What the drawing-object classes (cRect, cLine, cLead, cLineBalloon, cTextBox, cPolygon, cPole,
''' cClipPic) share, as cEllipse holds it on its own: the line settings, the z-order, the
''' blackboard flag and membership in object groups (the list of group numbers an object belongs
''' to, with FlagGrouped).
''' </summary>
MustInherit Class cDrawObject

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

    Private m_Zorder As Integer
    Public Property Zorder() As Integer
        Get
            Return m_Zorder
        End Get
        Set(ByVal Value As Integer)
            m_Zorder = Value
        End Set
    End Property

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

    Private m_FlagGrouped As Boolean = False
    Public Property FlagGrouped() As Boolean
        Get
            Return m_FlagGrouped
        End Get
        Set(ByVal Value As Boolean)
            m_FlagGrouped = Value
        End Set
    End Property
    Private m_MaxIndex As Integer = -1
    Public ReadOnly Property MaxIndex() As Integer
        Get
            Return m_MaxIndex
        End Get
    End Property
    ''' <summary>
    ''' Scans only entries 0 to m_MaxIndex; with an empty list the loop runs 0 to -1 and never reads
    ''' the array, which is then Nothing.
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
    ''' Reading gives the most recently added group number, or 0 when the object is in no group.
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
            ' Numbers below 1 are ignored, which keeps 0 free to mean no group.
            If Value < 1 Then
                Exit Property
            End If
            ' A number already in the list is not added again, so each group appears at most once.
            If Contain(Value) Then Exit Property
            m_MaxIndex = m_MaxIndex + 1
            ' After setting 3 and then 5, the array is {3, 5}, MaxIndex is 1 and the getter
            ' returns 5; setting 3 again changes nothing.
            ReDim Preserve m_GroupObjNum(m_MaxIndex)
            m_GroupObjNum(m_MaxIndex) = Value
            m_FlagGrouped = True
        End Set
    End Property
    Public Sub DeleteGroupObjNum()
        ' Removes only the last number: {3, 5} becomes {3}. With one entry or none, the list is
        ' cleared, MaxIndex goes back to -1 and FlagGrouped to False.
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
    ''' Index should lie in 0 to MaxIndex.
    ''' </summary>
    Public Function GetGroupObjNum(ByVal Index As Integer) As Integer
        Return m_GroupObjNum(Index)
    End Function

    Public Sub ExchangeGroupObjNum(ByVal OldGroupObjNum As Integer, ByVal NewGroupObjNum As Integer)
        Dim d As Integer
        ' Replaces every entry equal to OldGroupObjNum and leaves the order as it is; nothing
        ' changes if no entry matches.
        For d = 0 To m_MaxIndex
            If m_GroupObjNum(d) = OldGroupObjNum Then
                m_GroupObjNum(d) = NewGroupObjNum
            End If
        Next d

    End Sub

End Class
End Namespace

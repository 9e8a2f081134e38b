' Records a group as a rectangle given by two corner points, plus a member list kept in two
' parallel arrays: one for each member's EnumObjectSelect kind and one for its object number.
' Writing an index past the end of an array grows it. The member count changes only when the kind
' array grows or a member is removed. RemoveMember and DeleteMember shrink or clear both arrays
' together.
Namespace FreePhotomasterPro.NET
Friend Class cGroup
    Private m_ClassName As String = "cGroup"
    Private m_pX1 As Single
    Private m_pY1 As Single
    Private m_pX2 As Single
    Private m_pY2 As Single
    ''' <summary>
    ''' Entry j here and entry j of m_MemberObjNum describe the same member. RemoveMember reads both
    ''' at every index of this array, so they need the same length.
    ''' </summary>
    Private m_MemberClass() As EnumObjectSelect
    Private m_MemberObjNum() As Integer
    ''' <summary>
    ''' Set to Index + 1 whenever MemberClass grows its array, so it follows the highest index
    ''' written, not the number of assignments.
    ''' </summary>
    Private m_MemberNum As Integer = 0

    Private m_FlagBKBoard As Boolean = False

    Public Property FlagBKBoard() As Boolean
        Get
            Return m_FlagBKBoard
        End Get
        Set(ByVal Value As Boolean)
            m_FlagBKBoard = Value
        End Set
    End Property

    Public Property PX1() As Single
        Get
            Return m_pX1
        End Get
        Set(ByVal Value As Single)
            m_pX1 = Value
        End Set
    End Property

    Public Property PY1() As Single
        Get
            Return m_pY1
        End Get
        Set(ByVal Value As Single)
            m_pY1 = Value
        End Set
    End Property

    Public Property PX2() As Single
        Get
            Return m_pX2
        End Get
        Set(ByVal Value As Single)
            m_pX2 = Value
        End Set
    End Property

    Public Property PY2() As Single
        Get
            Return m_pY2
        End Get
        Set(ByVal Value As Single)
            m_pY2 = Value
        End Set
    End Property

    ''' <summary>
    ''' The setter grows the array with ReDim Preserve, keeping existing entries; the getter indexes
    ''' it directly. Example: on an empty group, setting index 2 makes three slots and a count of 3.
    ''' Setting index 1 afterwards changes neither.
    ''' </summary>
    Default Public Property MemberClass(ByVal Index As Integer) As EnumObjectSelect
        Get
            Return m_MemberClass(Index)
        End Get
        Set(ByVal Value As EnumObjectSelect)
            If GetUbound(m_MemberClass, 0) < Index Then
                ReDim Preserve m_MemberClass(Index)
                m_MemberNum = Index + 1
            End If
            m_MemberClass(Index) = Value
        End Set
    End Property

    ''' <summary>MemberClass と同じ（メンバーの種類。版によって呼び名が違う）。</summary>
    Public Property Member(ByVal Index As Integer) As EnumObjectSelect
        Get
            ' Every alias forwards to MemberClass, so a write through any of them grows the array
            ' and updates the count in the same way.
            Return MemberClass(Index)
        End Get
        Set(ByVal Value As EnumObjectSelect)
            MemberClass(Index) = Value
        End Set
    End Property

    ''' <summary>MemberClass と同じ（メンバーの種類。版によって呼び名が違う）。</summary>
    Public Property Item(ByVal Index As Integer) As EnumObjectSelect
        Get
            Return MemberClass(Index)
        End Get
        Set(ByVal Value As EnumObjectSelect)
            MemberClass(Index) = Value
        End Set
    End Property

    ''' <summary>MemberClass と同じ（メンバーの種類。版によって呼び名が違う）。</summary>
    Public Property MemberObject(ByVal Index As Integer) As EnumObjectSelect
        Get
            Return MemberClass(Index)
        End Get
        Set(ByVal Value As EnumObjectSelect)
            MemberClass(Index) = Value
        End Set
    End Property

    ''' <summary>MemberClass と同じ（メンバーの種類。版によって呼び名が違う）。</summary>
    Public Property MemberObjectType(ByVal Index As Integer) As EnumObjectSelect
        Get
            Return MemberClass(Index)
        End Get
        Set(ByVal Value As EnumObjectSelect)
            MemberClass(Index) = Value
        End Set
    End Property

    ''' <summary>MemberClass と同じ（メンバーの種類。版によって呼び名が違う）。</summary>
    Public Property MemberObjIndex(ByVal Index As Integer) As EnumObjectSelect
        Get
            Return MemberClass(Index)
        End Get
        Set(ByVal Value As EnumObjectSelect)
            MemberClass(Index) = Value
        End Set
    End Property

    ''' <summary>MemberClass と同じ（メンバーの種類。版によって呼び名が違う）。</summary>
    Public Property MemberType(ByVal Index As Integer) As EnumObjectSelect
        Get
            Return MemberClass(Index)
        End Get
        Set(ByVal Value As EnumObjectSelect)
            MemberClass(Index) = Value
        End Set
    End Property

    ''' <summary>MemberClass と同じ（メンバーの種類。版によって呼び名が違う）。</summary>
    Public Property MemberObjType(ByVal Index As Integer) As EnumObjectSelect
        Get
            Return MemberClass(Index)
        End Get
        Set(ByVal Value As EnumObjectSelect)
            MemberClass(Index) = Value
        End Set
    End Property

    ''' <summary>
    ''' Grows only its own array and never changes m_MemberNum. A member is complete only after both
    ''' this and MemberClass are set for the same index.
    ''' </summary>
    Public Property MemberObjNum(ByVal Index As Integer) As Integer
        Get
            Return m_MemberObjNum(Index)
        End Get
        Set(ByVal Value As Integer)
            If GetUbound(m_MemberObjNum, 0) < Index Then
                ReDim Preserve m_MemberObjNum(Index)
            End If
            m_MemberObjNum(Index) = Value
        End Set
    End Property

    Public ReadOnly Property MemberNum() As String
        Get
            Return CStr(m_MemberNum)
        End Get
    End Property

    ''' <summary>
    ''' Finds the first member whose kind and number both match, shifts later entries down one place
    ''' and shrinks both arrays. It returns the new upper bound, or -1 when the last member was
    ''' removed and the arrays erased. It returns 0 when nothing matched, which is also the result
    ''' when exactly one member remains.
    ''' </summary>
    Public Function RemoveMember(ByVal ObjType As EnumObjectSelect, ByVal ObjNum As Integer) As Integer
        Dim ipos As Integer = -1
        Dim j As Integer
        Dim k As Integer
        For j = 0 To GetUbound(m_MemberClass, 0)
            If (m_MemberClass(j) = ObjType) And (m_MemberObjNum(j) = ObjNum) Then
                ipos = j
                Exit For
            End If
        Next j
        If ipos = -1 Then
            Return 0
        End If
        k = GetUbound(m_MemberClass, 0)
        For j = ipos To k - 1
            m_MemberClass(j) = m_MemberClass(j + 1)
            m_MemberObjNum(j) = m_MemberObjNum(j + 1)
        Next j
        If k > 0 Then
            ReDim Preserve m_MemberClass(k - 1)
            ReDim Preserve m_MemberObjNum(k - 1)
            m_MemberNum = m_MemberNum - 1
            Return k - 1
        Else
            Erase m_MemberClass
            Erase m_MemberObjNum
            m_MemberNum = 0
            Return -1
        End If
    End Function

    ''' <summary>
    ''' Clears both arrays and resets the count to 0, leaving the rectangle and FlagBKBoard
    ''' unchanged.
    ''' </summary>
    Public Sub DeleteMember()
        Erase m_MemberClass
        Erase m_MemberObjNum
        m_MemberNum = 0
    End Sub
End Class
End Namespace

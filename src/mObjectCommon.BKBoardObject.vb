' Finds background-board clip pictures, either by scanning the visible (0) and hidden (1)
' clip-picture collections or by checking the current selection. The selection checks read the
' shared SelectedObjectClass array: row 0 holds each entry's type, and GetSelectedObjectClass
' fetches the object for a column.
Namespace FreePhotomasterPro.NET
Partial Module mObjectCommon

    Public Function GetBKBoardObject(ByVal Index As Integer) As cClipPic

        Dim i As Integer
        Dim m As cClipPic
        '-----------------------------------------------------------------
        '输出:     GetBKBoardObject 选中的背景板对象
        '说明:     当Index=-1,输出第一个背景板板对象,有两个或二个以上会输出第1个
        '          当Index=0,输出第一个背景板板对象,如果有二个,输出第1个
        '          当Index=1,输出第2个背景板板对象
        '-----------------------------------------------------------------

        '非隐藏数组
        For i = 1 To ClipPicNum(0)
            ' Items are keyed by their 1-based position as a string; empty slots give Nothing and
            ' are skipped.
            m = colClipPic(0).Item(CStr(i))
            If m Is Nothing Then Continue For
            If m.m_cBKBoard Is Nothing = False Then
                If Index = -1 Then Return m
                ' Index -1 or 0 returns the first visible board; other values fall through to the
                ' hidden scan.
                If Index = 0 Then Return m
            End If
            m = Nothing
        Next

        '隐藏数组
        For i = 1 To ClipPicNum(1)
            m = colClipPic(1).Item(CStr(i))
            If m Is Nothing Then Continue For
            If m.m_cBKBoard Is Nothing = False Then
                If Index = -1 Then Return m
                ' Index 1 returns the first hidden board, even when there are two; Index values
                ' other than -1, 0 and 1 end at Return Nothing.
                If Index = 1 Then Return m
            End If
            m = Nothing
        Next

        Return Nothing
    End Function

    '-----------------------------------------------------------------
    '输出:     GetSelectedBKBoardObject 返回所选择的非隐藏的背景板对象
    '          当GetSelectedBKBoardObject=null没找到背景板
    '说明:     该函数不能用来检测隐藏的背景板
    '-----------------------------------------------------------------
    Public Function GetSelectedBKBoardObject() As cClipPic

        Dim i As Integer
        Dim Leyer As Integer
        ' A selected index of 1 returns Nothing at once; any other value is the layer passed to
        ' GetSelectedObjectClass.
        Leyer = m_GetSelectedIndex()
        If Leyer = 1 Then Return Nothing

        Dim o
        Dim mType As EnumObjectSelect

        If cDrawPicture.GetUbound(SelectedObjectClass, 0) = -1 Then Return Nothing

        For i = 0 To cDrawPicture.GetUbound(SelectedObjectClass, 1)
            mType = SelectedObjectClass(0, i)
            o = GetSelectedObjectClass(Leyer, i)
            If o Is Nothing Then Continue For
            Select Case mType
                Case EnumObjectSelect.mm_ClipPic
                    ' The first clip picture that owns a board but isn't flagged as one is
                    ' returned.
                    If o.FlagBKBoard = False AndAlso o.m_cBKBoard IsNot Nothing Then Return o
                Case Else
            End Select
            o = Nothing
        Next

        Return Nothing

    End Function

    '-----------------------------------------------------------------
    '输出:     IsBKBoardSelected 检测背景板对象是被选择
    '说明:     当所有选择的对象中有一个元素是背景板对象,全部都算是被选择
    '-----------------------------------------------------------------
    Public Function IsBKBoardSelected() As Boolean

        Dim o
        Dim i As Integer
        Dim mType As EnumObjectSelect
        '-----------------------------------------
        If cDrawPicture.GetUbound(SelectedObjectClass, 0) = -1 Then Return False

        For i = 0 To cDrawPicture.GetUbound(SelectedObjectClass, 1)
            mType = SelectedObjectClass(0, i)
            ' Always reads layer 0.
            o = GetSelectedObjectClass(0, i)
            If o Is Nothing Then Continue For
            Select Case mType
                Case EnumObjectSelect.mm_ClipPic
                    ' One failing entry returns False, so True needs every non-Nothing entry to
                    ' pass; a selection of only Nothing entries also gives True.
                    If o.m_cBKBoard Is Nothing Then
                        If o.FlagBKBoard = False Then Return False
                    End If
                Case Else
                    If o.FlagBKBoard = False Then Return False
            End Select
            o = Nothing
        Next

        Return True

    End Function

End Module
End Namespace

Option Strict Off
Option Explicit On
Namespace FreePhotomasterPro.NET
''' <summary>
''' Groups of drawing objects (グループ) of the two pages. A group (cGroup) lists its members and
''' keeps the frame around them; grouped objects carry the group's number (GroupObjNum).
''' </summary>
Module mGroupObject

    Public colGroup(1) As Hashtable
    ''' <summary>
    ''' Highest group key ("1" to GroupNum) of each page.
    ''' </summary>
    Public GroupNum(1) As Integer
    ''' <summary>
    ''' Which groups of the current page are selected: entry i is group key i + 1.
    ''' </summary>
    Public m_FlagGroupSelected() As Boolean

    ''' <summary>
    ''' The frame of group objGroup in picture-box pixels.
    ''' </summary>
    Public Function GetGroupScreenRect(ByVal objGroup As cGroup, ByVal pg As Single, ByVal Xorg As Single, ByVal Yorg As Single) As RectangleF
        Dim x1 As Single = Xorg + objGroup.PX1 * pg, y1 As Single = Yorg + objGroup.PY1 * pg
        Dim x2 As Single = Xorg + objGroup.PX2 * pg, y2 As Single = Yorg + objGroup.PY2 * pg
        Return RectangleF.FromLTRB(Math.Min(x1, x2), Math.Min(y1, y2), Math.Max(x1, x2), Math.Max(y1, y2))
    End Function

    ''' <summary>
    ''' Draws the frame of a selected group as a dotted outline with eight white handles.
    ''' </summary>
    Public Sub DrawGroupHandle(ByVal Pict As PictureBox, ByVal pHDC As Integer, ByVal objGroup As Object, ByVal Xorg As Single, ByVal Yorg As Single)
        If objGroup Is Nothing Then Exit Sub
        Dim pg As Single = GetPageScaleExtend(Pict)
        Dim rc As RectangleF = GetGroupScreenRect(objGroup, pg, Xorg, Yorg)
        Dim hpen As Integer = SetPenStyle(cPenStyle.mm_PS_DOT, 1, RGB(0, 0, 0))
        Dim hOldPen As Integer = cAPIFunctions.SelectObject(pHDC, hpen)
        Dim hNull As LOGBRUSH
        hNull.lbStyle = BS_HOLLOW
        Dim hNullBr As Integer = CreateBrushIndirect(hNull)
        Dim hOldBr As Integer = cAPIFunctions.SelectObject(pHDC, hNullBr)
        cAPIFunctions.RectangleEx(pHDC, CInt(rc.Left), CInt(rc.Top), CInt(rc.Right), CInt(rc.Bottom))
        cAPIFunctions.SelectObject(pHDC, hOldBr)
        cAPIFunctions.DeleteObject(hNullBr)
        cAPIFunctions.SelectObject(pHDC, hOldPen)
        cAPIFunctions.DeleteObject(hpen)
        Dim cx As Single = rc.Left + rc.Width / 2, cy As Single = rc.Top + rc.Height / 2
        Dim hp() As PointF = {New PointF(rc.Left, rc.Top), New PointF(cx, rc.Top), New PointF(rc.Right, rc.Top), New PointF(rc.Right, cy), _
                              New PointF(rc.Right, rc.Bottom), New PointF(cx, rc.Bottom), New PointF(rc.Left, rc.Bottom), New PointF(rc.Left, cy)}
        Dim hBrush As Integer = cAPIFunctions.CreateSolidBrush(RGB(255, 255, 255))
        Dim hOld As Integer = cAPIFunctions.SelectObject(pHDC, hBrush)
        For Each p As PointF In hp
            cAPIFunctions.RectangleEx(pHDC, CInt(p.X - HandleBT), CInt(p.Y - HandleBT), CInt(p.X + HandleBT), CInt(p.Y + HandleBT))
        Next
        cAPIFunctions.SelectObject(pHDC, hOld)
        cAPIFunctions.DeleteObject(hBrush)
    End Sub

    ''' <summary>
    ''' Sets GroupRectHandlePos (and the cursor) for (X, Y) over the frame of a selected group of
    ''' page Index: a handle resizes the group, the inside moves it. False when no selected group is
    ''' under the point.
    ''' </summary>
    Public Function CursorInGroup(ByVal Pict As PictureBox, ByVal Index As Integer, ByVal X As Single, ByVal Y As Single, _
                                  ByVal Xorg As Single, ByVal Yorg As Single) As Boolean
        GroupRectHandlePos = EnumRectHandlePos.mm_None
        If m_FlagGroupSelected Is Nothing Or colGroup(Index) Is Nothing Then Return False
        Dim pg As Single = GetPageScaleExtend(Pict)
        For i As Integer = 0 To m_FlagGroupSelected.Length - 1
            If Not m_FlagGroupSelected(i) Then Continue For
            Dim grp As cGroup = colGroup(Index).Item(CStr(i + 1))
            If grp Is Nothing Then Continue For
            Dim pos As EnumRectHandlePos = GetBoxHandlePos(GetGroupScreenRect(grp, pg, Xorg, Yorg), 0, X, Y, EnumObjectSelect.mm_Line)
            If pos = EnumRectHandlePos.mm_None Or pos = EnumRectHandlePos.mm_Trim Then Continue For
            GroupRectHandlePos = pos
            Select Case pos
                Case EnumRectHandlePos.mm_No1Handle, EnumRectHandlePos.mm_No5Handle : Pict.Cursor = Cursors.SizeNWSE
                Case EnumRectHandlePos.mm_No3Handle, EnumRectHandlePos.mm_No7Handle : Pict.Cursor = Cursors.SizeNESW
                Case EnumRectHandlePos.mm_No2Handle, EnumRectHandlePos.mm_No6Handle : Pict.Cursor = Cursors.SizeNS
                Case EnumRectHandlePos.mm_No4Handle, EnumRectHandlePos.mm_No8Handle : Pict.Cursor = Cursors.SizeWE
                Case Else : Pict.Cursor = Cursors.SizeAll
            End Select
            Return True
        Next i
        Return False
    End Function

End Module
End Namespace

Option Strict Off
Option Explicit On
Namespace FreePhotomasterPro.NET
''' <summary>
''' Line callouts (線吹き出し) of the two pages: a text box with a leader from its start point
''' (JointStart, where the arrow head is) over a bend point (JointMiddle) to the side of the box.
''' </summary>
Module mLineBalloonObject

    ''' <summary>
    ''' The part of a callout under the cursor: a box handle (as TextBoxHandlePos), the inside or
    ''' the band around the box, the leader's start or bend point, or the leader itself.
    ''' </summary>
    Public Enum BalloonHandlePos
        mm_None
        mm_No1Handle
        mm_No2Handle
        mm_No3Handle
        mm_No4Handle
        mm_No5Handle
        mm_No6Handle
        mm_No7Handle
        mm_No8Handle
        mm_InRect
        mm_Trim
        mm_JointStart
        mm_JointMiddle
        mm_PolyLine
    End Enum

    Public colLineBalloon(1) As Hashtable
    ''' <summary>
    ''' Highest callout key ("1" to LineBalloonNum) of each page.
    ''' </summary>
    Public LineBalloonNum(1) As Integer
    Public LineBalloonHandlePos As BalloonHandlePos
    Public FlagLineBalloonReversed1 As Boolean
    Public FlagLineBalloonReversed2 As Boolean
    ''' <summary>
    ''' The leader's bend and start points of the last dragged callout, in picture-box pixels.
    ''' </summary>
    Public JointMiddleX As Single
    Public JointMiddleY As Single
    Public JointStartX As Single
    Public JointStartY As Single

    Private Function GetBoxRect(ByVal pr As cLineBalloon, ByVal pg As Single, ByVal Xorg As Single, ByVal Yorg As Single) As RectangleF
        Dim w As Single = pr.pW * pg, h As Single = pr.pH * pg
        Return New RectangleF(Xorg + pr.PL * pg, Yorg + pr.pt * pg, w, h)
    End Function

    ''' <summary>
    ''' The three points of the leader (start, bend, point on the box side) in pixels.
    ''' </summary>
    Private Function GetLeaderPoints(ByVal pr As cLineBalloon, ByVal pg As Single, ByVal Xorg As Single, ByVal Yorg As Single) As PointF()
        Dim rc As RectangleF = GetBoxRect(pr, pg, Xorg, Yorg)
        Dim sx As Single = Xorg + pr.JointStartX * pg, sy As Single = Yorg + pr.JointStartY * pg
        Dim mx As Single = Xorg + pr.JointMiddleX * pg, my As Single = Yorg + pr.JointMiddleY * pg
        Dim ex As Single = If(sx < rc.Left, rc.Left, rc.Right)
        Return New PointF() {New PointF(sx, sy), New PointF(mx, my), New PointF(ex, my)}
    End Function

    Private Function PartUnder(ByVal pr As cLineBalloon, ByVal pg As Single, ByVal Xorg As Single, ByVal Yorg As Single, ByVal X As Single, ByVal Y As Single, ByVal FlagHandles As Boolean) As BalloonHandlePos
        Dim lp() As PointF = GetLeaderPoints(pr, pg, Xorg, Yorg)
        If FlagHandles Then
            If Math.Abs(X - lp(0).X) <= HandleBT And Math.Abs(Y - lp(0).Y) <= HandleBT Then Return BalloonHandlePos.mm_JointStart
            If Math.Abs(X - lp(1).X) <= HandleBT And Math.Abs(Y - lp(1).Y) <= HandleBT Then Return BalloonHandlePos.mm_JointMiddle
            Dim pos As EnumRectHandlePos = GetBoxHandlePos(GetBoxRect(pr, pg, Xorg, Yorg), 0, X, Y, EnumObjectSelect.mm_LineBalloon)
            If pos <> EnumRectHandlePos.mm_None And pos <> EnumRectHandlePos.mm_InRect And pos <> EnumRectHandlePos.mm_Trim Then Return CType(pos, BalloonHandlePos)
        End If
        If GetBoxRect(pr, pg, Xorg, Yorg).Contains(X, Y) Then Return BalloonHandlePos.mm_InRect
        If IsPtInArrow(lp(0).X, lp(0).Y, lp(1).X, lp(1).Y, X, Y) Or IsPtInArrow(lp(1).X, lp(1).Y, lp(2).X, lp(2).Y, X, Y) Then Return BalloonHandlePos.mm_PolyLine
        If FlagHandles Then
            Dim band As RectangleF = GetBoxRect(pr, pg, Xorg, Yorg)
            band.Inflate(2 * HandleBT, 2 * HandleBT)
            If band.Contains(X, Y) Then Return BalloonHandlePos.mm_Trim
        End If
        Return BalloonHandlePos.mm_None
    End Function

    ''' <summary>
    ''' Hit test of the callouts of page Index, with the contract of IsYokoTextBoxSelected: a hit
    ''' on the box or the leader records the topmost callout as candidate (the inside in input
    ''' mode); a hit on a handle of a selected callout returns True with cNum.
    ''' </summary>
    Public Function IsLineBalloonSelected(ByVal Pict As PictureBox, ByVal Index As Integer, ByVal X As Single, ByVal Y As Single, _
                                          ByVal Xorg As Single, ByVal Yorg As Single, ByRef cNum As Integer) As Boolean
        Dim myzorder As Integer
        Dim FlagBKBoard As Boolean = IsfrmBKBoardAutoShapeDrawShown()
        Dim BKBoardObj As cClipPic = GetBKBoardObject(Index)
        Dim pg As Single = GetPageScaleExtend(Pict)
        SelectedObjectNumCandidate(EnumObjectSelect.mm_LineBalloon) = -1
        If colLineBalloon(Index) Is Nothing Then Return False
        For i As Integer = 1 To LineBalloonNum(Index)
            Dim pr As cLineBalloon = colLineBalloon(Index).Item(CStr(i))
            If pr Is Nothing Then Continue For
            If FlagBKBoard = False Then
                If pr.FlagBKBoard Then Continue For
            Else
                If IsReggedBKBoardObjectMember(BKBoardObj, EnumObjectSelect.mm_LineBalloon, i) Then Continue For
            End If
            Dim sel As Boolean = SelectedObjectClassIncludeNum(EnumObjectSelect.mm_LineBalloon, i) And Not pr.FlagGrouped
            Dim part As BalloonHandlePos = PartUnder(pr, pg, Xorg, Yorg, X, Y, sel)
            Select Case part
                Case BalloonHandlePos.mm_None
                Case BalloonHandlePos.mm_InRect, BalloonHandlePos.mm_PolyLine
                    If pr.Zorder > myzorder Then
                        myzorder = pr.Zorder
                        SelectedObjectNumCandidate(EnumObjectSelect.mm_LineBalloon) = i
                        TextBoxModeCandidate(EnumObjectSelect.mm_LineBalloon) = If(part = BalloonHandlePos.mm_InRect, SelectedMode.mm_Input, SelectedMode.mm_Move)
                    End If
                Case Else
                    LineBalloonHandlePos = part
                    TextBoxSelectedMode = SelectedMode.mm_Move
                    cNum = i
                    Return True
            End Select
        Next i
        Return False
    End Function

    ''' <summary>
    ''' Sets the cursor over selected callout objNum and records the part under it in
    ''' LineBalloonHandlePos.
    ''' </summary>
    Public Function CursorInLineBalloon(ByVal Pict As PictureBox, ByVal Index As Integer, ByVal KeyValues As Keys, ByVal X As Single, ByVal Y As Single, _
                                        ByVal Xorg As Single, ByVal Yorg As Single, ByVal objNum As Integer) As Boolean
        Dim pr As cLineBalloon = GetSelectedObjectClass(Index, objNum)
        If pr Is Nothing Then Return False
        Dim pg As Single = GetPageScaleExtend(Pict)
        LineBalloonHandlePos = PartUnder(pr, pg, Xorg, Yorg, X, Y, Not pr.FlagGrouped)
        Select Case LineBalloonHandlePos
            Case BalloonHandlePos.mm_None
                Return False
            Case BalloonHandlePos.mm_No1Handle, BalloonHandlePos.mm_No5Handle
                Pict.Cursor = Cursors.SizeNWSE
            Case BalloonHandlePos.mm_No3Handle, BalloonHandlePos.mm_No7Handle
                Pict.Cursor = Cursors.SizeNESW
            Case BalloonHandlePos.mm_No2Handle, BalloonHandlePos.mm_No6Handle
                Pict.Cursor = Cursors.SizeNS
            Case BalloonHandlePos.mm_No4Handle, BalloonHandlePos.mm_No8Handle
                Pict.Cursor = Cursors.SizeWE
            Case BalloonHandlePos.mm_JointStart, BalloonHandlePos.mm_JointMiddle
                Pict.Cursor = Cursors.Cross
            Case BalloonHandlePos.mm_InRect
                If (KeyValues And Keys.Control) = 0 And Not pr.FlagGrouped Then
                    Pict.Cursor = Cursors.IBeam
                Else
                    Pict.Cursor = Cursors.SizeAll
                End If
            Case Else
                Pict.Cursor = Cursors.SizeAll
        End Select
        Return True
    End Function

    ''' <summary>
    ''' Computes into RectLeft to RectBottom (the box) and JointStartX/Y, JointMiddleX/Y (the
    ''' leader) the place of selected callout objNum for a release at (X, Y): a box handle resizes
    ''' the box, a leader point moves that point, anything else moves the whole callout; a group
    ''' handle scales it with its group.
    ''' </summary>
    Public Sub SetLineBalloonRect(ByVal Pict As PictureBox, ByVal Index As Integer, ByVal X As Single, ByVal Y As Single, _
                                  ByVal Xorg As Single, ByVal Yorg As Single, ByVal objNum As Integer)
        CalcLineBalloon(Pict, Index, X, Y, Xorg, Yorg, objNum, m_FlagKeysShift)
    End Sub

    Private Sub CalcLineBalloon(ByVal Pict As PictureBox, ByVal Index As Integer, ByVal X As Single, ByVal Y As Single, _
                                ByVal Xorg As Single, ByVal Yorg As Single, ByVal objNum As Integer, ByVal FlagKeyShift As Boolean)
        Dim pr As cLineBalloon = GetSelectedObjectClass(Index, objNum)
        If pr Is Nothing Then Exit Sub
        Dim pg As Single = GetPageScaleExtend(Pict)
        Dim rc As RectangleF = GetBoxRect(pr, pg, Xorg, Yorg)
        Dim hor As Single = X - m_MouseDownX, ver As Single = Y - m_MouseDownY
        Dim sx As Single = Xorg + pr.JointStartX * pg, sy As Single = Yorg + pr.JointStartY * pg
        Dim mx As Single = Xorg + pr.JointMiddleX * pg, my As Single = Yorg + pr.JointMiddleY * pg
        Dim box As RECTF = SetRectF(rc.Left, rc.Top, rc.Right, rc.Bottom)
        If pr.FlagGrouped And GroupRectHandlePos <> EnumRectHandlePos.mm_None Then
            Dim g As RECTF = GetGroupBoundaryRect(Index, pr, Xorg, Yorg, pg)
            SetOnCaseKeyValue(FlagKeyShift, box, g, True, hor, ver, GroupRectHandlePos)
            SetGroupedLineBalloonJointOnCaseKeyValue(FlagKeyShift, sx, sy, mx, my, g, hor, ver, GroupRectHandlePos)
        Else
            Select Case LineBalloonHandlePos
                Case BalloonHandlePos.mm_No1Handle To BalloonHandlePos.mm_No8Handle
                    SetOnCaseKeyValue(FlagKeyShift, box, box, False, hor, ver, LineBalloonHandlePos)
                Case BalloonHandlePos.mm_JointStart
                    sx += hor : sy += ver
                Case BalloonHandlePos.mm_JointMiddle
                    mx += hor : my += ver
                Case BalloonHandlePos.mm_None
                    RectLeft = 0 : RectTop = 0 : RectRight = 0 : RectBottom = 0
                    Exit Sub
                Case Else
                    box.LeftF += hor : box.RightF += hor : box.TopF += ver : box.BottomF += ver
                    sx += hor : sy += ver : mx += hor : my += ver
            End Select
        End If
        RectLeft = Math.Min(box.LeftF, box.RightF)
        RectRight = Math.Max(box.LeftF, box.RightF)
        RectTop = Math.Min(box.TopF, box.BottomF)
        RectBottom = Math.Max(box.TopF, box.BottomF)
        JointStartX = sx : JointStartY = sy
        JointMiddleX = mx : JointMiddleY = my
    End Sub

    ''' <summary>
    ''' Draws in XOR the box and leader that selected callout objNum would take for a release at
    ''' (X, Y).
    ''' </summary>
    Public Sub LineBalloonDrawMoveLine(ByVal Pict As PictureBox, ByVal pHDC As Integer, ByVal Index As Integer, ByVal KeyValues As Keys, _
                                       ByVal X As Single, ByVal Y As Single, ByVal Xorg As Single, ByVal Yorg As Single, _
                                       ByVal objNum As Integer, ByVal blnFlag As Boolean)
        Dim pr As cLineBalloon = GetSelectedObjectClass(Index, objNum)
        If pr Is Nothing Then Exit Sub
        CalcLineBalloon(Pict, Index, X, Y, Xorg, Yorg, objNum, (KeyValues And Keys.Shift) = Keys.Shift)
        If RectLeft = 0 And RectTop = 0 And RectRight = 0 And RectBottom = 0 Then Exit Sub
        If blnFlag And LineBalloonHandlePos = BalloonHandlePos.mm_InRect Then Pict.Cursor = Cursors.SizeAll
        Dim CDC As Integer = SetROP2NOT(pHDC)
        Dim pen1 As Integer = cAPIFunctions.CreatePen(cAPIFunctions.PS_SOLID, 1, cAlbum2.FromColor(Color.Black))
        Dim pen As Integer = cAPIFunctions.SelectObject(pHDC, pen1)
        Dim hNull As LOGBRUSH
        hNull.lbStyle = BS_HOLLOW
        Dim hBr As Integer = CreateBrushIndirect(hNull)
        Dim hOldBr As Integer = cAPIFunctions.SelectObject(pHDC, hBr)
        cAPIFunctions.RectangleEx(pHDC, CInt(RectLeft), CInt(RectTop), CInt(RectRight), CInt(RectBottom))
        Dim ex As Single = If(JointStartX < RectLeft, RectLeft, RectRight)
        Dim pp As Point
        cAPIFunctions.MoveToEx(pHDC, CInt(JointStartX), CInt(JointStartY), pp)
        cAPIFunctions.LineTo(pHDC, CInt(JointMiddleX), CInt(JointMiddleY))
        cAPIFunctions.LineTo(pHDC, CInt(ex), CInt(JointMiddleY))
        cAPIFunctions.SelectObject(pHDC, hOldBr)
        cAPIFunctions.DeleteObject(hBr)
        cAPIFunctions.SelectObject(pHDC, pen)
        cAPIFunctions.DeleteObject(pen1)
        cAPIFunctions.SetROP2(pHDC, CDC)
    End Sub

    ''' <summary>
    ''' Draws the handles of a selected callout: the eight white handles of its box and yellow
    ''' handles on the leader's start and bend points.
    ''' </summary>
    Public Sub DrawLineBalloonHandle(ByVal Pict As PictureBox, ByRef g As Graphics, ByRef pHDC As Integer, ByVal pr As cLineBalloon, _
                                     ByVal Xorg As Single, ByVal Yorg As Single)
        If pr Is Nothing Then Exit Sub
        Dim pg As Single = GetPageScaleExtend(Pict)
        Dim rc As RectangleF = GetBoxRect(pr, pg, Xorg, Yorg)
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
        Dim lp() As PointF = GetLeaderPoints(pr, pg, Xorg, Yorg)
        Dim hYellow As Integer = cAPIFunctions.CreateSolidBrush(cAlbum2.FromColor(Color.Yellow))
        Dim hOld2 As Integer = cAPIFunctions.SelectObject(pHDC, hYellow)
        For k As Integer = 0 To 1
            cAPIFunctions.RectangleEx(pHDC, CInt(lp(k).X - HandleBT), CInt(lp(k).Y - HandleBT), CInt(lp(k).X + HandleBT), CInt(lp(k).Y + HandleBT))
        Next k
        cAPIFunctions.SelectObject(pHDC, hOld2)
        cAPIFunctions.DeleteObject(hYellow)
    End Sub

End Module
End Namespace

Option Strict Off
Option Explicit On
Namespace FreePhotomasterPro.NET
''' <summary>
''' Rectangles (矩形) of the two pages (Index 0 and 1), and the selection, handle, move and resize
''' code that rectangles share with the other box-shaped objects (ellipses, brackets, left brackets
''' and pasted pictures).
''' </summary>
Module mRectObject

    ''' <summary>
    ''' Handle positions, numbered clockwise from the top-left corner like TextBoxHandlePos:
    ''' 1 top-left, 2 top, 3 top-right, 4 right, 5 bottom-right, 6 bottom, 7 bottom-left, 8 left.
    ''' mm_InRect is the inside, mm_Trim the band just outside the frame, mm_RotateHandle the round
    ''' handle above the top edge that turns the shape.
    ''' </summary>
    Public Enum EnumRectHandlePos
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
        mm_RotateHandle
    End Enum

    Public colRect(1) As Hashtable
    ''' <summary>
    ''' Highest rectangle key ("1" to RectNum) of each page.
    ''' </summary>
    Public RectNum(1) As Integer

    ''' <summary>
    ''' The outline of the last drag preview of a box-shaped object, in picture-box pixels. All four
    ''' are 0 when no handle was active.
    ''' </summary>
    Public RectLeft As Single
    Public RectTop As Single
    Public RectRight As Single
    Public RectBottom As Single
    ''' <summary>
    ''' The rotation in radians (0 to under 2π, the unit of the objects' rotation) that the last
    ''' drag gives the shape.
    ''' </summary>
    Public RectRotation As Single

    Public RectHandlePos As EnumRectHandlePos
    ''' <summary>
    ''' The handle of the selected group's frame under the cursor.
    ''' </summary>
    Public GroupRectHandlePos As EnumRectHandlePos
    ''' <summary>
    ''' The angle in radians added while the rotation handle is dragged.
    ''' </summary>
    Public m_IncrementRotateAngle As Single

    ''' <summary>
    ''' Distance of the rotation handle above the top edge, in pixels.
    ''' </summary>
    Public Const RotateHandleDistance As Single = 20.0!

    Private Function ColOf(ByVal ObjType As EnumObjectSelect, ByVal Index As Integer) As Hashtable
        Select Case ObjType
            Case EnumObjectSelect.mm_Rect
                Return colRect(Index)
            Case EnumObjectSelect.mm_Ellipse
                Return mEllipseObject.colEllipse(Index)
            Case EnumObjectSelect.mm_Brackets
                Return mBracketsObject.colBrackets(Index)
            Case EnumObjectSelect.mm_LeftBracket
                Return mLeftBracketObject.colLeftBracket(Index)
            Case EnumObjectSelect.mm_CurlyBrace
                Return colCurlyBrace(Index)
            Case EnumObjectSelect.mm_ClipPic
                Return colClipPic(Index)
        End Select
        Return Nothing
    End Function

    Private Function NumOf(ByVal ObjType As EnumObjectSelect, ByVal Index As Integer) As Integer
        Select Case ObjType
            Case EnumObjectSelect.mm_Rect
                Return RectNum(Index)
            Case EnumObjectSelect.mm_Ellipse
                Return mEllipseObject.EllipseNum(Index)
            Case EnumObjectSelect.mm_Brackets
                Return mBracketsObject.BracketsNum(Index)
            Case EnumObjectSelect.mm_LeftBracket
                Return mLeftBracketObject.LeftBracketNum(Index)
            Case EnumObjectSelect.mm_CurlyBrace
                Return CurlyBraceNum(Index)
            Case EnumObjectSelect.mm_ClipPic
                Return ClipPicNum(Index)
        End Select
        Return 0
    End Function

    ''' <summary>
    ''' Turns (X, Y) by -Angle radians about (Xc, Yc): a point on a shape turned by Angle comes back
    ''' to where it lies on the unturned shape.
    ''' </summary>
    Public Sub UnRotatePoint(ByVal X As Single, ByVal Y As Single, ByVal Xc As Single, ByVal Yc As Single, ByVal Angle As Single, ByRef RX As Single, ByRef RY As Single)
        Dim t As Double = -Angle
        RX = CSng(Xc + (X - Xc) * Math.Cos(t) - (Y - Yc) * Math.Sin(t))
        RY = CSng(Yc + (X - Xc) * Math.Sin(t) + (Y - Yc) * Math.Cos(t))
    End Sub

    ''' <summary>
    ''' Turns (X, Y) by Angle radians about (Xc, Yc).
    ''' </summary>
    Public Sub RotatePoint(ByVal X As Single, ByVal Y As Single, ByVal Xc As Single, ByVal Yc As Single, ByVal Angle As Single, ByRef RX As Single, ByRef RY As Single)
        UnRotatePoint(X, Y, Xc, Yc, -Angle, RX, RY)
    End Sub

    ''' <summary>
    ''' A rotation brought into 0 to under 2π radians.
    ''' </summary>
    Public Function NormalizeRotation(ByVal Angle As Single) As Single
        Dim r As Double = Angle Mod (2 * Math.PI)
        If r < 0 Then r += 2 * Math.PI
        Return CSng(r)
    End Function

    ''' <summary>
    ''' The rotation of a box-shaped object, 0 for the kinds that cannot be turned.
    ''' </summary>
    Private Function RotationOf(ByVal obj As Object, ByVal ObjType As EnumObjectSelect) As Single
        If ObjType = EnumObjectSelect.mm_Rect Or ObjType = EnumObjectSelect.mm_Ellipse Then
            Return CSng(obj.rotation)
        End If
        Return 0
    End Function

    ''' <summary>
    ''' True when (X, Y) lies on the drawn shape: inside it when it is filled or shows text,
    ''' otherwise within Band pixels of its outline. Rect gives the unturned frame in pixels.
    ''' </summary>
    Private Function IsPtOnShape(ByVal ObjType As EnumObjectSelect, ByVal Rect As RectangleF, ByVal Filled As Boolean, ByVal Band As Single, ByVal X As Single, ByVal Y As Single) As Boolean
        Dim outer As RectangleF = Rect
        outer.Inflate(Band, Band)
        If Not outer.Contains(X, Y) Then Return False
        If ObjType = EnumObjectSelect.mm_Ellipse Then
            Dim cx As Single = Rect.Left + Rect.Width / 2
            Dim cy As Single = Rect.Top + Rect.Height / 2
            Dim a As Single = Rect.Width / 2 + Band
            Dim b As Single = Rect.Height / 2 + Band
            If a <= 0 Or b <= 0 Then Return False
            Dim dOut As Double = ((X - cx) / a) ^ 2 + ((Y - cy) / b) ^ 2
            If dOut > 1 Then Return False
            If Filled Then Return True
            Dim ai As Single = Rect.Width / 2 - Band
            Dim bi As Single = Rect.Height / 2 - Band
            If ai <= 0 Or bi <= 0 Then Return True
            Return ((X - cx) / ai) ^ 2 + ((Y - cy) / bi) ^ 2 >= 1
        End If
        If Filled Then Return True
        Dim inner As RectangleF = Rect
        inner.Inflate(-Band, -Band)
        If inner.Width <= 0 Or inner.Height <= 0 Then Return True
        Return Not inner.Contains(X, Y)
    End Function

    ''' <summary>
    ''' Hit test shared by rectangles, ellipses, brackets and left brackets on page Index, with
    ''' the same contract as IsCurlyBraceSelected: a hit on the body only records the topmost
    ''' object in SelectedObjectNumCandidate and TextBoxModeCandidate and returns False; a hit on the
    ''' handle band of an object that is already selected returns True with its number in cNum.
    ''' </summary>
    Public Function IsBoxObjectSelected(ByVal ObjType As EnumObjectSelect, ByVal Pict As PictureBox, ByVal Index As Integer, _
                                        ByVal X As Single, ByVal Y As Single, ByVal Xorg As Single, ByVal Yorg As Single, _
                                        ByRef cNum As Integer) As Boolean
        Dim i, k, myzorder As Integer
        Dim pr As Object
        Dim col As Hashtable = ColOf(ObjType, Index)
        Dim FlagBKBoard As Boolean = IsfrmBKBoardAutoShapeDrawShown()
        Dim BKBoardObj As cClipPic = GetBKBoardObject(Index)
        Dim pg As Single = GetPageScaleExtend(Pict)
        Dim Xc, Yc, Xe, Ye, W, rx, ry As Single

        SelectedObjectNumCandidate(ObjType) = -1
        If col Is Nothing Then Return False
        k = NumOf(ObjType, Index)
        For i = 1 To k
            pr = col.Item(CStr(i))
            If pr Is Nothing Then Continue For
            If FlagBKBoard = False Then
                If pr.FlagBKBoard = True Then Continue For
            Else
                If IsReggedBKBoardObjectMember(BKBoardObj, ObjType, i) = True Then Continue For
            End If
            Xc = Xorg + pr.PX1 * pg
            Yc = Yorg + pr.PY1 * pg
            Xe = Xorg + pr.PX2 * pg
            Ye = Yorg + pr.PY2 * pg
            Dim rc As RectangleF = RectangleF.FromLTRB(Math.Min(Xc, Xe), Math.Min(Yc, Ye), Math.Max(Xc, Xe), Math.Max(Yc, Ye))
            Dim ang As Single = RotationOf(pr, ObjType)
            UnRotatePoint(X, Y, rc.Left + rc.Width / 2, rc.Top + rc.Height / 2, ang, rx, ry)
            W = retLineWeight(pr.LineWeightIndex) * cPublicVar.CPointToPixelX / 2
            If W < HandleBT / 2 Then W = HandleBT / 2
            Dim Filled As Boolean = (pr.BackColorIndex <> -1) Or pr.FlagTextBoxShow
            If IsPtOnShape(ObjType, rc, Filled, W, rx, ry) Then
                If pr.Zorder > myzorder Then
                    myzorder = pr.Zorder
                    SelectedObjectNumCandidate(ObjType) = i
                    If pr.FlagTextBoxShow Then
                        Dim inner As RectangleF = rc
                        inner.Inflate(-W, -W)
                        If inner.Contains(rx, ry) Then
                            TextBoxModeCandidate(ObjType) = SelectedMode.mm_Input
                        Else
                            TextBoxModeCandidate(ObjType) = SelectedMode.mm_Move
                        End If
                    Else
                        TextBoxModeCandidate(ObjType) = SelectedMode.mm_None
                    End If
                End If
            ElseIf SelectedObjectClassIncludeNum(ObjType, i) Then
                ' A selected object can also be taken by its handles and the band around its
                ' frame, which lie outside the shape.
                Dim band As RectangleF = rc
                band.Inflate(W + 2 * HandleBT, W + 2 * HandleBT)
                If band.Contains(rx, ry) Or IsPtInRotateHandle(rc, ang, X, Y, ObjType) Then
                    TextBoxSelectedMode = SelectedMode.mm_Move
                    cNum = i
                    Return True
                End If
            End If
        Next i
        Return False
    End Function

    Public Function IsRectSelected(ByVal Pict As PictureBox, ByVal Index As Integer, ByVal X As Single, ByVal Y As Single, _
                                   ByVal Xorg As Single, ByVal Yorg As Single, ByRef cNum As Integer) As Boolean
        Return IsBoxObjectSelected(EnumObjectSelect.mm_Rect, Pict, Index, X, Y, Xorg, Yorg, cNum)
    End Function

    ''' <summary>
    ''' The centre of the rotation handle of frame Rect (pixels) turned by Angle radians.
    ''' </summary>
    Public Function GetRotateHandleCenter(ByVal Rect As RectangleF, ByVal Angle As Single) As PointF
        Dim cx As Single = Rect.Left + Rect.Width / 2
        Dim cy As Single = Rect.Top + Rect.Height / 2
        Dim hx, hy As Single
        RotatePoint(cx, Rect.Top - RotateHandleDistance, cx, cy, Angle, hx, hy)
        Return New PointF(hx, hy)
    End Function

    Private Function IsPtInRotateHandle(ByVal Rect As RectangleF, ByVal Angle As Single, ByVal X As Single, ByVal Y As Single, ByVal ObjType As EnumObjectSelect) As Boolean
        If ObjType <> EnumObjectSelect.mm_Rect And ObjType <> EnumObjectSelect.mm_Ellipse Then Return False
        Dim p As PointF = GetRotateHandleCenter(Rect, Angle)
        Return (X - p.X) * (X - p.X) + (Y - p.Y) * (Y - p.Y) <= HandleBT * HandleBT * 1.5F
    End Function

    ''' <summary>
    ''' The handle of selected object objNum under (X, Y), in the frame of the shape (a turned shape
    ''' is tested in its own frame).
    ''' </summary>
    Public Function GetBoxHandlePos(ByVal Rect As RectangleF, ByVal Angle As Single, ByVal X As Single, ByVal Y As Single, ByVal ObjType As EnumObjectSelect) As EnumRectHandlePos
        Dim rx, ry As Single
        If IsPtInRotateHandle(Rect, Angle, X, Y, ObjType) Then Return EnumRectHandlePos.mm_RotateHandle
        UnRotatePoint(X, Y, Rect.Left + Rect.Width / 2, Rect.Top + Rect.Height / 2, Angle, rx, ry)
        Dim sl As Single = Rect.Left, st As Single = Rect.Top, sr As Single = Rect.Right, sb As Single = Rect.Bottom
        Dim h As RECTEx
        ' The handles are taken where DrawRectHandle draws them: squares centred on the corners
        ' and on the middles of the sides.
        h = No1HandleRect(sl, st, sr, sb)
        If PtInRect(h, CInt(rx), CInt(ry)) Then Return EnumRectHandlePos.mm_No1Handle
        h = No2HandleRect(sl, st, sr, sb)
        If PtInRect(h, CInt(rx), CInt(ry)) Then Return EnumRectHandlePos.mm_No2Handle
        h = No3HandleRect(sl, st, sr, sb)
        If PtInRect(h, CInt(rx), CInt(ry)) Then Return EnumRectHandlePos.mm_No3Handle
        h = No4HandleRect(sl, st, sr, sb)
        If PtInRect(h, CInt(rx), CInt(ry)) Then Return EnumRectHandlePos.mm_No4Handle
        h = No5HandleRect(sl, st, sr, sb)
        If PtInRect(h, CInt(rx), CInt(ry)) Then Return EnumRectHandlePos.mm_No5Handle
        h = No6HandleRect(sl, st, sr, sb)
        If PtInRect(h, CInt(rx), CInt(ry)) Then Return EnumRectHandlePos.mm_No6Handle
        h = No7HandleRect(sl, st, sr, sb)
        If PtInRect(h, CInt(rx), CInt(ry)) Then Return EnumRectHandlePos.mm_No7Handle
        h = No8HandleRect(sl, st, sr, sb)
        If PtInRect(h, CInt(rx), CInt(ry)) Then Return EnumRectHandlePos.mm_No8Handle
        If Rect.Contains(rx, ry) Then Return EnumRectHandlePos.mm_InRect
        Dim band As RectangleF = Rect
        band.Inflate(2 * HandleBT, 2 * HandleBT)
        If band.Contains(rx, ry) Then Return EnumRectHandlePos.mm_Trim
        Return EnumRectHandlePos.mm_None
    End Function

    ''' <summary>
    ''' Sets the cursor for (X, Y) over selected box-shaped object objNum and records the part under
    ''' it in RectHandlePos. Returns False when the point is on no part of it.
    ''' </summary>
    Public Function CursorInBoxObject(ByVal Pict As PictureBox, ByVal Index As Integer, ByVal KeyValues As Keys, ByVal X As Single, ByVal Y As Single, _
                                      ByVal Xorg As Single, ByVal Yorg As Single, ByVal objNum As Integer) As Boolean
        Dim obj As Object = GetSelectedObjectClass(Index, objNum)
        If obj Is Nothing Then Return False
        Dim ObjType As EnumObjectSelect = SelectedObjectClass(0, objNum)
        Dim pg As Single = GetPageScaleExtend(Pict)
        Dim x1 As Single = Xorg + obj.PX1 * pg, y1 As Single = Yorg + obj.PY1 * pg
        Dim x2 As Single = Xorg + obj.PX2 * pg, y2 As Single = Yorg + obj.PY2 * pg
        Dim rc As RectangleF = RectangleF.FromLTRB(Math.Min(x1, x2), Math.Min(y1, y2), Math.Max(x1, x2), Math.Max(y1, y2))
        Dim ang As Single = RotationOf(obj, ObjType)
        If obj.FlagGrouped Then
            Dim rx, ry As Single
            UnRotatePoint(X, Y, rc.Left + rc.Width / 2, rc.Top + rc.Height / 2, ang, rx, ry)
            If rc.Contains(rx, ry) Then
                Pict.Cursor = Cursors.SizeAll
                RectHandlePos = EnumRectHandlePos.mm_InRect
                Return True
            End If
            RectHandlePos = EnumRectHandlePos.mm_None
            Return False
        End If
        RectHandlePos = GetBoxHandlePos(rc, ang, X, Y, ObjType)
        Select Case RectHandlePos
            Case EnumRectHandlePos.mm_No1Handle, EnumRectHandlePos.mm_No5Handle
                Pict.Cursor = Cursors.SizeNWSE
            Case EnumRectHandlePos.mm_No3Handle, EnumRectHandlePos.mm_No7Handle
                Pict.Cursor = Cursors.SizeNESW
            Case EnumRectHandlePos.mm_No2Handle, EnumRectHandlePos.mm_No6Handle
                Pict.Cursor = Cursors.SizeNS
            Case EnumRectHandlePos.mm_No4Handle, EnumRectHandlePos.mm_No8Handle
                Pict.Cursor = Cursors.SizeWE
            Case EnumRectHandlePos.mm_InRect, EnumRectHandlePos.mm_Trim
                If obj.FlagTextBoxShow AndAlso RectHandlePos = EnumRectHandlePos.mm_InRect AndAlso (KeyValues And Keys.Control) = 0 Then
                    Pict.Cursor = Cursors.IBeam
                Else
                    Pict.Cursor = Cursors.SizeAll
                End If
            Case EnumRectHandlePos.mm_RotateHandle
                Pict.Cursor = Cursors.Hand
            Case Else
                Return False
        End Select
        Return True
    End Function

    ''' <summary>
    ''' Computes into RectLeft to RectBottom (and RectRotation) the frame that selected object
    ''' objNum gets when the mouse, pressed at m_MouseDownX/Y, is released at (X, Y), following
    ''' RectHandlePos: a handle resizes (with Shift keeping the proportions), the inside or the
    ''' frame band moves, the rotation handle turns.
    ''' </summary>
    Public Sub CalcBoxObjectRect(ByVal Pict As PictureBox, ByVal Index As Integer, ByVal X As Single, ByVal Y As Single, _
                                 ByVal Xorg As Single, ByVal Yorg As Single, ByVal objNum As Integer, ByVal FlagKeyShift As Boolean, _
                                 ByVal FlagTrimFollows As Boolean)
        Dim pcObj As Object = GetSelectedObjectClass(Index, objNum)
        If pcObj Is Nothing Then Exit Sub
        Dim ObjType As EnumObjectSelect = SelectedObjectClass(0, objNum)
        Dim pg As Single = GetPageScaleExtend(Pict)
        Dim oX1, oY1, oX2, oY2, hor, ver, r As Single
        Dim tRec, gobj As RECTF
        oX1 = Xorg + pcObj.PX1 * pg : oY1 = Yorg + pcObj.PY1 * pg
        oX2 = Xorg + pcObj.PX2 * pg : oY2 = Yorg + pcObj.PY2 * pg
        hor = X - m_MouseDownX
        ver = Y - m_MouseDownY
        RectRotation = RotationOf(pcObj, ObjType)
        ' A member of a selected group follows the handle of the group's frame.
        Dim HandlePos As EnumRectHandlePos = RectHandlePos
        If pcObj.FlagGrouped And GroupRectHandlePos <> EnumRectHandlePos.mm_None Then HandlePos = GroupRectHandlePos
        If HandlePos = EnumRectHandlePos.mm_RotateHandle Then
            RectRotation = NormalizeRotation(RectRotation + m_IncrementRotateAngle)
        Else
            If HandlePos <> EnumRectHandlePos.mm_InRect And HandlePos <> EnumRectHandlePos.mm_Trim And RectRotation <> 0 Then
                ' A drag on a turned shape is measured along the shape's own axes.
                Dim dx, dy As Single
                UnRotatePoint(hor, ver, 0, 0, RectRotation, dx, dy)
                hor = dx : ver = dy
            End If
            SetPXPY(pcObj, hor, ver, HandlePos, ObjType)
            tRec = SetRectF(oX1, oY1, oX2, oY2)
            gobj = GetGroupBoundaryRect(Index, pcObj, Xorg, Yorg, pg)
            SetOnCaseKeyValue(FlagKeyShift, tRec, gobj, pcObj.FlagGrouped, hor, ver, HandlePos)
            If HandlePos = EnumRectHandlePos.mm_Trim Then
                If FlagTrimFollows Then
                    oX1 = tRec.LeftF : oY1 = tRec.TopF : oX2 = tRec.RightF : oY2 = tRec.BottomF
                End If
            ElseIf HandlePos = EnumRectHandlePos.mm_None Then
                oX1 = 0 : oY1 = 0 : oX2 = 0 : oY2 = 0
            Else
                If RectRotation <> 0 And HandlePos <> EnumRectHandlePos.mm_InRect Then
                    ' Resizing a turned shape keeps the opposite side in place on the screen: the
                    ' new frame is moved so its centre turns to where the unturned resize puts it.
                    Dim ocx As Single = (oX1 + oX2) / 2, ocy As Single = (oY1 + oY2) / 2
                    Dim ncx As Single = (tRec.LeftF + tRec.RightF) / 2, ncy As Single = (tRec.TopF + tRec.BottomF) / 2
                    Dim tx, ty As Single
                    RotatePoint(ncx, ncy, ocx, ocy, RectRotation, tx, ty)
                    oX1 = tRec.LeftF + (tx - ncx) : oX2 = tRec.RightF + (tx - ncx)
                    oY1 = tRec.TopF + (ty - ncy) : oY2 = tRec.BottomF + (ty - ncy)
                Else
                    oX1 = tRec.LeftF : oY1 = tRec.TopF : oX2 = tRec.RightF : oY2 = tRec.BottomF
                End If
            End If
        End If
        If oX1 > oX2 Then
            r = oX1 : oX1 = oX2 : oX2 = r
        End If
        If oY1 > oY2 Then
            r = oY1 : oY1 = oY2 : oY2 = r
        End If
        RectLeft = oX1
        RectRight = oX2
        RectTop = oY1
        RectBottom = oY2
    End Sub

    Public Sub SetRectRect(ByVal Pict As PictureBox, ByVal Index As Integer, ByVal X As Single, ByVal Y As Single, _
                           ByVal Xorg As Single, ByVal Yorg As Single, ByVal objNum As Integer)
        Dim pcObj As Object = GetSelectedObjectClass(Index, objNum)
        If pcObj Is Nothing Then Exit Sub
        Dim FlagTextBox As Boolean = False
        If SelectedObjectClass(0, objNum) <> EnumObjectSelect.mm_ClipPic Then FlagTextBox = pcObj.FlagTextBoxShow
        CalcBoxObjectRect(Pict, Index, X, Y, Xorg, Yorg, objNum, m_FlagKeysShift, FlagTextBox)
    End Sub

    ''' <summary>
    ''' Draws in XOR the outline that selected box-shaped object objNum would take for a release at
    ''' (X, Y), and sets the cursor for the handle being dragged when blnFlag is True.
    ''' </summary>
    Public Sub RectDrawMoveLine(ByVal Pict As PictureBox, ByVal pHDC As Integer, ByVal Index As Integer, ByVal KeyValues As Keys, _
                                ByVal X As Single, ByVal Y As Single, ByVal Xorg As Single, ByVal Yorg As Single, _
                                ByVal objNum As Integer, ByVal blnFlag As Boolean)
        Dim pcObj As Object = GetSelectedObjectClass(Index, objNum)
        If pcObj Is Nothing Then Exit Sub
        Dim ObjType As EnumObjectSelect = SelectedObjectClass(0, objNum)
        Dim FlagKeyShift As Boolean = ((KeyValues And Keys.Shift) = Keys.Shift)
        Dim FlagTextBox As Boolean = False
        If ObjType <> EnumObjectSelect.mm_ClipPic Then FlagTextBox = pcObj.FlagTextBoxShow
        CalcBoxObjectRect(Pict, Index, X, Y, Xorg, Yorg, objNum, FlagKeyShift, FlagTextBox Or cDrawPicture.GetUbound(SelectedObjectClass, 1) >= 1)

        If blnFlag Then
            Select Case RectHandlePos
                Case EnumRectHandlePos.mm_No1Handle, EnumRectHandlePos.mm_No5Handle
                    Pict.Cursor = Cursors.SizeNWSE
                Case EnumRectHandlePos.mm_No3Handle, EnumRectHandlePos.mm_No7Handle
                    Pict.Cursor = Cursors.SizeNESW
                Case EnumRectHandlePos.mm_No2Handle, EnumRectHandlePos.mm_No6Handle
                    Pict.Cursor = Cursors.SizeNS
                Case EnumRectHandlePos.mm_No4Handle, EnumRectHandlePos.mm_No8Handle
                    Pict.Cursor = Cursors.SizeWE
                Case EnumRectHandlePos.mm_InRect, EnumRectHandlePos.mm_Trim
                    Pict.Cursor = Cursors.SizeAll
            End Select
        End If
        Select Case RectHandlePos
            Case EnumRectHandlePos.mm_No1Handle To EnumRectHandlePos.mm_No8Handle
                If ObjType <> EnumObjectSelect.mm_ClipPic Then pcObj.AutoSize = False
        End Select
        If RectLeft = 0 And RectTop = 0 And RectRight = 0 And RectBottom = 0 Then Exit Sub

        Dim CDC As Integer = SetROP2NOT(pHDC)
        Dim pen1 As Integer = cAPIFunctions.CreatePen(cAPIFunctions.PS_SOLID, 1, cAlbum2.FromColor(Color.Black))
        Dim pen As Integer = cAPIFunctions.SelectObject(pHDC, pen1)
        Dim hNull As LOGBRUSH
        hNull.lbStyle = BS_HOLLOW
        Dim hBr As Integer = CreateBrushIndirect(hNull)
        Dim hOldBr As Integer = cAPIFunctions.SelectObject(pHDC, hBr)
        Select Case ObjType
            Case EnumObjectSelect.mm_Ellipse
                If RectRotation = 0 Then
                    cAPIFunctions.Ellipse(pHDC, CInt(RectLeft), CInt(RectTop), CInt(RectRight), CInt(RectBottom))
                Else
                    mEllipseObject.DrawAPIRotatedEllipse(pHDC, New PointF((RectLeft + RectRight) / 2, (RectTop + RectBottom) / 2), (RectRight - RectLeft) / 2, (RectBottom - RectTop) / 2, RectRotation)
                End If
            Case EnumObjectSelect.mm_Brackets
                mBracketsObject.DrawBracketsSkelton(pHDC, RectLeft, RectTop, RectRight, RectBottom)
            Case EnumObjectSelect.mm_LeftBracket
                mLeftBracketObject.DrawLeftBracketSkelton(pHDC, RectLeft, RectTop, RectRight, RectBottom)
            Case Else
                DrawAPIRotatedRect(pHDC, RectangleF.FromLTRB(RectLeft, RectTop, RectRight, RectBottom), RectRotation)
        End Select
        cAPIFunctions.SelectObject(pHDC, hOldBr)
        cAPIFunctions.DeleteObject(hBr)
        cAPIFunctions.SelectObject(pHDC, pen)
        cAPIFunctions.DeleteObject(pen1)
        cAPIFunctions.SetROP2(pHDC, CDC)
    End Sub

    ''' <summary>
    ''' Draws the outline of rectangle Rect turned by Angle radians about its centre, with the pen
    ''' selected into pHDC.
    ''' </summary>
    Public Sub DrawAPIRotatedRect(ByVal pHDC As Integer, ByVal Rect As RectangleF, ByVal Angle As Single)
        Dim pts() As PointF = GetRotatedRectCorners(Rect, Angle)
        Dim pp As Point
        cAPIFunctions.MoveToEx(pHDC, CInt(pts(3).X), CInt(pts(3).Y), pp)
        For i As Integer = 0 To 3
            cAPIFunctions.LineTo(pHDC, CInt(pts(i).X), CInt(pts(i).Y))
        Next i
    End Sub

    ''' <summary>
    ''' The corners (top-left, top-right, bottom-right, bottom-left) of Rect turned by Angle radians
    ''' about its centre.
    ''' </summary>
    Public Function GetRotatedRectCorners(ByVal Rect As RectangleF, ByVal Angle As Single) As PointF()
        Dim cx As Single = Rect.Left + Rect.Width / 2
        Dim cy As Single = Rect.Top + Rect.Height / 2
        Dim src() As PointF = {New PointF(Rect.Left, Rect.Top), New PointF(Rect.Right, Rect.Top), New PointF(Rect.Right, Rect.Bottom), New PointF(Rect.Left, Rect.Bottom)}
        Dim dst(3) As PointF
        For i As Integer = 0 To 3
            Dim rx, ry As Single
            RotatePoint(src(i).X, src(i).Y, cx, cy, Angle, rx, ry)
            dst(i) = New PointF(rx, ry)
        Next i
        Return dst
    End Function

    ''' <summary>
    ''' Draws the eight handles of a box-shaped object (white squares at the corners and the middle
    ''' of the sides). Rectangles and ellipses also get the round rotation handle, and a turned
    ''' shape gets its handles turned with it.
    ''' </summary>
    Public Sub DrawRectHandle(ByVal Pict As PictureBox, ByRef g As Graphics, ByRef pHDC As Integer, ByVal objClass As Object, _
                              ByVal Xorg As Single, ByVal Yorg As Single, ByVal ObjType As EnumObjectSelect)
        If objClass Is Nothing Then Exit Sub
        Dim pg As Single = GetPageScaleExtend(Pict)
        Dim x1 As Single = Xorg + objClass.PX1 * pg, y1 As Single = Yorg + objClass.PY1 * pg
        Dim x2 As Single = Xorg + objClass.PX2 * pg, y2 As Single = Yorg + objClass.PY2 * pg
        Dim rc As RectangleF = RectangleF.FromLTRB(Math.Min(x1, x2), Math.Min(y1, y2), Math.Max(x1, x2), Math.Max(y1, y2))
        Dim ang As Single = RotationOf(objClass, ObjType)
        Dim cx As Single = rc.Left + rc.Width / 2, cy As Single = rc.Top + rc.Height / 2
        Dim hp() As PointF = {New PointF(rc.Left, rc.Top), New PointF(cx, rc.Top), New PointF(rc.Right, rc.Top), New PointF(rc.Right, cy), _
                              New PointF(rc.Right, rc.Bottom), New PointF(cx, rc.Bottom), New PointF(rc.Left, rc.Bottom), New PointF(rc.Left, cy)}
        Dim hBrush As Integer = cAPIFunctions.CreateSolidBrush(RGB(255, 255, 255))
        Dim hBrushOld As Integer = cAPIFunctions.SelectObject(pHDC, hBrush)
        Dim r As RECTEx
        For i As Integer = 0 To 7
            Dim hx, hy As Single
            RotatePoint(hp(i).X, hp(i).Y, cx, cy, ang, hx, hy)
            cAPIFunctions.SetRect(r, CInt(hx - HandleBT), CInt(hy - HandleBT), CInt(hx + HandleBT), CInt(hy + HandleBT))
            cAPIFunctions.RectangleEx(pHDC, r.intLeft, r.intTop, r.intRight, r.intBottom)
        Next i
        If ObjType = EnumObjectSelect.mm_Rect Or ObjType = EnumObjectSelect.mm_Ellipse Then
            Dim rh As PointF = GetRotateHandleCenter(rc, ang)
            Dim tx, ty As Single
            RotatePoint(cx, rc.Top, cx, cy, ang, tx, ty)
            Dim pp As Point
            cAPIFunctions.MoveToEx(pHDC, CInt(tx), CInt(ty), pp)
            cAPIFunctions.LineTo(pHDC, CInt(rh.X), CInt(rh.Y))
            Dim hGreen As Integer = cAPIFunctions.CreateSolidBrush(RGB(0, 255, 0))
            Dim hOld2 As Integer = cAPIFunctions.SelectObject(pHDC, hGreen)
            cAPIFunctions.Ellipse(pHDC, CInt(rh.X - HandleBT), CInt(rh.Y - HandleBT), CInt(rh.X + HandleBT), CInt(rh.Y + HandleBT))
            cAPIFunctions.SelectObject(pHDC, hOld2)
            cAPIFunctions.DeleteObject(hGreen)
        End If
        cAPIFunctions.SelectObject(pHDC, hBrushOld)
        cAPIFunctions.DeleteObject(hBrush)
    End Sub

    ''' <summary>
    ''' The text area of a turned rectangle: the frame itself, in page units. The text box is laid
    ''' over it unturned.
    ''' </summary>
    Public Function GetRotatedRectTextBoxRect(ByVal cObject As cRect) As RectangleF
        With cObject
            Return RectangleF.FromLTRB(Math.Min(.PX1, .PX2), Math.Min(.PY1, .PY2), Math.Max(.PX1, .PX2), Math.Max(.PY1, .PY2))
        End With
    End Function

End Module
End Namespace

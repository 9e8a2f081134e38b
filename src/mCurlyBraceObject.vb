' Provides the geometry, drawing and mouse handling for curly-brace shapes, which are a "{" on the
' left and a "}" on the right around a rectangle, stored per layer in colCurlyBrace with counts in
' CurlyBraceNum. A brace is drawn from a rectangle and an arc radius r taken from GetR.
' PtInCurlyBrace rebuilds that same outline as rectangles and circles for hit testing, and
' IsCurlyBraceSelected uses it to choose a candidate. During a drag, CurlyBraceDrawMoveLine,
' SetCurlyBraceRect and DrawCurlyBraceBorderLine work out a normalized rectangle from the
' mouse-down point (m_MouseDownX/Y) and leave it in the shared
' RectLeft/RectTop/RectRight/RectBottom. The two drawing routines also draw the brace outline on
' the device context.
Namespace FreePhotomasterPro.NET
Module mCurlyBraceObject

    ''' <summary>
    ''' Two collections, selected by the layer Index (0 or 1); each holds cRect brace objects keyed
    ''' by the string of their 1-based number, and an entry may be Nothing.
    ''' </summary>
    Public colCurlyBrace(1) As Hashtable
    ''' <summary>
    ''' The highest brace number per layer; IsCurlyBraceSelected walks keys "1" through this value,
    ''' so it must cover every key in use.
    ''' </summary>
    Public CurlyBraceNum(1) As Integer

    ' New Curly Brace Obj
    Public Sub GetCurlyBraceFromTextBoxRect(ByVal pW As Single, ByVal pH As Single, ByVal mObj As cRect)
        Dim LineW As Single
        Dim X1 As Single, Y1 As Single, X2 As Single, Y2 As Single
        Dim X3 As Single, Y3 As Single
        Dim Sa As Single

        ' Half the line weight, converted from points to pixels, with a floor of 1 so that
        ' hairline strokes still get some padding.
        Sa = retLineWeight(mObj.LineWeightIndex) * cPublicVar.CPointToPixelY / 2
        If Sa < 1 Then Sa = 1

        ' position
        X1 = mObj.PX1
        Y1 = mObj.PY1
        ' Solving gives X3 = X1 + (pW + 2*Sa)/0.86, so the text plus the stroke fills 86% of the
        ' width; e.g. X1=0, pW=86, Sa=0 gives X3=100.
        X3 = pW + 0.86F * X1 + 2 * Sa
        X3 = X3 / 0.86F
        ' The 7% margin on each side makes up the 14% left over by the 86% fill; for a width of
        ' 100 this is 7.
        LineW = (X3 - X1) * 0.07F

        ' The height takes the text height plus a margin of LineW above and below; with pH=200 and
        ' LineW=7, Y2 = Y1+214.
        Y2 = pH + Y1 + 2 * LineW
        ' When the box comes out taller than wide, the margins based on width are kept; e.g. 100 <
        ' 214 stores PX2=100, PY2=214.
        If X3 - X1 < Y2 - Y1 Then
            mObj.PX2 = X3
            mObj.PY2 = Y2
            Return
        End If

        ' For wide text the height becomes the base instead: Y3 = Y1 + pH/0.86, and the margin is
        ' 7% of that height; e.g. pH=86 gives a height of 100 and LineW=7.
        Y3 = pH + 0.86F * Y1
        Y3 = Y3 / 0.86F
        LineW = (Y3 - Y1) * 0.07F
        ' The width becomes text width plus the margins based on height plus the stroke; pW=200
        ' gives X2 = X1+214.
        X2 = pW + X1 + 2 * LineW + 2 * Sa
        mObj.PX2 = X2
        mObj.PY2 = Y3
    End Sub

    '
    ' Make Mode (Skelton)
    '
    Public Sub DrawCurlyBraceSkelton(ByVal pHDC As Integer, ByVal X1 As Single, ByVal Y1 As Single, _
                                     ByVal X2 As Single, ByVal Y2 As Single)

        ' An all-zero rectangle is the signal from the drag routines for "no rectangle"
        ' (RectHandlePos mm_None), so nothing is drawn.
        If X1 = 0 And Y1 = 0 And X2 = 0 And Y2 = 0 Then Exit Sub

        Dim pp As Point
        Dim r As Single

        ' The coordinates below assume X1<=X2 and Y1<=Y2, which is why the callers normalize them
        ' first.
        r = GetR(X1, Y1, X2, Y2)

        ' The four vertical stems run at X1+r and X2-r, each broken at the vertical middle by a
        ' gap of 2r for the pointed tips.
        cAPIFunctions.MoveToEx(pHDC, X1 + r, Y1 + r, pp)
        cAPIFunctions.LineTo(pHDC, X1 + r, Y1 + (Y2 - Y1) / 2 - r)
        cAPIFunctions.MoveToEx(pHDC, X1 + r, Y1 + (Y2 - Y1) / 2 + r, pp)
        cAPIFunctions.LineTo(pHDC, X1 + r, Y2 - r)
        cAPIFunctions.MoveToEx(pHDC, X2 - r, Y1 + r, pp)
        cAPIFunctions.LineTo(pHDC, X2 - r, Y1 + (Y2 - Y1) / 2 - r)
        cAPIFunctions.MoveToEx(pHDC, X2 - r, Y1 + (Y2 - Y1) / 2 + r, pp)
        cAPIFunctions.LineTo(pHDC, X2 - r, Y2 - r)

        ' The corner arcs use bounding boxes 2r wide set in from X1 and X2 by r, so each arc joins
        ' a stem to the top or bottom edge; start and end points select the quarter to draw.
        cAPIFunctions.Arc(pHDC, X1 + r, Y1, X1 + 3 * r, Y1 + 2 * r, X1 + 2 * r, Y1, X1 + r, Y1 + r)
        cAPIFunctions.Arc(pHDC, X2 - 3 * r, Y1, X2 - r, Y1 + 2 * r, X2 - r, Y1 + r, X2 - 2 * r, Y1)
        cAPIFunctions.Arc(pHDC, X2 - 3 * r, Y2 - 2 * r, X2 - r, Y2, X2 - 2 * r, Y2, X2 - r, Y2 - r)
        cAPIFunctions.Arc(pHDC, X1 + r, Y2 - 2 * r, X1 + 3 * r, Y2, X1 - r, Y2 - r, X1 + 2 * r, Y2)

        ' Tip arcs have boxes centred on X1 and X2 just above and below the middle, so they meet
        ' in a point at (X1, mid) and (X2, mid).
        cAPIFunctions.Arc(pHDC, X1 - r, Y1 + (Y2 - Y1) / 2 - 2 * r, X1 + r, Y1 + (Y2 - Y1) / 2, X1, Y1 + (Y2 - Y1) / 2, X1 + r, Y1 + (Y2 - Y1) / 2 - r)
        cAPIFunctions.Arc(pHDC, X1 - r, Y1 + (Y2 - Y1) / 2, X1 + r, Y1 + (Y2 - Y1) / 2 + 2 * r, X1 + r, Y1 + (Y2 - Y1) / 2 + r, X1, Y1 + (Y2 - Y1) / 2)
        cAPIFunctions.Arc(pHDC, X2 - r, Y1 + (Y2 - Y1) / 2 - 2 * r, X2 + r, Y1 + (Y2 - Y1) / 2, X2 - r, Y1 + (Y2 - Y1) / 2 - r, X2, Y1 + (Y2 - Y1) / 2)
        cAPIFunctions.Arc(pHDC, X2 - r, Y1 + (Y2 - Y1) / 2, X2 + r, Y1 + (Y2 - Y1) / 2 + 2 * r, X2, Y1 + (Y2 - Y1) / 2, X2 - r, Y1 + (Y2 - Y1) / 2 + r)

    End Sub

    ''' <summary>
    ''' Returns True when (X, Y) lies on the brace outline, using the same r as
    ''' DrawCurlyBraceSkelton, or anywhere in the band between the two braces.
    ''' </summary>
    Public Function PtInCurlyBrace( _
                    ByVal lpRect As cAPIFunctions.RECTEx, _
                    ByVal X As Single, _
                    ByVal Y As Single) As Boolean

        Dim Xc As Single, Yc As Single, r As Single
        Dim tRect As cAPIFunctions.RECTEx


        Xc = lpRect.intLeft
        Yc = lpRect.intTop
        Dim Xe As Single, Ye As Single
        Xe = lpRect.intRight
        Ye = lpRect.intBottom

        ' With lpRect 0,0,100,200 and r=10, for example, the regions below are: middle 20..80 at
        ' full height, stems 10..20 and 80..90, and corner circles centred at x=20 and x=80.
        r = GetR(Xc, Yc, Xe, Ye)

        ' The central region, 2r in from each side at full height, means that a click inside the
        ' brace counts as a hit, not only a click on its stroke.
        Call cAPIFunctions.SetRect(tRect, Xc + 2 * r, Yc, Xe - 2 * r, Ye)
        If cAPIFunctions.PtInRect(tRect, X, Y) Then   ' Mid rect
            Return True
        End If
        ' Left stem band, matching the stem at Xc+r and the corners that curve in to Xc+2r.
        Call cAPIFunctions.SetRect(tRect, Xc + r, Yc + r, Xc + 2 * r, Ye - r)
        If cAPIFunctions.PtInRect(tRect, X, Y) Then   ' Mid rect
            Return True
        End If
        Call cAPIFunctions.SetRect(tRect, Xe - 2 * r, Yc + r, Xe - r, Ye - r)
        If cAPIFunctions.PtInRect(tRect, X, Y) Then   ' Mid rect
            Return True
        End If

        ' Each corner is treated as a full disc of radius r around the centre of its arc, which
        ' also covers the part that lies outside the stroke.
        Xe = Xc + 2 * r
        Ye = Yc + r
        If ((X - Xe) * (X - Xe) + (Y - Ye) * (Y - Ye)) <= r * r Then
            Return True
        End If
        Xe = lpRect.intRight - 2 * r
        Ye = Yc + r
        If ((X - Xe) * (X - Xe) + (Y - Ye) * (Y - Ye)) <= r * r Then
            Return True
        End If
        Xe = lpRect.intRight - 2 * r
        Ye = lpRect.intBottom - r
        If ((X - Xe) * (X - Xe) + (Y - Ye) * (Y - Ye)) <= r * r Then
            Return True
        End If
        Xe = lpRect.intLeft + 2 * r
        ' Ye still holds intBottom - r from the bottom-right test, which is the centre height this
        ' bottom-left disc needs.
        Ye = Ye
        If ((X - Xe) * (X - Xe) + (Y - Ye) * (Y - Ye)) <= r * r Then
            Return True
        End If
        ' The left tip is the part of the r-square at the middle that lies outside both tip-arc
        ' circles, i.e. the concave point between them.
        Xe = lpRect.intLeft
        Ye = lpRect.intTop + (lpRect.intBottom - lpRect.intTop) / 2.0F - r
        If ((X - Xe) * (X - Xe) + (Y - Ye) * (Y - Ye)) >= r * r Then
            Xe = lpRect.intLeft
            Ye = lpRect.intTop + (lpRect.intBottom - lpRect.intTop) / 2.0F + r
            If ((X - Xe) * (X - Xe) + (Y - Ye) * (Y - Ye)) >= r * r Then
                Call cAPIFunctions.SetRect(tRect, lpRect.intLeft, lpRect.intTop + (lpRect.intBottom - lpRect.intTop) / 2.0F - r, lpRect.intLeft + r, lpRect.intTop + (lpRect.intBottom - lpRect.intTop) / 2.0F + r)

                If cAPIFunctions.PtInRect(tRect, X, Y) Then   ' Mid rect
                    Return True
                End If
            End If
        End If
        ' The right tip is the mirror image, tested against circles centred on intRight.
        Xe = lpRect.intRight
        Ye = lpRect.intTop + (lpRect.intBottom - lpRect.intTop) / 2.0F - r
        If ((X - Xe) * (X - Xe) + (Y - Ye) * (Y - Ye)) >= r * r Then
            Xe = lpRect.intRight
            Ye = lpRect.intTop + (lpRect.intBottom - lpRect.intTop) / 2.0F + r
            If ((X - Xe) * (X - Xe) + (Y - Ye) * (Y - Ye)) >= r * r Then
                Call cAPIFunctions.SetRect(tRect, lpRect.intRight - r, lpRect.intTop + (lpRect.intBottom - lpRect.intTop) / 2.0F - r, lpRect.intRight, lpRect.intTop + (lpRect.intBottom - lpRect.intTop) / 2.0F + r)
                If cAPIFunctions.PtInRect(tRect, X, Y) Then   ' Mid rect
                    Return True
                End If
            End If
        End If
        ' The point matched none of the regions.
        PtInCurlyBrace = False

    End Function

    '
    ' Main Function 2003
    '
    Public Function IsCurlyBraceSelected(ByVal Pict As PictureBox, _
                            ByVal Index As Integer, _
                            ByVal X As Single, _
                            ByVal Y As Single, _
                            ByVal Xorg As Single, _
                            ByVal Yorg As Single, _
                            ByRef cNum As Integer) As Boolean

        Dim r As Single, Xc As Single, Yc As Single, Xe As Single, Ye As Single
        Dim tRect As cAPIFunctions.RECTEx, InRect As cAPIFunctions.RECTEx
        Dim i As Integer, myzorder As Integer, k As Integer
        Dim FlagBKBoard As Boolean
        Dim BKBoardObj As cClipPic
        Dim pr As cRect
        Dim W As Single, pg As Single

        ' Board mode decides which braces can be picked: outside it, braces flagged as board
        ' objects are skipped; inside it, braces already registered to that board are skipped.
        FlagBKBoard = IsfrmBKBoardAutoShapeDrawShown()
        BKBoardObj = GetBKBoardObject(Index)

        pg = GetPageScaleExtend(Pict)
        ' Reset first, so -1 is left behind when no brace body is hit; hits on the body are
        ' reported only through this candidate slot, and the function still returns False for
        ' them.
        SelectedObjectNumCandidate(EnumObjectSelect.mm_CurlyBrace) = -1
        k = CurlyBraceNum(Index)
        ' myzorder starts at 0 and the test is strictly greater, so the highest Zorder wins, the
        ' lowest index wins ties, and a Zorder of 0 or less never becomes the candidate.
        For i = 1 To k
            pr = colCurlyBrace(Index).Item(CStr(i))
            ' Keys with no object are skipped.
            If Not (pr Is Nothing) Then
                If FlagBKBoard = False Then
                    If pr.FlagBKBoard = True Then
                        pr = Nothing
                        GoTo Continue1
                    End If
                Else
                    If IsReggedBKBoardObjectMember(BKBoardObj, EnumObjectSelect.mm_CurlyBrace, i) = True Then
                        pr = Nothing
                        GoTo Continue1
                    End If
                End If

                ' Page coordinates become screen coordinates by scaling with pg and offsetting by
                ' Xorg/Yorg.
                With pr
                    Xc = Xorg + .PX1 * pg
                    Yc = Yorg + .PY1 * pg
                    Xe = Xorg + .PX2 * pg
                    Ye = Yorg + .PY2 * pg
                    W = retLineWeight(.LineWeightIndex)
                End With

                cAPIFunctions.SetRect(tRect, Xc, Yc, Xe, Ye)
                ' The hit rectangle grows by half the stroke width in pixels (at least 1), so
                ' clicks on the outer edge of a thick line still register.
                r = W * cPublicVar.CPointToPixelX / 2
                If r < 1 Then r = 1
                cAPIFunctions.InflateRect(tRect, r, r)
                ' Braces without a text box respond only to body hits (as candidates) or to resize
                ' handles; braces with a text box tell text input apart from dragging.
                If pr.FlagTextBoxShow = False Then

                    If PtInCurlyBrace(tRect, X, Y) Then
                        If pr.Zorder > myzorder Then
                            myzorder = pr.Zorder
                            SelectedObjectNumCandidate(EnumObjectSelect.mm_CurlyBrace) = i
                            TextBoxModeCandidate(EnumObjectSelect.mm_CurlyBrace) = SelectedMode.mm_None
                        End If
                    Else
                        ' For a brace that is already selected, a handle hit returns at once with
                        ' cNum set and skips any remaining braces.
                        If SelectedObjectClassIncludeNum(EnumObjectSelect.mm_CurlyBrace, i) = True Then
                            If IsPtInHandle(X, Y, Xc, Yc, Xe, Ye) Then
                                pr = Nothing
                                cNum = i
                                Return True
                            End If
                        End If
                    End If

                Else

                    ' TextBoxShow = True

                    If PtInCurlyBrace(tRect, X, Y) Then
                        ' The band between the corner arcs, Yc+r to Ye-r across the full width, is
                        ' the text area: a hit there gives input mode, and a hit on the top or
                        ' bottom corner rows gives move mode.
                        r = GetR(Xc, Yc, Xe, Ye)
                        Call cAPIFunctions.SetRect(InRect, Xc, Yc + r, Xe, Ye - r)
                        If cAPIFunctions.PtInRect(InRect, X, Y) Then
                            If pr.Zorder > myzorder Then
                                myzorder = pr.Zorder
                                SelectedObjectNumCandidate(EnumObjectSelect.mm_CurlyBrace) = i
                                TextBoxModeCandidate(EnumObjectSelect.mm_CurlyBrace) = SelectedMode.mm_Input
                            End If
                        Else
                            If pr.Zorder > myzorder Then
                                myzorder = pr.Zorder
                                SelectedObjectNumCandidate(EnumObjectSelect.mm_CurlyBrace) = i
                                TextBoxModeCandidate(EnumObjectSelect.mm_CurlyBrace) = SelectedMode.mm_Move
                            End If
                        End If

                    Else

                        ' For a brace that is already selected, a ring 2*HandleBT wide just
                        ' outside the inflated rectangle works as a move grip and returns at once.
                        If SelectedObjectClassIncludeNum(EnumObjectSelect.mm_CurlyBrace, i) = True Then
                            Call cAPIFunctions.CopyRect(InRect, tRect)
                            Call cAPIFunctions.InflateRect(InRect, 2 * HandleBT, 2 * HandleBT)
                            If cAPIFunctions.PtInRect(InRect, X, Y) <> 0 AndAlso cAPIFunctions.PtInRect(tRect, X, Y) = 0 Then
                                TextBoxSelectedMode = SelectedMode.mm_Move
                                pr = Nothing
                                cNum = i
                                Return True
                            End If
                        End If

                    End If

                End If
                pr = Nothing
            End If
Continue1:
        Next i

        ' Either nothing was hit, or only a body hit was left in SelectedObjectNumCandidate.
        Return False

    End Function

    '
    ' move
    '
    Public Sub CurlyBraceDrawMoveLine(ByVal Pict As PictureBox, _
                                     ByVal pHDC As Integer, _
                                     ByVal Index As Integer, _
                                     ByVal KeyValues As Keys, _
                                     ByVal X As Single, _
                                     ByVal Y As Single, _
                                     ByVal Xorg As Single, _
                                     ByVal Yorg As Single, _
                                     ByVal objNum As Integer, _
                                     ByVal blnFlag As Boolean)

        Dim FlagKeyShift As Boolean
        Dim pcObj As Object, gobj As RECTF

        ' The brace is taken from the current selection by layer and number; without it, nothing
        ' is drawn and the Rect* values are left as they were.
        pcObj = GetSelectedObjectClass(Index, objNum)
        If pcObj Is Nothing Then Exit Sub
        ' Shift is passed on to SetOnCaseKeyValue together with the drag delta measured from the
        ' mouse-down point.
        If (KeyValues And Keys.Shift) = Keys.Shift Then
            FlagKeyShift = True
        Else
            FlagKeyShift = False
        End If

        Dim pen As Integer, pen1 As Integer
        Dim r As Single, hor As Single, ver As Single
        Dim fHandleRect As RECTF
        Dim pg As Single
        Dim oX1 As Single, oY1 As Single, oX2 As Single, oY2 As Single
        Dim CDC As Integer


        ' The brace's stored position becomes its screen rectangle, which is the default outline
        ' when the handle logic leaves it unchanged.
        pg = GetPageScaleExtend(Pict)
        With pcObj
            oX1 = Xorg + .PX1 * pg
            oY1 = Yorg + .PY1 * pg
            oX2 = Xorg + .pX2 * pg
            oY2 = Yorg + .pY2 * pg
        End With
        hor = X - m_MouseDownX
        ver = Y - m_MouseDownY

        fHandleRect = SetRectF(oX1, oY1, oX2, oY2)

        gobj = GetGroupBoundaryRect(Index, pcObj, Xorg, Yorg, pg)
        SetOnCaseKeyValue(FlagKeyShift, fHandleRect, gobj, pcObj.FlagGrouped, _
                          hor, ver, RectHandlePos)

        ' Trim adopts the adjusted rectangle when several objects are selected, or when one is
        ' selected and it shows a text box; otherwise the original outline stays.
        If RectHandlePos = EnumRectHandlePos.mm_Trim Then
            If cDrawPicture.GetUbound(SelectedObjectClass, 1) = 0 Then
                With pcObj
                    If .FlagTextBoxShow = True Then
                        oX1 = fHandleRect.LeftF : oY1 = fHandleRect.TopF
                        oX2 = fHandleRect.RightF : oY2 = fHandleRect.BottomF
                    End If
                End With
            ElseIf cDrawPicture.GetUbound(SelectedObjectClass, 1) >= 1 Then
                oX1 = fHandleRect.LeftF : oY1 = fHandleRect.TopF
                oX2 = fHandleRect.RightF : oY2 = fHandleRect.BottomF
            End If
        ElseIf RectHandlePos = EnumRectHandlePos.mm_None Then

        Else
            oX1 = fHandleRect.LeftF : oY1 = fHandleRect.TopF
            oX2 = fHandleRect.RightF : oY2 = fHandleRect.BottomF
        End If

        ' 1) make cur
        With pcObj
            ' Dragging any of the eight resize handles turns AutoSize off, so a later text fit
            ' does not undo the size the user set by hand.
            Select Case RectHandlePos
                Case EnumRectHandlePos.mm_No1Handle
                    Pict.Cursor = Cursors.SizeNWSE
                    .AutoSize = False
                Case EnumRectHandlePos.mm_No2Handle
                    Pict.Cursor = Cursors.SizeNS
                    .AutoSize = False
                Case EnumRectHandlePos.mm_No3Handle
                    Pict.Cursor = Cursors.SizeNESW
                    .AutoSize = False
                Case EnumRectHandlePos.mm_No4Handle
                    Pict.Cursor = Cursors.SizeWE
                    .AutoSize = False
                Case EnumRectHandlePos.mm_No5Handle
                    Pict.Cursor = Cursors.SizeNWSE
                    .AutoSize = False
                Case EnumRectHandlePos.mm_No6Handle
                    Pict.Cursor = Cursors.SizeNS
                    .AutoSize = False
                Case EnumRectHandlePos.mm_No7Handle
                    Pict.Cursor = Cursors.SizeNESW
                    .AutoSize = False
                Case EnumRectHandlePos.mm_No8Handle
                    Pict.Cursor = Cursors.SizeWE
                    .AutoSize = False
                ' For a body drag, the move cursor is shown only when the caller passes blnFlag.
                Case EnumRectHandlePos.mm_InRect
                    If blnFlag = True Then
                        Pict.Cursor = Cursors.SizeAll
                    End If
                Case EnumRectHandlePos.mm_Trim
                    If cDrawPicture.GetUbound(SelectedObjectClass, 1) = 0 Then
                        If .FlagTextBoxShow = True Then
                            If (KeyValues And Keys.Control) = 0 Then
                                Pict.Cursor = Cursors.SizeAll
                            End If
                        End If
                    End If
                ' Zeroing makes DrawCurlyBraceSkelton skip drawing, and the stored Rect* values
                ' become zero.
                Case EnumRectHandlePos.mm_None
                    oX1 = 0 : oY1 = 0 : oX2 = 0 : oY2 = 0
            End Select
        End With
        ' Snap Rect Action
        CDC = SetROP2NOT(pHDC)
        pen1 = cAPIFunctions.CreatePen(cAPIFunctions.PS_SOLID, 1, cAlbum2.FromColor(Color.Black))
        pen = cAPIFunctions.SelectObject(pHDC, pen1)

        ' Normalizing is needed because a handle dragged past the opposite edge would otherwise
        ' give an inverted rectangle to the skeleton geometry.
        If oX1 > oX2 Then
            r = oX1
            oX1 = oX2
            oX2 = r
        End If
        If oY1 > oY2 Then
            r = oY1
            oY1 = oY2
            oY2 = r
        End If
        Call DrawCurlyBraceSkelton(pHDC, oX1, oY1, oX2, oY2)

        Call cAPIFunctions.SelectObject(pHDC, pen)
        Call cAPIFunctions.DeleteObject(pen1)

        Call cAPIFunctions.SetROP2(pHDC, CDC)
        ' The normalized outline is published for use by later steps outside this module.
        RectLeft = oX1
        RectRight = oX2
        RectTop = oY1
        RectBottom = oY2

        pcObj = Nothing

    End Sub

    '
    '   Set Rect for curly brace
    '
    Public Sub SetCurlyBraceRect(ByVal Pict As PictureBox, _
                                 ByVal Index As Integer, _
                                 ByVal X As Single, _
                                 ByVal Y As Single, _
                                 ByVal Xorg As Single, _
                                 ByVal Yorg As Single, _
                                 ByVal objNum As Integer)

        Dim pcObj As Object, gobj As RECTF

        ' make new rect : m_MouseDownX
        pcObj = GetSelectedObjectClass(Index, objNum)
        ' Does the same rectangle calculation as CurlyBraceDrawMoveLine without drawing or
        ' cursors, and reads Shift from m_FlagKeysShift instead of a key argument.
        If pcObj Is Nothing Then Exit Sub

        Dim tRec As RECTF
        Dim pg As Single, hor As Single, ver As Single
        Dim oX1 As Single, oY1 As Single, oX2 As Single, oY2 As Single
        Dim r As Single

        pg = GetPageScaleExtend(Pict)
        With pcObj
            oX1 = Xorg + .PX1 * pg : oY1 = Yorg + .PY1 * pg
            oX2 = Xorg + .pX2 * pg : oY2 = Yorg + .pY2 * pg
        End With
        hor = X - m_MouseDownX
        ver = Y - m_MouseDownY

        tRec = SetRectF(oX1, oY1, oX2, oY2)
        gobj = GetGroupBoundaryRect(Index, pcObj, Xorg, Yorg, pg)
        SetOnCaseKeyValue(m_FlagKeysShift, tRec, gobj, pcObj.FlagGrouped, _
                          hor, ver, RectHandlePos)

        ' In contrast to CurlyBraceDrawMoveLine, Trim here depends only on whether the text box is
        ' shown, whatever the number of selected objects.
        If RectHandlePos = EnumRectHandlePos.mm_Trim Then
            If pcObj.FlagTextBoxShow = True Then
                oX1 = tRec.LeftF : oY1 = tRec.TopF
                oX2 = tRec.RightF : oY2 = tRec.BottomF
            End If
        ElseIf RectHandlePos = EnumRectHandlePos.mm_None Then

        Else
            oX1 = tRec.LeftF : oY1 = tRec.TopF
            oX2 = tRec.RightF : oY2 = tRec.BottomF
        End If

        ' swap mouse down after action
        Select Case RectHandlePos
            Case EnumRectHandlePos.mm_No1Handle
            Case EnumRectHandlePos.mm_No2Handle
            Case EnumRectHandlePos.mm_No3Handle
            Case EnumRectHandlePos.mm_No4Handle
            Case EnumRectHandlePos.mm_No5Handle
            Case EnumRectHandlePos.mm_No6Handle
            Case EnumRectHandlePos.mm_No7Handle
            Case EnumRectHandlePos.mm_No8Handle
            Case EnumRectHandlePos.mm_InRect
            Case EnumRectHandlePos.mm_Trim
            Case EnumRectHandlePos.mm_None
                ' Only mm_None changes the result; every other case keeps the rectangle chosen
                ' above.
                oX1 = 0 : oY1 = 0 : oX2 = 0 : oY2 = 0
        End Select
        ' Left/top are always stored as the smaller values, so that the Rect* values describe a
        ' normalized rectangle.
        If oX1 > oX2 Then
            r = oX1
            oX1 = oX2
            oX2 = r
        End If
        If oY1 > oY2 Then
            r = oY1
            oY1 = oY2
            oY2 = r
        End If
        RectLeft = oX1
        RectRight = oX2
        RectTop = oY1
        RectBottom = oY2

        pcObj = Nothing

    End Sub

    '
    ' Create New
    '
    Public Sub DrawCurlyBraceBorderLine(ByVal Pict As PictureBox, _
                            ByVal KeyValues As Keys, _
                            ByVal X As Single, _
                            ByVal Y As Single)


        ' Repainting first clears the outline drawn at the previous mouse position before the new
        ' one is drawn.
        Pict.Refresh()
        Dim CDC As Integer, pen1 As Integer, pen As Integer
        Dim hdc As Integer, gr As Graphics
        Dim OX1 As Single, OY1 As Single, OX2 As Single, OY2 As Single, t As Single

        ' A GDI device context is taken from a Graphics object for the picture box; it is released
        ' and the Graphics disposed at the end.
        gr = Pict.CreateGraphics
        hdc = gr.GetHdc.ToInt32

        ' X is ordered, so the mouse may be dragged left or right of the starting point.
        If m_MouseDownX <= X Then
            OX2 = X
            OX1 = m_MouseDownX
        Else
            OX2 = m_MouseDownX
            OX1 = X
        End If
        ' With Shift the height equals the width and extends up or down from the mouse-down Y;
        ' e.g. down at (10,50) and now at (40,20) gives 10..40 by 20..50.
        If (KeyValues And Keys.Shift) = Keys.Shift Then
            If Y < m_MouseDownY Then
                t = Math.Abs((OX2 - OX1))
                OY1 = m_MouseDownY - t : OY2 = m_MouseDownY
            Else
                t = Math.Abs((OX2 - OX1))
                OY1 = m_MouseDownY
                OY2 = m_MouseDownY + t
            End If
        Else
            ' Without Shift the vertical span simply runs between the two Y values, smaller value
            ' first.
            If m_MouseDownY <= Y Then
                OY1 = m_MouseDownY : OY2 = Y
            Else
                OY1 = Y : OY2 = m_MouseDownY
            End If
        End If

        ' The pen and drawing mode are set up and restored in the same way as in
        ' CurlyBraceDrawMoveLine.
        CDC = SetROP2NOT(hdc)
        pen1 = cAPIFunctions.CreatePen(cAPIFunctions.PS_SOLID, 1, cAlbum2.FromColor(Color.Black))
        pen = cAPIFunctions.SelectObject(hdc, pen1)

        Call DrawCurlyBraceSkelton(hdc, OX1, OY1, OX2, OY2)

        Call cAPIFunctions.SelectObject(hdc, pen)
        Call cAPIFunctions.DeleteObject(pen1)

        Call cAPIFunctions.SetROP2(hdc, CDC)
        ' The outline just drawn is stored as the rectangle for the new brace.
        RectLeft = OX1
        RectRight = OX2
        RectTop = OY1
        RectBottom = OY2

        gr.ReleaseHdc(hdc)
        gr.Dispose()

    End Sub

End Module
End Namespace

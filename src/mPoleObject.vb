' Hit-tests, previews and positions straight pole objects drawn on a PictureBox. Each routine
' converts a pole's stored ends to box pixels the same way: the origin plus the value times
' GetPageScaleExtend. The width is multiplied by CMillToPixelX and the same scale, then floored at
' m_MinPoleWidth. CursorInPole and IsPoleSelected set the shared ArrowHandlePos to the first end
' handle, the second end handle or the body. PoleDrawMoveLine and SetPoleLocation then combine
' ArrowHandlePos with the mouse-down point and the current point to draw an inverted rubber-band
' line and to leave the new ends in ArrowSnX, ArrowSnY, ArrowEnX and ArrowEnY. GetHandleRect and
' IsPtInPole supply the shared geometry, and DrawPoleBorderLine and DrawPoleHandle draw the
' creation preview and the selection handles.
Imports FreePhotomasterPro.NET.cPublicVar
Imports FreePhotomasterPro.NET.cAlbum2
Imports FreePhotomasterPro.NET.cDrawPicture
Imports FreePhotomasterPro.NET.cAPIFunctions

Namespace FreePhotomasterPro.NET
Module mPoleObject
#Region "Pole Obuject"

    Public Enum EnumTargetPoleClass
        MM_NewPoleClass = 0
        MM_SelectedSinglePoleLinkClass = 1
        MM_SelectedMultiplePoleLinkClass = 2
        MM_SelectedMeasurePoleClass = 3
    End Enum
    ''' <summary>
    ''' Two pole stores, one per Index (0 or 1), keyed by the pole number as a string.
    ''' IsPoleSelected looks up keys "1" through PoleNum(Index), so a key missing in that range is
    ''' skipped rather than ending the scan.
    ''' </summary>
    Public colPole(1) As Collections.Hashtable
    ''' <summary>
    ''' Highest pole number for each Index; IsPoleSelected loops from 1 to this value, so 0 means no
    ''' pole is tested.
    ''' </summary>
    Public PoleNum(1) As Integer
    ''' <summary>
    ''' Start point of a pole being created. Unless the background-board auto-shape form is shown,
    ''' DrawPoleBorderLine scales m_PoleX1 and m_PoleY1 to box pixels before drawing its marker
    ''' there.
    ''' </summary>
    Public m_PoleX1 As Single
    Public m_PoleY1 As Single
    Public m_PoleX2 As Single
    Public m_PoleY2 As Single
    Public TargetPoleClass As EnumTargetPoleClass
    ''' <summary>
    ''' Radius in pixels of the start marker drawn by DrawPoleBorderLine, so the marker's bounding
    ''' box is 8 pixels square.
    ''' </summary>
    Public Const m_Pole1Radius As Double = 4
    ''' <summary>
    ''' Pixel floor for a pole's width after scaling, so thin or zoomed-out poles still get a hit
    ''' area and handles. GetHandleRect and IsPtInPole raise their own local copy further, to
    ''' CMillToPixelX * 3.
    ''' </summary>
    Public Const m_MinPoleWidth As Integer = 2

    Public m_FlagPole1 As Boolean = False
    Public m_FlagPole2 As Boolean = False

    ''' <summary>
    ''' Returns the direction from (X1,Y1) to (X2,Y2) in radians; a smaller Y2 gives a negative
    ''' angle. Each quadrant branch takes Atan of a non-negative ratio and shifts it: (0,0) to
    ''' (10,-10) takes the first branch, giving -Atan(10/10) = -π/4. A horizontal pole pointing to
    ''' smaller X takes the second branch and gives -π. Identical points reach the last branch and
    ''' give -π/2.
    ''' </summary>
    Public Function GetPoleAngle(X1 As Single, Y1 As Single, X2 As Single, Y2 As Single) As Single

        If X2 > X1 And Y2 <= Y1 Then
            GetPoleAngle = (-1 * Math.Atan((Y1 - Y2) / (X2 - X1)))
        ElseIf X2 < X1 And Y2 <= Y1 Then
            GetPoleAngle = (Math.Atan((Y1 - Y2) / (X1 - X2)) - Math.PI)
        ElseIf X2 < X1 And Y1 <= Y2 Then
            GetPoleAngle = (Math.PI - Math.Atan((Y2 - Y1) / (X1 - X2)))
        ElseIf X2 > X1 And Y1 <= Y2 Then
            GetPoleAngle = (Math.Atan((Y2 - Y1) / (X2 - X1)))
        ElseIf X1 = X2 Then
            If Y1 < Y2 Then
                GetPoleAngle = CSng(Math.PI / 2)  '回転なし
            Else
                GetPoleAngle = CSng(-Math.PI / 2)  '回転なし
            End If
        End If

    End Function
    ''' <summary>
    ''' Maps a pole interval to its position, 0 to 11, in the fixed list 0.1, 0.2, 0.5, then 1.0 to
    ''' 5.0 in steps of 0.5; this is the inverse of GetPoleInterval. A value not in the list falls
    ''' out of the Select, and the function returns the Integer default 0, the same as for 0.1.
    ''' </summary>
    Public Function GetPoleIntervalIndex(PoleInterval As Single) As Integer
        Select Case PoleInterval
            ' The F suffix makes these two literals Single, so a Single 0.1 or 0.2 matches
            ' exactly. The remaining cases are exactly representable in binary, so their Double
            ' literals match too.
            Case 0.1F
                Return 0
            Case 0.2F
                Return 1
            Case 0.5
                Return 2
            Case 1.0
                Return 3
            Case 1.5
                Return 4
            Case 2.0
                Return 5
            Case 2.5
                Return 6
            Case 3.0
                Return 7
            Case 3.5
                Return 8
            Case 4.0
                Return 9
            Case 4.5
                Return 10
            Case 5.0
                Return 11
        End Select

    End Function

    ''' <summary>
    ''' Inverse of GetPoleIntervalIndex: index 3 gives 1.0 and index 7 gives 3.0. An index outside 0
    ''' to 11 returns the Single default 0.
    ''' </summary>
    Public Function GetPoleInterval(Index As Integer) As Single
        Select Case Index
            Case 0
                Return 0.1
            Case 1
                Return 0.2
            Case 2
                Return 0.5
            Case 3
                Return 1.0
            Case 4
                Return 1.5
            Case 5
                Return 2.0
            Case 6
                Return 2.5
            Case 7
                Return 3.0
            Case 8
                Return 3.5
            Case 9
                Return 4.0
            Case 10
                Return 4.5
            Case 11
                Return 5.0
        End Select

    End Function
    ''' <summary>
    ''' Hit-tests the point (X,Y) against the selected object objNum when that object is a pole,
    ''' setting the cursor and ArrowHandlePos on a hit. End handles are tested before the body, so a
    ''' point in both reports a handle. Grouped poles skip the handle tests and can only be grabbed
    ''' by the body. Returns False for a non-pole selection, a missing object or a miss, leaving the
    ''' cursor and ArrowHandlePos unchanged.
    ''' </summary>
    Public Function CursorInPole(Pict As PictureBox, Index As Integer, KeyValues As Keys, X As Single, Y As Single, Xorg As Single, Yorg As Single, objNum As Integer) As Boolean

        Dim FlagGrouped As Boolean
        Dim PoleWidth As Single
        Dim Xst As Single
        Dim Yst As Single
        Dim Xen As Single
        Dim Yen As Single
        Dim r As RECTEx

        Dim objClass As cPole = Nothing
        Dim PageScaleExtend As Single
        Dim ObjNoType As EnumObjectSelect = SelectedObjectClass(0, objNum)

        If ObjNoType = EnumObjectSelect.mm_Pole Then
            PageScaleExtend = GetPageScaleExtend(Pict)
            objClass = GetSelectedObjectClass(Index, objNum)
            If objClass Is Nothing Then Return False

            With objClass
                ' Stored coordinates become box pixels by scaling and adding the origin: with Xorg
                ' 20, PX1 100 and scale 0.5, Xst = 70.
                Xst = Xorg + .PX1 * PageScaleExtend
                Yst = Yorg + .PY1 * PageScaleExtend
                Xen = Xorg + .PX2 * PageScaleExtend
                Yen = Yorg + .PY2 * PageScaleExtend
                PoleWidth = .PoleWidth * CMillToPixelX * PageScaleExtend
                If PoleWidth < m_MinPoleWidth Then PoleWidth = m_MinPoleWidth
                FlagGrouped = .FlagGrouped
            End With


            objClass = Nothing

            If Not FlagGrouped Then
                ' The branches treat the True rectangle as the handle at the end with the smaller
                ' X (the smaller Y for a vertical pole) and report whether that end is stored end
                ' 1 or end 2.
                r = GetHandleRect(True, Xst, Yst, Xen, Yen, PoleWidth)

                If PtInRect(r, CInt(X), CInt(Y)) <> 0 Then
                    Pict.Cursor = GetPoleDirectionCursor(Xst, Yst, Xen, Yen)
                    If Xst < Xen Then
                        ArrowHandlePos = EnumArrowHandlePos.mm_No1Handle
                    ElseIf Xst > Xen Then
                        ArrowHandlePos = EnumArrowHandlePos.mm_No2Handle
                    ElseIf Yst < Yen Then
                        ArrowHandlePos = EnumArrowHandlePos.mm_No1Handle
                    Else
                        ArrowHandlePos = EnumArrowHandlePos.mm_No2Handle
                    End If
                    Return True
                End If

                ' The False rectangle is the opposite end, so each branch here yields the other
                ' handle number than the matching branch above.
                r = GetHandleRect(False, Xst, Yst, Xen, Yen, PoleWidth)

                If PtInRect(r, CInt(X), CInt(Y)) <> 0 Then
                    Pict.Cursor = GetPoleDirectionCursor(Xst, Yst, Xen, Yen)
                    If Xst < Xen Then
                        ArrowHandlePos = EnumArrowHandlePos.mm_No2Handle
                    ElseIf Xst > Xen Then
                        ArrowHandlePos = EnumArrowHandlePos.mm_No1Handle
                    ElseIf Yst < Yen Then
                        ArrowHandlePos = EnumArrowHandlePos.mm_No2Handle
                    Else
                        ArrowHandlePos = EnumArrowHandlePos.mm_No1Handle
                    End If
                    Return True
                End If
            End If
            ' Body hit. Holding Ctrl shows the drag-copy cursor instead of the move cursor, and
            ' ArrowHandlePos marks a whole-pole drag.
            If IsPtInPole(Xst, Yst, Xen, Yen, X, Y, PoleWidth) Then
                If (KeyValues And Keys.Control) <> 0 Then
                    Pict.Cursor = DragCopyCursor
                Else
                    Pict.Cursor = Cursors.SizeAll
                End If
                ArrowHandlePos = EnumArrowHandlePos.mm_InArrow
                Return True
            End If
        End If

        Return False
    End Function
    ''' <summary>
    ''' Picks a resize cursor that matches the pole's direction. The direction becomes an angle in
    ''' [0, 2π], which is rounded to one of the π/8 steps. The tests are checked in order, so shared
    ''' boundary steps such as 1, 3 and 9 go to the earlier branch. A pole with Y2 = Y1 and X2 &gt;
    ''' X1 gives Angle 4.712..., so i = 12 and the cursor is SizeWE. A vertical pole gives Angle 0,
    ''' so i = 0 and the cursor is SizeNS.
    ''' </summary>
    Private Function GetPoleDirectionCursor(X1 As Single, Y1 As Single, X2 As Single, Y2 As Single) As Cursor
        Dim i As Integer
        Dim Angle As Double
        Dim Degree As Double

        If X2 > X1 Then
            Angle = 4.7123889798 + Math.Atan((Y2 - Y1) / (X2 - X1))
        ElseIf X2 < X1 Then
            Angle = 1.5707963266 + Math.Atan((Y2 - Y1) / (X2 - X1))
        ElseIf Y2 > Y1 Then
            Angle = 0
        Else
            Angle = 3.1415926532
        End If

        Degree = Math.PI / 8

        ' CInt rounds to the nearest step, and a value exactly halfway goes to the even step.
        i = CInt(Angle / Degree)
        Angle = i * Degree
        If i >= 15 Or i <= 1 Or (i >= 7 And i <= 9) Then
            Return Cursors.SizeNS
        ElseIf (i >= 1 And i <= 3) Or (i >= 9 And i <= 11) Then
            Return Cursors.SizeNESW
        ElseIf (i >= 3 And i <= 5) Or (i >= 11 And i <= 13) Then
            Return Cursors.SizeWE
        Else
            Return Cursors.SizeNWSE
        End If
    End Function
    ''' <summary>
    ''' Scans every pole on Index for the point (X,Y). A hit on an end handle counts only for a pole
    ''' that is already selected; it returns True at once with cNum and ArrowHandlePos set. A body
    ''' hit never returns True: it records the pole in SelectedObjectNumCandidate(mm_Pole), keeping
    ''' the one with the largest Zorder, and the scan goes on. After the loop the function returns
    ''' False, so body hits reach the caller only through the candidate slot.
    ''' </summary>
    Public Function IsPoleSelected(Pict As PictureBox, Index As Integer, X As Single, Y As Single, Xorg As Single, Yorg As Single, ByRef cNum As Integer) As Boolean
        Dim FlagGrouped As Boolean
        Dim objClass As cPole
        Dim FlagBKBoardAutoShapeDrawForm As Boolean = IsfrmBKBoardAutoShapeDrawShown()
        Dim iPriority As Integer
        Dim i As Integer
        Dim r As RECTEx
        Dim BKBoardObjectClass As cClipPic = GetBKBoardObject(Index)
        Dim Zorder As Integer

        Dim PoleWidth As Single

        Dim PageScaleExtend As Single = GetPageScaleExtend(Pict)

        Dim Xst As Single
        Dim Yst As Single
        Dim Xen As Single
        Dim Yen As Single

        ' Reset first, so the slot stays -1 when no pole body contains the point.
        SelectedObjectNumCandidate(EnumObjectSelect.mm_Pole) = -1

        iPriority = PoleNum(Index)
        For i = 1 To iPriority
            objClass = colPole(Index).Item(CStr(i))
            If objClass Is Nothing Then Continue For

            ' While the background-board auto-shape form is closed, poles flagged as background
            ' board cannot be picked. While it is open, the poles registered as members of this
            ' Index's board object are excluded instead.
            If FlagBKBoardAutoShapeDrawForm = False Then
                If objClass.FlagBKBoard = True Then
                    objClass = Nothing
                    Continue For
                End If
            Else
                '背景に設定されたオートシェイプなら
                If IsReggedBKBoardObjectMember(BKBoardObjectClass, EnumObjectSelect.mm_Pole, i) = True Then
                    objClass = Nothing
                    Continue For
                End If
            End If


            With objClass
                Xst = Xorg + .PX1 * PageScaleExtend
                Yst = Yorg + .PY1 * PageScaleExtend
                Xen = Xorg + .PX2 * PageScaleExtend
                Yen = Yorg + .PY2 * PageScaleExtend
                PoleWidth = .PoleWidth * CMillToPixelX * PageScaleExtend
                If PoleWidth < m_MinPoleWidth Then PoleWidth = m_MinPoleWidth
            End With

            ' Uses the same handle-to-end mapping as CursorInPole. SelectedObjectClassIncludeNum
            ' limits handle grabs to poles already in the selection, so an unselected pole can be
            ' hit only by its body.
            r = GetHandleRect(True, Xst, Yst, Xen, Yen, PoleWidth)

            If PtInRect(r, CInt(X), CInt(Y)) <> 0 AndAlso SelectedObjectClassIncludeNum(EnumObjectSelect.mm_Pole, i) = True Then
                If Xst < Xen Then
                    ArrowHandlePos = EnumArrowHandlePos.mm_No1Handle
                ElseIf Xst > Xen Then
                    ArrowHandlePos = EnumArrowHandlePos.mm_No2Handle
                ElseIf Yst < Yen Then
                    ArrowHandlePos = EnumArrowHandlePos.mm_No1Handle
                Else
                    ArrowHandlePos = EnumArrowHandlePos.mm_No2Handle
                End If
                objClass = Nothing
                cNum = i
                Return True
            End If

            r = GetHandleRect(False, Xst, Yst, Xen, Yen, PoleWidth)

            If PtInRect(r, CInt(X), CInt(Y)) <> 0 AndAlso SelectedObjectClassIncludeNum(EnumObjectSelect.mm_Pole, i) = True Then
                If Xst < Xen Then
                    ArrowHandlePos = EnumArrowHandlePos.mm_No2Handle
                ElseIf Xst > Xen Then
                    ArrowHandlePos = EnumArrowHandlePos.mm_No1Handle
                ElseIf Yst < Yen Then
                    ArrowHandlePos = EnumArrowHandlePos.mm_No2Handle
                Else
                    ArrowHandlePos = EnumArrowHandlePos.mm_No1Handle
                End If
                objClass = Nothing
                cNum = i
                Return True
            End If

            If IsPtInPole(Xst, Yst, Xen, Yen, X, Y, PoleWidth) Then
                ' Zorder starts at 0 and the test is strict, so a pole becomes the candidate only
                ' if its Zorder is above 0 and above every earlier hit. On equal Zorder, the
                ' lower-numbered pole is kept.
                If objClass.Zorder > Zorder Then
                    Zorder = objClass.Zorder
                    SelectedObjectNumCandidate(EnumObjectSelect.mm_Pole) = i
                    ArrowHandlePos = EnumArrowHandlePos.mm_InArrow
                End If
            End If

            objClass = Nothing
        Next

        Return False

    End Function

#Region "Pole Draw"

    ''' <summary>
    ''' Draws the inverted rubber-band line for a drag of the selected pole objNum and stores the
    ''' previewed ends, in box pixels, in ArrowSnX, ArrowSnY, ArrowEnX and ArrowEnY. The offset is
    ''' the current point minus the mouse-down point; ArrowHandlePos decides whether it moves one
    ''' end or the whole line. Each preview is drawn in the raster mode set by SetROP2NOT, which is
    ''' restored afterwards. The pen is deselected before it is deleted.
    ''' </summary>
    Public Sub PoleDrawMoveLine(Pict As PictureBox, pHDC As Integer, Index As Integer, KeyValues As Keys, X As Single, Y As Single, Xorg As Single, Yorg As Single, objNum As Integer, blnFlag As Boolean)
        Dim FlagGrouped As Boolean
        Dim Xst As Double
        Dim Yst As Double
        Dim Xen As Double
        Dim Yen As Double

        Dim PreviousPen As Integer
        Dim NewPen As Integer

        Dim PreviousROP2 As Integer

        Dim PoleWidth As Single

        Dim Sp As Point

        Dim PageScaleExtend As Single

        Dim H As Double
        Dim V As Double

        Dim objClass As Object = GetSelectedObjectClass(Index, objNum)

        Dim HandleNum As Integer = SelectedObjectClass(1, objNum)

        If objClass Is Nothing Then Return

        PageScaleExtend = GetPageScaleExtend(Pict)

        With objClass
            Xst = Xorg + .PX1 * PageScaleExtend
            Yst = Yorg + .PY1 * PageScaleExtend
            Xen = Xorg + .PX2 * PageScaleExtend
            Yen = Yorg + .PY2 * PageScaleExtend
            PoleWidth = CSng(.PoleWidth * CMillToPixelX * PageScaleExtend)
            If PoleWidth < m_MinPoleWidth Then PoleWidth = m_MinPoleWidth
        End With

        ' With the mouse pressed at (100,50) and now at (130,40), H = 30 and V = -10; that shift
        ' is added to the dragged end or to both ends.
        H = X - m_MouseDownX
        V = Y - m_MouseDownY

        FlagGrouped = objClass.FlagGrouped

        Dim objRect As RECTF
        Dim GroupBoundaryRect As RECTF
        ' While a group boundary handle is being dragged, the pole is resized with its group.
        ' SetOnCaseKeyValue reshapes the pole's rectangle against the group boundary and the
        ' offsets, and its left/top and right/bottom fields are read back as the new start and
        ' end.
        If FlagGrouped = True And GroupRectHandlePos <> mRectObject.EnumRectHandlePos.mm_None Then
            objRect = SetRectF(CSng(Xst), CSng(Yst), CSng(Xen), CSng(Yen))
            GroupBoundaryRect = GetGroupBoundaryRect(Index, objClass, Xorg, Yorg, PageScaleExtend)
            SetOnCaseKeyValue(False, objRect, GroupBoundaryRect, FlagGrouped, H, V, GroupRectHandlePos)

            Xst = objRect.LeftF
            Yst = objRect.TopF
            Xen = objRect.RightF
            Yen = objRect.BottomF

            PreviousROP2 = SetROP2NOT(pHDC)

            NewPen = CreatePen(PS_SOLID, 1, FromColor(Color.Black))
            PreviousPen = SelectObject(pHDC, NewPen)

            MoveToEx(pHDC, CInt(Xen), CInt(Yen), Sp)
            LineTo(pHDC, CInt(Xst), CInt(Yst))

            SelectObject(pHDC, PreviousPen)
            DeleteObject(NewPen)

            SetROP2(pHDC, PreviousROP2)

            ArrowSnX = Xst
            ArrowSnY = Yst
            ArrowEnX = Xen
            ArrowEnY = Yen
            Return
        Else
            Select Case ArrowHandlePos
                Case EnumArrowHandlePos.mm_No1Handle
                    ' GetPoleHandlePos rechecks the mouse-down point against the pole as stored,
                    ' so nothing is drawn unless the press was on handle 1. A grouped pole's
                    ' single end cannot be dragged on its own.
                    If GetPoleHandlePos(m_MouseDownX, m_MouseDownY, CSng(Xst), CSng(Yst), CSng(Xen), CSng(Yen), PoleWidth) = EnumArrowHandlePos.mm_No1Handle Then
                        If objClass.FlagGrouped = True Then Return
                        Pict.Cursor = Cursors.Cross
                        Xst = Xst + H
                        Yst = Yst + V

                        ' The Shift adjustment is applied before drawing and before the ends are
                        ' stored, so the preview and the stored ends agree.
                        If (KeyValues And Keys.Shift) = Keys.Shift Then
                            AngleByStep(Xen, Yen, Xst, Yst)
                        End If

                        PreviousROP2 = SetROP2NOT(pHDC)

                        NewPen = CreatePen(PS_SOLID, 1, FromColor(Color.Black))
                        PreviousPen = SelectObject(pHDC, NewPen)

                        MoveToEx(pHDC, CInt(Xen), CInt(Yen), Sp)
                        LineTo(pHDC, CInt(Xst), CInt(Yst))

                        SelectObject(pHDC, PreviousPen)
                        DeleteObject(NewPen)

                        SetROP2(pHDC, PreviousROP2)

                        ArrowSnX = Xst
                        ArrowSnY = Yst
                        ArrowEnX = Xen
                        ArrowEnY = Yen
                    End If
                Case EnumArrowHandlePos.mm_No2Handle
                    ' Mirror of the handle 1 case: the press must have been on handle 2, and only
                    ' the end point moves.
                    If GetPoleHandlePos(m_MouseDownX, m_MouseDownY, CSng(Xst), CSng(Yst), CSng(Xen), CSng(Yen), PoleWidth) = EnumArrowHandlePos.mm_No2Handle Then
                        If objClass.FlagGrouped = True Then Return
                        Pict.Cursor = Cursors.Cross
                        Xen = Xen + H
                        Yen = Yen + V

                        If (KeyValues And Keys.Shift) = Keys.Shift Then
                            AngleByStep(Xst, Yst, Xen, Yen)
                        End If

                        PreviousROP2 = SetROP2NOT(pHDC)

                        NewPen = CreatePen(PS_SOLID, 1, FromColor(Color.Black))
                        PreviousPen = SelectObject(pHDC, NewPen)

                        MoveToEx(pHDC, CInt(Xst), CInt(Yst), Sp)
                        LineTo(pHDC, CInt(Xen), CInt(Yen))
                        SelectObject(pHDC, PreviousPen)
                        DeleteObject(NewPen)

                        SetROP2(pHDC, PreviousROP2)

                        ArrowSnX = Xst
                        ArrowSnY = Yst
                        ArrowEnX = Xen
                        ArrowEnY = Yen
                    End If
                Case EnumArrowHandlePos.mm_InArrow

                    ' blnFlag only controls whether the move cursor is set; the line is drawn
                    ' either way, shifted as a whole by H and V.
                    If blnFlag = True Then
                        Pict.Cursor = Cursors.SizeAll
                    End If
                    PreviousROP2 = SetROP2NOT(pHDC)

                    NewPen = CreatePen(PS_SOLID, 1, FromColor(Color.Black))
                    PreviousPen = SelectObject(pHDC, NewPen)

                    MoveToEx(pHDC, CInt(Xst + H), CInt(Yst + V), Sp)
                    LineTo(pHDC, CInt(Xen + H), CInt(Yen + V))

                    SelectObject(pHDC, PreviousPen)

                    DeleteObject(NewPen)

                    SetROP2(pHDC, PreviousROP2)

                    ArrowSnX = (Xst + H)
                    ArrowSnY = (Yst + V)
                    ArrowEnX = (Xen + H)
                    ArrowEnY = (Yen + V)

                ' No active handle: the stored ends are zeroed and nothing is drawn.
                Case EnumArrowHandlePos.mm_None
                    ArrowSnX = 0
                    ArrowSnY = 0
                    ArrowEnX = 0
                    ArrowEnY = 0
                    Return
            End Select
        End If
    End Sub
    ''' <summary>
    ''' Computes, without drawing, the same end positions that PoleDrawMoveLine previews and leaves
    ''' them in ArrowSnX, ArrowSnY, ArrowEnX and ArrowEnY. Returns True when those fields hold a new
    ''' position. Returns False when there is no object, when ArrowHandlePos is mm_None (the fields
    ''' are zeroed), when the press was not on the dragged handle, or when a single end of a grouped
    ''' pole is dragged; in the last two cases the fields keep their previous values.
    ''' </summary>
    Public Function SetPoleLocation(Pict As PictureBox, Index As Integer, X As Single, Y As Single, Xorg As Single, Yorg As Single, objNum As Integer) As Boolean
        Dim FlagGrouped As Boolean
        Dim Xst As Double
        Dim Yst As Double
        Dim Xen As Double
        Dim Yen As Double

        Dim PoleWidth As Single

        Dim objClass As Object = GetSelectedObjectClass(Index, objNum)
        Dim HandleNum As Integer = SelectedObjectClass(1, objNum)

        If objClass Is Nothing Then Return False

        Dim PageScaleExtend As Single

        PageScaleExtend = GetPageScaleExtend(Pict)

        With objClass
            Xst = Xorg + .PX1 * PageScaleExtend
            Yst = Yorg + .PY1 * PageScaleExtend
            Xen = Xorg + .PX2 * PageScaleExtend
            Yen = Yorg + .PY2 * PageScaleExtend
            PoleWidth = CSng(.PoleWidth * CMillToPixelX * PageScaleExtend)
            If PoleWidth < m_MinPoleWidth Then PoleWidth = m_MinPoleWidth
        End With

        Dim H As Double = X - m_MouseDownX
        Dim V As Double = Y - m_MouseDownY

        FlagGrouped = objClass.FlagGrouped

        Dim objRect As RECTF
        Dim GroupBoundaryRect As RECTF
        If FlagGrouped = True And GroupRectHandlePos <> mRectObject.EnumRectHandlePos.mm_None Then
            objRect = SetRectF(CSng(Xst), CSng(Yst), CSng(Xen), CSng(Yen))
            GroupBoundaryRect = GetGroupBoundaryRect(Index, objClass, Xorg, Yorg, PageScaleExtend)
            SetOnCaseKeyValue(False, objRect, GroupBoundaryRect, FlagGrouped, H, V, GroupRectHandlePos)

            Xst = objRect.LeftF
            Yst = objRect.TopF
            Xen = objRect.RightF
            Yen = objRect.BottomF

            ArrowSnX = Xst
            ArrowSnY = Yst
            ArrowEnX = Xen
            ArrowEnY = Yen
            Return True
        Else
            Select Case ArrowHandlePos
                Case EnumArrowHandlePos.mm_No1Handle
                    If GetPoleHandlePos(m_MouseDownX, m_MouseDownY, CSng(Xst), CSng(Yst), CSng(Xen), CSng(Yen), PoleWidth) = EnumArrowHandlePos.mm_No1Handle Then
                        If objClass.FlagGrouped = True Then Return False
                        Xst = Xst + H
                        Yst = Yst + V

                        ' Shift comes from m_FlagKeysShift here because no key state is passed in.
                        ' The snap uses the same argument order as in PoleDrawMoveLine, so the
                        ' final position matches the preview.
                        If m_FlagKeysShift Then
                            AngleByStep(Xen, Yen, Xst, Yst)
                        End If

                        ArrowSnX = Xst
                        ArrowSnY = Yst
                        ArrowEnX = Xen
                        ArrowEnY = Yen
                        Return True
                    End If
                Case EnumArrowHandlePos.mm_No2Handle
                    If GetPoleHandlePos(m_MouseDownX, m_MouseDownY, CSng(Xst), CSng(Yst), CSng(Xen), CSng(Yen), PoleWidth) = EnumArrowHandlePos.mm_No2Handle Then
                        If objClass.FlagGrouped = True Then Return False
                        Xen = Xen + H
                        Yen = Yen + V

                        If m_FlagKeysShift Then
                            AngleByStep(Xst, Yst, Xen, Yen)
                        End If

                        ArrowSnX = Xst
                        ArrowSnY = Yst
                        ArrowEnX = Xen
                        ArrowEnY = Yen
                        Return True
                    End If
                Case EnumArrowHandlePos.mm_InArrow
                    ArrowSnX = (Xst + H)
                    ArrowSnY = (Yst + V)
                    ArrowEnX = (Xen + H)
                    ArrowEnY = (Yen + V)
                    Return True
                Case EnumArrowHandlePos.mm_None
                    ArrowSnX = 0
                    ArrowSnY = 0
                    ArrowEnX = 0
                    ArrowEnY = 0
                    Return False
            End Select
        End If
        Return False
    End Function
    ''' <summary>
    ''' Reports which stored end, if any, the point (X,Y) lies on. With X1 &lt; X2 the True
    ''' rectangle is handle 1, with X1 &gt; X2 it is handle 2, and with equal X the smaller Y
    ''' decides. Returns mm_None when neither rectangle contains the point.
    ''' </summary>
    Private Function GetPoleHandlePos(X As Single, Y As Single, X1 As Single, Y1 As Single, X2 As Single, Y2 As Single, PoleWidth As Single) As EnumArrowHandlePos

        Dim r As RECTEx = GetHandleRect(True, X1, Y1, X2, Y2, PoleWidth)

        If PtInRect(r, CInt(X), CInt(Y)) <> 0 Then
            If X1 < X2 Then
                Return EnumArrowHandlePos.mm_No1Handle
            ElseIf X1 > X2 Then
                Return EnumArrowHandlePos.mm_No2Handle
            ElseIf Y1 < Y2 Then
                Return EnumArrowHandlePos.mm_No1Handle
            Else
                Return EnumArrowHandlePos.mm_No2Handle
            End If
        End If

        r = GetHandleRect(False, X1, Y1, X2, Y2, PoleWidth)

        If PtInRect(r, CInt(X), CInt(Y)) <> 0 Then
            If X1 < X2 Then
                Return EnumArrowHandlePos.mm_No2Handle
            ElseIf X1 > X2 Then
                Return EnumArrowHandlePos.mm_No1Handle
            ElseIf Y1 < Y2 Then
                Return EnumArrowHandlePos.mm_No2Handle
            Else
                Return EnumArrowHandlePos.mm_No1Handle
            End If
        End If

        Return EnumArrowHandlePos.mm_None

    End Function
    ''' <summary>
    ''' Tests whether (X,Y) lies in the pole's body, a rectangle as long as the pole and PoleWidth
    ''' wide, centred on the midpoint and rotated by the pole's slope. Corners 0 and 1 lie at one
    ''' end and corners 3 and 2 at the other, so the order 0, 1, 2, 3 runs round the edge without
    ''' crossing. The body stops at the ends, which is why the handle squares beyond them are tested
    ''' separately.
    ''' </summary>
    Private Function IsPtInPole(X1 As Single, Y1 As Single, X2 As Single, Y2 As Single, X As Single, Y As Single, PoleWidth As Single) As Boolean
        Dim p(3) As Point
        ' The raised width is local: the parameter is passed by value, so the caller's PoleWidth
        ' is unchanged.
        If PoleWidth < CMillToPixelX * 3 Then PoleWidth = CMillToPixelX * 3


        Dim Xcent As Single = (X1 + X2) / 2
        Dim Ycent As Single = (Y1 + Y2) / 2
        Dim pt As Point

        Dim ArrowLength As Single = CSng(Math.Sqrt(((X1 - X2) * (X1 - X2)) + ((Y1 - Y2) * (Y1 - Y2))))

        Dim theta As Double
        ' Atan of the slope keeps theta in (-π/2, π/2), so swapping the two points gives the same
        ' rectangle. A vertical pole uses π/2.
        If X2 <> X1 Then
            theta = (Math.Atan((Y2 - Y1) / (X2 - X1)))
        Else
            theta = (Math.PI / 2) '回転なし
        End If


        Dim ArrowSourceX As Single
        Dim ArrowSourceY As Single
        Dim ArrowDestX As Single
        Dim ArrowDestY As Single
        RotateXY(-ArrowLength / 2, PoleWidth / 2, theta, ArrowSourceX, ArrowDestY)
        RotateXY(-ArrowLength / 2, -PoleWidth / 2, theta, ArrowDestX, ArrowSourceY)
        p(0).X = CInt(Xcent + ArrowSourceX)
        p(0).Y = CInt(Ycent + ArrowDestY)
        p(1).X = CInt(Xcent + ArrowDestX)
        p(1).Y = CInt(Ycent + ArrowSourceY)

        RotateXY(ArrowLength / 2, PoleWidth / 2, theta, ArrowSourceX, ArrowDestY)
        RotateXY(ArrowLength / 2, -PoleWidth / 2, theta, ArrowDestX, ArrowSourceY)
        p(3).X = CInt(Xcent + ArrowSourceX)
        p(3).Y = CInt(Ycent + ArrowDestY)
        p(2).X = CInt(Xcent + ArrowDestX)
        p(2).Y = CInt(Ycent + ArrowSourceY)

        pt.X = CInt(X)
        pt.Y = CInt(Y)
        If IsPointInPolygon(pt, 4, p(0)) <> 0 Then Return True

        Return False

    End Function

    ''' <summary>
    ''' Previews a pole being created: a red dot at the start point and an inverted line from there
    ''' to the pointer (X,Y). Refresh repaints the box first, so the previous preview is cleared by
    ''' the repaint rather than by redrawing it. The start point is scaled through CommentInfo if
    ''' that form is open, otherwise through frmThumbNailPicEdit. When the background-board
    ''' auto-shape form is shown, m_PoleX1 and m_PoleY1 are used as they are.
    ''' </summary>
    Public Sub DrawPoleBorderLine(Pict As PictureBox, KeyValues As Keys, X As Single, Y As Single)

        Dim gr As Graphics = Pict.CreateGraphics
        Pict.Refresh()

        Dim hPen As Integer
        Dim hPrePen As Integer
        Dim hBrush As Integer
        Dim hPreBrush As Integer
        Dim PreviousROP2 As Integer

        Dim Sp As Point

        Dim DrawWidth As Integer
        Dim X1 As Single
        Dim Y1 As Single

        Dim hDC As Integer

        If IsfrmBKBoardAutoShapeDrawShown() = False Then
            If cAlbum1.IsFormShown("CommentInfo") Then
                X1 = CommentInfo.GetScaleX(m_PoleX1)
                Y1 = CommentInfo.GetScaleY(m_PoleY1)
            Else
                X1 = frmThumbNailPicEdit.GetScaleX(m_PoleX1)
                Y1 = frmThumbNailPicEdit.GetScaleY(m_PoleY1)
            End If
        Else
            X1 = m_PoleX1
            Y1 = m_PoleY1
        End If


        If (KeyValues And Keys.Shift) = Keys.Shift Then
            AngleByStep(X1, Y1, X, Y)
        End If

        ' GetHdc locks the Graphics for GDI calls until ReleaseHdc, which must come before Dispose
        ' at the end.
        hDC = gr.GetHdc

        hPen = CreatePen(5, 1, FromColor(Color.Black))
        hPrePen = SelectObject(hDC, hPen)

        hBrush = CreateSolidBrush(RGB(255, 0, 0))
        hPreBrush = SelectObject(hDC, hBrush)

        ' The bounding box is 2 * m_Pole1Radius square around the start point and is filled with
        ' the red brush; the outline comes from the style 5 pen selected above.
        Ellipse(hDC, CInt(X1 - m_Pole1Radius), CInt(Y1 - m_Pole1Radius), CInt(X1 + m_Pole1Radius), CInt(Y1 + m_Pole1Radius))

        SelectObject(hDC, hPrePen)
        DeleteObject(hPen)

        SelectObject(hDC, hPreBrush)
        DeleteObject(hBrush)

        PreviousROP2 = GetROP2(hDC)

        ' R2_NOT inverts the pixels under the line, so it stays visible on any background; the
        ' previous mode is restored afterwards.
        SetROP2(hDC, R2_NOT)

        hPen = CreatePen(PS_SOLID, 1, FromColor(Color.Black))
        hPrePen = SelectObject(hDC, hPen)
        MoveToEx(hDC, CInt(X), CInt(Y), Sp)
        LineTo(hDC, CInt(X1), CInt(Y1))

        SelectObject(hDC, hPrePen)
        DeleteObject(hPen)

        SetROP2(hDC, PreviousROP2)

        gr.ReleaseHdc(hDC)
        gr.Dispose()

    End Sub
    ''' <summary>
    ''' Returns the square handle of side PoleWidth (raised to at least CMillToPixelX * 3), centred
    ''' half a width beyond one end of the pole. The offset is rotated from the midpoint by the
    ''' pole's slope angle: True uses the negative direction and False the positive. Example: for
    ''' (0,0) to (10,0) with width 6, assuming 6 is at least CMillToPixelX * 3, theta is 0 and the
    ''' True centre is 5 - 8 = -3, giving a square from (-6,-3) to (0,3). The False square runs from
    ''' (10,-3) to (16,3).
    ''' </summary>
    Private Function GetHandleRect(FlagLeftOrRight As Boolean, X1 As Single, Y1 As Single, X2 As Single, Y2 As Single, PoleWidth As Single) As RECTEx

        Dim Radian As Double
        Dim XX As Single
        Dim YY As Single
        Dim ArrowLength As Single
        Dim theta As Double
        Dim ArrowSourceX As Single
        Dim ArrowSourceY As Single
        Dim ArrowDestX As Single
        Dim ArrowDestY As Single
        Dim Xcent As Single '回転移動の中心
        Dim Ycent As Single
        If PoleWidth < CMillToPixelX * 3 Then PoleWidth = CMillToPixelX * 3

        Xcent = (X1 + X2) / 2
        Ycent = (Y1 + Y2) / 2
        ArrowLength = CSng(Math.Sqrt(((X1 - X2) * (X1 - X2)) + ((Y1 - Y2) * (Y1 - Y2))))
        If X2 <> X1 Then
            theta = (Math.Atan((Y2 - Y1) / (X2 - X1)))
        Else
            theta = Math.PI / 2 '回転なし

        End If

        If FlagLeftOrRight Then
            RotateXY(-ArrowLength / 2 - PoleWidth * 0.5F, 0, theta, ArrowDestX, ArrowDestY)
        Else
            RotateXY(ArrowLength / 2 + PoleWidth * 0.5F, 0, theta, ArrowDestX, ArrowDestY)
        End If
        XX = Xcent + ArrowDestX
        YY = Ycent + ArrowDestY

        Dim r As New RECTEx

        With r
            SetRect(r, CInt(XX - PoleWidth * 0.5F), CInt(YY - PoleWidth * 0.5F), CInt(XX + PoleWidth * 0.5F), CInt(YY + PoleWidth * 0.5F))
        End With

        Return r

    End Function
    ''' <summary>
    ''' Draws both end handles of objClass as white-filled squares. It uses the same scaling and
    ''' handle geometry as CursorInPole and IsPoleSelected, so the drawn squares match the areas
    ''' those functions detect.
    ''' </summary>
    Public Sub DrawPoleHandle(Pict As PictureBox, pHDC As Integer, objClass As cPole, Xorg As Single, Yorg As Single)

        Dim PreviosBrush As Integer
        Dim NewBrush As Integer
        Dim PageScaleExtend As Single = GetPageScaleExtend(Pict)
        Dim PoleWidth As Single
        Dim Xst As Single
        Dim Yst As Single
        Dim Xen As Single
        Dim Yen As Single

        With objClass
            Xst = Xorg + .PX1 * PageScaleExtend
            Yst = Yorg + .PY1 * PageScaleExtend
            Xen = Xorg + .PX2 * PageScaleExtend
            Yen = Yorg + .PY2 * PageScaleExtend
            PoleWidth = .PoleWidth * CMillToPixelX * PageScaleExtend
            If PoleWidth < m_MinPoleWidth Then PoleWidth = m_MinPoleWidth
        End With
        Dim r As RECTEx

        NewBrush = CreateSolidBrush(RGB(255, 255, 255))
        PreviosBrush = SelectObject(pHDC, NewBrush)

        r = GetHandleRect(True, Xst, Yst, Xen, Yen, PoleWidth)

        RectangleEx(pHDC, r.intLeft, r.intTop, r.intRight, r.intBottom)

        r = GetHandleRect(False, Xst, Yst, Xen, Yen, PoleWidth)

        RectangleEx(pHDC, r.intLeft, r.intTop, r.intRight, r.intBottom)

        ' The previous brush is reselected before the new one is deleted, so the DC never holds a
        ' deleted brush.
        SelectObject(pHDC, PreviosBrush)
        DeleteObject(NewBrush)

    End Sub
#End Region
#End Region

End Module
End Namespace

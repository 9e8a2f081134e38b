' Registers the shape just drawn on a picture box as an object of page Index: the pending
' NewDrawClass instance gets its coordinates, stacking order and a per-kind number, and is stored
' in that kind's collection for the page. Coordinates come from the shared mRectObject,
' mLineBalloonObject or mArrowObject state, usually after a pass through CheckObjectSize. Each is
' shifted by the origin (Xorg, Yorg) and divided by the ratio GetPageScaleExtend returns for Pict.
' The new number and a kind code are written into SelectedObjectClass, so the new object becomes
' the sole selection. Afterwards the page is redrawn and an undo point is reserved on whichever of
' CommentInfo or frmThumbNailPicEdit is shown, with CommentInfo checked first.
Option Strict Off
Option Explicit On
Imports Microsoft.Win32
Imports excel = Microsoft.Office.Interop.Excel
Imports stdole
Imports VB = Microsoft.VisualBasic
Imports System
Imports System.Reflection
Imports System.Drawing.Imaging

Namespace FreePhotomasterPro.NET
Partial Module mObjectCommon
    '%%%%%%%%%%%%%%%%%%^Y-m-HbUCÔ%%%%%%%%%%%%%%%%%%%%%%%%%
    Public Sub RegObjectClass(ByVal Pict As PictureBox, ByVal Index As Integer, ByVal Xorg As Single, ByVal Yorg As Single)
        ' Taken once on entry and used later to force font size 10 on text boxes, balloons,
        ' ellipses and rectangles created while the board drawing form is shown.
        Dim BKBrdFlag As Boolean = IsfrmBKBoardAutoShapeDrawShown()
        ' Set to True just below and passed to CheckObjectSize for every rectangle-based kind and
        ' for arrows and lines; poles and shown leads pass False instead.
        Dim Insideflag As Boolean
        Dim num As Integer
        ' Scratch coordinates used by the point-based kinds (arrow, line, pole, lead, add line) to
        ' feed CheckObjectSize and carry converted values.
        Dim fX1, fY1, fX2, fY2 As Single

        'ÅÁ«²ñV°ÄÞ·Æ·¿Æ³²Ý¸üŽÞ¯ÄöÙÔéáÇº³²ÅÝè²Ý¸üöÙšÚ°À‚ŒÚ‰‘•ÏµêiThumbNailPicEdit.frmAutoShapeDraw)
        Insideflag = True
        ' With no pending object the sub returns before touching anything, so MaxZorder, the
        ' counters and the selection are left as they were.
        If NewDrawClass Is Nothing Then Exit Sub
        ' Any exception ends the sub silently, skipping the redraw and the undo reservation, while
        ' counters and collections already changed stay changed.
        Try
            'Åº³²ÅÝè±Ø°NewDrawClassšŽìá«ÖÍÙÔŽÚ½¸ÄÞµÌßŽìöìö«èÆ·¿²Ý¸üÜ¯âÊß•
            Dim UnitRatio As Single
            ' Divisor for every stored coordinate: stored = (origin + local) / UnitRatio. Single
            ' division by zero does not throw, so a zero ratio would yield infinite or NaN
            ' coordinates rather than an error.
            UnitRatio = GetPageScaleExtend(Pict)

            '%%%%%%%%%%ÎÝÄî³«°ÄÞöÙÄ´ž²ÈÆ³ŠÔžÚ³Ý¸üàÏýÊÝèšïö“‘Ìž%%%%%%%%%%%%%%%%%%%%
            'ESC̻޳Ĉz—Ì¦³²ÅÝè¦²Ý¸üŒÄ´žÂÎÝÄî³«°Ä«¶Ü°ÄšŽÂ
            'Å³²ÅÝè²Ý¸ü«ÀÅ³ŸÄ²ÝÃÞ¯Ä³ÐºÑÏ°Nµ¶×
            MaxZorder(Index) = MaxZorder(Index) + 1

            ' MaxZorder(Index) is raised just above, before any case runs, so every kind advances
            ' it, even mm_NonObject and AddLine, which stores 0. The old selection is then erased
            ' on the shown form before SelectedObjectClass is rebuilt below.
            If IsFormShown("CommentInfo") = True Then
                CommentInfo.EraseSelectedObjectClass()
            ElseIf IsFormShown("frmThumbNailPicEdit") = True Then
                frmThumbNailPicEdit.EraseSelectedObjectClass()
            End If
            ' Queries the board form again rather than reusing BKBrdFlag, and marks the new object
            ' as belonging to the board.
            If IsfrmBKBoardAutoShapeDrawShown() = True Then
                NewDrawClass.FlagBKBoard = True
            End If

            ' Every dot member below refers to NewDrawClass, the same instance that each case adds
            ' to its collection.
            With NewDrawClass
                ' Each case writes a kind code into SelectedObjectClass(0, 0): 1 horizontal box,
                ' 11 balloon, 2 vertical box, 3 arrow, 4 ellipse, 5 rectangle, 6 line, 7 brackets,
                ' 8 curly brace, 9 left bracket, 13 pole, 14 lead, 15 add line.
                Select Case DrawObjectClass
                    ' Nothing is registered or selected here, but the redraw and undo reservation
                    ' after End Select still run.
                    Case EnumObjectSelect.mm_NonObject

                    Case EnumObjectSelect.mm_YokoTextBox
                        ' The rectangle in mRectObject is checked before it is read, with
                        ' Insideflag True.
                        CheckObjectSize(mRectObject.RectLeft, mRectObject.RectTop, mRectObject.RectRight, mRectObject.RectBottom, Insideflag)

                        ' Position is shifted by the origin, but width and height are differences,
                        ' so the origin cancels. Example: Xorg 20, RectLeft 100, RectRight 300,
                        ' UnitRatio 2 gives PL 60 and pW 100.
                        .PL = (Xorg + mRectObject.RectLeft) / UnitRatio
                        .pW = (mRectObject.RectRight - mRectObject.RectLeft) / UnitRatio
                        .pt = (Yorg + mRectObject.RectTop) / UnitRatio
                        .pH = (mRectObject.RectBottom - mRectObject.RectTop) / UnitRatio

                        If BKBrdFlag = True Then
                            .RectFontSize = 10.0F
                        End If

                        .Zorder = MaxZorder(Index)
                        ' The per-page counter only grows here. Its new value names the object, so
                        ' the third box on a page is stored under "3" and selected as number 3.
                        YokoTextBoxNum(Index) = YokoTextBoxNum(Index) + 1
                        num = YokoTextBoxNum(Index)
                        colYokoTextBox(Index).Add(num.ToString(), NewDrawClass)

                        If IsFormShown("CommentInfo") = True Then
                            ' Multiplying back by UnitRatio recovers the local pixel position, so
                            ' the editing box lands over the new box. In the example above PL 60 *
                            ' 2 = 120, added to the parent offset.
                            CommentInfo.YokoText.Left = CommentInfo.YokoTextParentLeft + (.PL * UnitRatio)
                            CommentInfo.YokoText.Top = CommentInfo.YokoTextParentTop + (.pt * UnitRatio)
                            CommentInfo.YokoText.Width = .pW * UnitRatio
                            CommentInfo.YokoText.Height = .pH * UnitRatio
                            CommentInfo.YokoText.BringToFront()

                        ElseIf IsFormShown("frmThumbNailPicEdit") = True Then
                            frmThumbNailPicEdit.YokoText.Left = frmThumbNailPicEdit.YokoTextParentLeft + (.PL * UnitRatio)
                            frmThumbNailPicEdit.YokoText.Top = frmThumbNailPicEdit.YokoTextParentTop + (.pt * UnitRatio)
                            frmThumbNailPicEdit.YokoText.Width = .pW * UnitRatio
                            frmThumbNailPicEdit.YokoText.Height = .pH * UnitRatio
                            frmThumbNailPicEdit.YokoText.BringToFront()
                        End If

                        ' Switches text handling to input mode so typing goes into the newly
                        ' placed editing box.
                        TextBoxSelectedMode = SelectedMode.mm_Input

                        ' ReDim (1, 0) gives a two-row, one-column array: row 0 holds the kind
                        ' code and row 1 the number, so exactly one object ends up selected.
                        ReDim SelectedObjectClass(1, 0)
                        SelectedObjectClass(0, 0) = 1
                        SelectedObjectClass(1, 0) = YokoTextBoxNum(Index)

                    Case EnumObjectSelect.mm_LineBalloon
                        CheckObjectSize(mRectObject.RectLeft, mRectObject.RectTop, mRectObject.RectRight, mRectObject.RectBottom, Insideflag)

                        .PL = (Xorg + mRectObject.RectLeft) / UnitRatio
                        .pW = (mRectObject.RectRight - mRectObject.RectLeft) / UnitRatio
                        .pt = (Yorg + mRectObject.RectTop) / UnitRatio
                        .pH = (mRectObject.RectBottom - mRectObject.RectTop) / UnitRatio
                        ' The balloon's box is stored first, then its joint points are checked and
                        ' read from mLineBalloonObject and converted the same way as the box
                        ' corners.
                        CheckLineBalloonJoint()
                        .JointStartX = (Xorg + mLineBalloonObject.JointStartX) / UnitRatio
                        .JointStartY = (Yorg + mLineBalloonObject.JointStartY) / UnitRatio
                        .JointMiddleX = (Xorg + mLineBalloonObject.JointMiddleX) / UnitRatio
                        .JointMiddleY = (Yorg + mLineBalloonObject.JointMiddleY) / UnitRatio
                        If BKBrdFlag = True Then
                            .RectFontSize = 10.0F
                        End If

                        .Zorder = MaxZorder(Index)
                        LineBalloonNum(Index) = LineBalloonNum(Index) + 1
                        num = LineBalloonNum(Index)
                        colLineBalloon(Index).Add(num.ToString(), NewDrawClass)

                        If IsFormShown("CommentInfo") = True Then
                            CommentInfo.YokoText.Left = CommentInfo.YokoTextParentLeft + (.PL * UnitRatio)
                            CommentInfo.YokoText.Top = CommentInfo.YokoTextParentTop + (.pt * UnitRatio)
                            CommentInfo.YokoText.Width = .pW * UnitRatio
                            CommentInfo.YokoText.Height = .pH * UnitRatio
                            CommentInfo.YokoText.BringToFront()
                            ' Unlike the horizontal box case, the editing box is also made visible
                            ' and given focus here.
                            CommentInfo.YokoText.Visible = True
                            CommentInfo.YokoText.Focus()

                        ElseIf IsFormShown("frmThumbNailPicEdit") = True Then
                            frmThumbNailPicEdit.YokoText.Left = frmThumbNailPicEdit.YokoTextParentLeft + (.PL * UnitRatio)
                            frmThumbNailPicEdit.YokoText.Top = frmThumbNailPicEdit.YokoTextParentTop + (.pt * UnitRatio)
                            frmThumbNailPicEdit.YokoText.Width = .pW * UnitRatio
                            frmThumbNailPicEdit.YokoText.Height = .pH * UnitRatio
                            frmThumbNailPicEdit.YokoText.BringToFront()
                            frmThumbNailPicEdit.YokoText.Visible = True
                            frmThumbNailPicEdit.YokoText.Focus()
                        End If

                        TextBoxSelectedMode = SelectedMode.mm_Input
                        ReDim SelectedObjectClass(1, 0)
                        SelectedObjectClass(0, 0) = 11
                        SelectedObjectClass(1, 0) = LineBalloonNum(Index)

                    ' Same geometry and editing-box placement as the horizontal box, using the
                    ' same YokoText control, but counted and coded separately.
                    Case EnumObjectSelect.mm_TateTextBox
                        CheckObjectSize(mRectObject.RectLeft, mRectObject.RectTop, mRectObject.RectRight, mRectObject.RectBottom, Insideflag)

                        .PL = (Xorg + mRectObject.RectLeft) / UnitRatio
                        .pW = (mRectObject.RectRight - mRectObject.RectLeft) / UnitRatio
                        .pt = (Yorg + mRectObject.RectTop) / UnitRatio
                        .pH = (mRectObject.RectBottom - mRectObject.RectTop) / UnitRatio
                        If BKBrdFlag = True Then
                            .RectFontSize = 10.0F
                        End If

                        .Zorder = MaxZorder(Index)
                        TateTextBoxNum(Index) = TateTextBoxNum(Index) + 1
                        num = TateTextBoxNum(Index)
                        colTateTextBox(Index).Add(num.ToString(), NewDrawClass)

                        If IsFormShown("CommentInfo") = True Then
                            CommentInfo.YokoText.Left = CommentInfo.YokoTextParentLeft + (.PL * UnitRatio)
                            CommentInfo.YokoText.Top = CommentInfo.YokoTextParentTop + (.pt * UnitRatio)
                            CommentInfo.YokoText.Width = .pW * UnitRatio
                            CommentInfo.YokoText.Height = .pH * UnitRatio
                            CommentInfo.YokoText.BringToFront()
                            CommentInfo.YokoText.Visible = True
                            CommentInfo.YokoText.Focus()

                        ElseIf IsFormShown("frmThumbNailPicEdit") = True Then
                            frmThumbNailPicEdit.YokoText.Left = frmThumbNailPicEdit.YokoTextParentLeft + (.PL * UnitRatio)
                            frmThumbNailPicEdit.YokoText.Top = frmThumbNailPicEdit.YokoTextParentTop + (.pt * UnitRatio)
                            frmThumbNailPicEdit.YokoText.Width = .pW * UnitRatio
                            frmThumbNailPicEdit.YokoText.Height = .pH * UnitRatio
                            frmThumbNailPicEdit.YokoText.BringToFront()
                            frmThumbNailPicEdit.YokoText.Visible = True
                            frmThumbNailPicEdit.YokoText.Focus()
                        End If

                        TextBoxSelectedMode = SelectedMode.mm_Input
                        ReDim SelectedObjectClass(1, 0)
                        SelectedObjectClass(0, 0) = 2
                        SelectedObjectClass(1, 0) = TateTextBoxNum(Index)

                    Case EnumObjectSelect.mm_Arrow
                        ' The arrow's start and end come from mArrowObject and are copied into
                        ' locals so CheckObjectSize works on copies.
                        fX1 = mArrowObject.ArrowSnX
                        fY1 = mArrowObject.ArrowSnY
                        fX2 = mArrowObject.ArrowEnX
                        fY2 = mArrowObject.ArrowEnY
                        CheckObjectSize(fX1, fY1, fX2, fY2, Insideflag)
                        ' Only the end point is copied back into mArrowObject; the start point
                        ' keeps its stored value.
                        mArrowObject.ArrowEnY = fY2
                        mArrowObject.ArrowEnX = fX2
                        ' Point-based kinds store the two endpoints rather than position plus
                        ' size.
                        .PX1 = (Xorg + mArrowObject.ArrowSnX) / UnitRatio
                        .PY1 = (Yorg + mArrowObject.ArrowSnY) / UnitRatio
                        .pX2 = (Xorg + mArrowObject.ArrowEnX) / UnitRatio
                        .pY2 = (Yorg + mArrowObject.ArrowEnY) / UnitRatio
                        .Zorder = MaxZorder(Index)
                        ArrowNum(Index) = ArrowNum(Index) + 1
                        num = ArrowNum(Index)
                        fX1 = .PX1
                        fY1 = .PY1
                        fX2 = .pX2
                        fY2 = .pY2
                        colArrow(Index).Add(num.ToString(), NewDrawClass)
                        ReDim SelectedObjectClass(1, 0)
                        SelectedObjectClass(0, 0) = 3
                        SelectedObjectClass(1, 0) = mArrowObject.ArrowNum(Index)

                    Case EnumObjectSelect.mm_Ellipse
                        CheckObjectSize(mRectObject.RectLeft, mRectObject.RectTop, mRectObject.RectRight, mRectObject.RectBottom, Insideflag)
                        ' Ellipses store the corner pair directly, so width and height are derived
                        ' later as pX2 - PX1 and pY2 - PY1.
                        .PX1 = (Xorg + mRectObject.RectLeft) / UnitRatio
                        .pX2 = (Xorg + mRectObject.RectRight) / UnitRatio
                        .PY1 = (Yorg + mRectObject.RectTop) / UnitRatio
                        .pY2 = (Yorg + mRectObject.RectBottom) / UnitRatio
                        If BKBrdFlag = True Then
                            .RectFontSize = 10.0F
                        End If
                        .Zorder = MaxZorder(Index)
                        EllipseNum(Index) = EllipseNum(Index) + 1
                        num = EllipseNum(Index)
                        colEllipse(Index).Add(num.ToString(), NewDrawClass)
                        ReDim SelectedObjectClass(1, 0)
                        SelectedObjectClass(0, 0) = 4
                        SelectedObjectClass(1, 0) = mEllipseObject.EllipseNum(Index)

                    Case EnumObjectSelect.mm_Rect
                        ' Rectangles are handled like ellipses except for the counter, collection
                        ' and code 5.
                        CheckObjectSize(mRectObject.RectLeft, mRectObject.RectTop, mRectObject.RectRight, mRectObject.RectBottom, Insideflag)
                        .PX1 = (Xorg + mRectObject.RectLeft) / UnitRatio
                        .pX2 = (Xorg + mRectObject.RectRight) / UnitRatio
                        .PY1 = (Yorg + mRectObject.RectTop) / UnitRatio
                        .pY2 = (Yorg + mRectObject.RectBottom) / UnitRatio
                        If BKBrdFlag = True Then
                            .RectFontSize = 10.0F
                        End If
                        .Zorder = MaxZorder(Index)
                        RectNum(Index) = RectNum(Index) + 1
                        num = RectNum(Index)
                        colRect(Index).Add(num.ToString(), NewDrawClass)
                        ReDim SelectedObjectClass(1, 0)
                        SelectedObjectClass(0, 0) = 5
                        SelectedObjectClass(1, 0) = RectNum(Index)

                    ' Lines read the same mArrowObject points as arrows and follow the same check
                    ' and write-back, with code 6.
                    Case EnumObjectSelect.mm_Line
                        fX1 = mArrowObject.ArrowSnX : fY1 = mArrowObject.ArrowSnY
                        fX2 = mArrowObject.ArrowEnX : fY2 = mArrowObject.ArrowEnY
                        CheckObjectSize(fX1, fY1, fX2, fY2, Insideflag)

                        mArrowObject.ArrowEnY = fY2
                        mArrowObject.ArrowEnX = fX2

                        .PX1 = (Xorg + mArrowObject.ArrowSnX) / UnitRatio
                        .PY1 = (Yorg + mArrowObject.ArrowSnY) / UnitRatio
                        .pX2 = (Xorg + mArrowObject.ArrowEnX) / UnitRatio
                        .pY2 = (Yorg + mArrowObject.ArrowEnY) / UnitRatio
                        .Zorder = MaxZorder(Index)
                        LineNum(Index) = LineNum(Index) + 1
                        num = LineNum(Index)

                        fX1 = .PX1
                        fY1 = .PY1
                        fX2 = .pX2
                        fY2 = .pY2
                        colLine(Index).Add(num.ToString(), NewDrawClass)
                        ReDim SelectedObjectClass(1, 0)
                        SelectedObjectClass(0, 0) = 6
                        SelectedObjectClass(1, 0) = mLineObject.LineNum(Index)

                    Case EnumObjectSelect.mm_Brackets
                        ' Brackets, curly braces and left brackets take the corner form without
                        ' the board font size.
                        CheckObjectSize(mRectObject.RectLeft, mRectObject.RectTop, mRectObject.RectRight, mRectObject.RectBottom, Insideflag)
                        .PX1 = (Xorg + mRectObject.RectLeft) / UnitRatio
                        .pX2 = (Xorg + mRectObject.RectRight) / UnitRatio
                        .PY1 = (Yorg + mRectObject.RectTop) / UnitRatio
                        .pY2 = (Yorg + mRectObject.RectBottom) / UnitRatio
                        .Zorder = MaxZorder(Index)
                        BracketsNum(Index) = BracketsNum(Index) + 1
                        num = BracketsNum(Index)
                        colBrackets(Index).Add((num.ToString), NewDrawClass)
                        ReDim SelectedObjectClass(1, 0)
                        SelectedObjectClass(0, 0) = 7
                        SelectedObjectClass(1, 0) = mBracketsObject.BracketsNum(Index)

                    Case EnumObjectSelect.mm_CurlyBrace
                        CheckObjectSize(mRectObject.RectLeft, mRectObject.RectTop, mRectObject.RectRight, mRectObject.RectBottom, Insideflag)
                        .PX1 = (Xorg + mRectObject.RectLeft) / UnitRatio
                        .pX2 = (Xorg + mRectObject.RectRight) / UnitRatio
                        .PY1 = (Yorg + mRectObject.RectTop) / UnitRatio
                        .pY2 = (Yorg + mRectObject.RectBottom) / UnitRatio
                        .Zorder = MaxZorder(Index)
                        CurlyBraceNum(Index) = CurlyBraceNum(Index) + 1
                        num = CurlyBraceNum(Index)
                        colCurlyBrace(Index).Add((num.ToString), NewDrawClass)
                        ReDim SelectedObjectClass(1, 0)
                        SelectedObjectClass(0, 0) = 8
                        SelectedObjectClass(1, 0) = mCurlyBraceObject.CurlyBraceNum(Index)

                    Case EnumObjectSelect.mm_LeftBracket
                        CheckObjectSize(mRectObject.RectLeft, mRectObject.RectTop, mRectObject.RectRight, mRectObject.RectBottom, Insideflag)
                        .PX1 = (Xorg + mRectObject.RectLeft) / UnitRatio
                        .pX2 = (Xorg + mRectObject.RectRight) / UnitRatio
                        .PY1 = (Yorg + mRectObject.RectTop) / UnitRatio
                        .pY2 = (Yorg + mRectObject.RectBottom) / UnitRatio
                        ' TX2 sits half the bracket's height to the right of its left edge.
                        ' Example: PX1 30, PY1 10, pY2 50 gives TX2 = 30 + 20 = 50.
                        .TX2 = .PX1 + (.pY2 - .PY1) / 2
                        .Zorder = MaxZorder(Index)
                        LeftBracketNum(Index) = LeftBracketNum(Index) + 1
                        num = LeftBracketNum(Index)
                        colLeftBracket(Index).Add((num.ToString), NewDrawClass)
                        ReDim SelectedObjectClass(1, 0)
                        SelectedObjectClass(0, 0) = 9
                        SelectedObjectClass(1, 0) = mLeftBracketObject.LeftBracketNum(Index)

                    Case EnumObjectSelect.mm_Pole
                        ' Here mArrowObject holds scaled coordinates, so they are multiplied by
                        ' UnitRatio and shifted by the negated origin into local values for
                        ' CheckObjectSize (Insideflag False). Example: ArrowSnX 50, UnitRatio 2,
                        ' Xorg 20 gives fX1 80.
                        fX1 = -Xorg + mArrowObject.ArrowSnX * UnitRatio
                        fY1 = -Yorg + mArrowObject.ArrowSnY * UnitRatio
                        fX2 = -Xorg + mArrowObject.ArrowEnX * UnitRatio
                        fY2 = -Yorg + mArrowObject.ArrowEnY * UnitRatio
                        CheckObjectSize(fX1, fY1, fX2, fY2, False)

                        ' Converts back the same way as the other kinds. The example gives (20 +
                        ' 80) / 2 = 50 again when CheckObjectSize leaves the point alone.
                        fX1 = (Xorg + fX1) / UnitRatio
                        fY1 = (Yorg + fY1) / UnitRatio
                        fX2 = (Xorg + fX2) / UnitRatio
                        fY2 = (Yorg + fY2) / UnitRatio

                        .PX1 = fX1
                        .PY1 = fY1
                        .pX2 = fX2
                        .pY2 = fY2
                        ' The length the bands are laid on (mPoleDraw): the pole's length on the
                        ' page in cm, so that each band is PoleInterval cm long.
                        .Distance = Math.Sqrt((fX2 - fX1) ^ 2 + (fY2 - fY1) ^ 2) / (cPublicVar.CMillToPixelX * 10)

                        ' Worked example for Distance: a pole spanning 3 across and 4 down has
                        ' length 5, which is then divided by CMillToPixelX * 10.
                        .Zorder = MaxZorder(Index)
                        PoleNum(Index) = PoleNum(Index) + 1
                        num = PoleNum(Index)
                        colPole(Index).Add((num.ToString()), NewDrawClass)
                        ReDim SelectedObjectClass(1, 0)
                        SelectedObjectClass(0, 0) = 13
                        SelectedObjectClass(1, 0) = mPoleObject.PoleNum(Index)
                        ' The pole placement flags are cleared once the pole is registered.
                        m_FlagPole1 = False
                        m_FlagPole2 = False
                    Case EnumObjectSelect.mm_Lead
                        ' A shown lead line takes the same round trip and check as the pole.
                        ' Otherwise the stored coordinates are used as they are, with no
                        ' conversion or check.
                        If .FlagLineShow = True Then
                            fX1 = -Xorg + mArrowObject.ArrowSnX * UnitRatio
                            fY1 = -Yorg + mArrowObject.ArrowSnY * UnitRatio
                            fX2 = -Xorg + mArrowObject.ArrowEnX * UnitRatio
                            fY2 = -Yorg + mArrowObject.ArrowEnY * UnitRatio
                            CheckObjectSize(fX1, fY1, fX2, fY2, False)

                            fX1 = (Xorg + fX1) / UnitRatio
                            fY1 = (Yorg + fY1) / UnitRatio
                            fX2 = (Xorg + fX2) / UnitRatio
                            fY2 = (Yorg + fY2) / UnitRatio

                        Else
                            fX1 = mArrowObject.ArrowSnX
                            fY1 = mArrowObject.ArrowSnY
                            fX2 = mArrowObject.ArrowEnX
                            fY2 = mArrowObject.ArrowEnY
                        End If
                        .PX1 = fX1
                        .PY1 = fY1
                        .pX2 = fX2
                        .pY2 = fY2

                        If .FlagLineShow = True Then
                            ' The angle is copied only for a shown line; otherwise NewDrawClass
                            ' keeps whatever angle it already held.
                            .Angle = mArrowObject.ArrowAngle
                        End If

                        .Zorder = MaxZorder(Index)
                        LeadNum(Index) = LeadNum(Index) + 1
                        num = LeadNum(Index)
                        colLead(Index).Add((num.ToString()), NewDrawClass)
                        ReDim SelectedObjectClass(1, 0)
                        SelectedObjectClass(0, 0) = 14
                        SelectedObjectClass(1, 0) = mLeadObject.LeadNum(Index)
                        ' All three lead placement flags are cleared after registration.
                        m_FlagLead1 = False
                        m_FlagLead2 = False
                        m_FlagLead3 = False
                    Case EnumObjectSelect.mm_AddLine
                        'ÌÃÞÙ²Ï²Ý¸üÌ®ÞÝ²Ý¸ü«·¯ÖÑ¼ÞÝ½Ù°Ä´Æ°ÄÞ
                        If mArrowObject.ArrowSnX <> 10000 Then
                            ' Each coordinate is tested on its own: a value of exactly 10000 is
                            ' stored as 10000 without shifting or scaling. Example: ArrowSnX 10000
                            ' stays 10000, while ArrowEnX 100 with Xorg 20 and UnitRatio 2 becomes
                            ' 60.
                            .PX1 = (Xorg + mArrowObject.ArrowSnX) / UnitRatio
                        Else
                            .PX1 = 10000
                        End If

                        If mArrowObject.ArrowSnY <> 10000 Then
                            .PY1 = (Yorg + mArrowObject.ArrowSnY) / UnitRatio
                        Else
                            .PY1 = 10000
                        End If

                        If mArrowObject.ArrowEnX <> 10000 Then
                            ' PX2 and pX2 are the same member, since Visual Basic names are not
                            ' case-sensitive.
                            .PX2 = (Xorg + mArrowObject.ArrowEnX) / UnitRatio
                        Else
                            .PX2 = 10000
                        End If

                        If mArrowObject.ArrowEnY <> 10000 Then
                            .PY2 = (Yorg + mArrowObject.ArrowEnY) / UnitRatio
                        Else
                            .PY2 = 10000
                        End If

                        ' Add lines get Zorder 0 and so sit beneath other objects, even though
                        ' MaxZorder was raised on entry. No size check is applied to them.
                        .Zorder = 0
                        AddLineNum(Index) = AddLineNum(Index) + 1
                        num = AddLineNum(Index)

                        fX1 = .PX1
                        fY1 = .PY1
                        fX2 = .pX2
                        fY2 = .pY2

                        colAddLine(Index).Add(num.ToString(), NewDrawClass)
                        ReDim SelectedObjectClass(1, 0)
                        SelectedObjectClass(0, 0) = 15
                        SelectedObjectClass(1, 0) = mAddLineObject.AddLineNum(Index)
                End Select
            End With
            ' The object is already in its collection, so the redraw includes it; the origin is
            ' passed negated.
            DrawPicObject(Pict, Index, -Xorg, -Yorg, Nothing)
            '%%%%%%%%%%^Ö°ÄÞÊß²Û²ÊßŠÔóz×³‚¾ïá‹‚É‚áiY-m-HbUCÔöÙ¾ïá‹‚Íì¯Äô)
            If IsFormShown("CommentInfo") = True Then
                ' The undo point is reserved after the redraw, on the same form whose selection
                ' was erased earlier.
                CommentInfo.ReserveReDoUnDoCommentInfoAutoShape()
            ElseIf IsFormShown("frmThumbNailPicEdit") = True Then
                frmThumbNailPicEdit.ReserveReDoUnDoCommentInfoAutoShape()
            End If

        Catch
        End Try
    End Sub
End Module
End Namespace

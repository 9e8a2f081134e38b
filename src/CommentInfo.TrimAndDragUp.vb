' Turns selection member tables into per-album background-board membership, groups and measure
' objects, and runs the interactive trim tools on PicView: adding points to a trim polygon,
' writing moved polygon points back, and drawing and storing rubber-band rectangles. Screen
' positions become page coordinates by adding the scroll offset and dividing by PageScale. Page
' coordinates are drawn by multiplying by PageScale and subtracting the offset, so the two
' formulas must stay inverse to each other. The methods share form state: NewDrawClass and
' cPublicVar.m_TrimPolygon for the polygon, m_PolygonPoint and m_PolygonIndex for point edits, and
' m_MouseDownX/Y, DragUpRect and cPublicVar.m_TrimRect for drags. The drag methods read
' m_MouseDownX/Y, so the press position must be stored before they are called.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Drawing

Namespace FreePhotomasterPro.NET
    Partial Friend Class CommentInfo
        Inherits System.Windows.Forms.Form

        ''' <summary>
        ''' Does nothing when the object has no board; otherwise it rewrites the board's member
        ''' lists from the two parallel arrays passed in.
        ''' </summary>
        Private Sub EachBKBoarding(ByVal Index As Integer, ByVal objClass As cClipPic, ByVal MemberClass() As EnumObjectSelect, ByVal MemberObjNum() As Integer)

            '右クリックした各アルバム内のオブジェクトが、枠として選択されている場合

            If objClass.m_cBKBoard Is Nothing Then Exit Sub

            ' Runs before the copy loop, so the board's member slots are written from index 0
            ' onward after this call.
            Call objClass.m_cBKBoard.DeleteMember()

            ' The bound comes from MemberClass alone, so MemberObjNum must have at least as many
            ' entries; the same index pairs an object kind with its object number.
            For ii As Integer = 0 To cDrawPicture.GetUbound(MemberClass, 0)
                objClass.m_cBKBoard.MemberClass(ii) = MemberClass(ii)
                objClass.m_cBKBoard.MemberObjNum(ii) = MemberObjNum(ii)
            Next

        End Sub

        'ページ内のメンバーオブジェクトにグルーピングをする
        Public Sub EachGrouping(ByVal Index As Integer, ByVal MemberClass(,) As EnumObjectSelect, ByVal MemberObjNum(,) As Integer, ByVal GroupMemberMaxIndex() As Integer)

            ' Holds the FlagBKBoard of the last object found in the clearing pass below, and every
            ' group created in this call is given that one value.
            Dim flagBKBoard As Boolean
            Dim tmpObjectInfo(,) As Integer = Nothing

            '既存のグループオブジェクトがある場合、削除する
            For ii As Integer = 0 To cDrawPicture.GetUbound(MemberClass, 0)
                For jj As Integer = 0 To cDrawPicture.GetUbound(MemberClass, 1)
                    Dim objClass As Object
                    ' Option Strict Off makes the calls on this Object-typed result late-bound;
                    ' cells whose lookup returns Nothing are skipped.
                    objClass = GetObjectClass(Index, MemberClass(ii, jj), MemberObjNum(ii, jj))
                    If objClass IsNot Nothing Then
                        flagBKBoard = objClass.FlagBKBoard
                        Call objClass.AllDeleteGroupObjNum()
                    End If
                Next
            Next

            '各アルバムにグループオブジェクトを作る -----------------

            For ii As Integer = 0 To cDrawPicture.GetUbound(MemberClass, 0)

                ' Reset for each first-dimension entry so that one group's members never carry
                ' over into the next.
                tmpObjectInfo = Nothing
                Dim jMax As Integer = -1

                ' A group is built only when this entry's max index is at least 1, that is, when
                ' it is meant to hold two or more members.
                If GroupMemberMaxIndex(ii) >= 1 Then

                    For jj As Integer = 0 To cDrawPicture.GetUbound(MemberClass, 1)
                        If MemberClass(ii, jj) <> EnumObjectSelect.mm_NonObject Then
                            jMax = jMax + 1
                            If jMax > cDrawPicture.GetUbound(tmpObjectInfo, 1) Then
                                ' ReDim Preserve can resize only the last dimension, so members
                                ' are stored as columns (row 0 = kind, row 1 = object number) and
                                ' the array grows one column per member.
                                ReDim Preserve tmpObjectInfo(1, jMax)
                            End If
                            tmpObjectInfo(0, jMax) = MemberClass(ii, jj)
                            tmpObjectInfo(1, jMax) = MemberObjNum(ii, jj)
                        End If
                    Next

                    ' Requires at least two collected members; e.g. kinds Line, NonObject, Arrow
                    ' give columns 0 and 1 (upper bound 1), so a group is made, while a single
                    ' member creates none.
                    If cDrawPicture.GetUbound(tmpObjectInfo, 1) >= 1 Then

                        ' The incremented counter is both the string key in colGroup(Index) and
                        ' the number handed to RegGroupClass, so the two stay in step.
                        GroupNum(Index) = GroupNum(Index) + 1

                        Dim obj As New cGroup
                        obj.FlagBKBoard = flagBKBoard
                        Call colGroup(Index).Add(CStr(GroupNum(Index)), obj)
                        RegGroupClass(Index, obj, GroupNum(Index), tmpObjectInfo)

                    End If

                End If

            Next

        End Sub

        '空のラインオブジェクトを実体化する
        '貼り付けなどでコピーして作ったオブジェクトは自由にラインオブジェクトを変更できない
        Public Sub EachMeasuring(ByVal Index As Integer, ByVal MemberClass(,) As EnumObjectSelect, ByVal MemberObjNum(,) As Integer, ByVal MeasureMemberMaxIndex() As Integer, ByVal FlagPastedMeasureObject As Boolean, ByVal tmpMeasureObject() As cMeasure)
            Dim objMeasure As cMeasure
            Dim ii As Integer
            Dim iLineIndex As Integer
            Dim Obj As Object
            Dim MeasureClass As cMeasure

            ' Each first-dimension entry yields at most one new measure object, created when the
            ' scan meets its first line or arrow; entries with no line or arrow create none.
            For jj As Integer = 0 To cDrawPicture.GetUbound(MemberClass, 0)
                iLineIndex = -1
                objMeasure = Nothing
                If MeasureMemberMaxIndex(jj) >= 0 Then
                    For ii = 0 To cDrawPicture.GetUbound(MemberClass, 1)
                        '線のオブジェクトを捜す
                        If MemberClass(jj, ii) = EnumObjectSelect.mm_Line Then
                            '最初の線があれば測定点の情報にする
                            If objMeasure Is Nothing Then
                                objMeasure = New cMeasure
                                If FlagPastedMeasureObject = True Then
                                    ' For pasted objects the template comes from the caller's
                                    ' array at the same position; otherwise it is looked up in
                                    ' colMeasure(Index) under the key jj+1 (entry 0 uses key "1").
                                    MeasureClass = tmpMeasureObject(jj)
                                Else
                                    MeasureClass = colMeasure(Index).Item((jj + 1).ToString)
                                End If
                                If MeasureClass IsNot Nothing Then
                                    ' The new object takes the template's settings, then its line
                                    ' and arrow number lists are cleared so that only members
                                    ' found in this scan are recorded.
                                    Call cAlbumObjectArray.cMeasureCopy(MeasureClass, objMeasure)
                                    Call objMeasure.DeleteLineObjNum()
                                    Call objMeasure.DeleteArrowObjNum()
                                End If
                                ' The new measure is stored under the next MeasureNum key, and
                                ' that same number is written into each member object below.
                                MeasureNum(Index) = MeasureNum(Index) + 1
                                Call colMeasure(Index).Add(MeasureNum(Index).ToString, objMeasure)
                            End If
                            ' The current LineNum is used as the slot for this line's object
                            ' number; the arrow branch does the same with ArrowNum.
                            iLineIndex = objMeasure.LineNum
                            objMeasure.LineObjNum(iLineIndex) = MemberObjNum(jj, ii)
                        ElseIf MemberClass(jj, ii) = EnumObjectSelect.mm_Arrow Then
                            '最初の矢印があれば測定点の情報にする
                            If objMeasure Is Nothing Then
                                objMeasure = New cMeasure
                                If FlagPastedMeasureObject = True Then
                                    MeasureClass = tmpMeasureObject(jj)
                                Else
                                    MeasureClass = colMeasure(Index).Item((jj + 1).ToString)
                                End If
                                If MeasureClass IsNot Nothing Then
                                    Call cAlbumObjectArray.cMeasureCopy(MeasureClass, objMeasure)
                                    Call objMeasure.DeleteLineObjNum()
                                    Call objMeasure.DeleteArrowObjNum()
                                End If
                                MeasureNum(Index) = MeasureNum(Index) + 1
                                Call colMeasure(Index).Add(MeasureNum(Index).ToString, objMeasure)
                            End If
                            iLineIndex = objMeasure.ArrowNum
                            objMeasure.ArrowObjNum(iLineIndex) = MemberObjNum(jj, ii)
                        End If
                        ' Runs for every cell of the entry, not only lines and arrows, and marks
                        ' each object that is found as measured with the current MeasureNum.
                        Obj = GetObjectClass(Index, MemberClass(jj, ii), MemberObjNum(jj, ii))
                        If Obj IsNot Nothing Then
                            Obj.FlagMeasured = True
                            Obj.MeasureObjNum = MeasureNum(Index)
                        End If
                    Next
                End If
            Next

        End Sub

        '補正した辺を定規で表示する
        Public Sub RegTrimPolygonClass()
            Dim tmpVector2 As mPolygonObject.Vector2f
            Dim tmpX As Single
            Dim tmpY As Single
            Dim g As Graphics

            ' With no polygon being built there is nothing to add or draw.
            If NewDrawClass Is Nothing Then Exit Sub

            Try
                Dim upper As Integer = NewDrawClass.NumPoint - 1
                '--- 高速化対応 --------------------------------------------------
                '追加しようとしているポイントが、前のポイントと同じだったら十字移動カーソルを消さない
                If NewDrawClass.NumPoint >= 3 Then
                    '最初の点でなかったら
                    tmpVector2.x = -HScrollValue + NewDrawClass.Point(0).x * PageScale
                    tmpVector2.y = -VScrollvalue + NewDrawClass.Point(0).y * PageScale
                    ' From the third point on, a click within 5 of the first point's screen
                    ' position adds nothing and ends the call, so the polygon is not extended
                    ' there.
                    If VecDist(tmpVector2, m_AddPolygonPoint) <= 5 Then
                        Exit Sub
                    End If
                End If
                '--------------------------------------------------------------

                upper = upper + 1

                ' Screen to page: with HScrollValue 100, click x 50 and PageScale 2, tmpX is (100
                ' + 50) / 2 = 75.
                tmpX = (HScrollValue + m_AddPolygonPoint.x) / PageScale
                tmpY = (VScrollvalue + m_AddPolygonPoint.y) / PageScale

                tmpVector2.x = tmpX
                tmpVector2.y = tmpY

                ' The slot just past the last stored point (index NumPoint) receives the new
                ' point.
                NewDrawClass.Point(upper) = tmpVector2

                ' When the first point is added, the shared trim polygon is set to refer to this
                ' same NewDrawClass object, so later edits through either name reach the same
                ' polygon.
                If upper = 0 Then
                    cPublicVar.m_TrimPolygon = Nothing
                    cPublicVar.m_TrimPolygon = NewDrawClass
                End If

                'データの最後尾に１プレーンデータ追加(ストロークデータ)
                Call DrawPicObject(PicView, 0, -HScrollValue, -VScrollvalue, Nothing)

                ' The polygon preview is drawn onto the view's image after the full redraw, so it
                ' sits above the picture content; the Graphics is disposed right after.
                g = Graphics.FromImage(PicView.Image)
                Call DrawPolyLine(g)
                g.Dispose()

            Catch
                '例外が発生した時の処理

            End Try

        End Sub

        '作成中の多角形の定規を描く
        Private Sub DrawPolyLine(ByVal g As Graphics)

            Dim lReturn As Integer
            Dim lResult As Integer
            Dim hDC As Integer
            Dim lPen As Integer
            Dim lWidth As Single
            Dim lColor As Integer
            Dim mPenStyle As cPenStyle
            Dim Points() As Point
            Dim pc As Integer

            If NewDrawClass Is Nothing Then Exit Sub

            With NewDrawClass

                '4.9.2 NumPoint入れ替え 
                pc = .NumPoint

                ' A single point cannot form a line, so nothing is drawn until there are two
                ' points.
                If pc = 1 Then Exit Sub

                ReDim Points(pc - 1)

                For ii As Integer = 0 To .NumPoint - 1
                    ' Page to screen, the inverse of the conversion used when points are added:
                    ' page x 75 at scale 2 with scroll 100 gives 75 * 2 - 100 = 50.
                    Points(ii).X = -HScrollValue + .PX(ii) * PageScale
                    Points(ii).Y = -VScrollvalue + .PY(ii) * PageScale
                Next

                lWidth = retLineWeight(.LineWeightIndex)
                lColor = retColor(.LineColorIndex)
                mPenStyle = .PenStyle

            End With

            'DC を取得します
            hDC = g.GetHdc

            'ペンオブジェクトの作成・選択
            lPen = cAPIFunctions.CreatePen(mPenStyle, lWidth, lColor)
            ' The handle returned by SelectObject is the object the pen replaced; it is selected
            ' back before the pen is deleted, because a GDI object should not be deleted while it
            ' is still selected into a DC.
            lReturn = cAPIFunctions.SelectObject(hDC, lPen)

            lResult = Polyline(hDC, Points(0), pc)

            Call cAPIFunctions.SelectObject(hDC, lReturn)
            Call cAPIFunctions.DeleteObject(lPen)
            ' The HDC must be released before the Graphics is used or disposed again; Refresh then
            ' repaints the control so the updated image shows.
            g.ReleaseHdc(hDC)
            PicView.Refresh()

        End Sub

        'ポリゴンを移動した後に呼び出され、ポイント情報を更新する
        Private Sub TrimRenewalAllPointPolygonClass(ByVal objClass As cPolygon)

            Dim tmpFlagPoint As Boolean = False

            ' Nothing to write back when no edited points are held.
            If cDrawPicture.GetUbound(m_PolygonPoint, 0) = -1 Then Exit Sub

            '現在編集中のポイントが存在するかを調べる
            For ii As Integer = 0 To cDrawPicture.GetUbound(m_PolygonPoint, 0)
                ' A point counts as edited only when both x and y are non-zero; if no point passes
                ' this test the polygon is left as it is.
                If m_PolygonPoint(ii).x <> 0 And m_PolygonPoint(ii).y <> 0 Then
                    tmpFlagPoint = True
                    Exit For
                End If
            Next

            If tmpFlagPoint = False Then Exit Sub

            Try

                With objClass

                    '座標を登録する
                    For ii As Integer = 0 To cDrawPicture.GetUbound(m_PolygonPoint, 0)
                        ' Each held screen point is converted to page coordinates into the
                        ' polygon's point at the same index, so m_PolygonPoint must not have more
                        ' entries than the polygon has points.
                        .PX(ii) = (HScrollValue + m_PolygonPoint(ii).x) / PageScale
                        .PY(ii) = (VScrollvalue + m_PolygonPoint(ii).y) / PageScale
                    Next

                End With

                'ポイントを初期化
                m_PolygonPoint = Nothing

                ' Center and bounding box are recomputed from the new points, so anything read
                ' from them afterwards matches the moved polygon.
                Call CalcCenter(objClass)
                Call CalcBoundingBox(objClass)

                m_PolygonPoint = Nothing

            Catch
                '例外が発生した時の処理
            End Try

        End Sub

        'ポリゴンのポイントを１つ移動した後に呼び出され、ポイント情報を更新する
        Private Sub TrimRenewalOnePointPolygonClass()

            '座標を登録する
            If cDrawPicture.GetUbound(m_PolygonPoint, 0) < m_PolygonIndex Then Exit Sub

            Try
                With cPublicVar.m_TrimPolygon
                    ' Only an index inside the trim polygon's point range is written; the point
                    ' buffer is still cleared and center and bounding box recomputed when it is
                    ' outside.
                    If m_PolygonIndex >= 0 And m_PolygonIndex <= .NumPoint - 1 Then
                        .PX(m_PolygonIndex) = (HScrollValue + m_PolygonPoint(m_PolygonIndex).x) / PageScale
                        .PY(m_PolygonIndex) = (VScrollvalue + m_PolygonPoint(m_PolygonIndex).y) / PageScale
                    End If
                End With

                'ポイントを初期化
                m_PolygonPoint = Nothing

                Call CalcCenter(cPublicVar.m_TrimPolygon)
                Call CalcBoundingBox(cPublicVar.m_TrimPolygon)

                m_PolygonPoint = Nothing

            Catch
                '例外が発生した時の処理
            End Try

        End Sub

        '顕微鏡ビューのドラッグで矩形選択しているときの境界線を描く
        Private Sub DrawDragUpBorderLine(ByVal KeyValues As Keys, ByVal X As Single, ByVal Y As Single)
            Dim hDC As Integer
            Dim lL As Single
            Dim lr As Single
            Dim lT As Single
            Dim LB As Single
            Dim g As Graphics

            Dim lPen As Integer
            Dim s As Integer

            ' Refresh repaints the view first, so the previous frame disappears before the new one
            ' is drawn directly on the screen.
            PicView.Refresh()
            g = PicView.CreateGraphics()
            '画面のＤＣ取得
            hDC = g.GetHdc

            ' Left and right are ordered so that the rectangle is the same whichever way the mouse
            ' is dragged.
            If m_MouseDownX <= X Then
                lL = m_MouseDownX
                lr = X
            Else
                lL = X
                lr = m_MouseDownX
            End If

            If (KeyValues And Keys.Shift) = Keys.Shift Then
                '長さスケール拡大図

                If Y < m_MouseDownY Then
                    ' With Shift held the height equals the width, making a square that extends up
                    ' or down from the press point; pressing at (10,20) and moving to (40,5) gives
                    ' left 10, right 40, top -10, bottom 20.
                    lT = m_MouseDownY - Math.Abs(lr - lL)
                    LB = m_MouseDownY
                Else
                    lT = m_MouseDownY
                    LB = m_MouseDownY + Math.Abs(lr - lL)
                End If
            Else
                If m_MouseDownY <= Y Then
                    lT = m_MouseDownY
                    LB = Y
                Else
                    lT = Y
                    LB = m_MouseDownY
                End If
            End If

            ' Only right and bottom are clamped to the client area; left and top keep their
            ' values.
            If lr > PicView.ClientRectangle.Width Then
                lr = PicView.ClientRectangle.Width
            End If
            If LB > PicView.ClientRectangle.Height Then
                LB = PicView.ClientRectangle.Height
            End If

            '線オブジェクトの作成・選択
            s = cAPIFunctions.CreatePen(2, 1, cAlbum2.FromColor(Color.Black))
            ' The pen that was selected before is kept so it can be restored before the created
            ' pen is deleted.
            lPen = cAPIFunctions.SelectObject(hDC, s)

            '現在の座標を移動します。
            Dim tmpVar1 As Point
            ' The four LineTo calls trace top, right, bottom and left edges and end back at the
            ' start point, closing the frame.
            Call cAPIFunctions.MoveToEx(hDC, lL, lT, tmpVar1)
            Call cAPIFunctions.LineTo(hDC, lr, lT)
            Call cAPIFunctions.LineTo(hDC, lr, LB)
            Call cAPIFunctions.LineTo(hDC, lL, LB)
            Call cAPIFunctions.LineTo(hDC, lL, lT)

            Call cAPIFunctions.SelectObject(hDC, lPen)
            Call cAPIFunctions.DeleteObject(s)
            g.ReleaseHdc(hDC)
            g.Dispose()

        End Sub

        'マウスドラッグでアイテムを選択する時のボックスを登録する
        Private Sub SetDragUpRect(ByVal X As Single, ByVal Y As Single)
            Dim BoxRect As cAPIFunctions.RECTEx

            Dim lL As Single
            Dim lr As Single
            Dim lT As Single
            Dim LB As Single
            Dim pc As Integer

            ' Left/top and right/bottom are ordered; unlike the drawn frame, Shift has no effect
            ' on the stored rectangle.
            If m_MouseDownX <= X Then
                lL = m_MouseDownX
                lr = X
            Else
                lL = X
                lr = m_MouseDownX
            End If
            If m_MouseDownY <= Y Then
                lT = m_MouseDownY
                LB = Y
            Else
                lT = Y
                LB = m_MouseDownY
            End If

            '選択の最低倍率
            Const lSizeMin As Single = 2

            '現在のマウスポイントが、マウスダウンした幅の範囲にあったら、終了
            cAPIFunctions.SetRect(BoxRect, CInt(m_MouseDownX - lSizeMin), CInt(m_MouseDownY - lSizeMin), CInt(m_MouseDownX + lSizeMin), CInt(m_MouseDownY + lSizeMin))

            pc = cAPIFunctions.PtInRect(BoxRect, CInt(X), CInt(Y))

            ' A release within 2 pixels of the press point (e.g. press at (100,100), release at
            ' (101,99)) falls inside the box and ends the call, so DragUpRect is left unchanged
            ' for a click.
            If pc <> 0 Then
                Exit Sub
            End If

            ' Screen corners are converted to page coordinates with the same formula used for
            ' polygon points.
            lL = (HScrollValue + lL) / PageScale
            lT = (VScrollvalue + lT) / PageScale
            lr = (HScrollValue + lr) / PageScale
            LB = (VScrollvalue + LB) / PageScale

            ' The page rectangle is rounded to whole units with CInt before being stored.
            Call cAPIFunctions.SetRect(DragUpRect, CInt(lL), CInt(lT), CInt(lr), CInt(LB))

        End Sub

        ''' <summary>
        ''' Converts a rectangle given in view coordinates into picture pixels and stores it in
        ''' cPublicVar.m_TrimRect, ordered, inside the picture, and at least 15 pixels wide and high
        ''' where the picture size allows.
        ''' </summary>
        Private Sub RegTrimRect(ByVal X1 As Single, ByVal Y1 As Single, ByVal X2 As Single, ByVal Y2 As Single)

            Dim lX1 As Single
            Dim lY1 As Single
            Dim lX2 As Single
            Dim lY2 As Single
            Dim tmpRatio As Single
            Dim tmpValue As Single

            Dim lPicWidth As Integer
            Dim lPicHeight As Integer

            GetPicSizeLong(lPicWidth, lPicHeight)

            ' A zero picture size would make the ratio below unusable, so nothing is stored.
            If lPicWidth = 0 Or lPicHeight = 0 Then
                Exit Sub
            End If

            'オブジェクトの位置と大きさをチェックする
            CheckObjectSize(X1, Y1, X2, Y2, False)

            ' View units per picture pixel, taken from the width of m_PicRect; the same ratio is
            ' used for the Y axis too.
            tmpRatio = CSng(cPublicVar.m_PicRect.intRight - cPublicVar.m_PicRect.intLeft) / lPicWidth

            lX1 = (X1 - cPublicVar.m_PicRect.intLeft) / tmpRatio
            lY1 = (Y1 - cPublicVar.m_PicRect.intTop) / tmpRatio
            lX2 = (X2 - cPublicVar.m_PicRect.intLeft) / tmpRatio
            lY2 = (Y2 - cPublicVar.m_PicRect.intTop) / tmpRatio

            'サイズチェック
            If lX1 > lX2 Then

                ' Corners are swapped so that X1 <= X2 and Y1 <= Y2 before clamping.
                tmpValue = lX2
                lX2 = lX1
                lX1 = tmpValue
            End If
            If lY1 > lY2 Then

                tmpValue = lY2
                lY2 = lY1
                lY1 = tmpValue
            End If

            ' With picture width 200: x1 -5 and x2 10 give 0..15; x1 50 and x2 60 give 50..65; x1
            ' 190 (past 200 - 15) gives 185..200. The Y axis follows the same rules with the
            ' height.
            If lX1 <= 0 Then
                lX1 = 0

                If lX2 <= 15 Then
                    lX2 = 15
                ElseIf lX2 > lPicWidth Then
                    lX2 = lPicWidth
                End If
            ElseIf lX1 <= lPicWidth - 15 Then
                If lX2 - lX1 <= 15 Then
                    lX2 = lX1 + 15
                End If
                If lX2 > lPicWidth Then
                    lX2 = lPicWidth
                End If
            Else
                lX1 = lPicWidth - 15
                lX2 = lPicWidth
            End If
            If lY1 <= 0 Then
                lY1 = 0

                If lY2 <= 15 Then
                    lY2 = 15
                ElseIf lY2 > lPicHeight Then
                    lY2 = lPicHeight
                End If
            ElseIf lY1 <= lPicHeight - 15 Then
                If lY2 - lY1 <= 15 Then
                    lY2 = lY1 + 15
                End If
                If lY2 > lPicHeight Then
                    lY2 = lPicHeight
                End If
            Else
                lY1 = lPicHeight - 15
                lY2 = lPicHeight
            End If

            ' The Single values are converted to the RECT fields by Option Strict Off implicit
            ' conversion.
            cAPIFunctions.SetRect(cPublicVar.m_TrimRect, lX1, lY1, lX2, lY2)

        End Sub

        ''' <summary>
        ''' Builds the same rectangle as DrawDragUpBorderLine, including the Shift square and the
        ''' right/bottom clamp, but draws it through TrimDrawLine.
        ''' </summary>
        Private Sub DrawTrimBorderLine(ByVal KeyValues As Keys, ByVal X As Single, ByVal Y As Single)
            Dim hDC As Integer
            Dim lL As Single
            Dim lr As Single
            Dim lT As Single
            Dim LB As Single
            Dim g As Graphics

            ' Repainting first removes the previous frame, so only the current one is on screen.
            PicView.Refresh()
            g = PicView.CreateGraphics()

            '画面のＤＣ取得
            hDC = g.GetHdc

            If m_MouseDownX <= X Then
                lL = m_MouseDownX
                lr = X
            Else
                lL = X
                lr = m_MouseDownX
            End If

            If (KeyValues And Keys.Shift) = Keys.Shift Then
                '長さスケール拡大図

                If Y < m_MouseDownY Then
                    lT = m_MouseDownY - Math.Abs(lr - lL)
                    LB = m_MouseDownY
                Else
                    lT = m_MouseDownY
                    LB = m_MouseDownY + Math.Abs(lr - lL)
                End If
            Else
                If m_MouseDownY <= Y Then
                    lT = m_MouseDownY
                    LB = Y
                Else
                    lT = Y
                    LB = m_MouseDownY
                End If
            End If

            If lr > PicView.ClientRectangle.Width Then
                lr = PicView.ClientRectangle.Width
            End If
            If LB > PicView.ClientRectangle.Height Then
                LB = PicView.ClientRectangle.Height
            End If

            ' Drawing is done on the screen DC of a CreateGraphics object, which is released and
            ' disposed right after.
            Call TrimDrawLine(hDC, lL, lT, lr, LB)

            g.ReleaseHdc(hDC)
            g.Dispose()

        End Sub

        ''' <summary>
        ''' Draws a closed dashed rectangle through the given corners on a DC the caller owns,
        ''' restoring the DC's pen and drawing mode before it returns.
        ''' </summary>
        Private Sub TrimDrawLine(ByVal pHDC As Integer, ByVal X1 As Single, ByVal Y1 As Single, ByVal X2 As Single, ByVal Y2 As Single)
            Dim lPen As Integer
            Dim lReturn As Integer
            Dim lDrawMode As Integer

            ' The pen is created by SetPenStyle as a dashed style, width 1, black.
            lPen = mObjectCommon.SetPenStyle(cPenStyle.mm_PS_DASH, 1, RGB(0, 0, 0))
            lReturn = cAPIFunctions.SelectObject(pHDC, lPen)
            ' The value returned here is the DC's previous drawing mode, passed back to SetROP2 at
            ' the end so the caller's DC keeps its mode.
            lDrawMode = SetROP2NOT(pHDC)

            Dim tmpVar1 As Point
            Call cAPIFunctions.MoveToEx(pHDC, X1, Y1, tmpVar1)
            Call cAPIFunctions.LineTo(pHDC, X2, Y1)
            Call cAPIFunctions.LineTo(pHDC, X2, Y2)
            Call cAPIFunctions.LineTo(pHDC, X1, Y2)
            Call cAPIFunctions.LineTo(pHDC, X1, Y1)

            ' The pen that was selected before is restored before the created pen is deleted, then
            ' the drawing mode is reset last.
            Call cAPIFunctions.SelectObject(pHDC, lReturn)
            '編集終了
            Call cAPIFunctions.DeleteObject(lPen)
            Call cAPIFunctions.SetROP2(pHDC, lDrawMode)

        End Sub
    End Class
End Namespace

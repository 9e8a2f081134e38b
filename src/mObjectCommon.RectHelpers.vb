' Geometry and GDI helpers for the drawing layer: they keep measurement arrows in step with a
' dragged dimension line, recompute group bounding boxes, draw rubber-band rectangles and
' selection handles, copy bitmaps, and work out resized rectangles when a frame handle is dragged.
' Object positions are held in page units and converted to screen units as Xorg + value *
' tmpPageScale, while screen drag offsets are divided by the scale before they are added back to
' an object. LineMove and InputRect store the normalized rectangle in mRectObject's
' RectLeft/RectTop/RectRight/RectBottom. SetOnCaseKeyValue is the public entry for handle drags
' here: it picks one of four private resize routines from the grouped and Shift flags and copies
' the result back to the caller's rectangle.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Drawing.Drawing2D
Imports System.Drawing
Namespace FreePhotomasterPro.NET
Partial Module mObjectCommon
    '========================================================================================
    '   オブジェクト共通関数
    '       Version 3.0.6.22～
    '========================================================================================

    '===============================================================================
    '   矢印寸法線の描画
    '===============================================================================
    Private Sub RenewalMeasuredArrow(ByVal Index As Integer, ByVal X1 As Double, ByVal Y1 As Double, _
                                     ByVal X2 As Double, ByVal Y2 As Double, ByVal Xorg As Double, ByVal Yorg As Double, ByVal tmpPageScale As Double)

        Dim pLine As cLine
        Dim pArrow As cLine = Nothing
        Dim nArrow As cLine = Nothing
        Dim wAngle As Double    'ライン間の角度
        Dim wData As Double
        Dim dX As Double, dY As Double    '移動量
        Dim aX As Double, aY As Double    '矢印の座標

        Dim pMeasure As cMeasure

        Dim pArrowObjNum As Integer
        Dim nArrowObjNum As Integer

        ' The dimension line is looked up by m_MeasuredLineObjNum in the line collection selected
        ' by Index. The collections here are keyed by object number as a string, hence CStr.
        ' Without the line nothing is moved.
        pLine = mLineObject.colLine(Index).Item(CStr(m_MeasuredLineObjNum))
        If pLine Is Nothing Then Exit Sub
        '寸法線の角度を求める
        If X1 <> X2 Then
            ' Slope angle in radians from Atan, so it lies strictly between -π/2 and π/2; for
            ' (0,0)-(10,10) it is π/4. A vertical line (X1 = X2) would divide by zero, so the else
            ' branch takes π/2 directly.
            wAngle = Math.Atan((Y2 - Y1) / (X2 - X1))
        Else
            wAngle = System.Math.PI / 2
        End If
        '--------------------------------------------------------------------
        'ラインの隣り合う矢印のインデックス番号を求める
        mObjectDraw.GetNeighborArrowNum(Index, pLine, m_MeasuredLineObjNum, pArrowObjNum, nArrowObjNum)
        '寸法線の属する寸法オブジェクトを求める
        pMeasure = mMeasureObject.colMeasure(Index).Item(CStr(pLine.MeasureObjNum))
        ' The owning dimension object decides the fallback used below when a neighbour is absent;
        ' if it cannot be found the routine stops before any arrow is moved.
        If pMeasure Is Nothing Then Exit Sub
        '--------------------------------------------------------------------
        '前側の矢印
        If pArrowObjNum <> 0 Then
            ' When GetNeighborArrowNum reports a previous arrow number other than 0, that arrow
            ' must exist; if the lookup fails the routine returns without moving either arrow.
            pArrow = mArrowObject.colArrow(Index).Item(CStr(pArrowObjNum))
            If pArrow Is Nothing Then Exit Sub
        Else
            '両矢印？
            If pMeasure.Row = EnumMeasureRow.MM_Double Then
                ' For a double-arrow dimension the fallback takes the last entry of the
                ' dimension's arrow list, position ArrowNum - 1 (ArrowNum 2 gives position 1).
                ' Unlike the branch above, a failed lookup here does not exit; pArrow stays
                ' Nothing and is skipped below.
                pArrowObjNum = pMeasure.ArrowObjNum(CInt(CDbl(pMeasure.ArrowNum) - 1))
                pArrow = mArrowObject.colArrow(Index).Item(CStr(pArrowObjNum))
            End If
        End If

        '--------------------------------------------------------------------
        '後側の矢印
        If nArrowObjNum <> 10000 Then
            ' Same rule for the following side, where the tested value is 10000 rather than 0.
            nArrow = mArrowObject.colArrow(Index).Item(CStr(nArrowObjNum))
            If nArrow Is Nothing Then Exit Sub
        Else
            '両矢印？
            If pMeasure.Row = EnumMeasureRow.MM_Double Then
                ' The double-arrow fallback reads the same last list entry as the previous side.
                nArrowObjNum = pMeasure.ArrowObjNum(CInt(CDbl(pMeasure.ArrowNum) - 1))
                nArrow = mArrowObject.colArrow(Index).Item(CStr(nArrowObjNum))
            End If
        End If

        '寸法線の移動量
        dX = mArrowObject.m_MeasuredPointD.X
        ' dX/dY are the drag offset held on mArrowObject in screen units. They are divided by
        ' tmpPageScale before being added to page coordinates, so with a scale of 2 a 10-pixel
        ' drag moves an endpoint by 5.
        dY = mArrowObject.m_MeasuredPointD.Y
        ' aX/aY default to the line's first point and are overwritten with an arrow's screen
        ' position before each use.
        aX = X1
        aY = Y1
        '矢印連動処理
        If pArrow IsNot Nothing Then
            With pArrow
                ' The arrow's start point is converted from page to screen units in the same way
                ' as the line, so both are compared in one coordinate space.
                aX = Xorg + .PX1 * tmpPageScale
                aY = Yorg + .PY1 * tmpPageScale
            End With
            ' GetVerticalLineFootH compares the arrow's start point with the line through (X1, Y1)
            ' at angle wAngle. A result below 1 makes the start point the end that moves with the
            ' line; otherwise the end point moves. The other end of the arrow stays where it was.
            wData = GetVerticalLineFootH(wAngle, X1, Y1, aX, aY)
            If wData < 1 Then
                With pArrow
                    .PX1 = .PX1 + dX / tmpPageScale
                    .PY1 = .PY1 + dY / tmpPageScale
                End With
            Else
                With pArrow
                    .PX2 = .PX2 + dX / tmpPageScale
                    .PY2 = .PY2 + dY / tmpPageScale
                End With
            End If
        End If

        '矢印連動処理
        If nArrow IsNot Nothing Then
            With nArrow
                ' The following arrow gets the same treatment. aX/aY are recomputed from nArrow,
                ' so nothing carries over from the previous arrow.
                aX = Xorg + .PX1 * tmpPageScale
                aY = Yorg + .PY1 * tmpPageScale
            End With
            wData = GetVerticalLineFootH(wAngle, X1, Y1, aX, aY)
            If wData < 1 Then
                With nArrow
                    .PX1 = .PX1 + dX / tmpPageScale
                    .PY1 = .PY1 + dY / tmpPageScale
                End With
            Else
                With nArrow
                    .PX2 = .PX2 + dX / tmpPageScale
                    .PY2 = .PY2 + dY / tmpPageScale
                End With
            End If
        End If

        'コメント入力・編集中ならば
        If cAlbum1.IsFormShown("CommentInfo") = True Then
            CommentInfo.ReserveReDoUnDoCommentInfoAutoShape()
        ElseIf cAlbum1.IsFormShown("frmThumbNailPicEdit") = True Then
            frmThumbNailPicEdit.ReserveReDoUnDoCommentInfoAutoShape()
        End If

    End Sub

    '===============================================================================
    '   グループの更新(３)（メイン時呼び）
    '===============================================================================
    Public Sub RenewalGroup(ByVal Index As Integer)
        ' Recomputes the bounding box of each group whose flag is set in m_FlagGroupSelected.
        ' Flags are zero-based while group keys start at 1, so flag i maps to key i + 1. A flagged
        ' group missing from the collection is skipped.
        Dim pGroup As cGroup = Nothing
        Dim pMember(,) As Integer
        Dim newRect As RectangleF
        Dim i As Integer, j As Integer

        For i = 0 To cDrawPicture.GetUbound(m_FlagGroupSelected, 0)
            If m_FlagGroupSelected(i) = True Then
                pGroup = mGroupObject.colGroup(Index).Item(CStr(i + 1))
                If pGroup IsNot Nothing Then
                    ' pMember is a two-row table with one column per member: row 0 holds the
                    ' group's default indexed value for that member and row 1 its MemberObjNum.
                    ' This is the shape GetGroupRectF receives.
                    ReDim pMember(1, pGroup.MemberNum - 1)
                    For j = 0 To cDrawPicture.GetUbound(pMember, 1)
                        pMember(0, j) = pGroup(j)
                        pMember(1, j) = pGroup.MemberObjNum(j)
                    Next
                    '--------------------------------------------------------------------
                    'グループの外接長方形を求め、登録
                    newRect = GetGroupRectF(Index, pMember)

                    ' The box from GetGroupRectF replaces the group's stored corners: Left and Top
                    ' go to PX1/PY1, and Right and Bottom go to PX2/PY2.
                    With pGroup
                        .PX1 = newRect.Left
                        .PY1 = newRect.Top
                        .PX2 = newRect.Right
                        .PY2 = newRect.Bottom
                    End With
                End If
            End If
        Next

    End Sub


    '========================================================================================
    '   指定グループオブジェクト外枠用長方形を求める
    '       Membersコレクションは各オブジェクトの長方形の外接された枠をグループのオブジェクトの外枠とする
    '========================================================================================
    Public Function GetGroupBoundaryRect(ByVal Index As Integer, ByVal objClass As Object, _
                                          ByVal Xorg As Single, ByVal Yorg As Single, ByVal tmpPageScale As Single) As mObjectCommon.RECTF
        ' Looks up the group named by objClass.GroupObjNum, read late-bound because objClass is
        ' typed Object, and returns its corners in screen units. With Xorg 100, PX1 20 and scale
        ' 1.5, LeftF is 100 + 20 × 1.5 = 130. If no group is found, the RECTF's default field
        ' values are returned.
        Dim pGroup As cGroup
        Dim w1K As RECTF

        pGroup = mGroupObject.colGroup(Index).Item(objClass.GroupObjNum.ToString())

        If pGroup IsNot Nothing Then

            w1K.LeftF = Xorg + pGroup.PX1 * tmpPageScale
            w1K.TopF = Yorg + pGroup.PY1 * tmpPageScale
            w1K.RightF = Xorg + pGroup.PX2 * tmpPageScale
            w1K.BottomF = Yorg + pGroup.PY2 * tmpPageScale

        End If

        GetGroupBoundaryRect = w1K

    End Function

    '========================================================================================
    '   ROP2をR2_NOTにしてラインを描画する
    '       pHDC  : 描画デバイス
    '       X1, Y1: 開始座標        X2, Y2: 終了座標
    '========================================================================================
    Public Function SetROP2NOT(ByVal pHDC As Integer) As Integer
        '' ROP2(R2_NOT) を立てる
        SetROP2NOT = cAPIFunctions.GetROP2(pHDC)
        ' The previous mode is returned so callers can restore it with SetROP2 after drawing.
        ' Under R2_NOT every drawn pixel inverts the destination, so drawing the same shape twice
        ' restores the original pixels.
        cAPIFunctions.SetROP2(pHDC, R2_NOT)

    End Function
    ''' <summary>
    ''' Draws the outline of the rectangle spanned by two corners in inverted mode and records its
    ''' normalized bounds in mRectObject. Calling it again with the same corners erases the outline,
    ''' because inversion undoes itself.
    ''' </summary>
    Public Sub LineMove(ByVal pHDC As Integer, _
                        ByVal X1 As Single, ByVal Y1 As Single, _
                        ByVal X2 As Single, ByVal Y2 As Single)

        Dim prevROP2 As Integer
        '2003AddStt フレームの色変更
        Dim NewPen As Integer    ' ペンのハンドル
        Dim OldPen As Integer    ' ペンのハンドル
        '2003AddEnd フレームの色変更

        ''3.0.6.26Stt------------------------------------------------
        'ROP2(R2_NOT) を立てる
        prevROP2 = SetROP2NOT(pHDC)

        '2003AddStt フレームの色変更
        '使用するペンを作成し､DCに選択し直す｡
        NewPen = cAPIFunctions.CreatePen(cAPIFunctions.PS_SOLID, 1, cAlbum2.FromColor(System.Drawing.Color.Black))
        ' A one-pixel solid pen is selected for the outline; under R2_NOT the pen colour does not
        ' change the result. The old pen is kept so it can be reselected before the new pen is
        ' deleted.
        OldPen = cAPIFunctions.SelectObject(pHDC, NewPen)
        '2003AddEnd フレームの色変更

        cAPIFunctions.MoveToEx(pHDC, CInt(X1), CInt(Y1), New Point)
        ' The four LineTo calls walk (X1,Y1) → (X2,Y1) → (X2,Y2) → (X1,Y2) and back, so the
        ' corners may be given in any order. CInt rounds halves to even.
        cAPIFunctions.LineTo(pHDC, CInt(X2), CInt(Y1))
        cAPIFunctions.LineTo(pHDC, CInt(X2), CInt(Y2))
        cAPIFunctions.LineTo(pHDC, CInt(X1), CInt(Y2))
        cAPIFunctions.LineTo(pHDC, CInt(X1), CInt(Y1))

        '2003AddStt フレームの色変更
        '描画オブジェクトを元へ戻し､さらに作成したペンを破棄する
        cAPIFunctions.SelectObject(pHDC, OldPen)
        ' The previous pen is reselected first because a GDI pen should not be deleted while it is
        ' still selected into a DC.
        cAPIFunctions.DeleteObject(NewPen)
        '2003AddEnd フレームの色変更

        If X1 < X2 Then
            ' Bounds are stored sorted, so RectLeft <= RectRight and RectTop <= RectBottom
            ' whatever the drag direction. A drag from (50, 40) to (20, 10) stores left 20, top
            ' 10, right 50 and bottom 40.
            mRectObject.RectLeft = X1
            mRectObject.RectRight = X2
        Else
            mRectObject.RectLeft = X2
            mRectObject.RectRight = X1
        End If
        If Y1 < Y2 Then
            mRectObject.RectTop = Y1
            mRectObject.RectBottom = Y2
        Else
            mRectObject.RectTop = Y2
            mRectObject.RectBottom = Y1
        End If

        'ROP2 を戻す
        cAPIFunctions.SetROP2(pHDC, prevROP2)
        ''3.0.6.26End------------------------------------------------
    End Sub

    '========================================================================================
    '   長方形を保持
    '========================================================================================
    Public Sub InputRect(ByVal X1 As Single, ByVal Y1 As Single, _
                         ByVal X2 As Single, ByVal Y2 As Single)
        ' Same normalization as LineMove, without drawing. When two coordinates are equal the else
        ' branch runs, which gives the same bounds.
        If X1 < X2 Then
            mRectObject.RectLeft = X1
            mRectObject.RectRight = X2
        Else
            mRectObject.RectLeft = X2
            mRectObject.RectRight = X1
        End If
        If Y1 < Y2 Then
            mRectObject.RectTop = Y1
            mRectObject.RectBottom = Y2
        Else
            mRectObject.RectTop = Y2
            mRectObject.RectBottom = Y1
        End If
    End Sub

    '========================================================================================
    '   移動長方形を描画
    '       pHDC : 描画デバイス
    '       lpRect: 描画する長方形
    '========================================================================================
    Public Sub DrawRectangle(ByVal pHDC As Integer, _
                             ByVal lpRect As cAPIFunctions.RECTEx)

        ' Draws with whatever pen and ROP2 mode the caller has already selected into pHDC; nothing
        ' is created or restored here. An erasable outline therefore needs R2_NOT set beforehand,
        ' for example with SetROP2NOT.
        cAPIFunctions.MoveToEx(pHDC, CInt(lpRect.intLeft), CInt(lpRect.intTop), New Point)
        cAPIFunctions.LineTo(pHDC, CInt(lpRect.intRight), CInt(lpRect.intTop))
        cAPIFunctions.LineTo(pHDC, CInt(lpRect.intRight), CInt(lpRect.intBottom))
        cAPIFunctions.LineTo(pHDC, CInt(lpRect.intLeft), CInt(lpRect.intBottom))
        cAPIFunctions.LineTo(pHDC, CInt(lpRect.intLeft), CInt(lpRect.intTop))

    End Sub

    '========================================================================================
    '   オブジェクト選択SQUAREの位置を求める(ハンドルの位置)
    '               X1---X2        1-----2-----3
    '               |     |        |   boun    |
    '               |  R  |        8   dary    4
    '               |     |        |   RECT    |
    '               X3---X4        7-----6-----5
    '========================================================================================
    '   1 (左上)
    Public Function No1HandleRect(ByVal X1 As Single, ByVal Y1 As Single, ByVal X2 As Single, ByVal Y2 As Single) As cAPIFunctions.RECTEx
        ' Each handle function returns a square running from centre - HandleBT to centre +
        ' HandleBT on both axes. The centre is a corner or an edge midpoint of the frame
        ' (X1,Y1)-(X2,Y2), numbered as in the diagram above; handle 1 is centred on (X1, Y1).
        Dim outRect As cAPIFunctions.RECTEx

        cAPIFunctions.SetRect(outRect, CInt(X1 - HandleBT), CInt(Y1 - HandleBT), CInt(X1 + HandleBT), CInt(Y1 + HandleBT))
        No1HandleRect = outRect

    End Function

    '   2 (上中央)
    Public Function No2HandleRect(ByVal X1 As Single, ByVal Y1 As Single, ByVal X2 As Single, ByVal Y2 As Single) As cAPIFunctions.RECTEx
        Dim outRect As cAPIFunctions.RECTEx

        ' The horizontal centre (X1 + X2) / 2 is a floating value, and CInt rounds it after the
        ' offset is applied. With X1 10, X2 15 and a HandleBT of 3, the square spans CInt(9.5) =
        ' 10 to CInt(15.5) = 16, each half rounding to even.
        cAPIFunctions.SetRect(outRect, CInt((X1 + X2) / 2 - HandleBT), CInt(Y1 - HandleBT), CInt((X1 + X2) / 2 + HandleBT), CInt(Y1 + HandleBT))
        No2HandleRect = outRect

    End Function

    '   3 (右上)
    Public Function No3HandleRect(ByVal X1 As Single, ByVal Y1 As Single, ByVal X2 As Single, ByVal Y2 As Single) As cAPIFunctions.RECTEx
        Dim outRect As cAPIFunctions.RECTEx

        ' Handle 3 is centred on the top-right corner (X2, Y1).
        cAPIFunctions.SetRect(outRect, CInt(X2 - HandleBT), CInt(Y1 - HandleBT), CInt(X2 + HandleBT), CInt(Y1 + HandleBT))
        No3HandleRect = outRect

    End Function

    '   4 (右中央)
    Public Function No4HandleRect(ByVal X1 As Single, ByVal Y1 As Single, ByVal X2 As Single, ByVal Y2 As Single) As cAPIFunctions.RECTEx
        Dim outRect As cAPIFunctions.RECTEx

        ' Handle 4 is centred on the right edge at its vertical midpoint, and (Y1 + Y2) / 2 is
        ' rounded the same half-to-even way.
        cAPIFunctions.SetRect(outRect, CInt(X2 - HandleBT), CInt((Y1 + Y2) / 2 - HandleBT), CInt(X2 + HandleBT), CInt((Y1 + Y2) / 2 + HandleBT))
        No4HandleRect = outRect

    End Function

    '   5 (右下)
    Public Function No5HandleRect(ByVal X1 As Single, ByVal Y1 As Single, ByVal X2 As Single, ByVal Y2 As Single) As cAPIFunctions.RECTEx
        Dim outRect As cAPIFunctions.RECTEx

        ' Handle 5 is centred on the bottom-right corner (X2, Y2).
        cAPIFunctions.SetRect(outRect, CInt(X2 - HandleBT), CInt(Y2 - HandleBT), CInt(X2 + HandleBT), CInt(Y2 + HandleBT))
        No5HandleRect = outRect

    End Function

    '   6 (下中央)
    Public Function No6HandleRect(ByVal X1 As Single, ByVal Y1 As Single, ByVal X2 As Single, ByVal Y2 As Single) As cAPIFunctions.RECTEx
        Dim outRect As cAPIFunctions.RECTEx

        ' Handle 6 mirrors handle 2 on the bottom edge Y2.
        cAPIFunctions.SetRect(outRect, CInt((X1 + X2) / 2 - HandleBT), CInt(Y2 - HandleBT), CInt((X1 + X2) / 2 + HandleBT), CInt(Y2 + HandleBT))
        No6HandleRect = outRect

    End Function

    '   7 (左下)
    Public Function No7HandleRect(ByVal X1 As Single, ByVal Y1 As Single, ByVal X2 As Single, ByVal Y2 As Single) As cAPIFunctions.RECTEx
        Dim outRect As cAPIFunctions.RECTEx

        ' Handle 7 is centred on the bottom-left corner (X1, Y2).
        cAPIFunctions.SetRect(outRect, CInt(X1 - HandleBT), CInt(Y2 - HandleBT), CInt(X1 + HandleBT), CInt(Y2 + HandleBT))
        No7HandleRect = outRect

    End Function

    '   8 (左中央)
    Public Function No8HandleRect(ByVal X1 As Single, ByVal Y1 As Single, ByVal X2 As Single, ByVal Y2 As Single) As cAPIFunctions.RECTEx
        Dim outRect As cAPIFunctions.RECTEx

        ' Handle 8 mirrors handle 4 on the left edge X1.
        cAPIFunctions.SetRect(outRect, CInt(X1 - HandleBT), CInt((Y1 + Y2) / 2 - HandleBT), CInt(X1 + HandleBT), CInt((Y1 + Y2) / 2 + HandleBT))
        No8HandleRect = outRect

    End Function

    '========================================================================================
    '   ビットマップ全体をコピーする
    '========================================================================================
    Public Function CopyBitmap(ByVal hBitmap As Integer) As Integer
        ' Returns a new 24-bit DIB section holding a copy of hBitmap, or 0 when hBitmap is 0 or
        ' the DIB cannot be created. The returned handle is a separate GDI object that the caller
        ' must delete in time; the source bitmap is left selected nowhere, as it was.
        Dim hbmResult As Integer
        Dim hSrcDC As Integer
        Dim hDstDC As Integer
        Dim hbmpOld As Integer
        Dim hbmpOldDW As Integer

        Dim bmp As cPublicVar.BitmapEx
        Dim udtBmpInfo As cPublicVar.BITMAPINFO = New cPublicVar.BITMAPINFO
        Dim lpBits As Integer
        Dim lngWidth As Integer
        Dim lngHeight As Integer


        'get the bitmap object
        If hBitmap = 0 Then
            CopyBitmap = 0
            Exit Function
        End If
        ' The source header is read only for its width and height. The copy is always made at 24
        ' bits per pixel, and BitBlt converts the source pixels to that depth.
        cAPIFunctions.GetBitmapObject(hBitmap, System.Runtime.InteropServices.Marshal.SizeOf(GetType(cPublicVar.BitmapEx)), bmp)

        With bmp
            lngWidth = .bmWidth
            lngHeight = .bmHeight
        End With

        'create a bitmapinfo
        udtBmpInfo.Initialize()
        With udtBmpInfo.bmiHeader
            ' biSize must equal the header's own size for GDI to accept the structure. A positive
            ' biHeight gives a bottom-up DIB, and compression 0 (BI_RGB) means uncompressed
            ' pixels.
            .biSize = System.Runtime.InteropServices.Marshal.SizeOf(udtBmpInfo.bmiHeader)
            .biBitCount = 24
            .biHeight = lngHeight
            .biWidth = lngWidth
            .biPlanes = 1
            .biCompression = 0    'BI_RGB
        End With

        'create the source dc
        hSrcDC = cAPIFunctions.CreateCompatibleDC(0)
        ' A memory DC compatible with the screen holds the source. Selecting hBitmap only succeeds
        ' if it is not already selected into another DC. The object it displaces is kept so
        ' hBitmap can be deselected before the DC is deleted.
        hbmpOldDW = cAPIFunctions.SelectObject(hSrcDC, hBitmap)

        'create a dc/bitmap for storing the smooth pic
        hbmResult = cAPIFunctions.CreateDIBSection(0, udtBmpInfo, 0, lpBits, 0, 0)    'DIB_RGB_COLORS

        ' CreateDIBSection returns 0 on failure, and then the copy is skipped and 0 is returned.
        If hbmResult Then
            hDstDC = cAPIFunctions.CreateCompatibleDC(0)
            ' The new DIB gets its own memory DC so BitBlt can copy the full width × height area
            ' from origin to origin with SRCCOPY.
            hbmpOld = cAPIFunctions.SelectObject(hDstDC, hbmResult)

            'copy the bitmap
            cAPIFunctions.BitBlt(hDstDC, 0, 0, lngWidth, lngHeight, hSrcDC, 0, 0, cAPIFunctions.SRCCOPY)

            'clean up
            cAPIFunctions.SelectObject(hDstDC, hbmpOld)
            ' Deselecting hbmResult before DeleteDC leaves the bitmap alive as an independent
            ' object that can be returned.
            cAPIFunctions.DeleteDC(hDstDC)
        End If

        'clean up
        cAPIFunctions.SelectObject(hSrcDC, hbmpOldDW)
        ' Source cleanup runs on both paths, so hBitmap is released from the temporary DC even
        ' when the copy failed.
        cAPIFunctions.DeleteDC(hSrcDC)

        If hbmResult Then
            CopyBitmap = hbmResult
        Else
            CopyBitmap = 0
        End If

    End Function

    '========================================================================================
    '   カーソル座標がペイント開始になり得るか
    '========================================================================================
    Public Sub GetExtFloodFillPoint(ByVal PicRect As cAPIFunctions.RECTEx, ByVal lpRect As cAPIFunctions.RECTEx, ByVal R As Single, ByVal objType As EnumObjectSelect, ByRef pX As Single, ByRef pY As Single)
        ' Chooses the seed point for a flood fill of a bracket-type shape. The corners of lpRect
        ' are tried in the order top-left, top-right, bottom-right, bottom-left, and the first one
        ' inside PicRect decides. The seed is inset from that corner by R on each axis, or by 2R
        ' horizontally for a curly brace. With a top-left corner of (100, 50) and R 4, a bracket
        ' gives (104, 54) and a curly brace (108, 54).
        Dim w1K As Integer

        If cAPIFunctions.PtInRect(PicRect, lpRect.intLeft, lpRect.intTop) Then
            ' For an objType not listed in a corner branch, pX and pY keep the values the caller
            ' passed in, since both are ByRef.
            Select Case objType
                Case EnumObjectSelect.mm_Brackets
                    pX = lpRect.intLeft + R
                    pY = lpRect.intTop + R
                Case EnumObjectSelect.mm_CurlyBrace
                    pX = lpRect.intLeft + 2 * R
                    pY = lpRect.intTop + R
                Case EnumObjectSelect.mm_LeftBracket
                    pX = lpRect.intLeft + R
                    pY = lpRect.intTop + R
            End Select
        ElseIf cAPIFunctions.PtInRect(PicRect, lpRect.intRight, lpRect.intTop) Then
            Select Case objType
                Case EnumObjectSelect.mm_Brackets
                    pX = lpRect.intRight - R
                    pY = lpRect.intTop + R
                Case EnumObjectSelect.mm_CurlyBrace
                    pX = lpRect.intRight - 2 * R
                    pY = lpRect.intTop + R
                Case EnumObjectSelect.mm_LeftBracket
                    pX = lpRect.intRight - R
                    pY = lpRect.intTop + R
            End Select
        ElseIf cAPIFunctions.PtInRect(PicRect, lpRect.intRight, lpRect.intBottom) Then
            Select Case objType
                Case EnumObjectSelect.mm_Brackets
                    pX = lpRect.intRight - R
                    pY = lpRect.intBottom - R
                Case EnumObjectSelect.mm_CurlyBrace
                    pX = lpRect.intRight - 2 * R
                    pY = lpRect.intBottom - R
                Case EnumObjectSelect.mm_LeftBracket
                    pX = lpRect.intRight - R
                    pY = lpRect.intBottom - R
            End Select
        ElseIf cAPIFunctions.PtInRect(PicRect, lpRect.intLeft, lpRect.intBottom) Then
            Select Case objType
                Case EnumObjectSelect.mm_Brackets
                    pX = lpRect.intLeft + R
                    pY = lpRect.intBottom - R
                Case EnumObjectSelect.mm_CurlyBrace
                    pX = lpRect.intLeft + 2 * R
                    pY = lpRect.intBottom - R
                Case EnumObjectSelect.mm_LeftBracket
                    pX = lpRect.intLeft + R
                    pY = lpRect.intBottom - R
            End Select
        Else
            ' When no corner lies inside PicRect, the centre of lpRect is used. The sum is an
            ' Integer, but / is floating division, so left 10 and right 21 give 15.5.
            w1K = lpRect.intLeft + lpRect.intRight
            pX = w1K / 2
            w1K = lpRect.intTop + lpRect.intBottom
            pY = w1K / 2
        End If

    End Sub
    '========================================================================================
    '   RECTF構造体に値をセット
    '   引数       : 左上座標と右下座標の実数値(PixScale * PageScale)
    '   戻り値     : 処理をクラスに渡せるRECT構造体に戻す(実数座標値)
    '========================================================================================
    '   RECTF構造化をサブルーチン化  : 2014.03.25
    '   処理の呼び出しが多いので速度の向上を図る
    '========================================================================================
    Public Function SetRectF(ByVal X1 As Single, ByVal Y1 As Single, ByVal X2 As Single, ByVal Y2 As Single) As RECTF
        ' Packs the four values in the given order without reordering them, so an X1 greater than
        ' X2 yields a LeftF greater than RightF.
        With SetRectF
            .LeftF = X1 : .TopF = Y1 : .RightF = X2 : .BottomF = Y2
        End With
    End Function

    '   枠ハンドル移動時の処理分岐
    '   ハンドルの位置: 1 2  3
    '                   8   4
    '                   7 6  5
    Public Sub SetOnCaseKeyValue(ByVal FlagKeyShift As Boolean, ByRef ObjectRectF As mObjectCommon.RECTF, _
                                 ByVal GroupedRectF As RECTF, _
                                 ByVal FlagGrouped As Boolean, _
                                 ByVal pX As Single, ByVal pY As Single, ByVal HandlePos As Integer)

        ' pX and pY are offsets added to the frame edges. HandlePos uses 1 to 8 as in the diagram
        ' above, and 9 or 10 to move the whole frame. The work is done on tmpRect and copied to
        ' ObjectRectF only at the end. GroupedRectF is ByVal, so the group frame itself is never
        ' changed here.
        Dim gRect As RECTF
        Dim tmpRect As RECTF

        tmpRect = ObjectRectF
        gRect = GroupedRectF
        ' Ungrouped: Shift keeps the aspect ratio, except for a frame of zero width (LeftF =
        ' RightF). In that case the ratio would divide by zero, so the plain edge move is used
        ' instead.
        If FlagGrouped = False Then                                     'グループ解除
            If FlagKeyShift = True Then                                     'シフトキーOn
                If tmpRect.LeftF <> tmpRect.RightF Then                 '縦の直線を除く
                    '----------------------------------------------------------------------
                    '   On case Change Ratio (Shift Key On)
                    '----------------------------------------------------------------------
                    SetObjectRectOnShiftKeyCase(tmpRect, pX, pY, HandlePos)
                Else
                    '----------------------------------------------------------------------
                    '   Shift Key Off
                    '----------------------------------------------------------------------
                    SetObjectRectOnNormalCase(tmpRect, pX, pY, HandlePos)
                End If
            Else                                                            'シフトキーOff (無条件)
                '----------------------------------------------------------------------
                '   Shift Key Off
                '----------------------------------------------------------------------
                SetObjectRectOnNormalCase(tmpRect, pX, pY, HandlePos)
            End If
        Else                                                                'グループ化
            ' Grouped: the same rule applies, but the zero-width test is made on the group frame,
            ' because the grouped routines scale by the group's extent.
            With gRect
                If FlagKeyShift = True Then                                     'シフトキーOn
                    If .RightF <> .LeftF Then                 '縦の直線を除く
                        '----------------------------------------------------------------------
                        '   On case Change Ratio (Shift Key On)
                        '----------------------------------------------------------------------
                        SetObjectRectOnGroupedAndShiftKeyCase(tmpRect, gRect, pX, pY, HandlePos)
                    Else
                        '----------------------------------------------------------------------
                        '   Shift Key Off
                        '----------------------------------------------------------------------
                        SetObjectRectOnGroupedNormalCase(tmpRect, gRect, pX, pY, HandlePos)
                    End If
                Else                                                            'シフトキーOff (無条件)
                    '----------------------------------------------------------------------
                    '   Shift Key Off
                    '----------------------------------------------------------------------
                    SetObjectRectOnGroupedNormalCase(tmpRect, gRect, pX, pY, HandlePos)
                End If
            End With
        End If
        ' The result is written back unconditionally. If a helper exits early or swallows an
        ' exception, the caller receives whatever tmpRect holds at that point, which may be the
        ' unchanged input.
        ObjectRectF = tmpRect

    End Sub

    '=============================================================================
    '   Purpose:    枠ハンドル移動時の処理分岐 ： Grouped False時
    '               シフトキーOn
    '=============================================================================
    Private Sub SetObjectRectOnShiftKeyCase(ByRef ObjectRectF As RECTF, _
                                            ByVal pX As Single, ByVal pY As Single, ByVal HandlePos As Integer)

        ' Resizes an ungrouped frame from the handle drag offsets pX/pY. Corner handles keep the
        ' width-to-height ratio: they take the new width from pX and use pY only to decide which
        ' side of the fixed edge the moving edge lands on. Edge handles move one edge freely, and
        ' 9 and 10 translate the frame.
        Dim gX1 As Single, gY1 As Single
        Dim gX2 As Single, gY2 As Single

        Try
            With ObjectRectF
                gX1 = .LeftF
                gY1 = .TopF
                gX2 = .RightF
                gY2 = .BottomF
            End With
            ' Repeats the caller's zero-width guard, because each corner case divides by |gX2 -
            ' gX1|. Single division by zero yields Infinity or NaN rather than throwing, so the
            ' Try block would not catch it.
            If gX1 = gX2 Then Exit Sub                                         '縦の直線は除く

            Dim tTop As Single

            Select Case HandlePos
                Case 1
                    ''------------------------------------------------------------------
                    ''   一番左上、４角にスベリを動かす時
                    ''------------------------------------------------------------------
                    pX = gX1 + pX
                    ' Handle 1 keeps the bottom-right corner fixed, and the new height is |new
                    ' left - gX2| × height / width. For frame (0,0)-(100,50) with pX 20 and pY 5,
                    ' the left edge becomes 20 and tTop 5 is above 50, so tTop = 50 - 80 × 50 /
                    ' 100 = 10. The result is (20,10)-(100,50), keeping the 2:1 ratio.
                    tTop = gY1 + pY
                    If tTop < gY2 Then
                        tTop = gY2 - Math.Abs(pX - gX2) * (gY2 - gY1) / Math.Abs(gX2 - gX1)    'ペイントカー
                    Else
                        ' If the dragged top passes below the fixed bottom, the height is laid out
                        ' downward from gY2, so the frame flips instead of collapsing.
                        tTop = gY2 + Math.Abs(pX - gX2) * (gY2 - gY1) / Math.Abs(gX2 - gX1)    'ペイントカー
                    End If
                    ObjectRectF.LeftF = pX
                    ObjectRectF.TopF = tTop
                    ObjectRectF.RightF = gX2
                    ObjectRectF.BottomF = gY2
                Case 2
                    ''------------------------------------------------------------------
                    ''   1,3の間の移動は、Y軸方向移動
                    ''------------------------------------------------------------------
                    ObjectRectF.LeftF = gX1
                    ' Edge handles 2, 4, 6 and 8 ignore the ratio and move only their own edge, by
                    ' pY or pX.
                    ObjectRectF.TopF = gY1 + pY
                    ObjectRectF.RightF = gX2
                    ObjectRectF.BottomF = gY2
                Case 3
                    ''------------------------------------------------------------------
                    ''   3 : 4 Shift Keyを押していたら比率を保つ
                    ''------------------------------------------------------------------
                    pX = gX2 + pX
                    ' Handle 3 keeps the left edge and the bottom fixed, and measures the new
                    ' width from gX1.
                    tTop = gY1 + pY
                    If tTop < gY2 Then
                        tTop = gY2 - Math.Abs(pX - gX1) * (gY2 - gY1) / Math.Abs(gX2 - gX1)    'ペイントカー
                    Else
                        tTop = gY2 + Math.Abs(pX - gX1) * (gY2 - gY1) / Math.Abs(gX2 - gX1)    'ペイントカー
                    End If
                    ObjectRectF.LeftF = gX1
                    ObjectRectF.TopF = tTop
                    ObjectRectF.RightF = pX
                    ObjectRectF.BottomF = gY2
                Case 4
                    ObjectRectF.LeftF = gX1
                    ObjectRectF.TopF = gY1
                    ObjectRectF.RightF = gX2 + pX
                    ObjectRectF.BottomF = gY2
                Case 5
                    pX = gX2 + pX
                    ' Handle 5 keeps the top-left corner fixed. Here tTop holds the new bottom,
                    ' which is placed above gY1 if the dragged bottom rises past the top.
                    tTop = gY2 + pY
                    If tTop < gY1 Then
                        tTop = gY1 - Math.Abs(pX - gX1) * (gY2 - gY1) / Math.Abs(gX2 - gX1)    'ペイントカー
                    Else
                        tTop = gY1 + Math.Abs(pX - gX1) * (gY2 - gY1) / Math.Abs(gX2 - gX1)    'ペイントカー
                    End If

                    ObjectRectF.LeftF = gX1
                    ObjectRectF.TopF = gY1
                    ObjectRectF.RightF = pX
                    ObjectRectF.BottomF = tTop
                Case 6
                    ObjectRectF.LeftF = gX1
                    ObjectRectF.TopF = gY1
                    ObjectRectF.RightF = gX2
                    ObjectRectF.BottomF = gY2 + pY
                Case 7
                    pX = gX1 + pX
                    ' Handle 7 keeps the top and the right edge fixed, and tTop again holds the
                    ' new bottom.
                    tTop = gY2 + pY
                    If tTop < gY1 Then
                        tTop = gY1 - Math.Abs(pX - gX2) * (gY2 - gY1) / Math.Abs(gX2 - gX1)    'ペイントカー
                    Else
                        tTop = gY1 + Math.Abs(pX - gX2) * (gY2 - gY1) / Math.Abs(gX2 - gX1)    'ペイントカー
                    End If
                    ObjectRectF.LeftF = pX
                    ObjectRectF.TopF = gY1
                    ObjectRectF.RightF = gX2
                    ObjectRectF.BottomF = tTop
                Case 8
                    ObjectRectF.LeftF = gX1 + pX
                    ObjectRectF.TopF = gY1
                    ObjectRectF.RightF = gX2
                    ObjectRectF.BottomF = gY2
                Case 9
                    ' Handles 9 and 10 move all four edges by the same offset, a translation with
                    ' no resize. Any other HandlePos falls through and leaves the rectangle
                    ' unchanged.
                    ObjectRectF.LeftF = gX1 + pX
                    ObjectRectF.TopF = gY1 + pY
                    ObjectRectF.RightF = gX2 + pX
                    ObjectRectF.BottomF = gY2 + pY
                Case 10
                    ObjectRectF.LeftF = gX1 + pX
                    ObjectRectF.TopF = gY1 + pY
                    ObjectRectF.RightF = gX2 + pX
                    ObjectRectF.BottomF = gY2 + pY
            End Select
        Catch ex As Exception
        End Try
    End Sub

    '=============================================================================
    '   Purpose:    枠ハンドル移動時の処理分岐 ： Grouped True時
    '               シフトキーOn
    '=============================================================================
    Private Sub SetObjectRectOnGroupedAndShiftKeyCase(ByRef ObjectRectF As RECTF, ByVal GroupedRectF As RECTF, _
                                                      ByVal pX As Single, ByVal pY As Single, ByVal HandlePos As Integer)

        ' Scales one member of a group when a group handle is dragged. The factor w1 is the
        ' group's new extent divided by its old one along the dragged axis, measured from the
        ' fixed opposite edge. The member's coordinates are scaled about that fixed edge, so the
        ' member keeps its relative place within the group.
        Dim x1 As Single, y1 As Single, x2 As Single, y2 As Single
        Dim gX1 As Single, gY1 As Single, gX2 As Single, gY2 As Single

        Dim w1 As Single, nX As Single, nY As Single, eX As Single, eY As Single

        Try
            With GroupedRectF
                gX1 = .LeftF
                gY1 = .TopF
                gX2 = .RightF
                gY2 = .BottomF
            End With
            With ObjectRectF
                x1 = .LeftF
                y1 = .TopF
                x2 = .RightF
                y2 = .BottomF
            End With
            ' The result starts as the current rectangle, so cases 9 and 10 and unknown handles
            ' build from it. All four fields are written only after the Select, so an early Exit
            ' Sub leaves ObjectRectF untouched.
            nX = x1
            nY = y1
            eX = x2
            eY = y2
            Select Case HandlePos
                Case 1
                    ''------------------------------------------------------------------
                    ''   一番左上、４角にスベリを動かす時
                    ''------------------------------------------------------------------
                    If gX1 = gX2 Then Exit Sub                                     '縦の直線は除く
                    ' For handle 1 the group's right edge gX2 stays fixed. With group
                    ' (0,0)-(200,100) and pX 50, w1 = (50 - 200) / (0 - 200) = 0.75, and a member
                    ' spanning x 100 to 200 becomes nX 125, eX 200.
                    w1 = (gX1 + pX - gX2) / (gX1 - gX2)                            'グループの％を求める

                    nX = gX2 + (x1 - gX2) * w1
                    eX = gX2 + (x2 - gX2) * w1
                    If x1 <> x2 Then
                        ' Heights use the member's own width ratio, anchored at the group bottom
                        ' gY2. Here 75 / 100 = 0.75, so y 20 to 60 becomes 40 to 70. That ratio
                        ' equals |w1|, so for a zero-width member, where the ratio cannot be
                        ' formed, the branch below uses w1 itself.
                        nY = gY2 + (y1 - gY2) * Math.Abs(nX - eX) / Math.Abs(x1 - x2)      '高さを比率で求め
                        eY = gY2 + (y2 - gY2) * Math.Abs(nX - eX) / Math.Abs(x1 - x2)      '高さを比率で求め
                    Else
                        nY = gY2 + (y1 - gY2) * w1     '高さを比率で求め
                        eY = gY2 + (y2 - gY2) * w1    '高さを比率で求め
                    End If
                Case 2
                    ''------------------------------------------------------------------
                    ''   1,3の間の移動は、Y軸方向移動
                    ''------------------------------------------------------------------
                    If gY1 = gY2 Then Exit Sub
                    ' Handle 2 scales vertically about the group bottom gY2 and keeps the member's
                    ' x coordinates.
                    w1 = (gY1 + pY - gY2) / (gY1 - gY2)
                    nX = x1
                    eX = x2
                    nY = gY2 + (y1 - gY2) * w1       'ペイントカー
                    eY = gY2 + (y2 - gY2) * w1       'ペイントカー
                Case 3
                    ''------------------------------------------------------------------
                    ''   3 : 4 Shift Keyを押していたら比率を保つ
                    ''------------------------------------------------------------------
                    If gX1 = gX2 Then Exit Sub
                    ' Handle 3 fixes the group's left edge gX1 for widths and its bottom gY2 for
                    ' heights.
                    w1 = (gX2 + pX - gX1) / (gX2 - gX1)
                    nX = gX1 + (x1 - gX1) * w1       'ペイントカー
                    eX = gX1 + (x2 - gX1) * w1       'ペイントカー
                    If x1 <> x2 Then
                        nY = gY2 + (y1 - gY2) * Math.Abs(nX - eX) / Math.Abs(x1 - x2)    'ペイントカー
                        eY = gY2 + (y2 - gY2) * Math.Abs(nX - eX) / Math.Abs(x1 - x2)   'ペイントカー
                    Else
                        nY = gY2 + (y1 - gY2) * w1    'ペイントカー
                        eY = gY2 + (y2 - gY2) * w1    'ペイントカー
                    End If
                Case 4
                    '-------------------------------------------------------------------
                    '   右辺を動かす時
                    '-------------------------------------------------------------------
                    If gX1 = gX2 Then Exit Sub
                    ' Handle 4 scales only horizontally about gX1 and keeps the member's y
                    ' coordinates.
                    w1 = (gX2 + pX - gX1) / (gX2 - gX1)
                    nX = gX1 + (x1 - gX1) * w1       'ペイントカー
                    eX = gX1 + (x2 - gX1) * w1       'ペイントカー
                    nY = y1
                    eY = y2
                Case 5
                    ' Handle 5 fixes the group's top-left corner, scaling x about gX1 and y about
                    ' gY1.
                    If gX1 = gX2 Then Exit Sub
                    ''------------------------------------------------------------------
                    ''   右下を動かす時
                    ''------------------------------------------------------------------
                    w1 = (gX2 + pX - gX1) / (gX2 - gX1)
                    nX = gX1 + (x1 - gX1) * w1       'ペイントカー
                    eX = gX1 + (x2 - gX1) * w1
                    If x1 <> x2 Then
                        nY = gY1 + (y1 - gY1) * Math.Abs(nX - eX) / Math.Abs(x1 - x2)    'ペイントカー
                        eY = gY1 + (y2 - gY1) * Math.Abs(nX - eX) / Math.Abs(x1 - x2)    'ペイントカー
                    Else
                        nY = gY1 + (y1 - gY1) * w1    'ペイントカー
                        eY = gY1 + (y2 - gY1) * w1    'ペイントカー
                    End If
                Case 6
                    If gY1 = gY2 Then Exit Sub
                    ' Handle 6 scales vertically about the group top gY1.
                    w1 = (gY2 + pY - gY1) / (gY2 - gY1)
                    nX = x1
                    eX = x2
                    nY = gY1 + (y1 - gY1) * w1
                    eY = gY1 + (y2 - gY1) * w1
                Case 7
                    If gX1 = gX2 Then Exit Sub
                    ' Handle 7 fixes the group's right edge gX2 and its top gY1.
                    w1 = (gX1 + pX - gX2) / (gX1 - gX2)
                    nX = gX2 + (x1 - gX2) * w1       'ペイントカー
                    eX = gX2 + (x2 - gX2) * w1       'ペイントカー
                    If x1 <> x2 Then
                        nY = gY1 + (y1 - gY1) * Math.Abs(nX - eX) / Math.Abs(x1 - x2)    'ペイントカー
                        eY = gY1 + (y2 - gY1) * Math.Abs(nX - eX) / Math.Abs(x1 - x2)   'ペイントカー
                    Else
                        nY = gY1 + (y1 - gY1) * w1    'ペイントカー
                        eY = gY1 + (y2 - gY1) * w1    'ペイントカー
                    End If
                Case 8
                    If gX1 = gX2 Then Exit Sub
                    ' Handle 8 scales horizontally about gX2 and keeps the member's heights.
                    w1 = (gX1 + pX - gX2) / (gX1 - gX2)
                    nX = gX2 + (x1 - gX2) * w1       'ペイントカー
                    eX = gX2 + (x2 - gX2) * w1       'ペイントカー
                    nY = y1
                    eY = y2
                Case 9
                    ' Handles 9 and 10 translate the member by the offset without scaling.
                    nX = x1 + pX
                    nY = y1 + pY
                    eX = x2 + pX
                    eY = y2 + pY
                Case 10
                    nX = x1 + pX
                    nY = y1 + pY
                    eX = x2 + pX
                    eY = y2 + pY
            End Select
            ObjectRectF.LeftF = nX
            ObjectRectF.TopF = nY
            ObjectRectF.RightF = eX
            ObjectRectF.BottomF = eY
        Catch exc As Exception
        End Try
    End Sub

    '=============================================================================
    '   Purpose:    枠ハンドル移動時の処理分岐 ： 通常時
    '               各頂点の座標を移動する
    '=============================================================================
    Private Sub SetObjectRectOnNormalCase(ByRef ObjectRectF As RECTF, _
                                          ByVal pX As Single, ByVal pY As Single, ByVal HandlePos As Integer)

        ' Moves only the edges a handle controls by the raw offsets, with no ratio and no
        ' reordering. Dragging handle 1 by pX 120 on frame (0,0)-(100,50) leaves LeftF 120 and
        ' RightF 100.
        Dim sX As Single, sY As Single, eX As Single, eY As Single

        Try
            With ObjectRectF
                sX = .LeftF
                sY = .TopF
                eX = .RightF
                eY = .BottomF
            End With
            Select Case HandlePos
                Case 1
                    ''----------------------------------------------------------
                    ''   一番左上、４角にスベリを動かす時
                    ''----------------------------------------------------------
                    ObjectRectF.LeftF = sX + pX
                    ObjectRectF.TopF = sY + pY
                    ObjectRectF.RightF = eX
                    ObjectRectF.BottomF = eY
                Case 2
                    ''------------------------------------------------------------------
                    ''   1,3の間の移動は、Y軸方向移動
                    ''------------------------------------------------------------------
                    ObjectRectF.LeftF = sX
                    ObjectRectF.TopF = sY + pY
                    ObjectRectF.RightF = eX
                    ObjectRectF.BottomF = eY
                Case 3
                    ''------------------------------------------------------------------
                    ''   右上を動かす時
                    ''------------------------------------------------------------------
                    ObjectRectF.LeftF = sX
                    ' Corner handles move both of their edges; handle 3, for example, shifts the
                    ' top by pY and the right edge by pX.
                    ObjectRectF.TopF = sY + pY
                    ObjectRectF.RightF = eX + pX
                    ObjectRectF.BottomF = eY
                Case 4
                    ObjectRectF.LeftF = sX
                    ObjectRectF.TopF = sY
                    ObjectRectF.RightF = eX + pX
                    ObjectRectF.BottomF = eY
                Case 5
                    ObjectRectF.LeftF = sX
                    ObjectRectF.TopF = sY
                    ObjectRectF.RightF = eX + pX
                    ObjectRectF.BottomF = eY + pY
                Case 6
                    ObjectRectF.LeftF = sX
                    ObjectRectF.TopF = sY
                    ObjectRectF.RightF = eX
                    ObjectRectF.BottomF = eY + pY
                Case 7
                    ObjectRectF.LeftF = sX + pX
                    ObjectRectF.TopF = sY
                    ObjectRectF.RightF = eX
                    ObjectRectF.BottomF = eY + pY
                Case 8
                    ObjectRectF.LeftF = sX + pX
                    ObjectRectF.TopF = sY
                    ObjectRectF.RightF = eX
                    ObjectRectF.BottomF = eY
                Case 9
                    ' Handles 9 and 10 move the whole frame. An unknown HandlePos leaves
                    ' ObjectRectF as it was.
                    ObjectRectF.LeftF = sX + pX
                    ObjectRectF.TopF = sY + pY
                    ObjectRectF.RightF = eX + pX
                    ObjectRectF.BottomF = eY + pY
                Case 10
                    ObjectRectF.LeftF = sX + pX
                    ObjectRectF.TopF = sY + pY
                    ObjectRectF.RightF = eX + pX
                    ObjectRectF.BottomF = eY + pY
            End Select
        Catch exc As Exception
        End Try
    End Sub



End Module
End Namespace

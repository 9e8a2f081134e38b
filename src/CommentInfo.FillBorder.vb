' Fills and/or outlines the current selection on the form's bitmap, ends a pasted-image frame, and
' cancels in-progress drawing modes on Escape. DrawFillBorder copies hBitmap and builds a point
' array from whichever selection is shown: the trim rectangle, the polygon or the lasso. It paints
' into the copy through a memory DC, passes the old and new handles to SetPrePoshBitmap, and then
' makes the copy the new hBitmap. DeleteTrimPicPasted and SetTrimPicPasted share the paste state:
' one discards the pasted bitmap and the other commits it, and both clear the paste points, rect
' and ReservedhBitmap.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Namespace FreePhotomasterPro.NET
Partial Friend Class CommentInfo
    Inherits System.Windows.Forms.Form

#Region "領域塗り潰し＆枠描画"
	Public Sub DrawFillBorder(ByVal tmpFillBorderOption As cPublicVar.FillBorderOption)
		Dim lngDestDC As Integer
		Dim lngSourceDC As Integer
		Dim lngOldBmp As Integer
		Dim lngOldBrush As Integer
		Dim lngNewBrush As Integer
		Dim lngNewRgn As Integer
		Dim ArrayPt() As Point
		Dim LineWidth As Single
        Dim la As mObjectCommon.LOGBRUSH
		Dim NewPen As Integer
		Dim OldPen As Integer
		Dim hBmpRet As Integer
		Dim i As Integer
		Dim lngDc As Graphics
		Dim PageScale As Single
		Dim lngHieght As Integer
		Dim lngWidth As Integer
		Dim MagniRatio As Single
		
		' With no bitmap loaded there is nothing to paint on; with both fill and border switched
		' off there is nothing to do.
		If hBitmap = 0 Then Exit Sub
		
		If tmpFillBorderOption.FlagDrawBorder = False And tmpFillBorderOption.FlagFill = False Then Exit Sub
		
		'画像の縦横ピクセルを取得
		GetPicSizeLong(lngWidth, lngHieght)
		
		' All painting goes into a copy, so hBitmap stays untouched until the end. A zero handle
		' means the copy failed, so the user is warned about memory and nothing changes.
		hBmpRet = cDrawPicture.CopyDIBSection(hBitmap)
        If hBmpRet = 0 Then
            Dim sErrMsg As String = "メモリ不足により、ビットマップのコピーができないため、操作を続行できません。"
            MessageBox.Show(sErrMsg, "フリー版フォトマスターII Pro", MessageBoxButtons.OK)
            Exit Sub
        End If

        ' MagniRatio is displayed width per image pixel; an 800-wide picture rect showing a
        ' 1600-pixel image gives 0.5. It maps screen points into image pixels below.
        MagniRatio = CSng(cPublicVar.m_PicRect.intRight - cPublicVar.m_PicRect.intLeft) / CSng(lngWidth)
		PageScale = GetPageScale(PicView)
		
        ' Only one selection is used, checked in the order rectangle, polygon, lasso. Rectangle
        ' corners are taken without conversion and listed left-top, right-top, right-bottom,
        ' left-bottom so they form a closed polygon.
        If FlagTrimShown = True Then 
			'トリミング枠を範囲とする
            ReDim ArrayPt(3)
            ArrayPt(0).X = cPublicVar.m_TrimRect.intLeft
            ArrayPt(0).Y = cPublicVar.m_TrimRect.intTop
            ArrayPt(1).X = cPublicVar.m_TrimRect.intRight
            ArrayPt(1).Y = cPublicVar.m_TrimRect.intTop
            ArrayPt(2).X = cPublicVar.m_TrimRect.intRight
            ArrayPt(2).Y = cPublicVar.m_TrimRect.intBottom
            ArrayPt(3).X = cPublicVar.m_TrimRect.intLeft
            ArrayPt(3).Y = cPublicVar.m_TrimRect.intBottom
		ElseIf FlagTrimPolygonShown = True Then 
			'多角形を範囲とする
			'画面座標を画像座標に変換
            With cPublicVar.m_TrimPolygon
                ReDim ArrayPt(.NumPoint - 1)
                For i = 0 To .NumPoint - 1
                    ' Example: PX=100, PageScale=1, PicRect left=20 and MagniRatio=0.5 give
                    ' (100-20)/0.5 = 160 image pixels.
                    ArrayPt(i).X = ((.PX(i) * PageScale) - cPublicVar.m_PicRect.intLeft) / MagniRatio
                    ArrayPt(i).Y = ((.PY(i) * PageScale) - cPublicVar.m_PicRect.intTop) / MagniRatio
                Next
            End With

        ElseIf FlagTrimLassoShown = True Then 
			'投げ縄を範囲とする
			'画面座標を画像座標に変換
            With cPublicVar.m_TrimLasso
                ReDim ArrayPt(.NumPoint - 1)
                For i = 0 To .NumPoint - 1
                    ArrayPt(i).X = ((.PX(i) * PageScale) - cPublicVar.m_PicRect.intLeft) / MagniRatio
                    ArrayPt(i).Y = ((.PY(i) * PageScale) - cPublicVar.m_PicRect.intTop) / MagniRatio
                Next
            End With
        Else
            ' With no selection shown, ExceptionExit deletes the unused copy.
            GoTo ExceptionExit
		End If
		
        ' The region is built from the image-coordinate points with ALTERNATE fill mode, so areas
        ' enclosed an even number of times by a self-crossing lasso are not filled.
        lngDc = PicView.CreateGraphics
		
		'範囲指定のため、リージョンを設定
        lngNewRgn = cAPIFunctions.CreatePolygonRgn(ArrayPt(0), cDrawPicture.GetUbound(ArrayPt, 0) + 1, cAPIFunctions.ALTERNATE)
		
		'描画WindowのDCを取得
		lngDestDC = lngDc.GetHdc.ToInt32
		
		'メモリにのみ存在するCompatibleDCを作成
        lngSourceDC = cAPIFunctions.CreateCompatibleDC(0)
		
		'元画像をSourceDCに選択
        lngOldBmp = cAPIFunctions.SelectObject(lngSourceDC, hBmpRet)
		
		'描画WindowのDCを解放
		lngDc.ReleaseHdc(lngDestDC)
		
        ' Solid and hatch fills differ only in the brush; each brush is selected, used for
        ' FillRgn, deselected and deleted.
        If tmpFillBorderOption.FlagFill = True Then
            If tmpFillBorderOption.FillStyle = cPublicVar.EnumFillStyle.MM_SOLID Then
                lngNewBrush = cAPIFunctions.CreateSolidBrush(tmpFillBorderOption.FillColor)
                lngOldBrush = cAPIFunctions.SelectObject(lngSourceDC, lngNewBrush)
                cAPIFunctions.FillRgn(lngSourceDC, lngNewRgn, lngNewBrush)
                cAPIFunctions.SelectObject(lngSourceDC, lngOldBrush)
                cAPIFunctions.DeleteObject(lngNewBrush)
            Else
                ' A transparent background lets the gaps between hatch lines keep the original
                ' image.
                cAPIFunctions.SetBkMode(lngSourceDC, cAPIFunctions.TRANSPARENT)
                lngNewBrush = cAPIFunctions.CreateHatchBrush(CInt(tmpFillBorderOption.HATCHStyle), tmpFillBorderOption.FillColor)
                lngOldBrush = cAPIFunctions.SelectObject(lngSourceDC, lngNewBrush)
                cAPIFunctions.FillRgn(lngSourceDC, lngNewRgn, lngNewBrush)
                cAPIFunctions.SelectObject(lngSourceDC, lngOldBrush)
                cAPIFunctions.DeleteObject(lngNewBrush)
            End If
        End If
		
		' The region serves only the fill; the border is drawn from ArrayPt itself.
		cAPIFunctions.DeleteObject(lngNewRgn)
		lngNewRgn = 0
		
		If tmpFillBorderOption.FlagDrawBorder = True Then
			'枠線を描く
            LineWidth = mObjectDraw.retLineWeight(tmpFillBorderOption.BorderLineWeightIndex) * cPublicVar.CPointToPixelX
            ' A null brush makes Polygon draw only the outline, leaving the interior as it is.
            la.lbStyle = 1 'BS_NULL
            la.lbColor = 0
            la.lbHatch = 0
            lngNewBrush = mObjectCommon.CreateBrushIndirect(la)
            lngOldBrush = cAPIFunctions.SelectObject(lngSourceDC, lngNewBrush)
            NewPen = cAPIFunctions.CreatePen(cAPIFunctions.PS_SOLID, CInt(LineWidth), tmpFillBorderOption.BorederLineColor)
            OldPen = cAPIFunctions.SelectObject(lngSourceDC, NewPen)
			mPolygonObject.Polygon(lngSourceDC, ArrayPt(0), cDrawPicture.GetUbound(ArrayPt, 0) + 1)
            cAPIFunctions.SelectObject(lngSourceDC, lngOldBrush)
            cAPIFunctions.DeleteObject(lngNewBrush)
            cAPIFunctions.SelectObject(lngSourceDC, OldPen)
            cAPIFunctions.DeleteObject(NewPen)
        End If
		
		'メモリに描いたDCを元に戻す
        cAPIFunctions.SelectObject(lngSourceDC, lngOldBmp)
        ' hBmpRet is deselected before the DC is deleted, so the copy stays valid for painting and
        ' storing.
        cAPIFunctions.DeleteDC(lngSourceDC)
		
		' The old hBitmap is still needed when passed to SetPrePoshBitmap, so the handle swap must
		' come after that call.
		cPublicVar.m_FlagGasituChange = True
        PicturePaint(hBmpRet, lngWidth, lngHieght)
        SetPrePoshBitmap(hBitmap, hBmpRet, "選択範囲塗り潰し")
		'新しいビットマップハンドルを示す
		hBitmap = hBmpRet
        Exit Sub
' Reached only when no selection is shown.
ExceptionExit:
        cAPIFunctions.DeleteObject(hBmpRet)
        hBmpRet = 0
		Exit Sub
		
    End Sub

#End Region
    '==================================================================
#Region "貼り付け枠関連処理"
    ''' <summary>
    ''' Cancels a paste. When a pasted bitmap exists, hBitmap reverts to ReservedhBitmap (if set),
    ''' the pasted bitmap is deleted and the picture is repainted. Even with no active paste,
    ''' control jumps to the label so the points, rect and reserved handle are still cleared.
    ''' </summary>
    Private Sub DeleteTrimPicPasted()
        Dim lngHieght As Integer
        Dim lngWidth As Integer
        If FlagTrimPicPasted = 0 Then GoTo ExitDeleteTrimPicPasted
        If TrimPastedhBitmap <> 0 Then
            If ReservedhBitmap <> 0 Then hBitmap = ReservedhBitmap
            cAPIFunctions.DeleteObject(TrimPastedhBitmap)
            TrimPastedhBitmap = 0
            GetPicSizeLong(lngWidth, lngHieght)
            PicturePaint(hBitmap, lngWidth, lngHieght)
        End If
        FlagTrimPicPasted = 0
ExitDeleteTrimPicPasted:
        Erase TrimPastedPicPoint
        cAPIFunctions.SetRectEmpty(TrimPastedPicRect)
        '２００３／８／２９　追加
        ReservedhBitmap = 0
        Exit Sub
    End Sub
    '２０００／１１／１１　追加
    '２０００／１１／２２　サブルーチンを該当場所に移動
    Private Sub SetTrimPicPasted()
        ' Commits a paste: the pasted bitmap becomes hBitmap, with ReservedhBitmap given to
        ' SetPrePoshBitmap as the prior image. Zeroing TrimPastedhBitmap stops a later
        ' DeleteTrimPicPasted from deleting the bitmap that is now current. Unlike the cancel
        ' path, it returns at once with no active paste and also clears the trim rectangle.
        Dim lngHieght As Integer
        Dim lngWidth As Integer
        If FlagTrimPicPasted = 0 Then Exit Sub
        If TrimPastedhBitmap <> 0 Then
            cPublicVar.m_FlagGasituChange = True
            SetPrePoshBitmap(ReservedhBitmap, TrimPastedhBitmap, "画像貼り付け")
            hBitmap = TrimPastedhBitmap

            TrimPastedhBitmap = 0
            GetPicSizeLong(lngWidth, lngHieght)
            PicturePaint(hBitmap, lngWidth, lngHieght)
        End If
        FlagTrimPicPasted = 0
        SetTrimRectEmpty()
        Erase TrimPastedPicPoint
        cAPIFunctions.SetRectEmpty(TrimPastedPicRect)
        '２００３／８／２９　追加
        ReservedhBitmap = 0
        Exit Sub
    End Sub
#End Region
    '==================================================================
#Region "モードキャンセル"
	'全てのDraw中モードのキャンセル（ＥＳＣキー押下）
	Private Sub ResetAllDrawMode()
		' Only the first active mode in this chain is cancelled, so a single Escape undoes one
		' level. The lead-string branch refreshes SelectedPict instead of PicView.
		Dim DrawMode As Boolean
		
		'計測中？
		If FlagMeasureDrawMode = True Then
            ResetMeasureDraw()
            PicView.Refresh()
        ElseIf FlagPoleLinkDrawMode = True Then 
			'電柱間線描画中？
            ResetPoleLinkDraw()
            PicView.Refresh()
        ElseIf emFlagLeadStringPointMode = True Then 
			'引込線描画中？
            ResetLeadDraw()
            SelectedPict.Refresh()
        ElseIf emFlagAngleMode = True Then 
			'曲線描画中？
            ResetAngleDraw()
            PicView.Refresh()
        ElseIf mObjectCommon.FlagObjectDraw = True Then 
			'多角形描画？
			Select Case mObjectCommon.DrawObjectClass
                Case mObjectCommon.EnumObjectSelect.mm_Polygon
                    PolygonEnd()
                	
                Case mObjectCommon.EnumObjectSelect.mm_Pole
					'電柱描画中？
                    DrawMode = False
                    ' Together these two tests are true whenever m_FlagPole2 is False, whatever
                    ' m_FlagPole1 holds.
                    If mPoleObject.m_FlagPole1 = False Then If mPoleObject.m_FlagPole2 = False Then DrawMode = True
                    If mPoleObject.m_FlagPole1 = True Then If mPoleObject.m_FlagPole2 = False Then DrawMode = True
                    If DrawMode = True Then
                        ResetPoleDraw()
                        PicView.Refresh()
                    End If
                	
                Case mObjectCommon.EnumObjectSelect.mm_Lead
					'引込線描画中？
                    DrawMode = False
                    ' Any of the three lead flags still False counts as mid-drawing and is reset.
                    If mLeadObject.m_FlagLead1 = False Or mLeadObject.m_FlagLead2 = False Or mLeadObject.m_FlagLead3 = False Then DrawMode = True
                    If DrawMode = True Then
                        ResetLeadDraw()
                        PicView.Refresh()
                    End If
            End Select
        ElseIf FlagTrimPolygonDraw = True Then 
            ' A polygon still being drawn is ended here; once shown, the next Escape clears it.
            TrimPolygonEnd()
        ElseIf FlagTrimPolygonShown = True Then 
			'多角形描画
            SetTrimPolygonEmpty()
        ElseIf FlagTrimLassoDraw = True Then 
			'投げ縄描画中？
            TrimLassoEnd()
        ElseIf FlagTrimShown = True Then 
			'トリミング枠が表示されているか？
            SetTrimRectEmpty()
        ElseIf emFlagEdgeTrimMode = True Then 
            ResetEdgeTrim()
        End If

    End Sub

#End Region
    '==================================================================
End Class
End Namespace

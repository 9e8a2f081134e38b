' Hit-tests a mouse position against the line objects stored in colLine(Index), numbered 1 to
' LineNum(Index). Each line's endpoints are mapped to device space with the same scale-and-origin
' rule used for drawing. A hit on an endpoint handle of an already selected line draws the handles
' and returns True at once with cNum set. A hit on the line body only records the topmost
' candidate by Z order, and the function then returns False. The device context taken from the
' Graphics object is released on both exit paths.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Namespace FreePhotomasterPro.NET
Module mLineObject
	
	' 直線集合体
	Public colLine(1) As Hashtable
	' オブジェクト数
	Public LineNum(1) As Integer
	
	' 直線クラスオブジェクトのマウスイメージ上のハンドル座標
	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	Public Function IsLineSelected(ByVal Pict As PictureBox, ByVal Index As Integer, ByVal X As Single, ByVal Y As Single, ByVal Xorg As Single, ByVal Yorg As Single, ByRef cNum As Integer) As Boolean
		
		Dim rc As cAPIFunctions.RECTEx
		Dim tmpzOrder As Integer
		Dim tmpclsLine As cLine
		Dim i As Integer
		Dim pGraphics As Graphics
		Dim pMemDC As Integer
		Dim Wx1, Wy1, Wx2, Wy2 As Single
		Dim PageScale As Single
		
		Dim tmpFlagBkBoardMode As Boolean
		Dim tmpObjClsBKBoard As cClipPic
		
		' 背景モードフラグを取得
		tmpFlagBkBoardMode = IsfrmBKBoardAutoShapeDrawShown()
		' 背景モード中なら自動図形配置にキャンバス登録されていないオブジェクトを返す
		tmpObjClsBKBoard = GetBKBoardObject(Index)
		
		' 描画コントロールがパレット画像を持っている場合GDI描画対象を
		' パレット画像にし、持っていないときはスクリーンGDI描画とする
		If Not Pict.Image Is Nothing Then
			pGraphics = Graphics.FromImage(Pict.Image)
		Else
			pGraphics = Pict.CreateGraphics()
		End If
		' デバイスコンテキスト取得
		pMemDC = pGraphics.GetHdc.ToInt32
		' ズーム率を取得
		PageScale = GetPageScaleExtend(Pict)
		
		' 選択オブジェクトナンバー最終候補を初期化
		SelectedObjectNumCandidate(mObjectCommon.EnumObjectSelect.mm_Line) = -1
		
		' 選択時の比較用Ｚオーダー初期化
		tmpzOrder = 0
		
		' *****
		' マウス座標がオブジェクト中にあるかを調べる
		'
		For i = 1 To LineNum(Index)
			' Lines sit in the hashtable under the string keys "1" to LineNum. A number with no
			' entry yields Nothing and is skipped below.
			tmpclsLine = colLine(Index)(CStr(i))
			
			If tmpclsLine Is Nothing Then
				GoTo SkipNext
			End If
			' 自動図形配置モードで無ければBKBoard以外オブジェクトを返す
			If Not tmpFlagBkBoardMode Then
				If tmpclsLine.FlagBKBoard Then
					tmpclsLine = Nothing
					GoTo SkipNext
				End If
				' 自動図形配置モードならオブジェクトがキャンバス登録済みでなければ返す
			Else
				If IsReggedBKBoardObjectMember(tmpObjClsBKBoard, mObjectCommon.EnumObjectSelect.mm_Line, i) Then
					tmpclsLine = Nothing
					GoTo SkipNext
				End If
			End If
			
			' tmpclsLineの座標を取得
			With tmpclsLine
				Wx1 = Xorg + .PX1 * PageScale
				Wy1 = Yorg + .PY1 * PageScale
				Wx2 = Xorg + .PX2 * PageScale
				Wy2 = Yorg + .PY2 * PageScale
			End With
			
			' 始点
			Call cAPIFunctions.SetRect(rc, Wx1 - HandleBT, Wy1 - HandleBT, Wx1 + HandleBT, Wy1 + HandleBT)
			' Each handle box spans HandleBT on every side of the endpoint. PtInRect includes the
			' left and top edges but not the right and bottom ones, so with Wx1 = 100 and HandleBT
			' = 4, an X from 96 to 103 hits.
			If cAPIFunctions.PtInRect(rc, X, Y) <> 0 Then
				' An endpoint hit counts only if line i is already in the current selection;
				' otherwise the test falls through to the body check below.
				If SelectedObjectClassIncludeNum(mObjectCommon.EnumObjectSelect.mm_Line, i) Then
					ArrowHandlePos = mArrowObject.EnumArrowHandlePos.mm_No1Handle
					Call DrawArrowHandle(Pict, pMemDC, tmpclsLine, Xorg, Yorg, False)
					' Early exit: the HDC is released before Dispose. Refresh then repaints the
					' control so the handles just drawn appear.
					pGraphics.ReleaseHdc(pMemDC)
					pGraphics.Dispose()
					Pict.Refresh()
					tmpclsLine = Nothing
					' cNum reports which line was grabbed, and ArrowHandlePos, set above, tells
					' the caller whether it was the start or the end handle.
					cNum = i
					Return True
				End If
			End If
			
			' 終点
			Call cAPIFunctions.SetRect(rc, Wx2 - HandleBT, Wy2 - HandleBT, Wx2 + HandleBT, Wy2 + HandleBT)
			If cAPIFunctions.PtInRect(rc, X, Y) <> 0 Then
				If SelectedObjectClassIncludeNum(mObjectCommon.EnumObjectSelect.mm_Line, i) Then
					' 選択カーソルが描いてある場合はコメント追記、同ラインで計測済みなら
					' 寸法字表示をコントロールに登録
					If tmpclsLine.FlagMeasured Then
						If SelectedObjectClassIncludeNum(mObjectCommon.EnumObjectSelect.mm_Line, i) Then
							' 単一計測オブジェクト選択中
							m_FlagSingleMeasuredLineSelected = True
							m_MeasuredLineObjNum = i
						End If
					End If
					' A measured line is flagged as the single selected measurement only through
					' the end handle or a body hit, never through the start handle.
					ArrowHandlePos = mArrowObject.EnumArrowHandlePos.mm_No2Handle
					Call DrawArrowHandle(Pict, pMemDC, tmpclsLine, Xorg, Yorg, False)
					pGraphics.ReleaseHdc(pMemDC)
					pGraphics.Dispose()
					Pict.Refresh()
					tmpclsLine = Nothing
					cNum = i
					Return True
				End If
			End If
			
			If IsPtInArrow(Wx1, Wy1, Wx2, Wy2, X, Y) Then
				If tmpclsLine.Zorder > tmpzOrder Then
					' 選択カーソルが描いてある場合はコメント追記、同ラインで計測済みなら
					' 寸法字表示をコントロールに登録
					If tmpclsLine.FlagMeasured Then
						If SelectedObjectClassIncludeNum(mObjectCommon.EnumObjectSelect.mm_Line, i) Then
							' 単一計測オブジェクト選択中
							m_FlagSingleMeasuredLineSelected = True
							m_MeasuredLineObjNum = i
						End If
					End If
					' The candidate is provisional. The loop keeps scanning and the function still
					' returns False, leaving the caller to read SelectedObjectNumCandidate and
					' ArrowHandlePos.
					tmpzOrder = tmpclsLine.Zorder
					' 選択候補番号を暫定設定
					SelectedObjectNumCandidate(mObjectCommon.EnumObjectSelect.mm_Line) = i
					' テキストモードを初期化
					TextBoxModeCandidate(mObjectCommon.EnumObjectSelect.mm_Line) = mYokoTextBoxObject.SelectedMode.mm_None
					ArrowHandlePos = mArrowObject.EnumArrowHandlePos.mm_InArrow
				End If
			End If
			tmpclsLine = Nothing
SkipNext: 
		Next 
		' Reached when no handle was hit. Nothing was drawn on this path, so the HDC is released
		' without a Refresh.
		pGraphics.ReleaseHdc(pMemDC)
		pGraphics.Dispose()
		Return False
		
	End Function
	
End Module
End Namespace

' Turns a finished drag rectangle into a multi-selection of every shape on the current sheet that
' lies fully inside it. Any earlier selection is cleared first, and the group and measure flag
' arrays are reset. Each shape collection is then walked in a fixed order, and one (type code,
' collection key) pair is appended to mObjectCommon.SelectedObjectClass per hit. Box-like shapes
' pass through IsRectInRect, while line-like shapes need both endpoints inside DragUpRect via
' PtInRect. Polygons need every vertex inside, and balloons and leads must pass both tests. The
' group and measure flags are then derived from the result, the text box mode is set to move, and
' the board is redrawn and the toolbar refreshed.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.Office.Interop
Imports System.Net.Mail
Imports Microsoft.WindowsAPICodePack.Dialogs
Imports System.Drawing.Drawing2D

Namespace FreePhotomasterPro.NET
Partial Friend Class frmBKBoardAutoShapeDraw
	Inherits System.Windows.Forms.Form
	'DragUp選択範囲内のオートシェイプを選択状態にする
	Private Sub DragUpSelectAutoShape()
		Dim j, k As Integer
		Dim tmpObject As Object
		Dim kIndex As Integer
		Dim x1, Y1 As Single
		Dim x2, y2 As Single
		Dim flag As Boolean
		Dim jIndex As Integer
		
		Dim m As Integer

		' jIndex picks which per-sheet count and collection every loop below reads, so all hits
		' come from the same sheet.
		jIndex = GetSelectedIndex()
		' Starting at -1 means the first hit lands in column 0. If nothing matches, kIndex stays
		' -1 and this method never resizes SelectedObjectClass.
		kIndex = - 1
		
		' An empty drag rectangle leaves before anything is cleared, so the previous selection
		' stays as it was.
		If cAPIFunctions.IsRectEmpty(DragUpRect) Then Exit Sub
		
		'現在選択中のオートシェイプがある場合、選択状態を解除する
		CommentInfo.EraseSelectedObjectClass()
		
		'グループオブジェクトの選択状態を解除する
		ReDim mGroupObject.m_FlagGroupSelected((mGroupObject.GroupNum(jIndex)) - 1)
		' The ReDim sizes the array to one flag per group on this sheet, for example 3 groups give
		' indices 0 to 2. This loop then writes False into each slot.
		For j = 0 To cDrawPicture.GetUbound(mGroupObject.m_FlagGroupSelected, 0)
			mGroupObject.m_FlagGroupSelected(j) = False
		Next 
		'測定オブジェクトの選択状態を解除する
		ReDim mMeasureObject.m_FlagMeasureSelected((mMeasureObject.MeasureNum(jIndex)) - 1)
		' Same reset as for groups, sized from this sheet's measure count.
		For j = 0 To cDrawPicture.GetUbound(mMeasureObject.m_FlagMeasureSelected, 0)
			mMeasureObject.m_FlagMeasureSelected(j) = False
		Next 
		
		'四角オブジェクト
		m = mRectObject.RectNum(jIndex)
		' Keys are the strings "1" to m. An entry that comes back as Nothing is skipped and uses
		' no selection slot. Rectangles are scanned first, so their pairs come first in
		' SelectedObjectClass, followed by the other kinds in the order of the loops below.
		For j = 1 To m
			' Late-bound access, which Option Strict Off allows. Each kind exposes PX1/PY1/PX2/PY2
			' or PL/pT/pW/pH, and that decides which containment test is used.
			tmpObject = mRectObject.colRect(jIndex).Item(CStr(j))
			If tmpObject Is Nothing Then
			Else
				
				With tmpObject
					x1 = .PX1
					Y1 = .PY1
					x2 = .PX2
					y2 = .PY2
				End With
				
				'改善アイテムオートシェイプ(四角)が範囲内かチェック
				flag = IsRectInRect(x1, Y1, x2, y2)
				
				' ReDim Preserve can only grow the last dimension of a 2-D array, which is why the
				' kind and index are stored in rows 0 and 1 and the hits in columns. For example,
				' rectangles 3 and 5 both inside give (0,0)=5, (1,0)=3, (0,1)=5, (1,1)=5.
				If flag Then
					'該当するオートシェイプだった場合、次のインデックスを取得
					kIndex = kIndex + 1
					'オートシェイプの数を増やす
					ReDim Preserve mObjectCommon.SelectedObjectClass(1, kIndex)
					'当該オートシェイプの項目を記録
					mObjectCommon.SelectedObjectClass(0, kIndex) = 5
					'当オートシェイプのインデックスを記録
					mObjectCommon.SelectedObjectClass(1, kIndex) = j
				End If
				' Drops the late-bound reference before the next key is fetched.
				tmpObject = Nothing
			End If
		Next 
		
		'角括弧オブジェクト
		m = mBracketsObject.BracketsNum(jIndex)
		For j = 1 To m
			' Bracket hits are recorded under code 7, with the same column layout as rectangles.
			tmpObject = mBracketsObject.colBrackets(jIndex).Item(CStr(j))
			If tmpObject Is Nothing Then
				
			Else
				
				With tmpObject
					x1 = .PX1
					Y1 = .PY1
					x2 = .PX2
					y2 = .PY2
				End With
				
				
				'改善アイテムオートシェイプ(角括弧)が範囲内かチェック
				flag = IsRectInRect(x1, Y1, x2, y2)
				
				If flag Then
					'該当するオートシェイプだった場合、次のインデックスを取得
					kIndex = kIndex + 1
					'オートシェイプの数を増やす
					ReDim Preserve mObjectCommon.SelectedObjectClass(1, kIndex)
					'当該オートシェイプの項目を記録
					mObjectCommon.SelectedObjectClass(0, kIndex) = 7
					'当オートシェイプのインデックスを記録
					mObjectCommon.SelectedObjectClass(1, kIndex) = j
				End If
				tmpObject = Nothing
			End If
		Next 

		'波括弧オブジェクト
		m = mCurlyBraceObject.CurlyBraceNum(jIndex)
		For j = 1 To m
			' Curly brace hits are recorded under code 8.
			tmpObject = mCurlyBraceObject.colCurlyBrace(jIndex).Item(CStr(j))
			If tmpObject Is Nothing Then
			Else
				
				With tmpObject
					x1 = .PX1
					Y1 = .PY1
					x2 = .PX2
					y2 = .PY2
				End With
				
				
				'改善アイテムオートシェイプ(波括弧)が範囲内かチェック
				flag = IsRectInRect(x1, Y1, x2, y2)
				
				If flag Then
					'該当するオートシェイプだった場合、次のインデックスを取得
					kIndex = kIndex + 1
					'オートシェイプの数を増やす
					ReDim Preserve mObjectCommon.SelectedObjectClass(1, kIndex)
					'当該オートシェイプの項目を記録
					mObjectCommon.SelectedObjectClass(0, kIndex) = 8
					'当オートシェイプのインデックスを記録
					mObjectCommon.SelectedObjectClass(1, kIndex) = j
				End If
				tmpObject = Nothing
			End If
		Next 

		'左括弧オブジェクト
		m = mLeftBracketObject.LeftBracketNum(jIndex)
		For j = 1 To m
			' Left bracket hits are recorded under code 9.
			tmpObject = mLeftBracketObject.colLeftBracket(jIndex).Item(CStr(j))
			If tmpObject Is Nothing Then
			Else
				
				With tmpObject
					x1 = .PX1
					Y1 = .PY1
					x2 = .PX2
					y2 = .PY2
				End With
				
				
				'改善アイテムオートシェイプ(左括弧)が範囲内かチェック
				flag = IsRectInRect(x1, Y1, x2, y2)
				
				If flag Then
					'該当するオートシェイプだった場合、次のインデックスを取得
					kIndex = kIndex + 1
					'オートシェイプの数を増やす
					ReDim Preserve mObjectCommon.SelectedObjectClass(1, kIndex)
					'当該オートシェイプの項目を記録
					mObjectCommon.SelectedObjectClass(0, kIndex) = 9
					'当オートシェイプのインデックスを記録
					mObjectCommon.SelectedObjectClass(1, kIndex) = j
				End If
				tmpObject = Nothing
			End If
		Next 
		
		'線オブジェクト
		m = mLineObject.LineNum(jIndex)
		For j = 1 To m
			' flag must be cleared on every pass because this loop only ever sets it to True.
			' Without the reset, a hit on the previous line would also select this one.
			flag = False
			tmpObject = mLineObject.colLine(jIndex).Item(CStr(j))
			If tmpObject Is Nothing Then
			Else
				
				With tmpObject
					x1 = .PX1
					Y1 = .PY1
					x2 = .PX2
					y2 = .PY2
				End With
				
				'改善アイテムオートシェイプ(線)が範囲内かチェック
				If (cAPIFunctions.PtInRect(DragUpRect, x1, Y1) <> 0) AndAlso (cAPIFunctions.PtInRect(DragUpRect, x2, y2) <> 0) Then
					flag = True
				End If
				
				If flag Then
					'該当するオートシェイプだった場合、次のインデックスを取得
					kIndex = kIndex + 1
					'オートシェイプの数を増やす
					ReDim Preserve mObjectCommon.SelectedObjectClass(1, kIndex)
					'当該オートシェイプの項目を記録
					mObjectCommon.SelectedObjectClass(0, kIndex) = 6
					'当オートシェイプのインデックスを記録
					mObjectCommon.SelectedObjectClass(1, kIndex) = j
				End If
				tmpObject = Nothing
			End If
		Next 
		
		'矢印オブジェクト
		m = mArrowObject.ArrowNum(jIndex)
		For j = 1 To m
			' Reset for the same reason as in the line loop, since flag is only set to True below.
			flag = False
			tmpObject = mArrowObject.colArrow(jIndex).Item(CStr(j))
			If tmpObject Is Nothing Then
			Else
				
				With tmpObject
					x1 = .PX1
					Y1 = .PY1
					x2 = .PX2
					y2 = .PY2
				End With
				
				'改善アイテムオートシェイプ(矢印)が範囲内かチェック
				If (cAPIFunctions.PtInRect(DragUpRect, x1, Y1) <> 0) AndAlso (cAPIFunctions.PtInRect(DragUpRect, x2, y2) <> 0) Then
					flag = True
				End If
				
				If flag Then
					'該当するオートシェイプだった場合、次のインデックスを取得
					kIndex = kIndex + 1
					'オートシェイプの数を増やす
					ReDim Preserve mObjectCommon.SelectedObjectClass(1, kIndex)
					'当該オートシェイプの項目を記録
					mObjectCommon.SelectedObjectClass(0, kIndex) = 3
					'当オートシェイプのインデックスを記録
					mObjectCommon.SelectedObjectClass(1, kIndex) = j
				End If
				tmpObject = Nothing
			End If
		Next 
		
		'楕円オブジェクト
		m = mEllipseObject.EllipseNum(jIndex)
		For j = 1 To m
			' Ellipses use their bounding corners with IsRectInRect and are recorded under code 4.
			tmpObject = mEllipseObject.colEllipse(jIndex).Item(j.ToString())
			If tmpObject Is Nothing Then
			Else
				
				With tmpObject
					x1 = .PX1
					Y1 = .PY1
					x2 = .PX2
					y2 = .PY2
				End With
				
				
				'改善アイテムオートシェイプ(楕円)が範囲内かチェック
				flag = IsRectInRect(x1, Y1, x2, y2)
				
				If flag Then
					'該当するオートシェイプだった場合、次のインデックスを取得
					kIndex = kIndex + 1
					'オートシェイプの数を増やす
					ReDim Preserve mObjectCommon.SelectedObjectClass(1, kIndex)
					'当該オートシェイプの項目を記録
					mObjectCommon.SelectedObjectClass(0, kIndex) = 4
					'当オートシェイプのインデックスを記録
					mObjectCommon.SelectedObjectClass(1, kIndex) = j
				End If
				tmpObject = Nothing
			End If
		Next 
		
		'縦書き吹き出しオブジェクト
		m = mTateTextBoxObject.TateTextBoxNum(jIndex)
		For j = 1 To m
			tmpObject = mTateTextBoxObject.colTateTextBox(jIndex).Item(CStr(j))
			If tmpObject Is Nothing Then
			Else
				
				With tmpObject
					' Text boxes store left, top, width and height, so the far corner is derived.
					' For example, PL=10 and pW=40 give x2=50.
					x1 = .PL
					Y1 = .pT
					x2 = .PL + .pW
					y2 = .pT + .pH
				End With
				
				
				'縦書き吹き出しが範囲内かチェック
				flag = IsRectInRect(x1, Y1, x2, y2)
				
				If flag Then
					'該当するオートシェイプだった場合、次のインデックスを取得
					kIndex = kIndex + 1
					'オートシェイプの数を増やす
					ReDim Preserve mObjectCommon.SelectedObjectClass(1, kIndex)
					'当該オートシェイプの項目を記録
					mObjectCommon.SelectedObjectClass(0, kIndex) = 2
					'当オートシェイプのインデックスを記録
					mObjectCommon.SelectedObjectClass(1, kIndex) = j
				End If
				tmpObject = Nothing
			End If
		Next 
		
		'横書き吹き出しオブジェクト
		m = mYokoTextBoxObject.YokoTextBoxNum(jIndex)
		For j = 1 To m
			tmpObject = mYokoTextBoxObject.colYokoTextBox(jIndex).Item(CStr(j))
			If tmpObject Is Nothing Then
			Else
				
				With tmpObject
					' Horizontal text boxes follow the same box test as vertical ones, with code 1
					' instead of 2.
					x1 = .PL
					Y1 = .pT
					x2 = .PL + .pW
					y2 = .pT + .pH
				End With
				
				
				'横書き吹き出しが範囲内かチェック
				flag = IsRectInRect(x1, Y1, x2, y2)
				
				If flag Then
					'該当するオートシェイプだった場合、次のインデックスを取得
					kIndex = kIndex + 1
					'オートシェイプの数を増やす
					ReDim Preserve mObjectCommon.SelectedObjectClass(1, kIndex)
					'当該オートシェイプの項目を記録
					mObjectCommon.SelectedObjectClass(0, kIndex) = 1
					'当オートシェイプのインデックスを記録
					mObjectCommon.SelectedObjectClass(1, kIndex) = j
				End If
				tmpObject = Nothing
			End If
		Next 
		
		'ラインバルーンオブジェクト
		m = mLineBalloonObject.LineBalloonNum(jIndex)
		For j = 1 To m
			' Cleared here because flag is only set inside the nested test below.
			flag = False
			tmpObject = mLineBalloonObject.colLineBalloon(jIndex).Item(CStr(j))
			If tmpObject Is Nothing Then
			Else
				
				With tmpObject
					x1 = .PL
					Y1 = .pT
					x2 = .PL + .pW
					y2 = .pT + .pH
				End With
				
				'ラインバルーン吹き出しが範囲内かチェック
				If IsRectInRect(x1, Y1, x2, y2) Then
					With tmpObject
						x1 = .JointStartX
						Y1 = .JointStartY
						x2 = .JointMiddleX
						y2 = .JointMiddleY
					End With
					
					If (cAPIFunctions.PtInRect(DragUpRect, x1, Y1) <> 0) AndAlso (cAPIFunctions.PtInRect(DragUpRect, x2, y2) <> 0) Then
						flag = True
					End If
				End If
				
				If flag Then
					'該当するオートシェイプだった場合、次のインデックスを取得
					kIndex = kIndex + 1
					'オートシェイプの数を増やす
					ReDim Preserve mObjectCommon.SelectedObjectClass(1, kIndex)
					'当該オートシェイプの項目を記録
					mObjectCommon.SelectedObjectClass(0, kIndex) = 11
					'当オートシェイプのインデックスを記録
					mObjectCommon.SelectedObjectClass(1, kIndex) = j
				End If
				tmpObject = Nothing
			End If
		Next 
		
		'付箋オブジェクト
		m = mClipPicObject.ClipPicNum(jIndex)
		For j = 1 To m
			' Clip pictures use their corner coordinates with IsRectInRect and are recorded under
			' code 10.
			tmpObject = mClipPicObject.colClipPic(jIndex).Item(CStr(j))
			If tmpObject Is Nothing Then
			Else
				
				With tmpObject
					x1 = .PX1
					Y1 = .PY1
					x2 = .PX2
					y2 = .PY2
				End With
				
				'付箋(画像)が範囲内かチェック
				flag = IsRectInRect(x1, Y1, x2, y2)
				
				If flag Then
					'該当するオートシェイプだった場合、次のインデックスを取得
					kIndex = kIndex + 1
					'オートシェイプの数を増やす
					ReDim Preserve mObjectCommon.SelectedObjectClass(1, kIndex)
					'当該オートシェイプの項目を記録
					mObjectCommon.SelectedObjectClass(0, kIndex) = 10
					'当オートシェイプのインデックスを記録
					mObjectCommon.SelectedObjectClass(1, kIndex) = j
				End If
				tmpObject = Nothing
			End If
		Next 
		
		'多角形オブジェクト
		m = mPolygonObject.PolygonNum(jIndex)
		For j = 1 To m
			tmpObject = mPolygonObject.colPolygon(jIndex).Item(CStr(j))
			If tmpObject Is Nothing Then
			Else
				' The polygon is assumed inside until a vertex fails. The first vertex outside
				' clears flag and stops the scan. With NumPoint = 0 the loop does not run and flag
				' stays True.
				flag = True
				' Vertices are indexed from 0 to NumPoint-1, unlike the 1-based collection keys.
				For k = 0 To tmpObject.NumPoint - 1
					If cAPIFunctions.PtInRect(DragUpRect, tmpObject.PX(k), tmpObject.PY(k)) = 0 Then
						flag = False
						Exit For
					End If
				Next 
				
				If flag Then
					'該当するオートシェイプだった場合、次のインデックスを取得
					kIndex = kIndex + 1
					'オートシェイプの数を増やす
					ReDim Preserve mObjectCommon.SelectedObjectClass(1, kIndex)
					'当該オートシェイプの項目を記録
					mObjectCommon.SelectedObjectClass(0, kIndex) = 12
					'当オートシェイプのインデックスを記録
					mObjectCommon.SelectedObjectClass(1, kIndex) = j
				End If
				tmpObject = Nothing
			End If
		Next 
		
		'ポールオブジェクト
		m = mPoleObject.PoleNum(jIndex)
		For j = 1 To m
			' Cleared here because only the endpoint test below sets flag.
			flag = False
			tmpObject = mPoleObject.colPole(jIndex).Item(CStr(j))
			If tmpObject Is Nothing Then
			Else
				
				With tmpObject
					x1 = .PX1
					Y1 = .PY1
					x2 = .PX2
					y2 = .PY2
				End With
				
				'改善アイテムオートシェイプ(ポール)が範囲内かチェック
				If (cAPIFunctions.PtInRect(DragUpRect, x1, Y1) <> 0) AndAlso (cAPIFunctions.PtInRect(DragUpRect, x2, y2) <> 0) Then
					flag = True
				End If
				
				If flag Then
					'該当するオートシェイプだった場合、次のインデックスを取得
					kIndex = kIndex + 1
					'オートシェイプの数を増やす
					ReDim Preserve mObjectCommon.SelectedObjectClass(1, kIndex)
					'当該オートシェイプの項目を記録
					mObjectCommon.SelectedObjectClass(0, kIndex) = 13
					'当オートシェイプのインデックスを記録
					mObjectCommon.SelectedObjectClass(1, kIndex) = j
				End If
				tmpObject = Nothing
			End If
		Next 
		
		'リードオブジェクト
		m = mLeadObject.LeadNum(jIndex)
		For j = 1 To m
			' Cleared here because flag is only set inside the nested test below.
			flag = False
			tmpObject = mLeadObject.colLead(jIndex).Item(CStr(j))
			If tmpObject Is Nothing Then
			Else
				
				With tmpObject
					x1 = .PL
					Y1 = .pT
					x2 = .PL + .pW
					y2 = .pT + .pH
				End With
				
				'リードが範囲内かチェック
				If IsRectInRect(x1, Y1, x2, y2) Then
					With tmpObject
						x1 = .PX1
						Y1 = .PY1
						x2 = .PX2
						y2 = .PY2
					End With
					If (cAPIFunctions.PtInRect(DragUpRect, x1, Y1) <> 0) AndAlso (cAPIFunctions.PtInRect(DragUpRect, x2, y2) <> 0) Then
						flag = True
					End If
				End If
				
				If flag Then
					'該当するオートシェイプだった場合、次のインデックスを取得
					kIndex = kIndex + 1
					'オートシェイプの数を増やす
					ReDim Preserve mObjectCommon.SelectedObjectClass(1, kIndex)
					'当該オートシェイプの項目を記録
					mObjectCommon.SelectedObjectClass(0, kIndex) = 14
					'当オートシェイプのインデックスを記録
					mObjectCommon.SelectedObjectClass(1, kIndex) = j
				End If
				tmpObject = Nothing
			End If
		Next 
		
		'グループと測定もDragUpSelect範囲内なら選択状態にする
		Call mObjectCommon.SetFlagGroup_MeasureSelected(jIndex)
		
		' Set only after the selection list is complete, so a drag on the new selection is handled
		' as a move.
		mYokoTextBoxObject.TextBoxSelectedMode = mYokoTextBoxObject.SelectedMode.mm_Move
		
		'オートシェイプを再描画
		Call DrawAutoShape(Nothing)
		
		' Runs after the redraw, once SelectedObjectClass and the group and measure flags reflect
		' the new selection.
		Call ToolBarFormatButtonsEnabledChange()
	End Sub
End Class
End Namespace

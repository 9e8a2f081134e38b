' Draws one line object onto a GDI device context. Its page coordinates are mapped to device space
' by scaling and adding the origin offsets. A pen is built from the object's weight, colour and
' style, the segment is stroked, and the pen is restored and deleted. The same endpoints and pen
' settings then go to DrawArrowHead for the arrow heads.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Namespace FreePhotomasterPro.NET
Module mLineDraw
	
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	' ライン描画サブルーチン
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	Public Sub DrawLineEx(ByVal pHDC As Integer, ByVal tmpPageScale As Single, ByVal cObject As cLine, Optional ByVal Xorg As Single = 0, Optional ByVal Yorg As Single = 0)
		' Any failing call below is skipped silently and drawing carries on with the next step.
		On Error Resume Next
		Dim tmpWeight As Single
		Dim tmpColor As Integer
		Dim tmpPenStyle As mObjectCommon.cPenStyle
		Dim tmpPen, tmpPred As Integer
		Dim tmpPtOld As Point
		Dim tmpArrowHead As mArrowObject.ArrowHead
		Dim tmpX1, tmpX2 As Single
		Dim tmpY1, tmpY2 As Single
		
		With cObject
			' Example: PX1 = 10, scale 2 and Xorg 5 give tmpX1 = 25; IsLineSelected uses the same
			' mapping, so drawn and hit-tested positions agree.
			tmpX1 = Xorg + .PX1 * tmpPageScale
			tmpY1 = Yorg + .PY1 * tmpPageScale
			tmpX2 = Xorg + .PX2 * tmpPageScale
			tmpY2 = Yorg + .PY2 * tmpPageScale
			tmpWeight = retLineWeight(.LineWeightIndex)
			tmpColor = retColor(.LineColorIndex)
			tmpPenStyle = .PenStyle
			tmpArrowHead.tmBeginArrowHeadStyle = .BeginArrowHeadStyle
			tmpArrowHead.tmBeginArrowHeadSize = .BeginArrowHeadSize
			tmpArrowHead.tmEndArrowHeadStyle = .EndArrowHeadStyle
			tmpArrowHead.tmEndArrowHeadSize = .EndArrowHeadSize
		End With
		' ペンの作成
		tmpPen = SetPenStyle(tmpPenStyle, tmpWeight, tmpColor)
		' ペンオブジェクトの選択
		tmpPred = cAPIFunctions.SelectObject(pHDC, tmpPen)
		' 前の座標を保存しながら、指定座標へカーソルを移動
		cAPIFunctions.MoveToEx(pHDC, tmpX1, tmpY1, tmpPtOld)
		' 線を引く
		cAPIFunctions.LineTo(pHDC, tmpX2, tmpY2)
		' オリジナルのペンに戻す
		cAPIFunctions.SelectObject(pHDC, tmpPred)
		' 作成したペンを削除
		cAPIFunctions.DeleteObject(tmpPen)
		' 矢印描画
		DrawArrowHead(pHDC, tmpArrowHead, tmpWeight, tmpColor, tmpPenStyle, tmpPageScale, tmpX1, tmpY1, tmpX2, tmpY2, False)
		
	End Sub
	
End Module
End Namespace

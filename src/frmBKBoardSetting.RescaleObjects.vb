' Rescales the shapes of one page whose FlagBKBoard is set, multiplying horizontal values by
' tmpPageScaleX and vertical values by tmpPageScaleY. Nine collections are handled in turn:
' rectangles, lines, arrows, ellipses, vertical and horizontal text boxes, balloons, clip images
' and polygons. Each collection is read by string keys "1" through its count for page Index.
' Values are overwritten in place, so every call compounds on the previous one, and the caller
' must pass the ratio of the new size to the current size (two calls with 2 give a factor of 4).
Imports FreePhotomasterPro.NET.commonTools

Namespace FreePhotomasterPro.NET
Partial Friend Class frmBKBoardSetting
	Inherits System.Windows.Forms.Form
	
	''****************************************************
	''  BK台紙の座標情報の再計算
	''       （用紙サイズにあわせて）
	''****************************************************
	Private Sub RenewalBKObjectXYZahyou(ByVal Index As Integer, ByVal tmpPageScaleX As Single, ByVal tmpPageScaleY As Single)
		
		' Any failing statement is skipped and execution continues, so a missing key or a member
		' one object type lacks does not stop the pass over the remaining objects.
		On Error Resume Next
		
		Dim i, N As Integer
		' Holds the current item as a late-bound Object; properties such as FlagBKBoard and PX1
		' are resolved at run time, and writes through it change the stored object itself.
		Dim objRe As Object
		Dim tmpRect As Object
		Dim tmpLine As Object
		Dim tmpArrow As Object
		Dim tmpEllipse As Object
		Dim tmpTateTextBox As Object
		Dim tmpYokoTextBox As Object
		Dim tmpLineBalloon As Object
		Dim tmpClipPic As Object
		Dim tmpPolygon As Object

		''--------------------------------------
		''四角形
		''--------------------------------------
		N = mRectObject.RectNum(Index)
		' Keys run from "1" to the stored count; a count of 0 skips the loop entirely.
		For i = 1 To N
			' If the lookup fails, this assignment is skipped under Resume Next, so objRe keeps
			' the Nothing set at the end of the previous iteration and the item is passed over.
			objRe = mRectObject.colRect(Index)(CStr(i))
			If objRe Is Nothing = False Then
				' Only background-board objects are rescaled; other objects on the page keep their
				' coordinates.
				If objRe.FlagBKBoard = True Then
					tmpRect = objRe
					
					' Both corner points are scaled, for example PX1 200 with a factor of 0.5
					' becomes 100, and PY1 80 with a factor of 1.25 becomes 100.
					tmpRect.PX1 = tmpRect.PX1 * tmpPageScaleX
					tmpRect.PY1 = tmpRect.PY1 * tmpPageScaleY
					tmpRect.PX2 = tmpRect.PX2 * tmpPageScaleX
					tmpRect.PY2 = tmpRect.PY2 * tmpPageScaleY
					
					tmpRect = Nothing
				Else
					objRe = Nothing
					GoTo NextRectObject
				End If
			Else
				objRe = Nothing
				GoTo NextRectObject
			End If
			' Every path through the loop clears objRe before the next key is read, which the
			' failed-lookup case above depends on.
			objRe = Nothing
NextRectObject: 
		Next 

		''--------------------------------------
		''直線
		''--------------------------------------
		N = mLineObject.LineNum(Index)
		For i = 1 To N
			objRe = mLineObject.colLine(Index)(CStr(i))
			If objRe Is Nothing = False Then
				If objRe.FlagBKBoard = True Then
					tmpLine = objRe
					
					tmpLine.PX1 = tmpLine.PX1 * tmpPageScaleX
					tmpLine.PY1 = tmpLine.PY1 * tmpPageScaleY
					tmpLine.PX2 = tmpLine.PX2 * tmpPageScaleX
					tmpLine.PY2 = tmpLine.PY2 * tmpPageScaleY
					
					tmpLine = Nothing
				Else
					objRe = Nothing
					GoTo NextLineObject
				End If
			Else
				objRe = Nothing
				GoTo NextLineObject
			End If
			objRe = Nothing
NextLineObject: 
		Next 

		''--------------------------------------
		''矢印
		''--------------------------------------
		N = mArrowObject.ArrowNum(Index)
		For i = 1 To N
			objRe = mArrowObject.colArrow(Index)(CStr(i))
			If objRe Is Nothing = False Then
				If objRe.FlagBKBoard = True Then
					tmpArrow = objRe
					
					tmpArrow.PX1 = tmpArrow.PX1 * tmpPageScaleX
					tmpArrow.PY1 = tmpArrow.PY1 * tmpPageScaleY
					tmpArrow.PX2 = tmpArrow.PX2 * tmpPageScaleX
					tmpArrow.PY2 = tmpArrow.PY2 * tmpPageScaleY
					
					tmpArrow = Nothing
				Else
					objRe = Nothing
					GoTo NextArrowObject
				End If
			Else
				objRe = Nothing
				GoTo NextArrowObject
			End If
			objRe = Nothing
NextArrowObject: 
		Next 

		''--------------------------------------
		''楕円
		''--------------------------------------
		N = mEllipseObject.EllipseNum(Index)
		For i = 1 To N
			' Uses i.ToString() where the other loops use CStr(i); both give the same key for
			' these positive integers.
			objRe = mEllipseObject.colEllipse(Index)(i.ToString())
			If objRe Is Nothing = False Then
				If objRe.FlagBKBoard = True Then
					tmpEllipse = objRe
					
					' An ellipse stores its two corner points and also a left, top, width and
					' height box; both sets must be scaled so they stay consistent.
					tmpEllipse.PX1 = tmpEllipse.PX1 * tmpPageScaleX
					tmpEllipse.PY1 = tmpEllipse.PY1 * tmpPageScaleY
					tmpEllipse.PX2 = tmpEllipse.PX2 * tmpPageScaleX
					tmpEllipse.PY2 = tmpEllipse.PY2 * tmpPageScaleY
					' Left and width follow the horizontal factor, while top and height (pt, pH)
					' follow the vertical one.
					tmpEllipse.PL = tmpEllipse.PL * tmpPageScaleX
					tmpEllipse.pW = tmpEllipse.pW * tmpPageScaleX
					tmpEllipse.pt = tmpEllipse.pt * tmpPageScaleY
					tmpEllipse.pH = tmpEllipse.pH * tmpPageScaleY
					
					tmpEllipse = Nothing
				Else
					objRe = Nothing
					GoTo NextEllipseObject
				End If
			Else
				objRe = Nothing
				GoTo NextEllipseObject
			End If
			objRe = Nothing
NextEllipseObject: 
		Next 

		''--------------------------------------
		''縦書テキストボックス
		''--------------------------------------
		N = mTateTextBoxObject.TateTextBoxNum(Index)
		For i = 1 To N
			objRe = mTateTextBoxObject.colTateTextBox(Index)(CStr(i))
			If objRe Is Nothing = False Then
				If objRe.FlagBKBoard = True Then
					tmpTateTextBox = objRe
					
					' Text boxes carry only a box (left, width, top, height), so no corner points
					' are scaled.
					tmpTateTextBox.PL = tmpTateTextBox.PL * tmpPageScaleX
					tmpTateTextBox.pW = tmpTateTextBox.pW * tmpPageScaleX
					tmpTateTextBox.pt = tmpTateTextBox.pt * tmpPageScaleY
					tmpTateTextBox.pH = tmpTateTextBox.pH * tmpPageScaleY
					
					tmpTateTextBox = Nothing
				Else
					objRe = Nothing
					GoTo NextTateTextBoxObject
				End If
			Else
				objRe = Nothing
				GoTo NextTateTextBoxObject
			End If
			objRe = Nothing
NextTateTextBoxObject: 
		Next 

		''--------------------------------------
		''横書テキストボックス
		''--------------------------------------
		N = mYokoTextBoxObject.YokoTextBoxNum(Index)
		For i = 1 To N
			objRe = mYokoTextBoxObject.colYokoTextBox(Index)(CStr(i))
			If objRe Is Nothing = False Then
				If objRe.FlagBKBoard = True Then
					tmpYokoTextBox = objRe
					
					' Same box scaling as the vertical text boxes above.
					tmpYokoTextBox.PL = tmpYokoTextBox.PL * tmpPageScaleX
					tmpYokoTextBox.pW = tmpYokoTextBox.pW * tmpPageScaleX
					tmpYokoTextBox.pt = tmpYokoTextBox.pt * tmpPageScaleY
					tmpYokoTextBox.pH = tmpYokoTextBox.pH * tmpPageScaleY
					
					tmpYokoTextBox = Nothing
				Else
					objRe = Nothing
					GoTo NextYokoTextBoxObject
				End If
			Else
				objRe = Nothing
				GoTo NextYokoTextBoxObject
			End If
			objRe = Nothing
NextYokoTextBoxObject: 
		Next 

		''--------------------------------------
		''吹き出し
		''--------------------------------------
		N = mLineBalloonObject.LineBalloonNum(Index)
		For i = 1 To N
			objRe = mLineBalloonObject.colLineBalloon(Index)(CStr(i))
			If objRe Is Nothing = False Then
				If objRe.FlagBKBoard = True Then
					tmpLineBalloon = objRe
					
					' A balloon's box is scaled first, then its joint points below.
					tmpLineBalloon.PL = tmpLineBalloon.PL * tmpPageScaleX
					tmpLineBalloon.pW = tmpLineBalloon.pW * tmpPageScaleX
					tmpLineBalloon.pt = tmpLineBalloon.pt * tmpPageScaleY
					tmpLineBalloon.pH = tmpLineBalloon.pH * tmpPageScaleY
					
					' The start and middle joint points of the balloon are scaled by the same X
					' and Y factors as the box, so they keep their position relative to it.
					tmpLineBalloon.JointStartX = tmpLineBalloon.JointStartX * tmpPageScaleX
					tmpLineBalloon.JointStartY = tmpLineBalloon.JointStartY * tmpPageScaleY
					tmpLineBalloon.JointMiddleX = tmpLineBalloon.JointMiddleX * tmpPageScaleX
					tmpLineBalloon.JointMiddleY = tmpLineBalloon.JointMiddleY * tmpPageScaleY
					
					tmpLineBalloon = Nothing
				Else
					objRe = Nothing
					GoTo NextLineBalloonObject
				End If
			Else
				objRe = Nothing
				GoTo NextLineBalloonObject
			End If
			objRe = Nothing
NextLineBalloonObject: 
		Next 

		''--------------------------------------
		''クリップ画像
		''--------------------------------------
		N = mClipPicObject.ClipPicNum(Index)
		For i = 1 To N
			objRe = mClipPicObject.colClipPic(Index)(CStr(i))
			If objRe Is Nothing = False Then
				If objRe.FlagBKBoard = True Then
					tmpClipPic = objRe
					
					' Clip images are scaled by their two corner points, like rectangles, so an
					' image's width and height change with the page ratio.
					tmpClipPic.PX1 = tmpClipPic.PX1 * tmpPageScaleX
					tmpClipPic.PY1 = tmpClipPic.PY1 * tmpPageScaleY
					tmpClipPic.PX2 = tmpClipPic.PX2 * tmpPageScaleX
					tmpClipPic.PY2 = tmpClipPic.PY2 * tmpPageScaleY
					
					tmpClipPic = Nothing
				Else
					objRe = Nothing
					GoTo NextClipPicObject
				End If
			Else
				objRe = Nothing
				GoTo NextClipPicObject
			End If
			objRe = Nothing
NextClipPicObject: 
		Next 

		''--------------------------------------
		''多角形
		''--------------------------------------
		N = mPolygonObject.PolygonNum(Index)
		For i = 1 To N
			objRe = mPolygonObject.colPolygon(Index)(CStr(i))
			If objRe Is Nothing = False Then
				If objRe.FlagBKBoard = True Then
					tmpPolygon = objRe
					
					Dim tmpNumPoint As Integer
					' Point arrays are zero-based with NumPoint entries; with NumPoint 0 the inner
					' loop runs from 0 to -1 and does nothing.
					tmpNumPoint = tmpPolygon.NumPoint - 1
					For varI As Integer = 0 To tmpNumPoint
						' Each vertex is scaled on its own, for example (100, 40) with factors 0.5
						' and 2 becomes (50, 80).
						tmpPolygon.PX(varI) = tmpPolygon.PX(varI) * tmpPageScaleX
						tmpPolygon.PY(varI) = tmpPolygon.PY(varI) * tmpPageScaleY
					Next varI
					
					tmpPolygon = Nothing
				Else
					objRe = Nothing
					GoTo NextPolygonObject
				End If
			Else
				objRe = Nothing
				GoTo NextPolygonObject
			End If
			objRe = Nothing
NextPolygonObject: 
		Next i

	End Sub
End Class
End Namespace

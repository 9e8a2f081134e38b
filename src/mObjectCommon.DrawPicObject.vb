' Collects every drawable shape of one page index from the per-type shape collections, orders them
' by Zorder into one list, and draws that list onto a Graphics taken from whichever editing form
' is open, then draws the selection handles. The surface is either the caller's paint Graphics or
' one returned by the form's image setter, and ogdiImage carries the matching device-context
' handle through every draw call. When the auto-shape board form is shown the filter flips: only
' shapes flagged FlagBKBoard that are not yet registered in the page's board object are collected.
' Every type except AddLine goes into slot Zorder-1, while AddLine entries are appended after
' those slots so they draw last. The Graphics is disposed and the PictureBox refreshed only when
' this procedure obtained the Graphics itself.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Runtime.InteropServices
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text

Namespace FreePhotomasterPro.NET
Partial Module mObjectCommon

	''' <summary>
	''' Index selects the page's shape collections and, under CommentInfo, picks SetPicViewImage for
	''' 0 or SetMamezuImage otherwise; Xorg and Yorg are only passed on to DrawObjectByZorder and
	''' DrawSelectedObjectHandle, and gPaint, when given, is drawn on directly instead of a form
	''' image.
	''' </summary>
	Public Sub DrawPicObject(ByVal Pict As System.Windows.Forms.PictureBox, ByVal Index As Integer, ByVal Xorg As Single, ByVal Yorg As Single, Optional ByVal gPaint As System.Drawing.Graphics = Nothing)
		
		' Device-context handle as an Integer: passed to the form image setters, or read from
		' GetHdc when gPaint is supplied, and handed to every draw call before ReleaseHdc at the
		' end.
		Dim ogdiImage As Integer
		Dim Pagscale As Single
		Dim gdrImage As System.Drawing.Graphics
		Dim i As Integer
		Dim TempObject As Object
		Dim Zorder2 As Integer
		Dim Mymax As Integer
		' True only when the Graphics came from a form setter, so this procedure owns it and must
		' dispose it; a caller's gPaint stays undisposed.
		Dim IsValueAssigned As Boolean

		
		Dim MaxObjectNum As Integer
		' tmpArray and targetTypeArray are parallel: each position is a draw slot, tmpArray holds
		' the 1-based key of the shape within its type's collection and targetTypeArray holds
		' which type collection that key belongs to.
		Dim tmpArray() As Integer
		Dim targetTypeArray() As EnumObjectSelect
		
		gdrImage = Nothing
		IsValueAssigned = False
		
		Dim isSet_bkBoardObject As Boolean

		
		' Board mode decides both where the Graphics comes from and which shapes the loops keep,
		' so it is read once before anything else.
		isSet_bkBoardObject = IsfrmBKBoardAutoShapeDrawShown()

		' From here on an error raised by a late-bound member of TempObject or by an array access
		' does not stop the drawing; execution continues with the next statement.
		On Error Resume Next

		If isSet_bkBoardObject = False Then
			' CommentInfo is checked before frmThumbNailPicEdit, so it wins when both are shown;
			' when neither is shown gdrImage stays Nothing and the procedure leaves at the Nothing
			' check below.
			If cAlbum1.IsFormShown("CommentInfo") Then

				Pagscale = CommentInfo.GetPageScale(Pict)
				CommentInfo.lblKUHAKUVisibleFalse()

				If gPaint Is Nothing Then ' Set image to the form, MainFrm.
					If Index = 0 Then
						gdrImage = CommentInfo.SetPicViewImage(ogdiImage)
					Else
						gdrImage = CommentInfo.SetMamezuImage(ogdiImage)
					End If
					IsValueAssigned = True

				Else
					gdrImage = gPaint
					' A caller-supplied Graphics gets its handle here; it is released at the end,
					' but the Graphics itself is left for the caller.
					ogdiImage = gdrImage.GetHdc().ToInt32
				End If

			ElseIf cAlbum1.IsFormShown("frmThumbNailPicEdit") Then

				Pagscale = frmThumbNailPicEdit.GetPageScale()

				If gPaint Is Nothing Then ' Set image to the form, MainFrm.

					gdrImage = frmThumbNailPicEdit.SetPicViewImage(ogdiImage)
					IsValueAssigned = True

				Else
					gdrImage = gPaint
					ogdiImage = gdrImage.GetHdc().ToInt32
				End If


			End If
		Else
			' The board form is drawn at a fixed scale of 1, so the text rim margin below becomes
			' 2.
			Pagscale = 1.0#

			gdrImage = frmBKBoardAutoShapeDraw.SetPicViewImage(ogdiImage)
			IsValueAssigned = True
		End If

		'UPGRADE_WARNING: オブジェクト textRimMargin の既定プロパティの設定方法をビューアーで調査してください。 詳細については 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
		mTateTextBoxDraw.textRimMargin = 2 * Pagscale

		' No form image and no caller Graphics means there is nothing to draw on.
		If gdrImage Is Nothing Then Exit Sub

		' Sizing both arrays to MaxZorder(Index) gives slots 0 to MaxZorder-1, one per Zorder
		' value; for example MaxZorder 5 gives slots 0 to 4. With MaxZorder below 1 the arrays are
		' left unallocated.
		If MaxZorder(Index) >= 1 Then

			ReDim tmpArray(MaxZorder(Index) - 1)
			ReDim targetTypeArray(MaxZorder(Index) - 1)
		End If

		Dim MybkBoardObject As cClipPic = Nothing


		' The page's board object is what IsReggedBKBoardObjectMember checks against, so shapes
		' already registered in it are left out in board mode.
		MybkBoardObject = GetBKBoardObject(Index)

		'Rectangle
		Mymax = mRectObject.RectNum(Index)

		' Shapes are keyed by the string form of their 1-based position; empty keys are skipped.
		' Normal mode drops board-flagged shapes, board mode keeps only board-flagged shapes not
		' yet registered, and each kept shape is written to slot Zorder-1.
		For i = 1 To Mymax

			TempObject = mRectObject.colRect(Index)(CStr(i))

			If TempObject Is Nothing Then
				GoTo NEXTStep1
			End If

			If isSet_bkBoardObject = False Then
				If TempObject.FlagBKBoard Then
					TempObject = Nothing
					GoTo NEXTStep1
				End If

			ElseIf TempObject.FlagBKBoard Then
				If IsReggedBKBoardObjectMember(MybkBoardObject, EnumObjectSelect.mm_Rect, i) Then
					TempObject = Nothing
					GoTo NEXTStep1
				End If
			Else
				TempObject = Nothing
				GoTo NEXTStep1
			End If


			Zorder2 = TempObject.Zorder
			' A Zorder beyond the array is dropped instead of growing it; for example with
			' MaxZorder 3 a Zorder of 4 gives slot 3, above the upper bound 2, so the shape is not
			' drawn. Two shapes with the same Zorder share one slot and the later loop overwrites
			' the earlier.
			If Zorder2 - 1 <= cDrawPicture.GetUbound(tmpArray, 0) Then

				tmpArray(Zorder2 - 1) = i
				targetTypeArray(Zorder2 - 1) = EnumObjectSelect.mm_Rect
			End If

NEXTStep1:
			TempObject = Nothing
		Next

		'Brackets
		Mymax = mBracketsObject.BracketsNum(Index)
		For i = 1 To Mymax

			' Same filter and slotting as the rectangles, tagged as mm_Brackets so
			' DrawObjectByZorder looks the key up in the brackets collection.
			TempObject = mBracketsObject.colBrackets(Index)(CStr(i))

			If TempObject Is Nothing Then
				GoTo NEXTStep2
			End If

			If isSet_bkBoardObject = False Then
				If TempObject.FlagBKBoard Then
					TempObject = Nothing
					GoTo NEXTStep2
				End If

			ElseIf TempObject.FlagBKBoard Then
				If IsReggedBKBoardObjectMember(MybkBoardObject, EnumObjectSelect.mm_Brackets, i) Then
					TempObject = Nothing
					GoTo NEXTStep2
				End If
			Else
				TempObject = Nothing
				GoTo NEXTStep2
			End If


			Zorder2 = TempObject.Zorder
			If Zorder2 - 1 <= cDrawPicture.GetUbound(tmpArray, 0) Then
				tmpArray(Zorder2 - 1) = i
				targetTypeArray(Zorder2 - 1) = EnumObjectSelect.mm_Brackets
			End If

NEXTStep2:
			TempObject = Nothing
		Next

		'CurlyBrace
		Mymax = mCurlyBraceObject.CurlyBraceNum(Index)
		For i = 1 To Mymax

			' Same pattern for curly braces; because loops run in a fixed type order, a later type
			' wins any Zorder clash with this one.
			TempObject = mCurlyBraceObject.colCurlyBrace(Index)(CStr(i))

			If TempObject Is Nothing Then
				GoTo NEXTStep3
			End If

			If isSet_bkBoardObject = False Then
				If TempObject.FlagBKBoard Then
					TempObject = Nothing
					GoTo NEXTStep3
				End If

			ElseIf TempObject.FlagBKBoard Then
				If IsReggedBKBoardObjectMember(MybkBoardObject, EnumObjectSelect.mm_CurlyBrace, i) Then
					TempObject = Nothing
					GoTo NEXTStep3
				End If
			Else
				TempObject = Nothing
				GoTo NEXTStep3
			End If


			Zorder2 = TempObject.Zorder
			If Zorder2 - 1 <= cDrawPicture.GetUbound(tmpArray, 0) Then

				tmpArray(Zorder2 - 1) = i
				targetTypeArray(Zorder2 - 1) = EnumObjectSelect.mm_CurlyBrace
			End If

NEXTStep3:
			TempObject = Nothing
		Next

		'LeftBracket
		Mymax = mLeftBracketObject.LeftBracketNum(Index)
		For i = 1 To Mymax

			TempObject = mLeftBracketObject.colLeftBracket(Index)(CStr(i))

			If TempObject Is Nothing Then
				GoTo NEXTStep4
			End If

			If isSet_bkBoardObject = False Then
				If TempObject.FlagBKBoard Then
					TempObject = Nothing
					GoTo NEXTStep4
				End If

			ElseIf TempObject.FlagBKBoard Then
				If IsReggedBKBoardObjectMember(MybkBoardObject, EnumObjectSelect.mm_LeftBracket, i) Then
					TempObject = Nothing
					GoTo NEXTStep4
				End If
			Else
				TempObject = Nothing
				GoTo NEXTStep4
			End If


			Zorder2 = TempObject.Zorder
			If Zorder2 - 1 <= cDrawPicture.GetUbound(tmpArray, 0) Then

				tmpArray(Zorder2 - 1) = i
				targetTypeArray(Zorder2 - 1) = EnumObjectSelect.mm_LeftBracket
			End If

NEXTStep4:
			TempObject = Nothing
		Next

		'Line
		Mymax = mLineObject.LineNum(Index)
		For i = 1 To Mymax

			' Same pattern for lines, tagged mm_Line.
			TempObject = mLineObject.colLine(Index)(CStr(i))

			If TempObject Is Nothing Then
				GoTo NEXTStep5
			End If

			If isSet_bkBoardObject = False Then
				If TempObject.FlagBKBoard Then
					TempObject = Nothing
					GoTo NEXTStep5
				End If

			ElseIf TempObject.FlagBKBoard Then
				If IsReggedBKBoardObjectMember(MybkBoardObject, EnumObjectSelect.mm_Line, i) Then
					TempObject = Nothing
					GoTo NEXTStep5
				End If
			Else
				TempObject = Nothing
				GoTo NEXTStep5
			End If


			Zorder2 = TempObject.Zorder
			If Zorder2 - 1 <= cDrawPicture.GetUbound(tmpArray, 0) Then

				tmpArray(Zorder2 - 1) = i
				targetTypeArray(Zorder2 - 1) = EnumObjectSelect.mm_Line
			End If

NEXTStep5:
			TempObject = Nothing
		Next


		'Arrow
		Mymax = mArrowObject.ArrowNum(Index)
		For i = 1 To Mymax

			TempObject = mArrowObject.colArrow(Index)(CStr(i))

			If TempObject Is Nothing Then
				GoTo NEXTStep6
			End If

			If isSet_bkBoardObject = False Then
				If TempObject.FlagBKBoard Then
					TempObject = Nothing
					GoTo NEXTStep6
				End If

			ElseIf TempObject.FlagBKBoard Then
				If IsReggedBKBoardObjectMember(MybkBoardObject, EnumObjectSelect.mm_Arrow, i) Then
					TempObject = Nothing
					GoTo NEXTStep6
				End If
			Else
				TempObject = Nothing
				GoTo NEXTStep6
			End If


			Zorder2 = TempObject.Zorder

			If Zorder2 - 1 <= cDrawPicture.GetUbound(tmpArray, 0) Then

				tmpArray(Zorder2 - 1) = i
				targetTypeArray(Zorder2 - 1) = EnumObjectSelect.mm_Arrow
			End If

NEXTStep6:
			TempObject = Nothing
		Next


		'Ellipse
		Mymax = mEllipseObject.EllipseNum(Index)
		For i = 1 To Mymax

			' i.ToString() yields the same key as CStr(i) for an Integer, so lookup matches the
			' other loops.
			TempObject = mEllipseObject.colEllipse(Index)(i.ToString())

			If TempObject Is Nothing Then '#898 AddLine重複
				GoTo NEXTStep7
			End If

			If isSet_bkBoardObject = False Then
				If TempObject.FlagBKBoard Then
					TempObject = Nothing
					GoTo NEXTStep7
				End If

			ElseIf TempObject.FlagBKBoard Then
				If IsReggedBKBoardObjectMember(MybkBoardObject, EnumObjectSelect.mm_Ellipse, i) Then
					TempObject = Nothing
					GoTo NEXTStep7
				End If
			Else
				TempObject = Nothing
				GoTo NEXTStep7
			End If


			Zorder2 = TempObject.Zorder

			If Zorder2 - 1 <= cDrawPicture.GetUbound(tmpArray, 0) Then

				tmpArray(Zorder2 - 1) = i
				targetTypeArray(Zorder2 - 1) = EnumObjectSelect.mm_Ellipse
			End If

NEXTStep7:
			TempObject = Nothing
		Next

		'TateTextBox(ADD 2007/02/03)//////////////////////////////////////////////////////////////////
		Mymax = mTateTextBoxObject.TateTextBoxNum(Index)
		For i = 1 To Mymax

			' Vertical text boxes use the same filter and Zorder slotting; their rim margin was
			' set from the page scale above.
			TempObject = mTateTextBoxObject.colTateTextBox(Index)(CStr(i))

			If TempObject Is Nothing Then '#898 AddLine重複
				GoTo NEXTStep8
			End If

			If isSet_bkBoardObject = False Then
				If TempObject.FlagBKBoard Then
					TempObject = Nothing
					GoTo NEXTStep8
				End If

			ElseIf TempObject.FlagBKBoard Then
				If IsReggedBKBoardObjectMember(MybkBoardObject, EnumObjectSelect.mm_TateTextBox, i) Then
					TempObject = Nothing
					GoTo NEXTStep8
				End If
			Else
				TempObject = Nothing
				GoTo NEXTStep8
			End If


			Zorder2 = TempObject.Zorder

			If Zorder2 - 1 <= cDrawPicture.GetUbound(tmpArray, 0) Then

				tmpArray(Zorder2 - 1) = i
				targetTypeArray(Zorder2 - 1) = EnumObjectSelect.mm_TateTextBox
			End If

NEXTStep8:
			TempObject = Nothing
		Next

		'YokoTextBox(ADD 2007/02/03)//////////////////////////////////////////////////////////////////
		Mymax = mYokoTextBoxObject.YokoTextBoxNum(Index)
		For i = 1 To Mymax

			TempObject = mYokoTextBoxObject.colYokoTextBox(Index)(CStr(i))

			If TempObject Is Nothing Then '#898 AddLine重複
				GoTo NEXTStep9
			End If

			If isSet_bkBoardObject = False Then
				If TempObject.FlagBKBoard Then
					TempObject = Nothing
					GoTo NEXTStep9
				End If

			ElseIf TempObject.FlagBKBoard Then
				If IsReggedBKBoardObjectMember(MybkBoardObject, EnumObjectSelect.mm_YokoTextBox, i) Then
					TempObject = Nothing
					GoTo NEXTStep9
				End If
			Else
				TempObject = Nothing
				GoTo NEXTStep9
			End If


			Zorder2 = TempObject.Zorder

			If Zorder2 - 1 <= cDrawPicture.GetUbound(tmpArray, 0) Then

				tmpArray(Zorder2 - 1) = i
				targetTypeArray(Zorder2 - 1) = EnumObjectSelect.mm_YokoTextBox
			End If

NEXTStep9:
			TempObject = Nothing
		Next


		'Speach Balloon
		Mymax = mLineBalloonObject.LineBalloonNum(Index)
		For i = 1 To Mymax

			' Same pattern for speech balloons, tagged mm_LineBalloon.
			TempObject = mLineBalloonObject.colLineBalloon(Index)(CStr(i))

			If TempObject Is Nothing Then
				GoTo NEXTStep10
			End If

			If isSet_bkBoardObject = False Then
				If TempObject.FlagBKBoard Then
					TempObject = Nothing
					GoTo NEXTStep10
				End If

			ElseIf TempObject.FlagBKBoard Then
				If IsReggedBKBoardObjectMember(MybkBoardObject, EnumObjectSelect.mm_LineBalloon, i) Then
					TempObject = Nothing
					GoTo NEXTStep10
				End If
			Else
				TempObject = Nothing
				GoTo NEXTStep10
			End If


			Zorder2 = TempObject.Zorder
			If Zorder2 - 1 <= cDrawPicture.GetUbound(tmpArray, 0) Then

				tmpArray(Zorder2 - 1) = i
				targetTypeArray(Zorder2 - 1) = EnumObjectSelect.mm_LineBalloon
			End If

NEXTStep10:
			TempObject = Nothing
		Next


		'ClipPic
		Mymax = mClipPicObject.ClipPicNum(Index)
		For i = 1 To Mymax

			TempObject = mClipPicObject.colClipPic(Index)(CStr(i))

			If TempObject Is Nothing Then
				GoTo NEXTStep11
			End If

			If isSet_bkBoardObject = False Then
				If TempObject.FlagBKBoard Then
					TempObject = Nothing
					GoTo NEXTStep11
				End If

				' Clip pictures carry one extra rule in normal mode: on Index 1 a clip picture
				' that has an m_cBKBoard attached is skipped as well.
				If Index = 1 And TempObject.m_cBKBoard IsNot Nothing Then

					TempObject = Nothing
					GoTo NEXTStep11
				End If
			Else
				' In board mode clip pictures follow the same board-flag and registration test as
				' the other types, written as a nested If.
				If TempObject.FlagBKBoard Then
					If IsReggedBKBoardObjectMember(MybkBoardObject, EnumObjectSelect.mm_ClipPic, i) Then
						TempObject = Nothing
						GoTo NEXTStep11
					End If
				Else
					TempObject = Nothing
					GoTo NEXTStep11
				End If
			End If

			Zorder2 = TempObject.Zorder
			If Zorder2 - 1 <= cDrawPicture.GetUbound(tmpArray, 0) Then

				tmpArray(Zorder2 - 1) = i
				targetTypeArray(Zorder2 - 1) = EnumObjectSelect.mm_ClipPic
			End If

NEXTStep11:
			TempObject = Nothing
		Next

		'For polygon
		Mymax = mPolygonObject.PolygonNum(Index)
		For i = 1 To Mymax

			TempObject = mPolygonObject.colPolygon(Index)(CStr(i))

			If TempObject Is Nothing Then
				GoTo NEXTStep12
			End If

			If isSet_bkBoardObject = False Then
				If TempObject.FlagBKBoard Then
					TempObject = Nothing
					GoTo NEXTStep12
				End If

			ElseIf TempObject.FlagBKBoard Then
				If IsReggedBKBoardObjectMember(MybkBoardObject, EnumObjectSelect.mm_Polygon, i) Then
					TempObject = Nothing
					GoTo NEXTStep12
				End If
			Else
				TempObject = Nothing
				GoTo NEXTStep12
			End If


			Zorder2 = TempObject.Zorder
			If Zorder2 - 1 <= cDrawPicture.GetUbound(tmpArray, 0) Then

				tmpArray(Zorder2 - 1) = i
				targetTypeArray(Zorder2 - 1) = EnumObjectSelect.mm_Polygon
			End If

NEXTStep12:
			TempObject = Nothing
		Next

		'For pole
		Mymax = mPoleObject.PoleNum(Index)
		For i = 1 To Mymax

			' Same pattern for poles, tagged mm_Pole.
			TempObject = mPoleObject.colPole(Index)(CStr(i))

			If TempObject Is Nothing Then
				GoTo NEXTStep13
			End If

			If isSet_bkBoardObject = False Then
				If TempObject.FlagBKBoard Then
					TempObject = Nothing
					GoTo NEXTStep13
				End If

			ElseIf TempObject.FlagBKBoard Then
				If IsReggedBKBoardObjectMember(MybkBoardObject, EnumObjectSelect.mm_Pole, i) Then
					TempObject = Nothing
					GoTo NEXTStep13
				End If
			Else
				TempObject = Nothing
				GoTo NEXTStep13
			End If


			Zorder2 = TempObject.Zorder
			If Zorder2 - 1 <= cDrawPicture.GetUbound(tmpArray, 0) Then

				tmpArray(Zorder2 - 1) = i
				targetTypeArray(Zorder2 - 1) = EnumObjectSelect.mm_Pole
			End If

NEXTStep13:
			TempObject = Nothing
		Next

		'For Lead
		Mymax = mLeadObject.LeadNum(Index)
		For i = 1 To Mymax

			' Same pattern for leads, tagged mm_Lead.
			TempObject = mLeadObject.colLead(Index)(CStr(i))

			If TempObject Is Nothing Then
				GoTo NEXTStep14
			End If

			If isSet_bkBoardObject = False Then
				If TempObject.FlagBKBoard Then
					TempObject = Nothing
					GoTo NEXTStep14
				End If

			ElseIf TempObject.FlagBKBoard Then
				If IsReggedBKBoardObjectMember(MybkBoardObject, EnumObjectSelect.mm_Lead, i) Then
					TempObject = Nothing
					GoTo NEXTStep14
				End If
			Else
				TempObject = Nothing
				GoTo NEXTStep14
			End If


			Zorder2 = TempObject.Zorder
			If Zorder2 - 1 <= cDrawPicture.GetUbound(tmpArray, 0) Then

				tmpArray(Zorder2 - 1) = i
				targetTypeArray(Zorder2 - 1) = EnumObjectSelect.mm_Lead
			End If

NEXTStep14:
			TempObject = Nothing
		Next

		' Added lines ignore Zorder and are appended after all Zorder slots, so they always draw
		' over the other shapes.
		Mymax = mAddLineObject.AddLineNum(Index)
		' Appending starts from the current upper bound; for example MaxZorder 4 gives upper bound
		' 3, and two kept added lines land in slots 4 and 5.
		MaxObjectNum = cDrawPicture.GetUbound(tmpArray, 0)
		For i = 1 To Mymax

			TempObject = mAddLineObject.colAddLine(Index)(CStr(i))

			If TempObject Is Nothing Then
				GoTo NEXTStep15
			End If

			If isSet_bkBoardObject = False Then
				If TempObject.FlagBKBoard Then
					TempObject = Nothing
					GoTo NEXTStep15
				End If

			ElseIf TempObject.FlagBKBoard Then
				If IsReggedBKBoardObjectMember(MybkBoardObject, EnumObjectSelect.mm_AddLine, i) Then
					TempObject = Nothing
					GoTo NEXTStep15
				End If
			Else
				TempObject = Nothing
				GoTo NEXTStep15
			End If

			MaxObjectNum = MaxObjectNum + 1

			'UPGRADE_WARNING: 配列 tmpArray の下限が 1 から 0 に変わりました。 詳細については 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BE1-AF9B-476D-91EF-7BC929EBF1F8"' をクリックしてください。
			ReDim Preserve tmpArray(MaxObjectNum)
			' Both arrays grow together with Preserve so the Zorder slots survive and the index
			' and type stay paired.
			ReDim Preserve targetTypeArray(MaxObjectNum)

			tmpArray(MaxObjectNum) = i
			targetTypeArray(MaxObjectNum) = EnumObjectSelect.mm_AddLine

NEXTStep15:
			TempObject = Nothing
		Next

		' The image kind is recorded as MM_API in module state before any shape is drawn.
		m_OldImageKind = EnumImageKind.MM_API

		Dim ArrayPlace As Integer
		' Slots are drawn in array order, lowest Zorder first, so later shapes paint over earlier
		' ones; slots no shape filled still hold key 0 and the enum's zero value and are passed on
		' as they are.
		For ArrayPlace = 0 To cDrawPicture.GetUbound(tmpArray, 0)

			' Every shape is drawn through the same Graphics and handle pair that was obtained at
			' the top.
			DrawObjectByZorder(Pict, gdrImage, ogdiImage, Index, tmpArray(ArrayPlace), targetTypeArray(ArrayPlace), Xorg, Yorg)
		Next

		'//////////////////////////////////////////////////////////////////////////////////////////////////////////////
		' Annote that the handles of selected objects are not drawn in the picturebox for counting top object, 'MainFrm'.
		'//////////////////////////////////////////////////////////////////////////////////////////////////////////////
		
		DrawSelectedObjectHandle(Pict, gdrImage, ogdiImage, Index, Xorg, Yorg)

		' The handle is released in both ownership cases, before the Graphics is disposed.
		gdrImage.ReleaseHdc(ogdiImage)

		'Exit from this sub if the value is not assigned in this module.
		If IsValueAssigned = False Then Exit Sub

		' Only a Graphics this procedure obtained is disposed, followed by a refresh so the
		' PictureBox shows the new drawing.
		gdrImage.Dispose()
		Pict.Refresh()


	End Sub

End Module
End Namespace

' Applies one formatting attribute, picked by a Japanese format-name string, to each object in the
' current selection of this comment form. It then refreshes added lines and reserves an undo
' record. SetFormatInfo walks the selection table in mObjectCommon and uses each entry's selection
' type to decide which property to change. For measured arrows and lines it also updates the
' owning cMeasure, at most once per call, guarded by a per-measurement flag array. Added-line
' settings are stored in form fields rather than on objects, and SetAllAddLineClass pushes them
' out after the loop. SetUnDoToolStripButton4Text separately resets the undo and redo controls for
' the title or comment field.
Option Strict Off
Option Explicit On
Namespace FreePhotomasterPro.NET
	Partial Friend Class CommentInfo
		Inherits System.Windows.Forms.Form
		
		'## 2014/11/16 Add Start
		'変更
		'## 2014/11/16 Add End
		
		Private Sub SetFormatInfo(ByVal Index As Integer, ByVal strFormatName As String, ByVal tmpFormatInfo As mCommentInfo.FormatInfo)
			Dim tmpObj As Object
			Dim tmpType As mObjectCommon.EnumObjectSelect
			Dim tmpAddLine As Boolean = False
			
			' There is one flag per measurement number, from 0 to MeasureNum(0). ReDim takes the
			' upper bound, so MeasureNum(0) = 2 gives three slots. A set flag means that
			' measurement's cMeasure has already been handled in this call. When MeasureNum(0) is
			' negative, the array is never allocated.
			Dim tmpFlag() As Boolean
			If mMeasureObject.MeasureNum(0) >= 0 Then ReDim tmpFlag(mMeasureObject.MeasureNum(0))
			
			Dim i As Integer
			For i = 0 To cDrawPicture.GetUbound(tmpFlag, 0)
				tmpFlag(i) = False
			Next 
			
			' Row 0 of SelectedObjectClass holds each selected entry's type. The column index i,
			' together with Index, is passed to GetSelectedObjectClass to fetch the object itself.
			For i = 0 To cDrawPicture.GetUbound(mObjectCommon.SelectedObjectClass, 1)
				tmpType = mObjectCommon.SelectedObjectClass(0, i)
				If tmpType = mObjectCommon.EnumObjectSelect.mm_AddLine Then tmpAddLine = True
				
				' tmpAddLine has already been set for an added-line entry before this lookup. So
				' the refresh after the loop still runs even if that entry's object is Nothing or
				' is a background board and gets skipped.
				tmpObj = mObjectCommon.GetSelectedObjectClass(Index, i)
				If tmpObj Is Nothing Then GoTo ProcNext
				If tmpObj.FlagBKBoard Then GoTo ProcNext
				
				' tmpObj is late bound under Option Strict Off, so each property below is resolved
				' at run time on whatever class the entry holds. Names that differ only in letter
				' case resolve the same way. A format name that matches no case falls to Case Else
				' and changes nothing.
				Select Case strFormatName
					Case "水平方向揃え"
						If (tmpType = mObjectCommon.EnumObjectSelect.mm_YokoTextBox) Or (tmpType = mObjectCommon.EnumObjectSelect.mm_LineBalloon) Then
							' SetDrawStyle gets the new value and its style kind before the
							' object's own property is set. The same pairing recurs in the
							' alignment, underline and bold cases.
							SetDrawStyle(tmpFormatInfo.RectAlignH, cPublicVar.EnumDrawStyle.MM_AlignH)
							tmpObj.RectAlignH = tmpFormatInfo.RectAlignH
						ElseIf (tmpType = mObjectCommon.EnumObjectSelect.mm_Rect) Or (tmpType = mObjectCommon.EnumObjectSelect.mm_Ellipse) Or (tmpType = mObjectCommon.EnumObjectSelect.mm_Brackets) Or (tmpType = mObjectCommon.EnumObjectSelect.mm_CurlyBrace) Or (tmpType = mObjectCommon.EnumObjectSelect.mm_LeftBracket) Then 
							' Shapes carry text only through an optional text box, so they are
							' formatted only while FlagTextBoxShow is set.
							If tmpObj.FlagTextBoxShow Then
								SetDrawStyle(tmpFormatInfo.RectAlignH, cPublicVar.EnumDrawStyle.MM_AlignH)
								tmpObj.RectAlignH = tmpFormatInfo.RectAlignH
							End If
						ElseIf (tmpType = mObjectCommon.EnumObjectSelect.mm_TateTextBox) Then 
							SetDrawStyle(tmpFormatInfo.RectAlignH, cPublicVar.EnumDrawStyle.MM_AlignH)
							tmpObj.RectAlignH = tmpFormatInfo.RectAlignH
						End If
						
					Case "垂直方向揃え"
						If (tmpType = mObjectCommon.EnumObjectSelect.mm_YokoTextBox) Or (tmpType = mObjectCommon.EnumObjectSelect.mm_LineBalloon) Then
							SetDrawStyle(tmpFormatInfo.RectAlignV, cPublicVar.EnumDrawStyle.MM_AlignV)
							tmpObj.RectAlignV = tmpFormatInfo.RectAlignV
						ElseIf (tmpType = mObjectCommon.EnumObjectSelect.mm_Rect) Or (tmpType = mObjectCommon.EnumObjectSelect.mm_Ellipse) Or (tmpType = mObjectCommon.EnumObjectSelect.mm_Brackets) Or (tmpType = mObjectCommon.EnumObjectSelect.mm_CurlyBrace) Or (tmpType = mObjectCommon.EnumObjectSelect.mm_LeftBracket) Then 
							If tmpObj.FlagTextBoxShow Then
								SetDrawStyle(tmpFormatInfo.RectAlignV, cPublicVar.EnumDrawStyle.MM_AlignV)
								tmpObj.RectAlignV = tmpFormatInfo.RectAlignV
							End If
						ElseIf (tmpType = mObjectCommon.EnumObjectSelect.mm_TateTextBox) Then 
							SetDrawStyle(tmpFormatInfo.RectAlignV, cPublicVar.EnumDrawStyle.MM_AlignV)
							tmpObj.RectAlignV = tmpFormatInfo.RectAlignV
						End If
						
					Case "下線"
						If (tmpType = mObjectCommon.EnumObjectSelect.mm_YokoTextBox) Or (tmpType = mObjectCommon.EnumObjectSelect.mm_LineBalloon) Or (tmpType = mObjectCommon.EnumObjectSelect.mm_Lead) Then
							SetDrawStyle(tmpFormatInfo.RectULine, cPublicVar.EnumDrawStyle.MM_ULine)
							tmpObj.RectULine = tmpFormatInfo.RectULine
						ElseIf (tmpType = mObjectCommon.EnumObjectSelect.mm_Rect) Or (tmpType = mObjectCommon.EnumObjectSelect.mm_Ellipse) Or (tmpType = mObjectCommon.EnumObjectSelect.mm_Brackets) Or (tmpType = mObjectCommon.EnumObjectSelect.mm_CurlyBrace) Or (tmpType = mObjectCommon.EnumObjectSelect.mm_LeftBracket) Then 
							If tmpObj.FlagTextBoxShow Then
								SetDrawStyle(tmpFormatInfo.RectULine, cPublicVar.EnumDrawStyle.MM_ULine)
								tmpObj.RectULine = tmpFormatInfo.RectULine
							End If
						End If
						
					Case "文字太さ"
						' Bold is applied only when m_PHFTCSelect is mm_ExPic. In any other mode
						' this case leaves every object unchanged.
						If m_PHFTCSelect = EnumPHFTC.mm_ExPic Then
							If (tmpType = mObjectCommon.EnumObjectSelect.mm_YokoTextBox) Or (tmpType = mObjectCommon.EnumObjectSelect.mm_TateTextBox) Or (tmpType = mObjectCommon.EnumObjectSelect.mm_LineBalloon) Or (tmpType = mObjectCommon.EnumObjectSelect.mm_Lead) Then
								SetDrawStyle(tmpFormatInfo.RectFontBold, cPublicVar.EnumDrawStyle.MM_FontBold)
								tmpObj.RectFontBold = tmpFormatInfo.RectFontBold
							ElseIf (tmpType = mObjectCommon.EnumObjectSelect.mm_Rect) Or (tmpType = mObjectCommon.EnumObjectSelect.mm_Ellipse) Or (tmpType = mObjectCommon.EnumObjectSelect.mm_Brackets) Or (tmpType = mObjectCommon.EnumObjectSelect.mm_CurlyBrace) Or (tmpType = mObjectCommon.EnumObjectSelect.mm_LeftBracket) Then 
								If tmpObj.FlagTextBoxShow Then
									SetDrawStyle(tmpFormatInfo.RectFontBold, cPublicVar.EnumDrawStyle.MM_FontBold)
									tmpObj.RectFontBold = tmpFormatInfo.RectFontBold
								End If
							ElseIf (tmpType = mObjectCommon.EnumObjectSelect.mm_Arrow) Then 
								If tmpObj.FlagMeasured Then
									'計測オブジェクト
									Dim tmpMeasure As cMeasure
									' Measurements are keyed in colMeasure(0) by MeasureObjNum as
									' a string. The same number indexes tmpFlag, so it has to lie
									' within 0 to MeasureNum(0).
									tmpMeasure = colMeasure(0).Item(tmpObj.MeasureObjNum.ToString())
									If Not tmpMeasure Is Nothing Then
										' Example: two selected arrows both have MeasureObjNum 3.
										' The first finds tmpFlag(3) False, updates measurement 3
										' if its members are all grouped, and sets the flag. The
										' second skips the measurement. Both arrows themselves
										' still take the new value a few lines below.
										If tmpFlag(tmpObj.MeasureObjNum) = False Then
											' The measurement changes only when
											' IsAllMeasureMemberGrouped confirms it for list 0.
											' The flag is set either way, so a later member of the
											' same measurement does not try again.
											If IsAllMeasureMemberGrouped(0, tmpMeasure) Then tmpMeasure.RectFontBold = tmpFormatInfo.RectFontBold
											tmpFlag(tmpObj.MeasureObjNum) = True
										End If
										tmpMeasure = Nothing
									End If
									tmpObj.RectFontBold = tmpFormatInfo.RectFontBold
								End If
							End If
						End If
						
					Case "塗りつぶしの色"
						' The empty Then branch excludes arrows, lines, polygons and clipped
						' pictures; every other type takes the fill color directly. Polygons and
						' measured arrows are handled just below. Lines, clipped pictures and
						' unmeasured arrows keep their fill.
						If (tmpType = mObjectCommon.EnumObjectSelect.mm_Arrow) Or (tmpType = mObjectCommon.EnumObjectSelect.mm_Line) Or (tmpType = mObjectCommon.EnumObjectSelect.mm_Polygon) Or (tmpType = mObjectCommon.EnumObjectSelect.mm_ClipPic) Then
						Else
							tmpObj.BackColorIndex = tmpFormatInfo.BackColorIndex
						End If
						If tmpType = mObjectCommon.EnumObjectSelect.mm_Polygon Then
							tmpObj.BackColorIndex = tmpFormatInfo.BackColorIndex
						ElseIf tmpType = mObjectCommon.EnumObjectSelect.mm_Arrow Then 
							If tmpObj.FlagMeasured Then
								'計測オブジェクト
								Dim tmpMeasure As cMeasure
								tmpMeasure = colMeasure(0).Item(tmpObj.MeasureObjNum.ToString())
								If Not tmpMeasure Is Nothing Then
									If tmpFlag(tmpObj.MeasureObjNum) = False Then
										If IsAllMeasureMemberGrouped(0, tmpMeasure) Then tmpMeasure.BackColorIndex = tmpFormatInfo.BackColorIndex
										tmpFlag(tmpObj.MeasureObjNum) = True
									End If
									tmpMeasure = Nothing
								End If
								tmpObj.BackColorIndex = tmpFormatInfo.BackColorIndex
							End If
						End If
						
					Case "線の色"
						' Added lines get no per-object color here. The value goes into
						' m_AddLineColorIndex, which SetAllAddLineClass applies after the loop.
						' The width and pen-style cases follow the same pattern.
						If (tmpType = mObjectCommon.EnumObjectSelect.mm_AddLine) Then
							m_AddLineColorIndex = tmpFormatInfo.LineColorIndex
						ElseIf (tmpType = mObjectCommon.EnumObjectSelect.mm_Arrow) Or (tmpType = mObjectCommon.EnumObjectSelect.mm_Line) Then 
							If tmpObj.FlagMeasured Then
								'計測オブジェクト
								Dim tmpMeasure As cMeasure
								tmpMeasure = colMeasure(0).Item(tmpObj.MeasureObjNum.ToString())
								If Not tmpMeasure Is Nothing Then
									If tmpFlag(tmpObj.MeasureObjNum) = False Then
										'IsAllMeasureMemberGrouped() 追加 '2004/11
										If IsAllMeasureMemberGrouped(0, tmpMeasure) Then
											' A null pen style is swapped for OldPenStyle before
											' the color is set. The same swap is applied to the
											' object itself below and in the width case.
											If tmpMeasure.PenStyle = cPenStyle.mm_PS_NULL Then tmpMeasure.PenStyle = OldPenStyle
											tmpMeasure.LineColorIndex = tmpFormatInfo.LineColorIndex
										End If
										tmpFlag(tmpObj.MeasureObjNum) = True
									End If
									tmpMeasure = Nothing
								End If
							End If
							' This is reached for both measured and unmeasured arrows and lines.
							' So the object is recolored even when its measurement was skipped,
							' not grouped or not found.
							If tmpObj.PenStyle = cPenStyle.mm_PS_NULL Then tmpObj.PenStyle = OldPenStyle
							tmpObj.LineColorIndex = tmpFormatInfo.LineColorIndex
						Else
							If tmpObj.PenStyle = cPenStyle.mm_PS_NULL Then tmpObj.PenStyle = OldPenStyle
							tmpObj.LineColorIndex = tmpFormatInfo.LineColorIndex
						End If
						
					Case "フォントの色"
						If (tmpType = mObjectCommon.EnumObjectSelect.mm_YokoTextBox) Or (tmpType = mObjectCommon.EnumObjectSelect.mm_TateTextBox) Or (tmpType = mObjectCommon.EnumObjectSelect.mm_LineBalloon) Or (tmpType = mObjectCommon.EnumObjectSelect.mm_Lead) Then
							tmpObj.RectFontColorIndex = tmpFormatInfo.RectFontColorIndex
						ElseIf (tmpType = mObjectCommon.EnumObjectSelect.mm_Rect) Or (tmpType = mObjectCommon.EnumObjectSelect.mm_Ellipse) Or (tmpType = mObjectCommon.EnumObjectSelect.mm_Brackets) Or (tmpType = mObjectCommon.EnumObjectSelect.mm_CurlyBrace) Or (tmpType = mObjectCommon.EnumObjectSelect.mm_LeftBracket) Then 
							If tmpObj.FlagTextBoxShow Then
								tmpObj.RectFontColorIndex = tmpFormatInfo.RectFontColorIndex
							End If
						ElseIf (tmpType = mObjectCommon.EnumObjectSelect.mm_Arrow) Then 
							If tmpObj.FlagMeasured Then
								'計測オブジェクト
								Dim tmpMeasure As cMeasure
								tmpMeasure = colMeasure(0).Item(tmpObj.MeasureObjNum.ToString())
								If Not tmpMeasure Is Nothing Then
									If tmpFlag(tmpObj.MeasureObjNum) = False Then
										If IsAllMeasureMemberGrouped(0, tmpMeasure) Then tmpMeasure.RectFontColorIndex = tmpFormatInfo.RectFontColorIndex
										tmpFlag(tmpObj.MeasureObjNum) = True
									End If
									tmpMeasure = Nothing
								End If
								tmpObj.RectFontColorIndex = tmpFormatInfo.RectFontColorIndex
							End If
						End If
						
					Case "線の太さ"
						If (tmpType = mObjectCommon.EnumObjectSelect.mm_AddLine) Then
							m_AddLineWeightIndex = tmpFormatInfo.LineWeightIndex
						ElseIf (tmpType = mObjectCommon.EnumObjectSelect.mm_Arrow) Or (tmpType = mObjectCommon.EnumObjectSelect.mm_Line) Then 
							If tmpObj.FlagMeasured Then
								'計測オブジェクト
								Dim tmpMeasure As cMeasure
								tmpMeasure = colMeasure(0).Item(tmpObj.MeasureObjNum.ToString())
								If Not tmpMeasure Is Nothing Then
									If tmpFlag(tmpObj.MeasureObjNum) = False Then
										'IsAllMeasureMemberGrouped() 追加 '2004/11
										If IsAllMeasureMemberGrouped(0, tmpMeasure) Then
											If tmpMeasure.PenStyle = cPenStyle.mm_PS_NULL Then tmpMeasure.PenStyle = OldPenStyle
											tmpMeasure.LineWeightIndex = tmpFormatInfo.LineWeightIndex
										End If
										tmpFlag(tmpObj.MeasureObjNum) = True
									End If
									tmpMeasure = Nothing
								End If
							End If
							If tmpObj.PenStyle = cPenStyle.mm_PS_NULL Then tmpObj.PenStyle = OldPenStyle
							tmpObj.LineweightIndex = tmpFormatInfo.LineWeightIndex
						Else
							If tmpObj.PenStyle = cPenStyle.mm_PS_NULL Then tmpObj.PenStyle = OldPenStyle
							tmpObj.LineWeightIndex = tmpFormatInfo.LineWeightIndex
						End If
						
					Case "線のスタイル"
						If (tmpType = mObjectCommon.EnumObjectSelect.mm_AddLine) Then
							m_AddLinePenStyle = tmpFormatInfo.PenStyle
						ElseIf (tmpType = mObjectCommon.EnumObjectSelect.mm_Arrow) Or (tmpType = mObjectCommon.EnumObjectSelect.mm_Line) Then 
							If tmpObj.FlagMeasured Then
								'計測オブジェクト
								Dim tmpMeasure As cMeasure
								tmpMeasure = colMeasure(0).Item(tmpObj.MeasureObjNum.ToString())
								If Not tmpMeasure Is Nothing Then
									If tmpFlag(tmpObj.MeasureObjNum) = False Then
										'IsAllMeasureMemberGrouped() 追加 '2004/11
										If IsAllMeasureMemberGrouped(0, tmpMeasure) Then
											' Unlike the color and width cases, no OldPenStyle
											' swap happens here. The chosen style, a null style
											' included, is copied directly to the measurement and
											' to the object.
											tmpMeasure.PenStyle = tmpFormatInfo.PenStyle
										End If
										tmpFlag(tmpObj.MeasureObjNum) = True
									End If
									tmpMeasure = Nothing
								End If
							End If
							tmpObj.penstyle = tmpFormatInfo.PenStyle
						Else
							tmpObj.PenStyle = tmpFormatInfo.PenStyle
						End If
						
					' Pole width is applied only to mm_Pole entries; every other type is left as
					' it is.
					Case "支柱幅"
						If (tmpType = mObjectCommon.EnumObjectSelect.mm_Pole) Then
							tmpObj.PoleWidth = tmpFormatInfo.PoleWidth
						End If
						
					Case Else
				End Select
ProcNext: 
				' Entries skipped by the GoTo land here too, so the reference is cleared before
				' the next column in every path.
				tmpObj = Nothing
			Next 
			
			' tmpAddLine is set when any selected entry was an added line. The added-line refresh
			' runs only in that case.
			If tmpAddLine Then
				' Added lines are refreshed before the undo record below is reserved. That way the
				' record is taken after every change made in this call.
				SetAllAddLineClass()
			End If
			
			'アンドゥ・リドゥ用データ記録のための処理追加
			ReserveReDoUnDoCommentInfoAutoShape()
		End Sub
		
		''' <summary>
		''' Called after a text edit. Redo is disabled on both the toolbar button and the menu,
		''' while the undo button is enabled. Its caption and tooltip name the title field when
		''' tmpPHFTC is mm_ExTitle, and the comment field otherwise.
		''' </summary>
		Public Sub SetUnDoToolStripButton4Text(ByVal tmpPHFTC As cPublicVar.EnumPHFTC)
			リドゥToolStripButton4.Enabled = False
			mnuReDo.Enabled = False
			If tmpPHFTC = EnumPHFTC.mm_ExTitle Then
				アンドゥToolStripButton4.Enabled = True
				アンドゥToolStripButton4.Text = "アンドゥ(タイトル欄欄文字列)の取り消し"
				アンドゥToolStripButton4.ToolTipText = "アンドゥ(タイトル欄欄文字列)の取り消し"
			Else
				アンドゥToolStripButton4.Enabled = True
				アンドゥToolStripButton4.Text = "アンドゥ(コメント欄欄文字列)の取り消し"
				アンドゥToolStripButton4.ToolTipText = "アンドゥ(コメント欄欄文字列)の取り消し"
			End If
		End Sub
	End Class
End Namespace

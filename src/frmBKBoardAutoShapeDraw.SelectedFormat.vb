' Builds the starting state of the format dialog for the current selection by merging the
' attributes of each selected drawing object into one FormatInfoEx. SetSelectedObjectFontAttri and
' SetSelectedObjectRectAttri walk the selection and choose, by object kind, which attribute groups
' apply. They then call the per-attribute Set helpers, which all follow one merge rule: a field
' still at InitSetting takes the object's value, a matching field is kept, and a differing field
' becomes InValidSetting and stays that way. Each field ends as the shared value, as the mixed
' marker, or as InitSetting when no selected object supplied it.
Imports FreePhotomasterPro.NET.mObjectCommon

Namespace FreePhotomasterPro.NET
Partial Friend Class frmBKBoardAutoShapeDraw
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Marks a field that no object has supplied yet. InitProc writes it to every field, and each
    ''' merge helper tests for it to decide whether to take the current object's value as the first
    ''' one.
    ''' </summary>
    Private Const InitSetting As Integer = 1000




	'+++++++++++++++++++++++++++++++++++++
	'テキスト書式（フォントの属性）の設定
	'+++++++++++++++++++++++++++++++++++++
	Private Sub SetSelectedObjectFontAttri(ByRef tmpFormatInfo As FormatInfoEx, Optional ByVal FlagInitialize As Boolean = True)
		Dim i As Integer
		Dim SetSelectedObject As Integer
		Dim ObjString As Object
		Dim ObjSelect As EnumObjectSelect
		Dim objMeasure As cMeasure

		' Index of the current drawing. It is used to fetch the selected objects; the
		' measured-arrow branch calls GetSelectedIndex again to pick the matching colMeasure
		' entry.
		SetSelectedObject = GetSelectedIndex()
		'初期化
		If FlagInitialize Then InitProc(tmpFormatInfo)
		' Row 0 of SelectedObjectClass holds the object kind for each column.
		' GetSelectedObjectClass returns the matching object or Nothing, and Nothing entries are
		' skipped. ObjString is late-bound, so each object must expose the property names read
		' below or the call fails at run time.
		For i = 0 To cDrawPicture.GetUbound(SelectedObjectClass, 1)
			ObjSelect = SelectedObjectClass(0, i)
			ObjString = GetSelectedObjectClass(SetSelectedObject, i)
			If ObjString IsNot Nothing Then
				Select Case ObjSelect
					Case EnumObjectSelect.mm_LineBalloon, EnumObjectSelect.mm_YokoTextBox, EnumObjectSelect.mm_TateTextBox
						SetFontAttri(ObjString, tmpFormatInfo)
					Case EnumObjectSelect.mm_Ellipse, EnumObjectSelect.mm_Rect, EnumObjectSelect.mm_Brackets, EnumObjectSelect.mm_CurlyBrace, EnumObjectSelect.mm_LeftBracket
						' These shapes count only while their text box is shown, so the hidden
						' text of a plain shape cannot turn a common font value into mixed.
						If ObjString.FlagTextBoxShow Then
							SetFontAttri(ObjString, tmpFormatInfo)
						End If
					Case EnumObjectSelect.mm_Lead
						'フィールドを持ってないオブジェクトについては、サイズを初期表示
						SetFontAttri(ObjString, tmpFormatInfo)
						' After the merge, both alignments and the underline go back to
						' InitSetting. This discards whatever earlier objects in the loop
						' contributed to these three fields, and objects later in the loop start
						' them afresh.
						tmpFormatInfo.RectAlignH = InitSetting
						tmpFormatInfo.RectAlignV = InitSetting
						tmpFormatInfo.RectULineIndex = InitSetting
					Case EnumObjectSelect.mm_Arrow
						' Only measured arrows contribute font values. A grouped arrow reads them
						' from the cMeasure found in colMeasure under MeasureObjNum as a string
						' key; if no entry is found it adds nothing. Arrows never merge underline
						' or alignment, only colour, name, size and bold.
						If ObjString.FlagMeasured Then
							If ObjString.FlagGrouped Then
								objMeasure = colMeasure(GetSelectedIndex()).Item(ObjString.MeasureObjNum.ToString)
								If objMeasure IsNot Nothing Then
									SetFontColor(objMeasure, tmpFormatInfo)
									SetFontName(objMeasure, tmpFormatInfo)
									SetFontSize(objMeasure, tmpFormatInfo)
									SetFontBold(objMeasure, tmpFormatInfo)
									'フィールドを持ってないオブジェクトについては、サイズを初期表示
									tmpFormatInfo.RectAlignH = InitSetting
									tmpFormatInfo.RectAlignV = InitSetting
									tmpFormatInfo.RectULineIndex = InitSetting
									objMeasure = Nothing
								End If
							Else
								' An ungrouped measured arrow carries its own font properties.
								SetFontColor(ObjString, tmpFormatInfo)
								SetFontName(ObjString, tmpFormatInfo)
								SetFontSize(ObjString, tmpFormatInfo)
								SetFontBold(ObjString, tmpFormatInfo)
								'フィールドを持ってないオブジェクトについては、サイズを初期表示
								tmpFormatInfo.RectAlignH = InitSetting
								tmpFormatInfo.RectAlignV = InitSetting
								tmpFormatInfo.RectULineIndex = InitSetting
							End If
						End If
				End Select
				ObjString = Nothing
			End If
		Next
	End Sub

	'+++++++++++++++++++++++++++++++++++++++++++++++
	'オートシェイプの書式（線、図形の内側の属性）の設定
	'+++++++++++++++++++++++++++++++++++++++++++++++
	Private Sub SetSelectedObjectRectAttri(ByRef tmpFormatInfo As FormatInfoEx, Optional ByVal FlagInitialize As Boolean = True)
		Dim i As Integer
		Dim SetSelectedObject As Integer
		Dim ObjString As Object
		Dim ObjSelect As EnumObjectSelect
		Dim objMeasure As cMeasure

		SetSelectedObject = GetSelectedIndex()
		'初期化
		If FlagInitialize Then InitProc(tmpFormatInfo)
		For i = 0 To cDrawPicture.GetUbound(SelectedObjectClass, 1)
			ObjSelect = SelectedObjectClass(0, i)
			ObjString = GetSelectedObjectClass(SetSelectedObject, i)
			If ObjString IsNot Nothing Then
				Select Case ObjSelect
					' Text objects and leads contribute both fill and outline attributes.
					Case EnumObjectSelect.mm_LineBalloon, EnumObjectSelect.mm_YokoTextBox, EnumObjectSelect.mm_TateTextBox, EnumObjectSelect.mm_Lead
						SetRectAttri(ObjString, tmpFormatInfo)
					Case EnumObjectSelect.mm_Ellipse, EnumObjectSelect.mm_Brackets, EnumObjectSelect.mm_CurlyBrace, EnumObjectSelect.mm_LeftBracket, EnumObjectSelect.mm_Rect
						SetRectAttri(ObjString, tmpFormatInfo)
					Case EnumObjectSelect.mm_Polygon
						' Only a closed polygon has an interior. Any other free-form type
						' contributes outline attributes alone, so the fill field is left
						' untouched.
						If ObjString.FreeFormType = mPolygonObject.EnumFreeFormType.mm_Polygon Then
							SetRectAttri(ObjString, tmpFormatInfo)
						Else
							SetLineAttri(ObjString, tmpFormatInfo)
						End If
					' These kinds have no fill and give only outline attributes. Poles
					' additionally merge their four pole fields.
					Case EnumObjectSelect.mm_Arrow, EnumObjectSelect.mm_Line, EnumObjectSelect.mm_ClipPic, EnumObjectSelect.mm_Pole, EnumObjectSelect.mm_AddLine
						SetLineAttri(ObjString, tmpFormatInfo)
						If ObjSelect = EnumObjectSelect.mm_Pole Then
							' ObjString is converted to cPole for this call, so an object of
							' another class here would raise an InvalidCastException.
							SetPoleAttri(ObjString, tmpFormatInfo)
						ElseIf ObjSelect = EnumObjectSelect.mm_Arrow Then
							' Measured arrows also contribute a fill colour. For a grouped arrow
							' it comes from its cMeasure, otherwise from the arrow itself, using
							' the same merge rule as SetBackColor but written inline.
							If ObjString.FlagMeasured Then
								If ObjString.FlagGrouped Then
									objMeasure = colMeasure(GetSelectedIndex()).Item(ObjString.MeasureObjNum.ToString)
									If objMeasure IsNot Nothing Then
										If tmpFormatInfo.BackColorIndex = InitSetting Then
											tmpFormatInfo.BackColorIndex = objMeasure.BackColorIndex
										ElseIf tmpFormatInfo.BackColorIndex <> InValidSetting Then
											If tmpFormatInfo.BackColorIndex <> objMeasure.BackColorIndex Then
												tmpFormatInfo.BackColorIndex = InValidSetting
											End If
										End If
										objMeasure = Nothing
									End If
								Else
									If tmpFormatInfo.BackColorIndex = InitSetting Then
										tmpFormatInfo.BackColorIndex = ObjString.BackColorIndex
									ElseIf tmpFormatInfo.BackColorIndex <> InValidSetting Then
										If tmpFormatInfo.BackColorIndex <> ObjString.BackColorIndex Then
											tmpFormatInfo.BackColorIndex = InValidSetting
										End If
									End If
								End If
							End If
						End If
				End Select
			End If
			ObjString = Nothing
		Next
	End Sub

	'+++++++++++++++++++++++++++++++++++++
	'書式オブジェクトの初期化
	'+++++++++++++++++++++++++++++++++++++
	Private Sub InitProc(ByRef tmpFormatInfo As FormatInfoEx)
		'文字列書式
		tmpFormatInfo.RectAlignH = InitSetting
		tmpFormatInfo.RectAlignV = InitSetting
		tmpFormatInfo.RectULineIndex = InitSetting
		tmpFormatInfo.RectFontBoldIndex = InitSetting
		tmpFormatInfo.RectFontNameIndex = InitSetting
		tmpFormatInfo.RectFontSize = InitSetting
		'オートシェイプ書式
		tmpFormatInfo.BackColorIndex = InitSetting
		tmpFormatInfo.LineColorIndex = InitSetting
		tmpFormatInfo.RectFontColorIndex = InitSetting
		tmpFormatInfo.LineWeightIndex = InitSetting
		tmpFormatInfo.PenStyle = InitSetting
		'ポール
		tmpFormatInfo.PoleBackColorIndex = InitSetting
		tmpFormatInfo.PoleForeColorIndex = InitSetting
		' Pole width and interval are set with the literal 1000, not InitSetting. This matches the
		' literal 1000 that SetPoleAttri tests, so these values must change together with that
		' test rather than with the constant.
		tmpFormatInfo.PoleWidth = 1000
		tmpFormatInfo.PoleInterval = 1000
	End Sub

	'+++++++++++++++++++++++++++++++++++++++++++++++++++++
	'フォームに表示中のオートシェイプの内側属性を設定
	'+++++++++++++++++++++++++++++++++++++++++++++++++++++
	Private Sub SetRectAttri(ByVal objClass As Object, ByRef tmpFormatInfo As FormatInfoEx)
		' This is the same as SetLineAttri plus the fill colour. Every helper writes its own
		' field, so the call order does not matter.
		SetBackColor(objClass, tmpFormatInfo)
		SetLineColor(objClass, tmpFormatInfo)
		SetLineWeight(objClass, tmpFormatInfo)
		SetPenStyle(objClass, tmpFormatInfo)
	End Sub

	'+++++++++++++++++++++++++++++++++++++++++++++++++++++
	'フォームに表示中のオートシェイプの枠線属性を設定
	'+++++++++++++++++++++++++++++++++++++++++++++++++++++
	Private Sub SetLineAttri(ByVal objClass As Object, ByRef tmpFormatInfo As FormatInfoEx)
		SetLineColor(objClass, tmpFormatInfo)
		SetLineWeight(objClass, tmpFormatInfo)
		SetPenStyle(objClass, tmpFormatInfo)
	End Sub


	'++++++++++++++++++++++++++++++
	'ポールの書式情報の設定
	'++++++++++++++++++++++++++++++
	Private Sub SetPoleAttri(ByVal objClass As cPole, ByRef tmpFormatInfo As FormatInfoEx)
		' Each pole field is merged independently, so one field can be mixed while the others
		' still show a shared value.
		If tmpFormatInfo.PoleBackColorIndex = InitSetting Then
			tmpFormatInfo.PoleBackColorIndex = objClass.PoleBackColorIndex
		ElseIf tmpFormatInfo.PoleBackColorIndex <> InValidSetting Then
			If tmpFormatInfo.PoleBackColorIndex <> objClass.PoleBackColorIndex Then
				tmpFormatInfo.PoleBackColorIndex = InValidSetting
			End If
		End If

		If tmpFormatInfo.PoleForeColorIndex = InitSetting Then
			tmpFormatInfo.PoleForeColorIndex = objClass.PoleForeColorIndex
		ElseIf tmpFormatInfo.PoleForeColorIndex <> InValidSetting Then
			If tmpFormatInfo.PoleForeColorIndex <> objClass.PoleForeColorIndex Then
				tmpFormatInfo.PoleForeColorIndex = InValidSetting
			End If
		End If

		' Interval and width use 1000 as the unset marker and -1000 as the mixed marker, instead
		' of InitSetting and InValidSetting.
		If tmpFormatInfo.PoleInterval = 1000 Then
			tmpFormatInfo.PoleInterval = objClass.PoleInterval
		ElseIf tmpFormatInfo.PoleInterval <> -1000 Then
			If tmpFormatInfo.PoleInterval <> objClass.PoleInterval Then
				tmpFormatInfo.PoleInterval = -1000
			End If
		End If

		If tmpFormatInfo.PoleWidth = 1000 Then
			tmpFormatInfo.PoleWidth = objClass.PoleWidth
		ElseIf tmpFormatInfo.PoleWidth <> -1000 Then
			If tmpFormatInfo.PoleWidth <> objClass.PoleWidth Then
				tmpFormatInfo.PoleWidth = -1000
			End If
		End If
	End Sub

	'+++++++++++++++++++++++++++++++++++++++++++++
	'塗りつぶし色の初期表示を設定
	'+++++++++++++++++++++++++++++++++++++++++++++
	Private Sub SetBackColor(ByVal objClass As Object, ByRef tmpFormatInfo As FormatInfoEx)
		' Worked example: three objects with fill indexes 3, 3 and 5. The field starts at
		' InitSetting and becomes 3, then the second object matches and it stays 3, then 5 differs
		' and it becomes InValidSetting. After that the ElseIf skips every further object.
		If tmpFormatInfo.BackColorIndex = InitSetting Then
			tmpFormatInfo.BackColorIndex = objClass.BackColorIndex
		ElseIf tmpFormatInfo.BackColorIndex <> InValidSetting Then
			If tmpFormatInfo.BackColorIndex <> objClass.BackColorIndex Then
				tmpFormatInfo.BackColorIndex = InValidSetting
			End If
		End If
	End Sub

	'+++++++++++++++++++++++++++++++++++++++++++++
	'線の色の初期表示を設定
	'+++++++++++++++++++++++++++++++++++++++++++++
	Private Sub SetLineColor(ByVal objClass As Object, ByRef tmpFormatInfo As FormatInfoEx)
		' Same rule as SetBackColor. Because SetRectAttri and SetLineAttri both call this, filled
		' and outline-only objects share one line colour result.
		If tmpFormatInfo.LineColorIndex = InitSetting Then
			tmpFormatInfo.LineColorIndex = objClass.LineColorIndex
		ElseIf tmpFormatInfo.LineColorIndex <> InValidSetting Then
			If tmpFormatInfo.LineColorIndex <> objClass.LineColorIndex Then
				tmpFormatInfo.LineColorIndex = InValidSetting
			End If
		End If
	End Sub

	'+++++++++++++++++++++++++++++++++++++++++++++
	'線の太さの初期表示を設定
	'+++++++++++++++++++++++++++++++++++++++++++++
	Private Sub SetLineWeight(ByVal objClass As Object, ByRef tmpFormatInfo As FormatInfoEx)
		' Same merge rule, applied to the line weight index.
		If tmpFormatInfo.LineWeightIndex = InitSetting Then
			tmpFormatInfo.LineWeightIndex = objClass.LineWeightIndex
		ElseIf tmpFormatInfo.LineWeightIndex <> InValidSetting Then
			If tmpFormatInfo.LineWeightIndex <> objClass.LineWeightIndex Then
				tmpFormatInfo.LineWeightIndex = InValidSetting
			End If
		End If
	End Sub

	'+++++++++++++++++++++++++++++++++++++++++++++
	'線種の初期表示を設定
	'+++++++++++++++++++++++++++++++++++++++++++++
	Private Sub SetPenStyle(ByVal objClass As Object, ByRef tmpFormatInfo As FormatInfoEx)
		' Same merge rule, applied to the pen style. Open free-forms, lines and filled shapes all
		' feed this one field.
		If tmpFormatInfo.PenStyle = InitSetting Then
			tmpFormatInfo.PenStyle = objClass.PenStyle
		ElseIf tmpFormatInfo.PenStyle <> InValidSetting Then
			If tmpFormatInfo.PenStyle <> objClass.PenStyle Then
				tmpFormatInfo.PenStyle = InValidSetting
			End If
		End If
	End Sub

	'+++++++++++++++++++++++++++++++++++++
	'フォームに表示中のテキストボックスの属性を設定
	'+++++++++++++++++++++++++++++++++++++
	Private Sub SetFontAttri(ByVal objClass As Object, ByRef tmpFormatInfo As FormatInfoEx)
		'文字色の初期表示を設定
		SetFontColor(objClass, tmpFormatInfo)
		'フォント名の初期表示を設定
		SetFontName(objClass, tmpFormatInfo)
		'フォントサイズの初期表示を設定
		SetFontSize(objClass, tmpFormatInfo)
		'下線の初期表示を設定
		SetFontULine(objClass, tmpFormatInfo)
		'文字ひく（太字）の初期表示を設定
		SetFontBold(objClass, tmpFormatInfo)
		'水平書式の初期表示を設定
		SetAlignH(objClass, tmpFormatInfo)
		'垂直書式の初期表示を設定
		SetAlignV(objClass, tmpFormatInfo)
	End Sub

	'+++++++++++++++++++++++++++++++++++++++++++++
	'文字色の初期表示を設定
	'+++++++++++++++++++++++++++++++++++++++++++++
    Private Sub SetFontColor(ByVal objClass As Object, ByRef tmpFormatInfo As FormatInfoEx)
		' Called both through SetFontAttri and directly for measured arrows, so text boxes and
		' measure labels share one font colour result.
		If tmpFormatInfo.RectFontColorIndex = InitSetting Then
			tmpFormatInfo.RectFontColorIndex = objClass.RectFontColorIndex
		ElseIf tmpFormatInfo.RectFontColorIndex <> InValidSetting Then
			If tmpFormatInfo.RectFontColorIndex <> objClass.RectFontColorIndex Then
				tmpFormatInfo.RectFontColorIndex = InValidSetting
			End If
		End If
	End Sub

	'+++++++++++++++++++++++++++++++++++++++++++++
	'フォント名の初期表示を設定
	'+++++++++++++++++++++++++++++++++++++++++++++
	Private Sub SetFontName(ByVal objClass As Object, ByRef tmpFormatInfo As FormatInfoEx)
		If tmpFormatInfo.RectFontNameIndex = InitSetting Then
			' The object property is RectFontName and it is compared directly with the index
			' field. Whatever that property holds is the value stored and compared.
			tmpFormatInfo.RectFontNameIndex = objClass.RectFontName
		ElseIf tmpFormatInfo.RectFontNameIndex <> InValidSetting Then
			If tmpFormatInfo.RectFontNameIndex <> objClass.RectFontName Then
				tmpFormatInfo.RectFontNameIndex = InValidSetting
			End If
		End If
	End Sub

	'+++++++++++++++++++++++++++++++++++++++++++++
	'フォントサイズの初期表示を設定
	'+++++++++++++++++++++++++++++++++++++++++++++
	Private Sub SetFontSize(ByVal objClass As Object, ByRef tmpFormatInfo As FormatInfoEx)
		' Sizes are compared for exact equality, so two sizes that differ only slightly still
		' count as mixed.
		If tmpFormatInfo.RectFontSize = InitSetting Then
			tmpFormatInfo.RectFontSize = objClass.RectFontSize
		ElseIf tmpFormatInfo.RectFontSize <> InValidSetting Then
			If tmpFormatInfo.RectFontSize <> objClass.RectFontSize Then
				tmpFormatInfo.RectFontSize = InValidSetting
			End If
		End If
	End Sub
	'+++++++++++++++++++++++++++++++++++++++++++++
	'下線の初期表示を設定
	'+++++++++++++++++++++++++++++++++++++++++++++
	Private Sub SetFontULine(ByVal objClass As Object, ByRef tmpFormatInfo As FormatInfoEx)
		If tmpFormatInfo.RectULineIndex = InitSetting Then
			' The object exposes RectULine and the form field is RectULineIndex. The value is
			' copied and compared as is.
			tmpFormatInfo.RectULineIndex = objClass.RectULine
		ElseIf tmpFormatInfo.RectULineIndex <> InValidSetting Then
			If tmpFormatInfo.RectULineIndex <> objClass.RectULine Then
				tmpFormatInfo.RectULineIndex = InValidSetting
			End If
		End If
	End Sub

	'+++++++++++++++++++++++++++++++++++++++++++++
	'太字の初期表示を設定
	'+++++++++++++++++++++++++++++++++++++++++++++
	Private Sub SetFontBold(ByVal objClass As Object, ByRef tmpFormatInfo As FormatInfoEx)
		If tmpFormatInfo.RectFontBoldIndex = InitSetting Then
			' The object exposes RectFontBold, which is stored into RectFontBoldIndex without
			' conversion.
			tmpFormatInfo.RectFontBoldIndex = objClass.RectFontBold
		ElseIf tmpFormatInfo.RectFontBoldIndex <> InValidSetting Then
			If tmpFormatInfo.RectFontBoldIndex <> objClass.RectFontBold Then
				tmpFormatInfo.RectFontBoldIndex = InValidSetting
			End If
		End If
	End Sub

	'+++++++++++++++++++++++++++++++++++++++++++++
	'水平書式の初期表示を設定
	'+++++++++++++++++++++++++++++++++++++++++++++
    Private Sub SetAlignH(ByVal objClass As Object, ByRef tmpFormatInfo As FormatInfoEx)
		' Lead and measured-arrow handling resets this field after their merge, so only text
		' objects later in the loop decide its result.
		If tmpFormatInfo.RectAlignH = InitSetting Then
			tmpFormatInfo.RectAlignH = objClass.RectAlignH
		ElseIf tmpFormatInfo.RectAlignH <> InValidSetting Then
			If tmpFormatInfo.RectAlignH <> objClass.RectAlignH Then
				tmpFormatInfo.RectAlignH = InValidSetting
			End If
		End If
	End Sub

	'+++++++++++++++++++++++++++++++++++++++++++++
	'垂直書式の初期表示を設定
	'+++++++++++++++++++++++++++++++++++++++++++++
	Private Sub SetAlignV(ByVal objClass As Object, ByRef tmpFormatInfo As FormatInfoEx)
		If tmpFormatInfo.RectAlignV = InitSetting Then
			' Merged the same way as horizontal alignment and reset in the same cases by the Lead
			' and measured-arrow branches.
			tmpFormatInfo.RectAlignV = objClass.RectAlignV
		ElseIf tmpFormatInfo.RectAlignV <> InValidSetting Then
			If tmpFormatInfo.RectAlignV <> objClass.RectAlignV Then
				tmpFormatInfo.RectAlignV = InValidSetting
			End If
		End If
	End Sub
End Class

End Namespace

' Gives hover feedback and applies styles for the drawing-object toolbars of the form that edits
' comments with pictures. The mouse-move handlers read the one selected object through
' SelectedObjectClass and GetSelectedObjectClass, then repaint the line-weight and pen-style
' buttons so that only the hovered button and the object's current choice keep a colour.
' SetDrawStyle pushes a toolbar value into each per-kind style record that matches the selection.
' SetDrawObjectAttri copies the record for the kind being drawn onto NewDrawClass and recolours
' the toolbar swatches to match. Members are reached late-bound through Object, which Option
' Strict Off permits.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Namespace FreePhotomasterPro.NET
Partial Friend Class frmThumbNailPicEdit
	Inherits System.Windows.Forms.Form
	' ﾀｲﾄﾙ:  画像付きコメントの編集フォーム
	'
	
	
	Private Sub PanelLineWeight_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles PanelLineWeight.MouseMove
		Dim ButtonNo As Integer
		Dim Button As System.Windows.Forms.MouseButtons = eventArgs.Button
		
		' GetUbound on dimension 1 gives -1 when nothing is selected and 1 or more when several
		' objects are; both cases exit, so the buttons are reset only while exactly one object,
		' column 0, is selected.
		If cDrawPicture.GetUbound(SelectedObjectClass, 1) = -1 Or cDrawPicture.GetUbound(SelectedObjectClass, 1) > 0 Then
			Exit Sub
		End If
		
		Dim tmpobject As Object
		tmpobject = GetSelectedObjectClass(0, 0)
		If tmpobject Is Nothing Then
			Exit Sub
		End If
		
		Dim tmpLineWeightIndex As Integer
		' Late-bound read; the button whose index equals this weight keeps its highlight, while
		' the other nine go back to the control colour.
		tmpLineWeightIndex = tmpobject.LineWeightIndex
		
		'スペースでペンの太さを変更後、再び太さを選択できるようにする
		For ButtonNo = 0 To 9
			If ButtonNo <> tmpLineWeightIndex Then
				LineWeight(ButtonNo).BackColor = System.Drawing.SystemColors.Control
			End If
		Next 
	End Sub
	
	Private Sub PanelPenStyle_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles PanelPenStyle.MouseMove
		
		Dim tmpPenStyle As cPenStyle
		Dim ButtonNo As Integer
		
		If cDrawPicture.GetUbound(SelectedObjectClass, 1) = -1 Or cDrawPicture.GetUbound(SelectedObjectClass, 1) > 0 Then
			Exit Sub
		End If
		
		Dim tmpobject As Object
		tmpobject = GetSelectedObjectClass(0, 0)
		If tmpobject Is Nothing Then
			Exit Sub
		End If
		tmpPenStyle = tmpobject.PenStyle
		
		Dim tmpPenStyleIndex As Integer
		' The object stores a cPenStyle, so GetSelectedPenStyleIndex maps it to a button position
		' from 0 to 3 that can be compared with ButtonNo.
		tmpPenStyleIndex = GetSelectedPenStyleIndex(tmpPenStyle)
		
		'スペースでペンの太さを変更後、再び太さを選択できるようにする
		For ButtonNo = 0 To 3
			If ButtonNo <> tmpPenStyleIndex Then
				PenStyle(ButtonNo).BackColor = System.Drawing.SystemColors.Control
			End If
		Next 
		
	End Sub
	
	Private Sub PenStyle_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs)
		Dim tmpPenStyle As cPenStyle
		Dim ButtonNo, Index As Integer
		Dim Sender As System.Windows.Forms.PictureBox = eventSender
		' The hovered button's position comes from its Tag, so each PenStyle PictureBox must carry
		' its own index there.
		Index = Sender.Tag
		
		If cDrawPicture.GetUbound(SelectedObjectClass, 1) = -1 Or cDrawPicture.GetUbound(SelectedObjectClass, 1) > 0 Then
			Exit Sub
		End If
		
		Dim tmpobject As Object
		tmpobject = GetSelectedObjectClass(0, 0)
		If tmpobject Is Nothing Then
			Exit Sub
		End If
		tmpPenStyle = tmpobject.PenStyle
		
		Dim tmpPenStyleIndex As Integer
		tmpPenStyleIndex = GetSelectedPenStyleIndex(tmpPenStyle)
		
		'スペースでペンの太さを変更後、再び太さを選択できるようにする
		For ButtonNo = 0 To 3
			If ButtonNo <> tmpPenStyleIndex Then
				' Example: with the current style at 1 and the mouse over button 2, button 2 gets
				' PenMouseMoveColor, buttons 0 and 3 go back to Control, and button 1 is left as
				' it is.
				If ButtonNo = Index Then
					PenStyle(ButtonNo).BackColor = cAlbum2.ToColor(PenMouseMoveColor)
				Else
					PenStyle(ButtonNo).BackColor = System.Drawing.SystemColors.Control
				End If
			End If
		Next 
		
	End Sub
	
	Private Sub CommentInfoPictureShow()
		' A zero handle means no image is loaded, so the placeholder panel and view are shown
		' instead of painting.
		If hBitmap = 0 Then
			BackPanel.Visible = True
			PicView.Visible = True
		Else
			Dim PicHeight, PicWidth As Integer
			' Width and height are filled by reference before PicturePaint uses them.
			GetPicSizeLong(PicWidth, PicHeight)
			PicturePaint(hBitmap, PicWidth, PicHeight)
		End If
		
	End Sub
	
	Private Sub SetDrawObjectAttri()
		
		'機能;編集セット後のオブジェクトの色、スタイル等を設定する
		'
		'パラメータ：
		'      なし
		'
		' 返り値;
		Dim tmpobject As Object
		' There is nothing to style when no new object is being created.
		If NewDrawClass Is Nothing Then
			Exit Sub
		End If
		' Each branch copies the style record for the kind in DrawObjectClass onto the new object,
		' then recolours the toolbar swatch buttons to match that record.
		Select Case DrawObjectClass
			Case EnumObjectSelect.mm_Line
				tmpobject = NewDrawClass
				tmpobject.LineColorIndex = LineDrawStyle.PicLineColorIndex
				tmpobject.LineWeightIndex = LineDrawStyle.PicLineWeightIndex
				tmpobject.PenStyle = LineDrawStyle.PicLineStyle
				tmpobject = Nothing
				
				PicLineButton2.BackColor = cAlbum2.ToColor(mObjectDraw.retColor(LineDrawStyle.PicLineColorIndex))
			Case EnumObjectSelect.mm_Arrow
				tmpobject = NewDrawClass
				tmpobject.LineColorIndex = LineDrawStyle.PicLineColorIndex
				tmpobject.LineWeightIndex = LineDrawStyle.PicLineWeightIndex
				tmpobject.PenStyle = LineDrawStyle.PicLineStyle
				tmpobject.BeginArrowHeadSize = LineDrawStyle.ArrowHeadStyle.tmBeginArrowHeadSize
				tmpobject.BeginArrowHeadStyle = LineDrawStyle.ArrowHeadStyle.tmBeginArrowHeadStyle
				tmpobject.EndArrowHeadStyle = LineDrawStyle.ArrowHeadStyle.tmEndArrowHeadStyle
				tmpobject.EndArrowHeadSize = LineDrawStyle.ArrowHeadStyle.tmEndArrowHeadSize
				tmpobject = Nothing
				
				PicLineButton2.BackColor = cAlbum2.ToColor(mObjectDraw.retColor(LineDrawStyle.PicLineColorIndex))
			Case EnumObjectSelect.mm_Brackets, EnumObjectSelect.mm_CurlyBrace, EnumObjectSelect.mm_LeftBracket
				tmpobject = NewDrawClass
				tmpobject.LineColorIndex = BracketDrawStyle.PicLineColorIndex
				tmpobject.LineWeightIndex = BracketDrawStyle.PicLineWeightIndex
				tmpobject.PenStyle = BracketDrawStyle.PicLineStyle
				tmpobject.RectFontName = BracketDrawStyle.FontNameIndex
				tmpobject.RectFontSize = BracketDrawStyle.FontSize
				tmpobject = Nothing
				PicLineButton2.BackColor = cAlbum2.ToColor(mObjectDraw.retColor(BracketDrawStyle.PicLineColorIndex))
			Case EnumObjectSelect.mm_Polygon
				' A closed polygon takes the brush colour; any other free-form shape gets a
				' transparent fill, and its brush swatch is left unchanged.
				If m_FreeFormType = EnumFreeFormType.mm_Polygon Then
					tmpobject = NewDrawClass
					tmpobject.LineColorIndex = PolygonDrawStyle.PicLineColorIndex
					tmpobject.LineWeightIndex = PolygonDrawStyle.PicLineWeightIndex
					tmpobject.PenStyle = PolygonDrawStyle.PicLineStyle
					tmpobject.BackColorIndex = PolygonDrawStyle.PanelBrushColorIndex
					tmpobject = Nothing
					PicLineButton2.BackColor = cAlbum2.ToColor(mObjectDraw.retColor(PolygonDrawStyle.PicLineColorIndex))
					PicBrushButton2.BackColor = cAlbum2.ToColor(mObjectDraw.retColor(PolygonDrawStyle.PanelBrushColorIndex))
				Else
					tmpobject = NewDrawClass
					tmpobject.LineColorIndex = PolygonDrawStyle.PicLineColorIndex
					tmpobject.LineWeightIndex = PolygonDrawStyle.PicLineWeightIndex
					tmpobject.PenStyle = PolygonDrawStyle.PicLineStyle
					tmpobject.BackColorIndex = PMColor.mm_TRANSPARENT
					tmpobject = Nothing
					PicLineButton2.BackColor = cAlbum2.ToColor(mObjectDraw.retColor(PolygonDrawStyle.PicLineColorIndex))
				End If
				
			' Pole and lead objects receive no style here.
			Case EnumObjectSelect.mm_Pole
				
			Case EnumObjectSelect.mm_Lead
				
			Case EnumObjectSelect.mm_Ellipse, EnumObjectSelect.mm_Rect
				tmpobject = NewDrawClass
				tmpobject.LineColorIndex = RectDrawStyle.PicLineColorIndex
				tmpobject.LineWeightIndex = RectDrawStyle.PicLineWeightIndex
				tmpobject.PenStyle = RectDrawStyle.PicLineStyle
				tmpobject.BackColorIndex = RectDrawStyle.PanelBrushColorIndex
				' Rectangles and ellipses take their font name and size from BracketDrawStyle, not
				' from RectDrawStyle.
				tmpobject.RectFontName = BracketDrawStyle.FontNameIndex
				tmpobject.RectFontSize = BracketDrawStyle.FontSize
				tmpobject = Nothing
				PicLineButton2.BackColor = cAlbum2.ToColor(mObjectDraw.retColor(RectDrawStyle.PicLineColorIndex))
				PicBrushButton2.BackColor = cAlbum2.ToColor(mObjectDraw.retColor(RectDrawStyle.PanelBrushColorIndex))
			Case Else
				tmpobject = NewDrawClass
				tmpobject.LineColorIndex = TextBoxDrawStyle.PicLineColorIndex
				tmpobject.LineWeightIndex = TextBoxDrawStyle.PicLineWeightIndex
				tmpobject.PenStyle = TextBoxDrawStyle.PicLineStyle
				tmpobject.BackColorIndex = TextBoxDrawStyle.PanelBrushColorIndex
				tmpobject.RectFontName = TextBoxDrawStyle.FontNameIndex
				tmpobject.RectFontSize = TextBoxDrawStyle.FontSize
				' Any exception in the text-only settings is swallowed, so the remaining
				' assignments in this block are skipped, but the line and brush swatches below are
				' still updated.
				Try
					If DrawObjectClass = EnumObjectSelect.mm_YokoTextBox Or DrawObjectClass = EnumObjectSelect.mm_TateTextBox Or DrawObjectClass = EnumObjectSelect.mm_LineBalloon Then
						tmpobject.RectFontColorIndex = TextBoxDrawStyle.PicFontColorIndex
						PicFontButton2.BackColor = cAlbum2.ToColor(mObjectDraw.retColor(TextBoxDrawStyle.PicFontColorIndex))
						tmpobject.RectFontName = TextBoxDrawStyle.FontNameIndex
						tmpobject.RectFontSize = TextBoxDrawStyle.FontSize
						tmpobject.RectAlignH = TextBoxDrawStyle.AlignH
						tmpobject.RectAlignV = TextBoxDrawStyle.AlignV
						tmpobject.RectFontBold = TextBoxDrawStyle.FontBold
						tmpobject.RectUline = TextBoxDrawStyle.ULIne
					End If
				Catch
				End Try
				PicLineButton2.BackColor = cAlbum2.ToColor(mObjectDraw.retColor(TextBoxDrawStyle.PicLineColorIndex))
				PicBrushButton2.BackColor = cAlbum2.ToColor(mObjectDraw.retColor(TextBoxDrawStyle.PanelBrushColorIndex))
				
				tmpobject = Nothing
		End Select
	End Sub
	
	Public Sub SetDrawStyle(ByVal Value As Integer, ByVal tmpDrawStyleType As cPublicVar.EnumDrawStyle)
		
		'機能;上部のツールバーのボタンが押された時にフォーカスがあるオブジェクトのスタイルを
		'     設定し変更する
		'
		'返り値;
		'      なし
		' コントロールのインデクス、ボタンで渡された部分とは異なる
		
		If SelectedObjectClassIncludeLine() Then
			' The checks are independent, so with a mixed selection the same value goes into
			' several style records.
			SetDrawStyleValue(LineDrawStyle, Value, tmpDrawStyleType)
		End If
		If SelectedObjectClassIncludeBracket() Then
			SetDrawStyleValue(BracketDrawStyle, Value, tmpDrawStyleType)
		End If
		If SelectedObjectClassIncludeRect() Then
			SetDrawStyleValue(RectDrawStyle, Value, tmpDrawStyleType)
		End If
		If SelectedObjectClassIncludePolygon Then
			SetDrawStyleValue(PolygonDrawStyle, Value, tmpDrawStyleType)
		End If
		' The text-box check comes last, so the early Exit Sub for a lone picture-info text box
		' leaves the other records already updated and only TextBoxDrawStyle untouched.
		If SelectedObjectClassIncludeTextBox Then
			If SelectedObjectClassOnlySATUEIBI() = True Then
				Exit Sub
			End If
			SetDrawStyleValue(TextBoxDrawStyle, Value, tmpDrawStyleType)
		End If
		
	End Sub
	
	Private Function SelectedObjectClassOnlySATUEIBI() As Boolean
		' Only a selection of exactly one object can qualify; in that case the loop runs once,
		' with i = 0.
		If cDrawPicture.GetUbound(SelectedObjectClass, 1) = 0 Then
			
			Dim i As Integer
			Dim tmpyoko As cTextBox
			Dim tmpObjectClass As EnumObjectSelect
			
			For i = 0 To cDrawPicture.GetUbound(SelectedObjectClass, 1)
				
				tmpObjectClass = SelectedObjectClass(0, i)
				
				If tmpObjectClass = EnumObjectSelect.mm_YokoTextBox Then
					' Row 0 of SelectedObjectClass holds the object kind, and row 1 is passed with
					' it to GetObjectClass to fetch the instance.
					tmpyoko = GetObjectClass(0, SelectedObjectClass(0, i), SelectedObjectClass(1, i))
					If tmpyoko Is Nothing Then
					Else
						' Returns True only when the single selection is an mm_YokoTextBox object
						' with PicInfo set; a lookup that returns Nothing falls through to False.
						If tmpyoko.PicInfo = True Then
							tmpyoko = Nothing
							Return True
						End If
						tmpyoko = Nothing
					End If
				End If
			Next 
		End If
		Return False
	End Function
End Class
End Namespace

' Implements editing commands on the form's canvas. It toggles polygon vertex-move mode, and it
' copies, cuts and pastes text in YokoText through the system clipboard. It copies selected shapes
' into the PastedObject/PastedObjectType buffers and their measures into PastedMeasureObject; cut
' also deletes the originals and records undo data. It also orders measure points along the
' horizontal, vertical or diagonal axis, draws a preview of the pole link polyline, and draws a
' trim edge line kept inside the page. Option Strict Off permits the late-bound member access used
' on the Object-typed shape variables below.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
Partial Friend Class frmThumbNailPicEdit
	Inherits System.Windows.Forms.Form
	'部分確定座標
	'トリムエッジの種類
	'寸法点の一番初めの座標
	''引き出し線のためのPoint配列(右クリック位置が格納)
	''引き出し線の角数

	Private Sub mnuVertex_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuVertex.Click
		System.Windows.Forms.Application.DoEvents()
		' Flips between moving one point and moving all points; any mode other than
		' mm_MoveAllPoint becomes mm_MoveAllPoint.
		If (mPolygonObject.m_PolygonMove = mPolygonObject.EnumPolygonMoveMode.mm_MoveAllPoint) Then
			mPolygonObject.m_PolygonMove = mPolygonObject.EnumPolygonMoveMode.mm_MoveOnePoint
		Else
			mPolygonObject.m_PolygonMove = mPolygonObject.EnumPolygonMoveMode.mm_MoveAllPoint
		End If
		DrawAutoShape(Nothing)
	End Sub
	Private Sub mnuVertex2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuVertex2.Click
		System.Windows.Forms.Application.DoEvents()
		If (mPolygonObject.m_PolygonMove = mPolygonObject.EnumPolygonMoveMode.mm_MoveAllPoint) Then
			mPolygonObject.m_PolygonMove = mPolygonObject.EnumPolygonMoveMode.mm_MoveOnePoint
		Else
			mPolygonObject.m_PolygonMove = mPolygonObject.EnumPolygonMoveMode.mm_MoveAllPoint
		End If
        ' Refresh repaints first, so the selected trim polygon line drawn next sits on top of the
        ' fresh image instead of being erased by the repaint.
        PicView.Refresh()
        TrimPolygonDrawSelectedLine(cPublicVar.m_TrimPolygon)

    End Sub
	'Added for AddPage
	Private Sub YokoTextCopy()
		
		Dim objText As System.Windows.Forms.TextBox
		objText = YokoText
		' Focus is set before the selection is read; an empty selection leaves the clipboard as it
		' was.
		objText.Focus()
		
        If objText.SelectedText <> "" Then
            ' Clipboard errors, for example when another process holds the clipboard, are
            ' swallowed and the copy silently does nothing.
            Try
                My.Computer.Clipboard.Clear()
                My.Computer.Clipboard.SetText(objText.SelectedText)
            Catch
            End Try
        End If
        objText = Nothing
    End Sub
	
	'Added for AddPage
	Private Sub YokoTextCut()
		
		Dim objText As System.Windows.Forms.TextBox
		objText = YokoText
		objText.Focus()
		If objText.SelectedText <> "" Then
		    Try
		        My.Computer.Clipboard.Clear()
		        My.Computer.Clipboard.SetText(objText.SelectedText)
			' The selection is removed only after writing to the clipboard succeeded.
			objText.SelectedText = ""
			' emSelectedEnd is reset to 0, the same as after a paste.
			emSelectedEnd = 0
		    Catch
		    End Try
		End If
		objText = Nothing
	End Sub
	'Added for AddPage
	Private Sub YokoTextPaste()
		
		Dim objText As System.Windows.Forms.TextBox
		objText = YokoText
		objText.Focus()
		' The box is enabled before the paste so the selection can be replaced.
		objText.Enabled = True
		
		' Not wrapped in Try, so a clipboard failure here propagates to the caller. Whatever text
		' the clipboard holds replaces the current selection.
		objText.SelectedText = My.Computer.Clipboard.GetText
		objText = Nothing
		emSelectedEnd = 0
	End Sub
	
	'Added for AddPage
	Public Sub ObjectCopy()
		Dim I As Integer
		Dim i5 As Integer
		Dim k As Integer
		
		' k starts at -1 so the first ReDim Preserve creates a one-element array.
		k = -1
		i5 = 0
		'Clipboard nodes are cleared
		Try
			' The system clipboard is emptied, so a later paste in this form comes from
			' PastedObject rather than from stale clipboard text.
			My.Computer.Clipboard.Clear()
		Catch
		End Try
		
		'Delete Pasted Object
		DeletePastedObject()
		DeleteMamezuCopyObject()
		
		'Copy Selected Object To pasted Object
		For I = 0 To GetUbound(SelectedObjectClass, 1)
			Dim m_SelectedObject As Object
			Dim m_SelectedObjectType As EnumObjectSelect
			m_SelectedObjectType = SelectedObjectClass(0, I)
			' i5 stays 0, so objects and, at the end, measures are always read from collection
			' index 0.
			m_SelectedObject = GetSelectedObjectClass(i5, I)
			k = k + 1
			' Both buffers grow by one per selected item, even for mm_NonObject, which leaves that
			' PastedObject slot as Nothing.
			ReDim Preserve PastedObject(k)
			ReDim Preserve PastedObjectType(k)
			Select Case m_SelectedObjectType
				Case EnumObjectSelect.mm_NonObject
					
				' Horizontal and vertical text boxes share cTextBox; arrows and lines share cLine;
				' brackets, curly braces and left brackets share cRect.
				Case EnumObjectSelect.mm_YokoTextBox
					PastedObject(k) = New cTextBox()
					cTextBoxCopy(m_SelectedObject, PastedObject(k))
				Case EnumObjectSelect.mm_TateTextBox
					PastedObject(k) = New cTextBox()
					cTextBoxCopy(m_SelectedObject, PastedObject(k))
				Case EnumObjectSelect.mm_Arrow
					PastedObject(k) = New cLine()
					cLineCopy(m_SelectedObject, PastedObject(k))
				Case EnumObjectSelect.mm_Ellipse
					PastedObject(k) = New cEllipse()
					cEllipseCopy(m_SelectedObject, PastedObject(k))
				Case EnumObjectSelect.mm_Rect
					PastedObject(k) = New cRect()
					cRectCopy(m_SelectedObject, PastedObject(k))
				Case EnumObjectSelect.mm_Line
					PastedObject(k) = New cLine()
					cLineCopy(m_SelectedObject, PastedObject(k))
				Case EnumObjectSelect.mm_Brackets
					PastedObject(k) = New cRect()
					cRectCopy(m_SelectedObject, PastedObject(k))
				Case EnumObjectSelect.mm_CurlyBrace
					PastedObject(k) = New cRect()
					cRectCopy(m_SelectedObject, PastedObject(k))
				Case EnumObjectSelect.mm_ClipPic
					PastedObject(k) = New cClipPic()
					' Late-bound check: the copy only gets a fresh cBKBoard when the source has
					' one, before the copy routine fills it in.
					If m_SelectedObject.m_cBKBoard IsNot Nothing Then
						PastedObject(k).m_cBKboard = New cBKBoard
					End If
					cClipPicCopyWithHandle(m_SelectedObject, PastedObject(k))
				Case EnumObjectSelect.mm_LineBalloon
					PastedObject(k) = New cLineBalloon()
					cLineBalloonCopy(m_SelectedObject, PastedObject(k))
				Case EnumObjectSelect.mm_LeftBracket
					PastedObject(k) = New cRect()
					cRectCopy(m_SelectedObject, PastedObject(k))
				Case EnumObjectSelect.mm_Polygon
					PastedObject(k) = New cPolygon()
					cPolygonCopy(m_SelectedObject, PastedObject(k))
				Case EnumObjectSelect.mm_Pole
					PastedObject(k) = New cPole()
					cPoleCopy(m_SelectedObject, PastedObject(k))
				Case EnumObjectSelect.mm_Lead
					PastedObject(k) = New cLead()
					cLeadCopy(m_SelectedObject, PastedObject(k))
			End Select
			PastedObjectType(I) = m_SelectedObjectType
		Next I
		SetPastedMeasureObject(i5)
	End Sub
	
	''' <summary>
	''' Fills the paste buffers like ObjectCopy, but reads from collection Index. It does not clear
	''' the system clipboard or call DeleteMamezuCopyObject.
	''' </summary>
	Public Sub ObjectCut(ByVal Pict As System.Windows.Forms.PictureBox, ByVal Index As Integer, ByVal Xorg As Single, ByVal Yorg As Single)
		Dim I As Integer
		Dim k As Integer
		Dim tmpObject As Object
		k = -1
		'Delete Pasted Object
		DeletePastedObject()
		'Copy Selected Object To pasted Object
		For I = 0 To GetUbound(SelectedObjectClass, 1)
			'selected Object Class Type
			Dim m_SelectedObjectType As EnumObjectSelect
			m_SelectedObjectType = SelectedObjectClass(0, I)
			' tmpObject is reused across passes and reassigned on each one.
			tmpObject = GetSelectedObjectClass(Index, I)
			k = k + 1
			ReDim Preserve PastedObject(k)
			ReDim Preserve PastedObjectType(k)
			Select Case m_SelectedObjectType
				Case EnumObjectSelect.mm_NonObject
					
				Case EnumObjectSelect.mm_YokoTextBox
					PastedObject(k) = New cTextBox()
					cTextBoxCopy(tmpObject, PastedObject(k))
				Case EnumObjectSelect.mm_TateTextBox
					PastedObject(k) = New cTextBox()
					cTextBoxCopy(tmpObject, PastedObject(k))
				Case EnumObjectSelect.mm_Arrow
					PastedObject(k) = New cLine()
					cLineCopy(tmpObject, PastedObject(k))
				Case EnumObjectSelect.mm_Ellipse
					PastedObject(k) = New cEllipse()
					cEllipseCopy(tmpObject, PastedObject(k))
				Case EnumObjectSelect.mm_Rect
					PastedObject(k) = New cRect()
					cRectCopy(tmpObject, PastedObject(k))
				Case EnumObjectSelect.mm_Line
					PastedObject(k) = New cLine()
					cLineCopy(tmpObject, PastedObject(k))
				Case EnumObjectSelect.mm_Brackets
					PastedObject(k) = New cRect()
					cRectCopy(tmpObject, PastedObject(k))
				Case EnumObjectSelect.mm_CurlyBrace
					PastedObject(k) = New cRect()
					cRectCopy(tmpObject, PastedObject(k))
				Case EnumObjectSelect.mm_ClipPic
					PastedObject(k) = New cClipPic()
					If tmpObject.m_cBKBoard IsNot Nothing Then
						PastedObject(k).m_cBKboard = New cBKBoard
					End If
					cClipPicCopyWithHandle(tmpObject, PastedObject(k))
				Case EnumObjectSelect.mm_LineBalloon
					PastedObject(k) = New cLineBalloon()
					cLineBalloonCopy(tmpObject, PastedObject(k))
				Case EnumObjectSelect.mm_LeftBracket
					PastedObject(k) = New cRect()
					cRectCopy(tmpObject, PastedObject(k))
				Case EnumObjectSelect.mm_Polygon
					PastedObject(k) = New cPolygon()
					cPolygonCopy(tmpObject, PastedObject(k))
				Case EnumObjectSelect.mm_Pole
					PastedObject(k) = New cPole()
					cPoleCopy(tmpObject, PastedObject(k))
				Case EnumObjectSelect.mm_Lead
					PastedObject(k) = New cLead()
					cLeadCopy(tmpObject, PastedObject(k))
			End Select
			PastedObjectType(I) = m_SelectedObjectType
		Next I
		' Measures are copied while the selection still exists, because the next step deletes it.
		SetPastedMeasureObject(Index)
		'Delete Selected Object
		DeleteSelectedObject(0, Xorg, Yorg, True)
		' Undo/redo information is recorded only after the deletion, so the saved state reflects
		' the cut.
		ReserveReDoUnDoCommentInfoAutoShape()
	End Sub
	
	''Added for AddPage
	Private Sub SetPastedMeasureObject(ByVal Index As Integer)
		
		' ReDim without Preserve discards the previous pasted measures, and the buffer is sized to
		' match m_FlagMeasureSelected index for index.
		ReDim PastedMeasureObject(GetUbound(m_FlagMeasureSelected, 0))
		Dim J As Integer
		For J = 0 To GetUbound(m_FlagMeasureSelected, 0)
			If m_FlagMeasureSelected(J) = True Then
				PastedMeasureObject(J) = New cMeasure()
				Dim m_Measure As cMeasure
				' Collection keys are one-based strings, so flag index 0 reads the measure keyed
				' "1".
				m_Measure = colMeasure(Index).Item(CStr(J + 1))
				
				' If no measure exists under that key, the slot keeps the empty cMeasure created
				' above.
				If m_Measure IsNot Nothing Then
					cMeasureCopy(m_Measure, PastedMeasureObject(J))
					' These two calls act on the copy only, after cMeasureCopy has filled it.
					PastedMeasureObject(J).DeleteLineObjNum()
					PastedMeasureObject(J).DeleteArrowObjNum()
				End If
			End If
		Next 
	End Sub
	
	Private Function IsCursorOnHandlePos() As Boolean
		' Handles count only while something is selected; otherwise the result is False.
		If GetUbound(SelectedObjectClass, 1) >= 0 Then
			' Arrow, balloon, lead and rect handles count whenever they are not None. Text box
			' handles count only when they are neither None nor Trim.
			If ArrowHandlePos <> EnumArrowHandlePos.mm_None Or _
			  LineBalloonHandlePos <> BalloonHandlePos.mm_None Or _
			  LeadHandlePos <> EnumLeadHandlePos.mm_None Or _
			  RectHandlePos <> EnumRectHandlePos.mm_None Or _
			  (TateTextHandlePos <> TextBoxHandlePos.mm_None And _
			  TateTextHandlePos <> TextBoxHandlePos.mm_Trim) Or _
			  (YokoTextHandlePos <> TextBoxHandlePos.mm_None And _
			  YokoTextHandlePos <> TextBoxHandlePos.mm_Trim) Then
				IsCursorOnHandlePos = True
				Exit Function
			End If
		End If
		IsCursorOnHandlePos = False
	End Function
	
	Private Sub EasyDrawAutoShape(ByVal Pict As System.Windows.Forms.PictureBox)
		Dim p_Graphics As System.Drawing.Graphics
		' The Graphics is created for Pict and disposed right after drawing.
		p_Graphics = Pict.CreateGraphics
		DrawAutoShape(p_Graphics)
		p_Graphics.Dispose()
	End Sub
	
	Private Sub SetTextBoxMoveMode(ByVal OldTextBoxSelectedMode As mYokoTextBoxObject.SelectedMode)
		' Acts only when exactly one object is selected (upper bound 0).
		If GetUbound(SelectedObjectClass, 1) <> 0 Then Exit Sub
		If OldTextBoxSelectedMode = mYokoTextBoxObject.SelectedMode.mm_Input Then
			ReDrawObjectWithTextBox(False)
		End If
	End Sub
	
	''' <summary>
	''' True only for an arrow or line in collection 0 that belongs to a measure (FlagMeasured)
	''' whose members are not all grouped. A missing line or measure gives False.
	''' </summary>
	Private Function OnUnGroupedMeasureObject(ByVal tmpSelectedObjectClass As EnumObjectSelect, ByVal ObjNum As Integer) As Boolean
		If tmpSelectedObjectClass = EnumObjectSelect.mm_Arrow Or tmpSelectedObjectClass = EnumObjectSelect.mm_Line Then
			Dim SelectedLine As cLine
			If tmpSelectedObjectClass = EnumObjectSelect.mm_Arrow Then
				SelectedLine = colArrow(0).Item(CStr(ObjNum))
			Else
				SelectedLine = colLine(0).Item(CStr(ObjNum))
			End If
			If SelectedLine Is Nothing Then Return False
			
			If SelectedLine.FlagMeasured = True Then
				
				Dim m_MeasureObj As cMeasure
				m_MeasureObj = colMeasure(0).Item(CStr(SelectedLine.MeasureObjNum))
				'Null Check
				If m_MeasureObj Is Nothing Then Return False
				If IsAllMeasureMemberGrouped(0, m_MeasureObj) = True Then Return False
				Return True
			Else
				Return False
			End If
		Else
			Return False
		End If
	End Function
	
	''' <summary>
	''' Orders by X and then by Y, ascending. For example, (1,5) against (1,2) returns 1, so (1,2)
	''' sorts first.
	''' </summary>
	Private Function ComparePointX(ByVal a As PointF, ByVal b As PointF) As Integer
		If a.X < b.X Then Return -1
		If b.X < a.X Then Return 1
        ''Next Sort Y Axis
		If a.Y < b.Y Then Return -1
		If b.Y < a.Y Then Return 1
        Return 0
	End Function
	''' <summary>
	''' The same ordering with the axes swapped: Y first, then X.
	''' </summary>
	Private Function ComparePointY(ByVal a As PointF, ByVal b As PointF) As Integer
        ''First Sort Y Axis
		If a.Y < b.Y Then Return -1
		If b.Y < a.Y Then Return 1
        ''Next Sort X Axis
		If a.X < b.X Then Return -1
		If b.X < a.X Then Return 1
        Return 0
	End Function
	
	''' <summary>
	''' The same X-then-Y order as ComparePointX, applied to points that carry their original index.
	''' </summary>
	Private Function ComparePointFWithIndexX(ByVal a As PointFWithIndex, ByVal b As PointFWithIndex) As Integer
		If a.X < b.X Then Return -1
		If b.X < a.X Then Return 1
        ''Next Sort Y Axis
		If a.Y < b.Y Then Return -1
		If b.Y < a.Y Then Return 1
        Return 0
	End Function
	
	''' <summary>
	''' Projects each measure point onto the line through emMeasurePointF0 at angle emDiagonalTheta,
	''' sorts by the projected X (then Y), and reorders MeasurePointF by that order while keeping
	''' the original coordinates.
	''' </summary>
	Private Sub MeasurePointFSortOnDiagonalCase()
		Dim newX As Single
		Dim newY As Single
		Dim B As Single
		Dim A As Single
		Dim AXBY As Single
		Dim tmpoldMeasurePointF() As PointF
		Dim I As Integer
		Dim tmpPointFWithIndex(GetUbound(MeasurePointF, 0)) As PointFWithIndex
		Dim Theta As Single
		ReDim tmpoldMeasurePointF(GetUbound(MeasurePointF, 0))
		
		Theta = emDiagonalTheta
		' The line's direction is (B, A) with slope A/B = tan(Theta). At exactly π/2 the tangent
		' cannot be used, so a vertical direction (0, 100) is used instead.
		If Theta <> (Math.PI / 2) Then
			B = 100
			A = CSng(B * Math.Tan(Theta))
		Else
			B = 0
			A = 100
		End If
		For I = 0 To GetUbound(MeasurePointF, 0)
			' A snapshot is needed because MeasurePointF is overwritten in place below.
			tmpoldMeasurePointF(I) = MeasurePointF(I)
		Next I
        For I = 0 To GetUbound(MeasurePointF, 0)
            ' AXBY is the component along the normal (A, -B) divided by its squared length.
            ' Subtracting AXBY times that normal gives the projection. For Theta = π/4 (A ≈ B =
            ' 100), p0 = (0,0) and p = (2,0): AXBY = 200/20000 = 0.01, so the projection is (2-1,
            ' 0+1) = (1,1).
            AXBY = (A * (MeasurePointF(I).X - emMeasurePointF0.X) - B * (MeasurePointF(I).Y - emMeasurePointF0.Y)) / (A * A + B * B)
            newX = MeasurePointF(I).X - AXBY * A
            newY = MeasurePointF(I).Y + AXBY * B
            tmpPointFWithIndex(I).Index = I
            tmpPointFWithIndex(I).X = newX
            tmpPointFWithIndex(I).Y = newY
        Next I
        ' For a vertical line every projected X equals emMeasurePointF0.X, so the Y tie-break
        ' decides the order.
        Array.Sort(tmpPointFWithIndex, AddressOf ComparePointFWithIndexX)
        For I = 0 To GetUbound(MeasurePointF, 0)
            MeasurePointF(I) = tmpoldMeasurePointF(tmpPointFWithIndex(I).Index)
        Next I
	End Sub
	
	'寸法点のソートを行う
	Private Sub MeasurePointFSort()
		Dim M_Type As EnumMeasureType
		M_Type = NewMeasureClass.Type
		
		' Other measure types leave MeasurePointF unsorted.
		Select Case M_Type
			Case EnumMeasureType.MM_Horz
				Array.Sort(MeasurePointF, AddressOf ComparePointX)
			Case EnumMeasureType.MM_Vert
				Array.Sort(MeasurePointF, AddressOf ComparePointY)
			Case EnumMeasureType.MM_Diagonal
				MeasurePointFSortOnDiagonalCase()
		End Select
	End Sub
	''引出し線の境界線描画
	Private Sub DrawPoleLinkBorderLine(ByVal KeyValues As System.Windows.Forms.Keys, ByVal X As Single, ByVal Y As Single)
		
		Dim X0, Y0, tmpX, tmpY As Single
		Dim J As Integer
		Dim I As Integer
		Dim hDC As Integer
		Dim hOldPen, hPen As Integer
		Dim p As System.Drawing.Graphics
		Dim lngROP2 As Integer
		Dim CurPoint As Point
		Dim LinkNum As Integer
		
		LinkNum = PoleLinkPointNum
		
		' With no link points or too few stored points, only a repaint happens, which clears any
		' earlier preview.
		If LinkNum < 1 Then
			PicView.Refresh()
			Exit Sub
		End If
		If LinkNum - 1 > GetUbound(PoleLinkPointF, 0) Then
			PicView.Refresh()
			Exit Sub
		End If
		' The last stored link point, scaled to the display, is the anchor for Shift snapping of
		' the cursor copies tmpX/tmpY. X and Y themselves are used without GetScaleX/GetScaleY.
		X0 = GetScaleX(PoleLinkPointF(LinkNum - 1).X)
		Y0 = GetScaleY(PoleLinkPointF(LinkNum - 1).Y)
		tmpX = X
		tmpY = Y
		
		If (KeyValues And System.Windows.Forms.Keys.Shift) = System.Windows.Forms.Keys.Shift Then
			Call mArrowObject.AngleByStep(X0, Y0, tmpX, tmpY)
		End If
		' The repaint clears the previous preview before the new one is drawn directly on the
		' device context.
		PicView.Refresh()
		
		p = PicView.CreateGraphics
		hDC = p.GetHdc.ToInt32
		lngROP2 = GetROP2(hDC)
		' The current raster mode is saved in lngROP2 so it can be restored when drawing ends.
		I = SetROP2(hDC, 6)
		hPen = CreatePen(0, 1, FromColor(System.Drawing.Color.Black))
		hOldPen = SelectObject(hDC, hPen)
		
		Dim FJKUbound As Integer
		
		X0 = GetScaleX(PoleLinkPointF(0).X)
		Y0 = GetScaleY(PoleLinkPointF(0).Y)
		' The polyline runs from point 0 through point LinkNum-1 and then to the cursor. For
		' example, LinkNum = 3 draws 0→1→2→cursor.
		I = MoveToEx(hDC, X0, Y0, CurPoint)
		
		FJKUbound = LinkNum - 1
		For J = 1 To FJKUbound
			X0 = GetScaleX(PoleLinkPointF(J).X)
			Y0 = GetScaleY(PoleLinkPointF(J).Y)
			I = LineTo(hDC, X0, Y0)
		Next J
		I = LineTo(hDC, tmpX, tmpY)
		
		' GDI state is undone in reverse order: old pen reselected, created pen deleted, raster
		' mode restored, then the HDC released before disposing the Graphics.
		I = SelectObject(hDC, hOldPen)
		I = DeleteObject(hPen)
		
		I = SetROP2(hDC, lngROP2)
		Call p.ReleaseHdc(hDC)
		p.Dispose()
	End Sub
	
	'トリム欄ラインのドロー
	Private Sub DrawEdgeTrimMoveLine(ByVal pHDC As Integer, ByVal PicRect As RECTEx, ByVal X As Single, ByVal Y As Single, ByVal Xorg As Single, ByVal Yorg As Single, ByVal tmpPageScale As Single)
		Dim sngCommentKanaMINDistance As Single
		' The trim line must stay at least 10 units, times tmpPageScale, from the opposite page
		' edge.
		sngCommentKanaMINDistance = 10
		
		Select Case emEdgeTrimKind
			Case EnumTrimKind.MM_TrimLeft
				' X+Xorg is the page coordinate. For a left trim it is clamped to [intLeft,
				' intRight - 10*scale]. For example, with intRight = 500, scale 2 and Xorg 0, X =
				' 495 becomes 480. X is ByVal, so clamping affects only this drawing.
				If X + Xorg <= PicRect.intLeft Then
					X = PicRect.intLeft - Xorg ''Page Left
				End If
				If PicRect.intRight - sngCommentKanaMINDistance * tmpPageScale < X + Xorg Then
					X = PicRect.intRight - sngCommentKanaMINDistance * tmpPageScale - Xorg
				End If
				
				' Vertical lines span the page height, shifted by -Yorg into the origin-relative
				' coordinates used for X.
				TrimDrawLine(pHDC, X, -Yorg + PicRect.intTop, X, -Yorg + PicRect.intBottom)
			Case EnumTrimKind.MM_TrimRight
				' A right trim is clamped to [intLeft + 10*scale, intRight]; top and bottom trims
				' below apply the same rule to Y.
				If X + Xorg >= PicRect.intRight Then
					X = PicRect.intRight - Xorg ''Page right
				End If
				If PicRect.intLeft + sngCommentKanaMINDistance * tmpPageScale > X + Xorg Then
					X = PicRect.intLeft + sngCommentKanaMINDistance * tmpPageScale - Xorg
				End If
				
				TrimDrawLine(pHDC, X, -Yorg + PicRect.intTop, X, -Yorg + PicRect.intBottom)
			Case EnumTrimKind.MM_TrimTop
				If Y + Yorg <= PicRect.intTop Then
					Y = PicRect.intTop - Yorg ''Page Top
				End If
				If PicRect.intBottom - sngCommentKanaMINDistance * tmpPageScale < Y + Yorg Then
					Y = PicRect.intBottom - sngCommentKanaMINDistance * tmpPageScale - Yorg
				End If
				
				' Horizontal lines span the page width, shifted by -Xorg.
				TrimDrawLine(pHDC, -Xorg + PicRect.intLeft, Y, -Xorg + PicRect.intRight, Y)
			Case EnumTrimKind.MM_TrimBottom
				If Y + Yorg >= PicRect.intBottom Then
					Y = PicRect.intBottom - Yorg ''Page Bottom
				End If
				If PicRect.intTop + sngCommentKanaMINDistance * tmpPageScale > Y + Yorg Then
					Y = PicRect.intTop + sngCommentKanaMINDistance * tmpPageScale - Yorg
				End If
				
				TrimDrawLine(pHDC, -Xorg + PicRect.intLeft, Y, -Xorg + PicRect.intRight, Y)
		End Select
	End Sub
End Class
End Namespace

' Drives the live preview of the background-board style editor. Each change handler writes one
' setting into the shared emBKBoardStyleInfo record and calls PicPreview.Refresh. The Paint
' handler then copies that record into emBKBoardObject through SetBKBoardObject, asks
' mBKBoard.MakeMetaBKBoard for a metafile and stretches it over the picture box. DrawGroupBox then
' writes seven row labels beside the preview, placed from the row heights mBKBoard reports.
' FlagCombo and FlagText make handlers ignore selections the code sets itself, and FlagFormShown
' and FlagPaint hold off painting. Mouse-downs on most controls hide PanelBrush and clear
' FlagPanelBrushShow.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.Win32
Namespace FreePhotomasterPro.NET
''UPGRADE_NOTE: Form frmBKStyleEdit は Form フォームから Class フォームにアップグレードされました。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm' をクリックしてください。
Partial Public Class frmBKStyleEdit
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Outcome codes for a row-design check; with no explicit values, MM_OK is 0 and the later
	''' members count up by one.
	''' </summary>
	Private Enum EnumStyleCheck
		MM_OK
		MM_NotBracketClose
		MM_FreeSectionAreaMix
	End Enum
	
	''' <summary>
	''' Identifies which of the four colour targets the brush panel is choosing for; the members
	''' take the default values 0 to 3 in the order listed.
	''' </summary>
	Private Enum EnumBrushSelect
		mm_BKBackColor
		mm_BKLineColor
		mm_ItemFontColor
		mm_ContentFontColor
	End Enum
	
	
	''' <summary>
	''' Copies every field of the given style record into emBKBoardObject, which is the object
	''' handed to MakeMetaBKBoard, GetBKBoardRectF and GetBKBoardH3H4. The Paint handler calls this
	''' first, so edits made only to emBKBoardStyleInfo reach the drawing on the next repaint.
	''' </summary>
	Private Sub SetBKBoardObject(ByVal tmpBKBoardStyleInfo As mBKBoard.BKBoardStyleInfo)
		With emBKBoardObject
			.StyleName = tmpBKBoardStyleInfo.tmStyleName
			Dim i As Integer
			' Seven rows, indices 0 to 6, matching the seven labels DrawGroupBox writes; the row
			' arrays on both sides need at least seven elements.
			For i = 0 To 6
				.Design(i) = tmpBKBoardStyleInfo.tmRowDesign(i)
				.RowItem1ListString(i) = tmpBKBoardStyleInfo.tmRowItem1ListString(i)
				.RowItem2ListString(i) = tmpBKBoardStyleInfo.tmRowItem2ListString(i)
			Next 

			.RatioIndex = tmpBKBoardStyleInfo.tmBKBoardStyle.tmRatioIndex

			.BackColorIndex = tmpBKBoardStyleInfo.tmBKBoardStyle.tmBackColorIndex
			.LineColorIndex = tmpBKBoardStyleInfo.tmBKBoardStyle.tmLineColorIndex
			.OuterLineWeightIndex = tmpBKBoardStyleInfo.tmBKBoardStyle.tmOuterLineWeightIndex
			.InnerLineWeightIndex = tmpBKBoardStyleInfo.tmBKBoardStyle.tmInnerLineWeightIndex
			.AddShade = tmpBKBoardStyleInfo.tmBKBoardStyle.tmAddShade
			.ShadeLocationIndex = tmpBKBoardStyleInfo.tmBKBoardStyle.tmShadeLocationIndex

			.WidthIndex = tmpBKBoardStyleInfo.tmBKBoardStyle.tmWidthIndex
			.LocationIndex = tmpBKBoardStyleInfo.tmBKBoardStyle.tmLocationIndex

			.LocationOffset = tmpBKBoardStyleInfo.tmBKBoardStyle.tmLocationOffset

			.ItemFontName = tmpBKBoardStyleInfo.tmRowItemFont.tmFontName
			.ItemFontBold = tmpBKBoardStyleInfo.tmRowItemFont.tmFontBold
			.ItemFontSizeIndex = tmpBKBoardStyleInfo.tmRowItemFont.tmFontSizeIndex
			.ItemFontColorIndex = tmpBKBoardStyleInfo.tmRowItemFont.tmFontColorIndex

			.BKItemAlignH = tmpBKBoardStyleInfo.tmRowItemFont.tmBKItemAlignH
			.Item1Adjust = tmpBKBoardStyleInfo.tmRowItemFont.tmItem1Adjust
			.Item2Adjust = tmpBKBoardStyleInfo.tmRowItemFont.tmItem2Adjust

			.ContentFontName = tmpBKBoardStyleInfo.tmRowContentFont.tmFontName
			.ContentFontBold = tmpBKBoardStyleInfo.tmRowContentFont.tmFontBold
			.ContentFontSizeIndex = tmpBKBoardStyleInfo.tmRowContentFont.tmFontSizeIndex
			.ContentFontColorIndex = tmpBKBoardStyleInfo.tmRowContentFont.tmFontColorIndex

			.BKContentAlignH = tmpBKBoardStyleInfo.tmRowContentFont.tmBKContentAlignH

		End With
		
	End Sub
	
	''' <summary>
	''' Clicking the preview closes the colour brush panel, as every MouseDown handler in this class
	''' does.
	''' </summary>
	Private Sub PicPreview_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PicPreview.MouseDown
		PanelBrush.Visible = False
		FlagPanelBrushShow = False
	End Sub
	
	''' <summary>
	''' Rebuilds the whole board image on every paint rather than caching it, so any change in
	''' emBKBoardStyleInfo shows as soon as Refresh is called.
	''' </summary>
	Private Sub PicPreview_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PicPreview.Paint
		Dim g As Graphics = e.Graphics
		Dim PicPreview As PictureBox

	    ' The local deliberately takes the sender, so the sizes below come from the control being
	    ' painted.
	    PicPreview = sender

		' FlagPaint lets other code suspend preview drawing while it changes several settings at
		' once.
		If FlagPaint Then Return
		' Until the form is shown the style record and combos may not be loaded, so nothing is
		' drawn.
		If FlagFormShown = False Then Return

		SetBKBoardObject(emBKBoardStyleInfo)

		
		' The first argument to MakeMetaBKBoard is 0 when OptPic on frmBKBoardSetting is checked
		' and 1 otherwise; the preview thus follows that setting on the other form.
		Dim lRetDC As Integer
		Dim MetafileObjectTmp As System.Drawing.Imaging.Metafile
		If frmBKBoardSetting.OptPic.Checked = True Then
			lRetDC = 0
		Else
			lRetDC = 1
		End If
		MetafileObjectTmp = mBKBoard.MakeMetaBKBoard(lRetDC, emBKBoardObject, Nothing, False)
		
		' When no metafile comes back, the picture box is left unpainted and the row labels are
		' not redrawn.
		If MetafileObjectTmp Is Nothing = False Then

			' High-quality interpolation and smoothing are set because the metafile is scaled to a
			' size other than its own.
			g.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic
			g.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.HighQuality
			g.PixelOffsetMode = System.Drawing.Drawing2D.PixelOffsetMode.HighQuality
			g.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAliasGridFit
			g.CompositingQuality = System.Drawing.Drawing2D.CompositingQuality.HighQuality

			' The image is stretched to the full client rectangle, so its aspect ratio follows the
			' picture box, not the metafile.
			g.DrawImage(MetafileObjectTmp, New Rectangle(0, 0, _
			PicPreview.ClientRectangle.Width, PicPreview.ClientRectangle.Height))

			Dim nH As Single = MetafileObjectTmp.Height
			Dim nW As Single = MetafileObjectTmp.Width

			' A new metafile is created on every paint, so each one is disposed here once drawn.
			MetafileObjectTmp.Dispose()
			' The labels are redrawn after every preview paint, because a style change can move
			' the rows they point at.
			Using gGroupBox As Graphics = GroupBox1.CreateGraphics
				DrawGroupBox(gGroupBox)
			End Using
		End If
	End Sub
	
	''' <summary>
	''' Writes the labels "1行目→" to "7行目→" in a 50-pixel strip left of the preview, each centred on
	''' its row. Row heights come in board units from mBKBoard and are scaled to preview pixels.
	''' </summary>
	Private Sub DrawGroupBox(ByVal g As Graphics)
		Dim MetaRectF As Rectangle
		Dim RectFWork As Size
		' The returned size is treated as the board's full size in board units, and MetaRectF is
		' passed only to satisfy the call.
		RectFWork = mBKBoard.GetBKBoardRectF(emBKBoardObject, MetaRectF)
		
		' Scale from board units to preview pixels; VB's "/" gives a fractional result. Example: a
		' 300-pixel-high preview and a board height of 600 give GH = 0.5.
		Dim GH As Single = PicPreview.ClientRectangle.Height / RectFWork.Height
		
		Dim nTopPosition As Single
		Dim nH1 As Single
		Dim nH2 As Single
		
		Dim fntGroupBox As Font
		Dim sf As StringFormat
		
		' The three values read back are used as the height of rows 2 to 7 (nH1), the height of
		' row 1 (nH2) and the top offset of row 1, all in board units.
		mBKBoard.GetBKBoardH3H4(emBKBoardObject, nH1, nH2, nTopPosition)
		' With GH = 0.5, a top of 20, nH2 of 60 and nH1 of 40 become 10, 30 and 20 pixels. Row 1
		' then spans 10 to 40, row 2 spans 40 to 60, and row 7 starts at 10 + 30 + 20 * 5 = 140.
		nTopPosition = nTopPosition * GH
		nH1 = nH1 * GH
		nH2 = nH2 * GH
		
		' The incoming Graphics is replaced by a fresh one on GroupBox1, so labels always land on
		' GroupBox1 whatever the caller passed. Clear wipes the previous labels first, so they do
		' not overlap after rows move.
		g = GroupBox1.CreateGraphics
		g.Clear(GroupBox1.BackColor)
		
		sf = New StringFormat
		fntGroupBox = New Font("MS UI Gothic", 9, FontStyle.Regular)
		sf.Alignment = StringAlignment.Center
		sf.LineAlignment = StringAlignment.Center
		
		Dim r1 As RectangleF
		' Positions use PicPreview.Left and Top directly, so the labels line up only while those
		' coordinates are in the same space as GroupBox1's surface. Row 1 uses height nH2; every
		' later row uses nH1 and is offset by one more nH1.
		r1 = New RectangleF(PicPreview.Left - 50, PicPreview.Top + nTopPosition, 50, nH2)
		g.DrawString("1行目→", fntGroupBox, Brushes.Black, r1, sf)
		
		r1 = New RectangleF(PicPreview.Left - 50, PicPreview.Top + nTopPosition + nH2, 50, nH1)
		g.DrawString("2行目→", fntGroupBox, Brushes.Black, r1, sf)
		
		r1 = New RectangleF(PicPreview.Left - 50, PicPreview.Top + nTopPosition + nH2 + nH1, 50, nH1)
		g.DrawString("3行目→", fntGroupBox, Brushes.Black, r1, sf)
		
		r1 = New RectangleF(PicPreview.Left - 50, PicPreview.Top + nTopPosition + nH2 + nH1 * 2, 50, nH1)
		g.DrawString("4行目→", fntGroupBox, Brushes.Black, r1, sf)
		
		r1 = New RectangleF(PicPreview.Left - 50, PicPreview.Top + nTopPosition + nH2 + nH1 * 3, 50, nH1)
		g.DrawString("5行目→", fntGroupBox, Brushes.Black, r1, sf)
		
		r1 = New RectangleF(PicPreview.Left - 50, PicPreview.Top + nTopPosition + nH2 + nH1 * 4, 50, nH1)
		g.DrawString("6行目→", fntGroupBox, Brushes.Black, r1, sf)
		
		r1 = New RectangleF(PicPreview.Left - 50, PicPreview.Top + nTopPosition + nH2 + nH1 * 5, 50, nH1)
		g.DrawString("7行目→", fntGroupBox, Brushes.Black, r1, sf)
		
		' The Graphics, font and format created here are disposed before returning, since this
		' runs on every preview paint.
		g.Dispose()
		fntGroupBox.Dispose()
		sf.Dispose()
		
		
	End Sub
	
	'UPGRADE_WARNING: イベント GroupBox1.MouseDown は、フォーム レベルの状態を初期化する必要がある場合があります。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm' をクリックしてください。
	Private Sub GroupBox1_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles GroupBox1.MouseDown
		PanelBrush.Visible = False
		FlagPanelBrushShow = False
	End Sub
	
	''' <summary>
	''' Draws the 3D frame first, then the row labels on top of it.
	''' </summary>
	Private Sub GroupBox1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles GroupBox1.Paint
		Dim g As Graphics = e.Graphics
		cAlbum1.GroupBoxDraw3DStyle(GroupBox1, g)
		DrawGroupBox(g)
	End Sub
	
	
	'UPGRADE_WARNING: イベント GroupBox2.MouseDown は、フォーム レベルの状態を初期化する必要がある場合があります。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm' をクリックしてください。
	Private Sub GroupBox2_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles GroupBox2.MouseDown
		PanelBrush.Visible = False
		FlagPanelBrushShow = False
		
	End Sub
	
	''' <summary>
	''' GroupBox2 to GroupBox4 get only the 3D frame; none of them carries labels.
	''' </summary>
	Private Sub GroupBox2_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles GroupBox2.Paint
		Dim g As Graphics = e.Graphics
		
		cAlbum1.GroupBoxDraw3DStyle(GroupBox2, g)
	End Sub
	
	'UPGRADE_WARNING: イベント GroupBox3.MouseDown は、フォーム レベルの状態を初期化する必要がある場合があります。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm' をクリックしてください。
	Private Sub GroupBox3_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles GroupBox3.MouseDown
		PanelBrush.Visible = False
		FlagPanelBrushShow = False
		
	End Sub
	
	Private Sub GroupBox3_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles GroupBox3.Paint
		Dim g As Graphics = e.Graphics
		
		cAlbum1.GroupBoxDraw3DStyle(GroupBox3, g)
	End Sub
	
	'UPGRADE_WARNING: イベント GroupBox4.MouseDown は、フォーム レベルの状態を初期化する必要がある場合があります。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm' をクリックしてください。
	Private Sub GroupBox4_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles GroupBox4.MouseDown
		PanelBrush.Visible = False
		FlagPanelBrushShow = False
	End Sub
	Private Sub GroupBox4_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles GroupBox4.Paint
		Dim g As Graphics = e.Graphics
		
		cAlbum1.GroupBoxDraw3DStyle(GroupBox4, g)
	End Sub
	'UPGRADE_WARNING: イベント ComboItemFontBold.MouseDown は、フォーム レベルの状態を初期化する必要がある場合があります。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm' をクリックしてください。
	Private Sub ComboItemFontBold_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles ComboItemFontBold.MouseDown
		PanelBrush.Visible = False
		FlagPanelBrushShow = False
		
	End Sub
	
	'UPGRADE_WARNING: イベント ComboItemFontBold.SelectedIndexChanged は、フォーム レベルの状態を初期化する必要がある場合があります。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm' をクリックしてください。
	Private Sub ComboItemFontBold_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ComboItemFontBold.SelectedIndexChanged
		' Moves focus to the OK button after each choice, so the combo does not keep focus and
		' react to further keys.
		btnOK.Select()
		' Index 0 means not bold and any other index means bold. This handler has no FlagCombo
		' check, so selections set by code also write to the record.
		If CType(eventSender, System.Windows.Forms.ComboBox).SelectedIndex = 0 Then
			emBKBoardStyleInfo.tmRowItemFont.tmFontBold = False
		Else
			emBKBoardStyleInfo.tmRowItemFont.tmFontBold = True
		End If
		PicPreview.Refresh()
	End Sub
	'UPGRADE_WARNING: イベント ComboContentAlignH.MouseDown は、フォーム レベルの状態を初期化する必要がある場合があります。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm' をクリックしてください。
	Private Sub ComboContentAlignH_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles ComboContentAlignH.MouseDown
		PanelBrush.Visible = False
		FlagPanelBrushShow = False
		
	End Sub
	
	'UPGRADE_WARNING: イベント ComboContentAlignH.SelectedIndexChanged は、フォーム レベルの状態を初期化する必要がある場合があります。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm' をクリックしてください。
	Private Sub ComboContentAlignH_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ComboContentAlignH.SelectedIndexChanged
		' While FlagCombo is set, the code is filling or selecting in the combos itself, and
		' returning here keeps those selections from being written back into the style record.
		If FlagCombo Then Return
		btnOK.Select()
		' The alignment is stored as the raw list position, so the order of the combo items must
		' match the values mBKBoard expects.
		emBKBoardStyleInfo.tmRowContentFont.tmBKContentAlignH = CType(eventSender, System.Windows.Forms.ComboBox).SelectedIndex
		
		PicPreview.Refresh()
	End Sub
	'UPGRADE_WARNING: イベント ComboContentFontBold.MouseDown は、フォーム レベルの状態を初期化する必要がある場合があります。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm' をクリックしてください。
	Private Sub ComboContentFontBold_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles ComboContentFontBold.MouseDown
		PanelBrush.Visible = False
		FlagPanelBrushShow = False
		
	End Sub
	
	'UPGRADE_WARNING: イベント ComboContentFontBold.SelectedIndexChanged は、フォーム レベルの状態を初期化する必要がある場合があります。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm' をクリックしてください。
	Private Sub ComboContentFontBold_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ComboContentFontBold.SelectedIndexChanged
		If FlagCombo Then Return
		
		btnOK.Select()
		If CType(eventSender, System.Windows.Forms.ComboBox).SelectedIndex = 0 Then
			emBKBoardStyleInfo.tmRowContentFont.tmFontBold = False
		Else
			emBKBoardStyleInfo.tmRowContentFont.tmFontBold = True
		End If
		PicPreview.Refresh()
	End Sub
	'UPGRADE_WARNING: イベント ComboContentFontName.MouseDown は、フォーム レベルの状態を初期化する必要がある場合があります。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm' をクリックしてください。
	Private Sub ComboContentFontName_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles ComboContentFontName.MouseDown
		PanelBrush.Visible = False
		FlagPanelBrushShow = False
		
	End Sub
	
	'UPGRADE_WARNING: イベント ComboContentFontName.SelectedIndexChanged は、フォーム レベルの状態を初期化する必要がある場合があります。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm' をクリックしてください。
	Private Sub ComboContentFontName_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ComboContentFontName.SelectedIndexChanged
		If FlagCombo Then Return
		btnOK.Select()
		' The font-name field receives the list index, not the font's text, so the order of
		' entries in the combo decides which font the index means.
		emBKBoardStyleInfo.tmRowContentFont.tmFontName = CType(eventSender, System.Windows.Forms.ComboBox).SelectedIndex
		
		PicPreview.Refresh()
	End Sub
	'UPGRADE_WARNING: イベント ComboInnerLineWeight.MouseDown は、フォーム レベルの状態を初期化する必要がある場合があります。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm' をクリックしてください。
	Private Sub ComboInnerLineWeight_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles ComboInnerLineWeight.MouseDown
		PanelBrush.Visible = False
		FlagPanelBrushShow = False
		
	End Sub
	
	'UPGRADE_WARNING: イベント ComboInnerLineWeight.SelectedIndexChanged は、フォーム レベルの状態を初期化する必要がある場合があります。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm' をクリックしてください。
	Private Sub ComboInnerLineWeight_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ComboInnerLineWeight.SelectedIndexChanged
		If FlagCombo Then Return
		btnOK.Select()
		' Line weights are stored as list indices; the preview redraws with the new weight at
		' once.
		emBKBoardStyleInfo.tmBKBoardStyle.tmInnerLineWeightIndex = CType(eventSender, System.Windows.Forms.ComboBox).SelectedIndex
		PicPreview.Refresh()
	End Sub
	'UPGRADE_WARNING: イベント ComboItem1Adjust.MouseDown は、フォーム レベルの状態を初期化する必要がある場合があります。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm' をクリックしてください。
	Private Sub ComboItem1Adjust_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles ComboItem1Adjust.MouseDown
		PanelBrush.Visible = False
		FlagPanelBrushShow = False
	End Sub
	
	'UPGRADE_WARNING: イベント ComboItem1Adjust.SelectedIndexChanged は、フォーム レベルの状態を初期化する必要がある場合があります。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm' をクリックしてください。
	Private Sub ComboItem1Adjust_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ComboItem1Adjust.SelectedIndexChanged
		
		If FlagCombo Then Return
		btnOK.Select()
		' The list position goes through GetAdjustValue before storage, so the stored adjust value
		' need not equal the index.
		emBKBoardStyleInfo.tmRowItemFont.tmItem1Adjust = GetAdjustValue(CType(eventSender, System.Windows.Forms.ComboBox).SelectedIndex)
		
		PicPreview.Refresh()
	End Sub
	'UPGRADE_WARNING: イベント ComboItem2Adjust.MouseDown は、フォーム レベルの状態を初期化する必要がある場合があります。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm' をクリックしてください。
	Private Sub ComboItem2Adjust_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles ComboItem2Adjust.MouseDown
		PanelBrush.Visible = False
		FlagPanelBrushShow = False
	End Sub
	
	'UPGRADE_WARNING: イベント ComboItem2Adjust.SelectedIndexChanged は、フォーム レベルの状態を初期化する必要がある場合があります。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm' をクリックしてください。
	Private Sub ComboItem2Adjust_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ComboItem2Adjust.SelectedIndexChanged
		If FlagCombo Then Return
		
		btnOK.Select()
		emBKBoardStyleInfo.tmRowItemFont.tmItem2Adjust = GetAdjustValue(CType(eventSender, System.Windows.Forms.ComboBox).SelectedIndex)
		
		PicPreview.Refresh()
	End Sub
	'UPGRADE_WARNING: イベント ComboItemAlignH.MouseDown は、フォーム レベルの状態を初期化する必要がある場合があります。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm' をクリックしてください。
	Private Sub ComboItemAlignH_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles ComboItemAlignH.MouseDown
		PanelBrush.Visible = False
		FlagPanelBrushShow = False
		
	End Sub
	
	'UPGRADE_WARNING: イベント ComboItemAlignH.SelectedIndexChanged は、フォーム レベルの状態を初期化する必要がある場合があります。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm' をクリックしてください。
	Private Sub ComboItemAlignH_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ComboItemAlignH.SelectedIndexChanged
		If FlagCombo Then Return
		btnOK.Select()
		' The item alignment is stored as the raw list position, the same rule as the content
		' alignment.
		emBKBoardStyleInfo.tmRowItemFont.tmBKItemAlignH = CType(eventSender, System.Windows.Forms.ComboBox).SelectedIndex
		
		PicPreview.Refresh()
	End Sub
	'UPGRADE_WARNING: イベント ComboItemFontName.MouseDown は、フォーム レベルの状態を初期化する必要がある場合があります。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm' をクリックしてください。
	Private Sub ComboItemFontName_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles ComboItemFontName.MouseDown
		PanelBrush.Visible = False
		FlagPanelBrushShow = False
		
	End Sub
	
	'UPGRADE_WARNING: イベント ComboItemFontName.SelectedIndexChanged は、フォーム レベルの状態を初期化する必要がある場合があります。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm' をクリックしてください。
	Private Sub ComboItemFontName_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ComboItemFontName.SelectedIndexChanged
		If FlagCombo Then Return
		btnOK.Select()
		emBKBoardStyleInfo.tmRowItemFont.tmFontName = CType(eventSender, System.Windows.Forms.ComboBox).SelectedIndex
		
		PicPreview.Refresh()
	End Sub
	'UPGRADE_WARNING: イベント ComboOuterLineWeight.MouseDown は、フォーム レベルの状態を初期化する必要がある場合があります。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm' をクリックしてください。
	Private Sub ComboOuterLineWeight_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles ComboOuterLineWeight.MouseDown
		PanelBrush.Visible = False
		FlagPanelBrushShow = False
	End Sub
	
	'UPGRADE_WARNING: イベント ComboOuterLineWeight.SelectedIndexChanged は、フォーム レベルの状態を初期化する必要がある場合があります。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm' をクリックしてください。
	Private Sub ComboOuterLineWeight_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ComboOuterLineWeight.SelectedIndexChanged
		If FlagCombo Then Return
		btnOK.Select()
		' The outer line weight uses the same index-as-value rule as the inner one.
		emBKBoardStyleInfo.tmBKBoardStyle.tmOuterLineWeightIndex = CType(eventSender, System.Windows.Forms.ComboBox).SelectedIndex
		
		PicPreview.Refresh()
	End Sub
	'UPGRADE_WARNING: イベント ComboRatio.MouseDown は、フォーム レベルの状態を初期化する必要がある場合があります。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm' をクリックしてください。
	Private Sub ComboRatio_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles ComboRatio.MouseDown
		PanelBrush.Visible = False
		FlagPanelBrushShow = False
		
	End Sub
	
	'UPGRADE_WARNING: イベント ComboRatio.SelectedIndexChanged は、フォーム レベルの状態を初期化する必要がある場合があります。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm' をクリックしてください。
	Private Sub ComboRatio_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ComboRatio.SelectedIndexChanged
		If FlagCombo Then Return
		btnOK.Select()
		' Ratio is the only setting here that also calls PicPreviewArrange, before the refresh, so
		' the box can be re-laid out before the board is drawn into it.
		emBKBoardStyleInfo.tmBKBoardStyle.tmRatioIndex = CType(eventSender, System.Windows.Forms.ComboBox).SelectedIndex
		PicPreviewArrange()
		
		PicPreview.Refresh()
	End Sub
	'UPGRADE_WARNING: イベント ComboShadeLocation.MouseDown は、フォーム レベルの状態を初期化する必要がある場合があります。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm' をクリックしてください。
	Private Sub ComboShadeLocation_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles ComboShadeLocation.MouseDown
		PanelBrush.Visible = False
		FlagPanelBrushShow = False
	End Sub
	
	'UPGRADE_WARNING: イベント ComboShadeLocation.SelectedIndexChanged は、フォーム レベルの状態を初期化する必要がある場合があります。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm' をクリックしてください。
	Private Sub ComboShadeLocation_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ComboShadeLocation.SelectedIndexChanged
		If FlagCombo Then Return
		
		btnOK.Select()
		' Only two shade positions are offered: index 0 stores MM_RightBottom, and any other index
		' stores MM_LeftBottom.
		If CType(eventSender, System.Windows.Forms.ComboBox).SelectedIndex = 0 Then
			emBKBoardStyleInfo.tmBKBoardStyle.tmShadeLocationIndex = mBKBoard.EnumLocationIndex.MM_RightBottom
		Else
			emBKBoardStyleInfo.tmBKBoardStyle.tmShadeLocationIndex = mBKBoard.EnumLocationIndex.MM_LeftBottom
		End If
		PicPreview.Refresh()
	End Sub
	
	'UPGRADE_WARNING: イベント ComboItemFontSizeIndex.SelectedIndexChanged は、フォーム レベルの状態を初期化する必要がある場合があります。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm' をクリックしてください。
	Private Sub ComboItemFontSizeIndex_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ComboItemFontSizeIndex.SelectedIndexChanged
		If FlagCombo Then Return
		
		btnOK.Select()
		' Font sizes are stored as list indices, not as point sizes.
		emBKBoardStyleInfo.tmRowItemFont.tmFontSizeIndex = CType(eventSender, System.Windows.Forms.ComboBox).SelectedIndex
		PicPreview.Refresh()
	End Sub
	
	'UPGRADE_WARNING: イベント ComboContentFontSizeIndex.SelectedIndexChanged は、フォーム レベルの状態を初期化する必要がある場合があります。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm' をクリックしてください。
	Private Sub ComboContentFontSizeIndex_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ComboContentFontSizeIndex.SelectedIndexChanged
		If FlagCombo Then Return
		btnOK.Select()
		emBKBoardStyleInfo.tmRowContentFont.tmFontSizeIndex = CType(eventSender, System.Windows.Forms.ComboBox).SelectedIndex
		
		PicPreview.Refresh()
	End Sub
	'UPGRADE_WARNING: イベント TabControl1.MouseDown は、フォーム レベルの状態を初期化する必要がある場合があります。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm' をクリックしてください。
	Private Sub TabControl1_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles TabControl1.MouseDown
		PanelBrush.Visible = False
		FlagPanelBrushShow = False
	End Sub
	
	''' <summary>
	''' Same brush-closing behaviour as the other MouseDown handlers; no Handles clause ties it to a
	''' control here.
	''' </summary>
	Private Sub ComboItem1_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs)
		PanelBrush.Visible = False
		FlagPanelBrushShow = False
	End Sub
	
	Private Sub ComboItem2_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs)
		PanelBrush.Visible = False
		FlagPanelBrushShow = False
	End Sub
	
	'UPGRADE_WARNING: イベント TabPage1.MouseDown は、フォーム レベルの状態を初期化する必要がある場合があります。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm' をクリックしてください。
	Private Sub TabPage1_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles TabPage1.MouseDown
		PanelBrush.Visible = False
		FlagPanelBrushShow = False
	End Sub
	'UPGRADE_WARNING: イベント TabPage2.MouseDown は、フォーム レベルの状態を初期化する必要がある場合があります。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm' をクリックしてください。
	Private Sub TabPage2_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles TabPage2.MouseDown
		PanelBrush.Visible = False
		FlagPanelBrushShow = False
	End Sub
	'UPGRADE_WARNING: イベント TabPage3.MouseDown は、フォーム レベルの状態を初期化する必要がある場合があります。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm' をクリックしてください。
	Private Sub TabPage3_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles TabPage3.MouseDown
		PanelBrush.Visible = False
		FlagPanelBrushShow = False
	End Sub
	
	
	''' <summary>
	''' Fills every row-design combo with all twelve codes and selects each row's stored design.
	''' Both flags stay raised throughout, so the change handlers ignore these programmatic
	''' selections.
	''' </summary>
	Private Sub ComboStyleInitialFormatting()
		
		FlagCombo = True
		FlagText = True
		
		Dim i As Integer
		' One combo per row; GetUbound gives the last index of the ComboStyle array.
		For i = 0 To cDrawPicture.GetUbound(ComboStyle, 0)
			With ComboStyle(i)
				
				.Items.Clear()
				' With OwnerDrawFixed the items are painted by the form's DrawItem handling rather
				' than drawn as plain text.
				.DrawMode = DrawMode.OwnerDrawFixed
				.BeginUpdate()
				.Items.Add("A1")
				.Items.Add("A2")
				.Items.Add("A3")
				.Items.Add("B1")
				.Items.Add("B2")
				.Items.Add("B3")
				.Items.Add("C1")
				.Items.Add("C2")
				.Items.Add("C3")
				.Items.Add("D1")
				.Items.Add("D2")
				.Items.Add("D3")
				
				Dim str1 As String
				' The stored design string is matched against the item texts, so it must be one of
				' the twelve codes to be selected.
				str1 = emBKBoardStyleInfo.tmRowDesign(i)
				.SelectedItem = str1
				
			End With
		Next 
		
		' EndUpdate runs in a second loop, after every combo is filled, so all of them repaint
		' together.
		For i = 0 To cDrawPicture.GetUbound(ComboStyle, 0)
			With ComboStyle(i)
				.EndUpdate()
				.Refresh()
			End With
		Next 
		
		FlagCombo = False
		FlagText = False
	End Sub
	
	'UPGRADE_WARNING: イベント ComboStyle.MouseDown は、フォーム レベルの状態を初期化する必要がある場合があります。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm' をクリックしてください。
	Private Sub ComboStyle_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs)
		PanelBrush.Visible = False
		FlagPanelBrushShow = False
	End Sub
	
	'UPGRADE_WARNING: イベント ComboStyle.DropDown は、フォーム レベルの状態を初期化する必要がある場合があります。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm' をクリックしてください。
	Private Sub ComboStyle_DropDown(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
		Dim Index As Integer
		
		Index = CType(eventSender, System.Windows.Forms.ComboBox).Tag
		
		FlagCombo = True
		FlagText = True
		Dim str1 As String
		' The first row offers only the A designs and the "1" forms of B, C and D.
		If Index = 0 Then
			With ComboStyle(Index)
				.Items.Clear()
				.BeginUpdate()
				
				.Items.Add("A1")
				.Items.Add("A2")
				.Items.Add("A3")
				.Items.Add("B1")
				.Items.Add("C1")
				.Items.Add("D1")
				
				str1 = emBKBoardStyleInfo.tmRowDesign(Index)
				' If the stored design is not in the shortened list, the combo is left with no
				' selection after Clear; a failed selection is swallowed for the same result.
				If .Items.Contains(str1) Then
					Try 
						.SelectedItem = str1
					Catch 
					End Try
				End If
				.EndUpdate()
			End With
		ElseIf Index = cDrawPicture.GetUbound(ComboStyle, 0) Then 
			With ComboStyle(Index)
				.Items.Clear()
				.BeginUpdate()
				
				.Items.Add("A1")
				.Items.Add("A2")
				.Items.Add("A3")
				.Items.Add("B3")
				.Items.Add("C3")
				.Items.Add("D3")
				
				str1 = emBKBoardStyleInfo.tmRowDesign(Index)
				If .Items.Contains(str1) Then
					Try 
						.SelectedItem = str1
					Catch 
					End Try
				End If
				.EndUpdate()
			End With
		Else
			With ComboStyle(Index)
				.Items.Clear()
				.BeginUpdate()
				
				.Items.Add("A1")
				.Items.Add("A2")
				.Items.Add("A3")
				
				' B1, C1 and D1 are left out when any earlier row already has them selected.
				' Example: if row 0 shows B1, opening row 2 lists A1, A2, A3, B2, B3, C1, C2, C3,
				' D1, D2, D3.
				If IfB1Used(Index) = False Then
					.Items.Add("B1")
				End If
				
				.Items.Add("B2")
				.Items.Add("B3")
				
				If IfC1Used(Index) = False Then
					.Items.Add("C1")
				End If
				
				.Items.Add("C2")
				.Items.Add("C3")
				
				If IfD1Used(Index) = False Then
					.Items.Add("D1")
				End If
				
				.Items.Add("D2")
				.Items.Add("D3")
				
				str1 = emBKBoardStyleInfo.tmRowDesign(Index)
				If .Items.Contains(str1) Then
					Try 
						.SelectedItem = str1
					Catch 
					End Try
				End If
				
				.EndUpdate()
			End With
		End If
		
		' Both flags are cleared only after the list and selection are settled, so no handler
		' writes back during the rebuild.
		FlagCombo = False
		FlagText = False
	End Sub
	
	Private Function IfB1Used(ByVal Index As Integer) As Boolean
		IfB1Used = IfStyleSelected("B1", Index)
	End Function
	
	Private Function IfC1Used(ByVal Index As Integer) As Boolean
		IfC1Used = IfStyleSelected("C1", Index)
	End Function
	
	Private Function IfD1Used(ByVal Index As Integer) As Boolean
		IfD1Used = IfStyleSelected("D1", Index)
	End Function
	
	''' <summary>
	''' Returns True when any row before Index has strWk as its selected text. Rows at or after
	''' Index are not checked, so a later row holding B1 does not remove it from an earlier row's
	''' list.
	''' </summary>
	Private Function IfStyleSelected(ByVal strWk As String, ByVal Index As Integer) As Boolean
		Dim i As Integer
		
		' Row 0 has no earlier rows to compare against.
		If Index = 0 Then Return False
		
		For i = 0 To Index - 1
			' Rows with no selection are skipped instead of being compared.
			If ComboStyle(i).SelectedItem Is Nothing = False Then
				If ComboStyle(i).SelectedItem.ToString = strWk Then
					Return True
				End If
			End If
		Next 
		
		Return False
	End Function
	
	
	'UPGRADE_WARNING: イベント CheckAddShade.CheckedChanged は、フォーム レベルの状態を初期化する必要がある場合があります。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm' をクリックしてください。
	Private Sub CheckAddShade_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CheckAddShade.CheckedChanged
		' Checked changes during loading, or while FlagCheck marks a change made by code, are not
		' written to the style record.
		If FlagFormShown = False Then Return
		If FlagCheck Then Return
		
		emBKBoardStyleInfo.tmBKBoardStyle.tmAddShade = CType(eventSender, System.Windows.Forms.CheckBox).Checked
		
		PicPreview.Refresh()
	End Sub
	
	
	''' <summary>
	''' The item-list editor is modal; the repaint after it closes picks up whatever the shared
	''' style record then holds.
	''' </summary>
	Private Sub btnItemList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnItemList.Click
		frmBKItemListEdit.ShowDialog(Me)
		PicPreview.Refresh()
	End Sub
	
	'UPGRADE_WARNING: イベント lblNoBrush.Click は、フォーム レベルの状態を初期化する必要がある場合があります。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm' をクリックしてください。
	Private Sub lblNoBrush_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblNoBrush.Click
		PanelBrush.Visible = False
		FlagPanelBrushShow = False
		' The background colour index is set to -1, below any list position, and the same value
		' goes to SetBKTransparentImage for the preview. PanelBKBackColor is refreshed so its
		' swatch shows the change.
		emBKBoardStyleInfo.tmBKBoardStyle.tmBackColorIndex = -1
		mBKBoard.SetBKTransparentImage(PicPreview, emBKBoardStyleInfo.tmBKBoardStyle.tmBackColorIndex)
		PanelBKBackColor.Refresh()
		PicPreview.Refresh()
	End Sub
End Class
End Namespace

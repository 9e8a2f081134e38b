' Menu and toolbar handlers for the thumbnail picture editor: several menu items re-fire a toolbar
' button with PerformClick so both share one code path, and the toolbar buttons pass their caption
' text to ToolStrip1ButtonClick or ToolStrip5ButtonClick. Copying a measurement sizes an enhanced
' metafile from the selected group's bounds plus a text height taken from the first measured
' arrow, draws the measurement into it and puts its handle on the clipboard. Both save paths call
' Preset(True), check hBitmap, show the JPEG options dialog for JPEG files, then call
' DrawAndSavePictureWithAutoShape. After a successful save they clear emFlagDirty and either move
' to the next thumbnail or refresh the title and status bar. Each modal dialog's answer is read
' afterwards from the shared cDrawPicture.m_ReturnDialog.
Option Strict Off
Option Explicit On
Imports System.IO
Imports System.Drawing.Imaging

Namespace FreePhotomasterPro.NET
Partial Friend Class frmThumbNailPicEdit
	Inherits System.Windows.Forms.Form
	
	
	Private Sub mnuClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuClose.Click
		
		Me.Close()
		
	End Sub
	
	''' <summary>
	''' The menu item only re-fires the toolbar button, so the undo logic lives in the button's
	''' handler; the redo and reset items below work the same way.
	''' </summary>
	Private Sub アンドゥToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles アンドゥToolStripMenuItem.Click
		Me.アンドゥToolStripButton4.PerformClick()
	End Sub
	
	Private Sub リドゥToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles リドゥToolStripMenuItem.Click
		Me.リドゥToolStripButton4.PerformClick()
	End Sub
	
	Private Sub リセットToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles リセットToolStripMenuItem.Click
		Me.リセットToolStripButton4.PerformClick()
	End Sub
	
	''' <summary>
	''' The pen/brush and font/color panels are hidden first, and DoEvents lets the form repaint
	''' without them before the trimming button's handler runs.
	''' </summary>
	Private Sub mnuEdgeTrim_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEdgeTrim.Click
		PanelPenBrushVisibleFalse()
		PanelFontColorVisibleFalse()
		Application.DoEvents()
		Me.画像のトリミングToolStripButton1.PerformClick()
	End Sub
	
	Private Sub mnuBlur_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBlur.Click
		Me.ぼかしガウスToolStripButton4.PerformClick()
	End Sub
	
	Private Sub モザイク処理ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles モザイク処理ToolStripMenuItem.Click
		Application.DoEvents()
		Me.モザイク処理ToolStripButton4.PerformClick()
	End Sub
	
	''' <summary>
	''' The DoEvents call lets the closing context menu repaint before the metafile is built and the
	''' clipboard message box appears.
	''' </summary>
	Private Sub mnuMeasureCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMeasureCopy.Click
		
		Application.DoEvents()
		
		MakeMeasureMetaFile()
		
	End Sub
	
    ''' <summary>
    ''' Looks up the text height of the dimension label for the current selection.
    ''' SelectedObjectClass holds one column per selected item, with row 0 the object type and row 1
    ''' its key. The first arrow that is flagged as measured ends the search. If that arrow's
    ''' cMeasure is in colMeasure(Index), a font is built from its rectangle font name, size and
    ''' bold flag, the height of "あ" is measured, and the measure's Type is passed back through
    ''' MeasureType. With no such arrow the result is 0 and MeasureType keeps the caller's value.
    ''' </summary>
    Private Function GetMeasureStringHeight(ByVal Index As Integer, ByRef MeasureType As mMeasureObject.EnumMeasureType) As Single
        Dim strFont As String
        Dim FontSize As Single
        Dim FontFSBold As Boolean
        Dim FontStyle As System.Drawing.FontStyle = System.Drawing.FontStyle.Regular
        Dim FontHeight As Single
        Dim g As Graphics
        Dim RetSize As SizeF
        RetSize.Height = 0

        With Me
            Dim i As Integer
            Dim j As Integer
            Dim aMeasure As cMeasure
            Dim MeasureObjNum As Integer
            Dim X1 As Integer
            Dim Y1 As Integer
            Dim font As Font
            Dim TempL As cLine

            'グループ単位の処理
            For i = 0 To cDrawPicture.GetUbound(mObjectCommon.SelectedObjectClass, 1)
                Dim objectType As mObjectCommon.EnumObjectSelect
                Dim Index2 As Integer
                'グループのオブジェクトタイプを取得

                objectType = mObjectCommon.SelectedObjectClass(0, i)
                Index2 = mObjectCommon.SelectedObjectClass(1, i)
                Select Case objectType
                    Case mObjectCommon.EnumObjectSelect.mm_Arrow
                        ' Row 1 of SelectedObjectClass is used as a string key into the arrow
                        ' collection for picture Index.
                        TempL = colArrow(Index).Item(CStr(Index2))
                        If TempL Is Nothing Then GoTo NextgropNum
                        If TempL.FlagMeasured = False Then GoTo NextgropNum
                        MeasureObjNum = TempL.MeasureObjNum
                        aMeasure = colMeasure(Index).Item(CStr(MeasureObjNum))
                        If aMeasure Is Nothing = False Then
                            With aMeasure
                                strFont = GetFontNameArray(.RectFontName)
                                FontSize = .RectFontSize
                                FontFSBold = .RectFontBold
                                MeasureType = .Type
                            End With
                            ' FontStyle starts as Regular, so Bold is added only when the
                            ' measure's bold flag is set.
                            If FontFSBold = True Then FontStyle = FontStyle Or System.Drawing.FontStyle.Bold
                            font = New System.Drawing.Font(strFont, FontSize, FontStyle)
                            ' The Thumbnail form's Graphics serves only as a measuring surface,
                            ' and it and the font are disposed right after the single
                            ' MeasureString call.
                            g = Thumbnail.CreateGraphics
                            RetSize = g.MeasureString("あ", font)
                            g.Dispose()
                            font.Dispose()
                        End If
                        TempL = Nothing
                        ' Only the first measured arrow counts. If its cMeasure lookup failed, the
                        ' loop still ends here and the height stays 0.
                        Exit For
                    Case Else
                End Select
' GoTo target that skips selected entries whose arrow is missing or unmeasured.
NextgropNum:
            Next i
        End With

        Return RetSize.Height

    End Function
	
	''' <summary>
	''' Builds an EMF of the selected measurement and copies it to the clipboard. The group
	''' rectangle is widened to fit the label text. For example, with rc = (100, 50, 200, 30),
	''' FontHeight 12 and MeasureDeta 5, MM_Horz gives (100, 33, 200, 52) and MM_Diagonal gives
	''' (100, 33, 217, 47). Any other type leaves rc as it is. The metafile frame is the rectangle
	''' size plus a 20-pixel margin, so the horizontal case gives 220 × 72.
	''' </summary>
	Private Sub MakeMeasureMetaFile()
		Dim l As Integer
		Dim t As Integer
		Dim g As Graphics
        Dim g2 As Graphics
		Dim w As Integer
		Dim h As Integer
		Dim FontHeight As Single
		Dim MeasureDeta As Single
		Dim rc As RectangleF
		Dim ReturnValue As Boolean
		Dim objectGroup As String
		Dim I As Integer
		Dim J As Integer
		Dim Num As Integer
        Dim winhdc As IntPtr
        Dim hENHMetaFile2 As IntPtr
		Dim mf As Metafile
        Dim emptybmp As Bitmap
		Dim m_rc As Rectangle
        Dim MeasureType As mMeasureObject.EnumMeasureType = mMeasureObject.EnumMeasureType.MM_Horz
        FontHeight = GetMeasureStringHeight(0, MeasureType)
		
		' MeasureDeta is the gap between the shape and the label. Horizontal adds it above and
		' below, and diagonal adds it once on the top and once on the right.
		MeasureDeta = 5
		rc = GetGroupRectF(0, SelectedObjectClass)
        Select Case MeasureType
            Case mMeasureObject.EnumMeasureType.MM_Horz
                rc = New RectangleF(rc.Left, rc.Top - FontHeight - MeasureDeta, rc.Width, rc.Height + FontHeight + MeasureDeta * 2)
            Case mMeasureObject.EnumMeasureType.MM_Diagonal
                rc = New RectangleF(rc.Left, rc.Top - FontHeight - MeasureDeta, rc.Width + FontHeight + MeasureDeta, rc.Height + FontHeight + MeasureDeta)
        End Select
		' The Single widths are assigned to Integer, which rounds them under Option Strict Off.
		w = Math.Abs(rc.Right - rc.Left) + 20
		h = Math.Abs(rc.Bottom - rc.Top) + 20
		
		mf = Nothing
        ' The Metafile constructor needs a reference device context, so a throwaway 10×10 bitmap
        ' supplies one. After the recording Graphics g2 exists, that HDC is released and the
        ' bitmap disposed.
        emptybmp = New Bitmap(10, 10)
        g = Graphics.FromImage(emptybmp)
		winhdc = g.GetHdc()
        m_rc = New Rectangle(0, 0, w, h)
		
        mf = New Metafile(winhdc, m_rc, MetafileFrameUnit.Pixel, EmfType.EmfOnly)
		g2 = Graphics.FromImage(mf)
		
		g.ReleaseHdc(winhdc)
		g.Dispose()
		emptybmp.Dispose()
		
		' The background is filled white so the pasted metafile is not transparent.
		g2.Clear(System.Drawing.Color.White)
		
		
		'アンチエイリアスを有効にする
		g2.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic
		g2.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.HighQuality
		g2.PixelOffsetMode = System.Drawing.Drawing2D.PixelOffsetMode.HighQuality
		g2.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAliasGridFit
		g2.CompositingQuality = System.Drawing.Drawing2D.CompositingQuality.HighQuality
		
		
		With Me
			'寸法の作図
			ReturnValue = DrawMetaMeasure(0, g2, rc)
			
			If ReturnValue = True Then
				
				' g2 has to be disposed before GetHenhmetafile so the recording is finished. After
				' that call the caller owns the handle and the Metafile object is only disposed.
				g2.Dispose()
                hENHMetaFile2 = mf.GetHenhmetafile
				mf.Dispose()
				
                ' A zero handle means no metafile was produced, so nothing goes to the clipboard.
                If CInt(hENHMetaFile2) <> 0 Then
					
                    'クリップボードのコピー
                    If cAlbumMamezuDraw.PutEnhMetaFileOnClipboard(Me, CInt(hENHMetaFile2)) = True Then
                        MessageBox.Show("クリップボードにコピーしました。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Else
                        ' When the clipboard refuses the metafile, the handle is deleted here so
                        ' it is not left allocated.
                        Call cAPIFunctions.DeleteEnhMetaFile(CInt(hENHMetaFile2))
                        MessageBox.Show("クリップボードのコピーに失敗しました。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                Else
                    MessageBox.Show("メタファイルの作成に失敗しました。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            Else
                g2.Dispose()
                mf.Dispose()
                MessageBox.Show("寸法オブジェクトの描画に失敗しました。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
		End With
		
	End Sub
	
	''' <summary>
	''' The scroll values are passed negated as offsets for picture 0, and the final True is passed
	''' through as DeleteSelectedObject's fourth argument.
	''' </summary>
	Private Sub mnuObjectDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuObjectDelete.Click
		
		Application.DoEvents()
		
		DeleteSelectedObject(0, -HScrollValue, -VScrollvalue, True)
		
		
	End Sub
	
    Private Sub mnuObjectFormat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuObjectFormat.Click
		
		ObjectFormatSetting()
	End Sub
	
	''' <summary>
	''' Regroups the selection, then looks for the first grouped arrow that carries a measurement
	''' and makes that measurement the selected one. m_FlagMeasureSelected is indexed by measure
	''' number minus 1. It is created with upper bound MeasureNum(0) when empty (GetUbound returns
	''' -1) and grown with ReDim Preserve when needed. For example, measure 7 with an upper bound of
	''' 4 grows the array to index 6. Nothing is redrawn unless a measurement was found.
	''' </summary>
	Private Sub mnuMeasureRegrouping_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMeasureRegrouping.Click
		
		ReGrouping()
		Dim TempL As cLine = Nothing
		Dim FlagChanged As Boolean
		Dim I As Integer
		
		FlagChanged = False
		
		With Me
			Dim objectType As EnumObjectSelect
			Dim Index As Integer
			Dim j As Integer
			Dim aMeasure As cMeasure
			Dim MeasureObjNum As Integer
			' Arrows that are missing, not grouped, not measured or have no cMeasure in
			' colMeasure(0) are skipped through NextShapeNum.
			For I = 0 To cDrawPicture.GetUbound(SelectedObjectClass, 1)
				objectType = SelectedObjectClass(0, I)
				
				If objectType = mObjectCommon.EnumObjectSelect.mm_Arrow Then
					TempL = CType(GetSelectedObjectClass(0, I), cLine)
					If TempL Is Nothing = True Then GoTo NextShapeNum
					If TempL.FlagGrouped = False Then GoTo NextShapeNum
					
					'寸法測定が設定されている場合
					If TempL.FlagMeasured = True Then
						
						MeasureObjNum = TempL.MeasureObjNum
						aMeasure = colMeasure(0).Item(CStr(MeasureObjNum))
						If aMeasure Is Nothing = True Then GoTo NextShapeNum
						
						'選択された寸法オブジェクトを記憶
						SelectedMeasureClass = Nothing
						SelectedMeasureClass = aMeasure
						
						'寸法オブジェクトを選択状態に設定
						If cDrawPicture.GetUbound(m_FlagMeasureSelected, 0) = -1 Then
							ReDim m_FlagMeasureSelected(MeasureNum(0)) 'インデックス番号=寸法管理番号-1
						End If
						
						If MeasureObjNum - 1 > cDrawPicture.GetUbound(m_FlagMeasureSelected, 0) Then
							ReDim Preserve m_FlagMeasureSelected(MeasureObjNum - 1)
						End If
						m_FlagMeasureSelected(MeasureObjNum - 1) = True
						
						' TargetMeasureClass is switched so ShowMeasureDraw works on
						' SelectedMeasureClass, and only the first match is used.
						TargetMeasureClass = EnumTargetMeasureClass.MM_SelectedMeasureClass
						TempL = Nothing
						FlagChanged = True
						Exit For
					End If
					
					TempL = Nothing
				End If
NextShapeNum: 
			Next 
			
		End With
		
		If FlagChanged = False Then Exit Sub
        ShowMeasureDraw()
	End Sub
	
	''' <summary>
	''' SetTrimEmpty clears the trimming state after DoEvents lets the menu close.
	''' </summary>
	Private Sub mnuTrimUndo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTrimUndo.Click
		
		Application.DoEvents()
		SetTrimEmpty()
	End Sub
	
	Private Sub mnuDeleteAddLine_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDeleteAddLine.Click
		
		DeleteSelectedObject(0, -HScrollValue, -VScrollvalue, True)
	End Sub
	
	''' <summary>
	''' The dialog opens only when the selection includes an additional line. The shapes are redrawn
	''' only if that dialog reports OK through m_ReturnDialog.
	''' </summary>
	Private Sub mnuAddLineSetting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAddLineSetting.Click
		
		If SelectedObjectClassIncludeClass(EnumObjectSelect.mm_AddLine) = False Then Exit Sub
		
		frmAddLineSetting.ShowDialog(Me)
		If cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.OK Then
			Call DrawAutoShape(Nothing)
		End If
	End Sub
	
	''' <summary>
	''' The button's Text is the command key for ToolStrip5ButtonClick, so changing a caption
	''' changes which branch runs.
	''' </summary>
	Private Sub 引き出し線ToolStripButton5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 引き出し線ToolStripButton5.Click
		
		
		ToolStrip5ButtonClick(CType(sender, ToolStripButton).Text)
	End Sub
	
	Private Sub 赤白帯連続線ToolStripButton5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 赤白帯距離スケールToolStripButton5.Click
		
		ToolStrip5ButtonClick(CType(sender, ToolStripButton).Text)
	End Sub
	
	Private Sub 災害写真作成支援ToolStripButton5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
		
	End Sub
	
	Private Sub mnuMeasurePassword_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
		
	End Sub
	
	Private Sub 文字入力ToolStripButton5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 文字入力ToolStripButton5.Click
		
		ToolStrip5ButtonClick(CType(sender, ToolStripButton).Text)
	End Sub
	
	Private Sub 補助線水平ToolStripButton5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 補助線水平ToolStripButton5.Click
		
		ToolStrip5ButtonClick(CType(sender, ToolStripButton).Text)
	End Sub
	
	Private Sub 補助線垂直ToolStripButton5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 補助線垂直ToolStripButton5.Click
		
		ToolStrip5ButtonClick(CType(sender, ToolStripButton).Text)
	End Sub
	
	Private Sub 補助線全消去ToolStripButton5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 補助線全消去ToolStripButton5.Click
		
		ToolStrip5ButtonClick(CType(sender, ToolStripButton).Text)
	End Sub
	
	Private Sub 補助線の設定ToolStripButton5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 補助線の設定ToolStripButton5.Click
		
		ToolStrip5ButtonClick(CType(sender, ToolStripButton).Text)
	End Sub
	
	Private Sub 補助線の表示非表示ToolStripButton5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 補助線の表示非表示ToolStripButton5.Click
		
		ToolStrip5ButtonClick(CType(sender, ToolStripButton).Text)
	End Sub
	
	''' <summary>
	''' This handler passes a fixed string instead of the button's Text, so its dispatch does not
	''' depend on the caption.
	''' </summary>
	Private Sub 寸法作図ToolStripButton5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 寸法作図ToolStripButton5.Click
		
		ToolStrip5ButtonClick("寸法作図")
	End Sub
	
	''' <summary>
	''' ToolStrip1ButtonClick also dispatches on the caption text, as with the other ToolStrip1
	''' handlers that follow.
	''' </summary>
	Private Sub 左90度ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 左90度ToolStripButton1.Click
		
		
		
		ToolStrip1ButtonClick(CType(sender, ToolStripButton).Text)
	End Sub
	
	Private Sub 右90度ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 右90度ToolStripButton1.Click
		
		
		
		ToolStrip1ButtonClick(CType(sender, ToolStripButton).Text)
	End Sub
	
	Private Sub 回転角入力ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 回転角入力ToolStripButton1.Click
		
		
		
		ToolStrip1ButtonClick(CType(sender, ToolStripButton).Text)
	End Sub
	
	Private Sub 左右反転ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 左右反転ToolStripButton1.Click
		
		
		
		ToolStrip1ButtonClick(CType(sender, ToolStripButton).Text)
	End Sub
	
	Private Sub 上下反転ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 上下反転ToolStripButton1.Click
		
		
		
		ToolStrip1ButtonClick(CType(sender, ToolStripButton).Text)
	End Sub
	
	Private Sub クリップボードToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles クリップボードToolStripButton1.Click
		
		
		ToolStrip1ButtonClick(CType(sender, ToolStripButton).Text)
	End Sub
	
	Private Sub 範囲設定ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 範囲設定ToolStripButton1.Click
		
		
		
		ToolStrip1ButtonClick(CType(sender, ToolStripButton).Text)
	End Sub
	
	Private Sub 範囲枠取り消しToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 範囲枠取り消しToolStripButton1.Click
		
		
		
		ToolStrip1ButtonClick(CType(sender, ToolStripButton).Text)
	End Sub
	
	Private Sub 拡大ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 拡大ToolStripButton1.Click
		
		
		
		ToolStrip1ButtonClick(CType(sender, ToolStripButton).Text)
	End Sub
	
	Private Sub 縮小ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 縮小ToolStripButton1.Click
		
		
		
		ToolStrip1ButtonClick(CType(sender, ToolStripButton).Text)
	End Sub
	
	Private Sub 全体表示ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 全体表示ToolStripButton1.Click
		
		
		
		ToolStrip1ButtonClick(CType(sender, ToolStripButton).Text)
	End Sub
	
	Private Sub 画像のトリミングToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 画像のトリミングToolStripButton1.Click
		
		
		
		ToolStrip1ButtonClick(CType(sender, ToolStripButton).Text)
	End Sub
	
	''' <summary>
	''' Opens the mosaic dialog for the selected clip picture or the open photo. If there is
	''' neither, a warning is shown. An enhanced-metafile clip is selected and redrawn and then
	''' refused, because only raster images can be adjusted. A bitmap clip is selected and redrawn
	''' before the dialog opens. When no clip is selected but a file is open, the dialog opens
	''' directly.
	''' </summary>
	Private Sub モザイク処理ToolStripButton4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles モザイク処理ToolStripButton4.Click
        
		Dim SelectedIndex As Integer
		Dim FileNum As Integer
        Dim ClipPicType As EnumSelectedClipPicType
		
        ' GetSelectedAlbumOneClipPicType returns the clip type and fills FileNum and SelectedIndex
        ' through its arguments, and SelectedIndex is used later to select that clip.
        ClipPicType = GetSelectedAlbumOneClipPicType(FileNum, SelectedIndex)
		Preset(False)
		
        If ClipPicType = EnumSelectedClipPicType.MM_None AndAlso emstrFileName = String.Empty Then
			MessageBox.Show("表示されている写真がありません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning)
			Exit Sub
		End If
		
        If ClipPicType = EnumSelectedClipPicType.MM_EnhanceMetaFile Then
			SelectOneClipPic(SelectedIndex)
			DrawAutoShape(Nothing)
			MessageBox.Show("拡張メタファイルは画質調整できません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning)
			Exit Sub
		End If
		
        If ClipPicType = EnumSelectedClipPicType.MM_Bitmap Then
			SelectOneClipPic(SelectedIndex)
			DrawAutoShape(Nothing)
		End If
		
		frmMozaic.ShowDialog(Me)
		
	End Sub
	
	''' <summary>
	''' Both save menu items defer to the toolbar buttons after DoEvents, so the save logic lives
	''' only in those handlers.
	''' </summary>
	Private Sub mnuSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSave.Click
		
		Application.DoEvents()
		上書き保存ToolStripButton1.PerformClick()
		
	End Sub
	
	Private Sub mnuSaveAs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSaveAs.Click
		
		Application.DoEvents()
		名前を付けて保存ToolStripButton1.PerformClick()
		
	End Sub
	
	''' <summary>
	''' Overwrites the original file after a Yes/No prompt. An hBitmap of 0 after Preset(True) means
	''' there is nothing to save.
	''' </summary>
	Private Sub 上書き保存ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 上書き保存ToolStripButton1.Click
        
		Dim FlagOK As Boolean
        
		Preset(True)
        If hBitmap = 0 Then Exit Sub

		Dim ret As MsgBoxResult = MessageBox.Show("元画像に上書き保存します。よろしいですか？", "フリー版フォトマスターII Pro", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
		Application.DoEvents()
		If ret = MsgBoxResult.No Then Exit Sub
        ' The result of GetKAKUTYOSI is compared with upper-case ".JPG" and ".JPEG". For those
        ' files a Cancel in the JPEG settings dialog stops the save.
        Dim file_ext As String = cAlbum1.GetKAKUTYOSI(emstrFileName)

		If file_ext = ".JPG" Or file_ext = ".JPEG" Then
			
			frmThumbNailPicEditJPEGSaveCondition.ShowDialog(Me)
			Application.DoEvents()
			If cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel Then
				Exit Sub
			End If
			
		End If
		
		' True is passed because the target is the file's own path, the same flag Save As passes
		' only when the chosen path matches the current file.
		FlagOK = Me.DrawAndSavePictureWithAutoShape(emstrFolderPath & emstrFileName, True)
		If FlagOK = True Then
			emFlagDirty = False
			emFlagPicSaved = True
			
			frmThumbNailPicEditSaved.ShowDialog(Me)
			Application.DoEvents()
			' Retry in the saved dialog moves to the next thumbnail when one exists. Otherwise the
			' title, picture size and status bar are refreshed for the current file.
			If cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.Retry Then
				If emTargetThumbNailNum + 1 <= cDrawPicture.GetUbound(emThumbNailFileNameArray, 0) Then
					emTargetThumbNailNum = emTargetThumbNailNum + 1
					ShowPicture(emTargetThumbNailNum)
				End If
			Else
				SetFormTitle()
				GetPicSizeLong(emWidth, emHeight)
				StatusBarPicInfoShow()
			End If
            ' The thumbnail list is refreshed and scrolled to the file only when the edited folder
            ' matches the folder it shows. The comparison ignores case.
            If emstrFolderPath.ToLower = cDrawPicture.mstrPath.ToLower Then
                Thumbnail.btnThumbNailRefresh.PerformClick()
                Thumbnail.ThumbnailPicEnsureVisible(emstrFileName)
            End If
            If cAlbum1.IsFormShown("ImageView") Then
                ImageView.ReadFile(emstrFileName)
            End If
		Else
			MessageBox.Show("保存に失敗しました。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning)
		End If
    End Sub

    ''' <summary>
    ''' Saves under a name picked in a SaveFileDialog whose filter matches the current file's
    ''' extension. An unlisted extension sets no filter. The chosen folder, with a trailing
    ''' separator added, is remembered as the next initial directory. After a successful save the
    ''' editor switches emstrFileName and emstrFolderPath to the new file.
    ''' </summary>
    Private Sub 名前を付けて保存ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 名前を付けて保存ToolStripButton1.Click
        Dim FlagOK As Boolean
        Dim SaveAsFileName As String
        Dim FlagSaveAsSameFolder As Boolean
        Dim SaveAsPathName As String
        Dim SaveAsFolderPath As String
        Dim file_ext As String
        Dim strFileNameTiny As String
        Dim FileNameOnly As String
        Preset(True)
        If hBitmap = 0 Then Exit Sub
        Dim frmDlg As New SaveFileDialog
        SaveAsFileName = emstrFileName
        file_ext = Path.GetExtension(emstrFileName)
        strFileNameTiny = file_ext.Replace(".", String.Empty)
        Try
            ' The file name for reselecting the image viewer is read before saving. Any exception
            ' leaves it empty, and ThumbNailReSelect then does nothing.
            FileNameOnly = cDrawPicture.strMyFile(cPublicVar.PicNumStorage(1) + 1)
        Catch ex As Exception
            FileNameOnly = String.Empty
        End Try
        With frmDlg

            .InitialDirectory = m_frmThumbNailPicEditSaveAsFolderPath

            Select Case file_ext.ToUpper()
                Case ".JPG", ".JPEG"
                    frmDlg.Filter = "JPEGファイル(*.jpg,*.jpeg)|*.jpg;*.jpeg"
                Case ".TIF", ".TIFF"
                    frmDlg.Filter = "TIFFファイル(*.tiff,*.tif)|*.tiff;*.tif"
                Case ".BMP"
                    frmDlg.Filter = "BMPファイル(*.bmp)|*.bmp"
                Case ".GIF"
                    frmDlg.Filter = "GIFファイル(*.gif)|*.gif"
                Case ".PNG"
                    frmDlg.Filter = "PNGファイル(*.png)|*.png"
            End Select
            .DefaultExt = file_ext
            .FileName = SaveAsFileName
            .FilterIndex = 1
            .Title = "名前を付けて保存"
            .OverwritePrompt = True
            .CheckPathExists = True
            .RestoreDirectory = True
        End With
        If frmDlg.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            SaveAsPathName = frmDlg.FileName
            SaveAsFolderPath = cDrawPicture.GetParentFolderPath(SaveAsPathName)
            If SaveAsFolderPath.Substring(SaveAsFolderPath.Length - 1) <> cPublicVar.m_strPathSeparatorChar Then SaveAsFolderPath = SaveAsFolderPath & cPublicVar.m_strPathSeparatorChar

            'デフォルトフォルダーを記憶
            m_frmThumbNailPicEditSaveAsFolderPath = SaveAsFolderPath
            frmDlg.Dispose()
        Else
            frmDlg.Dispose()
            Exit Sub
        End If
        FlagSaveAsSameFolder = False
        ' The same-folder flag is set only when the chosen path equals the current file path,
        ' ignoring case.
        If SaveAsPathName.ToLower = (emstrFolderPath + emstrFileName).ToLower Then
            FlagSaveAsSameFolder = True
        End If

        ' The JPEG settings dialog depends on the current file's extension, not on the extension
        ' of the chosen save name.
        file_ext = cAlbum1.GetKAKUTYOSI(emstrFileName)
        If file_ext = ".JPG" Or file_ext = ".JPEG" Then
            frmThumbNailPicEditJPEGSaveCondition.ShowDialog(Me)
            Application.DoEvents()
            If cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If

        End If
        FlagOK = DrawAndSavePictureWithAutoShape(SaveAsPathName, FlagSaveAsSameFolder)
        If FlagOK = True Then
            emFlagDirty = False
            emFlagPicSaved = True
            emstrFileName = Path.GetFileName(SaveAsPathName)
            emstrFolderPath = SaveAsFolderPath
            frmThumbNailPicEditSaved.ShowDialog(Me)
            Application.DoEvents()
            If cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.Retry Then
                If emTargetThumbNailNum + 1 <= cDrawPicture.GetUbound(emThumbNailFileNameArray, 0) Then
                    emTargetThumbNailNum = emTargetThumbNailNum + 1
                    ShowPicture(emTargetThumbNailNum)
                End If
            Else
                SetFormTitle()
                GetPicSizeLong(emWidth, emHeight)
                StatusBarPicInfoShow()
            End If
            ' The thumbnail view is refreshed after every successful Save As, and the image viewer
            ' is pointed at the file name read before saving if it is open.
            Thumbnail.btnRefresh1.PerformClick()
            If cAlbum1.IsFormShown("ImageView") Then
                ThumbNailReSelect(FileNameOnly)
            End If
        Else
            MessageBox.Show("保存に失敗しました。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
    End Sub
	
	''' <summary>
	''' An empty name exits at once. Otherwise the thumbnail is scrolled into view, the viewer's
	''' index is set from PicNumStorage(1), and the file is loaded into ImageView.
	''' </summary>
	Private Sub ThumbNailReSelect(ByVal strFileName As String)
        If strFileName = String.Empty Then Exit Sub
        Thumbnail.ThumbnailPicEnsureVisible(strFileName)
        ImageView.PicNumIndex = cPublicVar.PicNumStorage(1)
        ImageView.ReadFile(strFileName)
		
	End Sub
	
End Class
End Namespace

' Shows a scaled preview of the selected group title page and handles renaming, cover item list
' refresh and a full print preview for the cover form. PicPreview is sized to a 210:297 page by
' SetPicPreview, and each repaint draws the selected ListView1 name using GetPageScale to turn
' paper pixels into preview pixels. Renaming and item editing pass data to other dialogs through
' shared fields, with m_ReturnDialog carrying the result back. The full preview swaps several
' module-level settings for the edited ones, draws one page through XlsxReport, then restores
' them.
Imports System.Windows.Forms
Imports System.Drawing
Imports XlsxReport

Namespace FreePhotomasterPro.NET
Partial Public Class frmCover
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Draws the frame and title from emGroupTitleFormatSetting. Fonts and margins are multiplied
    ''' by DW so paper sizes shrink to the preview's size.
    ''' </summary>
    Private Sub PicPreview_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles PicPreview.Paint
        Dim g As Graphics = e.Graphics

        Dim DW As Single        'ページ倍率
        Dim FontS As Object     '文字サイズ
        Dim FontF As String     'フォント
        Dim FontSt As FontStyle 'フォントスタイル
        Dim Tmp As String       '表示文字
        Dim y As Single         '表示位置

        Try
            If ListView1.SelectedItems.Count = 0 Then Exit Sub

            Dim Ind As Integer = ListView1.SelectedIndices(0)
            ' The list position is mapped to the album index that the tempAlbum arrays and
            ' GetPageScale expect.
            Ind = GetAlbumIndex(Ind) 'アルバムindex読み替え
            Tmp = ListView1.SelectedItems(0).Text

            'ページ倍率を取得
            DW = GetPageScale(Ind)

            'フォント取得
            FontF = mFontName.GetFontNameArray(emGroupTitleFormatSetting.GroupTitleFontNameIndex)
            ' The font size in points is scaled like the margins. For example, a 20 pt size with
            ' DW 0.5 becomes 10.
            FontS = retFontSize(emGroupTitleFormatSetting.GroupTitleFontSizeIndex) * DW
            FontSt = FontStyle.Regular

            If emGroupTitleFormatSetting.GroupTitleFontBoldIndex = 1 Then
                FontSt = FontSt Or FontStyle.Bold
            End If
            ' Underline is added when its index is 0, whereas bold above is added when its index
            ' is 1.
            If emGroupTitleFormatSetting.GroupTitleUnderLineIndex = 0 Then
                FontSt = FontSt Or FontStyle.Underline
            End If

            Dim prFont As New Font(FontF, FontS, FontSt)

            '罫線太さ
            Dim FontBorderW As Single = 2

            '印刷範囲取得
            Dim SelectedPaper As Integer = tempAlbumFlagSelectedPaper(Ind) '選択紙 1/2/3/4
            Dim leftm As Integer = tempAlbumLmargins(SelectedPaper, Ind) * DW
            ' The right and bottom margins are widened by the 2 mm border width, converted to
            ' pixels, before scaling. This keeps the frame and text band inside by that amount.
            Dim Rightm As Integer = (tempAlbumRmargins(SelectedPaper, Ind) + FontBorderW * CMillToPixelX) * DW
            Dim TopM As Integer = tempAlbumUmargins(SelectedPaper, Ind) * DW
            Dim BottomM As Integer = (tempAlbumDmargins(SelectedPaper, Ind) + FontBorderW * CMillToPixelY) * DW

            'マージン枠罫線
            If emGroupTitleFormatSetting.GroupTitleOuterLineIndex = 0 Then
                ' The frame width and height are the client size minus the margins on both sides.
                Dim r As New Rectangle(leftm, TopM, _
                PicPreview.ClientRectangle.Width - leftm - Rightm, _
                PicPreview.ClientRectangle.Height - TopM - BottomM)

                Dim printPen As Pen

                '線太さ
                If emGroupTitleFormatSetting.GroupTitleOuterLineBoldIndex = 0 Then
                    printPen = New Pen(Color.Black, 1)
                Else
                    printPen = New Pen(Color.Black, 2)
                End If

                g.DrawRectangle(printPen, r)
                printPen.Dispose()
            End If

            '用紙外枠罫線
            Dim printPen1 As New Pen(Color.LightGray, 1)
            ' Subtracting 1 keeps the 1-pixel right and bottom edges inside the client area.
            Dim r1 As New Rectangle(0, 0, _
            DirectCast(sender, PictureBox).ClientRectangle.Width - 1, _
            DirectCast(sender, PictureBox).ClientRectangle.Height - 1)
            g.DrawRectangle(printPen1, r1)
            printPen1.Dispose()

            'テキスト領域作成
            Dim TextHeight As Single = FontS * CPointToPixelX * 1.5
            ' The text band is 1.5 times the font height. Index 0 centres it one third down the
            ' margin area, otherwise halfway. With TopM 10, height 310 and BottomM 0, that gives y
            ' = 110 or 160.
            If emGroupTitleFormatSetting.GroupTitleAlignVIndex = 0 Then
                '上
                y = TopM + (PicPreview.Height - TopM - BottomM) / 3
            Else
                '中央
                y = TopM + (PicPreview.Height - TopM - BottomM) / 2
            End If

            ' The band is centred on y. Its Single values are converted to the Integer fields of
            ' Rectangle.
            Dim r2 As New Rectangle(leftm, y - TextHeight / 2, _
                PicPreview.Width - leftm - Rightm, TextHeight)

            '表示文字設定
            Dim printFormat As New StringFormat
            printFormat.LineAlignment = StringAlignment.Center
            ' An index matching none of these cases leaves the default Near alignment.
            Select Case emGroupTitleFormatSetting.GroupTitleAlignHIndex
                Case nAlignH.mm_hLeft
                    '左詰
                    printFormat.Alignment = StringAlignment.Near
                Case nAlignH.mm_Center
                    '中央
                    printFormat.Alignment = StringAlignment.Center
                Case nAlignH.mm_hRight
                    '右詰
                    printFormat.Alignment = StringAlignment.Far
            End Select

            '文字色
            Dim myDrawBrush As New SolidBrush(Color.Black)

            'Text描画
            g.DrawString(Tmp, prFont, myDrawBrush, r2, printFormat)
            ' Any exception in the Try block lands in the empty Catch, so painting just stops
            ' without a message.
            myDrawBrush.Dispose()
            printFormat.Dispose()
            prFont.Dispose()
        Catch
        End Try
    End Sub

    '用紙枚数設定
    Private Sub SetPicPreview()
        ' In portrait the height is 90% of GroupBox3 and the width follows the 210:297 ratio; in
        ' landscape the roles swap. A client height of 400 gives 360 by about 254. Other values
        ' leave the size unchanged.
        Select Case emGroupTitleFormatSetting.FlagGroupTilePrintOrientation  '印刷方向
            Case 0 '縦
                PicPreview.Height = GroupBox3.ClientRectangle.Height * 0.9
                PicPreview.Width = PicPreview.Height * 210.0F / 297.0F
            Case 1 '横
                PicPreview.Width = GroupBox3.ClientRectangle.Width * 0.9
                PicPreview.Height = PicPreview.Width * 210.0F / 297.0F
        End Select

        ' The box is centred using GroupBox3's outer size. Refresh then raises PicPreview_Paint.
        PicPreview.Left = (GroupBox3.Width - PicPreview.Width) / 2
        PicPreview.Top = (GroupBox3.Height - PicPreview.Height) / 2
        PicPreview.Refresh()
    End Sub

    'ページ表示倍率取得
    '   Index：アルバムIndex
    Private Function GetPageScale(Index As Integer) As Single
        ' W is the paper's short side in mm. Unknown size codes fall back to the A4 width.
        Dim W As Single

        '用紙幅取得
        Select Case tempAlbumFlagPaperSize(Index)
            Case 0  'A4
                W = 210
            Case 1  'A3
                W = 297
            Case 2  'B4
                W = 257
            Case 3  'B5
                W = 182
            Case Else
                W = 210 'A4
        End Select

        ' This is preview pixels per paper pixel. It uses the paper's 210/297/257/182 mm
        ' short side, which is the preview width in portrait and the preview height in landscape.
        If emGroupTitleFormatSetting.FlagGroupTilePrintOrientation = 1 Then
            GetPageScale = PicPreview.Height / (W * CMillToPixelX)
        Else
            GetPageScale = PicPreview.Width / (W * CMillToPixelX)
        End If
    End Function

	''' <summary>
	''' Double-clicking and the context menu both lead to the same rename routine.
	''' </summary>
	Private Sub ListView1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.DoubleClick
		GroupNameChange()
	End Sub

	''' <summary>
	''' The shared fields must be set before ShowDialog, because frmMessage reads them in rename
	''' mode. On OK, emSelectedGroupName holds the new name, which is written back to the item and
	''' repainted.
	''' </summary>
	Private Sub GroupNameChange()
		If ListView1.SelectedItems.Count > 0 Then
			m_FlagMessagefrm = MessageFrom.mm_GroupRename
			emSelectedGroupName = ListView1.SelectedItems(0).Text
			emSelectedIndex = ListView1.SelectedIndices(0)

			frmMessage.ShowDialog(Me)

			If m_ReturnDialog = DialogResult.OK Then
				ListView1.SelectedItems(0).Text = emSelectedGroupName
				PicPreview.Refresh()
			End If
		End If
	End Sub

	Private Sub mnuGroupNameChange_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuGroupNameChange.Click
		GroupNameChange()
	End Sub

	''' <summary>
	''' The context menu is cleared on every mouse down. It is attached only for a right click on an
	''' item while exactly one item is selected.
	''' </summary>
	Private Sub ListView1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView1.MouseDown
		Dim Lvw As ListView = DirectCast(sender, ListView)
		Dim Li As ListViewItem
		Dim Btn As MouseButtons = e.Button

		Lvw.ContextMenuStrip = Nothing
		Li = Lvw.GetItemAt(e.X, e.Y)
		If Li Is Nothing Then Exit Sub

		If Btn = Windows.Forms.MouseButtons.Right AndAlso Lvw.SelectedItems.Count = 1 Then
            Lvw.ContextMenuStrip = mnuGroupName
		End If
	End Sub

	''' <summary>
	''' The paint handler itself exits when nothing is selected.
	''' </summary>
	Private Sub ListView1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged
		PicPreview.Refresh()
	End Sub

	''' <summary>
	''' After the item edit dialog closes without Cancel, each enabled combo is refilled from
	''' emCoverItemCandidates and keeps its previous choice where possible.
	''' </summary>
	Private Sub 項目リスト編集_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 項目リスト編集.Click
		Dim Tmp As String
		Dim Index As Integer

		frmCoverItemEdit.ShowDialog(Me)

		If m_ReturnDialog = DialogResult.Cancel Then Exit Sub

		' Pending window messages are processed before the combos are rebuilt.
		System.Windows.Forms.Application.DoEvents()

		For i As Integer = 0 To GetUbound(ComboItem, 0)
			If ComboItem(i).Enabled Then
				Tmp = ComboItem(i).Text
				With ComboItem(i)
					.Items.Clear()
					.BeginUpdate()
					For j As Integer = 0 To GetUbound(emCoverItemCandidates, 0) '項目追加
						.Items.Add(emCoverItemCandidates(j))
					Next

					.EndUpdate()
				End With

				Index = -1

				' If candidates repeat, the last match wins because Index keeps being overwritten.
				For j As Integer = 0 To GetUbound(emCoverItemCandidates, 0)
					If Tmp = emCoverItemCandidates(j) Then Index = j
				Next

				If Index >= 0 Then
					'変更前の選択項目があれば選択
					ComboItem(i).SelectedIndex = Index
					emItemIndex(i) = Index
				Else
					' If the old text is gone, the old index is reused while it is still in range,
					' otherwise 0. For example, with three candidates left, a stored index of 5
					' becomes 0.
					If emItemIndex(i) <= GetUbound(emCoverItemCandidates, 0) Then
						'変更前の項目が無ければ変更前のインデックスを選択
						ComboItem(i).SelectedIndex = emItemIndex(i)
					Else
						emItemIndex(i) = 0
						ComboItem(i).SelectedIndex = 0
					End If
				End If
			End If
		Next
		' Focus moves to OK once the combos are rebuilt.
		btnOK.Select()
	End Sub

	''' <summary>
	''' Builds a one-page print preview of the selected group title using the format being edited.
	''' Every shared setting it changes is saved first and restored after Out.PreView.
	''' </summary>
	Private Sub btnGroupNamePreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGroupNamePreview.Click
        Dim Ind As Integer
        Dim FlagShowNum As Boolean
        Dim ArrGroupName() As String

        If ListView1.SelectedItems.Count = 0 Then Exit Sub

        FlagShowNum = m_FlagGroupTitleShowNum
        ReDim ArrGroupName(GetUbound(m_AlbumGroupName, 0))

        Ind = ListView1.SelectedIndices(0)

        '印刷編集済みの場合書式を取得する
        If m_GroupTabOutPut Is Nothing Then ReDim m_GroupTabOutPut(m_AlbumTabNum - 1)
        Dim tmpFlag(GetUbound(m_GroupTabOutPut, 0)) As Boolean

        ' Any preview window already shown is hidden before it is rebuilt.
        If FlagPrintPreviewFormShown Then PrintPreviewForm.Visible = False

        '今通常に設定されているものが印刷補正済みか確認
        '補正済みであればそのデータをtemp格納
        AlbumMultiShowSetData(Ind)

        '全てのタブ設定を保存
        Array.Copy(m_AlbumGroupName, ArrGroupName, GetUbound(ArrGroupName, 0) + 1)

        '全てのグループ名をtempに書き戻し
        For i As Integer = 0 To ListView1.Items.Count - 1
            'アルバムグループ名書き戻し
            SetAlbumGroupName(i, ListView1.Items(i).Text.ToString)
        Next

        '一時的に書式を取得する
        Dim Tmp As GroupTitle = m_GroupTitleFormatSetting
        ' PrintGroupTitleDraw reads m_GroupTitleFormatSetting, so the edited format is swapped in
        ' and Tmp puts it back afterwards.
        m_GroupTitleFormatSetting = emGroupTitleFormatSetting

        'ナンバリングしない
        m_FlagGroupTitleShowNum = False

        '全てのグループを対象
        Array.Copy(m_GroupTabOutPut, tmpFlag, GetUbound(tmpFlag, 0) + 1)

        m_FlagCoverPreview = True
        ColPoint = 1.97
        ' All output flags are cleared for the drawing, and their earlier values are kept in
        ' tmpFlag.
        For n As Integer = 0 To m_AlbumTabNum - 1
            m_GroupTabOutPut(n) = False
        Next

        ' The preview is always one page.
        PrintPreviewForm.emTotalPageNum = 1
        PrintPreviewForm.txtPageNum.Text = "1/1"

        With PrintPreviewForm.XlsxReport1
            .Option.ViewCaption = "印刷プレビュー "
            .Option.ViewSaveButtonHide = True '保存ボタン非表示
            .Option.DspMarginArea = True

            .Option.ViewZoom = XLSX_ZOOMMODE.REPORT  'ズーム処理
            ' The workbook is created and the sheet begun before drawing. The sheet is ended
            ' before the fit and page options are set and the preview is opened.
            .Start.Create(XLSX_VERSION.XLSX_2007)
            .Page.Begin("sheet1", 1) 'シートの開始

            'グループ見本
            PrintGroupTitleDraw(Ind, vbReportOutPut.MM_Preview, 0, 0, 0, 0)
            .Page.End()
            .Option.OverFit = True  '印刷範囲に収まるように拡大
            .Option.ViewPage = 1
            .Out.PreView() 'プレビュー
        End With
        PrintPreviewForm.Show()

        ' Restoring only after the preview is built matters, because drawing depends on the
        ' swapped values.
        m_GroupTitleFormatSetting = Tmp
        m_FlagGroupTitleShowNum = FlagShowNum

        ' This undoes the SetAlbumGroupName writes and the cleared flags, then reloads the current
        ' tab's data.
        Array.Copy(ArrGroupName, m_AlbumGroupName, GetUbound(ArrGroupName, 0) + 1)
        Array.Copy(tmpFlag, m_GroupTabOutPut, GetUbound(tmpFlag, 0) + 1)
        '印刷済みグループ情報を現在の変数設定に格納。
        AlbumMultiShowSetData(m_AlbumTabIndex)

    End Sub

End Class
End Namespace

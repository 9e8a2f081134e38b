' Lays out the two tab pages of the comment form, copies the current photo to the clipboard, draws
' the photo bitmap into a view-sized image, and applies rotations and flips, along with
' interrupting a busy job and setting polygon or lasso clip regions. The image commands share the
' handle hBitmap and first check PicArray(emPicNum) for an empty entry. Each transform makes a new
' handle (or a saved copy), paints it, and passes the old and new handles to SetPrePoshBitmap with
' a label before hBitmap is changed. SetTrimPolygon_LassoClip selects a clip region into a DC, and
' ReSetTrimPolygon_LassoClip must then be called with the same region to remove and delete it.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Namespace FreePhotomasterPro.NET
Partial Friend Class CommentInfo
    Inherits System.Windows.Forms.Form

    '写真のダイアログ用commoncontrol内にイメージを複写するために使用




#Region "レイアウトコントロール"
    ''' <summary>
    ''' Lays out the visible tab of SSTab1. Tab 0 stacks the Mamezu panel at the bottom, the comment
    ''' panel and its scroll bars above it, and the button strip between them. Any other tab sizes
    ''' ListView1 and its two columns. blnFlagChange asks for the comment text width to be measured
    ''' again.
    ''' </summary>
    Private Sub ControlArrangeSSTab(ByVal blnFlagChange As Boolean)
        ' 第一ＳＳTABコントロールのレイアウト
        Dim BarHeight As Integer
        Dim tmpWidth As Single
        Dim tmpSizeF As SizeF

        Dim i As Integer

        Dim tmpSingle As Single
        Dim tmpHeight As Integer

        Dim DPIRatio As Single
        Dim dblNai As Single
        DPIRatio = GetDPIAdjustRatio()

        ' Inner margin scaled by DPI; at a ratio of 1.5 it is 12 pixels, and it is taken off every
        ' height and width below.
        dblNai = 8 * DPIRatio


        ' Tab 0 is laid out only when the tab is taller than the comment text's top plus 6;
        ' otherwise the code jumps straight to the title alignment.
        If SSTab1.SelectedIndex = 0 Then ' 第１ＳＳタブの時
            ' ＳＳTABコントロールのハイトかＴＥＸＴ＿ＣＯＭＭＥＮＴのトップが大きいか。
            If SSTab1.Height > TextComment.Top + 6 Then
                With ExMamezuPanel ' 明反図
                    .BringToFront()
                    .Left = 0 ' 左
                    ' The Mamezu panel spans the tab width minus the margin and the room kept for
                    ' the vertical comment scroll bar, so both fit side by side.
                    .Width = CType((SSTab1.Width - dblNai - 0 - VScrollComment.Width), Integer) ' 幅

                    ' Expanded, the panel keeps a 4:3 shape (a width of 400 gives a height of
                    ' 300); minimized, or before the tab width is valid, it collapses to a
                    ' 26-pixel strip.
                    If FlagMamezuMinimized = False And FlagSSTabWidthValid = True Then
                        .Height = CType((.Width * 3) / 4, Integer)
                    Else
                        .Height = 26
                    End If
                    ' Anchors the panel to the bottom of the tab's client area; a negative result
                    ' would push it off the top, so Top is left unchanged in that case.
                    tmpHeight = CType(SSTab1.Height - SSTab1.ItemSize.Height - dblNai - 0 - .Height, Integer)
                    If tmpHeight > 0 Then .Top = tmpHeight
                    .Refresh()
                End With
                '明反図
                With lblNoMamezu ' 明反図ラベルが明反図パネルの中央にあるよう。
                    ' Centers the label inside the panel's client area, e.g. client 400 by 300 and
                    ' label 100 by 20 gives Left 150 and Top 140.
                    .Left = CType((ExMamezuPanel.ClientRectangle.Width - .Width) / 2, Integer)
                    .Top = CType((ExMamezuPanel.ClientRectangle.Height - .Height) / 2, Integer)
                    .BringToFront()
                End With

                'コメント
                With PanelComment
                    .Left = 0 '左
                    ' Height left for the comment panel after the tab header, margin, Mamezu
                    ' picture, button strip and a 9-pixel gap are taken away.
                    tmpHeight = CType(SSTab1.Height - SSTab1.ItemSize.Height - dblNai - .Top - 0 - ExMamezu.Height - btnPanel3.Height - 9, Integer)  '作業高さ
                    ' 明反図ピクチャーの分だけ上に下げる分を引く。9は隙間
                    btnPanel3.Visible = True
                    ' The comment panel is resized only if it can be taller than a horizontal
                    ' scroll bar, and the button strip goes 6 pixels below it.
                    If tmpHeight > HScrollComment.Height Then
                        .Height = tmpHeight
                        btnPanel3.Top = .Top + .Height + 6

                        If .ClientRectangle.Height >= HScrollComment.Height Then ' 隙間があれば表示
                            ' スクロールバーの部分を除いた表示領域PanelComment.ClientRectangle.Height
                        Else
                            btnPanel3.Visible = False
                            GoTo SkipCommentLayout
                        End If
                    Else
                        ' With no room, the button strip is hidden and the text and scroll-bar
                        ' layout is skipped, but the title is still aligned at SkipCommentLayout.
                        btnPanel3.Visible = False
                        GoTo SkipCommentLayout
                    End If
                End With

                ' Asks for the comment's drawn size on the page of the current picture; the text
                ' box gets that height plus 5 pixels.
                GetAlbumCommentSize(GetPicPageNum(emPicNum), tmpSizeF, m_FlagPaperSize, True) ' 大きさ

                tmpSingle = tmpSizeF.Height + 5

                With TextComment
                    .Left = 0 ' 最初にしておかないと
                    .Top = 0
                    .Height = CType(tmpSingle, Integer)
                End With

                ' The width is measured again only on request. When blnFlagChange is False,
                ' tmpWidth stays 0, so the later overflow test treats the text as fitting.
                If blnFlagChange Then ' 次にテキストに必要な幅を計算
                    tmpWidth = GetTextCommentWidth(emPageNum, TextComment)

                    TextComment.Width = CType(tmpWidth, Integer)

                    Dim HSC As HScrollBar

                    ' Text wider than the space left beside the vertical bar gets a clipped panel
                    ' and a horizontal scroll bar along the panel's inner bottom edge.
                    If tmpWidth > (SSTab1.Width - dblNai - 0 - VScrollComment.Width) Then
                        PanelComment.Left = 0
                        PanelComment.Width = CType(SSTab1.Width - dblNai - 0 - VScrollComment.Width, Integer)

                        HSC = HScrollComment
                        HSC.Left = 0
                        HSC.Top = PanelComment.ClientRectangle.Height - HScrollComment.Height
                        HSC.Width = PanelComment.ClientRectangle.Width
                        HSC.Value = 0
                        ' WinForms scroll bars reach only Maximum - LargeChange + 1, so adding
                        ' LargeChange - 1 makes the overflow the last value: text 900, client 600
                        ' and LargeChange 10 give Maximum 309 and a top value of 300.
                        HSC.Maximum = TextComment.Width - PanelComment.ClientRectangle.Width + HSC.LargeChange - 1
                        HSC.BringToFront()
                        HSC.Visible = True
                    Else
                        HScrollComment.Visible = False
                        PanelComment.Left = 0
                        PanelComment.Width = CType(tmpWidth, Integer)
                    End If
                End If
                ' The height of a showing horizontal bar is taken from the room the text can use
                ' vertically.
                If tmpWidth > (SSTab1.Width - dblNai - 0 - VScrollComment.Width) Then
                    BarHeight = HScrollComment.Height
                Else
                    BarHeight = 0
                End If

                ' The vertical bar appears only when the text is taller than the client height
                ' left over, and it sits on the panel's right edge at the panel's height.
                If PanelComment.ClientRectangle.Height - BarHeight < TextComment.Height Then
                    With VScrollComment
                        .Left = PanelComment.Left + PanelComment.Width
                        .Top = PanelComment.Top
                        .Height = PanelComment.Height
                        .Value = 0
                        .SmallChange = GetCommentLineHeight(TextComment)
                        ' Same rule as the horizontal bar: the top value equals the hidden text
                        ' height plus any horizontal bar height.
                        .Maximum = TextComment.Height - PanelComment.ClientRectangle.Height + BarHeight + .LargeChange - 1
                        .BringToFront()
                        .Visible = True
                        .Refresh()
                    End With

                Else
                    VScrollComment.Visible = False
                    TextComment.Top = 0
                End If

                '注　ちょっとわかりにくいが最大化ボタンは実の位置サイズはBtnPanel3に適用されている。
                With btnPanel3
                    ' The button strip matches the Mamezu panel horizontally, and the maximize and
                    ' minimize buttons are right-aligned inside it with a 4-pixel gap.
                    btnPanel3.Left = ExMamezuPanel.Left
                    btnPanel3.Width = ExMamezuPanel.Width
                    btnMaximize.Top = 2
                    btnMaximize.Left = .ClientRectangle.Width - btnMaximize.Width
                    btnMinimize.Top = btnMaximize.Top
                    btnMinimize.Left = btnMaximize.Left - 4 - btnMinimize.Width
                End With

                ' The up and down buttons appear only if they fit between the open-file button and
                ' minimize, with 13 pixels before and 4 between. For example, a gap of 80 with two
                ' 30-pixel buttons passes, because 80 > 77.
                If btnMinimize.Left - (btnMamezuOpenFile.Left + btnMamezuOpenFile.Width) > btnDown.Width + btnUp.Width + 13 + 4 Then
                    btnDown.Left = btnMamezuOpenFile.Left + btnMamezuOpenFile.Width + 13
                    btnUp.Left = btnDown.Left + btnDown.Width + 4
                    btnDown.Top = btnMaximize.Top
                    btnUp.Top = btnMaximize.Top
                    btnDown.Visible = True
                    btnDown.Refresh()
                    btnUp.Visible = True
                    btnUp.Refresh()
                Else
                    btnDown.Visible = False
                    btnUp.Visible = False
                End If

            End If
' Reached both by normal flow and by the GoTo jumps, so the title always follows the comment
' panel's left edge and width.
SkipCommentLayout:
            TextTitle.Left = PanelComment.Left
            TextTitle.Width = PanelComment.Width

            TextComment.Refresh()


        Else ' 第２ＳＳタブの時
            ' ＳＳTABコントロールのハイトかＬｉstVIew1のトップが大きいか。
            If SSTab1.Height - SSTab1.ItemSize.Height - dblNai > ListView1.Top + 6 Then
                ' Hiding the list, clearing its columns and showing it again avoids the display
                ' faults the existing comment describes.
                With ListView1
                    ' 一旦消して再描画しないと表示色抜けや表示不良が起きる。
                    .Visible = False
                    .Columns.Clear() ' 一旦クリア
                    .Left = 4
                    .Height = CType(SSTab1.Height - SSTab1.ItemSize.Height - dblNai - ListView1.Top - 6, Integer)
                    .Width = CType(SSTab1.Width - dblNai - 2 * ListView1.Left, Integer)

                    i = .Width
                    .LabelEdit = False

                    ' Column split is 42% and 58% of the list width, and the second column is at
                    ' least 300. Width 600 gives 252 and 348; width 400 gives 168 and 300, so a
                    ' horizontal scroll appears.
                    .Columns.Add("項目名", CType(0.42 * i, Integer), HorizontalAlignment.Left)

                    If 0.58 * i > 300 Then
                        .Columns.Add("情報", CType(0.58 * i, Integer), HorizontalAlignment.Left)
                    Else
                        .Columns.Add("情報", 300, HorizontalAlignment.Left)
                    End If

                    ' Gpsボタン
                    btnAddGPSData.Left = .Left + .Width - btnAddGPSData.Width
                    ' The Exif copy button sits 5 pixels left of the GPS button, which is
                    ' right-aligned to the list.
                    btnExifCopy.Left = btnAddGPSData.Left - btnExifCopy.Width - 5
                    btnAddGPSData.Refresh()
                    btnExifCopy.Refresh()
                    .Visible = True

                    .Refresh()
                End With
            End If
        End If

        ' Runs after either tab's layout, so the page scale is always refreshed once the sizes
        ' change.
        SetMamezuPageScale()
    End Sub

    '-------------------------------------------------------------------------------
    '機能       : タブ選択で第一ＳＳTABと第二SSTABを入れ替える処理をする
    '-------------------------------------------------------------------------------
    '引数       : なし
    '戻り値     : なし
    '機能説明   : なし
    '備考       : なし
    '-------------------------------------------------------------------------------
    Private Sub SSTab1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SSTab1.SelectedIndexChanged
        ' On a switch to tab 1 the Exif list is filled, and then the whole tab layout runs again.
        Dim lngWidth As Integer

        ' FlagTab suppresses this handler entirely, e.g. while the selected index is being changed
        ' from code.
        If FlagTab Then Exit Sub

        ' The list is filled only while FlagNewTab1 is True. It is cleared after filling, so later
        ' switches back to tab 1 keep the existing rows.
        If FlagNewTab1 = True Then
            If SSTab1.SelectedIndex = 1 Then ' 情報の時パス名すべて表示
                ' 第二ＳＳTAB

                ' 表示モードをMOVEに

                ChangeTextBoxSelectedModeToMove(True)

                ' パス名すべて表示
                With ListView1
                    .Visible = False
                    .Height = CType(SSTab1.Height - .Top - 6 * m_SCY, Integer)
                    ' タブのサイズに初期化

                    .Width = SSTab1.Width - .Left
                    ' 幅いっぱいの長さ

                    lngWidth = .Width
                    .LabelEdit = False
                    .Columns.Clear()
                    .Columns.Add("項目名", CType(0.42 * lngWidth, Integer), HorizontalAlignment.Left)
                    ' The second column starts as wide as the whole list; ControlArrangeSSTab
                    ' below rebuilds both columns with the 42/58 split.
                    .Columns.Add("情報", lngWidth, HorizontalAlignment.Left)
                End With

                ExifInfoShow()

                ListView1.Visible = True
                ' 再描画
                ListView1.Refresh()
                FlagNewTab1 = False
            End If
        End If
        ControlArrangeSSTab(True) ' ＳＳTABコントロールのレイアウト
        If SSTab1.SelectedIndex = 0 Then ' 明反図Panelを表示
            ExMamezuPanel.Visible = True
            ExMamezuPanel.Refresh()
        End If
    End Sub
#End Region

#Region "第二ＳＳTABエキフＩ情報を表示する"
    ''' <summary>
    ''' Builds the full path of the current picture in the temporary album folder and fills
    ''' ListView1 with its Exif data.
    ''' </summary>
    Private Sub ExifInfoShow()
        Dim strFileName As String

        ' 写真
        strFileName = m_AlbumTempDataFolderPath & PicArray(emPicNum)

        ' The display name drops the first five characters of the PicArray entry, so the entry
        ' must be at least five characters long or Substring throws.
        ExifDataShow(strFileName, PicArray(emPicNum).Substring(5), ListView1)
    End Sub
#End Region

#Region "画像メニュー_コピーと選択オブジェクトコピー"

    ''' <summary>
    ''' Menu handlers pump pending messages first so the menu closes and repaints before the copy
    ''' runs.
    ''' </summary>
    Public Sub mnuMainPictureCopy_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuMainPictureCopy.Click

        Application.DoEvents()
        MainPictureCopy()
    End Sub

    ''画像メニュー_コピー
    Private Sub MainPictureCopy()

        Dim sMsg As String ' 情報

        ' An empty entry for the current index means no photo is shown, so the user is warned and
        ' nothing is copied.
        If PicArray(emPicNum) = String.Empty Then
            sMsg = "表示されている写真がありません。"
            MessageBox.Show(sMsg, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        Application.DoEvents()

        ' With no bitmap handle there is nothing to copy; pasted objects are removed only after
        ' this check.
        If hBitmap = 0 Then Exit Sub
        DeletePastedObject()

        ' Copies the bitmap behind hBitmap, not the control's current image; a Nothing result
        ' leaves the clipboard untouched.
        Dim bmp As Bitmap = GetBitmapImage(hBitmap)


        If Not (bmp Is Nothing) Then
            My.Computer.Clipboard.Clear()
            My.Computer.Clipboard.SetImage(bmp)
        End If

    End Sub

    Public Sub mnuMainPicturePlusObjectCopy_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuMainPicturePlusObjectCopy.Click

        Application.DoEvents()
        MainPicturePlusObjectCopy()
    End Sub

    ''画像メニュー_選択オブジェクトコピー
    Private Sub MainPicturePlusObjectCopy()

        Dim sMsg As String ' 情報

        If PicArray(emPicNum) = String.Empty Then
            sMsg = "表示されている写真がありません。"
            MessageBox.Show(sMsg, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        Application.DoEvents()

        ' Pasted objects are removed before copying whatever Image PicView currently holds;
        ' clipboard exceptions are swallowed, so a failed copy just does nothing.
        DeletePastedObject()

        Try
            My.Computer.Clipboard.Clear()
            My.Computer.Clipboard.SetImage(PicView.Image)
        Catch
        End Try

    End Sub

    Public Sub mnuPictureCopy_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuPictureCopy.Click
        Application.DoEvents()
        MainPictureCopy()
    End Sub

    Public Sub mnuPicturePlusObjectCopy_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuPicturePlusObjectCopy.Click

        Application.DoEvents()
        MainPicturePlusObjectCopy()
    End Sub


    ''' <summary>
    ''' Copies the bitmap behind hBitmap without the empty-picture check, and ignores clipboard
    ''' errors.
    ''' </summary>
    Private Sub mnuOrgSizeCopy_Click(ByVal sender As Object, ByVal e As EventArgs)


        Application.DoEvents()
        Dim bmp As Bitmap = GetBitmapImage(hBitmap)
        Try
            My.Computer.Clipboard.Clear()
            My.Computer.Clipboard.SetImage(bmp)
        Catch
        End Try


    End Sub

#End Region

    ' 半透明などオブジェクトを描画しないオブジェクトの場合の写真取得

    Function GetPictureWithoutObject(ByVal tmphDIBitmap As Integer, ByVal bW As Integer, ByVal bH As Integer) As System.Drawing.Image
        ' Draws the DIB behind tmphDIBitmap into a new MaxPictW by MaxPictH bitmap on a white
        ' background, at the position SetPicturePosAndSize gives. When zoomed, only the part
        ' visible through the scroll offsets is drawn. It returns Nothing for a zero handle;
        ' otherwise the caller owns the returned Bitmap.
        Dim hSrcCompatibleDC As Integer
        Dim hPrevBmp As Integer
        Dim hPrevBrush As Integer
        Dim BackBrush As Integer
        Dim hOldPal As Integer
        Dim myOldPalette As Integer
        Dim lpRect As RECTEx
        Dim bmp As Bitmap
        Dim BmpGr As Graphics
        Dim hDC As Integer

        Dim outImage As System.Drawing.Image
        Dim idL As Integer, idT As Integer, idW As Integer, idH As Integer
        Dim sw As Integer, sH As Integer
        Dim swRatio As Single
        Dim mSL As Integer, MST As Integer
        If tmphDIBitmap = 0 Then Return Nothing

        Dim lReturn As Integer

        outImage = Nothing

        ' Fills idL, idT, idW and idH with the picture's display rectangle for a source of bW by
        ' bH.
        SetPicturePosAndSize(idL, idT, idW, idH, bW, bH)

        ' Zoomed case, changing the scroll offsets into source pixels. With bW 1000 and idW 2000,
        ' swRatio is 0.5; HScrollValue 300 and idL 100 give mSL (300-100)*0.5 = 100.
        If SizeIndex > 0 Then
            '拡大時
            swRatio = bW / idW
            '注　ＨＳＣｒｏｌｌとＨＶＣｒｏｌｌはオフセットを静止画サイズに直して与える
            If HScrollValue <= idL Then '------------------------------表示小さい
                mSL = 0
            Else '---------------------------------------------------表示大きい
                mSL = CType((HScrollValue - idL) * swRatio, Integer)
            End If
            If VScrollvalue < idT Then '--------------------------表示小さい
                MST = 0
            Else '---------------------------------------------表示大きい
                MST = CType((VScrollvalue - idT) * swRatio, Integer)
            End If
            ' Four horizontal cases, by whether the left edge is scrolled past and whether the
            ' right edge is beyond the view. Continuing the example with MaxPictW 800, 300 + 800 <
            ' 2100 falls to the last case: sw 400 and idW 800, so source columns 100 to 500 fill
            ' the 800-pixel view.
            If HScrollValue <= idL And HScrollValue + MaxPictW >= idL + idW Then
                ' スクロールのため表示しきれないサイズじゃないとき
                sw = CType(idW * swRatio, Integer)
            ElseIf HScrollValue <= idL And HScrollValue + MaxPictW < idL + idW Then
                ' スクロールのため表示しきれるサイズじゃないとき（元々表示しきれるサイズでないときも）
                sw = CType((MaxPictW - (idL - HScrollValue)) * swRatio, Integer)
                idW = CType(MaxPictW - (idL - HScrollValue), Integer)
            ElseIf HScrollValue > idL And HScrollValue + MaxPictW >= idL + idW Then
                ' スクロールのため表示しきれないサイズじゃないとき（元々表示しきれないサイズのとき）
                sw = CType((idL + idW - HScrollValue) * swRatio, Integer)
                idW = CType(idL + idW - HScrollValue, Integer)
            Else
                ' スクロールした上、さらに表示しきれないとき（元々表示しきれないサイズのとき）
                sw = CType(MaxPictW * swRatio, Integer)
                idW = MaxPictW
            End If
            ' The vertical cases use the same clipping with VScrollvalue, MaxPictH, idT and idH,
            ' and the same ratio, so both axes keep one scale.
            If VScrollvalue <= idT And VScrollvalue + MaxPictH >= idT + idH Then
                ' スクロールのため表示しきれないサイズじゃないとき
                sH = CType(idH * swRatio, Integer)
            ElseIf VScrollvalue <= idT And VScrollvalue + MaxPictH < idT + idH Then
                ' スクロールのため表示しきれる場合
                sH = CType((MaxPictH - (idT - VScrollvalue)) * swRatio, Integer)
                idH = CType(MaxPictH - (idT - VScrollvalue), Integer)
            ElseIf VScrollvalue > idT And VScrollvalue + MaxPictH >= idT + idH Then
                ' スクロールした上、さらに表示しきれないとき（元々表示しきれない）
                sH = CType((idT + idH - VScrollvalue) * swRatio, Integer)
                idH = CType(idT + idH - VScrollvalue, Integer)
            Else
                ' スクロールのため表示しきれるサイズじゃないとき
                sH = CType(MaxPictH * swRatio, Integer)
                idH = MaxPictH
            End If
            ' Scrolled past an edge, the destination starts at 0; otherwise the picture's visible
            ' margin stays as it is.
            If HScrollValue <= idL Then
                idL = CType(idL - HScrollValue, Integer)
            Else
                idL = 0
            End If
            If VScrollvalue <= idT Then
                idT = CType(idT - VScrollvalue, Integer)
            Else
                idT = 0
            End If
        End If

        ' The output is always view-sized, not picture-sized; areas outside the picture stay white
        ' from the fill below.
        bmp = New Bitmap(MaxPictW, MaxPictH)
        BmpGr = Graphics.FromImage(bmp)

        hDC = BmpGr.GetHdc

        hSrcCompatibleDC = CreateCompatibleDC(hDC)
        ' The DIB is selected into a memory DC to act as the StretchBlt source, and the DC's
        ' previous bitmap is kept so it can be restored before DeleteDC.
        hPrevBmp = SelectObject(hSrcCompatibleDC, tmphDIBitmap)

        hOldPal = SelectObject(hDC, myOldPalette)
        ' HALFTONE gives smoother colour when shrinking or enlarging, and it needs the brush
        ' origin reset right after it.
        SetStretchBltMode(hDC, cAPIFunctions.HALFTONE) ' カラーを考慮
        SetBrushOrgEx(hDC, 0, 0, 0) ' ブラシをローカル座標系に
        Call SetRect(lpRect, 0, 0, MaxPictW, MaxPictH)


        ' The brush is selected, used for the fill, then deselected before it is deleted, so the
        ' DC never holds a deleted object.
        BackBrush = CreateSolidBrush(RGB(255, 255, 255))
        hPrevBrush = SelectObject(hDC, BackBrush)
        FillRect(hDC, lpRect, BackBrush)

        SelectObject(hDC, hPrevBrush)
        DeleteObject(BackBrush)

        ' Zoomed draws copy only the clipped source rectangle; unzoomed draws stretch the whole bW
        ' by bH bitmap into the display rectangle.
        If SizeIndex > 0 Then
            lReturn = StretchBlt(hDC, idL, idT, idW, idH, hSrcCompatibleDC, mSL, MST, sw, sH, SRCCOPY)
        Else
            lReturn = StretchBlt(hDC, idL, idT, idW, idH, hSrcCompatibleDC, 0, 0, bW, bH, SRCCOPY)
        End If
        SelectObject(hDC, hOldPal)

        ' The HDC must be released before the Graphics is disposed, and the original bitmap must
        ' be back in the memory DC before it is deleted, so the caller's DIB survives.
        BmpGr.ReleaseHdc(hDC)
        BmpGr.Dispose()
        SelectObject(hSrcCompatibleDC, hPrevBmp)
        DeleteDC(hSrcCompatibleDC)

        Return bmp

    End Function

#Region "写真の回転アイテムダブルクリック"
    ''' <summary>
    ''' Menu handlers for rotating and flipping, each passing straight to the matching routine
    ''' below.
    ''' </summary>
    Public Sub mnuR90Rotate_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuR90Rotate.Click

        R90Rotate()
    End Sub

    Public Sub mnuL90rotate_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuL90rotate.Click

        L90Rotate()
    End Sub

    Public Sub mnu180Rotate_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnu180Rotate.Click
        LR180Rotate()
    End Sub

    Public Sub mnuLRInvert_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuLRInvert.Click
        LRInvert()
    End Sub

    Public Sub mnuRotateAngleInput_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuRotateAngleInput.Click
        RotateAnyAngle()
    End Sub

    Public Sub mnuUDInvert_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuUDInvert.Click
        UDInvert()
    End Sub

    ''' <summary>
    ''' Rotates the current photo 90 degrees left by way of Rotate270, which returns a new handle
    ''' and the new size.
    ''' </summary>
    Private Sub L90Rotate()
        Dim dst_width As Integer, dst_height As Integer
        Dim posDIBHandle As Integer

        If PicArray(emPicNum) = String.Empty Then
            Dim sMsg As String ' 情報
            sMsg = "表示されている写真がありません。"
            MessageBox.Show(sMsg, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        If hBitmap = 0 Then Exit Sub
        Application.DoEvents()
        PicView.Visible = False
        ResetPicView()
        ' The view is hidden and reset before the transform, and dst_height and dst_width come
        ' back from the rotation for painting.
        posDIBHandle = Rotate270(hBitmap, dst_height, dst_width)

        If posDIBHandle <> 0 Then
            m_FlagGasituChange = True
            PicturePaint(posDIBHandle, dst_height, dst_width)

            ' The old handle is passed to SetPrePoshBitmap before hBitmap is overwritten, so both
            ' images are still referenced; a zero result leaves hBitmap unchanged.
            SetPrePoshBitmap(hBitmap, posDIBHandle, "左90度回転")
            hBitmap = posDIBHandle
        End If
    End Sub

    Private Sub R90Rotate()
        Dim dst_width As Integer, dst_height As Integer
        Dim posDIBHandle As Integer

        If PicArray(emPicNum) = String.Empty Then
            Dim sMsg As String ' 情報
            sMsg = "表示されている写真がありません。"
            MessageBox.Show(sMsg, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        Application.DoEvents()
        If hBitmap = 0 Then Exit Sub
        PicView.Visible = False
        ResetPicView()
        posDIBHandle = Rotate90(hBitmap, dst_height, dst_width)

        If posDIBHandle <> 0 Then
            m_FlagGasituChange = True
            PicturePaint(posDIBHandle, dst_height, dst_width)

            SetPrePoshBitmap(hBitmap, posDIBHandle, "右90度回転")

            hBitmap = posDIBHandle
        End If
    End Sub

    Private Sub LR180Rotate()
        Dim dst_width As Integer, dst_height As Integer
        Dim posDIBHandle As Integer

        If PicArray(emPicNum) = String.Empty Then
            Dim sMsg As String ' 情報
            sMsg = "表示されている写真がありません。"
            MessageBox.Show(sMsg, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        If hBitmap = 0 Then Exit Sub
        Application.DoEvents()
        PicView.Visible = False
        ResetPicView()
        posDIBHandle = Rotate180(hBitmap, dst_height, dst_width)

        If posDIBHandle <> 0 Then
            m_FlagGasituChange = True
            PicturePaint(posDIBHandle, dst_height, dst_width)

            SetPrePoshBitmap(hBitmap, posDIBHandle, "180度回転")
            hBitmap = posDIBHandle
        End If
    End Sub

    Private Sub LRInvert()
        Dim dst_width As Integer, dst_height As Integer
        Dim posDIBHandle As Integer, tmpDIBHandle As Integer

        If PicArray(emPicNum) = String.Empty Then
            Dim sMsg As String ' 情報

            sMsg = "表示されている写真がありません。"
            MessageBox.Show(sMsg, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        If hBitmap = 0 Then Exit Sub
        Application.DoEvents()
        PicView.Visible = False
        ResetPicView()
        ' Flips keep the same hBitmap, so a copy is taken first to stand for the image before the
        ' flip; if the copy fails, the flip is not done.
        tmpDIBHandle = CopyBitmap(hBitmap)

        If tmpDIBHandle = 0 Then
            MessageBox.Show("メモリ不足により、ビットマップのコピーができないため、操作を続行できません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK)
            Exit Sub
        End If

        posDIBHandle = FlipHorizontal(hBitmap, dst_height, dst_width)

        If posDIBHandle <> 0 Then
            m_FlagGasituChange = True
            ' The saved copy is recorded as the earlier image and hBitmap as the later one, and
            ' hBitmap is painted because it is not reassigned here.
            SetPrePoshBitmap(tmpDIBHandle, hBitmap, "左右反転")
            PicturePaint(hBitmap, dst_height, dst_width)
        End If
    End Sub

    ''' <summary>
    ''' Opens the angle dialog, then rotates on OK. OK and Cancel both clear the angle guide and the
    ''' status message, and any other result does neither.
    ''' </summary>
    Private Sub RotateAnyAngle()
        Dim tBuf As String

        If PicArray(emPicNum) = String.Empty Then
            Dim sMsg As String ' 情報
            sMsg = "表示されている写真がありません。"
            MessageBox.Show(sMsg, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        If hBitmap = 0 Then Exit Sub
        Application.DoEvents()
        tBuf = m_AlbumTempDataFolderPath & PicArray(emPicNum)

        ClosefrmAngle()
        frmAngle.ShowDialog(Me)

        ' The result is read from m_ReturnDialog rather than from the ShowDialog return value.
        If m_ReturnDialog = System.Windows.Forms.DialogResult.OK Then

            ResetAngleDraw()
            '角度の消去
            ShowStatusAngleMsg()
            Application.DoEvents()
            DoRotate()

        ElseIf m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel Then
            ResetAngleDraw()  '角度の消去
            ShowStatusAngleMsg()
        End If
        Me.Select()
    End Sub

    ' 任意角で回転
    Private Sub DoRotate()
        Dim dst_width As Integer, dst_height As Integer
        Dim posDIBHandle As Integer, Angle As Single

        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        ' m_FlagAngleWise chooses the sign of the angle: 30 with the flag False is passed as -30.
        If m_FlagAngleWise Then
            Angle = m_sngRotateAngle
        Else
            Angle = -1 * m_sngRotateAngle
        End If

        PicView.Visible = False
        ResetPicView()
        ' The rotated image may differ in size, so dst_height and dst_width from RotateAnyAngleEx
        ' are used for painting; the wait cursor is reset whatever the result.
        posDIBHandle = RotateAnyAngleEx(hBitmap, Angle, dst_height, dst_width)

        If posDIBHandle <> 0 Then
            m_FlagGasituChange = True
            PicturePaint(posDIBHandle, dst_height, dst_width)

            SetPrePoshBitmap(hBitmap, posDIBHandle, "角度を指定して回転")
            hBitmap = posDIBHandle
        End If
        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub

    Private Sub UDInvert()
        Dim dst_width As Integer, dst_height As Integer
        Dim posDIBHandle As Integer, tmpDIBHandle As Integer

        If PicArray(emPicNum) = String.Empty Then
            Dim sMsg As String ' 情報

            sMsg = "表示されている写真がありません。"
            MessageBox.Show(sMsg, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        If hBitmap = 0 Then Exit Sub
        Application.DoEvents()
        PicView.Visible = False
        ResetPicView()
        tmpDIBHandle = CopyBitmap(hBitmap)

        If tmpDIBHandle = 0 Then
            MessageBox.Show("メモリ不足により、ビットマップのコピーができないため、操作を続行できません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK)
            Exit Sub
        End If

        posDIBHandle = FlipVertical(hBitmap, dst_height, dst_width)

        If posDIBHandle <> 0 Then
            m_FlagGasituChange = True
            ' Same copy-then-record order as the left-right flip, using FlipVertical.
            SetPrePoshBitmap(tmpDIBHandle, hBitmap, "上下反転")
            PicturePaint(hBitmap, dst_height, dst_width)
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Requests a stop of the busy job and removes the progress display and the PicView sub-bitmap.
    ''' </summary>
    Private Sub InterruptProc()

        ' Does nothing during a window resize or when no job is running.
        If FlagResize = True Then Exit Sub   ' ウィンドウサイズ変更中は中断できない
        If FlagBusy = False Then Exit Sub ' 何もしていなかったら中断する必要はない

        ' The busy job checks FlagInterrupt; DoEvents lets it run and see the flag before cleanup
        ' starts.
        FlagInterrupt = True ' 中断フラグをTrueにする => Busyの時にこのイベントで止める

        Application.DoEvents()

        m_FlagGasituChange = False
        ' The handle is set to zero after deletion so later code will not delete the same GDI
        ' object twice.
        If PicViewSubhBitmap <> 0 Then
            Call DeleteObject(PicViewSubhBitmap)
            PicViewSubhBitmap = 0
        End If

        PanelProgressBar.Visible = False

    End Sub

    ''' <summary>
    ''' Builds a polygon region from the trim polygon, or from the lasso when only the lasso is
    ''' shown, in view coordinates, and selects it as the clip region of pHDC. The region is
    ''' returned through hDestRgn for ReSetTrimPolygon_LassoClip to remove and delete.
    ''' </summary>
    Private Sub SetTrimPolygon_LassoClip(ByVal pHDC As Integer, ByRef hDestRgn As Integer)

        Dim i As Integer
        Dim tmpPtArray() As Point
        Dim tmpTrimPolygon As cPolygon = Nothing
        Dim tmpNumPoint As Integer

        tmpPtArray = Nothing

        ' The polygon takes priority over the lasso when both flags are set; a missing shape exits
        ' with hDestRgn and the clip left unchanged.
        If FlagTrimPolygonShown Then ' 部分表示

            If m_TrimPolygon Is Nothing Then Exit Sub
            tmpTrimPolygon = m_TrimPolygon

        ElseIf FlagTrimLassoShown Then

            If m_TrimLasso Is Nothing Then Exit Sub
            tmpTrimPolygon = m_TrimLasso

        End If

        With tmpTrimPolygon
            tmpNumPoint = .NumPoint
            ' Four or more points are needed; with three or fewer, no region is created.
            If tmpNumPoint <= 3 Then Exit Sub

            ' 切り取り外線クリップパス

            ReDim tmpPtArray(tmpNumPoint - 1)

            For i = 0 To .NumPoint - 1

                ' Page points are scaled and shifted by the scroll offsets: PX 100, PageScale 2
                ' and HScrollValue 50 give X 150.
                tmpPtArray(i).X = CType(-HScrollValue + (.PX(i) * PageScale), Integer)
                tmpPtArray(i).Y = CType(-VScrollvalue + (.PY(i) * PageScale), Integer)
            Next i 'ポリゴン配列の数

        End With

        tmpTrimPolygon = Nothing
        ' ALTERNATE fill means areas crossed an even number of times by the outline fall outside
        ' the region.
        hDestRgn = CreatePolygonRgn(tmpPtArray(0), tmpNumPoint, ALTERNATE)

        SelectClipRgn(pHDC, hDestRgn)

    End Sub

    Private Sub ReSetTrimPolygon_LassoClip(ByVal pHDC As Integer, ByVal hDestRgn As Integer)

        ' Selecting region 0 removes the clip, so the region is no longer in use when it is
        ' deleted; a zero handle is not deleted.
        SelectClipRgn(pHDC, 0)

        If hDestRgn <> 0 Then DeleteObject(hDestRgn)

    End Sub


End Class
End Namespace

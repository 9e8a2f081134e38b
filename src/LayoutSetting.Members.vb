' Lets the user pick one of the style thumbnails on four tabs, change paper, orientation and photo
' order, scroll the thumbnail sheets, and open LayoutEdit on the current style. A left click goes
' through SelectPicSheet, which stores emSelectedTabNum and emSelectedPicSheetNum and invalidates
' every sheet, so each PictureBox Paint handler can draw the highlight frame on the selected one.
' Paper, orientation and tab changes recompute emFlagSelectedPaper where needed and call
' PicSheetDraw, which lays out the current tab through PicAlignment2 to 4, PicAlignmentTab and the
' TemplateDraw callbacks. While FlagOption, FlagCombo or FlagTab is True, or FlagfrmShown is
' False, the handlers only update state and skip redrawing. A sheet's index is read from its Tag
' in most places, but from its position in the array on double-click, so the two must match.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
''' <summary>
''' レイアウト設定のメンバー：スタイル見本（PicSheet1～4）の選択・描画・並べ替え、
''' 用紙・方向・写真の配置の切替、タブとスクロール、レイアウト編集（LayoutEdit）を開くボタン。
''' </summary>
Partial Public Class LayoutSetting

    ''' <summary>tmStyle / tmLayoutName / FlagStyle の最初の添字（基本スタイル1・2）。</summary>
    Private Enum PAGE_BUFF
        SUB_PAGE = 0
        MAIN_PAGE = 1
    End Enum

    ''' <summary>emTYFlag の値（0：縦、1：横）。</summary>
    Private Enum TateYoko_Buff
        ''' <summary>
        ''' 0 is portrait and 1 is landscape; emFlagSelectedPaper is built as paper index * 2 + this
        ''' value.
        ''' </summary>
        V_TATE = 0
        V_YOKO = 1
    End Enum

    ''' <summary>
    ''' 見本に使う用紙の大きさ（mm、余白の補正なし）。縦置きの幅・高さ、つまり短辺・長辺を返す。
    ''' 用紙の番号は ComboPaper の並び（0:A4 1:A3 2:B4 3:B5 4:その他）。
    ''' </summary>
    Private Sub GetTemplatePaperSize(ByVal tmpFlagPaperSize As Integer, ByRef PaperWidth As Single, ByRef PaperHeight As Single)
        ' The portrait value is always passed, whatever emTYFlag holds, so the thumbnail paper
        ' size does not depend on the orientation buttons.
        cAlbum1.GetAlbumPaperSizeEx(tmpFlagPaperSize, TateYoko_Buff.V_TATE, PaperWidth, PaperHeight, False)
    End Sub

    ''' <summary>
    ''' 選んだ用紙・余白では写真が最小の大きさより小さくなり使えないスタイルの見本に、その旨を描く。
    ''' </summary>
    Private Sub PicErrInfomation(ByVal pPictureBox As System.Windows.Forms.PictureBox)
        Dim WH As Size = pPictureBox.ClientSize
        ' A Bitmap cannot be created with a zero or negative size, so a control with no client
        ' area is left as it is.
        If WH.Width <= 0 Or WH.Height <= 0 Then Exit Sub
        If pPictureBox.Image IsNot Nothing Then
            ' The previous image is disposed before it is replaced, so its GDI+ resources are
            ' freed right away and not left to the garbage collector.
            pPictureBox.Image.Dispose()
            pPictureBox.Image = Nothing
        End If
        Dim bmp As New Bitmap(WH.Width, WH.Height)
        Using g As Graphics = Graphics.FromImage(bmp)
            g.Clear(Color.White)
            Using p As New Pen(Color.Red, 2)
                ' The two diagonals run corner to corner and form a red cross over the whole
                ' client area; the message is centred on top of it.
                g.DrawLine(p, 0, 0, WH.Width - 1, WH.Height - 1)
                g.DrawLine(p, WH.Width - 1, 0, 0, WH.Height - 1)
            End Using
            Using f As New Font("MS UI Gothic", 9)
                Dim sf As New StringFormat
                sf.Alignment = StringAlignment.Center
                sf.LineAlignment = StringAlignment.Center
                g.DrawString("この用紙・余白では" & vbCrLf & "使用できません", f, Brushes.Black, New RectangleF(0, 0, WH.Width, WH.Height), sf)
            End Using
        End Using
        pPictureBox.Image = bmp
        ' Refresh paints at once instead of waiting for the next Paint message.
        pPictureBox.Refresh()
    End Sub

    ''' <summary>スタイル名の表示を消し、選択の色を戻す（見本を描くときに名前が入る）。</summary>
    Private Sub StyleNameClear()
        ' The four label arrays are walked as one jagged array; a Nothing array or label is
        ' skipped without raising an error.
        For Each arr As Label() In New Label()() {StyleName1, StyleName2, StyleName3, StyleName4}
            If arr Is Nothing Then Continue For
            For Each lbl As Label In arr
                If lbl Is Nothing Then Continue For
                lbl.Text = String.Empty
                lbl.BackColor = Color.White
                lbl.ForeColor = SystemColors.ControlText
            Next
        Next
    End Sub

    ''' <summary>タブ番号（0～3）の見本の配列。</summary>
    Private Function GetPicSheetArray(ByVal TabNum As Integer) As PictureBox()
        ' Any index outside 0 to 3 returns Nothing, and callers check for that before using the
        ' result.
        Select Case TabNum
            Case 0 : Return PicSheet1
            Case 1 : Return PicSheet2
            Case 2 : Return PicSheet3
            Case 3 : Return PicSheet4
        End Select
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns the name labels of tab TabNum (0 to 3) in the same order as GetPicSheetArray, or
    ''' Nothing outside that range.
    ''' </summary>
    Private Function GetStyleNameArray(ByVal TabNum As Integer) As Label()
        Select Case TabNum
            Case 0 : Return StyleName1
            Case 1 : Return StyleName2
            Case 2 : Return StyleName3
            Case 3 : Return StyleName4
        End Select
        Return Nothing
    End Function

    ''' <summary>
    ''' タブ TabNum の見本を並べて描き直し、選択中のスタイル（emSelectedTabNum, SheetNum）を
    ''' 色付きの名前と枠で示し、写真サイズを表示する。
    ''' </summary>
    Private Sub PicSheetDraw(ByVal TabNum As Integer, ByVal SheetNum As Integer)
        Select Case TabNum
            Case 0 : PicAlignment1()
            Case 1 : PicAlignment2()
            Case 2 : PicAlignment3()
            Case 3 : PicAlignment4()
            ' An out-of-range tab index, such as -1 when no tab is selected, exits before the
            ' selection and size display are refreshed.
            Case Else : Exit Sub
        End Select
        ShowSelectedSheet()
        ShowPicSize()
    End Sub

    ''' <summary>選択中の見本の名前を反転表示し、各タブの見本を描き直す（枠は Paint で描く）。</summary>
    Private Sub ShowSelectedSheet()
        Dim t As Integer
        ' Every tab is visited, not just the visible one, so the highlight is removed from labels
        ' on tabs that are no longer selected.
        For t = 0 To 3
            Dim names As Label() = GetStyleNameArray(t)
            Dim sheets As PictureBox() = GetPicSheetArray(t)
            If names Is Nothing Or sheets Is Nothing Then Continue For
            For i As Integer = 0 To names.Length - 1
                If names(i) Is Nothing Then Continue For
                If t = emSelectedTabNum And i = emSelectedPicSheetNum Then
                    names(i).BackColor = SystemColors.Highlight
                    names(i).ForeColor = SystemColors.HighlightText
                Else
                    names(i).BackColor = Color.White
                    names(i).ForeColor = SystemColors.ControlText
                End If
                ' Invalidate queues a repaint; the PicSheetN_Paint handlers then call
                ' DrawSelectedFrame, which draws the frame only on the selected sheet.
                If sheets(i) IsNot Nothing Then sheets(i).Invalidate()
            Next
        Next
        ' コメントの配置はスタイル1・2だけ
        If emSelectedTabNum = 0 Or emSelectedTabNum = 1 Then
            Frame6.Enabled = True
            Option3(0).Enabled = True
            Option3(1).Enabled = True
        Else
            Frame6.Enabled = False
            Option3(0).Enabled = False
            Option3(1).Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' タブ TabNum の見本 Index を選ぶ。フリー版では基本スタイル1以外のスタイルには変更できない。
    ''' </summary>
    Private Sub SelectPicSheet(ByVal TabNum As Integer, ByVal Index As Integer)
        ' For any tab other than 0, the message is shown and both selection fields stay unchanged,
        ' so the previous selection remains highlighted.
        If TabNum <> 0 Then
            MessageBox.Show(strMessage, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        emSelectedTabNum = TabNum
        emSelectedPicSheetNum = Index
        ShowSelectedSheet()
        ShowPicSize()
    End Sub

    '選択中の見本に枠を描く
    Private Sub DrawSelectedFrame(ByVal TabNum As Integer, ByVal sender As Object, ByVal e As PaintEventArgs)
        If TabNum <> emSelectedTabNum Then Exit Sub
        ' The Tag of each PictureBox holds its index in the tab's array; a Tag that cannot be
        ' converted to Integer throws here.
        If CInt(CType(sender, PictureBox).Tag) <> emSelectedPicSheetNum Then Exit Sub
        Dim r As Rectangle = CType(sender, PictureBox).ClientRectangle
        Using p As New Pen(SystemColors.Highlight, 3)
            ' The rectangle is inset by one pixel and shortened by three, so the 3-pixel pen stays
            ' inside the client area; for a 100 x 80 client it runs from (1,1) to (98,78).
            e.Graphics.DrawRectangle(p, 1, 1, r.Width - 3, r.Height - 3)
        End Using
    End Sub

    Private Sub PicSheet1_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
        ' Only the left button selects; right and middle clicks are ignored.
        If e.Button <> MouseButtons.Left Then Exit Sub
        SelectPicSheet(0, CInt(CType(sender, PictureBox).Tag))
    End Sub

    Private Sub PicSheet2_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
        If e.Button <> MouseButtons.Left Then Exit Sub
        SelectPicSheet(1, CInt(CType(sender, PictureBox).Tag))
    End Sub

    Private Sub PicSheet3_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
        If e.Button <> MouseButtons.Left Then Exit Sub
        SelectPicSheet(2, CInt(CType(sender, PictureBox).Tag))
    End Sub

    Private Sub PicSheet4_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
        If e.Button <> MouseButtons.Left Then Exit Sub
        SelectPicSheet(3, CInt(CType(sender, PictureBox).Tag))
    End Sub

    'マウスが乗った見本のスタイル名をツールチップに出す
    Private Sub ShowSheetToolTip(ByVal sender As Object, ByVal names As Label())
        Dim pic As PictureBox = CType(sender, PictureBox)
        Dim i As Integer = CInt(pic.Tag)
        ' The hand cursor is set on every move; the tooltip is only reset when the text differs,
        ' which avoids restarting the tooltip on each mouse move.
        pic.Cursor = Cursors.Hand
        ' The label text is filled in when the thumbnail is drawn; before that, the tooltip shows
        ' the cleared text.
        If names IsNot Nothing AndAlso i >= 0 AndAlso i <= names.Length - 1 AndAlso names(i) IsNot Nothing Then
            If ToolTip1.GetToolTip(pic) <> names(i).Text Then ToolTip1.SetToolTip(pic, names(i).Text)
        End If
    End Sub

    Private Sub PicSheet1_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs)
        ShowSheetToolTip(sender, StyleName1)
    End Sub

    Private Sub PicSheet2_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs)
        ShowSheetToolTip(sender, StyleName2)
    End Sub

    Private Sub PicSheet3_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs)
        ShowSheetToolTip(sender, StyleName3)
    End Sub

    Private Sub PicSheet4_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs)
        ShowSheetToolTip(sender, StyleName4)
    End Sub

    Private Sub PicSheet1_Paint(ByVal sender As Object, ByVal e As PaintEventArgs)
        DrawSelectedFrame(0, sender, e)
    End Sub

    Private Sub PicSheet2_Paint(ByVal sender As Object, ByVal e As PaintEventArgs)
        DrawSelectedFrame(1, sender, e)
    End Sub

    Private Sub PicSheet3_Paint(ByVal sender As Object, ByVal e As PaintEventArgs)
        DrawSelectedFrame(2, sender, e)
    End Sub

    Private Sub PicSheet4_Paint(ByVal sender As Object, ByVal e As PaintEventArgs)
        DrawSelectedFrame(3, sender, e)
    End Sub

    ''' <summary>選択中の見本をダブルクリックすると、そのスタイルを適用する。</summary>
    Private Sub PicSheet_DoubleClick(ByVal sender As Object, ByVal e As EventArgs)
        ' MouseDown has already run SelectPicSheet by the time of a double-click, so a
        ' double-click on tab 0 applies the style that was just selected.
        Dim arr As PictureBox() = GetPicSheetArray(emSelectedTabNum)
        If arr Is Nothing Then Exit Sub
        ' Array.IndexOf uses the array position rather than the Tag; a sheet that is not in the
        ' selected tab's array gives -1 and is ignored.
        If Array.IndexOf(arr, CType(sender, PictureBox)) <> emSelectedPicSheetNum Then Exit Sub
        btnAdapt.PerformClick()
    End Sub

    ''' <summary>用紙の方向（OptTY0：縦、OptTY1：横）。</summary>
    Private Sub OptTY_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        Dim rb As RadioButton = CType(sender, RadioButton)
        ' Checking a radio button also raises CheckedChanged on the one that was cleared; that
        ' call is skipped here, so the work runs once.
        If rb.Checked = False Then Exit Sub
        emTYFlag = CInt(rb.Tag)
        ' For example, B4 (index 2) in landscape (1) gives 2 * 2 + 1 = 5.
        emFlagSelectedPaper = emFlagPaperSize * 2 + emTYFlag
        ' emTYFlag and emFlagSelectedPaper are updated even while FlagOption is set, so state
        ' stays current during programmatic changes and only the redraw is skipped.
        If FlagOption = True Then Exit Sub
        ShowPaperKind(emFlagSelectedPaper)
        ShowYohaku()
        PicSheetDraw(SSTab1.SelectedIndex, emSelectedPicSheetNum)
    End Sub

    ''' <summary>写真の配置（Option20：上から下、Option21：左から右）。</summary>
    Private Sub Option2_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        Dim rb As RadioButton = CType(sender, RadioButton)
        If rb.Checked = False Then Exit Sub
        ' A Tag of 0 means top to bottom and sets emFlagTYArray True; any other Tag means left to
        ' right. Only the flag and the picture change, and the thumbnails are not redrawn.
        If CInt(rb.Tag) = 0 Then
            emFlagTYArray = True
            Image1.Image = My.Resources.Resources.上下
        Else
            emFlagTYArray = False
            Image1.Image = My.Resources.Resources.左右
        End If
    End Sub

    ''' <summary>用紙（0:A4 1:A3 2:B4 3:B5 4:その他）。</summary>
    Private Sub ComboPaper_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ComboPaper.SelectedIndexChanged
        ' SelectedIndex is -1 when the list is cleared or nothing is selected, and that case
        ' leaves all state unchanged.
        If ComboPaper.SelectedIndex < 0 Then Exit Sub
        emFlagPaperSize = ComboPaper.SelectedIndex
        emFlagSelectedPaper = emFlagPaperSize * 2 + emTYFlag
        If FlagCombo = True Then Exit Sub
        ' The stored picture and gap sizes are passed again with the new paper index before the
        ' paper kind, margins and thumbnails are redrawn from it.
        cAlbum1.SetPicMamezuSize(cAlbum1.m_OldsPictureSize, cAlbum1.m_OldsMamezuSize, emFlagPaperSize)
        ShowPaperKind(emFlagSelectedPaper)
        ShowYohaku()
        PicSheetDraw(SSTab1.SelectedIndex, emSelectedPicSheetNum)
        ' Focus is moved to the apply button after the change.
        btnAdapt.Select()
    End Sub

    ''' <summary>用紙を選べないとき（ReadOnly）にクリックされたら、その理由を知らせる。</summary>
    Private Sub ComboPaper_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles ComboPaper.MouseDown
        ' The message is shown only while the control is ReadOnly; otherwise the click opens the
        ' list as usual.
        If ComboPaper.ReadOnly = False Then Exit Sub
        MessageBox.Show("アルバムのページと異なる用紙は、ここでは選べません。", "レイアウト設定", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    ''' <summary>タブの見出しを描く（選択中は太字で枠付き、使えないタブは灰色）。</summary>
    Private Sub SSTab1_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles SSTab1.DrawItem
        Dim tab As TabControl = DirectCast(sender, TabControl)
        Dim stFormat As New StringFormat()
        stFormat.Alignment = StringAlignment.Center
        stFormat.LineAlignment = StringAlignment.Center
        Dim myRect As New RectangleF(e.Bounds.X, e.Bounds.Y, e.Bounds.Width, e.Bounds.Height)
        Dim blnEnabled As Boolean = tab.TabPages(e.Index).Enabled
        Dim myFont As Font
        Dim bBrush As Brush
        Dim myBrush As SolidBrush
        ' A tab is drawn as selected only if it is also enabled; a disabled tab is always grey,
        ' even when it is the selected one.
        If (e.State And DrawItemState.Selected) = DrawItemState.Selected AndAlso blnEnabled Then
            myBrush = New SolidBrush(Color.FromArgb(224, 224, 224))
            myFont = New Font(e.Font, FontStyle.Bold)
            ' Brushes.Black and Brushes.Gray are shared system brushes and are not disposed; only
            ' the brush and font created in this method are disposed at the end.
            bBrush = Brushes.Black
        ElseIf blnEnabled Then
            myBrush = New SolidBrush(Color.White)
            myFont = New Font(e.Font, FontStyle.Regular)
            bBrush = Brushes.Black
        Else
            myBrush = New SolidBrush(SystemColors.Control)
            myFont = New Font(e.Font, FontStyle.Regular)
            bBrush = Brushes.Gray
        End If
        e.Graphics.FillRectangle(myBrush, e.Bounds)
        e.Graphics.DrawString(tab.TabPages(e.Index).Text, myFont, bBrush, myRect, stFormat)
        If (e.State And DrawItemState.Selected) = DrawItemState.Selected AndAlso blnEnabled Then
            Dim r As Rectangle = e.Bounds
            ' Inflate(-3, -3) shrinks the bounds by 3 on every side, so an 80 x 20 tab gets a 74 x
            ' 14 frame starting 3 pixels in.
            r.Inflate(-3, -3)
            e.Graphics.DrawRectangle(Pens.Black, r)
        End If
        myBrush.Dispose()
        myFont.Dispose()
        stFormat.Dispose()
    End Sub

    ''' <summary>開いたタブの見本を並べる。</summary>
    Private Sub SSTab1_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles SSTab1.SelectedIndexChanged
        ' TabIndicate is stored before the guards, so it follows the tab even while redrawing is
        ' suppressed or before the form has been shown.
        TabIndicate = SSTab1.SelectedIndex
        If FlagTab = True Then Exit Sub
        If FlagfrmShown = False Then Exit Sub
        PicSheetDraw(SSTab1.SelectedIndex, emSelectedPicSheetNum)
    End Sub

    'スクロールバーの値だけ見本の台紙を上へずらす
    Private Sub VScroll1_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles VScroll1.ValueChanged, VScroll1.Scroll
        ' Both ValueChanged and Scroll are handled, and each sets the same position; for example,
        ' Value 120 moves the sheet to Top = -120, and curTop1 keeps that offset.
        curTop1 = -VScroll1.Value
        BackSheet1.Top = curTop1
    End Sub

    Private Sub VScroll2_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles VScroll2.ValueChanged, VScroll2.Scroll
        curTop2 = -VScroll2.Value
        BackSheet2.Top = curTop2
    End Sub

    Private Sub VScroll3_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles VScroll3.ValueChanged, VScroll3.Scroll
        curTop3 = -VScroll3.Value
        BackSheet3.Top = curTop3
    End Sub

    Private Sub VScroll4_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles VScroll4.ValueChanged, VScroll4.Scroll
        curTop4 = -VScroll4.Value
        BackSheet4.Top = curTop4
    End Sub

    ''' <summary>BackSheet1_MouseWheel と同じ：ホイール1回で25ずつスクロールする。</summary>
    Private Sub WheelScroll(ByVal vs As VScrollBar, ByVal e As MouseEventArgs)
        Try
            With vs
                If .Visible = True Then
                    If e.Delta > 0 Then
                        ' A positive Delta moves up by 25, stopping at Minimum.
                        .Value = Math.Max(.Minimum, .Value - 25)
                    Else
                        ' Maximum - LargeChange + 1 is the highest value a user can reach by
                        ' scrolling; for Maximum 500 and LargeChange 100 the limit is 401. Setting
                        ' Value raises ValueChanged, which moves the sheet.
                        .Value = Math.Min(.Maximum - .LargeChange + 1, .Value + 25)
                    End If
                End If
            End With
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' The wheel is handled on the sheet panel, so scrolling works while the pointer is over the
    ''' thumbnails and not only over the scrollbar.
    ''' </summary>
    Private Sub BackSheet2_MouseWheel(ByVal sender As Object, ByVal e As MouseEventArgs) Handles BackSheet2.MouseWheel
        WheelScroll(VScroll2, e)
    End Sub

    Private Sub BackSheet3_MouseWheel(ByVal sender As Object, ByVal e As MouseEventArgs) Handles BackSheet3.MouseWheel
        WheelScroll(VScroll3, e)
    End Sub

    Private Sub BackSheet4_MouseWheel(ByVal sender As Object, ByVal e As MouseEventArgs) Handles BackSheet4.MouseWheel
        WheelScroll(VScroll4, e)
    End Sub

    ''' <summary>
    ''' タブ TabNum の選択中のスタイルをレイアウト編集（LayoutEdit）で開き、閉じたら見本を描き直す。
    ''' LayoutEdit は emSelectedTabNum / emSelectedPicSheetNum / emFlagSelectedPaper を読む。
    ''' </summary>
    Private Sub OpenLayoutEdit(ByVal TabNum As Integer)
        ' Only the tab is changed; emSelectedPicSheetNum keeps its old value, so LayoutEdit opens
        ' on that index in the new tab.
        If emSelectedTabNum <> TabNum Then
            emSelectedTabNum = TabNum
        End If
        ' Pending messages are processed first, so queued paints and clicks are handled before the
        ' modal dialog starts.
        Application.DoEvents()
        Using frm As New LayoutEdit
            ' ShowDialog blocks until LayoutEdit closes, and Using disposes it afterward, so the
            ' redraw below sees whatever the dialog changed.
            frm.ShowDialog(Me)
        End Using
        Application.DoEvents()
        ' The tab passed in is redrawn, not the visible one, because emSelectedTabNum was just set
        ' to it.
        PicSheetDraw(emSelectedTabNum, emSelectedPicSheetNum)
        btnAdapt.Select()
    End Sub

    Private Sub レイアウト編集1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles レイアウト編集1.Click
        OpenLayoutEdit(0)
    End Sub

    Private Sub レイアウト編集2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles レイアウト編集2.Click
        OpenLayoutEdit(1)
    End Sub

    Private Sub レイアウト編集3_Click(ByVal sender As Object, ByVal e As EventArgs) Handles レイアウト編集3.Click
        OpenLayoutEdit(2)
    End Sub

    Private Sub レイアウト編集4_Click(ByVal sender As Object, ByVal e As EventArgs) Handles レイアウト編集4.Click
        OpenLayoutEdit(3)
    End Sub

    ''' <summary>
    ''' タブ2（スタイル2）のスタイル見本と名前を並べる（PicAlignment1 と同じ配置）。
    ''' </summary>
    Public Sub PicAlignment2()
        ' When neither comment option is checked, the heading keeps its previous text.
        If Option3(0).Checked = True Then
            LabelStyle2.Text = "■" & "スタイル2 〈コメント右〉"
        ElseIf Option3(1).Checked = True Then
            LabelStyle2.Text = "■" & "スタイル2 〈コメント左〉"
        End If
        ' curTop2 is passed ByRef, so the reset to 0 in PicAlignmentTab also updates the form's
        ' field; TemplateDraw2 is called once for each thumbnail index.
        PicAlignmentTab(PicSheetNum(2), BackPanel2, BackSheet2, HScroll2, VScroll2, PicSheet2, StyleName2, curTop2, AddressOf TemplateDraw2)
    End Sub

    ''' <summary>
    ''' タブ3（スタイル3）のスタイル見本と名前を並べる（PicAlignment1 と同じ配置）。
    ''' </summary>
    Public Sub PicAlignment3()
        LabelStyle3.Text = "■" & "スタイル3"
        PicAlignmentTab(PicSheetNum(3), BackPanel3, BackSheet3, HScroll3, VScroll3, PicSheet3, StyleName3, curTop3, AddressOf TemplateDraw3)
    End Sub

    ''' <summary>
    ''' タブ4（スタイル4）のスタイル見本と名前を並べる（PicAlignment1 と同じ配置）。
    ''' </summary>
    Public Sub PicAlignment4()
        LabelStyle4.Text = "■" & "スタイル4"
        PicAlignmentTab(PicSheetNum(4), BackPanel4, BackSheet4, HScroll4, VScroll4, PicSheet4, StyleName4, curTop4, AddressOf TemplateDraw4)
    End Sub

    ''' <summary>
    ''' タブ2～4のスタイル見本（PicSheet）と名前（StyleName）を並べる（PicAlignment1 と同じ配置：
    ''' 縦長用紙は3列、横長用紙は2列）。並べた後に見本を描き（TemplateDraw）、シートの高さと
    ''' スクロールバーを合わせる。num は見本の数（1～6）、curTop はそのタブのスクロール位置。
    ''' </summary>
    Private Sub PicAlignmentTab(ByVal num As Integer, ByVal BackPanel As Panel, ByVal BackSheet As Panel,
                                ByVal HScroll As HScrollBar, ByVal VScroll As VScrollBar,
                                ByVal PicSheet() As PictureBox, ByVal StyleName() As Label,
                                ByRef curTop As Integer, ByVal TemplateDraw As Action(Of Integer))

        Dim payh As Integer 'ピクチャーシートの縦方向開始位置
        Dim x As Integer    '第nピクチャーシートの横方向開始位置
        Dim y As Integer    '第nピクチャーシートの縦方向開始位置
        Dim wx As Integer   '各ピクチャーシートの幅（ピクセル）
        Dim wy As Integer   '各ピクチャーシートの高さ（ピクセル）
        Dim dy As Integer   '間隔
        Dim tx As Integer 'x座標（1列目の始まり位置）
        Dim xadd As Integer '各列ごとの間隔
        Dim h As Integer  '各行のピクチャーシート高さ（クリック時）
        Dim wxall As Integer 'ピクチャーシート全体の幅
        Dim i As Integer
        Dim j As Integer

        ' num must be at least 1, because sheet 0 and StyleName(num - 1) are always used; the
        ' arrays must have at least num elements.
        BackSheet.Width = BackPanel.ClientRectangle.Width
        ' Scrolling is reset to the top so all positions are computed from 0.
        curTop = 0
        BackSheet.Top = 0
        ' Setting Value raises ValueChanged when it changes, and that handler also sets curTop and
        ' Top to 0, which matches the two lines above.
        VScroll.Value = 0

        ' Portrait paper uses three columns of VSheet-sized thumbnails, and landscape uses two
        ' columns of HSheet-sized ones; VSheet and HSheet only supply the sizes.
        If emTYFlag = 0 Then
            j = 3
            wx = VSheet.Width             '縦長タイプ
            wy = VSheet.Height            '縦長タイプ
        Else
            j = 2
            wx = HSheet.Width     '横長タイプ
            wy = HSheet.Height    '横長タイプ
        End If
        wxall = BackSheet.ClientRectangle.Width
        ' The gap is the spare width over twice the columns (a sixth for portrait, a quarter for
        ' landscape). The Double result is rounded when it is stored in an Integer.
        xadd = (wxall - wx * j) / (j * 2)
        dy = CMillToPixelY * 2
        ' Row pitch is gap + sheet + gap + label height. The label sits one gap below its sheet.
        h = dy + wy + dy + StyleName(0).Height
        ' Sheet 0 is placed outside the loop, at the same spot the loop formula would give for i = 0.
        PicSheet(0).SetBounds(xadd, dy * 2, wx, wy) '横位置、縦位置、幅、高さを指定してコントロールのサイズと位置を変更します。
        ' Height is left out of BoundsSpecified, so the label keeps its own height.
        StyleName(0).SetBounds(xadd, dy + wy + dy * 2, wx, 0, BoundsSpecified.X Or BoundsSpecified.Y Or BoundsSpecified.Width)
        For i = 1 To num - 1
            If emTYFlag = 0 Then StyleName(i).BringToFront()

            ' Column is i Mod j and row is i \ j; the column pitch is the sheet width plus 1.7 gaps.
            x = i Mod j
            payh = i \ j
            ' With wx 150 and xadd 20, sheet 4 is in column 1 and row 1, so tx = 1 * (150 + 34) +
            ' 20 = 204; the Double result is rounded when stored in tx.
            tx = x * (wx + xadd * 1.7) + xadd

            With PicSheet(i)
                ' Each sheet is hidden while it moves, then shown and repainted.
                .Visible = False
                ' Row 1 starts one full row pitch h below row 0, so y = h + 2 * dy.
                y = payh * h + dy * 2
                .SetBounds(tx, y, wx, wy)
                .Visible = True
                .Refresh()
            End With

            With StyleName(i)
                .Visible = False
                y = payh * h + dy + wy + dy * 2
                .SetBounds(tx, y, wx, 0, BoundsSpecified.X Or BoundsSpecified.Y Or BoundsSpecified.Width)
                ' Each label is brought to the front so it stays visible above any sheet it
                ' overlaps.
                .BringToFront()
                .Visible = True
                .Refresh()
            End With
        Next i

        ' Pending window messages are processed before each thumbnail is drawn, so other event
        ' handlers may run in between.
        For i = 0 To num - 1
            ' Each thumbnail can take time to draw, and processing messages between them keeps the
            ' window responsive while the tab fills in.
            Application.DoEvents()
            TemplateDraw(i)
        Next

        'ボックスの高さを求める。
        With StyleName(num - 1)
            ' The sheet extends 50 mm past the last label and is never shorter than the panel's
            ' client area.
            BackSheet.Height = .Top + .Height + 50 * CMillToPixelY
            If BackSheet.Height < BackPanel.ClientRectangle.Height Then
                BackSheet.Height = BackPanel.ClientRectangle.Height
            End If
            HScroll.Visible = False
            ' The scrollbar is shown only when the last label's bottom passes the panel's client height.
            VScroll.Visible = (.Top + .Height) > BackPanel.ClientRectangle.Height
            VScroll.BringToFront()
            ' When the content fits, the scrollbar stays hidden and its Maximum is left as it was;
            ' Value was already reset to 0 above.
            If (.Top + .Height) > BackPanel.ClientRectangle.Height Then
                With VScroll
                    .SetBounds(BackSheet.Left + BackSheet.Width - .Width, BackSheet.Top, .Width, BackPanel.ClientRectangle.Height)
                    ' Adding LargeChange - 1 lets the thumb reach Maximum - LargeChange + 1. The label's
                    ' Top and Height are read through StyleName, because inside this With they would refer to VScroll.
                    .Maximum = (StyleName(num - 1).Top + StyleName(num - 1).Height) - BackPanel.ClientRectangle.Height + 50 * CMillToPixelY + .LargeChange - 1
                End With
            End If
        End With

        ' The sheet is shown and repainted only after all positions, sizes and scroll limits have
        ' been set.
        BackSheet.Visible = True
        BackSheet.Refresh()

    End Sub

End Class
End Namespace

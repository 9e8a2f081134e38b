' Holds the album's saved-state and paper flags, shows one page's attributes on a form, builds
' frame-sized copies of photo bitmaps, and grows or shifts the shared per-photo and per-page
' arrays. SubPageInsertForward works in a fixed order. It moves attached objects and RTF first,
' then page info and the header and footer arrays. Next it raises the page count and shifts the
' photo, title and comment arrays by the new page's frame count. Last, it rebuilds the object and
' RTF arrays. PseudAddAlbumArray only lengthens arrays and fills missing strings, so it can run
' before photos are placed.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
Partial Module cAlbum1

#Region "状態"
    ''' <summary>アルバムが保存後に変更されたか（SetAlbumDirty / ResetAlbumDirty / IsAlbumDirty）。</summary>
    Private m_FlagAlbumDirty As Boolean
    ''' <summary>グループの用紙を一時的に切り替えたときの元の用紙サイズ（切り替えていないとき -1）。</summary>
    Public m_OrgFlagPaperSize As Integer = -1
    ''' <summary>最初の写真をアルバム欄に追加して一時フォルダにコピーしている間 True。</summary>
    Public m_PictureFirstAdd As Boolean
    ''' <summary>frmErrorMessage が表示する題とメッセージ。</summary>
    Public m_strErrorDialogTitle As String = String.Empty
    Public m_strErrorMessage2 As String = String.Empty

    ''' <summary>ページのレイアウトを変えるとき（ExchangeSelectedPageInfo など）の作業値。</summary>
    Private intPagePoint As Integer
    Private intExchengePageNum As Integer
#End Region

#Region "ページの属性の表示"
    ''' <summary>
    ''' フォーム frm の用紙・レイアウト名の表示と、ヘッダー・タイトル・コメント・フッター・マメ図の有無の
    ''' チェックをページ PageNum の設定に合わせる（SetPageAttribute のページを指定する版）。
    ''' </summary>
    Public Sub SetAlbumAttribute(ByVal frm As Object, ByVal PageNum As Integer)
        ' A Nothing form returns at once and nothing is changed.
        If frm Is Nothing Then Exit Sub
        Try
            With frm
                .LabelPaper.Text = GetPaperSize(PageNum)
                .LabelLayoutName.Text = GetLayoutName(PageNum)
                .LabelLayoutName.Refresh()
                ' FlagCheck stays True only while the boxes are set, and the Catch below lowers it
                ' again if any step throws.
                .FlagCheck = True
                .CheckHeader.Checked = GetFlagHeader(PageNum)
                .CheckTitle.Checked = GetFlagTitle(PageNum)
                .CheckComment.Checked = GetFlagComment(PageNum)
                ' The mamezu box can be used only when the page shows comments.
                .CheckMamezu.Enabled = GetFlagComment(PageNum)
                .CheckFooter.Checked = GetFlagFooter(PageNum)
                ' It is ticked only when the page shows the mamezu and IsMamezuSettable also
                ' allows it.
                .CheckMamezu.Checked = GetMamezuShow(PageNum) AndAlso IsMamezuSettable(PageNum)
                .FlagCheck = False
            End With
        Catch
            ' This is late bound, so it is kept in its own Try; a second failure is dropped.
            Try
                frm.FlagCheck = False
            Catch
            End Try
        End Try
    End Sub
#End Region

#Region "写真枠の縮小画像"
    ''' <summary>写真枠 1 つ分の、枠の大きさに縮めた画像（ハンドル）と元の大きさ・枠内の位置。</summary>
    Public Structure ExPicBitmapInfo
        Public Handle As Integer
        Public RbW As Integer
        Public RbH As Integer
        Public pL As Integer
        Public pT As Integer
    End Structure

    ''' <summary>表示中のページの写真枠（ExPic と同じ番号）の縮小画像。</summary>
    Public ExPichBitmap() As ExPicBitmapInfo

    ''' <summary>縮小画像のハンドルが使えるか（0 と -1 は無し）。</summary>
    Public Function IsExPichBitmapValid(ByVal Handle As Integer) As Boolean
        ' Both 0 and -1 count as no bitmap.
        Return Handle <> 0 AndAlso Handle <> -1
    End Function

    ''' <summary>
    ''' 画像 hBitmap（大きさ RbW × RbH）を PicW × PicH の枠に縦横比のまま収めた画像を作り、そのハンドルを返す。
    ''' 枠内の左上の位置を lx, ly に返す。作れないときは 0。hBitmap は呼び出し元が持ったまま。
    ''' </summary>
    Public Function GetResizedhBitmap(ByVal Pict As PictureBox, ByVal hBitmap As Integer, ByVal PicW As Integer, ByVal PicH As Integer, _
                                      ByVal RbW As Integer, ByVal RbH As Integer, ByRef lx As Integer, ByRef ly As Integer, _
                                      ByVal PicNum As Integer, ByVal FlagStretch As Boolean) As Integer
        ' The offsets are reset first, so every early return and failure leaves them at 0, 0.
        lx = 0 : ly = 0
        If hBitmap = 0 OrElse PicW <= 0 OrElse PicH <= 0 Then Return 0
        Dim src As Bitmap = Nothing
        Try
            src = cDrawPicture.GetBitmapImage(hBitmap)
            If src Is Nothing Then Return 0
            ' A non-positive original size falls back to the decoded bitmap's own width or height.
            If RbW <= 0 Then RbW = src.Width
            If RbH <= 0 Then RbH = src.Height
            Dim L, W, T, H As Single
            ' Stretch fills the whole frame from 0, 0 and ignores the aspect ratio.
            If FlagStretch Then
                L = 0 : T = 0 : W = PicW : H = PicH
            Else
                ' The fitted rectangle comes from PicRectPictureShow at scale 1. Note that the
                ' frame height is passed before its width.
                cPictureShow.PicRectPictureShow(L, W, T, H, RbW, RbH, PicH, PicW, 1.0F)
            End If
            ' Each side is at least 1 pixel, so a fitted side of, for example, 0.4 still gives a
            ' valid 1-pixel bitmap.
            If W < 1 Then W = 1
            If H < 1 Then H = 1
            Dim dst As New Bitmap(CInt(W), CInt(H), Imaging.PixelFormat.Format24bppRgb)
            Using g As Graphics = Graphics.FromImage(dst)
                g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
                g.Clear(Color.White)
                g.DrawImage(src, New Rectangle(0, 0, dst.Width, dst.Height))
            End Using
            ' The offsets are set only after the bitmap is drawn, so a later failure still leaves
            ' them at 0.
            lx = CInt(L) : ly = CInt(T)
            Dim bw, bh, bc As Integer
            ' bw, bh and bc are dropped, and the returned handle belongs to the caller.
            Return cDrawPicture.GethBitmapFromImage(dst, bw, bh, bc)
        Catch
            ' Any exception gives 0, and Finally still runs, including on the early return when
            ' src is Nothing.
            Return 0
        Finally
            ' Only the managed copy is disposed; the hBitmap handle is left as it was.
            If src IsNot Nothing Then src.Dispose()
        End Try
    End Function
#End Region

#Region "配列の伸長とページの挿入"
    ''' <summary>
    ''' 写真ごとの配列（写真・タイトル・コメント・RTF・写真情報・縮小画像・マメ図）を写真番号 NTotalKosu まで伸ばす
    ''' （今の長さより短くはしない）。右ページに写真を仮に並べる前に使う。
    ''' </summary>
    Public Sub PseudAddAlbumArray(ByVal NTotalKosu As Integer)
        ' A negative count changes nothing.
        If NTotalKosu < 0 Then Exit Sub
        ' Each array only grows. For example, an upper bound of 10 with NTotalKosu 8 is left as it
        ' is.
        If GetUbound(cPublicVar.PicArray, 0) < NTotalKosu Then ReDim Preserve cPublicVar.PicArray(NTotalKosu)
        If GetUbound(cPublicVar.TitleArray, 0) < NTotalKosu Then ReDim Preserve cPublicVar.TitleArray(NTotalKosu)
        If GetUbound(cPublicVar.CommentArray, 0) < NTotalKosu Then ReDim Preserve cPublicVar.CommentArray(NTotalKosu)
        If GetUbound(cPublicVar.RTFTitleArray, 0) < NTotalKosu Then ReDim Preserve cPublicVar.RTFTitleArray(NTotalKosu)
        If GetUbound(cPublicVar.RTFCommentArray, 0) < NTotalKosu Then ReDim Preserve cPublicVar.RTFCommentArray(NTotalKosu)
        If GetUbound(cPublicVar.m_AlbumPicInfo, 0) < NTotalKosu Then ReDim Preserve cPublicVar.m_AlbumPicInfo(NTotalKosu)
        If GetUbound(cPublicVar.m_AlbumThumbBitmap, 0) < NTotalKosu Then ReDim Preserve cPublicVar.m_AlbumThumbBitmap(NTotalKosu)
        If GetUbound(cAlbumMamezuArray.MamezuPicArray, 0) < NTotalKosu Then ReDim Preserve cAlbumMamezuArray.MamezuPicArray(NTotalKosu)
        If GetUbound(cAlbumMamezuArray.MamezuShowArray, 0) < NTotalKosu Then ReDim Preserve cAlbumMamezuArray.MamezuShowArray(NTotalKosu)
        If GetUbound(cAlbumMamezuArray.MamezuSizeArray, 0) < NTotalKosu Then ReDim Preserve cAlbumMamezuArray.MamezuSizeArray(NTotalKosu)
        ' Only the string arrays get String.Empty in place of Nothing. The picture info, thumbnail
        ' and mamezu show and size arrays keep their default entries.
        For i As Integer = 0 To NTotalKosu
            If cPublicVar.PicArray(i) Is Nothing Then cPublicVar.PicArray(i) = String.Empty
            If cPublicVar.TitleArray(i) Is Nothing Then cPublicVar.TitleArray(i) = String.Empty
            If cPublicVar.CommentArray(i) Is Nothing Then cPublicVar.CommentArray(i) = String.Empty
            If cPublicVar.RTFTitleArray(i) Is Nothing Then cPublicVar.RTFTitleArray(i) = String.Empty
            If cPublicVar.RTFCommentArray(i) Is Nothing Then cPublicVar.RTFCommentArray(i) = String.Empty
            If cAlbumMamezuArray.MamezuPicArray(i) Is Nothing Then cAlbumMamezuArray.MamezuPicArray(i) = String.Empty
        Next
    End Sub

    ''' <summary>
    ''' ページ tmpPageNum の前に空のページを 1 ページ挿入する（元のページ以降は 1 ページ後ろへ）。新しいページの
    ''' レイアウトはページ LayoutPageNum と同じ。FlagKeepPageNum が False で FlagShow が True なら
    ''' 新しいページを表示ページにする（片ページ表示のとき）。表示の更新は呼び出し元がする。
    ''' </summary>
    Public Sub SubPageInsertForward(ByVal tmpPageNum As Integer, ByVal LayoutPageNum As Integer, _
                                    ByVal FlagKeepPageNum As Boolean, ByVal FlagShow As Boolean)
        Dim i As Integer
        Dim oldTotal As Integer = m_TotalpageNum
        ' The position is clamped to 1 through oldTotal + 1, and the top value appends after the
        ' last page.
        If tmpPageNum < 1 Then tmpPageNum = 1
        If tmpPageNum > oldTotal + 1 Then tmpPageNum = oldTotal + 1

        Dim srcPage As Integer = LayoutPageNum
        ' The layout source is clamped to tmPageInfo's bounds, so an out-of-range page borrows the
        ' nearest layout.
        If srcPage < 0 Then srcPage = 0
        If srcPage > GetUbound(tmPageInfo, 0) Then srcPage = GetUbound(tmPageInfo, 0)
        Dim newInfo As PageInfo = tmPageInfo(srcPage)
        ' The frame count is rows × columns, so a 2 × 3 layout adds 6 photo slots.
        Dim addKosu As Integer = tmStyle(newInfo.tmLayoutStyle, newInfo.tmSelectedPicSheetNum, newInfo.tmFlagSelectedPaper).tmTatenum * _
                                 tmStyle(newInfo.tmLayoutStyle, newInfo.tmSelectedPicSheetNum, newInfo.tmFlagSelectedPaper).tmYokonum
        ' Both counts are read while m_TotalpageNum still holds the old total.
        Dim startKosu As Integer = GetTotalKosu(tmpPageNum - 1)
        Dim oldLastKosu As Integer = GetTotalKosu(oldTotal)

        ' 貼付物と RTF を新しいページの分だけ後ろへずらす
        Call PseudAddAlbumObjectByPic(startKosu, addKosu)
        Call PseudAddRTFArrayByPic(startKosu, addKosu)

        ' ページ情報・ヘッダー・フッター
        ReDim Preserve tmPageInfo(oldTotal + 1)
        ' The loop runs backwards, so each entry is copied before its slot is overwritten.
        For i = oldTotal + 1 To tmpPageNum + 1 Step -1
            tmPageInfo(i) = tmPageInfo(i - 1)
        Next
        tmPageInfo(tmpPageNum) = newInfo
        ReDim Preserve HeaderArray(oldTotal + 1)
        ReDim Preserve FooterArray(oldTotal + 1)
        ReDim Preserve RTFHeaderArray(oldTotal + 1)
        ReDim Preserve RTFFooterArray(oldTotal + 1)
        For i = oldTotal + 1 To tmpPageNum + 1 Step -1
            HeaderArray(i) = HeaderArray(i - 1)
            FooterArray(i) = FooterArray(i - 1)
            RTFHeaderArray(i) = RTFHeaderArray(i - 1)
            RTFFooterArray(i) = RTFFooterArray(i - 1)
        Next
        HeaderArray(tmpPageNum) = String.Empty
        FooterArray(tmpPageNum) = String.Empty
        RTFHeaderArray(tmpPageNum) = String.Empty
        RTFFooterArray(tmpPageNum) = String.Empty
        ' The count is raised before GetTotalKosu is called below, so that total includes the new
        ' page.
        m_TotalpageNum = oldTotal + 1

        ' 写真・タイトル・コメント
        Dim newLastKosu As Integer = GetTotalKosu(m_TotalpageNum)
        ' This guarantees room for every old photo after it moves back by addKosu.
        If newLastKosu < oldLastKosu + addKosu Then newLastKosu = oldLastKosu + addKosu
        ReDim Preserve PicArray(newLastKosu)
        ReDim Preserve TitleArray(newLastKosu)
        ReDim Preserve CommentArray(newLastKosu)
        ' Example: startKosu 4, addKosu 6 and oldLastKosu 10 move photos 5 to 10 into 11 to 16,
        ' and the next loop then blanks 5 to 10.
        For i = newLastKosu To startKosu + addKosu + 1 Step -1
            PicArray(i) = PicArray(i - addKosu)
            TitleArray(i) = TitleArray(i - addKosu)
            CommentArray(i) = CommentArray(i - addKosu)
        Next
        For i = startKosu + 1 To startKosu + addKosu
            PicArray(i) = String.Empty
            TitleArray(i) = String.Empty
            CommentArray(i) = String.Empty
        Next
        ' Only a last-photo number past the insertion point moves back.
        If LastPicNum > startKosu Then LastPicNum = LastPicNum + addKosu

        ' The object and RTF arrays are rebuilt only after all page and photo arrays are final.
        Call SetAlbumObjectArray()
        Call SetRTFArray()

        ' Only single-page layout changes the shown page, and the redraw is left to the caller.
        If FlagShow AndAlso Not FlagKeepPageNum Then
            If LayoutType = LayoutPage.SinglePage Then m_PageNumL = tmpPageNum
        End If
    End Sub

    ''' <summary>
    ''' 選択したサムネイルをすべてアルバムの最後に追加する（ME1 に残っている追加の予定を消してから AddAtEnd）。
    ''' </summary>
    Public Function AddAtEndAll() As Boolean
        ' ME1 is cleared even when the form check below returns False.
        ME1.ClearMEAll()
        Dim f As System.Windows.Forms.Form = TryCast(m_AlbumForm, System.Windows.Forms.Form)
        If f Is Nothing Then Return False
        Return AddAtEnd(f)
    End Function
#End Region

End Module
End Namespace

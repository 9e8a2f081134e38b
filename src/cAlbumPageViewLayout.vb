' Renders one album page into a Bitmap from the paper-unit geometry that
' cAlbumLayout.GetPageGeometry returns, scaling everything by one factor so the paper fits the
' pixel size. RenewalPageView uses that renderer to build one cached image per page-view
' PictureBox and remembers which pages each box shows and where each page landed. When a box
' paints, DrawPicPageView only copies its cached image. Hit tests and selection frames rebuild the
' cell layout with GetRenderedCells from those cached rectangles, so they match the drawing only
' while the cache has been rebuilt since the last page or layout change.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
    ''' <summary>
    ''' アルバムのページの絵：ページを 1 枚の画像に描く（用紙・ヘッダー・フッター・写真・タイトル・コメント・
    ''' マメ図、位置は cAlbumLayout.GetPageGeometry）。ページビュー（アルバム欄の横の縦一列のページの縮小表示、
    ''' フォームの PicPageView(i)）の描画と、そこでのドロップ先の判定もここでする。
    ''' </summary>
    Module cAlbumPageViewLayout

        ''' <summary>ページビューの枠ごとの GDI ビットマップ（使わないときは 0）。</summary>
        Public m_hPageViewBitmap() As Integer

        ''' <summary>ページビューの枠ごとのページの絵と、その中のページの位置。</summary>
        Private m_PageViewImage() As Bitmap
        ''' <summary>
        ''' For each box, the page numbers it shows: one in the single-page layout, the left and
        ''' right pages otherwise. Entries stay Nothing for boxes that were skipped.
        ''' </summary>
        Private m_PageViewPages()() As Integer
        ''' <summary>
        ''' For each box and page slot, the page's rectangle in box client coordinates, including
        ''' the 2-pixel margin DrawPicPageView uses; a slot with no page keeps a zero-size
        ''' rectangle.
        ''' </summary>
        Private m_PageViewRects()() As Rectangle

#Region "ページの絵"
        ''' <summary>ページの絵の中の枠（ピクセル）。</summary>
        Public Structure RenderedCell
            ''' <summary>
            ''' Album-wide picture number, counted on from the objects of all earlier pages.
            ''' </summary>
            Public PicNum As Integer
            Public PicRect As Rectangle
            Public TitleRect As Rectangle
            Public CommentRect As Rectangle
        End Structure

        ''' <summary>ページ PageNum（Side 0 左・単ページ、1 右）を幅 W のピクセルで描いたときの各写真の枠。</summary>
        Public Function GetRenderedCells(ByVal PageNum As Integer, ByVal Side As Integer, ByVal W As Integer) As RenderedCell()
            Dim g As cAlbumLayout.PageGeometry = cAlbumLayout.GetPageGeometry(PageNum, Side)
            ' A geometry with no paper width gives an empty array, so callers' loops do nothing.
            If g.PaperW <= 0 Then Return New RenderedCell() {}
            ' The scale comes from the width alone: for a paper 210 wide and W of 105, k is 0.5,
            ' so a picture at left 20 starts at pixel 10.
            Dim k As Single = W / g.PaperW
            Dim n As Integer = g.PicLeft.Length
            ' first is the object count of the pages before PageNum; with 12 objects before page
            ' 3, its first cell holds picture 13.
            Dim first As Integer = cPageAttribute.GetTotalKosu(PageNum - 1)
            Dim cells(n - 1) As RenderedCell
            For i As Integer = 0 To n - 1
                cells(i).PicNum = first + i + 1
                ' Sizes are held to at least 1 pixel so even very small views keep cells that can
                ' be hit.
                cells(i).PicRect = New Rectangle(CInt(g.PicLeft(i) * k), CInt(g.PicTop(i) * k), Math.Max(1, CInt(g.PicW * k)), Math.Max(1, CInt(g.PicH * k)))
                cells(i).TitleRect = New Rectangle(CInt(g.TextLeft(i) * k), CInt(g.PicTop(i) * k), Math.Max(1, CInt(g.ComW * k)), Math.Max(1, CInt(g.TitleH * k)))
                ' The comment box sits below the title box by the title height plus the gap, the
                ' same placement RenderAlbumPage uses.
                cells(i).CommentRect = New Rectangle(CInt(g.TextLeft(i) * k), CInt((g.PicTop(i) + g.TitleH + g.TitleGap) * k), Math.Max(1, CInt(g.ComW * k)), Math.Max(1, CInt(g.CommentH * k)))
            Next
            Return cells
        End Function

        Private Function SafeString(ByVal arr() As String, ByVal i As Integer) As String
            ' Gives an empty string for a missing array, an out-of-range index or a Nothing
            ' element, so callers need no checks of their own.
            If arr Is Nothing OrElse i < 0 OrElse i > arr.Length - 1 OrElse arr(i) Is Nothing Then Return String.Empty
            Return arr(i)
        End Function

        ''' <summary>フォント名の番号・ポイント・太字をピクセル単位のフォントにする（1 mm が k ピクセル）。</summary>
        Private Function MakeFont(ByVal FontNameIndex As Integer, ByVal SizeInPoints As Single, ByVal Bold As Boolean, ByVal k As Single) As Font
            Dim name As String = "MS UI Gothic"
            ' The default name stays in use if the lookup by index throws.
            Try
                name = mFontName.GetFontNameArray(FontNameIndex)
            Catch
            End Try
            ' Points become millimetres at 25.4 per 72, then pixels by k; a 12-point font at k of
            ' 2 comes to about 8.47 pixels.
            Dim px As Single = SizeInPoints * 25.4F / 72.0F * k
            If px < 1 Then px = 1
            Try
                Return New Font(name, px, If(Bold, FontStyle.Bold, FontStyle.Regular), GraphicsUnit.Pixel)
            Catch
                ' If the named font cannot be made, the generic sans-serif family is used with the
                ' same size and style.
                Return New Font(FontFamily.GenericSansSerif, px, If(Bold, FontStyle.Bold, FontStyle.Regular), GraphicsUnit.Pixel)
            End Try
        End Function

        Private Function IndexColor(ByVal ColorIndex As Integer) As Color
            Try
                ' The index is turned into a color through the album's color table; any failure
                ' there draws in black.
                Return cAlbum2.ToColor(cAlbum1.GetAlbumRGBColor(ColorIndex))
            Catch
                Return Color.Black
            End Try
        End Function

        ''' <summary>縦横比を保って rect に収めた位置。</summary>
        Private Function FitRect(ByVal srcW As Integer, ByVal srcH As Integer, ByVal rect As Rectangle) As Rectangle
            ' A zero or negative source size returns rect unchanged.
            If srcW <= 0 Or srcH <= 0 Then Return rect
            ' The smaller ratio makes the image fit both ways; a 400 by 300 image in a 100 by 100
            ' rect gives s of 0.25 and a 100 by 75 image, centred 12 pixels down.
            Dim s As Single = Math.Min(rect.Width / CSng(srcW), rect.Height / CSng(srcH))
            Dim w As Integer = Math.Max(1, CInt(srcW * s)), h As Integer = Math.Max(1, CInt(srcH * s))
            Return New Rectangle(rect.X + (rect.Width - w) \ 2, rect.Y + (rect.Height - h) \ 2, w, h)
        End Function

        ''' <summary>
        ''' ページ PageNum の絵を幅 W・高さ H のピクセルで作る（用紙の縦横比に合わせて中に描く）。FlagQuality が True なら
        ''' 写真は元のファイルから貼付物とマメ図も含めて描き（印刷用）、False なら縮小画像で描く。
        ''' </summary>
        Public Function RenderAlbumPage(ByVal PageNum As Integer, ByVal Side As Integer, ByVal W As Integer, ByVal H As Integer, _
                                        ByVal FlagQuality As Boolean) As Bitmap
            ' Sizes below 1 are raised to 1 so the Bitmap can always be created.
            If W < 1 Then W = 1
            If H < 1 Then H = 1
            Dim bmp As New Bitmap(W, H)
            Dim geo As cAlbumLayout.PageGeometry = cAlbumLayout.GetPageGeometry(PageNum, Side)
            Using g As Graphics = Graphics.FromImage(bmp)
                g.Clear(Color.White)
                ' An out-of-range page or a geometry with no paper width returns the plain white
                ' bitmap; the Graphics is still disposed because the Return is inside Using.
                If PageNum < 1 OrElse PageNum > cPublicVar.m_TotalpageNum OrElse geo.PaperW <= 0 Then Return bmp
                g.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
                g.InterpolationMode = If(FlagQuality, Drawing2D.InterpolationMode.HighQualityBicubic, Drawing2D.InterpolationMode.Bilinear)
                ' One scale, the smaller of the two, keeps the whole paper visible. For W 200, H
                ' 400 and paper 210 by 297, k is about 0.95 and oy about 58.5, so the page is
                ' centred vertically.
                Dim k As Single = Math.Min(W / geo.PaperW, H / geo.PaperH)
                Dim ox As Single = (W - geo.PaperW * k) / 2, oy As Single = (H - geo.PaperH * k) / 2
                ' After this translation every page coordinate is just its paper value times k.
                g.TranslateTransform(ox, oy)
                Dim sf As New StringFormat()
                ' Text that overflows its rectangle is cut at a character boundary.
                sf.Trimming = StringTrimming.Character

                ' ヘッダー・フッター
                If geo.FlagHeader Then
                    Dim r As New RectangleF(geo.HeaderRect.X * k, geo.HeaderRect.Y * k, geo.HeaderRect.Width * k, geo.HeaderRect.Height * k)
                    Using f As Font = MakeFont(cPageAttribute.GetHeaderFontName(PageNum), cPageAttribute.GetHeaderFontSize(PageNum), cPageAttribute.GetHeaderFontBold(PageNum), k)
                        Using b As New SolidBrush(IndexColor(cPageAttribute.GetHeaderFontColor(PageNum)))
                            ' Header text is looked up by page number, while font, size, weight
                            ' and color come from that page's attributes.
                            g.DrawString(SafeString(cPublicVar.HeaderArray, PageNum), f, b, r, sf)
                        End Using
                    End Using
                End If
                If geo.FlagFooter Then
                    Dim r As New RectangleF(geo.FooterRect.X * k, geo.FooterRect.Y * k, geo.FooterRect.Width * k, geo.FooterRect.Height * k)
                    Using f As Font = MakeFont(cPageAttribute.GetFooterFontName(PageNum), cPageAttribute.GetFooterFontSize(PageNum), cPageAttribute.GetFooterFontBold(PageNum), k)
                        Using b As New SolidBrush(IndexColor(cPageAttribute.GetFooterFontColor(PageNum)))
                            g.DrawString(SafeString(cPublicVar.FooterArray, PageNum), f, b, r, sf)
                        End Using
                    End Using
                End If

                ' Picture i on this page is number first + i + 1 in the album-wide arrays.
                Dim first As Integer = cPageAttribute.GetTotalKosu(PageNum - 1)
                Using linePen As New Pen(Color.FromArgb(160, 160, 160), 1)
                    For i As Integer = 0 To geo.PicLeft.Length - 1
                        Dim picNum As Integer = first + i + 1
                        Dim pr As New Rectangle(CInt(geo.PicLeft(i) * k), CInt(geo.PicTop(i) * k), Math.Max(1, CInt(geo.PicW * k)), Math.Max(1, CInt(geo.PicH * k)))
                        DrawPicture(g, picNum, pr, FlagQuality)
                        ' The grey outline is drawn after the picture, so an empty slot still
                        ' shows its frame.
                        g.DrawRectangle(linePen, pr)

                        ' Titles and comments are drawn only when the geometry gives the text
                        ' column a width.
                        If geo.ComW > 0 Then
                            Dim tx As Single = geo.TextLeft(i) * k
                            If geo.FlagTitle Then
                                Dim tr As New RectangleF(tx, geo.PicTop(i) * k, geo.ComW * k, geo.TitleH * k)
                                Using f As Font = MakeFont(cPageAttribute.GetTitleFontName(PageNum), cPageAttribute.GetTitleFontSize(PageNum), cPageAttribute.GetTitleFontBold(PageNum), k)
                                    Using b As New SolidBrush(IndexColor(cPageAttribute.GetTitleFontColor(PageNum)))
                                        ' Titles and comments are indexed by album-wide picture
                                        ' number, not by page.
                                        g.DrawString(SafeString(cPublicVar.TitleArray, picNum), f, b, tr, sf)
                                    End Using
                                End Using
                                g.DrawRectangle(linePen, Rectangle.Round(tr))
                            End If
                            If geo.FlagComment Then
                                Dim cr As New RectangleF(tx, (geo.PicTop(i) + geo.TitleH + geo.TitleGap) * k, geo.ComW * k, geo.CommentH * k)
                                Using f As Font = MakeFont(cPageAttribute.GetCommentFontName(PageNum), cPageAttribute.GetCommentFontSize(PageNum), cPageAttribute.GetCommentFontBold(PageNum), k)
                                    Using b As New SolidBrush(IndexColor(cPageAttribute.GetCommentFontColor(PageNum)))
                                        g.DrawString(SafeString(cPublicVar.CommentArray, picNum), f, b, cr, sf)
                                    End Using
                                End Using
                                g.DrawRectangle(linePen, Rectangle.Round(cr))
                                ' The mamezu is drawn only inside the comment area, centred across
                                ' it and resting on its bottom edge; a 100-wide comment box with a
                                ' 40-wide mamezu puts it 30 pixels in.
                                If geo.FlagMamezu AndAlso geo.MamezuW > 0 Then
                                    Dim mw As Single = geo.MamezuW * k, mh As Single = geo.MamezuH * k
                                    Dim mr As New Rectangle(CInt(cr.X + (cr.Width - mw) / 2), CInt(cr.Bottom - mh), Math.Max(1, CInt(mw)), Math.Max(1, CInt(mh)))
                                    DrawMamezu(g, picNum, mr, FlagQuality)
                                End If
                            End If
                        End If
                    Next
                End Using
                sf.Dispose()
            End Using
            Return bmp
        End Function

        ''' <summary>写真 PicNum を枠 rect に描く（FlagQuality：元ファイルと貼付物、それ以外：縮小画像）。</summary>
        Private Sub DrawPicture(ByVal g As Graphics, ByVal PicNum As Integer, ByVal rect As Rectangle, ByVal FlagQuality As Boolean)
            Dim name As String = SafeString(cPublicVar.PicArray, PicNum)
            ' Nothing is drawn for a slot whose picture name is empty.
            If name = String.Empty Then Exit Sub
            Try
                If FlagQuality Then
                    ' A throwaway PictureBox of the target size receives the full-quality picture,
                    ' which is then stretched into rect; if no image results, drawing falls
                    ' through to the thumbnail path.
                    Using pb As New PictureBox
                        pb.Size = rect.Size
                        pb.Tag = 0
                        cPictureShow.PictureShow(pb, name, cAlbumObjectDraw.PictureFrom.MM_FromAlbum, PicNum, False)
                        If pb.Image IsNot Nothing Then
                            g.DrawImage(pb.Image, rect)
                            ' The image is disposed and cleared before the PictureBox is disposed.
                            pb.Image.Dispose()
                            pb.Image = Nothing
                            Exit Sub
                        End If
                    End Using
                End If
                Dim h As Integer = 0
                ' The thumbnail handle is looked up by picture number only within the array's
                ' bounds.
                If cPublicVar.m_AlbumThumbBitmap IsNot Nothing AndAlso PicNum <= cPublicVar.m_AlbumThumbBitmap.Length - 1 Then
                    h = cPublicVar.m_AlbumThumbBitmap(PicNum).hBitmap
                End If
                If h <> 0 Then
                    Using src As Bitmap = cDrawPicture.GetBitmapImage(h)
                        ' Thumbnails keep their aspect ratio inside rect through FitRect.
                        If src IsNot Nothing Then g.DrawImage(src, FitRect(src.Width, src.Height, rect))
                    End Using
                Else
                    ' Without a thumbnail, the file is read from the album's temporary data folder
                    ' through a read-only stream that is closed once drawing ends.
                    Dim path As String = cPublicVar.m_AlbumTempDataFolderPath & name
                    If IO.File.Exists(path) Then
                        Using fs As New IO.FileStream(path, IO.FileMode.Open, IO.FileAccess.Read)
                            Using src As Image = Image.FromStream(fs)
                                g.DrawImage(src, FitRect(src.Width, src.Height, rect))
                            End Using
                        End Using
                    End If
                End If
            Catch
            End Try
        End Sub

        ''' <summary>写真 PicNum のマメ図を枠 rect に描く。</summary>
        Private Sub DrawMamezu(ByVal g As Graphics, ByVal PicNum As Integer, ByVal rect As Rectangle, ByVal FlagQuality As Boolean)
            Try
                ' Only pictures flagged in MamezuShowArray and with a mamezu name are drawn.
                If cAlbumMamezuArray.MamezuShowArray Is Nothing OrElse PicNum > cAlbumMamezuArray.MamezuShowArray.Length - 1 Then Exit Sub
                If Not cAlbumMamezuArray.MamezuShowArray(PicNum) Then Exit Sub
                Dim name As String = SafeString(cAlbumMamezuArray.MamezuPicArray, PicNum)
                If name = String.Empty Then Exit Sub
                Using pb As New PictureBox
                    pb.Size = rect.Size
                    pb.Tag = 0
                    cAlbumMamezuDraw.MamezuPictureShow(pb, PicNum, name, cAlbumObjectDraw.PictureFrom.MM_FromAlbum)
                    If pb.Image IsNot Nothing Then
                        g.DrawImage(pb.Image, rect)
                        pb.Image.Dispose()
                        pb.Image = Nothing
                    End If
                End Using
                ' The grey frame is drawn around rect whether or not an image was loaded.
                Using p As New Pen(Color.Gray, 1)
                    g.DrawRectangle(p, rect)
                End Using
            Catch
            End Try
        End Sub
#End Region

#Region "ページビュー"
        ''' <summary>ページビューの枠 Index が表示するページ（見開きでは左ページ）。</summary>
        Public Function GetPageNumLFromPageViewIndex(ByVal Index As Integer) As Integer
            ' The box in the middle row shows the current page. With 5 rows and a single-page
            ' current page of 7, boxes show pages 5 to 9; in two-page layouts the steps are two
            ' pages, so a left page of 6 gives 2, 4, 6, 8 and 10.
            Dim half As Integer = m_PageViewRow() \ 2
            If cPublicVar.LayoutType = cPublicVar.LayoutPage.SinglePage Then
                Return cPublicVar.m_PageNumL - half + Index
            End If
            Return cPublicVar.m_PageNumL - half * 2 + Index * 2
        End Function

        Private Function m_PageViewRow() As Integer
            ' At least one row, even when the setting is 0 or negative.
            Return Math.Max(1, cAlbumLayout.m_PicPageViewRow)
        End Function

        Private Function GetPageViewBoxes() As PictureBox()
            Try
                ' Nothing is returned when PicPageView is not a PictureBox array or cannot be
                ' read.
                Return TryCast(cAlbum1.m_AlbumForm.PicPageView, PictureBox())
            Catch
                Return Nothing
            End Try
        End Function

        ''' <summary>ページビューの絵を捨てる。</summary>
        Public Sub DeletehPageViewBitmap()
            ' The arrays keep their size with emptied slots, so DrawPicPageView draws nothing
            ' until RenewalPageView fills them again.
            If m_hPageViewBitmap IsNot Nothing Then
                For i As Integer = 0 To m_hPageViewBitmap.Length - 1
                    If m_hPageViewBitmap(i) <> 0 Then cAPIFunctions.DeleteObject(m_hPageViewBitmap(i))
                    m_hPageViewBitmap(i) = 0
                Next
            End If
            If m_PageViewImage IsNot Nothing Then
                For i As Integer = 0 To m_PageViewImage.Length - 1
                    If m_PageViewImage(i) IsNot Nothing Then m_PageViewImage(i).Dispose()
                    m_PageViewImage(i) = Nothing
                Next
            End If
        End Sub

        ''' <summary>ページビューの各枠のページの絵を作り直して描き直す。</summary>
        Public Sub RenewalPageView()
            Dim boxes() As PictureBox = GetPageViewBoxes()
            If boxes Is Nothing OrElse boxes.Length = 0 Then Exit Sub
            ' When neither the page view nor the slide bar is shown, the existing cache is left as
            ' it is.
            If cPublicVar.m_FlagPageViewShow = False AndAlso cPublicVar.m_FlagPageSlideBarShow = False Then Exit Sub
            DeletehPageViewBitmap()
            Dim n As Integer = boxes.Length
            ' All four arrays are resized to the box count on every call, so box indexes always
            ' fit them.
            ReDim m_hPageViewBitmap(n - 1)
            ReDim m_PageViewImage(n - 1)
            ReDim m_PageViewPages(n - 1)
            ReDim m_PageViewRects(n - 1)
            Dim twoPages As Boolean = cPublicVar.LayoutType <> cPublicVar.LayoutPage.SinglePage
            For i As Integer = 0 To n - 1
                Dim pb As PictureBox = boxes(i)
                ' Boxes under 4 pixels either way are skipped, because the image leaves a 2-pixel
                ' margin on each side; their entries stay Nothing and count as empty later.
                If pb Is Nothing OrElse pb.ClientSize.Width < 4 OrElse pb.ClientSize.Height < 4 Then Continue For
                Dim pageL As Integer = GetPageNumLFromPageViewIndex(i)
                Dim pages() As Integer = If(twoPages, New Integer() {pageL, pageL + 1}, New Integer() {pageL})
                Dim cw As Integer = pb.ClientSize.Width - 4, ch As Integer = pb.ClientSize.Height - 4
                Dim img As New Bitmap(cw, ch)
                Dim rects(pages.Length - 1) As Rectangle
                Using g As Graphics = Graphics.FromImage(img)
                    g.Clear(pb.BackColor)
                    ' Each page gets an equal share of the width.
                    Dim slotW As Integer = cw \ pages.Length
                    For s As Integer = 0 To pages.Length - 1
                        Dim p As Integer = pages(s)
                        ' Pages outside the album, such as page 0 left of the first spread, leave
                        ' their slot blank.
                        If p < 1 OrElse p > cPublicVar.m_TotalpageNum Then Continue For
                        Dim geo As cAlbumLayout.PageGeometry = cAlbumLayout.GetPageGeometry(p, If(twoPages, s, 0))
                        Dim k As Single = Math.Min(slotW / geo.PaperW, ch / geo.PaperH)
                        Dim pw As Integer = Math.Max(1, CInt(geo.PaperW * k)), ph As Integer = Math.Max(1, CInt(geo.PaperH * k))
                        Dim x As Integer
                        If pages.Length = 2 Then
                            ' In a spread the left page is pushed against the right edge of its
                            ' slot and the right page starts at the slot boundary, so they meet in
                            ' the middle; with cw 200 and pw 70 the pages start at 30 and 100.
                            x = If(s = 0, slotW - pw, slotW)
                        Else
                            x = (cw - pw) \ 2
                        End If
                        Dim y As Integer = (ch - ph) \ 2
                        Using pageImg As Bitmap = RenderAlbumPage(p, If(twoPages, s, 0), pw, ph, False)
                            g.DrawImage(pageImg, x, y)
                        End Using
                        ' The 2-pixel shift matches where DrawPicPageView places the image, so
                        ' stored rectangles are in PictureBox client coordinates.
                        rects(s) = New Rectangle(x + 2, y + 2, pw, ph)
                        ' The orange frame marks the pages of the current spread.
                        If p = cPublicVar.m_PageNumL OrElse (twoPages AndAlso p = cPublicVar.m_PageNumL + 1) Then
                            Using pen As New Pen(Color.Orange, 2)
                                g.DrawRectangle(pen, x, y, pw - 1, ph - 1)
                            End Using
                        End If
                    Next
                End Using
                m_PageViewImage(i) = img
                m_PageViewPages(i) = pages
                m_PageViewRects(i) = rects
            Next
            Try
                ' If the form's refresh throws, each box is invalidated instead so it repaints
                ' from the cache.
                cAlbum1.m_AlbumForm.PicPageViewVisibleChange()
            Catch
                For Each pb As PictureBox In boxes
                    If pb IsNot Nothing Then pb.Invalidate()
                Next
            End Try
        End Sub

        ''' <summary>ページビューの枠 PicBox（番号 Index）にページの絵を描く。</summary>
        Public Sub DrawPicPageView(ByVal PicBox As PictureBox, ByVal g As Graphics, ByVal Index As Integer)
            If m_PageViewImage Is Nothing OrElse Index < 0 OrElse Index > m_PageViewImage.Length - 1 Then Exit Sub
            If m_PageViewImage(Index) Is Nothing Then Exit Sub
            ' Drawn at 2,2 to leave the margin that the stored rectangles already include.
            g.DrawImage(m_PageViewImage(Index), 2, 2)
        End Sub

        ''' <summary>ページビューの枠 Index の中の写真 PicNum の位置（無ければ Rectangle.Empty）。</summary>
        Private Function GetPicRectInPageView(ByVal Index As Integer, ByVal PicNum As Integer) As Rectangle
            If m_PageViewPages Is Nothing OrElse Index < 0 OrElse Index > m_PageViewPages.Length - 1 Then Return Rectangle.Empty
            Dim pages() As Integer = m_PageViewPages(Index)
            If pages Is Nothing Then Return Rectangle.Empty
            For s As Integer = 0 To pages.Length - 1
                Dim p As Integer = pages(s)
                If p < 1 OrElse p > cPublicVar.m_TotalpageNum Then Continue For
                Dim r As Rectangle = m_PageViewRects(Index)(s)
                If r.Width <= 0 Then Continue For
                ' Cells are rebuilt at the page's drawn width, which gives the scale
                ' RenderAlbumPage used, since that page image was made at the paper's own
                ' proportions.
                For Each c As RenderedCell In GetRenderedCells(p, If(pages.Length = 2, s, 0), r.Width)
                    If c.PicNum = PicNum Then
                        Return New Rectangle(r.X + c.PicRect.X, r.Y + c.PicRect.Y, c.PicRect.Width, c.PicRect.Height)
                    End If
                Next
            Next
            Return Rectangle.Empty
        End Function

        ''' <summary>ページビューの枠 Index の中の写真 PicNum を色 LineColor の枠で囲む。</summary>
        Public Sub DrawPicPageViewSelectedRectangle(ByVal PicBox As PictureBox, ByVal PicNum As Integer, ByVal g As Graphics, _
                                                    ByVal Index As Integer, ByVal LineColor As Color)
            ' A zero or negative picture number draws nothing.
            If PicNum <= 0 Then Exit Sub
            Dim r As Rectangle = GetPicRectInPageView(Index, PicNum)
            If r.IsEmpty Then Exit Sub
            Using p As New Pen(LineColor, 2)
                g.DrawRectangle(p, r)
            End Using
        End Sub

        ''' <summary>ページビューの枠 Index の点 ClientPos にある写真の番号（写真欄の外なら -1）。</summary>
        Public Function GetPicPageViewDropTargetPicNum(ByVal PicBox As PictureBox, ByVal Index As Integer, ByVal ClientPos As Point) As Integer
            ' Returns -1 when the box has no cached pages.
            If m_PageViewPages Is Nothing OrElse Index < 0 OrElse Index > m_PageViewPages.Length - 1 Then Return -1
            Dim pages() As Integer = m_PageViewPages(Index)
            If pages Is Nothing Then Return -1
            For s As Integer = 0 To pages.Length - 1
                Dim p As Integer = pages(s)
                If p < 1 OrElse p > cPublicVar.m_TotalpageNum Then Continue For
                Dim r As Rectangle = m_PageViewRects(Index)(s)
                ' Only the page whose rectangle holds the point is searched, and only picture
                ' cells count, so a point on a title or comment also gives -1.
                If Not r.Contains(ClientPos) Then Continue For
                For Each c As RenderedCell In GetRenderedCells(p, If(pages.Length = 2, s, 0), r.Width)
                    Dim pr As New Rectangle(r.X + c.PicRect.X, r.Y + c.PicRect.Y, c.PicRect.Width, c.PicRect.Height)
                    If pr.Contains(ClientPos) Then Return c.PicNum
                Next
            Next
            Return -1
        End Function
#End Region

    End Module
End Namespace

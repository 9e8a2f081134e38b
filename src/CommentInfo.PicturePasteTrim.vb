' Pastes clipboard images onto the picture shown in PicView, crops that picture to a polygon or
' lasso selection, runs an automatic level correction, forwards several menu items to their
' toolbar buttons and sets the view's background colors. A paste whose clipboard image matches
' ReservedClipBoardPic is placed by DrawTrimPastedPicByClipBoard or resized by DrawTrimPastedPic.
' Both end in DrawTrimPic, which stretches the clipboard image into TrimPastedPicRect, clipped to
' an outline, over a copy of the picture. The shared handles hBitmap, ReservedhBitmap and
' TrimPastedhBitmap let later placements be drawn on the picture held before the first paste, not
' on the previous result. Coordinates move between view space and picture pixels through
' GetPageScale, the scroll values and the ratio of cPublicVar.m_PicRect's width to the picture's
' pixel width.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Namespace FreePhotomasterPro.NET
Partial Friend Class CommentInfo
	Inherits System.Windows.Forms.Form
	
	'切り抜き関連
	
	'クリップボードに貼り付け

	'クリップボードの画像と現在表示されているトリミング画像が一致するかどうか
    Private Function IsClipBoardPicTrimPic(ByRef Width As Single, ByRef Height As Single) As Boolean

        ' Returns True only when ReservedClipBoardPic exists and the clipboard holds an image of
        ' the same width and height, not 1bpp or 8bpp indexed, whose pixels
        ' cDrawPicture.IsSameClipBoardPic judges equal. Width and Height are written as soon as a
        ' clipboard image is found, even when the result is False, so the caller can center the
        ' image.
        Dim bmp As System.Drawing.Bitmap

        Dim width1 As Integer
        Dim width2 As Integer

        Dim Same As Boolean

        Dim srcData As System.Drawing.Imaging.BitmapData
        Dim destData As System.Drawing.Imaging.BitmapData
        Dim strideSrc As Integer
        Dim strideDest As Integer

        IsClipBoardPicTrimPic = False

        If ReservedClipBoardPic Is Nothing Then
            Exit Function
        End If

        'クリップボードからデータ取得
        bmp = CType(My.Computer.Clipboard.GetImage, System.Drawing.Bitmap)
        If bmp Is Nothing Then
            Exit Function
        End If

        Width = bmp.Width
        Height = bmp.Height

        ' Indexed 1bpp and 8bpp clipboard images always give False, which sends PicturePaste down
        ' its fresh-paste path.
        If bmp.PixelFormat = System.Drawing.Imaging.PixelFormat.Format1bppIndexed Or bmp.PixelFormat = System.Drawing.Imaging.PixelFormat.Format8bppIndexed Then
            bmp.Dispose()
            Exit Function
        End If

        ' The size check comes before locking, so LockBits and the pixel comparison only run on
        ' images of equal size.
        If ReservedClipBoardPic.Width <> bmp.Width Or ReservedClipBoardPic.Height <> bmp.Height Then
            bmp.Dispose()
            Exit Function
        End If

        'Bitmapクラスのインスタンスをロックする
        srcData = ReservedClipBoardPic.LockBits(New System.Drawing.Rectangle(0, 0, ReservedClipBoardPic.Width, ReservedClipBoardPic.Height), System.Drawing.Imaging.ImageLockMode.ReadOnly, ReservedClipBoardPic.PixelFormat)
        destData = bmp.LockBits(New System.Drawing.Rectangle(0, 0, bmp.Width, bmp.Height), System.Drawing.Imaging.ImageLockMode.ReadOnly, bmp.PixelFormat)

        ' Bit counts are taken from each bitmap separately because the two pixel formats may
        ' differ even when the sizes agree.
        width1 = cDrawPicture.GetbitCount(ReservedClipBoardPic.PixelFormat)
        width2 = cDrawPicture.GetbitCount(bmp.PixelFormat)

        strideSrc = srcData.Stride
        strideDest = destData.Stride
        ' IsSameClipBoardPic reads raw pixel memory through Scan0, so the comparison has to run
        ' while both bitmaps are still locked. The result is held in Same so both can be unlocked
        ' before returning.
        Same = cDrawPicture.IsSameClipBoardPic(srcData.Scan0.ToInt32, destData.Scan0.ToInt32, strideSrc, strideDest, width1, width2, bmp.Width, bmp.Height)

        '後始末
        ReservedClipBoardPic.UnlockBits(srcData)
        bmp.UnlockBits(destData)
        bmp.Dispose()

        IsClipBoardPicTrimPic = Same

    End Function

    ''' <summary>
    ''' The menu paste passes True, so a matching image is placed at the last mouse-down point
    ''' rather than centered.
    ''' </summary>
    Public Sub mnuPicturePaste_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuPicturePaste.Click
        PicturePaste(True)
    End Sub


    ''' <summary>
    ''' With no picture loaded (hBitmap = 0), the clipboard image becomes the picture itself.
    ''' Otherwise, a clipboard image that differs from ReservedClipBoardPic starts a new paste
    ''' through PasteClipPic, and a matching one is repositioned. Flag picks the position: True uses
    ''' the last mouse-down point, False centers the image in PicView's client area.
    ''' </summary>
    Private Sub PicturePaste(ByVal Flag As Boolean)

        '切り抜きしている場合はその後に実行する


        'クリップボードにデータが無ければ処理をしない
        If cAlbum1.ClipBoardDataExists() = False Then Exit Sub
        'クリップボードからデータ取得
        Dim X As Single
        Dim Y As Single

        Dim FlagTrimPicPaste As Boolean

        Dim Height As Single
        Dim Width As Single

        Dim tmpWidth As Integer
        Dim tmpHeight As Integer

        Dim TrimPicWidth As Single

        If hBitmap <> 0 Then
            FlagTrimPicPaste = IsClipBoardPicTrimPic(Width, Height)

            If FlagTrimPicPaste = False Then
                If ReservedClipBoardPic IsNot Nothing Then
                    ReservedClipBoardPic.Dispose()
                    ReservedClipBoardPic = Nothing
                End If


                ' An empty TrimPastedPicRect makes DrawTrimPastedPicByClipBoard and
                ' DrawTrimPastedPic exit at their IsRectEmpty check until it is set again.
                TrimPastedPicPoint = Nothing
                Call cAPIFunctions.SetRectEmpty(TrimPastedPicRect)
                PasteClipPic()
            Else
                If Flag = True Then
                    X = mObjectCommon.m_MouseDownX
                    Y = mObjectCommon.m_MouseDownY
                Else
                    ' Centering example: a client width of 800 and a clipboard width of 200 give X
                    ' = (800 - 200) / 2 = 300. The height is worked out the same way, reusing
                    ' TrimPicWidth.
                    TrimPicWidth = PicView.ClientRectangle.Width
                    X = (TrimPicWidth - Width) / 2
                    TrimPicWidth = PicView.ClientRectangle.Height
                    Y = (TrimPicWidth - Height) / 2
                End If
                Call DrawTrimPastedPicByClipBoard(X, Y)
                ' Marks the placement as a normal paste, which DrawTrimPastedPic checks to choose
                ' DrawTrimPic over DrawTrimPastedPicInSelectedArea.
                emPasteKind = EnumPasteKind.MM_NormalPaste

            End If

            ' Undo state is recorded after both paste branches, but not when the clipboard image
            ' is loaded as the first picture.
            ReserveReDoUnDoCommentInfoAutoShape()
        Else
            ' The handle from GetCliphBitmap becomes hBitmap directly, and the size given to
            ' PicturePaint comes from GetPicSizeLong.
            hBitmap = GetCliphBitmap()
            If hBitmap <> 0 Then
                GetPicSizeLong(tmpWidth, tmpHeight)
                lblKUHAKU.Visible = False
                Call PicturePaint(hBitmap, tmpWidth, tmpHeight)
            End If
        End If

    End Sub
    ''' <summary>
    ''' Converts the clipboard image to a GDI bitmap handle held as Integer, or returns 0 when the
    ''' clipboard has no image. 48bpp and 64bpp images are converted with GetHbitmap directly. The
    ''' listed lower depths go through cDrawPicture.GetDrawPichBitmap with their bit count, and an
    ''' unlisted format reaches it with bitsPerPixel left at 0.
    ''' </summary>
    Private Function GetCliphBitmap() As Integer

        Dim bmp As System.Drawing.Bitmap
        Dim bitsPerPixel As Integer

        Dim kind As System.Drawing.Imaging.PixelFormat

        GetCliphBitmap = 0
        bmp = CType(My.Computer.Clipboard.GetImage, System.Drawing.Bitmap)
        If bmp Is Nothing Then
            Exit Function
        End If


        kind = bmp.PixelFormat
        Select Case kind
            Case System.Drawing.Imaging.PixelFormat.Format1bppIndexed
                bitsPerPixel = 1
            Case System.Drawing.Imaging.PixelFormat.Format24bppRgb
                bitsPerPixel = 24
            Case System.Drawing.Imaging.PixelFormat.Format8bppIndexed
                bitsPerPixel = 8
            Case System.Drawing.Imaging.PixelFormat.Format16bppArgb1555, System.Drawing.Imaging.PixelFormat.Format16bppGrayScale, System.Drawing.Imaging.PixelFormat.Format16bppRgb555, System.Drawing.Imaging.PixelFormat.Format16bppRgb565
                bitsPerPixel = 16

            Case System.Drawing.Imaging.PixelFormat.Format32bppRgb, System.Drawing.Imaging.PixelFormat.Format32bppArgb
                bitsPerPixel = 32
            Case System.Drawing.Imaging.PixelFormat.Format4bppIndexed
                bitsPerPixel = 4
            Case System.Drawing.Imaging.PixelFormat.Format48bppRgb
                ' GetHbitmap creates a separate GDI bitmap, so the managed Bitmap can be disposed
                ' at once while the returned handle stays valid.
                GetCliphBitmap = bmp.GetHbitmap.ToInt32
                bmp.Dispose()
                bmp = Nothing
                bitsPerPixel = 48
                Exit Function
            Case System.Drawing.Imaging.PixelFormat.Format64bppArgb
                GetCliphBitmap = bmp.GetHbitmap.ToInt32
                bmp.Dispose()
                bmp = Nothing
                bitsPerPixel = 64
                Exit Function
            Case Else
        End Select

        GetCliphBitmap = cDrawPicture.GetDrawPichBitmap(bmp, bitsPerPixel)

    End Function


    ''' <summary>
    ''' Moves the pasted outline so that TrimPastedPicRect's top-left lands on the given view point,
    ''' converted to picture pixels, and then redraws. Does nothing when there is no picture, no
    ''' outline points or an empty TrimPastedPicRect.
    ''' </summary>
    Private Sub DrawTrimPastedPicByClipBoard(ByVal X As Single, ByVal Y As Single)

        Dim PastePicWidth As Integer
        Dim PastePicHeight As Integer


        Dim wLadius As Single
        Dim tmpStrechto_X As Integer

        Dim ScrollX, ScrollY As Single
        Dim PrePoshScrollX, PrePoshScrollY As Single
        Dim PageScale As Single

        If hBitmap = 0 Then Exit Sub
        If cDrawPicture.GetUbound(TrimPastedPicPoint, 0) = -1 Then Exit Sub
        If cAPIFunctions.IsRectEmpty(TrimPastedPicRect) <> 0 Then Exit Sub
        ' Adding the scroll offsets turns a client position into a position on the whole scaled
        ' page. The later division and multiplication by PageScale cancel each other, so only the
        ' scroll offset changes the value.
        PageScale = GetPageScale(PicView)
        PrePoshScrollX = HScrollValue + X
        PrePoshScrollY = VScrollvalue + Y
        ScrollX = PrePoshScrollX / PageScale
        ScrollY = PrePoshScrollY / PageScale

        GetPicSizeLong(PastePicWidth, PastePicHeight)

        ' wLadius is displayed width per picture pixel: a displayed width of 400 for an 800-pixel
        ' picture gives 0.5.
        wLadius = CSng(cPublicVar.m_PicRect.intRight - cPublicVar.m_PicRect.intLeft) / PastePicWidth
        'クリックした位置
        X = (ScrollX * PageScale - cPublicVar.m_PicRect.intLeft) / wLadius - TrimPastedPicRect.intLeft
        Y = (ScrollY * PageScale - cPublicVar.m_PicRect.intTop) / wLadius - TrimPastedPicRect.intTop

        ' X and Y are now the shift that brings the rectangle's top-left to the point. With a page
        ' position of 150, m_PicRect left 10, wLadius 0.5 and rectangle left 0, X = (150 - 10) /
        ' 0.5 - 0 = 280, so every outline point moves 280 pixels right.
        For tmpStrechto_X = 0 To cDrawPicture.GetUbound(TrimPastedPicPoint, 0)
            TrimPastedPicPoint(tmpStrechto_X).X = TrimPastedPicPoint(tmpStrechto_X).X + X
            TrimPastedPicPoint(tmpStrechto_X).Y = TrimPastedPicPoint(tmpStrechto_X).Y + Y
        Next

        ' The rectangle before the move is saved so DrawTrimPic can put it back if copying the
        ' bitmap fails.
        cAPIFunctions.SetRect(OldTrimPastedPicRect, TrimPastedPicRect.intLeft, TrimPastedPicRect.intTop, TrimPastedPicRect.intRight, TrimPastedPicRect.intBottom)

        cAPIFunctions.SetRect(TrimPastedPicRect, TrimPastedPicRect.intLeft + X, TrimPastedPicRect.intTop + Y, TrimPastedPicRect.intRight + X, TrimPastedPicRect.intBottom + Y)


        Call DrawTrimPic(TrimPastedPicPoint)

    End Sub

    ''' <summary>
    ''' Stretches the pasted outline and TrimPastedPicRect to fit cPublicVar.m_TrimRect, then
    ''' redraws either as a normal paste or in the selected area. It exits unless FlagTrimPicPasted
    ''' is set and the outline and rectangle are non-empty. A non-empty rectangle also keeps the
    ''' ratio divisions below from dividing by zero.
    ''' </summary>
    Private Sub DrawTrimPastedPic()

        '切り抜きがされていなければ処理なし

        Dim RateX As Single
        Dim RateY As Single

        Dim RateTrimWidth As Single
        Dim RateTrimHeight As Single

        Dim TrimY As Single
        Dim TrimX As Single

        Dim tmpStrechto_X As Integer

        If FlagTrimPicPasted = False Then Exit Sub
        If cDrawPicture.GetUbound(TrimPastedPicPoint, 0) = -1 Then Exit Sub
        If cAPIFunctions.IsRectEmpty(TrimPastedPicRect) <> 0 Then Exit Sub


        TrimX = cPublicVar.m_TrimRect.intLeft - TrimPastedPicRect.intLeft
        TrimY = cPublicVar.m_TrimRect.intTop - TrimPastedPicRect.intTop
        ' These size differences are added to the right and bottom edges, so the new rectangle
        ' ends exactly at m_TrimRect's edges: old right + (new left - old left) + (new width - old
        ' width) = new right.
        RateTrimWidth = (cPublicVar.m_TrimRect.intRight - cPublicVar.m_TrimRect.intLeft) - (TrimPastedPicRect.intRight - TrimPastedPicRect.intLeft)
        RateTrimHeight = (cPublicVar.m_TrimRect.intBottom - cPublicVar.m_TrimRect.intTop) - (TrimPastedPicRect.intBottom - TrimPastedPicRect.intTop)

        ' Points are scaled about the old top-left. With an old width of 100 and an m_TrimRect
        ' width of 150, RateX = 1.5, so a point 20 pixels from the left edge ends up 30 pixels
        ' from it before the TrimX shift.
        RateX = (cPublicVar.m_TrimRect.intRight - cPublicVar.m_TrimRect.intLeft) / (TrimPastedPicRect.intRight - TrimPastedPicRect.intLeft)
        RateY = (cPublicVar.m_TrimRect.intBottom - cPublicVar.m_TrimRect.intTop) / (TrimPastedPicRect.intBottom - TrimPastedPicRect.intTop)

        For tmpStrechto_X = 0 To cDrawPicture.GetUbound(TrimPastedPicPoint, 0)
            TrimPastedPicPoint(tmpStrechto_X).X = (TrimPastedPicPoint(tmpStrechto_X).X - TrimPastedPicRect.intLeft) * RateX + TrimPastedPicRect.intLeft
            TrimPastedPicPoint(tmpStrechto_X).Y = (TrimPastedPicPoint(tmpStrechto_X).Y - TrimPastedPicRect.intTop) * RateY + TrimPastedPicRect.intTop
        Next

        ' The shift runs after the scaling because the scaling uses the old rectangle's top-left
        ' as its origin.
        For tmpStrechto_X = 0 To cDrawPicture.GetUbound(TrimPastedPicPoint, 0)
            TrimPastedPicPoint(tmpStrechto_X).X = TrimPastedPicPoint(tmpStrechto_X).X + TrimX
            TrimPastedPicPoint(tmpStrechto_X).Y = TrimPastedPicPoint(tmpStrechto_X).Y + TrimY
        Next

        cAPIFunctions.SetRect(OldTrimPastedPicRect, TrimPastedPicRect.intLeft, TrimPastedPicRect.intTop, TrimPastedPicRect.intRight, TrimPastedPicRect.intBottom)
        cAPIFunctions.SetRect(TrimPastedPicRect, TrimPastedPicRect.intLeft + TrimX, TrimPastedPicRect.intTop + TrimY, TrimPastedPicRect.intRight + TrimX + RateTrimWidth, TrimPastedPicRect.intBottom + TrimY + RateTrimHeight)
        If emPasteKind = EnumPasteKind.MM_NormalPaste Then
            DrawTrimPic(TrimPastedPicPoint)
        Else
            DrawTrimPastedPicInSelectedArea()
        End If

    End Sub
    ''' <summary>
    ''' Builds a new composite picture. It copies ReservedhBitmap, or the current hBitmap on the
    ''' first paste, and stretches the whole clipboard image into TrimPastedPicRect, clipped by the
    ''' TrimPastedPicPoint polygon. That copy then becomes hBitmap. Drawing from the reserved
    ''' picture keeps repeated moves or resizes from leaving earlier placements behind.
    ''' </summary>
    Private Sub DrawTrimPic(ByVal lppt() As System.Drawing.Point)

        Dim hDIB As Integer '画像のＤＩＢセクションのハンドル
        Dim tmphRgn As Integer '領域のハンドル
        Dim DestDC As Integer '描画画像のデバイスコンテキスト
        Dim hOldDestBMPPtr As Integer
        Dim hPreWinDC As Integer 'ウィンドウのデバイスコンテキスト
        Dim md As Integer
        Dim smDC As Integer
        Dim hOldsmBMPPtr As Integer
        Dim hBmp As Integer
        Dim BMPInfo As cPublicVar.BitmapEx
        ' ビットブロック転送の拡大・縮小時の品質設定
        Dim OldStretchBltMode As Integer
        Dim PastePicWidth As Integer
        Dim PastePicHeight As Integer

        Dim Graphics1 As System.Drawing.Graphics = PicView.CreateGraphics()

        Try

            If ReservedhBitmap = 0 Then
                hDIB = cDrawPicture.CopyDIBSection(hBitmap)
            Else
                hDIB = cDrawPicture.CopyDIBSection(ReservedhBitmap)
            End If

            ' When the copy fails, the rectangles go back to the values saved before the move, so
            ' the displayed frame matches the unchanged picture.
            If hDIB = 0 Then
                If cAPIFunctions.IsRectEmpty(OldTrimPastedPicRect) = 0 Then
                    cAPIFunctions.SetRect(cPublicVar.m_TrimRect, OldTrimPastedPicRect.intLeft, OldTrimPastedPicRect.intTop, OldTrimPastedPicRect.intRight, OldTrimPastedPicRect.intBottom)
                    cAPIFunctions.SetRect(TrimPastedPicRect, OldTrimPastedPicRect.intLeft, OldTrimPastedPicRect.intTop, OldTrimPastedPicRect.intRight, OldTrimPastedPicRect.intBottom)
                    PicView.Refresh()
                End If
                System.Windows.Forms.MessageBox.Show("メモリ不足により、ビットマップのコピーができないため、操作を続行できません。", "フリー版フォトマスターII Pro", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            ' A fresh clipboard read supplies the image to stretch. Without one, the copy is
            ' deleted and nothing changes.
            hBmp = GetCliphBitmap()

            If hBmp = 0 Then
                cAPIFunctions.DeleteObject(hDIB)
                Exit Sub
            End If

            GetPicSizeLong(PastePicWidth, PastePicHeight)
            ' The clipboard bitmap's own size, read with GetObject, is the source rectangle, so
            ' the whole image is scaled into the pasted rectangle whatever its shape.
            cAPIFunctions.GetBitmapObject(hBmp, System.Runtime.InteropServices.Marshal.SizeOf(GetType(cPublicVar.BitmapEx)), BMPInfo)

            Dim intbmResX As Integer
            Dim intbmResY As Integer
            intbmResX = BMPInfo.bmWidth
            intbmResY = BMPInfo.bmHeight

            ' With ALTERNATE filling, the parts of a self-crossing outline that are enclosed an
            ' even number of times fall outside the clip region.
            tmphRgn = cAPIFunctions.CreatePolygonRgn(TrimPastedPicPoint(0), cDrawPicture.GetUbound(TrimPastedPicPoint, 0) + 1, cAPIFunctions.ALTERNATE)

            hPreWinDC = Graphics1.GetHdc.ToInt32

            ' Both memory DCs are made compatible with the window DC. The copy is selected into
            ' one as the target, and the clipboard bitmap into the other as the source.
            DestDC = cAPIFunctions.CreateCompatibleDC(hPreWinDC)

            hOldDestBMPPtr = cAPIFunctions.SelectObject(DestDC, hDIB)

            smDC = cAPIFunctions.CreateCompatibleDC(hPreWinDC)
            hOldsmBMPPtr = cAPIFunctions.SelectObject(smDC, hBmp)

            cAPIFunctions.SelectClipRgn(DestDC, tmphRgn)

            ' HALFTONE gives smoother scaling, and Win32 requires the brush origin to be reset
            ' with SetBrushOrgEx after this mode is set.
            OldStretchBltMode = cAPIFunctions.SetStretchBltMode(DestDC, cAPIFunctions.HALFTONE)

            cAPIFunctions.SetBrushOrgEx(DestDC, 0, 0, 0)
            ' The whole clipboard image is stretched into the pasted
            ' rectangle, and only the part inside the clip region reaches the copy.
            md = cAPIFunctions.StretchBlt(DestDC, TrimPastedPicRect.intLeft, TrimPastedPicRect.intTop, TrimPastedPicRect.intRight - TrimPastedPicRect.intLeft, TrimPastedPicRect.intBottom - TrimPastedPicRect.intTop, smDC, 0, 0, intbmResX, intbmResY, cAPIFunctions.SRCCOPY)

            'ビットブロック転送の拡大・縮小時の品質を元に戻す
            cAPIFunctions.SetStretchBltMode(DestDC, OldStretchBltMode)

            ' Each bitmap is deselected before its DC is deleted so the bitmap survives. The
            ' clipboard bitmap and the region are then deleted, because only the composite is
            ' kept.
            cAPIFunctions.SelectClipRgn(DestDC, 0)

            cAPIFunctions.SelectObject(DestDC, hOldDestBMPPtr)
            cAPIFunctions.DeleteDC(DestDC)
            DestDC = 0

            cAPIFunctions.SelectObject(smDC, hOldsmBMPPtr)
            cAPIFunctions.DeleteDC(smDC)
            smDC = 0

            cAPIFunctions.DeleteObject(tmphRgn)
            tmphRgn = 0

            cAPIFunctions.DeleteObject(hBmp)
            hBmp = 0

            Graphics1.ReleaseHdc(hPreWinDC)
            hPreWinDC = 0

            ' m_TrimRect follows the pasted rectangle, so a later frame resize changes m_TrimRect
            ' and DrawTrimPastedPic can map the outline from TrimPastedPicRect onto it.
            cAPIFunctions.SetRect(cPublicVar.m_TrimRect, TrimPastedPicRect.intLeft, TrimPastedPicRect.intTop, TrimPastedPicRect.intRight, TrimPastedPicRect.intBottom)

            FlagTrimShown = True

            FlagTrimPicPasted = True


            Timer2.Enabled = True

            PicturePaint(hDIB, PastePicWidth, PastePicHeight)


            ' On the first paste, the unpasted hBitmap moves into ReservedhBitmap. Later pastes
            ' delete the previous composite, which is also the current hBitmap, and keep
            ' ReservedhBitmap. Example: with original A, the first paste makes B with Reserved =
            ' A; a second move draws C from A, deletes B and leaves Reserved = A.
            If TrimPastedhBitmap <> 0 Then     '以前のトリミングした画像があればそれを解放
                cAPIFunctions.DeleteObject(TrimPastedhBitmap)
                TrimPastedhBitmap = 0


                If ReservedhBitmap = 0 Then
                    ReservedhBitmap = hBitmap
                End If

            Else

                If ReservedhBitmap <> 0 Then

                    cAPIFunctions.DeleteObject(ReservedhBitmap)
                End If
                ReservedhBitmap = hBitmap

            End If

            ' The composite is both the tracked pasted bitmap and the displayed picture, and the
            ' next DrawTrimPic deletes it through TrimPastedhBitmap.
            TrimPastedhBitmap = hDIB
            hBitmap = hDIB


            PicView.Refresh()

        Catch ex As Exception
            ' Cleanup follows the normal path. hDIB is kept if it has already become hBitmap,
            ' since the picture then owns it.
            If DestDC <> 0 Then
                cAPIFunctions.SelectClipRgn(DestDC, 0)
                cAPIFunctions.SelectObject(DestDC, hOldDestBMPPtr)
                cAPIFunctions.DeleteDC(DestDC)
            End If
            If smDC <> 0 Then
                cAPIFunctions.SelectObject(smDC, hOldsmBMPPtr)
                cAPIFunctions.DeleteDC(smDC)
            End If
            If tmphRgn <> 0 Then cAPIFunctions.DeleteObject(tmphRgn)
            If hBmp <> 0 Then cAPIFunctions.DeleteObject(hBmp)
            If hDIB <> 0 AndAlso hDIB <> hBitmap Then cAPIFunctions.DeleteObject(hDIB)
            If hPreWinDC <> 0 Then Graphics1.ReleaseHdc(hPreWinDC)
            System.Windows.Forms.MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation)
        Finally
            Graphics1.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' DoEvents lets pending window messages be handled before the toolbar button's click runs.
    ''' </summary>
    Private Sub 画像トリミングToolStripMenuItem_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles 画像トリミングToolStripMenuItem.Click
        System.Windows.Forms.Application.DoEvents()
        Call 画像のトリミングToolStripButton1.PerformClick()
    End Sub

    ''' <summary>
    ''' Crops the picture to the shown polygon or lasso selection. The selection is converted to
    ''' picture pixels, and its bounding box becomes the new picture size. Pixels outside the
    ''' outline stay white, and the old and new bitmaps go to SetPrePoshBitmap before hBitmap is
    ''' replaced. With no polygon or lasso shown, it only resets the cursor.
    ''' </summary>
    Private Sub トリミングToolStripMenuItem_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles トリミングToolStripMenuItem.Click
        System.Windows.Forms.Application.DoEvents()

        Dim ddc As Integer 'デバイスコンテキスト
        Dim mdc As Integer '領域のデバイスコンテキスト
        Dim hOlddc As Integer '元のビットマップへのポインタを退避i
        Dim hOldmdc As Integer '画像のデバイスコンテキスト
        Dim hPreBr As Integer
        Dim hOldBr As Integer
        Dim tmphRgn As Integer '領域のハンドル
        Dim BMI As cPublicVar.BITMAPINFO '新しいビットマップのBITMAPINFO
        Dim hDIB As Integer
        Dim bits_ptr As Integer
        Dim lpPoint() As System.Drawing.Point 'トリミング頂点データ
        Dim rc As cAPIFunctions.RECTEx '矩形データ
        Dim FillRc As cAPIFunctions.RECTEx
        Dim ddc2 As Integer
        Dim OldStretchBltMode As Integer
        Dim Width As Integer
        Dim Height As Integer
        Dim TrimMinX As Single
        Dim TrimMinY As Single
        Dim hColor As Integer


        Dim PicWidth As Integer
        Dim PicHeight As Integer
        Dim Graphic1 As Graphics
        Dim wLadius As Single
        Dim PageScale As Single
        Dim I As Integer
        On Error GoTo ErrorHandler


        hColor = cAlbum2.FromColor(System.Drawing.Color.White)


        lpPoint = Nothing
        BMI = New cPublicVar.BITMAPINFO

        PicView.Cursor = System.Windows.Forms.Cursors.WaitCursor
        GetPicSizeLong(PicWidth, PicHeight)
        ' wLadius converts picture pixels to display units, and view coordinates are divided by it
        ' to go the other way.
        wLadius = (cPublicVar.m_PicRect.intRight - cPublicVar.m_PicRect.intLeft) / PicWidth

        PageScale = GetPageScale(PicView)

        ' A shown polygon takes precedence over a shown lasso, and each selection's data is
        ' discarded once its points have been copied.
        If FlagTrimPolygonShown = True Then

            '背景メモリDCに描画する
            'トリミングする矩形領域を求める()
            rc.intLeft = ((cPublicVar.m_TrimPolygon.Rect_tlX * PageScale) - cPublicVar.m_PicRect.intLeft) / wLadius
            rc.intTop = ((cPublicVar.m_TrimPolygon.Rect_tlY * PageScale) - cPublicVar.m_PicRect.intTop) / wLadius
            rc.intRight = ((cPublicVar.m_TrimPolygon.Rect_brX * PageScale) - cPublicVar.m_PicRect.intLeft) / wLadius
            rc.intBottom = ((cPublicVar.m_TrimPolygon.Rect_brY * PageScale) - cPublicVar.m_PicRect.intTop) / wLadius

            '多角形を形成する点を取り出す
            With cPublicVar.m_TrimPolygon
                ReDim lpPoint(.NumPoint - 1)

                For I = 0 To .NumPoint - 1
                    ' Vertex example: view X 110, PageScale 2, m_PicRect left 20 and wLadius 0.5
                    ' give (220 - 20) / 0.5 = 400 picture pixels.
                    lpPoint(I).X = ((.PX(I) * PageScale) - cPublicVar.m_PicRect.intLeft) / wLadius
                    lpPoint(I).Y = ((.PY(I) * PageScale) - cPublicVar.m_PicRect.intTop) / wLadius
                Next
            End With
            '選択図形データを廃棄
            SetTrimPolygonEmpty()

        ElseIf FlagTrimLassoShown = True Then
            '背景メモリDCに描画する
            'トリミングする矩形領域を求める()
            rc.intLeft = ((cPublicVar.m_TrimLasso.Rect_tlX * PageScale) - cPublicVar.m_PicRect.intLeft) / wLadius
            rc.intTop = ((cPublicVar.m_TrimLasso.Rect_tlY * PageScale) - cPublicVar.m_PicRect.intTop) / wLadius
            rc.intRight = ((cPublicVar.m_TrimLasso.Rect_brX * PageScale) - cPublicVar.m_PicRect.intLeft) / wLadius
            rc.intBottom = ((cPublicVar.m_TrimLasso.Rect_brY * PageScale) - cPublicVar.m_PicRect.intTop) / wLadius

            '多角形を形成する点を取り出す
            With cPublicVar.m_TrimLasso
                ReDim lpPoint(.NumPoint - 1)

                For I = 0 To .NumPoint - 1
                    lpPoint(I).X = ((.PX(I) * PageScale) - cPublicVar.m_PicRect.intLeft) / wLadius
                    lpPoint(I).Y = ((.PY(I) * PageScale) - cPublicVar.m_PicRect.intTop) / wLadius
                Next
            End With
            '選択図形データを廃棄
            SetTrimLassoEmpty()
        Else
            PicView.Cursor = System.Windows.Forms.Cursors.Default
            Exit Sub
        End If


        ' Shifting the outline by the bounding box's top-left makes it relative to the new bitmap,
        ' whose origin is that corner.
        TrimMinX = rc.intLeft
        TrimMinY = rc.intTop
        For I = 0 To cDrawPicture.GetUbound(lpPoint, 0)
            lpPoint(I).X = lpPoint(I).X - TrimMinX
            lpPoint(I).Y = lpPoint(I).Y - TrimMinY
        Next

        '多角形領域をつくり、描画処理を行う
        tmphRgn = cAPIFunctions.CreatePolygonRgn(lpPoint(0), cDrawPicture.GetUbound(lpPoint, 0) + 1, cAPIFunctions.ALTERNATE)
        Width = rc.intRight - rc.intLeft
        Height = rc.intBottom - rc.intTop
        'bmi初期化
        BMI.Initialize()
        ' The crop goes into a 24-bit BI_RGB DIB sized to the bounding box. Its positive biHeight
        ' makes it bottom-up.
        BMI.bmiHeader.biSize = System.Runtime.InteropServices.Marshal.SizeOf(BMI.bmiHeader)
        BMI.bmiHeader.biBitCount = 24
        BMI.bmiHeader.biHeight = Height
        BMI.bmiHeader.biWidth = Width
        BMI.bmiHeader.biPlanes = 1
        BMI.bmiHeader.biCompression = cAPIFunctions.BI_RGB

        Graphic1 = PicView.CreateGraphics()
        ddc2 = Graphic1.GetHdc.ToInt32

        hDIB = cAPIFunctions.CreateDIBSection(ddc2, BMI, cAPIFunctions.DIB_RGB_COLORS, bits_ptr, 0, 0)

        ' If the DIB cannot be created, the region and window DC are released and the picture is
        ' left unchanged.
        If hDIB = 0 Then

            cAPIFunctions.DeleteObject(tmphRgn)
            Graphic1.ReleaseHdc(ddc2)
            Graphic1.Dispose()
            PicView.Cursor = System.Windows.Forms.Cursors.Default
            Exit Sub
        End If

        mdc = cAPIFunctions.CreateCompatibleDC(ddc2)

        hOlddc = cAPIFunctions.SelectObject(mdc, hBitmap)

        ddc = cAPIFunctions.CreateCompatibleDC(ddc2)

        hOldmdc = cAPIFunctions.SelectObject(ddc, hDIB)

        ' The whole new bitmap is filled white first, so the parts of the box outside the outline
        ' stay white after the clipped copy.
        cAPIFunctions.SetRect(FillRc, 0, 0, Width, Height)

        hPreBr = cAPIFunctions.CreateSolidBrush(hColor)
        hOldBr = cAPIFunctions.SelectObject(ddc, hPreBr)
        cAPIFunctions.FillRect(ddc, FillRc, hPreBr)
        cAPIFunctions.SelectObject(ddc, hOldBr)
        cAPIFunctions.DeleteObject(hPreBr)

        cAPIFunctions.SelectClipRgn(ddc, tmphRgn)

        OldStretchBltMode = cAPIFunctions.SetStretchBltMode(ddc, cAPIFunctions.HALFTONE)
        cAPIFunctions.SetBrushOrgEx(ddc, 0, 0, 0)
        ' The full picture is copied at offset (-left, -top), which puts the bounding box's
        ' top-left at the new bitmap's origin. The clip region limits the drawing to the outline.
        cAPIFunctions.BitBlt(ddc, -rc.intLeft, -rc.intTop, PicWidth, PicHeight, mdc, 0, 0, cAPIFunctions.SRCCOPY)

        'ビットブロック転送の拡大・縮小時の品質を元に戻す
        cAPIFunctions.SetStretchBltMode(ddc, OldStretchBltMode)

        cAPIFunctions.SelectClipRgn(ddc, 0)
        cAPIFunctions.DeleteObject(tmphRgn)
        tmphRgn = 0

        cAPIFunctions.SelectObject(ddc, hOldmdc)
        cAPIFunctions.DeleteDC(ddc)
        cAPIFunctions.SelectObject(mdc, hOlddc)
        cAPIFunctions.DeleteDC(mdc)


        Graphic1.ReleaseHdc(ddc2)
        Graphic1.Dispose()

        FlagSetFoucus = False


        cPublicVar.m_FlagGasituChange = True
        ' hBitmap still names the old picture when SetPrePoshBitmap records the change, because it
        ' is replaced only afterwards.
        PicturePaint(hDIB, Width, Height)

        SetPrePoshBitmap(hBitmap, hDIB, "トリミング")

        hBitmap = hDIB


        PicView.Cursor = System.Windows.Forms.Cursors.Default

        Exit Sub

' On an error, the Graphics is disposed, the cursor is reset and the exception message is shown.
ErrorHandler:
        Dim ex As Exception = Err.GetException()
        If Graphic1 IsNot Nothing Then Graphic1.Dispose()
        PicView.Cursor = System.Windows.Forms.Cursors.Default

        System.Windows.Forms.MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation)

    End Sub

    ''' <summary>
    ''' GetBKBoardClipPicNum fills Index through its argument, and nothing happens when Index is 0.
    ''' The settings dialog opens only when Index is 1 and the returned number is positive, with
    ''' that clip picture set as mBKBoard's selected one.
    ''' </summary>
    Private Sub mnuMamezuBKBoardSetting_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuMamezuBKBoardSetting.Click
        Dim ClipPicObject As cClipPic = Nothing
        Dim Index As Integer
        Dim Num As Integer

        Num = mBKBoard.GetBKBoardClipPicNum(Index)

        If Index = 0 Then
            Exit Sub
        End If

        If Num > 0 And Index = 1 Then
            ClipPicObject = CType(mObjectCommon.GetObjectClass(1, mObjectCommon.EnumObjectSelect.mm_ClipPic, Num), cClipPic)
            mBKBoard.SelectedBKBoardClipPicClass = ClipPicObject
            ShowfrmBKBoardSetting(mBKBoard.EnumTargetBKBoardClipPicClass.MM_SelectedBKBoardClipPicClass)
        End If

        Exit Sub


    End Sub
    Private Sub mnuBlur_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuBlur.Click

        Call ぼかしガウスToolStripButton4.PerformClick()
    End Sub

    ''' <summary>
    ''' These handlers keep each menu item's Enabled state in step with the toolbar button its click
    ''' is forwarded to.
    ''' </summary>
    Private Sub アンドゥToolStripButton4_EnabledChanged(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles アンドゥToolStripButton4.EnabledChanged
        アンドゥToolStripMenuItem.Enabled = CType(eventSender, System.Windows.Forms.ToolStripButton).Enabled
    End Sub

    Private Sub リドゥToolStripButton4_EnabledChanged(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles リドゥToolStripButton4.EnabledChanged
        リドゥToolStripMenuItem.Enabled = CType(eventSender, System.Windows.Forms.ToolStripButton).Enabled
    End Sub

    Private Sub リセットToolStripButton4_EnabledChanged(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles リセットToolStripButton4.EnabledChanged
        リセットToolStripMenuItem.Enabled = CType(eventSender, System.Windows.Forms.ToolStripButton).Enabled
    End Sub

    Private Sub アンドゥToolStripMenuItem_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles アンドゥToolStripMenuItem.Click
        Call アンドゥToolStripButton4.PerformClick()
    End Sub


    Private Sub リドゥToolStripMenuItem_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles リドゥToolStripMenuItem.Click

        Call リドゥToolStripButton4.PerformClick()
    End Sub

    Private Sub リセットToolStripMenuItem_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles リセットToolStripMenuItem.Click
        Call リセットToolStripButton4.PerformClick()
    End Sub

    ''' <summary>
    ''' Commits any pending paste, resets selection and drawing modes, then applies the automatic
    ''' level correction to the shown picture and reloads it. It stops with a message when no
    ''' picture file is recorded for emPicNum, and silently when hBitmap is 0.
    ''' </summary>
    Private Sub おまかせ自動レベル補正ToolStripButton4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)



        Dim Height As Integer
        Dim Width As Integer
        Dim FlagTrimClear As Boolean
        Dim ClipPicObject As cClipPic
        Dim bkBoardClipPicIndex As Integer
        Dim bkBoardClipPicNum As Integer
        Dim hDIB As Integer

        If cAlbum1.IsFormShown("frmFillBorderOption") = True Then
            frmFillBorderOption.Close()
        End If

        bkBoardClipPicNum = mBKBoard.GetBKBoardClipPicNum(bkBoardClipPicIndex)
        ClipPicObject = Nothing
        If bkBoardClipPicNum > 0 Then
            ClipPicObject = CType(mObjectCommon.GetObjectClass(bkBoardClipPicIndex, mObjectCommon.EnumObjectSelect.mm_ClipPic, bkBoardClipPicNum), cClipPic)
        End If

        '切り抜き保留があれば確定する
        Call SetTrimPicPasted()
        FlagTrimClear = 画像のトリミングToolStripButton1.Checked

        Call ChangeTextBoxSelectedModeToMove(True)
        Call EraseSelectedObjectClass()


        PicView.Refresh()
        ExMamezu.Refresh()
        Call ResetEdgeTrim()

        SelectedPict = PicView

        YokoText.Parent = PicView

        PanelPenBrushVisibleFalse()
        PanelFontColorVisibleFalse()
        mPolygonObject.m_FlagPolyLineType = mPolygonObject.EnumPolyLineType.mm_None
        オブジェクトを選択ToolStripButton2.Checked = False

        FlagDragUpSelectDrawStart = False
        FlagDragUpSelectDraw = False
        ResetObjectDrawMode(True)
        ShowStatusAddLineMsg()

        '表示オリジナル画像が無ければ処理なし
        If cPublicVar.PicArray(emPicNum) = String.Empty Then
            System.Windows.Forms.MessageBox.Show("表示されている写真がありません。", "フリー版フォトマスターII Pro", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        'hBitmapを解放するためにはまりしている場合は何もしない
        If hBitmap = 0 Then
            Exit Sub
        End If

        Call VerifyTrimRectEmpty()


        'リサイズが終わって無ければ中止する
        Call InterruptProc()


        System.Windows.Forms.Application.DoEvents()


        ' The work folder path drops the last character of MamezuWorkFolder, and the separator is
        ' added back for file paths inside it.
        Dim tmpFilePath As String = cPublicVar.m_AlbumTempDataFolderPath & cAlbumMamezuArray.MamezuWorkFolder.Substring(0, cAlbumMamezuArray.MamezuWorkFolder.Length - 1)

        Call CreatWorkFolder(tmpFilePath)
        Dim tmp2FilePath As String = tmpFilePath & cPublicVar.m_strPathSeparatorChar

        Try
            ' The picture's temp file is saved under a fixed name in the work folder so it can be
            ' moved back later. Failures of the copy and the move are ignored.
            My.Computer.FileSystem.CopyFile(cPublicVar.m_AlbumTempDataFolderPath & cPublicVar.PicArray(emPicNum), tmp2FilePath & "photomasterphotomaster", True)
        Catch
        End Try

        Call mAutoLevel.DoAutoLevel(Me)

        Dim orgPicPath As String = cPublicVar.m_AlbumTempDataFolderPath & cPublicVar.PicArray(emPicNum)
        Dim dibNumber As Integer
        Dim prevhBitmap As Integer

        ' The picture is reloaded from orgPicPath after DoAutoLevel. A return of 0 is the path
        ' where dibNumber is taken as the new bitmap and the sizes are recorded.
        hDIB = cDrawPicture.DrawPic(orgPicPath, dibNumber, 0, 0, False, Width, Height, embitCount, False, False)

        If hDIB = 0 Then
            prevhBitmap = hBitmap
            OldWidth = Width
            OldHeight = Height
            hBitmap = dibNumber
            emWidth = Width
            emHeight = Height
        Else
            If hBitmap <> 0 Then
                cAPIFunctions.DeleteObject(hBitmap)
                hBitmap = 0
            End If
            hBitmap = 0
        End If

        'ワークフォルダーからもとへ戻す
        Try
            ' Moving the saved copy back restores the content the temp file had before
            ' DoAutoLevel, so whatever DrawPic loaded from that path stays only in memory.
            My.Computer.FileSystem.MoveFile(tmp2FilePath & "photomasterphotomaster", cPublicVar.m_AlbumTempDataFolderPath & cPublicVar.PicArray(emPicNum), True)
        Catch
        End Try


        Call cAlbum1.PictureRenewal()
        Call PicturePaint(hBitmap, Width, Height)
        ' SetPrePoshBitmap receives the picture held before DrawPic and the corrected dibNumber.
        Call SetPrePoshBitmap(prevhBitmap, dibNumber, "自動レベル補正")

        ' After the undo record, hBitmap is set to dibNumber and repainted at the size
        ' GetPicSizeLong reports.
        hBitmap = dibNumber
        Call GetPicSizeLong(Width, Height)
        Call PicturePaint(hBitmap, Width, Height)


        cPublicVar.m_FlagGasituChange = True

    End Sub


    ''' <summary>
    ''' Keeps PicView and BackPanel different from the configured background. A white setting turns
    ''' the view light gray (211) instead of white, and a gray 192 setting turns the panel 211
    ''' instead of 192.
    ''' </summary>
    Private Sub SetPicViewBackColor()

        If cPublicVar.m_ThumbNailPicEditBackColor = RGB(255, 255, 255) Then
            PicView.BackColor = cAlbum2.ToColor(RGB(211, 211, 211))
        Else
            PicView.BackColor = cAlbum2.ToColor(RGB(255, 255, 255))
        End If

        If cPublicVar.m_ThumbNailPicEditBackColor = RGB(192, 192, 192) Then
            BackPanel.BackColor = cAlbum2.ToColor(RGB(211, 211, 211))
        Else
            BackPanel.BackColor = cAlbum2.ToColor(RGB(192, 192, 192))
        End If


    End Sub

End Class
End Namespace

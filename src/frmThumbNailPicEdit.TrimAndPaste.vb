' Copies the picture editor's trimming selection to the clipboard and pastes clipboard images back
' onto the canvas. Copying has two routes: one renders the scrolled, zoomed view into a view-sized
' 24-bit DIB and cuts the selection from that, and the other cuts the selection straight from the
' full-size bitmap hBitmap. Pasting first asks IsClipBoardPicTrimPic whether the clipboard still
' holds the image kept in ReservedClipBoardPic. If it does not, the reservation, TrimPastedPicRect
' and TrimPastedPicPoint are cleared and PasteClipPic loads the clipboard afresh; if it does, the
' kept outline is moved or fitted and redrawn. TrimPastedPicRect, TrimPastedPicPoint,
' OldTrimPastedPicRect and emPasteKind are form state that these paths set before the drawing
' routines read them.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Namespace FreePhotomasterPro.NET
Partial Friend Class frmThumbNailPicEdit
    Inherits System.Windows.Forms.Form

#Region "メンバー変数"

#Region "------------------[トリミングに関するメンバー変数]"

#Region "--[トリミング-多角形の変数]"

#End Region

#Region "--[トリミング-投げ縄の変数]"

#End Region

#End Region

#End Region

#Region "トリミング機能"

#Region "トリミング位置をクリップボードにコピー"
    ''' <summary>
    ''' Copies the selection as it appears on screen, at the current zoom, not at picture
    ''' resolution. It exits quietly when no trim frame is shown or when IsRectEmpty reports
    ''' m_TrimRect as empty (a nonzero return).
    ''' </summary>
    Private Sub TrimCopyThisSize()
        Dim tmphBitmap As Integer
        Dim tmphDIBitmap As Integer

        If FlagTrimShown = False Then Exit Sub
        If cAPIFunctions.IsRectEmpty(cPublicVar.m_TrimRect) <> 0 Then Exit Sub

        ' Lets pending window messages run before the view is read.
        System.Windows.Forms.Application.DoEvents()

        Try
            Me.Cursor = Cursors.WaitCursor

            '--[拡大表示ビットマップ作成]
            tmphBitmap = GetThisSizeBitmap()
            ' A zero handle means the view bitmap could not be built. The cursor is reset here
            ' because no Finally block resets it.
            If tmphBitmap = 0 Then
                Me.Cursor = Cursors.Default
                Exit Sub
            End If

            Dim Left As Single
            Dim Bottom As Single
            Dim Right As Single
            Dim Top As Single


            '--[トリミング位置取得]
            GetRealTrimViewSize(Left, Top, Right, Bottom)


            ' The trim rectangle comes back in scrolled canvas coordinates. Subtracting the scroll
            ' offsets moves it into the view-sized bitmap, whose origin is the top-left of the
            ' visible area.
            Left = Left - HScrollValue
            Top = Top - VScrollvalue
            Right = Right - HScrollValue
            Bottom = Bottom - VScrollvalue

            ' Clamps the rectangle to the bitmap's 0..MaxPictW by 0..MaxPictH area, holding Left
            ' and Top at least 5 pixels from the far edge. For example, with MaxPictW 800 a Left
            ' of 900 becomes 795 and a Right of 900 becomes 800.
            If Left < 0 Then Left = 0
            If Left > MaxPictW - 5 Then Left = MaxPictW - 5
            If Right < 0 Then Right = 0
            If Right > MaxPictW Then Right = MaxPictW

            If Top < 0 Then Top = 0
            If Top > MaxPictH - 5 Then Top = MaxPictH - 5
            If Bottom < 0 Then Bottom = 0
            If Bottom > MaxPictH Then Bottom = MaxPictH

            ' CutBitmap takes edge coordinates (left, top, right, bottom), not a width and height.
            tmphDIBitmap = cDrawPicture.CutBitmap(tmphBitmap, CInt(Left), CInt(Top), _
                                        CInt(Right), CInt(Bottom))

            If tmphDIBitmap <> 0 Then
                Dim Img As Image

                '*** トリミング位置のビットマップイメージ作成 ***
                Img = cDrawPicture.GetBitmapImage(tmphDIBitmap)

                '*** イメージをクリップボードにコピー ***
                If Img IsNot Nothing Then
                    ' Clearing first removes every other clipboard format, so only this image is
                    ' offered.
                    My.Computer.Clipboard.Clear()
                    My.Computer.Clipboard.SetImage(Img)
                End If

                '*** 貼り付けていたオブジェクトを削除する ***
                cAPIFunctions.DeleteObject(tmphDIBitmap)
                ' Each handle is zeroed right after deletion so that the Catch block cannot delete
                ' it again if a later call throws.
                tmphDIBitmap = 0
                ' Any pasted object still floating on the canvas is dropped once the copy is made.
                cAlbumObjectArray.DeletePastedObject()
            End If

            cAPIFunctions.DeleteObject(tmphBitmap)
            tmphBitmap = 0
            Me.Cursor = Cursors.Default


        Catch ex As Exception
            ' Frees only the handles that are still nonzero, meaning those not yet deleted.
            Me.Cursor = Cursors.Default
            If tmphDIBitmap <> 0 Then cAPIFunctions.DeleteObject(tmphDIBitmap)
            If tmphBitmap <> 0 Then cAPIFunctions.DeleteObject(tmphBitmap)
            MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", _
                                 MessageBoxButtons.OK, _
                                 MessageBoxIcon.Exclamation)
        End Try


    End Sub
#End Region

#Region "トリミングビットマップイメージの作成"
    ''' <summary>
    ''' Builds a new 24-bit DIB of MaxPictW by MaxPictH that matches what the view shows: a white
    ''' background with the picture at its on-screen position and size. The caller owns the returned
    ''' handle and must delete it. A return of 0 means CreateDIBSection failed.
    ''' </summary>
    Private Function GetThisSizeBitmap() As Integer
        Dim tmpUpDown As Integer
        Dim scaleBMhDC As Integer
        Dim scalehBrash As Integer
        Dim tmphBitmap As Integer
        Dim g As System.Drawing.Graphics
        Dim viewPicRect As cAPIFunctions.RECTEx
        Dim scaleOlddhDC As Integer
        Dim tmpOlddhBitmap As Integer
        Dim viewWidth As Integer
        Dim lpBits As Integer
        Dim PicWidth As Integer
        Dim PicHeight As Integer
        Dim DestWidth As Integer
        Dim DestHeight As Integer
        Dim viewPicX As Integer
        Dim viewPicY As Integer
        Dim DrawWidth As Integer
        Dim DrawHeight As Integer
        Dim TrimWidth As Integer
        Dim TrimHeight As Integer
        Dim TrimX As Integer
        Dim TrimY As Integer

        Dim bmiData As cPublicVar.BITMAPINFO

        ' Gets the full picture size, then SetPicturePosAndSize gives the displayed origin
        ' (viewPicX, viewPicY) and size (DrawWidth, DrawHeight) in canvas coordinates.
        GetPicSizeLong(PicWidth, PicHeight)

        SetPicturePosAndSize(viewPicX, viewPicY, _
                            DrawWidth, DrawHeight, PicWidth, PicHeight)

        ' When SizeIndex > 0 the displayed picture can be larger than the view, so only the
        ' scrolled-in part is copied. TrimX, TrimY, TrimWidth and TrimHeight pick the source
        ' pixels, while DrawWidth, DrawHeight, viewPicX and viewPicY shrink to the visible
        ' destination. Otherwise the whole picture is stretched to its display rectangle.
        If SizeIndex > 0 Then '--[拡大縮小100%より大きかったら]

            Dim ScaleRatio As Single
            ' Source pixels per displayed pixel; for example, a 1000-pixel picture drawn 2000 wide
            ' gives 0.5.
            ScaleRatio = PicWidth / DrawWidth

            '--[トリミング幅計算]
            If (HScrollValue <= viewPicX) Then
                ' The source start is zero when the picture's left edge is visible. Otherwise it
                ' is the hidden displayed width converted to source pixels: with viewPicX 100,
                ' HScrollValue 300 and ratio 0.5, TrimX is 100.
                TrimX = 0
            Else
                TrimX = CInt((HScrollValue - viewPicX) * ScaleRatio)
            End If

            If VScrollvalue < viewPicY Then
                TrimY = 0
            Else
                TrimY = CInt((VScrollvalue - viewPicY) * ScaleRatio)
            End If

            ' There are four cases, depending on which of the picture's left and right edges fall
            ' inside the view span HScrollValue..HScrollValue+MaxPictW: both, left only, right
            ' only, or neither. The vertical block below repeats this with VScrollvalue and
            ' MaxPictH. For the "neither" case, viewPicX 100, DrawWidth 2000, HScrollValue 300 and
            ' MaxPictW 800 give 400 source pixels stretched to 800.
            If (HScrollValue <= viewPicX) And _
                (HScrollValue + MaxPictW >= viewPicX + DrawWidth) Then

                TrimWidth = CInt(DrawWidth * ScaleRatio)

            ElseIf (HScrollValue <= viewPicX) And _
                    (HScrollValue + MaxPictW < viewPicX + DrawWidth) Then

                ' Here the left edge is visible and the right is cut off, so the visible width is
                ' the view width minus the margin before the picture. With viewPicX 100,
                ' HScrollValue 50 and MaxPictW 800, that is 750 displayed pixels, or 375 source
                ' pixels at ratio 0.5.
                TrimWidth = CInt((MaxPictW - (viewPicX - HScrollValue)) * ScaleRatio)
                DrawWidth = CInt(MaxPictW - (viewPicX - HScrollValue))

            ElseIf (HScrollValue > viewPicX) And _
                    (HScrollValue + MaxPictW >= viewPicX + DrawWidth) Then

                TrimWidth = CInt((viewPicX + DrawWidth - HScrollValue) * ScaleRatio)
                DrawWidth = CInt(viewPicX + DrawWidth - HScrollValue)

            Else
                TrimWidth = CInt(MaxPictW * ScaleRatio)
                DrawWidth = MaxPictW
            End If

            '--[トリミング高さ計算]
            If (VScrollvalue <= viewPicY) And _
                (VScrollvalue + MaxPictH >= viewPicY + DrawHeight) Then

                TrimHeight = CInt(DrawHeight * ScaleRatio)

            ElseIf (VScrollvalue <= viewPicY) And _
                    (VScrollvalue + MaxPictH < viewPicY + DrawHeight) Then

                TrimHeight = CInt((MaxPictH - (viewPicY - VScrollvalue)) * ScaleRatio)
                DrawHeight = CInt(MaxPictH - (viewPicY - VScrollvalue))

            ElseIf (VScrollvalue > viewPicY) And _
                    (VScrollvalue + MaxPictH >= viewPicY + DrawHeight) Then

                TrimHeight = CInt((viewPicY + DrawHeight - VScrollvalue) * ScaleRatio)
                DrawHeight = CInt(viewPicY + DrawHeight - VScrollvalue)

            Else
                TrimHeight = CInt(MaxPictH * ScaleRatio)
                DrawHeight = MaxPictH
            End If


            ' Converts the picture origin to view-bitmap coordinates. It becomes the remaining
            ' margin when the edge is visible, or 0 when the copy starts at the view's corner.
            If HScrollValue <= viewPicX Then
                viewPicX = CInt(viewPicX - HScrollValue)
            Else
                viewPicX = 0
            End If

            If VScrollvalue <= viewPicY Then
                viewPicY = CInt(viewPicY - VScrollvalue)
            Else
                viewPicY = 0
            End If

        End If

        ' The full-size picture bitmap is only selected into a memory DC as the blit source; it is
        ' never deleted here.
        scaleBMhDC = hBitmap

        bmiData.Initialize()
        ' A positive biHeight makes the DIB bottom-up, with 24 bits per pixel and no compression.
        bmiData.bmiHeader.biSize = Marshal.SizeOf(bmiData.bmiHeader)
        bmiData.bmiHeader.biBitCount = 24
        bmiData.bmiHeader.biHeight = MaxPictH
        bmiData.bmiHeader.biWidth = MaxPictW
        bmiData.bmiHeader.biPlanes = 1
        bmiData.bmiHeader.biCompression = 0

        ' A PicView screen DC is borrowed only to create compatible memory DCs and the DIB
        ' section. It is released at the end on both the success and failure paths.
        g = PicView.CreateGraphics  '-- [dcを作成]

        viewWidth = g.GetHdc.ToInt32

        scalehBrash = cAPIFunctions.CreateCompatibleDC(viewWidth)

        ' scalehBrash is a memory DC holding the source bitmap. Its previous selection is kept so
        ' it can be restored before the DC is deleted.
        scaleOlddhDC = cAPIFunctions.SelectObject(scalehBrash, scaleBMhDC)
        ' A zero return skips all drawing, and 0 is returned to the caller.
        tmphBitmap = cAPIFunctions.CreateDIBSection(viewWidth, bmiData, 0, lpBits, 0, 0)
        If tmphBitmap Then

            tmpOlddhBitmap = cAPIFunctions.CreateCompatibleDC(viewWidth)
            tmpUpDown = cAPIFunctions.SelectObject(tmpOlddhBitmap, tmphBitmap)

            ' The destination DC gets stretch mode 4 and a brush origin of 0,0 before the blits
            ' below.
            cAPIFunctions.SetStretchBltMode(tmpOlddhBitmap, 4)
            cAPIFunctions.SetBrushOrgEx(tmpOlddhBitmap, 0, 0, 0)


            'クリアする
            cAPIFunctions.SetRect(viewPicRect, 0, 0, MaxPictW, MaxPictH)

            ' DestWidth and DestHeight hold a white solid brush and the previously selected brush
            ' here, not sizes. The whole DIB is painted white so areas outside the picture stay
            ' white; the brush is then deselected and deleted.
            DestWidth = cAPIFunctions.CreateSolidBrush(RGB(255, 255, 255))
            DestHeight = cAPIFunctions.SelectObject(tmpOlddhBitmap, DestWidth)
            cAPIFunctions.FillRect(tmpOlddhBitmap, viewPicRect, DestWidth)
            cAPIFunctions.SelectObject(tmpOlddhBitmap, DestHeight)

            cAPIFunctions.DeleteObject(DestWidth)

            ' Copies the chosen visible source region into the visible destination area, scaling
            ' it by the zoom.
            If SizeIndex > 0 Then '--[拡大縮小100%より大きかったら]

                ' SRCCOPY is the plain source-copy raster operation.
                cAPIFunctions.StretchBlt(tmpOlddhBitmap, _
                            viewPicX, viewPicY, _
                            DrawWidth, DrawHeight, _
                            scalehBrash, _
                            TrimX, _
                            TrimY, _
                            TrimWidth, _
                            TrimHeight, _
                            cAPIFunctions.SRCCOPY)
            Else

                ' When not zoomed in, the whole picture from 0,0 is scaled into its display
                ' rectangle.
                cAPIFunctions.StretchBlt(tmpOlddhBitmap, _
                            viewPicX, viewPicY, _
                            DrawWidth, DrawHeight, _
                            scalehBrash, _
                            0, _
                            0, _
                            PicWidth, _
                            PicHeight, _
                            cAPIFunctions.SRCCOPY)

            End If

            ' The DIB is deselected before its DC is deleted, so the bitmap survives and can be
            ' returned.
            cAPIFunctions.SelectObject(tmpOlddhBitmap, tmpUpDown)
            cAPIFunctions.DeleteDC(tmpOlddhBitmap)
        End If

        ' Restores the old selection so hBitmap is no longer held by the DC about to be deleted.
        cAPIFunctions.SelectObject(scalehBrash, scaleOlddhDC)

        cAPIFunctions.DeleteDC(scalehBrash)

        g.ReleaseHdc(viewWidth)
        g.Dispose()

        Return tmphBitmap

    End Function
#End Region


#Region "クリップボードコピー（原寸大キャンバス）"
    ''' <summary>
    ''' Copies the selection at picture resolution by cutting m_TrimRect from the full-size bitmap.
    ''' A generic failure message is shown whenever CopyRectImage returns False.
    ''' </summary>
    Private Sub TrimCopyOrgSize()
        If FlagTrimShown = False Then Exit Sub

        If cAPIFunctions.IsRectEmpty(cPublicVar.m_TrimRect) <> 0 Then Exit Sub

        System.Windows.Forms.Application.DoEvents()

        Dim tmpBool As Boolean

        tmpBool = CopyRectImage(cPublicVar.m_TrimRect)

        If tmpBool = False Then
            '--[エラーメッセージ]
            MessageBox.Show("画像のコピーに失敗しました。", _
                            "フリー版フォトマスターII Pro", _
                            MessageBoxButtons.OK, _
                            MessageBoxIcon.Exclamation)

        End If
    End Sub

    ''' <summary>
    ''' Cuts lpRect (edges in hBitmap pixels) into a new bitmap and puts it on the clipboard as an
    ''' Image. Returns False when the cut gives no handle or anything throws. Returns True
    ''' otherwise, including when GetBitmapImage yields Nothing and nothing is copied. The wait
    ''' cursor is reset on every return.
    ''' </summary>
    Private Function CopyRectImage(ByVal lpRect As cAPIFunctions.RECTEx) As Boolean

        Me.Cursor = Cursors.WaitCursor

        Dim tmphDIBitmap As Integer

        Try
            Dim myImage As Image
            Dim tmphBitmap As Integer


            '*** ビットマップ作成 ***
            tmphBitmap = cDrawPicture.CutBitmap(hBitmap, lpRect.intLeft, lpRect.intTop, lpRect.intRight, lpRect.intBottom)

            '*** トリミング部分のビットマップ作成 ***
            If tmphBitmap <> 0 Then
                ' The cut bitmap is held in tmphDIBitmap because that is the variable the Catch
                ' block frees.
                tmphDIBitmap = tmphBitmap
            Else
                Me.Cursor = Cursors.Default
                Return False
            End If


            '*** ビットマップイメージ作成 ***
            myImage = cDrawPicture.GetBitmapImage(tmphDIBitmap)
            If myImage IsNot Nothing Then
                '*** イメージをクリップボードにコピー ***
                My.Computer.Clipboard.Clear()
                My.Computer.Clipboard.SetImage(myImage)

                '*** 貼り付けていたオブジェクトを削除する ***
                cAlbumObjectArray.DeletePastedObject()
            End If

            ' The cut bitmap is freed once the Image has been built from it.
            cAPIFunctions.DeleteObject(tmphDIBitmap)

        Catch ex As Exception
            Me.Cursor = Cursors.Default
            If tmphDIBitmap <> 0 Then cAPIFunctions.DeleteObject(tmphDIBitmap)
            MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", _
                            MessageBoxButtons.OK, _
                            MessageBoxIcon.Exclamation)

            Return False
        End Try

        Me.Cursor = Cursors.Default

        Return True
    End Function
#End Region

#Region "新しいビットマップイメージを得る（縮小用）"
    ''' <summary>
    ''' Copies the top-left bW by bH pixels of tmphDIBitmap onto a white 24-bit DIB of that size and
    ''' returns the result as an Image, or Nothing if the DIB cannot be created. Ownership of
    ''' tmphDIBitmap passes to this function, which deletes it on both paths. Where the source is
    ''' smaller than bW by bH, the white fill remains.
    ''' </summary>
    Private Function GetTrimPicture(ByVal tmphDIBitmap As Integer, _
                                    ByVal bW As Integer, ByVal bH As Integer) As Image
        Dim bmiData As cPublicVar.BITMAPINFO
        Dim OlddhDC As Integer
        Dim tmphBitmap As Integer
        Dim g As System.Drawing.Graphics
        Dim viewWidth As Integer
        Dim tmpOlddhDC As Integer
        Dim tmpOldBrush As Integer
        Dim scalehBrash As Integer
        Dim tmphBrash As Integer
        Dim viewPicRect As cAPIFunctions.RECTEx
        Dim tmpOlddhBitmap As Integer
        Dim lpBits As Integer

        bmiData = New cPublicVar.BITMAPINFO
        bmiData.Initialize()
        bmiData.bmiHeader.biSize = Marshal.SizeOf(bmiData.bmiHeader)
        bmiData.bmiHeader.biBitCount = 24
        bmiData.bmiHeader.biHeight = bH
        bmiData.bmiHeader.biWidth = bW
        bmiData.bmiHeader.biPlanes = 1
        bmiData.bmiHeader.biCompression = 0

        g = PicView.CreateGraphics()
        viewWidth = g.GetHdc.ToInt32
        scalehBrash = cAPIFunctions.CreateCompatibleDC(viewWidth)

        ' The previous selection is kept so it can be restored before the DC is deleted.
        tmpOlddhDC = cAPIFunctions.SelectObject(scalehBrash, tmphDIBitmap)

        tmphBitmap = cAPIFunctions.CreateDIBSection(viewWidth, bmiData, 0, lpBits, 0, 0)
        If tmphBitmap Then

            tmphBrash = cAPIFunctions.CreateCompatibleDC(viewWidth)

            OlddhDC = cAPIFunctions.SelectObject(tmphBrash, tmphBitmap)
            cAPIFunctions.SetStretchBltMode(tmphBrash, 4)
            cAPIFunctions.SetBrushOrgEx(tmphBrash, 0, 0, 0)

            'クリアする
            cAPIFunctions.SetRect(viewPicRect, 0, 0, bW, bH)
            ' tmpOlddhBitmap holds a white brush here; it is used only for the clear and then
            ' deleted.
            tmpOlddhBitmap = cAPIFunctions.CreateSolidBrush(RGB(255, 255, 255))
            tmpOldBrush = cAPIFunctions.SelectObject(tmphBrash, tmpOlddhBitmap)
            cAPIFunctions.FillRect(tmphBrash, viewPicRect, tmpOlddhBitmap)
            cAPIFunctions.SelectObject(tmphBrash, tmpOldBrush)
            cAPIFunctions.DeleteObject(tmpOlddhBitmap)

            ' BitBlt copies 1:1 without scaling, so source pixels beyond bW and bH are dropped.
            cAPIFunctions.BitBlt(tmphBrash, _
                    0, 0, _
                    bW, bH, _
                    scalehBrash, _
                    0, 0, _
                    cAPIFunctions.SRCCOPY)

            cAPIFunctions.SelectObject(tmphBrash, OlddhDC)
            cAPIFunctions.DeleteDC(tmphBrash)

            cAPIFunctions.SelectObject(scalehBrash, tmpOlddhDC)
            cAPIFunctions.DeleteDC(scalehBrash)

            g.ReleaseHdc(viewWidth)
            g.Dispose()

            ' The source bitmap is deleted only after it has been deselected from scalehBrash
            ' above.
            cAPIFunctions.DeleteObject(tmphDIBitmap)

            Dim trimImage As Image

            ' The intermediate DIB is deleted right after conversion, leaving the returned Image
            ' as the only result.
            trimImage = cDrawPicture.GetBitmapImage(tmphBitmap)

            cAPIFunctions.DeleteObject(tmphBitmap)
            Return trimImage
        End If

        ' Failure path: the same cleanup of the DC, screen DC and source bitmap, then Nothing is
        ' returned.
        cAPIFunctions.SelectObject(scalehBrash, tmpOlddhDC)
        cAPIFunctions.DeleteDC(scalehBrash)

        g.ReleaseHdc(viewWidth)
        g.Dispose()

        cAPIFunctions.DeleteObject(tmphDIBitmap)

        Return Nothing

    End Function
#End Region
#End Region


#Region "クリップボード貼り付け"

#Region "クリップボードの画像を貼り付ける"


    ''' <summary>
    ''' This menu paste centres the image in the view (Flag False).
    ''' </summary>
    Public Sub mnuMainPicturePaste_Click(ByVal sender As System.Object, _
                        ByVal e As System.EventArgs) _
                    Handles mnuMainPicturePaste.Click

        PicturePaste(False)

    End Sub


    ''' <summary>
    ''' Loads a fresh picture from the clipboard and passes it to mClipBoard.DisplayPicture with the
    ''' current scroll offsets. Does nothing when the clipboard reports no formats.
    ''' </summary>
    Private Sub PasteClipPic()
        Dim cntTypes As Integer
        Dim retcode As Integer
        Dim myFormats(2) As Integer

        '--[処理の終了を待つ]
        System.Windows.Forms.Application.DoEvents()


        cntTypes = mClipBoard.CountClipFormats()

        If cntTypes <= 0 Then Exit Sub

        ' YokoText is re-parented to PicView, and the pen, fill and font colour palettes are
        ' hidden before the pasted picture appears.
        YokoText.Parent = PicView

        '--[ペン、塗りつぶしパレットを非表示にする]
        PanelPenBrushVisibleFalse()

        '--[文字色パレットを非表示にする]
        PanelFontColorVisibleFalse()


        '--[クリップボードの画像を取得してくる]

        myFormats(0) = 14
        myFormats(1) = 2
        myFormats(2) = 3

        ' Three clipboard format codes are offered in the listed order, starting at the first
        ' element with a count of 3. The code returned picks the format DisplayPicture reads.
        retcode = mClipBoard.GetPriorityClipboardFormat(myFormats(0), 3)

        mClipBoard.DisplayPicture(0, retcode, PicView, HScrollValue, VScrollvalue)


    End Sub
#End Region

    ''' <summary>
    ''' Cut is a copy followed by a white erase. The order matters, because erasing first would put
    ''' white pixels on the clipboard.
    ''' </summary>
    Private Sub 切り取りToolStripMenuItem1_Click(ByVal sender As System.Object, _
                        ByVal e As System.EventArgs) _
                    Handles 選択範囲切り取りToolStripMenuItem1.Click, _
                            矩形選択範囲切り取りToolStripMenuItem1.Click

        CopyTrimPic()

        DeleteSelectedAreaByWhiteColor()

    End Sub

    ''' <summary>
    ''' Copies the selection without altering the canvas.
    ''' </summary>
    Private Sub 選択範囲コピーToolStripMenuItem1_Click(ByVal sender As System.Object, _
                        ByVal e As System.EventArgs) _
                    Handles 選択範囲コピーToolStripMenuItem1.Click

        CopyTrimPic()
    End Sub

    ''' <summary>
    ''' Pastes the clipboard image into the current selection m_TrimRect, first clearing any earlier
    ''' selected-area state. If the clipboard no longer holds the reserved image, the stale
    ''' reservation and paste outline are dropped.
    ''' </summary>
    Private Sub 範囲内に貼り付けToolStripMenuItem1_Click(ByVal sender As System.Object, _
                        ByVal e As System.EventArgs) _
                    Handles 範囲内に貼り付けToolStripMenuItem1.Click, _
                            矩形選択範囲に貼り付けToolStripMenuItem1.Click
        Dim retcode As Boolean
        Dim PicWidth As Single
        Dim PicHeight As Single

        SelectedAreaPoint = Nothing
        cAPIFunctions.SetRectEmpty(SelectedAreaRect)

        retcode = IsClipBoardPicTrimPic(PicWidth, PicHeight)

        '--[指定領域に収まる大きさか]
        If retcode = False Then

            If ReservedClipBoardPic IsNot Nothing Then
                ReservedClipBoardPic.Dispose()
                ReservedClipBoardPic = Nothing
            End If

            Call cAPIFunctions.SetRectEmpty(TrimPastedPicRect)

            TrimPastedPicPoint = Nothing

        End If

        ''ビットマップ貼り付け
        DrawTrimPastedPicInSelectedArea()

        emPasteKind = EnumPasteKind.MM_SelectedAreaPaste

        ' When no outline remains (an empty rect or no points), one is built from m_TrimRect by
        ' copying the rect and setting four corners clockwise from top-left. For example,
        ' (10,20)-(110,70) gives (10,20), (110,20), (110,70), (10,70). This happens only if the
        ' clipboard still yields an image.
        If cAPIFunctions.IsRectEmpty(TrimPastedPicRect) Or _
            (cDrawPicture.GetUbound(TrimPastedPicPoint, 0) = -1) Then

            Dim tmpClipBoardPic As Bitmap

            ' The Bitmap is only checked for presence and then disposed; its pixels are not used.
            tmpClipBoardPic = CType(My.Computer.Clipboard.GetImage(), Drawing.Bitmap)
            If tmpClipBoardPic IsNot Nothing Then

                cAPIFunctions.SetRect(TrimPastedPicRect, _
                                        cPublicVar.m_TrimRect.intLeft, _
                                        cPublicVar.m_TrimRect.intTop, _
                                        cPublicVar.m_TrimRect.intRight, _
                                        cPublicVar.m_TrimRect.intBottom)

                ReDim TrimPastedPicPoint(3)

                With TrimPastedPicPoint
                    .SetValue(New Point(cPublicVar.m_TrimRect.intLeft, cPublicVar.m_TrimRect.intTop), 0)
                    .SetValue(New Point(cPublicVar.m_TrimRect.intRight, cPublicVar.m_TrimRect.intTop), 1)
                    .SetValue(New Point(cPublicVar.m_TrimRect.intRight, cPublicVar.m_TrimRect.intBottom), 2)
                    .SetValue(New Point(cPublicVar.m_TrimRect.intLeft, cPublicVar.m_TrimRect.intBottom), 3)
                End With

                tmpClipBoardPic.Dispose()

            End If

        End If

        ''多角形切り取りオフ
        FlagTrimPolygonDraw = False
        ' Pasting ends polygon and lasso selection by resetting their drawing flags, stored shapes
        ' and toolbar checks, along with any pending new drawing object.
        FlagTrimPolygonDrawStart = False
        cPublicVar.m_TrimPolygon = Nothing
        任意形範囲設定ToolStripButton1.Checked = False

        ''多角形設定解除
        FlagTrimPolygonShown = False

        ''投げ縄切り取りオフ
        FlagTrimLassoDraw = False
        FlagTrimLassoDrawStart = False
        cPublicVar.m_TrimLasso = Nothing

        ''投げ縄設定解除
        FlagTrimLassoDrawStart = False
        投げ縄ToolStripButton1.Checked = False
        FlagTrimLassoShown = False

        ''新しい図形選択のリセット
        mObjectCommon.NewDrawClass = Nothing

    End Sub

    ''' <summary>
    ''' Fills the selected area with white without touching the clipboard.
    ''' </summary>
    Private Sub 選択範囲消去ToolStripMenuItem1_Click(ByVal sender As System.Object, _
                        ByVal e As System.EventArgs) _
                    Handles 選択範囲消去ToolStripMenuItem1.Click, _
                            矩形選択範囲消去ToolStripMenuItem1.Click
        DeleteSelectedAreaByWhiteColor()
    End Sub

    ''' <summary>
    ''' Opens the border-and-fill options dialog, owned by this form.
    ''' </summary>
    Private Sub 境界線と塗り潰しToolStripMenuItem1_Click(ByVal sender As System.Object, _
                        ByVal e As System.EventArgs) _
                    Handles 境界線と塗り潰しToolStripMenuItem1.Click, _
                            矩形選択範囲の境界線と塗り潰しToolStripMenuItem1.Click
        My.Forms.frmFillBorderOption.Show(Me)
    End Sub

    ''' <summary>
    ''' Returns True only when the clipboard image matches ReservedClipBoardPic in both size and
    ''' pixel content. Width and Height receive the clipboard image size whenever an image is
    ''' present, even if the result is False. They stay untouched when there is no reservation or no
    ''' clipboard image.
    ''' </summary>
    Private Function IsClipBoardPicTrimPic(ByRef Width As Single, _
                                            ByRef Height As Single) As Boolean

        Dim retcode As Boolean
        Dim old_bitCount As Integer
        Dim New_bitCount As Integer
        Dim old_Scan0 As System.Drawing.Imaging.BitmapData
        Dim New_Scan0 As System.Drawing.Imaging.BitmapData
        Dim old_Stride As Integer
        Dim New_Stride As Integer
        Dim myClipBoardPic As Drawing.Bitmap

        If ReservedClipBoardPic Is Nothing Then Return False

        myClipBoardPic = CType(My.Computer.Clipboard.GetImage(), Drawing.Bitmap)
        If myClipBoardPic IsNot Nothing Then

            Width = myClipBoardPic.Width
            Height = myClipBoardPic.Height

            ' 1-bit and 8-bit indexed clipboard images are never treated as the reserved image.
            If (myClipBoardPic.PixelFormat = PixelFormat.Format1bppIndexed) Or (myClipBoardPic.PixelFormat = PixelFormat.Format8bppIndexed) Then
                myClipBoardPic.Dispose()
                Return False
            Else
                ' A size mismatch settles the answer before any pixels are locked.
                If ReservedClipBoardPic.Width <> myClipBoardPic.Width Or _
                    ReservedClipBoardPic.Height <> myClipBoardPic.Height Then
                    myClipBoardPic.Dispose()
                    Return False
                Else

                    ' Both bitmaps are locked read-only in their own pixel formats. Their bit
                    ' counts and strides go to IsSameClipBoardPic so it can compare rows laid out
                    ' differently, with the Scan0 pointers passed as Int32.
                    old_Scan0 = ReservedClipBoardPic.LockBits(New Rectangle(0, 0, ReservedClipBoardPic.Width, _
                                                 ReservedClipBoardPic.Height), _
                                                 System.Drawing.Imaging.ImageLockMode.ReadOnly, _
                                                 ReservedClipBoardPic.PixelFormat)

                    New_Scan0 = myClipBoardPic.LockBits(New Rectangle(0, 0, myClipBoardPic.Width, _
                                                 myClipBoardPic.Height), _
                                                 System.Drawing.Imaging.ImageLockMode.ReadOnly, _
                                                 myClipBoardPic.PixelFormat)

                    old_bitCount = cDrawPicture.GetbitCount(ReservedClipBoardPic.PixelFormat)
                    New_bitCount = cDrawPicture.GetbitCount(myClipBoardPic.PixelFormat)

                    old_Stride = old_Scan0.Stride
                    New_Stride = New_Scan0.Stride

                    retcode = cDrawPicture.IsSameClipBoardPic(old_Scan0.Scan0.ToInt32, New_Scan0.Scan0.ToInt32, _
                                                 old_Stride, New_Stride, _
                                                 old_bitCount, _
                                                 New_bitCount, _
                                                 myClipBoardPic.Width, _
                                                 myClipBoardPic.Height)

                    ' Both locks are released before returning. Only the clipboard copy is
                    ' disposed; the reserved image is kept.
                    ReservedClipBoardPic.UnlockBits(old_Scan0)
                    myClipBoardPic.UnlockBits(New_Scan0)
                    myClipBoardPic.Dispose()

                    Return retcode
                End If
            End If

        Else

            Return False

        End If
    End Function

    ''' <summary>
    ''' This context paste places the image at the mouse-down point (Flag True).
    ''' </summary>
    Public Sub mnuPicturePaste_Click(ByVal sender As System.Object, _
                        ByVal e As System.EventArgs) _
                    Handles mnuPicturePaste.Click
        PicturePaste(True)
    End Sub

    ''' <summary>
    ''' Decides between a fresh paste and moving the reserved outline, with Flag choosing
    ''' mouse-point or centred placement. Undo information is reserved afterwards in every case that
    ''' gets past the data check.
    ''' </summary>
    Private Sub PicturePaste(ByVal Flag As Boolean)
        Dim retcode As Boolean
        Dim PicWidth As Single
        Dim PicHeight As Single


        ' Nothing happens when cAlbum1 reports no clipboard data.
        If cAlbum1.ClipBoardDataExists() = False Then Exit Sub

        ''選択範囲に貼り付け有り・無し両方，縦横幅を超える
        ''サイズの画像が貼り付けられた時
        retcode = IsClipBoardPicTrimPic(PicWidth, PicHeight)

        '--[指定領域に収まる大きさか]
        If retcode = False Then

            ' The clipboard holds something other than the reserved image, so the old reservation
            ' and outline are discarded before a fresh paste.
            If ReservedClipBoardPic IsNot Nothing Then
                ReservedClipBoardPic.Dispose()
                ReservedClipBoardPic = Nothing
            End If

            TrimPastedPicPoint = Nothing

            Call cAPIFunctions.SetRectEmpty(TrimPastedPicRect)

            ''貼り付け
            PasteClipPic()

        Else

            Dim TargetX As Single
            Dim TargetY As Single

            ' Placement is in view coordinates. Centring with a client width of 800 and a picture
            ' width of 300 gives TargetX 250; a picture wider than the view gives a negative
            ' value.
            If Flag = True Then

                '--[マウスポインタ位置に貼り付け]
                TargetX = mObjectCommon.m_MouseDownX
                TargetY = mObjectCommon.m_MouseDownY

            Else

                '--[上下左右中央に貼り付け]
                TargetX = (PicView.ClientRectangle.Width - PicWidth) / 2
                TargetY = (PicView.ClientRectangle.Height - PicHeight) / 2

            End If

            ''ビットマップ貼り付け
            DrawTrimPastedPicByClipBoard(TargetX, TargetY)

            ' NormalPaste makes DrawTrimPastedPic redraw the whole outline rather than clipping it
            ' to the selected area.
            emPasteKind = EnumPasteKind.MM_NormalPaste

        End If

        '-----------------------------------------------------------------
        ''無条件で設定
        '-----------------------------------------------------------------
        ReserveReDoUnDoCommentInfoAutoShape()


    End Sub

    ''' <summary>
    ''' Returns a GDI bitmap handle for the clipboard image, or 0 when there is none; the caller
    ''' owns the handle. bmiColor is the bit count matching the pixel format, and any format not
    ''' listed leaves it at 0 for GetDrawPichBitmap.
    ''' </summary>
    Private Function GetCliphBitmap() As Integer
        Dim bmiColor As Integer
        Dim tmphDIBitmap As Integer
        Dim tmpClipBoardPic As Bitmap

        tmphDIBitmap = 0

        tmpClipBoardPic = CType(My.Computer.Clipboard.GetImage(), Drawing.Bitmap)

        If tmpClipBoardPic Is Nothing Then Return tmphDIBitmap


        Select Case tmpClipBoardPic.PixelFormat
            Case PixelFormat.Format1bppIndexed
                bmiColor = 1

            Case PixelFormat.Format16bppArgb1555, PixelFormat.Format16bppGrayScale, PixelFormat.Format16bppRgb555, PixelFormat.Format16bppRgb565
                bmiColor = 16

            Case PixelFormat.Format24bppRgb
                bmiColor = 24

            Case PixelFormat.Format32bppArgb, PixelFormat.Format32bppRgb
                bmiColor = 32

            Case PixelFormat.Format4bppIndexed
                bmiColor = 4

            Case PixelFormat.Format48bppRgb
                ' 48-bit and 64-bit images skip GetDrawPichBitmap: Bitmap.GetHbitmap gives the
                ' handle, and the Bitmap is disposed before the early return.
                tmphDIBitmap = tmpClipBoardPic.GetHbitmap().ToInt32
                tmpClipBoardPic.Dispose()
                tmpClipBoardPic = Nothing
                bmiColor = 48
                Return tmphDIBitmap

            Case PixelFormat.Format64bppArgb
                tmphDIBitmap = tmpClipBoardPic.GetHbitmap().ToInt32
                tmpClipBoardPic.Dispose()
                tmpClipBoardPic = Nothing
                bmiColor = 64
                Return tmphDIBitmap

            Case PixelFormat.Format8bppIndexed
                bmiColor = 8

        End Select

        ' All other formats are converted using the bit count chosen above.
        tmphDIBitmap = cDrawPicture.GetDrawPichBitmap(tmpClipBoardPic, bmiColor)


        Return tmphDIBitmap

    End Function


    ''' <summary>
    ''' Moves the pasted outline so its top-left lands on view point X,Y. Exits when there is no
    ''' picture, no outline points or an empty outline rect.
    ''' </summary>
    Private Sub DrawTrimPastedPicByClipBoard(ByVal X As Single, ByVal Y As Single)
        Dim PicHeight As Integer
        Dim PicWidth As Integer
        Dim TrimX As Single
        Dim TrimY As Single
        Dim ScaleValue As Single
        Dim tmpScrollValX As Single
        Dim tmpScrollValY As Single
        Dim TrimRatio As Single

        ''ビットマップが無ければ抜ける
        If hBitmap = 0 Then Exit Sub

        If cDrawPicture.GetUbound(TrimPastedPicPoint, 0) = -1 Then Exit Sub

        If cAPIFunctions.IsRectEmpty(TrimPastedPicRect) <> 0 Then Exit Sub

        ScaleValue = GetPageScale()

        ' Dividing by the page scale here and multiplying by it again below cancel out, so the
        ' point used is the scrolled canvas position (scroll value plus X or Y).
        tmpScrollValX = (HScrollValue + X) / ScaleValue
        tmpScrollValY = (VScrollvalue + Y) / ScaleValue

        GetPicSizeLong(PicWidth, PicHeight)

        ' TrimRatio is displayed width per picture pixel. Removing m_PicRect's origin and dividing
        ' by the ratio gives picture pixels; subtracting the outline's left or top then gives the
        ' shift. For example, with scroll 0, X 250, m_PicRect from 50 to 1050 and PicWidth 2000,
        ' the ratio is 0.5 and (250-50)/0.5 = 400, so an outline left of 100 shifts by 300.
        TrimRatio = CSng(cPublicVar.m_PicRect.intRight - cPublicVar.m_PicRect.intLeft) / PicWidth

        TrimX = ((tmpScrollValX * ScaleValue) - cPublicVar.m_PicRect.intLeft) / TrimRatio - TrimPastedPicRect.intLeft
        TrimY = ((tmpScrollValY * ScaleValue) - cPublicVar.m_PicRect.intTop) / TrimRatio - TrimPastedPicRect.intTop

        ''原寸大に合わせた大きさで座標を取得
        For ctr As Integer = 0 To cDrawPicture.GetUbound(TrimPastedPicPoint, 0)
            ' Every point moves by the same shift, rounded to whole pixels.
            TrimPastedPicPoint(ctr).X = CInt(TrimPastedPicPoint(ctr).X + TrimX)
            TrimPastedPicPoint(ctr).Y = CInt(TrimPastedPicPoint(ctr).Y + TrimY)
        Next

        ' The pre-move rect is kept in OldTrimPastedPicRect before TrimPastedPicRect is
        ' overwritten.
        cAPIFunctions.SetRect(OldTrimPastedPicRect, TrimPastedPicRect.intLeft, _
                        TrimPastedPicRect.intTop, _
                        TrimPastedPicRect.intRight, _
                        TrimPastedPicRect.intBottom)

        cAPIFunctions.SetRect(TrimPastedPicRect, CInt(TrimPastedPicRect.intLeft + TrimX), _
                            CInt(TrimPastedPicRect.intTop + TrimY), _
                            CInt(TrimPastedPicRect.intRight + TrimX), _
                            CInt(TrimPastedPicRect.intBottom + TrimY))

        ' Redraws the picture along the moved outline points.
        DrawTrimPic(TrimPastedPicPoint)


    End Sub

    ''' <summary>
    ''' Fits the pasted outline to the current m_TrimRect. Points are scaled about the outline's
    ''' top-left by the width and height ratios, then shifted by the offset between the two top-left
    ''' corners. For example, an outline (0,0)-(200,100) with trim (10,20)-(110,70) gives rates of
    ''' 0.5; point (200,100) becomes (100,50) and then (110,70).
    ''' </summary>
    Private Sub DrawTrimPastedPic()
        Dim moveX As Single
        Dim moveY As Single
        Dim HeightGap As Single
        Dim WidthGap As Single
        Dim tmpWidthRate As Single
        Dim tmpHeightRate As Single

        ''ビットマップが無ければ抜ける
        If FlagTrimPicPasted = 0 Then Exit Sub

        ' Besides FlagTrimPicPasted being nonzero, at least one outline point and a non-empty
        ' outline rect are required.
        If cDrawPicture.GetUbound(TrimPastedPicPoint, 0) = -1 Then Exit Sub

        If cAPIFunctions.IsRectEmpty(TrimPastedPicRect) <> 0 Then Exit Sub

        ''原寸大に合わせた大きさで座標を取得
        moveX = cPublicVar.m_TrimRect.intLeft - TrimPastedPicRect.intLeft
        moveY = cPublicVar.m_TrimRect.intTop - TrimPastedPicRect.intTop

        ' The size differences (trim minus outline) are added to right and bottom, so the rect
        ' ends equal to m_TrimRect: in the example above, right 200 + 10 - 100 = 110 and bottom
        ' 100 + 20 - 50 = 70.
        WidthGap = (cPublicVar.m_TrimRect.intRight - cPublicVar.m_TrimRect.intLeft) - (TrimPastedPicRect.intRight - TrimPastedPicRect.intLeft)
        HeightGap = (cPublicVar.m_TrimRect.intBottom - cPublicVar.m_TrimRect.intTop) - (TrimPastedPicRect.intBottom - TrimPastedPicRect.intTop)

        tmpWidthRate = (cPublicVar.m_TrimRect.intRight - cPublicVar.m_TrimRect.intLeft) _
                            / (TrimPastedPicRect.intRight - TrimPastedPicRect.intLeft)

        tmpHeightRate = (cPublicVar.m_TrimRect.intBottom - cPublicVar.m_TrimRect.intTop) _
                        / (TrimPastedPicRect.intBottom - TrimPastedPicRect.intTop)


        ' Scaling uses the outline's original top-left, so it must run before the shift loop and
        ' before the rect is moved.
        For ctr As Integer = 0 To cDrawPicture.GetUbound(TrimPastedPicPoint, 0)

            TrimPastedPicPoint(ctr).X = CInt((TrimPastedPicPoint(ctr).X - TrimPastedPicRect.intLeft) * tmpWidthRate + TrimPastedPicRect.intLeft)
            TrimPastedPicPoint(ctr).Y = CInt((TrimPastedPicPoint(ctr).Y - TrimPastedPicRect.intTop) * tmpHeightRate + TrimPastedPicRect.intTop)

        Next


        For ctr As Integer = 0 To cDrawPicture.GetUbound(TrimPastedPicPoint, 0)
            TrimPastedPicPoint(ctr).X = CInt(TrimPastedPicPoint(ctr).X + moveX)
            TrimPastedPicPoint(ctr).Y = CInt(TrimPastedPicPoint(ctr).Y + moveY)
        Next

        cAPIFunctions.SetRect(OldTrimPastedPicRect, TrimPastedPicRect.intLeft, _
                        TrimPastedPicRect.intTop, _
                        TrimPastedPicRect.intRight, _
                        TrimPastedPicRect.intBottom)

        cAPIFunctions.SetRect(TrimPastedPicRect, CInt(TrimPastedPicRect.intLeft + moveX), _
                            CInt(TrimPastedPicRect.intTop + moveY), _
                            CInt(TrimPastedPicRect.intRight + moveX + WidthGap), _
                            CInt(TrimPastedPicRect.intBottom + moveY + HeightGap))


        ' A normal paste redraws along the whole outline; a selected-area paste draws only inside
        ' the selection.
        If emPasteKind = EnumPasteKind.MM_NormalPaste Then

            DrawTrimPic(TrimPastedPicPoint)

        Else

            ''指定領域のみ表示する
            DrawTrimPastedPicInSelectedArea()

        End If


    End Sub


#End Region


End Class
End Namespace

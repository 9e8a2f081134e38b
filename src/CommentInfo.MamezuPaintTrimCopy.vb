' Shows a scaled picture in the ExMamezu control, handles menu commands that cancel drawing and
' trimming, crops the main bitmap to the trim rectangle, copies the trimmed area to the clipboard
' at either the displayed size or the full image size, and pastes clipboard pictures into PicView.
' All of this works through form-level state: hBitmap, cPublicVar.m_TrimRect, the scroll values,
' SizeIndex, MaxPictW/MaxPictH, SelectedPict and MamezuImage. Rendering uses GDI through
' cAPIFunctions. A Graphics DC is the reference and final target, a 24-bit DIB section is the
' offscreen buffer, and memory DCs hold the source bitmap. Every selected object is put back
' before its DC is deleted. GetSelectedIndex decides whether auto shapes are drawn on PicView or
' ExMamezu.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Runtime.InteropServices
Namespace FreePhotomasterPro.NET
Partial Friend Class CommentInfo
    Inherits System.Windows.Forms.Form

    '------------------------------------------------------------------------------------
    '　関数名：　　MamezuPicturePaint
    '　機能：　　　マメズ絵を表示する
    ' 　引数：　　　ピクチャーハンドル（ int）
    ' 　　　　　　　表示座標（ int）
    ' 　戻り値：　　なし
    '------------------------------------------------------------------------------------

    Public Sub MamezuPicturePaint( _
                    ByVal tmphDIBitmap As Integer, ByVal bW As Integer, ByVal bH As Integer)

        Dim BmpInfo As cPublicVar.BITMAPINFO

        Dim NewDC As Integer
        Dim dest As Integer
        Dim newDIB As Integer
        Dim MasterDest As Integer

        Dim PrevObjecth As Integer
        Dim FillBrushH As Integer
        Dim PrevBrushH As Integer

        Dim RectS As cAPIFunctions.RECTEx

        Dim DIBBits As Integer
        Dim ReturnValue As Integer
        Dim MesNum As Integer
        Dim MamezuPicObject As System.Drawing.Graphics

        Dim RectX, RectY As Integer
        Dim RectW, RectH As Integer
        Dim DestX, DestY As Integer

        Dim PictHeight, PictWidth As Integer

        Dim NewHeight, NewWidth As Integer

        Try

            ' A zero handle means there is no picture. The control gets a fresh gray canvas the
            ' size of the control, an independent clone is kept in MamezuImage, and auto shapes
            ' are drawn on top before returning.
            If tmphDIBitmap = 0 Then
                With ExMamezu

                    ' The old image is disposed before it is replaced so its resources are freed,
                    ' and set to Nothing so later checks see that no image is present.
                    If Not .Image Is Nothing Then
                        .Image.Dispose()
                        .Image = Nothing
                    End If
                End With 'ExMamezu

                ' The selection is cleared and DrawObjectClass is reset, so no object stays
                ' selected against a picture that has been replaced.
                EraseSelectedObjectClass()
                DrawObjectClass = EnumObjectSelect.mm_NonObject

                If MamezuImage IsNot Nothing Then
                    MamezuImage.Dispose()
                    MamezuImage = Nothing
                End If

                '******************************
                '拡大画像の背景色をグレーでクリア
                '******************************
                With ExMamezu
                    .Image = New System.Drawing.Bitmap(.Width, .Height)
                    MamezuPicObject = System.Drawing.Graphics.FromImage(.Image)
                    MamezuPicObject.Clear(cAlbum2.ToColor(RGB(192, 192, 192)))
                    MamezuPicObject.Dispose()
                    ' The clone means MamezuImage and .Image can be disposed separately; each
                    ' dispose path in this method relies on that.
                    MamezuImage = CType(.Image.Clone(), System.Drawing.Image)
                End With

                DrawAutoShape()

                ExMamezu.Visible = True

                Exit Sub
            End If

            ' When the area is minimized or the tab width is not valid, the image, the selection
            ' and MamezuImage are cleared and nothing is drawn. Unlike the zero-handle case, no
            ' gray canvas is made and visibility is left alone.
            If FlagMamezuMinimized Or Not FlagSSTabWidthValid Then
                With ExMamezu

                    If Not .Image Is Nothing Then
                        .Image.Dispose()
                        .Image = Nothing
                    End If
                End With 'ExMamezu

                EraseSelectedObjectClass()
                DrawObjectClass = EnumObjectSelect.mm_NonObject

                If MamezuImage IsNot Nothing Then
                    MamezuImage.Dispose()
                    MamezuImage = Nothing
                End If

                Exit Sub
            End If

            With ExMamezu.ClientRectangle

                ' The output size follows the control's client area, not bW/bH. bW and bH only
                ' describe the source bitmap.
                NewWidth = .Width
                NewHeight = .Height

            End With 'ClientRectangle

            ' Large fills the whole area. Medium and Small shrink the box to 80% and 60% and
            ' center it. Example: a 200x150 client area at Medium gives PictWidth 160, PictHeight
            ' 120, DestX 20, DestY 15. If no case matches, the box and offsets stay 0.
            If emMamezuSizeArray = EnumMamezuSize.MM_Large Then
                PictWidth = NewWidth
                PictHeight = NewHeight
                DestX = 0
                DestY = 0
            ElseIf emMamezuSizeArray = EnumMamezuSize.MM_Medium Then
                PictWidth = NewWidth * 0.8
                PictHeight = NewHeight * 0.8
                DestX = (NewWidth - PictWidth) / 2
                DestY = (NewHeight - PictHeight) / 2
            ElseIf emMamezuSizeArray = EnumMamezuSize.MM_Small Then
                PictWidth = NewWidth * 0.6
                PictHeight = NewHeight * 0.6
                DestX = (NewWidth - PictWidth) / 2
                DestY = (NewHeight - PictHeight) / 2
            End If

            ' The header describes a 24-bit uncompressed DIB the size of the whole client area. A
            ' positive biHeight makes it bottom-up. The same header serves both branches below.
            BmpInfo.Initialize()

            BmpInfo.bmiHeader.biSize = Marshal.SizeOf(BmpInfo.bmiHeader)
            BmpInfo.bmiHeader.biBitCount = 24 ' ビットカウント
            BmpInfo.bmiHeader.biHeight = NewHeight
            BmpInfo.bmiHeader.biWidth = NewWidth
            BmpInfo.bmiHeader.biPlanes = 1
            BmpInfo.bmiHeader.biCompression = cAPIFunctions.BI_RGB

            ' A bitmap source is selected into a memory DC and stretched. Any other file type
            ' hands tmphDIBitmap to ClipPlayEnhMetaFile together with the target rectangle.
            If IsMamezuFileType = cAlbumMamezuArray.MamezuFileType.MM_MamezuBitmap Then
                With ExMamezu
                    If Not .Image Is Nothing Then
                        .Image.Dispose()
                        .Image = Nothing
                    End If
                    .Image = New System.Drawing.Bitmap(NewWidth, NewHeight)
                    MamezuPicObject = System.Drawing.Graphics.FromImage(.Image)
                    MamezuPicObject.Clear(Color.Black)
                    ' GetHdc locks the Graphics until ReleaseHdc near the end of the method.
                    ' MasterDest is both the reference for the compatible DCs and the DIB, and the
                    ' final BitBlt target, so the composed frame ends up in .Image.
                    MasterDest = MamezuPicObject.GetHdc().ToInt32
                    ' GetMamezuRect fills RectX/RectY/RectW/RectH from the source size and the
                    ' PictWidth x PictHeight box. The offsets are relative to that box, which is
                    ' why DestX/DestY are added when drawing.
                    cPictureShow.GetMamezuRect(RectX, RectW, RectY, RectH, bW, bH, PictHeight, PictWidth)
                    NewDC = cAPIFunctions.CreateCompatibleDC(MasterDest)
                    PrevObjecth = cAPIFunctions.SelectObject(NewDC, tmphDIBitmap)
                    ' All composition happens in this DIB and is copied out once. If creation
                    ' fails, .Image stays black and MamezuImage keeps its previous value.
                    newDIB = cAPIFunctions.CreateDIBSection(MasterDest, BmpInfo, cAPIFunctions.DIB_RGB_COLORS, DIBBits, 0, 0)
                    If newDIB Then
                        dest = cAPIFunctions.CreateCompatibleDC(MasterDest)
                        MesNum = cAPIFunctions.SelectObject(dest, newDIB)

                        ' 現在のクリッピング領域を塗りつぶす
                        cAPIFunctions.SetRect(RectS, 0, 0, NewWidth, NewHeight)
                        ' The white fill covers the whole buffer, so anything outside the
                        ' stretched picture shows white rather than the black of .Image. The brush
                        ' is deselected and deleted right away.
                        FillBrushH = cAPIFunctions.CreateSolidBrush(RGB(255, 255, 255))
                        PrevBrushH = cAPIFunctions.SelectObject(dest, FillBrushH)
                        cAPIFunctions.FillRect(dest, RectS, FillBrushH)
                        cAPIFunctions.SelectObject(dest, PrevBrushH)
                        cAPIFunctions.DeleteObject(FillBrushH)

                        ' HALFTONE averages pixels when scaling. GDI expects the brush origin to
                        ' be set again after choosing HALFTONE, hence SetBrushOrgEx.
                        cAPIFunctions.SetStretchBltMode(dest, cAPIFunctions.HALFTONE)
                        cAPIFunctions.SetBrushOrgEx(dest, 0, 0, 0)
                        ' The whole bW x bH source is stretched into the fitted rectangle inside
                        ' the centered box.
                        ReturnValue = cAPIFunctions.StretchBlt(dest, DestX + RectX, DestY + RectY, RectW, RectH, NewDC, 0, 0, bW, bH, cAPIFunctions.SRCCOPY)

                        ReturnValue = cAPIFunctions.BitBlt(MasterDest, 0, 0, NewWidth, NewHeight, dest, 0, 0, cAPIFunctions.SRCCOPY)
                        ' newDIB is deselected and its DC deleted before GetBitmapImage reads it.
                        ' The handle is deleted only after MamezuImage has been taken from it.
                        cAPIFunctions.SelectObject(dest, MesNum)
                        cAPIFunctions.DeleteDC(dest)
                        If Not MamezuImage Is Nothing Then
                            MamezuImage.Dispose()
                            MamezuImage = Nothing
                        End If
                        MamezuImage = cDrawPicture.GetBitmapImage(newDIB)
                        cAPIFunctions.DeleteObject(newDIB)
                    End If
                    ' Restoring the original object releases tmphDIBitmap from NewDC. The handle
                    ' is not deleted here; it still belongs to the caller.
                    cAPIFunctions.SelectObject(NewDC, PrevObjecth)
                    cAPIFunctions.DeleteDC(NewDC)
                End With 'ExMamezu
            Else
                With ExMamezu

                    If Not .Image Is Nothing Then
                        .Image.Dispose()
                        .Image = Nothing
                    End If
                    .Image = New System.Drawing.Bitmap(NewWidth, NewHeight)
                    MamezuPicObject = System.Drawing.Graphics.FromImage(.Image)
                    MamezuPicObject.Clear(Color.Black)
                    MasterDest = MamezuPicObject.GetHdc().ToInt32
                    cPictureShow.GetMamezuRect(RectX, RectW, RectY, RectH, bW, bH, PictHeight, PictWidth)
                    newDIB = cAPIFunctions.CreateDIBSection(MasterDest, BmpInfo, cAPIFunctions.DIB_RGB_COLORS, DIBBits, 0, 0)
                    If newDIB Then
                        dest = cAPIFunctions.CreateCompatibleDC(MasterDest)
                        MesNum = cAPIFunctions.SelectObject(dest, newDIB)

                        ' 現在のクリッピング領域を塗りつぶす
                        cAPIFunctions.SetRect(RectS, 0, 0, NewWidth, NewHeight)
                        FillBrushH = cAPIFunctions.CreateSolidBrush(RGB(255, 255, 255))
                        PrevBrushH = cAPIFunctions.SelectObject(dest, FillBrushH)
                        cAPIFunctions.FillRect(dest, RectS, FillBrushH)
                        cAPIFunctions.SelectObject(dest, PrevBrushH)
                        cAPIFunctions.DeleteObject(FillBrushH)
                        ' RectS is reused as the target rectangle in right/bottom form. Example:
                        ' DestX 20, RectX 5 and RectW 100 give left 25 and right 125.
                        cAPIFunctions.SetRect(RectS, DestX + RectX, DestY + RectY, DestX + RectX + RectW, DestY + RectY + RectH)

                        ClipPlayEnhMetaFile(dest, tmphDIBitmap, RectS)

                        ReturnValue = cAPIFunctions.BitBlt(MasterDest, 0, 0, NewWidth, NewHeight, dest, 0, 0, cAPIFunctions.SRCCOPY)
                        cAPIFunctions.SelectObject(dest, MesNum)
                        cAPIFunctions.DeleteDC(dest)
                        If Not MamezuImage Is Nothing Then
                            MamezuImage.Dispose()
                            MamezuImage = Nothing
                        End If
                        MamezuImage = cDrawPicture.GetBitmapImage(newDIB)
                        cAPIFunctions.DeleteObject(newDIB)
                    End If
                End With 'ExMamezu
            End If
            ' The selection is reset after either branch, so stale selection marks do not survive
            ' a redraw of the picture.
            EraseSelectedObjectClass()
            DrawObjectClass = EnumObjectSelect.mm_NonObject

            ' ReleaseHdc must come before Dispose and before DrawPicObject draws on the image.
            ' MamezuPicObject is the Graphics created by whichever branch ran.
            MamezuPicObject.ReleaseHdc(MasterDest)
            MamezuPicObject.Dispose()

            ' Objects on ExMamezu are drawn with index 1 and no scroll offset, matching
            ' DrawAutoShape's routing for this area.
            Call DrawPicObject(ExMamezu, 1, 0, 0, Nothing)
            ExMamezuPanel.Visible = True
            ExMamezu.Refresh()

        Catch ex As System.Exception
            MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    ''' <summary>
    ''' Ends any drawing mode and clears the trim, then runs btnOK's Click handler so the same OK
    ''' path is followed. DoEvents lets pending messages finish first.
    ''' </summary>
    Public Sub mnuClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuClose.Click
        System.Windows.Forms.Application.DoEvents()
        ResetObjectDrawMode(True)
        SetTrimEmpty()
        btnOK.PerformClick()
    End Sub

    ''' <summary>
    ''' Same reset sequence as mnuClose_Click, without triggering OK.
    ''' </summary>
    Public Sub mnuPicture_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPicture.Click
        System.Windows.Forms.Application.DoEvents()
        ResetObjectDrawMode(True)
        SetTrimEmpty()
    End Sub

    ''' <summary>
    ''' Opening the Edit menu also cancels drawing and trimming. Object paste is enabled only while
    ''' PastedObject exists, and picture paste only when cAlbum1.ClipBoardDataExists reports data.
    ''' </summary>
    Private Sub mnuEdit_DropDownOpening(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEdit.DropDownOpening
        System.Windows.Forms.Application.DoEvents()
        ResetObjectDrawMode(True)
        SetTrimEmpty()
        If cAlbumObjectArray.PastedObject IsNot Nothing Then
            mnuMainPicObjectPaste.Enabled = True
        Else
            mnuMainPicObjectPaste.Enabled = False
        End If
        If cAlbum1.ClipBoardDataExists() Then
            mnuMainPicturePaste.Enabled = True
        Else
            mnuMainPicturePaste.Enabled = False
        End If
    End Sub

    Public Sub mnuView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuView.Click
        System.Windows.Forms.Application.DoEvents()
        ResetObjectDrawMode(True)
        SetTrimEmpty()
    End Sub

    ''' <summary>
    ''' Only the trim rectangle is cleared here; the object drawing mode is left untouched, unlike
    ''' the other menu handlers.
    ''' </summary>
    Public Sub mnuTrimUndo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTrimUndo.Click
        System.Windows.Forms.Application.DoEvents()
        SetTrimEmpty()
    End Sub

    ''' <summary>
    ''' Returns the view to SizeIndex 0 at scroll origin and hides both scrollbars and the corner
    ''' panel. PicViewArrange then lays the view out again.
    ''' </summary>
    Private Sub ResetPicView()
        SizeIndex = 0
        HScrollValue = 0
        VScrollvalue = 0
        HScroll1.Visible = False '水平スクロールバー表示
        VScroll1.Visible = False '垂直スクロールバー表示
        PanelCorner.Visible = False
        PicViewArrange()

    End Sub

    ''' <summary>
    ''' Cropping needs a visible trim frame and a non-empty m_TrimRect; otherwise the command does
    ''' nothing.
    ''' </summary>
    Public Sub mnuTrim_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTrim.Click
        If Not FlagTrimShown Then
            Exit Sub
        End If
        If cAPIFunctions.IsRectEmpty(cPublicVar.m_TrimRect) Then
            Exit Sub
        End If
        System.Windows.Forms.Application.DoEvents()
        ' PicView stays hidden while the bitmap is replaced. It is shown again here only when the
        ' cut fails; on success PicturePaint repaints it.
        PicView.Visible = False
        ResetPicView()
        Dim ReturnValue As Integer
        Dim PicW, PicH As Integer
        ' CutBitmap gets the trim edges in image coordinates and returns a new handle, or 0 on
        ' failure.
        ReturnValue = cDrawPicture.CutBitmap(hBitmap, cPublicVar.m_TrimRect.intLeft, cPublicVar.m_TrimRect.intTop, cPublicVar.m_TrimRect.intRight, cPublicVar.m_TrimRect.intBottom)
        If (ReturnValue) Then
            ' SetPrePoshBitmap receives the old handle, the new one and a label before hBitmap is
            ' overwritten, so the previous bitmap is still reachable at that moment.
            SetPrePoshBitmap(hBitmap, ReturnValue, "トリミング")
            hBitmap = ReturnValue

            GetPicSizeLong(PicW, PicH)
            PicturePaint(hBitmap, PicW, PicH)

            ' m_FlagGasituChange is set only after a successful crop.
            cPublicVar.m_FlagGasituChange = True
        Else
            PicView.Visible = True
        End If
        ' The trim is cleared whether or not the cut worked.
        SetTrimEmpty()
    End Sub

    Public Sub mnuTrimCopyThisSize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTrimCopyThisSize.Click
        TrimCopyThisSize()
    End Sub

    Private Sub mnuTrimCopyOrgSize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTrimCopyOrgSize.Click
        TrimCopyOrgSize()
    End Sub
    ''' <summary>
    ''' Copies the trim area as it looks on screen. The visible view is rendered into a MaxPictW x
    ''' MaxPictH bitmap, the trim rectangle is mapped into that bitmap, and the cut is placed on the
    ''' clipboard.
    ''' </summary>
    Private Sub TrimCopyThisSize()
        If Not FlagTrimShown Then
            Exit Sub
        End If
        If cAPIFunctions.IsRectEmpty(cPublicVar.m_TrimRect) Then
            Exit Sub
        End If
        System.Windows.Forms.Application.DoEvents()

        Dim tmpImage As System.Drawing.Image

        Dim tmphDibBitmap As Integer
        Dim NewhDIBitmap As Integer
        Dim Left, Top As Single

        Dim Right As Single
        Dim Bottom As Single

        Try

            Me.Cursor = Cursors.WaitCursor

            ' A zero result means the view bitmap could not be made, and the copy is skipped.
            tmphDibBitmap = GetThisSizeBitmap()
            If tmphDibBitmap = 0 Then Exit Try

            ' GetRealTrimViewSize returns the trim edges in scrolled view coordinates. Subtracting
            ' the scroll values moves them into the visible window, whose origin matches
            ' GetThisSizeBitmap's output.
            Call GetRealTrimViewSize(Left, Top, Right, Bottom)

            Left = Left - HScrollValue
            Top = Top - VScrollvalue
            Right = Right - HScrollValue
            Bottom = Bottom - VScrollvalue
            ' Edges are clamped to the view bitmap, and Left/Top are kept at least 5 pixels inside
            ' the right/bottom limit. Example with MaxPictW 400: Left 398 becomes 395, and Right
            ' 450 becomes 400.
            If (Left < 0) Then Left = 0
            If (Left > MaxPictW - 5) Then Left = MaxPictW - 5
            If (Right < 0) Then Right = 0
            If (Right > MaxPictW) Then Right = MaxPictW

            If (Top < 0) Then Top = 0
            If (Top > MaxPictH - 5) Then Top = MaxPictH - 5
            If (Bottom < 0) Then Bottom = 0
            If (Bottom > MaxPictH) Then Bottom = MaxPictH

            ' The Single edges are converted implicitly to CutBitmap's parameter types under
            ' Option Strict Off.
            NewhDIBitmap = cDrawPicture.CutBitmap(tmphDibBitmap, Left, Top, Right, Bottom)

            ' After a picture copy the pasted object is dropped, so the Edit menu disables object
            ' paste the next time it opens.
            If (NewhDIBitmap) Then
                tmpImage = cDrawPicture.GetBitmapImage(NewhDIBitmap)
                If Not tmpImage Is Nothing Then
                    My.Computer.Clipboard.Clear()
                    My.Computer.Clipboard.SetImage(tmpImage)
                End If
                cAPIFunctions.DeleteObject(NewhDIBitmap)
                cAlbumObjectArray.DeletePastedObject()
            End If

            ' The view-size bitmap belongs to this method and is deleted whether or not the cut
            ' succeeded.
            cAPIFunctions.DeleteObject(tmphDibBitmap)

            Me.Cursor = Cursors.Default

        Catch ex As System.Exception
            Me.Cursor = Cursors.Default
            MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try

    End Sub
    ''' <summary>
    ''' Builds a 24-bit DIB the size of the visible view with a white background. The visible part
    ''' of hBitmap is drawn at its on-screen position and scale. Returns the handle, which the
    ''' caller must delete, or 0 if the DIB could not be created.
    ''' </summary>
    Private Function GetThisSizeBitmap() As Integer
        Dim PicH As Integer, PicW As Integer
        Dim DIBBits As Integer
        Dim bmi24 As cPublicVar.BITMAPINFO = New cPublicVar.BITMAPINFO
        Dim newDIB As Integer

        Dim dest As Integer
        Dim NewDC As Integer
        Dim MasterDest As Integer

        Dim FillBrushH As Integer
        Dim PrevBrushH As Integer
        Dim RectS As cAPIFunctions.RECTEx
        Dim PrevObjecth As Integer
        Dim PrevDestObjecth As Integer
        Dim ReturnValue As Integer
        Dim bufferH As Integer
        Dim PictDC As System.Drawing.Graphics

        Dim PictWidth, PictHeight As Integer
        Dim srcX, srcY As Integer
        Dim srcW, srcH As Integer
        Dim PictLeft, PictTop As Integer


        Dim flParent As Single

        Call GetPicSizeLong(PicW, PicH)
        ' SetPicturePosAndSize gives the picture's displayed left, top, width and height in view
        ' coordinates for a PicW x PicH image.
        SetPicturePosAndSize(PictLeft, PictTop, PictWidth, PictHeight, PicW, PicH)

        ' When SizeIndex > 0, only part of the picture may be visible, so the source rectangle and
        ' the drawn size are worked out from the scroll position.
        If (SizeIndex > 0) Then

            ' flParent is image pixels per display pixel. Example: PicW 1000 and PictWidth 2000
            ' give 0.5; HScrollValue 300 with PictLeft 0 then gives srcX 150.
            flParent = PicW / PictWidth
            If (HScrollValue <= PictLeft) Then
                srcX = 0
            Else
                srcX = CInt((HScrollValue - PictLeft) * (flParent))
            End If

            ' This test uses < where the horizontal one uses <=. At equality both branches give 0,
            ' so the result is the same.
            If (VScrollvalue < PictTop) Then
                srcY = 0
            Else
                srcY = CInt((VScrollvalue - PictTop) * (flParent))
            End If

            ' There are four cases: the picture fits the width, it is cut on the right, it is cut
            ' on the left, or it is cut on both sides. Example: PictLeft 0, PictWidth 2000, scroll
            ' 300, MaxPictW 800 falls to the last case, giving srcW 400 and PictWidth 800.
            If (HScrollValue <= PictLeft And (HScrollValue + MaxPictW) >= (PictLeft + PictWidth)) Then
                srcW = CInt(PictWidth * (flParent))
            ElseIf (HScrollValue <= PictLeft And (HScrollValue + MaxPictW) < (PictLeft + PictWidth)) Then
                srcW = CInt((MaxPictW - (PictLeft - HScrollValue)) * (flParent))
                PictWidth = CInt(MaxPictW - (PictLeft - HScrollValue))
            ElseIf (HScrollValue > PictLeft And (HScrollValue + MaxPictW) >= (PictLeft + PictWidth)) Then
                srcW = CInt((PictLeft + PictWidth - HScrollValue) * (flParent))
                PictWidth = CInt(PictLeft + PictWidth - HScrollValue)
            Else
                srcW = CInt(MaxPictW * (flParent))
                PictWidth = MaxPictW
            End If

            ' The same four cases are applied vertically with MaxPictH and VScrollvalue.
            If (VScrollvalue <= PictTop And (VScrollvalue + MaxPictH) >= (PictTop + PictHeight)) Then
                srcH = CInt(PictHeight * (flParent))
            ElseIf (VScrollvalue <= PictTop And (VScrollvalue + MaxPictH) < (PictTop + PictHeight)) Then
                srcH = CInt((MaxPictH - (PictTop - VScrollvalue)) * (flParent))
                PictHeight = CInt(MaxPictH - (PictTop - VScrollvalue))
            ElseIf (VScrollvalue > PictTop And (VScrollvalue + MaxPictH) >= (PictTop + PictHeight)) Then
                srcH = CInt((PictTop + PictHeight - VScrollvalue) * (flParent))
                PictHeight = CInt(PictTop + PictHeight - VScrollvalue)
            Else
                srcH = CInt(MaxPictH * (flParent))
                PictHeight = MaxPictH
            End If
            ' PictLeft becomes the picture's start inside the visible window: its offset minus the
            ' scroll, or 0 once it has been scrolled past.
            If (HScrollValue <= PictLeft) Then
                PictLeft = CInt(PictLeft - HScrollValue)
            Else
                PictLeft = 0
            End If

            If (VScrollvalue <= PictTop) Then
                PictTop = CInt(PictTop - VScrollvalue)
            Else
                PictTop = 0
            End If
        End If

        ' bufferH is only an alias for hBitmap. It is selected into NewDC and put back afterwards,
        ' never deleted.
        bufferH = hBitmap

        bmi24.Initialize()

        bmi24.bmiHeader.biSize = Marshal.SizeOf(bmi24.bmiHeader)
        bmi24.bmiHeader.biBitCount = 24
        ' The buffer always matches the visible area, whatever the picture size, so
        ' TrimCopyThisSize clamps to the same MaxPictW/MaxPictH limits.
        bmi24.bmiHeader.biHeight = MaxPictH
        bmi24.bmiHeader.biWidth = MaxPictW
        bmi24.bmiHeader.biPlanes = 1
        bmi24.bmiHeader.biCompression = cAPIFunctions.BI_RGB

        ' The PicView Graphics is used only to get a reference DC for the compatible DCs and the
        ' DIB section; nothing is drawn to the screen.
        PictDC = PicView.CreateGraphics()
        MasterDest = PictDC.GetHdc.ToInt32
        NewDC = cAPIFunctions.CreateCompatibleDC(MasterDest)
        PrevObjecth = cAPIFunctions.SelectObject(NewDC, bufferH)
        newDIB = cAPIFunctions.CreateDIBSection(MasterDest, bmi24, cAPIFunctions.DIB_RGB_COLORS, DIBBits, 0, 0)
        If (newDIB) Then
            dest = cAPIFunctions.CreateCompatibleDC(MasterDest)
            PrevDestObjecth = cAPIFunctions.SelectObject(dest, newDIB)

            cAPIFunctions.SetStretchBltMode(dest, cAPIFunctions.HALFTONE)
            cAPIFunctions.SetBrushOrgEx(dest, 0, 0, 0)

            ' 現在のクリッピング領域を塗りつぶす
            cAPIFunctions.SetRect(RectS, 0, 0, MaxPictW, MaxPictH)
            FillBrushH = cAPIFunctions.CreateSolidBrush(RGB(255, 255, 255))
            PrevBrushH = cAPIFunctions.SelectObject(dest, FillBrushH)
            cAPIFunctions.FillRect(dest, RectS, FillBrushH)
            cAPIFunctions.SelectObject(dest, PrevBrushH)
            cAPIFunctions.DeleteObject(FillBrushH)
            ' At SizeIndex 0 the whole PicW x PicH image is scaled into its displayed box, with no
            ' scroll adjustment.
            If (SizeIndex > 0) Then
                ReturnValue = cAPIFunctions.StretchBlt(dest, PictLeft, PictTop, PictWidth, PictHeight, NewDC, srcX, srcY, srcW, srcH, cAPIFunctions.SRCCOPY)
            Else
                ReturnValue = cAPIFunctions.StretchBlt(dest, PictLeft, PictTop, PictWidth, PictHeight, NewDC, 0, 0, PicW, PicH, cAPIFunctions.SRCCOPY)
            End If
            cAPIFunctions.SelectObject(dest, PrevDestObjecth)
            cAPIFunctions.DeleteDC(dest)
        End If
        cAPIFunctions.SelectObject(NewDC, PrevObjecth)
        cAPIFunctions.DeleteDC(NewDC)
        PictDC.ReleaseHdc(MasterDest)

        ' Returns 0 when CreateDIBSection failed, which TrimCopyThisSize checks before going on.
        GetThisSizeBitmap = newDIB
    End Function
    ''' <summary>
    ''' Copies the trim area at the bitmap's own resolution. A warning is shown when CopyRectImage
    ''' returns False.
    ''' </summary>
    Private Sub TrimCopyOrgSize()
        If Not FlagTrimShown Then
            Exit Sub
        End If
        If cAPIFunctions.IsRectEmpty(cPublicVar.m_TrimRect) Then
            Exit Sub
        End If
        System.Windows.Forms.Application.DoEvents()
        If Not CopyRectImage(cPublicVar.m_TrimRect) Then
            MessageBox.Show("画像のコピーに失敗しました。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
    End Sub
    ''' <summary>
    ''' Cuts lpRect out of hBitmap without changing hBitmap and puts the result on the clipboard.
    ''' Returns False if the cut fails or an exception is caught.
    ''' </summary>
    Private Function CopyRectImage(ByVal lpRect As cAPIFunctions.RECTEx) As Boolean

        Dim tmpImage As System.Drawing.Image

        Me.Cursor = Cursors.WaitCursor
        Dim tmphDIBitmap As Integer
        Dim NewhDIBitmap As Integer

        Try
            tmphDIBitmap = cDrawPicture.CutBitmap(hBitmap, lpRect.intLeft, lpRect.intTop, lpRect.intRight, lpRect.intBottom)
            If (tmphDIBitmap) Then
                NewhDIBitmap = tmphDIBitmap
            Else
                Me.Cursor = Cursors.Default
                Return (False)
            End If

            tmpImage = cDrawPicture.GetBitmapImage(NewhDIBitmap)
            If Not tmpImage Is Nothing Then
                My.Computer.Clipboard.Clear()
                My.Computer.Clipboard.SetImage(tmpImage)
                ' The pasted object is dropped only when an image was actually placed on the
                ' clipboard.
                cAlbumObjectArray.DeletePastedObject()
            End If

            ' The cut bitmap is deleted once the clipboard image has been made from it.
            cAPIFunctions.DeleteObject(NewhDIBitmap)

        Catch ex As System.Exception
            MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return (False)
        End Try
        Me.Cursor = Cursors.Default
        Return (True)
    End Function
    ''' <summary>
    ''' Copies the top-left bW x bH of tmphDIBitmap, without scaling, into a new white-backed 24-bit
    ''' DIB and returns it as an Image. tmphDIBitmap is deleted on both paths, so callers give up
    ''' the handle. Returns Nothing if the DIB cannot be created.
    ''' </summary>
    Private Function GetTrimPicture(ByVal tmphDIBitmap As Integer, ByVal bW As Integer, ByVal bH As Integer) As System.Drawing.Image

        Dim BmpInfo As cPublicVar.BITMAPINFO

        Dim NewDC As Integer
        Dim dest As Integer
        Dim newDIB As Integer
        Dim MasterDest As Integer

        Dim OldObjectH As Integer
        Dim DestOldObjectH As Integer
        Dim FillBrushH As Integer
        Dim PrevBrushH As Integer

        Dim RectS As cAPIFunctions.RECTEx

        Dim DIBBits As Integer
        Dim ReturnValue As Integer
        Dim PictDC As System.Drawing.Graphics
        Dim tmpImage As System.Drawing.Image

        BmpInfo.Initialize()

        BmpInfo.bmiHeader.biSize = Marshal.SizeOf(BmpInfo.bmiHeader)
        BmpInfo.bmiHeader.biBitCount = 24 ' ビットカウント
        BmpInfo.bmiHeader.biHeight = bH
        BmpInfo.bmiHeader.biWidth = bW
        BmpInfo.bmiHeader.biPlanes = 1
        BmpInfo.bmiHeader.biCompression = cAPIFunctions.BI_RGB
        PictDC = PicView.CreateGraphics()
        MasterDest = PictDC.GetHdc.ToInt32

        NewDC = cAPIFunctions.CreateCompatibleDC(MasterDest)
        OldObjectH = cAPIFunctions.SelectObject(NewDC, tmphDIBitmap)

        newDIB = cAPIFunctions.CreateDIBSection(MasterDest, BmpInfo, cAPIFunctions.DIB_RGB_COLORS, DIBBits, 0, 0)
        If newDIB Then
            dest = cAPIFunctions.CreateCompatibleDC(MasterDest)
            DestOldObjectH = cAPIFunctions.SelectObject(dest, newDIB)

            ' 拡大縮小のモード設定。
            cAPIFunctions.SetStretchBltMode(dest, cAPIFunctions.HALFTONE)
            ' ブラシの原点を設定する。
            cAPIFunctions.SetBrushOrgEx(dest, 0, 0, 0)

            ' 現在のクリッピング領域を塗りつぶす
            cAPIFunctions.SetRect(RectS, 0, 0, bW, bH)
            FillBrushH = cAPIFunctions.CreateSolidBrush(RGB(255, 255, 255))
            PrevBrushH = cAPIFunctions.SelectObject(dest, FillBrushH)
            cAPIFunctions.FillRect(dest, RectS, FillBrushH)
            cAPIFunctions.SelectObject(dest, PrevBrushH)
            cAPIFunctions.DeleteObject(FillBrushH)


            ReturnValue = cAPIFunctions.BitBlt(dest, 0, 0, bW, bH, NewDC, 0, 0, cAPIFunctions.SRCCOPY)
            cAPIFunctions.SelectObject(dest, DestOldObjectH)
            cAPIFunctions.DeleteDC(dest)
            ' The source DC is restored and deleted before tmphDIBitmap is deleted, so the bitmap
            ' is no longer selected anywhere.
            cAPIFunctions.SelectObject(NewDC, OldObjectH)
            cAPIFunctions.DeleteDC(NewDC)
            PictDC.ReleaseHdc(MasterDest)
            cAPIFunctions.DeleteObject(tmphDIBitmap)

            tmpImage = cDrawPicture.GetBitmapImage(newDIB)
            cAPIFunctions.DeleteObject(newDIB)
            GetTrimPicture = tmpImage
        Else

            PictDC.ReleaseHdc(MasterDest)
            cAPIFunctions.DeleteObject(tmphDIBitmap)
            GetTrimPicture = Nothing
        End If
    End Function
    Public Sub mnuMainPicturePaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMainPicturePaste.Click
        PicturePaste(False)
    End Sub
    ''' <summary>
    ''' Runs only when the clipboard holds at least one format. If the ExMamezu panel was selected,
    ''' text-box mode is switched to move, the selection is cleared and shapes are redrawn before
    ''' the selection moves to PicView.
    ''' </summary>
    Private Sub PasteClipPic()
        Dim ii As Integer
        Dim DispFormat() As Integer
        ReDim DispFormat(2)
        System.Windows.Forms.Application.DoEvents()

        If (CountClipFormats() > 0) Then
            If SelectedPict Is ExMamezuPanel Then
                ChangeTextBoxSelectedModeToMove(True)
                EraseSelectedObjectClass()
                DrawAutoShape()
            End If
            SelectedPict = PicView
            ' YokoText is re-parented to PicView and the pen, brush and font panels are hidden,
            ' matching the new selection.
            YokoText.Parent = PicView
            PanelPenBrushVisibleFalse()
            PanelFontColorVisibleFalse()
            DispFormat(0) = 14
            DispFormat(1) = 2
            DispFormat(2) = 3
            ' The three format IDs are given in priority order. The chosen one goes to
            ' DisplayPicture along with the current scroll offsets.
            ii = GetPriorityClipboardFormat(DispFormat(0), 3)
            DisplayPicture(0, ii, PicView, HScrollValue, VScrollvalue)
        End If

    End Sub
    ''' <summary>
    ''' Gives PicView's offset in its container when PicView is selected, and 0 otherwise.
    ''' YokoTextParentTop below follows the same rule.
    ''' </summary>
    Public Function YokoTextParentLeft() As Integer
        If SelectedPict Is PicView Then
            YokoTextParentLeft = PicView.Left
        Else
            YokoTextParentLeft = 0
        End If

    End Function
    Public Function YokoTextParentTop() As Integer
        If SelectedPict Is PicView Then
            YokoTextParentTop = PicView.Top
        Else
            YokoTextParentTop = 0
        End If

    End Function
    ''' <summary>
    ''' Maps the selection to a drawing target: 0 for PicView or no selection, 1 for anything else,
    ''' such as ExMamezuPanel. DrawAutoShape and DrawAutoShapeEx route on this value.
    ''' </summary>
    Public Function GetSelectedIndex() As Integer
        If (SelectedPict Is Nothing) Then
            Return 0
        ElseIf (SelectedPict Is PicView) Then
            Return 0
        Else
            Return 1
        End If
    End Function
    '------------------------------------------------------------------------------------
    '　関数名：　　DrawAutoShape
    '　機能：　　　オートシェイプオブジェクトを表示
    ' 　引数：　　　None
    ' 　戻り値：　　なし
    '------------------------------------------------------------------------------------
    Public Sub DrawAutoShape(Optional ByVal gPaint As System.Drawing.Graphics = Nothing)
        ' PicView gets the negated scroll values as offsets, so content scrolled by 300 is drawn
        ' 300 pixels further left. ExMamezu gets no offset. gPaint is passed through so a paint
        ' handler can supply its Graphics.
        Select Case GetSelectedIndex()
            Case 0
                DrawPicObject(PicView, 0, -HScrollValue, -VScrollvalue, gPaint)
            Case 1
                DrawPicObject(ExMamezu, 1, 0, 0, gPaint)
        End Select
    End Sub
    ''' <summary>
    ''' Same routing as DrawAutoShape, but the caller gives the origin instead of the scroll values.
    ''' ExMamezu also receives that offset here.
    ''' </summary>
    Private Sub DrawAutoShapeEx(ByVal Xorg As Single, ByVal Yorg As Single)
        If GetSelectedIndex() = 0 Then
            DrawPicObject(PicView, 0, -Xorg, -Yorg, Nothing)
        Else
            DrawPicObject(ExMamezu, 1, -Xorg, -Yorg, Nothing)
        End If

    End Sub

    ''' <summary>
    ''' Hides lblKUHAKU once an auto shape exists on target 0. It shows it only when emPicNum is
    ''' inside PicArray, no bitmap is loaded, that entry is empty and no shape exists.
    ''' </summary>
    Public Sub lblKUHAKUVisibleFalse()
        If lblKUHAKU.Visible Then
            If IsAutoShapeExists(0) Then
                lblKUHAKU.Visible = False
            End If
        End If

        ' The GetUbound check keeps PicArray(emPicNum) from being read past the end of the array.
        If cDrawPicture.GetUbound(cPublicVar.PicArray, 0) >= emPicNum Then
            If hBitmap = 0 And cPublicVar.PicArray(emPicNum) = "" Then
                If Not IsAutoShapeExists(0) Then
                    lblKUHAKU.Visible = True
                End If
            End If

        End If
    End Sub
End Class
End Namespace

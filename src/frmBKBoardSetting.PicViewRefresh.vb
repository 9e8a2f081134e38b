' Draws the preview areas of the board-setting form. PicView shows CommentInfo's photo scaled into
' a layout rectangle, with the board metafile or a dashed placeholder on top at its corner or free
' position. MamezuView shows the mark, painted by DrawMamezu, with the same kind of overlay.
' PicPreView shows the board metafile alone on its style background. All three read shared form
' state (OptPic, PageScale, emBKBoardClipPicObject) and the CommentInfo form, so that state must
' be set before a refresh. ControlSetting builds the seven-row control arrays and attaches their
' handlers, and is meant to run once.
Imports System.Runtime.InteropServices

Namespace FreePhotomasterPro.NET
Partial Friend Class frmBKBoardSetting
    Inherits System.Windows.Forms.Form

    ' %%%2017/1/27
    '-------------------------------<<
    Private Sub PicViewRefresh()
        '====================================================================================================
        '   　機能： 四隅への写真貼り付け時における写真のイメージ領域内表示位置を計算する
        '
        '   引　数：
        '
        '   戻り値： なし
        '----------------------------------------------------------------------------------------------------
        Dim tmBitmap As cPublicVar.BitmapEx
        Dim BmW As Integer
        Dim BmH As Integer    '取得したビットマップのサイズ
        Dim MemoryhDcPic As Integer
        Dim SrchhDc As Integer
        Dim DsthDc As Integer
        Dim retValue As Integer
        Dim retLong As Integer
        Dim ImageGraphics As System.Drawing.Graphics = Nothing
        Dim MamezuGraphics As System.Drawing.Graphics = Nothing
        ' PicRectPictureShow fills these four in the order Top, Left, Height, Width. StretchBlt
        ' and every corner formula below use them as x = ImageDstTop, y = ImageDstHeight, width =
        ' ImageDstLeft and height = ImageDstWidth, so keep that mapping when editing any formula.
        Dim ImageDstLeft As Integer
        Dim ImageDstTop As Integer
        Dim ImageDstWidth As Integer
        Dim ImageDstHeight As Integer
        Dim SrcOrgEx As Integer
        ' FocusPicNum starts at 0, and the clip number is read for it. CheckClipPicIndex then
        ' receives both values, and the option buttons below may still override them.
        Dim FocusPicNum As Integer = 0
        Dim ClipPicNum As Integer = mBKBoard.GetBKBoardClipPicNum(FocusPicNum)
        Call CheckClipPicIndex(FocusPicNum, ClipPicNum)

        ' A zero handle means CommentInfo has no photo, which selects the branch that takes its
        ' size from CommentInfo's view instead of from a bitmap.
        SrcOrgEx = My.Forms.CommentInfo.hBitmap

        Dim fnt As New Font("MS UI Gothic", 9)

        Dim s1 As String = "未追加"
        Dim bbrush As Color = cAlbum2.ToColor(RGB(64, 64, 64)) ' 暗いグレー
        ' This exit comes before the Try, so the font must be disposed here by hand; the pen is
        ' only created after this check.
        If Me.WindowState = FormWindowState.Minimized Then fnt.Dispose() : Exit Sub
        ' A checked OptPic means the photo target (index 0); otherwise the mark target (index 1)
        ' is used. When the focus index disagrees with the option, the clip number is reset to 0,
        ' so a placeholder is drawn rather than a board belonging to the other target. For
        ' example, OptPic checked with FocusPicNum 1 sets both values to 0.
        If OptPic.Checked = True Then
            If FocusPicNum = 1 Then
                ClipPicNum = 0
                FocusPicNum = 0
            End If
        Else
            If FocusPicNum = 0 Then
                ClipPicNum = 0
                FocusPicNum = 1
            End If
        End If

        ' GDI+ multiplies dash lengths by the pen width, so the pattern 2, 2 on a 3-pixel pen
        ' gives 6-pixel dashes and 6-pixel gaps.
        Dim PenS As New Pen(Color.LightGreen, 3)
        PenS.DashStyle = Drawing2D.DashStyle.Custom
        Dim dash() As Single = {2.0F, 2.0F}
        PenS.DashPattern = dash

        ' Every Exit Sub inside this Try still runs the Finally block, so both Graphics objects,
        ' the pen and the font are released on each path.
        Try
        Call PicViewImageClear()
        ' The new bitmap matches the client area and stays as PicView's image after the Graphics
        ' is disposed. PicViewImageClear drops the previous image first.
        PicView.Image = New Bitmap(PicView.ClientRectangle.Width, PicView.ClientRectangle.Height)
        ImageGraphics = Graphics.FromImage(PicView.Image)
        If SrcOrgEx <> Nothing Then
            ' GetHdc locks ImageGraphics until ReleaseHdc, so no GDI+ drawing on it may happen
            ' between the two calls.
            DsthDc = CInt(ImageGraphics.GetHdc)
            SrchhDc = cAPIFunctions.CreateCompatibleDC(DsthDc)
            ' Reads the bitmap header into tmBitmap to get the pixel width and height used as the
            ' source rectangle.
            retLong = cAPIFunctions.GetBitmapObject(SrcOrgEx, Marshal.SizeOf(GetType(cPublicVar.BitmapEx)), tmBitmap)
            BmW = tmBitmap.bmWidth
            BmH = tmBitmap.bmHeight

            ' Fits the BmW by BmH photo into the client area at PageScale and returns the
            ' destination through the four ImageDst variables.
            Call cPictureShow.PicRectPictureShow(ImageDstTop, ImageDstLeft, ImageDstHeight, ImageDstWidth, BmW, BmH, PicView.ClientRectangle.Height, PicView.ClientRectangle.Width, PageScale)

            ' The previously selected object is kept so it can be put back before the memory DC is
            ' deleted.
            MemoryhDcPic = cAPIFunctions.SelectObject(SrchhDc, SrcOrgEx)
            ' Mode 4 is HALFTONE in Win32, which averages pixels when shrinking. That mode needs
            ' the brush origin reset afterwards, hence SetBrushOrgEx. The previous mode is
            ' restored once the copy is done.
            retValue = cAPIFunctions.SetStretchBltMode(DsthDc, 4)
            cAPIFunctions.SetBrushOrgEx(DsthDc, 0, 0, Nothing)
            ' The whole source bitmap, from 0,0 to BmW,BmH, is scaled into the destination
            ' rectangle in a single copy.
            retLong = cAPIFunctions.StretchBlt(DsthDc, ImageDstTop, ImageDstHeight, ImageDstLeft, ImageDstWidth, SrchhDc, 0, 0, BmW, BmH, cAPIFunctions.SRCCOPY)
            cAPIFunctions.SetStretchBltMode(DsthDc, retValue)
            ' Cleanup runs in reverse order, and the HDC is released last so ImageGraphics can
            ' draw the board with GDI+ below.
            cAPIFunctions.SelectObject(SrchhDc, MemoryhDcPic)
            cAPIFunctions.DeleteDC(SrchhDc)
            ImageGraphics.ReleaseHdc(DsthDc)
        Else
            ' With no photo, CommentInfo's view size is used as the source size, so the layout
            ' rectangle and every board position derived from it follow that view's proportions.
            BmW = My.Forms.CommentInfo.PicView.ClientRectangle.Width
            BmH = My.Forms.CommentInfo.PicView.ClientRectangle.Height
            Call cPictureShow.PicRectPictureShow(ImageDstTop, ImageDstLeft, ImageDstHeight, ImageDstWidth, BmW, BmH, PicView.ClientRectangle.Height, PicView.ClientRectangle.Width, PageScale)
        End If

        ' The mark view is rebuilt on every call. When DrawMamezu draws a mark, its white surface
        ' covers the whole view, so the gray background stays visible only when DrawMamezu returns
        ' False.
        Call MamezuViewImageClear()
        MamezuView.Image = New Bitmap(MamezuView.ClientRectangle.Width, MamezuView.ClientRectangle.Height)
        MamezuGraphics = Graphics.FromImage(MamezuView.Image)
        MamezuGraphics.Clear(cAlbum2.ToColor(RGB(192, 192, 192))) ' グレーの背景
        Call DrawMamezu(MamezuGraphics)

        ' For the photo target the board goes onto PicView; the mark target draws only into
        ' MamezuView.
        If OptPic.Checked Then          ' 写真がフォーカスされていれば
            If ClipPicNum > 0 Then      ' BKBoardClipの対象写真があれば
                ' A missing clip object ends the refresh, leaving PicView with the photo only and
                ' MamezuView with the mark only.
                If emBKBoardClipPicObject Is Nothing Then Exit Sub
                With emBKBoardClipPicObject.m_cBKBoard
                    If emBKBoardClipPicObject.m_cBKBoard Is Nothing Then Exit Sub
                    Dim FreeMetaFile As System.Drawing.Imaging.Metafile = mBKBoard.MakeMetaBKBoard(FocusPicNum, emBKBoardClipPicObject.m_cBKBoard, Nothing, True)
                    If FreeMetaFile IsNot Nothing Then
                        ' The metafile size is scaled with the photo. For example, a 120 by 80
                        ' metafile at PageScale 0.5 becomes 60 by 40.
                        Dim BKBoardWidth As Single = FreeMetaFile.Width * PageScale
                        Dim BKBoardHeight As Single = FreeMetaFile.Height * PageScale
                        Dim BKBoardX1 As Single
                        Dim BKBoardX2 As Single
                        Dim BKBoardY1 As Single
                        Dim BKBoardY2 As Single
                        If emBKBoardClipPicObject.m_cBKBoard Is Nothing Then Exit Sub
                        With emBKBoardClipPicObject.m_cBKBoard
                            ' Each corner case moves inward from two edges of the photo rectangle
                            ' by the offset term LocationOffset × CMillToPixelX × PageScale.
                            ' Example for RightBottom: x 10, width 200, y 20, height 150, offset
                            ' term 8 and a 60 by 40 board give X2 = 202, X1 = 142, Y2 = 162 and Y1
                            ' = 122. A LocationIndex matching no case leaves all four values at 0,
                            ' which is an empty rectangle.
                            Select Case .LocationIndex
                                Case mBKBoard.EnumLocationIndex.MM_RightBottom
                                    BKBoardX1 = (ImageDstTop + ImageDstLeft) - (.LocationOffset * cPublicVar.CMillToPixelX * PageScale) - BKBoardWidth
                                    BKBoardX2 = (ImageDstTop + ImageDstLeft) - (.LocationOffset * cPublicVar.CMillToPixelX * PageScale)
                                    BKBoardY1 = (ImageDstHeight + ImageDstWidth) - (.LocationOffset * cPublicVar.CMillToPixelX * PageScale) - BKBoardHeight
                                    BKBoardY2 = (ImageDstHeight + ImageDstWidth) - (.LocationOffset * cPublicVar.CMillToPixelX * PageScale)
                                Case mBKBoard.EnumLocationIndex.MM_RightTop
                                    BKBoardX1 = (ImageDstTop + ImageDstLeft) - (.LocationOffset * cPublicVar.CMillToPixelX * PageScale) - BKBoardWidth
                                    BKBoardX2 = (ImageDstTop + ImageDstLeft) - (.LocationOffset * cPublicVar.CMillToPixelX * PageScale)
                                    BKBoardY1 = ImageDstHeight + (.LocationOffset * cPublicVar.CMillToPixelX * PageScale)
                                    BKBoardY2 = ImageDstHeight + (.LocationOffset * cPublicVar.CMillToPixelX * PageScale) + BKBoardHeight
                                Case mBKBoard.EnumLocationIndex.MM_LeftBottom
                                    BKBoardX1 = ImageDstTop + (.LocationOffset * cPublicVar.CMillToPixelX * PageScale)
                                    BKBoardX2 = ImageDstTop + (.LocationOffset * cPublicVar.CMillToPixelX * PageScale) + BKBoardWidth
                                    BKBoardY1 = (ImageDstHeight + ImageDstWidth) - (.LocationOffset * cPublicVar.CMillToPixelX * PageScale) - BKBoardHeight
                                    BKBoardY2 = (ImageDstHeight + ImageDstWidth) - (.LocationOffset * cPublicVar.CMillToPixelX * PageScale)
                                Case mBKBoard.EnumLocationIndex.MM_LeftTop
                                    BKBoardX1 = ImageDstTop + (.LocationOffset * cPublicVar.CMillToPixelX * PageScale)
                                    BKBoardX2 = ImageDstTop + (.LocationOffset * cPublicVar.CMillToPixelX * PageScale) + BKBoardWidth
                                    BKBoardY1 = ImageDstHeight + (.LocationOffset * cPublicVar.CMillToPixelX * PageScale)
                                    BKBoardY2 = ImageDstHeight + (.LocationOffset * cPublicVar.CMillToPixelX * PageScale) + BKBoardHeight
                                Case mBKBoard.EnumLocationIndex.MM_FreeLocation
                                    If ClipPicNum > 0 Then
                                        ' Free placement needs the clip's stored page position, so
                                        ' the clip object is looked up by target and clip number.
                                        Dim BKBoardClipPicObject As cClipPic = CType(mObjectCommon.GetObjectClass(FocusPicNum, mObjectCommon.EnumObjectSelect.mm_ClipPic, ClipPicNum), cClipPic)

                                        If BKBoardClipPicObject IsNot Nothing Then
                                            ' The location stored on this looked-up clip decides
                                            ' the mode; any other location centres the board
                                            ' instead.
                                            If BKBoardClipPicObject.m_cBKBoard.LocationIndex = mBKBoard.EnumLocationIndex.MM_FreeLocation Then
                                                ' The width and height variables take the unscaled
                                                ' board size, and PageScale is applied only when X2
                                                ' and Y2 are derived.
                                                Dim Rect As System.Drawing.SizeF = mBKBoard.GetBKBoardRectF(emBKBoardClipPicObject.m_cBKBoard, Nothing)
                                                BKBoardWidth = Rect.Width
                                                BKBoardHeight = Rect.Height
                                                Dim emPicLayoutRect As cAPIFunctions.RECTEx
                                                ' The origin is CommentInfo's photo layout: the
                                                ' stored m_PicRect when a photo exists, otherwise
                                                ' the whole virtual album area starting at 0,0.
                                                If My.Forms.CommentInfo.hBitmap <> Nothing Then
                                                    Call cAPIFunctions.CopyRect(emPicLayoutRect, cPublicVar.m_PicRect)
                                                Else
                                                    Call cAPIFunctions.SetRect(emPicLayoutRect, 0, 0, My.Forms.CommentInfo.VirtualAlbumWidth, My.Forms.CommentInfo.VirtualAlbumHeight)
                                                End If
                                                Dim PageScaleInCommentInfo As Single = My.Forms.CommentInfo.GetPageScale(My.Forms.CommentInfo.PicView)
                                                ' PX1 and PY1 are in CommentInfo page units.
                                                ' Subtracting the layout origin, divided by
                                                ' CommentInfo's own page scale, gives the offset
                                                ' from the photo's corner, which is then rescaled by
                                                ' this form's PageScale. Example: PX1 100, layout
                                                ' left 40 at scale 0.5 gives 100 − 80 = 20; at
                                                ' PageScale 0.4 with ImageDstTop 10, X1 is 18.
                                                BKBoardX1 = ImageDstTop + ((BKBoardClipPicObject.PX1 - (emPicLayoutRect.intLeft / PageScaleInCommentInfo)) * PageScale)
                                                BKBoardX2 = BKBoardX1 + Rect.Width * PageScale
                                                BKBoardY1 = ImageDstHeight + ((BKBoardClipPicObject.PY1 - (emPicLayoutRect.intTop / PageScaleInCommentInfo)) * PageScale)
                                                BKBoardY2 = BKBoardY1 + Rect.Height * PageScale
                                            Else
                                                ' The board is centred on the photo. For example, a
                                                ' 200-pixel-wide photo and a 60-pixel-wide board put
                                                ' X1 at ImageDstTop + 70.
                                                BKBoardX1 = ImageDstTop + (ImageDstLeft - BKBoardWidth) / 2
                                                BKBoardX2 = BKBoardX1 + BKBoardWidth
                                                BKBoardY1 = ImageDstHeight + (ImageDstWidth - BKBoardHeight) / 2
                                                BKBoardY2 = BKBoardY1 + BKBoardHeight
                                            End If
                                        Else
                                            BKBoardX1 = ImageDstTop + (ImageDstLeft - BKBoardWidth) / 2
                                            BKBoardX2 = BKBoardX1 + BKBoardWidth
                                            BKBoardY1 = ImageDstHeight + (ImageDstWidth - BKBoardHeight) / 2
                                            BKBoardY2 = BKBoardY1 + BKBoardHeight
                                        End If
                                    End If
                            End Select
                        End With
                        ' The quality modes are set after the HDC was released and govern how the
                        ' metafile is scaled and anti-aliased.
                        ImageGraphics.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
                        ImageGraphics.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
                        ImageGraphics.PixelOffsetMode = Drawing2D.PixelOffsetMode.HighQuality
                        ImageGraphics.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAliasGridFit
                        ImageGraphics.CompositingQuality = System.Drawing.Drawing2D.CompositingQuality.HighQuality
                        ' The metafile is stretched to the computed rectangle, so its drawn
                        ' proportions follow the rectangle rather than the metafile's own size.
                        ImageGraphics.DrawImage(FreeMetaFile, New RectangleF(BKBoardX1, BKBoardY1, BKBoardX2 - BKBoardX1, BKBoardY2 - BKBoardY1))
                        FreeMetaFile.Dispose()
                    End If
                End With
            Else
                ' When no clip exists, a dashed outline with the s1 label shows where a board
                ' would go, sized from the board settings.
                If emBKBoardClipPicObject Is Nothing Then Exit Sub
                With emBKBoardClipPicObject.m_cBKBoard
                    If emBKBoardClipPicObject.m_cBKBoard Is Nothing Then Exit Sub
                    ' No metafile exists yet, so the outline takes its size from the configured
                    ' board rectangle scaled by PageScale.
                    Dim Rect As Size = mBKBoard.GetBKBoardRectF(emBKBoardClipPicObject.m_cBKBoard, Nothing)
                    Dim FreeWidth As Single = Rect.Width * PageScale
                    Dim FreeHeight As Single = Rect.Height * PageScale
                    Dim FreeX1 As Single
                    Dim FreeX2 As Single
                    Dim FreeY1 As Single
                    Dim FreeY2 As Single
                    With emBKBoardClipPicObject.m_cBKBoard
                        Select Case .LocationIndex
                            ' The corner formulas match the metafile branch, and the same offset
                            ' term applies.
                            Case mBKBoard.EnumLocationIndex.MM_RightBottom
                                FreeX1 = ImageDstTop + ImageDstLeft - (.LocationOffset * cPublicVar.CMillToPixelX * PageScale) - FreeWidth
                                FreeX2 = ImageDstTop + ImageDstLeft - (.LocationOffset * cPublicVar.CMillToPixelX * PageScale)
                                FreeY1 = ImageDstHeight + ImageDstWidth - (.LocationOffset * cPublicVar.CMillToPixelX * PageScale) - FreeHeight
                                FreeY2 = ImageDstHeight + ImageDstWidth - (.LocationOffset * cPublicVar.CMillToPixelX * PageScale)
                            Case mBKBoard.EnumLocationIndex.MM_RightTop
                                FreeX1 = ImageDstTop + ImageDstLeft - (.LocationOffset * cPublicVar.CMillToPixelX * PageScale) - FreeWidth
                                FreeX2 = ImageDstTop + ImageDstLeft - (.LocationOffset * cPublicVar.CMillToPixelX * PageScale)
                                FreeY1 = ImageDstHeight + (.LocationOffset * cPublicVar.CMillToPixelX * PageScale)
                                FreeY2 = ImageDstHeight + (.LocationOffset * cPublicVar.CMillToPixelX * PageScale) + FreeHeight
                            Case mBKBoard.EnumLocationIndex.MM_LeftBottom
                                FreeX1 = ImageDstTop + (.LocationOffset * cPublicVar.CMillToPixelX * PageScale)
                                FreeX2 = ImageDstTop + (.LocationOffset * cPublicVar.CMillToPixelX * PageScale) + FreeWidth
                                FreeY1 = ImageDstHeight + ImageDstWidth - (.LocationOffset * cPublicVar.CMillToPixelX * PageScale) - FreeHeight
                                FreeY2 = ImageDstHeight + ImageDstWidth - (.LocationOffset * cPublicVar.CMillToPixelX * PageScale)
                            Case mBKBoard.EnumLocationIndex.MM_LeftTop
                                FreeX1 = ImageDstTop + (.LocationOffset * cPublicVar.CMillToPixelX * PageScale)
                                FreeX2 = ImageDstTop + (.LocationOffset * cPublicVar.CMillToPixelX * PageScale) + FreeWidth
                                FreeY1 = ImageDstHeight + (.LocationOffset * cPublicVar.CMillToPixelX * PageScale)
                                FreeY2 = ImageDstHeight + (.LocationOffset * cPublicVar.CMillToPixelX * PageScale) + FreeHeight
                            ' In this placeholder branch, free location is always centred, because
                            ' there is no stored clip position to use.
                            Case mBKBoard.EnumLocationIndex.MM_FreeLocation
                                FreeX1 = ImageDstTop + (ImageDstLeft - FreeWidth) / 2
                                FreeX2 = FreeX1 + FreeWidth
                                FreeY1 = ImageDstHeight + (ImageDstWidth - FreeHeight) / 2
                                FreeY2 = FreeY1 + FreeHeight
                        End Select
                    End With
                    ImageGraphics.DrawRectangle(PenS, FreeX1, FreeY1, FreeX2 - FreeX1, FreeY2 - FreeY1)
                    PenS.Dispose()
                    ' The label's size is measured, and the label is centred in the outline. Its
                    ' dark box is filled before the white text so the text stays readable over the
                    ' photo.
                    Dim s2 As SizeF = ImageGraphics.MeasureString(s1, fnt)
                    Dim szRect As New RectangleF(FreeX1 + (FreeX2 - FreeX1 - s2.Width) / 2, FreeY1 + (FreeY2 - FreeY1 - s2.Height) / 2, s2.Width, s2.Height)
                    Using bg As New SolidBrush(bbrush), fg As New SolidBrush(Color.White)
                        ImageGraphics.FillRectangle(bg, szRect) ' 文字列の背景を描く
                        ImageGraphics.DrawString(s1, fnt, fg, szRect.X, szRect.Y)
                    End Using
                End With
            End If
        Else                            ' 目印がフォーカスされていれば
            ' For the mark target, an existing mark ends the refresh here, so MamezuView keeps
            ' only what DrawMamezu painted and gets no board or placeholder on top.
            If MamezuExists() Then Exit Sub
            If ClipPicNum > 0 Then      ' BKBoardCLip対象写真があれば
                If emBKBoardClipPicObject Is Nothing Then Exit Sub
                With emBKBoardClipPicObject.m_cBKBoard
                    If emBKBoardClipPicObject.m_cBKBoard Is Nothing Then Exit Sub
                    Dim FreeMetaFile As System.Drawing.Imaging.Metafile = mBKBoard.MakeMetaBKBoard(FocusPicNum, emBKBoardClipPicObject.m_cBKBoard, Nothing, True)
                    If FreeMetaFile IsNot Nothing Then
                        MamezuGraphics.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
                        MamezuGraphics.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
                        MamezuGraphics.PixelOffsetMode = Drawing2D.PixelOffsetMode.HighQuality
                        MamezuGraphics.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAliasGridFit
                        MamezuGraphics.CompositingQuality = System.Drawing.Drawing2D.CompositingQuality.HighQuality
                        ' The board metafile is stretched over the whole mark view regardless of
                        ' its proportions and covers anything drawn there earlier.
                        MamezuGraphics.DrawImage(FreeMetaFile, New RectangleF(0, 0, MamezuView.ClientRectangle.Width, MamezuView.ClientRectangle.Height))
                        FreeMetaFile.Dispose()
                    End If
                End With
            Else
                ' The outline is inset 2 pixels on each side and shrunk by 4 in each dimension.
                ' The 3-pixel stroke extends 1.5 pixels to either side of the path, so it stays
                ' inside the bitmap.
                MamezuGraphics.DrawRectangle(PenS, 2, 2, MamezuView.ClientRectangle.Width - 4, MamezuView.ClientRectangle.Height - 4)
                PenS.Dispose()
                Dim s2 As SizeF = MamezuGraphics.MeasureString(s1, fnt)
                Dim szRect As New RectangleF((MamezuView.ClientRectangle.Width - s2.Width) / 2, (MamezuView.ClientRectangle.Height - s2.Height) / 2, s2.Width, s2.Height)
                Using bg As New SolidBrush(bbrush), fg As New SolidBrush(Color.White)
                    MamezuGraphics.FillRectangle(bg, szRect) ' 文字列の背景を描く
                    MamezuGraphics.DrawString(s1, fnt, fg, szRect.X, szRect.Y)
                End Using
            End If
        End If
        Finally
            ' Only the Graphics objects are disposed; the bitmaps they drew on remain the views'
            ' images until the next clear.
            If ImageGraphics IsNot Nothing Then ImageGraphics.Dispose()
            If MamezuGraphics IsNot Nothing Then MamezuGraphics.Dispose()
            PenS.Dispose()
            fnt.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' Returns True only when CommentInfo holds a non-zero handle for the current mark type. A
    ''' vector mark must also have no entry equal to the fixed .emf name in emMamezuPicArray. Both
    ''' DrawMamezu and the mark branch of PicViewRefresh depend on this result.
    ''' </summary>
    Private Function MamezuExists() As Boolean
        Dim mamezu_ex As Boolean = False
        If My.Forms.CommentInfo.IsMamezuFileType = cAlbumMamezuArray.MamezuFileType.MM_MamezuBitmap Then
            ' 目印ビットマップであると仮定する
            If My.Forms.CommentInfo.hMamezuBitmap <> Nothing Then
                mamezu_ex = True
            End If
        Else
            ' 目印ベクトルデータであると仮定する
            If My.Forms.CommentInfo.hMamezuEMF <> Nothing Then
                ' IndexOf returns −1 when the name is absent, and only then does the vector mark
                ' count as present.
                If My.Forms.CommentInfo.emMamezuPicArray.IndexOf("Photomas電子黒板.emf") = -1 Then
                    mamezu_ex = True
                End If
            End If
        End If
        Return mamezu_ex
    End Function
    ''' <summary>
    ''' Every path releases the HDC taken from g before it returns. Once the bitmap or vector path
    ''' starts, the result is True even if the DIB could not be created.
    ''' </summary>
    Private Function DrawMamezu(ByVal g As System.Drawing.Graphics) As Boolean
        '-------------------------------------------------------------------------------------
        '　処理概要：目印位置にビットマップで保存された目印を描画する
        '    戻値：  True=成功、False=失敗
        '-------------------------------------------------------------------------------------
        Dim hMamezuMemDC As Integer
        Dim mamezu_w As Integer
        Dim mamezu_h As Integer
        Dim w As Integer
        Dim h As Integer
        Dim scrnDC As Integer
        Dim bmi = New cPublicVar.BITMAPINFO
        Dim hDIB As Integer
        Dim hMemDC As Integer
        Dim hOldBitmap As Integer
        Dim BrushID As Integer
        Dim OldBrushID As Integer
        Dim CopyRect As cAPIFunctions.RECTEx
        Dim ew As Integer
        Dim eh As Integer
        Dim x As Integer
        Dim y As Integer

        Dim hMamezuOldBitmap As Integer
        Dim pvBits As Integer
        Dim pvDestRect As cAPIFunctions.RECTEx

        ' The HDC is taken first, so each early return below must release it before leaving.
        scrnDC = CInt(g.GetHdc)
        ' 入力データが空であればメタファイルを書き込まない
        If MamezuExists() = False Then
            g.ReleaseHdc(scrnDC)
            Return False
        End If

        ew = MamezuView.ClientRectangle.Width
        eh = MamezuView.ClientRectangle.Height

        ' 目印のサイズを求める
        My.Forms.CommentInfo.GetMamezuPicSizeLong(mamezu_w, mamezu_h)
        ' If the mark reports a zero width or height, nothing is drawn and False is returned.
        If mamezu_w = 0 Or mamezu_h = 0 Then
            g.ReleaseHdc(scrnDC)
            Return False
        End If

        'target rect の計算
        If My.Forms.CommentInfo.emMamezuSizeArray = CommentInfo.EnumMamezuSize.MM_Large Then
            w = ew                          ' ユーザエリアの幅
            h = eh                         ' ユーザエリアの高さ
            x = 0
            y = 0
        ElseIf My.Forms.CommentInfo.emMamezuSizeArray = CommentInfo.EnumMamezuSize.MM_Medium Then
            w = CInt(0.8 * ew)
            h = CInt(0.8 * eh)
            x = CInt((ew - w) / 2)
            y = CInt((eh - h) / 2)
        ElseIf My.Forms.CommentInfo.emMamezuSizeArray = CommentInfo.EnumMamezuSize.MM_Small Then
            w = CInt(0.6 * ew)
            h = CInt(0.6 * eh)
            x = CInt((ew - w) / 2)
            y = CInt((eh - h) / 2)
        End If
        'dst mamezu rect の計算
        Dim dx As Integer
        Dim dy As Integer
        Dim dw As Integer
        Dim dh As Integer
        Dim retValue As Integer

        'bmi の設定
        bmi.Initialize()
        ' The 24-bit, uncompressed (BI_RGB) surface covers the whole view, ew by eh. A positive
        ' biHeight makes it a bottom-up DIB.
        bmi.bmiHeader.biSize = Runtime.InteropServices.Marshal.SizeOf(bmi.bmiHeader)
        bmi.bmiHeader.biBitCount = 24
        bmi.bmiHeader.biHeight = eh
        bmi.bmiHeader.biWidth = ew
        bmi.bmiHeader.biPlanes = 1
        bmi.bmiHeader.biCompression = 0
        If My.Forms.CommentInfo.IsMamezuFileType = cAlbumMamezuArray.MamezuFileType.MM_MamezuBitmap Then
            ' 目印がビットマップであると仮定する
            If My.Forms.CommentInfo.hMamezuBitmap = Nothing Then
                g.ReleaseHdc(scrnDC)
                Return False
            End If
            'target rect の計算
            Call cPictureShow.GetMamezuRect(dx, dw, dy, dh, mamezu_w, mamezu_h, h, w)
            'source device context の生成
            hMamezuMemDC = cAPIFunctions.CreateCompatibleDC(scrnDC)
            'target dib の生成
            hMamezuOldBitmap = cAPIFunctions.SelectObject(hMamezuMemDC, My.Forms.CommentInfo.hMamezuBitmap)
            ' The surface is created compatible with g's DC. If creation fails, nothing is drawn,
            ' but the source DC is still cleaned up.
            hDIB = cAPIFunctions.CreateDIBSection(New IntPtr(scrnDC), bmi, 0, pvBits, Nothing, Nothing)
            If hDIB <> Nothing Then
                'dib target device context の生成
                hMemDC = cAPIFunctions.CreateCompatibleDC(scrnDC)
                hOldBitmap = cAPIFunctions.SelectObject(hMemDC, hDIB)
                'rect の設定
                Call cAPIFunctions.SetRect(pvDestRect, 0, 0, ew, eh)
                '背景色の生成
                BrushID = cAPIFunctions.CreateSolidBrush(RGB(255, 255, 255))
                OldBrushID = cAPIFunctions.SelectObject(hMemDC, BrushID)
                cAPIFunctions.FillRect(New IntPtr(hMemDC), pvDestRect, BrushID)
                cAPIFunctions.SelectObject(hMemDC, OldBrushID)
                cAPIFunctions.DeleteObject(BrushID)
                cAPIFunctions.SetStretchBltMode(hMemDC, 4)
                cAPIFunctions.SetBrushOrgEx(hMemDC, 0, 0, Nothing)
                'target dib への写真のコピー
                retValue = cAPIFunctions.StretchBlt(hMemDC, x + dx, y + dy, dw, dh, hMamezuMemDC, 0, 0, mamezu_w, mamezu_h, cAPIFunctions.SRCCOPY)
                'hdcへの描画
                retValue = cAPIFunctions.BitBlt(scrnDC, 0, 0, ew, eh, hMemDC, 0, 0, cAPIFunctions.SRCCOPY)

                'dib target device context の後処理
                cAPIFunctions.SelectObject(hMemDC, hOldBitmap)
                cAPIFunctions.DeleteDC(hMemDC)
                cAPIFunctions.DeleteObject(hDIB)
            End If
            'source device context の後処理
            cAPIFunctions.SelectObject(hMamezuMemDC, hMamezuOldBitmap)
            cAPIFunctions.DeleteDC(hMamezuMemDC)

            g.ReleaseHdc(scrnDC)
            Return True
        End If

        ' 目印はベクトルデータであると仮定する
        If My.Forms.CommentInfo.hMamezuEMF = Nothing Then
            g.ReleaseHdc(scrnDC)
            Return False
        End If
        'target rect の計算
        Call cPictureShow.GetMamezuRect(dx, dw, dy, dh, mamezu_w, mamezu_h, h, w)

        'target dib の生成
        hDIB = cAPIFunctions.CreateDIBSection(New IntPtr(scrnDC), bmi, 0, pvBits, Nothing, Nothing)
        If hDIB <> 0 Then
            'dib target device context の生成
            hMemDC = cAPIFunctions.CreateCompatibleDC(scrnDC)
            hOldBitmap = cAPIFunctions.SelectObject(hMemDC, hDIB)
            'rect の設定
            Call cAPIFunctions.SetRect(pvDestRect, 0, 0, ew, eh)
            '背景色の生成
            BrushID = cAPIFunctions.CreateSolidBrush(RGB(255, 255, 255))
            OldBrushID = cAPIFunctions.SelectObject(hMemDC, BrushID)
            cAPIFunctions.FillRect(New IntPtr(hMemDC), pvDestRect, BrushID)
            cAPIFunctions.SelectObject(hMemDC, OldBrushID)
            cAPIFunctions.DeleteObject(BrushID)
            'target dib への写真のコピー
            cAPIFunctions.SetRect(CopyRect, x + dx, y + dy, (x + dx) + dw, (y + dy) + dh)
            mClipBoard.ClipPlayEnhMetaFile(hMemDC, My.Forms.CommentInfo.hMamezuEMF, CopyRect)
            'hdcへの描画
            retValue = cAPIFunctions.BitBlt(scrnDC, 0, 0, ew, eh, hMemDC, 0, 0, cAPIFunctions.SRCCOPY)
            'dib target device context の後処理
            cAPIFunctions.SelectObject(hMemDC, hOldBitmap)
            cAPIFunctions.DeleteDC(hMemDC)
            cAPIFunctions.DeleteObject(hDIB)
        End If
        g.ReleaseHdc(scrnDC)
        Return True
    End Function

    ''' <summary>
    ''' The old image is disposed before it is dropped, so its memory is freed at once.
    ''' </summary>
    Private Sub PicPreviewImageClear()
        If PicPreView.Image IsNot Nothing Then
            PicPreView.Image.Dispose()
            PicPreView.Image = Nothing
        End If
    End Sub

    Private Sub PicPreviewRefresh()
        If Me.WindowState = FormWindowState.Minimized Then Exit Sub
        ' Any exception is swallowed by the empty Catch, leaving the preview cleared or only
        ' partly drawn.
        Try
            Call PicPreviewImageClear()
            ' This exit happens after the clear, so a missing clip object leaves an empty preview.
            If emBKBoardClipPicObject Is Nothing Then Exit Sub

            With emBKBoardClipPicObject.m_cBKBoard
                Dim FreeMetaFile As System.Drawing.Imaging.Metafile
                Dim picNumber As Integer
                If OptPic.Checked Then
                    picNumber = 0
                Else
                    picNumber = 1
                End If
                ' Unlike PicViewRefresh, this call passes FlagFocusArray, and the target index
                ' comes only from OptPic.
                FreeMetaFile = mBKBoard.MakeMetaBKBoard(picNumber, emBKBoardClipPicObject.m_cBKBoard, FlagFocusArray, True)
                If FreeMetaFile IsNot Nothing Then
                    ' The bitmap is assigned to the preview before drawing starts, so it is shown
                    ' even if drawing fails part way.
                    Dim bitmap As New Bitmap(PicPreView.Width, PicPreView.Height)
                    PicPreView.Image = bitmap
                    Dim g As Graphics = Graphics.FromImage(bitmap)
                    g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
                    g.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
                    g.PixelOffsetMode = Drawing2D.PixelOffsetMode.HighQuality
                    g.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAliasGridFit
                    g.CompositingQuality = System.Drawing.Drawing2D.CompositingQuality.HighQuality
                    ' A back colour index of −1 selects the transparency background image; any
                    ' other index is turned into a colour through retColor and fills the bitmap.
                    If mBKBoard.m_BKBoardStyleInfo(mBKBoard.m_BKBoardStyleIndex).tmBKBoardStyle.tmBackColorIndex = -1 Then
                        g.DrawImage(My.Resources.透明用背景, 0, 0, PicPreView.ClientRectangle.Width, PicPreView.ClientRectangle.Height)
                    Else
                        g.Clear(cAlbum2.ToColor(mObjectDraw.retColor(mBKBoard.m_BKBoardStyleInfo(mBKBoard.m_BKBoardStyleIndex).tmBKBoardStyle.tmBackColorIndex)))
                    End If
                    ' The metafile is stretched over the whole client area on top of that
                    ' background.
                    g.DrawImage(FreeMetaFile, 0, 0, PicPreView.ClientRectangle.Width, PicPreView.ClientRectangle.Height)
                    FreeMetaFile.Dispose()
                    g.Dispose()
                End If
            End With
        Catch
        End Try
    End Sub
    'ADD----------------------------------<<
    Private Sub ControlSetting()
        ' AddHandler does not check for duplicates, so this method must run only once per form
        ' instance; a second call would make every event run its handler twice.
        Dim i As Integer
        ' Both flags stay True through all the control changes below and return to False only at
        ' the end of the method.
        FlagCombo = True
        FlagText = True
        ' Array slots 0 to 6 hold the designer controls with suffixes 0 to 6, and the loop below
        ' needs all seven slots filled.
        ComboItem1(0) = ComboItem10
        ComboItem1(1) = ComboItem11
        ComboItem1(2) = ComboItem12
        ComboItem1(3) = ComboItem13
        ComboItem1(4) = ComboItem14
        ComboItem1(5) = ComboItem15
        ComboItem1(6) = ComboItem16
        '　%%%ADD　2014/12/25------------------------------------------------↓ここから
        ComboItem2(0) = ComboItem20
        ComboItem2(1) = ComboItem21
        ComboItem2(2) = ComboItem22
        ComboItem2(3) = ComboItem23
        ComboItem2(4) = ComboItem24
        ComboItem2(5) = ComboItem25
        ComboItem2(6) = ComboItem26
        '--------------------------------------------------------------------------
        TextItem1(0) = TextItem10
        TextItem1(1) = TextItem11
        TextItem1(2) = TextItem12
        TextItem1(3) = TextItem13
        TextItem1(4) = TextItem14
        TextItem1(5) = TextItem15
        TextItem1(6) = TextItem16

        '　%%%ADD　2014/12/25------------------------------------------------↓ここから
        TextItem2(0) = TextItem20
        TextItem2(1) = TextItem21
        TextItem2(2) = TextItem22
        TextItem2(3) = TextItem23
        TextItem2(4) = TextItem24
        TextItem2(5) = TextItem25
        TextItem2(6) = TextItem26

        ' Each of the seven rows gets the same treatment: index tag, handlers, empty text and
        ' hidden state.
        For i = 0 To 6
            ' The Tag carries the row index, so a shared handler can tell which row raised the
            ' event.
            ComboItem1(i).Tag = i
            AddHandler ComboItem1(i).SelectedIndexChanged, AddressOf ComboItem1_SelectedIndexChanged
            AddHandler ComboItem1(i).TextChanged, AddressOf ComboItem1_TextChanged
            '　%%%ADD　2014/12/25-----------------------------------------------------↓ここから
            ComboItem2(i).Tag = i
            AddHandler ComboItem2(i).SelectedIndexChanged, AddressOf ComboItem2_SelectedIndexChanged
            AddHandler ComboItem2(i).TextChanged, AddressOf ComboItem2_TextChanged
            '----------------------------------------------------------------------------------------
            TextItem1(i).Text = String.Empty
            TextItem1(i).Tag = i
            AddHandler TextItem1(i).TextChanged, AddressOf TextItem1_TextChanged
            AddHandler TextItem1(i).GotFocus, AddressOf TextItem1_GotFocus
            AddHandler TextItem1(i).LostFocus, AddressOf TextItem1_LostFocus
            AddHandler TextItem1(i).KeyDown, AddressOf TextItem1_KeyDown
            AddHandler TextItem1(i).KeyPress, AddressOf TextItem1_KeyPress
            '　%%%ADD　2014/12/25------------------------------------------------------↓ここから
            TextItem2(i).Text = String.Empty
            TextItem2(i).Tag = i
            AddHandler TextItem2(i).TextChanged, AddressOf TextItem2_TextChanged
            AddHandler TextItem2(i).GotFocus, AddressOf TextItem2_GotFocus
            AddHandler TextItem2(i).LostFocus, AddressOf TextItem2_LostFocus
            AddHandler TextItem2(i).KeyDown, AddressOf TextItem2_KeyDown
            AddHandler TextItem2(i).KeyPress, AddressOf TextItem2_KeyPress
            '----------------------------------------------------------------------------------------
            ComboItem1(i).Visible = False
            '　%%%ADD　2014/12/25------------------------------------------------------↓ここから
            ComboItem2(i).Visible = False
            '---------------------------------------------------------------------------------
            TextItem1(i).Visible = False
            '　%%%ADD　2014/12/25-----------------------------------------------------↓ここから
            TextItem2(i).Visible = False
            '----------------------------------------------------------------------------------------
        Next
        ' FreeText is centred horizontally within GroupBox3's client width, and Label2 is aligned
        ' to its left edge 3 pixels above it.
        FreeText.Text = String.Empty
        FreeText.Location = New Point(CInt((GroupBox3.ClientRectangle.Width - FreeText.Width) / 2), FreeText.Top)
        Label2.Left = FreeText.Left
        Label2.Top = FreeText.Top - Label2.Height - 3
        With ComboBKWidth
            .Items.Clear()
            .BeginUpdate()
            '　%%%MOD　2015/02/02-----------------------------------------------------------
            For i = 30 To 80 Step 5
                .Items.Add(i.ToString)
            Next
            .EndUpdate()
        End With
        With ComboBKLocation
            .Items.Clear()
            ' The locations are listed in the same order as the cases in PicViewRefresh:
            ' right-bottom, right-top, left-bottom, left-top, then free position.
            .Items.Add("右下隅")
            .Items.Add("右上隅")
            .Items.Add("左下隅")
            .Items.Add("左上隅")
            .Items.Add("自由位置")
        End With
        With ComboBKOffset
            .Items.Clear()
            .BeginUpdate()
            ' The loop adds eleven entries, 0 through 10 inclusive.
            For i = 0 To 10
                .Items.Add(i.ToString)
            Next
            .EndUpdate()
        End With

        FlagCombo = False
        FlagText = False
    End Sub
    'ADD----------------------------------<<
End Class
End Namespace

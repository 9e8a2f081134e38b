' Handles double-clicks on the drawing surface and turns a selected enhanced metafile picture into
' an all-white copy of itself. A double-click is routed in order: the measure-property dialog,
' then finishing a polygon, then the object format dialog. For the white conversion,
' ChangeEMFToWhiteColor checks the single selection, and GetWhiteColorhEMF calls GetBitsColor to
' rasterize the metafile and collect every non-white pixel colour. It then re-records the metafile
' through a remap table that sends each of those colours to white. Dialog outcomes are read from
' cDrawPicture.m_ReturnDialog rather than from ShowDialog's return value.
Imports System.Runtime.InteropServices

Namespace FreePhotomasterPro.NET
Partial Friend Class frmBKBoardAutoShapeDraw
    Inherits System.Windows.Forms.Form

    Private Function ShowMeasureDraw() As Boolean
        Dim FlagSelect As Boolean
        Dim mX, nm As Integer
        Dim MemberIndex As Integer

        FlagSelect = False
        ' Finds the first selected measure. nm keeps its index, and FlagSelect records whether one
        ' was found at all.
        For mX = 0 To cDrawPicture.GetUbound(mMeasureObject.m_FlagMeasureSelected, 0) Step 1
            If mMeasureObject.m_FlagMeasureSelected(mX) = True Then
                FlagSelect = True
                nm = mX
                Exit For
            End If
        Next mX

        '図形選択時はプロパティ表示
        If FlagSelect = True Then
            If (SelectedMeasureClass Is Nothing) = False Then
                ' Measure members are addressed one-based, so the measure at array index 2 becomes
                ' member 3.
                MemberIndex = nm + 1

                frmMeasureDraw.ShowDialog(Me)

                ' OK and Ignore both write the dialog's edits back to the member, its attributes,
                ' its measure group and its group class, in that order. Only OK goes on to open
                ' the value dialog.
                If cDrawPicture.m_ReturnDialog = DialogResult.OK Then
                    RenewalMeasureMemberClass(MemberIndex)
                    SetMeasureMemberAttri(MemberIndex)
                    RenewalMeasureGroup(MemberIndex)
                    RenewalGroupClass(MemberIndex)

                    If SelectedMeasureClass.FlagDrawMeasure = True Then
                        frmMeasureValue.ShowDialog(Me)
                    End If
                ElseIf cDrawPicture.m_ReturnDialog = DialogResult.Ignore Then
                    RenewalMeasureMemberClass(MemberIndex)
                    SetMeasureMemberAttri(MemberIndex)
                    RenewalMeasureGroup(MemberIndex)
                    RenewalGroupClass(MemberIndex)
                End If

                ' The view is redrawn and True is returned whatever the dialog result was, so a
                ' cancelled dialog still stops further double-click handling.
                DrawAutoShape(Nothing)

                Return True
            End If
        End If

        Return False
    End Function

    Private Function ShowMeasureTool() As Boolean

        ' Only the MM_Measure tool opens a dialog here. Any other tool returns False, and the
        ' caller carries on with its normal handling.
        Select Case emMeasureTool
            Case EnumMeasureTool.MM_Measure
                If ShowMeasureDraw() = True Then
                    Return True
                End If
        End Select

        Return False
    End Function


    Private Sub PicView_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles PicView.DoubleClick

        ' The move flags are cleared before any dialog opens, so the double-click cannot leave a
        ' pending drag behind when the mouse is released.
        If FlagMeasureDrawMode = True Then Exit Sub
        FlagObjectMoveReady = False
        FlagObjectMove = False
        If ShowMeasureTool() = True Then Exit Sub
        ' A double-click while a polygon is being drawn closes that polygon instead of opening a
        ' dialog.
        If FlagObjectDraw = True AndAlso DrawObjectClass = EnumObjectSelect.mm_Polygon Then
            PolygonEnd()
            ToolbarZorderButtonEnabledChange()
        Else
            ' An upper bound of -1 in dimension 1 of SelectedObjectClass means nothing is
            ' selected, so there is nothing to format.
            If cDrawPicture.GetUbound(SelectedObjectClass, 1) = -1 Then
                Exit Sub
            Else
                ObjectFormatSetting()
            End If
        End If
    End Sub
    Private Sub ObjectFormatSetting()
        ' Pending events are processed before the modal dialog opens, and Refresh afterwards
        ' repaints the area the dialog covered.
        System.Windows.Forms.Application.DoEvents()

        frmObjectFormat.ShowDialog(Me)

        Me.Refresh()

        ' Only an OK result takes text boxes out of their selected mode and re-fits them to
        ' PicView. The redraw that follows runs for every result.
        If cDrawPicture.m_ReturnDialog = DialogResult.OK Then
            ChangeTextBoxSelectedModeToMove(False)
            AdjustTextBoxSize(PicView)
        End If
        DrawAutoShape(Nothing)
    End Sub

    Private Sub PicView_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles PicView.MouseDoubleClick

    End Sub

    Private Function IsCursorOnHandlePos() As Boolean

        ' Returns True only when at least one object is selected and some handle position is set.
        ' Text-box handles count unless they are mm_None or mm_Trim.
        If cDrawPicture.GetUbound(SelectedObjectClass, 1) >= 0 Then
            If ArrowHandlePos <> EnumArrowHandlePos.mm_None _
                    Or LineBalloonHandlePos <> BalloonHandlePos.mm_None _
                    Or LeadHandlePos <> EnumLeadHandlePos.mm_None _
                    Or RectHandlePos <> EnumRectHandlePos.mm_None _
                    Or (TateTextHandlePos <> mYokoTextBoxObject.TextBoxHandlePos.mm_None _
                    And TateTextHandlePos <> mYokoTextBoxObject.TextBoxHandlePos.mm_Trim) _
                    Or (YokoTextHandlePos <> mYokoTextBoxObject.TextBoxHandlePos.mm_None _
                    And YokoTextHandlePos <> mYokoTextBoxObject.TextBoxHandlePos.mm_Trim) Then
                Return True
            End If
        End If
        Return False
    End Function
    Private Sub EasyDrawAutoShape(ByVal Pict As PictureBox)
        Dim PictGraph As Graphics

        ' Draws into a temporary Graphics from CreateGraphics, which is disposed straight away.
        ' Anything drawn this way is not kept and is lost on the next repaint.
        PictGraph = Pict.CreateGraphics
        DrawAutoShape(PictGraph)
        PictGraph.Dispose()

    End Sub
    Private Sub SetTextBoxMoveMode(ByVal OldTextBoxSelectedMode As mYokoTextBoxObject.SelectedMode)

        ' Acts only when exactly one object is selected, which is an upper bound of 0.
        If cDrawPicture.GetUbound(SelectedObjectClass, 1) <> 0 Then Exit Sub

        If OldTextBoxSelectedMode = mYokoTextBoxObject.SelectedMode.mm_Input Then
            'テキストボックスが入力モードからマウス移動待機モードに変わった場合
            'テキストボックスから選択が外れた場合
            ReDrawObjectWithTextBox(False)
        End If
    End Sub
    Private Sub mnuChangeToWhiteColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuChangeToWhiteColor.Click
        ChangeEMFToWhiteColor()
    End Sub

    Private Sub 画像白色変換ToolStripButton2EnabledChange()
        ' Keeps the button's enabled state matched to IsSelectedObjecthEMF, so the button is
        ' usable only when ChangeEMFToWhiteColor would get past its checks.
        If IsSelectedObjecthEMF() = True Then
            画像白色変換ToolStripButton2.Enabled = True
        Else
            画像白色変換ToolStripButton2.Enabled = False
        End If
    End Sub

    Private Sub ChangeEMFToWhiteColor()
        Dim SEMFClip As cClipPic = Nothing
        Dim tmpReCovhEMFpic As IntPtr
        Dim tmpWhiteColorhEMF As IntPtr
        Dim tmpTmpReCovhEMFpic As IntPtr

        ' Requires exactly one selected object. Upper bound -1 (none) and anything above 0
        ' (several) both leave without changes.
        If cDrawPicture.GetUbound(SelectedObjectClass, 1) = -1 Or cDrawPicture.GetUbound(SelectedObjectClass, 1) > 0 Then
            Exit Sub
        End If
        If IsSelectedObjecthEMF() = False Then
            Exit Sub
        End If
        SEMFClip = GetSelectedObjectClass(GetSelectedIndex, 0)
        If SEMFClip Is Nothing Then
            Exit Sub
        End If
        If SEMFClip.PicType <> EnumPicType.MM_EnhMetaFile Then
            SEMFClip = Nothing
            Exit Sub
        End If
        tmpReCovhEMFpic = SEMFClip.Handle
        If tmpReCovhEMFpic = IntPtr.Zero Then Exit Sub

        ' A copy is taken first because GetWhiteColorhEMF takes ownership of the handle it
        ' receives and may delete it.
        tmpTmpReCovhEMFpic = cAPIFunctions.CopyEnhMetaFile(tmpReCovhEMFpic, Nothing)

        tmpWhiteColorhEMF = GetWhiteColorhEMF(tmpReCovhEMFpic)

        ' On success the unused copy is deleted and the white metafile replaces the clip's handle.
        ' On failure the copy stands in for the handle that was handed over.
        If tmpWhiteColorhEMF <> IntPtr.Zero Then
            cAPIFunctions.DeleteEnhMetaFile(tmpTmpReCovhEMFpic)
            '差し替え
            SEMFClip.Handle = tmpWhiteColorhEMF
        Else
            If tmpTmpReCovhEMFpic <> IntPtr.Zero Then
                '差し替え
                SEMFClip.Handle = tmpTmpReCovhEMFpic
            End If
        End If

        DrawAutoShape(Nothing)
    End Sub

    Private Function GetWhiteColorhEMF(ByVal tmpHandle As IntPtr) As IntPtr
        Dim Graph1, Graph2 As Graphics
        Dim cms() As System.Drawing.Imaging.ColorMap
        Dim IA As System.Drawing.Imaging.ImageAttributes
        Dim MF1 As System.Drawing.Imaging.Metafile
        Dim MH As System.Drawing.Imaging.MetafileHeader
        Dim Bmp2 As Bitmap
        Dim MF2 As System.Drawing.Imaging.Metafile
        Dim X4, Y4, w4, h4 As Integer
        Dim rtnhEMF As IntPtr

        Dim HDC4 As IntPtr
        Dim Rect1 As Rectangle
        Dim rPageWidth, rPageHeight As Single

        Dim Width2, Height2 As Integer

        Try
            ' Width2 and Height2 become the pixel frame of the new metafile.
            Call GetEnhMetaFileSize(tmpHandle, Width2, Height2)
            cms = Nothing
            ' GetBitsColor returns False on cancel, on error, or when the picture has no non-white
            ' pixels. In each case the handle is deleted and zero is returned, so the caller falls
            ' back to its copy.
            If GetBitsColor(cms, tmpHandle) = False Then
                cAPIFunctions.DeleteEnhMetaFile(tmpHandle)
                Return IntPtr.Zero
            End If
            ' Caps the remap table. An upper bound of 10005 is cut to indexes 0 to 9999, while
            ' 10001 entries (upper bound 10000) are kept in full.
            If cDrawPicture.GetUbound(cms, 0) > 10000 Then
                ReDim Preserve cms(0 To 9999)
            End If

            ' The True argument makes MF1 own the handle, so disposing MF1 deletes the underlying
            ' metafile.
            MF1 = New System.Drawing.Imaging.Metafile(tmpHandle, True)
            If (MF1 Is Nothing) Then
                cAPIFunctions.DeleteEnhMetaFile(tmpHandle)
                Return IntPtr.Zero
            End If

            MH = MF1.GetMetafileHeader()
            X4 = MH.Bounds.Left
            Y4 = MH.Bounds.Top
            w4 = MH.Bounds.Width
            h4 = MH.Bounds.Height

            ' The 10x10 bitmap only supplies a reference device context for recording. It can be
            ' released as soon as MF2 has been created from it.
            Bmp2 = New Bitmap(10, 10)
            Graph1 = Graphics.FromImage(Bmp2)
            Rect1 = New Rectangle(0, 0, Width2, Height2)
            HDC4 = Graph1.GetHdc
            ' Records a new EMF-only metafile whose frame is Width2 by Height2 pixels.
            MF2 = New System.Drawing.Imaging.Metafile(HDC4, Rect1, Imaging.MetafileFrameUnit.Pixel, Imaging.EmfType.EmfOnly)
            ' 描画先指定
            Graph2 = Graphics.FromImage(MF2)
            Graph1.ReleaseHdc(HDC4)
            Graph1.Dispose()
            Bmp2.Dispose()

            Graph2.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
            Graph2.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
            Graph2.PixelOffsetMode = Drawing2D.PixelOffsetMode.HighQuality
            Graph2.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit
            Graph2.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
            IA = New System.Drawing.Imaging.ImageAttributes
            IA.SetRemapTable(cms)


            Me.Cursor = Cursors.WaitCursor

            ' The source rectangle is the header bounds scaled by the DPI ratio. For example,
            ' bounds of 100 wide at a ratio of 1.5 read 150 source pixels into Rect1.
            Call cDrawPicture.GetDPIRatio(rPageWidth, rPageHeight)

            ' Each colour listed in cms is drawn as white, so every non-white colour found by
            ' GetBitsColor comes out white in the copy.
            Call Graph2.DrawImage(DirectCast(MF1, Image), Rect1, X4 * rPageWidth, Y4 * rPageHeight, w4 * rPageWidth, h4 * rPageHeight, GraphicsUnit.Pixel, IA)

            Me.Cursor = Cursors.Default


            ' リソースを破棄
            Graph2.Dispose()
            cms = Nothing
            MF1.Dispose()
            ' MF1 owned the handle and deleted it when disposed.
            tmpHandle = IntPtr.Zero

            If tmpHandle <> 0 Then
                Call cAPIFunctions.DeleteEnhMetaFile(tmpHandle)
            End If
            ' After GetHenhmetafile the caller owns the returned handle, so disposing MF2 leaves
            ' that handle valid.
            rtnhEMF = MF2.GetHenhmetafile
            MF2.Dispose()

            Return rtnhEMF
        Catch ex As Exception
            MessageBox.Show("図形の色を白色に変えるのに失敗しました。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            '元に戻る
            Return IntPtr.Zero
        End Try
    End Function

    ''' <summary>
    ''' Re-records metaSrc as an EMF-only metafile framed at its original bound size, without a
    ''' colour remap. The caller must dispose the returned metafile, and metaSrc is left open.
    ''' </summary>
    Private Function GetEmfOnly_NoPaletteMetaFile(ByVal metaSrc As System.Drawing.Imaging.Metafile) As System.Drawing.Imaging.Metafile

        Dim Graph1, Graph2 As Graphics
        Dim MH4 As System.Drawing.Imaging.MetafileHeader
        Dim Bmp2 As Bitmap
        Dim X4, Y4, w4, h4 As Integer
        Dim HDC4 As IntPtr
        Dim Rect1 As Rectangle
        Dim rPageWidth, rPageHeight As Single
        Dim mf4 As System.Drawing.Imaging.Metafile

        MH4 = metaSrc.GetMetafileHeader()
        Bmp2 = New Bitmap(10, 10)
        Graph1 = Graphics.FromImage(Bmp2)

        '元のbunds
        X4 = MH4.Bounds.Left
        Y4 = MH4.Bounds.Top
        w4 = MH4.Bounds.Width
        h4 = MH4.Bounds.Height

        Rect1 = New Rectangle(0, 0, w4, h4)
        HDC4 = Graph1.GetHdc
        ' The frame is w4 by h4 pixels from the source header. The source is read from its bounds
        ' scaled by the DPI ratio.
        mf4 = New System.Drawing.Imaging.Metafile(HDC4, Rect1, Imaging.MetafileFrameUnit.Pixel, Imaging.EmfType.EmfOnly)
        ' 描画先指定
        Graph2 = Graphics.FromImage(mf4)
        Graph1.ReleaseHdc(HDC4)
        Graph1.Dispose()

        Bmp2.Dispose()

        Graph2.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
        Graph2.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
        Graph2.PixelOffsetMode = Drawing2D.PixelOffsetMode.HighQuality
        Graph2.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit
        Graph2.CompositingQuality = Drawing2D.CompositingQuality.HighQuality

        Call cDrawPicture.GetDPIRatio(rPageWidth, rPageHeight)

        Call Graph2.DrawImage(DirectCast(metaSrc, Image), Rect1, X4 * rPageWidth, Y4 * rPageHeight, w4 * rPageWidth, h4 * rPageHeight, GraphicsUnit.Pixel)

        Graph2.Dispose()

        Return mf4
    End Function

    Private Function GetBitsColor(ByRef cms() As System.Drawing.Imaging.ColorMap, ByVal tmpHandle As IntPtr) As Boolean
        Dim bmphDIB As Integer
        Dim pBits As Integer
        Dim memDC As Integer
        Dim hBrush As Integer
        Dim OldBrush As Integer
        Dim dcTemp As Integer
        Dim BitsPerPixel As Integer
        Dim rcFill As cAPIFunctions.RECTEx
        Dim bi As cPublicVar.BITMAPINFO
        Dim lPixColor As Integer
        Dim PixColorR As Byte
        Dim PixColorG As Byte
        Dim PixColorB As Byte
        Dim tmpWidth, tmpHeight As Integer

        Dim res As Integer
        Dim list As System.Collections.ArrayList
        Dim Graph As Graphics

        Dim Idx As Integer
        Dim Ratio As Integer
        Dim wLen As Integer
        Dim wPosInt As Integer

        Try

            ' Bytes per pixel, which gives a 32-bit DIB. Each pixel is read as one 4-byte integer.
            BitsPerPixel = 4

            Call GetEnhMetaFileSize(tmpHandle, tmpWidth, tmpHeight)

            bi.Initialize()

            bi.bmiHeader.biSize = Marshal.SizeOf(bi.bmiHeader)
            bi.bmiHeader.biBitCount = BitsPerPixel * 8
            ' A negative height makes the DIB top-down. Pixel Idx therefore lies at row Idx \
            ' width, counting from the top.
            bi.bmiHeader.biHeight = -1 * tmpHeight
            bi.bmiHeader.biWidth = tmpWidth
            bi.bmiHeader.biPlanes = 1
            bi.bmiHeader.biCompression = cAPIFunctions.BI_RGB

            ' 描画先指定
            Graph = Me.CreateGraphics
            dcTemp = Graph.GetHdc
            ' pBits receives the address of the DIB's pixel memory. Later reads index from that
            ' address.
            bmphDIB = cAPIFunctions.CreateDIBSection(dcTemp, bi, 0, pBits, 0, 0)
            If bmphDIB = 0 Then
                Graph.ReleaseHdc(dcTemp)
                Graph.Dispose()
                dcTemp = 0
                Return False
            End If

            memDC = cAPIFunctions.CreateCompatibleDC(dcTemp)
            ' Selecting the DIB into memDC makes it the drawing target. The returned previous
            ' object is selected back before memDC is deleted.
            OldBrush = cAPIFunctions.SelectObject(memDC, bmphDIB)
            Graph.ReleaseHdc(dcTemp)
            Graph.Dispose()
            dcTemp = 0

            'テンポラリDCの背景をクリア
            res = cAPIFunctions.PatBlt(memDC, 0, 0, tmpWidth, tmpHeight, &HFF0062)
            Call cAPIFunctions.SetRect(rcFill, 0, 0, tmpWidth, tmpHeight)
            If res = 0 Then
                hBrush = cAPIFunctions.CreateSolidBrush(RGB(255, 255, 255))
                dcTemp = cAPIFunctions.SelectObject(memDC, hBrush)
                cAPIFunctions.FillRect(memDC, rcFill, hBrush)
                cAPIFunctions.SelectObject(memDC, dcTemp)
                DeleteObject(hBrush)
            End If

            'テンポラリDCにテンポラリメタファイルを描画
            cAPIFunctions.PlayEnhMetaFile(memDC, tmpHandle, rcFill)
            cAPIFunctions.SelectObject(memDC, OldBrush)
            cAPIFunctions.DeleteDC(memDC)

            wLen = tmpWidth * tmpHeight

            Dim PBar As ProgressBar

            Dim tmplBmpColors As ArrayList
            tmplBmpColors = New ArrayList
            PBar = New ProgressBar
            emFlagCancel = False
            With PBar

                .Parent = Me
                ' The progress bar sits over the status strip, leaving room for btnAbort on the
                ' right.
                .SetBounds(0, StatusStrip1.Top - 2, StatusStrip1.Width - btnAbort.Width - 10, StatusStrip1.Height - 2)
                .Maximum = 100
                .Minimum = 0
                .Value = 0
                .BringToFront()
                .Visible = True
            End With
            wPosInt = 0
            list = Nothing

            For Idx = 0 To wLen - 1
                ' read color
                Call cAPIFunctions.MoveMemoryInt(lPixColor, pBits + BitsPerPixel * Idx, 4) '一番上の行から取得
                ' In a 32-bit DIB the lowest byte is blue, so PixColorR actually holds blue and
                ' PixColorB holds red.
                PixColorR = lPixColor And 255
                PixColorG = (lPixColor >> 8) And 255
                PixColorB = (lPixColor >> 16) And 255
                ' Pure white pixels are skipped, because they need no remap entry.
                If PixColorB = 255 And PixColorG = 255 And PixColorR = 255 Then
                Else
                    ' Swapping the arguments turns the DIB order into COLORREF order. The pixel
                    ' &H00336699 reads as bytes 99, 66, 33 and becomes RGB(&H33, &H66, &H99),
                    ' which is red &H33.
                    lPixColor = RGB(PixColorB, PixColorG, PixColorR)
                    If tmplBmpColors.Count = 0 Then
                        tmplBmpColors.Add(lPixColor)
                    Else
                        ' Keeps the list distinct, so each colour gets one remap entry however
                        ' many pixels use it.
                        If tmplBmpColors.Contains(lPixColor) = False Then
                            tmplBmpColors.Add(lPixColor)
                        End If
                    End If
                End If
                ' The bar moves only when the whole percentage rises. DoEvents therefore runs at
                ' most about 100 times, and that is when emFlagCancel can be set by other
                ' handlers.
                Ratio = CInt(CSng((Idx + 1) / wLen * 100))
                If Ratio > wPosInt Then
                    PBar.Value = Ratio
                    wPosInt = Ratio
                    System.Windows.Forms.Application.DoEvents()
                End If
                If emFlagCancel = True Then
                    Exit For
                End If
            Next Idx

            ' The ColorMap list is built only when the scan finished. A cancel leaves list Nothing
            ' and cms unchanged.
            If emFlagCancel = False Then
                PBar.Value = 0

                list = New ArrayList
                wLen = cDrawPicture.GetUboundArrayList(tmplBmpColors) + 1
                wPosInt = 0
                For Idx = 0 To wLen - 1
                    Dim OneMap As System.Drawing.Imaging.ColorMap
                    OneMap = New System.Drawing.Imaging.ColorMap
                    ' Each distinct colour gets an entry whose OldColor comes from cAlbum2.ToColor
                    ' and whose NewColor is white.
                    OneMap.OldColor = cAlbum2.ToColor(tmplBmpColors.Item(Idx))
                    OneMap.NewColor = Color.White
                    list.Add(OneMap)
                    Ratio = CInt(CSng((Idx + 1) / wLen * 100))
                    If Ratio > wPosInt Then
                        PBar.Value = Ratio
                        wPosInt = Ratio
                        System.Windows.Forms.Application.DoEvents()
                    End If
                    If emFlagCancel = True Then
                        Exit For
                    End If
                Next Idx
            End If
            PBar.Value = 0

            PBar.Visible = False
            PBar.Dispose()
            If (tmplBmpColors Is Nothing) = False Then
                tmplBmpColors.Clear()
            End If
            If (list Is Nothing) = False Then
                ' cms is replaced only when a list was built.
                cms = list.ToArray(GetType(System.Drawing.Imaging.ColorMap))
            End If
            If (list Is Nothing) = False Then
                list.Clear()
            End If

            DeleteObject(bmphDIB)
            bmphDIB = 0


            If emFlagCancel = True Then
                Return False
            End If
            ' An empty table, meaning the picture was entirely white, returns False, just as a
            ' cancel does.
            If cDrawPicture.GetUbound(cms, 0) >= 0 Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End Try
    End Function
    Private Function GetPalleteColor(ByVal cEntries As Integer, ByRef cms() As System.Drawing.Imaging.ColorMap, ByVal tmpHandle As IntPtr) As Boolean
        Try
            Dim lpRGBQuad() As cPublicVar.RGBQUAD
            Dim X As Integer

            ' Both arrays are sized to cEntries. With cEntries of 0, indexing lpRGBQuad(0) throws,
            ' and the function returns False.
            ReDim lpRGBQuad(0 To cEntries - 1)
            ReDim cms(0 To cEntries - 1)
            ' cEntries is overwritten with the count the API reports. Only that many ColorMap
            ' entries are filled.
            cEntries = cAPIFunctions.GetEnhMetaFilePaletteEntries(tmpHandle, cEntries, lpRGBQuad(0))
            For X = 0 To cEntries - 1
                cms(X) = New System.Drawing.Imaging.ColorMap
                cms(X).OldColor = cAlbum2.ToColor(RGB(lpRGBQuad(X).rgbRed, lpRGBQuad(X).rgbGreen, lpRGBQuad(X).rgbBlue))
                cms(X).NewColor = Color.White
            Next X
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    Private Function IsSelectedObjecthEMF() As Boolean
        Dim SEMFClip As cClipPic = Nothing
        Dim mX As Integer
        Dim ID As EnumObjectSelect
        Dim ViewCount As Integer

        ' Only a single selection can qualify, and an upper bound above 0 means several objects.
        ' With no selection (-1) the loop does not run and the result is False.
        ViewCount = cDrawPicture.GetUbound(SelectedObjectClass, 1)
        If ViewCount > 0 Then Return False

        For mX = 0 To cDrawPicture.GetUbound(SelectedObjectClass, 1)

            ' Row 0 of SelectedObjectClass holds the object type for each selected column.
            ID = SelectedObjectClass(0, mX)

            Select Case ID
                Case EnumObjectSelect.mm_ClipPic
                    SEMFClip = GetSelectedObjectClass(GetSelectedIndex, mX)
                    If SEMFClip Is Nothing Then Continue For
                    ' True only for a clip picture whose PicType is MM_EnhMetaFile. Other clip
                    ' types and other objects fall through to False.
                    If SEMFClip.PicType = EnumPicType.MM_EnhMetaFile Then
                        SEMFClip = Nothing
                        Return True
                    End If
                    SEMFClip = Nothing
            End Select
        Next mX

        Return False

    End Function
    Private Function IsRectInRect(ByVal X1 As Single, ByVal Y1 As Single, ByVal X2 As Single, ByVal Y2 As Single) As Boolean

        ' Tests the four corners in turn: top-left, top-right, bottom-right, then bottom-left.
        ' DragUpRect is a rectangle, so if all four corners are inside it, the whole box is inside
        ' it.
        If cAPIFunctions.PtInRect(DragUpRect, CInt(X1), CInt(Y1)) = False Then
            Return False
        End If
        If cAPIFunctions.PtInRect(DragUpRect, CInt(X2), CInt(Y1)) = False Then
            Return False
        End If
        If cAPIFunctions.PtInRect(DragUpRect, CInt(X2), CInt(Y2)) = False Then
            Return False
        End If
        If cAPIFunctions.PtInRect(DragUpRect, CInt(X1), CInt(Y2)) = False Then
            Return False
        End If
        Return True

    End Function
End Class
End Namespace

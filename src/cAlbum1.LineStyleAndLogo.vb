' Helpers for the album form that pick line styles for comment rule lines, show or hide the
' per-picture Mamezu boxes, and draw header and footer logos straight onto window device contexts
' with GDI calls. GetAlbumKeisenStyle2 feeds CommentDrawLine, which turns the page's Keisen style
' into a pen and rules the comment box. SetHeaderLogo records the logo file names that
' GetHeaderFooterLogoFilePath later combines with folder paths. DrawHeaderFooterLogo loads each
' logo bitmap once and keeps its handle in m_HeaderFooterLogoInfo, so later redraws reuse the same
' handle instead of reading the file again.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices

Namespace FreePhotomasterPro.NET
Partial Module cAlbum1

    ''' <summary>
    ''' Shows or hides the Mamezu control at Index for picture IntWk, but only on pages that have
    ''' comments; on other pages the control is left as it is. Every branch checks Index against the
    ''' upper bound of ExMamezu before touching a control, so an index past the array is ignored
    ''' rather than raising.
    ''' </summary>
    Public Sub SetOneMamezu(ByVal Index As Integer, ByVal IntWk As Integer, ByVal tmpPageNum As Integer)
        Dim CommentLayoutSize As SizeF

        With m_AlbumForm
            If GetFlagComment(tmpPageNum) Then
                If GetMamezuShow(tmpPageNum) Then
                    Call GetAlbumCommentSize(tmpPageNum, CommentLayoutSize, m_FlagPaperSize, True)
                    ' A comment area under 30 in either width or height is treated as too small,
                    ' so 40 by 25 still hides the control.
                    If CommentLayoutSize.Width < 30 Or CommentLayoutSize.Height < 30 Then
                        '小さすぎて表示できない場合
                        If Index <= GetUbound(.ExMamezu, 0) Then
                            .ExMamezu(Index).Visible = False
                            .ExMamezu(Index).Refresh()
                        End If
                    Else
                        If MamezuShowArray(IntWk) Then
                            If Index <= GetUbound(.ExMamezu, 0) Then
                                ' The picture is loaded before the control is made visible, and
                                ' BringToFront keeps it above the comment box it overlaps.
                                MamezuPictureShow(.ExMamezu(Index), IntWk, MamezuPicArray(IntWk), PictureFrom.MM_FromAlbum)
                                .ExMamezu(Index).Visible = True
                                .ExMamezu(Index).Refresh()
                                .ExMamezu(Index).BringToFront()
                            End If
                        ElseIf Index <= GetUbound(.ExMamezu, 0) Then
                            .ExMamezu(Index).Visible = False
                            .ExMamezu(Index).Refresh()
                        End If
                    End If
                ElseIf Index <= GetUbound(.ExMamezu, 0) Then
                    .ExMamezu(Index).Visible = False
                    .ExMamezu(Index).Refresh()
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' True only for 1 through the total picture count of the last page; with a total of 12, inputs
    ''' 0 and 13 give False and 12 gives True.
    ''' </summary>
    Public Function IsPicNumValid(ByVal IntWk As Integer) As Boolean
        If IntWk >= 1 And IntWk <= GetTotalKosu(m_TotalpageNum) Then
            IsPicNumValid = True
        Else
            IsPicNumValid = False
        End If
    End Function

    ''' <summary>
    ''' Maps the page's Keisen style code (0 to 3) to an Office dash style and returns the matching
    ''' weight through LineWeight. For any other code LineWeight is left unchanged and the default
    ''' enum value is returned.
    ''' </summary>
    Public Function GetExcelKeisenStyle2(ByVal tmpPageNum As Integer, ByRef LineWeight As Single, ByVal ExcelVersion As Single) As Office.MsoLineDashStyle
        Select Case GetKeisenStyle2(tmpPageNum)
            Case 0
                LineWeight = 0.1
                GetExcelKeisenStyle2 = Office.MsoLineDashStyle.msoLineSolid
            Case 1
                LineWeight = 0.5
                GetExcelKeisenStyle2 = Office.MsoLineDashStyle.msoLineSolid
            Case 2
                LineWeight = 0.1
                GetExcelKeisenStyle2 = Office.MsoLineDashStyle.msoLineDash
            Case 3
                LineWeight = 0.1
                GetExcelKeisenStyle2 = Office.MsoLineDashStyle.msoLineLongDash
        End Select
    End Function

    ''' <summary>
    ''' Returns a numeric line style for report output and sets LineWeight; code 1 gives the heavy
    ''' 20 weight, the other codes give 0.5. Both branches of the flag produce the same mapping, and
    ''' unmatched codes return 0 with LineWeight unchanged.
    ''' </summary>
    Public Function GetVBReportKeisenStyle2(ByVal tmpPageNum As Integer, ByRef LineWeight As Single, ByVal FlagOverExcel2007 As Boolean) As Integer
        If FlagOverExcel2007 Then
            Select Case GetKeisenStyle2(tmpPageNum)
                Case 0
                    LineWeight = 0.5
                    GetVBReportKeisenStyle2 = 1
                Case 1
                    LineWeight = 20
                    GetVBReportKeisenStyle2 = 1
                Case 2
                    LineWeight = 0.5
                    GetVBReportKeisenStyle2 = 4
                Case 3
                    LineWeight = 0.5
                    GetVBReportKeisenStyle2 = 6
            End Select
        Else
            Select Case GetKeisenStyle2(tmpPageNum)
                Case 0
                    LineWeight = 0.5
                    GetVBReportKeisenStyle2 = 1
                Case 1
                    LineWeight = 20
                    GetVBReportKeisenStyle2 = 1
                Case 2
                    LineWeight = 0.5
                    GetVBReportKeisenStyle2 = 4
                Case 3
                    LineWeight = 0.5
                    GetVBReportKeisenStyle2 = 6
            End Select
        End If
    End Function

    ''' <summary>
    ''' Screen counterpart of the style mappings: 0 is a one-pixel solid line, 1 a two-pixel solid
    ''' line, 2 dotted and 3 dashed. CommentDrawLine depends on DOT and DASH coming back here to
    ''' build its custom pen patterns.
    ''' </summary>
    Public Function GetAlbumKeisenStyle2(ByVal tmpPageNum As Integer, ByRef LineWeight As Single) As cPenStyle
        Select Case GetKeisenStyle2(tmpPageNum)
            Case 0
                LineWeight = 1
                GetAlbumKeisenStyle2 = cPenStyle.mm_PS_SOLID
            Case 1
                LineWeight = 2
                GetAlbumKeisenStyle2 = cPenStyle.mm_PS_SOLID
            Case 2
                LineWeight = 1
                GetAlbumKeisenStyle2 = cPenStyle.mm_PS_DOT
            Case 3
                LineWeight = 1
                GetAlbumKeisenStyle2 = cPenStyle.mm_PS_DASH
        End Select
    End Function

    ''' <summary>
    ''' Sets the header and footer logo file names, then creates each subfolder before copying the
    ''' bitmap into it, overwriting any existing copy.
    ''' </summary>
    Public Sub SetHeaderLogo()
        '###72
        m_HeaderFooterLogoInfo.HeaderLogoInfo.strFileName = "ロゴマーク2.bmp"
        Call MakeSubFolder(m_AlbumTempDataFolderPath, HeaderLogoFolder)
        My.Computer.FileSystem.CopyFile("C:\PhotomasterPro .NET\MultiGroup フォトマスターPro ver 2.08.27\PhotomasterPro.NET Excel2010\ヘッダ・フッタ情報入力・編集等　説明書\ロゴマーク2.bmp", m_AlbumTempDataFolderPath & HeaderLogoFolder & "ロゴマーク2.bmp", True)
        m_HeaderFooterLogoInfo.FooterLogoInfo.strFileName = "ロゴマーク1.bmp"
        Call MakeSubFolder(m_AlbumTempDataFolderPath, FooterLogoFolder)
        My.Computer.FileSystem.CopyFile("C:\PhotomasterPro .NET\MultiGroup フォトマスターPro ver 2.08.27\PhotomasterPro.NET Excel2010\ヘッダ・フッタ情報入力・編集等　説明書\ロゴマーク1.bmp", m_AlbumTempDataFolderPath & FooterLogoFolder & "ロゴマーク1.bmp", True)
    End Sub

    ''' <summary>
    ''' Any selection other than the text header resolves to the footer logo. The path is plain
    ''' concatenation, so the parent path and folder name must already end with separators.
    ''' </summary>
    Public Function GetHeaderFooterLogoFilePath(ByVal tmpPHFTCSelect As EnumPHFTC) As String
        If tmpPHFTCSelect = EnumPHFTC.mm_TextHeader Then
            GetHeaderFooterLogoFilePath = m_AlbumTempDataParentFolderPath & HeaderLogoFolder & m_HeaderFooterLogoInfo.HeaderLogoInfo.strFileName
        Else
            GetHeaderFooterLogoFilePath = m_AlbumTempDataParentFolderPath & FooterLogoFolder & m_HeaderFooterLogoInfo.FooterLogoInfo.strFileName
        End If
    End Function

    ''' <summary>
    ''' Draws the page's header or footer logo into the window, scaled to the displayed height of
    ''' the text box and aligned by the page's horizontal and vertical settings.
    ''' </summary>
    Public Sub DrawHeaderFooterLogo(ByVal TextHF As RichTextBoxEx, ByVal tmpPHFTCSelect As EnumPHFTC, ByVal hWnd As Integer)
        Dim hBitmap As Integer
        Dim Abm As BitmapEx
        Dim PicX As Integer, ResultDraw As Integer
        Dim PicY As Integer, hDC1 As Integer, OldBmpHdc As Integer, hDC2 As Integer, ResultStretch As Integer
        '天地はみ出し処理で使用
        Dim Magni As Single
        Dim CutL As Integer, CutT As Integer, PicWidth As Integer, PicHeight As Integer
        Dim IntWk As Integer, TopMargin As Single, T_hDC As Integer
        Dim tmpPageNum As Integer
        Dim FileName As String = String.Empty
        Dim FormWidth As Single, FormHeight As Single
        Dim StartX As Integer, Y As Integer, Magnif As Single, TrueHeightPixel As Single
        Dim AlignH As nAlignH, AlignV As nAlignV
        Dim hWndAlbum As Integer
        Dim Result As Integer
        '同じロゴが別のページにも流用されると厄介なこと
        IntWk = TextHF.Tag
        tmpPageNum = m_PageNumL + IntWk
        hWndAlbum = hWnd
        FormWidth = TextHF.Width
        FormHeight = TextHF.Height
        Select Case tmpPHFTCSelect
            Case EnumPHFTC.mm_TextHeader
                If GetHeaderLogoFlagShow(tmpPageNum) = False Then Exit Sub
                hBitmap = m_HeaderFooterLogoInfo.HeaderLogoInfo.hBitmap
                TrueHeightPixel = GetHeadH(tmpPageNum) * CMillToPixelX
                TopMargin = GetHeaderLogoHeight(tmpPageNum) * CMillToPixelX
                '###83
                AlignH = GetHeaderLogoAlignH(tmpPageNum)
                AlignV = GetHeaderLogoAlignV(tmpPageNum)
                FileName = GetHeaderFooterLogoFilePath(EnumPHFTC.mm_TextHeader)
                ' Magnif is the on-screen to true-height ratio. For example, a 60-pixel-high box
                ' showing a 120-pixel band gives 0.5.
                Magnif = FormHeight / TrueHeightPixel
            Case EnumPHFTC.mm_TextFooter
                If GetFooterLogoFlagShow(tmpPageNum) = False Then Exit Sub
                hBitmap = m_HeaderFooterLogoInfo.FooterLogoInfo.hBitmap
                TrueHeightPixel = GetFootH(tmpPageNum) * CMillToPixelX
                TopMargin = GetFooterLogoHeight(tmpPageNum) * CMillToPixelX
                '###83
                AlignH = GetFooterLogoAlignH(tmpPageNum)
                AlignV = GetFooterLogoAlignV(tmpPageNum)
                FileName = GetHeaderFooterLogoFilePath(EnumPHFTC.mm_TextFooter)
                Magnif = FormHeight / TrueHeightPixel
        End Select
        ' A zero handle means the logo has not been loaded yet. An unrecognised selection also
        ' ends here, because FileName stays empty and the file check exits.
        If hBitmap = 0 Then
            '***GetHeaderFooterLogoInfoに移動***
            If My.Computer.FileSystem.FileExists(FileName) = False Then
                Exit Sub
            End If
            ' The loaded handle is stored back into m_HeaderFooterLogoInfo so later calls take the
            ' cached branch. On that branch the size is read from the bitmap object, because PicX
            ' and PicY are only supplied by DrawPic on the first load.
            Result = DrawPic(FileName, hBitmap, 0, 0, False, PicX, PicY, 0, False, False)
            If hBitmap = 0 Then
                Exit Sub
            Else
                Select Case tmpPHFTCSelect
                    Case EnumPHFTC.mm_TextHeader
                        m_HeaderFooterLogoInfo.HeaderLogoInfo.hBitmap = hBitmap
                    Case EnumPHFTC.mm_TextFooter
                        m_HeaderFooterLogoInfo.FooterLogoInfo.hBitmap = hBitmap
                End Select
            End If
        Else
            Call GetBitmapObject(hBitmap, Marshal.SizeOf(GetType(BitmapEx)), Abm)
            PicX = Abm.bmWidth
            PicY = Abm.bmHeight
        End If
        hDC1 = GetDC(hWndAlbum)
        hDC2 = CreateCompatibleDC(hDC1)
        ' The cached bitmap is selected into a memory DC so StretchBlt can copy from it. It is
        ' deselected again before DeleteDC, and the bitmap itself is not deleted because the cache
        ' still owns it.
        OldBmpHdc = SelectObject(hDC2, hBitmap)
        Call SetStretchBltMode(hDC1, 4)
        Call SetBrushOrgEx(hDC1, 0, 0, 0)
        ' The height comes from the logo height scaled by Magnif, and the width keeps the bitmap's
        ' aspect ratio. For example, TopMargin 80 at 0.5 gives 40; a 200 by 100 bitmap then gets
        ' width 80; centred in a 300-wide box that gives CutL 110.
        PicHeight = CInt(TopMargin * Magnif)
        PicWidth = (PicX * PicHeight) / PicY
        Select Case AlignH
            Case nAlignH.mm_hLeft
                ' Left and right alignment keep an inset equal to CMillToPixelX, the same factor
                ' used to scale the heights.
                CutL = CMillToPixelX
            Case nAlignH.mm_Center
                CutL = CInt((FormWidth - PicWidth) / 2)
            Case nAlignH.mm_hRight
                CutL = FormWidth - PicWidth - CMillToPixelX
        End Select
        Select Case AlignV
            Case nAlignV.mm_vUp
                CutT = 0
            Case nAlignV.mm_vCenter
                CutT = CInt((FormHeight - PicHeight) / 2)
            Case nAlignV.mm_vDown
                CutT = FormHeight - PicHeight
        End Select
        Result = StretchBlt(hDC1, CutL, CutT, PicWidth, PicHeight, hDC2, 0, 0, PicX, PicY, 13369376)
        Call SelectObject(hDC2, OldBmpHdc)
        Call DeleteDC(hDC2)
        Call ReleaseDC(hWndAlbum, hDC1)
    End Sub

    ''' <summary>
    ''' Rules light grey lines across a comment box, one under each text line or under every second
    ''' line in step-by-step input. Any exception inside the Try is caught and dropped, so a failed
    ''' draw leaves the box unruled.
    ''' </summary>
    Public Sub CommentDrawLine(ByVal ExComment As RichTextBoxEx, ByVal tmpPageScale As Single, ByVal FlagFromCommentInfo As Boolean, ByVal hWnd As Integer)
        Dim TextHeight As Single, CommentWidth As Single, StartX As Integer
        Dim LineUnderHeight As Single
        Dim hDC As Integer, OldPen As Integer, NewPen As Integer
        Dim LineCount As Integer
        Dim PrevPoint As Point
        Dim LineW As Single
        Dim StartY As Integer, Y As Integer, StepTextHeight As Single, EndX As Integer
        Dim LineSt As cPenStyle
        Dim KosuWk As Integer, tmpPageNum As Integer
        Dim hMamezuPic As Single
        '複数行選択フラグ
        Dim TmpHeadDocp As Integer, TmpTailDocp As Integer
        Dim FlagMultiLine As Boolean
        Dim TmpIndex As Integer
        Dim Lb As LOGBRUSH
        Dim lnStyleArray() As Integer
        Dim nLen As Integer
        Dim hPen As Integer
        Dim nCount As Integer
        ' The Tag is read first as a picture index to choose the page. StartX is reused later as a
        ' pixel offset.
        StartX = CInt(ExComment.Tag)
        If m_FlagCommentKeisenDraw = False Then
            Exit Sub
        End If
        If m_AlbumForm.FlagFormActivated = False Then
            Exit Sub
        End If
        If m_AlbumForm.FlagFirstLayoutChanged = False Then
            Exit Sub
        End If
        Try
            TmpIndex = GetKosu(m_PageNumL)

            ' In two-page layout, an index below the left page's picture count belongs to the left
            ' page; otherwise it belongs to m_PageNumL + 1.
            If LayoutType = LayoutPage.SinglePage Then
                tmpPageNum = m_PageNumL
            ElseIf StartX < TmpIndex Then
                tmpPageNum = m_PageNumL
            Else
                tmpPageNum = m_PageNumL + 1
            End If
            LineSt = GetAlbumKeisenStyle2(tmpPageNum, LineW)
            TextHeight = GetCommentLineHeight(ExComment)
            CommentWidth = ExComment.Width + 0.05
            EndX = CommentWidth
            '下のマメズ下のキーセン
            If FlagFromCommentInfo = False Then
                ' If the Mamezu check returns True the reserved height is zeroed, so the lines
                ' cover the whole box.
                If IsKeisenUnderMamezuVisible(ExComment.Tag, hMamezuPic) Then
                    hMamezuPic = 0
                End If
            End If
            LineUnderHeight = 3.0F * tmpPageScale * CPointToPixelX
            If FlagFromCommentInfo = False Then
                '1マス開け
                LineCount = (ExComment.Height - hMamezuPic) / TextHeight
            Else
                LineCount = ExComment.Height / TextHeight
            End If
            hDC = GetDC(hWnd)
            With Lb
                .lbStyle = BS_SOLID
                .lbColor = RGB(192, 192, 192)
                .lbHatch = 0
            End With
            Erase lnStyleArray
            nLen = 2
            ReDim lnStyleArray(nLen - 1)
            ' Dash and dot need custom on/off patterns (3-3 and 2-2), so they go through
            ' ExtCreatePen with the two-entry array. Solid styles pass LineSt directly to
            ' CreatePen.
            Select Case LineSt
                Case cPenStyle.mm_PS_DASH
                    lnStyleArray(0) = 3
                    lnStyleArray(1) = 3
                    NewPen = ExtCreatePenIntRef(69895, CInt(LineW), Lb, nLen, lnStyleArray(0))
                Case cPenStyle.mm_PS_DOT
                    lnStyleArray(0) = 2
                    lnStyleArray(1) = 2
                    NewPen = ExtCreatePenIntRef(69895, CInt(LineW), Lb, nLen, lnStyleArray(0))
                Case Else
                    NewPen = CreatePen(LineSt, CInt(LineW), RGB(192, 192, 192))
            End Select

            OldPen = SelectObject(hDC, NewPen)
            '1行後と開くとき
            StepTextHeight = TextHeight

            ' LineUnderHeight insets both ends equally, so lines run from that offset to the same
            ' distance short of the right edge.
            StartX = CInt(LineUnderHeight)
            EndX = CInt(CommentWidth - StartX)
            '描画開始位置, 2007/08/19  注釈を下げて描画していたのを直す,AlbumM,AlbumC
            If m_FlagStepByStepInput = False Then
                '全行に描画
                For nCount = 1 To LineCount
                    ' Each line sits 2 × scale pixels above the bottom of its text line. With
                    ' 20-pixel lines at scale 1, the first is at Y = 18 and the second at Y = 38.
                    Y = CInt(StepTextHeight * nCount * 1.0F - 2 * tmpPageScale)
                    Call MoveToEx(hDC, StartX, Y, PrevPoint)
                    Call LineTo(hDC, EndX, Y)
                Next
            Else
                '2行に描画
                For nCount = 2 To LineCount Step 2
                    Y = CInt(StepTextHeight * nCount * 1.0F - 2 * tmpPageScale)
                    Call MoveToEx(hDC, StartX, Y, PrevPoint)
                    Call LineTo(hDC, EndX, Y)
                Next
            End If
            ' The old pen is restored and the DC released before the new pen is deleted, so the
            ' pen is never destroyed while selected.
            Call SelectObject(hDC, OldPen)
            Call ReleaseDC(hWnd, hDC)
            Call DeleteObject(NewPen)
        Catch ex As Exception
        End Try
    End Sub

End Module
End Namespace

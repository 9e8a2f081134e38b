' Adds caption text boxes to album pictures and provides the helpers that step uses: repainting,
' Japanese era year formatting, colour index lookup and EXIF orientation-aware placement.
' AddAlbumSATUEIBI sends the work to the selected-picture insert or the all-picture insert, then
' renews the pictures and marks the album dirty. Each insert first removes the picture's existing
' caption box with DeleteSelectedSATUEIBI. It then sizes a new cTextBox, gets the picture's
' aligned rectangle from GetPicAlignedRect and pins the box to a corner with SetSATUEIBIPos. Boxes
' live in m_colYokoTextBox(0) under the key (picture - 1) * 1000 + slot, and YokoTextBoxArray(0,
' picture) holds the slot count, so both must always change together.
Option Strict Off
Option Explicit On

Imports FreePhotomasterPro.NET.cDialogs
Imports FreePhotomasterPro.NET.mObjectCommon

Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports FreePhotomasterPro.NET.cGrayScale
Imports FreePhotomasterPro.NET.mContrast
Imports FreePhotomasterPro.NET.mBrightness
Imports FreePhotomasterPro.NET.cAPIFunctions
Imports System.Drawing.Imaging.ImageAttributes
Imports FreePhotomasterPro.NET.cRotationSharpnessYuragi
Imports System.Drawing.Drawing2D
Imports FreePhotomasterPro.NET.cSATUEIBI
Imports FreePhotomasterPro.NET.cDrawPicSATUEIBI

Namespace FreePhotomasterPro.NET
Partial Module cAlbum1
    Private m_Handle As IntPtr
#Region "ページ毎の画像の表示、画像追加処理時、交差している画像を更新する"
    ''' <summary>
    ''' Repaints only the ExPic controls of one page whose rectangle, moved into page-panel
    ''' coordinates by the page panel's Left/Top, overlaps the panel's client area; any exception is
    ''' swallowed, so a failure just skips the repaint.
    ''' </summary>
    Private Sub PagePanelIntersectRefresh(ByVal Index As Integer)
        'アルバムのページ毎の画像の表示、画像追加処理時、交差している画像を更新する
        ' Index = 0:現在のページ
        ' Index = 1:右のページ
        Dim k As Integer
        Dim iTop As Integer
        Dim iCount As Integer
        Dim iStartPic As Integer
        Dim iEndPic As Integer
        Dim RectPage As RECTEx
        Dim RectPic As RECTEx
        Dim RetRect As RECTEx
        Dim PresentPageKosu As Integer
        Dim RightPageKosu As Integer
        Dim intRet As Integer
        Try
            'ページパネルを取得する
            Dim PagePanel As Panel

            ' The form being drawn decides whether the client area of Thumbnail or frmAlbum is
            ' used as the visible region.
            If m_AlbumForm Is Thumbnail Then
                PagePanel = Thumbnail.PageBackPanel
            Else
                PagePanel = frmAlbum.PageBackPanel
            End If

            '現在のページの枚数を取得する
            PresentPageKosu = GetKosu(m_PageNumL)
            ' ExPic indices are numbered across both pages: the current page uses 0 to
            ' PresentPageKosu-1, and the right page continues after it. For example, with 4 and 3
            ' pictures the right page uses indices 4 to 6.
            If Index = 0 Then
                '現在のページ
                RightPageKosu = 0
                iStartPic = 0
                iEndPic = PresentPageKosu - 1

            Else
                '右のページ
                RightPageKosu = GetKosu(m_PageNumL + 1)
                iStartPic = PresentPageKosu
                iEndPic = PresentPageKosu + RightPageKosu - 1
            End If

            With m_AlbumForm
                ' Both rectangles are in page-panel coordinates. The page rectangle starts at 0,0,
                ' and each picture is offset by its own PagePanel(Index) position (k, iTop).
                Call SetRect(RectPage, 0, 0, PagePanel.ClientRectangle.Width, PagePanel.ClientRectangle.Height)
                With .PagePanel(Index)
                    k = .Left
                    iTop = .Top
                End With
                For iCount = iStartPic To iEndPic
                    If Not (.ExPic(iCount)) Is Nothing Then
                        With .ExPic(iCount)
                            Call SetRect(RectPic, _
                                            k + .Left, _
                                            iTop + .Top, _
                                            k + .Left + .Width, _
                                            iTop + .Top + .Height)
                        End With
                        ' A nonzero result means the rectangles overlap. Pictures lying wholly
                        ' outside the visible panel are not refreshed.
                        intRet = IntersectRect(RetRect, RectPic, RectPage)
                        If intRet Then .ExPic(iCount).Refresh()
                    End If
                Next

            End With

        Catch ex As Exception
        End Try
    End Sub
#End Region
#Region "アプリケーションの透明度の設定"
    ''' <summary>
    ''' Hides a form at once: with Opacity at 0, Refresh and DoEvents let the change take effect
    ''' before the caller goes on.
    ''' </summary>
    Public Sub DoOpacity(ByVal frm As Form)
        'アプリケーションの透明度の設定
        Try
            frm.Opacity = 0
            frm.Refresh()
            Application.DoEvents()
        Catch
        End Try
    End Sub
#End Region
#Region "フグリッドの色のインデックス取得"
    ''' <summary>
    ''' Splits a packed colour code whose low byte is red, then green, then blue. For example,
    ''' 197121 = 3*65536 + 2*256 + 1 gives red 1, green 2, blue 3. The parts are rebuilt with RGB
    ''' and looked up with GetAlbumColorIndex.
    ''' </summary>
    Public Function GetAlbumColorIndexFromRTFRGB(ByVal tmpRGB As Integer) As Integer
        'フグリッドの色のインデックス取得
        'tmpRGB      :色コード
        Dim iRed As Byte
        Dim iGreen As Byte
        Dim iBlue As Byte
        Dim iRet As Integer
        Dim iTmp As Integer

        ' CByte raises an overflow error if a part falls outside 0 to 255, as happens with
        ' negative input or input above &HFFFFFF.
        iTmp = tmpRGB Mod 256
        iRed = CByte(iTmp)

        iTmp = tmpRGB \ 256
        iGreen = CByte(iTmp Mod 256)

        iBlue = CByte(iTmp \ 256)

        iRet = GetAlbumColorIndex(RGB(iRed, iGreen, iBlue))
        GetAlbumColorIndexFromRTFRGB = iRet
    End Function
#End Region
#Region "書式化された年号の取得"
    ''' <summary>
    ''' Builds an era name plus a year without leading zeros. For example, 2020 gives 令和2, 2019 with
    ''' a month before 5 gives 平成31, 2019 from month 5 gives 令和1, 1990 gives 平成2, and 1980 gives
    ''' 昭和55.
    ''' </summary>
    Public Function GetFormattedNengou(ByVal strYear As String, ByVal strMonth As String) As String
        '書式化された年号の取得
        Dim iYear As Integer
        Dim strNengou As String
        Dim strNen As String

        ' Val turns non-numeric text into 0, so a blank year falls through to the 昭和 branch and
        ' yields a negative year.
        If Val(strYear) > 2019 Then
            strNengou = "令和"
            iYear = CInt(Val(strYear) - 2018)
        ElseIf Val(strYear) = 2019 Then
            ' Only in 2019 does the month matter. Months 1 to 4 stay 平成, and any other Val result,
            ' including 0 for a blank month, gives 令和.
            If Val(strMonth) < 5 Then
                strNengou = "平成"
                iYear = CInt(Val(strYear) - 1988)

            Else
                strNengou = "令和"
                iYear = CInt(Val(strYear) - 2018)

            End If
        ElseIf Val(strYear) >= 1989 Then
            strNengou = "平成"
            iYear = CInt(Val(strYear) - 1988)
        Else
            strNengou = "昭和"
            iYear = CInt(Val(strYear) - 1925)
        End If
        strNen = iYear.ToString("####0")

        GetFormattedNengou = strNengou & strNen

    End Function
#End Region
#Region "ファイル名変更用の書式化された年号の取得"
    ''' <summary>
    ''' Same era boundaries as GetFormattedNengou, but returns a letter plus a zero-padded two-digit
    ''' year for file names. For example, 2020 gives R02, 2019 in April gives H31, and 1980 gives
    ''' S55.
    ''' </summary>
    Public Function GetFormattedNengouForReNameFile(ByVal year As Integer, ByVal month As Integer) As String
        'ファイル名変更用の書式化された年号の取得
        Dim iYear As Integer
        Dim strNengou As String
        Dim strNen As String

        If Val(year) > 2019 Then
            strNengou = "R"
            iYear = CInt(Val(year) - 2018)
        ElseIf Val(year) = 2019 Then
            If Val(month) < 5 Then
                strNengou = "H"
                iYear = CInt(Val(year) - 1988)
            Else
                strNengou = "R"
                iYear = CInt(Val(year) - 2018)
            End If
        ElseIf year >= 1989 Then
            strNengou = "H"
            iYear = year - 1988
        Else
            strNengou = "S"
            iYear = year - 1925
        End If
        ' The "00" format pads only to two digits, so a value of 100 or more gives three digits.
        strNen = iYear.ToString("00")
        GetFormattedNengouForReNameFile = strNengou & strNen

    End Function
#End Region
#Region "メニューの編集→コメントの挿入処理"
    ''' <summary>
    ''' Returns True when at least one caption was inserted. PictureRenewal and SetAlbumDirty run
    ''' even when nothing changed.
    ''' </summary>
    Public Function AddAlbumSATUEIBI() As Boolean
        Dim bChange As Boolean
        If cAlbumObjectDraw.m_OptInsertTargetIndex = 0 Then
            '選択した画像のみに挿入
            bChange = RegAlbumYokoTextBoxClassForSelectedPic()
        Else
            '全画像に挿入
            bChange = RegAlbumYokoTextBoxClassForAllPic()
        End If
        Call PictureRenewal()
        Call SetAlbumDirty()
        AddAlbumSATUEIBI = bChange
    End Function
#End Region

    ''' <summary>
    ''' Swaps the two ByRef values through a temporary variable.
    ''' </summary>
    Private Sub ExChange(ByRef Width As Integer, ByRef Height As Integer)
        Dim tmp As Integer
        tmp = Width
        Width = Height
        Height = tmp
    End Sub
    ''' <summary>
    ''' Adjusts a picture's pixel size for its EXIF Orientation value. Values 5 to 8 involve a 90 or
    ''' 270 degree turn, so width and height are swapped; for example, 4000x3000 with orientation 6
    ''' becomes 3000x4000. All other values leave the size unchanged.
    ''' </summary>
    Public Sub SetOrientation(ByVal Orientation As Integer, _
                              ByRef Width As Integer, _
                              ByRef Height As Integer)
        Select Case Orientation
            Case 0
                '標準の方向
            Case 1
                '反時計回りに時計回り方向に90度回転
            Case 2
                '上下反転
            Case 3
                '反時計回りに時計回り方向に180度回転。左右が反転(垂直に反転)
            Case 4
                '左右反転
            Case 5
                '標準の方向に対し時計回りに90度回転。左右が反転(垂直に反転)
                Swap(Width, Height)
            Case 6
                '標準の方向に対し時計回りに90度回転
                Swap(Width, Height)
            Case 7
                '標準の方向に対し時計回り方向に270度回転。左右が反転(垂直に反転)
                Swap(Width, Height)
            Case 8
                '標準の方向に対し時計回り方向に270度回転
                Swap(Width, Height)
        End Select
    End Sub
    ''' <summary>
    ''' Returns the rectangle a picture occupies inside a PictW x PictH frame after fitting, zoom
    ''' and alignment. If the file is missing or its size reads as zero, the whole frame is returned
    ''' instead.
    ''' </summary>
    Public Function GetPicAlignedRect(ByVal PicNum As Integer, ByVal PictW As Integer, ByVal PictH As Integer) As RectangleF
        Dim ExL As Integer
        Dim ExH As Integer
        Dim ExW As Integer
        Dim ExT As Integer
        Dim PicSizeH As Integer
        Dim PicSizeW As Integer
        Dim fullPath As String = m_AlbumTempDataFolderPath & PicArray(PicNum)
        If Not My.Computer.FileSystem.FileExists(fullPath) Then
            Return New RectangleF(0, 0, PictW, PictH)
        End If

        GetPicSizeEx(fullPath, PicSizeW, PicSizeH)

        Dim tmpKAKUTYOSI As String
        Dim Orientation As Integer
        Dim retStatus As Integer

        ' With auto-rotation on, JPEG files are measured after applying their orientation, so a
        ' portrait shot taken sideways is fitted as portrait. The size is left unchanged if
        ' GetJPEGOrientation returns a nonzero status.
        If m_FlagPicAutoRotation Then
            '画像自動回転実行の場合
            tmpKAKUTYOSI = GetKAKUTYOSI(fullPath)
            If tmpKAKUTYOSI = ".JPG" Or tmpKAKUTYOSI = ".JPEG" Then
                retStatus = GetJPEGOrientation(fullPath, Orientation)
                If retStatus = 0 Then Call SetOrientation(Orientation, PicSizeW, PicSizeH)
            End If
        End If

        If PicSizeW = 0 Or PicSizeH = 0 Then
            Return New RectangleF(0, 0, PictW, PictH)
        End If

        ''ExPicの位置、大きさを取得(キャンバス分)
        PicRectPictureShow(ExL, ExW, ExT, ExH, PicSizeW, PicSizeH, PictH, PictW, 1.0F)

        'ここで写真を画面サイズに収まる倍率で、更にスライダーバーで指定された倍率に
        '拡大後の画面の位置、幅、高さを求める
        'ExLeft      :左位置(座標系はＭＭ)
        'ExTop       :上位置(座標系はＭＭ)
        'ExWidth     :幅(座標系はＭＭ)
        'ExHeight    :高さ(座標系はＭＭ)
        'PictW       :写真の幅
        'PictH       :写真の高さ
        'PicSizeRate:拡大率

        'ここで写真を画面サイズに収まる倍率で、更にスライダーバーで指定
        '拡大後の画面の位置、幅、高さを求める
        'ByRef EXLeft; Single; 拡大後の画面の位置
        'ByRef EXTop: Single;  〃
        'ByRef ExWidth: Single; 拡大後の画面の幅
        'ByRef ExHeight: Single; 拡大後の画面の高さ
        'PictW       :写真の幅
        'PictH       :写真の高さ
        'PicSizeRate:拡大率
        'PicAlignH  :水平位置 0:左詰め 1;中央 2:右詰め
        'PicAlignV  :垂直位置 0:上詰め 1;中央 2:下詰め
        Dim sngL As Single = ExL
        Dim sngT As Single = ExT
        Dim sngW As Single = ExW
        Dim sngH As Single = ExH
        ' The fit-to-frame result from PicRectPictureShow at rate 1.0 is copied into Singles,
        ' because GetPicSizeRateLocation updates them in place using this picture's
        ' m_PicSizeRates, m_PicAlignH and m_PicAlignV entries.
        Call GetPicSizeRateLocation(sngL, _
                                sngT, _
                                sngW, _
                                sngH, _
                                PictW, _
                                PictH, _
                                m_PicSizeRates(PicNum), _
                                m_PicAlignH(PicNum), _
                                m_PicAlignV(PicNum))

        ' CInt rounds to the nearest integer, with halves going to even, so the returned rectangle
        ' has whole-unit edges.
        ExH = CInt(sngH)
        ExW = CInt(sngW)
        ExT = CInt(sngT)
        ExL = CInt(sngL)

        Return New RectangleF(ExL, ExT, ExW, ExH)
    End Function
    ''' <summary>
    ''' Places the box 3 units inside one corner of rectF. For example, with rect L=10, T=20, W=100,
    ''' H=80 and a 30x10 box, RightDown gives PL=77 and pt=87. A value outside the four cases leaves
    ''' PL and pt untouched, so pW and pH must be set beforehand.
    ''' </summary>
    Public Sub SetSATUEIBIPos(ByVal objClass As cTextBox, ByVal rectF As RectangleF, ByVal SATUEIBIArrangeIndex As SATUEIBIArrange)
        With objClass
            Select Case m_SATUEIBIArrangeIndex
                Case SATUEIBIArrange.MM_LeftDown
                    .PL = rectF.Left + 3
                    .pt = rectF.Top + rectF.Height - .pH - 3
                Case SATUEIBIArrange.MM_LeftUp
                    .PL = rectF.Left + 3
                    .pt = rectF.Top + 3
                Case SATUEIBIArrange.MM_RightDown
                    .PL = rectF.Left + rectF.Width - .pW - 3
                    .pt = rectF.Top + rectF.Height - .pH - 3
                Case SATUEIBIArrange.MM_RightUp
                    .PL = rectF.Left + rectF.Width - .pW - 3
                    .pt = rectF.Top + 3
            End Select
        End With
    End Sub
#Region "選択している画面のコメントの挿入"
    ''' <summary>
    ''' Inserts a caption box for the single selected picture, or for each picture in a multiple
    ''' selection. Returns True if any box was added.
    ''' </summary>
    Private Function RegAlbumYokoTextBoxClassForSelectedPic() As Boolean
        'コメントの挿入 現在選択されている写真のみ
        Dim i As Integer
        Dim tmpZorder As Integer
        Dim strComment As String
        Dim DispSize As SizeF
        Dim YokoTextBoxSize As Size

        Dim YokoTextBox As cTextBox
        Dim bChange As Boolean
        Dim PicRect As RectangleF
        Dim SelectedPicNumber As Integer

        ' With On Error Resume Next, a failing statement is skipped and the loop or insert
        ' continues rather than aborting.
        On Error Resume Next '--------------------->>>>>>

        If m_AlbumForm.ExPic(0) Is Nothing Then Exit Function
        ' An upper bound of 0 or less is treated as a single selection, which is read from
        ' m_SelectedPicNum instead of the array.
        If UBound(m_SelectedPicNumArray) <= 0 Then
            SelectedPicNumber = m_SelectedPicNum
            ' Picture numbers run from 1 up to the second dimension of YokoTextBoxArray. Anything
            ' outside that range returns False without changes.
            If Not (SelectedPicNumber >= 1 And SelectedPicNumber <= UBound(YokoTextBoxArray, 2)) Then
                RegAlbumYokoTextBoxClassForSelectedPic = False
                Exit Function
            End If
            If m_OptPicInfoIndex = 0 Then
                strComment = GetFormattedSATUEIBI(SelectedPicNumber)
            Else
                strComment = m_strFormat
            End If

            ' An empty text adds nothing and also keeps the picture's old caption. Only a
            ' non-empty text replaces it, so each picture keeps at most one caption box from this
            ' path.
            If Not (strComment = "") Then
                Call DeleteSelectedSATUEIBI(SelectedPicNumber)
                bChange = True
                YokoTextBox = New cTextBox
                With YokoTextBox
                    .PicInfo = True
                    If m_AlphaBlend = 0 Then
                        .FlagAlphaBlend = False
                    Else
                        .FlagAlphaBlend = True
                        .AlphaBlendPercent = m_AlphaBlendPercent
                    End If
                    .BackColorIndex = m_SATUEIBIBackColorIndex
                    .RectFontName = m_SATUEIBIFontNameIndex
                    .RectFontSize = retFontSize(m_SATUEIBIFontSizeIndex)
                    .RectFontColorIndex = m_SATUEIBIFontColorIndex
                    .PenStyle = cPenStyle.mm_PS_NULL
                    .RectAlignH = nAlignH.mm_Center
                    .RectAlignV = nAlignV.mm_vCenter
                    .AutoSize = True
                    .RectFontBold = m_SATUEIBIFlagFontBold
                    .strText = strComment
                End With
                Call GetTextBoxSize(YokoTextBox, YokoTextBox.RectFontSize, YokoTextBoxSize, EnumObjectSelect.mm_YokoTextBox)
                With YokoTextBox
                    .pW = YokoTextBoxSize.Width
                    .pH = YokoTextBoxSize.Height
                    ' The box is positioned against the picture's aligned rectangle on its page,
                    ' so it sits on the photo itself rather than on the empty margin of the frame.
                    Call GetAlbumPictureSize(GetPicPageNum(SelectedPicNumber), DispSize, m_FlagPaperSize, True)
                    PicRect = GetPicAlignedRect(SelectedPicNumber, DispSize.Width, DispSize.Height)

                    Call SetSATUEIBIPos(YokoTextBox, PicRect, m_SATUEIBIArrangeIndex)
                    ' Putting the Zorder one above the current maximum for this picture draws the
                    ' caption over every existing object of the picture.
                    tmpZorder = GetMaxZorder(0, SelectedPicNumber)
                    .Zorder = tmpZorder + 1
                End With
                ' The slot count gives the next key. For example, picture 3 with 2 boxes gets key
                ' "2003", and the count becomes 3. Keys stay distinct between pictures while each
                ' picture has at most 1000 boxes.
                i = YokoTextBoxArray(0, SelectedPicNumber)
                YokoTextBoxArray(0, SelectedPicNumber) = i + 1
                m_colYokoTextBox(0).Add(CStr((SelectedPicNumber - 1) * 1000 + i + 1), YokoTextBox)
                YokoTextBox = Nothing
            End If
            RegAlbumYokoTextBoxClassForSelectedPic = bChange
        Else
            '複数の場合
            Dim stw(UBound(m_SelectedPicNumArray, 1)) As Integer
            Dim ix As Integer
            ' The selection is copied before sorting, so pictures are processed in ascending order
            ' while m_SelectedPicNumArray keeps its own order.
            Array.Copy(m_SelectedPicNumArray, stw, UBound(m_SelectedPicNumArray, 1) + 1)
            Array.Sort(stw)
            For ix = 0 To UBound(stw)
                SelectedPicNumber = stw(ix)
                ' Out-of-range entries are skipped one by one instead of ending the whole insert.
                If Not (SelectedPicNumber >= 1 And SelectedPicNumber <= UBound(YokoTextBoxArray, 2)) Then Continue For
                If m_OptPicInfoIndex = 0 Then
                    strComment = GetFormattedSATUEIBI(SelectedPicNumber)
                Else
                    strComment = m_strFormat
                End If
                If Not (strComment = "") Then
                    Call DeleteSelectedSATUEIBI(SelectedPicNumber)
                    bChange = True
                    YokoTextBox = New cTextBox
                    With YokoTextBox
                        .PicInfo = True
                        If m_AlphaBlend = 0 Then
                            .FlagAlphaBlend = False
                        Else
                            .FlagAlphaBlend = True
                            .AlphaBlendPercent = m_AlphaBlendPercent
                        End If
                        .BackColorIndex = m_SATUEIBIBackColorIndex
                        .RectFontName = m_SATUEIBIFontNameIndex
                        .RectFontSize = retFontSize(m_SATUEIBIFontSizeIndex)
                        .RectFontColorIndex = m_SATUEIBIFontColorIndex
                        .PenStyle = cPenStyle.mm_PS_NULL
                        .RectAlignH = nAlignH.mm_Center
                        .RectAlignV = nAlignV.mm_vCenter
                        .AutoSize = True
                        .RectFontBold = m_SATUEIBIFlagFontBold
                        .strText = strComment
                    End With
                    Call GetTextBoxSize(YokoTextBox, YokoTextBox.RectFontSize, YokoTextBoxSize, EnumObjectSelect.mm_YokoTextBox)
                    With YokoTextBox
                        .pW = YokoTextBoxSize.Width
                        .pH = YokoTextBoxSize.Height
                        Call GetAlbumPictureSize(GetPicPageNum(SelectedPicNumber), DispSize, m_FlagPaperSize, True)
                        PicRect = GetPicAlignedRect(SelectedPicNumber, DispSize.Width, DispSize.Height)
                        Call SetSATUEIBIPos(YokoTextBox, PicRect, m_SATUEIBIArrangeIndex)
                        tmpZorder = GetMaxZorder(0, SelectedPicNumber)
                        .Zorder = tmpZorder + 1
                    End With
                    i = YokoTextBoxArray(0, SelectedPicNumber)
                    YokoTextBoxArray(0, SelectedPicNumber) = i + 1
                    m_colYokoTextBox(0).Add(CStr((SelectedPicNumber - 1) * 1000 + i + 1), YokoTextBox)
                    YokoTextBox = Nothing
                End If
            Next
            RegAlbumYokoTextBoxClassForSelectedPic = bChange
        End If

    End Function
#End Region
#Region "選択されている写真のコメント削除"
    ''' <summary>
    ''' Removes the first box of the picture whose PicInfo is True, then shifts the later keys down
    ''' one slot so they stay contiguous from 1 and match the decremented count.
    ''' </summary>
    Private Sub DeleteSelectedSATUEIBI(ByVal PicNum As Integer)
        'コメントの変更(削除、複写作成、修正
        'ByVal PicNum As Integer =写真の識別子
        Dim k As Integer
        Dim FlagFind As Boolean
        Dim j As Integer
        Dim i As Integer
        Dim YokoTextBox As cTextBox

        On Error Resume Next '--------------------->>>>>>

        i = YokoTextBoxArray(0, PicNum)
        FlagFind = False
        ' If a lookup fails or finds nothing, YokoTextBox is still Nothing from the reset at the
        ' end of the previous pass, so that slot is skipped.
        For j = 1 To i
            YokoTextBox = m_colYokoTextBox(0).Item(CStr((PicNum - 1) * 1000 + j))
            If YokoTextBox Is Nothing Then
                Continue For
            Else
                If YokoTextBox.PicInfo Then
                    m_colYokoTextBox(0).Remove(CStr((PicNum - 1) * 1000 + j))
                    FlagFind = True
                    k = j
                    YokoTextBox = Nothing
                    Exit For
                End If
            End If
            YokoTextBox = Nothing
        Next

        If FlagFind Then
            ' For example, with keys 1001 to 1003 and the caption at 1002, that key is removed,
            ' 1003 is re-added as 1002, and the count drops from 3 to 2.
            For j = k + 1 To i
                YokoTextBox = m_colYokoTextBox(0).Item(CStr((PicNum - 1) * 1000 + j))
                If YokoTextBox Is Nothing Then
                    Continue For
                Else
                    m_colYokoTextBox(0).Remove(CStr((PicNum - 1) * 1000 + j))
                    m_colYokoTextBox(0).Add(CStr((PicNum - 1) * 1000 + j - 1), YokoTextBox)
                End If
                YokoTextBox = Nothing
            Next
            YokoTextBoxArray(0, PicNum) = YokoTextBoxArray(0, PicNum) - 1
        End If
        ' The album is marked dirty even when no caption box was found.
        Call SetAlbumDirty()
    End Sub
#End Region

End Module
End Namespace

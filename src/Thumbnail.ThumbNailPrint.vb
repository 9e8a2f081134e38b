' Prints a thumbnail sheet of folder pictures by temporarily reshaping the shared album print
' state into a single grid layout, running the normal preview, and then writing the saved values
' back. ThumbNailPrint takes a snapshot of the picture, title, alignment, page-info, margin and
' style globals. It lets frmThumbNailPrint and frmPrintSetting collect options, rebuilds the
' arrays from strMyFile and calls DoPreview. The cancel path and the finish path both restore that
' snapshot. The remaining handlers pass toolbar clicks on to album commands behind shared busy
' guards, and the back/forward helpers walk the ThumbNailpidlFQ folder history and label its
' buttons.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.Win32
Imports System.Runtime.InteropServices.Marshal
Imports System.Math
Imports System.Drawing.Printing
Imports System.IO
Imports Microsoft.WindowsAPICodePack

Namespace FreePhotomasterPro.NET
Partial Public Class Thumbnail
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Once frmThumbNailPrint returns OK, the album globals are overwritten in place, so each later
    ''' exit must run the full restore sequence. The early exits before that point leave state
    ''' untouched.
    ''' </summary>
    Public Sub ThumbNailPrint()
        Dim a As Integer
        Dim iTTotalPageNum As Integer
        Dim iPageLayoutStyle, iPageSelectPiecies As Integer
        Dim bPageFlagTitle, bPageFlagComment, bPageFlagHeader, bPageFlagFooter As Boolean
        Dim fontstyle As Integer
        Dim bTitleFontBold As Boolean
        Dim iTitleFontSize As Integer
        Dim colortitle As Integer
        Dim iTitleHAlign, iTitleVAlign As Integer

        Dim bPageTitleULine As Boolean
        Dim iPageTitleStyle1, iPageTitleStyle2, iPageTitleStyleColor As Integer
        Dim iPagePicStyle1, iPagePicStyle2, iPagePicStyleColor As Integer

        Dim iPageTitleH, iPagePPH, iPagePPV As Integer
        Dim sPagenRatio As Single

        Dim iPageLmargin, iPageRmargin, iPageUmargin, iPageDmargin As Integer

        Dim strPicArray() As String
        Dim strTitleArray() As String
        Dim strTitleRTFArray() As String
        Dim aryPicSizeRates() As EnumPicSizeRate
        Dim aryPicAlignH() As mObjectCommon.nAlignH
        Dim aryPicAlignV() As mObjectCommon.nAlignV
        Dim iPicCounter As Integer
        Dim bGroupTitle As Boolean

        Dim PageInfoTemp() As PageInfo
        Dim bOldYARRow As Boolean
        Dim iOldPicCounter As Integer
        Dim iOldm_FlagPaperSize As Integer
        Dim bOldm_FlagYohakuShow As Boolean

        Dim iPicKosu, iTotalKosu As Integer

        strTitleArray = Nothing
        strTitleRTFArray = Nothing
        ' iPicKosu starts as the album page count, and GetTotalKosu turns it into the number of
        ' picture slots to snapshot. It is reused further down as pictures per sheet.
        iPicKosu = cPublicVar.m_TotalpageNum
        iTotalKosu = GetTotalKosu(iPicKosu)


        ' Kept because m_FlagShowGroupTitle is forced False for the sheet and must be put back on
        ' both exit paths.
        bGroupTitle = m_FlagShowGroupTitle
        If FlagPrintPreviewFormShown = True Then
            PrintPreviewForm.Visible = False
        End If
        ' Both exits here happen before any global is changed, so nothing needs restoring.
        If IsVBReportDllExists() = False Then Exit Sub
        frmThumbNailPrint.ShowDialog()
        If m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel Then Exit Sub
        Application.DoEvents()

        ' Snapshot copies sized from the current bounds. Titles are saved only when file names are
        ' printed, and the restore checks the same flag, so FlagThumbNailFileName must not change
        ' during the call.
        ReDim strPicArray(GetUbound(PicArray, 0))
        ReDim aryPicSizeRates(GetUbound(m_PicSizeRates, 0))
        ReDim aryPicAlignH(GetUbound(m_PicAlignH, 0))
        ReDim aryPicAlignV(GetUbound(m_PicAlignV, 0))
        For iPicCounter = 1 To iTotalKosu
            strPicArray(iPicCounter) = PicArray(iPicCounter)
        Next
        For iPicCounter = 1 To GetUbound(m_PicSizeRates, 0)
            aryPicSizeRates(iPicCounter) = m_PicSizeRates(iPicCounter)
            aryPicAlignH(iPicCounter) = m_PicAlignH(iPicCounter)
            aryPicAlignV(iPicCounter) = m_PicAlignV(iPicCounter)
        Next
        If FlagThumbNailFileName = True Then
            ReDim strTitleArray(GetUbound(TitleArray, 0))
            ReDim strTitleRTFArray(GetUbound(RTFTitleArray, 0))
            For iPicCounter = 1 To iTotalKosu
                strTitleArray(iPicCounter) = TitleArray(iPicCounter)
                strTitleRTFArray(iPicCounter) = RTFTitleArray(iPicCounter)
                RTFTitleArray(iPicCounter) = String.Empty 'PrintPreviewForm_Load での設定文字列削除のため
            Next
        End If
        ' PageInfoTemp holds pages 0 through m_TotalpageNum so the album's page list can be
        ' rebuilt exactly at the end.
        ReDim PageInfoTemp(m_TotalpageNum)
        For iPicCounter = 0 To m_TotalpageNum
            PageInfoTemp(iPicCounter) = tmPageInfo(iPicCounter)
        Next

        ' Collapses the page list to one template page. It gets grid layout 3 when more than one
        ' picture fits on a sheet, otherwise layout 1, on the paper chosen in the dialog.
        ReDim tmPageInfo(0)
        If ThumbNailTateNum * ThumbNailYokoNum > 1 Then
            tmPageInfo(0).tmLayoutStyle = 3
        Else
            tmPageInfo(0).tmLayoutStyle = 1
        End If
        tmPageInfo(0).tmSelectedPicSheetNum = 0
        tmPageInfo(0).tmFlagSelectedPaper = ThumbNailPageIndex

        ' Scalar state changed below is captured here and written back by both exit paths.
        iOldPicCounter = LastPicNum
        iOldm_FlagPaperSize = m_FlagPaperSize
        bOldYARRow = m_FlagTYArray
        iTTotalPageNum = m_TotalpageNum
        bOldm_FlagYohakuShow = m_FlagYohakuShow
        ' Captures the style attributes that the With block below overwrites, so they can be
        ' written back field by field.
        iPageLayoutStyle = cPageAttribute.GetTateNum(0)
        iPageSelectPiecies = cPageAttribute.GetYokoNum(0)
        iPageLmargin = cPageAttribute.GetFlagSelectedPaper(0)
        bPageFlagTitle = cPageAttribute.GetFlagTitle(0)
        bPageFlagComment = cPageAttribute.GetFlagComment(0)
        bPageFlagHeader = cPageAttribute.GetFlagHeader(0)
        bPageFlagFooter = cPageAttribute.GetFlagFooter(0)
        fontstyle = cPageAttribute.GetTitleFontName(0)
        bTitleFontBold = cPageAttribute.GetTitleFontBold(0)
        iTitleFontSize = cPageAttribute.GetTitleFontSize(0)
        colortitle = cPageAttribute.GetTitleFontColor(0)
        iTitleHAlign = cPageAttribute.GetTitleAlignH(0)
        iTitleVAlign = cPageAttribute.GetTitleAlignV(0)
        bPageTitleULine = cPageAttribute.GetTitleULine(0)
        iPageTitleStyle1 = cPageAttribute.GetTitleStyle1(0)
        iPageTitleStyle2 = cPageAttribute.GetTitleStyle2(0)
        iPageTitleStyleColor = cPageAttribute.GetTitleStyleColor(0)
        iPagePicStyle1 = cPageAttribute.GetPicStyle1(0)
        iPagePicStyle2 = cPageAttribute.GetPicStyle2(0)
        iPagePicStyleColor = cPageAttribute.GetPicStyleColor(0)
        iPageTitleH = cPageAttribute.GetTitleH(0)
        iPagePPH = cPageAttribute.GetPPH(0)
        iPagePPV = cPageAttribute.GetPPV(0)
        ' Margins of the chosen paper are saved before the zero-margin option may set all four to
        ' 2.
        iPageLmargin = Lmargin(tmPageInfo(0).tmFlagSelectedPaper)
        iPageRmargin = Rmargin(tmPageInfo(0).tmFlagSelectedPaper)
        iPageUmargin = Umargin(tmPageInfo(0).tmFlagSelectedPaper)
        iPageDmargin = Dmargin(tmPageInfo(0).tmFlagSelectedPaper)

        If m_FlagThumbNailPrintYOHAKU = EnumThumbNailPrintYOHAKU.MM_ZEROYOHAKU Then
            Lmargin(tmPageInfo(0).tmFlagSelectedPaper) = 2
            Rmargin(tmPageInfo(0).tmFlagSelectedPaper) = 2
            Umargin(tmPageInfo(0).tmFlagSelectedPaper) = 2
            Dmargin(tmPageInfo(0).tmFlagSelectedPaper) = 2
        End If

        ' Portrait and landscape of the same paper share one m_FlagPaperSize value. An index
        ' outside 0–3 leaves the previous value in place.
        Select Case (ThumbNailPageIndex)
            Case 0  ''A4 縦用紙
                m_FlagPaperSize = 0
            Case 1  ''A4 横用紙
                m_FlagPaperSize = 0
            Case 2  ''A3 縦用紙
                m_FlagPaperSize = 1
            Case 3  ''A3 横用紙
                m_FlagPaperSize = 1
        End Select

        ' These flags are restored later, except m_FlagPrintFolderSelect, which is set True on
        ' either exit.
        m_FlagTYArray = False
        m_FlagYohakuShow = False
        m_FlagPrintFolderSelect = False
        ' A thumbnail sheet prints one page to a sheet, whatever 印刷方法 the album print used last (put back below).
        Dim OldPrintLayoutType As PrintType = m_PrintLayoutType
        m_PrintLayoutType = PrintType.SinglePrint

        ' Targets the tmStyle slot addressed by the template page's layout, sheet 0 and paper. The
        ' restore writes to the same slot because tmPageInfo(0) still holds this template when the
        ' restore runs.
        With tmStyle(tmPageInfo(0).tmLayoutStyle, tmPageInfo(0).tmSelectedPicSheetNum, tmPageInfo(0).tmFlagSelectedPaper)
            .tmTatenum = ThumbNailTateNum
            .tmYokonum = ThumbNailYokoNum
            If FlagThumbNailFileName = True Then
                .tmFlagTitle = True
            Else
                .tmFlagTitle = False
            End If
            .tmFlagComment = False
            .tmFlagHeader = False
            .tmFlagFooter = False
            ' Title text is fixed to a small font (size 8) with alignment 2 on both axes, whatever
            ' the album's own title style is.
            .tmTitleFont.tmFontName = 2
            .tmTitleFont.tmFontBold = False
            .tmTitleFont.tmFontSize = 8
            .tmTitleFont.tmFontColor = 0
            .tmTitleFont.tmAlignH = 2
            .tmTitleFont.tmAlignV = 2
            .tmTitleFont.tmULine = False
            .tmTitleFont.tmStyle1 = 0
            .tmPicFont.tmStyle1 = 0
            .tmTitleH = 3
            If m_FlagThumbNailPrintYOHAKU = EnumThumbNailPrintYOHAKU.MM_ZEROYOHAKU Then
                .tmPPV = 2
            Else
                .tmPPV = 1
            End If
            .tmPPH = 1
            ' The old ratio is saved before it is replaced, since both exits write sPagenRatio
            ' back.
            sPagenRatio = .tmnRatio
            .tmnRatio = 1.3333333F
        End With

        ' Page count is a ceiling division. For example, 10 files on a 3×4 grid gives 10 Mod 12 =
        ' 10, so Int(10/12)+1 = 1 page and 12 slots. 24 files gives exactly 2 pages. A grid with a
        ' zero dimension makes Mod raise a divide-by-zero error.
        iPicKosu = ThumbNailTateNum * ThumbNailYokoNum
        ' Index 0 takes every file in strMyFile in order. Any other index takes only the selected
        ' pictures.
        If ThumbNailPrintTargetIndex = 0 Then
            If intFileKen Mod iPicKosu = 0 Then
                m_TotalpageNum = intFileKen / iPicKosu
            Else
                m_TotalpageNum = Int(intFileKen / iPicKosu) + 1
            End If
            iTotalKosu = m_TotalpageNum * iPicKosu
            ' ReDim without Preserve clears PicArray. Slots past the real file count stay empty
            ' and pad the last sheet.
            ReDim PicArray(iTotalKosu)
            For a = 1 To intFileKen
                PicArray(a) = strMyFile(a)
            Next
            If FlagThumbNailFileName = True Then
                ReDim TitleArray(iTotalKosu)
                ReDim RTFTitleArray(iTotalKosu)
                For a = 1 To intFileKen
                    ' Only the file name, without the folder path, is used as the caption.
                    TitleArray(a) = System.IO.Path.GetFileName(mstrPath & PicArray(a))
                Next
            End If
            ' LastPicNum gets the real picture count, not the padded slot total.
            LastPicNum = intFileKen
        Else
            If m_SelectedTotalNum Mod iPicKosu = 0 Then
                m_TotalpageNum = m_SelectedTotalNum / iPicKosu
            Else
                m_TotalpageNum = Int(m_SelectedTotalNum / iPicKosu) + 1
            End If
            iTotalKosu = m_TotalpageNum * iPicKosu
            ReDim PicArray(iTotalKosu)
            For a = 1 To m_SelectedTotalNum
                ' Entries in PicNumStorage are one lower than the strMyFile index they refer to,
                ' hence the +1.
                PicArray(a) = strMyFile(PicNumStorage(a) + 1)
            Next
            If FlagThumbNailFileName = True Then
                ReDim TitleArray(iTotalKosu)
                ReDim RTFTitleArray(iTotalKosu)
                For a = 1 To m_SelectedTotalNum
                    TitleArray(a) = System.IO.Path.GetFileName(mstrPath & PicArray(a))
                Next
            End If
            LastPicNum = m_SelectedTotalNum
        End If

        ' Every slot, including index 0 and the padding, is reset to rate 1 and centered in both
        ' directions.
        ReDim m_PicSizeRates(iTotalKosu)
        ReDim m_PicAlignH(iTotalKosu)
        ReDim m_PicAlignV(iTotalKosu)
        For a = 0 To iTotalKosu
            m_PicSizeRates(a) = EnumPicSizeRate.mm_Rate1
            m_PicAlignH(a) = mObjectCommon.nAlignH.mm_Center
            m_PicAlignV(a) = mObjectCommon.nAlignV.mm_vCenter
        Next

        ' Preserve keeps the template in slot 0, which is then assigned to every page
        ' 1..m_TotalpageNum so all sheets share one layout.
        ReDim Preserve tmPageInfo(m_TotalpageNum)
        For a = 1 To m_TotalpageNum
            tmPageInfo(a) = tmPageInfo(0)
        Next

        ' Only the first album tab is marked for output, and group titles are off for the sheet.
        m_FlagShowGroupTitle = False
        ReDim m_GroupTabOutPut(m_AlbumTabNum - 1)
        m_GroupTabOutPut(0) = True
        For a = 1 To m_AlbumTabNum - 1
            m_GroupTabOutPut(a) = False
        Next


        ' The per-picture ratio array is built only for a 1×1 grid. Both exits set it back to
        ' Nothing.
        If ThumbNailTateNum * ThumbNailYokoNum = 1 Then
            SetThumbNailnRatioArray()
        End If

        ' The dialog's result is read from m_ReturnDialog, as with frmThumbNailPrint above.
        frmPrintSetting.ShowDialog()
        If m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel Then
            ' The cancel path undoes every change made since the first dialog, in the same order
            ' as the finish path below.
            m_FlagShowGroupTitle = bGroupTitle

            ' frmThumbNailPrint ReShowDialog()時にここに来るために必要
            m_FlagPrintFolderSelect = True
            m_PrintLayoutType = OldPrintLayoutType
            ' Strings are copied from index 1 and the rate/alignment arrays from index 0, matching
            ' how the snapshot was taken.
            ReDim PicArray(GetUbound(strPicArray, 0))
            For a = 1 To GetUbound(strPicArray, 0)
                PicArray(a) = strPicArray(a)
            Next

            ReDim m_PicSizeRates(GetUbound(aryPicSizeRates, 0))
            ReDim m_PicAlignH(GetUbound(aryPicAlignH, 0))
            ReDim m_PicAlignV(GetUbound(aryPicAlignV, 0))
            For a = 0 To GetUbound(m_PicSizeRates, 0)
                m_PicSizeRates(a) = aryPicSizeRates(a)
                m_PicAlignH(a) = aryPicAlignH(a)
                m_PicAlignV(a) = aryPicAlignV(a)
            Next

            If FlagThumbNailFileName = True Then
                ReDim TitleArray(GetUbound(strTitleArray, 0))
                ReDim RTFTitleArray(GetUbound(strTitleRTFArray, 0))
                For a = 1 To GetUbound(strTitleArray, 0)
                    TitleArray(a) = strTitleArray(a)
                    RTFTitleArray(a) = strTitleRTFArray(a)
                Next
            End If

            m_TotalpageNum = iTTotalPageNum
            m_FlagPaperSize = iOldm_FlagPaperSize
            m_FlagTYArray = bOldYARRow
            m_FlagYohakuShow = bOldm_FlagYohakuShow
            LastPicNum = iOldPicCounter
            ' This must run before tmPageInfo is restored. It relies on tmPageInfo(0) still being
            ' the thumbnail template, so the same tmStyle slot that was changed gets its values
            ' back.
            With tmStyle(tmPageInfo(0).tmLayoutStyle, tmPageInfo(0).tmSelectedPicSheetNum, tmPageInfo(0).tmFlagSelectedPaper)
                .tmTatenum = iPageLayoutStyle
                .tmYokonum = iPageSelectPiecies
                .tmFlagTitle = bPageFlagTitle
                .tmFlagComment = bPageFlagComment
                .tmFlagHeader = bPageFlagHeader
                .tmFlagFooter = bPageFlagFooter
                .tmTitleFont.tmFontName = fontstyle
                .tmTitleFont.tmFontBold = bTitleFontBold
                .tmTitleFont.tmFontSize = iTitleFontSize
                .tmTitleFont.tmFontColor = colortitle
                .tmTitleFont.tmAlignH = iTitleHAlign
                .tmTitleFont.tmAlignV = iTitleVAlign
                .tmTitleFont.tmULine = bPageTitleULine
                .tmTitleFont.tmStyle1 = iPageTitleStyle1
                .tmTitleFont.tmStyle2 = iPageTitleStyle2
                .tmTitleFont.tmStyleColor = iPageTitleStyleColor
                .tmPicFont.tmStyle1 = iPagePicStyle1
                .tmPicFont.tmStyle2 = iPagePicStyle2
                .tmPicFont.tmStyleColor = iPagePicStyleColor
                .tmTitleH = iPageTitleH
                .tmPPV = iPagePPV
                .tmPPH = iPagePPH
                .tmnRatio = sPagenRatio
            End With

            ' Margins are restored on the thumbnail's paper index for the same reason, before
            ' tmPageInfo is replaced.
            Lmargin(tmPageInfo(0).tmFlagSelectedPaper) = iPageLmargin
            Rmargin(tmPageInfo(0).tmFlagSelectedPaper) = iPageRmargin
            Umargin(tmPageInfo(0).tmFlagSelectedPaper) = iPageUmargin
            Dmargin(tmPageInfo(0).tmFlagSelectedPaper) = iPageDmargin

            ' The album's page list goes back last, once nothing more needs the template page.
            ReDim tmPageInfo(m_TotalpageNum)
            For a = 0 To m_TotalpageNum
                tmPageInfo(a) = PageInfoTemp(a)
            Next
            ThumbNailnRatioArray = Nothing
            Exit Sub
        End If

        Application.DoEvents()

        ' m_ThumbNailPrintBusy is True only while DoPreview runs for the thumbnail sheet.
        m_ThumbNailPrintBusy = True
        DoPreview()
        m_ThumbNailPrintBusy = False

        ' The finish path repeats the cancel path's restore, so any state added to the snapshot
        ' must be restored in both places.
        m_FlagShowGroupTitle = bGroupTitle
        ' frmThumbNailPrint ReShowDialog()時にここに来るために必要
        m_FlagPrintFolderSelect = True
        m_PrintLayoutType = OldPrintLayoutType
        ReDim PicArray(GetUbound(strPicArray, 0))
        For a = 1 To GetUbound(strPicArray, 0)
            PicArray(a) = strPicArray(a)
        Next

        ReDim m_PicSizeRates(GetUbound(aryPicSizeRates, 0))
        ReDim m_PicAlignH(GetUbound(aryPicAlignH, 0))
        ReDim m_PicAlignV(GetUbound(aryPicAlignV, 0))
        For a = 0 To GetUbound(m_PicSizeRates, 0)
            m_PicSizeRates(a) = aryPicSizeRates(a)
            m_PicAlignH(a) = aryPicAlignH(a)
            m_PicAlignV(a) = aryPicAlignV(a)
        Next

        If FlagThumbNailFileName = True Then
            ReDim TitleArray(GetUbound(strTitleArray, 0))
            ReDim RTFTitleArray(GetUbound(strTitleRTFArray, 0))
            For a = 1 To GetUbound(strTitleArray, 0)
                TitleArray(a) = strTitleArray(a)
                RTFTitleArray(a) = strTitleRTFArray(a)
            Next
        End If

        m_TotalpageNum = iTTotalPageNum
        m_FlagPaperSize = iOldm_FlagPaperSize
        m_FlagTYArray = bOldYARRow
        m_FlagYohakuShow = bOldm_FlagYohakuShow
        LastPicNum = iOldPicCounter

        With tmStyle(tmPageInfo(0).tmLayoutStyle, tmPageInfo(0).tmSelectedPicSheetNum, tmPageInfo(0).tmFlagSelectedPaper)
            .tmTatenum = iPageLayoutStyle
            .tmYokonum = iPageSelectPiecies
            .tmFlagTitle = bPageFlagTitle
            .tmFlagComment = bPageFlagComment
            .tmFlagHeader = bPageFlagHeader
            .tmFlagFooter = bPageFlagFooter
            .tmTitleFont.tmFontName = fontstyle
            .tmTitleFont.tmFontBold = bTitleFontBold
            .tmTitleFont.tmFontSize = iTitleFontSize
            .tmTitleFont.tmFontColor = colortitle
            .tmTitleFont.tmAlignH = iTitleHAlign
            .tmTitleFont.tmAlignV = iTitleVAlign
            .tmTitleFont.tmULine = bPageTitleULine
            .tmTitleFont.tmStyle1 = iPageTitleStyle1
            .tmTitleFont.tmStyle2 = iPageTitleStyle2
            .tmTitleFont.tmStyleColor = iPageTitleStyleColor
            .tmPicFont.tmStyle1 = iPagePicStyle1
            .tmPicFont.tmStyle2 = iPagePicStyle2
            .tmPicFont.tmStyleColor = iPagePicStyleColor
            .tmTitleH = iPageTitleH
            .tmPPV = iPagePPV
            .tmPPH = iPagePPH
            .tmnRatio = sPagenRatio
        End With

        Lmargin(tmPageInfo(0).tmFlagSelectedPaper) = iPageLmargin
        Rmargin(tmPageInfo(0).tmFlagSelectedPaper) = iPageRmargin
        Umargin(tmPageInfo(0).tmFlagSelectedPaper) = iPageUmargin
        Dmargin(tmPageInfo(0).tmFlagSelectedPaper) = iPageDmargin

        ReDim tmPageInfo(m_TotalpageNum)
        For a = 0 To m_TotalpageNum
            tmPageInfo(a) = PageInfoTemp(a)
        Next

        ThumbNailnRatioArray = Nothing
    End Sub


    ''' <summary>
    ''' Closes the form after hiding the color panel. Unlike the other toolbar buttons, it has no
    ''' busy guards.
    ''' </summary>
    Private Sub 終了ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        PanelColorVisibleFalse()
        Me.Close()

    End Sub

    ''' <summary>
    ''' Ignored while m_FlagPrePrint, m_FlagDraw or m_FlagAlbumSaveOrOpenBusy is set. Otherwise it
    ''' forwards to the 新規作成 menu item through PerformClick.
    ''' </summary>
    Private Sub 新規作成ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        PanelColorVisibleFalse()
        If m_FlagPrePrint = True Then Exit Sub
        If m_FlagDraw = True Then Exit Sub
        If m_FlagAlbumSaveOrOpenBusy = True Then Exit Sub

        新規作成.PerformClick()
    End Sub

    Private Sub 開くToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        PanelColorVisibleFalse()
        If m_FlagPrePrint = True Then Exit Sub
        If m_FlagDraw = True Then Exit Sub


        If m_FlagAlbumSaveOrOpenBusy = True Then Exit Sub
        ' After an album opens, the page-handling menus are refreshed. If the form was in viewer
        ' mode, it switches to standard mode and redraws the screen with FlagResize held True
        ' around ScreenChange.
        OpenAlbumFile()
        MenuEnablePageHandle()

        If m_FlagMode = AlbumModeSelection.ViewerMode Then    '09/1/31
            MenuCommandEnableChange(True)
            m_FlagMode = AlbumModeSelection.StandardMode
            SetToolbar1FlagModeChecked(m_FlagMode)
            FlagResize = True
            ScreenChange(True)
            FlagResize = False
        End If

    End Sub

    Private Sub 上書き保存ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        PanelColorVisibleFalse()
        If m_FlagPrePrint = True Then Exit Sub
        If m_FlagDraw = True Then Exit Sub
        If m_FlagAlbumSaveOrOpenBusy = True Then Exit Sub

        ' Uses the same three guards as the other toolbar buttons before calling SaveAs(True).
        SaveAs(True)


    End Sub

    Private Sub 印刷プレビューToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        PanelColorVisibleFalse()
        If m_FlagPrePrint = True Then Exit Sub
        If m_FlagDraw = True Then Exit Sub
        If m_FlagAlbumSaveOrOpenBusy = True Then Exit Sub

        ' PrintPreview runs only when no print, draw or album save/open is in progress.
        PrintPreview()

    End Sub

    Private Sub 印刷ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        PanelColorVisibleFalse()
        If m_FlagPrePrint = True Then Exit Sub
        If m_FlagDraw = True Then Exit Sub
        If m_FlagAlbumSaveOrOpenBusy = True Then Exit Sub

        ' DoPrint runs only when no print, draw or album save/open is in progress.
        DoPrint()
    End Sub

    Private Sub サムネイル一覧印刷ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        PanelColorVisibleFalse()
        If m_FlagPrePrint = True Then Exit Sub
        If m_FlagDraw = True Then Exit Sub
        If m_FlagAlbumSaveOrOpenBusy = True Then Exit Sub

        ' m_HowToThumbNailPrint is set before ThumbNailPrint runs, so it reflects this toolbar
        ' path.
        m_HowToThumbNailPrint = ThumbNailPrintPiecies.ThumbNailPiecies
        Me.ThumbNailPrint()

    End Sub

    ''' <summary>
    ''' Steps one place back in the ThumbNailpidlFQ history and selects that folder in the tree.
    ''' </summary>
    Private Sub 戻るButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
     Handles 戻るButton1.Click
        Dim tmpstrPath As String

        If m_FlagPrePrint = True Then Exit Sub
        If m_FlagAlbumSaveOrOpenBusy = True Then Exit Sub
        PanelColorVisibleFalse()
        ToolStrip1.Refresh()
        ' If the position drops below 0, the else branch clamps it to 0 and disables the back
        ' button.
        VirtualFolderPoint = VirtualFolderPoint - 1
        If VirtualFolderPoint >= 0 Then
            If VirtualFolderPoint = 0 Then
                戻るButton1.Enabled = False
            End If
            進むButton1.Enabled = True
            tmpstrPath = GetPathFromPIDL(ThumbNailpidlFQ(VirtualFolderPoint))
            ' An empty path skips the existence check and selection still goes ahead. A real path
            ' gets a trailing separator, and the method returns without selecting if that
            ' directory no longer exists.
            If tmpstrPath <> String.Empty Then
                If tmpstrPath.Substring(tmpstrPath.Length - 1, 1) <> m_strPathSeparatorChar Then
                    tmpstrPath = tmpstrPath & m_strPathSeparatorChar
                End If
                If DirectoryExists(tmpstrPath) = False Then
                    Exit Sub
                End If
            End If
            ' Both flags are True only for the duration of TV1DoSelect, so code it reaches can
            ' tell that the selection comes from history navigation.
            FlagDoUnDoFunction = True   '2010/2/24 マウスの戻るボタン判定に利用
            FlagUnDo = True
            Dim strPathName As String
            strPathName = GetPIDLNames(ThumbNailpidlFQ(VirtualFolderPoint))
            TV1DoSelect(strPathName, True, False)
            FlagDoUnDoFunction = False   '2010/2/24 マウスの戻るボタン判定に利用
            FlagUnDo = False
        Else
            VirtualFolderPoint = 0
            戻るButton1.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Fills the names of the history entries on each side of the given position. For example,
    ''' position 0 gives an empty previous name, and the last index gives an empty next name.
    ''' </summary>
    Private Sub Set戻る進むBeforeNextFolderName(ByVal tmpVirtualFolderPoint As Integer)
        Dim iPoint As Integer
        Dim strPath As String
        iPoint = tmpVirtualFolderPoint
        iPoint -= 1
        If iPoint >= 0 Then
            strPath = GetPIDLNames(ThumbNailpidlFQ(iPoint))
            emstrBeforeFolderName = GetVirtualFolderName(strPath)
        Else
            emstrBeforeFolderName = String.Empty
        End If
        iPoint = tmpVirtualFolderPoint
        iPoint += 1
        ' The upper bound of ThumbNailpidlFQ is the last valid history position.
        If iPoint <= GetUbound(ThumbNailpidlFQ, 0) Then
            strPath = GetPIDLNames(ThumbNailpidlFQ(iPoint))
            emstrNextFolderName = GetVirtualFolderName(strPath)
        Else
            emstrNextFolderName = String.Empty
        End If
    End Sub

    ''' <summary>
    ''' Each tooltip wraps the folder name in double quotes. With an empty name, the tooltip shows
    ''' just the quotes and the verb.
    ''' </summary>
    Private Sub Set戻る進むToolTip()
        ToolTip1.SetToolTip(戻るButton1, """" & emstrBeforeFolderName & """へ戻る")
        ToolTip1.SetToolTip(進むButton1, """" & emstrNextFolderName & """へ進む")
    End Sub
End Class
End Namespace

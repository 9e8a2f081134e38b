' Shows an informational form whose Print button prints the picture in Pic as a one-page sample by
' temporarily rewriting the application-wide print state and then putting it back. btnPrint_Click
' saves the picture as a JPEG in a TempWork folder. It copies the picture list, page info, style
' values and output flags into locals, then points the shared print settings at one picture on one
' page and opens frmPrintSetting. If the dialog is cancelled it restores the saved state and
' returns; otherwise it runs Thumbnail.DoPreview, restores the same state and deletes the
' temporary folder. The other handlers fade and close the form, repaint it when first shown, and
' open a web page in an external process.
Namespace FreePhotomasterPro.NET
Public Class frmWhatisMeasure
    ''' <summary>
    ''' This handler and FormClosing both call DoOpacity, so closing through this button runs it
    ''' twice: once here and once when Close raises FormClosing.
    ''' </summary>
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        DoOpacity(Me)
        Me.Close()
    End Sub

    ''' <summary>
    ''' Order matters throughout: every shared value overwritten for the sample must be captured
    ''' before it changes, and both exits after the dialog must restore the full set, because the
    ''' rest of the program keeps reading the same globals.
    ''' </summary>
    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click

        Dim strFileName As String = "strPhotomasterSample.jpg"
        Dim strFilePath As String
        Dim strTempFolderPath As String
        Dim numHeight As Integer

        Dim bmpTemp As Bitmap

        Dim numWidthPic As Integer
        Dim ii As Integer

        ' The sample gets its own TempWork subfolder under the album temp data folder, so the
        ' whole folder can be deleted at the end without touching other files.
        strTempFolderPath = m_AlbumTempDataFolderPath & m_strPathSeparatorChar & "TempWork"
        If My.Computer.FileSystem.DirectoryExists(strTempFolderPath) = False Then
            My.Computer.FileSystem.CreateDirectory(strTempFolderPath) '一時フォルダ作成
        End If

        ' The trailing separator is needed because both the file name and, later, mstrPath plus a
        ' picture name are appended directly to this string.
        strTempFolderPath = strTempFolderPath & m_strPathSeparatorChar '1つテンポラリフォルダ内にフォルダを作ってしまう。何かあった場合に消しやすい。

        '改造していないVersion 2アルバムの場合、サンプルフォルダ内にストレージがあるのだが，アップデートに消されるので避ける。

        strFilePath = strTempFolderPath & strFileName

        bmpTemp = Pic.Image
        numWidthPic = bmpTemp.Width
        numHeight = bmpTemp.Height

        ' The bitmap is written to disk because the sample reaches the print code only as a folder
        ' (mstrPath) and a file name (PicArray(1)), not as an in-memory image.
        bmpTemp.Save(strFilePath, System.Drawing.Imaging.ImageFormat.Jpeg)

        ' A preview window still visible from an earlier print is hidden before the new setup
        ' starts.
        If FlagPrintPreviewFormShown = True Then
            PrintPreviewForm.Visible = False
        End If

        ' This return happens before any shared state is changed, so nothing needs restoring on
        ' this path.
        If IsVBReportDllExists() = False Then Exit Sub

        ' strNamePartDeleted receives the copy of PicArray; the copy loop starts at 1, so element
        ' 0 is not carried over and picture names are handled as one-based.
        Dim strNamePartDeleted() As String

        Dim pInfoBackup() As PageInfo
        Dim numPageNumBackup As Integer
        Dim numLastPicNumBackup As Integer
        Dim flagPaperSizeBackup As Integer
        Dim flagTYArrayBackup As Boolean
        Dim flagYohakuShowBackup As Boolean

        '-------------クラスの情報をバックアップする変数----------------------------
        Dim numTateNumBackup As Integer
        Dim numYokoNumBackup As Integer
        Dim flagSelectedPaperBackup As Integer
        Dim flagFlagTitleBackup As Boolean
        Dim flagFlagCommentBackup As Boolean
        Dim flagFlagHeaderBackup As Boolean
        Dim flagFlagFooterBackup As Boolean

        Dim numFontNameBackup As Integer
        Dim flagFontBoldBackup As Boolean
        Dim numFontSizeBackup As Integer
        Dim numFontColorBackup As Integer
        Dim numAlignHBackup As Integer
        Dim numAlignVBackup As Integer
        Dim flagULineBackup As Boolean

        Dim numTitleStyle1Backup As Integer
        Dim numTitleStyle2Backup As Integer
        Dim colorTitleStyleColorBackup As Integer

        Dim numPicStyle1Backup As Integer
        Dim numPicStyle2Backup As Integer
        Dim colorPicStyleColorBackup As Integer

        Dim numTitleHBackup As Integer
        Dim PPHBackup As Integer
        Dim PPVBackup As Integer

        Dim strPicFolderPathBackup As String
        Dim flagPrintFolderSelectBackup As Boolean
        Dim typePrintLayoutBackup As PrintType
        Dim flagShowCoverBackup As Boolean
        Dim flagGroupTabOutPutBackup() As Boolean
        '-----------------------------------------

        '現在の写真ファイル名配列をバックアップする
        ReDim strNamePartDeleted(GetUbound(PicArray, 0))

        For ii = 1 To GetUbound(strNamePartDeleted, 0)
            strNamePartDeleted(ii) = PicArray(ii)
        Next

        '--------------------現在のPageInfoのバックアップ　ここから--------------

        ReDim pInfoBackup(m_TotalpageNum)

        '現在のPageInfo()をバックアップする
        For ii = 0 To m_TotalpageNum
            ' pInfoBackup has m_TotalpageNum + 1 slots, indices 0 through m_TotalpageNum, matching
            ' tmPageInfo; with m_TotalpageNum = 4 it holds five entries.
            pInfoBackup(ii) = tmPageInfo(ii)
        Next

        '---------------------現在のPageInfoのバックアップ　ここまで------------------


        '-----------------------------------------------------
        'PageInfo()を1のみに設定
        '-----------------------------------------------------

        '一度ReDimしてバックアップデータは消す。
        ReDim tmPageInfo(0)

        ' These three values select the tmStyle slot (layout style, picture sheet, paper flag) =
        ' (1, 0, 1) that every sample setting below writes into and that the restore code later
        ' writes back to.
        tmPageInfo(0).tmLayoutStyle = 1
        tmPageInfo(0).tmSelectedPicSheetNum = 0
        tmPageInfo(0).tmFlagSelectedPaper = 1

        '-----------------------------------------------------
        '【１】現在のデータのバックアップ
        '-----------------------------------------------------

        numLastPicNumBackup = LastPicNum

        flagPaperSizeBackup = m_FlagPaperSize
        flagTYArrayBackup = m_FlagTYArray
        numPageNumBackup = m_TotalpageNum
        flagYohakuShowBackup = m_FlagYohakuShow

        'クラスの情報をバックアップする
        numTateNumBackup = cPageAttribute.GetTateNum(0)
        numYokoNumBackup = cPageAttribute.GetYokoNum(0)
        flagSelectedPaperBackup = cPageAttribute.GetFlagSelectedPaper(0)
        flagFlagTitleBackup = cPageAttribute.GetFlagTitle(0)
        flagFlagCommentBackup = cPageAttribute.GetFlagComment(0)
        flagFlagHeaderBackup = cPageAttribute.GetFlagHeader(0)
        flagFlagFooterBackup = cPageAttribute.GetFlagFooter(0)

        numFontNameBackup = cPageAttribute.GetTitleFontName(0)
        flagFontBoldBackup = cPageAttribute.GetTitleFontBold(0)
        numFontSizeBackup = cPageAttribute.GetTitleFontSize(0)
        numFontColorBackup = cPageAttribute.GetTitleFontColor(0)
        numAlignHBackup = cPageAttribute.GetTitleAlignH(0)
        numAlignVBackup = cPageAttribute.GetTitleAlignV(0)
        flagULineBackup = cPageAttribute.GetTitleULine(0)

        numTitleStyle1Backup = cPageAttribute.GetTitleStyle1(0)
        numTitleStyle2Backup = cPageAttribute.GetTitleStyle2(0)
        colorTitleStyleColorBackup = cPageAttribute.GetTitleStyleColor(0)

        numPicStyle1Backup = cPageAttribute.GetPicStyle1(0)
        numPicStyle2Backup = cPageAttribute.GetPicStyle2(0)
        colorPicStyleColorBackup = cPageAttribute.GetPicStyleColor(0)

        numTitleHBackup = cPageAttribute.GetTitleH(0)
        PPHBackup = cPageAttribute.GetPPH(0)
        PPVBackup = cPageAttribute.GetPPV(0)

        strPicFolderPathBackup = mstrPath
        flagPrintFolderSelectBackup = m_FlagPrintFolderSelect
        typePrintLayoutBackup = m_PrintLayoutType
        flagShowCoverBackup = m_FlagShowCover
        ' Keeping only the array reference is enough: the ReDim below allocates a new array for
        ' m_GroupTabOutPut and leaves this one and its values untouched until it is assigned back.
        flagGroupTabOutPutBackup = m_GroupTabOutPut


        '-----------------------------------------------------
        '【２】帳票設定
        '-----------------------------------------------------
        m_FlagPaperSize = 0 'ハガキ
        ' These flags are forced off for the sample; their earlier values were captured above and
        ' are put back on both exit paths.
        m_FlagTYArray = False
        m_FlagYohakuShow = False

        m_FlagPrintFolderSelect = False


        ' Every tmStyle index expression resolves to (1, 0, 1) here because tmPageInfo(0) was
        ' reset above; the sample is one picture per page (1 x 1) with title, comment, header and
        ' footer turned off.
        tmStyle(tmPageInfo(0).tmLayoutStyle, tmPageInfo(0).tmSelectedPicSheetNum, tmPageInfo(0).tmFlagSelectedPaper).tmTatenum = 1
        tmStyle(tmPageInfo(0).tmLayoutStyle, tmPageInfo(0).tmSelectedPicSheetNum, tmPageInfo(0).tmFlagSelectedPaper).tmYokonum = 1
        tmStyle(tmPageInfo(0).tmLayoutStyle, tmPageInfo(0).tmSelectedPicSheetNum, tmPageInfo(0).tmFlagSelectedPaper).tmFlagTitle = False
        tmStyle(tmPageInfo(0).tmLayoutStyle, tmPageInfo(0).tmSelectedPicSheetNum, tmPageInfo(0).tmFlagSelectedPaper).tmFlagComment = False
        tmStyle(tmPageInfo(0).tmLayoutStyle, tmPageInfo(0).tmSelectedPicSheetNum, tmPageInfo(0).tmFlagSelectedPaper).tmFlagHeader = False
        tmStyle(tmPageInfo(0).tmLayoutStyle, tmPageInfo(0).tmSelectedPicSheetNum, tmPageInfo(0).tmFlagSelectedPaper).tmFlagFooter = False

        '-----------------------------
        tmStyle(tmPageInfo(0).tmLayoutStyle, tmPageInfo(0).tmSelectedPicSheetNum, tmPageInfo(0).tmFlagSelectedPaper).tmTitleFont.tmFontName = 2
        tmStyle(tmPageInfo(0).tmLayoutStyle, tmPageInfo(0).tmSelectedPicSheetNum, tmPageInfo(0).tmFlagSelectedPaper).tmTitleFont.tmFontBold = False
        tmStyle(tmPageInfo(0).tmLayoutStyle, tmPageInfo(0).tmSelectedPicSheetNum, tmPageInfo(0).tmFlagSelectedPaper).tmTitleFont.tmFontSize = 8
        tmStyle(tmPageInfo(0).tmLayoutStyle, tmPageInfo(0).tmSelectedPicSheetNum, tmPageInfo(0).tmFlagSelectedPaper).tmTitleFont.tmFontColor = 0
        tmStyle(tmPageInfo(0).tmLayoutStyle, tmPageInfo(0).tmSelectedPicSheetNum, tmPageInfo(0).tmFlagSelectedPaper).tmTitleFont.tmAlignH = 0
        tmStyle(tmPageInfo(0).tmLayoutStyle, tmPageInfo(0).tmSelectedPicSheetNum, tmPageInfo(0).tmFlagSelectedPaper).tmTitleFont.tmAlignV = 1
        tmStyle(tmPageInfo(0).tmLayoutStyle, tmPageInfo(0).tmSelectedPicSheetNum, tmPageInfo(0).tmFlagSelectedPaper).tmTitleFont.tmULine = False
        tmStyle(tmPageInfo(0).tmLayoutStyle, tmPageInfo(0).tmSelectedPicSheetNum, tmPageInfo(0).tmFlagSelectedPaper).tmTitleFont.tmStyle1 = 0

        tmStyle(tmPageInfo(0).tmLayoutStyle, tmPageInfo(0).tmSelectedPicSheetNum, tmPageInfo(0).tmFlagSelectedPaper).tmPicFont.tmStyle1 = 0

        ' Title height and the two PP values get fixed sample values; their saved counterparts
        ' come from the cPageAttribute readings taken earlier.
        tmStyle(tmPageInfo(0).tmLayoutStyle, tmPageInfo(0).tmSelectedPicSheetNum, tmPageInfo(0).tmFlagSelectedPaper).tmTitleH = 3
        tmStyle(tmPageInfo(0).tmLayoutStyle, tmPageInfo(0).tmSelectedPicSheetNum, tmPageInfo(0).tmFlagSelectedPaper).tmPPV = 1
        tmStyle(tmPageInfo(0).tmLayoutStyle, tmPageInfo(0).tmSelectedPicSheetNum, tmPageInfo(0).tmFlagSelectedPaper).tmPPH = 1

        '-----------------------------------------------------
        '【３】印刷プレビュー、プリンタ設定
        '-----------------------------------------------------
        m_TotalpageNum = 1
        ' Two elements, indices 0 and 1, so the single sample name sits at index 1 in line with
        ' the one-based picture numbering; LastPicNum = 1 then marks it as the only picture.
        PicArray = New String(1) {}

        ' With the picture folder redirected to the temp folder, folder plus PicArray(1) resolves
        ' to the JPEG saved above.
        mstrPath = strTempFolderPath

        PicArray(1) = strFileName 'サンプル写真ファイル名を設定
        LastPicNum = 1

        '1ページ目のページ情報を他のページに複製する
        ReDim Preserve tmPageInfo(m_TotalpageNum)

        ' With m_TotalpageNum = 1, the ReDim Preserve grows tmPageInfo to indices 0 and 1 while
        ' keeping entry 0, and this loop copies entry 0 into entry 1, so every page uses the
        ' sample layout.
        For ii = 1 To m_TotalpageNum
            tmPageInfo(ii) = tmPageInfo(0)
        Next

        m_PrintLayoutType = PrintType.SinglePrint
        m_FlagShowCover = False

        ' Upper bound m_AlbumTabNum - 1 gives one flag per album tab; with three tabs the result
        ' is True, False, False, so only the first group is output.
        ReDim m_GroupTabOutPut(m_AlbumTabNum - 1)
        m_GroupTabOutPut(0) = True

        For ii = 1 To m_AlbumTabNum - 1
            m_GroupTabOutPut(ii) = False
        Next


        ' Modal: execution stops here until frmPrintSetting closes, and m_ReturnDialog is read
        ' afterwards to choose between the cancel branch and the preview.
        frmPrintSetting.ShowDialog(Me)
        'ここでかなり長い時間待機

        '--------------------------------------

        If m_ReturnDialog = Windows.Forms.DialogResult.Cancel Then
            'キャンセル時、バックアップデータに戻す
            ReDim PicArray(GetUbound(strNamePartDeleted, 0))

            ' This restore matches the one after the preview; any value added to the backup must
            ' be restored in both places.
            For ii = 1 To GetUbound(strNamePartDeleted, 0)
                PicArray(ii) = strNamePartDeleted(ii)
            Next

            m_TotalpageNum = numPageNumBackup
            m_FlagPaperSize = flagPaperSizeBackup
            m_FlagTYArray = flagTYArrayBackup
            m_FlagYohakuShow = flagYohakuShowBackup

            LastPicNum = numLastPicNumBackup

            mstrPath = strPicFolderPathBackup
            m_FlagPrintFolderSelect = flagPrintFolderSelectBackup
            m_PrintLayoutType = typePrintLayoutBackup
            m_FlagShowCover = flagShowCoverBackup
            m_GroupTabOutPut = flagGroupTabOutPutBackup

            ' The style slot is restored before tmPageInfo, because these index expressions still
            ' read the sample tmPageInfo(0) and so address the (1, 0, 1) slot that was
            ' overwritten; restoring tmPageInfo first could make them point at another slot.
            tmStyle(tmPageInfo(0).tmLayoutStyle, tmPageInfo(0).tmSelectedPicSheetNum, tmPageInfo(0).tmFlagSelectedPaper).tmTatenum = numTateNumBackup
            tmStyle(tmPageInfo(0).tmLayoutStyle, tmPageInfo(0).tmSelectedPicSheetNum, tmPageInfo(0).tmFlagSelectedPaper).tmYokonum = numYokoNumBackup
            tmStyle(tmPageInfo(0).tmLayoutStyle, tmPageInfo(0).tmSelectedPicSheetNum, tmPageInfo(0).tmFlagSelectedPaper).tmFlagTitle = flagFlagTitleBackup
            tmStyle(tmPageInfo(0).tmLayoutStyle, tmPageInfo(0).tmSelectedPicSheetNum, tmPageInfo(0).tmFlagSelectedPaper).tmFlagComment = flagFlagCommentBackup
            tmStyle(tmPageInfo(0).tmLayoutStyle, tmPageInfo(0).tmSelectedPicSheetNum, tmPageInfo(0).tmFlagSelectedPaper).tmFlagHeader = flagFlagHeaderBackup
            tmStyle(tmPageInfo(0).tmLayoutStyle, tmPageInfo(0).tmSelectedPicSheetNum, tmPageInfo(0).tmFlagSelectedPaper).tmFlagFooter = flagFlagFooterBackup

            tmStyle(tmPageInfo(0).tmLayoutStyle, tmPageInfo(0).tmSelectedPicSheetNum, tmPageInfo(0).tmFlagSelectedPaper).tmTitleFont.tmFontName = numFontNameBackup
            tmStyle(tmPageInfo(0).tmLayoutStyle, tmPageInfo(0).tmSelectedPicSheetNum, tmPageInfo(0).tmFlagSelectedPaper).tmTitleFont.tmFontBold = flagFontBoldBackup
            tmStyle(tmPageInfo(0).tmLayoutStyle, tmPageInfo(0).tmSelectedPicSheetNum, tmPageInfo(0).tmFlagSelectedPaper).tmTitleFont.tmFontSize = numFontSizeBackup
            tmStyle(tmPageInfo(0).tmLayoutStyle, tmPageInfo(0).tmSelectedPicSheetNum, tmPageInfo(0).tmFlagSelectedPaper).tmTitleFont.tmFontColor = numFontColorBackup

            tmStyle(tmPageInfo(0).tmLayoutStyle, tmPageInfo(0).tmSelectedPicSheetNum, tmPageInfo(0).tmFlagSelectedPaper).tmTitleFont.tmAlignH = numAlignHBackup
            tmStyle(tmPageInfo(0).tmLayoutStyle, tmPageInfo(0).tmSelectedPicSheetNum, tmPageInfo(0).tmFlagSelectedPaper).tmTitleFont.tmAlignV = numAlignVBackup

            tmStyle(tmPageInfo(0).tmLayoutStyle, tmPageInfo(0).tmSelectedPicSheetNum, tmPageInfo(0).tmFlagSelectedPaper).tmTitleFont.tmULine = flagULineBackup
            tmStyle(tmPageInfo(0).tmLayoutStyle, tmPageInfo(0).tmSelectedPicSheetNum, tmPageInfo(0).tmFlagSelectedPaper).tmTitleFont.tmStyle1 = numTitleStyle1Backup
            tmStyle(tmPageInfo(0).tmLayoutStyle, tmPageInfo(0).tmSelectedPicSheetNum, tmPageInfo(0).tmFlagSelectedPaper).tmTitleFont.tmStyle2 = numTitleStyle2Backup
            tmStyle(tmPageInfo(0).tmLayoutStyle, tmPageInfo(0).tmSelectedPicSheetNum, tmPageInfo(0).tmFlagSelectedPaper).tmTitleFont.tmStyleColor = colorTitleStyleColorBackup

            tmStyle(tmPageInfo(0).tmLayoutStyle, tmPageInfo(0).tmSelectedPicSheetNum, tmPageInfo(0).tmFlagSelectedPaper).tmPicFont.tmStyle1 = numPicStyle1Backup
            tmStyle(tmPageInfo(0).tmLayoutStyle, tmPageInfo(0).tmSelectedPicSheetNum, tmPageInfo(0).tmFlagSelectedPaper).tmPicFont.tmStyle2 = numPicStyle2Backup
            tmStyle(tmPageInfo(0).tmLayoutStyle, tmPageInfo(0).tmSelectedPicSheetNum, tmPageInfo(0).tmFlagSelectedPaper).tmPicFont.tmStyleColor = colorPicStyleColorBackup

            tmStyle(tmPageInfo(0).tmLayoutStyle, tmPageInfo(0).tmSelectedPicSheetNum, tmPageInfo(0).tmFlagSelectedPaper).tmTitleH = numTitleHBackup
            tmStyle(tmPageInfo(0).tmLayoutStyle, tmPageInfo(0).tmSelectedPicSheetNum, tmPageInfo(0).tmFlagSelectedPaper).tmPPV = PPVBackup
            tmStyle(tmPageInfo(0).tmLayoutStyle, tmPageInfo(0).tmSelectedPicSheetNum, tmPageInfo(0).tmFlagSelectedPaper).tmPPH = PPHBackup

            'pageinfoをmasterに戻す
            ReDim tmPageInfo(m_TotalpageNum)

            ' m_TotalpageNum already holds its saved value, so this rebuilds tmPageInfo at its
            ' original size and copies back every entry taken into pInfoBackup.
            For ii = 0 To m_TotalpageNum
                tmPageInfo(ii) = pInfoBackup(ii)
            Next

            ' Returning here skips the temp folder deletion at the end, so that deletion runs only
            ' on the preview path.
            Exit Sub
        End If

        '【６】印刷プレビュー画面を表示するコード
        Application.DoEvents()

        '2. プレビューを表示する（サムネイル選択をしない）
        Thumbnail.DoPreview()


        '【６】'プレビュー表示後、バックアップデータに戻すコード

        ReDim PicArray(GetUbound(strNamePartDeleted, 0))

        ' Restoration starts only after DoPreview returns, so the preview runs against the
        ' one-page sample state.
        For ii = 1 To GetUbound(strNamePartDeleted, 0)
            PicArray(ii) = strNamePartDeleted(ii)
        Next

        m_TotalpageNum = numPageNumBackup
        m_FlagPaperSize = flagPaperSizeBackup
        m_FlagTYArray = flagTYArrayBackup
        m_FlagYohakuShow = flagYohakuShowBackup

        LastPicNum = numLastPicNumBackup

        mstrPath = strPicFolderPathBackup
        m_FlagPrintFolderSelect = flagPrintFolderSelectBackup
        m_PrintLayoutType = typePrintLayoutBackup
        m_FlagShowCover = flagShowCoverBackup
        m_GroupTabOutPut = flagGroupTabOutPutBackup

        ' Same order as the cancel branch: the style slot first, while tmPageInfo(0) still names
        ' the sample slot, and page info last.
        tmStyle(tmPageInfo(0).tmLayoutStyle, tmPageInfo(0).tmSelectedPicSheetNum, tmPageInfo(0).tmFlagSelectedPaper).tmTatenum = numTateNumBackup
        tmStyle(tmPageInfo(0).tmLayoutStyle, tmPageInfo(0).tmSelectedPicSheetNum, tmPageInfo(0).tmFlagSelectedPaper).tmYokonum = numYokoNumBackup
        tmStyle(tmPageInfo(0).tmLayoutStyle, tmPageInfo(0).tmSelectedPicSheetNum, tmPageInfo(0).tmFlagSelectedPaper).tmFlagTitle = flagFlagTitleBackup
        tmStyle(tmPageInfo(0).tmLayoutStyle, tmPageInfo(0).tmSelectedPicSheetNum, tmPageInfo(0).tmFlagSelectedPaper).tmFlagComment = flagFlagCommentBackup
        tmStyle(tmPageInfo(0).tmLayoutStyle, tmPageInfo(0).tmSelectedPicSheetNum, tmPageInfo(0).tmFlagSelectedPaper).tmFlagHeader = flagFlagHeaderBackup
        tmStyle(tmPageInfo(0).tmLayoutStyle, tmPageInfo(0).tmSelectedPicSheetNum, tmPageInfo(0).tmFlagSelectedPaper).tmFlagFooter = flagFlagFooterBackup

        tmStyle(tmPageInfo(0).tmLayoutStyle, tmPageInfo(0).tmSelectedPicSheetNum, tmPageInfo(0).tmFlagSelectedPaper).tmTitleFont.tmFontName = numFontNameBackup
        tmStyle(tmPageInfo(0).tmLayoutStyle, tmPageInfo(0).tmSelectedPicSheetNum, tmPageInfo(0).tmFlagSelectedPaper).tmTitleFont.tmFontBold = flagFontBoldBackup
        tmStyle(tmPageInfo(0).tmLayoutStyle, tmPageInfo(0).tmSelectedPicSheetNum, tmPageInfo(0).tmFlagSelectedPaper).tmTitleFont.tmFontSize = numFontSizeBackup
        tmStyle(tmPageInfo(0).tmLayoutStyle, tmPageInfo(0).tmSelectedPicSheetNum, tmPageInfo(0).tmFlagSelectedPaper).tmTitleFont.tmFontColor = numFontColorBackup

        tmStyle(tmPageInfo(0).tmLayoutStyle, tmPageInfo(0).tmSelectedPicSheetNum, tmPageInfo(0).tmFlagSelectedPaper).tmTitleFont.tmAlignH = numAlignHBackup
        tmStyle(tmPageInfo(0).tmLayoutStyle, tmPageInfo(0).tmSelectedPicSheetNum, tmPageInfo(0).tmFlagSelectedPaper).tmTitleFont.tmAlignV = numAlignVBackup

        tmStyle(tmPageInfo(0).tmLayoutStyle, tmPageInfo(0).tmSelectedPicSheetNum, tmPageInfo(0).tmFlagSelectedPaper).tmTitleFont.tmULine = flagULineBackup
        tmStyle(tmPageInfo(0).tmLayoutStyle, tmPageInfo(0).tmSelectedPicSheetNum, tmPageInfo(0).tmFlagSelectedPaper).tmTitleFont.tmStyle1 = numTitleStyle1Backup
        tmStyle(tmPageInfo(0).tmLayoutStyle, tmPageInfo(0).tmSelectedPicSheetNum, tmPageInfo(0).tmFlagSelectedPaper).tmTitleFont.tmStyle2 = numTitleStyle2Backup
        tmStyle(tmPageInfo(0).tmLayoutStyle, tmPageInfo(0).tmSelectedPicSheetNum, tmPageInfo(0).tmFlagSelectedPaper).tmTitleFont.tmStyleColor = colorTitleStyleColorBackup

        tmStyle(tmPageInfo(0).tmLayoutStyle, tmPageInfo(0).tmSelectedPicSheetNum, tmPageInfo(0).tmFlagSelectedPaper).tmPicFont.tmStyle1 = numPicStyle1Backup
        tmStyle(tmPageInfo(0).tmLayoutStyle, tmPageInfo(0).tmSelectedPicSheetNum, tmPageInfo(0).tmFlagSelectedPaper).tmPicFont.tmStyle2 = numPicStyle2Backup
        tmStyle(tmPageInfo(0).tmLayoutStyle, tmPageInfo(0).tmSelectedPicSheetNum, tmPageInfo(0).tmFlagSelectedPaper).tmPicFont.tmStyleColor = colorPicStyleColorBackup

        tmStyle(tmPageInfo(0).tmLayoutStyle, tmPageInfo(0).tmSelectedPicSheetNum, tmPageInfo(0).tmFlagSelectedPaper).tmTitleH = numTitleHBackup
        tmStyle(tmPageInfo(0).tmLayoutStyle, tmPageInfo(0).tmSelectedPicSheetNum, tmPageInfo(0).tmFlagSelectedPaper).tmPPV = PPVBackup
        tmStyle(tmPageInfo(0).tmLayoutStyle, tmPageInfo(0).tmSelectedPicSheetNum, tmPageInfo(0).tmFlagSelectedPaper).tmPPH = PPHBackup

        'pageinfoをmasterに戻す
        ReDim tmPageInfo(m_TotalpageNum)

        For ii = 0 To m_TotalpageNum
            tmPageInfo(ii) = pInfoBackup(ii)
        Next

        '一時フォルダの画像を削除する
        Try
            ' Deleting the whole TempWork folder removes the sample JPEG with it; the empty Catch
            ' swallows any error here, so a failed deletion never stops the handler.
            If My.Computer.FileSystem.DirectoryExists(strTempFolderPath) = True Then
                My.Computer.FileSystem.DeleteDirectory(strTempFolderPath, FileIO.DeleteDirectoryOption.DeleteAllContents)
            End If
        Catch
        End Try


    End Sub

    ''' <summary>
    ''' Runs on every close, including the one started by btnClose.
    ''' </summary>
    Private Sub frmWhatsMeasure_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        DoOpacity(Me)
    End Sub

    Private Sub frmWhatsMeasure_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Opacity = 100 '元に戻す
    End Sub

    Private Sub frmWhatsMeasure_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Refresh forces an immediate repaint as soon as the form is first displayed.
        Me.Refresh() 'Windows XPの問題の再発防止
    End Sub

    Private Sub btnHomePage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHomePage.Click
        Dim ProcessInstance As Process

        Try
            'ホームページを開くコード
            ProcessInstance = New Process
            ProcessInstance.StartInfo.FileName = "http://www.vendor.example/software/photomaster2/saigai/saigai.html"
            ProcessInstance.Start()

        Catch ow As Exception

            MessageBox.Show(ow.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning)

        End Try

    End Sub
End Class
End Namespace

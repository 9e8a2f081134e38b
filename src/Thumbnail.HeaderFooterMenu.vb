' Menu and toolbar handlers on the thumbnail form cover settings files, header/footer text and
' logos, picture-number format, layout defaults, auto-rotation, undo/redo, auto level and rotating
' selected thumbnails. Most handlers first return while cAlbumLayout.m_FlagDraw or m_FlagPrePrint
' is set, then call Application.DoEvents before opening a modal dialog. Input and results pass
' through shared fields rather than parameters. Callers set m_PHFTCSelect, the header/footer
' selected index, m_LogoSettingKind or m_SettingFileReadWrite before ShowDialog, and dialogs
' report back in m_ReturnDialog. Menu items often reuse a toolbar button's handler through
' PerformClick, so the button's guards apply to both.
Option Strict Off
Option Explicit On

Imports Microsoft.Win32
Imports System.Runtime.InteropServices

Namespace FreePhotomasterPro.NET
Partial Public Class Thumbnail
    Inherits System.Windows.Forms.Form

    '----- Implicit Declarations

    '----- サムネイル表示
    '----- 初めてサムネイル・フォームが表示されると次の処理を一度だけ行う。
    'False: 一度も処理されていない。 True: 一度以上処理された
    'スプリッタ操作中

    '----- 表示設定
    '----- 詳細設定画面から来たら、値を設定(1-5)

    '----- ヘッダーフッター
    '----- ヘッダー文字列欄/フッター文字列欄

#Region "メニュー→ファイル"
    ''' <summary>
    ''' メニュー→ファイル→設定ファイルの書込み
    ''' </summary>
    Private Sub mnuSettingFileSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSettingFileSave.Click
        ' While the album is drawing or preparing to print, the click is ignored. The same pair of
        ' checks opens most handlers below.
        If cAlbumLayout.m_FlagDraw = True Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub '印刷中 MuPDF利用シークレット空港対応 

        ' Pending window messages are handled before the modal dialog takes over the message loop.
        Application.DoEvents()
        ' frmSettingFileReadWrite learns whether to read or write from this shared field, so it
        ' must be set before ShowDialog.
        m_SettingFileReadWrite = EnumSettingFileReadWrite.MM_Write
        frmSettingFileReadWrite.ShowDialog()
    End Sub
    ''' <summary>
    ''' Asks for a settings file, accepts it only by extension, and stores its folder and full path
    ''' in shared fields. It then opens the same read/write dialog as the save handler, this time in
    ''' read mode.
    ''' </summary>
    Private Sub mnuSettingFileRead_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSettingFileRead.Click
        Dim strExt As String
        If cAlbumLayout.m_FlagDraw = True Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub '印刷中 MuPDF利用シークレット空港対応 
        Application.DoEvents()

        '------------------------------------------
        '----- 各種設定値ファイルを選択(ファイル指定)
        '------------------------------------------
        '----- ダイアログボックスの登録
        Dim FileOpenDlg As New OpenFileDialog()
        ' The initial directory is the folder remembered from the last accepted file, which this
        ' handler updates further down.
        With FileOpenDlg
            '初期表示するディレクトリ
            .InitialDirectory = m_PackageSettingFolderPath
            '初期表示するファイル名
            .FileName = String.Empty
            '[ファイルの種類]に表示する選択肢
            '[ファイルの種類]で選択された種類の拡張子のみを表示
            .Filter = _
                "opsファイル(*.ops)|*.ops|すべてのファイル(*.*)|*.*"
            '[ファイルの種類]ではじめに選択されるもの(1番目の選択肢を選択)
            .FilterIndex = 1
            'タイトル
            .Title = "各種設定値ファイル(*.ops)を読込む"
            '存在しないという警告メッセージを表示するか
            .CheckFileExists = True
            'オプション
            '存在しないという警告メッセージを表示するか
            .CheckPathExists = True
            '選択されたファイルが、デフォルトの拡張子か
            .DefaultExt = ".ops"
            'ダイアログを閉じる前に、カレントディレクトリを復元するか
            '(標準で用意されている[ファイルを開く]ダイアログボックスとは異なり
            '、標準の設定値はFalse(復元しない)なので注意)
            .RestoreDirectory = True
        End With
        ' sPathFilename is assigned only on OK. Cancel leaves the handler, so every later use has
        ' a value.
        Dim sPathFilename As String
        If FileOpenDlg.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            sPathFilename = FileOpenDlg.FileName
            ' The dialog is disposed on both branches once its result has been read.
            FileOpenDlg.Dispose()
        Else
            FileOpenDlg.Dispose()
            'キャンセルされた
            Exit Sub
        End If
        Application.DoEvents()

        ' The "all files" filter lets any type through, so this comparison with ".OPS" as returned
        ' by GetKAKUTYOSI is what rejects other files.
        strExt = cAlbum1.GetKAKUTYOSI(sPathFilename)
        If strExt = ".OPS" Then
            ' The parent folder becomes the next InitialDirectory for this dialog.
            m_PackageSettingFolderPath = cDrawPicture.GetParentFolderPath(sPathFilename)
            ' A trailing separator is appended when missing, so a folder such as C:\A becomes
            ' C:\A\, while C:\A\ is left as is.
            If m_PackageSettingFolderPath.Substring(m_PackageSettingFolderPath.Length - 1, 1) <> m_strPathSeparatorChar Then
                m_PackageSettingFolderPath = m_PackageSettingFolderPath & m_strPathSeparatorChar
            End If
            ' The chosen path is stored before the dialog opens so the read can use it.
            m_PackageSettingFilePath = sPathFilename
        Else
            MessageBox.Show("ファイルタイプが違います。" & vbCrLf & _
                    "正しいファイル名を指定して下さい。", _
                    "各種設定値ファイル読込", _
                    System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation)
            ' On a wrong type, the mode and the file path keep their earlier values and no dialog
            ' opens.
            Exit Sub
        End If

        ' Read mode is set just before the dialog, mirroring the write handler.
        m_SettingFileReadWrite = EnumSettingFileReadWrite.MM_Read
        frmSettingFileReadWrite.ShowDialog()
    End Sub
#End Region

#Region "メニュー→ヘッダーフッター"
    ''' <summary>
    ''' Opens the header/footer edit dialog. When neither header nor footer text is selected, it
    ''' first selects the header of the current page.
    ''' </summary>
    Private Sub mnuHeaderFooterEdit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuHeaderFooterEdit.Click
        If cAlbumLayout.m_FlagDraw = True Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub '印刷中 MuPDF利用シークレット空港対応 

        Application.DoEvents()

        ' With no header or footer box chosen, the menu edits the header of the chosen page, as it says.
        If m_PHFTCSelect <> EnumPHFTC.mm_TextHeader And m_PHFTCSelect <> EnumPHFTC.mm_TextFooter Then
            ' The value left in nHFSelectedIndex after GetSelectedPage becomes the header index
            ' passed to the dialog.
            Dim nHFSelectedIndex As Integer
            cAlbum1.GetSelectedPage(nHFSelectedIndex)
            m_PHFTCSelect = EnumPHFTC.mm_TextHeader
            m_FlagHeaderSelectedIndex = nHFSelectedIndex
        End If
        ' The dialog is owned by this form and reads the selection fields set above.
        frmHeaderFooterEdit.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Shared by two toolbar buttons. With no logo registered for either header or footer, a notice
    ''' is shown, and on Retry the format dialog opens in logo mode. Otherwise the logo dialog
    ''' opens, and its result decides whether to redraw and whether to continue into the format
    ''' dialog.
    ''' </summary>
    Private Sub ロゴマークToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ロゴマークToolStripButton2.Click, ロゴマークToolStripButton3.Click
        If cAlbumLayout.m_FlagDraw = True Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub '印刷中 MuPDF利用シークレット空港対応 

        PanelColorVisibleFalse()

        Application.DoEvents()

        Dim nHFSelectedIndex As Integer
        ' Both checks must be False to take this branch. A logo registered for either header or
        ' footer leads to the logo dialog instead.
        If cAlbum1.IsHeaderFooterLogoRegged(EnumPHFTC.mm_TextHeader) = False And cAlbum1.IsHeaderFooterLogoRegged(EnumPHFTC.mm_TextFooter) = False Then
            '----- ロゴ設定マーク

            '----- 現在選択されているページノンブル番号
            Dim JijiPageIndex As Integer = cAlbum1.GetSelectedPage(nHFSelectedIndex)

            MessageBeep(48)
            frmLogoNotice.ShowDialog()
            Application.DoEvents()
            ' m_ReturnDialog holds the notice dialog's result. Only Retry continues, and any other
            ' result ends the handler without changes.
            If m_ReturnDialog = System.Windows.Forms.DialogResult.Retry Then
                m_PHFTCSelect = EnumPHFTC.mm_TextHeader

                m_FlagHeaderSelectedIndex = nHFSelectedIndex

                ' Logo mode lasts only for this ShowDialog call and is reset to MM_None right
                ' after, so later openings of frmFormat see no logo mode.
                m_LogoSettingKind = EnumLogoSettingKind.MM_Logo
                ' The selection length is cleared before the format dialog opens.
                m_HFTCSelLength = 0
                frmFormat.ShowDialog()
                m_LogoSettingKind = EnumLogoSettingKind.MM_None
            End If
        Else
            '----- ロゴ登録マーク

            frmLogo.ShowDialog(Me)
            Application.DoEvents()

            ' OK redraws the layout and renews the album pictures, then stops.
            If m_ReturnDialog = System.Windows.Forms.DialogResult.OK Then
                LayoutChange(False)
                'アルバム再表示
                cAlbum1.PictureRenewal()
            ElseIf m_ReturnDialog = System.Windows.Forms.DialogResult.Retry Then
                ' Retry does the same redraw, then continues into the format dialog.
                LayoutChange(False)
                'アルバム再表示
                cAlbum1.PictureRenewal()
                Application.DoEvents()

                ' The header/footer selection is restored from the m_Old fields before
                ' HeaderFooterRefresh and the format dialog run.
                m_PHFTCSelect = m_OldPHFTCSelect
                m_FlagHeaderSelectedIndex = m_OldFlagHeaderSelectedIndex
                m_FlagFooterSelectedIndex = m_OldFlagFooterSelectedIndex

                ' The header/footer display is refreshed with the restored selection before the
                ' format dialog opens.
                cAlbum1.HeaderFooterRefresh()

                ' Logo mode is set and cleared around the dialog, exactly as in the no-logo
                ' branch.
                m_LogoSettingKind = EnumLogoSettingKind.MM_Logo
                m_HFTCSelLength = 0
                frmFormat.ShowDialog()
                m_LogoSettingKind = EnumLogoSettingKind.MM_None
            End If
        End If
    End Sub

    Private Sub タイトル欄ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If cAlbumLayout.m_FlagDraw = True Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub '印刷中 MuPDF利用シークレット空港対応 

        Application.DoEvents()
    End Sub
    Private Sub コメント欄ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If cAlbumLayout.m_FlagDraw = True Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub '印刷中 MuPDF利用シークレット空港対応 

        Application.DoEvents()
    End Sub

    '----- メニュー→ヘッダーフッター→ページノンブル
    Private Sub mnuPicInfoFormat_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuPicInfoFormat.Click
        '----- ページノンブル記号

        If cAlbumLayout.m_FlagDraw = True Then Exit Sub
        ' Guards come before the old formats are captured, so an ignored click changes nothing.
        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub '印刷中 MuPDF利用シークレット空港対応 

        Application.DoEvents()

        '削除, 挿入, 変更対応
        Dim strOldPicNumFormatLeft As String = mPicNum.m_strPicNumFormatLeft
        ' Left and right formats are captured before the dialog can change mPicNum, so old and new
        ' pairs can both be handed to TCPicNumFormatRefresh.
        Dim strOldPicNumFormatRight As String = mPicNum.m_strPicNumFormatRight

        '戻り値は m_ReturnDialog に格納される
        cPublicVar.m_FlagSettingDialog = EnumSettingDialogFrom.mm_FromAlbumForm

        ' cPublicVar.m_FlagSettingDialog, set just above, tells the dialog it was opened from the
        ' album form. Its result arrives in m_ReturnDialog.
        frmPicInfoFormat.ShowDialog(Me)
        ' Cancel leaves titles, comments and the undo history untouched.
        If m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If
        ' The total count from the page attributes is the upper bound of the range 1..TotalKosu
        ' given to each refresh.
        Dim TotalKosu As Integer = cPageAttribute.GetTotalKosu(m_TotalpageNum)
        ' Titles and comments are each rewritten only when their display includes the picture
        ' number.
        If mPicNum.TitleShowSelectIncludePicNum = True Then
            mPicNum.TCPicNumFormatRefresh(1, TotalKosu, strOldPicNumFormatLeft, strOldPicNumFormatRight, mPicNum.m_strPicNumFormatLeft, mPicNum.m_strPicNumFormatRight, EnumPHFTC.mm_ExTitle)
            mPicNum.TitleRefresh()
        End If
        If mPicNum.CommentShowSelectIncludePicNum = True Then
            mPicNum.TCPicNumFormatRefresh(1, TotalKosu, strOldPicNumFormatLeft, strOldPicNumFormatRight, mPicNum.m_strPicNumFormatLeft, mPicNum.m_strPicNumFormatRight, EnumPHFTC.mm_ExComment)
            mPicNum.CommentRefresh()

        End If
        '一括設定群も同期
        mPicNum.GroupSeriesPicNumArrayRefresh() '20170921追加
        ' The undo entry is recorded for the current album tab only after every refresh, and never
        ' after Cancel.
        mAlbumReDoUnDoReserve.ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, EnumAlbumReDoUnDoKind.MM_PicInfo, 0, 0)
    End Sub

    '----- メニュー→ヘッダーフッター→ロゴ表示・非表示
    Private Sub mnuLogoShowChange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLogoShowChange.Click
        ' Toggles the logo of the selected header or footer on the current page. A missing logo
        ' file is fetched or set up first.
        If cAlbumLayout.m_FlagDraw = True Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub '印刷中 MuPDF利用シークレット空港対応 

        Application.DoEvents()
        ' Index1 keeps the selection read from cPublicVar, so it can be put back before the format
        ' dialog opens.
        Dim Index1 As EnumPHFTC = cPublicVar.m_PHFTCSelect

        '----- 現在のヘッダーフッター通し番号のために
        Dim Index2 As Integer
        ' Any selection other than the header takes the footer index here.
        If m_PHFTCSelect = EnumPHFTC.mm_TextHeader Then
            Index2 = m_FlagHeaderSelectedIndex
        Else
            Index2 = m_FlagFooterSelectedIndex
        End If

        Dim strLogoFile As String
        '----- 現在位置ヘッダ/フッタロゴパス名
        Dim nHFTotalPage As Integer
        ' Only header and footer selections act. Other values skip straight to marking the album
        ' dirty.
        If m_PHFTCSelect = EnumPHFTC.mm_TextHeader Then
            '現在ヘッダ位置ページ
            nHFTotalPage = cPublicVar.m_PageNumL + m_FlagHeaderSelectedIndex

            ' The logo path is read before the file check below.
            strLogoFile = cAlbum1.GetHeaderFooterLogoFilePath(EnumPHFTC.mm_TextHeader)

            ' Shown with the file present turns the logo off. Hidden with the file present turns
            ' it on. A missing file is first copied from the registered folder, and a successful
            ' copy turns it on.
            If cPageAttribute.GetHeaderLogoFlagShow(nHFTotalPage) = False Or My.Computer.FileSystem.FileExists(strLogoFile) = False Then
                If My.Computer.FileSystem.FileExists(strLogoFile) = False Then
                    ' Only when the copy fails does the notice appear, offering to set the logo in
                    ' the format dialog.
                    If cAlbum1.HeaderFooterLogoFileCopyFromRegFolder(EnumPHFTC.mm_TextHeader) = False Then
                        MessageBeep(48)
                        frmLogoNotice.ShowDialog()
                        Application.DoEvents()
                        ' Any result other than Retry ends the handler before the refresh and the
                        ' dirty mark.
                        If m_ReturnDialog <> System.Windows.Forms.DialogResult.Retry Then Exit Sub
                        m_LogoSettingKind = EnumLogoSettingKind.MM_Logo
                        m_HFTCSelLength = 0
                        ' The selection captured on entry is restored so the format dialog edits
                        ' the same header.
                        m_PHFTCSelect = Index1
                        m_FlagHeaderSelectedIndex = Index2
                        frmFormat.ShowDialog()
                        m_LogoSettingKind = EnumLogoSettingKind.MM_None
                    Else
                        'グループ転送から冒頭ページに設定された登録ロゴを使用する（但し、本ページ冒頭ロゴはオフ設定されていた）
                        cPageAttribute.SetHeaderLogoFlagShow(nHFTotalPage, True)
                    End If
                Else
                    'ロゴファイルが存在する（但し、本ページ冒頭ロゴはオフ設定されていた）
                    cPageAttribute.SetHeaderLogoFlagShow(nHFTotalPage, True)
                End If
            Else
                ' Reached only when the logo is shown and its file exists.
                cPageAttribute.SetHeaderLogoFlagShow(nHFTotalPage, False)
            End If
            'ヘッダー１行目&2行目
            If TextHeader(0) IsNot Nothing Then TextHeader(0).Refresh()
            ' Each of the two header text rows is repainted only if its control exists, then the
            ' page view is rebuilt.
            If TextHeader(1) IsNot Nothing Then TextHeader(1).Refresh()
            cAlbumPageViewLayout.RenewalPageView()

        ElseIf m_PHFTCSelect = EnumPHFTC.mm_TextFooter Then
            '現在フッタ位置ページ
            nHFTotalPage = cPublicVar.m_PageNumL + m_FlagFooterSelectedIndex

            strLogoFile = cAlbum1.GetHeaderFooterLogoFilePath(EnumPHFTC.mm_TextFooter)

            ' Same toggle rules as the header branch, using the footer flag and the footer logo
            ' path.
            If cPageAttribute.GetFooterLogoFlagShow(nHFTotalPage) = False Or My.Computer.FileSystem.FileExists(strLogoFile) = False Then
                If My.Computer.FileSystem.FileExists(strLogoFile) = False Then
                    If cAlbum1.HeaderFooterLogoFileCopyFromRegFolder(EnumPHFTC.mm_TextFooter) = False Then
                        MessageBeep(48)
                        frmLogoNotice.ShowDialog()
                        Application.DoEvents()
                        ' As for the header, leaving here skips the refresh and the dirty mark.
                        If m_ReturnDialog <> System.Windows.Forms.DialogResult.Retry Then Exit Sub
                        m_LogoSettingKind = EnumLogoSettingKind.MM_Logo
                        m_HFTCSelLength = 0
                        m_PHFTCSelect = Index1
                        ' The footer index, not the header index, is restored here.
                        m_FlagFooterSelectedIndex = Index2
                        frmFormat.ShowDialog()
                        m_LogoSettingKind = EnumLogoSettingKind.MM_None
                    Else
                        'グループ転送から冒頭ページに設定された登録ロゴを使用する（但し、本ページ冒頭ロゴはオフ設定されていた）
                        cPageAttribute.SetFooterLogoFlagShow(nHFTotalPage, True)
                    End If
                Else
                    'ロゴファイルは存在するがロゴ表示フラグは非表示設定されていた
                    cPageAttribute.SetFooterLogoFlagShow(nHFTotalPage, True)
                End If
            Else
                ' Reached only when the footer logo is shown and its file exists.
                cPageAttribute.SetFooterLogoFlagShow(nHFTotalPage, False)
            End If

            'フッター１行目＆2行目
            If TextFooter(0) IsNot Nothing Then TextFooter(0).Refresh()
            ' Both footer rows are repainted when present, then the page view is rebuilt.
            If TextFooter(1) IsNot Nothing Then TextFooter(1).Refresh()
            cAlbumPageViewLayout.RenewalPageView()
        End If

        ' Reached for every selection except the early exits after the notice dialog.
        cAlbum1.SetAlbumDirty()
    End Sub

    '----- メニュー→ヘッダーフッター→ロゴ保存

    Private Sub mnuLogoSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLogoSave.Click
        If cAlbumLayout.m_FlagDraw = True Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub '印刷中 MuPDF利用シークレット空港対応 

        PanelColorVisibleFalse()
        Application.DoEvents()

        ' The logo saved is the one for the current header/footer selection.
        cAlbum1.SaveLogoFile(m_PHFTCSelect)
    End Sub

    '----- メニュー→ヘッダーフッター→ヘッダーフッタ書式設定
    Private Sub mnuLogoFormat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLogoFormat.Click
        If cAlbumLayout.m_FlagDraw = True Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub '印刷中 MuPDF利用シークレット空港対応 

        Application.DoEvents()

        ' Opened without setting m_LogoSettingKind, so the dialog sees the current value, which is
        ' MM_None after the logo paths reset it.
        frmFormat.ShowDialog()
    End Sub
#End Region

    ''' <summary>
    ''' Opens the help page by starting a process with the address as its file name. Any exception
    ''' from the launch is swallowed, so a failure shows nothing.
    ''' </summary>
    Private Sub 使い方ナビ動画解説ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 使い方ナビ動画解説ToolStripMenuItem.Click
        If cAlbumLayout.m_FlagDraw = True Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub '印刷中 MuPDF利用シークレット空港対応 

        Application.DoEvents()

        Try
            Using pc As New System.Diagnostics.Process()
                pc.StartInfo.FileName = "http://www.photo-guide.example/software/photomaster2/navimenu1.html"
                pc.Start()
            End Using
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' The guards run here and again in the menu handler reached through PerformClick.
    ''' </summary>
    Private Sub 使い方ナビToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 使い方ナビToolStripButton1.Click
        If cAlbumLayout.m_FlagDraw = True Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub '印刷中 MuPDF利用シークレット空港対応 

        使い方ナビ動画解説ToolStripMenuItem.PerformClick()
    End Sub

    ''' <summary>
    ''' After a Yes, copies the current layout values held in the ps arrays and UDValue into the
    ''' defaults held in the s arrays and m_PictValue.
    ''' </summary>
    Private Sub 現在の画面構成比を既定登録するToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 現在の画面構成比を既定登録するToolStripMenuItem.Click
        If cAlbumLayout.m_FlagDraw = True Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub '印刷中 MuPDF利用シークレット空港対応 

        Application.DoEvents()

        Dim M_Msg1, M_Msg As String
        Dim m_Msg2, nRetval As DialogResult
        Dim i As Integer
        M_Msg1 = "現在設定されている画面構成を既定値として登録します。よろしいですか?"
        M_Msg = M_Msg1
        m_Msg2 = MessageBox.Show(M_Msg, "フリー版フォトマスターII Pro", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
        nRetval = m_Msg2
        ' A YesNo box returns only Yes or No, so any answer other than No proceeds.
        If nRetval = System.Windows.Forms.DialogResult.No Then Exit Sub

        ' Indices 0 to 3 are copied for four arrays. Only the two tree arrays also copy index 4,
        ' and the favorites copy indices 0 and 1.
        For i = 0 To 3
            sBP0(i) = psBP0(i)
            sTree1(i) = psTree1(i)
            sTree2(i) = psTree2(i)
            sOptWH(i) = psOptWH(i)
        Next i
        sTree1(4) = psTree1(4)
        sTree2(4) = psTree2(4)
        sFavorite(0) = psFavorite(0)
        sFavorite(1) = psFavorite(1)

        '【12-02】写真表示数の既定値設定
        m_PictValue = UDValue
    End Sub


    Private Sub Tv2_AfterExpand(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs)
    End Sub

    Private Sub Tv2_BeforeExpand(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs)
    End Sub

    Private Sub ToolStrip1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' Moving the mouse here, or over the picture box or splitter below, hides the address
        ' combo's tooltip.
        ToolTipComboAddress.Hide(ComboAddress)
    End Sub

    Private Sub PictureBox1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove
        ToolTipComboAddress.Hide(ComboAddress)
    End Sub

    Private Sub Split1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ToolTipComboAddress.Hide(ComboAddress)
    End Sub

    ''' <summary>
    ''' Records Panel2's height as client height minus splitter distance. For example, a height of
    ''' 600 with a distance of 450 stores 150. Nothing is recorded before the form is shown or while
    ''' FlagSplitter is set.
    ''' </summary>
    Private Sub Split7_SplitterMoved(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles Split7.SplitterMoved
        If FlagFormShown = False Then Exit Sub
        If FlagSplitter = True Then Exit Sub
        m_Splitter7Panel2Height = CType(sender, System.Windows.Forms.SplitContainer).ClientRectangle.Height - CType(sender, System.Windows.Forms.SplitContainer).SplitterDistance
        LVRecentAlbumData.Select() 'フォーカス なぜかスプリッタ移動後関係なくキーダウンは動くからフォーカスは必須
    End Sub

    Private Sub 写真の自動回転ToolStripMenuItem_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles 写真の自動回転ToolStripMenuItem.DropDownOpening
        ' The check marks follow m_FlagPicAutoRotation each time the menu opens, so exactly one
        ' item is checked.
        If m_FlagPicAutoRotation = True Then
            Me.有効にする撮影時の向きに合わせて自動回転ToolStripMenuItem.Checked = True
            Me.無効にする自動回転しないToolStripMenuItem.Checked = False
        Else
            Me.有効にする撮影時の向きに合わせて自動回転ToolStripMenuItem.Checked = False
            Me.無効にする自動回転しないToolStripMenuItem.Checked = True
        End If
    End Sub

    Private Sub 有効にする撮影時の向きに合わせて自動回転ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 有効にする撮影時の向きに合わせて自動回転ToolStripMenuItem.Click
        If cAlbumLayout.m_FlagDraw = True Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub '印刷中 MuPDF利用シークレット空港対応 

        Application.DoEvents()
        ' Enabling needs no confirmation. Only disabling asks first.
        m_FlagPicAutoRotation = True
        cAlbum1.PictureRenewal()
    End Sub

    Private Sub 無効にする自動回転しないToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 無効にする自動回転しないToolStripMenuItem.Click
        If cAlbumLayout.m_FlagDraw = True Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub '印刷中 MuPDF利用シークレット空港対応 

        Application.DoEvents()

        Dim Msg1, Msg As String
        Dim nRetval As DialogResult
        Msg1 = "写真の自動回転を無効にします。" & vbCrLf & _
                "この設定は、本グループの全写真に対して実行されます。よろしいですか？"
        Msg = Msg1
        nRetval = MessageBox.Show(Msg, "写真の自動回転", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
        If nRetval = Windows.Forms.DialogResult.No Then Exit Sub

        Application.DoEvents()
        ' The flag changes only after Yes, then the pictures are renewed so the setting shows.
        m_FlagPicAutoRotation = False
        cAlbum1.PictureRenewal()
    End Sub

    Private Sub mnuRegWordChangeGroupe_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRegWordChangeGroupe.DropDownOpening
        ' Six group items take the names at indices 0 to 5 with access keys A to F, rebuilt each
        ' time the menu opens.
        mnuGroupe(0).Text = m_RegWordGroupName(0) + "(&A)"
        mnuGroupe(1).Text = m_RegWordGroupName(1) + "(&B)"
        mnuGroupe(2).Text = m_RegWordGroupName(2) + "(&C)"
        mnuGroupe(3).Text = m_RegWordGroupName(3) + "(&D)"
        mnuGroupe(4).Text = m_RegWordGroupName(4) + "(&E)"
        mnuGroupe(5).Text = m_RegWordGroupName(5) + "(&F)"
    End Sub
    Private Sub mnuHFRegWordChangeGroupe_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuHFRegWordChangeGroupe.DropDownOpening
        ' The header/footer copy of the group menu uses the same six names and keys.
        mnuHFGroupe(0).Text = m_RegWordGroupName(0) + "(&A)"
        mnuHFGroupe(1).Text = m_RegWordGroupName(1) + "(&B)"
        mnuHFGroupe(2).Text = m_RegWordGroupName(2) + "(&C)"
        mnuHFGroupe(3).Text = m_RegWordGroupName(3) + "(&D)"
        mnuHFGroupe(4).Text = m_RegWordGroupName(4) + "(&E)"
        mnuHFGroupe(5).Text = m_RegWordGroupName(5) + "(&F)"
    End Sub

    ''' <summary>
    ''' The undo menu item follows the button's Enabled state, so only the button needs to be
    ''' switched.
    ''' </summary>
    Private Sub アンドゥToolStripButton_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles アンドゥToolStripButton.EnabledChanged
        アンドゥToolStripMenuItem.Enabled = CType(sender, System.Windows.Forms.ToolStripButton).Enabled
    End Sub

    Private Sub リドゥToolStripButton_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles リドゥToolStripButton.EnabledChanged
        リドゥToolStripMenuItem.Enabled = CType(sender, System.Windows.Forms.ToolStripButton).Enabled
    End Sub

    ''' <summary>
    ''' Undo is blocked while an album is being saved or opened, during print preparation, while
    ''' drawing, and while a backup runs.
    ''' </summary>
    Private Sub アンドゥToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles アンドゥToolStripButton.Click
        If m_FlagAlbumSaveOrOpenBusy = True Then Exit Sub '期間:'20130603-
        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub '印刷中 MuPDF利用シークレット空港対応 

        If cAlbumLayout.m_FlagDraw = True Then Exit Sub
        If cAlbumBackUp.m_FlagBackupBusy = True Then Exit Sub

        ' Undo acts on the album in the current tab.
        AlbumUnDo(cAlbumMultiShow.m_AlbumTabIndex)

    End Sub

    Private Sub リドゥToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles リドゥToolStripButton.Click
        If m_FlagAlbumSaveOrOpenBusy = True Then Exit Sub '期間:'20130603-
        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub '印刷中 MuPDF利用シークレット空港対応 

        If cAlbumLayout.m_FlagDraw = True Then Exit Sub
        If cAlbumBackUp.m_FlagBackupBusy = True Then Exit Sub

        ' Redo has the same guards as undo and acts on the same tab.
        AlbumReDo(cAlbumMultiShow.m_AlbumTabIndex)

    End Sub

    ''' <summary>
    ''' Routing through the button applies its guards. ToolStripItem.PerformClick raises Click only
    ''' while the button is enabled.
    ''' </summary>
    Private Sub アンドゥToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles アンドゥToolStripMenuItem.Click
        アンドゥToolStripButton.PerformClick()
    End Sub

    Private Sub リドゥToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles リドゥToolStripMenuItem.Click
        リドゥToolStripButton.PerformClick()
    End Sub

    ''' <summary>
    ''' PanelColorVisibleFalse runs before the guards here, so the panel is hidden even when the
    ''' click is then ignored.
    ''' </summary>
    Private Sub btnAutoLevel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAutoLevel.Click
        '---------------------
        '----- 同期整合値自動レベル補正
        '---------------------
        PanelColorVisibleFalse()

        If m_FlagAlbumSaveOrOpenBusy = True Then Exit Sub '期間:'20130603-
        If cAlbumLayout.m_FlagDraw = True Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub '印刷中 MuPDF利用シークレット空港対応 

        ' DoAutoLevel reads its target from this shared field, so the album target is set just
        ' before the call.
        m_AutoLevelCorrectTargetPic = PicFromWhere.mm_Album
        DoAutoLevel(Me)

    End Sub

    Private Sub mnuAutoLevel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAutoLevel.Click
        btnAutoLevel.PerformClick()
    End Sub
    Private Sub btnThumbNailAutoLevel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnThumbNailAutoLevel.Click
        '---------------------
        '----- サムネイル写真の自動レベル補正
        '---------------------

        PanelColorVisibleFalse()

        ' Unlike the album version, this handler has no save/open busy check.
        If cAlbumLayout.m_FlagDraw = True Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub '印刷中 MuPDF利用シークレット空港対応 

        Application.DoEvents()

        ' The thumbnail target goes through the same shared field as the album button.
        m_AutoLevelCorrectTargetPic = PicFromWhere.mm_Thumbnail
        DoAutoLevel(Me)
    End Sub

    '----- サムネイル編集/画質調整ボタン

    Private Sub btnThumbNailPicEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnThumbNailPicEdit.Click
        ' Editing needs at least one selected thumbnail. A viewer left open is closed before the
        ' edit dialog appears.
        PanelColorVisibleFalse()

        If cAlbumLayout.m_FlagDraw = True Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub '印刷中 MuPDF利用シークレット空港対応 

        ' Nothing is selected, so a message asks the user to select and retry.
        If m_SelectedTotalNum = 0 Then
            MessageBox.Show("画質調整/編集したいサムネイル写真を選択し、再実行して下さい。", _
                    "フリー版フォトマスターII Pro", _
                    System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        ' The viewer is closed only if it is currently shown.
        If cAlbum1.IsFormShown("ImageView") = True Then
            ImageView.Close()
        End If
        frmThumbNailPicEdit.ShowDialog(Me)
    End Sub

    Private Sub mnuThumbNailPicEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuThumbNailPicEdit.Click
        btnThumbNailPicEdit.PerformClick()
    End Sub

    Private Sub mnuLeft90RotateSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLeft90RotateSave.Click
        PanelColorVisibleFalse()

        If cAlbumLayout.m_FlagDraw = True Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub '印刷中 MuPDF利用シークレット空港対応 

        Application.DoEvents()

        ' With no selection, a message is shown and no progress form opens.
        If m_SelectedTotalNum = 0 Then
            MessageBox.Show("サムネイル画像が選択されていません。", _
                    "フリー版フォトマスターII Pro", _
                    System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        ' True selects a left turn, and the right-turn handler passes False.
        RotateLeftRightThumbNailPic(True)
    End Sub

    Private Sub mnuRight90RotateSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRight90RotateSave.Click
        PanelColorVisibleFalse()

        If cAlbumLayout.m_FlagDraw = True Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub '印刷中 MuPDF利用シークレット空港対応 

        Application.DoEvents()

        If m_SelectedTotalNum = 0 Then
            MessageBox.Show("サムネイル画像が選択されていません。", _
                    "フリー版フォトマスターII Pro", _
                    System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        RotateLeftRightThumbNailPic(False)
    End Sub


    Private Sub mnuThumbNailLeft90RotateSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuThumbNailLeft90RotateSave.Click
        ' The thumbnail context menu reuses the main menu handlers and their guards.
        mnuLeft90RotateSave.PerformClick()
    End Sub
    Private Sub mnuThumbNailRight90RotateSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuThumbNailRight90RotateSave.Click
        mnuRight90RotateSave.PerformClick()
    End Sub

    ''' <summary>
    ''' For each selected thumbnail in order, decodes the file into a handle and turns it a quarter
    ''' turn. It then overwrites the same file and refreshes that thumbnail, while a progress form
    ''' counts the pictures. Pictures that fail to decode are skipped but still counted.
    ''' </summary>
    Private Sub RotateLeftRightThumbNailPic(ByVal FlagRotateLeft As Boolean)
        Dim i As Integer
        Dim Omem0 As Integer
        Dim nPanelWidth, nPanelHeight, nPanelDepth As Integer
        Dim Oimage As System.Drawing.Image
        Dim nRet As Integer
        Dim strMyFileShoku, strKAKUTYOSI, picPathFname As String
        Dim Niemei As Integer

        ' The selection count is read once, so the loop bound and the progress total stay fixed
        ' during the run.
        Dim sgh As Integer = m_SelectedTotalNum

        Oimage = Nothing

        m_ProgressBarFrom = ProgressBarFrom.MM_ThumbNailRotate
        frmProgressBar.Show(Me)
        frmProgressBar.Refresh()

        For i = 1 To sgh
            ' Selection entries start at 1, and each value plus one indexes the file-name array.
            ' For example, PicNumStorage(1) = 4 reads strMyFile(5).
            strMyFileShoku = strMyFile(PicNumStorage(i) + 1)
            picPathFname = mstrPath & strMyFileShoku

            '2011/09/11 gif対応
            strKAKUTYOSI = cAlbum1.GetKAKUTYOSI(picPathFname)
            ' GIF files go through GifDrawPic, and all other types through DrawPic.
            If strKAKUTYOSI <> ".GIF" Then
                nRet = DrawPic(picPathFname, Omem0, 0, 0, False, nPanelWidth, nPanelHeight, nPanelDepth, True, False)
            Else
                'GIF表示
                nRet = GifDrawPic(picPathFname, Oimage, Omem0, nPanelWidth, nPanelHeight, nPanelDepth)
                ' A nonzero result means the GIF failed. Its image is released and the picture is
                ' skipped.
                If nRet <> 0 Then
                    If Oimage IsNot Nothing Then
                        Oimage.Dispose()
                        Oimage = Nothing
                    End If
                    GoTo nextpicd1
                End If
            End If

            ' A zero handle means nothing was decoded, so there is nothing to rotate.
            If Omem0 = 0 Then GoTo nextpicd1
            If FlagRotateLeft = True Then
                ' A left turn uses Rotate270 and a right turn uses Rotate90. Each returns a new
                ' handle, or zero on failure.
                Niemei = Rotate270(Omem0, nPanelWidth, nPanelHeight)
            Else
                Niemei = Rotate90(Omem0, nPanelWidth, nPanelHeight)
            End If
            If Niemei <> 0 Then
                ' The source and destination paths are the same, so the file is replaced in place.
                ' The thumbnail is redrawn only when the save returns True.
                If ViewSaveOverWriteEx(Niemei, picPathFname, picPathFname, 95, EnumSubSampling.MM_422, True, True, True, 0) = True Then
                    OneThumbNailRefresh(PicNumStorage(i) + intFolderKen, PicNumStorage(i) + 1)
                    PicPanel.Refresh()
                End If

                ' The rotated handle is deleted whether or not the save succeeded.
                DeleteObject(Niemei)
                Niemei = 0
            End If

            ' The source handle is freed after each picture, and zeroing it keeps a skipped
            ' picture from reusing it.
            DeleteObject(Omem0)
            Omem0 = 0

nextpicd1:
            ' Progress is a rounded percentage. For example, i = 3 of 8 gives 37.5, which CInt
            ' rounds to 38, and the label reads 3/8.
            frmProgressBar.ProgressBar1.Value = CInt(CSng(i) / CSng(sgh) * 100.0!)
            frmProgressBar.Label1.Text = i.ToString & "/" & sgh.ToString
            System.Windows.Forms.Application.DoEvents()
            ' DoEvents lets other handlers run, and if m_FlagBreak is set afterwards the loop
            ' stops after the current picture.
            If m_FlagBreak = True Then
                Exit For
            End If

        Next i

        ' The progress form closes whether the loop finished or was stopped.
        frmProgressBar.Close()


    End Sub
End Class
End Namespace

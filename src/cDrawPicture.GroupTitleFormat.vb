' Keeps the shared settings of the cDrawPicture module in range and gives them starting values.
' Each Check routine tests a stored value against its allowed range or set, and puts back a fixed
' fallback when the value falls outside it; the Set and InitialSetting routines assign fixed
' defaults outright. The group title format travels in a GroupTitle passed by reference:
' GroupTitleDataSetting fills in defaults, ReadGroupTitleFormatSetting loads a one-field-per-line
' text file from the settings folder and then runs CheckGroupTitleFormatSetting, and
' SaveGroupTitleFormatSetting writes the fields back in the same line order. The folder routines
' build one temporary data folder per album tab, record each path in tempAlbumTempDataFolderPath,
' and delete leftover work folders. Startup helpers count running processes with the same name and
' sort a command-line file into picture or album type.
Option Strict Off
Option Explicit On

Imports System.IO

Namespace FreePhotomasterPro.NET
Partial Module cDrawPicture
    ' ブート時に添付された起動ファイルフルパス

#Region "グループ名書式設定INIファィル"
    ' 使用するINIファイル名

#End Region

    ' インスタンス確認用

    Private Sub CheckThumbNailSize()
        ' Only the lower bound is enforced: a width or height under the Thumbnail form's
        ' MinimumSize is raised to that minimum, and larger values are kept.
        If m_ThumbnailWidth < My.Forms.Thumbnail.MinimumSize.Width Then
            m_ThumbnailWidth = My.Forms.Thumbnail.MinimumSize.Width
        End If

        If m_ThumbnailHeight < My.Forms.Thumbnail.MinimumSize.Height Then
            m_ThumbnailHeight = My.Forms.Thumbnail.MinimumSize.Height
        End If
    End Sub

    ' アルファブレンド割合強度データ
    Public Sub CheckAlphaBlendPercent()
        ' The range 0 to 100 is inclusive, so 0 and 100 stay, while -5 or 120 both become 50.
        If m_AlphaBlendPercent < 0.0# Or m_AlphaBlendPercent > 100.0# Then
            m_AlphaBlendPercent = 50.0#
        End If
    End Sub

    ' プリンターイメージ用アルファーブレンド強度
    Public Sub SetPrinterAlphaBlendAdjust()
        ' These fixed values all lie inside the 50 to 150 range that CheckPrinerAlphaBlendAdjust
        ' accepts, so that check leaves them unchanged.
        m_PaperPrinterAlphaBlendAdjust = 110.0#
        m_PDFPrinterAlphaBlendAdjust = 115.0#
        m_ExcelSaveAlphaBlendAdjust = 100.0#
    End Sub

    ' プリンターイメージ用アルファーブレンド強度データチェック
    Private Sub CheckPrinerAlphaBlendAdjust()
        ' Each of the three adjustments is valid from 50 to 150 inclusive. An out-of-range paper
        ' value falls back to 120, and the PDF and Excel values fall back to 100.
        If m_PaperPrinterAlphaBlendAdjust < 50.0# Or m_PaperPrinterAlphaBlendAdjust > 150.0# Then
            m_PaperPrinterAlphaBlendAdjust = 120.0#
        End If

        If m_PDFPrinterAlphaBlendAdjust < 50.0# Or m_PDFPrinterAlphaBlendAdjust > 150.0# Then
            m_PDFPrinterAlphaBlendAdjust = 100.0#
        End If

        If m_ExcelSaveAlphaBlendAdjust < 50.0# Or m_ExcelSaveAlphaBlendAdjust > 150.0# Then
            m_ExcelSaveAlphaBlendAdjust = 100.0#
        End If
    End Sub

    '使用アルバムタブ数
    Public Sub CheckAlbumTabNum(ByRef tmpAlbumTabNum As Integer)
        ' Only 10 or 15 tabs are accepted. Any other count, including 0, becomes 10, and because
        ' the argument is ByRef, the change is written into the caller's variable.
        If tmpAlbumTabNum <> 10 And tmpAlbumTabNum <> 15 Then
            tmpAlbumTabNum = 10
        End If
    End Sub

    ' 初期値の設定
    Public Sub SetInitialShowSelectOrder()
        Dim lpIndex As Integer

        ' Builds the identity order, so entry i of both arrays gets i; with an upper bound of 2,
        ' both read 0, 1, 2. The loop bound comes from tempAlbumShowSelectOrders alone, so
        ' m_ShowSelectOrder must be at least that long.
        For lpIndex = 0 To GetUbound(tempAlbumShowSelectOrders, 0)
            tempAlbumShowSelectOrders(lpIndex, 0) = lpIndex
            m_ShowSelectOrder(lpIndex) = lpIndex
        Next lpIndex

    End Sub

    ' ファイル名ソート用設定
    Private Sub SetSorterInfo()
        ' File-name sorting starts on column 0 in ascending order.
        m_SorterInfo.Column = 0
        m_SorterInfo.SortOrder = SortOrder.Ascending
    End Sub

    ''' <summary>
    ''' Maximized and Normal pass through unchanged, and any other value, such as Minimized, becomes
    ''' Maximized, so this function never returns a minimized state.
    ''' </summary>
    Private Function CheckWindowState(val As Integer) As Integer
        Select Case val
            Case CInt(FormWindowState.Maximized)
                CheckWindowState = val
            Case CInt(FormWindowState.Normal)
                CheckWindowState = val
            Case Else
                CheckWindowState = FormWindowState.Maximized
        End Select

    End Function


    Private Function CheckAlbumTempDataFolder() As Boolean
        Dim lpIndex As Integer
        Dim tmpEx As Exception

        ' Checks tabs 0 to m_AlbumTabNum - 1, creating each missing folder and then testing again.
        ' The first folder that throws or still does not exist returns False, and later tabs are
        ' not checked. With m_AlbumTabNum at 0 the loop does not run and True is returned.
        For lpIndex = 0 To m_AlbumTabNum - 1
            If Not cAlbum1.DirectoryExists(GetAlbumTempDataFolderPath(lpIndex)) Then
                Try
                    My.Computer.FileSystem.CreateDirectory(GetAlbumTempDataFolderPath(lpIndex))
                    If Not cAlbum1.DirectoryExists(GetAlbumTempDataFolderPath(lpIndex)) Then
                        Return False
                    End If
                Catch tmpEx
                    Return False
                End Try
            End If
        Next lpIndex

        Return True

    End Function


    Private Sub MakeDefaultMultiAlbumTempDataFolder()
        Dim lpIndex As Integer
        Dim strFolderPath As String

        ' The parent folder is reset to the default before building, so any previously chosen
        ' parent is replaced.
        m_AlbumTempDataParentFolderPath = m_DefaultAlbumTempDataParentFolderPath
        ' MakeGroupFolder stores each tab's path in tempAlbumTempDataFolderPath, and the next step
        ' relies on that to pick tab 0 as the current folder.
        For lpIndex = 0 To m_AlbumTabNum - 1
            MakeGroupFolder(m_AlbumTempDataParentFolderPath, lpIndex)
        Next lpIndex
        m_AlbumTempDataFolderPath = tempAlbumTempDataFolderPath(0)

        ' クリップフォルダーがあれば削除
        strFolderPath = m_AlbumTempDataParentFolderPath & ClipFolder
        ' The clip, mamezu, copy-rename and work folders are each deleted with all their contents.
        ' A failed delete is ignored, so the remaining folders are still tried.
        If cAlbum1.DirectoryExists(strFolderPath) Then
            Try
                My.Computer.FileSystem.DeleteDirectory(strFolderPath, FileIO.DeleteDirectoryOption.DeleteAllContents)
            Catch
            End Try
        End If

        ' マメ図データ用フォルダーがあれば削除
        strFolderPath = m_AlbumTempDataParentFolderPath & MamezuFolder
        If cAlbum1.DirectoryExists(strFolderPath) Then
            Try
                My.Computer.FileSystem.DeleteDirectory(strFolderPath, FileIO.DeleteDirectoryOption.DeleteAllContents)
            Catch
            End Try
        End If

        ' 複写名変更フォルダーがあれば削除
        strFolderPath = m_AlbumTempDataParentFolderPath & cAlbum1.TempCopyReNameFolderName
        If cAlbum1.DirectoryExists(strFolderPath) Then
            Try
                My.Computer.FileSystem.DeleteDirectory(strFolderPath, FileIO.DeleteDirectoryOption.DeleteAllContents)
            Catch
            End Try
        End If

        ' 配置編集用フォルダーがあれば削除
        strFolderPath = m_AlbumTempDataParentFolderPath & AlbumWorkFolder
        If cAlbum1.DirectoryExists(strFolderPath) Then
            Try
                My.Computer.FileSystem.DeleteDirectory(strFolderPath, FileIO.DeleteDirectoryOption.DeleteAllContents)
            Catch
            End Try
        End If
    End Sub


    ''' <summary>
    ''' The separator is added only when the parent lacks one, so "C:\a" and "C:\a\" give the same
    ''' child path. An empty parent makes Substring throw ArgumentOutOfRangeException. Creation
    ''' errors are swallowed, but the path is still stored, so tempAlbumTempDataFolderPath(Index)
    ''' may name a folder that does not exist.
    ''' </summary>
    Public Sub MakeGroupFolder(strParentFolderPath As String, Index As Integer)

        Dim strFolderPath As String

        If strParentFolderPath.Substring(strParentFolderPath.Length - 1, 1) <> m_strPathSeparatorChar Then
            strParentFolderPath = strParentFolderPath & m_strPathSeparatorChar
        End If

        strFolderPath = strParentFolderPath & cAlbumMultiShow.GetDefaultGroupFolderName(Index) & m_strPathSeparatorChar

        If Not cAlbum1.DirectoryExists(strFolderPath) Then
            Try
                My.Computer.FileSystem.CreateDirectory(strFolderPath)
            Catch
            End Try
        End If

        tempAlbumTempDataFolderPath(Index) = strFolderPath

    End Sub

    ' 工事または室内表紙共通項目の設定
    Public Sub CoverDataInitialSetting()
        Dim lpIndex As Integer

        ' Index 1 selects the second title candidate set below.
        CoverTitleIndex = 1

        ' Show flags 0-3 and 7-9 start on and 4-6 start off, which matches the CoverItemIndex
        ' slots below, where 4-6 hold 0, the blank candidate.
        For lpIndex = 0 To 3
            FlagCoverShowCheck(lpIndex) = True
        Next lpIndex

        For lpIndex = 4 To 6
            FlagCoverShowCheck(lpIndex) = False
        Next lpIndex

        For lpIndex = 7 To 9
            FlagCoverShowCheck(lpIndex) = True
        Next lpIndex

        ' タイトル候補の設定
        ReDim CoverTitleCandidates(3)

        CoverTitleCandidates(0) = "工 事 写 真"
        CoverTitleCandidates(1) = "工事写真帳"
        CoverTitleCandidates(2) = "工事写真綴"
        CoverTitleCandidates(3) = "現場写真帳"

        ' 項目候補の設定

        ' 初期設定値
        ReDim CoverItemCandidates(15)
        CoverItemCandidates(0) = "(空白)"
        CoverItemCandidates(1) = "工事番号"
        CoverItemCandidates(2) = "工事名称"
        CoverItemCandidates(3) = "工事箇所"
        CoverItemCandidates(4) = "路線名"
        CoverItemCandidates(5) = "タイトル"
        CoverItemCandidates(6) = "工事期間"
        CoverItemCandidates(7) = "工事開始日"
        CoverItemCandidates(8) = "工事終了日"
        CoverItemCandidates(9) = "撮影場所"
        CoverItemCandidates(10) = "撮影日時"
        CoverItemCandidates(11) = "撮影者"
        CoverItemCandidates(12) = "作成者"
        CoverItemCandidates(13) = "発注者"
        CoverItemCandidates(14) = "受注者"
        CoverItemCandidates(15) = "請負者"

        ' Each of the ten slots holds an index into CoverItemCandidates; for example, slot 0 holds
        ' 2 and so shows 工事名称, and slot 7 holds 9 and so shows 撮影場所.
        CoverItemIndex(0) = 2
        CoverItemIndex(1) = 3
        CoverItemIndex(2) = 5
        CoverItemIndex(3) = 6
        CoverItemIndex(4) = 0
        CoverItemIndex(5) = 0
        CoverItemIndex(6) = 0
        CoverItemIndex(7) = 9
        CoverItemIndex(8) = 10
        CoverItemIndex(9) = 11

        ' All ten content strings start empty, one for each item slot.
        For lpIndex = 0 To 9
            CoverContents(lpIndex) = String.Empty
        Next lpIndex

        ' 共通書式設定　ここから
        CoverOuterLineIndex = 0
        CoverOuterLineBoldIndex = 1

        CoverTitleFontNameIndex = 2
        CoverTitleFontSizeIndex = 17
        CoverTitleFontBoldIndex = 1
        CoverTitleUnderLineIndex = 1

        CoverItemFontNameIndex = 2
        CoverItemFontSizeIndex = 6
        CoverItemFontBoldIndex = 1
        CoverItemAlignIndex = 3
        CoverItemWidthIndex = 2
        CoverItemUnderLineIndex = 1

        CoverContentsFontNameIndex = 2
        CoverContentsFontSizeIndex = 6
        CoverContentsFontBoldIndex = 1
        CoverContentsAlignIndex = 0
        CoverContentsWidthIndex = 5
        CoverContentsUnderLineIndex = 0

        ' 共通書式設定　ここまで

    End Sub

    ' グループ名設定項目のデフォルト
    Public Sub GroupTitleDataSetting(ByRef tmpGroupTitleFormatSetting As GroupTitle)

        ' 共通書式設定　ここから
        tmpGroupTitleFormatSetting.GroupTitleOuterLineIndex = 0
        ' The underline default here is 1, while CheckGroupTitleFormatSetting resets an
        ' out-of-range underline to 0, so a value that was read and then corrected can differ from
        ' a fresh default.
        tmpGroupTitleFormatSetting.GroupTitleOuterLineBoldIndex = 1

        tmpGroupTitleFormatSetting.GroupTitleFontNameIndex = 2
        tmpGroupTitleFormatSetting.GroupTitleFontSizeIndex = 17
        tmpGroupTitleFormatSetting.GroupTitleFontBoldIndex = 1
        tmpGroupTitleFormatSetting.GroupTitleUnderLineIndex = 1
        tmpGroupTitleFormatSetting.GroupTitleAlignHIndex = nAlignH.mm_Center
        tmpGroupTitleFormatSetting.GroupTitleAlignVIndex = 0

        tmpGroupTitleFormatSetting.FlagGroupTilePrintOrientation = 0

        ' 共通書式設定　ここまで

    End Sub


    ' 前回実行時データ読み込み
    Public Function ReadGroupTitleFormatSetting(ByRef tmpGroupTitleFormatSetting As GroupTitle) As Boolean
        Dim rec() As String
        Dim strData As String = String.Empty
        Dim strSettingFileFolderPath As String
        Dim strFilePath As String

        strSettingFileFolderPath = GetSettingFileFolderPath() & m_strPathSeparatorChar

        strFilePath = strSettingFileFolderPath & m_GroupTitleFormatSettingFileName

        Try
            If File.Exists(strFilePath) Then

                ' The whole file is read at once. rec(0) is the version line written by
                ' SaveGroupTitleFormatSetting and is only kept, and rec(1) to rec(9) follow the
                ' same field order that Save writes.
                rec = File.ReadAllLines(strFilePath, cAlbum1.GetPhotomasEncoding(strFilePath, cAlbum1.EnumFileReadOrSave.MM_FileRead))
                strData = rec(0)    ' バージョン項目

                ' Fields are written straight into the caller's structure. If a later line is
                ' missing, rec(i) throws and False is returned, but the fields assigned before it
                ' keep their new values. Val turns a non-numeric line into 0.
                With tmpGroupTitleFormatSetting
                    .GroupTitleOuterLineIndex = Val(rec(1))
                    .GroupTitleOuterLineBoldIndex = Val(rec(2))

                    .GroupTitleFontNameIndex = Val(rec(3))
                    .GroupTitleFontSizeIndex = Val(rec(4))
                    .GroupTitleFontBoldIndex = Val(rec(5))
                    .GroupTitleUnderLineIndex = Val(rec(6))
                    ' 文字表示位置関連
                    .GroupTitleAlignHIndex = Val(rec(7))
                    .GroupTitleAlignVIndex = Val(rec(8))

                    .FlagGroupTilePrintOrientation = Val(rec(9))

                End With

                ' コンボBox関連はすべてインデックス番号に変換
                CheckGroupTitleFormatSetting(tmpGroupTitleFormatSetting)

                ' The result is True only after a full read and range check. It is False when the
                ' file is absent, in which case the argument is untouched, or when any step
                ' throws.
                ReadGroupTitleFormatSetting = True

            Else

                ReadGroupTitleFormatSetting = False

            End If
        Catch
            ReadGroupTitleFormatSetting = False
        End Try

    End Function

    ' 現在設定値を保存
    Public Sub SaveGroupTitleFormatSetting(tmpGroupTitleFormatSetting As GroupTitle)
        Dim strParaFileName As String
        Dim strSettingFileFolderPath As String
        Dim sw As StreamWriter = Nothing
        Dim strTmpData As String

        strSettingFileFolderPath = GetSettingFileFolderPath() & m_strPathSeparatorChar
        strParaFileName = m_GroupTitleFormatSettingFileName
        strTmpData = strSettingFileFolderPath & strParaFileName
        ' コード指定
        sw = New StreamWriter(strTmpData, False, cAlbum1.GetPhotomasEncoding(strTmpData, cAlbum1.EnumFileReadOrSave.MM_FileSave))
        ' The writer is opened before the Try, so a failure to open the file reaches the caller
        ' directly and no Close is attempted.
        Try
            With sw
                ' バージョン項目
                .WriteLine(mFileSave.NewVersion)
                .WriteLine(tmpGroupTitleFormatSetting.GroupTitleOuterLineIndex.ToString)
                .WriteLine(tmpGroupTitleFormatSetting.GroupTitleOuterLineBoldIndex.ToString)

                .WriteLine(tmpGroupTitleFormatSetting.GroupTitleFontNameIndex.ToString)
                .WriteLine(tmpGroupTitleFormatSetting.GroupTitleFontSizeIndex.ToString)
                .WriteLine(tmpGroupTitleFormatSetting.GroupTitleFontBoldIndex.ToString)
                .WriteLine(tmpGroupTitleFormatSetting.GroupTitleUnderLineIndex.ToString)
                ' 文字表示位置関連
                .WriteLine(CInt(tmpGroupTitleFormatSetting.GroupTitleAlignHIndex).ToString)
                .WriteLine(tmpGroupTitleFormatSetting.GroupTitleAlignVIndex.ToString)

                .WriteLine(tmpGroupTitleFormatSetting.FlagGroupTilePrintOrientation.ToString)

                ' Close flushes the buffered lines to disk; without it, the file could be left
                ' empty or cut short.
                .Close()
            End With
        Catch
            ' This closes the file when a write fails. The exception is passed on to the caller,
            ' because the file may hold only some of the lines.
            sw.Close()
            Throw
        End Try

    End Sub

    ' 設定値チェック
    Public Sub CheckGroupTitleFormatSetting(ByRef tmpGroupTitleFormatSetting As GroupTitle)

        With tmpGroupTitleFormatSetting
            ' Each field has its own fallback: outer line, underline, vertical alignment and
            ' orientation go to 0, while outer-line bold and font bold go to 1.
            If .GroupTitleOuterLineIndex < 0 Or .GroupTitleOuterLineIndex > 1 Then
                .GroupTitleOuterLineIndex = 0
            End If
            If .GroupTitleOuterLineBoldIndex < 0 Or .GroupTitleOuterLineBoldIndex > 1 Then
                .GroupTitleOuterLineBoldIndex = 1
            End If

            If .GroupTitleFontNameIndex < 0 Or .GroupTitleFontNameIndex > GetUbound(FontNameArray, 0) Then
                .GroupTitleFontNameIndex = 2  'ＭＳ ゴシック
            End If

            ' The upper bound grows with m_MaxFontSize. At 20 it is 13 + 0 + 1 = 14, and at 40 it
            ' is 13 + 10 + 1 = 24. The division is floating-point, so at 21 the bound is 14.5 and
            ' index 14 still passes.
            If .GroupTitleFontSizeIndex < 0 Or .GroupTitleFontSizeIndex > 13 + (m_MaxFontSize - 20) / 2 + 1 Then
                .GroupTitleFontSizeIndex = 17   '12pt
            End If

            If .GroupTitleFontBoldIndex < 0 Or .GroupTitleFontBoldIndex > 1 Then
                .GroupTitleFontBoldIndex = 1
            End If

            If .GroupTitleUnderLineIndex < 0 Or .GroupTitleUnderLineIndex > 1 Then
                .GroupTitleUnderLineIndex = 0
            End If

            ' 文字表示位置関連
            If .GroupTitleAlignHIndex < 0 Or .GroupTitleAlignHIndex > 2 Then
                .GroupTitleAlignHIndex = nAlignH.mm_Center
            End If

            If .GroupTitleAlignVIndex < 0 Or .GroupTitleAlignVIndex > 1 Then
                .GroupTitleAlignVIndex = 0
            End If

            If .FlagGroupTilePrintOrientation < 0 Or .FlagGroupTilePrintOrientation > 1 Then
                .FlagGroupTilePrintOrientation = 0
            End If

        End With

    End Sub

    ' フォトマスター二重起動チェック
    Public Function PrevInstance() As Boolean
        Dim strInstanceName As String
        Dim intInstanceNum As Integer
        ' プロセスの自分自身の実行ファイル名を取得
        strInstanceName =
            System.Diagnostics.Process.GetCurrentProcess.ProcessName

        ' Counts processes that share this executable's process name. The running copy counts
        ' itself, so more than one means another process of that name exists, including any
        ' unrelated program with the same name.
        intInstanceNum = System.Diagnostics.Process.GetProcessesByName(strInstanceName).Length
        ' インスタンス確認用変数にセット
        m_strInstanceName = strInstanceName

        If intInstanceNum > 1 Then  '起動時カウント1
            Return True
        Else
            Return False
        End If
    End Function

    ' 条件分岐後の文字列をログファイルに記録
    Private Sub WriteLogFile(strData As String)
        Dim instanceFolderPath As String
        Dim instanceFilePath As String
        Dim sw As StreamWriter = Nothing

        ' Because append is False, each call overwrites log.txt in the application folder, so only
        ' the last string written is kept.
        instanceFolderPath = My.Application.Info.DirectoryPath

        If instanceFolderPath.Substring(instanceFolderPath.Length - 1, 1) <> m_strPathSeparatorChar Then
            instanceFolderPath = instanceFolderPath & m_strPathSeparatorChar
        End If

        instanceFilePath = instanceFolderPath & "log.txt"
        sw = New StreamWriter(instanceFilePath, False, cAlbum1.GetPhotomasEncoding(instanceFilePath, cAlbum1.EnumFileReadOrSave.MM_FileSave))
        sw.WriteLine(strData)
        sw.Close()
    End Sub

    ' エクスプローラーから起動時コマンドライン引数取得
    Private Function IsBootFromFile() As BootFileType
        Dim commandLines() As String
        Dim strBootFilePath As String = String.Empty
        Dim CalledExtension As String

        'コマンドライン引数をすべて取得する
        commandLines = Environment.GetCommandLineArgs()
        '配列の要素数を調べて、引数があるか確認する
        If GetUbound(commandLines, 0) <= 0 Then
            ' GetCommandLineArgs puts the executable path at index 0, so an upper bound of 0 means
            ' no file was passed.
            Return BootFileType.MM_NONETYPE
        End If

        ' Only the first argument is examined, and any further arguments are ignored.
        strBootFilePath = commandLines(1)

        If strBootFilePath <> String.Empty Then

            If File.Exists(strBootFilePath) Then

                ' The extension is upper-cased, so .jpg and .JPG match alike. A file with no
                ' extension gives an empty string and falls through to MM_NONETYPE.
                CalledExtension = System.IO.Path.GetExtension(strBootFilePath).ToUpper()
                '画像ファイルの場合

                Select Case CalledExtension
                    Case ".JPEG", ".JPG", ".BMP", ".GIF", ".PNG", ".TIF", ".TIFF"
                        m_FlagBootFromFile = BootFileType.MM_PICTYPE
                        m_BootFilePath = strBootFilePath
                        Return BootFileType.MM_PICTYPE
                    Case ".HEIC", ".HEIF"
                        m_FlagBootFromFile = BootFileType.MM_PICTYPE
                        m_BootFilePath = strBootFilePath
                        Return BootFileType.MM_PICTYPE
                    Case Else
                End Select

                ' Both .alm and .almt return MM_ALBUMTYPE. Comparing against .ToUpper makes these
                ' literals match the upper-cased extension.
                If CalledExtension = ".alm".ToUpper Then
                    m_FlagBootFromFile = BootFileType.MM_ALBUMTYPE
                    m_BootFilePath = strBootFilePath
                    Return BootFileType.MM_ALBUMTYPE
                End If

                If CalledExtension = ".almt".ToUpper Then
                    m_FlagBootFromFile = BootFileType.MM_ALBUMTYPE
                    m_BootFilePath = strBootFilePath
                    Return BootFileType.MM_ALBUMTYPE
                End If

                ' An existing file with an unknown extension clears m_FlagBootFromFile to
                ' MM_NONETYPE. A missing file or an empty argument returns without touching
                ' m_FlagBootFromFile or m_BootFilePath.
                m_FlagBootFromFile = BootFileType.MM_NONETYPE

                Return BootFileType.MM_NONETYPE
            Else
                Return BootFileType.MM_NONETYPE
            End If
        Else
            Return BootFileType.MM_NONETYPE
        End If

    End Function

    ' Ver3ResetCheck関連のvb上での初期値設定
    Private Sub SetNewFunctionPublicVar()

        m_FlagPageSlideBarShow = True   ' フューチャー4　ページスライドバー表示

        m_FlagPageViewShow = True       ' フューチャー5 パン表示

        m_FlagDisplayStyle = EnumDisplayStyle.MM_PictureStyle     ' フューチャー10 アルバム作成をイメージ管理画面に集約

        m_FlagColStyle = EnumColStyle.MM_5Col

        ' Title and comment column widths are set for the 1-, 3- and 5-column styles, and the
        ' 5-column style is the one selected above.
        m_Col1TitleWidth = 327
        m_Col1CommentWidth = 490
        m_Col3TitleWidth = 100
        m_Col3CommentWidth = 150
        m_Col5TitleWidth = 60
        m_Col5CommentWidth = 90

        m_AlbumThumbNailSize = EnumAlbumThumbNailSize.MM_MediumSize

        m_ColPageLayoutNameWidth = 120

        ' 登録文字選択画面　ここから
        m_frmRegWordListLeft = 50
        m_frmRegWordListTop = 70
        m_frmRegWordListWidth = 670
        m_frmRegWordListHeight = 550
        m_frmRegWordListWindowState = FormWindowState.Normal

        ' 登録文字選択画面　ここまで

    End Sub

    ''' <summary>
    ''' Sets the default measure settings for the main view: a double-row horizontal measure with
    ''' open-line arrows at both ends, and texts around both rows.
    ''' </summary>
    Public Sub SetMeasurePublicVar()
        m_MeasureType = mMeasureObject.EnumMeasureType.MM_Horz
        m_MeasureRow = EnumMeasureRow.MM_Double
        m_MeasureCol = 0
        m_MeasureBackColorIndex = -1
        m_MeasureLineColorIndex = 16
        m_MeasureLineWeightIndex = 3

        m_MeasurePenStyle = InitPenStyle

        m_MeasureBeginArrowHeadStyle = EnumArrowHeadStyle.mm_OpenLine
        m_MeasureArrowHeadSize = EnumArrowHeadSize.mm_Small
        m_MeasureEndArrowHeadStyle = EnumArrowHeadStyle.mm_OpenLine

        m_MeasureFontColorIndex = 16
        m_MeasureFontNameIndex = 2
        m_MeasureFontSizeIndex = retFontListIndex(10)
        m_MeasureFontBoldIndex = 1

        m_MeasureRowLength = 8.0#
        m_MeasureExtendLength = 1.0#

        m_MeasureFlagDrawMeasure = True
        m_MeasureFlagAttachPreFirstLineText = True
        m_MeasureFlagAttachPostFirstLineText = True
        m_MeasureFlagAttachPreSecondLineText = True
        m_MeasureFlagAttachPostSecondLineText = True

        m_MeasurePreFirstLineText = "L="
        m_MeasurePreSecondLineText = "復旧延長L="
        m_MeasurePostFirstLineText = "m"
        m_MeasurePostSecondLineText = "m"

    End Sub

    Private Sub SetThumbNailMeasurePublicVar()
        m_ThumbNailMeasureType =
            mMeasureObject.EnumMeasureType.MM_Horz
        m_ThumbNailMeasureRow = EnumMeasureRow.MM_Double
        m_ThumbNailMeasureCol = 0

        m_ThumbNailMeasureBackColorIndex = -1
        m_ThumbNailMeasureLineColorIndex = 16
        m_ThumbNailMeasureLineWeightIndex = 3

        m_ThumbNailMeasurePenStyle = InitPenStyle

        m_ThumbNailMeasureBeginArrowHeadStyle = EnumArrowHeadStyle.mm_OpenLine
        m_ThumbNailMeasureArrowHeadSize = EnumArrowHeadSize.mm_Small
        m_ThumbNailMeasureEndArrowHeadStyle = EnumArrowHeadStyle.mm_OpenLine

        m_ThumbNailMeasureFontColorIndex = 16
        m_ThumbNailMeasureFontNameIndex = 2
        ' This is the only difference from SetMeasurePublicVar: the thumbnail font size index
        ' comes from retFontListIndex(50) rather than retFontListIndex(10).
        m_ThumbNailMeasureFontSizeIndex = retFontListIndex(50)
        m_ThumbNailMeasureFontBoldIndex = 1

        m_ThumbNailMeasureRowLength = 8.0#
        m_ThumbNailMeasureExtendLength = 1.0#
        m_ThumbNailMeasureFlagDrawMeasure = True
        m_ThumbNailMeasureFlagAttachPreFirstLineText = True
        m_ThumbNailMeasureFlagAttachPostFirstLineText = True
        m_ThumbNailMeasureFlagAttachPreSecondLineText = True
        m_ThumbNailMeasureFlagAttachPostSecondLineText = True

        m_ThumbNailMeasurePreFirstLineText = "L="
        m_ThumbNailMeasurePreSecondLineText = "復旧延長L="
        m_ThumbNailMeasurePostFirstLineText = "m"
        m_ThumbNailMeasurePostSecondLineText = "m"
    End Sub

    ''' <summary>
    ''' Pole defaults share InitPenStyle with both measure setups, start from color index 0, and end
    ''' with a right angle.
    ''' </summary>
    Public Sub SetPolePublicVar()
        m_PoleBackColorIndex = 39
        m_PoleForeColorIndex = 16
        m_PoleLineColorIndex = 0
        m_PoleLineWeightIndex = 0
        m_PoleWidth = 2.5
        m_PoleInterval = 1.0
        m_PolePenStyle = InitPenStyle
        m_StartColorIndex = 0
        m_FlagEndRightAngle = True
    End Sub

End Module
End Namespace

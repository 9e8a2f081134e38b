' Builds two per-folder cache files for the folder shown in the thumbnail pane. One renders every
' file to a MyW×MyH 24-bit bitmap and writes it to a thumbnail catalog. The other gathers each
' file's pixel size, picture date and file size into list arrays and writes them to a list
' catalog. Both follow the same order: guard checks and a Yes/No prompt, then the busy flags and
' disabled controls, then a table lookup that maps the folder path to a catalog number and opens
' that catalog, then a per-file loop that can be cancelled. Every path after the prompt ends at an
' endproc label that closes the catalog and undoes the UI lock.
Imports System.Runtime.InteropServices
Imports FreePhotomasterPro.NET.CPublicVar
Imports FreePhotomasterPro.NET.CDrawPicture
Imports FreePhotomasterPro.NET.CAPIFunctions
Imports FreePhotomasterPro.NET.FileTime
Imports FreePhotomasterPro.NET.Win32API
Imports FreePhotomasterPro.NET.CPublicFunction
Imports FreePhotomasterPro.NET.CAlbumLayout
Imports FreePhotomasterPro.NET.CAlbum1
Namespace FreePhotomasterPro.NET
Partial Public Class Thumbnail
    Inherits System.Windows.Forms.Form

    '************************************
    'リスト形式表示用
    '************************************

    '***********************************************************************************************
    ' 機能      : アルバムレイアウト用サムネイルカタログファイルを作成する
    '
    ' 返り値    :
    '
    ' 機能説明  :
    '
    ' 備考      :
    '
    ' 履歴      :
    '***********************************************************************************************
    Private Sub MakeThumbCatalogFile()

        Dim emStretchBPic As Integer       '表示用picture
        Dim bm As BitmapEx
        Dim bi As BITMAPINFO
        Dim rect As RECTEx
        Dim lpBits As Integer           'DIBビット値ポインタ
        Dim intOldBrush As Integer      '古いブラシンポインタ
        Dim intBrush As Integer         'ブラシポインタ
        Dim intHDC2 As Integer           '32bit描画DCハンドル
        Dim intHBmp2 As Integer         'ピクチャーハンドル
        Dim intBmpPrevious2 As Integer  '前ピクチャービットマップボジェクトハンドル

        Dim intHDC3 As Integer          '24bit描画用DCハンドル
        Dim intHBmp3 As Integer         'ピクチャーハンドル
        Dim intBmpPrevious3 As Integer  '前ピクチャービットマップボジェクトハンドル
        Dim intResult As Integer        '戻り値

        Dim Ret As Integer              '戻り値
        Dim strFileName As String       '対象ファイル名
        Dim MyFileName As String        '対象ファイルフルパス
        Dim intPicBitCount As Integer   '対象ファイルビットカウント数

        Dim emPicX As Integer           '実画像原寸サイズX
        Dim emPicY As Integer           '実画像原寸サイズY
        Dim emPicDx As Integer          '描画X
        Dim emPicDy As Integer          '描画Y
        Dim emPicDw As Integer          '描画w
        Dim emPicDh As Integer          '描画h

        Dim tPath As String
        Dim tCatalogFolderPath As String = vbNullChar         'カタログフォルダパス
        bi = New BITMAPINFO()

        ' In recycle-bin view no catalog is built at all.
        If m_FlagRecycleBin = True Then
            Exit Sub
        End If

        '抹消
        'カレントパスチェック
        If My.Computer.FileSystem.DirectoryExists(cdrawPicture.mstrPath) = False Then
            Exit Sub
        End If
        '追加20101030
        If intFileKen = 0 Then
            Exit Sub
        End If
        ' The portable-device test runs only when a shell item is set; with m_Csh1 Nothing the
        ' check is skipped.
        If Not (m_Csh1 Is Nothing) Then
            Dim FlagWPD As Boolean = mWPD.IsWPD(m_Csh1.Path)
            If FlagWPD = True Then
                '携帯デバイスＷＰＤへの書き込みは出来ない
                Exit Sub
            End If
        End If

        '追加　2015.02.09 '2015.9.19 album.jpg
        Dim lResult As DialogResult = MessageBox.Show("現在サムネイル欄に表示されているフォルダの一時ファイルを作成します。よろしいですか？", "フリー版フォトマスターII Pro", MessageBoxButtons.YesNo, MessageBoxIcon.Information)

        ' Answering No leaves before any flag or control is touched, so nothing has to be
        ' restored.
        If lResult = Windows.Forms.DialogResult.No Then
            Exit Sub
        End If
        ' From here on every flag set and control disabled is undone at endproc. A new lock added
        ' here needs a matching reset there, or the form stays disabled.
        Application.DoEvents()
        Me.FlagScroll = True

        m_FlagPrePrint = True
        m_FlagAlbumSaveOrOpenBusy = True              'ビジー中セット
        m_FlagBreak = False
        VScroll1.Enabled = False
        PicPanel.Enabled = False
        Tv1.Enabled = False
        Dim tCatalogFilePath As String         'カタログファイルパス
        Dim FlagAccessFolblen As Boolean
        Dim FlagAccessFilelen As Boolean
        Dim FlagFileLenOVer As Boolean
        Dim fn As Integer
        Dim ifile As String
        Dim lpFileFullPath As String
        Dim intWritePicSize As Integer
        Dim intWritePicWidth As Integer
        Dim intWritePicHeight As Integer
        Dim lpPicDate As String
        Dim intPicSize As Integer
        Dim intPicWidth As Integer
        Dim intPicHeight As Integer
        Dim lpFileSize As String
        Dim intListCatalogIndex As Integer
        Dim EntryPathLen As Integer
        Dim CatalogFileType As Integer
        Dim intTableMax As Integer
        Dim PicScrollW As Integer
        Dim PicScrollH As Integer

        ' The panel's device context is the reference DC for every compatible DC and DIB section
        ' below. It is held for the whole loop and released at endproc only when it was obtained.
        Dim intImgDC As Integer = 0
        Dim drGraphics As Graphics = PicPanel.CreateGraphics()
        Try
            intImgDC = drGraphics.GetHdc
            '2011/05/24
            Call CloseCatalogFile()
            '印刷用サムネイルファイル作成処理
            tCatalogFolderPath = GetCatalogThumbFolderPath() 'サムネイルカタログフォルダパス取得

            tCatalogFilePath = GetThumbCatalogTableListFilePath(tCatalogFolderPath)
            'サムネイルカタログフォルダが無ければ
            If DirectoryExists(tCatalogFolderPath) = False Then
                'サムネイル用カタログファイル作成フォルダがない場合は作成する
                System.IO.Directory.CreateDirectory(tCatalogFolderPath)
            End If
            ' Starting at 0 means that when no table file exists, the new catalog gets number 1.
            ' CatalogTableCheck returns the table's last record number, and a value of 0 or less
            ' empties the catalog folder.
            intTableMax = 0
            'テーブルリストファイル存在　   
            If System.IO.File.Exists(GetThumbCatalogTableListFilePath(tCatalogFolderPath)) = True Then
                'テーブルファイルの最後のレコードNoを取得
                intTableMax = CatalogTableCheck(GetThumbCatalogTableListFilePath(tCatalogFolderPath))
                'リスト表示ファイルがなければ先頭に書き
                If intTableMax <= 0 Then
                    'カタログファイル削除処理
                    Call DeleteAllCatalogFile(tCatalogFolderPath)
                End If
            End If

            ' Cleared first so that any failing branch below leaves it False, which triggers the
            ' "cannot open" message.
            Me.emFlagCatalogOpen = False
            '  表示用サムネイルSIZE指定取得
            PicScrollW = MyW
            PicScrollH = MyH

            '該当パスがカタログテーブルファイルにあるかどうかの判定
            tPath = mstrPath 'カタログパスをローカル変数にコピー   

            ' There are three cases. If the path is in the table (fn > 0), that number's file is
            ' reopened. If the table exists without the path, GetEntryNum supplies a number, and 0
            ' falls back to last record + 1 (last record 3 gives file 4) before the path is
            ' appended. If there is no table, all catalog files are deleted and file 1 is used,
            ' because intTableMax is still 0.
            If System.IO.File.Exists(GetThumbCatalogTableListFilePath(tCatalogFolderPath)) = True Then
                fn = GetCatalogFileNum(GetThumbCatalogTableListFilePath(tCatalogFolderPath), tPath)
                If fn <= 0 Then

                    fn = GetEntryNum(GetThumbCatalogTableListFilePath(tCatalogFolderPath))

                    If fn = 0 Then
                        'カタログファイルが先頭に作成される場合
                        fn = intTableMax + 1
                    End If

                    'カタログファイル名取得
                    Me.emCatalogFilePath = GetCatalogFilePath(tCatalogFolderPath, fn)
                    'サムネイルカタログテーブルリストファイル書き込み
                    AppendCatalogTable(GetThumbCatalogTableListFilePath(tCatalogFolderPath), tPath, fn)

                    ' The open result becomes emFlagCatalogOpen. emFileHandle is the handle that
                    ' every SaveCatalogThumbnail call in the loop receives.
                    Me.emFlagCatalogOpen = CBool(cdrawPicture.WriteOpenCatalogFile(Me.emCatalogFilePath, cdrawPicture.mstrPath, intFileKen, PicScrollW, PicScrollH, Me.emFileHandle))
                Else
                    'カタログファイル名取得()
                    Me.emCatalogFilePath = GetCatalogFilePath(tCatalogFolderPath, fn)
                    Me.emFlagCatalogOpen = CBool(cdrawPicture.WriteOpenCatalogFile(Me.emCatalogFilePath, cdrawPicture.mstrPath, intFileKen, PicScrollW, PicScrollH, Me.emFileHandle))
                End If
            Else
                'カタログファイルが存在しない
                'カタログファイル削除処理
                Call DeleteAllCatalogFile(tCatalogFolderPath)
                'カタログファイル名取得()
                Me.emCatalogFilePath = GetCatalogFilePath(tCatalogFolderPath, intTableMax + 1)
                'サムネイルカタログテーブルリストファイル書き込み
                OpenCatalogTable(GetThumbCatalogTableListFilePath(tCatalogFolderPath), cdrawPicture.mstrPath)
                Me.emFlagCatalogOpen = CBool(cdrawPicture.WriteOpenCatalogFile(Me.emCatalogFilePath, cdrawPicture.mstrPath, intFileKen, PicScrollW, PicScrollH, Me.emFileHandle))
            End If

        Catch ex As Exception
            ' A setup exception jumps to endproc, which still closes the catalog and releases the
            ' panel DC.
            MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            GoTo endproc
        End Try
        '失敗
        If Me.emFlagCatalogOpen = False Then
            MessageBox.Show("一時ファイルが開けません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            GoTo endproc
        End If
        Try
            ' The header describes an uncompressed 24-bit DIB of MyW×MyH. A positive biHeight
            ' makes it bottom-up, and each file gets a fresh DIB section built from this header.
            bi.Initialize()
            bi.bmiHeader.biSize = Marshal.SizeOf(bi.bmiHeader)
            bi.bmiHeader.biBitCount = 24  '2003.09.05
            bi.bmiHeader.biHeight = MyH
            bi.bmiHeader.biWidth = MyW
            bi.bmiHeader.biPlanes = 1
            bi.bmiHeader.biCompression = BI_RGB

            ' The setting is copied once, so every file in one run uses the same choice even if
            ' the member changes during DoEvents.
            Dim FlagUseExifPic As Boolean = m_FlagUseExifPic
            SetbtnBreakText(TriState.UseDefault)
            'プログレスバー値更新
            With ProgressBar1
                ' The range counts files only: the value i+1-intFolderKen runs from 1 to
                ' intFileKen.
                .Minimum = 0
                .Maximum = intFileKen
                .Value = 0
                .Visible = True
                .Refresh()
            End With

            'サムネイルアイコン・ボタン非表示処理
            Call SetBtnThumbNailVisible(False)
            btnBreak.Visible = True

            ' The first intFolderKen entries are folders, while strMyFile is 1-based over files
            ' only. For example, with 3 folders and intTotalKen 8, i runs 3..7 and reads
            ' strMyFile(1)..strMyFile(5).
            For i = intFolderKen To intTotalKen - 1
                ' If Q is shorter than the index range, the loop ends quietly through endproc with
                ' no cancel message.
                If i > GetUbound(Q, 0) Then
                    GoTo endproc
                End If
                intListCatalogIndex = Q(i)

                ' Guarded because a ProgressBar throws when Value is set above Maximum.
                If i + 1 - intFolderKen <= ProgressBar1.Maximum Then
                    ProgressBar1.Value = i + 1 - intFolderKen
                End If
                strFileName = strMyFile(i + 1 - intFolderKen)
                MyFileName = mstrPath + strFileName
                ' A return of 0 means success, and a nonzero emStretchBPic is then treated as a
                ' decoded picture. Zero sends the file to the icon branch. A nonzero Ret writes
                ' nothing for this file.
                Ret = DrawPic(MyFileName, emStretchBPic, MyW, MyH, FlagUseExifPic, _
                             emPicX, emPicY, intPicBitCount, True, False)
                If Ret = 0 Then
                    If emStretchBPic <> 0 Then
                        '描画DC　作成    
                        intHDC3 = CreateCompatibleDC(intImgDC)
                        intBmpPrevious3 = SelectObject(intHDC3, emStretchBPic)
                        Call GetBitmapObject(emStretchBPic, Marshal.SizeOf(GetType(BitmapEx)), bm)
                        intPicWidth = bm.bmWidth
                        intPicHeight = bm.bmHeight

                        'END 2003.02.19
                        Call PicRect(emPicDx, PicScrollW, emPicDy, PicScrollH, intPicWidth, intPicHeight, MyH, MyW)
                        ' A new DIB section per file receives the finished cell. lpBits gets its
                        ' pixel pointer but is not read here.
                        intHBmp2 = CreateDIBSection(intImgDC, bi, DIB_RGB_COLORS, lpBits, 0, 0)
                        If intHBmp2 <> 0 Then
                            '描画DC　作成    
                            intHDC2 = CreateCompatibleDC(intImgDC)
                            intBmpPrevious2 = SelectObject(intHDC2, intHBmp2)
                            ' The whole cell is filled with gray (224,224,224), so the parts
                            ' outside the stretched picture have a uniform background. The brush
                            ' is deselected before DeleteObject because GDI does not free a
                            ' selected object.
                            Call SetRect(rect, 0, 0, MyW, MyH)
                            'CREATE BRUSH 
                            intBrush = CreateSolidBrush(RGB(224, 224, 224))
                            'SELECT BRUSH
                            intOldBrush = SelectObject(intHDC2, intBrush)
                            'clear bk
                            Call FillRect(intHDC2, rect, intBrush)
                            'unSELECT BRUSH
                            Call SelectObject(intHDC2, intOldBrush)
                            'DELETE BRUSH
                            Call DeleteObject(intBrush)

                            'remove wall on scroll bars and border
                            'スクロールパーとボーダーの周囲の黒い隙間を消す
                            Call SetStretchBltMode(intHDC2, PicQuality)

                            Call SetBrushOrgEx(intHDC2, 0, 0, 0)
                            Ret = StretchBlt(intHDC2, emPicDx, emPicDy, PicScrollW, PicScrollH, intHDC3, 0, 0, _
                                             intPicWidth, intPicHeight, SRCCOPY)

                            ' The original bitmap is selected back before DeleteDC, so intHBmp2
                            ' survives the DC and can still be handed to SaveCatalogThumbnail.
                            Call SelectObject(intHDC2, intBmpPrevious2)
                            Call DeleteDC(intHDC2)
                        End If

                        ' The same restore-then-delete order frees the source DC while leaving
                        ' emStretchBPic selectable for deletion.
                        Call SelectObject(intHDC3, intBmpPrevious3)
                        Call DeleteDC(intHDC3)

                        ' Once copied, the decoded source bitmap is no longer needed; the
                        ' thumbnail now lives only in intHBmp2.
                        Call DeleteObject(emStretchBPic)
                        'カタログデータ書き込み
                        If emFlagCatalogOpen Then
                            ' SaveCatalogThumbnail writes the cell bitmap together with the
                            ' original size emPicX×emPicY and bit count. If CreateDIBSection
                            ' failed, intHBmp2 is 0 here.
                            Ret = SaveCatalogThumbnail(strFileName, intImgDC, intHBmp2, MyW, MyH, intPicBitCount, emPicX, emPicY, emFileHandle)
                        End If
                    Else
                        ' The icon branch draws the file's icon into a fresh DIB section with no
                        ' gray fill beforehand.
                        intHBmp2 = CreateDIBSection(intImgDC, bi, DIB_RGB_COLORS, lpBits, 0, 0)
                        If intHBmp2 <> 0 Then
                            'サムネイルファイル作成
                            'サムネイルファイル作成
                            Call DrawFileIcon(MyFileName, intHBmp2, intImgDC)
                        End If
                        'カタログデータ書き込み
                        If emFlagCatalogOpen Then
                            Ret = SaveCatalogThumbnail(strFileName, intImgDC, intHBmp2, MyW, MyH, intPicBitCount, emPicX, emPicY, emFileHandle)
                        End If
                    End If
                End If
                ' The DIB is freed and zeroed every iteration, so a later iteration whose DrawPic
                ' fails finds 0 rather than a freed handle.
                If intHBmp2 <> 0 Then
                    Call DeleteObject(intHBmp2)
                    intHBmp2 = 0
                End If

                ' DoEvents lets a click on btnBreak or a form close set its flag. The check runs
                ' after each file, so cancelling takes effect between files.
                Application.DoEvents()
                If (m_FlagBreak = True) Or (Me.FlagFormClosed = True) Then
                    MessageBox.Show("一時ファイルの作成を中止しました。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    GoTo endproc
                End If
            Next

            ' Normal completion also passes through endproc for the shared cleanup.
            GoTo endproc
        Catch ex As Exception
            MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            GoTo endproc
        End Try
endproc:
        ' Every path after setup arrives here, so the catalog is always closed before the UI is
        ' unlocked.
        Call CloseCatalogFile()
        '2012.01.08
        If intImgDC <> 0 Then
            ' ReleaseHdc must come before Dispose; a Graphics object with an outstanding HDC
            ' cannot be used normally.
            drGraphics.ReleaseHdc(intImgDC)
        End If
        If Not (drGraphics Is Nothing) Then
            drGraphics.Dispose()
        End If
        ProgressBar1.Visible = False
        btnBreak.Visible = False
        'サムネイルアイコン・ボタン表示処理
        Call SetBtnThumbNailVisible(True)
        FlagScroll = False
        m_FlagPrePrint = False
        m_FlagAlbumSaveOrOpenBusy = False              'ビジーを解除
        m_FlagBreak = False
        VScroll1.Enabled = True
        PicPanel.Enabled = True
        Tv1.Enabled = True

    End Sub
    '***********************************************************************************************
    ' 機能      : アルバムレイアウト専用サムネイルカタログファイルをリスト形式で作成する
    '
    ' 返り値    :
    '
    ' 機能説明  :
    '
    ' 備考      :
    '
    ' 履歴      :
    '***********************************************************************************************
    Private Sub MakeListCatalogFile()


        ' The list catalog uses the same table-numbering scheme as the thumbnail catalog, but in
        ' its own folder and table file.
        Dim fn As Integer

        Dim lpFileFullPath As String
        Dim intListCatalogIndex As Integer
        Dim EntryPathLen As Integer
        Dim CatalogFileType As Integer
        Dim lpPicDate As String
        Dim intPicSize As Integer
        Dim intPicWidth As Integer
        Dim intPicHeight As Integer
        Dim lpFileSize As String
        Dim Ret As Integer
        Dim ifile As String
        Dim intTableMax As Integer
        Dim lpPicSize As String = String.Empty
        Dim lpPicTime As String = String.Empty
        Dim intImageNo As Integer

        If m_FlagRecycleBin = True Then
            Exit Sub
        End If
        'カレントパスチェック
        If My.Computer.FileSystem.DirectoryExists(cdrawPicture.mstrPath) = False Then Exit Sub
        'ファイル数が０ならば
        If intFileKen = 0 Then Exit Sub
        If Not (m_Csh1 Is Nothing) Then
            Dim FlagWPD As Boolean = mWPD.IsWPD(m_Csh1.Path)
            If FlagWPD = True Then
                '携帯デバイスＷＰＤへの書き込みは出来ない
                Exit Sub
            End If
        End If
        Dim lResult As DialogResult = MessageBox.Show("現在サムネイル欄に表示されているフォルダのリスト形式の一時ファイルを作成します。よろしいですか？", "フリー版フォトマスターII Pro", MessageBoxButtons.YesNo, MessageBoxIcon.Information)

        If lResult = Windows.Forms.DialogResult.No Then
            Exit Sub
        End If
        Application.DoEvents()
        Me.FlagScroll = True

        m_FlagPrePrint = True
        m_FlagAlbumSaveOrOpenBusy = True              'ビジー中セット
        m_FlagBreak = False
        VScroll1.Enabled = False
        PicPanel.Enabled = False
        Tv1.Enabled = False
        ' No Graphics or DC is acquired here, because only text metadata is written.
        Try
            Dim tCatalogFolderPath As String         'カタログフォルダパス
            Dim tCatalogFilePath As String         'カタログファイルパス

            ' The list catalog folder and table are separate from the thumbnail ones, so the two
            ' caches are numbered independently.
            tCatalogFolderPath = GetCatalogListDataFolderPath()
            tCatalogFilePath = GetListCatalogTableListFilePath(tCatalogFolderPath)

            If DirectoryExists(tCatalogFolderPath) = False Then
                'サムネイル用カタログファイル作成フォルダがない場合は作成する
                System.IO.Directory.CreateDirectory(tCatalogFolderPath)
            End If

            intTableMax = 0
            'テーブルリストファイル存在　   
            If System.IO.File.Exists(tCatalogFilePath) = True Then
                'テーブルファイルの最後のレコードNoを取得
                intTableMax = CatalogTableCheck(tCatalogFilePath)
                'リスト表示ファイルがなければ先頭に書き
                If intTableMax <= 0 Then
                    'カタログファイル削除処理
                    Call DeleteAllCatalogListFile(tCatalogFolderPath)
                End If
            End If

            ' Cleared first so that a failed open leaves it False. Unlike the thumbnail routine,
            ' the loop still runs in that case: it fills the in-memory arrays and only skips
            ' SaveListData.
            Me.emFlagCatalogListOpen = False

            If System.IO.File.Exists(tCatalogFilePath) = True Then

                ' The lookup uses cdrawPicture.mstrPath directly, and the three cases (found,
                ' appended, new table) match the thumbnail routine, with a fresh table starting at
                ' file 1.
                fn = GetCatalogFileNum(tCatalogFilePath, cdrawPicture.mstrPath)
                If fn <= 0 Then

                    fn = GetEntryNum(tCatalogFilePath)

                    If fn = 0 Then
                        'カタログファイルが先頭に作成される場合
                        fn = intTableMax + 1
                    End If

                    'カタログファイル名取得
                    Me.emCatalogListFilePath = GetCatalogListFilePath(tCatalogFolderPath, fn)
                    'サムネイルカタログテーブルリストファイル書き込み
                    AppendCatalogTable(tCatalogFilePath, cdrawPicture.mstrPath, fn)

                    Me.emFlagCatalogListOpen = CBool(cdrawPicture.WriteOpenCatalogListFile(Me.emCatalogListFilePath, cdrawPicture.mstrPath, intFileKen, Me.emListFileHandle))
                Else
                    'カタログファイル名取得
                    Me.emCatalogListFilePath = GetCatalogListFilePath(tCatalogFolderPath, fn)
                    Me.emFlagCatalogListOpen = CBool(cdrawPicture.WriteOpenCatalogListFile(Me.emCatalogListFilePath, cdrawPicture.mstrPath, intFileKen, Me.emListFileHandle))
                End If
            Else
                'カタログファイルが存在しない
                'カタログファイル削除処理
                Call DeleteAllCatalogListFile(tCatalogFolderPath)
                'カタログファイル名取得()
                Me.emCatalogListFilePath = GetCatalogListFilePath(tCatalogFolderPath, intTableMax + 1)
                'サムネイルカタログテーブルリストファイル書き込み
                OpenCatalogTable(tCatalogFilePath, cdrawPicture.mstrPath)
                Me.emFlagCatalogListOpen = CBool(cdrawPicture.WriteOpenCatalogListFile(Me.emCatalogListFilePath, cdrawPicture.mstrPath, intFileKen, Me.emListFileHandle))
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            GoTo endproc
        End Try

        Try

            'プログレスバー値更新
            Call SetbtnBreakText(TriState.UseDefault)
            'ProgressBarの最大値をセット
            With ProgressBar1
                ' Here the range covers all entries and starts at intFolderKen, so folders count
                ' as already done. With 2 folders and 12 entries the bar goes from 2 to 12.
                .Minimum = 0
                .Maximum = intTotalKen
                .Value = intFolderKen
                .Visible = True
                .Refresh()
            End With

            'サムネイルアイコン・ボタン非表示処理
            Call SetBtnThumbNailVisible(False)
            btnBreak.Visible = True

            'ファイル数分ループ(フォルダ以外)
            For i = intFolderKen To intTotalKen - 1
                '   GET FILE NAME
                Dim strFileName As String          '対象ファイル名
                Dim MyFileName As String          '対象ファイルフルパス

                ' strMyFile is 1-based over files, the ListThumb arrays are 0-based by i -
                ' intFolderKen, and ThumbFileName is indexed through L(i). These are three
                ' different index schemes for the same file.
                strFileName = strMyFile(i - intFolderKen + 1)
                intListCatalogIndex = L(i)

                ThumbFileName(intListCatalogIndex) = strFileName
                '2011.05.26
                If m_FlagRecycleBin = False Then
                    MyFileName = cdrawPicture.mstrPath + strFileName
                Else
                    MyFileName = strFileName
                End If

                ' SubSetPicInfo returns width, height and picture time for the file. Empty or zero
                ' results are stored as a single space, so each list cell always has a value.
                Call SubSetPicInfo(MyFileName, intPicWidth, intPicHeight, lpPicTime)
                If lpPicTime <> String.Empty Then
                    ListThumbPicDate(i - intFolderKen) = lpPicTime
                Else
                    ListThumbPicDate(i - intFolderKen) = Space(1)
                End If
                If (intPicWidth <> 0) And (intPicHeight <> 0) Then
                    ' For example, 4000 and 3000 give "4000×3000". A zero in either dimension
                    ' stores a space instead.
                    ListThumbPicSize(i - intFolderKen) = intPicWidth.ToString + "×" + intPicHeight.ToString
                Else
                    ListThumbPicSize(i - intFolderKen) = Space(1)
                End If
                '   GET FILE INFO
                lpPicSize = GetFileSizeEx(MyFileName)
                ' The same size string goes into the display array and, through lpPicSize, into
                ' the catalog record.
                If lpPicSize <> String.Empty Then
                    ListThumbFileSize(i - intFolderKen) = GetFileSizeEx(MyFileName)
                Else
                    ListThumbFileSize(i - intFolderKen) = Space(1)
                End If
                'カタログデータ書き込み
                If emFlagCatalogListOpen Then
                    ' One record per file is written with the values gathered above, in the order
                    ' of the loop.
                    Ret = SaveListData(strFileName, intPicWidth, intPicHeight, lpPicTime, lpPicSize, Me.emListFileHandle)
                End If

                ' The value tracks i+1 against the all-entry maximum, so the last file reaches
                ' exactly intTotalKen.
                If i + 1 <= ProgressBar1.Maximum Then
                    ProgressBar1.Value = i + 1
                End If
                Application.DoEvents()
                ' A set FlagThumbNailShowCompleted ends the loop here, after
                ' CatalogListFileUnMap and clearing the draw flags.
                If FlagThumbNailShowCompleted = True Then
                    Call CatalogListFileUnMap()
                    m_FlagDraw = False
                    FlagPaint = False
                    GoTo endproc
                End If

                ' The flags are checked again after one more DoEvents. The cancel message appears
                ' only if a flag is still set once pending messages are processed.
                If (m_FlagBreak = True) Or (Me.FlagFormClosed = True) Then
                    '2012.01.13
                    Application.DoEvents()
                    If (m_FlagBreak = True) Or (Me.FlagFormClosed = True) Then
                        MessageBox.Show("一時ファイルの作成を中止しました。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        GoTo endproc
                    End If
                End If
            Next

            GoTo endproc
        Catch ex As Exception
            MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            GoTo endproc
        End Try

endproc:
        ' All exits reach this point, so the list data file is always closed. There is no device
        ' context to release here, unlike the thumbnail routine.
        Call CloseCatalogListDataFile()
        ProgressBar1.Visible = False
        btnBreak.Visible = False
        'サムネイルアイコン・ボタン表示処理
        Call SetBtnThumbNailVisible(True)
        FlagScroll = False
        m_FlagPrePrint = False
        m_FlagAlbumSaveOrOpenBusy = False              'ビジーを解除
        m_FlagBreak = False
        VScroll1.Enabled = True
        PicPanel.Enabled = True
        Tv1.Enabled = True

    End Sub

End Class
End Namespace

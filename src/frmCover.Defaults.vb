' Sets up the contents-style combo boxes on the cover dialog, moves focus between the contents
' text boxes on Enter, and saves or restores the cover layout as defaults in
' CoverFormatSetting.ini under the settings folder. Saving gathers the dialog state into a
' CoverInfo through SetCoverInfo and writes it after a version line. Restoring reads the same file
' back into the form's index fields and candidate arrays, choosing one of three readers by the
' stored version. Both handlers share the file name and form-level fields such as the font, align,
' width and underline indices, so the order read back must match the order written. After a
' successful restore, emCheckCoverVar runs before SetControl receives the show flags and contents.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
Partial Public Class frmCover
    Inherits System.Windows.Forms.Form

#Region " 標準モジュール変数の定義 "
#End Region

    ''' <summary>
    ''' Fills each contents-style combo and selects its stored index from the form fields. A stored
    ''' index outside the item list makes SelectedIndex throw, and the inner Catch then sets the
    ''' field to a fixed default and selects that. Call this after the index fields hold their
    ''' loaded values, because they are only read here, apart from a fallback being written back.
    ''' </summary>
    Private Sub Tab3Setting()
        Try
            '中身フォント名の設定
            Call mComboSetting.ComboFontNameSetting(CoverContentsFontName)

            Try
                ' ComboFontNameSetting builds the list, so this selection must come after it; an
                ' index past the list falls back to 2.
                CoverContentsFontName.SelectedIndex = ContentsFontNameIndex
            Catch
                ContentsFontNameIndex = 2
                CoverContentsFontName.SelectedIndex = ContentsFontNameIndex
            End Try

            '中身太字
            With CoverContentsFontBold
                ' Clearing first means a repeated call does not duplicate the entries; index 0 is
                ' 標準 and 1 is 太字, and 1 is the fallback.
                .Items.Clear()
                .Items.Add("標準")
                .Items.Add("太字")

                Try
                    .SelectedIndex = ContentsFontBoldIndex
                Catch
                    ContentsFontBoldIndex = 1
                    .SelectedIndex = ContentsFontBoldIndex
                End Try
            End With

            'フォントサイズの設定
            Call mComboSetting.ComboFontSizeSetting(CoverContentsFontSize)

            ' The fallback 6 is a position in whatever list ComboFontSizeSetting built, not a
            ' point size.
            Try
                CoverContentsFontSize.SelectedIndex = ContentsFontSizeIndex
            Catch
                ContentsFontSizeIndex = 6
                CoverContentsFontSize.SelectedIndex = ContentsFontSizeIndex
            End Try

            '文字寄せ
            With CoverContentsAlign
                ' BeginUpdate and EndUpdate bracket the refill so the list is not redrawn per
                ' item. Example: a stored ContentsAlignIndex of 3 is past the three entries, the
                ' set throws, and the field becomes 0, which is 左寄せ.
                .BeginUpdate()
                .Items.Clear()
                .Items.Add("左寄せ")
                .Items.Add("中央")
                .Items.Add("右寄せ")
                Try
                    .SelectedIndex = ContentsAlignIndex
                Catch
                    ContentsAlignIndex = 0
                    .SelectedIndex = ContentsAlignIndex
                End Try
                .EndUpdate()
            End With

            ' The width choices are the strings 5 through 12, so the stored value is an offset
            ' into them: index 0 shows 5, and the fallback index 5 shows 10.
            With CoverContentsWidth
                .BeginUpdate()
                .Items.Clear()
                .Items.Add("5")
                .Items.Add("6")
                .Items.Add("7")
                .Items.Add("8")
                .Items.Add("9")
                .Items.Add("10")
                .Items.Add("11")
                .Items.Add("12")

                Try
                    .SelectedIndex = ContentsWidthIndex
                Catch
                    ContentsWidthIndex = 5
                    .SelectedIndex = ContentsWidthIndex
                End Try
                .EndUpdate()
            End With

            '文字下線
            With CoverContentsUnderline
                ' Index 0 is 下線あり and 1 is 下線なし, so the fallback 0 means underlined.
                .Items.Clear()
                .Items.Add("下線あり")
                .Items.Add("下線なし")

                Try
                    .SelectedIndex = ContentsUnderlineIndex
                Catch
                    ContentsUnderlineIndex = 0
                    .SelectedIndex = ContentsUnderlineIndex
                End Try
            End With


        Catch
            ' Reached when a fill call or a fallback selection itself throws. All six contents
            ' indices go back to the same defaults the inner handlers use, but the combos are not
            ' refilled or reselected here.
            ContentsFontNameIndex = 2
            ContentsFontSizeIndex = 6
            ContentsFontBoldIndex = 1
            ContentsAlignIndex = 0
            ContentsWidthIndex = 5
            ContentsUnderlineIndex = 0
        End Try


    End Sub

    ''' <summary>
    ''' Enter in a contents text box moves focus forward instead of adding a line. The box's
    ''' position comes from its Tag, converted implicitly under Option Strict Off, so each box in
    ''' txtContent must carry its own array index there. From a box before the last, later positions
    ''' are tried in order and the first enabled one gets focus; if every later box is disabled,
    ''' focus stays put. From the last box, focus goes to btnOK. Example: with an upper bound of 9
    ''' and Index 3, positions 4 through 9 are tried.
    ''' </summary>
    Private Sub txtContent_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim cnt As Integer
        Dim Index As Integer
        Index = CType(sender, System.Windows.Forms.TextBox).Tag
        Select Case e.KeyChar
            Case ControlChars.Cr
                ' Marking the key handled keeps the Enter character out of the text box.
                e.Handled = True
                If Index >= 0 And Index <= (cDrawPicture.GetUbound(txtContent, 0) - 1) Then
                    For cnt = 1 To cDrawPicture.GetUbound(txtContent, 0)
                        ' Once Index + cnt passes the upper bound there is nothing left to try, so
                        ' the search ends without wrapping to the first box.
                        If Index + cnt <= cDrawPicture.GetUbound(txtContent, 0) Then
                            If txtContent(Index + cnt).Enabled Then
                                txtContent(Index + cnt).Select()
                                Exit For
                            End If
                        Else
                            Exit For
                        End If
                    Next
                ElseIf Index = cDrawPicture.GetUbound(txtContent, 0) Then
                    btnOK.Select()
                End If
        End Select

    End Sub

    ''' <summary>
    ''' Saves the dialog's current cover settings as the defaults. The folder is created when
    ''' missing, and the file is overwritten because append is False. The first line is
    ''' mFileSave.NewVersion, and the rest is written by WriteCover from the CoverInfo that
    ''' SetCoverInfo fills. 既定に戻す reads that first line to pick its reader, so it must stay first.
    ''' </summary>
    Private Sub 既定に登録_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles 既定に登録.Click
        '既定に登録ボタン

        Dim strSaveFileFolderPath As String
        Dim strSaveFilePath As String
        Dim strSaveFile As System.IO.StreamWriter = Nothing
        Dim CoverInfoVar As mSettingFileReadAndWrite.CoverInfo

        Try
            strSaveFileFolderPath = cDrawPicture.GetSettingFileFolderPath()

            If cAlbum1.DirectoryExists(strSaveFileFolderPath) = False Then
                My.Computer.FileSystem.CreateDirectory(strSaveFileFolderPath)
            End If

            ' From here the folder path ends with the separator, so the file name is joined on
            ' directly.
            strSaveFileFolderPath = strSaveFileFolderPath & cPublicVar.m_strPathSeparatorChar

            strSaveFilePath = strSaveFileFolderPath & "CoverFormatSetting.ini"
            ' The encoding comes from GetPhotomasEncoding in save mode; 既定に戻す opens the same path
            ' through the same call in read mode.
            strSaveFile = New System.IO.StreamWriter(strSaveFilePath, False, cAlbum1.GetPhotomasEncoding(strSaveFilePath, cAlbum1.EnumFileReadOrSave.MM_FileSave))
            strSaveFile.WriteLine(mFileSave.NewVersion)

            SetCoverInfo(CoverInfoVar)
            mSettingFileReadAndWrite.WriteCover(strSaveFile, CoverInfoVar)

            ' The writer is closed and cleared before the success message so the Catch cannot
            ' close it again. If anything throws earlier, the Catch closes it so the file is not
            ' left open.
            strSaveFile.Close()
            strSaveFile = Nothing

            System.Windows.Forms.MessageBox.Show("既定値に登録しました。", "フリー版フォトマスターII Pro", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)

        Catch ex As Exception
            If strSaveFile IsNot Nothing Then
                strSaveFile.Close()
                strSaveFile = Nothing
            End If

            System.Windows.Forms.MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation)
        End Try

    End Sub

    ''' <summary>
    ''' Copies the dialog state into the CoverInfo passed by reference. The show flags, item indices
    ''' and contents arrays are given ten slots, 0 to 9, and are filled by the upper bounds of
    ''' Check, emItemIndex and txtContent, so those bounds must not exceed 9. The candidate arrays
    ''' are sized to the form's own arrays, so every candidate is copied.
    ''' </summary>
    Private Sub SetCoverInfo(ByRef tmpCoverInfo As mSettingFileReadAndWrite.CoverInfo)
        Dim i As Integer

        ReDim tmpCoverInfo.FlagCoverShowCheck(9)
        ReDim tmpCoverInfo.CoverItemIndex(9)
        ReDim tmpCoverInfo.CoverContents(9)
        ReDim tmpCoverInfo.emCoverTitleCandidates(cDrawPicture.GetUbound(emCoverTitleCandidates, 0))
        ReDim tmpCoverInfo.emCoverItemCandidates(cDrawPicture.GetUbound(emCoverItemCandidates, 0))

        ' The title index is read straight from ComboTitleName, while 既定に戻す restores it into
        ' emTitleIndex.
        tmpCoverInfo.CoverTitleIndex = ComboTitleName.SelectedIndex

        For i = 0 To cDrawPicture.GetUbound(Check, 0)
            tmpCoverInfo.FlagCoverShowCheck(i) = Check(i).Checked
        Next i

        For i = 0 To cDrawPicture.GetUbound(emCoverTitleCandidates, 0)
            tmpCoverInfo.emCoverTitleCandidates(i) = emCoverTitleCandidates(i)
        Next i

        For i = 0 To cDrawPicture.GetUbound(emCoverItemCandidates, 0)
            tmpCoverInfo.emCoverItemCandidates(i) = emCoverItemCandidates(i)
        Next i

        For i = 0 To cDrawPicture.GetUbound(emItemIndex, 0)
            tmpCoverInfo.CoverItemIndex(i) = emItemIndex(i)
        Next i

        For i = 0 To cDrawPicture.GetUbound(txtContent, 0)
            tmpCoverInfo.CoverContents(i) = txtContent(i).Text
        Next i

        ' The eighteen style indices come from the form fields rather than from the combos, in the
        ' same order 既定に戻す reads them back.
        tmpCoverInfo.OuterlineIndex = OuterlineIndex
        tmpCoverInfo.OuterlineBoldIndex = OuterlineBoldIndex
        tmpCoverInfo.TitleFontNameIndex = TitleFontNameIndex
        tmpCoverInfo.TitleFontSizeIndex = TitleFontSizeIndex
        tmpCoverInfo.TitleFontBoldIndex = TitleFontBoldIndex
        tmpCoverInfo.TitleUnderlineIndex = TitleUnderlineIndex
        tmpCoverInfo.ItemFontNameIndex = ItemFontNameIndex
        tmpCoverInfo.ItemFontSizeIndex = ItemFontSizeIndex
        tmpCoverInfo.ItemFontBoldIndex = ItemFontBoldIndex
        tmpCoverInfo.ItemAlignIndex = ItemAlignIndex
        tmpCoverInfo.ItemWidthIndex = ItemWidthIndex
        tmpCoverInfo.ItemUnderlineIndex = ItemUnderlineIndex
        tmpCoverInfo.ContentsFontNameIndex = ContentsFontNameIndex
        tmpCoverInfo.ContentsFontSizeIndex = ContentsFontSizeIndex
        tmpCoverInfo.ContentsFontBoldIndex = ContentsFontBoldIndex
        tmpCoverInfo.ContentsAlignIndex = ContentsAlignIndex
        tmpCoverInfo.ContentsWidthIndex = ContentsWidthIndex
        tmpCoverInfo.ContentsUnderlineIndex = ContentsUnderlineIndex

    End Sub

    ''' <summary>
    ''' Reloads the defaults saved by 既定に登録. A missing file, an empty version or an unsupported
    ''' version each reset the cursor, show a message and return before any field is changed.
    ''' Otherwise one of three readers fills the same fields in the same order: a StreamReader over
    ''' buffered lines, a legacy field-by-field Input reader, or a legacy LineInput reader over
    ''' buffered lines. Each reader then calls emCheckCoverVar, and SetControl receives the flags
    ''' and contents.
    ''' </summary>
    Private Sub 既定に戻す_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles 既定に戻す.Click
        '既定に戻すボタン

        Dim cnt As Integer
        Dim FreeFileNum As Integer = 0
        Dim strFileFolderPath As String
        Dim strFilePath As String
        Dim srFile As System.IO.StreamReader = Nothing
        Dim i As Integer
        Dim lngCount As Integer
        ' Ten show flags and ten contents strings, indices 0 to 9, matching the sizes SetCoverInfo
        ' saves.
        Dim FlagShowCover(9) As Boolean
        Dim CoverContents(9) As String
        Dim Version As String = String.Empty '2004/11/05

        Try
            ' The wait cursor is put back to Default before every message and on every exit path,
            ' including the Catch.
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

            strFileFolderPath = cDrawPicture.GetSettingFileFolderPath() & cPublicVar.m_strPathSeparatorChar
            strFilePath = strFileFolderPath & "CoverFormatSetting.ini"
            If System.IO.File.Exists(strFilePath) Then
                ' The version is fetched first only to choose a reader; an empty result stops here
                ' before the file is opened.
                Version = cDrawPicture.GetSettingFileVersion(strFilePath, 1)
                If Version = String.Empty Then
                    Me.Cursor = System.Windows.Forms.Cursors.Default
                    System.Windows.Forms.MessageBox.Show("バージョンが取得できません。", "フリー版フォトマスターII Pro", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)
                    Exit Sub
                End If
                ' Files whose version passes IsVersionNameOver against ProVer3.01.04 take the
                ' StreamReader path; every other version falls to FileOpen.
                If mFileSave.IsVersionNameOver(Version, "ProVer3.01.04") = True Then
                    srFile = New System.IO.StreamReader(strFilePath, cAlbum1.GetPhotomasEncoding(strFilePath, cAlbum1.EnumFileReadOrSave.MM_FileRead))
                    Version = srFile.ReadLine()

                    ' Lines go into the shared cDrawPicture.m_strData from index 1 upward, and
                    ' index 0 is unused. The version line was consumed by the first ReadLine and
                    ' is not stored. Example: element 1 is the title index, elements 2 to 11 are
                    ' the ten flags, and element 12 is the title candidate count.
                    lngCount = 0
                    ' Peek returns -1 at the end of the stream, so all remaining lines are read,
                    ' and the array grows by one element per line.
                    Do While srFile.Peek > -1
                        lngCount = lngCount + 1
                        ReDim Preserve cDrawPicture.m_strData(lngCount)
                        cDrawPicture.m_strData(lngCount) = srFile.ReadLine()
                    Loop

                    srFile.Close()
                    srFile = Nothing

                    ' i is the cursor into the buffer and moves one line per field in a fixed
                    ' order, so any change to what 既定に登録 writes must be matched here. A file with
                    ' too few lines makes a read run past the buffer and throw into the Catch.
                    i = 1

                    '22. タイトル選択コンボボックス インデックス
                    emTitleIndex = Val(cDrawPicture.m_strData(i))
                    i = i + 1

                    '23. チェックボックス(１０個)
                    For cnt = 0 To cDrawPicture.GetUbound(FlagShowCover, 0)
                        ' CBool accepts text such as True or False; other text throws into the
                        ' Catch, with the fields read so far already changed.
                        FlagShowCover(cnt) = CBool(cDrawPicture.m_strData(i))
                        i = i + 1
                    Next cnt

                    '24. テーブル選択コンボボックス アイテム数
                    lngCount = Val(cDrawPicture.m_strData(i))
                    i = i + 1

                    '最低１個はあるので１の時定数は１個しかない
                    If lngCount > 0 Then
                        ' A count of zero or less keeps the previous candidate array, and the loop
                        ' below then runs no times.
                        ReDim emCoverTitleCandidates(lngCount - 1)
                    End If

                    '25. テーブル選択コンボボックス 定数(アイテム数１以上の時)
                    For cnt = 0 To lngCount - 1
                        ' The loop itself does not advance i, so reading the next field from the
                        ' right line depends on GetShiftJISWordText moving i past the lines it
                        ' consumes.
                        emCoverTitleCandidates(cnt) = cDrawPicture.GetShiftJISWordText(i, Version)
                    Next cnt

                    '26. リスト選択コンボボックス アイテム数
                    lngCount = Val(cDrawPicture.m_strData(i))
                    i = i + 1

                    '最低１個はあるので１の時定数は１個しかない
                    If lngCount > 0 Then
                        ReDim emCoverItemCandidates(lngCount - 1)
                    End If

                    '27. リスト選択コンボボックス 定数(アイテム数１以上の時)
                    For cnt = 0 To lngCount - 1
                        emCoverItemCandidates(cnt) = cDrawPicture.GetShiftJISWordText(i, Version)
                    Next cnt

                    ' One line per element of emItemIndex, so its upper bound must match the
                    ' number of entries stored in the file.
                    For cnt = 0 To cDrawPicture.GetUbound(emItemIndex, 0)
                        emItemIndex(cnt) = Val(cDrawPicture.m_strData(i))
                        i = i + 1
                    Next cnt

                    '33. 中身(１０個)
                    For cnt = 0 To cDrawPicture.GetUbound(CoverContents, 0)
                        CoverContents(cnt) = cDrawPicture.GetShiftJISWordText(i, Version)
                    Next cnt

                    '34. 外枠のインデックス
                    OuterlineIndex = Val(cDrawPicture.m_strData(i))
                    i = i + 1
                    OuterlineBoldIndex = Val(cDrawPicture.m_strData(i))
                    i = i + 1
                    TitleFontNameIndex = Val(cDrawPicture.m_strData(i))
                    i = i + 1
                    TitleFontSizeIndex = Val(cDrawPicture.m_strData(i))
                    i = i + 1
                    TitleFontBoldIndex = Val(cDrawPicture.m_strData(i))
                    i = i + 1
                    TitleUnderlineIndex = Val(cDrawPicture.m_strData(i))
                    i = i + 1
                    ItemFontNameIndex = Val(cDrawPicture.m_strData(i))
                    i = i + 1
                    ItemFontSizeIndex = Val(cDrawPicture.m_strData(i))
                    i = i + 1
                    ItemFontBoldIndex = Val(cDrawPicture.m_strData(i))
                    i = i + 1
                    ItemAlignIndex = Val(cDrawPicture.m_strData(i))
                    i = i + 1
                    ItemWidthIndex = Val(cDrawPicture.m_strData(i))
                    i = i + 1
                    ItemUnderlineIndex = Val(cDrawPicture.m_strData(i))
                    i = i + 1
                    ContentsFontNameIndex = Val(cDrawPicture.m_strData(i))
                    i = i + 1
                    ContentsFontSizeIndex = Val(cDrawPicture.m_strData(i))
                    i = i + 1
                    ContentsFontBoldIndex = Val(cDrawPicture.m_strData(i))
                    i = i + 1
                    ContentsAlignIndex = Val(cDrawPicture.m_strData(i))
                    i = i + 1
                    ContentsWidthIndex = Val(cDrawPicture.m_strData(i))
                    i = i + 1
                    ContentsUnderlineIndex = Val(cDrawPicture.m_strData(i))
                    i = i + 1

                    '100.01.31（Ver1.87.02)上記修正後の設定値のチェック
                    Call emCheckCoverVar()
                    ' Parsing is done, so the shared line buffer is released; the next read
                    ' rebuilds it from index 1.
                    cDrawPicture.m_strData = Nothing '解放
                Else
                    ' FreeFileNum stays nonzero while the legacy file is open, so the Catch knows
                    ' it has to close it.
                    FreeFileNum = FreeFile()
                    'ファイル開く
                    FileOpen(FreeFileNum, strFilePath, OpenMode.Input)

                    '導入部　：　ファイルのバージョンチェック
                    Input(FreeFileNum, Version)

                    ' The first Input call has already consumed the version, so both legacy
                    ' branches continue from the field after it. This branch reads each value with
                    ' Input directly into its target field or local.
                    If mFileSave.IsVersionNameOver(Version, "Ver2.00", "ProVer2.08.19") = True Then
                        '22. タイトル選択コンボボックス インデックス
                        Input(FreeFileNum, emTitleIndex)

                        '23. チェックボックス(１０個)
                        For cnt = 0 To cDrawPicture.GetUbound(FlagShowCover, 0)
                            Input(FreeFileNum, FlagShowCover(cnt))
                        Next cnt

                        '24. テーブル選択コンボボックス アイテム数
                        Input(FreeFileNum, lngCount)

                        ' This path has no count guard. A stored count of 0 gives ReDim with bound
                        ' -1, which is an empty array, and the loop below is skipped.
                        ReDim emCoverTitleCandidates(lngCount - 1)

                        '25. テーブル選択コンボボックス 定数(アイテム数１以上の時)
                        For cnt = 0 To lngCount - 1
                            Input(FreeFileNum, emCoverTitleCandidates(cnt))
                        Next cnt

                        '26. リスト選択コンボボックス アイテム数
                        Input(FreeFileNum, lngCount)

                        ReDim emCoverItemCandidates(lngCount - 1)

                        '27. リスト選択コンボボックス 定数(アイテム数１以上の時)
                        For cnt = 0 To lngCount - 1
                            Input(FreeFileNum, emCoverItemCandidates(cnt))
                        Next cnt

                        '31. リスト選択コンボボックス インデックス(項目数)

                        For cnt = 0 To cDrawPicture.GetUbound(emItemIndex, 0)
                            Input(FreeFileNum, emItemIndex(cnt))
                        Next cnt

                        '33. 中身(１０個)
                        For cnt = 0 To cDrawPicture.GetUbound(CoverContents, 0)
                            Input(FreeFileNum, CoverContents(cnt))
                        Next cnt

                        '34. 外枠のインデックス
                        Input(FreeFileNum, OuterlineIndex)

                        Input(FreeFileNum, OuterlineBoldIndex)
                        Input(FreeFileNum, TitleFontNameIndex)
                        Input(FreeFileNum, TitleFontSizeIndex)
                        Input(FreeFileNum, TitleFontBoldIndex)
                        Input(FreeFileNum, TitleUnderlineIndex)
                        Input(FreeFileNum, ItemFontNameIndex)
                        Input(FreeFileNum, ItemFontSizeIndex)
                        Input(FreeFileNum, ItemFontBoldIndex)
                        Input(FreeFileNum, ItemAlignIndex)
                        Input(FreeFileNum, ItemWidthIndex)
                        Input(FreeFileNum, ItemUnderlineIndex)
                        Input(FreeFileNum, ContentsFontNameIndex)
                        Input(FreeFileNum, ContentsFontSizeIndex)
                        Input(FreeFileNum, ContentsFontBoldIndex)
                        Input(FreeFileNum, ContentsAlignIndex)
                        Input(FreeFileNum, ContentsWidthIndex)
                        Input(FreeFileNum, ContentsUnderlineIndex)

                        ' Closing the file and zeroing the number before emCheckCoverVar means a
                        ' failure after this point cannot close it twice.
                        FileClose(FreeFileNum)
                        FreeFileNum = 0
                        '100.01.31（Ver1.87.02)上記修正後の設定値のチェック
                        Call emCheckCoverVar()
                    ElseIf mFileSave.IsVersionNameOver(Version, "ProVer2.08.20") = True Then
                        ' The lines after the version are buffered with LineInput until EOF, in
                        ' the same way as the StreamReader branch, and then parsed with the
                        ' identical sequence of reads.
                        lngCount = 0
                        Do Until EOF(FreeFileNum) = True
                            lngCount = lngCount + 1
                            ReDim Preserve cDrawPicture.m_strData(lngCount)
                            'ファイルから 1 行を読み込み、変数に代入します
                            cDrawPicture.m_strData(lngCount) = LineInput(FreeFileNum)
                        Loop

                        FileClose(FreeFileNum)
                        FreeFileNum = 0

                        i = 1

                        '22. タイトル選択コンボボックス インデックス
                        emTitleIndex = Val(cDrawPicture.m_strData(i))
                        i = i + 1

                        '23. チェックボックス(１０個)
                        For cnt = 0 To cDrawPicture.GetUbound(FlagShowCover, 0)
                            FlagShowCover(cnt) = CBool(cDrawPicture.m_strData(i))
                            i = i + 1
                        Next cnt

                        '24. テーブル選択コンボボックス アイテム数
                        lngCount = Val(cDrawPicture.m_strData(i))
                        i = i + 1

                        '最低１個はあるので１の時定数は１個しかない
                        If lngCount > 0 Then
                            ReDim emCoverTitleCandidates(lngCount - 1)
                        End If

                        '25. テーブル選択コンボボックス 定数(アイテム数１以上の時)
                        For cnt = 0 To lngCount - 1
                            emCoverTitleCandidates(cnt) = cDrawPicture.GetShiftJISWordText(i, Version)
                        Next cnt

                        '26. リスト選択コンボボックス アイテム数
                        lngCount = Val(cDrawPicture.m_strData(i))
                        i = i + 1


                        '最低１個はあるので１の時定数は１個しかない
                        If lngCount > 0 Then
                            ReDim emCoverItemCandidates(lngCount - 1)
                        End If

                        '27. リスト選択コンボボックス 定数(アイテム数１以上の時)
                        For cnt = 0 To lngCount - 1
                            emCoverItemCandidates(cnt) = cDrawPicture.GetShiftJISWordText(i, Version)
                        Next cnt


                        For cnt = 0 To cDrawPicture.GetUbound(emItemIndex, 0)
                            emItemIndex(cnt) = Val(cDrawPicture.m_strData(i))
                            i = i + 1
                        Next cnt

                        '33. 中身(１０個)
                        For cnt = 0 To cDrawPicture.GetUbound(CoverContents, 0)
                            CoverContents(cnt) = cDrawPicture.GetShiftJISWordText(i, Version)
                        Next cnt

                        '34. 外枠のインデックス
                        OuterlineIndex = Val(cDrawPicture.m_strData(i))
                        i = i + 1
                        OuterlineBoldIndex = Val(cDrawPicture.m_strData(i))
                        i = i + 1
                        TitleFontNameIndex = Val(cDrawPicture.m_strData(i))
                        i = i + 1
                        TitleFontSizeIndex = Val(cDrawPicture.m_strData(i))
                        i = i + 1
                        TitleFontBoldIndex = Val(cDrawPicture.m_strData(i))
                        i = i + 1
                        TitleUnderlineIndex = Val(cDrawPicture.m_strData(i))
                        i = i + 1
                        ItemFontNameIndex = Val(cDrawPicture.m_strData(i))
                        i = i + 1
                        ItemFontSizeIndex = Val(cDrawPicture.m_strData(i))
                        i = i + 1
                        ItemFontBoldIndex = Val(cDrawPicture.m_strData(i))
                        i = i + 1
                        ItemAlignIndex = Val(cDrawPicture.m_strData(i))
                        i = i + 1
                        ItemWidthIndex = Val(cDrawPicture.m_strData(i))
                        i = i + 1
                        ItemUnderlineIndex = Val(cDrawPicture.m_strData(i))
                        i = i + 1
                        ContentsFontNameIndex = Val(cDrawPicture.m_strData(i))
                        i = i + 1
                        ContentsFontSizeIndex = Val(cDrawPicture.m_strData(i))
                        i = i + 1
                        ContentsFontBoldIndex = Val(cDrawPicture.m_strData(i))
                        i = i + 1
                        ContentsAlignIndex = Val(cDrawPicture.m_strData(i))
                        i = i + 1
                        ContentsWidthIndex = Val(cDrawPicture.m_strData(i))
                        i = i + 1
                        ContentsUnderlineIndex = Val(cDrawPicture.m_strData(i))
                        i = i + 1

                        '100.01.31（Ver1.87.02)上記修正後の設定値のチェック
                        Call emCheckCoverVar()
                        cDrawPicture.m_strData = Nothing '解放
                    Else
                        ' No reader matched, so the file is closed and the form has not been
                        ' changed yet.
                        FileClose(FreeFileNum)
                        FreeFileNum = 0
                        Me.Cursor = System.Windows.Forms.Cursors.Default
                        System.Windows.Forms.MessageBox.Show("既定ファイルのバージョンが適切ではありません。", "フリー版フォトマスターII Pro", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation)
                        Exit Sub
                    End If
                End If
            Else
                Me.Cursor = System.Windows.Forms.Cursors.Default
                System.Windows.Forms.MessageBox.Show("既定ファイルがありません。", "フリー版フォトマスターII Pro", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            ' Only the local show flags and contents are passed; the other loaded values stay in
            ' the form fields rather than being passed.
            Call SetControl(FlagShowCover, CoverContents)

            Me.Cursor = System.Windows.Forms.Cursors.Default
            System.Windows.Forms.MessageBox.Show("既定値に戻しました。", "フリー版フォトマスターII Pro", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)

        Catch ex As Exception
            ' Fields parsed before the failure keep their new values and the rest keep their old
            ' ones; the show flags and contents are taken back from the controls before they are
            ' pushed to the controls below, so the checkboxes and text stay as they were.
            Call cDrawPicture.LockWindow(0)
            Me.Cursor = System.Windows.Forms.Cursors.Default
            ' FreeFileNum is nonzero only while a legacy file is still open, and srFile is set
            ' only while the StreamReader is open, so each is closed at most once.
            If FreeFileNum <> 0 Then
                FileClose(FreeFileNum)
            End If
            If srFile IsNot Nothing Then
                srFile.Close()
                srFile = Nothing
            End If
            System.Windows.Forms.MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation)
            ' emCheckCoverVar runs on the mixture of new and old values before SetControl is
            ' called. The Check and txtContent upper bounds must stay within 9 to fit the local
            ' arrays.
            Call emCheckCoverVar()
            For cnt = 0 To cDrawPicture.GetUbound(Check, 0)
                FlagShowCover(cnt) = Check(cnt).Checked
            Next cnt
            For cnt = 0 To cDrawPicture.GetUbound(txtContent, 0)
                CoverContents(cnt) = txtContent(cnt).Text
            Next cnt
            Call SetControl(FlagShowCover, CoverContents)
        End Try
    End Sub

End Class
End Namespace

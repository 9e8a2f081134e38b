' Saves and restores the rename settings and keeps a per-folder list of original names, timestamps
' and renamed names, so that renames can be reset later. WriteReNameInfoFile and
' ReadReNameInfoFile share a positional line format in RenameInfoFile.ini inside the settings
' folder, so the two must change together. WriteResetFile loads the existing originnamelist.dat
' through ReadResetFile, or builds the arrays from the list view, lets the Revise routines update
' them, and then rewrites the file in the section order that ReadResetFile parses. The CheckIf
' functions test one row of UndoRedoFileName before an undo or redo. ShowReNameResultMessage then
' reselects the affected items and reports entries from RenameFailFileName.
Imports System.IO

Namespace FreePhotomasterPro.NET
Partial Public Class frmThumbNailRename
    Inherits System.Windows.Forms.Form

    ''***'マクロ記録で作成したリネーム設定の構造体(下記構造体はPhotomaster5と互換性なし)
    ''*** (0~dRenamed.Count-1)のインデックス配列
    ''*** (1)リネームしようとするファイル名がすでに存在するもので100%リネームされないもの
    ''*** (2)リネームの手続きにより、20141016 GetNotExistFileName 関数を用いて新しい名称に変換されたもの
    ''***      元々は「TEMP####_(元のファイル名)」(####は通し番号)とサーバ上リネームしておいて、
    ''***      そのリネール名に対してリネームの手続きをおこなっても全てファイル名の変更に成功する
    ''***   >>>メッセージとして、どういうファイル名の変更に失敗した際、どう変更されたか
    ''***   >>>を併記して表示している                      新ファイル名           旧ファイル名
    ''*** 配列に各要素には、　(1)(2)のケースですでにリネーム済みのことからもわかるように、
    ''*** (0~dRenamed.Count-1)の配列インデックスが入っている
    ''*** 20080526追記
    ''***(3)実行対象となる前に、すでに削除されてしまっているもの(現状の実行ケースではその可能性なし)
    ''*** リネーム実行後に失敗したファイル名個所と、変更後のファイル名を入れる
    ''*** (0,n)が失敗したファイル名、(1,n)が合わせて変更しようとした新しいファイル名
    ''***リストビューの選択されているインデックスを保持しておく
    ''*** アンドゥ、リドゥの処理の対象となるファイル名を入れる配列
    ''*** (0,n)が、リネーム設定実行時のファイル名で、
    ''***  (1,n)が、アンドゥもしくはリドゥ実行時のファイル名（つまり実行前の名称）

    Private Sub WriteReNameInfoFile()
        ' FlagSuccess stays False until the writer has been closed normally, so the Catch block
        ' knows whether the stream may still be open.
        Dim FlagSuccess As Boolean
        Dim SettingFolderPath As String
        Dim StreamWriterDocument As StreamWriter = Nothing

        Dim InfoFileName As String

        Try
            FlagSuccess = False
            SettingFolderPath = GetSettingFileFolderPath()

            ' A missing settings folder is created on demand; an existing folder is used as it is.
            If DirectoryExists(SettingFolderPath) = False Then
                Try
                    ''***'そんなフォルダはないよ！　と言われた場合の、フォルダ生成処理
                    My.Computer.FileSystem.CreateDirectory(SettingFolderPath)
                Catch exFolder As Exception
                    ' If the settings folder cannot be created, the reason is shown and nothing is
                    ' saved.
                    System.Windows.Forms.MessageBox.Show(exFolder.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Exit Sub
                End Try
            End If

            ' The folder path and file name are joined by plain concatenation, so without this
            ' separator the file name would be glued onto the last folder name.
            SettingFolderPath = SettingFolderPath & m_strPathSeparatorChar

            InfoFileName = SettingFolderPath & "RenameInfoFile.ini"
            ' False overwrites any earlier file; the encoding comes from GetPhotomasEncoding in
            ' save mode, and ReadReNameInfoFile asks the same helper in read mode for the same
            ' path.
            StreamWriterDocument = New StreamWriter(InfoFileName, False, GetPhotomasEncoding(InfoFileName, EnumFileReadOrSave.MM_FileSave))

            With StreamWriterDocument
                ''***'ファイルの先頭に、バージョン情報を与える
                .WriteLine(NewVersion)
                ' The order of these lines is the file format: ReadReNameInfoFile reads them back
                ' by index, starting at 1 after the version line, so adding, removing or
                ' reordering a field must be mirrored there. Enums are written as integers so Val
                ' can turn them back.
                .WriteLine(CInt(emReNameInfo.ReNameType).ToString)
                .WriteLine(emReNameInfo.SeriesNumFormatIndex.ToString)
                .WriteLine(emReNameInfo.SeriesFirstNo.ToString)
                .WriteLine(emReNameInfo.SeriesNumDigitIndex.ToString)
                .WriteLine(emReNameInfo.SeriesNumString)

                .WriteLine(emReNameInfo.DateFormatIndex.ToString)
                .WriteLine(emReNameInfo.DatePosIndex.ToString)
                .WriteLine(CInt(emReNameInfo.DateType).ToString)

                .WriteLine(emReNameInfo.AddString)
                .WriteLine(emReNameInfo.AddStringPosIndex.ToString)
                ' Booleans written with ToString become "True" or "False", which the reader
                ' converts back with CType.
                .WriteLine(emReNameInfo.FlagAddConnectingString.ToString)

                .WriteLine(emReNameInfo.FlagSameExt.ToString)

                .WriteLine(emReNameInfo.FlagSameJPGExt.ToString)
                .WriteLine(emReNameInfo.SameJPGExtIndex.ToString)

                .WriteLine(emReNameInfo.FlagSameBMPExt.ToString)
                .WriteLine(emReNameInfo.SameBMPExtIndex.ToString)

                .WriteLine(emReNameInfo.FlagSameTIFExt.ToString)
                .WriteLine(emReNameInfo.SameTIFExtIndex.ToString)

                .WriteLine(emReNameInfo.FlagSamePNGExt.ToString)
                .WriteLine(emReNameInfo.SamePNGExtIndex.ToString)

                .WriteLine(emReNameInfo.FlagSameGIFExt.ToString)
                .WriteLine(emReNameInfo.SameGIFExtIndex.ToString)

                ' After this group of six, the file holds 29 lines, indices 0 to 28, which is
                ' exactly what the reader indexes up to.
                .WriteLine(CInt(emReNameInfo.OtherOperation).ToString)
                .WriteLine(emReNameInfo.SearchString)
                .WriteLine(emReNameInfo.ReplaceString)
                .WriteLine(emReNameInfo.DeleteOptionIndex.ToString)
                .WriteLine(emReNameInfo.DeleteLengthIndex.ToString)
                .WriteLine(CInt(emReNameInfo.ZenkakuHankakuOption).ToString)

                ' Closing flushes the text; FlagSuccess is set only after this, so an exception
                ' while writing still leaves it False.
                .Close()
            End With
            FlagSuccess = True

            System.Windows.Forms.MessageBox.Show("現在のリネーム設定を、既定に登録しました。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            ''***'ファイルを閉じる
            If Not FlagSuccess Then
                ' The writer is Nothing when the constructor itself threw, so it is only closed if
                ' it was created.
                If Not StreamWriterDocument Is Nothing Then
                    StreamWriterDocument.Close()
                End If
            End If
            System.Windows.Forms.MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    ''***' blnMessage=True メッセージを表示する
    Private Function ReadReNameInfoFile(ByVal blnMessage As Boolean) As Boolean
        ' Every field is parsed into a local ReNameInfo and copied to emReNameInfo only after the
        ' last one succeeds, so a missing, short or malformed file leaves the current settings
        ' untouched. The result is True only when the file existed and was fully parsed.
        Dim ReNameInfoDef As ReNameInfo
        Dim UpDateData As Boolean

        Dim i As Integer

        Dim FileArray() As String
        Dim SettingFolderPath As String

        Try
            UpDateData = True
            SettingFolderPath = GetSettingFileFolderPath()
            SettingFolderPath = SettingFolderPath & m_strPathSeparatorChar

            Dim InfoFileName As String
            InfoFileName = SettingFolderPath & "RenameInfoFile.ini"

            If File.Exists(InfoFileName) Then
                UpDateData = False
                ' The whole file is read at once; every later access is by line index.
                FileArray = File.ReadAllLines(InfoFileName, GetPhotomasEncoding(InfoFileName, EnumFileReadOrSave.MM_FileRead))
                Dim FileVersion As String

                FileVersion = FileArray(0)
                i = 1
                With ReNameInfoDef
                    ' Val returns 0 for text that does not start with a number, so a garbled
                    ' numeric line becomes 0 instead of raising an error.
                    .ReNameType = Val(FileArray(i))

                    .SeriesNumFormatIndex = Val(FileArray(i + 1))
                    .SeriesFirstNo = Val(FileArray(i + 2))
                    .SeriesNumDigitIndex = Val(FileArray(i + 3))
                    .SeriesNumString = FileArray(i + 4)

                    i = i + 5

                    .DateFormatIndex = Val(FileArray(i))
                    .DatePosIndex = Val(FileArray(i + 1))
                    .DateType = Val(FileArray(i + 2))

                    i = i + 3

                    .AddString = FileArray(i)
                    .AddStringPosIndex = Val(FileArray(i + 1))
                    ' Unlike Val, CType throws on text it cannot treat as a Boolean, which sends
                    ' the whole read to the Catch block and returns False.
                    .FlagAddConnectingString = CType(FileArray(i + 2), Boolean)
                    i = i + 3

                    .FlagSameExt = CType(FileArray(i), Boolean)

                    ''***'20061221修正追加 START
                    .FlagSameJPGExt = CType(FileArray(i + 1), Boolean)
                    .SameJPGExtIndex = Val(FileArray(i + 2))
                    .FlagSameBMPExt = CType(FileArray(i + 3), Boolean)
                    .SameBMPExtIndex = Val(FileArray(i + 4))

                    .FlagSameTIFExt = CType(FileArray(i + 5), Boolean)
                    .SameTIFExtIndex = Val(FileArray(i + 6))

                    .FlagSamePNGExt = CType(FileArray(i + 7), Boolean)
                    .SamePNGExtIndex = Val(FileArray(i + 8))

                    .FlagSameGIFExt = CType(FileArray(i + 9), Boolean)
                    .SameGIFExtIndex = Val(FileArray(i + 10))
                    ''***'20061221修正追加 END

                    i = i + 11
                    ' At this point i is 23, so the last field is read from index 28; a file with
                    ' fewer than 29 lines raises an index error and returns False without changing
                    ' the settings.
                    .OtherOperation = Val(FileArray(i))
                    .SearchString = FileArray(i + 1)
                    .ReplaceString = FileArray(i + 2)
                    .DeleteOptionIndex = Val(FileArray(i + 3))
                    .DeleteLengthIndex = Val(FileArray(i + 4))
                    .ZenkakuHankakuOption = Val(FileArray(i + 5))
                End With

                ''***'読み込んだ設定をコピーしておく
                emReNameInfo = ReNameInfoDef
                ' The button handler passes True; with False, the load is silent whatever the
                ' outcome.
                If blnMessage Then
                    System.Windows.Forms.MessageBox.Show("リネーム設定をすべて既定値に戻しました。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
                Return True
            Else
                If blnMessage Then
                    System.Windows.Forms.MessageBox.Show("既定に登録されたファイルがありません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
                ' A missing file leaves emReNameInfo unchanged.
                Return False
            End If
        Catch ex As Exception
            If blnMessage Then
                System.Windows.Forms.MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
            ' Exceptions, including an index error from a short file, are reported only when
            ' blnMessage is True; the result is False either way.
            Return False
        End Try
    End Function

    ''*** 一覧データファイル
    Private Sub WriteResetFile(ByVal tmpActionKind As EnumActionKind)

        ''***'書き込み成功の有無
        Dim FlagSuccess As Boolean

        ' The list file name is mstrPath plus a fixed name, joined by plain concatenation.
        Dim ResetFileName As String

        Dim i As Integer

        ''***0-3 add start
        ResetFileName = mstrPath & "originnamelist.dat"
        Dim StreamWriterDocument As StreamWriter = Nothing

        ' When reset is disabled, any stale list is deleted and nothing is written; a failed
        ' delete is ignored silently.
        If m_FlagThumbNailReNameResetEnable = False Then
            If My.Computer.FileSystem.FileExists(ResetFileName) Then
                Try
                    ''***既存のoriginnamelist.datを消去する
                    My.Computer.FileSystem.DeleteFile(ResetFileName)
                Catch
                    Exit Sub
                End Try
            End If
            Exit Sub
        End If

        Try
            ''***'削除の場合、すでに一覧がなければ処理終了
            If tmpActionKind = EnumActionKind.mm_Delete Then
                ' A deletion only corrects an existing list; if there is no list, it has nothing
                ' to correct.
                If My.Computer.FileSystem.FileExists(ResetFileName) = False Then
                    Exit Sub
                End If
            End If

            ''***'一覧は繰り返し使える点に注意　
            If My.Computer.FileSystem.FileExists(ResetFileName) = True Then
                ' Loading the existing list keeps the earliest original names across repeated
                ' renames. If the list cannot be read, the method stops so that the file is not
                ' overwritten with partial data.
                If ReadResetFile() = False Then Exit Sub
                ''***ファイルが読み込めない場合、終了
            Else
                ''***一覧情報がない場合、現在見ているリストビューから情報を読み込み
                SetListViewData()
            End If

            ''*** リネームに成功すれば、読み込む元ファイル名を変更する
            If tmpActionKind = EnumActionKind.mm_Delete Then
                ''***'改正しなければならないのは、
                ''***''***Orignameとそのタイムスタンプ
                ''***つまり
                ''***すでにあるoriginnamelist.datのなかの
                ''***orign-nameとそのタイムスタンプに
                ReviseDeletedFileName()
            Else
                ' The Revise routines update emOrgFileName, emOrgTimeStamp and emRenamedFileName
                ' in memory before they are written below.
                ReviseRenamedFileName(tmpActionKind)
            End If

            FlagSuccess = False
            ' False overwrites the whole list; the encoding is chosen the same way ReadResetFile
            ' chooses it for reading.
            StreamWriterDocument = New StreamWriter(ResetFileName, False, GetPhotomasEncoding(ResetFileName, EnumFileReadOrSave.MM_FileSave))

            With StreamWriterDocument
                ' The layout is a marker line, the version, then three named sections.
                ' ReadResetFile checks none of these texts and relies only on their positions, so
                ' the layout must stay line for line.
                .WriteLine("デジカメアルバム台帳")
                .WriteLine(NewVersion)

                .WriteLine("OrgFileName")
                ' The count is the upper bound plus one; an upper bound of 4 writes 5.
                .WriteLine((GetUbound(emOrgFileName, 0) + 1).ToString)
                For i = 0 To GetUbound(emOrgFileName, 0)
                    ' Each entry is written as its text line followed by a fixed separator line.
                    .WriteLine(CheckstrText(emOrgFileName(i)))
                    .WriteLine("###############")
                Next

                ' The timestamp section has no count line of its own; the reader sizes it from the
                ' file-name count, so the two arrays are expected to have the same length.
                .WriteLine("OrgTimeStamp")
                Dim StampNow As DateTime
                Dim TimeStampText As String
                For i = 0 To GetUbound(emOrgTimeStamp, 0)
                    Try
                        ' Timestamps go through DateTime.Parse and ToString, so they are written
                        ' in the current culture's format; text that does not parse is written as
                        ' an empty entry instead of stopping the write.
                        StampNow = DateTime.Parse(emOrgTimeStamp(i))
                        TimeStampText = StampNow.ToString
                    Catch
                        TimeStampText = String.Empty
                    End Try

                    .WriteLine(CheckstrText(TimeStampText))
                    .WriteLine("###############")
                Next

                ''***ファイル名変更後のファイル名（現在のファイル名と多くのケースで同じである点に注意）を書き込む
                .WriteLine("RenamedFileName")
                ' The renamed section has its own count and can therefore differ in length from
                ' the original-name section.
                .WriteLine(GetUbound(emRenamedFileName, 0) + 1)

                For i = 0 To GetUbound(emRenamedFileName, 0)
                    .WriteLine(CheckstrText(emRenamedFileName(i)))
                    .WriteLine("###############")
                Next i
                .Close()
            End With

            FlagSuccess = True

        Catch ex As Exception
            ' On failure the writer is closed here if it was opened, and the reason is shown.
            If Not FlagSuccess Then
                If Not StreamWriterDocument Is Nothing Then
                    StreamWriterDocument.Close()
                End If
            End If
            System.Windows.Forms.MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
        ''***0-3 add end
    End Sub

    ''' <summary>
    ''' Parses originnamelist.dat back into the three arrays written by WriteResetFile. It returns
    ''' True after all three sections are read. It returns False when the file is missing, when
    ''' lines run out (Exit Function returns the default False), or after showing an exception.
    ''' Arrays already redimensioned before a shortage is found keep whatever was filled in.
    ''' </summary>
    Private Function ReadResetFile() As Boolean
        Dim i As Integer

        Dim ResetFileName As String
        ResetFileName = mstrPath & "originnamelist.dat"

        Try

            Dim FileArray() As String
            Dim FileSeparator As String
            Dim Point As Integer
            Dim NumData As Integer
            Dim BrokenFormat As Boolean

            If File.Exists(ResetFileName) Then
                ''***'ファイルを取得してみて取得に成功した場合の処理
                FileArray = File.ReadAllLines(ResetFileName, GetPhotomasEncoding(ResetFileName, EnumFileReadOrSave.MM_FileRead))

                ' The first three lines, the marker, the version and the OrgFileName header, are
                ' held but never compared; only their positions matter.
                FileSeparator = FileArray(0)
                Dim VersionText As String

                VersionText = FileArray(1)
                Dim TimeStamp As String
                TimeStamp = FileArray(2)

                ' Val of the count line sizes the array; a count of 3 gives indices 0 to 2, and a
                ' count of 0 gives an empty array.
                NumData = Val(FileArray(3))
                ReDim emOrgFileName(NumData - 1)
                Point = 4

                ' A file that ends at the count line is treated as truncated.
                If Point > GetUbound(FileArray, 0) Then
                    BrokenFormat = True
                    Exit Function
                End If

                For i = 0 To GetUbound(emOrgFileName, 0)
                    If i > GetUbound(emOrgFileName, 0) Then
                        ReDim Preserve emOrgFileName(i)
                    End If
                    ' GetShiftJISWordText reads the entry at Point. After each entry except the
                    ' last, Point is compared with the last line index, so running out of lines
                    ' mid-section ends the read with False.
                    emOrgFileName(i) = GetShiftJISWordText(Point, FileArray)

                    If i < GetUbound(emOrgFileName, 0) Then
                        If Point > GetUbound(FileArray, 0) Then
                            BrokenFormat = True
                            Exit Function
                        End If
                    End If
                Next i
                If Point > GetUbound(FileArray, 0) Then
                    BrokenFormat = True
                    Exit Function
                End If
                ' The line after the names is the OrgTimeStamp header, which is skipped.
                TimeStamp = FileArray(Point)
                Point = Point + 1

                If Point > GetUbound(FileArray, 0) Then
                    BrokenFormat = True
                    Exit Function
                End If
                ' The timestamp array takes the name count because the file has no separate count
                ' line for timestamps.
                ReDim emOrgTimeStamp(NumData - 1)
                Dim TimeStampText As String
                Dim StampNow As DateTime
                For i = 0 To GetUbound(emOrgTimeStamp, 0)
                    If i > GetUbound(emOrgTimeStamp, 0) Then
                        ReDim Preserve emOrgTimeStamp(i)
                    End If
                    TimeStampText = GetShiftJISWordText(Point, FileArray)
                    ' Parse only validates the text; the original text is stored, and text that
                    ' does not parse is stored as empty.
                    If TimeStampText <> String.Empty Then
                        Try
                            StampNow = DateTime.Parse(TimeStampText)
                        Catch
                            TimeStampText = String.Empty
                        End Try
                    End If
                    emOrgTimeStamp(i) = TimeStampText

                    If i < GetUbound(emOrgTimeStamp, 0) Then
                        If Point > GetUbound(FileArray, 0) Then
                            BrokenFormat = True
                            Exit Function
                        End If
                    End If
                Next i

                ' This line is the RenamedFileName header. An index past the end of the file here
                ' raises an exception, which is shown as a warning, and False is returned.
                TimeStamp = FileArray(Point)
                Point = Point + 1

                If Point > GetUbound(FileArray, 0) Then
                    BrokenFormat = True
                    Exit Function
                End If

                ' The renamed section has its own count and is read independently of the name
                ' count.
                NumData = Val(FileArray(Point))
                Point = Point + 1

                ' With a count of 0, the file may end here and the read still succeeds with an
                ' empty renamed array.
                If NumData > 0 AndAlso Point > GetUbound(FileArray, 0) Then
                    BrokenFormat = True
                    Exit Function
                End If

                ReDim emRenamedFileName(NumData - 1)
                For i = 0 To GetUbound(emRenamedFileName, 0)
                    If i > GetUbound(emRenamedFileName, 0) Then
                        ReDim Preserve emRenamedFileName(i)
                    End If

                    emRenamedFileName(i) = GetShiftJISWordText(Point, FileArray)

                    If i < GetUbound(emRenamedFileName, 0) Then
                        If Point > GetUbound(FileArray, 0) Then
                            BrokenFormat = True
                            Exit Function
                        End If
                    End If
                Next i

                Return True

            End If
            ' Reached only when the file does not exist.
            Return False

        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End Try

    End Function

    Private Sub btnReadReg_Click_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnReadReg.Click
        ' The dialog sets emFlagRegRead: None means nothing was chosen, Read loads the saved
        ' settings with a message and then runs FormatSetting, and any other value saves the
        ' current settings. DoEvents processes pending messages once the dialog closes.
        ' FormatSetting runs even if the load returned False.
        frmReNameSettingRegRead.ShowDialog()
        Application.DoEvents()

        If emFlagRegRead = EnumRegRead.MM_None Then
            Exit Sub
        End If

        If emFlagRegRead = EnumRegRead.MM_Read Then
            ReadReNameInfoFile(True)
            FormatSetting()
        Else
            ''***登録ボタン押下時の処理
            WriteReNameInfoFile()
        End If
    End Sub

    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        ' While FlagNoInput is set, tab changes do nothing.
        If FlagNoInput Then Exit Sub

        ' Tab 0 is the rename preview. On any other tab, the button label and the preview depend
        ' on whether the timestamp option is checked; the timestamp case clears the rename preview
        ' instead of verifying. Refresh repaints the new label before the verification work
        ' starts.
        If DirectCast(sender, TabControl).SelectedIndex = 0 Then
            btnAction.Text = "リネーム実行"
            btnAction.Refresh()
            VerifyReName()
        Else
            If OptTimeStamp.Checked = False Then
                btnAction.Text = "リネーム実行"
                btnAction.Refresh()
                VerifyOtherOperation()
            Else
                btnAction.Text = "タイムスタンプの変更実行"
                btnAction.Refresh()
                ResetVerifyReName()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Rejects row m2 on its first entry that is empty, has no extension, or is only an extension
    ''' once trimmed. For example, "photo" and ".jpg" fail, while "a.jpg" passes.
    ''' </summary>
    Private Function CheckIfEmptyName(ByVal m1 As Integer, ByVal m2 As Integer) As Boolean
        ''*** ２列存在する
        ''***０列目は、リネーム設定実行時のファイル名
        ''***１列目は、(undo-redo操作前or後)のファイル名
        ''*** 空のファイル名が入ればその時点でアウト

        Dim tmpName As String
        Dim k As Integer
        Dim tmpExt As String ''***拡張子

        For k = 0 To GetUbound(UndoRedoFileName, 1)
            tmpName = UndoRedoFileName(m2, k)
            If tmpName = String.Empty Then Return False

            tmpExt = IO.Path.GetExtension(tmpName)
            If tmpExt = String.Empty Then Return False

            If Trim(tmpName).ToUpper = tmpExt.ToUpper Then Return False
        Next k
        Return True
    End Function

    ''' <summary>
    ''' Checks each target name in row m2 against every list view item. Items that are not selected
    ''' are compared with their current text, because those files keep their names. A selected item
    ''' found at position j of emSelectedIndexArray is compared with the target in column j instead,
    ''' which treats column order as matching emSelectedIndexArray. Comparisons ignore case, so two
    ''' targets "A.jpg" and "a.JPG" fail.
    ''' </summary>
    Private Function CheckIfSameName(ByVal m1 As Integer, ByVal m2 As Integer) As Boolean
        ''***'既存のファイル名より一致すればアウト
        ''*** ２列存在する
        ''***０列目は、リネーム設定実行時のファイル名
        ''***１列目は、(undo-redo操作前or後)のファイル名

        Dim k As Integer, j As Integer, i As Integer
        Dim flag As Boolean ''***選択済みで求められるファイル名がすでにundoredoした後のファイル名であればTrueとなる
        Dim tmpName As String
        Dim tmpk As Integer

        With ListView1
            For k = 0 To GetUbound(UndoRedoFileName, 1)
                tmpName = UndoRedoFileName(m2, k)
                For i = 0 To .Items.Count - 1
                    flag = False
                    For j = 0 To GetUbound(emSelectedIndexArray, 0)
                        If i = emSelectedIndexArray(j) Then
                            tmpk = j
                            flag = True
                            Exit For
                        End If
                    Next j
                    If flag = False Then
                        If String.Equals(tmpName, .Items(i).Text, System.StringComparison.OrdinalIgnoreCase) Then
                            ''***この時点で同じ名前のスペースがあるということは、当該アルバムで同じ文字列がすでに存在するということ
                            Return False
                        End If
                    Else
                        ' A column is not compared with itself; only a different selected position
                        ' with the same target name is a clash.
                        If k <> tmpk Then
                            If String.Equals(tmpName, UndoRedoFileName(m2, tmpk), System.StringComparison.OrdinalIgnoreCase) Then
                                ''***自分と違うインデックスで選択されていて、undoredo後のファイル名が同じであればアウト
                                Return False
                            End If
                        End If
                    End If
                Next i
            Next k
        End With
        Return True
    End Function

    Private Function CheckIfWrongName(ByVal m1 As Integer, ByVal m2 As Integer) As Boolean
        Dim tmpStr As String = String.Empty
        Dim i As Integer
        ' Every name in row m2 must pass IsFileNameValid; the text it returns in tmpStr is not
        ' used here.
        For i = 0 To GetUbound(UndoRedoFileName, 1)
            If Not IsFileNameValid(UndoRedoFileName(m2, i), tmpStr) Then Return False
        Next i
        Return True
    End Function

    Private Sub ReNameAlreadyExistsFileName()
        Dim FileName As String
        Dim tmpName As String
        Dim j As Integer

        ' For each entry that starts with TEMP in any case, the first four characters are removed
        ' and the file is renamed within mstrPath; "TEMP0001_a.jpg" becomes "0001_a.jpg".
        For j = 0 To GetUbound(AlreadyExistsFileName, 0)
            FileName = AlreadyExistsFileName(j)

            ' Empty entries are skipped.
            If FileName = String.Empty Then Continue For

            ''***100825
            If FileName.Length >= 5 AndAlso
                FileName.Substring(0, 4).ToUpper = "TEMP" AndAlso
                FileName.Length >= 5 Then
                tmpName = FileName.Substring(4)
                FileRename(mstrPath & FileName, mstrPath & tmpName)
            End If
        Next j

    End Sub

    Private Sub ResetFilter()
        ' "*.*" matches every file, so the ListViewRefresh that follows in ShowReNameResultMessage
        ' lists renamed files whatever their new extension.
        emFilter = "*.*"
    End Sub

    Private Sub ShowReNameResultMessage(ByVal tmpActionKind As EnumActionKind)
        Dim m As Integer
        Dim k As Integer, i As Integer, b As Integer, c As Integer
        Dim tmpName As String
        Dim tmpMessage As String = String.Empty

        ResetFilter()
        ListViewRefresh()
        ' m chooses the row of UndoRedoFileName holding the names that now exist: Do and Redo use
        ' row 1, and Undo uses row 0.
        Select Case tmpActionKind
            Case EnumActionKind.mm_Do
                ''***'やり直し配列は参照していない
                m = 1
            Case EnumActionKind.mm_Undo
                ''***'やり直し配列を参照していない
                m = 0
            Case EnumActionKind.mm_Redo
                m = 1
        End Select

        ''***'ListView1で対象のファイルを選択する
        For k = 0 To GetUbound(UndoRedoFileName, 1)
            tmpName = UndoRedoFileName(m, k)
            ''***undoならm=0でアンドゥ後、m=1でアンドゥ前に戻る点に注意
            ''***リドゥなら逆でm=0にてリドゥ前に戻ることに注意
            With ListView1
                For i = 0 To .Items.Count - 1
                    ' This match is case-sensitive, unlike the ordinal ignore-case test in
                    ' CheckIfSameName.
                    If tmpName = .Items(i).Text Then
                        .Items(i).Selected = True
                        Exit For
                    End If
                Next i
            End With
        Next k

        ' The index array is rebuilt from the new selection, and the first selected item is
        ' scrolled into view.
        SetSelectedIndexArray()
        If GetUbound(emSelectedIndexArray, 0) >= 0 Then
            ListView1.Items(emSelectedIndexArray(0)).EnsureVisible()
        End If
        ListView1.Select()

        Select Case tmpActionKind
            ' Only undo and redo re-run VerifyReName after reselecting.
            Case EnumActionKind.mm_Redo, EnumActionKind.mm_Undo
                VerifyReName()
            Case Else
                ''***何もしない
        End Select

        If GetUbound(RenameFailFileName, 1) >= 0 Then
            ''***失敗するファイルあり
            b = GetUbound(UndoRedoFileName, 1) + 1
            c = b - (GetUbound(RenameFailFileName, 1) + 1)

            Select Case tmpActionKind
                Case EnumActionKind.mm_Do
                    tmpMessage = c.ToString & "/" & b.ToString & "のファイル名の変更に成功しましたが、" & ControlChars.CrLf & "下記のファイル名の変更に失敗しました。" & ControlChars.CrLf
                Case EnumActionKind.mm_Redo, EnumActionKind.mm_Undo
                    tmpMessage = c.ToString & "/" & b.ToString & "のファイル名の復元に成功しましたが、" & ControlChars.CrLf & "下記のファイル名の復元に失敗しました。" & ControlChars.CrLf
            End Select

            tmpName = String.Empty

            ' At most 11 failures are listed, as old name then new name. When more exist, the
            ' trailing line break is cut and an ellipsis is appended; exactly 11 failures are all
            ' listed with no ellipsis.
            For k = 0 To 10
                If k <= GetUbound(RenameFailFileName, 1) Then
                    tmpMessage = tmpMessage & RenameFailFileName(0, k) & Space(1) & "→" & Space(1) & RenameFailFileName(1, k) & ControlChars.CrLf
                End If
            Next k
            If GetUbound(RenameFailFileName, 1) > 10 Then
                tmpMessage = tmpMessage.Substring(0, tmpMessage.Length - 2) & "他・・・"
            End If

            MessageBox.Show(tmpMessage, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Else
            Select Case tmpActionKind
                ' A full success is announced only for undo and redo; a plain rename that fully
                ' succeeds shows no message.
                Case EnumActionKind.mm_Redo, EnumActionKind.mm_Undo
                    ''***'やり直しに失敗するケースは極端に少ないことに注目
                    tmpMessage = "ファイル名の復元にすべて成功しました。"
                    MessageBox.Show(tmpMessage, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Case Else
                    ''***何もしない
            End Select
        End If

        ' The list view takes the focus again and the thumbnails are redrawn for the refreshed
        ' list.
        ListView1.Select()
        DrawThumbnail()
    End Sub
End Class
End Namespace

' Offers a dialog that either saves chosen groups of application settings into one package text
' file or loads chosen groups back from such a file. The mode is taken from m_SettingFileReadWrite
' when the form loads. The file holds a title line, a version line, and then one block per chosen
' group: StartMarker, the group's name from emstrItemText, the group's body and EndMarker. On load
' the form fills emstrItemText first; in read mode it then scans the file so that only the groups
' present can be chosen. The main button copies the check boxes into emCheckReadWriteItem and runs
' WritePackageSettingFile or ReadPackageSettingFile, which hand each group to a Write/Read pair
' that resets the group to a saved or default state when a read fails. The layout group is kept
' unchecked and disabled throughout, so its block is neither offered nor stored here.
Option Explicit On
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Drawing.Printing

Namespace FreePhotomasterPro.NET
Public Class frmSettingFileReadWrite
    Private Shared FlagfrmSettingFileReadWriteOnceLoad As Boolean

    ''' <summary>
    ''' Indexes for the six setting groups. The values also fix the order in which
    ''' WritePackageSettingFile writes blocks and in which the readers search for them, and the two
    ''' orders must stay the same because a search only scans forward after a match.
    ''' </summary>
    Private Enum EnumItem
        MM_Option = 0
        MM_ShortCut
        MM_Layout
        MM_Cover
        MM_RegWord
        MM_BKBoard
    End Enum
    ''' <summary>
    ''' Per-group selection, indexed by EnumItem. A checked box stored here becomes -1, which is
    ''' VB's True converted to Integer, and an unchecked one becomes 0, so the writers and readers
    ''' test for &lt;&gt; 0.
    ''' </summary>
    Private emCheckReadWriteItem(GetMaxEnumObjectSelect(GetType(EnumItem))) As Integer
    ''' <summary>
    ''' Group names written after StartMarker and matched case-insensitively when reading.
    ''' SetstrItemText fills them, and it must run before any search or write uses them.
    ''' </summary>
    Private emstrItemText(GetMaxEnumObjectSelect(GetType(EnumItem))) As String

    ''' <summary>
    ''' Builds the text "StartMarker65535". Block markers are compared after ToUpper, so their case
    ''' in the file does not matter.
    ''' </summary>
    Private StartMarker As String = "StartMarker" & (65535).ToString
    Private EndMarker As String = "EndMarker" & (65535).ToString
    ''' <summary>
    ''' The first line of a package file must equal this title, ignoring case, or
    ''' ReadPackageSettingFile rejects the file.
    ''' </summary>
    Private Const PackageFileTitle = "フォトマスターIIPro一括設定"

    Private Sub GroupBox1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles GroupBox1.Paint
        Call GroupBoxDraw3DStyle(sender, e.Graphics)

        With e.Graphics
            Dim objPen As New System.Drawing.Pen(System.Drawing.Color.DarkGray, 1)
            Dim W2 As Integer = 370
            ' Draws a rule from 5 pixels right of the label to x = 370 at the label's vertical
            ' middle. For a label at Left 10, Width 60, Top 20 and Height 13, the line runs from
            ' (75, 26) to (370, 26), since CType rounds 6.5 to the even value 6.
            .DrawLine(objPen, Label2.Left + Label2.Width + 5, Label2.Top + CType(Label2.Height / 2, Integer), W2, Label2.Top + CType(Label2.Height / 2, Integer))
            .DrawLine(objPen, Label3.Left + Label3.Width + 5, Label3.Top + CType(Label3.Height / 2, Integer), W2, Label3.Top + CType(Label3.Height / 2, Integer))
            objPen.Dispose()
        End With
    End Sub

    Private Sub frmSettingFileReadWrite_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Write mode pre-checks every group. In read mode the boxes are set later by
        ' SetCheckEnabled, according to what the file contains.
        If m_SettingFileReadWrite = EnumSettingFileReadWrite.MM_Write Then
            Me.Text = "各種設定値の一括保存(*.ops)"
            Me.Label1.Text = "現在のフォトマスターII Proの各種設定値を一括保存します。保存する項目を下欄" & _
                            "より選択後、「一括保存」ボタンを押して適当なフォルダに保存して下さい。" & vbCrLf & _
                            "設定ファイル(*.ope)は、設定を復元したり、他のPCと共通設定にする場合" & _
                            "等に大変便利なファイルですので大切に保管下さい。"
            Me.GroupBox1.Text = "保存する設定値"

            Me.btnReadWrite.Text = "一括保存"
            Me.btnReadWrite.BackColor = ToColor(RGB(128, 255, 255))
            Me.CheckOption.Checked = True
            Me.CheckShortCut.Checked = True
            Me.CheckLayout.Checked = True
            Me.CheckCover.Checked = True
            Me.CheckRegWord.Checked = True
            Me.CheckBKBoard.Checked = True
        Else
            ' Only the file-name part of the stored package path is shown in the caption and the
            ' explanation text.
            Dim FileNameWk As String = Path.GetFileName(mFileSave.m_PackageSettingFilePath)

            Me.Text = "各種設定値の一括読込(" & FileNameWk & ")"
            Me.Label1.Text = FileNameWk & _
                           "に保存されている設定値を読込みます。必要に応じて読み込む項目を下欄よ" & _
                           "り選択し、「一括読込」ボタンを押して下さい。" & vbCrLf & _
                           "なお下欄のうち、" & FileNameWk & _
                           "に保存されていない項目は選択できないよう" & _
                           "になっています。"
            Me.GroupBox1.Text = "読み込む設定値"

            Me.btnReadWrite.Text = "一括読込"
            Me.btnReadWrite.BackColor = ToColor(RGB(255, 128, 255))
        End If

        FlagfrmSettingFileReadWriteOnceLoad = True
        ' SetstrItemText has to run before SetCheckEnabled. With the names still Nothing, each
        ' search would throw inside SetReadPosition and be caught as False, so every group would
        ' end up disabled.
        Call SetstrItemText()
        Call SetCheckEnabled()
    End Sub
    Private Sub SetstrItemText()
        emstrItemText(EnumItem.MM_Option) = "動作設定"
        emstrItemText(EnumItem.MM_ShortCut) = "ショートカットキー設定"
        emstrItemText(EnumItem.MM_Layout) = "レイアウト設定"
        emstrItemText(EnumItem.MM_Cover) = "表紙設定"
        emstrItemText(EnumItem.MM_RegWord) = "単語登録設定"
        emstrItemText(EnumItem.MM_BKBoard) = "電子黒板スタイル設定"
    End Sub
    Private Sub SetCheckEnabled()
        Dim sr As StreamReader = Nothing
        Dim strVerName As String

        ' In write mode every group except layout can be chosen.
        If m_SettingFileReadWrite = EnumSettingFileReadWrite.MM_Write Then
            CheckOption.Enabled = True
            CheckShortCut.Enabled = True
            CheckLayout.Enabled = False
            CheckCover.Enabled = True
            CheckRegWord.Enabled = True
            CheckBKBoard.Enabled = True
        Else
            ' A file that cannot be opened or read shows the error and closes the form while its
            ' Load handler is still running.
            Try
                'ファイルが存在しない場合は例外が発生する
                sr = New StreamReader(mFileSave.m_PackageSettingFilePath, _
                                          GetPhotomasEncoding(mFileSave.m_PackageSettingFilePath, EnumFileReadOrSave.MM_FileRead))

                ' Groups are searched in the same order they are written. After a match the reader
                ' stays just past the name line, so the next search continues from there rather
                ' than from the start of the file.
                If SetReadPosition(sr, emstrItemText(EnumItem.MM_Option)) Then
                    CheckOption.Enabled = True
                    CheckOption.Checked = True
                Else
                    CheckOption.Enabled = False
                    CheckOption.Checked = False
                End If
                If SetReadPosition(sr, emstrItemText(EnumItem.MM_ShortCut)) Then
                    CheckShortCut.Enabled = True
                    CheckShortCut.Checked = True
                Else
                    CheckShortCut.Enabled = False
                    CheckShortCut.Checked = False
                End If

                ' Layout is switched off whether or not the file contains a layout block.
                CheckLayout.Enabled = False
                CheckLayout.Checked = False

                'ファイルがバージョンアップ時とはいえ、旧バージョン時にレイアウト設定が存在
                'しなかった展開をしたが、今後はLayout情報が存在しなくなった。
                'これに対応し、このフラグの比較は外す
                If SetReadPosition(sr, emstrItemText(EnumItem.MM_Cover)) Then
                    CheckCover.Enabled = True
                    CheckCover.Checked = True
                Else
                    CheckCover.Enabled = False
                    CheckCover.Checked = False
                End If
                If SetReadPosition(sr, emstrItemText(EnumItem.MM_RegWord)) Then
                    CheckRegWord.Enabled = True
                    CheckRegWord.Checked = True
                Else
                    CheckRegWord.Enabled = False
                    CheckRegWord.Checked = False
                End If
                If SetReadPosition(sr, emstrItemText(EnumItem.MM_BKBoard)) Then
                    CheckBKBoard.Enabled = True
                    CheckBKBoard.Checked = True
                Else
                    CheckBKBoard.Enabled = False
                    CheckBKBoard.Checked = False
                End If

                sr.Close()
                sr = Nothing
            Catch ex As Exception
                System.Windows.Forms.MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning)
                Me.Close()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Reads forward from the current position for a StartMarker line whose next line equals
    ''' strItem, ignoring case. On a match it returns True, with the reader at the first body line
    ''' of that block. If the stream runs out without a match, it seeks the underlying stream back
    ''' to the start and returns False.
    ''' </summary>
    Private Function SetReadPosition(ByVal sr As StreamReader, ByVal strItem As String) As Boolean
        Dim VerNameRead As String

        Try
            Do
                ' At the end of the stream ReadLine returns Nothing, and calling ToUpper on it
                ' throws; the Catch turns that into False. For example, a file whose last line is
                ' a StartMarker ends there when the name line is read.
                VerNameRead = sr.ReadLine()
                If VerNameRead.ToUpper = StartMarker.ToUpper Then
                    VerNameRead = sr.ReadLine()
                    ' The line after a marker is consumed even when it does not match, so the
                    ' search goes on from the line after it.
                    If VerNameRead.ToUpper = strItem.ToUpper Then
                        Return True
                    End If
                End If
            Loop While sr.Peek() > -1
            sr.BaseStream.Seek(0, SeekOrigin.Begin)

            Return False
        Catch
            'StreamReaderが置かれている場所が、挿入バージョンの場所であり、
            '今迄の動作設定を読みに行く所でなかった場合、既にそこ以降が
            '存在しないのであればここに飛ぶ
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Checks or clears every group except layout, which is always cleared. Checked is set even on
    ''' disabled boxes, so in read mode a group missing from the file can become checked;
    ''' ReadPackageSettingFile then simply finds no block for it.
    ''' </summary>
    Private Sub CheckedChange(ByVal blnWk As Boolean)
        CheckOption.Checked = blnWk
        CheckShortCut.Checked = blnWk
        CheckLayout.Checked = False
        CheckCover.Checked = blnWk
        CheckRegWord.Checked = blnWk
        CheckBKBoard.Checked = blnWk
    End Sub
    Private Sub btnAllReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAllReset.Click
        Call CheckedChange(False)
    End Sub

    Private Sub btnAllSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAllSelect.Click
        Call CheckedChange(True)
    End Sub
    ''' <summary>
    ''' Snapshots the check boxes just before reading or writing. Layout is always stored as 0, so
    ''' its block is never written or read through this form.
    ''' </summary>
    Private Sub SetCheckReadWriteItem()
        emCheckReadWriteItem(EnumItem.MM_Option) = CheckOption.Checked
        emCheckReadWriteItem(EnumItem.MM_ShortCut) = CheckShortCut.Checked
        emCheckReadWriteItem(EnumItem.MM_Layout) = 0
        emCheckReadWriteItem(EnumItem.MM_Cover) = CheckCover.Checked
        emCheckReadWriteItem(EnumItem.MM_RegWord) = CheckRegWord.Checked
        emCheckReadWriteItem(EnumItem.MM_BKBoard) = CheckBKBoard.Checked
    End Sub
    ''' <summary>
    ''' In write mode this asks for a target path and writes the package. In read mode it reads from
    ''' the path chosen before the form opened.
    ''' </summary>
    Private Sub btnReadWrite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReadWrite.Click
        ' Must run before either branch, because both WritePackageSettingFile and
        ' ReadPackageSettingFile consult only emCheckReadWriteItem, not the check boxes.
        Call SetCheckReadWriteItem()

        If m_SettingFileReadWrite = EnumSettingFileReadWrite.MM_Write Then
            Dim strKakutyousi As String
            Dim SaveFileDialogWk As SaveFileDialog
            Dim PackageFilePath As String = String.Empty
            Try
                SaveFileDialogWk = New SaveFileDialog()
                With SaveFileDialogWk
                    .InitialDirectory = mFileSave.m_PackageSettingFolderPath

                    ' If the last package path no longer exists, the dialog offers a default name.
                    ' Otherwise it reuses the last file name in the stored folder.
                    If My.Computer.FileSystem.FileExists(mFileSave.m_PackageSettingFilePath) = False Then
                        .FileName = "photomassetting.ops"
                    Else
                        .FileName = System.IO.Path.GetFileName(mFileSave.m_PackageSettingFilePath)
                    End If
                    ' FilterIndex 1 puts the .ops filter first. DefaultExt with AddExtension
                    ' appends .ops when the user types a name without an extension, and
                    ' OverwritePrompt asks before an existing file is replaced.
                    .Filter = "pinファイル(*.ops)|*.ops|すべてのファイル(*.*)|*.*"
                    .FilterIndex = 1
                    .Title = "各種設定値ファイル(*.ops)を名前を付けて保存"
                    .DefaultExt = ".ops"
                    .AddExtension = True
                    .RestoreDirectory = True
                    .OverwritePrompt = True
                End With

                ' Cancel leaves the stored paths untouched and writes nothing.
                If SaveFileDialogWk.ShowDialog = Windows.Forms.DialogResult.OK Then
                    PackageFilePath = SaveFileDialogWk.FileName
                    SaveFileDialogWk.Dispose()
                Else
                    SaveFileDialogWk.Dispose()
                    Exit Sub
                End If

                ' DoEvents lets pending window messages, such as repainting where the dialog was,
                ' be handled before the write starts.
                System.Windows.Forms.Application.DoEvents()
                strKakutyousi = GetKAKUTYOSI(PackageFilePath)
                ' Only a name that GetKAKUTYOSI returns as ".OPS" is accepted. Any other name gets
                ' a warning, no file is written, and the stored paths stay as they were.
                If strKakutyousi = ".OPS" Then
                    ' The folder and path are saved into mFileSave before writing, so they are
                    ' updated even if the write then fails.
                    mFileSave.m_PackageSettingFolderPath = cDrawPicture.GetParentFolderPath(PackageFilePath)
                    ' Makes the stored folder end with m_strPathSeparatorChar. A folder without it
                    ' gets it appended, while one that already ends with it is left as is.
                    If mFileSave.m_PackageSettingFolderPath.Substring(mFileSave.m_PackageSettingFolderPath.Length - 1, 1) <> m_strPathSeparatorChar Then
                        mFileSave.m_PackageSettingFolderPath = mFileSave.m_PackageSettingFolderPath & m_strPathSeparatorChar
                    End If
                    mFileSave.m_PackageSettingFilePath = PackageFilePath
                    WritePackageSettingFile()
                Else
                    System.Windows.Forms.MessageBox.Show("ファイルタイプが違います。" & Chr(13) & Chr(10) & _
                    "正しいファイル名を指定して下さい。", "各種設定値ファイル保存", _
                    System.Windows.Forms.MessageBoxButtons.OK, _
                    System.Windows.Forms.MessageBoxIcon.Exclamation)
                End If
            Catch ex As Exception
                ' WritePackageSettingFile catches its own errors, so this handler mostly sees
                ' errors from the dialog and path handling.
                Me.Cursor = Cursors.Default
                System.Windows.Forms.MessageBox.Show(ex.Message, "各種設定値保存エラー", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning)
            End Try
        Else
            Call ReadPackageSettingFile()
        End If
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Checks the title line, reads the version line, then for each selected group searches forward
    ''' for its block and hands it to that group's reader. Afterwards it refreshes the main screen
    ''' and reports completion.
    ''' </summary>
    Private Sub ReadPackageSettingFile()
        Dim VerNameRead As String
        Dim VerNameWork As String
        Dim ii As Integer
        Dim k As Integer
        Dim sr As StreamReader = Nothing
        Dim strWk As String

        Try
            sr = New StreamReader(mFileSave.m_PackageSettingFilePath, _
                                          GetPhotomasEncoding(mFileSave.m_PackageSettingFilePath, EnumFileReadOrSave.MM_FileRead))

            ' An empty file gives Nothing here, and the ToUpper call throws; the error lands in
            ' the Catch and is shown.
            VerNameRead = sr.ReadLine()
            If VerNameRead.ToUpper <> PackageFileTitle.ToUpper Then
                sr.Close()
                sr = Nothing
                System.Windows.Forms.MessageBox.Show("ファイルタイプが違います。", "各種設定値の一括読込", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning)
                Exit Sub
            Else
                Me.Cursor = Cursors.WaitCursor

                'Version の読み込み
                VerNameWork = sr.ReadLine()

                ' The second line, the version written by WritePackageSettingFile, is passed to
                ' every group reader so each can interpret its own block.
                If emCheckReadWriteItem(EnumItem.MM_Option) <> 0 Then
                    ' Option and shortcut bodies are parsed straight from the stream, starting at
                    ' the line after the group name.
                    If SetReadPosition(sr, emstrItemText(EnumItem.MM_Option)) Then
                        Call ReadPackageOption(VerNameWork, sr)
                    End If
                End If
                If emCheckReadWriteItem(EnumItem.MM_ShortCut) <> 0 Then
                    If SetReadPosition(sr, emstrItemText(EnumItem.MM_ShortCut)) Then
                        Call ReadPackageShortCutKeys(VerNameWork, sr)
                    End If
                End If
                If emCheckReadWriteItem(EnumItem.MM_Layout) <> 0 Then
                    If SetReadPosition(sr, emstrItemText(EnumItem.MM_Layout)) Then
                        Call ReadPackageLayout(VerNameWork, sr)
                    End If
                End If
                If emCheckReadWriteItem(EnumItem.MM_Cover) <> 0 Then
                    If SetReadPosition(sr, emstrItemText(EnumItem.MM_Cover)) Then
                        ' Cover, word-registration and blackboard bodies are first copied into
                        ' cDrawPicture.m_strData up to EndMarker. The array grows by one for each
                        ' line, so it always ends with one spare Nothing slot: three body lines
                        ' fill indices 0 to 2 and leave index 3 empty.
                        ii = 0
                        ReDim cDrawPicture.m_strData(ii)
                        ' Copying stops at EndMarker, compared case-insensitively, or at the end
                        ' of the stream, whichever comes first. The EndMarker line itself is not
                        ' stored.
                        Do While sr.Peek() > -1
                            strWk = sr.ReadLine
                            If strWk.ToUpper = EndMarker.ToUpper Then
                                Exit Do
                            Else
                                cDrawPicture.m_strData(ii) = strWk
                                ii = ii + 1
                                ReDim Preserve cDrawPicture.m_strData(ii)
                            End If
                        Loop
                        ' The reader is given no stream, only the version and k. k is not assigned
                        ' in this method, so 0 is passed for it.
                        Call ReadPackageCover(VerNameWork, k)
                    End If
                End If
                If emCheckReadWriteItem(EnumItem.MM_RegWord) <> 0 Then
                    If SetReadPosition(sr, emstrItemText(EnumItem.MM_RegWord)) Then
                        ii = 0
                        ' The ReDim discards whatever the cover block left in the shared buffer
                        ' before the next block is copied in.
                        ReDim cDrawPicture.m_strData(ii)
                        Do While sr.Peek() > -1
                            strWk = sr.ReadLine
                            If strWk.ToUpper = EndMarker.ToUpper Then
                                Exit Do
                            Else
                                cDrawPicture.m_strData(ii) = strWk
                                ii = ii + 1
                                ReDim Preserve cDrawPicture.m_strData(ii)
                            End If
                        Loop
                        Call ReadPackageRegWord(VerNameWork, k)
                    End If
                End If

                If emCheckReadWriteItem(EnumItem.MM_BKBoard) <> 0 Then
                    If SetReadPosition(sr, emstrItemText(EnumItem.MM_BKBoard)) Then
                        ii = 0
                        ReDim cDrawPicture.m_strData(ii)
                        Do While sr.Peek() > -1
                            strWk = sr.ReadLine
                            If strWk.ToUpper = EndMarker.ToUpper Then
                                Exit Do
                            Else
                                cDrawPicture.m_strData(ii) = strWk
                                ii = ii + 1
                                ReDim Preserve cDrawPicture.m_strData(ii)
                            End If
                        Loop
                        Call ReadPackageBKBoard(VerNameWork, k)
                    End If
                End If

                sr.Close()
                sr = Nothing
            End If

            ' The readers' Boolean results are not checked. A group that failed has already shown
            ' its own message and been reset, and the completion message below still appears.
            Me.Cursor = Cursors.Default
            ' Refreshes the main screen for the current mode. Split mode refreshes through
            ' frmAlbum and album-only mode through Thumbnail.OnlyAlbumShow. Every other mode
            ' except viewer mode goes through Thumbnail.ScreenChange, and viewer mode is left
            ' alone.
            If m_FlagMode = AlbumModeSelection.AlbumSplitMode Then
                frmAlbum.OnlyAlbumShow()
            ElseIf m_FlagMode = AlbumModeSelection.OnlyAlbumMode Then
                Thumbnail.OnlyAlbumShow()
            ElseIf m_FlagMode <> AlbumModeSelection.ViewerMode Then
                Thumbnail.ScreenChange(True)
            End If

            System.Windows.Forms.MessageBox.Show("設定完了。設定を現在のフォトマスターに反映させました。", "各種設定値の一括読込", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)
        Catch ex As Exception
            ' Closes the reader if the exception came after it was opened. Groups that were read
            ' before the failure stay applied.
            If sr Is Nothing = False Then
                sr.Close()
                sr = Nothing
            End If
            Me.Cursor = Cursors.Default
            System.Windows.Forms.MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning)
        End Try
    End Sub
    ''' <summary>
    ''' Writes the title, then NewVersion, then a StartMarker, name, body and EndMarker block for
    ''' each selected group, in EnumItem order.
    ''' </summary>
    Private Sub WritePackageSettingFile()
        Dim sw As StreamWriter = Nothing

        Try
            ' Opening with append set to False truncates an existing file, so the previous package
            ' contents are gone as soon as writing starts.
            sw = New StreamWriter(mFileSave.m_PackageSettingFilePath, False, _
                                  GetPhotomasEncoding(mFileSave.m_PackageSettingFilePath, EnumFileReadOrSave.MM_FileSave))
            Me.Cursor = Cursors.WaitCursor

            sw.WriteLine(PackageFileTitle)
            'Version は各ファイルに任す。フリー版には存在しない
            'Version の書き
            sw.WriteLine(NewVersion)

            ' A group writer that returns False has already shown its message. GoTo exitsub then
            ' closes the stream without the success message, and the file keeps only the lines
            ' written so far.
            If emCheckReadWriteItem(EnumItem.MM_Option) <> 0 Then
                sw.WriteLine(StartMarker)
                sw.WriteLine(emstrItemText(EnumItem.MM_Option))
                If WritePackageOption(sw) = False Then
                    GoTo exitsub
                End If
                sw.WriteLine(EndMarker)
            End If
            If emCheckReadWriteItem(EnumItem.MM_ShortCut) <> 0 Then
                sw.WriteLine(StartMarker)
                sw.WriteLine(emstrItemText(EnumItem.MM_ShortCut))
                If WritePackageShortCutKeys(sw) = False Then
                    GoTo exitsub
                End If
                sw.WriteLine(EndMarker)
            End If
            If emCheckReadWriteItem(EnumItem.MM_Layout) <> 0 Then
                sw.WriteLine(StartMarker)
                sw.WriteLine(emstrItemText(EnumItem.MM_Layout))
                If WritePackageLayout(sw) = False Then
                    GoTo exitsub
                End If
                sw.WriteLine(EndMarker)
            End If
            If emCheckReadWriteItem(EnumItem.MM_Cover) <> 0 Then
                sw.WriteLine(StartMarker)
                sw.WriteLine(emstrItemText(EnumItem.MM_Cover))
                If WritePackageCover(sw) = False Then
                    GoTo exitsub
                End If
                sw.WriteLine(EndMarker)
            End If
            If emCheckReadWriteItem(EnumItem.MM_RegWord) <> 0 Then
                sw.WriteLine(StartMarker)
                sw.WriteLine(emstrItemText(EnumItem.MM_RegWord))
                If WritePackageRegWord(sw) = False Then
                    GoTo exitsub
                End If
                sw.WriteLine(EndMarker)
            End If
            If emCheckReadWriteItem(EnumItem.MM_BKBoard) <> 0 Then
                sw.WriteLine(StartMarker)
                sw.WriteLine(emstrItemText(EnumItem.MM_BKBoard))
                If WritePackageBKBoard(sw) = False Then
                    GoTo exitsub
                End If
                sw.WriteLine(EndMarker)
            End If

            sw.Close()
            sw = Nothing
            Me.Cursor = Cursors.Default

            System.Windows.Forms.MessageBox.Show("設定値を保存しました。", "各種設定値の一括保存", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)

        Catch ex As Exception
            Me.Cursor = Cursors.Default
            System.Windows.Forms.MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning)
            GoTo exitsub
        End Try
        ' The success path has already closed the writer, so Exit Sub skips the cleanup label. The
        ' failure jumps and the Catch both reach exitsub, which closes the writer if it was
        ' opened.
        Exit Sub
exitsub:
        Me.Cursor = Cursors.Default
        If sw Is Nothing = False Then
            sw.Close()
            sw = Nothing
        End If
    End Sub

    '*****************************************************************
    '処理概要　：動作設定を読み込む
    '引き数    ：
    '戻り値    ：
    '備考      ：
    '*****************************************************************
    Private Function ReadPackageOption(ByVal VerName As String, ByVal sr As StreamReader) As Boolean
        'Form関連のクラスだから、 とりあえず、ここに置く
        'がこのクラスはForm関連だが、StremXXXをするクラス等と一緒に配置した方が良い
        'いつも、見つける時に苦労する
        'その時点で整理すれば良いが・・・・
        'クラスファイルに固有データを持つのも無理がある
        Dim OptionInfoWk As OptionInfo
        ' A snapshot of the current option globals is taken before reading, so that a failure
        ' while parsing or applying can put them all back.
        Dim OptionInfoWkRestore As New OptionInfo

        Call RestoreOption(OptionInfoWkRestore)
        'まず現在のデータを退避する

        Try
            ' Whatever ReadOptionFile places in OptionInfoWk is applied to the globals by
            ' SetOption, and only if reading raised no exception.
            Call ReadOptionFile(VerName, sr, OptionInfoWk)
            Call SetOption(OptionInfoWk)
            Return True
        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(ex.Message & vbCrLf & _
                                                 "設定値を元に戻します。", "フリー版フォトマスターII Pro", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning)
            ' SetOption may have applied part of the new values before it failed. Re-applying the
            ' snapshot returns every option to its state before the read.
            Call SetOption(OptionInfoWkRestore)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Applies an OptionInfo to the globals, including emJPEGProgressive and
    ''' emFlagExcelLineDuplicate, which set m_JPEGProgression and m_FlagExcelLineDuplicate.
    ''' </summary>
    Private Sub SetOption(ByVal tmpOptionInfo As OptionInfo)
        ' Copies each OptionInfo field into its global, and RestoreOption does the reverse copy.
        ' The two lists must stay identical field for field; otherwise an option would be missed
        ' on save, on load, or when a failed load rolls back.
        m_FlagBMP = tmpOptionInfo.emFlagBMP
        m_FlagJPEG = tmpOptionInfo.emFlagJPEG
        m_FlagGIF = tmpOptionInfo.emFlagGIF
        m_FlagPNG = tmpOptionInfo.emFlagPNG
        m_FlagTIFF = tmpOptionInfo.emFlagTIFF

        m_FlagShowFolder = tmpOptionInfo.emFlagShowFolder
        m_FlagLastLayoutType = tmpOptionInfo.emFlagLastLayoutType
        OrgLayoutType = tmpOptionInfo.emOrgLayoutType
        m_FlagLastAlbumMode = tmpOptionInfo.emFlagLastAlbumMode
        OrgFlagMode = tmpOptionInfo.emOrgFlagMode

        m_FlagUseCatalog = tmpOptionInfo.emFlagUseCatalog
        OrgSortMethodType = tmpOptionInfo.emOrgSortMethodType
        OrgFlagSortOrder = tmpOptionInfo.emOrgFlagSortOrder
        m_FlagBootCheckUpDate = tmpOptionInfo.emFlagBootCheckUpDate
        OrgThumbNailMode = tmpOptionInfo.emOrgThumbNailMode
        m_FlagLastThumbNailMode = tmpOptionInfo.emFlagLastThumbNailMode
        m_FlagSaveExif = tmpOptionInfo.emFlagSaveExif
        m_FlagSaveExifThumbnail = tmpOptionInfo.emFlagSaveExifThumbnail

        m_FlagPageSlideBarShow = tmpOptionInfo.emFlagPageSlideBarShow
        m_FlagDoExploreLikeSort = tmpOptionInfo.emFlagDoExploreLikeSort
        m_SubSampling = tmpOptionInfo.emSubSampling
        m_PicMovePos = tmpOptionInfo.emPicMovePos
        m_FlagUseExifPic = tmpOptionInfo.emFlagUseExifPic

        m_FlagLastThumbNailSize = tmpOptionInfo.emFlagLastThumbNailSize
        m_ExcelSaveAlphaBlendAdjust = tmpOptionInfo.emExcelSaveAlphaBlendAdjust
        m_PDFPrinterAlphaBlendAdjust = tmpOptionInfo.emPDFPrinterAlphaBlendAdjust
        m_PaperPrinterAlphaBlendAdjust = tmpOptionInfo.emPaperPrinterAlphaBlendAdjust
        m_FlagThumbNailAutoRotation = tmpOptionInfo.emFlagThumbNailAutoRotation

        m_ImageViewWheel = tmpOptionInfo.emImageViewWheel
        m_ImageViewCtrlWheel = tmpOptionInfo.emImageViewCtrlWheel
        m_ThumbNailWheel = tmpOptionInfo.emThumbNailWheel
        m_CommentInfoWheel = tmpOptionInfo.emCommentInfoWheel
        m_CommentInfoCtrlWheel = tmpOptionInfo.emCommentInfoCtrlWheel
        m_AlbumWheel = tmpOptionInfo.emAlbumWheel
        m_AlbumCtrlWheel = tmpOptionInfo.emAlbumCtrlWheel
        m_AlbumShiftWheel = tmpOptionInfo.emAlbumShiftWheel
        m_ThumbnailScrollRows = tmpOptionInfo.emThumbnailScrollRows
        m_FlagPicScaleWheelDirection = tmpOptionInfo.emFlagPicScaleWheelDirection
        m_FlagPageMoveWheelDirection = tmpOptionInfo.emFlagPageMoveWheelDirection

        m_SaveQuality = tmpOptionInfo.SaveQuality
        m_FlagPrintQualitySave = tmpOptionInfo.FlagPrintQualitySave
        m_FlagDeviceChange = tmpOptionInfo.FlagDeviceChange
        m_FlagExcelSaveAsJPEG = tmpOptionInfo.FlagExcelSaveAsJPEG
        m_ExcelManualCorrect = tmpOptionInfo.ExcelManualCorrect
        m_JPEGProgression = tmpOptionInfo.emJPEGProgressive
        m_FlagExcelLineDuplicate = tmpOptionInfo.emFlagExcelLineDuplicate
        m_FlagFileNameWithExtention = tmpOptionInfo.emFlagFileNameWithExtention
    End Sub
    ''' <summary>
    ''' Fills tmpOptionInfo from the current globals, whatever its name suggests. It is used both to
    ''' take the snapshot before loading and to gather the values for saving.
    ''' </summary>
    Private Sub RestoreOption(ByRef tmpOptionInfo As OptionInfo)
        tmpOptionInfo.emFlagBMP = m_FlagBMP
        tmpOptionInfo.emFlagJPEG = m_FlagJPEG
        tmpOptionInfo.emFlagGIF = m_FlagGIF
        tmpOptionInfo.emFlagPNG = m_FlagPNG
        tmpOptionInfo.emFlagTIFF = m_FlagTIFF

        tmpOptionInfo.emFlagShowFolder = m_FlagShowFolder
        tmpOptionInfo.emFlagLastLayoutType = m_FlagLastLayoutType
        tmpOptionInfo.emOrgLayoutType = OrgLayoutType
        tmpOptionInfo.emFlagLastAlbumMode = m_FlagLastAlbumMode
        tmpOptionInfo.emOrgFlagMode = OrgFlagMode

        tmpOptionInfo.emFlagUseCatalog = m_FlagUseCatalog
        tmpOptionInfo.emOrgSortMethodType = OrgSortMethodType
        tmpOptionInfo.emOrgFlagSortOrder = OrgFlagSortOrder
        tmpOptionInfo.emFlagBootCheckUpDate = m_FlagBootCheckUpDate
        tmpOptionInfo.emOrgThumbNailMode = OrgThumbNailMode
        tmpOptionInfo.emFlagLastThumbNailMode = m_FlagLastThumbNailMode
        tmpOptionInfo.emFlagSaveExif = m_FlagSaveExif
        tmpOptionInfo.emFlagSaveExifThumbnail = m_FlagSaveExifThumbnail

        tmpOptionInfo.emFlagPageSlideBarShow = m_FlagPageSlideBarShow
        tmpOptionInfo.emFlagDoExploreLikeSort = m_FlagDoExploreLikeSort
        tmpOptionInfo.emSubSampling = m_SubSampling
        tmpOptionInfo.emPicMovePos = m_PicMovePos
        tmpOptionInfo.emFlagUseExifPic = m_FlagUseExifPic

        tmpOptionInfo.emFlagLastThumbNailSize = m_FlagLastThumbNailSize
        tmpOptionInfo.emExcelSaveAlphaBlendAdjust = m_ExcelSaveAlphaBlendAdjust
        tmpOptionInfo.emPDFPrinterAlphaBlendAdjust = m_PDFPrinterAlphaBlendAdjust
        tmpOptionInfo.emPaperPrinterAlphaBlendAdjust = m_PaperPrinterAlphaBlendAdjust
        tmpOptionInfo.emFlagThumbNailAutoRotation = m_FlagThumbNailAutoRotation

        tmpOptionInfo.emImageViewWheel = m_ImageViewWheel
        tmpOptionInfo.emImageViewCtrlWheel = m_ImageViewCtrlWheel
        tmpOptionInfo.emThumbNailWheel = m_ThumbNailWheel
        tmpOptionInfo.emCommentInfoWheel = m_CommentInfoWheel
        tmpOptionInfo.emCommentInfoCtrlWheel = m_CommentInfoCtrlWheel
        tmpOptionInfo.emAlbumWheel = m_AlbumWheel
        tmpOptionInfo.emAlbumCtrlWheel = m_AlbumCtrlWheel
        tmpOptionInfo.emAlbumShiftWheel = m_AlbumShiftWheel
        tmpOptionInfo.emThumbnailScrollRows = m_ThumbnailScrollRows
        tmpOptionInfo.emFlagPicScaleWheelDirection = m_FlagPicScaleWheelDirection
        tmpOptionInfo.emFlagPageMoveWheelDirection = m_FlagPageMoveWheelDirection

        tmpOptionInfo.SaveQuality = m_SaveQuality
        tmpOptionInfo.FlagPrintQualitySave = m_FlagPrintQualitySave
        tmpOptionInfo.FlagDeviceChange = m_FlagDeviceChange
        tmpOptionInfo.FlagExcelSaveAsJPEG = m_FlagExcelSaveAsJPEG
        tmpOptionInfo.ExcelManualCorrect = m_ExcelManualCorrect
        tmpOptionInfo.emJPEGProgressive = m_JPEGProgression
        tmpOptionInfo.emFlagExcelLineDuplicate = m_FlagExcelLineDuplicate
        tmpOptionInfo.emFlagFileNameWithExtention = m_FlagFileNameWithExtention
    End Sub
    Private Function WritePackageOption(ByVal sw As StreamWriter) As Boolean
        ' A fresh OptionInfo is built from the live globals, and WriteOptionFile writes it after
        ' the group name line.
        Dim OptionInfoWk As New OptionInfo
        Try
            Call RestoreOption(OptionInfoWk)
            Call WriteOptionFile(sw, OptionInfoWk)
            Return True
        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", _
                                                 System.Windows.Forms.MessageBoxButtons.OK, _
                                                 System.Windows.Forms.MessageBoxIcon.Warning)
            Return False
        End Try
    End Function
    Private Function ReadPackageShortCutKeys(ByVal VerName As String, ByVal sr As StreamReader) As Boolean
        ' Reads into a work array with the same bounds as the live key table, so the live keys
        ' change only when ReadShortCutKeys reports success. With upper bounds 3 and 1, for
        ' example, a 4-by-2 array is read and then copied.
        Dim UB0 As Integer = GetUbound(mShortCutKey.m_ShortCutKeysArray, 0)
        Dim UB1 As Integer = GetUbound(mShortCutKey.m_ShortCutKeysArray, 1)
        Dim ShortCutKeysArrayWk(,) As System.Windows.Forms.Keys
        Dim ii As Integer
        Dim jj As Integer
        Try
            ReDim ShortCutKeysArrayWk(UB0, UB1)
            If ReadShortCutKeys(VerName, sr, ShortCutKeysArrayWk, UB0, UB1) Then
                For ii = 0 To UB0
                    For jj = 0 To UB1
                        mShortCutKey.m_ShortCutKeysArray(ii, jj) = ShortCutKeysArrayWk(ii, jj)
                    Next
                Next
                ' The keys are applied to the commands only after the whole table has been copied.
                Call mShortCutKey.SetShortCutKeysToCommand(mShortCutKey.m_ShortCutKeysArray)

                Return True
            End If
        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Each Write helper shows its own error and returns False, and WritePackageSettingFile stops
    ''' writing on that result.
    ''' </summary>
    Private Function WritePackageShortCutKeys(ByVal sw As StreamWriter) As Boolean
        Try
            Call WriteShortCutKeys(sw, mShortCutKey.m_ShortCutKeysArray)
            Return True
        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning)
            Return False
        End Try
    End Function
    '*****************************************************************
    '処理概要　：レイアウト設定を読み込む
    '引き数    ：
    '戻り値    ：
    'Memo      ：
    '*****************************************************************
    Private Function ReadPackageLayout(ByVal VerName As String, ByVal sr As StreamReader) As Boolean
        Try
            ' Called with the old size globals before ReadLayout. SetLayoutPublicVar clears those
            ' same globals once the layout has been applied.
            Call SetPicMamezuSize(m_OldsPictureSize, m_OldsMamezuSize, m_FlagPaperSize)

            Call ReadLayout(VerName, sr, True)
            ' The four flags follow the layout, one line each, in the order WritePackageLayout
            ' writes them, and each line is converted implicitly to the flag's type. Changing the
            ' order on one side breaks the other.
            m_FlagPicAutoRotation = sr.ReadLine()        '画像自動回転
            m_FlagCommentAlign = sr.ReadLine()           'コメント自動回転
            m_FlagTCAlternated = sr.ReadLine()           '縦位置横位置交互

            m_FlagShowNumber = sr.ReadLine()             '番号表示

            Call SetLayoutPublicVar()
            Return True
        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(ex.Message & vbCrLf & _
                                                "既定のレイアウトに戻します。", "フリー版フォトマスターII Pro", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning)

            ' On failure, the built-in RayoutSettings resource is written out as
            ' RayoutSettingsResource.ini in the settings folder and loaded from there, so the
            ' layout falls back to the bundled defaults.
            Dim strPreFilePath As String = GetSettingFileFolderPath() & m_strPathSeparatorChar
            Dim FileRayoutSettingName As String = strPreFilePath & "RayoutSettingsResource.ini"
            Dim RayoutSettingsResourceData As String = My.Resources.RayoutSettings

            File.WriteAllText(FileRayoutSettingName, RayoutSettingsResourceData, GetPhotomasEncoding(FileRayoutSettingName, EnumFileReadOrSave.MM_FileRead))
            Call cDrawPicture.ReadResorceLayoutSettingData(FileRayoutSettingName, True, False)
            Call SetLayoutPublicVar()

            Return False
        End Try
    End Function
    Private Sub SetLayoutPublicVar()
        ' The selected tab, picture sheet and paper indices pick one entry in tmStyle, whose
        ' settings are copied into the display and numbering globals.
        Dim i1 As Integer = m_SelectedTabNum
        Dim i2 As Integer = m_SelectedPicSheetNum
        Dim i3 As Integer = m_FlagSelectedPaper

        m_FlagYohakuShow = tmStyle(i1, i2, i3).tmYohakuShow
        m_FlagKeisenShow = tmStyle(i1, i2, i3).tmKeisenShow
        m_FlagCommentKeisenDraw = m_FlagKeisenShow
        mPicNum.m_TitleShowOneSelect = CType(tmStyle(i1, i2, i3).tmTitleShowSelect, mPicNum.EnumShowSelect)
        mPicNum.m_CommentShowMultiSelect = tmStyle(i1, i2, i3).tmCommentShowSelect
        mPicNum.m_FileExtention = tmStyle(i1, i2, i3).tmFileExtention
        mPicNum.m_PictureDateFormat = tmStyle(i1, i2, i3).tmPictureDateFormat
        mPicNum.m_FlagDatePrefix = tmStyle(i1, i2, i3).tmFlagDatePrefix
        mPicNum.m_strDatePrefix = tmStyle(i1, i2, i3).tmstrDatePrefix
        mPicNum.m_strPicNumFormatLeft = tmStyle(i1, i2, i3).tmstrPicNumFormatLeft
        mPicNum.m_strPicNumFormatRight = tmStyle(i1, i2, i3).tmstrPicNumFormatRight
        mPicNum.m_PicStartNum = tmStyle(i1, i2, i3).tmPicStartNum
        mPicNum.m_PicNumFormat = tmStyle(i1, i2, i3).tmPicNumFormat

        ' Number placement and font are chosen by the paper index alone.
        Dim PaperNum As Integer = m_FlagSelectedPaper
        m_FlagTBSelect = tmNumberInfomation(PaperNum).tmFlagTBSelect
        m_FlagPosition = tmNumberInfomation(PaperNum).tmFlagPosition
        m_TBSpace = tmNumberInfomation(PaperNum).tmTBSpace
        m_LRSpace = tmNumberInfomation(PaperNum).tmLRSpace
        m_NumFontName = tmNumberInfomation(PaperNum).tmNumFontName
        m_NumFontSize = tmNumberInfomation(PaperNum).tmNumFontSize

        ' LayoutStyle is one-based while m_SelectedTabNum is zero-based, so tab 0 gives style 1.
        ' Page 0, by contrast, stores the zero-based tab.
        LayoutStyle = m_SelectedTabNum + 1
        Dim PageNum As Integer = 0
        tmPageInfo(PageNum).tmLayoutStyle = m_SelectedTabNum
        tmPageInfo(PageNum).tmSelectedPicSheetNum = m_SelectedPicSheetNum
        tmPageInfo(PageNum).tmFlagSelectedPaper = m_FlagSelectedPaper

        ' The page attributes are updated from the new selection before the size globals are
        ' cleared below.
        Call cAlbum1.SetPageAttributeByLayoutChange(m_SelectedTabNum, m_SelectedPicSheetNum, m_FlagSelectedPaper, m_FlagPaperSize)

        m_sPictureSize = Nothing
        m_sMamezuSize = Nothing
        m_OldsPictureSize = Nothing
        m_OldsMamezuSize = Nothing
    End Sub
    Private Function WritePackageLayout(ByVal sw As StreamWriter) As Boolean
        Try
            ' The layout name is looked up with the same tab, sheet and paper indices that
            ' SetLayoutPublicVar uses on reading.
            Dim LayoutNameKeep As String = tmLayoutName( _
            m_SelectedTabNum, m_SelectedPicSheetNum, m_FlagSelectedPaper)
            Call WriteLayout(sw, LayoutNameKeep, m_FlagTYArray, m_FlagPaperSize, m_TYFlag, m_FlagSelectedPaper, m_SelectedPicSheetNum, m_SelectedTabNum)
            ' Written as text with ToString, one line each, in the order ReadPackageLayout reads
            ' them back.
            sw.WriteLine(m_FlagPicAutoRotation.ToString)        '画像自動回転
            sw.WriteLine(m_FlagCommentAlign.ToString)           'コメント自動回転
            sw.WriteLine(m_FlagTCAlternated.ToString)           '縦位置横位置交互
            sw.WriteLine(m_FlagShowNumber.ToString)             '番号表示
            Return True
        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning)
            Return False
        End Try
    End Function
    '*****************************************************************
    '処理概要　：表紙設定を読み込む
    '引き数    ：
    '戻り値    ：
    'Memo      ：
    '*****************************************************************
    Private Function ReadPackageCover(ByVal VerName As String, ByVal k As Integer) As Boolean
        Dim ii As Integer

        Try
            ' ReadCover receives only the version and k. The block's lines were placed in
            ' cDrawPicture.m_strData just before this call.
            Call ReadCover(VerName, k)
            Return True
        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(ex.Message & vbCrLf & _
                                                 "既定値に戻します。", "フリー版フォトマスターII Pro", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning)
            ' A failed read resets the cover to its initial format instead of leaving a partly
            ' read one.
            Call CoverFormatInitialSetting()
            Return False
        End Try
    End Function
    Private Function WritePackageCover(ByVal sw As StreamWriter) As Boolean
        Dim tmpCoverInfo As New CoverInfo

        Try
            ' The live cover globals are gathered into tmpCoverInfo first and then written as one
            ' record.
            Call SetCoverInfo(tmpCoverInfo)
            Call WriteCover(sw, tmpCoverInfo)
            Return True
        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning)
            Return False
        End Try
    End Function
    '*****************************************************************
    '　処理名　：単語登録リストを読み込む
    '　備　考　：GetRegWordとの違いは、現行のRegWordArrayの内容を読み込む処理ではなく、
    '　　　　　：設定ファイルを読み込みに行き、それをRegWordArrayに戻す処理だ点が違う。
    '　　　　　：またこの処理中でのmFileSave.m_RegWordFilePathの変更処理はない
    '*****************************************************************
    Private Function ReadPackageRegWord(ByVal VerName As String, ByVal k As Integer) As Boolean
        Dim ii As Integer
        Dim jj As Integer
        Dim RegWordArrayWk(,) As String
        Dim m_RegWordGroupNameWk() As String
        Dim m_FlagGroupListShowWk() As Boolean

        Try
            ' The work arrays take the live arrays' bounds, except the first dimension of the word
            ' table, which is fixed at 20.
            ReDim RegWordArrayWk(20, GetUbound(RegWordArray, 1))
            ReDim m_RegWordGroupNameWk(GetUbound(m_RegWordGroupName, 0))
            ReDim m_FlagGroupListShowWk(GetUbound(m_FlagGroupListShow, 0))
            ' Everything is read into the work arrays first; the live arrays are touched only
            ' after ReadRegWord returns.
            Call ReadRegWord(VerName, k, RegWordArrayWk, m_RegWordGroupNameWk, m_FlagGroupListShowWk)

            'この段階で各エラーが発生する可能性あり
            For jj = 0 To GetUbound(RegWordArray, 1)
                ' Copying starts at index 1 of the first dimension, so row 0 of RegWordArray keeps
                ' its current contents. If the live first dimension goes past 20, indexing the
                ' work array fails and the Catch resets all word data to defaults.
                For ii = 1 To GetUbound(RegWordArray, 0)
                    RegWordArray(ii, jj) = RegWordArrayWk(ii, jj)
                Next
            Next
            For ii = 0 To GetUbound(m_RegWordGroupNameWk, 0)
                m_RegWordGroupName(ii) = m_RegWordGroupNameWk(ii)
            Next
            For ii = 0 To GetUbound(m_FlagGroupListShowWk, 0)
                m_FlagGroupListShow(ii) = m_FlagGroupListShowWk(ii)
            Next
            Return True
        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(ex.Message & vbCrLf & _
                                                 "既定値に戻します。", "フリー版フォトマスターII Pro", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning)
            ' The defaults replace everything, including any rows copied before the exception.
            Call RegWordInitialSetting(RegWordArray, m_RegWordGroupName, m_FlagGroupListShow)
            Return False
        End Try
    End Function
    Private Function WritePackageRegWord(ByVal sw As StreamWriter) As Boolean
        Try
            Call WriteRegWord(sw, RegWordArray, m_RegWordGroupName, m_FlagGroupListShow)
            Return True
        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning)
            Return False
        End Try
    End Function
    '*****************************************************************
    '　処理名　：電子黒板スタイルの設定を読み込む
    '　備　考　：
    '　　　　　：
    '*****************************************************************
    Private Function ReadPackageBKBoard(ByVal VerName As String, ByVal k As Integer) As Boolean
        Dim ii As Integer

        Try
            ' This reader writes straight into the live blackboard globals, unlike the buffered
            ' readers above. On failure they are reset with SetRegularBKBoardStyleInfo rather than
            ' restored from a snapshot.
            Call mSettingFileReadAndWrite.ReadBKBoardStyle(VerName, m_BKBoardStyleIndex, m_BKBoardStyleInfo, m_RowItemList, k)
            Return True
        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(ex.Message & vbCrLf & _
                                                "初期値に戻します。", "フリー版フォトマスターII Pro", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning)
            Call mBKBoard.SetRegularBKBoardStyleInfo(m_BKBoardStyleInfo, m_BKBoardStyleIndex, m_RowItemList)
            Return False
        End Try
    End Function
    Private Function WritePackageBKBoard(ByVal sw As StreamWriter) As Boolean
        Try
            Call mSettingFileReadAndWrite.WriteBKBoardStyle(sw, m_BKBoardStyleIndex, m_BKBoardStyleInfo, m_RowItemList)
            Return True
        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Copies the live cover globals into tmpCoverInfo. The check, item-index and contents arrays
    ''' are fixed at ten elements (0 to 9), while the candidate lists take the live arrays' sizes. A
    ''' live check, item-index or contents array longer than ten raises an index error, which
    ''' WritePackageCover reports as a failed write.
    ''' </summary>
    Private Sub SetCoverInfo(ByRef tmpCoverInfo As CoverInfo)
        ReDim tmpCoverInfo.FlagCoverShowCheck(9)
        ReDim tmpCoverInfo.CoverItemIndex(9)
        ReDim tmpCoverInfo.CoverContents(9)

        ReDim tmpCoverInfo.emCoverTitleCandidates(GetUbound(CoverTitleCandidates, 0))
        ReDim tmpCoverInfo.emCoverItemCandidates(GetUbound(CoverItemCandidates, 0))
        tmpCoverInfo.CoverTitleIndex = CoverTitleIndex
        Dim ii As Integer
        For ii = 0 To GetUbound(FlagCoverShowCheck, 0)
            tmpCoverInfo.FlagCoverShowCheck(ii) = FlagCoverShowCheck(ii)
        Next

        For ii = 0 To GetUbound(CoverTitleCandidates, 0)
            tmpCoverInfo.emCoverTitleCandidates(ii) = CoverTitleCandidates(ii)
        Next
        For ii = 0 To GetUbound(CoverItemCandidates, 0)
            tmpCoverInfo.emCoverItemCandidates(ii) = CoverItemCandidates(ii)
        Next

        For ii = 0 To GetUbound(CoverItemIndex, 0)
            tmpCoverInfo.CoverItemIndex(ii) = CoverItemIndex(ii)
        Next
        For ii = 0 To GetUbound(CoverContents, 0)
            tmpCoverInfo.CoverContents(ii) = CoverContents(ii)
        Next

        tmpCoverInfo.OuterlineIndex = CoverOuterLineIndex
        tmpCoverInfo.OuterlineBoldIndex = CoverOuterLineBoldIndex
        tmpCoverInfo.TitleFontNameIndex = CoverTitleFontNameIndex
        tmpCoverInfo.TitleFontSizeIndex = CoverTitleFontSizeIndex
        tmpCoverInfo.TitleFontBoldIndex = CoverTitleFontBoldIndex
        tmpCoverInfo.TitleUnderlineIndex = CoverTitleUnderLineIndex
        tmpCoverInfo.ItemFontNameIndex = CoverItemFontNameIndex
        tmpCoverInfo.ItemFontSizeIndex = CoverItemFontSizeIndex
        tmpCoverInfo.ItemFontBoldIndex = CoverItemFontBoldIndex
        tmpCoverInfo.ItemAlignIndex = CoverItemAlignIndex
        tmpCoverInfo.ItemWidthIndex = CoverItemWidthIndex
        tmpCoverInfo.ItemUnderlineIndex = CoverItemUnderLineIndex
        tmpCoverInfo.ContentsFontNameIndex = CoverContentsFontNameIndex
        tmpCoverInfo.ContentsFontSizeIndex = CoverContentsFontSizeIndex
        tmpCoverInfo.ContentsFontBoldIndex = CoverContentsFontBoldIndex
        tmpCoverInfo.ContentsAlignIndex = CoverContentsAlignIndex
        tmpCoverInfo.ContentsWidthIndex = CoverContentsWidthIndex
        tmpCoverInfo.ContentsUnderlineIndex = CoverContentsUnderLineIndex

    End Sub

    ''' <summary>
    ''' Runs once the form is first displayed. It repaints, puts focus on the main button, and after
    ''' everything run during loading clears and disables the layout box once more.
    ''' </summary>
    Private Sub frmSettingFileReadWrite_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Me.Refresh()
        Me.btnReadWrite.Select()

        Me.CheckLayout.Enabled = False
        Me.CheckLayout.Checked = False
    End Sub
End Class
End Namespace

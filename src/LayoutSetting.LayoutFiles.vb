' Loads, saves and resets layout settings for the layout form, then copies the loaded em* values
' back into its controls. ReadLayoutSettigFile picks a reader by the file's version string. On any
' failure it writes the embedded RayoutSettings resource to RayoutSettingsResource.ini and loads
' that instead. The load and restore-default buttons call it, while register and save call
' StreamWriteLayoutSettingFile with the current em* selection. After a load, SetLayoutSetting or
' the matching block in 読込_Click updates the controls, wrapping programmatic changes in
' FlagOption, FlagCombo and FlagTab, and FlagfrmShown holds back redraws until the form is first
' shown.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.IO


Namespace FreePhotomasterPro.NET
Partial Public Class LayoutSetting

    Inherits System.Windows.Forms.Form

    ' レイアウト設定変更イベント用変数定義
    ' テンプレート一覧のシート選択で使用
    ' フォームから取得されるレイアウト設定情報

    ''' <summary>
    ''' Returns 1 when layout values were loaded from the file, or 2 when the built-in resource was
    ''' loaded after a read error. Returns 0 only when the file's version string falls in none of the known
    ''' ranges, and then nothing is loaded.
    ''' </summary>
    Private Function ReadLayoutSettigFile(ByVal strFilePath As String) As Integer

        Dim iFileNo As Integer
        Dim strReadFileVersion As String = Nothing ' ファイルバージョン読込用

        Try
            ' An empty version string from GetSettingFileVersion is treated like any other read
            ' failure and goes to the defaults fallback before anything is preset.
            strReadFileVersion = GetSettingFileVersion(strFilePath, 1)
            If strReadFileVersion = String.Empty Then GoTo READ_ERROR
            ' 設定項目を事前にセットしておく
            PresetLayoutSettingItem()
            ' PresetLayoutSettingItem has already run, so the stream reader and the file-number
            ' readers both start from the same preset state. This range is tested first. The
            ' stream reader takes only the path, so on success it jumps to SUCCEED_STREAM_READ and
            ' skips FileClose, as no file number was opened.
            If IsVersionNameOver(strReadFileVersion, "ProVer3.01.04", String.Empty) Then
                If StreamReadLayoutSettingFile(strFilePath, True, False) Then
                    GoTo SUCCEED_STREAM_READ
                Else
                    GoTo READ_ERROR
                End If
            End If

            ' From here the file-number API is used. Every path after FileOpen closes iFileNo: at
            ' SUCCEED_READ, before each GoTo READ_ERROR, before Return 0, or in the Catch.
            iFileNo = FreeFile()
            FileOpen(iFileNo, strFilePath, OpenMode.Input)

            ' ファイルバージョン読込し
            Input(iFileNo, strReadFileVersion)

            ' Each branch hands the open file, positioned after the version field that Input just
            ' consumed, to the reader for its range, along with the version string and False. True
            ' goes to SUCCEED_READ; False closes the file and falls back to the defaults.
            If IsVersionNameOver(strReadFileVersion, "Ver1.01", "Ver1.02") Then
                If FirstReadLayoutSettingInitialFile(iFileNo, strReadFileVersion, False) Then GoTo SUCCEED_READ
                FileClose(iFileNo) : GoTo READ_ERROR
            ElseIf IsVersionNameOver(strReadFileVersion, "Ver1.10", "Ver1.10") Then
                If SecondReadLayoutSettingInitialFile(iFileNo, strReadFileVersion, False) Then GoTo SUCCEED_READ
                FileClose(iFileNo) : GoTo READ_ERROR
            ElseIf IsVersionNameOver(strReadFileVersion, "Ver1.20", "ProVer1.07") Then
                If ThirdReadLayoutSettingInitialFile(iFileNo, strReadFileVersion, False) Then GoTo SUCCEED_READ
                FileClose(iFileNo) : GoTo READ_ERROR
            ElseIf IsVersionNameOver(strReadFileVersion, "ProVer1.10", "ProVer2.03.16") Then
                If FifthReadLayoutSettingInitialFile(iFileNo, strReadFileVersion, False) Then GoTo SUCCEED_READ
                FileClose(iFileNo) : GoTo READ_ERROR
            ElseIf IsVersionNameOver(strReadFileVersion, "ProVer2.03.17", String.Empty) Then
                If SixthReadLayoutSettingInitialFile(iFileNo, strReadFileVersion, False) Then GoTo SUCCEED_READ
                FileClose(iFileNo) : GoTo READ_ERROR
            End If

            ' Reached only when no range matched. Nothing is read, but PresetLayoutSettingItem has
            ' already run, and the caller gets 0.
            FileClose(iFileNo)
            MessageBox.Show( _
                "このファイルは、読込みできません。", _
                "ファイル読込", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return 0

SUCCEED_READ:

            ' Only the file-number path closes here; the stream path enters at the next label.
            FileClose(iFileNo)
SUCCEED_STREAM_READ:
            ' 成功終了
            Return 1

        Catch ex As Exception

            ' Exceptions from the version check, FileOpen or the readers all lead to the defaults
            ' fallback rather than to the caller.
            FileClose(iFileNo)
            GoTo READ_ERROR
        End Try

' Every failure ends here. The embedded resource overwrites RayoutSettingsResource.ini in the
' settings folder and is loaded from there. Returning 2 lets callers carry on and tell that the
' defaults were loaded.
READ_ERROR:
        ' 強制的に既定値に変更する。
        MessageBox.Show("ファイルが読み込みできませんので、既定値を設定します。", _
                "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        ' These steps lie outside the Try, so an exception while writing or reading
        ' RayoutSettingsResource.ini reaches the caller. Both button handlers that call this
        ' method catch it.
        Dim DEFAULT_layoutsettingfolder As String = GetSettingFileFolderPath() + m_strPathSeparatorChar
        Dim DEFAULT_layoutsettingfile As String = DEFAULT_layoutsettingfolder + "RayoutSettingsResource.ini"
        Dim ResFileData1 As String = My.Resources.RayoutSettings
        File.WriteAllText(DEFAULT_layoutsettingfile, ResFileData1, GetPhotomasEncoding(DEFAULT_layoutsettingfile, cAlbum1.EnumFileReadOrSave.MM_FileSave))
        ReadResorceLayoutSettingData(DEFAULT_layoutsettingfile, True, False)
        Return 2

    End Function

    ''' <summary>
    ''' Re-reads RayoutSettings.ini, the file 登録_Click writes, and redisplays it. If the file is
    ''' missing, a message is shown and nothing changes.
    ''' </summary>
    Private Sub 既定に戻す_Click(ByVal sender As Object, ByVal e As EventArgs) Handles 既定に戻す.Click
        Try
            Dim DEFAULT_layoutsettingfolder As String
            Dim DEFAULT_layoutsettingfile As String

            Dim termstr As String = "現在のレイアウト設定を既定値に戻します。よろしいですか。"

            Dim iDRet As DialogResult = MessageBox.Show(termstr, "レイアウト設定", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
            If iDRet = DialogResult.No Then Exit Sub

            DEFAULT_layoutsettingfolder = GetSettingFileFolderPath() + m_strPathSeparatorChar
            DEFAULT_layoutsettingfile = DEFAULT_layoutsettingfolder + "RayoutSettings.ini"
            If File.Exists(DEFAULT_layoutsettingfile) Then
                ' The Integer result is stored in a DialogResult variable, which Option Strict Off
                ' allows.
                iDRet = ReadLayoutSettigFile(DEFAULT_layoutsettingfile)
                ' ReadLayoutSettigFile returns 0 only for an unknown version, and
                ' DialogResult.None is also 0. So this exits only in that case. After the defaults
                ' fallback the result is 2 and the steps below still run.
                If iDRet = DialogResult.None Then
                    Exit Sub
                End If
                ' Runs only after a result of 1 or 2, and before SetLayoutSetting copies the em*
                ' values into the controls.
                ReadAndSetInitialInfo()
                SetLayoutSetting()
                MessageBox.Show("既定値に戻しました。", _
                        "レイアウト設定", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                MessageBox.Show("既定ファイルがありません。", _
                        "レイアウト設定", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If    ' 既定ファイル判定終了

        Catch ex As Exception

            ' Any exception ends here as a message, including one from the defaults fallback
            ' inside ReadLayoutSettigFile.
            MessageBox.Show( _
                    ex.Message, _
                    "レイアウト設定", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the current em* values into the form's controls and m_ fields after a load.
    ''' 既定に戻す_Click and btnInitialize_Click call it, and 読込_Click repeats the same steps inline,
    ''' except for the label text, the LabelPic color and the ComboPaper range check.
    ''' </summary>
    Private Sub SetLayoutSetting()

        ' emTYFlag 0 clears psOptWH(2) and any other value sets it; OptWH follows only in album
        ' mode. ShowPaperKind below gets 2 * emFlagPaperSize + emTYFlag, so paper size 3 with
        ' emTYFlag 1 gives 7. With emTYFlag 0 or 1, each paper size owns two adjacent indices.
        If emTYFlag = 0 Then  ' 横
            psOptWH(2) = False
            If m_FlagMode = AlbumModeSelection.AlbumMode Then OptWH = False
        Else
            psOptWH(2) = True
            If m_FlagMode = AlbumModeSelection.AlbumMode Then OptWH = True
        End If
        ' 設定用典型的紙サイズ判定用関数
        ' 判定結果に応じた設定をする
        ShowPaperKind(2 * emFlagPaperSize + emTYFlag)
        ' 余白設定を表示する
        ShowYohaku()

        ' シート番号設定値を取得する
        Dim i As Integer = emFlagSelectedPaper
        ' Page-number settings are kept per paper entry, and emFlagSelectedPaper picks the entry
        ' whose values replace the m_ fields.
        m_FlagShowNumber = tmNumberInfomation(i).tmFlagShowNumber
        m_FlagTBSelect = tmNumberInfomation(i).tmFlagTBSelect ' 上・下のどちらに隙間を設定したかを表す
        m_FlagPosition = tmNumberInfomation(i).tmFlagPosition
        m_TBSpace = tmNumberInfomation(i).tmTBSpace
        m_LRSpace = tmNumberInfomation(i).tmLRSpace
        m_NumFontName = tmNumberInfomation(i).tmNumFontName
        m_NumFontSize = tmNumberInfomation(i).tmNumFontSize

        If m_FlagShowNumber = True Then
            CheckPageNumber.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            CheckPageNumber.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        ' レイアウト設定ファイル名に既定レイアウトを表示する
        LabelFileName.Text = "既定レイアウト"
        ' Here the label and LayoutFileName show the default-layout name even when the values came
        ' from RayoutSettings.ini rather than the resource.
        LayoutFileName = "既定レイアウト"

        ' レイアウト設定変更イベント用変数設定
        FlagOption = True
        ' FlagOption and FlagCombo are True only while ComboPaper and OptTY are changed from code,
        ' and are reset straight after, so their change handlers can tell these changes from user
        ' input.
        FlagCombo = True

        '-------------------------------------------
        ' コンボボックスのインデックスを設定する
        If emFlagPaperSize <= ComboPaper.Items.Count - 1 Then
            ' An index past the last item leaves the current selection. With 5 items,
            ' emFlagPaperSize 0 to 4 is applied and 5 is skipped.
            ComboPaper.SelectedIndex = emFlagPaperSize
        End If
        OptTY(emTYFlag).Checked = True

        ' レイアウト設定変更イベント用変数設定
        FlagCombo = False
        FlagOption = False

        ' ラベルの背景色BackColorを設定する
        LabelPic.BackColor = ToColor(RGB(185, 185, 255))
        ' タブクリックに関するイベント変数クリア
        TabIndicate = emSelectedTabNum

        ' FlagTab is held True only while SelectedIndex is set from code. TabIndicate, set just
        ' before, is what 余白設定_Click uses to pick the sheet to redraw.
        FlagTab = True
        ' 可視タブページ選択のために設定する。
        SSTab1.SelectedIndex = emSelectedTabNum
        FlagTab = False

        ' レイアウト設定タブに写真シート設定画面を表示する
        PicSheetDraw(emSelectedTabNum, emSelectedPicSheetNum)

        ' 初期状態から変更有
        SetAlbumDirty()
    End Sub

    ''' <summary>
    ''' Writes the current layout to RayoutSettings.ini in the settings folder, the file 既定に戻す_Click
    ''' later reads back. The folder is created if it is missing.
    ''' </summary>
    Private Sub 登録_Click(ByVal sender As Object, ByVal e As EventArgs) Handles 登録.Click

        Dim DEFAULT_layoutsettingfolder As String
        Dim DEFAULT_layoutsettingfile As String

        Dim countfilename As String
        Dim termstr As String
        Dim iDRet As DialogResult

        Dim errstr As String = String.Empty   ' エラー処理時の表示文字列用

        termstr = "現在のレイアウト設定を既定値として登録します。よろしいですか。"
        iDRet = MessageBox.Show(termstr, "レイアウト設定", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
        If iDRet = DialogResult.No Then Exit Sub

        ' DoEvents lets pending messages run before the file is written, such as the repaint after
        ' the confirmation box closes.
        Application.DoEvents()
        Try
            DEFAULT_layoutsettingfolder = GetSettingFileFolderPath()
            If Not DirectoryExists(DEFAULT_layoutsettingfolder) Then My.Computer.FileSystem.CreateDirectory(DEFAULT_layoutsettingfolder)
            ' The separator is appended only after the existence check, so DirectoryExists and
            ' CreateDirectory get the folder path without a trailing separator.
            DEFAULT_layoutsettingfolder = DEFAULT_layoutsettingfolder + m_strPathSeparatorChar
            DEFAULT_layoutsettingfile = DEFAULT_layoutsettingfolder + "RayoutSettings.ini"
            ' The layout name stored with the file is looked up by the selected tab, picture sheet
            ' and paper entry.
            countfilename = tmLayoutName(emSelectedTabNum, emSelectedPicSheetNum, emFlagSelectedPaper)

            ' A False result and an exception both end at ERROR_PROC_SKIP1, but only the exception
            ' path sets errstr. The label is updated only on success.
            If Not StreamWriteLayoutSettingFile(DEFAULT_layoutsettingfile, countfilename, emFlagTYArray, emFlagPaperSize, emTYFlag, emFlagSelectedPaper, emSelectedPicSheetNum, emSelectedTabNum) Then GoTo ERROR_PROC_SKIP1
            ' ファイル名をラベルに表示する
            LabelFileName.Text = "既定レイアウト"
            LayoutFileName = "既定レイアウト"
        Catch ex As Exception
            errstr = ex.Message
            GoTo ERROR_PROC_SKIP1
        End Try
        ' 成功終了
        GoTo NORMAL_END
ERROR_PROC_SKIP1:
        MessageBox.Show( _
                errstr, _
                "既定値登録エラー", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
NORMAL_END:
    End Sub

    ''' <summary>
    ''' Lets the user pick an .rsd file, loads it through ReadLayoutSettigFile and redisplays the
    ''' result with the same steps as SetLayoutSetting.
    ''' </summary>
    Private Sub 読込_Click(ByVal sender As Object, ByVal e As EventArgs) Handles 読込.Click

        Dim strFname As String
        Dim Ret As Integer

        Try
            ' ファイルのパスと ファイル名を変数にセット --------------------------------------
            Dim dlg As New OpenFileDialog
            With dlg
                ' The dialog opens at the folder and name remembered from the last load or save,
                ' which the code below updates.
                .InitialDirectory = m_LayoutSettingFolderPath
                .FileName = m_LayoutSettingFileName
                .Filter = "rsdファイル(*.rsd)|*.rsd|すべてのファイル(*.*)|*.*"
                .FilterIndex = 1
                .Title = "レイアウト設定読み込み"
                .CheckFileExists = True
                .CheckPathExists = True
                .RestoreDirectory = True

                .DefaultExt = ".rsd"
            End With
            If dlg.ShowDialog() = DialogResult.OK Then
                strFname = dlg.FileName
                dlg.Dispose()
            Else
                dlg.Dispose()
                Exit Sub
            End If
            Application.DoEvents()

            Dim Extstr As String = GetKAKUTYOSI(strFname)
            ' Only a result equal to ".RSD" goes on to load. Anything else, including files picked
            ' under the all-files filter, gets the wrong-type message below.
            If Extstr = ".RSD" Then
                ' The remembered folder and name change before reading, so they point at this file
                ' even if the read falls back to defaults.
                m_LayoutSettingFolderPath = GetParentFolderPath(strFname)
                m_LayoutSettingFileName = Path.GetFileName(strFname)

                ' Ret is 2 when the file was unreadable and the defaults were loaded. In that
                ' case the label below shows the default layout name.
                Ret = ReadLayoutSettigFile(strFname)
                ' 0 means an unrecognised version. ReadLayoutSettigFile has already shown its
                ' message, and the controls are left untouched.
                If Ret = 0 Then Exit Sub
                ' ファイル名をラベルに表示する
                If Ret = 2 Then
                    LabelFileName.Text = "既定レイアウト"
                    LayoutFileName = "既定レイアウト"
                Else
                    LabelFileName.Text = m_LayoutSettingFileName
                    LayoutFileName = m_LayoutSettingFileName
                End If

                ' レイアウト設定変更イベント用変数設定
                FlagOption = True
                ' This is the same programmatic-change guard as in SetLayoutSetting, but here
                ' ComboPaper.SelectedIndex is set without the item-count check.
                FlagCombo = True

                '-------------------------------------------
                ' コンボボックスのインデックスを設定する
                ComboPaper.SelectedIndex = emFlagPaperSize
                OptTY(emTYFlag).Checked = True

                ' レイアウト設定変更イベント用変数設定
                FlagCombo = False
                FlagOption = False

                ' Same orientation and paper-kind steps as in SetLayoutSetting.
                If emTYFlag = 0 Then  ' 横
                    psOptWH(2) = False
                    If m_FlagMode = AlbumModeSelection.AlbumMode Then OptWH = False
                Else
                    psOptWH(2) = True
                    If m_FlagMode = AlbumModeSelection.AlbumMode Then OptWH = True
                End If
                ' 設定用典型的紙サイズ判定用関数
                ' 判定結果に応じた設定をする
                ShowPaperKind(2 * emFlagPaperSize + emTYFlag)
                ' 余白設定を表示する
                ShowYohaku()

                ' シート番号設定値を取得する
                Dim i As Integer = emFlagSelectedPaper
                m_FlagShowNumber = tmNumberInfomation(i).tmFlagShowNumber
                m_FlagTBSelect = tmNumberInfomation(i).tmFlagTBSelect ' 上・下のどちらに隙間を設定したかを表す
                m_FlagPosition = tmNumberInfomation(i).tmFlagPosition
                m_TBSpace = tmNumberInfomation(i).tmTBSpace
                m_LRSpace = tmNumberInfomation(i).tmLRSpace
                m_NumFontName = tmNumberInfomation(i).tmNumFontName
                m_NumFontSize = tmNumberInfomation(i).tmNumFontSize

                If m_FlagShowNumber = True Then
                    CheckPageNumber.Checked = True
                Else
                    CheckPageNumber.Checked = False
                End If

                ' 選択されたシート設定もロード時と同じタブ、シートに戻す
                ' Load時と反応順序が異なる!! 要注意!! 
                ' アルバムイベントと関係あり

                ' タブクリックに関するイベント変数クリア
                TabIndicate = emSelectedTabNum

                ' TabIndicate and the FlagTab guard around SSTab1.SelectedIndex follow the same
                ' order as in SetLayoutSetting.
                FlagTab = True
                ' 可視タブページ選択のために設定する。
                SSTab1.SelectedIndex = emSelectedTabNum
                FlagTab = False

                ' レイアウト設定タブに写真シート設定画面を表示する
                PicSheetDraw(emSelectedTabNum, emSelectedPicSheetNum)

                ' 初期状態から変更有
                SetAlbumDirty()
                ' Return skips the wrong-type message that follows.
                Return
            End If

            MessageBox.Show( _
                    "ファイルタイプが違います。" + vbCrLf + _
                    "正しいファイル名を指定して下さい。", _
                    "ファイル読込", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Catch ex As Exception

            ' Exceptions from the dialog, the read, the defaults fallback or the control updates
            ' all end here as a message.
            MessageBox.Show( _
                    ex.Message, _
                    "設定読み込みエラー", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Asks for an .rsd path and writes the current layout there with the same writer 登録_Click
    ''' uses. The label shows the new name only after a successful write.
    ''' </summary>
    Private Sub 保存_Click(ByVal sender As Object, ByVal e As EventArgs) Handles 保存.Click

        Dim strExt As String
        Dim countfilename As String
        Dim strFname As String
        Dim errorstr As String

        errorstr = String.Empty
        Try
            ' ファイルのパスと ファイル名を変数にセット --------------------------------------
            Dim dlg As New System.Windows.Forms.SaveFileDialog
            With dlg
                .InitialDirectory = m_LayoutSettingFolderPath
                .FileName = m_LayoutSettingFileName
                .Filter = "rsdファイル(*.rsd)|*.rsd|すべてのファイル(*.*)|*.*"
                .FilterIndex = 1

                .Title = "レイアウト設定を名前を付けて保存"
                .DefaultExt = ".rsd"
                ' With AddExtension and DefaultExt, a name typed without an extension gets .rsd.
                ' OverwritePrompt asks before replacing an existing file.
                .AddExtension = True
                .RestoreDirectory = True
                .OverwritePrompt = True
            End With
            If dlg.ShowDialog() = DialogResult.OK Then
                strFname = dlg.FileName
                dlg.Dispose()
            Else
                dlg.Dispose()
                Exit Sub
            End If

            Application.DoEvents()

            strExt = GetKAKUTYOSI(strFname)
            If strExt = ".RSD" Then
                m_LayoutSettingFolderPath = GetParentFolderPath(strFname)
                ' The remembered folder and name are updated before the write, so they keep this
                ' path even when the write reports failure.
                m_LayoutSettingFileName = Path.GetFileName(strFname)
                countfilename = tmLayoutName(emSelectedTabNum, emSelectedPicSheetNum, emFlagSelectedPaper)
                ' A False result returns with no message and leaves the label unchanged.
                If Not StreamWriteLayoutSettingFile(strFname, countfilename, emFlagTYArray, emFlagPaperSize, emTYFlag, emFlagSelectedPaper, emSelectedPicSheetNum, emSelectedTabNum) Then Return
                ' 成功終了
                LabelFileName.Text = m_LayoutSettingFileName
                LayoutFileName = m_LayoutSettingFileName
                Return
            End If

            MessageBox.Show( _
                    "ファイルタイプが違います。" + vbCrLf + _
                    "正しいファイル名を指定して下さい。", _
                    "ファイル保存", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Catch ex As Exception
            ' Only exceptions reach ERROR_PROC. The wrong-type case shows its own message and ends
            ' at NORMAL_END.
            errorstr = ex.Message
            GoTo ERROR_PROC
        End Try
        GoTo NORMAL_END
ERROR_PROC:
        MessageBox.Show( _
                errorstr, _
                "設定保存エラー", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
NORMAL_END:
    End Sub

    ' 余白設定を表示する
    Private Sub ShowYohaku()
        ' Margins are looked up by the selected paper entry and right-aligned to two characters: 5
        ' gives " 5mm", 15 gives "15mm", and 120 is not cut, giving "120mm".
        LabelLMargin.Text = Lmargin(emFlagSelectedPaper).ToString.PadLeft(2) & "mm"
        LabelRMargin.Text = Rmargin(emFlagSelectedPaper).ToString.PadLeft(2) & "mm"
        LabelUMargin.Text = Umargin(emFlagSelectedPaper).ToString.PadLeft(2) & "mm"
        LabelDMargin.Text = Dmargin(emFlagSelectedPaper).ToString.PadLeft(2) & "mm"
    End Sub

    ''' <summary>
    ''' After the modal margin dialog closes, the margin labels are refreshed. Only the sheet of the
    ''' tab in TabIndicate is cleared and realigned; a TabIndicate outside 0 to 3 redraws no sheet,
    ''' but ShowPicSize still runs.
    ''' </summary>
    Private Sub 余白設定_Click(ByVal sender As Object, ByVal e As EventArgs) Handles 余白設定.Click
        Dim graH As Graphics

        frmMarginSetting.ShowDialog()
        ' 余白設定を表示する
        ShowYohaku()

        Select Case TabIndicate
            Case 0
                ' CreateGraphics paints straight onto the control, so Clear wipes the old drawing
                ' at once, before the PicAlignment call. The Graphics is disposed right away.
                graH = BackSheet1.CreateGraphics
                graH.Clear(BackSheet1.BackColor)
                graH.Dispose()
                PicAlignment1()

            Case 1
                graH = BackSheet2.CreateGraphics
                graH.Clear(BackSheet2.BackColor)
                graH.Dispose()
                PicAlignment2()

            Case 2
                graH = BackSheet3.CreateGraphics
                graH.Clear(BackSheet3.BackColor)
                graH.Dispose()
                PicAlignment3()

            Case 3
                graH = BackSheet4.CreateGraphics
                graH.Clear(BackSheet4.BackColor)
                graH.Dispose()
                PicAlignment4()
        End Select
        ShowPicSize()
        ' Focus goes back to btnAdapt, as in LayoutSetting_Shown and
        ' ComboPicSizeUnit_SelectedIndexChanged.
        btnAdapt.Select()
    End Sub

    Private Sub LayoutSetting_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Resize
        ' FlagfrmShown stays False until LayoutSetting_Shown ends, so resizes during construction
        ' and loading do not draw. After that, every Resize redraws the selected tab's sheet, in
        ' addition to the redraw at ResizeEnd.
        If FlagfrmShown = False Then Exit Sub
        PicSheetDraw(SSTab1.SelectedIndex, emSelectedPicSheetNum)
    End Sub

    Private Sub LayoutSetting_ResizeBegin(ByVal sender As Object, ByVal e As EventArgs) Handles Me.ResizeBegin
    End Sub

    ''' <summary>
    ''' Records the final bounds in the m_LayoutSetting position and size fields, then redraws once
    ''' at the new size.
    ''' </summary>
    Private Sub LayoutSetting_ResizeEnd(ByVal sender As Object, ByVal e As EventArgs) Handles Me.ResizeEnd
        m_LayoutSettingLeft = Me.Left
        m_LayoutSettingTop = Me.Top
        m_LayoutSettingWidth = Me.Width
        m_LayoutSettingHeight = Me.Height

        PicSheetDraw(SSTab1.SelectedIndex, emSelectedPicSheetNum)
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' SSTab1 is made visible and painted before the first sheet draw. FlagTab is cleared and
    ''' FlagfrmShown set only after that draw, so the Resize and unit-combo handlers act only from
    ''' here on.
    ''' </summary>
    Private Sub LayoutSetting_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        ' 描画Enableの前にカーソルを消しておく
        Me.Refresh()
        SSTab1.Visible = True
        SSTab1.Refresh()

        PicSheetDraw(SSTab1.SelectedIndex, emSelectedPicSheetNum)
        ' レイアウト設定画面の余白設定ボタンにフォーカスをセットする
        btnAdapt.Select()
        FlagTab = False
        FlagfrmShown = True

        PagePanelRefresh()
    End Sub

    Private Sub GroupBox1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles GroupBox1.Paint
        ' Each frame's Paint passes its own Graphics to GroupBoxDraw3DStyle, and the Frame
        ' handlers below do the same.
        GroupBoxDraw3DStyle(GroupBox1, e.Graphics)
    End Sub

    Private Sub Frame1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Frame1.Paint
        GroupBoxDraw3DStyle(Frame1, e.Graphics)
    End Sub

    Private Sub Frame2_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Frame2.Paint
        GroupBoxDraw3DStyle(Frame2, e.Graphics)
    End Sub

    Private Sub Frame3_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Frame3.Paint
        GroupBoxDraw3DStyle(Frame3, e.Graphics)
    End Sub

    Private Sub Frame4_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Frame4.Paint
        GroupBoxDraw3DStyle(Frame4, e.Graphics)
    End Sub

    Private Sub Frame5_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Frame5.Paint
        GroupBoxDraw3DStyle(Frame5, e.Graphics)
    End Sub

    Private Sub Frame6_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Frame6.Paint
        GroupBoxDraw3DStyle(Frame6, e.Graphics)
    End Sub

    Private Sub LabelPic_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles LabelPic.Paint
        Dim LabelControl As Label = CType(sender, Label)

        ' The border is inset one pixel. For a 100 by 20 client area, the rectangle starts at (1,
        ' 1) with size 98 by 18; because DrawRectangle includes the far edge, it covers x 1 to 99
        ' and y 1 to 19. The other label Paint handlers below draw the same border.
        e.Graphics.DrawRectangle(System.Drawing.Pens.DarkGray, _
                                 1, 1, LabelControl.ClientRectangle.Width - 2, LabelControl.ClientRectangle.Height - 2)
    End Sub

    Private Sub LabelTitle_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles LabelTitle.Paint
        Dim LabelControl As Label = CType(sender, Label)

        e.Graphics.DrawRectangle(System.Drawing.Pens.DarkGray, _
                                 1, 1, LabelControl.ClientRectangle.Width - 2, LabelControl.ClientRectangle.Height - 2)
    End Sub

    Private Sub LabelComment_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles LabelComment.Paint
        Dim LabelControl As Label = CType(sender, Label)

        e.Graphics.DrawRectangle(System.Drawing.Pens.DarkGray, _
                                 1, 1, LabelControl.ClientRectangle.Width - 2, LabelControl.ClientRectangle.Height - 2)
    End Sub

    Private Sub LabelHeader_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles LabelHeader.Paint
        Dim LabelControl As Label = CType(sender, Label)

        e.Graphics.DrawRectangle(System.Drawing.Pens.DarkGray, _
                                 1, 1, LabelControl.ClientRectangle.Width - 2, LabelControl.ClientRectangle.Height - 2)
    End Sub

    Private Sub LabelFooter_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles LabelFooter.Paint
        Dim LabelControl As Label = CType(sender, Label)

        e.Graphics.DrawRectangle(System.Drawing.Pens.DarkGray, _
                                 1, 1, LabelControl.ClientRectangle.Width - 2, LabelControl.ClientRectangle.Height - 2)
    End Sub

    ''' <summary>
    ''' Ignored until the form is shown. SelectedIndex is cast straight to EnumPicSizeUnit, so item
    ''' i in the combo maps to the enum member with value i.
    ''' </summary>
    Private Sub ComboPicSizeUnit_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboPicSizeUnit.SelectedIndexChanged
        If FlagfrmShown = False Then Exit Sub
        btnAdapt.Select()
        Dim UnitComboBox As System.Windows.Forms.ComboBox = CType(sender, System.Windows.Forms.ComboBox)
        m_PicSizeUnit = CType(UnitComboBox.SelectedIndex, EnumPicSizeUnit)
        ShowPicSize()
    End Sub

    Private Sub ShowPicSize()
        Dim FlagPageHeight As Integer
        Dim FlagPageWidth As Integer

        ' PictureSizeSetting receives the two locals, which start at 0, along with the unit. The
        ' labels below show whatever the locals hold afterwards.
        PictureSizeSetting(FlagPageHeight, FlagPageWidth, m_PicSizeUnit)
        ' 写真サイズ表示ラベルに実サイズを表示する
        If m_PicSizeUnit = EnumPicSizeUnit.MM_mm Then
            ' Str puts a leading space before a non-negative number, which Trim removes, so 120
            ' and 90 in millimetres read "縦120mm×横90mm". Any unit other than MM_mm is labelled
            ' pixel.
            LabelPicSize.Text = "縦" & Trim(Str(FlagPageHeight)) & "mm" & "×横" & Trim(Str(FlagPageWidth)) & "mm"
        Else
            LabelPicSize.Text = "縦" & Trim(Str(FlagPageHeight)) & "pixel" & "×横" & Trim(Str(FlagPageWidth)) & "pixel"
        End If
    End Sub

    ''' <summary>
    ''' Writes the embedded resource to RayoutSettingsResource.ini, loads it and redisplays.
    ''' RayoutSettings.ini is left untouched, so 既定に戻す_Click still reads the last registered layout.
    ''' This handler has no Try, so write or read exceptions are not caught here.
    ''' </summary>
    Private Sub btnInitialize_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnInitialize.Click
        Dim DEFAULT_layoutsettingfolder As String
        Dim DEFAULT_layoutsettingfile As String
        Dim ResFileData1 As String

        Dim termstr As String = "レイアウト設定をすべて初期値に戻します。よろしいですか。"

        Dim iDRet As DialogResult = MessageBox.Show(termstr, "レイアウト設定", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
        If iDRet = DialogResult.No Then Exit Sub

        DEFAULT_layoutsettingfolder = GetSettingFileFolderPath() + m_strPathSeparatorChar
        DEFAULT_layoutsettingfile = DEFAULT_layoutsettingfolder + "RayoutSettingsResource.ini"
        ResFileData1 = My.Resources.RayoutSettings
        File.WriteAllText(DEFAULT_layoutsettingfile, ResFileData1, GetPhotomasEncoding(DEFAULT_layoutsettingfile, cAlbum1.EnumFileReadOrSave.MM_FileSave))
        ReadResorceLayoutSettingData(DEFAULT_layoutsettingfile, True, False)
        SetLayoutSetting()

        MessageBox.Show("初期値に戻しました。", _
                "レイアウト設定", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

End Class
End Namespace

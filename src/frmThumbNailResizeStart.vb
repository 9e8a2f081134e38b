' Shows the chosen batch-resize settings as read-only text, then resizes every path in
' cPublicVar.m_ResizeFiles and writes each result to a path built from
' cPublicVar.m_ThumbNailResizeSetting. btnStart_Click runs DoResize on the UI thread. DoResize
' gets each target from GetResizedFilePath and pumps messages after every file, so btnAbort can
' raise cPublicVar.m_FlagBreak. FlagBusy is read by the click handlers and by FormClosing, and
' keeps the form from closing or restarting while that loop runs. The outcome goes to
' cDrawPicture.m_ReturnDialog: Load resets it to Cancel, and btnStart_Click sets OK after any run.
Option Strict Off
Option Explicit On

Imports System.IO

Namespace FreePhotomasterPro.NET
''' <summary>
''' フォルダ内画像の一括リサイズの確認と実行（⑤リサイズ実行画面）。frmThumbNailResize で決めた
''' cPublicVar.m_ThumbNailResizeSetting の内容を表示し、「リサイズ実行」で cPublicVar.m_ResizeFiles
''' の画像を cThumbNailResize.GetThumbNailResizedFile でリサイズして保存先に保存する。
''' 実行したら m_ReturnDialog に OK、戻るなら Cancel。
''' </summary>
Friend Class frmThumbNailResizeStart
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents txtSetting As System.Windows.Forms.TextBox
    Friend WithEvents lblWarning As System.Windows.Forms.Label
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents lblProgress As System.Windows.Forms.Label
    Friend WithEvents btnStart As System.Windows.Forms.Button
    Friend WithEvents btnAbort As System.Windows.Forms.Button
    Friend WithEvents btnBack As System.Windows.Forms.Button

    ''' <summary>リサイズ中（閉じる・戻るを受け付けない）</summary>
    Private FlagBusy As Boolean = False

    ''' <summary>前回の実行で保存できた枚数と保存できなかった枚数</summary>
    Public emSuccessNum As Integer
    ''' <summary>
    ''' Both counts are reset at the start of DoResize and read by btnStart_Click for its result
    ''' message; a missing source file or any exception counts as a failure.
    ''' </summary>
    Public emFailNum As Integer

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.txtSetting = New System.Windows.Forms.TextBox()
        Me.lblWarning = New System.Windows.Forms.Label()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.lblProgress = New System.Windows.Forms.Label()
        Me.btnStart = New System.Windows.Forms.Button()
        Me.btnAbort = New System.Windows.Forms.Button()
        Me.btnBack = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblTitle
        '
        Me.lblTitle.AutoSize = True
        Me.lblTitle.Location = New System.Drawing.Point(14, 12)
        Me.lblTitle.Text = "■下記の設定でリサイズします。よろしければ「リサイズ実行」を押して下さい。"
        '
        'txtSetting
        '
        Me.txtSetting.BackColor = System.Drawing.Color.White
        Me.txtSetting.Location = New System.Drawing.Point(14, 34)
        Me.txtSetting.Multiline = True
        Me.txtSetting.ReadOnly = True
        Me.txtSetting.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtSetting.Size = New System.Drawing.Size(500, 230)
        Me.txtSetting.TabStop = False
        '
        'lblWarning
        '
        Me.lblWarning.ForeColor = System.Drawing.Color.Red
        Me.lblWarning.Location = New System.Drawing.Point(14, 270)
        Me.lblWarning.Size = New System.Drawing.Size(500, 30)
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(14, 304)
        Me.ProgressBar1.Size = New System.Drawing.Size(400, 18)
        '
        'lblProgress
        '
        Me.lblProgress.Location = New System.Drawing.Point(420, 306)
        Me.lblProgress.Size = New System.Drawing.Size(94, 16)
        '
        'btnStart
        '
        Me.btnStart.Location = New System.Drawing.Point(212, 334)
        Me.btnStart.Size = New System.Drawing.Size(110, 28)
        Me.btnStart.Text = "リサイズ実行"
        '
        'btnAbort
        '
        Me.btnAbort.Enabled = False
        Me.btnAbort.Location = New System.Drawing.Point(328, 334)
        Me.btnAbort.Size = New System.Drawing.Size(90, 28)
        Me.btnAbort.Text = "中止"
        '
        'btnBack
        '
        Me.btnBack.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnBack.Location = New System.Drawing.Point(424, 334)
        Me.btnBack.Size = New System.Drawing.Size(90, 28)
        Me.btnBack.Text = "戻る"
        '
        'frmThumbNailResizeStart
        '
        Me.AcceptButton = Me.btnStart
        Me.CancelButton = Me.btnBack
        Me.ClientSize = New System.Drawing.Size(528, 374)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.txtSetting)
        Me.Controls.Add(Me.lblWarning)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.lblProgress)
        Me.Controls.Add(Me.btnStart)
        Me.Controls.Add(Me.btnAbort)
        Me.Controls.Add(Me.btnBack)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "リサイズ設定確認"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Private Sub frmThumbNailResizeStart_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Starting from Cancel means any close other than the end of btnStart_Click, including the
        ' title-bar close box, reports Cancel.
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel
        FlagBusy = False
        ProgressBar1.Value = 0
        lblProgress.Text = String.Empty
        txtSetting.Text = GetSettingText()
        txtSetting.SelectionStart = 0

        With cPublicVar.m_ThumbNailResizeSetting
            ' Warn only when resized images keep their original names and land where they came
            ' from: either the same-folder option, or another folder whose path equals the
            ' selected folder, ignoring case.
            If .OptionSaveNameIndex = cPublicVar.EnumSaveName.MM_SameName AndAlso _
               (.OptionSaveIndex = cPublicVar.EnumSaveFolder.MM_SameFolder Or _
                (.OptionSaveIndex = cPublicVar.EnumSaveFolder.MM_AnotherFolder AndAlso _
                 .AnotherFolderPath.ToLower = cDrawPicture.mstrPath.ToLower)) Then
                lblWarning.Text = "注意! 元画像がリサイズ画像で上書きされます。元に戻すことはできません。"
            Else
                lblWarning.Text = String.Empty
            End If
        End With
    End Sub

    ''' <summary>
    ''' Application.DoEvents in DoResize lets the close box be clicked mid-run, so cancelling here
    ''' keeps the form and its controls alive until the loop ends.
    ''' </summary>
    Private Sub frmThumbNailResizeStart_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' リサイズ中は中止を押してから閉じる
        If FlagBusy Then e.Cancel = True
    End Sub

    ''' <summary>リサイズ条件の一つ分（通常写真またはパノラマ写真）の説明</summary>
    Private Function GetResizeSettingText(ByVal tmpSetting As cPublicVar.ResizeSetting) As String
        Dim strText As String

        ' OptionIndex 0 and 10 get their own wording, and every other value prints the stored
        ' bW×bH box. For 10 the percentage is (20 - IntRatioIndex) * 5, so IntRatioIndex 0 gives
        ' 100% and 10 gives 50%.
        Select Case tmpSetting.OptionIndex
            Case 0
                strText = "　画像サイズ　：元サイズ(変更なし)"
            Case 10
                strText = "　画像サイズ　：元サイズの" & ((20 - tmpSetting.IntRatioIndex) * 5).ToString & "%"
            Case Else
                strText = "　画像サイズ　：" & tmpSetting.bW.ToString & "×" & tmpSetting.bH.ToString & "(長辺×短辺)"
                ' Only OptionIndex 9 can report an unlocked aspect ratio.
                If tmpSetting.OptionIndex = 9 AndAlso tmpSetting.FlagLockAspectRatio = False Then
                    strText &= " 縦横比を固定しない"
                End If
        End Select
        strText &= vbCrLf
        Select Case tmpSetting.SelectFileSizeType
            Case cPublicVar.EnumResizedFileSizeType.MM_SaveQuality
                ' SaveQuality is rounded with CInt before display, so a stored 84.6 shows as 85%.
                strText &= "　画像圧縮率　：保存品質 " & CInt(tmpSetting.SaveQuality).ToString & "%(JPG形式のみ)"
            Case cPublicVar.EnumResizedFileSizeType.MM_SaveFileSize
                strText &= "　画像圧縮率　：保存容量 " & tmpSetting.SaveFileSize.ToString & "KB以下(JPG形式のみ)"
            Case Else
                strText &= "　画像圧縮率　：指定しない"
        End Select
        strText &= vbCrLf
        If tmpSetting.FlagResizeOverDisable Then
            strText &= "　元画像より容量増となる場合はリサイズしない" & vbCrLf
        End If
        Return strText
    End Function

    ''' <summary>確認のための設定内容</summary>
    Private Function GetSettingText() As String
        Dim strText As String
        ' GetUbound gives the upper bound, so adding 1 gives the count; the -1 that btnStart_Click
        ' treats as "no files" shows as 0.
        Dim nFileNum As Integer = cDrawPicture.GetUbound(cPublicVar.m_ResizeFiles, 0) + 1
        Dim strFormat As String = String.Empty

        With cPublicVar.m_ThumbNailResizeSetting
            strText = "①リサイズの対象" & vbCrLf
            strText &= "　フォルダ　　：" & cDrawPicture.mstrPath & vbCrLf
            If .OptionTargetIndex = cPublicVar.TargetSelect.MM_SelectedPics Then
                strText &= "　対象　　　　：サムネイル欄で現在選択中の画像" & vbCrLf
            ElseIf .FlagIncludeSubFolder Then
                strText &= "　対象　　　　：選択フォルダ内の全画像(サブフォルダも対象)" & vbCrLf
            Else
                strText &= "　対象　　　　：選択フォルダ内の全画像" & vbCrLf
            End If
            ' Each selected format adds a leading space, and Trim drops the first one, giving e.g.
            ' "JPG PNG"; with none selected the line ends empty.
            If .FlagJPG Then strFormat &= " JPG"
            If .FlagBMP Then strFormat &= " BMP"
            If .FlagTIF Then strFormat &= " TIF(TIFF)"
            If .FlagPNG Then strFormat &= " PNG"
            strText &= "　画像形式　　：" & strFormat.Trim & vbCrLf
            strText &= "　対象画像数　：" & nFileNum.ToString & "枚"
            ' Bytes are divided by 1024 twice and rounded to two decimals, so 5,767,168 bytes
            ' shows as (5.5MB); the suffix is left out when the total is 0.
            If frmThumbNailResize.m_TotalFileSize > 0 Then
                strText &= "(" & Math.Round(frmThumbNailResize.m_TotalFileSize / 1024.0F / 1024.0F, 2).ToString & "MB)"
            End If
            strText &= vbCrLf & vbCrLf

            If .FlagPanoramaSetting Then
                strText &= "②リサイズ設定(通常写真)" & vbCrLf
                strText &= GetResizeSettingText(.PicResizeSetting)
                strText &= "②リサイズ設定(パノラマ合成写真)" & vbCrLf
                strText &= GetResizeSettingText(.PanoramaResizeSetting)
            Else
                strText &= "②リサイズ設定" & vbCrLf
                strText &= GetResizeSettingText(.PicResizeSetting)
            End If
            strText &= vbCrLf

            strText &= "③保存先" & vbCrLf
            ' Only the three listed save-folder options write a line; any other value leaves this
            ' section empty.
            Select Case .OptionSaveIndex
                Case cPublicVar.EnumSaveFolder.MM_SameNewFolder
                    strText &= "　元画像と同一フォルダ内の新設フォルダ「resize_photo」" & vbCrLf
                Case cPublicVar.EnumSaveFolder.MM_SameFolder
                    strText &= "　元画像と同一フォルダ" & vbCrLf
                Case cPublicVar.EnumSaveFolder.MM_AnotherFolder
                    strText &= "　" & .AnotherFolderPath & vbCrLf
            End Select
            strText &= vbCrLf

            strText &= "④保存方法" & vbCrLf
            If .OptionSaveNameIndex = cPublicVar.EnumSaveName.MM_Alias Then
                If .FixIndex = cPublicVar.EnumFix.MM_Prefix Then
                    strText &= "　別名保存(元名称の先頭に「" & .strFix & "」を追加)" & vbCrLf
                Else
                    strText &= "　別名保存(元名称の末尾に「" & .strFix & "」を追加)" & vbCrLf
                End If
            Else
                strText &= "　元画像と同名で保存" & vbCrLf
            End If
            If .FlagTimeStampOn Then
                strText &= "　タイムスタンプを変えない" & vbCrLf
            End If
        End With

        Return strText
    End Function

    ''' <summary>
    ''' 元画像のパスからリサイズ画像の保存先のパスを決める。保存先指定のときは、選択フォルダから
    ''' 見たサブフォルダの構成を保存先の下に作る。
    ''' </summary>
    Public Function GetResizedFilePath(ByVal strSrcFilePath As String) As String
        Dim strSrcFolder As String = Path.GetDirectoryName(strSrcFilePath)
        Dim strDestFolder As String
        Dim strBaseName As String = Path.GetFileNameWithoutExtension(strSrcFilePath)
        Dim strExt As String = Path.GetExtension(strSrcFilePath)
        Dim strFileName As String
        Dim sep As String = cPublicVar.m_strPathSeparatorChar

        ' The trailing separator matters for the prefix test below as well, so that a folder such
        ' as C:\pics2 does not count as inside C:\pics.
        If Not strSrcFolder.EndsWith(sep) Then strSrcFolder &= sep

        With cPublicVar.m_ThumbNailResizeSetting
            Select Case .OptionSaveIndex
                Case cPublicVar.EnumSaveFolder.MM_SameNewFolder
                    ' resize_photo is placed inside each source file's own folder, so files from
                    ' subfolders get their own resize_photo beside them.
                    strDestFolder = strSrcFolder & "resize_photo" & sep
                Case cPublicVar.EnumSaveFolder.MM_AnotherFolder
                    strDestFolder = .AnotherFolderPath
                    If Not strDestFolder.EndsWith(sep) Then strDestFolder &= sep
                    ' 選択フォルダの下のサブフォルダはその構成のまま
                    Dim strBase As String = cDrawPicture.mstrPath
                    If strBase <> String.Empty AndAlso Not strBase.EndsWith(sep) Then strBase &= sep
                    ' Example: selected folder C:\pics, source C:\pics\trip\a.jpg and other folder
                    ' D:\out give D:\out\trip\a.jpg; a source outside the selected folder, or an
                    ' empty selected path, lands directly in D:\out.
                    If strBase <> String.Empty AndAlso strSrcFolder.ToLower.StartsWith(strBase.ToLower) Then
                        strDestFolder &= strSrcFolder.Substring(strBase.Length)
                    End If
                Case Else
                    strDestFolder = strSrcFolder
            End Select

            ' The affix goes before or after the base name, never after the extension: prefix s_
            ' turns a.jpg into s_a.jpg, and suffix _s turns it into a_s.jpg.
            If .OptionSaveNameIndex = cPublicVar.EnumSaveName.MM_Alias Then
                If .FixIndex = cPublicVar.EnumFix.MM_Prefix Then
                    strFileName = .strFix & strBaseName & strExt
                Else
                    strFileName = strBaseName & .strFix & strExt
                End If
            Else
                strFileName = strBaseName & strExt
            End If
        End With

        Return strDestFolder & strFileName
    End Function

    ''' <summary>
    ''' m_ResizeFiles の画像をすべてリサイズして保存し、保存できた枚数を返す。中止（m_FlagBreak）で途中まで。
    ''' </summary>
    Public Function DoResize() As Integer
        Dim nMax As Integer = cDrawPicture.GetUbound(cPublicVar.m_ResizeFiles, 0)
        Dim strSrcFilePath As String
        Dim strDestFilePath As String
        Dim strDestFolder As String

        emSuccessNum = 0
        emFailNum = 0
        cPublicVar.m_FlagBreak = False
        ' Counters and the break flag are reset before this early return, so an empty list reports
        ' 0 saved and 0 failed.
        If nMax < 0 Then Return 0

        With ProgressBar1
            .Minimum = 0
            ' The maximum equals the file count, so Value = i + 1 reaches it on the last file.
            .Maximum = nMax + 1
            .Value = 0
        End With

        For i As Integer = 0 To nMax
            strSrcFilePath = cPublicVar.m_ResizeFiles(i)
            If File.Exists(strSrcFilePath) Then
                strDestFilePath = GetResizedFilePath(strSrcFilePath)
                ' An exception from creating the folder or from the resize counts as one failure,
                ' and the loop goes on with the next file.
                Try
                    strDestFolder = Path.GetDirectoryName(strDestFilePath)
                    If Not Directory.Exists(strDestFolder) Then Directory.CreateDirectory(strDestFolder)
                    If cThumbNailResize.GetThumbNailResizedFile(strSrcFilePath, strDestFilePath, cPublicVar.m_ThumbNailResizeSetting) Then
                        emSuccessNum += 1
                    Else
                        emFailNum += 1
                    End If
                Catch
                    emFailNum += 1
                End Try
            Else
                emFailNum += 1
            End If

            ProgressBar1.Value = i + 1
            lblProgress.Text = (i + 1).ToString & "/" & (nMax + 1).ToString
            ' Refresh repaints the label at once, because the UI thread stays inside this loop.
            lblProgress.Refresh()
            ' 中止ボタンを受け付ける。処理中の画像は最後まで保存してから止める
            Application.DoEvents()
            ' The flag is read only after the current file is saved and counted, so an abort stops
            ' before the next file and the counters stay consistent.
            If cPublicVar.m_FlagBreak Then Exit For
        Next

        Return emSuccessNum
    End Function

    Private Sub btnStart_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnStart.Click
        Dim strMessage As String

        ' Blocks a second run started while DoEvents inside DoResize is pumping messages.
        If FlagBusy Then Exit Sub
        If cDrawPicture.GetUbound(cPublicVar.m_ResizeFiles, 0) = -1 Then
            MessageBox.Show("リサイズする画像ファイルがありません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        FlagBusy = True
        btnStart.Enabled = False
        btnBack.Enabled = False
        btnAbort.Enabled = True
        Me.Cursor = Cursors.WaitCursor

        DoResize()

        Me.Cursor = Cursors.Default
        btnAbort.Enabled = False
        FlagBusy = False

        ' After an abort m_FlagBreak is still True here, because DoResize clears it only at its
        ' start.
        If cPublicVar.m_FlagBreak Then
            strMessage = "リサイズを中止しました。(" & emSuccessNum.ToString & "枚保存)"
        Else
            strMessage = "リサイズが完了しました。(" & emSuccessNum.ToString & "枚保存)"
        End If
        If emFailNum > 0 Then
            strMessage &= vbCrLf & emFailNum.ToString & "枚の画像はリサイズできませんでした。"
        End If
        MessageBox.Show(strMessage, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Information)
        ' Cleared after the message so that later code starts with the flag down.
        cPublicVar.m_FlagBreak = False

        ' 表示中のフォルダのサムネイルを新しくする（新設フォルダ・同名上書きを含む）
        If emSuccessNum > 0 AndAlso cAlbum1.IsFormShown("Thumbnail") Then
            ' Errors from the thumbnail refresh are swallowed so they cannot stop the dialog
            ' result from being set and the form from closing.
            Try
                Thumbnail.ThumbNailRefreshEx(True)
            Catch
            End Try
        End If

        ' OK is reported after any run, including an aborted one or one where every file failed.
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnAbort_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAbort.Click
        cPublicVar.m_FlagBreak = True
    End Sub

    Private Sub btnBack_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBack.Click
        ' Back is disabled during a run, and this check also refuses to close while a run is in
        ' progress.
        If FlagBusy Then Exit Sub
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
End Namespace

Option Strict Off
Option Explicit On

Imports System.IO

Namespace FreePhotomasterPro.NET
Partial Public Class frmThumbNailResize
    Inherits System.Windows.Forms.Form

    ''' <summary>除外設定で対象から外したサブフォルダの数</summary>
    Dim emExcludeFolderNum As Integer

#Region "フォーム"

    Private Sub frmThumbNailResize_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        FlagFormShown = False
        FlagTab = False
        FlagTab1Checked = False
        FlagBusy = False
        emFiles = Nothing
        cPublicVar.m_ResizeFiles = Nothing
        m_TotalFileSize = 0

        _tabPageManager = New TabPageManager(TabControl1)

        lblFolderPath.Text = cDrawPicture.mstrPath
        lblTargetPicNum.Text = "0"
        lblMaxMinFileSize.Text = String.Empty
        lblSrcSize.Text = "0MB"
        lblTargetFolderNum.Text = "1"
        lblExcludeFolderNum.Text = "(除外フォルダ数・・・0)"
        StatusStrip1.Items(1).Text = String.Empty

        ControlSetting(True)
        ResetDestSize()
    End Sub

    Private Sub frmThumbNailResize_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Me.Refresh()
        FlagFormShown = True
        '対象の画像を数える
        GetFileNum(cDrawPicture.mstrPath)
    End Sub

    Private Sub frmThumbNailResize_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' 検索・計算中はまず中止させる
        If FlagBusy Then
            cPublicVar.m_FlagBreak = True
            e.Cancel = True
        End If
    End Sub

    Private Sub frmThumbNailResize_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        FlagFormShown = False
        emFiles = Nothing
        cPublicVar.m_FlagBreak = False
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
        If FlagBusy Then Exit Sub
        cAlbum1.DoOpacity(Me)
        Me.Close()
    End Sub

    Private Sub btnClose_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles btnClose.Paint
        cAlbum1.btnOKDrawIcon(sender, e.Graphics)
    End Sub

    Private Sub btnAbort_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAbort.Click
        '検索・計算の中止（ループの中で m_FlagBreak を見る）
        cPublicVar.m_FlagBreak = True
    End Sub

    Private Sub GroupBox_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) _
        Handles GroupBox1.Paint, GroupBox2.Paint, GroupBox3.Paint, GroupBox4.Paint, GroupBox5.Paint, _
                GroupBox6.Paint, GroupBox7.Paint, GroupBox8.Paint, Frame1.Paint, Frame2.Paint
        cAlbum1.GroupBoxDraw3DStyle(CType(sender, GroupBox), e.Graphics)
    End Sub

    Private Sub CheckSubFolder_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles CheckSubFolder.Paint
        ' サブフォルダを対象にするのは製品版だけ：体験版では淡く表示する
        If cPublicVar.m_FlagPassWord Then Exit Sub
        Using br As New SolidBrush(Color.FromArgb(128, CheckSubFolder.BackColor))
            e.Graphics.FillRectangle(br, CheckSubFolder.ClientRectangle)
        End Using
    End Sub

    Private Sub TabControl1_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles TabControl1.DrawItem
        ' 選択中のタブは白地に太字
        Dim tab As TabControl = CType(sender, TabControl)
        Dim r As Rectangle = tab.GetTabRect(e.Index)
        If e.Index = tab.SelectedIndex Then
            e.Graphics.FillRectangle(Brushes.White, r)
        Else
            e.Graphics.FillRectangle(SystemBrushes.Control, r)
        End If
        Using sf As New StringFormat
            sf.Alignment = StringAlignment.Center
            sf.LineAlignment = StringAlignment.Center
            e.Graphics.DrawString(tab.TabPages(e.Index).Text, tab.Font, SystemBrushes.ControlText, New RectangleF(r.X, r.Y, r.Width, r.Height), sf)
        End Using
    End Sub

    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        ' パノラマ写真のタブは初めて開いたときに設定を読み込む。以後 SetPublicVar はこのタブも読む
        If TabControl1.SelectedTab Is TabPage2 AndAlso FlagTab1Checked = False Then
            ControlSettingPanorama()
            FlagTab1Checked = True
        End If
    End Sub

    Private Sub CheckPanorama_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckPanorama.CheckedChanged
        If Not FlagFormShown Then Exit Sub
        If FlagCheck Then Exit Sub
        ' パノラマ(合成)写真のタブを出し入れする
        If CheckPanorama.Checked Then
            TabPage1.Text = "②リサイズ設定(通常写真)"
            Label19.Visible = True
            _tabPageManager.ChangeTabPageVisible(1, True)
        Else
            TabPage1.Text = "②リサイズ設定"
            Label19.Visible = False
            _tabPageManager.ChangeTabPageVisible(1, False)
        End If
        ResetDestSize()
    End Sub

    Private Sub OptTargetFolder_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptTargetFolder0.CheckedChanged, OptTargetFolder1.CheckedChanged
        If Not FlagFormShown Then Exit Sub
        If FlagCheck Then Exit Sub
        ' CheckedChanged は外れた方にも来るので、選ばれた方だけで処理する
        If CType(sender, RadioButton).Checked = False Then Exit Sub
        If OptTargetFolder1.Checked Then
            'フォルダ内の全画像：サブフォルダも選べる
            CheckSubFolder.Enabled = True
        Else
            '選択中の画像：サブフォルダは対象外
            FlagCheck = True
            CheckSubFolder.Checked = False
            FlagCheck = False
            CheckSubFolder.Enabled = False
            btnExclude.Enabled = False
        End If
        ResetDestSize()
        Application.DoEvents()
        GetFileNum(cDrawPicture.mstrPath)
    End Sub

    ''' <summary>リサイズする画像の一覧</summary>
    Private Sub btnPicList_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPicList.Click
        If cDrawPicture.GetUbound(emFiles, 0) = -1 Then
            MessageBox.Show("リサイズする画像ファイルがありません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        Using frm As New Form
            Dim lv As New ListView
            Dim btn As New Button
            frm.Text = "リサイズ対象の画像一覧(" & emFiles.Length.ToString & "枚)"
            frm.Font = Me.Font
            frm.ClientSize = New Size(560, 380)
            frm.StartPosition = FormStartPosition.CenterParent
            frm.MinimizeBox = False
            frm.ShowInTaskbar = False
            With lv
                .View = View.Details
                .FullRowSelect = True
                .GridLines = True
                .SetBounds(8, 8, 544, 328)
                .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
                .Columns.Add("ファイル名", 200)
                .Columns.Add("容量", 80, HorizontalAlignment.Right)
                .Columns.Add("フォルダ", 250)
                .BeginUpdate()
                For Each strFile As String In emFiles
                    Dim strSize As String = String.Empty
                    Try
                        strSize = CInt((New FileInfo(strFile).Length + 1023) \ 1024).ToString & "KB"
                    Catch
                    End Try
                    .Items.Add(New ListViewItem(New String() {Path.GetFileName(strFile), strSize, Path.GetDirectoryName(strFile)}))
                Next
                .EndUpdate()
            End With
            With btn
                .Text = "閉じる"
                .DialogResult = DialogResult.Cancel
                .SetBounds(462, 344, 90, 28)
                .Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
            End With
            frm.Controls.Add(lv)
            frm.Controls.Add(btn)
            frm.CancelButton = btn
            frm.ShowDialog(Me)
        End Using
    End Sub

#End Region

#Region "対象画像の検索"

    ''' <summary>容量削減効果の概算を消す（条件が変わったとき）。</summary>
    Private Sub ResetDestSize()
        lblDestSize.Text = "-  MB"
        lblDestSize.Refresh()
    End Sub

    ''' <summary>ファイルが対象の画像形式（①のチェック）かどうか</summary>
    Private Function IsTargetPicFile(ByVal strFilePath As String) As Boolean
        Select Case Path.GetExtension(strFilePath).ToUpper
            Case ".JPG", ".JPEG"
                Return CheckJPG.Checked
            Case ".BMP"
                Return CheckBMP.Checked
            Case ".TIF", ".TIFF"
                Return CheckTIF.Checked
            Case ".PNG"
                Return CheckPNG.Checked
        End Select
        Return False
    End Function

    ''' <summary>フォルダの直下に対象の画像があるかどうか</summary>
    Private Function HasThisFolderPic(ByVal strFolderPath As String) As Boolean
        Try
            If strFolderPath = String.Empty OrElse Not Directory.Exists(strFolderPath) Then Return False
            For Each strFile As String In Directory.GetFiles(strFolderPath)
                If IsTargetPicFile(strFile) Then Return True
            Next
        Catch
        End Try
        Return False
    End Function

    ''' <summary>サブフォルダが除外設定に当たるかどうか</summary>
    Private Function IsExcludedFolder(ByVal strFolderPath As String) As Boolean
        If cPublicVar.m_FlagExcludeFromResize = False Then Return False
        If cPublicVar.m_strExcludePrefix = String.Empty Then Return False
        Return Path.GetFileName(strFolderPath.TrimEnd(Path.DirectorySeparatorChar)).StartsWith(cPublicVar.m_strExcludePrefix, StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>フォルダ内の対象画像を集める（サブフォルダも対象なら下の階層も）。中止で False。</summary>
    Private Function CollectFolderPic(ByVal strFolderPath As String, ByVal FlagSubFolder As Boolean, ByVal colFiles As List(Of String)) As Boolean
        Dim strFiles() As String

        lblSearchFolderPath.Text = strFolderPath
        lblSearchFolderPath.Refresh()
        Try
            strFiles = Directory.GetFiles(strFolderPath)
            Array.Sort(strFiles, StringComparer.OrdinalIgnoreCase)
            For Each strFile As String In strFiles
                If IsTargetPicFile(strFile) Then colFiles.Add(strFile)
            Next
        Catch
        End Try
        lblTotalPicNum.Text = "(" & colFiles.Count.ToString & "枚)"
        lblTotalPicNum.Refresh()
        Application.DoEvents()
        If cPublicVar.m_FlagBreak Then Return False

        If FlagSubFolder Then
            Dim strFolders() As String = Nothing
            Try
                strFolders = Directory.GetDirectories(strFolderPath)
                Array.Sort(strFolders, StringComparer.OrdinalIgnoreCase)
            Catch
            End Try
            If strFolders IsNot Nothing Then
                For Each strSub As String In strFolders
                    If IsExcludedFolder(strSub) Then
                        emExcludeFolderNum += 1
                        Continue For
                    End If
                    emTotalFolderNum += 1
                    If CollectFolderPic(strSub, True, colFiles) = False Then Return False
                Next
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' リサイズの対象の画像（サムネイル欄の選択中の画像、またはフォルダ内の全画像）を数え、
    ''' emFiles と cPublicVar.m_ResizeFiles に入れて、枚数・容量を表示する。
    ''' </summary>
    Private Sub GetFileNum(ByVal strFolderPath As String)
        Dim colFiles As New List(Of String)
        Dim FlagComplete As Boolean = True

        If FlagBusy Then Exit Sub
        FlagBusy = True
        cPublicVar.m_FlagBreak = False
        emTotalFolderNum = 1
        emExcludeFolderNum = 0

        If OptTargetFolder0.Checked Then
            'サムネイル欄で選択中の画像
            For i As Integer = 1 To cPublicVar.m_SelectedTotalNum
                Dim nIndex As Integer = cPublicVar.PicNumStorage(i) + 1
                If nIndex < 1 Or nIndex > cDrawPicture.GetUbound(strMyFile, 0) Then Continue For
                Dim strFile As String = cDrawPicture.mstrPath & strMyFile(nIndex)
                If IsTargetPicFile(strFile) AndAlso File.Exists(strFile) Then colFiles.Add(strFile)
            Next
        ElseIf strFolderPath <> String.Empty AndAlso Directory.Exists(strFolderPath) Then
            'フォルダ内の全画像
            SetPanelSearching(EnumPanelSearching.MM_Searching)
            With ProgressBar1
                .Style = ProgressBarStyle.Marquee
                .Refresh()
            End With
            FlagComplete = CollectFolderPic(strFolderPath, CheckSubFolder.Checked, colFiles)
            ProgressBar1.Style = ProgressBarStyle.Blocks
            panelSearching.Visible = False
        End If

        If FlagComplete = False Then
            '中止したときは途中までの画像を対象にしない
            colFiles.Clear()
        End If

        If colFiles.Count > 0 Then
            emFiles = colFiles.ToArray()
        Else
            emFiles = Nothing
        End If
        If emFiles Is Nothing Then
            cPublicVar.m_ResizeFiles = Nothing
        Else
            cPublicVar.m_ResizeFiles = CType(emFiles.Clone(), String())
        End If

        '枚数と容量
        emTotalFileSize = 0
        emMaxFileSize = 0
        emMinFileSize = 0
        For Each strFile As String In colFiles
            Dim nLength As Single = 0
            Try
                nLength = New FileInfo(strFile).Length
            Catch
            End Try
            emTotalFileSize += nLength
            If nLength > emMaxFileSize Then emMaxFileSize = nLength
            If emMinFileSize = 0 Or nLength < emMinFileSize Then emMinFileSize = nLength
        Next
        m_TotalFileSize = emTotalFileSize
        emintCount = colFiles.Count

        lblTargetPicNum.Text = colFiles.Count.ToString
        If colFiles.Count > 0 Then
            lblMaxMinFileSize.Text = "(" & CInt(Int((emMaxFileSize + 1023) / 1024)).ToString & "KB ～" & CInt(Int((emMinFileSize + 1023) / 1024)).ToString & "KB)"
        Else
            lblMaxMinFileSize.Text = String.Empty
        End If
        lblSrcSize.Text = Math.Round(emTotalFileSize / 1024.0 / 1024.0, 2).ToString & "MB"
        lblTargetFolderNum.Text = emTotalFolderNum.ToString
        lblExcludeFolderNum.Text = "(除外フォルダ数・・・" & emExcludeFolderNum.ToString & ")"

        FlagBusy = False
        cPublicVar.m_FlagBreak = False
    End Sub

    ''' <summary>パノラマ(合成)写真のタブに PanoramaResizeSetting を入れる（ControlSetting の②と同じ）。</summary>
    Private Sub ControlSettingPanorama()
        Dim Index As Integer
        Dim blnOldFlagCheck As Boolean = FlagCheck

        FlagCheck = True
        With cPublicVar.m_ThumbNailResizeSetting.PanoramaResizeSetting
            With ComboSizeRatio1
                .BeginUpdate()
                .Items.Clear()
                For Index = 20 To 1 Step -1
                    .Items.Add((Index * 5).ToString)
                Next
                .EndUpdate()
                .Enabled = False
            End With
            If cPublicVar.m_ThumbNailResizeSetting.PanoramaResizeSetting.IntRatioIndex >= 0 And _
               cPublicVar.m_ThumbNailResizeSetting.PanoramaResizeSetting.IntRatioIndex < 20 Then
                ComboSizeRatio1.SelectedIndex = .IntRatioIndex
            Else
                ComboSizeRatio1.SelectedIndex = 0
            End If

            With ComboSaveQuality1
                .BeginUpdate()
                .Items.Clear()
                For Index = 20 To 1 Step -1
                    .Items.Add((Index * 5).ToString)
                Next
                .EndUpdate()
                .Enabled = False
            End With
            If .SaveQuality >= 5 And .SaveQuality <= 100 Then
                ComboSaveQuality1.SelectedIndex = CInt(20 - .SaveQuality / 5)
            Else
                ComboSaveQuality1.SelectedIndex = 0
            End If

            CheckPanoramaResizeOverDisable.Checked = .FlagResizeOverDisable

            txtWidth1.Text = "320"
            txtWidth1.Enabled = False
            txtHeight1.Text = "240"
            txtHeight1.Enabled = False
            Label23.Enabled = False
            Label25.Enabled = False
            Label22.Enabled = False
            Label28.Enabled = False

            Select Case .OptionIndex
                Case 0 : OptSize10.Checked = True
                Case 1 : OptSize11.Checked = True
                Case 2 : OptSize12.Checked = True
                Case 3 : OptSize13.Checked = True
                Case 4 : OptSize14.Checked = True
                Case 5 : OptSize15.Checked = True
                Case 6 : OptSize16.Checked = True
                Case 7 : OptSize17.Checked = True
                Case 8 : OptSize18.Checked = True
                Case 9 : OptSize19.Checked = True
                Case 10 : OptSize110.Checked = True
            End Select
            chkLockAspectRatio1.ForeColor = SystemColors.ControlDark
            chkLockAspectRatio1.AutoCheck = False
            chkLockAspectRatio1.Checked = True
            If .OptionIndex = 9 Then
                txtWidth1.Text = CStr(.bW)
                txtWidth1.Enabled = True
                txtHeight1.Text = CStr(.bH)
                txtHeight1.Enabled = True
                Label23.Enabled = True
                Label25.Enabled = True
                chkLockAspectRatio1.ForeColor = SystemColors.ControlText
                chkLockAspectRatio1.AutoCheck = True
                chkLockAspectRatio1.Checked = .FlagLockAspectRatio
            ElseIf .OptionIndex = 10 Then
                ComboSizeRatio1.Enabled = True
                Label22.Enabled = True
                Label28.Enabled = True
            End If

            Label18.Enabled = False
            txtSaveFileSize1.Enabled = False
            Label9.Enabled = False
            txtSaveFileSize1.Text = "500"
            Select Case .SelectFileSizeType
                Case cPublicVar.EnumResizedFileSizeType.MM_SaveQuality
                    OptFileSize11.Checked = True
                    ComboSaveQuality1.Enabled = True
                    Label18.Enabled = True
                Case cPublicVar.EnumResizedFileSizeType.MM_SaveFileSize
                    OptFileSize12.Checked = True
                    txtSaveFileSize1.Enabled = True
                    Label9.Enabled = True
                    txtSaveFileSize1.Text = .SaveFileSize.ToString
                Case Else
                    OptFileSize10.Checked = True
            End Select
        End With
        FlagCheck = blnOldFlagCheck
    End Sub

#End Region

End Class
End Namespace

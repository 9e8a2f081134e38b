' Collects album search conditions and stores them in mFileSearch.m_AlbumFolderSearchInfo, so they
' refill the dialog next time, then runs the search in SearchAlbumFiles. Hits go to
' frmSearchResult through its shared m_AlbumSearchedFilePath array before that form is shown
' modally. Afterwards this dialog checks cDrawPicture.m_ReturnDialog to decide whether to close as
' well. An empty result shows a message and leaves the dialog open for new conditions.
Option Strict Off
Option Explicit On

Imports System.IO

Namespace FreePhotomasterPro.NET
''' <summary>
''' アルバムデータの検索（アルバムデータ欄の「検索」、Thumbnail.btnAlbumFolderSearch_Click → AlbumFolderSearch）。
''' アルバムデータ欄で選んでいるフォルダ（m_Tree2NodePath）から、名前のパターン・更新日・サブフォルダの条件
''' （mFileSearch.m_AlbumFolderSearchInfo）でアルバムファイルを探し、検索結果（frmSearchResult）に出す。
''' 検索結果でアルバムデータに移ると、frmSearchResult がこの画面を閉じ、m_ReturnDialog は OK になる。
''' </summary>
Public Class frmAlbumFolderSearchInfo
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents lblPattern As System.Windows.Forms.Label
    Friend WithEvents txtSearchPattern As System.Windows.Forms.TextBox
    Friend WithEvents CheckCase As System.Windows.Forms.CheckBox
    Friend WithEvents CheckSubFolder As System.Windows.Forms.CheckBox
    Friend WithEvents CheckDate As System.Windows.Forms.CheckBox
    Friend WithEvents dtpStart As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblTo As System.Windows.Forms.Label
    Friend WithEvents dtpEnd As System.Windows.Forms.DateTimePicker
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.lblPattern = New System.Windows.Forms.Label()
        Me.txtSearchPattern = New System.Windows.Forms.TextBox()
        Me.CheckCase = New System.Windows.Forms.CheckBox()
        Me.CheckSubFolder = New System.Windows.Forms.CheckBox()
        Me.CheckDate = New System.Windows.Forms.CheckBox()
        Me.dtpStart = New System.Windows.Forms.DateTimePicker()
        Me.lblTo = New System.Windows.Forms.Label()
        Me.dtpEnd = New System.Windows.Forms.DateTimePicker()
        Me.btnSearch = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblMessage
        '
        Me.lblMessage.Location = New System.Drawing.Point(14, 10)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(380, 32)
        Me.lblMessage.Text = "アルバムデータ欄で選択しているフォルダからアルバムデータを検索します。"
        '
        'lblPattern
        '
        Me.lblPattern.Location = New System.Drawing.Point(14, 48)
        Me.lblPattern.Name = "lblPattern"
        Me.lblPattern.Size = New System.Drawing.Size(380, 18)
        Me.lblPattern.Text = "アルバムデータ名（* ? を使えます）"
        '
        'txtSearchPattern
        '
        Me.txtSearchPattern.Location = New System.Drawing.Point(14, 68)
        Me.txtSearchPattern.Name = "txtSearchPattern"
        Me.txtSearchPattern.Size = New System.Drawing.Size(380, 19)
        '
        'CheckCase
        '
        Me.CheckCase.Location = New System.Drawing.Point(14, 96)
        Me.CheckCase.Name = "CheckCase"
        Me.CheckCase.Size = New System.Drawing.Size(380, 20)
        Me.CheckCase.Text = "大文字と小文字を区別する"
        '
        'CheckSubFolder
        '
        Me.CheckSubFolder.Location = New System.Drawing.Point(14, 118)
        Me.CheckSubFolder.Name = "CheckSubFolder"
        Me.CheckSubFolder.Size = New System.Drawing.Size(380, 20)
        Me.CheckSubFolder.Text = "サブフォルダも検索する"
        '
        'CheckDate
        '
        Me.CheckDate.Location = New System.Drawing.Point(14, 140)
        Me.CheckDate.Name = "CheckDate"
        Me.CheckDate.Size = New System.Drawing.Size(380, 20)
        Me.CheckDate.Text = "更新日で検索する"
        '
        'dtpStart
        '
        Me.dtpStart.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.dtpStart.Location = New System.Drawing.Point(32, 164)
        Me.dtpStart.Name = "dtpStart"
        Me.dtpStart.Size = New System.Drawing.Size(150, 19)
        '
        'lblTo
        '
        Me.lblTo.Location = New System.Drawing.Point(188, 166)
        Me.lblTo.Name = "lblTo"
        Me.lblTo.Size = New System.Drawing.Size(24, 18)
        Me.lblTo.Text = "～"
        '
        'dtpEnd
        '
        Me.dtpEnd.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.dtpEnd.Location = New System.Drawing.Point(214, 164)
        Me.dtpEnd.Name = "dtpEnd"
        Me.dtpEnd.Size = New System.Drawing.Size(150, 19)
        '
        'btnSearch
        '
        Me.btnSearch.Location = New System.Drawing.Point(224, 198)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Size = New System.Drawing.Size(82, 26)
        Me.btnSearch.Text = "検索"
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(312, 198)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(82, 26)
        Me.btnCancel.Text = "キャンセル"
        '
        'frmAlbumFolderSearchInfo
        '
        Me.AcceptButton = Me.btnSearch
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(408, 236)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.lblPattern)
        Me.Controls.Add(Me.txtSearchPattern)
        Me.Controls.Add(Me.CheckCase)
        Me.Controls.Add(Me.CheckSubFolder)
        Me.Controls.Add(Me.CheckDate)
        Me.Controls.Add(Me.dtpStart)
        Me.Controls.Add(Me.lblTo)
        Me.Controls.Add(Me.dtpEnd)
        Me.Controls.Add(Me.btnSearch)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAlbumFolderSearchInfo"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "アルバムデータの検索"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Private Sub frmAlbumFolderSearchInfo_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        cDrawPicture.m_ReturnDialog = DialogResult.Cancel
        With mFileSearch.m_AlbumFolderSearchInfo
            txtSearchPattern.Text = .SearchPattern
            CheckCase.Checked = .FlagCase
            CheckSubFolder.Checked = .FlagSubFolder
            CheckDate.Checked = .FlagDate
            ' Date.MinValue marks a date that was never stored, in which case the picker keeps its
            ' default.
            If .StartDateTime <> Date.MinValue Then dtpStart.Value = .StartDateTime
            If .EndDateTime <> Date.MinValue Then dtpEnd.Value = .EndDateTime
        End With
        ' Called directly because loading CheckDate may not change its value, and then no event
        ' would enable or disable the pickers.
        CheckDate_CheckedChanged(CheckDate, EventArgs.Empty)
    End Sub

    Private Sub CheckDate_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckDate.CheckedChanged
        dtpStart.Enabled = CheckDate.Checked
        dtpEnd.Enabled = CheckDate.Checked
    End Sub

    Private Sub btnSearch_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        With mFileSearch.m_AlbumFolderSearchInfo
            ' An empty box searches with *, which matches every name.
            .SearchPattern = If(txtSearchPattern.Text = String.Empty, "*", txtSearchPattern.Text)
            .FlagCase = CheckCase.Checked
            .FlagSubFolder = CheckSubFolder.Checked
            .FlagDate = CheckDate.Checked
            ' Only the date part is kept, so the range works in whole days.
            .StartDateTime = dtpStart.Value.Date
            .EndDateTime = dtpEnd.Value.Date
        End With
        Dim found As List(Of String) = SearchAlbumFiles(cPublicVar.m_Tree2NodePath, mFileSearch.m_AlbumFolderSearchInfo)
        If found.Count = 0 Then
            MessageBox.Show("条件に合うアルバムデータは見つかりませんでした。", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        frmSearchResult.m_AlbumSearchedFilePath = found.ToArray()
        frmSearchResult.ShowDialog(Me)
        ' 検索結果でアルバムデータに移ったとき（frmSearchResult がこの画面を閉じる）
        If cDrawPicture.m_ReturnDialog = DialogResult.OK Then Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        cDrawPicture.m_ReturnDialog = DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' strFolder（と条件によりサブフォルダ）にあるアルバムファイル（GetAlbumExt）のうち、アルバムデータ名
    ''' （mFileSearch.GetFolderName）がパターンに合い、条件によっては更新日が範囲に入るもの。
    ''' </summary>
    Private Shared Function SearchAlbumFiles(ByVal strFolder As String, ByVal info As mFileSearch.AlbumFolderSearchInfo) As List(Of String)
        Dim found As New List(Of String)
        ' A null or missing folder gives an empty list, which the caller reports as no match.
        If strFolder Is Nothing OrElse Directory.Exists(strFolder) = False Then Return found
        Dim pattern As String = info.SearchPattern
        Dim files() As String
        ' If listing fails anywhere, for example in an unreadable subfolder when AllDirectories is
        ' used, the whole search returns an empty list rather than partial results.
        Try
            files = Directory.GetFiles(strFolder, "*" & mFileOpenNew.GetAlbumExt(), If(info.FlagSubFolder, SearchOption.AllDirectories, SearchOption.TopDirectoryOnly))
        Catch
            Return found
        End Try
        For Each strPath As String In files
            ' Each hit is checked again: files whose GetKAKUTYOSI result differs from the
            ' upper-cased GetAlbumExt are skipped.
            If cAlbum1.GetKAKUTYOSI(strPath) <> mFileOpenNew.GetAlbumExt().ToUpper Then Continue For
            Dim strName As String = mFileSearch.GetFolderName(strPath)
            ' The other branch lowers both sides so that case is ignored. With FlagCase False,
            ' pattern Trip* and name tripA become trip* and tripa, which match.
            If info.FlagCase Then
                If Not strName Like pattern Then Continue For
            Else
                If Not strName.ToLower Like pattern.ToLower Then Continue For
            End If
            If info.FlagDate Then
                Dim d As Date = File.GetLastWriteTime(strPath).Date
                ' Both ends are inclusive: with start and end on the same day, files written that
                ' day match, and a start after the end matches nothing.
                If d < info.StartDateTime.Date OrElse d > info.EndDateTime.Date Then Continue For
            End If
            found.Add(strPath)
        Next
        Return found
    End Function

End Class
End Namespace

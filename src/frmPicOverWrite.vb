' Confirms overwriting when a copy or move meets an existing file or folder of the same name. Load
' reads the destination path, the source path and the file/folder kind from Thumbnail's shared
' fields. It then fills the labels with each path plus its details from GetInfo, and presets the
' answer to MM_No. Each of the four buttons stores its answer in cAlbum1.m_OverWriteReturnKind
' through SetAnswer and closes the form.
Option Strict Off
Option Explicit On

Imports System.IO

Namespace FreePhotomasterPro.NET
''' <summary>
''' コピー・移動先に同じ名前のファイル（フォルダ）があるときの確認。Thumbnail.emSrcFileFolderPath（元）と
''' emDestFileFolderPath（先）、emFileFolderOverWrite（ファイルかフォルダか）を示し、答えを
''' cAlbum1.m_OverWriteReturnKind に残す（上書き／上書きしない／すべて上書き／すべて上書きしない）。
''' </summary>
Public Class frmPicOverWrite
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents lblDest As System.Windows.Forms.Label
    Friend WithEvents lblSrc As System.Windows.Forms.Label
    Friend WithEvents btnOverWrite As System.Windows.Forms.Button
    Friend WithEvents btnNo As System.Windows.Forms.Button
    Friend WithEvents btnAllOverWrite As System.Windows.Forms.Button
    Friend WithEvents btnAllNo As System.Windows.Forms.Button

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.lblDest = New System.Windows.Forms.Label()
        Me.lblSrc = New System.Windows.Forms.Label()
        Me.btnOverWrite = New System.Windows.Forms.Button()
        Me.btnNo = New System.Windows.Forms.Button()
        Me.btnAllOverWrite = New System.Windows.Forms.Button()
        Me.btnAllNo = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblMessage
        '
        Me.lblMessage.Location = New System.Drawing.Point(14, 12)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(450, 34)
        '
        'lblDest
        '
        Me.lblDest.AutoEllipsis = True
        Me.lblDest.Location = New System.Drawing.Point(14, 52)
        Me.lblDest.Name = "lblDest"
        Me.lblDest.Size = New System.Drawing.Size(450, 44)
        '
        'lblSrc
        '
        Me.lblSrc.AutoEllipsis = True
        Me.lblSrc.Location = New System.Drawing.Point(14, 100)
        Me.lblSrc.Name = "lblSrc"
        Me.lblSrc.Size = New System.Drawing.Size(450, 44)
        '
        'btnOverWrite
        '
        Me.btnOverWrite.Location = New System.Drawing.Point(14, 154)
        Me.btnOverWrite.Name = "btnOverWrite"
        Me.btnOverWrite.Size = New System.Drawing.Size(108, 26)
        Me.btnOverWrite.Text = "上書きする"
        '
        'btnNo
        '
        Me.btnNo.Location = New System.Drawing.Point(128, 154)
        Me.btnNo.Name = "btnNo"
        Me.btnNo.Size = New System.Drawing.Size(108, 26)
        Me.btnNo.Text = "上書きしない"
        '
        'btnAllOverWrite
        '
        Me.btnAllOverWrite.Location = New System.Drawing.Point(242, 154)
        Me.btnAllOverWrite.Name = "btnAllOverWrite"
        Me.btnAllOverWrite.Size = New System.Drawing.Size(108, 26)
        Me.btnAllOverWrite.Text = "すべて上書き"
        '
        'btnAllNo
        '
        Me.btnAllNo.Location = New System.Drawing.Point(356, 154)
        Me.btnAllNo.Name = "btnAllNo"
        Me.btnAllNo.Size = New System.Drawing.Size(108, 26)
        Me.btnAllNo.Text = "すべて上書きしない"
        '
        'frmPicOverWrite
        '
        Me.AcceptButton = Me.btnOverWrite
        Me.CancelButton = Me.btnNo
        Me.ClientSize = New System.Drawing.Size(478, 192)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.lblDest)
        Me.Controls.Add(Me.lblSrc)
        Me.Controls.Add(Me.btnOverWrite)
        Me.Controls.Add(Me.btnNo)
        Me.Controls.Add(Me.btnAllOverWrite)
        Me.Controls.Add(Me.btnAllNo)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPicOverWrite"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "上書きの確認"
        Me.ResumeLayout(False)
    End Sub

    ''' <summary>
    ''' Returns the path followed by its last-write time, and for a file also its size in KB rounded
    ''' up: 0 bytes gives 0 KB, 1 or 1024 bytes give 1 KB, and 1025 bytes give 2 KB. If the path
    ''' does not exist or reading it throws, the bare path is returned.
    ''' </summary>
    Private Function GetInfo(ByVal strPath As String, ByVal FlagFolder As Boolean) As String
        Try
            If FlagFolder Then
                If Directory.Exists(strPath) Then Return strPath & vbCrLf & "更新日時：" & Directory.GetLastWriteTime(strPath).ToString("yyyy/MM/dd HH:mm:ss")
            Else
                If File.Exists(strPath) Then
                    Dim fi As New FileInfo(strPath)
                    ' A size beyond Integer range makes CInt throw, which is caught and leaves the
                    ' bare path.
                    Return strPath & vbCrLf & "サイズ：" & Format(CInt((fi.Length + 1023) \ 1024), "#,##0") & " KB　更新日時：" & fi.LastWriteTime.ToString("yyyy/MM/dd HH:mm:ss")
                End If
            End If
        Catch
        End Try
        Return strPath
    End Function

    Private Sub frmPicOverWrite_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The kind decides both the wording and whether GetInfo looks up a folder or a file.
        Dim FlagFolder As Boolean = (Thumbnail.emFileFolderOverWrite = Thumbnail.EnumFileFolderOverWrite.MM_Folder)
        Dim strName As String = Path.GetFileName(Thumbnail.emDestFileFolderPath)

        ' 閉じるボタンで閉じたときは、このファイルだけ上書きしない。
        cAlbum1.m_OverWriteReturnKind = cAlbum1.EnumOverWriteReturnKind.MM_No

        If FlagFolder Then
            Me.Text = "フォルダの上書きの確認"
            lblMessage.Text = "コピー先には既に同じ名前のフォルダ「" & strName & "」があります。" & vbCrLf & "上書きしますか？"
            lblDest.Text = "コピー先：" & GetInfo(Thumbnail.emDestFileFolderPath, True)
            lblSrc.Text = "コピー元：" & GetInfo(Thumbnail.emSrcFileFolderPath, True)
        Else
            Me.Text = "ファイルの上書きの確認"
            lblMessage.Text = "コピー先には既に同じ名前のファイル「" & strName & "」があります。" & vbCrLf & "上書きしますか？"
            lblDest.Text = "コピー先：" & GetInfo(Thumbnail.emDestFileFolderPath, False)
            lblSrc.Text = "コピー元：" & GetInfo(Thumbnail.emSrcFileFolderPath, False)
        End If
    End Sub

    Private Sub SetAnswer(ByVal Kind As cAlbum1.EnumOverWriteReturnKind)
        ' The answer is stored before Close, so it is already in place when the modal call
        ' returns.
        cAlbum1.m_OverWriteReturnKind = Kind
        Me.Close()
    End Sub

    Private Sub btnOverWrite_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOverWrite.Click
        SetAnswer(cAlbum1.EnumOverWriteReturnKind.MM_OverWrite)
    End Sub

    ''' <summary>
    ''' Esc also lands here, because btnNo is the form's CancelButton.
    ''' </summary>
    Private Sub btnNo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNo.Click
        SetAnswer(cAlbum1.EnumOverWriteReturnKind.MM_No)
    End Sub

    Private Sub btnAllOverWrite_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAllOverWrite.Click
        SetAnswer(cAlbum1.EnumOverWriteReturnKind.MM_AllOverWrite)
    End Sub

    Private Sub btnAllNo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAllNo.Click
        SetAnswer(cAlbum1.EnumOverWriteReturnKind.MM_AllNo)
    End Sub

End Class
End Namespace

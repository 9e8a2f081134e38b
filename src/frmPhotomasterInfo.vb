' Shows a notice read from a text file whose path comes from Thumbnail, filling labels and a
' read-only contents box with items looked up by numbered keys. The Load handler reads the whole
' file once, using the encoding cAlbum1 picks, and hands the line array to the Thumbnail lookup
' helpers. The already-read button writes the displayed start date to a separate date file,
' creating folders first, then closes the form; the button is disabled when PhotomasterInfoKind is
' MM_Running. Clicking the home-page label or picture opens a web page, and mouse handlers show a
' hand cursor over them.
Option Explicit On 
Imports System
Imports system.Math
Imports System.Runtime.InteropServices
Imports System.ComponentModel
Imports System.IO

Namespace FreePhotomasterPro.NET
Public Class frmPhotomasterInfo

    Private Sub frmPhotomasterInfo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim strPhotomasterInfoFilePath As String
        Dim strPhotomasterInfoFileBuf() As String

        Dim strTargetOldVersion As String
        Dim strTargetLateVersion As String

        strPhotomasterInfoFilePath = Thumbnail.GetPhotomasterInfoFilePath
        ' Every lookup below searches this same array, so the file is read only once per form
        ' load.
        strPhotomasterInfoFileBuf = System.IO.File.ReadAllLines(strPhotomasterInfoFilePath, _
                cAlbum1.GetPhotomasEncoding(strPhotomasterInfoFilePath, cAlbum1.EnumFileReadOrSave.MM_FileRead))

        Me.lblTitle.Text = Thumbnail.GetPhotomasterInfoItem(strPhotomasterInfoFileBuf, "1.タイトル")                ' frmTitle
        Me.lblStart.Text = Thumbnail.GetPhotomasterInfoItem(strPhotomasterInfoFileBuf, "2.提供日(開始)")            ' frmStart
        Me.lblEnd.Text = Thumbnail.GetPhotomasterInfoItem(strPhotomasterInfoFileBuf, "3.提供日(終了)")              ' frmEnd
        Me.lblPriority.Text = Thumbnail.GetPhotomasterInfoItem(strPhotomasterInfoFileBuf, "4.重要度")                ' frmPriority

        strTargetOldVersion = String.Empty
        strTargetLateVersion = String.Empty
        ' The target-version item holds two values, so this helper fills both ByRef strings; they
        ' start empty so the labels stay blank if the helper sets nothing.
        Thumbnail.GetPhotomasterInfoTargetVersionItem(strPhotomasterInfoFileBuf, "6.対象バージョン", _
                        strTargetOldVersion, strTargetLateVersion)
        Me.lblTargetOldVersion.Text = strTargetOldVersion
        ' Refresh repaints the label at once instead of waiting for the next paint message.
        Me.lblTargetOldVersion.Refresh()
        Me.lblTargetLateVersion.Text = strTargetLateVersion
        Me.lblTargetLateVersion.Refresh()

        Me.txtContents.Multiline = True
        Me.txtContents.ScrollBars = ScrollBars.Vertical
        Me.txtContents.ReadOnly = True
        Me.txtContents.Text = Thumbnail.GetPhotomasterInfoItem(strPhotomasterInfoFileBuf, "5.内容")

        ' When the notice is shown in the running mode, it cannot be marked as read, so the button
        ' is disabled; in any other mode it is enabled.
        If PhotomasterInfoKind = EnumPhotomasterInfoKind.MM_Running Then
            Me.btnAlreadyRead.Enabled = False
        Else
            Me.btnAlreadyRead.Enabled = True
        End If

    End Sub

    Private Sub btnAlreadyRead_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAlreadyRead.Click
        Dim strPhotomasterInfoDateFilePath As String
        Dim strPhotomasterAppDataFolder As String
        Dim strPhotomasterProFolder As String

        ''' PhotomasterProパス　＋　「NoticeDate.txt」
        ''' フォーム表示時の値で上書き
        ''' （ファイル、パス存在しない場合は何もしない・・・って、パスは存在するはず、ファイルも作成済のはず。)
        strPhotomasterAppDataFolder = System.Environment.GetFolderPath( _
                        System.Environment.SpecialFolder.ApplicationData)
        If strPhotomasterAppDataFolder.Substring(strPhotomasterAppDataFolder.Length - 1, 1) <> m_strPathSeparatorChar Then
            strPhotomasterAppDataFolder = strPhotomasterAppDataFolder & m_strPathSeparatorChar
        End If

        '' アプリケーションデータフォルダ存在確認、無ければ作成
        strPhotomasterProFolder = strPhotomasterAppDataFolder & "PhotomasterPro"
        If My.Computer.FileSystem.DirectoryExists(strPhotomasterProFolder) = False Then
            Try
                My.Computer.FileSystem.CreateDirectory(strPhotomasterProFolder)
            Catch
                ' If the folder cannot be created, the handler returns without writing, and the
                ' form stays open.
                Exit Sub
            End Try
        End If

        strPhotomasterInfoDateFilePath = Thumbnail.GetPhotomasterInfoDateFilePath

        '' 保存フォルダ存在確認、無ければ作成
        Dim strParentFolder As String

        ' The date file may live in a different folder from the one checked above, so its own
        ' parent folder is checked and created as well.
        strParentFolder = GetParentFolderPath(strPhotomasterInfoDateFilePath)
        If My.Computer.FileSystem.DirectoryExists(strParentFolder) = False Then
            Try
                My.Computer.FileSystem.CreateDirectory(strParentFolder)
            Catch
                Exit Sub
            End Try
        End If

        '' ファイル書き込み
        Dim objFileWriter As StreamWriter = Nothing
        ' With append set to False, any previous contents are replaced, so the file holds only the
        ' latest start date.
        objFileWriter = New StreamWriter( _
                       strPhotomasterInfoDateFilePath, False, cAlbum1.GetPhotomasEncoding(strPhotomasterInfoDateFilePath, cAlbum1.EnumFileReadOrSave.MM_FileSave))

        ' The start date shown on the form is what gets recorded, not the current date.
        objFileWriter.WriteLine(Me.lblStart.Text)

        objFileWriter.Close()
        Me.Close()

    End Sub

    ' ホームページのURLをクリックした時、Webページを開く
    Private Sub lblHomePage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblHomePage.Click

        ' DoEvents lets pending UI messages, such as the click repaint, run before the process
        ' starts.
        System.Windows.Forms.Application.DoEvents()
        Dim p As New System.Diagnostics.Process()
        p.StartInfo.FileName = "http://www.lanraren.jp/"
        ' Starting a process with a web address as its file name relies on shell execution to open
        ' the page in the default browser.
        p.Start()

    End Sub

    ' ホームページのURLをクリックした時、Webページを開く
    Private Sub PictureBox2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox2.Click

        System.Windows.Forms.Application.DoEvents()
        Dim p As New System.Diagnostics.Process()
        p.StartInfo.FileName = "http://www.lanraren.jp/"
        p.Start()

    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub PictureBox2_MouseMove(ByVal sender As Object, _
            ByVal e As System.Windows.Forms.MouseEventArgs) _
            Handles PictureBox2.MouseMove
        'マウスカーソルをポインタにする（Hand)
        CType(sender, System.Windows.Forms.PictureBox).Cursor = _
        System.Windows.Forms.Cursors.Hand
    End Sub

    Private Sub lblHomePage_MouseMove(ByVal sender As Object, _
            ByVal e As System.Windows.Forms.MouseEventArgs) _
            Handles lblHomePage.MouseMove
        'マウスカーソルをポインタにする（Hand)
        CType(sender, System.Windows.Forms.Label).Cursor = _
        System.Windows.Forms.Cursors.Hand
    End Sub

    ''' <summary>
    ''' Resets the cursor to the default arrow when the pointer enters the form itself, so the hand
    ''' cursor only appears over the link controls.
    ''' </summary>
    Private Sub frmMapgetInfo_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.MouseEnter
        '"Default"にすれば矢印カーソルになる。
        CType(sender, System.Windows.Forms.Form).Cursor = Cursors.Default
    End Sub

End Class
End Namespace

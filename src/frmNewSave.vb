' Asks for an album or album-template name and prepares the folder it will be saved in, leaving
' the actual save to the caller. Load fixes emParentFolderPath, lists the existing album data from
' Thumbnail.ListView1 and prefills the name. OK checks the name, then either confirms an overwrite
' or creates a new folder. Only after that does it write the shared results and set m_ReturnDialog
' to OK; every other way out leaves m_ReturnDialog at Cancel.
Option Strict Off
Option Explicit On

Imports System.IO

Namespace FreePhotomasterPro.NET
''' <summary>
''' アルバムデータ欄の「名前を付けて保存」。アルバムデータ欄のフォルダ（Thumbnail.strMdlNodePath）に保存する
''' 名前を尋ねる。一覧にある名前なら上書き保存（emFlagSaveType = mm_OverWrite）、ない名前なら新しいフォルダを
''' 作って新規保存（mm_NewSave）。Thumbnail.m_strNewFolderPath（そのアルバムのフォルダ、区切り文字で終わる）と
''' m_strNewFolderName（アルバム名）を設定し、結果を cDrawPicture.m_ReturnDialog に残す。
''' </summary>
Public Class frmNewSave
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblFolder As System.Windows.Forms.Label
    Friend WithEvents lblFolderPath As System.Windows.Forms.Label
    Friend WithEvents lstAlbumData As System.Windows.Forms.ListBox
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents txtAlbumName As System.Windows.Forms.TextBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    ''' <summary>
    ''' The folder whose subfolders hold the album data; it ends in a separator unless empty, is set
    ''' in Load and is used on OK.
    ''' </summary>
    Private emParentFolderPath As String

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.lblFolder = New System.Windows.Forms.Label()
        Me.lblFolderPath = New System.Windows.Forms.Label()
        Me.lstAlbumData = New System.Windows.Forms.ListBox()
        Me.lblName = New System.Windows.Forms.Label()
        Me.txtAlbumName = New System.Windows.Forms.TextBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblFolder
        '
        Me.lblFolder.Location = New System.Drawing.Point(14, 12)
        Me.lblFolder.Name = "lblFolder"
        Me.lblFolder.Size = New System.Drawing.Size(70, 18)
        Me.lblFolder.Text = "保存先："
        '
        'lblFolderPath
        '
        Me.lblFolderPath.AutoEllipsis = True
        Me.lblFolderPath.Location = New System.Drawing.Point(84, 12)
        Me.lblFolderPath.Name = "lblFolderPath"
        Me.lblFolderPath.Size = New System.Drawing.Size(330, 18)
        '
        'lstAlbumData
        '
        Me.lstAlbumData.IntegralHeight = False
        Me.lstAlbumData.Location = New System.Drawing.Point(16, 36)
        Me.lstAlbumData.Name = "lstAlbumData"
        Me.lstAlbumData.Size = New System.Drawing.Size(398, 140)
        '
        'lblName
        '
        Me.lblName.Location = New System.Drawing.Point(14, 188)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(70, 18)
        Me.lblName.Text = "アルバム名："
        '
        'txtAlbumName
        '
        Me.txtAlbumName.Location = New System.Drawing.Point(84, 185)
        Me.txtAlbumName.Name = "txtAlbumName"
        Me.txtAlbumName.Size = New System.Drawing.Size(330, 19)
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(244, 216)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(82, 26)
        Me.btnOK.Text = "保存"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(332, 216)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(82, 26)
        Me.btnCancel.Text = "キャンセル"
        '
        'frmNewSave
        '
        Me.AcceptButton = Me.btnOK
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(430, 254)
        Me.Controls.Add(Me.lblFolder)
        Me.Controls.Add(Me.lblFolderPath)
        Me.Controls.Add(Me.lstAlbumData)
        Me.Controls.Add(Me.lblName)
        Me.Controls.Add(Me.txtAlbumName)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmNewSave"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "アルバムデータの保存"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Private Sub frmNewSave_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim sep As String = cPublicVar.m_strPathSeparatorChar
        Dim strName As String

        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel

        ' 一覧の項目はアルバムデータ欄のフォルダの下のフォルダ（フォルダ表示でないときは、その親の下）。
        emParentFolderPath = Thumbnail.strMdlNodePath
        ' The node path from Thumbnail is preferred and m_Tree2NodePath is the fallback; when
        ' m_FlagFolder is False, the parent of that path is used instead.
        If emParentFolderPath Is Nothing OrElse emParentFolderPath = String.Empty Then emParentFolderPath = cPublicVar.m_Tree2NodePath
        If emParentFolderPath Is Nothing Then emParentFolderPath = String.Empty
        If emParentFolderPath <> String.Empty AndAlso cDrawPicture.m_FlagFolder = False Then
            emParentFolderPath = cDrawPicture.GetParentFolderPath(emParentFolderPath)
        End If
        ' A trailing separator is added so OK can append the name directly: "D:\Albums" becomes
        ' "D:\Albums\", and "Trip" is then saved in "D:\Albums\Trip\".
        If emParentFolderPath <> String.Empty AndAlso emParentFolderPath.Substring(emParentFolderPath.Length - 1, 1) <> sep Then
            emParentFolderPath = emParentFolderPath & sep
        End If
        lblFolderPath.Text = emParentFolderPath

        If cPublicVar.m_AlbumDataKind = cPublicVar.EnumAlbumDataKind.MM_AlbumTemplate Then
            Me.Text = "アルバムテンプレートの保存"
            lblName.Text = "テンプレート名："
            strName = mFileSave.m_AlbumFrameName
        Else
            strName = mFileSave.m_AlbumName
        End If
        If strName Is Nothing Then strName = String.Empty

        lstAlbumData.Items.Clear()
        ' The list mirrors the item texts of Thumbnail.ListView1, the same list that
        ' GetListViewItem searches on OK.
        For Each li As ListViewItem In Thumbnail.ListView1.Items
            lstAlbumData.Items.Add(li.Text)
        Next
        ' The default name is the current one without its extension, so a file named "Trip" plus
        ' an extension prefills as "Trip".
        txtAlbumName.Text = Path.GetFileNameWithoutExtension(strName)
    End Sub

    Private Sub frmNewSave_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        txtAlbumName.SelectAll()
        txtAlbumName.Select()
    End Sub

    Private Sub lstAlbumData_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstAlbumData.SelectedIndexChanged
        ' Picking an entry copies its name into the box; double-clicking one saves over it
        ' straight away through OK.
        If lstAlbumData.SelectedIndex >= 0 Then txtAlbumName.Text = CStr(lstAlbumData.SelectedItem)
    End Sub

    Private Sub lstAlbumData_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstAlbumData.DoubleClick
        If lstAlbumData.SelectedIndex >= 0 Then btnOK.PerformClick()
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim sep As String = cPublicVar.m_strPathSeparatorChar
        Dim strName As String = txtAlbumName.Text.Trim()
        Dim strInvalid As String = String.Empty

        If strName = String.Empty Then
            MessageBox.Show("アルバム名を入力してください。", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            txtAlbumName.Select()
            Exit Sub
        End If
        If mUtility.IsFileNameValid(strName, strInvalid) = False Then
            MessageBox.Show("アルバム名に使用できない文字""" & strInvalid & """が含まれています。再度設定し直してください。", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            txtAlbumName.SelectAll()
            txtAlbumName.Select()
            Exit Sub
        End If
        ' Checked on OK because an empty path or a missing parent folder cannot hold the new album
        ' folder.
        If emParentFolderPath = String.Empty OrElse Directory.Exists(emParentFolderPath) = False Then
            MessageBox.Show("保存先のフォルダが存在しません。", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        Dim strFolderPath As String = emParentFolderPath & strName & sep

        ' A name already in the list means overwrite after a Yes; answering No leaves the dialog
        ' open with nothing changed.
        If Thumbnail.GetListViewItem(strName) >= 0 Then
            ' 一覧にあるアルバムデータ：上書き保存
            If MessageBox.Show("「" & strName & "」は既に存在します。上書きしますか？", Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = System.Windows.Forms.DialogResult.No Then
                Exit Sub
            End If
            Thumbnail.emFlagSaveType = Thumbnail.FlagSaveType.mm_OverWrite
        Else
            ' A name not in the list but present on disk as a folder is refused rather than
            ' overwritten.
            If Directory.Exists(strFolderPath) Then
                MessageBox.Show("同じ名前のフォルダが既に存在します。別の名前を指定してください。", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txtAlbumName.SelectAll()
                txtAlbumName.Select()
                Exit Sub
            End If
            ' 新規保存：アルバムのフォルダを作る（保存できなかったときは呼び出し側が消す）。
            Try
                Directory.CreateDirectory(strFolderPath)
            Catch ex As Exception
                MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End Try
            Thumbnail.emFlagSaveType = Thumbnail.FlagSaveType.mm_NewSave
        End If

        ' Results are written only after the folder checks pass; m_strNewFolderPath ends with the
        ' separator added when strFolderPath was built.
        Thumbnail.m_strNewFolderPath = strFolderPath
        Thumbnail.m_strNewFolderName = strName
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
End Namespace

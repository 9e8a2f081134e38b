' Asks for a name, then does one of four things: creates a folder, renames a folder, renames an
' album group, or renames an album-data folder. The mode comes from the shared m_FlagMessagefrm,
' which is read both at Load and again at OK, so the caller must set it before showing the form
' and leave it unchanged while the form is open. Load puts the target path and the old name into
' emTargetPath and emOldName and prefills the text box. OK trims the text and passes it to the
' worker for that mode. Each worker checks the name through CheckName, changes the disk or the
' group name, then refreshes the affected views inside a Try that ignores failures. The dialog
' closes with OK only when a worker returns True; otherwise it stays open with the text selected.
Option Strict Off
Option Explicit On

Imports System.IO

Namespace FreePhotomasterPro.NET
''' <summary>
''' 名前を尋ねて、その操作をする：新しいフォルダの作成（フォルダ欄・アルバムデータ欄・サムネイル欄）、フォルダの
''' 名前の変更、グループ名の変更、アルバムデータ名の変更。どの操作かは cPublicVar.m_FlagMessagefrm
''' （cPublicVar.MessageFrom）で決まる。結果は cDrawPicture.m_ReturnDialog（OK / Cancel）。
''' 名前を変えたフォルダ・アルバムデータの新しい名前は Thumbnail.strModuleFolderName に、表紙設定
''' （frmCover）から開いたグループ名の変更では frmCover.emSelectedGroupName に残す。
''' </summary>
Public Class frmMessage
    Inherits System.Windows.Forms.Form

    Friend WithEvents LabelMessage As System.Windows.Forms.Label
    Friend WithEvents FolderNameText As System.Windows.Forms.TextBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    ''' <summary>名前を変えるときの元のフォルダ（ファイル）のパス、新しいフォルダを作るときはその親フォルダ。</summary>
    Private emTargetPath As String = String.Empty
    ''' <summary>名前を変える元の名前。</summary>
    Private emOldName As String = String.Empty
    ''' <summary>表紙設定（frmCover）から開いたとき。</summary>
    Private emCover As frmCover = Nothing

    ''' <summary>グループ名の最大の長さ（半角で 10 文字）。</summary>
    Private Const MaxGroupNameLenB As Integer = 10

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.LabelMessage = New System.Windows.Forms.Label()
        Me.FolderNameText = New System.Windows.Forms.TextBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'LabelMessage
        '
        Me.LabelMessage.AutoEllipsis = True
        Me.LabelMessage.Location = New System.Drawing.Point(14, 12)
        Me.LabelMessage.Name = "LabelMessage"
        Me.LabelMessage.Size = New System.Drawing.Size(370, 32)
        '
        'FolderNameText
        '
        Me.FolderNameText.Location = New System.Drawing.Point(16, 50)
        Me.FolderNameText.Name = "FolderNameText"
        Me.FolderNameText.Size = New System.Drawing.Size(368, 19)
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(214, 82)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(82, 26)
        Me.btnOK.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(302, 82)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(82, 26)
        Me.btnCancel.Text = "キャンセル"
        '
        'frmMessage
        '
        Me.AcceptButton = Me.btnOK
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(400, 120)
        Me.Controls.Add(Me.LabelMessage)
        Me.Controls.Add(Me.FolderNameText)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMessage"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "フリー版フォトマスターII Pro"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    ''' <summary>
    ''' Appends the separator only to a non-empty path that lacks one, so "C:\Photos" becomes
    ''' "C:\Photos\" and "C:\Photos\" is returned unchanged; Nothing and an empty string both give
    ''' an empty string.
    ''' </summary>
    Private Shared Function AddSeparator(ByVal strPath As String) As String
        If strPath Is Nothing Then Return String.Empty
        If strPath <> String.Empty AndAlso strPath.Substring(strPath.Length - 1, 1) <> cPublicVar.m_strPathSeparatorChar Then
            strPath = strPath & cPublicVar.m_strPathSeparatorChar
        End If
        Return strPath
    End Function

    ''' <summary>
    ''' Strips one trailing separator, so "C:\Photos\" becomes "C:\Photos"; paths of three
    ''' characters or fewer are left whole, since "C:" without its separator would no longer name
    ''' the drive root.
    ''' </summary>
    Private Shared Function RemoveSeparator(ByVal strPath As String) As String
        If strPath Is Nothing Then Return String.Empty
        ' ドライブの直下（"C:\"）はそのまま。
        If strPath.Length > 3 AndAlso strPath.Substring(strPath.Length - 1, 1) = cPublicVar.m_strPathSeparatorChar Then
            strPath = strPath.Substring(0, strPath.Length - 1)
        End If
        Return strPath
    End Function

    ''' <summary>親フォルダの中で使われていない「新しいフォルダ」「新しいフォルダ (2)」…の名前。</summary>
    Private Function GetNewFolderName(ByVal strParent As String) As String
        ' Tries the plain name first, then numbered names from 2 upward, and a file of that name
        ' also counts as taken; if the plain name and "(2)" both exist, the result is "新しいフォルダ
        ' (3)". strParent must already end with a separator, which Load ensures through
        ' AddSeparator.
        Dim strName As String = "新しいフォルダ"
        Dim i As Integer = 2
        Do While Directory.Exists(strParent & strName) OrElse File.Exists(strParent & strName)
            strName = "新しいフォルダ (" & i.ToString() & ")"
            i += 1
        Loop
        Return strName
    End Function

    Private Sub frmMessage_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Cancel is stored first, so any way of closing other than a successful OK leaves the
        ' caller seeing Cancel.
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel
        ' Nothing unless the owner is a frmCover; this decides where a group rename reads the old
        ' name and writes the new one.
        emCover = TryCast(Me.Owner, frmCover)
        ' 0 removes the text box's own length cap; only group names are limited, and that check
        ' happens in RenameGroup on OK.
        FolderNameText.MaxLength = 0

        Select Case cPublicVar.m_FlagMessagefrm
            Case cPublicVar.MessageFrom.mm_TV1MakeNewFolder, cPublicVar.MessageFrom.mm_TV2MakeNewFolder, _
                 cPublicVar.MessageFrom.mm_ThumbnailMakeNewFolder, cPublicVar.MessageFrom.mm_ListThumbNailNewFolder, _
                 cPublicVar.MessageFrom.mm_TV2ButtonMakeNewFolder
                ' The three new-folder sources differ only in where the parent folder comes from:
                ' the right-clicked tree node, the album-data pane's folder, or the thumbnail
                ' pane's folder.
                Select Case cPublicVar.m_FlagMessagefrm
                    Case cPublicVar.MessageFrom.mm_TV1MakeNewFolder, cPublicVar.MessageFrom.mm_TV2MakeNewFolder
                        emTargetPath = cDrawPicture.m_strNodePath          '右クリックしたフォルダ
                    Case cPublicVar.MessageFrom.mm_TV2ButtonMakeNewFolder
                        emTargetPath = cPublicVar.m_Tree2NodePath          'アルバムデータ欄のフォルダ
                    Case Else
                        emTargetPath = cDrawPicture.mstrPath               'サムネイル欄のフォルダ
                End Select
                ' Stored with a trailing separator so that GetNewFolderName and MakeNewFolder can
                ' append the name directly.
                emTargetPath = AddSeparator(emTargetPath)
                Me.Text = "新しいフォルダの作成"
                LabelMessage.Text = """" & RemoveSeparator(emTargetPath) & """に作成する新しいフォルダの名前を入力してください。"
                FolderNameText.Text = GetNewFolderName(emTargetPath)

            Case cPublicVar.MessageFrom.mm_ThumbnailFolderRename, cPublicVar.MessageFrom.mm_ListThumbNailFolderReName, _
                 cPublicVar.MessageFrom.mm_TV1FolderReName, cPublicVar.MessageFrom.mm_TV2FolderRename
                Select Case cPublicVar.m_FlagMessagefrm
                    Case cPublicVar.MessageFrom.mm_ThumbnailFolderRename
                        ' For the two thumbnail modes the path comes from GetShellFolderRealPath
                        ' on the WorkIndex entry; the tree modes take m_strNodePath as it is.
                        emTargetPath = Thumbnail.GetShellFolderRealPath(Thumbnail.Q(Thumbnail.WorkIndex), True)
                    Case cPublicVar.MessageFrom.mm_ListThumbNailFolderReName
                        emTargetPath = Thumbnail.GetShellFolderRealPath(Thumbnail.L(Thumbnail.WorkIndex), True)
                    Case Else
                        emTargetPath = cDrawPicture.m_strNodePath
                End Select
                ' The separator is removed first because Path.GetFileName returns an empty string
                ' for a path ending in one: "C:\A\B\" would give "" instead of "B".
                emTargetPath = RemoveSeparator(emTargetPath)
                emOldName = Path.GetFileName(emTargetPath)
                Me.Text = "フォルダ名の変更"
                LabelMessage.Text = """" & emOldName & """の新しい名前を指定してください。"
                FolderNameText.Text = emOldName

            Case cPublicVar.MessageFrom.mm_GroupRename
                If emCover IsNot Nothing Then
                    emOldName = emCover.emSelectedGroupName
                Else
                    ' Without a frmCover owner, the name comes from the album tab at
                    ' m_AlbumTabIndex; Nothing is turned into an empty string so the text box and
                    ' later comparisons work.
                    emOldName = cAlbumMultiShow.GetAlbumGroupName(cAlbumMultiShow.m_AlbumTabIndex)
                End If
                If emOldName Is Nothing Then emOldName = String.Empty
                Me.Text = "グループ名の変更"
                ' With the limit of 10, this reads half-width 10 and full-width 5, the full-width
                ' count being the integer half.
                LabelMessage.Text = "新しいグループ名を入力してください。（半角" & MaxGroupNameLenB.ToString() & "文字（全角" & (MaxGroupNameLenB \ 2).ToString() & "文字）以内）"
                FolderNameText.Text = emOldName

            Case cPublicVar.MessageFrom.mm_AlbumDataRename
                ' アルバムデータはアルバムデータ欄のフォルダの下の、アルバム名のフォルダにある。
                Dim strParent As String
                ' When m_FlagFolder is False, the parent of m_Tree2NodePath is used instead, which
                ' matches how frmNewSave picks its save folder.
                If cDrawPicture.m_FlagFolder Then
                    strParent = cPublicVar.m_Tree2NodePath
                Else
                    strParent = cDrawPicture.GetParentFolderPath(cPublicVar.m_Tree2NodePath)
                End If
                emOldName = Thumbnail.strModuleFolderName
                If emOldName Is Nothing Then emOldName = String.Empty
                ' emTargetPath becomes parent plus old name; for example "D:\Albums" and "Trip"
                ' give "D:\Albums\Trip".
                emTargetPath = AddSeparator(strParent) & emOldName
                Me.Text = "アルバムデータ名の変更"
                LabelMessage.Text = """" & emOldName & """の新しい名前を指定してください。"
                FolderNameText.Text = emOldName

            ' Any other mode only shows a generic prompt, and OK then closes with OK without doing
            ' anything.
            Case Else
                LabelMessage.Text = "名前を入力してください。"
        End Select
    End Sub

    Private Sub frmMessage_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Selecting the whole prefilled name lets the user's first keystroke replace it.
        FolderNameText.SelectAll()
        FolderNameText.Select()
    End Sub

    Private Sub FolderNameText_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles FolderNameText.KeyPress
        ' パスの区切り文字は入れさせない（別のフォルダを指すことになるため）。
        Select Case e.KeyChar
            ' Typed slashes and backslashes are swallowed here; CheckName still checks whatever
            ' text reaches OK.
            Case "/"c, "\"c
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' Returns False after telling the user why, either for an empty name or for one that
    ''' IsFileNameValid rejects, quoting strInvalid in the message; every worker calls this before
    ''' touching the disk.
    ''' </summary>
    Private Function CheckName(ByVal strName As String) As Boolean
        Dim strInvalid As String = String.Empty
        If strName = String.Empty Then
            MessageBox.Show("名前を入力してください。", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End If
        If mUtility.IsFileNameValid(strName, strInvalid) = False Then
            MessageBox.Show("名前に使用できない文字""" & strInvalid & """が含まれています。再度設定し直してください。", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End If
        Return True
    End Function

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Leading and trailing spaces are trimmed before any check, so "  Trip " is checked and
        ' used as "Trip".
        Dim strName As String = FolderNameText.Text.Trim()
        Dim FlagDone As Boolean = False

        Try
            Select Case cPublicVar.m_FlagMessagefrm
                Case cPublicVar.MessageFrom.mm_TV1MakeNewFolder, cPublicVar.MessageFrom.mm_TV2MakeNewFolder, _
                     cPublicVar.MessageFrom.mm_ThumbnailMakeNewFolder, cPublicVar.MessageFrom.mm_ListThumbNailNewFolder, _
                     cPublicVar.MessageFrom.mm_TV2ButtonMakeNewFolder
                    FlagDone = MakeNewFolder(strName)

                Case cPublicVar.MessageFrom.mm_ThumbnailFolderRename, cPublicVar.MessageFrom.mm_ListThumbNailFolderReName, _
                     cPublicVar.MessageFrom.mm_TV1FolderReName, cPublicVar.MessageFrom.mm_TV2FolderRename
                    FlagDone = RenameFolder(strName)

                Case cPublicVar.MessageFrom.mm_GroupRename
                    FlagDone = RenameGroup(strName)

                Case cPublicVar.MessageFrom.mm_AlbumDataRename
                    FlagDone = RenameAlbumData(strName)

                Case Else
                    ' Unknown modes count as done and close the dialog with OK.
                    FlagDone = True
            End Select
        Catch ex As Exception
            ' Any exception from a worker, such as a failed create or rename on disk, is shown and
            ' treated as failure, so the dialog stays open.
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            FlagDone = False
        End Try

        ' On failure the text is reselected for correction, and m_ReturnDialog keeps the Cancel
        ' set in Load.
        If FlagDone = False Then
            FolderNameText.SelectAll()
            FolderNameText.Select()
            Exit Sub
        End If
        ' Success reaches the caller only through the shared m_ReturnDialog, which is set before
        ' Close.
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>新しいフォルダを作り、そのフォルダが見える欄（フォルダツリー、サムネイル欄）を読み直す。</summary>
    Private Function MakeNewFolder(ByVal strName As String) As Boolean
        If CheckName(strName) = False Then Return False
        ' The parent folder is checked on disk at OK time, not at Load.
        If emTargetPath = String.Empty OrElse Directory.Exists(emTargetPath) = False Then
            MessageBox.Show("作成する場所のフォルダが見つかりません。", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End If
        ' emTargetPath already ends with a separator, so "D:\Photos\" and "New" give
        ' "D:\Photos\New".
        Dim strNewPath As String = emTargetPath & strName
        ' A file of the same name blocks creation just as a folder does.
        If Directory.Exists(strNewPath) OrElse File.Exists(strNewPath) Then
            MessageBox.Show("指定されたフォルダと同名のフォルダ（ファイル）は既に存在します。別の名前を指定して下さい。", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End If
        Directory.CreateDirectory(strNewPath)

        ' The folder exists by this point, so any failure while refreshing the views is ignored
        ' and the result is still True.
        Try
            Select Case cPublicVar.m_FlagMessagefrm
                Case cPublicVar.MessageFrom.mm_TV1MakeNewFolder
                    RefreshTreeNode(Thumbnail.Tv1, Thumbnail.RightButtonClickedNode, True)
                Case cPublicVar.MessageFrom.mm_TV2MakeNewFolder
                    RefreshTreeNode(Thumbnail.Tv2, Thumbnail.RightButtonClickedNode, True)
                Case cPublicVar.MessageFrom.mm_TV2ButtonMakeNewFolder
                    RefreshTreeNode(Thumbnail.Tv2, Thumbnail.Tv2.SelectedNode, True)
                Case Else
                    ' サムネイル欄のフォルダはフォルダ欄で選んでいるフォルダ。
                    RefreshTreeNode(Thumbnail.Tv1, Thumbnail.Tv1.SelectedNode, False)
                    ' The thumbnail pane is reloaded by clicking its refresh button in code, after
                    ' the folder tree has been refreshed without expanding.
                    Thumbnail.btnThumbNailRefresh.PerformClick()
            End Select
        Catch
        End Try
        ' The new folder's name is left here as well, just as the renames do.
        Thumbnail.strModuleFolderName = strName
        Return True
    End Function

    ''' <summary>
    ''' Does nothing when the tree or node is missing, for example when no node was right-clicked;
    ''' FlagExpand opens the node afterwards so a newly created child can be seen.
    ''' </summary>
    Private Sub RefreshTreeNode(ByVal objTV As TV, ByVal objNode As TreeNode, ByVal FlagExpand As Boolean)
        If objTV Is Nothing OrElse objNode Is Nothing Then Exit Sub
        objTV.RefreshParentNode(objNode)
        If FlagExpand Then objNode.Expand()
        objTV.Refresh()
    End Sub

    ''' <summary>フォルダの名前を変え、その親フォルダを表示している欄を読み直す。</summary>
    Private Function RenameFolder(ByVal strName As String) As Boolean
        If CheckName(strName) = False Then Return False
        ' An unchanged name counts as success without touching the disk, so OK simply closes.
        If strName = emOldName Then Return True
        If emTargetPath = String.Empty OrElse Directory.Exists(emTargetPath) = False Then
            MessageBox.Show("名前を変更するフォルダが見つかりません。", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End If
        ' Path.GetDirectoryName gives the parent of the separator-free emTargetPath, so renaming
        ' "C:\A\B" to "X" checks "C:\A\X" for a clash.
        Dim strParent As String = AddSeparator(Path.GetDirectoryName(emTargetPath))
        Dim strNewPath As String = strParent & strName
        ' 大文字・小文字だけの変更は、同じフォルダを見つけてしまうので存在の確認をしない。
        If strName.ToLower() <> emOldName.ToLower() Then
            If Directory.Exists(strNewPath) OrElse File.Exists(strNewPath) Then
                MessageBox.Show("指定されたフォルダと同名のフォルダ（ファイル）は既に存在します。別の名前を指定して下さい。", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If
        End If
        ' RenameDirectory takes only the new name, not a full path, so the folder stays in the
        ' same parent.
        My.Computer.FileSystem.RenameDirectory(emTargetPath, strName)

        Try
            Select Case cPublicVar.m_FlagMessagefrm
                Case cPublicVar.MessageFrom.mm_TV1FolderReName
                    ' The shown folder (or one in it) leaves the tree with its old name: it is chosen again
                    ' under the new one, and shown.
                    Dim strOld As String = AddSeparator(emTargetPath)
                    ' The trailing separator on strOld limits the match to the folder itself and
                    ' what lies inside it: "C:\A\B\" matches "C:\A\B\C" but not "C:\A\BB".
                    Dim FlagShown As Boolean = cPublicVar.m_Tree1NodePath.StartsWith(strOld)
                    ' TVSelectedCancel is held True only while the renamed node's parent is
                    ' refreshed, and only when the shown folder is affected; it is cleared right
                    ' after.
                    Thumbnail.Tv1.TVSelectedCancel = FlagShown
                    If Thumbnail.RightButtonClickedNode IsNot Nothing Then RefreshTreeNode(Thumbnail.Tv1, Thumbnail.RightButtonClickedNode.Parent, False)
                    Thumbnail.Tv1.TVSelectedCancel = False
                    ' The shown path is rebuilt by swapping the old prefix for the new one:
                    ' "C:\A\B\C" with B renamed to X becomes "C:\A\X\" & "C" = "C:\A\X\C", which
                    ' is then converted to a virtual folder path for TV1DoSelect.
                    If FlagShown Then Thumbnail.TV1DoSelect(cDrawPicture.GetVirtualFolderPathFromFolderRealPath(AddSeparator(strNewPath) & cPublicVar.m_Tree1NodePath.Substring(strOld.Length)), True, False)
                Case cPublicVar.MessageFrom.mm_TV2FolderRename
                    ' For Tv2, the right-clicked node's parent is refreshed so the renamed child
                    ' shows its new name.
                    If Thumbnail.RightButtonClickedNode IsNot Nothing Then RefreshTreeNode(Thumbnail.Tv2, Thumbnail.RightButtonClickedNode.Parent, False)
                Case Else
                    ' Renames started from the thumbnail panes refresh only the Tv1 selected node,
                    ' without expanding it.
                    RefreshTreeNode(Thumbnail.Tv1, Thumbnail.Tv1.SelectedNode, False)
            End Select
        Catch
        End Try
        Thumbnail.strModuleFolderName = strName
        Return True
    End Function

    ''' <summary>表示中のグループ（表紙設定から開いたときはその一覧で選んだグループ）の名前を変える。</summary>
    Private Function RenameGroup(ByVal strName As String) As Boolean
        If CheckName(strName) = False Then Return False
        ' Names that GetLenB measures above MaxGroupNameLenB are refused, after the character
        ' check; with the limit of 10, a measure of 11 fails.
        If cAlbum1.GetLenB(strName) > MaxGroupNameLenB Then
            MessageBox.Show("グループ名は半角" & MaxGroupNameLenB.ToString() & "文字（全角" & (MaxGroupNameLenB \ 2).ToString() & "文字）以内で入力してください。", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End If
        ' When opened from frmCover, only emSelectedGroupName is updated and True is returned;
        ' nothing else is written here.
        If emCover IsNot Nothing Then
            emCover.emSelectedGroupName = strName
            Return True
        End If
        ' Otherwise the name is stored for the tab at m_AlbumTabIndex, and the tab caption is
        ' redrawn only when an album form is open.
        cAlbumMultiShow.SetAlbumGroupName(cAlbumMultiShow.m_AlbumTabIndex, strName)
        If cAlbum1.m_AlbumForm IsNot Nothing Then
            cAlbumMultiShow.SetTabPageText(cAlbum1.m_AlbumForm.TabControl2, cAlbumMultiShow.m_AlbumTabIndex, cPublicVar.m_FlagMode, True, True)
        End If
        Return True
    End Function

    ''' <summary>アルバムデータのフォルダと、その中のアルバムファイル（.alm / .almt）の名前を変える。</summary>
    Private Function RenameAlbumData(ByVal strName As String) As Boolean
        If CheckName(strName) = False Then Return False
        ' As in RenameFolder, an unchanged name succeeds at once.
        If strName = emOldName Then Return True
        ' An empty emTargetPath also fails this test, because Directory.Exists returns False for
        ' it.
        If Directory.Exists(emTargetPath) = False Then
            MessageBox.Show("名前を変更するアルバムデータが見つかりません。", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End If
        Dim strParent As String = AddSeparator(Path.GetDirectoryName(emTargetPath))
        ' Case-only changes skip the clash check, as in RenameFolder.
        If strName.ToLower() <> emOldName.ToLower() Then
            If Directory.Exists(strParent & strName) OrElse File.Exists(strParent & strName) Then
                MessageBox.Show("指定された名前のアルバムデータ（フォルダ）は既に存在します。別の名前を指定して下さい。", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If
        End If
        My.Computer.FileSystem.RenameDirectory(emTargetPath, strName)

        ' フォルダの中の「元の名前＋拡張子」のアルバムファイルも新しい名前にする。
        Dim strNewFolder As String = AddSeparator(strParent & strName)
        Dim strExt As String = mFileOpenNew.GetAlbumExt()
        Dim strOldFile As String = strNewFolder & emOldName & strExt
        If File.Exists(strOldFile) Then
            My.Computer.FileSystem.RenameFile(strOldFile, strName & strExt)
        End If

        Try
            With Thumbnail.ListView1
                ' The visible list entry is renamed in place: the first selected item if there is
                ' one, otherwise the item GetListViewItem finds by the old name; a negative index
                ' leaves the list unchanged.
                If .SelectedItems.Count > 0 Then
                    .SelectedItems(0).Text = strName
                Else
                    Dim Index As Integer = Thumbnail.GetListViewItem(emOldName)
                    If Index >= 0 Then .Items(Index).Text = strName
                End If
                .Refresh()
            End With
            ' The album-data tree is refreshed next; errors in these view updates are ignored
            ' because the disk changes are already done.
            Thumbnail.TV2Refresh()
        Catch
        End Try
        Thumbnail.strModuleFolderName = strName
        Return True
    End Function

End Class
End Namespace

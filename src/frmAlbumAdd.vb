' Dialog that adds album groups from the album data selected in Thumbnail's list view to the
' current album group. On load it collects the group folders under the selected folder, lists in
' ComboGroupName those that hold a matching .alb file, and records in emP where each listed name
' sits in emGroupFolderName. OK stores the front or back placement and the chosen group's .alb and
' folder paths in shared variables, marks the album dirty and closes. Callers read
' cDrawPicture.m_ReturnDialog, which only OK sets to OK.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System

Namespace FreePhotomasterPro.NET
Public Class frmAlbumAdd

    ''' <summary>
    ''' Group folder names filled by GetGroupAlbumDataInfo on load and read again by btnOK_Click.
    ''' </summary>
    Private emGroupFolderName() As String
    ''' <summary>
    ''' Maps each combo item index to its index in emGroupFolderName, since folders without a .alb
    ''' file are skipped.
    ''' </summary>
    Private emP() As Int32

    Private Sub btnOK_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles btnOK.Paint
        cAlbum1.btnOKDrawIcon(sender, e.Graphics)
    End Sub
    Private Sub btnCancel_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles btnCancel.Paint
        cAlbum1.btnCancelDrawIcon(sender, e.Graphics)
    End Sub

    Private Sub frmAlbumAdd_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ''補正する
        cAlbum1.DoOpacity(Me)
    End Sub

    Private Sub frmAlbumAdd_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i As Int32
        Dim j As Int32
        Dim vblnGroupFlag() As Boolean
        Dim vintGroupNo() As Int32
        Dim vintGroupFolderCnt As Int32
        Dim strAlbumPath As String
        Dim intNo1 As Int32

        Dim strCurrentFolder As String
        Dim strCurrentFile As String

        Me.Opacity = 100
        ' Starts as Cancel so closing the form any way other than OK reports a cancel.
        cDrawPicture.m_ReturnDialog = DialogResult.Cancel
        Label1.Text = "現在のアルバムグループに、アルバムデータ" & Chr(34) & Thumbnail.ListView1.SelectedItems(0).Text & Chr(34) & "内の下記グループを追加します。"
        If m_AlbumAddWhere = EnumAlbumAdd.MM_Forward Then    '先頭に追加
            OptForward.Checked = True
        Else
            OptBackward.Checked = True    '末尾に追加
        End If

        strCurrentFolder = String.Empty
        strCurrentFile = String.Empty
        Call Thumbnail.GetSelectedListViewPath(strCurrentFolder, strCurrentFile)

        vintGroupFolderCnt = 0
        vblnGroupFlag = Nothing
        vintGroupNo = Nothing
        emGroupFolderName = Nothing

        ' A trailing separator is added so the folder and file names below can be appended
        ' directly.
        If strCurrentFile.Substring(strCurrentFile.Length - 1, 1) <> m_strPathSeparatorChar Then
            strCurrentFile = strCurrentFile & cPublicVar.m_strPathSeparatorChar
        End If
        ''現在であるアルバムグループが属するフォルダ内のアルバムグループをサーチ収集
        Call GetGroupAlbumDataInfo(strCurrentFolder, vintGroupFolderCnt, vblnGroupFlag, emGroupFolderName, vintGroupNo, intNo1, False)

        ' A count of 1 is treated as no group: the combo and its label are hidden and the form is
        ' shrunk.
        If vintGroupFolderCnt = 1 Then
            ''アルバムグループが存在しないor見つからない
            Label3.Visible = False
            ComboGroupName.Visible = False

            GroupBox1.Top = 50
            Me.Height = 175 ''コントロールボックス等を除いた部分の高さ
        Else
            ''コンボボックスに追加
            With ComboGroupName
                .Items.Clear()
                .BeginUpdate()
                ''アルバムグループの数分ループし、存在するアルバムグループの場合アイテム追加
                For i = 0 To intNo1 - 1
                    ' Each group is expected as Folder\Folder.alb under the current path.
                    strAlbumPath = strCurrentFile & emGroupFolderName(i) & cPublicVar.m_strPathSeparatorChar & emGroupFolderName(i) & ".alb"
                    If My.Computer.FileSystem.FileExists(strAlbumPath) = True Then    ''アルバムグループが存在する場合
                        ' The first two characters of the folder name are dropped for display,
                        ' while emGroupFolderName keeps the full name for building paths.
                        .Items.Add(emGroupFolderName(i).Substring(2))
                        ' Example: if only indexes 0 and 2 have a .alb file, the combo holds two
                        ' items and emP becomes {0, 2}.
                        ReDim Preserve emP(j)
                        emP(j) = i
                        j = j + 1
                    End If
                Next i
                If .Items.Count > 0 Then
                    .SelectedIndex = 0
                End If
                .EndUpdate()
            End With
            Label3.Visible = True
            ComboGroupName.Visible = True

            GroupBox1.Top = 85
            Me.Height = 207    ''コントロールボックス等を除いた部分の高さ
        End If
        ' Keeps Panel1's bottom edge level with GroupBox1's bottom after the group box moves.
        Panel1.Top = GroupBox1.Top + GroupBox1.Height - Panel1.Height

    End Sub

    Private Sub GroupBox1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles GroupBox1.Paint
        cAlbum1.GroupBoxDraw3DStyle(GroupBox1, e.Graphics)
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim strCurrentFolder As String
        Dim strCurrentFile As String
        Dim strDirName As String

        cDrawPicture.m_ReturnDialog = DialogResult.OK
        ''補正する
        cAlbum1.DoOpacity(Me)
        If OptForward.Checked = True Then
            m_AlbumAddWhere = EnumAlbumAdd.MM_Forward  ''先頭へ追加
        Else
            m_AlbumAddWhere = EnumAlbumAdd.MM_Backward    ''末尾へ追加
        End If

        ' With the combo hidden, no add path is set and only the placement and the dirty flag are
        ' updated.
        If ComboGroupName.Visible = True Then
            strCurrentFolder = String.Empty
            strCurrentFile = String.Empty
            Call Thumbnail.GetSelectedListViewPath(strCurrentFolder, strCurrentFile)

            If strCurrentFile.Substring(strCurrentFile.Length - 1, 1) <> m_strPathSeparatorChar Then
                strCurrentFile = strCurrentFile & cPublicVar.m_strPathSeparatorChar
            End If

            strDirName = String.Empty
            ''選択しているグループがあった場合設定される
            If ComboGroupName.SelectedIndex = -1 Then
                MessageBox.Show("追加するグループが選択されていません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' Returns without closing, so the user can pick a group and press OK again.
                Exit Sub
            End If
            ''文字列サイズが0より大きい場合アルバムグループがある
            If GetUbound(emP, 0) <= ComboGroupName.Items.Count - 1 Then
                ' SelectedIndex goes through emP, so with emP = {0, 2} the second item selects
                ' emGroupFolderName(2).
                strDirName = emGroupFolderName(emP(ComboGroupName.SelectedIndex))
            End If
            ''追加するアルバムグループのパスを取得
            m_AddstrAlbumPath = strCurrentFile & strDirName & m_strPathSeparatorChar & strDirName & ".alb"
            ' Folder path of the chosen group, ending with a separator, for the code that performs
            ' the add.
            m_AddstrAlbumFolderPath = strCurrentFile & strDirName & m_strPathSeparatorChar
        End If
        ''アルバムデータに変更があったことを判別出来るようにする
        Call cAlbum1.SetAlbumDirty()
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        cDrawPicture.m_ReturnDialog = DialogResult.Cancel
        ''補正する
        cAlbum1.DoOpacity(Me)
        Me.Close()

    End Sub

End Class
End Namespace

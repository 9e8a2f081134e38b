' Lists the album data files found by a search and lets the user pick one to move to. Load builds
' the six columns and a per-column comparer. Shown then fills one row for each path in
' m_AlbumSearchedFilePath that still exists as a file. The move button writes the chosen real and
' virtual paths into shared variables and sets m_ReturnDialog to OK before closing; any other way
' of closing leaves it at Cancel. Shared fields keep the window position, size and state between
' instances of the form.
Option Strict Off
Option Explicit On
Imports System.Windows.Forms

Namespace FreePhotomasterPro.NET
Public Class frmSearchResult

    ''' <summary>
    ''' Shared, so it survives the form instance; once True, Load restores the saved bounds instead
    ''' of centring over Thumbnail and recomputing column widths.
    ''' </summary>
    Private Shared FlagfrmSearchResultOnceLoad As Boolean 'フォームが最初にロードされたか

    '終了時のフォームの状態を記録する
    Private Shared frmSearchResultWindowState As FormWindowState
    ''' <summary>
    ''' Written on the first Load and on every ResizeEnd, and read back through SetBounds on later
    ''' loads.
    ''' </summary>
    Private Shared frmSearchResultLeft As Integer
    Private Shared frmSearchResultTop As Integer
    Private Shared frmSearchResultWidth As Integer
    Private Shared frmSearchResultHeight As Integer

    ''' <summary>
    ''' Built in Load with one compare mode per column; it is attached to ListView1 only for a
    ''' moment to trigger a single sort.
    ''' </summary>
    Private ListViewItemSorter As ListViewItemComparer
    ''' <summary>
    ''' Holds the next sort direction for column indexes 0 to 5 and is flipped after each click on
    ''' that column.
    ''' </summary>
    Private ColumnSortOrder(5) As System.Windows.Forms.SortOrder

    ''' <summary>
    ''' Column widths in pixels: computed as fractions on the first load and captured from the live
    ''' columns in FormClosed.
    ''' </summary>
    Private w1, w2, w3, w4, w5, w6 As Single
    ''' <summary>
    ''' Floors applied when ResizeEnd records the size, so a restored window is never smaller than
    ''' 310 by 235.
    ''' </summary>
    Private Const MinHeight As Integer = 235
    Private Const MinWidth As Integer = 310

    ''' <summary>
    ''' Leaves m_ReturnDialog at Cancel, so the caller sees that no album was chosen.
    ''' </summary>
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        DoOpacity(Me)
        ListView1.Items.Clear()
        m_ReturnDialog = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub btnClose_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles btnClose.Paint
        btnOKDrawIcon(CType(sender, Button), e.Graphics)
    End Sub

    ''' <summary>
    ''' Captures the current column widths so a later Load in this instance reuses them.
    ''' </summary>
    Private Sub frmSearchResult_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        With ListView1
            w1 = .Columns(0).Width
            w2 = .Columns(1).Width
            w3 = .Columns(2).Width
            w4 = .Columns(3).Width
            w5 = .Columns(4).Width
            w6 = .Columns(5).Width
        End With
        ListView1.Items.Clear()
    End Sub

    ''' <summary>
    ''' Only the window state is saved here; position and size come from ResizeEnd.
    ''' </summary>
    Private Sub frmSearchResult_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        DoOpacity(Me)
        'ソートイベントは解除
        ListView1.ListViewItemSorter = Nothing
        'フォームの状態を保存
        frmSearchResultWindowState = Me.WindowState
    End Sub

    Private Sub frmSearchResult_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim Lw As Single
        Dim i As Integer

        ' Windows Forms treats any opacity above 1 as fully opaque.
        Me.Opacity = 100.0#

        If FlagfrmSearchResultOnceLoad = False Then
            ' Centres the form over Thumbnail; for example, Left 100 and Width 800 with a 400-wide
            ' form gives x = 100 + (800 - 400) / 2 = 300.
            Me.WindowState = System.Windows.Forms.FormWindowState.Normal
            'フォームの初期位置を指定する
            '表示位置は縮小画像ビューの中央
            Me.Location = New Point(Thumbnail.Left + (Thumbnail.Width - Me.Width) / 2, _
                                    Thumbnail.Top + (Thumbnail.Height - Me.Height) / 2)
            'フォームの初期状態を保存
            frmSearchResultLeft = Me.Left
            frmSearchResultTop = Me.Top
            frmSearchResultWidth = Me.Width
            frmSearchResultHeight = Me.Height
            frmSearchResultWindowState = Me.WindowState

            '(初回のみ)処理済みにする
            FlagfrmSearchResultOnceLoad = True

            '各カラムの幅を決める
            If ListView1.Width >= 500 Then
                Lw = ListView1.Width
            Else
                Lw = 500
            End If
            ' Widths are fractions of Lw, which is never below 500. A 400-wide list uses Lw 500
            ' and gives 150, 75, 35, 25, 35 and 175, which is 99% of Lw.
            w1 = 0.3 * Lw
            w2 = 0.15 * Lw
            w3 = 0.07 * Lw
            w4 = 0.05 * Lw
            w5 = 0.07 * Lw
            w6 = 0.35 * Lw
        Else
            'フォームの状態を復元
            'アイコン化されているときは元のサイズに戻す
            If w1 <= 50 Then
                ' Each width of 50 or less becomes 50; a width never captured in this instance is
                ' 0 and is raised the same way.
                w1 = 50
            End If
            If w2 <= 50 Then
                w2 = 50
            End If
            If w3 <= 50 Then
                w3 = 50
            End If
            If w4 <= 50 Then
                w4 = 50
            End If
            If w5 <= 50 Then
                w5 = 50
            End If
            If w6 <= 50 Then
                w6 = 50
            End If
            ' Bounds are applied first and the window state after, so a maximised or minimised
            ' state is laid over the saved normal bounds.
            Me.SetBounds(frmSearchResultLeft, frmSearchResultTop, frmSearchResultWidth, _
                         frmSearchResultHeight)
            'ウィンドウの状態を元に戻す
            Me.WindowState = frmSearchResultWindowState
        End If

        With ListView1
            ' Hidden while the columns are rebuilt; Clear keeps repeated loads from adding
            ' duplicate columns.
            .Visible = False
            .BorderStyle = BorderStyle.Fixed3D
            .MultiSelect = False
            .FullRowSelect = True
            .View = View.Details
            .HideSelection = False
            .Columns.Clear()
            .Columns.Add("アルバムデータ", CInt(w1), HorizontalAlignment.Left)
            .Columns.Add("更新日付", CInt(w2), HorizontalAlignment.Center)
            .Columns.Add("写真枚数", CInt(w3), HorizontalAlignment.Center)
            .Columns.Add("グループ数", CInt(w4), HorizontalAlignment.Center)
            .Columns.Add("用紙", CInt(w5), HorizontalAlignment.Center)
            .Columns.Add("場所", CInt(w6), HorizontalAlignment.Left)
            .Visible = True
            .Refresh()
        End With

        'ListViewの列ソート用の配列
        For i = 0 To cDrawPicture.GetUbound(ColumnSortOrder, 0)
            ' Every column starts ascending, so the first click on any header sorts it ascending.
            ColumnSortOrder(i) = System.Windows.Forms.SortOrder.Ascending
        Next i
        'ItemSorterを作成してListView1にセットする
        ListViewItemSorter = New ListViewItemComparer()
        ' The index order must match the Columns.Add order above: name String, date DateTime,
        ' photo and group counts Val, paper and location String.
        ListViewItemSorter.ColumnModes = New ListViewItemComparer.ComparerMode(5) {ListViewItemComparer.ComparerMode.String, _
                                                                                   ListViewItemComparer.ComparerMode.DateTime, _
                                                                                   ListViewItemComparer.ComparerMode.Val, _
                                                                                   ListViewItemComparer.ComparerMode.Val, _
                                                                                   ListViewItemComparer.ComparerMode.String, _
                                                                                   ListViewItemComparer.ComparerMode.String}
        ListViewItemSorter.Column = 0

        ' Stays disabled until ListViewShow adds at least one row.
        btnMoveAlbumData.Enabled = False

        ' Cancel by default; only the move button changes it to OK.
        m_ReturnDialog = DialogResult.Cancel

    End Sub

    ''' <summary>
    ''' Assigning the comparer makes the ListView sort once, and clearing it stops re-sorting on
    ''' later changes. Clicking the date column twice therefore sorts ascending and then descending.
    ''' </summary>
    Private Sub ListView1_ColumnClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles ListView1.ColumnClick
        ' Ignores clicks on any column index beyond the six that have a sort order.
        If e.Column > cDrawPicture.GetUbound(ColumnSortOrder, 0) Then Exit Sub
        'クリックされた列数をSorterに指定する
        ListViewItemSorter.Column = e.Column
        '自動的に選択された昇順/降順の並び順をSorterに指定する
        ListViewItemSorter.Order = ColumnSortOrder(e.Column)
        'Sorterを設定する
        ListView1.ListViewItemSorter = ListViewItemSorter
        'ItemSorterは解除
        ListView1.ListViewItemSorter = Nothing
        '列ソートフラグを反転する
        If ColumnSortOrder(e.Column) = SortOrder.Ascending Then
            ColumnSortOrder(e.Column) = SortOrder.Descending
        Else
            ColumnSortOrder(e.Column) = SortOrder.Ascending
        End If
    End Sub

    ''' <summary>
    ''' Saves the position as is and the size with floors applied; a width of 280 is stored as 310.
    ''' </summary>
    Private Sub frmSearchResult_ResizeEnd(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
        'フォームの左上座標を記録する
        frmSearchResultLeft = Me.Left
        frmSearchResultTop = Me.Top

        'フォームが最小サイズ以上なのかをチェックする
        '大きいサイズの場合にはフォームのサイズを記録する
        If Me.Width >= MinWidth Then
            frmSearchResultWidth = Me.Width
        Else
            frmSearchResultWidth = MinWidth
        End If
        If Me.Height >= MinHeight Then
            frmSearchResultHeight = Me.Height
        Else
            frmSearchResultHeight = MinHeight
        End If
    End Sub

    Private Sub frmSearchResult_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Paints the form before the slower fill, which checks every path on disk.
        Me.Refresh()
        'リストビューにデータ表示
        Call ListViewShow()
    End Sub

#Region "リストビューにデータ表示"
    ''' <summary>
    ''' j counts only the rows actually added, so skipped paths make i and j differ. If path 0 is
    ''' missing and path 1 exists, path 1 fills item 0.
    ''' </summary>
    Private Sub ListViewShow()
        Dim i As Integer
        Dim j As Integer = 0
        Dim tmpAlbumPath As String

        With ListView1
            .Items.Clear()

            .BeginUpdate()

            ' GetUbound supplies the upper index of the path array.
            For i = 0 To cDrawPicture.GetUbound(m_AlbumSearchedFilePath, 0)
                tmpAlbumPath = m_AlbumSearchedFilePath(i)
                If My.Computer.FileSystem.FileExists(tmpAlbumPath) = True Then
                    Call .Items.Add(mFileSearch.GetFolderName(tmpAlbumPath))
                    'サブアイテムと項目をセット
                    SetListViewSubItem(tmpAlbumPath, .Items.Item(j))

                    j = j + 1
                End If
            Next i
            'ソート解除
            .ListViewItemSorter = ListViewItemSorter
            .ListViewItemSorter = Nothing

            If .Items.Count >= 1 Then
                ' Selecting the first row lets the move button work without a click.
                .Items(0).Selected = True
            End If
            .EndUpdate()
            .Refresh()
            ' The move button is enabled only when at least one file was listed.
            If .Items.Count = 0 Then
                btnMoveAlbumData.Enabled = False
            Else
                btnMoveAlbumData.Enabled = True
            End If
        End With
    End Sub
#End Region

#Region "サブアイテムと項目をセット"
    ''' <summary>
    ''' Subitems are appended in column order: date, photo count, group count, paper and location.
    ''' The move button reads the location column back by index 5.
    ''' </summary>
    Public Sub SetListViewSubItem(ByVal tmpAlbumPath As String, ByVal ItemX As ListViewItem)
        Dim TotalPage As String = String.Empty
        Dim TotalFileCount As Integer
        Dim TotalGroup As Integer = 0
        Dim ModifiedDate As DateTime

        Call Thumbnail.GetTotalFileCount(tmpAlbumPath, TotalFileCount, TotalPage, TotalGroup)
        ModifiedDate = System.IO.Directory.GetLastWriteTime(tmpAlbumPath)
        With ItemX
            ' With Option Strict Off the DateTime is converted to text here, and the DateTime
            ' compare mode sorts by that text.
            .SubItems.Add(ModifiedDate)
            '新しいサブアイテムにファイル数をセット
            .SubItems.Add(TotalFileCount.ToString)
            '新しいサブアイテムにグループ数をセット
            .SubItems.Add(TotalGroup.ToString)
            '新しいサブアイテムに用紙をセット
            .SubItems.Add(TotalPage)
            '新しいサブアイテムに場所をセット
            .SubItems.Add(GetParentFolderPath(System.IO.Path.GetDirectoryName(tmpAlbumPath)))
        End With
    End Sub
#End Region

    ''' <summary>
    ''' Checks for a selection, closes frmAlbumFolderSearchInfo if it is shown, sets OK and hands
    ''' the chosen paths to the shared navigation variables.
    ''' </summary>
    Private Sub btnMoveAlbumData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMoveAlbumData.Click
        If ListView1.Items.Count = 0 Then Exit Sub
        If ListView1.SelectedItems.Count = 0 Then
            MessageBox.Show("項目が選択されていません。", "フリー版フォトマスターII Pro", _
        MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        'フォルダ検索結果フォームが表示されている時はフォームを閉じる
        If IsFormShown("frmAlbumFolderSearchInfo") = True Then
            frmAlbumFolderSearchInfo.Close()
        End If
        DoOpacity(Me)
        m_ReturnDialog = DialogResult.OK

        '選択されたフォルダパス(リアルパス)
        Dim tmpFolderPath As String = ListView1.SelectedItems(0).SubItems(5).Text

        '選択された仮想パス
        Dim tmpVirtualPath As String = cDrawPicture.GetVirtualFolderPathFromFolderRealPath(tmpFolderPath)

        ' The real path gets a trailing separator appended if it lacks one, while the virtual path
        ' has a trailing tree separator removed.
        If tmpFolderPath.Substring(tmpFolderPath.Length - 1, 1) <> cPublicVar.m_strPathSeparatorChar Then
            tmpFolderPath = tmpFolderPath & cPublicVar.m_strPathSeparatorChar
        End If

        If tmpVirtualPath.Substring(tmpVirtualPath.Length - 1, 1) = cPublicVar.m_strTVPathSeparatorChar Then
            tmpVirtualPath = tmpVirtualPath.Substring(0, tmpVirtualPath.Length - 1)
        End If

        '最後に行われたフォレストビューでの検索仮想パス
        m_Tree2LastVirtualPath = tmpVirtualPath
        '検索された実パス
        m_Tree2NodePath = tmpFolderPath

        ' The row's display name is passed on through Thumbnail.ListViewSelectedName.
        Thumbnail.ListViewSelectedName = ListView1.SelectedItems(0).Text
        '画面を閉じる
        Me.Close()
    End Sub

    Private Sub このアルバムデータに移動するToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles このアルバムデータに移動するToolStripMenuItem.Click
        ' Processes pending messages before running the button's handler.
        System.Windows.Forms.Application.DoEvents()
        ' PerformClick does nothing while the button is disabled, so the menu item follows the
        ' button's state.
        btnMoveAlbumData.PerformClick()
    End Sub

    ''' <summary>
    ''' The menu item is enabled only when the press lands on a row; clicking the empty area below
    ''' the last row disables it.
    ''' </summary>
    Private Sub ListView1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView1.MouseDown
        Dim lvi As ListViewItem = CType(sender, ListView).GetItemAt(e.X, e.Y)
        If Not lvi Is Nothing Then
            このアルバムデータに移動するToolStripMenuItem.Enabled = True
        Else
            このアルバムデータに移動するToolStripMenuItem.Enabled = False
        End If
    End Sub

End Class
End Namespace

' Option Strict Off allows the Integer results of the catalog calls (tint, intCount, lngCount,
' Items.Count) to be tested directly in If statements, where any nonzero value counts as True.
Option Strict Off
Option Explicit On
Namespace FreePhotomasterPro.NET
''' <summary>
''' Dialog that shows a thumbnail catalog file's size, thumbnail dimensions and registered entries,
''' and lets the user delete selected entries or drop entries with no matching image.
''' </summary>
Public Class frmCatalogInfo
	Inherits System.Windows.Forms.Form
    '*************************************************************************
    '　機能：フォームのロード時に、指定されたサムネイル一時フォルダの統計情報を表示する
    '　引数：ARG1 - 表示したいサムネイル一時ファイルのファイル名
    '*************************************************************************
    Private Shared CatalogInfoLeft As Integer
    Private Shared CatalogInfoTop As Integer
    Private Shared CatalogInfoWidth As Integer
    Private Shared CatalogInfoHeight As Integer
    Private Shared CatalogInfoWindowState As System.Windows.Forms.FormWindowState
    ''' <summary>
    ''' False until the first Load completes; it chooses between restoring the saved bounds and
    ''' centering over Thumbnail.
    ''' </summary>
    Private Shared FlagCatalogInfoOnceLoad As Boolean
    Private newProcAddr As cDrawPicture.CatalogCallBackDelegate
    ''' <summary>
    ''' Guards both the one-time list fill in Shown and the relayout in Resize, so resizes during
    ''' Load do not rebuild the columns.
    ''' </summary>
    Private FlagFormShown As Boolean
    Private CatalogFilePath As String
    Private strFolderPath As String
    ''' <summary>
    ''' Holds one sort direction per column (indices 0 to 3); it flips on each header click.
    ''' </summary>
    Private ColumnSortOrder(3) As System.Windows.Forms.SortOrder
    Private ListViewItemSorter As ListViewItemComparer

    Private Const WidthLimit = 500 '画面を最小化するときに使う幅の下限
    Private Const HeightLimit = 400 '画面を最小化するときに使う高さの下限

    ''' <summary>
    ''' Margin in pixels used around the list and the button panel.
    ''' </summary>
    Private Const BT As Integer = 16

    Private Sub cmd閉じる_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmd閉じる.Click
        cAlbum1.DoOpacity(Me)
        Me.Close()
    End Sub

    Private Sub cmdDelete_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDelete.Click
        Dim i As Integer
        Dim CheckCount As Integer
        Dim tstr As String
        Dim tint As Integer
        Dim TempIndexes() As Integer = Nothing
        Dim TempFileName() As String = Nothing
        Dim DeleteErr() As Boolean
        Dim RemovedCount As Integer = 0

        ' A missing catalog file ends the delete silently, with no message.
        If System.IO.File.Exists(CatalogFilePath) = False Then
            Exit Sub
        End If

        If ListView1.SelectedItems.Count = 0 Then
            MessageBox.Show("項目を選択してください。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        CheckCount = 0
        '選択されている項目数だけループ
        With ListView1
            ' Copy the indices and names first, because removing rows later changes the selection.
            For i = 0 To .SelectedItems.Count - 1
                ReDim Preserve TempIndexes(CheckCount)
                ReDim Preserve TempFileName(CheckCount)
                TempIndexes(CheckCount) = .SelectedIndices(i)
                TempFileName(CheckCount) = .SelectedItems(i).Text
                CheckCount = CheckCount + 1
            Next

            ReDim DeleteErr(.SelectedItems.Count - 1)
            For i = 0 To .SelectedItems.Count - 1
                ' A nonzero return is treated as success: the row is removed, and a zero return
                ' puts the name in the failure message.
                tint = cDrawPicture.DeleteCatalogThumbNail(TempFileName(i), CatalogFilePath)
                If tint Then
                    DeleteErr(i) = True
                Else
                    DeleteErr(i) = False
                End If
            Next

            For i = 0 To .SelectedItems.Count - 1
                If DeleteErr(i) Then
                    ' SelectedIndices lists indices in ascending order, so each earlier removal
                    ' shifts later rows down by one. For example, with indices 2, 5 and 7 all
                    ' deleted, the rows removed are 2, then 5-1=4, then 7-2=5.
                    .Items.RemoveAt(TempIndexes(i) - RemovedCount)
                    RemovedCount = RemovedCount + 1
                End If
            Next
            lblRegNum.Text = CStr(ListView1.Items.Count)

            ' Build one message that names every file whose thumbnail deletion returned zero.
            tstr = vbNullString
            For i = 0 To CheckCount - 1
                If DeleteErr(i) = False Then
                    tstr = tstr & TempFileName(i) & vbCrLf
                End If
            Next
            If tstr <> vbNullString Then
                tstr = tstr & "の縮小画像の削除に失敗しました。"
                MessageBox.Show(tstr, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        End With
    End Sub

    Private Sub cmdRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRefresh.Click
        Dim intCount As Integer

        Me.Cursor = Cursors.WaitCursor
        If System.IO.File.Exists(CatalogFilePath) = False Then
            Me.Cursor = Cursors.Default
            MessageBox.Show("サムネイル一時ファイルが存在しません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If
        If cAlbum1.DirectoryExists(strFolderPath) = False Then
            Me.Cursor = Cursors.Default
            MessageBox.Show("画像ファイルのあるフォルダが存在しません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If
        ' According to the message below, the return value is the number of thumbnails removed
        ' from the catalog. The list is reloaded only when that number is nonzero.
        intCount = cDrawPicture.CatalogFileReWrite(CatalogFilePath, strFolderPath)
        If intCount Then
            ListViewRefresh()
        End If
        Me.Cursor = Cursors.Default
        If intCount Then
            ' This message uses the caption "Ske-eye", while the other dialogs use the product
            ' title.
            MessageBox.Show("サムネイル一時ファイル中から" & intCount.ToString & "枚の縮小画像を削除しました。", "Ske-eye", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            MessageBox.Show("サムネイル一時ファイル中に削除すべき縮小画像は見つかりませんでした。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    Private Sub ListViewRefresh()
        Dim lngCount As Integer
        ' Lets pending paint messages run before the list is cleared and refilled.
        System.Windows.Forms.Application.DoEvents()
        With ListView1
            If System.IO.File.Exists(CatalogFilePath) = False Then Exit Sub
            ' Sorting is turned off while items are cleared and reloaded, then set to ascending
            ' and applied once at the end.
            .Sorting = SortOrder.None
            .HideSelection = True
            .Items.Clear()
            .BeginUpdate()
            newProcAddr = New cDrawPicture.CatalogCallBackDelegate(AddressOf cDrawPicture.CatalogCallBack)
            ' GetCatalogInfo receives the CatalogCallBack delegate. The count label then reads the
            ' row count from the ListView itself, so both branches set the same text.
            lngCount = cDrawPicture.GetCatalogInfo(CatalogFilePath, newProcAddr)
            If lngCount Then
                lblRegNum.Text = .Items.Count.ToString
            Else
                lblRegNum.Text = .Items.Count.ToString
            End If

            .Sorting = SortOrder.Ascending
            .Sort()

            .EndUpdate()
            .HideSelection = False
            ' MultiSelect is briefly turned off so that selecting the first row leaves only that
            ' row selected; it is then turned back on for multi-row delete.
            .MultiSelect = False
            If .Items.Count Then
                .Items(0).Selected = True
            End If
            .MultiSelect = True

            .Select()
            .Refresh()
        End With
    End Sub

    Private Sub frmCatalogInfo_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        'リストビューをクリアする
        ListView1.Items.Clear()
        cAlbum1.DoOpacity(Me)
    End Sub

    Private Sub frmCatalogInfo_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Shown can fire again, so the flag makes sure the list is filled only once per instance,
        ' after the form is first visible.
        If FlagFormShown Then Exit Sub
        ListView1.Refresh()
        ListViewRefresh()
        FlagFormShown = True
    End Sub

    Private Sub frmCatalogInfo_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim cWidth As Integer
        Dim Wth As Integer
        Dim Hgt As Integer
        Dim ThumbCount As Integer
        Dim Bc As Integer
        Dim i As Integer

        ' Opacity is reset here, and DoOpacity is called again when the form closes.
        Me.Opacity = 100
        FlagFormShown = False

        ' Paths come from Thumbnail when the dialog is opened from there, and otherwise from
        ' frmCatalogTable.
        If cDrawPicture.m_CatalogInfoCallFrom = cAPIFunctions.CallFromWhere.From_Thumbnail Then
            CatalogFilePath = Thumbnail.PresentCatalogFilePath
            strFolderPath = cDrawPicture.mstrPath
        Else
            CatalogFilePath = frmCatalogTable.emCatalogFilePath
            strFolderPath = frmCatalogTable.emstrFolderPath
        End If

        If System.IO.File.Exists(CatalogFilePath) Then
            lblCatalogFileName.Text = CatalogFilePath
            lblFolderName.Text = strFolderPath
            Dim FInfo As New System.IO.FileInfo(CatalogFilePath) : Bc = CInt(FInfo.Length)
            ' Rounds the byte count up to whole kilobytes, with a minimum of 1. For example, 1500
            ' bytes gives (1500+1023)\1024 = 2 KB, and 0 bytes gives 1 KB.
            Bc = Math.Max(1, (Bc + 1023) \ 1024)
            If Bc < 1024 Then
                lblFileSize.Text = Bc.ToString & "KB"
            Else
                ' Above 1023 KB the value is shown in megabytes, rounded by CInt. For example,
                ' 3000 KB gives 2.93, which displays as 3MB.
                Bc = CInt(Bc / 1024)
                lblFileSize.Text = Bc.ToString & "MB"
            End If

            cDrawPicture.GetCatalogThumbInfo(CatalogFilePath, ThumbCount, Wth, Hgt)
            lblThumbnailInfo.Text = Wth.ToString & "×" & Hgt.ToString & Space(1) & "24bit"
        End If
        If FlagCatalogInfoOnceLoad Then
            ' A saved Normal or Minimized state restores the full bounds as a normal window. A
            ' saved Maximized state restores only the position and then maximizes, because
            ' FormClosed does not record the size of a maximized window.
            If CatalogInfoWindowState = FormWindowState.Normal Or CatalogInfoWindowState = FormWindowState.Minimized Then
                Me.SetBounds(CatalogInfoLeft, CatalogInfoTop, CatalogInfoWidth, CatalogInfoHeight)
                Me.WindowState = System.Windows.Forms.FormWindowState.Normal
            Else
                Me.Location = New System.Drawing.Point(CatalogInfoLeft, CatalogInfoTop)
                Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
            End If

        Else
            ' On first open, the form is centered relative to Thumbnail's size and the controls
            ' are laid out by hand, since Resize skips layout before Shown.
            Me.SetBounds(CInt((Thumbnail.Width - Me.Width) / 2), CInt((Thumbnail.Height - Me.Height) / 2), Me.Width, Me.Height)
            CatalogInfoWindowState = FormWindowState.Normal
            cmdPanel.Left = (Me.ClientRectangle.Width - 16) - cmdPanel.Width
            cmdPanel.Top = (Me.ClientRectangle.Height - cmdPanel.Height)
            ListView1.Width = Me.ClientRectangle.Width - 32
            ListView1.Height = Me.ClientRectangle.Height - ListView1.Top - BT - cmdPanel.Height
            lblCatalogFileName.Width = Me.ClientRectangle.Width - BT - lblCatalogFileName.Left
            lblFolderName.Width = Me.ClientRectangle.Width - BT - lblFolderName.Left
        End If

        With ListView1
            .Left = BT
            .MultiSelect = False
            cWidth = .Width
            .Columns.Clear()
            ' The four columns take 28%, 28%, 28% and 12% of the list width, 96% in total. For
            ' example, a 500-pixel list gives widths of 140, 140, 140 and 60.
            .Columns.Add("名前", CInt(0.28 * cWidth), HorizontalAlignment.Left)
            .Columns.Add("画像情報", CInt(0.28 * cWidth), HorizontalAlignment.Left)
            .Columns.Add("記録日時", CInt(0.28 * cWidth), HorizontalAlignment.Left)
            .Columns.Add("サイズ", CInt(0.12 * cWidth), HorizontalAlignment.Left)
                .Visible = True
            .Refresh()
        End With
        FlagCatalogInfoOnceLoad = True
        ListViewItemSorter = New ListViewItemComparer
        With ListViewItemSorter
            ' Each comparer mode matches one column in order: name, image info, recorded date and
            ' time, and size.
            .ColumnModes = New ListViewItemComparer.ComparerMode() { _
                ListViewItemComparer.ComparerMode.String, _
                ListViewItemComparer.ComparerMode.PicSize, _
                ListViewItemComparer.ComparerMode.DateTime, _
                ListViewItemComparer.ComparerMode.Val}
        End With
        ListViewItemSorter.Column = 0
        ' Every column starts ascending, so the first click on any header sorts it ascending.
        For i = 0 To cDrawPicture.GetUbound(ColumnSortOrder, 0)
            ColumnSortOrder(i) = SortOrder.Ascending
        Next i


    End Sub

    Private Sub frmCatalogInfo_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Resize
        Dim cWidth As Integer
        ' Layout is skipped while the form is below 500×400 or not yet shown. Controls keep their
        ' last positions until the form is enlarged again.
        If Me.Height < HeightLimit Or Me.Width < WidthLimit Then Exit Sub
        If FlagFormShown = False Then Exit Sub

            cmdPanel.Left = (Me.ClientRectangle.Width - BT) - cmdPanel.Width
            cmdPanel.Top = (Me.ClientRectangle.Height - cmdPanel.Height)
            ListView1.Width = Me.ClientRectangle.Width - 2 * BT
            ListView1.Height = Me.ClientRectangle.Height - ListView1.Top - BT - cmdPanel.Height
            lblCatalogFileName.Width = Me.ClientRectangle.Width - BT - lblCatalogFileName.Left
            lblFolderName.Width = Me.ClientRectangle.Width - BT - lblFolderName.Left

            With ListView1
                .Left = 16
                .MultiSelect = False
                cWidth = .Width
                ' The columns are rebuilt at the new width, so any widths the user set by dragging
                ' are lost on resize.
                .Columns.Clear()
                .Columns.Add("名前", CInt(0.28 * cWidth), HorizontalAlignment.Left)
                .Columns.Add("画像情報", CInt(0.28 * cWidth), HorizontalAlignment.Left)
                .Columns.Add("記録日時", CInt(0.28 * cWidth), HorizontalAlignment.Left)
            .Columns.Add("サイズ", CInt(0.12 * cWidth), HorizontalAlignment.Left)
                .Visible = True
                .Refresh()
            End With

    End Sub

    Private Sub frmCatalogInfo_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        CatalogInfoWindowState = Me.WindowState
        CatalogInfoLeft = Me.Left
        CatalogInfoTop = Me.Top
        ' The width and height are stored only for a non-maximized window and are raised to the
        ' minimums. For example, a 450-pixel-wide window saves a width of 500.
        If CatalogInfoWindowState <> FormWindowState.Maximized Then
            If Me.Width > WidthLimit Then
                CatalogInfoWidth = Me.Width
            Else
                CatalogInfoWidth = WidthLimit
            End If
            If Me.Height > HeightLimit Then
                CatalogInfoHeight = Me.Height
            Else
                CatalogInfoHeight = HeightLimit
            End If
        End If
        ListView1.ListViewItemSorter = Nothing
        ' A minimized form is set back to Normal on close, but the state saved above is still
        ' Minimized, which Load treats like Normal.
        If Me.WindowState = FormWindowState.Minimized Then Me.WindowState = FormWindowState.Normal
    End Sub

    Private Sub ListView1_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles ListView1.ColumnClick
        If e.Column > cDrawPicture.GetUbound(ColumnSortOrder, 0) Then Exit Sub
        ListViewItemSorter.Column = e.Column
        ListViewItemSorter.Order = ColumnSortOrder(e.Column)
        ' Assigning the comparer to ListViewItemSorter sorts the list immediately. Clearing it
        ' afterward leaves the items in that order without re-sorting on later changes.
        ListView1.ListViewItemSorter = ListViewItemSorter
        ListView1.ListViewItemSorter = Nothing
        ' The direction used next time is flipped, so repeated clicks on the same header alternate
        ' ascending and descending.
        If Me.ColumnSortOrder(e.Column) = SortOrder.Ascending Then
            Me.ColumnSortOrder(e.Column) = SortOrder.Descending
        Else
            Me.ColumnSortOrder(e.Column) = SortOrder.Ascending
        End If

    End Sub

    Private Sub ListView1_DrawColumnHeader(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawListViewColumnHeaderEventArgs) Handles ListView1.DrawColumnHeader
        e.DrawBackground()
        ' Fills each header with red, offset 1 pixel to the right of the header bounds. This event
        ' only fires when OwnerDraw is enabled on the list.
        e.Graphics.FillRectangle(System.Drawing.Brushes.Red, New System.Drawing.RectangleF(e.Bounds.X + 1, e.Bounds.Y, e.Bounds.Width, e.Bounds.Height))
    End Sub

    Private Sub ListView1_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawListViewItemEventArgs) Handles ListView1.DrawItem
        ' Rows and subitems are drawn with the default rendering; only the headers are
        ' custom-drawn.
        e.DrawDefault = True
    End Sub

    Private Sub ListView1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ListView1.KeyDown
        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.Delete
                ' The Delete key goes through the same path as the delete button, including its
                ' empty-selection message.
                cmdDelete.PerformClick()
        End Select
    End Sub
End Class
End Namespace

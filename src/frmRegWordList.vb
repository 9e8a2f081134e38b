' Shows registered words in a grid, one column per word group and 20 rows, and inserts a chosen
' word into a text field of the album window or of the CommentInfo window. Load checks and
' restores the saved window bounds, then builds the grid through SetFGrid, which uses GetColWidth
' and SetRegWord and ends with ControlSetting, and hooks the grid's vertical scrollbar so later
' width calculations can allow for it. The shared fields remember bounds between instances, while
' cPublicVar holds the saved bounds, the word array, group names, column visibility flags and
' which album field is the insertion target. FlagResize, FlagFormShown and
' FlagCaptionTitleMouseDown gate the resize handlers, so relayout runs only after Shown and not
' during Load or a caption drag. The input button and a cell double-click both send the word to
' AlbumRegWordInput or CommentInfoRegWordInput, depending on whether CommentInfo is shown.
Namespace FreePhotomasterPro.NET
Public Class frmRegWordList
    ''' <summary>
    ''' Shared, so bounds saved by FormClosing survive into the next instance in the same run; Load
    ''' prefers these over cPublicVar once FlagfrmRegWordListOnceLoad is set.
    ''' </summary>
    Private Shared frmRegWordListLeft As Integer
    Private Shared frmRegWordListTop As Integer
    Private Shared frmRegWordListWidth As Integer
    Private Shared frmRegWordListHeight As Integer
    Private Shared frmRegWordListWindowState As FormWindowState
    ''' <summary>
    ''' False until the first Load; that first Load copies cPublicVar's values into the shared
    ''' bounds fields, and every later Load reads the shared fields instead.
    ''' </summary>
    Private Shared FlagfrmRegWordListOnceLoad As Boolean

    Private FlagFormShown As Boolean
    Private FlagResize As Boolean
    Private FlagCaptionTitleMouseDown As Boolean
    ''' <summary>
    ''' Set only by vsc_VisibleChanged, which Load attaches after its SetFGrid call, so the first
    ''' GetColWidth sees False and reserves no scrollbar width.
    ''' </summary>
    Private emFlagFGridVScrollBarVisible As Boolean
    ''' <summary>
    ''' Lower limit for a column width in GetColWidth; narrower results are raised to this and turn
    ''' on horizontal scrolling.
    ''' </summary>
    Private Const MinColWidth As Integer = 60

    Private Sub btnClose_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles btnClose.Paint
        cAlbum1.btnOKDrawIcon(CType(sender, Button), e.Graphics)
    End Sub

    Private Sub frmRegWordList_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' Restores full opacity only while the owner window is visible.
        If (Me.Owner.Visible) Then
            Me.Opacity = 100.0#
        End If
    End Sub

    Private Sub frmRegWordList_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' FormClosing has already stored the state, so a minimized close is still recorded as
        ' Minimized; Load treats that stored value as Normal.
        If (Me.WindowState = FormWindowState.Minimized) Then
            Me.WindowState = FormWindowState.Normal
        End If
    End Sub

    Private Sub frmRegWordList_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Bounds go to both the shared fields, which later instances in this run use, and
        ' cPublicVar, which the first Load of an instance reads.
        cAlbum1.DoOpacity(Me)
        frmRegWordListWindowState = Me.WindowState
        cPublicVar.m_frmRegWordListWindowState = Me.WindowState
        frmRegWordListLeft = Me.Left
        cPublicVar.m_frmRegWordListLeft = Me.Left
        frmRegWordListTop = Me.Top
        cPublicVar.m_frmRegWordListTop = Me.Top
        frmRegWordListWidth = Me.Width
        cPublicVar.m_frmRegWordListWidth = Me.Width
        frmRegWordListHeight = Me.Height
        cPublicVar.m_frmRegWordListHeight = Me.Height
    End Sub

    ''' <summary>
    ''' Validates the saved bounds in cPublicVar against the current screens. A non-maximized window
    ''' passes if any of its four corners lies on any screen: Left 50, Top 70, Width 400, Height 300
    ''' tests (50,70), (450,70), (450,370) and (50,370). A maximized window passes if its centre
    ''' lies on a screen, and its saved Left and Top are then moved to that screen's top-left corner
    ''' so maximizing happens there.
    ''' </summary>
    Private Function IsLocationValid() As Boolean
        Dim r As Rectangle
        If (cPublicVar.m_frmRegWordListWindowState <> FormWindowState.Maximized) Then
            For Each s As Screen In Screen.AllScreens
                r = s.Bounds
                If (r.Contains(cPublicVar.m_frmRegWordListLeft, cPublicVar.m_frmRegWordListTop)) Then
                    Return True
                End If
                If (r.Contains((cPublicVar.m_frmRegWordListLeft + cPublicVar.m_frmRegWordListWidth), cPublicVar.m_frmRegWordListTop)) Then
                    Return True
                End If
                If (r.Contains((cPublicVar.m_frmRegWordListLeft + cPublicVar.m_frmRegWordListWidth), (cPublicVar.m_frmRegWordListTop + cPublicVar.m_frmRegWordListHeight))) Then
                    Return True
                End If
                If (r.Contains(cPublicVar.m_frmRegWordListLeft, (cPublicVar.m_frmRegWordListTop + cPublicVar.m_frmRegWordListHeight))) Then
                    Return True
                End If
            Next
        Else
            ' CInt rounds halves to even, so Left 50 with Width 401 gives 250.5, which becomes
            ' 250.
            Dim x As Integer = CInt((cPublicVar.m_frmRegWordListLeft + (cPublicVar.m_frmRegWordListWidth / 2.0#)))
            Dim y As Integer = CInt((cPublicVar.m_frmRegWordListTop + (cPublicVar.m_frmRegWordListHeight / 2.0#)))
            For Each s As Screen In Screen.AllScreens
                r = s.Bounds
                If (r.Contains(x, y)) Then
                    cPublicVar.m_frmRegWordListLeft = r.Left
                    cPublicVar.m_frmRegWordListTop = r.Top
                    Return True
                End If
            Next
        End If
        Return False
    End Function

    Private Sub frmRegWordList_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Opacity = 100.0#
        ' Clears the insertion target, so AlbumRegWordInput refuses to insert until the user
        ' clicks a field in the album again.
        cPublicVar.m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_None
        Me.FlagFormShown = False
        Me.FlagCaptionTitleMouseDown = False
        ' Keeps frmRegWordList_Resize from relayouting while SetBounds and the WindowState changes
        ' below run.
        Me.FlagResize = True
        ' Bounds that lie on no screen are replaced by the default position (50, 70) at the form's
        ' designed size, in Normal state.
        If Not Me.IsLocationValid Then
            cPublicVar.m_frmRegWordListLeft = 50
            cPublicVar.m_frmRegWordListTop = 70
            cPublicVar.m_frmRegWordListWidth = Me.Width
            cPublicVar.m_frmRegWordListHeight = Me.Height
            cPublicVar.m_frmRegWordListWindowState = FormWindowState.Normal
        End If
        ' A window is never reopened minimized; a saved Minimized state becomes Normal.
        If (cPublicVar.m_frmRegWordListWindowState = FormWindowState.Minimized) Then
            cPublicVar.m_frmRegWordListWindowState = FormWindowState.Normal
        End If
        If Not FlagfrmRegWordListOnceLoad Then
            FlagfrmRegWordListOnceLoad = True
            frmRegWordListWindowState = cPublicVar.m_frmRegWordListWindowState
            If (frmRegWordListWindowState = FormWindowState.Normal) Then
                frmRegWordListLeft = cPublicVar.m_frmRegWordListLeft
                frmRegWordListTop = cPublicVar.m_frmRegWordListTop
                frmRegWordListWidth = cPublicVar.m_frmRegWordListWidth
                frmRegWordListHeight = cPublicVar.m_frmRegWordListHeight
                ' Only a Normal window gets the saved size; a maximized one only gets its
                ' location, so it maximizes on the screen holding that point.
                Me.SetBounds(frmRegWordListLeft, frmRegWordListTop, frmRegWordListWidth, frmRegWordListHeight)
            ElseIf (frmRegWordListWindowState = FormWindowState.Maximized) Then
                frmRegWordListLeft = cPublicVar.m_frmRegWordListLeft
                frmRegWordListTop = cPublicVar.m_frmRegWordListTop
                Me.Location = New System.Drawing.Point(frmRegWordListLeft, frmRegWordListTop)
            End If
            Me.WindowState = cPublicVar.m_frmRegWordListWindowState
        ElseIf ((frmRegWordListWindowState = FormWindowState.Normal) Or (frmRegWordListWindowState = FormWindowState.Minimized)) Then
            Me.SetBounds(frmRegWordListLeft, frmRegWordListTop, frmRegWordListWidth, frmRegWordListHeight)
            Me.WindowState = FormWindowState.Normal
        ElseIf (frmRegWordListWindowState = FormWindowState.Maximized) Then
            Me.Location = New System.Drawing.Point(frmRegWordListLeft, frmRegWordListTop)
            Me.WindowState = frmRegWordListWindowState
        End If
        Me.FlagResize = False
        SetFGrid()
        Dim vsc As VScrollBar
        ' The grid's own vertical scrollbar is a child control; tracking its visibility lets
        ' GetColWidth subtract its width only while it shows.
        For Each vsc In Me.FGrid.Controls.OfType(Of VScrollBar)()
            AddHandler vsc.VisibleChanged, AddressOf vsc_VisibleChanged
        Next vsc
        Me.Label1.Width = Me.FGrid.Width - Me.FGrid.Left - Me.Label1.Left
    End Sub
    'フォームの初期設定（グリッド）
    Private Sub SetFGrid()
        Dim ColWidth As Integer
        Dim i As Integer

        With Me.FGrid
            .Visible = False     'グリッドを非表示
            .Rows.Clear()
            .RowTemplate.Height = 20

            '選択・背景の色設定
            .DefaultCellStyle.SelectionForeColor = .DefaultCellStyle.SelectionForeColor
            .DefaultCellStyle.SelectionBackColor = .DefaultCellStyle.SelectionBackColor

            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
            .ReadOnly = True    'ユーザーは手動でデータを変更できない
            .RowTemplate.HeaderCell = New dgvRowHeaderCell    '行ヘッダーセルをdgvRowHeaderCellへ
            .AllowUserToAddRows = False    '行（レコード）は手動で追加できない
            .AllowUserToDeleteRows = False    '行（レコード）は手動で削除できない
            .AllowUserToOrderColumns = False    '列は手動でソートできない
            .RowHeadersWidth = 25   'ヘッダーセルの幅は25
            .RowHeadersVisible = True    'ヘッダーセルを表示
            .AllowUserToResizeRows = False    '行のサイズ手動変更は出来ない
            .AllowUserToResizeColumns = True    '列幅手動変更は出来る
            .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing    '列見出しの行の高さを変更不可に
            .RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing    '行見出しの幅変更不可に
            .SelectionMode = DataGridViewSelectionMode.CellSelect    '選択モード
            .ScrollBars = ScrollBars.Vertical  '垂直のスクロールバーを表示
            ' The grid always has 20 rows; the words placed into them come from rows 1 onward of
            ' RegWordArray.
            .RowCount = 20

            ColWidth = Me.GetColWidth()     '列幅
            ' Column i of the grid shows group i; the columns already exist on the grid, and this
            ' loop only configures them.
            For i = 0 To cDrawPicture.GetUbound(cPublicVar.RegWordArray, 1)    '列数分
                .Columns.Item(i).HeaderText = cPublicVar.m_RegWordGroupName(i)   '列見出し名
                .Columns.Item(i).Width = ColWidth    '列幅
                .Columns.Item(i).SortMode = DataGridViewColumnSortMode.NotSortable    '列見出しのクリックでソートできない
                .Columns.Item(i).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter    'セルの中央に
                ' Hidden groups keep their column but are not shown; GetColWidth divides the width
                ' among visible columns only.
                .Columns.Item(i).Visible = cPublicVar.m_FlagGroupListShow(i)
            Next i

            .ColumnHeadersHeight = 30     'ColumnHeaderの高さ
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft    '文字がセルの左中央に表示

            SetRegWord()
            .Visible = True    'グリッドを表示
            .Refresh()
        End With
        ControlSetting()
    End Sub
    'フォームの初期設定（グリッドへ単語の設定)
    Private Sub SetRegWord()
        Dim i As Integer
        Dim j As Integer

        With Me.FGrid
            For i = 0 To cDrawPicture.GetUbound(cPublicVar.RegWordArray, 1)    '列数分
                For j = 1 To cDrawPicture.GetUbound(cPublicVar.RegWordArray, 0)    '行数分
                    .Item(i, j - 1).Value = cPublicVar.RegWordArray(j, i)
                Next j
            Next i
            .Refresh()
        End With
    End Sub
    'コントロールポジションを設定
    Private Sub ControlSetting()
        With Me
            .Label1.Width = Me.FGrid.Width - Me.FGrid.Left - Me.Label1.Left
            If (.btnClose.Left < (.btnRegWordInput.Left + .btnRegWordInput.Width)) Then
                .btnRegWordInput.Visible = False
            Else
                .btnRegWordInput.Visible = True
            End If
            If (.btnClose.Left < (.btnRegWordEdit.Left + .btnRegWordEdit.Width)) Then
                .btnRegWordEdit.Visible = False
            Else
                .btnRegWordEdit.Visible = True
            End If
        End With
    End Sub
    '表示するグループ数を抽出
    Private Function GetTotalVisibleColNum() As Integer
        Dim i As Integer
        Dim RetNum As Integer

        RetNum = 0
        For i = 0 To cDrawPicture.GetUbound(cPublicVar.m_FlagGroupListShow, 0)
            If cPublicVar.m_FlagGroupListShow(i) Then RetNum += 1
        Next i
        Return RetNum
    End Function
    '表示単語のセル幅
    Private Function GetColWidth() As Integer
        Dim RetNum As Integer
        Dim VisibleColCount As Integer
        Dim vsw As Integer

        VisibleColCount = Me.GetTotalVisibleColNum
        ' The system vertical-scrollbar width plus a 2-pixel margin.
        vsw = cAPIFunctions.GetSystemMetrics(2) + 2    'SM_CXVSCROLL
        If (Not Me.emFlagFGridVScrollBarVisible) Then
            vsw = 0
        End If
        RetNum = CInt((((Me.FGrid.Width - Me.FGrid.RowHeadersWidth) - vsw) / VisibleColCount))
        If (RetNum < MinColWidth) Then
            Me.FGrid.ScrollBars = ScrollBars.Both
            RetNum = MinColWidth
        Else
            Me.FGrid.ScrollBars = ScrollBars.Vertical
        End If
        Return RetNum
    End Function

    Private Sub ResizeFGrid()
        ControlSetting()
    End Sub
    'フォームの再表示
    Public Sub RefreshRegWord()
        Dim i As Integer
        Dim ColWidth As Integer

        With Me.FGrid
            ColWidth = Me.GetColWidth()
            For i = 0 To cDrawPicture.GetUbound(cPublicVar.RegWordArray, 1)
                .Columns.Item(i).Width = ColWidth    '列幅
                .Columns.Item(i).HeaderText = cPublicVar.m_RegWordGroupName(i)   '列見出し名
                .Columns.Item(i).Visible = cPublicVar.m_FlagGroupListShow(i)
            Next i
        End With
        SetRegWord()
    End Sub

    Private Sub FGrid_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles FGrid.Resize
        ' Resize fires while the form is being built; relayout waits until Shown has set
        ' FlagFormShown.
        If Not FlagFormShown Then Exit Sub
        RefreshRegWord()
    End Sub

    Private Sub vsc_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Keeps the flag in step with the scrollbar so the next GetColWidth reserves or frees its
        ' width.
        Me.emFlagFGridVScrollBarVisible = CType(sender, VScrollBar).Visible
    End Sub
    Private Sub frmRegWordList_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' All three flags must be clear: Load is not running, Shown has fired, and no caption
        ' press has been seen since the last press elsewhere in the frame.
        If Me.FlagResize Then Exit Sub
        If Not Me.FlagFormShown Then Exit Sub
        If Me.FlagCaptionTitleMouseDown Then Exit Sub

        If (Me.WindowState <> FormWindowState.Minimized) Then
            ControlSetting()
            Me.Panel1.Refresh()
        End If
    End Sub

    Private Sub frmRegWordList_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Me.FlagFormShown = True
        ' Setting FlagFormShown first lets later grid and form resizes relayout.
        Me.Select()
        Me.FGrid.Refresh()
        Me.Refresh()
    End Sub

    Private Sub btnRegWordEdit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRegWordEdit.Click
        ' The outcome is read from cDrawPicture.m_ReturnDialog rather than from ShowDialog's
        ' return value; only OK refreshes the grid and marks the album as changed.
        frmRegWord.ShowDialog(Me)
        If cDrawPicture.m_ReturnDialog = Windows.Forms.DialogResult.OK Then
            'セル幅を変更(グリッドが設定)
            ResizeFGrid()
            Me.RefreshRegWord()
            cAlbum1.SetAlbumDirty()
        End If
    End Sub

    ''' <summary>
    ''' Inserts the text of the first selected cell. It refuses with a message, bringing the album
    ''' window back to the front, when nothing is selected or the cell is null or empty.
    ''' </summary>
    Private Sub btnRegWordInput_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRegWordInput.Click
        Dim strText As String
        Dim ret As System.Windows.Forms.DialogResult

        If Not Me.FGrid.SelectedCells Is Nothing Then
            If Me.FGrid.SelectedCells.Count = 0 Then
                ret = MessageBox.Show("単語が選択されていません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                cAlbum1.m_AlbumForm.BringToFront()
                Exit Sub
            End If
        Else
            ret = MessageBox.Show("単語が選択されていません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            cAlbum1.m_AlbumForm.BringToFront()
            Exit Sub
        End If

        If Not Me.FGrid.SelectedCells(0).Value Is Nothing Then
            strText = Me.FGrid.SelectedCells(0).Value.ToString
            If strText = String.Empty Then
                ret = MessageBox.Show("単語が未登録です。登録は「単語登録/編集ボタン」を押して下さい。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                cAlbum1.m_AlbumForm.BringToFront()
                Exit Sub
            End If
        Else
            ret = MessageBox.Show("単語が未登録です。登録は「単語登録/編集ボタン」を押して下さい。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            cAlbum1.m_AlbumForm.BringToFront()
            Exit Sub
        End If
        ' While the CommentInfo window is shown, words go into its title or comment box instead of
        ' the album.
        If Not cAlbum1.IsFormShown("CommentInfo") Then
            AlbumRegWordInput(strText)
        Else    'コメント情報が表示されている
            CommentInfoRegWordInput(strText)
        End If
        cAlbum1.SetAlbumDirty()
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
        cAlbum1.DoOpacity(Me)
        Me.Close()
    End Sub

    Private Sub FGrid_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles FGrid.CellDoubleClick
        Dim strText As String
        Dim ret As System.Windows.Forms.DialogResult

        ' Header cells have index -1; double-clicks on them are ignored.
        If e.ColumnIndex < 0 OrElse e.RowIndex < 0 Then Exit Sub

        If Not CType(sender, DataGridView).Item(e.ColumnIndex, e.RowIndex).Value Is Nothing Then
            strText = CType(sender, DataGridView).Item(e.ColumnIndex, e.RowIndex).Value.ToString
            If strText = String.Empty Then
                ret = MessageBox.Show("単語が未登録です。登録は「単語登録/編集ボタン」を押して下さい。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                cAlbum1.m_AlbumForm.BringToFront()
                Exit Sub
            End If
        Else
            ret = MessageBox.Show("単語が未登録です。登録は「単語登録/編集ボタン」を押して下さい。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            cAlbum1.m_AlbumForm.BringToFront()
            Exit Sub
        End If
        If Not cAlbum1.IsFormShown("CommentInfo") Then
            AlbumRegWordInput(strText)
        Else    'コメント情報が表示されている
            CommentInfoRegWordInput(strText)
        End If
        cAlbum1.SetAlbumDirty()
    End Sub

    ''' <summary>
    ''' Inserts strText into the album field chosen by m_PHFTCSelect: an extra title, an extra
    ''' comment, or a page header or footer. The field index is range-checked against that control
    ''' array, and a missing selection or out-of-range index jumps to NoPHFTCSelected. The saved
    ''' selection is replaced by the word and the caret is left at its start, with no selection. For
    ''' example, start 3 with m_SelectedEnd 2 in "abcdefg" and the word "XY" gives "abcXYfg" with
    ''' the caret at 3. Each branch records an undo entry after the edit.
    ''' </summary>
    Private Sub AlbumRegWordInput(ByVal strText As String)
        Dim ret As System.Windows.Forms.DialogResult

        If cPublicVar.m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_None Then
            ret = MessageBox.Show("指定された単語を入力する欄をクリックして設定して下さい。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            cAlbum1.m_AlbumForm.BringToFront()
            Exit Sub
        End If

        ' Number of items on the left page; focus indices below this belong to the left page, and
        ' the rest to the right page, m_PageNumL + 1.
        Dim KosuL As Integer = cPageAttribute.GetKosu(cPublicVar.m_PageNumL)
        Dim LRPage As Integer
        Select Case cPublicVar.m_PHFTCSelect
            Case cPublicVar.EnumPHFTC.mm_ExTitle
                If Not (cPublicVar.m_GetFocusPTCIndex >= 0 And cPublicVar.m_GetFocusPTCIndex <= cDrawPicture.GetUbound(cAlbum1.m_AlbumForm.ExTitle, 0)) Then
                    GoTo NoPHFTCSelected
                End If
                SetUnDoToolStripButtonText(cPublicVar.EnumPHFTC.mm_ExTitle)

                If cPublicVar.m_GetFocusPTCIndex < KosuL Then
                    LRPage = cPublicVar.m_PageNumL
                Else
                    LRPage = cPublicVar.m_PageNumL + 1
                End If
                With cAlbum1.m_AlbumForm.ExTitle(cPublicVar.m_GetFocusPTCIndex)
                    .SelectionStart = cAlbum2.m_SelectedStart
                    ' m_SelectedEnd is used as a length, not an end position; it is reset to 0
                    ' below so the next insertion does not replace text again.
                    .SelectionLength = cAlbum2.m_SelectedEnd
                    .Select()
                    .SelectedText = strText
                    .SelectionStart = cAlbum2.m_SelectedStart
                    .SelectionLength = 0
                    cAlbum2.m_SelectedEnd = 0
                    .Select()
                End With
                'Set UnDo/Redo Data
                ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, EnumAlbumReDoUnDoKind.MM_Title, 0, 0)

            Case cPublicVar.EnumPHFTC.mm_ExComment
                If Not (cPublicVar.m_GetFocusPTCIndex >= 0 And cPublicVar.m_GetFocusPTCIndex <= cDrawPicture.GetUbound(cAlbum1.m_AlbumForm.ExComment, 0)) Then
                    GoTo NoPHFTCSelected
                End If
                SetUnDoToolStripButtonText(cPublicVar.EnumPHFTC.mm_ExComment)
                With cAlbum1.m_AlbumForm.ExComment(cPublicVar.m_GetFocusPTCIndex)
                    If cPublicVar.m_GetFocusPTCIndex < KosuL Then
                        LRPage = cPublicVar.m_PageNumL
                    Else
                        LRPage = cPublicVar.m_PageNumL + 1
                    End If
                    .SelectionStart = cAlbum2.m_SelectedStart
                    .SelectionLength = cAlbum2.m_SelectedEnd
                    .Select()
                    .SelectedText = strText
                    .SelectionStart = cAlbum2.m_SelectedStart
                    .SelectionLength = 0
                    cAlbum2.m_SelectedEnd = 0
                    .Select()
                End With
                ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, EnumAlbumReDoUnDoKind.MM_Comment, 0, 0)

            Case cPublicVar.EnumPHFTC.mm_TextHeader
                If Not (cPublicVar.m_FlagHeaderSelectedIndex >= 0 And cPublicVar.m_FlagHeaderSelectedIndex <= cDrawPicture.GetUbound(cAlbum1.m_AlbumForm.TextHeader, 0)) Then
                    GoTo NoPHFTCSelected
                End If
                SetUnDoToolStripButtonText(cPublicVar.EnumPHFTC.mm_TextHeader)
                ' Header index 0 is the left page and any other index is the right page; that
                ' page's bold, underline and colour settings are loaded into cAlbum2 before the
                ' text changes.
                If cPublicVar.m_FlagHeaderSelectedIndex = 0 Then
                    LRPage = cPublicVar.m_PageNumL
                Else
                    LRPage = cPublicVar.m_PageNumL + 1
                End If
                cAlbum2.m_FontBold = cPageAttribute.GetHeaderFontBold(LRPage)
                cAlbum2.m_FontULine = cPageAttribute.GetHeaderULine(LRPage)
                cAlbum2.m_FontColorIndex = cPageAttribute.GetHeaderFontColor(LRPage)
                With cAlbum1.m_AlbumForm.TextHeader(cPublicVar.m_FlagHeaderSelectedIndex)
                    .SelectionStart = cAlbum2.m_SelectedStart
                    .SelectionLength = cAlbum2.m_SelectedEnd
                    .Select()
                    .SelectedText = strText
                    .SelectionStart = cAlbum2.m_SelectedStart
                    .SelectionLength = 0
                    cAlbum2.m_SelectedEnd = 0
                    .Select()
                End With
                ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, EnumAlbumReDoUnDoKind.MM_Header, 0, 0)

            Case cPublicVar.EnumPHFTC.mm_TextFooter
                If Not (cPublicVar.m_FlagFooterSelectedIndex >= 0 And cPublicVar.m_FlagFooterSelectedIndex <= cDrawPicture.GetUbound(cAlbum1.m_AlbumForm.TextFooter, 0)) Then
                    GoTo NoPHFTCSelected
                End If
                SetUnDoToolStripButtonText(cPublicVar.EnumPHFTC.mm_TextFooter)
                If cPublicVar.m_FlagFooterSelectedIndex = 0 Then
                    LRPage = cPublicVar.m_PageNumL
                Else
                    LRPage = cPublicVar.m_PageNumL + 1
                End If
                cAlbum2.m_FontBold = cPageAttribute.GetFooterFontBold(LRPage)
                cAlbum2.m_FontULine = cPageAttribute.GetFooterULine(LRPage)
                cAlbum2.m_FontColorIndex = cPageAttribute.GetFooterFontColor(LRPage)
                With cAlbum1.m_AlbumForm.TextFooter(cPublicVar.m_FlagFooterSelectedIndex)
                    .SelectionStart = cAlbum2.m_SelectedStart
                    .SelectionLength = cAlbum2.m_SelectedEnd
                    .Select()
                    .SelectedText = strText
                    .SelectionStart = cAlbum2.m_SelectedStart
                    .SelectionLength = 0
                    cAlbum2.m_SelectedEnd = 0
                    .Select()
                End With
                ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, EnumAlbumReDoUnDoKind.MM_Footer, 0, 0)
        End Select
        ' Reset on both the success path and the NoPHFTCSelected path.
        m_FlagTextFormatChanged = False
        Exit Sub
NoPHFTCSelected:
        ret = MessageBox.Show("指定された単語を入力する欄をクリックして設定して下さい。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        cAlbum1.m_AlbumForm.BringToFront()
        m_FlagTextFormatChanged = False
    End Sub

    ''' <summary>
    ''' Same insertion as AlbumRegWordInput, but into CommentInfo's TextTitle or TextComment, using
    ''' CommentInfo's own saved selection. Only title and comment targets are accepted; any other
    ''' value in m_PHFTCSelect shows the message and does not bring the album window to the front.
    ''' </summary>
    Private Sub CommentInfoRegWordInput(ByVal strText As String)
        Dim ret As System.Windows.Forms.DialogResult

        If (cPublicVar.m_PHFTCSelect <> cPublicVar.EnumPHFTC.mm_ExTitle) And (cPublicVar.m_PHFTCSelect <> cPublicVar.EnumPHFTC.mm_ExComment) Then
            ret = MessageBox.Show("指定された単語を入力する欄をクリックして設定して下さい。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        Select Case cPublicVar.m_PHFTCSelect
            Case cPublicVar.EnumPHFTC.mm_ExTitle
                CommentInfo.SetUnDoToolStripButton4Text(cPublicVar.EnumPHFTC.mm_ExTitle)
                With CommentInfo.TextTitle
                    .SelectionStart = CommentInfo.emSelectedStart
                    .SelectionLength = CommentInfo.emSelectedEnd
                    .Select()
                    .SelectedText = strText
                    .SelectionStart = CommentInfo.emSelectedStart
                    .SelectionLength = 0
                    CommentInfo.emSelectedEnd = 0
                    .Select()
                End With
                ' Records the changed title in CommentInfo after the edit, as the album path does
                ' with ReserveAlbumReDoUnDo.
                CommentInfo.ReserveTitle()

            Case cPublicVar.EnumPHFTC.mm_ExComment
                CommentInfo.SetUnDoToolStripButton4Text(cPublicVar.EnumPHFTC.mm_ExComment)
                With CommentInfo.TextComment
                    .SelectionStart = CommentInfo.emSelectedStart
                    .SelectionLength = CommentInfo.emSelectedEnd
                    .Select()
                    .SelectedText = strText
                    .SelectionStart = CommentInfo.emSelectedStart
                    .SelectionLength = 0
                    CommentInfo.emSelectedEnd = 0
                    .Select()
                End With
                CommentInfo.ReserveComment()
        End Select
        m_FlagTextFormatChanged = False
    End Sub

    ''' <summary>
    ''' Draws the header captions: the top-left corner cell shows "NO" and each row header shows its
    ''' 1-based number, so row index 0 shows "1". The default painting is done first for background
    ''' and borders, and Handled stops the grid from drawing the cell again.
    ''' </summary>
    Private Sub FGrid_CellPainting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellPaintingEventArgs) Handles FGrid.CellPainting
        If ((e.ColumnIndex < 0) And (e.RowIndex < 0)) Then    '列と行がすべて
            e.Paint(e.ClipBounds, DataGridViewPaintParts.All)
            Dim r As Rectangle = e.CellBounds
            r.Inflate(-2, -2)
            TextRenderer.DrawText(e.Graphics, "NO", e.CellStyle.Font, r, e.CellStyle.ForeColor, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)
            e.Handled = True
        End If
        If ((e.ColumnIndex < 0) And (e.RowIndex >= 0)) Then
            e.Paint(e.ClipBounds, DataGridViewPaintParts.All)
            Dim r As Rectangle = e.CellBounds
            r.Inflate(-2, -2)
            TextRenderer.DrawText(e.Graphics, (e.RowIndex + 1).ToString(), e.CellStyle.Font, r, e.CellStyle.ForeColor, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)
            e.Handled = True
        End If
    End Sub

    <System.Security.Permissions.SecurityPermission(System.Security.Permissions.SecurityAction.LinkDemand, Flags:=System.Security.Permissions.SecurityPermissionFlag.UnmanagedCode)> _
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        ' Message 161 with wParam 2 is a mouse press on the title bar, as the comments say; any
        ' other wParam with that message clears the flag, so relayout on resize pauses only
        ' between a caption press and the next press elsewhere in the window frame.
        If (m.Msg = 161) AndAlso (m.WParam.ToInt32() = 2) Then   'タイトルマウスダウン
            Me.FlagCaptionTitleMouseDown = True
        ElseIf (m.Msg = 161) AndAlso (m.WParam.ToInt32() <> 2) Then    'タイトル以外のマウスダウン
            Me.FlagCaptionTitleMouseDown = False
        End If

        MyBase.WndProc(m)
    End Sub

    ''' <summary>
    ''' Draws the SizeGrip resource icon in the panel's bottom-right corner and disposes it after
    ''' drawing.
    ''' </summary>
    Private Sub Panel1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint
        Dim MyIcon As Icon = My.Resources.SizeGrip
        e.Graphics.DrawIcon(MyIcon, CType(sender, Panel).ClientRectangle.Width - MyIcon.Width, CType(sender, Panel).ClientRectangle.Height - MyIcon.Height)
        MyIcon.Dispose()
    End Sub

    Private Sub btnGroupListShow_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGroupListShow.Click
        ' After the group visibility dialog closes, RefreshRegWord shows or hides columns and
        ' recomputes widths for the new visible count.
        frmGroupListShow.ShowDialog()
        Me.RefreshRegWord()
    End Sub
End Class
End Namespace

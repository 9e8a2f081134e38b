' Runs a dialog for editing registered words arranged as six groups, one per tab, where each group
' has a name, a list-show check box and numbered word slots typed into text boxes laid over a
' DataGridView. On load the shared arrays in cPublicVar are copied into the em* buffers, and a
' tab's text boxes are built only when that tab is first shown; FlagTab records which tabs are
' built. Switching tabs writes the old tab's controls back to the buffers, so every reader takes
' built tabs from their controls and unbuilt tabs from the buffers, as OK, saving and the
' default-registration check all do. OK and the list button copy that merged state back to the
' shared arrays, while saving writes it to a CSV file, a .tan file or the default registration
' file. Clipboard, insert, delete and key handlers act on the row held in IndexNum in the selected
' tab.
Imports System.IO


Namespace FreePhotomasterPro.NET
Partial Public Class frmRegWord

    'メソッド まとめ
    'btnOK_Paint：
    'btnCancel_Paint：
    'btnDelete_Click：
    'btnDeleteSelectedGroupe_Click：
    'cmdDeleteAllGroupe_Click：
    'DisposeTextBox：
    'CreateTextBox：
    'FGridAddHandler：
    'FGridDisposeHandler：
    'InitialControlSetting：
    'FormatSetting：
    'SetFGrid：
    'SetRegWordText：
    'cmdSave_Click：
    'SaveRegWordByCSV：
    'SaveRegWord：
    'btnReg_Click：
    'btnRegRead_Click
    'DoReg：
    'FGrid_CellPainting：
    'ControlHandlerDispose：
    'frmRegWord_FormClosed：
    'frmRegWord_FormClosing：
    'frmRegWord_KeyDown：
    'frmRegWord_Load：
    'SSTab1_SelectedIndexChanged：
    'frmRegWord_ResizeBegin：
    'frmRegWord_Shown：
    'btnOK_Click：
    'CheckRegWord
    'btnCancel_Click：
    'GetTextBox：
    'mnuInsert_Click：
    'mnuDelete_Click：
    'mnuTextCut_Click：
    'mnuTextCopy_Click：
    'mnuTextPaste_Click：
    'IsTextEmpty：
    'mnuMultiTextPaste_Click：
    'mnuTextDelete_Click：
    'IsClipBoardMultiText
    'SetMenuTextEdit：
    'EditBox_KeyDown：
    'EditBox_MouseDown：
    'EditBox_Enter：
    'EditBox_KeyPress：
    'FGrid_RowPrePaint：
    'Frame1_Paint：
    'Frame2_Paint：
    '切り取りToolStripMenuItem_Click:
    'コピーToolStripMenuItem_Click：
    '貼り付けToolStripMenuItem_Click

    ' Album1.bas （frmRegWord用　メソッド） まとめ
    'btnOKDrawIcon：
    'btnCancelDrawIcon：

#Region "宣言"
    ''' <summary>
    ''' EditBox(row, tab) holds one text box per word slot per group. Box row r shows word r + 1 of
    ''' emRegWordArray because word index 0 is never used. A tab's slots stay Nothing until
    ''' CreateTextBox builds that tab.
    ''' </summary>
    Dim EditBox(cDrawPicture.GetUbound(cPublicVar.RegWordArray, 0) - 1, cDrawPicture.GetUbound(cPublicVar.RegWordArray, 1)) As TextBox
    ''' <summary>
    ''' One grid per tab, filled from the designer grids in FGridAddHandler so that a tab index
    ''' selects its grid.
    ''' </summary>
    Dim FGrid(cDrawPicture.GetUbound(cPublicVar.RegWordArray, 1)) As DataGridView
    ''' <summary>
    ''' FlagTab(t) becomes True once tab t's boxes exist and hold its data. While it is False, that
    ''' group's data lives only in the em* buffers, and every commit, save and comparison branches
    ''' on this flag.
    ''' </summary>
    Dim FlagTab(cDrawPicture.GetUbound(cPublicVar.RegWordArray, 1)) As Boolean
    Dim txtGroupName(cDrawPicture.GetUbound(cPublicVar.RegWordArray, 1)) As TextBox
    Dim CheckListShow(cDrawPicture.GetUbound(cPublicVar.RegWordArray, 1)) As CheckBox
    ''' <summary>
    ''' Working copies of the shared names, words and list-show flags, taken in Load and written
    ''' back on tab switches. Cancel drops them with the form, so the shared arrays change only on
    ''' OK or the list button.
    ''' </summary>
    Dim emRegWordGroupName(cDrawPicture.GetUbound(cPublicVar.m_RegWordGroupName, 0)) As String
    Dim emRegWordArray(cDrawPicture.GetUbound(cPublicVar.RegWordArray, 0), cDrawPicture.GetUbound(cPublicVar.RegWordArray, 1)) As String
    Dim emFlagGroupListShow(cDrawPicture.GetUbound(cPublicVar.m_FlagGroupListShow, 0)) As Boolean
    ''' <summary>
    ''' Row of the focused box in the current tab, set by EditBox_Enter, EditBox_MouseDown and
    ''' Up/Down keys; delete, insert and the clipboard commands all act on this row.
    ''' </summary>
    Dim IndexNum As Integer
    ''' <summary>
    ''' Tab opened at Load, chosen from m_PHFTCSelect.
    ''' </summary>
    Dim TabNN As Integer
    ''' <summary>
    ''' Tab whose controls were last shown; SelectedIndexChanged saves this tab into the buffers
    ''' before loading the new one, so it must be updated after every switch.
    ''' </summary>
    Dim emOldTabIndex As Integer
    ''' <summary>
    ''' Stays False until Shown, so SelectedIndexChanged ignores the switch that Load makes before
    ''' any boxes exist.
    ''' </summary>
    Dim FlagFormShown As Boolean

#End Region

    Public Sub New()
        InitializeComponent()
        ' btnRead is wired here by AddHandler rather than by a Handles clause.
        AddHandler btnRead.Click, AddressOf btnRead_Click
    End Sub

#Region "button イベント"
    ''' <summary>
    ''' Icon drawing for OK and Cancel is handed to cAlbum1 with the button and the Graphics of its
    ''' own paint event.
    ''' </summary>
    Private Sub btnOK_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles btnOK.Paint
        cAlbum1.btnOKDrawIcon(CType(sender, Button), e.Graphics)

    End Sub

    Private Sub btnCancel_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles btnCancel.Paint
        cAlbum1.btnCancelDrawIcon(CType(sender, Button), e.Graphics)

    End Sub
    ''' <summary>
    ''' Removes the word at IndexNum in the current tab by moving each lower word up one slot in
    ''' both the boxes and the buffer, then blanking the last slot. Example with 20 rows and
    ''' IndexNum 2: box 2 takes box 3's text, and so on down to box 18, which takes box 19's text;
    ''' box 19 is then cleared. The buffer index is one above the box row, so emRegWordArray(3, tab)
    ''' takes (4, tab). Focus returns to row 2, which now holds the next word.
    ''' </summary>
    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click

        Dim i As Integer
        Dim tabIndex As Integer  '選択中のタブインデックス

        ' -1 means no row has been chosen.
        If IndexNum = -1 Then
            MessageBox.Show("削除する単語を指定して下さい。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If
        'グループを特定 (カレントタブを選択 comboP は　フォーカス持ってない場合がある)
        tabIndex = SSTab1.SelectedIndex

        '選択行の下の単語から上に１つ単語を移動更新する。最後は空白
        For i = IndexNum To UBound(EditBox, 1) - 1
            EditBox(i, tabIndex).Text = EditBox(i + 1, tabIndex).Text
            EditBox(i, tabIndex).Refresh()

            '登録単語更新
            emRegWordArray(i + 1, tabIndex) = emRegWordArray(i + 2, tabIndex)

        Next
        EditBox(UBound(EditBox, 1), tabIndex).Text = ""
        EditBox(UBound(EditBox, 1), tabIndex).Refresh()
        EditBox(IndexNum, tabIndex).Select()
        emRegWordArray(UBound(emRegWordArray, 1), tabIndex) = ""


    End Sub

    ''' <summary>
    ''' Clears every word of the current group after a Yes/No confirmation and resets its name to
    ''' the default letter name for its tab index; the list-show check box is left unchanged. The
    ''' name shown in the prompt comes from the name box of a built tab, or from the buffer
    ''' otherwise.
    ''' </summary>
    Private Sub btnDeleteSelectedGroupe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteSelectedGroupe.Click
        Dim GroupName As String = String.Empty
        Dim tabIndex As Integer
        Dim i As Integer
        Dim dlgAns As DialogResult

        'グループを特定 (カレントタブを選択 comboP は　フォーカス持ってない場合がある)
        tabIndex = SSTab1.SelectedIndex
   
        'データの取得（ノード選択０は、取得してある)
        If FlagTab(tabIndex) = True Then
            GroupName = txtGroupName(tabIndex).Text
        Else
            GroupName = emRegWordGroupName(tabIndex)
        End If

        'メッセージ
        dlgAns = MessageBox.Show(GroupName + "で、現在登録されている単語をすべて削除します。よろしいですか？", "フリー版フォトマスターII Pro", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
        If dlgAns = Windows.Forms.DialogResult.No Then
            Exit Sub
        End If

        ' Box row i and buffer index i + 1 are the same word, so both are cleared together.
        For i = 0 To UBound(EditBox, 1)
            EditBox(i, tabIndex).Text = ""
            EditBox(i, tabIndex).Refresh()

            emRegWordArray(i + 1, tabIndex) = ""
        Next

        ' Tab indexes 0 to 5 map to the default names for groups A to F. Any other index keeps the
        ' name read above.
        Select Case tabIndex
            Case 0
                GroupName = "グループA"
            Case 1
                GroupName = "グループB"
            Case 2
                GroupName = "グループC"
            Case 3
                GroupName = "グループD"
            Case 4
                GroupName = "グループE"
            Case 5
                GroupName = "グループF"
        End Select
        txtGroupName(tabIndex).Text = GroupName
        emRegWordGroupName(tabIndex) = GroupName

        EditBox(0, tabIndex).Select()

    End Sub

    Private Sub cmdDeleteAllGroupe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteAllGroupe.Click
        Dim i As Integer
        Dim j As Integer
        Dim dlgAns As DialogResult
        Dim GroupName As String
        Dim tabIndex As Integer

        'メッセージ
        dlgAns = MessageBox.Show("すべてのグループで、現在登録されている単語をすべて削除します。よろしいですか？", "フリー版フォトマスターII Pro", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
        If dlgAns = Windows.Forms.DialogResult.No Then
            Exit Sub
        End If

        ' All words of every group are emptied in the buffer, while the list-show flags are left
        ' untouched.
        For i = 1 To UBound(emRegWordArray, 1)        '0は、使用しないので、1から取得
            For j = 0 To UBound(emRegWordArray, 2)    'グループカウント
                emRegWordArray(i, j) = ""             '登録語配列にデータ（登録語）をセット
            Next
        Next

        tabIndex = SSTab1.SelectedIndex

        'グループを特定 (カレントタブを選択 comboP は　フォーカス持ってない場合がある)
        GroupName = ""
        For i = 0 To UBound(emRegWordGroupName, 1)
            Select Case i
                Case 0
                    GroupName = "グループA"
                Case 1
                    GroupName = "グループB"
                Case 2
                    GroupName = "グループC"
                Case 3
                    GroupName = "グループD"
                Case 4
                    GroupName = "グループE"
                Case 5
                    GroupName = "グループF"
            End Select
            ' A built tab needs both its visible name box and its buffer entry reset, since later
            ' reads of a built tab come from the box.
            If FlagTab(i) = True Then
                txtGroupName(i).Text = GroupName       'グループ名称をセット
                emRegWordGroupName(i) = GroupName
            Else
                emRegWordGroupName(i) = GroupName
            End If
        Next

       
        ' The boxes of every built tab are cleared here. Tabs not yet built read the cleared
        ' buffer when they are first selected.
        For j = 0 To UBound(EditBox, 2)
            If FlagTab(j) = True Then
                For i = 0 To UBound(EditBox, 1)
                    EditBox(i, j).Text = ""             'リスト表示をセット
                Next
            End If
        Next

        EditBox(0, tabIndex).Select()


    End Sub

#End Region

#Region "[クラス]フォーム表示"
    'テキストボックスの削除
    Private Sub DisposeTextBox(ByVal TabIndex As Integer)
        ' Unhooks the four handlers from each box of one tab and then disposes the boxes; slots
        ' that were never built are Nothing and are skipped. The array slots still reference the
        ' disposed boxes afterwards, so the tab must be rebuilt by CreateTextBox before its boxes
        ' are used again.
        Dim i As Integer

        For i = 0 To UBound(EditBox, 1)
            If EditBox(i, TabIndex) IsNot Nothing Then
                RemoveHandler EditBox(i, TabIndex).Enter, AddressOf EditBox_Enter
                RemoveHandler EditBox(i, TabIndex).KeyPress, AddressOf EditBox_KeyPress
                RemoveHandler EditBox(i, TabIndex).MouseDown, AddressOf EditBox_MouseDown
                RemoveHandler EditBox(i, TabIndex).KeyDown, AddressOf EditBox_KeyDown
            End If
        Next

        For i = 0 To UBound(EditBox, 1)
            If EditBox(i, TabIndex) IsNot Nothing Then
                EditBox(i, TabIndex).Dispose()
            End If
        Next
    End Sub
    'テキストボックスの作成

    Private Sub CreateTextBox(ByVal TabIndex As Integer)

       ' Disposes any old boxes first so that a rebuild does not leave handlers attached, then
       ' creates one box per row. Boxes are borderless so they blend into the grid cell they will
       ' cover, and they are hidden until SetFGrid positions them. The Tag holds the row number
       ' that every EditBox_* handler reads to find its slot.
       DisposeTextBox(TabIndex)

        'エディットボックスの新規生成
        Dim i As Integer

        For i = 0 To UBound(EditBox, 1)
            EditBox(i, TabIndex) = New TextBox
            With EditBox(i, TabIndex)
                ' The parent tab page is chosen by tab index 0 to 5; any other index leaves the
                ' box without a parent.
                Select Case TabIndex
                    Case 0
                        .Parent = TabPage1
                    Case 1
                        .Parent = TabPage2     'タブインデックスによって、親をつけ替え
                    Case 2
                        .Parent = TabPage3
                    Case 3
                        .Parent = TabPage4     'タブインデックスによって、親をつけ替え
                    Case 4
                        .Parent = TabPage5
                    Case 5
                        .Parent = TabPage6
                End Select
                .ShortcutsEnabled = True
                .BorderStyle = BorderStyle.None
                .Text = String.Empty
                .Font = New Font("MS UI Gothic", 9.0!)
                .Visible = False        '関数SetFgridで表示
                ' Sends the Win32 EM_SETMARGINS message with EC_LEFTMARGIN to give the text a
                ' 9-pixel left margin; reading .Handle here forces the box's window to be created
                ' first.
                SendMessage(.Handle, EM_SETMARGINS, EC_LEFTMARGIN, 9)
            End With
        Next

        'ハンドラの生成は　タブの親を設定してから行う必要がある。
        For i = 0 To UBound(EditBox, 1)
            If EditBox(i, TabIndex) IsNot Nothing Then
                ' Tag carries the row index so that one shared handler can serve every box.
                EditBox(i, TabIndex).Tag = i
                AddHandler EditBox(i, TabIndex).Enter, AddressOf EditBox_Enter
                AddHandler EditBox(i, TabIndex).KeyPress, AddressOf EditBox_KeyPress
                AddHandler EditBox(i, TabIndex).MouseDown, AddressOf EditBox_MouseDown
                AddHandler EditBox(i, TabIndex).KeyDown, AddressOf EditBox_KeyDown
            End If
        Next



    End Sub

    ''' <summary>
    ''' Must run before SetFGrid or any handler that indexes FGrid. The six grids share the same two
    ''' painting handlers, which work out the grid from sender, and FGridDisposeHandler removes
    ''' these hookups on close.
    ''' </summary>
    Private Sub FGridAddHandler()

        FGrid(0) = FGrid1
        FGrid(1) = FGrid2
        FGrid(2) = FGrid3
        FGrid(3) = FGrid4
        FGrid(4) = FGrid5
        FGrid(5) = FGrid6

        AddHandler FGrid(0).CellPainting, AddressOf FGrid_CellPainting
        AddHandler FGrid(1).CellPainting, AddressOf FGrid_CellPainting
        AddHandler FGrid(2).CellPainting, AddressOf FGrid_CellPainting
        AddHandler FGrid(3).CellPainting, AddressOf FGrid_CellPainting
        AddHandler FGrid(4).CellPainting, AddressOf FGrid_CellPainting
        AddHandler FGrid(5).CellPainting, AddressOf FGrid_CellPainting

        AddHandler FGrid(0).RowPrePaint, AddressOf FGrid_RowPrePaint
        AddHandler FGrid(1).RowPrePaint, AddressOf FGrid_RowPrePaint
        AddHandler FGrid(2).RowPrePaint, AddressOf FGrid_RowPrePaint
        AddHandler FGrid(3).RowPrePaint, AddressOf FGrid_RowPrePaint
        AddHandler FGrid(4).RowPrePaint, AddressOf FGrid_RowPrePaint
        AddHandler FGrid(5).RowPrePaint, AddressOf FGrid_RowPrePaint

    End Sub

    ''' <summary>
    ''' Removes exactly the handlers added in FGridAddHandler; it relies on FGrid still holding the
    ''' same six grids.
    ''' </summary>
    Private Sub FGridDisposeHandler()

        RemoveHandler FGrid(0).CellPainting, AddressOf FGrid_CellPainting
        RemoveHandler FGrid(1).CellPainting, AddressOf FGrid_CellPainting
        RemoveHandler FGrid(2).CellPainting, AddressOf FGrid_CellPainting
        RemoveHandler FGrid(3).CellPainting, AddressOf FGrid_CellPainting
        RemoveHandler FGrid(4).CellPainting, AddressOf FGrid_CellPainting
        RemoveHandler FGrid(5).CellPainting, AddressOf FGrid_CellPainting

        RemoveHandler FGrid(0).RowPrePaint, AddressOf FGrid_RowPrePaint
        RemoveHandler FGrid(1).RowPrePaint, AddressOf FGrid_RowPrePaint
        RemoveHandler FGrid(2).RowPrePaint, AddressOf FGrid_RowPrePaint
        RemoveHandler FGrid(3).RowPrePaint, AddressOf FGrid_RowPrePaint
        RemoveHandler FGrid(4).RowPrePaint, AddressOf FGrid_RowPrePaint
        RemoveHandler FGrid(5).RowPrePaint, AddressOf FGrid_RowPrePaint

    End Sub

    ''' <summary>
    ''' Fills the per-tab control arrays from the designer fields and stacks every tab's name box
    ''' and check box at tab 0's location. Called once from Load before any FormatSetting, because
    ''' FormatSetting and SetFGrid index these arrays.
    ''' </summary>
    Private Sub InitialControlSetting()

        txtGroupName(0) = txtGroupName0
        txtGroupName(1) = txtGroupName1
        txtGroupName(2) = txtGroupName2
        txtGroupName(3) = txtGroupName3
        txtGroupName(4) = txtGroupName4
        txtGroupName(5) = txtGroupName5
        CheckListShow(0) = CheckListShow0
        CheckListShow(1) = CheckListShow1
        CheckListShow(2) = CheckListShow2
        CheckListShow(3) = CheckListShow3
        CheckListShow(4) = CheckListShow4
        CheckListShow(5) = CheckListShow5

        ' Centres tab 0's name box vertically on Label2. Example: a Label2 height of 20 and a box
        ' height of 12 put the box 4 pixels below Label2's top.
        txtGroupName(0).Top = Label2.Top + (Label2.Height - txtGroupName(0).Height) / 2
        CheckListShow(0).Top = Label2.Top + (Label2.Height - CheckListShow(0).Height) / 2

        With txtGroupName(0)
            txtGroupName(1).Location = .Location
            txtGroupName(2).Location = .Location
            txtGroupName(3).Location = .Location
            txtGroupName(4).Location = .Location
            txtGroupName(5).Location = .Location

        End With

        With CheckListShow(0)
            CheckListShow(1).Location = .Location
            CheckListShow(2).Location = .Location
            CheckListShow(3).Location = .Location
            CheckListShow(4).Location = .Location
            CheckListShow(5).Location = .Location
        End With

        FGridAddHandler()

    End Sub

    ''' <summary>
    ''' First-time setup of one tab: it shows the buffered name, builds the boxes, lays them over
    ''' the grid with the buffered words and sets the check box. Callers set FlagTab(NN) to True
    ''' right after this, because from then on the controls hold that tab's data.
    ''' </summary>
    Private Sub FormatSetting(ByVal NN As Integer)
        'フォーマット設定

        txtGroupName(NN).Text = emRegWordGroupName(NN)
        txtGroupName(NN).Refresh()

        CreateTextBox(NN)
        SetFGrid(FGrid(NN), NN, EditBox)

        CheckListShow(NN).Checked = emFlagGroupListShow(NN)

        ' Focus goes to OK, when visible, once the tab is built.
        If btnOK.Visible = True Then
            btnOK.Select()
        End If

    End Sub

    ''' <summary>
    ''' Turns the tab's grid into a fixed, unscrollable frame sized to show every row, then places
    ''' the text boxes over column 0, one per row; the grid itself holds no word data. Row height is
    ''' the box height plus 8. Example: a box height of 12 gives 20-pixel rows, so the box for row 3
    ''' (i = 4) sits at Y + 3 × 20 + 4 = Y + 64.
    ''' </summary>
    Private Sub SetFGrid( _
    ByVal FGrid As DataGridView _
    , ByVal TabIndex As Integer _
    , ByVal Edit(,) As TextBox _
    )
        Dim boxHeight As Integer        '各行
        Dim X As Integer                'その列の開始左座標　ex)文字列開始など
        Dim Y As Integer                'その列の開始上座標　これ以下から文字列表示
        Dim i As Integer

        '基本情報
        boxHeight = EditBox(0, TabIndex).Height + 8       '１行の高さ

        With FGrid
            '見栄えスタイル設定
            .DefaultCellStyle.SelectionBackColor = .DefaultCellStyle.BackColor
            .DefaultCellStyle.SelectionForeColor = .DefaultCellStyle.ForeColor
            .AllowUserToAddRows = False            '行追加は無効
            .AllowUserToDeleteRows = False         '行削除は無効
            .AllowUserToOrderColumns = False       '列移動は無効
            .AllowUserToResizeColumns = False      '列リサイズは無効
            .AllowUserToResizeRows = False         '行リサイズは無効
            .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
            .RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
            '各カラムはソートしない
            .Columns(0).SortMode = DataGridViewColumnSortMode.NotSortable

            '以下のプロパティはelse条件で必要
            .Visible = False
            .Left = 5
            .Top = txtGroupName(TabIndex).Top + txtGroupName(TabIndex).Height + 7
            .Width = TabPage1.ClientRectangle.Width - 2 * .Left             'タブページの横幅に対して同じ左縦までとする

            .RowHeadersWidth = 30
            ' X is the left edge of column 0 in tab-page coordinates, because the grid and the
            ' boxes share the tab page as parent.
            X = .Left + .RowHeadersWidth

            .Columns(0).Width = .Width - .RowHeadersWidth

            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .AllowUserToOrderColumns = False

            .Columns(0).HeaderText = "単語編集欄"
            .Columns(0).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            .SelectionMode = DataGridViewSelectionMode.RowHeaderSelect
            .Rows.Clear()
            .ScrollBars = ScrollBars.None

            '行スペースの取り方を明記しないとエラー
            .RowTemplate.Height = boxHeight
            ' One grid row per word index above the unused 0. Example: an upper bound of 20 gives
            ' rows 0 to 19, which show words 1 to 20.
            .RowCount = UBound(RegWordArray, 1)
            ' The height fits every row, so scrollbars are never needed. Example: a header of 23
            ' and 20 rows of 20 pixels give 23 + 400 + 5 = 428.
            .Height = .ColumnHeadersHeight + .RowTemplate.Height * .RowCount + 5

            Y = .Top + .ColumnHeadersHeight

            ' The loop is fixed at 20 rows, so both the EditBox rows and the grid's RowCount must
            ' reach at least 20 for each tab.
            For i = 1 To 20
                'テキストボックスを行クリックで移動しないように最前面に
                Edit(i - 1, TabIndex).BringToFront()

               
                ' The +1 and +4 offsets and the width minus 2 keep each box inside its cell's grid
                ' lines.
                Edit(i - 1, TabIndex).SetBounds(X + 1, Y + (i - 1) * boxHeight + 4, .Columns(0).Width - 2, Edit(i - 1, TabIndex).Height)
                Edit(i - 1, TabIndex).Text = emRegWordArray(i, TabIndex)
                Edit(i - 1, TabIndex).Visible = True
                Edit(i - 1, TabIndex).Refresh()
            Next
            .Rows(0).Selected = True
            .Visible = True

        End With

    End Sub


    ''' <summary>
    ''' Pushes the buffered names, flags and words into the controls of every built tab, and is used
    ''' after the buffers are reloaded. Unbuilt tabs need nothing, since they read the buffers when
    ''' first shown.
    ''' </summary>
    Private Sub SetRegWordText()
        Dim i As Integer
        Dim j As Integer

        For i = 0 To UBound(FlagTab, 1)
            'グループ
            If FlagTab(i) = True Then
                '登録単語の更新
                If UBound(txtGroupName, 1) >= i Then
                    '単語の登録
                    Try
                        ' A failure while setting the name or the check box is swallowed; the
                        ' words are still assigned below.
                        txtGroupName(i).Text = emRegWordGroupName(i)
                        CheckListShow(i).Checked = emFlagGroupListShow(i)
                    Catch
                    End Try
                    For j = 1 To UBound(emRegWordArray, 1)
                        EditBox(j - 1, i).Text = emRegWordArray(j, i)
                    Next
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Asks for a file through a save dialog that starts at the last used folder and name, then
    ''' picks the format by the path's last four characters, ignoring case. The remembered folder
    ''' and name are updated only for .csv or .tan; any other ending only shows a warning. Every
    ''' exception, including one from a path shorter than four characters, is caught: the writer is
    ''' closed and the message shown. Focus returns to the IndexNum row on every path.
    ''' </summary>
    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click


        Dim sw As StreamWriter
        Dim strFilePath As String
        Dim dlg As SaveFileDialog   'ファイルダイアログ
        Dim tabIndex As Integer     'タブインデックス

        'タブ選択
        tabIndex = SSTab1.SelectedIndex

        sw = Nothing

        Try

            'ダイアログ生成
            dlg = New SaveFileDialog

            'ダイアログのプロパティ設定（既存ファイル表示初期値)
            With dlg
                .InitialDirectory = mFileSave.m_RegWordFolderPath
                .FileName = mFileSave.m_RegWordFileName
                .Filter = "csvファイル(*.csv)|*.csv|tanファイル(*.tan)|*.tan"
                .DefaultExt = ".csv"
                .FilterIndex = 1
                .Title = "登録語保存"            'タイトル表示
                .OverwritePrompt = True          '存在するファイルを指定した場合、確認メッセージを表示
                .CheckPathExists = True          'ファイル名にパス名が存在してい無い場合、警告　ただしファイルは存在しない場合でも”resume”できる
                .RestoreDirectory = True         'ダイアログを閉じる前に現在のディレクトリを復元する
            End With

            'ダイアログ表示
            If dlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
                strFilePath = dlg.FileName
                dlg.Dispose()
            Else
                'キャンセルの場合は何もしない
                dlg.Dispose()
                EditBox(IndexNum, tabIndex).Select()
                Exit Sub
            End If

            'ファイルパスによってセーブ方法変える
            Application.DoEvents()

            If strFilePath.Substring(strFilePath.Length - 4, 4).ToLower.Equals(".csv") Then
                'CSV形式で　登録語を保存

                mFileSave.m_RegWordFolderPath = cDrawPicture.GetParentFolderPath(strFilePath)
                mFileSave.m_RegWordFileName = IO.Path.GetFileName(strFilePath)

                SaveRegWordByCSV(strFilePath)

            ElseIf strFilePath.Substring(strFilePath.Length - 4, 4).ToLower.Equals(".tan") Then
                mFileSave.m_RegWordFolderPath = cDrawPicture.GetParentFolderPath(strFilePath)
                mFileSave.m_RegWordFileName = IO.Path.GetFileName(strFilePath)

                ' The .tan layout is a marker line, then NewVersion, then the data from
                ' SaveRegWord. Passing False overwrites an existing file, and the encoding comes
                ' from GetPhotomasEncoding for saving.
                sw = New StreamWriter(strFilePath, False, cAlbum1.GetPhotomasEncoding(strFilePath, cAlbum1.EnumFileReadOrSave.MM_FileSave))
                sw.WriteLine("フォトマスターII登録語")
                sw.WriteLine(NewVersion)
                SaveRegWord(sw)

                sw.Close()
                ' Setting the writer to Nothing after Close stops the Catch block from closing it
                ' a second time.
                sw = Nothing
            Else
                MessageBox.Show("ファイルタイプが違います。" & vbCrLf & "正しいファイル名を指定して下さい。", "登録語保存", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

            EditBox(IndexNum, tabIndex).Select()

        Catch ex As Exception
            If sw IsNot Nothing Then
                sw.Close()
                sw = Nothing
            End If
            
            MessageBox.Show(ex.Message, "登録語保存エラー", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            EditBox(IndexNum, tabIndex).Select()
            
        End Try

    End Sub

    ''' <summary>
    ''' Builds a full snapshot for CSV: built tabs are read from their word boxes, name box and
    ''' check box, and unbuilt tabs from the buffers. This is the only way the current tab's unsaved
    ''' edits are captured. Row 0 of the word array stays Nothing, and the snapshot is handed to
    ''' WriteRegWordByCSV.
    ''' </summary>
    Private Sub SaveRegWordByCSV(ByVal MyPath As String)

        Dim i As Integer
        Dim j As Integer
        Dim saveRegWordArray(,) As String
        Dim saveRegWordGroupName() As String
        Dim saveFlagGroupListShow() As Boolean

        '登録語の取得
        ReDim saveRegWordArray(UBound(emRegWordArray, 1), UBound(emRegWordArray, 2))     'タブ持ってない。
        For j = 0 To UBound(saveRegWordArray, 2)    'グループカウント
            For i = 1 To UBound(saveRegWordArray, 1)  '0は、使用しないので、1から取得
                If FlagTab(j) = True Then
                    saveRegWordArray(i, j) = EditBox(i - 1, j).Text       'テキストボックスから登録語取得
                Else
                    saveRegWordArray(i, j) = emRegWordArray(i, j)
                End If
            Next
        Next

        '登録語グループ名称の取得
        ReDim saveRegWordGroupName(UBound(emRegWordGroupName, 1))   'タブ持ってない。

        For i = 0 To UBound(saveRegWordGroupName, 1)                        'グループカウント
            If FlagTab(i) = True Then
                saveRegWordGroupName(i) = txtGroupName(i).Text
            Else
                saveRegWordGroupName(i) = emRegWordGroupName(i)
            End If
        Next

        '登録語単語リスト表示ON OFFの取得
        ReDim saveFlagGroupListShow(UBound(emFlagGroupListShow, 1))   'タブ持ってない。

        For i = 0 To UBound(saveFlagGroupListShow, 1)                        'グループカウント
            If FlagTab(i) = True Then
                saveFlagGroupListShow(i) = CheckListShow(i).Checked
            Else
                saveFlagGroupListShow(i) = emFlagGroupListShow(i)
            End If
        Next

        '登録語ファイルの書込み
        WriteRegWordByCSV(MyPath, saveRegWordArray, saveRegWordGroupName, saveFlagGroupListShow)

    End Sub

    ''' <summary>
    ''' Builds the same snapshot as SaveRegWordByCSV but writes it to a stream that the caller has
    ''' already positioned after the two header lines. The caller owns the writer and closes it.
    ''' </summary>
    Private Sub SaveRegWord(ByVal sw As StreamWriter)

        Dim i As Integer
        Dim j As Integer
        Dim saveRegWordArray(,) As String
        Dim saveRegWordGroupName() As String
        Dim saveFlagGroupListShow() As Boolean

        '登録語の取得
        ReDim saveRegWordArray(UBound(emRegWordArray, 1), UBound(emRegWordArray, 2))     'タブ持ってない。
        For j = 0 To UBound(saveRegWordArray, 2)    'グループカウント
            For i = 1 To UBound(saveRegWordArray, 1)  '0は、使用しないので、1から取得
                If FlagTab(j) = True Then
                    saveRegWordArray(i, j) = EditBox(i - 1, j).Text       'テキストボックスから登録語取得
                Else
                    saveRegWordArray(i, j) = emRegWordArray(i, j)
                End If
            Next
        Next

        '登録語グループ名称の取得
        ReDim saveRegWordGroupName(UBound(emRegWordGroupName, 1))   'タブ持ってない。

        For i = 0 To UBound(saveRegWordGroupName, 1)                        'グループカウント
            If FlagTab(i) = True Then
                saveRegWordGroupName(i) = txtGroupName(i).Text
            Else
                saveRegWordGroupName(i) = emRegWordGroupName(i)
            End If
        Next

        '登録語単語リスト表示ON OFFの取得
        ReDim saveFlagGroupListShow(UBound(emFlagGroupListShow, 1))   'タブ持ってない。

        For i = 0 To UBound(saveFlagGroupListShow, 1)                        'グループカウント
            If FlagTab(i) = True Then
                saveFlagGroupListShow(i) = CheckListShow(i).Checked
            Else
                saveFlagGroupListShow(i) = emFlagGroupListShow(i)
            End If
        Next

        '登録語ファイルの書込み
        WriteRegWord(sw, saveRegWordArray, saveRegWordGroupName, saveFlagGroupListShow)

    End Sub

    Private Sub btnReg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReg.Click
        Dim MsgString As String
        Dim dlgAns As DialogResult

        '既定登録OKメッセージ
        MsgString = "現在の登録単語を既定登録します。よろしいですか?" + vbCrLf _
                    + "(次回起動時より、現在の登録単語が単語リストに表示されます)"
        dlgAns = MessageBox.Show(MsgString, "単語登録", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
        If dlgAns = Windows.Forms.DialogResult.No Then
            Exit Sub
        End If

        ' DoReg runs only after a Yes answer.
        DoReg()

    End Sub

    ''' <summary>
    ''' Replaces the buffers with the default registration through RegWordInitialSetting and redraws
    ''' every built tab, so edits in the current tab are dropped.
    ''' </summary>
    Private Sub btnRegRead_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRegRead.Click
        Dim MsgString As String
        Dim dlgAns As DialogResult

        '(既定呼出)OKメッセージ
        MsgString = "現在の単語リストを破棄して、既定登録リストを読込みます。よろしいですか?"
        dlgAns = MessageBox.Show(MsgString, "単語登録", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
        If dlgAns = Windows.Forms.DialogResult.No Then
            Exit Sub
        End If

        '(既定呼出)現在の設定破棄し、既定登録リスト読込み

        Dim tabIndex As Integer '選択中のタブインデックス
        'グループを特定 (カレントタブを選択 comboP は　フォーカス持ってない場合がある)
        tabIndex = SSTab1.SelectedIndex

        RegWordInitialSetting(emRegWordArray, emRegWordGroupName, emFlagGroupListShow)
        SetRegWordText()

    End Sub

    ''' <summary>
    ''' Writes the default registration file in the same layout as a .tan save, creating the
    ''' settings folder first if it is missing. Any error is shown after the writer is closed.
    ''' CheckRegWord also reaches this through btnReg.PerformClick, which shows btnReg_Click's
    ''' confirmation again.
    ''' </summary>
    Private Sub DoReg()
        '既定登録実行
        
        Dim strFilePath As String
        Dim MyPath As String        'file pos
        Dim sw As StreamWriter

        sw = Nothing

        Try

            strFilePath = GetSettingFileFolderPath()
            If My.Computer.FileSystem.DirectoryExists(strFilePath) = False Then
                My.Computer.FileSystem.CreateDirectory(strFilePath)    '初期化ファイルフォルダの作成
            End If

            MyPath = GetRegWordFilePath()
            sw = New StreamWriter(MyPath, False, cAlbum1.GetPhotomasEncoding(MyPath, cAlbum1.EnumFileReadOrSave.MM_FileSave))
            sw.WriteLine("フォトマスターII登録語")
            sw.WriteLine(NewVersion)
            SaveRegWord(sw)

            sw.Close()
            sw = Nothing

        Catch ex As Exception
            If sw IsNot Nothing Then
                sw.Close()
                sw = Nothing
            End If

            MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try

    End Sub

    '描画
    Private Sub FGrid_CellPainting(ByVal sender As Object, ByVal e As Windows.Forms.DataGridViewCellPaintingEventArgs)


        ' The top-left corner cell (both indexes negative) is painted with "NO", and each row
        ' header with its 1-based number, so RowIndex 0 shows "1". Setting Handled to True stops
        ' the default painting from drawing over the text. Column header cells and data cells fall
        ' through to default drawing.
        If e.ColumnIndex < 0 _
            And e.RowIndex < 0 Then
            'セル全体外観描画
            e.Paint(e.ClipBounds, DataGridViewPaintParts.All)

            '余白"NO"表示のため
            Dim rectF As Rectangle = e.CellBounds
            ' Shrinking the rectangle by 2 on each side leaves padding around the text.
            rectF.Inflate(-2, -2)

            '描画テキスト
            TextRenderer.DrawText( _
                     e.Graphics, _
                     "NO", _
                     e.CellStyle.Font, _
                     rectF, _
                     e.CellStyle.ForeColor, _
                     TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter _
                     )

            e.Handled = True

        End If

        ' A row index equal to RowCount has no row, so nothing is drawn for it.
        If e.RowIndex = CType(sender, DataGridView).RowCount Then Exit Sub

        If e.ColumnIndex < 0 _
            And e.RowIndex >= 0 Then
            'セル全体外観描画
            e.Paint(e.ClipBounds, DataGridViewPaintParts.All)

            '余白"NO"表示のため
            Dim rectF As Rectangle = e.CellBounds
            rectF.Inflate(-2, -2)

            '描画テキスト
            TextRenderer.DrawText( _
                     e.Graphics, _
                     (e.RowIndex + 1).ToString, _
                     e.CellStyle.Font, _
                     rectF, _
                     e.CellStyle.ForeColor, _
                     TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter _
                     )

            e.Handled = True

        End If

    End Sub

#End Region

#Region "フォームLoad Close"
    'フォームがクリアされる時、textbox参照あればDispose
    Private Sub ControlHandlerDispose()
        '各テキストボックス削除

        Dim i As Integer

        ' Disposes every tab's boxes; tabs that were never built have Nothing slots, which
        ' DisposeTextBox skips.
        For i = 0 To UBound(EditBox, 2)
            DisposeTextBox(i)
        Next

    End Sub

    Private Sub frmRegWord_FormClosed( _
            ByVal sender As Object, _
            ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed


        ' Releases the boxes and grid handlers, then sets the shortcut keys again, since Load
        ' reset them.
        ControlHandlerDispose()
        FGridDisposeHandler()

        '' ショートカットキー 設定
        SetShortCutKeysCommand()

    End Sub


    Private Sub frmRegWord_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        '' フェードアウト表示終了
        cAlbum1.DoOpacity(Me)

        ' The position is kept so that the next Load can reuse it if IsLocationValid accepts it.
        m_frmRegWordLeft = Left
        m_frmRegWordTop = Top

    End Sub

    ''' <summary>
    ''' With KeyPreview on, Insert anywhere on the form opens an empty slot at IndexNum: each word
    ''' from that row down moves one row lower and the last row's word is lost. Example: IndexNum 5
    ''' with 20 rows makes box 19 take box 18's text, down to box 6 taking box 5's, and then box 5
    ''' is emptied. Only the boxes change; the buffer picks this up on the next tab switch or save.
    ''' </summary>
    Private Sub frmRegWord_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Dim keyCode As Keys

        keyCode = e.KeyCode

        '初期化前ロード
        If IndexNum < 0 Or IndexNum > UBound(EditBox, 1) Then Exit Sub

        Dim tabIndex As Integer '選択中のタブインデックス
        Dim i As Integer
        'グループを特定 (カレントタブを選択 comboP は　フォーカス持ってない場合がある)
        tabIndex = SSTab1.SelectedIndex

        Select Case keyCode

            Case Keys.Insert

                '選択行より、１行単語を下にずらす
                For i = UBound(EditBox, 1) To IndexNum + 1 Step -1
                    EditBox(i, tabIndex).Text = EditBox(i - 1, tabIndex).Text
                Next

                '挿入行は、空欄表示
                EditBox(IndexNum, tabIndex).Text = String.Empty

        End Select

    End Sub

    ''' <summary>
    ''' Order matters: the shared data is copied into the buffers and FlagTab is reset before
    ''' InitialControlSetting maps the controls. The start tab is then selected and built, and only
    ''' after that is the layout sized from its grid.
    ''' </summary>
    Private Sub frmRegWord_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim m As Integer
        Dim l As Integer

        Me.Opacity = 100
        MenuStrip1.Visible = False
        ResetShortCutKeysCommand()
        Me.KeyPreview = True            'キー入力をフォームで可能とする
        ' The result defaults to Cancel, so closing any way other than OK counts as a cancel.
        m_ReturnDialog = DialogResult.Cancel     '終了状態をセット 

        FlagFormShown = False           'フォームイベント:Show を呼び出していない状態

        'フォームの表示場所
        If IsLocationValid(m_frmRegWordLeft, m_frmRegWordTop, Me) = False Then
            ' An Owner is required here. When the list form owns this dialog, its top-left corner
            ' is matched; otherwise the dialog is centred, so an 800-wide owner and a 400-wide
            ' form give Left = owner.Left + 200.
            If Me.Owner.Name = "frmRegWordList" Then
                Me.Location = New System.Drawing.Point(Owner.Left, Owner.Top)
            Else
                Me.Location = New System.Drawing.Point(Owner.Left + (Owner.Width - Me.Width) / 2, Owner.Top + (Owner.Height - Me.Height) / 2)
            End If
            m_frmRegWordLeft = Left
            m_frmRegWordTop = Top
        Else
            Me.Location = New System.Drawing.Point(m_frmRegWordLeft, m_frmRegWordTop)
        End If


        'タブフレームの初期値
        If m_PHFTCSelect = EnumPHFTC.mm_ExComment _
            Or m_PHFTCSelect = EnumPHFTC.mm_ExTitle Then
            TabNN = m_RegWordTabTC
        ElseIf m_PHFTCSelect = EnumPHFTC.mm_TextHeader _
            Or m_PHFTCSelect = EnumPHFTC.mm_TextFooter Then
            TabNN = m_RegWordTabHF
        End If

        '登録語グループの取得
        For i = 0 To UBound(emRegWordGroupName, 1)                        'グループカウント
            emRegWordGroupName(i) = m_RegWordGroupName(i)
        Next

        '登録語の取得
        For j = 0 To UBound(cPublicVar.RegWordArray, 2)    'グループカウント
            For k = 1 To UBound(cPublicVar.RegWordArray, 1)  '0は、使用しないので、1から取得
                emRegWordArray(k, j) = cPublicVar.RegWordArray(k, j)
            Next
        Next
        '登録語単語リスト表示ON OFFの取得
        For m = 0 To UBound(emFlagGroupListShow, 1)                        'グループカウント
            emFlagGroupListShow(m) = cPublicVar.m_FlagGroupListShow(m)
        Next

        For l = 0 To UBound(FlagTab, 1)
            FlagTab(l) = False
        Next

        InitialControlSetting()

        '画面の非表示
        FGrid1.Visible = False
        FGrid2.Visible = False
        FGrid3.Visible = False
        FGrid4.Visible = False
        FGrid5.Visible = False
        FGrid6.Visible = False

        ' Setting SelectedIndex raises SelectedIndexChanged, which returns at once because
        ' FlagFormShown is still False; FormatSetting below builds the tab instead.
        SSTab1.SelectedIndex = TabNN

        '該当グループ画面表示
        FormatSetting(TabNN)
        FlagTab(TabNN) = True

        emOldTabIndex = TabNN
        ' The tab control is sized to the built grid, and every control below it is stacked from
        ' that height, with Cancel placed just above OK.
        SSTab1.Height = SSTab1.ItemSize.Height + FGrid(TabNN).Top + FGrid(TabNN).Height + 10

        Me.Refresh()

        Label8.Top = SSTab1.Top + SSTab1.Height + 5
        Frame1.Top = Label8.Top + Label8.Height + 5
        Frame2.Top = Frame1.Top
        btnOK.Top = Frame1.Top + Frame1.Height - btnOK.Height
        btnCancel.Top = btnOK.Top - 5 - btnCancel.Height
        Me.Height = SystemInformation.CaptionHeight + Frame1.Top + Frame1.Height + 10

    End Sub

    ''' <summary>
    ''' Commits the tab being left into the buffers, then either builds the new tab on its first
    ''' visit or reloads its controls from the buffers. Example: going from tab 0 to tab 2 for the
    ''' first time copies tab 0's name, check and 20 words into buffer column 0, then runs
    ''' FormatSetting(2) and sets FlagTab(2).
    ''' </summary>
    Private Sub SSTab1_SelectedIndexChanged( _
                ByVal sender As Object, _
                ByVal e As System.EventArgs _
                ) Handles SSTab1.SelectedIndexChanged

        If FlagFormShown <> True Then Exit Sub

        Dim tabIndex As Integer
        Dim i As Integer

        tabIndex = CType(sender, System.Windows.Forms.TabControl).SelectedIndex

        '保存
        emRegWordGroupName(emOldTabIndex) = txtGroupName(emOldTabIndex).Text
        emFlagGroupListShow(emOldTabIndex) = CheckListShow(emOldTabIndex).Checked
        For i = 1 To UBound(emRegWordArray, 1)
            emRegWordArray(i, emOldTabIndex) = EditBox(i - 1, emOldTabIndex).Text
        Next


        '該当グループ画面表示
        If FlagTab(tabIndex) = False Then
            FormatSetting(tabIndex)
            FlagTab(tabIndex) = True
        Else

            ' An already built tab is refreshed from the buffer, which holds what was saved when
            ' that tab was last left.
            txtGroupName(tabIndex).Text = emRegWordGroupName(tabIndex)
            CheckListShow(tabIndex).Checked = emFlagGroupListShow(tabIndex)

            For i = 1 To UBound(emRegWordArray, 1)
                EditBox(i - 1, tabIndex).Text = emRegWordArray(i, tabIndex)

                EditBox(i - 1, tabIndex).Refresh()
            Next

        End If

        ' Focus and the grid's row selection reset to the first row of the new tab.
        If EditBox(0, tabIndex).Visible = True Then
            FGrid(tabIndex).Rows(0).Selected = True
            EditBox(0, tabIndex).SelectAll()
            EditBox(0, tabIndex).Select()
        End If
        ' Updated last so that the next switch saves this tab.
        emOldTabIndex = tabIndex

    End Sub

    Private Sub frmRegWord_ResizeBegin(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.ResizeBegin

    End Sub

    Private Sub frmRegWord_Shown( _
        ByVal sender As Object, _
        ByVal e As System.EventArgs) Handles Me.Shown

        SSTab1.Visible = True
        ' From here on, tab switches save and load data.
        FlagFormShown = True

        If EditBox(0, TabNN).Visible = True Then
            FGrid(TabNN).Rows(0).Selected = True
            EditBox(0, TabNN).Select()
        End If
        ' IndexNum is set to match the first row, which was just focused.
        IndexNum = 0        '初期値

        Me.Refresh()
        
    End Sub
#End Region

#Region "button イベント"
    ''' <summary>
    ''' CheckRegWord runs first so that the default-registration prompt compares the live controls
    ''' before the form closes. The merged state is then written to the shared arrays the same way
    ''' the save snapshot is built, the album is marked changed, an undo step is reserved, and the
    ''' form closes.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim i As Integer
        Dim j As Integer

        '移行する登録語の既定登録をしていない場合の処理　確認なしで,登録語移行      '確認はキャンセル処理設定後に行う
        CheckRegWord()

        'フェードアウト表示開始
        cAlbum1.DoOpacity(Me)

        m_ReturnDialog = DialogResult.OK

        For j = 0 To UBound(FlagTab, 1)
            If FlagTab(j) = True Then
                m_RegWordGroupName(j) = txtGroupName(j).Text
                cPublicVar.m_FlagGroupListShow(j) = CheckListShow(j).Checked
                For i = 1 To UBound(cPublicVar.RegWordArray, 1)
                    cPublicVar.RegWordArray(i, j) = EditBox(i - 1, j).Text
                Next
            Else
                m_RegWordGroupName(j) = emRegWordGroupName(j)
                cPublicVar.m_FlagGroupListShow(j) = emFlagGroupListShow(j)
                For i = 1 To UBound(cPublicVar.RegWordArray, 1)
                    cPublicVar.RegWordArray(i, j) = emRegWordArray(i, j)
                Next
            End If
        Next

        SetAlbumDirty()    ' アルバム変更有り

        '元に戻す、やり直し予約
        ReserveAlbumReDoUnDo(m_AlbumTabIndex, EnumAlbumReDoUnDoKind.MM_RegWord, 0, 0)

        Close()

    End Sub

    ''' <summary>
    ''' Compares the current state with the default registration file. If there is no file, it
    ''' offers to register and returns. Otherwise it loads the file into local arrays and compares
    ''' each group's name, list-show flag and each word, stopping at the first difference. Exit For
    ''' inside a word loop leaves only that loop, so the ChangedRegW test after it ends the group
    ''' loop. On Yes, btnReg.PerformClick runs btnReg_Click, which asks again before DoReg.
    ''' </summary>
    Private Sub CheckRegWord()
        Dim i As Integer
        Dim j As Integer
        ' Fixed at 20 word rows; index 0 is unused.
        Dim defRegWordArray(20, UBound(cPublicVar.RegWordArray, 2)) As String    '登録語      既定登録の登録語
        Dim defRegWordGroupName(UBound(cPublicVar.m_RegWordGroupName, 1)) As String  'タブ持ってない。　既定登録されている登録語グループ名称
        Dim defFlagGroupListShow(UBound(cPublicVar.m_FlagGroupListShow, 1)) As Boolean  'タブ持ってない。   既定登録されている単語リストON.OFF
        Dim dlgAns As DialogResult
        Dim MyPath As String        'file pos
        Dim ChangedRegW As Boolean          '登録単語が既定登録の登録単語と異なっていればTrue

        'ファイルがあるか確認
        MyPath = GetRegWordFilePath()
        If My.Computer.FileSystem.FileExists(MyPath) = False Then
            '既定登録されていない
            dlgAns = MessageBox.Show("既定登録されていません。次回起動時も現在のリストを使用するためには、既定登録が必要です。既定登録してよろしいですか?", "フリー版フォトマスターII Pro", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
            Application.DoEvents()
            If dlgAns = DialogResult.Yes Then
                btnReg.PerformClick()
            End If
            Exit Sub
        End If

        '登録単語の取得
        Call RegWordInitialSetting(defRegWordArray, defRegWordGroupName, defFlagGroupListShow)

        '既定登録から登録単語が変更されているかチェック
        ChangedRegW = False
        For j = 0 To UBound(FlagTab, 1)
            If FlagTab(j) = True Then
                '総当り
                '登録単語グループ名称
                If defRegWordGroupName(j) <> txtGroupName(j).Text Then
                    ChangedRegW = True
                    Exit For
                End If
                '登録単語グループの単語リスト表示
                If defFlagGroupListShow(j) <> CheckListShow(j).Checked Then
                    ChangedRegW = True
                    Exit For
                End If
                '登録単語グループの登録単語
                For i = 1 To UBound(cPublicVar.RegWordArray, 1)       'name 0個目は使用しない
                    If defRegWordArray(i, j) <> EditBox(i - 1, j).Text Then
                        ChangedRegW = True
                        Exit For
                    End If
                Next i
                If ChangedRegW = True Then     '比較ルーフで一致しない場合
                    Exit For
                End If
            Else
                '総当り
                '登録単語グループ名称
                If defRegWordGroupName(j) <> emRegWordGroupName(j) Then
                    ChangedRegW = True
                    Exit For
                End If
                '登録単語グループの単語リスト表示
                If defFlagGroupListShow(j) <> emFlagGroupListShow(j) Then
                    ChangedRegW = True
                    Exit For
                End If
                '登録単語グループの登録単語
                For i = 1 To UBound(cPublicVar.RegWordArray, 1)       'name 0個目は使用しない

                    If defRegWordArray(i, j) <> emRegWordArray(i, j) Then
                        ChangedRegW = True
                        Exit For
                    End If
                Next i
                If ChangedRegW = True Then     '比較ルーフで一致しない場合
                    Exit For
                End If
            End If

        Next j

        If ChangedRegW = False Then
            '既定登録の登録単語と一致するのでチェック終了
            Exit Sub
        Else

            '異なる場合

            dlgAns = MessageBox.Show("現在の単語リストは、既定登録の内容と異なっています。次回起動時も現在のリストを使用するためには、既定登録が必要です。既定登録してよろしいですか?", "フリー版フォトマスターII Pro", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
            Application.DoEvents()
            If dlgAns = DialogResult.Yes Then
                btnReg.PerformClick()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Closes without touching the shared arrays, so all edits in this dialog are discarded.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        ' フェードアウト表示開始
        cAlbum1.DoOpacity(Me)

        m_ReturnDialog = DialogResult.Cancel     '終了状態をセット
        Close()

    End Sub

#End Region

#Region "メニュー　イベント"

    ''' <summary>
    ''' Returns the box at IndexNum in the current tab, or Nothing if that tab has not been built.
    ''' </summary>
    Private Function GetTextBox() As System.Windows.Forms.TextBox
        '現在選択されているTextBoxの情報を返す
        Dim tabIndex As Integer '選択中のタブインデックス
        Dim txtBox As System.Windows.Forms.TextBox

        tabIndex = SSTab1.SelectedIndex
        If EditBox(IndexNum, tabIndex) IsNot Nothing Then
            txtBox = EditBox(IndexNum, tabIndex)
        Else
            txtBox = Nothing
        End If

        Return txtBox
    End Function
    ''' <summary>
    ''' Same row shift as the Insert key in frmRegWord_KeyDown. DoEvents lets the menu close and
    ''' repaint first.
    ''' </summary>
    Private Sub mnuInsert_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuInsert.Click
        Dim i As Integer
        Dim tabIndex As Integer '選択中のタブインデックス

        Application.DoEvents()

        If IndexNum = -1 Then Exit Sub

        'グループを特定 (カレントタブを選択 comboP は　フォーカス持ってない場合がある)
        tabIndex = SSTab1.SelectedIndex

        '初期化前ロード
        If IndexNum < 0 Or IndexNum > UBound(EditBox, 1) Then Exit Sub

        '選択行より、１行単語を下にずらす
        For i = UBound(EditBox, 1) To IndexNum + 1 Step -1
            EditBox(i, tabIndex).Text = EditBox(i - 1, tabIndex).Text
        Next

        '挿入行は、空欄表示
        EditBox(IndexNum, tabIndex).Text = String.Empty

    End Sub

    ''' <summary>
    ''' Like btnDelete_Click but changes only the boxes; the buffer picks this up on the next switch
    ''' or save. Example: IndexNum 17 makes box 17 take box 18's text and box 18 take box 19's, and
    ''' box 19 is cleared.
    ''' </summary>
    Private Sub mnuDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDelete.Click
        Dim i As Integer
        Dim tabIndex As Integer '選択中のタブインデックス

        Application.DoEvents()

        If IndexNum = -1 Then Exit Sub
        '初期化前ロード
        If IndexNum < 0 Or IndexNum > UBound(EditBox, 1) Then Exit Sub

        'グループを特定 (カレントタブを選択 comboP は　フォーカス持ってない場合がある)
        tabIndex = SSTab1.SelectedIndex

        For i = IndexNum To UBound(EditBox, 1) - 1
            EditBox(i, tabIndex).Text = EditBox(i + 1, tabIndex).Text
        Next

        EditBox(UBound(EditBox, 1), tabIndex).Text = String.Empty

    End Sub
    ''' <summary>
    ''' Clipboard.SetText throws on an empty string, so an empty selection ends up in the Catch
    ''' block, which clears the clipboard. The selection is removed from the box in either case.
    ''' </summary>
    Private Sub mnuTextCut_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuTextCut.Click
        '切り取り
        Dim txtBox As System.Windows.Forms.TextBox

        Application.DoEvents()

        If IndexNum = -1 Then Exit Sub

        txtBox = GetTextBox()
        With txtBox

            ' If ClipClear returns False, the clipboard and the text are left alone.
            If ClipClear() = False Then Exit Sub

            If .SelectedText IsNot Nothing Then
                Try
                    My.Computer.Clipboard.SetText(.SelectedText)
                Catch
                    Try
                        My.Computer.Clipboard.Clear()
                    Catch
                    End Try
                End Try
                .SelectedText = ""
            End If

        End With
    End Sub

    ''' <summary>
    ''' Same clipboard steps as the cut handler, but the box text is kept.
    ''' </summary>
    Private Sub mnuTextCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuTextCopy.Click
        'コピー
        Dim txtBox As System.Windows.Forms.TextBox

        Application.DoEvents()

        If IndexNum = -1 Then Exit Sub

        txtBox = GetTextBox()
        With txtBox

            If ClipClear() = False Then Exit Sub

            If .SelectedText IsNot Nothing Then
                Try
                    My.Computer.Clipboard.SetText(.SelectedText)
                Catch
                    Try
                        My.Computer.Clipboard.Clear()
                    Catch
                    End Try
                End Try
            End If

        End With
    End Sub
    ''' <summary>
    ''' Replaces the selection with the clipboard text; any clipboard failure is swallowed and the
    ''' box is left unchanged.
    ''' </summary>
    Private Sub mnuTextPaste_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuTextPaste.Click
        '貼り付け

        Application.DoEvents()

        If IndexNum = -1 Then Exit Sub

        Try
            With GetTextBox()
                .SelectedText = My.Computer.Clipboard.GetText()
            End With
        Catch
        End Try

    End Sub
    ''' <summary>
    ''' Treats an empty string, a lone CR LF or a lone LF as empty.
    ''' </summary>
    Private Function IsTextEmpty(ByVal strText As String) As Boolean
        If strText = String.Empty Or strText = vbCrLf Or strText = ControlChars.Lf Then
            Return True
        End If
        Return False
    End Function
    ''' <summary>
    ''' Pastes several words into consecutive rows starting at IndexNum, which must be empty. The
    ''' later rows move down to make room, and words pushed past the last row are lost.
    ''' </summary>
    Private Sub mnuMultiTextPaste_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuMultiTextPaste.Click
        '複数単語　貼り付け

        Dim txtBox As System.Windows.Forms.TextBox

        Application.DoEvents()

        Dim i As Integer
        Dim Num As Integer
        Dim strSplit() As String
        Dim strClip As String
        Dim tabIndex As Integer
        Dim MsgString As String

        If IndexNum = -1 Then Exit Sub

        'TextBoxの空欄チェック
        txtBox = GetTextBox()

        If IsTextEmpty(txtBox.Text) = False Then
            MsgString = "現在、複数の単語を貼り付けようとしています。複数単語の貼り付けは、空白行にて実行して下さい。"
            MessageBox.Show(MsgString, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        '複数単語貼り付け
        strClip = My.Computer.Clipboard.GetText()
        strSplit = Nothing

        ' Tab is chosen as the separator before CR LF, and CR LF before LF. One trailing separator
        ' is dropped so that it does not add an empty word; for example, "a<Tab>b<Tab>" gives "a"
        ' and "b".
        If strClip.IndexOf(vbTab) >= 0 Then
            If strClip.Length >= 1 Then
                If strClip.Substring(strClip.Length - 1) = vbTab Then
                    strClip = strClip.Substring(0, strClip.Length - 1)
                End If
            End If
            strSplit = Split(strClip, vbTab)
        ElseIf strClip.IndexOf(vbCrLf) >= 0 Then
            If strClip.Length >= 2 Then
                If strClip.Substring(strClip.Length - 2) = vbCrLf Then
                    strClip = strClip.Substring(0, strClip.Length - 2)
                End If
            End If
            strSplit = Split(strClip, vbCrLf)
        ElseIf strClip.IndexOf(vbLf) >= 0 Then
            If strClip.Length >= 1 Then
                If strClip.Substring(strClip.Length - 1) = vbLf Then
                    strClip = strClip.Substring(0, strClip.Length - 1)
                End If
            End If
            strSplit = Split(strClip, vbLf)
        End If

        ' A piece ending in CR LF, which can happen only when the text was split on tabs, has that
        ' ending replaced with LF.
        For i = 0 To UBound(strSplit, 1)
            If strSplit(i).Length >= 2 Then
                If strSplit(i).Substring(strSplit(i).Length - 2) = vbCrLf Then
                    strSplit(i) = strSplit(i).Substring(0, strSplit(i).Length - 2)
                    strSplit(i) = strSplit(i) + vbLf
                End If
            End If
        Next i
        Num = UBound(strSplit, 1) + 1

        'グループを特定 (カレントタブを選択 comboP は　フォーカス持ってない場合がある)
        tabIndex = SSTab1.SelectedIndex

        '貼り付け場所以降を下に下げる
        For i = UBound(EditBox, 1) To IndexNum + 1 Step -1
            ' Rows below IndexNum move down by Num - 1, because the empty row at IndexNum takes
            ' the first piece. Example: IndexNum 3 and Num 3 make box 6 take box 4's text and box
            ' 19 take box 17's, while the old texts of boxes 18 and 19 are lost.
            If i + Num - 1 <= UBound(EditBox, 1) Then
                EditBox(i + Num - 1, tabIndex).Text = EditBox(i, tabIndex).Text
            End If
        Next i

        '貼り付け場所から貼り付け
        For i = IndexNum To IndexNum + Num - 1
            ' Pieces that would land past the last row are dropped.
            If i <= UBound(EditBox, 1) Then
                EditBox(i, tabIndex).Text = strSplit(i - IndexNum)
            End If
        Next i

    End Sub
    ''' <summary>
    ''' Removes only the selected text in the focused row's box.
    ''' </summary>
    Private Sub mnuTextDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuTextDelete.Click
        '削除

        Dim txtBox As System.Windows.Forms.TextBox

        Application.DoEvents()

        If IndexNum = -1 Then Exit Sub

        txtBox = GetTextBox()
        With txtBox
            .SelectedText = String.Empty
        End With

    End Sub

    ''' <summary>
    ''' Splits the clipboard the same way mnuMultiTextPaste_Click does and returns True only when
    ''' there are two or more pieces. "a&lt;Tab&gt;" is trimmed to "a", gives one piece and returns
    ''' False; text with no separator leaves strSplit as Nothing.
    ''' </summary>
    Private Function IsClipBoardMultiText() As Boolean
        '複数行テキストかチェック
        Dim strSplit() As String
        Dim strClip As String

        strClip = My.Computer.Clipboard.GetText()
        strSplit = Nothing

        If strClip.IndexOf(vbTab) >= 0 Then
            If strClip.Length >= 1 Then
                If strClip.Substring(strClip.Length - 1) = vbTab Then
                    strClip = strClip.Substring(0, strClip.Length - 1)
                End If
            End If
            strSplit = Split(strClip, vbTab)
        ElseIf strClip.IndexOf(vbCrLf) >= 0 Then
            If strClip.Length >= 2 Then
                If strClip.Substring(strClip.Length - 2) = vbCrLf Then
                    strClip = strClip.Substring(0, strClip.Length - 2)
                End If
            End If
            strSplit = Split(strClip, vbCrLf)
        ElseIf strClip.IndexOf(vbLf) >= 0 Then
            If strClip.Length >= 1 Then
                If strClip.Substring(strClip.Length - 1) = vbLf Then
                    strClip = strClip.Substring(0, strClip.Length - 1)
                End If
            End If
            strSplit = Split(strClip, vbLf)
        End If

        '複数テキストなし
        If strSplit Is Nothing Then
            IsClipBoardMultiText = False
            Exit Function
        End If

        If UBound(strSplit, 1) = 0 Then
            IsClipBoardMultiText = False
            Exit Function
        End If

        IsClipBoardMultiText = True
    End Function

    ''' <summary>
    ''' Sets the enabled state of the context-menu items from the clipboard and the given box just
    ''' before the menu is shown. Multi-paste is enabled only when IsClipBoardMultiText finds two or
    ''' more pieces, which mnuMultiTextPaste_Click relies on.
    ''' </summary>
    Private Sub SetMenuTextEdit( _
        ByVal txtBox As System.Windows.Forms.TextBox _
        )
    
        '複数単語貼付
        If IsClipBoardMultiText() = True Then
            mnuMultiTextPaste.Enabled = True
        Else
            mnuMultiTextPaste.Enabled = False
        End If

        '貼付
        If My.Computer.Clipboard.ContainsText = True Then
            mnuTextPaste.Enabled = True
        Else
            mnuTextPaste.Enabled = False
        End If

        '切り取り コピー
        If txtBox.SelectedText = String.Empty Then
            mnuTextCut.Enabled = False
            mnuTextCopy.Enabled = False
        Else
            mnuTextCut.Enabled = True
            mnuTextCopy.Enabled = True
        End If

        '削除
        If txtBox.Text = String.Empty Then
            mnuTextDelete.Enabled = False
        Else
            mnuTextDelete.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Tag gives the row of the box that raised the event. The Apps key refreshes the menu items
    ''' before attaching the menu, while other keys just attach it. Up and Down move focus to the
    ''' row above or below, stopping at the first and last rows, with the caret placed at the start.
    ''' </summary>
    Private Sub EditBox_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Dim tabIndex As Integer '選択中のタブインデックス
        Dim i As Integer
        Dim keyCode As Keys

        'グループを特定 (カレントタブを選択 comboP は　フォーカス持ってない場合がある)
        tabIndex = SSTab1.SelectedIndex
        keyCode = e.KeyCode
        i = CInt(CType(sender, TextBox).Tag)

        If keyCode <> Keys.Apps Then
            EditBox(i, tabIndex).ContextMenuStrip = mnuTextEdit
        End If

        Select Case keyCode
            Case Keys.Apps
                SetMenuTextEdit(EditBox(i, tabIndex))                                   'キーメニュー	
                EditBox(i, tabIndex).ContextMenuStrip = mnuTextEdit
            Case Keys.Up
                If i > 0 Then
                    IndexNum = i - 1
                    EditBox(IndexNum, tabIndex).SelectionStart = 0
                    EditBox(IndexNum, tabIndex).SelectionLength = 0
                    EditBox(IndexNum, tabIndex).Select()
                End If
            Case Keys.Down
                If i < UBound(EditBox, 1) Then
                    IndexNum = i + 1
                    EditBox(IndexNum, tabIndex).SelectionStart = 0
                    EditBox(IndexNum, tabIndex).SelectionLength = 0
                    EditBox(IndexNum, tabIndex).Select()
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Clicking makes this row current. The menu is detached first so that only a right click,
    ''' after the items are updated, attaches the custom menu.
    ''' </summary>
    Private Sub EditBox_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim tabIndex As Integer '選択中のタブインデックス
        Dim i As Integer
        Dim button As System.Windows.Forms.MouseButtons

        i = CType(sender, TextBox).Tag
        button = e.Button


        'グループを特定 (カレントタブを選択 comboP は　フォーカス持ってない場合がある)
        tabIndex = SSTab1.SelectedIndex

        EditBox(i, tabIndex).Select()
        IndexNum = i
        EditBox(i, tabIndex).ContextMenuStrip = Nothing
        If button = Windows.Forms.MouseButtons.Right Then
            SetMenuTextEdit(EditBox(i, tabIndex))         'マウススタンダード　Edit ポップアップメニュー	
            EditBox(i, tabIndex).ContextMenuStrip = mnuTextEdit
        End If

    End Sub

    ''' <summary>
    ''' Keeps the grid's current row in step with the focused box, so the row header follows the
    ''' caret.
    ''' </summary>
    Private Sub EditBox_Enter(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim i As Integer
        Dim tabIndex As Integer '選択中のタブインデックス

        '選択項目のカレントセル指定
        i = CType(sender, TextBox).Tag
        IndexNum = i

        'グループを特定 (カレントタブを選択 comboP は　フォーカス持ってない場合がある)
        tabIndex = SSTab1.SelectedIndex

        FGrid(tabIndex).CurrentCell = FGrid(tabIndex).Item(0, i)
        FGrid(tabIndex).CurrentRow.Selected = True

    End Sub
    ''' <summary>
    ''' Enter is consumed so it inserts nothing, and focus moves to the next row. Row 19 wraps to
    ''' row 0, which assumes 20 rows.
    ''' </summary>
    Private Sub EditBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim i As Integer
        Dim keyChar As Char
        Dim tabIndex As Integer '選択中のタブインデックス

        'グループを特定 (カレントタブを選択 comboP は　フォーカス持ってない場合がある)
        tabIndex = SSTab1.SelectedIndex

        keyChar = e.KeyChar

        i = CType(sender, TextBox).Tag
        Select Case keyChar

            Case Chr(Keys.Enter)
                e.Handled = True
                '次の行へ
                If i <> 19 Then
                    EditBox(i + 1, tabIndex).Select()
                Else
                    EditBox(0, tabIndex).Select()
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Removes the focus rectangle from row painting, so clicked rows show no frame.
    ''' </summary>
    Private Sub FGrid_RowPrePaint(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowPrePaintEventArgs)
        '行クリック 選択カラー表示させない
        e.PaintParts = e.PaintParts And Not DataGridViewPaintParts.Focus

    End Sub

    ''' <summary>
    ''' 3D group-box borders for both frames are drawn by cAlbum1.
    ''' </summary>
    Private Sub Frame1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Frame1.Paint
        cAlbum1.GroupBoxDraw3DStyle(Frame1, e.Graphics)

    End Sub

    Private Sub Frame2_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Frame2.Paint
        cAlbum1.GroupBoxDraw3DStyle(Frame2, e.Graphics)
    End Sub

    ''' <summary>
    ''' Commits the merged state to the shared arrays and reserves an undo step, as OK does. It
    ''' skips CheckRegWord, the album-changed mark and the OK result. It then refreshes the list
    ''' form if it is open, or opens it owned by the comment form or the album form, and closes.
    ''' </summary>
    Private Sub btnRegWordList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRegWordList.Click

        '全てのタブの登録単語の保存
        Dim i As Integer
        Dim j As Integer

        'フェードアウト表示開始
        cAlbum1.DoOpacity(Me)

        For j = 0 To UBound(cPublicVar.RegWordArray, 2)
            If FlagTab(j) = True Then

                cPublicVar.m_RegWordGroupName(j) = txtGroupName(j).Text
                cPublicVar.m_FlagGroupListShow(j) = CheckListShow(j).Checked
                For i = 1 To UBound(cPublicVar.RegWordArray, 1)
                    cPublicVar.RegWordArray(i, j) = EditBox(i - 1, j).Text
                Next

            Else
                cPublicVar.m_RegWordGroupName(j) = emRegWordGroupName(j)
                cPublicVar.m_FlagGroupListShow(j) = emFlagGroupListShow(j)
                For i = 1 To UBound(cPublicVar.RegWordArray, 1)
                    cPublicVar.RegWordArray(i, j) = emRegWordArray(i, j)
                Next
            End If

        Next

        '元に戻す、やり直し予約
        ReserveAlbumReDoUnDo(m_AlbumTabIndex, EnumAlbumReDoUnDoKind.MM_RegWord, 0, 0)

        'リスト更新
        If IsFormShown("frmRegWordList") Then
            frmRegWordList.RefreshRegWord()
        ElseIf IsFormShown("CommentInfo") Then
            frmRegWordList.Show(CommentInfo)
        Else
            frmRegWordList.Show(m_AlbumForm)
        End If

        Me.Close()

    End Sub

    ''' <summary>
    ''' These three items forward to the matching text-edit menu commands. Paste is skipped when the
    ''' clipboard holds no text.
    ''' </summary>
    Private Sub 切り取りToolStripMenuItem24_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 切り取りToolStripMenuItem24.Click
        mnuTextCut.PerformClick()

    End Sub

    Private Sub コピーToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles コピーToolStripMenuItem.Click
        mnuTextCopy.PerformClick()
    End Sub

    Private Sub 貼り付けToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 貼り付けToolStripMenuItem.Click
        If My.Computer.Clipboard.ContainsText = False Then Exit Sub

        mnuTextPaste.PerformClick()

    End Sub
#End Region

End Class
End Namespace

' Lets the user edit shortcut keys in emKeys, a working table whose rows follow
' mShortCutKey.MainMenuArray and whose columns follow the columns of SubMenuArray. Load copies the
' stored keys into emKeys and builds the key list. Choosing a menu fills ListViewCommand through
' ShowCommandList, and choosing a command loads its modifiers and key into the group's controls.
' The Set, Delete and Default buttons change only emKeys and then redraw the list. Only OK
' publishes emKeys to m_ShortCutKeysArray and reports OK through cDrawPicture.m_ReturnDialog.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
''' <summary>
''' ショートカットキーの設定：メニュー（mShortCutKey.MainMenuArray / SubMenuArray）ごとに、そのコマンドのキー
''' （Ctrl・Alt・Shift と、英字・数字・F1～F12・矢印キー）を決める。作業用の表で変え、OK で
''' mShortCutKey.m_ShortCutKeysArray に書いて m_ReturnDialog = OK（呼び出し側が ShortCutKeys.ini に書き、
''' メニューに設定する）。「既定値に戻す」は起動時の既定の表（SetMenuArray）にする。
''' </summary>
Public Class frmShortCutKeySetting
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblMainMenu As System.Windows.Forms.Label
    Friend WithEvents ComboMainMenu As System.Windows.Forms.ComboBox
    Friend WithEvents ListViewCommand As System.Windows.Forms.ListView
    Friend WithEvents GroupKey As System.Windows.Forms.GroupBox
    Friend WithEvents chkCtrl As System.Windows.Forms.CheckBox
    Friend WithEvents chkAlt As System.Windows.Forms.CheckBox
    Friend WithEvents chkShift As System.Windows.Forms.CheckBox
    Friend WithEvents ComboKey As System.Windows.Forms.ComboBox
    Friend WithEvents btnSet As System.Windows.Forms.Button
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents btnDefault As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    ''' <summary>作業用のキーの表（OK まで m_ShortCutKeysArray は変えない）</summary>
    Private emKeys(,) As Keys
    ''' <summary>ComboKey の並び（先頭は「なし」）</summary>
    Private emKeyList As New List(Of Keys)

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.lblMainMenu = New System.Windows.Forms.Label()
        Me.ComboMainMenu = New System.Windows.Forms.ComboBox()
        Me.ListViewCommand = New System.Windows.Forms.ListView()
        Me.GroupKey = New System.Windows.Forms.GroupBox()
        Me.chkCtrl = New System.Windows.Forms.CheckBox()
        Me.chkAlt = New System.Windows.Forms.CheckBox()
        Me.chkShift = New System.Windows.Forms.CheckBox()
        Me.ComboKey = New System.Windows.Forms.ComboBox()
        Me.btnSet = New System.Windows.Forms.Button()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.btnDefault = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.GroupKey.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblMainMenu
        '
        Me.lblMainMenu.Location = New System.Drawing.Point(12, 15)
        Me.lblMainMenu.Name = "lblMainMenu"
        Me.lblMainMenu.Size = New System.Drawing.Size(70, 18)
        Me.lblMainMenu.Text = "メニュー："
        '
        'ComboMainMenu
        '
        Me.ComboMainMenu.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboMainMenu.Location = New System.Drawing.Point(84, 12)
        Me.ComboMainMenu.Name = "ComboMainMenu"
        Me.ComboMainMenu.Size = New System.Drawing.Size(180, 20)
        '
        'ListViewCommand
        '
        Me.ListViewCommand.FullRowSelect = True
        Me.ListViewCommand.GridLines = True
        Me.ListViewCommand.HideSelection = False
        Me.ListViewCommand.Location = New System.Drawing.Point(12, 40)
        Me.ListViewCommand.MultiSelect = False
        Me.ListViewCommand.Name = "ListViewCommand"
        Me.ListViewCommand.Size = New System.Drawing.Size(440, 280)
        Me.ListViewCommand.UseCompatibleStateImageBehavior = False
        Me.ListViewCommand.View = System.Windows.Forms.View.Details
        '
        'GroupKey
        '
        Me.GroupKey.Controls.Add(Me.chkCtrl)
        Me.GroupKey.Controls.Add(Me.chkAlt)
        Me.GroupKey.Controls.Add(Me.chkShift)
        Me.GroupKey.Controls.Add(Me.ComboKey)
        Me.GroupKey.Controls.Add(Me.btnSet)
        Me.GroupKey.Controls.Add(Me.btnDelete)
        Me.GroupKey.Location = New System.Drawing.Point(12, 326)
        Me.GroupKey.Name = "GroupKey"
        Me.GroupKey.Size = New System.Drawing.Size(440, 56)
        Me.GroupKey.Text = "ショートカットキー"
        '
        'chkCtrl
        '
        Me.chkCtrl.Location = New System.Drawing.Point(12, 22)
        Me.chkCtrl.Name = "chkCtrl"
        Me.chkCtrl.Size = New System.Drawing.Size(54, 20)
        Me.chkCtrl.Text = "Ctrl"
        '
        'chkAlt
        '
        Me.chkAlt.Location = New System.Drawing.Point(66, 22)
        Me.chkAlt.Name = "chkAlt"
        Me.chkAlt.Size = New System.Drawing.Size(48, 20)
        Me.chkAlt.Text = "Alt"
        '
        'chkShift
        '
        Me.chkShift.Location = New System.Drawing.Point(114, 22)
        Me.chkShift.Name = "chkShift"
        Me.chkShift.Size = New System.Drawing.Size(58, 20)
        Me.chkShift.Text = "Shift"
        '
        'ComboKey
        '
        Me.ComboKey.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboKey.Location = New System.Drawing.Point(176, 21)
        Me.ComboKey.MaxDropDownItems = 20
        Me.ComboKey.Name = "ComboKey"
        Me.ComboKey.Size = New System.Drawing.Size(90, 20)
        '
        'btnSet
        '
        Me.btnSet.Location = New System.Drawing.Point(276, 19)
        Me.btnSet.Name = "btnSet"
        Me.btnSet.Size = New System.Drawing.Size(76, 24)
        Me.btnSet.Text = "割り当て"
        '
        'btnDelete
        '
        Me.btnDelete.Location = New System.Drawing.Point(356, 19)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(76, 24)
        Me.btnDelete.Text = "解除"
        '
        'btnDefault
        '
        Me.btnDefault.Location = New System.Drawing.Point(12, 392)
        Me.btnDefault.Name = "btnDefault"
        Me.btnDefault.Size = New System.Drawing.Size(110, 26)
        Me.btnDefault.Text = "既定値に戻す"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(282, 392)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(82, 26)
        Me.btnOK.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(370, 392)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(82, 26)
        Me.btnCancel.Text = "キャンセル"
        '
        'frmShortCutKeySetting
        '
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(464, 430)
        Me.Controls.Add(Me.lblMainMenu)
        Me.Controls.Add(Me.ComboMainMenu)
        Me.Controls.Add(Me.ListViewCommand)
        Me.Controls.Add(Me.GroupKey)
        Me.Controls.Add(Me.btnDefault)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmShortCutKeySetting"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ショートカットキーの設定"
        Me.GroupKey.ResumeLayout(False)
        Me.ResumeLayout(False)
    End Sub

    Private Sub frmShortCutKeySetting_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i As Integer, j As Integer

        ' Cancel is set first, so any close other than OK reports Cancel, including Esc through
        ' CancelButton.
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel
        ' If the menu tables are not built yet, SetMenuArray is handed tmpDefault. The table it
        ' yields becomes the stored keys only when no keys are stored yet.
        If mShortCutKey.MainMenuArray Is Nothing OrElse mShortCutKey.SubMenuArray Is Nothing Then
            Dim tmpDefault(,) As Keys = Nothing
            mShortCutKey.SetMenuArray(tmpDefault)
            If mShortCutKey.m_ShortCutKeysArray Is Nothing Then mShortCutKey.m_ShortCutKeysArray = tmpDefault
        End If

        ' 作業用の表（今のキーの写し）
        mShortCutKey.SetInitialShortCutKeys(emKeys)
        If mShortCutKey.m_ShortCutKeysArray IsNot Nothing Then
            ' Only the overlap of the two tables is copied. For example, if emKeys has rows 0–9
            ' and the stored table has rows 0–7, rows 8–9 keep what SetInitialShortCutKeys gave
            ' them. Columns are clipped the same way.
            For i = 0 To Math.Min(cDrawPicture.GetUbound(emKeys, 0), cDrawPicture.GetUbound(mShortCutKey.m_ShortCutKeysArray, 0))
                For j = 0 To Math.Min(cDrawPicture.GetUbound(emKeys, 1), cDrawPicture.GetUbound(mShortCutKey.m_ShortCutKeysArray, 1))
                    emKeys(i, j) = mShortCutKey.m_ShortCutKeysArray(i, j)
                Next
            Next
        End If

        ' 選べるキー：なし、A～Z、0～9、F1～F12、←↑→↓
        emKeyList.Clear()
        ' emKeyList and ComboKey.Items are kept index for index, so a combo index is also an
        ' emKeyList index. Both start with the none entry at index 0, giving 53 entries in all.
        ComboKey.Items.Clear()
        emKeyList.Add(Keys.None) : ComboKey.Items.Add("（なし）")
        For i = 0 To 25
            emKeyList.Add(mShortCutKey.GetAlphabetKeys(i))
        Next
        For i = 0 To 9
            emKeyList.Add(mShortCutKey.GetNumKeys(i))
        Next
        For i = 0 To 11
            emKeyList.Add(mShortCutKey.GetFKeys(i))
        Next
        For i = 0 To 3
            emKeyList.Add(mShortCutKey.GetArrowKeys(i))
        Next
        ' The loop starts at 1 because the none entry is already in the combo. Brackets are
        ' trimmed, so a string such as "[F5]" shows as "F5".
        For i = 1 To emKeyList.Count - 1
            ComboKey.Items.Add(mShortCutKey.GetKeyString(emKeyList(i)).Trim("["c, "]"c))
        Next

        ListViewCommand.Columns.Clear()
        ListViewCommand.Columns.Add("コマンド", 260, HorizontalAlignment.Left)
        ListViewCommand.Columns.Add("ショートカットキー", 160, HorizontalAlignment.Left)

        ComboMainMenu.Items.Clear()
        For i = 0 To cDrawPicture.GetUbound(mShortCutKey.MainMenuArray, 0)
            ComboMainMenu.Items.Add(mShortCutKey.MainMenuArray(i))
        Next
        ' Selecting the first menu raises ComboMainMenu_SelectedIndexChanged, which fills the
        ' command list.
        If ComboMainMenu.Items.Count > 0 Then ComboMainMenu.SelectedIndex = 0
    End Sub

    ''' <summary>選んでいるメニューのコマンドと、そのキーを一覧に並べる（項目の Tag は表の列番号）。</summary>
    Private Sub ShowCommandList()
        Dim MainIndex As Integer = ComboMainMenu.SelectedIndex
        Dim SelectedSub As Integer = -1
        ' The Tag of the selected item, which is a column number, is kept so the same command can
        ' be selected again after the rebuild.
        If ListViewCommand.SelectedItems.Count > 0 Then SelectedSub = CInt(ListViewCommand.SelectedItems(0).Tag)

        ListViewCommand.BeginUpdate()
        ListViewCommand.Items.Clear()
        If MainIndex >= 0 Then
            For j As Integer = 0 To cDrawPicture.GetUbound(mShortCutKey.SubMenuArray, 1)
                Dim strCaption As String = mShortCutKey.SubMenuArray(MainIndex, j)
                ' Empty captions are skipped, so list positions and columns can differ. Captions
                ' in columns 0 and 2 give items 0 and 1 with Tags 0 and 2, which is why every
                ' handler reads Tag.
                If strCaption Is Nothing OrElse strCaption = String.Empty Then Continue For
                Dim item As New ListViewItem(strCaption)
                Dim k As Keys = Keys.None
                ' A column beyond the width of emKeys is shown as Keys.None instead of being read
                ' outside the table.
                If j <= cDrawPicture.GetUbound(emKeys, 1) Then k = emKeys(MainIndex, j)
                item.SubItems.Add(mShortCutKey.GetKeyString(k))
                item.Tag = j
                ListViewCommand.Items.Add(item)
                If j = SelectedSub Then item.Selected = True
            Next
        End If
        ListViewCommand.EndUpdate()
    End Sub

    Private Sub ComboMainMenu_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboMainMenu.SelectedIndexChanged
        ' The selection is cleared first so the remembered column, which belongs to the previous
        ' menu, is not selected in the new one.
        ListViewCommand.SelectedItems.Clear()
        ShowCommandList()
        If ListViewCommand.Items.Count > 0 Then ListViewCommand.Items(0).Selected = True
    End Sub

    Private Sub ListViewCommand_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListViewCommand.SelectedIndexChanged
        If ListViewCommand.SelectedItems.Count = 0 Then Exit Sub
        ' The modifier bits set the check boxes, and the Keys.KeyCode part is looked up in
        ' emKeyList. So Ctrl+Shift+S checks Ctrl and Shift and selects index 19, and a key not in
        ' the list shows as none.
        Dim k As Keys = emKeys(ComboMainMenu.SelectedIndex, CInt(ListViewCommand.SelectedItems(0).Tag))
        chkCtrl.Checked = ((k And Keys.Control) = Keys.Control)
        chkAlt.Checked = ((k And Keys.Alt) = Keys.Alt)
        chkShift.Checked = ((k And Keys.Shift) = Keys.Shift)
        Dim Index As Integer = emKeyList.IndexOf(k And Keys.KeyCode)
        If Index < 0 Then Index = 0
        ComboKey.SelectedIndex = Index
    End Sub

    Private Sub btnSet_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSet.Click
        If ListViewCommand.SelectedItems.Count = 0 Then
            MessageBox.Show("コマンドを選んでください。", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        Dim MainIndex As Integer = ComboMainMenu.SelectedIndex
        Dim SubIndex As Integer = CInt(ListViewCommand.SelectedItems(0).Tag)
        Dim k As Keys = Keys.None
        ' Modifiers are added only when a real key is chosen. Picking none therefore gives
        ' Keys.None even with boxes checked, and assigning it clears the command's key.
        If ComboKey.SelectedIndex > 0 Then
            k = emKeyList(ComboKey.SelectedIndex)
            If chkCtrl.Checked Then k = k Or Keys.Control
            If chkAlt.Checked Then k = k Or Keys.Alt
            If chkShift.Checked Then k = k Or Keys.Shift
        End If

        ' Each other cell holding the same key prompts, while the target cell itself never does.
        ' Answering No stops the whole assignment, but cells cleared by earlier Yes answers stay
        ' cleared.
        If k <> Keys.None Then
            ' 同じキーが他のコマンドに割り当てられていれば、そちらを解除してよいか尋ねる。
            For i As Integer = 0 To cDrawPicture.GetUbound(emKeys, 0)
                For j As Integer = 0 To cDrawPicture.GetUbound(emKeys, 1)
                    If emKeys(i, j) = k AndAlso Not (i = MainIndex AndAlso j = SubIndex) Then
                        Dim strOther As String = mShortCutKey.MainMenuArray(i) & "－" & mShortCutKey.SubMenuArray(i, j)
                        If MessageBox.Show(mShortCutKey.GetKeyString(k) & " は「" & strOther & "」に割り当てられています。" & vbCrLf & _
                                           "「" & strOther & "」の割り当てを解除して、このコマンドに割り当てますか？", Me.Text, _
                                           MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = System.Windows.Forms.DialogResult.No Then
                            Exit Sub
                        End If
                        emKeys(i, j) = Keys.None
                    End If
                Next
            Next
        End If
        emKeys(MainIndex, SubIndex) = k
        ShowCommandList()
    End Sub

    Private Sub btnDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        If ListViewCommand.SelectedItems.Count = 0 Then Exit Sub
        emKeys(ComboMainMenu.SelectedIndex, CInt(ListViewCommand.SelectedItems(0).Tag)) = Keys.None
        ShowCommandList()
        ' The handler is called directly to refresh the check boxes and key combo from the cleared
        ' cell.
        ListViewCommand_SelectedIndexChanged(ListViewCommand, EventArgs.Empty)
    End Sub

    Private Sub btnDefault_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDefault.Click
        If MessageBox.Show("すべてのショートカットキーを既定値に戻します。よろしいですか？", Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.No Then
            Exit Sub
        End If
        Dim tmpDefault(,) As Keys = Nothing
        mShortCutKey.SetMenuArray(tmpDefault)
        ' The working table is replaced by a fresh default table; the stored keys stay unchanged
        ' until OK.
        emKeys = tmpDefault
        ShowCommandList()
        ListViewCommand_SelectedIndexChanged(ListViewCommand, EventArgs.Empty)
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' The emKeys array itself is assigned, so after OK the stored table and this form's
        ' working table are the same array.
        mShortCutKey.m_ShortCutKeysArray = emKeys
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
End Namespace

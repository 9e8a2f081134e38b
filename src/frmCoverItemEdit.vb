' Lets the user reorder, rename, add and delete the cover item candidates held in
' frmCover.emCoverItemCandidates, working on a copy shown in ListItem. Load fills the list from
' array slots 1 onward and sets m_ReturnDialog to Cancel. Only btnOK writes the list back and sets
' OK, so closing any other way leaves the array untouched. The window position is kept in
' m_frmCoverItemEditLeft/Top between openings. The public functions expose the list and its
' selection to other code.
Namespace FreePhotomasterPro.NET
Public Class frmCoverItemEdit
    ''' <summary>
    ''' すでに使われている項目と同じ場合に True を返す。
    ''' それ以外の場合に False を返す。
    ''' </summary>
    ''' <param name="strItem">調べる項目。ただし、現在の選択項目は無視される</param>
    ''' <param name="tmpExcludeIndex">除外すべき項目の Index。
    ''' 負の値の場合は、すべての項目をチェックする。</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function IsItemUsed(ByVal strItem As String, ByVal tmpExcludeIndex As Integer) As Boolean
        ' Compares against each list entry except the one at tmpExcludeIndex; e.g. items
        ' {"A","B","A"}, strItem "A", exclude 0: index 0 is skipped, 1 differs, 2 matches, so
        ' True. A negative index skips nothing.
        Dim i As Integer

        For i = 0 To ListItem.Items.Count - 1
            If tmpExcludeIndex >= 0 Then
                If i = tmpExcludeIndex Then
                    Continue For
                End If
            End If

            If ListItem.Items(i) = strItem Then
                Return True
            End If
        Next

        Return False
    End Function

    Private Sub cmdBottom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBottom.Click
        With ListItem
            If .Items.Count = 0 Then Exit Sub
            If .SelectedIndex = -1 Then Exit Sub
            ' Already last, or nothing selected: nothing to move.
            If .SelectedIndex = .Items.Count - 1 Then Exit Sub
            Dim i As Integer = .SelectedIndex
            Dim strItem As String = ListItem.Items(i).ToString
            .Items.RemoveAt(i)
            ' After RemoveAt, Items.Count is the end position, so this appends; e.g. 4 items with
            ' index 1 selected: 3 remain, insert at 3, select 3.
            .Items.Insert(.Items.Count, strItem)
            .SelectedIndex = .Items.Count - 1
            .Select()
            .Focus()
            .Refresh()
        End With
    End Sub

    Private Sub cmdLower_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLower.Click
        With ListItem
            If .Items.Count = 0 Then Exit Sub
            If .SelectedIndex = -1 Then Exit Sub
            If .SelectedIndex = .Items.Count - 1 Then Exit Sub
            Dim i As Integer = .SelectedIndex
            Dim strItem As String = ListItem.Items(i).ToString
            .Items.RemoveAt(i)
            ' Remove then reinsert one place lower, swapping with the next item; the guard above
            ' keeps i + 1 within range.
            .Items.Insert(i + 1, strItem)
            .SelectedIndex = i + 1
            .Select()
            .Focus()
            .Refresh()
        End With
    End Sub

    Private Sub cmdUpper_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUpper.Click
        With ListItem
            If .Items.Count = 0 Then Exit Sub
            If .SelectedIndex = -1 Then Exit Sub
            If .SelectedIndex = 0 Then Exit Sub
            Dim i As Integer = .SelectedIndex
            Dim strItem As String = ListItem.Items(i).ToString
            .Items.RemoveAt(i)
            ' Mirror of cmdLower; index 0 is excluded above so i - 1 is never negative.
            .Items.Insert(i - 1, strItem)
            .SelectedIndex = i - 1
            .Select()
            .Focus()
            .Refresh()
        End With
    End Sub

    Private Sub cmdTop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTop.Click
        With ListItem
            If .Items.Count = 0 Then Exit Sub
            If .SelectedIndex = -1 Then Exit Sub
            If .SelectedIndex = 0 Then Exit Sub
            Dim i As Integer = .SelectedIndex
            Dim strItem As String = ListItem.Items(i).ToString
            .Items.RemoveAt(i)
            ' Moves the selected item to the front, shifting the items before it down by one.
            .Items.Insert(0, strItem)
            .SelectedIndex = 0
            .Select()
            .Focus()
            .Refresh()
        End With
    End Sub

    Private Sub frmCoverItemEdit_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        'form位置を保存する
        m_frmCoverItemEditLeft = Me.Left : m_frmCoverItemEditTop = Me.Top
    End Sub

    Private Sub frmCoverItemEdit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'form位置を復元する
        If cDrawPicture.IsLocationValid(m_frmCoverItemEditLeft, m_frmCoverItemEditTop, Me) = False Then
            ' Centres on Owner, so the form must be shown with an owner; the centred position is
            ' stored at once.
            Me.Location = New System.Drawing.Point(Me.Owner.Left + (Me.Owner.Width - Me.Width) / 2, Me.Owner.Top + (Me.Owner.Height - Me.Height) / 2)
            m_frmCoverItemEditLeft = Me.Left : m_frmCoverItemEditTop = Me.Top
        Else
            Me.Location = New System.Drawing.Point(m_frmCoverItemEditLeft, m_frmCoverItemEditTop)
        End If

        Dim lp As Integer

        With ListItem
            .Items.Clear()
            .BeginUpdate()
            ' Starts at 1, so slot 0 is never listed; btnOK rewrites it.
            For lp = 1 To GetUbound(frmCover.emCoverItemCandidates, 0)
                .Items.Add(frmCover.emCoverItemCandidates(lp))
            Next
            .EndUpdate()
        End With

        m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub GroupBox1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles GroupBox1.Paint
        Call cAlbum1.GroupBoxDraw3DStyle(CType(sender, GroupBox), e.Graphics)
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        m_ReturnDialog = System.Windows.Forms.DialogResult.OK
        ' ReDim gives slots 0 to Items.Count, one more than the list: slot 0 gets the fixed entry
        ' and item i goes to slot i + 1.
        ReDim frmCover.emCoverItemCandidates(ListItem.Items.Count)
        frmCover.emCoverItemCandidates(0) = "(空白)"
        Dim i As Integer
        With ListItem
            For i = 0 To .Items.Count - 1
                frmCover.emCoverItemCandidates(i + 1) = ListItem.Items(i).ToString
            Next
        End With

        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub btnOK_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles btnOK.Paint
        Call cAlbum1.btnOKDrawIcon(CType(sender, Button), e.Graphics)
    End Sub

    Private Sub btnCancel_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles btnCancel.Paint
        Call cAlbum1.btnCancelDrawIcon(CType(sender, Button), e.Graphics)
    End Sub

    Private Sub btnItemChange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnItemChange.Click
        If ListItem.SelectedIndex = -1 Then Exit Sub
        ' The selection is required before opening; focus returns to OK afterwards.
        frmCoverItemChange.ShowDialog(Me)
        btnOK.Select()
    End Sub

    Private Sub btnItemAddOrInsert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnItemAddOrInsert.Click
        If ListItem.SelectedIndex = -1 Then Exit Sub
        ' Same guard as btnItemChange: nothing happens without a selection.
        frmCoverItemAddOrInsert.ShowDialog(Me)
        btnOK.Select()
    End Sub

    Private Sub btnItemDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnItemDelete.Click
        If ListItem.SelectedIndex = -1 Then Exit Sub

        Dim strItem As String = ListItem.Items(ListItem.SelectedIndex).ToString

        ' An item that frmCover.IsItemUsed reports is refused with a message and the list is
        ' unchanged.
        If frmCover.IsItemUsed(strItem) = True Then
            MessageBox.Show("項目：「" & strItem & "」は、現在の表紙に使用されているため、削除できません。選択を解除してから行って下さい。", _
                     "フリー版フォトマスターII Pro", _
                     MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        Dim r As DialogResult
        r = MessageBox.Show("項目：「" & strItem & "」を削除します。よろしいですか?Y", _
                     "フリー版フォトマスターII Pro", _
                     MessageBoxButtons.YesNo, MessageBoxIcon.Information)
        If r = DialogResult.No Then Exit Sub
        ' Lets the confirmation box finish closing and repaint before the list changes.
        Application.DoEvents()

        Dim i As Integer = ListItem.SelectedIndex
        ListItem.Items.RemoveAt(i)
        ' Selection moves to the previous item; deleting index 0 selects the new first item, and
        ' an emptied list keeps no selection.
        If i >= 1 Then
            ListItem.SelectedIndex = i - 1
        ElseIf ListItem.Items.Count > 0 Then
            ListItem.SelectedIndex = 0
        End If
        btnOK.Select()
    End Sub

    ''' <summary>
    ''' 現在選択されている項目を返す。
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetSelectedItem() As String
        ' Returns an empty string when nothing is selected, so callers cannot tell that case from
        ' an empty entry.
        If ListItem.SelectedIndex = -1 Then Return String.Empty

        Return ListItem.Items(ListItem.SelectedIndex)
    End Function

    ''' <summary>
    ''' 現在選択されている項目の Index を返す。
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetSelectedIndex() As Integer
        ' -1 when nothing is selected, matching the guards used by the buttons.
        Return ListItem.SelectedIndex
    End Function

    Private Sub frmCoverItemEdit_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Using p As New Pen(Color.Black, 1)
            ' Draws a horizontal line from the list's right edge to the group box's left edge, 5
            ' pixels below the list's top, with 5 pixels of space at each end.
            e.Graphics.DrawLine(p, ListItem.Left + ListItem.Width + 5, ListItem.Top + 5, GroupBox1.Left - 5, ListItem.Top + 5)
        End Using
    End Sub

    Private Sub frmCoverItemEdit_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Selecting the first item here lets the buttons that require a selection work at once.
        If ListItem.Items.Count >= 1 Then
            ListItem.SelectedIndex = 0
            ListItem.Select()
            ListItem.Focus()
        End If
    End Sub

    Private Sub ListItem_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListItem.DoubleClick
        If CType(sender, ListBox).SelectedIndex = -1 Then Exit Sub
        ' Double-clicking an entry reuses btnItemChange, with its same selection check.
        btnItemChange.PerformClick()
    End Sub
End Class
End Namespace

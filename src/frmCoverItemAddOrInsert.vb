' Lets the user add or insert a new cover item name into frmCoverItemEdit's list. A name is
' accepted only if it is non-empty and IsItemUsed does not report it. Load resets m_ReturnDialog
' to Cancel, and only a successful add or insert sets it to OK. The dialog's position is stored
' across openings.
Imports System.Windows.Forms
Imports System.Drawing

Namespace FreePhotomasterPro.NET
Partial Public Class frmCoverItemAddOrInsert

#Region "OKINSを挿入クリック時の動作"
	''' <summary>
	''' Inserts at frmCoverItemEdit.GetSelectedIndex, which pushes the item already there down, then
	''' selects the new entry.
	''' </summary>
	Private Sub btnInsert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInsert.Click
		Dim Index As Integer

		If txtItem.Text = String.Empty Then
			MessageBox.Show("項目名が設定されていません。", _
							"フリー版フォトマスターII Pro", _
							MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
			Exit Sub
		End If

		' The duplicate check runs against the list owned by frmCoverItemEdit.
		If frmCoverItemEdit.IsItemUsed(Me.txtItem.Text, -1) Then
			'ListBox1リストに重複の場合
			MessageBox.Show("同名項目がリストにあるため登録できません。", _
			"フリー版フォトマスターII Pro", _
			MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
			Exit Sub
		End If

        ' OK is set only after both checks pass. Early exits keep the Cancel set in Load.
        m_ReturnDialog = DialogResult.OK

		Index = frmCoverItemEdit.GetSelectedIndex()

		frmCoverItemEdit.ListItem.Items.Insert(Index, txtItem.Text)
		frmCoverItemEdit.ListItem.SelectedIndex = Index

		Me.Close()
	End Sub
#End Region

#Region "OKADDを追加クリック時の動作"
	Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click

		If txtItem.Text = String.Empty Then
			MessageBox.Show("項目名が設定されていません。", _
							"フリー版フォトマスターII Pro", _
							MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
			Exit Sub
		End If

		If frmCoverItemEdit.IsItemUsed(Me.txtItem.Text, -1) Then
			'ListBox1リストに重複の場合
			MessageBox.Show("同名項目がリストにあるため登録できません。", _
			"フリー版フォトマスターII Pro", _
			MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
			Exit Sub
		End If

		m_ReturnDialog = DialogResult.OK

		' Appends to the end and selects it using Count - 1.
		frmCoverItemEdit.ListItem.Items.Add((txtItem.Text))
		frmCoverItemEdit.ListItem.SelectedIndex = frmCoverItemEdit.ListItem.Items.Count - 1

		Me.Close()
	End Sub
#End Region


	Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        m_ReturnDialog = DialogResult.Cancel
		Me.Close()
	End Sub

	''' <summary>
	''' Each button's icon is drawn by a shared helper on every paint.
	''' </summary>
	Private Sub btnCancel_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles btnCancel.Paint
		btnCancelDrawIcon(DirectCast(sender, System.Windows.Forms.Button), e.Graphics)
	End Sub

	Private Sub btnAdd_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles btnAdd.Paint
		btnOKDrawIcon(DirectCast(sender, System.Windows.Forms.Button), e.Graphics)
	End Sub

	Private Sub btnInsert_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles btnInsert.Paint
		btnOKDrawIcon(DirectCast(sender, System.Windows.Forms.Button), e.Graphics)
	End Sub

    ''' <summary>
    ''' The position is stored on every close path, including the close after a successful add or
    ''' insert.
    ''' </summary>
    Private Sub frmCoverItemAddOrInsert_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        '位置を記憶
        m_frmCoverItemAddOrInsertLeft = Me.Left
        m_frmCoverItemAddOrInsertTop = Me.Top
    End Sub

    Private Sub frmCoverItemAddOrInsert_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        ' An invalid stored position centres the dialog on Owner, so it must be shown with an
        ' owner. For example, an owner at Left 100 with width 800 and a dialog width of 300 gives
        ' Left 350.
        If IsLocationValid(m_frmCoverItemAddOrInsertLeft, m_frmCoverItemAddOrInsertTop, Me) = False Then
            Me.Location = New Point(Owner.Left + (Owner.Width - Me.Width) / 2, Owner.Top + (Owner.Height - Me.Height) / 2)
            m_frmCoverItemAddOrInsertLeft = Me.Left
            m_frmCoverItemAddOrInsertTop = Me.Top
        Else
            Me.Location = New Point(m_frmCoverItemAddOrInsertLeft, m_frmCoverItemAddOrInsertTop)
        End If

        ' Clearing these on each load keeps text and results from the last opening out.
        txtItem.Text = String.Empty
        m_ReturnDialog = DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Focus is set in Shown, once the dialog is visible.
    ''' </summary>
    Private Sub frmCoverItemAddOrInsert_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        txtItem.Select()
    End Sub
End Class
End Namespace

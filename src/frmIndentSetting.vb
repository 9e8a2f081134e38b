' Edits the free-entry indent of the blackboard that frmBKBoardSetting is currently editing. Each
' time the form becomes visible, it resets the result to Cancel and loads the board's
' FreeSectionIndent into the spin box. OK writes the value back and sets the result to OK. Callers
' read the outcome from the shared cDrawPicture.m_ReturnDialog, not from the form's DialogResult.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
''' <summary>
''' 電子黒板の自由記入欄の字下げ（全角文字の数）。OK で設定中の黒板（frmBKBoardSetting の
''' emBKBoardClipPicObject）の FreeSectionIndent に入れる。結果は cDrawPicture.m_ReturnDialog。
''' </summary>
Friend Class frmIndentSetting
    Inherits System.Windows.Forms.Form

    Private numIndent As NumericUpDown
    Private WithEvents btnOK As Button
    Private WithEvents btnCancel As Button

    Public Sub New()
        Me.Text = "インデント"
        Dim l1 As New Label() : l1.Text = "字下げ" : l1.SetBounds(12, 16, 60, 18)
        ' The range is limited to 0 to 20 full-width characters. Values read from the board are
        ' clamped into this range before they are assigned.
        numIndent = New NumericUpDown() : numIndent.Minimum = 0 : numIndent.Maximum = 20 : numIndent.SetBounds(76, 14, 60, 20)
        Dim l2 As New Label() : l2.Text = "文字" : l2.SetBounds(140, 16, 40, 18)
        btnOK = New Button() : btnOK.Text = "OK" : btnOK.SetBounds(20, 50, 80, 26)
        btnCancel = New Button() : btnCancel.Text = "キャンセル" : btnCancel.SetBounds(106, 50, 80, 26)
        Me.Controls.AddRange(New Control() {l1, numIndent, l2, btnOK, btnCancel})
        Me.AcceptButton = btnOK
        Me.CancelButton = btnCancel
        Me.ClientSize = New Size(200, 88)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.CenterParent
    End Sub

    ''' <summary>
    ''' Returns Nothing when no clip picture is set, so both the loader and OK skip the board in
    ''' that case.
    ''' </summary>
    Private Function GetBoard() As cBKBoard
        Dim cp As cClipPic = frmBKBoardSetting.emBKBoardClipPicObject
        If cp Is Nothing Then Return Nothing
        Return cp.m_cBKBoard
    End Function

    ''' <summary>
    ''' Handling VisibleChanged refreshes the value on every showing, even for a reused instance.
    ''' The event also fires on hiding, which the first line skips.
    ''' </summary>
    Private Sub frmIndentSetting_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.VisibleChanged
        If Not Me.Visible Then Exit Sub
        cDrawPicture.m_ReturnDialog = DialogResult.Cancel
        Dim b As cBKBoard = GetBoard()
        ' The clamp is needed because assigning a NumericUpDown value outside Minimum..Maximum
        ' throws; for example, a stored 25 shows as 20 and -3 shows as 0.
        If b IsNot Nothing Then numIndent.Value = Math.Max(0, Math.Min(20, b.FreeSectionIndent))
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        Dim b As cBKBoard = GetBoard()
        ' The result is set to OK whether or not a board was found.
        If b IsNot Nothing Then b.FreeSectionIndent = CInt(numIndent.Value)
        cDrawPicture.m_ReturnDialog = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        cDrawPicture.m_ReturnDialog = DialogResult.Cancel
        Me.Close()
    End Sub

End Class
End Namespace

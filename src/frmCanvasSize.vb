' Canvas size dialog that reads the owner form's current picture size each time it is shown. The
' user picks a new width and height from 1 to 20000 pixels and one of nine positions on a 3 by 3
' grid. On OK these are written into the owner's CanvasInfo and emPicPos through late binding.
' Every showing resets the shared cDrawPicture.m_ReturnDialog to Cancel, and only OK sets it to
' OK, so callers can tell after closing whether to apply the result.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
''' <summary>
''' キャンバスサイズ: 画像を置く台紙の幅・高さ（画素）と、画像を置く位置（９か所）を決める。
''' OK で開いた画面の CanvasInfo と emPicPos に入れる（画像は開いた画面が GetCanvashBitmap で作る）。
''' </summary>
Friend Class frmCanvasSize
    Inherits System.Windows.Forms.Form

    Private numWidth As NumericUpDown
    Private numHeight As NumericUpDown
    Private optPos(8) As RadioButton
    Private WithEvents btnOK As Button
    Private WithEvents btnCancel As Button
    Private lblNow As Label

    ''' <summary>
    ''' 開いた画面（遅延バインディングで使う）。
    ''' </summary>
    Private ReadOnly Property OwnerForm() As Object
        Get
            Return Me.Owner
        End Get
    End Property

    Public Sub New()
        Me.Text = "キャンバスサイズ"
        lblNow = New Label() : lblNow.SetBounds(12, 10, 300, 18)
        Dim l1 As New Label() : l1.Text = "幅(pixel)" : l1.SetBounds(12, 40, 80, 18)
        numWidth = New NumericUpDown() : numWidth.Minimum = 1 : numWidth.Maximum = 20000 : numWidth.SetBounds(96, 38, 80, 20)
        Dim l2 As New Label() : l2.Text = "高さ(pixel)" : l2.SetBounds(12, 68, 80, 18)
        numHeight = New NumericUpDown() : numHeight.Minimum = 1 : numHeight.Maximum = 20000 : numHeight.SetBounds(96, 66, 80, 20)
        Me.Controls.AddRange(New Control() {lblNow, l1, numWidth, l2, numHeight})
        Dim grp As New GroupBox() : grp.Text = "画像の位置" : grp.SetBounds(196, 34, 110, 100)
        For i As Integer = 0 To 8
            optPos(i) = New RadioButton()
            ' The buttons form a 3 by 3 grid where index i sits in column i Mod 3 and row i \ 3;
            ' for example, i = 5 is in column 2, row 1 at (74, 44).
            optPos(i).SetBounds(14 + (i Mod 3) * 30, 20 + (i \ 3) * 24, 22, 20)
            optPos(i).Tag = i
            grp.Controls.Add(optPos(i))
        Next
        Me.Controls.Add(grp)
        btnOK = New Button() : btnOK.Text = "OK" : btnOK.SetBounds(140, 146, 80, 26)
        btnCancel = New Button() : btnCancel.Text = "キャンセル" : btnCancel.SetBounds(226, 146, 80, 26)
        Me.Controls.AddRange(New Control() {btnOK, btnCancel})
        Me.AcceptButton = btnOK
        Me.CancelButton = btnCancel
        Me.ClientSize = New Size(318, 184)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.CenterParent
    End Sub

    Private Sub frmCanvasSize_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.VisibleChanged
        If Not Me.Visible Then Exit Sub
        cDrawPicture.m_ReturnDialog = DialogResult.Cancel
        Dim w, h As Integer
        If Owner IsNot Nothing Then
            ' With no owner, w and h stay 0 and become 1 below.
            OwnerForm.GetPicSizeLong(w, h)
        End If
        ' Sizes are clamped into the spinners' 1 to 20000 range, because a NumericUpDown rejects
        ' values outside Minimum and Maximum; for example, a picture 30000 pixels wide starts at
        ' 20000.
        If w <= 0 Then w = 1
        If h <= 0 Then h = 1
        lblNow.Text = "現在のサイズ：" & w.ToString & "×" & h.ToString & " pixel"
        numWidth.Value = Math.Min(numWidth.Maximum, w)
        numHeight.Value = Math.Min(numHeight.Maximum, h)
        optPos(mCommentInfo.EnumPicPos.MM_CenterCenter).Checked = True
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        Dim pos As Integer = 4
        ' If more than one were checked, the last one wins; with none checked, pos stays 4.
        For i As Integer = 0 To 8
            If optPos(i).Checked Then pos = i
        Next
        If Owner IsNot Nothing Then
            ' CanvasInfo is read, edited and assigned back whole, so the owner gets the new width
            ' and height while its other fields keep their values.
            Dim info As cAPIFunctions.PictureInfo = OwnerForm.CanvasInfo
            info.width = CInt(numWidth.Value)
            info.height = CInt(numHeight.Value)
            OwnerForm.CanvasInfo = info
            OwnerForm.emPicPos = CType(pos, mCommentInfo.EnumPicPos)
        End If
        cDrawPicture.m_ReturnDialog = DialogResult.OK
        Call cAlbum1.DoOpacity(Me)
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        cDrawPicture.m_ReturnDialog = DialogResult.Cancel
        Me.Close()
    End Sub

End Class
End Namespace

' Reorders the group tabs without moving album data. Load copies each tab's album number into
' emAlbumIndex, in tab order, alongside the tab's name in ListGroup. The four move buttons reorder
' both lists together through MoveItem. OK writes emAlbumIndex into cAlbumMultiShow.mP position by
' position, recomputes m_AlbumTabIndex so the group shown before stays shown, updates the open
' album and thumbnail forms and marks the album dirty; Cancel leaves mP untouched.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Imports System.Drawing

Namespace FreePhotomasterPro.NET
''' <summary>
''' アルバムのグループ（タブ）の表示順を入れ替える。データは動かさず、タブ番号からアルバム番号
''' への対応（cAlbumMultiShow.mP）を並べ替える。表示中のグループはそのまま表示し、そのタブ番号を
''' m_AlbumTabIndex に合わせる。結果は m_ReturnDialog（OK / Cancel）で返す。
''' </summary>
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmGroupShowOrderSetting
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ListGroup As System.Windows.Forms.ListBox
    Friend WithEvents cmdTop As System.Windows.Forms.Button
    Friend WithEvents cmdUpper As System.Windows.Forms.Button
    Friend WithEvents cmdLower As System.Windows.Forms.Button
    Friend WithEvents cmdBottom As System.Windows.Forms.Button
    Public WithEvents btnOK As System.Windows.Forms.Button
    Public WithEvents btnCancel As System.Windows.Forms.Button

    'ListGroup の項目ごとのアルバム番号
    Private emAlbumIndex As New List(Of Integer)

    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.ListGroup = New System.Windows.Forms.ListBox
        Me.cmdTop = New System.Windows.Forms.Button
        Me.cmdUpper = New System.Windows.Forms.Button
        Me.cmdLower = New System.Windows.Forms.Button
        Me.cmdBottom = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(16, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "グループを選んで、表示順を変更して下さい。"
        '
        'ListGroup
        '
        Me.ListGroup.FormattingEnabled = True
        Me.ListGroup.ItemHeight = 12
        Me.ListGroup.Location = New System.Drawing.Point(16, 34)
        Me.ListGroup.Name = "ListGroup"
        Me.ListGroup.Size = New System.Drawing.Size(200, 184)
        Me.ListGroup.TabIndex = 0
        '
        'cmdTop
        '
        Me.cmdTop.Location = New System.Drawing.Point(228, 34)
        Me.cmdTop.Name = "cmdTop"
        Me.cmdTop.Size = New System.Drawing.Size(80, 26)
        Me.cmdTop.TabIndex = 1
        Me.cmdTop.Text = "先頭へ"
        '
        'cmdUpper
        '
        Me.cmdUpper.Location = New System.Drawing.Point(228, 66)
        Me.cmdUpper.Name = "cmdUpper"
        Me.cmdUpper.Size = New System.Drawing.Size(80, 26)
        Me.cmdUpper.TabIndex = 2
        Me.cmdUpper.Text = "上へ"
        '
        'cmdLower
        '
        Me.cmdLower.Location = New System.Drawing.Point(228, 98)
        Me.cmdLower.Name = "cmdLower"
        Me.cmdLower.Size = New System.Drawing.Size(80, 26)
        Me.cmdLower.TabIndex = 3
        Me.cmdLower.Text = "下へ"
        '
        'cmdBottom
        '
        Me.cmdBottom.Location = New System.Drawing.Point(228, 130)
        Me.cmdBottom.Name = "cmdBottom"
        Me.cmdBottom.Size = New System.Drawing.Size(80, 26)
        Me.cmdBottom.TabIndex = 4
        Me.cmdBottom.Text = "最後へ"
        '
        'btnOK
        '
        Me.btnOK.BackColor = System.Drawing.Color.White
        Me.btnOK.Location = New System.Drawing.Point(162, 230)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(70, 30)
        Me.btnOK.TabIndex = 5
        Me.btnOK.Text = "   OK"
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.Color.White
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(238, 230)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(70, 30)
        Me.btnCancel.TabIndex = 6
        Me.btnCancel.Text = "   Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'frmGroupShowOrderSetting
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(324, 272)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ListGroup)
        Me.Controls.Add(Me.cmdTop)
        Me.Controls.Add(Me.cmdUpper)
        Me.Controls.Add(Me.cmdLower)
        Me.Controls.Add(Me.cmdBottom)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmGroupShowOrderSetting"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "グループの表示順設定"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Private Sub frmGroupShowOrderSetting_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i As Integer
        emAlbumIndex.Clear()
        ListGroup.Items.Clear()
        For i = 0 To cAlbumMultiShow.m_AlbumTabNum - 1
            emAlbumIndex.Add(cAlbumMultiShow.GetAlbumIndex(i))
            ListGroup.Items.Add(cAlbumMultiShow.GetAlbumGroupName(i))
        Next
        If ListGroup.Items.Count > 0 Then
            ' Clamps the shown tab into the list's range, so tab 7 with 5 items selects item 4.
            ListGroup.SelectedIndex = Math.Max(0, Math.Min(cAlbumMultiShow.m_AlbumTabIndex, ListGroup.Items.Count - 1))
        End If
        cDrawPicture.m_ReturnDialog = DialogResult.Cancel
    End Sub

    ''' <summary>項目 i を位置 j へ動かし、選択したままにする。</summary>
    Private Sub MoveItem(ByVal i As Integer, ByVal j As Integer)
        ' Rejects no selection (i = -1), Up on the first item (j = -1), Down on the last item (j =
        ' Count) and a move onto itself.
        If i < 0 Or j < 0 Or i > ListGroup.Items.Count - 1 Or j > ListGroup.Items.Count - 1 Or i = j Then Exit Sub
        Dim strItem As Object = ListGroup.Items(i)
        Dim n As Integer = emAlbumIndex(i)
        ' Removing before inserting makes j a position in the final list: [A, B, C, D] with i = 1
        ' and j = 3 becomes [A, C, D] and then [A, C, D, B].
        ListGroup.Items.RemoveAt(i)
        emAlbumIndex.RemoveAt(i)
        ListGroup.Items.Insert(j, strItem)
        emAlbumIndex.Insert(j, n)
        ListGroup.SelectedIndex = j
        ' Returns focus to the list, since clicking a button took it, so keyboard selection
        ' continues on the moved item.
        ListGroup.Select()
    End Sub

    Private Sub cmdTop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTop.Click
        MoveItem(ListGroup.SelectedIndex, 0)
    End Sub

    Private Sub cmdUpper_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUpper.Click
        MoveItem(ListGroup.SelectedIndex, ListGroup.SelectedIndex - 1)
    End Sub

    Private Sub cmdLower_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLower.Click
        MoveItem(ListGroup.SelectedIndex, ListGroup.SelectedIndex + 1)
    End Sub

    Private Sub cmdBottom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBottom.Click
        MoveItem(ListGroup.SelectedIndex, ListGroup.Items.Count - 1)
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim i As Integer
        ' Taken before mP is rewritten, so it names the album shown under the old order.
        Dim ShownAlbumIndex As Integer = cAlbumMultiShow.GetAlbumIndex(cAlbumMultiShow.m_AlbumTabIndex)

        If cAlbumMultiShow.mP Is Nothing Then cAlbumMultiShow.ResetmP()
        ' Position i of mP receives the album number now at row i, so tab i shows that album.
        For i = 0 To emAlbumIndex.Count - 1
            cAlbumMultiShow.mP(i) = emAlbumIndex(i)
        Next

        '表示中のグループは新しい位置のタブで表示する
        cAlbumMultiShow.m_AlbumTabIndex = cAlbumMultiShow.GetArcAlbumIndex(ShownAlbumIndex)
        If cAlbum1.m_AlbumForm IsNot Nothing Then
            ' When the album form is open, it is switched to the shown group's new tab.
            cAlbum1.m_AlbumForm.SetTabIndex(cAlbumMultiShow.m_AlbumTabIndex, -1, False)
        End If
        If cAlbum1.IsFormShown("frmAlbumThumbNail") Then
            ' FlagTab is set only while SelectedIndex is assigned, so frmAlbumThumbnail code that
            ' checks it can tell this change apart from a tab click by the user.
            frmAlbumThumbnail.FlagTab = True
            frmAlbumThumbnail.TabControl2.SelectedIndex = cAlbumMultiShow.m_AlbumTabIndex
            frmAlbumThumbnail.FlagTab = False
        End If
        ' Marks the album as changed, since the new order lives in mP.
        cAlbum1.SetAlbumDirty()

        cDrawPicture.m_ReturnDialog = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        cDrawPicture.m_ReturnDialog = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub btnOK_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles btnOK.Paint
        cAlbum1.btnOKDrawIcon(DirectCast(sender, System.Windows.Forms.Button), e.Graphics)
    End Sub

    Private Sub btnCancel_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles btnCancel.Paint
        cAlbum1.btnCancelDrawIcon(DirectCast(sender, System.Windows.Forms.Button), e.Graphics)
    End Sub
End Class
End Namespace

' Lets the user reorder the photo details shown in the comment box by editing a private copy. Load
' copies mPicNum.m_ShowSelectOrder into emOrder and puts each entry's name into ListItem at the
' same position. Up and Down go through MoveItem, which keeps both lists in step. Only OK copies
' emOrder back over the shared array, and cDrawPicture.m_ReturnDialog carries the outcome.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Imports System.Drawing

Namespace FreePhotomasterPro.NET
''' <summary>
''' コメント欄に表示する写真情報（ファイル名・撮影日・写真番号・撮影位置・撮影方向）の表示順を
''' 入れ替える。順番は mPicNum.m_ShowSelectOrder に書き、結果は m_ReturnDialog（OK / Cancel）で返す。
''' </summary>
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmShowSelectOrderSetting
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ListItem As System.Windows.Forms.ListBox
    Friend WithEvents cmdUpper As System.Windows.Forms.Button
    Friend WithEvents cmdLower As System.Windows.Forms.Button
    Public WithEvents btnOK As System.Windows.Forms.Button
    Public WithEvents btnCancel As System.Windows.Forms.Button

    'ListItem の項目ごとの表示項目
    Private emOrder As New List(Of mPicNum.EnumShowSelectOrder)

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
        Me.ListItem = New System.Windows.Forms.ListBox
        Me.cmdUpper = New System.Windows.Forms.Button
        Me.cmdLower = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(16, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "コメント欄に表示する項目の順番を設定して下さい。"
        '
        'ListItem
        '
        Me.ListItem.FormattingEnabled = True
        Me.ListItem.ItemHeight = 12
        Me.ListItem.Location = New System.Drawing.Point(16, 34)
        Me.ListItem.Name = "ListItem"
        Me.ListItem.Size = New System.Drawing.Size(180, 88)
        Me.ListItem.TabIndex = 0
        '
        'cmdUpper
        '
        Me.cmdUpper.Location = New System.Drawing.Point(208, 34)
        Me.cmdUpper.Name = "cmdUpper"
        Me.cmdUpper.Size = New System.Drawing.Size(80, 26)
        Me.cmdUpper.TabIndex = 1
        Me.cmdUpper.Text = "上へ"
        '
        'cmdLower
        '
        Me.cmdLower.Location = New System.Drawing.Point(208, 66)
        Me.cmdLower.Name = "cmdLower"
        Me.cmdLower.Size = New System.Drawing.Size(80, 26)
        Me.cmdLower.TabIndex = 2
        Me.cmdLower.Text = "下へ"
        '
        'btnOK
        '
        Me.btnOK.BackColor = System.Drawing.Color.White
        Me.btnOK.Location = New System.Drawing.Point(142, 136)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(70, 30)
        Me.btnOK.TabIndex = 3
        Me.btnOK.Text = "   OK"
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.Color.White
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(218, 136)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(70, 30)
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.Text = "   Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'frmShowSelectOrderSetting
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(304, 178)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ListItem)
        Me.Controls.Add(Me.cmdUpper)
        Me.Controls.Add(Me.cmdLower)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmShowSelectOrderSetting"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "表示順の設定"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    ''' <summary>表示項目の名前（mPicNumListView.ShowMultiSelectListView と同じ）。</summary>
    Private Function GetItemName(ByVal Item As mPicNum.EnumShowSelectOrder) As String
        ' Any value other than the four listed cases falls to Case Else and is named 撮影方向.
        Select Case Item
            Case mPicNum.EnumShowSelectOrder.mm_FileName
                Return "ファイル名"
            Case mPicNum.EnumShowSelectOrder.mm_SATUEIBI
                Return "撮影日"
            Case mPicNum.EnumShowSelectOrder.mm_PicNum
                Return "写真番号"
            Case mPicNum.EnumShowSelectOrder.mm_IDOKEIDO
                Return "撮影位置"
            Case Else
                Return "撮影方向"
        End Select
    End Function

    Private Sub frmShowSelectOrderSetting_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i As Integer
        ' Both lists are emptied first so that row k of ListItem always names entry k of emOrder.
        emOrder.Clear()
        ListItem.Items.Clear()
        For i = 0 To cDrawPicture.GetUbound(mPicNum.m_ShowSelectOrder, 0)
            emOrder.Add(mPicNum.m_ShowSelectOrder(i))
            ListItem.Items.Add(GetItemName(mPicNum.m_ShowSelectOrder(i)))
        Next
        ' Preselecting the first row gives Up and Down something to move. With an empty list
        ' SelectedIndex stays -1, which MoveItem rejects.
        If ListItem.Items.Count > 0 Then ListItem.SelectedIndex = 0
        ' Preset so that closing the window without OK reports Cancel.
        cDrawPicture.m_ReturnDialog = DialogResult.Cancel
    End Sub

    Private Sub MoveItem(ByVal i As Integer, ByVal j As Integer)
        ' An index outside 0..Count-1 ends the move, which covers Up on the top row, Down on the
        ' bottom row and no selection. With five rows, Down on row 4 calls MoveItem(4, 5), and 5 >
        ' 4 exits.
        If i < 0 Or j < 0 Or i > ListItem.Items.Count - 1 Or j > ListItem.Items.Count - 1 Then Exit Sub
        Dim strItem As Object = ListItem.Items(i)
        Dim n As mPicNum.EnumShowSelectOrder = emOrder(i)
        ' Removing and then inserting swaps neighbours: rows A,B,C with i=1, j=2 become A,C and
        ' then A,C,B. emOrder takes the same two steps, so the lists stay parallel.
        ListItem.Items.RemoveAt(i)
        emOrder.RemoveAt(i)
        ListItem.Items.Insert(j, strItem)
        emOrder.Insert(j, n)
        ' Reselecting the moved row and focusing the list lets repeated clicks keep moving the
        ' same entry.
        ListItem.SelectedIndex = j
        ListItem.Select()
    End Sub

    Private Sub cmdUpper_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUpper.Click
        MoveItem(ListItem.SelectedIndex, ListItem.SelectedIndex - 1)
    End Sub

    Private Sub cmdLower_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLower.Click
        MoveItem(ListItem.SelectedIndex, ListItem.SelectedIndex + 1)
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Moves never add or drop entries, so this writes back exactly as many positions as Load
        ' read.
        For i As Integer = 0 To emOrder.Count - 1
            mPicNum.m_ShowSelectOrder(i) = emOrder(i)
        Next
        cDrawPicture.m_ReturnDialog = DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' The shared order array is left as it was.
    ''' </summary>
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

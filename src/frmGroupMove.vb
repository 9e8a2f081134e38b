' Asks where the currently shown group should be copied or moved. Load retitles the form for copy
' or move according to cPublicVar.m_GroupOperation, lists every tab except the current one, and
' restores the last destination and front/back choice. The private list emDestTabIndex runs
' parallel to ComboDestGroup's items and turns a combo position back into a tab number. OK stores
' that tab number in m_GroupCopyDestIndex and the position in m_PageMoveInfo.PageMoveWhere, then
' sets m_ReturnDialog; the copy or move itself is left to the caller.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Imports System.Drawing

Namespace FreePhotomasterPro.NET
''' <summary>
''' 表示中のグループのアルバムデータを別のグループへコピー・移動する先を選ぶ
''' （m_GroupOperation でコピーか移動かを決めて開く）。
''' 移動先のタブ番号を m_GroupCopyDestIndex に、前方・後方を m_PageMoveInfo.PageMoveWhere に、
''' 結果を m_ReturnDialog（OK / Cancel）に返す。
''' </summary>
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmGroupMove
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblSrcGroup As System.Windows.Forms.Label
    Friend WithEvents ComboDestGroup As System.Windows.Forms.ComboBox
    Friend WithEvents Frame1 As System.Windows.Forms.GroupBox
    Friend WithEvents OptForward As System.Windows.Forms.RadioButton
    Friend WithEvents OptBackward As System.Windows.Forms.RadioButton
    Public WithEvents btnOK As System.Windows.Forms.Button
    Public WithEvents btnCancel As System.Windows.Forms.Button

    'ComboDestGroup の項目ごとのタブ番号
    Private emDestTabIndex As New List(Of Integer)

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
        Me.Label2 = New System.Windows.Forms.Label
        Me.lblSrcGroup = New System.Windows.Forms.Label
        Me.ComboDestGroup = New System.Windows.Forms.ComboBox
        Me.Frame1 = New System.Windows.Forms.GroupBox
        Me.OptForward = New System.Windows.Forms.RadioButton
        Me.OptBackward = New System.Windows.Forms.RadioButton
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.Frame1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(16, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "対象グループ："
        '
        'lblSrcGroup
        '
        Me.lblSrcGroup.AutoSize = True
        Me.lblSrcGroup.Location = New System.Drawing.Point(110, 18)
        Me.lblSrcGroup.Name = "lblSrcGroup"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(16, 50)
        Me.Label2.Name = "Label2"
        Me.Label2.Text = "移動先グループ："
        '
        'ComboDestGroup
        '
        Me.ComboDestGroup.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboDestGroup.Location = New System.Drawing.Point(110, 46)
        Me.ComboDestGroup.Name = "ComboDestGroup"
        Me.ComboDestGroup.Size = New System.Drawing.Size(190, 20)
        Me.ComboDestGroup.TabIndex = 0
        '
        'Frame1
        '
        Me.Frame1.Controls.Add(Me.OptForward)
        Me.Frame1.Controls.Add(Me.OptBackward)
        Me.Frame1.Location = New System.Drawing.Point(16, 80)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(284, 70)
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "移動先での位置"
        '
        'OptForward
        '
        Me.OptForward.AutoSize = True
        Me.OptForward.Location = New System.Drawing.Point(16, 20)
        Me.OptForward.Name = "OptForward"
        Me.OptForward.TabIndex = 1
        Me.OptForward.Text = "移動先グループの前方"
        '
        'OptBackward
        '
        Me.OptBackward.AutoSize = True
        Me.OptBackward.Checked = True
        Me.OptBackward.Location = New System.Drawing.Point(16, 42)
        Me.OptBackward.Name = "OptBackward"
        Me.OptBackward.TabIndex = 2
        Me.OptBackward.TabStop = True
        Me.OptBackward.Text = "移動先グループの後方"
        '
        'btnOK
        '
        Me.btnOK.BackColor = System.Drawing.Color.White
        Me.btnOK.Location = New System.Drawing.Point(154, 162)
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
        Me.btnCancel.Location = New System.Drawing.Point(230, 162)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(70, 30)
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.Text = "   Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'frmGroupMove
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(316, 204)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblSrcGroup)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.ComboDestGroup)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmGroupMove"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "グループの移動"
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Private Sub frmGroupMove_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i As Integer

        If cPublicVar.m_GroupOperation = cPublicVar.EnumGroupOperation.MM_Copy Then
            Me.Text = "グループのコピー"
            Label2.Text = "コピー先グループ："
            Frame1.Text = "コピー先での位置"
            OptForward.Text = "コピー先グループの前方"
            OptBackward.Text = "コピー先グループの後方"
        Else
            Me.Text = "グループの移動"
            Label2.Text = "移動先グループ："
            Frame1.Text = "移動先での位置"
            OptForward.Text = "移動先グループの前方"
            OptBackward.Text = "移動先グループの後方"
        End If

        lblSrcGroup.Text = cAlbumMultiShow.GetAlbumGroupName(cAlbumMultiShow.m_AlbumTabIndex)

        '表示中のグループ以外をタブの順に並べる
        emDestTabIndex.Clear()
        ComboDestGroup.Items.Clear()
        ' Skipping the shown tab shifts later positions: with 5 tabs and tab 2 shown, the combo
        ' holds tabs 0, 1, 3 and 4, so combo position 2 means tab 3.
        For i = 0 To cAlbumMultiShow.m_AlbumTabNum - 1
            If i <> cAlbumMultiShow.m_AlbumTabIndex Then
                emDestTabIndex.Add(i)
                ComboDestGroup.Items.Add(cAlbumMultiShow.GetAlbumGroupName(i))
            End If
        Next
        If ComboDestGroup.Items.Count > 0 Then
            ComboDestGroup.SelectedIndex = 0
            ' IndexOf gives -1 when the stored destination is the shown tab or is not among the
            ' tabs, and then the first entry stays selected.
            i = emDestTabIndex.IndexOf(cPublicVar.m_GroupCopyDestIndex)
            If i >= 0 Then ComboDestGroup.SelectedIndex = i
        End If

        ' Any value other than MM_MoveForward selects the back option.
        If cPublicVar.m_PageMoveInfo.PageMoveWhere = cPublicVar.EnumPageMoveWhere.MM_MoveForward Then
            OptForward.Checked = True
        Else
            OptBackward.Checked = True
        End If

        ' Preset to Cancel so that closing the window without OK reports Cancel.
        cDrawPicture.m_ReturnDialog = DialogResult.Cancel
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' With a single tab the combo is empty and OK does nothing, so the dialog stays open and
        ' Cancel is the only way out.
        If ComboDestGroup.SelectedIndex < 0 Then Exit Sub
        ' The combo position is translated through emDestTabIndex; using it directly would be off
        ' by one for every tab after the shown one.
        cPublicVar.m_GroupCopyDestIndex = emDestTabIndex(ComboDestGroup.SelectedIndex)
        If OptForward.Checked Then
            cPublicVar.m_PageMoveInfo.PageMoveWhere = cPublicVar.EnumPageMoveWhere.MM_MoveForward
        Else
            cPublicVar.m_PageMoveInfo.PageMoveWhere = cPublicVar.EnumPageMoveWhere.MM_MoveBackward
        End If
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

    Private Sub Frame1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Frame1.Paint
        cAlbum1.GroupBoxDraw3DStyle(CType(sender, GroupBox), e.Graphics)
    End Sub
End Class
End Namespace

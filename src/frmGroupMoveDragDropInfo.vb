' Confirms a drop of selected pages or pictures from frmAlbumThumbnail onto another group's tab
' and asks whether they go to the front or the back of that group. Load reads the range and the
' target tab from the default frmAlbumThumbnail instance, so the drag must set those fields before
' this form is shown. OK only records the choice in m_PageMoveInfo.PageMoveWhere and sets
' m_ReturnDialog to OK; the move itself is left to the caller.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Imports System.Drawing

Namespace FreePhotomasterPro.NET
''' <summary>
''' アルバム一覧（frmAlbumThumbnail）で選んだページ・写真を別のグループのタブへドロップしたときの
''' 確認。移動先は frmAlbumThumbnail.emDragOverTabIndex、範囲は DragDropMinPicPageNum～
''' DragDropMaxPicPageNum。移動先グループの先頭・最後尾の選択を m_PageMoveInfo.PageMoveWhere に、
''' 結果を m_ReturnDialog（OK / Cancel）に返す。
''' </summary>
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmGroupMoveDragDropInfo
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Frame1 As System.Windows.Forms.GroupBox
    Friend WithEvents OptForward As System.Windows.Forms.RadioButton
    Friend WithEvents OptBackward As System.Windows.Forms.RadioButton
    Public WithEvents btnOK As System.Windows.Forms.Button
    Public WithEvents btnCancel As System.Windows.Forms.Button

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
        Me.Label1.Location = New System.Drawing.Point(16, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(300, 36)
        '
        'Frame1
        '
        Me.Frame1.Controls.Add(Me.OptForward)
        Me.Frame1.Controls.Add(Me.OptBackward)
        Me.Frame1.Location = New System.Drawing.Point(16, 52)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(300, 70)
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "移動先"
        '
        'OptForward
        '
        Me.OptForward.AutoSize = True
        Me.OptForward.Location = New System.Drawing.Point(16, 20)
        Me.OptForward.Name = "OptForward"
        Me.OptForward.TabIndex = 0
        Me.OptForward.Text = "グループの前方（先頭ページ）へ移動する"
        '
        'OptBackward
        '
        Me.OptBackward.AutoSize = True
        Me.OptBackward.Checked = True
        Me.OptBackward.Location = New System.Drawing.Point(16, 42)
        Me.OptBackward.Name = "OptBackward"
        Me.OptBackward.TabIndex = 1
        Me.OptBackward.TabStop = True
        Me.OptBackward.Text = "グループの後方（最終ページの後）へ移動する"
        '
        'btnOK
        '
        Me.btnOK.BackColor = System.Drawing.Color.White
        Me.btnOK.Location = New System.Drawing.Point(170, 134)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(70, 30)
        Me.btnOK.TabIndex = 2
        Me.btnOK.Text = "   OK"
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.Color.White
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(246, 134)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(70, 30)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "   Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'frmGroupMoveDragDropInfo
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(332, 176)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmGroupMoveDragDropInfo"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "他のグループへの移動"
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Private Sub frmGroupMoveDragDropInfo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim strRange As String
        With frmAlbumThumbnail
            ' A one-item range prints a single number: 3 to 3 gives "3", while 2 to 5 gives "2～5".
            If .DragDropMinPicPageNum = .DragDropMaxPicPageNum Then
                strRange = .DragDropMinPicPageNum.ToString
            Else
                strRange = .DragDropMinPicPageNum.ToString & "～" & .DragDropMaxPicPageNum.ToString
            End If
            ' Label1 has a fixed 300 × 36 size and no AutoSize, so a long group name wraps onto a
            ' second line instead of widening the form.
            Label1.Text = "選択した " & strRange & " を、グループ「" & _
                          cAlbumMultiShow.GetAlbumGroupName(.emDragOverTabIndex) & "」へ移動します。"
        End With
        ' The previous choice is restored; any value other than MM_MoveForward selects the back
        ' option.
        If cPublicVar.m_PageMoveInfo.PageMoveWhere = cPublicVar.EnumPageMoveWhere.MM_MoveForward Then
            OptForward.Checked = True
        Else
            OptBackward.Checked = True
        End If
        ' Preset to Cancel so that closing the window without OK reports Cancel.
        cDrawPicture.m_ReturnDialog = DialogResult.Cancel
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' PageMoveWhere is written only on OK, so Cancel keeps the earlier choice.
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

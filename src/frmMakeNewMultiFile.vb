' Asks whether a new album replaces only the shown group or all groups. Load resets the shared
' result to Cancel and preselects the option stored by the last OK, overriding the designer
' default. Only btnOK_Click writes the choice and OK, so cancelling or closing the window leaves
' cPublicVar.m_GroupTarget as it was.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
''' <summary>
''' アルバムの新規作成（写真のあるグループが他にもあるとき）。表示中のグループだけを新しくするか、すべての
''' グループを新しくするかを cPublicVar.m_GroupTarget に残し、結果を cDrawPicture.m_ReturnDialog に残す。
''' </summary>
Public Class frmMakeNewMultiFile
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents OptSelectGroup As System.Windows.Forms.RadioButton
    Friend WithEvents OptAllGroup As System.Windows.Forms.RadioButton
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.OptSelectGroup = New System.Windows.Forms.RadioButton()
        Me.OptAllGroup = New System.Windows.Forms.RadioButton()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblMessage
        '
        Me.lblMessage.Location = New System.Drawing.Point(16, 14)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(360, 36)
        Me.lblMessage.Text = "アルバムを新規作成します。新しくする範囲を選んでください。" & vbCrLf & "（保存していない内容は消えます。）"
        '
        'OptSelectGroup
        '
        Me.OptSelectGroup.Checked = True
        Me.OptSelectGroup.Location = New System.Drawing.Point(26, 56)
        Me.OptSelectGroup.Name = "OptSelectGroup"
        Me.OptSelectGroup.Size = New System.Drawing.Size(350, 20)
        Me.OptSelectGroup.Text = "表示中のグループだけを新規にする"
        '
        'OptAllGroup
        '
        Me.OptAllGroup.Location = New System.Drawing.Point(26, 80)
        Me.OptAllGroup.Name = "OptAllGroup"
        Me.OptAllGroup.Size = New System.Drawing.Size(350, 20)
        Me.OptAllGroup.Text = "すべてのグループを新規にする（新しいアルバム）"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(206, 112)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(82, 26)
        Me.btnOK.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(294, 112)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(82, 26)
        Me.btnCancel.Text = "キャンセル"
        '
        'frmMakeNewMultiFile
        '
        Me.AcceptButton = Me.btnOK
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(392, 150)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.OptSelectGroup)
        Me.Controls.Add(Me.OptAllGroup)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMakeNewMultiFile"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "新規作成"
        Me.ResumeLayout(False)
    End Sub

    Private Sub frmMakeNewMultiFile_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel
        ' Any stored value other than MM_SelectGroup selects the all-groups option.
        If cPublicVar.m_GroupTarget = cPublicVar.EnumGroupTarget.MM_SelectGroup Then
            OptSelectGroup.Checked = True
        Else
            OptAllGroup.Checked = True
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If OptSelectGroup.Checked Then
            cPublicVar.m_GroupTarget = cPublicVar.EnumGroupTarget.MM_SelectGroup
        Else
            cPublicVar.m_GroupTarget = cPublicVar.EnumGroupTarget.MM_AllGroup
        End If
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
End Namespace

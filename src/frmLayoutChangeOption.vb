' Lets the user choose which pages a layout change covers, with one radio button per
' EnumLayoutChangeKind value. Load presets the result to Cancel and checks the button for the
' current cPublicVar.m_LayoutChangeKind, so the previous choice is offered again. OK maps the
' checked button back into that field and sets the result to OK. Cancel and any other close leave
' m_LayoutChangeKind as it was.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
''' <summary>
''' レイアウト変更の対象（選択中の写真・ページ・ページ以降など）を選ぶ。cPublicVar.m_LayoutChangeKind と
''' cDrawPicture.m_ReturnDialog に残し、呼び出し側（Thumbnail.PictureMenus.vb）が変更する。
''' </summary>
Public Class frmLayoutChangeOption
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents OptSelectedOnePic As System.Windows.Forms.RadioButton
    Friend WithEvents OptSelectedOnePage As System.Windows.Forms.RadioButton
    Friend WithEvents OptSelectedMultiPage As System.Windows.Forms.RadioButton
    Friend WithEvents OptAllPicBeforeSelectedPic As System.Windows.Forms.RadioButton
    Friend WithEvents OptAllPicAfterSelectedPic As System.Windows.Forms.RadioButton
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.OptSelectedOnePic = New System.Windows.Forms.RadioButton()
        Me.OptSelectedOnePage = New System.Windows.Forms.RadioButton()
        Me.OptSelectedMultiPage = New System.Windows.Forms.RadioButton()
        Me.OptAllPicBeforeSelectedPic = New System.Windows.Forms.RadioButton()
        Me.OptAllPicAfterSelectedPic = New System.Windows.Forms.RadioButton()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblMessage
        '
        Me.lblMessage.Location = New System.Drawing.Point(14, 12)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(370, 18)
        Me.lblMessage.Text = "レイアウトを変更する範囲を選んでください。"
        '
        'OptSelectedOnePic
        '
        Me.OptSelectedOnePic.Location = New System.Drawing.Point(24, 36)
        Me.OptSelectedOnePic.Name = "OptSelectedOnePic"
        Me.OptSelectedOnePic.Size = New System.Drawing.Size(360, 20)
        Me.OptSelectedOnePic.Text = "選択中の写真のページ"
        '
        'OptSelectedOnePage
        '
        Me.OptSelectedOnePage.Location = New System.Drawing.Point(24, 60)
        Me.OptSelectedOnePage.Name = "OptSelectedOnePage"
        Me.OptSelectedOnePage.Size = New System.Drawing.Size(360, 20)
        Me.OptSelectedOnePage.Text = "選択中のページ"
        '
        'OptSelectedMultiPage
        '
        Me.OptSelectedMultiPage.Location = New System.Drawing.Point(24, 84)
        Me.OptSelectedMultiPage.Name = "OptSelectedMultiPage"
        Me.OptSelectedMultiPage.Size = New System.Drawing.Size(360, 20)
        Me.OptSelectedMultiPage.Text = "選択中の複数のページ"
        '
        'OptAllPicBeforeSelectedPic
        '
        Me.OptAllPicBeforeSelectedPic.Location = New System.Drawing.Point(24, 108)
        Me.OptAllPicBeforeSelectedPic.Name = "OptAllPicBeforeSelectedPic"
        Me.OptAllPicBeforeSelectedPic.Size = New System.Drawing.Size(360, 20)
        Me.OptAllPicBeforeSelectedPic.Text = "選択中の写真より前のすべてのページ"
        '
        'OptAllPicAfterSelectedPic
        '
        Me.OptAllPicAfterSelectedPic.Location = New System.Drawing.Point(24, 132)
        Me.OptAllPicAfterSelectedPic.Name = "OptAllPicAfterSelectedPic"
        Me.OptAllPicAfterSelectedPic.Size = New System.Drawing.Size(360, 20)
        Me.OptAllPicAfterSelectedPic.Text = "選択中の写真以降のすべてのページ"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(214, 164)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(82, 26)
        Me.btnOK.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(302, 164)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(82, 26)
        Me.btnCancel.Text = "キャンセル"
        '
        'frmLayoutChangeOption
        '
        Me.AcceptButton = Me.btnOK
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(398, 202)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.OptSelectedOnePic)
        Me.Controls.Add(Me.OptSelectedOnePage)
        Me.Controls.Add(Me.OptSelectedMultiPage)
        Me.Controls.Add(Me.OptAllPicBeforeSelectedPic)
        Me.Controls.Add(Me.OptAllPicAfterSelectedPic)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmLayoutChangeOption"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "レイアウトの変更"
        Me.ResumeLayout(False)
    End Sub

    Private Sub frmLayoutChangeOption_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel
        ' Any value not listed, including MM_SelectedOnePic itself or an unset default, checks the
        ' first option, so exactly one button starts checked.
        Select Case cPublicVar.m_LayoutChangeKind
            Case cPublicVar.EnumLayoutChangeKind.MM_SelectedOnePage : OptSelectedOnePage.Checked = True
            Case cPublicVar.EnumLayoutChangeKind.MM_SelectedMultiPage : OptSelectedMultiPage.Checked = True
            Case cPublicVar.EnumLayoutChangeKind.MM_AllPicBeforeSelectedPic : OptAllPicBeforeSelectedPic.Checked = True
            Case cPublicVar.EnumLayoutChangeKind.MM_AllPicAfterSelectedPic : OptAllPicAfterSelectedPic.Checked = True
            Case Else : OptSelectedOnePic.Checked = True
        End Select
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Mirrors the Select Case in Load. The first option is the fallback when none of the other
        ' four is checked, so a kind is always written on OK.
        If OptSelectedOnePage.Checked Then
            cPublicVar.m_LayoutChangeKind = cPublicVar.EnumLayoutChangeKind.MM_SelectedOnePage
        ElseIf OptSelectedMultiPage.Checked Then
            cPublicVar.m_LayoutChangeKind = cPublicVar.EnumLayoutChangeKind.MM_SelectedMultiPage
        ElseIf OptAllPicBeforeSelectedPic.Checked Then
            cPublicVar.m_LayoutChangeKind = cPublicVar.EnumLayoutChangeKind.MM_AllPicBeforeSelectedPic
        ElseIf OptAllPicAfterSelectedPic.Checked Then
            cPublicVar.m_LayoutChangeKind = cPublicVar.EnumLayoutChangeKind.MM_AllPicAfterSelectedPic
        Else
            cPublicVar.m_LayoutChangeKind = cPublicVar.EnumLayoutChangeKind.MM_SelectedOnePic
        End If
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Only the result is changed here; the chosen kind keeps its earlier value.
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
End Namespace

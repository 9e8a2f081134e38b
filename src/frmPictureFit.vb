' Dialog that chooses how a photo is fitted to its frame and which photos are affected. The
' constructor builds the controls in code. Each time the form becomes visible, it reads the shared
' cPublicVar.m_HowPicToFit and m_WhatPicToFit values into the radio buttons. Those values are
' written back only on OK. The answer goes in cDrawPicture.m_ReturnDialog, which is preset to
' Cancel on every showing, so any close other than OK reads as Cancel.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
''' <summary>
''' 画像を写真枠一杯に拡大: 枠と縦横比の違う写真を、はみ出す部分を切り取って合わせるか
''' （MM_SideCut）、縦横比を変えて引き伸ばすか（MM_Stretch）を m_HowPicToFit に、アルバムから開いた
''' ときは対象（この写真・アルバムの全写真）を m_WhatPicToFit に入れる。結果は
''' cDrawPicture.m_ReturnDialog（OK/Cancel）。
''' </summary>
Friend Class frmPictureFit
    Inherits System.Windows.Forms.Form

    Private optSideCut As RadioButton
    Private optStretch As RadioButton
    Private grpTarget As GroupBox
    Private optThisPic As RadioButton
    Private optAllPic As RadioButton
    Private WithEvents btnOK As Button
    Private WithEvents btnCancel As Button

    Public Sub New()
        Me.Text = "画像を写真枠一杯に拡大"
        Dim grpHow As New GroupBox() : grpHow.Text = "合わせ方" : grpHow.SetBounds(12, 10, 330, 76)
        optSideCut = New RadioButton() : optSideCut.Text = "はみ出す部分を切り取る（縦横比はそのまま）" : optSideCut.SetBounds(12, 20, 310, 22)
        optStretch = New RadioButton() : optStretch.Text = "縦横比を変えて枠一杯に引き伸ばす" : optStretch.SetBounds(12, 46, 310, 22)
        grpHow.Controls.AddRange(New Control() {optSideCut, optStretch})
        grpTarget = New GroupBox() : grpTarget.Text = "対象" : grpTarget.SetBounds(12, 92, 330, 76)
        optThisPic = New RadioButton() : optThisPic.Text = "選択した写真" : optThisPic.SetBounds(12, 20, 300, 22)
        optAllPic = New RadioButton() : optAllPic.Text = "アルバムの全写真" : optAllPic.SetBounds(12, 46, 300, 22)
        grpTarget.Controls.AddRange(New Control() {optThisPic, optAllPic})
        btnOK = New Button() : btnOK.Text = "OK" : btnOK.SetBounds(176, 178, 80, 26)
        btnCancel = New Button() : btnCancel.Text = "キャンセル" : btnCancel.SetBounds(262, 178, 80, 26)
        Me.Controls.AddRange(New Control() {grpHow, grpTarget, btnOK, btnCancel})
        Me.AcceptButton = btnOK
        Me.CancelButton = btnCancel
        Me.ClientSize = New Size(354, 216)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.CenterParent
    End Sub

    Private Sub frm_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.VisibleChanged
        ' VisibleChanged also fires when the form is hidden by Close. Without this guard, the OK
        ' that btnOK_Click has just written would be overwritten with Cancel.
        If Not Me.Visible Then Exit Sub
        cDrawPicture.m_ReturnDialog = DialogResult.Cancel
        ' Any stored value other than MM_SideCut, including an unset one, shows as the stretch
        ' option.
        optSideCut.Checked = (cPublicVar.m_HowPicToFit = cPublicVar.EnumHowPicToFit.MM_SideCut)
        optStretch.Checked = Not optSideCut.Checked
        ' 写真の編集画面からは、その写真だけ
        grpTarget.Visible = Not (TypeOf Me.Owner Is CommentInfo)
        ' The target buttons are filled even when their group is hidden, but btnOK_Click ignores
        ' them in that case.
        optAllPic.Checked = (cPublicVar.m_WhatPicToFit = cPublicVar.EnumWhatPicToFit.MM_AllAlbumPic)
        optThisPic.Checked = Not optAllPic.Checked
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        cPublicVar.m_HowPicToFit = If(optSideCut.Checked, cPublicVar.EnumHowPicToFit.MM_SideCut, cPublicVar.EnumHowPicToFit.MM_Stretch)
        ' When the group is hidden, the target is forced to MM_ThisPic, so an MM_AllAlbumPic left
        ' from an earlier album-side run is not reused.
        If grpTarget.Visible Then
            cPublicVar.m_WhatPicToFit = If(optAllPic.Checked, cPublicVar.EnumWhatPicToFit.MM_AllAlbumPic, cPublicVar.EnumWhatPicToFit.MM_ThisPic)
        Else
            cPublicVar.m_WhatPicToFit = cPublicVar.EnumWhatPicToFit.MM_ThisPic
        End If
        ' This is written before Close, so the hide that follows finds it already set, and the
        ' guard in frm_VisibleChanged keeps it.
        cDrawPicture.m_ReturnDialog = DialogResult.OK
        Call cAlbum1.DoOpacity(Me)
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        ' This writes Cancel again, although showing the form already preset it; the Escape key
        ' reaches this same handler through CancelButton.
        cDrawPicture.m_ReturnDialog = DialogResult.Cancel
        Me.Close()
    End Sub

End Class
End Namespace

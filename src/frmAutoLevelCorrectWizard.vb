' Starts the automatic level correction. When shown, it seeds its options from mAutoLevel, and on
' 解析開始 it writes the chosen method and target back. The picture source in
' m_AutoLevelCorrectTargetPic decides whether the target group appears, how its options are
' worded, and whether 選択した写真 can be chosen. The condition button opens a separate condition dialog
' in between. The outcome goes through cDrawPicture.m_ReturnDialog, which starts as Cancel and
' becomes OK only in btnStart_Click.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
''' <summary>
''' おまかせ自動レベル補正の始め: 補正の方法（簡易補正＝条件A、標準補正＝条件B）と、アルバム・
''' サムネイル欄のときは対象の写真（選択した写真・このグループ/フォルダ・全グループ）を選ぶ。
''' 「解析開始」で m_LevelCorrectConditionAB, m_LevelCorrectCondition, m_TargetPicForAutoLevelCorrect
''' に入れて OK、「キャンセル」で Cancel（cDrawPicture.m_ReturnDialog）。
''' </summary>
Friend Class frmAutoLevelCorrectWizard
    Inherits System.Windows.Forms.Form

    Private optA As RadioButton
    Private optB As RadioButton
    Private grpTarget As GroupBox
    Private optSelected As RadioButton
    Private optThisGroup As RadioButton
    Private optAllGroup As RadioButton
    Private WithEvents btnCondition As Button
    Private WithEvents btnStart As Button
    Private WithEvents btnCancel As Button

    Public Sub New()
        Me.Text = "おまかせ自動レベル補正"
        Dim grpKind As New GroupBox() : grpKind.Text = "補正の方法" : grpKind.SetBounds(12, 10, 360, 76)
        optA = New RadioButton() : optA.Text = "簡易補正（黒潰れ・白とびの目立つ写真だけを補正）" : optA.SetBounds(12, 20, 340, 22)
        optB = New RadioButton() : optB.Text = "標準補正（明るさの範囲が狭い写真も補正）" : optB.SetBounds(12, 46, 340, 22)
        grpKind.Controls.AddRange(New Control() {optA, optB})
        grpTarget = New GroupBox() : grpTarget.Text = "補正の対象" : grpTarget.SetBounds(12, 92, 360, 100)
        optSelected = New RadioButton() : optSelected.Text = "選択した写真" : optSelected.SetBounds(12, 20, 300, 22)
        optThisGroup = New RadioButton() : optThisGroup.Text = "このグループの全写真" : optThisGroup.SetBounds(12, 46, 300, 22)
        optAllGroup = New RadioButton() : optAllGroup.Text = "全グループの写真" : optAllGroup.SetBounds(12, 72, 300, 22)
        grpTarget.Controls.AddRange(New Control() {optSelected, optThisGroup, optAllGroup})
        btnCondition = New Button() : btnCondition.Text = "解析条件..." : btnCondition.SetBounds(12, 204, 100, 26)
        btnStart = New Button() : btnStart.Text = "解析開始" : btnStart.SetBounds(206, 204, 80, 26)
        btnCancel = New Button() : btnCancel.Text = "キャンセル" : btnCancel.SetBounds(292, 204, 80, 26)
        Me.Controls.AddRange(New Control() {grpKind, grpTarget, btnCondition, btnStart, btnCancel})
        Me.AcceptButton = btnStart
        Me.CancelButton = btnCancel
        Me.ClientSize = New Size(384, 242)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.CenterParent
    End Sub

    Private Sub frm_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.VisibleChanged
        If Not Me.Visible Then Exit Sub
        cDrawPicture.m_ReturnDialog = DialogResult.Cancel
        ' optA is checked only for MM_A, and every other value selects optB, so exactly one method
        ' is always chosen.
        optA.Checked = (mAutoLevel.m_LevelCorrectConditionAB = mAutoLevel.EnumLevelCorrectConditionAB.MM_A)
        optB.Checked = Not optA.Checked

        Select Case mAutoLevel.m_AutoLevelCorrectTargetPic
            Case cPublicVar.PicFromWhere.mm_Album
                grpTarget.Visible = True
                optThisGroup.Text = "このグループの全写真"
                optAllGroup.Visible = True
                ' For an album, 選択した写真 is enabled only when GetUbound of the selection array
                ' returns 0 or more, meaning at least one picture is selected.
                optSelected.Enabled = cDrawPicture.GetUbound(cAlbumMultiPicCopyCut.m_SelectedPicNumArray, 0) >= 0
            Case cPublicVar.PicFromWhere.mm_Thumbnail
                grpTarget.Visible = True
                optThisGroup.Text = "このフォルダの全写真"
                ' A thumbnail source has a single folder, so the all-groups option is hidden and
                ' the group option is reworded for a folder.
                optAllGroup.Visible = False
                optSelected.Enabled = cPublicVar.m_SelectedTotalNum > 0
            Case Else
                ' 編集画面の写真一枚
                grpTarget.Visible = False
        End Select
        ' This runs for every source. Selected pictures become the default target when they exist,
        ' and otherwise the whole group or folder does. When the target group is hidden, this
        ' choice does not matter, because btnStart_Click tests visibility first.
        If optSelected.Enabled Then
            optSelected.Checked = True
        Else
            optThisGroup.Checked = True
        End If
    End Sub

    Private Sub btnCondition_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCondition.Click
        ' Whatever the condition dialog leaves in the shared field is discarded here, so this
        ' dialog still reports Cancel unless 解析開始 is pressed.
        frmAutoLevelCorrectCondition.ShowDialog(Me)
        cDrawPicture.m_ReturnDialog = DialogResult.Cancel
    End Sub

    Private Sub btnStart_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnStart.Click
        ' The method choice also copies condition set A or B into m_LevelCorrectCondition, so the
        ' active condition follows the method.
        If optA.Checked Then
            mAutoLevel.m_LevelCorrectConditionAB = mAutoLevel.EnumLevelCorrectConditionAB.MM_A
            mAutoLevel.m_LevelCorrectCondition = mAutoLevel.m_LevelCorrectConditionA
        Else
            mAutoLevel.m_LevelCorrectConditionAB = mAutoLevel.EnumLevelCorrectConditionAB.MM_B
            mAutoLevel.m_LevelCorrectCondition = mAutoLevel.m_LevelCorrectConditionB
        End If
        ' Visible is tested with Checked because hidden options keep their Checked state from
        ' earlier shows. Visible is False when the option or its group is hidden, so with no
        ' target group shown the result falls through to MM_SelectedPic.
        If optAllGroup.Visible AndAlso optAllGroup.Checked Then
            mAutoLevel.m_TargetPicForAutoLevelCorrect = mAutoLevel.EnumTargetPic.MM_AllGroupPic
        ElseIf grpTarget.Visible AndAlso optThisGroup.Checked Then
            mAutoLevel.m_TargetPicForAutoLevelCorrect = mAutoLevel.EnumTargetPic.MM_ThisGroupPic
        Else
            mAutoLevel.m_TargetPicForAutoLevelCorrect = mAutoLevel.EnumTargetPic.MM_SelectedPic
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

' Validates the panorama dialog's inputs and saves the merged image as a JPEG, and keeps the
' dialog's option controls in step with each other. The save button runs its checks in a fixed
' order: unlock state, file name, optional folder name, target folder, then VarSetting. Only after
' all of them pass does it build the path, ask before overwriting, call PanoramaSave and refresh
' the thumbnail view. The toolbar buttons all go to ToolStrip1ButtonClick. The option and combo
' handlers do nothing until FlagFormShown is set.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
Partial Public Class frmPanoramaSave
	Inherits System.Windows.Forms.Form

    Private Enum EnumTrimKind
        MM_TrimNone = 0
        MM_TrimLeft = 1
        MM_TrimRight = 2
        MM_TrimTop = 3
        MM_TrimBottom = 4
    End Enum
    Private Structure IDOKEIDO
        Dim KEIDORef As String
        Dim KEIDODeg As Integer
        Dim KEIDOMin As Integer
        Dim KEIDOSec As Single
        Dim IDORef As String
        Dim IDODeg As Integer
        Dim IDOMin As Integer
        Dim IDOSec As Single
        Dim ImageDirectionRef As String
        Dim AltitudeRef As String
        Dim Altitude As Single
    End Structure

    ''' <summary>
    ''' Each check exits before anything is written, so the order sets which message the user sees
    ''' first. VarSetting runs last, so it only ever sees input that has already passed the cheaper
    ''' checks.
    ''' </summary>
    Private Sub btnThisFolderSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnThisFolderSave.Click

        Dim strMsg As String
        Dim StringInvalidInputFileName As String

        strMsg = "体験版では合成写真の保存はできません。"
        StringInvalidInputFileName = String.Empty
        ' m_FlagPassWord stays False when the user picks trial mode in frmPassword, and saving is
        ' then refused outright.
        If m_FlagPassWord = False Then
            MessageBox.Show(strMsg, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        If Me.txtFileName.Text = String.Empty Then
            MessageBox.Show("保存ファイル名が設定されていません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        ' The second argument is shown in the message below, so IsFileNameValid is relied on to
        ' fill it with the rejected text.
        If IsFileNameValid(Me.txtFileName.Text, StringInvalidInputFileName) = False Then
            strMsg = "ファイル名に使用できない文字""" & StringInvalidInputFileName & """が含まれています。再度設定し直してください。"
            ' The text is selected and focused before the message box appears, so once it closes
            ' the user can retype over the bad name at once.
            txtFileName.SelectAll()
            txtFileName.Select()

            MessageBox.Show(strMsg, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        ' The folder name is only checked when originals are copied, which matches txtFolderName
        ' being enabled only in that case.
        If CheckCopyOrgPics.Checked Then
            If CheckFolderName() = False Then
                Exit Sub
            End If
        End If
        If My.Computer.FileSystem.DirectoryExists(mstrPath) = False Then
            MessageBox.Show("現在の選択フォルダには保存できません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        If VarSetting() = False Then
            Exit Sub
        End If


        Dim TmpstrFileName As String
        TmpstrFileName = txtFileName.Text
        Dim SavePath As String
        ' mstrPath is joined to the name with no separator, so it must already end in one. For
        ' example, "C:\Pics\" and "pano" give "C:\Pics\pano.jpg".
        SavePath = mstrPath & TmpstrFileName & ".jpg"

        If My.Computer.FileSystem.FileExists(SavePath) = True Then
            strMsg = "ファイル""" & SavePath & """は既に存在します。" & vbCrLf & "上書き保存しますか？"
            Dim ret As DialogResult
            ret = MessageBox.Show(strMsg, "フリー版フォトマスターII Pro", MessageBoxButtons.YesNo, MessageBoxIcon.Asterisk)
            If ret = DialogResult.No Then Exit Sub
            ' DoEvents lets the form repaint after the confirmation box closes and before the long
            ' save starts.
            System.Windows.Forms.Application.DoEvents()
        End If

        Me.Cursor = Cursors.WaitCursor

        ' HideWaitingMessage is called on both the failure path and the success path, and the
        ' cursor is reset on both as well.
        If Not PanoramaSave(SavePath) Then
            Me.Cursor = Cursors.Default
            HideWaitingMessage()
            Exit Sub
        End If

        Me.Cursor = Cursors.Default

        ' The thumbnail list is refreshed first, then ThumbnailRefreshFromMakePanorama gets only
        ' the bare file name with ".jpg".
        Thumbnail.btnRefresh1.PerformClick()

        Thumbnail.ThumbnailRefreshFromMakePanorama(TmpstrFileName & ".jpg")
        ' This flag tells frmMakePanorama that the merged image has been saved.
        frmMakePanorama.emFlagPanoramaSaveDone = True

        HideWaitingMessage()
        MessageBox.Show("保存しました。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
    End Sub

    Private Sub 明るさコントラストガンマ補正ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 明るさコントラストガンマ補正ToolStripButton1.Click
        ' The five toolbar handlers all pass the clicked button's caption. ToolStrip1ButtonClick
        ' therefore tells the actions apart by that Text, so changing a caption changes which
        ' action runs.
        ToolStrip1ButtonClick(CType(sender, ToolStripButton).Text)
    End Sub

    Private Sub レベル補正ヒストグラムToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles レベル補正ヒストグラムToolStripButton1.Click
        ToolStrip1ButtonClick(CType(sender, ToolStripButton).Text)
    End Sub

    Private Sub 自動レベル補正ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 自動レベル補正ToolStripButton1.Click
        ToolStrip1ButtonClick(CType(sender, ToolStripButton).Text)
    End Sub

    Private Sub 自動コントラスト補正ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 自動コントラスト補正ToolStripButton1.Click
        ToolStrip1ButtonClick(CType(sender, ToolStripButton).Text)
    End Sub

    Private Sub 黒つぶれ暗部補正ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 黒つぶれ暗部補正ToolStripButton1.Click
        ToolStrip1ButtonClick(CType(sender, ToolStripButton).Text)
    End Sub

    Private Sub Frame2_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Frame2.Paint
        GroupBoxDraw3DStyle(Frame2, e.Graphics)
    End Sub

    ''' <summary>
    ''' Typed slashes and backslashes are dropped so the folder name stays a single path segment.
    ''' Only key presses are filtered here.
    ''' </summary>
    Private Sub txtFolderName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtFolderName.KeyPress
        Select Case e.KeyChar
            Case CChar("/"), CChar("\")
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' The folder name box can only be edited while copying the originals is checked.
    ''' </summary>
    Private Sub CheckCopyOrgPics_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckCopyOrgPics.CheckedChanged
        If CType(sender, CheckBox).Checked Then
            txtFolderName.Enabled = True
        Else
            txtFolderName.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Enter is swallowed so it inserts nothing. Backspace, digits and '.' pass, and every other
    ''' key is dropped.
    ''' </summary>
    Private Sub txtSaveFileSize0_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSaveFileSize0.KeyPress
        Select Case e.KeyChar
            Case ControlChars.Cr
                e.Handled = True
                Exit Sub
            Case ControlChars.Back
            Case CChar("0") To CChar("9")
            Case "."c
            Case Else
                e.Handled = True
                Exit Sub
        End Select

    End Sub

    ''' <summary>
    ''' While FlagFormShown is False the form is still setting its initial state, so changes to the
    ''' option buttons are ignored.
    ''' </summary>
    Private Sub OptFileSize00_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptFileSize00.CheckedChanged
        If FlagFormShown = False Then Exit Sub
        ControlEnabledChange()
    End Sub

    Private Sub OptFileSize01_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptFileSize01.CheckedChanged
        If FlagFormShown = False Then Exit Sub
        ControlEnabledChange()
    End Sub

    Private Sub OptFileSize02_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptFileSize02.CheckedChanged
        If FlagFormShown = False Then Exit Sub
        ControlEnabledChange()
        ' After the controls are enabled, focus goes to the size box with its text selected, so a
        ' value can be typed in straight away.
        Me.txtSaveFileSize0.SelectAll()
        Me.txtSaveFileSize0.Select()
    End Sub

    ''' <summary>
    ''' Focus moves to btnClose after a selection, so the arrow keys or wheel cannot change the
    ''' quality again by accident.
    ''' </summary>
    Private Sub ComboSaveQuality0_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboSaveQuality0.SelectedIndexChanged
        If FlagFormShown = False Then Exit Sub
        btnClose.Select()
    End Sub

End Class
End Namespace

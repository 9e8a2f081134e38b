' Lets the user pick a target and a photo kind, then counts the matching photos before the caller
' may continue. Load resets the shared result to Cancel, decides from
' cPublicVar.m_Flag_Thumb_Or_Album whether it serves the album or the thumbnail pane, and relabels
' the two target options to suit. btnOK_Click maps those options through the same decision to one
' of four EnumBootGPSTarget values. It writes the choices and counts into mGPSThumbNail, the
' fields that frmMakeBootGPSThumbNail's Load reads, only after the count passes its checks. A
' rejected attempt keeps the earlier values and the Cancel result and leaves the dialog open for
' another try.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
''' <summary>
''' 撮影位置図の自動作成：地図ソフトに渡す写真（サムネイル欄のすべて／選択中、アルバムの表示中のグループ／
''' すべてのグループ）と種類（GPS 情報のある写真だけ／すべて）を選ぶ。OK で写真を数え
''' （mGPSThumbNail.GetBootTotalGPSPicNum、ProgressBar1 に進み具合）、選択を mGPSThumbNail の m_Boot* と
''' m_TotalBoot*PicNum に残す。結果は cDrawPicture.m_ReturnDialog。
''' </summary>
Public Class frmMakeGPSThumbNail
    Inherits System.Windows.Forms.Form

    Friend WithEvents GroupTarget As System.Windows.Forms.GroupBox
    Friend WithEvents OptTarget1 As System.Windows.Forms.RadioButton
    Friend WithEvents OptTarget2 As System.Windows.Forms.RadioButton
    Friend WithEvents GroupKind As System.Windows.Forms.GroupBox
    Friend WithEvents OptOnlyGPSPic As System.Windows.Forms.RadioButton
    Friend WithEvents OptAllPic As System.Windows.Forms.RadioButton
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents lblCount As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    ''' <summary>
    ''' Set once in Load and read again in btnOK_Click, so the meaning of OptTarget1 and OptTarget2
    ''' stays fixed for the life of the form even if the shared source flag changes meanwhile.
    ''' </summary>
    Private FlagAlbum As Boolean

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.GroupTarget = New System.Windows.Forms.GroupBox()
        Me.OptTarget1 = New System.Windows.Forms.RadioButton()
        Me.OptTarget2 = New System.Windows.Forms.RadioButton()
        Me.GroupKind = New System.Windows.Forms.GroupBox()
        Me.OptOnlyGPSPic = New System.Windows.Forms.RadioButton()
        Me.OptAllPic = New System.Windows.Forms.RadioButton()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.lblCount = New System.Windows.Forms.Label()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.GroupTarget.SuspendLayout()
        Me.GroupKind.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupTarget
        '
        Me.GroupTarget.Controls.Add(Me.OptTarget1)
        Me.GroupTarget.Controls.Add(Me.OptTarget2)
        Me.GroupTarget.Location = New System.Drawing.Point(14, 10)
        Me.GroupTarget.Name = "GroupTarget"
        Me.GroupTarget.Size = New System.Drawing.Size(356, 72)
        Me.GroupTarget.Text = "対象"
        '
        'OptTarget1
        '
        Me.OptTarget1.Location = New System.Drawing.Point(14, 20)
        Me.OptTarget1.Name = "OptTarget1"
        Me.OptTarget1.Size = New System.Drawing.Size(330, 20)
        '
        'OptTarget2
        '
        Me.OptTarget2.Location = New System.Drawing.Point(14, 44)
        Me.OptTarget2.Name = "OptTarget2"
        Me.OptTarget2.Size = New System.Drawing.Size(330, 20)
        '
        'GroupKind
        '
        Me.GroupKind.Controls.Add(Me.OptOnlyGPSPic)
        Me.GroupKind.Controls.Add(Me.OptAllPic)
        Me.GroupKind.Location = New System.Drawing.Point(14, 88)
        Me.GroupKind.Name = "GroupKind"
        Me.GroupKind.Size = New System.Drawing.Size(356, 72)
        Me.GroupKind.Text = "地図に渡す写真"
        '
        'OptOnlyGPSPic
        '
        Me.OptOnlyGPSPic.Checked = True
        Me.OptOnlyGPSPic.Location = New System.Drawing.Point(14, 20)
        Me.OptOnlyGPSPic.Name = "OptOnlyGPSPic"
        Me.OptOnlyGPSPic.Size = New System.Drawing.Size(330, 20)
        Me.OptOnlyGPSPic.Text = "GPS情報のある写真だけ"
        '
        'OptAllPic
        '
        Me.OptAllPic.Location = New System.Drawing.Point(14, 44)
        Me.OptAllPic.Name = "OptAllPic"
        Me.OptAllPic.Size = New System.Drawing.Size(330, 20)
        Me.OptAllPic.Text = "すべての写真"
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(14, 170)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(356, 16)
        '
        'lblCount
        '
        Me.lblCount.Location = New System.Drawing.Point(14, 192)
        Me.lblCount.Name = "lblCount"
        Me.lblCount.Size = New System.Drawing.Size(356, 18)
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(200, 216)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(82, 26)
        Me.btnOK.Text = "次へ"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(288, 216)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(82, 26)
        Me.btnCancel.Text = "キャンセル"
        '
        'frmMakeGPSThumbNail
        '
        Me.AcceptButton = Me.btnOK
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(384, 254)
        Me.Controls.Add(Me.GroupTarget)
        Me.Controls.Add(Me.GroupKind)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.lblCount)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMakeGPSThumbNail"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "撮影位置図の自動作成"
        Me.GroupTarget.ResumeLayout(False)
        Me.GroupKind.ResumeLayout(False)
        Me.ResumeLayout(False)
    End Sub

    Private Sub frmMakeGPSThumbNail_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel
        FlagAlbum = (cPublicVar.m_Flag_Thumb_Or_Album = cPublicVar.PicFromWhere.mm_Album)
        If FlagAlbum Then
            Me.Text = "アルバムの撮影位置図の自動作成"
            OptTarget1.Text = "表示中のグループ（" & cAlbumMultiShow.GetAlbumGroupName(cAlbumMultiShow.m_AlbumTabIndex) & "）の写真"
            OptTarget2.Text = "すべてのグループの写真"
            OptTarget1.Enabled = True
            OptTarget1.Checked = True
        Else
            Me.Text = "撮影位置図の自動作成"
            OptTarget1.Text = "サムネイル欄で選択している写真"
            OptTarget2.Text = "サムネイル欄のすべての写真（" & Thumbnail.intFileKen.ToString() & "枚）"
            ' The selected-photos option is offered only when at least one photo is selected; with
            ' none, the all-photos option is checked instead so that a target is still checked.
            OptTarget1.Enabled = (cPublicVar.m_SelectedTotalNum > 0)
            If OptTarget1.Enabled Then
                OptTarget1.Checked = True
            Else
                OptTarget2.Checked = True
            End If
        End If
        ' The kind starts from the one stored by the last successful OK; any value other than
        ' MM_AllPic falls back to GPS-only.
        If mGPSThumbNail.m_BootGPSPicKind = mGPSThumbNail.EnumGPSPicKind.MM_AllPic Then
            OptAllPic.Checked = True
        Else
            OptOnlyGPSPic.Checked = True
        End If
        lblCount.Text = String.Empty
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim Target As mGPSThumbNail.EnumBootGPSTarget
        Dim TotalGPSPicNum As Integer
        Dim TotalPicNum As Integer

        If FlagAlbum Then
            If OptTarget1.Checked Then
                Target = mGPSThumbNail.EnumBootGPSTarget.MM_SelectedGroup
            Else
                Target = mGPSThumbNail.EnumBootGPSTarget.MM_AllGroup
            End If
        Else
            If OptTarget1.Checked Then
                Target = mGPSThumbNail.EnumBootGPSTarget.MM_SelectedThumbNail
            Else
                Target = mGPSThumbNail.EnumBootGPSTarget.MM_AllThumbNail
            End If
        End If

        ' Both buttons are disabled while counting and re-enabled in Finally even if the count
        ' throws; such an exception propagates before any shared field is written.
        btnOK.Enabled = False
        btnCancel.Enabled = False
        Me.Cursor = Cursors.WaitCursor
        Try
            lblCount.Text = "写真を調べています..."
            ' Refresh paints the interim text at once, because the count runs on the UI thread and
            ' the label would otherwise not repaint until it returns.
            lblCount.Refresh()
            ' The call's return value only feeds the label; the checks below rely on it filling
            ' TotalGPSPicNum and TotalPicNum, and if it leaves them at 0 the no-photos message
            ' follows. The album tab index is passed even for thumbnail targets.
            lblCount.Text = "GPS情報のある写真／写真：" & mGPSThumbNail.GetBootTotalGPSPicNum(Target, cAlbumMultiShow.m_AlbumTabIndex, TotalGPSPicNum, TotalPicNum)
        Finally
            Me.Cursor = Cursors.Default
            btnOK.Enabled = True
            btnCancel.Enabled = True
        End Try

        ' With no photos in the target, or none with GPS data when GPS-only is chosen, the dialog
        ' stays open with the result still Cancel; with all photos chosen, zero GPS photos is
        ' accepted.
        If TotalPicNum = 0 Then
            MessageBox.Show("対象の写真がありません。", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        If OptOnlyGPSPic.Checked AndAlso TotalGPSPicNum = 0 Then
            MessageBox.Show("GPS情報の存在する写真がありません。", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        ' The tab index is stored for every target, including the thumbnail ones.
        mGPSThumbNail.m_BootGPSTarget = Target
        mGPSThumbNail.m_BootAlbumTabIndex = cAlbumMultiShow.m_AlbumTabIndex
        If OptOnlyGPSPic.Checked Then
            mGPSThumbNail.m_BootGPSPicKind = mGPSThumbNail.EnumGPSPicKind.MM_OnlyGPSPic
        Else
            mGPSThumbNail.m_BootGPSPicKind = mGPSThumbNail.EnumGPSPicKind.MM_AllPic
        End If
        mGPSThumbNail.m_TotalBootGPSPicNum = TotalGPSPicNum
        mGPSThumbNail.m_TotalBootPicNum = TotalPicNum
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
End Namespace

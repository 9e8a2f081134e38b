' Load reads the selected page's flags into the checkboxes; OK writes them to that page or to
' every page, first copying any shown logo file into place. A checkbox is usable only while its
' logo is registered, and a disabled one leaves each page's flag as it was.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
''' <summary>
''' ロゴマーク（登録済み）の表示・非表示：表示中のページ、またはすべてのページのヘッダー・フッターにロゴを
''' 表示するかを決める（cPageAttribute.SetHeader/FooterLogoFlagShow）。OK で変えて OK を、「ロゴの変更...」は
''' Retry を cDrawPicture.m_ReturnDialog に残す（呼び出し側が書式設定をロゴの登録で開く。そのとき戻す
''' ヘッダー・フッターの選択は、開いたときの値を Thumbnail.m_Old* に残しておく）。
''' </summary>
Public Class frmLogo
    Inherits System.Windows.Forms.Form

    Friend WithEvents chkHeaderLogo As System.Windows.Forms.CheckBox
    Friend WithEvents chkFooterLogo As System.Windows.Forms.CheckBox
    Friend WithEvents GroupTarget As System.Windows.Forms.GroupBox
    Friend WithEvents OptShownPage As System.Windows.Forms.RadioButton
    Friend WithEvents OptAllPage As System.Windows.Forms.RadioButton
    Friend WithEvents btnChange As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    ''' <summary>
    ''' Number of the selected page, taken in Load and used both to label the option and as the
    ''' single page OK writes.
    ''' </summary>
    Private emPageNum As Integer

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.chkHeaderLogo = New System.Windows.Forms.CheckBox()
        Me.chkFooterLogo = New System.Windows.Forms.CheckBox()
        Me.GroupTarget = New System.Windows.Forms.GroupBox()
        Me.OptShownPage = New System.Windows.Forms.RadioButton()
        Me.OptAllPage = New System.Windows.Forms.RadioButton()
        Me.btnChange = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.GroupTarget.SuspendLayout()
        Me.SuspendLayout()
        '
        'chkHeaderLogo
        '
        Me.chkHeaderLogo.Location = New System.Drawing.Point(18, 14)
        Me.chkHeaderLogo.Name = "chkHeaderLogo"
        Me.chkHeaderLogo.Size = New System.Drawing.Size(330, 20)
        Me.chkHeaderLogo.Text = "ヘッダーにロゴマークを表示する"
        '
        'chkFooterLogo
        '
        Me.chkFooterLogo.Location = New System.Drawing.Point(18, 38)
        Me.chkFooterLogo.Name = "chkFooterLogo"
        Me.chkFooterLogo.Size = New System.Drawing.Size(330, 20)
        Me.chkFooterLogo.Text = "フッターにロゴマークを表示する"
        '
        'GroupTarget
        '
        Me.GroupTarget.Controls.Add(Me.OptShownPage)
        Me.GroupTarget.Controls.Add(Me.OptAllPage)
        Me.GroupTarget.Location = New System.Drawing.Point(14, 66)
        Me.GroupTarget.Name = "GroupTarget"
        Me.GroupTarget.Size = New System.Drawing.Size(340, 72)
        Me.GroupTarget.Text = "対象のページ"
        '
        'OptShownPage
        '
        Me.OptShownPage.Checked = True
        Me.OptShownPage.Location = New System.Drawing.Point(14, 20)
        Me.OptShownPage.Name = "OptShownPage"
        Me.OptShownPage.Size = New System.Drawing.Size(310, 20)
        Me.OptShownPage.Text = "選択中のページ"
        '
        'OptAllPage
        '
        Me.OptAllPage.Location = New System.Drawing.Point(14, 44)
        Me.OptAllPage.Name = "OptAllPage"
        Me.OptAllPage.Size = New System.Drawing.Size(310, 20)
        Me.OptAllPage.Text = "すべてのページ"
        '
        'btnChange
        '
        Me.btnChange.Location = New System.Drawing.Point(14, 150)
        Me.btnChange.Name = "btnChange"
        Me.btnChange.Size = New System.Drawing.Size(110, 26)
        Me.btnChange.Text = "ロゴの変更..."
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(184, 150)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(82, 26)
        Me.btnOK.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(272, 150)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(82, 26)
        Me.btnCancel.Text = "キャンセル"
        '
        'frmLogo
        '
        Me.AcceptButton = Me.btnOK
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(368, 188)
        Me.Controls.Add(Me.chkHeaderLogo)
        Me.Controls.Add(Me.chkFooterLogo)
        Me.Controls.Add(Me.GroupTarget)
        Me.Controls.Add(Me.btnChange)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmLogo"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "ロゴマーク"
        Me.GroupTarget.ResumeLayout(False)
        Me.ResumeLayout(False)
    End Sub

    Private Sub frmLogo_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim Index As Integer
        ' Cancel is the default, so closing the form without a button still reports Cancel.
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel

        ' 「ロゴの変更」から戻るときに戻すヘッダー・フッターの選択
        Thumbnail.m_OldPHFTCSelect = cPublicVar.m_PHFTCSelect
        Thumbnail.m_OldFlagHeaderSelectedIndex = cPublicVar.m_FlagHeaderSelectedIndex
        Thumbnail.m_OldFlagFooterSelectedIndex = cPublicVar.m_FlagFooterSelectedIndex

        ' Index is only passed to GetSelectedPage; the page number it returns is what the form
        ' uses.
        emPageNum = cAlbum1.GetSelectedPage(Index)
        OptShownPage.Text = "選択中のページ（" & emPageNum.ToString() & "ページ）"
        chkHeaderLogo.Enabled = cAlbum1.IsHeaderFooterLogoRegged(cPublicVar.EnumPHFTC.mm_TextHeader)
        chkFooterLogo.Enabled = cAlbum1.IsHeaderFooterLogoRegged(cPublicVar.EnumPHFTC.mm_TextFooter)
        ' AndAlso leaves an unregistered logo unchecked without asking cPageAttribute about it.
        chkHeaderLogo.Checked = chkHeaderLogo.Enabled AndAlso cPageAttribute.GetHeaderLogoFlagShow(emPageNum)
        chkFooterLogo.Checked = chkFooterLogo.Enabled AndAlso cPageAttribute.GetFooterLogoFlagShow(emPageNum)
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim StartPage As Integer = emPageNum
        Dim EndPage As Integer = emPageNum
        ' Every page runs from 1 to m_TotalpageNum; if that count is 0 the loop below writes no
        ' page.
        If OptAllPage.Checked Then
            StartPage = 1
            EndPage = cPublicVar.m_TotalpageNum
        End If

        ' 表示するロゴのファイルが一時フォルダになければ、登録フォルダからコピーしておく。
        If chkHeaderLogo.Enabled AndAlso chkHeaderLogo.Checked Then
            If My.Computer.FileSystem.FileExists(cAlbum1.GetHeaderFooterLogoFilePath(cPublicVar.EnumPHFTC.mm_TextHeader)) = False Then
                cAlbum1.HeaderFooterLogoFileCopyFromRegFolder(cPublicVar.EnumPHFTC.mm_TextHeader)
            End If
        End If
        If chkFooterLogo.Enabled AndAlso chkFooterLogo.Checked Then
            If My.Computer.FileSystem.FileExists(cAlbum1.GetHeaderFooterLogoFilePath(cPublicVar.EnumPHFTC.mm_TextFooter)) = False Then
                cAlbum1.HeaderFooterLogoFileCopyFromRegFolder(cPublicVar.EnumPHFTC.mm_TextFooter)
            End If
        End If

        ' With the selected page, e.g. page 3, StartPage and EndPage are both 3 and the loop runs
        ' once.
        For PageNum As Integer = StartPage To EndPage
            If chkHeaderLogo.Enabled Then cPageAttribute.SetHeaderLogoFlagShow(PageNum, chkHeaderLogo.Checked)
            If chkFooterLogo.Enabled Then cPageAttribute.SetFooterLogoFlagShow(PageNum, chkFooterLogo.Checked)
        Next
        ' The album is marked dirty even when no flag actually changed.
        cAlbum1.SetAlbumDirty()
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnChange_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnChange.Click
        ' Nothing is written to the pages on this path.
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.Retry
        Me.Close()
    End Sub

    ''' <summary>
    ''' btnCancel is also the CancelButton, so the Esc key ends here as well.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
End Namespace

' Lets the user choose what to pack into a ZIP for sending, then hands the work to SendAlbumData.
' The choices are kept in module-level fields of mSendAlbumData, so they outlive the dialog. Load
' copies them into the controls, and the compress button writes them back before calling
' SendAlbumData, which reads them. The current-album option is offered only when at least one
' album tab has photos.
Option Strict Off
Option Explicit On

Imports System.IO

Namespace FreePhotomasterPro.NET
''' <summary>
''' アルバムデータの圧縮保存（送付用の ZIP）で選ぶ条件。mSendAlbumData がこれらを読む。
''' </summary>
Partial Module mSendAlbumData

    ''' <summary>圧縮するアルバムデータ</summary>
    Public Enum EnumTargetAlbumData
        MM_ThisAlbumData = 0            '表示中のアルバムデータ（保存して圧縮）
        MM_DesignatedAlbumData = 1      '指定したフォルダのアルバムデータ（コピーして圧縮）
    End Enum

    ''' <summary>圧縮する写真の大きさ（MakeResizedFile）</summary>
    Public Enum EnumAlbumPicSize
        MM_OrgSize = 0                  '元の大きさ
        MM_StandardSize = 1             '800×600
        MM_SmallSize = 2                '440×330
    End Enum

    ''' <summary>
    ''' These defaults apply until the compress button first writes the fields. After that, each
    ''' later opening of the dialog starts from the last choices.
    ''' </summary>
    Public m_TargetAlbumData As EnumTargetAlbumData = EnumTargetAlbumData.MM_ThisAlbumData
    Public m_DesignatedAlbumDataFolderPath As String = String.Empty
    Public m_AlbumPicSize As EnumAlbumPicSize = EnumAlbumPicSize.MM_OrgSize
    ''' <summary>写真にモザイクをかけて圧縮する。</summary>
    Public m_FlagAlbumPicMozaic As Boolean

End Module

''' <summary>
''' アルバムデータの圧縮保存：圧縮するアルバムデータ（表示中／フォルダを指定）、写真の大きさ、モザイクを選び、
''' 「圧縮保存」で mSendAlbumData.SendAlbumData を実行する（保存先の ZIP ファイルはそこで尋ねる）。
''' </summary>
Public Class frmAlbumDataCompress
    Inherits System.Windows.Forms.Form

    Friend WithEvents GroupTarget As System.Windows.Forms.GroupBox
    Friend WithEvents OptThisAlbumData As System.Windows.Forms.RadioButton
    Friend WithEvents OptDesignatedAlbumData As System.Windows.Forms.RadioButton
    Friend WithEvents txtFolderPath As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents GroupPicSize As System.Windows.Forms.GroupBox
    Friend WithEvents OptOrgSize As System.Windows.Forms.RadioButton
    Friend WithEvents OptStandardSize As System.Windows.Forms.RadioButton
    Friend WithEvents OptSmallSize As System.Windows.Forms.RadioButton
    Friend WithEvents chkMozaic As System.Windows.Forms.CheckBox
    Friend WithEvents btnCompress As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.GroupTarget = New System.Windows.Forms.GroupBox()
        Me.OptThisAlbumData = New System.Windows.Forms.RadioButton()
        Me.OptDesignatedAlbumData = New System.Windows.Forms.RadioButton()
        Me.txtFolderPath = New System.Windows.Forms.TextBox()
        Me.btnBrowse = New System.Windows.Forms.Button()
        Me.GroupPicSize = New System.Windows.Forms.GroupBox()
        Me.OptOrgSize = New System.Windows.Forms.RadioButton()
        Me.OptStandardSize = New System.Windows.Forms.RadioButton()
        Me.OptSmallSize = New System.Windows.Forms.RadioButton()
        Me.chkMozaic = New System.Windows.Forms.CheckBox()
        Me.btnCompress = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.GroupTarget.SuspendLayout()
        Me.GroupPicSize.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupTarget
        '
        Me.GroupTarget.Controls.Add(Me.OptThisAlbumData)
        Me.GroupTarget.Controls.Add(Me.OptDesignatedAlbumData)
        Me.GroupTarget.Controls.Add(Me.txtFolderPath)
        Me.GroupTarget.Controls.Add(Me.btnBrowse)
        Me.GroupTarget.Location = New System.Drawing.Point(14, 10)
        Me.GroupTarget.Name = "GroupTarget"
        Me.GroupTarget.Size = New System.Drawing.Size(400, 100)
        Me.GroupTarget.Text = "圧縮するアルバムデータ"
        '
        'OptThisAlbumData
        '
        Me.OptThisAlbumData.Checked = True
        Me.OptThisAlbumData.Location = New System.Drawing.Point(14, 20)
        Me.OptThisAlbumData.Name = "OptThisAlbumData"
        Me.OptThisAlbumData.Size = New System.Drawing.Size(370, 20)
        Me.OptThisAlbumData.Text = "表示中のアルバムデータ"
        '
        'OptDesignatedAlbumData
        '
        Me.OptDesignatedAlbumData.Location = New System.Drawing.Point(14, 44)
        Me.OptDesignatedAlbumData.Name = "OptDesignatedAlbumData"
        Me.OptDesignatedAlbumData.Size = New System.Drawing.Size(370, 20)
        Me.OptDesignatedAlbumData.Text = "フォルダを指定したアルバムデータ"
        '
        'txtFolderPath
        '
        Me.txtFolderPath.Location = New System.Drawing.Point(32, 68)
        Me.txtFolderPath.Name = "txtFolderPath"
        Me.txtFolderPath.ReadOnly = True
        Me.txtFolderPath.Size = New System.Drawing.Size(290, 19)
        '
        'btnBrowse
        '
        Me.btnBrowse.Location = New System.Drawing.Point(328, 66)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(60, 23)
        Me.btnBrowse.Text = "参照..."
        '
        'GroupPicSize
        '
        Me.GroupPicSize.Controls.Add(Me.OptOrgSize)
        Me.GroupPicSize.Controls.Add(Me.OptStandardSize)
        Me.GroupPicSize.Controls.Add(Me.OptSmallSize)
        Me.GroupPicSize.Controls.Add(Me.chkMozaic)
        Me.GroupPicSize.Location = New System.Drawing.Point(14, 116)
        Me.GroupPicSize.Name = "GroupPicSize"
        Me.GroupPicSize.Size = New System.Drawing.Size(400, 122)
        Me.GroupPicSize.Text = "写真の大きさ"
        '
        'OptOrgSize
        '
        Me.OptOrgSize.Checked = True
        Me.OptOrgSize.Location = New System.Drawing.Point(14, 20)
        Me.OptOrgSize.Name = "OptOrgSize"
        Me.OptOrgSize.Size = New System.Drawing.Size(370, 20)
        Me.OptOrgSize.Text = "元の大きさのまま"
        '
        'OptStandardSize
        '
        Me.OptStandardSize.Location = New System.Drawing.Point(14, 44)
        Me.OptStandardSize.Name = "OptStandardSize"
        Me.OptStandardSize.Size = New System.Drawing.Size(370, 20)
        Me.OptStandardSize.Text = "標準（800×600ピクセル以内）"
        '
        'OptSmallSize
        '
        Me.OptSmallSize.Location = New System.Drawing.Point(14, 68)
        Me.OptSmallSize.Name = "OptSmallSize"
        Me.OptSmallSize.Size = New System.Drawing.Size(370, 20)
        Me.OptSmallSize.Text = "小（440×330ピクセル以内）"
        '
        'chkMozaic
        '
        Me.chkMozaic.Location = New System.Drawing.Point(14, 94)
        Me.chkMozaic.Name = "chkMozaic"
        Me.chkMozaic.Size = New System.Drawing.Size(370, 20)
        Me.chkMozaic.Text = "写真にモザイクをかける"
        '
        'btnCompress
        '
        Me.btnCompress.Location = New System.Drawing.Point(244, 250)
        Me.btnCompress.Name = "btnCompress"
        Me.btnCompress.Size = New System.Drawing.Size(82, 26)
        Me.btnCompress.Text = "圧縮保存"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(332, 250)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(82, 26)
        Me.btnCancel.Text = "閉じる"
        '
        'frmAlbumDataCompress
        '
        Me.AcceptButton = Me.btnCompress
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(428, 288)
        Me.Controls.Add(Me.GroupTarget)
        Me.Controls.Add(Me.GroupPicSize)
        Me.Controls.Add(Me.btnCompress)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAlbumDataCompress"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "アルバムデータの圧縮保存"
        Me.GroupTarget.ResumeLayout(False)
        Me.GroupTarget.PerformLayout()
        Me.GroupPicSize.ResumeLayout(False)
        Me.ResumeLayout(False)
    End Sub

    Private Sub frmAlbumDataCompress_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim FlagThisAlbum As Boolean = False
        cAlbumMultiShow.AlbumMultiShowRestoreData(cAlbumMultiShow.m_AlbumTabIndex, True)
        ' Stops at the first tab whose group is not blank. With zero tabs, or with every tab
        ' blank, FlagThisAlbum stays False.
        For i As Integer = 0 To cAlbumMultiShow.m_AlbumTabNum - 1
            If cAlbumMultiShow.IsAlbumGroupBlank(i) = False Then FlagThisAlbum = True : Exit For
        Next

        ' 表示中のアルバムに写真がなければ、フォルダを指定したアルバムデータを圧縮する。
        OptThisAlbumData.Enabled = FlagThisAlbum
        ' A saved choice of the current album is kept only while that album has photos. Otherwise
        ' the folder option is forced: for example, a saved MM_ThisAlbumData with all tabs blank
        ' checks OptDesignatedAlbumData.
        If FlagThisAlbum AndAlso mSendAlbumData.m_TargetAlbumData = mSendAlbumData.EnumTargetAlbumData.MM_ThisAlbumData Then
            OptThisAlbumData.Checked = True
        Else
            OptDesignatedAlbumData.Checked = True
        End If
        txtFolderPath.Text = mSendAlbumData.m_DesignatedAlbumDataFolderPath
        Select Case mSendAlbumData.m_AlbumPicSize
            Case mSendAlbumData.EnumAlbumPicSize.MM_StandardSize : OptStandardSize.Checked = True
            Case mSendAlbumData.EnumAlbumPicSize.MM_SmallSize : OptSmallSize.Checked = True
            ' Case Else also catches any value outside the three members.
            Case Else : OptOrgSize.Checked = True
        End Select
        chkMozaic.Checked = mSendAlbumData.m_FlagAlbumPicMozaic
        ' Called directly because giving Checked the value it already has raises no
        ' CheckedChanged, which would leave the folder controls out of step.
        SetEnabled()
    End Sub

    Private Sub SetEnabled()
        txtFolderPath.Enabled = OptDesignatedAlbumData.Checked
        btnBrowse.Enabled = OptDesignatedAlbumData.Checked
    End Sub

    ''' <summary>
    ''' Both radio buttons raise this, including the one being unchecked, so SetEnabled can run
    ''' twice per switch. It only reads the current state, so the second run changes nothing.
    ''' </summary>
    Private Sub OptTarget_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptThisAlbumData.CheckedChanged, OptDesignatedAlbumData.CheckedChanged
        SetEnabled()
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        Using dlg As New FolderBrowserDialog
            dlg.Description = "圧縮するアルバムデータのフォルダ（アルバムファイル .alm のあるフォルダ）を指定してください。"
            ' An empty or vanished path leaves the dialog's default start folder.
            If Directory.Exists(txtFolderPath.Text) Then dlg.SelectedPath = txtFolderPath.Text
            If dlg.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                txtFolderPath.Text = dlg.SelectedPath
            End If
        End Using
    End Sub

    Private Sub btnCompress_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCompress.Click
        Dim strFolder As String = txtFolderPath.Text

        If OptDesignatedAlbumData.Checked Then
            If strFolder = String.Empty OrElse Directory.Exists(strFolder) = False Then
                MessageBox.Show("圧縮するアルバムデータのフォルダを指定してください。", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            ' Only .alm files directly in the folder count; subfolders are not searched.
            If Directory.GetFiles(strFolder, "*.alm", SearchOption.TopDirectoryOnly).Length = 0 Then
                MessageBox.Show("指定したフォルダにアルバムデータがありません。", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            mSendAlbumData.m_TargetAlbumData = mSendAlbumData.EnumTargetAlbumData.MM_DesignatedAlbumData
        Else
            mSendAlbumData.m_TargetAlbumData = mSendAlbumData.EnumTargetAlbumData.MM_ThisAlbumData
        End If
        ' Stored even when the current album is chosen, so a folder picked earlier reappears next
        ' time.
        mSendAlbumData.m_DesignatedAlbumDataFolderPath = strFolder
        If OptStandardSize.Checked Then
            mSendAlbumData.m_AlbumPicSize = mSendAlbumData.EnumAlbumPicSize.MM_StandardSize
        ElseIf OptSmallSize.Checked Then
            mSendAlbumData.m_AlbumPicSize = mSendAlbumData.EnumAlbumPicSize.MM_SmallSize
        Else
            mSendAlbumData.m_AlbumPicSize = mSendAlbumData.EnumAlbumPicSize.MM_OrgSize
        End If
        mSendAlbumData.m_FlagAlbumPicMozaic = chkMozaic.Checked

        ' Disabled while SendAlbumData runs, so the dialog cannot start a second run or be closed
        ' midway.
        btnCompress.Enabled = False
        btnCancel.Enabled = False
        Try
            ' 保存先を尋ね、保存（コピー）→縮小→ZIP 圧縮まで行う（進み具合はこの画面の上に出る）。
            mSendAlbumData.SendAlbumData()
        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Finally
            ' Runs on success and on failure, so the buttons and the cursor are reset whatever
            ' SendAlbumData did.
            Me.Cursor = Cursors.Default
            btnCompress.Enabled = True
            btnCancel.Enabled = True
        End Try
        ' Reached after every compress attempt, successful or not. Only the validation failures
        ' above keep the dialog open.
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

End Class
End Namespace

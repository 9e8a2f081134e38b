' Lets the user choose what fills the title and comment fields when pictures are first placed in
' the album pane. Load turns mPicNum.m_TitleShowOneSelect into one checked title option and
' mPicNum.m_CommentShowMultiSelect into the comment check boxes. OK rebuilds both values, building
' the comment value as a bit mask from the checked boxes, and copies them to cPublicVar. The three
' format buttons open frmPicInfoFormat on the tab given by FlagShowSelectKind and restore
' cDrawPicture.m_ReturnDialog afterwards.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
''' <summary>
''' アルバム欄に最初に写真を並べるとき、タイトル欄とコメント欄に何を入れるかを選ぶ：タイトル欄は 1 つ
''' （入力・ファイル名・撮影日・写真番号：mPicNum.m_TitleShowOneSelect）、コメント欄は入力か、ファイル名・撮影日・
''' 写真番号・緯度経度・方位の組み合わせ（mPicNum.m_CommentShowMultiSelect）。「書式」ボタンで frmPicInfoFormat を
''' 開く（FlagShowSelectKind がその画面のタブ：0 ファイル名、1 撮影日、2 写真番号）。結果は cDrawPicture.m_ReturnDialog。
''' </summary>
Friend Class frmPicReg
    Inherits System.Windows.Forms.Form

    ''' <summary>書式の画面（frmPicInfoFormat）で最初に開くタブ。</summary>
    Public FlagShowSelectKind As Integer

    Friend WithEvents grpTitle As System.Windows.Forms.GroupBox
    Friend WithEvents OptTitleInput As System.Windows.Forms.RadioButton
    Friend WithEvents OptTitleFileName As System.Windows.Forms.RadioButton
    Friend WithEvents OptTitleSATUEIBI As System.Windows.Forms.RadioButton
    Friend WithEvents OptTitlePicNum As System.Windows.Forms.RadioButton
    Friend WithEvents grpComment As System.Windows.Forms.GroupBox
    Friend WithEvents OptCommentInput As System.Windows.Forms.RadioButton
    Friend WithEvents OptCommentInfo As System.Windows.Forms.RadioButton
    Friend WithEvents chkFileName As System.Windows.Forms.CheckBox
    Friend WithEvents chkSATUEIBI As System.Windows.Forms.CheckBox
    Friend WithEvents chkPicNum As System.Windows.Forms.CheckBox
    Friend WithEvents chkIDOKEIDO As System.Windows.Forms.CheckBox
    Friend WithEvents chkDirection As System.Windows.Forms.CheckBox
    Friend WithEvents btnFileNameFormat As System.Windows.Forms.Button
    Friend WithEvents btnDateFormat As System.Windows.Forms.Button
    Friend WithEvents btnPicNumFormat As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.SuspendLayout()
        Me.grpTitle = New System.Windows.Forms.GroupBox With {.Text = "タイトル欄", .Location = New System.Drawing.Point(12, 10), .Size = New System.Drawing.Size(200, 126)}
        Me.OptTitleInput = New System.Windows.Forms.RadioButton With {.Text = "入力する", .Location = New System.Drawing.Point(12, 20), .Size = New System.Drawing.Size(180, 22)}
        Me.OptTitleFileName = New System.Windows.Forms.RadioButton With {.Text = "ファイル名", .Location = New System.Drawing.Point(12, 44), .Size = New System.Drawing.Size(180, 22)}
        Me.OptTitleSATUEIBI = New System.Windows.Forms.RadioButton With {.Text = "撮影日", .Location = New System.Drawing.Point(12, 68), .Size = New System.Drawing.Size(180, 22)}
        Me.OptTitlePicNum = New System.Windows.Forms.RadioButton With {.Text = "写真番号", .Location = New System.Drawing.Point(12, 92), .Size = New System.Drawing.Size(180, 22)}
        Me.grpTitle.Controls.AddRange(New System.Windows.Forms.Control() {Me.OptTitleInput, Me.OptTitleFileName, Me.OptTitleSATUEIBI, Me.OptTitlePicNum})
        Me.grpComment = New System.Windows.Forms.GroupBox With {.Text = "コメント欄", .Location = New System.Drawing.Point(222, 10), .Size = New System.Drawing.Size(200, 200)}
        Me.OptCommentInput = New System.Windows.Forms.RadioButton With {.Text = "入力する", .Location = New System.Drawing.Point(12, 20), .Size = New System.Drawing.Size(180, 22)}
        Me.OptCommentInfo = New System.Windows.Forms.RadioButton With {.Text = "写真の情報を入れる", .Location = New System.Drawing.Point(12, 44), .Size = New System.Drawing.Size(180, 22)}
        Me.chkFileName = New System.Windows.Forms.CheckBox With {.Text = "ファイル名", .Location = New System.Drawing.Point(30, 70), .Size = New System.Drawing.Size(160, 22)}
        Me.chkSATUEIBI = New System.Windows.Forms.CheckBox With {.Text = "撮影日", .Location = New System.Drawing.Point(30, 94), .Size = New System.Drawing.Size(160, 22)}
        Me.chkPicNum = New System.Windows.Forms.CheckBox With {.Text = "写真番号", .Location = New System.Drawing.Point(30, 118), .Size = New System.Drawing.Size(160, 22)}
        Me.chkIDOKEIDO = New System.Windows.Forms.CheckBox With {.Text = "緯度・経度", .Location = New System.Drawing.Point(30, 142), .Size = New System.Drawing.Size(160, 22)}
        Me.chkDirection = New System.Windows.Forms.CheckBox With {.Text = "方位", .Location = New System.Drawing.Point(30, 166), .Size = New System.Drawing.Size(160, 22)}
        Me.grpComment.Controls.AddRange(New System.Windows.Forms.Control() {Me.OptCommentInput, Me.OptCommentInfo, Me.chkFileName, Me.chkSATUEIBI, Me.chkPicNum, Me.chkIDOKEIDO, Me.chkDirection})
        Me.btnFileNameFormat = New System.Windows.Forms.Button With {.Text = "ファイル名の書式...", .Location = New System.Drawing.Point(12, 146), .Size = New System.Drawing.Size(200, 26)}
        Me.btnDateFormat = New System.Windows.Forms.Button With {.Text = "撮影日の書式...", .Location = New System.Drawing.Point(12, 176), .Size = New System.Drawing.Size(200, 26)}
        Me.btnPicNumFormat = New System.Windows.Forms.Button With {.Text = "写真番号の書式...", .Location = New System.Drawing.Point(12, 206), .Size = New System.Drawing.Size(200, 26)}
        Me.btnOK = New System.Windows.Forms.Button With {.Text = "OK", .Location = New System.Drawing.Point(214, 244), .Size = New System.Drawing.Size(100, 26)}
        Me.btnCancel = New System.Windows.Forms.Button With {.Text = "キャンセル", .Location = New System.Drawing.Point(322, 244), .Size = New System.Drawing.Size(100, 26)}
        Me.AcceptButton = Me.btnOK
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(436, 284)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.grpTitle, Me.grpComment, Me.btnFileNameFormat, Me.btnDateFormat, Me.btnPicNumFormat, Me.btnOK, Me.btnCancel})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Name = "frmPicReg"
        Me.Text = "写真の情報の入れ方"
        Me.ResumeLayout(False)
    End Sub

    Private Sub frmPicReg_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Cancel is preset so that any close other than OK reports Cancel.
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel
        ' Any value other than the three single items, combinations included, shows as the input
        ' option.
        Select Case mPicNum.m_TitleShowOneSelect
            Case mPicNum.EnumShowSelect.mm_OnlyFileName : OptTitleFileName.Checked = True
            Case mPicNum.EnumShowSelect.mm_OnlySATUEIBI : OptTitleSATUEIBI.Checked = True
            Case mPicNum.EnumShowSelect.mm_OnlyPicNum : OptTitlePicNum.Checked = True
            Case Else : OptTitleInput.Checked = True
        End Select
        Dim c As Integer = mPicNum.m_CommentShowMultiSelect
        ' 単独の選択（1～3）は組み合わせの同じ項目に読み替える
        Select Case c
            Case mPicNum.EnumShowSelect.mm_OnlyFileName : c = mPicNum.EnumShowSelect.mm_FileName
            Case mPicNum.EnumShowSelect.mm_OnlySATUEIBI : c = mPicNum.EnumShowSelect.mm_SATUEIBI
            Case mPicNum.EnumShowSelect.mm_OnlyPicNum : c = mPicNum.EnumShowSelect.mm_PicNum
        End Select
        ' Each box tests its own bit, so a mask holding the FileName and IDOKEIDO bits checks
        ' exactly those two boxes.
        chkFileName.Checked = (c And mPicNum.EnumShowSelect.mm_FileName) <> 0
        chkSATUEIBI.Checked = (c And mPicNum.EnumShowSelect.mm_SATUEIBI) <> 0
        chkPicNum.Checked = (c And mPicNum.EnumShowSelect.mm_PicNum) <> 0
        chkIDOKEIDO.Checked = (c And mPicNum.EnumShowSelect.mm_IDOKEIDO) <> 0
        chkDirection.Checked = (c And mPicNum.EnumShowSelect.mm_Direction) <> 0
        ' Only a value equal to mm_UserInput selects input; any other value selects the info
        ' option, even if it checks no box.
        If c = mPicNum.EnumShowSelect.mm_UserInput Then
            OptCommentInput.Checked = True
        Else
            OptCommentInfo.Checked = True
        End If
        ' This is called directly because CheckedChanged fires only when a radio button's state
        ' actually changes.
        SetCommentEnabled()
    End Sub

    Private Sub SetCommentEnabled()
        For Each chk As System.Windows.Forms.CheckBox In New System.Windows.Forms.CheckBox() {chkFileName, chkSATUEIBI, chkPicNum, chkIDOKEIDO, chkDirection}
            ' The boxes keep their checked state while disabled, but OK reads them only when the
            ' info option is selected.
            chk.Enabled = OptCommentInfo.Checked
        Next
    End Sub

    ''' <summary>
    ''' One switch fires this for both radio buttons, and repeating SetCommentEnabled changes
    ''' nothing.
    ''' </summary>
    Private Sub OptComment_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptCommentInput.CheckedChanged, OptCommentInfo.CheckedChanged
        SetCommentEnabled()
    End Sub

    Private Sub ShowFormat(ByVal Kind As Integer)
        FlagShowSelectKind = Kind
        ' m_ReturnDialog is saved and restored around the nested dialog, so this form's result
        ' does not depend on what frmPicInfoFormat leaves there.
        Dim ret As System.Windows.Forms.DialogResult = cDrawPicture.m_ReturnDialog
        ' Marks this form as the caller before the nested dialog is shown.
        cPublicVar.m_FlagSettingDialog = cPublicVar.EnumSettingDialogFrom.mm_FromPicReg
        ' This uses the default instance of frmPicInfoFormat, shown modally with this form as
        ' owner.
        frmPicInfoFormat.ShowDialog(Me)
        cDrawPicture.m_ReturnDialog = ret
    End Sub

    Private Sub btnFileNameFormat_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFileNameFormat.Click
        ShowFormat(0)
    End Sub

    Private Sub btnDateFormat_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDateFormat.Click
        ShowFormat(1)
    End Sub

    Private Sub btnPicNumFormat_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPicNumFormat.Click
        ShowFormat(2)
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If OptTitleFileName.Checked Then
            mPicNum.m_TitleShowOneSelect = mPicNum.EnumShowSelect.mm_OnlyFileName
        ElseIf OptTitleSATUEIBI.Checked Then
            mPicNum.m_TitleShowOneSelect = mPicNum.EnumShowSelect.mm_OnlySATUEIBI
        ElseIf OptTitlePicNum.Checked Then
            mPicNum.m_TitleShowOneSelect = mPicNum.EnumShowSelect.mm_OnlyPicNum
        Else
            mPicNum.m_TitleShowOneSelect = mPicNum.EnumShowSelect.mm_UserInput
        End If
        ' The value starts at 0, so the input option stores 0, and so does the info option with no
        ' boxes checked.
        Dim c As Integer = 0
        If OptCommentInfo.Checked Then
            ' With File name and Picture number checked, the result is mm_FileName Or mm_PicNum,
            ' which Load later splits back into the same two boxes.
            If chkFileName.Checked Then c = c Or mPicNum.EnumShowSelect.mm_FileName
            If chkSATUEIBI.Checked Then c = c Or mPicNum.EnumShowSelect.mm_SATUEIBI
            If chkPicNum.Checked Then c = c Or mPicNum.EnumShowSelect.mm_PicNum
            If chkIDOKEIDO.Checked Then c = c Or mPicNum.EnumShowSelect.mm_IDOKEIDO
            If chkDirection.Checked Then c = c Or mPicNum.EnumShowSelect.mm_Direction
        End If
        mPicNum.m_CommentShowMultiSelect = c
        ' The title choice is copied as an Integer and the comment mask as is, so cPublicVar
        ' matches mPicNum after OK.
        cPublicVar.m_TitleShowSelect = CInt(mPicNum.m_TitleShowOneSelect)
        cPublicVar.m_CommentShowSelect = c
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Cancel leaves mPicNum and cPublicVar unchanged.
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
End Namespace

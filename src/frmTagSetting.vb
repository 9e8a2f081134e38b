' Edits one photo's tag record, either the existing one or a new one built from the kept defaults.
' Load captures the selected photo index in emPicNum, fills the font and color lists, then picks
' the source record and copies it into the controls. OK rebuilds the photo's record from the
' controls, copies its format into the defaults, then calls cAlbumTag.SetLabelIndex and records an
' undo step. Delete passes the same index to cAlbumTag.DeleteTag, and each button sets
' cDrawPicture.m_ReturnDialog.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
''' <summary>
''' 付箋（写真の見出しラベルと付箋メモ）の設定。cAlbumTag.m_TagColor（黄・赤）と m_TagKind（新規・変更）を
''' 受け、選択中の写真（cPublicVar.m_SelectedPicNum）の m_AlbumPicInfo().tmpTagIndexInfo を書く。新規の既定値は
''' cAlbumTag.m_ReservedTagIndexInfo（Option.ini に保存）で、OK で文字の書式と大きさをそこへも残す。
''' 結果は cDrawPicture.m_ReturnDialog。
''' </summary>
Public Class frmTagSetting
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblIndexString As System.Windows.Forms.Label
    Friend WithEvents txtIndexString As System.Windows.Forms.TextBox
    Friend WithEvents chkTagShow As System.Windows.Forms.CheckBox
    Friend WithEvents txtTagMessage As System.Windows.Forms.TextBox
    Friend WithEvents GroupColor As System.Windows.Forms.GroupBox
    Friend WithEvents OptYellow As System.Windows.Forms.RadioButton
    Friend WithEvents OptRed As System.Windows.Forms.RadioButton
    Friend WithEvents GroupSize As System.Windows.Forms.GroupBox
    Friend WithEvents OptStandard As System.Windows.Forms.RadioButton
    Friend WithEvents OptSmall As System.Windows.Forms.RadioButton
    Friend WithEvents lblFontName As System.Windows.Forms.Label
    Friend WithEvents ComboFontName As System.Windows.Forms.ComboBox
    Friend WithEvents lblFontSize As System.Windows.Forms.Label
    Friend WithEvents NumFontSize As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkFontBold As System.Windows.Forms.CheckBox
    Friend WithEvents lblFontColor As System.Windows.Forms.Label
    Friend WithEvents ComboFontColor As System.Windows.Forms.ComboBox
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    ''' <summary>
    ''' The photo index is taken once at Load, so OK and Delete act on that photo even if the
    ''' selection changes while the dialog is open.
    ''' </summary>
    Private emPicNum As Integer

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.lblIndexString = New System.Windows.Forms.Label()
        Me.txtIndexString = New System.Windows.Forms.TextBox()
        Me.chkTagShow = New System.Windows.Forms.CheckBox()
        Me.txtTagMessage = New System.Windows.Forms.TextBox()
        Me.GroupColor = New System.Windows.Forms.GroupBox()
        Me.OptYellow = New System.Windows.Forms.RadioButton()
        Me.OptRed = New System.Windows.Forms.RadioButton()
        Me.GroupSize = New System.Windows.Forms.GroupBox()
        Me.OptStandard = New System.Windows.Forms.RadioButton()
        Me.OptSmall = New System.Windows.Forms.RadioButton()
        Me.lblFontName = New System.Windows.Forms.Label()
        Me.ComboFontName = New System.Windows.Forms.ComboBox()
        Me.lblFontSize = New System.Windows.Forms.Label()
        Me.NumFontSize = New System.Windows.Forms.NumericUpDown()
        Me.chkFontBold = New System.Windows.Forms.CheckBox()
        Me.lblFontColor = New System.Windows.Forms.Label()
        Me.ComboFontColor = New System.Windows.Forms.ComboBox()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.GroupColor.SuspendLayout()
        Me.GroupSize.SuspendLayout()
        CType(Me.NumFontSize, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblIndexString
        '
        Me.lblIndexString.Location = New System.Drawing.Point(14, 16)
        Me.lblIndexString.Name = "lblIndexString"
        Me.lblIndexString.Size = New System.Drawing.Size(110, 18)
        Me.lblIndexString.Text = "インデックス文字："
        '
        'txtIndexString
        '
        Me.txtIndexString.Location = New System.Drawing.Point(126, 13)
        Me.txtIndexString.Name = "txtIndexString"
        Me.txtIndexString.Size = New System.Drawing.Size(250, 19)
        '
        'chkTagShow
        '
        Me.chkTagShow.Location = New System.Drawing.Point(16, 42)
        Me.chkTagShow.Name = "chkTagShow"
        Me.chkTagShow.Size = New System.Drawing.Size(360, 20)
        Me.chkTagShow.Text = "付箋メモを表示する"
        '
        'txtTagMessage
        '
        Me.txtTagMessage.Location = New System.Drawing.Point(16, 66)
        Me.txtTagMessage.Multiline = True
        Me.txtTagMessage.Name = "txtTagMessage"
        Me.txtTagMessage.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtTagMessage.Size = New System.Drawing.Size(360, 70)
        '
        'GroupColor
        '
        Me.GroupColor.Controls.Add(Me.OptYellow)
        Me.GroupColor.Controls.Add(Me.OptRed)
        Me.GroupColor.Location = New System.Drawing.Point(16, 144)
        Me.GroupColor.Name = "GroupColor"
        Me.GroupColor.Size = New System.Drawing.Size(176, 48)
        Me.GroupColor.Text = "付箋の色"
        '
        'OptYellow
        '
        Me.OptYellow.Location = New System.Drawing.Point(12, 20)
        Me.OptYellow.Name = "OptYellow"
        Me.OptYellow.Size = New System.Drawing.Size(70, 20)
        Me.OptYellow.Text = "黄"
        '
        'OptRed
        '
        Me.OptRed.Location = New System.Drawing.Point(90, 20)
        Me.OptRed.Name = "OptRed"
        Me.OptRed.Size = New System.Drawing.Size(70, 20)
        Me.OptRed.Text = "赤"
        '
        'GroupSize
        '
        Me.GroupSize.Controls.Add(Me.OptStandard)
        Me.GroupSize.Controls.Add(Me.OptSmall)
        Me.GroupSize.Location = New System.Drawing.Point(200, 144)
        Me.GroupSize.Name = "GroupSize"
        Me.GroupSize.Size = New System.Drawing.Size(176, 48)
        Me.GroupSize.Text = "付箋の大きさ"
        '
        'OptStandard
        '
        Me.OptStandard.Location = New System.Drawing.Point(12, 20)
        Me.OptStandard.Name = "OptStandard"
        Me.OptStandard.Size = New System.Drawing.Size(70, 20)
        Me.OptStandard.Text = "標準"
        '
        'OptSmall
        '
        Me.OptSmall.Location = New System.Drawing.Point(90, 20)
        Me.OptSmall.Name = "OptSmall"
        Me.OptSmall.Size = New System.Drawing.Size(70, 20)
        Me.OptSmall.Text = "小"
        '
        'lblFontName
        '
        Me.lblFontName.Location = New System.Drawing.Point(14, 206)
        Me.lblFontName.Name = "lblFontName"
        Me.lblFontName.Size = New System.Drawing.Size(70, 18)
        Me.lblFontName.Text = "フォント："
        '
        'ComboFontName
        '
        Me.ComboFontName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboFontName.Location = New System.Drawing.Point(86, 203)
        Me.ComboFontName.Name = "ComboFontName"
        Me.ComboFontName.Size = New System.Drawing.Size(170, 20)
        '
        'lblFontSize
        '
        Me.lblFontSize.Location = New System.Drawing.Point(264, 206)
        Me.lblFontSize.Name = "lblFontSize"
        Me.lblFontSize.Size = New System.Drawing.Size(50, 18)
        Me.lblFontSize.Text = "サイズ："
        '
        'NumFontSize
        '
        Me.NumFontSize.Location = New System.Drawing.Point(316, 203)
        Me.NumFontSize.Maximum = New Decimal(72)
        Me.NumFontSize.Minimum = New Decimal(6)
        Me.NumFontSize.Name = "NumFontSize"
        Me.NumFontSize.Size = New System.Drawing.Size(60, 19)
        Me.NumFontSize.Value = New Decimal(14)
        '
        'chkFontBold
        '
        Me.chkFontBold.Location = New System.Drawing.Point(16, 234)
        Me.chkFontBold.Name = "chkFontBold"
        Me.chkFontBold.Size = New System.Drawing.Size(90, 20)
        Me.chkFontBold.Text = "太字"
        '
        'lblFontColor
        '
        Me.lblFontColor.Location = New System.Drawing.Point(140, 236)
        Me.lblFontColor.Name = "lblFontColor"
        Me.lblFontColor.Size = New System.Drawing.Size(60, 18)
        Me.lblFontColor.Text = "文字色："
        '
        'ComboFontColor
        '
        Me.ComboFontColor.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.ComboFontColor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboFontColor.Location = New System.Drawing.Point(206, 233)
        Me.ComboFontColor.Name = "ComboFontColor"
        Me.ComboFontColor.Size = New System.Drawing.Size(170, 20)
        '
        'btnDelete
        '
        Me.btnDelete.Location = New System.Drawing.Point(16, 270)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(100, 26)
        Me.btnDelete.Text = "付箋を削除"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(206, 270)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(82, 26)
        Me.btnOK.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(294, 270)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(82, 26)
        Me.btnCancel.Text = "キャンセル"
        '
        'frmTagSetting
        '
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(392, 308)
        Me.Controls.Add(Me.lblIndexString)
        Me.Controls.Add(Me.txtIndexString)
        Me.Controls.Add(Me.chkTagShow)
        Me.Controls.Add(Me.txtTagMessage)
        Me.Controls.Add(Me.GroupColor)
        Me.Controls.Add(Me.GroupSize)
        Me.Controls.Add(Me.lblFontName)
        Me.Controls.Add(Me.ComboFontName)
        Me.Controls.Add(Me.lblFontSize)
        Me.Controls.Add(Me.NumFontSize)
        Me.Controls.Add(Me.chkFontBold)
        Me.Controls.Add(Me.lblFontColor)
        Me.Controls.Add(Me.ComboFontColor)
        Me.Controls.Add(Me.btnDelete)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmTagSetting"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "付箋の設定"
        Me.GroupColor.ResumeLayout(False)
        Me.GroupSize.ResumeLayout(False)
        CType(Me.NumFontSize, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Private Sub frmTagSetting_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim info As cPublicVar.TagIndexInfo
        Dim i As Integer

        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel
        emPicNum = cPublicVar.m_SelectedPicNum

        ' フォント名の一覧（mFontName.FontNameArray の並び。付箋のフォントはその添字で持つ）
        mComboSetting.ComboFontNameSetting(ComboFontName)
        ' 文字色（描画の色見本 mObjectDraw.retColor の添字）
        ComboFontColor.Items.Clear()
        ' Adds at most 64 entries and stops at the first retColor entry equal to -1. Each item is
        ' its own index, so a combo index is also a retColor index.
        For i = 0 To 63
            If mObjectDraw.retColor(i) = -1 Then Exit For
            ComboFontColor.Items.Add(i)
        Next

        ' Change mode uses the photo's record only while emPicNum is within the array. Otherwise,
        ' as for a new tag, it starts from the kept defaults with the text, message and show flag
        ' cleared.
        If cAlbumTag.m_TagKind = cPublicVar.EnumTagKind.MM_Change AndAlso cDrawPicture.GetUbound(cPublicVar.m_AlbumPicInfo, 0) >= emPicNum Then
            info = cPublicVar.m_AlbumPicInfo(emPicNum).tmpTagIndexInfo
            Me.Text = "付箋の変更"
            btnDelete.Visible = True
        Else
            info = cAlbumTag.m_ReservedTagIndexInfo
            info.tmpIndexString = String.Empty
            info.tmpTagMessage = String.Empty
            info.tmpFlagTagShow = False
            Me.Text = "付箋の設定"
            btnDelete.Visible = False
        End If

        txtIndexString.Text = info.tmpIndexString
        txtTagMessage.Text = info.tmpTagMessage
        chkTagShow.Checked = info.tmpFlagTagShow
        ' The color comes from cAlbumTag.m_TagColor in both modes, not from the record.
        If cAlbumTag.m_TagColor = cPublicVar.EnumTagColor.MM_Red Then
            OptRed.Checked = True
        Else
            OptYellow.Checked = True
        End If
        If info.tmpTagSize = cPublicVar.EnumTagSize.MM_Small Then
            OptSmall.Checked = True
        Else
            OptStandard.Checked = True
        End If
        ' An out-of-range font index falls back to the first font. A size outside 6..72 leaves the
        ' designer value 14, so a stored 100 shows as 14.
        If info.tmpTagFontName >= 0 AndAlso info.tmpTagFontName < ComboFontName.Items.Count Then
            ComboFontName.SelectedIndex = info.tmpTagFontName
        ElseIf ComboFontName.Items.Count > 0 Then
            ComboFontName.SelectedIndex = 0
        End If
        If info.tmpTagFontSize >= NumFontSize.Minimum AndAlso info.tmpTagFontSize <= NumFontSize.Maximum Then
            NumFontSize.Value = info.tmpTagFontSize
        End If
        chkFontBold.Checked = info.tmpTagFontBold
        If info.tmpTagFontColorIndex >= 0 AndAlso info.tmpTagFontColorIndex < ComboFontColor.Items.Count Then
            ComboFontColor.SelectedIndex = info.tmpTagFontColorIndex
        ElseIf ComboFontColor.Items.Count > 0 Then
            ComboFontColor.SelectedIndex = 0
        End If
        ' This is needed besides CheckedChanged, which does not fire when the box stays unchecked
        ' as loaded.
        txtTagMessage.Enabled = chkTagShow.Checked
    End Sub

    Private Sub frmTagSetting_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Selecting all of the index text first lets typing replace it.
        txtIndexString.SelectAll()
        txtIndexString.Select()
    End Sub

    Private Sub chkTagShow_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkTagShow.CheckedChanged
        txtTagMessage.Enabled = chkTagShow.Checked
    End Sub

    Private Sub ComboFontColor_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles ComboFontColor.DrawItem
        e.DrawBackground()
        If e.Index >= 0 Then
            ' The item index picks the retColor entry, read as a Win32 color value. The swatch is
            ' inset 2 pixels per side, so an item 170 pixels wide gets a 166-pixel swatch.
            Dim c As System.Drawing.Color = System.Drawing.ColorTranslator.FromWin32(mObjectDraw.retColor(e.Index))
            Dim r As New System.Drawing.Rectangle(e.Bounds.X + 2, e.Bounds.Y + 2, e.Bounds.Width - 4, e.Bounds.Height - 4)
            Using b As New System.Drawing.SolidBrush(c)
                e.Graphics.FillRectangle(b, r)
            End Using
            e.Graphics.DrawRectangle(System.Drawing.Pens.Gray, r)
        End If
        e.DrawFocusRectangle()
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim info As cPublicVar.TagIndexInfo

        ' Nothing is written unless emPicNum lies between 1 and the array's upper bound; otherwise
        ' the dialog closes with Cancel.
        If cDrawPicture.GetUbound(cPublicVar.m_AlbumPicInfo, 0) < emPicNum OrElse emPicNum < 1 Then
            cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel
            Me.Close()
            Exit Sub
        End If

        ' Starting from the stored record keeps any fields this form does not edit. The index flag
        ' is set on every OK.
        info = cPublicVar.m_AlbumPicInfo(emPicNum).tmpTagIndexInfo
        info.tmpFlagIndexShow = True
        info.tmpIndexString = txtIndexString.Text
        info.tmpFlagTagShow = chkTagShow.Checked
        info.tmpTagMessage = txtTagMessage.Text
        If OptRed.Checked Then
            info.tmpTagColor = cPublicVar.EnumTagColor.MM_Red
        Else
            info.tmpTagColor = cPublicVar.EnumTagColor.MM_Yellow
        End If
        If OptSmall.Checked Then
            info.tmpTagSize = cPublicVar.EnumTagSize.MM_Small
        Else
            info.tmpTagSize = cPublicVar.EnumTagSize.MM_Standard
        End If
        ' Math.Max turns -1 (no selection) into 0, the first entry.
        info.tmpTagFontName = Math.Max(ComboFontName.SelectedIndex, 0)
        DlgTakeTypedNumbers(NumFontSize)
        info.tmpTagFontSize = CInt(NumFontSize.Value)
        info.tmpTagFontBold = chkFontBold.Checked
        info.tmpTagFontColorIndex = Math.Max(ComboFontColor.SelectedIndex, 0)
        cPublicVar.m_AlbumPicInfo(emPicNum).tmpTagIndexInfo = info

        ' 次の付箋の既定値（書式と大きさ）として残す。
        With cAlbumTag.m_ReservedTagIndexInfo
            ' Only the font settings and the size become defaults. The index text, message, show
            ' flag and color are not kept.
            .tmpTagFontName = info.tmpTagFontName
            .tmpTagFontSize = info.tmpTagFontSize
            .tmpTagFontBold = info.tmpTagFontBold
            .tmpTagFontColorIndex = info.tmpTagFontColorIndex
            .tmpTagSize = info.tmpTagSize
        End With

        ' The label update and the undo step run only after the record is stored. The undo step is
        ' recorded for the current album tab as kind MM_Tag.
        cAlbumTag.SetLabelIndex()
        mAlbumReDoUnDoReserve.ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_Tag, 0, 0)
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        ' This button is visible only when Load found the photo's record. The result is OK, so the
        ' caller treats the deletion as a change.
        cAlbumTag.DeleteTag(emPicNum)
        mAlbumReDoUnDoReserve.ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_Tag, 0, 0)
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Leaves the photo's record and the defaults untouched.
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
End Namespace

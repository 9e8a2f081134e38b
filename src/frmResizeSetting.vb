' Dialog that edits the resize conditions for photos put into the album and writes the outcome
' into shared fields instead of returning it. Load copies the saved standard and user settings,
' the chosen method and, when opened for resizing afterwards, the target into the controls.
' EnabledChange keeps only the controls of the chosen method and file-size type active.
' btnOK_Click checks the input, writes both settings back, copies the chosen one into
' m_AlbumResizeSetting.PicResizeSetting and sets cDrawPicture.m_ReturnDialog to OK; any other way
' out leaves Cancel there.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Imports System.Drawing

Namespace FreePhotomasterPro.NET
''' <summary>
''' アルバムに入れる写真のリサイズ条件を設定する（写真追加 PicAdd の「確認」と、アルバム写真の
''' リサイズ cAlbumPicResize.AlbumPicResize から開く。どちらからかは m_AlbumPicResizeFromWhere）。
''' 方法（写真管理基準・自動・ユーザー設定）を m_AlbumResizeAuto_UserSetting に、各方法の条件を
''' m_AlbumResizeStandardSetting / m_AlbumResizeUserSetting に、使う条件を
''' m_AlbumResizeSetting.PicResizeSetting に書く。後からのリサイズでは対象を m_AlbumPicResizeTarget に。
''' 結果は m_ReturnDialog（OK / Cancel）で返す。
''' </summary>
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmResizeSetting
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer
    Friend WithEvents FrameTarget As System.Windows.Forms.GroupBox
    Friend WithEvents OptTarget0 As System.Windows.Forms.RadioButton
    Friend WithEvents OptTarget1 As System.Windows.Forms.RadioButton
    Friend WithEvents OptTarget2 As System.Windows.Forms.RadioButton
    Friend WithEvents FrameMethod As System.Windows.Forms.GroupBox
    Friend WithEvents OptStandard As System.Windows.Forms.RadioButton
    Friend WithEvents OptMethod1 As System.Windows.Forms.RadioButton
    Friend WithEvents OptMethod2 As System.Windows.Forms.RadioButton
    ''' <summary>
    ''' Item i of ComboStandardSize is row i of StandardSizes, and item i of ComboUserSize is row i
    ''' of UserSizes. Adding or reordering items needs the matching array row, or OK saves the wrong
    ''' width and height.
    ''' </summary>
    Friend WithEvents ComboStandardSize As System.Windows.Forms.ComboBox
    Friend WithEvents ComboUserSize As System.Windows.Forms.ComboBox
    Friend WithEvents FrameFileSize As System.Windows.Forms.GroupBox
    Friend WithEvents ComboFileSizeType As System.Windows.Forms.ComboBox
    Friend WithEvents ComboSaveQuality As System.Windows.Forms.ComboBox
    Friend WithEvents txtFileSize As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents btnOK As System.Windows.Forms.Button
    Public WithEvents btnCancel As System.Windows.Forms.Button

    '写真管理基準のサイズ（OptionIndex 1～3）
    Private ReadOnly StandardSizes(,) As Integer = {{1280, 960}, {1600, 1200}, {2048, 1536}}
    'ユーザー設定のサイズ（OptionIndex 0：元サイズのまま、1～8）
    Private ReadOnly UserSizes(,) As Integer = {{0, 0}, {2560, 1920}, {2240, 1680}, {2048, 1536}, {1600, 1200}, _
                                               {1280, 960}, {1024, 768}, {800, 600}, {640, 480}}

    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally makes the base form's Dispose run even if disposing the components container
        ' throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.FrameTarget = New System.Windows.Forms.GroupBox
        Me.OptTarget0 = New System.Windows.Forms.RadioButton
        Me.OptTarget1 = New System.Windows.Forms.RadioButton
        Me.OptTarget2 = New System.Windows.Forms.RadioButton
        Me.FrameMethod = New System.Windows.Forms.GroupBox
        Me.OptStandard = New System.Windows.Forms.RadioButton
        Me.OptMethod1 = New System.Windows.Forms.RadioButton
        Me.OptMethod2 = New System.Windows.Forms.RadioButton
        Me.ComboStandardSize = New System.Windows.Forms.ComboBox
        Me.ComboUserSize = New System.Windows.Forms.ComboBox
        Me.FrameFileSize = New System.Windows.Forms.GroupBox
        Me.ComboFileSizeType = New System.Windows.Forms.ComboBox
        Me.ComboSaveQuality = New System.Windows.Forms.ComboBox
        Me.txtFileSize = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.FrameTarget.SuspendLayout()
        Me.FrameMethod.SuspendLayout()
        Me.FrameFileSize.SuspendLayout()
        Me.SuspendLayout()
        '
        'FrameTarget
        '
        Me.FrameTarget.Controls.Add(Me.OptTarget0)
        Me.FrameTarget.Controls.Add(Me.OptTarget1)
        Me.FrameTarget.Controls.Add(Me.OptTarget2)
        Me.FrameTarget.Location = New System.Drawing.Point(12, 10)
        Me.FrameTarget.Name = "FrameTarget"
        Me.FrameTarget.Size = New System.Drawing.Size(340, 92)
        Me.FrameTarget.TabStop = False
        Me.FrameTarget.Text = "リサイズする写真"
        '
        'OptTarget0
        '
        Me.OptTarget0.AutoSize = True
        Me.OptTarget0.Location = New System.Drawing.Point(16, 20)
        Me.OptTarget0.Name = "OptTarget0"
        Me.OptTarget0.TabIndex = 0
        Me.OptTarget0.Text = "選択している写真"
        '
        'OptTarget1
        '
        Me.OptTarget1.AutoSize = True
        Me.OptTarget1.Checked = True
        Me.OptTarget1.Location = New System.Drawing.Point(16, 42)
        Me.OptTarget1.Name = "OptTarget1"
        Me.OptTarget1.TabIndex = 1
        Me.OptTarget1.TabStop = True
        Me.OptTarget1.Text = "表示中のグループのすべての写真"
        '
        'OptTarget2
        '
        Me.OptTarget2.AutoSize = True
        Me.OptTarget2.Location = New System.Drawing.Point(16, 64)
        Me.OptTarget2.Name = "OptTarget2"
        Me.OptTarget2.TabIndex = 2
        Me.OptTarget2.Text = "すべてのグループの写真"
        '
        'FrameMethod
        '
        Me.FrameMethod.Controls.Add(Me.OptStandard)
        Me.FrameMethod.Controls.Add(Me.ComboStandardSize)
        Me.FrameMethod.Controls.Add(Me.OptMethod1)
        Me.FrameMethod.Controls.Add(Me.OptMethod2)
        Me.FrameMethod.Controls.Add(Me.ComboUserSize)
        Me.FrameMethod.Location = New System.Drawing.Point(12, 108)
        Me.FrameMethod.Name = "FrameMethod"
        Me.FrameMethod.Size = New System.Drawing.Size(340, 100)
        Me.FrameMethod.TabStop = False
        Me.FrameMethod.Text = "リサイズ方法（長辺×短辺 pixel）"
        '
        'OptStandard
        '
        Me.OptStandard.AutoSize = True
        Me.OptStandard.Location = New System.Drawing.Point(16, 22)
        Me.OptStandard.Name = "OptStandard"
        Me.OptStandard.TabIndex = 3
        Me.OptStandard.Text = "写真管理基準"
        '
        'ComboStandardSize
        '
        Me.ComboStandardSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboStandardSize.Items.AddRange(New Object() {"1280×960", "1600×1200", "2048×1536"})
        Me.ComboStandardSize.Location = New System.Drawing.Point(150, 20)
        Me.ComboStandardSize.Name = "ComboStandardSize"
        Me.ComboStandardSize.Size = New System.Drawing.Size(170, 20)
        Me.ComboStandardSize.TabIndex = 4
        '
        'OptMethod1
        '
        Me.OptMethod1.AutoSize = True
        Me.OptMethod1.Location = New System.Drawing.Point(16, 46)
        Me.OptMethod1.Name = "OptMethod1"
        Me.OptMethod1.TabIndex = 5
        Me.OptMethod1.Text = "自動設定（写真欄の大きさに合わせる）"
        '
        'OptMethod2
        '
        Me.OptMethod2.AutoSize = True
        Me.OptMethod2.Location = New System.Drawing.Point(16, 70)
        Me.OptMethod2.Name = "OptMethod2"
        Me.OptMethod2.TabIndex = 6
        Me.OptMethod2.Text = "ユーザー設定"
        '
        'ComboUserSize
        '
        Me.ComboUserSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboUserSize.Items.AddRange(New Object() {"元サイズのまま", "2560×1920", "2240×1680", "2048×1536", "1600×1200", _
                                                        "1280×960", "1024×768", " 800×600", " 640×480"})
        Me.ComboUserSize.Location = New System.Drawing.Point(150, 68)
        Me.ComboUserSize.Name = "ComboUserSize"
        Me.ComboUserSize.Size = New System.Drawing.Size(170, 20)
        Me.ComboUserSize.TabIndex = 7
        '
        'FrameFileSize
        '
        Me.FrameFileSize.Controls.Add(Me.ComboFileSizeType)
        Me.FrameFileSize.Controls.Add(Me.Label1)
        Me.FrameFileSize.Controls.Add(Me.ComboSaveQuality)
        Me.FrameFileSize.Controls.Add(Me.Label2)
        Me.FrameFileSize.Controls.Add(Me.txtFileSize)
        Me.FrameFileSize.Location = New System.Drawing.Point(12, 214)
        Me.FrameFileSize.Name = "FrameFileSize"
        Me.FrameFileSize.Size = New System.Drawing.Size(340, 56)
        Me.FrameFileSize.TabStop = False
        Me.FrameFileSize.Text = "品質・容量（ユーザー設定）"
        '
        'ComboFileSizeType
        '
        Me.ComboFileSizeType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboFileSizeType.Items.AddRange(New Object() {"指定しない", "品質指定", "容量指定"})
        Me.ComboFileSizeType.Location = New System.Drawing.Point(16, 22)
        Me.ComboFileSizeType.Name = "ComboFileSizeType"
        Me.ComboFileSizeType.Size = New System.Drawing.Size(100, 20)
        Me.ComboFileSizeType.TabIndex = 8
        '
        'ComboSaveQuality
        '
        Me.ComboSaveQuality.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboSaveQuality.Location = New System.Drawing.Point(126, 22)
        Me.ComboSaveQuality.Name = "ComboSaveQuality"
        Me.ComboSaveQuality.Size = New System.Drawing.Size(56, 20)
        Me.ComboSaveQuality.TabIndex = 9
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(184, 26)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "%"
        '
        'txtFileSize
        '
        Me.txtFileSize.Location = New System.Drawing.Point(214, 22)
        Me.txtFileSize.Name = "txtFileSize"
        Me.txtFileSize.Size = New System.Drawing.Size(70, 19)
        Me.txtFileSize.TabIndex = 10
        Me.txtFileSize.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(288, 26)
        Me.Label2.Name = "Label2"
        Me.Label2.Text = "KB"
        '
        'btnOK
        '
        Me.btnOK.BackColor = System.Drawing.Color.White
        Me.btnOK.Location = New System.Drawing.Point(206, 280)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(70, 30)
        Me.btnOK.TabIndex = 11
        Me.btnOK.Text = "   OK"
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.Color.White
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(282, 280)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(70, 30)
        Me.btnCancel.TabIndex = 12
        Me.btnCancel.Text = "   Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'frmResizeSetting
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(364, 322)
        Me.Controls.Add(Me.FrameTarget)
        Me.Controls.Add(Me.FrameMethod)
        Me.Controls.Add(Me.FrameFileSize)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmResizeSetting"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "リサイズ設定"
        Me.FrameTarget.ResumeLayout(False)
        Me.FrameTarget.PerformLayout()
        Me.FrameMethod.ResumeLayout(False)
        Me.FrameMethod.PerformLayout()
        Me.FrameFileSize.ResumeLayout(False)
        Me.FrameFileSize.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Private Sub frmResizeSetting_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i As Integer

        '品質 100%～5%（frmThumbNailResize と同じ並び：添字 i は (20 - i) * 5 %）
        ComboSaveQuality.Items.Clear()
        ' Items are cleared first so a reload does not append a second set; the loop yields 20
        ' items, with index 0 being "100" and index 19 being "5".
        For i = 20 To 1 Step -1
            ComboSaveQuality.Items.Add((i * 5).ToString)
        Next

        '後からのリサイズのときだけ対象を選ぶ
        If cAlbumPicResize.m_AlbumPicResizeFromWhere = cAlbumPicResize.EnumAlbumPicResizeFromWhere.MM_After Then
            ' The target frame is active only when the dialog is opened for resizing afterwards,
            ' and btnOK_Click writes m_AlbumPicResizeTarget only in that case.
            FrameTarget.Enabled = True
            ' The selected-photos choice is offered only when m_SelectedPicNumArray holds at least
            ' one entry; a saved MM_SelectedPic target with nothing selected falls back to
            ' OptTarget1.
            Dim FlagSelected As Boolean = (cAlbumMultiPicCopyCut.m_SelectedPicNumArray IsNot Nothing AndAlso cAlbumMultiPicCopyCut.m_SelectedPicNumArray.Length > 0)
            OptTarget0.Enabled = FlagSelected
            Select Case cAlbumPicResize.m_AlbumPicResizeTarget
                Case cAlbumPicResize.EnumAlbumPicResizeTarget.MM_SelectedPic
                    If FlagSelected Then OptTarget0.Checked = True Else OptTarget1.Checked = True
                Case cAlbumPicResize.EnumAlbumPicResizeTarget.MM_AllGroupPic
                    OptTarget2.Checked = True
                ' Any other saved target, including MM_AllAlbumPic, checks OptTarget1, which
                ' btnOK_Click maps back to MM_AllAlbumPic.
                Case Else
                    OptTarget1.Checked = True
            End Select
        Else
            FrameTarget.Enabled = False
        End If

        '写真管理基準
        i = cPublicVar.m_AlbumResizeStandardSetting.OptionIndex - 1
        ' OptionIndex runs 1 to 3 while the combo runs 0 to 2; a stored value outside that range,
        ' such as 0, selects the last entry, 2048×1536.
        If i < 0 Or i > 2 Then i = 2
        ComboStandardSize.SelectedIndex = i

        'ユーザー設定
        With cPublicVar.m_AlbumResizeUserSetting
            i = .OptionIndex
            ' An out-of-range user index falls back to 0, the keep-original-size entry whose
            ' UserSizes row is 0×0.
            If i < 0 Or i > UserSizes.GetUpperBound(0) Then i = 0
            ComboUserSize.SelectedIndex = i
            ' The enum value is used directly as the combo index, so the three items must follow
            ' the order of EnumResizedFileSizeType.
            ComboFileSizeType.SelectedIndex = CInt(.SelectFileSizeType)
            ' Converts a percentage to its combo index: 80 gives 20 - 16 = 4, the "80" item. A
            ' value outside 5 to 100, e.g. 0 giving 20, falls back to index 8, which is 60%.
            i = 20 - CInt(.SaveQuality / 5)
            If i < 0 Or i > ComboSaveQuality.Items.Count - 1 Then i = 8
            ComboSaveQuality.SelectedIndex = i
            txtFileSize.Text = .SaveFileSize.ToString
        End With

        Select Case cPublicVar.m_AlbumResizeAuto_UserSetting
            Case cPublicVar.EnumAlbumResizeMethod.MM_Auto
                OptMethod1.Checked = True
            Case cPublicVar.EnumAlbumResizeMethod.MM_User
                OptMethod2.Checked = True
            Case Else
                OptStandard.Checked = True
        End Select
        ' Called again after all values are set, so the enabled state matches them even where no
        ' CheckedChanged or SelectedIndexChanged event fired.
        EnabledChange()

        ' Starting at Cancel means closing the window any way other than through OK reports
        ' Cancel; only btnOK_Click switches it to OK.
        cDrawPicture.m_ReturnDialog = DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Each size combo follows its own method radio button, and the quality and capacity group is
    ''' usable only for the user method. Inside it, the quality combo and the capacity box are each
    ''' enabled only for their own file-size type, so for any other type both stay disabled.
    ''' </summary>
    Private Sub EnabledChange()
        ComboStandardSize.Enabled = OptStandard.Checked
        ComboUserSize.Enabled = OptMethod2.Checked
        FrameFileSize.Enabled = OptMethod2.Checked
        ComboSaveQuality.Enabled = (ComboFileSizeType.SelectedIndex = CInt(cPublicVar.EnumResizedFileSizeType.MM_SaveQuality))
        txtFileSize.Enabled = (ComboFileSizeType.SelectedIndex = CInt(cPublicVar.EnumResizedFileSizeType.MM_SaveFileSize))
    End Sub

    Private Sub OptMethod_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptStandard.CheckedChanged, OptMethod1.CheckedChanged, OptMethod2.CheckedChanged
        EnabledChange()
    End Sub

    Private Sub ComboFileSizeType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboFileSizeType.SelectedIndexChanged
        EnabledChange()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim i As Integer

        ' Capacity is checked only when it will be used. Val reads the leading number, so an empty
        ' box or "abc" gives 0 and is rejected, while "300KB" gives 300 and passes.
        If OptMethod2.Checked AndAlso ComboFileSizeType.SelectedIndex = CInt(cPublicVar.EnumResizedFileSizeType.MM_SaveFileSize) Then
            If Val(txtFileSize.Text) <= 0 Then
                MessageBox.Show("容量を指定して下さい。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txtFileSize.SelectAll()
                txtFileSize.Select()
                Exit Sub
            End If
        End If

        '写真管理基準
        i = ComboStandardSize.SelectedIndex
        ' Both the standard and the user settings are saved whichever method is chosen, so
        ' switching method later keeps each one's last values.
        With cPublicVar.m_AlbumResizeStandardSetting
            ' Stored back as 1 to 3, the inverse of the Load mapping; e.g. combo index 1 stores
            ' OptionIndex 2 and 1600×1200.
            .OptionIndex = i + 1
            .bW = StandardSizes(i, 0)
            .bH = StandardSizes(i, 1)
        End With

        'ユーザー設定
        i = ComboUserSize.SelectedIndex
        With cPublicVar.m_AlbumResizeUserSetting
            .OptionIndex = i
            .bW = UserSizes(i, 0)
            .bH = UserSizes(i, 1)
            .SelectFileSizeType = CType(ComboFileSizeType.SelectedIndex, cPublicVar.EnumResizedFileSizeType)
            ' This is the inverse of the Load conversion: index 4 stores (20 - 4) * 5 = 80.
            .SaveQuality = (20 - ComboSaveQuality.SelectedIndex) * 5
            ' SaveFileSize is replaced only while the capacity box is enabled, so the previous
            ' capacity survives when another file-size type is chosen.
            If txtFileSize.Enabled Then .SaveFileSize = CSng(Val(txtFileSize.Text))
        End With

        '使う条件
        If OptMethod1.Checked Then
            cPublicVar.m_AlbumResizeAuto_UserSetting = cPublicVar.EnumAlbumResizeMethod.MM_Auto
            ' For the automatic method, CalcAutoResizedPicSize is called with the displayed album
            ' tab and the auto setting's bW and bH before that setting becomes the one in use.
            cAlbumObjectDraw.CalcAutoResizedPicSize(cAlbumMultiShow.m_AlbumTabIndex, 0, cPublicVar.m_PicQualityIndex, cPublicVar.m_AlbumResizeAutoSetting.bW, cPublicVar.m_AlbumResizeAutoSetting.bH)
            cPublicVar.m_AlbumResizeSetting.PicResizeSetting = cPublicVar.m_AlbumResizeAutoSetting
        ElseIf OptMethod2.Checked Then
            cPublicVar.m_AlbumResizeAuto_UserSetting = cPublicVar.EnumAlbumResizeMethod.MM_User
            cPublicVar.m_AlbumResizeSetting.PicResizeSetting = cPublicVar.m_AlbumResizeUserSetting
        Else
            cPublicVar.m_AlbumResizeAuto_UserSetting = cPublicVar.EnumAlbumResizeMethod.MM_Standard
            cPublicVar.m_AlbumResizeSetting.PicResizeSetting = cPublicVar.m_AlbumResizeStandardSetting
        End If

        ' Load set FrameTarget.Enabled from where the dialog was opened, so the resize target is
        ' left untouched when adding photos.
        If FrameTarget.Enabled Then
            If OptTarget0.Checked Then
                cAlbumPicResize.m_AlbumPicResizeTarget = cAlbumPicResize.EnumAlbumPicResizeTarget.MM_SelectedPic
            ElseIf OptTarget2.Checked Then
                cAlbumPicResize.m_AlbumPicResizeTarget = cAlbumPicResize.EnumAlbumPicResizeTarget.MM_AllGroupPic
            Else
                cAlbumPicResize.m_AlbumPicResizeTarget = cAlbumPicResize.EnumAlbumPicResizeTarget.MM_AllAlbumPic
            End If
        End If

        ' The form's own DialogResult is not set to OK here; the outcome reaches the caller only
        ' through m_ReturnDialog.
        cDrawPicture.m_ReturnDialog = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        cDrawPicture.m_ReturnDialog = DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Each Paint of the OK and Cancel buttons hands the button and its Graphics to cAlbum1 to draw
    ''' its icon.
    ''' </summary>
    Private Sub btnOK_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles btnOK.Paint
        cAlbum1.btnOKDrawIcon(DirectCast(sender, System.Windows.Forms.Button), e.Graphics)
    End Sub

    Private Sub btnCancel_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles btnCancel.Paint
        cAlbum1.btnCancelDrawIcon(DirectCast(sender, System.Windows.Forms.Button), e.Graphics)
    End Sub

    ''' <summary>
    ''' All three group boxes share this handler, which passes each one to
    ''' cAlbum1.GroupBoxDraw3DStyle.
    ''' </summary>
    Private Sub Frame_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles FrameTarget.Paint, FrameMethod.Paint, FrameFileSize.Paint
        cAlbum1.GroupBoxDraw3DStyle(CType(sender, GroupBox), e.Graphics)
    End Sub
End Class
End Namespace

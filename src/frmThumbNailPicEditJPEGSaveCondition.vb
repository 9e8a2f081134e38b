' Collects the JPEG save options and hands them to the form that owns this dialog. Each time the
' dialog is shown, it reads the owner's current values into the controls and sets the shared
' result to Cancel. OK writes the choices back to the owner and sets the result to OK. Because the
' owner is typed as Object, Option Strict Off is what lets those late-bound member reads and
' writes compile.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
''' <summary>
''' 画像の編集画面で JPEG に保存するときの条件: 画質（元の画質のまま・画質を指定・ファイルサイズを
''' 指定）、サブサンプリング、プログレッシブ。OK で開いた画面（frmThumbNailPicEdit）の
''' emResizedFileSizeType, emSaveQuality, emSaveFileSize と SetJPEGSaveCondition に入れる。
''' 結果は cDrawPicture.m_ReturnDialog。
''' </summary>
Friend Class frmThumbNailPicEditJPEGSaveCondition
    Inherits System.Windows.Forms.Form

    Private optNone As RadioButton
    Private optQuality As RadioButton
    Private optFileSize As RadioButton
    Private numQuality As NumericUpDown
    Private numFileSize As NumericUpDown
    Private cmbSubSampling As ComboBox
    Private chkProgressive As CheckBox
    Private WithEvents btnOK As Button
    Private WithEvents btnCancel As Button

    ''' <summary>
    ''' 開いた画面（遅延バインディングで使う）。
    ''' </summary>
    Private ReadOnly Property OwnerForm() As Object
        Get
            Return Me.Owner
        End Get
    End Property

    Public Sub New()
        Me.Text = "JPEG保存の条件"
        optNone = New RadioButton() : optNone.Text = "元の画質のまま保存する" : optNone.SetBounds(12, 12, 240, 20)
        optQuality = New RadioButton() : optQuality.Text = "画質を指定する(1～100)" : optQuality.SetBounds(12, 38, 180, 20)
        ' The default of 90 stays in place whenever the owner's stored quality is outside 1–100.
        numQuality = New NumericUpDown() : numQuality.Minimum = 1 : numQuality.Maximum = 100 : numQuality.Value = 90 : numQuality.SetBounds(200, 37, 60, 20)
        optFileSize = New RadioButton() : optFileSize.Text = "ファイルサイズを指定する(MB)" : optFileSize.SetBounds(12, 64, 188, 20)
        ' The size is in MB, from 0.01 to 100 with two decimals, and the arrows move it by 0.1.
        numFileSize = New NumericUpDown() : numFileSize.DecimalPlaces = 2 : numFileSize.Minimum = 0.01D : numFileSize.Maximum = 100 : numFileSize.Increment = 0.1D
        numFileSize.Value = 1 : numFileSize.SetBounds(200, 63, 60, 20)
        Dim l1 As New Label() : l1.Text = "サブサンプリング" : l1.SetBounds(12, 98, 100, 18)
        cmbSubSampling = New ComboBox() : cmbSubSampling.DropDownStyle = ComboBoxStyle.DropDownList : cmbSubSampling.SetBounds(120, 95, 80, 20)
        ' Index 0 means 4:4:4 and index 1 means 4:2:2; the show and OK handlers rely on this
        ' order.
        cmbSubSampling.Items.AddRange(New Object() {"4:4:4", "4:2:2"})
        chkProgressive = New CheckBox() : chkProgressive.Text = "プログレッシブ形式で保存する" : chkProgressive.SetBounds(12, 124, 240, 20)
        btnOK = New Button() : btnOK.Text = "OK" : btnOK.SetBounds(104, 156, 80, 26)
        btnCancel = New Button() : btnCancel.Text = "キャンセル" : btnCancel.SetBounds(190, 156, 80, 26)
        Me.Controls.AddRange(New Control() {optNone, optQuality, numQuality, optFileSize, numFileSize, l1, cmbSubSampling, chkProgressive, btnOK, btnCancel})
        Me.AcceptButton = btnOK
        Me.CancelButton = btnCancel
        Me.ClientSize = New Size(282, 194)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.CenterParent
    End Sub

    ''' <summary>
    ''' VisibleChanged also fires when the dialog hides, so only showing runs this code. Resetting
    ''' the result to Cancel means that closing the window without OK reports Cancel.
    ''' </summary>
    Private Sub frmThumbNailPicEditJPEGSaveCondition_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.VisibleChanged
        If Not Me.Visible Then Exit Sub
        cDrawPicture.m_ReturnDialog = DialogResult.Cancel
        Dim kind As cPublicVar.EnumResizedFileSizeType = cPublicVar.EnumResizedFileSizeType.MM_None
        If Owner IsNot Nothing Then
            kind = OwnerForm.emResizedFileSizeType
            If OwnerForm.emSaveQuality >= 1 And OwnerForm.emSaveQuality <= 100 Then numQuality.Value = OwnerForm.emSaveQuality
            ' The value is clamped before it is assigned, because NumericUpDown.Value throws when
            ' given a value outside its range. For example, 250 becomes 100 and 0.005 becomes
            ' 0.01, while zero or a negative value leaves the control unchanged.
            If OwnerForm.emSaveFileSize > 0 Then numFileSize.Value = CDec(Math.Min(100, Math.Max(0.01, OwnerForm.emSaveFileSize)))
        End If
        ' With no owner, kind stays MM_None. If kind matches none of the three values, no option
        ' is checked, and OK then stores MM_None.
        optNone.Checked = (kind = cPublicVar.EnumResizedFileSizeType.MM_None)
        optQuality.Checked = (kind = cPublicVar.EnumResizedFileSizeType.MM_SaveQuality)
        optFileSize.Checked = (kind = cPublicVar.EnumResizedFileSizeType.MM_SaveFileSize)
        ' Any subsampling other than MM_422 is shown as 4:4:4.
        cmbSubSampling.SelectedIndex = If(cPublicVar.m_SubSampling = cPublicVar.EnumSubSampling.MM_422, 1, 0)
        chkProgressive.Checked = (cPublicVar.m_JPEGProgression = EnumJpegProgression.MM_Progress)
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        If Owner IsNot Nothing Then
            If optQuality.Checked Then
                OwnerForm.emResizedFileSizeType = cPublicVar.EnumResizedFileSizeType.MM_SaveQuality
            ElseIf optFileSize.Checked Then
                OwnerForm.emResizedFileSizeType = cPublicVar.EnumResizedFileSizeType.MM_SaveFileSize
            Else
                OwnerForm.emResizedFileSizeType = cPublicVar.EnumResizedFileSizeType.MM_None
            End If
            ' Quality and size are both written back whichever option is chosen, so the unused
            ' value is still kept for the next time. Progressive is passed as the integer 1 or 0.
            OwnerForm.emSaveQuality = CInt(numQuality.Value)
            OwnerForm.emSaveFileSize = CSng(numFileSize.Value)
            OwnerForm.SetJPEGSaveCondition(If(cmbSubSampling.SelectedIndex = 1, cPublicVar.EnumSubSampling.MM_422, cPublicVar.EnumSubSampling.MM_444), _
                                       If(chkProgressive.Checked, 1, 0))
        End If
        ' The result becomes OK even when there is no owner and nothing was written.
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

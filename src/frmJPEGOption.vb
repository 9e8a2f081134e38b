' Lets the user choose JPEG settings for ImageView's Save As: quality in steps of 5, 4:4:4 or
' 4:2:2 subsampling, progressive encoding, and whether Exif and its thumbnail are kept. Load fills
' the quality list and shows ImageView's emSave fields. It first copies in the cPublicVar defaults
' when emSaveQuality is not yet positive. OK writes the controls back into the same fields. The
' outcome is left in cDrawPicture.m_ReturnDialog, preset to Cancel on Load.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
''' <summary>
''' JPEG保存オプション：画像表示(ImageView)で名前を付けてJPEG保存するときの保存品質、
''' サブサンプリング、プログレッシブ、Exif・Exifサムネイルの保存を選ぶ。
''' OK で ImageView の emSaveQuality / emSubSampling / emJPEGProgressive / emFlagSaveExif /
''' emFlagSaveExifThumbNail に入れ、m_ReturnDialog に OK、キャンセルは Cancel。
''' </summary>
Friend Class frmJPEGOption
    Inherits System.Windows.Forms.Form

    Friend WithEvents Frame1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ComboSaveQuality As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents OptSubSampling444 As System.Windows.Forms.RadioButton
    Friend WithEvents OptSubSampling422 As System.Windows.Forms.RadioButton
    Friend WithEvents CheckProgressive As System.Windows.Forms.CheckBox
    Friend WithEvents CheckSaveExif As System.Windows.Forms.CheckBox
    Friend WithEvents CheckSaveExifThumbNail As System.Windows.Forms.CheckBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ComboSaveQuality = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.OptSubSampling444 = New System.Windows.Forms.RadioButton()
        Me.OptSubSampling422 = New System.Windows.Forms.RadioButton()
        Me.CheckProgressive = New System.Windows.Forms.CheckBox()
        Me.CheckSaveExif = New System.Windows.Forms.CheckBox()
        Me.CheckSaveExifThumbNail = New System.Windows.Forms.CheckBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.Frame1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame1
        '
        Me.Frame1.Controls.Add(Me.Label1)
        Me.Frame1.Controls.Add(Me.ComboSaveQuality)
        Me.Frame1.Controls.Add(Me.Label2)
        Me.Frame1.Controls.Add(Me.OptSubSampling444)
        Me.Frame1.Controls.Add(Me.OptSubSampling422)
        Me.Frame1.Controls.Add(Me.CheckProgressive)
        Me.Frame1.Controls.Add(Me.CheckSaveExif)
        Me.Frame1.Controls.Add(Me.CheckSaveExifThumbNail)
        Me.Frame1.Location = New System.Drawing.Point(12, 10)
        Me.Frame1.Size = New System.Drawing.Size(300, 196)
        Me.Frame1.Text = "JPEG保存の設定"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(16, 28)
        Me.Label1.Text = "保存品質(%)"
        '
        'ComboSaveQuality
        '
        Me.ComboSaveQuality.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboSaveQuality.Location = New System.Drawing.Point(120, 24)
        Me.ComboSaveQuality.Size = New System.Drawing.Size(70, 20)
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(16, 60)
        Me.Label2.Text = "サブサンプリング"
        '
        'OptSubSampling444
        '
        Me.OptSubSampling444.AutoSize = True
        Me.OptSubSampling444.Location = New System.Drawing.Point(120, 58)
        Me.OptSubSampling444.Text = "4:4:4(高画質)"
        '
        'OptSubSampling422
        '
        Me.OptSubSampling422.AutoSize = True
        Me.OptSubSampling422.Location = New System.Drawing.Point(120, 80)
        Me.OptSubSampling422.Text = "4:2:2(標準)"
        '
        'CheckProgressive
        '
        Me.CheckProgressive.AutoSize = True
        Me.CheckProgressive.Location = New System.Drawing.Point(16, 112)
        Me.CheckProgressive.Text = "プログレッシブ形式で保存する"
        '
        'CheckSaveExif
        '
        Me.CheckSaveExif.AutoSize = True
        Me.CheckSaveExif.Location = New System.Drawing.Point(16, 138)
        Me.CheckSaveExif.Text = "Exif情報を保存する"
        '
        'CheckSaveExifThumbNail
        '
        Me.CheckSaveExifThumbNail.AutoSize = True
        Me.CheckSaveExifThumbNail.Location = New System.Drawing.Point(36, 162)
        Me.CheckSaveExifThumbNail.Text = "Exifサムネイルも保存する"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(136, 218)
        Me.btnOK.Size = New System.Drawing.Size(84, 26)
        Me.btnOK.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(228, 218)
        Me.btnCancel.Size = New System.Drawing.Size(84, 26)
        Me.btnCancel.Text = "キャンセル"
        '
        'frmJPEGOption
        '
        Me.AcceptButton = Me.btnOK
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(326, 256)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "JPEG保存オプション"
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Private Sub frmJPEGOption_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim nQuality As Integer

        ' 保存ボタン以外で閉じたときはキャンセル
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel

        ' 100, 95 … 5 の 20 項目：項目 i は品質 (20 - i) * 5
        With ComboSaveQuality
            .BeginUpdate()
            .Items.Clear()
            ' The items run from 100 down to 5, so index 0 is 100 and index 19 is 5. Both Load and
            ' btnOK_Click depend on this order.
            For i As Integer = 20 To 1 Step -1
                .Items.Add((i * 5).ToString)
            Next
            .EndUpdate()
        End With

        ' 一度選んだ値は画像表示を閉じるまで残る。初めはオプションの保存設定
        With ImageView
            ' A quality that is not positive marks the fields as never set, so the option defaults
            ' are copied in first.
            If .emSaveQuality <= 0 Then
                .emSaveQuality = cPublicVar.m_SaveQuality
                .emSubSampling = cPublicVar.m_SubSampling
                ' CInt turns the option value into the integer form of the field. Load treats any
                ' non-zero value as progressive.
                .emJPEGProgressive = CInt(cPublicVar.m_JPEGProgression)
                .emFlagSaveExif = cPublicVar.m_FlagSaveExif
                .emFlagSaveExifThumbNail = cPublicVar.m_FlagSaveExifThumbnail
            End If
            nQuality = .emSaveQuality
            ' Clamping to 5..100 keeps the index within 0..19. Qualities between steps round down:
            ' 87 gives 20 - 17 = 3, which shows 85.
            If nQuality < 5 Then nQuality = 5
            If nQuality > 100 Then nQuality = 100
            ComboSaveQuality.SelectedIndex = 20 - nQuality \ 5
            ' Any value other than MM_444 shows as 4:2:2.
            If .emSubSampling = cPublicVar.EnumSubSampling.MM_444 Then
                OptSubSampling444.Checked = True
            Else
                OptSubSampling422.Checked = True
            End If
            CheckProgressive.Checked = (.emJPEGProgressive <> 0)
            CheckSaveExif.Checked = .emFlagSaveExif
            CheckSaveExifThumbNail.Checked = .emFlagSaveExifThumbNail
        End With
        ' Sets the initial enabled state explicitly, because CheckedChanged only fires when the
        ' assignment above actually changed the box.
        CheckSaveExifThumbNail.Enabled = CheckSaveExif.Checked
    End Sub

    Private Sub CheckSaveExif_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckSaveExif.CheckedChanged
        ' Exifサムネイルは Exif を保存するときだけ
        CheckSaveExifThumbNail.Enabled = CheckSaveExif.Checked
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        With ImageView
            ' This is the inverse of the list order: index 0 gives 100 and index 19 gives 5.
            .emSaveQuality = (20 - ComboSaveQuality.SelectedIndex) * 5
            If OptSubSampling444.Checked Then
                .emSubSampling = cPublicVar.EnumSubSampling.MM_444
            Else
                .emSubSampling = cPublicVar.EnumSubSampling.MM_422
            End If
            ' Stored as 1 or 0 to fit the integer field.
            .emJPEGProgressive = If(CheckProgressive.Checked, 1, 0)
            .emFlagSaveExif = CheckSaveExif.Checked
            ' The thumbnail flag is forced off whenever Exif is not saved, even if its disabled
            ' box is still ticked.
            .emFlagSaveExifThumbNail = CheckSaveExif.Checked And CheckSaveExifThumbNail.Checked
        End With
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
End Namespace

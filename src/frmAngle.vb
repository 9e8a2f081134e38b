' Lets the user enter a rotation angle and direction, or pick them by drawing lines on the form
' that opened this dialog. OK stores the angle and direction in cPublicVar, and FormClosing copies
' the outcome into cDrawPicture.m_ReturnDialog. The pick button returns Retry and leaves
' m_frmAngleLoad set. The owner's measured angle then comes back through SetAngle before the
' dialog is shown again. Option Strict Off allows the late-bound calls through OwnerForm.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
''' <summary>
''' 角度を指定して回転: 回転角（度）と向き（時計回り・反時計回り）を m_sngRotateAngle と
''' m_FlagAngleWise に入れる（OK）。「画面で指定」では、開いた画面（emFlagAngleMode）で基準の線と
''' 合わせる線を引いてもらうため、いったん隠れる（m_frmAngleLoad = True、結果は Retry）。
''' 線が引かれると開いた画面が SetAngle でその角度を渡して、もう一度開く。
''' </summary>
Friend Class frmAngle
    Inherits System.Windows.Forms.Form

    Private numAngle As NumericUpDown
    Private optRight As RadioButton
    Private optLeft As RadioButton
    Private WithEvents btnPick As Button
    Private WithEvents btnOK As Button
    Private WithEvents btnCancel As Button
    ''' <summary>
    ''' SetAngle sets this flag and m_StartAngle, and the next VisibleChanged consumes them once and
    ''' clears the flag.
    ''' </summary>
    Private m_FlagStartAngle As Boolean
    Private m_StartAngle As Single
    ''' <summary>
    ''' This result is reset to Cancel on every show, so closing from the title bar reports Cancel.
    ''' </summary>
    Private m_Result As DialogResult

    ''' <summary>
    ''' 開いた画面（遅延バインディングで使う）。
    ''' </summary>
    Private ReadOnly Property OwnerForm() As Object
        Get
            Return Me.Owner
        End Get
    End Property

    Public Sub New()
        Me.Text = "角度を指定して回転"
        Dim l1 As New Label() : l1.Text = "回転角度" : l1.SetBounds(12, 16, 70, 18)
        ' The range is 0 to 360 degrees in half-degree steps, which is why the loaded values below
        ' are clamped before assignment, since NumericUpDown rejects a Value outside its range.
        numAngle = New NumericUpDown() : numAngle.DecimalPlaces = 1 : numAngle.Minimum = 0 : numAngle.Maximum = 360
        numAngle.Increment = 0.5D : numAngle.SetBounds(86, 14, 70, 20)
        Dim l2 As New Label() : l2.Text = "度" : l2.SetBounds(160, 16, 30, 18)
        optRight = New RadioButton() : optRight.Text = "時計回り" : optRight.SetBounds(16, 44, 90, 20)
        optLeft = New RadioButton() : optLeft.Text = "反時計回り" : optLeft.SetBounds(110, 44, 100, 20)
        btnPick = New Button() : btnPick.Text = "画面で指定..." : btnPick.SetBounds(12, 76, 100, 26)
        btnOK = New Button() : btnOK.Text = "OK" : btnOK.SetBounds(118, 110, 80, 26)
        btnCancel = New Button() : btnCancel.Text = "キャンセル" : btnCancel.SetBounds(204, 110, 80, 26)
        Me.Controls.AddRange(New Control() {l1, numAngle, l2, optRight, optLeft, btnPick, btnOK, btnCancel})
        Me.AcceptButton = btnOK
        Me.CancelButton = btnCancel
        Me.ClientSize = New Size(296, 148)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.CenterParent
    End Sub

    ''' <summary>
    ''' 画面で引いた線から求めた角度（度、時計回りが正）を次に開いたときの値にする。
    ''' </summary>
    Public Sub SetAngle(ByVal sngAngle As Single)
        m_StartAngle = sngAngle
        m_FlagStartAngle = True
    End Sub

    Private Sub frmAngle_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.VisibleChanged
        If Not Me.Visible Then Exit Sub
        m_Result = DialogResult.Cancel
        cDrawPicture.m_ReturnDialog = DialogResult.Cancel
        If m_FlagStartAngle Then
            m_FlagStartAngle = False
            ' The sign of the measured angle gives the direction: for example, -30.5 shows 30.5
            ' with counterclockwise selected, and 400 is clamped to 360 clockwise.
            numAngle.Value = CDec(Math.Min(360, Math.Abs(m_StartAngle)))
            optRight.Checked = (m_StartAngle >= 0)
            optLeft.Checked = Not optRight.Checked
        Else
            numAngle.Value = CDec(Math.Min(360, Math.Max(0, Math.Abs(cPublicVar.m_sngRotateAngle))))
            optRight.Checked = cPublicVar.m_FlagAngleWise
            optLeft.Checked = Not cPublicVar.m_FlagAngleWise
        End If
        ' 画面で線を引けるのは、それを受け付ける画面から開いたときだけ
        btnPick.Visible = HasOwnerMember("emFlagAngleMode")
        numAngle.Select()
    End Sub

    Private Function HasOwnerMember(ByVal Name As String) As Boolean
        If Owner Is Nothing Then Return False
        ' GetField and GetProperty with default binding find only public members, so the pick
        ' button stays hidden for owners that lack a public emFlagAngleMode.
        Return Owner.GetType().GetField(Name) IsNot Nothing OrElse Owner.GetType().GetProperty(Name) IsNot Nothing
    End Function

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        cPublicVar.m_sngRotateAngle = CSng(numAngle.Value)
        cPublicVar.m_FlagAngleWise = optRight.Checked
        m_Result = DialogResult.OK
        Call cAlbum1.DoOpacity(Me)
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        m_Result = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub btnPick_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnPick.Click
        ' 開いた画面で２本の線を引いてもらう（このダイアログは隠れて残る）
        m_Result = DialogResult.Retry
        cPublicVar.m_frmAngleLoad = True
        ' These late-bound members must exist on the owner, which VisibleChanged checks only for
        ' emFlagAngleMode.
        OwnerForm.emFlagAngleMode = True
        OwnerForm.AnglePointF1 = Nothing
        OwnerForm.AnglePointF2 = Nothing
        cDrawPicture.m_ReturnDialog = DialogResult.Retry
        OwnerForm.ShowStatusAngleMsg()
        ' For a dialog shown with ShowDialog, setting DialogResult hides it, and FormClosing runs
        ' with m_Result already set to Retry.
        Me.DialogResult = DialogResult.Retry
    End Sub

    Private Sub frmAngle_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        cDrawPicture.m_ReturnDialog = m_Result
        ' Retry keeps m_frmAngleLoad True so the owner knows the dialog is waiting for drawn
        ' lines, while any other outcome clears it.
        If m_Result <> DialogResult.Retry Then cPublicVar.m_frmAngleLoad = False
    End Sub

End Class
End Namespace

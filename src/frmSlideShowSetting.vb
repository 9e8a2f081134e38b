' Edits the slide show interval in seconds, while cPublicVar.m_SlideShowInterval stays in
' milliseconds. Load converts and clamps the stored value into numInterval, and OK converts it
' back and stores it.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
''' <summary>
''' Slide show setting of the photo detail editor: the time each photo stays shown, kept in
''' m_SlideShowInterval (milliseconds), which the slide show timer takes when the dialog closes.
''' </summary>
Friend Class frmSlideShowSetting
    Inherits System.Windows.Forms.Form

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents numInterval As System.Windows.Forms.NumericUpDown
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.numInterval = New System.Windows.Forms.NumericUpDown()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        CType(Me.numInterval, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(16, 22)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "表示間隔"
        '
        'numInterval
        '
        Me.numInterval.DecimalPlaces = 1
        Me.numInterval.Increment = New Decimal(New Integer() {5, 0, 0, 65536})
        Me.numInterval.Location = New System.Drawing.Point(90, 18)
        Me.numInterval.Maximum = New Decimal(New Integer() {60, 0, 0, 0})
        Me.numInterval.Minimum = New Decimal(New Integer() {5, 0, 0, 65536})
        Me.numInterval.Name = "numInterval"
        Me.numInterval.Size = New System.Drawing.Size(70, 19)
        Me.numInterval.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(166, 22)
        Me.Label2.Name = "Label2"
        Me.Label2.Text = "秒"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(60, 58)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(80, 26)
        Me.btnOK.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(146, 58)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(80, 26)
        Me.btnCancel.Text = "キャンセル"
        '
        'frmSlideShowSetting
        '
        Me.AcceptButton = Me.btnOK
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(240, 96)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.numInterval)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSlideShowSetting"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "スライドショーの設定"
        CType(Me.numInterval, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Private Sub frmSlideShowSetting_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Preset so that closing the window without OK reports Cancel.
        m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel
        ' Converts milliseconds to seconds, then clamps the result, because NumericUpDown throws
        ' when Value is set outside Minimum..Maximum. For example, 2500 gives 2.5 and 90000 gives
        ' 60.
        Dim sec As Decimal = CDec(cPublicVar.m_SlideShowInterval / 1000)
        If sec < numInterval.Minimum Then sec = numInterval.Minimum
        If sec > numInterval.Maximum Then sec = numInterval.Maximum
        numInterval.Value = sec
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        DlgTakeTypedNumbers(numInterval)
        ' Converts seconds back to milliseconds as a Single, so 2.5 becomes 2500.
        cPublicVar.m_SlideShowInterval = CSng(numInterval.Value * 1000)
        m_ReturnDialog = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
End Namespace

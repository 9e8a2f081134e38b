' Warns that the older workbook format cannot keep some lines, and stores the user's choice in the
' shared cDrawPicture.m_ReturnDialog so it can be read after the dialog closes. Enter and Escape
' both press the No button, and closing from the title bar keeps the No that Load presets.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
''' <summary>
''' Excel 97-2003 形式（.xls）で保存するときの注意：斜め・縦の寸法線や角度の付いた引き出し線は、この形式では
''' 正しく保存できない。「このまま保存」は Yes、「保存形式を選び直す」は No を cDrawPicture.m_ReturnDialog に残す。
''' </summary>
Public Class frmExcelSaveAlarm
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents btnYes As System.Windows.Forms.Button
    Friend WithEvents btnNo As System.Windows.Forms.Button

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.btnYes = New System.Windows.Forms.Button()
        Me.btnNo = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblMessage
        '
        Me.lblMessage.Location = New System.Drawing.Point(16, 16)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(400, 80)
        Me.lblMessage.Text = "アルバムに、斜めまたは縦の寸法線、角度の付いた引き出し線があります。" & vbCrLf & _
                             "Excel97-2003ブック（*.xls）で保存すると、これらは正しく保存されません。" & vbCrLf & vbCrLf & _
                             "正しく保存するには、Excelブック（*.xlsx）を選んでください。"
        '
        'btnYes
        '
        Me.btnYes.Location = New System.Drawing.Point(166, 106)
        Me.btnYes.Name = "btnYes"
        Me.btnYes.Size = New System.Drawing.Size(120, 26)
        Me.btnYes.Text = "このまま保存"
        '
        'btnNo
        '
        Me.btnNo.Location = New System.Drawing.Point(292, 106)
        Me.btnNo.Name = "btnNo"
        Me.btnNo.Size = New System.Drawing.Size(124, 26)
        Me.btnNo.Text = "保存形式を選び直す"
        '
        'frmExcelSaveAlarm
        '
        Me.AcceptButton = Me.btnNo
        Me.CancelButton = Me.btnNo
        Me.ClientSize = New System.Drawing.Size(432, 144)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.btnYes)
        Me.Controls.Add(Me.btnNo)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmExcelSaveAlarm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Excel保存の注意"
        Me.ResumeLayout(False)
    End Sub

    Private Sub frmExcelSaveAlarm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' No is preset here, so only the Yes button can leave Yes behind.
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.No
    End Sub

    Private Sub btnYes_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnYes.Click
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.Yes
        Me.Close()
    End Sub

    Private Sub btnNo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNo.Click
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.No
        Me.Close()
    End Sub

End Class
End Namespace

' Lets the user pick a page from 1 to the album's total and, after the form closes, asks cAlbum1
' to show that page. The shared result starts as Cancel and becomes OK only through the OK button.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
''' <summary>
''' ページ指定：番号を入れたページをアルバム欄に表示する（cAlbum1.ShowIndicatedPage）。
''' </summary>
Public Class frmPageIndicate
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents NumPage As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblTotal As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.NumPage = New System.Windows.Forms.NumericUpDown()
        Me.lblTotal = New System.Windows.Forms.Label()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        CType(Me.NumPage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblMessage
        '
        Me.lblMessage.Location = New System.Drawing.Point(16, 18)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(110, 18)
        Me.lblMessage.Text = "表示するページ："
        '
        'NumPage
        '
        Me.NumPage.Location = New System.Drawing.Point(128, 15)
        Me.NumPage.Minimum = New Decimal(1)
        Me.NumPage.Maximum = New Decimal(1)
        Me.NumPage.Name = "NumPage"
        Me.NumPage.Size = New System.Drawing.Size(64, 19)
        Me.NumPage.Value = New Decimal(1)
        '
        'lblTotal
        '
        Me.lblTotal.Location = New System.Drawing.Point(198, 18)
        Me.lblTotal.Name = "lblTotal"
        Me.lblTotal.Size = New System.Drawing.Size(90, 18)
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(120, 50)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(80, 26)
        Me.btnOK.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(206, 50)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(80, 26)
        Me.btnCancel.Text = "キャンセル"
        '
        'frmPageIndicate
        '
        Me.AcceptButton = Me.btnOK
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(300, 88)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.NumPage)
        Me.Controls.Add(Me.lblTotal)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPageIndicate"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ページ指定"
        CType(Me.NumPage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
    End Sub

    Private Sub frmPageIndicate_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim TotalPage As Integer = cPublicVar.m_TotalpageNum
        Dim Index As Integer
        ' Raising a total of 0 to 1 keeps the range at 1..1, so the control never gets a maximum
        ' below its minimum of 1.
        If TotalPage < 1 Then TotalPage = 1
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel
        NumPage.Maximum = TotalPage
        ' The current page is clamped into range: with a total of 5, a returned 0 becomes 1 and 9
        ' becomes 5.
        NumPage.Value = Math.Min(Math.Max(cAlbum1.GetSelectedPage(Index), 1), TotalPage)
        lblTotal.Text = "/ " & TotalPage.ToString() & " ページ"
    End Sub

    ''' <summary>
    ''' Shown runs once the form is visible, so selecting all the text here lets typing replace the
    ''' number directly.
    ''' </summary>
    Private Sub frmPageIndicate_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        NumPage.Select(0, NumPage.Text.Length)
        NumPage.Select()
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        DlgTakeTypedNumbers(NumPage)
        ' The page is copied to a local before Close, and DoEvents lets the closing form repaint
        ' before the requested page is displayed.
        Dim PageNum As Integer = CInt(NumPage.Value)
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.OK
        Me.Close()
        Application.DoEvents()
        cAlbum1.ShowIndicatedPage(PageNum)
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
End Namespace

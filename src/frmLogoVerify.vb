' Load reads the image path from the owner by name, shows a detached copy of the image and sets No
' as the default answer. OK stores the checkbox in cPublicVar.m_FlagLogoApply and answers OK. The
' picture is disposed before loading and again in FormClosed, so the form holds at most one bitmap
' and releases it on close. The two Paint handlers draw icons onto the buttons through cAlbum1.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Imports System.Drawing

Namespace FreePhotomasterPro.NET
''' <summary>
''' ヘッダー・フッターのロゴマークとして登録する画像（呼び出し元の emLogoFilePath）を見せて、
''' 登録するかを聞く。「登録ロゴをロゴ設定に適用する」の選択を m_FlagLogoApply に、
''' 結果を m_ReturnDialog（OK：登録する / No：登録しない）に返す。
''' </summary>
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmLogoVerify
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents PicLogo As System.Windows.Forms.PictureBox
    Friend WithEvents lblFileName As System.Windows.Forms.Label
    Friend WithEvents CheckLogoApply As System.Windows.Forms.CheckBox
    Public WithEvents btnOK As System.Windows.Forms.Button
    Public WithEvents btnCancel As System.Windows.Forms.Button

    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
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
        Me.Label1 = New System.Windows.Forms.Label
        Me.PicLogo = New System.Windows.Forms.PictureBox
        Me.lblFileName = New System.Windows.Forms.Label
        Me.CheckLogoApply = New System.Windows.Forms.CheckBox
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        CType(Me.PicLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(16, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "この画像をロゴマークとして登録します。よろしいですか?"
        '
        'PicLogo
        '
        Me.PicLogo.BackColor = System.Drawing.Color.White
        Me.PicLogo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PicLogo.Location = New System.Drawing.Point(16, 34)
        Me.PicLogo.Name = "PicLogo"
        Me.PicLogo.Size = New System.Drawing.Size(320, 120)
        Me.PicLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PicLogo.TabStop = False
        '
        'lblFileName
        '
        Me.lblFileName.AutoEllipsis = True
        Me.lblFileName.Location = New System.Drawing.Point(16, 160)
        Me.lblFileName.Name = "lblFileName"
        Me.lblFileName.Size = New System.Drawing.Size(320, 16)
        '
        'CheckLogoApply
        '
        Me.CheckLogoApply.AutoSize = True
        Me.CheckLogoApply.Location = New System.Drawing.Point(16, 184)
        Me.CheckLogoApply.Name = "CheckLogoApply"
        Me.CheckLogoApply.TabIndex = 0
        Me.CheckLogoApply.Text = "登録ロゴをロゴ設定に適用する"
        '
        'btnOK
        '
        Me.btnOK.BackColor = System.Drawing.Color.White
        Me.btnOK.Location = New System.Drawing.Point(190, 214)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(70, 30)
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "   OK"
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.Color.White
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(266, 214)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(70, 30)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "   Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'frmLogoVerify
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(352, 256)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.PicLogo)
        Me.Controls.Add(Me.lblFileName)
        Me.Controls.Add(Me.CheckLogoApply)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmLogoVerify"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "ロゴマークの登録"
        CType(Me.PicLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Private Sub frmLogoVerify_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim strPath As String = String.Empty
        '登録する画像は呼び出し元（LayoutEdit / frmFormat）の emLogoFilePath
        If Me.Owner IsNot Nothing Then
            Try
                ' CallByName reads the property by name at run time, so any owner exposing
                ' emLogoFilePath works; any failure leaves the path empty and no image is shown.
                strPath = CStr(CallByName(Me.Owner, "emLogoFilePath", CallType.Get))
            Catch
                strPath = String.Empty
            End Try
        End If
        lblFileName.Text = strPath
        If PicLogo.Image IsNot Nothing Then
            PicLogo.Image.Dispose()
            PicLogo.Image = Nothing
        End If
        If strPath <> String.Empty AndAlso System.IO.File.Exists(strPath) Then
            'ファイルを掴んだままにしないよう複製して表示する
            Try
                Using img As Image = Image.FromFile(strPath)
                    PicLogo.Image = New Bitmap(img)
                End Using
            Catch
                ' When Image.FromFile throws, cDrawPicture.GetBitFieldsBitmap gets a second try at
                ' reading the file.
                PicLogo.Image = cDrawPicture.GetBitFieldsBitmap(strPath)
            End Try
        End If
        CheckLogoApply.Checked = cPublicVar.m_FlagLogoApply
        ' Set last, so Cancel, Esc or closing the form all report No, and only btnOK_Click turns
        ' it into OK.
        cDrawPicture.m_ReturnDialog = DialogResult.No
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' The checkbox choice is saved only on OK; Cancel keeps the earlier value.
        cPublicVar.m_FlagLogoApply = CheckLogoApply.Checked
        cDrawPicture.m_ReturnDialog = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        cDrawPicture.m_ReturnDialog = DialogResult.No
        Me.Close()
    End Sub

    Private Sub frmLogoVerify_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        If PicLogo.Image IsNot Nothing Then
            PicLogo.Image.Dispose()
            PicLogo.Image = Nothing
        End If
    End Sub

    Private Sub btnOK_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles btnOK.Paint
        cAlbum1.btnOKDrawIcon(DirectCast(sender, System.Windows.Forms.Button), e.Graphics)
    End Sub

    Private Sub btnCancel_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles btnCancel.Paint
        cAlbum1.btnCancelDrawIcon(DirectCast(sender, System.Windows.Forms.Button), e.Graphics)
    End Sub
End Class
End Namespace

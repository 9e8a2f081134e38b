Namespace FreePhotomasterPro.NET
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmManualOverExposure
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblA3A2 = New System.Windows.Forms.Label
        Me.Label33 = New System.Windows.Forms.Label
        Me.lblA3 = New System.Windows.Forms.Label
        Me.Label31 = New System.Windows.Forms.Label
        Me.lblA2 = New System.Windows.Forms.Label
        Me.Label30 = New System.Windows.Forms.Label
        Me.lblA1 = New System.Windows.Forms.Label
        Me.Label28 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtP2 = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtP1 = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtN2 = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtN1 = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtN3 = New System.Windows.Forms.TextBox
        Me.btnHist = New System.Windows.Forms.Button
        Me.btnDoAction = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.lblA4 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'lblA3A2
        '
        Me.lblA3A2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblA3A2.Location = New System.Drawing.Point(77, 166)
        Me.lblA3A2.Name = "lblA3A2"
        Me.lblA3A2.Size = New System.Drawing.Size(61, 19)
        Me.lblA3A2.TabIndex = 77
        Me.lblA3A2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(33, 169)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(45, 12)
        Me.Label33.TabIndex = 76
        Me.Label33.Text = "A3/A2："
        '
        'lblA3
        '
        Me.lblA3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblA3.Location = New System.Drawing.Point(56, 139)
        Me.lblA3.Name = "lblA3"
        Me.lblA3.Size = New System.Drawing.Size(53, 19)
        Me.lblA3.TabIndex = 75
        Me.lblA3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(33, 142)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(25, 12)
        Me.Label31.TabIndex = 74
        Me.Label31.Text = "A3："
        '
        'lblA2
        '
        Me.lblA2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblA2.Location = New System.Drawing.Point(154, 111)
        Me.lblA2.Name = "lblA2"
        Me.lblA2.Size = New System.Drawing.Size(61, 19)
        Me.lblA2.TabIndex = 73
        Me.lblA2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(131, 114)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(25, 12)
        Me.Label30.TabIndex = 72
        Me.Label30.Text = "A2："
        '
        'lblA1
        '
        Me.lblA1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblA1.Location = New System.Drawing.Point(56, 111)
        Me.lblA1.Name = "lblA1"
        Me.lblA1.Size = New System.Drawing.Size(53, 19)
        Me.lblA1.TabIndex = 71
        Me.lblA1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(33, 114)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(25, 12)
        Me.Label28.TabIndex = 70
        Me.Label28.Text = "A1："
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(127, 51)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(24, 12)
        Me.Label4.TabIndex = 69
        Me.Label4.Text = "P2："
        '
        'txtP2
        '
        Me.txtP2.Location = New System.Drawing.Point(220, 48)
        Me.txtP2.Name = "txtP2"
        Me.txtP2.Size = New System.Drawing.Size(41, 19)
        Me.txtP2.TabIndex = 68
        Me.txtP2.Text = "3.0"
        Me.txtP2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(127, 26)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(24, 12)
        Me.Label3.TabIndex = 67
        Me.Label3.Text = "P1："
        '
        'txtP1
        '
        Me.txtP1.Location = New System.Drawing.Point(221, 23)
        Me.txtP1.Name = "txtP1"
        Me.txtP1.Size = New System.Drawing.Size(41, 19)
        Me.txtP1.TabIndex = 66
        Me.txtP1.Text = "5"
        Me.txtP1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(25, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(25, 12)
        Me.Label2.TabIndex = 65
        Me.Label2.Text = "N2："
        '
        'txtN2
        '
        Me.txtN2.Location = New System.Drawing.Point(56, 45)
        Me.txtN2.Name = "txtN2"
        Me.txtN2.Size = New System.Drawing.Size(41, 19)
        Me.txtN2.TabIndex = 64
        Me.txtN2.Text = "235"
        Me.txtN2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(25, 26)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(25, 12)
        Me.Label1.TabIndex = 63
        Me.Label1.Text = "N1："
        '
        'txtN1
        '
        Me.txtN1.Location = New System.Drawing.Point(56, 23)
        Me.txtN1.Name = "txtN1"
        Me.txtN1.Size = New System.Drawing.Size(41, 19)
        Me.txtN1.TabIndex = 62
        Me.txtN1.Text = "50"
        Me.txtN1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(25, 73)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(25, 12)
        Me.Label5.TabIndex = 79
        Me.Label5.Text = "N3："
        '
        'txtN3
        '
        Me.txtN3.Location = New System.Drawing.Point(56, 70)
        Me.txtN3.Name = "txtN3"
        Me.txtN3.Size = New System.Drawing.Size(41, 19)
        Me.txtN3.TabIndex = 78
        Me.txtN3.Text = "245"
        Me.txtN3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'btnHist
        '
        Me.btnHist.BackColor = System.Drawing.Color.Lime
        Me.btnHist.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnHist.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnHist.Location = New System.Drawing.Point(140, 216)
        Me.btnHist.Name = "btnHist"
        Me.btnHist.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnHist.Size = New System.Drawing.Size(102, 25)
        Me.btnHist.TabIndex = 83
        Me.btnHist.Text = "ヒストグラム表示"
        Me.btnHist.UseVisualStyleBackColor = False
        '
        'btnDoAction
        '
        Me.btnDoAction.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnDoAction.Location = New System.Drawing.Point(248, 216)
        Me.btnDoAction.Name = "btnDoAction"
        Me.btnDoAction.Size = New System.Drawing.Size(97, 25)
        Me.btnDoAction.TabIndex = 82
        Me.btnDoAction.Text = "補正実行"
        Me.btnDoAction.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(385, 216)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(60, 25)
        Me.btnCancel.TabIndex = 81
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(385, 185)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(60, 25)
        Me.btnOK.TabIndex = 80
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(268, 26)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(25, 12)
        Me.Label6.TabIndex = 84
        Me.Label6.Text = "% = "
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(152, 26)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(63, 12)
        Me.Label9.TabIndex = 87
        Me.Label9.Text = "全画素数の"
        '
        'lblA4
        '
        Me.lblA4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblA4.Location = New System.Drawing.Point(296, 23)
        Me.lblA4.Name = "lblA4"
        Me.lblA4.Size = New System.Drawing.Size(61, 19)
        Me.lblA4.TabIndex = 88
        Me.lblA4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(363, 26)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(17, 12)
        Me.Label8.TabIndex = 89
        Me.Label8.Text = "個"
        '
        'frmManualOverExposure
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(463, 256)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.lblA4)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.btnHist)
        Me.Controls.Add(Me.btnDoAction)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtN3)
        Me.Controls.Add(Me.lblA3A2)
        Me.Controls.Add(Me.Label33)
        Me.Controls.Add(Me.lblA3)
        Me.Controls.Add(Me.Label31)
        Me.Controls.Add(Me.lblA2)
        Me.Controls.Add(Me.Label30)
        Me.Controls.Add(Me.lblA1)
        Me.Controls.Add(Me.Label28)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtP2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtP1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtN2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtN1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmManualOverExposure"
        Me.Text = "手動白飛び補正"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblA3A2 As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents lblA3 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents lblA2 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents lblA1 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtP2 As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtP1 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtN2 As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtN1 As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtN3 As System.Windows.Forms.TextBox
    Public WithEvents btnHist As System.Windows.Forms.Button
    Friend WithEvents btnDoAction As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents lblA4 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
End Class
End Namespace

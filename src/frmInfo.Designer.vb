Namespace FreePhotomasterPro.NET
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInfo
  Inherits System.Windows.Forms.Form
#Region "Windows フォーム デザイナで生成されたコード "

  <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
    MyBase.New()
    'この呼び出しは Windows フォーム デザイナで必要です。
    InitializeComponent()
  End Sub
  'Form は コンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
  <System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
    If disposing Then
      If Not components Is Nothing Then
        components.Dispose()
      End If
    End If
    MyBase.Dispose(disposing)
  End Sub
  'Windows フォーム デザイナで必要です
  Private components As System.ComponentModel.IContainer
    Public WithEvents PicInfoIcon As System.Windows.Forms.PictureBox
    Public WithEvents btnOK As System.Windows.Forms.Button
    Public WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
  'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です
  'Windows フォーム デザイナを使用して変更できます。  
  'コード エディタを使って変更しないでください。
  <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmInfo))
        Me.PicInfoIcon = New System.Windows.Forms.PictureBox
        Me.btnOK = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.lblHyperLink2 = New System.Windows.Forms.LinkLabel
        Me.Label5 = New System.Windows.Forms.Label
        Me.lblHyperLink = New System.Windows.Forms.LinkLabel
        Me.Label2 = New System.Windows.Forms.Label
        Me.lblLast10days1 = New System.Windows.Forms.Label
        Me.lblLast10Days2 = New System.Windows.Forms.Label
        Me.lblOverUse = New System.Windows.Forms.Label
        Me.btnRegLicense = New System.Windows.Forms.Button
        Me.btnMovie = New System.Windows.Forms.Button
        CType(Me.PicInfoIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'PicInfoIcon
        '
        Me.PicInfoIcon.BackColor = System.Drawing.Color.White
        Me.PicInfoIcon.Cursor = System.Windows.Forms.Cursors.Default
        Me.PicInfoIcon.ForeColor = System.Drawing.SystemColors.WindowText
        Me.PicInfoIcon.Location = New System.Drawing.Point(18, 17)
        Me.PicInfoIcon.Name = "PicInfoIcon"
        Me.PicInfoIcon.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PicInfoIcon.Size = New System.Drawing.Size(41, 41)
        Me.PicInfoIcon.TabIndex = 9
        Me.PicInfoIcon.TabStop = False
        '
        'btnOK
        '
        Me.btnOK.BackColor = System.Drawing.Color.White
        Me.btnOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnOK.Location = New System.Drawing.Point(266, 256)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnOK.Size = New System.Drawing.Size(81, 30)
        Me.btnOK.TabIndex = 5
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.White
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(42, 105)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(318, 34)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "永続使用(期限なし)をご希望の場合は、製品版をご購入下さい。製品版は、" & _
            "弊社ホームページもしくはVectorにて販売中です。"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.Location = New System.Drawing.Point(66, 17)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(250, 12)
        Me.Label3.TabIndex = 11
        Me.Label3.Text = "お使いのソフトは、フォトマスターIIPro【フリー版】です。"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.White
        Me.Label4.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label4.Location = New System.Drawing.Point(65, 43)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(190, 12)
        Me.Label4.TabIndex = 12
        Me.Label4.Text = "本ソフトの使用期限は、残り10日です。"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lblHyperLink2)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.lblHyperLink)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Location = New System.Drawing.Point(33, 140)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(314, 70)
        Me.GroupBox1.TabIndex = 13
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "製品版の販売サイト"
        '
        'lblHyperLink2
        '
        Me.lblHyperLink2.Location = New System.Drawing.Point(132, 44)
        Me.lblHyperLink2.Name = "lblHyperLink2"
        Me.lblHyperLink2.Size = New System.Drawing.Size(133, 12)
        Me.lblHyperLink2.TabIndex = 14
        Me.lblHyperLink2.TabStop = True
        Me.lblHyperLink2.Text = "http://px.a8.net/svt/ejp?a8mat=A8_AFFILIATE_ID&a8ejpredirect=http%3A%2F%2F" & _
            "www.vector.co.jp%2Fsoft%2Fwinnt%2Fbusiness%2Fse493672.html%3F_ga%3D1.268923319.739" & _
            "801084.1410133145"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.White
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Image = CType(resources.GetObject("Label5.Image"), System.Drawing.Image)
        Me.Label5.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label5.Location = New System.Drawing.Point(10, 44)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(130, 12)
        Me.Label5.TabIndex = 13
        Me.Label5.Text = "     ベクター販売サイト・・・"
        '
        'lblHyperLink
        '
        Me.lblHyperLink.AutoSize = True
        Me.lblHyperLink.Location = New System.Drawing.Point(132, 20)
        Me.lblHyperLink.Name = "lblHyperLink"
        Me.lblHyperLink.Size = New System.Drawing.Size(133, 12)
        Me.lblHyperLink.TabIndex = 12
        Me.lblHyperLink.TabStop = True
        Me.lblHyperLink.Text = "http://www.lanraren.jp/"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.White
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Image = CType(resources.GetObject("Label2.Image"), System.Drawing.Image)
        Me.Label2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label2.Location = New System.Drawing.Point(10, 20)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(122, 12)
        Me.Label2.TabIndex = 11
        Me.Label2.Text = "     サンプル工房HP・・・"
        '
        'lblLast10days1
        '
        Me.lblLast10days1.BackColor = System.Drawing.Color.White
        Me.lblLast10days1.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLast10days1.ForeColor = System.Drawing.Color.Blue
        Me.lblLast10days1.Location = New System.Drawing.Point(42, 70)
        Me.lblLast10days1.Name = "lblLast10days1"
        Me.lblLast10days1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLast10days1.Size = New System.Drawing.Size(291, 30)
        Me.lblLast10days1.TabIndex = 14
        Me.lblLast10days1.Text = "【ご注意】１年の使用期限が迫っています。  お早めに製品版をお買い求め下" & _
            "さい。"
        Me.lblLast10days1.Visible = False
        '
        'lblLast10Days2
        '
        Me.lblLast10Days2.AutoSize = True
        Me.lblLast10Days2.BackColor = System.Drawing.Color.White
        Me.lblLast10Days2.ForeColor = System.Drawing.Color.Red
        Me.lblLast10Days2.Location = New System.Drawing.Point(120, 70)
        Me.lblLast10Days2.Name = "lblLast10Days2"
        Me.lblLast10Days2.Size = New System.Drawing.Size(129, 12)
        Me.lblLast10Days2.TabIndex = 15
        Me.lblLast10Days2.Text = "使用期限が迫っています。"
        Me.lblLast10Days2.Visible = False
        '
        'lblOverUse
        '
        Me.lblOverUse.BackColor = System.Drawing.Color.White
        Me.lblOverUse.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblOverUse.ForeColor = System.Drawing.Color.Red
        Me.lblOverUse.Location = New System.Drawing.Point(69, 13)
        Me.lblOverUse.Name = "lblOverUse"
        Me.lblOverUse.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblOverUse.Size = New System.Drawing.Size(291, 30)
        Me.lblOverUse.TabIndex = 16
        Me.lblOverUse.Text = "【ご注意】１年の使用期限が過ぎたため、本フリー版は使用できません。ご了承下さ" & _
            "い。"
        Me.lblOverUse.Visible = False
        '
        'btnRegLicense
        '
        Me.btnRegLicense.BackColor = System.Drawing.Color.White
        Me.btnRegLicense.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnRegLicense.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnRegLicense.Location = New System.Drawing.Point(33, 261)
        Me.btnRegLicense.Name = "btnRegLicense"
        Me.btnRegLicense.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnRegLicense.Size = New System.Drawing.Size(190, 25)
        Me.btnRegLicense.TabIndex = 17
        Me.btnRegLicense.Text = "購入後のライセンス登録方法"
        Me.btnRegLicense.UseVisualStyleBackColor = False
        '
        'btnMovie
        '
        Me.btnMovie.Image = CType(resources.GetObject("btnMovie.Image"), System.Drawing.Image)
        Me.btnMovie.Location = New System.Drawing.Point(33, 223)
        Me.btnMovie.Name = "btnMovie"
        Me.btnMovie.Size = New System.Drawing.Size(190, 32)
        Me.btnMovie.TabIndex = 18
        Me.btnMovie.UseVisualStyleBackColor = True
        '
        'frmInfo
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(372, 311)
        Me.Controls.Add(Me.btnMovie)
        Me.Controls.Add(Me.btnRegLicense)
        Me.Controls.Add(Me.lblOverUse)
        Me.Controls.Add(Me.lblLast10Days2)
        Me.Controls.Add(Me.lblLast10days1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.PicInfoIcon)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmInfo"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "製品版のお知らせ"
        CType(Me.PicInfoIcon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

  End Sub
  Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
  Friend WithEvents lblHyperLink2 As System.Windows.Forms.LinkLabel
  Public WithEvents Label5 As System.Windows.Forms.Label
  Friend WithEvents lblHyperLink As System.Windows.Forms.LinkLabel
  Public WithEvents Label2 As System.Windows.Forms.Label
  Public WithEvents lblLast10days1 As System.Windows.Forms.Label
  Friend WithEvents lblLast10Days2 As System.Windows.Forms.Label
  Public WithEvents lblOverUse As System.Windows.Forms.Label
  Public WithEvents btnRegLicense As System.Windows.Forms.Button
  Friend WithEvents btnMovie As System.Windows.Forms.Button

#End Region
End Class
End Namespace

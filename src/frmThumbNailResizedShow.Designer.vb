Namespace FreePhotomasterPro.NET
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmThumbNailResizedShow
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmThumbNailResizedShow))
        Me.btnClose = New System.Windows.Forms.Button()
        Me.lblFileName = New System.Windows.Forms.Label()
        Me.BackPanel1 = New System.Windows.Forms.Panel()
        Me.PictAll = New System.Windows.Forms.PictureBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblFolderPath = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.btnPicResizeSetting = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.lblCompUnit = New System.Windows.Forms.Label()
        Me.lblCompVal = New System.Windows.Forms.Label()
        Me.lblComp = New System.Windows.Forms.Label()
        Me.lblPicSize = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.btnPanoramaResizeSetting = New System.Windows.Forms.Button()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.lblPanoramaCompUnit = New System.Windows.Forms.Label()
        Me.lblPanoramaCompVal = New System.Windows.Forms.Label()
        Me.lblPanoramaComp = New System.Windows.Forms.Label()
        Me.lblPanoramaSize = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.BackPanel2 = New System.Windows.Forms.Panel()
        Me.PictBefore = New System.Windows.Forms.PictureBox()
        Me.BackPanel3 = New System.Windows.Forms.Panel()
        Me.PictAfter = New System.Windows.Forms.PictureBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lblResizeBefore = New System.Windows.Forms.Label()
        Me.lblResizeAfter = New System.Windows.Forms.Label()
        Me.PictArrow = New System.Windows.Forms.PictureBox()
        Me.lblZoomBefore = New System.Windows.Forms.Label()
        Me.lblZoomAfter = New System.Windows.Forms.Label()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.Label9 = New System.Windows.Forms.Label()
        Me.PanelWaiting = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btn縮小 = New System.Windows.Forms.Button()
        Me.btn拡大 = New System.Windows.Forms.Button()
        Me.btn全体表示 = New System.Windows.Forms.Button()
        Me.btnFirst = New System.Windows.Forms.Button()
        Me.btnLast = New System.Windows.Forms.Button()
        Me.btnBack = New System.Windows.Forms.Button()
        Me.btnForward = New System.Windows.Forms.Button()
        Me.lblPhotoTypeBefore = New System.Windows.Forms.Label()
        Me.lblPhotoTypeAfter = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblTotalNum = New System.Windows.Forms.Label()
        Me.txtPicNum = New System.Windows.Forms.TextBox()
        Me.btnPic2 = New System.Windows.Forms.Panel()
        Me.btnPic = New System.Windows.Forms.Panel()
        Me.BackPanel1.SuspendLayout()
        CType(Me.PictAll, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.BackPanel2.SuspendLayout()
        CType(Me.PictBefore, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.BackPanel3.SuspendLayout()
        CType(Me.PictAfter, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictArrow, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelWaiting.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.btnPic2.SuspendLayout()
        Me.btnPic.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnClose
        '
        Me.btnClose.BackColor = System.Drawing.Color.White
        Me.btnClose.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnClose.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnClose.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnClose.Location = New System.Drawing.Point(880, 615)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnClose.Size = New System.Drawing.Size(78, 29)
        Me.btnClose.TabIndex = 27
        Me.btnClose.Text = "閉じる"
        Me.btnClose.UseVisualStyleBackColor = False
        '
        'lblFileName
        '
        Me.lblFileName.AutoSize = True
        Me.lblFileName.Location = New System.Drawing.Point(15, 15)
        Me.lblFileName.Name = "lblFileName"
        Me.lblFileName.Size = New System.Drawing.Size(0, 12)
        Me.lblFileName.TabIndex = 30
        '
        'BackPanel1
        '
        Me.BackPanel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.BackPanel1.Controls.Add(Me.PictAll)
        Me.BackPanel1.Location = New System.Drawing.Point(12, 32)
        Me.BackPanel1.Name = "BackPanel1"
        Me.BackPanel1.Size = New System.Drawing.Size(200, 150)
        Me.BackPanel1.TabIndex = 31
        '
        'PictAll
        '
        Me.PictAll.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.PictAll.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictAll.Location = New System.Drawing.Point(0, 0)
        Me.PictAll.Name = "PictAll"
        Me.PictAll.Size = New System.Drawing.Size(196, 146)
        Me.PictAll.TabIndex = 1
        Me.PictAll.TabStop = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(235, 15)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(146, 12)
        Me.Label2.TabIndex = 32
        Me.Label2.Text = "<現在表示中の画像フォルダ>"
        '
        'lblFolderPath
        '
        Me.lblFolderPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblFolderPath.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblFolderPath.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblFolderPath.Location = New System.Drawing.Point(228, 32)
        Me.lblFolderPath.Name = "lblFolderPath"
        Me.lblFolderPath.Size = New System.Drawing.Size(603, 40)
        Me.lblFolderPath.TabIndex = 33
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.btnPicResizeSetting)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.lblCompUnit)
        Me.GroupBox1.Controls.Add(Me.lblCompVal)
        Me.GroupBox1.Controls.Add(Me.lblComp)
        Me.GroupBox1.Controls.Add(Me.lblPicSize)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(228, 85)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(288, 97)
        Me.GroupBox1.TabIndex = 34
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "リサイズ条件(通常写真)"
        '
        'btnPicResizeSetting
        '
        Me.btnPicResizeSetting.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnPicResizeSetting.Location = New System.Drawing.Point(215, 54)
        Me.btnPicResizeSetting.Name = "btnPicResizeSetting"
        Me.btnPicResizeSetting.Size = New System.Drawing.Size(66, 21)
        Me.btnPicResizeSetting.TabIndex = 40
        Me.btnPicResizeSetting.Text = "設定変更"
        Me.btnPicResizeSetting.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label7.Location = New System.Drawing.Point(105, 75)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(135, 12)
        Me.Label7.TabIndex = 38
        Me.Label7.Text = "(②はJPG形式のみに有効)"
        '
        'lblCompUnit
        '
        Me.lblCompUnit.AutoSize = True
        Me.lblCompUnit.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblCompUnit.Location = New System.Drawing.Point(166, 54)
        Me.lblCompUnit.Name = "lblCompUnit"
        Me.lblCompUnit.Size = New System.Drawing.Size(20, 12)
        Me.lblCompUnit.TabIndex = 37
        Me.lblCompUnit.Text = "KB"
        '
        'lblCompVal
        '
        Me.lblCompVal.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblCompVal.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblCompVal.Location = New System.Drawing.Point(107, 50)
        Me.lblCompVal.Name = "lblCompVal"
        Me.lblCompVal.Size = New System.Drawing.Size(56, 20)
        Me.lblCompVal.TabIndex = 36
        Me.lblCompVal.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblComp
        '
        Me.lblComp.AutoSize = True
        Me.lblComp.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblComp.Location = New System.Drawing.Point(7, 54)
        Me.lblComp.Name = "lblComp"
        Me.lblComp.Size = New System.Drawing.Size(95, 12)
        Me.lblComp.TabIndex = 35
        Me.lblComp.Text = "②保存容量指定："
        '
        'lblPicSize
        '
        Me.lblPicSize.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblPicSize.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblPicSize.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblPicSize.Location = New System.Drawing.Point(107, 22)
        Me.lblPicSize.Name = "lblPicSize"
        Me.lblPicSize.Size = New System.Drawing.Size(122, 20)
        Me.lblPicSize.TabIndex = 34
        Me.lblPicSize.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.Location = New System.Drawing.Point(7, 26)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(100, 12)
        Me.Label3.TabIndex = 33
        Me.Label3.Text = "①画像サイズ指定："
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.btnPanoramaResizeSetting)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.lblPanoramaCompUnit)
        Me.GroupBox2.Controls.Add(Me.lblPanoramaCompVal)
        Me.GroupBox2.Controls.Add(Me.lblPanoramaComp)
        Me.GroupBox2.Controls.Add(Me.lblPanoramaSize)
        Me.GroupBox2.Controls.Add(Me.Label13)
        Me.GroupBox2.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(525, 85)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(288, 97)
        Me.GroupBox2.TabIndex = 35
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "リサイズ条件(パノラマ写真)"
        '
        'btnPanoramaResizeSetting
        '
        Me.btnPanoramaResizeSetting.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnPanoramaResizeSetting.Location = New System.Drawing.Point(215, 54)
        Me.btnPanoramaResizeSetting.Name = "btnPanoramaResizeSetting"
        Me.btnPanoramaResizeSetting.Size = New System.Drawing.Size(66, 21)
        Me.btnPanoramaResizeSetting.TabIndex = 39
        Me.btnPanoramaResizeSetting.Text = "設定変更"
        Me.btnPanoramaResizeSetting.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label8.Location = New System.Drawing.Point(105, 75)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(135, 12)
        Me.Label8.TabIndex = 38
        Me.Label8.Text = "(②はJPG形式のみに有効)"
        '
        'lblPanoramaCompUnit
        '
        Me.lblPanoramaCompUnit.AutoSize = True
        Me.lblPanoramaCompUnit.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblPanoramaCompUnit.Location = New System.Drawing.Point(166, 54)
        Me.lblPanoramaCompUnit.Name = "lblPanoramaCompUnit"
        Me.lblPanoramaCompUnit.Size = New System.Drawing.Size(20, 12)
        Me.lblPanoramaCompUnit.TabIndex = 37
        Me.lblPanoramaCompUnit.Text = "KB"
        '
        'lblPanoramaCompVal
        '
        Me.lblPanoramaCompVal.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblPanoramaCompVal.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblPanoramaCompVal.Location = New System.Drawing.Point(107, 50)
        Me.lblPanoramaCompVal.Name = "lblPanoramaCompVal"
        Me.lblPanoramaCompVal.Size = New System.Drawing.Size(56, 20)
        Me.lblPanoramaCompVal.TabIndex = 36
        Me.lblPanoramaCompVal.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblPanoramaComp
        '
        Me.lblPanoramaComp.AutoSize = True
        Me.lblPanoramaComp.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblPanoramaComp.Location = New System.Drawing.Point(7, 54)
        Me.lblPanoramaComp.Name = "lblPanoramaComp"
        Me.lblPanoramaComp.Size = New System.Drawing.Size(95, 12)
        Me.lblPanoramaComp.TabIndex = 35
        Me.lblPanoramaComp.Text = "②保存容量指定："
        '
        'lblPanoramaSize
        '
        Me.lblPanoramaSize.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblPanoramaSize.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblPanoramaSize.Location = New System.Drawing.Point(107, 22)
        Me.lblPanoramaSize.Name = "lblPanoramaSize"
        Me.lblPanoramaSize.Size = New System.Drawing.Size(122, 20)
        Me.lblPanoramaSize.TabIndex = 34
        Me.lblPanoramaSize.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label13.Location = New System.Drawing.Point(7, 26)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(100, 12)
        Me.Label13.TabIndex = 33
        Me.Label13.Text = "①画像サイズ指定："
        '
        'BackPanel2
        '
        Me.BackPanel2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.BackPanel2.Controls.Add(Me.PictBefore)
        Me.BackPanel2.Location = New System.Drawing.Point(15, 247)
        Me.BackPanel2.Name = "BackPanel2"
        Me.BackPanel2.Size = New System.Drawing.Size(450, 337)
        Me.BackPanel2.TabIndex = 36
        '
        'PictBefore
        '
        Me.PictBefore.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.PictBefore.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictBefore.Location = New System.Drawing.Point(0, 0)
        Me.PictBefore.Name = "PictBefore"
        Me.PictBefore.Size = New System.Drawing.Size(446, 333)
        Me.PictBefore.TabIndex = 0
        Me.PictBefore.TabStop = False
        '
        'BackPanel3
        '
        Me.BackPanel3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.BackPanel3.Controls.Add(Me.PictAfter)
        Me.BackPanel3.Location = New System.Drawing.Point(505, 247)
        Me.BackPanel3.Name = "BackPanel3"
        Me.BackPanel3.Size = New System.Drawing.Size(450, 337)
        Me.BackPanel3.TabIndex = 37
        '
        'PictAfter
        '
        Me.PictAfter.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.PictAfter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictAfter.Location = New System.Drawing.Point(0, 0)
        Me.PictAfter.Name = "PictAfter"
        Me.PictAfter.Size = New System.Drawing.Size(446, 333)
        Me.PictAfter.TabIndex = 1
        Me.PictAfter.TabStop = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label4.Location = New System.Drawing.Point(140, 230)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(81, 14)
        Me.Label4.TabIndex = 38
        Me.Label4.Text = "■リサイズ前"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label5.Location = New System.Drawing.Point(690, 231)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(81, 14)
        Me.Label5.TabIndex = 39
        Me.Label5.Text = "■リサイズ後"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(220, 232)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(152, 12)
        Me.Label6.TabIndex = 40
        Me.Label6.Text = "(元画像の赤枠内を拡大表示)"
        '
        'lblResizeBefore
        '
        Me.lblResizeBefore.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblResizeBefore.Location = New System.Drawing.Point(20, 606)
        Me.lblResizeBefore.Name = "lblResizeBefore"
        Me.lblResizeBefore.Size = New System.Drawing.Size(448, 18)
        Me.lblResizeBefore.TabIndex = 41
        Me.lblResizeBefore.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblResizeAfter
        '
        Me.lblResizeAfter.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblResizeAfter.Location = New System.Drawing.Point(508, 590)
        Me.lblResizeAfter.Name = "lblResizeAfter"
        Me.lblResizeAfter.Size = New System.Drawing.Size(447, 18)
        Me.lblResizeAfter.TabIndex = 42
        Me.lblResizeAfter.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PictArrow
        '
        Me.PictArrow.BackColor = System.Drawing.Color.White
        Me.PictArrow.Image = CType(resources.GetObject("PictArrow.Image"), System.Drawing.Image)
        Me.PictArrow.Location = New System.Drawing.Point(468, 399)
        Me.PictArrow.Name = "PictArrow"
        Me.PictArrow.Size = New System.Drawing.Size(34, 32)
        Me.PictArrow.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictArrow.TabIndex = 43
        Me.PictArrow.TabStop = False
        '
        'lblZoomBefore
        '
        Me.lblZoomBefore.Location = New System.Drawing.Point(378, 232)
        Me.lblZoomBefore.Name = "lblZoomBefore"
        Me.lblZoomBefore.Size = New System.Drawing.Size(84, 15)
        Me.lblZoomBefore.TabIndex = 44
        Me.lblZoomBefore.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblZoomAfter
        '
        Me.lblZoomAfter.Location = New System.Drawing.Point(873, 232)
        Me.lblZoomAfter.Name = "lblZoomAfter"
        Me.lblZoomAfter.Size = New System.Drawing.Size(84, 15)
        Me.lblZoomAfter.TabIndex = 45
        Me.lblZoomAfter.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Timer1
        '
        '
        'Timer2
        '
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(12, 185)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(200, 19)
        Me.Label9.TabIndex = 46
        Me.Label9.Text = "※赤枠はマウスで移動可"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PanelWaiting
        '
        Me.PanelWaiting.Controls.Add(Me.Label1)
        Me.PanelWaiting.Location = New System.Drawing.Point(468, 300)
        Me.PanelWaiting.Name = "PanelWaiting"
        Me.PanelWaiting.Size = New System.Drawing.Size(200, 30)
        Me.PanelWaiting.TabIndex = 49
        Me.PanelWaiting.Visible = False
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Gray
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(200, 30)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "しばらくお待ちください・・・"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btn縮小
        '
        Me.btn縮小.BackColor = System.Drawing.Color.White
        Me.btn縮小.Cursor = System.Windows.Forms.Cursors.Default
        Me.btn縮小.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btn縮小.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btn縮小.Image = CType(resources.GetObject("btn縮小.Image"), System.Drawing.Image)
        Me.btn縮小.Location = New System.Drawing.Point(37, 0)
        Me.btn縮小.Name = "btn縮小"
        Me.btn縮小.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btn縮小.Size = New System.Drawing.Size(32, 24)
        Me.btn縮小.TabIndex = 19
        Me.btn縮小.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.btn縮小, "縮小")
        Me.btn縮小.UseVisualStyleBackColor = False
        '
        'btn拡大
        '
        Me.btn拡大.BackColor = System.Drawing.Color.White
        Me.btn拡大.Cursor = System.Windows.Forms.Cursors.Default
        Me.btn拡大.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btn拡大.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btn拡大.Image = CType(resources.GetObject("btn拡大.Image"), System.Drawing.Image)
        Me.btn拡大.Location = New System.Drawing.Point(0, 0)
        Me.btn拡大.Name = "btn拡大"
        Me.btn拡大.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btn拡大.Size = New System.Drawing.Size(32, 24)
        Me.btn拡大.TabIndex = 18
        Me.btn拡大.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.btn拡大, "拡大")
        Me.btn拡大.UseVisualStyleBackColor = False
        '
        'btn全体表示
        '
        Me.btn全体表示.BackColor = System.Drawing.Color.White
        Me.btn全体表示.Cursor = System.Windows.Forms.Cursors.Default
        Me.btn全体表示.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btn全体表示.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btn全体表示.Image = CType(resources.GetObject("btn全体表示.Image"), System.Drawing.Image)
        Me.btn全体表示.Location = New System.Drawing.Point(74, 0)
        Me.btn全体表示.Name = "btn全体表示"
        Me.btn全体表示.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btn全体表示.Size = New System.Drawing.Size(32, 24)
        Me.btn全体表示.TabIndex = 17
        Me.btn全体表示.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.btn全体表示, "全体表示")
        Me.btn全体表示.UseVisualStyleBackColor = False
        '
        'btnFirst
        '
        Me.btnFirst.BackColor = System.Drawing.Color.White
        Me.btnFirst.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnFirst.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnFirst.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnFirst.Image = CType(resources.GetObject("btnFirst.Image"), System.Drawing.Image)
        Me.btnFirst.Location = New System.Drawing.Point(1, 0)
        Me.btnFirst.Name = "btnFirst"
        Me.btnFirst.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnFirst.Size = New System.Drawing.Size(38, 24)
        Me.btnFirst.TabIndex = 5
        Me.btnFirst.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.btnFirst, "最初の写真を表示")
        Me.btnFirst.UseVisualStyleBackColor = False
        '
        'btnLast
        '
        Me.btnLast.BackColor = System.Drawing.Color.White
        Me.btnLast.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnLast.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnLast.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnLast.Image = CType(resources.GetObject("btnLast.Image"), System.Drawing.Image)
        Me.btnLast.Location = New System.Drawing.Point(130, 0)
        Me.btnLast.Name = "btnLast"
        Me.btnLast.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnLast.Size = New System.Drawing.Size(38, 24)
        Me.btnLast.TabIndex = 4
        Me.btnLast.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.btnLast, "最後の写真を表示")
        Me.btnLast.UseVisualStyleBackColor = False
        '
        'btnBack
        '
        Me.btnBack.BackColor = System.Drawing.Color.White
        Me.btnBack.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnBack.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnBack.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnBack.Image = CType(resources.GetObject("btnBack.Image"), System.Drawing.Image)
        Me.btnBack.Location = New System.Drawing.Point(44, 0)
        Me.btnBack.Name = "btnBack"
        Me.btnBack.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnBack.Size = New System.Drawing.Size(38, 24)
        Me.btnBack.TabIndex = 3
        Me.btnBack.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.btnBack, "前の写真を表示")
        Me.btnBack.UseVisualStyleBackColor = False
        '
        'btnForward
        '
        Me.btnForward.BackColor = System.Drawing.Color.White
        Me.btnForward.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnForward.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnForward.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnForward.Image = CType(resources.GetObject("btnForward.Image"), System.Drawing.Image)
        Me.btnForward.Location = New System.Drawing.Point(87, 0)
        Me.btnForward.Name = "btnForward"
        Me.btnForward.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnForward.Size = New System.Drawing.Size(38, 24)
        Me.btnForward.TabIndex = 2
        Me.btnForward.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.btnForward, "次の写真を表示")
        Me.btnForward.UseVisualStyleBackColor = False
        '
        'lblPhotoTypeBefore
        '
        Me.lblPhotoTypeBefore.AutoSize = True
        Me.lblPhotoTypeBefore.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblPhotoTypeBefore.Location = New System.Drawing.Point(15, 230)
        Me.lblPhotoTypeBefore.Name = "lblPhotoTypeBefore"
        Me.lblPhotoTypeBefore.Size = New System.Drawing.Size(67, 12)
        Me.lblPhotoTypeBefore.TabIndex = 50
        Me.lblPhotoTypeBefore.Text = "(通常写真)"
        '
        'lblPhotoTypeAfter
        '
        Me.lblPhotoTypeAfter.AutoSize = True
        Me.lblPhotoTypeAfter.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblPhotoTypeAfter.Location = New System.Drawing.Point(511, 230)
        Me.lblPhotoTypeAfter.Name = "lblPhotoTypeAfter"
        Me.lblPhotoTypeAfter.Size = New System.Drawing.Size(67, 12)
        Me.lblPhotoTypeAfter.TabIndex = 51
        Me.lblPhotoTypeAfter.Text = "(通常写真)"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.lblTotalNum)
        Me.Panel1.Controls.Add(Me.txtPicNum)
        Me.Panel1.Controls.Add(Me.btnPic2)
        Me.Panel1.Controls.Add(Me.btnPic)
        Me.Panel1.Location = New System.Drawing.Point(311, 195)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(460, 24)
        Me.Panel1.TabIndex = 52
        '
        'lblTotalNum
        '
        Me.lblTotalNum.AutoSize = True
        Me.lblTotalNum.Location = New System.Drawing.Point(395, 6)
        Me.lblTotalNum.Name = "lblTotalNum"
        Me.lblTotalNum.Size = New System.Drawing.Size(0, 12)
        Me.lblTotalNum.TabIndex = 52
        Me.lblTotalNum.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtPicNum
        '
        Me.txtPicNum.Location = New System.Drawing.Point(338, 3)
        Me.txtPicNum.Name = "txtPicNum"
        Me.txtPicNum.Size = New System.Drawing.Size(51, 19)
        Me.txtPicNum.TabIndex = 51
        Me.txtPicNum.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'btnPic2
        '
        Me.btnPic2.BackColor = System.Drawing.SystemColors.Control
        Me.btnPic2.Controls.Add(Me.btn縮小)
        Me.btnPic2.Controls.Add(Me.btn拡大)
        Me.btnPic2.Controls.Add(Me.btn全体表示)
        Me.btnPic2.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnPic2.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnPic2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.btnPic2.Location = New System.Drawing.Point(201, 0)
        Me.btnPic2.Name = "btnPic2"
        Me.btnPic2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnPic2.Size = New System.Drawing.Size(106, 24)
        Me.btnPic2.TabIndex = 50
        Me.btnPic2.TabStop = True
        '
        'btnPic
        '
        Me.btnPic.BackColor = System.Drawing.SystemColors.Control
        Me.btnPic.Controls.Add(Me.btnFirst)
        Me.btnPic.Controls.Add(Me.btnLast)
        Me.btnPic.Controls.Add(Me.btnBack)
        Me.btnPic.Controls.Add(Me.btnForward)
        Me.btnPic.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnPic.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnPic.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnPic.Location = New System.Drawing.Point(0, 0)
        Me.btnPic.Name = "btnPic"
        Me.btnPic.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnPic.Size = New System.Drawing.Size(168, 24)
        Me.btnPic.TabIndex = 49
        Me.btnPic.TabStop = True
        '
        'frmThumbNailResizedShow
        '
        Me.AcceptButton = Me.btnClose
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(842, 536)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.lblResizeBefore)
        Me.Controls.Add(Me.lblPhotoTypeAfter)
        Me.Controls.Add(Me.lblPhotoTypeBefore)
        Me.Controls.Add(Me.PanelWaiting)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.lblZoomAfter)
        Me.Controls.Add(Me.lblZoomBefore)
        Me.Controls.Add(Me.PictArrow)
        Me.Controls.Add(Me.lblResizeAfter)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.BackPanel3)
        Me.Controls.Add(Me.BackPanel2)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.lblFolderPath)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.BackPanel1)
        Me.Controls.Add(Me.lblFileName)
        Me.Controls.Add(Me.btnClose)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(850, 570)
        Me.Name = "frmThumbNailResizedShow"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "リサイズ効果【画像確認】"
        Me.BackPanel1.ResumeLayout(False)
        CType(Me.PictAll, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.BackPanel2.ResumeLayout(False)
        CType(Me.PictBefore, System.ComponentModel.ISupportInitialize).EndInit()
        Me.BackPanel3.ResumeLayout(False)
        CType(Me.PictAfter, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictArrow, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelWaiting.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.btnPic2.ResumeLayout(False)
        Me.btnPic.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents lblFileName As System.Windows.Forms.Label
    Friend WithEvents BackPanel1 As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblFolderPath As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblPicSize As System.Windows.Forms.Label
    Friend WithEvents lblCompUnit As System.Windows.Forms.Label
    Friend WithEvents lblCompVal As System.Windows.Forms.Label
    Friend WithEvents lblComp As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents lblPanoramaCompUnit As System.Windows.Forms.Label
    Friend WithEvents lblPanoramaCompVal As System.Windows.Forms.Label
    Friend WithEvents lblPanoramaComp As System.Windows.Forms.Label
    Friend WithEvents lblPanoramaSize As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents BackPanel2 As System.Windows.Forms.Panel
    Friend WithEvents BackPanel3 As System.Windows.Forms.Panel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lblResizeBefore As System.Windows.Forms.Label
    Friend WithEvents lblResizeAfter As System.Windows.Forms.Label
    Friend WithEvents PictBefore As System.Windows.Forms.PictureBox
    Friend WithEvents PictAfter As System.Windows.Forms.PictureBox
    Friend WithEvents PictAll As System.Windows.Forms.PictureBox
    Friend WithEvents PictArrow As System.Windows.Forms.PictureBox
    Friend WithEvents lblZoomBefore As System.Windows.Forms.Label
    Friend WithEvents lblZoomAfter As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents PanelWaiting As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents btnPanoramaResizeSetting As System.Windows.Forms.Button
    Friend WithEvents btnPicResizeSetting As System.Windows.Forms.Button
    Friend WithEvents lblPhotoTypeBefore As System.Windows.Forms.Label
    Friend WithEvents lblPhotoTypeAfter As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblTotalNum As System.Windows.Forms.Label
    Friend WithEvents txtPicNum As System.Windows.Forms.TextBox
    Public WithEvents btnPic2 As System.Windows.Forms.Panel
    Public WithEvents btn縮小 As System.Windows.Forms.Button
    Public WithEvents btn拡大 As System.Windows.Forms.Button
    Public WithEvents btn全体表示 As System.Windows.Forms.Button
    Public WithEvents btnPic As System.Windows.Forms.Panel
    Public WithEvents btnFirst As System.Windows.Forms.Button
    Public WithEvents btnLast As System.Windows.Forms.Button
    Public WithEvents btnBack As System.Windows.Forms.Button
    Public WithEvents btnForward As System.Windows.Forms.Button
End Class
End Namespace

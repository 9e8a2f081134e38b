Namespace FreePhotomasterPro.NET
Partial Class frmThumbNailResize
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmThumbNailResize))
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.lblFolderPath = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.lblExcludeFolderNum = New System.Windows.Forms.Label
        Me.lblTargetFolderNum = New System.Windows.Forms.Label
        Me.Label30 = New System.Windows.Forms.Label
        Me.btnExclude = New System.Windows.Forms.Button
        Me.GroupBox8 = New System.Windows.Forms.GroupBox
        Me.CheckPNG = New System.Windows.Forms.CheckBox
        Me.CheckTIF = New System.Windows.Forms.CheckBox
        Me.CheckBMP = New System.Windows.Forms.CheckBox
        Me.CheckJPG = New System.Windows.Forms.CheckBox
        Me.CheckSubFolder = New System.Windows.Forms.CheckBox
        Me.btnPicList = New System.Windows.Forms.Button
        Me.lblMaxMinFileSize = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.lblTargetPicNum = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.OptTargetFolder1 = New System.Windows.Forms.RadioButton
        Me.OptTargetFolder0 = New System.Windows.Forms.RadioButton
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.lblSavePath = New System.Windows.Forms.Label
        Me.btnSaveFolderRef = New System.Windows.Forms.Button
        Me.OptSaveFolder2 = New System.Windows.Forms.RadioButton
        Me.lblDiskSpace = New System.Windows.Forms.Label
        Me.OptSaveFolder1 = New System.Windows.Forms.RadioButton
        Me.OptSaveFolder0 = New System.Windows.Forms.RadioButton
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.Label24 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.CheckTimeStampOn = New System.Windows.Forms.CheckBox
        Me.txtFix = New System.Windows.Forms.TextBox
        Me.ComboFix = New System.Windows.Forms.ComboBox
        Me.CheckBox1 = New System.Windows.Forms.CheckBox
        Me.OptSaveName1 = New System.Windows.Forms.RadioButton
        Me.OptSaveName0 = New System.Windows.Forms.RadioButton
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.PanelWaiting = New System.Windows.Forms.Panel
        Me.Label20 = New System.Windows.Forms.Label
        Me.btnResizeVerify = New System.Windows.Forms.Button
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.lblDestSize = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.lblSrcSize = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.btnCalc = New System.Windows.Forms.Button
        Me.Label6 = New System.Windows.Forms.Label
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.CheckResizeOverDisable = New System.Windows.Forms.CheckBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.Frame2 = New System.Windows.Forms.GroupBox
        Me.ComboSaveQuality0 = New System.Windows.Forms.ComboBox
        Me.txtSaveFileSize0 = New System.Windows.Forms.TextBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.OptFileSize02 = New System.Windows.Forms.RadioButton
        Me.OptFileSize01 = New System.Windows.Forms.RadioButton
        Me.OptFileSize00 = New System.Windows.Forms.RadioButton
        Me.Frame1 = New System.Windows.Forms.GroupBox
        Me.Label27 = New System.Windows.Forms.Label
        Me.ComboSizeRatio0 = New System.Windows.Forms.ComboBox
        Me.btnSizeRef0 = New System.Windows.Forms.Button
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.OptSize010 = New System.Windows.Forms.RadioButton
        Me.OptSize08 = New System.Windows.Forms.RadioButton
        Me.OptSize07 = New System.Windows.Forms.RadioButton
        Me.txtHeight0 = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.txtWidth0 = New System.Windows.Forms.TextBox
        Me.chkLockAspectRatio0 = New System.Windows.Forms.CheckBox
        Me.OptSize09 = New System.Windows.Forms.RadioButton
        Me.OptSize06 = New System.Windows.Forms.RadioButton
        Me.OptSize05 = New System.Windows.Forms.RadioButton
        Me.OptSize04 = New System.Windows.Forms.RadioButton
        Me.OptSize03 = New System.Windows.Forms.RadioButton
        Me.OptSize02 = New System.Windows.Forms.RadioButton
        Me.OptSize01 = New System.Windows.Forms.RadioButton
        Me.OptSize00 = New System.Windows.Forms.RadioButton
        Me.btnPanoramaRef = New System.Windows.Forms.Button
        Me.CheckPanorama = New System.Windows.Forms.CheckBox
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.CheckPanoramaResizeOverDisable = New System.Windows.Forms.CheckBox
        Me.Label26 = New System.Windows.Forms.Label
        Me.GroupBox6 = New System.Windows.Forms.GroupBox
        Me.ComboSaveQuality1 = New System.Windows.Forms.ComboBox
        Me.txtSaveFileSize1 = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.OptFileSize12 = New System.Windows.Forms.RadioButton
        Me.OptFileSize11 = New System.Windows.Forms.RadioButton
        Me.OptFileSize10 = New System.Windows.Forms.RadioButton
        Me.GroupBox7 = New System.Windows.Forms.GroupBox
        Me.chkLockAspectRatio1 = New System.Windows.Forms.CheckBox
        Me.Label28 = New System.Windows.Forms.Label
        Me.ComboSizeRatio1 = New System.Windows.Forms.ComboBox
        Me.btnSizeRef1 = New System.Windows.Forms.Button
        Me.Label21 = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.Label23 = New System.Windows.Forms.Label
        Me.OptSize18 = New System.Windows.Forms.RadioButton
        Me.OptSize17 = New System.Windows.Forms.RadioButton
        Me.txtHeight1 = New System.Windows.Forms.TextBox
        Me.Label25 = New System.Windows.Forms.Label
        Me.txtWidth1 = New System.Windows.Forms.TextBox
        Me.OptSize19 = New System.Windows.Forms.RadioButton
        Me.OptSize16 = New System.Windows.Forms.RadioButton
        Me.OptSize15 = New System.Windows.Forms.RadioButton
        Me.OptSize14 = New System.Windows.Forms.RadioButton
        Me.OptSize13 = New System.Windows.Forms.RadioButton
        Me.OptSize12 = New System.Windows.Forms.RadioButton
        Me.OptSize11 = New System.Windows.Forms.RadioButton
        Me.OptSize10 = New System.Windows.Forms.RadioButton
        Me.OptSize110 = New System.Windows.Forms.RadioButton
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel
        Me.btnResizeComfirm = New System.Windows.Forms.Button
        Me.btnClose = New System.Windows.Forms.Button
        Me.panelSearching = New System.Windows.Forms.Panel
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.lblSearchFolderPath = New System.Windows.Forms.Label
        Me.lblTotalPicNum = New System.Windows.Forms.Label
        Me.btnAbort = New System.Windows.Forms.Button
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.Label13 = New System.Windows.Forms.Label
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.btnHelp = New System.Windows.Forms.Button
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.PanelWaiting.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.panelSearching.SuspendLayout()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(12, 3)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(48, 48)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(70, 7)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(586, 12)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "■現在選択中のフォルダ内の対象画像(写真)を、下記条件でリサイズします。①→⑤の順に設定し" & _
            "リサイズを行ってください。"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(75, 24)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(70, 12)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "選択フォルダ："
        '
        'lblFolderPath
        '
        Me.lblFolderPath.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblFolderPath.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblFolderPath.Location = New System.Drawing.Point(147, 24)
        Me.lblFolderPath.Name = "lblFolderPath"
        Me.lblFolderPath.Size = New System.Drawing.Size(566, 27)
        Me.lblFolderPath.TabIndex = 3
        Me.lblFolderPath.Text = "C:\PhotomasterPro .NET\PhotomasterPro.NET Excel2010\" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "PhotomasterPro.NET\bin\Photo" & _
            "masterProNET"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lblExcludeFolderNum)
        Me.GroupBox1.Controls.Add(Me.lblTargetFolderNum)
        Me.GroupBox1.Controls.Add(Me.Label30)
        Me.GroupBox1.Controls.Add(Me.btnExclude)
        Me.GroupBox1.Controls.Add(Me.GroupBox8)
        Me.GroupBox1.Controls.Add(Me.CheckSubFolder)
        Me.GroupBox1.Controls.Add(Me.btnPicList)
        Me.GroupBox1.Controls.Add(Me.lblMaxMinFileSize)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.lblTargetPicNum)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.OptTargetFolder1)
        Me.GroupBox1.Controls.Add(Me.OptTargetFolder0)
        Me.GroupBox1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GroupBox1.ForeColor = System.Drawing.Color.Blue
        Me.GroupBox1.Location = New System.Drawing.Point(12, 56)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(416, 120)
        Me.GroupBox1.TabIndex = 4
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "①リサイズの対象"
        '
        'lblExcludeFolderNum
        '
        Me.lblExcludeFolderNum.AutoSize = True
        Me.lblExcludeFolderNum.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblExcludeFolderNum.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblExcludeFolderNum.Location = New System.Drawing.Point(189, 101)
        Me.lblExcludeFolderNum.Name = "lblExcludeFolderNum"
        Me.lblExcludeFolderNum.Size = New System.Drawing.Size(108, 12)
        Me.lblExcludeFolderNum.TabIndex = 13
        Me.lblExcludeFolderNum.Text = "(除外フォルダ数・・・0)"
        '
        'lblTargetFolderNum
        '
        Me.lblTargetFolderNum.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblTargetFolderNum.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTargetFolderNum.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTargetFolderNum.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTargetFolderNum.Location = New System.Drawing.Point(119, 97)
        Me.lblTargetFolderNum.Name = "lblTargetFolderNum"
        Me.lblTargetFolderNum.Size = New System.Drawing.Size(60, 20)
        Me.lblTargetFolderNum.TabIndex = 11
        Me.lblTargetFolderNum.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label30.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label30.Location = New System.Drawing.Point(27, 101)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(106, 12)
        Me.Label30.TabIndex = 10
        Me.Label30.Text = "■対象フォルダ数・・・"
        '
        'btnExclude
        '
        Me.btnExclude.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnExclude.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnExclude.Location = New System.Drawing.Point(176, 49)
        Me.btnExclude.Name = "btnExclude"
        Me.btnExclude.Size = New System.Drawing.Size(71, 25)
        Me.btnExclude.TabIndex = 9
        Me.btnExclude.Text = "除外設定"
        Me.btnExclude.UseVisualStyleBackColor = True
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.CheckPNG)
        Me.GroupBox8.Controls.Add(Me.CheckTIF)
        Me.GroupBox8.Controls.Add(Me.CheckBMP)
        Me.GroupBox8.Controls.Add(Me.CheckJPG)
        Me.GroupBox8.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GroupBox8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox8.Location = New System.Drawing.Point(252, 12)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(156, 55)
        Me.GroupBox8.TabIndex = 8
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "画像形式(フォーマット)"
        '
        'CheckPNG
        '
        Me.CheckPNG.AutoSize = True
        Me.CheckPNG.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckPNG.Location = New System.Drawing.Point(73, 37)
        Me.CheckPNG.Name = "CheckPNG"
        Me.CheckPNG.Size = New System.Drawing.Size(47, 16)
        Me.CheckPNG.TabIndex = 3
        Me.CheckPNG.Text = "PNG"
        Me.CheckPNG.UseVisualStyleBackColor = True
        '
        'CheckTIF
        '
        Me.CheckTIF.AutoSize = True
        Me.CheckTIF.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckTIF.Location = New System.Drawing.Point(73, 18)
        Me.CheckTIF.Name = "CheckTIF"
        Me.CheckTIF.Size = New System.Drawing.Size(73, 16)
        Me.CheckTIF.TabIndex = 2
        Me.CheckTIF.Text = "TIF(TIFF)"
        Me.CheckTIF.UseVisualStyleBackColor = True
        '
        'CheckBMP
        '
        Me.CheckBMP.AutoSize = True
        Me.CheckBMP.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckBMP.Location = New System.Drawing.Point(13, 37)
        Me.CheckBMP.Name = "CheckBMP"
        Me.CheckBMP.Size = New System.Drawing.Size(48, 16)
        Me.CheckBMP.TabIndex = 1
        Me.CheckBMP.Text = "BMP"
        Me.CheckBMP.UseVisualStyleBackColor = True
        '
        'CheckJPG
        '
        Me.CheckJPG.AutoSize = True
        Me.CheckJPG.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckJPG.Location = New System.Drawing.Point(13, 18)
        Me.CheckJPG.Name = "CheckJPG"
        Me.CheckJPG.Size = New System.Drawing.Size(46, 16)
        Me.CheckJPG.TabIndex = 0
        Me.CheckJPG.Text = "JPG"
        Me.CheckJPG.UseVisualStyleBackColor = True
        '
        'CheckSubFolder
        '
        Me.CheckSubFolder.AutoSize = True
        Me.CheckSubFolder.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CheckSubFolder.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckSubFolder.Location = New System.Drawing.Point(60, 55)
        Me.CheckSubFolder.Name = "CheckSubFolder"
        Me.CheckSubFolder.Size = New System.Drawing.Size(111, 16)
        Me.CheckSubFolder.TabIndex = 2
        Me.CheckSubFolder.Text = "サブフォルダも対象"
        Me.CheckSubFolder.UseVisualStyleBackColor = True
        '
        'btnPicList
        '
        Me.btnPicList.BackColor = System.Drawing.Color.White
        Me.btnPicList.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnPicList.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnPicList.Location = New System.Drawing.Point(346, 90)
        Me.btnPicList.Name = "btnPicList"
        Me.btnPicList.Size = New System.Drawing.Size(62, 27)
        Me.btnPicList.TabIndex = 7
        Me.btnPicList.Text = "画像List"
        Me.btnPicList.UseVisualStyleBackColor = False
        '
        'lblMaxMinFileSize
        '
        Me.lblMaxMinFileSize.AutoSize = True
        Me.lblMaxMinFileSize.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblMaxMinFileSize.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMaxMinFileSize.Location = New System.Drawing.Point(197, 79)
        Me.lblMaxMinFileSize.Name = "lblMaxMinFileSize"
        Me.lblMaxMinFileSize.Size = New System.Drawing.Size(107, 12)
        Me.lblMaxMinFileSize.TabIndex = 6
        Me.lblMaxMinFileSize.Text = "(14250KB ～125KB)"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(180, 79)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(17, 12)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "枚"
        '
        'lblTargetPicNum
        '
        Me.lblTargetPicNum.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblTargetPicNum.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTargetPicNum.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTargetPicNum.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTargetPicNum.Location = New System.Drawing.Point(119, 75)
        Me.lblTargetPicNum.Name = "lblTargetPicNum"
        Me.lblTargetPicNum.Size = New System.Drawing.Size(60, 20)
        Me.lblTargetPicNum.TabIndex = 4
        Me.lblTargetPicNum.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(27, 79)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(95, 12)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "■対象画像数・・・"
        '
        'OptTargetFolder1
        '
        Me.OptTargetFolder1.AutoSize = True
        Me.OptTargetFolder1.Checked = True
        Me.OptTargetFolder1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OptTargetFolder1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptTargetFolder1.Location = New System.Drawing.Point(19, 35)
        Me.OptTargetFolder1.Name = "OptTargetFolder1"
        Me.OptTargetFolder1.Size = New System.Drawing.Size(140, 16)
        Me.OptTargetFolder1.TabIndex = 1
        Me.OptTargetFolder1.TabStop = True
        Me.OptTargetFolder1.Text = "選択フォルダ内の全画像"
        Me.OptTargetFolder1.UseVisualStyleBackColor = True
        '
        'OptTargetFolder0
        '
        Me.OptTargetFolder0.AutoSize = True
        Me.OptTargetFolder0.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OptTargetFolder0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptTargetFolder0.Location = New System.Drawing.Point(19, 15)
        Me.OptTargetFolder0.Name = "OptTargetFolder0"
        Me.OptTargetFolder0.Size = New System.Drawing.Size(188, 16)
        Me.OptTargetFolder0.TabIndex = 0
        Me.OptTargetFolder0.Text = "サムネイル欄で現在選択中の画像"
        Me.OptTargetFolder0.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.lblSavePath)
        Me.GroupBox2.Controls.Add(Me.btnSaveFolderRef)
        Me.GroupBox2.Controls.Add(Me.OptSaveFolder2)
        Me.GroupBox2.Controls.Add(Me.lblDiskSpace)
        Me.GroupBox2.Controls.Add(Me.OptSaveFolder1)
        Me.GroupBox2.Controls.Add(Me.OptSaveFolder0)
        Me.GroupBox2.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GroupBox2.ForeColor = System.Drawing.Color.Blue
        Me.GroupBox2.Location = New System.Drawing.Point(447, 56)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(370, 120)
        Me.GroupBox2.TabIndex = 5
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "③保存先"
        '
        'lblSavePath
        '
        Me.lblSavePath.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblSavePath.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSavePath.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblSavePath.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSavePath.Location = New System.Drawing.Point(30, 76)
        Me.lblSavePath.Name = "lblSavePath"
        Me.lblSavePath.Size = New System.Drawing.Size(284, 37)
        Me.lblSavePath.TabIndex = 9
        '
        'btnSaveFolderRef
        '
        Me.btnSaveFolderRef.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnSaveFolderRef.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnSaveFolderRef.Location = New System.Drawing.Point(320, 82)
        Me.btnSaveFolderRef.Name = "btnSaveFolderRef"
        Me.btnSaveFolderRef.Size = New System.Drawing.Size(40, 25)
        Me.btnSaveFolderRef.TabIndex = 8
        Me.btnSaveFolderRef.Text = "参照"
        Me.btnSaveFolderRef.UseVisualStyleBackColor = True
        '
        'OptSaveFolder2
        '
        Me.OptSaveFolder2.AutoSize = True
        Me.OptSaveFolder2.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OptSaveFolder2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSaveFolder2.Location = New System.Drawing.Point(19, 56)
        Me.OptSaveFolder2.Name = "OptSaveFolder2"
        Me.OptSaveFolder2.Size = New System.Drawing.Size(150, 16)
        Me.OptSaveFolder2.TabIndex = 4
        Me.OptSaveFolder2.Text = "保存先指定(下記フォルダ)"
        Me.OptSaveFolder2.UseVisualStyleBackColor = True
        '
        'lblDiskSpace
        '
        Me.lblDiskSpace.AutoSize = True
        Me.lblDiskSpace.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblDiskSpace.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDiskSpace.Location = New System.Drawing.Point(217, 58)
        Me.lblDiskSpace.Name = "lblDiskSpace"
        Me.lblDiskSpace.Size = New System.Drawing.Size(97, 12)
        Me.lblDiskSpace.TabIndex = 3
        Me.lblDiskSpace.Text = "(空容量：16.25GB)"
        '
        'OptSaveFolder1
        '
        Me.OptSaveFolder1.AutoSize = True
        Me.OptSaveFolder1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OptSaveFolder1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSaveFolder1.Location = New System.Drawing.Point(19, 37)
        Me.OptSaveFolder1.Name = "OptSaveFolder1"
        Me.OptSaveFolder1.Size = New System.Drawing.Size(126, 16)
        Me.OptSaveFolder1.TabIndex = 1
        Me.OptSaveFolder1.Text = "元画像と同一フォルダ"
        Me.OptSaveFolder1.UseVisualStyleBackColor = True
        '
        'OptSaveFolder0
        '
        Me.OptSaveFolder0.AutoSize = True
        Me.OptSaveFolder0.Checked = True
        Me.OptSaveFolder0.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OptSaveFolder0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSaveFolder0.Location = New System.Drawing.Point(19, 18)
        Me.OptSaveFolder0.Name = "OptSaveFolder0"
        Me.OptSaveFolder0.Size = New System.Drawing.Size(281, 16)
        Me.OptSaveFolder0.TabIndex = 0
        Me.OptSaveFolder0.TabStop = True
        Me.OptSaveFolder0.Text = "元画像と同一フォルダ内の新設フォルダ「resize_photo」"
        Me.OptSaveFolder0.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label24)
        Me.GroupBox3.Controls.Add(Me.Label8)
        Me.GroupBox3.Controls.Add(Me.CheckTimeStampOn)
        Me.GroupBox3.Controls.Add(Me.txtFix)
        Me.GroupBox3.Controls.Add(Me.ComboFix)
        Me.GroupBox3.Controls.Add(Me.CheckBox1)
        Me.GroupBox3.Controls.Add(Me.OptSaveName1)
        Me.GroupBox3.Controls.Add(Me.OptSaveName0)
        Me.GroupBox3.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GroupBox3.ForeColor = System.Drawing.Color.Blue
        Me.GroupBox3.Location = New System.Drawing.Point(447, 183)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(370, 87)
        Me.GroupBox3.TabIndex = 6
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "④保存方法"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label24.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label24.Location = New System.Drawing.Point(283, 20)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(42, 12)
        Me.Label24.TabIndex = 9
        Me.Label24.Text = "を追加)"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label8.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label8.Location = New System.Drawing.Point(191, 20)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(14, 12)
        Me.Label8.TabIndex = 8
        Me.Label8.Text = "に"
        '
        'CheckTimeStampOn
        '
        Me.CheckTimeStampOn.AutoSize = True
        Me.CheckTimeStampOn.Checked = True
        Me.CheckTimeStampOn.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckTimeStampOn.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CheckTimeStampOn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckTimeStampOn.Location = New System.Drawing.Point(19, 64)
        Me.CheckTimeStampOn.Name = "CheckTimeStampOn"
        Me.CheckTimeStampOn.Size = New System.Drawing.Size(136, 16)
        Me.CheckTimeStampOn.TabIndex = 7
        Me.CheckTimeStampOn.Text = "タイムスタンプを変えない"
        Me.CheckTimeStampOn.UseVisualStyleBackColor = True
        '
        'txtFix
        '
        Me.txtFix.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtFix.Location = New System.Drawing.Point(206, 17)
        Me.txtFix.Name = "txtFix"
        Me.txtFix.Size = New System.Drawing.Size(71, 19)
        Me.txtFix.TabIndex = 6
        Me.txtFix.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ComboFix
        '
        Me.ComboFix.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboFix.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ComboFix.FormattingEnabled = True
        Me.ComboFix.Items.AddRange(New Object() {"先頭"})
        Me.ComboFix.Location = New System.Drawing.Point(138, 16)
        Me.ComboFix.Name = "ComboFix"
        Me.ComboFix.Size = New System.Drawing.Size(47, 20)
        Me.ComboFix.TabIndex = 5
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoCheck = False
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Checked = True
        Me.CheckBox1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CheckBox1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckBox1.Location = New System.Drawing.Point(183, 64)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(173, 16)
        Me.CheckBox1.TabIndex = 4
        Me.CheckBox1.Text = "画像形式フォーマットは変えない"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'OptSaveName1
        '
        Me.OptSaveName1.AutoSize = True
        Me.OptSaveName1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OptSaveName1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSaveName1.Location = New System.Drawing.Point(19, 40)
        Me.OptSaveName1.Name = "OptSaveName1"
        Me.OptSaveName1.Size = New System.Drawing.Size(125, 16)
        Me.OptSaveName1.TabIndex = 1
        Me.OptSaveName1.Text = "元画像と同名で保存"
        Me.OptSaveName1.UseVisualStyleBackColor = True
        '
        'OptSaveName0
        '
        Me.OptSaveName0.AutoSize = True
        Me.OptSaveName0.Checked = True
        Me.OptSaveName0.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OptSaveName0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSaveName0.Location = New System.Drawing.Point(19, 18)
        Me.OptSaveName0.Name = "OptSaveName0"
        Me.OptSaveName0.Size = New System.Drawing.Size(121, 16)
        Me.OptSaveName0.TabIndex = 0
        Me.OptSaveName0.TabStop = True
        Me.OptSaveName0.Text = "別名保存(元名称の"
        Me.OptSaveName0.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.PanelWaiting)
        Me.GroupBox4.Controls.Add(Me.btnResizeVerify)
        Me.GroupBox4.Controls.Add(Me.GroupBox5)
        Me.GroupBox4.ForeColor = System.Drawing.Color.Black
        Me.GroupBox4.Location = New System.Drawing.Point(447, 277)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(370, 133)
        Me.GroupBox4.TabIndex = 7
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "リサイズ効果の確認"
        '
        'PanelWaiting
        '
        Me.PanelWaiting.Controls.Add(Me.Label20)
        Me.PanelWaiting.Location = New System.Drawing.Point(152, 4)
        Me.PanelWaiting.Name = "PanelWaiting"
        Me.PanelWaiting.Size = New System.Drawing.Size(173, 27)
        Me.PanelWaiting.TabIndex = 50
        Me.PanelWaiting.Visible = False
        '
        'Label20
        '
        Me.Label20.BackColor = System.Drawing.Color.Silver
        Me.Label20.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label20.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label20.ForeColor = System.Drawing.Color.White
        Me.Label20.Location = New System.Drawing.Point(0, 0)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(173, 27)
        Me.Label20.TabIndex = 0
        Me.Label20.Text = "しばらくお待ちください・・・"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnResizeVerify
        '
        Me.btnResizeVerify.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.btnResizeVerify.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnResizeVerify.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnResizeVerify.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnResizeVerify.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnResizeVerify.Location = New System.Drawing.Point(30, 96)
        Me.btnResizeVerify.Name = "btnResizeVerify"
        Me.btnResizeVerify.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnResizeVerify.Size = New System.Drawing.Size(326, 32)
        Me.btnResizeVerify.TabIndex = 18
        Me.btnResizeVerify.Text = "リサイズ効果【画像確認】"
        Me.btnResizeVerify.UseVisualStyleBackColor = False
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.Label12)
        Me.GroupBox5.Controls.Add(Me.lblDestSize)
        Me.GroupBox5.Controls.Add(Me.Label10)
        Me.GroupBox5.Controls.Add(Me.lblSrcSize)
        Me.GroupBox5.Controls.Add(Me.Label5)
        Me.GroupBox5.Controls.Add(Me.btnCalc)
        Me.GroupBox5.ForeColor = System.Drawing.Color.Black
        Me.GroupBox5.Location = New System.Drawing.Point(30, 17)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(326, 74)
        Me.GroupBox5.TabIndex = 8
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "容量削減効果(概略)"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(23, 54)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(82, 12)
        Me.Label12.TabIndex = 22
        Me.Label12.Text = "に低減可能です"
        '
        'lblDestSize
        '
        Me.lblDestSize.BackColor = System.Drawing.SystemColors.Control
        Me.lblDestSize.Location = New System.Drawing.Point(109, 36)
        Me.lblDestSize.Name = "lblDestSize"
        Me.lblDestSize.Size = New System.Drawing.Size(70, 12)
        Me.lblDestSize.TabIndex = 21
        Me.lblDestSize.Text = "-  MB"
        Me.lblDestSize.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(89, 42)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(17, 12)
        Me.Label10.TabIndex = 20
        Me.Label10.Text = "→"
        '
        'lblSrcSize
        '
        Me.lblSrcSize.BackColor = System.Drawing.SystemColors.Control
        Me.lblSrcSize.Location = New System.Drawing.Point(15, 36)
        Me.lblSrcSize.Name = "lblSrcSize"
        Me.lblSrcSize.Size = New System.Drawing.Size(70, 12)
        Me.lblSrcSize.TabIndex = 19
        Me.lblSrcSize.Text = "25.5MB"
        Me.lblSrcSize.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(23, 18)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(139, 12)
        Me.Label5.TabIndex = 18
        Me.Label5.Text = "対象写真の全容量を、概ね"
        '
        'btnCalc
        '
        Me.btnCalc.BackColor = System.Drawing.Color.White
        Me.btnCalc.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnCalc.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnCalc.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnCalc.Image = CType(resources.GetObject("btnCalc.Image"), System.Drawing.Image)
        Me.btnCalc.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCalc.Location = New System.Drawing.Point(231, 30)
        Me.btnCalc.Name = "btnCalc"
        Me.btnCalc.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnCalc.Size = New System.Drawing.Size(80, 27)
        Me.btnCalc.TabIndex = 17
        Me.btnCalc.Text = "計算開始"
        Me.btnCalc.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnCalc.UseVisualStyleBackColor = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.Blue
        Me.Label6.Location = New System.Drawing.Point(453, 416)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(121, 12)
        Me.Label6.TabIndex = 22
        Me.Label6.Text = "⑤リサイズ実行画面へ"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TabControl1.ItemSize = New System.Drawing.Size(200, 20)
        Me.TabControl1.Location = New System.Drawing.Point(12, 182)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(416, 333)
        Me.TabControl1.TabIndex = 23
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage1.Controls.Add(Me.CheckResizeOverDisable)
        Me.TabPage1.Controls.Add(Me.Label19)
        Me.TabPage1.Controls.Add(Me.Frame2)
        Me.TabPage1.Controls.Add(Me.Frame1)
        Me.TabPage1.Controls.Add(Me.btnPanoramaRef)
        Me.TabPage1.Controls.Add(Me.CheckPanorama)
        Me.TabPage1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TabPage1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(408, 305)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "②リサイズ設定"
        '
        'CheckResizeOverDisable
        '
        Me.CheckResizeOverDisable.AutoSize = True
        Me.CheckResizeOverDisable.Checked = True
        Me.CheckResizeOverDisable.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckResizeOverDisable.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CheckResizeOverDisable.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckResizeOverDisable.Location = New System.Drawing.Point(15, 285)
        Me.CheckResizeOverDisable.Name = "CheckResizeOverDisable"
        Me.CheckResizeOverDisable.Size = New System.Drawing.Size(239, 16)
        Me.CheckResizeOverDisable.TabIndex = 38
        Me.CheckResizeOverDisable.Text = "元画像より容量増となる場合はリサイズしない"
        Me.CheckResizeOverDisable.UseVisualStyleBackColor = True
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label19.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label19.Location = New System.Drawing.Point(298, 20)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(65, 12)
        Me.Label19.TabIndex = 35
        Me.Label19.Text = "【通常写真】"
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.ComboSaveQuality0)
        Me.Frame2.Controls.Add(Me.txtSaveFileSize0)
        Me.Frame2.Controls.Add(Me.Label16)
        Me.Frame2.Controls.Add(Me.Label17)
        Me.Frame2.Controls.Add(Me.OptFileSize02)
        Me.Frame2.Controls.Add(Me.OptFileSize01)
        Me.Frame2.Controls.Add(Me.OptFileSize00)
        Me.Frame2.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Frame2.ForeColor = System.Drawing.Color.Green
        Me.Frame2.Location = New System.Drawing.Point(10, 217)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(388, 63)
        Me.Frame2.TabIndex = 14
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "画像圧縮率指定(JPG形式にのみ有効)"
        '
        'ComboSaveQuality0
        '
        Me.ComboSaveQuality0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboSaveQuality0.FormattingEnabled = True
        Me.ComboSaveQuality0.Items.AddRange(New Object() {"先頭"})
        Me.ComboSaveQuality0.Location = New System.Drawing.Point(255, 16)
        Me.ComboSaveQuality0.Name = "ComboSaveQuality0"
        Me.ComboSaveQuality0.Size = New System.Drawing.Size(47, 20)
        Me.ComboSaveQuality0.TabIndex = 32
        '
        'txtSaveFileSize0
        '
        Me.txtSaveFileSize0.Location = New System.Drawing.Point(231, 40)
        Me.txtSaveFileSize0.Name = "txtSaveFileSize0"
        Me.txtSaveFileSize0.ShortcutsEnabled = False
        Me.txtSaveFileSize0.Size = New System.Drawing.Size(71, 19)
        Me.txtSaveFileSize0.TabIndex = 24
        Me.txtSaveFileSize0.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label16.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label16.Location = New System.Drawing.Point(304, 43)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(28, 12)
        Me.Label16.TabIndex = 25
        Me.Label16.Text = "(KB)"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label17.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label17.Location = New System.Drawing.Point(304, 19)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(19, 12)
        Me.Label17.TabIndex = 23
        Me.Label17.Text = "(%)"
        '
        'OptFileSize02
        '
        Me.OptFileSize02.AutoSize = True
        Me.OptFileSize02.BackColor = System.Drawing.SystemColors.Control
        Me.OptFileSize02.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptFileSize02.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OptFileSize02.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptFileSize02.Location = New System.Drawing.Point(121, 41)
        Me.OptFileSize02.Name = "OptFileSize02"
        Me.OptFileSize02.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptFileSize02.Size = New System.Drawing.Size(107, 16)
        Me.OptFileSize02.TabIndex = 6
        Me.OptFileSize02.TabStop = True
        Me.OptFileSize02.Text = "保存容量・・・・・・"
        Me.OptFileSize02.UseVisualStyleBackColor = False
        '
        'OptFileSize01
        '
        Me.OptFileSize01.AutoSize = True
        Me.OptFileSize01.BackColor = System.Drawing.SystemColors.Control
        Me.OptFileSize01.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptFileSize01.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OptFileSize01.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptFileSize01.Location = New System.Drawing.Point(121, 17)
        Me.OptFileSize01.Name = "OptFileSize01"
        Me.OptFileSize01.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptFileSize01.Size = New System.Drawing.Size(137, 16)
        Me.OptFileSize01.TabIndex = 5
        Me.OptFileSize01.TabStop = True
        Me.OptFileSize01.Text = "保存品質・・・・・・・・・・・"
        Me.OptFileSize01.UseVisualStyleBackColor = False
        '
        'OptFileSize00
        '
        Me.OptFileSize00.AutoSize = True
        Me.OptFileSize00.BackColor = System.Drawing.SystemColors.Control
        Me.OptFileSize00.Checked = True
        Me.OptFileSize00.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptFileSize00.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OptFileSize00.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptFileSize00.Location = New System.Drawing.Point(16, 17)
        Me.OptFileSize00.Name = "OptFileSize00"
        Me.OptFileSize00.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptFileSize00.Size = New System.Drawing.Size(78, 16)
        Me.OptFileSize00.TabIndex = 4
        Me.OptFileSize00.TabStop = True
        Me.OptFileSize00.Text = "指定しない"
        Me.OptFileSize00.UseVisualStyleBackColor = False
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.Label27)
        Me.Frame1.Controls.Add(Me.ComboSizeRatio0)
        Me.Frame1.Controls.Add(Me.btnSizeRef0)
        Me.Frame1.Controls.Add(Me.Label15)
        Me.Frame1.Controls.Add(Me.Label11)
        Me.Frame1.Controls.Add(Me.Label14)
        Me.Frame1.Controls.Add(Me.OptSize010)
        Me.Frame1.Controls.Add(Me.OptSize08)
        Me.Frame1.Controls.Add(Me.OptSize07)
        Me.Frame1.Controls.Add(Me.txtHeight0)
        Me.Frame1.Controls.Add(Me.Label7)
        Me.Frame1.Controls.Add(Me.txtWidth0)
        Me.Frame1.Controls.Add(Me.chkLockAspectRatio0)
        Me.Frame1.Controls.Add(Me.OptSize09)
        Me.Frame1.Controls.Add(Me.OptSize06)
        Me.Frame1.Controls.Add(Me.OptSize05)
        Me.Frame1.Controls.Add(Me.OptSize04)
        Me.Frame1.Controls.Add(Me.OptSize03)
        Me.Frame1.Controls.Add(Me.OptSize02)
        Me.Frame1.Controls.Add(Me.OptSize01)
        Me.Frame1.Controls.Add(Me.OptSize00)
        Me.Frame1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Frame1.ForeColor = System.Drawing.Color.Green
        Me.Frame1.Location = New System.Drawing.Point(10, 32)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(388, 178)
        Me.Frame1.TabIndex = 13
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "画像サイズ指定(全画像形式に対して有効)"
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label27.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label27.Location = New System.Drawing.Point(112, 137)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(56, 12)
        Me.Label27.TabIndex = 35
        Me.Label27.Text = "元サイズの"
        '
        'ComboSizeRatio0
        '
        Me.ComboSizeRatio0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboSizeRatio0.FormattingEnabled = True
        Me.ComboSizeRatio0.Items.AddRange(New Object() {"先頭"})
        Me.ComboSizeRatio0.Location = New System.Drawing.Point(170, 132)
        Me.ComboSizeRatio0.Name = "ComboSizeRatio0"
        Me.ComboSizeRatio0.Size = New System.Drawing.Size(47, 20)
        Me.ComboSizeRatio0.TabIndex = 31
        '
        'btnSizeRef0
        '
        Me.btnSizeRef0.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.btnSizeRef0.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnSizeRef0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnSizeRef0.Location = New System.Drawing.Point(259, 30)
        Me.btnSizeRef0.Name = "btnSizeRef0"
        Me.btnSizeRef0.Size = New System.Drawing.Size(123, 27)
        Me.btnSizeRef0.TabIndex = 34
        Me.btnSizeRef0.Text = "適正サイズの目安とは?"
        Me.btnSizeRef0.UseVisualStyleBackColor = False
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label15.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label15.Location = New System.Drawing.Point(175, 160)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(177, 12)
        Me.Label15.TabIndex = 33
        Me.Label15.Text = "※サイズはすべて長辺×短辺(pixel)"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label11.Location = New System.Drawing.Point(220, 139)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(19, 12)
        Me.Label11.TabIndex = 32
        Me.Label11.Text = "(%)"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label14.Location = New System.Drawing.Point(232, 113)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(38, 12)
        Me.Label14.TabIndex = 30
        Me.Label14.Text = "(Pixel)"
        '
        'OptSize010
        '
        Me.OptSize010.AutoSize = True
        Me.OptSize010.BackColor = System.Drawing.SystemColors.Control
        Me.OptSize010.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSize010.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OptSize010.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSize010.Location = New System.Drawing.Point(16, 135)
        Me.OptSize010.Name = "OptSize010"
        Me.OptSize010.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSize010.Size = New System.Drawing.Size(94, 16)
        Me.OptSize010.TabIndex = 25
        Me.OptSize010.Text = "フリーサイズ："
        Me.OptSize010.UseVisualStyleBackColor = False
        '
        'OptSize08
        '
        Me.OptSize08.AutoSize = True
        Me.OptSize08.BackColor = System.Drawing.SystemColors.Control
        Me.OptSize08.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSize08.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OptSize08.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSize08.Location = New System.Drawing.Point(157, 92)
        Me.OptSize08.Name = "OptSize08"
        Me.OptSize08.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSize08.Size = New System.Drawing.Size(75, 16)
        Me.OptSize08.TabIndex = 24
        Me.OptSize08.Text = " 640×480"
        Me.OptSize08.UseVisualStyleBackColor = False
        '
        'OptSize07
        '
        Me.OptSize07.AutoSize = True
        Me.OptSize07.BackColor = System.Drawing.SystemColors.Control
        Me.OptSize07.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSize07.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OptSize07.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSize07.Location = New System.Drawing.Point(157, 73)
        Me.OptSize07.Name = "OptSize07"
        Me.OptSize07.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSize07.Size = New System.Drawing.Size(75, 16)
        Me.OptSize07.TabIndex = 23
        Me.OptSize07.Text = " 800×600"
        Me.OptSize07.UseVisualStyleBackColor = False
        '
        'txtHeight0
        '
        Me.txtHeight0.Location = New System.Drawing.Point(180, 110)
        Me.txtHeight0.Name = "txtHeight0"
        Me.txtHeight0.ShortcutsEnabled = False
        Me.txtHeight0.Size = New System.Drawing.Size(50, 19)
        Me.txtHeight0.TabIndex = 22
        Me.txtHeight0.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(165, 113)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(17, 12)
        Me.Label7.TabIndex = 21
        Me.Label7.Text = "×"
        '
        'txtWidth0
        '
        Me.txtWidth0.Location = New System.Drawing.Point(114, 110)
        Me.txtWidth0.Name = "txtWidth0"
        Me.txtWidth0.ShortcutsEnabled = False
        Me.txtWidth0.Size = New System.Drawing.Size(50, 19)
        Me.txtWidth0.TabIndex = 20
        Me.txtWidth0.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'chkLockAspectRatio0
        '
        Me.chkLockAspectRatio0.AutoCheck = False
        Me.chkLockAspectRatio0.AutoSize = True
        Me.chkLockAspectRatio0.Checked = True
        Me.chkLockAspectRatio0.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkLockAspectRatio0.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.chkLockAspectRatio0.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.chkLockAspectRatio0.Location = New System.Drawing.Point(16, 160)
        Me.chkLockAspectRatio0.Name = "chkLockAspectRatio0"
        Me.chkLockAspectRatio0.Size = New System.Drawing.Size(93, 16)
        Me.chkLockAspectRatio0.TabIndex = 18
        Me.chkLockAspectRatio0.Text = "縦横比を固定"
        Me.chkLockAspectRatio0.UseVisualStyleBackColor = True
        '
        'OptSize09
        '
        Me.OptSize09.AutoSize = True
        Me.OptSize09.BackColor = System.Drawing.SystemColors.Control
        Me.OptSize09.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSize09.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OptSize09.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSize09.Location = New System.Drawing.Point(16, 110)
        Me.OptSize09.Name = "OptSize09"
        Me.OptSize09.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSize09.Size = New System.Drawing.Size(94, 16)
        Me.OptSize09.TabIndex = 17
        Me.OptSize09.Text = "フリーサイズ："
        Me.OptSize09.UseVisualStyleBackColor = False
        '
        'OptSize06
        '
        Me.OptSize06.AutoSize = True
        Me.OptSize06.BackColor = System.Drawing.SystemColors.Control
        Me.OptSize06.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSize06.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OptSize06.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSize06.Location = New System.Drawing.Point(157, 54)
        Me.OptSize06.Name = "OptSize06"
        Me.OptSize06.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSize06.Size = New System.Drawing.Size(77, 16)
        Me.OptSize06.TabIndex = 16
        Me.OptSize06.Text = "1024×768"
        Me.OptSize06.UseVisualStyleBackColor = False
        '
        'OptSize05
        '
        Me.OptSize05.AutoSize = True
        Me.OptSize05.BackColor = System.Drawing.SystemColors.Control
        Me.OptSize05.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSize05.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OptSize05.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSize05.Location = New System.Drawing.Point(157, 35)
        Me.OptSize05.Name = "OptSize05"
        Me.OptSize05.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSize05.Size = New System.Drawing.Size(77, 16)
        Me.OptSize05.TabIndex = 15
        Me.OptSize05.Text = "1280×960"
        Me.OptSize05.UseVisualStyleBackColor = False
        '
        'OptSize04
        '
        Me.OptSize04.AutoSize = True
        Me.OptSize04.BackColor = System.Drawing.SystemColors.Control
        Me.OptSize04.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSize04.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OptSize04.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSize04.Location = New System.Drawing.Point(16, 92)
        Me.OptSize04.Name = "OptSize04"
        Me.OptSize04.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSize04.Size = New System.Drawing.Size(83, 16)
        Me.OptSize04.TabIndex = 14
        Me.OptSize04.Text = "1600×1200"
        Me.OptSize04.UseVisualStyleBackColor = False
        '
        'OptSize03
        '
        Me.OptSize03.AutoSize = True
        Me.OptSize03.BackColor = System.Drawing.SystemColors.Control
        Me.OptSize03.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSize03.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OptSize03.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSize03.Location = New System.Drawing.Point(16, 73)
        Me.OptSize03.Name = "OptSize03"
        Me.OptSize03.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSize03.Size = New System.Drawing.Size(83, 16)
        Me.OptSize03.TabIndex = 13
        Me.OptSize03.Text = "2048×1536"
        Me.OptSize03.UseVisualStyleBackColor = False
        '
        'OptSize02
        '
        Me.OptSize02.AutoSize = True
        Me.OptSize02.BackColor = System.Drawing.SystemColors.Control
        Me.OptSize02.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSize02.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OptSize02.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSize02.Location = New System.Drawing.Point(16, 54)
        Me.OptSize02.Name = "OptSize02"
        Me.OptSize02.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSize02.Size = New System.Drawing.Size(83, 16)
        Me.OptSize02.TabIndex = 6
        Me.OptSize02.Text = "2240×1680"
        Me.OptSize02.UseVisualStyleBackColor = False
        '
        'OptSize01
        '
        Me.OptSize01.AutoSize = True
        Me.OptSize01.BackColor = System.Drawing.SystemColors.Control
        Me.OptSize01.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSize01.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OptSize01.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSize01.Location = New System.Drawing.Point(16, 35)
        Me.OptSize01.Name = "OptSize01"
        Me.OptSize01.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSize01.Size = New System.Drawing.Size(83, 16)
        Me.OptSize01.TabIndex = 5
        Me.OptSize01.Text = "2560×1920"
        Me.OptSize01.UseVisualStyleBackColor = False
        '
        'OptSize00
        '
        Me.OptSize00.AutoSize = True
        Me.OptSize00.BackColor = System.Drawing.SystemColors.Control
        Me.OptSize00.Checked = True
        Me.OptSize00.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSize00.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OptSize00.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSize00.Location = New System.Drawing.Point(16, 16)
        Me.OptSize00.Name = "OptSize00"
        Me.OptSize00.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSize00.Size = New System.Drawing.Size(121, 16)
        Me.OptSize00.TabIndex = 4
        Me.OptSize00.TabStop = True
        Me.OptSize00.Text = "元サイズ(変更なし)"
        Me.OptSize00.UseVisualStyleBackColor = False
        '
        'btnPanoramaRef
        '
        Me.btnPanoramaRef.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnPanoramaRef.Image = CType(resources.GetObject("btnPanoramaRef.Image"), System.Drawing.Image)
        Me.btnPanoramaRef.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnPanoramaRef.Location = New System.Drawing.Point(223, 3)
        Me.btnPanoramaRef.Name = "btnPanoramaRef"
        Me.btnPanoramaRef.Size = New System.Drawing.Size(52, 25)
        Me.btnPanoramaRef.TabIndex = 8
        Me.btnPanoramaRef.Text = "Help"
        Me.btnPanoramaRef.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnPanoramaRef.UseVisualStyleBackColor = True
        '
        'CheckPanorama
        '
        Me.CheckPanorama.AutoSize = True
        Me.CheckPanorama.Location = New System.Drawing.Point(15, 9)
        Me.CheckPanorama.Name = "CheckPanorama"
        Me.CheckPanorama.Size = New System.Drawing.Size(189, 16)
        Me.CheckPanorama.TabIndex = 0
        Me.CheckPanorama.Text = "パノラマ(合成)写真は別設定にする"
        Me.CheckPanorama.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage2.Controls.Add(Me.CheckPanoramaResizeOverDisable)
        Me.TabPage2.Controls.Add(Me.Label26)
        Me.TabPage2.Controls.Add(Me.GroupBox6)
        Me.TabPage2.Controls.Add(Me.GroupBox7)
        Me.TabPage2.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TabPage2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TabPage2.Location = New System.Drawing.Point(4, 24)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(408, 305)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "②リサイズ設定(パノラマ合成写真)"
        '
        'CheckPanoramaResizeOverDisable
        '
        Me.CheckPanoramaResizeOverDisable.AutoSize = True
        Me.CheckPanoramaResizeOverDisable.Checked = True
        Me.CheckPanoramaResizeOverDisable.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckPanoramaResizeOverDisable.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CheckPanoramaResizeOverDisable.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckPanoramaResizeOverDisable.Location = New System.Drawing.Point(15, 285)
        Me.CheckPanoramaResizeOverDisable.Name = "CheckPanoramaResizeOverDisable"
        Me.CheckPanoramaResizeOverDisable.Size = New System.Drawing.Size(239, 16)
        Me.CheckPanoramaResizeOverDisable.TabIndex = 38
        Me.CheckPanoramaResizeOverDisable.Text = "元画像より容量増となる場合はリサイズしない"
        Me.CheckPanoramaResizeOverDisable.UseVisualStyleBackColor = True
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label26.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label26.Location = New System.Drawing.Point(298, 20)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(100, 12)
        Me.Label26.TabIndex = 34
        Me.Label26.Text = "【パノラマ合成写真】"
        '
        'GroupBox6
        '
        Me.GroupBox6.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox6.Controls.Add(Me.ComboSaveQuality1)
        Me.GroupBox6.Controls.Add(Me.txtSaveFileSize1)
        Me.GroupBox6.Controls.Add(Me.Label9)
        Me.GroupBox6.Controls.Add(Me.Label18)
        Me.GroupBox6.Controls.Add(Me.OptFileSize12)
        Me.GroupBox6.Controls.Add(Me.OptFileSize11)
        Me.GroupBox6.Controls.Add(Me.OptFileSize10)
        Me.GroupBox6.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GroupBox6.ForeColor = System.Drawing.Color.Green
        Me.GroupBox6.Location = New System.Drawing.Point(10, 217)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox6.Size = New System.Drawing.Size(388, 63)
        Me.GroupBox6.TabIndex = 16
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "画像圧縮率指定(JPG形式にのみ有効)"
        '
        'ComboSaveQuality1
        '
        Me.ComboSaveQuality1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboSaveQuality1.FormattingEnabled = True
        Me.ComboSaveQuality1.Items.AddRange(New Object() {"先頭"})
        Me.ComboSaveQuality1.Location = New System.Drawing.Point(255, 16)
        Me.ComboSaveQuality1.Name = "ComboSaveQuality1"
        Me.ComboSaveQuality1.Size = New System.Drawing.Size(47, 20)
        Me.ComboSaveQuality1.TabIndex = 32
        '
        'txtSaveFileSize1
        '
        Me.txtSaveFileSize1.Location = New System.Drawing.Point(231, 40)
        Me.txtSaveFileSize1.Name = "txtSaveFileSize1"
        Me.txtSaveFileSize1.Size = New System.Drawing.Size(71, 19)
        Me.txtSaveFileSize1.TabIndex = 24
        Me.txtSaveFileSize1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(304, 43)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(28, 12)
        Me.Label9.TabIndex = 25
        Me.Label9.Text = "(KB)"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label18.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label18.Location = New System.Drawing.Point(304, 19)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(19, 12)
        Me.Label18.TabIndex = 23
        Me.Label18.Text = "(%)"
        '
        'OptFileSize12
        '
        Me.OptFileSize12.AutoSize = True
        Me.OptFileSize12.BackColor = System.Drawing.SystemColors.Control
        Me.OptFileSize12.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptFileSize12.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OptFileSize12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptFileSize12.Location = New System.Drawing.Point(121, 41)
        Me.OptFileSize12.Name = "OptFileSize12"
        Me.OptFileSize12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptFileSize12.Size = New System.Drawing.Size(107, 16)
        Me.OptFileSize12.TabIndex = 6
        Me.OptFileSize12.TabStop = True
        Me.OptFileSize12.Text = "保存容量・・・・・・"
        Me.OptFileSize12.UseVisualStyleBackColor = False
        '
        'OptFileSize11
        '
        Me.OptFileSize11.AutoSize = True
        Me.OptFileSize11.BackColor = System.Drawing.SystemColors.Control
        Me.OptFileSize11.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptFileSize11.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OptFileSize11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptFileSize11.Location = New System.Drawing.Point(121, 17)
        Me.OptFileSize11.Name = "OptFileSize11"
        Me.OptFileSize11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptFileSize11.Size = New System.Drawing.Size(137, 16)
        Me.OptFileSize11.TabIndex = 5
        Me.OptFileSize11.TabStop = True
        Me.OptFileSize11.Text = "保存品質・・・・・・・・・・・"
        Me.OptFileSize11.UseVisualStyleBackColor = False
        '
        'OptFileSize10
        '
        Me.OptFileSize10.AutoSize = True
        Me.OptFileSize10.BackColor = System.Drawing.SystemColors.Control
        Me.OptFileSize10.Checked = True
        Me.OptFileSize10.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptFileSize10.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OptFileSize10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptFileSize10.Location = New System.Drawing.Point(16, 17)
        Me.OptFileSize10.Name = "OptFileSize10"
        Me.OptFileSize10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptFileSize10.Size = New System.Drawing.Size(78, 16)
        Me.OptFileSize10.TabIndex = 4
        Me.OptFileSize10.TabStop = True
        Me.OptFileSize10.Text = "指定しない"
        Me.OptFileSize10.UseVisualStyleBackColor = False
        '
        'GroupBox7
        '
        Me.GroupBox7.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox7.Controls.Add(Me.chkLockAspectRatio1)
        Me.GroupBox7.Controls.Add(Me.Label28)
        Me.GroupBox7.Controls.Add(Me.ComboSizeRatio1)
        Me.GroupBox7.Controls.Add(Me.btnSizeRef1)
        Me.GroupBox7.Controls.Add(Me.Label21)
        Me.GroupBox7.Controls.Add(Me.Label22)
        Me.GroupBox7.Controls.Add(Me.Label23)
        Me.GroupBox7.Controls.Add(Me.OptSize18)
        Me.GroupBox7.Controls.Add(Me.OptSize17)
        Me.GroupBox7.Controls.Add(Me.txtHeight1)
        Me.GroupBox7.Controls.Add(Me.Label25)
        Me.GroupBox7.Controls.Add(Me.txtWidth1)
        Me.GroupBox7.Controls.Add(Me.OptSize19)
        Me.GroupBox7.Controls.Add(Me.OptSize16)
        Me.GroupBox7.Controls.Add(Me.OptSize15)
        Me.GroupBox7.Controls.Add(Me.OptSize14)
        Me.GroupBox7.Controls.Add(Me.OptSize13)
        Me.GroupBox7.Controls.Add(Me.OptSize12)
        Me.GroupBox7.Controls.Add(Me.OptSize11)
        Me.GroupBox7.Controls.Add(Me.OptSize10)
        Me.GroupBox7.Controls.Add(Me.OptSize110)
        Me.GroupBox7.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GroupBox7.ForeColor = System.Drawing.Color.Green
        Me.GroupBox7.Location = New System.Drawing.Point(10, 32)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox7.Size = New System.Drawing.Size(388, 178)
        Me.GroupBox7.TabIndex = 15
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "画像サイズ指定(全画像形式に対して有効)"
        '
        'chkLockAspectRatio1
        '
        Me.chkLockAspectRatio1.AutoCheck = False
        Me.chkLockAspectRatio1.AutoSize = True
        Me.chkLockAspectRatio1.Checked = True
        Me.chkLockAspectRatio1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkLockAspectRatio1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.chkLockAspectRatio1.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.chkLockAspectRatio1.Location = New System.Drawing.Point(16, 160)
        Me.chkLockAspectRatio1.Name = "chkLockAspectRatio1"
        Me.chkLockAspectRatio1.Size = New System.Drawing.Size(93, 16)
        Me.chkLockAspectRatio1.TabIndex = 18
        Me.chkLockAspectRatio1.Text = "縦横比を固定"
        Me.chkLockAspectRatio1.UseVisualStyleBackColor = True
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label28.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label28.Location = New System.Drawing.Point(112, 137)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(56, 12)
        Me.Label28.TabIndex = 36
        Me.Label28.Text = "元サイズの"
        '
        'ComboSizeRatio1
        '
        Me.ComboSizeRatio1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboSizeRatio1.FormattingEnabled = True
        Me.ComboSizeRatio1.Items.AddRange(New Object() {"先頭"})
        Me.ComboSizeRatio1.Location = New System.Drawing.Point(170, 132)
        Me.ComboSizeRatio1.Name = "ComboSizeRatio1"
        Me.ComboSizeRatio1.Size = New System.Drawing.Size(47, 20)
        Me.ComboSizeRatio1.TabIndex = 31
        '
        'btnSizeRef1
        '
        Me.btnSizeRef1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.btnSizeRef1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnSizeRef1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnSizeRef1.Location = New System.Drawing.Point(259, 30)
        Me.btnSizeRef1.Name = "btnSizeRef1"
        Me.btnSizeRef1.Size = New System.Drawing.Size(123, 27)
        Me.btnSizeRef1.TabIndex = 34
        Me.btnSizeRef1.Text = "適正サイズの目安とは?"
        Me.btnSizeRef1.UseVisualStyleBackColor = False
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label21.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label21.Location = New System.Drawing.Point(175, 160)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(177, 12)
        Me.Label21.TabIndex = 33
        Me.Label21.Text = "※サイズはすべて長辺×短辺(pixel)"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label22.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label22.Location = New System.Drawing.Point(220, 139)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(19, 12)
        Me.Label22.TabIndex = 32
        Me.Label22.Text = "(%)"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label23.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label23.Location = New System.Drawing.Point(232, 113)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(38, 12)
        Me.Label23.TabIndex = 30
        Me.Label23.Text = "(Pixel)"
        '
        'OptSize18
        '
        Me.OptSize18.AutoSize = True
        Me.OptSize18.BackColor = System.Drawing.SystemColors.Control
        Me.OptSize18.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSize18.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OptSize18.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSize18.Location = New System.Drawing.Point(157, 92)
        Me.OptSize18.Name = "OptSize18"
        Me.OptSize18.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSize18.Size = New System.Drawing.Size(75, 16)
        Me.OptSize18.TabIndex = 24
        Me.OptSize18.Text = " 640×480"
        Me.OptSize18.UseVisualStyleBackColor = False
        '
        'OptSize17
        '
        Me.OptSize17.AutoSize = True
        Me.OptSize17.BackColor = System.Drawing.SystemColors.Control
        Me.OptSize17.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSize17.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OptSize17.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSize17.Location = New System.Drawing.Point(157, 73)
        Me.OptSize17.Name = "OptSize17"
        Me.OptSize17.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSize17.Size = New System.Drawing.Size(75, 16)
        Me.OptSize17.TabIndex = 23
        Me.OptSize17.Text = " 800×600"
        Me.OptSize17.UseVisualStyleBackColor = False
        '
        'txtHeight1
        '
        Me.txtHeight1.Location = New System.Drawing.Point(180, 110)
        Me.txtHeight1.Name = "txtHeight1"
        Me.txtHeight1.Size = New System.Drawing.Size(50, 19)
        Me.txtHeight1.TabIndex = 22
        Me.txtHeight1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label25.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label25.Location = New System.Drawing.Point(165, 113)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(17, 12)
        Me.Label25.TabIndex = 21
        Me.Label25.Text = "×"
        '
        'txtWidth1
        '
        Me.txtWidth1.Location = New System.Drawing.Point(114, 110)
        Me.txtWidth1.Name = "txtWidth1"
        Me.txtWidth1.Size = New System.Drawing.Size(50, 19)
        Me.txtWidth1.TabIndex = 20
        Me.txtWidth1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'OptSize19
        '
        Me.OptSize19.AutoSize = True
        Me.OptSize19.BackColor = System.Drawing.SystemColors.Control
        Me.OptSize19.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSize19.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OptSize19.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSize19.Location = New System.Drawing.Point(16, 110)
        Me.OptSize19.Name = "OptSize19"
        Me.OptSize19.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSize19.Size = New System.Drawing.Size(94, 16)
        Me.OptSize19.TabIndex = 17
        Me.OptSize19.Text = "フリーサイズ："
        Me.OptSize19.UseVisualStyleBackColor = False
        '
        'OptSize16
        '
        Me.OptSize16.AutoSize = True
        Me.OptSize16.BackColor = System.Drawing.SystemColors.Control
        Me.OptSize16.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSize16.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OptSize16.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSize16.Location = New System.Drawing.Point(157, 54)
        Me.OptSize16.Name = "OptSize16"
        Me.OptSize16.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSize16.Size = New System.Drawing.Size(77, 16)
        Me.OptSize16.TabIndex = 16
        Me.OptSize16.Text = "1024×768"
        Me.OptSize16.UseVisualStyleBackColor = False
        '
        'OptSize15
        '
        Me.OptSize15.AutoSize = True
        Me.OptSize15.BackColor = System.Drawing.SystemColors.Control
        Me.OptSize15.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSize15.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OptSize15.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSize15.Location = New System.Drawing.Point(157, 35)
        Me.OptSize15.Name = "OptSize15"
        Me.OptSize15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSize15.Size = New System.Drawing.Size(77, 16)
        Me.OptSize15.TabIndex = 15
        Me.OptSize15.Text = "1280×960"
        Me.OptSize15.UseVisualStyleBackColor = False
        '
        'OptSize14
        '
        Me.OptSize14.AutoSize = True
        Me.OptSize14.BackColor = System.Drawing.SystemColors.Control
        Me.OptSize14.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSize14.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OptSize14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSize14.Location = New System.Drawing.Point(16, 92)
        Me.OptSize14.Name = "OptSize14"
        Me.OptSize14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSize14.Size = New System.Drawing.Size(83, 16)
        Me.OptSize14.TabIndex = 14
        Me.OptSize14.Text = "1600×1200"
        Me.OptSize14.UseVisualStyleBackColor = False
        '
        'OptSize13
        '
        Me.OptSize13.AutoSize = True
        Me.OptSize13.BackColor = System.Drawing.SystemColors.Control
        Me.OptSize13.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSize13.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OptSize13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSize13.Location = New System.Drawing.Point(16, 73)
        Me.OptSize13.Name = "OptSize13"
        Me.OptSize13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSize13.Size = New System.Drawing.Size(83, 16)
        Me.OptSize13.TabIndex = 13
        Me.OptSize13.Text = "2048×1536"
        Me.OptSize13.UseVisualStyleBackColor = False
        '
        'OptSize12
        '
        Me.OptSize12.AutoSize = True
        Me.OptSize12.BackColor = System.Drawing.SystemColors.Control
        Me.OptSize12.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSize12.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OptSize12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSize12.Location = New System.Drawing.Point(16, 54)
        Me.OptSize12.Name = "OptSize12"
        Me.OptSize12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSize12.Size = New System.Drawing.Size(83, 16)
        Me.OptSize12.TabIndex = 6
        Me.OptSize12.Text = "2240×1680"
        Me.OptSize12.UseVisualStyleBackColor = False
        '
        'OptSize11
        '
        Me.OptSize11.AutoSize = True
        Me.OptSize11.BackColor = System.Drawing.SystemColors.Control
        Me.OptSize11.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSize11.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OptSize11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSize11.Location = New System.Drawing.Point(16, 35)
        Me.OptSize11.Name = "OptSize11"
        Me.OptSize11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSize11.Size = New System.Drawing.Size(83, 16)
        Me.OptSize11.TabIndex = 5
        Me.OptSize11.Text = "2560×1920"
        Me.OptSize11.UseVisualStyleBackColor = False
        '
        'OptSize10
        '
        Me.OptSize10.AutoSize = True
        Me.OptSize10.BackColor = System.Drawing.SystemColors.Control
        Me.OptSize10.Checked = True
        Me.OptSize10.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSize10.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OptSize10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSize10.Location = New System.Drawing.Point(16, 16)
        Me.OptSize10.Name = "OptSize10"
        Me.OptSize10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSize10.Size = New System.Drawing.Size(121, 16)
        Me.OptSize10.TabIndex = 4
        Me.OptSize10.TabStop = True
        Me.OptSize10.Text = "元サイズ(変更なし)"
        Me.OptSize10.UseVisualStyleBackColor = False
        '
        'OptSize110
        '
        Me.OptSize110.AutoSize = True
        Me.OptSize110.BackColor = System.Drawing.SystemColors.Control
        Me.OptSize110.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSize110.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OptSize110.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSize110.Location = New System.Drawing.Point(16, 135)
        Me.OptSize110.Name = "OptSize110"
        Me.OptSize110.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSize110.Size = New System.Drawing.Size(94, 16)
        Me.OptSize110.TabIndex = 25
        Me.OptSize110.Text = "フリーサイズ："
        Me.OptSize110.UseVisualStyleBackColor = False
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.ToolStripStatusLabel2})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 516)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(828, 22)
        Me.StatusStrip1.TabIndex = 24
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.AutoSize = False
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(60, 17)
        Me.ToolStripStatusLabel1.Text = "コメント："
        Me.ToolStripStatusLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ToolStripStatusLabel2
        '
        Me.ToolStripStatusLabel2.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.ToolStripStatusLabel2.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.ToolStripStatusLabel2.ForeColor = System.Drawing.Color.Red
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel2.Size = New System.Drawing.Size(753, 17)
        Me.ToolStripStatusLabel2.Spring = True
        Me.ToolStripStatusLabel2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnResizeComfirm
        '
        Me.btnResizeComfirm.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnResizeComfirm.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnResizeComfirm.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnResizeComfirm.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnResizeComfirm.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnResizeComfirm.Location = New System.Drawing.Point(477, 433)
        Me.btnResizeComfirm.Name = "btnResizeComfirm"
        Me.btnResizeComfirm.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnResizeComfirm.Size = New System.Drawing.Size(326, 38)
        Me.btnResizeComfirm.TabIndex = 25
        Me.btnResizeComfirm.Text = "リサイズ設定確認画面へ"
        Me.btnResizeComfirm.UseVisualStyleBackColor = False
        '
        'btnClose
        '
        Me.btnClose.BackColor = System.Drawing.Color.White
        Me.btnClose.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnClose.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnClose.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnClose.Location = New System.Drawing.Point(733, 481)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnClose.Size = New System.Drawing.Size(70, 30)
        Me.btnClose.TabIndex = 26
        Me.btnClose.Text = "    閉じる"
        Me.btnClose.UseVisualStyleBackColor = False
        '
        'panelSearching
        '
        Me.panelSearching.BackColor = System.Drawing.SystemColors.Control
        Me.panelSearching.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panelSearching.Controls.Add(Me.Panel1)
        Me.panelSearching.Controls.Add(Me.lblSearchFolderPath)
        Me.panelSearching.Controls.Add(Me.lblTotalPicNum)
        Me.panelSearching.Controls.Add(Me.btnAbort)
        Me.panelSearching.Controls.Add(Me.ProgressBar1)
        Me.panelSearching.Controls.Add(Me.Label13)
        Me.panelSearching.Cursor = System.Windows.Forms.Cursors.Default
        Me.panelSearching.ForeColor = System.Drawing.SystemColors.WindowText
        Me.panelSearching.Location = New System.Drawing.Point(206, 28)
        Me.panelSearching.Name = "panelSearching"
        Me.panelSearching.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.panelSearching.Size = New System.Drawing.Size(308, 145)
        Me.panelSearching.TabIndex = 27
        Me.panelSearching.TabStop = True
        Me.panelSearching.Visible = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Gray
        Me.Panel1.Location = New System.Drawing.Point(23, 34)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(263, 1)
        Me.Panel1.TabIndex = 26
        '
        'lblSearchFolderPath
        '
        Me.lblSearchFolderPath.BackColor = System.Drawing.SystemColors.Control
        Me.lblSearchFolderPath.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSearchFolderPath.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSearchFolderPath.Location = New System.Drawing.Point(24, 45)
        Me.lblSearchFolderPath.Name = "lblSearchFolderPath"
        Me.lblSearchFolderPath.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSearchFolderPath.Size = New System.Drawing.Size(261, 30)
        Me.lblSearchFolderPath.TabIndex = 25
        '
        'lblTotalPicNum
        '
        Me.lblTotalPicNum.AutoSize = True
        Me.lblTotalPicNum.Location = New System.Drawing.Point(223, 10)
        Me.lblTotalPicNum.Name = "lblTotalPicNum"
        Me.lblTotalPicNum.Size = New System.Drawing.Size(55, 12)
        Me.lblTotalPicNum.TabIndex = 24
        Me.lblTotalPicNum.Text = "(21317枚)"
        '
        'btnAbort
        '
        Me.btnAbort.BackColor = System.Drawing.Color.White
        Me.btnAbort.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnAbort.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnAbort.Location = New System.Drawing.Point(121, 105)
        Me.btnAbort.Name = "btnAbort"
        Me.btnAbort.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnAbort.Size = New System.Drawing.Size(65, 28)
        Me.btnAbort.TabIndex = 23
        Me.btnAbort.Text = "中止"
        Me.btnAbort.UseVisualStyleBackColor = False
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(23, 82)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(262, 17)
        Me.ProgressBar1.TabIndex = 21
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.BackColor = System.Drawing.SystemColors.Control
        Me.Label13.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label13.Location = New System.Drawing.Point(24, 10)
        Me.Label13.Name = "Label13"
        Me.Label13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label13.Size = New System.Drawing.Size(195, 12)
        Me.Label13.TabIndex = 22
        Me.Label13.Text = "現在、下記フォルダ内情報を検索中・・・"
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "リサイズ効果.bmp")
        Me.ImageList1.Images.SetKeyName(1, "リサイズ2.jpg")
        '
        'btnHelp
        '
        Me.btnHelp.BackColor = System.Drawing.Color.White
        Me.btnHelp.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnHelp.Image = CType(resources.GetObject("btnHelp.Image"), System.Drawing.Image)
        Me.btnHelp.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnHelp.Location = New System.Drawing.Point(719, 24)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(98, 27)
        Me.btnHelp.TabIndex = 28
        Me.btnHelp.Text = "リサイズとは？"
        Me.btnHelp.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnHelp.UseVisualStyleBackColor = False
        '
        'frmThumbNailResize
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.ClientSize = New System.Drawing.Size(828, 538)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.panelSearching)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnResizeComfirm)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.lblFolderPath)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.PictureBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmThumbNailResize"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "フォルダ内画像の一括リサイズ"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.PanelWaiting.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.Frame2.ResumeLayout(False)
        Me.Frame2.PerformLayout()
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.panelSearching.ResumeLayout(False)
        Me.panelSearching.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
End Namespace

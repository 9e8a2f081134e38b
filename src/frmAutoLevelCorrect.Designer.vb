Namespace FreePhotomasterPro.NET
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAutoLevelCorrect
    Inherits System.Windows.Forms.Form

    'Form は Dispose をオーバーライドして、コンポーネントの一覧をクリーンアップします。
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

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAutoLevelCorrect))
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.ComboSortOrder = New System.Windows.Forms.ComboBox
        Me.PanelThumbNail = New System.Windows.Forms.Panel
        Me.PictArrow = New System.Windows.Forms.PictureBox
        Me.lblSelectedFileName = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.PicAfter = New System.Windows.Forms.PictureBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.PicBefore = New System.Windows.Forms.PictureBox
        Me.lblDescription = New System.Windows.Forms.Label
        Me.btnhelp = New System.Windows.Forms.Button
        Me.Label12 = New System.Windows.Forms.Label
        Me.ComboSort = New System.Windows.Forms.ComboBox
        Me.btnBottom = New System.Windows.Forms.Button
        Me.btnDown = New System.Windows.Forms.Button
        Me.btnUp = New System.Windows.Forms.Button
        Me.btnTop = New System.Windows.Forms.Button
        Me.btnAllSelect = New System.Windows.Forms.Button
        Me.btnListViewlRefresh = New System.Windows.Forms.Button
        Me.btnAllReset = New System.Windows.Forms.Button
        Me.PanelListView = New System.Windows.Forms.Panel
        Me.ListView1 = New System.Windows.Forms.ListView
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.lblTotalPicNum = New System.Windows.Forms.Label
        Me.lblTotalCorrectPicNum = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.lblBothCorrectPicNum = New System.Windows.Forms.Label
        Me.lblWhiteOverExposureCorrectPicNum = New System.Windows.Forms.Label
        Me.lblBlackUnderExposureCorrectPicNum = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.btnNoCorrect = New System.Windows.Forms.Button
        Me.btnPreview = New System.Windows.Forms.Button
        Me.btnAutoLevelCorrectCondition = New System.Windows.Forms.Button
        Me.btnDoLinearContrast = New System.Windows.Forms.Button
        Me.btnClose = New System.Windows.Forms.Button
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.GroupBox1.SuspendLayout()
        Me.PanelThumbNail.SuspendLayout()
        CType(Me.PictArrow, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicAfter, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicBefore, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelListView.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(21, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(512, 12)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "解析完了(全129枚)。解析の結果、黒潰れもしくは白とびの補正が必要と判定される写真が見つかりました。"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(21, 39)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(696, 24)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "下表は、補正が必要と判定した写真のリストです。このまま補正をおこなう場合は「補正を実行する」ボタンを押して下さい。補正効果の確認や調整を" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "おこないたい場合は、「補正効果比較プレビュー」ボタンを押して下さい。"
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.ComboSortOrder)
        Me.GroupBox1.Controls.Add(Me.PanelThumbNail)
        Me.GroupBox1.Controls.Add(Me.lblDescription)
        Me.GroupBox1.Controls.Add(Me.btnhelp)
        Me.GroupBox1.Controls.Add(Me.Label12)
        Me.GroupBox1.Controls.Add(Me.ComboSort)
        Me.GroupBox1.Controls.Add(Me.btnBottom)
        Me.GroupBox1.Controls.Add(Me.btnDown)
        Me.GroupBox1.Controls.Add(Me.btnUp)
        Me.GroupBox1.Controls.Add(Me.btnTop)
        Me.GroupBox1.Controls.Add(Me.btnAllSelect)
        Me.GroupBox1.Controls.Add(Me.btnListViewlRefresh)
        Me.GroupBox1.Controls.Add(Me.btnAllReset)
        Me.GroupBox1.Controls.Add(Me.PanelListView)
        Me.GroupBox1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox1.Location = New System.Drawing.Point(23, 81)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(709, 365)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "■補正が必要と判定した写真(全19枚)"
        '
        'ComboSortOrder
        '
        Me.ComboSortOrder.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboSortOrder.FormattingEnabled = True
        Me.ComboSortOrder.Items.AddRange(New Object() {"昇順", "降順"})
        Me.ComboSortOrder.Location = New System.Drawing.Point(465, 22)
        Me.ComboSortOrder.Name = "ComboSortOrder"
        Me.ComboSortOrder.Size = New System.Drawing.Size(48, 20)
        Me.ComboSortOrder.TabIndex = 31
        '
        'PanelThumbNail
        '
        Me.PanelThumbNail.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.PanelThumbNail.Controls.Add(Me.PictArrow)
        Me.PanelThumbNail.Controls.Add(Me.lblSelectedFileName)
        Me.PanelThumbNail.Controls.Add(Me.Label13)
        Me.PanelThumbNail.Controls.Add(Me.PicAfter)
        Me.PanelThumbNail.Controls.Add(Me.Label6)
        Me.PanelThumbNail.Controls.Add(Me.PicBefore)
        Me.PanelThumbNail.Location = New System.Drawing.Point(543, 22)
        Me.PanelThumbNail.Name = "PanelThumbNail"
        Me.PanelThumbNail.Size = New System.Drawing.Size(143, 312)
        Me.PanelThumbNail.TabIndex = 30
        '
        'PictArrow
        '
        Me.PictArrow.BackColor = System.Drawing.Color.White
        Me.PictArrow.Image = CType(resources.GetObject("PictArrow.Image"), System.Drawing.Image)
        Me.PictArrow.Location = New System.Drawing.Point(78, 146)
        Me.PictArrow.Name = "PictArrow"
        Me.PictArrow.Size = New System.Drawing.Size(30, 20)
        Me.PictArrow.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictArrow.TabIndex = 44
        Me.PictArrow.TabStop = False
        '
        'lblSelectedFileName
        '
        Me.lblSelectedFileName.AutoSize = True
        Me.lblSelectedFileName.Location = New System.Drawing.Point(0, 0)
        Me.lblSelectedFileName.Name = "lblSelectedFileName"
        Me.lblSelectedFileName.Size = New System.Drawing.Size(118, 12)
        Me.lblSelectedFileName.TabIndex = 28
        Me.lblSelectedFileName.Text = "■プレビュー (0001.ｊｐｇ）"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(0, 154)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(49, 12)
        Me.Label13.TabIndex = 32
        Me.Label13.Text = "(補正後)"
        '
        'PicAfter
        '
        Me.PicAfter.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PicAfter.Location = New System.Drawing.Point(0, 169)
        Me.PicAfter.Name = "PicAfter"
        Me.PicAfter.Size = New System.Drawing.Size(142, 106)
        Me.PicAfter.TabIndex = 31
        Me.PicAfter.TabStop = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(0, 19)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(49, 12)
        Me.Label6.TabIndex = 30
        Me.Label6.Text = "(補正前)"
        '
        'PicBefore
        '
        Me.PicBefore.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PicBefore.Location = New System.Drawing.Point(0, 34)
        Me.PicBefore.Name = "PicBefore"
        Me.PicBefore.Size = New System.Drawing.Size(142, 106)
        Me.PicBefore.TabIndex = 29
        Me.PicBefore.TabStop = False
        '
        'lblDescription
        '
        Me.lblDescription.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblDescription.AutoSize = True
        Me.lblDescription.Location = New System.Drawing.Point(262, 343)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(268, 12)
        Me.lblDescription.TabIndex = 29
        Me.lblDescription.Text = "「Shift」+クリックで連続選択、｛Ctrl」+クリックで追加選択"
        '
        'btnhelp
        '
        Me.btnhelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnhelp.BackColor = System.Drawing.Color.White
        Me.btnhelp.Font = New System.Drawing.Font("MS UI Gothic", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnhelp.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnhelp.Location = New System.Drawing.Point(16, 339)
        Me.btnhelp.Name = "btnhelp"
        Me.btnhelp.Size = New System.Drawing.Size(65, 20)
        Me.btnhelp.TabIndex = 28
        Me.btnhelp.Text = "項目説明"
        Me.btnhelp.UseVisualStyleBackColor = False
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(303, 27)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(38, 12)
        Me.Label12.TabIndex = 23
        Me.Label12.Text = "ソート："
        '
        'ComboSort
        '
        Me.ComboSort.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboSort.FormattingEnabled = True
        Me.ComboSort.Items.AddRange(New Object() {"ファイル名", "グループ名", "補正種別", "レベル補正値(黒潰れ)", "レベル補正値(白とび)", "ガンマ補正値(黒潰れ)"})
        Me.ComboSort.Location = New System.Drawing.Point(345, 22)
        Me.ComboSort.Name = "ComboSort"
        Me.ComboSort.Size = New System.Drawing.Size(125, 20)
        Me.ComboSort.TabIndex = 22
        '
        'btnBottom
        '
        Me.btnBottom.BackColor = System.Drawing.Color.White
        Me.btnBottom.Image = CType(resources.GetObject("btnBottom.Image"), System.Drawing.Image)
        Me.btnBottom.Location = New System.Drawing.Point(279, 22)
        Me.btnBottom.Name = "btnBottom"
        Me.btnBottom.Size = New System.Drawing.Size(25, 23)
        Me.btnBottom.TabIndex = 21
        Me.btnBottom.UseVisualStyleBackColor = False
        '
        'btnDown
        '
        Me.btnDown.BackColor = System.Drawing.Color.White
        Me.btnDown.Image = CType(resources.GetObject("btnDown.Image"), System.Drawing.Image)
        Me.btnDown.Location = New System.Drawing.Point(251, 22)
        Me.btnDown.Name = "btnDown"
        Me.btnDown.Size = New System.Drawing.Size(25, 23)
        Me.btnDown.TabIndex = 20
        Me.btnDown.UseVisualStyleBackColor = False
        '
        'btnUp
        '
        Me.btnUp.BackColor = System.Drawing.Color.White
        Me.btnUp.Image = CType(resources.GetObject("btnUp.Image"), System.Drawing.Image)
        Me.btnUp.Location = New System.Drawing.Point(223, 22)
        Me.btnUp.Name = "btnUp"
        Me.btnUp.Size = New System.Drawing.Size(25, 23)
        Me.btnUp.TabIndex = 19
        Me.btnUp.UseVisualStyleBackColor = False
        '
        'btnTop
        '
        Me.btnTop.BackColor = System.Drawing.Color.White
        Me.btnTop.Image = CType(resources.GetObject("btnTop.Image"), System.Drawing.Image)
        Me.btnTop.Location = New System.Drawing.Point(195, 22)
        Me.btnTop.Name = "btnTop"
        Me.btnTop.Size = New System.Drawing.Size(25, 23)
        Me.btnTop.TabIndex = 18
        Me.btnTop.UseVisualStyleBackColor = False
        '
        'btnAllSelect
        '
        Me.btnAllSelect.BackColor = System.Drawing.Color.White
        Me.btnAllSelect.Image = CType(resources.GetObject("btnAllSelect.Image"), System.Drawing.Image)
        Me.btnAllSelect.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnAllSelect.Location = New System.Drawing.Point(16, 22)
        Me.btnAllSelect.Name = "btnAllSelect"
        Me.btnAllSelect.Size = New System.Drawing.Size(65, 23)
        Me.btnAllSelect.TabIndex = 17
        Me.btnAllSelect.Text = "全選択"
        Me.btnAllSelect.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnAllSelect.UseVisualStyleBackColor = False
        '
        'btnListViewlRefresh
        '
        Me.btnListViewlRefresh.BackColor = System.Drawing.Color.White
        Me.btnListViewlRefresh.Image = CType(resources.GetObject("btnListViewlRefresh.Image"), System.Drawing.Image)
        Me.btnListViewlRefresh.Location = New System.Drawing.Point(152, 22)
        Me.btnListViewlRefresh.Name = "btnListViewlRefresh"
        Me.btnListViewlRefresh.Size = New System.Drawing.Size(25, 23)
        Me.btnListViewlRefresh.TabIndex = 16
        Me.btnListViewlRefresh.UseVisualStyleBackColor = False
        '
        'btnAllReset
        '
        Me.btnAllReset.BackColor = System.Drawing.Color.White
        Me.btnAllReset.Image = CType(resources.GetObject("btnAllReset.Image"), System.Drawing.Image)
        Me.btnAllReset.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnAllReset.Location = New System.Drawing.Point(84, 22)
        Me.btnAllReset.Name = "btnAllReset"
        Me.btnAllReset.Size = New System.Drawing.Size(65, 23)
        Me.btnAllReset.TabIndex = 15
        Me.btnAllReset.Text = "全解除"
        Me.btnAllReset.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnAllReset.UseVisualStyleBackColor = False
        '
        'PanelListView
        '
        Me.PanelListView.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PanelListView.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PanelListView.Controls.Add(Me.ListView1)
        Me.PanelListView.Location = New System.Drawing.Point(16, 49)
        Me.PanelListView.Name = "PanelListView"
        Me.PanelListView.Size = New System.Drawing.Size(500, 285)
        Me.PanelListView.TabIndex = 14
        '
        'ListView1
        '
        Me.ListView1.Location = New System.Drawing.Point(140, 14)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(231, 219)
        Me.ListView1.TabIndex = 1
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.lblTotalPicNum)
        Me.GroupBox2.Controls.Add(Me.lblTotalCorrectPicNum)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.Label11)
        Me.GroupBox2.Controls.Add(Me.lblBothCorrectPicNum)
        Me.GroupBox2.Controls.Add(Me.lblWhiteOverExposureCorrectPicNum)
        Me.GroupBox2.Controls.Add(Me.lblBlackUnderExposureCorrectPicNum)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.Label10)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox2.Location = New System.Drawing.Point(23, 463)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(342, 120)
        Me.GroupBox2.TabIndex = 3
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "解析結果【標準補正】"
        '
        'lblTotalPicNum
        '
        Me.lblTotalPicNum.AutoSize = True
        Me.lblTotalPicNum.Location = New System.Drawing.Point(278, 95)
        Me.lblTotalPicNum.Name = "lblTotalPicNum"
        Me.lblTotalPicNum.Size = New System.Drawing.Size(59, 12)
        Me.lblTotalPicNum.TabIndex = 13
        Me.lblTotalPicNum.Text = "/全4500枚"
        '
        'lblTotalCorrectPicNum
        '
        Me.lblTotalCorrectPicNum.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblTotalCorrectPicNum.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTotalCorrectPicNum.Location = New System.Drawing.Point(215, 93)
        Me.lblTotalCorrectPicNum.Name = "lblTotalCorrectPicNum"
        Me.lblTotalCorrectPicNum.Size = New System.Drawing.Size(47, 17)
        Me.lblTotalCorrectPicNum.TabIndex = 11
        Me.lblTotalCorrectPicNum.Text = "19"
        Me.lblTotalCorrectPicNum.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(265, 95)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(17, 12)
        Me.Label9.TabIndex = 12
        Me.Label9.Text = "枚"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(41, 95)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(171, 12)
        Me.Label11.TabIndex = 10
        Me.Label11.Text = "補正が必要と判定した写真計　　："
        '
        'lblBothCorrectPicNum
        '
        Me.lblBothCorrectPicNum.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblBothCorrectPicNum.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblBothCorrectPicNum.Location = New System.Drawing.Point(215, 63)
        Me.lblBothCorrectPicNum.Name = "lblBothCorrectPicNum"
        Me.lblBothCorrectPicNum.Size = New System.Drawing.Size(47, 17)
        Me.lblBothCorrectPicNum.TabIndex = 8
        Me.lblBothCorrectPicNum.Text = "2"
        Me.lblBothCorrectPicNum.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblWhiteOverExposureCorrectPicNum
        '
        Me.lblWhiteOverExposureCorrectPicNum.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblWhiteOverExposureCorrectPicNum.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblWhiteOverExposureCorrectPicNum.Location = New System.Drawing.Point(215, 41)
        Me.lblWhiteOverExposureCorrectPicNum.Name = "lblWhiteOverExposureCorrectPicNum"
        Me.lblWhiteOverExposureCorrectPicNum.Size = New System.Drawing.Size(47, 17)
        Me.lblWhiteOverExposureCorrectPicNum.TabIndex = 5
        Me.lblWhiteOverExposureCorrectPicNum.Text = "5"
        Me.lblWhiteOverExposureCorrectPicNum.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblBlackUnderExposureCorrectPicNum
        '
        Me.lblBlackUnderExposureCorrectPicNum.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblBlackUnderExposureCorrectPicNum.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblBlackUnderExposureCorrectPicNum.Location = New System.Drawing.Point(215, 19)
        Me.lblBlackUnderExposureCorrectPicNum.Name = "lblBlackUnderExposureCorrectPicNum"
        Me.lblBlackUnderExposureCorrectPicNum.Size = New System.Drawing.Size(47, 17)
        Me.lblBlackUnderExposureCorrectPicNum.TabIndex = 2
        Me.lblBlackUnderExposureCorrectPicNum.Text = "12"
        Me.lblBlackUnderExposureCorrectPicNum.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(265, 65)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(17, 12)
        Me.Label8.TabIndex = 9
        Me.Label8.Text = "枚"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(16, 65)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(198, 12)
        Me.Label10.TabIndex = 7
        Me.Label10.Text = "3、1と2共に補正が必要と判定した写真："
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(265, 43)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(17, 12)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "枚"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(16, 43)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(195, 12)
        Me.Label7.TabIndex = 4
        Me.Label7.Text = "2、白とび補正が必要と判定した写真　："
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(265, 21)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(17, 12)
        Me.Label5.TabIndex = 3
        Me.Label5.Text = "枚"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(16, 21)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(199, 12)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "1、黒つぶれ補正が必要と判定した写真："
        '
        'btnNoCorrect
        '
        Me.btnNoCorrect.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnNoCorrect.BackColor = System.Drawing.Color.White
        Me.btnNoCorrect.Location = New System.Drawing.Point(383, 475)
        Me.btnNoCorrect.Name = "btnNoCorrect"
        Me.btnNoCorrect.Size = New System.Drawing.Size(147, 24)
        Me.btnNoCorrect.TabIndex = 23
        Me.btnNoCorrect.Text = "選択写真を補正なしにする"
        Me.btnNoCorrect.UseVisualStyleBackColor = False
        '
        'btnPreview
        '
        Me.btnPreview.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnPreview.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnPreview.Location = New System.Drawing.Point(383, 506)
        Me.btnPreview.Name = "btnPreview"
        Me.btnPreview.Size = New System.Drawing.Size(147, 30)
        Me.btnPreview.TabIndex = 24
        Me.btnPreview.Text = "補正効果比較プレビュー"
        Me.btnPreview.UseVisualStyleBackColor = False
        '
        'btnAutoLevelCorrectCondition
        '
        Me.btnAutoLevelCorrectCondition.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnAutoLevelCorrectCondition.BackColor = System.Drawing.Color.White
        Me.btnAutoLevelCorrectCondition.Location = New System.Drawing.Point(383, 546)
        Me.btnAutoLevelCorrectCondition.Name = "btnAutoLevelCorrectCondition"
        Me.btnAutoLevelCorrectCondition.Size = New System.Drawing.Size(113, 24)
        Me.btnAutoLevelCorrectCondition.TabIndex = 25
        Me.btnAutoLevelCorrectCondition.Text = "解析条件の変更"
        Me.btnAutoLevelCorrectCondition.UseVisualStyleBackColor = False
        '
        'btnDoLinearContrast
        '
        Me.btnDoLinearContrast.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDoLinearContrast.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnDoLinearContrast.Location = New System.Drawing.Point(606, 475)
        Me.btnDoLinearContrast.Name = "btnDoLinearContrast"
        Me.btnDoLinearContrast.Size = New System.Drawing.Size(126, 43)
        Me.btnDoLinearContrast.TabIndex = 26
        Me.btnDoLinearContrast.Text = "    補正を実行する"
        Me.btnDoLinearContrast.UseVisualStyleBackColor = False
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.BackColor = System.Drawing.Color.White
        Me.btnClose.Location = New System.Drawing.Point(652, 536)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(80, 34)
        Me.btnClose.TabIndex = 27
        Me.btnClose.Text = "   閉じる"
        Me.btnClose.UseVisualStyleBackColor = False
        '
        'ImageList1
        '
        Me.ImageList1.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.ImageList1.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'frmAutoLevelCorrect
        '
        Me.AcceptButton = Me.btnClose
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(752, 591)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnDoLinearContrast)
        Me.Controls.Add(Me.btnAutoLevelCorrectCondition)
        Me.Controls.Add(Me.btnPreview)
        Me.Controls.Add(Me.btnNoCorrect)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(745, 625)
        Me.Name = "frmAutoLevelCorrect"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "おまかせ自動レベル補正ウィザード【解析結果】"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.PanelThumbNail.ResumeLayout(False)
        Me.PanelThumbNail.PerformLayout()
        CType(Me.PictArrow, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicAfter, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicBefore, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelListView.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents lblBlackUnderExposureCorrectPicNum As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lblWhiteOverExposureCorrectPicNum As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents lblBothCorrectPicNum As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents lblTotalCorrectPicNum As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents btnBottom As System.Windows.Forms.Button
    Friend WithEvents btnDown As System.Windows.Forms.Button
    Friend WithEvents btnUp As System.Windows.Forms.Button
    Friend WithEvents btnTop As System.Windows.Forms.Button
    Friend WithEvents btnAllSelect As System.Windows.Forms.Button
    Friend WithEvents btnListViewlRefresh As System.Windows.Forms.Button
    Friend WithEvents btnAllReset As System.Windows.Forms.Button
    Friend WithEvents PanelListView As System.Windows.Forms.Panel
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents ComboSort As System.Windows.Forms.ComboBox
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents btnhelp As System.Windows.Forms.Button
    Friend WithEvents btnNoCorrect As System.Windows.Forms.Button
    Friend WithEvents btnPreview As System.Windows.Forms.Button
    Friend WithEvents btnAutoLevelCorrectCondition As System.Windows.Forms.Button
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents btnDoLinearContrast As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents PanelThumbNail As System.Windows.Forms.Panel
    Friend WithEvents lblSelectedFileName As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents PicAfter As System.Windows.Forms.PictureBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents PicBefore As System.Windows.Forms.PictureBox
    Friend WithEvents PictArrow As System.Windows.Forms.PictureBox
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents ComboSortOrder As System.Windows.Forms.ComboBox
    Friend WithEvents lblTotalPicNum As System.Windows.Forms.Label
End Class
End Namespace

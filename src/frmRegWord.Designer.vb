Namespace FreePhotomasterPro.NET
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRegWord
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
        Me.components = New System.ComponentModel.Container
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRegWord))
        Me.Label1 = New System.Windows.Forms.Label
        Me.SSTab1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.CheckListShow0 = New System.Windows.Forms.CheckBox
        Me.txtGroupName0 = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.FGrid1 = New System.Windows.Forms.DataGridView
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.CheckListShow1 = New System.Windows.Forms.CheckBox
        Me.txtGroupName1 = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.FGrid2 = New System.Windows.Forms.DataGridView
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.CheckListShow2 = New System.Windows.Forms.CheckBox
        Me.txtGroupName2 = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.FGrid3 = New System.Windows.Forms.DataGridView
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.TabPage4 = New System.Windows.Forms.TabPage
        Me.CheckListShow3 = New System.Windows.Forms.CheckBox
        Me.txtGroupName3 = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.FGrid4 = New System.Windows.Forms.DataGridView
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.TabPage5 = New System.Windows.Forms.TabPage
        Me.CheckListShow4 = New System.Windows.Forms.CheckBox
        Me.txtGroupName4 = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.FGrid5 = New System.Windows.Forms.DataGridView
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.TabPage6 = New System.Windows.Forms.TabPage
        Me.CheckListShow5 = New System.Windows.Forms.CheckBox
        Me.txtGroupName5 = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.FGrid6 = New System.Windows.Forms.DataGridView
        Me.DataGridViewTextBoxColumn5 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Frame2 = New System.Windows.Forms.GroupBox
        Me.btnDeleteAllGroupe = New System.Windows.Forms.Button
        Me.btnDelete = New System.Windows.Forms.Button
        Me.btnDeleteSelectedGroupe = New System.Windows.Forms.Button
        Me.Frame1 = New System.Windows.Forms.GroupBox
        Me.btnSave = New System.Windows.Forms.Button
        Me.btnRead = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnReg = New System.Windows.Forms.Button
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnRegRead = New System.Windows.Forms.Button
        Me.btnRegWordList = New System.Windows.Forms.Button
        Me.mnuTextEdit = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuInsert = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDelete = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuTextCut = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuTextCopy = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuTextPaste = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuMultiTextPaste = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuTextDelete = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.テキスト編集ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.切り取りToolStripMenuItem24 = New System.Windows.Forms.ToolStripMenuItem
        Me.コピーToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.貼り付けToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.Label8 = New System.Windows.Forms.Label
        Me.SSTab1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.FGrid1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        CType(Me.FGrid2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage3.SuspendLayout()
        CType(Me.FGrid3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage4.SuspendLayout()
        CType(Me.FGrid4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage5.SuspendLayout()
        CType(Me.FGrid5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage6.SuspendLayout()
        CType(Me.FGrid6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame2.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.mnuTextEdit.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(14, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(326, 24)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "編集後は「既定登録」ボタンを押し、既定登録して下さい。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "また必要に応じて登録語のファイル保存(*.csv)をお勧めします。"
        '
        'SSTab1
        '
        Me.SSTab1.Controls.Add(Me.TabPage1)
        Me.SSTab1.Controls.Add(Me.TabPage2)
        Me.SSTab1.Controls.Add(Me.TabPage3)
        Me.SSTab1.Controls.Add(Me.TabPage4)
        Me.SSTab1.Controls.Add(Me.TabPage5)
        Me.SSTab1.Controls.Add(Me.TabPage6)
        Me.SSTab1.ItemSize = New System.Drawing.Size(80, 20)
        Me.SSTab1.Location = New System.Drawing.Point(16, 43)
        Me.SSTab1.Name = "SSTab1"
        Me.SSTab1.SelectedIndex = 0
        Me.SSTab1.Size = New System.Drawing.Size(600, 480)
        Me.SSTab1.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
        Me.SSTab1.TabIndex = 2
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage1.Controls.Add(Me.CheckListShow0)
        Me.TabPage1.Controls.Add(Me.txtGroupName0)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Controls.Add(Me.FGrid1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(592, 452)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "グループA"
        '
        'CheckListShow0
        '
        Me.CheckListShow0.AutoSize = True
        Me.CheckListShow0.Checked = True
        Me.CheckListShow0.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckListShow0.Location = New System.Drawing.Point(269, 10)
        Me.CheckListShow0.Name = "CheckListShow0"
        Me.CheckListShow0.Size = New System.Drawing.Size(148, 16)
        Me.CheckListShow0.TabIndex = 3
        Me.CheckListShow0.Text = "単語登録リストに表示する"
        Me.CheckListShow0.UseVisualStyleBackColor = True
        '
        'txtGroupName0
        '
        Me.txtGroupName0.Location = New System.Drawing.Point(106, 6)
        Me.txtGroupName0.Name = "txtGroupName0"
        Me.txtGroupName0.Size = New System.Drawing.Size(110, 19)
        Me.txtGroupName0.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(30, 11)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(73, 12)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "グループ名称："
        '
        'FGrid1
        '
        Me.FGrid1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.FGrid1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1})
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.Color.Transparent
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.FGrid1.DefaultCellStyle = DataGridViewCellStyle1
        Me.FGrid1.Location = New System.Drawing.Point(32, 85)
        Me.FGrid1.MultiSelect = False
        Me.FGrid1.Name = "FGrid1"
        Me.FGrid1.RowTemplate.Height = 21
        Me.FGrid1.Size = New System.Drawing.Size(238, 215)
        Me.FGrid1.TabIndex = 0
        '
        'Column1
        '
        Me.Column1.HeaderText = "Column1"
        Me.Column1.Name = "Column1"
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage2.Controls.Add(Me.CheckListShow1)
        Me.TabPage2.Controls.Add(Me.txtGroupName1)
        Me.TabPage2.Controls.Add(Me.Label3)
        Me.TabPage2.Controls.Add(Me.FGrid2)
        Me.TabPage2.Location = New System.Drawing.Point(4, 24)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(592, 452)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "グループB"
        '
        'CheckListShow1
        '
        Me.CheckListShow1.AutoSize = True
        Me.CheckListShow1.Checked = True
        Me.CheckListShow1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckListShow1.Location = New System.Drawing.Point(268, 15)
        Me.CheckListShow1.Name = "CheckListShow1"
        Me.CheckListShow1.Size = New System.Drawing.Size(148, 16)
        Me.CheckListShow1.TabIndex = 6
        Me.CheckListShow1.Text = "単語登録リストに表示する"
        Me.CheckListShow1.UseVisualStyleBackColor = True
        '
        'txtGroupName1
        '
        Me.txtGroupName1.Location = New System.Drawing.Point(109, 11)
        Me.txtGroupName1.Name = "txtGroupName1"
        Me.txtGroupName1.Size = New System.Drawing.Size(110, 19)
        Me.txtGroupName1.TabIndex = 5
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(30, 14)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(73, 12)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "グループ名称："
        '
        'FGrid2
        '
        Me.FGrid2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.FGrid2.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn1})
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.Transparent
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.FGrid2.DefaultCellStyle = DataGridViewCellStyle2
        Me.FGrid2.Location = New System.Drawing.Point(35, 100)
        Me.FGrid2.MultiSelect = False
        Me.FGrid2.Name = "FGrid2"
        Me.FGrid2.RowTemplate.Height = 21
        Me.FGrid2.Size = New System.Drawing.Size(238, 215)
        Me.FGrid2.TabIndex = 1
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.HeaderText = "Column1"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage3.Controls.Add(Me.CheckListShow2)
        Me.TabPage3.Controls.Add(Me.txtGroupName2)
        Me.TabPage3.Controls.Add(Me.Label4)
        Me.TabPage3.Controls.Add(Me.FGrid3)
        Me.TabPage3.Location = New System.Drawing.Point(4, 24)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(592, 452)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "グループC"
        '
        'CheckListShow2
        '
        Me.CheckListShow2.AutoSize = True
        Me.CheckListShow2.Checked = True
        Me.CheckListShow2.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckListShow2.Location = New System.Drawing.Point(276, 20)
        Me.CheckListShow2.Name = "CheckListShow2"
        Me.CheckListShow2.Size = New System.Drawing.Size(148, 16)
        Me.CheckListShow2.TabIndex = 6
        Me.CheckListShow2.Text = "単語登録リストに表示する"
        Me.CheckListShow2.UseVisualStyleBackColor = True
        '
        'txtGroupName2
        '
        Me.txtGroupName2.Location = New System.Drawing.Point(109, 11)
        Me.txtGroupName2.Name = "txtGroupName2"
        Me.txtGroupName2.Size = New System.Drawing.Size(110, 19)
        Me.txtGroupName2.TabIndex = 5
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(30, 14)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(73, 12)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "グループ名称："
        '
        'FGrid3
        '
        Me.FGrid3.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.FGrid3.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn2})
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle3.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.Color.Transparent
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.FGrid3.DefaultCellStyle = DataGridViewCellStyle3
        Me.FGrid3.Location = New System.Drawing.Point(30, 107)
        Me.FGrid3.MultiSelect = False
        Me.FGrid3.Name = "FGrid3"
        Me.FGrid3.RowTemplate.Height = 21
        Me.FGrid3.Size = New System.Drawing.Size(238, 215)
        Me.FGrid3.TabIndex = 1
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.HeaderText = "Column1"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        '
        'TabPage4
        '
        Me.TabPage4.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage4.Controls.Add(Me.CheckListShow3)
        Me.TabPage4.Controls.Add(Me.txtGroupName3)
        Me.TabPage4.Controls.Add(Me.Label5)
        Me.TabPage4.Controls.Add(Me.FGrid4)
        Me.TabPage4.Location = New System.Drawing.Point(4, 24)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(592, 452)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "グループD"
        '
        'CheckListShow3
        '
        Me.CheckListShow3.AutoSize = True
        Me.CheckListShow3.Checked = True
        Me.CheckListShow3.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckListShow3.Location = New System.Drawing.Point(285, 19)
        Me.CheckListShow3.Name = "CheckListShow3"
        Me.CheckListShow3.Size = New System.Drawing.Size(148, 16)
        Me.CheckListShow3.TabIndex = 6
        Me.CheckListShow3.Text = "単語登録リストに表示する"
        Me.CheckListShow3.UseVisualStyleBackColor = True
        '
        'txtGroupName3
        '
        Me.txtGroupName3.Location = New System.Drawing.Point(109, 11)
        Me.txtGroupName3.Name = "txtGroupName3"
        Me.txtGroupName3.Size = New System.Drawing.Size(110, 19)
        Me.txtGroupName3.TabIndex = 5
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(30, 14)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(73, 12)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "グループ名称："
        '
        'FGrid4
        '
        Me.FGrid4.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.FGrid4.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn3})
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle4.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.Color.Transparent
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.FGrid4.DefaultCellStyle = DataGridViewCellStyle4
        Me.FGrid4.Location = New System.Drawing.Point(30, 94)
        Me.FGrid4.MultiSelect = False
        Me.FGrid4.Name = "FGrid4"
        Me.FGrid4.RowTemplate.Height = 21
        Me.FGrid4.Size = New System.Drawing.Size(238, 215)
        Me.FGrid4.TabIndex = 2
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.HeaderText = "Column1"
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        '
        'TabPage5
        '
        Me.TabPage5.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage5.Controls.Add(Me.CheckListShow4)
        Me.TabPage5.Controls.Add(Me.txtGroupName4)
        Me.TabPage5.Controls.Add(Me.Label6)
        Me.TabPage5.Controls.Add(Me.FGrid5)
        Me.TabPage5.Location = New System.Drawing.Point(4, 24)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Size = New System.Drawing.Size(592, 452)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "グループE"
        '
        'CheckListShow4
        '
        Me.CheckListShow4.AutoSize = True
        Me.CheckListShow4.Checked = True
        Me.CheckListShow4.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckListShow4.Location = New System.Drawing.Point(276, 18)
        Me.CheckListShow4.Name = "CheckListShow4"
        Me.CheckListShow4.Size = New System.Drawing.Size(148, 16)
        Me.CheckListShow4.TabIndex = 6
        Me.CheckListShow4.Text = "単語登録リストに表示する"
        Me.CheckListShow4.UseVisualStyleBackColor = True
        '
        'txtGroupName4
        '
        Me.txtGroupName4.Location = New System.Drawing.Point(109, 11)
        Me.txtGroupName4.Name = "txtGroupName4"
        Me.txtGroupName4.Size = New System.Drawing.Size(110, 19)
        Me.txtGroupName4.TabIndex = 5
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(30, 14)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(73, 12)
        Me.Label6.TabIndex = 4
        Me.Label6.Text = "グループ名称："
        '
        'FGrid5
        '
        Me.FGrid5.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.FGrid5.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn4})
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle5.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.Color.Transparent
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.FGrid5.DefaultCellStyle = DataGridViewCellStyle5
        Me.FGrid5.Location = New System.Drawing.Point(38, 93)
        Me.FGrid5.MultiSelect = False
        Me.FGrid5.Name = "FGrid5"
        Me.FGrid5.RowTemplate.Height = 21
        Me.FGrid5.Size = New System.Drawing.Size(238, 215)
        Me.FGrid5.TabIndex = 2
        '
        'DataGridViewTextBoxColumn4
        '
        Me.DataGridViewTextBoxColumn4.HeaderText = "Column1"
        Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        '
        'TabPage6
        '
        Me.TabPage6.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage6.Controls.Add(Me.CheckListShow5)
        Me.TabPage6.Controls.Add(Me.txtGroupName5)
        Me.TabPage6.Controls.Add(Me.Label7)
        Me.TabPage6.Controls.Add(Me.FGrid6)
        Me.TabPage6.Location = New System.Drawing.Point(4, 24)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Size = New System.Drawing.Size(592, 452)
        Me.TabPage6.TabIndex = 5
        Me.TabPage6.Text = "グループF"
        '
        'CheckListShow5
        '
        Me.CheckListShow5.AutoSize = True
        Me.CheckListShow5.Checked = True
        Me.CheckListShow5.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckListShow5.Location = New System.Drawing.Point(286, 23)
        Me.CheckListShow5.Name = "CheckListShow5"
        Me.CheckListShow5.Size = New System.Drawing.Size(148, 16)
        Me.CheckListShow5.TabIndex = 6
        Me.CheckListShow5.Text = "単語登録リストに表示する"
        Me.CheckListShow5.UseVisualStyleBackColor = True
        '
        'txtGroupName5
        '
        Me.txtGroupName5.Location = New System.Drawing.Point(109, 11)
        Me.txtGroupName5.Name = "txtGroupName5"
        Me.txtGroupName5.Size = New System.Drawing.Size(110, 19)
        Me.txtGroupName5.TabIndex = 5
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(30, 14)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(73, 12)
        Me.Label7.TabIndex = 4
        Me.Label7.Text = "グループ名称："
        '
        'FGrid6
        '
        Me.FGrid6.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.FGrid6.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn5})
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle6.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.Color.Transparent
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.FGrid6.DefaultCellStyle = DataGridViewCellStyle6
        Me.FGrid6.Location = New System.Drawing.Point(64, 90)
        Me.FGrid6.MultiSelect = False
        Me.FGrid6.Name = "FGrid6"
        Me.FGrid6.RowTemplate.Height = 21
        Me.FGrid6.Size = New System.Drawing.Size(238, 215)
        Me.FGrid6.TabIndex = 3
        '
        'DataGridViewTextBoxColumn5
        '
        Me.DataGridViewTextBoxColumn5.HeaderText = "Column1"
        Me.DataGridViewTextBoxColumn5.Name = "DataGridViewTextBoxColumn5"
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.btnDeleteAllGroupe)
        Me.Frame2.Controls.Add(Me.btnDelete)
        Me.Frame2.Controls.Add(Me.btnDeleteSelectedGroupe)
        Me.Frame2.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(147, 546)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(297, 49)
        Me.Frame2.TabIndex = 17
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "登録語消去"
        '
        'btnDeleteAllGroupe
        '
        Me.btnDeleteAllGroupe.BackColor = System.Drawing.Color.White
        Me.btnDeleteAllGroupe.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnDeleteAllGroupe.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnDeleteAllGroupe.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnDeleteAllGroupe.Location = New System.Drawing.Point(208, 16)
        Me.btnDeleteAllGroupe.Name = "btnDeleteAllGroupe"
        Me.btnDeleteAllGroupe.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnDeleteAllGroupe.Size = New System.Drawing.Size(81, 25)
        Me.btnDeleteAllGroupe.TabIndex = 16
        Me.btnDeleteAllGroupe.Text = "全グループ"
        Me.btnDeleteAllGroupe.UseVisualStyleBackColor = False
        '
        'btnDelete
        '
        Me.btnDelete.BackColor = System.Drawing.Color.White
        Me.btnDelete.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnDelete.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnDelete.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnDelete.Location = New System.Drawing.Point(8, 16)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnDelete.Size = New System.Drawing.Size(81, 25)
        Me.btnDelete.TabIndex = 15
        Me.btnDelete.Text = "選択語のみ"
        Me.btnDelete.UseVisualStyleBackColor = False
        '
        'btnDeleteSelectedGroupe
        '
        Me.btnDeleteSelectedGroupe.AutoSize = True
        Me.btnDeleteSelectedGroupe.BackColor = System.Drawing.Color.White
        Me.btnDeleteSelectedGroupe.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnDeleteSelectedGroupe.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnDeleteSelectedGroupe.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnDeleteSelectedGroupe.Location = New System.Drawing.Point(94, 16)
        Me.btnDeleteSelectedGroupe.Name = "btnDeleteSelectedGroupe"
        Me.btnDeleteSelectedGroupe.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnDeleteSelectedGroupe.Size = New System.Drawing.Size(109, 25)
        Me.btnDeleteSelectedGroupe.TabIndex = 14
        Me.btnDeleteSelectedGroupe.Text = "選択グループ"
        Me.btnDeleteSelectedGroupe.UseVisualStyleBackColor = False
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.btnSave)
        Me.Frame1.Controls.Add(Me.btnRead)
        Me.Frame1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(20, 546)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(121, 49)
        Me.Frame1.TabIndex = 16
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "登録語(*.csv)(*.tan)"
        '
        'btnSave
        '
        Me.btnSave.BackColor = System.Drawing.Color.White
        Me.btnSave.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnSave.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnSave.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnSave.Location = New System.Drawing.Point(8, 16)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnSave.Size = New System.Drawing.Size(53, 25)
        Me.btnSave.TabIndex = 5
        Me.btnSave.Text = "保存(&S)"
        Me.btnSave.UseVisualStyleBackColor = False
        '
        'btnRead
        '
        Me.btnRead.BackColor = System.Drawing.Color.White
        Me.btnRead.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnRead.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnRead.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnRead.Location = New System.Drawing.Point(64, 16)
        Me.btnRead.Name = "btnRead"
        Me.btnRead.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnRead.Size = New System.Drawing.Size(53, 25)
        Me.btnRead.TabIndex = 4
        Me.btnRead.Text = "読込(&R)"
        Me.btnRead.UseVisualStyleBackColor = False
        '
        'btnOK
        '
        Me.btnOK.BackColor = System.Drawing.Color.White
        Me.btnOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnOK.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnOK.Location = New System.Drawing.Point(546, 562)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnOK.Size = New System.Drawing.Size(70, 30)
        Me.btnOK.TabIndex = 15
        Me.btnOK.Text = "   OK"
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.Color.White
        Me.btnCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnCancel.Location = New System.Drawing.Point(546, 528)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnCancel.Size = New System.Drawing.Size(70, 30)
        Me.btnCancel.TabIndex = 14
        Me.btnCancel.Text = "   Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'btnReg
        '
        Me.btnReg.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.btnReg.Location = New System.Drawing.Point(450, 539)
        Me.btnReg.Name = "btnReg"
        Me.btnReg.Size = New System.Drawing.Size(80, 25)
        Me.btnReg.TabIndex = 18
        Me.btnReg.Text = "既定登録(&G)"
        Me.ToolTip1.SetToolTip(Me.btnReg, "現在のリストを既定リストに登録し、次回以降の既定値とします")
        Me.btnReg.UseVisualStyleBackColor = False
        '
        'btnRegRead
        '
        Me.btnRegRead.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnRegRead.Location = New System.Drawing.Point(450, 567)
        Me.btnRegRead.Name = "btnRegRead"
        Me.btnRegRead.Size = New System.Drawing.Size(80, 25)
        Me.btnRegRead.TabIndex = 23
        Me.btnRegRead.Text = "既定呼出(&H)"
        Me.ToolTip1.SetToolTip(Me.btnRegRead, "現在の設定を破棄し、既定登録リストを読込みます")
        Me.btnRegRead.UseVisualStyleBackColor = False
        '
        'btnRegWordList
        '
        Me.btnRegWordList.BackColor = System.Drawing.Color.White
        Me.btnRegWordList.Location = New System.Drawing.Point(492, 9)
        Me.btnRegWordList.Name = "btnRegWordList"
        Me.btnRegWordList.Size = New System.Drawing.Size(125, 25)
        Me.btnRegWordList.TabIndex = 19
        Me.btnRegWordList.Text = "登録単語リスト表示(&L)"
        Me.btnRegWordList.UseVisualStyleBackColor = False
        '
        'mnuTextEdit
        '
        Me.mnuTextEdit.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuInsert, Me.mnuDelete, Me.mnuTextCut, Me.mnuTextCopy, Me.mnuTextPaste, Me.mnuMultiTextPaste, Me.mnuTextDelete})
        Me.mnuTextEdit.Name = "mnuTextEdit"
        Me.mnuTextEdit.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.mnuTextEdit.Size = New System.Drawing.Size(177, 158)
        '
        'mnuInsert
        '
        Me.mnuInsert.Name = "mnuInsert"
        Me.mnuInsert.Size = New System.Drawing.Size(176, 22)
        Me.mnuInsert.Text = "１行挿入(&I)"
        '
        'mnuDelete
        '
        Me.mnuDelete.Name = "mnuDelete"
        Me.mnuDelete.Size = New System.Drawing.Size(176, 22)
        Me.mnuDelete.Text = "１行削除(&E)"
        '
        'mnuTextCut
        '
        Me.mnuTextCut.Image = CType(resources.GetObject("mnuTextCut.Image"), System.Drawing.Image)
        Me.mnuTextCut.Name = "mnuTextCut"
        Me.mnuTextCut.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.X), System.Windows.Forms.Keys)
        Me.mnuTextCut.Size = New System.Drawing.Size(176, 22)
        Me.mnuTextCut.Text = "切り取り(&T)"
        '
        'mnuTextCopy
        '
        Me.mnuTextCopy.Image = CType(resources.GetObject("mnuTextCopy.Image"), System.Drawing.Image)
        Me.mnuTextCopy.Name = "mnuTextCopy"
        Me.mnuTextCopy.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.mnuTextCopy.Size = New System.Drawing.Size(176, 22)
        Me.mnuTextCopy.Text = "コピー(&C)"
        '
        'mnuTextPaste
        '
        Me.mnuTextPaste.Image = CType(resources.GetObject("mnuTextPaste.Image"), System.Drawing.Image)
        Me.mnuTextPaste.Name = "mnuTextPaste"
        Me.mnuTextPaste.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.mnuTextPaste.Size = New System.Drawing.Size(176, 22)
        Me.mnuTextPaste.Text = "貼り付け(&P)"
        '
        'mnuMultiTextPaste
        '
        Me.mnuMultiTextPaste.Image = CType(resources.GetObject("mnuMultiTextPaste.Image"), System.Drawing.Image)
        Me.mnuMultiTextPaste.Name = "mnuMultiTextPaste"
        Me.mnuMultiTextPaste.Size = New System.Drawing.Size(176, 22)
        Me.mnuMultiTextPaste.Text = "複数単語貼り付け(&Q)"
        '
        'mnuTextDelete
        '
        Me.mnuTextDelete.Image = CType(resources.GetObject("mnuTextDelete.Image"), System.Drawing.Image)
        Me.mnuTextDelete.Name = "mnuTextDelete"
        Me.mnuTextDelete.Size = New System.Drawing.Size(176, 22)
        Me.mnuTextDelete.Text = "削除(&D)"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.テキスト編集ToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.MenuStrip1.Size = New System.Drawing.Size(603, 24)
        Me.MenuStrip1.TabIndex = 20
        Me.MenuStrip1.Text = "MenuStrip1"
        Me.MenuStrip1.Visible = False
        '
        'テキスト編集ToolStripMenuItem
        '
        Me.テキスト編集ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.切り取りToolStripMenuItem24, Me.コピーToolStripMenuItem, Me.貼り付けToolStripMenuItem})
        Me.テキスト編集ToolStripMenuItem.Name = "テキスト編集ToolStripMenuItem"
        Me.テキスト編集ToolStripMenuItem.Size = New System.Drawing.Size(92, 20)
        Me.テキスト編集ToolStripMenuItem.Text = "テキスト編集(&T)"
        Me.テキスト編集ToolStripMenuItem.Visible = False
        '
        '切り取りToolStripMenuItem24
        '
        Me.切り取りToolStripMenuItem24.Name = "切り取りToolStripMenuItem24"
        Me.切り取りToolStripMenuItem24.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.X), System.Windows.Forms.Keys)
        Me.切り取りToolStripMenuItem24.Size = New System.Drawing.Size(165, 22)
        Me.切り取りToolStripMenuItem24.Text = "切り取り(&T)"
        Me.切り取りToolStripMenuItem24.Visible = False
        '
        'コピーToolStripMenuItem
        '
        Me.コピーToolStripMenuItem.Name = "コピーToolStripMenuItem"
        Me.コピーToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.コピーToolStripMenuItem.Size = New System.Drawing.Size(165, 22)
        Me.コピーToolStripMenuItem.Text = "コピー(&C)"
        '
        '貼り付けToolStripMenuItem
        '
        Me.貼り付けToolStripMenuItem.Name = "貼り付けToolStripMenuItem"
        Me.貼り付けToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.貼り付けToolStripMenuItem.Size = New System.Drawing.Size(165, 22)
        Me.貼り付けToolStripMenuItem.Text = "貼り付け(&P)"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(18, 528)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(363, 12)
        Me.Label8.TabIndex = 22
        Me.Label8.Text = "※保存したcsvファイルをExcelで読み込むと、単語の一括編集が可能です。"
        '
        'frmRegWord
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(629, 598)
        Me.Controls.Add(Me.btnRegRead)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.btnRegWordList)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.btnReg)
        Me.Controls.Add(Me.SSTab1)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmRegWord"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "登録単語の編集"
        Me.SSTab1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        CType(Me.FGrid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        CType(Me.FGrid2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        CType(Me.FGrid3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        CType(Me.FGrid4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage5.PerformLayout()
        CType(Me.FGrid5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage6.ResumeLayout(False)
        Me.TabPage6.PerformLayout()
        CType(Me.FGrid6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame2.ResumeLayout(False)
        Me.Frame2.PerformLayout()
        Me.Frame1.ResumeLayout(False)
        Me.mnuTextEdit.ResumeLayout(False)
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents SSTab1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents FGrid1 As System.Windows.Forms.DataGridView
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents FGrid2 As System.Windows.Forms.DataGridView
    Friend WithEvents FGrid3 As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Public WithEvents Frame2 As System.Windows.Forms.GroupBox
    Public WithEvents btnDeleteAllGroupe As System.Windows.Forms.Button
    Public WithEvents btnDelete As System.Windows.Forms.Button
    Public WithEvents btnDeleteSelectedGroupe As System.Windows.Forms.Button
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    Public WithEvents btnSave As System.Windows.Forms.Button
    Public WithEvents btnRead As System.Windows.Forms.Button
    Public WithEvents btnOK As System.Windows.Forms.Button
    Public WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnReg As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents btnRegWordList As System.Windows.Forms.Button
    Friend WithEvents mnuTextEdit As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuTextCut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTextCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMultiTextPaste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTextDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTextPaste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuInsert As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents テキスト編集ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 切り取りToolStripMenuItem24 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents コピーToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 貼り付けToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents FGrid4 As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridViewTextBoxColumn3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents FGrid5 As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridViewTextBoxColumn4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TabPage6 As System.Windows.Forms.TabPage
    Friend WithEvents FGrid6 As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridViewTextBoxColumn5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CheckListShow0 As System.Windows.Forms.CheckBox
    Friend WithEvents txtGroupName0 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CheckListShow1 As System.Windows.Forms.CheckBox
    Friend WithEvents txtGroupName1 As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents CheckListShow2 As System.Windows.Forms.CheckBox
    Friend WithEvents txtGroupName2 As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents CheckListShow3 As System.Windows.Forms.CheckBox
    Friend WithEvents txtGroupName3 As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents CheckListShow4 As System.Windows.Forms.CheckBox
    Friend WithEvents txtGroupName4 As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents CheckListShow5 As System.Windows.Forms.CheckBox
    Friend WithEvents txtGroupName5 As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents btnRegRead As System.Windows.Forms.Button
End Class
End Namespace

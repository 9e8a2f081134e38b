Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
Partial Public Class LayoutEdit

    ''' <summary>
    ''' レイアウト編集の画面：上にレイアウトの名前・用紙・スタイル・枚数（Frame1）、タブ（SSTab1）の
    ''' 「レイアウト」に欄の大きさ・写真の離れ・表示する欄・タイトル/コメント欄の表示（SSTab2）、
    ''' 「書式」に写真欄・タイトル欄・コメント欄・ヘッダ欄・フッタ欄の書式のタブ（SSTab3、書式設定 frmFormat と同じ並び）。
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.TextPPH = New System.Windows.Forms.TextBox()
        Me.TextPPV = New System.Windows.Forms.TextBox()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Frame12 = New System.Windows.Forms.GroupBox()
        Me.TextPCH = New System.Windows.Forms.TextBox()
        Me.TextPCV = New System.Windows.Forms.TextBox()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Frame30 = New System.Windows.Forms.GroupBox()
        Me.TextFPV = New System.Windows.Forms.TextBox()
        Me.Label57 = New System.Windows.Forms.Label()
        Me.Label60 = New System.Windows.Forms.Label()
        Me.Frame29 = New System.Windows.Forms.GroupBox()
        Me.TextHPV = New System.Windows.Forms.TextBox()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.Frame25 = New System.Windows.Forms.GroupBox()
        Me._SSTab1_TabPage1 = New System.Windows.Forms.TabPage()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.SSTab3 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.Frame37 = New System.Windows.Forms.GroupBox()
        Me.Picture5 = New System.Windows.Forms.Panel()
        Me.Frame40 = New System.Windows.Forms.GroupBox()
        Me.PFontSize = New System.Windows.Forms.ComboBox()
        Me.PFontName = New System.Windows.Forms.ComboBox()
        Me.Label68 = New System.Windows.Forms.Label()
        Me.Label70 = New System.Windows.Forms.Label()
        Me.Frame36 = New System.Windows.Forms.GroupBox()
        Me.PanelPStyleColor = New System.Windows.Forms.Panel()
        Me.PStyle2 = New System.Windows.Forms.ComboBox()
        Me.PStyleColor = New FreePhotomasterPro.NET.ComboBoxEx()
        Me.PStyle1 = New System.Windows.Forms.ComboBox()
        Me.chkYohaku = New System.Windows.Forms.CheckBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.Frame16 = New System.Windows.Forms.GroupBox()
        Me.Picture1 = New System.Windows.Forms.Panel()
        Me.Frame21 = New System.Windows.Forms.GroupBox()
        Me.TULine = New System.Windows.Forms.ComboBox()
        Me.Frame17 = New System.Windows.Forms.GroupBox()
        Me.PanelTFontColor = New System.Windows.Forms.Panel()
        Me.TFontSize = New System.Windows.Forms.ComboBox()
        Me.TFontColor = New FreePhotomasterPro.NET.ComboBoxEx()
        Me.TFontName = New System.Windows.Forms.ComboBox()
        Me.TFontBold = New System.Windows.Forms.ComboBox()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.Frame18 = New System.Windows.Forms.GroupBox()
        Me.TAlignV = New System.Windows.Forms.ComboBox()
        Me.TAlignH = New System.Windows.Forms.ComboBox()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.Frame19 = New System.Windows.Forms.GroupBox()
        Me.PanelTStyleColor = New System.Windows.Forms.Panel()
        Me.TStyle2 = New System.Windows.Forms.ComboBox()
        Me.TStyleColor = New FreePhotomasterPro.NET.ComboBoxEx()
        Me.TStyle1 = New System.Windows.Forms.ComboBox()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Picture2 = New System.Windows.Forms.Panel()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.PanelMStyleColor = New System.Windows.Forms.Panel()
        Me.MStyle2 = New System.Windows.Forms.ComboBox()
        Me.MStyleColor = New FreePhotomasterPro.NET.ComboBoxEx()
        Me.MStyle1 = New System.Windows.Forms.ComboBox()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.PanelCStyleColor = New System.Windows.Forms.Panel()
        Me.CStyle2 = New System.Windows.Forms.ComboBox()
        Me.CStyleColor = New FreePhotomasterPro.NET.ComboBoxEx()
        Me.chkKeisen = New System.Windows.Forms.CheckBox()
        Me.CStyle1 = New System.Windows.Forms.ComboBox()
        Me.Frame3 = New System.Windows.Forms.GroupBox()
        Me.CAlignH = New System.Windows.Forms.ComboBox()
        Me.CAlignV = New System.Windows.Forms.ComboBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label100 = New System.Windows.Forms.Label()
        Me.Frame4 = New System.Windows.Forms.GroupBox()
        Me.PanelCFontColor = New System.Windows.Forms.Panel()
        Me.CFontSize = New System.Windows.Forms.ComboBox()
        Me.CFontColor = New FreePhotomasterPro.NET.ComboBoxEx()
        Me.Label59 = New System.Windows.Forms.Label()
        Me.ComboHeaderLogoAlignV = New System.Windows.Forms.ComboBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.ComboHeaderLogoAlignH = New System.Windows.Forms.ComboBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.lblHeaderLogoRegged = New System.Windows.Forms.Label()
        Me.Label73 = New System.Windows.Forms.Label()
        Me.Label74 = New System.Windows.Forms.Label()
        Me.ComboFooterLogoHeight = New System.Windows.Forms.ComboBox()
        Me.Label75 = New System.Windows.Forms.Label()
        Me.ComboFooterLogoAlignV = New System.Windows.Forms.ComboBox()
        Me.Label76 = New System.Windows.Forms.Label()
        Me.ComboFooterLogoAlignH = New System.Windows.Forms.ComboBox()
        Me.Label77 = New System.Windows.Forms.Label()
        Me.lblFooterLogoRegged = New System.Windows.Forms.Label()
        Me.Label71 = New System.Windows.Forms.Label()
        Me.Label72 = New System.Windows.Forms.Label()
        Me.GroupBoxPTV = New System.Windows.Forms.GroupBox()
        Me.TextPTV = New System.Windows.Forms.TextBox()
        Me.Label78 = New System.Windows.Forms.Label()
        Me.Label79 = New System.Windows.Forms.Label()
        Me.GroupTCV = New System.Windows.Forms.GroupBox()
        Me.TextTCV = New System.Windows.Forms.TextBox()
        Me.Label80 = New System.Windows.Forms.Label()
        Me.Label81 = New System.Windows.Forms.Label()
        Me.CFontBold = New System.Windows.Forms.ComboBox()
        Me.CFontName = New System.Windows.Forms.ComboBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Frame5 = New System.Windows.Forms.GroupBox()
        Me.CULine = New System.Windows.Forms.ComboBox()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.Frame6 = New System.Windows.Forms.GroupBox()
        Me.Picture3 = New System.Windows.Forms.Panel()
        Me.Frame7 = New System.Windows.Forms.GroupBox()
        Me.PanelHStyleColor = New System.Windows.Forms.Panel()
        Me.HStyle1 = New System.Windows.Forms.ComboBox()
        Me.HStyle2 = New System.Windows.Forms.ComboBox()
        Me.HStyleColor = New FreePhotomasterPro.NET.ComboBoxEx()
        Me.Frame8 = New System.Windows.Forms.GroupBox()
        Me.HAlignH = New System.Windows.Forms.ComboBox()
        Me.HAlignV = New System.Windows.Forms.ComboBox()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.Frame9 = New System.Windows.Forms.GroupBox()
        Me.PanelHFontColor = New System.Windows.Forms.Panel()
        Me.HFontSize = New System.Windows.Forms.ComboBox()
        Me.HFontColor = New FreePhotomasterPro.NET.ComboBoxEx()
        Me.HFontBold = New System.Windows.Forms.ComboBox()
        Me.HFontName = New System.Windows.Forms.ComboBox()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.Label58 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.HULine = New System.Windows.Forms.ComboBox()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Picture4 = New System.Windows.Forms.Panel()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.FULine = New System.Windows.Forms.ComboBox()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.PanelFFontColor = New System.Windows.Forms.Panel()
        Me.FFontName = New System.Windows.Forms.ComboBox()
        Me.FFontBold = New System.Windows.Forms.ComboBox()
        Me.FFontSize = New System.Windows.Forms.ComboBox()
        Me.Label61 = New System.Windows.Forms.Label()
        Me.Label62 = New System.Windows.Forms.Label()
        Me.Label63 = New System.Windows.Forms.Label()
        Me.Label64 = New System.Windows.Forms.Label()
        Me.FFontColor = New FreePhotomasterPro.NET.ComboBoxEx()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.FAlignV = New System.Windows.Forms.ComboBox()
        Me.FAlignH = New System.Windows.Forms.ComboBox()
        Me.Label65 = New System.Windows.Forms.Label()
        Me.Label66 = New System.Windows.Forms.Label()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.PanelFStyleColor = New System.Windows.Forms.Panel()
        Me.FStyle2 = New System.Windows.Forms.ComboBox()
        Me.FStyle1 = New System.Windows.Forms.ComboBox()
        Me.FStyleColor = New FreePhotomasterPro.NET.ComboBoxEx()
        Me.SSTab2 = New System.Windows.Forms.TabControl()
        Me.TabPage6 = New System.Windows.Forms.TabPage()
        Me.TabPage7 = New System.Windows.Forms.TabPage()
        Me.Frame14 = New System.Windows.Forms.GroupBox()
        Me.Option13 = New System.Windows.Forms.RadioButton()
        Me.Option12 = New System.Windows.Forms.RadioButton()
        Me.Option11 = New System.Windows.Forms.RadioButton()
        Me.Option10 = New System.Windows.Forms.RadioButton()
        Me.Frame15 = New System.Windows.Forms.GroupBox()
        Me.OptUserInput = New System.Windows.Forms.RadioButton()
        Me.OptShowMultiSelect = New System.Windows.Forms.RadioButton()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.PanelColor = New System.Windows.Forms.Panel()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.KStyle2 = New System.Windows.Forms.ComboBox()
        Me.btnPicInfoFormat2 = New System.Windows.Forms.Button()
        Me.btnPicInfoFormat1 = New System.Windows.Forms.Button()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.btnShowOrder = New System.Windows.Forms.Button()
        Me.GroupBox10 = New System.Windows.Forms.GroupBox()
        Me.chkTitleAutoSize = New System.Windows.Forms.CheckBox()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.CheckAutoRotate = New System.Windows.Forms.CheckBox()
        Me.PictureBox5 = New System.Windows.Forms.PictureBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.PictureBox6 = New System.Windows.Forms.PictureBox()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.PicHeaderLogo = New System.Windows.Forms.PictureBox()
        Me.Label69 = New System.Windows.Forms.Label()
        Me.Label67 = New System.Windows.Forms.Label()
        Me.ComboHeaderLogoHeight = New System.Windows.Forms.ComboBox()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.TextLayoutName = New System.Windows.Forms.TextBox()
        Me.TextYoko = New System.Windows.Forms.TextBox()
        Me.TextTate = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.LabelLayoutNo = New System.Windows.Forms.Label()
        Me.LabelStyle = New System.Windows.Forms.Label()
        Me.LabelPaper = New System.Windows.Forms.Label()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.SSTab1 = New System.Windows.Forms.TabControl()
        Me._SSTab1_TabPage0 = New System.Windows.Forms.TabPage()
        Me.ImageStyle = New System.Windows.Forms.PictureBox()
        Me.Image1 = New System.Windows.Forms.PictureBox()
        Me.Frame10 = New System.Windows.Forms.GroupBox()
        Me.TextF = New System.Windows.Forms.TextBox()
        Me.TextH = New System.Windows.Forms.TextBox()
        Me.TextCommentMaxW = New System.Windows.Forms.TextBox()
        Me.TextCommentMinW = New System.Windows.Forms.TextBox()
        Me.TextCommentH = New System.Windows.Forms.TextBox()
        Me.TextTitleH = New System.Windows.Forms.TextBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Frame13 = New System.Windows.Forms.GroupBox()
        Me.TextPhotoMin = New System.Windows.Forms.TextBox()
        Me.TextnRatio = New System.Windows.Forms.TextBox()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.Label56 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Frame20 = New System.Windows.Forms.GroupBox()
        Me.CheckMamezu = New System.Windows.Forms.CheckBox()
        Me.CheckTitle = New System.Windows.Forms.CheckBox()
        Me.CheckComment = New System.Windows.Forms.CheckBox()
        Me.CheckHeader = New System.Windows.Forms.CheckBox()
        Me.CheckFooter = New System.Windows.Forms.CheckBox()
        Me.Line1 = New System.Windows.Forms.Label()
        Me.Frame11 = New System.Windows.Forms.GroupBox()
        Me.GroupBox12 = New System.Windows.Forms.GroupBox()
        Me.GroupBox11 = New System.Windows.Forms.GroupBox()
        Me.OptHeaderLogoNotShow = New System.Windows.Forms.RadioButton()
        Me.OptHeaderLogoShow = New System.Windows.Forms.RadioButton()
        Me.btnHeaderLogoReg = New System.Windows.Forms.Button()
        Me.PictureBox9 = New System.Windows.Forms.PictureBox()
        Me.GroupBox13 = New System.Windows.Forms.GroupBox()
        Me.PicFooterLogo = New System.Windows.Forms.PictureBox()
        Me.GroupBox14 = New System.Windows.Forms.GroupBox()
        Me.GroupBox15 = New System.Windows.Forms.GroupBox()
        Me.OptFooterLogoNotShow = New System.Windows.Forms.RadioButton()
        Me.OptFooterLogoShow = New System.Windows.Forms.RadioButton()
        Me.btnFooterLogoReg = New System.Windows.Forms.Button()
        Me.PictureBox7 = New System.Windows.Forms.PictureBox()
        Me.GroupBox16 = New System.Windows.Forms.GroupBox()
        Me.chkHeaderAutoSize = New System.Windows.Forms.CheckBox()
        Me.GroupBox17 = New System.Windows.Forms.GroupBox()
        Me.chkFooterAutoSize = New System.Windows.Forms.CheckBox()
        Me.Frame1.SuspendLayout()
        Me.SSTab1.SuspendLayout()
        Me._SSTab1_TabPage0.SuspendLayout()
        Me.Frame10.SuspendLayout()
        Me.Frame13.SuspendLayout()
        Me.Frame20.SuspendLayout()
        Me.Frame11.SuspendLayout()
        Me.Frame12.SuspendLayout()
        Me.Frame29.SuspendLayout()
        Me.Frame30.SuspendLayout()
        Me.Frame25.SuspendLayout()
        Me.GroupBoxPTV.SuspendLayout()
        Me.GroupTCV.SuspendLayout()
        Me.SSTab2.SuspendLayout()
        Me.TabPage6.SuspendLayout()
        Me.Frame14.SuspendLayout()
        Me.TabPage7.SuspendLayout()
        Me.Frame15.SuspendLayout()
        Me._SSTab1_TabPage1.SuspendLayout()
        Me.SSTab3.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.Frame37.SuspendLayout()
        Me.Picture5.SuspendLayout()
        Me.Frame40.SuspendLayout()
        Me.Frame36.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.Frame16.SuspendLayout()
        Me.Picture1.SuspendLayout()
        Me.Frame21.SuspendLayout()
        Me.GroupBox10.SuspendLayout()
        Me.Frame17.SuspendLayout()
        Me.Frame18.SuspendLayout()
        Me.Frame19.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.Picture2.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.Frame3.SuspendLayout()
        Me.Frame4.SuspendLayout()
        Me.Frame5.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        Me.GroupBox12.SuspendLayout()
        Me.GroupBox11.SuspendLayout()
        Me.Frame6.SuspendLayout()
        Me.Picture3.SuspendLayout()
        Me.GroupBox16.SuspendLayout()
        Me.Frame7.SuspendLayout()
        Me.Frame8.SuspendLayout()
        Me.Frame9.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.GroupBox13.SuspendLayout()
        Me.GroupBox14.SuspendLayout()
        Me.GroupBox15.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.Picture4.SuspendLayout()
        Me.GroupBox17.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'SSTab1
        '
        Me.SSTab1.Controls.Add(Me._SSTab1_TabPage0)
        Me.SSTab1.Controls.Add(Me._SSTab1_TabPage1)
        Me.SSTab1.Location = New System.Drawing.Point(12, 58)
        Me.SSTab1.Size = New System.Drawing.Size(700, 430)
        Me.SSTab1.ItemSize = New System.Drawing.Size(100, 20)
        Me.SSTab1.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
        Me.SSTab1.Name = "SSTab1"
        '
        '_SSTab1_TabPage0
        '
        Me._SSTab1_TabPage0.Controls.Add(Me.ImageStyle)
        Me._SSTab1_TabPage0.Controls.Add(Me.Frame10)
        Me._SSTab1_TabPage0.Controls.Add(Me.Frame13)
        Me._SSTab1_TabPage0.Controls.Add(Me.Frame20)
        Me._SSTab1_TabPage0.Controls.Add(Me.Frame11)
        Me._SSTab1_TabPage0.Controls.Add(Me.Frame12)
        Me._SSTab1_TabPage0.Controls.Add(Me.Frame29)
        Me._SSTab1_TabPage0.Controls.Add(Me.Frame30)
        Me._SSTab1_TabPage0.Controls.Add(Me.Frame25)
        Me._SSTab1_TabPage0.Controls.Add(Me.SSTab2)
        Me._SSTab1_TabPage0.Text = "レイアウト"
        Me._SSTab1_TabPage0.Padding = New System.Windows.Forms.Padding(3)
        Me._SSTab1_TabPage0.UseVisualStyleBackColor = True
        Me._SSTab1_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me._SSTab1_TabPage0.Name = "_SSTab1_TabPage0"
        '
        'ImageStyle
        '
        Me.ImageStyle.Location = New System.Drawing.Point(8, 8)
        Me.ImageStyle.Size = New System.Drawing.Size(150, 200)
        Me.ImageStyle.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.ImageStyle.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ImageStyle.BackColor = System.Drawing.Color.White
        Me.ImageStyle.Name = "ImageStyle"
        '
        'Frame10
        '
        Me.Frame10.Controls.Add(Me.Label19)
        Me.Frame10.Controls.Add(Me.TextTitleH)
        Me.Frame10.Controls.Add(Me.Label30)
        Me.Frame10.Controls.Add(Me.Label20)
        Me.Frame10.Controls.Add(Me.TextCommentH)
        Me.Frame10.Controls.Add(Me.Label31)
        Me.Frame10.Controls.Add(Me.Label21)
        Me.Frame10.Controls.Add(Me.TextCommentMinW)
        Me.Frame10.Controls.Add(Me.Label32)
        Me.Frame10.Controls.Add(Me.Label22)
        Me.Frame10.Controls.Add(Me.TextCommentMaxW)
        Me.Frame10.Controls.Add(Me.Label33)
        Me.Frame10.Controls.Add(Me.Label23)
        Me.Frame10.Controls.Add(Me.TextH)
        Me.Frame10.Controls.Add(Me.Label34)
        Me.Frame10.Controls.Add(Me.Label24)
        Me.Frame10.Controls.Add(Me.TextF)
        Me.Frame10.Controls.Add(Me.Label35)
        Me.Frame10.Location = New System.Drawing.Point(166, 4)
        Me.Frame10.Size = New System.Drawing.Size(262, 162)
        Me.Frame10.Text = "欄の大きさ(mm)"
        Me.Frame10.Name = "Frame10"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(10, 23)
        Me.Label19.Text = "タイトル欄の高さ"
        Me.Label19.Name = "Label19"
        '
        'TextTitleH
        '
        Me.TextTitleH.Location = New System.Drawing.Point(150, 20)
        Me.TextTitleH.Size = New System.Drawing.Size(50, 19)
        Me.TextTitleH.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TextTitleH.Name = "TextTitleH"
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(204, 23)
        Me.Label30.Text = "mm"
        Me.Label30.Name = "Label30"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(10, 46)
        Me.Label20.Text = "コメント欄の高さ"
        Me.Label20.Name = "Label20"
        '
        'TextCommentH
        '
        Me.TextCommentH.Location = New System.Drawing.Point(150, 43)
        Me.TextCommentH.Size = New System.Drawing.Size(50, 19)
        Me.TextCommentH.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TextCommentH.Name = "TextCommentH"
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(204, 46)
        Me.Label31.Text = "mm"
        Me.Label31.Name = "Label31"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(10, 69)
        Me.Label21.Text = "コメント欄の最小幅"
        Me.Label21.Name = "Label21"
        '
        'TextCommentMinW
        '
        Me.TextCommentMinW.Location = New System.Drawing.Point(150, 66)
        Me.TextCommentMinW.Size = New System.Drawing.Size(50, 19)
        Me.TextCommentMinW.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TextCommentMinW.Name = "TextCommentMinW"
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(204, 69)
        Me.Label32.Text = "mm"
        Me.Label32.Name = "Label32"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(10, 92)
        Me.Label22.Text = "コメント欄の最大幅"
        Me.Label22.Name = "Label22"
        '
        'TextCommentMaxW
        '
        Me.TextCommentMaxW.Location = New System.Drawing.Point(150, 89)
        Me.TextCommentMaxW.Size = New System.Drawing.Size(50, 19)
        Me.TextCommentMaxW.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TextCommentMaxW.Name = "TextCommentMaxW"
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(204, 92)
        Me.Label33.Text = "mm"
        Me.Label33.Name = "Label33"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(10, 115)
        Me.Label23.Text = "ヘッダ欄の高さ"
        Me.Label23.Name = "Label23"
        '
        'TextH
        '
        Me.TextH.Location = New System.Drawing.Point(150, 112)
        Me.TextH.Size = New System.Drawing.Size(50, 19)
        Me.TextH.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TextH.Name = "TextH"
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(204, 115)
        Me.Label34.Text = "mm"
        Me.Label34.Name = "Label34"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(10, 138)
        Me.Label24.Text = "フッタ欄の高さ"
        Me.Label24.Name = "Label24"
        '
        'TextF
        '
        Me.TextF.Location = New System.Drawing.Point(150, 135)
        Me.TextF.Size = New System.Drawing.Size(50, 19)
        Me.TextF.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TextF.Name = "TextF"
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(204, 138)
        Me.Label35.Text = "mm"
        Me.Label35.Name = "Label35"
        '
        'Frame13
        '
        Me.Frame13.Controls.Add(Me.Label8)
        Me.Frame13.Controls.Add(Me.TextnRatio)
        Me.Frame13.Controls.Add(Me.Label40)
        Me.Frame13.Controls.Add(Me.Label10)
        Me.Frame13.Controls.Add(Me.TextPhotoMin)
        Me.Frame13.Controls.Add(Me.Label29)
        Me.Frame13.Controls.Add(Me.Label54)
        Me.Frame13.Controls.Add(Me.Label56)
        Me.Frame13.Controls.Add(Me.CheckAutoRotate)
        Me.Frame13.Location = New System.Drawing.Point(434, 4)
        Me.Frame13.Size = New System.Drawing.Size(254, 114)
        Me.Frame13.Text = "写真"
        Me.Frame13.Name = "Frame13"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(10, 22)
        Me.Label8.Text = "標準縦横比(横/縦)"
        Me.Label8.Name = "Label8"
        '
        'TextnRatio
        '
        Me.TextnRatio.Location = New System.Drawing.Point(130, 19)
        Me.TextnRatio.Size = New System.Drawing.Size(60, 19)
        Me.TextnRatio.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TextnRatio.Name = "TextnRatio"
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.Location = New System.Drawing.Point(194, 22)
        Me.Label40.Text = "(例 4/3)"
        Me.Label40.Name = "Label40"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(10, 47)
        Me.Label10.Text = "写真の最小の大きさ"
        Me.Label10.Name = "Label10"
        '
        'TextPhotoMin
        '
        Me.TextPhotoMin.Location = New System.Drawing.Point(130, 44)
        Me.TextPhotoMin.Size = New System.Drawing.Size(60, 19)
        Me.TextPhotoMin.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TextPhotoMin.Name = "TextPhotoMin"
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(194, 47)
        Me.Label29.Text = "mm"
        Me.Label29.Name = "Label29"
        '
        'Label54
        '
        Me.Label54.AutoSize = True
        Me.Label54.Location = New System.Drawing.Point(10, 70)
        Me.Label54.Text = ""
        Me.Label54.Name = "Label54"
        '
        'Label56
        '
        Me.Label56.AutoSize = True
        Me.Label56.Location = New System.Drawing.Point(130, 70)
        Me.Label56.Text = ""
        Me.Label56.Name = "Label56"
        '
        'CheckAutoRotate
        '
        Me.CheckAutoRotate.AutoSize = True
        Me.CheckAutoRotate.Location = New System.Drawing.Point(10, 88)
        Me.CheckAutoRotate.Text = "写真を撮影時の向きに合わせて配置する"
        Me.CheckAutoRotate.Name = "CheckAutoRotate"
        '
        'Frame20
        '
        Me.Frame20.Controls.Add(Me.CheckTitle)
        Me.Frame20.Controls.Add(Me.CheckComment)
        Me.Frame20.Controls.Add(Me.CheckMamezu)
        Me.Frame20.Controls.Add(Me.Line1)
        Me.Frame20.Controls.Add(Me.CheckHeader)
        Me.Frame20.Controls.Add(Me.CheckFooter)
        Me.Frame20.Location = New System.Drawing.Point(434, 122)
        Me.Frame20.Size = New System.Drawing.Size(254, 70)
        Me.Frame20.Text = "表示する欄"
        Me.Frame20.Name = "Frame20"
        '
        'CheckTitle
        '
        Me.CheckTitle.AutoSize = True
        Me.CheckTitle.Location = New System.Drawing.Point(10, 20)
        Me.CheckTitle.Text = "タイトル"
        Me.CheckTitle.Name = "CheckTitle"
        '
        'CheckComment
        '
        Me.CheckComment.AutoSize = True
        Me.CheckComment.Location = New System.Drawing.Point(90, 20)
        Me.CheckComment.Text = "コメント"
        Me.CheckComment.Name = "CheckComment"
        '
        'CheckMamezu
        '
        Me.CheckMamezu.AutoSize = True
        Me.CheckMamezu.Location = New System.Drawing.Point(170, 20)
        Me.CheckMamezu.Text = "豆図"
        Me.CheckMamezu.Name = "CheckMamezu"
        '
        'Line1
        '
        Me.Line1.Location = New System.Drawing.Point(10, 40)
        Me.Line1.Size = New System.Drawing.Size(234, 2)
        Me.Line1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Line1.Text = ""
        Me.Line1.Name = "Line1"
        '
        'CheckHeader
        '
        Me.CheckHeader.AutoSize = True
        Me.CheckHeader.Location = New System.Drawing.Point(10, 47)
        Me.CheckHeader.Text = "ヘッダ"
        Me.CheckHeader.Name = "CheckHeader"
        '
        'CheckFooter
        '
        Me.CheckFooter.AutoSize = True
        Me.CheckFooter.Location = New System.Drawing.Point(90, 47)
        Me.CheckFooter.Text = "フッタ"
        Me.CheckFooter.Name = "CheckFooter"
        '
        'Frame11
        '
        Me.Frame11.Controls.Add(Me.Label25)
        Me.Frame11.Controls.Add(Me.TextPPH)
        Me.Frame11.Controls.Add(Me.Label36)
        Me.Frame11.Controls.Add(Me.Label26)
        Me.Frame11.Controls.Add(Me.TextPPV)
        Me.Frame11.Controls.Add(Me.Label37)
        Me.Frame11.Location = New System.Drawing.Point(166, 170)
        Me.Frame11.Size = New System.Drawing.Size(262, 64)
        Me.Frame11.Text = "写真と写真の離れ(mm)"
        Me.Frame11.Name = "Frame11"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(10, 22)
        Me.Label25.Text = "左右方向"
        Me.Label25.Name = "Label25"
        '
        'TextPPH
        '
        Me.TextPPH.Location = New System.Drawing.Point(150, 19)
        Me.TextPPH.Size = New System.Drawing.Size(50, 19)
        Me.TextPPH.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TextPPH.Name = "TextPPH"
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(204, 22)
        Me.Label36.Text = "mm"
        Me.Label36.Name = "Label36"
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(10, 44)
        Me.Label26.Text = "上下方向"
        Me.Label26.Name = "Label26"
        '
        'TextPPV
        '
        Me.TextPPV.Location = New System.Drawing.Point(150, 41)
        Me.TextPPV.Size = New System.Drawing.Size(50, 19)
        Me.TextPPV.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TextPPV.Name = "TextPPV"
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(204, 44)
        Me.Label37.Text = "mm"
        Me.Label37.Name = "Label37"
        '
        'Frame12
        '
        Me.Frame12.Controls.Add(Me.Label28)
        Me.Frame12.Controls.Add(Me.TextPCH)
        Me.Frame12.Controls.Add(Me.Label38)
        Me.Frame12.Controls.Add(Me.Label27)
        Me.Frame12.Controls.Add(Me.TextPCV)
        Me.Frame12.Controls.Add(Me.Label39)
        Me.Frame12.Location = New System.Drawing.Point(166, 238)
        Me.Frame12.Size = New System.Drawing.Size(262, 64)
        Me.Frame12.Text = "写真とタイトル・コメントの離れ(mm)"
        Me.Frame12.Name = "Frame12"
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(10, 22)
        Me.Label28.Text = "左右方向"
        Me.Label28.Name = "Label28"
        '
        'TextPCH
        '
        Me.TextPCH.Location = New System.Drawing.Point(150, 19)
        Me.TextPCH.Size = New System.Drawing.Size(50, 19)
        Me.TextPCH.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TextPCH.Name = "TextPCH"
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Location = New System.Drawing.Point(204, 22)
        Me.Label38.Text = "mm"
        Me.Label38.Name = "Label38"
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(10, 44)
        Me.Label27.Text = "上下方向"
        Me.Label27.Name = "Label27"
        '
        'TextPCV
        '
        Me.TextPCV.Location = New System.Drawing.Point(150, 41)
        Me.TextPCV.Size = New System.Drawing.Size(50, 19)
        Me.TextPCV.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TextPCV.Name = "TextPCV"
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Location = New System.Drawing.Point(204, 44)
        Me.Label39.Text = "mm"
        Me.Label39.Name = "Label39"
        '
        'Frame29
        '
        Me.Frame29.Controls.Add(Me.Label53)
        Me.Frame29.Controls.Add(Me.TextHPV)
        Me.Frame29.Controls.Add(Me.Label55)
        Me.Frame29.Location = New System.Drawing.Point(434, 196)
        Me.Frame29.Size = New System.Drawing.Size(254, 44)
        Me.Frame29.Text = "ヘッダと写真(タイトル)の離れ"
        Me.Frame29.Name = "Frame29"
        '
        'Label53
        '
        Me.Label53.AutoSize = True
        Me.Label53.Location = New System.Drawing.Point(10, 20)
        Me.Label53.Text = "離れ"
        Me.Label53.Name = "Label53"
        '
        'TextHPV
        '
        Me.TextHPV.Location = New System.Drawing.Point(130, 17)
        Me.TextHPV.Size = New System.Drawing.Size(60, 19)
        Me.TextHPV.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TextHPV.Name = "TextHPV"
        '
        'Label55
        '
        Me.Label55.AutoSize = True
        Me.Label55.Location = New System.Drawing.Point(194, 20)
        Me.Label55.Text = "mm"
        Me.Label55.Name = "Label55"
        '
        'Frame30
        '
        Me.Frame30.Controls.Add(Me.Label57)
        Me.Frame30.Controls.Add(Me.TextFPV)
        Me.Frame30.Controls.Add(Me.Label60)
        Me.Frame30.Location = New System.Drawing.Point(434, 242)
        Me.Frame30.Size = New System.Drawing.Size(254, 44)
        Me.Frame30.Text = "フッタと写真(コメント)の離れ"
        Me.Frame30.Name = "Frame30"
        '
        'Label57
        '
        Me.Label57.AutoSize = True
        Me.Label57.Location = New System.Drawing.Point(10, 20)
        Me.Label57.Text = "離れ"
        Me.Label57.Name = "Label57"
        '
        'TextFPV
        '
        Me.TextFPV.Location = New System.Drawing.Point(130, 17)
        Me.TextFPV.Size = New System.Drawing.Size(60, 19)
        Me.TextFPV.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TextFPV.Name = "TextFPV"
        '
        'Label60
        '
        Me.Label60.AutoSize = True
        Me.Label60.Location = New System.Drawing.Point(194, 20)
        Me.Label60.Text = "mm"
        Me.Label60.Name = "Label60"
        '
        'Frame25
        '
        Me.Frame25.Controls.Add(Me.GroupBoxPTV)
        Me.Frame25.Controls.Add(Me.GroupTCV)
        Me.Frame25.Controls.Add(Me.Image1)
        Me.Frame25.Location = New System.Drawing.Point(8, 306)
        Me.Frame25.Size = New System.Drawing.Size(420, 94)
        Me.Frame25.Text = "スタイル別の設定"
        Me.Frame25.Name = "Frame25"
        '
        'GroupBoxPTV
        '
        Me.GroupBoxPTV.Controls.Add(Me.Label79)
        Me.GroupBoxPTV.Controls.Add(Me.TextPTV)
        Me.GroupBoxPTV.Controls.Add(Me.Label78)
        Me.GroupBoxPTV.Location = New System.Drawing.Point(8, 16)
        Me.GroupBoxPTV.Size = New System.Drawing.Size(200, 44)
        Me.GroupBoxPTV.Text = "写真の上の間隔(スタイル2・3)"
        Me.GroupBoxPTV.Name = "GroupBoxPTV"
        '
        'Label79
        '
        Me.Label79.AutoSize = True
        Me.Label79.Location = New System.Drawing.Point(8, 20)
        Me.Label79.Text = "間隔"
        Me.Label79.Name = "Label79"
        '
        'TextPTV
        '
        Me.TextPTV.Location = New System.Drawing.Point(80, 17)
        Me.TextPTV.Size = New System.Drawing.Size(60, 19)
        Me.TextPTV.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TextPTV.Name = "TextPTV"
        '
        'Label78
        '
        Me.Label78.AutoSize = True
        Me.Label78.Location = New System.Drawing.Point(144, 20)
        Me.Label78.Text = "mm"
        Me.Label78.Name = "Label78"
        '
        'GroupTCV
        '
        Me.GroupTCV.Controls.Add(Me.Label81)
        Me.GroupTCV.Controls.Add(Me.TextTCV)
        Me.GroupTCV.Controls.Add(Me.Label80)
        Me.GroupTCV.Location = New System.Drawing.Point(212, 16)
        Me.GroupTCV.Size = New System.Drawing.Size(200, 44)
        Me.GroupTCV.Text = "タイトルの間隔(スタイル1・4)"
        Me.GroupTCV.Name = "GroupTCV"
        '
        'Label81
        '
        Me.Label81.AutoSize = True
        Me.Label81.Location = New System.Drawing.Point(8, 20)
        Me.Label81.Text = "間隔"
        Me.Label81.Name = "Label81"
        '
        'TextTCV
        '
        Me.TextTCV.Location = New System.Drawing.Point(80, 17)
        Me.TextTCV.Size = New System.Drawing.Size(60, 19)
        Me.TextTCV.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TextTCV.Name = "TextTCV"
        '
        'Label80
        '
        Me.Label80.AutoSize = True
        Me.Label80.Location = New System.Drawing.Point(144, 20)
        Me.Label80.Text = "mm"
        Me.Label80.Name = "Label80"
        '
        'Image1
        '
        Me.Image1.Location = New System.Drawing.Point(8, 64)
        Me.Image1.Size = New System.Drawing.Size(40, 24)
        Me.Image1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.Image1.Visible = False
        Me.Image1.Name = "Image1"
        '
        'SSTab2
        '
        Me.SSTab2.Controls.Add(Me.TabPage6)
        Me.SSTab2.Controls.Add(Me.TabPage7)
        Me.SSTab2.Location = New System.Drawing.Point(434, 290)
        Me.SSTab2.Size = New System.Drawing.Size(254, 110)
        Me.SSTab2.ItemSize = New System.Drawing.Size(100, 18)
        Me.SSTab2.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
        Me.SSTab2.Name = "SSTab2"
        '
        'TabPage6
        '
        Me.TabPage6.Controls.Add(Me.Frame14)
        Me.TabPage6.Controls.Add(Me.btnPicInfoFormat1)
        Me.TabPage6.Text = "タイトル欄の表示"
        Me.TabPage6.UseVisualStyleBackColor = True
        Me.TabPage6.Name = "TabPage6"
        '
        'Frame14
        '
        Me.Frame14.Controls.Add(Me.Option10)
        Me.Frame14.Controls.Add(Me.Option11)
        Me.Frame14.Controls.Add(Me.Option12)
        Me.Frame14.Controls.Add(Me.Option13)
        Me.Frame14.Location = New System.Drawing.Point(4, 2)
        Me.Frame14.Size = New System.Drawing.Size(150, 82)
        Me.Frame14.Text = ""
        Me.Frame14.Name = "Frame14"
        '
        'Option10
        '
        Me.Option10.AutoSize = True
        Me.Option10.Location = New System.Drawing.Point(8, 8)
        Me.Option10.Text = "ユーザー入力"
        Me.Option10.Name = "Option10"
        '
        'Option11
        '
        Me.Option11.AutoSize = True
        Me.Option11.Location = New System.Drawing.Point(8, 26)
        Me.Option11.Text = "ファイル名"
        Me.Option11.Name = "Option11"
        '
        'Option12
        '
        Me.Option12.AutoSize = True
        Me.Option12.Location = New System.Drawing.Point(8, 44)
        Me.Option12.Text = "撮影日"
        Me.Option12.Name = "Option12"
        '
        'Option13
        '
        Me.Option13.AutoSize = True
        Me.Option13.Location = New System.Drawing.Point(8, 62)
        Me.Option13.Text = "写真番号"
        Me.Option13.Name = "Option13"
        '
        'btnPicInfoFormat1
        '
        Me.btnPicInfoFormat1.Location = New System.Drawing.Point(160, 8)
        Me.btnPicInfoFormat1.Size = New System.Drawing.Size(80, 24)
        Me.btnPicInfoFormat1.Text = "書式設定"
        Me.btnPicInfoFormat1.Name = "btnPicInfoFormat1"
        '
        'TabPage7
        '
        Me.TabPage7.Controls.Add(Me.Frame15)
        Me.TabPage7.Controls.Add(Me.ListView1)
        Me.TabPage7.Controls.Add(Me.btnShowOrder)
        Me.TabPage7.Controls.Add(Me.btnPicInfoFormat2)
        Me.TabPage7.Text = "コメント欄の表示"
        Me.TabPage7.UseVisualStyleBackColor = True
        Me.TabPage7.Name = "TabPage7"
        '
        'Frame15
        '
        Me.Frame15.Controls.Add(Me.OptUserInput)
        Me.Frame15.Controls.Add(Me.OptShowMultiSelect)
        Me.Frame15.Location = New System.Drawing.Point(4, 2)
        Me.Frame15.Size = New System.Drawing.Size(110, 50)
        Me.Frame15.Text = ""
        Me.Frame15.Name = "Frame15"
        '
        'OptUserInput
        '
        Me.OptUserInput.AutoSize = True
        Me.OptUserInput.Location = New System.Drawing.Point(6, 8)
        Me.OptUserInput.Text = "ユーザー入力"
        Me.OptUserInput.Name = "OptUserInput"
        '
        'OptShowMultiSelect
        '
        Me.OptShowMultiSelect.AutoSize = True
        Me.OptShowMultiSelect.Location = New System.Drawing.Point(6, 28)
        Me.OptShowMultiSelect.Text = "写真情報"
        Me.OptShowMultiSelect.Name = "OptShowMultiSelect"
        '
        'ListView1
        '
        Me.ListView1.Location = New System.Drawing.Point(118, 4)
        Me.ListView1.Size = New System.Drawing.Size(124, 64)
        Me.ListView1.Name = "ListView1"
        '
        'btnShowOrder
        '
        Me.btnShowOrder.Location = New System.Drawing.Point(4, 56)
        Me.btnShowOrder.Size = New System.Drawing.Size(52, 24)
        Me.btnShowOrder.Text = "表示順"
        Me.btnShowOrder.Name = "btnShowOrder"
        '
        'btnPicInfoFormat2
        '
        Me.btnPicInfoFormat2.Location = New System.Drawing.Point(58, 56)
        Me.btnPicInfoFormat2.Size = New System.Drawing.Size(56, 24)
        Me.btnPicInfoFormat2.Text = "書式設定"
        Me.btnPicInfoFormat2.Name = "btnPicInfoFormat2"
        '
        '_SSTab1_TabPage1
        '
        Me._SSTab1_TabPage1.Controls.Add(Me.SSTab3)
        Me._SSTab1_TabPage1.Controls.Add(Me.PictureBox6)
        Me._SSTab1_TabPage1.Text = "書式"
        Me._SSTab1_TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me._SSTab1_TabPage1.UseVisualStyleBackColor = True
        Me._SSTab1_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me._SSTab1_TabPage1.Name = "_SSTab1_TabPage1"
        '
        'SSTab3
        '
        Me.SSTab3.Controls.Add(Me.TabPage1)
        Me.SSTab3.Controls.Add(Me.TabPage2)
        Me.SSTab3.Controls.Add(Me.TabPage3)
        Me.SSTab3.Controls.Add(Me.TabPage4)
        Me.SSTab3.Controls.Add(Me.TabPage5)
        Me.SSTab3.ItemSize = New System.Drawing.Size(80, 20)
        Me.SSTab3.SelectedIndex = 0
        Me.SSTab3.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
        Me.SSTab3.Location = New System.Drawing.Point(6, 6)
        Me.SSTab3.Size = New System.Drawing.Size(680, 388)
        Me.SSTab3.ItemSize = New System.Drawing.Size(80, 20)
        Me.SSTab3.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
        Me.SSTab3.Name = "SSTab3"
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.Frame37)
        Me.TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(667, 344)
        Me.TabPage1.Text = "■写真欄"
        Me.TabPage1.Name = "TabPage1"
        '
        'Frame37
        '
        Me.Frame37.Controls.Add(Me.PictureBox5)
        Me.Frame37.Controls.Add(Me.Picture5)
        Me.Frame37.BackColor = System.Drawing.SystemColors.Control
        Me.Frame37.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Frame37.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame37.Location = New System.Drawing.Point(33, 43)
        Me.Frame37.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame37.Size = New System.Drawing.Size(487, 145)
        Me.Frame37.TabStop = False
        Me.Frame37.Text = "     写真欄の書式設定"
        Me.Frame37.Name = "Frame37"
        '
        'PictureBox5
        '
        Me.PictureBox5.Location = New System.Drawing.Point(8, 0)
        Me.PictureBox5.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox5.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox5.TabStop = False
        Me.PictureBox5.Name = "PictureBox5"
        '
        'Picture5
        '
        Me.Picture5.Controls.Add(Me.PanelColor)
        Me.Picture5.Controls.Add(Me.Frame40)
        Me.Picture5.Controls.Add(Me.Frame36)
        Me.Picture5.Controls.Add(Me.chkYohaku)
        Me.Picture5.BackColor = System.Drawing.SystemColors.Control
        Me.Picture5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Picture5.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Picture5.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Picture5.Location = New System.Drawing.Point(14, 16)
        Me.Picture5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Picture5.Size = New System.Drawing.Size(437, 121)
        Me.Picture5.TabStop = True
        Me.Picture5.Name = "Picture5"
        '
        'PanelColor
        '
        Me.PanelColor.BackColor = System.Drawing.SystemColors.Control
        Me.PanelColor.Cursor = System.Windows.Forms.Cursors.Default
        Me.PanelColor.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.PanelColor.ForeColor = System.Drawing.SystemColors.WindowText
        Me.PanelColor.Location = New System.Drawing.Point(302, 3)
        Me.PanelColor.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PanelColor.Size = New System.Drawing.Size(165, 105)
        Me.PanelColor.TabStop = True
        Me.PanelColor.Visible = False
        Me.PanelColor.Name = "PanelColor"
        '
        'Frame40
        '
        Me.Frame40.Controls.Add(Me.PFontSize)
        Me.Frame40.Controls.Add(Me.PFontName)
        Me.Frame40.Controls.Add(Me.Label68)
        Me.Frame40.Controls.Add(Me.Label70)
        Me.Frame40.BackColor = System.Drawing.SystemColors.Control
        Me.Frame40.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Frame40.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame40.Location = New System.Drawing.Point(0, 39)
        Me.Frame40.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame40.Size = New System.Drawing.Size(199, 73)
        Me.Frame40.TabStop = False
        Me.Frame40.Text = "余白文字のフォント"
        Me.Frame40.Name = "Frame40"
        '
        'PFontSize
        '
        Me.PFontSize.BackColor = System.Drawing.SystemColors.Window
        Me.PFontSize.Cursor = System.Windows.Forms.Cursors.Default
        Me.PFontSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.PFontSize.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.PFontSize.ForeColor = System.Drawing.SystemColors.WindowText
        Me.PFontSize.Location = New System.Drawing.Point(67, 40)
        Me.PFontSize.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PFontSize.Size = New System.Drawing.Size(73, 20)
        Me.PFontSize.Name = "PFontSize"
        '
        'PFontName
        '
        Me.PFontName.BackColor = System.Drawing.SystemColors.Window
        Me.PFontName.Cursor = System.Windows.Forms.Cursors.Default
        Me.PFontName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.PFontName.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.PFontName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.PFontName.Location = New System.Drawing.Point(67, 16)
        Me.PFontName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PFontName.Size = New System.Drawing.Size(120, 20)
        Me.PFontName.Name = "PFontName"
        '
        'Label68
        '
        Me.Label68.AutoSize = True
        Me.Label68.BackColor = System.Drawing.SystemColors.Control
        Me.Label68.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label68.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label68.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label68.Location = New System.Drawing.Point(6, 44)
        Me.Label68.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label68.Size = New System.Drawing.Size(63, 12)
        Me.Label68.Text = "文字サイズ"
        Me.Label68.Name = "Label68"
        '
        'Label70
        '
        Me.Label70.AutoSize = True
        Me.Label70.BackColor = System.Drawing.SystemColors.Control
        Me.Label70.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label70.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label70.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label70.Location = New System.Drawing.Point(6, 20)
        Me.Label70.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label70.Size = New System.Drawing.Size(55, 12)
        Me.Label70.Text = "フォント名"
        Me.Label70.Name = "Label70"
        '
        'Frame36
        '
        Me.Frame36.Controls.Add(Me.PanelPStyleColor)
        Me.Frame36.Controls.Add(Me.PStyle2)
        Me.Frame36.Controls.Add(Me.PStyleColor)
        Me.Frame36.Controls.Add(Me.PStyle1)
        Me.Frame36.BackColor = System.Drawing.SystemColors.Control
        Me.Frame36.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Frame36.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame36.Location = New System.Drawing.Point(211, 0)
        Me.Frame36.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame36.Size = New System.Drawing.Size(106, 113)
        Me.Frame36.TabStop = False
        Me.Frame36.Text = "欄のスタイル"
        Me.Frame36.Name = "Frame36"
        '
        'PanelPStyleColor
        '
        Me.PanelPStyleColor.BackColor = System.Drawing.Color.White
        Me.PanelPStyleColor.Location = New System.Drawing.Point(16, 66)
        Me.PanelPStyleColor.Size = New System.Drawing.Size(69, 18)
        Me.PanelPStyleColor.Name = "PanelPStyleColor"
        '
        'PStyle2
        '
        Me.PStyle2.BackColor = System.Drawing.SystemColors.Window
        Me.PStyle2.Cursor = System.Windows.Forms.Cursors.Default
        Me.PStyle2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.PStyle2.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.PStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.PStyle2.Location = New System.Drawing.Point(16, 40)
        Me.PStyle2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PStyle2.Size = New System.Drawing.Size(73, 20)
        Me.PStyle2.Name = "PStyle2"
        '
        'PStyleColor
        '
        Me.PStyleColor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.PStyleColor.FormattingEnabled = True
        Me.PStyleColor.Location = New System.Drawing.Point(16, 63)
        Me.PStyleColor.Size = New System.Drawing.Size(73, 20)
        Me.PStyleColor.Name = "PStyleColor"
        '
        'PStyle1
        '
        Me.PStyle1.BackColor = System.Drawing.SystemColors.Window
        Me.PStyle1.Cursor = System.Windows.Forms.Cursors.Default
        Me.PStyle1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.PStyle1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.PStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.PStyle1.Location = New System.Drawing.Point(16, 16)
        Me.PStyle1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PStyle1.Size = New System.Drawing.Size(73, 20)
        Me.PStyle1.Name = "PStyle1"
        '
        'chkYohaku
        '
        Me.chkYohaku.BackColor = System.Drawing.SystemColors.Control
        Me.chkYohaku.Checked = True
        Me.chkYohaku.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkYohaku.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkYohaku.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.chkYohaku.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkYohaku.Location = New System.Drawing.Point(0, 10)
        Me.chkYohaku.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkYohaku.Size = New System.Drawing.Size(193, 17)
        Me.chkYohaku.Text = "空白欄に「余白」文字を表示する"
        Me.chkYohaku.UseVisualStyleBackColor = False
        Me.chkYohaku.Name = "chkYohaku"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.Frame16)
        Me.TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage2.Location = New System.Drawing.Point(4, 24)
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(667, 344)
        Me.TabPage2.Text = "■タイトル欄"
        Me.TabPage2.Name = "TabPage2"
        '
        'Frame16
        '
        Me.Frame16.Controls.Add(Me.PictureBox1)
        Me.Frame16.Controls.Add(Me.Picture1)
        Me.Frame16.BackColor = System.Drawing.SystemColors.Control
        Me.Frame16.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Frame16.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame16.Location = New System.Drawing.Point(33, 43)
        Me.Frame16.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame16.Size = New System.Drawing.Size(626, 145)
        Me.Frame16.TabStop = False
        Me.Frame16.Text = "     タイトル欄の書式設定"
        Me.Frame16.Name = "Frame16"
        '
        'PictureBox1
        '
        Me.PictureBox1.Location = New System.Drawing.Point(8, 0)
        Me.PictureBox1.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabStop = False
        Me.PictureBox1.Name = "PictureBox1"
        '
        'Picture1
        '
        Me.Picture1.Controls.Add(Me.Frame21)
        Me.Picture1.Controls.Add(Me.GroupBox10)
        Me.Picture1.Controls.Add(Me.Frame17)
        Me.Picture1.Controls.Add(Me.Frame18)
        Me.Picture1.Controls.Add(Me.Frame19)
        Me.Picture1.BackColor = System.Drawing.SystemColors.Control
        Me.Picture1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Picture1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Picture1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Picture1.Location = New System.Drawing.Point(14, 20)
        Me.Picture1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Picture1.Size = New System.Drawing.Size(606, 121)
        Me.Picture1.TabStop = True
        Me.Picture1.Name = "Picture1"
        '
        'Frame21
        '
        Me.Frame21.Controls.Add(Me.TULine)
        Me.Frame21.BackColor = System.Drawing.SystemColors.Control
        Me.Frame21.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Frame21.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame21.Location = New System.Drawing.Point(211, 72)
        Me.Frame21.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame21.Size = New System.Drawing.Size(147, 41)
        Me.Frame21.TabStop = False
        Me.Frame21.Text = "下線"
        Me.Frame21.Name = "Frame21"
        '
        'TULine
        '
        Me.TULine.BackColor = System.Drawing.SystemColors.Window
        Me.TULine.Cursor = System.Windows.Forms.Cursors.Default
        Me.TULine.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TULine.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TULine.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TULine.Location = New System.Drawing.Point(60, 14)
        Me.TULine.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TULine.Size = New System.Drawing.Size(73, 20)
        Me.TULine.Name = "TULine"
        '
        'GroupBox10
        '
        Me.GroupBox10.Controls.Add(Me.chkTitleAutoSize)
        Me.GroupBox10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox10.Location = New System.Drawing.Point(491, 0)
        Me.GroupBox10.Size = New System.Drawing.Size(110, 113)
        Me.GroupBox10.TabStop = False
        Me.GroupBox10.Text = "文字の制御"
        Me.GroupBox10.Name = "GroupBox10"
        '
        'chkTitleAutoSize
        '
        Me.chkTitleAutoSize.Checked = True
        Me.chkTitleAutoSize.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkTitleAutoSize.Location = New System.Drawing.Point(8, 27)
        Me.chkTitleAutoSize.Size = New System.Drawing.Size(96, 40)
        Me.chkTitleAutoSize.Text = "縮小して全体を表示する" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(1行表示)"
        Me.chkTitleAutoSize.UseVisualStyleBackColor = True
        Me.chkTitleAutoSize.Name = "chkTitleAutoSize"
        '
        'Frame17
        '
        Me.Frame17.Controls.Add(Me.PanelTFontColor)
        Me.Frame17.Controls.Add(Me.TFontSize)
        Me.Frame17.Controls.Add(Me.TFontColor)
        Me.Frame17.Controls.Add(Me.TFontName)
        Me.Frame17.Controls.Add(Me.TFontBold)
        Me.Frame17.Controls.Add(Me.Label47)
        Me.Frame17.Controls.Add(Me.Label48)
        Me.Frame17.Controls.Add(Me.Label49)
        Me.Frame17.Controls.Add(Me.Label50)
        Me.Frame17.BackColor = System.Drawing.SystemColors.Control
        Me.Frame17.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Frame17.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame17.Location = New System.Drawing.Point(0, 0)
        Me.Frame17.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame17.Size = New System.Drawing.Size(199, 113)
        Me.Frame17.TabStop = False
        Me.Frame17.Text = "フォント"
        Me.Frame17.Name = "Frame17"
        '
        'PanelTFontColor
        '
        Me.PanelTFontColor.BackColor = System.Drawing.Color.White
        Me.PanelTFontColor.Location = New System.Drawing.Point(67, 89)
        Me.PanelTFontColor.Size = New System.Drawing.Size(69, 18)
        Me.PanelTFontColor.Name = "PanelTFontColor"
        '
        'TFontSize
        '
        Me.TFontSize.BackColor = System.Drawing.SystemColors.Window
        Me.TFontSize.Cursor = System.Windows.Forms.Cursors.Default
        Me.TFontSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TFontSize.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TFontSize.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TFontSize.Location = New System.Drawing.Point(67, 64)
        Me.TFontSize.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TFontSize.Size = New System.Drawing.Size(73, 20)
        Me.TFontSize.Name = "TFontSize"
        '
        'TFontColor
        '
        Me.TFontColor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TFontColor.FormattingEnabled = True
        Me.TFontColor.Location = New System.Drawing.Point(67, 88)
        Me.TFontColor.Size = New System.Drawing.Size(73, 20)
        Me.TFontColor.Name = "TFontColor"
        '
        'TFontName
        '
        Me.TFontName.BackColor = System.Drawing.SystemColors.Window
        Me.TFontName.Cursor = System.Windows.Forms.Cursors.Default
        Me.TFontName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TFontName.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TFontName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TFontName.Location = New System.Drawing.Point(67, 16)
        Me.TFontName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TFontName.Size = New System.Drawing.Size(120, 20)
        Me.TFontName.Name = "TFontName"
        '
        'TFontBold
        '
        Me.TFontBold.BackColor = System.Drawing.SystemColors.Window
        Me.TFontBold.Cursor = System.Windows.Forms.Cursors.Default
        Me.TFontBold.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TFontBold.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TFontBold.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TFontBold.Location = New System.Drawing.Point(67, 40)
        Me.TFontBold.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TFontBold.Size = New System.Drawing.Size(73, 20)
        Me.TFontBold.Name = "TFontBold"
        '
        'Label47
        '
        Me.Label47.AutoSize = True
        Me.Label47.BackColor = System.Drawing.SystemColors.Control
        Me.Label47.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label47.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label47.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label47.Location = New System.Drawing.Point(6, 20)
        Me.Label47.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label47.Size = New System.Drawing.Size(55, 12)
        Me.Label47.Text = "フォント名"
        Me.Label47.Name = "Label47"
        '
        'Label48
        '
        Me.Label48.AutoSize = True
        Me.Label48.BackColor = System.Drawing.SystemColors.Control
        Me.Label48.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label48.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label48.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label48.Location = New System.Drawing.Point(6, 44)
        Me.Label48.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label48.Size = New System.Drawing.Size(47, 12)
        Me.Label48.Text = "スタイル"
        Me.Label48.Name = "Label48"
        '
        'Label49
        '
        Me.Label49.AutoSize = True
        Me.Label49.BackColor = System.Drawing.SystemColors.Control
        Me.Label49.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label49.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label49.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label49.Location = New System.Drawing.Point(6, 68)
        Me.Label49.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label49.Size = New System.Drawing.Size(63, 12)
        Me.Label49.Text = "文字サイズ"
        Me.Label49.Name = "Label49"
        '
        'Label50
        '
        Me.Label50.AutoSize = True
        Me.Label50.BackColor = System.Drawing.SystemColors.Control
        Me.Label50.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label50.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label50.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label50.Location = New System.Drawing.Point(6, 91)
        Me.Label50.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label50.Size = New System.Drawing.Size(41, 12)
        Me.Label50.Text = "文字色"
        Me.Label50.Name = "Label50"
        '
        'Frame18
        '
        Me.Frame18.Controls.Add(Me.TAlignV)
        Me.Frame18.Controls.Add(Me.TAlignH)
        Me.Frame18.Controls.Add(Me.Label51)
        Me.Frame18.Controls.Add(Me.Label52)
        Me.Frame18.BackColor = System.Drawing.SystemColors.Control
        Me.Frame18.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Frame18.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame18.Location = New System.Drawing.Point(211, 0)
        Me.Frame18.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame18.Size = New System.Drawing.Size(147, 70)
        Me.Frame18.TabStop = False
        Me.Frame18.Text = "文字の配置"
        Me.Frame18.Name = "Frame18"
        '
        'TAlignV
        '
        Me.TAlignV.BackColor = System.Drawing.SystemColors.Window
        Me.TAlignV.Cursor = System.Windows.Forms.Cursors.Default
        Me.TAlignV.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TAlignV.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TAlignV.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TAlignV.Location = New System.Drawing.Point(60, 40)
        Me.TAlignV.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TAlignV.Size = New System.Drawing.Size(73, 23)
        Me.TAlignV.Name = "TAlignV"
        '
        'TAlignH
        '
        Me.TAlignH.BackColor = System.Drawing.SystemColors.Window
        Me.TAlignH.Cursor = System.Windows.Forms.Cursors.Default
        Me.TAlignH.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TAlignH.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TAlignH.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TAlignH.Location = New System.Drawing.Point(60, 16)
        Me.TAlignH.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TAlignH.Size = New System.Drawing.Size(73, 20)
        Me.TAlignH.Name = "TAlignH"
        '
        'Label51
        '
        Me.Label51.BackColor = System.Drawing.SystemColors.Control
        Me.Label51.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label51.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label51.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label51.Location = New System.Drawing.Point(8, 44)
        Me.Label51.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label51.Size = New System.Drawing.Size(53, 14)
        Me.Label51.Text = "縦位置"
        Me.Label51.Name = "Label51"
        '
        'Label52
        '
        Me.Label52.BackColor = System.Drawing.SystemColors.Control
        Me.Label52.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label52.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label52.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label52.Location = New System.Drawing.Point(8, 20)
        Me.Label52.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label52.Size = New System.Drawing.Size(54, 14)
        Me.Label52.Text = "横位置"
        Me.Label52.Name = "Label52"
        '
        'Frame19
        '
        Me.Frame19.Controls.Add(Me.PanelTStyleColor)
        Me.Frame19.Controls.Add(Me.TStyle2)
        Me.Frame19.Controls.Add(Me.TStyleColor)
        Me.Frame19.Controls.Add(Me.TStyle1)
        Me.Frame19.BackColor = System.Drawing.SystemColors.Control
        Me.Frame19.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Frame19.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame19.Location = New System.Drawing.Point(370, 0)
        Me.Frame19.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame19.Size = New System.Drawing.Size(109, 113)
        Me.Frame19.TabStop = False
        Me.Frame19.Text = "欄のスタイル"
        Me.Frame19.Name = "Frame19"
        '
        'PanelTStyleColor
        '
        Me.PanelTStyleColor.BackColor = System.Drawing.Color.White
        Me.PanelTStyleColor.Location = New System.Drawing.Point(17, 68)
        Me.PanelTStyleColor.Size = New System.Drawing.Size(69, 18)
        Me.PanelTStyleColor.Name = "PanelTStyleColor"
        '
        'TStyle2
        '
        Me.TStyle2.BackColor = System.Drawing.SystemColors.Window
        Me.TStyle2.Cursor = System.Windows.Forms.Cursors.Default
        Me.TStyle2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TStyle2.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TStyle2.Location = New System.Drawing.Point(17, 40)
        Me.TStyle2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TStyle2.Size = New System.Drawing.Size(73, 20)
        Me.TStyle2.Name = "TStyle2"
        '
        'TStyleColor
        '
        Me.TStyleColor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TStyleColor.FormattingEnabled = True
        Me.TStyleColor.Location = New System.Drawing.Point(17, 64)
        Me.TStyleColor.Size = New System.Drawing.Size(73, 20)
        Me.TStyleColor.Name = "TStyleColor"
        '
        'TStyle1
        '
        Me.TStyle1.BackColor = System.Drawing.SystemColors.Window
        Me.TStyle1.Cursor = System.Windows.Forms.Cursors.Default
        Me.TStyle1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TStyle1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TStyle1.Location = New System.Drawing.Point(17, 16)
        Me.TStyle1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TStyle1.Size = New System.Drawing.Size(73, 20)
        Me.TStyle1.Name = "TStyle1"
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.GroupBox1)
        Me.TabPage3.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage3.Location = New System.Drawing.Point(4, 24)
        Me.TabPage3.Size = New System.Drawing.Size(667, 344)
        Me.TabPage3.Text = "■コメント欄"
        Me.TabPage3.Name = "TabPage3"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.PictureBox2)
        Me.GroupBox1.Controls.Add(Me.Picture2)
        Me.GroupBox1.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GroupBox1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox1.Location = New System.Drawing.Point(13, 43)
        Me.GroupBox1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox1.Size = New System.Drawing.Size(650, 210)
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "     コメント欄の書式設定"
        Me.GroupBox1.Name = "GroupBox1"
        '
        'PictureBox2
        '
        Me.PictureBox2.Location = New System.Drawing.Point(8, 0)
        Me.PictureBox2.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox2.TabStop = False
        Me.PictureBox2.Name = "PictureBox2"
        '
        'Picture2
        '
        Me.Picture2.Controls.Add(Me.GroupBox2)
        Me.Picture2.Controls.Add(Me.Frame2)
        Me.Picture2.Controls.Add(Me.Frame3)
        Me.Picture2.Controls.Add(Me.Frame4)
        Me.Picture2.Controls.Add(Me.Frame5)
        Me.Picture2.BackColor = System.Drawing.SystemColors.Control
        Me.Picture2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Picture2.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Picture2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Picture2.Location = New System.Drawing.Point(14, 20)
        Me.Picture2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Picture2.Size = New System.Drawing.Size(630, 185)
        Me.Picture2.TabStop = True
        Me.Picture2.Name = "Picture2"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.PanelMStyleColor)
        Me.GroupBox2.Controls.Add(Me.MStyle2)
        Me.GroupBox2.Controls.Add(Me.MStyleColor)
        Me.GroupBox2.Controls.Add(Me.MStyle1)
        Me.GroupBox2.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox2.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GroupBox2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox2.Location = New System.Drawing.Point(515, 0)
        Me.GroupBox2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox2.Size = New System.Drawing.Size(109, 113)
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "豆図"
        Me.GroupBox2.Name = "GroupBox2"
        '
        'PanelMStyleColor
        '
        Me.PanelMStyleColor.BackColor = System.Drawing.Color.White
        Me.PanelMStyleColor.Location = New System.Drawing.Point(17, 66)
        Me.PanelMStyleColor.Size = New System.Drawing.Size(69, 18)
        Me.PanelMStyleColor.Name = "PanelMStyleColor"
        '
        'MStyle2
        '
        Me.MStyle2.BackColor = System.Drawing.SystemColors.Window
        Me.MStyle2.Cursor = System.Windows.Forms.Cursors.Default
        Me.MStyle2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.MStyle2.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.MStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.MStyle2.Location = New System.Drawing.Point(17, 40)
        Me.MStyle2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.MStyle2.Size = New System.Drawing.Size(73, 20)
        Me.MStyle2.Name = "MStyle2"
        '
        'MStyleColor
        '
        Me.MStyleColor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.MStyleColor.FormattingEnabled = True
        Me.MStyleColor.Location = New System.Drawing.Point(17, 64)
        Me.MStyleColor.Size = New System.Drawing.Size(73, 20)
        Me.MStyleColor.Name = "MStyleColor"
        '
        'MStyle1
        '
        Me.MStyle1.BackColor = System.Drawing.SystemColors.Window
        Me.MStyle1.Cursor = System.Windows.Forms.Cursors.Default
        Me.MStyle1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.MStyle1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.MStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.MStyle1.Location = New System.Drawing.Point(17, 16)
        Me.MStyle1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.MStyle1.Size = New System.Drawing.Size(73, 20)
        Me.MStyle1.Name = "MStyle1"
        '
        'Frame2
        '
        Me.Frame2.Controls.Add(Me.Label14)
        Me.Frame2.Controls.Add(Me.KStyle2)
        Me.Frame2.Controls.Add(Me.PanelCStyleColor)
        Me.Frame2.Controls.Add(Me.CStyle2)
        Me.Frame2.Controls.Add(Me.CStyleColor)
        Me.Frame2.Controls.Add(Me.chkKeisen)
        Me.Frame2.Controls.Add(Me.CStyle1)
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(370, 0)
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(133, 180)
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "欄のスタイル"
        Me.Frame2.Name = "Frame2"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.BackColor = System.Drawing.SystemColors.Control
        Me.Label14.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label14.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label14.Location = New System.Drawing.Point(50, 113)
        Me.Label14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label14.Size = New System.Drawing.Size(71, 12)
        Me.Label14.Text = "罫線スタイル"
        Me.Label14.Name = "Label14"
        '
        'KStyle2
        '
        Me.KStyle2.BackColor = System.Drawing.SystemColors.Window
        Me.KStyle2.Cursor = System.Windows.Forms.Cursors.Default
        Me.KStyle2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.KStyle2.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.KStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.KStyle2.Location = New System.Drawing.Point(47, 129)
        Me.KStyle2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.KStyle2.Size = New System.Drawing.Size(73, 20)
        Me.KStyle2.Name = "KStyle2"
        '
        'PanelCStyleColor
        '
        Me.PanelCStyleColor.BackColor = System.Drawing.Color.White
        Me.PanelCStyleColor.Location = New System.Drawing.Point(21, 66)
        Me.PanelCStyleColor.Size = New System.Drawing.Size(69, 18)
        Me.PanelCStyleColor.Name = "PanelCStyleColor"
        '
        'CStyle2
        '
        Me.CStyle2.BackColor = System.Drawing.SystemColors.Window
        Me.CStyle2.Cursor = System.Windows.Forms.Cursors.Default
        Me.CStyle2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CStyle2.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CStyle2.Location = New System.Drawing.Point(17, 40)
        Me.CStyle2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CStyle2.Size = New System.Drawing.Size(73, 20)
        Me.CStyle2.Name = "CStyle2"
        '
        'CStyleColor
        '
        Me.CStyleColor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CStyleColor.FormattingEnabled = True
        Me.CStyleColor.Location = New System.Drawing.Point(17, 64)
        Me.CStyleColor.Size = New System.Drawing.Size(73, 20)
        Me.CStyleColor.Name = "CStyleColor"
        '
        'chkKeisen
        '
        Me.chkKeisen.AutoSize = True
        Me.chkKeisen.BackColor = System.Drawing.SystemColors.Control
        Me.chkKeisen.Checked = True
        Me.chkKeisen.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkKeisen.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkKeisen.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.chkKeisen.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkKeisen.Location = New System.Drawing.Point(17, 94)
        Me.chkKeisen.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkKeisen.Size = New System.Drawing.Size(112, 16)
        Me.chkKeisen.Text = "行間に罫線を引く"
        Me.chkKeisen.UseVisualStyleBackColor = False
        Me.chkKeisen.Name = "chkKeisen"
        '
        'CStyle1
        '
        Me.CStyle1.BackColor = System.Drawing.SystemColors.Window
        Me.CStyle1.Cursor = System.Windows.Forms.Cursors.Default
        Me.CStyle1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CStyle1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CStyle1.Location = New System.Drawing.Point(17, 16)
        Me.CStyle1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CStyle1.Size = New System.Drawing.Size(73, 20)
        Me.CStyle1.Name = "CStyle1"
        '
        'Frame3
        '
        Me.Frame3.Controls.Add(Me.CAlignH)
        Me.Frame3.Controls.Add(Me.CAlignV)
        Me.Frame3.Controls.Add(Me.Label13)
        Me.Frame3.Controls.Add(Me.Label100)
        Me.Frame3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3.Location = New System.Drawing.Point(211, 0)
        Me.Frame3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame3.Size = New System.Drawing.Size(147, 70)
        Me.Frame3.TabStop = False
        Me.Frame3.Text = "文字の配置"
        Me.Frame3.Name = "Frame3"
        '
        'CAlignH
        '
        Me.CAlignH.BackColor = System.Drawing.SystemColors.Window
        Me.CAlignH.Cursor = System.Windows.Forms.Cursors.Default
        Me.CAlignH.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CAlignH.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CAlignH.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CAlignH.Location = New System.Drawing.Point(60, 16)
        Me.CAlignH.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CAlignH.Size = New System.Drawing.Size(73, 20)
        Me.CAlignH.Name = "CAlignH"
        '
        'CAlignV
        '
        Me.CAlignV.BackColor = System.Drawing.SystemColors.Window
        Me.CAlignV.Cursor = System.Windows.Forms.Cursors.Default
        Me.CAlignV.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CAlignV.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CAlignV.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CAlignV.Location = New System.Drawing.Point(60, 40)
        Me.CAlignV.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CAlignV.Size = New System.Drawing.Size(73, 20)
        Me.CAlignV.Name = "CAlignV"
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.SystemColors.Control
        Me.Label13.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label13.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label13.Location = New System.Drawing.Point(8, 20)
        Me.Label13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label13.Size = New System.Drawing.Size(54, 14)
        Me.Label13.Text = "横位置"
        Me.Label13.Name = "Label13"
        '
        'Label100
        '
        Me.Label100.BackColor = System.Drawing.SystemColors.Control
        Me.Label100.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label100.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label100.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label100.Location = New System.Drawing.Point(8, 44)
        Me.Label100.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label100.Size = New System.Drawing.Size(53, 14)
        Me.Label100.Text = "縦位置"
        Me.Label100.Name = "Label100"
        '
        'Frame4
        '
        Me.Frame4.Controls.Add(Me.PanelCFontColor)
        Me.Frame4.Controls.Add(Me.CFontSize)
        Me.Frame4.Controls.Add(Me.CFontColor)
        Me.Frame4.Controls.Add(Me.CFontBold)
        Me.Frame4.Controls.Add(Me.CFontName)
        Me.Frame4.Controls.Add(Me.Label15)
        Me.Frame4.Controls.Add(Me.Label16)
        Me.Frame4.Controls.Add(Me.Label17)
        Me.Frame4.Controls.Add(Me.Label18)
        Me.Frame4.BackColor = System.Drawing.SystemColors.Control
        Me.Frame4.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Frame4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame4.Location = New System.Drawing.Point(0, 0)
        Me.Frame4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame4.Size = New System.Drawing.Size(199, 113)
        Me.Frame4.TabStop = False
        Me.Frame4.Text = "フォント"
        Me.Frame4.Name = "Frame4"
        '
        'PanelCFontColor
        '
        Me.PanelCFontColor.BackColor = System.Drawing.Color.White
        Me.PanelCFontColor.Location = New System.Drawing.Point(71, 91)
        Me.PanelCFontColor.Size = New System.Drawing.Size(69, 18)
        Me.PanelCFontColor.Name = "PanelCFontColor"
        '
        'CFontSize
        '
        Me.CFontSize.BackColor = System.Drawing.SystemColors.Window
        Me.CFontSize.Cursor = System.Windows.Forms.Cursors.Default
        Me.CFontSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CFontSize.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CFontSize.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CFontSize.Location = New System.Drawing.Point(67, 64)
        Me.CFontSize.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CFontSize.Size = New System.Drawing.Size(73, 20)
        Me.CFontSize.Name = "CFontSize"
        '
        'CFontColor
        '
        Me.CFontColor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CFontColor.FormattingEnabled = True
        Me.CFontColor.Location = New System.Drawing.Point(67, 88)
        Me.CFontColor.Size = New System.Drawing.Size(73, 20)
        Me.CFontColor.Name = "CFontColor"
        '
        'CFontBold
        '
        Me.CFontBold.BackColor = System.Drawing.SystemColors.Window
        Me.CFontBold.Cursor = System.Windows.Forms.Cursors.Default
        Me.CFontBold.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CFontBold.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CFontBold.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CFontBold.Location = New System.Drawing.Point(67, 40)
        Me.CFontBold.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CFontBold.Size = New System.Drawing.Size(73, 20)
        Me.CFontBold.Name = "CFontBold"
        '
        'CFontName
        '
        Me.CFontName.BackColor = System.Drawing.SystemColors.Window
        Me.CFontName.Cursor = System.Windows.Forms.Cursors.Default
        Me.CFontName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CFontName.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CFontName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CFontName.Location = New System.Drawing.Point(67, 16)
        Me.CFontName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CFontName.Size = New System.Drawing.Size(120, 20)
        Me.CFontName.Name = "CFontName"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.BackColor = System.Drawing.SystemColors.Control
        Me.Label15.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label15.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label15.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label15.Location = New System.Drawing.Point(6, 91)
        Me.Label15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label15.Size = New System.Drawing.Size(41, 12)
        Me.Label15.Text = "文字色"
        Me.Label15.Name = "Label15"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.BackColor = System.Drawing.SystemColors.Control
        Me.Label16.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label16.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label16.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label16.Location = New System.Drawing.Point(6, 68)
        Me.Label16.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label16.Size = New System.Drawing.Size(63, 12)
        Me.Label16.Text = "文字サイズ"
        Me.Label16.Name = "Label16"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.BackColor = System.Drawing.SystemColors.Control
        Me.Label17.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label17.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label17.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label17.Location = New System.Drawing.Point(6, 44)
        Me.Label17.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label17.Size = New System.Drawing.Size(47, 12)
        Me.Label17.Text = "スタイル"
        Me.Label17.Name = "Label17"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.BackColor = System.Drawing.SystemColors.Control
        Me.Label18.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label18.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label18.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label18.Location = New System.Drawing.Point(6, 20)
        Me.Label18.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label18.Size = New System.Drawing.Size(55, 12)
        Me.Label18.Text = "フォント名"
        Me.Label18.Name = "Label18"
        '
        'Frame5
        '
        Me.Frame5.Controls.Add(Me.CULine)
        Me.Frame5.BackColor = System.Drawing.SystemColors.Control
        Me.Frame5.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Frame5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame5.Location = New System.Drawing.Point(211, 72)
        Me.Frame5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame5.Size = New System.Drawing.Size(147, 41)
        Me.Frame5.TabStop = False
        Me.Frame5.Text = "下線"
        Me.Frame5.Name = "Frame5"
        '
        'CULine
        '
        Me.CULine.BackColor = System.Drawing.SystemColors.Window
        Me.CULine.Cursor = System.Windows.Forms.Cursors.Default
        Me.CULine.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CULine.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CULine.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CULine.Location = New System.Drawing.Point(60, 14)
        Me.CULine.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CULine.Size = New System.Drawing.Size(73, 20)
        Me.CULine.Name = "CULine"
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.Label71)
        Me.TabPage4.Controls.Add(Me.GroupBox9)
        Me.TabPage4.Controls.Add(Me.Frame6)
        Me.TabPage4.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage4.Location = New System.Drawing.Point(4, 24)
        Me.TabPage4.Size = New System.Drawing.Size(667, 344)
        Me.TabPage4.Text = "■ヘッダ欄"
        Me.TabPage4.Name = "TabPage4"
        '
        'Label71
        '
        Me.Label71.BackColor = System.Drawing.SystemColors.Control
        Me.Label71.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label71.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label71.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label71.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label71.Size = New System.Drawing.Size(89, 73)
        Me.Label71.Text = "※ロゴの高さが欄高を超えた場合は、欄高をロゴ高に合わせて拡大します。"
        Me.Label71.AutoSize = True
        Me.Label71.Location = New System.Drawing.Point(20, 290)
        Me.Label71.Text = "※ロゴの高さが欄高を超えた場合は、欄高をロゴ高に合わせて拡大します。"
        Me.Label71.Name = "Label71"
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.PicHeaderLogo)
        Me.GroupBox9.Controls.Add(Me.Label69)
        Me.GroupBox9.Controls.Add(Me.Label67)
        Me.GroupBox9.Controls.Add(Me.ComboHeaderLogoHeight)
        Me.GroupBox9.Controls.Add(Me.Label59)
        Me.GroupBox9.Controls.Add(Me.GroupBox12)
        Me.GroupBox9.Controls.Add(Me.GroupBox11)
        Me.GroupBox9.Controls.Add(Me.btnHeaderLogoReg)
        Me.GroupBox9.Controls.Add(Me.lblHeaderLogoRegged)
        Me.GroupBox9.Controls.Add(Me.PictureBox9)
        Me.GroupBox9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox9.Location = New System.Drawing.Point(33, 198)
        Me.GroupBox9.Size = New System.Drawing.Size(531, 130)
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Text = "     ロゴマーク"
        Me.GroupBox9.Name = "GroupBox9"
        '
        'PicHeaderLogo
        '
        Me.PicHeaderLogo.BackColor = System.Drawing.Color.White
        Me.PicHeaderLogo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PicHeaderLogo.Location = New System.Drawing.Point(322, 64)
        Me.PicHeaderLogo.Size = New System.Drawing.Size(170, 60)
        Me.PicHeaderLogo.TabStop = False
        Me.PicHeaderLogo.Name = "PicHeaderLogo"
        '
        'Label69
        '
        Me.Label69.AutoSize = True
        Me.Label69.BackColor = System.Drawing.SystemColors.Control
        Me.Label69.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label69.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label69.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label69.Location = New System.Drawing.Point(322, 49)
        Me.Label69.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label69.Size = New System.Drawing.Size(58, 12)
        Me.Label69.Text = "プレビュー"
        Me.Label69.Name = "Label69"
        '
        'Label67
        '
        Me.Label67.AutoSize = True
        Me.Label67.BackColor = System.Drawing.SystemColors.Control
        Me.Label67.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label67.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label67.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label67.Location = New System.Drawing.Point(492, 38)
        Me.Label67.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label67.Size = New System.Drawing.Size(31, 12)
        Me.Label67.Text = "(mm)"
        Me.Label67.Name = "Label67"
        '
        'ComboHeaderLogoHeight
        '
        Me.ComboHeaderLogoHeight.BackColor = System.Drawing.SystemColors.Window
        Me.ComboHeaderLogoHeight.Cursor = System.Windows.Forms.Cursors.Default
        Me.ComboHeaderLogoHeight.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ComboHeaderLogoHeight.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ComboHeaderLogoHeight.Location = New System.Drawing.Point(428, 33)
        Me.ComboHeaderLogoHeight.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ComboHeaderLogoHeight.Size = New System.Drawing.Size(60, 20)
        Me.ComboHeaderLogoHeight.Name = "ComboHeaderLogoHeight"
        '
        'Label59
        '
        Me.Label59.AutoSize = True
        Me.Label59.BackColor = System.Drawing.SystemColors.Control
        Me.Label59.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label59.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label59.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label59.Location = New System.Drawing.Point(428, 18)
        Me.Label59.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label59.Size = New System.Drawing.Size(59, 12)
        Me.Label59.Text = "ロゴの高さ"
        Me.Label59.Name = "Label59"
        '
        'GroupBox12
        '
        Me.GroupBox12.Controls.Add(Me.ComboHeaderLogoAlignV)
        Me.GroupBox12.Controls.Add(Me.Label12)
        Me.GroupBox12.Controls.Add(Me.ComboHeaderLogoAlignH)
        Me.GroupBox12.Controls.Add(Me.Label11)
        Me.GroupBox12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox12.Location = New System.Drawing.Point(144, 57)
        Me.GroupBox12.Size = New System.Drawing.Size(163, 67)
        Me.GroupBox12.TabStop = False
        Me.GroupBox12.Text = "表示位置(ヘッダ欄)"
        Me.GroupBox12.Name = "GroupBox12"
        '
        'ComboHeaderLogoAlignV
        '
        Me.ComboHeaderLogoAlignV.BackColor = System.Drawing.SystemColors.Window
        Me.ComboHeaderLogoAlignV.Cursor = System.Windows.Forms.Cursors.Default
        Me.ComboHeaderLogoAlignV.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboHeaderLogoAlignV.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ComboHeaderLogoAlignV.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ComboHeaderLogoAlignV.Location = New System.Drawing.Point(60, 40)
        Me.ComboHeaderLogoAlignV.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ComboHeaderLogoAlignV.Size = New System.Drawing.Size(73, 20)
        Me.ComboHeaderLogoAlignV.Name = "ComboHeaderLogoAlignV"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.BackColor = System.Drawing.SystemColors.Control
        Me.Label12.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label12.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label12.Location = New System.Drawing.Point(11, 44)
        Me.Label12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label12.Size = New System.Drawing.Size(41, 12)
        Me.Label12.Text = "縦位置"
        Me.Label12.Name = "Label12"
        '
        'ComboHeaderLogoAlignH
        '
        Me.ComboHeaderLogoAlignH.BackColor = System.Drawing.SystemColors.Window
        Me.ComboHeaderLogoAlignH.Cursor = System.Windows.Forms.Cursors.Default
        Me.ComboHeaderLogoAlignH.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboHeaderLogoAlignH.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ComboHeaderLogoAlignH.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ComboHeaderLogoAlignH.Location = New System.Drawing.Point(60, 16)
        Me.ComboHeaderLogoAlignH.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ComboHeaderLogoAlignH.Size = New System.Drawing.Size(73, 20)
        Me.ComboHeaderLogoAlignH.Name = "ComboHeaderLogoAlignH"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.BackColor = System.Drawing.SystemColors.Control
        Me.Label11.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label11.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label11.Location = New System.Drawing.Point(11, 20)
        Me.Label11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label11.Size = New System.Drawing.Size(41, 12)
        Me.Label11.Text = "横位置"
        Me.Label11.Name = "Label11"
        '
        'GroupBox11
        '
        Me.GroupBox11.Controls.Add(Me.OptHeaderLogoNotShow)
        Me.GroupBox11.Controls.Add(Me.OptHeaderLogoShow)
        Me.GroupBox11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox11.Location = New System.Drawing.Point(18, 57)
        Me.GroupBox11.Size = New System.Drawing.Size(114, 67)
        Me.GroupBox11.TabStop = False
        Me.GroupBox11.Text = "表示設定"
        Me.GroupBox11.Name = "GroupBox11"
        '
        'OptHeaderLogoNotShow
        '
        Me.OptHeaderLogoNotShow.AutoSize = True
        Me.OptHeaderLogoNotShow.Checked = True
        Me.OptHeaderLogoNotShow.Location = New System.Drawing.Point(11, 44)
        Me.OptHeaderLogoNotShow.Size = New System.Drawing.Size(76, 16)
        Me.OptHeaderLogoNotShow.TabStop = True
        Me.OptHeaderLogoNotShow.Text = "表示しない"
        Me.OptHeaderLogoNotShow.UseVisualStyleBackColor = True
        Me.OptHeaderLogoNotShow.Name = "OptHeaderLogoNotShow"
        '
        'OptHeaderLogoShow
        '
        Me.OptHeaderLogoShow.AutoSize = True
        Me.OptHeaderLogoShow.Location = New System.Drawing.Point(11, 20)
        Me.OptHeaderLogoShow.Size = New System.Drawing.Size(66, 16)
        Me.OptHeaderLogoShow.Text = "表示する"
        Me.OptHeaderLogoShow.UseVisualStyleBackColor = True
        Me.OptHeaderLogoShow.Name = "OptHeaderLogoShow"
        '
        'btnHeaderLogoReg
        '
        Me.btnHeaderLogoReg.BackColor = System.Drawing.Color.White
        Me.btnHeaderLogoReg.Location = New System.Drawing.Point(144, 17)
        Me.btnHeaderLogoReg.Size = New System.Drawing.Size(120, 28)
        Me.btnHeaderLogoReg.Text = "ロゴの登録/変更"
        Me.btnHeaderLogoReg.UseVisualStyleBackColor = False
        Me.btnHeaderLogoReg.Name = "btnHeaderLogoReg"
        '
        'lblHeaderLogoRegged
        '
        Me.lblHeaderLogoRegged.AutoSize = True
        Me.lblHeaderLogoRegged.BackColor = System.Drawing.SystemColors.Control
        Me.lblHeaderLogoRegged.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblHeaderLogoRegged.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblHeaderLogoRegged.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblHeaderLogoRegged.Location = New System.Drawing.Point(18, 25)
        Me.lblHeaderLogoRegged.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblHeaderLogoRegged.Size = New System.Drawing.Size(99, 12)
        Me.lblHeaderLogoRegged.Text = "登録状況： 登録済"
        Me.lblHeaderLogoRegged.Name = "lblHeaderLogoRegged"
        '
        'PictureBox9
        '
        Me.PictureBox9.Location = New System.Drawing.Point(8, 0)
        Me.PictureBox9.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox9.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox9.TabStop = False
        Me.PictureBox9.Name = "PictureBox9"
        '
        'Frame6
        '
        Me.Frame6.Controls.Add(Me.PictureBox3)
        Me.Frame6.Controls.Add(Me.Picture3)
        Me.Frame6.BackColor = System.Drawing.SystemColors.Control
        Me.Frame6.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Frame6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame6.Location = New System.Drawing.Point(33, 43)
        Me.Frame6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame6.Size = New System.Drawing.Size(626, 145)
        Me.Frame6.TabStop = False
        Me.Frame6.Text = "     ヘッダ欄の書式設定"
        Me.Frame6.Name = "Frame6"
        '
        'PictureBox3
        '
        Me.PictureBox3.Location = New System.Drawing.Point(8, 0)
        Me.PictureBox3.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox3.TabStop = False
        Me.PictureBox3.Name = "PictureBox3"
        '
        'Picture3
        '
        Me.Picture3.Controls.Add(Me.GroupBox16)
        Me.Picture3.Controls.Add(Me.Frame7)
        Me.Picture3.Controls.Add(Me.Frame8)
        Me.Picture3.Controls.Add(Me.Frame9)
        Me.Picture3.Controls.Add(Me.GroupBox3)
        Me.Picture3.BackColor = System.Drawing.SystemColors.Control
        Me.Picture3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Picture3.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Picture3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Picture3.Location = New System.Drawing.Point(14, 20)
        Me.Picture3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Picture3.Size = New System.Drawing.Size(606, 121)
        Me.Picture3.TabStop = True
        Me.Picture3.Name = "Picture3"
        '
        'GroupBox16
        '
        Me.GroupBox16.Controls.Add(Me.chkHeaderAutoSize)
        Me.GroupBox16.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox16.Location = New System.Drawing.Point(491, 0)
        Me.GroupBox16.Size = New System.Drawing.Size(110, 113)
        Me.GroupBox16.TabStop = False
        Me.GroupBox16.Text = "文字の制御"
        Me.GroupBox16.Name = "GroupBox16"
        '
        'chkHeaderAutoSize
        '
        Me.chkHeaderAutoSize.Checked = True
        Me.chkHeaderAutoSize.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkHeaderAutoSize.Location = New System.Drawing.Point(8, 27)
        Me.chkHeaderAutoSize.Size = New System.Drawing.Size(96, 40)
        Me.chkHeaderAutoSize.Text = "縮小して全体を表示する" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(1行表示)"
        Me.chkHeaderAutoSize.UseVisualStyleBackColor = True
        Me.chkHeaderAutoSize.Name = "chkHeaderAutoSize"
        '
        'Frame7
        '
        Me.Frame7.Controls.Add(Me.PanelHStyleColor)
        Me.Frame7.Controls.Add(Me.HStyle1)
        Me.Frame7.Controls.Add(Me.HStyle2)
        Me.Frame7.Controls.Add(Me.HStyleColor)
        Me.Frame7.BackColor = System.Drawing.SystemColors.Control
        Me.Frame7.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Frame7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame7.Location = New System.Drawing.Point(370, 0)
        Me.Frame7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame7.Size = New System.Drawing.Size(109, 113)
        Me.Frame7.TabStop = False
        Me.Frame7.Text = "欄のスタイル"
        Me.Frame7.Name = "Frame7"
        '
        'PanelHStyleColor
        '
        Me.PanelHStyleColor.BackColor = System.Drawing.Color.White
        Me.PanelHStyleColor.Location = New System.Drawing.Point(21, 86)
        Me.PanelHStyleColor.Size = New System.Drawing.Size(69, 18)
        Me.PanelHStyleColor.Name = "PanelHStyleColor"
        '
        'HStyle1
        '
        Me.HStyle1.BackColor = System.Drawing.SystemColors.Window
        Me.HStyle1.Cursor = System.Windows.Forms.Cursors.Default
        Me.HStyle1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.HStyle1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.HStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.HStyle1.Location = New System.Drawing.Point(17, 16)
        Me.HStyle1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HStyle1.Size = New System.Drawing.Size(73, 20)
        Me.HStyle1.Name = "HStyle1"
        '
        'HStyle2
        '
        Me.HStyle2.BackColor = System.Drawing.SystemColors.Window
        Me.HStyle2.Cursor = System.Windows.Forms.Cursors.Default
        Me.HStyle2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.HStyle2.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.HStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.HStyle2.Location = New System.Drawing.Point(17, 40)
        Me.HStyle2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HStyle2.Size = New System.Drawing.Size(73, 20)
        Me.HStyle2.Name = "HStyle2"
        '
        'HStyleColor
        '
        Me.HStyleColor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.HStyleColor.FormattingEnabled = True
        Me.HStyleColor.Location = New System.Drawing.Point(17, 65)
        Me.HStyleColor.Size = New System.Drawing.Size(73, 20)
        Me.HStyleColor.Name = "HStyleColor"
        '
        'Frame8
        '
        Me.Frame8.Controls.Add(Me.HAlignH)
        Me.Frame8.Controls.Add(Me.HAlignV)
        Me.Frame8.Controls.Add(Me.Label42)
        Me.Frame8.Controls.Add(Me.Label43)
        Me.Frame8.BackColor = System.Drawing.SystemColors.Control
        Me.Frame8.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Frame8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame8.Location = New System.Drawing.Point(211, 0)
        Me.Frame8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame8.Size = New System.Drawing.Size(147, 70)
        Me.Frame8.TabStop = False
        Me.Frame8.Text = "文字の配置"
        Me.Frame8.Name = "Frame8"
        '
        'HAlignH
        '
        Me.HAlignH.BackColor = System.Drawing.SystemColors.Window
        Me.HAlignH.Cursor = System.Windows.Forms.Cursors.Default
        Me.HAlignH.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.HAlignH.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.HAlignH.ForeColor = System.Drawing.SystemColors.WindowText
        Me.HAlignH.Location = New System.Drawing.Point(60, 16)
        Me.HAlignH.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HAlignH.Size = New System.Drawing.Size(73, 20)
        Me.HAlignH.Name = "HAlignH"
        '
        'HAlignV
        '
        Me.HAlignV.BackColor = System.Drawing.SystemColors.Window
        Me.HAlignV.Cursor = System.Windows.Forms.Cursors.Default
        Me.HAlignV.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.HAlignV.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.HAlignV.ForeColor = System.Drawing.SystemColors.WindowText
        Me.HAlignV.Location = New System.Drawing.Point(60, 40)
        Me.HAlignV.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HAlignV.Size = New System.Drawing.Size(73, 20)
        Me.HAlignV.Name = "HAlignV"
        '
        'Label42
        '
        Me.Label42.BackColor = System.Drawing.SystemColors.Control
        Me.Label42.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label42.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label42.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label42.Location = New System.Drawing.Point(8, 20)
        Me.Label42.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label42.Size = New System.Drawing.Size(54, 14)
        Me.Label42.Text = "横位置"
        Me.Label42.Name = "Label42"
        '
        'Label43
        '
        Me.Label43.BackColor = System.Drawing.SystemColors.Control
        Me.Label43.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label43.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label43.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label43.Location = New System.Drawing.Point(8, 44)
        Me.Label43.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label43.Size = New System.Drawing.Size(53, 14)
        Me.Label43.Text = "縦位置"
        Me.Label43.Name = "Label43"
        '
        'Frame9
        '
        Me.Frame9.Controls.Add(Me.PanelHFontColor)
        Me.Frame9.Controls.Add(Me.HFontSize)
        Me.Frame9.Controls.Add(Me.HFontColor)
        Me.Frame9.Controls.Add(Me.HFontBold)
        Me.Frame9.Controls.Add(Me.HFontName)
        Me.Frame9.Controls.Add(Me.Label44)
        Me.Frame9.Controls.Add(Me.Label45)
        Me.Frame9.Controls.Add(Me.Label46)
        Me.Frame9.Controls.Add(Me.Label58)
        Me.Frame9.BackColor = System.Drawing.SystemColors.Control
        Me.Frame9.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Frame9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame9.Location = New System.Drawing.Point(0, 0)
        Me.Frame9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame9.Size = New System.Drawing.Size(199, 113)
        Me.Frame9.TabStop = False
        Me.Frame9.Text = "フォント"
        Me.Frame9.Name = "Frame9"
        '
        'PanelHFontColor
        '
        Me.PanelHFontColor.BackColor = System.Drawing.Color.White
        Me.PanelHFontColor.Location = New System.Drawing.Point(71, 89)
        Me.PanelHFontColor.Size = New System.Drawing.Size(69, 18)
        Me.PanelHFontColor.Name = "PanelHFontColor"
        '
        'HFontSize
        '
        Me.HFontSize.BackColor = System.Drawing.SystemColors.Window
        Me.HFontSize.Cursor = System.Windows.Forms.Cursors.Default
        Me.HFontSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.HFontSize.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.HFontSize.ForeColor = System.Drawing.SystemColors.WindowText
        Me.HFontSize.Location = New System.Drawing.Point(67, 64)
        Me.HFontSize.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HFontSize.Size = New System.Drawing.Size(73, 20)
        Me.HFontSize.Name = "HFontSize"
        '
        'HFontColor
        '
        Me.HFontColor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.HFontColor.FormattingEnabled = True
        Me.HFontColor.Location = New System.Drawing.Point(67, 88)
        Me.HFontColor.Size = New System.Drawing.Size(73, 20)
        Me.HFontColor.Name = "HFontColor"
        '
        'HFontBold
        '
        Me.HFontBold.BackColor = System.Drawing.SystemColors.Window
        Me.HFontBold.Cursor = System.Windows.Forms.Cursors.Default
        Me.HFontBold.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.HFontBold.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.HFontBold.ForeColor = System.Drawing.SystemColors.WindowText
        Me.HFontBold.Location = New System.Drawing.Point(67, 40)
        Me.HFontBold.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HFontBold.Size = New System.Drawing.Size(73, 20)
        Me.HFontBold.Name = "HFontBold"
        '
        'HFontName
        '
        Me.HFontName.BackColor = System.Drawing.SystemColors.Window
        Me.HFontName.Cursor = System.Windows.Forms.Cursors.Default
        Me.HFontName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.HFontName.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.HFontName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.HFontName.Location = New System.Drawing.Point(67, 16)
        Me.HFontName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HFontName.Size = New System.Drawing.Size(120, 20)
        Me.HFontName.Name = "HFontName"
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.BackColor = System.Drawing.SystemColors.Control
        Me.Label44.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label44.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label44.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label44.Location = New System.Drawing.Point(6, 91)
        Me.Label44.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label44.Size = New System.Drawing.Size(41, 12)
        Me.Label44.Text = "文字色"
        Me.Label44.Name = "Label44"
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.BackColor = System.Drawing.SystemColors.Control
        Me.Label45.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label45.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label45.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label45.Location = New System.Drawing.Point(6, 68)
        Me.Label45.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label45.Size = New System.Drawing.Size(63, 12)
        Me.Label45.Text = "文字サイズ"
        Me.Label45.Name = "Label45"
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.BackColor = System.Drawing.SystemColors.Control
        Me.Label46.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label46.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label46.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label46.Location = New System.Drawing.Point(6, 44)
        Me.Label46.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label46.Size = New System.Drawing.Size(47, 12)
        Me.Label46.Text = "スタイル"
        Me.Label46.Name = "Label46"
        '
        'Label58
        '
        Me.Label58.AutoSize = True
        Me.Label58.BackColor = System.Drawing.SystemColors.Control
        Me.Label58.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label58.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label58.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label58.Location = New System.Drawing.Point(6, 20)
        Me.Label58.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label58.Size = New System.Drawing.Size(55, 12)
        Me.Label58.Text = "フォント名"
        Me.Label58.Name = "Label58"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.HULine)
        Me.GroupBox3.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox3.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GroupBox3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox3.Location = New System.Drawing.Point(211, 72)
        Me.GroupBox3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox3.Size = New System.Drawing.Size(147, 41)
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "下線"
        Me.GroupBox3.Name = "GroupBox3"
        '
        'HULine
        '
        Me.HULine.BackColor = System.Drawing.SystemColors.Window
        Me.HULine.Cursor = System.Windows.Forms.Cursors.Default
        Me.HULine.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.HULine.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.HULine.ForeColor = System.Drawing.SystemColors.WindowText
        Me.HULine.Location = New System.Drawing.Point(60, 14)
        Me.HULine.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HULine.Size = New System.Drawing.Size(73, 20)
        Me.HULine.Name = "HULine"
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.Label72)
        Me.TabPage5.Controls.Add(Me.GroupBox13)
        Me.TabPage5.Controls.Add(Me.GroupBox4)
        Me.TabPage5.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage5.Location = New System.Drawing.Point(4, 24)
        Me.TabPage5.Size = New System.Drawing.Size(667, 344)
        Me.TabPage5.Text = "■フッタ欄"
        Me.TabPage5.Name = "TabPage5"
        '
        'Label72
        '
        Me.Label72.BackColor = System.Drawing.SystemColors.Control
        Me.Label72.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label72.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label72.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label72.Location = New System.Drawing.Point(570, 261)
        Me.Label72.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label72.Size = New System.Drawing.Size(89, 73)
        Me.Label72.Text = "※ロゴの高さが欄高を超えた場合は、欄高をロゴ高に合わせて拡大します。"
        Me.Label72.Name = "Label72"
        '
        'GroupBox13
        '
        Me.GroupBox13.Controls.Add(Me.PicFooterLogo)
        Me.GroupBox13.Controls.Add(Me.Label73)
        Me.GroupBox13.Controls.Add(Me.Label74)
        Me.GroupBox13.Controls.Add(Me.ComboFooterLogoHeight)
        Me.GroupBox13.Controls.Add(Me.Label75)
        Me.GroupBox13.Controls.Add(Me.GroupBox14)
        Me.GroupBox13.Controls.Add(Me.GroupBox15)
        Me.GroupBox13.Controls.Add(Me.btnFooterLogoReg)
        Me.GroupBox13.Controls.Add(Me.lblFooterLogoRegged)
        Me.GroupBox13.Controls.Add(Me.PictureBox7)
        Me.GroupBox13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox13.Location = New System.Drawing.Point(33, 198)
        Me.GroupBox13.Size = New System.Drawing.Size(531, 130)
        Me.GroupBox13.TabStop = False
        Me.GroupBox13.Text = "     ロゴマーク"
        Me.GroupBox13.Name = "GroupBox13"
        '
        'PicFooterLogo
        '
        Me.PicFooterLogo.BackColor = System.Drawing.Color.White
        Me.PicFooterLogo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PicFooterLogo.Location = New System.Drawing.Point(322, 64)
        Me.PicFooterLogo.Size = New System.Drawing.Size(170, 60)
        Me.PicFooterLogo.TabStop = False
        Me.PicFooterLogo.Name = "PicFooterLogo"
        '
        'Label73
        '
        Me.Label73.AutoSize = True
        Me.Label73.BackColor = System.Drawing.SystemColors.Control
        Me.Label73.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label73.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label73.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label73.Location = New System.Drawing.Point(322, 49)
        Me.Label73.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label73.Size = New System.Drawing.Size(58, 12)
        Me.Label73.Text = "プレビュー"
        Me.Label73.Name = "Label73"
        '
        'Label74
        '
        Me.Label74.AutoSize = True
        Me.Label74.BackColor = System.Drawing.SystemColors.Control
        Me.Label74.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label74.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label74.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label74.Location = New System.Drawing.Point(492, 38)
        Me.Label74.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label74.Size = New System.Drawing.Size(31, 12)
        Me.Label74.Text = "(mm)"
        Me.Label74.Name = "Label74"
        '
        'ComboFooterLogoHeight
        '
        Me.ComboFooterLogoHeight.BackColor = System.Drawing.SystemColors.Window
        Me.ComboFooterLogoHeight.Cursor = System.Windows.Forms.Cursors.Default
        Me.ComboFooterLogoHeight.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboFooterLogoHeight.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ComboFooterLogoHeight.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ComboFooterLogoHeight.Location = New System.Drawing.Point(428, 33)
        Me.ComboFooterLogoHeight.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ComboFooterLogoHeight.Size = New System.Drawing.Size(60, 20)
        Me.ComboFooterLogoHeight.Name = "ComboFooterLogoHeight"
        '
        'Label75
        '
        Me.Label75.AutoSize = True
        Me.Label75.BackColor = System.Drawing.SystemColors.Control
        Me.Label75.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label75.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label75.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label75.Location = New System.Drawing.Point(428, 18)
        Me.Label75.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label75.Size = New System.Drawing.Size(59, 12)
        Me.Label75.Text = "ロゴの高さ"
        Me.Label75.Name = "Label75"
        '
        'GroupBox14
        '
        Me.GroupBox14.Controls.Add(Me.ComboFooterLogoAlignV)
        Me.GroupBox14.Controls.Add(Me.Label76)
        Me.GroupBox14.Controls.Add(Me.ComboFooterLogoAlignH)
        Me.GroupBox14.Controls.Add(Me.Label77)
        Me.GroupBox14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox14.Location = New System.Drawing.Point(144, 57)
        Me.GroupBox14.Size = New System.Drawing.Size(163, 67)
        Me.GroupBox14.TabStop = False
        Me.GroupBox14.Text = "表示位置(フッタ欄)"
        Me.GroupBox14.Name = "GroupBox14"
        '
        'ComboFooterLogoAlignV
        '
        Me.ComboFooterLogoAlignV.BackColor = System.Drawing.SystemColors.Window
        Me.ComboFooterLogoAlignV.Cursor = System.Windows.Forms.Cursors.Default
        Me.ComboFooterLogoAlignV.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboFooterLogoAlignV.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ComboFooterLogoAlignV.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ComboFooterLogoAlignV.Location = New System.Drawing.Point(60, 40)
        Me.ComboFooterLogoAlignV.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ComboFooterLogoAlignV.Size = New System.Drawing.Size(73, 20)
        Me.ComboFooterLogoAlignV.Name = "ComboFooterLogoAlignV"
        '
        'Label76
        '
        Me.Label76.AutoSize = True
        Me.Label76.BackColor = System.Drawing.SystemColors.Control
        Me.Label76.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label76.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label76.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label76.Location = New System.Drawing.Point(11, 44)
        Me.Label76.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label76.Size = New System.Drawing.Size(41, 12)
        Me.Label76.Text = "縦位置"
        Me.Label76.Name = "Label76"
        '
        'ComboFooterLogoAlignH
        '
        Me.ComboFooterLogoAlignH.BackColor = System.Drawing.SystemColors.Window
        Me.ComboFooterLogoAlignH.Cursor = System.Windows.Forms.Cursors.Default
        Me.ComboFooterLogoAlignH.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboFooterLogoAlignH.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ComboFooterLogoAlignH.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ComboFooterLogoAlignH.Location = New System.Drawing.Point(60, 16)
        Me.ComboFooterLogoAlignH.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ComboFooterLogoAlignH.Size = New System.Drawing.Size(73, 20)
        Me.ComboFooterLogoAlignH.Name = "ComboFooterLogoAlignH"
        '
        'Label77
        '
        Me.Label77.AutoSize = True
        Me.Label77.BackColor = System.Drawing.SystemColors.Control
        Me.Label77.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label77.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label77.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label77.Location = New System.Drawing.Point(11, 20)
        Me.Label77.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label77.Size = New System.Drawing.Size(41, 12)
        Me.Label77.Text = "横位置"
        Me.Label77.Name = "Label77"
        '
        'GroupBox15
        '
        Me.GroupBox15.Controls.Add(Me.OptFooterLogoNotShow)
        Me.GroupBox15.Controls.Add(Me.OptFooterLogoShow)
        Me.GroupBox15.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox15.Location = New System.Drawing.Point(18, 57)
        Me.GroupBox15.Size = New System.Drawing.Size(114, 67)
        Me.GroupBox15.TabStop = False
        Me.GroupBox15.Text = "表示設定"
        Me.GroupBox15.Name = "GroupBox15"
        '
        'OptFooterLogoNotShow
        '
        Me.OptFooterLogoNotShow.AutoSize = True
        Me.OptFooterLogoNotShow.Checked = True
        Me.OptFooterLogoNotShow.Location = New System.Drawing.Point(11, 44)
        Me.OptFooterLogoNotShow.Size = New System.Drawing.Size(76, 16)
        Me.OptFooterLogoNotShow.TabStop = True
        Me.OptFooterLogoNotShow.Text = "表示しない"
        Me.OptFooterLogoNotShow.UseVisualStyleBackColor = True
        Me.OptFooterLogoNotShow.Name = "OptFooterLogoNotShow"
        '
        'OptFooterLogoShow
        '
        Me.OptFooterLogoShow.AutoSize = True
        Me.OptFooterLogoShow.Location = New System.Drawing.Point(11, 20)
        Me.OptFooterLogoShow.Size = New System.Drawing.Size(66, 16)
        Me.OptFooterLogoShow.Text = "表示する"
        Me.OptFooterLogoShow.UseVisualStyleBackColor = True
        Me.OptFooterLogoShow.Name = "OptFooterLogoShow"
        '
        'btnFooterLogoReg
        '
        Me.btnFooterLogoReg.BackColor = System.Drawing.Color.White
        Me.btnFooterLogoReg.Location = New System.Drawing.Point(144, 17)
        Me.btnFooterLogoReg.Size = New System.Drawing.Size(120, 28)
        Me.btnFooterLogoReg.Text = "ロゴの登録/変更"
        Me.btnFooterLogoReg.UseVisualStyleBackColor = False
        Me.btnFooterLogoReg.Name = "btnFooterLogoReg"
        '
        'lblFooterLogoRegged
        '
        Me.lblFooterLogoRegged.AutoSize = True
        Me.lblFooterLogoRegged.BackColor = System.Drawing.SystemColors.Control
        Me.lblFooterLogoRegged.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFooterLogoRegged.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblFooterLogoRegged.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFooterLogoRegged.Location = New System.Drawing.Point(18, 25)
        Me.lblFooterLogoRegged.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFooterLogoRegged.Size = New System.Drawing.Size(99, 12)
        Me.lblFooterLogoRegged.Text = "登録状況： 登録済"
        Me.lblFooterLogoRegged.Name = "lblFooterLogoRegged"
        '
        'PictureBox7
        '
        Me.PictureBox7.Location = New System.Drawing.Point(8, 0)
        Me.PictureBox7.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox7.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox7.TabStop = False
        Me.PictureBox7.Name = "PictureBox7"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.PictureBox4)
        Me.GroupBox4.Controls.Add(Me.Picture4)
        Me.GroupBox4.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox4.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GroupBox4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox4.Location = New System.Drawing.Point(33, 43)
        Me.GroupBox4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox4.Size = New System.Drawing.Size(626, 145)
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "     フッタ欄の書式設定"
        Me.GroupBox4.Name = "GroupBox4"
        '
        'PictureBox4
        '
        Me.PictureBox4.Location = New System.Drawing.Point(8, 0)
        Me.PictureBox4.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox4.TabStop = False
        Me.PictureBox4.Name = "PictureBox4"
        '
        'Picture4
        '
        Me.Picture4.Controls.Add(Me.GroupBox17)
        Me.Picture4.Controls.Add(Me.GroupBox5)
        Me.Picture4.Controls.Add(Me.GroupBox6)
        Me.Picture4.Controls.Add(Me.GroupBox7)
        Me.Picture4.Controls.Add(Me.GroupBox8)
        Me.Picture4.BackColor = System.Drawing.SystemColors.Control
        Me.Picture4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Picture4.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Picture4.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Picture4.Location = New System.Drawing.Point(14, 20)
        Me.Picture4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Picture4.Size = New System.Drawing.Size(606, 121)
        Me.Picture4.TabStop = True
        Me.Picture4.Name = "Picture4"
        '
        'GroupBox17
        '
        Me.GroupBox17.Controls.Add(Me.chkFooterAutoSize)
        Me.GroupBox17.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox17.Location = New System.Drawing.Point(491, 0)
        Me.GroupBox17.Size = New System.Drawing.Size(110, 113)
        Me.GroupBox17.TabStop = False
        Me.GroupBox17.Text = "文字の制御"
        Me.GroupBox17.Name = "GroupBox17"
        '
        'chkFooterAutoSize
        '
        Me.chkFooterAutoSize.Checked = True
        Me.chkFooterAutoSize.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkFooterAutoSize.Location = New System.Drawing.Point(8, 27)
        Me.chkFooterAutoSize.Size = New System.Drawing.Size(96, 40)
        Me.chkFooterAutoSize.Text = "縮小して全体を表示する" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(1行表示)"
        Me.chkFooterAutoSize.UseVisualStyleBackColor = True
        Me.chkFooterAutoSize.Name = "chkFooterAutoSize"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.FULine)
        Me.GroupBox5.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox5.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GroupBox5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox5.Location = New System.Drawing.Point(211, 72)
        Me.GroupBox5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox5.Size = New System.Drawing.Size(147, 41)
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "下線"
        Me.GroupBox5.Name = "GroupBox5"
        '
        'FULine
        '
        Me.FULine.BackColor = System.Drawing.SystemColors.Window
        Me.FULine.Cursor = System.Windows.Forms.Cursors.Default
        Me.FULine.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.FULine.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FULine.ForeColor = System.Drawing.SystemColors.WindowText
        Me.FULine.Location = New System.Drawing.Point(60, 14)
        Me.FULine.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FULine.Size = New System.Drawing.Size(73, 20)
        Me.FULine.Name = "FULine"
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.PanelFFontColor)
        Me.GroupBox6.Controls.Add(Me.FFontName)
        Me.GroupBox6.Controls.Add(Me.FFontBold)
        Me.GroupBox6.Controls.Add(Me.FFontSize)
        Me.GroupBox6.Controls.Add(Me.Label61)
        Me.GroupBox6.Controls.Add(Me.Label62)
        Me.GroupBox6.Controls.Add(Me.Label63)
        Me.GroupBox6.Controls.Add(Me.Label64)
        Me.GroupBox6.Controls.Add(Me.FFontColor)
        Me.GroupBox6.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox6.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GroupBox6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox6.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox6.Size = New System.Drawing.Size(199, 113)
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "フォント"
        Me.GroupBox6.Name = "GroupBox6"
        '
        'PanelFFontColor
        '
        Me.PanelFFontColor.BackColor = System.Drawing.Color.White
        Me.PanelFFontColor.Location = New System.Drawing.Point(67, 89)
        Me.PanelFFontColor.Size = New System.Drawing.Size(69, 18)
        Me.PanelFFontColor.Name = "PanelFFontColor"
        '
        'FFontName
        '
        Me.FFontName.BackColor = System.Drawing.SystemColors.Window
        Me.FFontName.Cursor = System.Windows.Forms.Cursors.Default
        Me.FFontName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.FFontName.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FFontName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.FFontName.Location = New System.Drawing.Point(67, 16)
        Me.FFontName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FFontName.Size = New System.Drawing.Size(120, 20)
        Me.FFontName.Name = "FFontName"
        '
        'FFontBold
        '
        Me.FFontBold.BackColor = System.Drawing.SystemColors.Window
        Me.FFontBold.Cursor = System.Windows.Forms.Cursors.Default
        Me.FFontBold.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.FFontBold.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FFontBold.ForeColor = System.Drawing.SystemColors.WindowText
        Me.FFontBold.Location = New System.Drawing.Point(67, 40)
        Me.FFontBold.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FFontBold.Size = New System.Drawing.Size(73, 20)
        Me.FFontBold.Name = "FFontBold"
        '
        'FFontSize
        '
        Me.FFontSize.BackColor = System.Drawing.SystemColors.Window
        Me.FFontSize.Cursor = System.Windows.Forms.Cursors.Default
        Me.FFontSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.FFontSize.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FFontSize.ForeColor = System.Drawing.SystemColors.WindowText
        Me.FFontSize.Location = New System.Drawing.Point(67, 64)
        Me.FFontSize.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FFontSize.Size = New System.Drawing.Size(73, 20)
        Me.FFontSize.Name = "FFontSize"
        '
        'Label61
        '
        Me.Label61.AutoSize = True
        Me.Label61.BackColor = System.Drawing.SystemColors.Control
        Me.Label61.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label61.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label61.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label61.Location = New System.Drawing.Point(6, 20)
        Me.Label61.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label61.Size = New System.Drawing.Size(55, 12)
        Me.Label61.Text = "フォント名"
        Me.Label61.Name = "Label61"
        '
        'Label62
        '
        Me.Label62.AutoSize = True
        Me.Label62.BackColor = System.Drawing.SystemColors.Control
        Me.Label62.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label62.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label62.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label62.Location = New System.Drawing.Point(6, 44)
        Me.Label62.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label62.Size = New System.Drawing.Size(47, 12)
        Me.Label62.Text = "スタイル"
        Me.Label62.Name = "Label62"
        '
        'Label63
        '
        Me.Label63.AutoSize = True
        Me.Label63.BackColor = System.Drawing.SystemColors.Control
        Me.Label63.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label63.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label63.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label63.Location = New System.Drawing.Point(6, 68)
        Me.Label63.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label63.Size = New System.Drawing.Size(63, 12)
        Me.Label63.Text = "文字サイズ"
        Me.Label63.Name = "Label63"
        '
        'Label64
        '
        Me.Label64.AutoSize = True
        Me.Label64.BackColor = System.Drawing.SystemColors.Control
        Me.Label64.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label64.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label64.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label64.Location = New System.Drawing.Point(6, 91)
        Me.Label64.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label64.Size = New System.Drawing.Size(41, 12)
        Me.Label64.Text = "文字色"
        Me.Label64.Name = "Label64"
        '
        'FFontColor
        '
        Me.FFontColor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.FFontColor.FormattingEnabled = True
        Me.FFontColor.Location = New System.Drawing.Point(67, 88)
        Me.FFontColor.Size = New System.Drawing.Size(73, 20)
        Me.FFontColor.Name = "FFontColor"
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.FAlignV)
        Me.GroupBox7.Controls.Add(Me.FAlignH)
        Me.GroupBox7.Controls.Add(Me.Label65)
        Me.GroupBox7.Controls.Add(Me.Label66)
        Me.GroupBox7.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox7.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GroupBox7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox7.Location = New System.Drawing.Point(211, 0)
        Me.GroupBox7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox7.Size = New System.Drawing.Size(147, 70)
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "文字の配置"
        Me.GroupBox7.Name = "GroupBox7"
        '
        'FAlignV
        '
        Me.FAlignV.BackColor = System.Drawing.SystemColors.Window
        Me.FAlignV.Cursor = System.Windows.Forms.Cursors.Default
        Me.FAlignV.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.FAlignV.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FAlignV.ForeColor = System.Drawing.SystemColors.WindowText
        Me.FAlignV.Location = New System.Drawing.Point(60, 40)
        Me.FAlignV.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FAlignV.Size = New System.Drawing.Size(73, 20)
        Me.FAlignV.Name = "FAlignV"
        '
        'FAlignH
        '
        Me.FAlignH.BackColor = System.Drawing.SystemColors.Window
        Me.FAlignH.Cursor = System.Windows.Forms.Cursors.Default
        Me.FAlignH.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.FAlignH.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FAlignH.ForeColor = System.Drawing.SystemColors.WindowText
        Me.FAlignH.Location = New System.Drawing.Point(60, 16)
        Me.FAlignH.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FAlignH.Size = New System.Drawing.Size(73, 20)
        Me.FAlignH.Name = "FAlignH"
        '
        'Label65
        '
        Me.Label65.BackColor = System.Drawing.SystemColors.Control
        Me.Label65.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label65.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label65.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label65.Location = New System.Drawing.Point(8, 44)
        Me.Label65.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label65.Size = New System.Drawing.Size(53, 14)
        Me.Label65.Text = "縦位置"
        Me.Label65.Name = "Label65"
        '
        'Label66
        '
        Me.Label66.BackColor = System.Drawing.SystemColors.Control
        Me.Label66.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label66.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label66.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label66.Location = New System.Drawing.Point(8, 20)
        Me.Label66.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label66.Size = New System.Drawing.Size(54, 14)
        Me.Label66.Text = "横位置"
        Me.Label66.Name = "Label66"
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.PanelFStyleColor)
        Me.GroupBox8.Controls.Add(Me.FStyle2)
        Me.GroupBox8.Controls.Add(Me.FStyle1)
        Me.GroupBox8.Controls.Add(Me.FStyleColor)
        Me.GroupBox8.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox8.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GroupBox8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox8.Location = New System.Drawing.Point(370, 0)
        Me.GroupBox8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox8.Size = New System.Drawing.Size(109, 113)
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "欄のスタイル"
        Me.GroupBox8.Name = "GroupBox8"
        '
        'PanelFStyleColor
        '
        Me.PanelFStyleColor.BackColor = System.Drawing.Color.White
        Me.PanelFStyleColor.Location = New System.Drawing.Point(17, 68)
        Me.PanelFStyleColor.Size = New System.Drawing.Size(69, 18)
        Me.PanelFStyleColor.Name = "PanelFStyleColor"
        '
        'FStyle2
        '
        Me.FStyle2.BackColor = System.Drawing.SystemColors.Window
        Me.FStyle2.Cursor = System.Windows.Forms.Cursors.Default
        Me.FStyle2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.FStyle2.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.FStyle2.Location = New System.Drawing.Point(17, 40)
        Me.FStyle2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FStyle2.Size = New System.Drawing.Size(73, 20)
        Me.FStyle2.Name = "FStyle2"
        '
        'FStyle1
        '
        Me.FStyle1.BackColor = System.Drawing.SystemColors.Window
        Me.FStyle1.Cursor = System.Windows.Forms.Cursors.Default
        Me.FStyle1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.FStyle1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.FStyle1.Location = New System.Drawing.Point(17, 16)
        Me.FStyle1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FStyle1.Size = New System.Drawing.Size(73, 20)
        Me.FStyle1.Name = "FStyle1"
        '
        'FStyleColor
        '
        Me.FStyleColor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.FStyleColor.FormattingEnabled = True
        Me.FStyleColor.Location = New System.Drawing.Point(17, 65)
        Me.FStyleColor.Size = New System.Drawing.Size(73, 20)
        Me.FStyleColor.Name = "FStyleColor"
        '
        'PictureBox6
        '
        Me.PictureBox6.Visible = False
        Me.PictureBox6.Size = New System.Drawing.Size(1, 1)
        Me.PictureBox6.Name = "PictureBox6"
        '
        'Frame1
        '
        Me.Frame1.Controls.Add(Me.Label1)
        Me.Frame1.Controls.Add(Me.LabelLayoutNo)
        Me.Frame1.Controls.Add(Me.Label2)
        Me.Frame1.Controls.Add(Me.TextLayoutName)
        Me.Frame1.Controls.Add(Me.Label3)
        Me.Frame1.Controls.Add(Me.LabelPaper)
        Me.Frame1.Controls.Add(Me.Label4)
        Me.Frame1.Controls.Add(Me.LabelStyle)
        Me.Frame1.Controls.Add(Me.Label5)
        Me.Frame1.Controls.Add(Me.TextTate)
        Me.Frame1.Controls.Add(Me.Label6)
        Me.Frame1.Controls.Add(Me.Label7)
        Me.Frame1.Controls.Add(Me.TextYoko)
        Me.Frame1.Controls.Add(Me.Label9)
        Me.Frame1.Controls.Add(Me.Label41)
        Me.Frame1.Location = New System.Drawing.Point(12, 6)
        Me.Frame1.Size = New System.Drawing.Size(690, 48)
        Me.Frame1.Text = "レイアウト"
        Me.Frame1.Name = "Frame1"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(10, 20)
        Me.Label1.Text = "No."
        Me.Label1.Name = "Label1"
        '
        'LabelLayoutNo
        '
        Me.LabelLayoutNo.Location = New System.Drawing.Point(36, 20)
        Me.LabelLayoutNo.Size = New System.Drawing.Size(60, 14)
        Me.LabelLayoutNo.Text = ""
        Me.LabelLayoutNo.Name = "LabelLayoutNo"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(100, 20)
        Me.Label2.Text = "レイアウト名："
        Me.Label2.Name = "Label2"
        '
        'TextLayoutName
        '
        Me.TextLayoutName.Location = New System.Drawing.Point(180, 17)
        Me.TextLayoutName.Size = New System.Drawing.Size(170, 19)
        Me.TextLayoutName.Name = "TextLayoutName"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(360, 20)
        Me.Label3.Text = "用紙："
        Me.Label3.Name = "Label3"
        '
        'LabelPaper
        '
        Me.LabelPaper.Location = New System.Drawing.Point(396, 20)
        Me.LabelPaper.Size = New System.Drawing.Size(50, 14)
        Me.LabelPaper.Text = ""
        Me.LabelPaper.Name = "LabelPaper"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(452, 20)
        Me.Label4.Text = "スタイル："
        Me.Label4.Name = "Label4"
        '
        'LabelStyle
        '
        Me.LabelStyle.Location = New System.Drawing.Point(506, 20)
        Me.LabelStyle.Size = New System.Drawing.Size(60, 14)
        Me.LabelStyle.Text = ""
        Me.LabelStyle.Name = "LabelStyle"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(570, 20)
        Me.Label5.Text = "縦"
        Me.Label5.Name = "Label5"
        '
        'TextTate
        '
        Me.TextTate.Location = New System.Drawing.Point(586, 17)
        Me.TextTate.Size = New System.Drawing.Size(24, 19)
        Me.TextTate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TextTate.Name = "TextTate"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(612, 20)
        Me.Label6.Text = "×"
        Me.Label6.Name = "Label6"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(628, 20)
        Me.Label7.Text = "横"
        Me.Label7.Name = "Label7"
        '
        'TextYoko
        '
        Me.TextYoko.Location = New System.Drawing.Point(644, 17)
        Me.TextYoko.Size = New System.Drawing.Size(24, 19)
        Me.TextYoko.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TextYoko.Name = "TextYoko"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(670, 20)
        Me.Label9.Text = "枚"
        Me.Label9.Name = "Label9"
        '
        'Label41
        '
        Me.Label41.Location = New System.Drawing.Point(10, 34)
        Me.Label41.Size = New System.Drawing.Size(300, 12)
        Me.Label41.Text = ""
        Me.Label41.Visible = False
        Me.Label41.Name = "Label41"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(718, 420)
        Me.btnOK.Size = New System.Drawing.Size(70, 30)
        Me.btnOK.Text = "   OK"
        Me.btnOK.BackColor = System.Drawing.Color.White
        Me.btnOK.UseVisualStyleBackColor = False
        Me.btnOK.Name = "btnOK"
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(718, 456)
        Me.btnCancel.Size = New System.Drawing.Size(70, 30)
        Me.btnCancel.Text = "   Cancel"
        Me.btnCancel.BackColor = System.Drawing.Color.White
        Me.btnCancel.UseVisualStyleBackColor = False
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Name = "btnCancel"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.StatusStrip1.Name = "StatusStrip1"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.ToolStripStatusLabel2})
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Spring = True
        Me.ToolStripStatusLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        '
        'LayoutEdit
        '
        Me.AcceptButton = Me.btnOK
        Me.CancelButton = Me.btnCancel
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(800, 516)
        Me.Controls.Add(Me.SSTab1)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.StatusStrip1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "LayoutEdit"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "レイアウト編集"
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox17.ResumeLayout(False)
        Me.GroupBox17.PerformLayout()
        Me.Picture4.ResumeLayout(False)
        Me.Picture4.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox15.ResumeLayout(False)
        Me.GroupBox15.PerformLayout()
        Me.GroupBox14.ResumeLayout(False)
        Me.GroupBox14.PerformLayout()
        Me.GroupBox13.ResumeLayout(False)
        Me.GroupBox13.PerformLayout()
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage5.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.Frame9.ResumeLayout(False)
        Me.Frame9.PerformLayout()
        Me.Frame8.ResumeLayout(False)
        Me.Frame8.PerformLayout()
        Me.Frame7.ResumeLayout(False)
        Me.Frame7.PerformLayout()
        Me.GroupBox16.ResumeLayout(False)
        Me.GroupBox16.PerformLayout()
        Me.Picture3.ResumeLayout(False)
        Me.Picture3.PerformLayout()
        Me.Frame6.ResumeLayout(False)
        Me.Frame6.PerformLayout()
        Me.GroupBox11.ResumeLayout(False)
        Me.GroupBox11.PerformLayout()
        Me.GroupBox12.ResumeLayout(False)
        Me.GroupBox12.PerformLayout()
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox9.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        Me.Frame5.ResumeLayout(False)
        Me.Frame5.PerformLayout()
        Me.Frame4.ResumeLayout(False)
        Me.Frame4.PerformLayout()
        Me.Frame3.ResumeLayout(False)
        Me.Frame3.PerformLayout()
        Me.Frame2.ResumeLayout(False)
        Me.Frame2.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.Picture2.ResumeLayout(False)
        Me.Picture2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.Frame19.ResumeLayout(False)
        Me.Frame19.PerformLayout()
        Me.Frame18.ResumeLayout(False)
        Me.Frame18.PerformLayout()
        Me.Frame17.ResumeLayout(False)
        Me.Frame17.PerformLayout()
        Me.GroupBox10.ResumeLayout(False)
        Me.GroupBox10.PerformLayout()
        Me.Frame21.ResumeLayout(False)
        Me.Frame21.PerformLayout()
        Me.Picture1.ResumeLayout(False)
        Me.Picture1.PerformLayout()
        Me.Frame16.ResumeLayout(False)
        Me.Frame16.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.Frame36.ResumeLayout(False)
        Me.Frame36.PerformLayout()
        Me.Frame40.ResumeLayout(False)
        Me.Frame40.PerformLayout()
        Me.Picture5.ResumeLayout(False)
        Me.Picture5.PerformLayout()
        Me.Frame37.ResumeLayout(False)
        Me.Frame37.PerformLayout()
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.SSTab3.ResumeLayout(False)
        Me.SSTab3.PerformLayout()
        Me._SSTab1_TabPage1.ResumeLayout(False)
        Me._SSTab1_TabPage1.PerformLayout()
        Me.Frame15.ResumeLayout(False)
        Me.Frame15.PerformLayout()
        Me.TabPage7.ResumeLayout(False)
        Me.TabPage7.PerformLayout()
        Me.Frame14.ResumeLayout(False)
        Me.Frame14.PerformLayout()
        Me.TabPage6.ResumeLayout(False)
        Me.TabPage6.PerformLayout()
        Me.SSTab2.ResumeLayout(False)
        Me.SSTab2.PerformLayout()
        Me.GroupTCV.ResumeLayout(False)
        Me.GroupTCV.PerformLayout()
        Me.GroupBoxPTV.ResumeLayout(False)
        Me.GroupBoxPTV.PerformLayout()
        Me.Frame25.ResumeLayout(False)
        Me.Frame25.PerformLayout()
        Me.Frame30.ResumeLayout(False)
        Me.Frame30.PerformLayout()
        Me.Frame29.ResumeLayout(False)
        Me.Frame29.PerformLayout()
        Me.Frame12.ResumeLayout(False)
        Me.Frame12.PerformLayout()
        Me.Frame11.ResumeLayout(False)
        Me.Frame11.PerformLayout()
        Me.Frame20.ResumeLayout(False)
        Me.Frame20.PerformLayout()
        Me.Frame13.ResumeLayout(False)
        Me.Frame13.PerformLayout()
        Me.Frame10.ResumeLayout(False)
        Me.Frame10.PerformLayout()
        Me._SSTab1_TabPage0.ResumeLayout(False)
        Me._SSTab1_TabPage0.PerformLayout()
        Me.SSTab1.ResumeLayout(False)
        Me.SSTab1.PerformLayout()
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

End Class
End Namespace

Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
Partial Friend Class CommentInfo
    Inherits System.Windows.Forms.Form

    ' Layout of the photo detail editor: the controls declared in CommentInfo.Designer.vb, the
    ' other designer pieces and CommentInfo.vb, created with their parents, menu trees and texts.
    ' Sizes and positions are starting values; ControlArrange lays the window out on Shown and Resize.
    ' The tool bar buttons show no pictures until art is given; their Text is what
    ' ToolStrip1ButtonClick / ToolStrip2ButtonClick / ToolStrip5ButtonClick dispatch on.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.mnuClose = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPicture = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuL90rotate = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuR90Rotate = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu180Rotate = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuRotateAngleInput = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuLRInvert = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuUDInvert = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMainPictureCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMainPicturePlusObjectCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMainPicturePaste = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMainPicObjectPaste = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuPicDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuView = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuForward = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuBack = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFirst = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLast = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAlbumDisplay = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.左90度ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.右90度ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.回転角入力ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.左右反転ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.上下反転ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.クリップボードToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.削除ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.範囲設定ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.範囲枠取り消しToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.拡大ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.縮小ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.全体表示ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.左寄せToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.左右中央揃えToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.右寄せToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.上詰めToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.上下中央揃えToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.下詰めToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.下線ToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.文字太さToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.ComboFontName2 = New System.Windows.Forms.ToolStripComboBox()
        Me.ComboFontSize2 = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.大括弧ToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.中括弧ToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.左大括弧ToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.直線ToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.矢印ToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.長方形ToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.楕円ToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.線吹き出しToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.横書きテキストボックスToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.縦書きテキストボックスToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.線の太さToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.線のスタイルToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.前面に移動ToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.背面に移動ToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.PicFontButton2 = New System.Windows.Forms.PictureBox()
        Me.PicLineButton2 = New System.Windows.Forms.PictureBox()
        Me.PicBrushButton2 = New System.Windows.Forms.PictureBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Split1 = New System.Windows.Forms.SplitContainer()
        Me.SSTab1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnForBeforeComment = New System.Windows.Forms.Button()
        Me.btnForBeforeTitle = New System.Windows.Forms.Button()
        Me.btnAllPictureForPresentTitle = New System.Windows.Forms.Button()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.OptGyokan1 = New System.Windows.Forms.RadioButton()
        Me.OptGyokan0 = New System.Windows.Forms.RadioButton()
        Me.PanelComment = New System.Windows.Forms.Panel()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.btnExifCopy = New System.Windows.Forms.Button()
        Me.PanelUnder = New System.Windows.Forms.Panel()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.chkDeleteTitleComment = New System.Windows.Forms.CheckBox()
        Me.chkDeleteObject = New System.Windows.Forms.CheckBox()
        Me.btnThisPic = New System.Windows.Forms.Button()
        Me.btnAllPage = New System.Windows.Forms.Button()
        Me.btnPanel2 = New System.Windows.Forms.Panel()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnPanel1 = New System.Windows.Forms.Panel()
        Me.btnForward = New System.Windows.Forms.Button()
        Me.btnBack = New System.Windows.Forms.Button()
        Me.btnLast = New System.Windows.Forms.Button()
        Me.btnFirst = New System.Windows.Forms.Button()
        Me.LabelPageNum = New System.Windows.Forms.Label()
        Me.mnuTextEdit = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuBeforeTC = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAllPictureForPresentTitle = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuTextCut = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTextCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTextPaste = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTextDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuAllTextSelect = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSelReg = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRegEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRegWordChangeGroupe = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem7 = New System.Windows.Forms.ToolStripSeparator()
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.BackPanel = New System.Windows.Forms.Panel()
        Me.PanelCorner = New System.Windows.Forms.Panel()
        Me.PicView = New System.Windows.Forms.PictureBox()
        Me.lblKUHAKU = New System.Windows.Forms.Label()
        Me.VScroll1 = New System.Windows.Forms.VScrollBar()
        Me.HScroll1 = New System.Windows.Forms.HScrollBar()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel3 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel4 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel5 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ExMamezuPanel = New System.Windows.Forms.Panel()
        Me.lblNoMamezu = New System.Windows.Forms.Label()
        Me.btnPanel3 = New System.Windows.Forms.Panel()
        Me.btnDown = New System.Windows.Forms.Button()
        Me.btnMaximize = New System.Windows.Forms.Button()
        Me.btnMinimize = New System.Windows.Forms.Button()
        Me.btnMamezuOpenFile = New System.Windows.Forms.Button()
        Me.btnForBeforeMamezu = New System.Windows.Forms.Button()
        Me.lblMamezu = New System.Windows.Forms.Label()
        Me.VScrollComment = New System.Windows.Forms.VScrollBar()
        Me.btnHelp = New System.Windows.Forms.Button()
        Me.mnuMamezu2 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.豆図ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem8 = New System.Windows.Forms.ToolStripSeparator()
        Me.切り取りToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.豆図コピーToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.豆図貼り付けToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.オートシェイプ貼り付けToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem11 = New System.Windows.Forms.ToolStripSeparator()
        Me.前写真の豆図を貼り付けF4キーToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ファイルを指定して貼り付けToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem12 = New System.Windows.Forms.ToolStripSeparator()
        Me.拡大ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.縮小ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnUp = New System.Windows.Forms.Button()
        Me.mnuPicEditShortCut = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuFileName = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem13 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuRotateShortCut = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuL90RotateShortCut = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuR90RotateShortCut = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu180RotateShortCut = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRotateAngleInputShortCut = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuInvertShortCut = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLRInvertShortCut = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuUDInvertShortCut = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem14 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuPictureCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPicturePlusObjectCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPicObjectPaste = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem15 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuPicDeleteShortCut = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem16 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuSATUEIBI = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFowardShortCut = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuBackwardShortCut = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem17 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuCloseShortCut = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuObjectPopUp = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuAutoShape = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem18 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuObjectCut = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuObjectCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuObjectPaste = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuObjectDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem19 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuAddTextBox = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem20 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuZorder = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMoveToTopMostZorder = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMoveToBottomMostZorder = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMoveToTopZorder = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMoveToBottomZorder = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem21 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuObjectFormat = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem23 = New System.Windows.Forms.ToolStripMenuItem()
        Me.HScrollComment = New System.Windows.Forms.HScrollBar()
        Me.mnuPopup = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuExifCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTrimPopup = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuTrim = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTrimCopyThisSize = New System.Windows.Forms.ToolStripMenuItem()
        Me.TextComment = New FreePhotomasterPro.NET.RichTextBoxEx()
        Me.塗りつぶしの色ToolStripSplitButton2 = New System.Windows.Forms.ToolStripSplitButton()
        Me.線の色ToolStripSplitButton2 = New System.Windows.Forms.ToolStripSplitButton()
        Me.フォントの色ToolStripSplitButton2 = New System.Windows.Forms.ToolStripSplitButton()
        Me.撮影日等の挿入削除ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.PanelLineWeight = New System.Windows.Forms.Panel()
        Me.LineWeight9 = New System.Windows.Forms.PictureBox()
        Me.LineWeight8 = New System.Windows.Forms.PictureBox()
        Me.LineWeight7 = New System.Windows.Forms.PictureBox()
        Me.LineWeight6 = New System.Windows.Forms.PictureBox()
        Me.LineWeight5 = New System.Windows.Forms.PictureBox()
        Me.LineWeight4 = New System.Windows.Forms.PictureBox()
        Me.LineWeight3 = New System.Windows.Forms.PictureBox()
        Me.LineWeight2 = New System.Windows.Forms.PictureBox()
        Me.LineWeight1 = New System.Windows.Forms.PictureBox()
        Me.LineWeight0 = New System.Windows.Forms.PictureBox()
        Me.lblName9 = New System.Windows.Forms.Label()
        Me.lblName8 = New System.Windows.Forms.Label()
        Me.lblName7 = New System.Windows.Forms.Label()
        Me.lblName6 = New System.Windows.Forms.Label()
        Me.lblName5 = New System.Windows.Forms.Label()
        Me.lblName4 = New System.Windows.Forms.Label()
        Me.lblName3 = New System.Windows.Forms.Label()
        Me.lblName2 = New System.Windows.Forms.Label()
        Me.lblName1 = New System.Windows.Forms.Label()
        Me.lblName0 = New System.Windows.Forms.Label()
        Me.PanelPenStyle = New System.Windows.Forms.Panel()
        Me.PenStyle3 = New System.Windows.Forms.PictureBox()
        Me.PenStyle0 = New System.Windows.Forms.PictureBox()
        Me.PenStyle1 = New System.Windows.Forms.PictureBox()
        Me.PenStyle2 = New System.Windows.Forms.PictureBox()
        Me.PanelBrush = New System.Windows.Forms.Panel()
        Me.lblNoBrush = New System.Windows.Forms.Label()
        Me.ImageListLineWeight = New System.Windows.Forms.ImageList(Me.components)
        Me.ImageListPenStyle = New System.Windows.Forms.ImageList(Me.components)
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.mnuGroupe0 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGroupe1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGroupe2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.フリーフォーム閉合線ToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.mnuVertex = New System.Windows.Forms.ToolStripMenuItem()
        Me.PanelFontColor = New System.Windows.Forms.Panel()
        Me.テキスト編集ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.切り取りToolStripMenuItem24 = New System.Windows.Forms.ToolStripMenuItem()
        Me.コピーToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.貼り付けToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PanelProgressBar = New System.Windows.Forms.Panel()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.mnuPicArrange = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuUnDo = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuReDo = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuReSet = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem25 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuArrange = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHLSCorrect = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuColorBalance = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem26 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuLevelCorrect = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAutoLevelCorrect = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAutoContrastCorrect = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem27 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuSharp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuUnSharpMask = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSharp1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSharp2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuBlur = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRemoveNoize = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPicWrapUp = New System.Windows.Forms.ToolStripMenuItem()
        Me.画像を写真枠一杯に拡大ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStrip4 = New System.Windows.Forms.ToolStrip()
        Me.アンドゥToolStripButton4 = New System.Windows.Forms.ToolStripButton()
        Me.リドゥToolStripButton4 = New System.Windows.Forms.ToolStripButton()
        Me.リセットToolStripButton4 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.明るさコントラストガンマ補正ToolStripButton4 = New System.Windows.Forms.ToolStripButton()
        Me.色相彩度明度補正ToolStripButton4 = New System.Windows.Forms.ToolStripButton()
        Me.カラーバランス調整ToolStripButton4 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator()
        Me.レベル補正ヒストグラムToolStripButton4 = New System.Windows.Forms.ToolStripButton()
        Me.自動レベル補正ToolStripButton4 = New System.Windows.Forms.ToolStripButton()
        Me.自動コントラスト補正ToolStripButton4 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator14 = New System.Windows.Forms.ToolStripSeparator()
        Me.アンシャープマスクToolStripButton4 = New System.Windows.Forms.ToolStripButton()
        Me.シャープToolStripButton4 = New System.Windows.Forms.ToolStripButton()
        Me.シャープ強ToolStripButton4 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator15 = New System.Windows.Forms.ToolStripSeparator()
        Me.ぼかしガウスToolStripButton4 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator16 = New System.Windows.Forms.ToolStripSeparator()
        Me.ノイズ除去ToolStripButton4 = New System.Windows.Forms.ToolStripButton()
        Me.mnuPicWrapUpShortCut = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.フリーフォーム連続線ToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.mnuTrimCopyOrgSize = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator17 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator18 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuAllObjectSelect = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAllObjectSelect2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.任意形範囲設定ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.mnuTrimPolygonPopUp = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuVertex2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.オブジェクトを選択ToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
        Me.選択範囲枠非表示ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.投げ縄ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.フリーハンドToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator19 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator20 = New System.Windows.Forms.ToolStripSeparator()
        Me.RegWordListToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator21 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuGrouping = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAutoShapeGrouping = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAutoShapeUnGrouping = New System.Windows.Forms.ToolStripMenuItem()
        Me.グループ化ToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.グループ解除ToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator22 = New System.Windows.Forms.ToolStripSeparator()
        Me.曲線ToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.ImageListPoleWidth = New System.Windows.Forms.ImageList(Me.components)
        Me.PanelPoleWidth = New System.Windows.Forms.Panel()
        Me.lblPoleWidthName2 = New System.Windows.Forms.Label()
        Me.lblPoleWidthName4 = New System.Windows.Forms.Label()
        Me.PoleWidth6 = New System.Windows.Forms.PictureBox()
        Me.PoleWidth5 = New System.Windows.Forms.PictureBox()
        Me.lblPoleWidthName6 = New System.Windows.Forms.Label()
        Me.lblPoleWidthName5 = New System.Windows.Forms.Label()
        Me.lblPoleWidthName3 = New System.Windows.Forms.Label()
        Me.lblPoleWidthName1 = New System.Windows.Forms.Label()
        Me.lblPoleWidthName0 = New System.Windows.Forms.Label()
        Me.PoleWidth4 = New System.Windows.Forms.PictureBox()
        Me.PoleWidth0 = New System.Windows.Forms.PictureBox()
        Me.PoleWidth1 = New System.Windows.Forms.PictureBox()
        Me.PoleWidth2 = New System.Windows.Forms.PictureBox()
        Me.PoleWidth3 = New System.Windows.Forms.PictureBox()
        Me.ToolStrip5 = New System.Windows.Forms.ToolStrip()
        Me.寸法作図ToolStripButton5 = New System.Windows.Forms.ToolStripButton()
        Me.測量ポールToolStripButton5 = New System.Windows.Forms.ToolStripButton()
        Me.支柱の幅ToolStripButton5 = New System.Windows.Forms.ToolStripButton()
        Me.TextTitle = New FreePhotomasterPro.NET.RichTextBoxEx()
        Me.mnuAutoShapeReGrouping = New System.Windows.Forms.ToolStripMenuItem()
        Me.引き出し線ToolStripButton5 = New System.Windows.Forms.ToolStripButton()
        Me.赤白帯距離スケールToolStripButton5 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripStatusLabel6 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.mnuMeasureSupport = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMakeMeasure = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMakePole = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMakePoleLink = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMakeLead = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWhatsMeasure = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMeasureCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.文字入力ToolStripButton5 = New System.Windows.Forms.ToolStripButton()
        Me.補助線水平ToolStripButton5 = New System.Windows.Forms.ToolStripButton()
        Me.補助線垂直ToolStripButton5 = New System.Windows.Forms.ToolStripButton()
        Me.補助線全消去ToolStripButton5 = New System.Windows.Forms.ToolStripButton()
        Me.補助線の設定ToolStripButton5 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator24 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator25 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuAddLine = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuDeleteAddLine = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAddLineSetting = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem28 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator26 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator27 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator28 = New System.Windows.Forms.ToolStripSeparator()
        Me.画像サイズ縮小ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.画像サイズ拡大ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.画像のトリミングToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.btnPicSizeChange = New System.Windows.Forms.Button()
        Me.補助線の表示非表示ToolStripButton5 = New System.Windows.Forms.ToolStripButton()
        Me.mnuSmaller = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuBigger = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator29 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuEdgeTrim = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRotatedString = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMeasureRegrouping = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator23 = New System.Windows.Forms.ToolStripSeparator()
        Me.電子黒板ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.YokoText = New System.Windows.Forms.TextBox()
        Me.mnuBKBoard = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.電子黒板ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator30 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuBKBoardSetting = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuBKBoardCut = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuBKBoardCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuBKBoardDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem30 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuBKBoardZorder = New System.Windows.Forms.ToolStripMenuItem()
        Me.最前面へ移動ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.最背面へ移動ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.前面へ移動ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.背面へ移動BToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOthers = New System.Windows.Forms.ToolStripMenuItem()
        Me.撮影日等の挿入ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.電子黒板EToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.単語登録リストWToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.電子黒板ToolStripMenuItem31 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem29 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuBKBoadClipBoardCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.PenStyle4 = New System.Windows.Forms.PictureBox()
        Me.btnAddGPSData = New System.Windows.Forms.Button()
        Me.ToolStripSeparator31 = New System.Windows.Forms.ToolStripSeparator()
        Me.モザイク処理ToolStripButton4 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripMenuItem24 = New System.Windows.Forms.ToolStripSeparator()
        Me.モザイク処理ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem31 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator32 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuSlideShow = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSlideShowForward = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSlideShowBackward = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSlideShowHalt = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSlideShowSetting = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator33 = New System.Windows.Forms.ToolStripSeparator()
        Me.スライドショー前方ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.スライドショー後方ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.スライドショー停止ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.スライドショー設定ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.SlideShowTimer = New System.Windows.Forms.Timer(Me.components)
        Me.mnuDeleteThisBKBoard = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDeleteAllBKBoard = New System.Windows.Forms.ToolStripMenuItem()
        Me.選択範囲コピーToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.範囲内に貼り付けToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.選択範囲消去ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem33 = New System.Windows.Forms.ToolStripSeparator()
        Me.境界線と塗り潰しToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem32 = New System.Windows.Forms.ToolStripSeparator()
        Me.選択範囲切り取りToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTrimUndo = New System.Windows.Forms.ToolStripMenuItem()
        Me.矩形選択範囲切り取りToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.矩形選択範囲に貼り付けToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.矩形選択範囲消去ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.矩形選択範囲の境界線と塗り潰しToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.画像トリミングToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.トリミングToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMamezuBKBoardSetting = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator34 = New System.Windows.Forms.ToolStripSeparator()
        Me.コピー画像のみToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMamezuDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.削除この豆図のみDELキーToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.削除これより後方全部ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.削除全豆図ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator35 = New System.Windows.Forms.ToolStripSeparator()
        Me.画像貼り付けToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator36 = New System.Windows.Forms.ToolStripSeparator()
        Me.CheckShowTopMost = New System.Windows.Forms.CheckBox()
        Me.アンドゥToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.リドゥToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.リセットToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripStatusLabel7 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.カンバスサイズToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator37 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuAutoShapeEx = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAutoSize = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem9 = New System.Windows.Forms.ToolStripSeparator()
        Me.カンバスサイズToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGroupe3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGroupe4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGroupe5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem10 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem6 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExMamezu = New System.Windows.Forms.PictureBox()
        Me.ToolStripMenuItem22 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuPicAlignV = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTopV = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTopVSelectedPic = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTopVAllPic = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMiddleV = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMiddleVSelectedPic = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMiddleVAllPic = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuBottomV = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuBottomVSelectedPic = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuBottomVAllPic = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPicAlignH = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLeftH = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLeftHSelectedPic = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLeftHAllPic = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCenterH = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCenterHSelectedPic = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCenterHAllPic = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRightH = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRightHSelectedPic = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRightHAllPic = New System.Windows.Forms.ToolStripMenuItem()
        Me.AutoLevelToolStripButton4 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator38 = New System.Windows.Forms.ToolStripSeparator()
        Me.オートシェイプの書式を初期値に戻すToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPicturePaste = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStrip1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.ToolStrip2.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.Split1.SuspendLayout()
        Me.SSTab1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.PanelComment.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.PanelUnder.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.btnPanel2.SuspendLayout()
        Me.btnPanel1.SuspendLayout()
        Me.mnuTextEdit.SuspendLayout()
        Me.BackPanel.SuspendLayout()
        Me.PanelCorner.SuspendLayout()
        Me.ExMamezuPanel.SuspendLayout()
        Me.btnPanel3.SuspendLayout()
        Me.mnuMamezu2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.mnuPicEditShortCut.SuspendLayout()
        Me.mnuObjectPopUp.SuspendLayout()
        Me.mnuPopup.SuspendLayout()
        Me.mnuTrimPopup.SuspendLayout()
        Me.PanelLineWeight.SuspendLayout()
        Me.PanelPenStyle.SuspendLayout()
        Me.PanelBrush.SuspendLayout()
        Me.PanelFontColor.SuspendLayout()
        Me.PanelProgressBar.SuspendLayout()
        Me.ToolStrip4.SuspendLayout()
        Me.mnuTrimPolygonPopUp.SuspendLayout()
        Me.PanelPoleWidth.SuspendLayout()
        Me.ToolStrip5.SuspendLayout()
        Me.mnuAddLine.SuspendLayout()
        Me.mnuBKBoard.SuspendLayout()
        Me.Split1.Panel1.SuspendLayout()
        Me.Split1.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuClose, Me.mnuPicture, Me.mnuEdit, Me.mnuView, Me.mnuPicArrange, Me.mnuAutoShapeEx, Me.mnuMeasureSupport, Me.mnuOthers})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.MenuStrip1.Size = New System.Drawing.Size(1037, 24)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'mnuClose
        '
        Me.mnuClose.Name = "mnuClose"
        Me.mnuClose.Size = New System.Drawing.Size(212, 22)
        Me.mnuClose.Text = "閉じる(&X)"
        '
        'mnuPicture
        '
        Me.mnuPicture.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuL90rotate, Me.mnuR90Rotate, Me.mnu180Rotate, Me.ToolStripMenuItem1, Me.mnuRotateAngleInput, Me.ToolStripMenuItem2, Me.mnuLRInvert, Me.mnuUDInvert, Me.ToolStripMenuItem9, Me.mnuBigger, Me.mnuSmaller, Me.mnuPicWrapUp})
        Me.mnuPicture.Name = "mnuPicture"
        Me.mnuPicture.Size = New System.Drawing.Size(57, 20)
        Me.mnuPicture.Text = "画像(&P)"
        '
        'mnuL90rotate
        '
        Me.mnuL90rotate.Name = "mnuL90rotate"
        Me.mnuL90rotate.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) Or System.Windows.Forms.Keys.L), System.Windows.Forms.Keys)
        Me.mnuL90rotate.Size = New System.Drawing.Size(214, 22)
        Me.mnuL90rotate.Text = "左90°回転(&L)"
        '
        'mnuR90Rotate
        '
        Me.mnuR90Rotate.Name = "mnuR90Rotate"
        Me.mnuR90Rotate.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) Or System.Windows.Forms.Keys.R), System.Windows.Forms.Keys)
        Me.mnuR90Rotate.Size = New System.Drawing.Size(214, 22)
        Me.mnuR90Rotate.Text = "右90°回転(&R)"
        '
        'mnu180Rotate
        '
        Me.mnu180Rotate.Name = "mnu180Rotate"
        Me.mnu180Rotate.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) Or System.Windows.Forms.Keys.U), System.Windows.Forms.Keys)
        Me.mnu180Rotate.Size = New System.Drawing.Size(214, 22)
        Me.mnu180Rotate.Text = "180°回転(&I)"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        '
        'mnuRotateAngleInput
        '
        Me.mnuRotateAngleInput.Name = "mnuRotateAngleInput"
        Me.mnuRotateAngleInput.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) Or System.Windows.Forms.Keys.A), System.Windows.Forms.Keys)
        Me.mnuRotateAngleInput.Size = New System.Drawing.Size(214, 22)
        Me.mnuRotateAngleInput.Text = "回転角入力(&A)"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(211, 6)
        '
        'mnuLRInvert
        '
        Me.mnuLRInvert.Name = "mnuLRInvert"
        Me.mnuLRInvert.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) Or System.Windows.Forms.Keys.H), System.Windows.Forms.Keys)
        Me.mnuLRInvert.Size = New System.Drawing.Size(214, 22)
        Me.mnuLRInvert.Text = "左右反転(&H)"
        '
        'mnuUDInvert
        '
        Me.mnuUDInvert.Name = "mnuUDInvert"
        Me.mnuUDInvert.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.mnuUDInvert.Size = New System.Drawing.Size(214, 22)
        Me.mnuUDInvert.Text = "上下反転(&V)"
        '
        'mnuEdit
        '
        Me.mnuEdit.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.アンドゥToolStripMenuItem, Me.リドゥToolStripMenuItem, Me.リセットToolStripMenuItem, Me.ToolStripMenuItem10, Me.mnuMainPictureCopy, Me.mnuMainPicturePlusObjectCopy, Me.mnuMainPicturePaste, Me.mnuMainPicObjectPaste, Me.mnuAllObjectSelect, Me.ToolStripMenuItem3, Me.mnuPicDelete, Me.ToolStripSeparator29, Me.mnuEdgeTrim, Me.カンバスサイズToolStripMenuItem})
        Me.mnuEdit.Name = "mnuEdit"
        Me.mnuEdit.Size = New System.Drawing.Size(56, 20)
        Me.mnuEdit.Text = "編集(&E)"
        '
        'mnuMainPictureCopy
        '
        Me.mnuMainPictureCopy.Name = "mnuMainPictureCopy"
        Me.mnuMainPictureCopy.Size = New System.Drawing.Size(237, 22)
        Me.mnuMainPictureCopy.Text = "画像コピー(写真のみ)(&C)"
        '
        'mnuMainPicturePlusObjectCopy
        '
        Me.mnuMainPicturePlusObjectCopy.Name = "mnuMainPicturePlusObjectCopy"
        Me.mnuMainPicturePlusObjectCopy.Size = New System.Drawing.Size(237, 22)
        Me.mnuMainPicturePlusObjectCopy.Text = "画像コピー(写真+オートシェイプ)(&B)"
        '
        'mnuMainPicturePaste
        '
        Me.mnuMainPicturePaste.Name = "mnuMainPicturePaste"
        Me.mnuMainPicturePaste.Size = New System.Drawing.Size(237, 22)
        Me.mnuMainPicturePaste.Text = "画像貼り付け(&P)"
        '
        'mnuMainPicObjectPaste
        '
        Me.mnuMainPicObjectPaste.Name = "mnuMainPicObjectPaste"
        Me.mnuMainPicObjectPaste.Size = New System.Drawing.Size(237, 22)
        Me.mnuMainPicObjectPaste.Text = "オートシェイプ貼り付け(&Q)"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        '
        'mnuPicDelete
        '
        Me.mnuPicDelete.Name = "mnuPicDelete"
        Me.mnuPicDelete.Text = "画像削除(&D)"
        '
        'mnuView
        '
        Me.mnuView.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuForward, Me.mnuBack, Me.mnuFirst, Me.mnuLast, Me.ToolStripMenuItem6, Me.mnuAlbumDisplay, Me.ToolStripSeparator32, Me.mnuSlideShow})
        Me.mnuView.Name = "mnuView"
        Me.mnuView.Text = "表示(&V)"
        '
        'mnuForward
        '
        Me.mnuForward.Name = "mnuForward"
        Me.mnuForward.Text = "次の写真(&N)"
        '
        'mnuBack
        '
        Me.mnuBack.Name = "mnuBack"
        Me.mnuBack.Text = "前の写真(&B)"
        '
        'mnuFirst
        '
        Me.mnuFirst.Name = "mnuFirst"
        Me.mnuFirst.Text = "最初の写真(&F)"
        '
        'mnuLast
        '
        Me.mnuLast.Name = "mnuLast"
        Me.mnuLast.Text = "最後の写真(&L)"
        '
        'mnuAlbumDisplay
        '
        Me.mnuAlbumDisplay.Name = "mnuAlbumDisplay"
        Me.mnuAlbumDisplay.Text = "アルバムに表示(&A)"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.左90度ToolStripButton1, Me.右90度ToolStripButton1, Me.回転角入力ToolStripButton1, Me.ToolStripSeparator1, Me.左右反転ToolStripButton1, Me.上下反転ToolStripButton1, Me.ToolStripSeparator2, Me.クリップボードToolStripButton1, Me.削除ToolStripButton1, Me.ToolStripSeparator3, Me.範囲設定ToolStripButton1, Me.任意形範囲設定ToolStripButton1, Me.投げ縄ToolStripButton1, Me.範囲枠取り消しToolStripButton1, Me.画像のトリミングToolStripButton1, Me.ToolStripSeparator37, Me.カンバスサイズToolStripButton1, Me.ToolStripSeparator4, Me.拡大ToolStripButton1, Me.縮小ToolStripButton1, Me.全体表示ToolStripButton1, Me.ToolStripSeparator5, Me.画像サイズ拡大ToolStripButton1, Me.画像サイズ縮小ToolStripButton1, Me.画像を写真枠一杯に拡大ToolStripButton1, Me.ToolStripSeparator28, Me.撮影日等の挿入削除ToolStripButton1, Me.電子黒板ToolStripButton1, Me.RegWordListToolStripButton1, Me.ToolStripSeparator33, Me.スライドショー後方ToolStripButton1, Me.スライドショー停止ToolStripButton1, Me.スライドショー前方ToolStripButton1, Me.スライドショー設定ToolStripButton1})
        Me.ToolStrip1.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStrip1.CanOverflow = True
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 24)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(1037, 25)
        Me.ToolStrip1.TabIndex = 2
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        '左90度ToolStripButton1
        '
        Me.左90度ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.左90度ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.左90度ToolStripButton1.Name = "左90度ToolStripButton1"
        Me.左90度ToolStripButton1.Size = New System.Drawing.Size(23, 22)
        Me.左90度ToolStripButton1.Text = "左90°"
        '
        '右90度ToolStripButton1
        '
        Me.右90度ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.右90度ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.右90度ToolStripButton1.Name = "右90度ToolStripButton1"
        Me.右90度ToolStripButton1.Size = New System.Drawing.Size(23, 22)
        Me.右90度ToolStripButton1.Text = "右90°"
        '
        '回転角入力ToolStripButton1
        '
        Me.回転角入力ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.回転角入力ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.回転角入力ToolStripButton1.Name = "回転角入力ToolStripButton1"
        Me.回転角入力ToolStripButton1.Size = New System.Drawing.Size(23, 22)
        Me.回転角入力ToolStripButton1.Text = "回転角入力"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(211, 6)
        '
        '左右反転ToolStripButton1
        '
        Me.左右反転ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.左右反転ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.左右反転ToolStripButton1.Name = "左右反転ToolStripButton1"
        Me.左右反転ToolStripButton1.Size = New System.Drawing.Size(23, 22)
        Me.左右反転ToolStripButton1.Text = "左右反転"
        '
        '上下反転ToolStripButton1
        '
        Me.上下反転ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.上下反転ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.上下反転ToolStripButton1.Name = "上下反転ToolStripButton1"
        Me.上下反転ToolStripButton1.Size = New System.Drawing.Size(23, 22)
        Me.上下反転ToolStripButton1.Text = "上下反転"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'クリップボードToolStripButton1
        '
        Me.クリップボードToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.クリップボードToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.クリップボードToolStripButton1.Name = "クリップボードToolStripButton1"
        Me.クリップボードToolStripButton1.Size = New System.Drawing.Size(23, 22)
        Me.クリップボードToolStripButton1.Text = "画像コピー"
        '
        '削除ToolStripButton1
        '
        Me.削除ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.削除ToolStripButton1.Name = "削除ToolStripButton1"
        Me.削除ToolStripButton1.Text = "削除"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        '範囲設定ToolStripButton1
        '
        Me.範囲設定ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.範囲設定ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.範囲設定ToolStripButton1.Name = "範囲設定ToolStripButton1"
        Me.範囲設定ToolStripButton1.Size = New System.Drawing.Size(23, 22)
        Me.範囲設定ToolStripButton1.Text = "範囲設定(矩形)"
        '
        '範囲枠取り消しToolStripButton1
        '
        Me.範囲枠取り消しToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.範囲枠取り消しToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.範囲枠取り消しToolStripButton1.Name = "範囲枠取り消しToolStripButton1"
        Me.範囲枠取り消しToolStripButton1.Size = New System.Drawing.Size(23, 22)
        Me.範囲枠取り消しToolStripButton1.Text = "範囲枠取り消し"
        '
        '拡大ToolStripButton1
        '
        Me.拡大ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.拡大ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.拡大ToolStripButton1.Name = "拡大ToolStripButton1"
        Me.拡大ToolStripButton1.Size = New System.Drawing.Size(23, 22)
        Me.拡大ToolStripButton1.Text = "拡大"
        '
        '縮小ToolStripButton1
        '
        Me.縮小ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.縮小ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.縮小ToolStripButton1.Name = "縮小ToolStripButton1"
        Me.縮小ToolStripButton1.Size = New System.Drawing.Size(23, 22)
        Me.縮小ToolStripButton1.Text = "縮小"
        '
        '全体表示ToolStripButton1
        '
        Me.全体表示ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.全体表示ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.全体表示ToolStripButton1.Name = "全体表示ToolStripButton1"
        Me.全体表示ToolStripButton1.Size = New System.Drawing.Size(23, 22)
        Me.全体表示ToolStripButton1.Text = "全体表示"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStrip2
        '
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.左寄せToolStripButton2, Me.左右中央揃えToolStripButton2, Me.右寄せToolStripButton2, Me.ToolStripSeparator6, Me.上詰めToolStripButton2, Me.上下中央揃えToolStripButton2, Me.下詰めToolStripButton2, Me.ToolStripSeparator7, Me.ComboFontName2, Me.ComboFontSize2, Me.ToolStripSeparator8, Me.下線ToolStripButton2, Me.文字太さToolStripButton2, Me.ToolStripSeparator10, Me.塗りつぶしの色ToolStripSplitButton2, Me.線の色ToolStripSplitButton2, Me.フォントの色ToolStripSplitButton2, Me.ToolStripSeparator17, Me.線のスタイルToolStripButton2, Me.線の太さToolStripButton2, Me.ToolStripSeparator18, Me.大括弧ToolStripButton2, Me.中括弧ToolStripButton2, Me.左大括弧ToolStripButton2, Me.ToolStripSeparator9, Me.直線ToolStripButton2, Me.矢印ToolStripButton2, Me.長方形ToolStripButton2, Me.楕円ToolStripButton2, Me.線吹き出しToolStripButton2, Me.フリーフォーム連続線ToolStripButton2, Me.フリーフォーム閉合線ToolStripButton2, Me.フリーハンドToolStripButton2, Me.曲線ToolStripButton2, Me.横書きテキストボックスToolStripButton2, Me.縦書きテキストボックスToolStripButton2, Me.ToolStripSeparator11, Me.前面に移動ToolStripButton2, Me.背面に移動ToolStripButton2, Me.ToolStripSeparator22, Me.グループ化ToolStripButton2, Me.グループ解除ToolStripButton2, Me.ToolStripSeparator19, Me.オブジェクトを選択ToolStripButton2, Me.ToolStripSeparator20})
        Me.ToolStrip2.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStrip2.CanOverflow = True
        Me.ToolStrip2.Location = New System.Drawing.Point(0, 49)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.Size = New System.Drawing.Size(1037, 25)
        Me.ToolStrip2.TabIndex = 3
        Me.ToolStrip2.Text = "ToolStrip2"
        '
        '左寄せToolStripButton2
        '
        Me.左寄せToolStripButton2.CheckOnClick = True
        Me.左寄せToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.左寄せToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.左寄せToolStripButton2.Name = "左寄せToolStripButton2"
        Me.左寄せToolStripButton2.Size = New System.Drawing.Size(23, 22)
        Me.左寄せToolStripButton2.Text = "左寄せ"
        '
        '左右中央揃えToolStripButton2
        '
        Me.左右中央揃えToolStripButton2.CheckOnClick = True
        Me.左右中央揃えToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.左右中央揃えToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.左右中央揃えToolStripButton2.Name = "左右中央揃えToolStripButton2"
        Me.左右中央揃えToolStripButton2.Size = New System.Drawing.Size(23, 22)
        Me.左右中央揃えToolStripButton2.Text = "左右中央揃え"
        '
        '右寄せToolStripButton2
        '
        Me.右寄せToolStripButton2.CheckOnClick = True
        Me.右寄せToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.右寄せToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.右寄せToolStripButton2.Name = "右寄せToolStripButton2"
        Me.右寄せToolStripButton2.Size = New System.Drawing.Size(23, 22)
        Me.右寄せToolStripButton2.Text = "右寄せ"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(6, 25)
        '
        '上詰めToolStripButton2
        '
        Me.上詰めToolStripButton2.CheckOnClick = True
        Me.上詰めToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.上詰めToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.上詰めToolStripButton2.Name = "上詰めToolStripButton2"
        Me.上詰めToolStripButton2.Size = New System.Drawing.Size(23, 22)
        Me.上詰めToolStripButton2.Text = "上詰め"
        '
        '上下中央揃えToolStripButton2
        '
        Me.上下中央揃えToolStripButton2.CheckOnClick = True
        Me.上下中央揃えToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.上下中央揃えToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.上下中央揃えToolStripButton2.Name = "上下中央揃えToolStripButton2"
        Me.上下中央揃えToolStripButton2.Size = New System.Drawing.Size(23, 22)
        Me.上下中央揃えToolStripButton2.Text = "上下中央揃え"
        '
        '下詰めToolStripButton2
        '
        Me.下詰めToolStripButton2.CheckOnClick = True
        Me.下詰めToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.下詰めToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.下詰めToolStripButton2.Name = "下詰めToolStripButton2"
        Me.下詰めToolStripButton2.Size = New System.Drawing.Size(23, 22)
        Me.下詰めToolStripButton2.Text = "下詰め"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(6, 25)
        '
        '下線ToolStripButton2
        '
        Me.下線ToolStripButton2.CheckOnClick = True
        Me.下線ToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.下線ToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.下線ToolStripButton2.Name = "下線ToolStripButton2"
        Me.下線ToolStripButton2.Size = New System.Drawing.Size(23, 22)
        Me.下線ToolStripButton2.Text = "下線"
        '
        '文字太さToolStripButton2
        '
        Me.文字太さToolStripButton2.CheckOnClick = True
        Me.文字太さToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.文字太さToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.文字太さToolStripButton2.Name = "文字太さToolStripButton2"
        Me.文字太さToolStripButton2.Size = New System.Drawing.Size(23, 22)
        Me.文字太さToolStripButton2.Text = "文字太さ"
        '
        'ComboFontName2
        '
        Me.ComboFontName2.AutoSize = False
        Me.ComboFontName2.BackColor = System.Drawing.Color.White
        Me.ComboFontName2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboFontName2.FlatStyle = System.Windows.Forms.FlatStyle.Standard
        Me.ComboFontName2.Name = "ComboFontName2"
        Me.ComboFontName2.Size = New System.Drawing.Size(130, 20)
        '
        'ComboFontSize2
        '
        Me.ComboFontSize2.AutoSize = False
        Me.ComboFontSize2.BackColor = System.Drawing.Color.White
        Me.ComboFontSize2.DropDownHeight = 200
        Me.ComboFontSize2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboFontSize2.FlatStyle = System.Windows.Forms.FlatStyle.Standard
        Me.ComboFontSize2.IntegralHeight = False
        Me.ComboFontSize2.Name = "ComboFontSize2"
        Me.ComboFontSize2.Size = New System.Drawing.Size(40, 20)
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(6, 25)
        '
        '大括弧ToolStripButton2
        '
        Me.大括弧ToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.大括弧ToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.大括弧ToolStripButton2.Name = "大括弧ToolStripButton2"
        Me.大括弧ToolStripButton2.Size = New System.Drawing.Size(23, 22)
        Me.大括弧ToolStripButton2.Text = "大括弧"
        '
        '中括弧ToolStripButton2
        '
        Me.中括弧ToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.中括弧ToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.中括弧ToolStripButton2.Name = "中括弧ToolStripButton2"
        Me.中括弧ToolStripButton2.Size = New System.Drawing.Size(23, 22)
        Me.中括弧ToolStripButton2.Text = "中括弧"
        '
        '左大括弧ToolStripButton2
        '
        Me.左大括弧ToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.左大括弧ToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.左大括弧ToolStripButton2.Name = "左大括弧ToolStripButton2"
        Me.左大括弧ToolStripButton2.Size = New System.Drawing.Size(23, 22)
        Me.左大括弧ToolStripButton2.Text = "左大括弧"
        '
        '直線ToolStripButton2
        '
        Me.直線ToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.直線ToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.直線ToolStripButton2.Name = "直線ToolStripButton2"
        Me.直線ToolStripButton2.Size = New System.Drawing.Size(23, 22)
        Me.直線ToolStripButton2.Text = "直線"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(6, 25)
        '
        '矢印ToolStripButton2
        '
        Me.矢印ToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.矢印ToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.矢印ToolStripButton2.Name = "矢印ToolStripButton2"
        Me.矢印ToolStripButton2.Size = New System.Drawing.Size(23, 22)
        Me.矢印ToolStripButton2.Text = "矢印"
        '
        '長方形ToolStripButton2
        '
        Me.長方形ToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.長方形ToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.長方形ToolStripButton2.Name = "長方形ToolStripButton2"
        Me.長方形ToolStripButton2.Size = New System.Drawing.Size(23, 22)
        Me.長方形ToolStripButton2.Text = "長方形"
        '
        '楕円ToolStripButton2
        '
        Me.楕円ToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.楕円ToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.楕円ToolStripButton2.Name = "楕円ToolStripButton2"
        Me.楕円ToolStripButton2.Size = New System.Drawing.Size(23, 22)
        Me.楕円ToolStripButton2.Text = "楕円"
        '
        '線吹き出しToolStripButton2
        '
        Me.線吹き出しToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.線吹き出しToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.線吹き出しToolStripButton2.Name = "線吹き出しToolStripButton2"
        Me.線吹き出しToolStripButton2.Size = New System.Drawing.Size(23, 22)
        Me.線吹き出しToolStripButton2.Text = "線吹き出し"
        '
        '横書きテキストボックスToolStripButton2
        '
        Me.横書きテキストボックスToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.横書きテキストボックスToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.横書きテキストボックスToolStripButton2.Name = "横書きテキストボックスToolStripButton2"
        Me.横書きテキストボックスToolStripButton2.Size = New System.Drawing.Size(23, 22)
        Me.横書きテキストボックスToolStripButton2.Text = "横書きテキストボックス"
        '
        '縦書きテキストボックスToolStripButton2
        '
        Me.縦書きテキストボックスToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.縦書きテキストボックスToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.縦書きテキストボックスToolStripButton2.Name = "縦書きテキストボックスToolStripButton2"
        Me.縦書きテキストボックスToolStripButton2.Size = New System.Drawing.Size(23, 22)
        Me.縦書きテキストボックスToolStripButton2.Text = "縦書きテキストボックス"
        '
        '線の太さToolStripButton2
        '
        Me.線の太さToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.線の太さToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.線の太さToolStripButton2.Name = "線の太さToolStripButton2"
        Me.線の太さToolStripButton2.Size = New System.Drawing.Size(23, 22)
        Me.線の太さToolStripButton2.Text = "線の太さ"
        '
        '線のスタイルToolStripButton2
        '
        Me.線のスタイルToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.線のスタイルToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.線のスタイルToolStripButton2.Name = "線のスタイルToolStripButton2"
        Me.線のスタイルToolStripButton2.Size = New System.Drawing.Size(23, 22)
        Me.線のスタイルToolStripButton2.Text = "線のスタイル"
        '
        '前面に移動ToolStripButton2
        '
        Me.前面に移動ToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.前面に移動ToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.前面に移動ToolStripButton2.Name = "前面に移動ToolStripButton2"
        Me.前面に移動ToolStripButton2.Size = New System.Drawing.Size(23, 22)
        Me.前面に移動ToolStripButton2.Text = "前面に移動"
        '
        '背面に移動ToolStripButton2
        '
        Me.背面に移動ToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.背面に移動ToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.背面に移動ToolStripButton2.Name = "背面に移動ToolStripButton2"
        Me.背面に移動ToolStripButton2.Size = New System.Drawing.Size(23, 22)
        Me.背面に移動ToolStripButton2.Text = "背面に移動"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel7, Me.ToolStripStatusLabel1, Me.ToolStripStatusLabel2, Me.ToolStripStatusLabel3, Me.ToolStripStatusLabel4, Me.ToolStripStatusLabel5, Me.ToolStripStatusLabel6})
        Me.StatusStrip1.BackColor = System.Drawing.SystemColors.Control
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 624)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(1037, 22)
        Me.StatusStrip1.TabIndex = 108
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'PicFontButton2
        '
        Me.PicFontButton2.BackColor = System.Drawing.Color.Red
        Me.PicFontButton2.Location = New System.Drawing.Point(456, 69)
        Me.PicFontButton2.Name = "PicFontButton2"
        Me.PicFontButton2.Size = New System.Drawing.Size(17, 5)
        Me.PicFontButton2.TabIndex = 121
        Me.PicFontButton2.TabStop = False
        '
        'PicLineButton2
        '
        Me.PicLineButton2.BackColor = System.Drawing.Color.Red
        Me.PicLineButton2.Location = New System.Drawing.Point(424, 69)
        Me.PicLineButton2.Name = "PicLineButton2"
        Me.PicLineButton2.Size = New System.Drawing.Size(17, 5)
        Me.PicLineButton2.TabIndex = 120
        Me.PicLineButton2.TabStop = False
        '
        'PicBrushButton2
        '
        Me.PicBrushButton2.BackColor = System.Drawing.Color.Blue
        Me.PicBrushButton2.Location = New System.Drawing.Point(390, 69)
        Me.PicBrushButton2.Name = "PicBrushButton2"
        Me.PicBrushButton2.Size = New System.Drawing.Size(17, 5)
        Me.PicBrushButton2.TabIndex = 119
        Me.PicBrushButton2.TabStop = False
        '
        'ToolTip1
        '
        '
        'Split1
        '
        Me.Split1.Panel1.Controls.Add(Me.btnPanel1)
        Me.Split1.Panel1.Controls.Add(Me.btnPicSizeChange)
        Me.Split1.Panel1.Controls.Add(Me.BackPanel)
        Me.Split1.Panel2.Controls.Add(Me.Panel1)
        Me.Split1.BackColor = System.Drawing.SystemColors.Control
        Me.Split1.Location = New System.Drawing.Point(0, 124)
        Me.Split1.Name = "Split1"
        Me.Split1.Size = New System.Drawing.Size(1000, 500)
        Me.Split1.SplitterDistance = 680
        Me.Split1.SplitterWidth = 5
        Me.Split1.Visible = False
        '
        'SSTab1
        '
        Me.SSTab1.Controls.Add(Me.TabPage1)
        Me.SSTab1.Controls.Add(Me.TabPage2)
        Me.SSTab1.Location = New System.Drawing.Point(0, 10)
        Me.SSTab1.Name = "SSTab1"
        Me.SSTab1.SelectedIndex = 0
        Me.SSTab1.Size = New System.Drawing.Size(315, 490)
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Controls.Add(Me.btnForBeforeTitle)
        Me.TabPage1.Controls.Add(Me.btnAllPictureForPresentTitle)
        Me.TabPage1.Controls.Add(Me.TextTitle)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Controls.Add(Me.Frame2)
        Me.TabPage1.Controls.Add(Me.btnForBeforeComment)
        Me.TabPage1.Controls.Add(Me.PanelComment)
        Me.TabPage1.Controls.Add(Me.VScrollComment)
        Me.TabPage1.Controls.Add(Me.btnPanel3)
        Me.TabPage1.Controls.Add(Me.ExMamezuPanel)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(307, 464)
        Me.TabPage1.Text = "タイトル・コメント"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(4, 66)
        Me.Label2.Name = "Label2"
        Me.Label2.Text = "コメント"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(4, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "タイトル"
        '
        'btnForBeforeComment
        '
        Me.btnForBeforeComment.Location = New System.Drawing.Point(224, 64)
        Me.btnForBeforeComment.Name = "btnForBeforeComment"
        Me.btnForBeforeComment.Size = New System.Drawing.Size(80, 22)
        Me.btnForBeforeComment.Text = "前コメント"
        Me.btnForBeforeComment.UseVisualStyleBackColor = True
        '
        'btnForBeforeTitle
        '
        Me.btnForBeforeTitle.Location = New System.Drawing.Point(70, 3)
        Me.btnForBeforeTitle.Name = "btnForBeforeTitle"
        Me.btnForBeforeTitle.Size = New System.Drawing.Size(90, 22)
        Me.btnForBeforeTitle.Text = "前タイトル"
        Me.btnForBeforeTitle.UseVisualStyleBackColor = True
        '
        'btnAllPictureForPresentTitle
        '
        Me.btnAllPictureForPresentTitle.Location = New System.Drawing.Point(164, 3)
        Me.btnAllPictureForPresentTitle.Name = "btnAllPictureForPresentTitle"
        Me.btnAllPictureForPresentTitle.Size = New System.Drawing.Size(90, 22)
        Me.btnAllPictureForPresentTitle.Text = "全写真に入力"
        Me.btnAllPictureForPresentTitle.UseVisualStyleBackColor = True
        '
        'Frame2
        '
        Me.Frame2.Controls.Add(Me.OptGyokan0)
        Me.Frame2.Controls.Add(Me.OptGyokan1)
        Me.Frame2.Location = New System.Drawing.Point(70, 56)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Size = New System.Drawing.Size(150, 36)
        Me.Frame2.Text = "行間隔"
        '
        'OptGyokan1
        '
        Me.OptGyokan1.AutoSize = True
        Me.OptGyokan1.Location = New System.Drawing.Point(70, 14)
        Me.OptGyokan1.Name = "OptGyokan1"
        Me.OptGyokan1.Text = "二行"
        '
        'OptGyokan0
        '
        Me.OptGyokan0.AutoSize = True
        Me.OptGyokan0.Location = New System.Drawing.Point(10, 14)
        Me.OptGyokan0.Name = "OptGyokan0"
        Me.OptGyokan0.Text = "一行"
        '
        'PanelComment
        '
        Me.PanelComment.Controls.Add(Me.HScrollComment)
        Me.PanelComment.Controls.Add(Me.TextComment)
        Me.PanelComment.Location = New System.Drawing.Point(0, 96)
        Me.PanelComment.Name = "PanelComment"
        Me.PanelComment.Size = New System.Drawing.Size(280, 150)
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.btnExifCopy)
        Me.TabPage2.Controls.Add(Me.btnAddGPSData)
        Me.TabPage2.Controls.Add(Me.ListView1)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(307, 464)
        Me.TabPage2.Text = "情報"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'ListView1
        '
        Me.ListView1.BackColor = System.Drawing.Color.White
        Me.ListView1.FullRowSelect = True
        Me.ListView1.GridLines = True
        Me.ListView1.HideSelection = False
        Me.ListView1.Location = New System.Drawing.Point(4, 34)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(296, 420)
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'btnExifCopy
        '
        Me.btnExifCopy.Location = New System.Drawing.Point(150, 4)
        Me.btnExifCopy.Name = "btnExifCopy"
        Me.btnExifCopy.Size = New System.Drawing.Size(70, 24)
        Me.btnExifCopy.Text = "コピー"
        Me.btnExifCopy.UseVisualStyleBackColor = True
        '
        'PanelUnder
        '
        Me.PanelUnder.Controls.Add(Me.btnPanel2)
        Me.PanelUnder.Controls.Add(Me.Frame1)
        Me.PanelUnder.Controls.Add(Me.CheckShowTopMost)
        Me.PanelUnder.BackColor = System.Drawing.SystemColors.Control
        Me.PanelUnder.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelUnder.Location = New System.Drawing.Point(0, 580)
        Me.PanelUnder.Name = "PanelUnder"
        Me.PanelUnder.Size = New System.Drawing.Size(1000, 56)
        Me.PanelUnder.TabIndex = 118
        '
        'Frame1
        '
        Me.Frame1.Controls.Add(Me.chkDeleteObject)
        Me.Frame1.Controls.Add(Me.chkDeleteTitleComment)
        Me.Frame1.Controls.Add(Me.btnThisPic)
        Me.Frame1.Controls.Add(Me.btnAllPage)
        Me.Frame1.Location = New System.Drawing.Point(2, 3)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(430, 48)
        Me.Frame1.Text = "オートシェイプ・タイトル・コメントの削除"
        '
        'chkDeleteTitleComment
        '
        Me.chkDeleteTitleComment.AutoSize = True
        Me.chkDeleteTitleComment.Location = New System.Drawing.Point(70, 20)
        Me.chkDeleteTitleComment.Name = "chkDeleteTitleComment"
        Me.chkDeleteTitleComment.Text = "タイトル・コメント"
        '
        'chkDeleteObject
        '
        Me.chkDeleteObject.AutoSize = True
        Me.chkDeleteObject.Location = New System.Drawing.Point(10, 20)
        Me.chkDeleteObject.Name = "chkDeleteObject"
        Me.chkDeleteObject.Text = "図形"
        '
        'btnThisPic
        '
        Me.btnThisPic.Location = New System.Drawing.Point(200, 16)
        Me.btnThisPic.Name = "btnThisPic"
        Me.btnThisPic.Size = New System.Drawing.Size(105, 26)
        Me.btnThisPic.Text = "この写真から削除"
        Me.btnThisPic.UseVisualStyleBackColor = True
        '
        'btnAllPage
        '
        Me.btnAllPage.Location = New System.Drawing.Point(312, 16)
        Me.btnAllPage.Name = "btnAllPage"
        Me.btnAllPage.Size = New System.Drawing.Size(110, 26)
        Me.btnAllPage.Text = "全写真から削除"
        Me.btnAllPage.UseVisualStyleBackColor = True
        '
        'btnPanel2
        '
        Me.btnPanel2.Controls.Add(Me.btnHelp)
        Me.btnPanel2.Controls.Add(Me.btnCancel)
        Me.btnPanel2.Controls.Add(Me.btnOK)
        Me.btnPanel2.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnPanel2.BackColor = System.Drawing.SystemColors.Control
        Me.btnPanel2.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnPanel2.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnPanel2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnPanel2.Location = New System.Drawing.Point(680, 14)
        Me.btnPanel2.Name = "btnPanel2"
        Me.btnPanel2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnPanel2.Size = New System.Drawing.Size(315, 32)
        Me.btnPanel2.TabIndex = 102
        '
        'btnOK
        '
        Me.btnOK.BackColor = System.Drawing.Color.White
        Me.btnOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnOK.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnOK.Location = New System.Drawing.Point(235, 0)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnOK.Size = New System.Drawing.Size(70, 30)
        Me.btnOK.TabIndex = 0
        Me.btnOK.TabStop = False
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
        Me.btnCancel.Location = New System.Drawing.Point(160, 0)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnCancel.Size = New System.Drawing.Size(70, 30)
        Me.btnCancel.TabIndex = 9
        Me.btnCancel.TabStop = False
        Me.btnCancel.Text = "   Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'btnPanel1
        '
        Me.btnPanel1.Controls.Add(Me.btnFirst)
        Me.btnPanel1.Controls.Add(Me.btnBack)
        Me.btnPanel1.Controls.Add(Me.LabelPageNum)
        Me.btnPanel1.Controls.Add(Me.btnForward)
        Me.btnPanel1.Controls.Add(Me.btnLast)
        Me.btnPanel1.Location = New System.Drawing.Point(250, 2)
        Me.btnPanel1.Name = "btnPanel1"
        Me.btnPanel1.Size = New System.Drawing.Size(250, 26)
        '
        'btnForward
        '
        Me.btnForward.BackColor = System.Drawing.Color.White
        Me.btnForward.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnForward.Location = New System.Drawing.Point(170, 0)
        Me.btnForward.Name = "btnForward"
        Me.btnForward.Size = New System.Drawing.Size(38, 24)
        Me.btnForward.Text = ">"
        Me.btnForward.UseVisualStyleBackColor = False
        '
        'btnBack
        '
        Me.btnBack.BackColor = System.Drawing.Color.White
        Me.btnBack.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnBack.Location = New System.Drawing.Point(40, 0)
        Me.btnBack.Name = "btnBack"
        Me.btnBack.Size = New System.Drawing.Size(38, 24)
        Me.btnBack.Text = "<"
        Me.btnBack.UseVisualStyleBackColor = False
        '
        'btnLast
        '
        Me.btnLast.BackColor = System.Drawing.Color.White
        Me.btnLast.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnLast.Location = New System.Drawing.Point(210, 0)
        Me.btnLast.Name = "btnLast"
        Me.btnLast.Size = New System.Drawing.Size(38, 24)
        Me.btnLast.Text = ">|"
        Me.btnLast.UseVisualStyleBackColor = False
        '
        'btnFirst
        '
        Me.btnFirst.BackColor = System.Drawing.Color.White
        Me.btnFirst.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnFirst.Location = New System.Drawing.Point(0, 0)
        Me.btnFirst.Name = "btnFirst"
        Me.btnFirst.Size = New System.Drawing.Size(38, 24)
        Me.btnFirst.Text = "|<"
        Me.btnFirst.UseVisualStyleBackColor = False
        '
        'LabelPageNum
        '
        Me.LabelPageNum.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelPageNum.Location = New System.Drawing.Point(82, 2)
        Me.LabelPageNum.Name = "LabelPageNum"
        Me.LabelPageNum.Size = New System.Drawing.Size(84, 20)
        Me.LabelPageNum.Text = "1/1"
        Me.LabelPageNum.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'mnuTextEdit
        '
        Me.mnuTextEdit.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuBeforeTC, Me.mnuAllPictureForPresentTitle, Me.ToolStripMenuItem4, Me.mnuTextCut, Me.mnuTextCopy, Me.mnuTextPaste, Me.mnuTextDelete, Me.ToolStripMenuItem5, Me.mnuAllTextSelect, Me.mnuSelReg, Me.mnuRegEdit, Me.mnuRegWordChangeGroupe, Me.ToolStripMenuItem7})
        Me.mnuTextEdit.Name = "mnuTextEdit"
        '
        'mnuBeforeTC
        '
        Me.mnuBeforeTC.Name = "mnuBeforeTC"
        Me.mnuBeforeTC.Text = "前タイトルを入力(F3キー)"
        '
        'mnuAllPictureForPresentTitle
        '
        Me.mnuAllPictureForPresentTitle.Name = "mnuAllPictureForPresentTitle"
        Me.mnuAllPictureForPresentTitle.Text = "全写真のタイトル欄に入力(&A)"
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        '
        'mnuTextCut
        '
        Me.mnuTextCut.Name = "mnuTextCut"
        Me.mnuTextCut.Text = "切り取り(&T)"
        '
        'mnuTextCopy
        '
        Me.mnuTextCopy.Name = "mnuTextCopy"
        Me.mnuTextCopy.Text = "コピー(&C)"
        '
        'mnuTextPaste
        '
        Me.mnuTextPaste.Name = "mnuTextPaste"
        Me.mnuTextPaste.Text = "貼り付け(&P)"
        '
        'mnuTextDelete
        '
        Me.mnuTextDelete.Name = "mnuTextDelete"
        Me.mnuTextDelete.Text = "削除(&D)"
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        '
        'mnuAllTextSelect
        '
        Me.mnuAllTextSelect.Name = "mnuAllTextSelect"
        Me.mnuAllTextSelect.Text = "すべて選択(&A)"
        '
        'mnuSelReg
        '
        Me.mnuSelReg.Name = "mnuSelReg"
        Me.mnuSelReg.Text = "選択文字列を単語登録(&R)"
        '
        'mnuRegEdit
        '
        Me.mnuRegEdit.Name = "mnuRegEdit"
        Me.mnuRegEdit.Text = "登録単語の編集(&E)"
        '
        'mnuRegWordChangeGroupe
        '
        Me.mnuRegWordChangeGroupe.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuGroupe0, Me.mnuGroupe1, Me.mnuGroupe2, Me.mnuGroupe3, Me.mnuGroupe4, Me.mnuGroupe5})
        Me.mnuRegWordChangeGroupe.Name = "mnuRegWordChangeGroupe"
        Me.mnuRegWordChangeGroupe.Text = "登録単語グループの切り替え(&G)"
        '
        'ToolStripMenuItem7
        '
        Me.ToolStripMenuItem7.Name = "ToolStripMenuItem7"
        '
        'Timer2
        '
        '
        'BackPanel
        '
        Me.BackPanel.Controls.Add(Me.PanelPoleWidth)
        Me.BackPanel.Controls.Add(Me.YokoText)
        Me.BackPanel.Controls.Add(Me.lblKUHAKU)
        Me.BackPanel.Controls.Add(Me.PanelCorner)
        Me.BackPanel.Controls.Add(Me.PicView)
        Me.BackPanel.Controls.Add(Me.VScroll1)
        Me.BackPanel.Controls.Add(Me.HScroll1)
        Me.BackPanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.BackPanel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.BackPanel.Cursor = System.Windows.Forms.Cursors.Default
        Me.BackPanel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BackPanel.Location = New System.Drawing.Point(2, 30)
        Me.BackPanel.Name = "BackPanel"
        Me.BackPanel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BackPanel.Size = New System.Drawing.Size(676, 468)
        Me.BackPanel.TabIndex = 113
        '
        'PanelCorner
        '
        Me.PanelCorner.BackColor = System.Drawing.Color.White
        Me.PanelCorner.Location = New System.Drawing.Point(350, 0)
        Me.PanelCorner.Name = "PanelCorner"
        Me.PanelCorner.Size = New System.Drawing.Size(25, 25)
        Me.PanelCorner.TabIndex = 81
        Me.PanelCorner.Visible = False
        '
        'PicView
        '
        Me.PicView.BackColor = System.Drawing.Color.White
        Me.PicView.Location = New System.Drawing.Point(17, 17)
        Me.PicView.Name = "PicView"
        Me.PicView.Size = New System.Drawing.Size(372, 305)
        Me.PicView.TabIndex = 74
        Me.PicView.TabStop = False
        Me.PicView.Visible = True
        '
        'lblKUHAKU
        '
        Me.lblKUHAKU.AutoSize = True
        Me.lblKUHAKU.BackColor = System.Drawing.Color.White
        Me.lblKUHAKU.Location = New System.Drawing.Point(250, 200)
        Me.lblKUHAKU.Name = "lblKUHAKU"
        Me.lblKUHAKU.Text = "空白"
        Me.lblKUHAKU.Visible = False
        '
        'VScroll1
        '
        Me.VScroll1.Cursor = System.Windows.Forms.Cursors.Default
        Me.VScroll1.LargeChange = 300
        Me.VScroll1.Location = New System.Drawing.Point(453, 4)
        Me.VScroll1.Maximum = 799
        Me.VScroll1.Name = "VScroll1"
        Me.VScroll1.Size = New System.Drawing.Size(18, 425)
        Me.VScroll1.SmallChange = 20
        Me.VScroll1.TabIndex = 72
        Me.VScroll1.Visible = False
        '
        'HScroll1
        '
        Me.HScroll1.Cursor = System.Windows.Forms.Cursors.Default
        Me.HScroll1.LargeChange = 300
        Me.HScroll1.Location = New System.Drawing.Point(-11, 343)
        Me.HScroll1.Maximum = 799
        Me.HScroll1.Name = "HScroll1"
        Me.HScroll1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HScroll1.Size = New System.Drawing.Size(473, 18)
        Me.HScroll1.SmallChange = 20
        Me.HScroll1.TabIndex = 71
        Me.HScroll1.Visible = False
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.AutoSize = False
        Me.ToolStripStatusLabel1.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.ToolStripStatusLabel1.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(134, 17)
        Me.ToolStripStatusLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ToolStripStatusLabel2
        '
        Me.ToolStripStatusLabel2.AutoSize = False
        Me.ToolStripStatusLabel2.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.ToolStripStatusLabel2.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel2.Size = New System.Drawing.Size(201, 17)
        Me.ToolStripStatusLabel2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ToolStripStatusLabel3
        '
        Me.ToolStripStatusLabel3.AutoSize = False
        Me.ToolStripStatusLabel3.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.ToolStripStatusLabel3.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.ToolStripStatusLabel3.Name = "ToolStripStatusLabel3"
        Me.ToolStripStatusLabel3.Size = New System.Drawing.Size(201, 17)
        Me.ToolStripStatusLabel3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ToolStripStatusLabel4
        '
        Me.ToolStripStatusLabel4.AutoSize = False
        Me.ToolStripStatusLabel4.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.ToolStripStatusLabel4.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.ToolStripStatusLabel4.Name = "ToolStripStatusLabel4"
        Me.ToolStripStatusLabel4.Size = New System.Drawing.Size(134, 17)
        Me.ToolStripStatusLabel4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ToolStripStatusLabel5
        '
        Me.ToolStripStatusLabel5.AutoSize = False
        Me.ToolStripStatusLabel5.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.ToolStripStatusLabel5.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.ToolStripStatusLabel5.Name = "ToolStripStatusLabel5"
        Me.ToolStripStatusLabel5.Size = New System.Drawing.Size(120, 17)
        Me.ToolStripStatusLabel5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ExMamezuPanel
        '
        Me.ExMamezuPanel.Controls.Add(Me.lblNoMamezu)
        Me.ExMamezuPanel.Controls.Add(Me.ExMamezu)
        Me.ExMamezuPanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ExMamezuPanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ExMamezuPanel.Location = New System.Drawing.Point(0, 282)
        Me.ExMamezuPanel.Name = "ExMamezuPanel"
        Me.ExMamezuPanel.Size = New System.Drawing.Size(298, 176)
        '
        'lblNoMamezu
        '
        Me.lblNoMamezu.AutoSize = True
        Me.lblNoMamezu.BackColor = System.Drawing.Color.White
        Me.lblNoMamezu.Location = New System.Drawing.Point(90, 80)
        Me.lblNoMamezu.Name = "lblNoMamezu"
        Me.lblNoMamezu.Text = "豆図なし(右クリックで挿入)"
        '
        'btnPanel3
        '
        Me.btnPanel3.Controls.Add(Me.lblMamezu)
        Me.btnPanel3.Controls.Add(Me.btnForBeforeMamezu)
        Me.btnPanel3.Controls.Add(Me.btnMamezuOpenFile)
        Me.btnPanel3.Controls.Add(Me.btnDown)
        Me.btnPanel3.Controls.Add(Me.btnUp)
        Me.btnPanel3.Controls.Add(Me.btnMinimize)
        Me.btnPanel3.Controls.Add(Me.btnMaximize)
        Me.btnPanel3.Location = New System.Drawing.Point(0, 252)
        Me.btnPanel3.Name = "btnPanel3"
        Me.btnPanel3.Size = New System.Drawing.Size(298, 26)
        '
        'btnDown
        '
        Me.btnDown.Location = New System.Drawing.Point(170, 2)
        Me.btnDown.Name = "btnDown"
        Me.btnDown.Size = New System.Drawing.Size(24, 22)
        Me.btnDown.Text = "－"
        Me.btnDown.UseVisualStyleBackColor = True
        '
        'btnMaximize
        '
        Me.btnMaximize.Location = New System.Drawing.Point(274, 2)
        Me.btnMaximize.Name = "btnMaximize"
        Me.btnMaximize.Size = New System.Drawing.Size(24, 22)
        Me.btnMaximize.Text = "□"
        Me.btnMaximize.UseVisualStyleBackColor = True
        '
        'btnMinimize
        '
        Me.btnMinimize.Location = New System.Drawing.Point(246, 2)
        Me.btnMinimize.Name = "btnMinimize"
        Me.btnMinimize.Size = New System.Drawing.Size(24, 22)
        Me.btnMinimize.Text = "_"
        Me.btnMinimize.UseVisualStyleBackColor = True
        '
        'btnMamezuOpenFile
        '
        Me.btnMamezuOpenFile.Location = New System.Drawing.Point(96, 1)
        Me.btnMamezuOpenFile.Name = "btnMamezuOpenFile"
        Me.btnMamezuOpenFile.Size = New System.Drawing.Size(60, 24)
        Me.btnMamezuOpenFile.Text = "開く"
        Me.btnMamezuOpenFile.UseVisualStyleBackColor = True
        '
        'btnForBeforeMamezu
        '
        Me.btnForBeforeMamezu.Location = New System.Drawing.Point(34, 1)
        Me.btnForBeforeMamezu.Name = "btnForBeforeMamezu"
        Me.btnForBeforeMamezu.Size = New System.Drawing.Size(60, 24)
        Me.btnForBeforeMamezu.Text = "前豆図"
        Me.btnForBeforeMamezu.UseVisualStyleBackColor = True
        '
        'lblMamezu
        '
        Me.lblMamezu.AutoSize = True
        Me.lblMamezu.Location = New System.Drawing.Point(2, 6)
        Me.lblMamezu.Name = "lblMamezu"
        Me.lblMamezu.Text = "豆図"
        '
        'VScrollComment
        '
        Me.VScrollComment.Location = New System.Drawing.Point(280, 96)
        Me.VScrollComment.Name = "VScrollComment"
        Me.VScrollComment.Size = New System.Drawing.Size(18, 150)
        Me.VScrollComment.Visible = False
        '
        'btnHelp
        '
        Me.btnHelp.Location = New System.Drawing.Point(0, 0)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(80, 30)
        Me.btnHelp.Text = "豆図ヘルプ"
        Me.btnHelp.UseVisualStyleBackColor = True
        '
        'mnuMamezu2
        '
        Me.mnuMamezu2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.豆図ToolStripMenuItem, Me.ToolStripMenuItem8, Me.切り取りToolStripMenuItem, Me.ToolStripSeparator36, Me.コピー画像のみToolStripMenuItem, Me.豆図コピーToolStripMenuItem, Me.ToolStripMenuItem11, Me.画像貼り付けToolStripMenuItem, Me.豆図貼り付けToolStripMenuItem, Me.オートシェイプ貼り付けToolStripMenuItem, Me.ToolStripMenuItem12, Me.前写真の豆図を貼り付けF4キーToolStripMenuItem, Me.ファイルを指定して貼り付けToolStripMenuItem, Me.ToolStripMenuItem17, Me.拡大ToolStripMenuItem, Me.縮小ToolStripMenuItem, Me.mnuMamezuDelete, Me.ToolStripMenuItem22, Me.mnuMamezuBKBoardSetting})
        Me.mnuMamezu2.Name = "mnuMamezu2"
        '
        '豆図ToolStripMenuItem
        '
        Me.豆図ToolStripMenuItem.Enabled = False
        Me.豆図ToolStripMenuItem.Name = "豆図ToolStripMenuItem"
        Me.豆図ToolStripMenuItem.Text = "<豆図>"
        '
        'ToolStripMenuItem8
        '
        Me.ToolStripMenuItem8.Name = "ToolStripMenuItem8"
        '
        '切り取りToolStripMenuItem
        '
        Me.切り取りToolStripMenuItem.Name = "切り取りToolStripMenuItem"
        Me.切り取りToolStripMenuItem.Text = "切り取り(&T)"
        '
        '豆図コピーToolStripMenuItem
        '
        Me.豆図コピーToolStripMenuItem.Name = "豆図コピーToolStripMenuItem"
        Me.豆図コピーToolStripMenuItem.Text = "コピー(画像+オートシェイプ)(&B)"
        '
        '豆図貼り付けToolStripMenuItem
        '
        Me.豆図貼り付けToolStripMenuItem.Name = "豆図貼り付けToolStripMenuItem"
        Me.豆図貼り付けToolStripMenuItem.Text = "豆図貼り付け(&Q)"
        '
        'オートシェイプ貼り付けToolStripMenuItem
        '
        Me.オートシェイプ貼り付けToolStripMenuItem.Name = "オートシェイプ貼り付けToolStripMenuItem"
        Me.オートシェイプ貼り付けToolStripMenuItem.Text = "オートシェイプ貼り付け(&A)"
        '
        'ToolStripMenuItem11
        '
        Me.ToolStripMenuItem11.Name = "ToolStripMenuItem11"
        '
        '前写真の豆図を貼り付けF4キーToolStripMenuItem
        '
        Me.前写真の豆図を貼り付けF4キーToolStripMenuItem.Name = "前写真の豆図を貼り付けF4キーToolStripMenuItem"
        Me.前写真の豆図を貼り付けF4キーToolStripMenuItem.Text = "前写真の豆図を貼り付け(F4キー)"
        '
        'ファイルを指定して貼り付けToolStripMenuItem
        '
        Me.ファイルを指定して貼り付けToolStripMenuItem.Name = "ファイルを指定して貼り付けToolStripMenuItem"
        Me.ファイルを指定して貼り付けToolStripMenuItem.Text = "ファイルを指定して貼り付け(&F)"
        '
        'ToolStripMenuItem12
        '
        Me.ToolStripMenuItem12.Name = "ToolStripMenuItem12"
        '
        '拡大ToolStripMenuItem
        '
        Me.拡大ToolStripMenuItem.Name = "拡大ToolStripMenuItem"
        Me.拡大ToolStripMenuItem.Text = "豆図枠拡大(&U)"
        '
        '縮小ToolStripMenuItem
        '
        Me.縮小ToolStripMenuItem.Name = "縮小ToolStripMenuItem"
        Me.縮小ToolStripMenuItem.Text = "豆図枠縮小(&S)"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.SSTab1)
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(315, 500)
        '
        'btnUp
        '
        Me.btnUp.Location = New System.Drawing.Point(198, 2)
        Me.btnUp.Name = "btnUp"
        Me.btnUp.Size = New System.Drawing.Size(24, 22)
        Me.btnUp.Text = "＋"
        Me.btnUp.UseVisualStyleBackColor = True
        '
        'mnuPicEditShortCut
        '
        Me.mnuPicEditShortCut.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFileName, Me.ToolStripMenuItem13, Me.mnuRotateShortCut, Me.mnuInvertShortCut, Me.ToolStripMenuItem14, Me.mnuPictureCopy, Me.mnuPicturePlusObjectCopy, Me.mnuPicturePaste, Me.ToolStripMenuItem31, Me.mnuAllObjectSelect2, Me.mnuPicObjectPaste, Me.ToolStripMenuItem15, Me.画像トリミングToolStripMenuItem, Me.mnuPicWrapUpShortCut, Me.mnuPicDeleteShortCut, Me.ToolStripMenuItem16, Me.mnuSATUEIBI, Me.mnuFowardShortCut, Me.mnuBackwardShortCut, Me.ToolStripMenuItem29, Me.mnuPicAlignV, Me.mnuPicAlignH, Me.ToolStripMenuItem30, Me.mnuCloseShortCut})
        Me.mnuPicEditShortCut.Name = "mnuPicEditShortCut"
        Me.mnuPicEditShortCut.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.mnuPicEditShortCut.Size = New System.Drawing.Size(238, 254)
        '
        'mnuFileName
        '
        Me.mnuFileName.Name = "mnuFileName"
        Me.mnuFileName.Size = New System.Drawing.Size(237, 22)
        Me.mnuFileName.Text = "写真名"
        '
        'ToolStripMenuItem13
        '
        Me.ToolStripMenuItem13.Name = "ToolStripMenuItem13"
        Me.ToolStripMenuItem13.Size = New System.Drawing.Size(234, 6)
        '
        'mnuRotateShortCut
        '
        Me.mnuRotateShortCut.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuL90RotateShortCut, Me.mnuR90RotateShortCut, Me.mnu180RotateShortCut, Me.mnuRotateAngleInputShortCut})
        Me.mnuRotateShortCut.Name = "mnuRotateShortCut"
        Me.mnuRotateShortCut.Size = New System.Drawing.Size(237, 22)
        Me.mnuRotateShortCut.Text = "回転(&R)"
        '
        'mnuL90RotateShortCut
        '
        Me.mnuL90RotateShortCut.Name = "mnuL90RotateShortCut"
        Me.mnuL90RotateShortCut.Size = New System.Drawing.Size(146, 22)
        Me.mnuL90RotateShortCut.Text = "左90度回転(&L)"
        '
        'mnuR90RotateShortCut
        '
        Me.mnuR90RotateShortCut.Name = "mnuR90RotateShortCut"
        Me.mnuR90RotateShortCut.Size = New System.Drawing.Size(146, 22)
        Me.mnuR90RotateShortCut.Text = "右90度回転(&R)"
        '
        'mnu180RotateShortCut
        '
        Me.mnu180RotateShortCut.Name = "mnu180RotateShortCut"
        Me.mnu180RotateShortCut.Size = New System.Drawing.Size(146, 22)
        Me.mnu180RotateShortCut.Text = "180度回転(&I)"
        '
        'mnuRotateAngleInputShortCut
        '
        Me.mnuRotateAngleInputShortCut.Name = "mnuRotateAngleInputShortCut"
        Me.mnuRotateAngleInputShortCut.Size = New System.Drawing.Size(146, 22)
        Me.mnuRotateAngleInputShortCut.Text = "回転角入力(&A)"
        '
        'mnuInvertShortCut
        '
        Me.mnuInvertShortCut.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuLRInvertShortCut, Me.mnuUDInvertShortCut})
        Me.mnuInvertShortCut.Name = "mnuInvertShortCut"
        Me.mnuInvertShortCut.Size = New System.Drawing.Size(237, 22)
        Me.mnuInvertShortCut.Text = "反転(&I)"
        '
        'mnuLRInvertShortCut
        '
        Me.mnuLRInvertShortCut.Name = "mnuLRInvertShortCut"
        Me.mnuLRInvertShortCut.Size = New System.Drawing.Size(134, 22)
        Me.mnuLRInvertShortCut.Text = "左右反転(&H)"
        '
        'mnuUDInvertShortCut
        '
        Me.mnuUDInvertShortCut.Name = "mnuUDInvertShortCut"
        Me.mnuUDInvertShortCut.Size = New System.Drawing.Size(134, 22)
        Me.mnuUDInvertShortCut.Text = "上下反転(&V)"
        '
        'ToolStripMenuItem14
        '
        Me.ToolStripMenuItem14.Name = "ToolStripMenuItem14"
        Me.ToolStripMenuItem14.Size = New System.Drawing.Size(234, 6)
        '
        'mnuPictureCopy
        '
        Me.mnuPictureCopy.Name = "mnuPictureCopy"
        Me.mnuPictureCopy.Size = New System.Drawing.Size(237, 22)
        Me.mnuPictureCopy.Text = "画像コピー(写真)(&C)"
        '
        'mnuPicturePlusObjectCopy
        '
        Me.mnuPicturePlusObjectCopy.Name = "mnuPicturePlusObjectCopy"
        Me.mnuPicturePlusObjectCopy.Size = New System.Drawing.Size(237, 22)
        Me.mnuPicturePlusObjectCopy.Text = "画像コピー(写真+オートシェイプ)(&B)"
        '
        'mnuPicObjectPaste
        '
        Me.mnuPicObjectPaste.Name = "mnuPicObjectPaste"
        Me.mnuPicObjectPaste.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.mnuPicObjectPaste.Size = New System.Drawing.Size(237, 22)
        Me.mnuPicObjectPaste.Text = "オートシェイプ 貼り付け(&Q)"
        '
        'ToolStripMenuItem15
        '
        Me.ToolStripMenuItem15.Name = "ToolStripMenuItem15"
        Me.ToolStripMenuItem15.Size = New System.Drawing.Size(234, 6)
        '
        'mnuPicDeleteShortCut
        '
        Me.mnuPicDeleteShortCut.Name = "mnuPicDeleteShortCut"
        Me.mnuPicDeleteShortCut.Text = "画像削除(&D)"
        '
        'ToolStripMenuItem16
        '
        Me.ToolStripMenuItem16.Name = "ToolStripMenuItem16"
        Me.ToolStripMenuItem16.Size = New System.Drawing.Size(234, 6)
        '
        'mnuSATUEIBI
        '
        Me.mnuSATUEIBI.Name = "mnuSATUEIBI"
        Me.mnuSATUEIBI.Text = "撮影日等の挿入/削除(&S)"
        '
        'mnuFowardShortCut
        '
        Me.mnuFowardShortCut.Name = "mnuFowardShortCut"
        Me.mnuFowardShortCut.Text = "次の写真(&N)"
        '
        'mnuBackwardShortCut
        '
        Me.mnuBackwardShortCut.Name = "mnuBackwardShortCut"
        Me.mnuBackwardShortCut.Text = "前の写真(&B)"
        '
        'ToolStripMenuItem17
        '
        Me.ToolStripMenuItem17.Name = "ToolStripMenuItem17"
        '
        'mnuCloseShortCut
        '
        Me.mnuCloseShortCut.Name = "mnuCloseShortCut"
        Me.mnuCloseShortCut.Text = "閉じる(&X)"
        '
        'mnuObjectPopUp
        '
        Me.mnuObjectPopUp.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAutoShape, Me.ToolStripMenuItem18, Me.mnuObjectCut, Me.mnuObjectCopy, Me.mnuMeasureCopy, Me.mnuObjectPaste, Me.mnuVertex, Me.mnuObjectDelete, Me.ToolStripMenuItem19, Me.mnuAddTextBox, Me.テキスト編集ToolStripMenuItem, Me.ToolStripSeparator21, Me.mnuGrouping, Me.ToolStripMenuItem20, Me.mnuZorder, Me.ToolStripMenuItem21, Me.mnuObjectFormat, Me.mnuMeasureRegrouping, Me.ToolStripMenuItem23})
        Me.mnuObjectPopUp.Name = "mnuObjectPopUp"
        Me.mnuObjectPopUp.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.mnuObjectPopUp.Size = New System.Drawing.Size(267, 320)
        '
        'mnuAutoShape
        '
        Me.mnuAutoShape.Name = "mnuAutoShape"
        Me.mnuAutoShape.Size = New System.Drawing.Size(266, 22)
        Me.mnuAutoShape.Text = "<オートシェイプ>"
        '
        'ToolStripMenuItem18
        '
        Me.ToolStripMenuItem18.Name = "ToolStripMenuItem18"
        Me.ToolStripMenuItem18.Size = New System.Drawing.Size(263, 6)
        '
        'mnuObjectCut
        '
        Me.mnuObjectCut.Name = "mnuObjectCut"
        Me.mnuObjectCut.Size = New System.Drawing.Size(266, 22)
        Me.mnuObjectCut.Text = "切り取り(&T)"
        '
        'mnuObjectCopy
        '
        Me.mnuObjectCopy.Name = "mnuObjectCopy"
        Me.mnuObjectCopy.Size = New System.Drawing.Size(266, 22)
        Me.mnuObjectCopy.Text = "コピー(C)"
        '
        'mnuObjectPaste
        '
        Me.mnuObjectPaste.Name = "mnuObjectPaste"
        Me.mnuObjectPaste.Size = New System.Drawing.Size(266, 22)
        Me.mnuObjectPaste.Text = "貼り付け(&P)"
        '
        'mnuObjectDelete
        '
        Me.mnuObjectDelete.Name = "mnuObjectDelete"
        Me.mnuObjectDelete.Size = New System.Drawing.Size(266, 22)
        Me.mnuObjectDelete.Text = "削除(&D)"
        '
        'ToolStripMenuItem19
        '
        Me.ToolStripMenuItem19.Name = "ToolStripMenuItem19"
        Me.ToolStripMenuItem19.Size = New System.Drawing.Size(263, 6)
        '
        'mnuAddTextBox
        '
        Me.mnuAddTextBox.Name = "mnuAddTextBox"
        Me.mnuAddTextBox.Size = New System.Drawing.Size(266, 22)
        Me.mnuAddTextBox.Text = "テキストの追加(&A)"
        '
        'ToolStripMenuItem20
        '
        Me.ToolStripMenuItem20.Name = "ToolStripMenuItem20"
        Me.ToolStripMenuItem20.Size = New System.Drawing.Size(263, 6)
        '
        'mnuZorder
        '
        Me.mnuZorder.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuMoveToTopMostZorder, Me.mnuMoveToBottomMostZorder, Me.mnuMoveToTopZorder, Me.mnuMoveToBottomZorder})
        Me.mnuZorder.Name = "mnuZorder"
        Me.mnuZorder.Size = New System.Drawing.Size(266, 22)
        Me.mnuZorder.Text = "順序(&O)"
        '
        'mnuMoveToTopMostZorder
        '
        Me.mnuMoveToTopMostZorder.Name = "mnuMoveToTopMostZorder"
        Me.mnuMoveToTopMostZorder.Size = New System.Drawing.Size(155, 22)
        Me.mnuMoveToTopMostZorder.Text = "最前面へ移動(&T)"
        '
        'mnuMoveToBottomMostZorder
        '
        Me.mnuMoveToBottomMostZorder.Name = "mnuMoveToBottomMostZorder"
        Me.mnuMoveToBottomMostZorder.Size = New System.Drawing.Size(155, 22)
        Me.mnuMoveToBottomMostZorder.Text = "最背面へ移動(&K)"
        '
        'mnuMoveToTopZorder
        '
        Me.mnuMoveToTopZorder.Name = "mnuMoveToTopZorder"
        Me.mnuMoveToTopZorder.Size = New System.Drawing.Size(155, 22)
        Me.mnuMoveToTopZorder.Text = "前面へ移動(&F)"
        '
        'mnuMoveToBottomZorder
        '
        Me.mnuMoveToBottomZorder.Name = "mnuMoveToBottomZorder"
        Me.mnuMoveToBottomZorder.Size = New System.Drawing.Size(155, 22)
        Me.mnuMoveToBottomZorder.Text = "背面へ移動(&B)"
        '
        'ToolStripMenuItem21
        '
        Me.ToolStripMenuItem21.Name = "ToolStripMenuItem21"
        Me.ToolStripMenuItem21.Size = New System.Drawing.Size(263, 6)
        '
        'mnuObjectFormat
        '
        Me.mnuObjectFormat.Name = "mnuObjectFormat"
        Me.mnuObjectFormat.Size = New System.Drawing.Size(266, 22)
        Me.mnuObjectFormat.Text = "書式設定(&R)"
        '
        'ToolStripMenuItem23
        '
        Me.ToolStripMenuItem23.Name = "ToolStripMenuItem23"
        Me.ToolStripMenuItem23.Size = New System.Drawing.Size(266, 22)
        Me.ToolStripMenuItem23.Text = " "
        '
        'HScrollComment
        '
        Me.HScrollComment.Location = New System.Drawing.Point(0, 132)
        Me.HScrollComment.Name = "HScrollComment"
        Me.HScrollComment.Size = New System.Drawing.Size(280, 18)
        Me.HScrollComment.Visible = False
        '
        'mnuPopup
        '
        Me.mnuPopup.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuExifCopy})
        Me.mnuPopup.Name = "mnuPopup"
        '
        'mnuExifCopy
        '
        Me.mnuExifCopy.Name = "mnuExifCopy"
        Me.mnuExifCopy.Text = "コピー(&C)"
        '
        'mnuTrimPopup
        '
        Me.mnuTrimPopup.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuTrim, Me.mnuTrimUndo, Me.mnuTrimCopyThisSize, Me.mnuTrimCopyOrgSize, Me.矩形選択範囲切り取りToolStripMenuItem1, Me.矩形選択範囲に貼り付けToolStripMenuItem1, Me.矩形選択範囲消去ToolStripMenuItem1, Me.矩形選択範囲の境界線と塗り潰しToolStripMenuItem1})
        Me.mnuTrimPopup.Name = "mnuTrimPopup"
        Me.mnuTrimPopup.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.mnuTrimPopup.Size = New System.Drawing.Size(222, 180)
        Me.mnuTrimPopup.Text = "トリミングポップアップ"
        '
        'mnuTrim
        '
        Me.mnuTrim.Name = "mnuTrim"
        Me.mnuTrim.Size = New System.Drawing.Size(221, 22)
        Me.mnuTrim.Text = "範囲をトリミング(切り出し)(&T)"
        '
        'mnuTrimCopyThisSize
        '
        Me.mnuTrimCopyThisSize.Name = "mnuTrimCopyThisSize"
        Me.mnuTrimCopyThisSize.Size = New System.Drawing.Size(221, 22)
        Me.mnuTrimCopyThisSize.Text = "コピー(表示されている大きさ)(&C)"
        '
        'TextComment
        '
        Me.TextComment.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextComment.Location = New System.Drawing.Point(0, 0)
        Me.TextComment.Name = "TextComment"
        Me.TextComment.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.None
        Me.TextComment.Size = New System.Drawing.Size(280, 150)
        Me.TextComment.Text = ""
        '
        '塗りつぶしの色ToolStripSplitButton2
        '
        Me.塗りつぶしの色ToolStripSplitButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.塗りつぶしの色ToolStripSplitButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.塗りつぶしの色ToolStripSplitButton2.Name = "塗りつぶしの色ToolStripSplitButton2"
        Me.塗りつぶしの色ToolStripSplitButton2.Size = New System.Drawing.Size(32, 22)
        Me.塗りつぶしの色ToolStripSplitButton2.Text = "塗りつぶしの色"
        '
        '線の色ToolStripSplitButton2
        '
        Me.線の色ToolStripSplitButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.線の色ToolStripSplitButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.線の色ToolStripSplitButton2.Name = "線の色ToolStripSplitButton2"
        Me.線の色ToolStripSplitButton2.Size = New System.Drawing.Size(32, 22)
        Me.線の色ToolStripSplitButton2.Text = "線の色"
        '
        'フォントの色ToolStripSplitButton2
        '
        Me.フォントの色ToolStripSplitButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.フォントの色ToolStripSplitButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.フォントの色ToolStripSplitButton2.Name = "フォントの色ToolStripSplitButton2"
        Me.フォントの色ToolStripSplitButton2.Size = New System.Drawing.Size(32, 22)
        Me.フォントの色ToolStripSplitButton2.Text = "フォントの色"
        '
        '撮影日等の挿入削除ToolStripButton1
        '
        Me.撮影日等の挿入削除ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.撮影日等の挿入削除ToolStripButton1.Name = "撮影日等の挿入削除ToolStripButton1"
        Me.撮影日等の挿入削除ToolStripButton1.Text = "撮影日等の挿入/削除"
        '
        'PanelLineWeight
        '
        Me.PanelLineWeight.Controls.Add(Me.LineWeight9)
        Me.PanelLineWeight.Controls.Add(Me.LineWeight8)
        Me.PanelLineWeight.Controls.Add(Me.LineWeight7)
        Me.PanelLineWeight.Controls.Add(Me.LineWeight6)
        Me.PanelLineWeight.Controls.Add(Me.LineWeight5)
        Me.PanelLineWeight.Controls.Add(Me.LineWeight4)
        Me.PanelLineWeight.Controls.Add(Me.LineWeight3)
        Me.PanelLineWeight.Controls.Add(Me.LineWeight2)
        Me.PanelLineWeight.Controls.Add(Me.LineWeight1)
        Me.PanelLineWeight.Controls.Add(Me.LineWeight0)
        Me.PanelLineWeight.Controls.Add(Me.lblName9)
        Me.PanelLineWeight.Controls.Add(Me.lblName8)
        Me.PanelLineWeight.Controls.Add(Me.lblName7)
        Me.PanelLineWeight.Controls.Add(Me.lblName6)
        Me.PanelLineWeight.Controls.Add(Me.lblName5)
        Me.PanelLineWeight.Controls.Add(Me.lblName4)
        Me.PanelLineWeight.Controls.Add(Me.lblName3)
        Me.PanelLineWeight.Controls.Add(Me.lblName2)
        Me.PanelLineWeight.Controls.Add(Me.lblName1)
        Me.PanelLineWeight.Controls.Add(Me.lblName0)
        Me.PanelLineWeight.BackColor = System.Drawing.SystemColors.Control
        Me.PanelLineWeight.Cursor = System.Windows.Forms.Cursors.Default
        Me.PanelLineWeight.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.PanelLineWeight.ForeColor = System.Drawing.SystemColors.WindowText
        Me.PanelLineWeight.Location = New System.Drawing.Point(61, 161)
        Me.PanelLineWeight.Name = "PanelLineWeight"
        Me.PanelLineWeight.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PanelLineWeight.Size = New System.Drawing.Size(129, 209)
        Me.PanelLineWeight.TabIndex = 117
        Me.PanelLineWeight.Visible = False
        '
        'LineWeight9
        '
        Me.LineWeight9.BackColor = System.Drawing.SystemColors.Control
        Me.LineWeight9.Cursor = System.Windows.Forms.Cursors.Default
        Me.LineWeight9.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LineWeight9.ForeColor = System.Drawing.SystemColors.WindowText
        Me.LineWeight9.Location = New System.Drawing.Point(40, 168)
        Me.LineWeight9.Name = "LineWeight9"
        Me.LineWeight9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LineWeight9.Size = New System.Drawing.Size(90, 15)
        Me.LineWeight9.TabIndex = 37
        Me.LineWeight9.TabStop = False
        '
        'LineWeight8
        '
        Me.LineWeight8.BackColor = System.Drawing.SystemColors.Control
        Me.LineWeight8.Cursor = System.Windows.Forms.Cursors.Default
        Me.LineWeight8.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LineWeight8.ForeColor = System.Drawing.SystemColors.WindowText
        Me.LineWeight8.Location = New System.Drawing.Point(32, 64)
        Me.LineWeight8.Name = "LineWeight8"
        Me.LineWeight8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LineWeight8.Size = New System.Drawing.Size(90, 15)
        Me.LineWeight8.TabIndex = 36
        Me.LineWeight8.TabStop = False
        '
        'LineWeight7
        '
        Me.LineWeight7.BackColor = System.Drawing.SystemColors.Control
        Me.LineWeight7.Cursor = System.Windows.Forms.Cursors.Default
        Me.LineWeight7.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LineWeight7.ForeColor = System.Drawing.SystemColors.WindowText
        Me.LineWeight7.Location = New System.Drawing.Point(32, 80)
        Me.LineWeight7.Name = "LineWeight7"
        Me.LineWeight7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LineWeight7.Size = New System.Drawing.Size(90, 15)
        Me.LineWeight7.TabIndex = 35
        Me.LineWeight7.TabStop = False
        '
        'LineWeight6
        '
        Me.LineWeight6.BackColor = System.Drawing.SystemColors.Control
        Me.LineWeight6.Cursor = System.Windows.Forms.Cursors.Default
        Me.LineWeight6.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LineWeight6.ForeColor = System.Drawing.SystemColors.WindowText
        Me.LineWeight6.Location = New System.Drawing.Point(40, 136)
        Me.LineWeight6.Name = "LineWeight6"
        Me.LineWeight6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LineWeight6.Size = New System.Drawing.Size(90, 15)
        Me.LineWeight6.TabIndex = 34
        Me.LineWeight6.TabStop = False
        '
        'LineWeight5
        '
        Me.LineWeight5.BackColor = System.Drawing.SystemColors.Control
        Me.LineWeight5.Cursor = System.Windows.Forms.Cursors.Default
        Me.LineWeight5.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LineWeight5.ForeColor = System.Drawing.SystemColors.WindowText
        Me.LineWeight5.Location = New System.Drawing.Point(16, 104)
        Me.LineWeight5.Name = "LineWeight5"
        Me.LineWeight5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LineWeight5.Size = New System.Drawing.Size(90, 15)
        Me.LineWeight5.TabIndex = 23
        Me.LineWeight5.TabStop = False
        '
        'LineWeight4
        '
        Me.LineWeight4.BackColor = System.Drawing.SystemColors.Control
        Me.LineWeight4.Cursor = System.Windows.Forms.Cursors.Default
        Me.LineWeight4.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LineWeight4.ForeColor = System.Drawing.SystemColors.WindowText
        Me.LineWeight4.Location = New System.Drawing.Point(32, 80)
        Me.LineWeight4.Name = "LineWeight4"
        Me.LineWeight4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LineWeight4.Size = New System.Drawing.Size(90, 15)
        Me.LineWeight4.TabIndex = 22
        Me.LineWeight4.TabStop = False
        '
        'LineWeight3
        '
        Me.LineWeight3.BackColor = System.Drawing.SystemColors.Control
        Me.LineWeight3.Cursor = System.Windows.Forms.Cursors.Default
        Me.LineWeight3.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LineWeight3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.LineWeight3.Location = New System.Drawing.Point(32, 48)
        Me.LineWeight3.Name = "LineWeight3"
        Me.LineWeight3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LineWeight3.Size = New System.Drawing.Size(90, 15)
        Me.LineWeight3.TabIndex = 21
        Me.LineWeight3.TabStop = False
        '
        'LineWeight2
        '
        Me.LineWeight2.BackColor = System.Drawing.SystemColors.Control
        Me.LineWeight2.Cursor = System.Windows.Forms.Cursors.Default
        Me.LineWeight2.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LineWeight2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.LineWeight2.Location = New System.Drawing.Point(32, 40)
        Me.LineWeight2.Name = "LineWeight2"
        Me.LineWeight2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LineWeight2.Size = New System.Drawing.Size(90, 15)
        Me.LineWeight2.TabIndex = 20
        Me.LineWeight2.TabStop = False
        '
        'LineWeight1
        '
        Me.LineWeight1.BackColor = System.Drawing.SystemColors.Control
        Me.LineWeight1.Cursor = System.Windows.Forms.Cursors.Default
        Me.LineWeight1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LineWeight1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.LineWeight1.Location = New System.Drawing.Point(48, 24)
        Me.LineWeight1.Name = "LineWeight1"
        Me.LineWeight1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LineWeight1.Size = New System.Drawing.Size(90, 15)
        Me.LineWeight1.TabIndex = 19
        Me.LineWeight1.TabStop = False
        '
        'LineWeight0
        '
        Me.LineWeight0.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LineWeight0.Cursor = System.Windows.Forms.Cursors.Default
        Me.LineWeight0.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LineWeight0.ForeColor = System.Drawing.SystemColors.WindowText
        Me.LineWeight0.Location = New System.Drawing.Point(32, 8)
        Me.LineWeight0.Name = "LineWeight0"
        Me.LineWeight0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LineWeight0.Size = New System.Drawing.Size(90, 15)
        Me.LineWeight0.TabIndex = 18
        Me.LineWeight0.TabStop = False
        '
        'lblName9
        '
        Me.lblName9.BackColor = System.Drawing.SystemColors.Control
        Me.lblName9.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblName9.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblName9.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblName9.Location = New System.Drawing.Point(0, 184)
        Me.lblName9.Name = "lblName9"
        Me.lblName9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblName9.Size = New System.Drawing.Size(30, 15)
        Me.lblName9.TabIndex = 41
        Me.lblName9.Text = "6.0pt"
        '
        'lblName8
        '
        Me.lblName8.BackColor = System.Drawing.SystemColors.Control
        Me.lblName8.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblName8.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblName8.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblName8.Location = New System.Drawing.Point(0, 168)
        Me.lblName8.Name = "lblName8"
        Me.lblName8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblName8.Size = New System.Drawing.Size(30, 15)
        Me.lblName8.TabIndex = 40
        Me.lblName8.Text = "5.0pt"
        '
        'lblName7
        '
        Me.lblName7.BackColor = System.Drawing.SystemColors.Control
        Me.lblName7.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblName7.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblName7.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblName7.Location = New System.Drawing.Point(0, 152)
        Me.lblName7.Name = "lblName7"
        Me.lblName7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblName7.Size = New System.Drawing.Size(30, 15)
        Me.lblName7.TabIndex = 39
        Me.lblName7.Text = "4.0pt"
        '
        'lblName6
        '
        Me.lblName6.BackColor = System.Drawing.SystemColors.Control
        Me.lblName6.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblName6.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblName6.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblName6.Location = New System.Drawing.Point(0, 128)
        Me.lblName6.Name = "lblName6"
        Me.lblName6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblName6.Size = New System.Drawing.Size(30, 15)
        Me.lblName6.TabIndex = 38
        Me.lblName6.Text = "3.0pt"
        '
        'lblName5
        '
        Me.lblName5.BackColor = System.Drawing.SystemColors.Control
        Me.lblName5.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblName5.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblName5.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblName5.Location = New System.Drawing.Point(0, 104)
        Me.lblName5.Name = "lblName5"
        Me.lblName5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblName5.Size = New System.Drawing.Size(30, 15)
        Me.lblName5.TabIndex = 33
        Me.lblName5.Text = "2.0pt"
        '
        'lblName4
        '
        Me.lblName4.BackColor = System.Drawing.SystemColors.Control
        Me.lblName4.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblName4.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblName4.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblName4.Location = New System.Drawing.Point(0, 80)
        Me.lblName4.Name = "lblName4"
        Me.lblName4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblName4.Size = New System.Drawing.Size(30, 15)
        Me.lblName4.TabIndex = 32
        Me.lblName4.Text = "1.5pt"
        '
        'lblName3
        '
        Me.lblName3.BackColor = System.Drawing.SystemColors.Control
        Me.lblName3.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblName3.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblName3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblName3.Location = New System.Drawing.Point(0, 56)
        Me.lblName3.Name = "lblName3"
        Me.lblName3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblName3.Size = New System.Drawing.Size(30, 15)
        Me.lblName3.TabIndex = 31
        Me.lblName3.Text = "1.00pt"
        '
        'lblName2
        '
        Me.lblName2.BackColor = System.Drawing.SystemColors.Control
        Me.lblName2.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblName2.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblName2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblName2.Location = New System.Drawing.Point(0, 40)
        Me.lblName2.Name = "lblName2"
        Me.lblName2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblName2.Size = New System.Drawing.Size(30, 15)
        Me.lblName2.TabIndex = 30
        Me.lblName2.Text = "0.75pt"
        '
        'lblName1
        '
        Me.lblName1.BackColor = System.Drawing.SystemColors.Control
        Me.lblName1.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblName1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblName1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblName1.Location = New System.Drawing.Point(0, 24)
        Me.lblName1.Name = "lblName1"
        Me.lblName1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblName1.Size = New System.Drawing.Size(30, 15)
        Me.lblName1.TabIndex = 29
        Me.lblName1.Text = "0.50pt"
        '
        'lblName0
        '
        Me.lblName0.BackColor = System.Drawing.SystemColors.Control
        Me.lblName0.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblName0.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblName0.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblName0.Location = New System.Drawing.Point(0, 8)
        Me.lblName0.Name = "lblName0"
        Me.lblName0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblName0.Size = New System.Drawing.Size(30, 15)
        Me.lblName0.TabIndex = 28
        Me.lblName0.Text = "0.25pt"
        '
        'PanelPenStyle
        '
        Me.PanelPenStyle.Controls.Add(Me.PenStyle4)
        Me.PanelPenStyle.Controls.Add(Me.PenStyle3)
        Me.PanelPenStyle.Controls.Add(Me.PenStyle2)
        Me.PanelPenStyle.Controls.Add(Me.PenStyle1)
        Me.PanelPenStyle.Controls.Add(Me.PenStyle0)
        Me.PanelPenStyle.BackColor = System.Drawing.SystemColors.Control
        Me.PanelPenStyle.Cursor = System.Windows.Forms.Cursors.Default
        Me.PanelPenStyle.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.PanelPenStyle.ForeColor = System.Drawing.SystemColors.WindowText
        Me.PanelPenStyle.Location = New System.Drawing.Point(848, 372)
        Me.PanelPenStyle.Name = "PanelPenStyle"
        Me.PanelPenStyle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PanelPenStyle.Size = New System.Drawing.Size(113, 121)
        Me.PanelPenStyle.TabIndex = 116
        Me.PanelPenStyle.Visible = False
        '
        'PenStyle3
        '
        Me.PenStyle3.BackColor = System.Drawing.SystemColors.Control
        Me.PenStyle3.Cursor = System.Windows.Forms.Cursors.Default
        Me.PenStyle3.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.PenStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.PenStyle3.Location = New System.Drawing.Point(0, 88)
        Me.PenStyle3.Name = "PenStyle3"
        Me.PenStyle3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PenStyle3.Size = New System.Drawing.Size(90, 15)
        Me.PenStyle3.TabIndex = 42
        Me.PenStyle3.TabStop = False
        '
        'PenStyle0
        '
        Me.PenStyle0.BackColor = System.Drawing.SystemColors.Control
        Me.PenStyle0.Cursor = System.Windows.Forms.Cursors.Default
        Me.PenStyle0.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.PenStyle0.ForeColor = System.Drawing.SystemColors.WindowText
        Me.PenStyle0.Location = New System.Drawing.Point(24, 8)
        Me.PenStyle0.Name = "PenStyle0"
        Me.PenStyle0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PenStyle0.Size = New System.Drawing.Size(90, 15)
        Me.PenStyle0.TabIndex = 27
        Me.PenStyle0.TabStop = False
        '
        'PenStyle1
        '
        Me.PenStyle1.BackColor = System.Drawing.SystemColors.Control
        Me.PenStyle1.Cursor = System.Windows.Forms.Cursors.Default
        Me.PenStyle1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.PenStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.PenStyle1.Location = New System.Drawing.Point(48, 32)
        Me.PenStyle1.Name = "PenStyle1"
        Me.PenStyle1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PenStyle1.Size = New System.Drawing.Size(90, 15)
        Me.PenStyle1.TabIndex = 26
        Me.PenStyle1.TabStop = False
        '
        'PenStyle2
        '
        Me.PenStyle2.BackColor = System.Drawing.SystemColors.Control
        Me.PenStyle2.Cursor = System.Windows.Forms.Cursors.Default
        Me.PenStyle2.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.PenStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.PenStyle2.Location = New System.Drawing.Point(16, 48)
        Me.PenStyle2.Name = "PenStyle2"
        Me.PenStyle2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PenStyle2.Size = New System.Drawing.Size(90, 15)
        Me.PenStyle2.TabIndex = 25
        Me.PenStyle2.TabStop = False
        '
        'PanelBrush
        '
        Me.PanelBrush.Controls.Add(Me.lblNoBrush)
        Me.PanelBrush.BackColor = System.Drawing.SystemColors.Control
        Me.PanelBrush.Cursor = System.Windows.Forms.Cursors.Default
        Me.PanelBrush.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.PanelBrush.ForeColor = System.Drawing.SystemColors.WindowText
        Me.PanelBrush.Location = New System.Drawing.Point(848, 259)
        Me.PanelBrush.Name = "PanelBrush"
        Me.PanelBrush.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PanelBrush.Size = New System.Drawing.Size(113, 97)
        Me.PanelBrush.TabIndex = 115
        Me.PanelBrush.Visible = False
        '
        'lblNoBrush
        '
        Me.lblNoBrush.BackColor = System.Drawing.SystemColors.Control
        Me.lblNoBrush.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblNoBrush.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblNoBrush.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblNoBrush.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNoBrush.Location = New System.Drawing.Point(8, 16)
        Me.lblNoBrush.Name = "lblNoBrush"
        Me.lblNoBrush.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblNoBrush.Size = New System.Drawing.Size(95, 17)
        Me.lblNoBrush.TabIndex = 16
        Me.lblNoBrush.Text = "塗りつぶしなし"
        Me.lblNoBrush.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'ImageListLineWeight
        '
        Me.ImageListLineWeight.TransparentColor = System.Drawing.Color.Transparent
        ' The art is not in the files: 14 blank placeholder images keep the indexes that the code reads.
        For i As Integer = 0 To 13
            Me.ImageListLineWeight.Images.Add(New System.Drawing.Bitmap(16, 16))
        Next
        '
        'ImageListPenStyle
        '
        Me.ImageListPenStyle.TransparentColor = System.Drawing.Color.Transparent
        ' The art is not in the files: 10 blank placeholder images keep the indexes that the code reads.
        For i As Integer = 0 To 9
            Me.ImageListPenStyle.Images.Add(New System.Drawing.Bitmap(16, 16))
        Next
        '
        'Timer1
        '
        '
        'mnuGroupe0
        '
        Me.mnuGroupe0.Name = "mnuGroupe0"
        Me.mnuGroupe0.Text = "グループ1(&A)"
        '
        'mnuGroupe1
        '
        Me.mnuGroupe1.Name = "mnuGroupe1"
        Me.mnuGroupe1.Text = "グループ2(&B)"
        '
        'mnuGroupe2
        '
        Me.mnuGroupe2.Name = "mnuGroupe2"
        Me.mnuGroupe2.Text = "グループ3(&C)"
        '
        'フリーフォーム閉合線ToolStripButton2
        '
        Me.フリーフォーム閉合線ToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.フリーフォーム閉合線ToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.フリーフォーム閉合線ToolStripButton2.Name = "フリーフォーム閉合線ToolStripButton2"
        Me.フリーフォーム閉合線ToolStripButton2.Size = New System.Drawing.Size(23, 22)
        Me.フリーフォーム閉合線ToolStripButton2.Text = "フリーフォーム(閉合線)"
        '
        'mnuVertex
        '
        Me.mnuVertex.Name = "mnuVertex"
        Me.mnuVertex.Size = New System.Drawing.Size(266, 22)
        Me.mnuVertex.Text = "頂点の編集(&V)"
        '
        'PanelFontColor
        '
        Me.PanelFontColor.BackColor = System.Drawing.SystemColors.Control
        Me.PanelFontColor.Cursor = System.Windows.Forms.Cursors.Default
        Me.PanelFontColor.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.PanelFontColor.ForeColor = System.Drawing.SystemColors.WindowText
        Me.PanelFontColor.Location = New System.Drawing.Point(848, 118)
        Me.PanelFontColor.Name = "PanelFontColor"
        Me.PanelFontColor.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PanelFontColor.Size = New System.Drawing.Size(133, 105)
        Me.PanelFontColor.TabIndex = 114
        Me.PanelFontColor.TabStop = True
        Me.PanelFontColor.Visible = False
        '
        'テキスト編集ToolStripMenuItem
        '
        Me.テキスト編集ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.切り取りToolStripMenuItem24, Me.コピーToolStripMenuItem, Me.貼り付けToolStripMenuItem})
        Me.テキスト編集ToolStripMenuItem.Name = "テキスト編集ToolStripMenuItem"
        Me.テキスト編集ToolStripMenuItem.Text = "テキスト編集(&E)"
        '
        '切り取りToolStripMenuItem24
        '
        Me.切り取りToolStripMenuItem24.Name = "切り取りToolStripMenuItem24"
        Me.切り取りToolStripMenuItem24.Text = "切り取り(&T)"
        '
        'コピーToolStripMenuItem
        '
        Me.コピーToolStripMenuItem.Name = "コピーToolStripMenuItem"
        Me.コピーToolStripMenuItem.Text = "コピー(&C)"
        '
        '貼り付けToolStripMenuItem
        '
        Me.貼り付けToolStripMenuItem.Name = "貼り付けToolStripMenuItem"
        Me.貼り付けToolStripMenuItem.Text = "貼り付け(&P)"
        '
        'PanelProgressBar
        '
        Me.PanelProgressBar.Controls.Add(Me.ProgressBar1)
        Me.PanelProgressBar.BackColor = System.Drawing.SystemColors.Control
        Me.PanelProgressBar.Location = New System.Drawing.Point(465, 309)
        Me.PanelProgressBar.Name = "PanelProgressBar"
        Me.PanelProgressBar.Size = New System.Drawing.Size(106, 24)
        Me.PanelProgressBar.TabIndex = 122
        Me.PanelProgressBar.Visible = False
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(24, 0)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(23, 21)
        Me.ProgressBar1.TabIndex = 104
        '
        'mnuPicArrange
        '
        Me.mnuPicArrange.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuUnDo, Me.mnuReDo, Me.mnuReSet, Me.ToolStripMenuItem25, Me.mnuArrange, Me.mnuHLSCorrect, Me.mnuColorBalance, Me.ToolStripMenuItem26, Me.mnuLevelCorrect, Me.mnuAutoLevelCorrect, Me.mnuAutoContrastCorrect, Me.ToolStripMenuItem27, Me.mnuSharp, Me.mnuBlur, Me.mnuRemoveNoize, Me.ToolStripMenuItem24, Me.モザイク処理ToolStripMenuItem})
        Me.mnuPicArrange.Name = "mnuPicArrange"
        Me.mnuPicArrange.Size = New System.Drawing.Size(81, 20)
        Me.mnuPicArrange.Text = "画質調整(&A)"
        '
        'mnuUnDo
        '
        Me.mnuUnDo.Name = "mnuUnDo"
        Me.mnuUnDo.Size = New System.Drawing.Size(283, 22)
        Me.mnuUnDo.Text = "アンドゥ(１つ前に戻る)(&U)"
        '
        'mnuReDo
        '
        Me.mnuReDo.Name = "mnuReDo"
        Me.mnuReDo.Size = New System.Drawing.Size(283, 22)
        Me.mnuReDo.Text = "リドゥ(&R)"
        '
        'mnuReSet
        '
        Me.mnuReSet.Name = "mnuReSet"
        Me.mnuReSet.Size = New System.Drawing.Size(283, 22)
        Me.mnuReSet.Text = "現在の画像を画質調整前に戻す(リセット)(&S)"
        '
        'ToolStripMenuItem25
        '
        Me.ToolStripMenuItem25.Name = "ToolStripMenuItem25"
        Me.ToolStripMenuItem25.Size = New System.Drawing.Size(280, 6)
        '
        'mnuArrange
        '
        Me.mnuArrange.Name = "mnuArrange"
        Me.mnuArrange.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.G), System.Windows.Forms.Keys)
        Me.mnuArrange.Size = New System.Drawing.Size(283, 22)
        Me.mnuArrange.Text = "明るさ/コントラスト/ガンマ補正(&B)"
        '
        'mnuHLSCorrect
        '
        Me.mnuHLSCorrect.Name = "mnuHLSCorrect"
        Me.mnuHLSCorrect.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.H), System.Windows.Forms.Keys)
        Me.mnuHLSCorrect.Size = New System.Drawing.Size(283, 22)
        Me.mnuHLSCorrect.Text = "色相/彩度/明度補正(&H)"
        '
        'mnuColorBalance
        '
        Me.mnuColorBalance.Name = "mnuColorBalance"
        Me.mnuColorBalance.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.B), System.Windows.Forms.Keys)
        Me.mnuColorBalance.Size = New System.Drawing.Size(283, 22)
        Me.mnuColorBalance.Text = "カラーバランス調整(&C)"
        '
        'ToolStripMenuItem26
        '
        Me.ToolStripMenuItem26.Name = "ToolStripMenuItem26"
        Me.ToolStripMenuItem26.Size = New System.Drawing.Size(280, 6)
        '
        'mnuLevelCorrect
        '
        Me.mnuLevelCorrect.Name = "mnuLevelCorrect"
        Me.mnuLevelCorrect.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.L), System.Windows.Forms.Keys)
        Me.mnuLevelCorrect.Size = New System.Drawing.Size(283, 22)
        Me.mnuLevelCorrect.Text = "レベル補正(ヒストグラム)(&L)"
        '
        'mnuAutoLevelCorrect
        '
        Me.mnuAutoLevelCorrect.Name = "mnuAutoLevelCorrect"
        Me.mnuAutoLevelCorrect.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.mnuAutoLevelCorrect.Size = New System.Drawing.Size(283, 22)
        Me.mnuAutoLevelCorrect.Text = "自動レベル補正(&P)"
        '
        'mnuAutoContrastCorrect
        '
        Me.mnuAutoContrastCorrect.Name = "mnuAutoContrastCorrect"
        Me.mnuAutoContrastCorrect.ShortcutKeys = System.Windows.Forms.Keys.None
        Me.mnuAutoContrastCorrect.Size = New System.Drawing.Size(283, 22)
        Me.mnuAutoContrastCorrect.Text = "自動コントラスト補正(&Q)"
        '
        'ToolStripMenuItem27
        '
        Me.ToolStripMenuItem27.Name = "ToolStripMenuItem27"
        '
        'mnuSharp
        '
        Me.mnuSharp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuUnSharpMask, Me.mnuSharp1, Me.mnuSharp2})
        Me.mnuSharp.Name = "mnuSharp"
        Me.mnuSharp.Size = New System.Drawing.Size(283, 22)
        Me.mnuSharp.Text = "シャープ(&I)"
        '
        'mnuUnSharpMask
        '
        Me.mnuUnSharpMask.Name = "mnuUnSharpMask"
        Me.mnuUnSharpMask.Size = New System.Drawing.Size(168, 22)
        Me.mnuUnSharpMask.Text = "アンシャープマスク(&M)"
        '
        'mnuSharp1
        '
        Me.mnuSharp1.Name = "mnuSharp1"
        Me.mnuSharp1.Size = New System.Drawing.Size(168, 22)
        Me.mnuSharp1.Text = "シャープ(&S)"
        '
        'mnuSharp2
        '
        Me.mnuSharp2.Name = "mnuSharp2"
        Me.mnuSharp2.Size = New System.Drawing.Size(168, 22)
        Me.mnuSharp2.Text = "シャープ(強)(&V)"
        '
        'mnuBlur
        '
        Me.mnuBlur.Name = "mnuBlur"
        Me.mnuBlur.Size = New System.Drawing.Size(283, 22)
        Me.mnuBlur.Text = "ぼかし(&J)"
        '
        'mnuRemoveNoize
        '
        Me.mnuRemoveNoize.Name = "mnuRemoveNoize"
        Me.mnuRemoveNoize.Size = New System.Drawing.Size(283, 22)
        Me.mnuRemoveNoize.Text = "ノイズ除去(&K)"
        '
        'mnuPicWrapUp
        '
        Me.mnuPicWrapUp.Name = "mnuPicWrapUp"
        Me.mnuPicWrapUp.Text = "画像を写真枠一杯に拡大(&W)"
        '
        '画像を写真枠一杯に拡大ToolStripButton1
        '
        Me.画像を写真枠一杯に拡大ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.画像を写真枠一杯に拡大ToolStripButton1.Name = "画像を写真枠一杯に拡大ToolStripButton1"
        Me.画像を写真枠一杯に拡大ToolStripButton1.Text = "画像を写真枠一杯に拡大"
        '
        'ToolStrip4
        '
        Me.ToolStrip4.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.アンドゥToolStripButton4, Me.リドゥToolStripButton4, Me.リセットToolStripButton4, Me.ToolStripSeparator12, Me.明るさコントラストガンマ補正ToolStripButton4, Me.色相彩度明度補正ToolStripButton4, Me.カラーバランス調整ToolStripButton4, Me.ToolStripSeparator13, Me.レベル補正ヒストグラムToolStripButton4, Me.自動レベル補正ToolStripButton4, Me.自動コントラスト補正ToolStripButton4, Me.ToolStripSeparator14, Me.アンシャープマスクToolStripButton4, Me.シャープToolStripButton4, Me.シャープ強ToolStripButton4, Me.ToolStripSeparator15, Me.ぼかしガウスToolStripButton4, Me.ToolStripSeparator16, Me.ノイズ除去ToolStripButton4, Me.モザイク処理ToolStripButton4, Me.ToolStripSeparator38, Me.AutoLevelToolStripButton4})
        Me.ToolStrip4.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStrip4.CanOverflow = True
        Me.ToolStrip4.Name = "ToolStrip4"
        Me.ToolStrip4.Text = "ToolStrip4"
        '
        'アンドゥToolStripButton4
        '
        Me.アンドゥToolStripButton4.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.アンドゥToolStripButton4.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.アンドゥToolStripButton4.Name = "アンドゥToolStripButton4"
        Me.アンドゥToolStripButton4.Size = New System.Drawing.Size(23, 22)
        Me.アンドゥToolStripButton4.Text = "アンドゥ(１つ前に戻る)"
        '
        'リドゥToolStripButton4
        '
        Me.リドゥToolStripButton4.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.リドゥToolStripButton4.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.リドゥToolStripButton4.Name = "リドゥToolStripButton4"
        Me.リドゥToolStripButton4.Size = New System.Drawing.Size(23, 22)
        Me.リドゥToolStripButton4.Text = "リドゥ"
        '
        'リセットToolStripButton4
        '
        Me.リセットToolStripButton4.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.リセットToolStripButton4.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.リセットToolStripButton4.Name = "リセットToolStripButton4"
        Me.リセットToolStripButton4.Size = New System.Drawing.Size(23, 22)
        Me.リセットToolStripButton4.Text = "現在の画像を画質調整前に戻す(リセット)"
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(6, 25)
        '
        '明るさコントラストガンマ補正ToolStripButton4
        '
        Me.明るさコントラストガンマ補正ToolStripButton4.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.明るさコントラストガンマ補正ToolStripButton4.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.明るさコントラストガンマ補正ToolStripButton4.Name = "明るさコントラストガンマ補正ToolStripButton4"
        Me.明るさコントラストガンマ補正ToolStripButton4.Size = New System.Drawing.Size(23, 22)
        Me.明るさコントラストガンマ補正ToolStripButton4.Text = "明るさ/コントラスト/ガンマ補正"
        '
        '色相彩度明度補正ToolStripButton4
        '
        Me.色相彩度明度補正ToolStripButton4.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.色相彩度明度補正ToolStripButton4.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.色相彩度明度補正ToolStripButton4.Name = "色相彩度明度補正ToolStripButton4"
        Me.色相彩度明度補正ToolStripButton4.Size = New System.Drawing.Size(23, 22)
        Me.色相彩度明度補正ToolStripButton4.Text = "色相/彩度/明度補正"
        '
        'カラーバランス調整ToolStripButton4
        '
        Me.カラーバランス調整ToolStripButton4.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.カラーバランス調整ToolStripButton4.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.カラーバランス調整ToolStripButton4.Name = "カラーバランス調整ToolStripButton4"
        Me.カラーバランス調整ToolStripButton4.Size = New System.Drawing.Size(23, 22)
        Me.カラーバランス調整ToolStripButton4.Text = "カラーバランス調整"
        '
        'ToolStripSeparator13
        '
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        Me.ToolStripSeparator13.Size = New System.Drawing.Size(6, 25)
        '
        'レベル補正ヒストグラムToolStripButton4
        '
        Me.レベル補正ヒストグラムToolStripButton4.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.レベル補正ヒストグラムToolStripButton4.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.レベル補正ヒストグラムToolStripButton4.Name = "レベル補正ヒストグラムToolStripButton4"
        Me.レベル補正ヒストグラムToolStripButton4.Size = New System.Drawing.Size(23, 22)
        Me.レベル補正ヒストグラムToolStripButton4.Text = "レベル補正(ヒストグラム)"
        '
        '自動レベル補正ToolStripButton4
        '
        Me.自動レベル補正ToolStripButton4.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.自動レベル補正ToolStripButton4.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.自動レベル補正ToolStripButton4.Name = "自動レベル補正ToolStripButton4"
        Me.自動レベル補正ToolStripButton4.Size = New System.Drawing.Size(23, 22)
        Me.自動レベル補正ToolStripButton4.Text = "自動レベル補正"
        '
        '自動コントラスト補正ToolStripButton4
        '
        Me.自動コントラスト補正ToolStripButton4.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.自動コントラスト補正ToolStripButton4.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.自動コントラスト補正ToolStripButton4.Name = "自動コントラスト補正ToolStripButton4"
        Me.自動コントラスト補正ToolStripButton4.Size = New System.Drawing.Size(23, 22)
        Me.自動コントラスト補正ToolStripButton4.Text = "自動コントラスト補正"
        '
        'ToolStripSeparator14
        '
        Me.ToolStripSeparator14.Name = "ToolStripSeparator14"
        Me.ToolStripSeparator14.Size = New System.Drawing.Size(6, 25)
        '
        'アンシャープマスクToolStripButton4
        '
        Me.アンシャープマスクToolStripButton4.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.アンシャープマスクToolStripButton4.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.アンシャープマスクToolStripButton4.Name = "アンシャープマスクToolStripButton4"
        Me.アンシャープマスクToolStripButton4.Size = New System.Drawing.Size(23, 22)
        Me.アンシャープマスクToolStripButton4.Text = "アンシャープマスク"
        '
        'シャープToolStripButton4
        '
        Me.シャープToolStripButton4.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.シャープToolStripButton4.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.シャープToolStripButton4.Name = "シャープToolStripButton4"
        Me.シャープToolStripButton4.Size = New System.Drawing.Size(23, 22)
        Me.シャープToolStripButton4.Text = "シャープ"
        '
        'シャープ強ToolStripButton4
        '
        Me.シャープ強ToolStripButton4.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.シャープ強ToolStripButton4.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.シャープ強ToolStripButton4.Name = "シャープ強ToolStripButton4"
        Me.シャープ強ToolStripButton4.Size = New System.Drawing.Size(23, 22)
        Me.シャープ強ToolStripButton4.Text = "シャープ(強)"
        '
        'ToolStripSeparator15
        '
        Me.ToolStripSeparator15.Name = "ToolStripSeparator15"
        '
        'ぼかしガウスToolStripButton4
        '
        Me.ぼかしガウスToolStripButton4.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ぼかしガウスToolStripButton4.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ぼかしガウスToolStripButton4.Name = "ぼかしガウスToolStripButton4"
        Me.ぼかしガウスToolStripButton4.Size = New System.Drawing.Size(23, 22)
        Me.ぼかしガウスToolStripButton4.Text = "ぼかし(ガウス)"
        '
        'ToolStripSeparator16
        '
        Me.ToolStripSeparator16.Name = "ToolStripSeparator16"
        Me.ToolStripSeparator16.Size = New System.Drawing.Size(6, 25)
        '
        'ノイズ除去ToolStripButton4
        '
        Me.ノイズ除去ToolStripButton4.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ノイズ除去ToolStripButton4.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ノイズ除去ToolStripButton4.Name = "ノイズ除去ToolStripButton4"
        Me.ノイズ除去ToolStripButton4.Size = New System.Drawing.Size(23, 22)
        Me.ノイズ除去ToolStripButton4.Text = "ノイズ除去"
        '
        'mnuPicWrapUpShortCut
        '
        Me.mnuPicWrapUpShortCut.Name = "mnuPicWrapUpShortCut"
        Me.mnuPicWrapUpShortCut.Text = "画像を写真枠一杯に拡大(&W)"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 25)
        '
        'フリーフォーム連続線ToolStripButton2
        '
        Me.フリーフォーム連続線ToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.フリーフォーム連続線ToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.フリーフォーム連続線ToolStripButton2.Name = "フリーフォーム連続線ToolStripButton2"
        Me.フリーフォーム連続線ToolStripButton2.Size = New System.Drawing.Size(23, 22)
        Me.フリーフォーム連続線ToolStripButton2.Text = "フリーフォーム(連続線)"
        '
        'mnuTrimCopyOrgSize
        '
        Me.mnuTrimCopyOrgSize.Name = "mnuTrimCopyOrgSize"
        Me.mnuTrimCopyOrgSize.Size = New System.Drawing.Size(221, 22)
        Me.mnuTrimCopyOrgSize.Text = "コピー(原寸大)(&B)"
        '
        'ToolStripSeparator17
        '
        Me.ToolStripSeparator17.Name = "ToolStripSeparator17"
        Me.ToolStripSeparator17.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripSeparator18
        '
        Me.ToolStripSeparator18.Name = "ToolStripSeparator18"
        Me.ToolStripSeparator18.Size = New System.Drawing.Size(6, 25)
        '
        'mnuAllObjectSelect
        '
        Me.mnuAllObjectSelect.Name = "mnuAllObjectSelect"
        Me.mnuAllObjectSelect.Size = New System.Drawing.Size(237, 22)
        Me.mnuAllObjectSelect.Text = "オートシェイプをすべて選択(&A)"
        '
        'mnuAllObjectSelect2
        '
        Me.mnuAllObjectSelect2.Name = "mnuAllObjectSelect2"
        Me.mnuAllObjectSelect2.Size = New System.Drawing.Size(237, 22)
        Me.mnuAllObjectSelect2.Text = "オートシェイプをすべて選択(&A)"
        '
        '任意形範囲設定ToolStripButton1
        '
        Me.任意形範囲設定ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.任意形範囲設定ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.任意形範囲設定ToolStripButton1.Name = "任意形範囲設定ToolStripButton1"
        Me.任意形範囲設定ToolStripButton1.Size = New System.Drawing.Size(23, 22)
        Me.任意形範囲設定ToolStripButton1.Text = "範囲設定(任意形)"
        '
        'mnuTrimPolygonPopUp
        '
        Me.mnuTrimPolygonPopUp.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuVertex2, Me.選択範囲枠非表示ToolStripMenuItem, Me.ToolStripMenuItem32, Me.トリミングToolStripMenuItem, Me.選択範囲切り取りToolStripMenuItem1, Me.選択範囲コピーToolStripMenuItem1, Me.範囲内に貼り付けToolStripMenuItem1, Me.選択範囲消去ToolStripMenuItem1, Me.ToolStripMenuItem33, Me.境界線と塗り潰しToolStripMenuItem1})
        Me.mnuTrimPolygonPopUp.Name = "mnuTrimPolygon"
        Me.mnuTrimPolygonPopUp.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.mnuTrimPolygonPopUp.Size = New System.Drawing.Size(191, 192)
        '
        'mnuVertex2
        '
        Me.mnuVertex2.Name = "mnuVertex2"
        Me.mnuVertex2.Size = New System.Drawing.Size(190, 22)
        Me.mnuVertex2.Text = "頂点の編集(&V)"
        '
        'オブジェクトを選択ToolStripButton2
        '
        Me.オブジェクトを選択ToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.オブジェクトを選択ToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.オブジェクトを選択ToolStripButton2.Name = "オブジェクトを選択ToolStripButton2"
        Me.オブジェクトを選択ToolStripButton2.Size = New System.Drawing.Size(23, 22)
        Me.オブジェクトを選択ToolStripButton2.Text = "オブジェクトを選択"
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(6, 25)
        '
        '選択範囲枠非表示ToolStripMenuItem
        '
        Me.選択範囲枠非表示ToolStripMenuItem.Name = "選択範囲枠非表示ToolStripMenuItem"
        Me.選択範囲枠非表示ToolStripMenuItem.Size = New System.Drawing.Size(190, 22)
        Me.選択範囲枠非表示ToolStripMenuItem.Text = "範囲枠取り消し(&D)"
        '
        '投げ縄ToolStripButton1
        '
        Me.投げ縄ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.投げ縄ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.投げ縄ToolStripButton1.Name = "投げ縄ToolStripButton1"
        Me.投げ縄ToolStripButton1.Size = New System.Drawing.Size(23, 22)
        Me.投げ縄ToolStripButton1.Text = "投げ縄ツール"
        '
        'フリーハンドToolStripButton2
        '
        Me.フリーハンドToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.フリーハンドToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.フリーハンドToolStripButton2.Name = "フリーハンドToolStripButton2"
        Me.フリーハンドToolStripButton2.Size = New System.Drawing.Size(23, 22)
        Me.フリーハンドToolStripButton2.Text = "フリーハンド"
        '
        'ToolStripSeparator19
        '
        Me.ToolStripSeparator19.Name = "ToolStripSeparator19"
        Me.ToolStripSeparator19.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripSeparator20
        '
        Me.ToolStripSeparator20.Name = "ToolStripSeparator20"
        '
        'RegWordListToolStripButton1
        '
        Me.RegWordListToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.RegWordListToolStripButton1.Name = "RegWordListToolStripButton1"
        Me.RegWordListToolStripButton1.Text = "登録単語リスト"
        '
        'ToolStripSeparator21
        '
        Me.ToolStripSeparator21.Name = "ToolStripSeparator21"
        Me.ToolStripSeparator21.Size = New System.Drawing.Size(263, 6)
        '
        'mnuGrouping
        '
        Me.mnuGrouping.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAutoShapeGrouping, Me.mnuAutoShapeUnGrouping, Me.mnuAutoShapeReGrouping})
        Me.mnuGrouping.Name = "mnuGrouping"
        Me.mnuGrouping.Size = New System.Drawing.Size(266, 22)
        Me.mnuGrouping.Text = "グループ化(G)"
        '
        'mnuAutoShapeGrouping
        '
        Me.mnuAutoShapeGrouping.Name = "mnuAutoShapeGrouping"
        Me.mnuAutoShapeGrouping.Size = New System.Drawing.Size(148, 22)
        Me.mnuAutoShapeGrouping.Text = "グループ化(G)"
        '
        'mnuAutoShapeUnGrouping
        '
        Me.mnuAutoShapeUnGrouping.Name = "mnuAutoShapeUnGrouping"
        Me.mnuAutoShapeUnGrouping.Size = New System.Drawing.Size(148, 22)
        Me.mnuAutoShapeUnGrouping.Text = "グループ解除(&D)"
        '
        'グループ化ToolStripButton2
        '
        Me.グループ化ToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.グループ化ToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.グループ化ToolStripButton2.Name = "グループ化ToolStripButton2"
        Me.グループ化ToolStripButton2.Size = New System.Drawing.Size(23, 22)
        Me.グループ化ToolStripButton2.Text = "グループ化"
        '
        'グループ解除ToolStripButton2
        '
        Me.グループ解除ToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.グループ解除ToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.グループ解除ToolStripButton2.Name = "グループ解除ToolStripButton2"
        Me.グループ解除ToolStripButton2.Size = New System.Drawing.Size(23, 22)
        Me.グループ解除ToolStripButton2.Text = "グループ解除"
        '
        'ToolStripSeparator22
        '
        Me.ToolStripSeparator22.Name = "ToolStripSeparator22"
        Me.ToolStripSeparator22.Size = New System.Drawing.Size(6, 25)
        '
        '曲線ToolStripButton2
        '
        Me.曲線ToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.曲線ToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.曲線ToolStripButton2.Name = "曲線ToolStripButton2"
        Me.曲線ToolStripButton2.Size = New System.Drawing.Size(23, 22)
        Me.曲線ToolStripButton2.Text = "曲線"
        '
        'ImageListPoleWidth
        '
        Me.ImageListPoleWidth.TransparentColor = System.Drawing.Color.Transparent
        ' The art is not in the files: 14 blank placeholder images keep the indexes that the code reads.
        For i As Integer = 0 To 13
            Me.ImageListPoleWidth.Images.Add(New System.Drawing.Bitmap(16, 16))
        Next
        '
        'PanelPoleWidth
        '
        Me.PanelPoleWidth.Controls.Add(Me.lblPoleWidthName6)
        Me.PanelPoleWidth.Controls.Add(Me.lblPoleWidthName5)
        Me.PanelPoleWidth.Controls.Add(Me.lblPoleWidthName4)
        Me.PanelPoleWidth.Controls.Add(Me.lblPoleWidthName3)
        Me.PanelPoleWidth.Controls.Add(Me.lblPoleWidthName2)
        Me.PanelPoleWidth.Controls.Add(Me.lblPoleWidthName1)
        Me.PanelPoleWidth.Controls.Add(Me.lblPoleWidthName0)
        Me.PanelPoleWidth.Controls.Add(Me.PoleWidth6)
        Me.PanelPoleWidth.Controls.Add(Me.PoleWidth5)
        Me.PanelPoleWidth.Controls.Add(Me.PoleWidth4)
        Me.PanelPoleWidth.Controls.Add(Me.PoleWidth3)
        Me.PanelPoleWidth.Controls.Add(Me.PoleWidth2)
        Me.PanelPoleWidth.Controls.Add(Me.PoleWidth1)
        Me.PanelPoleWidth.Controls.Add(Me.PoleWidth0)
        Me.PanelPoleWidth.BackColor = System.Drawing.SystemColors.Control
        Me.PanelPoleWidth.Cursor = System.Windows.Forms.Cursors.Default
        Me.PanelPoleWidth.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.PanelPoleWidth.ForeColor = System.Drawing.SystemColors.WindowText
        Me.PanelPoleWidth.Location = New System.Drawing.Point(317, 33)
        Me.PanelPoleWidth.Name = "PanelPoleWidth"
        Me.PanelPoleWidth.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PanelPoleWidth.Size = New System.Drawing.Size(113, 166)
        Me.PanelPoleWidth.TabIndex = 107
        Me.PanelPoleWidth.Visible = False
        '
        'lblPoleWidthName2
        '
        Me.lblPoleWidthName2.BackColor = System.Drawing.SystemColors.Control
        Me.lblPoleWidthName2.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPoleWidthName2.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblPoleWidthName2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblPoleWidthName2.Location = New System.Drawing.Point(3, 39)
        Me.lblPoleWidthName2.Name = "lblPoleWidthName2"
        Me.lblPoleWidthName2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPoleWidthName2.Size = New System.Drawing.Size(30, 15)
        Me.lblPoleWidthName2.TabIndex = 52
        Me.lblPoleWidthName2.Text = "1.5mm"
        '
        'lblPoleWidthName4
        '
        Me.lblPoleWidthName4.BackColor = System.Drawing.SystemColors.Control
        Me.lblPoleWidthName4.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPoleWidthName4.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblPoleWidthName4.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblPoleWidthName4.Location = New System.Drawing.Point(2, 87)
        Me.lblPoleWidthName4.Name = "lblPoleWidthName4"
        Me.lblPoleWidthName4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPoleWidthName4.Size = New System.Drawing.Size(30, 15)
        Me.lblPoleWidthName4.TabIndex = 51
        Me.lblPoleWidthName4.Text = "2.5mm"
        '
        'PoleWidth6
        '
        Me.PoleWidth6.BackColor = System.Drawing.SystemColors.Control
        Me.PoleWidth6.Cursor = System.Windows.Forms.Cursors.Default
        Me.PoleWidth6.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.PoleWidth6.ForeColor = System.Drawing.SystemColors.WindowText
        Me.PoleWidth6.Location = New System.Drawing.Point(20, 135)
        Me.PoleWidth6.Name = "PoleWidth6"
        Me.PoleWidth6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PoleWidth6.Size = New System.Drawing.Size(90, 15)
        Me.PoleWidth6.TabIndex = 50
        Me.PoleWidth6.TabStop = False
        '
        'PoleWidth5
        '
        Me.PoleWidth5.BackColor = System.Drawing.SystemColors.Control
        Me.PoleWidth5.Cursor = System.Windows.Forms.Cursors.Default
        Me.PoleWidth5.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.PoleWidth5.ForeColor = System.Drawing.SystemColors.WindowText
        Me.PoleWidth5.Location = New System.Drawing.Point(24, 114)
        Me.PoleWidth5.Name = "PoleWidth5"
        Me.PoleWidth5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PoleWidth5.Size = New System.Drawing.Size(90, 15)
        Me.PoleWidth5.TabIndex = 49
        Me.PoleWidth5.TabStop = False
        '
        'lblPoleWidthName6
        '
        Me.lblPoleWidthName6.BackColor = System.Drawing.SystemColors.Control
        Me.lblPoleWidthName6.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPoleWidthName6.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblPoleWidthName6.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblPoleWidthName6.Location = New System.Drawing.Point(-2, 135)
        Me.lblPoleWidthName6.Name = "lblPoleWidthName6"
        Me.lblPoleWidthName6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPoleWidthName6.Size = New System.Drawing.Size(30, 15)
        Me.lblPoleWidthName6.TabIndex = 48
        Me.lblPoleWidthName6.Text = "5.0mm"
        '
        'lblPoleWidthName5
        '
        Me.lblPoleWidthName5.BackColor = System.Drawing.SystemColors.Control
        Me.lblPoleWidthName5.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPoleWidthName5.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblPoleWidthName5.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblPoleWidthName5.Location = New System.Drawing.Point(-1, 106)
        Me.lblPoleWidthName5.Name = "lblPoleWidthName5"
        Me.lblPoleWidthName5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPoleWidthName5.Size = New System.Drawing.Size(30, 15)
        Me.lblPoleWidthName5.TabIndex = 47
        Me.lblPoleWidthName5.Text = "3.0mm"
        '
        'lblPoleWidthName3
        '
        Me.lblPoleWidthName3.BackColor = System.Drawing.SystemColors.Control
        Me.lblPoleWidthName3.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPoleWidthName3.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblPoleWidthName3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblPoleWidthName3.Location = New System.Drawing.Point(2, 66)
        Me.lblPoleWidthName3.Name = "lblPoleWidthName3"
        Me.lblPoleWidthName3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPoleWidthName3.Size = New System.Drawing.Size(30, 15)
        Me.lblPoleWidthName3.TabIndex = 46
        Me.lblPoleWidthName3.Text = "2.0mm"
        '
        'lblPoleWidthName1
        '
        Me.lblPoleWidthName1.BackColor = System.Drawing.SystemColors.Control
        Me.lblPoleWidthName1.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPoleWidthName1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblPoleWidthName1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblPoleWidthName1.Location = New System.Drawing.Point(2, 24)
        Me.lblPoleWidthName1.Name = "lblPoleWidthName1"
        Me.lblPoleWidthName1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPoleWidthName1.Size = New System.Drawing.Size(30, 15)
        Me.lblPoleWidthName1.TabIndex = 45
        Me.lblPoleWidthName1.Text = "1.0mm"
        '
        'lblPoleWidthName0
        '
        Me.lblPoleWidthName0.BackColor = System.Drawing.SystemColors.Control
        Me.lblPoleWidthName0.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPoleWidthName0.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblPoleWidthName0.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblPoleWidthName0.Location = New System.Drawing.Point(2, 8)
        Me.lblPoleWidthName0.Name = "lblPoleWidthName0"
        Me.lblPoleWidthName0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPoleWidthName0.Size = New System.Drawing.Size(30, 15)
        Me.lblPoleWidthName0.TabIndex = 44
        Me.lblPoleWidthName0.Text = "0.5mm"
        '
        'PoleWidth4
        '
        Me.PoleWidth4.BackColor = System.Drawing.SystemColors.Control
        Me.PoleWidth4.Cursor = System.Windows.Forms.Cursors.Default
        Me.PoleWidth4.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.PoleWidth4.ForeColor = System.Drawing.SystemColors.WindowText
        Me.PoleWidth4.Location = New System.Drawing.Point(35, 93)
        Me.PoleWidth4.Name = "PoleWidth4"
        Me.PoleWidth4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PoleWidth4.Size = New System.Drawing.Size(90, 15)
        Me.PoleWidth4.TabIndex = 43
        Me.PoleWidth4.TabStop = False
        '
        'PoleWidth0
        '
        Me.PoleWidth0.BackColor = System.Drawing.SystemColors.Control
        Me.PoleWidth0.Cursor = System.Windows.Forms.Cursors.Default
        Me.PoleWidth0.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.PoleWidth0.ForeColor = System.Drawing.SystemColors.WindowText
        Me.PoleWidth0.Location = New System.Drawing.Point(23, 69)
        Me.PoleWidth0.Name = "PoleWidth0"
        Me.PoleWidth0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PoleWidth0.Size = New System.Drawing.Size(90, 15)
        Me.PoleWidth0.TabIndex = 42
        Me.PoleWidth0.TabStop = False
        '
        'PoleWidth1
        '
        Me.PoleWidth1.BackColor = System.Drawing.SystemColors.Control
        Me.PoleWidth1.Cursor = System.Windows.Forms.Cursors.Default
        Me.PoleWidth1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.PoleWidth1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.PoleWidth1.Location = New System.Drawing.Point(24, 8)
        Me.PoleWidth1.Name = "PoleWidth1"
        Me.PoleWidth1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PoleWidth1.Size = New System.Drawing.Size(90, 15)
        Me.PoleWidth1.TabIndex = 27
        Me.PoleWidth1.TabStop = False
        '
        'PoleWidth2
        '
        Me.PoleWidth2.BackColor = System.Drawing.SystemColors.Control
        Me.PoleWidth2.Cursor = System.Windows.Forms.Cursors.Default
        Me.PoleWidth2.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.PoleWidth2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.PoleWidth2.Location = New System.Drawing.Point(48, 32)
        Me.PoleWidth2.Name = "PoleWidth2"
        Me.PoleWidth2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PoleWidth2.Size = New System.Drawing.Size(90, 15)
        Me.PoleWidth2.TabIndex = 26
        Me.PoleWidth2.TabStop = False
        '
        'PoleWidth3
        '
        Me.PoleWidth3.BackColor = System.Drawing.SystemColors.Control
        Me.PoleWidth3.Cursor = System.Windows.Forms.Cursors.Default
        Me.PoleWidth3.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.PoleWidth3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.PoleWidth3.Location = New System.Drawing.Point(28, 48)
        Me.PoleWidth3.Name = "PoleWidth3"
        Me.PoleWidth3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PoleWidth3.Size = New System.Drawing.Size(90, 15)
        Me.PoleWidth3.TabIndex = 25
        Me.PoleWidth3.TabStop = False
        '
        'ToolStrip5
        '
        Me.ToolStrip5.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.補助線水平ToolStripButton5, Me.補助線垂直ToolStripButton5, Me.補助線の表示非表示ToolStripButton5, Me.補助線全消去ToolStripButton5, Me.補助線の設定ToolStripButton5, Me.ToolStripSeparator24, Me.測量ポールToolStripButton5, Me.赤白帯距離スケールToolStripButton5, Me.支柱の幅ToolStripButton5, Me.ToolStripSeparator25, Me.寸法作図ToolStripButton5, Me.引き出し線ToolStripButton5, Me.文字入力ToolStripButton5, Me.ToolStripSeparator27})
        Me.ToolStrip5.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStrip5.CanOverflow = True
        Me.ToolStrip5.Location = New System.Drawing.Point(0, 74)
        Me.ToolStrip5.Name = "ToolStrip5"
        Me.ToolStrip5.Size = New System.Drawing.Size(1037, 25)
        Me.ToolStrip5.TabIndex = 107
        Me.ToolStrip5.Text = "ToolStrip3"
        '
        '寸法作図ToolStripButton5
        '
        Me.寸法作図ToolStripButton5.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.寸法作図ToolStripButton5.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.寸法作図ToolStripButton5.Name = "寸法作図ToolStripButton5"
        Me.寸法作図ToolStripButton5.Size = New System.Drawing.Size(23, 22)
        Me.寸法作図ToolStripButton5.Text = "寸法作図"
        '
        '測量ポールToolStripButton5
        '
        Me.測量ポールToolStripButton5.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.測量ポールToolStripButton5.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.測量ポールToolStripButton5.Name = "測量ポールToolStripButton5"
        Me.測量ポールToolStripButton5.Size = New System.Drawing.Size(23, 22)
        Me.測量ポールToolStripButton5.Text = "測量ポール"
        '
        '支柱の幅ToolStripButton5
        '
        Me.支柱の幅ToolStripButton5.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.支柱の幅ToolStripButton5.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.支柱の幅ToolStripButton5.Name = "支柱の幅ToolStripButton5"
        Me.支柱の幅ToolStripButton5.Size = New System.Drawing.Size(23, 22)
        Me.支柱の幅ToolStripButton5.Text = "赤白帯(ポール)幅設定"
        '
        'TextTitle
        '
        Me.TextTitle.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextTitle.Location = New System.Drawing.Point(0, 28)
        Me.TextTitle.Name = "TextTitle"
        Me.TextTitle.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.None
        Me.TextTitle.Size = New System.Drawing.Size(280, 30)
        Me.TextTitle.Text = ""
        '
        'mnuAutoShapeReGrouping
        '
        Me.mnuAutoShapeReGrouping.Name = "mnuAutoShapeReGrouping"
        Me.mnuAutoShapeReGrouping.Size = New System.Drawing.Size(148, 22)
        Me.mnuAutoShapeReGrouping.Text = "再グループ化(&R)"
        '
        '引き出し線ToolStripButton5
        '
        Me.引き出し線ToolStripButton5.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.引き出し線ToolStripButton5.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.引き出し線ToolStripButton5.Name = "引き出し線ToolStripButton5"
        Me.引き出し線ToolStripButton5.Size = New System.Drawing.Size(23, 22)
        Me.引き出し線ToolStripButton5.Text = "引き出し線"
        '
        '赤白帯距離スケールToolStripButton5
        '
        Me.赤白帯距離スケールToolStripButton5.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.赤白帯距離スケールToolStripButton5.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.赤白帯距離スケールToolStripButton5.Name = "赤白帯距離スケールToolStripButton5"
        Me.赤白帯距離スケールToolStripButton5.Size = New System.Drawing.Size(23, 22)
        Me.赤白帯距離スケールToolStripButton5.Text = "赤白帯(距離スケール)"
        '
        'ToolStripStatusLabel6
        '
        Me.ToolStripStatusLabel6.AutoSize = False
        Me.ToolStripStatusLabel6.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.ToolStripStatusLabel6.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.ToolStripStatusLabel6.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripStatusLabel6.Name = "ToolStripStatusLabel6"
        Me.ToolStripStatusLabel6.Size = New System.Drawing.Size(240, 17)
        Me.ToolStripStatusLabel6.Spring = True
        Me.ToolStripStatusLabel6.Text = "「Ctrl」+「ホイール」：拡大・縮小"
        Me.ToolStripStatusLabel6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'mnuMeasureSupport
        '
        Me.mnuMeasureSupport.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuMakeMeasure, Me.mnuMakePole, Me.mnuMakePoleLink, Me.mnuMakeLead, Me.mnuRotatedString, Me.ToolStripSeparator35, Me.mnuWhatsMeasure})
        Me.mnuMeasureSupport.Name = "mnuMeasureSupport"
        Me.mnuMeasureSupport.Text = "災害写真作成支援(&D)"
        '
        'mnuMakeMeasure
        '
        Me.mnuMakeMeasure.Name = "mnuMakeMeasure"
        Me.mnuMakeMeasure.Text = "寸法作図(&M)"
        '
        'mnuMakePole
        '
        Me.mnuMakePole.Name = "mnuMakePole"
        Me.mnuMakePole.Text = "測量ポール(&P)"
        '
        'mnuMakePoleLink
        '
        Me.mnuMakePoleLink.Name = "mnuMakePoleLink"
        Me.mnuMakePoleLink.Text = "赤白帯(距離スケール)(&L)"
        '
        'mnuMakeLead
        '
        Me.mnuMakeLead.Name = "mnuMakeLead"
        Me.mnuMakeLead.Text = "引き出し線(&H)"
        '
        'mnuWhatsMeasure
        '
        Me.mnuWhatsMeasure.Name = "mnuWhatsMeasure"
        Me.mnuWhatsMeasure.Text = "災害写真作成支援機能とは(&W)"
        '
        'mnuMeasureCopy
        '
        Me.mnuMeasureCopy.Name = "mnuMeasureCopy"
        Me.mnuMeasureCopy.Size = New System.Drawing.Size(266, 22)
        Me.mnuMeasureCopy.Text = "寸法オブジェクトをクリップボードにコピー(&B)"
        '
        '文字入力ToolStripButton5
        '
        Me.文字入力ToolStripButton5.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.文字入力ToolStripButton5.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.文字入力ToolStripButton5.Name = "文字入力ToolStripButton5"
        Me.文字入力ToolStripButton5.Size = New System.Drawing.Size(23, 22)
        Me.文字入力ToolStripButton5.Text = "文字入力(傾斜文字対応)"
        '
        '補助線水平ToolStripButton5
        '
        Me.補助線水平ToolStripButton5.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.補助線水平ToolStripButton5.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.補助線水平ToolStripButton5.Name = "補助線水平ToolStripButton5"
        Me.補助線水平ToolStripButton5.Size = New System.Drawing.Size(23, 22)
        Me.補助線水平ToolStripButton5.Text = "補助線(水平)"
        '
        '補助線垂直ToolStripButton5
        '
        Me.補助線垂直ToolStripButton5.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.補助線垂直ToolStripButton5.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.補助線垂直ToolStripButton5.Name = "補助線垂直ToolStripButton5"
        Me.補助線垂直ToolStripButton5.Size = New System.Drawing.Size(23, 22)
        Me.補助線垂直ToolStripButton5.Text = "補助線(垂直)"
        '
        '補助線全消去ToolStripButton5
        '
        Me.補助線全消去ToolStripButton5.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.補助線全消去ToolStripButton5.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.補助線全消去ToolStripButton5.Name = "補助線全消去ToolStripButton5"
        Me.補助線全消去ToolStripButton5.Size = New System.Drawing.Size(23, 22)
        Me.補助線全消去ToolStripButton5.Text = "補助線全消去"
        '
        '補助線の設定ToolStripButton5
        '
        Me.補助線の設定ToolStripButton5.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.補助線の設定ToolStripButton5.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.補助線の設定ToolStripButton5.Name = "補助線の設定ToolStripButton5"
        Me.補助線の設定ToolStripButton5.Size = New System.Drawing.Size(23, 22)
        Me.補助線の設定ToolStripButton5.Text = "補助線の設定"
        '
        'ToolStripSeparator24
        '
        Me.ToolStripSeparator24.Name = "ToolStripSeparator24"
        Me.ToolStripSeparator24.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripSeparator25
        '
        Me.ToolStripSeparator25.Name = "ToolStripSeparator25"
        Me.ToolStripSeparator25.Size = New System.Drawing.Size(6, 25)
        '
        'mnuAddLine
        '
        Me.mnuAddLine.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem28, Me.ToolStripSeparator26, Me.mnuDeleteAddLine, Me.mnuAddLineSetting})
        Me.mnuAddLine.Name = "mnuAddLine"
        Me.mnuAddLine.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.mnuAddLine.Size = New System.Drawing.Size(156, 76)
        '
        'mnuDeleteAddLine
        '
        Me.mnuDeleteAddLine.Name = "mnuDeleteAddLine"
        Me.mnuDeleteAddLine.Size = New System.Drawing.Size(155, 22)
        Me.mnuDeleteAddLine.Text = "削除(&D)"
        '
        'mnuAddLineSetting
        '
        Me.mnuAddLineSetting.Name = "mnuAddLineSetting"
        Me.mnuAddLineSetting.Size = New System.Drawing.Size(155, 22)
        Me.mnuAddLineSetting.Text = "補助線の設定(&S)"
        '
        'ToolStripMenuItem28
        '
        Me.ToolStripMenuItem28.Name = "ToolStripMenuItem28"
        Me.ToolStripMenuItem28.Size = New System.Drawing.Size(155, 22)
        Me.ToolStripMenuItem28.Text = "<補助線>"
        '
        'ToolStripSeparator26
        '
        Me.ToolStripSeparator26.Name = "ToolStripSeparator26"
        Me.ToolStripSeparator26.Size = New System.Drawing.Size(152, 6)
        '
        'ToolStripSeparator27
        '
        Me.ToolStripSeparator27.Name = "ToolStripSeparator27"
        Me.ToolStripSeparator27.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripSeparator28
        '
        Me.ToolStripSeparator28.Name = "ToolStripSeparator28"
        Me.ToolStripSeparator28.Size = New System.Drawing.Size(6, 25)
        '
        '画像サイズ縮小ToolStripButton1
        '
        Me.画像サイズ縮小ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.画像サイズ縮小ToolStripButton1.Name = "画像サイズ縮小ToolStripButton1"
        Me.画像サイズ縮小ToolStripButton1.Text = "画像サイズ縮小"
        '
        '画像サイズ拡大ToolStripButton1
        '
        Me.画像サイズ拡大ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.画像サイズ拡大ToolStripButton1.Name = "画像サイズ拡大ToolStripButton1"
        Me.画像サイズ拡大ToolStripButton1.Text = "画像サイズ拡大"
        '
        '画像のトリミングToolStripButton1
        '
        Me.画像のトリミングToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.画像のトリミングToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.画像のトリミングToolStripButton1.Name = "画像のトリミングToolStripButton1"
        Me.画像のトリミングToolStripButton1.Size = New System.Drawing.Size(23, 22)
        Me.画像のトリミングToolStripButton1.Text = "画像のトリミング"
        '
        'btnPicSizeChange
        '
        Me.btnPicSizeChange.Location = New System.Drawing.Point(640, 4)
        Me.btnPicSizeChange.Name = "btnPicSizeChange"
        Me.btnPicSizeChange.Size = New System.Drawing.Size(30, 22)
        Me.btnPicSizeChange.Text = "⇔"
        Me.btnPicSizeChange.UseVisualStyleBackColor = True
        '
        '補助線の表示非表示ToolStripButton5
        '
        Me.補助線の表示非表示ToolStripButton5.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.補助線の表示非表示ToolStripButton5.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.補助線の表示非表示ToolStripButton5.Name = "補助線の表示非表示ToolStripButton5"
        Me.補助線の表示非表示ToolStripButton5.Size = New System.Drawing.Size(23, 22)
        Me.補助線の表示非表示ToolStripButton5.Text = "補助線の表示"
        '
        'mnuSmaller
        '
        Me.mnuSmaller.Name = "mnuSmaller"
        Me.mnuSmaller.Text = "画像サイズ縮小(&S)"
        '
        'mnuBigger
        '
        Me.mnuBigger.Name = "mnuBigger"
        Me.mnuBigger.Text = "画像サイズ拡大(&E)"
        '
        'ToolStripSeparator29
        '
        Me.ToolStripSeparator29.Name = "ToolStripSeparator29"
        Me.ToolStripSeparator29.Size = New System.Drawing.Size(234, 6)
        '
        'mnuEdgeTrim
        '
        Me.mnuEdgeTrim.Name = "mnuEdgeTrim"
        Me.mnuEdgeTrim.Size = New System.Drawing.Size(237, 22)
        Me.mnuEdgeTrim.Text = "画像トリミング(&T)"
        '
        'mnuRotatedString
        '
        Me.mnuRotatedString.Name = "mnuRotatedString"
        Me.mnuRotatedString.Text = "文字入力(傾斜文字対応)(&T)"
        '
        'mnuMeasureRegrouping
        '
        Me.mnuMeasureRegrouping.Name = "mnuMeasureRegrouping"
        Me.mnuMeasureRegrouping.Size = New System.Drawing.Size(266, 22)
        Me.mnuMeasureRegrouping.Text = "寸法再編集(&U)"
        '
        'ToolStripSeparator23
        '
        Me.ToolStripSeparator23.Name = "ToolStripSeparator23"
        '
        '電子黒板ToolStripButton1
        '
        Me.電子黒板ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.電子黒板ToolStripButton1.Name = "電子黒板ToolStripButton1"
        Me.電子黒板ToolStripButton1.Text = "電子黒板"
        '
        'YokoText
        '
        Me.YokoText.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.YokoText.Location = New System.Drawing.Point(350, 208)
        Me.YokoText.Multiline = True
        Me.YokoText.Name = "YokoText"
        Me.YokoText.Size = New System.Drawing.Size(89, 49)
        Me.YokoText.TabIndex = 84
        Me.YokoText.TabStop = False
        Me.YokoText.Visible = False
        '
        'mnuBKBoard
        '
        Me.mnuBKBoard.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.電子黒板ToolStripMenuItem, Me.ToolStripSeparator30, Me.mnuBKBoardSetting, Me.ToolStripSeparator31, Me.mnuBKBoardCut, Me.mnuBKBoardCopy, Me.mnuBKBoadClipBoardCopy, Me.mnuBKBoardDelete, Me.ToolStripSeparator23, Me.mnuBKBoardZorder})
        Me.mnuBKBoard.Name = "mnuBKBoard"
        '
        '電子黒板ToolStripMenuItem
        '
        Me.電子黒板ToolStripMenuItem.Enabled = False
        Me.電子黒板ToolStripMenuItem.Name = "電子黒板ToolStripMenuItem"
        Me.電子黒板ToolStripMenuItem.Text = "<電子黒板>"
        '
        'ToolStripSeparator30
        '
        Me.ToolStripSeparator30.Name = "ToolStripSeparator30"
        '
        'mnuBKBoardSetting
        '
        Me.mnuBKBoardSetting.Name = "mnuBKBoardSetting"
        Me.mnuBKBoardSetting.Text = "電子黒板の設定(&S)"
        '
        'mnuBKBoardCut
        '
        Me.mnuBKBoardCut.Name = "mnuBKBoardCut"
        Me.mnuBKBoardCut.Text = "切り取り(&T)"
        '
        'mnuBKBoardCopy
        '
        Me.mnuBKBoardCopy.Name = "mnuBKBoardCopy"
        Me.mnuBKBoardCopy.Text = "コピー(&C)"
        '
        'mnuBKBoardDelete
        '
        Me.mnuBKBoardDelete.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuDeleteThisBKBoard, Me.mnuDeleteAllBKBoard, Me.電子黒板ToolStripMenuItem31})
        Me.mnuBKBoardDelete.Name = "mnuBKBoardDelete"
        Me.mnuBKBoardDelete.Text = "削除(&D)"
        '
        'ToolStripMenuItem30
        '
        Me.ToolStripMenuItem30.Name = "ToolStripMenuItem30"
        '
        'mnuBKBoardZorder
        '
        Me.mnuBKBoardZorder.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.最前面へ移動ToolStripMenuItem, Me.最背面へ移動ToolStripMenuItem, Me.前面へ移動ToolStripMenuItem, Me.背面へ移動BToolStripMenuItem})
        Me.mnuBKBoardZorder.Name = "mnuBKBoardZorder"
        Me.mnuBKBoardZorder.Text = "順序(&O)"
        '
        '最前面へ移動ToolStripMenuItem
        '
        Me.最前面へ移動ToolStripMenuItem.Name = "最前面へ移動ToolStripMenuItem"
        Me.最前面へ移動ToolStripMenuItem.Text = "最前面へ移動(&T)"
        '
        '最背面へ移動ToolStripMenuItem
        '
        Me.最背面へ移動ToolStripMenuItem.Name = "最背面へ移動ToolStripMenuItem"
        Me.最背面へ移動ToolStripMenuItem.Text = "最背面へ移動(&K)"
        '
        '前面へ移動ToolStripMenuItem
        '
        Me.前面へ移動ToolStripMenuItem.Name = "前面へ移動ToolStripMenuItem"
        Me.前面へ移動ToolStripMenuItem.Text = "前面へ移動(&F)"
        '
        '背面へ移動BToolStripMenuItem
        '
        Me.背面へ移動BToolStripMenuItem.Name = "背面へ移動BToolStripMenuItem"
        Me.背面へ移動BToolStripMenuItem.Text = "背面へ移動(&B)"
        '
        'mnuOthers
        '
        Me.mnuOthers.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.撮影日等の挿入ToolStripMenuItem, Me.電子黒板EToolStripMenuItem, Me.単語登録リストWToolStripMenuItem})
        Me.mnuOthers.Name = "mnuOthers"
        Me.mnuOthers.Text = "その他(&T)"
        '
        '撮影日等の挿入ToolStripMenuItem
        '
        Me.撮影日等の挿入ToolStripMenuItem.Name = "撮影日等の挿入ToolStripMenuItem"
        Me.撮影日等の挿入ToolStripMenuItem.Text = "撮影日等の挿入/削除(&D)"
        '
        '電子黒板EToolStripMenuItem
        '
        Me.電子黒板EToolStripMenuItem.Name = "電子黒板EToolStripMenuItem"
        Me.電子黒板EToolStripMenuItem.Text = "電子黒板(&E)"
        '
        '単語登録リストWToolStripMenuItem
        '
        Me.単語登録リストWToolStripMenuItem.Name = "単語登録リストWToolStripMenuItem"
        Me.単語登録リストWToolStripMenuItem.Text = "登録単語リスト(&W)"
        '
        '電子黒板ToolStripMenuItem31
        '
        Me.電子黒板ToolStripMenuItem31.Name = "電子黒板ToolStripMenuItem31"
        Me.電子黒板ToolStripMenuItem31.Text = "電子黒板のみ削除(&K)"
        '
        'ToolStripMenuItem29
        '
        Me.ToolStripMenuItem29.Name = "ToolStripMenuItem29"
        Me.ToolStripMenuItem29.Visible = False
        '
        'mnuBKBoadClipBoardCopy
        '
        Me.mnuBKBoadClipBoardCopy.Name = "mnuBKBoadClipBoardCopy"
        Me.mnuBKBoadClipBoardCopy.Text = "クリップボードにコピー(&B)"
        '
        'PenStyle4
        '
        Me.PenStyle4.BackColor = System.Drawing.SystemColors.Control
        Me.PenStyle4.Cursor = System.Windows.Forms.Cursors.Default
        Me.PenStyle4.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.PenStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        Me.PenStyle4.Location = New System.Drawing.Point(11, 70)
        Me.PenStyle4.Name = "PenStyle4"
        Me.PenStyle4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PenStyle4.Size = New System.Drawing.Size(90, 15)
        Me.PenStyle4.TabIndex = 44
        Me.PenStyle4.TabStop = False
        '
        'btnAddGPSData
        '
        Me.btnAddGPSData.Location = New System.Drawing.Point(225, 4)
        Me.btnAddGPSData.Name = "btnAddGPSData"
        Me.btnAddGPSData.Size = New System.Drawing.Size(75, 24)
        Me.btnAddGPSData.Text = "GPS情報"
        Me.btnAddGPSData.UseVisualStyleBackColor = True
        '
        'ToolStripSeparator31
        '
        Me.ToolStripSeparator31.Name = "ToolStripSeparator31"
        '
        'モザイク処理ToolStripButton4
        '
        Me.モザイク処理ToolStripButton4.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.モザイク処理ToolStripButton4.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.モザイク処理ToolStripButton4.Name = "モザイク処理ToolStripButton4"
        Me.モザイク処理ToolStripButton4.Size = New System.Drawing.Size(23, 22)
        Me.モザイク処理ToolStripButton4.Text = "モザイク処理"
        '
        'ToolStripMenuItem24
        '
        Me.ToolStripMenuItem24.Name = "ToolStripMenuItem24"
        '
        'モザイク処理ToolStripMenuItem
        '
        Me.モザイク処理ToolStripMenuItem.Name = "モザイク処理ToolStripMenuItem"
        Me.モザイク処理ToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.M), System.Windows.Forms.Keys)
        Me.モザイク処理ToolStripMenuItem.Size = New System.Drawing.Size(283, 22)
        Me.モザイク処理ToolStripMenuItem.Text = "モザイク処理(&M)"
        '
        'ToolStripMenuItem31
        '
        Me.ToolStripMenuItem31.Name = "ToolStripMenuItem31"
        '
        'ToolStripSeparator32
        '
        Me.ToolStripSeparator32.Name = "ToolStripSeparator32"
        '
        'mnuSlideShow
        '
        Me.mnuSlideShow.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSlideShowForward, Me.mnuSlideShowBackward, Me.mnuSlideShowHalt, Me.mnuSlideShowSetting})
        Me.mnuSlideShow.Name = "mnuSlideShow"
        Me.mnuSlideShow.Text = "スライドショー(&S)"
        '
        'mnuSlideShowForward
        '
        Me.mnuSlideShowForward.Name = "mnuSlideShowForward"
        Me.mnuSlideShowForward.Text = "前方"
        '
        'mnuSlideShowBackward
        '
        Me.mnuSlideShowBackward.Name = "mnuSlideShowBackward"
        Me.mnuSlideShowBackward.Text = "後方"
        '
        'mnuSlideShowHalt
        '
        Me.mnuSlideShowHalt.Name = "mnuSlideShowHalt"
        Me.mnuSlideShowHalt.Text = "停止"
        '
        'mnuSlideShowSetting
        '
        Me.mnuSlideShowSetting.Name = "mnuSlideShowSetting"
        Me.mnuSlideShowSetting.Text = "設定"
        '
        'ToolStripSeparator33
        '
        Me.ToolStripSeparator33.Name = "ToolStripSeparator33"
        '
        'スライドショー前方ToolStripButton1
        '
        Me.スライドショー前方ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.スライドショー前方ToolStripButton1.Name = "スライドショー前方ToolStripButton1"
        Me.スライドショー前方ToolStripButton1.Text = "スライドショー(前方)"
        '
        'スライドショー後方ToolStripButton1
        '
        Me.スライドショー後方ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.スライドショー後方ToolStripButton1.Name = "スライドショー後方ToolStripButton1"
        Me.スライドショー後方ToolStripButton1.Text = "スライドショー(後方)"
        '
        'スライドショー停止ToolStripButton1
        '
        Me.スライドショー停止ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.スライドショー停止ToolStripButton1.Name = "スライドショー停止ToolStripButton1"
        Me.スライドショー停止ToolStripButton1.Text = "スライドショー停止"
        '
        'スライドショー設定ToolStripButton1
        '
        Me.スライドショー設定ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.スライドショー設定ToolStripButton1.Name = "スライドショー設定ToolStripButton1"
        Me.スライドショー設定ToolStripButton1.Text = "スライドショー設定"
        '
        'SlideShowTimer
        '
        Me.SlideShowTimer.Interval = 3000
        '
        'mnuDeleteThisBKBoard
        '
        Me.mnuDeleteThisBKBoard.Name = "mnuDeleteThisBKBoard"
        Me.mnuDeleteThisBKBoard.Text = "この写真の電子黒板を削除(&D)"
        '
        'mnuDeleteAllBKBoard
        '
        Me.mnuDeleteAllBKBoard.Name = "mnuDeleteAllBKBoard"
        Me.mnuDeleteAllBKBoard.Text = "すべての写真の電子黒板を削除(&A)"
        '
        '選択範囲コピーToolStripMenuItem1
        '
        Me.選択範囲コピーToolStripMenuItem1.Name = "選択範囲コピーToolStripMenuItem1"
        Me.選択範囲コピーToolStripMenuItem1.Size = New System.Drawing.Size(190, 22)
        Me.選択範囲コピーToolStripMenuItem1.Text = "コピー(&C)"
        '
        '範囲内に貼り付けToolStripMenuItem1
        '
        Me.範囲内に貼り付けToolStripMenuItem1.Name = "範囲内に貼り付けToolStripMenuItem1"
        Me.範囲内に貼り付けToolStripMenuItem1.Size = New System.Drawing.Size(190, 22)
        Me.範囲内に貼り付けToolStripMenuItem1.Text = "オートシェイプ貼り付け(Q)"
        '
        '選択範囲消去ToolStripMenuItem1
        '
        Me.選択範囲消去ToolStripMenuItem1.Name = "選択範囲消去ToolStripMenuItem1"
        Me.選択範囲消去ToolStripMenuItem1.Size = New System.Drawing.Size(190, 22)
        Me.選択範囲消去ToolStripMenuItem1.Text = "消去(&D)"
        '
        'ToolStripMenuItem33
        '
        Me.ToolStripMenuItem33.Name = "ToolStripMenuItem33"
        Me.ToolStripMenuItem33.Size = New System.Drawing.Size(187, 6)
        '
        '境界線と塗り潰しToolStripMenuItem1
        '
        Me.境界線と塗り潰しToolStripMenuItem1.Name = "境界線と塗り潰しToolStripMenuItem1"
        Me.境界線と塗り潰しToolStripMenuItem1.Size = New System.Drawing.Size(190, 22)
        Me.境界線と塗り潰しToolStripMenuItem1.Text = "境界線と塗り潰し(&F)"
        '
        'ToolStripMenuItem32
        '
        Me.ToolStripMenuItem32.Name = "ToolStripMenuItem32"
        Me.ToolStripMenuItem32.Size = New System.Drawing.Size(187, 6)
        '
        '選択範囲切り取りToolStripMenuItem1
        '
        Me.選択範囲切り取りToolStripMenuItem1.Name = "選択範囲切り取りToolStripMenuItem1"
        Me.選択範囲切り取りToolStripMenuItem1.Size = New System.Drawing.Size(190, 22)
        Me.選択範囲切り取りToolStripMenuItem1.Text = "切り取り(&T)"
        '
        'mnuTrimUndo
        '
        Me.mnuTrimUndo.Name = "mnuTrimUndo"
        Me.mnuTrimUndo.Size = New System.Drawing.Size(221, 22)
        Me.mnuTrimUndo.Text = "範囲枠取り消し(&D)"
        '
        '矩形選択範囲切り取りToolStripMenuItem1
        '
        Me.矩形選択範囲切り取りToolStripMenuItem1.Name = "矩形選択範囲切り取りToolStripMenuItem1"
        Me.矩形選択範囲切り取りToolStripMenuItem1.Size = New System.Drawing.Size(221, 22)
        Me.矩形選択範囲切り取りToolStripMenuItem1.Text = "切り取り(&T)"
        '
        '矩形選択範囲に貼り付けToolStripMenuItem1
        '
        Me.矩形選択範囲に貼り付けToolStripMenuItem1.Name = "矩形選択範囲に貼り付けToolStripMenuItem1"
        Me.矩形選択範囲に貼り付けToolStripMenuItem1.Size = New System.Drawing.Size(221, 22)
        Me.矩形選択範囲に貼り付けToolStripMenuItem1.Text = "範囲内に貼り付け(&P)"
        '
        '矩形選択範囲消去ToolStripMenuItem1
        '
        Me.矩形選択範囲消去ToolStripMenuItem1.Name = "矩形選択範囲消去ToolStripMenuItem1"
        Me.矩形選択範囲消去ToolStripMenuItem1.Size = New System.Drawing.Size(221, 22)
        Me.矩形選択範囲消去ToolStripMenuItem1.Text = "消去(&D)"
        '
        '矩形選択範囲の境界線と塗り潰しToolStripMenuItem1
        '
        Me.矩形選択範囲の境界線と塗り潰しToolStripMenuItem1.Name = "矩形選択範囲の境界線と塗り潰しToolStripMenuItem1"
        Me.矩形選択範囲の境界線と塗り潰しToolStripMenuItem1.Size = New System.Drawing.Size(221, 22)
        Me.矩形選択範囲の境界線と塗り潰しToolStripMenuItem1.Text = "境界線と塗り潰し(&F)"
        '
        '画像トリミングToolStripMenuItem
        '
        Me.画像トリミングToolStripMenuItem.Name = "画像トリミングToolStripMenuItem"
        Me.画像トリミングToolStripMenuItem.Size = New System.Drawing.Size(237, 22)
        Me.画像トリミングToolStripMenuItem.Text = "画像トリミング(&T)"
        '
        'トリミングToolStripMenuItem
        '
        Me.トリミングToolStripMenuItem.Name = "トリミングToolStripMenuItem"
        Me.トリミングToolStripMenuItem.Size = New System.Drawing.Size(190, 22)
        Me.トリミングToolStripMenuItem.Text = "トリミング(&T)"
        '
        'mnuMamezuBKBoardSetting
        '
        Me.mnuMamezuBKBoardSetting.Name = "mnuMamezuBKBoardSetting"
        Me.mnuMamezuBKBoardSetting.Text = "電子黒板の設定(&K)"
        '
        'ToolStripSeparator34
        '
        Me.ToolStripSeparator34.Name = "ToolStripSeparator34"
        '
        'コピー画像のみToolStripMenuItem
        '
        Me.コピー画像のみToolStripMenuItem.Name = "コピー画像のみToolStripMenuItem"
        Me.コピー画像のみToolStripMenuItem.Text = "コピー(画像のみ)(&C)"
        '
        'mnuMamezuDelete
        '
        Me.mnuMamezuDelete.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.削除この豆図のみDELキーToolStripMenuItem, Me.削除これより後方全部ToolStripMenuItem, Me.削除全豆図ToolStripMenuItem})
        Me.mnuMamezuDelete.Name = "mnuMamezuDelete"
        Me.mnuMamezuDelete.Text = "削除(&D)"
        '
        '削除この豆図のみDELキーToolStripMenuItem
        '
        Me.削除この豆図のみDELキーToolStripMenuItem.Name = "削除この豆図のみDELキーToolStripMenuItem"
        Me.削除この豆図のみDELキーToolStripMenuItem.Text = "この豆図のみ(DELキー)"
        '
        '削除これより後方全部ToolStripMenuItem
        '
        Me.削除これより後方全部ToolStripMenuItem.Name = "削除これより後方全部ToolStripMenuItem"
        Me.削除これより後方全部ToolStripMenuItem.Text = "これより後方の豆図全部"
        '
        '削除全豆図ToolStripMenuItem
        '
        Me.削除全豆図ToolStripMenuItem.Name = "削除全豆図ToolStripMenuItem"
        Me.削除全豆図ToolStripMenuItem.Text = "全豆図"
        '
        'ToolStripSeparator35
        '
        Me.ToolStripSeparator35.Name = "ToolStripSeparator35"
        '
        '画像貼り付けToolStripMenuItem
        '
        Me.画像貼り付けToolStripMenuItem.Name = "画像貼り付けToolStripMenuItem"
        Me.画像貼り付けToolStripMenuItem.Text = "画像貼り付け(&P)"
        '
        'ToolStripSeparator36
        '
        Me.ToolStripSeparator36.Name = "ToolStripSeparator36"
        '
        'CheckShowTopMost
        '
        Me.CheckShowTopMost.AutoSize = True
        Me.CheckShowTopMost.Location = New System.Drawing.Point(440, 30)
        Me.CheckShowTopMost.Name = "CheckShowTopMost"
        Me.CheckShowTopMost.Text = "常に手前に表示"
        '
        'アンドゥToolStripMenuItem
        '
        Me.アンドゥToolStripMenuItem.Name = "アンドゥToolStripMenuItem"
        Me.アンドゥToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Z), System.Windows.Forms.Keys)
        Me.アンドゥToolStripMenuItem.Size = New System.Drawing.Size(237, 22)
        Me.アンドゥToolStripMenuItem.Text = "アンドゥ"
        '
        'リドゥToolStripMenuItem
        '
        Me.リドゥToolStripMenuItem.Name = "リドゥToolStripMenuItem"
        Me.リドゥToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Y), System.Windows.Forms.Keys)
        Me.リドゥToolStripMenuItem.Size = New System.Drawing.Size(237, 22)
        Me.リドゥToolStripMenuItem.Text = "リドゥ"
        '
        'リセットToolStripMenuItem
        '
        Me.リセットToolStripMenuItem.Name = "リセットToolStripMenuItem"
        Me.リセットToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.R), System.Windows.Forms.Keys)
        Me.リセットToolStripMenuItem.Size = New System.Drawing.Size(237, 22)
        Me.リセットToolStripMenuItem.Text = "リセット"
        '
        'ToolStripStatusLabel7
        '
        Me.ToolStripStatusLabel7.AutoSize = False
        Me.ToolStripStatusLabel7.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.ToolStripStatusLabel7.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.ToolStripStatusLabel7.Name = "ToolStripStatusLabel7"
        Me.ToolStripStatusLabel7.Size = New System.Drawing.Size(200, 17)
        Me.ToolStripStatusLabel7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'カンバスサイズToolStripButton1
        '
        Me.カンバスサイズToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.カンバスサイズToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.カンバスサイズToolStripButton1.Name = "カンバスサイズToolStripButton1"
        Me.カンバスサイズToolStripButton1.Size = New System.Drawing.Size(23, 22)
        Me.カンバスサイズToolStripButton1.Text = "カンバスサイズ"
        '
        'ToolStripSeparator37
        '
        Me.ToolStripSeparator37.Name = "ToolStripSeparator37"
        '
        'mnuAutoShapeEx
        '
        Me.mnuAutoShapeEx.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAutoSize, Me.ToolStripSeparator34, Me.オートシェイプの書式を初期値に戻すToolStripMenuItem})
        Me.mnuAutoShapeEx.Name = "mnuAutoShapeEx"
        Me.mnuAutoShapeEx.Size = New System.Drawing.Size(95, 20)
        Me.mnuAutoShapeEx.Text = "オートシェイプ(&O)"
        '
        'mnuAutoSize
        '
        Me.mnuAutoSize.Name = "mnuAutoSize"
        Me.mnuAutoSize.ShortcutKeys = System.Windows.Forms.Keys.None
        Me.mnuAutoSize.Size = New System.Drawing.Size(260, 22)
        Me.mnuAutoSize.Text = "テキストボックスの自動サイズ調整(&T)"
        '
        'ToolStripMenuItem9
        '
        Me.ToolStripMenuItem9.Name = "ToolStripMenuItem9"
        '
        'カンバスサイズToolStripMenuItem
        '
        Me.カンバスサイズToolStripMenuItem.Name = "カンバスサイズToolStripMenuItem"
        Me.カンバスサイズToolStripMenuItem.Text = "カンバスサイズ(&K)"
        '
        'mnuGroupe3
        '
        Me.mnuGroupe3.Name = "mnuGroupe3"
        Me.mnuGroupe3.Text = "グループ4(&D)"
        '
        'mnuGroupe4
        '
        Me.mnuGroupe4.Name = "mnuGroupe4"
        Me.mnuGroupe4.Text = "グループ5(&E)"
        '
        'mnuGroupe5
        '
        Me.mnuGroupe5.Name = "mnuGroupe5"
        Me.mnuGroupe5.Text = "グループ6(&F)"
        '
        'ToolStripMenuItem10
        '
        Me.ToolStripMenuItem10.Name = "ToolStripMenuItem10"
        '
        'ToolStripMenuItem6
        '
        Me.ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        '
        'ExMamezu
        '
        Me.ExMamezu.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ExMamezu.Location = New System.Drawing.Point(0, 0)
        Me.ExMamezu.Name = "ExMamezu"
        Me.ExMamezu.Size = New System.Drawing.Size(296, 174)
        Me.ExMamezu.TabStop = False
        '
        'ToolStripMenuItem22
        '
        Me.ToolStripMenuItem22.Name = "ToolStripMenuItem22"
        '
        'mnuPicAlignV
        '
        Me.mnuPicAlignV.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuTopV, Me.mnuMiddleV, Me.mnuBottomV})
        Me.mnuPicAlignV.Name = "mnuPicAlignV"
        Me.mnuPicAlignV.Text = "写真の配置(垂直方向)"
        Me.mnuPicAlignV.Visible = False
        '
        'mnuTopV
        '
        Me.mnuTopV.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuTopVSelectedPic, Me.mnuTopVAllPic})
        Me.mnuTopV.Name = "mnuTopV"
        Me.mnuTopV.Text = "上"
        '
        'mnuTopVSelectedPic
        '
        Me.mnuTopVSelectedPic.Name = "mnuTopVSelectedPic"
        Me.mnuTopVSelectedPic.Text = "選択した写真"
        '
        'mnuTopVAllPic
        '
        Me.mnuTopVAllPic.Name = "mnuTopVAllPic"
        Me.mnuTopVAllPic.Text = "すべての写真"
        '
        'mnuMiddleV
        '
        Me.mnuMiddleV.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuMiddleVSelectedPic, Me.mnuMiddleVAllPic})
        Me.mnuMiddleV.Name = "mnuMiddleV"
        Me.mnuMiddleV.Text = "中央"
        '
        'mnuMiddleVSelectedPic
        '
        Me.mnuMiddleVSelectedPic.Name = "mnuMiddleVSelectedPic"
        Me.mnuMiddleVSelectedPic.Text = "選択した写真"
        '
        'mnuMiddleVAllPic
        '
        Me.mnuMiddleVAllPic.Name = "mnuMiddleVAllPic"
        Me.mnuMiddleVAllPic.Text = "すべての写真"
        '
        'mnuBottomV
        '
        Me.mnuBottomV.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuBottomVSelectedPic, Me.mnuBottomVAllPic})
        Me.mnuBottomV.Name = "mnuBottomV"
        Me.mnuBottomV.Text = "下"
        '
        'mnuBottomVSelectedPic
        '
        Me.mnuBottomVSelectedPic.Name = "mnuBottomVSelectedPic"
        Me.mnuBottomVSelectedPic.Text = "選択した写真"
        '
        'mnuBottomVAllPic
        '
        Me.mnuBottomVAllPic.Name = "mnuBottomVAllPic"
        Me.mnuBottomVAllPic.Text = "すべての写真"
        '
        'mnuPicAlignH
        '
        Me.mnuPicAlignH.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuLeftH, Me.mnuCenterH, Me.mnuRightH})
        Me.mnuPicAlignH.Name = "mnuPicAlignH"
        Me.mnuPicAlignH.Text = "写真の配置(水平方向)"
        Me.mnuPicAlignH.Visible = False
        '
        'mnuLeftH
        '
        Me.mnuLeftH.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuLeftHSelectedPic, Me.mnuLeftHAllPic})
        Me.mnuLeftH.Name = "mnuLeftH"
        Me.mnuLeftH.Text = "左"
        '
        'mnuLeftHSelectedPic
        '
        Me.mnuLeftHSelectedPic.Name = "mnuLeftHSelectedPic"
        Me.mnuLeftHSelectedPic.Text = "選択した写真"
        '
        'mnuLeftHAllPic
        '
        Me.mnuLeftHAllPic.Name = "mnuLeftHAllPic"
        Me.mnuLeftHAllPic.Text = "すべての写真"
        '
        'mnuCenterH
        '
        Me.mnuCenterH.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCenterHSelectedPic, Me.mnuCenterHAllPic})
        Me.mnuCenterH.Name = "mnuCenterH"
        Me.mnuCenterH.Text = "中央"
        '
        'mnuCenterHSelectedPic
        '
        Me.mnuCenterHSelectedPic.Name = "mnuCenterHSelectedPic"
        Me.mnuCenterHSelectedPic.Text = "選択した写真"
        '
        'mnuCenterHAllPic
        '
        Me.mnuCenterHAllPic.Name = "mnuCenterHAllPic"
        Me.mnuCenterHAllPic.Text = "すべての写真"
        '
        'mnuRightH
        '
        Me.mnuRightH.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuRightHSelectedPic, Me.mnuRightHAllPic})
        Me.mnuRightH.Name = "mnuRightH"
        Me.mnuRightH.Text = "右"
        '
        'mnuRightHSelectedPic
        '
        Me.mnuRightHSelectedPic.Name = "mnuRightHSelectedPic"
        Me.mnuRightHSelectedPic.Text = "選択した写真"
        '
        'mnuRightHAllPic
        '
        Me.mnuRightHAllPic.Name = "mnuRightHAllPic"
        Me.mnuRightHAllPic.Text = "すべての写真"
        '
        'AutoLevelToolStripButton4
        '
        Me.AutoLevelToolStripButton4.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.AutoLevelToolStripButton4.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.AutoLevelToolStripButton4.Name = "AutoLevelToolStripButton4"
        Me.AutoLevelToolStripButton4.Size = New System.Drawing.Size(23, 22)
        Me.AutoLevelToolStripButton4.Text = "おまかせ自動レベル補正(黒つぶれ、白とび)"
        '
        'ToolStripSeparator38
        '
        Me.ToolStripSeparator38.Name = "ToolStripSeparator38"
        '
        'オートシェイプの書式を初期値に戻すToolStripMenuItem
        '
        Me.オートシェイプの書式を初期値に戻すToolStripMenuItem.Name = "オートシェイプの書式を初期値に戻すToolStripMenuItem"
        Me.オートシェイプの書式を初期値に戻すToolStripMenuItem.Text = "オートシェイプの書式を初期値に戻す(&R)"
        '
        'mnuPicturePaste
        '
        Me.mnuPicturePaste.Name = "mnuPicturePaste"
        Me.mnuPicturePaste.Text = "画像貼り付け(&P)"
        '
        'CommentInfo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1000, 702)
        Me.Controls.Add(Me.PanelProgressBar)
        Me.Controls.Add(Me.PicFontButton2)
        Me.Controls.Add(Me.PicLineButton2)
        Me.Controls.Add(Me.PicBrushButton2)
        Me.Controls.Add(Me.PanelLineWeight)
        Me.Controls.Add(Me.PanelPenStyle)
        Me.Controls.Add(Me.PanelBrush)
        Me.Controls.Add(Me.PanelFontColor)
        Me.Controls.Add(Me.Split1)
        Me.Controls.Add(Me.ToolStrip5)
        Me.Controls.Add(Me.ToolStrip2)
        Me.Controls.Add(Me.ToolStrip4)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.PanelUnder)
        Me.Controls.Add(Me.StatusStrip1)
        Me.KeyPreview = True
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MinimumSize = New System.Drawing.Size(600, 466)
        Me.Name = "CommentInfo"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "写真情報(コメント等)入力/編集"
        Me.mnuBKBoard.ResumeLayout(False)
        Me.mnuAddLine.ResumeLayout(False)
        Me.ToolStrip5.ResumeLayout(False)
        Me.ToolStrip5.PerformLayout()
        Me.PanelPoleWidth.ResumeLayout(False)
        Me.PanelPoleWidth.PerformLayout()
        Me.mnuTrimPolygonPopUp.ResumeLayout(False)
        Me.ToolStrip4.ResumeLayout(False)
        Me.ToolStrip4.PerformLayout()
        Me.PanelProgressBar.ResumeLayout(False)
        Me.PanelProgressBar.PerformLayout()
        Me.PanelFontColor.ResumeLayout(False)
        Me.PanelFontColor.PerformLayout()
        Me.PanelBrush.ResumeLayout(False)
        Me.PanelBrush.PerformLayout()
        Me.PanelPenStyle.ResumeLayout(False)
        Me.PanelPenStyle.PerformLayout()
        Me.PanelLineWeight.ResumeLayout(False)
        Me.PanelLineWeight.PerformLayout()
        Me.mnuTrimPopup.ResumeLayout(False)
        Me.mnuPopup.ResumeLayout(False)
        Me.mnuObjectPopUp.ResumeLayout(False)
        Me.mnuPicEditShortCut.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.mnuMamezu2.ResumeLayout(False)
        Me.btnPanel3.ResumeLayout(False)
        Me.btnPanel3.PerformLayout()
        Me.ExMamezuPanel.ResumeLayout(False)
        Me.ExMamezuPanel.PerformLayout()
        Me.PanelCorner.ResumeLayout(False)
        Me.PanelCorner.PerformLayout()
        Me.BackPanel.ResumeLayout(False)
        Me.BackPanel.PerformLayout()
        Me.mnuTextEdit.ResumeLayout(False)
        Me.btnPanel1.ResumeLayout(False)
        Me.btnPanel1.PerformLayout()
        Me.btnPanel2.ResumeLayout(False)
        Me.btnPanel2.PerformLayout()
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        Me.PanelUnder.ResumeLayout(False)
        Me.PanelUnder.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.PanelComment.ResumeLayout(False)
        Me.PanelComment.PerformLayout()
        Me.Frame2.ResumeLayout(False)
        Me.Frame2.PerformLayout()
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.SSTab1.ResumeLayout(False)
        Me.Split1.ResumeLayout(False)
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.Split1.Panel1.ResumeLayout(False)
        Me.Split1.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
End Namespace

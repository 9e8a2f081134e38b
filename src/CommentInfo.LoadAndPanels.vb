' Prepares the comment and title input form: Load resets the editing state, applies saved
' settings, builds the popup selector panels and positions the window, and Shown then lays out and
' draws the visible form. Each panel builder copies designer controls into an array, stores each
' element's index in its Tag and attaches one shared Click handler (and MouseMove where present),
' so a handler tells elements apart by Tag. ArrangelblBrush reads the 40 labels that lblBrushLoad
' creates, so lblBrushLoad has to run first. The flags FlagFormLoad, FlagResize and FlagTextChange
' are raised and lowered around layout and text-loading steps, marking those phases as shared
' state for other members of the class.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
Partial Friend Class CommentInfo
    Inherits System.Windows.Forms.Form

#Region "ブラシパネル:lblBrushLoad,ArrangelblBrush" '   ------------------------------------------------------------------------------------
    '       ブラシパネル用の塗りつぶしの色ラベルの準備（一度だけ）
    Private Sub lblBrushLoad()
        ' Builds a 5-row by 8-column grid of 40 labels; element index is row * 8 + column, so row
        ' 2, column 3 is index 19, and the same index goes into Tag so lblBrush_Click can find the
        ' clicked colour.
        Dim lblno1, lblno2 As Integer

        For lblno1 = 0 To 4
            For lblno2 = 0 To 7
                ' Each label is created here, not in the designer, and is added to PanelBrush so
                ' it is drawn inside that panel; its position, size and colour are set later by
                ' ArrangelblBrush.
                lblBrush(lblno1 * 8 + lblno2) = New System.Windows.Forms.Label
                lblBrush(lblno1 * 8 + lblno2).BorderStyle = BorderStyle.Fixed3D
                PanelBrush.Controls.Add(lblBrush(lblno1 * 8 + lblno2))
                lblBrush(lblno1 * 8 + lblno2).Tag = lblno1 * 8 + lblno2             '   色のindexをセットしておく。
                AddHandler lblBrush(lblno1 * 8 + lblno2).Click, AddressOf lblBrush_Click


            Next
        Next
    End Sub

    '       ブラシパネル用の塗りつぶしの色ラベルの表示
    Private Sub ArrangelblBrush()

        ' Errors are swallowed statement by statement, so a failing assignment leaves that
        ' property unchanged and the rest of the layout still runs.
        On Error Resume Next
        Dim lblno1, lblno2, TopPosition As Integer

        ' In brush-colour and line-colour modes the grid starts below lblNoBrush, which is placed
        ' at Top 15, so that label gets its own row; in any other mode the grid starts at Nmax.
        If BrushSelect = EnumBrushSelect.mm_BrushColor Or BrushSelect = EnumBrushSelect.mm_LineColor Then
            TopPosition = 15 + lblNoBrush.Height
        Else
            TopPosition = Nmax
        End If
        For lblno1 = 0 To 4
            For lblno2 = 0 To 7
                ' Cells are 15 pixels on a 20-pixel pitch, leaving 5-pixel gaps; for index 13 (row
                ' 1, column 5), Left = Nmax + 100 and Top = TopPosition + 25.
                With lblBrush(lblno1 * 8 + lblno2)
                    ' X 軸の位置 Left プロパティを設定します。
                    .Left = Nmax + lblno2 * 20
                    ' Y 軸の位置 Top プロパティを設定します。
                    .Top = TopPosition + 5 + lblno1 * 20
                    .Width = 15
                    .Height = 15
                    ' The colour comes from mObjectDraw.retColor with the same index that is
                    ' stored in Tag, so the colour shown and the index the click handler receives
                    ' stay matched.
                    .BackColor = cAlbum2.ToColor(mObjectDraw.retColor(lblno1 * 8 + lblno2))
                    .Visible = True
                End With
            Next
        Next

        ' Width is measured on row 0, where lblBrush(7) is the rightmost cell: the span is 7 * 20
        ' + 15 = 155 pixels, plus 20, giving 175.
        PanelBrush.Width = lblBrush(7).Left + lblBrush(7).Width - lblBrush(0).Left + 20

        ' Uses the width set just above, so this must follow the width assignment; Left = (W - (W
        ' - Nmax)) / 2 works out to Nmax / 2 whatever the client width W is.
        With lblNoBrush
            .Top = 15
            .Width = PanelBrush.ClientRectangle.Width - Nmax
            .Left = (PanelBrush.ClientRectangle.Width - .Width) / 2
        End With

        ' Height runs to the bottom of lblBrush(39), the last cell of row 4, plus Nmax as bottom
        ' margin.
        PanelBrush.Height = lblBrush(39).Top + lblBrush(39).Height + Nmax

        ' The colour names are fixed text per index, eight per row; if the palette order returned
        ' by retColor changes, these tooltips must be reordered to match.
        ToolTip1.SetToolTip(lblBrush(0), "黒")
        ToolTip1.SetToolTip(lblBrush(1), "茶")
        ToolTip1.SetToolTip(lblBrush(2), "オリーブ")
        ToolTip1.SetToolTip(lblBrush(3), "濃い緑")
        ToolTip1.SetToolTip(lblBrush(4), "濃い青緑")
        ToolTip1.SetToolTip(lblBrush(5), "濃い青")
        ToolTip1.SetToolTip(lblBrush(6), "インディゴ")
        ToolTip1.SetToolTip(lblBrush(7), "80%灰色")

        ToolTip1.SetToolTip(lblBrush(8), "濃い赤")
        ToolTip1.SetToolTip(lblBrush(9), "オレンジ")
        ToolTip1.SetToolTip(lblBrush(10), "濃い黄")
        ToolTip1.SetToolTip(lblBrush(11), "緑")
        ToolTip1.SetToolTip(lblBrush(12), "青緑")
        ToolTip1.SetToolTip(lblBrush(13), "青")
        ToolTip1.SetToolTip(lblBrush(14), "ブルーグレー")
        ToolTip1.SetToolTip(lblBrush(15), "50%灰色")

        ToolTip1.SetToolTip(lblBrush(16), "赤")
        ToolTip1.SetToolTip(lblBrush(17), "薄いオレンジ")
        ToolTip1.SetToolTip(lblBrush(18), "ライム")
        ToolTip1.SetToolTip(lblBrush(19), "シーグリーン")
        ToolTip1.SetToolTip(lblBrush(20), "アクア")
        ToolTip1.SetToolTip(lblBrush(21), "薄い青")
        ToolTip1.SetToolTip(lblBrush(22), "紫")
        ToolTip1.SetToolTip(lblBrush(23), "40%灰色")

        ToolTip1.SetToolTip(lblBrush(24), "ピンク")
        ToolTip1.SetToolTip(lblBrush(25), "ゴールド")
        ToolTip1.SetToolTip(lblBrush(26), "黄")
        ToolTip1.SetToolTip(lblBrush(27), "明るい緑")
        ToolTip1.SetToolTip(lblBrush(28), "水色")
        ToolTip1.SetToolTip(lblBrush(29), "スカイブルー")
        ToolTip1.SetToolTip(lblBrush(30), "プラム")
        ToolTip1.SetToolTip(lblBrush(31), "25%灰色")

        ToolTip1.SetToolTip(lblBrush(32), "ローズ")
        ToolTip1.SetToolTip(lblBrush(33), "ベージュ")
        ToolTip1.SetToolTip(lblBrush(34), "薄い黄")
        ToolTip1.SetToolTip(lblBrush(35), "薄い緑")
        ToolTip1.SetToolTip(lblBrush(36), "薄い水色")
        ToolTip1.SetToolTip(lblBrush(37), "ペールブルー")
        ToolTip1.SetToolTip(lblBrush(38), "ラベンダー")
        ToolTip1.SetToolTip(lblBrush(39), "白")

    End Sub

#End Region
#Region "線の太さ選択パネルPanelLineWeight:MakePanelLineWeight" '       -----------------------------------------------------------------------

    ''' <summary>
    ''' Wires ten designer weight samples and their ten name labels into arrays and stacks them as
    ''' rows in PanelLineWeight, keeping the panel hidden while it is built.
    ''' </summary>
    Private Sub MakePanelLineWeight()
        Dim LblHeight, LblWidth, PicHeight, PicLeft As Integer
        Dim lineNum As Integer

        PanelLineWeight.Visible = False
        lblName(0) = lblName0
        lblName(1) = lblName1
        lblName(2) = lblName2
        lblName(3) = lblName3
        lblName(4) = lblName4
        lblName(5) = lblName5
        lblName(6) = lblName6
        lblName(7) = lblName7
        lblName(8) = lblName8
        lblName(9) = lblName9

        LineWeight(0) = LineWeight0
        LineWeight(1) = LineWeight1
        LineWeight(2) = LineWeight2
        LineWeight(3) = LineWeight3
        LineWeight(4) = LineWeight4
        LineWeight(5) = LineWeight5
        LineWeight(6) = LineWeight6
        LineWeight(7) = LineWeight7
        LineWeight(8) = LineWeight8
        LineWeight(9) = LineWeight9

        ' The Tag lets the shared LineWeight_Click and LineWeight_MouseMove handlers know which
        ' weight was used; lblName gets a Tag but no handler here.
        For lineNum = 0 To 9
            LineWeight(lineNum).Tag = lineNum
            lblName(lineNum).Tag = lineNum
            AddHandler LineWeight(lineNum).Click, AddressOf LineWeight_Click
            AddHandler LineWeight(lineNum).MouseMove, AddressOf LineWeight_MouseMove
        Next

        LblWidth = lblName(0).Width
        LblHeight = lblName(0).Height

        ' Row 0 fixes the sample column at 7 + label width + 5; its Left and Height are saved in
        ' PicLeft and PicHeight and reused for every later row, so all rows are laid out as if
        ' they were as tall as LineWeight(0).
        With LineWeight(0)
            ' X 軸の位置 Left プロパティを設定します。
            .Left = 7 + lblName(0).Width + 5
            .Top = Nmax
            PicLeft = .Left
            PicHeight = .Height
        End With

        With lblName(0)
            ' X 軸の位置 Left プロパティを設定します。
            .Left = 7
            ' Centres the label on its sample; with PicHeight 21 and LblHeight 12 the offset is
            ' 4.5, and the implicit conversion to Integer under Option Strict Off rounds half to
            ' even, giving 4.
            .Top = LineWeight(0).Top + (PicHeight - LblHeight) / 2

        End With

        For lineNum = 1 To 9
            With LineWeight(lineNum)
                '       X 軸の位置 Left プロパティを設定します。
                .Left = PicLeft
                ' Row pitch is PicHeight + 2; with PicHeight 20, row 3 sits at Nmax + 66, and the
                ' same formula gives Nmax for row 0.
                .Top = Nmax + (PicHeight + 2) * lineNum
            End With
            With lblName(lineNum)
                .Left = 7
                .Top = LineWeight(lineNum).Top + (PicHeight - LblHeight) / 2
            End With
        Next

        ' Width comes from row 0's right edge plus 7, height from the bottom of row 9 plus 5.
        PanelLineWeight.Width = LineWeight(0).Left + LineWeight(0).Width + 7
        PanelLineWeight.Height = LineWeight(9).Top + LineWeight(9).Height + 5

    End Sub
#End Region
#Region "線の形式選択パネルPanelPenStyle:MakePanelPenStyle" '   ------------------------------------------------------------------------
    ''' <summary>
    ''' Builds PanelPenStyle as one column of five line-style samples at Left 7, hidden while built,
    ''' using the same row pitch as the weight panel.
    ''' </summary>
    Private Sub MakePanelPenStyle()
        Dim PicHeight As Integer
        Dim penStyleNum As Integer

        PanelPenStyle.Visible = False
        PenStyle(0) = PenStyle0
        PenStyle(1) = PenStyle1
        PenStyle(2) = PenStyle2
        PenStyle(3) = PenStyle3
        PenStyle(4) = PenStyle4

        ' The loop bound comes from GetUbound on the PenStyle array, so these loops follow
        ' whatever size that array has.
        For penStyleNum = 0 To GetUbound(PenStyle, 0)
            AddHandler PenStyle(penStyleNum).Click, AddressOf PenStyle_Click
            AddHandler PenStyle(penStyleNum).MouseMove, AddressOf PenStyle_MouseMove
        Next
        ' Tags are set after the handlers are attached; this order is harmless because the
        ' handlers only fire on user input after loading.
        For penStyleNum = 0 To GetUbound(PenStyle, 0)
            PenStyle(penStyleNum).Tag = penStyleNum
        Next
        PicHeight = PenStyle(0).Height

        For penStyleNum = 0 To GetUbound(PenStyle, 0)       '   0から4へ

            With PenStyle(penStyleNum)
                ' X 軸の位置 Left プロパティを設定します。
                .Left = 7
                ' Pitch is PenStyle(0).Height + 2, so every row is spaced as if it had the first
                ' sample's height.
                .Top = Nmax + (PicHeight + 2) * penStyleNum
            End With

        Next
        ' Tooltips name the line style for each index, and they have to match how PenStyle_Click
        ' reads the Tag.
        ToolTip1.SetToolTip(PenStyle(0), "実線")
        ToolTip1.SetToolTip(PenStyle(1), "丸点線")
        ToolTip1.SetToolTip(PenStyle(2), "角点線")
        ToolTip1.SetToolTip(PenStyle(3), "破線")
        ToolTip1.SetToolTip(PenStyle(4), "一点鎖線")
        ' Because all samples share Left 7, the last element's right edge gives the panel width;
        ' the height is its bottom edge plus 5.
        PanelPenStyle.Width = PenStyle(GetUbound(PenStyle, 0)).Left + PenStyle(GetUbound(PenStyle, 0)).Width + 7
        PanelPenStyle.Height = PenStyle(GetUbound(PenStyle, 0)).Top + PenStyle(GetUbound(PenStyle, 0)).Height + 5

    End Sub
#End Region
#Region "ポールの幅選択パネルPanelPoleWidth:MakePoleWidth"
    ''' <summary>
    ''' Same row layout as the weight panel for seven pole-width samples. The loop bound comes from
    ''' PoleWidth but also indexes lblPoleWidthName, so the two arrays must have equal length.
    ''' </summary>
    Private Sub MakePoleWidth()
        Dim LblHeight, LblWidth, PicHeight, PicLeft As Integer
        Dim poleNum As Integer

        PanelPoleWidth.Visible = False
        lblPoleWidthName(0) = lblPoleWidthName0
        lblPoleWidthName(1) = lblPoleWidthName1
        lblPoleWidthName(2) = lblPoleWidthName2
        lblPoleWidthName(3) = lblPoleWidthName3
        lblPoleWidthName(4) = lblPoleWidthName4
        lblPoleWidthName(5) = lblPoleWidthName5
        lblPoleWidthName(6) = lblPoleWidthName6

        PoleWidth(0) = PoleWidth0
        PoleWidth(1) = PoleWidth1
        PoleWidth(2) = PoleWidth2
        PoleWidth(3) = PoleWidth3
        PoleWidth(4) = PoleWidth4
        PoleWidth(5) = PoleWidth5
        PoleWidth(6) = PoleWidth6
        For poleNum = 0 To GetUbound(PoleWidth, 0)
            PoleWidth(poleNum).Tag = poleNum
            lblPoleWidthName(poleNum).Tag = poleNum
            AddHandler PoleWidth(poleNum).Click, AddressOf PoleWidth_Click
            AddHandler PoleWidth(poleNum).MouseMove, AddressOf PoleWidth_MouseMove
        Next

        LblWidth = lblPoleWidthName(0).Width
        LblHeight = lblPoleWidthName(0).Height

        ' PicLeft and PicHeight come from row 0 and fix the sample column and row pitch for all
        ' rows below.
        With PoleWidth(0)
            ' X 軸の位置 Left プロパティを設定します。
            .Left = 7 + lblPoleWidthName(0).Width + 5
            .Top = Nmax
            PicLeft = .Left
            PicHeight = .Height

        End With

        With lblPoleWidthName(0)
            ' X 軸の位置 Left プロパティを設定します。
            .Left = 7
            ' Centres each name label vertically on its sample, using the same half-difference
            ' offset as the weight panel.
            .Top = PoleWidth(0).Top + (PicHeight - LblHeight) / 2
        End With

        For poleNum = 1 To GetUbound(PoleWidth, 0)
            With PoleWidth(poleNum)
                '       X 軸の位置 Left プロパティを設定します。
                .Left = PicLeft
                .Top = Nmax + (PicHeight + 2) * poleNum
            End With
            With lblPoleWidthName(poleNum)
                .Left = 7
                .Top = PoleWidth(poleNum).Top + (PicHeight - LblHeight) / 2
            End With
        Next
        ' Width comes from row 0; height comes from the last row's bottom edge plus 5.
        PanelPoleWidth.Width = PoleWidth(0).Left + PoleWidth(0).Width + 7
        PanelPoleWidth.Height = PoleWidth(GetUbound(PoleWidth, 0)).Top + PoleWidth(GetUbound(PoleWidth, 0)).Height + 5

    End Sub
#End Region
#Region "コメント・タイトル入力：CommentInfo_Shown,CommentInfo_Load" '   -----------------------------------------------------------------------------------
    ''' <summary>
    ''' Runs once the form is first displayed, after Load, so layout here uses the real client size.
    ''' </summary>
    Private Sub CommentInfo_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Dim ret As Boolean
        Dim ClientHeight, ClientWidth As Integer

        ' Refresh is called first so pending painting is done before the client size is read;
        ' GetScaleWH is passed the two locals, which then serve as the client size for the layout
        ' calls below.
        Me.Refresh()
        GetScaleWH(ClientWidth, ClientHeight)
        SetSSTabWidth(ClientHeight)
        ControlArrange(ClientWidth, ClientHeight, True)
        ToolStrip2.CanOverflow = True

        ' When the form is opened from mamezu mode, the tab area is set to half the client width
        ' and ControlArrange runs again so that width takes effect; the result of
        ' IsSSTabWidthValid is not used afterwards.
        If cAlbumMamezuArray.CallCommentInfoFrom = cAlbumMamezuArray.CallCommentInfo.MM_FromMamezu Then

            FlagMamezuMaximized = True
            '       コメント・タイトル入力モードだけから豆図埋め込みモードで呼ばれる。
            SSTabWidth = (ClientWidth) / 2
            ret = IsSSTabWidthValid(ClientHeight)
            ToolTip1.SetToolTip(btnMaximize, "豆図枠再表示")
            ControlArrange(ClientWidth, ClientHeight, True)

        End If

        ' FlagFormLoad and FlagResize are raised while the bitmaps are built and the panels
        ' refresh; FlagResize is lowered again once that drawing is done.
        FlagFormLoad = True
        FlagResize = True

        MakeAllPictureBitmap()
        StatusBarPicInfoShow()
        ' Split1 and PanelUnder were hidden during Load and are shown only after
        ' MakeAllPictureBitmap has run.
        Split1.Visible = True
        PanelUnder.Visible = True
        Split1.Refresh()
        PanelUnder.Refresh()

        Thumbnail.Refresh()
        SSTab1.Refresh()
        BackPanel.Refresh()
        PicView.Refresh()

        FlagResize = False
        FlagFormShown = True
        FlagTab = False

        ' Focus goes to btnOK only when it is visible.
        If btnOK.Visible = True Then
            btnOK.Select()
        End If

        ' なぜここにあるのかわからないけどtfTitleGotFocus呼ぶ前にセットしておく
        m_PHFTCSelect = EnumPHFTC.mm_ExPic

        ' Focus the title box, run its got-focus handling and set its selection; FlagCTSelected
        ' then records the title as the active text box.
        TextTitle.Select()
        ExTitleGotFocus()
        SetTextTitleSel()
        'タイトル・コメント入力の時だけ左側をすでにクリックしたことにしておく
        m_PHFTCSelect = EnumPHFTC.mm_ExTitle

        FlagCTSelected = TextBoxType.TitleType
        ToolBarVisibleTrue()

    End Sub
    ''' <summary>
    ''' Shows the menu strip and tool strips 1, 2, 4 and 5; both Load and Shown call it at their
    ''' end.
    ''' </summary>
    Private Sub ToolBarVisibleTrue()
        Me.MenuStrip1.Visible = True
        Me.ToolStrip1.Visible = True
        Me.ToolStrip2.Visible = True
        Me.ToolStrip4.Visible = True
        Me.ToolStrip5.Visible = True
    End Sub

    ''' <summary>
    ''' Resets every editing, trimming and drawing flag, applies saved settings, builds the selector
    ''' panels, restores the window position, and enables the title and comment controls from the
    ''' current page's flags.
    ''' </summary>
    Private Sub CommentInfo_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim TotalKosu As Integer

        ' User painting with double buffering reduces flicker while the picture views are redrawn.
        Me.SetStyle(ControlStyles.UserPaint, True)
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        Me.SetStyle(ControlStyles.DoubleBuffer, True)
        Me.DoubleBuffered = True

        Me.Opacity = 100
        Me.TopMost = m_FlagCommentInfoShowTopMost

        CheckShowTopMost.Checked = m_FlagCommentInfoShowTopMost

        ' The form stays hidden while it is configured and is made visible only after its bounds
        ' and window state are applied.
        Me.Visible = False

        コピー画像のみToolStripMenuItem.Visible = False
        画像貼り付けToolStripMenuItem.Visible = False
        mnuBKBoadClipBoardCopy.Visible = False

        SetPicViewBackColor()
        FlagSlideShow = False

        FlagTrimPicPasted = 0
        TrimPastedhBitmap = 0
        SetRectEmpty(TrimPastedPicRect)
        ReservedhBitmap = 0     '   切り抜いたもの
        FlagSpoidSampling = False
        emFlagAngleMode = False

        ToolStripStatusLabel6.Text = String.Empty

        ' The Ctrl+wheel check runs second, so when both settings are MM_PicScale the Ctrl text is
        ' the one shown; if neither is, the label stays empty.
        Select Case m_CommentInfoWheel

            Case EnumWheelKind.MM_PicScale

                ToolStripStatusLabel6.Text = "「ホイール」：拡大・縮小"

        End Select

        Select Case m_CommentInfoCtrlWheel

            Case EnumWheelKind.MM_PicScale

                ToolStripStatusLabel6.Text = "「Ctrl」+「ホイール」：拡大・縮小"

        End Select

        SlideShowSetImage()

        ' MM_16 gives 16-pixel toolbar icons; any other setting gives 32-pixel icons.
        If m_ToolBarSize = EnumToolBarSize.MM_16 Then

            Me.ToolStrip1.ImageScalingSize = New Size(16, 16)
            Me.ToolStrip2.ImageScalingSize = New Size(16, 16)
            Me.ToolStrip4.ImageScalingSize = New Size(16, 16)
            Me.ToolStrip5.ImageScalingSize = New Size(16, 16)

        Else

            Me.ToolStrip1.ImageScalingSize = New Size(32, 32)
            Me.ToolStrip2.ImageScalingSize = New Size(32, 32)
            Me.ToolStrip4.ImageScalingSize = New Size(32, 32)
            Me.ToolStrip5.ImageScalingSize = New Size(32, 32)

        End If
        ToolStrip1.CanOverflow = True
        ToolStrip2.CanOverflow = True
        ToolStrip4.CanOverflow = True
        ToolStrip5.CanOverflow = True

        ' Records the first status item's width as it is at load time.
        StatusStrip1Item0Width = StatusStrip1.Items(0).Width

        mShortCutKey.ResetShortCutKeysCommand()

        FlagTrimShown = False
        FlagTrimPolygonShown = False
        FlagTrimLassoShown = False

        SetRectEmpty(m_TrimRect)

        m_TrimPolygon = Nothing
        m_TrimLasso = Nothing

        '       初期化処理
        m_PencurPtr = IntPtr.Zero
        m_RotatePtr = IntPtr.Zero

        m_PHFTCSelect = EnumPHFTC.mm_None
        '   ポールのトリミングを選択中かフラグ2009/01/30
        m_FlagPole1 = False: m_FlagPole2 = False
        ' リードのトリミングを選択中かフラグ2009/01/30
        m_FlagLead1 = False: m_FlagLead2 = False: m_FlagLead3 = False

        FlagMeasureDrawMode = False

        FlagPoleLinkDrawMode = False

        emFlagLeadStringAngleMode = False
        emFlagLeadStringPointMode = False

        m_frmLeadStringSettingLoad = False

        emFlagEdgeTrimMode = False

        AddLineShowToolStripSetting()

        m_FlagText = False
        ResetSubLineAngle(True)
        FlagEllipseDraw = False
        FlagPaint = False
        FlagPicChange = False

        SetPicButtons()

        オブジェクトを選択ToolStripButton2.Checked = False

        Me.MenuStrip1.Parent = Me
        Me.ToolStrip1.Parent = Me
        Me.ToolStrip2.Parent = Me
        Me.ToolStrip4.Parent = Me

        PicBrushButton2.Visible = True
        PicLineButton2.Visible = True
        PicFontButton2.Visible = True
        ToolStripSeparator10.Visible = True
        塗りつぶしの色ToolStripSplitButton2.Visible = True
        線の色ToolStripSplitButton2.Visible = True
        フォントの色ToolStripSplitButton2.Visible = True
        線の太さToolStripButton2.Visible = True
        線のスタイルToolStripButton2.Visible = True
        前面に移動ToolStripButton2.Visible = True
        背面に移動ToolStripButton2.Visible = True

        フォントの色ToolStripSplitButton2.Enabled = True
        線の色ToolStripSplitButton2.Enabled = True
        塗りつぶしの色ToolStripSplitButton2.Enabled = True

        ' The picture being edited comes from m_SelectedPicNum; FormerPicNum keeps that starting
        ' picture, and MamezuShowArray decides whether the mamezu frame starts minimized.
        emPicNum = m_SelectedPicNum

        If MamezuShowArray(emPicNum) = False Then
            FlagMamezuMinimized = True
        Else
            FlagMamezuMinimized = False
        End If

        FormerPicNum = emPicNum

        '《アルバムに表示されている選択されたコメント、タイトルの情報を取得する》
        emPageNum = GetPicPageNum(emPicNum)
        GetFontAttri(emPageNum)
        GetFontStyle(emPicNum)

        ReDoUnDoEnableChange(False)
        ' The delegate wraps ProgressCount so that long operations can report progress to this
        ' form.
        newProcAddr = New ProgressCountDelegate(AddressOf ProgressCount)
        PicViewSubhBitmap = 0

        FlagInterrupt = False
        FlagBusy = False
        PanelProgressBar.Parent = Me
        PanelProgressBar.Visible = False
        FlagSequentialDraw = False

        OrghBitmap = 0: PrehBitmap = 0
        PoshBitmap = 0

        ' Hidden here and revealed by CommentInfo_Shown once the bitmaps exist.
        Split1.Visible = False
        PanelUnder.Visible = False

        Split1.BackColor = SystemColors.Control: PanelUnder.BackColor = SystemColors.Control

        ' Reparenting the popup panels to the form places them in form client coordinates,
        ' independent of their designer container.
        PanelBrush.Parent = Me
        PanelFontColor.Parent = Me
        PanelLineWeight.Parent = Me
        PanelPenStyle.Parent = Me

        FlagTCGetFocus = False

        ' PicView is the picture box the editor works on at first.
        SelectedPict = PicView

        YokoText.Parent = BackPanel
        YokoText.Visible = False

        m_PolygonMove = EnumPolygonMoveMode.mm_MoveAllPoint

        cAlbum1.m_AlbumForm.FontButtonEnabled(False)

        CommentInfoFontBold = False
        CommentInfoFontULine = False

        DeleteMamezuCopyObject()
        DeleteWorkFolder(m_AlbumTempDataFolderPath & MamezuWorkFolder)

        ArrangeLabelColor()
        FlagFormLoad = False
        lblKUHAKU.Visible = False
        tmMamezuCopyInfo.HasInfo = False
        PicViewhBitmap = 0

        SetCommentTitleFont()

        m_ReturnDialog = DialogResult.Cancel

        FlagScroll = False: FlagTextBoxFocused = False

        FlagTrimDrawStart = False: FlagTrimPolygonDrawStart = False: FlagTrimLassoDrawStart = False
        FlagDragUpSelectDrawStart = False 'ハンドル付き四角形の範囲指定モードのドラッグ開始フラグ
        FlagTrimDraw = False: FlagTrimPolygonDraw = False: FlagTrimLassoDraw = False
        FlagDragUpSelectDraw = False 'ハンドル付き四角形の範囲指定モード
        SizeIndex = 0

        HScrollValue = 0.0#
        VScrollvalue = 0.0#
        HScroll1.Visible = False
        VScroll1.Visible = False
        PanelCorner.Visible = False

        Me.縮小ToolStripButton1.Enabled = False                  '   縮小

        EraseSelectedObjectClass()
        ToolBarFormatButtonsEnabledChange()

        ' m_FlagOpt is held true while the two line-spacing options are wired and preset from
        ' m_FlagStepByStepInput; the handler is attached to Click despite its name.
        m_FlagOpt = True

        OptGyokan(0) = OptGyokan0
        OptGyokan(1) = OptGyokan1

        OptGyokan(0).Tag = 0
        OptGyokan(1).Tag = 1

        AddHandler OptGyokan(0).Click, AddressOf OptGyokan_CheckedChanged
        AddHandler OptGyokan(1).Click, AddressOf OptGyokan_CheckedChanged

        If m_FlagStepByStepInput = True Then
            OptGyokan(1).Checked = True
        Else
            OptGyokan(0).Checked = True
        End If

        m_FlagOpt = False

        MenuSetting()

        ' The panels are built here once per Load; lblBrushLoad creates fresh labels and handlers
        ' each time it runs.
        lblBrushLoad()
        MakePanelLineWeight()
        MakePanelPenStyle()
        MakePoleWidth()

        SetCombo()

        SetRectEmpty(m_TrimRect)
        FlagTrimShown = False

        ToolTip1.SetToolTip(Me.btnMaximize, "豆図最大化")
        InitialAllReset(True)
        ToolbarZorderButtonEnabledChange()
        ResetReDoUnDo()

        RegFromAlbum(True)

        ' The title text is read after RegFromAlbum(True) has run for this picture.
        strTitleText = TitleArray(emPicNum)
        FlagTab = True
        SSTab1.SelectedIndex = 0

        hBitmap = 0.0#

        FlagResize = True

        ' If the saved window rectangle is rejected by IsLocationValid, SetCommentInfoWindowPos
        ' replaces it before it is applied.
        If Thumbnail.IsLocationValid(m_CommentInfoLeft, m_CommentInfoTop, m_CommentInfoWidth, m_CommentInfoHeight, m_CommentInfoWindowState) = False Then

            SetCommentInfoWindowPos()

        End If

        ' A saved Normal or Minimized state both open as Normal at the saved bounds. For
        ' Maximized, the bounds are applied before maximizing, so restoring the window returns to
        ' the saved size, and OldScaleWidth and OldScaleHeight record the un-maximized client
        ' size.
        If m_CommentInfoWindowState = FormWindowState.Normal Or m_CommentInfoWindowState = FormWindowState.Minimized Then

            Me.SetBounds(m_CommentInfoLeft, m_CommentInfoTop, m_CommentInfoWidth, m_CommentInfoHeight)

            Me.WindowState = FormWindowState.Normal

            OldScaleWidth = Me.ClientRectangle.Width
            OldScaleHeight = Me.ClientRectangle.Height

        ElseIf m_CommentInfoWindowState = FormWindowState.Maximized Then

            SetBounds(m_CommentInfoLeft, m_CommentInfoTop, m_CommentInfoWidth, m_CommentInfoHeight)

            OldScaleWidth = Me.ClientRectangle.Width
            OldScaleHeight = Me.ClientRectangle.Height

            Me.WindowState = m_CommentInfoWindowState

        End If

        Me.Visible = True
        Me.Refresh()

        FlagResize = False
        FlagCommentInfoOnceLoad = True

        ' The counter reads picture number over total, for example "3/12"; with string operands +
        ' concatenates.
        TotalKosu = GetTotalKosu(m_TotalpageNum)
        Me.LabelPageNum.Text = CStr(emPicNum) + "/" + CStr(TotalKosu)
        FlagTextChange = True
        ' Title controls follow the page's title flag; the copy-from-previous button is off for
        ' picture 1 because it has no predecessor.
        If GetFlagTitle(emPageNum) = True Then
            'フラグがTrueだったらくっきり表示して、フラグがFalseだったら枠だけ表示し背景を白にし中を見えなくする。
            Me.Label1.Enabled = True
            btnAllPictureForPresentTitle.Enabled = True
            If emPicNum = 1 Then

                btnForBeforeTitle.Enabled = False

            Else

                btnForBeforeTitle.Enabled = True

            End If
            TextTitle.Enabled = True
            RefreshTitleText(emPicNum)
        Else
            Me.Label1.Enabled = False
            btnAllPictureForPresentTitle.Enabled = False
            btnForBeforeTitle.Enabled = False
            Me.TextTitle.Enabled = False
        End If

        ' Comment controls follow the page's comment flag, but btnForBeforeMamezu depends only on
        ' whether this is picture 1, so it can stay enabled even when comments are off.
        If GetFlagComment(emPageNum) = True Then
            'フラグがTrueだったらくっきり表示して、フラグがFalseだったら枠だけ表示し背景を白にし中を見えなくする。
            Me.Label2.Enabled = True
            Me.Frame2.Enabled = True
            Me.OptGyokan(0).Enabled = True
            Me.OptGyokan(1).Enabled = True
            If emPicNum = 1 Then
                btnForBeforeComment.Enabled = False
                btnForBeforeMamezu.Enabled = False
            Else
                btnForBeforeComment.Enabled = True
                btnForBeforeMamezu.Enabled = True
            End If
            TextComment.Enabled = True
            RefreshCommentText(emPicNum)
        Else
            Me.Label2.Enabled = False
            Me.Frame2.Enabled = False
            Me.OptGyokan(0).Enabled = False
            Me.OptGyokan(1).Enabled = False
            Me.btnForBeforeComment.Enabled = False
            If emPicNum = 1 Then
                btnForBeforeMamezu.Enabled = False
            Else
                btnForBeforeMamezu.Enabled = True
            End If

            Me.TextComment.Enabled = False
        End If

        ' The checkboxes mirror the delete flags, and the two apply buttons are enabled when at
        ' least one of them is set.
        If FlagDeleteObject = True Then
            chkDeleteObject.Checked = True
        Else
            chkDeleteObject.Checked = False
        End If

        If FlagDeleteTitleComment = True Then
            chkDeleteTitleComment.Checked = True
        Else
            chkDeleteTitleComment.Checked = False
        End If

        If FlagDeleteObject = True Or FlagDeleteTitleComment = True Then
            btnAllPage.Enabled = True
            btnThisPic.Enabled = True
        Else
            btnAllPage.Enabled = False
            btnThisPic.Enabled = False
        End If

        ' Raised before the title and comment text were loaded and lowered here, after all
        ' controls are set.
        OptGyokan(0).TabStop = False
        OptGyokan(1).TabStop = False
        FlagTextChange = False

        ' Ends with FlagFormLoad and FlagResize true; CommentInfo_Shown lowers FlagResize after
        ' its own layout.
        FlagNewTab1 = True
        m_FlagGasituChange = False
        FlagFormLoad = True
        FlagResize = True
        OldWindowState = Me.WindowState

        ' The client size is captured again because the window state may have changed since it was
        ' last recorded.
        If Me.WindowState = FormWindowState.Normal Then
            'WindowState.Normalを最速で検出するロジック
            OldScaleWidth = Me.ClientRectangle.Width
            OldScaleHeight = Me.ClientRectangle.Height
        End If

        ' An open frmRegWordList is closed and shown again with this form as its owner, so it
        ' stays above this form.
        If IsFormShown("frmRegWordList") Then
            frmRegWordList.Close()
            frmRegWordList.Show(Me)
        End If
        FlagVerifyPolyLineCurve = False

        ToolBarVisibleTrue()

        m_FlagKeyDown = False

    End Sub

#End Region
End Class
End Namespace

' Sets up and drives an object-format dialog with up to four tab pages. On load it places the
' form, records the selected objects' starting attributes and wires the position and ratio text
' boxes. It then shows only the tab pages that the selected object kinds need, maps each page to
' its visible position in TabMap, and passes the chosen tab to FormatSetting. Colour picks from
' the shared brush panel land in index fields, which the Paint handlers draw as swatches. Setting
' or removing a line colour also rebuilds or clears the matching pen-style and line-weight combo
' boxes.
Namespace FreePhotomasterPro.NET
Partial Public Class frmObjectFormat
    Inherits System.Windows.Forms.Form
    '強制的に作成インスタンスに対して作成

    Private _tabPageManager As TabPageManager
    ''' <summary>
    ''' Load puts txtPos0 to txtPos3 into slots 0 to 3 directly, so this array must already have at
    ''' least four elements when Load runs.
    ''' </summary>
    Private txtPos() As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Load fills slots 0 and 1 from txtBi0 and txtBi1, so the array needs at least two elements
    ''' before Load.
    ''' </summary>
    Private txtBi() As System.Windows.Forms.TextBox
    ''' <summary>
    ''' True only while Load is running; SSTab1_SelectedIndexChanged returns early while it is set,
    ''' so tab changes made during setup do not trigger FormatSetting.
    ''' </summary>
    Dim FlagTab1 As Boolean
    ''' <summary>
    ''' Load resets every element to False before it selects the first tab.
    ''' </summary>
    Dim FlagTab() As Boolean

    ''' <summary>
    ''' Palette index for the fill colour, resolved through mObjectDraw.retColor; -1 means no fill,
    ''' and InValidSetting and InitSetting are painted as white and grey.
    ''' </summary>
    Private emBackColorIndex As Integer
    ''' <summary>
    ''' Palette index for the line colour; -1 means no line and goes together with emPenStyle being
    ''' mm_PS_NULL.
    ''' </summary>
    Private emLineColorIndex As Integer
    ''' <summary>
    ''' Index into the ObjLineWeight list, where 0 is 0.25pt and 9 is 6.0pt; the two sentinel
    ''' constants are also handled.
    ''' </summary>
    Private emLineWeightIndex As Integer
    ''' <summary>
    ''' Pen style the line-style combo box is rebuilt from; lblNoBrush_Click sets it to mm_PS_NULL
    ''' when the line colour is removed.
    ''' </summary>
    Private emPenStyle As cPenStyle
    ''' <summary>
    ''' Pen style that lblBrush_Click copies back into emPenStyle when a line colour is picked
    ''' again, undoing the mm_PS_NULL.
    ''' </summary>
    Private emFormerPenStyle As cPenStyle
    ''' <summary>
    ''' Palette index for the text colour; lblBrush_Click shows it by setting
    ''' PanelFontColor.BackColor directly, not through a Paint handler.
    ''' </summary>
    Private emFontColorIndex As Integer
    ''' <summary>
    ''' Pole counterparts of the fields above; the pole line colour, weight and pen style follow the
    ''' same -1 and mm_PS_NULL rules as the ordinary line.
    ''' </summary>
    Private emPoleBackColorIndex As Integer
    Private emPoleForeColorIndex As Integer
    Private emPoleLineColorIndex As Integer
    Private emPoleLineWeightIndex As Integer
    Private emPolePenStyle As cPenStyle
    Private emPoleFormerPenStyle As cPenStyle

    ''' <summary>
    ''' Records which attribute the shared brush panel is editing, so lblBrush_Click and
    ''' lblNoBrush_Click know which index field to write.
    ''' </summary>
    Private BrushSelect As EnumBrushSelect
    ''' <summary>
    ''' Maps page number 0 to 3 (Yoko, Kaku, Caption, Haichi) to that page's position among the
    ''' visible tabs, or -1 when the page is hidden.
    ''' </summary>
    Private TabMap() As Integer
    ''' <summary>
    ''' Load resets this preview-refresh flag to False.
    ''' </summary>
    Private emFlagAlphaBlendRefreshDirty As Boolean

    ''' <summary>
    ''' Sentinel values found in the index fields. InValidSetting paints a white swatch and clears
    ''' the combo selection. InitSetting paints a grey swatch.
    ''' </summary>
    Private Const InValidSetting As Integer = -1000
    Private Const InitSetting As Integer = 1000

    Friend WithEvents SSTab1 As System.Windows.Forms.TabControl 'TabControl オブジェクトを宣言
    Public WithEvents txtPos0 As System.Windows.Forms.TextBox
    Public WithEvents txtPos1 As System.Windows.Forms.TextBox
    Public WithEvents txtPos2 As System.Windows.Forms.TextBox
    Public WithEvents txtPos3 As System.Windows.Forms.TextBox
    Public WithEvents txtBi1 As System.Windows.Forms.TextBox
    Public WithEvents txtBi0 As System.Windows.Forms.TextBox
    Public WithEvents ObjPenStyle As System.Windows.Forms.ComboBox
    Public WithEvents ObjLineWeight As System.Windows.Forms.ComboBox
    Public WithEvents Label61 As System.Windows.Forms.Label
    Public WithEvents Label62 As System.Windows.Forms.Label
    Public WithEvents ObjBeginArrowHeadStyle As System.Windows.Forms.ComboBox
    Public WithEvents ObjEndArrowHeadStyle As System.Windows.Forms.ComboBox
    Friend WithEvents PanelLineColor As System.Windows.Forms.Panel
    Friend WithEvents PanelBackColor As System.Windows.Forms.Panel
    Friend WithEvents PanelFontColor As System.Windows.Forms.Panel
    Friend WithEvents ObjLineColor As ComboBoxEx
    Friend WithEvents ObjBackColor As ComboBoxEx


    Private Sub frmObjectFormat_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Leave
    End Sub

    ''' <summary>
    ''' Any click on the form body closes the floating colour panel; SSTab1_MouseDown and a tab
    ''' change do the same.
    ''' </summary>
    Private Sub frmObjectFormat_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        PanelBrush.Visible = False
        FlagPanelBrushShow = False
    End Sub

    ''' <summary>
    ''' Setup order matters here: FlagTab1 is raised first, the tab pages are then hidden and shown,
    ''' and FormatSetting is called once at the end before FlagTab1 is lowered.
    ''' </summary>
    Private Sub frmObjectFormat_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


        'フォーム非表示時の透明化調整を行う
        Opacity = 100
        ' If the stored position is rejected, the form is centred over Owner and that position is
        ' saved for next time. For example, an Owner at Left 100 and Width 800 with a form Width
        ' of 400 gives Left 100 + (800 - 400) / 2 = 300. This branch needs Owner to be set.
        If Not IsLocationValid(cPublicVar.m_frmObjectFormatLeft, cPublicVar.m_frmObjectFormatTop, Me) Then
            Location = New Point(Owner.Left + (Owner.Width - Width) / 2, Owner.Top + (Owner.Height - Height) / 2)
            cPublicVar.m_frmObjectFormatLeft = Left
            cPublicVar.m_frmObjectFormatTop = Top
        Else
            Location = New Point(cPublicVar.m_frmObjectFormatLeft, cPublicVar.m_frmObjectFormatTop)
        End If

        ' The dialog result stays Cancel unless another handler changes it.
        m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel

        Dim ii As Integer
        Dim selectIndex As Integer

        ' Hiding and showing pages and setting SelectedIndex below can raise SelectedIndexChanged;
        ' this flag makes that handler return early until the end of Load.
        FlagTab1 = True

        Call lblBrushLoad()

        ' PanelBrush goes into the form's own control collection rather than a tab page, so hiding
        ' a tab page does not hide it.
        Me.Controls.Add(PanelBrush)


        ' Both arrow-head lists are owner-drawn, so their items appear only through their DrawItem
        ' painting.
        ObjBeginArrowHeadStyle.DrawMode = DrawMode.OwnerDrawFixed
        ObjEndArrowHeadStyle.DrawMode = DrawMode.OwnerDrawFixed

        'プレビュー更新状態の初期化
        emFlagAlphaBlendRefreshDirty = False

        '保存用属性値の設定
        SetInitialSelectedObjectAttri()
        ' The starting attributes are captured before any control is filled or any tab is chosen.
        StoreAlphaBlendSelectedObjectAttri()

        ' Each box's Tag holds its array index, so the shared KeyPress handler can tell which box
        ' raised the event.
        txtPos(0) = txtPos0
        txtPos(1) = txtPos1
        txtPos(2) = txtPos2
        txtPos(3) = txtPos3
        For ii = 0 To UBound(txtPos)
            ' The Nothing check skips any slot beyond those filled above.
            If Not txtPos(ii) Is Nothing Then
                txtPos(ii).Tag = ii
                AddHandler txtPos(ii).KeyPress, AddressOf txtPos_KeyPress
            End If
        Next ii

        txtBi(0) = txtBi0
        txtBi(1) = txtBi1
        For ii = 0 To UBound(txtBi)
            If Not txtBi(ii) Is Nothing Then
                txtBi(ii).Tag = ii
                AddHandler txtBi(ii).Enter, AddressOf txtBi_Enter
                AddHandler txtBi(ii).KeyPress, AddressOf txtBi_KeyPress
            End If
        Next ii

        ' Before the form has been shown, the aspect-ratio lock starts switched on.
        If Not FlagfrmShown Then
            FlagLockAspectRatio = True
        End If

        ' TabPageManager hides and shows the pages of SSTab1 by page number 0 to 3; the hide/show
        ' calls below go through it.
        _tabPageManager = New TabPageManager(SSTab1)
        ' タブページの設定を参照して、初期表示を行う
        '******************************************目的を間違っている備忘録
        'タブを隠しているのにそのコントロールを使用している上に
        'コントロールの可視属性がfalseなのに選択したタブに使用できるコントロールを可視にしている。
        'ハンドルをつけて使用可能のタブのコントロールを使用可能にするべきだが、現在は全てのコントロールを可視にして
        'いる。
        '******************************************
        Dim nn As Integer

        ' 初期表示するタブページを取得

        nn = mObjectCommon.m_GetSelectedIndex()
        Dim FlagSstabYoko As Boolean
        Dim FlagSstabKaku As Boolean
        Dim FlagSstabCaption As Boolean
        Dim FlagSstabHaichi As Boolean

        ''すべてのタブページの表示を消去
        FlagSstabYoko = False
        FlagSstabKaku = False
        FlagSstabCaption = False
        FlagSstabHaichi = False
        ' All four pages start hidden. The loop then shows the pages each selected object needs,
        ' and the flags carry across iterations, so the final set is the union over all objects.
        _tabPageManager.ChangeTabPageVisible(0, False)
        _tabPageManager.ChangeTabPageVisible(1, False)
        _tabPageManager.ChangeTabPageVisible(2, False)
        _tabPageManager.ChangeTabPageVisible(3, False)


        ' Row 0 of SelectedObjectClass holds each column's object kind. GetSelectedObjectClass(nn,
        ' ii) returns that column's object, and columns returning Nothing are skipped. Because
        ' EnumKeyobj is an Object, members such as FlagTextBoxShow are resolved late, at run time.
        For ii = 0 To cDrawPicture.GetUbound(mObjectCommon.SelectedObjectClass, 1)
            Dim EnumKeyobj As Object
            Dim ObjSelect As mObjectCommon.EnumObjectSelect
            ObjSelect = mObjectCommon.SelectedObjectClass(0, ii)
            EnumKeyobj = mObjectCommon.GetSelectedObjectClass(nn, ii)
            If EnumKeyobj Is Nothing Then Continue For

            ' Text boxes and balloons need pages 0, 1 and 2. The "If Not Flag... Then hide"
            ' pattern used throughout only hides a page no earlier object asked for.
            If ObjSelect = EnumObjectSelect.mm_YokoTextBox Or ObjSelect = EnumObjectSelect.mm_TateTextBox Or ObjSelect = EnumObjectSelect.mm_LineBalloon Then
                _tabPageManager.ChangeTabPageVisible(0, True)
                _tabPageManager.ChangeTabPageVisible(1, True)
                _tabPageManager.ChangeTabPageVisible(2, True)
                FlagSstabYoko = True
                FlagSstabKaku = True
                FlagSstabCaption = True
                If Not FlagSstabHaichi Then
                    _tabPageManager.ChangeTabPageVisible(3, False)
                End If

            ElseIf ObjSelect = EnumObjectSelect.mm_Rect Or ObjSelect = EnumObjectSelect.mm_Ellipse Or ObjSelect = EnumObjectSelect.mm_Brackets Or _
                ObjSelect = EnumObjectSelect.mm_CurlyBrace Or ObjSelect = EnumObjectSelect.mm_LeftBracket Then

                _tabPageManager.ChangeTabPageVisible(0, True)
                _tabPageManager.ChangeTabPageVisible(1, True)
                FlagSstabYoko = True
                FlagSstabKaku = True
                ' Shapes show the Caption page only when their own text box is on. Without that,
                ' an earlier object's Caption page is still kept.
                If EnumKeyobj.FlagTextBoxShow Then
                    _tabPageManager.ChangeTabPageVisible(2, True)
                    FlagSstabCaption = True
                ElseIf Not FlagSstabCaption Then
                    _tabPageManager.ChangeTabPageVisible(2, False)
                End If
                If Not FlagSstabHaichi Then
                    _tabPageManager.ChangeTabPageVisible(3, False)
                End If

            ElseIf ObjSelect = EnumObjectSelect.mm_Polygon Then
                ' A closed polygon or a polyline type gets page 0; every polygon gets page 1.
                If EnumKeyobj.FreeFormType = EnumFreeFormType.mm_Polygon Then
                    _tabPageManager.ChangeTabPageVisible(0, True)
                    FlagSstabYoko = True
                ElseIf EnumKeyobj.PolyLineType = EnumPolyLineType.mm_LineTypePolyLine Then
                    _tabPageManager.ChangeTabPageVisible(0, True)
                    FlagSstabYoko = True
                End If
                If Not FlagSstabYoko Then
                    _tabPageManager.ChangeTabPageVisible(0, False)
                End If
                _tabPageManager.ChangeTabPageVisible(1, True)
                FlagSstabKaku = True
                ' 2015/07/09
                ' ｷｬﾌﾟｼｮﾝがなくなる不具合解決
                If Not FlagSstabCaption Then
                    _tabPageManager.ChangeTabPageVisible(2, False)
                End If
                If Not FlagSstabHaichi Then
                    _tabPageManager.ChangeTabPageVisible(3, False)
                End If
            ElseIf ObjSelect = EnumObjectSelect.mm_Pole Then
                _tabPageManager.ChangeTabPageVisible(0, True)
                FlagSstabYoko = True
                If Not FlagSstabKaku Then
                    _tabPageManager.ChangeTabPageVisible(1, False)
                End If
                If Not FlagSstabCaption Then
                    _tabPageManager.ChangeTabPageVisible(2, False)
                End If
                _tabPageManager.ChangeTabPageVisible(3, True)
                FlagSstabHaichi = True

            ElseIf ObjSelect = EnumObjectSelect.mm_Lead Then
                If Not FlagSstabYoko Then
                    _tabPageManager.ChangeTabPageVisible(0, False)
                End If
                _tabPageManager.ChangeTabPageVisible(1, True)
                _tabPageManager.ChangeTabPageVisible(2, True)
                FlagSstabKaku = True
                FlagSstabCaption = True
                If Not FlagSstabHaichi Then
                    _tabPageManager.ChangeTabPageVisible(3, False)
                End If
            ElseIf ObjSelect = EnumObjectSelect.mm_Arrow Then
                _tabPageManager.ChangeTabPageVisible(0, True)
                _tabPageManager.ChangeTabPageVisible(1, True)
                FlagSstabYoko = True
                FlagSstabKaku = True
                If EnumKeyobj.FlagMeasured Then
                    _tabPageManager.ChangeTabPageVisible(2, True)
                    FlagSstabCaption = True
                ElseIf Not FlagSstabCaption Then
                    _tabPageManager.ChangeTabPageVisible(2, False)
                End If
                If Not FlagSstabHaichi Then
                    _tabPageManager.ChangeTabPageVisible(3, False)
                End If

            Else  '三角、四角形、内部文字列があり同一色を設定できないオブジェクト
                ' Any kind not listed above gets pages 0 and 1 and leaves pages 2 and 3 as earlier
                ' objects set them.
                _tabPageManager.ChangeTabPageVisible(0, True)
                _tabPageManager.ChangeTabPageVisible(1, True)
                FlagSstabYoko = True
                FlagSstabKaku = True
                If Not FlagSstabCaption Then
                    _tabPageManager.ChangeTabPageVisible(2, False)
                End If
                If Not FlagSstabHaichi Then
                    _tabPageManager.ChangeTabPageVisible(3, False)
                End If
            End If
            EnumKeyobj = Nothing
        Next

        Dim MaxUbound As Integer
        MaxUbound = 0

        'Rectangle や ellipseなど初期選択されるタブはFlagSstab*がすべてtrueになる
        'そのため、タブと同じ数になり、すべてのタブを選択できるフォームとなる
        For ii = 0 To cDrawPicture.GetUbound(TabMap, 0)
            ' Every entry starts at -1 (hidden); the checks below then give the shown pages
            ' consecutive positions in page order. For example, with only Yoko and Haichi shown,
            ' TabMap becomes {0, -1, -1, 1}.
            TabMap(ii) = -1
        Next

        If FlagSstabYoko = True Then
            TabMap(0) = MaxUbound
            MaxUbound = MaxUbound + 1
        End If

        If FlagSstabKaku = True Then
            TabMap(1) = MaxUbound
            MaxUbound = MaxUbound + 1
        End If

        If FlagSstabCaption = True Then
            TabMap(2) = MaxUbound
            MaxUbound = MaxUbound + 1
        End If

        If FlagSstabHaichi = True Then
            TabMap(3) = MaxUbound
            MaxUbound = MaxUbound + 1
        End If

        For ii = 0 To cDrawPicture.GetUbound(FlagTab, 0)
            FlagTab(ii) = False
        Next

        ' The first tab is Kaku if it is shown, otherwise Haichi, otherwise Yoko. If no page is
        ' shown, TabMap(0) is still -1 and that value is used.
        If FlagSstabKaku And Not TabMap(1) = -1 Then
            selectIndex = TabMap(1)
        ElseIf FlagSstabHaichi And Not TabMap(3) = -1 Then
            selectIndex = TabMap(3)
        Else
            selectIndex = TabMap(0)
        End If

        ' FormatSetting is called directly here because FlagTab1 makes the SelectedIndexChanged
        ' handler skip it. Like the handler, it receives a visible-tab position, not a page
        ' number.
        SSTab1.SelectedIndex = selectIndex
        Call FormatSetting(selectIndex)

        ' From here on, user tab changes reach FormatSetting through SSTab1_SelectedIndexChanged.
        FlagTab1 = False

    End Sub

    ''' <summary>
    ''' A palette label's Tag carries its palette index, which goes into the field picked by
    ''' BrushSelect. The Tag must convert to Integer, or the CType call throws.
    ''' </summary>
    Private Sub lblBrush_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim ii As Integer

        ii = CType(sender, Label).Tag

        PanelBrush.Visible = False
        FlagPanelBrushShow = False

        Select Case BrushSelect
            Case EnumBrushSelect.mm_BrushColor
                emBackColorIndex = ii
                PanelBackColor.Refresh()

            ' Picking a line colour brings back the pen style saved before "no line" and rebuilds
            ' the pen and weight lists.
            Case EnumBrushSelect.mm_LineColor
                emLineColorIndex = ii
                emPenStyle = emFormerPenStyle

                PanelLineColor.Refresh()
                PenStyle_LineWeightEnable(True)

            Case EnumBrushSelect.mm_FontColor
                emFontColorIndex = ii
                ' The text colour has no Paint handler here, so the panel's BackColor shows it
                ' directly.
                PanelFontColor.BackColor = ToColor(mObjectDraw.retColor(ii))

            Case EnumBrushSelect.mm_PoleLineColor
                emPoleLineColorIndex = ii
                emPolePenStyle = emPoleFormerPenStyle

                PanelPoleLineColor.Refresh()
                PoleLineColor_PoleLineWeightEnable(True)

            Case EnumBrushSelect.mm_PoleForeColor
                emPoleForeColorIndex = ii
                PanelPoleForeColor.Refresh()

            Case EnumBrushSelect.mm_PoleBackColor
                emPoleBackColorIndex = ii
                PanelPoleBackColor.Refresh()
        End Select
    End Sub

    ''' <summary>
    ''' "No colour" writes -1 into the selected field. Text colour and pole foreground colour have
    ''' no case here, so for them this click only closes the panel.
    ''' </summary>
    Private Sub lblNoBrush_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblNoBrush.Click

        PanelBrush.Visible = False
        FlagPanelBrushShow = False

        Select Case BrushSelect
            Case EnumBrushSelect.mm_BrushColor
                emBackColorIndex = -1
                PanelBackColor.Refresh()

            Case EnumBrushSelect.mm_LineColor
                emLineColorIndex = -1
                ' With no line colour the pen style becomes mm_PS_NULL, and the style and weight
                ' controls are emptied and disabled.
                emPenStyle = cPenStyle.mm_PS_NULL

                PanelLineColor.Refresh()
                PenStyle_LineWeightEnable(False)
            Case EnumBrushSelect.mm_PoleLineColor
                emPoleLineColorIndex = -1
                emPolePenStyle = cPenStyle.mm_PS_NULL

                PanelPoleLineColor.Refresh()
                PoleLineColor_PoleLineWeightEnable(False)

            Case EnumBrushSelect.mm_PoleBackColor
                emPoleBackColorIndex = -1
                PanelPoleBackColor.Refresh()
        End Select
    End Sub

    ''' <summary>
    ''' The swatch is grey whenever the pole line combo is disabled. Otherwise the sentinels are
    ''' checked first, then any index other than -1 is looked up in the palette, and -1 shows a
    ''' white swatch labelled 線なし.
    ''' </summary>
    Private Sub PanelPoleLineColor_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PanelPoleLineColor.Paint
        Dim rct As RectangleF
        Dim sf As StringFormat = New StringFormat

        rct = New RectangleF( _
            0, _
            0, _
            DirectCast(sender, Panel).ClientRectangle.Width, _
            DirectCast(sender, Panel).ClientRectangle.Height)

        If ObjPoleLineColor.Enabled Then

            If emPoleLineColorIndex = InValidSetting Then
                '該当なし
                FillSwatch(e.Graphics, System.Drawing.Color.White, rct)
            ElseIf emPoleLineColorIndex = InitSetting Then
                '初期色
                FillSwatch(e.Graphics, ToColor(RGB(192, 192, 192)), rct)
            ElseIf emPoleLineColorIndex <> -1 Then
                FillSwatch(e.Graphics, ToColor(mObjectDraw.retColor(emPoleLineColorIndex)), rct)
            Else
                '白地に「線なし」の文字
                DirectCast(sender, Panel).BackColor = System.Drawing.Color.White
                FillSwatch(e.Graphics, System.Drawing.Color.White, New Rectangle(0, 0, DirectCast(sender, Panel).ClientRectangle.Width, DirectCast(sender, Panel).ClientRectangle.Height))
                sf.Alignment = StringAlignment.Center
                sf.LineAlignment = StringAlignment.Center
                ' The font is created and disposed on every paint; the StringFormat is disposed at
                ' the end of the method.
                Using fnt As New Font("MS UI Gothic", 10.0F)
                    e.Graphics.DrawString("線なし", fnt, Brushes.Black, rct, sf)
                End Using
            End If
        Else
            FillSwatch(e.Graphics, ToColor(RGB(192, 192, 192)), rct)
        End If
        sf.Dispose()
    End Sub

    ''' <summary>
    ''' Unlike the other swatches, this one has no -1 branch, so every value other than the two
    ''' sentinels is passed straight to retColor.
    ''' </summary>
    Private Sub PanelPoleForeColor_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PanelPoleForeColor.Paint
        Dim rct As RectangleF
        Dim sf As StringFormat = New StringFormat
        rct = New RectangleF( _
           0, _
           0, _
           DirectCast(sender, Panel).ClientRectangle.Width, _
           DirectCast(sender, Panel).ClientRectangle.Height)

        If ObjPoleForeColor.Enabled Then
            If emPoleForeColorIndex = InValidSetting Then
                '該当なし
                FillSwatch(e.Graphics, System.Drawing.Color.White, rct)
            ElseIf emPoleForeColorIndex = InitSetting Then
                '初期色
                FillSwatch(e.Graphics, ToColor(RGB(192, 192, 192)), rct)
            Else
                FillSwatch(e.Graphics, ToColor(mObjectDraw.retColor(emPoleForeColorIndex)), rct)
            End If
        Else
            FillSwatch(e.Graphics, ToColor(RGB(192, 192, 192)), rct)
        End If
        sf.Dispose()
    End Sub

    ''' <summary>
    ''' Same decision order as the pole line swatch; -1 here shows a white swatch labelled 塗りつぶしなし.
    ''' </summary>
    Private Sub PanelPoleBackColor_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PanelPoleBackColor.Paint
        Dim rct As RectangleF
        Dim sf As StringFormat = New StringFormat
        rct = New RectangleF( _
           0, _
           0, _
           DirectCast(sender, Panel).ClientRectangle.Width, _
           DirectCast(sender, Panel).ClientRectangle.Height)

        If ObjPoleBackColor.Enabled Then
            If emPoleBackColorIndex = InValidSetting Then
                '該当なし
                FillSwatch(e.Graphics, System.Drawing.Color.White, rct)
            ElseIf emPoleBackColorIndex = InitSetting Then
                '初期色
                FillSwatch(e.Graphics, ToColor(RGB(192, 192, 192)), rct)
            ElseIf emPoleBackColorIndex <> -1 Then
                FillSwatch(e.Graphics, ToColor(mObjectDraw.retColor(emPoleBackColorIndex)), rct)
            Else
                '白地に「塗りつぶしなし」の文字
                DirectCast(sender, Panel).BackColor = System.Drawing.Color.White
                FillSwatch(e.Graphics, System.Drawing.Color.White, New Rectangle(0, 0, DirectCast(sender, Panel).ClientRectangle.Width, DirectCast(sender, Panel).ClientRectangle.Height))
                sf.Alignment = StringAlignment.Center
                sf.LineAlignment = StringAlignment.Center
                Using fnt As New Font("MS UI Gothic", 10.0F)
                    e.Graphics.DrawString("塗りつぶしなし", fnt, Brushes.Black, rct, sf)
                End Using
            End If
        Else
            FillSwatch(e.Graphics, ToColor(RGB(192, 192, 192)), rct)
        End If
        sf.Dispose()
    End Sub

    ''' <summary>
    ''' Same decision order as the pole swatches, driven by emLineColorIndex and the Enabled state
    ''' of ObjLineColor.
    ''' </summary>
    Private Sub PanelLineColor_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PanelLineColor.Paint
        Dim rct As RectangleF
        Dim sf As StringFormat = New StringFormat
        rct = New RectangleF( _
           0, _
           0, _
           DirectCast(sender, Panel).ClientRectangle.Width, _
           DirectCast(sender, Panel).ClientRectangle.Height)

        If ObjLineColor.Enabled Then
            If emLineColorIndex = InValidSetting Then
                '該当なし
                FillSwatch(e.Graphics, System.Drawing.Color.White, rct)
            ElseIf emLineColorIndex = InitSetting Then
                '初期色
                FillSwatch(e.Graphics, ToColor(RGB(192, 192, 192)), rct)
            ElseIf emLineColorIndex <> -1 Then
                FillSwatch(e.Graphics, ToColor(mObjectDraw.retColor(emLineColorIndex)), rct)
            Else
                '白地に「線なし」の文字
                DirectCast(sender, Panel).BackColor = System.Drawing.Color.White
                FillSwatch(e.Graphics, System.Drawing.Color.White, New Rectangle(0, 0, DirectCast(sender, Panel).ClientRectangle.Width, DirectCast(sender, Panel).ClientRectangle.Height))
                sf.Alignment = StringAlignment.Center
                sf.LineAlignment = StringAlignment.Center
                Using fnt As New Font("MS UI Gothic", 10.0F)
                    e.Graphics.DrawString("線なし", fnt, Brushes.Black, rct, sf)
                End Using
            End If
        Else
            FillSwatch(e.Graphics, ToColor(RGB(192, 192, 192)), rct)
        End If
        sf.Dispose()
    End Sub

    ''' <summary>
    ''' Fill swatch with the same decision order; an index of -1 prints 塗りつぶしなし on white.
    ''' </summary>
    Private Sub PanelBackColor_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PanelBackColor.Paint
        Dim rct As RectangleF
        Dim sf As StringFormat = New StringFormat
        rct = New RectangleF( _
           0, _
           0, _
           DirectCast(sender, Panel).ClientRectangle.Width, _
           DirectCast(sender, Panel).ClientRectangle.Height)

        If ObjBackColor.Enabled Then
            If emBackColorIndex = InValidSetting Then
                '該当なし
                FillSwatch(e.Graphics, System.Drawing.Color.White, rct)
            ElseIf emBackColorIndex = InitSetting Then
                '初期色
                FillSwatch(e.Graphics, ToColor(RGB(192, 192, 192)), rct)
            ElseIf emBackColorIndex <> -1 Then
                FillSwatch(e.Graphics, ToColor(mObjectDraw.retColor(emBackColorIndex)), rct)
            Else
                DirectCast(sender, Panel).BackColor = System.Drawing.Color.White
                FillSwatch(e.Graphics, System.Drawing.Color.White, New Rectangle(0, 0, DirectCast(sender, Panel).ClientRectangle.Width, DirectCast(sender, Panel).ClientRectangle.Height))
                sf.Alignment = StringAlignment.Center
                sf.LineAlignment = StringAlignment.Center
                Using fnt As New Font("MS UI Gothic", 10.0F)
                    e.Graphics.DrawString("塗りつぶしなし", fnt, Brushes.Black, rct, sf)
                End Using
            End If
        Else
            FillSwatch(e.Graphics, ToColor(RGB(192, 192, 192)), rct)
        End If
        sf.Dispose()
    End Sub

    ''' <summary>
    ''' Each call creates its own SolidBrush and disposes it after one fill.
    ''' </summary>
    Private Sub FillSwatch(ByVal g As System.Drawing.Graphics, ByVal clr As System.Drawing.Color, ByVal rct As RectangleF)
        Using br As New SolidBrush(clr)
            g.FillRectangle(br, rct)
        End Using
    End Sub

    ''' <summary>
    ''' Ignored before FlagfrmShown is set and during Load. SelectedIndex counts only the visible
    ''' tabs, which matches the positions stored in TabMap.
    ''' </summary>
    Private Sub SSTab1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SSTab1.SelectedIndexChanged
        Dim selectIndex As Integer

        If Not FlagfrmShown Then Exit Sub

        If FlagTab1 Then Exit Sub

        PanelBrush.Visible = False
        FlagPanelBrushShow = False

        selectIndex = SSTab1.SelectedIndex


        Call FormatSetting(selectIndex)
    End Sub

    Private Sub SSTab1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles SSTab1.MouseDown
        PanelBrush.Visible = False
        FlagPanelBrushShow = False
    End Sub

    ''' <summary>
    ''' True rebuilds both lists from emPenStyle and emLineWeightIndex and enables them with their
    ''' labels. False empties and disables them. On Error Resume Next means a failing statement is
    ''' skipped and the method carries on.
    ''' </summary>
    Private Sub PenStyle_LineWeightEnable(ByVal blnWk As Boolean)
        On Error Resume Next

        If blnWk Then
            With ObjPenStyle '実線、丸点線、角点線、破線、一点鎖線
                ' Clearing first means repeated calls do not add the items twice.
                .Items.Clear()
                .DrawMode = DrawMode.OwnerDrawFixed
                .BeginUpdate()
                .Items.Add("実線")
                .Items.Add("丸点線")
                .Items.Add("角点線")
                .Items.Add("破線")
                .Items.Add("一点鎖線")
                ' The list order differs from the enum: SOLID goes to 0, DOT to 1, FLATDOT to 2,
                ' DASH to 3 and DASHDOT to 4. Any style not listed keeps the empty selection left
                ' by Items.Clear, mm_PS_NULL included.
                Select Case emPenStyle
                    Case cPenStyle.mm_PS_SOLID
                        .SelectedIndex = 0
                    Case cPenStyle.mm_PS_DOT
                        .SelectedIndex = 1
                    Case cPenStyle.mm_PS_DASH
                        .SelectedIndex = 3
                    Case cPenStyle.mm_PS_DASHDOT
                        .SelectedIndex = 4
                    Case cPenStyle.mm_PS_FLATDOT
                        .SelectedIndex = 2
                    Case InValidSetting
                        .SelectedIndex = -1
                End Select
                .EndUpdate()
                .Refresh()
            End With

            With ObjLineWeight  '0.25pt、0.5pt、0.75pt、1.0pt、1.5pt、2.0pt、3.0pt、4.0pt、5.0pt、6.0pt
                .Items.Clear()
                .DrawMode = DrawMode.OwnerDrawFixed
                .BeginUpdate()
                .Items.Add("0.25pt")
                .Items.Add("0.50pt")
                .Items.Add("0.75pt")
                .Items.Add("1.0pt")
                .Items.Add("1.5pt")
                .Items.Add("2.0pt")
                .Items.Add("3.0pt")
                .Items.Add("4.0pt")
                .Items.Add("5.0pt")
                .Items.Add("6.0pt")
                ' The weight index selects the list item directly, so 3 selects 1.0pt. InitSetting
                ' leaves the selection as Items.Clear left it, which is no selection.
                If emLineWeightIndex = InValidSetting Then
                    .SelectedIndex = -1
                ElseIf emLineWeightIndex = InitSetting Then
                    '初期線幅
                Else
                    .SelectedIndex = emLineWeightIndex
                End If
                .EndUpdate()
                .Refresh()
            End With
            ObjPenStyle.Enabled = True '実線、丸点線、角点線、破線、一点鎖線
            ObjLineWeight.Enabled = True
            Label62.Enabled = True
            Label61.Enabled = True
        Else
            ' The selected text is blanked before the lists are cleared and disabled.
            If Not ObjPenStyle.SelectedItem Is Nothing Then
                ObjPenStyle.SelectedText = "" '実線、丸点線、角点線、破線、一点鎖線
            End If
            If Not ObjLineWeight.SelectedItem Is Nothing Then
                ObjLineWeight.SelectedText = ""
            End If
            ObjPenStyle.Items.Clear()  '実線、丸点線、角点線、破線、一点鎖線
            ObjLineWeight.Items.Clear()
            ObjPenStyle.Enabled = False '実線、丸点線、角点線、破線、一点鎖線
            ObjLineWeight.Enabled = False
            Label62.Enabled = False
            Label61.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Pole version of PenStyle_LineWeightEnable. It only rebuilds or clears the weight list and
    ''' Label81; there is no pole pen-style list here.
    ''' </summary>
    Private Sub PoleLineColor_PoleLineWeightEnable(ByVal blnWk As Boolean)
        On Error Resume Next

        If blnWk Then
            With ObjPoleLineWeight
                .Items.Clear()
                .DrawMode = DrawMode.OwnerDrawFixed
                .BeginUpdate()
                .Items.Add("0.25pt")
                .Items.Add("0.50pt")
                .Items.Add("0.75pt")
                .Items.Add("1.0pt")
                .Items.Add("1.5pt")
                .Items.Add("2.0pt")
                .Items.Add("3.0pt")
                .Items.Add("4.0pt")
                .Items.Add("5.0pt")
                .Items.Add("6.0pt")
                ' Same mapping as the ordinary weight list: InValidSetting gives no selection,
                ' InitSetting leaves the cleared list unselected, and any other value is used as
                ' the item index.
                If emPoleLineWeightIndex = InValidSetting Then
                    .SelectedIndex = -1
                ElseIf emPoleLineWeightIndex = InitSetting Then
                    '初期線幅
                Else
                    .SelectedIndex = emPoleLineWeightIndex
                End If
                .EndUpdate()
                .Refresh()
            End With
            ObjPoleLineWeight.Enabled = True
            Label81.Enabled = True
        Else
            If Not ObjPoleLineWeight.SelectedItem Is Nothing Then
                ObjPoleLineWeight.SelectedText = ""
            End If
            ObjPoleLineWeight.Items.Clear()
            ObjPoleLineWeight.Enabled = False
            Label81.Enabled = False
        End If
    End Sub

End Class
End Namespace

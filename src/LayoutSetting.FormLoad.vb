' Prepares the album layout-settings dialog when it loads, and lays out the first tab's style
' previews. The Load handler gathers the designer's preview boxes, style labels and radio buttons
' into indexed arrays, tags each with its index and wires them to shared per-tab handlers. It then
' sets the paper, orientation, alignment and page state, and copies the current styles and
' picture-number parameters into the "em" working variables. FlagCombo, FlagOption and FlagTab are
' raised before the code changes a selection itself and lowered afterwards. ShowPaperKind turns a
' combined paper/orientation index into the two paper labels. PicAlignment1 arranges tab 1's
' previews in a grid, draws them, and then sizes the backing sheet and its scrollbar.
Namespace FreePhotomasterPro.NET
Partial Public Class LayoutSetting
    Inherits System.Windows.Forms.Form

    '************************************************
    '* FORM_Load_______________________________
    '************************************************
    Private Sub LayoutSetting_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.Opacity = 100
        FlagfrmShown = False

        ' With all painting done in WM_PAINT, user painting and double buffering, the form draws
        ' into an off-screen buffer, so the many preview boxes redrawn below flicker less.
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint Or _
                    ControlStyles.UserPaint Or _
                    ControlStyles.DoubleBuffer, True)
        Me.DoubleBuffered = True

        '2008/04/02
        '用紙単位設定を先に
        With ComboPicSizeUnit
            .Parent = Me
            .SendToBack()

            ' Index 0 of the unit combo means millimetres and index 1 means pixels; any other unit
            ' value leaves the current selection as it is.
            Select Case m_PicSizeUnit
                Case cPublicVar.EnumPicSizeUnit.MM_mm
                    .SelectedIndex = 0
                Case cPublicVar.EnumPicSizeUnit.MM_pixel
                    .SelectedIndex = 1
            End Select
        End With

        'VScrollの親をBackPanelに戻す。
        VScroll1.Parent = BackPanel1
        ' PicAlignment1 places VScroll1 from BackSheet1's position and BackPanel1's client size,
        ' so each scrollbar must be a child of its own back panel for those coordinates to match.
        VScroll2.Parent = BackPanel2
        VScroll3.Parent = BackPanel3
        VScroll4.Parent = BackPanel4

        ' The parenthesised group name of the current album tab is added to either title, for
        ' example "...設定(name)", and the wording depends on whether the dialog was opened from the
        ' button.
        Dim pGroupName As String = "(" & cAlbumMultiShow.GetAlbumGroupName(cAlbumMultiShow.m_AlbumTabIndex) & ")"
        If LayoutSettingChangeFromWhere = EnumLayoutSettingChangeFromWhere.MM_ChangeFromButton Then
            Me.Text = "アルバムレイアウト設定" & pGroupName
        Else
            Me.Text = "アルバムレイアウト変更(レイアウトを選択して下さい)" & pGroupName
        End If

        FlagOption = True

        ' Paper index 0 (A4), orientation 0 (portrait), tab 0 and sheet 1 are the starting state,
        ' and the em copies below mirror these values.
        m_FlagPaperSize = 0
        m_TYFlag = 0
        m_FlagSelectedPaper = 0
        m_SelectedPicSheetNum = 1

        m_SelectedTabNum = 0

        ' LayoutStyle counts from one while the tab number counts from zero, so tab 0 gives style
        ' 1.
        LayoutStyle = m_SelectedTabNum + 1
        emFlagSelectedPaper = m_FlagSelectedPaper
        emSelectedTabNum = m_SelectedTabNum
        emSelectedPicSheetNum = m_SelectedPicSheetNum

        emFlagPaperSize = 0
        emTYFlag = 0

        Frame1.Visible = True
        Frame2.Visible = True
        Frame3.Visible = True
        Frame4.Visible = True
        Frame5.Visible = True
        Frame6.Visible = True

        SSTab1.Visible = True

        'スタイルまつ!
        PicSheet1(0) = PicSheet10
        PicSheet1(1) = PicSheet11
        PicSheet1(2) = PicSheet12
        PicSheet1(3) = PicSheet13
        PicSheet1(4) = PicSheet14
        PicSheet1(5) = PicSheet15
        StyleName1(0) = StyleName10
        StyleName1(1) = StyleName11
        StyleName1(2) = StyleName12
        StyleName1(3) = StyleName13
        StyleName1(4) = StyleName14
        StyleName1(5) = StyleName15

        Call StyleNameClear()

        For i As Integer = 0 To 5
            Dim pic As PictureBox = PicSheet1(i)
            ' The tag holds the box's index within its tab, so a handler shared by all six boxes,
            ' such as PicSheet_DoubleClick, can find which preview raised the event from the
            ' sender alone.
            pic.Tag = i
            pic.BringToFront()

            AddHandler PicSheet1(i).MouseDown, AddressOf PicSheet1_MouseDown
            AddHandler PicSheet1(i).MouseMove, AddressOf PicSheet1_MouseMove
            AddHandler PicSheet1(i).DoubleClick, AddressOf PicSheet_DoubleClick
            AddHandler PicSheet1(i).Paint, AddressOf PicSheet1_Paint
        Next i

        PicSheet2(0) = PicSheet20
        PicSheet2(1) = PicSheet21
        PicSheet2(2) = PicSheet22
        PicSheet2(3) = PicSheet23
        PicSheet2(4) = PicSheet24
        PicSheet2(5) = PicSheet25
        StyleName2(0) = StyleName20
        StyleName2(1) = StyleName21
        StyleName2(2) = StyleName22
        StyleName2(3) = StyleName23
        StyleName2(4) = StyleName24
        StyleName2(5) = StyleName25

        For i As Integer = 0 To 5
            Dim pic As PictureBox = PicSheet2(i)
            pic.Tag = i
            pic.BringToFront()

            AddHandler PicSheet2(i).MouseDown, AddressOf PicSheet2_MouseDown
            AddHandler PicSheet2(i).MouseMove, AddressOf PicSheet2_MouseMove
            AddHandler PicSheet2(i).DoubleClick, AddressOf PicSheet_DoubleClick
            AddHandler PicSheet2(i).Paint, AddressOf PicSheet2_Paint
        Next

        PicSheet3(0) = PicSheet30
        PicSheet3(1) = PicSheet31
        PicSheet3(2) = PicSheet32
        PicSheet3(3) = PicSheet33
        PicSheet3(4) = PicSheet34
        PicSheet3(5) = PicSheet35
        StyleName3(0) = StyleName30
        StyleName3(1) = StyleName31
        StyleName3(2) = StyleName32
        StyleName3(3) = StyleName33
        StyleName3(4) = StyleName34
        StyleName3(5) = StyleName35

        For i As Integer = 0 To 5
            Dim pic As PictureBox = PicSheet3(i)
            pic.Tag = i
            pic.BringToFront()

            AddHandler PicSheet3(i).MouseDown, AddressOf PicSheet3_MouseDown
            AddHandler PicSheet3(i).MouseMove, AddressOf PicSheet3_MouseMove
            AddHandler PicSheet3(i).DoubleClick, AddressOf PicSheet_DoubleClick
            AddHandler PicSheet3(i).Paint, AddressOf PicSheet3_Paint
        Next

        PicSheet4(0) = PicSheet40
        PicSheet4(1) = PicSheet41
        PicSheet4(2) = PicSheet42
        PicSheet4(3) = PicSheet43
        PicSheet4(4) = PicSheet44
        PicSheet4(5) = PicSheet45
        StyleName4(0) = StyleName40
        StyleName4(1) = StyleName41
        StyleName4(2) = StyleName42
        StyleName4(3) = StyleName43
        StyleName4(4) = StyleName44
        StyleName4(5) = StyleName45

        For i As Integer = 0 To 5
            Dim pic As PictureBox = PicSheet4(i)
            pic.Tag = i
            pic.BringToFront()

            AddHandler PicSheet4(i).MouseDown, AddressOf PicSheet4_MouseDown
            AddHandler PicSheet4(i).MouseMove, AddressOf PicSheet4_MouseMove
            AddHandler PicSheet4(i).DoubleClick, AddressOf PicSheet_DoubleClick
            AddHandler PicSheet4(i).Paint, AddressOf PicSheet4_Paint
        Next

        'Optionコントロールを配列に設定
        OptTY(0) = OptTY0
        OptTY(1) = OptTY1

        For i As Integer = 0 To 1
            Dim rb As RadioButton = OptTY(i)
            ' Each radio button's tag stores its index in the array, in the same way as the
            ' preview boxes.
            rb.Tag = i
            AddHandler OptTY(i).CheckedChanged, AddressOf OptTY_CheckedChanged
        Next

        Option2(0) = Option20
        Option2(1) = Option21

        For i As Integer = 0 To 1
            Dim rb As RadioButton = Option2(i)
            rb.Tag = i
            AddHandler Option2(i).CheckedChanged, AddressOf Option2_CheckedChanged
        Next

        Option3(0) = Option30
        Option3(1) = Option31

        For i As Integer = 0 To 1
            Dim rb As RadioButton = Option3(i)
            rb.Tag = i
            AddHandler Option3(i).CheckedChanged, AddressOf Option3_CheckedChanged
        Next

        ' The item order sets the paper index used everywhere else: 0 A4, 1 A3, 2 B4, 3 B5, 4
        ' other; ShowPaperKind expects exactly this order.
        With ComboPaper
            .Items.Clear()
            .BeginUpdate()
            .Items.Add("A4")
            .Items.Add("A3")
            .Items.Add("B4")
            .Items.Add("B5")
            .Items.Add("その他")
            .EndUpdate()
        End With

        'コンボボックスに値を設定して
        'イベントを実行させる(コントロールと共有変数に初期値を設定)
        FlagCombo = True
        ' The list was just cleared, so moving from no selection to index 0 is a real change and
        ' raises the combo's change event while FlagCombo is set, as the comment above intends.
        ComboPaper.SelectedIndex = 0

        btnAdapt.Select()

        'ラベルテキスト設定
        lblPaperName.Text = "【" & "A4縦" & "】"
        ' This bracketed text is temporary: ShowPaperKind replaces both labels later in this
        ' method.
        lblPaperSize.Text = "横" & 210.ToString & "×縦" & 297.ToString
        FlagCombo = False

        FlagOption = True
        ' Portrait is checked, and then both orientation buttons are disabled and greyed, so
        ' orientation cannot be changed from this dialog.
        OptTY(0).Checked = True

        OptTY(0).Enabled = False '_FF
        OptTY(1).Enabled = False '_FF

        FlagOption = False

        OptTY(0).BackColor = System.Drawing.Color.Transparent
        OptTY(0).ForeColor = System.Drawing.Color.DarkGray

        OptTY(1).BackColor = System.Drawing.Color.Transparent
        OptTY(1).ForeColor = System.Drawing.Color.DarkGray

        保存.Enabled = False
        読込.Enabled = False
        レイアウト編集2.Enabled = False
        レイアウト編集3.Enabled = False
        レイアウト編集4.Enabled = False
        登録.Enabled = False
        既定に戻す.Enabled = False

        ' The page number is chosen as follows. For a single page it is m_PageNumL. For a spread,
        ' a selected page equal to m_PageNumL or the page after it is used as it is. Otherwise the
        ' left page is used, and 0 becomes 1. Example: m_PageNumL=4 with selected page 5 gives 5;
        ' with selected page 7 it gives 4.
        Dim pnumber As Integer
        If LayoutType = cPublicVar.LayoutPage.SinglePage Then
            pnumber = cPublicVar.m_PageNumL
        Else
            If cPublicVar.m_SelectedPageNum = cPublicVar.m_PageNumL Or cPublicVar.m_SelectedPageNum = (cPublicVar.m_PageNumL + 1) Then
                If cPublicVar.m_SelectedPageNum = 0 Then
                    If cPublicVar.m_PageNumL = 0 Then
                        pnumber = 1
                    Else
                        pnumber = cPublicVar.m_PageNumL + 1
                    End If
                Else
                    pnumber = cPublicVar.m_SelectedPageNum
                End If
            Else
                If cPublicVar.m_PageNumL = 0 Then
                    pnumber = 1
                Else
                    pnumber = cPublicVar.m_PageNumL
                End If
            End If
        End If

        ' Only 1 to UBound(tmPageInfo) is accepted. Any other result, such as 0 before pages
        ' exist, resets both pnumber and the selected page to 1.
        If pnumber > 0 And pnumber <= UBound(cPublicVar.tmPageInfo) Then
        Else
            'ページ設定より前の場合
            cPublicVar.m_SelectedPageNum = 1
            pnumber = 1
        End If

        '2008/04/02
        emPageNum = pnumber
        '2008/04/02
        cAlbum1.SetPicMamezuSize(cAlbum1.m_OldsPictureSize, cAlbum1.m_OldsMamezuSize, emFlagPaperSize)

        ' The tab number was set to 0 above, so Frame6 and the alignment buttons are enabled here;
        ' the Else branch only applies to tabs 2 and 3.
        If (emSelectedTabNum = 0 Or emSelectedTabNum = 1) Then
            Frame6.Enabled = True
            Option3(0).Enabled = True
            Option3(1).Enabled = True
        Else
            Frame6.Enabled = False
            Option3(0).Enabled = False
            Option3(1).Enabled = False
        End If

        ' The index packs paper and orientation as paper*2+orientation. For example, B4 (2) in
        ' landscape (1) gives 5, which shows B4横 257×364 swapped to 364×257.
        ShowPaperKind(emFlagPaperSize * 2 + emTYFlag)
        ShowYohaku()

        CheckPageNumber.Checked = m_FlagShowNumber
        LabelFileName.Text = LayoutFileName

        FlagCombo = True
        FlagOption = True

        ComboPaper.SelectedIndex = emFlagPaperSize
        OptTY(emTYFlag).Checked = True

        FlagOption = False
        FlagCombo = False

        '変数に退避
        emFlagCommentAlign = m_FlagCommentAlign
        If emFlagCommentAlign = False Then
            Option3(0).Checked = True
        Else
            Option3(1).Checked = True
        End If

        ' The array flag chooses both the checked button and the illustration: True gives
        ' Option2(0) with the 上下 image, and False gives Option2(1) with the 左右 image.
        If m_FlagTYArray = True Then
            Option2(0).Checked = True
            Image1.Image = My.Resources.Resources.上下
            emFlagTYArray = True
        Else
            Option2(1).Checked = True
            Image1.Image = My.Resources.Resources.左右
            emFlagTYArray = False
        End If

        LabelPic.BackColor = cAlbum2.ToColor(RGB(185, 185, 255))
        LabelTitle.BackColor = cAlbum2.ToColor(RGB(22, 142, 9))
        LabelComment.BackColor = cAlbum2.ToColor(RGB(255, 255, 255))
        LabelHeader.BackColor = cAlbum2.ToColor(RGB(255, 210, 166))
        LabelFooter.BackColor = cAlbum2.ToColor(RGB(196, 255, 255))

        TabIndicate = emSelectedTabNum
        curTop1 = 0
        curTop2 = 0
        curTop3 = 0
        curTop4 = 0

        '旧スタイルを退避
        For i As Integer = 0 To 3
            For j As Integer = 0 To 5
                For k As Integer = 0 To 9
                    emStyle(i, j, k) = tmStyle(i, j, k)
                    emLayoutName(i, j, k) = tmLayoutName(i, j, k)
                Next
            Next
        Next

        For i As Integer = 0 To 9
            emNumberInfomation(i) = tmNumberInfomation(i)
        Next i

        '2007/07/26パラメータを変数に退避
        emPictureDateFormat = mPicNum.m_PictureDateFormat
        emstrDatePrefix = mPicNum.m_strDatePrefix
        emFlagDatePrefix = mPicNum.m_FlagDatePrefix
        emFileExtention = mPicNum.m_FileExtention
        emPicNumFormat = mPicNum.m_PicNumFormat
        emstrPicNumFormatLeft = mPicNum.m_strPicNumFormatLeft
        emstrPicNumFormatRight = mPicNum.m_strPicNumFormatRight
        emPicStartNum = mPicNum.m_PicStartNum

        Call SetPaperSizeLimitAndSo()

        ' The tab control is hidden while FlagTab is raised and its index is set. The selected
        ' tab's backing sheet is also hidden; PicAlignment1 shows BackSheet1 again only after its
        ' layout is finished.
        SSTab1.Visible = False

        FlagTab = True
        SSTab1.SelectedIndex = emSelectedTabNum

        Select Case emSelectedTabNum
            Case 0
                BackSheet1.Visible = False
            Case 1
                BackSheet2.Visible = False
            Case 2
                BackSheet3.Visible = False
            Case 3
                BackSheet4.Visible = False
        End Select

        ' The dialog result defaults to Cancel until other code sets a different one.
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel

        Me.Refresh()
        FlagOption = False

        CheckTCAlternated.Checked = m_FlagTCAlternated

        ' The saved bounds are recomputed when IsLocationValid rejects them, or when the right or
        ' bottom edge lies inside the minimum size. For example, Left −800 with Width 700 ends at
        ' −100, which is below any positive minimum width.
        If Thumbnail.IsLocationValid(m_LayoutSettingLeft, m_LayoutSettingTop, m_LayoutSettingWidth, m_LayoutSettingHeight, m_LayoutSettingWindowState) = False Then
            cDrawPicture.SetLayoutSettingWindowPos()
        End If

        If (m_LayoutSettingLeft + m_LayoutSettingWidth) < Me.MinimumSize.Width _
            Or (m_LayoutSettingTop + m_LayoutSettingHeight) < Me.MinimumSize.Height Then
            cDrawPicture.SetLayoutSettingWindowPos()
        End If

        ' A saved minimized state is restored as Normal. For a maximized window the bounds are set
        ' before maximizing, so restoring the window later returns it to the saved rectangle.
        If m_LayoutSettingWindowState = FormWindowState.Normal Or m_LayoutSettingWindowState = FormWindowState.Minimized Then
            Me.SetBounds(m_LayoutSettingLeft, m_LayoutSettingTop, m_LayoutSettingWidth, m_LayoutSettingHeight)
            Me.WindowState = FormWindowState.Normal
        ElseIf m_LayoutSettingWindowState = FormWindowState.Maximized Then
            Me.SetBounds(m_LayoutSettingLeft, m_LayoutSettingTop, m_LayoutSettingWidth, m_LayoutSettingHeight)
            Me.WindowState = m_LayoutSettingWindowState
        End If

        CheckOtherGroupApply.Checked = False '他のグループに適用するのチェック

        'プロパティ
        emFlagPicAutoRotation = m_FlagPicAutoRotation

        ' Applying the layout to other groups is only offered when the dialog was opened from the
        ' button.
        If LayoutSettingChangeFromWhere = EnumLayoutSettingChangeFromWhere.MM_ChangeFromButton Then
            CheckOtherGroupApply.Enabled = True
        Else
            CheckOtherGroupApply.Enabled = False
        End If

        Me.Visible = True
        Me.Refresh()

    End Sub

    ''' <summary>
    ''' Even indexes are portrait and odd indexes landscape, and the text gives width × height in
    ''' millimetres. Indexes 8 and 9 use the user paper, with landscape swapping mUserYoko and
    ''' mUserTate. Any index outside 0–9 leaves both labels as they are but still refreshes them.
    ''' </summary>
    Private Sub ShowPaperKind(ByVal Index As Integer)

        '用紙の種類等の表示

        Select Case Index
            Case 0 'FlagPaperSize,TYFlag
                lblPaperName.Text = "<" & "A4縦" & ">"
                lblPaperSize.Text = "横" & 210.ToString & "×縦" & 297.ToString & "mm"
            Case 1 'FlagPaperSize,TYFlag
                lblPaperName.Text = "<" & "A4横" & ">"
                lblPaperSize.Text = "横" & 297.ToString & "×縦" & 210.ToString & "mm"

            Case 2 'FlagPaperSize,TYFlag
                lblPaperName.Text = "<" & "A3縦" & ">"
                lblPaperSize.Text = "横" & 297.ToString & "×縦" & 420.ToString & "mm"
            Case 3 'FlagPaperSize,TYFlag
                lblPaperName.Text = "<" & "A3横" & ">"
                lblPaperSize.Text = "横" & 420.ToString & "×縦" & 297.ToString & "mm"

            Case 4 'FlagPaperSize,TYFlag
                lblPaperName.Text = "<" & "B4縦" & ">"
                lblPaperSize.Text = "横" & 257.ToString & "×縦" & 364.ToString & "mm"

            Case 5 'FlagPaperSize,TYFlag
                lblPaperName.Text = "<" & "B4横" & ">"
                lblPaperSize.Text = "横" & 364.ToString & "×縦" & 257.ToString & "mm"

            Case 6 'FlagPaperSize,TYFlag
                lblPaperName.Text = "<" & "B5縦" & ">"
                lblPaperSize.Text = "横" & 182.ToString & "×縦" & 257.ToString & "mm"

            Case 7 'FlagPaperSize,TYFlag
                lblPaperName.Text = "<" & "B5横" & ">"
                lblPaperSize.Text = "横" & 257.ToString & "×縦" & 182.ToString & "mm"
            Case 8 'FlagPaperSize,TYFlag
                lblPaperName.Text = "<" & m_UserPaperName & "縦" & ">"
                lblPaperSize.Text = "横" & mUserYoko & "×縦" & mUserTate & "mm"
            Case 9 'FlagPaperSize,TYFlag
                lblPaperName.Text = "<" & m_UserPaperName & "横" & ">"
                lblPaperSize.Text = "横" & mUserTate & "×縦" & mUserYoko & "mm"
        End Select

        lblPaperName.Refresh()
        lblPaperSize.Refresh()

    End Sub

    Public Sub PicAlignment1()

        'タブ1を置く
        Dim payh1 As Integer 'ピクチャーシートの縦方向開始位置
        Dim x1 As Integer    '第nピクチャーシートの横方向開始位置
        Dim y1 As Integer    '第nピクチャーシートの縦方向開始位置
        Dim wx1 As Integer   '各ピクチャーシートの幅（ピクセル）
        Dim wy1 As Integer   '各ピクチャーシートの高さ（ピクセル）
        Dim dy1 As Integer   '間隔

        Dim tx1 As Integer 'x座標（1列目の始まり位置）
        Dim xadd1 As Integer '各列ごとの間隔

        Dim h1 As Integer  '各行のピクチャーシート高さ（クリック時）

        'ピクチャーシート全体の幅
        Dim wxall As Integer
        Dim num1 As Integer
        Dim i As Integer
        Dim j As Integer

        ' num1 must be at least 1, because StyleName1(num1 - 1) is read after the loops. Load
        ' assigns only indexes 0 to 5 of the arrays.
        num1 = PicSheetNum(1)

        If Option3(0).Checked = True Then
            LabelStyle1.Text = "■" & "スタイル1 〈タイトル右/コメント右〉"
        ElseIf Option3(1).Checked = True Then
            LabelStyle1.Text = "■" & "スタイル1 〈タイトル左/コメント左〉"
        End If

        BackSheet1.Width = BackPanel1.ClientRectangle.Width
        curTop1 = 0
        BackSheet1.Top = 0
        VScroll1.Value = 0

        ' Orientation 0 arranges portrait-shaped sheets (VSheet's size) in three columns; any
        ' other value arranges landscape-shaped sheets (HSheet's size) in two columns.
        If emTYFlag = 0 Then
            j = 3

            'ピクチャーボックス１の幅
            wx1 = VSheet.Width             '縦長タイプ
            wy1 = VSheet.Height            '縦長タイプ

            'ピクチャーシート全体の幅
            wxall = BackSheet1.ClientRectangle.Width
            ' The free width is split into six margins, and the result is rounded to an Integer.
            ' For example, a width of 600 with sheets of 150 gives (600−450)/6 = 25.
            xadd1 = (wxall - wx1 * 3) / (3 * 2)
            dy1 = CMillToPixelY * 2
            ' One row pitch is gap + sheet + gap + label height. Each sheet's top is row*h1 +
            ' 2*dy1, and its label sits one gap below the sheet's bottom.
            h1 = dy1 + wy1 + dy1 + StyleName1(0).Height
            PicSheet1(0).SetBounds(xadd1, dy1 * 2, wx1, wy1) '横位置、縦位置、幅、高さを指定してコントロールのサイズと位置を変更します。
            ' Height is left out of the specified bounds, so the 0 passed here is ignored and the
            ' label keeps its designed height.
            StyleName1(0).SetBounds(xadd1, dy1 + wy1 + dy1 * 2, wx1, 0, BoundsSpecified.X Or BoundsSpecified.Y Or BoundsSpecified.Width)
            For i = 1 To num1 - 1
                StyleName1(i).BringToFront()

                ' Sheet i goes to column i Mod 3 and row i \ 3. With the numbers above, column 1
                ' starts at 1*(150+42.5)+25 = 217.5, which rounds to 218 when assigned to an
                ' Integer.
                x1 = i Mod j
                payh1 = i \ j

                With PicSheet1(i)
                    ' Each box is hidden while it moves and then shown and refreshed, so it is
                    ' redrawn at its new position and not painted partway through the move.
                    .Visible = False
                    tx1 = x1 * (wx1 + xadd1 * 1.7) + xadd1
                    y1 = payh1 * h1 + dy1 * 2
                    .SetBounds(tx1, y1, wx1, wy1) '横位置、縦位置、幅、高さを指定してコントロールのサイズと位置を変更します。
                    .Visible = True
                    .Refresh()
                End With

                With StyleName1(i)
                    .Visible = False
                    tx1 = x1 * (wx1 + xadd1 * 1.7) + xadd1
                    y1 = payh1 * h1 + dy1 + wy1 + dy1 * 2
                    .SetBounds(tx1, y1, wx1, 0, BoundsSpecified.X Or BoundsSpecified.Y Or BoundsSpecified.Width)

                    .BringToFront()
                    .Visible = True
                    .Refresh()
                End With
            Next i
        Else
            j = 2
            'ピクチャーボックス１の幅
            wx1 = HSheet.Width     '横長タイプ
            wy1 = HSheet.Height    '横長タイプ
            'ピクチャーシート全体の幅
            wxall = BackSheet1.ClientRectangle.Width
            ' The landscape case uses the same formulas with two columns, so the free width is
            ' split into four margins; for example, (600−2*200)/4 = 50.
            xadd1 = (wxall - wx1 * 2) / (2 * 2)
            dy1 = CMillToPixelY * 2
            h1 = dy1 + wy1 + dy1 + StyleName1(0).Height
            PicSheet1(0).SetBounds(xadd1, dy1 * 2, wx1, wy1)
            StyleName1(0).SetBounds(xadd1, dy1 + wy1 + dy1 * 2, wx1, 0, BoundsSpecified.X Or BoundsSpecified.Y Or BoundsSpecified.Width)
            For i = 1 To num1 - 1
                x1 = i Mod j
                payh1 = i \ j
                With PicSheet1(i)
                    .Visible = False
                    tx1 = x1 * (wx1 + xadd1 * 1.7) + xadd1
                    y1 = payh1 * h1 + dy1 * 2
                    .SetBounds(tx1, y1, wx1, wy1)
                    .Visible = True
                    .Refresh()
                End With
                With StyleName1(i)
                    .Visible = False
                    tx1 = x1 * (wx1 + xadd1 * 1.7) + xadd1
                    y1 = payh1 * h1 + dy1 + wy1 + dy1 * 2
                    .SetBounds(tx1, y1, wx1, 0, BoundsSpecified.X Or BoundsSpecified.Y Or BoundsSpecified.Width)
                    .BringToFront()
                    .Visible = True
                    .Refresh()
                End With

            Next i
        End If

        ' Pending window messages are handled before each template is drawn, so paints and input
        ' are processed between drawings of a long redraw.
        For i = 0 To num1 - 1
            Application.DoEvents()
            TemplateDraw1(i)
        Next

        'ボックスの高さを求める。
        With StyleName1(num1 - 1)
            ' The sheet extends 50*CMillToPixelY below the last label, but never becomes shorter
            ' than the panel's client area, so the backing sheet always fills the panel.
            BackSheet1.Height = .Top + .Height + 50 * CMillToPixelY
            If BackSheet1.Height < BackPanel1.ClientRectangle.Height Then
                BackSheet1.Height = BackPanel1.ClientRectangle.Height
            End If
            HScroll1.Visible = False
            ' The scrollbar is shown only when the last label's bottom edge is below the panel's
            ' visible height. It then spans the panel's right edge from the sheet's top.
            VScroll1.Visible = (.Top + .Height) > BackPanel1.ClientRectangle.Height
            VScroll1.BringToFront()
            If (.Top + .Height) > BackPanel1.ClientRectangle.Height Then
                With VScroll1
                    .SetBounds(BackSheet1.Left + BackSheet1.Width - .Width, BackSheet1.Top, .Width, BackPanel1.ClientRectangle.Height)
                    ' Adding LargeChange - 1 lets the thumb reach Maximum - LargeChange + 1, the
                    ' largest value a user can scroll to. The label's Top and Height are read
                    ' through StyleName1, because inside this With they would refer to VScroll1.
                    .Maximum = (StyleName1(num1 - 1).Top + StyleName1(num1 - 1).Height) - BackPanel1.ClientRectangle.Height + 50 * CMillToPixelY + .LargeChange - 1
                End With
            End If
        End With

        ' The sheet hidden in Load becomes visible only here, once every sheet, label and scroll
        ' range is set.
        BackSheet1.Visible = True
        BackSheet1.Refresh()

    End Sub

End Class
End Namespace

' Fills one tab of the object format dialog from em-prefixed fields that describe the current
' selection, such as emRotation, emFontSizeIndex and emPoleWidth. FormatSetting takes a tab
' number, maps it through ArcTabMap, and populates labels, combo boxes, colour panels and check
' boxes for that tab only, recording the work in FlagTab so that later calls for the same tab skip
' the fill but still move focus. FlagCombo is held True for the whole call and FlagText around
' text edits, so the change handlers in the other parts of the class can tell programmatic updates
' from the user's. Each setting is compared against InValidSetting or InitSetting (or -1000 and
' 1000 for numeric values) before a definite value is shown. Any exception clears FlagCombo and
' shows a message box instead of propagating.
Imports System.Drawing.Printing   'プリンタ
Imports System.Drawing.Drawing2D  'Graphics

Namespace FreePhotomasterPro.NET
Partial Public Class frmObjectFormat
    Inherits System.Windows.Forms.Form

#Region "書式設定タブの情報を設定する"
    'UPGRADE_NOTE: ByVal は ByVal として更新されました。 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
    Private Sub FormatSetting(ByVal NN As Integer)
        '    
        '   フォームのオブジェクト選択による再表示
        '           
        Dim m_SelectedCount As Integer = mObjectCommon.m_GetSelectedIndex() '選択されたオブジェクト数
        ' Only the placement tab uses m_Array, and it is released to Nothing once the position and
        ' ratio boxes are filled.
        Dim m_Array As Object
        Dim obj As mObjectCommon.EnumObjectSelect
        ' Positions and sizes are pixel values times cPublicVar.CPixelToMillX or CPixelToMillY,
        ' divided by 10; X values use the X factor and Y values the Y factor, so the two can
        ' differ.
        Dim m_PX1, m_PY1, m_pW, m_pH As Single
        ' m_bp receives the bitmap description from GetBitmapObject, and only bmWidth and bmHeight
        ' are read from it.
        Dim m_bp As cPublicVar.BitmapEx '構造体
        ' dWidth and dHeight hold the picture's own size and are the denominators of the ratio; as
        ' Single values, a zero size yields Infinity or NaN in the division instead of raising an
        ' error.
        Dim dWidth, dHeight As Single
        ' bType takes the selected object's Handle and is passed on as the bitmap or metafile
        ' handle; a value of 0 skips the native-size lookup entirely.
        Dim bType As Integer

        ' Fills one tab per call, chosen through ArcTabMap(NN), and marks it done in FlagTab so it
        ' is not filled twice. Throughout, -1000 stands for a mixed selection and 1000 for a
        ' setting that does not apply.
        Try
            'コンボボックスの選択変更イベントをキャンセル
            FlagCombo = True

            ' Declared before the Select so the colour-panel placement in cases 1, 2 and 3 all use
            ' the same inset.
            Dim m_Length As Integer = 3 '枠の幅を表す  フォームイニシャライズと同じ値にすること
            ' NN is mapped through ArcTabMap before choosing a case. A result other than 0 to 3
            ' fills nothing but still runs the focus and flag reset after the Select.
            Select Case ArcTabMap(NN) 'NN

                ' Placement tab: rotation first, then position, size and scale only when exactly
                ' one object is selected, then the same-width-and-height check box.
                Case 0 '配置タブを処理
                    '一度処理したら2度処理しない
                    If FlagTab(0) = False Then
                        ' FlagText stays True while boxes are filled, so their change handlers
                        ' ignore these programmatic edits.
                        FlagText = True '変更したときイベントが発生しないようにする

                        '回転角度
                        If emRotation = -1000.0 Then
                            lblRotate.Enabled = True
                            txtAngle.Enabled = True
                            lblDo.Enabled = True
                            txtAngle.Text = String.Empty

                        ElseIf emRotation = 1000.0 Then
                            lblRotate.Enabled = False
                            txtAngle.Enabled = False
                            lblDo.Enabled = False
                            txtAngle.Text = String.Empty

                        Else
                            lblRotate.Enabled = True
                            txtAngle.Enabled = True
                            lblDo.Enabled = True
                            ' The angle is shown to two decimals, so 30.456 becomes "30.46". -1000
                            ' leaves the box blank but editable, and 1000 disables it.
                            txtAngle.Text = Math.Round(CDbl(emRotation), 2).ToString
                        End If

                        ' FlagText drops back to False between the rotation and the coordinate
                        ' block, and is raised again only on the single-object path.
                        FlagText = False


                        '配置タブの座標は1個の場合だけ表示
                        If cDrawPicture.GetUbound(mObjectCommon.SelectedObjectClass, 1) = 0 Then

                            ' Reached when dimension 1 of SelectedObjectClass has upper bound 0,
                            ' meaning one selected object; with more, the Else branch below blanks
                            ' all the boxes instead.
                            FlagText = True

                            '塗り潰し色の上書き bug#603
                            If FlagLockAspectRatio Then '前のフォームの状態を反映
                                ' This sets the same value as the assignment in the line-and-shape
                                ' branch further down, which repeats it for that branch.
                                chkLockAspectRatio.Checked = True
                            Else
                                chkLockAspectRatio.Checked = False
                            End If


                            ' Column 0 of SelectedObjectClass holds the object type code used to
                            ' choose the branch below.
                            obj = CType(mObjectCommon.SelectedObjectClass(0, 0), EnumObjectSelect)
                            ' m_Array is a late-bound Object, so .PL, .PX1, .Handle and the rest
                            ' are resolved at run time. A selected object lacking one of them
                            ' throws and lands in the Catch.
                            m_Array = mObjectCommon.GetSelectedObjectClass(m_SelectedCount, 0) '配置設定の場合1個

                            'テキストボックス、吹き出しで共通
                            If Not (m_Array Is Nothing) Then 'インスタンス化していなければオブジェクトの可能性はありえない
                                ' Text boxes and balloons store a left, top, width and height (PL,
                                ' pT, pw, ph) instead of two corner points, so no corner
                                ' subtraction is needed.
                                If obj = EnumObjectSelect.mm_YokoTextBox Or obj = EnumObjectSelect.mm_TateTextBox _
                                        Or obj = EnumObjectSelect.mm_LineBalloon Then
                                    ' Both axes use their own conversion factor; width uses the X
                                    ' factor like the left edge, height the Y factor like the top
                                    ' edge.
                                    With m_Array
                                        'X1座標
                                        m_PX1 = .PL * cPublicVar.CPixelToMillX / 10
                                        'Y1座標
                                        m_PY1 = .pT * cPublicVar.CPixelToMillY / 10
                                        '幅
                                        m_pW = .pw * cPublicVar.CPixelToMillX / 10
                                        '高さ
                                        m_pH = .ph * cPublicVar.CPixelToMillY / 10
                                    End With
                                    ' "###0.000" keeps three decimals, so 12.3456 shows as
                                    ' "12.346" and 0.5 as "0.500".
                                    txtPos(0).Text = Format$(m_PX1, "###0.000")
                                    txtPos(1).Text = Format$(m_PY1, "###0.000")
                                    txtPos(2).Text = Format$(m_pW, "###0.000")
                                    txtPos(3).Text = Format$(m_pH, "###0.000")
                                    ' Text boxes and balloons have no source image, so the scale
                                    ' is fixed at 100 and the old values are seeded to match.
                                    txtBi(0).Text = "100"
                                    txtBi(1).Text = "100"
                                    OldBiX = 100
                                    OldBiY = 100
                                    '使用不可
                                    Label37.Enabled = 0 'meter
                                    ' The Integer 0 converts to False and 1 to True when assigned
                                    ' to Enabled.
                                    Label38.Enabled = 0 'meter
                                    Label43.Enabled = 0 'meter
                                    Label44.Enabled = 0 'meter
                                    ' The native-size labels are disabled but not cleared, so text
                                    ' from a picture shown by an earlier call remains visible in
                                    ' gray.
                                    lblOrgWidth.Enabled = 0
                                    lblOrgHeight.Enabled = 0

                                ElseIf obj = EnumObjectSelect.mm_Lead Or obj = EnumObjectSelect.mm_Polygon Then 'リード
                                    'すべての座標をブランク
                                    txtPos(0).Text = String.Empty
                                    ' Leads and polygons get no values at all; only text is
                                    ' cleared, and the enabled state of the size labels is left as
                                    ' an earlier call set it.
                                    txtPos(1).Text = String.Empty
                                    txtPos(2).Text = String.Empty
                                    txtPos(3).Text = String.Empty
                                    txtBi(0).Text = String.Empty
                                    txtBi(1).Text = String.Empty
                                    ' Clearing these labels also removes any native size left from
                                    ' a clip picture shown earlier.
                                    lblOrgWidth.Text = String.Empty
                                    lblOrgHeight.Text = String.Empty

                                Else 'ラインその他の処理
                                    ' Only clip pictures show their own size and a real scale
                                    ' ratio. Every other shape gets a fixed 100 and disabled size
                                    ' labels.
                                    If obj <> EnumObjectSelect.mm_ClipPic Then
                                        ' Corners may be stored in either order; Abs keeps the
                                        ' size positive while X1 and Y1 are shown as stored, so
                                        ' with PX1 at 200 and pX2 at 50 the width comes from 150
                                        ' and the X position from 200.
                                        With m_Array
                                            'X1座標
                                            m_PX1 = .PX1 * cPublicVar.CPixelToMillX / 10
                                            'Y1座標
                                            m_PY1 = .PY1 * cPublicVar.CPixelToMillY / 10

                                            '幅
                                            m_pW = Math.Abs(.pX2 - .PX1) * cPublicVar.CPixelToMillX / 10
                                            '高さ
                                            m_pH = Math.Abs(.pY2 - .PY1) * cPublicVar.CPixelToMillY / 10
                                        End With
                                        txtPos(0).Text = Format$(m_PX1, "###0.000")
                                        txtPos(1).Text = Format$(m_PY1, "###0.000")
                                        txtPos(2).Text = Format$(m_pW, "###0.000")
                                        txtPos(3).Text = Format$(m_pH, "###0.000")
                                        txtBi(0).Text = "100"
                                        txtBi(1).Text = "100"
                                        OldBiX = 100
                                        OldBiY = 100

                                        '前の図形がグラフィックの場合「倍率」などが残る可能性がある
                                        '使用不可
                                        Label37.Enabled = 0 'meter
                                        Label38.Enabled = 0 'meter
                                        Label43.Enabled = 0 'meter
                                        Label44.Enabled = 0 'meter
                                        lblOrgWidth.Enabled = 0
                                        lblOrgHeight.Enabled = 0

                                        '30.0.0追加 =============================================
                                        chkLockAspectRatio.Checked = FlagLockAspectRatio
                                        '
                                        '=======================================================
                                    Else 'グラフィックも不可

                                        ' For clip pictures the size is the signed difference pX2
                                        ' - PX1 without Abs, so it is positive only when the
                                        ' second corner lies right of and below the first.
                                        With m_Array
                                            'X1座標
                                            m_PX1 = .PX1 * cPublicVar.CPixelToMillX / 10
                                            'Y1座標
                                            m_PY1 = .PY1 * cPublicVar.CPixelToMillY / 10
                                            '幅
                                            m_pW = (.pX2 - .PX1) * cPublicVar.CPixelToMillX / 10
                                            '高さ
                                            m_pH = (.pY2 - .PY1) * cPublicVar.CPixelToMillY / 10
                                            'オブジェクトの種類（ビットマップ、EMFの区別
                                            bType = .Handle
                                        End With
                                        txtPos(0).Text = Format$(m_PX1, "###0.000")
                                        txtPos(1).Text = Format$(m_PY1, "###0.000")
                                        txtPos(2).Text = Format$(m_pW, "###0.000")
                                        txtPos(3).Text = Format$(m_pH, "###0.000")

                                        '使用可
                                        Label37.Enabled = 1 'meter
                                        Label38.Enabled = 1 'meter
                                        Label43.Enabled = 1 'meter
                                        Label44.Enabled = 1 'meter
                                        lblOrgWidth.Enabled = 1 'meter
                                        lblOrgHeight.Enabled = 1 'meter

                                        ' Any picture type other than a bitmap is handled as an
                                        ' enhanced metafile.
                                        If m_Array.PicType = mClipBoard.EnumPicType.MM_Bitmap Then
                                            '2.1.2
                                            '念のためチェック
                                            If bType <> 0 Then
                                                'オブジェクトのビットマップ幅と高さを取得
                                                cAPIFunctions.GetBitmapObject(bType, System.Runtime.InteropServices.Marshal.SizeOf(GetType(cPublicVar.BitmapEx)), m_bp)

                                                '貼り付け後の印刷ビットマップの幅(mill)
                                                dWidth = m_bp.bmWidth * cPublicVar.CPixelToMillX / 10
                                                '貼り付け後の印刷ビットマップの高さ(mill)
                                                dHeight = m_bp.bmHeight * cPublicVar.CPixelToMillY / 10
                                                ' The native size is shown to two decimals, while
                                                ' positions use three and ratios one.
                                                lblOrgWidth.Text = Format$(dWidth, "###0.00")
                                                lblOrgHeight.Text = Format$(dHeight, "###0.00")

                                                ' Ratio is the placed size over the picture's own
                                                ' size, in percent. For example, m_pW 50 and dWidth
                                                ' 40 give 125, shown as "125.0".
                                                txtBi(0).Text = Format$(m_pW / dWidth * 100, "###0.0")
                                                ' Each axis is scaled on its own, so a picture
                                                ' stretched only horizontally shows two different
                                                ' ratios, for example 150.0 and 100.0.
                                                txtBi(1).Text = Format$(m_pH / dHeight * 100, "###0.0")
                                            End If

                                        Else 'EMF
                                            '2.1.2
                                            '念のためチェック
                                            If bType <> 0 Then
                                                ' dWidth and dHeight are read back after this call
                                                ' as the metafile's size before the division by 10.
                                                GetEnhMetaFileSizeByMill(bType, dWidth, dHeight)
                                                ' The metafile size is divided by 10 so it matches
                                                ' the /10 scale of the bitmap and position values.
                                                dWidth = dWidth / 10
                                                dHeight = dHeight / 10
                                                lblOrgWidth.Text = Format$(dWidth, "###0.00")
                                                lblOrgHeight.Text = Format$(dHeight, "###0.00")

                                                ' Same percentage formula as the bitmap branch, now
                                                ' against the metafile's size.
                                                txtBi(0).Text = Format$(m_pW / dWidth * 100, "###0.0")
                                                txtBi(1).Text = Format$(m_pH / dHeight * 100, "###0.0")
                                            End If
                                        End If
                                        ' These are read back from the box text, so they hold the
                                        ' rounded ratio shown. If bType is 0, the ratio boxes are
                                        ' not rewritten above, and these pick up whatever text the
                                        ' boxes already held.
                                        OldBiX = Val(txtBi(0).Text)
                                        OldBiY = Val(txtBi(1).Text)

                                    End If
                                End If
                                ' The old values come from the formatted text, not the raw
                                ' numbers, so they carry the same 3-decimal rounding as the
                                ' display. For a lead or polygon the boxes are blank, and Val("")
                                ' yields 0.
                                OldPX1 = Val(txtPos(0).Text)
                                ' OldPX2 and OldPY2 take txtPos(2) and txtPos(3), which hold width
                                ' and height rather than a second corner.
                                OldPY1 = Val(txtPos(1).Text)
                                OldPX2 = Val(txtPos(2).Text)
                                OldPY2 = Val(txtPos(3).Text)
                                ' FlagText is cleared only on this path; when
                                ' GetSelectedObjectClass returns Nothing, the True set above stays
                                ' in place.
                                FlagText = False
                                ' Dropping the reference here keeps the late-bound selected object
                                ' from being held by this method after the placement fill.
                                m_Array = Nothing
                            End If

                        Else
                            ' With several objects selected the boxes are emptied, but the Old
                            ' values and the enabled state of the size labels keep what an earlier
                            ' call set.
                            txtPos(0).Text = String.Empty
                            txtPos(1).Text = String.Empty
                            txtPos(2).Text = String.Empty
                            txtPos(3).Text = String.Empty
                            txtBi(0).Text = String.Empty
                            txtBi(1).Text = String.Empty
                            lblOrgWidth.Text = String.Empty
                            lblOrgHeight.Text = String.Empty
                        End If


                        '====================================================================

                        If emFlagSameWidthAndHeightIndex = InValidSetting Then
                            ' Both markers hide the check box; only a definite value shows it,
                            ' where 0 means unchecked and any other number checked.
                            chkSameWidthHeight.Visible = False

                        ElseIf emFlagSameWidthAndHeightIndex = InitSetting Then '2005 ? 追加
                            chkSameWidthHeight.Visible = False

                        Else
                            chkSameWidthHeight.Visible = True
                            If emFlagSameWidthAndHeightIndex = 0 Then
                                chkSameWidthHeight.Checked = False
                            Else
                                chkSameWidthHeight.Checked = True
                            End If

                            ' When only ellipses are selected, the shared ellipse flag overrides
                            ' the stored state.
                            If SelectedObjectClassIncludeOnlyEllipse() Then  '楕円の幅と高さ
                                ' Applied after the stored index, so for an ellipse-only selection
                                ' the shared flag decides the check box.
                                chkSameWidthHeight.Checked = cPublicVar.m_FlagEllipseSameWidthHeight
                            End If
                        End If

                        '処理済みフラグ
                    End If
                    ' This flag is set only when the Select reaches this point, so an exception
                    ' inside the case skips it and the tab is filled again on the next call.
                    FlagTab(0) = True

                ' Colour and transparency tab: alpha check box and percent, background and line
                ' colour panels, pen-style dependent line controls, then the four arrowhead combo
                ' boxes.
                Case 1 '色と透明
                    If FlagTab(1) = False Then
                        'Alpha
                        If emFlagAlphaBlendIndex = InValidSetting Then
                            ' A mixed state shows the box checked but in gray text, which is
                            ' restored to WindowText once a definite value exists.
                            CheckAlpha.Checked = 1 '値は合った方が良い
                            CheckAlpha.ForeColor = Color.Gray
                            CheckAlpha.Visible = True

                        ElseIf emFlagAlphaBlendIndex = InitSetting Then 'bug
                            ' When alpha does not apply, the check box is hidden and its Checked
                            ' value is left as it was.
                            CheckAlpha.Visible = False

                        Else
                            If emFlagAlphaBlendIndex = 0 Then
                                ' The Integer 0 converts to False and 1 to True here.
                                CheckAlpha.Checked = 0 'ちょっと不具合？
                            Else
                                CheckAlpha.Checked = 1
                            End If
                            CheckAlpha.ForeColor = SystemColors.WindowText
                            CheckAlpha.Visible = True
                        End If

                        '========================================
                        Call NumericUpDownEnabledChange()
                        '========================================

                        FlagText = True
                        ' -1000 shows blank controls with the track bar at 0, and 1000 hides them
                        ' all.
                        If emAlphaBlendPercent = -1000.0 Then
                            '空白ブランク
                            NumericUpDown1.Text = String.Empty
                            ' The percent controls are made visible again on this path, in case an
                            ' earlier selection had hidden them.
                            NumericUpDown1.Visible = True
                            Label82.Visible = True
                            Label83.Visible = True
                            TrackBar1.Visible = True
                            ' The track bar is set to 0 while the numeric box is empty, so the two
                            ' do not agree until the user picks a value.
                            TrackBar1.Value = 0

                        ElseIf emAlphaBlendPercent = 1000.0 Then
                            NumericUpDown1.Visible = False
                            Label82.Visible = False
                            Label83.Visible = False
                            TrackBar1.Visible = False

                        Else
                            ' NumericUpDown.Value and TrackBar.Value throw
                            ' ArgumentOutOfRangeException outside their Minimum and Maximum, so a
                            ' percent outside those ranges ends in the Catch.
                            NumericUpDown1.Value = CDec(emAlphaBlendPercent)
                            NumericUpDown1.Text = emAlphaBlendPercent.ToString
                            NumericUpDown1.Visible = True
                            Label82.Visible = True
                            Label83.Visible = True
                            ' CInt rounds halves to the even integer, so 50.5 puts the track bar
                            ' at 50 and 51.5 at 52.
                            TrackBar1.Value = CInt(emAlphaBlendPercent)
                            TrackBar1.Visible = True
                        End If
                        ' FlagText covers only the transparency controls in this tab; the colour
                        ' and arrow controls below are guarded by FlagCombo alone.
                        FlagText = False
                        '背景色        
                        If emBackColorIndex = InitSetting Then
                            ' Unlike the other settings, the background colour has no separate
                            ' mixed case; anything other than InitSetting enables the combo box.
                            Label63.Enabled = False
                            ObjBackColor.Enabled = False
                        Else
                            Label63.Enabled = True
                            ObjBackColor.Enabled = True
                        End If
                        ' The background panel is painted white on every fill; this tab never
                        ' reads the stored background colour index.
                        With PanelBackColor
                            .Left = ObjBackColor.Left + m_Length
                            .Top = ObjBackColor.Top + m_Length
                            ' The panel is inset by m_Length on every side and by a further 17 on
                            ' the right. For a combo box 120 wide and 24 high, the panel is 97 by
                            ' 18.
                            .Width = ObjBackColor.Width - 2 * m_Length - 17
                            .Height = ObjBackColor.Height - 2 * m_Length
                            .BackColor = Color.White
                            ' BringToFront raises the panel above the combo box in z-order;
                            ' without it the panel would be drawn behind the combo box.
                            .BringToFront()
                            .Visible = True
                            .Refresh()
                        End With

                        '線色
                        With PanelLineColor
                            ' Same geometry as the background panel, inset by m_Length with 17
                            ' more taken from the right.
                            .Left = ObjLineColor.Left + m_Length
                            .Top = ObjLineColor.Top + m_Length
                            .Width = ObjLineColor.Width - 2 * m_Length - 17
                            .Height = ObjLineColor.Height - 2 * m_Length
                            .BackColor = Color.White
                            .BringToFront()
                            .Visible = True
                            .Refresh()
                        End With
                        '=====================================================================
                        If emPenStyle = mObjectCommon.cPenStyle.mm_PS_NULL Then
                            ' A NULL pen is never stored in emFormerPenStyle; it is replaced with
                            ' SOLID and the line colour index is reset to -1.
                            emFormerPenStyle = mObjectCommon.cPenStyle.mm_PS_SOLID
                            emLineColorIndex = -1 ' 未処理のインデックスを入れる
                        Else
                            ' For any other style the current pen style is kept as the former one.
                            emFormerPenStyle = emPenStyle
                        End If

                        ' Line colour and weight controls are usable only while the pen style is
                        ' not NULL.
                        If emPenStyle = mObjectCommon.cPenStyle.mm_PS_NULL Then
                            PenStyle_LineWeightEnable(False)
                        Else
                            PenStyle_LineWeightEnable(True)
                        End If


                        '始端矢印
                        If emBeginArrowHeadStyle = InValidSetting Then

                            ' A mixed arrowhead state enables every arrow label and combo box and
                            ' rebuilds the lists with nothing selected.
                            Label65.Enabled = 1
                            Label66.Enabled = 1
                            Label67.Enabled = 1
                            Label68.Enabled = 1
                            Label69.Enabled = 1
                            Label70.Enabled = 1

                            ' Integer 1 converts to True for Enabled.
                            ObjBeginArrowHeadStyle.Enabled = 1
                            ObjBeginArrowHeadSize.Enabled = 1
                            ObjEndArrowHeadStyle.Enabled = 1
                            ObjEndArrowHeadSize.Enabled = 1

                            With ObjBeginArrowHeadStyle
                                .Items.Clear()
                                ' The item order open arrow, filled arrow, black circle, none is
                                ' the order the SelectedIndex mapping further down relies on.
                                .Items.Add("開矢印")
                                .Items.Add("塗潰し矢印")
                                .Items.Add("黒丸")
                                .Items.Add("なし") '((194))
                                ' SelectedIndex -1 leaves the combo box empty, showing that the
                                ' selected objects disagree.
                                .SelectedIndex = -1
                            End With
                            With ObjBeginArrowHeadSize
                                .Items.Clear()
                                .Items.Add("大")
                                .Items.Add("中")
                                .Items.Add("小")
                                .SelectedIndex = -1
                            End With
                            '終端矢印
                            With ObjEndArrowHeadStyle
                                .Items.Clear()
                                .Items.Add("開矢印")
                                .Items.Add("塗潰し矢印")
                                .Items.Add("黒丸")
                                .Items.Add("なし") '((194))
                                .SelectedIndex = -1
                            End With
                            With ObjEndArrowHeadSize
                                .Items.Clear()
                                .Items.Add("大")
                                .Items.Add("中")
                                .Items.Add("小")
                                .SelectedIndex = -1
                            End With

                        ElseIf emBeginArrowHeadStyle = InitSetting Then '2005 ? 追加
                            ' When arrowheads do not apply the controls are disabled but their
                            ' items and selection are left as an earlier call set them.
                            Label65.Enabled = 0
                            Label66.Enabled = 0
                            Label67.Enabled = 0
                            Label68.Enabled = 0
                            Label69.Enabled = 0
                            Label70.Enabled = 0

                            ObjBeginArrowHeadStyle.Enabled = 0
                            ObjBeginArrowHeadSize.Enabled = 0
                            ObjEndArrowHeadStyle.Enabled = 0
                            ObjEndArrowHeadSize.Enabled = 0

                        Else
                            ' A definite arrowhead setting enables the controls and then rebuilds
                            ' each list before selecting the stored style and size.
                            Label65.Enabled = 1
                            Label66.Enabled = 1
                            Label67.Enabled = 1
                            Label68.Enabled = 1
                            Label69.Enabled = 1
                            Label70.Enabled = 1

                            ObjBeginArrowHeadStyle.Enabled = 1
                            ObjBeginArrowHeadSize.Enabled = 1
                            ObjEndArrowHeadStyle.Enabled = 1
                            ObjEndArrowHeadSize.Enabled = 1

                            With ObjBeginArrowHeadStyle
                                .Items.Clear()
                                .Items.Add("開矢印")
                                .Items.Add("塗潰し矢印")
                                .Items.Add("黒丸")
                                .Items.Add("なし") '((197))
                                ' SelectedIndex follows the order in which the four items were
                                ' just added, so reordering the Add calls requires changing these
                                ' indexes too.
                                Select Case emBeginArrowHeadStyle
                                    Case mArrowObject.EnumArrowHeadStyle.mm_OpenLine '開矢印
                                        .SelectedIndex = 0
                                    Case mArrowObject.EnumArrowHeadStyle.mm_Triangle '塗潰し矢印
                                        .SelectedIndex = 1
                                    Case mArrowObject.EnumArrowHeadStyle.mm_Circle '黒丸
                                        .SelectedIndex = 2
                                    Case mArrowObject.EnumArrowHeadStyle.mm_None
                                        .SelectedIndex = 3
                                    ' An unknown style is written back into the field as well as
                                    ' selected, so the value shown and the value kept agree. The
                                    ' default here is the open arrow, while an unknown size falls
                                    ' back to small.
                                    Case Else
                                        emBeginArrowHeadStyle = mArrowObject.EnumArrowHeadStyle.mm_OpenLine
                                        .SelectedIndex = 0
                                End Select
                            End With

                            With ObjBeginArrowHeadSize
                                .Items.Clear()
                                .Items.Add("大")
                                .Items.Add("中")
                                .Items.Add("小")
                                Select Case emBeginArrowHeadSize
                                    Case mArrowObject.EnumArrowHeadSize.mm_Big '大
                                        ' Size items are big, medium, small, so index 0 is the
                                        ' largest and 2 the smallest.
                                        .SelectedIndex = 0
                                    Case mArrowObject.EnumArrowHeadSize.mm_Medium '中
                                        .SelectedIndex = 1
                                    Case mArrowObject.EnumArrowHeadSize.mm_Small '小
                                        .SelectedIndex = 2
                                    Case Else
                                        ' Writing the fallback into emBeginArrowHeadSize means a
                                        ' later save sees small even though the stored value was
                                        ' unknown.
                                        emBeginArrowHeadSize = mArrowObject.EnumArrowHeadSize.mm_Small
                                        .SelectedIndex = 2
                                End Select
                            End With

                            With ObjEndArrowHeadStyle
                                .Items.Clear()
                                .Items.Add("開矢印")
                                .Items.Add("塗潰し矢印")
                                .Items.Add("黒丸")
                                .Items.Add("なし") '((197))
                                Select Case emEndArrowHeadStyle
                                    Case mArrowObject.EnumArrowHeadStyle.mm_OpenLine '開矢印
                                        .SelectedIndex = 0
                                    Case mArrowObject.EnumArrowHeadStyle.mm_Triangle '塗潰し矢印
                                        .SelectedIndex = 1
                                    Case mArrowObject.EnumArrowHeadStyle.mm_Circle '黒丸
                                        .SelectedIndex = 2
                                    Case mArrowObject.EnumArrowHeadStyle.mm_None
                                        .SelectedIndex = 3
                                    Case Else
                                        emEndArrowHeadStyle = mArrowObject.EnumArrowHeadStyle.mm_OpenLine
                                        .SelectedIndex = 0
                                End Select
                            End With

                            With ObjEndArrowHeadSize
                                .Items.Clear()
                                .Items.Add("大")
                                .Items.Add("中")
                                .Items.Add("小")
                                Select Case emEndArrowHeadSize
                                    Case mArrowObject.EnumArrowHeadSize.mm_Big '大
                                        .SelectedIndex = 0
                                    Case mArrowObject.EnumArrowHeadSize.mm_Medium '中
                                        .SelectedIndex = 1
                                    Case mArrowObject.EnumArrowHeadSize.mm_Small '小
                                        .SelectedIndex = 2
                                    Case Else
                                        emEndArrowHeadSize = mArrowObject.EnumArrowHeadSize.mm_Small
                                        .SelectedIndex = 2
                                End Select
                            End With
                        End If
                    End If
                    FlagTab(1) = True

                ' Text format tab: orientation availability, then the font name, bold, size,
                ' alignment, underline, colour and auto-size controls.
                Case 2 '書式タブを処理
                    If FlagTab(2) = False Then

                        ' i is shared between the vertical-text scan and the font size loops
                        ' below; the scan's result is consumed before the loops reuse it.
                        Dim i As Integer

                        ' The loop stops at the first selected object that is not a vertical text
                        ' box. If all are vertical, i ends one past the upper bound.
                        For i = 0 To cDrawPicture.GetUbound(mObjectCommon.SelectedObjectClass, 1)
                            ' Row 0 of each column i holds the object type code for that selected
                            ' object.
                            obj = CType(mObjectCommon.SelectedObjectClass(0, i), EnumObjectSelect)
                            If obj <> EnumObjectSelect.mm_TateTextBox Then Exit For
                        Next

                        ' Orientation stays usable only when at least one selected object is not a
                        ' vertical text box.
                        If i <= cDrawPicture.GetUbound(mObjectCommon.SelectedObjectClass, 1) Then
                            ' Reached when the scan stopped early, meaning a non-vertical text box
                            ' exists in the selection.
                            FrameOrientation.Enabled = True
                        Else
                            ' Every selected object is a vertical text box, so the orientation
                            ' frame is disabled.
                            FrameOrientation.Enabled = False
                        End If

                        '============================================================================
                        'フォント名
                        mComboSetting.ComboFontNameSetting(ObjFontName) '処理変更

                        ' The combo boxes are enabled before their markers are checked; the
                        ' InitSetting branches below disable them again.
                        ObjFontName.Enabled = True
                        '太字
                        With ObjFontBold
                            ' Bold items are standard then bold, so index 0 is regular and 1 is
                            ' bold.
                            .Enabled = True
                            .Items.Clear()
                            .Items.Add("標準")
                            .Items.Add("太字")
                        End With

                        ' This reads Me.Owner.Name with no check, so a dialog shown without an
                        ' owner throws here and ends in the Catch.
                        If Me.Owner.Name = "frmThumbNailPicEdit" Then
                            '文字サイズ
                            '2018/07/30 復活
                            With Me.ObjFontSize
                                ' The combo box is hidden and BeginUpdate holds repainting while
                                ' 55 items are added, then EndUpdate and Visible show the result
                                ' once.
                                .Visible = False
                                .BeginUpdate()
                                .Items.Clear()
                                ' Fourteen sizes from 6 to 19, then 41 even sizes from 20 to 100,
                                ' giving 55 items. emFontSizeIndex below is an index into
                                ' whichever list was loaded here.
                                For i = 6 To 19
                                    ' After both loops i ends at 102, which is harmless because
                                    ' the orientation check has already read it.
                                    .Items.Add(i.ToString)
                                Next
                                For i = 20 To 100 Step 2
                                    .Items.Add(i.ToString)
                                Next
                                .EndUpdate()
                                .Visible = True
                                .Refresh()
                            End With
                        Else
                            '文字サイズ
                            mComboSetting.ComboFontSizeSetting(ObjFontSize) '処理変更
                        End If

                        ' Enabled here for both the thumbnail list and the shared font size list.
                        ObjFontSize.Enabled = True
                        '水平方向の配置
                        With ObjAlignH
                            ' Horizontal items are left, right, centre, so centre is index 2
                            ' rather than the middle entry.
                            .Enabled = True
                            .Items.Clear()
                            .Items.Add("左詰め")
                            .Items.Add("右詰め")
                            .Items.Add("中央")
                        End With
                        '垂直方向の配置
                        With ObjAlignV
                            ' Vertical items are top, bottom, centre in the same pattern, with
                            ' centre at index 2.
                            .Enabled = True
                            .Items.Clear()
                            .Items.Add("上詰め")
                            .Items.Add("下詰め")
                            .Items.Add("中央")
                        End With

                        '文字飾り                       
                        With ObjULine
                            ' Underline items are none then underline, so emULineIndex 0 means no
                            ' underline.
                            .Enabled = True
                            .Items.Clear()
                            .Items.Add("なし") '((222))
                            .Items.Add("下線") '((223))
                        End With

                        '==================================================
                        If emFontNameIndex = InValidSetting Then 'が2005の-1000と同じ
                            ' A mixed font name leaves the combo box enabled with nothing
                            ' selected.
                            Label74.Enabled = True
                            ObjFontName.SelectedIndex = -1

                        ElseIf emFontNameIndex = InitSetting Then
                            ' The combo box enabled above is disabled again when the font name
                            ' does not apply.
                            Label74.Enabled = False
                            ObjFontName.Enabled = False

                        Else
                            Label74.Enabled = True
                            ' SelectedIndex outside the item list throws
                            ' ArgumentOutOfRangeException, so each stored index must fit the list
                            ' built above.
                            ObjFontName.SelectedIndex = emFontNameIndex
                        End If

                        '==================================================
                        If emFontBoldIndex = InValidSetting Then
                            Label73.Enabled = True
                            ObjFontBold.SelectedIndex = -1

                        ElseIf emFontBoldIndex = InitSetting Then
                            Label73.Enabled = False
                            ObjFontBold.Enabled = False

                        Else
                            Label73.Enabled = True
                            ObjFontBold.SelectedIndex = emFontBoldIndex
                        End If

                        '==================================================
                        If emFontSizeIndex = InValidSetting Then
                            ' The size index is a position in whichever list was just loaded, so
                            ' the same number can mean a different point size in the thumbnail
                            ' list and the shared list.
                            Label72.Enabled = True
                            ObjFontSize.SelectedIndex = -1

                        ElseIf emFontSizeIndex = InitSetting Then
                            Label72.Enabled = False
                            ObjFontSize.Enabled = False

                        Else
                            Label72.Enabled = True
                            ' In the thumbnail list, index 14 is 20 points and index 54 is 100.
                            ObjFontSize.SelectedIndex = emFontSizeIndex
                        End If

                        '＝＝＝水平＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝=
                        If emAlignHIndex = InValidSetting Then
                            ' Horizontal and vertical alignment follow the same three-way pattern
                            ' as the font settings above.
                            Label76.Enabled = True
                            ObjAlignH.SelectedIndex = -1

                        ElseIf emAlignHIndex = InitSetting Then
                            Label76.Enabled = False
                            ObjAlignH.Enabled = False

                        Else
                            Label76.Enabled = True
                            ObjAlignH.SelectedIndex = emAlignHIndex
                        End If

                        '＝＝＝＝＝＝垂直＝＝＝＝＝＝＝＝
                        If emAlignVIndex = InValidSetting Then
                            Label75.Enabled = True
                            ObjAlignV.SelectedIndex = -1

                        ElseIf emAlignVIndex = InitSetting Then
                            Label75.Enabled = False
                            ObjAlignV.Enabled = False

                        Else
                            Label75.Enabled = True
                            ObjAlignV.SelectedIndex = emAlignVIndex
                        End If

                        '==================================================
                        If emULineIndex = InValidSetting Then '2005の-1000と同じ
                            ' Underline has no label to toggle, unlike the other text settings, so
                            ' only the combo box changes.
                            ObjULine.SelectedIndex = -1

                        ElseIf emULineIndex = InitSetting Then
                            ObjULine.Enabled = False

                        Else
                            ' SelectedIndex must be 0 or 1 here, the two items loaded above, or
                            ' the assignment throws.
                            ObjULine.SelectedIndex = emULineIndex
                        End If
                        '=====================================================
                        '色
                        With PanelFontColor
                            ' The font colour panel uses the same inset as the other colour
                            ' panels, taken from ObjFontColor's bounds.
                            .Left = ObjFontColor.Left + m_Length
                            .Top = ObjFontColor.Top + m_Length
                            .Width = ObjFontColor.Width - 2 * m_Length - 17
                            .Height = ObjFontColor.Height - 2 * m_Length

                            ' A mixed colour shows white, and a colour that does not apply shows
                            ' gray.
                            If emFontColorIndex = InValidSetting Then
                                .BackColor = Color.White

                            ElseIf emFontColorIndex = InitSetting Then 'ver2005.11.21追加
                                '#603
                                .BackColor = cAlbum2.ToColor(RGB(192, 192, 192))

                            Else
                                ' The stored index is turned into a colour by passing it through
                                ' mObjectDraw.retColor and then cAlbum2.ToColor.
                                .BackColor = cAlbum2.ToColor(mObjectDraw.retColor(emFontColorIndex))
                            End If
                            'VB2005
                            .BringToFront()
                            ' Refresh repaints the panel at once with the new colour instead of
                            ' waiting for the next paint.
                            .Refresh()
                        End With
                        '区切り線 , InitSettingを追加しないとinitSetting=-1000と区別ができない
                        If emAutoSizeIndex = InValidSetting Then
                            ' Same pattern as CheckAlpha: checked and gray for a mixed value,
                            ' hidden when not applicable, and a plain checked state otherwise.
                            chkAutoSize.Checked = 1
                            chkAutoSize.ForeColor = Color.Gray
                            chkAutoSize.Visible = True

                        ElseIf emAutoSizeIndex = InitSetting Then '2005追加
                            chkAutoSize.Visible = False

                        Else
                            If emAutoSizeIndex = 0 Then
                                chkAutoSize.Checked = 0
                            Else
                                chkAutoSize.Checked = 1
                            End If
                            chkAutoSize.ForeColor = SystemColors.WindowText
                            chkAutoSize.Visible = True
                        End If
                    End If
                    FlagTab(2) = True

                ' Pole tab: enables the pole colour and weight controls by marker, fills the
                ' interval and width lists, and places the three pole colour panels.
                Case 3 '位置タブを処理
                    If FlagTab(3) = False Then

                        '=== ポール色 ========================================================
                        If emPoleLineColorIndex <> InitSetting Then '2005
                            ' Each pole control is enabled unless its index equals InitSetting;
                            ' there is no separate handling for a mixed value.
                            Label39.Enabled = True
                            ObjPoleLineColor.Enabled = True
                        Else
                            Label39.Enabled = False
                            ObjPoleLineColor.Enabled = False
                        End If
                        'ポール前景色
                        If emPoleBackColorIndex <> InitSetting Then
                            ' Pairing: emPoleBackColorIndex gates ObjPoleForeColor and Label78,
                            ' while emPoleForeColorIndex gates ObjPoleBackColor and Label77.
                            Label78.Enabled = True
                            ObjPoleForeColor.Enabled = True
                        Else
                            Label78.Enabled = False
                            ObjPoleForeColor.Enabled = False
                        End If
                        'ポール背景色
                        If emPoleForeColorIndex <> InitSetting Then
                            Label77.Enabled = True
                            ObjPoleBackColor.Enabled = True
                        Else
                            Label77.Enabled = False
                            ObjPoleBackColor.Enabled = False
                        End If
                        '===========================================================================
                        If emPoleLineWeightIndex <> InitSetting Then
                            ' The pole line weight follows the same rule as the colours, enabled
                            ' unless its index is InitSetting.
                            Label81.Enabled = True
                            ObjPoleLineWeight.Enabled = True
                        Else
                            Label81.Enabled = False
                            ObjPoleLineWeight.Enabled = False
                        End If

                        'ポール間隔
                        With ObjPoleInterval
                            ' Ten intervals, 0.5 to 5.0 in steps of 0.5. -1000 shows a blank
                            ' selection, and 1000 leaves the index untouched.
                            .Items.Clear()
                            ' Items are cleared before BeginUpdate, so that clear repaints on its
                            ' own before the batch of additions.
                            .BeginUpdate()
                            .Items.Add("0.5")
                            .Items.Add("1.0")
                            .Items.Add("1.5")
                            .Items.Add("2.0")
                            .Items.Add("2.5")
                            .Items.Add("3.0")
                            .Items.Add("3.5")
                            .Items.Add("4.0")
                            .Items.Add("4.5")
                            .Items.Add("5.0")
                            If emPoleInterval = -1000.0 Then
                                .SelectedIndex = -1
                            ElseIf emPoleInterval <> 1000.0 Then
                                ' The index from GetPoleIntervalIndex must be -1 or between 0 and
                                ' 9, matching the ten items above, or SelectedIndex throws.
                                .SelectedIndex = mPoleObject.GetPoleIntervalIndex(emPoleInterval)
                            End If
                            .EndUpdate()
                            .Refresh()
                        End With

                        ' The interval combo box is enabled whatever the interval value, including
                        ' 1000.
                        ObjPoleInterval.Enabled = True

                        ' Both branches enable the same labels, so the interval labels are always
                        ' enabled.
                        If emPoleInterval <> 1000.0 Then
                            Label40.Enabled = True
                            Label79.Enabled = True

                        Else
                            Label40.Enabled = True
                            Label79.Enabled = True
                        End If

                        '線色
                        With PanelPoleLineColor
                            ' All three pole colour panels are painted white; this method does not
                            ' set them from the stored pole colour indexes.
                            .Left = ObjPoleLineColor.Left + m_Length
                            .Top = ObjPoleLineColor.Top + m_Length
                            .Width = ObjPoleLineColor.Width - 2 * m_Length - 17
                            .Height = ObjPoleLineColor.Height - 2 * m_Length
                            .BackColor = Color.White
                            .BringToFront()
                            .Visible = True
                            .Refresh()
                        End With

                        'ポール前景色
                        With PanelPoleForeColor
                            .Left = ObjPoleForeColor.Left + m_Length
                            .Top = ObjPoleForeColor.Top + m_Length
                            .Width = ObjPoleForeColor.Width - 2 * m_Length - 17
                            .Height = ObjPoleForeColor.Height - 2 * m_Length
                            .BackColor = Color.White
                            .BringToFront()
                            .Visible = True
                            .Refresh()
                        End With

                        'ポール背景色
                        With PanelPoleBackColor
                            .Left = ObjPoleBackColor.Left + m_Length
                            .Top = ObjPoleBackColor.Top + m_Length
                            .Width = ObjPoleBackColor.Width - 2 * m_Length - 17
                            .Height = ObjPoleBackColor.Height - 2 * m_Length
                            .BackColor = Color.White
                            .BringToFront()
                            .Visible = True
                            .Refresh()
                        End With

                        '四角や直線を選択後、ポールに変更
                        If emPenStyle = mObjectCommon.cPenStyle.mm_PS_NULL Then
                            'PX1001に合わせる
                            '前と同じペンスタイルが0でない場合
                            emPoleFormerPenStyle = mObjectCommon.cPenStyle.mm_PS_SOLID
                            ' This test uses emPenStyle, the shape's pen, not emPolePenStyle, so a
                            ' shape with no outline turned into a pole gets a solid former style
                            ' and an unset colour index.
                            emPoleLineColorIndex = -1 '色コンボボックスの 未処理のインデックスを入れる
                        End If

                        ' The pole's own pen style decides whether the pole line colour and weight
                        ' controls are usable.
                        If emPolePenStyle = mObjectCommon.cPenStyle.mm_PS_NULL Then
                            PoleLineColor_PoleLineWeightEnable(False)
                        Else
                            PoleLineColor_PoleLineWeightEnable(True)
                        End If

                        'ポール幅
                        With ObjPoleWidth
                            .Items.Clear()
                            'UPGRADE_WARNING: オブジェクト ObjPoleWidth.DrawMode の設定をアップグレードする必要があります。 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
                            .DrawMode = DrawMode.OwnerDrawFixed
                            .BeginUpdate()
                            ' Seven widths, with 4.0 absent, so index 5 is 3.0mm and index 6 is
                            ' 5.0mm.
                            .Items.Add("0.5mm")
                            .Items.Add("1.0mm")
                            .Items.Add("1.5mm")
                            .Items.Add("2.0mm")
                            .Items.Add("2.5mm")
                            .Items.Add("3.0mm")
                            .Items.Add("5.0mm")

                            ' -1000 leaves the width combo box empty; 1000 also leaves it empty,
                            ' because Clear above already reset the selection.
                            If emPoleWidth = -1000.0 Then
                                .SelectedIndex = -1
                            ElseIf emPoleWidth <> 1000.0 Then
                                ' Single equality works here because 0.5 and its multiples are
                                ' exact in binary. Any other width, 4.0 included, matches no case
                                ' and leaves the selection at -1 after Clear.
                                Select Case emPoleWidth
                                    Case 0.5
                                        .SelectedIndex = 0
                                    Case 1.0
                                        .SelectedIndex = 1
                                    Case 1.5
                                        .SelectedIndex = 2
                                    Case 2.0
                                        .SelectedIndex = 3
                                    Case 2.5
                                        .SelectedIndex = 4
                                    Case 3.0
                                        .SelectedIndex = 5
                                    Case 5.0
                                        .SelectedIndex = 6
                                End Select
                            End If
                            .EndUpdate()
                            '27.3
                            .Refresh()
                        End With

                        ' The width combo box is enabled regardless of the width value.
                        ObjPoleWidth.Enabled = True
                        ' Label39 is enabled here unconditionally, overriding the disable applied
                        ' near the start of this case when the pole line colour does not apply.
                        Label39.Enabled = True
                    End If
                    ' As in the other cases, the flag is set only when no exception occurred, so a
                    ' failed fill is retried on the next call.
                    FlagTab(3) = True
            End Select

            ' Focus goes to OK only while it is visible.
            If btnOK.Visible Then
                ' Runs after every case, including tabs already filled, so each call moves focus
                ' to OK whenever the button is visible.
                btnOK.Select()
            End If
            'コンボボックスの選択変更イベントの処理再開
            FlagCombo = False

        Catch ex As Exception

            'コンボボックスの選択変更イベントの処理再開
            FlagCombo = False '忘れてはならない

            ' FlagTab for the failing case stays False here, so showing that tab again repeats the
            ' whole fill.
            MessageBox.Show(ex.Message,
                                "フリー版フォトマスターII Pro",
                                MessageBoxButtons.OK,
                                MessageBoxIcon.Exclamation)
        End Try
    End Sub
#End Region

End Class
End Namespace

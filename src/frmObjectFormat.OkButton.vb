' Applies the object-format dialog's pending settings to every selected drawing object when OK is
' pressed, then closes the dialog. It first checks the rotation and transparency inputs and
' returns early, leaving the dialog open, if either fails. After that it makes one pass over
' mObjectCommon.SelectedObjectClass for each tab whose FlagTab entry is set: layout, colour and
' line, text, and the shelf (Pole) settings. Row 0 of that array holds each item's object kind and
' row 1 its object number. Each object is fetched late-bound through GetSelectedObjectClass, and
' each setting is copied from an em* field only when that field holds a real value. Values are
' also mirrored to the comment or thumbnail editor form (frmEl) through SetDrawStyle, and
' measurement groups are tracked in bMeasureRegged so shared measure settings are written once per
' group in each pass.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
Partial Public Class frmObjectFormat
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs only on OK. A validation failure returns without setting m_ReturnDialog or closing the
    ''' form. Otherwise the method writes settings, reserves redo/undo on frmEl when there is one,
    ''' and closes the form.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        ' objSelected is declared As Object, and Option Strict Off lets every property such as
        ' .rotation or .PX1 be resolved at run time, whatever kind of shape it holds.
        Dim objSelected As Object
        Dim iFor As Integer
        Dim iObjectID As Integer

        Dim lObjNum As Integer
        Dim selObj As mObjectCommon.EnumObjectSelect
        Dim BeforeBi As Single
        Dim BeforeWidth, BeforeHeight As Single
        Dim tRadian As Single
        Dim MeasureObjClassInstance As cMeasure
        Dim PictureInstance As cClipPic
        Dim FlagBKBoardAutoShapeFormShow As Boolean
        ' One flag per measure number, marking measure objects already handled in the current pass
        ' so several arrows or lines sharing one measure update it only once.
        Dim bMeasureRegged As Boolean()
        Dim frmEl As Object

        ' This ID is passed, with the loop index, to every GetSelectedObjectClass call below to
        ' fetch the actual object.
        iObjectID = mObjectCommon.m_GetSelectedIndex()

        bMeasureRegged = Nothing

        ' Captured once and reused by every pass. When false, objects flagged FlagBKBoard are
        ' skipped. When true, only board objects not yet registered in PictureInstance are
        ' processed, and objects off the board are skipped.
        FlagBKBoardAutoShapeFormShow = mObjectCommon.IsfrmBKBoardAutoShapeDrawShown()
        ' PictureInstance is used only as the container passed to IsReggedBKBoardObjectMember in
        ' the board filters below.
        PictureInstance = mObjectCommon.GetBKBoardObject(-1)

        frmEl = Nothing

        ' frmEl is the CommentInfo form when that form or the auto-shape drawing form is shown,
        ' otherwise the thumbnail edit form if it is shown, otherwise Nothing. SetDrawStyle calls
        ' on it are late-bound.
        If cAlbum1.IsFormShown("CommentInfo") = True Or mObjectCommon.IsfrmBKBoardAutoShapeDrawShown() = True Then
            frmEl = My.Forms.CommentInfo

        ElseIf cAlbum1.IsFormShown("frmThumbNailPicEdit") = True Then
            frmEl = My.Forms.frmThumbNailPicEdit
        End If

        ' Only a tab that was touched (FlagTab set) is validated and later applied.
        If Me.FlagTab(0) = True Then

            Try
                ' The angle is required only while its box is enabled. An empty box switches to
                ' tab 0, selects the text, warns and exits with the dialog still open. The
                ' Try/Catch swallows any exception raised by these checks.
                If Me.txtAngle.Enabled = True Then
                    '2010/05/10
                    If Me.txtAngle.Text = String.Empty Then

                        Me.SSTab1.SelectedIndex = 0

                        Me.txtAngle.SelectAll()

                        MessageBox.Show("回転角度に数値を設定して下さい。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Exit Sub

                    End If
                End If

            Catch
            End Try

        End If

        ' With semi-transparency checked, a NumericUpDown value outside its own Minimum..Maximum
        ' range sends the user to tab 1 with a warning and stops the OK.
        If Me.FlagTab(1) = True Then
            If (Me.CheckAlpha.Checked = True) Then

                If Me.NumericUpDown1.Value < Me.NumericUpDown1.Minimum Or Me.NumericUpDown1.Value > Me.NumericUpDown1.Maximum Then
                    Me.SSTab1.SelectedIndex = 1
                    MessageBox.Show("半透明の透明度の設定値は0%～100%の範囲に設定して下さい。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                End If

            End If
        End If

        ' MeasureNum(0) is used as the highest index, so ReDim gives MeasureNum(0)+1 flags,
        ' indexed later by each object's MeasureObjNum. If it is negative, the array stays
        ' Nothing.
        If mMeasureObject.MeasureNum(0) >= 0 Then
            ReDim bMeasureRegged(mMeasureObject.MeasureNum(0))
        End If

        ' Called with this form before any object is changed, so it runs even if later passes
        ' apply nothing.
        Call cAlbum1.DoOpacity(Me)

        ' Tells the caller that the dialog ended with OK.
        cDrawPicture.m_ReturnDialog = DialogResult.OK

        '選択オブジェクトの枠を非表示にする
        Me.PanelBrush.Visible = False
        ' The module-level flag is cleared together with hiding the selection-frame panel so both
        ' stay in step.
        FlagPanelBrushShow = False

        '選択オブジェクトの設定値をテーブルにコピー

        If FlagTab(0) = True Then
            ' The values 1000 and -1000 are treated as no rotation to apply. Any other angle is
            ' normalised into 0..359.x degrees, for example 725 becomes 365 and then 5, and -30
            ' becomes 330. An angle of 0 is left as is.
            If (emRotation <> 1000) And (emRotation <> -1000) Then

                If emRotation > 0 Then
                    Do
                        If emRotation >= 360 Then
                            emRotation = emRotation - 360
                        End If
                    Loop Until emRotation < 360
                ElseIf emRotation < 0 Then
                    Do
                        emRotation = emRotation + 360
                    Loop Until emRotation >= 0
                End If

                ' Degrees to radians as stored on the shapes, for example 90 becomes about 1.5708.
                tRadian = CSng(emRotation * Math.PI / 180)

                ' GetUbound on dimension 1 gives the last selection index, so this visits every
                ' selected item. This pass does not apply the board filter used by the later
                ' passes.
                For iFor = 0 To cDrawPicture.GetUbound(mObjectCommon.SelectedObjectClass, 1)
                    selObj = mObjectCommon.SelectedObjectClass(0, iFor)
                    lObjNum = mObjectCommon.SelectedObjectClass(1, iFor)
                    objSelected = mObjectCommon.GetSelectedObjectClass(iObjectID, iFor)
                    If objSelected Is Nothing Then
                        GoTo NextiFor4
                    Else

                        ' Only ellipses, rectangles, closed polygons (FreeFormType mm_Polygon) and
                        ' polylines of type mm_LineTypePolyLine receive the rotation. Every other
                        ' kind, including other free-form line types, keeps its angle.
                        If selObj = mObjectCommon.EnumObjectSelect.mm_Ellipse Then
                            objSelected.rotation = tRadian
                        ElseIf selObj = mObjectCommon.EnumObjectSelect.mm_Rect Then
                            objSelected.rotation = tRadian
                        ElseIf selObj = mObjectCommon.EnumObjectSelect.mm_Polygon Then
                            If objSelected.FreeFormType = mPolygonObject.EnumFreeFormType.mm_Polygon Then
                                objSelected.rotation = tRadian
                            Else
                                If objSelected.PolyLineType = mPolygonObject.EnumPolyLineType.mm_LineTypePolyLine Then
                                    objSelected.rotation = tRadian
                                End If
                            End If
                        End If

                        objSelected = Nothing

                    End If
NextiFor4:
                Next

            End If

            ' The same-width-and-height option is applied only while its checkbox is shown, and
            ' only to ellipses and rectangles. Index 1 turns it on and any other index turns it
            ' off.
            If chkSameWidthHeight.Visible = True Then

                For iFor = 0 To cDrawPicture.GetUbound(mObjectCommon.SelectedObjectClass, 1)
                    selObj = mObjectCommon.SelectedObjectClass(0, iFor)

                    If selObj = mObjectCommon.EnumObjectSelect.mm_Ellipse Or selObj = mObjectCommon.EnumObjectSelect.mm_Rect Then

                        lObjNum = mObjectCommon.SelectedObjectClass(1, iFor)
                        objSelected = mObjectCommon.GetSelectedObjectClass(iObjectID, iFor)
                        If objSelected Is Nothing Then
                            GoTo NextiFor18
                        Else


                            If emFlagSameWidthAndHeightIndex = 1 Then
                                objSelected.FlagSameWidthAndHeight = True
                            Else
                                objSelected.FlagSameWidthAndHeight = False
                            End If

                            objSelected = Nothing

                        End If
NextiFor18:
                    End If
                Next iFor

                '選択オブジェクトが楕円オブジェクトのみである場合
                If SelectedObjectClassIncludeOnlyEllipse() = True Then
                    cPublicVar.m_FlagEllipseSameWidthHeight = chkSameWidthHeight.Checked
                End If

            End If

            ' Position and size are edited only when exactly one object is selected (upper bound
            ' 0) and it is not a polygon.
            If cDrawPicture.GetUbound(mObjectCommon.SelectedObjectClass, 1) = 0 Then

                selObj = mObjectCommon.SelectedObjectClass(0, 0)

                If selObj <> mObjectCommon.EnumObjectSelect.mm_Polygon Then

                    '幅、高さはロックされているか？

                    If chkLockAspectRatio.CheckState = CheckState.Unchecked Then
                        ' An indeterminate checkbox state also counts as locked, because only
                        ' Unchecked clears the flag.
                        FlagLockAspectRatio = False

                    Else
                        FlagLockAspectRatio = True
                    End If

                    selObj = mObjectCommon.SelectedObjectClass(0, 0)
                    lObjNum = mObjectCommon.SelectedObjectClass(1, 0)
                    objSelected = mObjectCommon.GetSelectedObjectClass(iObjectID, 0)

                    If objSelected Is Nothing Then

                    Else

                        ' Same board filter as the other passes. Here a skip jumps to NextiFor5,
                        ' past the rest of the layout tab, since only one object is involved.
                        If FlagBKBoardAutoShapeFormShow = False Then
                            If CBool(objSelected.FlagBKBoard) = True Then
                                objSelected = Nothing
                                GoTo NextiFor5
                            End If
                        Else
                            If CBool(objSelected.FlagBKBoard) = True Then
                                If mObjectCommon.IsReggedBKBoardObjectMember(PictureInstance, selObj, lObjNum) = True Then
                                    objSelected = Nothing
                                    GoTo NextiFor5
                                End If
                            Else
                                objSelected = Nothing
                                GoTo NextiFor5
                            End If
                        End If

                        With objSelected

                            ' For pictures, the scale percentages in txtBi work against the
                            ' original size shown in lblOrgWidth/lblOrgHeight. Each scale is
                            ' divided by 100 and clamped to 0.1..1. For example, an original width
                            ' of 120 with 50 gives "60.000", with 5 gives "12.000", and with 150
                            ' gives "120.000".
                            If selObj = mObjectCommon.EnumObjectSelect.mm_ClipPic Then

                                BeforeWidth = CSng(lblOrgWidth.Text)
                                BeforeHeight = CSng(lblOrgHeight.Text)

                                ' When the aspect ratio is locked, one factor scales both width
                                ' and height. A changed X percentage takes precedence, and the Y
                                ' percentage is looked at only when X is unchanged since the
                                ' dialog loaded (OldBiX).
                                If FlagLockAspectRatio = True Then
                                    '幅、高さはロックされている
                                    If OldBiX <> CSng(txtBi(0).Text) Then
                                        BeforeBi = CSng(txtBi(0).Text) / 100

                                        If BeforeBi <= 0.1 Then
                                            BeforeBi = 0.1
                                        ElseIf BeforeBi > 1 Then
                                            BeforeBi = 1
                                        End If

                                        ' "###0.000" writes the size with three decimals and no
                                        ' grouping. These text boxes are then read back below to
                                        ' compute the stored coordinates.
                                        txtPos(2).Text = Format(BeforeWidth * BeforeBi, "###0.000")
                                        txtPos(3).Text = Format(BeforeHeight * BeforeBi, "###0.000")

                                    ElseIf OldBiY <> CSng(txtBi(1).Text) Then
                                        BeforeBi = CSng(txtBi(1).Text) / 100

                                        If BeforeBi <= 0.1 Then
                                            BeforeBi = 0.1
                                        ElseIf BeforeBi > 1 Then
                                            BeforeBi = 1
                                        End If

                                        txtPos(2).Text = Format(BeforeWidth * BeforeBi, "###0.000")
                                        txtPos(3).Text = Format(BeforeHeight * BeforeBi, "###0.000")


                                    End If

                                Else
                                    '幅、高さはロックされていない

                                    If OldBiX <> CSng(txtBi(0).Text) Then
                                        BeforeBi = CSng(txtBi(0).Text) / 100

                                        If BeforeBi <= 0.1 Then
                                            BeforeBi = 0.1
                                        ElseIf BeforeBi > 1 Then
                                            BeforeBi = 1
                                        End If

                                        txtPos(2).Text = Format(BeforeWidth * BeforeBi, "###0.000")

                                    End If

                                    If OldBiY <> CSng(txtBi(1).Text) Then
                                        BeforeBi = CSng(txtBi(1).Text) / 100

                                        If BeforeBi <= 0.1 Then
                                            BeforeBi = 0.1
                                        ElseIf BeforeBi > 1 Then
                                            BeforeBi = 1
                                        End If

                                        txtPos(3).Text = Format(BeforeHeight * BeforeBi, "###0.000")

                                    End If


                                End If

                            ElseIf selObj = mObjectCommon.EnumObjectSelect.mm_Lead Then

                            Else

                                ' For other kinds, the percentages scale the width and height
                                ' already typed in txtPos(2)/(3), not an original size. For
                                ' example, a width of 4 at 50% becomes "2.000".
                                BeforeWidth = CSng(txtPos(2).Text)
                                BeforeHeight = CSng(txtPos(3).Text)

                                ' In the locked case here only the X percentage is acted on. A
                                ' change to the Y percentage alone has no effect on these kinds.
                                If FlagLockAspectRatio = True Then
                                    '幅、高さはロックされている

                                    If OldBiX <> CSng(txtBi(0).Text) Then
                                        BeforeBi = CSng(txtBi(0).Text) / 100

                                        If BeforeBi <= 0.1 Then
                                            BeforeBi = 0.1
                                        ElseIf BeforeBi > 1 Then
                                            BeforeBi = 1
                                        End If

                                        txtPos(2).Text = Format(BeforeWidth * BeforeBi, "###0.000")
                                        txtPos(3).Text = Format(BeforeHeight * BeforeBi, "###0.000")

                                    End If

                                Else
                                    '幅、高さはロックされていない

                                    If OldBiX <> CSng(txtBi(0).Text) Then
                                        BeforeBi = CSng(txtBi(0).Text) / 100

                                        If BeforeBi <= 0.1 Then
                                            BeforeBi = 0.1
                                        ElseIf BeforeBi > 1 Then
                                            BeforeBi = 1
                                        End If

                                        txtPos(2).Text = Format(BeforeWidth * BeforeBi, "###0.000")

                                    End If

                                    If OldBiY <> CSng(txtBi(1).Text) Then
                                        BeforeBi = CSng(txtBi(1).Text) / 100

                                        If BeforeBi <= 0.1 Then
                                            BeforeBi = 0.1
                                        ElseIf BeforeBi > 1 Then
                                            BeforeBi = 1
                                        End If

                                        txtPos(3).Text = Format(BeforeHeight * BeforeBi, "###0.000")

                                    End If

                                End If


                            End If


                            ' Text boxes and line balloons store left, top, width and height. Each
                            ' field is multiplied by 10 and by CMillToPixelX/Y, and only when it
                            ' differs from its loaded value (OldPX1 etc.). For example, a left of
                            ' 2.5 is stored as 25 × CMillToPixelX.
                            If selObj = mObjectCommon.EnumObjectSelect.mm_YokoTextBox Or _
                             selObj = mObjectCommon.EnumObjectSelect.mm_TateTextBox Or _
                             selObj = mObjectCommon.EnumObjectSelect.mm_LineBalloon Then

                                If OldPX1 <> CSng(txtPos(0).Text) Then
                                    .PL = CSng(txtPos(0).Text) * 10 * cPublicVar.CMillToPixelX
                                End If

                                If OldPY1 <> CSng(txtPos(1).Text) Then
                                    .pT = CSng(txtPos(1).Text) * 10 * cPublicVar.CMillToPixelY
                                End If

                                If OldPX2 <> CSng(txtPos(2).Text) Then
                                    .pw = CSng(txtPos(2).Text) * 10 * cPublicVar.CMillToPixelX
                                End If

                                If OldPY2 <> CSng(txtPos(3).Text) Then
                                    .ph = CSng(txtPos(3).Text) * 10 * cPublicVar.CMillToPixelY
                                End If

                            ElseIf selObj = mObjectCommon.EnumObjectSelect.mm_Lead Then

                            Else

                                ' Other shapes store two corner points. The far corner is left
                                ' plus width (top plus height) and is recomputed when either part
                                ' changed. For example, left 1 and width 3 give PX2 = 40 ×
                                ' CMillToPixelX.
                                If OldPX1 <> CSng(txtPos(0).Text) Then
                                    .PX1 = CSng(txtPos(0).Text) * 10 * cPublicVar.CMillToPixelX
                                End If

                                If OldPY1 <> CSng(txtPos(1).Text) Then
                                    .PY1 = CSng(txtPos(1).Text) * 10 * cPublicVar.CMillToPixelY
                                End If

                                If OldPX1 <> CSng(txtPos(0).Text) Or OldPX2 <> CSng(txtPos(2).Text) Then
                                    .pX2 = (CSng(txtPos(0).Text) + CSng(txtPos(2).Text)) * 10 * cPublicVar.CMillToPixelX
                                End If

                                If OldPY1 <> CSng(txtPos(1).Text) Or OldPY2 <> CSng(txtPos(3).Text) Then
                                    .pY2 = (CSng(txtPos(1).Text) + CSng(txtPos(3).Text)) * 10 * cPublicVar.CMillToPixelY
                                End If

                            End If

                        End With

                        objSelected = Nothing

                    End If

                End If

            End If

        End If

' Target of the single-object skips above; execution continues here whether or not the layout tab
' ran.
NextiFor5:

        '計測オブジェクトへの設定を行っているか否かのフラグテーブルを初期化
        For iFor = 0 To cDrawPicture.GetUbound(bMeasureRegged, 0)
            bMeasureRegged(iFor) = False
        Next iFor

        ' Colour, line and arrow-head pass.
        If FlagTab(1) = True Then

            '選択オブジェクトの色、塗りパターンの設定を行う

            For iFor = 0 To cDrawPicture.GetUbound(mObjectCommon.SelectedObjectClass, 1)

                selObj = mObjectCommon.SelectedObjectClass(0, iFor)
                lObjNum = mObjectCommon.SelectedObjectClass(1, iFor)
                objSelected = mObjectCommon.GetSelectedObjectClass(iObjectID, iFor)

                If objSelected Is Nothing Then
                    GoTo NextiFor6
                Else

                    If FlagBKBoardAutoShapeFormShow = False Then
                        If CBool(objSelected.FlagBKBoard) = True Then
                            objSelected = Nothing
                            GoTo NextiFor6
                        End If
                    Else
                        If CBool(objSelected.FlagBKBoard) = True Then
                            If mObjectCommon.IsReggedBKBoardObjectMember(PictureInstance, selObj, lObjNum) = True Then
                                objSelected = Nothing
                                GoTo NextiFor6
                            End If
                        Else
                            objSelected = Nothing
                            GoTo NextiFor6
                        End If
                    End If

                    ' Shelf headers are left out here; their colours are applied in the Pole pass
                    ' further down.
                    If selObj = mObjectCommon.EnumObjectSelect.mm_Pole Then
                        '一番ヘッダー

                        objSelected = Nothing

                    Else

                        With objSelected

                            '背景色
                            If emBackColorIndex <> InValidSetting And emBackColorIndex <> InitSetting Then
                                If selObj <> mObjectCommon.EnumObjectSelect.mm_Arrow And selObj <> mObjectCommon.EnumObjectSelect.mm_Line And selObj <> mObjectCommon.EnumObjectSelect.mm_ClipPic Then
                                    If selObj = mObjectCommon.EnumObjectSelect.mm_Polygon Then
                                        .BackColorIndex = emBackColorIndex
                                    Else
                                        .BackColorIndex = emBackColorIndex
                                    End If

                                    ' Mirrors the chosen value into frmEl's current drawing style
                                    ' as well as onto the object.
                                    frmEl.SetDrawStyle(emBackColorIndex, cPublicVar.EnumDrawStyle.MM_BrushColor)

                                End If
                            End If

                            ' The alpha-blend flag is set only on polygons, ellipses, rectangles,
                            ' line balloons and both text-box kinds. Index 0 turns it off and any
                            ' other index turns it on.
                            If emFlagAlphaBlendIndex <> InValidSetting And emFlagAlphaBlendIndex <> InitSetting Then

                                If selObj = mObjectCommon.EnumObjectSelect.mm_Polygon Then

                                    If emFlagAlphaBlendIndex = 0 Then
                                        objSelected.FlagAlphaBlend = False
                                    Else
                                        objSelected.FlagAlphaBlend = True
                                    End If

                                ElseIf selObj = mObjectCommon.EnumObjectSelect.mm_Ellipse Or _
                                selObj = mObjectCommon.EnumObjectSelect.mm_Rect Or _
                                selObj = mObjectCommon.EnumObjectSelect.mm_LineBalloon Or _
                                selObj = mObjectCommon.EnumObjectSelect.mm_TateTextBox Or _
                                selObj = mObjectCommon.EnumObjectSelect.mm_YokoTextBox Then

                                    If emFlagAlphaBlendIndex = 0 Then
                                        objSelected.FlagAlphaBlend = False
                                    Else
                                        objSelected.FlagAlphaBlend = True
                                    End If

                                End If

                            End If

                            ' Outside the 1000/-1000 markers, the percentage is clamped to 0..100,
                            ' for example 120 becomes 100. The clamp writes back to
                            ' emAlphaBlendPercent, so later objects and later calls see the
                            ' clamped value.
                            If emAlphaBlendPercent <> -1000 And emAlphaBlendPercent <> 1000 Then
                                If emAlphaBlendPercent > 100 Then
                                    emAlphaBlendPercent = 100
                                End If
                                If emAlphaBlendPercent < 0 Then
                                    emAlphaBlendPercent = 0
                                End If
                                If selObj = mObjectCommon.EnumObjectSelect.mm_Polygon Then
                                    objSelected.AlphaBlendPercent = emAlphaBlendPercent
                                ElseIf selObj = mObjectCommon.EnumObjectSelect.mm_Ellipse Or _
                                selObj = mObjectCommon.EnumObjectSelect.mm_Rect Or _
                                selObj = mObjectCommon.EnumObjectSelect.mm_LineBalloon Or _
                                selObj = mObjectCommon.EnumObjectSelect.mm_TateTextBox Or _
                                selObj = mObjectCommon.EnumObjectSelect.mm_YokoTextBox Then
                                    objSelected.AlphaBlendpercent = emAlphaBlendPercent
                                End If
                            End If

                            '線の色
                            If emLineColorIndex <> InValidSetting And emLineColorIndex <> InitSetting Then

                                ' Line colour -1 means no line: the object's pen becomes
                                ' mm_PS_NULL, and frmEl receives line style 5 and colour -1. Any
                                ' other colour index is stored as the line colour.
                                If emLineColorIndex = -1 Then

                                    .PenStyle = mObjectCommon.cPenStyle.mm_PS_NULL
                                    frmEl.SetDrawStyle(5, cPublicVar.EnumDrawStyle.MM_LineStyle)

                                    frmEl.SetDrawStyle(-1, cPublicVar.EnumDrawStyle.MM_LineColor)

                                Else

                                    .LineColorIndex = emLineColorIndex
                                    frmEl.SetDrawStyle(emLineColorIndex, cPublicVar.EnumDrawStyle.MM_LineColor)

                                End If

                                ' frmEl is sent the line colour again after either branch above.
                                frmEl.SetDrawStyle(emLineColorIndex, cPublicVar.EnumDrawStyle.MM_LineColor)

                                '線を引く場合はその設定を反映する
                                If emLineColorIndex <> -1 Then

                                    '線の種類
                                    If emPenStyle <> InValidSetting And emPenStyle <> InitSetting Then
                                        .PenStyle = emPenStyle
                                        frmEl.SetDrawStyle(CInt(emPenStyle), cPublicVar.EnumDrawStyle.MM_LineStyle)
                                    End If

                                    '線の太さ
                                    If emLineWeightIndex <> InValidSetting And emLineWeightIndex <> InitSetting Then

                                        .LineWeightIndex = emLineWeightIndex
                                        frmEl.SetDrawStyle(emLineWeightIndex, cPublicVar.EnumDrawStyle.MM_LineWeight)

                                    End If

                                End If

                            End If


                            '計測オブジェクトに設定されている場合に
                            'かつまだグループがグループとして登録されていない場合、計測オブジェクトの設定、登録を行う
                            If selObj = mObjectCommon.EnumObjectSelect.mm_Arrow Or _
                            selObj = mObjectCommon.EnumObjectSelect.mm_Line Then
                                ' A measured arrow or line looks up its measure object in
                                ' colMeasure(0) by the measure number as a string key.
                                If CBool(objSelected.FlagMeasured) = True Then
                                    MeasureObjClassInstance = mMeasureObject.colMeasure(0).Item(objSelected.MeasureObjNum.ToString())
                                    If Not MeasureObjClassInstance Is Nothing Then

                                        ' Only the first member of each measure group in this pass
                                        ' updates the measure object.
                                        If bMeasureRegged(objSelected.MeasureObjNum) = False Then


                                            ' The settings reach the measure object only when all
                                            ' its members are grouped. The flag at the end is set
                                            ' in either case, so a group that is not fully grouped
                                            ' is not retried by its other members in this pass.
                                            If mObjectCommon.IsAllMeasureMemberGrouped(0, MeasureObjClassInstance) = True Then

                                                '計測線オブジェクトの「矢線て属性を設定する
                                                If emBackColorIndex <> InValidSetting And emBackColorIndex <> InitSetting Then
                                                    MeasureObjClassInstance.BackColorIndex = emBackColorIndex
                                                End If

                                                '計測線オブジェクトのとりつけられているすべてのオブジェクトに設定を適用する

                                                '线色
                                                If emLineColorIndex <> InValidSetting And emLineColorIndex <> InitSetting Then
                                                    If emLineColorIndex = -1 Then

                                                        MeasureObjClassInstance.PenStyle = mObjectCommon.cPenStyle.mm_PS_NULL
                                                    Else
                                                        MeasureObjClassInstance.LineColorIndex = emLineColorIndex
                                                    End If

                                                    '线を引く場合はその設定を反映する
                                                    If emLineColorIndex <> -1 Then
                                                        '線の種類
                                                        If emPenStyle <> InValidSetting And emPenStyle <> InitSetting Then
                                                            MeasureObjClassInstance.PenStyle = emPenStyle
                                                        End If

                                                        '线の太さの設定

                                                        If emLineWeightIndex <> InValidSetting And emLineWeightIndex <> InitSetting Then
                                                            MeasureObjClassInstance.LineWeightIndex = emLineWeightIndex

                                                        End If

                                                    End If
                                                End If

                                            End If

                                            bMeasureRegged(objSelected.MeasureObjNum) = True

                                        End If

                                        MeasureObjClassInstance = Nothing

                                    End If
                                    ' Measured arrows take the background colour here, because the
                                    ' general background branch above leaves arrows out.
                                    If selObj = mObjectCommon.EnumObjectSelect.mm_Arrow Then
                                        '背景色
                                        If emBackColorIndex <> InValidSetting And emBackColorIndex <> InitSetting Then
                                            objSelected.BackColorIndex = emBackColorIndex
                                        End If
                                    End If
                                End If
                            End If

                            ' Arrow heads apply to arrows, line balloons, polygons, leads and
                            ' lines. Closed polygons skip the rest of this object through
                            ' NextiFor6.
                            If (emBeginArrowHeadStyle <> InValidSetting And emBeginArrowHeadStyle <> InitSetting) Or _
                            (emEndArrowHeadStyle <> InValidSetting And emEndArrowHeadStyle <> InitSetting) Then

                                If selObj = mObjectCommon.EnumObjectSelect.mm_Arrow Or _
                                selObj = mObjectCommon.EnumObjectSelect.mm_LineBalloon Or _
                                selObj = mObjectCommon.EnumObjectSelect.mm_Polygon Or _
                                selObj = mObjectCommon.EnumObjectSelect.mm_Lead Or _
                                selObj = mObjectCommon.EnumObjectSelect.mm_Line Then

                                    If selObj = mObjectCommon.EnumObjectSelect.mm_Polygon Then
                                        If .FreeFormType = mPolygonObject.EnumFreeFormType.mm_Polygon Then
                                            objSelected = Nothing
                                            GoTo NextiFor6
                                        End If
                                    End If

                                    '矢線の先頭

                                    If emBeginArrowHeadStyle <> InValidSetting And emBeginArrowHeadSize <> InValidSetting And _
                                     emBeginArrowHeadStyle <> InitSetting And emBeginArrowHeadSize <> InitSetting Then

                                        .BeginArrowHeadStyle = emBeginArrowHeadStyle
                                        .BeginArrowHeadSize = emBeginArrowHeadSize

                                        frmEl.SetDrawStyle(emBeginArrowHeadStyle, cPublicVar.EnumDrawStyle.MM_BeginArrowHeadStyle)
                                        frmEl.SetDrawStyle(emBeginArrowHeadSize, cPublicVar.EnumDrawStyle.MM_BeginArrowHeadSize)

                                    End If

                                    If emEndArrowHeadStyle <> InValidSetting And emEndArrowHeadSize <> InValidSetting And _
                                     emEndArrowHeadStyle <> InitSetting And emEndArrowHeadSize <> InitSetting Then

                                        '矢線の終端
                                        .EndArrowHeadStyle = emEndArrowHeadStyle
                                        .EndArrowHeadSize = emEndArrowHeadSize

                                        frmEl.SetDrawStyle(emEndArrowHeadStyle, cPublicVar.EnumDrawStyle.MM_EndArrowHeadStyle)
                                        frmEl.SetDrawStyle(emEndArrowHeadSize, cPublicVar.EnumDrawStyle.MM_EndArrowHeadSize)

                                    End If

                                End If

                            End If

                        End With

                        objSelected = Nothing

                    End If

                End If

NextiFor6:
            Next iFor

        End If

        '計測オブジェクトへの設定を行っているか否かのフラグテーブルを初期化
        For iFor = 0 To cDrawPicture.GetUbound(bMeasureRegged, 0)
            bMeasureRegged(iFor) = False
        Next iFor

        ' Font and text layout pass.
        If FlagTab(2) = True Then

            '選択オブジェクトの文字列の設定を行う
            For iFor = 0 To cDrawPicture.GetUbound(mObjectCommon.SelectedObjectClass, 1)

                selObj = mObjectCommon.SelectedObjectClass(0, iFor)
                lObjNum = mObjectCommon.SelectedObjectClass(1, iFor)
                objSelected = mObjectCommon.GetSelectedObjectClass(iObjectID, iFor)

                If objSelected Is Nothing Then
                    GoTo NextiFor7
                Else

                    If FlagBKBoardAutoShapeFormShow = False Then
                        If CBool(objSelected.FlagBKBoard) = True Then
                            objSelected = Nothing
                            GoTo NextiFor7
                        End If
                    Else
                        If CBool(objSelected.FlagBKBoard) = True Then
                            If mObjectCommon.IsReggedBKBoardObjectMember(PictureInstance, selObj, lObjNum) = True Then
                                objSelected = Nothing
                                GoTo NextiFor7
                            End If
                        Else
                            objSelected = Nothing
                            GoTo NextiFor7
                        End If
                    End If


                    ' Shelf headers take nothing in this pass.
                    If selObj <> mObjectCommon.EnumObjectSelect.mm_Pole Then

                        ' Text boxes, line balloons and leads go straight on to the font settings
                        ' below.
                        If selObj = mObjectCommon.EnumObjectSelect.mm_YokoTextBox Or _
                        selObj = mObjectCommon.EnumObjectSelect.mm_TateTextBox Or _
                        selObj = mObjectCommon.EnumObjectSelect.mm_LineBalloon Or _
                        selObj = mObjectCommon.EnumObjectSelect.mm_Lead Then

                        ElseIf selObj = mObjectCommon.EnumObjectSelect.mm_Rect Or selObj = mObjectCommon.EnumObjectSelect.mm_Ellipse Or selObj = mObjectCommon.EnumObjectSelect.mm_Brackets Or selObj = mObjectCommon.EnumObjectSelect.mm_CurlyBrace Or selObj = mObjectCommon.EnumObjectSelect.mm_LeftBracket Then
                            '四角,楕円オブジェクトの場合
                            If CBool(objSelected.FlagTextBoxShow) = False Then
                                objSelected = Nothing
                                GoTo NextiFor7
                            End If

                        ElseIf selObj = mObjectCommon.EnumObjectSelect.mm_Arrow Then

                            '計測オブジェクトに設定されている場合に
                            'かつまだグループがグループとして登録されていない場合、計測オブジェクトの設定、登録を行う
                            If CBool(objSelected.FlagMeasured) = True Then

                                MeasureObjClassInstance = mMeasureObject.colMeasure(0).Item(objSelected.MeasureObjNum.ToString())

                                If Not MeasureObjClassInstance Is Nothing Then

                                    If bMeasureRegged(objSelected.MeasureObjNum) = False Then

                                        If mObjectCommon.IsAllMeasureMemberGrouped(0, MeasureObjClassInstance) = True Then

                                            If emFontNameIndex <> InValidSetting And emFontNameIndex <> InitSetting Then
                                                MeasureObjClassInstance.RectFontName = emFontNameIndex
                                            End If

                                            If emFontSizeIndex <> InValidSetting And emFontSizeIndex <> InitSetting Then
                                                ' retFontSize turns the size index into the font
                                                ' size stored on the object.
                                                MeasureObjClassInstance.RectFontSize = cDrawPicture.retFontSize(emFontSizeIndex)
                                            End If

                                            If emFontColorIndex <> InValidSetting And emFontColorIndex <> InitSetting Then
                                                MeasureObjClassInstance.RectFontColorIndex = emFontColorIndex
                                            End If
                                            If emFontBoldIndex <> InValidSetting And emFontBoldIndex <> InitSetting Then
                                                If emFontBoldIndex = 0 Then
                                                    MeasureObjClassInstance.RectFontBold = False
                                                Else
                                                    MeasureObjClassInstance.RectFontBold = True
                                                End If
                                            End If

                                        End If

                                        bMeasureRegged(objSelected.MeasureObjNum) = True

                                    End If

                                    MeasureObjClassInstance = Nothing

                                End If

                                If emFontNameIndex <> InValidSetting And emFontNameIndex <> InitSetting Then
                                    objSelected.RectFontName = emFontNameIndex
                                End If

                                If emFontSizeIndex <> InValidSetting And emFontSizeIndex <> InitSetting Then
                                    objSelected.RectFontSize = cDrawPicture.retFontSize(emFontSizeIndex)
                                End If

                                If emFontColorIndex <> InValidSetting And emFontColorIndex <> InitSetting Then
                                    objSelected.RectFontColorIndex = emFontColorIndex
                                End If

                                If emFontBoldIndex <> InValidSetting And emFontBoldIndex <> InitSetting Then
                                    If emFontBoldIndex = 0 Then
                                        objSelected.RectFontBold = False
                                    Else
                                        objSelected.RectFontBold = True
                                    End If
                                End If

                            End If

                            ' Also taken by arrows that are not measured, so they get no font
                            ' change.
                            GoTo NextiFor7

                        Else
                            ' Any other kind is skipped in the text pass.
                            objSelected = Nothing
                            GoTo NextiFor7
                        End If

                        With objSelected

                            If emFontNameIndex <> InValidSetting And emFontNameIndex <> InitSetting Then
                                .RectFontName = emFontNameIndex
                                frmEl.SetDrawStyle(emFontNameIndex, cPublicVar.EnumDrawStyle.MM_FontName)
                            End If

                            If emFontSizeIndex <> InValidSetting And emFontSizeIndex <> InitSetting Then
                                .RectFontSize = cDrawPicture.retFontSize(emFontSizeIndex)
                                ' Unlike the other settings, frmEl receives the converted font
                                ' size and not the index.
                                frmEl.SetDrawStyle(.RectFontSize, cPublicVar.EnumDrawStyle.MM_FontSize)
                            End If

                            If emFontColorIndex <> InValidSetting And emFontColorIndex <> InitSetting Then
                                .RectFontColorIndex = emFontColorIndex
                                frmEl.SetDrawStyle(emFontColorIndex, cPublicVar.EnumDrawStyle.MM_FontColor)
                            End If

                            If emFontBoldIndex <> InValidSetting And emFontBoldIndex <> InitSetting Then
                                If emFontBoldIndex = 0 Then
                                    .RectFontBold = False
                                Else
                                    .RectFontBold = True
                                End If
                                frmEl.SetDrawStyle(emFontBoldIndex, cPublicVar.EnumDrawStyle.MM_FontBold)
                            End If

                            ' Leads take only font name, size, colour and bold. Alignment,
                            ' underline, auto-size and orientation are skipped for them.
                            If selObj <> mObjectCommon.EnumObjectSelect.mm_Lead Then

                                If emAlignHIndex <> InValidSetting And emAlignHIndex <> InitSetting Then
                                    .RectAlignH = emAlignHIndex
                                    frmEl.SetDrawStyle(emAlignHIndex, cPublicVar.EnumDrawStyle.MM_AlignH)
                                End If

                                If emAlignVIndex <> InValidSetting And emAlignVIndex <> InitSetting Then
                                    .RectAlignV = emAlignVIndex
                                    frmEl.SetDrawStyle(emAlignVIndex, cPublicVar.EnumDrawStyle.MM_AlignV)
                                End If

                                If emULineIndex <> InValidSetting And emULineIndex <> InitSetting Then
                                    If emULineIndex = 0 Then
                                        .RectULine = False
                                    Else
                                        .RectULine = True
                                    End If
                                    frmEl.SetDrawStyle(emULineIndex, cPublicVar.EnumDrawStyle.MM_ULine)
                                End If

                                If emAutoSizeIndex <> InValidSetting And emAutoSizeIndex <> InitSetting Then
                                    ' Any non-zero index turns auto-size on.
                                    If emAutoSizeIndex <> 0 Then
                                        .AutoSize = True
                                    Else
                                        .AutoSize = False
                                    End If
                                End If

                                ' Orientation is copied without the InValidSetting/InitSetting
                                ' check used elsewhere, and vertical (Tate) text boxes keep their
                                ' own orientation.
                                If selObj <> mObjectCommon.EnumObjectSelect.mm_TateTextBox Then
                                    .Orientation = emOrientation
                                End If

                            End If

                        End With

                        objSelected = Nothing

                    End If

                End If

NextiFor7:
            Next iFor

        End If

        ' Shelf pass. Each setting is written only to mm_Pole objects, so other selected objects
        ' go through the With block unchanged.
        If FlagTab(3) = True Then

            '選択オブジェクトの書架の設定を行う
            For iFor = 0 To cDrawPicture.GetUbound(mObjectCommon.SelectedObjectClass, 1)

                selObj = mObjectCommon.SelectedObjectClass(0, iFor)
                lObjNum = mObjectCommon.SelectedObjectClass(1, iFor)
                objSelected = mObjectCommon.GetSelectedObjectClass(iObjectID, iFor)

                If objSelected Is Nothing Then
                    GoTo NextiFor8
                Else


                    If FlagBKBoardAutoShapeFormShow = False Then
                        If CBool(objSelected.FlagBKBoard) = True Then
                            objSelected = Nothing
                            GoTo NextiFor8
                        End If
                    Else
                        If CBool(objSelected.FlagBKBoard) = True Then
                            If mObjectCommon.IsReggedBKBoardObjectMember(PictureInstance, selObj, lObjNum) = True Then
                                objSelected = Nothing
                                GoTo NextiFor8
                            End If
                        Else
                            objSelected = Nothing
                            GoTo NextiFor8
                        End If
                    End If

                    With objSelected

                        '書架のバックカラー
                        If emPoleBackColorIndex <> InValidSetting And emPoleBackColorIndex <> InitSetting Then
                            If selObj = mObjectCommon.EnumObjectSelect.mm_Pole Then
                                .PoleBackColorIndex = emPoleBackColorIndex
                            End If
                        End If

                        '書架の文字色を反映する
                        If emPoleForeColorIndex <> InValidSetting And emPoleForeColorIndex <> InitSetting Then
                            If selObj = mObjectCommon.EnumObjectSelect.mm_Pole Then
                                .PoleForeColorIndex = emPoleForeColorIndex
                            End If
                        End If

                        '書架の線色(*2002/04/10)
                        If emPoleLineColorIndex <> InValidSetting And emPoleLineColorIndex <> InitSetting Then
                            If selObj = mObjectCommon.EnumObjectSelect.mm_Pole Then
                                ' Shelf line colour -1 switches the pen to mm_PS_NULL instead of
                                ' setting a colour, the same rule as the general line colour.
                                If emPoleLineColorIndex = -1 Then

                                    .PenStyle = mObjectCommon.cPenStyle.mm_PS_NULL
                                Else
                                    .LineColorIndex = emPoleLineColorIndex
                                End If
                            End If
                        End If

                        '書架の線太さ
                        If emPoleLineWeightIndex <> InValidSetting And emPoleLineWeightIndex <> InitSetting Then
                            If selObj = mObjectCommon.EnumObjectSelect.mm_Pole Then
                                .LineWeightIndex = emPoleLineWeightIndex
                            End If
                        End If

                        '書架の幅
                        If emPoleWidth <> -1000 And emPoleWidth <> 1000 Then

                            If selObj = mObjectCommon.EnumObjectSelect.mm_Pole Then
                                .PoleWidth = emPoleWidth
                            End If

                        End If

                        '書架の間隔
                        If emPoleInterval <> -1000 And emPoleInterval <> 1000 Then

                            If selObj = mObjectCommon.EnumObjectSelect.mm_Pole Then
                                .PoleInterval = emPoleInterval
                            End If

                        End If

                    End With


                    objSelected = Nothing

                End If

NextiFor8:
            Next iFor

        End If

        '選択されたオブジェクトが四角，楕円オブジェクトであり、今回の設定で文字列設定がなされるなら、幅、高さ同一指定属性をＯＦＦに設定する

        '*2002/06/26

        For iFor = 0 To cDrawPicture.GetUbound(mObjectCommon.SelectedObjectClass, 1)

            selObj = mObjectCommon.SelectedObjectClass(0, iFor)
            lObjNum = mObjectCommon.SelectedObjectClass(1, iFor)
            objSelected = mObjectCommon.GetSelectedObjectClass(iObjectID, iFor)

            If objSelected Is Nothing Then
                GoTo NextiFor9
            Else

                If selObj = mObjectCommon.EnumObjectSelect.mm_Ellipse Or selObj = mObjectCommon.EnumObjectSelect.mm_Rect Then
                    '文字列表示がなされていてかつ、文字列は枠サイズに合わせて大きさを調節する設定がなされているか
                    If CBool(objSelected.FlagTextBoxShow) = True AndAlso CBool(objSelected.AutoSize) = True Then
                        objSelected.FlagSameWidthAndHeight = False
                    End If

                    objSelected = Nothing
                End If

            End If

NextiFor9:
        Next

        ' After all objects are updated, frmEl (when one was found) is asked once to reserve its
        ' redo/undo state.
        If Not frmEl Is Nothing Then
            frmEl.ReserveReDoUnDoCommentInfoAutoShape()
        End If

        ' Closing happens only on this path; every early Exit Sub above leaves the dialog open.
        Me.Close()

    End Sub

End Class
End Namespace

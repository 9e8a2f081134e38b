' Declares the shared enums and structures for object kinds, selection rows, pen styles, colours,
' alignment, drawing style and Single rectangles, and computes where grouped objects go when their
' group's bounding rectangle is resized or moved. A caller passes the group rectangle as it was
' before the drag, a handle number and the drag offset (pX, pY). Handles 1 to 8 run clockwise from
' the top-left corner (1 top-left, 2 top, 3 top-right, 4 right, 5 bottom-right, 6 bottom, 7
' bottom-left, 8 left); 9 and 10 move without scaling. Each scaled coordinate is stretched about
' the group side opposite the dragged one, so every member keeps its relative place in the group.
' For a line balloon, SetGroupedLineBalloonJointOnCaseKeyValue chooses between the Shift routine
' and the normal routine, and the new points come back through ByRef arguments.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices.Marshal
Imports VB = Microsoft.VisualBasic
Namespace FreePhotomasterPro.NET
Partial Module mObjectCommon
    Public Enum EnumTargetMeasureClass
        MM_NewMeasureClass
        MM_SelectedMeasureClass
    End Enum


    Public Enum nAlignH
        mm_hLeft
        mm_hRight
        mm_Center
    End Enum

    Public Enum nAlignV
        mm_vUp
        mm_vDown
        mm_vCenter
    End Enum

    ''' <summary>
    ''' mm_NonObject is 0, the default of any variable of this enum, so a freshly declared value
    ''' means no object; the real kinds run from 1 to 15.
    ''' </summary>
    Public Enum EnumObjectSelect
        mm_NonObject = 0
        mm_YokoTextBox = 1
        mm_TateTextBox = 2
        mm_Arrow = 3
        mm_Ellipse = 4
        mm_Rect = 5
        mm_Line = 6
        mm_Brackets = 7
        mm_CurlyBrace = 8
        mm_LeftBracket = 9
        mm_ClipPic = 10
        mm_LineBalloon = 11
        mm_Polygon = 12
        mm_Pole = 13
        mm_Lead = 14
        mm_AddLine = 15
        ' Other names of the kinds above, as some callers write them.
        YokoTextBoxType = 1
        TateTextBoxType = 2
        ArrowType = 3
        EllipseType = 4
        RectType = 5
        LineType = 6
        BracketsType = 7
        CurlyBraceType = 8
        LeftBracketType = 9
        ClipPicType = 10
        LineBalloonType = 11
        PolygonType = 12
        PoleType = 13
        LeadType = 14
        mc_ObjectYokoTextBox = 1
        mc_ObjectTateTextBox = 2
        mc_ObjectArrow = 3
        mc_ObjectEllipse = 4
        mc_ObjectRect = 5
        mc_ObjectLine = 6
        mc_ObjectBrackets = 7
        mc_ObjectCurlyBrace = 8
        mc_ObjectLeftBracket = 9
        mc_ObjectClipPic = 10
        mc_ObjectLineBalloon = 11
        mc_ObjectPolygon = 12
        mc_ObjectPole = 13
        mc_ObjectLead = 14
        ''' <summary>
        ''' Only mm_AddLine and mmAddLineSelect name kind 15; the ...Type and mc_Object... names
        ''' stop at 14.
        ''' </summary>
        mm_bracket = 7
        mmAddLineSelect = 15
        ' Kinds that no object of the program has; they are negative so that no selection entry
        ' ever holds them and the highest kind stays mm_AddLine.
        mm_Measure = -1
        mm_RectBalloon = -2
        mm_EllipseBalloon = -3
        mm_YokoLine = -4
        mm_YokoBracket = -5
        mm_TateBracket = -6
        mm_FreeRect = -7
        mm_MojiTextBox = -8
        mm_RyakuTextBox = -9
    End Enum

    ''' <summary>
    ''' The kinds of EnumObjectSelect under the names the area selection of CommentInfo uses.
    ''' </summary>
    Public Enum ObjectEnum
        mm_TextBoxH = 1
        mm_TextBoxV = 2
        mm_Arrow = 3
        mm_EllipseB = 4
        mm_RectA = 5
        mm_Line = 6
        mm_Brackets = 7
        mm_CurlyBrace = 8
        mm_LeftBraket = 9
        mm_ClipPic = 10
        mm_LineBalloon = 11
        mm_PolygonObject = 12
        ''' <summary>
        ''' mm_Polyline and mm_PolygonObject are the same value, so a comparison against either
        ''' matches both.
        ''' </summary>
        mm_Polyline = 12
        mm_Pole = 13
        mm_leadObject = 14
        mm_AddLine = 15
    End Enum

    ''' <summary>
    ''' The rows of SelectedObjectClass: row 0 the object kind, row 1 its number.
    ''' </summary>
    Public Enum EnumSelectedRef
        mm_ObjectSelect = 0
        mm_ObjectNum = 1
    End Enum

    ''' <summary>
    ''' Values 0 to 3 and 5 equal the GDI PS_SOLID, PS_DASH, PS_DOT, PS_DASHDOT and PS_NULL
    ''' constants; 4 is not used.
    ''' </summary>
    Public Enum cPenStyle
        mm_PS_SOLID = 0
        mm_PS_DASH = 1
        mm_PS_DOT = 2
        mm_PS_DASHDOT = 3
        mm_PS_NULL = 5
        mm_PS_FLATDOT = 6
    End Enum

    Public Enum EnumImageKind
        MM_API
        MM_GDIPlus
    End Enum

    ''' <summary>
    ''' Holds the three fields of the Win32 LOGBRUSH structure in the same order.
    ''' </summary>
    Public Structure LOGBRUSH
        Dim lbStyle As Integer
        Dim lbColor As Integer
        Dim lbHatch As Integer
    End Structure

    ''' <summary>
    ''' mm_TRANSPARENT is the only negative member; every other member is 0 or above.
    ''' </summary>
    Public Enum PMColor
        mm_TRANSPARENT = -1
        mm_Black = 0
        mm_Red = &H10
        mm_Green = &H1B
        mm_Blue = &HD
        mm_Pink = &H18
        mm_Water = &H1C
        mm_Gray = &H1F
        mm_White = &H27
        mm_Orange = 9
    End Enum

    ''' <summary>
    ''' Nothing keeps LeftF below RightF or TopF below BottomF; the group routines below can swap
    ''' them when a drag carries an edge past the opposite one.
    ''' </summary>
    Structure RECTF
        Dim LeftF As Single
        Dim TopF As Single
        Dim RightF As Single
        Dim BottomF As Single
    End Structure

    ''' <summary>
    ''' Being a Structure, assigning a DrawStyle copies all twelve settings, so changing the copy
    ''' leaves the source untouched.
    ''' </summary>
    Public Structure DrawStyle
        Dim PanelBrushColorIndex As Integer
        Dim PicLineColorIndex As Integer
        Dim PicLineWeightIndex As Integer
        Dim PicLineStyle As cPenStyle
        Dim PicFontColorIndex As Integer
        Dim ArrowHeadStyle As mArrowObject.ArrowHead
        Dim FontNameIndex As Integer
        Dim FontSize As Single
        Dim AlignH As nAlignH
        Dim AlignV As nAlignV
        Dim FontBold As Boolean
        Dim ULIne As Boolean
    End Structure

    ''' <summary>
    ''' Rescales one member's rectangle in place for a drag of handle HandlePos on the group
    ''' rectangle GroupedRectF. The factor on an axis is the new group extent over the old one, and
    ''' the member's edges are stretched about the fixed side of the group. Handles outside 1 to 10
    ''' give the rectangle back unchanged.
    ''' </summary>
    Private Sub SetObjectRectOnGroupedNormalCase(ByRef ObjectRectF As RECTF, _
                                                ByVal GroupedRectF As RECTF, _
                                                ByVal pX As Single, _
                                                ByVal pY As Single, _
                                                ByVal HandlePos As Integer)
        Try
            Dim GrobjLeft As Single
            Dim GrobjTop As Single
            Dim GrobjRight As Single
            Dim GrobjBottom As Single
            Dim ObjLeft As Single
            Dim ObjTop As Single
            Dim ObjRight As Single
            Dim ObjBottom As Single
            Dim baiX As Single, baiY As Single

            ObjLeft = ObjectRectF.LeftF
            ObjTop = ObjectRectF.TopF
            ObjRight = ObjectRectF.RightF
            ObjBottom = ObjectRectF.BottomF
            GrobjLeft = GroupedRectF.LeftF
            GrobjTop = GroupedRectF.TopF
            GrobjRight = GroupedRectF.RightF
            GrobjBottom = GroupedRectF.BottomF

            ' 変更ハンドルの処理
            Dim w_x1 As Single, w_y1 As Single, w_x2 As Single, w_y2 As Single
            ' Starting from the current edges means an unknown handle, or an axis a handle does
            ' not move, writes the same values back.
            w_x1 = ObjLeft : w_y1 = ObjTop : w_x2 = ObjRight : w_y2 = ObjBottom

            Select Case HandlePos
                Case 1
                    ' A group with no width cannot be scaled horizontally, so a corner handle uses
                    ' factor 1 there and only the other axis changes.
                    If GrobjLeft <> GrobjRight Then
                        ' Example: group left 0, right 100, pX -50 gives baiX = (0 - 50 - 100) /
                        ' (0 - 100) = 1.5; a member from 20 to 60 becomes -20 to 40, stretched
                        ' about the right side at 100.
                        baiX = (GrobjLeft + pX - GrobjRight) / (GrobjLeft - GrobjRight)
                    Else
                        baiX = 1
                    End If
                    If GrobjTop <> GrobjBottom Then
                        baiY = (GrobjTop + pY - GrobjBottom) / (GrobjTop - GrobjBottom)
                    Else
                        baiY = 1
                    End If
                    ' Top-left handle: x is anchored at the group's right side and y at its
                    ' bottom.
                    w_x1 = GrobjRight + (ObjLeft - GrobjRight) * baiX
                    w_x2 = GrobjRight + (ObjRight - GrobjRight) * baiX
                    w_y1 = GrobjBottom + (ObjTop - GrobjBottom) * baiY
                    w_y2 = GrobjBottom + (ObjBottom - GrobjBottom) * baiY

                Case 2
                    ' Edge handles move one axis only, so a group with no extent on that axis
                    ' leaves the member rectangle as it was and nothing is written.
                    If GrobjTop = GrobjBottom Then Exit Sub
                    baiY = (GrobjTop + pY - GrobjBottom) / (GrobjTop - GrobjBottom)
                    w_x1 = ObjLeft
                    w_x2 = ObjRight
                    w_y1 = GrobjBottom + (ObjTop - GrobjBottom) * baiY
                    w_y2 = GrobjBottom + (ObjBottom - GrobjBottom) * baiY

                ' Top-right handle: x is anchored at the group's left side and y at its bottom.
                Case 3
                    If GrobjLeft <> GrobjRight Then
                        baiX = (GrobjRight + pX - GrobjLeft) / (GrobjRight - GrobjLeft)
                    Else
                        baiX = 1
                    End If
                    If GrobjTop <> GrobjBottom Then
                        baiY = (GrobjTop + pY - GrobjBottom) / (GrobjTop - GrobjBottom)
                    Else
                        baiY = 1
                    End If
                    w_x1 = GrobjLeft + (ObjLeft - GrobjLeft) * baiX
                    w_x2 = GrobjLeft + (ObjRight - GrobjLeft) * baiX
                    w_y1 = GrobjBottom + (ObjTop - GrobjBottom) * baiY
                    w_y2 = GrobjBottom + (ObjBottom - GrobjBottom) * baiY

                ' Right edge: x is scaled about the left side and y stays the same.
                Case 4
                    If GrobjLeft = GrobjRight Then Exit Sub
                    baiX = (GrobjRight + pX - GrobjLeft) / (GrobjRight - GrobjLeft)
                    w_x1 = GrobjLeft + (ObjLeft - GrobjLeft) * baiX
                    w_x2 = GrobjLeft + (ObjRight - GrobjLeft) * baiX
                    w_y1 = ObjTop
                    w_y2 = ObjBottom

                ' Bottom-right handle: both axes are anchored at the group's top-left corner.
                Case 5
                    If GrobjLeft <> GrobjRight Then
                        baiX = (GrobjRight + pX - GrobjLeft) / (GrobjRight - GrobjLeft)
                    Else
                        baiX = 1
                    End If
                    If GrobjTop <> GrobjBottom Then
                        baiY = (GrobjBottom + pY - GrobjTop) / (GrobjBottom - GrobjTop)
                    Else
                        baiY = 1
                    End If
                    w_x1 = GrobjLeft + (ObjLeft - GrobjLeft) * baiX
                    w_x2 = GrobjLeft + (ObjRight - GrobjLeft) * baiX
                    w_y1 = GrobjTop + (ObjTop - GrobjTop) * baiY
                    w_y2 = GrobjTop + (ObjBottom - GrobjTop) * baiY

                ' Bottom edge: y is scaled about the top side and x stays the same.
                Case 6
                    If GrobjTop = GrobjBottom Then Exit Sub
                    baiY = (GrobjBottom + pY - GrobjTop) / (GrobjBottom - GrobjTop)
                    w_x1 = ObjLeft
                    w_x2 = ObjRight
                    w_y1 = GrobjTop + (ObjTop - GrobjTop) * baiY
                    w_y2 = GrobjTop + (ObjBottom - GrobjTop) * baiY

                ' Bottom-left handle: x is anchored at the right side and y at the top.
                Case 7
                    If GrobjLeft <> GrobjRight Then
                        baiX = (GrobjLeft + pX - GrobjRight) / (GrobjLeft - GrobjRight)
                    Else
                        baiX = 1
                    End If
                    If GrobjTop <> GrobjBottom Then
                        baiY = (GrobjBottom + pY - GrobjTop) / (GrobjBottom - GrobjTop)
                    Else
                        baiY = 1
                    End If
                    w_x1 = GrobjRight + (ObjLeft - GrobjRight) * baiX
                    w_x2 = GrobjRight + (ObjRight - GrobjRight) * baiX
                    w_y1 = GrobjTop + (ObjTop - GrobjTop) * baiY
                    w_y2 = GrobjTop + (ObjBottom - GrobjTop) * baiY

                ' Left edge: x is scaled about the right side and y stays the same.
                Case 8
                    If GrobjLeft = GrobjRight Then Exit Sub
                    baiX = (GrobjLeft + pX - GrobjRight) / (GrobjLeft - GrobjRight)
                    w_x1 = GrobjRight + (ObjLeft - GrobjRight) * baiX
                    w_x2 = GrobjRight + (ObjRight - GrobjRight) * baiX
                    w_y1 = ObjTop
                    w_y2 = ObjBottom

                ' Handles 9 and 10 both move the member by the drag offset, with no scaling and no
                ' check on the group's size.
                Case 9
                    w_x1 = ObjLeft + pX
                    w_y1 = ObjTop + pY
                    w_x2 = ObjRight + pX
                    w_y2 = ObjBottom + pY

                Case 10
                    w_x1 = ObjLeft + pX
                    w_y1 = ObjTop + pY
                    w_x2 = ObjRight + pX
                    w_y2 = ObjBottom + pY

            End Select

            ' If a drag passes the opposite side, the factor goes negative and LeftF ends up
            ' greater than RightF (or TopF greater than BottomF).
            ObjectRectF.LeftF = w_x1
            ObjectRectF.TopF = w_y1
            ObjectRectF.RightF = w_x2
            ObjectRectF.BottomF = w_y2

        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Sends a line balloon's joint update to the Shift routine only when Shift is held and the
    ''' group has width. A group with no width goes to the normal routine even with Shift held,
    ''' because the Shift routine exits at once in that case.
    ''' </summary>
    Public Sub SetGroupedLineBalloonJointOnCaseKeyValue(ByVal FlagKeyShift As Boolean, _
                                                  ByRef JointSX As Single, _
                                                  ByRef JointSY As Single, _
                                                  ByRef JointMX As Single, _
                                                  ByRef JointMY As Single, _
                                                ByVal GroupedRectF As RECTF, _
                                                ByVal pX As Single, _
                                                 ByVal pY As Single, _
                                                 ByVal HandlePos As Integer)

            ' 変数宣言
        Dim GrobjLeft As Single
            Dim GrobjRight As Single

            ' グループ長方形の位置を求める
            GrobjLeft = GroupedRectF.LeftF
            ' Only the horizontal extent is read here, since width is the one condition the choice
            ' depends on.
            GrobjRight = GroupedRectF.RightF


            ' シフトキーが押されているとき
            If FlagKeyShift = True Then
                ' 幅がある場合
                If GrobjRight <> GrobjLeft Then
                    SetGroupedLineBalloonJointOnShiftKeyCase(JointSX, JointSY, JointMX, JointMY, _
                                                     GroupedRectF, pX, pY, HandlePos)
            Else
                    SetGroupedLineBalloonJointOnNormalCase(JointSX, JointSY, JointMX, JointMY, _
                                                         GroupedRectF, pX, pY, HandlePos)
                End If
            ' シフトキーが押されていないとき
            Else
                SetGroupedLineBalloonJointOnNormalCase(JointSX, JointSY, JointMX, JointMY, _
                                                        GroupedRectF, pX, pY, HandlePos)
            End If

    End Sub

    ''' <summary>
    ''' Rescales a line balloon's two joint points (SX, SY) and (MX, MY) for a group handle drag
    ''' while keeping their proportions. At corners x is scaled by the horizontal factor, and y is
    ''' scaled by the ratio of the joints' new horizontal span to their old one. Edges and moves
    ''' behave as for a plain rectangle.
    ''' </summary>
    Public Sub SetGroupedLineBalloonJointOnShiftKeyCase(ByRef JointSX As Single, _
                                                       ByRef JointSY As Single, _
                                                       ByRef JointMX As Single, _
                                                       ByRef JointMY As Single, _
                                                      ByVal GroupedRectF As RECTF, _
                                                           ByVal pX As Single, _
                                                           ByVal pY As Single, _
                                                           ByVal HandlePos As Integer)
        ' The new values are built in SetSX to SetMY and written to the ByRef joints only at the
        ' end, so an early Exit Sub leaves all four untouched.
        Try

            ' 変数宣言
            Dim GrobjLeft As Single
            Dim GrobjTop As Single
            Dim GrobjRight As Single
            Dim GrobjBottom As Single
            Dim SetSX As Single, SetSY As Single
            Dim SetMX As Single, SetMY As Single
            Dim baiX As Single
            Dim baiY As Single
            Dim w_x1 As Single, w_y1 As Single
            Dim w_x2 As Single, w_y2 As Single

            ' グループ長方形の位置を求める
            GrobjLeft = GroupedRectF.LeftF
            GrobjTop = GroupedRectF.TopF
            GrobjRight = GroupedRectF.RightF
            GrobjBottom = GroupedRectF.BottomF

            ' 幅高さチェック
            If GrobjLeft = GrobjRight Then
                ' A group with no width returns before any handle is looked at, so even a move
                ' (handle 9 or 10) changes nothing.
                Exit Sub
            End If

            ' 変更ハンドルの処理
            SetSX = JointSX
            SetSY = JointSY
            SetMX = JointMX
            SetMY = JointMY
            ' The w_ copies equal the incoming joints, and the cases below use either form
            ' interchangeably.
            w_x1 = JointSX : w_y1 = JointSY : w_x2 = JointMX : w_y2 = JointMY

            Select Case HandlePos
                Case 1
                    ' 幅高さチェック
                    If GrobjLeft = GrobjRight Then
                        ' The horizontal factor is (new width) / (old width) with the left side
                        ' moved by pX; it is computed about the right side.
                        Exit Sub
                    End If

                    ' 表示比率を求める
                    baiX = (GrobjLeft + pX - GrobjRight) / (GrobjLeft - GrobjRight)

                    ' 始点Ｘ，終点Ｘ座標を求める
                    SetSX = GrobjRight + (JointSX - GrobjRight) * baiX
                    ' Example: group 0 to 100 with bottom 100, joints at x 20 and 60, pX -50 gives
                    ' baiX 1.5, so x becomes -20 and 40.
                    SetMX = GrobjRight + (JointMX - GrobjRight) * baiX

                    ' 座標が等しくない場合
                    If JointSX <> JointMX Then
                        ' 始点Ｙ，終点Ｙ座標を求める
                        SetSY = GrobjBottom + (JointSY - GrobjBottom) * System.Math.Abs(SetSX - SetMX) / System.Math.Abs(JointSX - JointMX)
                        ' The span ratio equals the absolute value of baiX; in the example it is
                        ' 60 / 40 = 1.5, so y 40 and 80 become 10 and 70 about the bottom. Because
                        ' the ratio is never negative, y is not mirrored even when x is.
                        SetMY = GrobjBottom + (JointMY - GrobjBottom) * System.Math.Abs(SetSX - SetMX) / System.Math.Abs(JointSX - JointMX)
                        ' 座標が等しい場合
                    Else
                        ' 始点Ｙ，終点Ｙ座標を求める
                        SetSY = GrobjBottom + (JointSY - GrobjBottom) * baiX
                        ' With both joints at the same x the span ratio would divide by zero, so
                        ' the signed baiX scales y directly.
                        SetMY = GrobjBottom + (JointMY - GrobjBottom) * baiX
                    End If

                ' Top edge: only y changes, scaled about the bottom; joints are left as they are
                ' when the group has no height.
                Case 2
                    ' 幅高さチェック
                    If GrobjTop = GrobjBottom Then
                        Exit Sub
                    End If
                    ' 表示比率を求める
                    baiY = (GrobjTop + pY - GrobjBottom) / (GrobjTop - GrobjBottom)
                    ' 始点Ｘ，終点Ｘ，始点Ｙ，終点Ｙ座標を求める
                    SetSX = w_x1
                    SetMX = w_x2
                    SetSY = GrobjBottom + (JointSY - GrobjBottom) * baiY
                    SetMY = GrobjBottom + (JointMY - GrobjBottom) * baiY

                ' Top-right handle: x is scaled about the left side and y about the bottom, using
                ' the same span rule as the top-left handle.
                Case 3
                    ' 幅高さチェック
                    If GrobjLeft = GrobjRight Then
                        Exit Sub
                    End If

                    ' 表示比率を求める
                    baiX = (GrobjRight + pX - GrobjLeft) / (GrobjRight - GrobjLeft)
                    ' 始点Ｘ座標を求める
                    SetSX = GrobjLeft + (JointSX - GrobjLeft) * baiX
                    ' 終点Ｘ座標を求める
                    SetMX = GrobjLeft + (JointMX - GrobjLeft) * baiX

                    ' 座標が等しくない場合
                    If w_x1 <> w_x2 Then
                        ' 始点Ｙ，終点Ｙ座標を求める
                        SetSY = GrobjBottom + (w_y1 - GrobjBottom) * System.Math.Abs(SetSX - SetMX) / System.Math.Abs(JointSX - JointMX)
                        ' The divisor is the joints' original horizontal span, and the branch
                        ' above has already made sure it is not zero.
                        SetMY = GrobjBottom + (w_y2 - GrobjBottom) * System.Math.Abs(SetSX - SetMX) / System.Math.Abs(JointSX - JointMX)

                        ' 座標が等しい場合
                    Else
                        ' 始点Ｙ，終点Ｙ座標を求める
                        SetSY = GrobjBottom + (w_y1 - GrobjBottom) * baiX
                        SetMY = GrobjBottom + (w_y2 - GrobjBottom) * baiX
                    End If

                ' Right edge: x is scaled about the left side and y is kept.
                Case 4
                    ' 幅高さチェック
                    If GrobjLeft = GrobjRight Then
                        Exit Sub
                    End If
                    ' 表示比率を求める
                    baiX = (GrobjRight + pX - GrobjLeft) / (GrobjRight - GrobjLeft)
                    ' 始点Ｘ，終点Ｘ座標を求める
                    SetSX = GrobjLeft + (w_x1 - GrobjLeft) * baiX
                    SetMX = GrobjLeft + (w_x2 - GrobjLeft) * baiX

                    ' 始点Ｙ，終点Ｙ座標を求める
                    SetSY = w_y1
                    SetMY = w_y2

                ' Bottom-right handle: x is scaled about the left side and y about the top.
                Case 5
                    ' 幅高さチェック
                    If GrobjLeft = GrobjRight Then
                        Exit Sub
                    End If
                    ' 表示比率を求める
                    baiX = (GrobjRight + pX - GrobjLeft) / (GrobjRight - GrobjLeft)
                    ' 始点Ｘ，終点Ｘ座標を求める
                    SetSX = GrobjLeft + (w_x1 - GrobjLeft) * baiX
                    SetMX = GrobjLeft + (w_x2 - GrobjLeft) * baiX

                    ' 座標が等しくない場合
                    If w_x1 <> w_x2 Then
                        ' 始点Ｙ，終点Ｙ座標を求める
                        SetSY = GrobjTop + (w_y1 - GrobjTop) * System.Math.Abs(SetSX - SetMX) / System.Math.Abs(w_x1 - w_x2)
                        ' Same span ratio as the other corners, with the group's top as the fixed
                        ' line for y.
                        SetMY = GrobjTop + (w_y2 - GrobjTop) * System.Math.Abs(SetSX - SetMX) / System.Math.Abs(w_x1 - w_x2)
                        ' 座標が等しい場合
                    Else
                        ' 始点Ｙ，終点Ｙ座標を求める
                        SetSY = GrobjTop + (w_y1 - GrobjTop) * baiX
                        SetMY = GrobjTop + (w_y2 - GrobjTop) * baiX
                    End If

                ' Bottom edge: only y changes, scaled about the top.
                Case 6
                    ' 幅高さチェック
                    If GrobjTop = GrobjBottom Then
                        Exit Sub
                    End If
                    ' 表示比率を求める
                    baiY = (GrobjBottom + pY - GrobjTop) / (GrobjBottom - GrobjTop)
                    ' 始点Ｙ，終点Ｙ座標を求める
                    SetSX = w_x1
                    SetMX = w_x2
                    SetSY = GrobjTop + (w_y1 - GrobjTop) * baiY
                    SetMY = GrobjTop + (w_y2 - GrobjTop) * baiY

                ' Bottom-left handle: x is scaled about the right side and y about the top.
                Case 7
                    ' 幅高さチェック
                    If GrobjLeft = GrobjRight Then
                        Exit Sub
                    End If
                    ' 表示比率を求める
                    baiX = (GrobjLeft + pX - GrobjRight) / (GrobjLeft - GrobjRight)
                    ' 始点Ｘ，終点Ｘ座標を求める
                    SetSX = GrobjRight + (w_x1 - GrobjRight) * baiX
                    SetMX = GrobjRight + (w_x2 - GrobjRight) * baiX

                    ' 座標が等しくない場合
                    If w_x1 <> w_x2 Then
                        ' 始点Ｙ，終点Ｙ座標を求める
                        SetSY = GrobjTop + (w_y1 - GrobjTop) * System.Math.Abs(SetSX - SetMX) / System.Math.Abs(w_x1 - w_x2)
                        SetMY = GrobjTop + (w_y2 - GrobjTop) * System.Math.Abs(SetSX - SetMX) / System.Math.Abs(w_x1 - w_x2)
                        ' 座標が等しい場合
                    Else
                        ' 始点Ｙ，終点Ｙ座標を求める
                        SetSY = GrobjTop + (w_y1 - GrobjTop) * baiX
                        SetMY = GrobjTop + (w_y2 - GrobjTop) * baiX
                    End If
                ' Left edge: x is scaled about the right side and y is kept.
                Case 8
                    ' 幅高さチェック
                    If GrobjLeft = GrobjRight Then
                        Exit Sub
                    End If
                    ' 表示比率を求める
                    baiX = (GrobjLeft + pX - GrobjRight) / (GrobjLeft - GrobjRight)
                    ' 始点Ｘ，終点Ｘ座標を求める
                    SetSX = GrobjRight + (w_x1 - GrobjRight) * baiX
                    SetMX = GrobjRight + (w_x2 - GrobjRight) * baiX

                    ' 始点Ｙ，終点Ｙ座標を求める
                    SetSY = w_y1
                    SetMY = w_y2

                ' Handles 9 and 10 both shift both joints by the drag offset.
                Case 9
                    ' 始点Ｘ，終点Ｘ，始点Ｙ，終点Ｙ座標を求める
                    SetSX = w_x1 + pX
                    SetSY = w_y1 + pY
                    SetMX = w_x2 + pX
                    SetMY = w_y2 + pY


                Case 10
                    ' 始点Ｘ，終点Ｘ，始点Ｙ，終点Ｙ座標を求める
                    SetSX = w_x1 + pX
                    SetSY = w_y1 + pY
                    SetMX = w_x2 + pX
                    SetMY = w_y2 + pY
            End Select

            ' All four joints are written together, so the caller never sees a half-updated pair.
            JointSX = SetSX
            JointSY = SetSY
            JointMX = SetMX
            JointMY = SetMY

        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Takes the same ByRef joints, group rectangle, offset and handle as the Shift routine; the
    ''' dispatcher calls it when Shift is not held or the group has no width.
    ''' </summary>
    Public Sub SetGroupedLineBalloonJointOnNormalCase(ByRef JointSX As Single, _
                                                       ByRef JointSY As Single, _
                                                       ByRef JointMX As Single, _
                                                       ByRef JointMY As Single, _
                                                      ByVal GroupedRectF As RECTF, _
                                                           ByVal pX As Single, _
                                                           ByVal pY As Single, _
                                                           ByVal HandlePos As Integer)
    End Sub

End Module
End Namespace

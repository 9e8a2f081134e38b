' Recomputes the geometry of measurement objects kept in the hashtables colLine, colArrow,
' colGroup and colMeasure, all picked by GetSelectedIndex() and keyed by object numbers as
' strings; each line and arrow object is changed in place. The vertical and diagonal renewals
' first update the per-segment arrows through a helper, then, for a double-row measure, rebuild
' the last arrow as an overall arrow spanning the first arrow's start to the second-to-last
' arrow's end, pushed out by the row height. Diagonal extension lines are re-aimed at those arrow
' ends, and the group's bounding rectangle can be refreshed afterwards. Switching a measure
' between single and double rows adds or removes that extra arrow, renumbering arrow keys and the
' SelectedObjectClass selection array. Drawing attributes for a newly drawn object are copied from
' the form's current pen and brush settings.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
Partial Friend Class frmBKBoardAutoShapeDraw
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Rebuilds the overall arrow of a double-row vertical measure; for a single-row measure only
    ''' the per-segment arrows are updated, and the method returns without further work.
    ''' </summary>
    Private Sub RenewalMeasureVertArrow(ByVal MeasureObject As cMeasure)

        ' Must run first, because the overall arrow's start and end are read from arrow 0 and
        ' arrow ArrowNum-2 after that helper has moved them.
        RenewalSubMeasureArrow(MeasureObject, EnumMeasureType.MM_Vert)

        Dim AObject As cLine
        Dim DSX, DSY As Single
        Dim Idx As Integer = GetSelectedIndex()
        Dim LineObj As cLine
        Dim measureRow As EnumMeasureRow = MeasureObject.Row

        Dim ALineObject As cLine
        Dim X1, Y1, X2, Y2, RowHeight As Single
        ' RowLength is converted from millimetres to pixels; this is the extra distance that
        ' separates the overall arrow from the segment arrows.
        RowHeight = MeasureObject.RowLength * cPublicVar.CMillToPixelY
        Dim DX1, Dy1, DX2, DY2 As Single
        Dim angle As Single = MeasureObject.SubLineAngle
        Dim OldSubLineAngle As Single = MeasureObject.OldSubLineAngle
        If measureRow = EnumMeasureRow.MM_Double Then

            ' In double-row mode the last slot of ArrowObjNum holds the overall arrow; this object
            ' is the one rewritten at the end.
            Dim ArrowClass As Hashtable = colArrow(Idx)
            Dim KeyNum As Integer = MeasureObject.ArrowObjNum(MeasureObject.ArrowNum - 1)
            ALineObject = CType(ArrowClass.Item(CStr(KeyNum)), cLine)
            If ALineObject Is Nothing Then Exit Sub

            Dim LineClass As Hashtable = colLine(Idx)
            KeyNum = MeasureObject.LineObjNum(0)
            LineObj = CType(LineClass.Item(CStr(KeyNum)), cLine)
            If LineObj Is Nothing Then Exit Sub


            ArrowClass = colArrow(Idx)
            KeyNum = MeasureObject.ArrowObjNum(0)
            AObject = CType(ArrowClass.Item(CStr(KeyNum)), cLine)
            If AObject Is Nothing Then Exit Sub

            ' When the first extension line ends to the right of the first arrow's start, the row
            ' offset is negated. With RowHeight 20, a line end at X 200 and an arrow start at X
            ' 150 give -20, so the overall arrow moves further left, away from the lines.
            If LineObj.PX2 > AObject.PX1 Then
                RowHeight *= -1
            End If

            X1 = AObject.PX1
            Y1 = AObject.PY1
            X2 = LineObj.PX2
            Y2 = LineObj.PY2
            ' The start point is taken from the first arrow's start, set against the first line's
            ' end, shifted by RowHeight on X and then passed to GetMeasureXY with the sub-line
            ' angle.
            GetArcMeasureXY(X1, Y1, X2, Y2, EnumMeasureType.MM_Vert)

            X1 += RowHeight

            GetMeasureXY(X1, Y1, X2, Y2, angle, EnumMeasureType.MM_Vert)


            LineObj = Nothing

            Dim LineClass2 As Hashtable = colLine(Idx)
            ' The end point uses the last extension line together with arrow ArrowNum-2, the final
            ' segment arrow, because slot ArrowNum-1 is the overall arrow itself.
            Dim KeyNum2 As Integer = MeasureObject.LineObjNum(MeasureObject.LineNum - 1)
            LineObj = CType(LineClass2.Item(CStr(KeyNum2)), cLine)


            Dim ArrowClass2 As Hashtable = colArrow(Idx)
            Dim KeyNum3 As Integer = MeasureObject.ArrowObjNum(MeasureObject.ArrowNum - 2)
            AObject = CType(ArrowClass2.Item(CStr(KeyNum3)), cLine)
            If AObject Is Nothing Then Exit Sub

            DX1 = AObject.PX2
            Dy1 = AObject.PY2
            X2 = LineObj.PX2
            Y2 = LineObj.PY2
            GetArcMeasureXY(DX1, Dy1, X2, Y2, EnumMeasureType.MM_Vert)

            ' The same signed RowHeight from the first arrow is reused, so both ends shift to the
            ' same side.
            DX1 += RowHeight
            GetMeasureXY(DX1, Dy1, X2, Y2, angle, EnumMeasureType.MM_Vert)


            LineObj = Nothing

            CheckMeasuredObjectSize(X1, Y1, DX1, Dy1)

            ' Only the overall arrow is written; the extension lines read here keep their
            ' coordinates.
            With ALineObject
                .PX1 = X1
                .PY1 = Y1
                .PX2 = DX1
                .PY2 = Dy1
            End With

            ALineObject = Nothing


        End If

    End Sub

    ''' <summary>
    ''' Re-aims every extension line of a diagonal measure so that it starts next to the arrow that
    ''' meets it and runs ExtendLength pixels from there. Each arrow point is taken relative to its
    ''' line's end and rotated by -angle into the measure's own frame. The perpendicular component
    ''' is turned by SubLineAngle, rotated back and added to the line end.
    ''' </summary>
    Private Sub RenewalMeasureDiagonalSubLine(ByVal MeasureObject As cMeasure)

        Dim m_ALine As cLine
        Dim Aline2X1, Aline2Y1, Aline2X2, Aline2Y2, LineLength As Double

        Dim M_CheckNum As Integer
        Dim Idx As Integer = GetSelectedIndex()
        Dim ALine As cLine
        Dim measureRow As EnumMeasureRow = MeasureObject.Row

        Dim X1, Y1, X2, Y2, RowHeight As Double
        Dim ExtendLength As Double
        Dim CheckSignature As Double
        RowHeight = MeasureObject.RowLength * cPublicVar.CMillToPixelY
        ' ExtendLength, also in millimetres, becomes the pixel length handed to GetSubLineEndXY.
        LineLength = MeasureObject.ExtendLength * cPublicVar.CMillToPixelY

        Dim angle As Single = MeasureObject.Angle
        Dim SubLineAngle As Single = MeasureObject.SubLineAngle
        Dim OldSubLineAngle As Single = MeasureObject.OldSubLineAngle

        Dim LineObj As cLine = colLine(Idx).Item(MeasureObject.LineObjNum(0).ToString)
        Dim PT1, PT2 As PointF
        PT2.X = LineObj.PX2
        PT2.Y = LineObj.PY2
        LineObj = Nothing


        Dim EndPoint As PointF
        If angle <> System.Math.PI / 2 Then
            EndPoint.X = PT2.X + 100
            EndPoint.Y = PT2.Y + (EndPoint.X - PT2.X) * System.Math.Tan(angle)
        Else
            EndPoint.X = PT2.X
            EndPoint.Y = PT2.Y + 100
        End If

        Dim DX, DY As Single
        Dim PD1, PD2 As Double
        Dim DistanceY As Double

        Dim i As Integer

        For i = 0 To MeasureObject.LineNum - 1
            LineObj = colLine(Idx).Item(MeasureObject.LineObjNum(i).ToString)

            If i < MeasureObject.LineNum - 1 Then
                ' 中間線
                ALine = colArrow(Idx).Item(MeasureObject.ArrowObjNum(i).ToString)

                PT1.X = ALine.PX1 : PT1.Y = ALine.PY1
                DX = ALine.PX1 - LineObj.PX2
                DY = ALine.PY1 - LineObj.PY2
                ' Rotating the offset by -angle aligns the measure direction with X, so PD2 is
                ' taken as the distance across the measure.
                RotateXY(DX, DY, -angle, PD1, PD2)
                GetArcMeasureXY(PD1, PD2, 0, 0, EnumMeasureType.MM_Horz)

                ' GetSignature compares the arrow point with the line end along the measure angle,
                ' and its result becomes a factor on RowHeight in the double-row branch.
                CheckSignature = GetSignature(angle, LineObj.PX2, LineObj.PY2, PT1)
                DistanceY = PD2

            Else
                ' 最終線
                ALine = colArrow(Idx).Item(MeasureObject.ArrowObjNum(i - 1).ToString)

                ' The last line has no arrow starting at it, so the end point of the preceding
                ' arrow is used.
                PT1.X = ALine.PX2 : PT1.Y = ALine.PY2
                DX = ALine.PX2 - LineObj.PX2
                DY = ALine.PY2 - LineObj.PY2
                RotateXY(DX, DY, -angle, PD1, PD2)
                GetArcMeasureXY(PD1, PD2, 0, 0, EnumMeasureType.MM_Horz)

                CheckSignature = GetSignature(angle, LineObj.PX2, LineObj.PY2, PT1)
                DistanceY = PD2

            End If


            ' Only the first and last lines carry the overall arrow of a double-row measure, so
            ' only they are lengthened by the signed row height; a single-row measure leaves
            ' DistanceY unchanged.
            If i = 0 Or i = MeasureObject.LineNum - 1 Then
                If measureRow = EnumMeasureRow.MM_Double Then
                    DistanceY += RowHeight * CheckSignature

                ElseIf measureRow = EnumMeasureRow.MM_Single Then

                End If
            End If

            ' The new start is placed on the perpendicular at DistanceY, tilted by SubLineAngle,
            ' then rotated back by angle and offset from the line's current end.
            DX = 0
            DY = DistanceY
            GetMeasureXY(DX, DY, 0, 0, SubLineAngle, EnumMeasureType.MM_Horz)

            RotateXY(DX, DY, angle, PD1, PD2)
            X1 = LineObj.PX2 + PD1
            Y1 = LineObj.PY2 + PD2

            Aline2X1 = LineObj.PX2
            Aline2Y1 = LineObj.PY2

            ' Aline2X1 and Aline2Y1 start as the old line end and are passed with the new start
            ' and LineLength; their values after the call become the line's new end.
            GetSubLineEndXY(X1, Y1, Aline2X1, Aline2Y1, LineLength)


            CheckMeasuredObjectSize(X1, Y1, Aline2X1, Aline2Y1)

            With LineObj
                .PX1 = X1
                .PY1 = Y1
                .PX2 = Aline2X1
                .PY2 = Aline2Y1
            End With

            LineObj = Nothing
        Next

    End Sub


    ''' <summary>
    ''' Moves each segment arrow so its ends follow the extension lines it joins: arrow i runs from
    ''' line i to line i+1. Each end is expressed relative to its line's end in the rotated measure
    ''' frame, passed through GetArcMeasureXY and GetMeasureXY with SubLineAngle, rotated back and
    ''' re-anchored.
    ''' </summary>
    Private Sub RenewalSubMeasureDiagonalArrow(ByVal MeasureObject As cMeasure)

        Dim X1, Y1, X2, Y2 As Single

        Dim m_ALine As cLine
        Dim M_CheckNum As Integer
        Dim Idx As Integer = GetSelectedIndex()
        Dim ALine As cLine
        Dim OldSubLineAngle, SubLineAngle, Angle As Single
        Dim i As Integer


        Dim SX, SY As Single
        Dim DX, DY As Single
        Dim PD2 As Double
        Dim DistanceY As Single
        Dim DistanceX As Single
        Dim LineObj As cLine

        OldSubLineAngle = MeasureObject.OldSubLineAngle
        SubLineAngle = MeasureObject.SubLineAngle
        Angle = MeasureObject.Angle

        Dim M_ArrowNum As Integer
        ' The overall arrow of a double-row measure sits in the last slot and is skipped here;
        ' RenewalMeasureDiagonalArrow rebuilds it from these results.
        If MeasureObject.Row = EnumMeasureRow.MM_Double Then
            M_ArrowNum = MeasureObject.ArrowNum - 1
        Else
            M_ArrowNum = MeasureObject.ArrowNum
        End If

        For i = 0 To M_ArrowNum - 1

            ALine = colArrow(Idx).Item(MeasureObject.ArrowObjNum(i).ToString)
            ' A missing arrow or line skips that segment; if only line i+1 is missing, the start
            ' already computed is discarded and the arrow keeps its old coordinates.
            If ALine Is Nothing Then Continue For

            X1 = ALine.PX1
            Y1 = ALine.PY1
            X2 = ALine.PX2
            Y2 = ALine.PY2

            '開始位置データ計算
            LineObj = colLine(Idx).Item(MeasureObject.LineObjNum(i).ToString)
            If LineObj Is Nothing Then
                Continue For
            End If


            ' The offset from the line end is rotated by -Angle before the angle adjustment, and
            ' by +Angle afterwards, so the adjustment is done as if the measure were horizontal.
            DX = X1 - LineObj.PX2
            DY = Y1 - LineObj.PY2
            RotateXY(DX, DY, -Angle, DistanceY, DistanceX)
            GetArcMeasureXY(DistanceY, DistanceX, 0, 0, EnumMeasureType.MM_Horz)
            GetMeasureXY(DistanceY, DistanceX, 0, 0, SubLineAngle, EnumMeasureType.MM_Horz)
            RotateXY(DistanceY, DistanceX, Angle, SX, SY)

            X1 = SX + LineObj.PX2
            Y1 = SY + LineObj.PY2

            LineObj = Nothing


            LineObj = colLine(Idx).Item(MeasureObject.LineObjNum(i + 1).ToString)
            If LineObj Is Nothing Then
                Continue For
            End If


            DX = X2 - LineObj.PX2
            DY = Y2 - LineObj.PY2
            RotateXY(DX, DY, -Angle, DistanceY, DistanceX)
            GetArcMeasureXY(DistanceY, DistanceX, 0, 0, EnumMeasureType.MM_Horz)
            GetMeasureXY(DistanceY, DistanceX, 0, 0, SubLineAngle, EnumMeasureType.MM_Horz)
            RotateXY(DistanceY, DistanceX, Angle, SX, SY)

            X2 = SX + LineObj.PX2
            Y2 = SY + LineObj.PY2


            LineObj = Nothing


            CheckMeasuredObjectSize(X1, Y1, X2, Y2)

            ' The arrow is rewritten only after both ends are computed; its old coordinates were
            ' needed as input for each end.
            With ALine
                .PX1 = X1
                .PY1 = Y1
                .PX2 = X2
                .PY2 = Y2
            End With

            ALine = Nothing

        Next

    End Sub

    ''' <summary>
    ''' Diagonal counterpart of RenewalMeasureVertArrow: segment arrows are renewed first, then for
    ''' a double-row measure the last arrow is rebuilt from the start of arrow 0 and the end of
    ''' arrow ArrowNum-2, offset by the signed row height. Single-row measures get no further
    ''' change.
    ''' </summary>
    Private Sub RenewalMeasureDiagonalArrow(ByVal MeasureObject As cMeasure)

        '斜め矢視線の再描画
        RenewalSubMeasureDiagonalArrow(MeasureObject)

        Dim LineSub As cLine
        Dim SignatureX As Double
        Dim LineSubAngle As Double
        Dim Aline2X1, Aline2Y1, Aline2X2, Aline2Y2, LineLength As Double

        Dim M_CheckNum As Integer
        Dim Idx As Integer = GetSelectedIndex()
        Dim LineObj As cLine
        Dim measureRow As EnumMeasureRow = MeasureObject.Row
        Dim ALine As cLine
        Dim OldSubLineAngle As Single
        Dim SubLineAngle As Single
        Dim Angle As Single = MeasureObject.Angle
        Dim X1, Y1, X2, Y2, RowHeight As Double
        RowHeight = MeasureObject.RowLength * cPublicVar.CMillToPixelY
        Dim ExtendLength As Double
        Dim CheckNum As Integer

        OldSubLineAngle = MeasureObject.OldSubLineAngle
        SubLineAngle = MeasureObject.SubLineAngle

        ALine = colLine(Idx).Item(MeasureObject.LineObjNum(0).ToString)
        Dim ContPoint1, ContPoint2 As PointF
        ContPoint2.X = ALine.PX2
        ContPoint2.Y = ALine.PY2
        ALine = Nothing

        Dim EndPoint As PointF
        If Angle <> System.Math.PI / 2 Then
            EndPoint.X = ContPoint2.X + 100
            EndPoint.Y = ContPoint2.Y + (EndPoint.X - ContPoint2.X) * System.Math.Tan(Angle)
        Else
            EndPoint.X = ContPoint2.X
            EndPoint.Y = ContPoint2.Y + 100
        End If

        Dim DX, DY As Single
        Dim PD1, PD2 As Double
        Dim SX, SY As Single
        Dim DistanceX As Double
        Dim CheckSignature As Double

        '-------------------
        'ダブルサイズ矢視線
        '-------------------

        If measureRow = EnumMeasureRow.MM_Double Then

            ' Any missing object aborts the update, leaving the overall arrow at its old position.
            ALine = colArrow(Idx).Item((MeasureObject.ArrowObjNum(MeasureObject.ArrowNum - 1).ToString))
            If ALine Is Nothing Then Exit Sub

            LineObj = colLine(Idx).Item((MeasureObject.LineObjNum(0).ToString))
            If LineObj Is Nothing Then Exit Sub

            LineSub = colArrow(Idx).Item(MeasureObject.ArrowObjNum(0).ToString)
            If LineSub Is Nothing Then Exit Sub

            '開始位置計算
            ContPoint1.X = LineSub.PX1 : ContPoint1.Y = LineSub.PY1

            DX = LineSub.PX1 - LineObj.PX2
            DY = LineSub.PY1 - LineObj.PY2
            RotateXY(DX, DY, -Angle, PD1, PD2)
            GetArcMeasureXY(PD1, PD2, 0, 0, EnumMeasureType.MM_Horz)


            ' The side factor is computed once from the first arrow and reused for the end point,
            ' so both ends are pushed to the same side of the measure.
            CheckSignature = GetSignature(Angle, LineObj.PX2, LineObj.PY2, ContPoint1)

            ' The perpendicular distance is widened by one row. If PD2 comes out as 30 with
            ' RowHeight 20 and a factor of 1, the overall arrow's start lies 50 pixels across
            ' before the sub-line angle is applied.
            DistanceX = PD2 + RowHeight * CheckSignature
            SX = 0
            SY = DistanceX
            GetMeasureXY(SX, SY, 0, 0, SubLineAngle, EnumMeasureType.MM_Horz)

            RotateXY(SX, SY, Angle, PD1, PD2)

            X1 = PD1 + LineObj.PX2 : Y1 = PD2 + LineObj.PY2

            LineObj = Nothing
            '終了位置計算

            LineObj = colLine(Idx).Item((MeasureObject.LineObjNum(MeasureObject.LineNum - 1).ToString))
            If LineObj Is Nothing Then Exit Sub

            ' Slot ArrowNum-2 is the last segment arrow, whose end marks where the overall arrow
            ' must stop.
            LineSub = colArrow(Idx).Item((MeasureObject.ArrowObjNum(MeasureObject.ArrowNum - 2).ToString))
            If LineSub Is Nothing Then Exit Sub

            DX = LineSub.PX2 - LineObj.PX2
            DY = LineSub.PY2 - LineObj.PY2
            RotateXY(DX, DY, -Angle, PD1, PD2)
            GetArcMeasureXY(PD1, PD2, 0, 0, EnumMeasureType.MM_Horz)

            DistanceX = PD2 + RowHeight * CheckSignature
            SX = 0
            SY = DistanceX
            GetMeasureXY(SX, SY, 0, 0, SubLineAngle, EnumMeasureType.MM_Horz)

            RotateXY(SX, SY, Angle, PD1, PD2)

            Aline2X1 = LineObj.PX2 + PD1
            Aline2Y1 = LineObj.PY2 + PD2

            LineObj = Nothing

            ' CheckMeasuredObjectSize receives the new end points before they are stored on the
            ' arrow.
            CheckMeasuredObjectSize(X1, Y1, Aline2X1, Aline2Y1)

            With ALine
                .PX1 = X1
                .PY1 = Y1
                .PX2 = Aline2X1
                .PY2 = Aline2Y1
            End With

            ALine = Nothing

        End If

        LineSub = Nothing

    End Sub


    ''' <summary>
    ''' Resizes the group holding a measure to the bounding rectangle of all its members. The group
    ''' is found through the first extension line's GroupObjNum. It exits without change when the
    ''' measure, line or group is missing or the group has no members.
    ''' </summary>
    Private Sub RenewalGroupClass(ByVal ObjNum As Integer)

        Dim MemberData(,) As Integer

        Dim i As Integer
        Dim Idx As Integer = GetSelectedIndex()
        Dim LineObj As cLine
        Dim MeasureObject As cMeasure = colMeasure(Idx).Item(ObjNum.ToString)
        If MeasureObject Is Nothing Then Exit Sub


        LineObj = colLine(Idx).Item(MeasureObject.LineObjNum(0).ToString)
        If LineObj Is Nothing Then Exit Sub

        Dim Gobj As cGroup = colGroup(Idx).Item(LineObj.GroupObjNum.ToString)

        If Gobj Is Nothing Then Exit Sub

        If Gobj.MemberNum <= 0 Then
            Exit Sub
        End If


        ReDim MemberData(1, Gobj.MemberNum - 1)

        With Gobj

            For i = 0 To .MemberNum - 1
                MemberData(0, i) = Gobj(i)
                MemberData(1, i) = .MemberObjNum(i)
            Next

        End With

        ' The rectangle returned by GetGroupRectF overwrites the group's corner coordinates, so a
        ' group with stale member positions must be renewed after its members.
        Dim RectF As RectangleF = GetGroupRectF(Idx, MemberData)

        ' メジャーグループの再描画
        With Gobj
            .PX1 = RectF.Left
            .PY1 = RectF.Top
            .PX2 = RectF.Right
            .PY2 = RectF.Bottom

        End With

        LineObj = Nothing
        Gobj = Nothing

    End Sub


    ''' <summary>
    ''' Adds or removes the overall arrow when a measure's row mode differs from
    ''' cPublicVar.m_OldMeasureRow. If the two modes match, nothing changes.
    ''' </summary>
    Private Sub RenewalMeasureMemberClass(ByVal MeasureObjNum As Integer)

        Dim ALine As cLine
        Dim Gobj As cGroup
        Dim GroupNum As Integer
        Dim MemberNum, ArrowKeyNum, i As Integer
        Dim Idx As Integer = GetSelectedIndex()
        Dim MeasureObject As cMeasure = colMeasure(Idx).Item(MeasureObjNum.ToString)
        Dim LineObj As cLine
        Dim NewZorder, StartLineNum, EndLineNum As Integer


        ' Single to double: a new arrow is inserted directly above the current last arrow in
        ' Z-order and joins the same group and measure.
        If cPublicVar.m_OldMeasureRow = EnumMeasureRow.MM_Single And MeasureObject.Row = EnumMeasureRow.MM_Double Then

            '新しい矢視線の番号取得
            ArrowKeyNum = MeasureObject.ArrowObjNum(MeasureObject.ArrowNum - 1)
            ALine = colArrow(Idx).Item(ArrowKeyNum.ToString)
            GroupNum = ALine.GroupObjNum '所属グループ
            Gobj = colGroup(Idx).Item(GroupNum.ToString)
            NewZorder = ALine.Zorder
            ALine = Nothing

            ' Z-orders at or above the old last arrow's value are shifted first, so NewZorder + 1
            ' is free for the new arrow.
            My.Forms.CommentInfo.IncrementZorder(Idx, NewZorder)

            ' The new arrow's coordinates are not set here; only its flags, group, measure link
            ' and Z-order are.
            ALine = New cLine
            ArrowNum(Idx) += 1
            ALine.Zorder = NewZorder + 1
            ALine.FlagGrouped = True
            ALine.GroupObjNum = GroupNum
            ALine.FlagMeasured = True
            ALine.MeasureObjNum = MeasureObjNum
            ALine.FlagBKBoard = True


            ' ArrowNum(Idx) is the form-wide arrow key counter; incrementing it before Add gives
            ' the new arrow the next unused key.
            colArrow(Idx).Add(ArrowNum(Idx).ToString, ALine)

            MeasureObject.ArrowObjNum(MeasureObject.ArrowNum) = ArrowNum(Idx)


            MemberNum = Gobj.MemberNum '所属グループのメンバー数

            ' Both group slots are written at index MemberNum, one past the last existing member.
            Gobj(MemberNum) = EnumObjectSelect.mm_Arrow ' 新しいメンバーに追加
            Gobj.MemberObjNum(MemberNum) = ArrowNum(Idx)  ' グループにメンバーに追加

            ' The selection array is grown along its second dimension, the only one ReDim Preserve
            ' can change. With an upper bound of 4, the new arrow goes into column 5.
            MemberNum = cDrawPicture.GetUbound(SelectedObjectClass, 1) + 1

            ReDim Preserve SelectedObjectClass(1, MemberNum)
            SelectedObjectClass(0, MemberNum) = EnumObjectSelect.mm_Arrow
            SelectedObjectClass(1, MemberNum) = ArrowNum(Idx)
            ALine = Nothing


        ElseIf cPublicVar.m_OldMeasureRow = EnumMeasureRow.MM_Double And MeasureObject.Row = EnumMeasureRow.MM_Single Then

            'Double寸法 →→→ Single寸法へ

            ArrowKeyNum = MeasureObject.ArrowObjNum(MeasureObject.ArrowNum - 1)
            ALine = colArrow(Idx).Item(ArrowKeyNum.ToString)

            Gobj = colGroup(Idx).Item(ALine.GroupObjNum.ToString)
            NewZorder = ALine.Zorder
            ALine = Nothing

            ' Double to single: the last arrow, the overall one, is removed from the collection,
            ' the measure and the group before later keys are shifted down.
            colArrow(Idx).Remove(ArrowKeyNum.ToString)

            MeasureObject.RemoveArrowMember(ArrowKeyNum)
            Gobj.RemoveMember(EnumObjectSelect.mm_Arrow, ArrowKeyNum)


            ' Every arrow with a higher key is re-added one key lower so keys stay contiguous.
            ' Removing key 5 of 7 moves 6 to 5 and 7 to 6, and the counter drops to 6;
            ' DecrementObjectNum receives each moved arrow with its old key.
            For i = ArrowKeyNum + 1 To ArrowNum(Idx)

                LineObj = colArrow(Idx).Item(CStr(i))
                If LineObj Is Nothing = False Then

                    colArrow(Idx).Remove(CStr(i))
                    colArrow(Idx).Add(CStr(i - 1), LineObj)

                    DecrementObjectNum(Idx, LineObj, i, EnumObjectSelect.mm_Arrow)
                    LineObj = Nothing
                End If
            Next

            ArrowNum(Idx) -= 1
            ' Z-orders above the removed arrow's value are closed up after the renumbering.
            My.Forms.CommentInfo.DecrementZorder(Idx, NewZorder)

            ' The removed arrow's old key is taken out of the selection array as well.
            DeleteArrowObject(ArrowKeyNum)

        End If

    End Sub

    ''' <summary>
    ''' Removes the first selection entry whose kind is an arrow and whose number is ObjArrowNum,
    ''' shifting later columns left by one and shrinking the array. When no entry matches, the array
    ''' is left unchanged.
    ''' </summary>
    Private Sub DeleteArrowObject(ByVal ObjArrowNum As Integer)

        Dim DelPoint As Integer = -1
        Dim i As Integer

        For i = 0 To cDrawPicture.GetUbound(SelectedObjectClass, 1)
            If SelectedObjectClass(0, i) = EnumObjectSelect.mm_Arrow And SelectedObjectClass(1, i) = ObjArrowNum Then
                DelPoint = i
                Exit For
            End If
        Next

        If DelPoint >= 0 Then

            ' Each later column is copied one place left, which overwrites the match; the now
            ' duplicated last column is dropped by the ReDim.
            For i = DelPoint To cDrawPicture.GetUbound(SelectedObjectClass, 1) - 1
                SelectedObjectClass(0, i) = SelectedObjectClass(0, i + 1)
                SelectedObjectClass(1, i) = SelectedObjectClass(1, i + 1)
            Next
            ReDim Preserve SelectedObjectClass(1, cDrawPicture.GetUbound(SelectedObjectClass, 1) - 1)
        End If

    End Sub


    ''' <summary>
    ''' Copies the form's current line colour, weight and pen style onto NewDrawClass, adding fill
    ''' colour and font settings only for the object kinds that use them.
    ''' </summary>
    Private Sub SetDrawObjectAttri()

        ' A colour index of -1 means no pen has been chosen yet; index 16 and InitPenStyle are
        ' applied as defaults, and they are kept in the form fields even when there is no new
        ' object.
        If PicLineColorIndex = -1 Then
            PicLineColorIndex = 16
            PicLineStyle = InitPenStyle
        End If

        If NewDrawClass Is Nothing = True Then Exit Sub

        Select Case DrawObjectClass

            Case EnumObjectSelect.mm_Arrow, EnumObjectSelect.mm_Line

                With NewDrawClass
                    .LineColorIndex = PicLineColorIndex
                    .LineWeightIndex = PicLineWeightIndex
                    .PenStyle = PicLineStyle
                End With

            Case EnumObjectSelect.mm_Polygon


                ' Only a closed polygon gets a fill colour; any other free-form type keeps only
                ' pen settings.
                If m_FreeFormType = EnumFreeFormType.mm_Polygon Then
                    With NewDrawClass
                        .LineColorIndex = PicLineColorIndex
                        .LineWeightIndex = PicLineWeightIndex
                        .PenStyle = PicLineStyle
                        .BackColorIndex = PanelBrushColorIndex
                    End With
                Else
                    With NewDrawClass
                        .LineColorIndex = PicLineColorIndex
                        .LineWeightIndex = PicLineWeightIndex
                        .PenStyle = PicLineStyle
                    End With
                End If

            Case EnumObjectSelect.mm_YokoTextBox, EnumObjectSelect.mm_TateTextBox, EnumObjectSelect.mm_Ellipse, EnumObjectSelect.mm_Rect, EnumObjectSelect.mm_LineBalloon
                With NewDrawClass
                    .LineColorIndex = PicLineColorIndex
                    .LineWeightIndex = PicLineWeightIndex
                    .PenStyle = PicLineStyle
                    .BackColorIndex = PanelBrushColorIndex
                    .RectFontColorIndex = PicFontColorIndex
                    ' Text-bearing and box shapes also take the font colour and a font size from
                    ' GetFreeSectionSTFontSize for the board's clip picture object.
                    .RectFontSize = GetFreeSectionSTFontSize(emBKBoardClipPicObject.m_cBKBoard, 0)

                End With

            Case Else
                With NewDrawClass
                    .LineColorIndex = PicLineColorIndex
                    .LineWeightIndex = PicLineWeightIndex
                    .PenStyle = PicLineStyle
                    .BackColorIndex = PanelBrushColorIndex
                End With

        End Select

    End Sub


End Class
End Namespace

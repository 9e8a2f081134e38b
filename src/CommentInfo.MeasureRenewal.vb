' Recomputes the screen geometry of a measurement object after its sub-line angle changes: the
' extension lines, the chained arrows between them and, for a two-row measurement, the overall
' arrow on the second row. There are horizontal, vertical and diagonal variants; the diagonal ones
' pass each offset through mArrowObject.RotateXY with -LineAngle and map it back with +LineAngle
' afterwards. Every routine works on page 0 and looks up objects in the shared colArrow, colLine
' and colGroup collections by the string form of stored object numbers. The line and arrow
' routines write the new end points straight into those cLine objects after
' CheckMeasuredObjectSize. Each overall-arrow routine first runs its chained-arrow routine and
' then reads the arrows that routine just rewrote, so that call order matters.
Option Explicit On

Imports FreePhotomasterPro.NET.mMeasureObject
Imports FreePhotomasterPro.NET.mObjectCommon

Namespace FreePhotomasterPro.NET
Partial Friend Class CommentInfo
    Inherits System.Windows.Forms.Form

    '水平垂直移動距離

#Region "定規番号が１の時、定規線の距離寸法を保存する為の幅指定用矢印間に移動"
    '''<summary>定規番号が１の時、定規線の距離寸法を保存する為の幅指定用矢印間に移動</summary>
    Private Sub RenewalSubMeasureArrow(ByVal MeasureObject As cMeasure, ByVal MeasureType As EnumMeasureType)

        ' Arrow j spans extension line j to line j+1. Its start is paired with the far end of line
        ' j and its end with the far end of line j+1. Each pair goes through GetArcMeasureXY and
        ' then GetMeasureXY with the new sub-line angle, and the variables passed in are read back
        ' as the new points.
        Dim j As Integer
        Dim X2 As Single, Y2 As Single, tX2 As Single, tY2 As Single
        Dim PageNum As Integer = 0
        Dim Arrow1 As cLine = Nothing, Arrow2 As cLine = Nothing
        Dim Line1 As cLine = Nothing
        Dim OldAngle As Single, NewAngle As Single, LineX2 As Single
        Dim ArrowNum As Integer
        Dim LineY2 As Single, HV As Single, HV2 As Single
        Dim OldHScrollPos As Single, OldVScrollPos As Single

        OldHScrollPos = HScrollValue
        OldVScrollPos = VScrollvalue
        OldAngle = MeasureObject.OldSubLineAngle
        NewAngle = MeasureObject.SubLineAngle
        ' For two rows the last arrow number is the overall second-row arrow, which the Horz/Vert
        ' arrow routines rebuild separately, so it is left out here; e.g. ArrowNum 4 gives j =
        ' 0..2.
        If MeasureObject.Row = EnumMeasureRow.MM_Double Then
            ArrowNum = MeasureObject.ArrowNum - 1
        Else
            ArrowNum = MeasureObject.ArrowNum
        End If
        For j = 0 To ArrowNum - 1

            '補助線の為削除対象外
            Arrow1 = mArrowObject.colArrow(PageNum).Item(MeasureObject.ArrowObjNum(j).ToString)

            ' A missing arrow, or a missing one of its two lines, skips only that arrow, and the
            ' loop carries on with the next index.
            If Arrow1 IsNot Nothing Then

                HV = Arrow1.PX1
                HV2 = Arrow1.PY1
                tX2 = Arrow1.PX2
                tY2 = Arrow1.PY2
                '補助線の為削除対象外
                Line1 = mLineObject.colLine(PageNum).Item(MeasureObject.LineObjNum(j).ToString)
                If Line1 IsNot Nothing Then

                    LineX2 = Line1.PX2
                    LineY2 = Line1.PY2

                    Line1 = Nothing
                    ' Both helpers take MeasureType, so this one routine serves horizontal and
                    ' vertical measurements alike.
                    GetArcMeasureXY(HV, HV2, LineX2, LineY2, MeasureType)
                    GetMeasureXY(HV, HV2, LineX2, LineY2, NewAngle, MeasureType)

                    '補助線の為削除対象外
                    Line1 = mLineObject.colLine(PageNum).Item(MeasureObject.LineObjNum(j + 1).ToString)
                    If Line1 IsNot Nothing Then

                        LineX2 = Line1.PX2
                        LineY2 = Line1.PY2
                        Line1 = Nothing

                        ' The arrow's end point gets the same treatment against line j+1, so the
                        ' arrow keeps spanning the gap between neighbouring lines.
                        GetArcMeasureXY(tX2, tY2, LineX2, LineY2, MeasureType)
                        GetMeasureXY(tX2, tY2, LineX2, LineY2, NewAngle, MeasureType)

                        ' The points are checked and stored only after both ends are recomputed,
                        ' so a missing second line leaves the arrow untouched.
                        CheckMeasuredObjectSize(HV, HV2, tX2, tY2)
                        With Arrow1
                            .PX1 = HV
                            .PY1 = HV2
                            .PX2 = tX2
                            .PY2 = tY2
                        End With
                        Arrow1 = Nothing
                    End If
                End If

            End If
        Next
    End Sub
#End Region

#Region "定規番号１における補助線現在の補助線の長さを保持する為の幅指定用長さを設定"
    ''' <summary>定規番号１における補助線現在の補助線の長さを保持する為の幅指定用長さを設定</summary>
    Private Sub RenewalMeasureHorzSubLine(ByVal MeasureObject As cMeasure)

        ' Rebuilds each extension line of a horizontal measurement from its arrow-side anchor. P1,
        ' the start of arrow 0, is captured first as the reference for GetSignature, whose result
        ' scales the row offset. The whole update sits in a Try, so an exception from any step is
        ' shown in a message box and not passed to the caller.
        Dim i As Integer
        Dim X2 As Single, Y2 As Single, tX As Single
        Dim PageNum As Integer = 0
        Dim Arrow1 As cLine = Nothing
        Dim Line1 As cLine = Nothing
        Dim OldAngle As Single
        Dim ExtLength As Single
        Dim MeasureRow As EnumMeasureRow
        Dim LineY2 As Single, HV As Single, HV2 As Single
        Dim RowLength As Single
        Dim LineX1 As Single

        ' Row spacing and extension length are scaled by the millimetre-to-pixel Y factor, e.g. 5
        ' with a factor of 4 gives 20 pixels.
        RowLength = MeasureObject.RowLength * cPublicVar.CMillToPixelY
        tX = MeasureObject.ExtendLength * cPublicVar.CMillToPixelY
        MeasureRow = MeasureObject.Row

        Arrow1 = CType(mArrowObject.colArrow(PageNum).Item(MeasureObject.ArrowObjNum(0).ToString), cLine)

        '座標設定ここで使っているパラメーターは後で記述してあるので
        With Me
            Dim NewAngle As Single
            Dim OldHScrollPos As Single, OldVScrollPos As Single
            Dim P1 As PointF

            NewAngle = MeasureObject.SubLineAngle
            OldAngle = MeasureObject.OldSubLineAngle

            Try
                ' Arrow 0 is read inside the Try, so if it was not found the Catch reports the
                ' error.
                P1.X = Arrow1.PX1
                P1.Y = Arrow1.PY1

                Arrow1 = Nothing

                '照合開始
                For i = 0 To MeasureObject.LineNum - 1 '補助線の長さを調整

                    Line1 = CType(mLineObject.colLine(PageNum).Item(MeasureObject.LineObjNum(i).ToString), cLine)
                    If Line1 IsNot Nothing Then

                        If i < MeasureObject.LineNum - 1 Then
                            Arrow1 = CType(mArrowObject.colArrow(PageNum).Item(MeasureObject.ArrowObjNum(i).ToString), cLine)
                        Else
                            Arrow1 = CType(mArrowObject.colArrow(PageNum).Item(MeasureObject.ArrowObjNum(i - 1).ToString), cLine)
                        End If

                        If i < MeasureObject.LineNum - 1 Then
                            LineX1 = Arrow1.PX1
                            LineY2 = Arrow1.PY1
                        Else
                            LineX1 = Arrow1.PX2
                            LineY2 = Arrow1.PY2
                        End If

                        X2 = Line1.PX2
                        Y2 = Line1.PY2

                        ' LineX1/LineY2 carry the anchor and X2/Y2 the line's far end; the helper
                        ' calls update them through their arguments.
                        GetArcMeasureXY(LineX1, LineY2, X2, Y2, EnumMeasureType.MM_Horz)

                        ' The angle 0 matches the horizontal case; HV is used only as a direction
                        ' multiplier for the row offset.
                        HV = GetSignature(0.0F, Line1.PX2, Line1.PY2, P1)

                        ' Only the first and last lines of a two-row measurement are pushed out by
                        ' RowLength in the direction HV gives; e.g. RowLength 20 and HV -1 move
                        ' the anchor Y by -20. Single-row anchors stay as they are.
                        If i = 0 Or i = MeasureObject.LineNum - 1 Then
                            If MeasureRow = EnumMeasureRow.MM_Double Then
                                LineY2 += (RowLength * HV)
                            ElseIf MeasureRow = EnumMeasureRow.MM_Single Then
                            End If
                        End If

                        GetMeasureXY(LineX1, LineY2, X2, Y2, NewAngle, EnumMeasureType.MM_Horz)
                        ' HV/HV2 are reused here as the new start point, which GetSubLineEndXY
                        ' receives together with the far end and the extension length tX.
                        HV = LineX1
                        HV2 = LineY2

                        GetSubLineEndXY(HV, HV2, X2, Y2, tX)

                        CheckMeasuredObjectSize(HV, HV2, X2, Y2)

                        ' PX1/PY1 is the arrow-side start and PX2/PY2 the far end, the same
                        ' orientation the anchors were read in.
                        With Line1
                            .PX1 = HV
                            .PY1 = HV2
                            .PX2 = X2
                            .PY2 = Y2
                        End With
                        Line1 = Nothing
                    End If
                Next
                Arrow1 = Nothing
            Catch ex As Exception
                ' The loop stops at the failing line; lines already written keep their new
                ' coordinates.
                MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End Try

        End With
    End Sub
#End Region

#Region "定規番号が１の時、計測矢印の長さを２行目の時移動"
    ''' <summary>定規番号が１の時、計測矢印の長さを２行目の時移動</summary>
    Private Sub RenewalMeasureHorzArrow(ByVal MeasureObject As cMeasure)
        ' The chained arrows are rebuilt first, because the overall arrow below is derived from
        ' arrow 0 and the last chained arrow as they now stand.
        RenewalSubMeasureArrow(MeasureObject, EnumMeasureType.MM_Horz)
        Dim X1 As Single, X2 As Single, Y2 As Single
        Dim PageNum As Integer = 0
        Dim Arrow1 As cLine, Arrow2 As cLine = Nothing, Line1 As cLine = Nothing
        Dim MeasureRow As EnumMeasureRow
        Dim OldAngle As Single, NewAngle As Single, LineX2 As Single
        Dim tX As Single, tY2 As Single
        Dim LineY2 As Single, HV As Single, HV2 As Single
        Dim RowLength As Single

        RowLength = MeasureObject.RowLength * cPublicVar.CMillToPixelY
        MeasureRow = MeasureObject.Row

        With Me
            NewAngle = MeasureObject.SubLineAngle

            OldAngle = MeasureObject.OldSubLineAngle


            ' Only a two-row measurement has an overall arrow. Any lookup that fails from here
            ' ends the method with nothing written.
            If MeasureRow = EnumMeasureRow.MM_Double Then
                Arrow1 = CType(mArrowObject.colArrow(PageNum).Item(MeasureObject.ArrowObjNum(MeasureObject.ArrowNum - 1).ToString), cLine)
                If Arrow1 Is Nothing Then Exit Sub

                Line1 = CType(mLineObject.colLine(PageNum).Item(MeasureObject.LineObjNum(0).ToString), cLine)
                If Line1 Is Nothing Then Exit Sub

                Arrow2 = CType(mArrowObject.colArrow(PageNum).Item(MeasureObject.ArrowObjNum(0).ToString), cLine)
                If Arrow2 Is Nothing Then Exit Sub

                If Line1.PY2 > Arrow2.PY1 Then
                    RowLength *= -1.0F
                End If

                X1 = Arrow2.PX1
                HV = Arrow2.PY1
                X2 = Line1.PX2
                LineY2 = Line1.PY2

                GetArcMeasureXY(X1, HV, X2, LineY2, EnumMeasureType.MM_Horz)

                HV += RowLength

                GetMeasureXY(X1, HV, X2, LineY2, NewAngle, EnumMeasureType.MM_Horz)

                ' ArrowNum - 2 is the last chained arrow, since ArrowNum - 1 is the overall one.
                ' Its end, paired with the last extension line, gives the overall arrow's end.
                Arrow2 = CType(mArrowObject.colArrow(PageNum).Item(MeasureObject.ArrowObjNum(MeasureObject.ArrowNum - 2).ToString), cLine)
                If Arrow2 Is Nothing Then Exit Sub

                Line1 = Nothing

                Line1 = CType(mLineObject.colLine(PageNum).Item(MeasureObject.LineObjNum(MeasureObject.LineNum - 1).ToString), cLine)
                If Line1 Is Nothing Then Exit Sub

                tX = Arrow2.PX2
                tY2 = Arrow2.PY2
                LineX2 = Line1.PX2
                LineY2 = Line1.PY2

                Line1 = Nothing
                GetArcMeasureXY(tX, tY2, LineX2, LineY2, EnumMeasureType.MM_Horz)

                ' The same signed RowLength is applied to both ends, so both shift by the same
                ' amount in Y.
                tY2 += RowLength

                GetMeasureXY(tX, tY2, LineX2, LineY2, NewAngle, EnumMeasureType.MM_Horz)

                CheckMeasuredObjectSize(X1, HV, tX, tY2)


                ' The results go into Arrow1, the overall arrow, not into the chained arrows that
                ' supplied them.
                With Arrow1
                    .PX1 = X1
                    .PY1 = HV
                    .PX2 = tX
                    .PY2 = tY2
                End With
                Arrow1 = Nothing
            End If
        End With
        Arrow2 = Nothing
    End Sub
#End Region

#Region "定規番号が１の時、定規線の距離寸法を保存する為の幅指定用矢印間に移動"
    '''<summary>定規番号が１の時、定規線の距離寸法を保存する為の幅指定用矢印間に移動</summary>
    Private Sub RenewalMeasureVertSubLine(ByVal MeasureObject As cMeasure)

        ' Vertical counterpart of RenewalMeasureHorzSubLine. GetSignature gets π/2, and the
        ' offsets are added to the anchor's X directly, with no GetSubLineEndXY call. An exception
        ' from a failed lookup inside the Try is reported by the Catch.
        Dim i As Integer
        Dim X2 As Single, Y2 As Single, tX As Single
        Dim PageNum As Integer = 0
        Dim Arrow1 As cLine = Nothing
        Dim Line1 As cLine = Nothing
        Dim OldAngle As Single
        Dim ExtLength As Single '補助線引き出し長さ
        Dim MeasureRow As EnumMeasureRow
        Dim LineY2 As Single, HV As Single, HV2 As Single
        Dim RowLength As Single
        Dim LineX1 As Single

        RowLength = MeasureObject.RowLength * cPublicVar.CMillToPixelY
        tX = MeasureObject.ExtendLength * cPublicVar.CMillToPixelY
        MeasureRow = MeasureObject.Row

        Arrow1 = CType(mArrowObject.colArrow(PageNum).Item(MeasureObject.ArrowObjNum(0).ToString), cLine)

        '座標設定ここで使っているパラメーターは後で記述してあるので
        With Me
            Dim NewAngle As Single
            Dim OldHScrollPos As Single, OldVScrollPos As Single
            Dim P1 As PointF

            NewAngle = MeasureObject.SubLineAngle
            OldAngle = MeasureObject.OldSubLineAngle

            Try
                P1.X = Arrow1.PX1
                P1.Y = Arrow1.PY1

                Arrow1 = Nothing

                '照合開始
                For i = 0 To MeasureObject.LineNum - 1 '補助線の長さを調整

                    Line1 = CType(mLineObject.colLine(PageNum).Item(MeasureObject.LineObjNum(i).ToString), cLine)

                    If i < MeasureObject.LineNum - 1 Then
                        Arrow1 = CType(mArrowObject.colArrow(PageNum).Item(MeasureObject.ArrowObjNum(i).ToString), cLine)
                    Else
                        Arrow1 = CType(mArrowObject.colArrow(PageNum).Item(MeasureObject.ArrowObjNum(i - 1).ToString), cLine)
                    End If

                    If i < MeasureObject.LineNum - 1 Then
                        LineX1 = Arrow1.PX1
                        LineY2 = Arrow1.PY1
                    Else
                        LineX1 = Arrow1.PX2
                        LineY2 = Arrow1.PY2
                    End If

                    X2 = Line1.PX2
                    Y2 = Line1.PY2

                    GetArcMeasureXY(LineX1, LineY2, X2, Y2, EnumMeasureType.MM_Vert)

                    ' HV is the side multiplier from the reference point P1 (start of arrow 0)
                    ' relative to this line's far end.
                    HV = GetSignature(Math.PI / 2, Line1.PX2, Line1.PY2, P1)

                    ' Outer lines of a two-row measurement move by RowLength plus tX. Outer lines
                    ' of a single-row measurement and all middle lines move by tX alone, each
                    ' times HV. E.g. RowLength 20, tX 3 and HV -1 shift the outer X by -23 and the
                    ' middle X by -3.
                    If i = 0 Or i = MeasureObject.LineNum - 1 Then
                        If MeasureRow = EnumMeasureRow.MM_Double Then
                            LineX1 += (RowLength + tX) * HV
                        ElseIf MeasureRow = EnumMeasureRow.MM_Single Then
                            LineX1 += (tX * HV)
                        End If
                    Else
                        LineX1 += (tX * HV)
                    End If

                    ' After GetMeasureXY, (LineX1, LineY2) is the new start and X2/Y2 the far end,
                    ' both stored as they are.
                    GetMeasureXY(LineX1, LineY2, X2, Y2, NewAngle, EnumMeasureType.MM_Vert)
                    HV = LineX1
                    HV2 = LineY2

                    CheckMeasuredObjectSize(HV, HV2, X2, Y2)

                    With Line1
                        .PX1 = HV
                        .PY1 = HV2
                        .PX2 = X2
                        .PY2 = Y2
                    End With
                    Line1 = Nothing
                Next
                Arrow1 = Nothing
            Catch ex As Exception
                MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End Try

        End With
    End Sub
#End Region

#Region "定規番号が１の時、計測矢印の長さを２行目の時移動"
    ''' <summary>定規番号が１の時、計測矢印の長さを２行目の時移動</summary>
    Private Sub RenewalMeasureVertArrow(ByVal MeasureObject As cMeasure)

        ' The chained arrows go first, so arrow 0 and arrow ArrowNum - 2 already hold their new
        ' points when they are read below.
        RenewalSubMeasureArrow(MeasureObject, EnumMeasureType.MM_Vert)

        Dim X2 As Single, Y2 As Single, tX As Single, tY2 As Single
        Dim PageNum As Integer = 0
        Dim Arrow1 As cLine, Arrow2 As cLine, Line1 As cLine
        Dim MeasureRow As EnumMeasureRow = MeasureObject.Row
        Dim OldAngle As Single, NewAngle As Single, LineX2 As Single
        Dim HV As Single, HV2 As Single
        Dim RowLength As Single

        '現在の倍率による矢印の長さ（MM単位）
        RowLength = MeasureObject.RowLength * cPublicVar.CMillToPixelY

        With Me
            NewAngle = MeasureObject.SubLineAngle
            OldAngle = MeasureObject.OldSubLineAngle

            ' Here Arrow2 is the overall arrow (ArrowNum - 1) and Arrow1 the chained arrow it is
            ' built from, the reverse of the naming in RenewalMeasureHorzArrow.
            If MeasureRow = EnumMeasureRow.MM_Double Then
                Arrow2 = CType(mArrowObject.colArrow(PageNum).Item(MeasureObject.ArrowObjNum(MeasureObject.ArrowNum - 1).ToString), cLine)
                If Arrow2 Is Nothing Then Exit Sub
                Line1 = CType(mLineObject.colLine(PageNum).Item(MeasureObject.LineObjNum(0).ToString), cLine)
                If Line1 Is Nothing Then Exit Sub
                Arrow1 = CType(mArrowObject.colArrow(PageNum).Item(MeasureObject.ArrowObjNum(0).ToString), cLine)
                If Arrow1 Is Nothing Then Exit Sub

                If Line1.PX2 > Arrow1.PX1 Then
                    RowLength *= -1
                End If

                HV = Arrow1.PX1
                HV2 = Arrow1.PY1
                X2 = Line1.PX2
                Y2 = Line1.PY2

                GetArcMeasureXY(HV, HV2, X2, Y2, EnumMeasureType.MM_Vert)

                ' The row offset is applied to X between the two helper calls, as Y is in the
                ' horizontal version.
                HV += RowLength

                GetMeasureXY(HV, HV2, X2, Y2, NewAngle, EnumMeasureType.MM_Vert)

                Line1 = Nothing
                Line1 = CType(mLineObject.colLine(PageNum).Item(MeasureObject.LineObjNum(MeasureObject.LineNum - 1).ToString), cLine)

                ' The end of the last chained arrow, paired with the last line, gives the overall
                ' arrow's end point.
                Arrow1 = CType(mArrowObject.colArrow(PageNum).Item(MeasureObject.ArrowObjNum(MeasureObject.ArrowNum - 2).ToString), cLine)
                If Arrow1 Is Nothing Then Exit Sub

                tX = Arrow1.PX2
                tY2 = Arrow1.PY2
                X2 = Line1.PX2
                Y2 = Line1.PY2

                GetArcMeasureXY(tX, tY2, X2, Y2, EnumMeasureType.MM_Vert)

                tX += RowLength

                GetMeasureXY(tX, tY2, X2, Y2, NewAngle, EnumMeasureType.MM_Vert)
                Line1 = Nothing

                CheckMeasuredObjectSize(HV, HV2, tX, tY2)

                ' The results land in Arrow2, the overall arrow.
                With Arrow2
                    .PX1 = HV
                    .PY1 = HV2
                    .PX2 = tX
                    .PY2 = tY2
                End With
                Arrow2 = Nothing
            End If
        End With
    End Sub
#End Region

#Region "定規番号１における補助線現在の補助線の長さを保持する為の幅指定用長さを設定"
    ''' <summary>定規番号１における補助線現在の補助線の長さを保持する為の幅指定用長さを設定</summary>
    Private Sub RenewalMeasureDiagonalSubLine(ByVal MeasureObject As cMeasure)

        ' For each line, the vector from its far end to its arrow-side anchor goes through
        ' RotateXY with -LineAngle, and its Y part is kept as the current length. That length is
        ' pushed out for the outer lines of a two-row measurement, set as (0, length) through
        ' GetMeasureXY with the new sub-line angle, and mapped back with +LineAngle onto the line
        ' end. There is no Try here, so exceptions propagate to the caller.
        Dim Arrow1 As cLine = Nothing
        Dim i As Integer
        Dim NewLength, OldLength As Double
        Dim X2 As Double, Y2 As Double
        Dim W1 As Single, Z1 As Single
        Dim Length1 As Double, Length2 As Double
        Dim PageNum As Integer = 0
        Dim Working1 As cLine = Nothing
        Dim OldAngle, NewAngle As Single
        Dim ExtLength As Double '補助線引き出し長さ
        Dim MeasureRow As EnumMeasureRow
        Dim HV, HV2 As Double
        Dim RowLength As Double
        Dim LineAngle As Single

        ' LineAngle is in radians, as its use with Math.Tan and the comparison with Math.PI / 2
        ' show.
        RowLength = MeasureObject.RowLength * cPublicVar.CMillToPixelY
        ExtLength = MeasureObject.ExtendLength * cPublicVar.CMillToPixelY
        MeasureRow = MeasureObject.Row
        LineAngle = MeasureObject.Angle
        NewAngle = MeasureObject.SubLineAngle
        OldAngle = MeasureObject.OldSubLineAngle

        Working1 = CType(mLineObject.colLine(PageNum).Item(MeasureObject.LineObjNum(0).ToString), cLine)
        Dim P1, P2 As PointF
        P2.X = Working1.PX2
        P2.Y = Working1.PY2
        Working1 = Nothing

        Dim P3 As PointF
        '照合開始
        If LineAngle <> Math.PI / 2 Then
            P3.X = P2.X + 100
            'y= x･Tan
            P3.Y = P2.Y + ((P3.X - P2.X) * Math.Tan(LineAngle))
        Else
            P3.X = P2.X
            P3.Y = P2.Y + 100
        End If
        For i = 0 To MeasureObject.LineNum - 1 '補助線の長さを調整

            Working1 = CType(mLineObject.colLine(PageNum).Item(MeasureObject.LineObjNum(i).ToString), cLine)
            ' The anchor rule matches the horizontal routine: arrow i's start for every line but
            ' the last, and arrow i-1's end for the last.
            If i < MeasureObject.LineNum - 1 Then
                Arrow1 = CType(mArrowObject.colArrow(PageNum).Item(MeasureObject.ArrowObjNum(i).ToString), cLine)
                P1.X = Arrow1.PX1
                P1.Y = Arrow1.PY1
                ' W1/Z1 is the anchor minus the line's far end, so the mapped result is later
                ' added back to that far end.
                W1 = Arrow1.PX1 - Working1.PX2
                Z1 = Arrow1.PY1 - Working1.PY2

                mArrowObject.RotateXY(W1, Z1, -LineAngle, X2, Y2)
                GetArcMeasureXY(X2, Y2, 0, 0, EnumMeasureType.MM_Horz)
                ' Despite its name, NewLength is the GetSignature side multiplier and is used only
                ' to scale RowLength.
                NewLength = GetSignature(LineAngle, Working1.PX2, Working1.PY2, P1)
                OldLength = Y2 '0にするのではなく既存の長さにする。新しく入れた長さは後ろで調整
            Else
                Arrow1 = CType(mArrowObject.colArrow(PageNum).Item(MeasureObject.ArrowObjNum(i - 1).ToString), cLine)
                P1.X = Arrow1.PX2
                P1.Y = Arrow1.PY2
                W1 = Arrow1.PX2 - Working1.PX2
                Z1 = Arrow1.PY2 - Working1.PY2

                mArrowObject.RotateXY(W1, Z1, -LineAngle, X2, Y2)
                GetArcMeasureXY(X2, Y2, 0, 0, EnumMeasureType.MM_Horz)
                NewLength = GetSignature(LineAngle, Working1.PX2, Working1.PY2, P1)
                OldLength = Y2 '0にするのではなく既存の長さにする。新しく入れた長さは後ろで調整
            End If

            ' Outer lines of a two-row measurement are lengthened in the direction NewLength
            ' gives; e.g. RowLength 20 and NewLength 1 turn 40 into 60.
            If i = 0 Or i = MeasureObject.LineNum - 1 Then
                If MeasureRow = EnumMeasureRow.MM_Double Then
                    OldLength += (RowLength * NewLength)
                ElseIf MeasureRow = EnumMeasureRow.MM_Single Then
                End If
            End If

            ' The adjusted length is laid on the Y axis as (0, OldLength) before GetMeasureXY.
            ' RotateXY with +LineAngle then returns it to page axes.
            W1 = 0.0F
            Z1 = OldLength
            GetMeasureXY(W1, Z1, 0.0F, 0.0F, NewAngle, EnumMeasureType.MM_Horz)
            mArrowObject.RotateXY(W1, Z1, LineAngle, X2, Y2)

            ' Length1/Length2 become the new arrow-side start, the line end plus the mapped
            ' offset. GetSubLineEndXY then takes it with the far end and ExtLength.
            Length1 = Working1.PX2 + X2
            Length2 = Working1.PY2 + Y2
            HV = Working1.PX2
            HV2 = Working1.PY2
            GetSubLineEndXY(Length1, Length2, HV, HV2, ExtLength)
            CheckMeasuredObjectSize(Length1, Length2, HV, HV2)
            With Working1
                .PX1 = Length1
                .PY1 = Length2
                .PX2 = HV
                .PY2 = HV2
            End With
            Working1 = Nothing
        Next
    End Sub
#End Region

#Region "定規線が移動した場合の計測器の補助線及び矢印の座標を保存する為の幅指定用ポインタ移動"
    ''' <summary>定規線が移動した場合の計測器の補助線及び矢印の座標を保存する為の幅指定用ポインタ移動</summary>
    Private Sub RenewalSubMeasureDiagonalArrow(ByVal MeasureObject As cMeasure)

        ' Diagonal counterpart of RenewalSubMeasureArrow. Each end of arrow j is taken relative to
        ' the far end of line j or line j+1 and passed through RotateXY with -LineAngle. It is
        ' then adjusted by the horizontal-mode helpers, mapped back with +LineAngle and re-added
        ' to that line end.
        Dim j As Integer
        Dim X2 As Single, Y2 As Single, tX2 As Single, tY2 As Single
        Dim PageNum As Integer = 0
        Dim Arrow1 As cLine = Nothing, Arrow2 As cLine = Nothing
        Dim Line1 As cLine = Nothing
        Dim OldAngle As Single, NewAngle As Single, LineAngle As Single
        Dim ArrowNum As Integer
        Dim LineX1 As Single, LineY1 As Single, HV1 As Single, HV2 As Single
        Dim Length1 As Single, Length2 As Single, Length3 As Single, Length4 As Single
        Dim OldHScrollPos As Single, OldVScrollPos As Single

        OldHScrollPos = HScrollValue
        OldVScrollPos = VScrollvalue

        OldAngle = MeasureObject.OldSubLineAngle
        NewAngle = MeasureObject.SubLineAngle
        LineAngle = MeasureObject.Angle
        ' For two rows the loop stops before the overall arrow; e.g. ArrowNum 3 gives j = 0 and 1.
        If MeasureObject.Row = EnumMeasureRow.MM_Double Then
            ArrowNum = MeasureObject.ArrowNum - 1
        Else
            ArrowNum = MeasureObject.ArrowNum
        End If

        For j = 0 To ArrowNum - 1

            '補助線の為削除対象外
            Arrow1 = mArrowObject.colArrow(PageNum).Item(MeasureObject.ArrowObjNum(j).ToString)

            If Arrow1 IsNot Nothing Then

                LineX1 = Arrow1.PX1
                LineY1 = Arrow1.PY1
                tX2 = Arrow1.PX2
                tY2 = Arrow1.PY2
                '補助線の為削除対象外
                Line1 = mLineObject.colLine(PageNum).Item(MeasureObject.LineObjNum(j).ToString)
                If Line1 IsNot Nothing Then

                    ' The arrow start is taken as an offset from line j's end and expressed
                    ' against the ruler angle, so the MM_Horz helpers apply at any angle.
                    Length1 = LineX1 - Line1.PX2
                    Length2 = LineY1 - Line1.PY2
                    mArrowObject.RotateXY(Length1, Length2, -LineAngle, HV1, HV2)
                    GetArcMeasureXY(HV1, HV2, 0, 0, EnumMeasureType.MM_Horz)
                    GetMeasureXY(HV1, HV2, 0, 0, NewAngle, EnumMeasureType.MM_Horz)

                    mArrowObject.RotateXY(HV1, HV2, LineAngle, Length3, Length4)
                    LineX1 = Length3 + Line1.PX2
                    LineY1 = Length4 + Line1.PY2

                    Line1 = Nothing

                    '補助線の為削除対象外
                    Line1 = mLineObject.colLine(PageNum).Item(MeasureObject.LineObjNum(j + 1).ToString)
                    If Line1 IsNot Nothing Then

                        ' The arrow end repeats these steps against the far end of line j+1.
                        Length1 = tX2 - Line1.PX2
                        Length2 = tY2 - Line1.PY2
                        mArrowObject.RotateXY(Length1, Length2, -LineAngle, HV1, HV2)
                        GetArcMeasureXY(HV1, HV2, 0, 0, EnumMeasureType.MM_Horz)
                        GetMeasureXY(HV1, HV2, 0, 0, NewAngle, EnumMeasureType.MM_Horz)

                        mArrowObject.RotateXY(HV1, HV2, LineAngle, Length3, Length4)
                        tX2 = Length3 + Line1.PX2
                        tY2 = Length4 + Line1.PY2

                        Line1 = Nothing

                        ' The arrow is written only when both of its lines were found.
                        CheckMeasuredObjectSize(LineX1, LineY1, tX2, tY2)
                        With Arrow1
                            .PX1 = LineX1
                            .PY1 = LineY1
                            .PX2 = tX2
                            .PY2 = tY2
                        End With
                        Arrow1 = Nothing
                    End If
                End If

            End If
        Next
    End Sub
#End Region

#Region "計測器及び定規にて回転した計測器のX座標の距離を保存して置いて計測器を移動するモジュール"
    ''' <summary>計測器及び定規にて回転した計測器のX座標の距離を保存して置いて計測器を移動するモジュール</summary>
    Private Sub RenewalMeasureDiagonalArrow(ByVal MeasureObject As cMeasure)

        ' The chained arrows go first; the overall arrow below is built from arrow 0 and arrow
        ' ArrowNum - 2 after that update.
        RenewalSubMeasureDiagonalArrow(MeasureObject)

        Dim Arrow1 As cLine, Arrow2 As cLine
        Dim X1 As Double, Y1 As Double, X2 As Double, Y2 As Double
        Dim PageNum As Integer = 0
        Dim Line1 As cLine
        Dim MeasureRow As EnumMeasureRow = MeasureObject.Row
        Dim LineX1 As Single, LineY1 As Single, W1 As Single, Z1 As Single
        Dim HV1 As Double, HV2 As Double
        Dim SignValue As Double, OldLength As Double
        Dim RowLength As Double
        Dim LineAngle As Single, OldAngle As Single, NewAngle As Single
        Dim P1, P2, P3 As PointF

        LineAngle = MeasureObject.Angle
        RowLength = MeasureObject.RowLength * cPublicVar.CMillToPixelY
        OldAngle = MeasureObject.OldSubLineAngle
        NewAngle = MeasureObject.SubLineAngle

        Line1 = CType(mLineObject.colLine(PageNum).Item(MeasureObject.LineObjNum(0).ToString), cLine)
        P2.X = Line1.PX2
        P2.Y = Line1.PY2
        Line1 = Nothing

        '照合開始
        If LineAngle <> Math.PI / 2 Then
            P3.X = P2.X + 100
            'y= x･Tan
            P3.Y = P2.Y + ((P3.X - P2.X) * Math.Tan(LineAngle))
        Else
            P3.X = P2.X
            P3.Y = P2.Y + 100
        End If

        ' Only two-row measurements have the overall arrow. Any missing lookup from here ends the
        ' method with nothing written.
        If MeasureRow = EnumMeasureRow.MM_Double Then
            Arrow1 = CType(mArrowObject.colArrow(PageNum).Item(MeasureObject.ArrowObjNum(MeasureObject.ArrowNum - 1).ToString), cLine)
            If Arrow1 Is Nothing Then Exit Sub

            Line1 = CType(mLineObject.colLine(PageNum).Item(MeasureObject.LineObjNum(0).ToString), cLine)
            If Line1 Is Nothing Then Exit Sub

            Arrow2 = CType(mArrowObject.colArrow(PageNum).Item(MeasureObject.ArrowObjNum(0).ToString), cLine)
            If Arrow2 Is Nothing Then Exit Sub

            P1.X = Arrow2.PX1
            P1.Y = Arrow2.PY1
            LineX1 = Arrow2.PX1 - Line1.PX2
            LineY1 = Arrow2.PY1 - Line1.PY2

            mArrowObject.RotateXY(LineX1, LineY1, -LineAngle, HV1, HV2)
            GetArcMeasureXY(HV1, HV2, 0, 0, EnumMeasureType.MM_Horz)
            SignValue = GetSignature(LineAngle, Line1.PX2, Line1.PY2, P1)
            ' OldLength is the Y part of the start offset pushed out by one row; e.g. 30 with
            ' RowLength 20 and SignValue -1 gives 10.
            OldLength = HV2
            OldLength += (RowLength * SignValue)

            W1 = 0.0F
            Z1 = OldLength
            GetMeasureXY(W1, Z1, 0.0F, 0.0F, NewAngle, EnumMeasureType.MM_Horz)
            mArrowObject.RotateXY(W1, Z1, LineAngle, HV1, HV2)
            X1 = HV1 + Line1.PX2
            Y1 = HV2 + Line1.PY2

            Line1 = Nothing

            Line1 = CType(mLineObject.colLine(PageNum).Item(MeasureObject.LineObjNum(MeasureObject.LineNum - 1).ToString), cLine)
            If Line1 Is Nothing Then Exit Sub

            Arrow2 = CType(mArrowObject.colArrow(PageNum).Item(MeasureObject.ArrowObjNum(MeasureObject.ArrowNum - 2).ToString), cLine)
            If Arrow2 Is Nothing Then Exit Sub

            ' The end repeats the steps with arrow ArrowNum - 2's end point against the last
            ' extension line.
            LineX1 = Arrow2.PX2 - Line1.PX2
            LineY1 = Arrow2.PY2 - Line1.PY2
            mArrowObject.RotateXY(LineX1, LineY1, -LineAngle, HV1, HV2)
            GetArcMeasureXY(HV1, HV2, 0, 0, EnumMeasureType.MM_Horz)
            OldLength = HV2
            OldLength += (RowLength * SignValue)

            W1 = 0.0F
            Z1 = OldLength
            GetMeasureXY(W1, Z1, 0.0F, 0.0F, NewAngle, EnumMeasureType.MM_Horz)
            mArrowObject.RotateXY(W1, Z1, LineAngle, HV1, HV2)
            X2 = Line1.PX2 + HV1
            Y2 = Line1.PY2 + HV2

            Line1 = Nothing

            CheckMeasuredObjectSize(X1, Y1, X2, Y2)
            ' The results go into Arrow1, the overall arrow fetched with ArrowNum - 1.
            With Arrow1
                .PX1 = X1
                .PY1 = Y1
                .PX2 = X2
                .PY2 = Y2
            End With
            Arrow1 = Nothing
        End If
        Arrow2 = Nothing
    End Sub
#End Region

    ''' <summary>
    ''' Refits the bounding box of the group that owns the first extension line of measurement
    ''' ObjNum. Members are copied into a table that GetGroupRectF turns into a rectangle, which is
    ''' stored as the group's corners. A missing measurement, line or group, or a group with no
    ''' members, ends the method with the group unchanged.
    ''' </summary>
    Private Sub RenewalGroupClass(ByVal ObjNum As Integer)

        Dim GroupMemver(,) As Integer
        Dim i As Integer
        Dim PageNum As Integer = 0
        Dim LineObject As cLine
        Dim MeasureObject As cMeasure
        Dim GroupObject As cGroup
        Dim RectF1 As RectangleF

        MeasureObject = CType(mMeasureObject.colMeasure(PageNum).Item(ObjNum.ToString), cMeasure)
        If MeasureObject Is Nothing Then Exit Sub

        LineObject = CType(mLineObject.colLine(PageNum).Item(MeasureObject.LineObjNum(0).ToString), cLine)
        If LineObject Is Nothing Then Exit Sub

        ' The group is found through the line's GroupObjNum, not through the measurement itself.
        GroupObject = CType(mGroupObject.colGroup(PageNum).Item(LineObject.GroupObjNum.ToString), cGroup)
        If GroupObject Is Nothing Then Exit Sub
        If GroupObject.MemberNum <= 0 Then Exit Sub

        ' VB bounds are inclusive, so this gives 2 rows and MemberNum columns; e.g. 3 members make
        ' a 2x3 table. Row 0 holds Member(i) as Integer and row 1 holds MemberObjNum(i).
        ReDim GroupMemver(1, GroupObject.MemberNum - 1)
        With GroupObject
            For i = 0 To .MemberNum - 1
                GroupMemver(0, i) = CInt(.Member(i))
                GroupMemver(1, i) = .MemberObjNum(i)
            Next
        End With
        RectF1 = GetGroupRectF(PageNum, GroupMemver)

        ' PX1/PY1 take the rectangle's top-left corner and PX2/PY2 its bottom-right corner.
        With GroupObject
            .PX1 = RectF1.Left
            .PY1 = RectF1.Top
            .PX2 = RectF1.Right
            .PY2 = RectF1.Bottom
        End With

        LineObject = Nothing
        GroupObject = Nothing
    End Sub
End Class
End Namespace

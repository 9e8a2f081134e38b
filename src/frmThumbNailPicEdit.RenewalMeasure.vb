' Recomputes the geometry of the measurement annotations on the form after a measure changes.
' Vertical and diagonal measures are handled in pairs: one routine repositions the extension lines
' and another the arrows, and the diagonal pair works in a frame rotated by the measure's Angle.
' The helpers also keep the stored objects consistent. They add or remove the extra outer arrow
' when the row mode switches between single and double, re-key the arrow collection, and keep the
' group members and the selection list in step. A group's bounding box is refreshed from its
' members. Draw styles are copied between the form fields and the shared cPublicVar settings.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Runtime.InteropServices
Namespace FreePhotomasterPro.NET
Partial Friend Class frmThumbNailPicEdit
	Inherits System.Windows.Forms.Form
	
    ''' <summary>
    ''' Moves each extension line of a vertical measure. The start of each line is derived from the
    ''' arrows, and the end stays at the line's own PX2/PY2. The Try block turns any lookup or
    ''' arithmetic exception into a warning message box instead of letting it propagate.
    ''' </summary>
    Private Sub RenewalMeasureVertSubLine(ByVal MeasureObject As cMeasure)
        Dim ArrowObject, SubArrowObject As cLine
        Dim DX1, DY1, DX2, DY2, Leng1, Leng2 As Single
        Dim CntA As Integer
        Dim RetStr As String
        Dim ZoomRate As Single
        Dim CntB As Integer

        Dim PlgX, PlgY, AdjX, AdjY, ArrowArc, SubArrowArc, WorkArrowArc, PX1, PY1, PX2, PY2 As Single
        Dim SubArrowPoint As PointF
        Dim LineObject As cLine
        Dim FlgMemberName As Boolean
        Dim RowLength, SubLineLength As Single
        Dim MemberRow As mMeasureObject.EnumMeasureRow
        Dim SubLineAngle, OldSubLineAngle As Single

        CntB = 0
        ' Both lengths are scaled by CMillToPixelY so they are in the same units as the object
        ' coordinates they are added to.
        RowLength = MeasureObject.RowLength * cPublicVar.CMillToPixelY
        SubLineLength = MeasureObject.ExtendLength * cPublicVar.CMillToPixelY
        MemberRow = MeasureObject.Row
        ' Arrow 0's start point is kept as a fixed reference. GetSignature compares every line end
        ' against it to pick the side the offset goes to.
        SubArrowObject = mArrowObject.colArrow(CntB).Item(CStr(MeasureObject.ArrowObjNum(0)))
        SubLineAngle = MeasureObject.SubLineAngle
        OldSubLineAngle = MeasureObject.OldSubLineAngle
        Try
            SubArrowPoint.X = SubArrowObject.PX1
            SubArrowPoint.Y = SubArrowObject.PY1
            SubArrowObject = Nothing


            For CntA = 0 To MeasureObject.LineNum - 1
                LineObject = mLineObject.colLine(CntB).Item(CStr(MeasureObject.LineObjNum(CntA)))

                If CntA < MeasureObject.LineNum - 1 Then
                    SubArrowObject = mArrowObject.colArrow(CntB).Item(CStr(MeasureObject.ArrowObjNum(CntA)))
                Else
                    SubArrowObject = mArrowObject.colArrow(CntB).Item(CStr(MeasureObject.ArrowObjNum(CntA - 1)))
                End If

                ' The last line takes the end point (PX2, PY2) of the arrow before it; every
                ' other line takes the start point of its own arrow.
                If CntA < MeasureObject.LineNum - 1 Then
                    PX1 = SubArrowObject.PX1
                    PY1 = SubArrowObject.PY1
                Else
                    PX1 = SubArrowObject.PX2
                    PY1 = SubArrowObject.PY2
                End If
                PX2 = LineObject.PX2
                PY2 = LineObject.PY2
                ' The start and end point go through GetArcMeasureXY, then get an offset, then go
                ' through GetMeasureXY with SubLineAngle. This order means the offset is applied
                ' before the angle adjustment.
                GetArcMeasureXY(PX1, PY1, PX2, PY2, mMeasureObject.EnumMeasureType.MM_Vert)
                '***********************他のサイン方向の探し方統一
                WorkArrowArc = GetSignature(1.5707963267949, LineObject.PX2, LineObject.PY2, SubArrowPoint)
                ' Only the outermost lines, the first and the last, get the extra row length in
                ' double-row mode; inner lines only get the extension length. Example: with
                ' RowLength 20, SubLineLength 5 and a sign of -1, an outer line moves 25 to the
                ' left, but an inner line moves 5.
                If CntA = 0 Or CntA = MeasureObject.LineNum - 1 Then
                    If MemberRow = mMeasureObject.EnumMeasureRow.MM_Double Then
                        PX1 = PX1 + (RowLength + SubLineLength) * WorkArrowArc
                    ElseIf MemberRow = mMeasureObject.EnumMeasureRow.MM_Single Then
                        PX1 = PX1 + SubLineLength * WorkArrowArc
                    End If
                Else
                    PX1 = PX1 + SubLineLength * WorkArrowArc
                End If

                GetMeasureXY(PX1, PY1, PX2, PY2, SubLineAngle, mMeasureObject.EnumMeasureType.MM_Vert)
                PlgX = PX1
                PlgY = PY1
                ' CheckMeasuredObjectSize runs on copies (PlgX/PlgY) of the start point together
                ' with the end point, just before they are written back into the line object.
                CheckMeasuredObjectSize(PlgX, PlgY, PX2, PY2)

                With LineObject
                    .PX1 = PlgX
                    .PY1 = PlgY
                    .PX2 = PX2
                    .PY2 = PY2
                End With
                LineObject = Nothing
            Next
            SubArrowObject = Nothing
        Catch ex As Exception
            MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub
    ''' <summary>
    ''' Places the extra outer arrow used only in double-row mode. RenewalSubMeasureArrow first
    ''' handles the regular arrows. The extra arrow, stored last in ArrowObjNum, is then stretched
    ''' from the start of arrow 0 to the end of the second-to-last arrow, pushed out by the row
    ''' length. In single-row mode the routine does nothing after that first call.
    ''' </summary>
    Private Sub RenewalMeasureVertArrow(ByVal MeasureObject As cMeasure)

        Dim ArrowObject, SubArrowObject As cLine
        Dim DX1, DY1, DX2, DY2, Leng1, Leng2 As Single
        Dim CntA As Integer
        Dim RetStr As String
        Dim ZoomRate As Single
        Dim CntB As Integer

        Dim ArrowArc, SubArrowArc, WorkArrowArc, SubLineLength, DblSubLineLength, RowLength, PX1, PY1, PX2, PY2 As Single
        Dim LineObject, SubLineObject As cLine
        Dim MemberRow As mMeasureObject.EnumMeasureRow
        Dim SubLineAngle, OldSubLineAngle As Single

        ' Runs first, so the regular arrows already have their new positions when their end points
        ' are read below.
        RenewalSubMeasureArrow(MeasureObject, mMeasureObject.EnumMeasureType.MM_Vert)

        CntB = 0

        MemberRow = MeasureObject.Row

        RowLength = MeasureObject.RowLength * cPublicVar.CMillToPixelY

        SubLineAngle = MeasureObject.SubLineAngle
        OldSubLineAngle = MeasureObject.OldSubLineAngle

        If MemberRow = mMeasureObject.EnumMeasureRow.MM_Double Then
            ArrowObject = mArrowObject.colArrow(CntB).Item(CStr(MeasureObject.ArrowObjNum(MeasureObject.ArrowNum - 1)))
            If ArrowObject Is Nothing Then Exit Sub

            LineObject = mLineObject.colLine(CntB).Item(CStr(MeasureObject.LineObjNum(0)))
            If LineObject Is Nothing Then Exit Sub

            SubLineObject = mArrowObject.colArrow(CntB).Item(CStr(MeasureObject.ArrowObjNum(0)))
            If SubLineObject Is Nothing Then Exit Sub
            ' Flips the row offset when the first line's end lies to the right of the first
            ' arrow's start. Example: a line end at X 300 and an arrow start at X 250 turn a
            ' RowLength of 20 into -20, so the shift has the opposite sign.
            If LineObject.PX2 > SubLineObject.PX1 Then RowLength = RowLength * -1

            PX1 = SubLineObject.PX1
            PY1 = SubLineObject.PY1
            PX2 = LineObject.PX2
            PY2 = LineObject.PY2
            GetArcMeasureXY(PX1, PY1, PX2, PY2, mMeasureObject.EnumMeasureType.MM_Vert)

            ' The same signed RowLength is used for both ends, so the outer arrow runs parallel to
            ' the inner arrows.
            PX1 = PX1 + RowLength

            GetMeasureXY(PX1, PY1, PX2, PY2, SubLineAngle, mMeasureObject.EnumMeasureType.MM_Vert)

            LineObject = Nothing

            LineObject = mLineObject.colLine(CntB).Item(CStr(MeasureObject.LineObjNum(MeasureObject.LineNum - 1)))
            ' ArrowNum - 2 is the last regular arrow, because ArrowNum - 1 is the outer arrow
            ' being placed. Its end point supplies the far end of the outer arrow.
            SubLineObject = mArrowObject.colArrow(CntB).Item(CStr(MeasureObject.ArrowObjNum(MeasureObject.ArrowNum - 2)))
            If SubLineObject Is Nothing Then Exit Sub

            DX1 = SubLineObject.PX2
            DY1 = SubLineObject.PY2
            PX2 = LineObject.PX2
            PY2 = LineObject.PY2
            GetArcMeasureXY(DX1, DY1, PX2, PY2, mMeasureObject.EnumMeasureType.MM_Vert)

            DX1 = DX1 + RowLength

            GetMeasureXY(DX1, DY1, PX2, PY2, SubLineAngle, mMeasureObject.EnumMeasureType.MM_Vert)

            LineObject = Nothing

            ' The arrow's start comes from the first-line computation (PX1/PY1), and its end from
            ' the last-line computation (DX1/DY1).
            CheckMeasuredObjectSize(PX1, PY1, DX1, DY1)

            With ArrowObject
                .PX1 = PX1
                .PY1 = PY1
                .PX2 = DX1
                .PY2 = DY1

            End With
            ArrowObject = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Diagonal counterpart of the vertical extension-line update. Each arrow point is turned into
    ''' an offset from its line's end point, rotated by -WorkAngle into a frame aligned with the
    ''' measure, and treated there as a horizontal measure. The result is rotated back and shortened
    ''' or extended by SubLineLength through GetSubLineEndXY.
    ''' </summary>
    Private Sub RenewalMeasureDiagonalSubLine(ByVal MeasureObject As cMeasure)
        Dim ArrowObject, SubArrowObject As cLine
        Dim DX1, DY1, DX2, DY2 As Double
        Dim CntA As Integer
        Dim RetStr As String
        Dim ZoomRate As Single
        Dim CntB As Integer

        Dim PlgX, PlgY, AdjX, AdjY, PX1, PY1, PX2, PY2 As Double
        Dim ArrowArc, SubArrowArc As Double
        Dim SubArrowPoint As PointF
        Dim LineObject As cLine
        Dim FlgMemberName As Boolean
        Dim SubLineLength, WorkAngle As Single
        Dim MemberRow As mMeasureObject.EnumMeasureRow
        Dim RowLength As Double
        Dim SubLineAngle, OldSubLineAngle As Single
        Dim TanjentA, TanjentB As PointF
        Dim BaseArrowPoint As PointF

        CntB = 0
        RowLength = MeasureObject.RowLength * cPublicVar.CMillToPixelY
        SubLineLength = MeasureObject.ExtendLength * cPublicVar.CMillToPixelY
        MemberRow = MeasureObject.Row
        WorkAngle = MeasureObject.Angle

        SubLineAngle = MeasureObject.SubLineAngle
        OldSubLineAngle = MeasureObject.OldSubLineAngle

        LineObject = mLineObject.colLine(CntB).Item(CStr(MeasureObject.LineObjNum(0)))
        BaseArrowPoint.X = LineObject.PX2
        BaseArrowPoint.Y = LineObject.PY2
        LineObject = Nothing
        ' Math.Tan is undefined at exactly π/2, so the vertical direction is built from a straight
        ' +100 offset in Y instead of the tangent.
        If WorkAngle <> Math.PI / 2 Then
            TanjentA.X = BaseArrowPoint.X + 100
            'Tanjent は正接
            TanjentA.Y = BaseArrowPoint.Y + (TanjentA.X - BaseArrowPoint.X) * Math.Tan(WorkAngle)
        Else
            TanjentA.X = BaseArrowPoint.X
            TanjentA.Y = BaseArrowPoint.Y + 100
        End If

        For CntA = 0 To MeasureObject.LineNum - 1
            LineObject = mLineObject.colLine(CntB).Item(CStr(MeasureObject.LineObjNum(CntA)))

            ' Same pairing as the vertical case: line CntA uses the start of arrow CntA, and the
            ' last line uses the end of the arrow before it.
            If CntA < MeasureObject.LineNum - 1 Then
                SubArrowObject = mArrowObject.colArrow(CntB).Item(CStr(MeasureObject.ArrowObjNum(CntA)))
                SubArrowPoint.X = SubArrowObject.PX1
                SubArrowPoint.Y = SubArrowObject.PY1
                DX1 = SubArrowObject.PX1 - LineObject.PX2
                DY1 = SubArrowObject.PY1 - LineObject.PY2
                ' Rotating by -WorkAngle makes the measure direction horizontal. DY2 then holds
                ' the perpendicular distance from the line end to the arrow point, and it becomes
                ' SubArrowArc.
                RotateXY(DX1, DY1, -WorkAngle, DX2, DY2)
                GetArcMeasureXY(DX2, DY2, 0, 0, mMeasureObject.EnumMeasureType.MM_Horz)
                ArrowArc = GetSignature(WorkAngle, LineObject.PX2, LineObject.PY2, SubArrowPoint)
                SubArrowArc = DY2
            Else
                SubArrowObject = mArrowObject.colArrow(CntB).Item(CStr(MeasureObject.ArrowObjNum(CntA - 1)))
                SubArrowPoint.X = SubArrowObject.PX2
                SubArrowPoint.Y = SubArrowObject.PY2
                DX1 = SubArrowObject.PX2 - LineObject.PX2
                DY1 = SubArrowObject.PY2 - LineObject.PY2
                RotateXY(DX1, DY1, -WorkAngle, DX2, DY2)
                GetArcMeasureXY(DX2, DY2, 0, 0, mMeasureObject.EnumMeasureType.MM_Horz)
                ArrowArc = GetSignature(WorkAngle, LineObject.PX2, LineObject.PY2, SubArrowPoint)
                SubArrowArc = DY2
            End If

            ' In double-row mode the outermost lines get an extra RowLength, signed by ArrowArc,
            ' beyond the arrow distance, so they reach the outer arrow.
            If CntA = 0 Or CntA = MeasureObject.LineNum - 1 Then
                If MemberRow = mMeasureObject.EnumMeasureRow.MM_Double Then
                    SubArrowArc = SubArrowArc + RowLength * ArrowArc
                ElseIf MemberRow = mMeasureObject.EnumMeasureRow.MM_Single Then
                End If
            End If

            ' Builds a point straight across from the line end, at the adjusted perpendicular
            ' distance in the rotated frame. Rotating it by +WorkAngle and adding the line end
            ' gives the new start point in object coordinates.
            DX1 = 0
            DY1 = SubArrowArc


            GetMeasureXY(DX1, DY1, 0, 0, SubLineAngle, mMeasureObject.EnumMeasureType.MM_Horz)
            RotateXY(DX1, DY1, WorkAngle, DX2, DY2)
            PX1 = LineObject.PX2 + DX2
            PY1 = LineObject.PY2 + DY2
            PX2 = LineObject.PX2
            PY2 = LineObject.PY2
            ' The end point stays at the line's own end. Only the start point is adjusted by the
            ' extension length before both are written back.
            Call GetSubLineEndXY(PX1, PY1, PX2, PY2, SubLineLength)
            CheckMeasuredObjectSize(PX1, PY1, PX2, PY2)

            With LineObject
                .PX1 = PX1
                .PY1 = PY1
                .PX2 = PX2
                .PY2 = PY2
            End With
            LineObject = Nothing
        Next



    End Sub
    ''' <summary>
    ''' Repositions the regular arrows of a diagonal measure. Arrow CntA runs from line CntA to line
    ''' CntA + 1. Each end is re-derived relative to its own line end, using the same rotate, adjust
    ''' and rotate-back sequence as the extension lines.
    ''' </summary>
    Private Sub RenewalSubMeasureDiagonalArrow(ByVal MeasureObject As cMeasure)

        Dim SubArrowFirstX, SubArrowFirstY, SubArrowSecondX, SubArrowSecondY, SubArrowFirstDiagX, SubArrowFirstDiagY, SubArrowSecondDiagX, SubArrowSecondDiagY As Single
        Dim PX1, PY1, PX2, PY2, CompPX1, CompPY1 As Single
        Dim DiagPX1, DiagPY1, DiagPX2, DiagPY2 As Single
        Dim CntA As Integer
        Dim ArrowObject, SubArrowFirstObject, SubArrowSecondObject As cLine
        Dim ArrowNum As Integer
        Dim ArrowArc As Single
        Dim SubArrowPoint As PointF
        Dim LineObject As cLine
        Dim FlgMemberName As Boolean
        Dim RowLength, SubLineLength, SubLineAngle, SubLineAngleEnd, OldSubLineAngle As Single
        Dim MemberRow As mMeasureObject.EnumMeasureRow
        Dim ArrowObjNum As Integer
        Dim ZoomRate As Single
        Dim CntB As Integer
        Dim ScrollVal As Single
        Dim ScrollValB As Single

        CntB = 0

        Dim Angle As Single

        MemberRow = MeasureObject.Row


        OldSubLineAngle = MeasureObject.OldSubLineAngle


        SubLineAngle = MeasureObject.SubLineAngle
        Angle = MeasureObject.Angle
        ScrollVal = HScrollValue
        ScrollValB = VScrollvalue

        ' In double-row mode the last arrow is the outer one, so it is left out here.
        ' RenewalMeasureDiagonalArrow places it afterwards.
        If MemberRow = mMeasureObject.EnumMeasureRow.MM_Double Then
            ArrowNum = MeasureObject.ArrowNum - 1
        Else
            ArrowNum = MeasureObject.ArrowNum
        End If

        For CntA = 0 To ArrowNum - 1
            ArrowObject = mArrowObject.colArrow(CntB).Item(CStr(MeasureObject.ArrowObjNum(CntA)))
            ' Missing arrows or lines are skipped with Continue For rather than aborting. The
            ' remaining arrows are still updated.
            If ArrowObject Is Nothing Then Continue For
            SubArrowFirstX = ArrowObject.PX1
            SubArrowFirstY = ArrowObject.PY1
            SubArrowFirstDiagX = ArrowObject.PX2
            SubArrowFirstDiagY = ArrowObject.PY2

            '20090918
            LineObject = mLineObject.colLine(CntB).Item(CStr(MeasureObject.LineObjNum(CntA)))
            If LineObject Is Nothing Then Continue For
            DiagPX1 = SubArrowFirstX - LineObject.PX2
            DiagPY1 = SubArrowFirstY - LineObject.PY2

            ' The start offset from line CntA's end is rotated into the measure frame, then
            ' adjusted as a horizontal measure with SubLineAngle, rotated back by Angle, and added
            ' to the line end again.
            RotateXY(DiagPX1, DiagPY1, -Angle, DiagPX2, DiagPY2)
            GetArcMeasureXY(DiagPX2, DiagPY2, 0, 0, mMeasureObject.EnumMeasureType.MM_Horz)
            GetMeasureXY(DiagPX2, DiagPY2, 0, 0, SubLineAngle, mMeasureObject.EnumMeasureType.MM_Horz)
            RotateXY(DiagPX2, DiagPY2, Angle, CompPX1, CompPY1)

            SubArrowFirstX = CompPX1 + LineObject.PX2
            SubArrowFirstY = CompPY1 + LineObject.PY2
            LineObject = Nothing

            ' The arrow's end point is handled the same way, but relative to the next line, CntA +
            ' 1. Each arrow therefore stays anchored between the two lines it spans.
            LineObject = mLineObject.colLine(CntB).Item(CStr(MeasureObject.LineObjNum(CntA + 1)))
            If LineObject Is Nothing Then Continue For
            DiagPX1 = SubArrowFirstDiagX - LineObject.PX2
            DiagPY1 = SubArrowFirstDiagY - LineObject.PY2

            RotateXY(DiagPX1, DiagPY1, -Angle, DiagPX2, DiagPY2)
            GetArcMeasureXY(DiagPX2, DiagPY2, 0, 0, mMeasureObject.EnumMeasureType.MM_Horz)
            GetMeasureXY(DiagPX2, DiagPY2, 0, 0, SubLineAngle, mMeasureObject.EnumMeasureType.MM_Horz)
            RotateXY(DiagPX2, DiagPY2, Angle, CompPX1, CompPY1)

            SubArrowFirstDiagX = CompPX1 + LineObject.PX2
            SubArrowFirstDiagY = CompPY1 + LineObject.PY2
            LineObject = Nothing


            CheckMeasuredObjectSize(SubArrowFirstX, SubArrowFirstY, SubArrowFirstDiagX, SubArrowFirstDiagY)

            With ArrowObject '基本の矢印線
                .PX1 = SubArrowFirstX
                .PY1 = SubArrowFirstY
                .PX2 = SubArrowFirstDiagX
                .PY2 = SubArrowFirstDiagY
            End With
            ArrowObject = Nothing

        Next

    End Sub
    ''' <summary>
    ''' Diagonal counterpart of RenewalMeasureVertArrow. It first updates the regular arrows, then,
    ''' in double-row mode, places the outer arrow. That arrow's ends lie across from the first and
    ''' last line ends at the arrow distance plus RowLength, with all distances measured in the
    ''' frame rotated by -Angle.
    ''' </summary>
    Private Sub RenewalMeasureDiagonalArrow(ByVal MeasureObject As cMeasure)

        RenewalSubMeasureDiagonalArrow(MeasureObject)

        Dim ArrowObject, SubArrowObject As cLine
        Dim DX1, DY1, DX2, DY2 As Double
        Dim CntA As Integer
        Dim RetStr As String
        Dim ZoomRate As Single
        Dim CntB As Integer

        Dim PlgX, PlgY, AdjX, AdjY, ArrowArc, SubArrowArc, WorkArrowArc, PX1, PY1, PX2, PY2 As Single
        Dim CurrentArrowObject, CurrentLineObject As cLine
        Dim SubArrowPoint As PointF
        Dim LineObject As cLine
        Dim FlgMemberName As Boolean
        Dim RowLength, OldSubLineAngle As Double
        Dim SubLineAngle As Single
        Dim MemberRow As mMeasureObject.EnumMeasureRow
        Dim ArrowObjNum As Integer
        Dim SubArrowPointA, SubArrowPointB As PointF
        Dim Angle As Single
        Dim TanjentA, TanjentB As PointF
        Dim TmpDX1, TmpDY1, TmpDX2, TmpDY2 As Double

        CntB = 0
        Angle = MeasureObject.Angle
        RowLength = MeasureObject.RowLength * cPublicVar.CMillToPixelY


        MemberRow = MeasureObject.Row
        OldSubLineAngle = MeasureObject.OldSubLineAngle
        SubLineAngle = MeasureObject.SubLineAngle
        LineObject = mLineObject.colLine(CntB).Item(CStr(MeasureObject.LineObjNum(0)))
        SubArrowPointB.X = LineObject.PX2
        SubArrowPointB.Y = LineObject.PY2
        LineObject = Nothing
        ' Same guard as in the extension-line routine: at exactly π/2 the tangent cannot be used,
        ' so a straight vertical offset is taken.
        If Angle <> Math.PI / 2 Then
            TanjentA.X = SubArrowPointB.X + 100
            'Tanjent は正接
            TanjentA.Y = SubArrowPointB.Y + (TanjentA.X - SubArrowPointB.X) * Math.Tan(Angle)
        Else
            TanjentA.X = SubArrowPointB.X
            TanjentA.Y = SubArrowPointB.Y + 100
        End If

        If MemberRow = mMeasureObject.EnumMeasureRow.MM_Double Then

            ArrowObject = mArrowObject.colArrow(CntB).Item(CStr(MeasureObject.ArrowObjNum(MeasureObject.ArrowNum - 1)))
            If ArrowObject Is Nothing Then Exit Sub

            LineObject = mLineObject.colLine(CntB).Item(CStr(MeasureObject.LineObjNum(0)))
            If LineObject Is Nothing Then Exit Sub

            SubArrowObject = mArrowObject.colArrow(CntB).Item(CStr(MeasureObject.ArrowObjNum(0)))
            If SubArrowObject Is Nothing Then Exit Sub

            SubArrowPointA.X = SubArrowObject.PX1
            SubArrowPointA.Y = SubArrowObject.PY1

            RotateXY(SubArrowObject.PX1 - LineObject.PX2, SubArrowObject.PY1 - LineObject.PY2, -Angle, DX2, DY2)
            GetArcMeasureXY(DX2, DY2, 0, 0, mMeasureObject.EnumMeasureType.MM_Horz)

            ' The sign is computed once, from arrow 0 against the first line, and reused for the
            ' far end too, so both ends of the outer arrow move to the same side.
            ArrowArc = GetSignature(Angle, LineObject.PX2, LineObject.PY2, SubArrowPointA)
            ' OldSubLineAngle is used here only as a temporary holding the perpendicular distance
            ' DY2 plus the signed row length. It does not read back the measure's stored angle.
            OldSubLineAngle = DY2
            OldSubLineAngle = OldSubLineAngle + RowLength * ArrowArc

            DX1 = 0
            DY1 = OldSubLineAngle

            GetMeasureXY(DX1, DY1, 0, 0, SubLineAngle, mMeasureObject.EnumMeasureType.MM_Horz)
            RotateXY(DX1, DY1, Angle, DX2, DY2)
            PX1 = LineObject.PX2 + DX2
            PY1 = LineObject.PY2 + DY2

            LineObject = Nothing

            LineObject = mLineObject.colLine(CntB).Item(CStr(MeasureObject.LineObjNum(MeasureObject.LineNum - 1)))
            If LineObject Is Nothing Then Exit Sub
            ' ArrowNum - 2 is the last regular arrow. Its end point, measured from the last line's
            ' end, gives the far end of the outer arrow.
            SubArrowObject = mArrowObject.colArrow(CntB).Item(CStr(MeasureObject.ArrowObjNum(MeasureObject.ArrowNum - 2)))
            If SubArrowObject Is Nothing Then Exit Sub

            RotateXY(SubArrowObject.PX2 - LineObject.PX2, SubArrowObject.PY2 - LineObject.PY2, -Angle, DX2, DY2)
            GetArcMeasureXY(DX2, DY2, 0, 0, mMeasureObject.EnumMeasureType.MM_Horz)

            OldSubLineAngle = DY2
            OldSubLineAngle = OldSubLineAngle + RowLength * ArrowArc

            DX1 = 0
            DY1 = OldSubLineAngle

            GetMeasureXY(DX1, DY1, 0, 0, SubLineAngle, mMeasureObject.EnumMeasureType.MM_Horz)
            RotateXY(DX1, DY1, Angle, DX2, DY2)
            PX2 = LineObject.PX2 + DX2
            PY2 = LineObject.PY2 + DY2

            LineObject = Nothing

            CheckMeasuredObjectSize(PX1, PY1, PX2, PY2)

            With ArrowObject
                .PX1 = PX1
                .PY1 = PY1
                .PX2 = PX2
                .PY2 = PY2
            End With
            ArrowObject = Nothing
        End If
        SubArrowObject = Nothing


    End Sub
    '//////////////////////////////////////////////////////////////////////////////////////////////////////////
    Private Sub RenewalGroupClass(ByVal ObjNum As Integer)
        Dim MemberObjectNum(,) As Integer
        Dim CntA As Integer
        Dim CntB As Integer
        Dim FocusIndex As Integer
        Dim FocusLineObjNum As Integer
        Dim LineObject As cLine
        Dim MeasureObject As cMeasure
        Dim RetStr As String
        Dim GroupObject As cGroup
        Dim TmpRectF As RectangleF

        CntB = 0

        MeasureObject = mMeasureObject.colMeasure(CntB).Item(CStr(ObjNum))

        If MeasureObject Is Nothing Then Exit Sub

        LineObject = mLineObject.colLine(CntB).Item(CStr(MeasureObject.LineObjNum(0)))

        If LineObject Is Nothing Then Exit Sub

        GroupObject = mGroupObject.colGroup(CntB).Item(CStr(LineObject.GroupObjNum))

        If GroupObject Is Nothing Then Exit Sub

        ' Returns early on an empty group, because ReDim with an upper bound of MemberNum - 1
        ' would otherwise be negative.
        If GroupObject.MemberNum <= 0 Then Exit Sub
        ReDim MemberObjectNum(1, CInt(GroupObject.MemberNum - 1))

        For CntA = 0 To CInt(GroupObject.MemberNum - 1)
            MemberObjectNum(0, CntA) = GroupObject(CntA)
            MemberObjectNum(1, CntA) = GroupObject.MemberObjNum(CntA)
        Next CntA


        ' The rectangle's Left/Top and Right/Bottom become the group's two corner points.
        TmpRectF = mObjectCommon.GetGroupRectF(CntB, MemberObjectNum)
        With GroupObject
            .PX1 = TmpRectF.Left
            .PY1 = TmpRectF.Top
            .PX2 = TmpRectF.Right
            .PY2 = TmpRectF.Bottom
        End With

        LineObject = Nothing
        GroupObject = Nothing
    End Sub
    ''' <summary>
    ''' Keeps the stored objects in step with a change of row mode, compared with
    ''' cPublicVar.m_OldMeasureRow. Single to double adds one outer arrow. Double to single removes
    ''' the last arrow and renumbers the arrows after it. Any other combination changes nothing.
    ''' </summary>
    Private Sub RenewalMeasureMemberClass(ByVal MeasureObjNum As Integer)
        Dim MeasureObject As cMeasure
        Dim CntB, CntC As Integer
        Dim CntA As Integer
        Dim LineObject As cLine
        Dim SubArrowObject As cLine
        Dim GroupObject As cGroup
        Dim FocusIndex As Integer
        Dim FocusLineObjNum As Integer
        Dim GroupObjNum As Integer
        Dim ZOrderNum As Integer
        Dim SelectObjNum As Integer
        Dim ArrowObjNum As Integer
        Dim Index As Integer
        Dim CntObj As Integer


        CntB = 0
        MeasureObject = mMeasureObject.colMeasure(CntB).Item(CStr(MeasureObjNum))

        ' Single to double: the new arrow copies its group from the measure's current last arrow
        ' and is stacked just above it in z-order.
        If cPublicVar.m_OldMeasureRow = mMeasureObject.EnumMeasureRow.MM_Single And MeasureObject.Row = mMeasureObject.EnumMeasureRow.MM_Double Then
            SelectObjNum = MeasureObject.ArrowObjNum(MeasureObject.ArrowNum - 1)
            SubArrowObject = mArrowObject.colArrow(CntB).Item(CStr(SelectObjNum))
            GroupObjNum = SubArrowObject.GroupObjNum
            GroupObject = mGroupObject.colGroup(CntB).Item(CStr(GroupObjNum))
            ZOrderNum = SubArrowObject.Zorder
            SubArrowObject = Nothing

            ' IncrementZorder is called before the new arrow is created, so the new arrow can take
            ' ZOrderNum + 1.
            Call IncrementZorder(CntB, ZOrderNum)

            '作図済みLineオブジェクトの生成
            SubArrowObject = New cLine
            ' The arrow count is raised first, and its new value becomes both the collection key
            ' and the object number, so keys continue the existing numbering.
            mArrowObject.ArrowNum(CntB) = mArrowObject.ArrowNum(CntB) + 1
            With SubArrowObject
                .Zorder = ZOrderNum + 1
                .FlagGrouped = True
                .GroupObjNum = GroupObjNum
                .FlagMeasured = True
                .MeasureObjNum = MeasureObjNum
            End With
            mArrowObject.colArrow(CntB).Add(mArrowObject.ArrowNum(CntB).ToString, SubArrowObject)
            MeasureObject.ArrowObjNum(MeasureObject.ArrowNum) = mArrowObject.ArrowNum(CntB)


            ' The new arrow is recorded in the group at index MemberNum, with its type through the
            ' group's default indexer and its number in MemberObjNum.
            With GroupObject
                Index = .MemberNum
                GroupObject(Index) = mObjectCommon.EnumObjectSelect.mm_Arrow
                .MemberObjNum(Index) = mArrowObject.ArrowNum(CntB)
            End With
            ' Adds the new arrow to the selection list. ReDim Preserve can only grow the last
            ' dimension of a 2-D array, which is why the list is laid out as (type/number, entry).
            Index = cDrawPicture.GetUbound(mObjectCommon.SelectedObjectClass, 1)
            Index = Index + 1
            ReDim Preserve mObjectCommon.SelectedObjectClass(1, Index)
            mObjectCommon.SelectedObjectClass(0, Index) = mObjectCommon.EnumObjectSelect.mm_Arrow
            mObjectCommon.SelectedObjectClass(1, Index) = mArrowObject.ArrowNum(CntB)
            SubArrowObject = Nothing
        ElseIf cPublicVar.m_OldMeasureRow = mMeasureObject.EnumMeasureRow.MM_Double And MeasureObject.Row = mMeasureObject.EnumMeasureRow.MM_Single Then
            SelectObjNum = MeasureObject.ArrowObjNum(MeasureObject.ArrowNum - 1)
            SubArrowObject = mArrowObject.colArrow(CntB).Item(CStr(SelectObjNum))
            GroupObject = mGroupObject.colGroup(CntB).Item(CStr(SubArrowObject.GroupObjNum))
            ZOrderNum = SubArrowObject.Zorder
            SubArrowObject = Nothing

            mArrowObject.colArrow(CntB).Remove(CStr(SelectObjNum))

            MeasureObject.RemoveArrowMember(SelectObjNum)
            GroupObject.RemoveMember(mObjectCommon.EnumObjectSelect.mm_Arrow, SelectObjNum)

            ' Closes the gap so keys stay contiguous. Example: removing arrow 5 when ArrowNum is 7
            ' re-keys 6 as 5 and 7 as 6, and the count becomes 6. DecrementObjectNum is given the
            ' old number of each moved object.
            For CntObj = SelectObjNum + 1 To mArrowObject.ArrowNum(CntB)
                SubArrowObject = mArrowObject.colArrow(CntB).Item(CStr(CntObj))
                If Not SubArrowObject Is Nothing Then
                    mArrowObject.colArrow(CntB).Remove(CStr(CntObj))
                    mArrowObject.colArrow(CntB).Add(CStr(CntObj - 1), SubArrowObject)
                    Call DecrementObjectNum(CntB, SubArrowObject, CntObj, mObjectCommon.EnumObjectSelect.mm_Arrow)
                    SubArrowObject = Nothing
                End If
            Next CntObj

            mArrowObject.ArrowNum(CntB) = mArrowObject.ArrowNum(CntB) - 1

            Call DecrementZorder(CntB, ZOrderNum)
            ' Finally removes the deleted arrow's entry from the selection list, if it was there.
            Call DeleteArrowObject(SelectObjNum)
        End If
    End Sub
    ''' <summary>
    ''' Removes the first selection entry that is an arrow with the given number. Later entries
    ''' shift down one slot, and the array shrinks by one. Example: entries A, B, C with B removed
    ''' leave A, C with an upper bound of 1. If no entry matches, nothing changes.
    ''' </summary>
    Private Sub DeleteArrowObject(ByVal ObjArrowNum As Integer)
        Dim CntA, SelectIndex As Integer

        SelectIndex = -1
        For CntA = 0 To cDrawPicture.GetUbound(mObjectCommon.SelectedObjectClass, 1)
            If mObjectCommon.SelectedObjectClass(0, CntA) = mObjectCommon.EnumObjectSelect.mm_Arrow And mObjectCommon.SelectedObjectClass(1, CntA) = ObjArrowNum Then
                SelectIndex = CntA
                Exit For
            End If
        Next CntA

        If SelectIndex >= 0 Then
            '選択オブジェクトから削除したインデックスを埋める
            For CntA = SelectIndex To cDrawPicture.GetUbound(mObjectCommon.SelectedObjectClass, 1) - 1
                mObjectCommon.SelectedObjectClass(0, CntA) = mObjectCommon.SelectedObjectClass(0, CntA + 1)
                mObjectCommon.SelectedObjectClass(1, CntA) = mObjectCommon.SelectedObjectClass(1, CntA + 1)
            Next CntA
            ' Shrinking the last dimension drops the final entry, which after the shift is a
            ' duplicate of the one before it.
            ReDim Preserve mObjectCommon.SelectedObjectClass(1, cDrawPicture.GetUbound(mObjectCommon.SelectedObjectClass, 1) - 1)
        End If
    End Sub
    '枠設定によるメモリ上の描画スタイルへのコピー
    Private Sub SetDrawStyleModuleVar()

        BracketDrawStyle = cPublicVar.m_ThumbNailBracketDrawStyle
        RectDrawStyle = cPublicVar.m_ThumbNailRectDrawStyle
        LineDrawStyle = cPublicVar.m_ThumbNailLineDrawStyle
        PolygonDrawStyle = cPublicVar.m_ThumbNailPolygonDrawStyle
        TextBoxDrawStyle = cPublicVar.m_ThumbNailTextBoxDrawStyle

    End Sub
    '描画スタイルのパブリック変数へのコピー
    Private Sub SetDrawStylePublicVar()

        cPublicVar.m_ThumbNailBracketDrawStyle = BracketDrawStyle
        cPublicVar.m_ThumbNailRectDrawStyle = RectDrawStyle
        cPublicVar.m_ThumbNailLineDrawStyle = LineDrawStyle
        cPublicVar.m_ThumbNailPolygonDrawStyle = PolygonDrawStyle
        cPublicVar.m_ThumbNailTextBoxDrawStyle = TextBoxDrawStyle

    End Sub
    ''' <summary>
    ''' Sets one property of a draw style, chosen by tmpDrawStyleType. The integer Value is cast to
    ''' the matching enum where the field is an enum. The style is passed ByRef, so the caller's
    ''' variable receives the change. A type not listed in the Select Case leaves the style
    ''' unchanged.
    ''' </summary>
    Private Sub SetDrawStyleValue( _
        ByRef tmpDrawStyle As mObjectCommon.DrawStyle, _
        ByVal Value As Integer, _
        ByVal tmpDrawStyleType As cPublicVar.EnumDrawStyle)

        Select Case tmpDrawStyleType
            Case cPublicVar.EnumDrawStyle.MM_BrushColor
                tmpDrawStyle.PanelBrushColorIndex = Value
            Case cPublicVar.EnumDrawStyle.MM_LineColor
                tmpDrawStyle.PicLineColorIndex = Value
            Case cPublicVar.EnumDrawStyle.MM_LineStyle
                tmpDrawStyle.PicLineStyle = CType(Value, mObjectCommon.cPenStyle)
            Case cPublicVar.EnumDrawStyle.MM_LineWeight
                tmpDrawStyle.PicLineWeightIndex = Value
            Case cPublicVar.EnumDrawStyle.MM_FontColor
                tmpDrawStyle.PicFontColorIndex = Value
            Case cPublicVar.EnumDrawStyle.MM_BeginArrowHeadStyle
                ' The arrow-head settings sit in a nested ArrowHeadStyle member, with separate
                ' begin and end style and size values.
                tmpDrawStyle.ArrowHeadStyle.tmBeginArrowHeadStyle = CType(Value, mArrowObject.EnumArrowHeadStyle)
            Case cPublicVar.EnumDrawStyle.MM_BeginArrowHeadSize
                tmpDrawStyle.ArrowHeadStyle.tmBeginArrowHeadSize = CType(Value, mArrowObject.EnumArrowHeadSize)
            Case cPublicVar.EnumDrawStyle.MM_EndArrowHeadStyle
                tmpDrawStyle.ArrowHeadStyle.tmEndArrowHeadStyle = CType(Value, mArrowObject.EnumArrowHeadStyle)
            Case cPublicVar.EnumDrawStyle.MM_EndArrowHeadSize
                tmpDrawStyle.ArrowHeadStyle.tmEndArrowHeadSize = CType(Value, mArrowObject.EnumArrowHeadSize)
            Case cPublicVar.EnumDrawStyle.MM_FontName
                tmpDrawStyle.FontNameIndex = Value
            Case cPublicVar.EnumDrawStyle.MM_FontSize
                tmpDrawStyle.FontSize = Value
            Case cPublicVar.EnumDrawStyle.MM_AlignH
                tmpDrawStyle.AlignH = CType(Value, mObjectCommon.nAlignH)
            Case cPublicVar.EnumDrawStyle.MM_AlignV
                tmpDrawStyle.AlignV = CType(Value, mObjectCommon.nAlignV)
            Case cPublicVar.EnumDrawStyle.MM_FontBold
                tmpDrawStyle.FontBold = Value
            Case cPublicVar.EnumDrawStyle.MM_ULine
                tmpDrawStyle.ULIne = Value
        End Select

    End Sub
    '////////////////////////
End Class
End Namespace

' Builds and refreshes the parts of a dimension annotation: extension lines and dimension arrows,
' stored as cLine objects in per-selection collections (colLine, colArrow) keyed by the running
' counters LineNum and ArrowNum. The Make routines walk MeasurePointF and measure each point
' against MeasureHeightF with GetVerticalLineFootH. They rotate the resulting offset by Theta,
' give each object the next MaxZorder, and append its kind and number to SelectedObjectClass at
' the caller's index k. The Renewal routines take an existing cMeasure, read its members back
' through ArrowObjNum and LineObjNum, recompute their ends with SubLineAngle, and write the
' coordinates back. RenewalMeasureGroup runs the arrow step before the extension-line step, so the
' line step reads arrow ends that have just been recomputed. GetSelectedIndex chooses which set of
' collections every routine works on; the remaining routines set up the toolbar colour swatches
' and the font combo.
Option Strict Off
Option Explicit On

Imports System.Math
Imports FreePhotomasterPro.NET.mUtility
Imports FreePhotomasterPro.NET.WinApi
Imports System.Windows.Forms.VisualStyles.VisualStyleElement

Namespace FreePhotomasterPro.NET
Partial Friend Class frmBKBoardAutoShapeDraw
    Inherits System.Windows.Forms.Form

    '２分割された測定線、寸法値の補助線を作成し、登録する
    Private Sub MakeMeasureDiagonalSubLine(ByRef k As Integer, ByVal Theta As Double, ByVal MeasureRow As mMeasureObject.EnumMeasureRow, ByVal SubLineTheta As Single)
        ' Creates one extension line per entry of MeasurePointF, so n points give n lines. k is
        ' the next free column of SelectedObjectClass, and it is advanced once per object so the
        ' caller can keep appending after this call.
        Dim i As Integer, ExtendLength As Double
        Dim CurSelObjIndex As Integer
        Dim CurObj As cLine
        Dim Signature As Double
        Dim RowLength As Double
        Dim ArrowX1 As Double, ArrowY1 As Double
        Dim SubLine_X1 As Single, SubLine_Y1 As Single
        Dim DeltaX As Double, DeltaY As Double

        Dim LineX1 As Double, LineY1 As Double


        CurSelObjIndex = GetSelectedIndex()

        ' Both lengths are converted with CMillToPixelY and multiplied by PageScale, putting them
        ' on the same footing as the GetScaleX/GetScaleY coordinates used below; everything is
        ' divided by PageScale again when stored.
        RowLength = NewMeasureClass.RowLength * cPublicVar.CMillToPixelY * PageScale
        ExtendLength = NewMeasureClass.ExtendLength * cPublicVar.CMillToPixelY * PageScale

        ' The loop includes the upper bound, because every point, the last one included, needs its
        ' own line.
        For i = 0 To cDrawPicture.GetUbound(MeasurePointF)

            ' Each new object takes the next Z order, so objects created later in the loop stack
            ' above earlier ones.
            MaxZorder(CurSelObjIndex) = MaxZorder(CurSelObjIndex) + 1

            CurObj = New cLine
            ' Signature is multiplied into RowLength below, so its sign decides which way the two
            ' end lines are lengthened.
            Signature = GetSignature(Theta, MeasurePointF(i).X, MeasurePointF(i).Y, MeasureHeightF)

            ' The value from GetVerticalLineFootH becomes the Y of an unrotated offset (0,
            ' LineY1), which is turned into DeltaX/DeltaY further down.
            LineY1 = GetVerticalLineFootH(MeasurePointF(i).X, MeasurePointF(i).Y, MeasureHeightF.X, MeasureHeightF.Y, Theta, True)

            ' Only the first and last lines are lengthened, and only in double-row mode, so that
            ' they reach the overall row. With 4 points, i = 0 and i = 3 get RowLength * Signature
            ' added, while i = 1 and i = 2 stop at the first row. Single-row mode changes nothing.
            If i = 0 Or i = cDrawPicture.GetUbound(MeasurePointF) Then
                If MeasureRow = mMeasureObject.EnumMeasureRow.MM_Double Then
                    LineY1 += RowLength * Signature
                ElseIf MeasureRow = mMeasureObject.EnumMeasureRow.MM_Single Then
                End If
            End If

            ' The offset is first adjusted by GetMeasureXY for SubLineTheta in the horizontal
            ' frame and then rotated by Theta, which gives the screen delta for the point.
            SubLine_X1 = 0.0F
            SubLine_Y1 = CSng(LineY1)
            Call GetMeasureXY(SubLine_X1, SubLine_Y1, 0.0F, 0.0F, SubLineTheta, mMeasureObject.EnumMeasureType.MM_Horz)

            RotateXY(SubLine_X1, SubLine_Y1, Theta, DeltaX, DeltaY)

            ' The arrow-side end is the scaled point plus the rotated delta. The other end is the
            ' scaled point itself, so the line runs from the dimension row back to the measured
            ' point.
            ArrowX1 = GetScaleX(MeasurePointF(i).X) + DeltaX
            ArrowY1 = GetScaleY(MeasurePointF(i).Y) + DeltaY
            LineX1 = GetScaleX(MeasurePointF(i).X)
            LineY1 = GetScaleY(MeasurePointF(i).Y)

            ' Both ends go through GetSubLineEndXY with ExtendLength before they are size-checked
            ' and stored.
            GetSubLineEndXY(ArrowX1, ArrowY1, LineX1, LineY1, ExtendLength)

            CheckMeasuredObjectSize(CSng(ArrowX1), CSng(ArrowY1), LineX1, LineY1)
            With CurObj
                ' Coordinates are stored divided by PageScale, the factor multiplied into
                ' RowLength and ExtendLength above.
                .PX1 = (0 + ArrowX1) / PageScale
                .PY1 = (0 + ArrowY1) / PageScale
                .PX2 = (0 + LineX1) / PageScale
                .PY2 = (0 + LineY1) / PageScale
                .FlagBKBoard = True
                ' Colour index 39 is also the default line colour that SetPicButtons assigns on
                ' first load.
                .LineColorIndex = 39

                ' Both heads are None because this object is a plain extension line, not an arrow.
                .BeginArrowHeadStyle = mArrowObject.EnumArrowHeadStyle.mm_None
                .EndArrowHeadStyle = mArrowObject.EnumArrowHeadStyle.mm_None

                .Zorder = MaxZorder(CurSelObjIndex)
            End With
            Call SetAttri(CurObj, mObjectCommon.EnumObjectSelect.mm_Line)

            ' The counter is incremented before use, so the collection key and the number recorded
            ' in SelectedObjectClass are the same new value. Row 0 holds the object kind and row 1
            ' holds that number.
            LineNum(CurSelObjIndex) = LineNum(CurSelObjIndex) + 1
            colLine(CurSelObjIndex).Add(LineNum(CurSelObjIndex).ToString, CurObj)
            ' ReDim Preserve may only grow the last dimension, which is why objects are indexed by
            ' k in the second dimension.
            ReDim Preserve SelectedObjectClass(1, k)
            SelectedObjectClass(0, k) = mObjectCommon.EnumObjectSelect.mm_Line
            SelectedObjectClass(1, k) = LineNum(CurSelObjIndex)
            k = k + 1

            CurObj = Nothing

        Next


    End Sub

    '２分割された測定線、寸法値の補助線を作成し、登録する
    Private Sub MakeMeasureDiagonalArrow(ByRef k As Integer, ByVal Theta As Double, ByVal MeasureRow As mMeasureObject.EnumMeasureRow, ByVal SubLineTheta As Single)
        ' Creates one dimension arrow for each adjacent pair of points, so n points give n - 1
        ' arrows. In double-row mode it adds one more arrow spanning the first to the last point.
        ' Example: 3 points in double-row mode give 2 segment arrows plus 1 overall arrow. k
        ' advances once per arrow, exactly as in the extension-line routine.
        Dim i As Integer
        Dim CurSelObjIndex As Integer
        Dim CurObj As cLine
        Dim Signature As Double
        Dim RowLength As Double
        Dim ArrowX1 As Double, ArrowY1 As Double
        Dim LineX1 As Double, LineY1 As Double
        Dim SubLine_X1 As Single, SubLine_Y1 As Single
        Dim DeltaX As Double, DeltaY As Double

        CurSelObjIndex = GetSelectedIndex()

        ' The loop stops one short of the upper bound because each pass reads both point i and
        ' point i + 1.
        For i = 0 To cDrawPicture.GetUbound(MeasurePointF) - 1

            MaxZorder(CurSelObjIndex) = MaxZorder(CurSelObjIndex) + 1

            CurObj = New cLine
            ' The start is computed from point i with the same offset-and-rotate steps used for
            ' the extension lines, so it lands on the arrow-side end of extension line i before
            ' GetSubLineEndXY.
            LineY1 = GetVerticalLineFootH(MeasurePointF(i).X, MeasurePointF(i).Y, MeasureHeightF.X, MeasureHeightF.Y, Theta, True)

            SubLine_X1 = 0.0F
            SubLine_Y1 = CSng(LineY1)
            Call GetMeasureXY(SubLine_X1, SubLine_Y1, 0.0F, 0.0F, SubLineTheta, mMeasureObject.EnumMeasureType.MM_Horz)

            RotateXY(SubLine_X1, SubLine_Y1, Theta, DeltaX, DeltaY)

            ArrowX1 = GetScaleX(MeasurePointF(i).X) + DeltaX
            ArrowY1 = GetScaleY(MeasurePointF(i).Y) + DeltaY

            ' The end repeats those steps for point i + 1, with its own GetVerticalLineFootH
            ' value.
            LineY1 = GetVerticalLineFootH(MeasurePointF(i + 1).X, MeasurePointF(i + 1).Y, MeasureHeightF.X, MeasureHeightF.Y, Theta, True)
            SubLine_X1 = 0.0F
            SubLine_Y1 = CSng(LineY1)
            Call GetMeasureXY(SubLine_X1, SubLine_Y1, 0.0F, 0.0F, SubLineTheta, mMeasureObject.EnumMeasureType.MM_Horz)

            RotateXY(SubLine_X1, SubLine_Y1, Theta, DeltaX, DeltaY)

            LineX1 = GetScaleX(MeasurePointF(i + 1).X) + DeltaX
            LineY1 = GetScaleY(MeasurePointF(i + 1).Y) + DeltaY

            CheckMeasuredObjectSize(CSng(ArrowX1), CSng(ArrowY1), LineX1, LineY1)

            With CurObj
                .PX1 = (0 + ArrowX1) / PageScale
                .PY1 = (0 + ArrowY1) / PageScale
                .PX2 = (0 + LineX1) / PageScale
                .PY2 = (0 + LineY1) / PageScale
                .FlagBKBoard = True
                .LineColorIndex = 39
                .Zorder = MaxZorder(CurSelObjIndex)
            End With
            ' Arrows are filed in colArrow under ArrowNum, separately from the extension lines,
            ' and are recorded in SelectedObjectClass as mm_Arrow.
            Call SetAttri(CurObj, mObjectCommon.EnumObjectSelect.mm_Arrow)

            ArrowNum(CurSelObjIndex) = ArrowNum(CurSelObjIndex) + 1
            colArrow(CurSelObjIndex).Add(ArrowNum(CurSelObjIndex).ToString, CurObj)

            ReDim Preserve SelectedObjectClass(1, k)
            SelectedObjectClass(0, k) = mObjectCommon.EnumObjectSelect.mm_Arrow
            SelectedObjectClass(1, k) = ArrowNum(CurSelObjIndex)
            k = k + 1

            CurObj = Nothing

        Next

        ' The overall arrow uses the first-row offsets shifted by RowLength * Signature. That is
        ' the same extra length given to the first and last extension lines, so its ends meet
        ' them.
        If MeasureRow = mMeasureObject.EnumMeasureRow.MM_Double Then
            RowLength = NewMeasureClass.RowLength * cPublicVar.CMillToPixelY * PageScale
            ' Signature is taken from point 0 only and applied to both ends, so both ends shift in
            ' the same direction.
            Signature = GetSignature(Theta, MeasurePointF(0).X, MeasurePointF(0).Y, MeasureHeightF)

            MaxZorder(CurSelObjIndex) = MaxZorder(CurSelObjIndex) + 1

            CurObj = New cLine
            LineY1 = GetVerticalLineFootH(MeasurePointF(0).X, MeasurePointF(0).Y, MeasureHeightF.X, MeasureHeightF.Y, Theta, True)
            LineY1 = LineY1 + RowLength * Signature

            SubLine_X1 = 0.0F
            SubLine_Y1 = CSng(LineY1)
            Call GetMeasureXY(SubLine_X1, SubLine_Y1, 0.0F, 0.0F, SubLineTheta, mMeasureObject.EnumMeasureType.MM_Horz)

            RotateXY(SubLine_X1, SubLine_Y1, Theta, DeltaX, DeltaY)

            ArrowX1 = GetScaleX(MeasurePointF(0).X) + DeltaX
            ArrowY1 = GetScaleY(MeasurePointF(0).Y) + DeltaY

            LineY1 = GetVerticalLineFootH(MeasurePointF(cDrawPicture.GetUbound(MeasurePointF)).X, MeasurePointF(cDrawPicture.GetUbound(MeasurePointF)).Y, MeasureHeightF.X, MeasureHeightF.Y, Theta, True)
            LineY1 = LineY1 + RowLength * Signature

            SubLine_X1 = 0.0F
            SubLine_Y1 = CSng(LineY1)
            Call GetMeasureXY(SubLine_X1, SubLine_Y1, 0.0F, 0.0F, SubLineTheta, mMeasureObject.EnumMeasureType.MM_Horz)

            RotateXY(SubLine_X1, SubLine_Y1, Theta, DeltaX, DeltaY)

            LineX1 = GetScaleX(MeasurePointF(cDrawPicture.GetUbound(MeasurePointF)).X) + DeltaX
            LineY1 = GetScaleY(MeasurePointF(cDrawPicture.GetUbound(MeasurePointF)).Y) + DeltaY

            CheckMeasuredObjectSize(CSng(ArrowX1), CSng(ArrowY1), LineX1, LineY1)

            With CurObj
                .PX1 = (0 + ArrowX1) / PageScale
                .PY1 = (0 + ArrowY1) / PageScale
                .PX2 = (0 + LineX1) / PageScale
                .PY2 = (0 + LineY1) / PageScale
                .FlagBKBoard = True
                .LineColorIndex = 39
                .Zorder = MaxZorder(CurSelObjIndex)
            End With
            Call SetAttri(CurObj, mObjectCommon.EnumObjectSelect.mm_Arrow)
            ArrowNum(CurSelObjIndex) = ArrowNum(CurSelObjIndex) + 1
            colArrow(CurSelObjIndex).Add(ArrowNum(CurSelObjIndex).ToString, CurObj)

            ReDim Preserve SelectedObjectClass(1, k)
            SelectedObjectClass(0, k) = mObjectCommon.EnumObjectSelect.mm_Arrow
            SelectedObjectClass(1, k) = ArrowNum(CurSelObjIndex)
            k = k + 1

            CurObj = Nothing


        End If
    End Sub
    '測定補助線、寸法値の補助線がグループに含まれているかを見る。
    Private Function OnUnGroupedMeasureObject(ByVal tmpSelectedObjectClass As mObjectCommon.EnumObjectSelect, ByVal ObjNum As Integer) As Boolean
        ' Returns True only for an arrow or line that belongs to a measurement (FlagMeasured)
        ' whose members are not all grouped. Any other object kind, a missing object, a missing
        ' cMeasure, or a fully grouped measurement gives False.
        Dim CurObj As cLine
        Dim CurMeasure As cMeasure

        If tmpSelectedObjectClass = mObjectCommon.EnumObjectSelect.mm_Arrow Or
            tmpSelectedObjectClass = mObjectCommon.EnumObjectSelect.mm_Line Then

            If tmpSelectedObjectClass = mObjectCommon.EnumObjectSelect.mm_Arrow Then
                CurObj = colArrow(GetSelectedIndex)(ObjNum.ToString)
            Else
                CurObj = colLine(GetSelectedIndex)(ObjNum.ToString)
            End If
            If CurObj Is Nothing Then Return False
            If CurObj.FlagMeasured Then
                ' MeasureObjNum is the key that links a member line back to its cMeasure in
                ' colMeasure.
                CurMeasure = colMeasure(GetSelectedIndex)(CurObj.MeasureObjNum.ToString)
                If CurMeasure Is Nothing Then Return False
                If IsAllMeasureMemberGrouped(GetSelectedIndex, CurMeasure) Then

                    Return False

                Else
                    Return True
                End If
            Else
                Return False
            End If
        Else
            Return False
        End If

    End Function

    '////////////////////////////////////////////////////////////////////////////////////////
    '線の色等をバッファから取得
    Private Sub SetPicButtons()
        ' The defaults are applied only on the first call in the session. Later calls keep
        ' whatever colour, weight and style indexes are currently set: brush -1, line and font
        ' colour 39, weight 3.
        If frmBKBoardAutoShapeOnceLoad = False Then
            frmBKBoardAutoShapeOnceLoad = True
            PanelBrushColorIndex = -1
            PicLineColorIndex = 39
            PicLineWeightIndex = 3
            PicLineStyle = mObjectCommon.InitPenStyle
            PicFontColorIndex = 39
        End If

        ' Each swatch is parented to the form and placed 3 pixels inside its split button's left
        ' edge. Its top is chosen so the swatch's bottom sits at the button's height below the
        ' toolstrip top. Example: toolstrip top 25, button height 24, swatch height 4 gives Top =
        ' 45.
        With PicBrushButton2
            .Parent = Me
            .Left = Me.ToolStrip2.Left + 塗りつぶしの色ToolStripSplitButton2.Bounds.Left + 3
            .Top = Me.ToolStrip2.Top + 塗りつぶしの色ToolStripSplitButton2.Bounds.Height - .Height

            ' The stored colour index is turned into a colour with retColor and then converted
            ' with cAlbum2.ToColor.
            .BackColor = cAlbum2.ToColor(mObjectDraw.retColor(PanelBrushColorIndex))
            .Refresh()
            .Refresh()
        End With

        With PicLineButton2
            .Parent = Me
            .Left = Me.ToolStrip2.Left + 線の色ToolStripSplitButton2.Bounds.Left + 3
            .Top = Me.ToolStrip2.Top + 線の色ToolStripSplitButton2.Bounds.Height - .Height

            .BackColor = cAlbum2.ToColor(mObjectDraw.retColor(PicLineColorIndex))
            .Refresh()
            .Refresh()
        End With

        With PicFontButton2
            .Parent = Me
            .Left = Me.ToolStrip2.Left + フォントの色ToolStripSplitButton2.Bounds.Left + 3
            .Top = Me.ToolStrip2.Top + フォントの色ToolStripSplitButton2.Bounds.Height - .Height

            .BackColor = cAlbum2.ToColor(mObjectDraw.retColor(PicFontColorIndex))
            .Refresh()
            .Refresh()
        End With

    End Sub
    Private Sub SetCombo()
        ' FlagCombo is True only while InitialSetComboFontName fills the combo, and it is reset
        ' right after.
        FlagCombo = True
        InitialSetComboFontName(ComboFontName2)
        FlagCombo = False
    End Sub

    '測定値グループを変更する。（数値変更、向き変更
    Private Sub RenewalMeasureGroup(ByVal ObjNum As Integer)
        ' Looks up the cMeasure by number and does nothing if it is absent. It then refreshes
        ' arrows before extension lines, because the line step reads arrow ends. A Type outside
        ' the three handled cases only gets the font attribute copy.
        Dim CurSelObjIndex As Integer
        Dim CurMeasureObject As cMeasure
        Dim CurMeasureType As mMeasureObject.EnumMeasureType, CurMeasureRow As mMeasureObject.EnumMeasureRow
        CurSelObjIndex = GetSelectedIndex()

        CurMeasureObject = colMeasure(CurSelObjIndex)(ObjNum.ToString)

        If CurMeasureObject Is Nothing Then Exit Sub

        CurMeasureType = CurMeasureObject.Type
        CurMeasureRow = CurMeasureObject.Row

        Select Case CurMeasureType
            Case mMeasureObject.EnumMeasureType.MM_Horz
                Call RenewalMeasureHorzArrow(CurMeasureObject)
                Call RenewalMeasureHorzSubLine(CurMeasureObject)
            Case mMeasureObject.EnumMeasureType.MM_Vert
                Call RenewalMeasureVertArrow(CurMeasureObject)
                Call RenewalMeasureVertSubLine(CurMeasureObject)
            Case mMeasureObject.EnumMeasureType.MM_Diagonal
                Call RenewalMeasureDiagonalArrow(CurMeasureObject)
                Call RenewalMeasureDiagonalSubLine(CurMeasureObject)
        End Select
        Call CopyArrowFontAttriFromMeasureObject(CurMeasureObject)
    End Sub

    '指定された測定位置の測定線（寸法値）と補助線の位置と傾き（Angle) - OldAngle分回転を行う
    Private Sub RenewalSubMeasureArrow(ByVal MeasureObject As cMeasure, ByVal MeasureType As mMeasureObject.EnumMeasureType)
        ' Moves each segment arrow k so that its start follows line k's end and its end follows
        ' line k + 1's end, using GetArcMeasureXY and then GetMeasureXY with SubLineAngle.
        Dim CurSelObjIndex As Integer
        Dim CurObj As cLine, CurObj1 As cLine
        Dim ArrowX1 As Single, ArrowY1 As Single, ArrowX2 As Single, ArrowY2 As Single
        Dim LineX2 As Single, LineY2 As Single
        Dim k As Integer, m As Integer
        Dim Angle As Single, CFontX As Single, CFontY As Single, OldAngle As Single
        Dim FontRotateAngle As Single

        CurSelObjIndex = GetSelectedIndex()
        OldAngle = MeasureObject.OldSubLineAngle
        Angle = MeasureObject.SubLineAngle

        ' In double-row mode the last ArrowObjNum entry is the overall arrow, so it is left out
        ' here. Example: ArrowNum 3 in double-row mode gives m = 2, so arrows 0 and 1 are
        ' refreshed and RenewalMeasureHorzArrow rebuilds the third.
        If MeasureObject.Row = mMeasureObject.EnumMeasureRow.MM_Double Then
            m = CInt(MeasureObject.ArrowNum - 1.0)
        Else
            m = CInt(MeasureObject.ArrowNum)
        End If
        For k = 0 To m - 1

            CurObj = colArrow(CurSelObjIndex)(MeasureObject.ArrowObjNum(k).ToString)
            ' If an arrow or line is missing, that arrow is skipped and keeps its old coordinates.
            If CurObj Is Nothing Then Continue For
            ArrowX1 = CurObj.PX1
            ArrowY1 = CurObj.PY1
            ArrowX2 = CurObj.PX2
            ArrowY2 = CurObj.PY2
            CurObj1 = colLine(CurSelObjIndex)(MeasureObject.LineObjNum(k).ToString)
            If CurObj1 Is Nothing Then Continue For
            LineX2 = CurObj1.PX2
            LineY2 = CurObj1.PY2
            CurObj1 = Nothing
            '0 X1,Y1

            GetArcMeasureXY(ArrowX1, ArrowY1, LineX2, LineY2, MeasureType)

            Call GetMeasureXY(ArrowX1, ArrowY1, LineX2, LineY2, Angle, MeasureType)

            ' The end is read from line k + 1, so LineObjNum must hold at least m + 1 entries. If
            ' that line is missing, the arrow is not written at all.
            CurObj1 = colLine(CurSelObjIndex)(MeasureObject.LineObjNum(k + 1).ToString)
            If CurObj1 Is Nothing Then Continue For
            LineX2 = CurObj1.PX2
            LineY2 = CurObj1.PY2
            CurObj1 = Nothing

            GetArcMeasureXY(ArrowX2, ArrowY2, LineX2, LineY2, MeasureType)

            GetMeasureXY(ArrowX2, ArrowY2, LineX2, LineY2, Angle, MeasureType)

            ' The arrow is written back only after both ends are recomputed, so it is never left
            ' half updated.
            CheckMeasuredObjectSize(ArrowX1, ArrowY1, ArrowX2, ArrowY2)
            With CurObj
                .PX1 = ArrowX1
                .PY1 = ArrowY1
                .PX2 = ArrowX2
                .PY2 = ArrowY2
            End With
            CurObj = Nothing

        Next


    End Sub
    '指定された横測定位置の測定補助線の長さと傾き（Angle) - OldAngle分回転を行う
    Private Sub RenewalMeasureHorzSubLine(ByVal MeasureObject As cMeasure)
        ' Recomputes every extension line of a horizontal measurement from the arrow end that
        ' touches it. It then extends the line by ExtendLength and writes it back, keeping the
        ' line's own far end (PX2, PY2) as the anchor.
        Dim CurObj As cLine, CurObj1 As cLine
        Dim LineX2 As Single, LineY2 As Single
        Dim ExtendLength As Single
        Dim i As Integer, RowLength As Single
        Dim CurSelObjIndex As Integer
        Dim CurMeasureRow As mMeasureObject.EnumMeasureRow
        Dim Signature As Single
        Dim LineX1 As Single, LineY1 As Single
        Dim Angle As Single, CFontX As Single, CFontY As Single, OldAngle As Single
        Dim ArrowPoint0 As PointF
        Dim ArrowX1 As Single, ArrowY1 As Single, ArrowX2 As Single, ArrowY2 As Single
        Dim SubLineStartX As Single, SubLineStartY As Single
        Dim FontRotateAngle As Single

        Try
            CurSelObjIndex = GetSelectedIndex()

            RowLength = MeasureObject.RowLength * cPublicVar.CMillToPixelY
            ExtendLength = MeasureObject.ExtendLength * cPublicVar.CMillToPixelY
            CurMeasureRow = MeasureObject.Row

            ' ArrowPoint0, the start of the first arrow, is the reference point for GetSignature
            ' on every line.
            CurObj = colArrow(CurSelObjIndex)(MeasureObject.ArrowObjNum(0).ToString)
            Angle = MeasureObject.SubLineAngle
            OldAngle = MeasureObject.OldSubLineAngle

            ArrowPoint0.X = CurObj.PX1
            ArrowPoint0.Y = CurObj.PY1
            CurObj = Nothing

            For i = 0 To CInt(MeasureObject.LineNum - 1.0)

                CurObj = colLine(CurSelObjIndex)(MeasureObject.LineObjNum(i).ToString)

                If Not CurObj Is Nothing Then

                    ' All lines but the last take the start of arrow i; the last line takes the
                    ' end of arrow i - 1. Example: 3 lines and 2 arrows give i = 0 → arrow 0
                    ' start, i = 1 → arrow 1 start, i = 2 → arrow 1 end.
                    If i < MeasureObject.LineNum - 1.0 Then
                        CurObj1 = colArrow(CurSelObjIndex)(MeasureObject.ArrowObjNum(i).ToString)
                    Else
                        CurObj1 = colArrow(CurSelObjIndex)(MeasureObject.ArrowObjNum(i - 1).ToString)
                    End If

                    If i < MeasureObject.LineNum - 1.0 Then
                        ArrowX1 = CurObj1.PX1
                        ArrowY1 = CurObj1.PY1
                    Else
                        ArrowX1 = CurObj1.PX2
                        ArrowY1 = CurObj1.PY2
                    End If

                    LineX2 = CurObj.PX2
                    LineY2 = CurObj.PY2

                    GetArcMeasureXY(ArrowX1, ArrowY1, LineX2, LineY2, mMeasureObject.EnumMeasureType.MM_Horz)

                    ' For horizontal measurements the signature is taken at angle 0.
                    Signature = GetSignature(0.0F, CurObj.PX2, CurObj.PY2, ArrowPoint0)

                    ' In double-row mode the first and last lines are pushed in Y by RowLength *
                    ' Signature so they reach the overall arrow row; inner lines keep the
                    ' first-row position.
                    If i = 0 Or i = MeasureObject.LineNum - 1.0 Then
                        If CurMeasureRow = mMeasureObject.EnumMeasureRow.MM_Double Then
                            ArrowY1 = ArrowY1 + RowLength * Signature
                        ElseIf CurMeasureRow = mMeasureObject.EnumMeasureRow.MM_Single Then
                        End If
                    End If

                    ' The start is rotated with SubLineAngle about the line's far end, then copied
                    ' into SubLineStartX/Y for GetSubLineEndXY.
                    GetMeasureXY(ArrowX1, ArrowY1, LineX2, LineY2, Angle, mMeasureObject.EnumMeasureType.MM_Horz)
                    SubLineStartX = ArrowX1
                    SubLineStartY = ArrowY1

                    GetSubLineEndXY(SubLineStartX, SubLineStartY, LineX2, LineY2, ExtendLength)

                    CheckMeasuredObjectSize(SubLineStartX, SubLineStartY, LineX2, LineY2)

                    With CurObj
                        .PX1 = SubLineStartX
                        .PY1 = SubLineStartY
                        .PX2 = LineX2
                        .PY2 = LineY2
                    End With
                    CurObj = Nothing
                    CurObj1 = Nothing

                End If

            Next
            CurObj = Nothing
            Exit Sub
        Catch ex As Exception
            MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro",
                        MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' Refreshes the segment arrows through RenewalSubMeasureArrow first. In double-row mode it
    ''' then rebuilds the overall arrow, the last ArrowObjNum entry, from the start of arrow 0 and
    ''' the end of arrow ArrowNum - 2, both offset by RowLength in Y.
    ''' </summary>
    Private Sub RenewalMeasureHorzArrow(ByVal MeasureObject As cMeasure)
        Dim CurObj As cLine, CurObj1 As cLine, CurObj2 As cLine
        Dim ArrowX1 As Single, ArrowY1 As Single, ArrowX2 As Single, ArrowY2 As Single
        Dim LineX2 As Single, LineY2 As Single
        Dim RowLength As Single
        Dim CurSelObjIndex As Integer
        Dim CurMeasureRow As mMeasureObject.EnumMeasureRow
        Dim Angle As Single, OldAngle As Single
        CurSelObjIndex = GetSelectedIndex()

        RowLength = MeasureObject.RowLength * cPublicVar.CMillToPixelY

        CurMeasureRow = MeasureObject.Row
        Angle = MeasureObject.SubLineAngle
        OldAngle = MeasureObject.OldSubLineAngle

        Call RenewalSubMeasureArrow(MeasureObject, mMeasureObject.EnumMeasureType.MM_Horz)
        '測定位置が２段ならば


        If CurMeasureRow = mMeasureObject.EnumMeasureRow.MM_Double Then
            '第２測定線（寸法値）の起点座標を取得
            CurObj2 = colArrow(CurSelObjIndex)(MeasureObject.ArrowObjNum(CInt(MeasureObject.ArrowNum - 1.0)).ToString)
            If CurObj2 Is Nothing Then Exit Sub
            CurObj1 = colLine(CurSelObjIndex)(MeasureObject.LineObjNum(0).ToString)
            If CurObj1 Is Nothing Then Exit Sub
            CurObj = colArrow(CurSelObjIndex)(MeasureObject.ArrowObjNum(0).ToString)
            If CurObj Is Nothing Then Exit Sub

            ' When the first line's far end has a larger Y than the first arrow's start, RowLength
            ' is negated so the overall row moves to the other side. Example: a line end at Y 200
            ' and an arrow at Y 150 with RowLength 10 give an offset of -10.
            If CurObj1.PY2 > CurObj.PY1 Then
                RowLength = -1.0F * RowLength
            End If

            ArrowX1 = CurObj.PX1
            ArrowY1 = CurObj.PY1
            LineX2 = CurObj1.PX2
            LineY2 = CurObj1.PY2

            GetArcMeasureXY(ArrowX1, ArrowY1, LineX2, LineY2, mMeasureObject.EnumMeasureType.MM_Horz)

            ' The row offset is added after GetArcMeasureXY and before the SubLineAngle rotation,
            ' as the creation routines also do.
            ArrowY1 = ArrowY1 + RowLength
            Call GetMeasureXY(ArrowX1, ArrowY1, LineX2, LineY2, Angle, mMeasureObject.EnumMeasureType.MM_Horz)

            '第２測定単位寸法値の終点座標を取得
            CurObj = colArrow(CurSelObjIndex)(MeasureObject.ArrowObjNum(CInt(MeasureObject.ArrowNum - 2.0)).ToString)
            ' Arrow ArrowNum - 2 is the last segment arrow. It was already moved by
            ' RenewalSubMeasureArrow above, so its new end is used here.
            If CurObj Is Nothing Then Exit Sub
            CurObj1 = Nothing
            CurObj1 = colLine(CurSelObjIndex)(MeasureObject.LineObjNum(CInt(MeasureObject.LineNum - 1.0)).ToString)
            If CurObj1 Is Nothing Then Exit Sub

            ArrowX2 = CurObj.PX2
            ArrowY2 = CurObj.PY2
            LineX2 = CurObj1.PX2
            LineY2 = CurObj1.PY2
            CurObj1 = Nothing

            GetArcMeasureXY(ArrowX2, ArrowY2, LineX2, LineY2, mMeasureObject.EnumMeasureType.MM_Horz)

            ArrowY2 = ArrowY2 + RowLength
            Call GetMeasureXY(ArrowX2, ArrowY2, LineX2, LineY2, Angle, mMeasureObject.EnumMeasureType.MM_Horz)

            CheckMeasuredObjectSize(ArrowX1, ArrowY1, ArrowX2, ArrowY2)
            With CurObj2
                .PX1 = ArrowX1
                .PY1 = ArrowY1
                .PX2 = ArrowX2
                .PY2 = ArrowY2
            End With

            CurObj2 = Nothing
        End If

        CurObj = Nothing

    End Sub
    ''' <summary>
    ''' Does the same as the horizontal extension-line renewal, but for vertical measurements.
    ''' </summary>
    Private Sub RenewalMeasureVertSubLine(ByVal MeasureObject As cMeasure)
        Dim CurObj As cLine, CurObj1 As cLine
        Dim LineX2 As Single, LineY2 As Single
        Dim ExtendLength As Single
        Dim i As Integer, RowLength As Single
        Dim CurSelObjIndex As Integer
        Dim CurMeasureRow As mMeasureObject.EnumMeasureRow
        Dim Signature As Single
        Dim LineX1 As Single, LineY1 As Single
        Dim Angle As Single, CFontX As Single, CFontY As Single, OldAngle As Single
        Dim ArrowPoint0 As PointF
        Dim ArrowX1 As Single, ArrowY1 As Single, ArrowX2 As Single, ArrowY2 As Single
        Dim SubLineStartX As Single, SubLineStartY As Single
        Dim FontRotateAngle As Single

        ' CurObj and CurObj1 are not tested for Nothing here. A missing member raises an exception
        ' inside the Try, which is reported by the message box and ends the loop.
        Try
            CurSelObjIndex = GetSelectedIndex()

            RowLength = MeasureObject.RowLength * cPublicVar.CMillToPixelY
            ExtendLength = MeasureObject.ExtendLength * cPublicVar.CMillToPixelY
            CurMeasureRow = MeasureObject.Row

            CurObj = colArrow(CurSelObjIndex)(MeasureObject.ArrowObjNum(0).ToString)
            Angle = MeasureObject.SubLineAngle
            OldAngle = MeasureObject.OldSubLineAngle

            ArrowPoint0.X = CurObj.PX1
            ArrowPoint0.Y = CurObj.PY1
            CurObj = Nothing

            For i = 0 To CInt(MeasureObject.LineNum - 1.0)
                CurObj = colLine(CurSelObjIndex)(MeasureObject.LineObjNum(i).ToString)

                If i < MeasureObject.LineNum - 1.0 Then
                    CurObj1 = colArrow(CurSelObjIndex)(MeasureObject.ArrowObjNum(i).ToString)
                Else
                    CurObj1 = colArrow(CurSelObjIndex)(MeasureObject.ArrowObjNum(i - 1).ToString)
                End If
                If i < MeasureObject.LineNum - 1.0 Then
                    ArrowX1 = CurObj1.PX1
                    ArrowY1 = CurObj1.PY1
                Else
                    ArrowX1 = CurObj1.PX2
                    ArrowY1 = CurObj1.PY2
                End If

                LineX2 = CurObj.PX2
                LineY2 = CurObj.PY2

                GetArcMeasureXY(ArrowX1, ArrowY1, LineX2, LineY2, mMeasureObject.EnumMeasureType.MM_Vert)

                ' Vertical measurements take the signature at PI / 2, where horizontal ones use 0.
                Signature = GetSignature(CSng(PI / 2), CurObj.PX2, CurObj.PY2, ArrowPoint0)

                If i = 0 Or i = MeasureObject.LineNum - 1.0 Then
                    If CurMeasureRow = mMeasureObject.EnumMeasureRow.MM_Double Then
                        ' In double-row mode the first and last lines shift in X rather than Y,
                        ' since the rows of a vertical measurement sit side by side.
                        ArrowX1 = ArrowX1 + RowLength * Signature
                    ElseIf CurMeasureRow = mMeasureObject.EnumMeasureRow.MM_Single Then
                    End If
                End If

                GetMeasureXY(ArrowX1, ArrowY1, LineX2, LineY2, Angle, mMeasureObject.EnumMeasureType.MM_Vert)
                SubLineStartX = ArrowX1
                SubLineStartY = ArrowY1

                GetSubLineEndXY(SubLineStartX, SubLineStartY, LineX2, LineY2, ExtendLength)
                CheckMeasuredObjectSize(SubLineStartX, SubLineStartY, LineX2, LineY2)

                With CurObj
                    .PX1 = SubLineStartX
                    .PY1 = SubLineStartY
                    .PX2 = LineX2
                    .PY2 = LineY2
                End With

                CurObj = Nothing
                CurObj1 = Nothing

            Next
            CurObj = Nothing
            Exit Sub
        Catch ex As Exception
            ' On error, lines already processed keep their new coordinates.
            MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro",
                        MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End Try

    End Sub


End Class
End Namespace

' Builds dimension annotations for a drawing. From a pending measure object and a list of measured
' points, it creates extension lines and arrowed dimension lines, stores them in the page-0 line
' and arrow collections, and records each new object in SelectedObjectClass. MakeMeasureGroup is
' the entry point: it runs the horizontal, vertical or diagonal builders, which share a running
' index k into SelectedObjectClass. MakeGroup then turns that selection into a group, and
' MakeMeasure files the measure and clears NewMeasureClass, so the builders must run before
' MakeMeasure. Geometry is worked out in scrolled, zoomed view pixels and stored in page units.
' GetpHDC and ReleasepHDC manage a shared Graphics and its device context handle as a pair.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
Partial Friend Class CommentInfo
    Inherits System.Windows.Forms.Form

    'DC

    Private Sub GetpHDC()

        ' Does nothing when a Graphics is already held, so repeated calls reuse one device context
        ' until ReleasepHDC runs. Selection index 0 draws on PicView; any other index draws on
        ' ExMamezu.
        If (g_Graphics Is Nothing) Then
            If GetSelectedIndex() = 0 Then
                g_Graphics = PicView.CreateGraphics()
                ' The handle is kept as a 32-bit integer in g_pHDC so ReleasepHDC can hand it
                ' back, because each GetHdc has to be matched by ReleaseHdc before the Graphics is
                ' disposed.
                g_pHDC = g_Graphics.GetHdc.ToInt32
            Else
                g_Graphics = ExMamezu.CreateGraphics()
                g_pHDC = g_Graphics.GetHdc.ToInt32
            End If
        End If

    End Sub

    Private Sub ReleasepHDC()

        ' The handle is returned before the Graphics is disposed, and g_pHDC is zeroed so a later
        ' call with no handle out skips ReleaseHdc.
        If (Not g_Graphics Is Nothing) Then
            If Not g_pHDC = 0 Then
                g_Graphics.ReleaseHdc(g_pHDC)
                g_pHDC = 0
            End If
            g_Graphics.Dispose()
            g_Graphics = Nothing
        End If

    End Sub

    Public Sub EraseSelectedObjectClass()

        ' Clears the list of objects built by the last measure together with the group and measure
        ' selection flags.
        SelectedObjectClass = Nothing
        m_FlagGroupSelected = Nothing
        m_FlagMeasureSelected = Nothing

    End Sub

    Private Sub MakeMeasureGroup() '該当する測定データ線を作ります。
        Dim measureangle As Single '測定角度　ラジアン
        Dim k As Integer '測定データの数
        Dim MeasureType As EnumMeasureType
        Dim MeasureRow As EnumMeasureRow
        Dim tmpSubLineTheta As Single

        ' Nothing can be built without a pending measure, since the builders and SetAttri all read
        ' NewMeasureClass.
        If (NewMeasureClass Is Nothing) Then
            Exit Sub
        End If

        MeasureType = NewMeasureClass.Type
        MeasureRow = NewMeasureClass.Row
        ' k is the next free column in SelectedObjectClass and is passed ByRef, so sub-lines and
        ' arrows land in one continuous list. For example, three points in a horizontal double row
        ' give sub-lines at columns 0 to 2 and arrows at 3 to 5.
        k = 0   '測定データの数の初期化。ソート順で使用

        ' The sub-line tilt is copied once so the builders and the stored measure see the same
        ' value.
        tmpSubLineTheta = emSubLineTheta
        ' Only the three listed types build anything; any other type leaves k and measureangle at
        ' 0 before grouping.
        Select Case MeasureType
            Case EnumMeasureType.MM_Horz
                '寸法線をつくる
                measureangle = 0
                MakeMeasureHorzSubLine(k, MeasureRow, tmpSubLineTheta)
                MakeMeasureHorzArrow(k, MeasureRow, tmpSubLineTheta)
            Case EnumMeasureType.MM_Vert
                '寸法線をっくる
                measureangle = CDbl(1.57079632679489)
                MakeMeasureVertSubLine(k, MeasureRow, tmpSubLineTheta)
                MakeMeasureVertArrow(k, MeasureRow, tmpSubLineTheta)
            Case EnumMeasureType.MM_Diagonal
                measureangle = emDiagonalTheta
                '寸法線をっくる
                MakeMeasureDiagonalSubLine(k, measureangle, MeasureRow, tmpSubLineTheta)
                MakeMeasureDiagonalArrow(k, measureangle, MeasureRow, tmpSubLineTheta)
        End Select

        ' MakeGroup runs while SelectedObjectClass still holds the new objects. MakeMeasure must
        ' come last because it sets NewMeasureClass to Nothing.
        MakeGroup()
        MakeMeasure(measureangle, tmpSubLineTheta)

        Call ToolBarFormatButtonsEnabledChange()
        Call SetGroupingButton()

    End Sub
    Private Sub MakeGroup()
        Dim tmpGroup As cGroup
        Dim pagenum As Integer

        ' Only page 0 is used.
        pagenum = 0

        ' The group counter is bumped first and its string form becomes the collection key, so
        ' keys follow the counter. The same number identifies the group to RegGroupClass together
        ' with the objects listed in SelectedObjectClass.
        GroupNum(pagenum) = GroupNum(pagenum) + 1
        tmpGroup = New cGroup
        colGroup(pagenum).Add(CStr(GroupNum(pagenum)), tmpGroup)
        Call RegGroupClass(pagenum, tmpGroup, GroupNum(pagenum), SelectedObjectClass)

    End Sub
    ''' <summary>
    ''' Leans a sub-line end by Theta about its base point OrgX, OrgY: the end moves sideways by
    ''' H·tan(Theta), where H is its distance from the base. For MM_Horz only X moves, and for
    ''' MM_Vert only Y moves; other types and a Theta of 0 leave the point as it is. Example: with
    ''' base (0,0), end (0,-100) and Theta 0.1 rad, H is 100, tan is about 0.1003, and X becomes
    ''' about 10.03.
    ''' </summary>
    Private Sub GetMeasureXY(ByRef XX1 As Single, ByRef YY1 As Single, ByVal OrgX As Single, ByVal OrgY As Single, ByVal Theta As Single, ByVal MeasureType As EnumMeasureType)
        Dim H As Single
        Dim Tmp1 As Single
        Dim Tmp2 As Single

        If Theta = 0 Then Exit Sub
        Tmp1 = XX1 - OrgX
        Tmp2 = YY1 - OrgY
        H = CSng(Math.Sqrt(Tmp1 * Tmp1 + Tmp2 * Tmp2))
        Select Case MeasureType
            Case EnumMeasureType.MM_Horz
                ' Ends above the base (smaller screen Y) shift right and ends below shift left, so
                ' every end keeps one straight slant through the base.
                If YY1 < OrgY Then
                    XX1 = CSng(XX1 + H * System.Math.Tan(Theta))
                Else
                    XX1 = CSng(XX1 - H * System.Math.Tan(Theta))
                End If
            Case EnumMeasureType.MM_Vert
                ' Ends left of the base move up and ends right of it move down, again keeping one
                ' straight slant through the base.
                If XX1 < OrgX Then
                    YY1 = CSng(YY1 - H * System.Math.Tan(Theta))
                Else
                    YY1 = CSng(YY1 + H * System.Math.Tan(Theta))
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Snaps a point onto its base: X to OrgX for horizontal, Y to OrgY for vertical; other types
    ''' are unchanged.
    ''' </summary>
    Private Sub GetArcMeasureXY(ByRef XX1 As Single, ByRef YY1 As Single, ByVal OrgX As Single, ByVal OrgY As Single, ByVal MeasureType As EnumMeasureType)
        Select Case MeasureType
            Case EnumMeasureType.MM_Horz
                XX1 = OrgX
            Case EnumMeasureType.MM_Vert
                YY1 = OrgY
        End Select
    End Sub
    ''' <summary>
    ''' Files the pending measure under the next MeasureNum on page 0, stamps it with its main angle
    ''' and sub-line tilt, registers it with the objects in SelectedObjectClass and copies its arrow
    ''' font attributes. Clearing NewMeasureClass afterwards means a second call exits at the guard.
    ''' </summary>
    Private Sub MakeMeasure(ByVal Angle As Single, ByVal SubLineTheta As Single)
        Dim pagenum As Integer

        If (NewMeasureClass Is Nothing) Then
            Exit Sub
        End If

        pagenum = 0
        MeasureNum(pagenum) = MeasureNum(pagenum) + 1
        colMeasure(pagenum).Add(CStr(MeasureNum(pagenum)), NewMeasureClass)
        NewMeasureClass.Angle = Angle
        NewMeasureClass.SubLineAngle = SubLineTheta
        Call RegMeasureClass(pagenum, NewMeasureClass, MeasureNum(pagenum), SelectedObjectClass)
        Call CopyArrowFontAttriFromMeasureObject(NewMeasureClass)
        NewMeasureClass = Nothing
    End Sub

    ''' <summary>
    ''' Copies line colour, weight and pen style from the pending measure. Arrowhead style and size
    ''' are copied only for mm_Arrow, and both ends take the single ArrowHeadSize. NewMeasureClass
    ''' must be set.
    ''' </summary>
    Private Sub SetAttri(ByVal objClass As cLine, ByVal objType As EnumObjectSelect)
        With objClass
            .LineColorIndex = NewMeasureClass.LineColorIndex
            .LineWeightIndex = NewMeasureClass.LineWeightIndex
            .PenStyle = NewMeasureClass.PenStyle

            If objType = EnumObjectSelect.mm_Arrow Then
                .BeginArrowHeadStyle = NewMeasureClass.BeginArrowHeadStyle
                .BeginArrowHeadSize = NewMeasureClass.ArrowHeadSize
                .EndArrowHeadStyle = NewMeasureClass.EndArrowHeadStyle
                .EndArrowHeadSize = NewMeasureClass.ArrowHeadSize
            End If
        End With
    End Sub

    ''' <summary>
    ''' Makes one extension line per measured point, running from the point toward the dimension
    ''' line at MeasureHeightF.Y, so N points give N lines.
    ''' </summary>
    Private Sub MakeMeasureHorzSubLine(ByRef k As Integer, ByVal MeasureRow As EnumMeasureRow, ByVal SubLineTheta As Single)
        Dim pagenum As Integer '印刷ページ番号　今は使用しない
        Dim tmpLineClass As cLine   '一時格納用
        Dim i As Integer
        Dim sgn As Single '寸法値を符号付実数に
        Dim tmpScaleX1 As Single, tmpScaleY1 As Single  '仮のスケーリングX1,Y1
        Dim tmpScaleX2 As Single, tmpScaleY2 As Single
        Dim H As Single '２点間寸法
        Dim ExtendLength As Single   '延長線長
        Dim OrgX As Single, OrgY As Single
        Dim ssx As Single
        Dim ssy As Single

        ssx = HScrollValue
        ssy = VScrollvalue

        pagenum = 0

        ' RowLength in millimetres becomes view pixels through CMillToPixelY and PageScale. For
        ' example, RowLength 5 and a combined factor of 4 give a 20-pixel gap to the second row.
        H = NewMeasureClass.RowLength * cPublicVar.CMillToPixelY * PageScale 'Picture0上での延長線長
        ExtendLength = NewMeasureClass.ExtendLength * cPublicVar.CMillToPixelY * PageScale

        ' GetUbound returns the last index, so the loop includes the final point.
        For i = 0 To cDrawPicture.GetUbound(MeasurePointF, 0)
            ' Every new object takes the next z-order, so later pieces sit on top.
            MaxZorder(pagenum) = MaxZorder(pagenum) + 1
            tmpLineClass = New cLine

            tmpScaleX2 = GetScaleX(MeasurePointF(i).X)
            ' With angle 0 the sign is -1 for points lower on screen than MeasureHeightF and 1
            ' otherwise, which puts the second row on the far side of the dimension line from the
            ' point.
            sgn = GetSignature(0, MeasurePointF(i).X, MeasurePointF(i).Y, MeasureHeightF)
            ' In a double row only the first and last lines reach the second row, because only the
            ' overall arrow spans them; inner lines stop at the first row.
            If i = 0 Or i = cDrawPicture.GetUbound(MeasurePointF, 0) Then
                If MeasureRow = EnumMeasureRow.MM_Double Then
                    tmpScaleY2 = GetScaleY(MeasureHeightF.Y) + H * sgn
                ElseIf MeasureRow = EnumMeasureRow.MM_Single Then
                    tmpScaleY2 = GetScaleY(MeasureHeightF.Y)
                End If
            Else
                tmpScaleY2 = GetScaleY(MeasureHeightF.Y)
            End If
            tmpScaleX1 = tmpScaleX2
            tmpScaleY1 = GetScaleY(MeasurePointF(i).Y)

            OrgX = tmpScaleX1
            OrgY = tmpScaleY1
            ' The line runs from its far end (X2,Y2) back to the point (X1,Y1), and the far end is
            ' leaned about the point by the sub-line angle.
            Call GetMeasureXY(tmpScaleX2, tmpScaleY2, OrgX, OrgY, SubLineTheta, EnumMeasureType.MM_Horz)

            ' ExtendLength goes to GetSubLineEndXY to adjust the far end after the lean is
            ' applied.
            Call GetSubLineEndXY(tmpScaleX2, tmpScaleY2, tmpScaleX1, tmpScaleY1, ExtendLength)

            Call CheckMeasuredObjectSize(tmpScaleX2, tmpScaleY2, tmpScaleX1, tmpScaleY1)

            With tmpLineClass
                ' View pixels become page units by adding the scroll offset and dividing by
                ' PageScale. For example, scroll 100, X 50 and PageScale 2 store 75.
                .PX1 = (ssx + tmpScaleX2) / PageScale
                .PY1 = (ssy + tmpScaleY2) / PageScale
                .PX2 = (ssx + tmpScaleX1) / PageScale
                .PY2 = (ssy + tmpScaleY1) / PageScale
                .BeginArrowHeadStyle = EnumArrowHeadStyle.mm_None
                .EndArrowHeadStyle = EnumArrowHeadStyle.mm_None
                .Zorder = MaxZorder(pagenum)
            End With
            Call SetAttri(tmpLineClass, EnumObjectSelect.mm_Line)

            LineNum(pagenum) = LineNum(pagenum) + 1
            colLine(pagenum).Add(LineNum(pagenum).ToString, tmpLineClass)
            ' Preserve can only grow the last dimension, so objects are stored as columns: row 0
            ' holds the object kind and row 1 its number in the line or arrow collection.
            ReDim Preserve SelectedObjectClass(1, k)
            SelectedObjectClass(0, k) = EnumObjectSelect.mm_Line
            SelectedObjectClass(1, k) = LineNum(pagenum)
            k = k + 1
            tmpLineClass = Nothing

        Next i

    End Sub
    ''' <summary>
    ''' Makes one arrow per adjacent pair of points along the first row, so N points give N-1
    ''' arrows. When the row is double, it adds one overall arrow from the first point to the last.
    ''' </summary>
    Private Sub MakeMeasureHorzArrow(ByRef k As Integer, ByVal MeasureRow As EnumMeasureRow, ByVal SubLineTheta As Single)
        Dim pagenum As Integer
        Dim i As Integer
        Dim tmpArrowClass As cLine
        Dim tmpScaleX1 As Single
        Dim tmpScaleX2 As Single, tmpScaleY2 As Single
        Dim tmpScaleY3 As Single
        Dim OrgX As Single, OrgY As Single

        Dim ssx As Single
        Dim ssy As Single

        ssx = HScrollValue
        ssy = VScrollvalue

        pagenum = 0

        For i = 0 To cDrawPicture.GetUbound(MeasurePointF, 0) - 1
            MaxZorder(pagenum) = MaxZorder(pagenum) + 1
            tmpArrowClass = New cLine

            tmpScaleX1 = GetScaleX(MeasurePointF(i).X)
            ' Both ends stay at the dimension line's Y; only X is leaned, which puts each end on
            ' the tilted extension line of its own point.
            tmpScaleY2 = GetScaleY(MeasureHeightF.Y)
            tmpScaleX2 = GetScaleX(MeasurePointF(i + 1).X)
            tmpScaleY3 = tmpScaleY2

            ' Each end is leaned about its own measured point, as the extension line at that point
            ' was.
            OrgX = tmpScaleX1
            OrgY = GetScaleY(MeasurePointF(i).Y)
            Call GetMeasureXY(tmpScaleX1, tmpScaleY2, OrgX, OrgY, SubLineTheta, EnumMeasureType.MM_Horz)
            OrgX = tmpScaleX2
            OrgY = GetScaleY(MeasurePointF(i + 1).Y)
            Call GetMeasureXY(tmpScaleX2, tmpScaleY3, OrgX, OrgY, SubLineTheta, EnumMeasureType.MM_Horz)

            Call CheckMeasuredObjectSize(tmpScaleX1, tmpScaleY2, tmpScaleX2, tmpScaleY3)

            With tmpArrowClass
                .PX1 = (ssx + tmpScaleX1) / PageScale
                .PY1 = (ssy + tmpScaleY2) / PageScale
                .PX2 = (ssx + tmpScaleX2) / PageScale
                .PY2 = (ssy + tmpScaleY3) / PageScale
                .Zorder = MaxZorder(pagenum)
            End With
            Call SetAttri(tmpArrowClass, EnumObjectSelect.mm_Arrow)

            ArrowNum(pagenum) = ArrowNum(pagenum) + 1
            colArrow(pagenum).Add(ArrowNum(pagenum).ToString, tmpArrowClass)
            ReDim Preserve SelectedObjectClass(1, k)
            SelectedObjectClass(0, k) = EnumObjectSelect.mm_Arrow
            SelectedObjectClass(1, k) = ArrowNum(pagenum)
            k = k + 1
            tmpArrowClass = Nothing
        Next i

        If MeasureRow = EnumMeasureRow.MM_Double Then
            '２段の寸法線の場合の、下段の寸法線をセット
            Dim LastH As Single
            ' This is the second-row offset. It is negated when the first point lies below the
            ' dimension line on screen, so the overall arrow sits beyond the first row on the same
            ' side as the extended outer lines.
            LastH = NewMeasureClass.RowLength * cPublicVar.CMillToPixelY * PageScale '１段目の寸法線の延長値
            If GetScaleY(MeasurePointF(0).Y) > GetScaleY(MeasureHeightF.Y) Then LastH = LastH * -1
            MaxZorder(pagenum) = MaxZorder(pagenum) + 1
            tmpArrowClass = New cLine

            tmpScaleX1 = GetScaleX(MeasurePointF(0).X)
            tmpScaleY2 = GetScaleY(MeasureHeightF.Y) + LastH
            tmpScaleX2 = GetScaleX(MeasurePointF(cDrawPicture.GetUbound(MeasurePointF, 0)).X)
            tmpScaleY3 = tmpScaleY2

            OrgX = tmpScaleX1
            OrgY = GetScaleY(MeasurePointF(0).Y)
            Call GetMeasureXY(tmpScaleX1, tmpScaleY2, OrgX, OrgY, SubLineTheta, EnumMeasureType.MM_Horz)
            OrgX = tmpScaleX2
            OrgY = GetScaleY(MeasurePointF(cDrawPicture.GetUbound(MeasurePointF, 0)).Y)
            Call GetMeasureXY(tmpScaleX2, tmpScaleY3, OrgX, OrgY, SubLineTheta, EnumMeasureType.MM_Horz)

            Call CheckMeasuredObjectSize(tmpScaleX1, tmpScaleY2, tmpScaleX2, tmpScaleY3)

            With tmpArrowClass
                .PX1 = (ssx + tmpScaleX1) / PageScale
                .PY1 = (ssy + tmpScaleY2) / PageScale
                .PX2 = (ssx + tmpScaleX2) / PageScale
                .PY2 = (ssy + tmpScaleY3) / PageScale
                .Zorder = MaxZorder(pagenum)
            End With
            Call SetAttri(tmpArrowClass, EnumObjectSelect.mm_Arrow)

            ArrowNum(pagenum) = ArrowNum(pagenum) + 1
            colArrow(pagenum).Add(ArrowNum(pagenum).ToString, tmpArrowClass)
            ReDim Preserve SelectedObjectClass(1, k)
            SelectedObjectClass(0, k) = EnumObjectSelect.mm_Arrow
            SelectedObjectClass(1, k) = ArrowNum(pagenum)
            k = k + 1
            tmpArrowClass = Nothing
        End If

    End Sub
    ''' <summary>
    ''' Mirrors the horizontal case: extension lines run in X from each point to MeasureHeightF.X
    ''' and keep the point's Y.
    ''' </summary>
    Private Sub MakeMeasureVertSubLine(ByRef k As Integer, ByVal MeasureRow As EnumMeasureRow, ByVal SubLineTheta As Single)
        Dim pagenum As Integer '印刷ページ番号　今は使用しない
        Dim tmpLineClass As cLine   '一時格納用
        Dim i As Integer
        Dim sgn As Single '寸法値を符号付実数に
        Dim tmpScaleX1 As Single, tmpScaleY1 As Single  '仮のスケーリングX1,Y1
        Dim tmpScaleX2 As Single, tmpScaleY2 As Single
        Dim SubLineLength As Single 'スケール補正後両端補助線長(mm)
        Dim ExtendLength As Single   '延長線長
        Dim OrgX As Single, OrgY As Single

        Dim ssx As Single
        Dim ssy As Single

        ssx = HScrollValue
        ssy = VScrollvalue

        pagenum = 0

        SubLineLength = NewMeasureClass.RowLength * cPublicVar.CMillToPixelY * PageScale
        ExtendLength = NewMeasureClass.ExtendLength * cPublicVar.CMillToPixelY * PageScale

        For i = 0 To cDrawPicture.GetUbound(MeasurePointF, 0)
            MaxZorder(pagenum) = MaxZorder(pagenum) + 1
            tmpLineClass = New cLine
            ' At Pi/2, GetSignature gives -1 for points right of MeasureHeightF and 1 otherwise,
            ' so the outer lines of a double row extend away from the points.
            sgn = GetSignature(CSng(System.Math.PI / 2), MeasurePointF(i).X, MeasurePointF(i).Y, MeasureHeightF)
            If i = 0 Or i = cDrawPicture.GetUbound(MeasurePointF, 0) Then
                If MeasureRow = EnumMeasureRow.MM_Double Then
                    tmpScaleX2 = GetScaleX(MeasureHeightF.X) + SubLineLength * sgn   '２段目
                ElseIf MeasureRow = EnumMeasureRow.MM_Single Then
                    tmpScaleX2 = GetScaleX(MeasureHeightF.X)   '２段目
                End If
            Else
                tmpScaleX2 = GetScaleX(MeasureHeightF.X)   '２段目
            End If
            tmpScaleY2 = GetScaleY(MeasurePointF(i).Y)
            tmpScaleX1 = GetScaleX(MeasurePointF(i).X) '1
            tmpScaleY1 = tmpScaleY2

            OrgX = tmpScaleX1
            OrgY = tmpScaleY1
            ' For MM_Vert the lean moves the far end's Y about the point.
            Call GetMeasureXY(tmpScaleX2, tmpScaleY2, OrgX, OrgY, SubLineTheta, EnumMeasureType.MM_Vert)

            Call GetSubLineEndXY(tmpScaleX2, tmpScaleY2, tmpScaleX1, tmpScaleY1, ExtendLength)

            Call CheckMeasuredObjectSize(tmpScaleX2, tmpScaleY2, tmpScaleX1, tmpScaleY1)

            With tmpLineClass
                .PX1 = (ssx + tmpScaleX2) / PageScale
                .PY1 = (ssy + tmpScaleY2) / PageScale
                .PX2 = (ssx + tmpScaleX1) / PageScale
                .PY2 = (ssy + tmpScaleY1) / PageScale
                .BeginArrowHeadStyle = EnumArrowHeadStyle.mm_None
                .EndArrowHeadStyle = EnumArrowHeadStyle.mm_None
                .Zorder = MaxZorder(pagenum)
            End With
            Call SetAttri(tmpLineClass, EnumObjectSelect.mm_Line)

            LineNum(pagenum) = LineNum(pagenum) + 1
            colLine(pagenum).Add(LineNum(pagenum).ToString, tmpLineClass)
            ReDim Preserve SelectedObjectClass(1, k)
            SelectedObjectClass(0, k) = EnumObjectSelect.mm_Line
            SelectedObjectClass(1, k) = LineNum(pagenum)
            k = k + 1
            tmpLineClass = Nothing
        Next i

    End Sub
    ''' <summary>
    ''' Vertical arrows run in Y between adjacent points at X = MeasureHeightF.X. N points give N-1
    ''' arrows, plus an overall one for a double row.
    ''' </summary>
    Private Sub MakeMeasureVertArrow(ByRef k As Integer, ByVal MeasureRow As EnumMeasureRow, ByVal SubLineTheta As Single)
        Dim pagenum As Integer
        Dim i As Integer
        Dim tmpArrowClass As cLine
        Dim tmpScaleX1 As Single, tmpScaleY1 As Single
        Dim tmpScaleX2 As Single
        Dim tmpScaleY3 As Single
        Dim OrgX As Single, OrgY As Single

        Dim ssx As Single
        Dim ssy As Single

        ssx = HScrollValue
        ssy = VScrollvalue

        pagenum = 0

        For i = 0 To cDrawPicture.GetUbound(MeasurePointF, 0) - 1
            MaxZorder(pagenum) = MaxZorder(pagenum) + 1
            tmpArrowClass = New cLine
            tmpScaleX1 = GetScaleX(MeasureHeightF.X)   '２段目
            tmpScaleY1 = GetScaleY(MeasurePointF(i).Y)
            tmpScaleX2 = tmpScaleX1
            tmpScaleY3 = GetScaleY(MeasurePointF(i + 1).Y)

            ' Each base point takes the measured point's X and the arrow end's own Y, so each end
            ' leans like the extension line at that point.
            OrgX = GetScaleX(MeasurePointF(i).X)
            OrgY = tmpScaleY1
            Call GetMeasureXY(tmpScaleX1, tmpScaleY1, OrgX, OrgY, SubLineTheta, EnumMeasureType.MM_Vert)

            OrgX = GetScaleX(MeasurePointF(i + 1).X)
            OrgY = tmpScaleY3
            Call GetMeasureXY(tmpScaleX2, tmpScaleY3, OrgX, OrgY, SubLineTheta, EnumMeasureType.MM_Vert)

            Call CheckMeasuredObjectSize(tmpScaleX1, tmpScaleY1, tmpScaleX2, tmpScaleY3)

            With tmpArrowClass
                .PX1 = (ssx + tmpScaleX1) / PageScale
                .PY1 = (ssy + tmpScaleY1) / PageScale
                .PX2 = (ssx + tmpScaleX2) / PageScale
                .PY2 = (ssy + tmpScaleY3) / PageScale
                .Zorder = MaxZorder(pagenum)
            End With
            Call SetAttri(tmpArrowClass, EnumObjectSelect.mm_Arrow)

            ArrowNum(pagenum) = ArrowNum(pagenum) + 1
            colArrow(pagenum).Add(ArrowNum(pagenum).ToString, tmpArrowClass)
            ReDim Preserve SelectedObjectClass(1, k)
            SelectedObjectClass(0, k) = EnumObjectSelect.mm_Arrow
            SelectedObjectClass(1, k) = ArrowNum(pagenum)
            k = k + 1
            tmpArrowClass = Nothing
        Next i

        If MeasureRow = EnumMeasureRow.MM_Double Then
            '２段の寸法線の場合の、下段の寸法線をセット
            Dim LastH As Single
            LastH = NewMeasureClass.RowLength * cPublicVar.CMillToPixelY * PageScale '１段目の寸法線の延長値
            ' Negated when the first point lies right of the dimension line, which puts the
            ' overall arrow on the far side from the points.
            If GetScaleX(MeasurePointF(0).X) > GetScaleX(MeasureHeightF.X) Then LastH = LastH * -1
            MaxZorder(pagenum) = MaxZorder(pagenum) + 1
            tmpArrowClass = New cLine

            tmpScaleX1 = GetScaleX(MeasureHeightF.X) + LastH   '２段目
            tmpScaleY1 = GetScaleY(MeasurePointF(0).Y)
            tmpScaleX2 = tmpScaleX1
            tmpScaleY3 = GetScaleY(MeasurePointF(cDrawPicture.GetUbound(MeasurePointF, 0)).Y)

            OrgX = GetScaleX(MeasurePointF(0).X)
            OrgY = tmpScaleY1
            Call GetMeasureXY(tmpScaleX1, tmpScaleY1, OrgX, OrgY, SubLineTheta, EnumMeasureType.MM_Vert)

            OrgX = GetScaleX(MeasurePointF(cDrawPicture.GetUbound(MeasurePointF, 0)).X)
            OrgY = tmpScaleY3
            Call GetMeasureXY(tmpScaleX2, tmpScaleY3, OrgX, OrgY, SubLineTheta, EnumMeasureType.MM_Vert)

            Call CheckMeasuredObjectSize(tmpScaleX1, tmpScaleY1, tmpScaleX2, tmpScaleY3)

            With tmpArrowClass
                .PX1 = (ssx + tmpScaleX1) / PageScale
                .PY1 = (ssy + tmpScaleY1) / PageScale
                .PX2 = (ssx + tmpScaleX2) / PageScale
                .PY2 = (ssy + tmpScaleY3) / PageScale
                .Zorder = MaxZorder(pagenum)
            End With
            Call SetAttri(tmpArrowClass, EnumObjectSelect.mm_Arrow)

            ArrowNum(pagenum) = ArrowNum(pagenum) + 1
            colArrow(pagenum).Add(ArrowNum(pagenum).ToString, tmpArrowClass)
            ReDim Preserve SelectedObjectClass(1, k)
            SelectedObjectClass(0, k) = EnumObjectSelect.mm_Arrow
            SelectedObjectClass(1, k) = ArrowNum(pagenum)
            k = k + 1
            tmpArrowClass = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Tells which side of the line through tmpMeasureHeightF at angle Theta a point lies on. The
    ''' direction vector is (100, 100·tan Theta), or (0,-100) at exactly Pi/2 where tan cannot be
    ''' used. AY1 is the cross product of that vector with the point's offset: negative gives -1,
    ''' zero or positive gives 1. Example: Theta 0, point (10,50) and height point (0,20) give AY1 =
    ''' 0·10 − 100·30 = −3000, so the result is −1.
    ''' </summary>
    Private Function GetSignature(ByVal Theta As Single, ByVal X1 As Single, ByVal Y1 As Single, ByVal tmpMeasureHeightF As PointF) As Single
        Dim ACenterX As Single
        Dim ACenterY As Single
        Dim AY1 As Single

        ACenterX = 100
        ' This is an exact Single comparison: only an angle equal to CSng(Pi/2) takes the vertical
        ' branch, while nearby values go through tan.
        If Theta <> CSng(System.Math.PI / 2) Then
            ACenterY = CSng(ACenterX * System.Math.Tan(Theta))
        Else
            ACenterX = 0
            ACenterY = -100
        End If

        AY1 = ACenterY * (X1 - tmpMeasureHeightF.X) - ACenterX * (Y1 - tmpMeasureHeightF.Y)

        If AY1 < 0 Then
            GetSignature = -1
        Else
            GetSignature = 1
        End If

    End Function
    ''' <summary>
    ''' Makes diagonal extension lines. For each point, an offset is built in a frame where the
    ''' dimension line is horizontal, then leaned, rotated by Theta and added to the point.
    ''' </summary>
    Private Sub MakeMeasureDiagonalSubLine(ByRef k As Integer, ByVal Theta As Double, ByVal MeasureRow As EnumMeasureRow, ByVal SubLineTheta As Single)
        Dim pagenum As Integer '印刷ページ番号　今は使用しない
        Dim tmpLineClass As cLine   '一時格納用
        Dim i As Integer
        Dim sgn As Double '寸法値を符号付実数に
        Dim tmpScaleX1 As Double, tmpScaleY1 As Double  '仮のスケーリングX1,Y1
        Dim tmpScaleX2 As Double, tmpScaleY2 As Double
        Dim SubLineLength As Double 'スケール補正後両端補助線長(mm)
        Dim ox As Double, oy As Double
        Dim H As Double '２点間寸法(Ver)
        Dim ExtendLength As Double   '延長線長
        Dim rotateX As Single
        Dim rotateY As Single
        Dim ssx As Double
        Dim ssy As Double

        ssx = HScrollValue
        ssy = VScrollvalue

        pagenum = 0

        SubLineLength = NewMeasureClass.RowLength * cPublicVar.CMillToPixelY * PageScale
        ExtendLength = NewMeasureClass.ExtendLength * cPublicVar.CMillToPixelY * PageScale

        For i = 0 To cDrawPicture.GetUbound(MeasurePointF, 0)
            MaxZorder(pagenum) = MaxZorder(pagenum) + 1
            tmpLineClass = New cLine
            sgn = GetSignature(CSng(Theta), MeasurePointF(i).X, MeasurePointF(i).Y, MeasureHeightF) '＋ー1
            ' H comes from GetVerticalLineFootH for the point against the line through
            ' MeasureHeightF at Theta. In a double row the outer points add SubLineLength with the
            ' side sign; in a single row H is left as returned.
            H = GetVerticalLineFootH(MeasurePointF(i).X, MeasurePointF(i).Y, MeasureHeightF.X, MeasureHeightF.Y, CSng(Theta), True)
            If i = 0 Or i = cDrawPicture.GetUbound(MeasurePointF, 0) Then
                If MeasureRow = EnumMeasureRow.MM_Double Then
                    H = H + SubLineLength * sgn
                ElseIf MeasureRow = EnumMeasureRow.MM_Single Then

                End If
            End If
            ' The offset starts as (0, H) in the unrotated frame. GetMeasureXY with MM_Horz and
            ' origin 0,0 leans it by moving X by |H|·tan(SubLineTheta).
            rotateX = 0
            rotateY = H
            Call GetMeasureXY(rotateX, rotateY, 0, 0, SubLineTheta, EnumMeasureType.MM_Horz)

            '２段目
            Call RotateXY(rotateX, rotateY, Theta, ox, oy)
            ' RotateXY turns the offset by Theta into ox, oy, which is added to the point's view
            ' position to give the far end.
            tmpScaleX2 = GetScaleX(MeasurePointF(i).X) + ox
            tmpScaleY2 = GetScaleY(MeasurePointF(i).Y) + oy

            tmpScaleX1 = GetScaleX(MeasurePointF(i).X)
            tmpScaleY1 = GetScaleY(MeasurePointF(i).Y)

            ' The extension-length adjustment and storage then follow as in the horizontal and
            ' vertical cases, with the far end stored as PX1, PY1.
            Call GetSubLineEndXY(tmpScaleX2, tmpScaleY2, tmpScaleX1, tmpScaleY1, ExtendLength)

            Call CheckMeasuredObjectSize(tmpScaleX2, tmpScaleY2, tmpScaleX1, tmpScaleY1)

            With tmpLineClass
                .PX1 = (ssx + tmpScaleX2) / PageScale
                .PY1 = (ssy + tmpScaleY2) / PageScale
                .PX2 = (ssx + tmpScaleX1) / PageScale
                .PY2 = (ssy + tmpScaleY1) / PageScale
                .BeginArrowHeadStyle = EnumArrowHeadStyle.mm_None
                .EndArrowHeadStyle = EnumArrowHeadStyle.mm_None
                .Zorder = MaxZorder(pagenum)
            End With
            Call SetAttri(tmpLineClass, EnumObjectSelect.mm_Line)

            LineNum(pagenum) = LineNum(pagenum) + 1
            colLine(pagenum).Add(LineNum(pagenum).ToString, tmpLineClass)
            ReDim Preserve SelectedObjectClass(1, k)
            SelectedObjectClass(0, k) = EnumObjectSelect.mm_Line
            SelectedObjectClass(1, k) = LineNum(pagenum)
            k = k + 1
            tmpLineClass = Nothing

        Next i
    End Sub
End Class
End Namespace

' Builds a dimension annotation on the picture from the points in MeasurePointF and the
' dimension-line position MeasureHeightF, styled from the pending NewMeasureClass.
' MakeMeasureGroup picks horizontal, vertical or diagonal handling and creates the extension lines
' first, then the dimension arrows, as cLine objects. Each object goes into colLine or colArrow
' and into SelectedObjectClass through a shared ByRef counter k. It then groups that selection
' with MakeGroup, registers the measure with MakeMeasure, which clears NewMeasureClass, and
' refreshes the toolbar. Coordinates are worked out on screen with GetScaleX/GetScaleY and stored
' in page units by adding the scroll offsets and dividing by PageScale.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
Partial Friend Class frmThumbNailPicEdit
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Creates a Graphics for PicView and takes its device handle only when none is held yet, so
	''' repeated calls reuse one pair. Each use should be balanced by ReleasepHDC.
	''' </summary>
	Private Sub GetpHDC()
        If g_Graphics Is Nothing Then
            g_Graphics = PicView.CreateGraphics
            g_pHDC = g_Graphics.GetHdc
        End If
	End Sub
	
	''' <summary>
	''' Gives the handle back to the Graphics it came from before disposing that Graphics. Clearing
	''' both fields lets GetpHDC build a fresh pair next time, and a call with nothing held does
	''' nothing.
	''' </summary>
	Private Sub ReleasepHDC()
        If g_Graphics IsNot Nothing Then
            If Not (g_pHDC = Nothing) Then
                g_Graphics.ReleaseHdc(g_pHDC)
                g_pHDC = Nothing
            End If
            g_Graphics.Dispose()
            g_Graphics = Nothing
        End If
	End Sub
	
	''' <summary>
	''' Leaves the selection list and both selection flag arrays as Nothing rather than as empty
	''' arrays.
	''' </summary>
	Public Sub EraseSelectedObjectClass()
		SelectedObjectClass = Nothing
		m_FlagGroupSelected = Nothing
		m_FlagMeasureSelected = Nothing
	End Sub
	
	''' <summary>
	''' Returns at once unless a measure is pending. k starts at 0 and is shared by the builders, so
	''' SelectedObjectClass is rewritten from column 0 with extension lines first and arrows after.
	''' The builders read NewMeasureClass through SetAttri, so they must run before MakeMeasure,
	''' which sets it to Nothing.
	''' </summary>
	Private Sub MakeMeasureGroup()
		If NewMeasureClass Is Nothing Then Exit Sub
		Dim MeasureAngle As Single
		Dim MeasureType As EnumMeasureType
		Dim MeasureRow As EnumMeasureRow
		Dim k As Integer
		Dim SubLineTheta As Single
		MeasureType = NewMeasureClass.Type
		MeasureRow = NewMeasureClass.Row
		k = 0
		SubLineTheta = emSubLineTheta
		
		Select Case MeasureType
			Case EnumMeasureType.MM_Horz
				MeasureAngle = 0
				MakeMeasureHorzSubLine(k, MeasureRow, SubLineTheta)
				MakeMeasureHorzArrow(k, MeasureRow, SubLineTheta)
			Case EnumMeasureType.MM_Vert
				' Vertical measures use π/2 as a Single, the exact value GetSignature tests for.
				MeasureAngle = 1.5707964F
				MakeMeasureVertSubLine(k, MeasureRow, SubLineTheta)
				MakeMeasureVertArrow(k, MeasureRow, SubLineTheta)
			Case EnumMeasureType.MM_Diagonal
                MeasureAngle = emDiagonalTheta
				MakeMeasureDiagonalSubLine(k, MeasureAngle, MeasureRow, SubLineTheta)
				MakeMeasureDiagonalArrow(k, MeasureAngle, MeasureRow, SubLineTheta)
		End Select
		' The group is made from the objects just collected in SelectedObjectClass, and
		' MakeMeasure registers the measure against that same selection.
		MakeGroup()
		MakeMeasure(MeasureAngle, SubLineTheta)
		ToolBarFormatButtonsEnabledChange()
		SetGroupingButton()
	End Sub
	
	''' <summary>
	''' Decides whether the current selection may be grouped, reading the flagged groups in
	''' m_FlagGroupSelected and the objects listed in SelectedObjectClass.
	''' </summary>
	Private Function CanGrouping() As Boolean
		Dim i, j As Integer
		Dim k, Row, selectNum, selectObjectNum As Integer
		Dim objSelect As EnumObjectSelect
		Dim objClass As Object
		Row = 0
		selectNum = 0
		selectObjectNum = 0
        Dim FlagNoGrouping As Boolean = False
        CanGrouping = False

		' A selection that includes any mm_AddLine object is never groupable.
		If SelectedObjectClassIncludeClass(EnumObjectSelect.mm_AddLine) Then
			CanGrouping = False
			Exit Function
		End If
		
		' Counts how many groups are flagged as selected.
		For k = 0 To cDrawPicture.GetUbound(m_FlagGroupSelected, 0)
			If m_FlagGroupSelected(k) Then
				selectObjectNum = selectObjectNum + 1
			End If
		Next k
        ' With exactly one group flagged, grouping is refused when every resolved object is
        ' already grouped, as when one whole group is selected. A single ungrouped object sets
        ' FlagNoGrouping and falls through to the count below.
        If selectObjectNum = 1 Then
            For j = 0 To cDrawPicture.GetUbound(SelectedObjectClass, 1)
                objSelect = SelectedObjectClass(0, j)
                objClass = GetSelectedObjectClass(Row, j)
                If objClass IsNot Nothing Then
                    If objClass.FlagGrouped = False Then
                        FlagNoGrouping = True
                        objClass = Nothing
                        Exit For
                    End If
                    objClass = Nothing
                End If
            Next j
            If Not FlagNoGrouping Then
                CanGrouping = CanGrouping
                Exit Function
            End If
        End If
		' Otherwise grouping needs at least two objects that GetSelectedObjectClass resolves. For
		' example, a group plus one loose line counts 2 and returns True, while a lone line
		' returns False.
		For i = 0 To cDrawPicture.GetUbound(SelectedObjectClass, 1)
			objSelect = SelectedObjectClass(0, i)
			objClass = GetSelectedObjectClass(Row, i)
			If objClass IsNot Nothing Then
				selectNum = selectNum + 1
				If selectNum >= 2 Then
					CanGrouping = True
					Exit Function
				End If
				objClass = Nothing
			End If
		Next i
        CanGrouping = CanGrouping
    End Function
	
	''' <summary>
	''' Creates a new cGroup for the current selection.
	''' </summary>
	Private Sub MakeGroup()
		Dim objClass As cGroup
		Dim i As Integer
		
		i = 0
		' Raising the counter first gives the new group a number one past the last. That number
		' serves both as its key in colGroup(0) and as the number passed to RegGroupClass.
		GroupNum(i) = GroupNum(i) + 1
		objClass = New cGroup
		colGroup(i).Add(CStr(GroupNum(i)), objClass)
        RegGroupClass(i, objClass, GroupNum(i), SelectedObjectClass)
	End Sub
	
	''' <summary>
	''' Tilts the point (XX1, YY1) by Theta about the origin (OrgX, OrgY). It keeps its distance w
	''' along the measure axis and shifts it across by w·tan Theta.
	''' </summary>
	Private Sub GetMeasureXY(ByRef XX1 As Single, ByRef YY1 As Single, ByVal OrgX As Single, ByVal OrgY As Single, ByVal Theta As Single, ByVal MeasureType As EnumMeasureType)
		Dim X, Y, w As Single
		If Theta = 0 Then Exit Sub
		X = XX1 - OrgX
		Y = YY1 - OrgY
		w = Math.Sqrt(X * X + Y * Y)
		
		Select Case MeasureType
			Case EnumMeasureType.MM_Horz
				' The sign depends on the side of the origin, so points above and below stay on
				' one straight line through it. For example, with origin (100,150), point (100,50)
				' and Theta 0.1: w is 100 and tan 0.1 ≈ 0.1003, so XX1 becomes about 110.03.
				If YY1 < OrgY Then
					XX1 = XX1 + w * Math.Tan(Theta)
				Else
					XX1 = XX1 - w * Math.Tan(Theta)
				End If
			Case EnumMeasureType.MM_Vert
				' For vertical measures Y shifts instead: a point left of the origin moves up and
				' one to the right moves down, again keeping both on one line through the origin.
				If XX1 < OrgX Then
					YY1 = YY1 - w * Math.Tan(Theta)
				Else
					YY1 = YY1 + w * Math.Tan(Theta)
				End If
		End Select
	End Sub
	
	''' <summary>
	''' Snaps the point onto the origin's vertical line for horizontal measures or onto its
	''' horizontal line for vertical ones. Other types leave it unchanged.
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
	''' Adds the pending measure to colMeasure(0) under the next MeasureNum(0) key, stores the
	''' angles MakeMeasureGroup chose and links it to the objects in SelectedObjectClass. Clearing
	''' NewMeasureClass at the end makes a repeat call, or a repeat MakeMeasureGroup, stop at its
	''' guard instead of adding the same measure twice.
	''' </summary>
	Private Sub MakeMeasure(ByVal Angle As Single, ByVal SubLineTheta As Single)
		If NewMeasureClass Is Nothing Then Exit Sub
		Dim i As Integer
		
		i = 0
		MeasureNum(i) = MeasureNum(i) + 1
		colMeasure(i).Add(CStr(MeasureNum(i)), NewMeasureClass)
		NewMeasureClass.Angle = Angle
		NewMeasureClass.SubLineAngle = SubLineTheta
        RegMeasureClass(i, NewMeasureClass, MeasureNum(i), SelectedObjectClass)
		CopyArrowFontAttriFromMeasureObject(NewMeasureClass)
		NewMeasureClass = Nothing
	End Sub
	
	''' <summary>
	''' Copies the line style from NewMeasureClass, which must not be Nothing here. Only arrows also
	''' take the arrowhead styles, and both ends get the one ArrowHeadSize.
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
    ''' Creates one extension line per point in MeasurePointF, running from the dimension line at
    ''' MeasureHeightF.Y to the point. Each line goes into colLine(0) and into SelectedObjectClass
    ''' at column k, which advances.
    ''' </summary>
    Private Sub MakeMeasureHorzSubLine(ByRef k As Integer, ByVal MeasureRow As EnumMeasureRow, ByVal SubLineTheta As Single)
        Dim EndX, EndY, ExtendLen As Single
        Dim i As Integer, m As Integer
        Dim objClass As cLine
        Dim X1, X2, Y1, Y2, OrigX, OrigY As Single
        Dim Signature, VertLen As Single
        OrigX = HScrollValue
        OrigY = VScrollvalue
        ' RowLength and ExtendLength are converted to screen pixels with CMillToPixelY and
        ' PageScale, like the scaled point coordinates.
        VertLen = NewMeasureClass.RowLength * cPublicVar.CMillToPixelY * PageScale
        ExtendLen = NewMeasureClass.ExtendLength * cPublicVar.CMillToPixelY * PageScale

        m = 0
        For i = 0 To cDrawPicture.GetUbound(MeasurePointF, 0)
            MaxZorder(m) = MaxZorder(m) + 1
            objClass = New cLine
            X1 = GetScaleX(MeasurePointF(i).X)
            ' Signature is -1 when the point lies below the dimension line and 1 otherwise. For
            ' example, a point at Y 200 with the line at Y 100 gives -1, so VertLen moves the
            ' start up, away from the point.
            Signature = GetSignature(0, MeasurePointF(i).X, MeasurePointF(i).Y, MeasureHeightF)

            ' Only the first and last extension lines reach the second row in double-row mode;
            ' inner ones stop at the dimension line.
            If i = 0 Or i = cDrawPicture.GetUbound(MeasurePointF, 0) Then
                If MeasureRow = EnumMeasureRow.MM_Double Then
                    Y1 = GetScaleY(MeasureHeightF.Y) + VertLen * Signature
                ElseIf MeasureRow = EnumMeasureRow.MM_Single Then
                    Y1 = GetScaleY(MeasureHeightF.Y)
                End If
            Else
                Y1 = GetScaleY(MeasureHeightF.Y)
            End If
            X2 = X1
            Y2 = GetScaleY(MeasurePointF(i).Y)
            EndX = X2
            EndY = Y2
            ' Tilts the start about the measured point before the extension and size checks.
            ' MakeMeasureHorzArrow applies the same rule about the same point, so its ends follow
            ' these lines.
            GetMeasureXY(X1, Y1, EndX, EndY, SubLineTheta, EnumMeasureType.MM_Horz)
            GetSubLineEndXY(X1, Y1, X2, Y2, ExtendLen)
            CheckMeasuredObjectSize(X1, Y1, X2, Y2)
            With objClass
                ' Page units are the screen value plus the scroll offset, divided by PageScale.
                ' For example, X 50 with HScrollValue 150 at PageScale 2 stores 100.
                .PX1 = (OrigX + X1) / PageScale
                .PY1 = (OrigY + Y1) / PageScale
                .PX2 = (OrigX + X2) / PageScale
                .PY2 = (OrigY + Y2) / PageScale
                .BeginArrowHeadStyle = EnumArrowHeadStyle.mm_None
                .EndArrowHeadStyle = EnumArrowHeadStyle.mm_None
                .Zorder = MaxZorder(m)
            End With
            SetAttri(objClass, EnumObjectSelect.mm_Line)

            LineNum(m) = LineNum(m) + 1
            colLine(m).Add(LineNum(m).ToString, objClass)
            ' ReDim Preserve grows only the last dimension. Column k holds the object type in row
            ' 0 and its collection number in row 1.
            ReDim Preserve SelectedObjectClass(1, k)
            SelectedObjectClass(0, k) = EnumObjectSelect.mm_Line
            SelectedObjectClass(1, k) = LineNum(m)
            k = k + 1
            objClass = Nothing
        Next i
    End Sub

    ''' <summary>
    ''' Creates one arrow per adjacent pair of points along the dimension line, so n points give n-1
    ''' arrows, plus one overall arrow in double-row mode. m is never assigned and stays at its
    ''' default 0, the same index the extension lines use.
    ''' </summary>
    Private Sub MakeMeasureHorzArrow(ByRef k As Integer, ByVal MeasureRow As EnumMeasureRow, ByVal SubLineTheta As Single)
        Dim EndX, EndY As Single
        Dim i As Integer, m As Integer
        Dim objClass As cLine
        Dim X1, X2, Y1, Y2 As Single
        Dim OrigX, OrigY As Single
        OrigX = HScrollValue
        OrigY = VScrollvalue
        For i = 0 To cDrawPicture.GetUbound(MeasurePointF, 0) - 1
            MaxZorder(m) = MaxZorder(m) + 1
            objClass = New cLine
            X1 = GetScaleX(MeasurePointF(i).X)
            Y1 = GetScaleY(MeasureHeightF.Y)
            X2 = GetScaleX(MeasurePointF(i + 1).X)
            Y2 = Y1
            ' Each end is tilted about its own measured point, the same origin
            ' MakeMeasureHorzSubLine uses for its lines.
            GetMeasureXY(X1, Y1, X1, GetScaleY(MeasurePointF(i).Y), SubLineTheta, EnumMeasureType.MM_Horz)
            GetMeasureXY(X2, Y2, X2, GetScaleY(MeasurePointF(i + 1).Y), SubLineTheta, EnumMeasureType.MM_Horz)
            CheckMeasuredObjectSize(X1, Y1, X2, Y2)
            With objClass
                .PX1 = (OrigX + X1) / PageScale
                .PY1 = (OrigY + Y1) / PageScale
                .PX2 = (OrigX + X2) / PageScale
                .PY2 = (OrigY + Y2) / PageScale
                .Zorder = MaxZorder(m)
            End With
            SetAttri(objClass, EnumObjectSelect.mm_Arrow)

            ArrowNum(m) = ArrowNum(m) + 1
            colArrow(m).Add(ArrowNum(m).ToString, objClass)
            ReDim Preserve SelectedObjectClass(1, k)
            SelectedObjectClass(0, k) = EnumObjectSelect.mm_Arrow
            SelectedObjectClass(1, k) = ArrowNum(m)
            k = k + 1
            objClass = Nothing
        Next i

        If MeasureRow = EnumMeasureRow.MM_Double Then
            '2列の寸法線があるとき、最初と最後の寸法補助線の端点を、もう一本
            '寸法線で結ぶ。
            Dim VertLen As Single
            VertLen = NewMeasureClass.RowLength * cPublicVar.CMillToPixelY * PageScale
            ' The row offset points away from the measured points. If the first point is below the
            ' dimension line, VertLen turns negative and the overall arrow sits above it, matching
            ' the -1 Signature the extension lines get.
            If GetScaleY(MeasurePointF(0).Y) > GetScaleY(MeasureHeightF.Y) Then
                VertLen = VertLen * -1
            End If
            MaxZorder(m) = MaxZorder(m) + 1
            objClass = New cLine
            X1 = GetScaleX(MeasurePointF(0).X)
            Y1 = GetScaleY(MeasureHeightF.Y) + VertLen
            X2 = GetScaleX(MeasurePointF(cDrawPicture.GetUbound(MeasurePointF, 0)).X)
            Y2 = Y1
            GetMeasureXY(X1, Y1, X1, GetScaleY(MeasurePointF(0).Y), SubLineTheta, EnumMeasureType.MM_Horz)
            GetMeasureXY(X2, Y2, X2, GetScaleY(MeasurePointF(cDrawPicture.GetUbound(MeasurePointF, 0)).Y), SubLineTheta, EnumMeasureType.MM_Horz)

            CheckMeasuredObjectSize(X1, Y1, X2, Y2)
            With objClass
                .PX1 = (OrigX + X1) / PageScale
                .PY1 = (OrigY + Y1) / PageScale
                .PX2 = (OrigX + X2) / PageScale
                .PY2 = (OrigY + Y2) / PageScale
                .Zorder = MaxZorder(m)
            End With
            SetAttri(objClass, EnumObjectSelect.mm_Arrow)

            ArrowNum(m) = ArrowNum(m) + 1
            colArrow(m).Add(ArrowNum(m).ToString, objClass)
            ReDim Preserve SelectedObjectClass(1, k)
            SelectedObjectClass(0, k) = EnumObjectSelect.mm_Arrow
            SelectedObjectClass(1, k) = ArrowNum(m)
            k = k + 1
            objClass = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Mirrors MakeMeasureHorzSubLine with the axes swapped: each extension line runs horizontally
    ''' from the dimension line at MeasureHeightF.X to the point's X, on the point's row.
    ''' </summary>
    Private Sub MakeMeasureVertSubLine(ByRef k As Integer, ByVal MeasureRow As EnumMeasureRow, ByVal SubLineTheta As Single)
        Dim EndX, EndY, ExtendLen As Single
        Dim i As Integer, m As Integer
        Dim objClass As cLine
        Dim X1, X2, Y1, Y2, OrigX, OrigY As Single
        Dim Signature, VertLen As Single
        OrigX = HScrollValue
        OrigY = VScrollvalue
        VertLen = NewMeasureClass.RowLength * cPublicVar.CMillToPixelY * PageScale
        ExtendLen = NewMeasureClass.ExtendLength * cPublicVar.CMillToPixelY * PageScale

        m = 0
        For i = 0 To cDrawPicture.GetUbound(MeasurePointF, 0)
            MaxZorder(m) = MaxZorder(m) + 1
            objClass = New cLine
            ' At π/2, Signature is -1 for a point to the right of the dimension line. For example,
            ' X 300 with the line at X 200 gives -1, so the double-row start moves left, away from
            ' the point.
            Signature = GetSignature(1.5707964F, MeasurePointF(i).X, MeasurePointF(i).Y, MeasureHeightF)
            If i = 0 Or i = cDrawPicture.GetUbound(MeasurePointF, 0) Then
                If MeasureRow = EnumMeasureRow.MM_Double Then
                    X1 = GetScaleX(MeasureHeightF.X) + VertLen * Signature
                ElseIf MeasureRow = EnumMeasureRow.MM_Single Then
                    X1 = GetScaleX(MeasureHeightF.X)
                End If
            Else
                X1 = GetScaleX(MeasureHeightF.X)
            End If
            Y1 = GetScaleY(MeasurePointF(i).Y)
            X2 = GetScaleX(MeasurePointF(i).X)
            Y2 = Y1
            EndX = X2
            EndY = Y2
            GetMeasureXY(X1, Y1, EndX, EndY, SubLineTheta, EnumMeasureType.MM_Vert)
            GetSubLineEndXY(X1, Y1, X2, Y2, ExtendLen)
            CheckMeasuredObjectSize(X1, Y1, X2, Y2)
            With objClass
                .PX1 = (OrigX + X1) / PageScale
                .PY1 = (OrigY + Y1) / PageScale
                .PX2 = (OrigX + X2) / PageScale
                .PY2 = (OrigY + Y2) / PageScale
                .BeginArrowHeadStyle = EnumArrowHeadStyle.mm_None
                .EndArrowHeadStyle = EnumArrowHeadStyle.mm_None
                .Zorder = MaxZorder(m)
            End With
            SetAttri(objClass, EnumObjectSelect.mm_Line)

            LineNum(m) = LineNum(m) + 1
            colLine(m).Add(LineNum(m).ToString, objClass)
            ReDim Preserve SelectedObjectClass(1, k)
            SelectedObjectClass(0, k) = EnumObjectSelect.mm_Line
            SelectedObjectClass(1, k) = LineNum(m)
            k = k + 1
            objClass = Nothing
        Next i
    End Sub

    ''' <summary>
    ''' Vertical counterpart of MakeMeasureHorzArrow: arrows run down the line at MeasureHeightF.X
    ''' between consecutive point rows, n-1 of them plus the optional overall one.
    ''' </summary>
    Private Sub MakeMeasureVertArrow(ByRef k As Integer, ByVal MeasureRow As EnumMeasureRow, ByVal SubLineTheta As Single)
        Dim EndX, EndY As Single
        Dim i As Integer, m As Integer
        Dim objClass As cLine
        Dim X1, X2, Y1, Y2 As Single
        Dim OrigX, OrigY As Single
        OrigX = HScrollValue
        OrigY = VScrollvalue
        For i = 0 To cDrawPicture.GetUbound(MeasurePointF, 0) - 1
            MaxZorder(m) = MaxZorder(m) + 1
            objClass = New cLine
            X1 = GetScaleX(MeasureHeightF.X)
            Y1 = GetScaleY(MeasurePointF(i).Y)
            X2 = X1
            Y2 = GetScaleY(MeasurePointF(i + 1).Y)

            GetMeasureXY(X1, Y1, GetScaleX(MeasurePointF(i).X), Y1, SubLineTheta, EnumMeasureType.MM_Vert)
            GetMeasureXY(X2, Y2, GetScaleX(MeasurePointF(i + 1).X), Y2, SubLineTheta, EnumMeasureType.MM_Vert)
            CheckMeasuredObjectSize(X1, Y1, X2, Y2)
            With objClass
                .PX1 = (OrigX + X1) / PageScale
                .PY1 = (OrigY + Y1) / PageScale
                .PX2 = (OrigX + X2) / PageScale
                .PY2 = (OrigY + Y2) / PageScale
                .Zorder = MaxZorder(m)
            End With
            SetAttri(objClass, EnumObjectSelect.mm_Arrow)

            ArrowNum(m) = ArrowNum(m) + 1
            colArrow(m).Add(ArrowNum(m).ToString, objClass)
            ReDim Preserve SelectedObjectClass(1, k)
            SelectedObjectClass(0, k) = EnumObjectSelect.mm_Arrow
            SelectedObjectClass(1, k) = ArrowNum(m)
            k = k + 1
            objClass = Nothing
        Next i

        If MeasureRow = EnumMeasureRow.MM_Double Then
            '2列の寸法線があるとき、最初と最後の寸法補助線の端点を、もう一本
            '寸法線で結ぶ。
            Dim VertLen As Single
            VertLen = NewMeasureClass.RowLength * cPublicVar.CMillToPixelY * PageScale
            ' A first point to the right of the dimension line makes VertLen negative and moves
            ' the overall arrow left, as Signature does for the vertical extension lines.
            If GetScaleX(MeasurePointF(0).X) > GetScaleX(MeasureHeightF.X) Then
                VertLen = VertLen * -1
            End If
            MaxZorder(m) = MaxZorder(m) + 1
            objClass = New cLine
            X1 = GetScaleX(MeasureHeightF.X) + VertLen
            Y1 = GetScaleY(MeasurePointF(0).Y)

            X2 = X1
            Y2 = GetScaleY(MeasurePointF(cDrawPicture.GetUbound(MeasurePointF, 0)).Y)

            GetMeasureXY(X1, Y1, GetScaleX(MeasurePointF(0).X), Y1, SubLineTheta, EnumMeasureType.MM_Vert)
            GetMeasureXY(X2, Y2, GetScaleX(MeasurePointF(cDrawPicture.GetUbound(MeasurePointF, 0)).X), Y2, SubLineTheta, EnumMeasureType.MM_Vert)

            CheckMeasuredObjectSize(X1, Y1, X2, Y2)
            With objClass
                .PX1 = (OrigX + X1) / PageScale
                .PY1 = (OrigY + Y1) / PageScale
                .PX2 = (OrigX + X2) / PageScale
                .PY2 = (OrigY + Y2) / PageScale
                .Zorder = MaxZorder(m)
            End With
            SetAttri(objClass, EnumObjectSelect.mm_Arrow)

            ArrowNum(m) = ArrowNum(m) + 1
            colArrow(m).Add(ArrowNum(m).ToString, objClass)
            ReDim Preserve SelectedObjectClass(1, k)
            SelectedObjectClass(0, k) = EnumObjectSelect.mm_Arrow
            SelectedObjectClass(1, k) = ArrowNum(m)
            k = k + 1
            objClass = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Tells which side of the line through tmpMeasureHeightF at angle Theta the point (X1, Y1)
    ''' lies on. It uses the sign of the cross product of the direction (100, 100·tan Theta) with
    ''' the offset to the point; a zero result counts as 1.
    ''' </summary>
    Private Function GetSignature(ByVal Theta As Single, ByVal X1 As Single, ByVal Y1 As Single, ByVal tmpMeasureHeightF As PointF) As Single
        Dim X, Y, Z As Single
        X = 100
        ' The exact Single value of π/2 takes the fixed direction (0, -100) instead of a tangent,
        ' which would be huge near π/2.
        If Not (Theta = CSng(Math.PI / 2)) Then
            Y = X * Math.Tan(Theta)
        Else
            X = 0
            Y = -100
        End If
        Z = Y * (X1 - tmpMeasureHeightF.X) - X * (Y1 - tmpMeasureHeightF.Y)
        If Z < 0 Then
            GetSignature = -1
        Else
            GetSignature = 1
        End If
    End Function
    ''' <summary>
    ''' Builds extension lines for a measure at angle Theta. For each point, the offset Y3 comes
    ''' from GetVerticalLineFootH and is tilted by SubLineTheta about (0, 0) as if the measure were
    ''' horizontal. It is then passed with Theta to RotateXY to give screen offsets EndX, EndY from
    ''' the point.
    ''' </summary>
    Private Sub MakeMeasureDiagonalSubLine(ByRef k As Integer, ByVal Theta As Double, ByVal MeasureRow As EnumMeasureRow, ByVal SubLineTheta As Single)
        Dim EndX, EndY, ExtendLen As Double
        Dim i As Integer, m As Integer
        Dim objClass As cLine
        Dim X1, X2, Y1, Y2, Y3, OrigX, OrigY As Double
        Dim Signature, VertLen As Double
        Dim OrientationTheta, TempSubTheta As Single
        OrigX = HScrollValue
        OrigY = VScrollvalue
        VertLen = NewMeasureClass.RowLength * cPublicVar.CMillToPixelY * PageScale
        ExtendLen = NewMeasureClass.ExtendLength * cPublicVar.CMillToPixelY * PageScale

        m = 0
        For i = 0 To cDrawPicture.GetUbound(MeasurePointF, 0)
            MaxZorder(m) = MaxZorder(m) + 1
            objClass = New cLine
            Signature = GetSignature(CType(Theta, Single), MeasurePointF(i).X, MeasurePointF(i).Y, MeasureHeightF)
            '矢印の終端位置
            Y3 = GetVerticalLineFootH(MeasurePointF(i).X, MeasurePointF(i).Y, MeasureHeightF.X, MeasureHeightF.Y, Theta, True)
            ' As in the horizontal case, only the first and last lines get the extra row length in
            ' double-row mode, on the side Signature gives.
            If i = 0 Or i = cDrawPicture.GetUbound(MeasurePointF, 0) Then
                If MeasureRow = EnumMeasureRow.MM_Double Then
                    Y3 = Y3 + VertLen * Signature
                ElseIf MeasureRow = EnumMeasureRow.MM_Single Then
                End If
            End If
            TempSubTheta = 0
            OrientationTheta = Y3
            GetMeasureXY(TempSubTheta, OrientationTheta, 0, 0, SubLineTheta, EnumMeasureType.MM_Horz)
            RotateXY(TempSubTheta, OrientationTheta, Theta, EndX, EndY)
            X2 = GetScaleX(MeasurePointF(i).X) + EndX
            Y2 = GetScaleY(MeasurePointF(i).Y) + EndY
            X1 = GetScaleX(MeasurePointF(i).X) : Y1 = GetScaleY(MeasurePointF(i).Y)
            ' Here X2,Y2 is the dimension-line end and X1,Y1 the measured point. PX1/PY1 are
            ' stored from X2,Y2, so the saved line still starts at the dimension line as in the
            ' horizontal and vertical cases.
            GetSubLineEndXY(X2, Y2, X1, Y1, ExtendLen)
            CheckMeasuredObjectSize(X2, Y2, X1, Y1)

            With objClass
                .PX1 = (OrigX + X2) / PageScale
                .PY1 = (OrigY + Y2) / PageScale
                .PX2 = (OrigX + X1) / PageScale
                .PY2 = (OrigY + Y1) / PageScale
                .BeginArrowHeadStyle = EnumArrowHeadStyle.mm_None
                .EndArrowHeadStyle = EnumArrowHeadStyle.mm_None
                .Zorder = MaxZorder(m)
            End With
            SetAttri(objClass, EnumObjectSelect.mm_Line)

            LineNum(m) = LineNum(m) + 1
            colLine(m).Add(LineNum(m).ToString, objClass)

            ' As in the other builders, the line's type and number are appended at column k so
            ' MakeGroup and MakeMeasure see it.
            ReDim Preserve SelectedObjectClass(1, k)
            SelectedObjectClass(0, k) = EnumObjectSelect.mm_Line
            SelectedObjectClass(1, k) = LineNum(m)
            k = k + 1
            objClass = Nothing
        Next i

    End Sub

End Class
End Namespace

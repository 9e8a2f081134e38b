Option Strict Off
Option Explicit On
Namespace FreePhotomasterPro.NET
''' <summary>
''' More members of mObjectCommon: the selected objects, the pens of the drawing objects, the
''' start of a new object and the cursor over the selected objects.
''' </summary>
Partial Module mObjectCommon

    Public Const Pi As Double = Math.PI

    ''' <summary>
    ''' True while one line of a measurement is moved or stretched on its own (its measurement
    ''' follows), m_MeasuredLineObjNum being that line.
    ''' </summary>
    Public m_FlagSingleMeasuredLineMove As Boolean
    Public m_FlagSingleMeasuredLineSelected As Boolean
    Public m_MeasuredLineObjNum As Integer

    ''' <summary>
    ''' The object of selection entry j (SelectedObjectClass(0, j) its kind, (1, j) its number) on
    ''' page Index, or Nothing when there is no such entry or object.
    ''' </summary>
    Public Function GetSelectedObjectClass(ByVal Index As Integer, ByVal j As Integer) As Object
        If SelectedObjectClass Is Nothing Then Return Nothing
        If j < 0 Or j > cDrawPicture.GetUbound(SelectedObjectClass, 1) Then Return Nothing
        Try
            Return GetObjectClass(Index, CType(SelectedObjectClass(0, j), EnumObjectSelect), SelectedObjectClass(1, j))
        Catch
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' True when object ObjNum of kind ObjType is selected.
    ''' </summary>
    Public Function SelectedObjectClassIncludeNum(ByVal ObjType As EnumObjectSelect, ByVal ObjNum As Integer) As Boolean
        If SelectedObjectClass Is Nothing Then Return False
        For i As Integer = 0 To cDrawPicture.GetUbound(SelectedObjectClass, 1)
            If SelectedObjectClass(0, i) = ObjType And SelectedObjectClass(1, i) = ObjNum Then Return True
        Next i
        Return False
    End Function

    ''' <summary>
    ''' True when an object of kind ObjType is selected.
    ''' </summary>
    Public Function SelectedObjectClassIncludeClass(ByVal ObjType As EnumObjectSelect) As Boolean
        If SelectedObjectClass Is Nothing Then Return False
        For i As Integer = 0 To cDrawPicture.GetUbound(SelectedObjectClass, 1)
            If SelectedObjectClass(0, i) = ObjType Then Return True
        Next i
        Return False
    End Function

    ''' <summary>
    ''' True when no object of kind ObjType is selected.
    ''' </summary>
    Public Function SelectedObjectClassNotIncludeClass(ByVal ObjType As EnumObjectSelect) As Boolean
        Return Not SelectedObjectClassIncludeClass(ObjType)
    End Function

    ''' <summary>
    ''' Creates a GDI pen of the program's style: LineWeight points wide (at least one pixel) in
    ''' colour LineColor, with round ends; the flat dot style is a dotted line with square dots.
    ''' The caller selects it and deletes it.
    ''' </summary>
    Public Function SetPenStyle(ByVal PenStyle As cPenStyle, ByVal LineWeight As Single, ByVal LineColor As Integer) As Integer
        Dim lb As LOGBRUSH
        lb.lbStyle = BS_SOLID
        lb.lbColor = LineColor
        lb.lbHatch = 0
        Dim w As Integer = CInt(LineWeight * cPublicVar.CPointToPixelX)
        If w < 1 Then w = 1
        Select Case PenStyle
            Case cPenStyle.mm_PS_NULL
                Return cAPIFunctions.CreatePen(cPenStyle.mm_PS_NULL, 0, 0)
            Case cPenStyle.mm_PS_FLATDOT
                Dim st() As Integer = {w, w}
                Return ExtCreatePenIntRef(PS_GEOMETRIC Or PS_USERSTYLE Or PS_ENDCAP_FLAT Or PS_JOIN_MITER, w, lb, 2, st(0))
            Case Else
                Return ExtCreatePenInt(PS_GEOMETRIC Or CInt(PenStyle) Or PS_ENDCAP_ROUND Or PS_JOIN_ROUND, w, lb, 0, 0)
        End Select
    End Function

    ''' <summary>
    ''' The button of the pen-style panel for a pen style: solid, dash, dot, dash-dot, flat dot,
    ''' then none.
    ''' </summary>
    Public Function GetPenStyleIndex(ByVal PenStyle As cPenStyle) As Integer
        Select Case PenStyle
            Case cPenStyle.mm_PS_SOLID : Return 0
            Case cPenStyle.mm_PS_DASH : Return 1
            Case cPenStyle.mm_PS_DOT : Return 2
            Case cPenStyle.mm_PS_DASHDOT : Return 3
            Case cPenStyle.mm_PS_FLATDOT : Return 4
            Case Else : Return 5
        End Select
    End Function

    ''' <summary>
    ''' True when object ObjNum of kind ObjType is one of the drawing objects that make up the
    ''' blackboard of BKBoardPict (a pasted picture holding a blackboard).
    ''' </summary>
    Public Function IsReggedBKBoardObjectMember(ByVal BKBoardPict As cClipPic, ByVal ObjType As EnumObjectSelect, ByVal ObjNum As Integer) As Boolean
        If BKBoardPict Is Nothing Then Return False
        If BKBoardPict.m_cBKBoard Is Nothing Then Return False
        With BKBoardPict.m_cBKBoard
            For i As Integer = 0 To .MemberNum - 1
                If .MemberClass(i) = ObjType And .MemberObjNum(i) = ObjNum Then Return True
            Next i
        End With
        Return False
    End Function

    ''' <summary>
    ''' Starts a new object of kind ObjType on page Index: NewDrawClass becomes a new object of the
    ''' matching class (a polygon takes the chosen free-form and line types), marked as a
    ''' blackboard object when the blackboard editor is open, and (X, Y) becomes the mouse-down
    ''' point.
    ''' </summary>
    Public Sub InitialSettingForObjectDraw(ByVal Index As Integer, ByVal ObjType As EnumObjectSelect, ByVal X As Single, ByVal Y As Single)
        Dim obj As Object = Nothing
        Select Case ObjType
            Case EnumObjectSelect.mm_YokoTextBox, EnumObjectSelect.mm_TateTextBox
                Dim t As New cTextBox
                If ObjType = EnumObjectSelect.mm_TateTextBox Then t.Orientation = mYokoTextBoxObject.EnumOrientation.mm_Vertical
                obj = t
            Case EnumObjectSelect.mm_Arrow, EnumObjectSelect.mm_Line, EnumObjectSelect.mm_AddLine
                obj = New cLine
            Case EnumObjectSelect.mm_Ellipse
                obj = New cEllipse
            Case EnumObjectSelect.mm_Rect, EnumObjectSelect.mm_Brackets, EnumObjectSelect.mm_CurlyBrace, EnumObjectSelect.mm_LeftBracket
                obj = New cRect
            Case EnumObjectSelect.mm_ClipPic
                obj = New cClipPic
            Case EnumObjectSelect.mm_LineBalloon
                obj = New cLineBalloon
            Case EnumObjectSelect.mm_Polygon
                Dim p As New cPolygon
                p.FreeFormType = m_FreeFormType
                p.PolyLineType = mPolygonObject.m_FlagPolyLineType
                obj = p
            Case EnumObjectSelect.mm_Pole
                obj = New cPole
            Case EnumObjectSelect.mm_Lead
                obj = New cLead
        End Select
        NewDrawClass = obj
        If obj Is Nothing Then Exit Sub
        If ObjType <> EnumObjectSelect.mm_AddLine Then obj.FlagBKBoard = IsfrmBKBoardAutoShapeDrawShown()
        m_MouseDownX = X
        m_MouseDownY = Y
    End Sub

    Private Function HasTextShown(ByVal obj As Object, ByVal t As EnumObjectSelect) As Boolean
        Select Case t
            Case EnumObjectSelect.mm_YokoTextBox, EnumObjectSelect.mm_TateTextBox, EnumObjectSelect.mm_LineBalloon, EnumObjectSelect.mm_Lead
                Return True
            Case EnumObjectSelect.mm_Rect, EnumObjectSelect.mm_Ellipse, EnumObjectSelect.mm_Brackets, _
                 EnumObjectSelect.mm_CurlyBrace, EnumObjectSelect.mm_LeftBracket
                Return obj.FlagTextBoxShow
            Case EnumObjectSelect.mm_Arrow, EnumObjectSelect.mm_Line
                Return obj.FlagMeasured
        End Select
        Return False
    End Function

    ''' <summary>
    ''' True when a selected object of page Index has a fill that the fill colour can change.
    ''' </summary>
    Public Function IsBackColorValid(ByVal Index As Integer) As Boolean
        If SelectedObjectClass Is Nothing Then Return False
        For j As Integer = 0 To cDrawPicture.GetUbound(SelectedObjectClass, 1)
            Select Case CType(SelectedObjectClass(0, j), EnumObjectSelect)
                Case EnumObjectSelect.mm_YokoTextBox, EnumObjectSelect.mm_TateTextBox, EnumObjectSelect.mm_LineBalloon, _
                     EnumObjectSelect.mm_Rect, EnumObjectSelect.mm_Ellipse, EnumObjectSelect.mm_Brackets, _
                     EnumObjectSelect.mm_CurlyBrace, EnumObjectSelect.mm_LeftBracket, EnumObjectSelect.mm_Polygon, EnumObjectSelect.mm_Lead
                    Return True
                Case EnumObjectSelect.mm_Arrow, EnumObjectSelect.mm_Line
                    Dim obj As Object = GetSelectedObjectClass(Index, j)
                    If obj IsNot Nothing AndAlso obj.FlagMeasured Then Return True
            End Select
        Next j
        Return False
    End Function

    ''' <summary>
    ''' True when a selected object of page Index shows a text whose colour can be changed.
    ''' </summary>
    Public Function IsFontColorValid(ByVal Index As Integer) As Boolean
        If SelectedObjectClass Is Nothing Then Return False
        For j As Integer = 0 To cDrawPicture.GetUbound(SelectedObjectClass, 1)
            Dim obj As Object = GetSelectedObjectClass(Index, j)
            If obj Is Nothing Then Continue For
            If HasTextShown(obj, CType(SelectedObjectClass(0, j), EnumObjectSelect)) Then Return True
        Next j
        Return False
    End Function

    ''' <summary>
    ''' True when (X, Y) lies on one of the eight handles of the frame from (X1, Y1) to (X2, Y2).
    ''' </summary>
    Public Function IsPtInHandle(ByVal X As Single, ByVal Y As Single, ByVal X1 As Single, ByVal Y1 As Single, ByVal X2 As Single, ByVal Y2 As Single) As Boolean
        Dim xs() As Single = {X1, (X1 + X2) / 2, X2}
        Dim ys() As Single = {Y1, (Y1 + Y2) / 2, Y2}
        For Each hx As Single In xs
            For Each hy As Single In ys
                If hx = xs(1) And hy = ys(1) Then Continue For
                If Math.Abs(X - hx) <= HandleBT And Math.Abs(Y - hy) <= HandleBT Then Return True
            Next
        Next
        Return False
    End Function

    ''' <summary>
    ''' Sets the cursor for the mouse at (X, Y) over the selected objects of page Index and records
    ''' the part under it (the handle positions of each kind): the frame of a selected group first,
    ''' then each selected object until one is hit. The default cursor is set when none is.
    ''' </summary>
    Public Sub CursorInSelectedObject(ByVal Pict As PictureBox, ByVal Index As Integer, ByVal KeyValues As Keys, _
                                      ByVal X As Single, ByVal Y As Single, ByVal Xorg As Single, ByVal Yorg As Single)
        ArrowHandlePos = mArrowObject.EnumArrowHandlePos.mm_None
        LineBalloonHandlePos = mLineBalloonObject.BalloonHandlePos.mm_None
        LeadHandlePos = mLeadObject.EnumLeadHandlePos.mm_None
        RectHandlePos = mRectObject.EnumRectHandlePos.mm_None
        TateTextHandlePos = mYokoTextBoxObject.TextBoxHandlePos.mm_None
        YokoTextHandlePos = mYokoTextBoxObject.TextBoxHandlePos.mm_None
        If mGroupObject.CursorInGroup(Pict, Index, X, Y, Xorg, Yorg) Then Exit Sub
        If SelectedObjectClass Is Nothing Then
            Pict.Cursor = Cursors.Default
            Exit Sub
        End If
        For j As Integer = 0 To cDrawPicture.GetUbound(SelectedObjectClass, 1)
            Dim hit As Boolean = False
            Select Case CType(SelectedObjectClass(0, j), EnumObjectSelect)
                Case EnumObjectSelect.mm_YokoTextBox
                    hit = CursorInYokoTextBox(Pict, Index, KeyValues, X, Y, Xorg, Yorg, j)
                Case EnumObjectSelect.mm_TateTextBox
                    hit = CursorInTateTextBox(Pict, Index, KeyValues, X, Y, Xorg, Yorg, j)
                Case EnumObjectSelect.mm_LineBalloon
                    hit = mLineBalloonObject.CursorInLineBalloon(Pict, Index, KeyValues, X, Y, Xorg, Yorg, j)
                Case EnumObjectSelect.mm_Arrow, EnumObjectSelect.mm_Line
                    hit = CursorInArrow(Pict, Index, KeyValues, X, Y, Xorg, Yorg, j)
                Case EnumObjectSelect.mm_Ellipse, EnumObjectSelect.mm_Rect, EnumObjectSelect.mm_Brackets, _
                     EnumObjectSelect.mm_CurlyBrace, EnumObjectSelect.mm_LeftBracket, EnumObjectSelect.mm_ClipPic
                    hit = CursorInBoxObject(Pict, Index, KeyValues, X, Y, Xorg, Yorg, j)
                Case EnumObjectSelect.mm_Polygon
                    hit = mPolygonObject.CursorInPolygon(Pict, Index, KeyValues, X, Y, Xorg, Yorg, j)
                Case EnumObjectSelect.mm_Pole
                    hit = CursorInPole(Pict, Index, KeyValues, X, Y, Xorg, Yorg, j)
                Case EnumObjectSelect.mm_Lead
                    hit = mLeadObject.CursorInLead(Pict, Index, KeyValues, X, Y, Xorg, Yorg, j)
                Case EnumObjectSelect.mm_AddLine
                    hit = CursorInAddLine(Pict, Index, KeyValues, X, Y, Xorg, Yorg, j)
            End Select
            If hit Then Exit Sub
        Next j
        Pict.Cursor = Cursors.Default
    End Sub

End Module
End Namespace

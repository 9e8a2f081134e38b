Option Strict Off
Option Explicit On
Imports System.Drawing.Drawing2D
Namespace FreePhotomasterPro.NET
''' <summary>
''' Slanted labels with a leader line (傾斜文字) of the two pages. A label is drawn in three clicks:
''' the tip of the leader (m_LeadX1/Y1), the point where the text starts (m_LeadX2/Y2) and a
''' point giving the direction of the text (m_LeadX3/Y3).
''' </summary>
Module mLeadObject

    Public Enum EnumLeadHandlePos
        mm_None
        mm_No1Handle
        mm_No2Handle
        mm_InLead
    End Enum

    Public Enum EnumTargetLeadClass
        MM_NewLeadClass
        MM_SelectedLeadClass
    End Enum

    Public colLead(1) As Hashtable
    ''' <summary>
    ''' Highest label key ("1" to LeadNum) of each page.
    ''' </summary>
    Public LeadNum(1) As Integer
    Public LeadHandlePos As EnumLeadHandlePos
    Public TargetLeadClass As EnumTargetLeadClass

    ''' <summary>
    ''' The three clicks of the label being drawn (picture-box pixels) and whether each is set.
    ''' </summary>
    Public m_FlagLead1 As Boolean
    Public m_FlagLead2 As Boolean
    Public m_FlagLead3 As Boolean
    Public m_LeadX1 As Single
    Public m_LeadY1 As Single
    Public m_LeadX2 As Single
    Public m_LeadY2 As Single
    Public m_LeadX3 As Single
    Public m_LeadY3 As Single

    ''' <summary>
    ''' The angle (radians) at which the text of a label is drawn: its direction, turned by a half
    ''' turn when it would point left so that the text is never upside down.
    ''' </summary>
    Public Function VerifyLeadAngle(ByVal Angle As Double, ByVal FlagLineShow As Boolean) As Single
        Dim a As Double = Angle
        Do While a > Math.PI
            a -= 2 * Math.PI
        Loop
        Do While a <= -Math.PI
            a += 2 * Math.PI
        Loop
        If a > Math.PI / 2 Then a -= Math.PI
        If a <= -Math.PI / 2 Then a += Math.PI
        Return CSng(a)
    End Function

    ''' <summary>
    ''' The four corners (and the first again) of the text box of a label, in picture-box pixels,
    ''' turned about its text start point.
    ''' </summary>
    Public Function GetLeadTextCorners(ByVal objClass As cLead, ByVal tmpPageScale As Single, ByVal Xorg As Single, ByVal Yorg As Single) As PointF()
        Dim rf As RectangleF = objClass.GetTextRectF(tmpPageScale)
        Dim theta As Single = VerifyLeadAngle(objClass.Angle, objClass.FlagLineShow)
        Dim cx As Single = objClass.PX2 * tmpPageScale
        Dim cy As Single = objClass.PY2 * tmpPageScale
        Dim src() As PointF = {New PointF(rf.Left, rf.Top), New PointF(rf.Right, rf.Top), New PointF(rf.Right, rf.Bottom), New PointF(rf.Left, rf.Bottom), New PointF(rf.Left, rf.Top)}
        Dim dst(4) As PointF
        For i As Integer = 0 To 4
            Dim ax, ay As Double
            RotateXY(src(i).X - cx, src(i).Y - cy, theta, ax, ay)
            dst(i) = New PointF(CSng(Xorg + cx + ax), CSng(Yorg + cy + ay))
        Next i
        Return dst
    End Function

    ''' <summary>
    ''' The text box of the label being drawn (NewDrawClass) while the mouse is at (X, Y) for the
    ''' third click: its direction is from the second click to the mouse.
    ''' </summary>
    Public Sub GetVirtualLeadTextBackPolygon(ByVal objClass As Object, ByVal tmpPageScale As Single, ByRef Points() As PointF, ByVal X As Single, ByVal Y As Single)
        Dim lead As cLead = TryCast(objClass, cLead)
        If lead Is Nothing Or tmpPageScale = 0 Then Exit Sub
        Dim tmp As New cLead
        cAlbumObjectArray.cLeadCopy(lead, tmp)
        tmp.PX2 = m_LeadX2 / tmpPageScale
        tmp.PY2 = m_LeadY2 / tmpPageScale
        tmp.Angle = CSng(GetLeadAngle(m_LeadX2, m_LeadY2, X, Y))
        Dim pts() As PointF = GetLeadTextCorners(tmp, tmpPageScale, 0, 0)
        If Points Is Nothing OrElse Points.Length < 5 Then ReDim Points(4)
        For i As Integer = 0 To 4
            Points(i) = pts(i)
        Next i
    End Sub

    ''' <summary>
    ''' Draws a label with GDI+: the leader from (PX1, PY1) to (PX2, PY2) with its arrow head at the
    ''' tip, the text box (background and text) turned to the label's angle, and, when the line is
    ''' shown, the line under the text.
    ''' </summary>
    Public Sub GDIPlusDrawLead(ByVal g As Graphics, ByVal tmpPageScale As Single, ByVal objClass As cLead, _
                               Optional ByVal Xorg As Single = 0, Optional ByVal Yorg As Single = 0)
        If objClass Is Nothing Then Exit Sub
        Dim x1 As Single = Xorg + objClass.PX1 * tmpPageScale, y1 As Single = Yorg + objClass.PY1 * tmpPageScale
        Dim x2 As Single = Xorg + objClass.PX2 * tmpPageScale, y2 As Single = Yorg + objClass.PY2 * tmpPageScale
        Dim lw As Single = retLineWeight(objClass.LineWeightIndex)
        Dim lineColor As Integer = retColor(objClass.LineColorIndex)
        Dim corners() As PointF = GetLeadTextCorners(objClass, tmpPageScale, Xorg, Yorg)
        Dim back As Integer = retColor(objClass.BackColorIndex)
        If back <> -1 Then
            Dim c As Color = cAlbum2.ToColor(back)
            If objClass.FlagAlphaBlend Then c = Color.FromArgb(CInt(255 * (100 - objClass.AlphaBlendPercent) / 100), c)
            Using br As New SolidBrush(c)
                g.FillPolygon(br, corners)
            End Using
        End If
        If objClass.PenStyle <> cPenStyle.mm_PS_NULL Then
            Using p As Pen = CreateGDIPlusPen(objClass.PenStyle, lw * cPublicVar.CPointToPixelX * tmpPageScale, lineColor)
                g.DrawLine(p, x1, y1, x2, y2)
                ' the line under the text, from the text start to the end of the box
                g.DrawLine(p, corners(3), corners(2))
            End Using
            GDIPlusDrawOneArrowHead(g, objClass.BeginArrowHeadStyle, objClass.BeginArrowHeadSize, lw, lineColor, tmpPageScale, x2, y2, x1, y1)
        End If
        ' text
        Dim fs As FontStyle = FontStyle.Regular
        If objClass.RectFontBold Then fs = fs Or FontStyle.Bold
        If objClass.RectULine Then fs = fs Or FontStyle.Underline
        Dim fsize As Single = objClass.RectFontSize * tmpPageScale
        If fsize < 2 Then fsize = 2
        Dim theta As Single = VerifyLeadAngle(objClass.Angle, objClass.FlagLineShow)
        Dim state As GraphicsState = g.Save()
        Try
            g.TranslateTransform(x2, y2)
            g.RotateTransform(CSng(theta * 180 / Math.PI))
            Dim rf As RectangleF = objClass.GetTextRectF(tmpPageScale)
            rf.Offset(-objClass.PX2 * tmpPageScale, -objClass.PY2 * tmpPageScale)
            Using f As New Font(mFontName.GetFontNameArray(objClass.RectFontName), fsize, fs, GraphicsUnit.Point)
                Using br As New SolidBrush(cAlbum2.ToColor(Math.Max(0, retColor(objClass.RectFontColorIndex))))
                    Using sf As New StringFormat(StringFormat.GenericTypographic)
                        sf.Alignment = StringAlignment.Center
                        sf.LineAlignment = StringAlignment.Center
                        g.DrawString(objClass.strText, f, br, rf, sf)
                    End Using
                End Using
            End Using
        Finally
            g.Restore(state)
        End Try
    End Sub

    ''' <summary>
    ''' White square handles on the tip of the leader and on the text start point.
    ''' </summary>
    Public Sub DrawLeadHandle(ByVal Pict As PictureBox, ByVal pHDC As Integer, ByVal objClass As cLead, ByVal Xorg As Single, ByVal Yorg As Single)
        If objClass Is Nothing Then Exit Sub
        Dim pg As Single = GetPageScaleExtend(Pict)
        Dim hBrush As Integer = cAPIFunctions.CreateSolidBrush(RGB(255, 255, 255))
        Dim hOld As Integer = cAPIFunctions.SelectObject(pHDC, hBrush)
        Dim r As RECTEx
        Dim pts() As PointF = {New PointF(Xorg + objClass.PX1 * pg, Yorg + objClass.PY1 * pg), New PointF(Xorg + objClass.PX2 * pg, Yorg + objClass.PY2 * pg)}
        For Each p As PointF In pts
            cAPIFunctions.SetRect(r, CInt(p.X - HandleBT), CInt(p.Y - HandleBT), CInt(p.X + HandleBT), CInt(p.Y + HandleBT))
            cAPIFunctions.RectangleEx(pHDC, r.intLeft, r.intTop, r.intRight, r.intBottom)
        Next
        cAPIFunctions.SelectObject(pHDC, hOld)
        cAPIFunctions.DeleteObject(hBrush)
    End Sub

    Private Function IsPtInPolygonF(ByVal pts() As PointF, ByVal X As Single, ByVal Y As Single) As Boolean
        Dim inside As Boolean = False
        Dim j As Integer = pts.Length - 1
        For i As Integer = 0 To pts.Length - 1
            If ((pts(i).Y > Y) <> (pts(j).Y > Y)) AndAlso (X < (pts(j).X - pts(i).X) * (Y - pts(i).Y) / (pts(j).Y - pts(i).Y) + pts(i).X) Then inside = Not inside
            j = i
        Next i
        Return inside
    End Function

    ''' <summary>
    ''' Hit test of the labels of page Index, with the contract of IsArrowSelected: a hit on the
    ''' leader or the text box records the topmost label as candidate; a hit on a handle of a
    ''' selected label returns True with its number in cNum and sets LeadHandlePos.
    ''' </summary>
    Public Function IsLeadSelected(ByVal Pict As PictureBox, ByVal Index As Integer, ByVal X As Single, ByVal Y As Single, _
                                   ByVal Xorg As Single, ByVal Yorg As Single, ByRef cNum As Integer) As Boolean
        Dim myzorder As Integer
        Dim FlagBKBoard As Boolean = IsfrmBKBoardAutoShapeDrawShown()
        Dim BKBoardObj As cClipPic = GetBKBoardObject(Index)
        Dim pg As Single = GetPageScaleExtend(Pict)
        SelectedObjectNumCandidate(EnumObjectSelect.mm_Lead) = -1
        If colLead(Index) Is Nothing Then Return False
        For i As Integer = 1 To LeadNum(Index)
            Dim pr As cLead = colLead(Index).Item(CStr(i))
            If pr Is Nothing Then Continue For
            If FlagBKBoard = False Then
                If pr.FlagBKBoard Then Continue For
            Else
                If IsReggedBKBoardObjectMember(BKBoardObj, EnumObjectSelect.mm_Lead, i) Then Continue For
            End If
            Dim x1 As Single = Xorg + pr.PX1 * pg, y1 As Single = Yorg + pr.PY1 * pg
            Dim x2 As Single = Xorg + pr.PX2 * pg, y2 As Single = Yorg + pr.PY2 * pg
            If SelectedObjectClassIncludeNum(EnumObjectSelect.mm_Lead, i) And Not pr.FlagGrouped Then
                If Math.Abs(X - x1) <= HandleBT And Math.Abs(Y - y1) <= HandleBT Then
                    LeadHandlePos = EnumLeadHandlePos.mm_No1Handle
                    cNum = i
                    Return True
                End If
                If Math.Abs(X - x2) <= HandleBT And Math.Abs(Y - y2) <= HandleBT Then
                    LeadHandlePos = EnumLeadHandlePos.mm_No2Handle
                    cNum = i
                    Return True
                End If
            End If
            If IsPtInArrow(x1, y1, x2, y2, X, Y) Or IsPtInPolygonF(GetLeadTextCorners(pr, pg, Xorg, Yorg), X, Y) Then
                If pr.Zorder > myzorder Then
                    myzorder = pr.Zorder
                    SelectedObjectNumCandidate(EnumObjectSelect.mm_Lead) = i
                    TextBoxModeCandidate(EnumObjectSelect.mm_Lead) = SelectedMode.mm_None
                End If
            End If
        Next i
        Return False
    End Function

    ''' <summary>
    ''' Sets the cursor over selected label objNum and records the part under it in LeadHandlePos.
    ''' </summary>
    Public Function CursorInLead(ByVal Pict As PictureBox, ByVal Index As Integer, ByVal KeyValues As Keys, ByVal X As Single, ByVal Y As Single, _
                                 ByVal Xorg As Single, ByVal Yorg As Single, ByVal objNum As Integer) As Boolean
        Dim pr As cLead = GetSelectedObjectClass(Index, objNum)
        If pr Is Nothing Then Return False
        Dim pg As Single = GetPageScaleExtend(Pict)
        Dim x1 As Single = Xorg + pr.PX1 * pg, y1 As Single = Yorg + pr.PY1 * pg
        Dim x2 As Single = Xorg + pr.PX2 * pg, y2 As Single = Yorg + pr.PY2 * pg
        LeadHandlePos = EnumLeadHandlePos.mm_None
        If Not pr.FlagGrouped Then
            If Math.Abs(X - x1) <= HandleBT And Math.Abs(Y - y1) <= HandleBT Then
                LeadHandlePos = EnumLeadHandlePos.mm_No1Handle
                Pict.Cursor = Cursors.Cross
                Return True
            End If
            If Math.Abs(X - x2) <= HandleBT And Math.Abs(Y - y2) <= HandleBT Then
                LeadHandlePos = EnumLeadHandlePos.mm_No2Handle
                Pict.Cursor = Cursors.Cross
                Return True
            End If
        End If
        If IsPtInArrow(x1, y1, x2, y2, X, Y) Or IsPtInPolygonF(GetLeadTextCorners(pr, pg, Xorg, Yorg), X, Y) Then
            LeadHandlePos = EnumLeadHandlePos.mm_InLead
            Pict.Cursor = Cursors.SizeAll
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Computes into ArrowSnX/Y (tip), ArrowEnX/Y (text start) and ArrowAngle (text direction) the
    ''' place of selected label objNum for a release at (X, Y): a handle moves its point, the body
    ''' moves the whole label, a group handle scales it with the group. False when nothing moves.
    ''' </summary>
    Public Function SetLeadLocation(ByVal Pict As PictureBox, ByVal Index As Integer, ByVal X As Single, ByVal Y As Single, _
                                    ByVal Xorg As Single, ByVal Yorg As Single, ByVal objNum As Integer) As Boolean
        Dim pr As cLead = GetSelectedObjectClass(Index, objNum)
        ArrowSnX = 0 : ArrowSnY = 0 : ArrowEnX = 0 : ArrowEnY = 0
        If pr Is Nothing Then Return False
        Dim pg As Single = GetPageScaleExtend(Pict)
        Dim x1 As Single = Xorg + pr.PX1 * pg, y1 As Single = Yorg + pr.PY1 * pg
        Dim x2 As Single = Xorg + pr.PX2 * pg, y2 As Single = Yorg + pr.PY2 * pg
        Dim mx As Single = X - m_MouseDownX, my As Single = Y - m_MouseDownY
        ArrowAngle = pr.Angle
        If pr.FlagGrouped And GroupRectHandlePos <> EnumRectHandlePos.mm_None Then
            Dim r As RECTF = SetRectF(x1, y1, x2, y2)
            SetOnCaseKeyValue(m_FlagKeysShift, r, GetGroupBoundaryRect(Index, pr, Xorg, Yorg, pg), True, mx, my, GroupRectHandlePos)
            ArrowSnX = r.LeftF : ArrowSnY = r.TopF : ArrowEnX = r.RightF : ArrowEnY = r.BottomF
            Return True
        End If
        Select Case LeadHandlePos
            Case EnumLeadHandlePos.mm_No1Handle
                If pr.FlagGrouped Then Return False
                x1 += mx : y1 += my
                If m_FlagKeysShift Then AngleByStep(x2, y2, x1, y1)
            Case EnumLeadHandlePos.mm_No2Handle
                If pr.FlagGrouped Then Return False
                x2 += mx : y2 += my
                If m_FlagKeysShift Then AngleByStep(x1, y1, x2, y2)
            Case EnumLeadHandlePos.mm_InLead
                x1 += mx : y1 += my : x2 += mx : y2 += my
            Case Else
                Return False
        End Select
        ArrowSnX = x1 : ArrowSnY = y1 : ArrowEnX = x2 : ArrowEnY = y2
        Return True
    End Function

    ''' <summary>
    ''' Draws in XOR the leader and text box that selected label objNum would take for a release at
    ''' (X, Y).
    ''' </summary>
    Public Sub LeadDrawMoveLine(ByVal Pict As PictureBox, ByVal pHDC As Integer, ByVal Index As Integer, ByVal KeyValues As Keys, _
                                ByVal X As Single, ByVal Y As Single, ByVal Xorg As Single, ByVal Yorg As Single, _
                                ByVal objNum As Integer, ByVal blnFlag As Boolean)
        Dim pr As cLead = GetSelectedObjectClass(Index, objNum)
        If pr Is Nothing Then Exit Sub
        Dim oldShift As Boolean = m_FlagKeysShift
        m_FlagKeysShift = ((KeyValues And Keys.Shift) = Keys.Shift)
        Dim ok As Boolean = SetLeadLocation(Pict, Index, X, Y, Xorg, Yorg, objNum)
        m_FlagKeysShift = oldShift
        If Not ok Then Exit Sub
        If blnFlag Then Pict.Cursor = If(LeadHandlePos = EnumLeadHandlePos.mm_InLead, Cursors.SizeAll, Cursors.Cross)
        Dim pg As Single = GetPageScaleExtend(Pict)
        Dim tmp As New cLead
        cAlbumObjectArray.cLeadCopy(pr, tmp)
        tmp.PX1 = (ArrowSnX - Xorg) / pg : tmp.PY1 = (ArrowSnY - Yorg) / pg
        tmp.PX2 = (ArrowEnX - Xorg) / pg : tmp.PY2 = (ArrowEnY - Yorg) / pg
        Dim corners() As PointF = GetLeadTextCorners(tmp, pg, Xorg, Yorg)
        Dim CDC As Integer = SetROP2NOT(pHDC)
        Dim pen1 As Integer = cAPIFunctions.CreatePen(cAPIFunctions.PS_SOLID, 1, cAlbum2.FromColor(Color.Black))
        Dim pen As Integer = cAPIFunctions.SelectObject(pHDC, pen1)
        Dim pp As Point
        cAPIFunctions.MoveToEx(pHDC, CInt(ArrowSnX), CInt(ArrowSnY), pp)
        cAPIFunctions.LineTo(pHDC, CInt(ArrowEnX), CInt(ArrowEnY))
        cAPIFunctions.MoveToEx(pHDC, CInt(corners(0).X), CInt(corners(0).Y), pp)
        For i As Integer = 1 To 4
            cAPIFunctions.LineTo(pHDC, CInt(corners(i).X), CInt(corners(i).Y))
        Next i
        cAPIFunctions.SelectObject(pHDC, pen)
        cAPIFunctions.DeleteObject(pen1)
        cAPIFunctions.SetROP2(pHDC, CDC)
    End Sub

End Module
End Namespace

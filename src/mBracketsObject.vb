Option Strict Off
Option Explicit On
Namespace FreePhotomasterPro.NET
''' <summary>
''' Round brackets (大括弧) of the two pages. They are cRect objects drawn as a pair of brackets
''' facing each other, with rounded ends of radius GetR.
''' </summary>
Module mBracketsObject

    Public colBrackets(1) As Hashtable
    ''' <summary>
    ''' Highest bracket key ("1" to BracketsNum) of each page.
    ''' </summary>
    Public BracketsNum(1) As Integer

    ''' <summary>
    ''' Share of the shorter side of the frame taken by the rounded ends of brackets and braces
    ''' (7%, as GetCurlyBraceFromTextBoxRect lays them out).
    ''' </summary>
    Public Const BracketRatio As Single = 0.07F

    ''' <summary>
    ''' Radius of the rounded ends for a frame from (X1, Y1) to (X2, Y2): 7% of its shorter side.
    ''' </summary>
    Public Function GetR(ByVal X1 As Single, ByVal Y1 As Single, ByVal X2 As Single, ByVal Y2 As Single) As Single
        Dim w As Single = Math.Abs(X2 - X1)
        Dim h As Single = Math.Abs(Y2 - Y1)
        Return Math.Min(w, h) * BracketRatio
    End Function

    ''' <summary>
    ''' Adds the points of a quarter circle from angle a0 to a1 (degrees, 0 = right, 90 = down) about
    ''' (Xc, Yc) to pts.
    ''' </summary>
    Friend Sub AddArcPoints(ByVal pts As List(Of Point), ByVal Xc As Single, ByVal Yc As Single, ByVal r As Single, ByVal a0 As Single, ByVal a1 As Single)
        Dim n As Integer = 8
        For i As Integer = 0 To n
            Dim a As Double = (a0 + (a1 - a0) * i / n) * Math.PI / 180.0
            pts.Add(New Point(CInt(Xc + r * Math.Cos(a)), CInt(Yc + r * Math.Sin(a))))
        Next i
    End Sub

    Friend Sub DrawPointList(ByVal pHDC As Integer, ByVal pts As List(Of Point))
        If pts.Count = 0 Then Exit Sub
        Dim pp As Point
        cAPIFunctions.MoveToEx(pHDC, pts(0).X, pts(0).Y, pp)
        For i As Integer = 1 To pts.Count - 1
            cAPIFunctions.LineTo(pHDC, pts(i).X, pts(i).Y)
        Next i
    End Sub

    ''' <summary>
    ''' Draws the two brackets of the frame with the pen selected into pHDC: each side is a vertical
    ''' stroke with its ends turned inwards by a quarter circle of radius GetR.
    ''' </summary>
    Public Sub DrawBracketsSkelton(ByVal pHDC As Integer, ByVal X1 As Single, ByVal Y1 As Single, ByVal X2 As Single, ByVal Y2 As Single)
        If X1 = 0 And Y1 = 0 And X2 = 0 And Y2 = 0 Then Exit Sub
        Dim r As Single = GetR(X1, Y1, X2, Y2)
        Dim pts As New List(Of Point)
        ' left bracket: top end, down the side, bottom end
        AddArcPoints(pts, X1 + r, Y1 + r, r, 270, 180)
        AddArcPoints(pts, X1 + r, Y2 - r, r, 180, 90)
        DrawPointList(pHDC, pts)
        pts.Clear()
        ' right bracket
        AddArcPoints(pts, X2 - r, Y1 + r, r, 270, 360)
        AddArcPoints(pts, X2 - r, Y2 - r, r, 0, 90)
        DrawPointList(pHDC, pts)
    End Sub

    Public Function IsBracketsSelected(ByVal Pict As PictureBox, ByVal Index As Integer, ByVal X As Single, ByVal Y As Single, _
                                       ByVal Xorg As Single, ByVal Yorg As Single, ByRef cNum As Integer) As Boolean
        Return IsBoxObjectSelected(EnumObjectSelect.mm_Brackets, Pict, Index, X, Y, Xorg, Yorg, cNum)
    End Function

    Public Sub SetBracketsRect(ByVal Pict As PictureBox, ByVal Index As Integer, ByVal X As Single, ByVal Y As Single, _
                               ByVal Xorg As Single, ByVal Yorg As Single, ByVal objNum As Integer)
        Dim pcObj As Object = GetSelectedObjectClass(Index, objNum)
        If pcObj Is Nothing Then Exit Sub
        CalcBoxObjectRect(Pict, Index, X, Y, Xorg, Yorg, objNum, m_FlagKeysShift, pcObj.FlagTextBoxShow)
    End Sub

    ''' <summary>
    ''' Sizes the brackets (keeping the top-left corner) so that a text of pW by pH fits between
    ''' them: the rounded ends take GetR at the top and bottom and the strokes half the line weight
    ''' on each side.
    ''' </summary>
    Public Sub GetBracketsFromTextBoxRect(ByVal pW As Single, ByVal pH As Single, ByVal mObj As cRect)
        Dim Sa As Single = retLineWeight(mObj.LineWeightIndex) * cPublicVar.CPointToPixelY / 2
        If Sa < 1 Then Sa = 1
        Dim H As Single = pH / (1 - 2 * BracketRatio)
        Dim W As Single = pW + 2 * Sa + 2 * H * BracketRatio
        If W < H Then
            ' The shorter side decides the radius: recompute with the width.
            W = (pW + 2 * Sa) / (1 - 2 * BracketRatio)
            H = pH + 2 * W * BracketRatio
        End If
        mObj.PX2 = mObj.PX1 + W
        mObj.PY2 = mObj.PY1 + H
    End Sub

End Module
End Namespace

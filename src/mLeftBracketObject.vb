Option Strict Off
Option Explicit On
Namespace FreePhotomasterPro.NET
''' <summary>
''' Left brackets (左大括弧) of the two pages: cRect objects drawn as one bracket from PX1 to PX2,
''' with their text box running from PX1 to TX2.
''' </summary>
Module mLeftBracketObject

    Public colLeftBracket(1) As Hashtable
    ''' <summary>
    ''' Highest left-bracket key ("1" to LeftBracketNum) of each page.
    ''' </summary>
    Public LeftBracketNum(1) As Integer
    ''' <summary>
    ''' Right edge of the text box of the last dragged left bracket, in picture-box pixels.
    ''' </summary>
    Public LeftBracketTextRight As Single

    ''' <summary>
    ''' Radius of the rounded ends of a left bracket from Y1 to Y2: 7% of its height.
    ''' </summary>
    Public Function GetLeftR(ByVal Y1 As Single, ByVal Y2 As Single) As Single
        Return Math.Abs(Y2 - Y1) * mBracketsObject.BracketRatio
    End Function

    ''' <summary>
    ''' Draws the bracket with the pen selected into pHDC: a vertical stroke at X1 whose ends turn
    ''' towards X2 in quarter circles. FlagFill (the outline drawn for a fill) makes no difference
    ''' to the shape.
    ''' </summary>
    Public Sub DrawLeftBracketSkelton(ByVal pHDC As Integer, ByVal X1 As Single, ByVal Y1 As Single, ByVal X2 As Single, ByVal Y2 As Single, _
                                      Optional ByVal FlagFill As Boolean = False)
        If X1 = 0 And Y1 = 0 And X2 = 0 And Y2 = 0 Then Exit Sub
        Dim r As Single = Math.Min(GetLeftR(Y1, Y2), Math.Abs(X2 - X1))
        Dim pts As New List(Of Point)
        pts.Add(New Point(CInt(X2), CInt(Y1)))
        mBracketsObject.AddArcPoints(pts, X1 + r, Y1 + r, r, 270, 180)
        mBracketsObject.AddArcPoints(pts, X1 + r, Y2 - r, r, 180, 90)
        pts.Add(New Point(CInt(X2), CInt(Y2)))
        mBracketsObject.DrawPointList(pHDC, pts)
    End Sub

    Public Function IsLeftBracketSelected(ByVal Pict As PictureBox, ByVal Index As Integer, ByVal X As Single, ByVal Y As Single, _
                                          ByVal Xorg As Single, ByVal Yorg As Single, ByRef cNum As Integer) As Boolean
        Return IsBoxObjectSelected(EnumObjectSelect.mm_LeftBracket, Pict, Index, X, Y, Xorg, Yorg, cNum)
    End Function

    ''' <summary>
    ''' Like SetRectRect, and keeps in LeftBracketTextRight the right edge of the text box: it
    ''' keeps its distance from the bracket's right side.
    ''' </summary>
    Public Sub SetLeftBracketRect(ByVal Pict As PictureBox, ByVal Index As Integer, ByVal X As Single, ByVal Y As Single, _
                                  ByVal Xorg As Single, ByVal Yorg As Single, ByVal objNum As Integer)
        Dim pcObj As Object = GetSelectedObjectClass(Index, objNum)
        If pcObj Is Nothing Then Exit Sub
        Dim pg As Single = GetPageScaleExtend(Pict)
        CalcBoxObjectRect(Pict, Index, X, Y, Xorg, Yorg, objNum, m_FlagKeysShift, pcObj.FlagTextBoxShow)
        LeftBracketTextRight = RectRight + (pcObj.TX2 - pcObj.PX2) * pg
    End Sub

    ''' <summary>
    ''' Sizes the left bracket (keeping its top-left corner) so that a text of pW by pH fits in its
    ''' text box: the text box runs from PX1 to TX2 and is inset by the end radius at the top and
    ''' bottom.
    ''' </summary>
    Public Sub GetLeftBracketFromTextBoxRect(ByVal pW As Single, ByVal pH As Single, ByVal mObj As cRect)
        Dim H As Single = pH / (1 - 2 * mBracketsObject.BracketRatio)
        mObj.PY2 = mObj.PY1 + H
        mObj.PX2 = mObj.PX1 + GetLeftR(0, H)
        mObj.TX2 = mObj.PX1 + pW
    End Sub

End Module
End Namespace

Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
''' <summary>
''' パノラマ写真（２点指定）の幾何計算。２枚の写真にそれぞれ２点ずつ指定した目印の線から、
''' ２枚目を回す角度（kaiten）と、目印の線が画像の縁と交わる点（Kouten1）を求める。
''' 座標は画面と同じく右向きが X、下向きが Y。
''' </summary>
Module mPanoramaCalc

    ''' <summary>
    ''' ２枚目の目印の線 pt3→pt4 を１枚目の目印の線 pt1→pt2 と同じ向きにするための回転角（度、
    ''' 時計回りが正、0 以上 360 未満）。mArrowObject.RotateXY と albumtif.RotateAnyAngle は
    ''' この向きに回す。
    ''' </summary>
    Public Function kaiten(ByVal pt1 As PointF, ByVal pt2 As PointF, ByVal pt3 As PointF, ByVal pt4 As PointF) As Single
        Dim a1 As Double = Math.Atan2(pt2.Y - pt1.Y, pt2.X - pt1.X)
        Dim a2 As Double = Math.Atan2(pt4.Y - pt3.Y, pt4.X - pt3.X)
        Dim deg As Double = (a1 - a2) * 180.0 / Math.PI
        Do While deg < 0
            deg += 360
        Loop
        Do While deg >= 360
            deg -= 360
        Loop
        Return CSng(deg)
    End Function

    ''' <summary>
    ''' 点 P1, P2 を通る直線（目印の線を延ばしたもの）が線分 P3-P4（画像の縁）と交わるとき True を
    ''' 返し、交点を CrossPoint に入れる。平行なとき、交点が線分の外のときは False。
    ''' </summary>
    Public Function Kouten1(ByVal P1 As PointF, ByVal P2 As PointF, ByVal P3 As PointF, ByVal P4 As PointF, ByRef CrossPoint As PointF) As Boolean
        Dim dx1 As Double = P2.X - P1.X
        Dim dy1 As Double = P2.Y - P1.Y
        Dim dx2 As Double = P4.X - P3.X
        Dim dy2 As Double = P4.Y - P3.Y
        Dim den As Double = dx1 * dy2 - dy1 * dx2
        If Math.Abs(den) < 0.000000001 Then Return False
        ' P3 + t * (P4 - P3) が直線上にある t（0 ～ 1 なら線分上）
        Dim t As Double = (dx1 * (P1.Y - P3.Y) - dy1 * (P1.X - P3.X)) / den
        If t < -0.000001 Or t > 1.000001 Then Return False
        CrossPoint = New PointF(CSng(P3.X + t * dx2), CSng(P3.Y + t * dy2))
        Return True
    End Function

End Module
End Namespace

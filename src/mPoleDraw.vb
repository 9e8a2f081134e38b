' Paints a pole as a rotated rectangle filled with alternating colour bands and outlined by a pen.
' DrawPole works in a local frame centred on the pole's midpoint, with x along the pole from -rr/2
' to rr/2 and y across it at ±width/2, and turns each corner into page coordinates through
' mArrowObject.RotateXY using the angle from mPoleObject.GetPoleAngle. Band spacing and the
' excluded length are rescaled from object units to pixels before the bands are laid out.
Namespace FreePhotomasterPro.NET
Module mPoleDraw

    Public Const m_EndRightAngle As Single = Math.PI / 3.0 ' 60
    Public Sub DrawPole(ByVal g As Graphics, ByVal tmpPageScale As Single, ByVal cObject As cPole, Optional ByVal Xorg As Single = 0, _
       Optional ByVal Yorg As Single = 0)

        Dim a As Single, b As Single, X1 As Single, Y1 As Single, X2 As Single, Y2 As Single
        Dim lLineWeight As Single 'ペンの太さ
        Dim lLineColor As Color  '線の色
        Dim lPoleBackColor As Color '電柱の色
        Dim lPoleForeColor As Color '電柱の色

        Dim lDistance As Single  '電柱の距離
        Dim lPoleWidth As Single '電柱の幅
        Dim lPoleInterval As Single '縞の間隔
        Dim lExcludedDistance As Single '除外距離
        Dim lPenStyle As mObjectCommon.cPenStyle 'Enum cPenStyle
        Dim PL() As PointF
        Dim PC() As PointF
        Dim aa As SolidBrush
        Dim bb As SolidBrush
        Dim SaveSmoothingMode As Drawing2D.SmoothingMode
        Dim mlX1 As Single
        Dim mlY1 As Single
        Dim mlX2 As Single
        Dim mlY2 As Single
        Dim PantAngle As Double

        ReDim PL(3)
        ReDim PC(3)

        ' Antialiasing applies only to this drawing; the caller's mode is restored at the end.
        SaveSmoothingMode = g.SmoothingMode
        g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias


        With cObject '電柱オブジェクト

            mlX1 = Xorg + .PX1 * tmpPageScale '回転中心から矩形開始点座標のオフセット取得
            mlY1 = Yorg + .PY1 * tmpPageScale '回転中心から矩形開始点座標のオフセット取得
            mlX2 = Xorg + .PX2 * tmpPageScale '回転中心から矩形終了点座標のオフセット取得
            mlY2 = Yorg + .PY2 * tmpPageScale '回転中心から矩形終了点座標のオフセット取得
            lLineWeight = mObjectDraw.retLineWeight(.LineWeightIndex) * tmpPageScale
            lLineColor = cAlbum2.ToColor(mObjectDraw.retColor(.LineColorIndex))
            If .PoleBackColorIndex <> -1 Then
                lPoleBackColor = cAlbum2.ToColor(mObjectDraw.retColor(.PoleBackColorIndex))
            End If

            lPoleForeColor = cAlbum2.ToColor(mObjectDraw.retColor(.PoleForeColorIndex))
            lDistance = .Distance
            lPoleWidth = .PoleWidth * cPublicVar.CMillToPixelX * tmpPageScale
            ' The width is held at 2 pixels or more so the pole stays visible at small scales.
            If lPoleWidth < 2 Then lPoleWidth = 2
            lPoleInterval = .PoleInterval
            lExcludedDistance = .ExcludedDistance
            lPenStyle = .PenStyle

            ' StartColorIndex 0 starts the first band with the fore colour, anything else with the
            ' back colour; a back index of -1 leaves that brush Nothing, so its bands stay
            ' unpainted.
            If .StartColorIndex = 0 Then
                aa = New SolidBrush(lPoleForeColor)
                If .PoleBackColorIndex <> -1 Then
                    bb = New SolidBrush(lPoleBackColor)
                Else
                    bb = Nothing
                End If
            Else
                If .PoleBackColorIndex <> -1 Then
                    aa = New SolidBrush(lPoleBackColor)
                Else
                    aa = Nothing
                End If
                bb = New SolidBrush(lPoleForeColor)
            End If
        End With


        X1 = (mlX1 + mlX2) / 2
        Y1 = (mlY1 + mlY2) / 2

        Dim rr As Single
        rr = Math.Sqrt((mlX1 - mlX2) * (mlX1 - mlX2) + (mlY1 - mlY2) * (mlY1 - mlY2))
        ' Rescales by pixel length rr over .Distance, so Distance must be nonzero; e.g. rr = 200,
        ' Distance = 10, PoleInterval = 2 gives 40 pixels per band.
        lPoleInterval = lPoleInterval * rr / lDistance
        lExcludedDistance = lExcludedDistance * rr / lDistance

        PantAngle = mPoleObject.GetPoleAngle(mlX1, mlY1, mlX2, mlY2)

        Dim m_EndRightval As Single
        If cObject.FlagEndRightAngle Then
            m_EndRightval = 0
        Else
            ' Within ±60 degrees the band edges are slanted by ±width/2·tan(angle) at the two
            ' sides; since tan(60°) ≈ 1.73, the shift stays under about 0.87 of the width.
            ' Otherwise, or with FlagEndRightAngle, edges stay square.
            If -m_EndRightAngle <= PantAngle And PantAngle <= m_EndRightAngle Then
                m_EndRightval = -lPoleWidth / 2 * Math.Tan(PantAngle)
            Else
                m_EndRightval = 0
            End If
        End If
        Dim FirstInterval As Single
        ' Shortens the first band so bands line up with multiples of the interval counted from
        ' ExcludedDistance before the start; e.g. interval 40 with excluded 10 gives 30, and with
        ' excluded 60 gives 2 × 40 − 60 = 20.
        If lExcludedDistance < lPoleInterval Then
            FirstInterval = lPoleInterval - lExcludedDistance '初期位置の間隔を求める。
        Else
            FirstInterval = Math.Ceiling(lExcludedDistance / lPoleInterval) * lPoleInterval - lExcludedDistance
        End If

        Dim n As Integer
        ' Counts full bands after the first; e.g. rr = 200, first 20, interval 40 gives Floor(180
        ' / 40) = 4, leaving a last partial band from 180 to 200.
        n = Math.Floor((rr - FirstInterval) / lPoleInterval)



        X2 = -rr / 2 - m_EndRightval
        Y2 = lPoleWidth / 2
        mArrowObject.RotateXY(X2, Y2, PantAngle, a, b)

        PL(0).X = a + X1
        PL(0).Y = b + Y1

        X2 = -rr / 2 + m_EndRightval
        Y2 = -lPoleWidth / 2
        mArrowObject.RotateXY(X2, Y2, PantAngle, a, b)
        PL(1).X = a + X1
        PL(1).Y = b + Y1


        ' PC keeps only the start and end corners, so the outline skips inner band edges.
        PC(0) = PL(0)
        PC(1) = PL(1)

        X2 = -rr / 2 + FirstInterval + m_EndRightval
        Y2 = -lPoleWidth / 2
        mArrowObject.RotateXY(X2, Y2, PantAngle, a, b)
        PL(2).X = a + X1
        PL(2).Y = b + Y1

        X2 = -rr / 2 + FirstInterval - m_EndRightval
        Y2 = lPoleWidth / 2
        mArrowObject.RotateXY(X2, Y2, PantAngle, a, b)
        PL(3).X = a + X1
        PL(3).Y = b + Y1

        If Not aa Is Nothing Then g.FillPolygon(aa, PL)


        ' The leading edge just filled becomes the next band's trailing edge, so neighbouring
        ' bands share corners.
        PL(0) = PL(3)
        PL(1) = PL(2)
        Dim k As Integer
        For k = 1 To n
            X2 = -rr / 2 + FirstInterval + k * lPoleInterval + m_EndRightval
            Y2 = -lPoleWidth / 2
            mArrowObject.RotateXY(X2, Y2, PantAngle, a, b)
            PL(2).X = a + X1
            PL(2).Y = b + Y1

            X2 = -rr / 2 + FirstInterval + k * lPoleInterval - m_EndRightval
            Y2 = lPoleWidth / 2
            mArrowObject.RotateXY(X2, Y2, PantAngle, a, b)
            PL(3).X = a + X1
            PL(3).Y = b + Y1

            ' Odd k uses bb and even k uses aa, continuing from the first band filled with aa.
            If k Mod 2 = 0 Then
                If Not aa Is Nothing Then g.FillPolygon(aa, PL)
            Else
                If Not bb Is Nothing Then g.FillPolygon(bb, PL)
            End If
            PL(0) = PL(3)
            PL(1) = PL(2)
        Next k

        X2 = rr / 2 + m_EndRightval
        Y2 = -lPoleWidth / 2
        mArrowObject.RotateXY(X2, Y2, PantAngle, a, b)
        PL(2).X = a + X1
        PL(2).Y = b + Y1

        X2 = rr / 2 - m_EndRightval
        Y2 = lPoleWidth / 2
        mArrowObject.RotateXY(X2, Y2, PantAngle, a, b)
        PL(3).X = a + X1
        PL(3).Y = b + Y1


        PC(2) = PL(2)
        PC(3) = PL(3)


        ' After an even n the last band filled used aa, so the closing band gets bb.
        If n Mod 2 = 0 Then
            If Not bb Is Nothing Then g.FillPolygon(bb, PL)
        Else
            If Not aa Is Nothing Then g.FillPolygon(aa, PL)
        End If

        '外枠描画


        If lPenStyle = mObjectCommon.cPenStyle.mm_PS_NULL Then
        Else
            ' The outline is drawn over the fills; the NULL pen style draws none.
            Using pp As New Pen(lLineColor, lLineWeight)
                g.DrawPolygon(pp, PC)
            End Using
        End If

        g.SmoothingMode = SaveSmoothingMode
        If Not aa Is Nothing Then aa.Dispose()
        If Not bb Is Nothing Then bb.Dispose()

    End Sub
End Module
End Namespace

' Hit-tests a line segment, a line balloon or a polygon against other drawing objects, and turns
' rectangles and ellipses into point polygons so the polygon routines can test them. Segment tests
' break each shape into edges and ask InterSectionEX or CrossLineSegment whether any edge crosses
' the segment. When no edge crosses, the segment's first point is tested for containment, so a
' segment lying wholly inside a closed shape still counts as a hit. Rotated shapes are handled by
' turning their corners around the shape's centre. Objects passed as Object are read late-bound,
' which needs Option Strict Off.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Namespace FreePhotomasterPro.NET
Partial Module mObjectExt
    ''' <summary>
    ''' The first call, with the flag True, treats the balloon's body box like a plain rectangle:
    ''' its four edges, then whether p1 lies inside. The second call, with the flag False, tests the
    ''' two tail legs and then the box again. A hit from either call returns True.
    ''' </summary>
    Private Function SubCheckLineVSLineBalloonIntersect(ByVal p1 As Point, ByVal p2 As Point, ByVal cObject As cLineBalloon) As Boolean
        If SubCheckLineVSRectIntersect(p1, p2, cObject, EnumObjectSelect.mm_LineBalloon, True) = True Then Return True
        If SubCheckLineVSRectIntersect(p1, p2, cObject, EnumObjectSelect.mm_LineBalloon) = True Then Return True
        Return False

    End Function

    ''' <summary>
    ''' Returns True when segment p1-p2 crosses the shape's outline or starts inside it. Lines,
    ''' arrows, poles and rectangles are read from PX1..PY2; text boxes and balloons from PL/pT plus
    ''' pW/ph. Line-like types test one segment. Balloons without the flag test the tail and the
    ''' box. Every other type tests four edges, which are rotated only for an mm_Rect with non-zero
    ''' rotation.
    ''' </summary>
    Private Function SubCheckLineVSRectIntersect(ByVal p1 As Point, ByVal p2 As Point, ByVal cObject As Object, ByVal objType As EnumObjectSelect, Optional ByVal blnLineBalloon As Boolean = False) As Boolean
        Dim InterSection As Boolean
        Dim X As Single, Y As Single
        Dim X1 As Single, Y1 As Single
        Dim dX As Single, dY As Single
        Dim p3 As Point = Nothing, p4 As Point = Nothing
        Dim PC As System.Drawing.PointF
        Dim cPoint As cAPIFunctions.RECTEx
        Dim SX As Single
        Dim sY As Single

        ' Coordinates are read late-bound. With the balloon flag False nothing is read here,
        ' because the balloon branch below loads its own points.
        If objType <> EnumObjectSelect.mm_YokoTextBox And objType <> EnumObjectSelect.mm_TateTextBox And objType <> EnumObjectSelect.mm_LineBalloon Then
            With cObject
                X = .PX1
                Y = .PY1
                X1 = .pX2
                Y1 = .pY2
            End With
        ElseIf objType = EnumObjectSelect.mm_LineBalloon Then
            If blnLineBalloon Then
                With cObject
                    X = .PL
                    Y = .pT
                    X1 = .PL + .pW
                    Y1 = .pT + .ph
                End With
            End If
        Else
            With cObject
                X = .PL
                Y = .pT
                X1 = .PL + .pW
                Y1 = .pT + .ph
            End With
        End If

        ' Lines, arrows and poles are a single segment from (X,Y) to (X1,Y1), so one crossing test
        ' decides, with no containment step.
        If objType = EnumObjectSelect.mm_Line Or objType = EnumObjectSelect.mm_Arrow Or objType = EnumObjectSelect.mm_Pole Then
            p3.X = CInt(X)
            p3.Y = CInt(Y)
            p4.X = CInt(X1)
            p4.Y = CInt(Y1)
            If InterSectionEX(p1, p2, p3, p4) = True Then Return True
        ElseIf objType = EnumObjectSelect.mm_LineBalloon And Not blnLineBalloon Then
            ' The tail's first leg runs from the joint start to the joint middle point.
            With cObject
                X = .JointStartX
                Y = .JointStartY
                X1 = .JointMiddleX
                Y1 = .JointMiddleY
            End With
            p3.X = CInt(X)
            p3.Y = CInt(Y)
            p4.X = CInt(X1)
            p4.Y = CInt(Y1)
            If InterSectionEX(p1, p2, p3, p4) = True Then Return True

            ' The second leg runs horizontally from the joint middle to the box side that faces
            ' the joint start. With PL=100 and pW=40, JointStartX=50 puts the box to the right, so
            ' the leg ends at X1=100. With JointStartX=200 it ends at 140.
            With cObject
                X = .JointMiddleX
                Y = .JointMiddleY
                If .PL > .JointStartX Then
                    X1 = .PL
                Else
                    X1 = .PL + .pW
                End If
                Y1 = .JointMiddleY
            End With

            p3.X = CInt(X)
            p3.Y = CInt(Y)
            p4.X = CInt(X1)
            p4.Y = CInt(Y1)
            If InterSectionEX(p1, p2, p3, p4) = True Then Return True

            With cObject
                X = .PL
                Y = .pT
                X1 = .PL + .pW
                Y1 = .pT + .ph
            End With

            ' The box edges are tested in order top, right, bottom, left, each going from one
            ' corner to the next.
            p3.X = CInt(X)
            p3.Y = CInt(Y)
            p4.X = CInt(X1)
            p4.Y = CInt(Y)
            If InterSectionEX(p1, p2, p3, p4) = True Then Return True
            p3.X = CInt(X1)
            p3.Y = CInt(Y)
            p4.X = CInt(X1)
            p4.Y = CInt(Y1)
            If InterSectionEX(p1, p2, p3, p4) = True Then Return True
            p3.X = CInt(X1)
            p3.Y = CInt(Y1)
            p4.X = CInt(X)
            p4.Y = CInt(Y1)
            If InterSectionEX(p1, p2, p3, p4) = True Then Return True
            p3.X = CInt(X)
            p3.Y = CInt(Y1)
            p4.X = CInt(X)
            p4.Y = CInt(Y)
            If InterSectionEX(p1, p2, p3, p4) = True Then Return True

            ' If no edge crossed, the segment either misses the box or lies wholly inside it, and
            ' checking p1 alone tells these apart. PtInRect returns nonzero when the point is
            ' inside.
            cAPIFunctions.SetRect(cPoint, CInt(X), CInt(Y), CInt(X1), CInt(Y1))
            If cAPIFunctions.PtInRect(cPoint, p1.X, p1.Y) <> 0 Then Return True
        Else
            InterSection = False
            ' Holds the rotated corners in order top-left, top-right, bottom-right, bottom-left,
            ' relative to the unrotated box.
            Dim cRotatedP(3) As PointF
            If objType = EnumObjectSelect.mm_Rect Then
                ' Here InterSection only marks that the rotated corners are in use. An unrotated
                ' rectangle keeps the axis-aligned edges.
                If cObject.rotation <> 0 Then
                    InterSection = True
                    ' Each corner is shifted so the centre becomes the origin, turned by RotateXY,
                    ' then shifted back. For a box from 0,0 to 10,20 the centre is 5,10 and the
                    ' first offset is -5,-10.
                    PC = New PointF((X + X1) / 2, (Y + Y1) / 2)
                    dX = X - PC.X
                    dY = Y - PC.Y
                    mArrowObject.RotateXY(dX, dY, CDbl(cObject.rotation), SX, sY)
                    cRotatedP(0).X = SX + PC.X
                    cRotatedP(0).Y = sY + PC.Y
                    dX = X1 - PC.X
                    dY = Y - PC.Y
                    mArrowObject.RotateXY(dX, dY, CDbl(cObject.rotation), SX, sY)
                    cRotatedP(1).X = SX + PC.X
                    cRotatedP(1).Y = sY + PC.Y
                    dX = X1 - PC.X
                    dY = Y1 - PC.Y
                    mArrowObject.RotateXY(dX, dY, CDbl(cObject.rotation), SX, sY)
                    cRotatedP(2).X = SX + PC.X
                    cRotatedP(2).Y = sY + PC.Y
                    dX = X - PC.X
                    dY = Y1 - PC.Y
                    mArrowObject.RotateXY(dX, dY, CDbl(cObject.rotation), SX, sY)
                    cRotatedP(3).X = SX + PC.X
                    cRotatedP(3).Y = sY + PC.Y
                End If
            End If
            ' Each of the four edge tests takes either the axis-aligned corners or the rotated
            ' ones. The edge order follows the corner order, so consecutive corners trace the
            ' outline.
            If Not InterSection Then
                p3.X = CInt(X)
                p3.Y = CInt(Y)
                p4.X = CInt(X1)
                p4.Y = CInt(Y)
            Else
                p3.X = CInt(cRotatedP(0).X)
                p3.Y = CInt(cRotatedP(0).Y)
                p4.X = CInt(cRotatedP(1).X)
                p4.Y = CInt(cRotatedP(1).Y)
            End If
            If InterSectionEX(p1, p2, p3, p4) = True Then Return True
            If Not InterSection Then
                p3.X = CInt(X1)
                p3.Y = CInt(Y)
                p4.X = CInt(X1)
                p4.Y = CInt(Y1)
            Else
                p3.X = CInt(cRotatedP(1).X)
                p3.Y = CInt(cRotatedP(1).Y)
                p4.X = CInt(cRotatedP(2).X)
                p4.Y = CInt(cRotatedP(2).Y)
            End If

            If InterSectionEX(p1, p2, p3, p4) = True Then Return True
            If Not InterSection Then
                p3.X = CInt(X1)
                p3.Y = CInt(Y1)
                p4.X = CInt(X)
                p4.Y = CInt(Y1)
            Else
                p3.X = CInt(cRotatedP(2).X)
                p3.Y = CInt(cRotatedP(2).Y)
                p4.X = CInt(cRotatedP(3).X)
                p4.Y = CInt(cRotatedP(3).Y)
            End If

            If InterSectionEX(p1, p2, p3, p4) = True Then Return True

            If Not InterSection Then
                p3.X = CInt(X)
                p3.Y = CInt(Y1)
                p4.X = CInt(X)
                p4.Y = CInt(Y)
            Else
                p3.X = CInt(cRotatedP(3).X)
                p3.Y = CInt(cRotatedP(3).Y)
                p4.X = CInt(cRotatedP(0).X)
                p4.Y = CInt(cRotatedP(0).Y)
            End If
            If InterSectionEX(p1, p2, p3, p4) = True Then Return True

            ' For containment of p1, axis-aligned boxes use PtInRect. Rotated boxes are packed
            ' into a four-point polygon so PointInPolygon can handle the tilted shape.
            If Not InterSection Then
                cAPIFunctions.SetRect(cPoint, CInt(X), CInt(Y), CInt(X1), CInt(Y1))
                If cAPIFunctions.PtInRect(cPoint, p1.X, p1.Y) <> 0 Then Return True
            Else

                Dim cPoly As New cPolygon
                With cPoly

                    .FreeFormType = EnumFreeFormType.mm_Polygon
                    .rotation = CSng(cObject.rotation)
                    Dim cVector2 As Vector2f
                    cVector2.x = cRotatedP(0).X
                    cVector2.y = cRotatedP(0).Y
                    .Point(0) = cVector2
                    cVector2.x = cRotatedP(1).X
                    cVector2.y = cRotatedP(1).Y
                    .Point(1) = cVector2
                    cVector2.x = cRotatedP(2).X
                    cVector2.y = cRotatedP(2).Y
                    .Point(2) = cVector2
                    cVector2.x = cRotatedP(3).X
                    cVector2.y = cRotatedP(3).Y
                    .Point(3) = cVector2

                    ' The bounding box and centre are set before testing, the same preparation
                    ' MakePolygonFromRect gives its polygons.
                    mPolygonObject.CalcBoundingBox(cPoly)
                    mPolygonObject.CalcCenter(cPoly)
                    Dim cPoint1 As Vector2f
                    cPoint1.x = p1.X
                    cPoint1.y = p1.Y
                    If mPolygonObject.PointInPolygon(cPoint1, cPoly) Then
                        Return True
                    End If
                End With
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Walks every edge, pairing point i with i+1 and wrapping the last point back to point 0, so
    ''' the closing edge is tested too. With a non-zero rotation, each vertex is first turned by
    ''' GetPolygonRotatedXY.
    ''' </summary>
    Private Function SubCheckLineVSPolygonIntersect(ByVal p1 As Point, ByVal p2 As Point, ByVal cObject As cPolygon) As Boolean
        Dim i As Integer
        Dim kk As Integer
        Dim ll As Integer

        Dim cPoint1 As Vector2f
        Dim cPoint2 As Vector2f
        Dim cPoint3 As Vector2f
        cPoint3.x = p1.X
        cPoint3.y = p1.Y

        Dim cPoint4 As Vector2f
        cPoint4.x = p2.X
        cPoint4.y = p2.Y
        Dim X As Single
        Dim Y As Single

        For i = 0 To cObject.NumPoint - 1
            kk = i
            ll = i + 1
            If ll = cObject.NumPoint Then ll = 0
            If cObject.rotation = 0 Then
                cPoint1 = cObject.Point(kk)
                cPoint2 = cObject.Point(ll)
            Else
                mPolygonObject.GetPolygonRotatedXY(cObject.Point(kk).x, cObject.Point(kk).y, X, Y, cObject, cObject.rotation)
                cPoint1.x = X
                cPoint1.y = Y
                mPolygonObject.GetPolygonRotatedXY(cObject.Point(ll).x, cObject.Point(ll).y, X, Y, cObject, cObject.rotation)
                cPoint2.x = X
                cPoint2.y = Y
            End If

            If mPolygonObject.CrossLineSegment(cPoint3, cPoint4, cPoint1, cPoint2) Then Return True
        Next i
        ' Only mm_Polygon shapes get the containment check of p1. Other free-form types are judged
        ' by their edges alone.
        If cObject.FreeFormType = EnumFreeFormType.mm_Polygon Then
            If mPolygonObject.PointInPolygon(cPoint3, cObject) Then Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Tests the balloon's two tail legs against the polygon as line segments, built the same way
    ''' as in SubCheckLineVSRectIntersect. It then tests the body box through
    ''' IntersectRectToPolygon.
    ''' </summary>
    Private Function SubCheckLineBalloonVSPolygonIntersect(ByVal cObj1 As cLineBalloon, ByVal cObject As cPolygon) As Boolean
        Dim X As Single
        Dim Y As Single
        Dim X1 As Single
        Dim Y1 As Single

        Dim cPoint As cAPIFunctions.RECTEx
        Dim cPoint1 As Point = Nothing
        Dim cPoint2 As Point = Nothing
        With cObj1
            X = .JointStartX
            Y = .JointStartY
            X1 = .JointMiddleX
            Y1 = .JointMiddleY
        End With

        cPoint1.X = CInt(X)
        cPoint1.Y = CInt(Y)
        cPoint2.X = CInt(X1)
        cPoint2.Y = CInt(Y1)
        If SubCheckLineVSPolygonIntersect(cPoint1, cPoint2, cObject) Then Return True

        With cObj1
            X = .JointMiddleX
            Y = .JointMiddleY
            If .PL > .JointStartX Then
                X1 = .PL
            Else
                X1 = .PL + .pW
            End If
            Y1 = .JointMiddleY
        End With
        cPoint1.X = CInt(X)
        cPoint1.Y = CInt(Y)
        cPoint2.X = CInt(X1)
        cPoint2.Y = CInt(Y1)
        If SubCheckLineVSPolygonIntersect(cPoint1, cPoint2, cObject) Then Return True

        ' The body box is put in integer RECT form, with right as left plus width and bottom as
        ' top plus height.
        cPoint.intLeft = CInt(cObj1.PL)
        cPoint.intTop = CInt(cObj1.pt)
        cPoint.intRight = CInt(cObj1.PL + cObj1.pW)
        cPoint.intBottom = CInt(cObj1.pt + cObj1.pH)

        If mPolygonObject.IntersectRectToPolygon(cPoint, cObject) Then Return True
        Return False

    End Function

    ''' <summary>
    ''' Thin wrapper that returns the result of IntersectPolygonToPolygon.
    ''' </summary>
    Public Function SubCheckPolygonVSPolygonIntersect(ByVal cObj1 As cPolygon, ByVal cObj2 As cPolygon) As Boolean

        If mPolygonObject.IntersectPolygonToPolygon(cObj1, cObj2) Then Return True
        Return False

    End Function
    ''' <summary>
    ''' Builds a four-point polygon from a box-shaped object. Text boxes are read from PL/pt/pW/pH
    ''' and never rotated. Other types use PX1..PY2, and only mm_Rect applies its rotation around
    ''' the box centre (xx, yy).
    ''' </summary>
    Public Function MakePolygonFromRect(ByVal objClass As Object, ByVal objType As EnumObjectSelect) As cPolygon

        Dim xx As Single
        Dim yy As Single
        Dim X1 As Single
        Dim Y1 As Single
        Dim PX1 As Single
        Dim PY1 As Single
        Dim PX2 As Single
        Dim PY2 As Single
        Dim CurVector As Vector2f
        Dim nr As Single
        Dim i As Single
        Dim rotation As Single
        If objType = EnumObjectSelect.mm_YokoTextBox Or objType = EnumObjectSelect.mm_TateTextBox Then
            PX1 = objClass.PL
            PY1 = objClass.pt
            PX2 = objClass.PL + objClass.pW
            PY2 = objClass.pt + objClass.pH
            rotation = 0
        Else
            PX1 = objClass.PX1
            PY1 = objClass.PY1
            PX2 = objClass.PX2
            PY2 = objClass.PY2
            If objType = EnumObjectSelect.mm_Rect Then
                rotation = objClass.rotation
            Else
                rotation = 0
            End If
        End If
        xx = (PX1 + PX2) / 2
        yy = (PY1 + PY2) / 2
        Dim ret As New cPolygon
        ' Points go in the order PX1,PY1 then PX2,PY1 then PX2,PY2 then PX1,PY2, walking the
        ' outline so consecutive points form its edges.
        If rotation = 0 Then

            CurVector.x = PX1
            CurVector.y = PY1
            ret.Point((0)) = CurVector

            CurVector.x = PX2
            CurVector.y = PY1
            ret.Point((1)) = CurVector

            CurVector.x = PX2
            CurVector.y = PY2
            ret.Point((2)) = CurVector

            CurVector.x = PX1
            CurVector.y = PY2
            ret.Point((3)) = CurVector

        Else
            ' Each corner's offset from the centre is rotated and then shifted back. Here i holds
            ' the vertical offset, not a loop counter.
            X1 = PX1 - xx
            i = PY1 - yy
            mArrowObject.RotateXY(X1, i, CDbl(rotation), nr, Y1)
            CurVector.x = nr + xx
            CurVector.y = Y1 + yy
            ret.Point((0)) = CurVector


            X1 = PX2 - xx
            i = PY1 - yy
            mArrowObject.RotateXY(X1, i, CDbl(rotation), nr, Y1)
            CurVector.x = nr + xx
            CurVector.y = Y1 + yy
            ret.Point((1)) = CurVector

            X1 = PX2 - xx
            i = PY2 - yy
            mArrowObject.RotateXY(X1, i, CDbl(rotation), nr, Y1)
            CurVector.x = nr + xx
            CurVector.y = Y1 + yy
            ret.Point((2)) = CurVector

            X1 = PX1 - xx
            i = PY2 - yy
            mArrowObject.RotateXY(X1, i, CDbl(rotation), nr, Y1)
            CurVector.x = nr + xx
            CurVector.y = Y1 + yy
            ret.Point((3)) = CurVector
        End If

        ' The rotation is already in the points, so the polygon's own rotation is zero. Otherwise
        ' routines that rotate by it, such as GetPolygonRotatedXY in
        ' SubCheckLineVSPolygonIntersect, would turn it a second time.
        ret.FreeFormType = EnumFreeFormType.mm_Polygon
        ret.rotation = 0
        mPolygonObject.CalcBoundingBox(ret)
        mPolygonObject.CalcCenter(ret)
        Return ret
    End Function

    ''' <summary>
    ''' Approximates the ellipse by sampling its outline. The radii are half the box width and
    ''' height. Each parametric point is rotated around the box centre by the object's rotation and
    ''' appended in order.
    ''' </summary>
    Public Function MakePolygonFromRotatedEllipseObject(ByVal objClass As cEllipse) As cPolygon

        Dim rotation As Single = objClass.rotation

        Const delta As Single = CSng(2 * Math.PI)
        Dim ret As New cPolygon
        Dim i As Integer = 0
        Dim Center As PointF = New PointF(CSng((objClass.PX1 + objClass.PX2) / 2), CSng((objClass.PY1 + objClass.PY2) / 2))
        Dim xr As Single
        Dim yr As Single
        Dim nrr As Single
        Dim nrx1 As Single = Math.Abs(CSng((objClass.PX2 - objClass.PX1) / 2))
        Dim nry1 As Single = Math.Abs(CSng((objClass.PY2 - objClass.PY1) / 2))
        Dim x2 As Single
        Dim y2 As Single
        ' Math.Sin and Math.Cos take radians, so rotation is used as a radian angle. sx and sy
        ' feed the rotation x' = X cos - Y sin, y' = X sin + Y cos.
        Dim sx As Single = CSng(Math.Sin(rotation))
        Dim sy As Single = CSng(Math.Cos(rotation))


        Dim a As Single = 0
        Dim nr As Single
        ' The angle step is chosen so a step along the longer radius covers about 15 units of arc.
        ' A radius of 150 gives 0.1 radians, about 63 steps around the full turn.
        If (nrx1 > nry1) Then
            nr = 15 / nrx1
        Else
            nr = 15 / nry1
        End If


        Dim cPoint As Vector2f
        ' The first point, at angle 0, lies at the end of the horizontal radius and is stored
        ' before the loop.
        Dim X As Single = CSng(nrx1 * Math.Cos(a))
        Dim Y As Single = CSng(nry1 * Math.Sin(a))
        x2 = CSng(Center.X + (X * sy) - (Y * sx))
        y2 = CSng(Center.Y + (X * sx) + (Y * sy))

        xr = x2
        yr = y2
        cPoint.x = x2
        cPoint.y = y2
        ret.Point(i) = cPoint
        i = i + 1

        ' The loop stops once a reaches 2π. The last step can overshoot a little, so the final
        ' point lands at or just past the start.
        Do While (a < delta)
            a = a + nr
            X = CSng(nrx1 * Math.Cos(a))
            Y = CSng(nry1 * Math.Sin(a))
            x2 = CSng(Center.X + (X * sy) - (Y * sx))
            y2 = CSng(Center.Y + (X * sx) + (Y * sy))
            cPoint.x = x2
            cPoint.y = y2
            ret.Point(i) = cPoint
            i = i + 1
            ' nrr is the squared distance from the last anchor point. Above 9, meaning more than 3
            ' units away, the point is appended a second time and becomes the new anchor.
            nrr = (x2 - xr) * (x2 - xr) + (y2 - yr) * (y2 - yr)
            If nrr > 9 Then
                cPoint.x = x2
                cPoint.y = y2
                ret.Point(i) = cPoint
                i = i + 1
                xr = x2
                yr = y2
            End If
        Loop

        ret.FreeFormType = EnumFreeFormType.mm_Polygon

        ' The rotation is built into the points, so the polygon itself is left unrotated.
        ret.rotation = 0
        mPolygonObject.CalcBoundingBox(ret)
        mPolygonObject.CalcCenter(ret)

        Return ret

    End Function

End Module
End Namespace

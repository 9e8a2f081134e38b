' Converts ellipse and lead-label shapes into cPolygon point lists, tests whether two integer line
' segments cross, and collects the objects whose Z-order lies above or below the selected object.
' The ellipse conversion flattens a GDI+ path into points. The lead conversion rotates the four
' corners of the label's text rectangle about the lead's second point. The Z-order search walks
' every object collection of one drawing and passes each object except the selected one to
' CheckZorder, which compares Z-order values and appends matches through SetDynamicArray. One
' counter, passed ByRef through these three routines, keeps the two candidate arrays in step, so
' the same index in each names one object by number and kind. Option Strict Off lets the code read
' Zorder by late binding on values typed as Object.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Drawing.Drawing2D

Namespace FreePhotomasterPro.NET
Partial Module mObjectExt
#Region "[cEllipse]オブジェクトを[cPolygon]オブジェクトに変換する関数(ExportToPolygon)"
    ''' <summary>
    ''' Returns a new cPolygon whose items are the 0-based outline points of the ellipse, with
    ''' FreeFormType set to mm_Polygon and its bounding box and center recalculated; rotated
    ''' ellipses are handed to MakePolygonFromRotatedEllipseObject instead.
    ''' </summary>
    Public Function MakePolygonFromEllipseObject(ByVal objClass As cEllipse) As cPolygon
        Dim objPolygon As cPolygon = New cPolygon
        Dim objArray() As PointF
        Dim objCenter As PointF
        Dim objRadiusX, objRadiusY As Single
        Dim objAngify As Single

        Dim i As Integer
        Dim vec2f As Vector2f
        Dim objGraphicsPath As GraphicsPath

        ' Only the exact value 0 takes this branch, so objAngify is always 0 here. For example,
        ' PX1=10, PX2=50, PY1=20, PY2=40 gives center (30,30), X radius 20 and Y radius 10;
        ' Math.Abs keeps the radii positive whichever corner comes first.
        If objClass.rotation = 0 Then
            objGraphicsPath = New GraphicsPath
            ' Get path points for the circle's outline.
            ' 中心点
            objCenter = New PointF((objClass.PX1 + objClass.PX2) / 2, (objClass.PY1 + objClass.PY2) / 2)
            ' Ｘ半径
            objRadiusX = Math.Abs(objClass.PX2 - objClass.PX1) / 2
            ' Ｙ半径
            objRadiusY = Math.Abs(objClass.PY2 - objClass.PY1) / 2
            ' 角度
            objAngify = objClass.rotation

            CreateGDIPlusEllipsePath(objGraphicsPath, objCenter, objRadiusX, objRadiusY, objAngify)
            ' Flatten turns the path's curves into straight segments, so PathPoints yields points
            ' on the outline rather than curve control points, which a polygon cannot use.
            objGraphicsPath.Flatten()
            objArray = objGraphicsPath.PathPoints
            ' The path is released once its points are in objArray and is not touched again.
            objGraphicsPath.Dispose()


            ' Items are filled from index 0 in path order, so consecutive points stay neighbours
            ' along the outline.
            For i = 0 To cDrawPicture.GetUbound(objArray, 0)
                vec2f.X = objArray(i).X
                vec2f.Y = objArray(i).Y
                objPolygon.Item(i) = vec2f
            Next i
            objPolygon.FreeFormType = EnumFreeFormType.mm_Polygon
            ' Both are called only after every item is set, so they work on the complete point
            ' list.
            Call CalcBoundingBox(objPolygon)
            Call CalcCenter(objPolygon)
        Else
            objPolygon = MakePolygonFromRotatedEllipseObject(objClass)
        End If

        MakePolygonFromEllipseObject = objPolygon

    End Function
#End Region

#Region "[cLead]オブジェクトを[cPolygon]オブジェクトに変換する関数(ExportToPolygon)"
    ''' <summary>
    ''' Builds a four-point polygon that covers the lead's text rectangle after that rectangle is
    ''' rotated by the lead's angle around (PX2, PY2).
    ''' </summary>
    Private Function MakePolygonFromLeadObject(ByVal objClass As cLead) As cPolygon
        Dim objPolygon As cPolygon = New cPolygon
        Dim objRectF As RectangleF
        Dim Xc, Yc, Theta As Single
        Dim rectLeft As Single
        Dim rectRight As Single
        Dim rectTop As Single
        Dim rectBottom As Single
        Dim ax, ay, bx, by As Single
        Dim tx, ty As Single
        Dim vec2f As Vector2f

        ' The raw Angle is not used directly; VerifyLeadAngle derives the working angle from it
        ' and from FlagLineShow.
        Theta = VerifyLeadAngle(objClass.Angle, objClass.FlagLineShow)

        objRectF = objClass.GetTextRectF(1)

        rectLeft = objRectF.Left
        rectTop = objRectF.Top
        rectRight = objRectF.Right
        rectBottom = objRectF.Bottom

        ' (PX2, PY2) is the pivot: each corner is shifted so the pivot becomes the origin, rotated
        ' by RotateXY, then shifted back. For example, a left edge of 100 with Xc = 120 gives tx =
        ' -20 before rotation.
        Xc = objClass.PX2
        Yc = objClass.PY2

        ' The corners are visited top-left, top-right, bottom-right, bottom-left, so the polygon's
        ' edges follow the rectangle's outline without crossing each other.
        tx = rectLeft - Xc : ty = rectTop - Yc : RotateXY(tx, ty, Theta, ax, ay)
        vec2f.X = ax + Xc : vec2f.Y = ay + Yc : objPolygon.Item(0) = vec2f
        tx = rectRight - Xc : ty = rectTop - Yc : RotateXY(tx, ty, Theta, bx, by)
        vec2f.X = bx + Xc : vec2f.Y = by + Yc : objPolygon.Item(1) = vec2f
        tx = rectRight - Xc : ty = rectBottom - Yc : RotateXY(tx, ty, Theta, ax, ay)
        vec2f.X = ax + Xc : vec2f.Y = ay + Yc : objPolygon.Item(2) = vec2f
        tx = rectLeft - Xc : ty = rectBottom - Yc : RotateXY(tx, ty, Theta, bx, by)
        vec2f.X = bx + Xc : vec2f.Y = by + Yc : objPolygon.Item(3) = vec2f

        objPolygon.FreeFormType = EnumFreeFormType.mm_Polygon
        Call CalcBoundingBox(objPolygon)
        Call CalcCenter(objPolygon)

        MakePolygonFromLeadObject = objPolygon

    End Function
#End Region

#Region "２直線の交点判定関数(InterSectionEX)"
    ''' <summary>
    ''' Returns True when segment p1-p2 and segment p3-p4 cross or touch, using a quick bounding-box
    ''' rejection followed by two side-of-line tests.
    ''' </summary>
    Public Function InterSectionEX(ByVal p1 As Point, ByVal p2 As Point, ByVal p3 As Point, ByVal p4 As Point) As Boolean
        ' If both p3 and p4 lie strictly left of the segment's smaller X, or strictly right of its
        ' larger X, the segments cannot meet. The If and Else branches handle the two possible
        ' orders of p1 and p2.
        If p1.X >= p2.X Then
            If ((p1.X < p3.X) And (p1.X < p4.X)) Or ((p2.X > p3.X) And (p2.X > p4.X)) Then Return False
        Else
            If ((p2.X < p3.X) And (p2.X < p4.X)) Or ((p1.X > p3.X) And (p1.X > p4.X)) Then Return False
        End If
        ' The same rejection on the Y axis. Points exactly on a boundary are not rejected, so
        ' segments that only touch at an edge go on to the side tests.
        If p1.Y >= p2.Y Then
            If ((p1.Y < p3.Y) And (p1.Y < p4.Y)) Or ((p2.Y > p3.Y) And (p2.Y > p4.Y)) Then Return False
        Else
            If ((p2.Y < p3.Y) And (p2.Y < p4.Y)) Or ((p1.Y > p3.Y) And (p1.Y > p4.Y)) Then Return False
        End If

        ' Each factor is a signed value for which side of the line through p1 and p2 a point lies
        ' on. A positive product means p3 and p4 are on the same side, so the segments cannot
        ' cross. A zero factor (a point on the line) lets the test pass. Example: p1=(0,0),
        ' p2=(10,10), p3=(0,10), p4=(10,0) gives factors -100 and 100, product -10000, so the code
        ' continues.
        If (CDbl(p1.X - p2.X) * (p3.Y - p1.Y) + CDbl(p1.Y - p2.Y) * (p1.X - p3.X)) * (CDbl(p1.X - p2.X) * (p4.Y - p1.Y) + CDbl(p1.Y - p2.Y) * (p1.X - p4.X)) > 0 Then Return False
        ' Runs the same side test the other way round, checking p1 and p2 against segment p3-p4.
        ' Both tests must pass for a crossing. The products are Double arithmetic, so they do not
        ' overflow for pixel coordinates.
        If (CDbl(p3.X - p4.X) * (p1.Y - p3.Y) + CDbl(p3.Y - p4.Y) * (p3.X - p1.X)) * (CDbl(p3.X - p4.X) * (p2.Y - p3.Y) + CDbl(p3.Y - p4.Y) * (p3.X - p2.X)) > 0 Then Return False
        ' Reached only when neither point pair lies wholly on one side of the other segment. In
        ' the example above, the second test gives factors 100 and -100, so the result is True.
        Return True
    End Function

#End Region

#Region "ｵﾌﾞｼﾞｪｸﾄだけの重なりバージョン(Z-Orderのみ) GetObjectByZorder"
    ''' <summary>
    ''' Appends to ObjectCandidateNum and ObjectCandidateKind every object of drawing Index whose
    ''' Z-order is above (blnUpperOrLower True) or below (False) the selected object's Z-order.
    ''' Candidates are chosen by Z-order alone. They are grouped by kind in the order the loops
    ''' below run.
    ''' </summary>
    Private Sub GetObjectByZorder(ByVal Index As Integer, ByRef ObjectCandidateNum() As Integer, ByRef ObjectCandidateKind() As EnumObjectSelect, ByVal blnUpperOrLower As Boolean, ByVal SelectedObjNum As Integer)

        Dim i As Integer
        Dim cObject As Object
        Dim TotalNum As Integer
        Dim nZorder As Integer
        Dim Num As Integer
        Dim Kind As EnumObjectSelect

        '対象オブジェクト
        Kind = SelectedObjectClass(0, SelectedObjNum)
        ' Row 0 of SelectedObjectClass holds the selected object's kind and row 1 its number
        ' within that kind's collection. The pair identifies the object that must be skipped.
        Num = SelectedObjectClass(1, SelectedObjNum)

        ' 重なっているオブジェクトから、Z-Order番号が大きい（又は小さい）オブジェクトを探す
        ' RECT
        TotalNum = mRectObject.RectNum(Index)
        ' Despite its name, nZorder is the shared candidate counter, not a Z-order value. It
        ' starts at -1 so the first match lands at index 0. If nothing matches, the caller's
        ' arrays are left untouched.
        nZorder = -1
        ' Collections are keyed by the 1-based number as a string, so the loop reads keys "1"
        ' through the stored count.
        For i = 1 To TotalNum
            cObject = mRectObject.colRect(Index).Item(CStr(i))
            If Kind = mObjectCommon.EnumObjectSelect.mm_Rect Then
                ' An object is skipped only when both its kind and its number match the selection.
                ' Objects of other kinds with the same number are still compared.
                If i <> Num Then
                    Call CheckZorder(cObject, i, mObjectCommon.EnumObjectSelect.mm_Rect, nZorder, ObjectCandidateNum, ObjectCandidateKind, blnUpperOrLower, Index, SelectedObjNum)
                End If
            Else
                Call CheckZorder(cObject, i, mObjectCommon.EnumObjectSelect.mm_Rect, nZorder, ObjectCandidateNum, ObjectCandidateKind, blnUpperOrLower, Index, SelectedObjNum)
            End If
            cObject = Nothing
        Next i
        ' BRACKETS
        TotalNum = mBracketsObject.BracketsNum(Index)
        For i = 1 To TotalNum
            cObject = mBracketsObject.colBrackets(Index).Item(CStr(i))
            If Kind = mObjectCommon.EnumObjectSelect.mm_Brackets Then
                If i <> Num Then
                    Call CheckZorder(cObject, i, mObjectCommon.EnumObjectSelect.mm_Brackets, nZorder, ObjectCandidateNum, ObjectCandidateKind, blnUpperOrLower, Index, SelectedObjNum)
                End If
            Else
                Call CheckZorder(cObject, i, mObjectCommon.EnumObjectSelect.mm_Brackets, nZorder, ObjectCandidateNum, ObjectCandidateKind, blnUpperOrLower, Index, SelectedObjNum)
            End If
            cObject = Nothing
        Next i
        ' CURLYBRACE
        TotalNum = mCurlyBraceObject.CurlyBraceNum(Index)
        For i = 1 To TotalNum
            cObject = mCurlyBraceObject.colCurlyBrace(Index).Item(CStr(i))
            If Kind = mObjectCommon.EnumObjectSelect.mm_CurlyBrace Then
                If i <> Num Then
                    Call CheckZorder(cObject, i, mObjectCommon.EnumObjectSelect.mm_CurlyBrace, nZorder, ObjectCandidateNum, ObjectCandidateKind, blnUpperOrLower, Index, SelectedObjNum)
                End If
            Else
                Call CheckZorder(cObject, i, mObjectCommon.EnumObjectSelect.mm_CurlyBrace, nZorder, ObjectCandidateNum, ObjectCandidateKind, blnUpperOrLower, Index, SelectedObjNum)
            End If
            cObject = Nothing
        Next i
        ' LEFTBRACKET
        TotalNum = mLeftBracketObject.LeftBracketNum(Index)
        For i = 1 To TotalNum
            cObject = mLeftBracketObject.colLeftBracket(Index).Item(CStr(i))
            If Kind = mObjectCommon.EnumObjectSelect.mm_LeftBracket Then
                If i <> Num Then
                    Call CheckZorder(cObject, i, mObjectCommon.EnumObjectSelect.mm_LeftBracket, nZorder, ObjectCandidateNum, ObjectCandidateKind, blnUpperOrLower, Index, SelectedObjNum)
                End If
            Else
                Call CheckZorder(cObject, i, mObjectCommon.EnumObjectSelect.mm_LeftBracket, nZorder, ObjectCandidateNum, ObjectCandidateKind, blnUpperOrLower, Index, SelectedObjNum)
            End If
            cObject = Nothing
        Next i
        ' cLine
        TotalNum = mLineObject.LineNum(Index)
        For i = 1 To TotalNum
            cObject = mLineObject.colLine(Index).Item(CStr(i))
            If Kind = mObjectCommon.EnumObjectSelect.mm_Line Then
                If i <> Num Then
                    Call CheckZorder(cObject, i, mObjectCommon.EnumObjectSelect.mm_Line, nZorder, ObjectCandidateNum, ObjectCandidateKind, blnUpperOrLower, Index, SelectedObjNum)
                End If
            Else
                Call CheckZorder(cObject, i, mObjectCommon.EnumObjectSelect.mm_Line, nZorder, ObjectCandidateNum, ObjectCandidateKind, blnUpperOrLower, Index, SelectedObjNum)
            End If
            cObject = Nothing
        Next i
        ' cArrow
        TotalNum = mArrowObject.ArrowNum(Index)
        For i = 1 To TotalNum
            cObject = mArrowObject.colArrow(Index).Item(CStr(i))
            If Kind = mObjectCommon.EnumObjectSelect.mm_Arrow Then
                If i <> Num Then
                    Call CheckZorder(cObject, i, mObjectCommon.EnumObjectSelect.mm_Arrow, nZorder, ObjectCandidateNum, ObjectCandidateKind, blnUpperOrLower, Index, SelectedObjNum)
                End If
            Else
                Call CheckZorder(cObject, i, mObjectCommon.EnumObjectSelect.mm_Arrow, nZorder, ObjectCandidateNum, ObjectCandidateKind, blnUpperOrLower, Index, SelectedObjNum)
            End If
            cObject = Nothing
        Next i
        ' ELLIPSE
        TotalNum = mEllipseObject.EllipseNum(Index)
        For i = 1 To TotalNum
            cObject = mEllipseObject.colEllipse(Index).Item(CStr(i))
            If Kind = mObjectCommon.EnumObjectSelect.mm_Ellipse Then
                If i <> Num Then
                    Call CheckZorder(cObject, i, mObjectCommon.EnumObjectSelect.mm_Ellipse, nZorder, ObjectCandidateNum, ObjectCandidateKind, blnUpperOrLower, Index, SelectedObjNum)
                End If
            Else
                Call CheckZorder(cObject, i, mObjectCommon.EnumObjectSelect.mm_Ellipse, nZorder, ObjectCandidateNum, ObjectCandidateKind, blnUpperOrLower, Index, SelectedObjNum)
            End If
            cObject = Nothing
        Next i
        ' TATETEXT
        TotalNum = mTateTextBoxObject.TateTextBoxNum(Index)
        For i = 1 To TotalNum
            cObject = mTateTextBoxObject.colTateTextBox(Index).Item(CStr(i))
            If Kind = mObjectCommon.EnumObjectSelect.mm_TateTextBox Then
                If i <> Num Then
                    Call CheckZorder(cObject, i, mObjectCommon.EnumObjectSelect.mm_TateTextBox, nZorder, ObjectCandidateNum, ObjectCandidateKind, blnUpperOrLower, Index, SelectedObjNum)
                End If
            Else
                Call CheckZorder(cObject, i, mObjectCommon.EnumObjectSelect.mm_TateTextBox, nZorder, ObjectCandidateNum, ObjectCandidateKind, blnUpperOrLower, Index, SelectedObjNum)
            End If
            cObject = Nothing
        Next i
        ' YOKOTEXT
        TotalNum = mYokoTextBoxObject.YokoTextBoxNum(Index)
        For i = 1 To TotalNum
            cObject = mYokoTextBoxObject.colYokoTextBox(Index).Item(CStr(i))
            If Kind = mObjectCommon.EnumObjectSelect.mm_YokoTextBox Then
                If i <> Num Then
                    Call CheckZorder(cObject, i, mObjectCommon.EnumObjectSelect.mm_YokoTextBox, nZorder, ObjectCandidateNum, ObjectCandidateKind, blnUpperOrLower, Index, SelectedObjNum)
                End If
            Else
                Call CheckZorder(cObject, i, mObjectCommon.EnumObjectSelect.mm_YokoTextBox, nZorder, ObjectCandidateNum, ObjectCandidateKind, blnUpperOrLower, Index, SelectedObjNum)
            End If
            cObject = Nothing
        Next i
        ' LineBalloon
        TotalNum = mLineBalloonObject.LineBalloonNum(Index)
        For i = 1 To TotalNum
            cObject = mLineBalloonObject.colLineBalloon(Index).Item(CStr(i))
            If Kind = mObjectCommon.EnumObjectSelect.mm_LineBalloon Then
                If i <> Num Then
                    Call CheckZorder(cObject, i, mObjectCommon.EnumObjectSelect.mm_LineBalloon, nZorder, ObjectCandidateNum, ObjectCandidateKind, blnUpperOrLower, Index, SelectedObjNum)
                End If
            Else
                Call CheckZorder(cObject, i, mObjectCommon.EnumObjectSelect.mm_LineBalloon, nZorder, ObjectCandidateNum, ObjectCandidateKind, blnUpperOrLower, Index, SelectedObjNum)
            End If
            cObject = Nothing
        Next i
        ' ClipPic
        TotalNum = mClipPicObject.ClipPicNum(Index)
        For i = 1 To TotalNum
            cObject = mClipPicObject.colClipPic(Index).Item(CStr(i))
            If Kind = mObjectCommon.EnumObjectSelect.mm_ClipPic Then
                If i <> Num Then
                    Call CheckZorder(cObject, i, mObjectCommon.EnumObjectSelect.mm_ClipPic, nZorder, ObjectCandidateNum, ObjectCandidateKind, blnUpperOrLower, Index, SelectedObjNum)
                End If
            Else
                Call CheckZorder(cObject, i, mObjectCommon.EnumObjectSelect.mm_ClipPic, nZorder, ObjectCandidateNum, ObjectCandidateKind, blnUpperOrLower, Index, SelectedObjNum)
            End If
            cObject = Nothing
        Next i
        ' Polygon
        TotalNum = mPolygonObject.PolygonNum(Index)
        For i = 1 To TotalNum
            cObject = mPolygonObject.colPolygon(Index).Item(CStr(i))
            If Kind = mObjectCommon.EnumObjectSelect.mm_Polygon Then
                If i <> Num Then
                    Call CheckZorder(cObject, i, mObjectCommon.EnumObjectSelect.mm_Polygon, nZorder, ObjectCandidateNum, ObjectCandidateKind, blnUpperOrLower, Index, SelectedObjNum)
                End If
            Else
                Call CheckZorder(cObject, i, mObjectCommon.EnumObjectSelect.mm_Polygon, nZorder, ObjectCandidateNum, ObjectCandidateKind, blnUpperOrLower, Index, SelectedObjNum)
            End If
            cObject = Nothing
        Next i
        '-At this moment, Pole cannot StandAlone-###86
        TotalNum = mPoleObject.PoleNum(Index)
        ' Pole objects are compared exactly like the other kinds.
        For i = 1 To TotalNum
            cObject = mPoleObject.colPole(Index).Item(CStr(i))
            If Kind = mObjectCommon.EnumObjectSelect.mm_Pole Then
                If i <> Num Then
                    Call CheckZorder(cObject, i, mObjectCommon.EnumObjectSelect.mm_Pole, nZorder, ObjectCandidateNum, ObjectCandidateKind, blnUpperOrLower, Index, SelectedObjNum)
                End If
            Else
                Call CheckZorder(cObject, i, mObjectCommon.EnumObjectSelect.mm_Pole, nZorder, ObjectCandidateNum, ObjectCandidateKind, blnUpperOrLower, Index, SelectedObjNum)
            End If
            cObject = Nothing
        Next i
        ' Lead
        TotalNum = mLeadObject.LeadNum(Index)
        For i = 1 To TotalNum
            cObject = mLeadObject.colLead(Index).Item(CStr(i))
            If Kind = mObjectCommon.EnumObjectSelect.mm_Lead Then
                If i <> Num Then
                    Call CheckZorder(cObject, i, mObjectCommon.EnumObjectSelect.mm_Lead, nZorder, ObjectCandidateNum, ObjectCandidateKind, blnUpperOrLower, Index, SelectedObjNum)
                End If
            Else
                Call CheckZorder(cObject, i, mObjectCommon.EnumObjectSelect.mm_Lead, nZorder, ObjectCandidateNum, ObjectCandidateKind, blnUpperOrLower, Index, SelectedObjNum)
            End If
            cObject = Nothing
        Next i

    End Sub

    ''' <summary>
    ''' Compares one object's Zorder with the selected object's Zorder. Equal values never qualify,
    ''' because the tests are strict. For example, with a selected Zorder of 5 and blnUpperOrLower
    ''' True, objects at 3, 7 and 9 add only 7 and 9.
    ''' </summary>
    Private Sub CheckZorder(ByVal cObject As Object, ByVal Num As Integer, ByVal objType As EnumObjectSelect, ByRef k As Integer, ByRef ObjectCandidateNum() As Integer, ByRef ObjectCandidateKind() As EnumObjectSelect, ByVal blnUpperOrLower As Boolean, ByVal Index As Integer, ByVal SelectedObjNum As Integer)
        Dim cObjectX As Object
        Dim nZorder As Integer

        ' The selected object is fetched again on every call, so its Zorder is read fresh for each
        ' comparison.
        cObjectX = GetSelectedObjectClass(Index, SelectedObjNum)
        nZorder = cObjectX.Zorder

        If blnUpperOrLower Then
            If cObject.Zorder > nZorder Then
                Call SetDynamicArray(k, Num, objType, ObjectCandidateNum, ObjectCandidateKind)
            End If
        Else
            If cObject.Zorder < nZorder Then
                Call SetDynamicArray(k, Num, objType, ObjectCandidateNum, ObjectCandidateKind)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Increments k and resizes both arrays to exactly k + 1 elements before storing, so the two
    ''' arrays always have the same length and matching entries. On the first call k goes from -1 to
    ''' 0.
    ''' </summary>
    Private Sub SetDynamicArray(ByRef k As Integer, ByVal Num As Integer, ByVal objType As EnumObjectSelect, ByRef ObjectCandidateNum() As Integer, ByRef ObjectCandidateKind() As EnumObjectSelect)
        k = k + 1
        ' ReDim Preserve keeps the earlier entries. Because the new upper bound is k, an array
        ' that was longer on entry is cut back to the current candidate count.
        ReDim Preserve ObjectCandidateNum(k)
        ReDim Preserve ObjectCandidateKind(k)
        ObjectCandidateNum(k) = Num
        ObjectCandidateKind(k) = objType
    End Sub
#End Region

End Module
End Namespace

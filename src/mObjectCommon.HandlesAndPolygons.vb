' Draws selection handles for the selected objects on a picture box, enforces minimum object
' sizes, builds and edits polygon objects from screen points, and keeps line-balloon joint points
' apart. SelectedObjectClass is shared state: row 0 holds each selected object's type and row 1
' its number. Screen points are turned into page coordinates by adding the scroll origin (Xorg,
' Yorg) and dividing by the page zoom rate. RegPolygonClass is called once per click to append
' vertices to NewDrawClass, and its first call registers the polygon and makes it the only
' selection. The Renewal methods consume the m_PolygonPoint buffer, erase it, recompute geometry,
' redraw, and reserve undo in whichever comment form is open.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.ControlChars
Imports System.Runtime.InteropServices


Imports VB = Microsoft.VisualBasic
Imports System.Drawing.Drawing2D
Imports System.Math
Imports CustomTabControl

Namespace FreePhotomasterPro.NET
Partial Module mObjectCommon
    ''' <summary>
    ''' Late-bound polygon under construction; RegPolygonClass reads and writes its NumPoint, Point,
    ''' Zorder and FlagBKBoard and does nothing while it is Nothing.
    ''' </summary>
    Public NewDrawClass As Object


    ''' <summary>
    ''' Works in three passes: handles for each selected object that is not a group member, then
    ''' handles for selected groups, then measure-mode handles for one grouped measured line.
    ''' </summary>
    Private Sub DrawSelectedObjectHandle(ByVal Pict As PictureBox, ByRef g As Graphics, ByRef pHDC As Integer, ByVal Index As Integer, ByVal Xorg As Single, ByVal Yorg As Single)
        Dim i As Integer

        Dim ObjType As EnumObjectSelect
        Dim ObjNum As Integer
        Dim ObjClass
        Dim SelectedObjMeasure As Boolean
        Dim FlagAutoShapeDrawShown As Boolean

        'フリーフォームオブジェクト描画フラグ  2014/03/04
        FlagAutoShapeDrawShown = IsfrmBKBoardAutoShapeDrawShown()

        ' Used only to test whether a selected object is registered on the free-form board.
        Dim BKBoardPict As cClipPic = GetBKBoardObject(Index)

        ' Upper bound of dimension 1 is the selection count minus one.
        For i = 0 To cDrawPicture.GetUbound(SelectedObjectClass, 1) '対象物が包絡、群化されていればそれも再描写
            ObjType = SelectedObjectClass(0, i)
            ObjNum = SelectedObjectClass(1, i)
            ObjClass = GetSelectedObjectClass(Index, i)
            If ObjClass Is Nothing Then Continue For '2019/09/13追加
            If ObjClass.FlagGrouped Then Continue For '群化オブジェクトのメンバーなら

            'フリーフォームオブジェクト描画フラグ  2014/03/04
            If Not FlagAutoShapeDrawShown Then
                ' With the free-form board window closed, board objects get no handles; with it
                ' open, objects registered on the board are skipped in this pass.
                If ObjClass.FlagBKBoard Then
                    Continue For
                End If
            Else
                If IsReggedBKBoardObjectMember(BKBoardPict, ObjType, ObjNum) Then
                    Continue For
                End If
            End If

            Select Case ObjType '2014/03/04
                Case EnumObjectSelect.mm_YokoTextBox '横書き文字 
                    Call DrawTextBoxHandle(Pict, g, pHDC, CType(ObjClass, cTextBox), Xorg, Yorg, EnumObjectSelect.mm_YokoTextBox)
                Case EnumObjectSelect.mm_LineBalloon
                    Call DrawLineBalloonHandle(Pict, g, pHDC, CType(ObjClass, cLineBalloon), Xorg, Yorg)
                Case EnumObjectSelect.mm_TateTextBox '縦書き文字 
                    Call DrawTextBoxHandle(Pict, g, pHDC, CType(ObjClass, cTextBox), Xorg, Yorg, EnumObjectSelect.mm_TateTextBox)
                Case EnumObjectSelect.mm_Arrow '矢印 
                    Call DrawArrowHandle(Pict, pHDC, CType(ObjClass, cLine), Xorg, Yorg, False)
                Case EnumObjectSelect.mm_Ellipse '円 
                    Call DrawEllipseRectHandle(Pict, g, pHDC, ObjClass, Xorg, Yorg, EnumObjectSelect.mm_Ellipse)
                Case EnumObjectSelect.mm_Rect '四角 
                    Call DrawEllipseRectHandle(Pict, g, pHDC, ObjClass, Xorg, Yorg, EnumObjectSelect.mm_Rect)
                Case EnumObjectSelect.mm_Line '線分
                    ' SelectedObjMeasure is only set in the third pass, so here it is still False
                    ' and lines get ordinary handles.
                    Call DrawArrowHandle(Pict, pHDC, CType(ObjClass, cLine), Xorg, Yorg, SelectedObjMeasure)
                Case EnumObjectSelect.mm_Brackets '括弧
                    Call DrawRectHandle(Pict, g, pHDC, ObjClass, Xorg, Yorg, EnumObjectSelect.mm_Brackets)
                Case EnumObjectSelect.mm_CurlyBrace '中括弧
                    Call DrawRectHandle(Pict, g, pHDC, ObjClass, Xorg, Yorg, EnumObjectSelect.mm_CurlyBrace)
                Case EnumObjectSelect.mm_LeftBracket  '左括弧  
                    Call DrawRectHandle(Pict, g, pHDC, ObjClass, Xorg, Yorg, EnumObjectSelect.mm_LeftBracket)
                Case EnumObjectSelect.mm_ClipPic  'クリップ画像 2013/04/17
                    Call DrawRectHandle(Pict, g, pHDC, ObjClass, Xorg, Yorg, EnumObjectSelect.mm_ClipPic)
                Case EnumObjectSelect.mm_Polygon '多角形描画
                    Call DrawPolygonHandle(Pict, g, pHDC, CType(ObjClass, cPolygon), Xorg, Yorg, True)
                Case EnumObjectSelect.mm_Pole '円
                    Call DrawPoleHandle(Pict, pHDC, CType(ObjClass, cPole), Xorg, Yorg)
                Case EnumObjectSelect.mm_Lead '方形
                    Call DrawLeadHandle(Pict, pHDC, CType(ObjClass, cLead), Xorg, Yorg)
                Case EnumObjectSelect.mm_AddLine
                    Call DrawAddLineHandle(Pict, pHDC, CType(ObjClass, cLine), Xorg, Yorg)
            End Select

            ' Drops the late-bound reference before the next object is fetched.
            ObjClass = Nothing
        Next i


        ' Flag i corresponds to the group stored under key i+1 in colGroup.
        For i = 0 To cDrawPicture.GetUbound(m_FlagGroupSelected, 0)
            If m_FlagGroupSelected(i) Then
                ObjClass = colGroup(Index).Item(CStr(i + 1))

                If ObjClass Is Nothing Then Continue For '2019/09/13追加
                '2014/03/04
                If Not FlagAutoShapeDrawShown Then
                    If ObjClass.FlagBKBoard Then
                        Continue For
                    End If
                Else
                    ' The filter here is the reverse of the first pass: with the board open, only
                    ' board groups get handles.
                    If ObjClass.FlagBKBoard = False Then
                        Continue For
                    End If
                End If

                DrawGroupHandle(Pict, pHDC, ObjClass, Xorg, Yorg)
                ObjClass = Nothing
            End If
        Next i
        ' Grouped members were skipped above; only a measured line matching m_MeasuredLineObjNum
        ' during a single measured-line move gets measure handles, and Exit For stops at the first
        ' match.
        For i = 0 To cDrawPicture.GetUbound(SelectedObjectClass, 1)  'オブジェクトコントロール点セット
            ObjType = SelectedObjectClass(0, i)
            ObjClass = GetSelectedObjectClass(Index, i)
            '2014/03/04
            If ObjClass Is Nothing Then Continue For '2019/09/13追加
            If Not FlagAutoShapeDrawShown Then
                If ObjClass.FlagBKBoard Then
                    Continue For
                End If
            Else
                If ObjClass.FlagBKBoard = False Then
                    Continue For
                End If
            End If

            If ObjClass.FlagGrouped Then
                If SelectedObjectClass(0, i) = EnumObjectSelect.mm_Line Then
                    If ObjClass.FlagMeasured Then
                        If m_FlagSingleMeasuredLineMove Then
                            If SelectedObjectClass(1, i) = m_MeasuredLineObjNum Then
                                SelectedObjMeasure = True
                                Call DrawArrowHandle(Pict, pHDC, CType(ObjClass, cLine), Xorg, Yorg, SelectedObjMeasure)
                                Exit For
                            End If
                        End If
                    End If
                End If
            End If

            ObjClass = Nothing
        Next i

    End Sub
    ''' <summary>
    ''' The minimum is 15 for ordinary objects and 30 for registered drawing objects; only when both
    ''' extents are below it is the end point moved, e.g. (100,50)-(110,60) becomes
    ''' (100,50)-(115,65), and a drag to the left or up is also flipped to the right or down.
    ''' </summary>
    Public Sub CheckObjectSize(ByVal X1 As Single, ByVal Y1 As Single, ByRef X2 As Single, ByRef Y2 As Single, Optional ByVal FlagRegObject As Boolean = False)

        Dim i As Integer

        If FlagRegObject = False Then
            i = 15 '素材に対して
        Else '2013/03/05
            i = 30   '作画素材に対して  2013/03/05
        End If

        If Math.Abs(X2 - X1) < i And Math.Abs(Y2 - Y1) < i Then
            X2 = X1 + i
            Y2 = Y1 + i

        End If


    End Sub
    ''' <summary>
    ''' Same rule with a fixed minimum of 5, e.g. (10,10)-(12,13) becomes (10,10)-(15,15).
    ''' </summary>
    Public Sub CheckMeasuredObjectSize(ByVal X1 As Single, ByVal Y1 As Single, ByRef X2 As Single, ByRef Y2 As Single)


        If Math.Abs(X2 - X1) < 5 And Math.Abs(Y2 - Y1) < 5 Then
            X2 = X1 + 5
            Y2 = Y1 + 5

        End If

    End Sub

    '多角形用クラスセット（FixPolygon時）
    Public Sub RegPolygonClass(ByVal Pict As PictureBox, ByVal Index As Integer, ByVal Xorg As Single, ByVal Yorg As Single)

        ' Without a polygon under construction there is nothing to append to.
        If NewDrawClass Is Nothing Then Exit Sub

        Dim i As Integer
        Dim NewX As Single
        Dim NewY As Single
        Dim Vect As Vector2f
        Dim ZoomRate As Single

        Try
            ' Screen coordinates are divided by this rate to store page coordinates.
            ZoomRate = GetPageScaleExtend(Pict)

            If IsfrmBKBoardAutoShapeDrawShown Then NewDrawClass.FlagBKBoard = True  '2014/02/17
            With NewDrawClass
                ' i is the index of the current last vertex, so -1 means the first click, which
                ' raises the page's top Zorder and places the new polygon above everything else.
                i = .NumPoint - 1
                If i = -1 Then


                    MaxZorder(Index) += 1 'ZorderをMaxInc

                    .Zorder = MaxZorder(Index)
                End If

                If .NumPoint >= 3 Then
                    ' With three or more vertices, a click within 5 units of the first vertex adds
                    ' no point and skips the redraw.
                    If VecDist(CType(.Point(0), Vector2f), m_AddPolygonPoint) <= 5 Then Exit Sub
                End If


                i += 1 '新しいポイントセット
                ' Example: Xorg 40, click x 160 and ZoomRate 2 give NewX = 100.
                NewX = (Xorg + m_AddPolygonPoint.x) / ZoomRate
                NewY = (Yorg + m_AddPolygonPoint.y) / ZoomRate
                Vect.x = NewX
                Vect.y = NewY
                .Point(i) = Vect


            End With

            ' Only the first vertex registers the polygon under the incremented PolygonNum key and
            ' replaces the whole selection with it.
            If i = 0 Then
                PolygonNum(Index) = PolygonNum(Index) + 1
                colPolygon(Index).Add(PolygonNum(Index).ToString, NewDrawClass)  'コレクションに追加
                m_DrawingPolygonNum = PolygonNum(Index)
                SelectedObjectClass = Nothing
                ReDim SelectedObjectClass(1, 0)
                SelectedObjectClass(0, 0) = EnumObjectSelect.mm_Polygon
                SelectedObjectClass(1, 0) = PolygonNum(Index)

            End If

            ' The origin is passed negated to DrawPicObject.
            Call DrawPicObject(Pict, Index, -Xorg, -Yorg, Nothing) '描画
        Catch

        End Try

    End Sub


    ''' <summary>
    ''' Copies the buffered screen points into every selected polygon, then recomputes centre and
    ''' bounding box.
    ''' </summary>
    Public Sub RenewalAllPointPolygonClass(ByVal Pict As PictureBox, ByVal Index As Integer, ByVal Xorg As Single, ByVal Yorg As Single) '


        Dim i As Integer
        Dim CpolygonClass As cPolygon
        Dim ObjClass
        Dim ZoomRate As Single
        Dim ObjType As EnumObjectSelect
        Dim rotation As Boolean = False '2013/09/18
        Dim CommentInfoCheck As Boolean
        Dim frmThumbNailPicEditCheck As Boolean

        ' An empty buffer leaves all polygons unchanged and triggers no redraw.
        If cDrawPicture.GetUbound(m_PolygonPoint, 0) = -1 Then Exit Sub

        ' The points are copied only when some buffered point has both x and y nonzero.
        For i = 0 To cDrawPicture.GetUbound(m_PolygonPoint, 0)
            If m_PolygonPoint(i).x <> 0 And m_PolygonPoint(i).y <> 0 Then
                rotation = True
                Exit For
            End If
        Next i

        Try
            ZoomRate = GetPageScaleExtend(Pict)

            For i = 0 To cDrawPicture.GetUbound(SelectedObjectClass, 1) '2014/02/18削除  分割されたポリゴンの処理
                ObjType = SelectedObjectClass(0, i)

                If ObjType = EnumObjectSelect.mm_Polygon Then

                    ObjClass = GetSelectedObjectClass(Index, i)
                    If ObjClass Is Nothing Then Continue For

                    With ObjClass
                        ' Only free-form polygons and polylines take the current RectRotation;
                        ' every other type gets rotation 0.
                        If .FreeFormType = EnumFreeFormType.mm_Polygon Then
                            .rotation = RectRotation
                        ElseIf .PolyLineType = EnumPolyLineType.mm_LineTypePolyLine Then
                            .rotation = RectRotation
                        Else
                            .rotation = 0
                        End If
                        Dim j As Integer '2013/09/16
                        ' Continue For jumps to the next selected object, so without copied points
                        ' this object's centre and bounding box are left as they were.
                        If rotation = False Then Continue For '2013/09/16
                        For j = 0 To cDrawPicture.GetUbound(m_PolygonPoint, 0)
                            .PX(j) = (Xorg + m_PolygonPoint(j).x) / ZoomRate
                            .PY(j) = (Yorg + m_PolygonPoint(j).y) / ZoomRate
                        Next j
                    End With
                    ' The buffer is consumed by the first polygon that gets its points copied.
                    Erase m_PolygonPoint
                    ' The centre is recomputed only for free-form polygons, while every copied
                    ' polygon gets a new bounding box.
                    If ObjClass.FreeFormType = EnumFreeFormType.mm_Polygon Then CalcCenter(CType(ObjClass, cPolygon))  '2013/12/31ver4284
                    CalcBoundingBox(CType(ObjClass, cPolygon))  '2013/09/18
                End If

            Next i
            Erase m_PolygonPoint

            Call DrawPicObject(Pict, Index, -Xorg, -Yorg, Nothing) '描画
            ' CommentInfo is checked first, so undo is reserved in at most one form.
            If cAlbum1.IsFormShown("CommentInfo") Then
                CommentInfo.ReserveReDoUnDoCommentInfoAutoShape()
            ElseIf cAlbum1.IsFormShown("frmThumbNailPicEdit") Then
                frmThumbNailPicEdit.ReserveReDoUnDoCommentInfoAutoShape()
            End If


        Catch ex As Exception
            ' Even on failure the buffer is cleared and the page redrawn.
            System.Diagnostics.Debug.WriteLine(ex.ToString())
            Erase m_PolygonPoint
            Call DrawPicObject(Pict, Index, -Xorg, -Yorg, Nothing) '描画
        End Try

    End Sub

    ''' <summary>
    ''' Applies the buffered point for vertex m_PolygonIndex to the first selected object, which is
    ''' treated as a polygon.
    ''' </summary>
    Public Sub RenewalOnePointPolygonClass(ByVal Pict As PictureBox, ByVal Index As Integer, ByVal Xorg As Single, ByVal Yorg As Single)

        ' The buffer must reach the dragged vertex index, or nothing is done.
        If cDrawPicture.GetUbound(m_PolygonPoint, 0) < m_PolygonIndex Then Exit Sub

        Try
            Dim CpolygonClass As cPolygon
            Dim ObjClass
            Dim ZoomRate As Single
            Dim k As Integer

            ZoomRate = GetPageScaleExtend(Pict)
            ObjClass = GetSelectedObjectClass(Index, 0)

            CpolygonClass = CType(ObjClass, cPolygon)
            With CpolygonClass
                ' The index must name an existing vertex.
                If m_PolygonIndex >= 0 And m_PolygonIndex <= .NumPoint - 1 Then
                    ' With a nonzero rotation every vertex is taken from the buffer; otherwise
                    ' only the dragged vertex moves.
                    If .rotation Then
                        For k = 0 To .NumPoint - 1
                            .PX(k) = (Xorg + m_PolygonPoint(k).x) / ZoomRate
                            .PY(k) = (Yorg + m_PolygonPoint(k).y) / ZoomRate
                        Next k
                    Else
                        .PX(m_PolygonIndex) = (Xorg + m_PolygonPoint(m_PolygonIndex).x) / ZoomRate
                        .PY(m_PolygonIndex) = (Yorg + m_PolygonPoint(m_PolygonIndex).y) / ZoomRate
                    End If
                End If
            End With
            ' Centre and bounding box are computed from PX/PY, so the buffer is no longer needed.
            Erase m_PolygonPoint
            If CpolygonClass.FreeFormType = EnumFreeFormType.mm_Polygon Then CalcCenter(CpolygonClass)
            CalcBoundingBox(CpolygonClass) '2013/06/04
            CpolygonClass = Nothing
            Erase m_PolygonPoint

            Call DrawPicObject(Pict, Index, -Xorg, -Yorg, Nothing) '描画
            If cAlbum1.IsFormShown("CommentInfo") Then
                CommentInfo.ReserveReDoUnDoCommentInfoAutoShape()
            ElseIf cAlbum1.IsFormShown("frmThumbNailPicEdit") Then
                frmThumbNailPicEdit.ReserveReDoUnDoCommentInfoAutoShape()
            End If

        Catch

        End Try

    End Sub

    ''' <summary>
    ''' Keeps the balloon joint at least 30 units from RectLeft and from each other; e.g. RectLeft
    ''' 200, middle 190 and start 160 become middle 170 and start 140.
    ''' </summary>
    Private Sub CheckLineBalloonJoint()

        If JointMiddleX < RectLeft Then
            If RectLeft - JointMiddleX < 30 Then JointMiddleX = RectLeft - 30
            If JointMiddleX - JointStartX < 30 Then JointStartX = JointMiddleX - 30
        Else
            If JointMiddleX - RectLeft < 30 Then JointMiddleX = RectLeft + 30
            If JointStartX - JointMiddleX < 30 Then JointStartX = JointMiddleX + 30
        End If

        ' Vertically the start stays at least 30 from the middle; equal values take the Else
        ' branch and push the start 30 below.
        If JointStartY < JointMiddleY Then
            If JointMiddleY - JointStartY < 30 Then JointStartY = JointMiddleY - 30
        Else
            If JointStartY - JointMiddleY < 30 Then JointStartY = JointMiddleY + 30
        End If

    End Sub
End Module

End Namespace

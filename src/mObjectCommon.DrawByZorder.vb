' Draws one annotation object, picked by its type and draw-order number, onto a picture box during
' a z-order pass. It switches between drawing through a raw device-context handle and drawing
' through GDI+. The caller passes in a Graphics and a handle taken from it, both ByRef, so this
' routine can release, reacquire or replace them. GDI+ kinds release the handle, draw with
' anti-aliasing, then leave a fresh handle so the caller can keep making API calls. The module
' field m_OldImageKind records which path the previous object took, and it decides how the next
' GDI+ object restores the handle.
Option Strict Off
Option Explicit On

Imports Microsoft.Win32
Imports VB = Microsoft.VisualBasic
Imports System.Drawing.Drawing2D

Namespace FreePhotomasterPro.NET
Partial Module mObjectCommon

    ''' <summary>
    ''' Index picks which set of per-type counters and collections is used. Xorg and Yorg are passed
    ''' unchanged to every drawing routine. Objects are kept in collections keyed by their number as
    ''' a decimal string, so DrawOrderNum is both the loop position that draws and the key that is
    ''' fetched.
    ''' </summary>
    Private Sub DrawObjectByZorder(ByVal Pict As System.Windows.Forms.PictureBox, ByRef g As System.Drawing.Graphics, ByRef pHDC As Integer, ByVal Index As Integer, ByVal DrawOrderNum As Integer, ByVal ObjectType As EnumObjectSelect, ByVal Xorg As Single, ByVal Yorg As Single)
        Dim i As Integer
        ' Stays MM_API unless a GDI+ path runs. It is written to m_OldImageKind on the way out, so
        ' an API-only object also sets the state that the next call reads.
        Dim tImageKind As EnumImageKind = EnumImageKind.MM_API
        Dim obj As Object
        Dim FirstNumber As Integer
        Dim Measure As cMeasure
        Dim MeasureObjNum As Integer
        Dim l1 As cMeasure
        Dim L1ObjNum As Integer

        Select Case ObjectType
            Case EnumObjectSelect.mm_YokoTextBox

                ' The handle is released before drawing on the Graphics with GDI+, because a
                ' Graphics cannot be drawn on while its HDC is held out. SetAntiAlias then sets
                ' the quality modes for the text drawing below.
                FirstNumber = YokoTextBoxNum(Index)
                'Objをいったん破棄
                g.ReleaseHdc(pHDC)
                'アンチエリアスにする
                SetAntiAlias(g)
                ' Only the pass where i equals DrawOrderNum draws, so at most one object is drawn
                ' per call. For example, with a count of 5 and DrawOrderNum 3, only key "3" is
                ' fetched. DrawOrderNum 0 or 7 draws nothing, but the handle is still released and
                ' reacquired.
                For i = 1 To FirstNumber
                    If i = DrawOrderNum Then
                        obj = colYokoTextBox(Index).Item(CStr(i))
                        ' i is passed twice, once as the object number and once as the draw order;
                        ' here both equal DrawOrderNum.
                        Call SetYokoTextBox(Pict, g, obj, i, Xorg, Yorg, i)
                        obj = Nothing
                    End If
                Next i
                ' How the handle is restored depends on the previous call's path. After a GDI+
                ' object, or after an API object with no image loaded in the picture box, the
                ' handle is taken again from this Graphics. After an API object with an image
                ' loaded, this Graphics is disposed and replaced by the one
                ' GetGraphicsByAPIImageExtend returns for Index, which is also given pHDC.
                If m_OldImageKind = EnumImageKind.MM_API Then
                    If Pict.Image Is Nothing Then
                        pHDC = CInt(g.GetHdc)
                    Else
                        g.Dispose()
                        ' Because g and pHDC are ByRef, the caller keeps working with whatever
                        ' this call leaves in them.
                        g = GetGraphicsByAPIImageExtend(Index, pHDC)
                    End If
                Else
                    pHDC = CInt(g.GetHdc)
                End If
                ' Marks this call as a GDI+ draw, so the next call's restore step takes the plain
                ' GetHdc branch.
                tImageKind = EnumImageKind.MM_GDIPlus

            Case EnumObjectSelect.mm_LineBalloon
                ' Same release, draw and restore sequence as the mm_YokoTextBox case, using
                ' colLineBalloon and SetLineBalloon.
                FirstNumber = LineBalloonNum(Index)
                'Objをいったん破棄
                g.ReleaseHdc(pHDC)
                'アンチエリアスにする
                SetAntiAlias(g)
                For i = 1 To FirstNumber
                    If i = DrawOrderNum Then
                        obj = colLineBalloon(Index).Item(CStr(i))
                        Call SetLineBalloon(Pict, g, obj, i, Xorg, Yorg, i)
                        obj = Nothing
                    End If
                Next i
                If m_OldImageKind = EnumImageKind.MM_API Then
                    If Pict.Image Is Nothing Then
                        pHDC = CInt(g.GetHdc)
                    Else
                        g.Dispose()
                        g = GetGraphicsByAPIImageExtend(Index, pHDC)
                    End If
                Else
                    pHDC = CInt(g.GetHdc)
                End If
                tImageKind = EnumImageKind.MM_GDIPlus

            Case EnumObjectSelect.mm_TateTextBox
                ' Same sequence again, using colTateTextBox and SetTateTextBox.
                FirstNumber = TateTextBoxNum(Index)
                'Objをいったん破棄
                g.ReleaseHdc(pHDC)
                'アンチエリアスにする
                SetAntiAlias(g)
                For i = 1 To FirstNumber
                    If i = DrawOrderNum Then
                        obj = colTateTextBox(Index).Item(CStr(i))
                        Call SetTateTextBox(Pict, g, obj, i, Xorg, Yorg, i)
                        obj = Nothing
                    End If
                Next i
                If m_OldImageKind = EnumImageKind.MM_API Then
                    If Pict.Image Is Nothing Then
                        pHDC = CInt(g.GetHdc)
                    Else
                        g.Dispose()
                        g = GetGraphicsByAPIImageExtend(Index, pHDC)
                    End If
                Else
                    pHDC = CInt(g.GetHdc)
                End If
                tImageKind = EnumImageKind.MM_GDIPlus

            Case EnumObjectSelect.mm_Arrow
                ' Arrows not tied to a measurement are drawn straight onto pHDC by DrawArrow and
                ' leave tImageKind as MM_API. Only measured arrows switch to GDI+.
                FirstNumber = ArrowNum(Index)
                For i = 1 To FirstNumber
                    If i = DrawOrderNum Then
                        obj = colArrow(Index).Item(CStr(i))
                        If obj.FlagMeasured = False Then
                            Call DrawArrow(pHDC, GetPageScaleExtend(Pict), obj, Index, i, 0, EnumDrawMeasureTarget.MM_CommentInfo, Xorg, Yorg)
                        Else
                            MeasureObjNum = obj.MeasureObjNum
                            ' The arrow's MeasureObjNum is the key into colMeasure for the same
                            ' Index. If that lookup gives Nothing, the routine leaves at once,
                            ' before the handle is released, so pHDC is still held and
                            ' m_OldImageKind is not updated.
                            Measure = colMeasure(Index).Item(MeasureObjNum.ToString)
                            If Measure Is Nothing Then Exit Sub
                            'Objをいったん破棄
                            g.ReleaseHdc(pHDC)
                            'アンチエリアスにする
                            SetAntiAlias(g)
                            ' Takes the same arguments as the DrawArrow call above; only the
                            ' drawing surface differs, the Graphics instead of the handle.
                            Call GDIPlusDrawArrow(g, GetPageScaleExtend(Pict), obj, Index, i, 0, EnumDrawMeasureTarget.MM_CommentInfo, Xorg, Yorg)
                            If m_OldImageKind = EnumImageKind.MM_API Then
                                If Pict.Image Is Nothing Then
                                    pHDC = CInt(g.GetHdc)
                                Else
                                    g.Dispose()
                                    g = GetGraphicsByAPIImageExtend(Index, pHDC)
                                End If
                            Else
                                pHDC = CInt(g.GetHdc)
                            End If


                            tImageKind = EnumImageKind.MM_GDIPlus
                            Measure = Nothing
                        End If
                        obj = Nothing
                    End If
                Next i

            Case EnumObjectSelect.mm_Ellipse
                ' Ellipses use the same GDI+ sequence with colEllipse and SetEllipse.
                FirstNumber = EllipseNum(Index)
                'Objをいったん破棄
                g.ReleaseHdc(pHDC)
                'アンチエリアスにする
                SetAntiAlias(g)
                For i = 1 To FirstNumber
                    If i = DrawOrderNum Then
                        obj = colEllipse(Index).Item(CStr(i))
                        Call SetEllipse(Pict, g, obj, i, Xorg, Yorg, i)
                        obj = Nothing
                    End If
                Next i
                If m_OldImageKind = EnumImageKind.MM_API Then
                    If Pict.Image Is Nothing Then
                        pHDC = CInt(g.GetHdc)
                    Else
                        g.Dispose()
                        g = GetGraphicsByAPIImageExtend(Index, pHDC)
                    End If
                Else
                    pHDC = CInt(g.GetHdc)
                End If
                tImageKind = EnumImageKind.MM_GDIPlus

            Case EnumObjectSelect.mm_Rect
                ' Rectangles use the same GDI+ sequence with colRect and SetRectEx.
                FirstNumber = RectNum(Index)
                'Objをいったん破棄
                g.ReleaseHdc(pHDC)
                'アンチエリアスにする
                SetAntiAlias(g)
                For i = 1 To FirstNumber
                    If i = DrawOrderNum Then
                        obj = colRect(Index).Item(CStr(i))
                        Call SetRectEx(Pict, g, obj, i, Xorg, Yorg, i)
                        obj = Nothing
                    End If
                Next i
                If m_OldImageKind = EnumImageKind.MM_API Then
                    If Pict.Image Is Nothing Then
                        pHDC = CInt(g.GetHdc)
                    Else
                        g.Dispose()
                        g = GetGraphicsByAPIImageExtend(Index, pHDC)
                    End If
                Else
                    pHDC = CInt(g.GetHdc)
                End If
                tImageKind = EnumImageKind.MM_GDIPlus

            Case EnumObjectSelect.mm_Line
                ' Lines follow the arrow pattern, but the choice rests on the linked cMeasure's
                ' Type. Only a line measured as MM_Diagonal is drawn through GDI+. Every other
                ' measured line and every unmeasured line goes through DrawLineEx on pHDC.
                FirstNumber = LineNum(Index)
                For i = 1 To FirstNumber
                    If i = DrawOrderNum Then
                        obj = colLine(Index).Item(CStr(i))
                        If obj.FlagMeasured = False Then
                            Call DrawLineEx(pHDC, GetPageScaleExtend(Pict), obj, Xorg, Yorg)
                        Else
                            L1ObjNum = obj.MeasureObjNum
                            l1 = colMeasure(Index).Item(L1ObjNum.ToString)
                            ' As with arrows, a missing measurement record ends the routine with
                            ' the handle still held and m_OldImageKind not updated.
                            If l1 Is Nothing Then Exit Sub
                            If l1.Type <> EnumMeasureType.MM_Diagonal Then
                                Call DrawLineEx(pHDC, GetPageScaleExtend(Pict), obj, Xorg, Yorg)
                            Else
                                'Objをいったん破棄
                                g.ReleaseHdc(pHDC)
                                'アンチエリアスにする
                                SetAntiAlias(g)
                                Call GDIPlusDrawLineEx(g, GetPageScaleExtend(Pict), obj, Xorg, Yorg)
                                If m_OldImageKind = EnumImageKind.MM_API Then
                                    If Pict.Image Is Nothing Then
                                        pHDC = CInt(g.GetHdc)
                                    Else
                                        g.Dispose()
                                        g = GetGraphicsByAPIImageExtend(Index, pHDC)
                                    End If
                                Else
                                    pHDC = CInt(g.GetHdc)
                                End If
                                tImageKind = EnumImageKind.MM_GDIPlus
                            End If
                            ' The GDI+ flag is set only in the diagonal branch, so a non-diagonal
                            ' measured line leaves tImageKind as MM_API.
                            l1 = Nothing
                        End If
                        obj = Nothing
                    End If
                Next i

            Case EnumObjectSelect.mm_Brackets
                ' Brackets, curly braces and left brackets are drawn by routines that receive pHDC
                ' rather than the Graphics. No release is needed, and tImageKind stays MM_API.
                FirstNumber = BracketsNum(Index)
                For i = 1 To FirstNumber
                    If i = DrawOrderNum Then
                        obj = colBrackets(Index).Item(CStr(i))
                        Call SetBrackets(Pict, pHDC, obj, i, Xorg, Yorg, i)
                        obj = Nothing
                    End If
                Next i

            Case EnumObjectSelect.mm_CurlyBrace
                FirstNumber = CurlyBraceNum(Index)
                For i = 1 To FirstNumber
                    If i = DrawOrderNum Then
                        obj = colCurlyBrace(Index).Item(CStr(i))
                        Call SetCurlyBrace(Pict, pHDC, obj, i, Xorg, Yorg, i)
                        obj = Nothing
                    End If
                Next i

            Case EnumObjectSelect.mm_LeftBracket
                FirstNumber = LeftBracketNum(Index)
                For i = 1 To FirstNumber
                    If i = DrawOrderNum Then
                        obj = colLeftBracket(Index).Item(CStr(i))
                        Call SetLeftBracket(Pict, pHDC, obj, i, Xorg, Yorg, i)
                        obj = Nothing
                    End If
                Next i

            Case EnumObjectSelect.mm_ClipPic
                ' Clip pictures are drawn onto the handle by DrawClipPic. Here the key is built
                ' with i.ToString, which gives the same decimal string as CStr(i) does in the
                ' other cases.
                FirstNumber = ClipPicNum(Index)
                For i = 1 To FirstNumber
                    If i = DrawOrderNum Then
                        obj = colClipPic(Index).Item(i.ToString)
                        Call DrawClipPic(pHDC, GetPageScaleExtend(Pict), obj, Xorg, Yorg)
                        obj = Nothing
                    End If
                Next i

            Case EnumObjectSelect.mm_Polygon
                FirstNumber = PolygonNum(Index)
                'Objをいったん破棄
                g.ReleaseHdc(pHDC)
                'アンチエリアスにする
                SetAntiAlias(g)
                ' When FlagObjectDraw is False, the polygon is drawn with DrawPolygon. When it is
                ' True and DrawObjectClass is mm_Polygon, the polygon whose number matches
                ' m_DrawingPolygonNum is drawn with DrawPolygonSkelton instead. With any other
                ' DrawObjectClass, DrawPolygon is used again.
                If Not FlagObjectDraw Then
                    For i = 1 To FirstNumber
                        If i = DrawOrderNum Then
                            obj = colPolygon(Index).Item(CStr(i))
                            Call DrawPolygon(g, GetPageScaleExtend(Pict), obj, Xorg, Yorg)
                            obj = Nothing
                        End If
                    Next i
                Else
                    If DrawObjectClass = EnumObjectSelect.mm_Polygon Then
                        For i = 1 To FirstNumber
                            If i = DrawOrderNum Then
                                If i = m_DrawingPolygonNum Then
                                    obj = colPolygon(Index).Item(CStr(i))
                                    Call DrawPolygonSkelton(g, GetPageScaleExtend(Pict), obj, Xorg, Yorg)
                                    obj = Nothing
                                Else
                                    obj = colPolygon(Index).Item(CStr(i))
                                    Call DrawPolygon(g, GetPageScaleExtend(Pict), obj, Xorg, Yorg)
                                    obj = Nothing
                                End If
                            End If
                        Next i
                    Else
                        For i = 1 To FirstNumber
                            If i = DrawOrderNum Then
                                obj = colPolygon(Index).Item(CStr(i))
                                Call DrawPolygon(g, GetPageScaleExtend(Pict), obj, Xorg, Yorg)
                                obj = Nothing
                            End If
                        Next i
                    End If
                End If
                If m_OldImageKind = EnumImageKind.MM_API Then
                    If Pict.Image Is Nothing Then
                        pHDC = CInt(g.GetHdc)
                    Else
                        g.Dispose()
                        g = GetGraphicsByAPIImageExtend(Index, pHDC)
                    End If
                Else
                    pHDC = CInt(g.GetHdc)
                End If
                tImageKind = EnumImageKind.MM_GDIPlus

            Case EnumObjectSelect.mm_Pole
                ' Poles use the same GDI+ sequence; DrawPole is given the page scale from
                ' GetPageScaleExtend rather than the picture box itself.
                FirstNumber = PoleNum(Index)
                'Objをいったん破棄
                g.ReleaseHdc(pHDC)
                'アンチエリアスにする
                SetAntiAlias(g)
                For i = 1 To FirstNumber
                    If i = DrawOrderNum Then
                        obj = colPole(Index).Item(CStr(i))
                        Call DrawPole(g, GetPageScaleExtend(Pict), obj, Xorg, Yorg)
                        obj = Nothing
                    End If
                Next i
                If m_OldImageKind = EnumImageKind.MM_API Then
                    If Pict.Image Is Nothing Then
                        pHDC = CInt(g.GetHdc)
                    Else
                        g.Dispose()
                        g = GetGraphicsByAPIImageExtend(Index, pHDC)
                    End If
                Else
                    pHDC = CInt(g.GetHdc)
                End If
                tImageKind = EnumImageKind.MM_GDIPlus

            Case EnumObjectSelect.mm_Lead
                ' Leads use the same GDI+ sequence with GDIPlusDrawLead.
                FirstNumber = LeadNum(Index)
                'Objをいったん破棄
                g.ReleaseHdc(pHDC)
                'アンチエリアスにする
                SetAntiAlias(g)
                For i = 1 To FirstNumber
                    If i = DrawOrderNum Then
                        obj = colLead(Index).Item(CStr(i))
                        Call GDIPlusDrawLead(g, GetPageScaleExtend(Pict), obj, Xorg, Yorg)
                        obj = Nothing
                    End If
                Next i
                If m_OldImageKind = EnumImageKind.MM_API Then
                    If Pict.Image Is Nothing Then
                        pHDC = CInt(g.GetHdc)
                    Else
                        g.Dispose()
                        g = GetGraphicsByAPIImageExtend(Index, pHDC)
                    End If
                Else
                    pHDC = CInt(g.GetHdc)
                End If
                tImageKind = EnumImageKind.MM_GDIPlus

            ' Added lines are drawn onto the handle only while cPublicVar.m_FlagAddLineShow is
            ' True. Otherwise nothing is drawn, but tImageKind still resets m_OldImageKind to
            ' MM_API.
            Case EnumObjectSelect.mm_AddLine
                'オバレイライン表示中の場合
                If cPublicVar.m_FlagAddLineShow = True Then
                    FirstNumber = AddLineNum(Index)
                    For i = 1 To FirstNumber
                        If i = DrawOrderNum Then
                            obj = colAddLine(Index).Item(CStr(i))
                            Call DrawAddLine(Pict, pHDC, GetPageScaleExtend(Pict), obj, Xorg, Yorg)
                            obj = Nothing
                        End If
                    Next i
                End If

        End Select
        ' Every case reaches this line, including ObjectType values that no case matches, which
        ' reset m_OldImageKind to MM_API. Only the two Exit Sub paths skip it.
        m_OldImageKind = tImageKind
    End Sub
    ''' <summary>
    ''' Sets bicubic interpolation, anti-aliased shapes, grid-fitted anti-aliased text and high
    ''' compositing quality on the Graphics passed in. The callers in this routine run it right
    ''' after ReleaseHdc and before their GDI+ drawing.
    ''' </summary>
    Sub SetAntiAlias(ByVal g As System.Drawing.Graphics)
        'アンチエリアスにする
        g.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic
        g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        g.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit
        g.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
    End Sub

End Module
End Namespace

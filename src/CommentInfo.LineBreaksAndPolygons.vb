' Keeps the comment text's leading line feed (paragraph mark) in step across the plain text, its
' RTF copy and the on-screen TextComment box, and finishes polygon, lasso, trim and measure
' editing on the form. The radio-button handler calls CommentInfoRemoveVBLF or
' CommentInfoAttachVBLF and then the matching cAlbum1 routine. PolygonEnd and TrimLassoEnd close
' off NewDrawClass through ConnectStartAndEnd and CalcBoundingBox, make it the single entry of
' SelectedObjectClass, redraw and reserve an undo step. The routines share NewDrawClass,
' m_PolygonIndex, m_DrawingPolygonNum and the per-view colPolygon, PolygonNum and MaxZorder
' entries chosen by GetSelectedIndex.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Imports System.Drawing
Imports System.Math

Namespace FreePhotomasterPro.NET
Partial Friend Class CommentInfo
    Inherits System.Windows.Forms.Form

#Region "テキストにVBLFコードを利用しない（追加された段落マークを取り除く）"
    ''' <summary>
    ''' Strips one leading LF, or one leading CR+LF, from strCommentText and the same number of
    ''' characters from strRTFCommentText, then reloads TextComment. The RTF is edited in a hidden
    ''' scratch RichTextBoxEx from cAlbum1.MakeRichTextBox1. For example "\nABC" and "\r\nABC" both
    ''' become "ABC", while "ABC" stays as it is but is still written back to TextComment.
    ''' </summary>
    Private Sub CommentInfoRemoveVBLF()
        ' With errors resumed, a failing step is skipped and the next line still runs, so a failed
        ' Rtf load leaves strRTFCommentText unchanged while the plain text is still trimmed.
        On Error Resume Next
        Dim flagRtf As Boolean
        Dim tmpTextSelectionStart As Integer
        ' Returning here happens before the scratch box is created, so there is nothing to dispose
        ' on this path.
        If strCommentText = String.Empty Then Exit Sub

        If strCommentText.Length < 1 Then Exit Sub
        Dim RichTextBox1 As RichTextBoxEx
        RichTextBox1 = cAlbum1.MakeRichTextBox1
        ' LF is tested first; a CR+LF string starts with CR, so it never matches here and falls to
        ' the two-character branch.
        If strCommentText.Substring(0, 1) = ControlChars.Lf Then
            '改行を覚えておく
            Dim strRtf As String
            strRtf = strRTFCommentText
            ' The RTF copy is edited only when one exists. flagRtf records this, and the final
            ' step uses it to choose between loading Rtf and loading plain Text into TextComment.
            If strRtf <> String.Empty Then
                With RichTextBox1
                    ' The font, alignment and 1.0 line spacing are applied both before and after
                    ' the deletion, so the RTF that is stored carries the comment font settings at
                    ' unscaled spacing.
                    .Font = New Font(.Font.Name, CommentInfoCommentFontSize, .Font.Style)
                    .Visible = False
                    .Rtf = strRtf
                    cAlbum1.SetRichTextSelFontAttri(RichTextBox1, mFontName.GetFontNameArray(CommentInfoCommentFontName), CommentInfoCommentFontSize, _
                                            CommentInfoCommentFontAlignH, False)
                    cAlbumLayout.SetLineSpace(RichTextBox1, 1.0!, cPublicVar.TextBoxType.CommentType)
                    '1文字だけ取り除く
                    .SelectionStart = 0
                    .SelectionLength = 1
                    ''テキスト削除！
                    .SelectedText = ""
                    cAlbum1.SetRichTextSelFontAttri(RichTextBox1, mFontName.GetFontNameArray(CommentInfoCommentFontName), CommentInfoCommentFontSize, _
                                            CommentInfoCommentFontAlignH, False)
                    cAlbumLayout.SetLineSpace(RichTextBox1, 1.0!, cPublicVar.TextBoxType.CommentType)
                    ' The stored RTF keeps 1.0 spacing. The display copy built further down uses
                    ' PageScale instead.
                    strRTFCommentText = cAlbum1.DeleteSecondFont(.Rtf)

                End With
                flagRtf = True
            End If
        ElseIf strCommentText.Length >= 2 AndAlso strCommentText.Substring(0, 2) = ChrW(13) & ChrW(10) Then
            '復帰改行を覚えておく
            Dim strRtf As String
            strRtf = strRTFCommentText
            If strRtf <> String.Empty Then
                With RichTextBox1
                    .Font = New Font(.Font.Name, CommentInfoCommentFontSize, .Font.Style)
                    .Visible = False
                    .Rtf = strRtf
                    cAlbum1.SetRichTextSelFontAttri(RichTextBox1, mFontName.GetFontNameArray(CommentInfoCommentFontName), CommentInfoCommentFontSize, _
                                            CommentInfoCommentFontAlignH, False)
                    cAlbumLayout.SetLineSpace(RichTextBox1, 1.0!, cPublicVar.TextBoxType.CommentType)
                    '2文字だけ取り除く
                    .SelectionStart = 0
                    .SelectionLength = 2
                    .SelectedText = ""
                    ''テキスト削除！
                    cAlbum1.SetRichTextSelFontAttri(RichTextBox1, mFontName.GetFontNameArray(CommentInfoCommentFontName), CommentInfoCommentFontSize, _
                                            CommentInfoCommentFontAlignH, False)
                    cAlbumLayout.SetLineSpace(RichTextBox1, 1.0!, cPublicVar.TextBoxType.CommentType)
                    strRTFCommentText = cAlbum1.DeleteSecondFont(.Rtf)
                End With
                flagRtf = True
            End If
        End If
        ' The plain text is trimmed separately by the same rule, and this also happens when there
        ' is no RTF copy.
        Dim tmpText As String
        tmpText = strCommentText
        If tmpText.Length > 0 Then
            If tmpText.Substring(0, 1) = ControlChars.Lf Then
                strCommentText = tmpText.Substring(1)
            ElseIf tmpText.Length >= 2 AndAlso tmpText.Substring(0, 2) = ChrW(13) & ChrW(10) Then
                strCommentText = tmpText.Substring(2)
            End If
        End If

        FlagTextChange = True
        If flagRtf Then
            With RichTextBox1
                ' The display pass uses TextComment's current font size and PageScale line spacing
                ' rather than the stored 1.0.
                .Font = New Font(.Font.Name, TextComment.Font.Size, .Font.Style)
                .Visible = False
                .Rtf = strRTFCommentText
                cAlbum1.SetRichTextSelFontAttri(RichTextBox1, mFontName.GetFontNameArray(CommentInfoCommentFontName), CommentInfoCommentFontSize, _
                                        CommentInfoCommentFontAlignH, False)
                cAlbumLayout.SetLineSpace(RichTextBox1, PageScale, cPublicVar.TextBoxType.CommentType)
                ' The caret position is saved before the content is replaced and restored
                ' afterwards, so it does not move to the start of the box.
                tmpTextSelectionStart = TextComment.SelectionStart
                TextComment.Rtf = cAlbum1.DeleteSecondFont(.Rtf)
                TextComment.SelectionStart = tmpTextSelectionStart
                TextComment.Refresh()
            End With
        Else
            tmpTextSelectionStart = TextComment.SelectionStart
            TextComment.Text = strCommentText
            TextComment.SelectionStart = tmpTextSelectionStart
        End If
        FlagTextChange = False
        ' The scratch box is disposed on both display paths. Early returns happen before it
        ' exists.
        cAlbum1.DisposeRichTextBox1(RichTextBox1)
        TextComment.Refresh()
    End Sub

#End Region
#Region "テキストにVBLFコードを利用する（段落マークを追加）"
    ''' <summary>
    ''' Puts one LF in front of the comment text and its RTF copy unless the text already starts
    ''' with LF. For example "ABC" becomes "\nABC", and "\r\nABC", which starts with CR, becomes
    ''' "\n\r\nABC". Empty text is left alone.
    ''' </summary>
    Private Sub CommentInfoAttachVBLF()
        On Error Resume Next
        Dim flagRtf As Boolean
        Dim tmpTextSelectionStart As Integer
        If strCommentText = String.Empty Then Exit Sub
        If strCommentText.Length < 1 Then Exit Sub
        Dim RichTextBox1 As RichTextBoxEx
        RichTextBox1 = cAlbum1.MakeRichTextBox1
        If strCommentText.Substring(0, 1) <> ControlChars.Lf Then
            '改行を覚えておく
            Dim strRtf As String
            strRtf = strRTFCommentText
            If strRtf <> String.Empty Then
                With RichTextBox1
                    .Font = New Font(.Font.Name, CommentInfoCommentFontSize, .Font.Style)
                    .Visible = False
                    .Rtf = strRtf
                    .SelectionStart = 0
                    .SelectionLength = 0
                    ' An empty selection at position 0 makes the LF go in front of the first
                    ' character. The attributes are applied after the insert so the new paragraph
                    ' mark gets the comment font and alignment.
                    .SelectedText = ChrW(10)

                    cAlbum1.SetRichTextSelFontAttri(RichTextBox1, mFontName.GetFontNameArray(CommentInfoCommentFontName), CommentInfoCommentFontSize, _
                                            CommentInfoCommentFontAlignH, False)
                    cAlbumLayout.SetLineSpace(RichTextBox1, 1.0!, cPublicVar.TextBoxType.CommentType)
                    strRTFCommentText = cAlbum1.DeleteSecondFont(.Rtf)
                End With
                flagRtf = True
            End If
        End If
        Dim tmpText As String
        tmpText = strCommentText

        If tmpText.Length > 0 Then

            If tmpText.Substring(0, 1) <> ControlChars.Lf Then
                strCommentText = ControlChars.Lf & tmpText
            End If
        End If


        FlagTextChange = True
        If flagRtf Then
            With RichTextBox1
                .Font = New Font(.Font.Name, TextComment.Font.Size, .Font.Style)
                .Visible = False
                .Rtf = strRTFCommentText
                ' Unlike the remove path, this display pass takes its font name and size from
                ' TextComment.SelectionFont, not from the CommentInfoCommentFont settings.
                cAlbum1.SetRichTextSelFontAttri(RichTextBox1, TextComment.SelectionFont.Name, TextComment.SelectionFont.Size, CommentInfoCommentFontAlignH, False)
                cAlbumLayout.SetLineSpace(RichTextBox1, PageScale, cPublicVar.TextBoxType.CommentType)
                tmpTextSelectionStart = TextComment.SelectionStart
                TextComment.Rtf = cAlbum1.DeleteSecondFont(.Rtf)
                TextComment.SelectionStart = tmpTextSelectionStart
                TextComment.Refresh()
            End With
        Else
            tmpTextSelectionStart = TextComment.SelectionStart
            TextComment.Text = strCommentText
            TextComment.SelectionStart = tmpTextSelectionStart
        End If
        FlagTextChange = False
        cAlbum1.DisposeRichTextBox1(RichTextBox1)
        TextComment.Refresh()
    End Sub
#End Region

    ''' <summary>
    ''' Acts only after FlagFormShown, only for the button that became checked, and not while
    ''' cPublicVar.m_FlagOpt is set. A Tag of 0 clears m_FlagStepByStepInput and removes the leading
    ''' LF from the comment and the album. A Tag of 1 sets it and attaches the LF. Any other Tag
    ''' only resets the draw mode and refreshes.
    ''' </summary>
    Private Sub OptGyokan_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        If FlagFormShown Then
            If CType(eventSender, RadioButton).Checked Then
                Dim optindex As Integer = CInt(CType(eventSender, RadioButton).Tag)
                If cPublicVar.m_FlagOpt Then Exit Sub
                Me.Cursor = Cursors.WaitCursor

                ResetObjectDrawMode(True)

                Select Case optindex
                    Case 0

                        cPublicVar.m_FlagStepByStepInput = False
                        CommentInfoRemoveVBLF()
                        cAlbum1.RemoveVBLF(True)

                    Case 1
                        cPublicVar.m_FlagStepByStepInput = True
                        CommentInfoAttachVBLF()
                        cAlbum1.AttachVBLF(True)

                End Select
                Me.Refresh()
                Me.Cursor = Cursors.Default
            End If
        End If
    End Sub

    ''' <summary>
    ''' Draws the curve polyline that is being edited as a Bezier directly through GDI, with the
    ''' R2_NOT mix mode. R2_NOT inverts each pixel it touches, so drawing the same curve a second
    ''' time restores the picture. It draws only while a free-form polyline curve is in progress
    ''' with the polygon tool.
    ''' </summary>
    Private Sub VerifyPolyLineCurve(ByVal g As Graphics, ByVal Xorg As Single, ByVal Yorg As Single, ByVal tmpPageScale As Single)
        Dim R2Mode As Integer
        Dim newPen As Integer
        Dim oldPen As Integer
        Dim pHDC As Integer
        Dim myPoint() As mPolygonObject.Vector2f
        Dim K As Integer
        If Not FlagObjectDraw Then Exit Sub
        If DrawObjectClass <> EnumObjectSelect.mm_Polygon Then Exit Sub
        If NewDrawClass Is Nothing Then Exit Sub
        If Not (NewDrawClass.FreeFormType = EnumFreeFormType.mm_PolyLine And NewDrawClass.PolyLineType = EnumPolyLineType.mm_LineTypeCurve) Then Exit Sub

        ' While the HDC is held, g must not be drawn on. The pen and the mix mode are restored in
        ' reverse order before ReleaseHdc.
        pHDC = CInt(g.GetHdc())
        R2Mode = cAPIFunctions.GetROP2(pHDC)
        cAPIFunctions.SetROP2(pHDC, cAPIFunctions.R2_NOT)

        ' Under R2_NOT the destination is inverted whatever the pen colour is, so black only
        ' supplies a one-pixel solid pen.
        newPen = cAPIFunctions.CreatePen(cAPIFunctions.PS_SOLID, 1, cAlbum2.FromColor(Color.Black))
        oldPen = cAPIFunctions.SelectObject(pHDC, newPen)

        ' The points are copied into a zero-based array of NumPoint entries for DrawBezier, with
        ' the origin and scale applied by that call.
        ReDim myPoint(NewDrawClass.NumPoint - 1)
        For K = 0 To cDrawPicture.GetUbound(myPoint, 0)
            myPoint(K) = NewDrawClass.Point(K)
        Next
        DrawBezier(pHDC, cPenStyle.mm_PS_SOLID, myPoint, Xorg, Yorg, tmpPageScale, False)

        ' The old pen is selected back first, because a GDI pen cannot be deleted while it is
        ' still selected into the DC.
        cAPIFunctions.SelectObject(pHDC, oldPen)
        cAPIFunctions.DeleteObject(newPen)
        cAPIFunctions.SetROP2(pHDC, R2Mode)
        g.ReleaseHdc(pHDC)
    End Sub

    ''' <summary>
    ''' Ends drawing of NewDrawClass. Shapes with too few points are rolled back out of colPolygon;
    ''' kept shapes are closed, measured, selected and recorded for undo.
    ''' </summary>
    Private Sub PolygonEnd()
        Dim off_value As Integer
        Dim Index As Integer

        ' Index picks the view: 0 means PicView, and any other value means ExMamezu, as the cursor
        ' resets below show.
        Index = GetSelectedIndex()
        If NewDrawClass Is Nothing Then Exit Sub

        Try
            If NewDrawClass IsNot Nothing Then
                ' Closed polygons and curve lines need m_PolygonIndex above 1, and other lines
                ' need it above 0. For example, a polygon that ends with m_PolygonIndex 1 is
                ' discarded, and one that ends at 2 is kept.
                If (NewDrawClass.FreeFormType = EnumFreeFormType.mm_Polygon) Or (NewDrawClass.PolyLineType = EnumPolyLineType.mm_LineTypeCurve) Then
                    off_value = 1
                Else
                    off_value = 0
                End If
            End If
            ' Clearing FlagObjectDraw first stops VerifyPolyLineCurve from drawing on either path.
            FlagObjectDraw = False
            If m_PolygonIndex <= off_value Then
                ' The rollback removes the entry keyed by the current PolygonNum and lowers
                ' PolygonNum and MaxZorder by one each, which matches a shape added under that
                ' number at the top of the z-order.
                colPolygon(Index).Remove(PolygonNum(Index).ToString)
                PolygonNum(Index) -= 1
                MaxZorder(Index) -= 1
                If Index = 0 Then
                    PicView.Cursor = Cursors.Default
                Else
                    ExMamezu.Cursor = Cursors.Default
                End If
                NewDrawClass = Nothing
                m_PolygonIndex = -1
                m_DrawingPolygonNum = 0
                DrawAutoShape(Nothing)
                Exit Sub
            End If
            ' The ends are joined before CalcBoundingBox, because joining can drop the last point
            ' of a curve.
            ConnectStartAndEnd(NewDrawClass)

            If NewDrawClass.FreeFormType = EnumFreeFormType.mm_Polygon Then
                CalcCenter(NewDrawClass)
            End If
            CalcBoundingBox(NewDrawClass)
            m_PolygonIndex = -1
            m_DrawingPolygonNum = 0
            ' SelectedObjectClass holds one column: row 0 is the object kind and row 1 is the
            ' object number.
            ReDim SelectedObjectClass(1, 0)
            SelectedObjectClass(1, 0) = PolygonNum(Index)
            SelectedObjectClass(0, 0) = EnumObjectSelect.mm_Polygon
            DrawAutoShape(Nothing)
            ReserveReDoUnDoCommentInfoAutoShape()
        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Measures the distance between the first and last points in scaled coordinates. A curve line
    ''' closer than 20 is marked closed and loses its last point. A freehand line closer than 30 is
    ''' marked closed and keeps all its points. For example, ends 12 and 16 apart give 20, so a
    ''' curve stays open while a freehand line closes. Other line types are left unchanged.
    ''' </summary>
    Private Sub ConnectStartAndEnd(ByVal objClass As cPolygon)
        Dim Xa As Single
        Dim Xe As Single
        Dim LineLength As Single
        If objClass Is Nothing Then Exit Sub

        If objClass.PolyLineType = EnumPolyLineType.mm_LineTypeCurve Then
            Dim NumPoint As Integer
            Dim Ya As Single
            Dim Ye As Single
            Try
                With objClass
                    NumPoint = .NumPoint
                    Xa = GetScaleX(.Point(0).x)
                    Ya = GetScaleY(.Point(0).y)
                    Xe = GetScaleX(.Point(NumPoint - 1).x)
                    Ye = GetScaleY(.Point(NumPoint - 1).y)
                End With
                LineLength = Sqrt((Xa - Xe) * (Xa - Xe) + (Ya - Ye) * (Ya - Ye))
                If LineLength < 20 Then
                    objClass.FlagClosedCurve = True
                    objClass.RemoveAtPoint(NumPoint - 1)
                End If
            Catch ex As Exception
            End Try

        ElseIf objClass.PolyLineType = EnumPolyLineType.mm_LineTypeFreeHand Then
            Dim NumPoint As Integer
            Dim Ya As Single
            Dim Ye As Single
            Dim tmpLen As Single
            Try
                With objClass
                    NumPoint = .NumPoint
                    Xa = GetScaleX(.Point(0).x)
                    Ya = GetScaleY(.Point(0).y)
                    Xe = GetScaleX(.Point(NumPoint - 1).x)
                    Ye = GetScaleY(.Point(NumPoint - 1).y)
                End With
                tmpLen = Sqrt((Xa - Xe) * (Xa - Xe) + (Ya - Ye) * (Ya - Ye))
                If tmpLen < 30 Then
                    objClass.FlagClosedCurve = True
                End If
            Catch ex As Exception
            End Try

        End If

    End Sub
    ''' <summary>
    ''' Ends drawing of a trim polygon. With m_PolygonIndex at 1 or less the drawing is reset.
    ''' Otherwise the shape's centre and bounds are computed, NewDrawClass is released, the outline
    ''' of cPublicVar.m_TrimPolygon is drawn and Timer2 is started. No colPolygon entry is removed
    ''' and no undo step is reserved here.
    ''' </summary>
    Private Sub TrimPolygonEnd()
        If NewDrawClass Is Nothing Then Exit Sub

        Try
            FlagTrimPolygonDraw = False
            If m_PolygonIndex <= 1 Then
                DrawAutoShape(Nothing)
                InitDrawPolygonClass()
                Exit Sub
            End If
            CalcCenter(NewDrawClass)
            CalcBoundingBox(NewDrawClass)
            NewDrawClass = Nothing
            m_PolygonIndex = -1
            m_DrawingPolygonNum = 0
            FlagTrimPolygonShown = True
            DrawAutoShape(Nothing)
            TrimPolygonDrawSelectedLine(cPublicVar.m_TrimPolygon)
            Timer2.Enabled = True
        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Ends either a trim lasso or a freehand polygon, depending on m_FlagPolyLineType. Other line
    ''' types do nothing beyond clearing BorderLinelppt.
    ''' </summary>
    Private Sub TrimLassoEnd()
        Dim NumPoint As Integer
        Dim Index As Integer
        NumPoint = 0
        ' BorderLinelppt is cleared on every call, even when NewDrawClass is Nothing.
        BorderLinelppt = Nothing
        If NewDrawClass Is Nothing Then Exit Sub

        Try
            If m_FlagPolyLineType = EnumPolyLineType.mm_LineTypeLasso Then

                If FlagTrimLassoDraw Then
                    FlagTrimLassoDraw = False
                    If Not cPublicVar.m_TrimLasso Is Nothing Then
                        ' The lasso's point count comes from cPublicVar.m_TrimLasso, not from
                        ' NewDrawClass, and stays 0 when there is no lasso, which leads to a
                        ' reset.
                        NumPoint = cPublicVar.m_TrimLasso.NumPoint
                    End If
                    If NumPoint <= 1 Then
                        DrawAutoShape(Nothing)
                        InitDrawPolygonClass()
                        Exit Sub
                    End If
                    If NewDrawClass IsNot Nothing Then
                        CalcCenter(NewDrawClass)
                        CalcBoundingBox(NewDrawClass)
                        NewDrawClass = Nothing
                        FlagTrimLassoShown = True
                        TrimPolygonDrawSelectedLine(cPublicVar.m_TrimLasso)
                        Timer2.Enabled = True
                    End If
                    Exit Sub
                End If
            ElseIf m_FlagPolyLineType = EnumPolyLineType.mm_LineTypeFreeHand Then

                ' The freehand branch acts only while a polygon object is being drawn.
                If FlagObjectDraw Then
                    If DrawObjectClass = EnumObjectSelect.mm_Polygon Then

                    Else
                        Exit Sub
                    End If
                Else
                    Exit Sub
                End If

                Index = GetSelectedIndex()

                NumPoint = NewDrawClass.NumPoint
                FlagObjectDraw = False
                ' With no points, only the reference and the selection are dropped; colPolygon is
                ' not touched. With exactly one point, the collection entry and counters are
                ' rolled back as PolygonEnd does.
                If NumPoint = 0 Then
                    If Index = 0 Then
                        PicView.Cursor = Cursors.Default
                    Else
                        ExMamezu.Cursor = Cursors.Default
                    End If
                    NewDrawClass = Nothing
                    EraseSelectedObjectClass()
                    DrawAutoShape(Nothing)
                    Exit Sub
                ElseIf NumPoint < 2 Then
                    colPolygon(Index).Remove(PolygonNum(Index).ToString)
                    PolygonNum(Index) -= 1
                    MaxZorder(Index) -= 1
                    If Index = 0 Then
                        PicView.Cursor = Cursors.Default
                    Else
                        ExMamezu.Cursor = Cursors.Default
                    End If
                    NewDrawClass = Nothing
                    EraseSelectedObjectClass()
                    DrawAutoShape(Nothing)
                    Exit Sub
                End If
                ' Unlike PolygonEnd, this path computes no centre before the bounding box.
                ConnectStartAndEnd(NewDrawClass)
                CalcBoundingBox(NewDrawClass)

                ReDim SelectedObjectClass(1, 0)
                SelectedObjectClass(1, 0) = PolygonNum(Index)
                SelectedObjectClass(0, 0) = EnumObjectSelect.mm_Polygon
                DrawAutoShape(Nothing)
                ReserveReDoUnDoCommentInfoAutoShape()
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Copies colour, weight and pen style from a measure to each of its member lines in colLine
    ''' and arrows in colArrow, found by object-number keys. Arrows also get both arrow-head styles,
    ''' and one ArrowHeadSize is used for both ends. Members that are not found are skipped, and a
    ''' count of 0 runs no loop.
    ''' </summary>
    Private Sub SetMeasureMemberAttri(ByVal ObjNum As Integer)
        Dim Index As Integer
        Dim I As Integer
        Dim objMeasure As cMeasure
        Dim objLine As cLine
        Index = GetSelectedIndex()

        objMeasure = colMeasure(Index)(ObjNum.ToString)
        If objMeasure Is Nothing Then Exit Sub

        For I = 0 To Int(objMeasure.LineNum) - 1
            objLine = colLine(Index)(objMeasure.LineObjNum(I).ToString)
            If Not objLine Is Nothing Then
                With objLine
                    .LineColorIndex = objMeasure.LineColorIndex
                    .LineWeightIndex = objMeasure.LineWeightIndex
                    .PenStyle = objMeasure.PenStyle
                End With
            End If
        Next
        For I = 0 To Int(objMeasure.ArrowNum) - 1
            objLine = colArrow(Index)(objMeasure.ArrowObjNum(I).ToString)
            If Not objLine Is Nothing Then
                With objLine
                    .LineColorIndex = objMeasure.LineColorIndex
                    .LineWeightIndex = objMeasure.LineWeightIndex
                    .PenStyle = objMeasure.PenStyle
                    .BeginArrowHeadStyle = objMeasure.BeginArrowHeadStyle
                    .BeginArrowHeadSize = objMeasure.ArrowHeadSize
                    .EndArrowHeadStyle = objMeasure.EndArrowHeadStyle
                    .EndArrowHeadSize = objMeasure.ArrowHeadSize
                End With

            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns True only when every selected entry is a pole and all the poles share one StartID
    ''' other than -1. For example, StartIDs 5 and 5 give True, 5 and 7 give False, and any -1 gives
    ''' False. Any non-pole entry gives False.
    ''' </summary>
    Private Function SelectedObjectClassIncludeOnlyPoleLink() As Boolean
        Dim Index As Integer
        Dim objPole As cPole
        Dim LinkID As Integer = -1
        Index = GetSelectedIndex()

        For K As Integer = 0 To cDrawPicture.GetUbound(SelectedObjectClass, 1)

            Dim Index1 As EnumObjectSelect
            Index1 = SelectedObjectClass(0, K)
            Select Case Index1
                Case EnumObjectSelect.mm_Pole
                    objPole = GetSelectedObjectClass(Index, K)
                    ' The first linked pole sets LinkID, and each later pole must match it.
                    If objPole.StartID = -1 Then
                        objPole = Nothing
                        Return False
                    Else
                        If LinkID = -1 Then
                            LinkID = objPole.StartID
                        ElseIf objPole.StartID <> LinkID Then
                            objPole = Nothing
                            Return False
                        End If
                    End If
                    objPole = Nothing
                Case Else
                    Return False
            End Select
        Next
        Return True
    End Function

    ''' <summary>
    ''' Returns True when every selected entry is a pole and each pole that is found has
    ''' FlagMeasurePole set. Entries whose object lookup gives Nothing are passed over, and any
    ''' non-pole gives False.
    ''' </summary>
    Private Function SelectedObjectClassIncludeOnlyMeasurePole() As Boolean
        Dim Index As Integer
        Dim objPole As cPole
        Index = GetSelectedIndex()

        For K As Integer = 0 To cDrawPicture.GetUbound(SelectedObjectClass, 1)

            Dim Index1 As EnumObjectSelect
            Index1 = SelectedObjectClass(0, K)
            Select Case Index1
                Case EnumObjectSelect.mm_Pole
                    objPole = GetSelectedObjectClass(Index, K)
                    If objPole Is Nothing Then
                    Else
                        If objPole.FlagMeasurePole = False Then
                            objPole = Nothing
                            Return False
                        Else
                        End If
                    End If
                    objPole = Nothing
                Case Else
                    Return False
            End Select
        Next
        Return True
    End Function

    ''' <summary>
    ''' Returns True when every selected entry is a pole that is neither linked nor a measure pole.
    ''' Entries that resolve to Nothing are passed over.
    ''' </summary>
    Private Function SelectedObjectClassIncludeOnlyPole() As Boolean
        Dim Index As Integer
        Dim objPole As cPole
        Index = GetSelectedIndex()

        For K As Integer = 0 To cDrawPicture.GetUbound(SelectedObjectClass, 1)

            Dim Index1 As EnumObjectSelect
            Index1 = SelectedObjectClass(0, K)
            Select Case Index1
                Case EnumObjectSelect.mm_Pole
                    objPole = GetSelectedObjectClass(Index, K)
                    If objPole Is Nothing Then
                    Else
                        ' Not binds tighter than Or here, so the test reads (StartID is not -1) Or
                        ' FlagMeasurePole. For example, a pole with StartID 3 fails, and so does a
                        ' pole with StartID -1 whose measure flag is set.
                        If Not objPole.StartID = -1 Or objPole.FlagMeasurePole Then
                            objPole = Nothing
                            Return False
                        Else
                        End If
                    End If
                    objPole = Nothing
                Case Else
                    Return False
            End Select
        Next
        Return True
    End Function


    ''' <summary>
    ''' Rebuilds the arrows and auxiliary lines of a measure according to its Type, then copies the
    ''' arrow font attributes. Unlike SetMeasureMemberAttri, it always looks in colMeasure(0),
    ''' whichever view is selected.
    ''' </summary>
    Private Sub RenewalMeasureGroup(ByVal ObjNum As Integer)
        Dim objMeasure As cMeasure
        Dim Index As Integer
        Dim myType As EnumMeasureType, myRow As EnumMeasureRow
        Index = 0
        objMeasure = colMeasure(Index)(ObjNum.ToString)
        If objMeasure Is Nothing Then Exit Sub

        With objMeasure
            myType = .Type
            myRow = .Row
            Select Case myType
                Case EnumMeasureType.MM_Horz
                    RenewalMeasureHorzArrow(objMeasure)
                    RenewalMeasureHorzSubLine(objMeasure)
                Case EnumMeasureType.MM_Vert
                    RenewalMeasureVertArrow(objMeasure)
                    RenewalMeasureVertSubLine(objMeasure)
                Case EnumMeasureType.MM_Diagonal
                    RenewalMeasureDiagonalArrow(objMeasure)
                    RenewalMeasureDiagonalSubLine(objMeasure)
            End Select
            ' The font copy runs for every Type, including values outside the three handled cases.
            CopyArrowFontAttriFromMeasureObject(objMeasure)
        End With
    End Sub


End Class
End Namespace

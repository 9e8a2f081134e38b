Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
Partial Friend Class CommentInfo
    Inherits System.Windows.Forms.Form

    ' Members that the CommentInfo pieces use and no piece holds.

    ''' <summary>
    ''' Set when the photo shown before had no picture file, so that the next photo with a picture
    ''' takes the new font widths (RenewalControlArrange).
    ''' </summary>
    Private r As Boolean
    ''' <summary>
    ''' 2 while the comment text is rewritten with its trailing line feeds (CommentInfoAttachVBLF).
    ''' </summary>
    Private strCommentChangeMode As Integer
    Private FlagSetFoucus As Boolean

    ''' <summary>
    ''' Which background board GetBKBoardObject returns: CommentInfo draws on page 0, whose
    ''' first board is asked for with 0 (1 asks the hidden list, -1 both).
    ''' </summary>
    Friend Enum PicNameIndex
        mm_CommentInfo = 0
    End Enum

#Region "アンドゥ・リドゥ"
    ' The history is one list of steps (ReDoUnDoKind, with the command name of each step in
    ' ReDoUnDoPicComment); emMainReDoUnDoIndex is the step now shown, 0 being the state loaded.
    ' Each kind of data keeps its own list of snapshots and the index of the snapshot now shown:
    ' a step moves the index of every kind it holds by one.

    Private Sub MakeReDoUnDoLists()
        If ReDoUnDoKind IsNot Nothing Then Exit Sub
        ReDoUnDohBitmap = New ArrayList
        ReDoUnDoMamezuInfo = New ArrayList
        ReDoUnDoAutoShape = New ArrayList
        ReDoUnDoTitleText = New ArrayList
        ReDoUnDoRTFTitleText = New ArrayList
        ReDoUnDoTitleFontAttribute = New ArrayList
        ReDoUnDoCommentText = New ArrayList
        ReDoUnDoRTFCommentText = New ArrayList
        ReDoUnDoCommentFontAttribute = New ArrayList
        ReDoUnDoKind = New ArrayList
        ReDoUnDoPicComment = New ArrayList
        ReDoUnDoKind.Add(EnumReDoUnDoKind.MM_None)
        ReDoUnDoPicComment.Add(String.Empty)
        emMainReDoUnDoIndex = 0
        emAutoShapeReDoUnDoIndex = -1
        emTitleReDoUnDoIndex = -1
        emCommentReDoUnDoIndex = -1
        emPicReDoUnDoIndex = -1
        emMamezuReDoUnDoIndex = -1
    End Sub

    ''' <summary>
    ''' The kinds of data a step keeps a snapshot of.
    ''' </summary>
    Private Enum EnumReDoUnDoPart
        MM_AutoShape
        MM_Title
        MM_Comment
        MM_Pic
        MM_Mamezu
    End Enum

    ''' <summary>
    ''' The kinds of data that one step of the given kind holds.
    ''' </summary>
    Private Function GetReDoUnDoParts(ByVal Kind As EnumReDoUnDoKind) As EnumReDoUnDoPart()
        Select Case Kind
            Case EnumReDoUnDoKind.MM_AutoShape
                Return New EnumReDoUnDoPart() {EnumReDoUnDoPart.MM_AutoShape}
            Case EnumReDoUnDoKind.MM_Title
                Return New EnumReDoUnDoPart() {EnumReDoUnDoPart.MM_Title}
            Case EnumReDoUnDoKind.MM_Comment
                Return New EnumReDoUnDoPart() {EnumReDoUnDoPart.MM_Comment}
            Case EnumReDoUnDoKind.MM_Pic
                Return New EnumReDoUnDoPart() {EnumReDoUnDoPart.MM_Pic}
            Case EnumReDoUnDoKind.MM_Mamezu_AutoShape
                Return New EnumReDoUnDoPart() {EnumReDoUnDoPart.MM_Mamezu, EnumReDoUnDoPart.MM_AutoShape}
            Case EnumReDoUnDoKind.MM_Mamezu_AutoShape_Title_Comment
                Return New EnumReDoUnDoPart() {EnumReDoUnDoPart.MM_Mamezu, EnumReDoUnDoPart.MM_AutoShape, _
                                              EnumReDoUnDoPart.MM_Title, EnumReDoUnDoPart.MM_Comment}
        End Select
        Return New EnumReDoUnDoPart() {}
    End Function

    ''' <summary>
    ''' Stores the present data of one kind as its snapshot number Index, dropping the snapshots
    ''' from Index on.
    ''' </summary>
    Private Sub ReserveReDoUnDoPart(ByVal Part As EnumReDoUnDoPart, ByVal Index As Integer, ByVal tmphBitmap As Integer)
        Select Case Part
            Case EnumReDoUnDoPart.MM_AutoShape
                ReserveAsReDoUnDoAutoShape(Index)
            Case EnumReDoUnDoPart.MM_Title
                ReserveAsReDoUnDoTitle(Index)
            Case EnumReDoUnDoPart.MM_Comment
                ReserveAsReDoUnDoComment(Index)
            Case EnumReDoUnDoPart.MM_Pic
                ReserveAsReDoUnDoPic(Index, tmphBitmap)
            Case EnumReDoUnDoPart.MM_Mamezu
                ReserveAsReDoUnDoMamezu(Index)
        End Select
    End Sub

    Private Sub SetFromReDoUnDoPart(ByVal Part As EnumReDoUnDoPart, ByVal Index As Integer)
        Select Case Part
            Case EnumReDoUnDoPart.MM_AutoShape
                SetFromReDoUnDoAutoShape(Index)
                DrawAutoShape(Nothing)
            Case EnumReDoUnDoPart.MM_Title
                SetFromReDoUnDoTitle(Index)
            Case EnumReDoUnDoPart.MM_Comment
                SetFromReDoUnDoComment(Index)
            Case EnumReDoUnDoPart.MM_Pic
                SetFromReDoUnDoPic(Index)
            Case EnumReDoUnDoPart.MM_Mamezu
                SetFromReDoUnDoMamezu(Index)
        End Select
    End Sub

    Private Function GetReDoUnDoPartIndex(ByVal Part As EnumReDoUnDoPart) As Integer
        Select Case Part
            Case EnumReDoUnDoPart.MM_AutoShape : Return emAutoShapeReDoUnDoIndex
            Case EnumReDoUnDoPart.MM_Title : Return emTitleReDoUnDoIndex
            Case EnumReDoUnDoPart.MM_Comment : Return emCommentReDoUnDoIndex
            Case EnumReDoUnDoPart.MM_Pic : Return emPicReDoUnDoIndex
            Case EnumReDoUnDoPart.MM_Mamezu : Return emMamezuReDoUnDoIndex
        End Select
        Return -1
    End Function

    Private Sub SetReDoUnDoPartIndex(ByVal Part As EnumReDoUnDoPart, ByVal Index As Integer)
        Select Case Part
            Case EnumReDoUnDoPart.MM_AutoShape : emAutoShapeReDoUnDoIndex = Index
            Case EnumReDoUnDoPart.MM_Title : emTitleReDoUnDoIndex = Index
            Case EnumReDoUnDoPart.MM_Comment : emCommentReDoUnDoIndex = Index
            Case EnumReDoUnDoPart.MM_Pic : emPicReDoUnDoIndex = Index
            Case EnumReDoUnDoPart.MM_Mamezu : emMamezuReDoUnDoIndex = Index
        End Select
    End Sub

    ''' <summary>
    ''' Records the state the editing starts from for the given kind (snapshot 0).
    ''' </summary>
    Private Sub ReserveInitialReDoUnDo(ByVal Kind As EnumReDoUnDoKind, ByVal tmphBitmap As Integer)
        MakeReDoUnDoLists()
        For Each part As EnumReDoUnDoPart In GetReDoUnDoParts(Kind)
            SetReDoUnDoPartIndex(part, 0)
            ReserveReDoUnDoPart(part, 0, tmphBitmap)
        Next
    End Sub

    ''' <summary>
    ''' Records one editing step: the state after the change is kept for every kind of data the
    ''' step holds, the steps that could be redone are dropped, and undo is offered.
    ''' </summary>
    Friend Sub ReserveReDoUnDo(ByVal Kind As EnumReDoUnDoKind, ByVal tmphBitmap As Integer, ByVal strCommandName As String)
        MakeReDoUnDoLists()
        For Each part As EnumReDoUnDoPart In GetReDoUnDoParts(Kind)
            Dim idx As Integer = GetReDoUnDoPartIndex(part)
            If idx < 0 Then
                ' No starting state was kept for this kind: the present state stands for it.
                ReserveReDoUnDoPart(part, 0, tmphBitmap)
                idx = 0
            End If
            idx += 1
            SetReDoUnDoPartIndex(part, idx)
            ReserveReDoUnDoPart(part, idx, tmphBitmap)
        Next

        RemoveRange(ReDoUnDoKind, emMainReDoUnDoIndex + 1)
        RemoveRange(ReDoUnDoPicComment, emMainReDoUnDoIndex + 1)
        ReDoUnDoKind.Add(Kind)
        ReDoUnDoPicComment.Add(strCommandName)
        emMainReDoUnDoIndex = ReDoUnDoKind.Count - 1
        If strCommandName <> String.Empty Then emUnDoCommandName = strCommandName

        SetReDoUnDoButtons()
    End Sub

    ''' <summary>
    ''' Records the present autoshapes of the photo and of the inset figure as one step.
    ''' </summary>
    Public Sub ReserveReDoUnDoCommentInfoAutoShape()
        ReserveReDoUnDo(EnumReDoUnDoKind.MM_AutoShape, 0, "オートシェイプ")
    End Sub

    ''' <summary>
    ''' Records the title as it stands as one step (the word list inserts into it from outside).
    ''' </summary>
    Public Sub ReserveTitle()
        mAlbumReDoUnDoDef.m_FlagKeyDown = False
        ReserveReDoUnDo(EnumReDoUnDoKind.MM_Title, 0, "")
    End Sub

    ''' <summary>
    ''' Records the comment as it stands as one step (the word list inserts into it from outside).
    ''' </summary>
    Public Sub ReserveComment()
        mAlbumReDoUnDoDef.m_FlagKeyDown = False
        ReserveReDoUnDo(EnumReDoUnDoKind.MM_Comment, 0, "")
    End Sub

    ''' <summary>
    ''' Steps back one step of the history.
    ''' </summary>
    Private Sub UnDo()
        MakeReDoUnDoLists()
        If emMainReDoUnDoIndex <= 0 Then Exit Sub
        Dim Kind As EnumReDoUnDoKind = CType(ReDoUnDoKind(emMainReDoUnDoIndex), EnumReDoUnDoKind)
        For Each part As EnumReDoUnDoPart In GetReDoUnDoParts(Kind)
            Dim idx As Integer = GetReDoUnDoPartIndex(part)
            If idx > 0 Then
                idx -= 1
                SetReDoUnDoPartIndex(part, idx)
                SetFromReDoUnDoPart(part, idx)
            End If
        Next
        emMainReDoUnDoIndex -= 1
        SetReDoUnDoButtons()
    End Sub

    ''' <summary>
    ''' Does again the step last undone.
    ''' </summary>
    Private Sub ReDo()
        MakeReDoUnDoLists()
        If emMainReDoUnDoIndex >= ReDoUnDoKind.Count - 1 Then Exit Sub
        emMainReDoUnDoIndex += 1
        Dim Kind As EnumReDoUnDoKind = CType(ReDoUnDoKind(emMainReDoUnDoIndex), EnumReDoUnDoKind)
        For Each part As EnumReDoUnDoPart In GetReDoUnDoParts(Kind)
            Dim idx As Integer = GetReDoUnDoPartIndex(part) + 1
            SetReDoUnDoPartIndex(part, idx)
            SetFromReDoUnDoPart(part, idx)
        Next
        SetReDoUnDoButtons()
    End Sub

    ''' <summary>
    ''' Undo is offered while a step lies behind the one shown, redo while one lies after it;
    ''' the buttons name the step they act on.
    ''' </summary>
    Private Sub SetReDoUnDoButtons()
        mPicEditCommon.SetReDoUnDoButtons(アンドゥToolStripButton4, mnuUnDo, リドゥToolStripButton4, mnuReDo, ReDoUnDoPicComment, emMainReDoUnDoIndex, ReDoUnDoKind.Count)
    End Sub

    ''' <summary>
    ''' Forgets the whole history (another photo is shown, or the editor closes). The picture
    ''' handles kept only by the history are released; the one shown and the original are kept.
    ''' </summary>
    Private Sub ResetReDoUnDo()
        If ReDoUnDoKind IsNot Nothing Then
            DeleteRedoUnDohBitmap(0)
            For i As Integer = 0 To GetUboundArrayList(ReDoUnDoAutoShape)
                Try
                    DirectCast(ReDoUnDoAutoShape(i), cAutoShape).DeleteReDoUnDoAutoShape()
                Catch
                End Try
            Next
            ReDoUnDoKind = Nothing
        End If
        MakeReDoUnDoLists()
        ReDoUnDoEnableChange(False)
    End Sub

    ''' <summary>
    ''' Releases the picture handles kept from snapshot Index on, except the handle shown, the
    ''' original and any handle still kept by an earlier snapshot.
    ''' </summary>
    Private Sub DeleteRedoUnDohBitmap(ByVal Index As Integer)
        mPicEditCommon.DeleteRedoUnDohBitmap(ReDoUnDohBitmap, Index, hBitmap, OrghBitmap)
    End Sub

#End Region

#Region "座標"
    ''' <summary>
    ''' Album units to PicView pixels (the reverse of dividing by PageScale).
    ''' </summary>
    Public Function GetScaleX(ByVal X As Single) As Single
        GetScaleX = X * PageScale
    End Function
    Public Function GetScaleY(ByVal Y As Single) As Single
        GetScaleY = Y * PageScale
    End Function
    ''' <summary>
    ''' PicView pixels to album units.
    ''' </summary>
    Private Function GetX(ByVal X As Single) As Single
        GetX = X / PageScale
    End Function
    Private Function GetY(ByVal Y As Single) As Single
        GetY = Y / PageScale
    End Function

    ''' <summary>
    ''' The smallest left and top over all pasted objects (100000 when nothing was pasted), so a
    ''' paste keeps the objects' layout relative to that corner.
    ''' </summary>
    Private Sub GetMinLeftTop(ByRef MinLeft As Single, ByRef MinTop As Single)
        Dim TmpObject As Object
        Dim i As Integer
        Dim Type As mObjectCommon.EnumObjectSelect

        MinLeft = 100000
        MinTop = 100000

        For i = 0 To cDrawPicture.GetUbound(cAlbumObjectArray.PastedObjectType, 0)
            Type = cAlbumObjectArray.PastedObjectType(i)
            TmpObject = cAlbumObjectArray.PastedObject(i)
            If TmpObject Is Nothing Then Continue For

            Select Case Type
                Case mObjectCommon.EnumObjectSelect.mm_YokoTextBox, _
                        mObjectCommon.EnumObjectSelect.mm_TateTextBox, _
                        mObjectCommon.EnumObjectSelect.mm_LineBalloon, _
                        mObjectCommon.EnumObjectSelect.mm_Lead
                    If TmpObject.PL < MinLeft Then MinLeft = TmpObject.PL
                    If TmpObject.pT < MinTop Then MinTop = TmpObject.pT

                Case mObjectCommon.EnumObjectSelect.mm_Line, _
                        mObjectCommon.EnumObjectSelect.mm_Rect, _
                        mObjectCommon.EnumObjectSelect.mm_Ellipse, _
                        mObjectCommon.EnumObjectSelect.mm_Arrow, _
                        mObjectCommon.EnumObjectSelect.mm_Brackets, _
                        mObjectCommon.EnumObjectSelect.mm_CurlyBrace, _
                        mObjectCommon.EnumObjectSelect.mm_Pole, _
                        mObjectCommon.EnumObjectSelect.mm_LeftBracket, _
                        mObjectCommon.EnumObjectSelect.mm_ClipPic
                    If TmpObject.PX1 < MinLeft Then MinLeft = TmpObject.PX1
                    If TmpObject.PY1 < MinTop Then MinTop = TmpObject.PY1
                    If TmpObject.PX2 < MinLeft Then MinLeft = TmpObject.PX2
                    If TmpObject.PY2 < MinTop Then MinTop = TmpObject.PY2

                Case mObjectCommon.EnumObjectSelect.mm_Polygon
                    Dim rect_tl As mPolygonObject.Vector2f = TmpObject.Rect_tl
                    If rect_tl.x < MinLeft Then MinLeft = rect_tl.x
                    If rect_tl.y < MinTop Then MinTop = rect_tl.y
            End Select
        Next
    End Sub

    ''' <summary>
    ''' True when any autoshape lies on the photo (Index 0) or the inset figure (Index 1).
    ''' </summary>
    Private Function IsAutoShapeExists(ByVal Index As Integer) As Boolean
        Return YokoTextBoxNum(Index) + TateTextBoxNum(Index) + ArrowNum(Index) + EllipseNum(Index) + _
               RectNum(Index) + LineNum(Index) + BracketsNum(Index) + CurlyBraceNum(Index) + _
               LeftBracketNum(Index) + ClipPicNum(Index) + LineBalloonNum(Index) + PolygonNum(Index) + _
               PoleNum(Index) + LeadNum(Index) > 0
    End Function

    ''' <summary>
    ''' True when the pointer is on no handle of the selected objects.
    ''' </summary>
    Private Function IsHandlePosNone() As Boolean
        Return mArrowObject.ArrowHandlePos = mArrowObject.EnumArrowHandlePos.mm_None _
            AndAlso mLineBalloonObject.LineBalloonHandlePos = mLineBalloonObject.BalloonHandlePos.mm_None _
            AndAlso mLeadObject.LeadHandlePos = mLeadObject.EnumLeadHandlePos.mm_None _
            AndAlso mRectObject.RectHandlePos = mRectObject.EnumRectHandlePos.mm_None _
            AndAlso mTateTextBoxObject.TateTextHandlePos = mYokoTextBoxObject.TextBoxHandlePos.mm_None _
            AndAlso mYokoTextBoxObject.YokoTextHandlePos = mYokoTextBoxObject.TextBoxHandlePos.mm_None
    End Function

    ''' <summary>
    ''' Origin (pixels) of the album coordinates on the picture box of Index: the photo scrolls,
    ''' the inset figure does not.
    ''' </summary>
    Private Sub GetPictOrigin(ByVal Index As Integer, ByRef Pict As PictureBox, ByRef Xorg As Single, ByRef Yorg As Single)
        If Index = 0 Then
            Pict = PicView
            Xorg = -HScrollValue
            Yorg = -VScrollvalue
        Else
            Pict = ExMamezu
            Xorg = 0
            Yorg = 0
        End If
    End Sub

    ''' <summary>
    ''' Prepares turning ellipse ObjNum by its rotate handle: its centre in pixels, and the angle
    ''' at which the handle was taken, from which the drag's added angle is measured.
    ''' </summary>
    Private Sub SetCenterPTForRotateEllipse(ByVal Index As Integer, ByVal ObjNum As Integer)
        Dim objClass As Object = colEllipse(Index)(CStr(ObjNum))
        If objClass Is Nothing Then Exit Sub
        EllipseCenterPT = GetBoxCenterPT(Index, objClass)
        OldEllipseRotation = mEllipseObject.GetRotateAngle(m_MouseDownX, m_MouseDownY, EllipseCenterPT, Keys.None)
        m_IncrementRotateAngle = 0
    End Sub

    Private Sub SetCenterPTForRotateRect(ByVal Index As Integer, ByVal ObjNum As Integer)
        Dim objClass As Object = colRect(Index)(CStr(ObjNum))
        If objClass Is Nothing Then Exit Sub
        RectCenterPT = GetBoxCenterPT(Index, objClass)
        OldRectRotation = mEllipseObject.GetRotateAngle(m_MouseDownX, m_MouseDownY, RectCenterPT, Keys.None)
        m_IncrementRotateAngle = 0
    End Sub

    Private Sub SetCenterPTForRotatePolygon(ByVal Index As Integer, ByVal ObjNum As Integer)
        Dim objClass As Object = colPolygon(Index)(CStr(ObjNum))
        If objClass Is Nothing Then Exit Sub
        Dim Pict As PictureBox = Nothing
        Dim Xorg, Yorg As Single
        GetPictOrigin(Index, Pict, Xorg, Yorg)
        Dim scale As Single = GetPageScale(Pict)
        PolygonCenterPT = New PointF(Xorg + objClass.CenterX * scale, Yorg + objClass.CenterY * scale)
        OldPolygonRotation = mEllipseObject.GetRotateAngle(m_MouseDownX, m_MouseDownY, PolygonCenterPT, Keys.None)
        m_IncrementRotateAngle = 0
    End Sub

    Private Function GetBoxCenterPT(ByVal Index As Integer, ByVal objClass As Object) As PointF
        Dim Pict As PictureBox = Nothing
        Dim Xorg, Yorg As Single
        GetPictOrigin(Index, Pict, Xorg, Yorg)
        Dim scale As Single = GetPageScale(Pict)
        Return New PointF(Xorg + (objClass.PX1 + objClass.PX2) / 2 * scale, Yorg + (objClass.PY1 + objClass.PY2) / 2 * scale)
    End Function
#End Region

#Region "ステータスバー"
    ''' <summary>
    ''' Turns the first status field into a red prompt across the bar.
    ''' </summary>
    Private Sub ClearStatusBar()
        With StatusStrip1
            .Items(0).ForeColor = Color.Red
            .Items(0).Width = .Width - 20
            .Items(0).Text = String.Empty
        End With
    End Sub

    Private Sub ShowStatusMeasureMsg()
        '寸法線の描画在処理
        If FlagMeasureDrawMode Then
            ClearStatusBar()
            If FlagMeasurePointFCompleted = False Then
                StatusStrip1.Items(0).Text = "寸法線の描画開始点、中間点、終了点をマウスで指示して下さい(最後に右クリックにて指示完了)"
            Else
                StatusStrip1.Items(0).Text = "次に、寸法線を描画する位置(高さ)を指定して下さい。マウスを移動して描画位置にてクリック。"
            End If
        Else
            StatusBarPicInfoShow()
        End If
    End Sub

    Private Sub ShowStatusMeasurePoleMsg()
        '測量ポールの描画在処理
        If Not m_FlagPole2 Then
            ClearStatusBar()
            StatusStrip1.Items(0).Text = "測量ポールの描画開始点と終了点をマウスで指定してください。"
        Else
            StatusBarPicInfoShow()
        End If
    End Sub

    Private Sub ShowStatusPoleMsg()
        '赤白帯の描画在処理
        If Not m_FlagPole2 Then
            ClearStatusBar()
            StatusStrip1.Items(0).Text = "赤白帯の描画開始点と終了点をマウスで指定してください。"
        Else
            StatusBarPicInfoShow()
        End If
    End Sub

    Private Sub ShowStatusPoleLinkMsg()
        '赤白帯の連続描画処理
        If FlagPoleLinkDrawMode Then
            ClearStatusBar()
            StatusStrip1.Items(0).Text = "赤白帯の描画開始点、中間点、終了点をマウスで指定してください(右クリックで終了)。"
        Else
            StatusBarPicInfoShow()
        End If
    End Sub

    Private Sub ShowStatusLeadMsg()
        '引き出し線の描画在処理
        If Not m_FlagLead3 Then
            ClearStatusBar()
            StatusStrip1.Items(0).Text = "引き出し線の描画開始点、中間点、終了点をマウスで指定してください(３点指示。ESCでキャンセル)。"
        Else
            StatusBarPicInfoShow()
        End If
    End Sub

    Public Sub ShowStatusLeadStringMsg()
        '引き出し線文字回転角度指定処理
        If emFlagLeadStringAngleMode Then
            ClearStatusBar()
            If m_FlagLead2 = False And m_FlagLead3 = False Then
                StatusStrip1.Items(0).Text = "配置角を写真上の2点指示にて指定して下さい。まず1点目を指示して下さい。"
            ElseIf m_FlagLead2 = True And m_FlagLead3 = False Then
                StatusStrip1.Items(0).Text = "次に、2点目を指示して下さい。"
            ElseIf m_FlagLead2 = True And m_FlagLead3 = True Then
                StatusBarPicInfoShow()
            End If
        ElseIf emFlagLeadStringPointMode Then
            '引き出し線文字位置再指示
            ClearStatusBar()
            StatusStrip1.Items(0).Text = "文字を描画する位置をマウスで指定してください(ESCでキャンセル)。"
        Else
            If m_FlagLead2 Then
                StatusBarPicInfoShow()
            End If
        End If
    End Sub

    Public Sub ShowStatusAngleMsg()
        '角度指定の描画処理
        If emFlagAngleMode Then
            ClearStatusBar()
            If cDrawPicture.GetUbound(AnglePointF1, 0) = -1 And cDrawPicture.GetUbound(AnglePointF2, 0) = -1 Then
                StatusStrip1.Items(0).Text = "まず、基準線の2点をマウス指示してください。まず1点目を指示して下さい。"
            ElseIf cDrawPicture.GetUbound(AnglePointF1, 0) = 0 And cDrawPicture.GetUbound(AnglePointF2, 0) = -1 Then
                StatusStrip1.Items(0).Text = "次に、2点目を指示して下さい。"
            ElseIf cDrawPicture.GetUbound(AnglePointF1, 0) = 1 And cDrawPicture.GetUbound(AnglePointF2, 0) = -1 Then
                StatusStrip1.Items(0).Text = "次に、回転後の基準線の2点をマウス指示して指示して下さい。まず1点目を指示して下さい。"
            ElseIf cDrawPicture.GetUbound(AnglePointF1, 0) = 1 And cDrawPicture.GetUbound(AnglePointF2, 0) = 0 Then
                StatusStrip1.Items(0).Text = "次に、2点目を指示して下さい。"
            Else
                StatusBarPicInfoShow()
            End If
        End If
    End Sub

    Private Sub ShowStatusAddLineMsg()
        If FlagObjectDraw And DrawObjectClass = EnumObjectSelect.mm_AddLine Then
            ClearStatusBar()
            StatusStrip1.Items(0).Text = "補助線を描画する位置ををマウスで指示してください(「ESC」キーで終了)。"
        Else
            StatusBarPicInfoShow()
        End If
    End Sub
#End Region

#Region "線のスタイル・色パネル"
    ' The pen style boxes, in the order of their pictures (ImageListPenStyle): solid, rounded
    ' dots, dots, dashes, dash-dot; index 5 is no line.
    Private ReadOnly PenStyleOfBox() As mObjectCommon.cPenStyle = { _
        mObjectCommon.cPenStyle.mm_PS_SOLID, mObjectCommon.cPenStyle.mm_PS_FLATDOT, mObjectCommon.cPenStyle.mm_PS_DOT, _
        mObjectCommon.cPenStyle.mm_PS_DASH, mObjectCommon.cPenStyle.mm_PS_DASHDOT, mObjectCommon.cPenStyle.mm_PS_NULL}

    ''' <summary>
    ''' The pen style of pen style box Index (0 to 5).
    ''' </summary>
    Private Function GetPenStyle(ByVal Index As Integer) As mObjectCommon.cPenStyle
        If Index < 0 Or Index > PenStyleOfBox.Length - 1 Then Return mObjectCommon.cPenStyle.mm_PS_SOLID
        Return PenStyleOfBox(Index)
    End Function

    ''' <summary>
    ''' The pen style box (0 to 5) of a pen style.
    ''' </summary>
    Private Function GetSelectedPenStyleIndex(ByVal tmpPenStyle As mObjectCommon.cPenStyle) As Integer
        Dim i As Integer = Array.IndexOf(PenStyleOfBox, tmpPenStyle)
        If i < 0 Then i = 0
        Return i
    End Function

    ''' <summary>
    ''' The drop-down of a colour button opens the colour panel under the button for that colour
    ''' (fill, line or font); the other panels close. Opening it again closes the panel.
    ''' </summary>
    Private Sub ToolStripButtonDropDownOpening(ByVal emToolStrip As ToolStrip, ByVal emToolStripSplitButton As ToolStripSplitButton)
        PanelFontColorVisibleFalse()
        PanelLineWeight.Visible = False
        PanelPenStyle.Visible = False
        線の太さToolStripButton2.Checked = False
        線のスタイルToolStripButton2.Checked = False
        If FlagPanelBrushShow Then
            PanelBrush.Visible = False
            FlagPanelBrushShow = False
            Exit Sub
        End If
        Select Case emToolStripSplitButton.Text
            Case "塗りつぶしの色"
                BrushSelect = EnumBrushSelect.mm_BrushColor
            Case "線の色"
                BrushSelect = EnumBrushSelect.mm_LineColor
            Case "フォントの色"
                BrushSelect = EnumBrushSelect.mm_FontColor
            Case Else
                Exit Sub
        End Select
        With PanelBrush
            .Left = emToolStrip.Left + emToolStripSplitButton.Bounds.Left
            .Top = emToolStrip.Top + emToolStripSplitButton.Bounds.Top + emToolStripSplitButton.Bounds.Height
            .BringToFront()
            .Visible = True
            .Refresh()
        End With
        FlagPanelBrushShow = True
    End Sub
#End Region

#Region "選択範囲のコピー・貼り付け"
    ''' <summary>
    ''' The corners of the shown trimming frame (rectangle, polygon or lasso) in picture pixels,
    ''' or Nothing when no frame is shown.
    ''' </summary>
    Private Function GetTrimAreaPoints() As Point()
        Dim bW, bH As Integer
        GetPicSizeLong(bW, bH)
        Return mPicEditCommon.GetTrimAreaPoints(FlagTrimShown, FlagTrimPolygonShown, FlagTrimLassoShown, bW, PageScale)
    End Function

    ''' <summary>
    ''' Copies the part of the photo inside the trimming frame to the clipboard and keeps it, with
    ''' its frame, for a later paste into an area.
    ''' </summary>
    Private Sub CopyTrimPic()
        mPicEditCommon.CopyTrimPic(hBitmap, GetTrimAreaPoints(), ReservedClipBoardPic, TrimPastedPicRect, TrimPastedPicPoint)
    End Sub

    ''' <summary>
    ''' Pastes the picture on the clipboard into the trimming frame of the photo, stretched to the
    ''' frame and kept inside it, as one image-editing step.
    ''' </summary>
    Private Sub DrawTrimPastedPicInSelectedArea()
        Dim hNew As Integer = mPicEditCommon.PasteInTrimArea(hBitmap, GetTrimAreaPoints())
        If hNew = 0 Then Exit Sub
        Try
            Dim bW, bH As Integer
            GetPicSizeLong(bW, bH)
            cPublicVar.m_FlagGasituChange = True
            PicturePaint(hNew, bW, bH)
            SetPrePoshBitmap(hBitmap, hNew, "範囲内に貼り付け")
            hBitmap = hNew
        Catch
        End Try
    End Sub
#End Region

#Region "斜め寸法の寸法線"
    ''' <summary>
    ''' The dimension lines of a slanting dimension: one arrow between each two neighbouring
    ''' measured points, at the foot of the perpendicular from the dimension's position on the
    ''' direction Theta (as the extension lines of MakeMeasureDiagonalSubLine), and for two rows
    ''' one more arrow from the first point to the last, a row length further out.
    ''' </summary>
    Private Sub MakeMeasureDiagonalArrow(ByRef k As Integer, ByVal Theta As Double, ByVal MeasureRow As EnumMeasureRow, ByVal SubLineTheta As Single)
        Dim pagenum As Integer = 0
        Dim ssx As Single = HScrollValue
        Dim ssy As Single = VScrollvalue
        Dim last As Integer = cDrawPicture.GetUbound(MeasurePointF, 0)
        Dim SubLineLength As Double = NewMeasureClass.RowLength * cPublicVar.CMillToPixelY * PageScale

        For i As Integer = 0 To last - 1
            Dim p1 As PointF = GetDiagonalArrowEnd(i, Theta, SubLineTheta, 0)
            Dim p2 As PointF = GetDiagonalArrowEnd(i + 1, Theta, SubLineTheta, 0)
            AddMeasureArrow(pagenum, k, p1, p2, ssx, ssy)
        Next i

        If MeasureRow = EnumMeasureRow.MM_Double And last >= 1 Then
            Dim sgn As Double = GetSignature(CSng(Theta), MeasurePointF(0).X, MeasurePointF(0).Y, MeasureHeightF)
            Dim p1 As PointF = GetDiagonalArrowEnd(0, Theta, SubLineTheta, SubLineLength * sgn)
            Dim p2 As PointF = GetDiagonalArrowEnd(last, Theta, SubLineTheta, SubLineLength * sgn)
            AddMeasureArrow(pagenum, k, p1, p2, ssx, ssy)
        End If
    End Sub

    ''' <summary>
    ''' The end (picture-box pixels) of a slanting dimension line over measured point i, moved
    ''' Extra further along the extension line.
    ''' </summary>
    Private Function GetDiagonalArrowEnd(ByVal i As Integer, ByVal Theta As Double, ByVal SubLineTheta As Single, ByVal Extra As Double) As PointF
        Dim H As Double = GetVerticalLineFootH(MeasurePointF(i).X, MeasurePointF(i).Y, MeasureHeightF.X, MeasureHeightF.Y, CSng(Theta), True) + Extra
        Dim rotateX As Single = 0
        Dim rotateY As Single = CSng(H)
        Dim ox, oy As Double
        GetMeasureXY(rotateX, rotateY, 0, 0, SubLineTheta, EnumMeasureType.MM_Horz)
        RotateXY(rotateX, rotateY, Theta, ox, oy)
        Return New PointF(CSng(GetScaleX(MeasurePointF(i).X) + ox), CSng(GetScaleY(MeasurePointF(i).Y) + oy))
    End Function

    Private Sub AddMeasureArrow(ByVal pagenum As Integer, ByRef k As Integer, ByVal p1 As PointF, ByVal p2 As PointF, ByVal ssx As Single, ByVal ssy As Single)
        Dim x1 As Single = p1.X, y1 As Single = p1.Y, x2 As Single = p2.X, y2 As Single = p2.Y
        MaxZorder(pagenum) = MaxZorder(pagenum) + 1
        Dim tmpArrowClass As New cLine
        CheckMeasuredObjectSize(x1, y1, x2, y2)
        With tmpArrowClass
            .PX1 = (ssx + x1) / PageScale
            .PY1 = (ssy + y1) / PageScale
            .PX2 = (ssx + x2) / PageScale
            .PY2 = (ssy + y2) / PageScale
            .Zorder = MaxZorder(pagenum)
        End With
        SetAttri(tmpArrowClass, EnumObjectSelect.mm_Arrow)
        ArrowNum(pagenum) = ArrowNum(pagenum) + 1
        colArrow(pagenum).Add(ArrowNum(pagenum).ToString, tmpArrowClass)
        ReDim Preserve SelectedObjectClass(1, k)
        SelectedObjectClass(0, k) = EnumObjectSelect.mm_Arrow
        SelectedObjectClass(1, k) = ArrowNum(pagenum)
        k = k + 1
    End Sub
#End Region

End Class
End Namespace

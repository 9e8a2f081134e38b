' Sets the form's status-strip prompts for two multi-click drawing modes, paints the OK and Cancel
' button icons, reports the page scale and checks per-page object limits before a shape is drawn.
' The prompt routines read shared flags held in mMeasureObject and the imported mode module. Each
' click advances those flags, and the routine picks the matching message. ClearStatusBar runs
' before a prompt is written, so active-mode prompts show in red across almost the full strip.
' IsObjectKosuLimits compares the count stored for the chosen object type and page index against
' InitSetting, and warns the user when that limit is reached.
Imports FreePhotomasterPro.NET
Imports FreePhotomasterPro.NET.mRectObject
Imports FreePhotomasterPro.NET.mLineObject
Imports FreePhotomasterPro.NET.mPolygonObject
Imports FreePhotomasterPro.NET.mBracketsObject
Imports FreePhotomasterPro.NET.mCurlyBraceObject
Imports FreePhotomasterPro.NET.mLeftBracketObject
Imports FreePhotomasterPro.NET.mLineBalloonObject
Imports FreePhotomasterPro.NET.mPoleObject
Imports FreePhotomasterPro.NET.mArrowObject
Imports FreePhotomasterPro.NET.mEllipseObject
Imports FreePhotomasterPro.NET.mLeadObject
Imports FreePhotomasterPro.NET.mTateTextBoxObject
Imports FreePhotomasterPro.NET.mYokoTextBoxObject
Imports FreePhotomasterPro.NET.mAddLineObject
Imports FreePhotomasterPro.NET.mMeasureObject
Imports FreePhotomasterPro.NET.mFreePhotoMode

Namespace FreePhotomasterPro.NET
Partial Friend Class frmBKBoardAutoShapeDraw
    Inherits System.Windows.Forms.Form

    Public WithEvents lblName3 As Label
    Public WithEvents lblName2 As Label
    Public WithEvents lblName1 As Label
    Public WithEvents lblName0 As Label
    Public WithEvents PanelPenStyle As Panel
    Public WithEvents PenStyle3 As PictureBox
    Public WithEvents PenStyle0 As PictureBox
    Public WithEvents PenStyle1 As PictureBox
    Public WithEvents PenStyle2 As PictureBox
    Public WithEvents PanelFontColor As Panel

    ''' <summary>
    ''' Shared by every instance of this form and starts False, so its value outlives any single
    ''' open or close of the form.
    ''' </summary>
    Private Shared frmBKBoardAutoShapeOnceLoad As Boolean = False

    ''' <summary>
    ''' Despite its name, this leaves the text alone and only restyles the first item: red text and
    ''' a width 20 pixels short of the strip. For example, an 800-pixel strip gives a 780-pixel
    ''' item.
    ''' </summary>
    Private Sub ClearStatusBar()
        With StatusStrip1
            .Items(0).ForeColor = Color.Red
            .Items(0).Width = .Width - 20
        End With
    End Sub


    ''' <summary>
    ''' Two-stage prompt for dimension-line drawing. While FlagMeasurePointFCompleted is False, the
    ''' user is still placing the start, middle and end points, with a right-click to finish. Once
    ''' it is True, the prompt asks for the height at which the line is drawn.
    ''' </summary>
    Public Sub ShowStatusMeasureMsg()
        If FlagMeasureDrawMode = True Then
            ClearStatusBar()
            If FlagMeasurePointFCompleted = False Then
                'メッセージ４
                StatusStrip1.Items(0).Text = "寸法線の描画開始点、中間点、終了点をマウスで指示して下さい(最後に右クリックにて指示完了)"
            Else
                'メッセージ５
                StatusStrip1.Items(0).Text = "次に、寸法線を描画する位置(高さ)を指定して下さい。マウスを移動して描画位置にてクリック。"
            End If
        Else
            ' Outside the mode, only the text is blanked; colour and width keep whatever
            ' ClearStatusBar last set.
            StatusStrip1.Items(0).Text = String.Empty
        End If
    End Sub

    ''' <summary>
    ''' Prompts the two-click picking of a sub-line direction. When emFlagMeasureSubLineAngleMode is
    ''' set, the prompts are worded as a follow-on step and the strip is restyled first.
    ''' </summary>
    Public Sub ShowStatusMeasureSubLineAngleMsg()

        If emFlagMeasureSubLineAngleMode = True Then
            ClearStatusBar()
            ' Only the diagonal measure type adds a preliminary two-click stage for the dimension
            ' direction. That stage is handled before the sub-line prompts.
            If mMeasureObject.m_SubLineAngleMeasureType = EnumMeasureType.MM_Diagonal Then
                If mMeasureObject.m_FlagDiagonalAngle1 = False And mMeasureObject.m_FlagDiagonalAngle2 = False Then
                    StatusStrip1.Items(0).Text = "まず、寸法線の作図方向をマウスで２点指示してください。まず1点目を指示して下さい。"
                    ' Exit Sub keeps the sub-line prompts below from overwriting this first-stage
                    ' message, because both sub-line flags are typically still False at this
                    ' point.
                    Exit Sub
                ElseIf mMeasureObject.m_FlagDiagonalAngle1 = True And mMeasureObject.m_FlagDiagonalAngle2 = False Then
                    StatusStrip1.Items(0).Text = "次に、2点目を指示して下さい。"
                    ' Once both diagonal flags are True, neither branch matches and control falls
                    ' through to the sub-line prompts. So the diagonal stage must finish before
                    ' the sub-line stage is prompted.
                    Exit Sub
                End If
            End If
            ' Flag pairs walk False/False, then True/False, then True/True, and the text goes
            ' blank once both points are given. The combination False/True matches no branch and
            ' leaves the previous text in place.
            If mMeasureObject.m_FlagSubLineAngle1 = False And mMeasureObject.m_FlagSubLineAngle2 = False Then
                'メッセージ１
                StatusStrip1.Items(0).Text = "次に、補助線の作図方向をマウスで２点指示してください。まず1点目を指示して下さい。"
            ElseIf mMeasureObject.m_FlagSubLineAngle1 = True And mMeasureObject.m_FlagSubLineAngle2 = False Then
                'メッセージ２
                StatusStrip1.Items(0).Text = "次に、2点目を指示して下さい。"
            ElseIf mMeasureObject.m_FlagSubLineAngle1 = True And mMeasureObject.m_FlagSubLineAngle2 = True Then
                'メッセージ３
                StatusStrip1.Items(0).Text = String.Empty
            End If
        Else
            ' Same three-step sequence without ClearStatusBar, so colour and width are not reset
            ' here. The first message lacks the "next" wording because this is the first step, not
            ' a follow-on.
            If mMeasureObject.m_FlagSubLineAngle1 = False And mMeasureObject.m_FlagSubLineAngle2 = False Then
                'メッセージ１
                StatusStrip1.Items(0).Text = "補助線の作図方向をマウスで２点指示してください。まず1点目を指示して下さい。"
            ElseIf mMeasureObject.m_FlagSubLineAngle1 = True And mMeasureObject.m_FlagSubLineAngle2 = False Then
                'メッセージ２
                StatusStrip1.Items(0).Text = "次に、2点目を指示して下さい。"
            ElseIf mMeasureObject.m_FlagSubLineAngle1 = True And mMeasureObject.m_FlagSubLineAngle2 = True Then
                'メッセージ３
                StatusStrip1.Items(0).Text = String.Empty
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs on every repaint of the button and hands the event's Graphics to cAlbum1 to draw the
    ''' icon onto it.
    ''' </summary>
    Private Sub btnOK_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles btnOK.Paint
        Call cAlbum1.btnOKDrawIcon(sender, e.Graphics)
    End Sub

    ''' <summary>
    ''' Same delegation as the OK button, using the cancel icon routine.
    ''' </summary>
    Private Sub btnCancel_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles btnCancel.Paint
        Call cAlbum1.btnCancelDrawIcon(sender, e.Graphics)
    End Sub

    ' （ステータスバークラスに持たせてもよいが・・）
    ' 現在のページ倍率
    Public Function GetPageScale() As Single
        ' A zero scale is written back as 1 before returning, so a zero value is never returned.
        ' For example, 0 becomes 1 and is stored, while 1.5 is returned unchanged.
        If PageScale = 0 Then PageScale = 1
        GetPageScale = PageScale
    End Function

    ''' <summary>
    ''' ページ内にオブジェクトが描画できるかどうか
    ''' </summary>
    ''' <param name="objType">オブジェクトタイプ</param>
    ''' <returns>True:描画できない / False:描画できる</returns>
    Private Function IsObjectKosuLimits(ByVal Pict As PictureBox, ByVal Index As Integer, ByVal objType As mObjectCommon.EnumObjectSelect) As Boolean
        ' Preset to True so that every Exit Function below reports "cannot draw" without assigning
        ' again.
        IsObjectKosuLimits = True
        Select Case objType
            ' No-object selection has an empty case and falls through to False. Any object type
            ' without a case also falls through.
            Case mObjectCommon.EnumObjectSelect.mm_NonObject
            Case mObjectCommon.EnumObjectSelect.mm_YokoTextBox
                ' Index selects the per-page counter in each object module's array. With
                ' InitSetting at 10, a count of 10 blocks drawing and 9 allows it, because the
                ' test is >=.
                If mYokoTextBoxObject.YokoTextBoxNum(Index) >= InitSetting Then
                    ' Pict is cleared before the warning, so any preview drawn on the picture box
                    ' is gone while the message is shown.
                    cPictureShow.PictClear(Pict)
                    MessageBox.Show("描画できる横書きテキストボックスオブジェクトは" & InitSetting & "個までです。", _
                                      "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Function
                End If
            Case mObjectCommon.EnumObjectSelect.mm_TateTextBox
                If mTateTextBoxObject.TateTextBoxNum(Index) >= InitSetting Then
                    cPictureShow.PictClear(Pict)
                    MessageBox.Show("描画できる縦書きテキストボックスオブジェクトは" & InitSetting & "個までです。", _
                                      "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Function
                End If
            Case mObjectCommon.EnumObjectSelect.mm_Arrow
                If mArrowObject.ArrowNum(Index) >= InitSetting Then
                    cPictureShow.PictClear(Pict)
                    MessageBox.Show("描画できる矢印オブジェクトは" & InitSetting & "個までです。", _
                                      "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Function
                End If
            Case mObjectCommon.EnumObjectSelect.mm_Ellipse
                If mEllipseObject.EllipseNum(Index) >= InitSetting Then
                    cPictureShow.PictClear(Pict)
                    MessageBox.Show("描画できる楕円オブジェクトは" & InitSetting & "個までです。", _
                                      "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Function
                End If
            Case mObjectCommon.EnumObjectSelect.mm_Rect
                If mRectObject.RectNum(Index) >= InitSetting Then
                    cPictureShow.PictClear(Pict)
                    MessageBox.Show("描画できる長方形オブジェクトは" & InitSetting & "個までです。", _
                                      "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Function
                End If
            Case mObjectCommon.EnumObjectSelect.mm_Line
                If mLineObject.LineNum(Index) >= InitSetting Then
                    cPictureShow.PictClear(Pict)
                    MessageBox.Show("描画できる直線オブジェクトは" & InitSetting & "個までです。", _
                                      "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Function
                End If
            Case mObjectCommon.EnumObjectSelect.mm_Brackets
                If mBracketsObject.BracketsNum(Index) >= InitSetting Then
                    cPictureShow.PictClear(Pict)
                    MessageBox.Show("描画できる大括弧オブジェクトは" & InitSetting & "個までです。", _
                                      "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Function
                End If
            Case mObjectCommon.EnumObjectSelect.mm_CurlyBrace
                If mCurlyBraceObject.CurlyBraceNum(Index) >= InitSetting Then
                    cPictureShow.PictClear(Pict)
                    MessageBox.Show("描画できる中括弧オブジェクトは" & InitSetting & "個までです。", _
                                      "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Function
                End If
            Case mObjectCommon.EnumObjectSelect.mm_LeftBracket
                If mLeftBracketObject.LeftBracketNum(Index) >= InitSetting Then
                    cPictureShow.PictClear(Pict)
                    MessageBox.Show("描画できる左大括弧オブジェクトは" & InitSetting & "個までです。", _
                                      "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Function
                End If
            Case mObjectCommon.EnumObjectSelect.mm_ClipPic
                If mClipPicObject.ClipPicNum(Index) >= InitSetting Then
                    cPictureShow.PictClear(Pict)
                    MessageBox.Show("描画できるクリップボードビットマップオブジェクトは" & InitSetting & "個までです。", _
                                      "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Function
                End If
            Case mObjectCommon.EnumObjectSelect.mm_LineBalloon
                If mLineBalloonObject.LineBalloonNum(Index) >= InitSetting Then
                    cPictureShow.PictClear(Pict)
                    MessageBox.Show("描画できる線吹き出しオブジェクトは" & InitSetting & "個までです。", _
                                      "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Function
                End If
            Case mObjectCommon.EnumObjectSelect.mm_Polygon
                If mPolygonObject.PolygonNum(Index) >= InitSetting Then
                    cPictureShow.PictClear(Pict)
                    MessageBox.Show("描画できる多角形オブジェクトは" & InitSetting & "個までです。", _
                                      "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Function
                End If
            ' For this type and the two cases after it, the picture box is not cleared before the
            ' warning, unlike the cases above.
            Case mObjectCommon.EnumObjectSelect.mm_Pole
                If mPoleObject.PoleNum(Index) >= InitSetting Then
                    MessageBox.Show("描画できる赤白帯オブジェクトは" & InitSetting & "個までです。", _
                                      "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Function
                End If
            Case mObjectCommon.EnumObjectSelect.mm_Lead
                If mLeadObject.LeadNum(Index) >= InitSetting Then
                    ' The lead-line case reports its limit jointly with character objects, but
                    ' only LeadNum is checked here.
                    MessageBox.Show("描画できる線引き出し線オブジェクト、または文字オブジェクトは" & InitSetting & "個までです。", _
                                      "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Function
                End If
            Case mObjectCommon.EnumObjectSelect.mm_AddLine
                If mAddLineObject.AddLineNum(Index) >= InitSetting Then
                    MessageBox.Show("描画できる補助線オブジェクトは" & InitSetting & "個までです。", _
                                      "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Function
                End If

        End Select
        ' Reached only when no case exited early, meaning the count is under InitSetting or the
        ' type is unchecked, so drawing may go ahead.
        IsObjectKosuLimits = False
    End Function

End Class
End Namespace

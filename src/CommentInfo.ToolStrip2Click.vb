' Runs one toolbar action on the comment-info form, chosen by the button's caption string. Before
' branching, it always clears short-lived editing states: the fill/border option form,
' pasted-image placement, add-line mode, trimming, polyline mode and the measure, lead, pole and
' angle drawings. Each button therefore starts from the same neutral state. The alignment,
' underline and bold buttons act on one target picked by m_PHFTCSelect: the picture (the whole
' picture or the selected objects' FormatInfo), the title or the comment. The shape buttons only
' set DrawObjectClass and FlagObjectDraw, so later mouse handling draws that shape, and in picture
' mode the format buttons' enabled state is refreshed last.
Option Strict Off
Option Explicit On

Imports FreePhotomasterPro.NET.mObjectCommon
Imports lfel_LIB_CustomTabControl
Imports FreePhotomasterPro.NET.mDrawLine
Imports FreePhotomasterPro.NET.mDrawFreeForm
Imports FreePhotomasterPro.NET.mDrawArrow
Imports FreePhotomasterPro.NET.mDrawEllipse
Imports FreePhotomasterPro.NET.mDrawFrame
Imports FreePhotomasterPro.NET.mCommentInfo
Namespace FreePhotomasterPro.NET
Partial Friend Class CommentInfo
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' ButtonName must match a Case caption exactly. An unmatched name still runs the shared reset
    ''' steps and the final refresh, but it changes no tool or format.
    ''' </summary>
    Private Sub ToolStrip2ButtonClick(ByVal ButtonName As String)
        'フォントオプション開いている場合閉じる
        If IsFormShown("frmFillBorderOption") = True Then
            frmFillBorderOption.Close()
        End If
        '貼付画像移動中なら配置設定する
        SetTrimPicPasted()
        '文字入れ中なら閉じる
        If DrawObjectClass = EnumObjectSelect.mm_AddLine Then
            ' Only add-line mode is cancelled here; any other DrawObjectClass value stays until a
            ' shape case below overwrites it, and the status message is refreshed after this
            ' change.
            DrawObjectClass = EnumObjectSelect.mm_NonObject
        End If
        ShowStatusAddLineMsg()
        'PenColor,BrushColor表示OFF
        PanelFontColorVisibleFalse()
        'トリミングを解除する
        SetTrimEmpty()
        ResetEdgeTrim() '全ての描画中のものを描画する
        'フリーハンドは連続描画をやめる
        m_PolygonMove = mPolygonObject.EnumPolygonMoveMode.mm_MoveAllPoint
        m_FlagPolyLineType = mPolygonObject.EnumPolyLineType.mm_None
        ' The measure, lead, pole and angle resets run for every button, whichever case follows.
        ResetMeasureDraw()
        ResetLeadDraw()
        ResetPoleDraw()
        ResetAngleDraw()
        'オブジェクトを選択以外なら
        If ButtonName <> "オブジェクトを選択" Then
            オブジェクトを選択ToolStripButton2.Checked = False
            ' Any other button unchecks select-object and clears both drag-select flags, so drag
            ' selection cannot stay armed while another tool is active.
            FlagDragUpSelectDrawStart = False
            FlagDragUpSelectDraw = False
        End If

        Select Case ButtonName
            Case "左寄せ"
                PanelPenBrushVisibleFalse()
                ToolStrip2HAlignChecked("左寄せ")
                ' For the picture target, GetUbound returning -1 means nothing is selected, so the
                ' alignment goes to the whole picture through emPicAlignH and a redraw; otherwise
                ' it is written into the selected objects.
                If m_PHFTCSelect = EnumPHFTC.mm_ExPic Then
                    '選択中のオブジェクトがなければ全体を左寄せにする
                    If GetUbound(SelectedObjectClass, 1) = -1 Then
                        emPicAlignH = nAlignH.mm_hLeft
                        CommentInfoPictureShow()
                    Else
                        ' ff is used without New, so its fields not set here keep their defaults;
                        ' the key string tells SetFormatInfo which property to apply to the
                        ' selected indices.
                        Dim ff As FormatInfo
                        ff.RectAlignH = nAlignH.mm_hLeft
                        SetFormatInfo(GetSelectedIndex(), "水平方向揃え", ff)
                        ' After the format change, shapes are redrawn first and then the objects
                        ' with text boxes.
                        DrawAutoShape(Nothing)
                        ReDrawObjectWithTextBox(True)
                        PanelPenBrushVisibleFalse()
                    End If
                ElseIf m_PHFTCSelect = EnumPHFTC.mm_ExTitle Then
                    ' For the title target, focus moves to ToolStrip2 and the undo button text is
                    ' set for the title before the value changes. The font-setting mode is then
                    ' cleared, and only after that is the new alignment stored and applied.
                    ToolStrip2.Select()
                    SetUnDoToolStripButton4Text(EnumPHFTC.mm_ExTitle)
                    emCommentInfoFontSetting = CommentInfoFontSetting.MM_None
                    CommentInfoTitleFontAlignH = nAlignH.mm_hLeft
                    CommentInfoExTitleAlign()
                ElseIf m_PHFTCSelect = EnumPHFTC.mm_ExComment Then
                    ToolStrip2.Select()
                    SetUnDoToolStripButton4Text(EnumPHFTC.mm_ExComment)
                    emCommentInfoFontSetting = CommentInfoFontSetting.MM_None
                    CommentInfoCommentFontAlignH = nAlignH.mm_hLeft
                    CommentInfoExCommentAlign()
                End If
            ' This follows the same three-way pattern as left alignment, with the center value.
            Case "左右中央揃え"
                PanelPenBrushVisibleFalse()
                ToolStrip2HAlignChecked("左右中央揃え")
                If m_PHFTCSelect = EnumPHFTC.mm_ExPic Then
                    If GetUbound(SelectedObjectClass, 1) = -1 Then
                        emPicAlignH = nAlignH.mm_Center
                        CommentInfoPictureShow()
                    Else
                        Dim ff As FormatInfo
                        ff.RectAlignH = nAlignH.mm_Center
                        SetFormatInfo(GetSelectedIndex(), "水平方向揃え", ff)
                        DrawAutoShape(Nothing)
                        ReDrawObjectWithTextBox(True)
                        PanelPenBrushVisibleFalse()
                    End If
                ElseIf m_PHFTCSelect = EnumPHFTC.mm_ExTitle Then
                    ToolStrip2.Select()
                    SetUnDoToolStripButton4Text(EnumPHFTC.mm_ExTitle)
                    emCommentInfoFontSetting = CommentInfoFontSetting.MM_None
                    CommentInfoTitleFontAlignH = nAlignH.mm_Center
                    CommentInfoExTitleAlign()
                ElseIf m_PHFTCSelect = EnumPHFTC.mm_ExComment Then
                    ToolStrip2.Select()
                    SetUnDoToolStripButton4Text(EnumPHFTC.mm_ExComment)
                    emCommentInfoFontSetting = CommentInfoFontSetting.MM_None
                    CommentInfoCommentFontAlignH = nAlignH.mm_Center
                    CommentInfoExCommentAlign()
                End If
            ' This follows the same three-way pattern, with the right value.
            Case "右寄せ"
                PanelPenBrushVisibleFalse()
                ToolStrip2HAlignChecked("右寄せ")
                If m_PHFTCSelect = EnumPHFTC.mm_ExPic Then
                    If GetUbound(SelectedObjectClass, 1) = -1 Then
                        emPicAlignH = nAlignH.mm_hRight
                        CommentInfoPictureShow()
                    Else
                        Dim ff As FormatInfo
                        ff.RectAlignH = nAlignH.mm_hRight
                        SetFormatInfo(GetSelectedIndex(), "水平方向揃え", ff)
                        DrawAutoShape(Nothing)
                        ReDrawObjectWithTextBox(True)
                    End If
                ElseIf m_PHFTCSelect = EnumPHFTC.mm_ExTitle Then
                    ToolStrip2.Select()
                    SetUnDoToolStripButton4Text(EnumPHFTC.mm_ExTitle)
                    emCommentInfoFontSetting = CommentInfoFontSetting.MM_None
                    CommentInfoTitleFontAlignH = nAlignH.mm_hRight
                    CommentInfoExTitleAlign()
                ElseIf m_PHFTCSelect = EnumPHFTC.mm_ExComment Then
                    ToolStrip2.Select()
                    SetUnDoToolStripButton4Text(EnumPHFTC.mm_ExComment)
                    emCommentInfoFontSetting = CommentInfoFontSetting.MM_None
                    CommentInfoCommentFontAlignH = nAlignH.mm_hRight
                    CommentInfoExCommentAlign()
                End If
            ' The vertical alignment cases handle only the picture and title targets. With the
            ' comment target selected, they only update the toolbar check state.
            Case "上詰め"
                PanelPenBrushVisibleFalse()
                ToolStrip2VAlignChecked("上詰め")
                If m_PHFTCSelect = EnumPHFTC.mm_ExPic Then
                    If GetUbound(SelectedObjectClass, 1) = -1 Then
                        emPicAlignV = nAlignV.mm_vUp
                        CommentInfoPictureShow()
                    Else
                        Dim ff As FormatInfo
                        ff.RectAlignV = nAlignV.mm_vUp
                        SetFormatInfo(GetSelectedIndex(), "垂直方向揃え", ff)
                        DrawAutoShape(Nothing)
                        ReDrawObjectWithTextBox(True)
                    End If
                ElseIf m_PHFTCSelect = EnumPHFTC.mm_ExTitle Then
                    ToolStrip2.Select()
                    SetUnDoToolStripButton4Text(EnumPHFTC.mm_ExTitle)
                    emCommentInfoFontSetting = CommentInfoFontSetting.MM_None
                    CommentInfoTitleFontAlignV = nAlignV.mm_vUp
                    CommentInfoExTitleAlign()
                End If
            ' This follows the same two-target pattern as top alignment, with the center value.
            Case "上下中央揃え"
                PanelPenBrushVisibleFalse()
                ToolStrip2VAlignChecked("上下中央揃え")
                If m_PHFTCSelect = EnumPHFTC.mm_ExPic Then
                    If GetUbound(SelectedObjectClass, 1) = -1 Then
                        emPicAlignV = nAlignV.mm_vCenter
                        CommentInfoPictureShow()
                    Else
                        Dim ff As FormatInfo
                        ff.RectAlignV = nAlignV.mm_vCenter
                        SetFormatInfo(GetSelectedIndex(), "垂直方向揃え", ff)
                        DrawAutoShape(Nothing)
                        ReDrawObjectWithTextBox(True)
                    End If
                ElseIf m_PHFTCSelect = EnumPHFTC.mm_ExTitle Then
                    ToolStrip2.Select()
                    SetUnDoToolStripButton4Text(EnumPHFTC.mm_ExTitle)
                    emCommentInfoFontSetting = CommentInfoFontSetting.MM_None
                    CommentInfoTitleFontAlignV = nAlignV.mm_vCenter
                    CommentInfoExTitleAlign()
                End If
            ' This follows the same two-target pattern, with the bottom value.
            Case "下詰め"
                PanelPenBrushVisibleFalse()
                ToolStrip2VAlignChecked("下詰め")
                If m_PHFTCSelect = EnumPHFTC.mm_ExPic Then
                    If GetUbound(SelectedObjectClass, 1) = -1 Then
                        emPicAlignV = nAlignV.mm_vDown
                        CommentInfoPictureShow()
                    Else
                        Dim ff As FormatInfo
                        ff.RectAlignV = nAlignV.mm_vDown
                        SetFormatInfo(GetSelectedIndex(), "垂直方向揃え", ff)
                        DrawAutoShape(Nothing)
                        ReDrawObjectWithTextBox(True)
                    End If
                ElseIf m_PHFTCSelect = EnumPHFTC.mm_ExTitle Then
                    ToolStrip2.Select()
                    SetUnDoToolStripButton4Text(EnumPHFTC.mm_ExTitle)
                    emCommentInfoFontSetting = CommentInfoFontSetting.MM_None
                    CommentInfoTitleFontAlignV = nAlignV.mm_vDown
                    CommentInfoExTitleAlign()
                End If
            ' In picture mode, the button's current Checked state is copied into RectULine for the
            ' selected objects. Every other m_PHFTCSelect value goes to CommentInfoDoFontULine, so
            ' no separate title or comment branch is needed.
            Case "下線"
                PanelPenBrushVisibleFalse()
                If m_PHFTCSelect = EnumPHFTC.mm_ExPic Then
                    Dim ff As FormatInfo
                    If 下線ToolStripButton2.Checked = True Then
                        ff.RectULine = True
                    Else
                        ff.RectULine = False
                    End If
                    ' GetSelectedIndex is passed without checking for an empty selection, unlike
                    ' the alignment cases.
                    SetFormatInfo(GetSelectedIndex(), "下線", ff)
                    DrawAutoShape(Nothing)
                    ReDrawObjectWithTextBox(True)
                Else
                    ToolStrip2.Select()
                    CommentInfoDoFontULine()
                End If
            ' Bold works like underline: in picture mode Checked maps to RectFontBold for the
            ' selection; otherwise CommentInfoDoFontBold handles it.
            Case "文字太さ"
                PanelPenBrushVisibleFalse()
                If m_PHFTCSelect = EnumPHFTC.mm_ExPic Then
                    Dim ff As FormatInfo
                    If 文字太さToolStripButton2.Checked = True Then
                        ff.RectFontBold = True
                    Else
                        ff.RectFontBold = False
                    End If
                    SetFormatInfo(GetSelectedIndex(), "文字太さ", ff)
                    DrawAutoShape(Nothing)
                    ReDrawObjectWithTextBox(True)
                Else
                    ToolStrip2.Select()
                    CommentInfoDoFontBold()
                End If
            ' Each shape tool switches text-box selection to move mode, sets DrawObjectClass to
            ' the shape kind and raises FlagObjectDraw so later mouse handling draws that shape.
            ' The remaining shape cases up to the balloon repeat this with their own kind.
            Case "横書きテキストボックス"
                PanelPenBrushVisibleFalse()
                TextBoxSelectedModeChangeToMove()
                DrawObjectClass = EnumObjectSelect.mm_YokoTextBox
                FlagObjectDraw = True
            Case "縦書きテキストボックス"
                PanelPenBrushVisibleFalse()
                TextBoxSelectedModeChangeToMove()
                DrawObjectClass = EnumObjectSelect.mm_TateTextBox
                FlagObjectDraw = True
            Case "矢印"
                PanelPenBrushVisibleFalse()
                TextBoxSelectedModeChangeToMove()
                DrawObjectClass = EnumObjectSelect.mm_Arrow
                FlagObjectDraw = True
            Case "楕円"
                PanelPenBrushVisibleFalse()
                TextBoxSelectedModeChangeToMove()
                DrawObjectClass = EnumObjectSelect.mm_Ellipse
                FlagObjectDraw = True
            Case "長方形"
                PanelPenBrushVisibleFalse()
                TextBoxSelectedModeChangeToMove()
                DrawObjectClass = EnumObjectSelect.mm_Rect
                FlagObjectDraw = True
            Case "直線"
                PanelPenBrushVisibleFalse()
                TextBoxSelectedModeChangeToMove()
                DrawObjectClass = EnumObjectSelect.mm_Line
                FlagObjectDraw = True
            Case "大括弧"
                PanelPenBrushVisibleFalse()
                TextBoxSelectedModeChangeToMove()
                DrawObjectClass = EnumObjectSelect.mm_Brackets
                FlagObjectDraw = True
            Case "左大括弧"
                PanelPenBrushVisibleFalse()
                TextBoxSelectedModeChangeToMove()
                DrawObjectClass = EnumObjectSelect.mm_LeftBracket
                FlagObjectDraw = True
            Case "中括弧"
                PanelPenBrushVisibleFalse()
                TextBoxSelectedModeChangeToMove()
                DrawObjectClass = EnumObjectSelect.mm_CurlyBrace
                FlagObjectDraw = True
            Case "線吹き出し"
                PanelPenBrushVisibleFalse()
                TextBoxSelectedModeChangeToMove()
                DrawObjectClass = EnumObjectSelect.mm_LineBalloon
                FlagObjectDraw = True
            ' Each free-form tool sets m_PolygonIndex to -1 and m_DrawingPolygonNum to 0 before
            ' choosing the mode, so drawing starts from these reset values.
            Case "フリーフォーム(閉合線)"
                m_PolygonIndex = -1
                m_DrawingPolygonNum = 0
                PanelPenBrushVisibleFalse()
                TextBoxSelectedModeChangeToMove()
                DrawObjectClass = EnumObjectSelect.mm_Polygon
                FlagObjectDraw = True
                m_FreeFormType = mPolygonObject.EnumFreeFormType.mm_Polygon
            ' The three open variants share mm_Polygon and the mm_PolyLine free-form type. They
            ' differ only in m_FlagPolyLineType (polyline, freehand or curve), which overrides the
            ' mm_None set before the Select Case.
            Case "フリーフォーム(連続線)"
                m_PolygonIndex = -1
                m_DrawingPolygonNum = 0
                m_FlagPolyLineType = mPolygonObject.EnumPolyLineType.mm_LineTypePolyLine
                PanelPenBrushVisibleFalse()
                TextBoxSelectedModeChangeToMove()
                DrawObjectClass = EnumObjectSelect.mm_Polygon
                FlagObjectDraw = True
                m_FreeFormType = mPolygonObject.EnumFreeFormType.mm_PolyLine
            ' Freehand differs from the open polyline only by mm_LineTypeFreeHand.
            Case "フリーハンド"
                m_PolygonIndex = -1
                m_DrawingPolygonNum = 0
                m_FlagPolyLineType = mPolygonObject.EnumPolyLineType.mm_LineTypeFreeHand
                PanelPenBrushVisibleFalse()
                TextBoxSelectedModeChangeToMove()
                DrawObjectClass = EnumObjectSelect.mm_Polygon
                FlagObjectDraw = True
                m_FreeFormType = mPolygonObject.EnumFreeFormType.mm_PolyLine
            ' The curve tool differs only by mm_LineTypeCurve.
            Case "曲線"
                m_PolygonIndex = -1
                m_DrawingPolygonNum = 0
                m_FlagPolyLineType = mPolygonObject.EnumPolyLineType.mm_LineTypeCurve
                PanelPenBrushVisibleFalse()
                TextBoxSelectedModeChangeToMove()
                DrawObjectClass = EnumObjectSelect.mm_Polygon
                FlagObjectDraw = True
                m_FreeFormType = mPolygonObject.EnumFreeFormType.mm_PolyLine
            ' Here the code itself flips Checked, because the reset before the Select Case skips
            ' this button. Turning it on arms only FlagDragUpSelectDrawStart; turning it off
            ' clears both flags.
            Case "オブジェクトを選択"
                オブジェクトを選択ToolStripButton2.Checked = Not オブジェクトを選択ToolStripButton2.Checked
                If オブジェクトを選択ToolStripButton2.Checked = True Then
                    FlagDragUpSelectDrawStart = True
                Else
                    FlagDragUpSelectDrawStart = False
                    FlagDragUpSelectDraw = False
                End If
        End Select
        ' Only the picture target refreshes the format buttons' enabled state, and this runs after
        ' any format change above so the new selection state is reflected.
        If m_PHFTCSelect = EnumPHFTC.mm_ExPic Then
            'ツールバーフォーマットボタン使用化
            ToolBarFormatButtonsEnabledChange()
        End If
    End Sub
End Class
End Namespace

' Routes the form's toolbar clicks to picture-editing and drawing actions, using the button text
' as the command name. ToolStrip1ButtonClick first resets shared editing state. That means closing
' the fill/border option form, cancelling the selection, hiding the pen and font panels, clearing
' the polyline mode and edge trimming. It then handles zoom commands, checks that a photo is
' shown, and runs rotate, flip, copy, trim-region or edge-trim commands. Each second-toolbar Click
' handler passes its button's Text to ToolStrip2ButtonClick. That method clears trims and the
' special drawing modes, then applies a text format through SetFormatInfo or arms a shape-drawing
' mode. Form fields such as the trim flags, DrawObjectClass, FlagObjectDraw and the
' selected-object list carry the state between these methods and the rest of the form.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.Office.Interop
Imports CustomTabControl
Imports System.Drawing.Drawing2D
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports System.Management

Namespace FreePhotomasterPro.NET
Partial Friend Class frmThumbNailPicEdit
    Inherits System.Windows.Forms.Form

#Region "貼り付けクラス，Form変数"

#End Region

    ''' <summary>
    ''' Dispatches a top-toolbar command by its display name. The common reset runs for every
    ''' button, including zoom, before any command-specific work.
    ''' </summary>
    Private Sub ToolStrip1ButtonClick(ByVal ButtonName As String)
        Dim lngObjectNum As Integer
        Dim TmpObject As cClipPic
        Dim i As Integer

        ' An open fill/border option form is closed so it cannot keep acting while the toolbar
        ' switches modes.
        If cAlbum1.IsFormShown("frmFillBorderOption") Then
            Call frmFillBorderOption.Close()
        End If
        ' The clip-picture object is fetched only when GetBKBoardClipPicNum reports a count above
        ' zero. Otherwise TmpObject stays Nothing.
        lngObjectNum = GetBKBoardClipPicNum(i)
        TmpObject = Nothing
        If lngObjectNum > 0 Then
            TmpObject = GetObjectClass(i, EnumObjectSelect.mm_ClipPic, lngObjectNum)
        End If

        SetTrimPicPasted()

        ' The trim button's state is read before ResetEdgeTrim and the other resets run. The
        ' "画像のトリミング" case below therefore toggles against the state the button had when it was
        ' clicked.
        Dim bTrimChecked As Boolean
        bTrimChecked = 画像のトリミングToolStripButton1.Checked

        'テキストボックスを移動状態にする
        Call ChangeTextBoxSelectedModeToMove(True)

        EraseSelectedObjectClass()      'オブジェクトが選択されている場合選択を解除

        PicView.Refresh()

        ResetEdgeTrim()


        YokoText.Parent = PicView

        Call PanelPenBrushVisibleFalse()

        Call PanelFontColorVisibleFalse()

        ' Any pending polyline type is cleared here. Only the lasso command sets it again, further
        ' down.
        m_FlagPolyLineType = EnumPolyLineType.mm_None

        オブジェクトを選択ToolStripButton2.Checked = False
        FlagDragUpSelectDrawStart = False
        FlagDragUpSelectDraw = False
        ResetObjectDrawMode(True)
        Call ShowStatusAddLineMsg()

        ' The first pass handles zoom commands and per-command trim-region cleanup. It runs before
        ' the photo check, so zoom and whole-view work even with no picture loaded, and exit
        ' immediately.
        Select Case ButtonName
            Case "拡大"
                拡大描画()
                Exit Sub
            Case "縮小"
                縮小描画()
                Exit Sub
            Case "全体表示"
                全体表示()
                Exit Sub
            ' For copy and cancel-region, the cross cursor is restored if a rectangle, polygon or
            ' lasso trim drawing is still in progress.
            Case "画像コピー", "拡大", "縮小", "全体表示", "範囲枠取り消し"
                If FlagTrimDrawStart Or FlagTrimPolygonDrawStart Or FlagTrimLassoDrawStart Then
                    PicView.Cursor = Cursors.Cross
                End If
            ' Each trim-region tool clears only the other two region kinds here, so its own region
            ' survives until its toggle below decides. Any other command clears every trim region.
            Case "範囲設定(任意形)"
                SetTrimRectEmpty()
                SetTrimLassoEmpty()
                m_FlagPolyLineType = EnumPolyLineType.mm_None
            Case "範囲設定(矩形)"
                SetTrimPolygonEmpty()
                SetTrimLassoEmpty()
                m_FlagPolyLineType = EnumPolyLineType.mm_None
            Case "投げ縄ツール"
                SetTrimRectEmpty()
                SetTrimPolygonEmpty()
                m_FlagPolyLineType = EnumPolyLineType.mm_None
            Case Else
                SetTrimEmpty()
                m_FlagPolyLineType = EnumPolyLineType.mm_None
        End Select

        ' Every command that reaches this point needs a loaded photo. With an empty file name a
        ' warning is shown and nothing else runs.
        If emstrFileName = String.Empty Then
            MessageBox.Show("表示されている写真がありません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        Select Case ButtonName
            Case "左90°"
                L90Rotate()
            Case "右90°"
                R90Rotate()
            Case "回転角入力"
                RotateAnyAngle()
                If emFlagAngleMode Then
                    'OKをクリックしっぱなしでカーソルが常時回転アイコンになる対応
                    'cf. frmAngleEntry.vb   SelectAngle_Enter()
                    Exit Sub
                End If
            Case "左右反転"
                LRInvert()
            Case "上下反転"
                UDInvert()
            ' With no trim frame shown, the whole picture plus its drawn objects is copied.
            ' Otherwise only the trimmed area is copied, at its current size.
            Case "画像コピー"
                If FlagTrimShown = False Then 'コメント欄画像を選択中でない     '全てのフォーム読み込みが終わってからトリミング領域が設定されていたら取得する様に変更
                    MainPicturePlusObjectCopy()
                Else
                    TrimCopyThisSize()
                End If
            ' The rectangle tool toggles its own Checked state in code. Checking it sets
            ' FlagTrimDrawStart, which the first Select Case tests to restore the cross cursor. It
            ' also drops any selection and redraws. Unchecking it clears the rectangle region.
            Case "範囲設定(矩形)"
                範囲設定ToolStripButton1.Checked = Not 範囲設定ToolStripButton1.Checked
                If 範囲設定ToolStripButton1.Checked Then
                    SetTrimPolygonEmpty()
                    SetTrimLassoEmpty()
                    FlagTrimDrawStart = True
                    Call EraseSelectedObjectClass()
                    Call ToolbarZorderButtonEnabledChange()
                    Call DrawAutoShape(Nothing)
                    PicView.Cursor = System.Windows.Forms.Cursors.Cross
                Else
                    Call SetTrimRectEmpty()
                End If
            ' Same toggle as the rectangle tool, for a polygon region. Checking it also discards
            ' the previous polygon and any half-built drawing object, then prepares a fresh
            ' polygon drawing class.
            Case "範囲設定(任意形)"
                任意形範囲設定ToolStripButton1.Checked = Not 任意形範囲設定ToolStripButton1.Checked
                If 任意形範囲設定ToolStripButton1.Checked Then
                    SetTrimRectEmpty()
                    SetTrimLassoEmpty()
                    FlagTrimPolygonDrawStart = True
                    cPublicVar.m_TrimPolygon = Nothing
                    NewDrawClass = Nothing
                    EraseSelectedObjectClass()
                    Call ToolbarZorderButtonEnabledChange()
                    Call DrawAutoShape(Nothing)
                    InitDrawPolygonClass()
                Else
                    SetTrimPolygonEmpty()
                End If
            ' Same toggle again, for the lasso. It is the only trim tool that sets
            ' m_FlagPolyLineType, marking the polygon drawing as a lasso.
            Case "投げ縄ツール"
                投げ縄ToolStripButton1.Checked = Not 投げ縄ToolStripButton1.Checked
                If 投げ縄ToolStripButton1.Checked Then
                    m_FlagPolyLineType = EnumPolyLineType.mm_LineTypeLasso
                    SetTrimRectEmpty()
                    SetTrimPolygonEmpty()
                    FlagTrimLassoDrawStart = True
                    cPublicVar.m_TrimLasso = Nothing
                    NewDrawClass = Nothing
                    EraseSelectedObjectClass()
                    Call ToolbarZorderButtonEnabledChange()
                    Call DrawAutoShape(Nothing)
                    InitDrawPolygonClass()
                Else
                    SetTrimLassoEmpty()
                End If
            Case "範囲枠取り消し"
                SetTrimEmpty()
            ' The caller marker is set before the dialog opens so the dialog knows it was opened
            ' from the comment-info path. Refresh repaints after the modal dialog closes.
            Case "撮影日等の挿入/削除"
                InterruptProc()
                cAlbumObjectDraw.m_SATUEIBICallFrom = cAlbumObjectDraw.PictureFrom.MM_FromCommentInfo
                Call frmCommentInfoPicInfoFormat.ShowDialog(Me)
                Refresh()
            ' Entering edge-trim mode first switches to whole view, then sets the trim kind to
            ' none, enables edge-trim mode, and checks both the toolbar button and the menu item
            ' together. When the button was already checked, ResetEdgeTrim leaves the mode.
            Case "画像のトリミング"
                If Not bTrimChecked Then
                    'トリミング無制限の不具合がある対応  20180425
                    全体表示()
                    emEdgeTrimKind = mCommentInfo.EnumTrimKind.MM_TrimNone
                    emFlagEdgeTrimMode = True
                    画像のトリミングToolStripButton1.Checked = True
                    画像トリミングToolStripMenuItem.Checked = True
                    'トリミング無制限の不具合度がある対応
                    PicView.Refresh()
                Else
                    ResetEdgeTrim()
                End If
        End Select


    End Sub

#Region "２段目のツールバークリック＝ＣＡＬＬINGプロシージャー"
    ''' <summary>
    ''' Every handler in this region forwards its button's Text. The Case strings in
    ''' ToolStrip2ButtonClick must match those texts exactly, or the click silently does nothing.
    ''' </summary>
    Private Sub 左寄せToolStripButton2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 左寄せToolStripButton2.Click
        Call ToolStrip2ButtonClick(CType(sender, ToolStripButton).Text)
    End Sub
    Private Sub 左右中央揃えToolStripButton2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 左右中央揃えToolStripButton2.Click
        Call ToolStrip2ButtonClick(CType(sender, ToolStripButton).Text)
    End Sub
    Private Sub 右寄せToolStripButton2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 右寄せToolStripButton2.Click
        Call ToolStrip2ButtonClick(CType(sender, ToolStripButton).Text)
    End Sub
    Private Sub 上詰めToolStripButton2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 上詰めToolStripButton2.Click
        Call ToolStrip2ButtonClick(CType(sender, ToolStripButton).Text)
    End Sub
    Private Sub 上下中央揃えToolStripButton2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 上下中央揃えToolStripButton2.Click
        Call ToolStrip2ButtonClick(CType(sender, ToolStripButton).Text)
    End Sub
    Private Sub 下詰めToolStripButton2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 下詰めToolStripButton2.Click
        Call ToolStrip2ButtonClick(CType(sender, ToolStripButton).Text)
    End Sub
    Private Sub 下線ToolStripButton2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 下線ToolStripButton2.Click
        Call ToolStrip2ButtonClick(CType(sender, ToolStripButton).Text)
    End Sub
    Private Sub 文字太さToolStripButton2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 文字太さToolStripButton2.Click
        Call ToolStrip2ButtonClick(CType(sender, ToolStripButton).Text)
    End Sub
    Private Sub 横書きテキストボックスToolStripButton2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 横書きテキストボックスToolStripButton2.Click
        Call ToolStrip2ButtonClick(CType(sender, ToolStripButton).Text)
    End Sub
    Private Sub 縦書きテキストボックスToolStripButton2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 縦書きテキストボックスToolStripButton2.Click
        Call ToolStrip2ButtonClick(CType(sender, ToolStripButton).Text)
    End Sub
    Private Sub 矢印ToolStripButton2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 矢印ToolStripButton2.Click
        Call ToolStrip2ButtonClick(CType(sender, ToolStripButton).Text)
    End Sub
    Private Sub 楕円ToolStripButton2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 楕円ToolStripButton2.Click
        Call ToolStrip2ButtonClick(CType(sender, ToolStripButton).Text)
    End Sub
    Private Sub 長方形ToolStripButton2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 長方形ToolStripButton2.Click
        Call ToolStrip2ButtonClick(CType(sender, ToolStripButton).Text)
    End Sub
    Private Sub 直線ToolStripButton2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 直線ToolStripButton2.Click
        Call ToolStrip2ButtonClick(CType(sender, ToolStripButton).Text)
    End Sub
    Private Sub 大括弧ToolStripButton2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 大括弧ToolStripButton2.Click
        Call ToolStrip2ButtonClick(CType(sender, ToolStripButton).Text)
    End Sub
    Private Sub 左大括弧ToolStripButton2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 左大括弧ToolStripButton2.Click
        Call ToolStrip2ButtonClick(CType(sender, ToolStripButton).Text)
    End Sub
    Private Sub 中括弧ToolStripButton2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 中括弧ToolStripButton2.Click
        Call ToolStrip2ButtonClick(CType(sender, ToolStripButton).Text)
    End Sub
    Private Sub 線吹き出しToolStripButton2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 線吹き出しToolStripButton2.Click
        Call ToolStrip2ButtonClick(CType(sender, ToolStripButton).Text)
    End Sub
    Private Sub フリーフォーム閉曲線ToolStripButton2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles フリーフォーム閉合線ToolStripButton2.Click
        Call ToolStrip2ButtonClick(CType(sender, ToolStripButton).Text)
    End Sub
    Private Sub フリーハンドToolStripButton2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles フリーハンドToolStripButton2.Click
        Call ToolStrip2ButtonClick(CType(sender, ToolStripButton).Text)
    End Sub
    Private Sub フリーフォーム連続線ToolStripButton2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles フリーフォーム連続線ToolStripButton2.Click
        Call ToolStrip2ButtonClick(CType(sender, ToolStripButton).Text)
    End Sub
    Private Sub 曲線ToolStripButton2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 曲線ToolStripButton2.Click
        Call ToolStrip2ButtonClick(CType(sender, ToolStripButton).Text)
    End Sub
    ''' <summary>
    ''' This pole button is routed to the fifth toolbar's dispatcher, not to ToolStrip2ButtonClick.
    ''' </summary>
    Private Sub 支柱ToolStripButton5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 測量ポールToolStripButton5.Click
        Call ToolStrip5ButtonClick(CType(sender, ToolStripButton).Text)
    End Sub
#End Region

    ''' <summary>
    ''' Keeps the three horizontal-alignment buttons mutually exclusive, like radio buttons. An
    ''' unknown name leaves all three unchanged.
    ''' </summary>
    Private Sub ToolStrip2HAlignChecked(ByVal ButtonName As String)
        Select Case ButtonName
            Case "左寄せ"
                左寄せToolStripButton2.Checked = True
                左右中央揃えToolStripButton2.Checked = False
                右寄せToolStripButton2.Checked = False
            Case "左右中央揃え"
                左寄せToolStripButton2.Checked = False
                左右中央揃えToolStripButton2.Checked = True
                右寄せToolStripButton2.Checked = False
            Case "右寄せ"
                左寄せToolStripButton2.Checked = False
                左右中央揃えToolStripButton2.Checked = False
                右寄せToolStripButton2.Checked = True
        End Select
    End Sub

    ''' <summary>
    ''' Vertical counterpart of ToolStrip2HAlignChecked. It checks exactly one of top, center or
    ''' bottom.
    ''' </summary>
    Private Sub ToolStrip2VAlignChecked(ByVal ButtonName As String)
        Select Case ButtonName
            Case "上詰め"
                上詰めToolStripButton2.Checked = True
                上下中央揃えToolStripButton2.Checked = False
                下詰めToolStripButton2.Checked = False
            Case "上下中央揃え"
                上詰めToolStripButton2.Checked = False
                上下中央揃えToolStripButton2.Checked = True
                下詰めToolStripButton2.Checked = False
            Case "下詰め"
                上詰めToolStripButton2.Checked = False
                上下中央揃えToolStripButton2.Checked = False
                下詰めToolStripButton2.Checked = True
        End Select
    End Sub

    ''' <summary>
    ''' Any new undoable edit invalidates redo, so redo is disabled on both the toolbar and the
    ''' menu. Undo is enabled and labelled for the title field when the argument is mm_ExTitle, and
    ''' for the comment field in every other case.
    ''' </summary>
    Public Sub SetUnDoToolStripButton4Text(ByVal tmpPHFTC As cPublicVar.EnumPHFTC)
        リドゥToolStripButton4.Enabled = False
        mnuReDo.Enabled = False

        If tmpPHFTC = cPublicVar.EnumPHFTC.mm_ExTitle Then
            アンドゥToolStripButton4.Enabled = True
            アンドゥToolStripButton4.Text = "アンドゥ(タイトル欄欄文字列)の取り消し"
            アンドゥToolStripButton4.ToolTipText = "アンドゥ(タイトル欄欄文字列)の取り消し"
        Else
            アンドゥToolStripButton4.Enabled = True
            アンドゥToolStripButton4.Text = "アンドゥ(コメント欄欄文字列)の取り消し"
            アンドゥToolStripButton4.ToolTipText = "アンドゥ(コメント欄欄文字列)の取り消し"
        End If
    End Sub


    ''' <summary>
    ''' Dispatches a second-toolbar command. The shared reset runs first, so no trim region, edge
    ''' trim, or measure, lead, pole or angle drawing stays active when a format or shape command
    ''' starts.
    ''' </summary>
    Private Sub ToolStrip2ButtonClick(ByVal ButtonName As String)
        If cAlbum1.IsFormShown("frmFillBorderOption") Then
            Call frmFillBorderOption.Close()
        End If
        SetTrimPicPasted()

        '1つ前の描画オブジェクトの、まだ描かれていない個別オブジェクトを削除
        If DrawObjectClass = EnumObjectSelect.mm_AddLine Then
            DrawObjectClass = EnumObjectSelect.mm_NonObject
        End If

        Call ShowStatusAddLineMsg()

        Call PanelFontColorVisibleFalse()
        SetTrimEmpty()
        ResetEdgeTrim()
        ' Polygon editing goes back to moving all points, and the polyline type is cleared. The
        ' freeform cases below set their own type afterwards.
        m_PolygonMove = mPolygonObject.EnumPolygonMoveMode.mm_MoveAllPoint
        m_FlagPolyLineType = mPolygonObject.EnumPolyLineType.mm_None

        Call ResetMeasureDraw()
        Call ResetLeadDraw()
        Call ResetPoleDraw()
        Call ResetAngleDraw()

        ' The select-object button is left alone when it is the button clicked, so its own case
        ' below can toggle it from its current state.
        If ButtonName <> "オブジェクトを選択" Then
            オブジェクトを選択ToolStripButton2.Checked = False
            FlagDragUpSelectDrawStart = False
            FlagDragUpSelectDraw = False
        End If

        ' Only the field named by the kind string passed to SetFormatInfo is filled in, such as
        ' RectAlignH for "水平方向揃え". The other fields are left at their defaults.
        Dim ObjectClass As mCommentInfo.FormatInfo

        Select Case ButtonName
            ' Each alignment case marks its button exclusively, sends the one alignment value
            ' through SetFormatInfo, then redraws the shapes and the objects holding text boxes.
            Case "左寄せ"
                Call PanelPenBrushVisibleFalse()
                ToolStrip2HAlignChecked("左寄せ")
                ObjectClass.RectAlignH = nAlignH.mm_hLeft
                SetFormatInfo(0, "水平方向揃え", ObjectClass)
                DrawAutoShape(Nothing)
                ReDrawObjectWithTextBox(True)
                Call PanelPenBrushVisibleFalse()
            Case "左右中央揃え"
                Call PanelPenBrushVisibleFalse()
                ToolStrip2HAlignChecked("左右中央揃え")
                ObjectClass.RectAlignH = nAlignH.mm_Center
                SetFormatInfo(0, "水平方向揃え", ObjectClass)
                DrawAutoShape(Nothing)
                ReDrawObjectWithTextBox(True)
                Call PanelPenBrushVisibleFalse()
            Case "右寄せ"
                Call PanelPenBrushVisibleFalse()
                ToolStrip2HAlignChecked("右寄せ")
                ObjectClass.RectAlignH = nAlignH.mm_hRight
                SetFormatInfo(0, "水平方向揃え", ObjectClass)
                DrawAutoShape(Nothing)
                ReDrawObjectWithTextBox(True)
            Case "上詰め"
                Call PanelPenBrushVisibleFalse()
                ToolStrip2VAlignChecked("上詰め")
                ObjectClass.RectAlignV = nAlignV.mm_vUp
                SetFormatInfo(0, "垂直方向揃え", ObjectClass)
                DrawAutoShape(Nothing)
                ReDrawObjectWithTextBox(True)
            Case "上下中央揃え"
                Call PanelPenBrushVisibleFalse()
                ToolStrip2VAlignChecked("上下中央揃え")
                ObjectClass.RectAlignV = nAlignV.mm_vCenter
                SetFormatInfo(0, "垂直方向揃え", ObjectClass)
                DrawAutoShape(Nothing)
                ReDrawObjectWithTextBox(True)
            Case "下詰め"
                Call PanelPenBrushVisibleFalse()
                ToolStrip2VAlignChecked("下詰め")
                ObjectClass.RectAlignV = nAlignV.mm_vDown
                SetFormatInfo(0, "垂直方向揃え", ObjectClass)
                DrawAutoShape(Nothing)
                ReDrawObjectWithTextBox(True)
            ' Underline and bold take whatever Checked state the button has when this runs, so the
            ' format follows the button as displayed.
            Case "下線"
                Call PanelPenBrushVisibleFalse()
                If 下線ToolStripButton2.Checked = True Then
                    ObjectClass.RectULine = True
                Else
                    ObjectClass.RectULine = False
                End If
                SetFormatInfo(0, "下線", ObjectClass)
                DrawAutoShape(Nothing)
                ReDrawObjectWithTextBox(True)
            Case "文字太さ"
                Call PanelPenBrushVisibleFalse()
                If 文字太さToolStripButton2.Checked = True Then
                    ObjectClass.RectFontBold = True
                Else
                    ObjectClass.RectFontBold = False
                End If
                SetFormatInfo(0, "文字太さ", ObjectClass)
                DrawAutoShape(Nothing)
                ReDrawObjectWithTextBox(True)
            ' Each shape tool commits any text box being typed into to move mode, then selects the
            ' object kind and sets FlagObjectDraw, so the next drawing on the picture creates that
            ' kind.
            Case "横書きテキストボックス"
                Call PanelPenBrushVisibleFalse()
                TextBoxSelectedModeChangeToMove()
                DrawObjectClass = EnumObjectSelect.mm_YokoTextBox
                FlagObjectDraw = True
            Case "縦書きテキストボックス"
                Call PanelPenBrushVisibleFalse()
                TextBoxSelectedModeChangeToMove()
                DrawObjectClass = EnumObjectSelect.mm_TateTextBox
                FlagObjectDraw = True
            Case "矢印"
                Call PanelPenBrushVisibleFalse()
                TextBoxSelectedModeChangeToMove()
                DrawObjectClass = EnumObjectSelect.mm_Arrow
                FlagObjectDraw = True
            Case "楕円"
                Call PanelPenBrushVisibleFalse()
                TextBoxSelectedModeChangeToMove()
                DrawObjectClass = EnumObjectSelect.mm_Ellipse
                FlagObjectDraw = True
            Case "長方形"
                Call PanelPenBrushVisibleFalse()
                TextBoxSelectedModeChangeToMove()
                DrawObjectClass = EnumObjectSelect.mm_Rect
                FlagObjectDraw = True
            Case "直線"
                Call PanelPenBrushVisibleFalse()
                TextBoxSelectedModeChangeToMove()
                DrawObjectClass = EnumObjectSelect.mm_Line
                FlagObjectDraw = True
            Case "大括弧"
                Call PanelPenBrushVisibleFalse()
                TextBoxSelectedModeChangeToMove()
                DrawObjectClass = EnumObjectSelect.mm_Brackets
                FlagObjectDraw = True
            Case "左大括弧"
                Call PanelPenBrushVisibleFalse()
                TextBoxSelectedModeChangeToMove()
                DrawObjectClass = EnumObjectSelect.mm_LeftBracket
                FlagObjectDraw = True
            Case "中括弧"
                Call PanelPenBrushVisibleFalse()
                TextBoxSelectedModeChangeToMove()
                DrawObjectClass = EnumObjectSelect.mm_CurlyBrace
                FlagObjectDraw = True
            Case "線吹き出し"
                Call PanelPenBrushVisibleFalse()
                TextBoxSelectedModeChangeToMove()
                DrawObjectClass = EnumObjectSelect.mm_LineBalloon
                FlagObjectDraw = True
            ' Every freeform tool restarts the polygon under construction, with index -1 and zero
            ' points drawn. The closed freeform keeps the polyline type cleared and uses
            ' mm_Polygon. Continuous line, freehand and curve all use mm_PolyLine and differ only
            ' in m_FlagPolyLineType.
            Case "フリーフォーム(閉合線)"
                m_PolygonIndex = -1
                m_DrawingPolygonNum = 0
                Call PanelPenBrushVisibleFalse()
                TextBoxSelectedModeChangeToMove()
                DrawObjectClass = EnumObjectSelect.mm_Polygon
                FlagObjectDraw = True
                m_FreeFormType = EnumFreeFormType.mm_Polygon
            Case "フリーフォーム(連続線)"
                m_PolygonIndex = -1
                m_DrawingPolygonNum = 0
                m_FlagPolyLineType = EnumPolyLineType.mm_LineTypePolyLine
                Call PanelPenBrushVisibleFalse()
                TextBoxSelectedModeChangeToMove()
                DrawObjectClass = EnumObjectSelect.mm_Polygon
                FlagObjectDraw = True
                m_FreeFormType = EnumFreeFormType.mm_PolyLine
            Case "フリーハンド"
                m_PolygonIndex = -1
                m_DrawingPolygonNum = 0
                m_FlagPolyLineType = EnumPolyLineType.mm_LineTypeFreeHand

                Call PanelPenBrushVisibleFalse()
                TextBoxSelectedModeChangeToMove()
                DrawObjectClass = EnumObjectSelect.mm_Polygon
                FlagObjectDraw = True
                m_FreeFormType = EnumFreeFormType.mm_PolyLine
            Case "曲線"
                m_PolygonIndex = -1
                m_DrawingPolygonNum = 0

                m_FlagPolyLineType = EnumPolyLineType.mm_LineTypeCurve

                Call PanelPenBrushVisibleFalse()
                TextBoxSelectedModeChangeToMove()
                DrawObjectClass = EnumObjectSelect.mm_Polygon
                FlagObjectDraw = True
                m_FreeFormType = EnumFreeFormType.mm_PolyLine
            ' The selection tool is a toggle. Turning it off also clears the drag-in-progress
            ' flag, so a half-made selection drag is abandoned.
            Case "オブジェクトを選択"
                オブジェクトを選択ToolStripButton2.Checked = Not オブジェクトを選択ToolStripButton2.Checked
                If オブジェクトを選択ToolStripButton2.Checked Then
                    FlagDragUpSelectDrawStart = True
                Else
                    FlagDragUpSelectDrawStart = False
                    FlagDragUpSelectDraw = False
                End If
        End Select

        ' Format-button enabling is refreshed only while the picture part of the form is the
        ' active target.
        If cPublicVar.m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_ExPic Then
            Call ToolBarFormatButtonsEnabledChange()
        End If
    End Sub

    ''' <summary>
    ''' Takes the selected text-bearing object out of typing mode so a new tool or command does not
    ''' keep typing into it. The input/move mode is one shared setting in mYokoTextBoxObject, not a
    ''' per-object setting.
    ''' </summary>
    Private Sub TextBoxSelectedModeChangeToMove()
        '複数選択中の場合は抜ける
        If cDrawPicture.GetUbound(SelectedObjectClass, 1) > 0 Then
            Exit Sub
        End If
        ' Text boxes and line balloons always carry text, so their input mode is switched to move
        ' directly, and the view is redrawn only if a change was made.
        If SelectedObjectClassIncludeClass(EnumObjectSelect.mm_YokoTextBox) Or SelectedObjectClassIncludeClass(EnumObjectSelect.mm_TateTextBox) _
                Or SelectedObjectClassIncludeClass(EnumObjectSelect.mm_LineBalloon) Then
            'メモオブジェクトUndo/Redo対応
            If mYokoTextBoxObject.TextBoxSelectedMode = mYokoTextBoxObject.SelectedMode.mm_Input Then
                mYokoTextBoxObject.TextBoxSelectedMode = mYokoTextBoxObject.SelectedMode.mm_Move
                DrawAutoShape(Nothing)
            End If
        ElseIf SelectedObjectClassIncludeClass(EnumObjectSelect.mm_Brackets) Or SelectedObjectClassIncludeClass(EnumObjectSelect.mm_CurlyBrace) _
        Or SelectedObjectClassIncludeClass(EnumObjectSelect.mm_Ellipse) Or SelectedObjectClassIncludeClass(EnumObjectSelect.mm_LeftBracket) _
        Or SelectedObjectClassIncludeClass(EnumObjectSelect.mm_Rect) Then
            ' The shapes are late-bound, which Option Strict Off permits, and are switched only
            ' when the first selected shape currently shows its text box. A shape without a
            ' visible text box leaves the mode untouched.
            Dim tmpObjectClass As Object
            tmpObjectClass = GetSelectedObjectClass(0, 0)
            If Not tmpObjectClass Is Nothing Then
                If tmpObjectClass.FlagTextBoxShow Then
                    If mYokoTextBoxObject.TextBoxSelectedMode = mYokoTextBoxObject.SelectedMode.mm_Input Then
                        mYokoTextBoxObject.TextBoxSelectedMode = mYokoTextBoxObject.SelectedMode.mm_Move
                        DrawAutoShape(Nothing)
                    End If
                End If
            End If
        End If
    End Sub

End Class
End Namespace

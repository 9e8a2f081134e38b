' Routes clicks from the comment-info form's picture toolbar and its drawing and pole toolbars.
' ToolStrip1ButtonClick first clears transient state: an open fill-border form, text-box editing,
' the selection, edge trimming, the pen and font panels, the polygon line type and the drag-select
' flags. It then runs a first Select Case for actions that need no photo or that clear competing
' trim shapes, stops if no photo is shown, and otherwise runs a second Select Case for rotation,
' copy, delete, trim range, caption or zoom rate, then refreshes the size and status bar. The
' three trim-range tools (rectangle, free polygon, lasso) exclude one another, because switching
' any one on clears the other two, and the polygon and lasso both draw into a cPolygon prepared by
' InitDrawPolygonClass. The other handlers forward the clicked button's Text to
' ToolStrip2ButtonClick or ToolStrip5ButtonClick, and two helpers keep each alignment group
' checked one button at a time.
Imports FreePhotomasterPro.NET.cAlbumObjectDraw
Imports FreePhotomasterPro.NET.mBKBoard
Imports FreePhotomasterPro.NET.mCommentInfo
Imports FreePhotomasterPro.NET.cExifInfo
Imports FreePhotomasterPro.NET.mCommentObject
Imports FreePhotomasterPro.NET.mModule
Imports FreePhotomasterPro.NET.mObjectCommon
Imports FreePhotomasterPro.NET.mCommentEntry
Imports FreePhotomasterPro.NET.cFreeParentHWnd
Imports FreePhotomasterPro.NET.cObjectBaseClass
Imports FreePhotomasterPro.NET.mLibrary
Imports FreePhotomasterPro.NET.mObjLibrary
Imports FreePhotomasterPro.NET.mbtmBtn
Imports System.Runtime.InteropServices

Namespace FreePhotomasterPro.NET
Partial Friend Class CommentInfo
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' ButtonName is compared with literal labels in two Select Case blocks; a name that matches no
    ''' label still gets the full reset, and in the first block Case Else clears every trim shape.
    ''' </summary>
    Private Sub ToolStrip1ButtonClick(ByVal ButtonName As String)
        ' An open fill-border options form is closed before any toolbar action, including the ones
        ' that exit early.
        If cAlbum1.IsFormShown("frmFillBorderOption") Then
            frmFillBorderOption.Close()
        End If
        Dim BKBPicNum As Integer
        ' GetBKBoardClipPicNum returns a clip-picture number and also fills BKBPicNum; the 電子黒板
        ' branch treats a result of 0 as "create a new board".
        Dim PicNum As Integer = mBKBoard.GetBKBoardClipPicNum(BKBPicNum)
        Dim BKClass As cClipPic = Nothing
        ' The object class is looked up only for a positive number, so for 0 or a negative number
        ' BKClass stays Nothing.
        If PicNum > 0 Then
            BKClass = mObjectCommon.GetObjectClass(BKBPicNum, EnumObjectSelect.mm_ClipPic, PicNum)
        End If
        Call SetTrimPicPasted()
        ' The checked state is read before the reset calls below, so the 画像のトリミング branch toggles
        ' from the state the button had at click time.
        Dim FlagTrim As Boolean = 画像のトリミングToolStripButton1.Checked
        ' From here down to ShowStatusAddLineMsg, every click leaves text-box editing, drops the
        ' selection and edge trimming, hides the pen and font panels and returns to normal draw
        ' mode, even for buttons that exit early.
        Call ChangeTextBoxSelectedModeToMove(True)
        Call EraseSelectedObjectClass()
        PicView.Refresh()
        ExMamezu.Refresh()
        Call ResetEdgeTrim()
        Me.SelectedPict = Me.PicView
        YokoText.Parent = Me.PicView
        PanelPenBrushVisibleFalse()
        PanelFontColorVisibleFalse()

        mPolygonObject.m_FlagPolyLineType = mPolygonObject.EnumPolyLineType.mm_None
        オブジェクトを選択ToolStripButton2.Checked = False
        FlagDragUpSelectDrawStart = False
        FlagDragUpSelectDraw = False
        Call ResetObjectDrawMode(True)
        Call ShowStatusAddLineMsg()
        ' First pass: buttons that need no photo finish here with Exit Sub, while the trim-range
        ' cases only clear competing shapes and fall through to the photo check.
        Select Case ButtonName
            Case "登録単語リスト"
                If cAlbum1.IsFormShown("frmRegWordList") Then Exit Sub
                frmRegWordList.Show(Me)
                Exit Sub
            Case "電子黒板"
                ' With no board clip picture yet, the settings form opens in new-board mode.
                If PicNum = 0 Then
                    Call ShowfrmBKBoardSetting(mBKBoard.EnumTargetBKBoardClipPicClass.MM_NewBKBoardClipPicClass)
                    Exit Sub
                End If
                ' A found class that holds a board opens the settings for that board. If the class
                ' exists but m_cBKBoard is Nothing, nothing is shown and the Exit Sub below still
                ' runs.
                If Not BKClass Is Nothing Then
                    If Not BKClass.m_cBKBoard Is Nothing Then
                        mBKBoard.SelectedBKBoardClipPicClass = BKClass
                        Call ShowfrmBKBoardSetting(mBKBoard.EnumTargetBKBoardClipPicClass.MM_SelectedBKBoardClipPicClass)
                    End If
                Else
                    ' This branch is reached only when the number was nonzero but no class came
                    ' back, which the message reports as a board already being on the photo, since
                    ' one photo takes a single board.
                    MessageBox.Show("電子黒板は追加済です。1枚の写真に黒板を複数追加することはできません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
                Exit Sub
            Case "拡大"
                Call 拡大描画()
                Exit Sub
            Case "縮小"
                Call 縮小描画()
                Exit Sub
            Case "全体表示"
                Call 全体表示()
                Exit Sub
            ' Select Case takes the first matching label, so 拡大, 縮小 and 全体表示 are handled above and
            ' only 画像コピー and 範囲枠取り消し reach here. If a trim frame is being drawn, the cursor is set
            ' back to a cross, and there is no Exit Sub, so the photo check follows.
            Case "画像コピー", "拡大", "縮小", "全体表示", "範囲枠取り消し"
                'トリミング枠があるかを調べる
                If FlagTrimDrawStart Or FlagTrimPolygonDrawStart Or _
                    FlagTrimLassoDrawStart Then
                    'トリミング枠が描かれている
                    PicView.Cursor = Cursors.Cross
                End If
            ' Choosing one trim tool clears the other two shapes at once; its own shape is toggled
            ' in the second pass.
            Case "範囲設定(任意形)"
                Call SetTrimRectEmpty()
                Call SetTrimLassoEmpty()
                mPolygonObject.m_FlagPolyLineType = mPolygonObject.EnumPolyLineType.mm_None
            Case "範囲設定(矩形)"
                Call SetTrimPolygonEmpty()
                Call SetTrimLassoEmpty()
                mPolygonObject.m_FlagPolyLineType = mPolygonObject.EnumPolyLineType.mm_None
            Case "投げ縄ツール"
                Call SetTrimRectEmpty()
                Call SetTrimPolygonEmpty()
                mPolygonObject.m_FlagPolyLineType = mPolygonObject.EnumPolyLineType.mm_None
            ' Any other button drops every trim shape before it runs.
            Case Else
                Call SetTrimEmpty()
                mPolygonObject.m_FlagPolyLineType = mPolygonObject.EnumPolyLineType.mm_None
        End Select
        ' Every action below needs a displayed photo. An empty entry at emPicNum stops here with a
        ' warning, after the resets and any trim clearing above have already run.
        If cPublicVar.PicArray(emPicNum) = String.Empty Then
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
                ' When RotateAnyAngle leaves angle mode on, the method returns without recomputing
                ' the size or updating the status bar.
                If emFlagAngleMode = True Then Exit Sub
            Case "左右反転"
                LRInvert()
            Case "上下反転"
                UDInvert()
            Case "画像コピー"
                ' Without a shown trim frame, the whole picture with its objects is copied;
                ' otherwise only the trimmed area is copied at its current size.
                If Not FlagTrimShown Then
                    Call MainPicturePlusObjectCopy()
                Else
                    Call TrimCopyThisSize()
                End If
            Case "削除"
                Call CommentInfoPictureDelete()
            Case "範囲設定(矩形)"
                範囲設定ToolStripButton1.Checked = Not 範囲設定ToolStripButton1.Checked
                ' The click toggles the button. Switching on clears the polygon and lasso, starts
                ' rectangle drawing and deselects objects; switching off clears the rectangle.
                If 範囲設定ToolStripButton1.Checked Then
                    Call SetTrimPolygonEmpty()
                    Call SetTrimLassoEmpty()
                    FlagTrimDrawStart = True
                    Call EraseSelectedObjectClass()
                    Call ToolbarZorderButtonEnabledChange()
                    Call DrawAutoShape(Nothing)
                    PicView.Cursor = Cursors.Cross
                Else
                    Call SetTrimRectEmpty()
                End If
            Case "範囲設定(任意形)"
                任意形範囲設定ToolStripButton1.Checked = Not 任意形範囲設定ToolStripButton1.Checked
                ' Polygon mode follows the same toggle pattern, and also gets a fresh dotted
                ' cPolygon from InitDrawPolygonClass to draw into.
                If 任意形範囲設定ToolStripButton1.Checked Then
                    Call SetTrimRectEmpty()
                    Call SetTrimLassoEmpty()
                    FlagTrimPolygonDrawStart = True
                    cPublicVar.m_TrimPolygon = Nothing
                    NewDrawClass = Nothing
                    Call EraseSelectedObjectClass()
                    Call ToolbarZorderButtonEnabledChange()
                    Call DrawAutoShape(Nothing)
                    Call InitDrawPolygonClass()
                Else
                    Call SetTrimPolygonEmpty()
                End If
            Case "投げ縄ツール"
                投げ縄ToolStripButton1.Checked = Not 投げ縄ToolStripButton1.Checked
                If 投げ縄ToolStripButton1.Checked Then
                    ' The lasso reuses the polygon drawing class. The lasso line type is set
                    ' before InitDrawPolygonClass, which leaves m_FlagPolyLineType untouched, so
                    ' the lasso type stays set.
                    mPolygonObject.m_FlagPolyLineType = mPolygonObject.EnumPolyLineType.mm_LineTypeLasso
                    Call SetTrimRectEmpty()
                    Call SetTrimPolygonEmpty()
                    FlagTrimLassoDrawStart = True
                    cPublicVar.m_TrimLasso = Nothing
                    NewDrawClass = Nothing
                    Call EraseSelectedObjectClass()
                    Call ToolbarZorderButtonEnabledChange()
                    Call DrawAutoShape(Nothing)
                    Call InitDrawPolygonClass()
                Else
                    Call SetTrimLassoEmpty()
                End If
            Case "範囲枠取り消し"
                Call SetTrimEmpty()
            Case "撮影日等の挿入/削除"
                ' InterruptProc runs before the modal caption-format dialog opens,
                ' m_SATUEIBICallFrom records this form as the caller, and Refresh repaints the
                ' form after the dialog closes.
                Call InterruptProc()
                m_SATUEIBICallFrom = PictureFrom.MM_FromCommentInfo
                frmCommentInfoPicInfoFormat.ShowDialog(Me)
                Me.Refresh()
            Case "画像サイズ拡大"
                ' Enlarging moves emPicSizeRate one value toward mm_Rate1, so 3 becomes 2. At
                ' mm_Rate1 the method returns, skipping the size and status-bar update.
                If emPicSizeRate = cPicSizeRate.EnumPicSizeRate.mm_Rate1 Then Exit Sub
                If emPicSizeRate > 1 Then
                    emPicSizeRate = emPicSizeRate - 1
                End If
                ' The alignment flags are re-evaluated against the picture rectangle's current
                ' left and top before the picture is redrawn at the new rate.
                emFlagPicAlignH = IsPicAlignHValid(cPublicVar.m_PicRect.intLeft)
                emFlagPicAlignV = IsPicAlignVValid(cPublicVar.m_PicRect.intTop)
                Call SetPicSizeRateButton()
                Call CommentInfoPictureShow()
            Case "画像サイズ縮小"
                ' Shrinking moves the rate one value toward the largest member of EnumPicSizeRate,
                ' so 2 becomes 3 when that member is larger. At the largest member the method
                ' returns without a change.
                If emPicSizeRate = cPicSizeRate.GetMaxEnumPicSizeRate(GetType(cPicSizeRate.EnumPicSizeRate)) Then Exit Sub
                If emPicSizeRate < cPicSizeRate.GetMaxEnumPicSizeRate(GetType(cPicSizeRate.EnumPicSizeRate)) Then
                    emPicSizeRate = emPicSizeRate + 1
                End If
                emFlagPicAlignH = IsPicAlignHValid(cPublicVar.m_PicRect.intLeft)
                emFlagPicAlignV = IsPicAlignVValid(cPublicVar.m_PicRect.intTop)
                Call SetPicSizeRateButton()
                Call CommentInfoPictureShow()
            Case "画像のトリミング"
                ' If trimming was off at click time, the whole picture is shown and edge-trim mode
                ' starts with no trim kind chosen yet, with both trim controls checked. If it was
                ' on, edge-trim mode is left.
                If Not FlagTrim Then
                    Call 全体表示()
                    emEdgeTrimKind = mCommentInfo.EnumTrimKind.MM_TrimNone
                    emFlagEdgeTrimMode = True
                    画像のトリミングToolStripButton1.Checked = True
                    画像トリミングToolStripMenuItem.Checked = True
                    PicView.Refresh()
                Else
                    Call ResetEdgeTrim()
                End If
        End Select
        ' The picture size is fetched again after every action that gets this far, so the status
        ' bar reflects rotation or a new size rate.
        GetPicSizeLong(emWidth, emHeight)
        Call StatusBarPicInfoShow()
    End Sub
    ''' <summary>
    ''' Keeps the zoom buttons in step with emPicSizeRate: enlarge is disabled at mm_Rate1, shrink
    ''' is disabled at the enum's largest member, and both are enabled in between. If those two
    ''' values were the same, the first branch would win.
    ''' </summary>
    Private Sub SetPicSizeRateButton()
        If emPicSizeRate = cPicSizeRate.EnumPicSizeRate.mm_Rate1 Then
            画像サイズ拡大ToolStripButton1.Enabled = False
            画像サイズ縮小ToolStripButton1.Enabled = True
        ElseIf emPicSizeRate = cPicSizeRate.GetMaxEnumPicSizeRate(GetType(cPicSizeRate.EnumPicSizeRate)) Then
            画像サイズ拡大ToolStripButton1.Enabled = True
            画像サイズ縮小ToolStripButton1.Enabled = False
        Else
            画像サイズ拡大ToolStripButton1.Enabled = True
            画像サイズ縮小ToolStripButton1.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Drops both the polygon and lasso shapes and their shown flags, resets the shared polygon
    ''' index, count and move mode, and then creates the cPolygon that the next drawing goes into.
    ''' </summary>
    Private Sub InitDrawPolygonClass()
        PicView.Refresh()
        cPublicVar.m_TrimPolygon = Nothing
        NewDrawClass = Nothing
        FlagTrimPolygonShown = False
        cPublicVar.m_TrimLasso = Nothing
        FlagTrimLassoShown = False
        PicView.Cursor = Cursors.Cross
        mPolygonObject.m_PolygonIndex = -1
        mPolygonObject.m_DrawingPolygonNum = 0
        mPolygonObject.m_PolygonMove = mPolygonObject.EnumPolygonMoveMode.mm_MoveAllPoint
        NewDrawClass = New cPolygon
        With NewDrawClass
            ' The trim outline uses the dotted pen style with line-weight index 3 and colour index
            ' 0.
            .LineWeightIndex = 3
            .LineColorIndex = 0
            .PenStyle = mObjectCommon.cPenStyle.mm_PS_DOT
        End With
    End Sub
    ''' <summary>
    ''' Only the clicked button's Text is passed on, so each ToolStrip2 button's Text has to keep
    ''' matching the name ToolStrip2ButtonClick expects.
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
    ''' <summary>
    ''' The Handles clause wires this handler to the フリーフォーム閉合線 button; the method's own name plays
    ''' no part in dispatch.
    ''' </summary>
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
    ''' Same pattern for the fifth toolbar: the 測量ポール button, wired through Handles, forwards its
    ''' Text to ToolStrip5ButtonClick.
    ''' </summary>
    Private Sub 支柱ToolStripButton5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 測量ポールToolStripButton5.Click
        Call ToolStrip5ButtonClick(CType(sender, ToolStripButton).Text)
    End Sub
    'Adjust Toolbar Buttons
    Private Sub ToolStrip2HAlignChecked(ByVal ButtonName As String)
        ' Checks exactly one of the three horizontal alignment buttons. A name matching none of
        ' them leaves all three as they were.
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
    Private Sub ToolStrip2VAlignChecked(ByVal ButtonName As String)
        ' Same rule for the vertical group: one of 上詰め, 上下中央揃え and 下詰め is checked, and any other
        ' name changes nothing.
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
End Class
End Namespace

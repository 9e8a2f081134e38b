' Handles user interaction on the comment form's drawing surfaces and its horizontal text box.
' Double-clicks on the main picture (PicView) and on ExMamezu are routed to the settings dialog
' that matches the selection or the active tool. Mouse and keyboard events on YokoText drive text
' editing, Ctrl-drag move/copy and the context menu. After a measure dialog closes, a switch
' between single and double rows adds or removes one arrow and keeps arrow keys, Z-order, group
' members and the selection in step. Shared state is the two-row selection array
' mObjectCommon.SelectedObjectClass (type in row 0, number in row 1, upper bound -1 when empty)
' and the FlagObjectMove/Copy/Ready flags, which MouseDown and MouseMove set and MouseUp consumes
' and clears; dialogs report through cDrawPicture.m_ReturnDialog, usually followed by
' DrawAutoShape(Nothing) to redraw.
Namespace FreePhotomasterPro.NET
Partial Friend Class CommentInfo
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Shared by every instance of the form; when True, PicView_DoubleClick skips the step that
    ''' presses btnMaximize for an empty selection.
    ''' </summary>
    Private Shared emFlagPicSizeMaximized As Boolean '画像の表示サイズ最大を選択中なら真


    '//
    '// 測定項通&ポール&引出し線ツールの追加＆変更「属性」の設定処理
    '//  処理
    '//  （１）測定クラス・属性設定処理
    '//  （２）測定項目クラス情報・名称・文字列一覧設定処理
    '//  （３）オートシェイプの書き換え処理
    '//  （４）測定項目グループクラス再設定
    '//
    Private Sub RenewalMeasureMemberClass(ByVal MeasureObjNum As Integer)
        '//矢印クラスの片方を追加／廃棄処理

        Dim capCountI As Integer
        ' Compares the row mode recorded before the dialog (cPublicVar.m_OldMeasureRow) with the
        ' measure's current Row and acts only on a change. Single to Double appends one arrow to
        ' the measure, its group and the selection; Double to Single removes the measure's last
        ' arrow and closes the gap in arrow keys and Z-order. Any other combination, including no
        ' change, leaves everything untouched, and capCountI pins all work to collection index 0.
        Dim ArrowObjNum As Integer
        Dim Arrow As cLine

        '// 矢印クラスの片方を追加／廃棄処理
        capCountI = 0
        Dim Measure As cMeasure
        ' Collections here are keyed by the decimal text of the object number, so every lookup,
        ' add and remove below converts numbers with ToString or CStr.
        Measure = mMeasureObject.colMeasure(capCountI).Item(MeasureObjNum.ToString)

        '// 測定項目が複線化されたら
        If cPublicVar.m_OldMeasureRow = mMeasureObject.EnumMeasureRow.MM_Single And Measure.Row = mMeasureObject.EnumMeasureRow.MM_Double Then
            '// 片方の矢印オブジェクト番号取得
            ArrowObjNum = Measure.ArrowObjNum(Measure.ArrowNum - 1)
            ' The anchor is the last arrow registered in the measure (index ArrowNum - 1); its
            ' group and Z-order are reused for the new arrow.
            Arrow = mArrowObject.colArrow(capCountI).Item(CStr(ArrowObjNum))

            '// 矢印が所属するグループオブジェクト番号取得
            Dim GroupObjNum As Integer
            Dim Group As cGroup
            GroupObjNum = Arrow.GroupObjNum
            Group = mGroupObject.colGroup(capCountI).Item(GroupObjNum.ToString)

            '// Zオーダー登録の為、矢印の属する図面の矢印オブジェクトの
            '// 最大Zオーダー＋１から始める
            Dim AfterZorder As Integer  '矢印のZオーダー
            AfterZorder = Arrow.Zorder
            Arrow = Nothing
            ' The anchor's Z-order is captured before the reference is dropped, and
            ' IncrementZorder receives it before the new arrow exists; the new arrow then takes
            ' AfterZorder + 1, e.g. an anchor at 7 gives the new arrow 8.
            IncrementZorder(capCountI, AfterZorder)
            ' From here Arrow refers to a fresh cLine, the new arrow, not the anchor.
            Arrow = New cLine

            '// 矢印オブジェクトの上限値＋１
            mArrowObject.ArrowNum(capCountI) = mArrowObject.ArrowNum(capCountI) + 1

            '// 新しい矢印クラスに値をコピー（コレクションに追加作業）
            Arrow.Zorder = AfterZorder + 1 'Zオーダー
            ' The new arrow is marked grouped and measured and points back to the same group and
            ' measure as the anchor, so lookups through either find it like the original.
            Arrow.FlagGrouped = True   'このオブジェクトはグループ化されている
            Arrow.GroupObjNum = GroupObjNum 'このオブジェクトが所属するグループオブジェクト番号セット
            Arrow.FlagMeasured = True  'このオブジェクトは測定項目に含まれるか
            Arrow.MeasureObjNum = MeasureObjNum ' 自身が含まれる測定項目オブジェクト番号
            ' The key is the just-incremented ArrowNum, so the new arrow always gets the highest
            ' arrow number; with ArrowNum 5 beforehand it is stored under "6".
            mArrowObject.colArrow(capCountI).Add(mArrowObject.ArrowNum(capCountI).ToString, Arrow) ' コレクションに追加

            '// 測定項目クラスに追加した矢印オブジェクトの登録
            Measure.ArrowObjNum(Measure.ArrowNum) = mArrowObject.ArrowNum(capCountI)

            ' The measure and the group both append at the slot equal to their current count: the
            ' measure's ArrowObjNum(ArrowNum) and the group's Member/MemberObjNum(MemberNum)
            ' receive the new arrow's type and number.
            Dim MeasureMemberNum As Integer '測定項目に含まれるオブジェクト数x2（各両端に矢印オブジェクト）
            MeasureMemberNum = Group.MemberNum  'グループクラスのオブジェクト数取得
            Group.Member(MeasureMemberNum) = EnumObjectSelect.mm_Arrow
            Group.MemberObjNum(MeasureMemberNum) = mArrowObject.ArrowNum(capCountI) 'グループに所属するオブジェクト番号登録


            'セットされる選択オブジェクトクラス番号取得
            Dim SelectClassNum As Integer
            ' GetUbound on dimension 1 gives the last used column of the selection, so adding one
            ' gives the next free column; an empty selection reports -1, which makes the new
            ' column 0.
            SelectClassNum = cDrawPicture.GetUbound(mObjectCommon.SelectedObjectClass, 1)

            '次（追加するクラス番号）
            SelectClassNum = SelectClassNum + 1
            'サイズ変更
            ReDim Preserve mObjectCommon.SelectedObjectClass(1, SelectClassNum)
            'オブジェクトクラスに矢印オブジェクトセット
            mObjectCommon.SelectedObjectClass(0, SelectClassNum) = EnumObjectSelect.mm_Arrow

            '追加した矢印オブジェクト番号
            mObjectCommon.SelectedObjectClass(1, SelectClassNum) = mArrowObject.ArrowNum(capCountI)

            ' With the new arrow appended to the selection it is handled together with the
            ' measure's other selected members.
            Arrow = Nothing

            '// 測定項目が単線化されたら
        ElseIf cPublicVar.m_OldMeasureRow = mMeasureObject.EnumMeasureRow.MM_Double And Measure.Row = mMeasureObject.EnumMeasureRow.MM_Single Then
            '// 削除する矢印オブジェクト番号取得
            ArrowObjNum = Measure.ArrowObjNum(Measure.ArrowNum - 1)
            ' The arrow to drop is the last one registered in the measure, the same position the
            ' Single-to-Double branch reads its anchor from.
            Arrow = mArrowObject.colArrow(capCountI)(ArrowObjNum.ToString)
            '// 削除する矢印が所属するグループオブジェクト番号取得
            Dim GroupObjNum As Integer
            Dim Group As cGroup
            GroupObjNum = Arrow.GroupObjNum
            Group = mGroupObject.colGroup(capCountI).Item(GroupObjNum.ToString)

            '// Zオーダーを再整理
            '// （配列を１つずつ詰める。開いた空間にはデフォルトオブジェクトセット）
            '// 削除する矢印オブジェクトより１つ大きなZオーダーを持つオブジェクト群を１つずつ下にスライドさせる
            Dim AfterZorder As Integer  '矢印のZオーダー
            ' Z-order is read before the arrow leaves the collection because DecrementZorder needs
            ' it afterwards to close the gap.
            AfterZorder = Arrow.Zorder
            Arrow = Nothing
            ' The arrow leaves the collection first, then the measure and group member lists,
            ' before any renumbering reuses its key.
            mArrowObject.colArrow(capCountI).Remove(ArrowObjNum.ToString)

            ' --測定項目クラスの片方の矢印オブジェクトの削除
            ' --オートシェイプ画像自動生成処理で使用する
            ' --グループクラスの片方の矢印オブジェクトの削除
            ' --選択オブジェクトクラスの片方の矢印オブジェクトの削除

            '// 測定項目クラス
            Measure.RemoveArrowMember(ArrowObjNum)
            '// グループクラス
            Group.RemoveMember(EnumObjectSelect.mm_Arrow, ArrowObjNum)

            '// 憑依したZオーダーを再整理
            Dim i As Integer
            ' Arrows above the deleted number are re-keyed one step down so no gap remains in the
            ' keys. Example: deleting arrow 3 with ArrowNum 5 moves "4" to "3" and "5" to "4", and
            ' the decrement after the loop makes ArrowNum 4.
            For i = ArrowObjNum + 1 To mArrowObject.ArrowNum(capCountI)
                Arrow = mArrowObject.colArrow(capCountI)(CStr(i))
                ' Numbers that return Nothing are skipped, so a gap already present doesn't stop
                ' the renumbering of later arrows.
                If Arrow IsNot Nothing Then
                    '// 一旦、該当するオブジェクトをコレクションから削除する（コレクションキーを変更する為）
                    mArrowObject.colArrow(capCountI).Remove(CStr(i))
                    '// 下式のZオーダーを行う為の１つ上式インデックスのコレクションへ追加
                    mArrowObject.colArrow(capCountI).Add(CStr(i - 1), Arrow)
                    '// 拡張オブジェクト管理用の連想配列設定
                    DecrementObjectNum(capCountI, Arrow, i, EnumObjectSelect.mm_Arrow)
                    ' DecrementObjectNum receives the arrow together with its old number i, the
                    ' key it had before the move.
                    Arrow = Nothing
                End If
            Next i

            '// 矢印オブジェクトの上限値－１
            mArrowObject.ArrowNum(capCountI) = mArrowObject.ArrowNum(capCountI) - 1

            '// Zオーダーが憑依削除された場所より上のオブジェクトを１つずつ下に下げる
            DecrementZorder(capCountI, AfterZorder)
            '// 矢印オブジェクトを削除
            DeleteArrowObject(ArrowObjNum)
        End If
    End Sub

    '//
    '// 矢印オブジェクトの削除処理
    '//
    Private Sub DeleteArrowObject(ByVal ObjArrowNum As Integer)
        ' Removes one arrow from the selection array: it finds the first column whose type is
        ' arrow and whose number matches, shifts every later column left by one and shrinks the
        ' array by one column. If nothing matches, SelectedClassNum stays -1 and the array is
        ' untouched.
        Dim SelectedClassNum As Integer 'オブジェクトセット数
        SelectedClassNum = -1
        Dim i As Integer
        For i = 0 To cDrawPicture.GetUbound(mObjectCommon.SelectedObjectClass, 1)
            If mObjectCommon.SelectedObjectClass(0, i) = EnumObjectSelect.mm_Arrow And mObjectCommon.SelectedObjectClass(1, i) = ObjArrowNum Then
                SelectedClassNum = i
                Exit For
            End If
        Next i
        If SelectedClassNum >= 0 Then
            ' Example: with columns 0 to 3 and a match at 1, columns 2 and 3 move to 1 and 2, then
            ' ReDim Preserve keeps columns 0 to 2. ReDim Preserve may only change the last
            ' dimension, which is why objects run along dimension 1.
            For i = SelectedClassNum To cDrawPicture.GetUbound(mObjectCommon.SelectedObjectClass, 1) - 1
                mObjectCommon.SelectedObjectClass(0, i) = mObjectCommon.SelectedObjectClass(0, i + 1)
                mObjectCommon.SelectedObjectClass(1, i) = mObjectCommon.SelectedObjectClass(1, i + 1)
            Next i
            ' Removing the only column leaves an upper bound of -1, the empty state the rest of
            ' this file tests for.
            ReDim Preserve mObjectCommon.SelectedObjectClass(1, cDrawPicture.GetUbound(mObjectCommon.SelectedObjectClass, 1) - 1)
        End If

    End Sub
    '//
    '// 測定項目ツールの表示処理
    '//  戻り値：True 処理成功（ダイアログ表示など）
    '//       ：False  処理失敗
    '//
    Private Function ShowMeasureDraw() As Boolean
        ' Picks the first measure flagged in m_FlagMeasureSelected; the measure number is that
        ' index + 1, so index 0 gives measure 1. Nothing is shown and False is returned when no
        ' flag is set or no measure class is selected.
        Dim MeasureSelectedNum As Integer
        ShowMeasureDraw = False
        Dim i As Integer
        '// 測定項目数の取得・セット
        For i = 0 To cDrawPicture.GetUbound(mMeasureObject.m_FlagMeasureSelected, 0)
            If mMeasureObject.m_FlagMeasureSelected(i) = True Then
                ShowMeasureDraw = True
                MeasureSelectedNum = i + 1
                Exit For
            End If
        Next i

        If ShowMeasureDraw = True Then
            ' OK and Ignore run the same four updates in the same order, with the arrow add/remove
            ' done before the attribute, measure-group and group-class refreshes.
            If mObjectCommon.SelectedMeasureClass IsNot Nothing Then
                '// 測定項目設定ダイアログの表示処理
                frmMeasureDraw.ShowDialog(Me)
                '// 測定項目設定ダイアログにて「ＯＫ」が押された
                '// 又は、「オートシェイプ化」が押された
                If cDrawPicture.m_ReturnDialog = Windows.Forms.DialogResult.OK Then
                    '// （１）測定クラス・属性設定処理
                    '// （２）測定項目クラス情報・名称・文字列一覧設定処理
                    '// （３）オートシェイプの書き換え処理
                    '// （４）測定項目グループクラス再設定
                    RenewalMeasureMemberClass(MeasureSelectedNum)
                    '// 測定項目の属性セット
                    SetMeasureMemberAttri(MeasureSelectedNum)
                    '// 測定項目グループオブジェクトの再設定（メンバーの更新）
                    RenewalMeasureGroup(MeasureSelectedNum)
                    '// 測定項目に紐付いたグループクラスの再設定
                    RenewalGroupClass(MeasureSelectedNum)
                    '// 測定項目の数値表示がオンなら「測定項目数値設定」ダイアログ
                    If mObjectCommon.SelectedMeasureClass.FlagDrawMeasure Then
                        ' The value dialog opens only on the OK path, never after Ignore.
                        frmMeasureValue.ShowDialog(Me)
                    End If
                    '// 測定項目設定ダイアログにて「戻る」が押された場合
                ElseIf cDrawPicture.m_ReturnDialog = Windows.Forms.DialogResult.Ignore Then
                    '// （１）測定クラス・属性設定処理
                    '// （２）測定項目クラス情報・名称・文字列一覧設定処理
                    '// （３）オートシェイプの書き換え処理
                    '// （４）測定項目グループクラス再設定
                    ' 「戻る」でも更新を行う
                    RenewalMeasureMemberClass(MeasureSelectedNum)
                    '// 測定項目の属性セット
                    SetMeasureMemberAttri(MeasureSelectedNum)
                    '// 測定項目グループオブジェクトの再設定（メンバーの更新）
                    RenewalMeasureGroup(MeasureSelectedNum)
                    '// 測定項目に紐付いたグループクラスの再設定
                    RenewalGroupClass(MeasureSelectedNum)
                End If
                ' The redraw runs however the dialog was closed, including Cancel.
                Call DrawAutoShape(Nothing)

                ' True tells ShowMeasureTool, and through it PicView_DoubleClick, that the
                ' double-click has been handled.
                Return True
            End If
        End If

        Return False

    End Function


    '//
    '// 測定項目ツールの表示処理
    '//  戻り値：True 処理成功（ダイアログ表示など）
    '//       ：False  処理失敗
    '//
    Private Function ShowMeasureTool() As Boolean

        ' Dispatches on the active tool emMeasureTool. Pole and pole-link tools open their dialog
        ' only when the selection qualifies; otherwise the Case ends and the function returns
        ' False so the caller tries its other handlers. The measure tool returns what
        ' ShowMeasureDraw reports, while the lead and lead-string tools always open their dialog
        ' and return True.
        Select Case emMeasureTool
            '// ポールツールなら
            Case mCommentInfo.EnumMeasureTool.MM_Pole
                '// ポールを対象にして「他のポールの長さに合わせて変更」が選択可能か
                If SelectedObjectClassIncludeOnlyPole() Then
                    ' TargetPoleClass tells the pole dialog which poles it edits; plain poles are
                    ' tested first, so a selection passing both tests is handled as plain poles.
                    mPoleObject.TargetPoleClass = mPoleObject.EnumTargetPoleClass.MM_SelectedSinglePoleLinkClass
                    '// ポール設定ダイアログの表示処理
                    frmPoleSetting.ShowDialog(Me)
                    '// ポール設定「ＯＫ」クリックの場合過去の AutoShape の削除 AutoShape の再描画
                    If cDrawPicture.m_ReturnDialog = Windows.Forms.DialogResult.OK Then
                        Call DrawAutoShape(Nothing)
                    End If
                    ' True is returned even when the dialog was cancelled; only the redraw depends
                    ' on OK.
                    Return True
                    '//　計測ポールを対象にして「他のポールの長さに合わせて変更」が選択可能か
                ElseIf SelectedObjectClassIncludeOnlyMeasurePole() Then
                    mPoleObject.TargetPoleClass = mPoleObject.EnumTargetPoleClass.MM_SelectedMeasurePoleClass
                    '// ポール設定ダイアログの表示処理
                    frmPoleSetting.ShowDialog(Me)
                    '// ポール設定「ＯＫ」クリックの場合過去の AutoShape の削除 AutoShape の再描画
                    If cDrawPicture.m_ReturnDialog = Windows.Forms.DialogResult.OK Then
                        Call DrawAutoShape(Nothing)
                    End If
                    Return True
                End If
                '// ポールリンクツールなら
            Case mCommentInfo.EnumMeasureTool.MM_PoleLink
                '// ポールリンクを対象にして「リンク変更」が選択可能なら
                If SelectedObjectClassIncludeOnlyPoleLink() Then
                    ' The pole-link path redraws whatever the dialog result, and DoEvents lets
                    ' pending window messages run first.
                    mPoleObject.TargetPoleClass = mPoleObject.EnumTargetPoleClass.MM_SelectedMultiplePoleLinkClass
                    '// ポールリンク設定ダイアログの表示処理
                    frmPoleLinkSetting.ShowDialog(Me)
                    'Cancelされてもmm_SetPicturePoleLinkNumが毎回設定されているため、アクティブにした際に再度設定される。
                    Application.DoEvents()
                    '// 過去の AutoShape の削除
                    '// AutoShape の再描画
                    Call DrawAutoShape(Nothing)
                    Return True
                End If
                '// 測定ツールなら
            Case mCommentInfo.EnumMeasureTool.MM_Measure
                '// 測定項目を対象にして書き換え表示
                If ShowMeasureDraw() = True Then
                    Return True
                End If
                '// 引出し線ツールなら
            Case mCommentInfo.EnumMeasureTool.MM_Lead
                ' Lead and lead-string dialogs both work on the selected lead class and redraw
                ' only on OK.
                mLeadObject.TargetLeadClass = mLeadObject.EnumTargetLeadClass.MM_SelectedLeadClass
                frmLeadSetting.ShowDialog(Me)
                '// 過去の AutoShape の削除
                '// AutoShape の再描画
                If cDrawPicture.m_ReturnDialog = Windows.Forms.DialogResult.OK Then
                    Call DrawAutoShape(Nothing)
                End If
                Return True
                '// 文字列項番ツールなら
            Case mCommentInfo.EnumMeasureTool.MM_LeadString
                mLeadObject.TargetLeadClass = mLeadObject.EnumTargetLeadClass.MM_SelectedLeadClass
                frmLeadStringSetting.ShowDialog(Me)
                '// 過去の AutoShape の削除
                '// AutoShape の再描画
                If cDrawPicture.m_ReturnDialog = Windows.Forms.DialogResult.OK Then
                    Call DrawAutoShape(Nothing)
                End If
                Return True
        End Select

        '// ↑の処理の何れかがキャンセルされた場合も False を返す
        Return False

    End Function


    ''' <summary>
    ''' Double-click on the main picture follows a fixed priority, and the first handler that acts
    ''' ends the event. Measure-draw and lead-string placement modes exit at once. After that come,
    ''' in order: a selected bulletin board opens its settings; the active measure tool; a selected
    ''' add-line opens its dialog; a polygon being drawn or trimmed is completed; maximize for an
    ''' empty selection; otherwise the format dialog.
    ''' </summary>
    Private Sub PicView_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles PicView.DoubleClick


        '測定項目時他のダブルクリックでエラーが起きないよう抜ける
        If FlagMeasureDrawMode Then
            Exit Sub
        End If

        '文字列項番作成中にエラーが起きないよう抜ける
        If emFlagLeadStringAngleMode Then
            Exit Sub
        End If

        If emFlagLeadStringPointMode Then
            Exit Sub
        End If

        '1個のオブジェクト選択中に誤動作しないようダブルクリック前半で移動フラグをFalseにする
        FlagObjectMoveReady = False
        FlagObjectMove = False

        '// 掲示板オブジェクトを選択中ならダブルクリックで掲示板属性が表示される
        If mObjectCommon.IsBKBoardSelected Then
            Dim selectedObj As cClipPic
            ' GetSelectedBKBoardObject may give Nothing, or a clip picture without m_cBKBoard;
            ' both fall through to the remaining handlers.
            selectedObj = mObjectCommon.GetSelectedBKBoardObject
            If Not selectedObj Is Nothing Then
                If Not selectedObj.m_cBKBoard Is Nothing Then
                    '// 掲示板オブジェクト選択中なら掲示板画像の情報取得
                    mBKBoard.SelectedBKBoardClipPicClass = selectedObj
                    ShowfrmBKBoardSetting(mBKBoard.EnumTargetBKBoardClipPicClass.MM_SelectedBKBoardClipPicClass)
                    Exit Sub
                End If
            End If
        End If
        ' ShowMeasureTool returns False when the current tool doesn't apply, letting the add-line,
        ' polygon and maximize checks below run.
        If ShowMeasureTool() Then
            Exit Sub
        End If

        '// アドオンラインを選択しているなら設定ダイアログ表示
        If mObjectCommon.SelectedObjectClassIncludeClass(EnumObjectSelect.mm_AddLine) Then
            ' Only OK triggers a redraw; the event ends after the dialog either way.
            frmAddLineSetting.ShowDialog(Me)
            If cDrawPicture.m_ReturnDialog = Windows.Forms.DialogResult.OK Then
                Call DrawAutoShape(Nothing)
            End If
            Exit Sub
        End If

        ' ポリゴンの拡張——ダブルクリックによる完成処理の追加
        If mObjectCommon.FlagObjectDraw Then
            ' GetSelectedIndex() = 0 stands for the main picture; ExMamezu_DoubleClick checks 1,
            ' so each surface completes only a polygon drawn on itself.
            If GetSelectedIndex() = 0 And mObjectCommon.DrawObjectClass = mObjectCommon.EnumObjectSelect.mm_Polygon Then

                '//ポリゴン終了処理
                Call PolygonEnd()
                '//追加処理
                Call ToolbarZorderButtonEnabledChange()
                Exit Sub
            End If
        ElseIf FlagTrimPolygonDraw Then
            '//ポリゴン終了処理
            Call TrimPolygonEnd()
            ' Trim polygon completion sits in the ElseIf, so it runs only when no normal object
            ' drawing is active.
            Exit Sub
        End If

        If Not emFlagPicSizeMaximized Then
            '// 選択オブジェクト無し、且つデフォルトオブジェクト選択中なら
            If GetSelectedIndex() = 0 And cDrawPicture.GetUbound(mObjectCommon.SelectedObjectClass, 1) = -1 Then
                ' Maximizing simulates a click on btnMaximize, so it follows the same path as
                ' pressing the button.
                btnMaximize.PerformClick()
                Exit Sub
            End If
        End If
        ' With nothing selected there is nothing to format; this also ends the event when the
        ' picture is already maximized.
        If cDrawPicture.GetUbound(mObjectCommon.SelectedObjectClass, 1) = -1 Then
            Exit Sub
        End If

        Call ObjectFormatSetting()

    End Sub


    ''' <summary>
    ''' Unlike the two picture handlers, this one applies no mode or selection checks before
    ''' maximizing.
    ''' </summary>
    Private Sub lblNoMamezu_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblNoMamezu.DoubleClick
        ' まめズをダブルクリックしたらまめズを最大化する
        btnMaximize.PerformClick()

    End Sub

    ''' <summary>
    ''' Counterpart of PicView_DoubleClick for ExMamezu (index 1), without mode guards or
    ''' measure-tool dispatch: polygon completion, then the format dialog for any selection, then
    ''' the bulletin-board dialog, then maximize.
    ''' </summary>
    Private Sub ExMamezu_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExMamezu.DoubleClick

        If mObjectCommon.FlagObjectDraw Then
            If GetSelectedIndex() = 1 And mObjectCommon.DrawObjectClass = mObjectCommon.EnumObjectSelect.mm_Polygon Then

                '//ポリゴン終了処理
                Call PolygonEnd()

                '//追加処理
                Call ToolbarZorderButtonEnabledChange()
                Exit Sub
            End If
        End If

        '// 選択オブジェクト有？
        If cDrawPicture.GetUbound(mObjectCommon.SelectedObjectClass, 1) >= 0 Then
            '// オートシェイプ選択中ならオートシェイプ設定ダイアログ
            Call ObjectFormatSetting()
            Exit Sub
        End If

        '// 掲示板が存在して選択中ならオートシェイプ設定ダイアログ
        If MamezuBKBoardExists() Then
            Dim BKBoardClipPicClass As cClipPic = Nothing
            Dim MamezuBKBoardObjNum As Integer
            Dim BKCount As Integer
            BKCount = mBKBoard.GetBKBoardClipPicNum(MamezuBKBoardObjNum)
            ' A count of 0 or less skips the board dialog and falls through to the maximize check.
            If BKCount > 0 Then
                BKBoardClipPicClass = mObjectCommon.GetObjectClass(MamezuBKBoardObjNum, EnumObjectSelect.mm_ClipPic, BKCount)
                mBKBoard.SelectedBKBoardClipPicClass = BKBoardClipPicClass
                ShowfrmBKBoardSetting(mBKBoard.EnumTargetBKBoardClipPicClass.MM_SelectedBKBoardClipPicClass)
                Exit Sub
            End If
        End If

        ' Any selection already left at the format-dialog step, so this runs only for an empty
        ' selection while ExMamezu is active.
        If GetSelectedIndex() = 1 And cDrawPicture.GetUbound(mObjectCommon.SelectedObjectClass, 1) = -1 Then
            btnMaximize.PerformClick()
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' The tab control and status strip handlers are identical: both hide the pen/brush and
    ''' font-color panels and call ResetObjectDrawMode(True).
    ''' </summary>
    Private Sub SSTab1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles SSTab1.MouseDown
        PanelPenBrushVisibleFalse()
        PanelFontColorVisibleFalse()
        Call ResetObjectDrawMode(True)
    End Sub

    Private Sub StatuaStrip1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles StatusStrip1.MouseDown
        PanelPenBrushVisibleFalse()
        PanelFontColorVisibleFalse()
        Call ResetObjectDrawMode(True)
    End Sub


    Private Sub YokoText_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles YokoText.Enter
        ' Cleared on entry so that LostFocus records undo only for edits made during this visit.
        FlagYoKoTextChanged = False
    End Sub

    Private Sub YokoText_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles YokoText.GotFocus
        ' FlagTextBoxFocused is cleared again in YokoText_LostFocus.
        FlagTextBoxFocused = True
        mnuObjectDelete.Enabled = False
    End Sub

    ''' <summary>
    ''' Keeps the selected shape's text in step with the box only when exactly one object is
    ''' selected (upper bound 0) and neither FlagText nor cAlbum1.m_FlagText marks a programmatic
    ''' text setup in progress.
    ''' </summary>
    Private Sub YokoText_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles YokoText.TextChanged


        ' 2点以上選択中なら強制アライン動作なし
        If cDrawPicture.GetUbound(mObjectCommon.SelectedObjectClass, 1) = -1 Or cDrawPicture.GetUbound(mObjectCommon.SelectedObjectClass, 1) >= 1 Then
            '//選択数が０または２以上なら処理中止
            Exit Sub
        End If

        '// タイトル項目とコメント項目生成＆フォント色、フォントサイズのデフォルト値設定時ならチェックしないようにする
        If FlagText = True Then
            Exit Sub
        End If

        If cAlbum1.m_FlagText Then
            Exit Sub
        End If

        ' Set before the shape is updated so that LostFocus writes an undo entry later.
        FlagYoKoTextChanged = True

        Dim o As Object
        ' o is typed Object, so AutoSize, strText and RectAlignV are bound late at run time; it is
        ' column 0 of the selection on the active surface.
        o = mObjectCommon.GetSelectedObjectClass(GetSelectedIndex, 0)
        ' AutoSize shapes store the text, resize the box to fit and redraw everything; fixed-size
        ' shapes only re-align the text vertically inside the box and store it, without a redraw.
        If o.AutoSize Then
            o.strText = YokoText.Text
            Call AdjustTextBoxSize(PicView)
            Call DrawAutoShape(Nothing)
        Else
            Call YokoTextBoxVerticalAlignment(YokoText.Text, YokoText, o.RectAlignV)
            o.strText = YokoText.Text
        End If
    End Sub

    ''' <summary>
    ''' A left click with Ctrl arms a move/copy drag of the text shape: the box switches to move
    ''' mode, panels hide, all move/copy flags are cleared, the press point is stored and the text
    ''' object is selected before FlagObjectCopyReady is set. A right click prepares the context
    ''' menu.
    ''' </summary>
    Private Sub YokoText_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles YokoText.MouseDown
        Dim Button As MouseButtons = e.Button
        Dim Shift As Keys = (System.Windows.Forms.Control.ModifierKeys And (Keys.Shift Or Keys.Control Or Keys.Alt))
        Dim X As Single = e.X
        Dim Y As Single = e.Y
        '// 左クリック中？
        If Button = MouseButtons.Left Then

            '// Ctrl+移動
            mYokoTextBoxObject.FlagCtrlMove = False
            If ((Shift And System.Windows.Forms.Keys.Control) <> 0) Then

                Call ChangeTextBoxSelectedModeToMove(True)

                '// パネル類非表示
                Call PanelPenBrushVisibleFalse()
                Call PanelFontColorVisibleFalse()
                '// ReadyによりCopyかMoveかが決定される
                FlagObjectMove = False
                FlagObjectMoveReady = False
                '// ReadyによりCopyかMoveかが決定される
                FlagObjectCopy = False
                FlagObjectCopyReady = False

                ' ブロックコピー用MouseUpの前処理としてMouseDownとどちらの該当位置を指定するここで
                ' クリックされたのがScollバーの時はここまで来ないきれいに抜けられる
                mYokoTextBoxObject.FlagCtrlMove = True
                ' e.X and e.Y are relative to the text box, so adding Left and Top gives
                ' coordinates in the parent's space, the same space MouseMove and MouseUp use; a
                ' box at Left 100 clicked at X 5 gives 105.
                m_MouseDownX = YokoText.Left + X
                m_MouseDownY = YokoText.Top + Y
                ' 処理#6. 選択オブジェクト配列に追加 mm_YokoTextBox（mm_タイプ＋オブジェクト番号）
                Call AddYokoTextToClass()
                ToolbarZorderButtonEnabledChange()
                ToolBarFormatButtonsEnabledChange()

                ' Copy-ready is set last, after the selection and toolbar state are updated;
                ' MouseMove uses it to begin a drag once the pointer leaves the press area.
                FlagObjectCopyReady = True
            End If
        ElseIf Button = MouseButtons.Right Then
            Rem 横書き文字編集中に右クリックメニュー表示すると点滅を繰り返すバグを修正
            FlagMenuWhereFrom = MenuWhereFrom.mm_FromYokoText
            '//メニュー表示前にフォーカスを移動する
            With YokoText
                ' Selection start and length are saved before the box is disabled and focus moves,
                ' and are written back once the menu is set up.
                emSelectedStart = .SelectionStart
                emSelectedEnd = .SelectionLength
                .Focus()       '//フォーカスを移す必要有り
                .Enabled = False
                PicView.Focus()
                '//デフォルトコピー（image,clipPic,line,rect,addLine,polygon,TextBox）貼
                '//クリップボードがなければペーストを使用不可に
                If My.Computer.Clipboard.ContainsText() Then
                    ' Paste is offered only when the clipboard holds text.
                    mnuObjectPaste.Enabled = True
                Else
                    mnuObjectPaste.Enabled = False
                End If
                ' While the menu comes from the text box, the add-text item is relabelled to end
                ' text editing and Delete is disabled.
                mnuAddTextBox.Text = "テキスト編集の終了"
                mnuObjectDelete.Enabled = False
                '// テキストボックス内のドラッグ
                If (.SelectedText = String.Empty) Then
                    ' Cut and Copy follow whether any text is selected; an empty selection
                    ' disables both.
                    mnuObjectCut.Enabled = False
                    mnuObjectCopy.Enabled = False
                Else
                    mnuObjectCut.Enabled = True
                    mnuObjectCopy.Enabled = True
                End If
                '//測定項目コピー
                mnuMeasureCopy.Visible = False
                '//頂点追加
                mnuVertex.Visible = False
                .Enabled = True
                .Focus()
                ' Assigning mnuObjectPopUp as the box's ContextMenuStrip makes the right-click
                ' open it with the items set above.
                YokoText.ContextMenuStrip = mnuObjectPopUp
                '//一度取り消された選択状態を復元する
                .SelectionStart = emSelectedStart
                .SelectionLength = emSelectedEnd
            End With
        End If
    End Sub

    ''' <summary>
    ''' Drives drag feedback while the left button is down. When a move or copy is already under way
    ''' and something is selected, Ctrl gives copy-ready with the SizeAll cursor, no Ctrl gives
    ''' move-ready with the drag-copy cursor. A preview starts only once the pointer leaves a small
    ''' square within 2 units of the press point: pressed at (105, 40), a move to (106, 41) does
    ''' nothing, (110, 40) starts it.
    ''' </summary>
    Private Sub YokoText_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles YokoText.MouseMove
        Dim Button As MouseButtons = e.Button
        Dim Shift As Keys = (System.Windows.Forms.Control.ModifierKeys And (Keys.Shift Or Keys.Control Or Keys.Alt))
        Dim MouseMoveRect As cAPIFunctions.RECTEx

        Dim X As Single = e.X
        Dim Y As Single = e.Y
        Dim curX As Single
        Dim curY As Single

        '// オブジェクト選択中なら
        If Button = MouseButtons.Left Then
            If cDrawPicture.GetUbound(mObjectCommon.SelectedObjectClass, 1) >= 0 Then
                '//オートシェイプの移動フラグがTrue Then
                If FlagObjectCopy = True Or FlagObjectMove = True Then
                    '//オートシェイプ移動中なら
                    If (Shift And Keys.Control) <> 0 Then
                        Me.YokoText.Cursor = Cursors.SizeAll
                        '//オートシェイプ移動パラメータセット
                        FlagObjectCopyReady = True
                    Else
                        'カーソルをドラッグコピー用に変更
                        Me.YokoText.Cursor = cPublicVar.DragCopyCursor
                        '//オートシェイプ移動パラメータセット
                        FlagObjectMoveReady = True
                    End If
                End If
            End If
            cAPIFunctions.SetRect(MouseMoveRect, m_MouseDownX - 2, m_MouseDownY - 2, m_MouseDownX + 2, m_MouseDownY + 2)
            curX = YokoText.Left + X
            curY = YokoText.Top + Y
            If FlagObjectCopyReady = True Then
                If cAPIFunctions.PtInRect(MouseMoveRect, curX, curY) = 0 Then
                    If cDrawPicture.GetUbound(mObjectCommon.SelectedObjectClass, 1) >= 0 Then
                        GetpHDC()
                        FlagObjectCopy = True
                        ' Copy is tested before move and each exits after drawing, so at most one
                        ' preview is drawn per event. Scroll values are passed negated as drawing
                        ' offsets, and the last two arguments are False, True for copy and True,
                        ' True for move.
                        Call DrawObjectMoveLine(SelectedPict, g_pHDC, GetSelectedIndex, Shift, curX, curY, -HScrollValue, -VScrollvalue, False, True)
                        Exit Sub
                    End If
                End If
            End If
            If FlagObjectMoveReady = True Then
                If cAPIFunctions.PtInRect(MouseMoveRect, curX, curY) = 0 Then
                    '//オートシェイプ移動中なら
                    If cDrawPicture.GetUbound(mObjectCommon.SelectedObjectClass, 1) >= 0 Then
                        GetpHDC()
                        FlagObjectMove = True
                        Call DrawObjectMoveLine(SelectedPict, g_pHDC, GetSelectedIndex, Shift, curX, curY, -HScrollValue, -VScrollvalue, True, True)
                        Exit Sub
                    End If
                End If
            End If
        End If
        '//CtrlキーのUP DOWNでカーソル変更される
        If (Shift And Keys.Control) <> 0 Then
            ' Outside a drag the cursor follows Ctrl, SizeAll while held and IBeam otherwise,
            ' matching YokoText_KeyDown.
            Me.YokoText.Cursor = Cursors.SizeAll
        Else
            Me.YokoText.Cursor = Cursors.IBeam
        End If
    End Sub

    ''' <summary>
    ''' Ends a drag. With Ctrl still held, a pending copy becomes CopyDrawClass at the release point
    ''' on the active surface: the main picture with its scale and scroll, or ExMamezu with its own
    ''' scale and no scroll. Releasing Ctrl mid-drag turns the copy into a move, and any move, from
    ''' either path, is committed by RenewalClass.
    ''' </summary>
    Private Sub YokoText_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles YokoText.MouseUp
        Dim Button As MouseButtons = e.Button
        Dim Shift As Keys = (System.Windows.Forms.Control.ModifierKeys And (Keys.Shift Or Keys.Control Or Keys.Alt))
        Dim X As Single = e.X
        Dim Y As Single = e.Y
        Dim curX As Single
        Dim curY As Single

        ' The device context taken by GetpHDC in MouseMove is released on every button-up, even
        ' when no drag began.
        ReleasepHDC()    'pHDCをリリース

        curX = YokoText.Left + X
        curY = YokoText.Top + Y

        If Button = MouseButtons.Left Then
            '// Ctrl+移動処理
            mYokoTextBoxObject.FlagCtrlMove = False
            If FlagObjectCopy = True Then
                If (Shift And Keys.Control) <> 0 Then
                    FlagObjectCopy = False
                    FlagObjectCopyReady = False
                    FlagObjectMove = False  'コメントアウトでドラッグコピーの動作になる
                    FlagObjectMoveReady = False
                    FlagObjectMove = False
                    Me.YokoText.Cursor = Cursors.IBeam
                    '（ドラッグコピーの位置は再生成できる横書き文字の位置でなく
                    '// 左上座標なのでPicScale(X - MousedownX ... は復活できない）
                    If GetSelectedIndex() = 0 Then
                        Call CopyDrawClass(PicView, 0, PageScale, -HScrollValue, -VScrollvalue, curX, curY)
                    Else
                        Call CopyDrawClass(ExMamezu, 1, MamezuPageScale, 0, 0, curX, curY)
                    End If
                Else
                    '// プレビュー中なら
                    FlagObjectMove = True
                End If
            End If
        Else
            '// 処理なし
        End If   ' Button = vbLeftButton Then
        If FlagObjectMove = True Then
            ' 処理#6. MouseUp処理 ' オートシェイプの移動， ' 移動後座標ｘｙ（現在地）をdrawclass()座標として読み込み
            Call RenewalClass(SelectedPict, GetSelectedIndex(), curX, curY, HScrollValue, VScrollvalue)
        End If

        ' All four flags are cleared unconditionally, so the next MouseDown starts from an idle
        ' state.
        FlagObjectMove = False   '// オートシェイプを移動フラグのクリア
        FlagObjectMoveReady = False
        FlagObjectCopy = False   '// オートシェイプを移動フラグのクリア
        FlagObjectCopyReady = False
    End Sub

    Private Sub YokoText_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles YokoText.KeyDown
        Dim KeyCode As Keys = e.KeyCode
        Dim Shift As Keys = (System.Windows.Forms.Control.ModifierKeys And (Keys.Shift Or Keys.Control Or Keys.Alt))
        ' Only the Control key itself switches an IBeam cursor to SizeAll; any other key resets
        ' the box cursor to IBeam.
        If KeyCode = Keys.ControlKey Then
            If Me.YokoText.Cursor Is Cursors.IBeam Then
                Me.YokoText.Cursor = Cursors.SizeAll
            End If
            If Me.PicView.Cursor Is Cursors.SizeAll Then
                Me.PicView.Cursor = Cursors.SizeAll
            End If
        Else
            Me.YokoText.Cursor = Cursors.IBeam
        End If
    End Sub

    Private Sub YokoText_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles YokoText.KeyUp

        Dim KeyCode As Integer = e.KeyCode
        Dim Shift As Integer = e.KeyData \ &H10000
        ' Cursor comparisons use Is, so they match only the same Cursor instance as
        ' cPublicVar.DragCopyCursor; in that case IBeam is restored for the box and SizeAll for
        ' PicView.
        If Me.YokoText.Cursor Is cPublicVar.DragCopyCursor Then
            Me.YokoText.Cursor = Cursors.IBeam
        End If
        If Me.PicView.Cursor Is cPublicVar.DragCopyCursor Then
            Me.PicView.Cursor = Cursors.SizeAll
        End If
    End Sub


    '横書き文字列オブジェクトのテキストボックスがフォーカスを失った時に呼ばれるイベント
    Private Sub YokoText_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles YokoText.LostFocus
        ' Undo is recorded once per focus visit, on leaving the box, not per keystroke;
        ' TextChanged sets the flag, and Enter and this handler clear it.
        FlagTextBoxFocused = False
        ' オートシェイプの横書き文字テキストが変化されていたならば〆
        If FlagYoKoTextChanged Then
            '//テキスト変更フラグがTrueならUndo,Redoバッファーに書き込む処理
            Call ReserveReDoUnDoCommentInfoAutoShape()
            '// フラグを初期化
            FlagYoKoTextChanged = False
        End If
    End Sub

    ''' <summary>
    ''' Keeps TextComment's position visible by moving HScrollComment. It turns three SendMessageInt
    ''' results into a count of characters and multiplies it by the single-character width from
    ''' cAlbumLayout.GetTextWidth. It then nudges the result by one or two widths depending on side,
    ''' FlagZenkaku and Space, and scrolls only when the result lies outside the visible part of
    ''' PanelComment.
    ''' </summary>
    Private Sub DoAutoHScroll(ByVal KeyCode As Keys)
        Dim PosBefore As Integer
        Dim PosNow As Integer
        Dim PosChar As Integer
        Dim ScrollValue As Integer
        Dim CalcScroll As Integer, FlagLeft As Boolean

        Dim H As Integer = TextComment.Handle.ToInt32   ' "リッチテキストボックス" のウィンドウハンド
        PosNow = cAPIFunctions.SendMessageInt(H, 201, -1, 0)
        ' The second call takes the first call's result as its argument; the third result is
        ' packed and only its upper part is used below.
        PosBefore = cAPIFunctions.SendMessageInt(H, 187, PosNow, 0)
        PosChar = cAPIFunctions.SendMessageInt(H, 176, 0, 0)
        ' Integer division by 65536 keeps the upper 16 bits; subtracting PosBefore gives a
        ' character count, e.g. 30 - 25 = 5.
        PosChar = (PosChar \ 65536) - PosBefore
        ' The count times the character width gives a position in the same units as the scroll
        ' value and panel width; 5 characters at width 8 give 40.
        ScrollValue = CType(PosChar * cAlbumLayout.GetTextWidth(emPageNum, TextComment.SelectionFont.SizeInPoints), Integer)

        ' Past the scroll value plus half the panel width, FlagLeft is True and the nudge
        ' positive: 1 with FlagZenkaku, 2 without. Otherwise the nudge is -2 with FlagZenkaku and
        ' -1 without; Space forces 1 or -1.
        If ScrollValue > HScrollComment.Value + (PanelComment.Width / 2) Then
            If FlagZenkaku Then
                CalcScroll = 1
            Else
                CalcScroll = 2
            End If
            If KeyCode = Keys.Space Then
                CalcScroll = 1
            End If
            FlagLeft = True
        Else
            If FlagZenkaku Then
                CalcScroll = -2
            Else
                CalcScroll = -1
            End If
            If KeyCode = Keys.Space Then
                CalcScroll = -1
            End If
            FlagLeft = False
        End If
        ' No nudge when the count is 0 or less; otherwise, e.g. 40 + 2 × 8 = 56.
        If PosChar >= 1 Then
            ScrollValue = CType(ScrollValue + (CalcScroll * cAlbumLayout.GetTextWidth(emPageNum, TextComment.SelectionFont.SizeInPoints)), Integer)
        End If
        ' Scrolls only when the position is at or before the visible start or at or past its end.
        ' FlagLeft puts the position at the panel's right edge (position - width), otherwise it is
        ' centred (position - width/2); position 300, panel 200, scroll 50 with FlagLeft gives
        ' 100.
        If ScrollValue <= HScrollComment.Value Or ScrollValue >= HScrollComment.Value + PanelComment.Width Then
            If FlagLeft = True Then
                PosChar = ScrollValue - PanelComment.Width
            Else
                PosChar = CType(ScrollValue - (PanelComment.Width / 2), Integer)
            End If
            ' The new value is clamped to 0 through Maximum - LargeChange + 1, the highest Value
            ' the scroll bar reaches by user interaction; a result of exactly 0 matches no branch
            ' and leaves the value unchanged.
            If PosChar > 0 And PosChar < HScrollComment.Maximum - HScrollComment.LargeChange + 1 Then
                HScrollComment.Value = PosChar
            ElseIf PosChar >= HScrollComment.Maximum - HScrollComment.LargeChange + 1 Then
                HScrollComment.Value = HScrollComment.Maximum - HScrollComment.LargeChange + 1
            ElseIf PosChar < 0 Then
                HScrollComment.Value = 0
            End If
        End If
    End Sub

    Private Sub CommentInfoDoFontColor()
        ' Shows the palette color at CommentInfoFontColorIndex on PicFontButton2 and records color
        ' as the pending setting. It then saves undo state and re-applies formatting for the title
        ' or comment text, chosen by FlagCTSelected; with neither type active only the button and
        ' setting kind change.
        PicFontButton2.BackColor = cAlbum2.ToColor(cAlbum1.GetAlbumRGBColor(CommentInfoFontColorIndex))
        emCommentInfoFontSetting = CommentInfoFontSetting.mm_FontColor
        '// カーソルがタイトルタブ内ならタイトル項目のキャプションテキストのフォント色を設定処理（タイトル項目基準で色設定）
        If FlagCTSelected = cPublicVar.TextBoxType.TitleType Then
            Call SetUnDoToolStripButton4Text(cPublicVar.EnumPHFTC.mm_ExTitle)
            Call CommentInfoExTitleAlign()
            ' カーソルがコメントタブ内ならコメント項目のキャプションテキストのフォント色を設定（コメント項目基準で色設定）
        ElseIf FlagCTSelected = cPublicVar.TextBoxType.CommentType Then
            Call SetUnDoToolStripButton4Text(cPublicVar.EnumPHFTC.mm_ExComment)
            Call CommentInfoExCommentAlign()
        End If
    End Sub

    Private Sub CommentInfoDoFontULine()
        ' Underline and bold toggles share one order: the undo call runs before the flag flips,
        ' then the toolbar button mirrors it and formatting is re-applied. One flag serves both
        ' title and comment, so toggling in one flips it for the other; with neither type active
        ' only emCommentInfoFontSetting changes.
        emCommentInfoFontSetting = CommentInfoFontSetting.MM_FontULine

        '// カーソルがタイトルタブ内ならタイトル項目のキャプションテキストに下線を設定
        If FlagCTSelected = cPublicVar.TextBoxType.TitleType Then
            '// 取り消し処理
            Call SetUnDoToolStripButton4Text(cPublicVar.EnumPHFTC.mm_ExTitle)
            emCommentInfoFontSetting = CommentInfoFontSetting.MM_FontULine
            CommentInfoFontULine = Not CommentInfoFontULine
            下線ToolStripButton2.Checked = CommentInfoFontULine
            Call CommentInfoExTitleAlign()
            '// カーソルがコメントタブ内ならコメント項目のキャプションテキストに下線を設定
        ElseIf FlagCTSelected = cPublicVar.TextBoxType.CommentType Then
            '// 取り消し処理
            Call SetUnDoToolStripButton4Text(cPublicVar.EnumPHFTC.mm_ExComment)
            emCommentInfoFontSetting = CommentInfoFontSetting.MM_FontULine
            CommentInfoFontULine = Not CommentInfoFontULine
            下線ToolStripButton2.Checked = CommentInfoFontULine
            Call CommentInfoExCommentAlign()
        End If
    End Sub

    Private Sub CommentInfoDoFontBold()
        ' Same sequence as the underline toggle, using CommentInfoFontBold and the bold button.
        emCommentInfoFontSetting = CommentInfoFontSetting.MM_FontBold

        '// カーソルがタイトルタブ内ならタイトル項目のキャプションテキストを太字に設定
        If FlagCTSelected = cPublicVar.TextBoxType.TitleType Then
            '// 取り消し処理
            Call SetUnDoToolStripButton4Text(cPublicVar.EnumPHFTC.mm_ExTitle)
            emCommentInfoFontSetting = CommentInfoFontSetting.MM_FontBold
            CommentInfoFontBold = Not CommentInfoFontBold
            文字太さToolStripButton2.Checked = CommentInfoFontBold
            Call CommentInfoExTitleAlign()
        ElseIf FlagCTSelected = cPublicVar.TextBoxType.CommentType Then
            '// 取り消し処理
            Call SetUnDoToolStripButton4Text(cPublicVar.EnumPHFTC.mm_ExComment)
            emCommentInfoFontSetting = CommentInfoFontSetting.MM_FontBold
            CommentInfoFontBold = Not CommentInfoFontBold
            文字太さToolStripButton2.Checked = CommentInfoFontBold
            Call CommentInfoExCommentAlign()
        End If
    End Sub
End Class
End Namespace

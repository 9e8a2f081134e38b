' Handles the free-text toolbar, placement and offset combo boxes, style changes, copying the
' board from the previous photo, and deleting the board on this board-settings form. Each toolbar
' button passes its own caption to ToolStrip2ButtonClick, which updates the selected cBKBoard and
' then calls SetFreeText to restyle the FreeText box. Copying from the previous photo happens in a
' fixed order: find the source board, stage copies of its autoshapes in the Reserved arrays, build
' a fresh cClipPic from the source, clear its member list and paste it. Most handlers end with
' SetlblBKRefresh and BKBoardRefresh so the property label and preview follow the change.
Namespace FreePhotomasterPro.NET
Partial Friend Class frmBKBoardSetting
    Inherits System.Windows.Forms.Form

#Region "段落揃えボタン押時の処理"
    'フリーテキスト段落揃え判断処理
    Private Sub ToolStrip2ButtonClick(ByVal ButtonName As String)

        '選択中の電子黒板クラスオブジェクト
        Dim mObj As cBKBoard = emBKBoardClipPicObject.m_cBKBoard

        'ToolStripのボタンのクリックイベントを取得
        Select Case ButtonName
            ' The Case strings must match each button's Text exactly, because every click handler
            ' passes CType(sender, ToolStripButton).Text as ButtonName; renaming a button caption
            ' without changing these cases makes the click do nothing except the refreshes below.
            Case "左寄せ"
                ToolStrip2HAlignChecked("左寄せ")
                mObj.FreeSectionAlignH = mObjectCommon.nAlignH.mm_hLeft
            Case "左右中央揃え"
                ToolStrip2HAlignChecked("左右中央揃え")
                mObj.FreeSectionAlignH = mObjectCommon.nAlignH.mm_Center
            Case "右寄せ"
                ToolStrip2HAlignChecked("右寄せ")
                mObj.FreeSectionAlignH = mObjectCommon.nAlignH.mm_hRight
            Case "上詰め"
                ToolStrip2VAlignChecked("上詰め")
                mObj.FreeSectionAlignV = mObjectCommon.nAlignV.mm_vUp
            Case "上下中央揃え"
                ToolStrip2VAlignChecked("上下中央揃え")
                mObj.FreeSectionAlignV = mObjectCommon.nAlignV.mm_vCenter
            Case "下詰め"
                ToolStrip2VAlignChecked("下詰め")
                mObj.FreeSectionAlignV = mObjectCommon.nAlignV.mm_vDown
            ' Underline and bold toggle the model flag and the button's Checked state together, so
            ' the two stay in step; the button state, not the model, decides which way the toggle
            ' goes.
            Case "下線"
                If 下線ToolStripButton2.Checked = False Then
                    mObj.FreeSectionULine = True
                    下線ToolStripButton2.Checked = True
                Else
                    mObj.FreeSectionULine = False
                    下線ToolStripButton2.Checked = False
                End If
            Case "文字太さ"
                If 文字太さToolStripButton2.Checked = False Then
                    mObj.FreeSectionFontBold = True
                    文字太さToolStripButton2.Checked = True
                Else
                    mObj.FreeSectionFontBold = False
                    文字太さToolStripButton2.Checked = False
                End If
            ' The size index is kept within -5..5. At the limit the method returns before any
            ' refresh. Stepping from -4 to -5 disables the shrink button. Example: index -2
            ' becomes -3, and the grow button is re-enabled.
            Case "文字サイズ縮小"
                If mObj.FreeSectionFontSizeIndex <= -5 Then Exit Sub

                If mObj.FreeSectionFontSizeIndex = -4 Then
                    mObj.FreeSectionFontSizeIndex = -5
                    文字サイズ縮小ToolStripButton2.Enabled = False
                    文字サイズ拡大ToolStripButton2.Enabled = True
                Else
                    mObj.FreeSectionFontSizeIndex -= 1
                    文字サイズ拡大ToolStripButton2.Enabled = True
                End If

            ' Mirror of the shrink case: from 4 the index becomes 5 and the grow button is
            ' disabled, while from 1 it becomes 2 and the shrink button is re-enabled. At 5 or
            ' above nothing changes and nothing is refreshed.
            Case "文字サイズ拡大"
                If mObj.FreeSectionFontSizeIndex >= 5 Then Exit Sub

                If mObj.FreeSectionFontSizeIndex = 4 Then
                    mObj.FreeSectionFontSizeIndex = 5
                    文字サイズ縮小ToolStripButton2.Enabled = True
                    文字サイズ拡大ToolStripButton2.Enabled = False
                Else
                    mObj.FreeSectionFontSizeIndex += 1
                    文字サイズ縮小ToolStripButton2.Enabled = True
                End If
            ' The indent dialog reports its result through m_ReturnDialog rather than ShowDialog's
            ' return value. On Cancel the method exits before SetFreeText, so no indent is
            ' applied.
            Case "インデント"
                frmIndentSetting.ShowDialog()
                If m_ReturnDialog = Windows.Forms.DialogResult.Cancel Then Exit Sub
        End Select

        ' Runs after the model is updated and before the text box is restyled, so the property
        ' label reflects the new values.
        SetlblBKRefresh()

        '選択中のフリーテキストに対して体裁を設定する
        SetFreeText(mObj, ButtonName)

        ' The preview is redrawn last, after both the model and FreeText carry the new format.
        BKBoardRefresh()
    End Sub

    'フリーテキストの段落揃えなどにおいて、体裁の再設定を行います
    Private Sub SetFreeText(mObj As cBKBoard, ByVal ButtonName As String)
        ' SelectionStart and SelectionLength are saved first and restored afterwards in the
        ' alignment cases. The alignment is applied to the whole text through SelectAll, and the
        ' user's caret or selection then returns to where it was.
        Dim selStart As Integer
        Dim selLength As Integer
        Select Case ButtonName
            Case "左寄せ"
                selStart = FreeText.SelectionStart
                selLength = FreeText.SelectionLength
                ' SelectionAlignment on a RichTextBox applies to the paragraphs in the selection,
                ' so selecting everything aligns every paragraph rather than only the one holding
                ' the caret.
                FreeText.SelectAll()
                FreeText.SelectionAlignment = HorizontalAlignment.Left
                FreeText.Refresh()
                FreeText.SelectionStart = selStart
                FreeText.SelectionLength = selLength
            Case "左右中央揃え"
                selStart = FreeText.SelectionStart
                selLength = FreeText.SelectionLength
                FreeText.SelectAll()
                FreeText.SelectionAlignment = HorizontalAlignment.Center
                FreeText.Refresh()
                FreeText.SelectionStart = selStart
                FreeText.SelectionLength = selLength
            Case "右寄せ"
                selStart = FreeText.SelectionStart
                selLength = FreeText.SelectionLength
                FreeText.SelectAll()
                FreeText.SelectionAlignment = HorizontalAlignment.Right
                FreeText.Refresh()
                FreeText.SelectionStart = selStart
                FreeText.SelectionLength = selLength
            ' The vertical cases share one branch because the chosen position was already written
            ' to mObj.FreeSectionAlignV by ToolStrip2ButtonClick. Line spacing is set before
            ' YokoTextBoxVerticalAlignment lays the text out against that value.
            Case "上詰め", "上下中央揃え", "下詰め"
                selStart = FreeText.SelectionStart
                selLength = FreeText.SelectionLength

                SetLineSpace(FreeText)

                YokoTextBoxVerticalAlignment(FreeText.Text, FreeText, mObj.FreeSectionAlignV)
                FreeText.SelectionStart = selStart
                FreeText.SelectionLength = selLength
            Case "下線", "文字太さ"
                SetFreeTextFont(mObj)
            Case "文字サイズ縮小", "文字サイズ拡大"
                ' GetFreeSectionSTFontSize turns the -5..5 index into a point size. The new Font
                ' keeps the current face name and style, so underline and bold survive a size
                ' change.
                Dim fontsize As Single = GetFreeSectionSTFontSize(mObj, mObj.FreeSectionFontSizeIndex)
                ' m_FlagText is True only while the font is being replaced. Any code that reads it
                ' during this change sees the change as made here rather than by typing.
                m_FlagText = True
                FreeText.Font = New Font(FreeText.Font.Name, fontsize, FreeText.Font.Style)
                FreeText.Refresh()
                m_FlagText = False
            Case "インデント"
                SetIndent(mObj, FreeText)
        End Select

        ' Line spacing is reapplied after every case, including the vertical ones that already set
        ' it once, so a font, indent or alignment change always ends with spacing recalculated.
        SetLineSpace(FreeText)
    End Sub
#End Region

#Region "電子黒板設定時のコントロール再設定処理"
    ''' <summary>
    ''' All eleven toolbar click handlers forward the clicked button's caption, so the routing is
    ''' done entirely by the Select Case in ToolStrip2ButtonClick.
    ''' </summary>
    Private Sub 左寄せToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 左寄せToolStripButton2.Click
        ToolStrip2ButtonClick(CType(sender, ToolStripButton).Text)
    End Sub

    Private Sub 左右中央揃えToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 左右中央揃えToolStripButton2.Click
        ToolStrip2ButtonClick(CType(sender, ToolStripButton).Text)
    End Sub

    Private Sub 右寄せToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 右寄せToolStripButton2.Click
        ToolStrip2ButtonClick(CType(sender, ToolStripButton).Text)
    End Sub

    Private Sub 上詰めToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 上詰めToolStripButton2.Click
        ToolStrip2ButtonClick(CType(sender, ToolStripButton).Text)
    End Sub

    Private Sub 上下中央揃えToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 上下中央揃えToolStripButton2.Click
        ToolStrip2ButtonClick(CType(sender, ToolStripButton).Text)
    End Sub

    Private Sub 下詰めToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 下詰めToolStripButton2.Click
        ToolStrip2ButtonClick(CType(sender, ToolStripButton).Text)
    End Sub

    Private Sub 下線ToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 下線ToolStripButton2.Click
        ToolStrip2ButtonClick(CType(sender, ToolStripButton).Text)
    End Sub

    Private Sub 文字太さToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 文字太さToolStripButton2.Click
        ToolStrip2ButtonClick(CType(sender, ToolStripButton).Text)
    End Sub

    Private Sub 文字サイズ縮小ToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 文字サイズ縮小ToolStripButton2.Click
        ToolStrip2ButtonClick(CType(sender, ToolStripButton).Text)
    End Sub

    Private Sub 文字サイズ拡大ToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 文字サイズ拡大ToolStripButton2.Click
        ToolStrip2ButtonClick(CType(sender, ToolStripButton).Text)
    End Sub

    Private Sub インデントToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles インデントToolStripButton2.Click
        ToolStrip2ButtonClick(CType(sender, ToolStripButton).Text)
    End Sub

    '画面上の電子黒板配置コンボボックスの設定によりコントロールのUI設定を行う
    Private Sub ComboBKLocation_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBKLocation.SelectedIndexChanged
        ' FlagCombo set to True suppresses this handler. The selected index is then changed
        ' without being written back into the board or the style table.
        If FlagCombo = True Then Exit Sub

        '要素プロパティの再表示処理
        SetlblBKRefresh()

        ' The placement is stored twice: on the board being edited and in the current entry of
        ' m_BKBoardStyleInfo. Both are needed so that the board and its style stay in agreement.
        emBKBoardClipPicObject.m_cBKBoard.LocationIndex = CType(CType(sender, ComboBox).SelectedIndex, mBKBoard.EnumLocationIndex)

        m_BKBoardStyleInfo(m_BKBoardStyleIndex).tmBKBoardStyle.tmLocationIndex = _
                    CType(CType(sender, ComboBox).SelectedIndex, mBKBoard.EnumLocationIndex)

        ' Selecting index 4 disables the offset combo and its two labels. Any other index enables
        ' them again.
        If CType(sender, ComboBox).SelectedIndex = 4 Then
            Label18.Enabled = False
            Label20.Enabled = False
            ComboBKOffset.Enabled = False
        Else
            Label18.Enabled = True
            Label20.Enabled = True
            ComboBKOffset.Enabled = True
        End If

        ' Focus is moved to the OK button so the combo no longer holds it after a choice.
        btnOK.Select()

        'プロパティ再表示
        BKBoardRefresh()
    End Sub

    '画面上の移動量コンボボックスの設定によりコントロールのUI設定を行う
    Private Sub ComboBKOffset_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBKOffset.SelectedIndexChanged
        ' The same FlagCombo guard as the placement combo applies here. The offset is the raw
        ' selected index and is written to both the board and the current style entry.
        If FlagCombo = True Then Exit Sub

        '要素プロパティの再表示処理
        SetlblBKRefresh()

        emBKBoardClipPicObject.m_cBKBoard.LocationOffset = CType(sender, ComboBox).SelectedIndex

        m_BKBoardStyleInfo(m_BKBoardStyleIndex).tmBKBoardStyle.tmLocationOffset = CType(sender, ComboBox).SelectedIndex

        btnOK.Select()

        'プロパティ再表示
        BKBoardRefresh()
    End Sub

    '項目グループボックスの再表示処理
    Private Sub GroupBox1Refresh()
        ' Walks indexes 0 to 6, so ComboItem1, ComboItem2, TextItem1 and TextItem2 must each hold
        ' at least seven controls. Every row is made visible and repainted before the group box
        ' itself is shown.
        Dim mIndex As Integer
        For mIndex = 0 To 6
            ComboItem1(mIndex).Visible = True
            ComboItem2(mIndex).Visible = True
            TextItem1(mIndex).Visible = True
            TextItem2(mIndex).Visible = True
            ComboItem1(mIndex).Refresh()
            ComboItem2(mIndex).Refresh()
            TextItem1(mIndex).Refresh()
            TextItem2(mIndex).Refresh()
        Next

        '待機中のイベントをすべて処理する
        Application.DoEvents()

        GroupBox1.Visible = True
        GroupBox1.Refresh()
    End Sub

    '選択中の電子黒板スタイルを変更する
    Private Sub btnBKStyleChange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBKStyleChange.Click
        '電子黒板スタイル変更先書式設定ダイアログの表示処理
        frmBKStyle.ShowDialog(Me)

        ' frmBKStyle reports through m_ReturnDialog. On Cancel nothing below runs, and the current
        ' style and preview are left untouched.
        If m_ReturnDialog = Windows.Forms.DialogResult.Cancel Then Exit Sub

        '待機中のイベントをすべて処理する
        Application.DoEvents()

        '透過イメージ取得処理
        SetBKTransparentImage(PicPreView, m_BKBoardStyleInfo(m_BKBoardStyleIndex).tmBKBoardStyle.tmBackColorIndex)

        '要素プロパティの表示処理
        SetlblBKRefresh()

        '挿入済み電子黒板オブジェクトプロパティを複写する
        SetBKBoardClipPicObject(False)

        '文字の影を設定する
        CheckAddShade.Checked = emBKBoardClipPicObject.m_cBKBoard.AddShade

        '削除済みコントロールの再表示処理
        GroupBox1Refresh()

        '文字配置の再表示
        PicViewArrange()

        ' After the new style is copied onto the board, the text layout and preview are rearranged
        ' at the form's InValidSizeF before the final redraw.
        PicPreViewArrange(Me.InValidSizeF, False)
        BKBoardRefresh()
    End Sub

    '指定された写真番号の写真または豆図に挿入されている電子黒板オブジェクトを取得する
    Private Function GetFormerBKBoardObject(ByVal PicNum As Integer, ByRef objNum As Integer, ByRef Index As Integer) As cClipPic
        ' Returns the first clip picture that carries a board, searching the photo column (Index
        ' 0) before the 豆図 column (Index 1). objNum gets the 1-based position and Index gets the
        ' column. When neither column has one, the result is Nothing and the ByRef outputs are
        ' left as they were.
        Dim Obj As cClipPic = Nothing
        Dim MemberNum As Integer = cAlbumObjectArray.ClipPicArray(0, PicNum)
        For i = 0 To MemberNum - 1
            ' Collection keys are (PicNum - 1) * 1000 + position. Example: photo 3, first member,
            ' gives key "2001". ClipPicArray(column, PicNum) supplies how many positions to try.
            Obj = m_colClipPic(0).Item(CStr((PicNum - 1) * 1000 + i + 1))
            If Not Obj Is Nothing Then
                If Not Obj.m_cBKBoard Is Nothing Then
                    objNum = i + 1
                    Index = 0
                    Return Obj
                Else
                    ' Obj is cleared when the clip picture has no board, so the final Return
                    ' yields Nothing whenever no board is found.
                    Obj = Nothing
                End If
            End If
        Next
        MemberNum = cAlbumObjectArray.ClipPicArray(1, PicNum)
        For i = 0 To MemberNum - 1
            Obj = m_colClipPic(1).Item(CStr((PicNum - 1) * 1000 + i + 1))
            If Not Obj Is Nothing Then
                If Not Obj.m_cBKBoard Is Nothing Then
                    objNum = i + 1
                    Index = 1
                    Return Obj
                Else
                    Obj = Nothing
                End If
            End If
        Next
        Return Obj
    End Function

    '前の写真または豆図より電子黒板オブジェクトプロパティのコピーを行う
    Private Sub btnFormerBKCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFormerBKCopy.Click
        ' Only photos after the first have a previous photo to copy from. For photo 1 the click
        ' does nothing and shows no message.
        If m_SelectedPicNum > 1 Then
            Dim Obj As cClipPic
            Dim objNum As Integer
            Dim Index As Integer
            Obj = GetFormerBKBoardObject(m_SelectedPicNum - 1, objNum, Index)
            If Obj Is Nothing Then
                MessageBox.Show("前写真に電子黒板はありません。", "フリー版" & "フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            ' The photo or 豆図 option is switched to the column the source board came from, so the
            ' copy lands in the same kind of column.
            If Index = 0 Then
                OptPic.Checked = True
            Else
                OptMamezu.Checked = True
                OptMamezu.Enabled = True
            End If

            ' Pending UI events are processed so the option change takes effect before the current
            ' board is removed.
            System.Windows.Forms.Application.DoEvents()

            '選択元電子黒板オブジェクトに付随するオートシェイプオブジェクトの曖昧保存を行う
            DeleteemBKBoardClipPicObject()
            ' The source board's autoshapes are staged into ReservedObject before the new board
            ' object exists, because the copied board's own member list is cleared below.
            CopyFormerBKBoardAutoShape(m_SelectedPicNum - 1, Index)

            'コピー先の電子黒板オブジェクトクラスを生成する。
            emBKBoardClipPicObject = New cClipPic
            emBKBoardClipPicObject.m_cBKBoard = New cBKBoard

            ' The new cClipPic takes all of the source's properties through the handle-aware copy.
            ' Index is then overwritten to match the column chosen above.
            cAlbumObjectArray.cClipPicCopyWithHandle(Obj, emBKBoardClipPicObject)

            emBKBoardClipPicObject.Index = Index
            '電子黒板オブジェクトクラスの要素をすべて削除する
            emBKBoardClipPicObject.m_cBKBoard.DeleteMember()

            'コピー先の黒板オブジェクトを曖昧追加する
            ObjectPaste(Index, emBKBoardClipPicObject)

            ' The form's controls are re-formatted for the copied board before the style name
            ' label and preview are refreshed.
            ControlFormatting()

            '電子黒板のスタイル名をラベルにセットする
            lblBKStyleName.Text = Obj.m_cBKBoard.StyleName
            ' The label shows the source board's style name, read from the source object rather
            ' than the copy.
            lblBKStyleName.Refresh()

            BKBoardRefresh()

            '要素プロパティの表示処理
            SetlblBKRefresh()
        End If
    End Sub

    '指定された写真番号の写真または豆図に挿入されている電子黒板オブジェクトに付属しているオートシェイプオブジェクトの一覧表を作成する
    Private Sub CopyFormerBKBoardAutoShape(ByVal PicNum As Integer, ByVal Index As Integer)
        ' k is the running slot number in the Reserved arrays and advances once per board member.
        ' Slot numbers therefore follow the member order of the source board.
        Dim i As Integer
        Dim j As Integer
        Dim MemberNum As Integer
        Dim Obj As cClipPic = Nothing
        Dim k As Integer = 0

        '選択元電子黒板オブジェクトに属するオートシェイプを削除する
        DeleteReservedObject()

        ' Only the column given by Index is searched, unlike GetFormerBKBoardObject, which tries
        ' both.
        MemberNum = cAlbumObjectArray.ClipPicArray(Index, PicNum)

        For i = 0 To MemberNum - 1
            '指定された写真番号の写真、または豆図欄の写真(クリップピクチャー)を取得する
            Obj = m_colClipPic(Index).Item(CStr((PicNum - 1) * 1000 + i + 1))
            'クリップピクチャーが取得されていれば黒板かどうかの判定
            If Not Obj Is Nothing Then
                '黒板かどうか判定する
                If Not Obj.m_cBKBoard Is Nothing Then
                    '電子黒板がある場合、黒板オブジェクトの構成要素クラスの最大番号の取得
                    Dim tomemberNum As Integer

                    tomemberNum = Obj.m_cBKBoard.MemberNum
                    ' The measure table is recreated with 1000 empty slots each time a board is
                    ' found. Measure objects are then filed at slot measureNum - 1.
                    ReDim ReservedMeasureObject(999)

                    '黒板オブジェクトの構成要素オートシェイプオブジェクトをすべて複写する。
                    For j = 0 To tomemberNum - 1
                        ' Each member is described by its type in MemberClass(j) and its 1-based
                        ' number in MemberObjNum(j). These two arrays must line up index for
                        ' index.
                        CopyFormerAutoShape(Index, PicNum, Obj.m_cBKBoard.MemberClass(j), Obj.m_cBKBoard.MemberObjNum(j), k)
                        k += 1
                    Next
                    Obj = Nothing
                    ' Only the first board in the column is copied. The method returns as soon as
                    ' its members are staged.
                    Exit Sub
                Else
                    Obj = Nothing
                End If
            End If
        Next i
    End Sub

    '指定された写真番号の写真または豆図に挿入されている電子黒板オブジェクトに付属しているオートシェイプ一個の曖昧コピーを行う
    '写真一枚目はIndex0,PicNum1,豆図はIndex1,PicNum0
    Private Sub CopyFormerAutoShape(ByVal Index As Integer, ByVal PicNum As Integer, ByVal objType As mObjectCommon.EnumObjectSelect, ByVal objNum As Integer, ByRef k As Integer)
        'パフォーマンス向上のためCollection型をそのまま使うことを避け、Collectionデータを配列化する
        ReDim Preserve ReservedObject(k)
        ' Both Reserved arrays are grown with Preserve to k + 1 elements, keeping the slots
        ' already filled. ReservedObjectType(k) is set at the end even when no object was found,
        ' so a slot can hold a type with ReservedObject(k) still Nothing.
        ReDim Preserve ReservedObjectType(k)

        Dim MemberNum As Integer
        ' Obj is typed Object, so member calls such as FlagMeasured and MeasureObjNum are
        ' late-bound and resolved at run time on whichever shape class came out of the collection.
        Dim Obj As Object
        Dim measureObj As cMeasure
        Dim measureNum As Integer
        Dim handle As Integer

        Select Case objType
            ' A member of type mm_NonObject stages no object, but its type is still recorded at
            ' slot k.
            Case mObjectCommon.EnumObjectSelect.mm_NonObject

            Case mObjectCommon.EnumObjectSelect.mm_YokoTextBox
                MemberNum = cAlbumObjectArray.YokoTextBoxArray(Index, PicNum)
                ' The loop only acts when objNum lies between 1 and MemberNum, and then fetches
                ' the key for that number. An objNum outside that range stages nothing.
                For i = 0 To MemberNum - 1
                    If objNum = i + 1 Then
                        Obj = m_colYokoTextBox(Index).Item(CStr((PicNum - 1) * 1000 + i + 1))
                        If Not Obj Is Nothing Then
                            ReservedObject(k) = New cTextBox
                            cAlbumObjectArray.cTextBoxCopy(Obj, ReservedObject(k))
                            Obj = Nothing
                        End If
                    End If
                Next
            Case mObjectCommon.EnumObjectSelect.mm_TateTextBox
                MemberNum = cAlbumObjectArray.TateTextBoxArray(Index, PicNum)
                For i = 0 To MemberNum - 1
                    If objNum = i + 1 Then
                        Obj = m_colTateTextBox(Index).Item(CStr((PicNum - 1) * 1000 + i + 1))
                        If Not Obj Is Nothing Then
                            ReservedObject(k) = New cTextBox
                            cAlbumObjectArray.cTextBoxCopy(Obj, ReservedObject(k))
                            Obj = Nothing
                        End If
                    End If
                Next
            Case mObjectCommon.EnumObjectSelect.mm_Arrow
                MemberNum = cAlbumObjectArray.ArrowArray(Index, PicNum)
                For i = 0 To MemberNum - 1
                    If objNum = i + 1 Then
                        Obj = m_colArrow(Index).Item(CStr((PicNum - 1) * 1000 + i + 1))
                        If Not Obj Is Nothing Then
                            ' A measured arrow also stages its measure object, once per measure
                            ' number. The DeleteLineObjNum and DeleteArrowObjNum calls clear the
                            ' copied measure's line and arrow numbers so that they can be filled
                            ' again when the copy is pasted.
                            If Obj.FlagMeasured = True Then
                                measureNum = Obj.MeasureObjNum
                                If ReservedMeasureObject(measureNum - 1) Is Nothing Then
                                    measureObj = m_colMeasure(Index).Item(CStr((PicNum - 1) * 1000 + measureNum))
                                    If Not measureObj Is Nothing Then
                                        ReservedMeasureObject(measureNum - 1) = New cMeasure

                                        cAlbumObjectArray.cMeasureCopy(measureObj, ReservedMeasureObject(measureNum - 1))

                                        ReservedMeasureObject(measureNum - 1).DeleteLineObjNum()
                                        ReservedMeasureObject(measureNum - 1).DeleteArrowObjNum()

                                        measureObj = Nothing
                                    End If
                                End If
                            End If
                            ' Arrows are stored as cLine copies, the same class used for plain
                            ' lines.
                            ReservedObject(k) = New cLine
                            cAlbumObjectArray.cLineCopy(Obj, ReservedObject(k))
                            Obj = Nothing
                        End If
                    End If
                Next
            Case mObjectCommon.EnumObjectSelect.mm_Ellipse
                MemberNum = cAlbumObjectArray.EllipseArray(Index, PicNum)
                For i = 0 To MemberNum - 1
                    If objNum = i + 1 Then
                        Obj = m_colEllipse(Index).Item(CStr((PicNum - 1) * 1000 + i + 1))
                        If Not Obj Is Nothing Then
                            ReservedObject(k) = New cEllipse
                            cAlbumObjectArray.cEllipseCopy(Obj, ReservedObject(k))
                            Obj = Nothing
                        End If
                    End If
                Next
            Case mObjectCommon.EnumObjectSelect.mm_Rect
                MemberNum = cAlbumObjectArray.RectArray(Index, PicNum)
                For i = 0 To MemberNum - 1
                    If objNum = i + 1 Then
                        Obj = m_colRect(Index).Item(CStr((PicNum - 1) * 1000 + i + 1))
                        If Not Obj Is Nothing Then
                            ReservedObject(k) = New cRect
                            cAlbumObjectArray.cRectCopy(Obj, ReservedObject(k))
                            Obj = Nothing
                        End If
                    End If
                Next
            Case mObjectCommon.EnumObjectSelect.mm_Line
                MemberNum = cAlbumObjectArray.LineArray(Index, PicNum)
                For i = 0 To MemberNum - 1
                    If objNum = i + 1 Then
                        Obj = m_colLine(Index).Item(CStr((PicNum - 1) * 1000 + i + 1))
                        If Not Obj Is Nothing Then
                            ' Measured lines are treated like measured arrows: a measure already
                            ' staged at slot measureNum - 1 is not copied a second time.
                            If Obj.FlagMeasured = True Then
                                measureNum = Obj.MeasureObjNum
                                If ReservedMeasureObject(measureNum - 1) Is Nothing Then
                                    measureObj = m_colMeasure(Index).Item(CStr((PicNum - 1) * 1000 + measureNum))
                                    If Not measureObj Is Nothing Then
                                        ReservedMeasureObject(measureNum - 1) = New cMeasure

                                        cAlbumObjectArray.cMeasureCopy(measureObj, ReservedMeasureObject(measureNum - 1))

                                        ReservedMeasureObject(measureNum - 1).DeleteLineObjNum()
                                        ReservedMeasureObject(measureNum - 1).DeleteArrowObjNum()
                                    End If
                                End If
                            End If
                            ReservedObject(k) = New cLine
                            cAlbumObjectArray.cLineCopy(Obj, ReservedObject(k))
                            Obj = Nothing
                        End If
                    End If
                Next
            Case mObjectCommon.EnumObjectSelect.mm_ClipPic
                MemberNum = cAlbumObjectArray.ClipPicArray(Index, PicNum)
                For i = 0 To MemberNum - 1
                    If objNum = i + 1 Then
                        Obj = m_colClipPic(Index).Item(CStr((PicNum - 1) * 1000 + i + 1))
                        If Not Obj Is Nothing Then
                            ReservedObject(k) = New cClipPic
                            cAlbumObjectArray.cClipPicCopy(Obj, ReservedObject(k))
                            ' Besides the property copy, a fresh image handle is loaded from the
                            ' clip picture's file, as a bitmap or an EMF depending on PicType.
                            If Obj.PicType = mClipBoard.EnumPicType.MM_Bitmap Then
                                handle = cAlbumObjectArray.GetClipBmp(Obj.FileName)
                            Else
                                handle = cAlbumObjectArray.GetClipEmf(Obj.FileName)
                            End If
                            ' A returned handle of 0 means none was obtained, and the handle set
                            ' by cClipPicCopy is left in place.
                            If Not handle = 0 Then
                                ReservedObject(k).Handle = handle
                            End If
                            Obj = Nothing
                        End If
                    End If
                Next
            Case mObjectCommon.EnumObjectSelect.mm_LineBalloon
                MemberNum = cAlbumObjectArray.LineBalloonArray(Index, PicNum)
                For i = 0 To MemberNum - 1
                    If objNum = i + 1 Then
                        Obj = m_colLineBalloon(Index).Item(CStr((PicNum - 1) * 1000 + i + 1))
                        If Not Obj Is Nothing Then
                            ReservedObject(k) = New cLineBalloon
                            cAlbumObjectArray.cLineBalloonCopy(Obj, ReservedObject(k))
                            Obj = Nothing
                        End If
                    End If
                Next
            Case mObjectCommon.EnumObjectSelect.mm_Polygon
                MemberNum = cAlbumObjectArray.PolygonArray(Index, PicNum)
                For i = 0 To MemberNum - 1
                    If objNum = i + 1 Then
                        Obj = m_colPolygon(Index).Item(CStr((PicNum - 1) * 1000 + i + 1))
                        If Not Obj Is Nothing Then
                            ReservedObject(k) = New cPolygon
                            cAlbumObjectArray.cPolygonCopy(Obj, ReservedObject(k))
                            Obj = Nothing
                        End If
                    End If
                Next
        End Select
        ReservedObjectType(k) = objType

    End Sub
#End Region

    '現在の写真または豆図欄に挿入されている電子黒板オブジェクトを削除する
    Private Sub btnBKDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBKDelete.Click
        Dim Index As Integer
        Dim num As Integer
        ' GetBKBoardClipPicNum returns 0 when the current photo or 豆図 column has no board.
        ' Otherwise it sets Index, which decides whether the confirmation names the photo or the
        ' 豆図 column.
        num = GetBKBoardClipPicNum(Index)
        If num = 0 Then
            MessageBox.Show("現在の写真、または豆図欄に電子黒板はありません。", "フリー版" & "フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        Else
            Dim msgBoxRsl As DialogResult
            If Index = 0 Then
                msgBoxRsl = MessageBox.Show("現在の写真に挿入されている電子黒板を削除します。よろしいですか?", "フリー版" & "フォトマスターII Pro", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
            Else
                msgBoxRsl = MessageBox.Show("現在の豆図欄に挿入されている電子黒板を削除します。よろしいですか?", "フリー版" & "フォトマスターII Pro", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
            End If
            ' Answering No leaves the board in place. Only Yes continues to the deletion.
            If msgBoxRsl = Windows.Forms.DialogResult.No Then Exit Sub
        End If
        '待機中のイベントをすべて処理する
        System.Windows.Forms.Application.DoEvents()

        ' After deletion the autoshape display is cleared with Nothing, the property label is
        ' emptied and the preview is redrawn.
        DeleteReggedBKBoardClipPic()

        CommentInfo.DrawAutoShape(Nothing)

        lblBKRefresh.Text = String.Empty
        lblBKRefresh.Refresh()

        BKBoardRefresh()

        ' FlagBKBoardReallyAdded is reset so the form no longer records a board as added for this
        ' photo.
        Me.FlagBKBoardReallyAdded = False
    End Sub

End Class
End Namespace

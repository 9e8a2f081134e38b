' Runs the buttons, check boxes and combo boxes of a cover settings dialog. ControlSetting gathers
' the numbered Check, ComboItem and txtContent controls into arrays, stores each row number in Tag
' and attaches shared handlers, so every handler finds its row through sender.Tag. The leave
' handlers keep the editable candidate arrays (emCoverTitleCandidates, emCoverItemCandidates) and
' the combo item lists in step when the user types free text. OK copies the working em* values and
' dialog-level indexes into the Cover* variables, then calls CheckCoverVar, marks the album dirty
' and reserves a redo/undo entry; Cancel restores only the print orientation. Handlers return
' early while FlagfrmShown is False or FlagCombo is True, so programmatic selections made during
' setup do not write back into the working state.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Namespace FreePhotomasterPro.NET
Partial Public Class frmCover
	Inherits System.Windows.Forms.Form

    Public WithEvents Label51 As System.Windows.Forms.Label
    Public WithEvents GroupTitleOuterLine As System.Windows.Forms.ComboBox
    Public WithEvents GroupTitleOuterlineBold As System.Windows.Forms.ComboBox
    Public WithEvents ComboGroupTitleOrientation As System.Windows.Forms.ComboBox
    Public WithEvents Label52 As System.Windows.Forms.Label
    Public WithEvents Label53 As System.Windows.Forms.Label
    Public WithEvents Label54 As System.Windows.Forms.Label
    Public WithEvents Label55 As System.Windows.Forms.Label
    Public WithEvents GroupTitleUnderline As System.Windows.Forms.ComboBox
    Public WithEvents GroupTitleFontName As System.Windows.Forms.ComboBox
    Public WithEvents GroupTitleFontBold As System.Windows.Forms.ComboBox
    Public WithEvents GroupTitleFontSize As System.Windows.Forms.ComboBox
    Public WithEvents Label56 As System.Windows.Forms.Label
    Public WithEvents Label57 As System.Windows.Forms.Label
    Public WithEvents GroupTitleAlignH As System.Windows.Forms.ComboBox
    Public WithEvents GroupTitleAlignV As System.Windows.Forms.ComboBox
    Public WithEvents 項目リスト編集 As System.Windows.Forms.Button
    Public WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Public WithEvents btnGroupNamePreview As System.Windows.Forms.Button
    Public WithEvents Label59 As System.Windows.Forms.Label
	
    ''' <summary>
    ''' Scans every ComboItem up to the bound GetUbound reports and returns True at the first box
    ''' whose displayed text equals strItem exactly; if none matches, it falls through to False.
    ''' </summary>
    Function IsItemUsed(ByVal strItem As String) As Boolean
		Dim i As Integer
		For i = 0 To GetUbound(ComboItem, 0)
			If ComboItem(i).Text = strItem Then IsItemUsed = True : Exit Function
		Next 
		IsItemUsed = False
	End Function
	
	''' <summary>
	''' The OK and Cancel buttons draw their icons through cAlbum1, using the Graphics of the
	''' current paint event.
	''' </summary>
	Private Sub btnOK_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles btnOK.Paint
        cAlbum1.btnOKDrawIcon(sender, e.Graphics)
	End Sub
	
	Private Sub btnCancel_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles btnCancel.Paint
        cAlbum1.btnCancelDrawIcon(sender, e.Graphics)
	End Sub
	
	''' <summary>
	''' Must run before any row handler fires, because those handlers index Check, ComboItem and
	''' txtContent by the Tag set here. The arrays need at least ten slots, or the assignment to
	''' index 9 throws. Empty slots get no Tag and no handler.
	''' </summary>
	Private Sub ControlSetting()
		Dim i As Integer
		
		Check(0) = Check0
		Check(1) = Check1
		Check(2) = Check2
		Check(3) = Check3
		Check(4) = Check4
		Check(5) = Check5
		Check(6) = Check6
		Check(7) = Check7
		Check(8) = Check8
		Check(9) = Check9
		
		For i = 0 To Check.Length - 1
			If Check(i) Is Nothing Then Continue For
			' The row number stored in Tag is the only link from a shared handler back to its row,
			' so the three arrays must stay aligned by index.
			Check(i).Tag = i
			AddHandler Check(i).CheckedChanged, AddressOf Check_CheckedChanged
		Next 
		
		ComboItem(0) = ComboItem0
		ComboItem(1) = ComboItem1
		ComboItem(2) = ComboItem2
		ComboItem(3) = ComboItem3
		ComboItem(4) = ComboItem4
		ComboItem(5) = ComboItem5
		ComboItem(6) = ComboItem6
		ComboItem(7) = ComboItem7
		ComboItem(8) = ComboItem8
		ComboItem(9) = ComboItem9
		
		For i = 0 To ComboItem.Length - 1
			If ComboItem(i) Is Nothing Then Continue For
			ComboItem(i).Tag = i
			' All ten combo boxes share these four handlers and tell themselves apart only by Tag.
			AddHandler ComboItem(i).Leave, AddressOf ComboItem_Leave
			AddHandler ComboItem(i).SelectedIndexChanged, AddressOf ComboItem_SelectedIndexChanged
			AddHandler ComboItem(i).DropDown, AddressOf ComboItem_DropDown
			AddHandler ComboItem(i).KeyPress, AddressOf ComboItem_KeyPress
		Next 
		
		txtContent(0) = txtContent0
		txtContent(1) = txtContent1
		txtContent(2) = txtContent2
		txtContent(3) = txtContent3
		txtContent(4) = txtContent4
		txtContent(5) = txtContent5
		txtContent(6) = txtContent6
		txtContent(7) = txtContent7
		txtContent(8) = txtContent8
		txtContent(9) = txtContent9
		
		For i = 0 To txtContent.Length - 1
			If txtContent(i) Is Nothing Then Continue For
			txtContent(i).Tag = i
            AddHandler txtContent(i).KeyPress, AddressOf txtContent_KeyPress
		Next 
		
	End Sub
	
	
	Private Sub Check_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
		Dim Index As Integer
		
		' Under Option Strict Off, the boxed Integer in Tag converts implicitly. It is read before
		' the FlagfrmShown guard, so even an ignored event needs a valid Tag.
		Index = DirectCast(sender, CheckBox).Tag
		
		'プログラムによる移動の場合抜ける
		If FlagfrmShown = False Then Exit Sub
		
		' Checked enables the row's item and content boxes, unchecked disables them. The system
		' colours of the window and of a button face paint the enabled and disabled states (the colour
		' codes &H80000005 and &H8000000F, which Mono's ColorTranslator reads as near-black).
		If DirectCast(sender, CheckBox).Checked Then
			' The same Index addresses ComboItem and txtContent, so ticking row 3 enables only
			' combo 3 and text box 3.
			ComboItem(Index).Enabled = True
			txtContent(Index).Enabled = True
			ComboItem(Index).BackColor = System.Drawing.SystemColors.Window
			txtContent(Index).BackColor = System.Drawing.SystemColors.Window
		Else
			ComboItem(Index).Enabled = False
			txtContent(Index).Enabled = False
            ComboItem(Index).BackColor = System.Drawing.SystemColors.Control
            txtContent(Index).BackColor = System.Drawing.SystemColors.Control
        End If

    End Sub
	
	
	Private Sub CheckCoverOn_Click()


    End Sub

    ''' <summary>
    ''' The Cover* variables are left untouched on cancel. Only the orientation needs rolling back,
    ''' because ComboOrientation_SelectedIndexChanged writes FlagCoverPrintOrientation as soon as
    ''' the selection changes.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        cAlbum1.DoOpacity(Me)
        m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel
        FlagCoverPrintOrientation = OldFlagCoverPrintOrientation

        'フレーム非表示
        Frame1.Visible = False
        Frame2.Visible = False

        Me.Close()
    End Sub

    ''' <summary>
    ''' The order matters: every Cover* value is assigned before CheckCoverVar runs. Marking the
    ''' album dirty and reserving the redo/undo entry come after that, and Close comes last.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        cAlbum1.DoOpacity(Me)
        Dim i As Integer
        m_ReturnDialog = System.Windows.Forms.DialogResult.OK

        'フレーム非表示
        Frame1.Visible = False
        Frame2.Visible = False

        '組写真表題インデックス
        CoverTitleIndex = ComboTitleName.SelectedIndex


        '組写真表題候補配列数を再設定
        ReDim CoverTitleCandidates(UBound(emCoverTitleCandidates))

        '組写真表題候補配列
        For i = 0 To GetUbound(emCoverTitleCandidates, 0)
            ' The ReDim just above sizes the target from the working array's upper bound, so this
            ' copy fits exactly. A working list with upper bound 4 gives five slots, indexed 0 to
            ' 4.
            CoverTitleCandidates(i) = emCoverTitleCandidates(i)
        Next

        '組写真項目候補配列数を再設定
        ReDim CoverItemCandidates(GetUbound(emCoverItemCandidates, 0))

        '組写真項目候補配列
        For i = 0 To GetUbound(emCoverItemCandidates, 0)
            CoverItemCandidates(i) = emCoverItemCandidates(i)
        Next

        '組写真項目単位変数面倒くさいのであらかじめここでコピーするよう
        For i = 0 To GetUbound(Check, 0)
            ' For each row, the check state, the chosen item index and the content text go into
            ' the Cover arrays at the same index. Those arrays must therefore have at least as
            ' many slots as Check.
            If Check(i).Checked = True Then
                FlagCoverShowCheck(i) = True
            Else
                FlagCoverShowCheck(i) = False
            End If

            '組写真項目インデックス
            CoverItemIndex(i) = emItemIndex(i)

            '組写真内容
            CoverContents(i) = txtContent(i).Text
        Next

        '枠線
        '組写真外枠線インデックス
        CoverOuterLineIndex = OuterlineIndex
        '組写真外枠線太字インデックス
        CoverOuterLineBoldIndex = OuterlineBoldIndex

        '組写真表題
        '組写真表題フォント名インデックス
        CoverTitleFontNameIndex = TitleFontNameIndex

        '組写真表題フォントサイズインデックス
        CoverTitleFontSizeIndex = TitleFontSizeIndex

        '組写真表題太字インデックス
        CoverTitleFontBoldIndex = TitleFontBoldIndex

        '組写真表題下線インデックス
        CoverTitleUnderLineIndex = TitleUnderlineIndex


        '組写真項目
        '組写真項目フォント名インデックス
        CoverItemFontNameIndex = ItemFontNameIndex

        '組写真項目フォントサイズインデックス
        CoverItemFontSizeIndex = ItemFontSizeIndex

        '組写真項目太字インデックス
        CoverItemFontBoldIndex = ItemFontBoldIndex

        '組写真項目水平位置インデックス
        CoverItemAlignIndex = ItemAlignIndex


        '組写真幅インデックス
        CoverItemWidthIndex = ItemWidthIndex

        '組写真項目下線
        CoverItemUnderLineIndex = ItemUnderlineIndex


        '組写真内容 
        '組写真内容フォント名インデックス
        CoverContentsFontNameIndex = ContentsFontNameIndex
        '組写真内容フォントサイズインデックス
        CoverContentsFontSizeIndex = ContentsFontSizeIndex
        '組写真内容太字インデックス
        CoverContentsFontBoldIndex = ContentsFontBoldIndex
        '組写真内容水平位置インデックス
        CoverContentsAlignIndex = ContentsAlignIndex
        '組写真幅インデックス
        CoverContentsWidthIndex = ContentsWidthIndex
        '組写真下線インデックス
        CoverContentsUnderLineIndex = ContentsUnderlineIndex

        ' Called only after all the Cover* assignments above, so it sees the final values.
        CheckCoverVar()

        ' Each ListView1 row number ii is used as the group index. Its text becomes that group's
        ' name, and the matching tab page text is refreshed.
        If FlagGroupTitleTab = True Then
            m_GroupTitleFormatSetting = emGroupTitleFormatSetting

            Dim ii As Integer
            For ii = 0 To ListView1.Items.Count - 1
                Call cAlbumMultiShow.SetAlbumGroupName(ii, ListView1.Items(ii).Text.ToString)
                Call cAlbumMultiShow.SetTabPageText(cAlbum1.m_AlbumForm.TabControl2, ii, cPublicVar.m_FlagMode, True, False)
            Next
        End If

        'シートのダーティフラグをセット
        cAlbum1.SetAlbumDirty()

        'アルバム再実行予約
        mAlbumReDoUnDoReserve.ReserveAlbumReDoUnDo(m_AlbumTabIndex, mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_Cover, 0, 0)

        Me.Close()
    End Sub


    ''' <summary>
    ''' Only a Yes answer continues. Only the content text is cleared; check states and item
    ''' selections stay as they are.
    ''' </summary>
    Private Sub btnAllDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAllDelete.Click
        Dim Index As Integer
        Dim Response As System.Windows.Forms.DialogResult
        Response = MessageBox.Show("内容欄をすべて削除します。よろしいですか？", "フリー版フォトマスターII Pro", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
        If Response = System.Windows.Forms.DialogResult.No Then Exit Sub

        For Index = 0 To GetUbound(txtContent, 0)
            txtContent(Index).Text = ""
        Next Index
    End Sub


    ''' <summary>
    ''' Index 0 maps to 0. Any other index, including -1 when nothing is selected, maps to 1. Focus
    ''' moves to OK first, off the combo.
    ''' </summary>
    Private Sub ComboOrientation_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboCoverOrientation.SelectedIndexChanged

        If FlagCombo = True Then Exit Sub

        'プログラムによる移動の場合抜ける
        If FlagfrmShown = False Then Exit Sub

        btnOK.Select()

        If ComboCoverOrientation.SelectedIndex = 0 Then
            FlagCoverPrintOrientation = 0
        Else
            FlagCoverPrintOrientation = 1
        End If

    End Sub


    ''' <summary>
    ''' On Error Resume Next makes any runtime error here skip to the next statement, so a failed
    ''' removal or index lookup does not stop the handler.
    ''' </summary>
    Private Sub ComboTitleName_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboTitleName.Leave
        On Error Resume Next

        Dim i As Integer
        Dim Index As Integer
        Dim Index2 As Integer
        Dim UB As Integer

        Dim iSampleTitle As String

        ' Runs only when the box holds typed text that does not correspond to a list selection.
        If ComboTitleName.SelectedIndex = -1 Then

            UB = UBound(emCoverTitleCandidates)

            'テキストの入力状態になっている場合には
            '入力された文書が候補の文書に含まれていれば、そのインデックスを返す
            '入力された文書が候補の文書に含まれていない場合には、その文字列を組写真表題候補に格納する
            iSampleTitle = ComboTitleName.Text
            ' If the typed text equals another candidate, the slot at emTitleIndex is removed
            ' instead of duplicating that text. For example, with candidates A, B, C, emTitleIndex
            ' 0 and typed "C", slot 0 goes and the list becomes B, C. Since Index 2 is after the
            ' removed slot, the selection becomes 1, which is C.
            For Index = 0 To UB
                If Index <> emTitleIndex Then

                    If iSampleTitle = emCoverTitleCandidates(Index) Then

                        ComboTitleName.Items.RemoveAt(emTitleIndex)

                        For Index2 = emTitleIndex To UB - 1
                            emCoverTitleCandidates(Index2) = emCoverTitleCandidates(Index2 + 1)
                        Next

                        ' Shrinks the array by one after the later entries have been shifted down,
                        ' keeping it the same length as the combo's item list.
                        ReDim Preserve emCoverTitleCandidates(UB - 1)

                        '一個消去したので、残りの項目数は一つ減る

                        If Index < emTitleIndex Then
                            ComboTitleName.SelectedIndex = Index
                        Else
                            ComboTitleName.SelectedIndex = Index - 1
                        End If

                        Exit Sub

                    End If
                End If
            Next Index

            ' With no match elsewhere, the typed text replaces the current candidate in place. The
            ' combo item is removed and reinserted at the same position so the display matches the
            ' array.
            If iSampleTitle <> emCoverTitleCandidates(emTitleIndex) Then
                emCoverTitleCandidates(emTitleIndex) = iSampleTitle
                '現在の場所にある項目を削除して、再挿入
                ComboTitleName.Items.RemoveAt(emTitleIndex)
                ComboTitleName.Items.Insert(emTitleIndex, iSampleTitle)

                ComboTitleName.SelectedIndex = emTitleIndex
            End If

        End If


    End Sub


    ''' <summary>
    ''' Slot 0 of emCoverItemCandidates acts as the blank choice, and every ComboItem list must
    ''' mirror that array in the same order. Typed text either selects an existing entry, appends a
    ''' new one, or renames the entry the row currently uses.
    ''' </summary>
    Private Sub ComboItem_Leave(ByVal sender As Object, ByVal e As System.EventArgs)


        Dim Index As Integer
        Dim i As Integer
        Dim TempItemIndex As Integer
        Dim UB As Integer
        Dim iItemIndex As Integer
        Dim iSampleItem As String

        Index = DirectCast(sender, ComboBox).Tag
        iItemIndex = emItemIndex(Index)

        If ComboItem(Index).SelectedIndex = -1 Then

            'テキストの入力状態になっている場合には
            '入力された文書が候補の文書に含まれていれば、そのインデックスを返す
            '入力された文書が候補の文書に含まれていない場合には、その文字列を組写真項目候補に格納する
            UB = GetUbound(emCoverItemCandidates, 0)
            ' A blank slot 0 is not counted toward the limit. With upper bound 32 and an empty
            ' slot 0, UB becomes 31, which is over 30, so the entry is refused.
            If emCoverItemCandidates(0) = vbNullString Then UB = UB - 1

            If UB > 30 Then
                MessageBox.Show("項目リストに30個以上の追加はできません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                'テキストの入力状態を元の状態にする
                ComboItem(Index).SelectedIndex = iItemIndex
                Exit Sub
            End If

            UB = GetUbound(emCoverItemCandidates, 0)
            iSampleItem = ComboItem(Index).Text

            ' Index 0 matches only empty text; other slots need an exact match. Setting
            ' SelectedIndex raises SelectedIndexChanged, which records the row's new index in
            ' emItemIndex.
            For TempItemIndex = 0 To UB
                If TempItemIndex = 0 Then
                    If iSampleItem = vbNullString Then
                        ComboItem(Index).SelectedIndex = 0
                        Exit Sub
                    End If
                Else
                    If iSampleItem = emCoverItemCandidates(TempItemIndex) Then
                        ComboItem(Index).SelectedIndex = TempItemIndex
                        Exit Sub
                    End If
                End If
            Next TempItemIndex

            ' A row on the blank entry appends a new candidate. With upper bound 5, typed "X"
            ' lands at 6, is added to every combo, and this row selects 6.
            If iItemIndex = 0 Then
                If iSampleItem <> vbNullString Then

                    ReDim Preserve emCoverItemCandidates(UB + 1)

                    '新規なら追加
                    emCoverItemCandidates(UB + 1) = iSampleItem
                    For i = 0 To GetUbound(ComboItem, 0)
                        ComboItem(i).Items.Add(iSampleItem)
                    Next i
                    ComboItem(Index).SelectedIndex = UB + 1
                End If
            Else
                ' Renaming rewrites the entry in every combo, so every row that points to this
                ' index shows the new text.
                emCoverItemCandidates(iItemIndex) = iSampleItem
                For i = 0 To GetUbound(ComboItem, 0)
                    ComboItem(i).Items.RemoveAt(iItemIndex)
                    ComboItem(i).Items.Insert(iItemIndex, iSampleItem)
                Next i
                ComboItem(Index).SelectedIndex = iItemIndex
            End If

        End If
    End Sub


	''' <summary>
	''' Stores the chosen index as the row's working item index, then calls ComboItemCheck and moves
	''' focus to OK. Setup-time changes are ignored by the two guards below.
	''' </summary>
	Private Sub ComboItem_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim Index As Integer
		Dim iItemIndex As Integer
		
		Index = DirectCast(sender, ComboBox).Tag
		
		'プログラムによる移動の場合抜ける
		If FlagfrmShown = False Then Exit Sub
		
		If FlagCombo = True Then Exit Sub
		
		iItemIndex = ComboItem(Index).SelectedIndex
		emItemIndex(Index) = iItemIndex
		
		ComboItemCheck()
		
		btnOK.Select()
	End Sub
	
End Class
End Namespace

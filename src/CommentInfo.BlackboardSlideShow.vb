' Handles menu and toolbar events of the CommentInfo form: BKBoard clip pictures (settings, cut,
' copy, metafile clipboard copy, deletion on one or all photos, stacking order), measurement
' regrouping, GPS data, mosaic, slide show control and cut, copy and paste of a trimmed area. Most
' BKBoard handlers follow one sequence. GetBKBoardClipPicNum finds the board, and
' EraseSelectedObjectClass clears the selection. SelectedObjectClass is then rebuilt as the single
' entry (Nmax, board number), and SelectAllBKMemberAutoShape adds the board's member shapes before
' the edit call runs. SlideShowTimer drives the slide show: its Tick clicks the forward or back
' button according to m_SlideShowKind, and SlideShowSetImage keeps the button and menu icons in
' step with the timer state.
Imports Microsoft.WindowsAPICodePack.Shell
Imports System.IO
Imports System.Drawing.Imaging

Namespace FreePhotomasterPro.NET
Partial Friend Class CommentInfo
	Inherits System.Windows.Forms.Form
	''' <summary>
	''' Hides both palette panels before forwarding to the enlarge toolbar button, so that button's
	''' handler starts with the panels closed.
	''' </summary>
	Private Sub mnuBigger_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuBigger.Click
        'パレットの表示を調整
        PanelPenBrushVisibleFalse()
        PanelFontColorVisibleFalse()
        ' DoEvents lets the hidden panels repaint before the forwarded click runs its own,
        ' possibly long, work; the trim and rotated-text handlers below use the same order.
        Application.DoEvents()
        画像サイズ拡大ToolStripButton1.PerformClick()
	End Sub
	
	''' <summary>
	''' Same pattern as mnuBigger_Click, forwarding to the trimming toolbar button.
	''' </summary>
	Private Sub mnuEdgeTrim_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuEdgeTrim.Click
        'パレットの表示を調整
        PanelPenBrushVisibleFalse()
        PanelFontColorVisibleFalse()
        Application.DoEvents()
        画像のトリミングToolStripButton1.PerformClick()
	End Sub
	
	''' <summary>
	''' Same pattern as mnuBigger_Click, forwarding to the text input toolbar button.
	''' </summary>
	Private Sub mnuRotatedString_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRotatedString.Click
        'パレットの表示を調整
        PanelPenBrushVisibleFalse()
        PanelFontColorVisibleFalse()
        Application.DoEvents()
        文字入力ToolStripButton5.PerformClick()
	End Sub
	
    ''' <summary>
    ''' Regroups the selection, then finds the first selected arrow line that is both grouped and
    ''' measured and makes its measurement object the selected measure before showing the measure
    ''' menu; if no such arrow exists, the menu is not shown.
    ''' </summary>
    Private Sub mnuMeasureRegrouping_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuMeasureRegrouping.Click
        Dim i As Integer
        Dim wLine As cLine
        Dim wUbound As Integer

        ReGrouping()

        'グループ分けされていない計測
        Dim obj As EnumObjectSelect
        Dim tmpMeasure As cMeasure
        Dim CheckMeasureNum As Integer
        Dim FlagCheck As Boolean

        '_Shape10_ClickでSelectedObjectClass()に計測情報が格納されている
        '後は（_Shape10_Click複写）のコードを参照
        wLine = Nothing
        FlagCheck = False
        ' Dimension 1 is the object index; row 0 of each column holds the object kind and row 1
        ' its number, so the loop walks every selected object.
        wUbound = GetUbound(SelectedObjectClass, 1)
        For i = 0 To wUbound

            obj = SelectedObjectClass(0, i)

            If obj = EnumObjectSelect.mm_Arrow Then
                wLine = GetSelectedObjectClass(0, i)
                If (Not wLine Is Nothing) Then
                    ' Only grouped, measured arrows qualify; any other arrow is skipped and the
                    ' scan continues.
                    If wLine.FlagGrouped = True And wLine.FlagMeasured = True Then
                        ' The measure number is the collection key as a string and, minus one, the
                        ' index into m_FlagMeasureSelected.
                        CheckMeasureNum = wLine.MeasureObjNum()
                        '移動した計測オブジェクトを選択する
                        tmpMeasure = colMeasure(0).Item(CheckMeasureNum.ToString)
                        ' A number with no entry in colMeasure(0) skips this arrow, and the scan
                        ' goes on to the next selected object.
                        If tmpMeasure Is Nothing Then
                            Continue For
                        End If
                        SelectedMeasureClass = Nothing
                        SelectedMeasureClass = tmpMeasure

                        '移動した計測オブジェクトをm_FlagMeasureSelected()に指定する
                        If GetUbound(m_FlagMeasureSelected, 0) = -1 Then ReDim m_FlagMeasureSelected(MeasureNum(0))
                        If (CheckMeasureNum - 1) > GetUbound(m_FlagMeasureSelected, 0) Then ReDim Preserve m_FlagMeasureSelected(CheckMeasureNum - 1)
                        m_FlagMeasureSelected(CheckMeasureNum - 1) = True
                        TargetMeasureClass = EnumTargetMeasureClass.MM_SelectedMeasureClass

                        wLine = Nothing
                        FlagCheck = True

                        ' Only the first qualifying arrow is used; later ones stay unselected.
                        Exit For
                    Else
                        wLine = Nothing
                    End If
                End If
            End If
        Next

        ' FlagCheck is set only when a measure was selected, so the menu never opens without a
        ' target.
        If FlagCheck = False Then Return

        '計測処理メニューを表示
        ShowMeasureDraw()

    End Sub

    ''' <summary>
    ''' Clears the selection and redraws the shapes, then records whether the dialog works on a new
    ''' board or on the selected one. TargetBKBoardClipPicClass must be set before the modal dialog
    ''' opens, because this is the only place that passes that choice on.
    ''' </summary>
    Private Sub ShowfrmBKBoardSetting(ByVal tmpTargetBKBoardClipPicClass As EnumTargetBKBoardClipPicClass)
        EraseSelectedObjectClass()
        'オートシェイプ図形を表示する
        DrawAutoShape(Nothing)
        TargetBKBoardClipPicClass = tmpTargetBKBoardClipPicClass
        frmBKBoardSetting.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Saves the form position and size after a user resize, with the stored size held to a minimum
    ''' of 600 by 466 scaled by m_SCX and m_SCY. Example: m_SCX 1.5 and a width of 800 stores 900,
    ''' because 800 is below 600 × 1.5. The form itself is not resized here.
    ''' </summary>
    Private Sub CommentInfo_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
        m_CommentInfoLeft = Me.Left
        m_CommentInfoTop = Me.Top
        If Me.Width >= 600 * m_SCX Then
            m_CommentInfoWidth = Me.Width
        Else
            m_CommentInfoWidth = 600 * m_SCX
        End If

        If Me.Height >= 466 * m_SCY Then
            m_CommentInfoHeight = Me.Height
        Else
            m_CommentInfoHeight = 466 * m_SCY
        End If
    End Sub

    ''' <summary>
    ''' Exposes the horizontal scroll offset; the edit calls below pass it negated as the drawing
    ''' offset.
    ''' </summary>
    Public Function GetHScrollValue() As Single
        Return HScrollValue
    End Function

    Public Function GetVScrollValue() As Single
        Return VScrollvalue
    End Function

    ''' <summary>
    ''' Dispatch goes by the button's caption text, so renaming the caption changes which action
    ''' ToolStrip1ButtonClick takes.
    ''' </summary>
    Private Sub 電子黒板ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 電子黒板ToolStripButton1.Click
        ToolStrip1ButtonClick(CType(sender, ToolStripButton).Text)
    End Sub

    ''' <summary>
    ''' Selects the board found by GetBKBoardClipPicNum together with its member shapes. A result of
    ''' 0 means no board, and the current selection is then left untouched.
    ''' </summary>
    Private Sub SelectBKBoardObject(ByVal objClass As cClipPic)
        Dim parentnum As Integer
        Dim BKBoardnum As Integer

        BKBoardnum = GetBKBoardClipPicNum(parentnum)
        If BKBoardnum = 0 Then Exit Sub

        EraseSelectedObjectClass()
        ReDim SelectedObjectClass(1, 0)
        ' Nmax in the kind row marks the entry as the board; row 1 holds its clip picture number.
        SelectedObjectClass(0, 0) = Nmax
        SelectedObjectClass(1, 0) = BKBoardnum
        SelectAllBKMemberAutoShape(objClass)
    End Sub

    ''' <summary>
    ''' Opens the settings dialog only when a board is selected and its clip picture really carries
    ''' BKBoard data (m_cBKBoard). Each failed check exits without any visible change.
    ''' </summary>
    Private Sub mnuBKBoardSetting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBKBoardSetting.Click
        Dim objClass As cClipPic

        If IsBKBoardSelected() = False Then Exit Sub

        objClass = GetSelectedBKBoardObject()
        If objClass Is Nothing Then Exit Sub
        If objClass.m_cBKBoard Is Nothing Then Exit Sub

        SelectedBKBoardClipPicClass = objClass
        ShowfrmBKBoardSetting(EnumTargetBKBoardClipPicClass.MM_SelectedBKBoardClipPicClass)
    End Sub

    Private Sub mnuBKBoardCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBKBoardCut.Click
        Dim parentnum As Integer
        Dim BKBoardnum As Integer
        Dim objClass As cClipPic

        ' parentnum starts at 0 and is handed to GetBKBoardClipPicNum, whose result decides the
        ' layer used for the cut and delete below.
        BKBoardnum = GetBKBoardClipPicNum(parentnum)
        If BKBoardnum = 0 Then Exit Sub

        '電子黒板オブジェクトを得る
        objClass = GetObjectClass(parentnum, SelectedObjectClass(0, 0), SelectedObjectClass(1, 0))

        EraseSelectedObjectClass()
        ReDim SelectedObjectClass(1, 0)
        SelectedObjectClass(0, 0) = Nmax
        SelectedObjectClass(1, 0) = BKBoardnum
        SelectAllBKMemberAutoShape(objClass)
        ' Cut copies first and then deletes the same selection; the scroll offsets are negated so
        ' positions are taken in picture coordinates.
        ObjectCut(PicView, parentnum, -HScrollValue, -VScrollvalue)
        DeleteSelectedObject(parentnum, -HScrollValue, -VScrollvalue, True)
    End Sub

    Private Sub mnuBKBoardCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBKBoardCopy.Click
        Dim parentnum As Integer
        Dim BKBoardnum As Integer
        Dim objClass As cClipPic

        BKBoardnum = GetBKBoardClipPicNum(parentnum)
        If BKBoardnum = 0 Then Exit Sub

        '電子黒板オブジェクトを得る
        objClass = GetObjectClass(parentnum, EnumObjectSelect.mm_ClipPic, BKBoardnum)

        EraseSelectedObjectClass()
        ReDim SelectedObjectClass(1, 0)
        SelectedObjectClass(0, 0) = Nmax
        SelectedObjectClass(1, 0) = BKBoardnum
        SelectAllBKMemberAutoShape(objClass)
        ObjectCopy()
    End Sub

    ''' <summary>
    ''' Searches layer 0 for the first clip picture that has BKBoard data, copies its enhanced
    ''' metafile into memory and puts that copy on the clipboard. Layer 0 is searched even when the
    ''' board is selected on another layer.
    ''' </summary>
    Private Sub mnuBKBoadClipBoardCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuBKBoadClipBoardCopy.Click
        Dim i As Integer
        Dim objClass As cClipPic
        Dim cResult As Integer
        Dim parentnum As Integer = 0
        Dim handle As Integer
        Dim objclass2 As cClipPic

        objClass = Nothing
        ' Clip pictures are keyed by their 1-based number as a string; the scan stops at the first
        ' board found.
        For i = 1 To ClipPicNum(parentnum)
            objclass2 = colClipPic(parentnum)(CStr(i))
            If objclass2 Is Nothing = False Then
                If objclass2.m_cBKBoard Is Nothing = False Then
                    objClass = objclass2
                    Exit For
                Else
                    objclass2 = Nothing
                End If
            End If
        Next
        If objClass Is Nothing = True Then Exit Sub

        ' CopyEnhMetaFile with no file name makes an in-memory copy and returns 0 on failure, so
        ' the original picture handle is never handed to the clipboard.
        cResult = CopyEnhMetaFile(objClass.Handle, Nothing)
        objClass = Nothing
        If cResult = 0 Then
            MessageBox.Show("メタファイルの作成に失敗しました。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            handle = cResult
            ' On success the copied handle is not deleted here. It is deleted only when placing it
            ' on the clipboard fails, so that failed copy does not leak.
            If cAlbumMamezuDraw.PutEnhMetaFileOnClipboard(Me, handle) = True Then
                MessageBox.Show("クリップボードにコピーしました。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                DeleteEnhMetaFile(handle)
                MessageBox.Show("クリップボードのコピーに失敗しました。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Asks for confirmation and then deletes the board on the displayed photo, redrawing the view.
    ''' </summary>
    Private Sub mnuDeleteThisBKBoard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDeleteThisBKBoard.Click
        Dim pResult As DialogResult

        pResult = MessageBox.Show("この電子黒板のみ削除します。よろしいですか?", "フリー版フォトマスターII Pro", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
        Application.DoEvents()
        If pResult = Windows.Forms.DialogResult.No Then
            Exit Sub
        End If

        DeleteThisBKBoard(True)
    End Sub

    ''' <summary>
    ''' Selects the board with all its member shapes and deletes them together. FlagShow is passed
    ''' through to DeleteSelectedObject, so batch use can delete without redrawing each photo.
    ''' </summary>
    Private Sub DeleteThisBKBoard(ByVal FlagShow As Boolean)
        Dim parentnum As Integer
        Dim BKBoardnum As Integer
        Dim objClass As cClipPic

        '削除する電子黒板オブジェクトを選択する
        BKBoardnum = GetBKBoardClipPicNum(parentnum)
        If BKBoardnum = 0 Then Exit Sub

        '電子黒板オブジェクトを得る
        objClass = GetObjectClass(parentnum, EnumObjectSelect.mm_ClipPic, BKBoardnum)
        ' Unlike the cut and z-order handlers, a missing board object stops here before the
        ' selection is touched.
        If objClass Is Nothing Then Exit Sub

        EraseSelectedObjectClass()
        ReDim SelectedObjectClass(1, 0)
        SelectedObjectClass(0, 0) = Nmax
        SelectedObjectClass(1, 0) = BKBoardnum
        SelectAllBKMemberAutoShape(objClass)
        DeleteSelectedObject(parentnum, -HScrollValue, -VScrollvalue, FlagShow)
    End Sub

    ''' <summary>
    ''' Removes the board from every photo. The displayed photo is handled first, then each other
    ''' photo is loaded, cleared without redraw and saved back, and at the end the displayed photo
    ''' is reloaded.
    ''' </summary>
    Private Sub mnuDeleteAllBKBoard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDeleteAllBKBoard.Click
        Dim i As Integer
        Dim pResult As DialogResult
        Dim TotalKosu As Integer

        pResult = MessageBox.Show("すべての写真の電子黒板を削除します。よろしいですか?", "フリー版フォトマスターII Pro", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
        Application.DoEvents()
        If pResult = Windows.Forms.DialogResult.No Then
            Exit Sub
        End If

        ' GetTotalKosu gives the number of photos across m_TotalpageNum pages, used as the 1-based
        ' loop bound.
        TotalKosu = GetTotalKosu(m_TotalpageNum)
        Cursor = Cursors.WaitCursor

        'すべての電子黒板を登録変更する
        Try
            '(1)表示している写真を更新する
            DeleteThisBKBoard(True)
            ' The displayed photo is saved right after its board is removed, so the later reload
            ' at the end shows the removed state.
            SubRegObjectToAlbum(0, emPicNum)
        Catch
        End Try

        ' Each photo has its own Try, so an error on one photo skips only that photo and the loop
        ' goes on; the displayed photo is skipped because it was done above.
        For i = 1 To TotalKosu
            If i <> emPicNum Then
                Try
                    '(2)前処理としてSubRegObjectFromAlbum()を呼び出し写真登録を解除する
                    SubRegObjectFromAlbum(0, True, i)
                    '(3)すべてのオブジェクトを選択し電子黒板を削除（登録は変更しない）
                    DeleteThisBKBoard(False)
                    '(4)後処理としてSubRegObjectToAlbum()を呼び出し写真の更新を行う
                    SubRegObjectToAlbum(0, i)
                Catch
                End Try
            End If
        Next
        '後処理として表示している写真を更新する
        SubRegObjectFromAlbum(0, True, emPicNum)
        ' The cursor is reset only after the final reload of the displayed photo.
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Selects only the board entry, without its member shapes and without erasing first; the
    ''' z-order handlers call it right after EraseSelectedObjectClass.
    ''' </summary>
    Private Sub ReSelectBKBoardObject()
        Dim parentnum As Integer = 0
        Dim BKBoardnum As Integer
        BKBoardnum = GetBKBoardClipPicNum(parentnum)
        If BKBoardnum = 0 Then Exit Sub
        '電子黒板オブジェクトを選択する
        ReDim SelectedObjectClass(1, 0)
        SelectedObjectClass(0, 0) = Nmax
        SelectedObjectClass(1, 0) = BKBoardnum
    End Sub

    ''' <summary>
    ''' Moves the board and its member shapes to the top of the drawing order, then leaves only the
    ''' board entry selected. The next three handlers do the same with the other order moves.
    ''' </summary>
    Private Sub 最前面へ移動ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 最前面へ移動ToolStripMenuItem.Click
        Dim parentnum As Integer
        Dim BKBoardnum As Integer
        Dim objClass As cClipPic

        BKBoardnum = GetBKBoardClipPicNum(parentnum)
        If BKBoardnum = 0 Then Exit Sub

        '電子黒板オブジェクトを得る
        objClass = GetObjectClass(parentnum, SelectedObjectClass(0, 0), SelectedObjectClass(1, 0))

        EraseSelectedObjectClass()
        ReDim SelectedObjectClass(1, 0)
        SelectedObjectClass(0, 0) = Nmax
        SelectedObjectClass(1, 0) = BKBoardnum
        SelectAllBKMemberAutoShape(objClass)

        ' The move acts on the whole rebuilt selection, so member shapes keep their position
        ' relative to the board.
        MoveToMostTop()
        EraseSelectedObjectClass()
        ReSelectBKBoardObject()
    End Sub

    Private Sub 最背面へ移動ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 最背面へ移動ToolStripMenuItem.Click
        Dim parentnum As Integer
        Dim BKBoardnum As Integer
        Dim objClass As cClipPic

        BKBoardnum = GetBKBoardClipPicNum(parentnum)
        If BKBoardnum = 0 Then Exit Sub

        '電子黒板オブジェクトを得る
        objClass = GetObjectClass(parentnum, SelectedObjectClass(0, 0), SelectedObjectClass(1, 0))

        EraseSelectedObjectClass()
        ReDim SelectedObjectClass(1, 0)
        SelectedObjectClass(0, 0) = Nmax
        SelectedObjectClass(1, 0) = BKBoardnum
        SelectAllBKMemberAutoShape(objClass)

        MoveToMostBottom()
        EraseSelectedObjectClass()
        ReSelectBKBoardObject()
    End Sub

    Private Sub 前面へ移動ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 前面へ移動ToolStripMenuItem.Click
        Dim parentnum As Integer
        Dim BKBoardnum As Integer
        Dim objClass As cClipPic

        BKBoardnum = GetBKBoardClipPicNum(parentnum)
        If BKBoardnum = 0 Then Exit Sub

        '電子黒板オブジェクトを得る
        objClass = GetObjectClass(parentnum, SelectedObjectClass(0, 0), SelectedObjectClass(1, 0))

        EraseSelectedObjectClass()
        ReDim SelectedObjectClass(1, 0)
        SelectedObjectClass(0, 0) = Nmax
        SelectedObjectClass(1, 0) = BKBoardnum
        SelectAllBKMemberAutoShape(objClass)

        MoveToTop()
        EraseSelectedObjectClass()
        ReSelectBKBoardObject()
    End Sub

    Private Sub 背面へ移動BToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 背面へ移動BToolStripMenuItem.Click
        Dim parentnum As Integer
        Dim BKBoardnum As Integer
        Dim objClass As cClipPic

        BKBoardnum = GetBKBoardClipPicNum(parentnum)
        If BKBoardnum = 0 Then Exit Sub

        '電子黒板オブジェクトを得る
        objClass = GetObjectClass(parentnum, SelectedObjectClass(0, 0), SelectedObjectClass(1, 0))

        EraseSelectedObjectClass()
        ReDim SelectedObjectClass(1, 0)
        SelectedObjectClass(0, 0) = Nmax
        SelectedObjectClass(1, 0) = BKBoardnum
        SelectAllBKMemberAutoShape(objClass)

        MoveToBottom()
        EraseSelectedObjectClass()
        ReSelectBKBoardObject()
    End Sub

    ''' <summary>
    ''' Menu handlers below forward literal caption strings; each literal must match the text
    ''' ToolStrip1ButtonClick dispatches on.
    ''' </summary>
    Private Sub 撮影日等の挿入ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 撮影日等の挿入ToolStripMenuItem.Click
        Application.DoEvents()
        ToolStrip1ButtonClick("撮影日等の挿入/削除")
    End Sub

    Private Sub 電子黒板EToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 電子黒板EToolStripMenuItem.Click
        Application.DoEvents()
        ToolStrip1ButtonClick("電子黒板")
    End Sub

    Private Sub 単語登録リストWToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 単語登録リストWToolStripMenuItem.Click
        Application.DoEvents()
        ToolStrip1ButtonClick("登録単語リスト")
    End Sub

    ''' <summary>
    ''' Opens the board dialog for a new board when none is found, and for the found board
    ''' otherwise. When GetBKBoardClipPicNum leaves parentnum at 1, no dialog opens at all.
    ''' </summary>
    Private Sub 電子黒板ToolStripMenuItem31_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 電子黒板ToolStripMenuItem31.Click
        Dim parentnum As Integer
        Dim BKBoardnum As Integer

        Application.DoEvents()

        BKBoardnum = GetBKBoardClipPicNum(parentnum)
        If parentnum = 1 Then Exit Sub

        If BKBoardnum = 0 Then
            '新しい電子黒板オブジェクトを表示する
            ShowfrmBKBoardSetting(EnumTargetBKBoardClipPicClass.MM_NewBKBoardClipPicClass)
        Else
            '電子黒板設定の表示する
            ShowfrmBKBoardSetting(EnumTargetBKBoardClipPicClass.MM_SelectedBKBoardClipPicClass)
        End If
    End Sub

    ''' <summary>
    ''' Adds GPS data to the displayed photo's working copy, refusing read-only files. Any error
    ''' while reading attributes, such as a missing file, is shown and ends the handler.
    ''' </summary>
    Private Sub btnAddGPSData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddGPSData.Click
        Dim Attr As FileAttributes
        Dim JpgPath As String

        ' The path is the temporary album folder joined with the displayed photo's file name.
        JpgPath = m_AlbumTempDataFolderPath & PicArray(emPicNum)

        Try
            Attr = System.IO.File.GetAttributes(JpgPath)
            ' The ReadOnly bit is tested by mask, so other attributes set on the file do not
            ' matter.
            If (Attr And FileAttributes.ReadOnly) <> 0 Then
                MessageBox.Show("この写真は読み取り専用なので位置情報の追加・編集はできません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End Try

        frmGPSAdd.ShowDialog(Me)
        Application.DoEvents()
        ' Success is read from m_ReturnDialog rather than from the ShowDialog result; only OK
        ' refreshes the Exif display and the GPS button state.
        If m_ReturnDialog <> Windows.Forms.DialogResult.OK Then Exit Sub

        Call ExifInfoShow()
        SetbtnAddGPSEnableChange(JpgPath)
    End Sub

    ''' <summary>
    ''' Opens the mosaic dialog for the displayed photo or a selected bitmap clip picture. An
    ''' enhanced metafile clip picture is selected and redrawn but refused.
    ''' </summary>
    Private Sub モザイク処理ToolStripButton4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles モザイク処理ToolStripButton4.Click
        Dim parentnum As Integer

        ' The selected clip picture type is read before PreSet runs, and parentnum receives the
        ' layer used by SelectOneClipPic.
        Dim klass As EnumSelectedClipPicType = GetSelectedAlbumOneClipPicType(0, parentnum)

        PreSet(False)
        ' The photo-missing check applies only when no clip picture is selected, so a selected
        ' clip picture can still be processed without a photo.
        If klass = EnumSelectedClipPicType.MM_None AndAlso PicArray(emPicNum) = String.Empty Then
            MessageBox.Show("表示されている写真がありません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        If klass = EnumSelectedClipPicType.MM_EnhanceMetaFile Then
            SelectOneClipPic(parentnum)
            'オートシェイプ図形を表示する
            DrawAutoShape(Nothing)
            MessageBox.Show("拡張メタファイルは画質調整できません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        ElseIf klass = EnumSelectedClipPicType.MM_Bitmap Then
            SelectOneClipPic(parentnum)
            'オートシェイプ図形を表示する
            DrawAutoShape(Nothing)
        End If

        'モザイク処理フォーム表示
        frmMozaic.ShowDialog(Me)
    End Sub

    Private Sub モザイク処理ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles モザイク処理ToolStripMenuItem.Click
        Application.DoEvents()
        モザイク処理ToolStripButton4.PerformClick()
    End Sub

    Private Sub スライドショー前方ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles スライドショー前方ToolStripButton1.Click
        SlideShowForward()
    End Sub

    ''' <summary>
    ''' Restarts the slide show going forward: any running show is stopped, then the direction and
    ''' interval are set before the timer is enabled, so the first tick uses the new settings.
    ''' </summary>
    Public Sub SlideShowForward()
        StopSlideShow()
        m_SlideShowKind = EnumSlideShowKind.MM_Forward
        SlideShowTimer.Interval = m_SlideShowInterval
        SlideShowTimer.Enabled = True

        '画像セット
        SlideShowSetImage()
    End Sub
    Private Sub スライドショー後方ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles スライドショー後方ToolStripButton1.Click
        SlideShowBackward()

    End Sub

    ' 概要: スライドショー後方
    Private Sub SlideShowBackward()
        ' Same sequence as SlideShowForward with the backward direction.
        StopSlideShow()
        m_SlideShowKind = EnumSlideShowKind.MM_Backward
        SlideShowTimer.Interval = m_SlideShowInterval
        SlideShowTimer.Enabled = True

        '画像セット
        SlideShowSetImage()
    End Sub
    Private Sub スライドショー停止ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles スライドショー停止ToolStripButton1.Click
        SlideShowHalt()

    End Sub

    ''' <summary>
    ''' The kind is set to halt before stopping, so later icon updates show the stopped state.
    ''' </summary>
    Private Sub SlideShowHalt()
        m_SlideShowKind = EnumSlideShowKind.MM_Halt
        StopSlideShow()
    End Sub

    Private Sub スライドショー設定ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles スライドショー設定ToolStripButton1.Click
        SlideShowSetting()
    End Sub

    ''' <summary>
    ''' Pauses the timer while the settings dialog is open, then applies the new interval. The timer
    ''' restarts only if FlagSlideShow is True, a flag set on each tick.
    ''' </summary>
    Private Sub SlideShowSetting()
        '一時停止
        SlideShowTimer.Enabled = False

        '画像セット
        SlideShowSetImage()
        frmSlideShowSetting.ShowDialog(Me)
        SlideShowTimer.Interval = m_SlideShowInterval
        If FlagSlideShow = True Then SlideShowTimer.Enabled = True

        '画像セット
        SlideShowSetImage()
    End Sub

    Private Sub mnuSlideShowForward_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSlideShowForward.Click
        Application.DoEvents()
        SlideShowForward()
    End Sub

    Private Sub mnuSlideShowBackward_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSlideShowBackward.Click
        Application.DoEvents()
        SlideShowBackward()
    End Sub

    Private Sub mnuSlideShowHalt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSlideShowHalt.Click
        Application.DoEvents()
        SlideShowHalt()
    End Sub

    Private Sub mnuSlideShowSetting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSlideShowSetting.Click
        Application.DoEvents()
        SlideShowSetting()
    End Sub

    ''' <summary>
    ''' Each tick marks the show as running and advances by clicking the form's forward or back
    ''' button, so slide changes follow the same path as manual navigation. Every kind other than
    ''' forward goes back.
    ''' </summary>
    Private Sub SlideShowTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SlideShowTimer.Tick
        FlagSlideShow = True

        Select Case m_SlideShowKind
            Case EnumSlideShowKind.MM_Forward
                btnForward.PerformClick()
            Case Else
                btnBack.PerformClick()
        End Select
    End Sub

    ''' <summary>
    ''' The _2 resource marks the active control. When the timer runs, the direction decides which
    ''' button and menu item get it; when the timer is stopped, the stop button and menu item get
    ''' it.
    ''' </summary>
    Private Sub SlideShowSetImage()
        If SlideShowTimer.Enabled = True Then
            Select Case m_SlideShowKind
                Case EnumSlideShowKind.MM_Forward
                    'バックイメージ
                    スライドショー後方ToolStripButton1.Image = My.Resources.スライドショー_後方_1
                    スライドショー停止ToolStripButton1.Image = My.Resources.スライドショー_停止_1
                    スライドショー前方ToolStripButton1.Image = My.Resources.スライドショー_前方_2
                    'メニューイメージ
                    mnuSlideShowBackward.Image = My.Resources.スライドショー_後方_1
                    mnuSlideShowHalt.Image = My.Resources.スライドショー_停止_1
                    mnuSlideShowForward.Image = My.Resources.スライドショー_前方_2
                Case EnumSlideShowKind.MM_Backward
                    'バックイメージ
                    スライドショー後方ToolStripButton1.Image = My.Resources.スライドショー_後方_2
                    スライドショー停止ToolStripButton1.Image = My.Resources.スライドショー_停止_1
                    スライドショー前方ToolStripButton1.Image = My.Resources.スライドショー_前方_1
                    'メニューイメージ
                    mnuSlideShowBackward.Image = My.Resources.スライドショー_後方_2
                    mnuSlideShowHalt.Image = My.Resources.スライドショー_停止_1
                    mnuSlideShowForward.Image = My.Resources.スライドショー_前方_1
                ' A running timer with any other kind, such as halt, shows the stop icon as
                ' active.
                Case Else
                    'バックイメージ
                    スライドショー後方ToolStripButton1.Image = My.Resources.スライドショー_後方_1
                    スライドショー停止ToolStripButton1.Image = My.Resources.スライドショー_停止_2
                    スライドショー前方ToolStripButton1.Image = My.Resources.スライドショー_前方_1
                    'メニューイメージ
                    mnuSlideShowBackward.Image = My.Resources.スライドショー_後方_1
                    mnuSlideShowHalt.Image = My.Resources.スライドショー_停止_2
                    mnuSlideShowForward.Image = My.Resources.スライドショー_前方_1
            End Select
        Else
            'バックイメージ
            スライドショー後方ToolStripButton1.Image = My.Resources.スライドショー_後方_1
            スライドショー停止ToolStripButton1.Image = My.Resources.スライドショー_停止_2
            スライドショー前方ToolStripButton1.Image = My.Resources.スライドショー_前方_1
            'メニューイメージ
            mnuSlideShowBackward.Image = My.Resources.スライドショー_後方_1
            mnuSlideShowHalt.Image = My.Resources.スライドショー_停止_2
            mnuSlideShowForward.Image = My.Resources.スライドショー_前方_1
        End If
    End Sub

    ''' <summary>
    ''' Cut copies the selected area first and then runs DeleteSelectedAreaByWhiteColor on it, so
    ''' the copy holds the pixels from before they change. Both the free-form and rectangle menu
    ''' items share this handler.
    ''' </summary>
    Private Sub 切り取りToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 選択範囲切り取りToolStripMenuItem1.Click, 矩形選択範囲切り取りToolStripMenuItem1.Click
        CopyTrimPic()
        DeleteSelectedAreaByWhiteColor()
    End Sub

    Private Sub 選択範囲コピーToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 選択範囲コピーToolStripMenuItem1.Click
        CopyTrimPic()
    End Sub

    ''' <summary>
    ''' Pastes into the selected area, then ends any free-form or lasso selection in progress.
    ''' </summary>
    Private Sub 範囲内に貼り付けToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 範囲内に貼り付けToolStripMenuItem1.Click, 矩形選択範囲に貼り付けToolStripMenuItem1.Click
        Dim winwidth As Single
        Dim winheight As Single
        Dim pic As Bitmap

        ' The current selection area is cleared before pasting. The pending pasted image is
        ' released only when the clipboard image is not a trimmed picture, which stops a stale
        ' image from being pasted again.
        SelectedAreaPoint = Nothing
        SetRectEmpty(SelectedAreaRect)
        If IsClipBoardPicTrimPic(winwidth, winheight) = False Then
            If ReservedClipBoardPic Is Nothing = False Then
                ReservedClipBoardPic.Dispose()
                ReservedClipBoardPic = Nothing
            End If
            SetRectEmpty(TrimPastedPicRect)
            TrimPastedPicPoint = Nothing
        End If

        DrawTrimPastedPicInSelectedArea()
        emPasteKind = EnumPasteKind.MM_SelectedAreaPaste

        ' If DrawTrimPastedPicInSelectedArea left no target (empty rect or no points) and the
        ' clipboard holds an image, the target becomes m_TrimRect. Its four corners run clockwise
        ' from top-left. The clipboard image is only checked for presence here and then disposed.
        If IsRectEmpty(TrimPastedPicRect) Or GetUbound(TrimPastedPicPoint, 0) = -1 Then
            pic = My.Computer.Clipboard.GetImage
            If pic Is Nothing = False Then
                SetRect(TrimPastedPicRect, m_TrimRect.intLeft, m_TrimRect.intTop, m_TrimRect.intRight, m_TrimRect.intBottom)
                ReDim TrimPastedPicPoint(3)
                TrimPastedPicPoint(0).X = m_TrimRect.intLeft
                TrimPastedPicPoint(0).Y = m_TrimRect.intTop
                TrimPastedPicPoint(1).X = m_TrimRect.intRight
                TrimPastedPicPoint(1).Y = m_TrimRect.intTop
                TrimPastedPicPoint(2).X = m_TrimRect.intRight
                TrimPastedPicPoint(2).Y = m_TrimRect.intBottom
                TrimPastedPicPoint(3).X = m_TrimRect.intLeft
                TrimPastedPicPoint(3).Y = m_TrimRect.intBottom
                pic.Dispose()
            End If
        End If

        ' Resets both selection tools (flags, shapes and button check marks) so the next mouse
        ' action does not continue an old polygon or lasso.
        FlagTrimPolygonDraw = False
        FlagTrimPolygonDrawStart = False
        m_TrimPolygon = Nothing
        任意形範囲設定ToolStripButton1.Checked = False

        FlagTrimPolygonShown = False

        FlagTrimLassoDraw = False
        FlagTrimLassoDrawStart = False
        m_TrimLasso = Nothing
        FlagTrimLassoDrawStart = False
        投げ縄ToolStripButton1.Checked = False
        FlagTrimLassoShown = False

        NewDrawClass = Nothing
    End Sub

    Private Sub 選択範囲消去ToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 選択範囲消去ToolStripMenuItem1.Click, 矩形選択範囲消去ToolStripMenuItem1.Click
        DeleteSelectedAreaByWhiteColor()
    End Sub

    ''' <summary>
    ''' Opens the border and fill options as a modeless form, so the main form stays usable while it
    ''' is open.
    ''' </summary>
    Private Sub 境界線と塗り潰しToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 境界線と塗り潰しToolStripMenuItem1.Click, 矩形選択範囲の境界線と塗り潰しToolStripMenuItem1.Click
        frmFillBorderOption.Show(Me)
    End Sub


End Class
End Namespace

' Runs drag and drop for the thumbnail detail picture box, and sets the enabled state of its popup
' menus. A drag starts in the MouseMove handler: it builds a list of file paths from the current
' selection and calls DoDragDrop. While that call blocks, the DragOver and DragDrop handlers on
' the same control see FlagAlbumThumbNailDragDrop set, which marks the drag as internal. DragOver
' picks the drop effect and sets DropOverNum and FlagDropOver so the repaint can draw a drop
' marker. It also sets cPublicVar.m_FlagOtherAppDragDrop, which DragDrop later reads to decide how
' to insert or move pictures and pages.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging

Namespace FreePhotomasterPro.NET
Partial Public Class frmAlbumThumbnail
    Inherits System.Windows.Forms.Form

#Region "Variable"

    '------------------------------------------------

#End Region
#Region "Constant"
#End Region
    ''' <summary>
    ''' Handles the mouse in three stages, in this order: it gives the control focus, it tracks the
    ''' header separator or updates the cursor, and then it may start a drag. Nothing happens while
    ''' a layout redraw or pre-print is in progress, so mouse movement cannot start a drag or a
    ''' resize in the middle of that work.
    ''' </summary>
    Private Sub picThumbNailDetail_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picThumbNailDetail.MouseMove
        Dim MouseState As MouseButtons = e.Button
        If cAlbumLayout.m_FlagDraw = True Then
            Exit Sub
        Else
            If cAlbumLayout.m_FlagPrePrint = True Then
                Exit Sub
            End If
        End If

        Dim IntWk As Integer
        Dim strArgFilePaths() As String
        Dim i As Integer

        '-----------------------------------------------
        Dim WindowHandle As Integer
        ' Focus is taken only when the handle from cAPIFunctions.GetActiveWindow equals this
        ' form's handle, so hovering over the control never pulls focus away from another window.
        ' The control is selected only after the form has been shown and only if it does not
        ' already have focus.
        WindowHandle = cAPIFunctions.GetActiveWindow()

        If WindowHandle = Me.Handle.ToInt32 Then
            If FlagFormShown = True Then
                If FlagPicThumbnailDetailGetFocus = False Then
                    picThumbNailDetail.Select()
                End If
            End If
        End If

        '-------------------------------------------------------
        Dim PointX As Integer

        ' With the left button down and FlagLineMove set, the user is dragging a header separator.
        ' The method returns at the end of this branch, so a separator drag can never also start a
        ' file drag.
        If MouseState = MouseButtons.Left Then
            If FlagLineMove = True Then
                If cPublicVar.m_FlagDisplayStyle = cPublicVar.EnumDisplayStyle.MM_PictureStyle Then
                    PointX = ThumbNailDetailColWidth(4)
                    ' Sets the left limit for the picture-style separator. For example, with
                    ' PointX 50, HeaderLineCol 2, ThumbNailDetailColWidth(HeaderLineNo - 1) 30 and
                    ' AddHeight 4, the limit is 134, so any e.X of 134 or less is ignored.
                    If e.X <= PointX * HeaderLineCol + ThumbNailDetailColWidth(HeaderLineNo - 1) + AddHeight Then
                        Exit Sub
                    End If
                    ' Stores the new separator position; the Refresh that follows repaints the
                    ' control at that position.
                    SeparatorLeft = e.X
                    picThumbNailDetail.Refresh()

                Else
                    ' In page style, the separator position is worked out by SetPageStyleHeader
                    ' from both coordinates.
                    SetPageStyleHeader(e.X, e.Y)
                End If
                Exit Sub

            Else '****************************************
                ' The left button is down but no separator is moving: the cursor shows VSplit over
                ' a header separator so the user can see a resize is possible.
                If cPublicVar.m_FlagDisplayStyle = cPublicVar.EnumDisplayStyle.MM_PictureStyle Then
                    If PtOnPictureStyleHeader(e.X, e.Y) Then
                        DirectCast(sender, PictureBox).Cursor = System.Windows.Forms.Cursors.VSplit
                    Else
                        DirectCast(sender, PictureBox).Cursor = System.Windows.Forms.Cursors.Default
                    End If
                Else
                    If PtOnPageStyleHeader(e.X, e.Y) Then
                        DirectCast(sender, PictureBox).Cursor = System.Windows.Forms.Cursors.VSplit
                    Else
                        DirectCast(sender, PictureBox).Cursor = System.Windows.Forms.Cursors.Default
                    End If
                End If
            End If

        ElseIf Me.Cursor = Cursors.Default Then
            ' The same cursor feedback runs with no left button, but only while the form's own
            ' cursor is the default one, so a different cursor set on the form is not replaced.
            If cPublicVar.m_FlagDisplayStyle = cPublicVar.EnumDisplayStyle.MM_PictureStyle Then
                If PtOnPictureStyleHeader(e.X, e.Y) Then
                    DirectCast(sender, PictureBox).Cursor = System.Windows.Forms.Cursors.VSplit
                Else
                    DirectCast(sender, PictureBox).Cursor = System.Windows.Forms.Cursors.Default
                End If
            Else
                If PtOnPageStyleHeader(e.X, e.Y) Then
                    DirectCast(sender, PictureBox).Cursor = System.Windows.Forms.Cursors.VSplit
                Else
                    DirectCast(sender, PictureBox).Cursor = System.Windows.Forms.Cursors.Default
                End If
            End If
        End If

        '-------------------------------------------------------------
        strArgFilePaths = Nothing

        ' Drag-start section with three cases: picture style with selected pictures, picture style
        ' with selected pages, and page style with selected details. Each case starts a drag only
        ' if dragBox is non-empty and the pointer has left it, the pointer is over a valid index,
        ' and the selection forms an unbroken run as checked by IsSequence.
        If MouseState = MouseButtons.Left Then
            If cPublicVar.m_FlagDisplayStyle = cPublicVar.EnumDisplayStyle.MM_PictureStyle Then
                If SelectedDetailNum > 0 Then
                    If dragBox <> System.Drawing.Rectangle.Empty Then
                        If Not dragBox.Contains(e.X, e.Y) Then
                            IntWk = GetDragIndex(e.X, e.Y)
                            If IntWk = -1 Then
                                Exit Sub
                            End If
                            If IsSequence(SelectedDetailArray) = False Then
                                Exit Sub
                            End If

                            FlagAlbumThumbNailDragDrop = True
                            ' In picture style, each selected picture number is mapped through
                            ' PicArray and prefixed with the album temp folder path. For example,
                            ' three selected pictures give an array with indices 0 to 2.
                            ReDim strArgFilePaths(SelectedDetailNum - 1)
                            For i = 1 To SelectedDetailNum
                                strArgFilePaths(i - 1) = cPublicVar.m_AlbumTempDataFolderPath & cPublicVar.PicArray(SelectedDetailArray(i - 1))
                            Next

                            '**********************************
                            Dim data As New DataObject(DataFormats.FileDrop, strArgFilePaths)

                            ' DoDragDrop blocks until the drop ends. The flags set around the call
                            ' are what the DragOver and DragDrop handlers of this same control
                            ' read during the drag. Clearing dragBox afterwards stops the next
                            ' mouse move from starting another drag until dragBox is set again.
                            FlagDropOver = True
                            Dim ResultEffect As DragDropEffects
                            ' Only Move is offered to the drop target. The returned effect is
                            ' stored but not used afterwards.
                            ResultEffect = DirectCast(sender, PictureBox).DoDragDrop(data, DragDropEffects.Move)
                            FlagDropOver = False
                            dragBox = System.Drawing.Rectangle.Empty

                            picThumbNailDetail.Refresh()
                            FlagAlbumThumbNailDragDrop = False

                        End If
                    End If

                ElseIf SelectedPageNum > 0 Then
                    If dragBox <> System.Drawing.Rectangle.Empty Then
                        If Not dragBox.Contains(e.X, e.Y) Then
                            IntWk = GetDragIndex(e.X, e.Y)
                            If IntWk = -1 Then
                                Exit Sub
                            End If
                            If IsSequence(SelectedPageArray) = False Then
                                Exit Sub
                            End If

                            FlagAlbumThumbNailDragDrop = True
                            Dim StartNo As Integer
                            Dim EndNo As Integer
                            ' For a page selection, the paths cover an index range from
                            ' GetTotalKosu(min page - 1) + 1 to GetTotalKosu(max page). For
                            ' example, if GetTotalKosu(2) is 8 and GetTotalKosu(4) is 20 with
                            ' pages 3 to 4 selected, the range is 9 to 20.
                            StartNo = cPageAttribute.GetTotalKosu(GetMinPageNum() - 1) + 1
                            EndNo = cPageAttribute.GetTotalKosu(GetMaxPageNum())
                            ' ReDim to EndNo - StartNo creates EndNo - StartNo + 1 elements. That
                            ' is exactly one slot for each index in the loop below, so the 9 to 20
                            ' example fills slots 0 to 11.
                            ReDim strArgFilePaths(EndNo - StartNo)
                            For i = StartNo To EndNo
                                strArgFilePaths(i - StartNo) = cPublicVar.m_AlbumTempDataFolderPath & cPublicVar.PicArray(i)
                            Next

                            '**********************************
                            Dim data As New DataObject(DataFormats.FileDrop, strArgFilePaths)

                            FlagDropOver = True
                            Dim ResultEffect As DragDropEffects
                            ResultEffect = DirectCast(sender, PictureBox).DoDragDrop(data, DragDropEffects.Move)
                            FlagDropOver = False
                            dragBox = System.Drawing.Rectangle.Empty

                            picThumbNailDetail.Refresh()
                            FlagAlbumThumbNailDragDrop = False

                        End If
                    End If
                End If

            Else
                If SelectedDetailNum > 0 Then
                    If dragBox <> System.Drawing.Rectangle.Empty Then
                        If Not dragBox.Contains(e.X, e.Y) Then
                            IntWk = GetDragIndex(e.X, e.Y)
                            If IntWk = -1 Then
                                Exit Sub
                            End If
                            If IsSequence(SelectedDetailArray) = False Then
                                Exit Sub
                            End If

                            FlagAlbumThumbNailDragDrop = True
                            Dim StartNo As Integer
                            Dim EndNo As Integer
                            ' In page style, the selected detail numbers are passed to
                            ' GetTotalKosu to get the bounds, so the same range arithmetic applies
                            ' to details here.
                            StartNo = cPageAttribute.GetTotalKosu(GetMinDetailNum() - 1) + 1
                            EndNo = cPageAttribute.GetTotalKosu(GetMaxDetailNum())
                            ReDim strArgFilePaths(EndNo - StartNo)
                            For i = StartNo To EndNo
                                strArgFilePaths(i - StartNo) = cPublicVar.m_AlbumTempDataFolderPath & cPublicVar.PicArray(i)
                            Next

                            '**********************************
                            Dim data As New DataObject(DataFormats.FileDrop, strArgFilePaths)

                            FlagDropOver = True
                            Dim ResultEffect As DragDropEffects
                            ResultEffect = DirectCast(sender, PictureBox).DoDragDrop(data, DragDropEffects.Move)
                            FlagDropOver = False
                            dragBox = System.Drawing.Rectangle.Empty

                            picThumbNailDetail.Refresh()
                            FlagAlbumThumbNailDragDrop = False

                        End If
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Clears the selection in cAlbum1 and on this form. ReDim to 0 leaves one element in each
    ''' array rather than Nothing, so code that indexes element 0 still finds an array.
    ''' </summary>
    Private Sub ResetSelect()
        Call cAlbum1.ReSetAlbumSelectedFlag()
        SelectedDetailNum = 0
        ReDim SelectedDetailArray(0)
        SelectedPageNum = 0
        ReDim SelectedPageArray(0)
    End Sub

    ''' <summary>
    ''' Completes a drop. A drop whose effect DragOver set to None is ignored. There are two routes:
    ''' a drop from another album's thumbnails or from another application inserts pictures at a
    ''' computed position, while an internal drag moves the selected pictures, pages or details.
    ''' </summary>
    Private Sub picThumbNailDetail_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles picThumbNailDetail.DragDrop
        If e.Effect = DragDropEffects.None Then
            Exit Sub
        End If
        FlagDropOver = False

        Dim InsertNum As Integer

        Dim TargetIndex As Integer

        'Convert screen-ponts to pixels buy converting to contril-space
        Dim lindex As System.Drawing.Point

        ' DragEventArgs carries screen coordinates, so they are converted to client coordinates
        ' before being passed to GetDragIndex.
        lindex = picThumbNailDetail.PointToClient(New Point(e.X, e.Y))
        'Obtain the zero-based Index nearest X,Y
        TargetIndex = GetDragIndex(lindex.X, lindex.Y)
        If TargetIndex = -1 Then
            Exit Sub
        End If

        Dim PageNum As Integer

        If cPublicVar.m_FlagThumbNailPicDragDrop Or cPublicVar.m_FlagOtherAppDragDrop = True Then
            '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
            'NOTE:
            '-----
            'FlagDropOver: (for PAINT) if this value is set, picThumbNailDetail is
            'refreshed once and DropOver image is shown. if value is reset ,
            'picThumbNailDetail is refreshed and DropOver image is not shown.
            '
            'PicMove Pos:
            '------------
            'MM_Option: MessagePox ask the place to Insert Pic
            'MM_MoveForward:Insert Pic to the Frontal right place
            'MM_MoveBackWard: Insert Pic to next right place
            '------------------------------------------------------------------------
            PageNum = cPageAttribute.GetPicPageNum(TargetIndex)
            Dim StartNo As Integer
            ' StartNo is the index just before the target page, so TargetIndex - StartNo - 1 gives
            ' a zero-based position within that page. For example, StartNo 8 and TargetIndex 10
            ' give InsertNum 1. In the double layouts, the count of the preceding page is added on
            ' even pages for Single_DoublePage and on odd pages otherwise: with 4 on the preceding
            ' page, the result becomes 5.
            StartNo = cPageAttribute.GetTotalKosu(PageNum - 1)
            If cPublicVar.LayoutType = cPublicVar.LayoutPage.SinglePage Then
                InsertNum = TargetIndex - StartNo - 1

            ElseIf cPublicVar.LayoutType = cPublicVar.LayoutPage.Single_DoublePage Then
                If PageNum Mod 2 = 0 Then
                    Dim TargetKosu As Integer
                    TargetKosu = cPageAttribute.GetKosu(PageNum - 1)
                    InsertNum = TargetIndex - StartNo - 1 + TargetKosu
                Else
                    InsertNum = TargetIndex - StartNo - 1
                End If

            Else
                If PageNum Mod 2 = 0 Then
                    InsertNum = TargetIndex - StartNo - 1
                Else
                    Dim TargetKosu As Integer
                    TargetKosu = cPageAttribute.GetKosu(PageNum - 1)
                    InsertNum = TargetIndex - StartNo - 1 + TargetKosu
                End If
            End If

            ' The target page is brought into view before the drop so the insertion happens on a
            ' visible page.
            If IsPageVisible(PageNum) = False Then
                Call cAlbum1.ShowIndicatedPage(PageNum, True, True)
            End If

            ' Files from another application replace the thumbnail pictures first. If that fails,
            ' the previous thumbnail files are restored, the flag is cleared and the drop is
            ' abandoned.
            If cPublicVar.m_FlagOtherAppDragDrop = True Then
                Dim strArgFilePaths() As String
                strArgFilePaths = DirectCast(e.Data.GetData(DataFormats.FileDrop, False), String())
                If cAlbum1.ReplaceWithOtherAppPicFile(strArgFilePaths) = False Then
                    cAlbum1.RestoreThumbNailPicFile()
                    cPublicVar.m_FlagOtherAppDragDrop = False
                    Exit Sub
                End If
            End If

            ' Copy is reported only when the source allows it.
            If (e.AllowedEffect And DragDropEffects.Copy) = DragDropEffects.Copy Then
                e.Effect = DragDropEffects.Copy
            End If
            ' The dropped pictures are inserted into the album form at InsertNum.
            cAlbum1.m_AlbumForm.DropThumbnailPictureToAlbum(InsertNum)
            FlagDropOver = False

        ElseIf FlagAlbumThumbNailDragDrop = True Then
            If cPublicVar.m_FlagDisplayStyle = cPublicVar.EnumDisplayStyle.MM_PictureStyle Then
                If SelectedDetailNum > 0 Then
                    ' Dropping onto a picture that is itself selected would move the block onto
                    ' itself, so it is ignored.
                    If IsDetailSelected(TargetIndex) = True Then
                        Exit Sub
                    End If
                    ' The bounds of the selection and the target are stored in the DragDrop fields
                    ' before the dialog is shown.
                    DragDropMaxPicPageNum = GetMaxDetailNum()
                    DragDropMinPicPageNum = GetMinDetailNum()
                    DragDropTargetPicPageNum = TargetIndex

                    ' With MM_Option, the user picks the side with a modal dialog, and a Cancel
                    ' result read from cDrawPicture.m_ReturnDialog aborts. The other settings fix
                    ' m_FlagDragDropPos directly: True for MM_MoveForward, False otherwise.
                    If cPublicVar.m_PicMovePos = cPublicVar.EnumPicMovePos.MM_Option Then
                        Call cAPIFunctions.MessageBeep(64)
                        frmAlbumThumbNailDragDropInfo.ShowDialog(Me)
                        Application.DoEvents()
                        If cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel Then
                            Exit Sub
                        End If

                    ElseIf cPublicVar.m_PicMovePos = cPublicVar.EnumPicMovePos.MM_MoveForward Then
                        cPublicVar.m_FlagDragDropPos = True
                    Else
                        cPublicVar.m_FlagDragDropPos = False
                    End If

                    ' Inserting after the target shifts it by one. Moves that leave the order
                    ' unchanged are then rejected. For example, with pictures 5 to 7 selected,
                    ' inserting before 8 exits, and inserting after 4 becomes 5, which equals the
                    ' minimum and also exits.
                    If cPublicVar.m_FlagDragDropPos = False Then
                        TargetIndex = TargetIndex + 1
                    End If

                    If cPublicVar.m_FlagDragDropPos = True Then
                        If TargetIndex = GetMaxDetailNum() + 1 Then
                            Exit Sub
                        End If
                    Else
                        If TargetIndex = GetMinDetailNum() Then
                            Exit Sub
                        End If
                    End If

                    Call MultiPicMove(TargetIndex)

                ElseIf SelectedPageNum > 0 Then
                    ' For a page selection, the target picture is converted to its page, and
                    ' dropping onto a selected page is ignored. Unlike the picture case, the side
                    ' dialog is always shown here, whatever m_PicMovePos holds.
                    Dim IntPageNum As Integer
                    IntPageNum = cPageAttribute.GetPicPageNum(TargetIndex)
                    If IsPageSelected(IntPageNum) = True Then
                        Exit Sub
                    End If
                    DragDropMaxPicPageNum = GetMaxPageNum()
                    DragDropMinPicPageNum = GetMinPageNum()
                    DragDropTargetPicPageNum = IntPageNum

                    Call cAPIFunctions.MessageBeep(64)
                    frmAlbumThumbNailDragDropInfo.ShowDialog(Me)
                    Application.DoEvents()
                    If cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel Then
                        Exit Sub
                    End If

                    ' The same no-op checks as for pictures apply, but to page numbers. For
                    ' example, with pages 3 to 4 selected, inserting before page 5 or after page 2
                    ' exits.
                    If cPublicVar.m_FlagDragDropPos = False Then
                        IntPageNum = IntPageNum + 1
                    End If

                    If cPublicVar.m_FlagDragDropPos = True Then
                        If IntPageNum = GetMaxPageNum() + 1 Then
                            Exit Sub
                        End If
                    Else
                        If IntPageNum = GetMinPageNum() Then
                            Exit Sub
                        End If
                    End If

                    Call MultiPageMoveEx(IntPageNum)
                End If
            Else
                If SelectedDetailNum > 0 Then
                    ' In page style, dropping onto a selected detail or immediately after the
                    ' block is ignored. A target past the block is shifted by one: with the
                    ' maximum at 7, a target of 9 becomes 10, while a target of 8 exits.
                    If IsDetailSelected(TargetIndex) = True Or TargetIndex = GetMaxDetailNum() + 1 Then
                        Exit Sub
                    End If
                    If TargetIndex > GetMaxDetailNum() Then
                        TargetIndex = TargetIndex + 1
                    End If

                    Call MultiDetailPageMove(TargetIndex)
                End If
            End If
        End If
    End Sub

    Private Sub picThumbNailDetail_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles picThumbNailDetail.DragEnter
        ' Each new drag starts as not from another application; DragOver sets this flag again on
        ' every move.
        cPublicVar.m_FlagOtherAppDragDrop = False
    End Sub
    ''' <summary>
    ''' Leaving the control clears the drop marker and repaints, so no marker stays on screen after
    ''' the pointer leaves.
    ''' </summary>
    Private Sub picThumbNailDetail_DragLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles picThumbNailDetail.DragLeave
        cPublicVar.m_FlagOtherAppDragDrop = False
        DropOverNum = -1
        FlagDropOver = False
        picThumbNailDetail.Refresh()
    End Sub
    ''' <summary>
    ''' Called repeatedly during a drag. It auto-scrolls near the top and bottom edges, chooses the
    ''' drop effect from the drag's source flags, and repaints so the drop marker follows the
    ''' pointer.
    ''' </summary>
    Private Sub picThumbNailDetail_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles picThumbNailDetail.DragOver
        Dim TargetIndex As Integer

        'Convert screen-ponts to pixels buy converting to contril-space
        Dim lindex As System.Drawing.Point
        lindex = picThumbNailDetail.PointToClient(New Point(e.X, e.Y))

        ' The Static timestamp keeps its value between calls. Auto-scroll then moves at most one
        ' row every 300 ms rather than on every DragOver event.
        Static LastDragOverTime As System.DateTime = System.DateTime.Now
        cPublicVar.m_FlagOtherAppDragDrop = False
        Dim DragOverInterval As Integer
        If VScroll1.Visible = True Then
            DragOverInterval = CInt(System.DateTime.Now.Subtract(LastDragOverTime).TotalMilliseconds)

            If DragOverInterval >= 300 Then
                LastDragOverTime = DateTime.Now

                Dim NewRow As Integer

                ' Scrolls up when the pointer is within AddWidth of the top edge, and down when it
                ' is within ThumbNailDetailHeaderHeight of the bottom edge.
                If lindex.Y <= AddWidth Then
                    'dragging over top of thumbNail  detail
                    'so scroll up
                    NewRow = VScroll1.Value
                    NewRow -= 1

                    If NewRow < VScroll1.Minimum Then
                        NewRow = VScroll1.Minimum
                    End If
                    VScroll1.Value = NewRow

                ElseIf lindex.Y >= picThumbNailDetail.Height - ThumbNailDetailHeaderHeight Then
                    'dragging over bottom of thumbNail  detail
                    'so scroll down
                    NewRow = VScroll1.Value
                    NewRow += 1
                    ' The highest value a scrollbar can reach through user scrolling is Maximum -
                    ' LargeChange + 1. For example, with Maximum 20 and LargeChange 5, the row
                    ' stops at 16.
                    If NewRow > VScroll1.Maximum - VScroll1.LargeChange + 1 Then
                        NewRow = VScroll1.Maximum - VScroll1.LargeChange + 1
                    End If
                    VScroll1.Value = NewRow
                End If
            End If
        End If

        'obtain the zero-based Index nearest x, y
        TargetIndex = GetDragIndex(lindex.X, lindex.Y)
        ' Over no valid index, the drop is refused and the marker is removed.
        If TargetIndex = -1 Then
            e.Effect = DragDropEffects.None
            DropOverNum = -1
            picThumbNailDetail.Refresh()
            Exit Sub
        End If

        ' In picture style, the source flags are checked in this order: thumbnails from another
        ' album get Copy, internal drags get Move, and folder, album picture and tree-item drags
        ' are refused. Anything else is treated as files from another application.
        If cPublicVar.m_FlagDisplayStyle = cPublicVar.EnumDisplayStyle.MM_PictureStyle Then
            Dim strArgFilePaths() As String
            strArgFilePaths = DirectCast(e.Data.GetData(DataFormats.FileDrop, False), String())
            If cPublicVar.m_FlagThumbNailPicDragDrop Then
                'Thumbnail dragdrop from other pro album
                e.Effect = DragDropEffects.Copy
                FlagDropOver = True
                DropOverNum = TargetIndex

            ElseIf FlagAlbumThumbNailDragDrop Then
                'TO Pageorder Mode dragDealing
                e.Effect = DragDropEffects.Move
                FlagDropOver = True
                DropOverNum = TargetIndex

            ElseIf Thumbnail.FlagThumbNailFolderDragDrop = True Then
                FlagDropOver = False
                DropOverNum = -1
                e.Effect = DragDropEffects.None

            ElseIf cAlbum1.m_AlbumForm.FlagAlbumPicDragDrop Then
                FlagDropOver = False
                DropOverNum = -1
                e.Effect = DragDropEffects.None

            ElseIf Thumbnail.FlagTV1ItemDragDrop = True Then
                FlagDropOver = False
                DropOverNum = -1
                e.Effect = DragDropEffects.None

            Else
                ' Files from another application are accepted as Copy only if the FileDrop list is
                ' non-empty and includes a proper picture file. In that case
                ' m_FlagOtherAppDragDrop is set, and DragDrop uses it to replace the thumbnail
                ' files.
                If cDrawPicture.GetUbound(strArgFilePaths, 0) >= 0 Then
                    If cAlbum1.DoesOtherAppPicFileInCludeProperPicFile(strArgFilePaths) = True Then
                        FlagDropOver = True
                        cPublicVar.m_FlagOtherAppDragDrop = True
                        DropOverNum = TargetIndex
                        '------------------------------
                        e.Effect = DragDropEffects.Copy
                    Else
                        FlagDropOver = False
                        DropOverNum = -1
                        e.Effect = DragDropEffects.None
                    End If
                Else
                    FlagDropOver = False
                    DropOverNum = -1
                    e.Effect = DragDropEffects.None
                End If
            End If

        Else
            ' In page style, only internal detail drags are accepted, and never over a detail that
            ' is itself selected.
            If FlagAlbumThumbNailDragDrop = True Then
                If SelectedDetailNum > 0 Then
                    If IsDetailSelected(TargetIndex) = True Then
                        DropOverNum = -1
                        e.Effect = DragDropEffects.None
                    Else
                        DropOverNum = TargetIndex
                        e.Effect = DragDropEffects.Move
                    End If
                Else
                    DropOverNum = -1
                    e.Effect = DragDropEffects.None
                End If
            Else
                FlagDropOver = False
                DropOverNum = -1
                e.Effect = DragDropEffects.None
            End If
        End If
        ' Repaints on every DragOver so the marker always shows the current DropOverNum.
        picThumbNailDetail.Refresh()
    End Sub
    ''' <summary>
    ''' Sets the enabled state of the picture popup menu for picture index IntWk. Items are first
    ''' enabled broadly and then disabled by later checks, so the order matters. For layout-change
    ''' items 0, 3 and 4, the final state comes from the FlagHasPicForLayoutChange block and the
    ''' position checks after it.
    ''' </summary>
    Private Sub PopUpMenuEnableHandle(ByVal IntWk As Integer)
        Dim FlagHasPicForLayoutChange As Boolean

        Dim PageNum As Integer

        'Document subMenu
        PageNum = cPageAttribute.GetPicPageNum(cPublicVar.LastPicNum)

        'cut
        If cPublicVar.tmCutPicInfo.PicNum = 0 Then
            mnuPictureEdit(5).Enabled = False
            If cAlbumMultiPicCopyCut.m_FlagHasMultiCopyPicInfo = True Then
                mnuPictureEdit(5).Enabled = True
            ElseIf cAlbumMultiPicCopyCut.m_FlagHasMultiCutPicInfo = True Then
                mnuPictureEdit(5).Enabled = True
            End If
        Else
            mnuPictureEdit(5).Enabled = True
        End If

        'paste
        If cAlbum1.ClipBoardDataExists() = True Then
            mnuPictureEdit(6).Enabled = True
        Else
            mnuPictureEdit(6).Enabled = False
        End If

        ' Paste is allowed at most one slot past the last picture. For example, with LastPicNum
        ' 10, index 11 can paste but index 12 cannot.
        If IntWk > cPublicVar.LastPicNum + 1 Then
            mnuPictureEdit(6).Enabled = False
        End If

        'Turn Page
        mnuPictureAttribute(0).Enabled = True
        'MnuPicMove
        mnuPictureEdit(9).Enabled = True

        '** MnuPicMoveEnd
        mnuPictureEdit(10).Enabled = True

        'SetPicSort to page
        mnuPictureAttribute(1).Enabled = True
        'picture Attribute
        mnuPictureAttribute(2).Enabled = True
        'Alnum Display Change
        mnuPictureAttribute(4).Enabled = True
        'Goto page
        mnuTurnPage.Enabled = True
        'Sub Menu of PictureChange
        mnuPictureView.Enabled = True
        mnuPictureChange(0).Enabled = True
        mnuPictureChange(1).Enabled = True
        mnuPictureChange(2).Enabled = True
        mnuPictureChange(4).Enabled = True
        mnuPictureChange(5).Enabled = True
        mnuAlbumDisplay.Enabled = True
        '** chang lay out for all
        mnuLayoutChange.Enabled = True
        mnuSelectedLayoutChange(0).Enabled = True
        mnuSelectedLayoutChange(1).Enabled = True
        mnuSelectedLayoutChange(3).Enabled = True
        mnuSelectedLayoutChange(4).Enabled = True

        mnuPictureEdit(4).Enabled = True

        '** enable ok
        mnuPictureEdit(0).Enabled = True

        '** enable copy
        mnuPictureCopy.Enabled = True

        '----------------------------------------------------------------------
        If cPublicVar.LastPicNum <> 0 Then
            mnuPictureAttribute(3).Enabled = True

        Else
            mnuLayoutChange.Enabled = False
            mnuSelectedLayoutChange(0).Enabled = False
            mnuSelectedLayoutChange(3).Enabled = False
            mnuSelectedLayoutChange(4).Enabled = False
            mnuPictureAttribute(3).Enabled = False
        End If

        'page insert
        If cPublicVar.LayoutType = cPublicVar.LayoutPage.SinglePage Then
            mnuPageInsert.Enabled = True
            If cPublicVar.m_TotalpageNum = 1 Then
                mnuAlbumPageEdit(0).Enabled = False
            Else
                mnuAlbumPageEdit(0).Enabled = True
            End If

        ElseIf cPublicVar.m_FlagPageSelected = False Then
            mnuPageInsert.Enabled = False
            mnuAlbumPageEdit(0).Enabled = False

        Else
            If cPublicVar.m_TotalpageNum <= 2 Then
                mnuAlbumPageEdit(0).Enabled = False
            Else
                mnuAlbumPageEdit(0).Enabled = True
            End If
            mnuPageInsert.Enabled = True
        End If

        '** To the begining
        '** To the end
        If IntWk > cPublicVar.LastPicNum Then
            mnuPictureEdit(0).Enabled = False
        End If
        '** Move Front
        If IntWk = 1 Then
            mnuPictureEdit(9).Enabled = False
        End If

        '** Move Last
        If IntWk = cPageAttribute.GetTotalKosu(cPublicVar.m_TotalpageNum) Then
            mnuPictureEdit(10).Enabled = False
        End If

        If IntWk > cPublicVar.LastPicNum Then
            mnuPictureEdit(9).Enabled = False
            mnuPictureEdit(10).Enabled = False
            mnuPictureAttribute(0).Enabled = False
            mnuPictureAttribute(1).Enabled = False
            mnuPictureAttribute(2).Enabled = False
            mnuTurnPage.Enabled = False
        End If

        ' An empty PicArray slot has no picture, so view, change, attribute and display items are
        ' disabled.
        If cPublicVar.PicArray(IntWk) = String.Empty Then
            mnuTurnPage.Enabled = False
            mnuPictureEdit(0).Enabled = False
            mnuPictureAttribute(0).Enabled = False
            mnuPictureAttribute(2).Enabled = False
            mnuPictureAttribute(4).Enabled = False

            '**Sub Menu of PictureChange
            mnuPictureView.Enabled = False
            mnuPictureChange(0).Enabled = False
            mnuPictureChange(1).Enabled = False
            mnuPictureChange(2).Enabled = False
            mnuPictureChange(4).Enabled = False
            mnuPictureChange(5).Enabled = False
            mnuAlbumDisplay.Enabled = False
            '****
            mnuPictureEdit(4).Enabled = False

        End If

        '------------------------------------------------------------------------------------------
        FlagHasPicForLayoutChange = False

        ' Layout changes for the selection need content in the slot: a picture, a title on a page
        ' with titles, or a non-empty comment on a page with comments.
        Dim IntPageNum As Integer
        IntPageNum = cPageAttribute.GetPicPageNum(IntWk)

        If cPublicVar.PicArray(IntWk) <> String.Empty Then
            FlagHasPicForLayoutChange = True
        End If

        If cPageAttribute.GetFlagTitle(IntPageNum) = True Then
            If cPublicVar.TitleArray(IntWk) <> String.Empty Then
                FlagHasPicForLayoutChange = True
            End If
        End If

        If cPageAttribute.GetFlagComment(IntPageNum) Then
            If cAlbum1.IsCommentEmpty(IntWk) = False Then
                FlagHasPicForLayoutChange = True
            End If
        End If

        If FlagHasPicForLayoutChange = True Then
            mnuSelectedLayoutChange(0).Enabled = True
            mnuSelectedLayoutChange(3).Enabled = True
            mnuSelectedLayoutChange(4).Enabled = True
        Else
            mnuSelectedLayoutChange(0).Enabled = False
            mnuSelectedLayoutChange(3).Enabled = False
            mnuSelectedLayoutChange(4).Enabled = False
        End If

        'Align System
        If cPublicVar.LastPicNum <> 0 Then
            ' Item 7 needs a previous page whose layout matches, so it is always disabled on page
            ' 1 or when there are no pictures.
            If IntPageNum = 1 Then
                mnuPictureEdit(7).Enabled = False
            ElseIf cPageAttribute.IsLayoutDifferent(IntPageNum - 1, IntPageNum) Then
                mnuPictureEdit(7).Enabled = False
            Else
                mnuPictureEdit(7).Enabled = True
            End If
        Else
            mnuPictureEdit(7).Enabled = False
        End If

        'Align Style To Pre
        If IntWk = 1 Then
            mnuSelectedLayoutChange(3).Enabled = False
        End If

        'Align Style To Next
        If IntWk >= cPublicVar.LastPicNum Then
            mnuSelectedLayoutChange(4).Enabled = False
        End If

        If cAlbumPageEdit.m_HasCutPageInfo = True Or cAlbumPageEdit.m_HasCopyPageInfo = True Then
            mnuPagePaste.Enabled = True
        Else
            mnuPagePaste.Enabled = False
        End If

    End Sub
    ''' <summary>
    ''' Page popup version of the same rules: paste needs cut or copied page info, and the insert
    ''' and item 0 rules match PopUpMenuEnableHandle. The mnuPageEdit items follow the popup items,
    ''' except that single-page layout leaves mnuPageEditInsert unchanged.
    ''' </summary>
    Private Sub PopUpPageMenuEnableHandle()

        If cAlbumPageEdit.m_HasCutPageInfo = True Or cAlbumPageEdit.m_HasCopyPageInfo = True Then
            mnuPagePaste.Enabled = True
            mnuPageEditPaste.Enabled = True
        Else
            mnuPagePaste.Enabled = False
            mnuPageEditPaste.Enabled = False
        End If

        'page insert
        If cPublicVar.LayoutType = cPublicVar.LayoutPage.SinglePage Then
            mnuPageInsert.Enabled = True
            If cPublicVar.m_TotalpageNum = 1 Then
                mnuAlbumPageEdit(0).Enabled = False
            Else
                mnuAlbumPageEdit(0).Enabled = True
            End If

        ElseIf cPublicVar.m_FlagPageSelected = False Then
            mnuPageInsert.Enabled = False
            mnuPageEditInsert.Enabled = False
            mnuAlbumPageEdit(0).Enabled = False

        Else
            If cPublicVar.m_TotalpageNum <= 2 Then
                mnuAlbumPageEdit(0).Enabled = False
            Else
                mnuAlbumPageEdit(0).Enabled = True
            End If
            mnuPageInsert.Enabled = True
            mnuPageEditInsert.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds a one-item selection from the global selection state. Both styles store into
    ''' SelectedDetailArray, and page style stores the page number there. A page number outside 1 to
    ''' m_TotalpageNum is ignored. With no global selection, SelectedDetailNum keeps its previous
    ''' value.
    ''' </summary>
    Private Sub ReSelectPicPage()
        SelectedPageNum = 0
        ReDim SelectedPageArray(0)

        If cPublicVar.m_FlagDisplayStyle = cPublicVar.EnumDisplayStyle.MM_PictureStyle Then
            If cPublicVar.m_FlagPicSelected Then
                If cPublicVar.m_SelectedPicNum <> 0 Then
                    SelectedDetailNum = 1
                    ReDim SelectedDetailArray(0)
                    SelectedDetailArray(0) = cPublicVar.m_SelectedPicNum
                End If
            End If
        Else
            If cPublicVar.m_FlagPageSelected = True Then
                If cPublicVar.m_SelectedPageNum > 0 And cPublicVar.m_SelectedPageNum <= cPublicVar.m_TotalpageNum Then
                    SelectedDetailNum = 1
                    ReDim SelectedDetailArray(0)
                    SelectedDetailArray(0) = cPublicVar.m_SelectedPageNum
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Clamps a row to the range the scrollbar can reach. For example, with Minimum 0, Maximum 20
    ''' and LargeChange 5, row 25 becomes 16, row -3 becomes 0 and row 7 stays 7. When the scrollbar
    ''' is hidden, the row is returned unchanged.
    ''' </summary>
    Private Function SetValidThumbNailDetailRow(ByVal Row As Integer) As Integer
        If VScroll1.Visible = True Then
            If Row >= VScroll1.Minimum And Row <= VScroll1.Maximum - VScroll1.LargeChange + 1 Then
                Return Row

            ElseIf Row > VScroll1.Maximum - VScroll1.LargeChange + 1 Then
                Return VScroll1.Maximum - VScroll1.LargeChange + 1

            Else
                Return VScroll1.Minimum
            End If
        Else
            Return Row
        End If

    End Function

End Class
End Namespace

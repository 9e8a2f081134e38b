' Handles the panorama window's events across two stages. In the first stage, photos come into the
' thumbnail strip from the album selection when the form is shown, or from dropped files. The user
' selects them with click, Ctrl and Shift, and reorders them by dragging. In the second stage,
' presses on the two picture views are routed to joining-point entry, trim rectangle or polygon
' drawing, edge trimming, panning and context menus. The handlers share state through form fields
' such as PresentStage, PicViewKind, SelectedIndexArray and many Flag fields, and most first check
' the stage and cAlbumLayout.m_FlagDraw. Load resets that state, Shown imports photos once the
' layout exists, and FormClosed frees the GDI handles and deletes the work folder.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
''' <summary>
''' パノラマ写真作成フォームのイベント: フォームの開閉と大きさ、サムネイル欄（取り込み・選択・
''' 並べ替え）、2段目のビューのマウス押下、閉じる・次へ・拡大縮小のボタン。
''' </summary>
Partial Public Class frmMakePanorama
    Inherits System.Windows.Forms.Form

#Region "フォーム"
    Private Sub frmMakePanorama_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The work folder is the album temp data folder plus Panorama and MakePanorama, ending in
        ' a separator; FormClosed deletes this same path with all its contents.
        emstrParentFolderPath = cPublicVar.m_AlbumTempDataParentFolderPath & _
                                "Panorama" & cPublicVar.m_strPathSeparatorChar & _
                                "MakePanorama" & cPublicVar.m_strPathSeparatorChar
        ' If creating the folder throws, the error is swallowed and loading carries on with the
        ' folder possibly missing.
        If Not My.Computer.FileSystem.DirectoryExists(emstrParentFolderPath) Then
            Try
                My.Computer.FileSystem.CreateDirectory(emstrParentFolderPath)
            Catch
            End Try
        End If
        Call MakeTempFolderEmpty(True)

        ' When the saved bounds fail Thumbnail.IsLocationValid, SetfrmMakePanoramaWindowPos is
        ' called first, so SetBounds below reads whatever values it leaves in cPublicVar.
        If Not Thumbnail.IsLocationValid(cPublicVar.m_frmMakePanoramaLeft, cPublicVar.m_frmMakePanoramaTop, _
                                         cPublicVar.m_frmMakePanoramaWidth, cPublicVar.m_frmMakePanoramaHeight, _
                                         cPublicVar.m_frmMakePanoramaWindowState) Then
            Call cDrawPicture.SetfrmMakePanoramaWindowPos()
        End If
        Me.SetBounds(cPublicVar.m_frmMakePanoramaLeft, cPublicVar.m_frmMakePanoramaTop, _
                     cPublicVar.m_frmMakePanoramaWidth, cPublicVar.m_frmMakePanoramaHeight)
        ' Any saved state other than Maximized, Minimized included, opens as Normal.
        If cPublicVar.m_frmMakePanoramaWindowState = FormWindowState.Maximized Then
            Me.WindowState = FormWindowState.Maximized
        Else
            Me.WindowState = FormWindowState.Normal
        End If

        ' Keeps Resize from arranging controls until Shown has run.
        FlagFormShown = False
        emFlagPanoramaSaveDone = False
        emIndex = 1
        ' -1 means there is no anchor yet, so a Shift-click selects nothing as a range until a
        ' plain or Ctrl click sets one.
        LastSelectedIndex = -1
        PicViewKind = EnumPicViewKind.MM_None
        Erase emstrFileNameArray
        Erase hBitmapArray
        Erase SelectedIndexArray
        Erase Stage2DoneIndexArray
        ' Stage two starts with photos 0 and 1 as the pair to be joined.
        Stage2SelectedIndexArray(0) = 0
        Stage2SelectedIndexArray(1) = 1
        ' Both views start at the same zoom step.
        ChangeSizeRate1 = ZoomStepRate
        ChangeSizeRate2 = ZoomStepRate
        emFlagSetPanoramaPointMode = False
        ' The trim polygon and rectangle live in cPublicVar, so they are cleared here on open as
        ' well as in FormClosed.
        cPublicVar.m_TrimPolygon = Nothing
        cAPIFunctions.SetRectEmpty(cPublicVar.m_TrimRect)

        ' Timer1 is switched on by a middle-button press in a view; Timer2 is switched off
        ' whenever a trim frame is removed or grabbed.
        Timer1.Interval = 50
        Timer2.Interval = 500
        ' Without AllowDrop the DragEnter and DragDrop handlers below would never fire.
        PicPanel.AllowDrop = True
        PicPanel.BackColor = Color.White
        PicView1.BackColor = SystemColors.Control
        PicView2.BackColor = SystemColors.Control
        ' With no picture, GroupBoxInstruction_Paint draws the steps as text instead.
        If PictureBox1.Image Is Nothing Then PictureBox1.Visible = False
        lblFirst.Text = String.Empty
        lblSecond.Text = String.Empty

        Call UnDoReDoEnableChange(False)
        Call SetThumbNailSize()
        Call ControlSetting(True)
    End Sub

    ''' <summary>
    ''' 表示されたら、アルバムのサムネイル欄で選んである JPEG 写真を取り込む（最大 LimitKosu 枚）。
    ''' </summary>
    Private Sub frmMakePanorama_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Set before ControlArrange, so from now on every Resize also rearranges the controls.
        FlagFormShown = True
        Call ControlArrange()
        ' Lets the arranged form paint before the import, which may take a while.
        Application.DoEvents()
        Dim names() As String = Nothing
        Dim k As Integer = 0
        Try
            Dim i As Integer
            ' Runs over the album's selected photos from 1 to m_SelectedTotalNum; the file name
            ' index is PicNumStorage(i) + 1, so a stored number of 0 reads strMyFile(1).
            For i = 1 To cPublicVar.m_SelectedTotalNum
                Dim path As String = cDrawPicture.mstrPath & cDrawPicture.strMyFile(cPublicVar.PicNumStorage(i) + 1)
                Dim ext As String = cAlbum1.GetKAKUTYOSI(path)
                ' The extension is compared exactly with ".JPG" and ".JPEG"; any other value is
                ' skipped.
                If ext = ".JPG" Or ext = ".JPEG" Then
                    ReDim Preserve names(k)
                    names(k) = path
                    k += 1
                    ' The import stops at LimitKosu JPEGs. For example, with a limit of 10 and 15
                    ' selected JPEGs, only the first 10 in selection order are taken.
                    If k >= LimitKosu Then Exit For
                End If
            Next
        Catch
        End Try
        ' Copying runs only when at least one JPEG was found; the thumbnail and status bar refresh
        ' run in either case.
        If k > 0 Then Call CopyFileAndMakeBitmap1(names)
        Call ThumbNailShow()
        Call ShowStatusBar()
    End Sub

    Private Sub frmMakePanorama_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Resize events raised during construction and Load are ignored until the form has been
        ' shown.
        If Not FlagFormShown Then Exit Sub
        ' A minimized window has no useful client area to lay out.
        If Me.WindowState = FormWindowState.Minimized Then Exit Sub
        Call ControlArrange()
        ' Only stage two has picture views to refit to the new size.
        If PresentStage = EnumStage.MM_TwoStage Then Call RefitPicViews()
        PicPanel.Refresh()
    End Sub

    Private Sub frmMakePanorama_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
        ' Only Normal bounds are saved, so maximizing never overwrites the bounds to restore.
        If Me.WindowState <> FormWindowState.Normal Then Exit Sub
        cPublicVar.m_frmMakePanoramaLeft = Me.Left
        cPublicVar.m_frmMakePanoramaTop = Me.Top
        cPublicVar.m_frmMakePanoramaWidth = Me.Width
        cPublicVar.m_frmMakePanoramaHeight = Me.Height
    End Sub

    Private Sub frmMakePanorama_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' 合成や画質調整の途中では閉じない
        If cAlbumLayout.m_FlagDraw AndAlso e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Exit Sub
        End If
        ' Both timers are stopped before FormClosed releases the bitmaps and cursor they may
        ' touch.
        Timer1.Enabled = False
        Timer2.Enabled = False
        ' Minimized is stored as Normal so the next Load does not open an invisible window.
        If Me.WindowState = FormWindowState.Minimized Then
            cPublicVar.m_frmMakePanoramaWindowState = FormWindowState.Normal
        Else
            cPublicVar.m_frmMakePanoramaWindowState = Me.WindowState
        End If
        ' Bounds are saved only in the Normal state, matching ResizeEnd.
        If Me.WindowState = FormWindowState.Normal Then
            cPublicVar.m_frmMakePanoramaLeft = Me.Left
            cPublicVar.m_frmMakePanoramaTop = Me.Top
            cPublicVar.m_frmMakePanoramaWidth = Me.Width
            cPublicVar.m_frmMakePanoramaHeight = Me.Height
        End If
    End Sub

    ''' <summary>画像を全部捨て、作業フォルダを消す。</summary>
    Private Sub frmMakePanorama_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Dim i As Integer
        ' Each non-zero GDI bitmap handle is deleted and zeroed, so no handle is deleted twice.
        For i = 0 To cDrawPicture.GetUbound(hBitmapArray, 0)
            If hBitmapArray(i) <> 0 Then
                cAPIFunctions.DeleteObject(hBitmapArray(i))
                hBitmapArray(i) = 0
            End If
        Next
        Erase hBitmapArray
        ' Each view image is disposed before the reference is cleared, releasing its memory now
        ' rather than at collection.
        If PicView1.Image IsNot Nothing Then
            PicView1.Image.Dispose()
            PicView1.Image = Nothing
        End If
        If PicView2.Image IsNot Nothing Then
            PicView2.Image.Dispose()
            PicView2.Image = Nothing
        End If
        DeletePicViewhBitmap(EnumPicViewKind.MM_One)
        DeletePicViewhBitmap(EnumPicViewKind.MM_Two)
        ' The reserved, thumbnail and preview handles follow the same delete-then-zero rule as the
        ' array.
        If ReservedPicViewhBitmap <> 0 Then
            cAPIFunctions.DeleteObject(ReservedPicViewhBitmap)
            ReservedPicViewhBitmap = 0
        End If
        If ThumbNailhBitmap <> 0 Then
            cAPIFunctions.DeleteObject(ThumbNailhBitmap)
            ThumbNailhBitmap = 0
        End If
        If PanoramaPreviewhBitmap <> 0 Then
            cAPIFunctions.DeleteObject(PanoramaPreviewhBitmap)
            PanoramaPreviewhBitmap = 0
        End If
        If NoMove2DCursor IsNot Nothing Then
            NoMove2DCursor.Dispose()
            NoMove2DCursor = Nothing
        End If
        cPublicVar.m_TrimPolygon = Nothing
        NewDrawClass = Nothing
        cAPIFunctions.SetRectEmpty(cPublicVar.m_TrimRect)
        ' The polygon line type is a shared module value, so it is reset for whatever uses it
        ' next.
        mPolygonObject.m_FlagPolyLineType = mPolygonObject.EnumPolyLineType.mm_None
        ' The whole work folder, with the copied photos, is removed; a failure such as a locked
        ' file is ignored.
        If Not String.IsNullOrEmpty(emstrParentFolderPath) AndAlso My.Computer.FileSystem.DirectoryExists(emstrParentFolderPath) Then
            Try
                My.Computer.FileSystem.DeleteDirectory(emstrParentFolderPath, FileIO.DeleteDirectoryOption.DeleteAllContents)
            Catch
            End Try
        End If
        ' Cleared so the form again skips Resize work should it be reused.
        FlagFormShown = False
    End Sub

    ''' <summary>
    ''' Esc は範囲枠と縁のトリミングを取り消す（多角形を描いている途中なら描き終える）。
    ''' 1段目では Delete で選んだ写真を削除、Ctrl+A で全選択。
    ''' </summary>
    Private Sub frmMakePanorama_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Keys are ignored entirely while composition or image adjustment is drawing.
        If cAlbumLayout.m_FlagDraw Then Exit Sub
        Select Case e.KeyCode
            Case Keys.Escape
                ' Esc while a polygon is being drawn finishes it; otherwise it removes the trim
                ' frame and edge trim.
                If FlagTrimPolygonDraw Then
                    Call TrimPolygonEnd()
                Else
                    Call SetTrimEmpty()
                    Call ResetEdgeTrim()
                End If
                e.Handled = True
            Case Keys.Delete
                ' Delete acts only in stage one with at least one photo selected; otherwise the
                ' key is left unhandled.
                If PresentStage = EnumStage.MM_OneStage AndAlso cDrawPicture.GetUbound(SelectedIndexArray, 0) >= 0 Then
                    Call DeleteSelectedThumbNail()
                    Call ThumbNailSelectedToolStripEnabledChange()
                    Call ImageCorrectionEnabledChange()
                    e.Handled = True
                End If
            Case Keys.A
                ' Plain A is not handled; only Ctrl+A in stage one selects all.
                If e.Control AndAlso PresentStage = EnumStage.MM_OneStage Then
                    Call AllSelect()
                    Call ImageCorrectionEnabledChange()
                    e.Handled = True
                End If
        End Select
    End Sub

    ''' <summary>2段目では左右のビューの間に「＋」を描いて、2枚を合成することを示す。</summary>
    Private Sub frmMakePanorama_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        ' The plus sign exists only in stage two with both view panels visible.
        If PresentStage <> EnumStage.MM_TwoStage Then Exit Sub
        If Not PanelView1.Visible Or Not PanelView2.Visible Then Exit Sub
        ' The plus is centred in the gap between the panels, with each arm half the gap minus 1
        ' and at least 2. For example, Right 400 and Left 420 give a centre of 410 and an arm of
        ' 9, spanning 401 to 419.
        Dim cx As Single = (PanelView1.Right + PanelView2.Left) / 2.0F
        Dim cy As Single = PanelView1.Top + PanelView1.Height / 2.0F
        Dim arm As Single = Math.Max(2.0F, (PanelView2.Left - PanelView1.Right) / 2.0F - 1)
        Using p As New Pen(Color.DimGray, 2)
            e.Graphics.DrawLine(p, cx - arm, cy, cx + arm, cy)
            e.Graphics.DrawLine(p, cx, cy - arm, cx, cy + arm)
        End Using
    End Sub
#End Region

#Region "サムネイル欄"
    Private Sub PicPanel_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PicPanel.Paint
        Dim g As Graphics = e.Graphics
        g.Clear(PicPanel.BackColor)
        ' n is the upper bound of the photo list; a negative value means there are no photos.
        Dim n As Integer = cDrawPicture.GetUbound(emstrFileNameArray, 0)
        If n < 0 Then
            ' The drop hint is shown only in stage one; an empty stage two panel is just cleared.
            If PresentStage = EnumStage.MM_OneStage Then
                Dim sf As New StringFormat()
                sf.Alignment = StringAlignment.Center
                sf.LineAlignment = StringAlignment.Center
                g.DrawString("「開く」ボタンで写真を選ぶか、サムネイル欄から写真をここへドロップして下さい。", Me.Font, Brushes.Gray, _
                             New RectangleF(0, 0, PicPanel.ClientSize.Width, PicPanel.ClientSize.Height), sf)
                sf.Dispose()
            End If
            Exit Sub
        End If
        Dim i As Integer
        For i = 0 To n
            ' Each cell covers the thumbnail and its label, grown by 3 pixels; only cells that
            ' touch the clip rectangle are redrawn.
            Dim r As Rectangle = Rectangle.Union(GetThumbNailRect(i), GetThumbNailLabelRect(i))
            r.Inflate(3, 3)
            If r.IntersectsWith(e.ClipRectangle) Then Call DrawThumbNailCell(g, i)
        Next
        ' 並べ替えでドラッグ中は、落とす位置に縦線を引く
        If FlagDragMove AndAlso DragInsertIndex >= 0 Then
            Dim x As Integer
            ' An insert index inside the list puts the bar half a column gap left of that
            ' thumbnail; n + 1 puts it half a gap right of the last one.
            If DragInsertIndex <= n Then
                x = GetThumbNailRect(DragInsertIndex).Left - ThumbNailColBT \ 2
            Else
                x = GetThumbNailRect(n).Right + ThumbNailColBT \ 2
            End If
            ' The bar takes its height from thumbnail 0.
            Dim tr As Rectangle = GetThumbNailRect(0)
            Using p As New Pen(Color.Red, 3)
                g.DrawLine(p, x, tr.Top, x, tr.Bottom)
            End Using
        End If
    End Sub

    ''' <summary>
    ''' 1段目で写真を選ぶ: クリックでその写真だけ、Ctrl+クリックで追加・解除、Shift+クリックで
    ''' 前に選んだ写真からの範囲。選んだ写真はそのままドラッグして並べ替えられる。
    ''' </summary>
    Private Sub PicPanel_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PicPanel.MouseDown
        ' Focus moves to the strip before the checks, so even an ignored click takes focus.
        PicPanel.Select()
        If cAlbumLayout.m_FlagDraw Then Exit Sub
        If PresentStage <> EnumStage.MM_OneStage Then Exit Sub
        If e.Button <> MouseButtons.Left Then Exit Sub
        ' -1 means the press hit empty space rather than a thumbnail.
        Dim idx As Integer = GetThumbNailIndex(e.X, e.Y)
        Dim keys As Keys = Control.ModifierKeys
        ' Any previous drag state is dropped; only the plain-click branch below arms a new drag.
        FlagDragMove = False
        DragThumbNailIndex = -1
        DragInsertIndex = -1
        ' Clicking empty space clears the selection unless Ctrl is held.
        If idx = -1 Then
            If (keys And Keys.Control) <> Keys.Control Then
                Erase SelectedIndexArray
                FlagThumbNailSelected = False
            End If
        ElseIf (keys And Keys.Control) = Keys.Control Then
            If IsThumbNailSelected(idx) Then
                Call RemoveSelectedIndex(idx)
            Else
                Call AddSelectedIndex(idx)
            End If
            LastSelectedIndex = idx
        ElseIf (keys And Keys.Shift) = Keys.Shift AndAlso LastSelectedIndex >= 0 Then
            Erase SelectedIndexArray
            Dim i As Integer
            For i = Math.Min(LastSelectedIndex, idx) To Math.Max(LastSelectedIndex, idx)
                Call AddSelectedIndex(i)
            Next
        Else
            ' A plain click on a photo already selected keeps the whole selection, so several
            ' photos stay selected while one is dragged.
            If Not IsThumbNailSelected(idx) Then
                Erase SelectedIndexArray
                Call AddSelectedIndex(idx)
            End If
            LastSelectedIndex = idx
            DragThumbNailIndex = idx
            DragStartPoint = e.Location
        End If
        ' The flag is recomputed from the array, so it also covers the empty-space and Ctrl cases.
        FlagThumbNailSelected = (cDrawPicture.GetUbound(SelectedIndexArray, 0) >= 0)
        Call ThumbNailSelectedToolStripEnabledChange()
        Call ImageCorrectionEnabledChange()
        PicPanel.Refresh()
    End Sub

    ''' <summary>
    ''' Duplicates are refused; entries are appended in click order, so the array is not sorted.
    ''' </summary>
    Private Sub AddSelectedIndex(ByVal Index As Integer)
        If IsThumbNailSelected(Index) Then Exit Sub
        Dim n As Integer = cDrawPicture.GetUbound(SelectedIndexArray, 0) + 1
        ReDim Preserve SelectedIndexArray(n)
        SelectedIndexArray(n) = Index
    End Sub

    ''' <summary>
    ''' Rebuilds the array without Index; removing the last entry leaves kept as Nothing, the same
    ''' state as after Erase.
    ''' </summary>
    Private Sub RemoveSelectedIndex(ByVal Index As Integer)
        Dim n As Integer = cDrawPicture.GetUbound(SelectedIndexArray, 0)
        If n < 0 Then Exit Sub
        Dim kept() As Integer = Nothing
        Dim k As Integer = 0
        Dim i As Integer
        For i = 0 To n
            If SelectedIndexArray(i) <> Index Then
                ReDim Preserve kept(k)
                kept(k) = SelectedIndexArray(i)
                k += 1
            End If
        Next
        SelectedIndexArray = kept
    End Sub

    Private Sub PicPanel_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PicPanel.MouseMove
        If PresentStage <> EnumStage.MM_OneStage Then Exit Sub
        ' Without the left button held, or with no drag source, the cursor only shows whether a
        ' thumbnail is under it.
        If e.Button <> MouseButtons.Left Or DragThumbNailIndex < 0 Then
            If GetThumbNailIndex(e.X, e.Y) >= 0 Then
                PicPanel.Cursor = Cursors.Hand
            Else
                PicPanel.Cursor = Cursors.Default
            End If
            Exit Sub
        End If
        If Not FlagDragMove Then
            ' A drag starts only once the mouse moves 5 or more pixels on either axis from the
            ' press point.
            If Math.Abs(e.X - DragStartPoint.X) < 5 And Math.Abs(e.Y - DragStartPoint.Y) < 5 Then Exit Sub
            FlagDragMove = True
        End If
        PicPanel.Cursor = Cursors.SizeWE
        ' The strip repaints only when the insertion slot changes, not on every move.
        Dim newInsert As Integer = GetInsertIndex(e.X)
        If newInsert <> DragInsertIndex Then
            DragInsertIndex = newInsert
            PicPanel.Refresh()
        End If
        ' 欄の端ではスクロールする
        If HScroll0.Visible Then
            Dim v As Integer = HScroll0.Value
            If e.X < 10 Then
                v = Math.Max(HScroll0.Minimum, v - HScroll0.SmallChange)
            ElseIf e.X > PicPanel.ClientSize.Width - 10 Then
                v = Math.Min(HScroll0.Maximum - HScroll0.LargeChange + 1, v + HScroll0.SmallChange)
            End If
            If v <> HScroll0.Value Then HScroll0.Value = v
        End If
    End Sub

    ''' <summary>PicPanel 上の X に写真を落とした時に入る位置（0～写真の数）。</summary>
    Private Function GetInsertIndex(ByVal X As Integer) As Integer
        ' n is the photo count, so the result runs from 0, before the first photo, to n, after the
        ' last.
        Dim n As Integer = cDrawPicture.GetUbound(emstrFileNameArray, 0) + 1
        Dim hs As Integer = 0
        If HScroll0.Visible Then hs = HScroll0.Value
        Dim cellW As Integer = ThumbNailCellWidth()
        ' Guards the division below against a zero cell width.
        If cellW <= 0 Then Return 0
        ' The slot is round((X + scroll - ColBT/2) / cellW). For example, with cellW 120, ColBT 10
        ' and no scroll, X 175 gives 1.42, which rounds to 1, and X 300 gives 2.46, which rounds
        ' to 2.
        Dim pos As Integer = CInt(Math.Round((X + hs - ThumbNailColBT + ThumbNailColBT / 2.0) / cellW))
        If pos < 0 Then pos = 0
        If pos > n Then pos = n
        Return pos
    End Function

    Private Sub PicPanel_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PicPanel.MouseUp
        If FlagDragMove AndAlso DragThumbNailIndex >= 0 AndAlso DragInsertIndex >= 0 Then
            Dim target As Integer = DragInsertIndex
            ' Taking the photo out shifts later ones left, so a slot past the source drops by one.
            ' For example, dragging photo 1 to slot 4 moves it to index 3, while dragging photo 3
            ' to slot 1 moves it to index 1.
            If target > DragThumbNailIndex Then target -= 1
            Call MoveThumbNail(DragThumbNailIndex, target)
            Call ThumbNailSelectedToolStripEnabledChange()
            Call ImageCorrectionEnabledChange()
        End If
        ' Drag state is reset on every release, including a click that never became a drag.
        FlagDragMove = False
        DragThumbNailIndex = -1
        DragInsertIndex = -1
        PicPanel.Cursor = Cursors.Default
        PicPanel.Refresh()
    End Sub

    Private Sub PicPanel_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PicPanel.MouseWheel
        Dim bar As ScrollBar = Nothing
        If VScroll0.Visible Then
            bar = VScroll0
        ElseIf HScroll0.Visible Then
            bar = HScroll0
        End If
        If bar Is Nothing Then Exit Sub
        ' The vertical bar is used when visible, otherwise the horizontal one. Each wheel notch
        ' moves three SmallChanges, and wheeling up lowers the value; the result is clamped like
        ' the edge scroll.
        Dim v As Integer = bar.Value - Math.Sign(e.Delta) * bar.SmallChange * 3
        v = Math.Max(bar.Minimum, Math.Min(bar.Maximum - bar.LargeChange + 1, v))
        If v <> bar.Value Then bar.Value = v
    End Sub

    Private Sub PicPanel_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles PicPanel.DragEnter
        ' Drops are offered as a copy only in stage one while nothing is drawing; anything else
        ' shows no-drop.
        If PresentStage = EnumStage.MM_OneStage AndAlso Not cAlbumLayout.m_FlagDraw AndAlso e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Copy
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    ''' <summary>サムネイル欄やエクスプローラーから落とされた JPEG 写真を取り込む。</summary>
    Private Sub PicPanel_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles PicPanel.DragDrop
        ' The stage is checked again because the stage may change between DragEnter and the drop.
        If PresentStage <> EnumStage.MM_OneStage Then Exit Sub
        If Not e.Data.GetDataPresent(DataFormats.FileDrop) Then Exit Sub
        Dim dropped() As String = CType(e.Data.GetData(DataFormats.FileDrop), String())
        If dropped Is Nothing Then Exit Sub
        Dim names() As String = Nothing
        Dim k As Integer = 0
        ' Non-JPEG files among the dropped ones are skipped; the message appears only when none
        ' are JPEGs.
        For Each f As String In dropped
            Dim ext As String = cAlbum1.GetKAKUTYOSI(f)
            If ext = ".JPG" Or ext = ".JPEG" Then
                ReDim Preserve names(k)
                names(k) = f
                k += 1
            End If
        Next
        If k = 0 Then
            MessageBox.Show("JPEG 写真をドロップして下さい。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        ' Brings the form forward, since a drop from another window leaves that window active.
        Me.Activate()
        Call CopyFileAndMakeBitmap1(names)
    End Sub

    Private Sub HScroll0_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles HScroll0.ValueChanged
        ' emPicCol is the first visible column, the scroll value divided by the cell width. For
        ' example, 250 with 120-pixel cells gives 2.
        If ThumbNailCellWidth() > 0 Then emPicCol = HScroll0.Value \ ThumbNailCellWidth()
        PicPanel.Refresh()
    End Sub

    Private Sub VScroll0_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles VScroll0.ValueChanged
        PicPanel.Refresh()
    End Sub
#End Region

#Region "2段目のビュー"
    Private Sub PicView1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PicView1.MouseDown
        ' Both views share PicViewMouseDown, told apart by the kind passed in.
        Call PicViewMouseDown(CType(sender, PictureBox), e, EnumPicViewKind.MM_One)
    End Sub

    Private Sub PicView2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PicView2.MouseDown
        Call PicViewMouseDown(CType(sender, PictureBox), e, EnumPicViewKind.MM_Two)
    End Sub

    ''' <summary>
    ''' ビューを押した時: そのビューを操作の対象にし、接合点の指示・移動、範囲枠や多角形の描き始め・
    ''' 移動、縁のトリミング、左ドラッグ・中ボタンでのスクロール、右クリックのメニューを振り分ける。
    ''' </summary>
    Private Sub PicViewMouseDown(ByVal pic As PictureBox, ByVal e As System.Windows.Forms.MouseEventArgs, ByVal kind As EnumPicViewKind)
        ' Views take presses only in stage two and never while drawing.
        If PresentStage <> EnumStage.MM_TwoStage Then Exit Sub
        If cAlbumLayout.m_FlagDraw Then Exit Sub
        Dim X As Single = e.X
        Dim Y As Single = e.Y

        ' The first press on the other view makes it the target of the toolbar and image
        ' adjustment.
        If PicViewKind <> kind Then
            ' 範囲枠は一つのビューにしか置けないので、他方のビューの枠は外す
            If FlagTrimShown Or FlagTrimPolygonShown Or FlagTrimPolygonDraw Or FlagTrimDraw Then
                ' Whether rectangle or polygon drawing mode was armed is remembered, so that mode
                ' stays armed after the frames are cleared.
                Dim keepRect As Boolean = FlagTrimDrawStart
                Dim keepPolygon As Boolean = FlagTrimPolygonDrawStart
                FlagTrimShown = False
                FlagTrimDraw = False
                FlagTrimPolygonShown = False
                FlagTrimPolygonDraw = False
                Timer2.Enabled = False
                cAPIFunctions.SetRectEmpty(cPublicVar.m_TrimRect)
                PicViewKind = kind
                ' A fresh polygon object is made so drawing resumes from scratch on the new view.
                If keepPolygon Then
                    Call InitDrawPolygonClass()
                    FlagTrimPolygonDrawStart = True
                End If
                FlagTrimDrawStart = keepRect
            End If
            PicViewKind = kind
            ToolStrip1.Enabled = True
            Call ImageCorrectionEnabledChange()
            ' The label of the view being worked on is shown in bold.
            lblFirst.Font = New Font(lblFirst.Font, If(kind = EnumPicViewKind.MM_One, FontStyle.Bold, FontStyle.Regular))
            lblSecond.Font = New Font(lblSecond.Font, If(kind = EnumPicViewKind.MM_Two, FontStyle.Bold, FontStyle.Regular))
            PicView1.Refresh()
            PicView2.Refresh()
        End If

        ' The scroll bars of the pressed view decide below whether panning is possible on each
        ' axis.
        Dim hs As HScrollBar = If(kind = EnumPicViewKind.MM_One, HScroll1, HScroll2)
        Dim vs As VScrollBar = If(kind = EnumPicViewKind.MM_One, VScroll1, VScroll2)

        ' Modifier keys are saved at press time; SetNextPolygonPoint and PanoramaPointMouseDown
        ' read them for the Shift snap.
        m_KeyValues = Control.ModifierKeys
        emKeyValues = m_KeyValues
        m_MouseDownX = X
        m_MouseDownY = Y
        FlagEdgeTrimMove = False

        Select Case e.Button
            Case MouseButtons.Middle
                ' 中ボタンを押している間、押した点からの離れ具合でスクロールし続ける
                FlagMiddleMoveX = hs.Visible
                FlagMiddleMoveY = vs.Visible
                If FlagMiddleMoveX Or FlagMiddleMoveY Then
                    MiddleMouseDownX = e.X
                    MiddleMouseDownY = e.Y
                    MiddleHshift = 0
                    MiddleVshift = 0
                    ' Any earlier cursor is disposed before a new one replaces it.
                    If NoMove2DCursor IsNot Nothing Then NoMove2DCursor.Dispose()
                    NoMove2DCursor = New Cursor(Cursors.NoMove2D.Handle)
                    NoMoveRectangle = New Rectangle(e.X - 16, e.Y - 16, 32, 32)
                    Timer1.Enabled = True
                    pic.Refresh()
                End If

            Case MouseButtons.Left
                OldX = X
                OldY = Y
                ' Joining-point entry takes priority over every trim action.
                If emFlagSetPanoramaPointMode Then
                    Call PanoramaPointMouseDown(pic, X, Y, kind, hs, vs)
                    Exit Sub
                End If

                ' During a polygon, the press only places the pending vertex, and the border line
                ' is drawn with the view's scroll offset; FlagAddPointToPolygon keeps the result
                ' for the release.
                If FlagTrimPolygonDrawStart AndAlso FlagTrimPolygonDraw AndAlso mPolygonObject.m_PolygonIndex > -1 Then
                    ' 多角形を描いている途中: 次の頂点の位置を決める（MouseUp で登録）
                    Call SetNextPolygonPoint(X, Y)
                    FlagAddPointToPolygon = DrawPolygonBorderLine(pic, m_KeyValues, mPolygonObject.m_AddPolygonPoint.x, mPolygonObject.m_AddPolygonPoint.y, _
                                               -GetScrollValueH(kind), -GetScrollValueV(kind))
                    Exit Sub
                End If

                ' All draw and move flags are cleared so only the branch taken below sets one.
                FlagTrimDraw = False
                FlagTrimMove = False
                FlagTrimMoveReady = False
                FlagTrimPolygonDraw = False
                FlagTrimPolygonMove = False
                FlagTrimPolygonMoveReady = False

                ' Pressing off the rectangle's handles removes the frame; pressing on a handle
                ' arms a move. If rectangle mode is armed and the frame was removed, a new frame
                ' starts from this press.
                If FlagTrimShown Then
                    If TrimRectHandlePos = mRectObject.EnumRectHandlePos.mm_None Then
                        Timer2.Enabled = False
                        cAPIFunctions.SetRectEmpty(cPublicVar.m_TrimRect)
                        FlagTrimShown = False
                        pic.Refresh()
                    Else
                        Timer2.Enabled = False
                        FlagTrimMoveReady = True
                    End If
                    If FlagTrimDrawStart AndAlso Not FlagTrimMoveReady Then FlagTrimDraw = True
                    Exit Sub
                ElseIf FlagTrimPolygonShown Then
                    ' In move-all mode, a hit on any handle keeps the polygon; in vertex mode, a
                    ' press inside it or on a selected vertex keeps it. Any other press discards
                    ' the polygon and, if polygon mode is armed, starts a new one here.
                    Dim keep As Boolean
                    If mPolygonObject.m_PolygonMove = mPolygonObject.EnumPolygonMoveMode.mm_MoveAllPoint Then
                        keep = (TrimPolygonHandlePos <> mRectObject.EnumRectHandlePos.mm_None)
                    Else
                        keep = (TrimPolygonHandlePos = mRectObject.EnumRectHandlePos.mm_InRect Or mPolygonObject.m_PolygonIndex <> -1)
                    End If
                    Timer2.Enabled = False
                    If keep Then
                        FlagTrimPolygonMoveReady = True
                        pic.Refresh()
                        Exit Sub
                    End If
                    Call InitDrawPolygonClass()
                    If FlagTrimPolygonDrawStart Then
                        Call SetNextPolygonPoint(X, Y)
                        FlagTrimPolygonDraw = True
                    End If
                    pic.Refresh()
                    Exit Sub
                ElseIf emFlagEdgeTrimMode Then
                    ' In edge trim mode, the press only records which trim icon, if any, was hit.
                    emEdgeTrimKind = IsEdgeTrimIconSelected(X, Y)
                    pic.Refresh()
                    Exit Sub
                End If

                ' With no frame shown, the press starts a rectangle, places a polygon's first
                ' point, or else pans the image.
                If FlagTrimDrawStart Then
                    FlagTrimDraw = True
                ElseIf FlagTrimPolygonDrawStart Then
                    If NewDrawClass Is Nothing Then Call InitDrawPolygonClass()
                    mPolygonObject.m_AddPolygonPoint.x = X
                    mPolygonObject.m_AddPolygonPoint.y = Y
                    FlagTrimPolygonDraw = True
                    pic.Refresh()
                Else
                    ' 描く操作をしていなければ、左ドラッグで画像を動かす
                    FlagScroll = True
                    FlagPicMoveX = hs.Visible
                    FlagPicMoveY = vs.Visible
                    If FlagPicMoveX Or FlagPicMoveY Then pic.Cursor = Cursors.SizeAll
                End If

            Case MouseButtons.Right
                ' The strip is detached so a menu appears only where one is shown explicitly
                ' below.
                pic.ContextMenuStrip = Nothing
                If FlagTrimShown Then
                    Dim l, t, r, b As Single
                    ' The frame's bounds are shifted by the view's scroll, and the trim menu opens
                    ' only when the click falls inside them.
                    If GetRealTrimViewSize(l, t, r, b) Then
                        Dim rc As cAPIFunctions.RECTEx
                        cAPIFunctions.SetRect(rc, CInt(l - GetScrollValueH(kind)), CInt(t - GetScrollValueV(kind)), _
                                              CInt(r - GetScrollValueH(kind)), CInt(b - GetScrollValueV(kind)))
                        If cAPIFunctions.PtInRect(rc, CInt(X), CInt(Y)) <> 0 Then
                            mnuTrimPopup.Show(pic, e.Location)
                            Exit Sub
                        End If
                    End If
                ElseIf FlagTrimPolygonShown Then
                    ' The vertex menu caption shows the action that switches away from the current
                    ' polygon mode.
                    If TrimPolygonHandlePos = mRectObject.EnumRectHandlePos.mm_InRect Then
                        If mPolygonObject.m_PolygonMove = mPolygonObject.EnumPolygonMoveMode.mm_MoveAllPoint Then
                            mnuVertex2.Text = "頂点の編集"
                        Else
                            mnuVertex2.Text = "頂点の編集解除"
                        End If
                        mnuTrimPolygonPopUp.Show(pic, e.Location)
                        Exit Sub
                    End If
                ElseIf FlagTrimPolygonDraw Then
                    ' 右クリックで多角形を描き終える
                    Call TrimPolygonEnd()
                    Exit Sub
                End If
                ' A right-click outside any shown frame removes that frame.
                If FlagTrimShown Or FlagTrimPolygonShown Then Call SetTrimEmpty()
        End Select
    End Sub

    Private Function GetScrollValueH(ByVal kind As EnumPicViewKind) As Single
        ' Only MM_Two reads the second view's values; any other kind, MM_None included, reads the
        ' first.
        If kind = EnumPicViewKind.MM_Two Then Return HScrollValue2
        Return HScrollValue1
    End Function

    Private Function GetScrollValueV(ByVal kind As EnumPicViewKind) As Single
        If kind = EnumPicViewKind.MM_Two Then Return VScrollValue2
        Return VScrollValue1
    End Function

    ''' <summary>多角形の次の頂点の位置を置く（Shift を押していれば前の頂点から 15 度刻み）。</summary>
    Private Sub SetNextPolygonPoint(ByVal X As Single, ByVal Y As Single)
        ' The previous vertex is turned into view coordinates, and with Shift held it and the new
        ' point go to AngleByStep before the point is stored.
        If NewDrawClass IsNot Nothing AndAlso NewDrawClass.NumPoint >= 1 Then
            Dim ptOrg As mPolygonObject.Vector2f = NewDrawClass.Point(NewDrawClass.NumPoint - 1)
            Dim ptX As Single = GetPicX(ptOrg.x, PicViewKind)
            Dim ptY As Single = GetPicY(ptOrg.y, PicViewKind)
            If (m_KeyValues And Keys.Shift) = Keys.Shift Then
                mArrowObject.AngleByStep(ptX, ptY, X, Y)
            End If
        End If
        ' The point is stored even when there is no previous vertex, which is how the first vertex
        ' is placed.
        mPolygonObject.m_AddPolygonPoint.x = X
        mPolygonObject.m_AddPolygonPoint.y = Y
    End Sub

    ''' <summary>
    ''' 接合点の指示: 2点そろうまでは押した所に点を置き（2点目は Shift で 15 度刻み）、そろった後は
    ''' 印をつかめば動かし（MouseMove／MouseUp が続きをする）、それ以外は画像を動かす。
    ''' </summary>
    Private Sub PanoramaPointMouseDown(ByVal pic As PictureBox, ByVal X As Single, ByVal Y As Single, ByVal kind As EnumPicViewKind, _
                                       ByVal hs As HScrollBar, ByVal vs As VScrollBar)
        Dim points() As PointF
        ' Each view keeps its own list of joining points in picture coordinates.
        If kind = EnumPicViewKind.MM_One Then points = OrgPicView1PointF Else points = OrgPicView2PointF
        Dim ub As Integer = cDrawPicture.GetUbound(points, 0)
        FlagPanoramaPoint1Move = False
        FlagPanoramaPoint2Move = False
        ' Fewer than two points (ub of -1 or 0) means the press adds one. The first becomes index
        ' 0; the second becomes index 1 and, with Shift, may be snapped relative to point 0.
        If ub < 1 Then
            Dim px As Single = X
            Dim py As Single = Y
            If ub = 0 AndAlso (m_KeyValues And Keys.Shift) = Keys.Shift Then
                Dim x0 As Single = GetPicX(points(0).X, kind)
                Dim y0 As Single = GetPicY(points(0).Y, kind)
                mArrowObject.AngleByStep(x0, y0, px, py)
            End If
            ReDim Preserve points(ub + 1)
            points(ub + 1) = New PointF(GetMapX(px, kind), GetMapY(py, kind))
            ' ReDim Preserve made a new array, so it has to be written back to the field.
            If kind = EnumPicViewKind.MM_One Then OrgPicView1PointF = points Else OrgPicView2PointF = points
            Call ShowStatusBar()
            pic.Refresh()
        ElseIf PtInPoint1Marker(X, Y, kind) Then
            FlagPanoramaPoint1Move = True
        ElseIf PtInPoint2Marker(X, Y, kind) Then
            FlagPanoramaPoint2Move = True
        Else
            ' A press away from both markers pans the image along the axes whose bars are visible.
            FlagPicMoveX = hs.Visible
            FlagPicMoveY = vs.Visible
        End If
    End Sub
#End Region

#Region "ボタン"
    ''' <summary>
    ''' Both close buttons share this handler and are ignored while drawing.
    ''' </summary>
    Private Sub btnClose1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose1.Click, btnClose2.Click
        If cAlbumLayout.m_FlagDraw Then Exit Sub
        Me.Close()
    End Sub

    Private Sub btnNext1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNext1.Click
        If cAlbumLayout.m_FlagDraw Then Exit Sub
        Call GoToStageTwo()
    End Sub

    Private Sub 拡大ToolStripButton1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 拡大ToolStripButton1.Click, 縮小ToolStripButton1.Click, 全体表示ToolStripButton1.Click
        ' Zoom in, zoom out and fit-all share one handler keyed on the button's caption text.
        Call ToolStrip1ButtonClick(CType(sender, ToolStripButton).Text)
    End Sub

    ''' <summary>
    ''' 操作説明・プレビュー拡大ボタンの左に印を描く（操作説明は「？」、プレビューは虫めがね）。
    ''' </summary>
    Private Sub btnInstruction_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles btnInstruction.Paint
        Dim btn As Button = CType(sender, Button)
        ' The icon is up to 18 pixels but no more than the button height minus 10, and is skipped
        ' below 6. For example, a 23-pixel button gets a 13-pixel icon.
        Dim size As Integer = Math.Min(18, btn.Height - 10)
        If size < 6 Then Exit Sub
        Dim r As New Rectangle(6, (btn.Height - size) \ 2, size, size)
        Dim g As Graphics = e.Graphics
        g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        ' A caption containing the instruction text gets the question-mark disc; any other caption
        ' gets the magnifier.
        If btn.Text.Contains("操作説明") Then
            g.FillEllipse(Brushes.RoyalBlue, r)
            Dim sf As New StringFormat()
            sf.Alignment = StringAlignment.Center
            sf.LineAlignment = StringAlignment.Center
            Using f As New Font(btn.Font, FontStyle.Bold)
                g.DrawString("?", f, Brushes.White, New RectangleF(r.X, r.Y, r.Width, r.Height), sf)
            End Using
            sf.Dispose()
        Else
            ' The lens takes 70 percent of the icon square, and its handle runs from the lens
            ' corner to the square's corner.
            Dim lens As New Rectangle(r.X, r.Y, CInt(r.Width * 0.7), CInt(r.Height * 0.7))
            Using p As New Pen(Color.DimGray, 2)
                g.DrawEllipse(p, lens)
                g.DrawLine(p, lens.Right - 1, lens.Bottom - 1, r.Right, r.Bottom)
            End Using
        End If
    End Sub

    ''' <summary>操作説明の絵が無い時は、手順を文字で描く。</summary>
    Private Sub GroupBoxInstruction_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles GroupBoxInstruction.Paint
        ' Nothing is drawn when the instruction picture is visible with an image.
        If PictureBox1.Visible AndAlso PictureBox1.Image IsNot Nothing Then Exit Sub
        Dim box As GroupBox = CType(sender, GroupBox)
        Dim text As String = "1. 「接合点を2点指示」ボタンを押す" & vbCrLf & _
                             "2. 左の写真の照合点を2点(P1, P2)指示" & vbCrLf & _
                             "3. 右の写真の同じ点を同じ順に2点指示" & vbCrLf & _
                             "4. プレビューを確かめて「次へ」"
        e.Graphics.DrawString(text, box.Font, Brushes.Black, New RectangleF(10, 22, box.Width - 20, box.Height - 28))
    End Sub

    ''' <summary>合成プレビューの枠を、合成中の写真の番号札と同じ色で囲む。</summary>
    Private Sub GroupBoxPreview_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles GroupBoxPreview.Paint
        Dim box As GroupBox = CType(sender, GroupBox)
        ' The frame is drawn 7 pixels down so it sits below the group box caption, in the colour
        ' of the photo label being joined.
        Using p As New Pen(cAlbum2.ToColor(LabelStage2SelectedIndexColor), 2)
            e.Graphics.DrawRectangle(p, 1, 7, box.Width - 3, box.Height - 9)
        End Using
    End Sub
#End Region

End Class
End Namespace

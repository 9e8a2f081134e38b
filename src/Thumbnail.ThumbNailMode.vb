' Switches the thumbnail form between its display modes when one of the mode check boxes becomes
' checked, and carries the user's selection across the switch. Each handler records the previous
' mode, sets cPublicVar.m_ThumbNailMode and clears the other boxes. If the folder is already
' shown, it either re-lays out the panel or, when leaving list mode, reorders the items and remaps
' the selection. A selection survives because it is saved as names before a reorder or reload and
' turned back into indices afterwards: ConvertstrMyFile rebuilds cDrawPicture.strMyFile from L
' (list mode) or Q (other modes), ConvertPicNumStorage rebuilds cPublicVar.PicNumStorage, and
' ConvertFolderSelectedIndex finds a folder's new position. Folders take the first intFolderKen
' slots of L and Q and files follow them, and the conversions rely on that layout.
Imports System.Runtime.InteropServices
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports Ini
Imports System.IO

Namespace FreePhotomasterPro.NET
Partial Public Class Thumbnail
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Sets the boxes from code so that only the box for tmpThumbNailMode is checked. FlagCheck is
    ''' raised first, so the CheckedChanged handlers return at once for every box changed here;
    ''' without it, each assignment would start a mode switch. All four boxes are cleared before one
    ''' is checked, so a mode matching no case leaves every box clear.
    ''' </summary>
    Private Sub SetCheckThumbNail(ByVal tmpThumbNailMode As cPublicVar.EnumThumbNailMode)
        FlagCheck = True
        CheckThumbNailMode1.Checked = False
        CheckThumbNailMode2.Checked = False
        CheckThumbNailMode3.Checked = False
        CheckThumbNailMode4.Checked = False
        Select Case tmpThumbNailMode
            Case cPublicVar.EnumThumbNailMode.MM_ThumbNailMode
                CheckThumbNailMode1.Checked = True
            Case cPublicVar.EnumThumbNailMode.MM_CatalogMode1
                CheckThumbNailMode2.Checked = True
            Case cPublicVar.EnumThumbNailMode.MM_CatalogMode2
                CheckThumbNailMode3.Checked = True
            Case cPublicVar.EnumThumbNailMode.MM_ListMode
                CheckThumbNailMode4.Checked = True
        End Select
        ' Lowered only after all four boxes are set, so later user clicks are handled again.
        FlagCheck = False
    End Sub

    ''' <summary>
    ''' Clears the three boxes other than the one for tmpThumbNailMode, without raising FlagCheck.
    ''' WinForms raises CheckedChanged only when Checked actually changes, so only the box that was
    ''' checked before fires its handler. That handler runs with Checked False, nested inside the
    ''' handler that called this method.
    ''' </summary>
    Private Sub ResetCheckThumbNail(ByVal tmpThumbNailMode As cPublicVar.EnumThumbNailMode)
        Select Case tmpThumbNailMode
            Case cPublicVar.EnumThumbNailMode.MM_ThumbNailMode
                CheckThumbNailMode2.Checked = False
                CheckThumbNailMode3.Checked = False
                CheckThumbNailMode4.Checked = False
            Case cPublicVar.EnumThumbNailMode.MM_CatalogMode1
                CheckThumbNailMode1.Checked = False
                CheckThumbNailMode3.Checked = False
                CheckThumbNailMode4.Checked = False
            Case cPublicVar.EnumThumbNailMode.MM_CatalogMode2
                CheckThumbNailMode1.Checked = False
                CheckThumbNailMode2.Checked = False
                CheckThumbNailMode4.Checked = False
            Case cPublicVar.EnumThumbNailMode.MM_ListMode
                CheckThumbNailMode1.Checked = False
                CheckThumbNailMode2.Checked = False
                CheckThumbNailMode3.Checked = False
        End Select


    End Sub

    ''' <summary>
    ''' Switches to MM_ThumbNailMode when this box becomes checked; when it becomes unchecked, only
    ''' the focus move and the break request run. The path depends on FlagFolderThumbNailShown and
    ''' on whether the previous mode was MM_ListMode. List mode orders items by L and this mode
    ''' orders them by Q, so selections must be converted by name.
    ''' </summary>
    Private Sub CheckThumbNailMode1_CheckedChanged(ByVal sender As Object, _
                                                    ByVal e As System.EventArgs) Handles CheckThumbNailMode1.CheckedChanged
        Dim tmpCount As Integer
        Dim tmpArray2() As String
        Dim DoubleSelectedItem As String = String.Empty
        Dim tmpFolderKen As Integer
        ' Captured before the FlagCheck test and used below as the upper limit accepted for
        ' FolderLabelNameIndex.
        tmpFolderKen = intFolderKen
        If FlagCheck Then Exit Sub
        ' Focus leaves the check box for the picture panel on every change, checked or not.
        PicPanel.Select()
        ' While a thumbnail build is unfinished, cPublicVar.m_FlagBreak is set and the break
        ' button hidden. This also runs for the nested unchecking raised by ResetCheckThumbNail.
        If FlagThumbNailShowCompleted = False Then
            cPublicVar.m_FlagBreak = True
            btnBreak.Visible = False
        End If

        If CType(sender, CheckBox).Checked = True Then
            PicPanel.BackColor = SystemColors.Control
            lblMessage1.BackColor = SystemColors.Control
            PanelMessage1.BackColor = SystemColors.Control

            ' The previous mode must be read before m_ThumbNailMode is overwritten, because the
            ' branches below test it.
            m_OldThumbNailMode = cPublicVar.m_ThumbNailMode
            ' The thumbnail buttons are enabled only when the folder holds at least one file
            ' (intFileKen > 0).
            ThumbnailButtonEnabled(intFileKen > 0)
            cPublicVar.m_ThumbNailMode = cPublicVar.EnumThumbNailMode.MM_ThumbNailMode
            ' This may fire the previously checked box's handler nested here; by then it sees the
            ' new m_ThumbNailMode.
            ResetCheckThumbNail(cPublicVar.m_ThumbNailMode)
            ' When the folder is already shown, the loaded items are reused instead of reloaded.
            ' Any unfinished build is treated as done: FlagThumbNailShowCompleted is set, the
            ' progress bar hidden and the thumbnail buttons shown.
            If FlagFolderThumbNailShown Then

                FlagThumbNailShowCompleted = True
                ProgressBar1.Visible = False
                SetBtnThumbNailVisible(True)
                ' Coming from list mode, items must be reordered from L to Q. The in-place
                ' conversion runs only when GetUbound gives the same bound for Q and L. Otherwise,
                ' or if anything in the Try throws, control falls through to the full reload
                ' below.
                If m_OldThumbNailMode = cPublicVar.EnumThumbNailMode.MM_ListMode Then
                    If cDrawPicture.GetUbound(Q, 0) = cDrawPicture.GetUbound(L, 0) Then
                        Try

                            ' A selected folder's name is read from L at its old index, and
                            ' ConvertFolderSelectedIndex searches Q for it, because
                            ' m_ThumbNailMode is no longer list mode here.
                            If FlagFolderLabelNameSelected = True Then
                                If FolderLabelNameIndex >= 0 And FolderLabelNameIndex <= tmpFolderKen Then
                                    ConvertFolderSelectedIndex(ThumbFileName(L(FolderLabelNameIndex)), cPublicVar.m_ThumbNailMode)
                                End If
                                ConvertstrMyFile(cPublicVar.EnumThumbNailMode.MM_ThumbNailMode)
                            Else
                                ' Selected files are saved by name before strMyFile is rebuilt.
                                ' PicNumStorage holds 0-based file indices from slot 1 on, while
                                ' strMyFile is 1-based, hence the +1: a stored index 0 reads
                                ' strMyFile(1). tmpArray2 is 1-based too, with slot 0 unused.
                                ReDim tmpArray2(cPublicVar.m_SelectedTotalNum)
                                For tmpCount = 1 To cPublicVar.m_SelectedTotalNum
                                    tmpArray2(tmpCount) = cDrawPicture.strMyFile(cPublicVar.PicNumStorage(tmpCount) + 1)
                                Next

                                ' Order matters: strMyFile must already be in Q order when
                                ' ConvertPicNumStorage matches the saved names against it.
                                ConvertstrMyFile(cPublicVar.EnumThumbNailMode.MM_ThumbNailMode)
                                ConvertPicNumStorage(tmpArray2)
                            End If
                            ArrangePanel(False, 0)
                            ' When mWPD.IsWPD reports the current path as true, the refresh button
                            ' is clicked instead of a plain redraw.
                            If mWPD.IsWPD(m_Csh1.Path) = False Then
                                PicPanel.Visible = True
                                PicPanelReDraw()
                            Else
                                PicPanel.Visible = True
                                btnThumbNailRefresh.PerformClick()
                            End If
                            ' Returns after a successful conversion, so the reload below runs only
                            ' after a bound mismatch or an exception.
                            Exit Sub
                        Catch
                        End Try

                    End If
                Else
                    ' Modes other than list mode all use the Q ordering (see ConvertstrMyFile), so
                    ' strMyFile and the selection stay valid and only the layout is redone.
                    ArrangePanel(False, 0)
                    If mWPD.IsWPD(m_Csh1.Path) = False Then
                        PicPanel.Visible = True
                        PicPanelReDraw()
                        Exit Sub
                    Else
                        PicPanel.Visible = True
                        btnThumbNailRefresh.PerformClick()
                        Exit Sub
                    End If

                End If
                ' Full reload path. The selection is saved by name here and restored by name after
                ' the reload. A folder is kept only if its index lies between 0 and the folder
                ' count.
                If FlagFolderLabelNameSelected = True Then
                    If FolderLabelNameIndex >= 0 And FolderLabelNameIndex <= tmpFolderKen Then
                        DoubleSelectedItem = ThumbFileName(L(FolderLabelNameIndex))
                    End If
                Else
                    ReDim tmpArray2(cPublicVar.m_SelectedTotalNum)
                    For tmpCount = 1 To cPublicVar.m_SelectedTotalNum
                        tmpArray2(tmpCount) = cDrawPicture.strMyFile(cPublicVar.PicNumStorage(tmpCount) + 1)
                    Next
                End If
                ' FlagDoUnDoFunction stays True across the reload and, in this handler, until
                ' after the redraw.
                FlagDoUnDoFunction = True
                ' Recycle bin contents are gathered by RecycleBinFileSearch and then shown by
                ' RecycleBinShow; any other folder is shown through ThumbNailShow with the tree
                ' node path.
                If cPublicVar.m_FlagRecycleBin = False Then
                    ThumbNailShow(cPublicVar.m_Tree1NodePath, m_Csh1.PIDL, m_Csh1.relPIDL, False)
                Else
                    RecycleBinFileSearch(m_Csh1.PIDL, m_Csh1.relPIDL)
                    RecycleBinShow(m_Csh1.PIDL, m_Csh1.relPIDL)
                End If
                ' A non-empty DoubleSelectedItem means a folder was selected; otherwise the saved
                ' file names are restored. If the folder lookup throws, the folder selection is
                ' dropped. If restoring files throws, the selection count is set to zero, so stale
                ' indices are never used.
                If DoubleSelectedItem <> String.Empty Then
                    Try
                        ConvertFolderSelectedIndex(DoubleSelectedItem, cPublicVar.m_ThumbNailMode)
                    Catch
                        FlagFolderLabelNameSelected = False
                    End Try
                Else
                    Try
                        ConvertPicNumStorage(tmpArray2)
                    Catch
                        cPublicVar.m_SelectedTotalNum = 0
                    End Try
                End If
                PicPanelReDraw()
                FlagDoUnDoFunction = False

            Else
                ' The folder is not yet shown. Coming from list mode, it is reloaded and the
                ' selection is carried across by name; from any other mode, only the layout is
                ' rebuilt.
                If m_OldThumbNailMode = cPublicVar.EnumThumbNailMode.MM_ListMode Then
                    If FlagFolderLabelNameSelected = True Then
                        If FolderLabelNameIndex >= 0 And FolderLabelNameIndex <= tmpFolderKen Then
                            DoubleSelectedItem = ThumbFileName(L(FolderLabelNameIndex))
                        End If
                    Else
                        ReDim tmpArray2(cPublicVar.m_SelectedTotalNum)
                        For tmpCount = 1 To cPublicVar.m_SelectedTotalNum
                            tmpArray2(tmpCount) = cDrawPicture.strMyFile(cPublicVar.PicNumStorage(tmpCount) + 1)
                        Next
                    End If
                    FlagDoUnDoFunction = True
                    If cPublicVar.m_FlagRecycleBin = False Then
                        ThumbNailShow(cPublicVar.m_Tree1NodePath, m_Csh1.PIDL, m_Csh1.relPIDL, False)
                    Else
                        RecycleBinFileSearch(m_Csh1.PIDL, m_Csh1.relPIDL)
                        RecycleBinShow(m_Csh1.PIDL, m_Csh1.relPIDL)
                    End If
                    FlagDoUnDoFunction = False
                    If DoubleSelectedItem <> String.Empty Then
                        Try
                            ConvertFolderSelectedIndex(DoubleSelectedItem, cPublicVar.m_ThumbNailMode)
                        Catch
                            FlagFolderLabelNameSelected = False
                        End Try
                    Else
                        Try
                            ConvertPicNumStorage(tmpArray2)
                        Catch
                            cPublicVar.m_SelectedTotalNum = 0
                        End Try
                    End If
                Else
                    ArrangePanel(False, 0)
                End If
                PicPanelReDraw()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same sequence as the MM_ThumbNailMode handler, but it selects MM_CatalogMode1 and
    ''' ConvertstrMyFile builds the Q order for that mode.
    ''' </summary>
    Private Sub CheckThumbNailMode2_CheckedChanged(ByVal sender As Object, _
                                                    ByVal e As System.EventArgs) Handles CheckThumbNailMode2.CheckedChanged
        Dim tmpCount As Integer
        Dim tmpArray2() As String
        Dim DoubleSelectedItem As String = String.Empty
        Dim tmpFolderKen As Integer
        tmpFolderKen = intFolderKen
        If FlagCheck Then Exit Sub
        PicPanel.Select()
        If FlagThumbNailShowCompleted = False Then
            cPublicVar.m_FlagBreak = True
            btnBreak.Visible = False
        End If

        ' Only a box that becomes checked starts a switch; unchecking stops after the break
        ' request above.
        If CType(sender, CheckBox).Checked = True Then
            PicPanel.BackColor = SystemColors.Control
            lblMessage1.BackColor = SystemColors.Control
            PanelMessage1.BackColor = SystemColors.Control

            m_OldThumbNailMode = cPublicVar.m_ThumbNailMode
            ThumbnailButtonEnabled(intFileKen > 0)
            ' Assigned before ResetCheckThumbNail, so the nested handler of the box being cleared
            ' already sees MM_CatalogMode1.
            cPublicVar.m_ThumbNailMode = cPublicVar.EnumThumbNailMode.MM_CatalogMode1
            ResetCheckThumbNail(cPublicVar.m_ThumbNailMode)
            If FlagFolderThumbNailShown Then

                FlagThumbNailShowCompleted = True
                ProgressBar1.Visible = False
                SetBtnThumbNailVisible(True)
                If m_OldThumbNailMode = cPublicVar.EnumThumbNailMode.MM_ListMode Then
                    ' Equal L and Q bounds allow the in-place reorder; a mismatch, or an exception
                    ' inside the Try, falls through to the reload path.
                    If cDrawPicture.GetUbound(Q, 0) = cDrawPicture.GetUbound(L, 0) Then

                        Try

                            If FlagFolderLabelNameSelected = True Then
                                If FolderLabelNameIndex >= 0 And FolderLabelNameIndex <= tmpFolderKen Then
                                    ConvertFolderSelectedIndex(ThumbFileName(L(FolderLabelNameIndex)), cPublicVar.m_ThumbNailMode)
                                End If
                                ConvertstrMyFile(cPublicVar.EnumThumbNailMode.MM_CatalogMode1)
                            Else
                                ReDim tmpArray2(cPublicVar.m_SelectedTotalNum)
                                For tmpCount = 1 To cPublicVar.m_SelectedTotalNum
                                    tmpArray2(tmpCount) = cDrawPicture.strMyFile(cPublicVar.PicNumStorage(tmpCount) + 1)
                                Next
                                ConvertstrMyFile(cPublicVar.EnumThumbNailMode.MM_CatalogMode1)
                                ConvertPicNumStorage(tmpArray2)
                            End If
                            ' On both exits of this branch, the panel is rearranged before it is
                            ' made visible and redrawn or refreshed.
                            ArrangePanel(False, 0)
                            If mWPD.IsWPD(m_Csh1.Path) = False Then
                                PicPanel.Visible = True
                                PicPanelReDraw()
                                Exit Sub
                            Else
                                PicPanel.Visible = True
                                btnThumbNailRefresh.PerformClick()
                                Exit Sub
                            End If
                        Catch
                        End Try
                    End If

                Else
                    ' Between Q-ordered modes, the existing strMyFile and PicNumStorage are kept
                    ' unchanged.
                    ArrangePanel(False, 0)
                    If mWPD.IsWPD(m_Csh1.Path) = False Then
                        PicPanel.Visible = True
                        PicPanelReDraw()
                        Exit Sub
                    Else
                        PicPanel.Visible = True
                        btnThumbNailRefresh.PerformClick()
                        Exit Sub
                    End If

                End If
                ' The selection is kept as a folder name or as a list of file names, never both,
                ' depending on FlagFolderLabelNameSelected.
                If FlagFolderLabelNameSelected = True Then
                    If FolderLabelNameIndex >= 0 And FolderLabelNameIndex <= tmpFolderKen Then
                        DoubleSelectedItem = ThumbFileName(L(FolderLabelNameIndex))
                    End If
                Else
                    ReDim tmpArray2(cPublicVar.m_SelectedTotalNum)
                    For tmpCount = 1 To cPublicVar.m_SelectedTotalNum
                        tmpArray2(tmpCount) = cDrawPicture.strMyFile(cPublicVar.PicNumStorage(tmpCount) + 1)
                    Next
                End If
                FlagDoUnDoFunction = True
                If cPublicVar.m_FlagRecycleBin = False Then
                    ThumbNailShow(cPublicVar.m_Tree1NodePath, m_Csh1.PIDL, m_Csh1.relPIDL, False)
                Else
                    RecycleBinFileSearch(m_Csh1.PIDL, m_Csh1.relPIDL)
                    RecycleBinShow(m_Csh1.PIDL, m_Csh1.relPIDL)
                End If
                ' Here FlagDoUnDoFunction is cleared right after the reload, before the selection
                ' is restored and redrawn; the MM_ThumbNailMode handler clears it only after its
                ' redraw.
                FlagDoUnDoFunction = False
                If DoubleSelectedItem <> String.Empty Then
                    Try
                        ConvertFolderSelectedIndex(DoubleSelectedItem, cPublicVar.m_ThumbNailMode)
                    Catch
                        FlagFolderLabelNameSelected = False
                    End Try
                Else
                    Try
                        ConvertPicNumStorage(tmpArray2)
                    Catch
                        ' A zero count makes the redraw below show no selected files.
                        cPublicVar.m_SelectedTotalNum = 0
                    End Try
                End If
                PicPanelReDraw()

            Else
                ' Not yet shown and coming from list mode: reload, then restore the selection by
                ' name in the new order.
                If m_OldThumbNailMode = cPublicVar.EnumThumbNailMode.MM_ListMode Then
                    If FlagFolderLabelNameSelected = True Then
                        If FolderLabelNameIndex >= 0 And FolderLabelNameIndex <= tmpFolderKen Then
                            DoubleSelectedItem = ThumbFileName(L(FolderLabelNameIndex))
                        End If
                    Else
                        ReDim tmpArray2(cPublicVar.m_SelectedTotalNum)
                        For tmpCount = 1 To cPublicVar.m_SelectedTotalNum
                            tmpArray2(tmpCount) = cDrawPicture.strMyFile(cPublicVar.PicNumStorage(tmpCount) + 1)
                        Next
                    End If
                    FlagDoUnDoFunction = True
                    If cPublicVar.m_FlagRecycleBin = False Then
                        ThumbNailShow(cPublicVar.m_Tree1NodePath, m_Csh1.PIDL, m_Csh1.relPIDL, False)
                    Else
                        RecycleBinFileSearch(m_Csh1.PIDL, m_Csh1.relPIDL)
                        RecycleBinShow(m_Csh1.PIDL, m_Csh1.relPIDL)
                    End If
                    FlagDoUnDoFunction = False
                    If DoubleSelectedItem <> String.Empty Then
                        Try
                            ConvertFolderSelectedIndex(DoubleSelectedItem, cPublicVar.m_ThumbNailMode)
                        Catch
                            FlagFolderLabelNameSelected = False
                        End Try
                    Else
                        Try
                            ConvertPicNumStorage(tmpArray2)
                        Catch
                            cPublicVar.m_SelectedTotalNum = 0
                        End Try
                    End If

                Else
                    ArrangePanel(False, 0)
                End If
                PicPanelReDraw()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same sequence as the other two handlers, for MM_CatalogMode2 and the third box;
    ''' FlagDoUnDoFunction is cleared after the reload, as in the MM_CatalogMode1 handler.
    ''' </summary>
    Private Sub CheckThumbNailMode3_CheckedChanged(ByVal sender As Object, _
                                                    ByVal e As System.EventArgs) Handles CheckThumbNailMode3.CheckedChanged
        Dim tmpCount As Integer
        Dim tmpArray2() As String
        Dim DoubleSelectedItem As String = String.Empty
        Dim tmpFolderKen As Integer
        tmpFolderKen = intFolderKen
        If FlagCheck Then Exit Sub
        PicPanel.Select()
        If FlagThumbNailShowCompleted = False Then
            cPublicVar.m_FlagBreak = True
            btnBreak.Visible = False
        End If

        If CType(sender, CheckBox).Checked = True Then
            PicPanel.BackColor = SystemColors.Control
            lblMessage1.BackColor = SystemColors.Control
            PanelMessage1.BackColor = SystemColors.Control

            m_OldThumbNailMode = cPublicVar.m_ThumbNailMode
            ThumbnailButtonEnabled(intFileKen > 0)
            ' Stored before the other boxes are cleared, so any nested handler reads
            ' MM_CatalogMode2.
            cPublicVar.m_ThumbNailMode = cPublicVar.EnumThumbNailMode.MM_CatalogMode2
            ResetCheckThumbNail(cPublicVar.m_ThumbNailMode)
            If FlagFolderThumbNailShown Then

                FlagThumbNailShowCompleted = True
                ProgressBar1.Visible = False
                SetBtnThumbNailVisible(True)
                If m_OldThumbNailMode = cPublicVar.EnumThumbNailMode.MM_ListMode Then
                    ' The reorder from L to Q is attempted only when GetUbound gives matching
                    ' bounds.
                    If cDrawPicture.GetUbound(Q, 0) = cDrawPicture.GetUbound(L, 0) Then
                        Try

                            If FlagFolderLabelNameSelected = True Then
                                If FolderLabelNameIndex >= 0 And FolderLabelNameIndex <= tmpFolderKen Then
                                    ConvertFolderSelectedIndex(ThumbFileName(L(FolderLabelNameIndex)), cPublicVar.m_ThumbNailMode)
                                End If
                                ConvertstrMyFile(cPublicVar.EnumThumbNailMode.MM_CatalogMode2)
                            Else
                                ReDim tmpArray2(cPublicVar.m_SelectedTotalNum)
                                For tmpCount = 1 To cPublicVar.m_SelectedTotalNum
                                    tmpArray2(tmpCount) = cDrawPicture.strMyFile(cPublicVar.PicNumStorage(tmpCount) + 1)
                                Next
                                ' strMyFile is rebuilt in Q order between saving the names and
                                ' matching them again.
                                ConvertstrMyFile(cPublicVar.EnumThumbNailMode.MM_CatalogMode2)
                                ConvertPicNumStorage(tmpArray2)
                            End If
                            ArrangePanel(False, 0)
                            If mWPD.IsWPD(m_Csh1.Path) = False Then
                                PicPanel.Visible = True
                                PicPanelReDraw()
                                Exit Sub
                            Else
                                PicPanel.Visible = True
                                btnThumbNailRefresh.PerformClick()
                                Exit Sub
                            End If

                        Catch
                        End Try
                    End If

                Else
                    ' Coming from a mode other than list mode, only the layout changes before the
                    ' panel is redrawn or refreshed.
                    ArrangePanel(False, 0)
                    If mWPD.IsWPD(m_Csh1.Path) = False Then
                        PicPanel.Visible = True
                        PicPanelReDraw()
                        Exit Sub
                    Else
                        PicPanel.Visible = True
                        btnThumbNailRefresh.PerformClick()
                        Exit Sub
                    End If

                End If
                If FlagFolderLabelNameSelected = True Then
                    If FolderLabelNameIndex >= 0 And FolderLabelNameIndex <= tmpFolderKen Then
                        DoubleSelectedItem = ThumbFileName(L(FolderLabelNameIndex))
                    End If
                Else
                    ' Each selected file's 0-based index in PicNumStorage becomes its name through
                    ' strMyFile at index + 1.
                    ReDim tmpArray2(cPublicVar.m_SelectedTotalNum)
                    For tmpCount = 1 To cPublicVar.m_SelectedTotalNum
                        tmpArray2(tmpCount) = cDrawPicture.strMyFile(cPublicVar.PicNumStorage(tmpCount) + 1)
                    Next
                End If
                FlagDoUnDoFunction = True
                If cPublicVar.m_FlagRecycleBin = False Then
                    ThumbNailShow(cPublicVar.m_Tree1NodePath, m_Csh1.PIDL, m_Csh1.relPIDL, False)
                Else
                    RecycleBinFileSearch(m_Csh1.PIDL, m_Csh1.relPIDL)
                    RecycleBinShow(m_Csh1.PIDL, m_Csh1.relPIDL)
                End If
                FlagDoUnDoFunction = False
                ' The restore is matched by name, so items that moved during the reload stay
                ' selected.
                If DoubleSelectedItem <> String.Empty Then
                    Try
                        ConvertFolderSelectedIndex(DoubleSelectedItem, cPublicVar.m_ThumbNailMode)
                    Catch
                        FlagFolderLabelNameSelected = False
                    End Try
                Else
                    Try
                        ConvertPicNumStorage(tmpArray2)
                    Catch
                        cPublicVar.m_SelectedTotalNum = 0
                    End Try
                End If
                PicPanelReDraw()
            Else
                ' Reached only when the folder is not yet shown.
                If m_OldThumbNailMode = cPublicVar.EnumThumbNailMode.MM_ListMode Then
                    If FlagFolderLabelNameSelected = True Then
                        If FolderLabelNameIndex >= 0 And FolderLabelNameIndex <= tmpFolderKen Then
                            DoubleSelectedItem = ThumbFileName(L(FolderLabelNameIndex))
                        End If
                    Else
                        ReDim tmpArray2(cPublicVar.m_SelectedTotalNum)
                        For tmpCount = 1 To cPublicVar.m_SelectedTotalNum
                            tmpArray2(tmpCount) = cDrawPicture.strMyFile(cPublicVar.PicNumStorage(tmpCount) + 1)
                        Next
                    End If
                    FlagDoUnDoFunction = True
                    If cPublicVar.m_FlagRecycleBin = False Then
                        ThumbNailShow(cPublicVar.m_Tree1NodePath, m_Csh1.PIDL, m_Csh1.relPIDL, False)
                    Else
                        RecycleBinFileSearch(m_Csh1.PIDL, m_Csh1.relPIDL)
                        RecycleBinShow(m_Csh1.PIDL, m_Csh1.relPIDL)
                    End If
                    FlagDoUnDoFunction = False
                    If DoubleSelectedItem <> String.Empty Then
                        Try
                            ConvertFolderSelectedIndex(DoubleSelectedItem, cPublicVar.m_ThumbNailMode)
                        Catch
                            FlagFolderLabelNameSelected = False
                        End Try
                    Else
                        Try
                            ConvertPicNumStorage(tmpArray2)
                        Catch
                            cPublicVar.m_SelectedTotalNum = 0
                        End Try
                    End If
                Else
                    ' Without a list-mode origin no remapping is needed; only the layout is
                    ' rebuilt before the redraw.
                    ArrangePanel(False, 0)
                End If
                PicPanelReDraw()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fills cDrawPicture.strMyFile(1..intFileKen) with the file names in the order the given mode
    ''' uses: L for list mode, Q for any other. Folders occupy the first intFolderKen slots, so
    ''' 0-based file i sits at i + intFolderKen. Example: with 3 folders and 2 files, strMyFile(1)
    ''' and strMyFile(2) take the names of Q(3) and Q(4). Slot 0 is never written, and neither is
    ''' any slot past intFileKen.
    ''' </summary>
    Private Sub ConvertstrMyFile(ByVal tmpThumbNailMode As cPublicVar.EnumThumbNailMode)
        Dim tmpCount As Integer
        Dim tmpFolderKen As Integer
        tmpFolderKen = intFolderKen
        If tmpThumbNailMode = cPublicVar.EnumThumbNailMode.MM_ListMode Then
            For tmpCount = 0 To intFileKen - 1
                cDrawPicture.strMyFile(tmpCount + 1) = ThumbFileName(L(tmpCount + tmpFolderKen))
            Next
        Else
            For tmpCount = 0 To intFileKen - 1
                cDrawPicture.strMyFile(tmpCount + 1) = ThumbFileName(Q(tmpCount + tmpFolderKen))
            Next
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds cPublicVar.PicNumStorage from a 1-based array of selected file names, matching them
    ''' without regard to case against the current strMyFile. Indices come out in display order, a
    ''' name given twice counts once, and a name not found is dropped. Example: with strMyFile = a,
    ''' b, c and Storage(1..2) = c, A, the result is PicNumStorage(1) = 0, PicNumStorage(2) = 2 and
    ''' m_SelectedTotalNum = 2.
    ''' </summary>
    Private Sub ConvertPicNumStorage(ByVal Storage() As String)
        Dim tmpCount As Integer
        Dim tmpCount2 As Integer
        Dim MyIndex() As Integer
        Dim tmpSelectedTotal As Integer
        Dim tmpFolderKen As Integer
        tmpFolderKen = intFolderKen
        MyIndex = Nothing

        ' The loops start at 1, so Storage(0) is never read.
        Dim tmpStorageUbound As Integer = cDrawPicture.GetUbound(Storage, 0)
        ' MyIndex(k) marks strMyFile(k): -1 means not selected, otherwise it holds the 0-based
        ' index k - 1. Slot 0 is unused.
        ReDim MyIndex(intFileKen)
        For tmpCount = 1 To intFileKen
            MyIndex(tmpCount) = -1
        Next
        For tmpCount = 1 To tmpStorageUbound
            For tmpCount2 = 1 To intFileKen
                ' Only the first matching position is marked (Exit For), so if strMyFile holds a
                ' name twice, only the earlier entry can be selected.
                If Storage(tmpCount).ToLower = cDrawPicture.strMyFile(tmpCount2).ToLower Then
                    MyIndex(tmpCount2) = tmpCount2 - 1
                    Exit For
                End If
            Next
        Next
        ' ReDim without Preserve discards the old contents. The caller has already read them into
        ' Storage, and intFileKen slots after slot 0 are enough, because at most one entry per
        ' file is kept.
        ReDim cPublicVar.PicNumStorage(intFileKen)
        ' tmpSelectedTotal is the next free slot, starting at 1, so the final count is one less.
        tmpSelectedTotal = 1
        For tmpCount = 1 To intFileKen
            If MyIndex(tmpCount) <> -1 Then
                cPublicVar.PicNumStorage(tmpSelectedTotal) = MyIndex(tmpCount)
                tmpSelectedTotal += 1
            End If
        Next
        cPublicVar.m_SelectedTotalNum = tmpSelectedTotal - 1 'm_picよりcount1を参照
        ' FlagThumbnailSelected is kept in step with the new count.
        If cPublicVar.m_SelectedTotalNum > 0 Then
            FlagThumbnailSelected = True
        Else
            FlagThumbnailSelected = False
        End If
        ' The status strip is refreshed only when the folder has at least one file.
        If intFileKen >= 1 Then
            StatusStripRefresh(StatusStrip1) 'ステータスバーを更新
        End If
        ' cAlbum1's 写真追加EnabledChange is switched on only while at least one file is selected.
        If cPublicVar.m_SelectedTotalNum > 0 Then
            cAlbum1.写真追加EnabledChange(True)
        Else
            cAlbum1.写真追加EnabledChange(False)
        End If
    End Sub

    ''' <summary>
    ''' Finds the folder named SelectedItem, ignoring case, among the first intFolderKen entries of
    ''' Q, or of L in list mode. It stores the position in FolderLabelNameIndex and sets
    ''' FlagFolderLabelNameSelected. The flag is cleared first, so if no folder matches, or there
    ''' are no folders, the folder selection ends up cleared while FolderLabelNameIndex keeps its
    ''' old value.
    ''' </summary>
    Private Function ConvertFolderSelectedIndex(ByVal SelectedItem As String, ByVal tmpThumbNailMode As cPublicVar.EnumThumbNailMode) As Integer
        Dim mFolderNowLocation As Integer
        Dim tmpCount As Integer
        Dim tmpFolderKen As Integer
        tmpFolderKen = intFolderKen

        FlagFolderLabelNameSelected = False
        If tmpThumbNailMode <> cPublicVar.EnumThumbNailMode.MM_ListMode Then
            ' The first match wins, so if two folders share a name, the earlier one is chosen.
            For tmpCount = 0 To tmpFolderKen - 1
                If SelectedItem.ToLower = ThumbFileName(Q(tmpCount)).ToLower Then
                    FolderLabelNameIndex = tmpCount
                    FlagFolderLabelNameSelected = True
                    Exit For
                End If
            Next
        Else
            For tmpCount = 0 To tmpFolderKen - 1
                If SelectedItem.ToLower = ThumbFileName(L(tmpCount)).ToLower Then
                    FolderLabelNameIndex = tmpCount
                    FlagFolderLabelNameSelected = True
                    Exit For
                End If
            Next
        End If
        Return mFolderNowLocation
    End Function


End Class
End Namespace

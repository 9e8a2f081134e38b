' Fills the album list of the Thumbnail form by scanning a chosen folder for album files, and
' enables or disables the save, read, delete, add and preview buttons to match what was found.
' AlbumFolderSearch lists either the album file found directly in the folder or one row per
' visible subfolder holding an album file. For each row it calls SetListViewSubItem, which calls
' GetTotalFileCount and FileCount to fill in picture counts, group counts and paper size. Shared
' flags in cPublicVar, cAlbumLayout and cDrawPicture control whether a search may run and record
' its results for other code. The remaining two methods toggle the tag menu items and redraw the
' screen for the current mode.
Namespace FreePhotomasterPro.NET
Partial Public Class Thumbnail
    Inherits System.Windows.Forms.Form

    Public Sub AlbumFolderSearch(ByVal tmpNodePath As String)

        Dim lngMODEdirectorys() As String

        Dim intMODEsetteikenumber As Integer, i As Integer
        Dim kakuchousi1 As String

        Dim JXa As System.IO.DirectoryInfo
        Dim subfile1() As String
        Dim lngMODEpicturecounts As Integer, mm As Integer
        Dim FolderNameX As String

        Dim lngPdata1 As String, tmpAlbumExt As String

        Dim FlagAlbumFolderOfficial As Boolean
        Dim tmpUpFolderPath As String = cPublicVar.m_AlbumTempDataParentFolderPath
        Dim FlagModorikotu As Boolean = False

        Dim FlagVerNameOver As Boolean

        Dim VerName As String = String.Empty

        ' While an album save or open is in progress, the method returns before touching any
        ' control, and before strMdlNodePath is updated.
        If cPublicVar.m_FlagAlbumSaveOrOpenBusy Then
            Exit Sub
        End If

        'COMで検索すると異常終了する場合があるため
        On Error Resume Next

        ' Repaints the panel, labels and buttons so the form looks current before the search
        ' blocks the UI thread.
        Me.Panel1.Refresh()
        Me.Label2.Visible = True
        Me.Label2.Refresh()
        Me.GroupBox1.Refresh()
        Me.Label1.Refresh()
        Me.Label2.Refresh()
        Me.Label3.Refresh()
        Me.btnSaveAs.Refresh()
        Me.btnSave.Refresh()
        Me.btnRead.Refresh()
        Me.btnDelete.Refresh()
        Me.btnAlbumAdd.Refresh()
        Me.btnPreview.Refresh()
        Me.OptAlbumData.Refresh()
        Me.OptAlbumTemplate.Refresh()
        Me.btnHelp.Refresh()

        ' The path is stored before the search-enabled check, so it is remembered even when no
        ' search runs.
        Me.strMdlNodePath = tmpNodePath

        If Not cPublicVar.m_FlagAlbumFolderSearch Then
            Exit Sub
        End If

        ' m_FlagDraw stays True for the whole search, and every exit from here on sets it back to
        ' False.
        cAlbumLayout.m_FlagDraw = True

        Me.Cursor = Cursors.Default

        tmpAlbumExt = mFileOpenNew.GetAlbumExt()

        lngPdata1 = mFileOpenNew.GetAlbumDataExt()

        ' Clears the favourites selection unless the search was started from the favourites
        ' button, so only one list shows a selection.
        If Not FlagFavoriteButtonPress Then
            With Me.AlbumFavorite
                If .SelectedItems IsNot Nothing Then
                    If .SelectedItems.Count > 0 Then
                        .SelectedItems.Clear()
                    End If
                End If
                .Refresh()
            End With
        End If


        FlagAlbumFolderOfficial = False
        Me.ListView1.Items.Clear()
        Me.btnNewFolder.Enabled = False
        Me.btnNewFolder.Refresh()

        cPublicVar.m_FlagNewFolderMake = False

        Me.btnSaveAs.Enabled = False
        Me.btnSave.Enabled = False
        Me.btnRead.Enabled = False
        Me.btnDelete.Enabled = False
        Me.btnAlbumAdd.Enabled = False
        Me.btnAlbumAdd.Refresh()
        Me.btnPreview.Enabled = False
        Me.btnPreview.Refresh()
        Me.ListView1.HideSelection = True
        ' An empty path, or the album temp parent folder itself, shows the standard message and
        ' returns with an empty list and all action buttons off.
        If tmpNodePath = String.Empty Then
            Me.lblMessage2.TextAlign = ContentAlignment.TopLeft
            Call SetlblMessage2Text()
            Me.lblMessage2.Refresh()
            Me.PanelMessage2.Visible = True
            Me.PanelMessage2.Refresh()
            cAlbumLayout.m_FlagDraw = False
            Exit Sub
        End If
        If tmpNodePath = tmpUpFolderPath Then
            Me.lblMessage2.TextAlign = ContentAlignment.TopLeft
            Call SetlblMessage2Text()
            Me.lblMessage2.Refresh()
            Me.PanelMessage2.Visible = True
            Me.PanelMessage2.Refresh()
            cAlbumLayout.m_FlagDraw = False
            Exit Sub
        End If

        ' Drops a trailing separator so the value can be compared with the entries from
        ' GetDirectories, which have none.
        If tmpUpFolderPath.Substring(tmpUpFolderPath.Length - 1, 1) = cPublicVar.m_strPathSeparatorChar Then
            tmpUpFolderPath = tmpUpFolderPath.Substring(0, tmpUpFolderPath.Length - 1)
        End If

        Me.lblMessage2.TextAlign = ContentAlignment.TopCenter
        Me.lblMessage2.Text = "現在検索中です・・・"
        Me.lblMessage2.Refresh()
        Me.PanelMessage2.Visible = True
        Me.PanelMessage2.Refresh()

        ' The message is painted before this. Pending events are pumped only when
        ' FlagAlbumSearchDoEvents is set and the favourites button did not start the search.
        If FlagAlbumSearchDoEvents And Not FlagFavoriteButtonPress Then
            Application.DoEvents()
        End If


        Me.Cursor = Cursors.WaitCursor

        Dim FlagCDROMPath As Boolean = False

        Me.ListView1.ListViewItemSorter = Nothing
        ' On a CD-ROM, new-folder creation stays disabled, and FlagCDROMPath later keeps save,
        ' save-as and delete off.
        If cAlbum1.GetDriveType(tmpNodePath) = IO.DriveType.CDRom Then
            FlagCDROMPath = True
        Else
            Me.btnNewFolder.Enabled = True
            Me.btnNewFolder.Refresh()
            cPublicVar.m_FlagNewFolderMake = True
        End If

        intMODEsetteikenumber = 0
        lngMODEdirectorys = IO.Directory.GetDirectories(tmpNodePath, "*", System.IO.SearchOption.TopDirectoryOnly)
        ' The upper bound from GetUbound is the last index of the subfolder loop, so with no
        ' subfolders the loop runs zero times.
        intMODEsetteikenumber = cDrawPicture.GetUbound(lngMODEdirectorys, 0)

        '下位の指定ファイルがあるフォルダを検索

        subfile1 = IO.Directory.GetFiles(tmpNodePath, "*" & tmpAlbumExt, System.IO.SearchOption.TopDirectoryOnly)

        lngMODEpicturecounts = 0

        If Not IsNothing(subfile1) Then
            ' Only the first file whose extension matches the album extension is listed, named
            ' after the file. Setting the bound to -1 then skips the subfolder scan, so the folder
            ' is treated as a single album.
            For i = 0 To subfile1.Length - 1
                kakuchousi1 = cAlbum1.GetKAKUTYOSI(subfile1(i))
                Select Case kakuchousi1
                    Case tmpAlbumExt.ToUpper
                        FlagAlbumFolderOfficial = True

                        cDrawPicture.m_FlagFolder = False
                        FlagModorikotu = False
                        FlagVerNameOver = VerNameOver(subfile1(i), VerName)
                        With Me.ListView1
                            .Items.Add(IO.Path.GetFileNameWithoutExtension(subfile1(i)))
                            ' The list was cleared above and this branch adds one item, so
                            ' lngMODEpicturecounts is 0 here and points at that item.
                            Call SetListViewSubItem(subfile1(i), .Items(lngMODEpicturecounts), FlagVerNameOver, VerName)
                        End With
                        lngMODEpicturecounts = lngMODEpicturecounts + 1
                        intMODEsetteikenumber = -1
                        Exit For
                End Select
            Next i
        End If

        ' Finding a data-extension file with no album file directly in this folder sets
        ' FlagModorikotu, which disables Save and Save As at the end. The album-extension pass
        ' must run first, because it sets FlagAlbumFolderOfficial.
        subfile1 = IO.Directory.GetFiles(tmpNodePath, "*" & lngPdata1, System.IO.SearchOption.TopDirectoryOnly)

        If Not IsNothing(subfile1) Then
            For i = 0 To subfile1.Length - 1
                kakuchousi1 = cAlbum1.GetKAKUTYOSI(subfile1(i))
                Select Case kakuchousi1
                    Case lngPdata1.ToUpper
                        If Not FlagAlbumFolderOfficial Then
                            FlagModorikotu = True
                        End If
                End Select
            Next i
        End If

        mm = 0
        ' Subfolders equal to the trimmed temp parent path are skipped. So are subfolders marked
        ' hidden, reparse point, system or not-content-indexed.
        For i = 0 To intMODEsetteikenumber
            If lngMODEdirectorys(i) <> tmpUpFolderPath Then
                JXa = New System.IO.DirectoryInfo(lngMODEdirectorys(i))
                If Not (JXa.Attributes And System.IO.FileAttributes.Hidden) = System.IO.FileAttributes.Hidden Then
                    If Not (JXa.Attributes And System.IO.FileAttributes.ReparsePoint) = System.IO.FileAttributes.ReparsePoint Then
                        If Not (JXa.Attributes And System.IO.FileAttributes.System) = System.IO.FileAttributes.System Then
                            If Not (JXa.Attributes And System.IO.FileAttributes.NotContentIndexed) = System.IO.FileAttributes.NotContentIndexed Then
                                '隠しファイル属性がない時

                                subfile1 = IO.Directory.GetFiles(lngMODEdirectorys(i), "*" & tmpAlbumExt, System.IO.SearchOption.TopDirectoryOnly)
                                If Not IsNothing(subfile1) Then
                                    ' lngMODEpicturecounts is reused here as a loop index. Only
                                    ' the first matching album file in each subfolder adds a row,
                                    ' named after the subfolder.
                                    For lngMODEpicturecounts = 0 To subfile1.Length - 1
                                        kakuchousi1 = cAlbum1.GetKAKUTYOSI(subfile1(lngMODEpicturecounts))
                                        Select Case kakuchousi1
                                            Case tmpAlbumExt.ToUpper
                                                FlagAlbumFolderOfficial = True
                                                cDrawPicture.m_FlagFolder = True
                                                FlagVerNameOver = VerNameOver(subfile1(lngMODEpicturecounts), VerName)
                                                With Me.ListView1
                                                    .Items.Add(JXa.Name)
                                                    ' mm counts the rows added by this loop. It matches
                                                    ' the item index because the direct-file branch
                                                    ' never adds rows when this loop runs.
                                                    Call SetListViewSubItem(subfile1(lngMODEpicturecounts), .Items(mm), FlagVerNameOver, VerName)
                                                End With

                                                mm = mm + 1
                                                Exit For
                                        End Select
                                    Next lngMODEpicturecounts
                                End If
                            End If
                        End If
                    End If
                End If
                ' Reset for each subfolder. With On Error Resume Next, a failing GetFiles on the
                ' next folder would otherwise leave this folder's list in place to be processed
                ' again.
                subfile1 = Nothing
            End If
        Next i

        Me.Cursor = Cursors.Default

        ' m_FlagFolder is assigned in this method only when a file matches. If nothing matched, it
        ' keeps its previous value.
        If cDrawPicture.m_FlagFolder Then
            If Not FlagCDROMPath Then
                If cPublicVar.m_FlagPassWord Then
                    Me.btnSaveAs.Enabled = True
                Else
                    Me.btnSaveAs.Enabled = False
                End If
            End If
        End If

        Call SetlblMessage2Text()

        Me.lblMessage2.Refresh()

        ' When no album was found, the message panel stays visible. Save As is then allowed only
        ' off CD-ROM and when m_FlagPassWord is set.
        If FlagAlbumFolderOfficial = False Then
            Me.lblMessage2.TextAlign = ContentAlignment.TopLeft
            Me.PanelMessage2.Visible = True
            Me.PanelMessage2.Refresh()
            If Not FlagCDROMPath Then
                If cPublicVar.m_FlagPassWord Then
                    Me.btnSaveAs.Enabled = True
                Else
                    Me.btnSaveAs.Enabled = False
                End If
            End If
        Else
            Me.btnRead.Enabled = True
            Me.PanelMessage2.Visible = False
            If Not FlagCDROMPath Then
                If cPublicVar.m_FlagPassWord Then
                    Me.btnSave.Enabled = True
                Else
                    Me.btnSave.Enabled = False
                End If
                Me.btnDelete.Enabled = True
            End If

            ' Assigning a sorter makes the ListView sort once at once. Clearing it right after
            ' keeps later changes to the list from re-sorting it.
            Me.ListView1.ListViewItemSorter = ListViewItemSorter
            Me.ListView1.ListViewItemSorter = Nothing

            Me.ListView1.Refresh()
            With Me.ListView1
                ' When FlagNewTab1 is set, the first row is selected. Otherwise the row named
                ' after the folder of m_NewAlbumDataPath is selected, or the first row if that
                ' folder does not exist. If the folder exists but no row matches, nothing is
                ' selected.
                If FlagNewTab1 Then
                    If .Items.Count > 0 Then
                        .Items(0).Selected = True
                    End If
                    .Refresh()
                    .HideSelection = False
                Else
                    If cAlbum1.DirectoryExists(mFileSave.m_NewAlbumDataPath) Then
                        JXa = New System.IO.DirectoryInfo(mFileSave.m_NewAlbumDataPath)
                        FolderNameX = JXa.Name
                        With Me.ListView1
                            mm = .Items.Count
                            For i = 0 To mm - 1
                                If FolderNameX = .Items(i).Text Then
                                    .Items(i).Selected = True
                                    Exit For
                                End If
                            Next i
                        End With
                        .Refresh()
                        .HideSelection = False
                    Else
                        .HideSelection = False
                        If .Items.Count > 0 Then
                            .Items(0).Selected = True
                        End If
                    End If
                End If
            End With

            Me.btnAlbumAdd.Enabled = True
            Me.btnPreview.Enabled = True
        End If

        cAlbumLayout.m_FlagDraw = False

        ' Applied last so that it overrides the Save and Save As states set above.
        If FlagModorikotu Then
            Me.btnSave.Enabled = False
            Me.btnSaveAs.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Fills the row's columns: 1 is the last write time, 2 the picture count, 3 the valid group
    ''' count, 4 the paper size, and 5 a version note. The method either overwrites existing
    ''' subitems or appends new ones, so it works on new and already-filled rows alike.
    ''' </summary>
    Public Sub SetListViewSubItem(ByVal tmpAlbumPath As String, ByVal ItemX As ListViewItem,
                                  ByVal FlagVerNameOver As Boolean, ByVal VerName As String)
        Dim strPaperSizeInfo As String = String.Empty
        Dim lngPicCnt As Integer
        Dim TotalValidGroupNum As Integer = 0
        ' The Date is turned into column text by implicit conversion when it is assigned.
        Dim LastWriteTime As Date = IO.Directory.GetLastWriteTime(tmpAlbumPath)
        If Not FlagVerNameOver Then
            '旧Ver
            GetTotalFileCount(tmpAlbumPath, lngPicCnt, strPaperSizeInfo, TotalValidGroupNum)
            ' A row that already has 5 subitems is overwritten, and a row with 6 also has its
            ' version column blanked. A fresh row has only its name subitem, so it gets four
            ' values appended and ends with 5.
            If ItemX.SubItems.Count = 5 Then
                ItemX.SubItems(1).Text = LastWriteTime
                ItemX.SubItems(2).Text = lngPicCnt.ToString
                ItemX.SubItems(3).Text = TotalValidGroupNum.ToString
                ItemX.SubItems(4).Text = strPaperSizeInfo
            ElseIf ItemX.SubItems.Count = 6 Then
                ItemX.SubItems(1).Text = LastWriteTime
                ItemX.SubItems(2).Text = lngPicCnt.ToString
                ItemX.SubItems(3).Text = TotalValidGroupNum.ToString
                ItemX.SubItems(4).Text = strPaperSizeInfo
                ItemX.SubItems(5).Text = String.Empty
            Else
                ItemX.SubItems.Add(LastWriteTime)
                ItemX.SubItems.Add(lngPicCnt.ToString)
                ItemX.SubItems.Add(TotalValidGroupNum.ToString)
                ItemX.SubItems.Add(strPaperSizeInfo)
            End If
        Else

            '#9406
            ItemX.UseItemStyleForSubItems = False

            ' A 5-subitem row is padded to 6 and then overwritten. A fresh 1-subitem row gets five
            ' values appended, also ending at 6, so index 5 always exists for the red colouring.
            If ItemX.SubItems.Count = 5 Then
                ItemX.SubItems.Add(String.Empty)
            End If
            If ItemX.SubItems.Count = 6 Then
                ItemX.SubItems(1).Text = LastWriteTime
                ItemX.SubItems(2).Text = "-"
                ItemX.SubItems(3).Text = "-"
                ItemX.SubItems(4).Text = "-"
                ItemX.SubItems(5).Text = "非対応" & "(" & VerName & ")"
            Else
                ItemX.SubItems.Add(LastWriteTime)
                ItemX.SubItems.Add("-")
                ItemX.SubItems.Add("-")
                ItemX.SubItems.Add("-")
                ItemX.SubItems.Add("非対応" & "(" & VerName & ")")
            End If

            ItemX.SubItems(5).ForeColor = System.Drawing.Color.Red

        End If
    End Sub

    ''' <summary>
    ''' Returns its results through the ByRef arguments. All three are reset first, so any early
    ''' exit reports 0, 0 and an empty size.
    ''' </summary>
    Public Sub GetTotalFileCount(ByVal tmpAlbumPath As String,
                                           ByRef TotalPicNum As Integer, ByRef strPaperSizeInfo As String,
                                           ByRef TotalValidGroupNum As Integer)

        Dim lngPag As Integer
        Dim strGroupFolderPath As String
        Dim sizeFlag As String
        Dim VerName As String = String.Empty
        Dim flgPaperNoTemplate() As Boolean = Nothing
        Dim strGrName() As String = Nothing
        Dim pagPoint() As Integer = Nothing
        Dim lngPaperCount As Integer

        ' The album file's parent folder is the base for the group folders and data files. A
        ' separator is appended so names can be joined on directly.
        strGroupFolderPath = cDrawPicture.GetParentFolderPath(tmpAlbumPath)

        TotalValidGroupNum = 0
        TotalPicNum = 0
        strPaperSizeInfo = String.Empty
        If Not mFileOpenNewest.GetAlbumVersionName(tmpAlbumPath, VerName) Then
            Exit Sub
        End If

        If strGroupFolderPath.Substring(strGroupFolderPath.Length - 1, 1) <> cPublicVar.m_strPathSeparatorChar Then
            strGroupFolderPath = strGroupFolderPath & cPublicVar.m_strPathSeparatorChar
        End If

        If Not mFileOpenNewest.GetGroupAlbumDataInfo(tmpAlbumPath, TotalValidGroupNum, flgPaperNoTemplate,
                                                         strGrName, pagPoint, lngPaperCount, False) Then

            Exit Sub
        End If
        ' Albums whose version name is above "ProVer2.08.23" are read through their group layout.
        ' Older ones just count the images next to the album file and read the paper size from the
        ' album file itself.
        If mFileSave.IsVersionNameOver(VerName, "ProVer2.08.23", String.Empty) Then

            ' With several groups, the pictures in each existing group subfolder strGrName(0) to
            ' strGrName(lngPaperCount-1) are summed. This relies on strGrName having at least
            ' lngPaperCount entries.
            If TotalValidGroupNum > 1 Then
                '複数group
                For lngPag = 0 To lngPaperCount - 1
                    tmpAlbumPath = strGroupFolderPath & strGrName(lngPag)
                    tmpAlbumPath = tmpAlbumPath & cPublicVar.m_strPathSeparatorChar
                    If cAlbum1.DirectoryExists(tmpAlbumPath) Then
                        TotalPicNum = TotalPicNum + FileCount(tmpAlbumPath)
                    End If
                Next lngPag

                ' Pages are visited in pagPoint order, reading each group's data file. For
                ' example, if the first page gives size X and a later page gives Y, the result is
                ' "Xほか" and the loop stops. If every page gives X, the result is just X.
                For lngPag = 0 To lngPaperCount - 1
                    tmpAlbumPath = strGroupFolderPath & strGrName(pagPoint(lngPag)) & cPublicVar.m_strPathSeparatorChar &
                    strGrName(pagPoint(lngPag)) & mFileOpenNew.GetAlbumDataExt

                    If My.Computer.FileSystem.FileExists(tmpAlbumPath) Then

                        sizeFlag = cAlbumAddPreview.ReadAlbumDataPaperSizeAndOrientation(tmpAlbumPath)

                        If strPaperSizeInfo <> String.Empty Then
                            If strPaperSizeInfo <> sizeFlag Then
                                strPaperSizeInfo = strPaperSizeInfo & "ほか"
                                Exit For
                            End If
                        Else
                            strPaperSizeInfo = sizeFlag
                        End If
                    End If
                Next lngPag
            Else
                ' With one group, all pictures sit in the album folder. The paper size comes from
                ' the first data file that exists, in pagPoint order.
                TotalPicNum = FileCount(strGroupFolderPath)

                '複数xml
                For lngPag = 0 To lngPaperCount - 1
                    tmpAlbumPath = strGroupFolderPath & strGrName(pagPoint(lngPag)) & mFileOpenNew.GetAlbumDataExt
                    If My.Computer.FileSystem.FileExists(tmpAlbumPath) Then
                        strPaperSizeInfo = cAlbumAddPreview.ReadAlbumDataPaperSizeAndOrientation(tmpAlbumPath)
                        Exit For
                    End If
                Next lngPag
            End If
        Else
            TotalPicNum = FileCount(strGroupFolderPath)
            strPaperSizeInfo = cAlbumAddPreview.ReadAlbumDataPaperSizeAndOrientation(tmpAlbumPath)
        End If


    End Sub

    ''' <summary>
    ''' Counts only the top-level files in the folder whose extension matches one of the listed
    ''' image types. A missing folder or one with no such files gives 0.
    ''' </summary>
    Public Function FileCount(ByVal strFolderPath As String) As Integer
        Dim lngGG1() As String
        Dim i As Integer
        Dim Kakuchousi1 As String

        Dim lngCount As Integer = 0

        If strFolderPath.Substring(strFolderPath.Length - 1, 1) <> cPublicVar.m_strPathSeparatorChar Then
            strFolderPath = strFolderPath & cPublicVar.m_strPathSeparatorChar
        End If
        If cAlbum1.DirectoryExists(strFolderPath) Then
            lngGG1 = IO.Directory.GetFiles(strFolderPath, "*", System.IO.SearchOption.TopDirectoryOnly)
            If Not IsNothing(lngGG1) Then
                For i = 0 To lngGG1.Length - 1
                    Kakuchousi1 = cAlbum1.GetKAKUTYOSI(lngGG1(i))
                    ' The cases are uppercase with a leading dot, so this relies on GetKAKUTYOSI
                    ' returning extensions in that form, as the album-extension checks above also
                    ' do.
                    Select Case Kakuchousi1
                        Case ".JPG", ".JPEG", ".BMP", ".GIF", ".PNG", ".TIF", ".TIFF"
                            lngCount = lngCount + 1
                        Case ".HEIC", ".HEIF"         '3000～ 
                            lngCount = lngCount + 1
                    End Select
                Next i
            End If
        End If

        Return lngCount

    End Function

    ''' <summary>
    ''' Shows or hides the six tag and sticky-note menu items together, so they never end up in
    ''' mixed states.
    ''' </summary>
    Private Sub TagMenuVisibleChange(ByVal blnWk As Boolean)

        mnuFusen.Visible = blnWk
        mnuAddTagIndex.Visible = blnWk
        mnuAlbumTagCopy.Visible = blnWk
        mnuAlbumTagCut.Visible = blnWk
        mnuAlbumTagPaste.Visible = blnWk
        mnuAlbumTagDelete.Visible = blnWk

    End Sub

    ''' <summary>
    ''' Picks the redraw routine for the current m_FlagMode. Standard, thumbnail, album and folder
    ''' up-down modes use ScreenChange, viewer and split modes use ViewerChange, and album-only mode
    ''' uses OnlyAlbumShow. Any other mode does nothing.
    ''' </summary>
    Public Sub ScreenRefresh()
        If cPublicVar.m_FlagMode = cPublicVar.AlbumModeSelection.StandardMode Or
    cPublicVar.m_FlagMode = cPublicVar.AlbumModeSelection.ThumbnailMode Or
    cPublicVar.m_FlagMode = cPublicVar.AlbumModeSelection.AlbumMode Or
    cPublicVar.m_FlagMode = cPublicVar.AlbumModeSelection.FolderThumbnailUpDownMode Then

            ScreenChange(True)
        ElseIf cPublicVar.m_FlagMode = cPublicVar.AlbumModeSelection.ViewerMode Then
            ViewerChange(True)
        ElseIf cPublicVar.m_FlagMode = cPublicVar.AlbumModeSelection.OnlyAlbumMode Then
            OnlyAlbumShow()
        ElseIf cPublicVar.m_FlagMode = cPublicVar.AlbumModeSelection.AlbumSplitMode Then
            ViewerChange(True)
        End If
    End Sub

End Class
End Namespace

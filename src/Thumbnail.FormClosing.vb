' Decides whether the main thumbnail window may close and, once it may, saves the application's
' settings to text files. A close is refused while album data is being read or written. Otherwise
' the user is walked through saving an unsaved or changed album and a final yes/no check, or, when
' an error has been flagged, a backup of the album data is made sure to exist and a recovery note
' is shown. Once the close is accepted, the window geometry is recorded, the settings folder is
' created if needed, and the printer, favorites, recent-folder and option files are written in
' turn, each starting with a version line. Each file stands alone: a failure deletes only that
' file's partial output and moves on, and setting e.Cancel at any earlier step keeps the form open
' with no settings written.
Namespace FreePhotomasterPro.NET
Partial Public Class Thumbnail
  Inherits System.Windows.Forms.Form

  ''' <summary>
  ''' The result is given only through e.Cancel: True keeps the window open, and leaving it alone
  ''' lets the close go ahead. The settings files are written only on paths that reach the code
  ''' after the confirmation and error blocks, so every early Exit Sub either keeps the form open or
  ''' skips all persistence.
  ''' </summary>
  Private Sub Form1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
    Dim i As Integer
    ' One writer variable is reused for every file below, and each block sets it back to Nothing
    ' after closing it. This matters because each Catch tests Writer Is Nothing to decide whether
    ' there is an open stream to close.
    Dim Writer As System.IO.StreamWriter = Nothing
    Dim strOptionFilePath As String
    Dim strPrinterIniFilePath As String
    Dim strPDFPrinterIniFilePath As String
    Dim strPaperPrinterIniFilePath As String
    Dim strRecentFolderIniFilePath As String
    Dim strFavoriteFolderIniFilePath As String
    Dim strSettingFileSaveFolderPath As String
    Dim dtJPEGLimitDate As DateTime
    Dim strMessage As String

    ' Both early returns leave e.Cancel untouched and skip every prompt and every settings write.
    ' While either condition holds, closing the window never updates the ini files and never calls
    ' DeleteRegAlbumDataName.
    If FlagVBReportDLLExist = False Then Exit Sub
    If FlagInstall = True Then Exit Sub

    ' While an album is being saved or opened, the close is refused with a warning and the handler
    ' stops. No state is changed, so the user can try again once the busy flag is cleared.
    If m_FlagAlbumSaveOrOpenBusy = True Then
      System.Windows.Forms.MessageBox.Show("アルバムデータ入出力中のため終了できません。",
                                           "フリー版フォトマスターII Pro",
                                           MessageBoxButtons.OK,
                                           MessageBoxIcon.Warning)
      e.Cancel = True
      Exit Sub
    End If

    Dim tsb As ToolStripButton = Nothing
    Dim tsbR As ToolStripButton = Nothing
    ' The call must leave tsb non-Nothing, because tsb.Enabled is read below whenever the album
    ' has no file path; tsbR is not used again in this method.
    GetReDoUnDoToolButton(tsb, tsbR)
    ' The False branch is the normal interactive close. The Else branch at the bottom is the close
    ' after an error, which does not ask about saving and only reports whether the album backup
    ' can be restored.
    If m_FlagErrorRaised = False Then
      ' flagConfirmClose means nothing needs saving, so only a yes/no question is asked;
      ' flagCancelClose means the user backed out and the form must stay open. When both stay
      ' False, the close goes ahead with no further question.
      Dim flagConfirmClose As Boolean = False
      Dim flagCancelClose As Boolean = False
      ' An empty path means the album has never been saved to a file, so there is nothing to
      ' overwrite and the user must pick a location through frmAlbumSave.
      If GetAlbumFilePath() = String.Empty Then
        ' 試しに追加などし、保存していない状態で元に戻した場合も最後の状態を保存するか否か確認（通常は保存しない）
        If AlbumBlank() = False Or tsb.Enabled = True Then
          ' The beep marks the start of the save prompt; the same call is made in the branch for
          ' an album that already has a file path.
          MessageBeep(64)
          ' Both frmLastDoSave and frmAlbumSave report through the shared m_ReturnDialog field.
          ' The second dialog overwrites the first dialog's result.
          ' The dialogs are disposed here: on Mono one left to the finalizer at the exit can throw there.
          Call frmLastDoSave.ShowDialog()
          frmLastDoSave.Dispose()
          ' OK from frmLastDoSave means save first. A result other than OK or Cancel sets neither
          ' flag, so the window then closes with no save and no yes/no question.
          If m_ReturnDialog = DialogResult.OK Then
            frmAlbumSave.ShowDialog()
            frmAlbumSave.Dispose()
            If m_ReturnDialog = DialogResult.OK Then
              ' Only a value of 1 in m_ClosingSaveAsResult counts as a finished save. Any other
              ' value cancels the close and returns straight away, so the restore-after-cancel
              ' steps below are not run on this path.
              If m_ClosingSaveAsResult <> 1 Then
                e.Cancel = True
                Exit Sub
              End If
              Dim CurrentAlbumPath As String

              ' The path is read again after the save so that the message shows where the album
              ' actually went. The trailing separator is removed for display: with a separator of
              ' "\", a path ending in "Trip\" is shown ending in "Trip".
              CurrentAlbumPath = GetAlbumFilePath()
              ' The empty check protects the Substring call, since on an empty string Length - 1
              ' is -1 and Substring would throw.
              If CurrentAlbumPath <> String.Empty Then
                If CurrentAlbumPath.Substring(CurrentAlbumPath.Length - 1, 1) = m_strPathSeparatorChar Then
                  CurrentAlbumPath = CurrentAlbumPath.Substring(0, CurrentAlbumPath.Length - 1)
                End If
              End If
              ' The doubled quote marks inside the literal put real quote marks around the path in
              ' the message.
              strMessage = "現在のアルバムデータを、""" & CurrentAlbumPath & """に保存しました。"

              System.Windows.Forms.MessageBox.Show(strMessage,
                                                   "フリー版フォトマスターII Pro",
                                                   MessageBoxButtons.OK,
                                                   MessageBoxIcon.Information)
            Else
              ' Backing out of the save-location dialog keeps the window open rather than closing
              ' without a save.
              flagCancelClose = True
            End If
          ElseIf m_ReturnDialog = DialogResult.Cancel Then
            ' Cancel on the first dialog keeps the window open and also leads to the album-layout
            ' restore below.
            flagCancelClose = True
          End If
        Else
          ' With a blank album and nothing to undo, nothing can be lost, so only the plain exit
          ' confirmation is shown.
          flagConfirmClose = True
        End If
      Else
        ' For an album that already has a file path, only changes since the last save trigger the
        ' prompt. A clean album goes straight to the exit confirmation.
        If IsAlbumDirty() = True Then
          MessageBeep(64)
          Call frmLastDoSave.ShowDialog()
          frmLastDoSave.Dispose()
          If m_ReturnDialog = DialogResult.OK Then
            ' SaveAs is called with True, and its outcome is read from the shared field
            ' m_ClosingSaveAsResult rather than from a return value. As above, anything other than
            ' 1 cancels the close at once.
            Call SaveAs(True)
            If m_ClosingSaveAsResult <> 1 Then
              e.Cancel = True
              Exit Sub
            End If
          ElseIf m_ReturnDialog = DialogResult.Cancel Then
            flagCancelClose = True
          End If
        Else
          flagConfirmClose = True
        End If
      End If
      If flagConfirmClose = True Then
        strMessage = "フォトマスターII Pro(フリー版)を終了します。よろしいですか?" & Space(MaxStep) & vbCrLf & "(アルバムデータがある場合は保存確認を忘れずに)"

        Dim r As System.Windows.Forms.DialogResult
        ' Yes hides the form and lets the close continue. No turns into the same cancel path as
        ' backing out of a save dialog.
        r = System.Windows.Forms.MessageBox.Show(strMessage,
                                                 "フリー版フォトマスターII Pro",
                                                 MessageBoxButtons.YesNo,
                                                 MessageBoxIcon.Information)
        ' Repaints the area the message box covered before the form is either hidden or kept open.
        Me.Refresh() ' don't delete
        If r = DialogResult.No Then
          flagCancelClose = True
        Else
          ' The form is hidden before the long run of settings writes, so the window is gone while
          ' the files are still being saved.
          Me.Visible = False
        End If
      End If
      If flagCancelClose = True Then
        ' Cancelling here keeps the window open and returns before any settings file is written,
        ' so a cancelled close leaves every ini file as it was.
        e.Cancel = True
        System.Windows.Forms.Application.DoEvents()
        'E.Cancel = True時表示景色が乱れたのを避けるため追加
        If m_FlagBootFromFile = BootFileType.MM_ALBUMTYPE Then
          ' When the program was started from an album file, a cancelled close clears that album
          ' section and resets the boot flag to MM_NONETYPE, so a later close does not take this
          ' path again. The view is then rebuilt with LayoutChange(True), or frmAlbum is shown
          ' again when in split mode.
          ResetAlbumDataSection()
          m_FlagBootFromFile = BootFileType.MM_NONETYPE
          If m_FlagMode <> AlbumModeSelection.AlbumSplitMode Then
            Call LayoutChange(True)
          Else
            If m_FlagMode = AlbumModeSelection.AlbumSplitMode Then
              frmAlbum.Show()
            End If
          End If
        End If
        Exit Sub
      End If
    Else
      Dim blnOK As Boolean = False
      'バックアップファイルの存在チェック
      Dim strBackUpDataFilePath As String = m_AlbumTempDataParentFolderPath & "backupdata.alm"
      ' The backup file name is appended straight to m_AlbumTempDataParentFolderPath, so that path
      ' must already end with a separator. An existing backup is only validated; a missing one is
      ' created first and then validated, so blnOK always reflects a validation run.
      If My.Computer.FileSystem.FileExists(strBackUpDataFilePath) = True Then
        blnOK = IsAlbumBackUpDataValid()
      Else
        SaveMultiAlbumBackUpData()
        blnOK = IsAlbumBackUpDataValid()
      End If
      ' The backup object's busy flag is set before the message box and is not cleared again in
      ' this method.
      cAlbumBackUp.m_FlagBackupBusy = True
      ' blnOK only chooses the text: without a valid backup the user is told only that the program
      ' is closing, while with one they are also told that the album can be restored at the next
      ' start.
      If blnOK = False Then
        strMessage = "エラーが発生したためフォトマスターII Pro(フリー版)を終了します。"
      Else
        strMessage = "エラーが発生したためフォトマスターII Pro(フリー版)を終了します。" & Space(MaxStep) & vbCrLf &
                     "アルバムデータを復元できますので、次回起動時に表示される画面に従って復元して下さい。"
      End If
      System.Windows.Forms.MessageBox.Show(strMessage,
                                           "フリー版フォトマスターII Pro",
                                           MessageBoxButtons.OK,
                                           MessageBoxIcon.Information)
      ' On the error path the form is hidden without any confirmation, and e.Cancel is never set,
      ' so the close always goes ahead.
      Me.Visible = False
    End If
    ' Both the normal and error paths meet here, and only when the close is going ahead. Pending
    ' window messages are handled before the geometry is read.
    System.Windows.Forms.Application.DoEvents()

    ' A minimized state is never stored. m_ThumbnailWindowState keeps what it held before, so a
    ' window that was maximized and then minimized is saved as maximized.
    If Not (WindowState = FormWindowState.Minimized) Then
      m_ThumbnailWindowState = Me.WindowState
    End If
    ' The normal-state bounds are kept (Load applies them before the saved state).
    If WindowState = FormWindowState.Normal Then
      m_ThumbnailLeft = Me.Left
      m_ThumbnailTop = Me.Top
      m_ThumbnailWidth = Me.Width
      m_ThumbnailHeight = Me.Height
    End If

    ' If the settings folder cannot be created, the handler stops here. None of the five files is
    ' written, and DeleteRegAlbumDataName at the end is skipped too, although the close still goes
    ' ahead.
    strSettingFileSaveFolderPath = GetSettingFileFolderPath()
    If DirectoryExists(strSettingFileSaveFolderPath) = False Then
      Try
        My.Computer.FileSystem.CreateDirectory(strSettingFileSaveFolderPath)
      Catch ex As Exception
        Exit Sub
      End Try
    End If
    ' The separator is appended once here, and every ini path below is built by plain
    ' concatenation onto this value.
    strSettingFileSaveFolderPath = strSettingFileSaveFolderPath & m_strPathSeparatorChar
    strPrinterIniFilePath = strSettingFileSaveFolderPath & "PrinterStatus.ini"
    Try
      ' The False argument overwrites any old file. Layout: the version line, then three lines for
      ' each printer index (name, methods, manual). The loop bound comes from PrtDeviceName alone,
      ' so the other two arrays must be at least as long. Two printers give 1 + 2 × 3 = 7 lines.
      Writer = New System.IO.StreamWriter(strPrinterIniFilePath, False, GetPhotomasEncoding(strPrinterIniFilePath, EnumFileReadOrSave.MM_FileSave))

      Writer.WriteLine(NewVersion)

      For i = 0 To GetUbound(PrtDeviceName, 0)
        Writer.WriteLine(PrtDeviceName(i))
        Writer.WriteLine(PrtStatusMethods(i))
        Writer.WriteLine(PrtStatusManual(i))
      Next i
      Writer.Close()
      Writer = Nothing
    Catch
      ' On any failure the half-written file is closed and deleted, so the next start finds either
      ' a complete file or none. A failure to delete is swallowed so the remaining files still get
      ' written.
      If Not (Writer Is Nothing) Then
        Writer.Close()
        Writer = Nothing
      End If
      If My.Computer.FileSystem.FileExists(strPrinterIniFilePath) = True Then
        Try
          FileIO.FileSystem.DeleteFile(strPrinterIniFilePath, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently)
        Catch ex As Exception
        End Try
      End If
    End Try
    strPDFPrinterIniFilePath = strSettingFileSaveFolderPath & "PDFPrinter.ini"
    strPaperPrinterIniFilePath = strSettingFileSaveFolderPath & "Printer.ini"
    ' With the flag off, neither printer-quality file is written or deleted, so any copies from
    ' earlier runs stay as they were.
    If m_FlagPrintQualitySave = True Then
      Try
        ' CheckPDFPrinter runs inside the Try, so an exception from it also leads to the delete in
        ' the Catch. When the count is zero, no file is written and an existing one is left in
        ' place.
        CheckPDFPrinter()
        If PDFPrinterintKen > 0 Then
          Writer = New System.IO.StreamWriter(strPDFPrinterIniFilePath, False, GetPhotomasEncoding(strPDFPrinterIniFilePath, EnumFileReadOrSave.MM_FileSave))
          Writer.WriteLine(NewVersion)
          Writer.WriteLine(PDFPrinterintKen.ToString)
          ' The count is written before the entries and the loop is 1-based with i - 1 used as the
          ' index. A count of 2 reads indexes 0 and 1 and gives 2 + 2 × 3 = 8 lines.
          For i = 1 To PDFPrinterintKen
            Writer.WriteLine(PDFPrinterNameArray(i - 1))
            Writer.WriteLine(PDFPrintQualityForA4(i - 1).ToString)
            Writer.WriteLine(PDFPrintQualityForA3(i - 1).ToString)
          Next i
          Writer.Close()
          Writer = Nothing
        End If
      Catch
        ' Unlike the other Catch blocks, this one does not set Writer back to Nothing after
        ' closing it. The next block assigns Writer again before using it.
        If Not (Writer Is Nothing) Then
          Writer.Close()
        End If
        If My.Computer.FileSystem.FileExists(strPDFPrinterIniFilePath) = True Then
          Try
            FileIO.FileSystem.DeleteFile(strPDFPrinterIniFilePath, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently)
          Catch ex As Exception
          End Try
        End If
      End Try
      Try
        ' The paper-printer file follows the same layout as the PDF file: version, count, then a
        ' name line and two quality lines per printer.
        CheckPaperPrinter()
        If PaperPrinterIntKen > 0 Then
          Writer = New System.IO.StreamWriter(strPaperPrinterIniFilePath, False, GetPhotomasEncoding(strPaperPrinterIniFilePath, EnumFileReadOrSave.MM_FileSave))
          Writer.WriteLine(NewVersion)

          Writer.WriteLine(PaperPrinterIntKen.ToString)
          For i = 1 To PaperPrinterIntKen
            Writer.WriteLine(PaperPrinterNameArray(i - 1))
            Writer.WriteLine(PaperPrintQualityForA4(i - 1).ToString)
            Writer.WriteLine(PaperPrintQualityForA3(i - 1).ToString)
          Next i
          Writer.Close()
          Writer = Nothing
        End If
      Catch
        If Not (Writer Is Nothing) Then
          Writer.Close()
          Writer = Nothing
        End If
        If My.Computer.FileSystem.FileExists(strPaperPrinterIniFilePath) = True Then
          Try
            FileIO.FileSystem.DeleteFile(strPaperPrinterIniFilePath, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently)
          Catch ex As Exception
          End Try
        End If
      End Try
    End If

    strFavoriteFolderIniFilePath = strSettingFileSaveFolderPath & "FavoriteFolderFile.ini"
    Try
      ' Layout: version, favorite count, the two on/off flags, then for each favorite its real
      ' path, virtual path and registered name. Each of those three is passed through CheckstrText
      ' and followed by a line of "#" characters.
      Writer = New System.IO.StreamWriter(strFavoriteFolderIniFilePath, False, GetPhotomasEncoding(strFavoriteFolderIniFilePath, EnumFileReadOrSave.MM_FileSave))
      With Writer
        .WriteLine(NewVersion)
        .WriteLine(m_FavoriteintKen.ToString)
        .WriteLine(m_FlagFavoriteOnOff.ToString)
        .WriteLine(m_FlagAlbumFavoriteOnOff.ToString)
        ' A count of zero writes no entries even if the arrays still hold elements. Otherwise the
        ' loop runs to the upper bound of m_FavoriteRealPath, not to the count. Three favorites in
        ' arrays bounded at 2 give 4 + 3 × 6 = 22 lines.
        If m_FavoriteintKen > 0 Then
          For i = 0 To GetUbound(m_FavoriteRealPath, 0)
            .WriteLine(CheckstrText(m_FavoriteRealPath(i)))
            .WriteLine("###############")
            .WriteLine(CheckstrText(m_FavoriteVirtualPath(i)))
            .WriteLine("###############")
            .WriteLine(CheckstrText(m_FavoriteRegName(i)))
            .WriteLine("###############")
          Next i
        End If
        .Close()
      End With
      Writer = Nothing
    Catch
      If Not (Writer Is Nothing) Then
        Writer.Close()
        Writer = Nothing
      End If
      If My.Computer.FileSystem.FileExists(strFavoriteFolderIniFilePath) = True Then
        Try
          FileIO.FileSystem.DeleteFile(strFavoriteFolderIniFilePath, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently)
        Catch ex As Exception
        End Try
      End If
    End Try

    strRecentFolderIniFilePath = strSettingFileSaveFolderPath & "RecentFolder.ini"
    Try
      ' The file has five blocks after the version line: folder paths, virtual paths, album folder
      ' column 0, album virtual paths, then album folder column 1. Each value is followed by a "#"
      ' separator line, so a reader must read the blocks in this order.
      Writer = New System.IO.StreamWriter(strRecentFolderIniFilePath, False, GetPhotomasEncoding(strRecentFolderIniFilePath, EnumFileReadOrSave.MM_FileSave))
      Writer.WriteLine(NewVersion)
      With Writer
        For i = 0 To GetUbound(strRecentFolderPath, 0)
          .WriteLine(CheckstrText(strRecentFolderPath(i)))
          .WriteLine("###############")
        Next i
        For i = 0 To GetUbound(strRecentVirtualPath, 0)
          .WriteLine(CheckstrText(strRecentVirtualPath(i)))
          .WriteLine("###############")
        Next i
        For i = 0 To GetUbound(strRecentAlbumFolderPath, 0)
          ' strRecentAlbumFolderPath is two-dimensional. Its first dimension sets the row count
          ' for both column 0 here and column 1 in the fifth block.
          .WriteLine(CheckstrText(strRecentAlbumFolderPath(i, 0)))
          .WriteLine("###############")
        Next i
        For i = 0 To GetUbound(strRecentAlbumVirtualPath, 0)
          .WriteLine(CheckstrText(strRecentAlbumVirtualPath(i)))
          .WriteLine("###############")
        Next i
        For i = 0 To GetUbound(strRecentAlbumFolderPath, 0)
          .WriteLine(CheckstrText(strRecentAlbumFolderPath(i, 1)))
          .WriteLine("###############")
        Next i
        .Close()
      End With
      Writer = Nothing
    Catch
      If Not (Writer Is Nothing) Then
        Writer.Close()
        Writer = Nothing
      End If
      If My.Computer.FileSystem.FileExists(strRecentFolderIniFilePath) = True Then
        Try
          FileIO.FileSystem.DeleteFile(strRecentFolderIniFilePath, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently)
        Catch ex As Exception
        End Try
      End If
    End Try

    dtJPEGLimitDate = DateTime.Now()
    ' DateSerial drops the time of day, so only today's date at midnight is saved. It is written
    ' later with DateTime.ToString, whose format follows the current culture.
    dtJPEGLimitDate = DateSerial(dtJPEGLimitDate.Year, dtJPEGLimitDate.Month, dtJPEGLimitDate.Day)
    strOptionFilePath = strSettingFileSaveFolderPath & "Option.ini"
    ' For a template album, the tree-2 paths are put back to their saved earlier values before
    ' being written, so Option.ini stores those instead of the template's location.
    If m_AlbumDataKind = EnumAlbumDataKind.MM_AlbumTemplate Then
      m_Tree2LastVirtualPath = emOldTree2LastVirtualPath
      m_Tree2NodePath = emOldTree2NodePath
    End If
    ' These three locals keep their defaults of False, False and 0 unless the last-album-mode
    ' option is on. They are written near the end of the file either way.
    Dim flagFolderMimimized As Boolean
    Dim flagThumbNailMimimized As Boolean
    Dim blackpanelRow0 As Single
    Try
      ' With this flag off, Option.ini is neither written nor deleted, and the flow goes straight
      ' to DeleteRegAlbumDataName.
      If m_FlagWriteOptionFile = True Then
        ' Each Org value or m_PictValue is refreshed from the live setting only when its matching
        ' remember-last flag is on. Otherwise the file gets whatever that field already held.
        If m_FlagLastAlbumMode = True Then
          OrgFlagMode = m_FlagMode
          flagFolderMimimized = FlagFolderMinimized
          flagThumbNailMimimized = FlagThumbNailMinimized
          ' タイル表示・タブ表示・拡張表示ではない状態で画面を閉じる時にだけ最小化されている場合に正常な高さを記録する
          If (m_FlagMode = AlbumModeSelection.StandardMode Or
                m_FlagMode = AlbumModeSelection.ThumbnailMode Or
                m_FlagMode = AlbumModeSelection.AlbumMode Or
                m_FlagMode = AlbumModeSelection.FolderThumbnailUpDownMode) _
                AndAlso (FlagFolderMinimized Or FlagThumbNailMinimized) Then
            ' The height is only taken in the four plain modes listed, and only when a panel is
            ' minimized. The bound check keeps the mode from indexing past psBP0; if the mode
            ' number is above the upper bound, blackpanelRow0 stays 0.
            If CInt(m_FlagMode) <= GetUbound(psBP0, 0) Then
              blackpanelRow0 = psBP0(m_FlagMode)
            End If
          End If
        End If
        If m_FlagLastThumbNailMode = True Then
          OrgThumbNailMode = m_ThumbNailMode
        End If
        If m_FlagLastLayoutType = True Then
          OrgLayoutType = LayoutType
        End If
        If m_FlagLastThumbNailSize = True Then
          m_PictValue = UDValue
        End If

        ' Option.ini is purely positional: one value per line, read back by position. Adding,
        ' removing or moving any line shifts every value after it, so any change here must be
        ' matched in the code that reads the file.
        Writer = New System.IO.StreamWriter(strOptionFilePath, False, GetPhotomasEncoding(strOptionFilePath, EnumFileReadOrSave.MM_FileSave))
        With Writer
          .WriteLine(NewVersion) 'バージョン情報

          .WriteLine(m_FlagBMP.ToString)
          .WriteLine(m_FlagJPEG.ToString)
          .WriteLine(m_FlagGIF.ToString)
          .WriteLine(m_FlagPNG.ToString)

          ' Each tree block is a start-folder flag followed by four text values, each passed
          ' through CheckstrText and followed by a "#" separator line. The tree-2 block below has
          ' the same layout.
          .WriteLine(m_Tree1FlagStartFolder.ToString)
          .WriteLine(CheckstrText(m_Tree1NodePath))
          .WriteLine("###############")
          .WriteLine(CheckstrText(m_Tree1LastVirtualPath))
          .WriteLine("###############")
          .WriteLine(CheckstrText(m_Tree1HomeVirtualPath))
          .WriteLine("###############")
          .WriteLine(CheckstrText(m_Tree1HomeNodePath))
          .WriteLine("###############")

          .WriteLine(m_Tree2FlagStartFolder.ToString)
          .WriteLine(CheckstrText(m_Tree2NodePath))
          .WriteLine("###############")
          .WriteLine(CheckstrText(m_Tree2LastVirtualPath))
          .WriteLine("###############")
          .WriteLine(CheckstrText(m_Tree2HomeVirtualPath))
          .WriteLine("###############")
          .WriteLine(CheckstrText(m_Tree2HomeNodePath))
          .WriteLine("###############")

          ' After the mode come four groups of splitter values. Group i holds index i of sBP0,
          ' sTree1, sTree2 and sOptWH, so the four arrays are interleaved rather than written one
          ' after another.
          .WriteLine(CInt(OrgFlagMode).ToString)
          .WriteLine(sBP0(0).ToString)
          .WriteLine(sTree1(0).ToString)
          .WriteLine(sTree2(0).ToString)
          .WriteLine(sOptWH(0).ToString)
          .WriteLine(sBP0(1).ToString)
          .WriteLine(sTree1(1).ToString)
          .WriteLine(sTree2(1).ToString)
          .WriteLine(sOptWH(1).ToString)
          .WriteLine(sBP0(2).ToString)
          .WriteLine(sTree1(2).ToString)
          .WriteLine(sTree2(2).ToString)
          .WriteLine(sOptWH(2).ToString)
          .WriteLine(sBP0(3).ToString)
          .WriteLine(sTree1(3).ToString)
          .WriteLine(sTree2(3).ToString)
          .WriteLine(sOptWH(3).ToString)

          .WriteLine(m_PictValue.ToString)
          .WriteLine(m_FileSizeValue.ToString)


          ' Unlike the tree paths, this folder path is written without CheckstrText and without a
          ' separator line, so it takes exactly one line.
          .WriteLine(m_AlbumTempDataFolderPath) 'アルバムファイルの読み込み、書き込みに使うためのデータを保存する上位フォルダーパス

          ' Index 4 of sTree1 and sTree2 is written here, apart from indexes 0 to 3 above, so both
          ' arrays need at least five elements.
          .WriteLine(sTree1(4).ToString)
          .WriteLine(sTree2(4).ToString)
          .WriteLine(m_FlagExcelOpen.ToString)

          ' These two blocks repeat the first two blocks of RecentFolder.ini, using the same
          ' arrays and the same separator lines.
          For i = 0 To GetUbound(strRecentFolderPath, 0)
            .WriteLine(CheckstrText(strRecentFolderPath(i)))
            .WriteLine("###############")
          Next i
          For i = 0 To GetUbound(strRecentVirtualPath, 0)
            .WriteLine(CheckstrText(strRecentVirtualPath(i)))
            .WriteLine("###############")
          Next i
          .WriteLine(m_FlagUseCatalog.ToString)
          .WriteLine(m_CatalogFileValidTimeIndex.ToString)

          .WriteLine(m_FlagPageFolder.ToString)
          .WriteLine(m_FlagPageRoll.ToString)
          .WriteLine(m_FlagShowCover.ToString)
          .WriteLine(CInt(OrgLayoutType).ToString)
          .WriteLine(m_FlagSaveCover.ToString)
          .WriteLine(m_FlagTIFF.ToString)
          .WriteLine(CInt(m_PrintLayoutType).ToString)
          .WriteLine(sFavorite(0).ToString)
          .WriteLine(sFavorite(1).ToString)
          .WriteLine(sAlbumFavorite.ToString)

          .WriteLine(m_FlagShowFolder.ToString)
          .WriteLine(m_FlagExifDataShow.ToString)
          .WriteLine(m_FlagPrintQualitySave.ToString)
          .WriteLine(m_FlagStepByStepInput.ToString)
          .WriteLine(m_FlagAdobeNoticeShow.ToString)
          .WriteLine(CInt(OrgSortMethodType).ToString)
          .WriteLine(OrgFlagSortOrder.ToString)
          .WriteLine(m_FlagDPINoticeShow.ToString)

          .WriteLine(m_FlagShowPicNumOnOff.ToString)
          .WriteLine(CheckstrText(m_RegWordFolderPath))
          .WriteLine("###############")
          .WriteLine(CheckstrText(m_ExcelSaveFolderPath))
          .WriteLine("###############")
          .WriteLine(CheckstrText(m_MamezuOpenFolderPath))
          .WriteLine("###############")
          .WriteLine(CheckstrText(m_LayoutSettingFolderPath))
          .WriteLine("###############")
          ' The resize settings come as one option-target line, a panorama flag, then seven lines
          ' each for the picture and panorama sub-settings in the same field order, followed by
          ' the save, name and fix options.
          .WriteLine(CInt(m_ThumbNailResizeSetting.OptionTargetIndex).ToString)
          .WriteLine(m_ThumbNailResizeSetting.FlagPanoramaSetting.ToString)
          .WriteLine(m_ThumbNailResizeSetting.PicResizeSetting.OptionIndex.ToString)
          .WriteLine(m_ThumbNailResizeSetting.PicResizeSetting.bW.ToString)
          .WriteLine(m_ThumbNailResizeSetting.PicResizeSetting.bH.ToString)
          .WriteLine(CInt(m_ThumbNailResizeSetting.PicResizeSetting.SelectFileSizeType).ToString)
          .WriteLine(m_ThumbNailResizeSetting.PicResizeSetting.SaveQuality.ToString)
          .WriteLine(m_ThumbNailResizeSetting.PicResizeSetting.SaveFileSize.ToString)
          .WriteLine(m_ThumbNailResizeSetting.PicResizeSetting.IntRatioIndex.ToString)
          .WriteLine(m_ThumbNailResizeSetting.PanoramaResizeSetting.OptionIndex.ToString)
          .WriteLine(m_ThumbNailResizeSetting.PanoramaResizeSetting.bW.ToString)
          .WriteLine(m_ThumbNailResizeSetting.PanoramaResizeSetting.bH.ToString)
          .WriteLine(CInt(m_ThumbNailResizeSetting.PanoramaResizeSetting.SelectFileSizeType).ToString)
          .WriteLine(m_ThumbNailResizeSetting.PanoramaResizeSetting.SaveQuality.ToString)
          .WriteLine(m_ThumbNailResizeSetting.PanoramaResizeSetting.SaveFileSize.ToString)
          .WriteLine(m_ThumbNailResizeSetting.PanoramaResizeSetting.IntRatioIndex.ToString)
          .WriteLine(CInt(m_ThumbNailResizeSetting.OptionSaveIndex).ToString)
          .WriteLine(CInt(m_ThumbNailResizeSetting.OptionSaveNameIndex).ToString)
          .WriteLine(CInt(m_ThumbNailResizeSetting.FixIndex).ToString)
          .WriteLine(m_ThumbNailResizeSetting.strFix)
          .WriteLine(CheckstrText(m_ThumbNailResizeSetting.AnotherFolderPath))
          .WriteLine("###############")
          .WriteLine(m_ThumbNailResizeSetting.FlagJPG.ToString)
          .WriteLine(m_ThumbNailResizeSetting.FlagBMP.ToString)
          .WriteLine(m_ThumbNailResizeSetting.FlagTIF.ToString)
          .WriteLine(m_ThumbNailResizeSetting.FlagPNG.ToString)

          .WriteLine(m_ThumbNailResizeSetting.PicResizeSetting.FlagResizeOverDisable.ToString)
          .WriteLine(m_ThumbNailResizeSetting.PanoramaResizeSetting.FlagResizeOverDisable.ToString)
          .WriteLine(m_ThumbNailResizeSetting.PicResizeSetting.FlagResizeOverDisable.ToString)
          .WriteLine(m_ThumbNailResizeSetting.PanoramaResizeSetting.FlagResizeOverDisable.ToString)
          .WriteLine(m_ThumbNailResizeSetting.FlagTimeStampOn.ToString)
          .WriteLine(m_FlagDoAlbumBackUp.ToString)
          .WriteLine(m_BackUpIntervalIndex.ToString)
          .WriteLine(CInt(OrgThumbNailMode).ToString)
          .WriteLine(m_FlagBootCheckUpDate.ToString)
          .WriteLine(dtJPEGLimitDate.ToString)
          .WriteLine(m_FlagNoticeAfter.ToString)
          .WriteLine(m_FlagThumbViewOnOff.ToString)
          .WriteLine(m_FlagSaveExif.ToString)
          .WriteLine(m_FlagSaveExifThumbnail.ToString)
          .WriteLine(m_FlagPageSlideBarShow.ToString)
          .WriteLine(m_FlagPageViewShow.ToString)
          .WriteLine(CInt(m_FlagDisplayStyle).ToString)
          .WriteLine(CInt(m_FlagColStyle).ToString)
          .WriteLine(m_Col1TitleWidth.ToString)
          .WriteLine(m_Col1CommentWidth.ToString)
          .WriteLine(m_Col3TitleWidth.ToString)
          .WriteLine(m_Col3CommentWidth.ToString)
          .WriteLine(m_Col5TitleWidth.ToString)
          .WriteLine(m_Col5CommentWidth.ToString)
          .WriteLine(CInt(m_AlbumThumbNailSize).ToString)
          .WriteLine(m_ColPageLayoutNameWidth.ToString)
          .WriteLine(m_frmRegWordListLeft.ToString)
          .WriteLine(m_frmRegWordListTop.ToString)
          .WriteLine(m_frmRegWordListWidth.ToString)
          .WriteLine(m_frmRegWordListHeight.ToString)

          .WriteLine(CInt(m_frmRegWordListWindowState).ToString)
          .WriteLine(m_FlagDoExploreLikeSort.ToString)

          .WriteLine(CInt(m_MeasureType).ToString)
          .WriteLine(CInt(m_MeasureRow).ToString)
          .WriteLine(m_MeasureCol.ToString)
          .WriteLine(m_MeasureBackColorIndex.ToString)
          .WriteLine(m_MeasureLineColorIndex.ToString)
          .WriteLine(m_MeasureLineWeightIndex.ToString)
          .WriteLine(CInt(m_MeasurePenStyle).ToString)
          .WriteLine(CInt(m_MeasureBeginArrowHeadStyle).ToString)
          .WriteLine(CInt(m_MeasureArrowHeadSize).ToString)
          .WriteLine(CInt(m_MeasureEndArrowHeadStyle).ToString)
          .WriteLine(m_MeasureFontColorIndex.ToString)
          .WriteLine(m_MeasureFontNameIndex.ToString)
          .WriteLine(m_MeasureFontSizeIndex.ToString)
          .WriteLine(m_MeasureFontBoldIndex.ToString)
          .WriteLine(m_MeasureRowLength.ToString)
          .WriteLine(m_MeasureExtendLength.ToString)
          .WriteLine(m_MeasureFlagDrawMeasure.ToString)
          .WriteLine(m_MeasureFlagAttachPreFirstLineText.ToString)
          .WriteLine(m_MeasureFlagAttachPostFirstLineText.ToString)
          .WriteLine(m_MeasureFlagAttachPreSecondLineText.ToString)
          .WriteLine(m_MeasureFlagAttachPostSecondLineText.ToString)
          .WriteLine(m_MeasurePreFirstLineText)
          .WriteLine(m_MeasurePreSecondLineText)
          .WriteLine(m_MeasurePostFirstLineText)
          .WriteLine(m_MeasurePostSecondLineText)

          .WriteLine(m_PoleBackColorIndex.ToString)
          .WriteLine(m_PoleForeColorIndex.ToString)
          .WriteLine(m_PoleLineColorIndex.ToString)
          .WriteLine(m_PoleLineWeightIndex.ToString)
          .WriteLine(m_PoleWidth.ToString)
          .WriteLine(m_PoleInterval.ToString)
          .WriteLine(CInt(m_PolePenStyle).ToString)
          .WriteLine(m_StartColorIndex.ToString)
          .WriteLine(m_FlagEndRightAngle.ToString)
          .WriteLine(m_AddLineColorIndex.ToString)
          .WriteLine(m_AddLineWeightIndex.ToString)
          .WriteLine(CInt(m_AddLinePenStyle).ToString)

          .WriteLine(m_PoleMeasureBackColorIndex.ToString)
          .WriteLine(m_PoleMeasureForeColorIndex.ToString)
          .WriteLine(m_PoleMeasureLineColorIndex.ToString)
          .WriteLine(m_PoleMeasureLineWeightIndex.ToString)
          .WriteLine(m_PoleMeasureWidth.ToString)
          .WriteLine(m_PoleMeasureInterval.ToString)
          .WriteLine(CInt(m_PoleMeasurePenStyle).ToString)
          .WriteLine(m_MeasureStartColorIndex.ToString)
          .WriteLine(m_MeasureFlagEndRightAngle.ToString)
          .WriteLine(m_MeasureDecimal.ToString)
          .WriteLine(m_AlbumExtractSaveFolderPath)
          .WriteLine(CInt(m_AlbumExtractSaveTarget).ToString)
          .WriteLine(CInt(m_AlbumExtractSaveSize).ToString)
          .WriteLine(m_AlbumExtractSaveQuality.ToString)
          .WriteLine(m_AlbumSaveExt)

          .WriteLine(CInt(m_SubSampling).ToString)
          .WriteLine(CInt(m_AlbumExtractSubSampling).ToString)
          .WriteLine(m_SaveQuality.ToString)

          ' The window state and bounds recorded just after the close was accepted are saved here.
          .WriteLine(CInt(m_ThumbnailWindowState).ToString)

          .WriteLine(m_ThumbnailLeft.ToString)
          .WriteLine(m_ThumbnailTop.ToString)
          .WriteLine(m_ThumbnailWidth.ToString)
          .WriteLine(m_ThumbnailHeight.ToString)
          .WriteLine(m_ImageViewExifShow.ToString)
          .WriteLine(CInt(m_PicMovePos).ToString)
          .WriteLine(m_PicPageViewRow.ToString)
          .WriteLine(CInt(m_ImageViewWindowState).ToString)

          .WriteLine(m_ImageViewLeft.ToString)
          .WriteLine(m_ImageViewTop.ToString)
          .WriteLine(m_ImageViewWidth.ToString)
          .WriteLine(m_ImageViewHeight.ToString)

          .WriteLine(CInt(m_CommentInfoWindowState).ToString)

          .WriteLine(m_CommentInfoLeft.ToString)
          .WriteLine(m_CommentInfoTop.ToString)
          .WriteLine(m_CommentInfoWidth.ToString)
          .WriteLine(m_CommentInfoHeight.ToString)
          .WriteLine(CInt(m_frmAlbumWindowState).ToString)

          .WriteLine(m_frmAlbumLeft.ToString)
          .WriteLine(m_frmAlbumTop.ToString)
          .WriteLine(m_frmAlbumWidth.ToString)
          .WriteLine(m_frmAlbumHeight.ToString)
          .WriteLine(m_FlagThumbAddedTempMarker.ToString)
          .WriteLine(m_BKBoardStyleInfoFolderPath)
          .WriteLine(CheckstrText(m_ShortCutKeysFolderPath))
          .WriteLine("###############")
          .WriteLine(CheckstrText(m_AlbumTempDataParentFolderPath))
          .WriteLine("###############")
          .WriteLine(m_FlagShowGroupTitle.ToString)
          .WriteLine(m_FlagPageNumSequence.ToString)

          .WriteLine(CInt(m_frmAlbumThumbNailWindowState).ToString)
          .WriteLine(m_frmAlbumThumbNailLeft.ToString)
          .WriteLine(m_frmAlbumThumbNailTop.ToString)
          .WriteLine(m_frmAlbumThumbNailWidth.ToString)
          .WriteLine(m_frmAlbumThumbNailHeight.ToString)

          ' Exactly four list column widths are written, no matter how long ListColWidth is.
          For i = 0 To 3
            .WriteLine(ListColWidth(i).ToString)
          Next i

          ' CatalogModeColWidth2 holds running positions, and the gaps between neighbours are
          ' stored as widths. Entries 0, 120 and 300 give widths of 120 and 180. Six entries (0 to
          ' 5) are read, giving five lines.
          .WriteLine((CatalogModeColWidth2(1) - CatalogModeColWidth2(0)).ToString)
          .WriteLine((CatalogModeColWidth2(2) - CatalogModeColWidth2(1)).ToString)
          .WriteLine((CatalogModeColWidth2(3) - CatalogModeColWidth2(2)).ToString)
          .WriteLine((CatalogModeColWidth2(4) - CatalogModeColWidth2(3)).ToString)
          .WriteLine((CatalogModeColWidth2(5) - CatalogModeColWidth2(4)).ToString)
          .WriteLine(m_FlagPicAutoRotation.ToString)

          .WriteLine(m_BracketDrawStyle.PanelBrushColorIndex.ToString)
          .WriteLine(m_BracketDrawStyle.PicLineColorIndex.ToString)
          .WriteLine(m_BracketDrawStyle.PicLineWeightIndex.ToString)
          .WriteLine(CInt(m_BracketDrawStyle.PicLineStyle).ToString)
          .WriteLine(m_BracketDrawStyle.PicFontColorIndex.ToString)
          .WriteLine(m_RectDrawStyle.PanelBrushColorIndex.ToString)
          .WriteLine(m_RectDrawStyle.PicLineColorIndex.ToString)
          .WriteLine(m_RectDrawStyle.PicLineWeightIndex.ToString)
          .WriteLine(CInt(m_RectDrawStyle.PicLineStyle).ToString)
          .WriteLine(m_RectDrawStyle.PicFontColorIndex.ToString)
          .WriteLine(m_PolygonDrawStyle.PanelBrushColorIndex.ToString)
          .WriteLine(m_PolygonDrawStyle.PicLineColorIndex.ToString)
          .WriteLine(m_PolygonDrawStyle.PicLineWeightIndex.ToString)
          .WriteLine(CInt(m_PolygonDrawStyle.PicLineStyle).ToString)
          .WriteLine(m_PolygonDrawStyle.PicFontColorIndex.ToString)
          .WriteLine(m_TextBoxDrawStyle.PanelBrushColorIndex.ToString)
          .WriteLine(m_TextBoxDrawStyle.PicLineColorIndex.ToString)
          .WriteLine(m_TextBoxDrawStyle.PicLineWeightIndex.ToString)
          .WriteLine(CInt(m_TextBoxDrawStyle.PicLineStyle).ToString)
          .WriteLine(m_TextBoxDrawStyle.PicFontColorIndex.ToString)
          .WriteLine(m_LineDrawStyle.PanelBrushColorIndex.ToString)
          .WriteLine(m_LineDrawStyle.PicLineColorIndex.ToString)
          .WriteLine(m_LineDrawStyle.PicLineWeightIndex.ToString)
          .WriteLine(CInt(m_LineDrawStyle.PicLineStyle).ToString)
          .WriteLine(m_LineDrawStyle.PicFontColorIndex.ToString)
          .WriteLine(CInt(m_LineDrawStyle.ArrowHeadStyle.tmBeginArrowHeadStyle).ToString)
          .WriteLine(CInt(m_LineDrawStyle.ArrowHeadStyle.tmBeginArrowHeadSize).ToString)
          .WriteLine(CInt(m_LineDrawStyle.ArrowHeadStyle.tmEndArrowHeadStyle).ToString)
          .WriteLine(CInt(m_LineDrawStyle.ArrowHeadStyle.tmEndArrowHeadSize).ToString)
          .WriteLine(m_FlagUseExifPic.ToString)
          ' Only column 0 of the two-dimensional order table is saved, one line per row, with the
          ' row count taken from its first dimension.
          For i = 0 To GetUbound(tempAlbumShowSelectOrders, 0)
            .WriteLine(CInt(tempAlbumShowSelectOrders(i, 0)).ToString)
          Next i

          .WriteLine(CInt(m_frmThumbNailReNameWindowState).ToString)
          .WriteLine(m_frmThumbNailReNameWidth.ToString)
          .WriteLine(m_frmThumbNailReNameHeight.ToString)
          .WriteLine(m_frmThumbNailReNameLeft.ToString)
          .WriteLine(m_frmThumbNailReNameTop.ToString)
          .WriteLine(m_FlagThumbNailReNamePreview.ToString)
          .WriteLine(m_FlagThumbNailReNameResetEnable.ToString)

          ' The number of lines here follows the current upper bound of m_ReNameColumnWidth, so a
          ' change in that array's length shifts every later position in the file.
          For i = 0 To GetUbound(m_ReNameColumnWidth, 0)
            .WriteLine(m_ReNameColumnWidth(i).ToString)
          Next i
          .WriteLine(CInt(m_ReNameFileSelect).ToString)
          .WriteLine(CInt(m_ToolBarSize).ToString)
          .WriteLine(m_ThumbnailScrollRows.ToString)
          .WriteLine(m_FlagPicScaleWheelDirection.ToString)
          .WriteLine(m_FlagPageMoveWheelDirection.ToString)

          ' The four remember-last flags come first, then the minimized states and panel height
          ' captured at the start of the Try.
          .WriteLine(m_FlagLastAlbumMode.ToString)
          .WriteLine(m_FlagLastThumbNailMode.ToString)
          .WriteLine(m_FlagLastLayoutType.ToString)
          .WriteLine(m_FlagLastThumbNailSize.ToString)
          .WriteLine(flagFolderMimimized.ToString)
          .WriteLine(flagThumbNailMimimized.ToString)
          .WriteLine(blackpanelRow0.ToString)
          .WriteLine(CInt(m_frmExifShowWindowState).ToString)
          .WriteLine(m_frmExifShowWidth.ToString)
          .WriteLine(m_frmExifShowHeight.ToString)
          .WriteLine(m_frmExifShowLeft.ToString)
          .WriteLine(m_frmExifShowTop.ToString)

          .WriteLine(m_frmGPSAddLeft.ToString)
          .WriteLine(m_frmGPSAddTop.ToString)
          .WriteLine(m_FlagTCAlternated.ToString)
          .WriteLine(m_FlagExcludePicReName.ToString)

          .WriteLine(CInt(m_IndexSize).ToString)
          .WriteLine(CInt(m_IndexContents).ToString)
          .WriteLine(m_IndexFontName.ToString)
          .WriteLine(m_IndexFontBold.ToString)
          .WriteLine(m_IndexFontSize.ToString)
          .WriteLine(m_IndexFontColorIndex.ToString)

          .WriteLine(m_ReservedTagIndexInfo.tmpTagFontName.ToString)
          .WriteLine(m_ReservedTagIndexInfo.tmpTagFontBold.ToString)
          .WriteLine(m_ReservedTagIndexInfo.tmpTagFontSize.ToString)
          .WriteLine(m_ReservedTagIndexInfo.tmpTagFontColorIndex.ToString)
          .WriteLine(CInt(m_ReservedTagIndexInfo.tmpTagSize).ToString)

          .WriteLine(m_SorterInfo.Column.ToString)
          .WriteLine(CInt(m_SorterInfo.SortOrder).ToString)

          .WriteLine(m_MeasureSubLineAngle.ToString)
          .WriteLine(m_MeasureFlagCheckSubLineAngle.ToString)

          .WriteLine(m_ExcelAlphaBlend.ToString)

          .WriteLine(m_FlagGroupTitleShowNum.ToString)
          .WriteLine(m_PageNumFormat)


          .WriteLine(CInt(m_BackUpMethod).ToString)
          .WriteLine(m_FullBackUpFolderPath)
          .WriteLine(CInt(m_LayoutSettingWindowState).ToString)
          .WriteLine(m_LayoutSettingLeft.ToString)
          .WriteLine(m_LayoutSettingTop.ToString)
          .WriteLine(m_LayoutSettingWidth.ToString)
          .WriteLine(m_LayoutSettingHeight.ToString)
          .WriteLine(m_FlagThumbNailAutoRotation.ToString)
          .WriteLine(m_SlideShowInterval.ToString)
          .WriteLine(m_LeadBackColorIndex.ToString)
          .WriteLine(m_LeadFontNameIndex.ToString)
          .WriteLine(m_LeadFontBoldIndex.ToString)
          .WriteLine(m_LeadFontSizeIndex.ToString)
          .WriteLine(m_LeadFontColorIndex.ToString)
          .WriteLine(m_LeadLineColorIndex.ToString)
          .WriteLine(m_LeadLineWeightIndex.ToString)
          .WriteLine(CInt(m_LeadPenStyle).ToString)
          .WriteLine(CInt(m_LeadBeginArrowHeadStyle).ToString)
          .WriteLine(CInt(m_LeadBeginArrowHeadSize).ToString)
          .WriteLine(m_LeadW1.ToString)
          .WriteLine(m_LeadW2.ToString)
          .WriteLine(m_LeadT.ToString)
          .WriteLine(m_LeadStringBackColorIndex.ToString)
          .WriteLine(m_LeadStringFontNameIndex.ToString)
          .WriteLine(m_LeadStringFontBoldIndex.ToString)
          .WriteLine(m_LeadStringFontSizeIndex.ToString)
          .WriteLine(m_LeadStringFontColorIndex.ToString)
          .WriteLine(m_LeadStringAngle.ToString)
          .WriteLine(m_FlagEllipseSameWidthHeight.ToString)
          .WriteLine(CInt(m_ThumbNailWheel).ToString)
          .WriteLine(CInt(m_ImageViewWheel).ToString)
          .WriteLine(CInt(m_ImageViewCtrlWheel).ToString)
          .WriteLine(CInt(m_CommentInfoWheel).ToString)
          .WriteLine(CInt(m_CommentInfoCtrlWheel).ToString)
          .WriteLine(CInt(m_AlbumWheel).ToString)
          .WriteLine(CInt(m_AlbumCtrlWheel).ToString)
          .WriteLine(CInt(m_AlbumShiftWheel).ToString)
          .WriteLine(m_AlbumTemplateFolderPath)
          .WriteLine(m_AlbumTemplateVirtualFolderPath)
          .WriteLine(m_PicQualityIndex.ToString)
          .WriteLine(m_AlbumFolderPath)
          .WriteLine(CInt(m_PicSizeUnit).ToString)
          .WriteLine(m_frmFillBorderOptionLeft.ToString)
          .WriteLine(m_frmFillBorderOptionTop.ToString)
          .WriteLine(m_FillBoderOption.FlagDrawBorder.ToString)
          .WriteLine(m_FillBoderOption.BorederLineColor.ToString)
          .WriteLine(m_FillBoderOption.FillColor.ToString)
          .WriteLine(m_FillBoderOption.BorderLineWeightIndex.ToString)
          .WriteLine(m_FillBoderOption.FlagFill.ToString)
          .WriteLine(CInt(m_FillBoderOption.FillStyle).ToString)
          .WriteLine(m_FillBoderOption.HATCHStyle.ToString)
          .WriteLine(CInt(m_frmMakePanoramaWindowState).ToString)
          .WriteLine(m_frmMakePanoramaLeft.ToString)
          .WriteLine(m_frmMakePanoramaTop.ToString)
          .WriteLine(m_frmMakePanoramaWidth.ToString)
          .WriteLine(m_frmMakePanoramaHeight.ToString)

          .WriteLine(CInt(m_frmPanoramaPreviewWindowState).ToString)
          .WriteLine(m_frmPanoramaPreviewLeft.ToString)
          .WriteLine(m_frmPanoramaPreviewTop.ToString)
          .WriteLine(m_frmPanoramaPreviewWidth.ToString)
          .WriteLine(m_frmPanoramaPreviewHeight.ToString)

          .WriteLine(CInt(m_frmPanoramaSaveWindowState).ToString)
          .WriteLine(m_frmPanoramaSaveLeft.ToString)
          .WriteLine(m_frmPanoramaSaveTop.ToString)
          .WriteLine(m_frmPanoramaSaveWidth.ToString)
          .WriteLine(m_frmPanoramaSaveHeight.ToString)

          .WriteLine(m_PanoramaThumbNailIndex.ToString)
          .WriteLine(m_PanoramaOpenFolderPath)
          .WriteLine(m_PanoramaSaveFolderPath)
          .WriteLine(m_AlbumSaveParentFolderPath)
          .WriteLine(m_AlbumFrameSaveParentFolderPath)

          .WriteLine(m_OptPicInfoIndex.ToString)
          .WriteLine(m_OptInsertTargetIndex.ToString)
          .WriteLine(m_SATUEIBIFormatIndex.ToString)
          .WriteLine(m_CheckPrefixIndex.ToString)
          .WriteLine(m_strPrefix)
          .WriteLine(m_SATUEIBIArrangeIndex.ToString)
          .WriteLine(m_strFormat)
          .WriteLine(m_AlphaBlend.ToString)
          .WriteLine(m_SATUEIBIFontNameIndex.ToString)
          .WriteLine(m_SATUEIBIFlagFontBold.ToString)
          .WriteLine(m_SATUEIBIFontSizeIndex.ToString)
          .WriteLine(m_SATUEIBIBackColorIndex.ToString)
          .WriteLine(m_SATUEIBIFontColorIndex.ToString)
          .WriteLine(CInt(m_frmBKBoardSettingWindowState).ToString)
          .WriteLine(m_frmBKBoardSettingLeft.ToString)
          .WriteLine(m_frmBKBoardSettingTop.ToString)
          .WriteLine(m_frmBKBoardSettingWidth.ToString)
          .WriteLine(m_frmBKBoardSettingHeight.ToString)

          .WriteLine(m_PaperPrinterAlphaBlendAdjust.ToString)
          .WriteLine(m_PDFPrinterAlphaBlendAdjust.ToString)
          .WriteLine(m_ExcelSaveAlphaBlendAdjust.ToString)
          .WriteLine(m_AlphaBlendPercent.ToString)
          .WriteLine(CInt(m_frmBKBoardAutoShapeWindowState).ToString)
          .WriteLine(m_frmBKBoardAutoShapeWidth.ToString)
          .WriteLine(m_frmBKBoardAutoShapeHeight.ToString)
          .WriteLine(m_frmBKBoardAutoShapeLeft.ToString)
          .WriteLine(m_frmBKBoardAutoShapeTop.ToString)

          .WriteLine(m_FlagCheckPicAddedOnChangeGroup.ToString)
          .WriteLine(m_FlagCheckPicAddedOnReadAlbum.ToString)

          .WriteLine(m_frmObjectFormatLeft.ToString)
          .WriteLine(m_frmObjectFormatTop.ToString)

          .WriteLine(m_OptionSettingFolderPath)
          .WriteLine(m_PackageSettingFolderPath)

          ' Column 0 of the recent album folders appears here with separators. Column 1 comes
          ' further down without CheckstrText and without separators, so each of its entries takes
          ' one line.
          For i = 0 To GetUbound(strRecentAlbumFolderPath, 0)
            .WriteLine(CheckstrText(strRecentAlbumFolderPath(i, 0)))
            .WriteLine("###############")
          Next i
          .WriteLine(m_LogoOpenFolderPath)
          .WriteLine(m_frmHeaderEditLeft.ToString)
          .WriteLine(m_frmHeaderEditTop.ToString)
          .WriteLine(m_frmFooterEditLeft.ToString)
          .WriteLine(m_frmFooterEditTop.ToString)
          .WriteLine(m_frmAlbumPreviewLeft.ToString)
          .WriteLine(m_frmAlbumPreviewTop.ToString)
          .WriteLine(m_LogoSaveFolderPath)
          .WriteLine(m_FlagNaviShow.ToString)
          .WriteLine(m_FlagCommentInfoShowTopMost.ToString)
          .WriteLine(m_MozaicSize.ToString)
          .WriteLine(m_BlurZone.ToString)
          .WriteLine(m_AlbumResizeStandardSetting.OptionIndex.ToString)
          .WriteLine(CInt(m_AlbumResizeStandardSetting.SelectFileSizeType).ToString)
          .WriteLine(m_AlbumResizeStandardSetting.SaveQuality.ToString)
          .WriteLine(m_AlbumResizeStandardSetting.SaveFileSize.ToString)
          .WriteLine(m_AlbumResizeAutoSetting.OptionIndex.ToString)
          .WriteLine(CInt(m_AlbumResizeAutoSetting.SelectFileSizeType).ToString)
          .WriteLine(m_AlbumResizeAutoSetting.SaveQuality.ToString)
          .WriteLine(m_AlbumResizeAutoSetting.SaveFileSize.ToString)
          .WriteLine(m_AlbumResizeUserSetting.OptionIndex.ToString)
          .WriteLine(m_AlbumResizeUserSetting.bW.ToString)
          .WriteLine(m_AlbumResizeUserSetting.bH.ToString)
          .WriteLine(CInt(m_AlbumResizeUserSetting.SelectFileSizeType).ToString)
          .WriteLine(m_AlbumResizeUserSetting.SaveQuality.ToString)
          .WriteLine(m_AlbumResizeUserSetting.SaveFileSize.ToString)
          .WriteLine(CInt(m_AlbumResizeAuto_UserSetting))
          .WriteLine(m_FlagShowAlbumDataNumOnOff.ToString)
          .WriteLine(m_FlagExcelSaveAsJPEG.ToString)
          ' The user format strings are written raw with no separator lines, one line per element
          ' up to the array's upper bound.
          For i = 0 To GetUbound(m_PicNumUserFormatArray, 0)
            .WriteLine(m_PicNumUserFormatArray(i))
          Next i
          .WriteLine(m_PicNumUserFormatArrayRecentIndex.ToString)
          For i = 0 To GetUbound(strRecentAlbumVirtualPath, 0)
            .WriteLine(CheckstrText(strRecentAlbumVirtualPath(i)))
            .WriteLine("###############")
          Next i
          .WriteLine(m_Splitter7Panel2Height.ToString)
          .WriteLine(m_FlagSplit7Panel2Minimized.ToString)
          .WriteLine(m_frmRegWordLeft.ToString)
          .WriteLine(m_frmRegWordTop.ToString)
          For i = 0 To GetUbound(strRecentAlbumFolderPath, 0)
            .WriteLine(strRecentAlbumFolderPath(i, 1))
          Next i
          .WriteLine(m_PanoramaOrgPicSaveFolderName)
          .WriteLine(m_MaxReDoUnDoCount.ToString)
          .WriteLine(m_AutoLevelCorrectConditionFolderPath)
          .WriteLine(m_FlagCopyOrgThumbNailPic.ToString)

          .WriteLine(m_frmCoverItemEditLeft.ToString)
          .WriteLine(m_frmCoverItemEditTop.ToString)
          .WriteLine(m_frmCoverItemChangeLeft.ToString)
          .WriteLine(m_frmCoverItemChangeTop.ToString)
          .WriteLine(m_frmCoverItemAddOrInsertLeft.ToString)
          .WriteLine(m_frmCoverItemAddOrInsertTop.ToString)

          .WriteLine(m_frmCoverLeft.ToString)
          .WriteLine(m_frmCoverTop.ToString)

          .WriteLine(m_frmThumbNailPicEditLeft.ToString)
          .WriteLine(m_frmThumbNailPicEditTop.ToString)
          .WriteLine(m_frmThumbNailPicEditWidth.ToString)
          .WriteLine(m_frmThumbNailPicEditHeight.ToString)
          .WriteLine(CInt(m_frmThumbNailPicEditWindowState).ToString)
          .WriteLine(m_ThumbNailPicEditBackColor.ToString)
          .WriteLine(m_ThumbNailBracketDrawStyle.PanelBrushColorIndex.ToString)
          .WriteLine(m_ThumbNailBracketDrawStyle.PicLineColorIndex.ToString)
          .WriteLine(m_ThumbNailBracketDrawStyle.PicLineWeightIndex.ToString)
          .WriteLine(CInt(m_ThumbNailBracketDrawStyle.PicLineStyle).ToString)
          .WriteLine(m_ThumbNailBracketDrawStyle.PicFontColorIndex.ToString)
          .WriteLine(m_ThumbNailBracketDrawStyle.FontNameIndex.ToString)
          .WriteLine(m_ThumbNailBracketDrawStyle.FontSize.ToString)
          .WriteLine(m_ThumbNailRectDrawStyle.PanelBrushColorIndex.ToString)
          .WriteLine(m_ThumbNailRectDrawStyle.PicLineColorIndex.ToString)
          .WriteLine(m_ThumbNailRectDrawStyle.PicLineWeightIndex.ToString)
          .WriteLine(CInt(m_ThumbNailRectDrawStyle.PicLineStyle).ToString)
          .WriteLine(m_ThumbNailRectDrawStyle.PicFontColorIndex.ToString)
          .WriteLine(m_ThumbNailRectDrawStyle.FontNameIndex.ToString)
          .WriteLine(m_ThumbNailRectDrawStyle.FontSize.ToString)
          .WriteLine(m_ThumbNailPolygonDrawStyle.PanelBrushColorIndex.ToString)
          .WriteLine(m_ThumbNailPolygonDrawStyle.PicLineColorIndex.ToString)
          .WriteLine(m_ThumbNailPolygonDrawStyle.PicLineWeightIndex.ToString)
          .WriteLine(CInt(m_ThumbNailPolygonDrawStyle.PicLineStyle).ToString)
          .WriteLine(m_ThumbNailPolygonDrawStyle.PicFontColorIndex.ToString)
          .WriteLine(m_ThumbNailPolygonDrawStyle.FontNameIndex.ToString)
          .WriteLine(m_ThumbNailPolygonDrawStyle.FontSize.ToString)
          .WriteLine(m_ThumbNailTextBoxDrawStyle.PanelBrushColorIndex.ToString)
          .WriteLine(m_ThumbNailTextBoxDrawStyle.PicLineColorIndex.ToString)
          .WriteLine(m_ThumbNailTextBoxDrawStyle.PicLineWeightIndex.ToString)
          .WriteLine(CInt(m_ThumbNailTextBoxDrawStyle.PicLineStyle).ToString)
          .WriteLine(m_ThumbNailTextBoxDrawStyle.PicFontColorIndex.ToString)
          .WriteLine(m_ThumbNailTextBoxDrawStyle.FontNameIndex.ToString)
          .WriteLine(m_ThumbNailTextBoxDrawStyle.FontSize.ToString)
          .WriteLine(m_ThumbNailLineDrawStyle.PanelBrushColorIndex.ToString)
          .WriteLine(m_ThumbNailLineDrawStyle.PicLineColorIndex.ToString)
          .WriteLine(m_ThumbNailLineDrawStyle.PicLineWeightIndex.ToString)
          .WriteLine(CInt(m_ThumbNailLineDrawStyle.PicLineStyle).ToString)
          .WriteLine(m_ThumbNailLineDrawStyle.PicFontColorIndex.ToString)
          .WriteLine(m_ThumbNailLineDrawStyle.FontNameIndex.ToString)
          .WriteLine(m_ThumbNailLineDrawStyle.FontSize.ToString)
          .WriteLine(CInt(m_ThumbNailLineDrawStyle.ArrowHeadStyle.tmBeginArrowHeadStyle).ToString)
          .WriteLine(CInt(m_ThumbNailLineDrawStyle.ArrowHeadStyle.tmBeginArrowHeadSize).ToString)
          .WriteLine(CInt(m_ThumbNailLineDrawStyle.ArrowHeadStyle.tmEndArrowHeadStyle).ToString)
          .WriteLine(CInt(m_ThumbNailLineDrawStyle.ArrowHeadStyle.tmEndArrowHeadSize).ToString)

          .WriteLine(CInt(m_ThumbNailMeasureType).ToString)
          .WriteLine(CInt(m_ThumbNailMeasureRow).ToString)
          .WriteLine(m_ThumbNailMeasureCol.ToString)
          .WriteLine(m_ThumbNailMeasureBackColorIndex.ToString)
          .WriteLine(m_ThumbNailMeasureLineColorIndex.ToString)
          .WriteLine(m_ThumbNailMeasureLineWeightIndex.ToString)
          .WriteLine(CInt(m_ThumbNailMeasurePenStyle).ToString)
          .WriteLine(CInt(m_ThumbNailMeasureBeginArrowHeadStyle).ToString)
          .WriteLine(CInt(m_ThumbNailMeasureArrowHeadSize).ToString)
          .WriteLine(CInt(m_ThumbNailMeasureEndArrowHeadStyle).ToString)
          .WriteLine(m_ThumbNailMeasureFontColorIndex.ToString)
          .WriteLine(m_ThumbNailMeasureFontNameIndex.ToString)
          .WriteLine(m_ThumbNailMeasureFontSizeIndex.ToString)
          .WriteLine(m_ThumbNailMeasureFontBoldIndex.ToString)
          .WriteLine(m_ThumbNailMeasureRowLength.ToString)
          .WriteLine(m_ThumbNailMeasureExtendLength.ToString)
          .WriteLine(m_ThumbNailMeasureFlagDrawMeasure.ToString)
          .WriteLine(m_ThumbNailMeasureFlagAttachPreFirstLineText.ToString)
          .WriteLine(m_ThumbNailMeasureFlagAttachPostFirstLineText.ToString)
          .WriteLine(m_ThumbNailMeasureFlagAttachPreSecondLineText.ToString)
          .WriteLine(m_ThumbNailMeasureFlagAttachPostSecondLineText.ToString)
          .WriteLine(m_ThumbNailMeasurePreFirstLineText)
          .WriteLine(m_ThumbNailMeasurePreSecondLineText)
          .WriteLine(m_ThumbNailMeasurePostFirstLineText)
          .WriteLine(m_ThumbNailMeasurePostSecondLineText)

          .WriteLine(m_ThumbNailPoleBackColorIndex.ToString)
          .WriteLine(m_ThumbNailPoleForeColorIndex.ToString)
          .WriteLine(m_ThumbNailPoleLineColorIndex.ToString)
          .WriteLine(m_ThumbNailPoleLineWeightIndex.ToString)
          .WriteLine(m_ThumbNailPoleWidth.ToString)
          .WriteLine(m_ThumbNailPoleInterval.ToString)
          .WriteLine(CInt(m_ThumbNailPolePenStyle).ToString)
          .WriteLine(m_ThumbNailStartColorIndex.ToString)
          .WriteLine(m_ThumbNailFlagEndRightAngle.ToString)
          .WriteLine(m_ThumbNailPoleMeasureBackColorIndex.ToString)
          .WriteLine(m_ThumbNailPoleMeasureForeColorIndex.ToString)
          .WriteLine(m_ThumbNailPoleMeasureLineColorIndex.ToString)
          .WriteLine(m_ThumbNailPoleMeasureLineWeightIndex.ToString)
          .WriteLine(m_ThumbNailPoleMeasureWidth.ToString)
          .WriteLine(m_ThumbNailPoleMeasureInterval.ToString)
          .WriteLine(CInt(m_ThumbNailPoleMeasurePenStyle).ToString)
          .WriteLine(m_ThumbNailMeasureStartColorIndex.ToString)
          .WriteLine(m_ThumbNailMeasureFlagEndRightAngle.ToString)
          .WriteLine(m_ThumbNailMeasureDecimal.ToString)
          .WriteLine(m_ThumbNailLeadBackColorIndex.ToString)
          .WriteLine(m_ThumbNailLeadFontNameIndex.ToString)
          .WriteLine(m_ThumbNailLeadFontBoldIndex.ToString)
          .WriteLine(m_ThumbNailLeadFontSizeIndex.ToString)
          .WriteLine(m_ThumbNailLeadFontColorIndex.ToString)
          .WriteLine(m_ThumbNailLeadLineColorIndex.ToString)
          .WriteLine(m_ThumbNailLeadLineWeightIndex.ToString)
          .WriteLine(CInt(m_ThumbNailLeadPenStyle).ToString)
          .WriteLine(CInt(m_ThumbNailLeadBeginArrowHeadStyle).ToString)
          .WriteLine(CInt(m_ThumbNailLeadBeginArrowHeadSize).ToString)
          .WriteLine(m_ThumbNailLeadW1.ToString)
          .WriteLine(m_ThumbNailLeadW2.ToString)
          .WriteLine(m_ThumbNailLeadT.ToString)
          .WriteLine(m_ThumbNailLeadStringBackColorIndex.ToString)
          .WriteLine(m_ThumbNailLeadStringFontNameIndex.ToString)
          .WriteLine(m_ThumbNailLeadStringFontBoldIndex.ToString)
          .WriteLine(m_ThumbNailLeadStringFontSizeIndex.ToString)
          .WriteLine(m_ThumbNailLeadStringFontColorIndex.ToString)
          .WriteLine(m_ThumbNailLeadStringAngle.ToString)


          ' The font, alignment, bold and underline fields of the drawing styles sit at the end of
          ' the file, after all the older fields, so that every earlier position stays where it
          ' was.
          .WriteLine(m_TextBoxDrawStyle.FontNameIndex.ToString)
          .WriteLine(m_TextBoxDrawStyle.FontSize.ToString)
          .WriteLine(CInt(m_TextBoxDrawStyle.AlignH).ToString)
          .WriteLine(CInt(m_TextBoxDrawStyle.AlignV).ToString)
          .WriteLine(m_BracketDrawStyle.FontNameIndex.ToString)
          .WriteLine(m_BracketDrawStyle.FontSize.ToString)
          .WriteLine(CInt(m_BracketDrawStyle.AlignH).ToString)
          .WriteLine(CInt(m_BracketDrawStyle.AlignV).ToString)
          .WriteLine(m_RectDrawStyle.FontNameIndex.ToString)
          .WriteLine(m_RectDrawStyle.FontSize.ToString)
          .WriteLine(CInt(m_RectDrawStyle.AlignH).ToString)
          .WriteLine(CInt(m_RectDrawStyle.AlignV).ToString)
          .WriteLine(m_ThumbNailTextBoxDrawStyle.FontNameIndex.ToString)
          .WriteLine(m_ThumbNailTextBoxDrawStyle.FontSize.ToString)
          .WriteLine(CInt(m_ThumbNailTextBoxDrawStyle.AlignH).ToString)
          .WriteLine(CInt(m_ThumbNailTextBoxDrawStyle.AlignV).ToString)
          .WriteLine(m_ThumbNailBracketDrawStyle.FontNameIndex.ToString)
          .WriteLine(m_ThumbNailBracketDrawStyle.FontSize.ToString)
          .WriteLine(CInt(m_ThumbNailBracketDrawStyle.AlignH).ToString)
          .WriteLine(CInt(m_ThumbNailBracketDrawStyle.AlignV).ToString)
          .WriteLine(m_ThumbNailRectDrawStyle.FontNameIndex.ToString)
          .WriteLine(m_ThumbNailRectDrawStyle.FontSize.ToString)
          .WriteLine(CInt(m_ThumbNailRectDrawStyle.AlignH).ToString)
          .WriteLine(CInt(m_ThumbNailRectDrawStyle.AlignV).ToString)
          .WriteLine(m_TextBoxDrawStyle.FontBold.ToString)
          .WriteLine(m_TextBoxDrawStyle.ULIne.ToString)
          .WriteLine(m_BracketDrawStyle.FontBold.ToString)
          .WriteLine(m_BracketDrawStyle.ULIne.ToString)
          .WriteLine(m_RectDrawStyle.FontBold.ToString)
          .WriteLine(m_RectDrawStyle.ULIne.ToString)
          .WriteLine(m_ThumbNailTextBoxDrawStyle.FontBold.ToString)
          .WriteLine(m_ThumbNailTextBoxDrawStyle.ULIne.ToString)
          .WriteLine(m_ThumbNailBracketDrawStyle.FontBold.ToString)
          .WriteLine(m_ThumbNailBracketDrawStyle.ULIne.ToString)
          .WriteLine(m_ThumbNailRectDrawStyle.FontBold.ToString)
          .WriteLine(m_ThumbNailRectDrawStyle.ULIne.ToString)
          .WriteLine(CInt(OrgSortString))
          .WriteLine(m_LineBalloonSize.Width.ToString)
          .WriteLine(m_LineBalloonSize.Height.ToString)
          .WriteLine(m_ThumbNailLineBalloonSize.Width.ToString)
          .WriteLine(m_ThumbNailLineBalloonSize.Height.ToString)
          .WriteLine(CInt(m_GroupTarget).ToString)
          .WriteLine(m_FlagGasituChangeNoticeShow.ToString)
          .WriteLine(m_FlagOneDriveNoticeNotShow.ToString)

          .WriteLine(m_FlagDeviceChange.ToString)
          .WriteLine(CInt(m_ExcelSaveCommentType).ToString)
          .WriteLine(m_FlagExcelSaveCommentMargine.ToString)
          .WriteLine(m_JPEGProgression.ToString)
          .WriteLine(CInt(m_frmPreviewWindowState).ToString)
          .WriteLine(m_frmPreviewLeft.ToString)
          .WriteLine(m_frmPreviewTop.ToString)
          .WriteLine(m_frmPreviewWidth.ToString)
          .WriteLine(m_frmPreviewHeight.ToString)
          .WriteLine(m_FlagExcelLineDuplicate.ToString)
          .WriteLine(m_FlagEnlargeText.ToString)
          .WriteLine(m_FlagFileNameWithExtention.ToString)
          ' Closing the writer flushes the buffered text, so Option.ini is complete on disk only
          ' after this call succeeds.
          .Close()
        End With
      End If

    Catch exErr As Exception
      ' The file is deleted only if the writer was opened. An exception thrown before that point,
      ' such as one from the Org copies, leaves any existing Option.ini unchanged. The exception
      ' text is then shown, even though the main form is already hidden.
      If Not (Writer Is Nothing) Then
        Writer.Close()
        Writer = Nothing
        If My.Computer.FileSystem.FileExists(strOptionFilePath) = True Then
          Try
            My.Computer.FileSystem.DeleteFile(strOptionFilePath, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently)
          Catch ex As Exception
          End Try
        End If
      End If
      MessageBox.Show(exErr.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Warning)
    End Try
    ' This runs after every settings write, whether Option.ini succeeded or not, but not when the
    ' close was cancelled or when the settings folder could not be created.
    Call DeleteRegAlbumDataName()
  End Sub

End Class

End Namespace

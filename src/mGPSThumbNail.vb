' Counts how many pictures in a chosen scope (all thumbnails, selected thumbnails, one album group
' or all groups) pass cGPS.IsIDOKEIDOInfoExists, and starts an external application with a quoted
' command line naming a picture kind and a folder. The shared fields m_BootGPSTarget,
' m_BootGPSPicKind and m_BootAlbumTabIndex have to be set before BootMapgetPro runs, because they
' choose the arguments. For selected thumbnails, the selection is written to a text file in the
' thumbnail folder before launch. Counting drives frmMakeGPSThumbNail's progress bar and pumps
' messages after every picture.
Namespace FreePhotomasterPro.NET
Module mGPSThumbNail
    Public Enum EnumBootGPSTarget
        MM_AllThumbNail
        MM_SelectedThumbNail
        MM_SelectedGroup
        MM_AllGroup
    End Enum

    Public m_TotalBootGPSPicNum As Integer  'm_BootGPSTarget that have GPS information pic
    Public m_TotalBootPicNum As Integer  'm_BootGPSTarget pic

    ''' <summary>
    ''' Any value other than the first three members reaches the final Else in BootMapgetPro and is
    ''' treated as all groups.
    ''' </summary>
    Public m_BootGPSTarget As EnumBootGPSTarget
    ''' <summary>
    ''' Read only for MM_SelectedGroup, to choose which album's temporary folder is passed.
    ''' </summary>
    Public m_BootAlbumTabIndex As Integer

    Public Enum EnumGPSPicKind
        MM_OnlyGPSPic
        MM_AllPic
    End Enum
    ''' <summary>
    ''' MM_OnlyGPSPic sends the token "GPS"; every other value sends "ALL".
    ''' </summary>
    Public m_BootGPSPicKind As EnumGPSPicKind

    ''' <summary>
    ''' Joined to cDrawPicture.mstrPath; the file is deleted before each launch and rewritten only
    ''' for selected thumbnails, so a previous selection is not left in the folder.
    ''' </summary>
    Public Const m_PhotoMasterThumbNailSelectedPicFileNameTxtFileName As String = "mapget_photoselection.txt"

    Public Sub BootMapgetPro()
        Dim strMsg As String

        Dim strOtherApplicationName As String = "Software\Civil Works\Mapget Pro"
        Dim strOtherApplicationEXEName As String = "Mapget Pro.exe"

        Dim strParentFolderPath As String = _
            cRegisterAlbum.GetOtherApplicationInstalledPath(strOtherApplicationName, strOtherApplicationEXEName)

        ' An empty result means the install path lookup failed, so the user is shown frmMapgetPro
        ' and the lookup is repeated only if that dialog returns OK.
        If strParentFolderPath = String.Empty Then  'Cannot find applicaion install directory
            frmMapgetPro.ShowDialog()
            If cDrawPicture.m_ReturnDialog <> DialogResult.OK Then
                Exit Sub
            Else
                strParentFolderPath = _
                    cRegisterAlbum.GetOtherApplicationInstalledPath(strOtherApplicationName, strOtherApplicationEXEName)
                ' The repeated lookup result is checked with File.Exists, so it is expected to be
                ' the executable's own path.
                If System.IO.File.Exists(strParentFolderPath) = False Then
                    strMsg = "「Mapget Pro」が見つかりません。"
                    Call MessageBox.Show(strMsg, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, _
                       MessageBoxIcon.Exclamation)
                    Exit Sub
                End If
            End If
        Else
            ' A non-negative upper bound means at least one running process has that name; this
            ' check runs only when the first lookup succeeded.
            If cDrawPicture.GetUbound(System.Diagnostics.Process.GetProcessesByName("Mapget Pro"), 0) >= 0 Then
                strMsg = "「Mapget Proが既に起動しています。起動した状態ではフォトマスターと連携できませんので、手動でMapget Proを閉じたうえで、再試行して下さい。"
                Call MessageBox.Show(strMsg, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, _
                   MessageBoxIcon.Exclamation)
                Exit Sub
            End If
        End If
        ' The thumbnail window is minimized before the other program starts.
        Thumbnail.WindowState = FormWindowState.Minimized

        Dim strMamezuPicPathInfo As String = cDrawPicture.mstrPath & m_PhotoMasterThumbNailSelectedPicFileNameTxtFileName

        If My.Computer.FileSystem.FileExists(strMamezuPicPathInfo) = True Then
            Try
                ' Deletion errors are swallowed so a locked file does not stop the launch.
                Call My.Computer.FileSystem.DeleteFile(strMamezuPicPathInfo, _
                               Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs, _
                               Microsoft.VisualBasic.FileIO.RecycleOption.DeletePermanently)
            Catch
            End Try
        End If


        Dim strDQ As String = Chr(34)
        ' The finished command line has the form "Photomaster" "GPS" "<folder>" followed by a
        ' space, with each argument wrapped in double quotes.
        Dim strCommand As String = strDQ & "Photomaster" & strDQ & Space(1)

        Dim strPicKind As String
        If m_BootGPSPicKind = EnumGPSPicKind.MM_OnlyGPSPic Then
            strPicKind = "GPS"
        Else
            strPicKind = "ALL"
        End If
        If m_BootGPSTarget = EnumBootGPSTarget.MM_AllThumbNail Then
            strCommand = strCommand & strDQ & strPicKind & strDQ & Space(1) _
                & strDQ & cDrawPicture.mstrPath & strDQ & Space(1)
        ElseIf m_BootGPSTarget = EnumBootGPSTarget.MM_SelectedThumbNail Then
            ' The folder argument is the same as for all thumbnails, so the selection file written
            ' into that folder is the only difference between the two cases.
            WriteSelectedPicFilePath(strMamezuPicPathInfo)
            strCommand = strCommand & strDQ & strPicKind & strDQ & Space(1) _
                            & strDQ & cDrawPicture.mstrPath & strDQ & Space(1)
        ElseIf m_BootGPSTarget = EnumBootGPSTarget.MM_SelectedGroup Then
            strCommand = strCommand & strDQ & strPicKind & strDQ & Space(1) _
                & strDQ & cAlbumMultiShow.GetAlbumTempDataFolderPath(m_BootAlbumTabIndex) & strDQ & Space(1)
        Else
            ' All groups pass the parent folder of every album's temporary data folder.
            strCommand = strCommand & strDQ & strPicKind & strDQ & Space(1) _
                & strDQ & cPublicVar.m_AlbumTempDataParentFolderPath & strDQ & Space(1)
        End If

        Dim hwnd As Integer = 0
        ' SW_SHOWNORMAL opens the application window normally.
        hwnd = cAPIFunctions.ShellExecute(Thumbnail.Handle.ToInt32, "open", strParentFolderPath, strCommand, Nothing, cAPIFunctions.SW_SHOWNORMAL)
    End Sub

    Private Sub WriteSelectedPicFilePath(ByVal tmpFilePath As String)
        Dim strOrgFileName As String

        Dim MySw As System.IO.StreamWriter = Nothing
        Try
            ' False means the file is overwritten rather than appended to; the encoding comes from
            ' cAlbum1.GetPhotomasEncoding in save mode.
            MySw = New System.IO.StreamWriter(tmpFilePath, False, _
                                cAlbum1.GetPhotomasEncoding(tmpFilePath, cAlbum1.EnumFileReadOrSave.MM_FileSave))
            With MySw
                Dim Index As Integer
                ' The layout is the count on the first line, then for each picture its full path
                ' through CheckstrText followed by a line of hashes.
                .WriteLine(cPublicVar.m_SelectedTotalNum.ToString)
                For Index = 1 To cPublicVar.m_SelectedTotalNum
                    ' PicNumStorage holds zero-based thumbnail positions while strMyFile starts at
                    ' 1, so position 0 maps to strMyFile(1).
                    strOrgFileName = cDrawPicture.mstrPath & cDrawPicture.strMyFile(cPublicVar.PicNumStorage(Index) + 1)
                    .WriteLine(mFileSave.CheckstrText(strOrgFileName))
                    .WriteLine("###############")
                Next
            End With
            MySw.Close()
            MySw = Nothing
        Catch
            ' On any failure the writer is closed before deleting, so a partly written selection
            ' file is removed rather than left for the other program.
            If Not MySw Is Nothing Then
                MySw.Close()
                MySw = Nothing
            End If
            Try
                Call My.Computer.FileSystem.DeleteFile(tmpFilePath, _
                              Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs, _
                              Microsoft.VisualBasic.FileIO.RecycleOption.DeletePermanently)
            Catch
            End Try
        End Try
    End Sub

    ''' <summary>
    ''' Both ByRef totals are reset and filled, and the return value formats them, e.g. 3 of 10
    ''' gives "3/10枚".
    ''' </summary>
    Public Function GetBootTotalGPSPicNum(ByVal tmpBootGPSTarget As EnumBootGPSTarget, _
                                          ByVal tmpAlbumTabIndex As Integer, _
                                          ByRef TotalGPSPicNum As Integer, _
                                          ByRef TotalPicNum As Integer) As String
        Dim strOrgFileName As String

        TotalPicNum = 0
        TotalGPSPicNum = 0
        If tmpBootGPSTarget = EnumBootGPSTarget.MM_AllThumbNail Then
            With frmMakeGPSThumbNail
                ' The maximum equals the loop count, and each pass adds exactly 1, so Value ends
                ' at Maximum before being reset to 0.
                .ProgressBar1.Maximum = Thumbnail.intFileKen
                .ProgressBar1.Value = 0
            End With

            Dim Index As Integer
            For Index = 1 To Thumbnail.intFileKen
                ' Thumbnail paths are not checked with FileExists; only the album branches below
                ' skip missing files.
                strOrgFileName = cDrawPicture.mstrPath & cDrawPicture.strMyFile(Index)
                TotalPicNum = TotalPicNum + 1
                If cGPS.IsIDOKEIDOInfoExists(strOrgFileName) = True Then
                    TotalGPSPicNum = TotalGPSPicNum + 1
                End If
                frmMakeGPSThumbNail.ProgressBar1.Value = _
                    frmMakeGPSThumbNail.ProgressBar1.Value + 1
                Application.DoEvents()
            Next
            frmMakeGPSThumbNail.ProgressBar1.Value = 0
        ElseIf tmpBootGPSTarget = EnumBootGPSTarget.MM_SelectedThumbNail Then
            With frmMakeGPSThumbNail
                .ProgressBar1.Maximum = cPublicVar.m_SelectedTotalNum
                .ProgressBar1.Value = 0
            End With

            Dim Index As Integer
            For Index = 1 To cPublicVar.m_SelectedTotalNum
                strOrgFileName = cDrawPicture.mstrPath & cDrawPicture.strMyFile(cPublicVar.PicNumStorage(Index) + 1)
                TotalPicNum = TotalPicNum + 1
                If cGPS.IsIDOKEIDOInfoExists(strOrgFileName) = True Then
                    TotalGPSPicNum = TotalGPSPicNum + 1
                End If
                frmMakeGPSThumbNail.ProgressBar1.Value = _
                    frmMakeGPSThumbNail.ProgressBar1.Value + 1
                Application.DoEvents()
            Next
            frmMakeGPSThumbNail.ProgressBar1.Value = 0
        Else
            ' The current tab's album data is restored before tempAlbumPicArray is read below.
            Call cAlbumMultiShow.AlbumMultiShowRestoreData(cAlbumMultiShow.m_AlbumTabIndex, True)

            Dim TargetAlbumTotalPicNum As Integer
            If tmpBootGPSTarget = EnumBootGPSTarget.MM_AllGroup Then
                TargetAlbumTotalPicNum = _
                    GetAllGroupTotalKosu()
                With frmMakeGPSThumbNail
                    .ProgressBar1.Maximum = TargetAlbumTotalPicNum
                    .ProgressBar1.Value = 0
                End With

                Dim strTargetFolderPath As String
                Dim BackAlbumTotalPicNum As Integer
                Dim IndexTab As Integer
                Dim IndexPic As Integer
                For IndexTab = 0 To cAlbumMultiShow.m_AlbumTabNum - 1
                    strTargetFolderPath = cAlbumMultiShow.GetAlbumTempDataFolderPath(IndexTab)
                    BackAlbumTotalPicNum = _
                      cAlbumMultiShow.tempAlbumGetTotalKosu(cAlbumMultiShow.GetAlbumIndex(IndexTab), _
                                                            cAlbumMultiShow.GetAlbumTotalpageNum(IndexTab))
                    For IndexPic = 1 To BackAlbumTotalPicNum
                        ' Empty slots and missing files are left out of TotalPicNum but still
                        ' advance the progress bar.
                        If cAlbumMultiShow.tempAlbumPicArray(cAlbumMultiShow.GetAlbumIndex(IndexTab))(IndexPic) <> String.Empty Then
                            strOrgFileName = strTargetFolderPath & cAlbumMultiShow.tempAlbumPicArray(cAlbumMultiShow.GetAlbumIndex(IndexTab))(IndexPic)
                            If My.Computer.FileSystem.FileExists(strOrgFileName) = True Then
                                TotalPicNum = TotalPicNum + 1
                                If cGPS.IsIDOKEIDOInfoExists(strOrgFileName) = True Then
                                    TotalGPSPicNum = TotalGPSPicNum + 1
                                End If
                            End If
                        End If
                        ' The guard keeps Value at or below Maximum, since setting a ProgressBar
                        ' value above its maximum throws ArgumentOutOfRangeException.
                        If frmMakeGPSThumbNail.ProgressBar1.Maximum >= frmMakeGPSThumbNail.ProgressBar1.Value + 1 Then
                            frmMakeGPSThumbNail.ProgressBar1.Value = _
                              frmMakeGPSThumbNail.ProgressBar1.Value + 1
                        End If
                        Application.DoEvents()
                    Next
                Next
                frmMakeGPSThumbNail.ProgressBar1.Value = 0
            Else
                TargetAlbumTotalPicNum = _
                    cAlbumMultiShow.tempAlbumGetTotalKosu(cAlbumMultiShow.GetAlbumIndex(tmpAlbumTabIndex), _
                                                          cAlbumMultiShow.GetAlbumTotalpageNum(tmpAlbumTabIndex))
                With frmMakeGPSThumbNail
                    .ProgressBar1.Maximum = TargetAlbumTotalPicNum
                    .ProgressBar1.Value = 0
                End With

                Dim Index As Integer
                For Index = 1 To TargetAlbumTotalPicNum
                    ' An empty slot yields just the folder path, which FileExists reports as
                    ' False, so it is not counted.
                    strOrgFileName = cAlbumMultiShow.GetAlbumTempDataFolderPath(tmpAlbumTabIndex) & _
                               cAlbumMultiShow.tempAlbumPicArray(cAlbumMultiShow.GetAlbumIndex(tmpAlbumTabIndex))(Index)
                    If My.Computer.FileSystem.FileExists(strOrgFileName) = True Then
                        TotalPicNum = TotalPicNum + 1
                        If cGPS.IsIDOKEIDOInfoExists(strOrgFileName) = True Then
                            TotalGPSPicNum = TotalGPSPicNum + 1
                        End If
                    End If
                    frmMakeGPSThumbNail.ProgressBar1.Value = _
                        frmMakeGPSThumbNail.ProgressBar1.Value + 1
                    Application.DoEvents()
                Next
                frmMakeGPSThumbNail.ProgressBar1.Value = 0
            End If
        End If

        GetBootTotalGPSPicNum = _
            TotalGPSPicNum.ToString & "/" & TotalPicNum.ToString & "枚"
    End Function

    '＊全てのグループに登録してある写真の枚数を返す
    Private Function GetAllGroupTotalKosu() As Integer
        Dim targetAlbumTotalPicNum As Integer = 0

        Dim Index As Integer
        ' With zero tabs the loop does not run and the total is 0; this sum must keep iterating
        ' the same tabs as the all-groups loop in GetBootTotalGPSPicNum, because it becomes that
        ' progress bar's maximum.
        For Index = 0 To cAlbumMultiShow.m_AlbumTabNum - 1
            targetAlbumTotalPicNum = targetAlbumTotalPicNum + _
               cAlbumMultiShow.tempAlbumGetTotalKosu(cAlbumMultiShow.GetAlbumIndex(Index), _
                                                     cAlbumMultiShow.GetAlbumTotalpageNum(Index))
        Next

        Return targetAlbumTotalPicNum
    End Function
End Module
End Namespace

' Opens album data files (.alm) and album template files (.almt), and holds the module-wide state
' that the reading code shares. AlbumOpenDialog shows a file dialog and checks the extension. It
' refuses a file that is already shown, switches cPublicVar.m_AlbumDataKind to match the file and
' passes the path to AlbumFileOpen. On success it updates labels, the title and the registered
' album name, then records the paths through SetAlbumPath. GetAlbumExt, GetAlbumDataExt,
' SetAlbumPath and SetAlbumSaveAs all branch on m_AlbumDataKind, so that kind must be set before
' they are called. PreResetArray and ResetTextBox_Mamezu clear the shared text arrays and the form
' controls before new data is shown.
Namespace FreePhotomasterPro.NET
Partial Module mFileOpenNew

    Public strXData() As String
    Public strErrorData As String
    Public m_ErrorGroupName As String
    Public m_RetPicRecoveryOption As EnumPicRecoveryOption
    Public m_PicRecoveryFolderPath As String
    Public m_FlagIncludeSubFolder As Boolean
    Public m_PicRecoverySubFolderPath As String
    Public m_OrgPathInfoFilePath As String
    Private emstrSubFolderPath As String
    Private emFlagFound As Boolean
    Public m_ReadingResult As ReadingResult
    Public m_FlagPicMissing As Boolean
    ''' <summary>
    ''' Base unit for the data buffer length; GetstrXDataLen returns a multiple of it, or this value
    ''' alone when the album file cannot be read.
    ''' </summary>
    Public Const strXDataLen As Integer = 8500
    Public Const m_ProgressBarShowMinPicKosu As Integer = 1
    Public m_FlagAlbumDataGroupReading As Boolean = False

    ''' <summary>
    ''' Skips the first ten lines of the album file and reads the eleventh as a multiplier, raised
    ''' to at least 6. For example, "10" gives 8500 * 10 = 85000, and "3" becomes 6, giving 51000.
    ''' Any exception returns plain 8500; that includes a missing file, fewer than eleven lines, or
    ''' a number too large for CInt.
    ''' </summary>
    Public Function GetstrXDataLen(ByVal tmpAlbumPath As String) As Integer
        'アルバムファイルよりstrXDataLenを求める
        '---------------------------------------------------------------------------------
        Dim intFF As Integer
        Dim buf As String

        Try

            intFF = FreeFile()
            Call FileOpen(intFF, tmpAlbumPath, OpenMode.Input)
            Dim i As Integer
            For i = 1 To 10
                buf = LineInput(intFF)
            Next
            Dim tmpstrXDataLen As Integer
            tmpstrXDataLen = CInt(Val(LineInput(intFF)))
            ' Val yields 0 for text that does not start with a number, so a non-numeric line also
            ' lands on the minimum of 6.
            If tmpstrXDataLen < 6 Then tmpstrXDataLen = 6
            FileClose(intFF)
            Return strXDataLen * tmpstrXDataLen
        Catch

            FileClose(intFF)
            Return strXDataLen
        End Try

    End Function

    ''' <summary>
    ''' Extension chosen by the current data kind: .alm for album data, .almt for templates.
    ''' </summary>
    Public Function GetAlbumExt() As String
        If cPublicVar.m_AlbumDataKind = cPublicVar.EnumAlbumDataKind.MM_AlbumData Then
            Return ".alm"
        Else
            Return ".almt"
        End If
    End Function

    ''' <summary>
    ''' Companion extension chosen the same way: .alb for album data, .albt for templates.
    ''' </summary>
    Public Function GetAlbumDataExt() As String
        If cPublicVar.m_AlbumDataKind = cPublicVar.EnumAlbumDataKind.MM_AlbumData Then
            Return ".alb"
        Else
            Return ".albt"
        End If
    End Function

    ''' <summary>
    ''' Set False by AlbumOpenDialog once AlbumFileOpen has returned, whatever its result.
    ''' </summary>
    Public m_FlagReadAlbumDataBusy As Boolean = False

    ''' <summary>
    ''' Returns 2 when the dialog is cancelled, the extension is neither .alm nor .almt, or the file
    ''' is already shown. Otherwise it returns AlbumFileOpen's result, and only 1 is treated as
    ''' success.
    ''' </summary>
    Public Function AlbumOpenDialog() As Integer
        'アルバムファイルを開くダイアログボックス
        '---------------------------------------------------------------------------------
        Dim dlgFileOpen As New OpenFileDialog
        Dim strWkFile As String
        Dim INIFolder As String
        Dim strExt As String

        ' The starting folder and file name come from whichever kind is currently selected, so
        ' reopening in the same mode starts where the last file of that kind was.
        If cPublicVar.m_AlbumDataKind = cPublicVar.EnumAlbumDataKind.MM_AlbumData Then
            INIFolder = mFileSave.m_AlbumFolderPath
            strWkFile = mFileSave.m_AlbumPath
            strExt = mFileSave.m_AlbumName
        Else
            INIFolder = mFileSave.m_AlbumFrameFolderPath
            strWkFile = mFileSave.m_AlbumFramePath
            strExt = mFileSave.m_AlbumFrameName
        End If

        With dlgFileOpen
            ' Falls back to the user's Documents folder when the remembered folder no longer
            ' exists.
            If cAlbum1.DirectoryExists(INIFolder) Then
                .InitialDirectory = INIFolder
            Else
                .InitialDirectory = cPublicVar.m_strMyDocumentsPath & cPublicVar.m_strPathSeparatorChar
            End If

            Dim strFileNameWk As String = IO.Path.GetFileName(strWkFile)
            .FileName = strFileNameWk
            .Filter = "アルバムデータファイル(*.alm)|*.alm|アルバムテンプレートファイル(*.almt)|*.almt|すべてのファイル(*.*)|*.*"
            .Title = "アルバムデータファイルを開く"
            .DefaultExt = GetAlbumExt()
            Dim strDefaultKakutyosi As String = GetAlbumExt.ToUpper
            ' FilterIndex 1 always selects the .alm filter first, even in template mode; only
            ' DefaultExt follows the current kind.
            .FilterIndex = 1
            .CheckFileExists = True
            .CheckPathExists = True
            .RestoreDirectory = True

        End With

        Dim intRet As Integer
        Dim strKakutyosi As String

        'ＯＫボタンがクリックされたとき
        '------------------------------------------------------------------------------------
        If dlgFileOpen.ShowDialog() = DialogResult.OK Then

            System.Windows.Forms.Application.DoEvents()

            ' selected file name
            Dim strFileName As String = dlgFileOpen.FileName
            dlgFileOpen.Dispose()

            ' The comparisons are against ".ALM" and ".ALMT", so a file is accepted only when
            ' GetKAKUTYOSI yields the dotted upper-case form.
            strKakutyosi = cAlbum1.GetKAKUTYOSI(strFileName)
            If strKakutyosi = ".alm".ToUpper Or strKakutyosi = ".almt".ToUpper Then

                ' The duplicate check runs before the data kind is switched, so a refused file
                ' leaves the current mode and radio buttons unchanged.
                If cRegisterAlbum.IsAlbumDataAlreadyShown(strFileName, True) = True Then

                    '既に開かれているアルバムデータファイルを開こうとした場合の警告表示
                    '------------------------------------------------------------------------------------
                    cRegisterAlbum.ShowAlertMessage(strFileName, cDrawPicture.AlertMessageType.MM_NotOpen)
                    Return 2
                End If

                ' The kind now follows the chosen file rather than the previous mode. This also
                ' redirects GetAlbumExt and SetAlbumPath to the matching set of mFileSave paths.
                If strKakutyosi = ".alm".ToUpper Then
                    cPublicVar.m_AlbumDataKind = cPublicVar.EnumAlbumDataKind.MM_AlbumData
                    Thumbnail.OptAlbumData.Checked = True
                Else
                    cPublicVar.m_AlbumDataKind = cPublicVar.EnumAlbumDataKind.MM_AlbumTemplate
                    Thumbnail.OptAlbumTemplate.Checked = True
                End If

                Dim strFile As String = IO.Path.GetFileName(strFileName)
                Dim strFileFolderPath As String = cDrawPicture.GetParentFolderPath(strFileName)
                ' Guarantees a trailing separator so the folder path can be joined directly with a
                ' file name. For example, "C:\Albums" becomes "C:\Albums\".
                If strFileFolderPath.Substring(strFileFolderPath.Length - 1, 1) <> cPublicVar.m_strPathSeparatorChar Then
                    strFileFolderPath = strFileFolderPath & cPublicVar.m_strPathSeparatorChar
                End If
                Dim strAlbumName As String = IO.Path.GetFileNameWithoutExtension(strFileName)
                Dim rtn As Integer
                rtn = AlbumFileOpen(strFileName, strFileFolderPath, True, False, False, False, False)

                cAlbum1.m_AlbumForm.Cursor = Cursors.Default                      'カーソルをDefaultに戻す
                m_FlagReadAlbumDataBusy = False

                AlbumOpenDialog = rtn
                ' Only on success, and only for album data, is the label and title updated and the
                ' registered name replaced. Any previous registration is deleted first when a path
                ' was stored, then the new full path is registered. Templates skip this block but
                ' still reach SetAlbumPath.
                If rtn = 1 Then
                    'タイトルバーに表示
                    'ラベルにアルバムデータを表示
                    '------------------------------------------------------------------------------------
                    If cPublicVar.m_AlbumDataKind = cPublicVar.EnumAlbumDataKind.MM_AlbumData Then
                        Dim tmpLabel As Windows.Forms.Label
                        If cAlbum1.m_AlbumForm Is My.Forms.m_Thumbnail Then
                            tmpLabel = Thumbnail.LabelAlbumData
                        Else
                            tmpLabel = frmAlbum.LabelAlbumData
                        End If
                        cAlbumLayout.SetLabelAlbumDataText(tmpLabel, strAlbumName)
                        If cAlbum1.m_AlbumForm Is My.Forms.m_frmAlbum Then
                            Dim tmpText As String = "アルバム編集" & Space(2) & strAlbumName
                            frmAlbum.Text = tmpText
                        End If
                        If Right(strFileFolderPath, 1) <> cPublicVar.m_strPathSeparatorChar Then
                            strFileFolderPath = strFileFolderPath & cPublicVar.m_strPathSeparatorChar
                        End If
                        If mFileSave.m_AlbumPath <> System.String.Empty Then cRegisterAlbum.DeleteRegAlbumDataName()
                        cRegisterAlbum.RegAlbumDataName(strFileFolderPath & IO.Path.GetFileName(strFileName))
                    End If
                    SetAlbumPath(strFileFolderPath, strFileName, strAlbumName)
                Else
                    ' On failure the stored path for the current kind is cleared with empty
                    ' strings. For album data this also empties the template paths whenever the
                    ' stored album folder was not already empty.
                    If cPublicVar.m_AlbumDataKind = cPublicVar.EnumAlbumDataKind.MM_AlbumData Then
                        If mFileSave.m_AlbumPath <> System.String.Empty Then cRegisterAlbum.DeleteRegAlbumDataName()
                    End If
                    SetAlbumPath(String.Empty, String.Empty, String.Empty)
                End If
            Else
                MessageBox.Show("ファイルタイプが違います。" & vbCrLf & "正しいファイル名を指定して下さい。", "ファイル読込", _
                    MessageBoxButtons.OK, MessageBoxIcon.Warning)
                AlbumOpenDialog = 2
            End If

        Else
            dlgFileOpen.Dispose()

            AlbumOpenDialog = 2
        End If

    End Function

    ''' <summary>
    ''' Stores the folder, full path and name in the mFileSave fields for the current kind. When an
    ''' album data folder differs from the stored one, the remembered template path is discarded.
    ''' For example, moving from folder A to folder B clears all three template fields, while
    ''' reopening a file in A keeps them. Afterwards it refreshes the album form title if that form
    ''' is shown, then runs the added-picture check with the configured flag.
    ''' </summary>
    Public Sub SetAlbumPath(ByVal tmpAlbumFolderPath As String, ByVal tmpAlbumPath As String, ByVal tmpAlbumName As String)
        If cPublicVar.m_AlbumDataKind = cPublicVar.EnumAlbumDataKind.MM_AlbumData Then
            If mFileSave.m_AlbumFolderPath <> tmpAlbumFolderPath Then
                mFileSave.m_AlbumFrameFolderPath = String.Empty
                mFileSave.m_AlbumFramePath = String.Empty
                mFileSave.m_AlbumFrameName = String.Empty
            End If
            mFileSave.m_AlbumFolderPath = tmpAlbumFolderPath
            mFileSave.m_AlbumPath = tmpAlbumPath
            mFileSave.m_AlbumName = tmpAlbumName
        Else
            mFileSave.m_AlbumFrameFolderPath = tmpAlbumFolderPath
            mFileSave.m_AlbumFramePath = tmpAlbumPath
            mFileSave.m_AlbumFrameName = tmpAlbumName
        End If

        If cAlbum1.IsFormShown("frmAlbum") Then
            frmAlbum.SetTitle()
        End If

        Thumbnail.CheckAutoPicAdded(cPublicVar.m_FlagCheckPicAddedOnReadAlbum)
    End Sub

    ''' <summary>
    ''' Routes the save-as flag to the album data flag or the template flag, according to the
    ''' current kind.
    ''' </summary>
    Public Sub SetAlbumSaveAs(ByVal blnWk As Boolean)
        If cPublicVar.m_AlbumDataKind = cPublicVar.EnumAlbumDataKind.MM_AlbumData Then
            cPublicVar.m_AlbumSaveAs = blnWk
        Else
            cPublicVar.m_AlbumFrameSaveAs = blnWk
        End If
    End Sub

    ''' <summary>
    ''' Blanks the album-data and group labels on whichever form is active. It then clears the page
    ''' numbers, titles, comments, headers and footers, and the picture boxes cleared through
    ''' PictClear. Each control array is walked from 0 to its upper bound, and Nothing entries are
    ''' skipped.
    ''' </summary>
    Private Sub ResetTextBox_Mamezu()
        'テキストボックス／マメズをリセット
        '----------------------------------------------------
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim L As Integer
        Dim M As Integer

        Try

            Dim tmpLabelAlbumData As Windows.Forms.Label
            Dim tmpLabelGroupName As Windows.Forms.Label

            If cAlbum1.m_AlbumForm Is My.Forms.m_Thumbnail Then
                tmpLabelAlbumData = Thumbnail.LabelAlbumData
                tmpLabelGroupName = Thumbnail.LabelGroupName
            Else
                tmpLabelAlbumData = frmAlbum.LabelAlbumData
                tmpLabelGroupName = frmAlbum.LabelGroupName
            End If

            With tmpLabelAlbumData
                .Text = String.Empty
                .Refresh()
            End With
            With tmpLabelGroupName
                .Text = String.Empty
                .Refresh()
            End With

            With cAlbum1.m_AlbumForm
                ' m_FlagText is held True while the text is being cleared. It is set back to False
                ' both at the end and in the Catch, so an exception from a control never leaves it
                ' set.
                cAlbum1.m_FlagText = True
                If .LabelPageNum(0) Is Nothing = False Then
                    With .LabelPageNum(0)
                        .Text = String.Empty
                        .Refresh()
                    End With
                End If
                If .LabelPageNum(1) Is Nothing = False Then
                    With .LabelPageNum(1)
                        .Text = String.Empty
                        .Refresh()
                    End With
                End If
                If .txtLeftPageNum Is Nothing = False Then
                    With .txtLeftPageNum
                        .Text = String.Empty
                        .Refresh()
                    End With
                End If
                If .txtRightPageNum Is Nothing = False Then
                    With .txtRightPageNum
                        .Text = String.Empty
                        .Refresh()
                    End With
                End If
                For i = 0 To cDrawPicture.GetUbound(.ExTitle, 0)
                    If .ExTitle(i) Is Nothing = False Then
                        With .ExTitle(i)
                            .Text = String.Empty
                            .Refresh()
                        End With
                    End If
                Next i
                For j = 0 To cDrawPicture.GetUbound(.ExComment, 0)
                    If .ExComment(j) Is Nothing = False Then
                        With .ExComment(j)
                            .Text = String.Empty
                            .Refresh()
                        End With
                    End If
                Next j
                For k = 0 To cDrawPicture.GetUbound(.TextHeader, 0)
                    If .TextHeader(k) Is Nothing = False Then
                        With .TextHeader(k)
                            .Text = String.Empty
                            .Refresh()
                        End With
                    End If
                Next k
                For L = 0 To cDrawPicture.GetUbound(.TextFooter, 0)
                    If .TextFooter(L) Is Nothing = False Then
                        With .TextFooter(L)
                            .Text = String.Empty
                            .Refresh()
                        End With
                    End If
                Next L
                For M = 0 To cDrawPicture.GetUbound(.ExMamezu, 0)
                    If .ExMamezu(M) Is Nothing = False Then
                        cPictureShow.PictClear(.ExMamezu(M))
                    End If
                Next M
                cAlbum1.m_FlagText = False
            End With

        Catch ex As Exception
            cAlbum1.m_FlagText = False
        End Try

    End Sub

    ''' <summary>
    ''' アルバムデータを開く前に
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub PreResetArray()

        ' Picture-indexed arrays are cleared from index 1, which leaves element 0 untouched.
        ' Shorter arrays are cleared only as far as they reach: with PicArray ending at 12 and
        ' TitleArray at 8, titles 9 to 12 are skipped.
        Dim i As Integer
        For i = 1 To cDrawPicture.GetUbound(cPublicVar.PicArray, 0)
            cPublicVar.PicArray(i) = String.Empty
            If cDrawPicture.GetUbound(cPublicVar.TitleArray, 0) >= i Then cPublicVar.TitleArray(i) = String.Empty
            If cDrawPicture.GetUbound(cPublicVar.CommentArray, 0) >= i Then cPublicVar.CommentArray(i) = String.Empty
            If cDrawPicture.GetUbound(cPublicVar.RTFCommentArray, 0) >= i Then cPublicVar.RTFCommentArray(i) = String.Empty
            If cDrawPicture.GetUbound(cPublicVar.RTFTitleArray, 0) >= i Then cPublicVar.RTFTitleArray(i) = String.Empty
        Next

        ' Header and footer arrays are cleared per page from 1 to m_TotalpageNum, each only within
        ' its own bounds. When the page count is 0, none of them are cleared.
        Dim j As Integer
        For j = 1 To cPublicVar.m_TotalpageNum
            If cDrawPicture.GetUbound(cPublicVar.HeaderArray, 0) >= j Then cPublicVar.HeaderArray(j) = String.Empty
            If cDrawPicture.GetUbound(cPublicVar.FooterArray, 0) >= j Then cPublicVar.FooterArray(j) = String.Empty
            If cDrawPicture.GetUbound(cPublicVar.RTFHeaderArray, 0) >= j Then cPublicVar.RTFHeaderArray(j) = String.Empty
            If cDrawPicture.GetUbound(cPublicVar.RTFFooterArray, 0) >= j Then cPublicVar.RTFFooterArray(j) = String.Empty
        Next

    End Sub

    Private OrgPicArray() As String
    Public m_Flag続行 As Boolean

End Module
End Namespace

' Copies the photos chosen for an album from the folder they were listed in into the album's data
' folder and renames each copy with a five-digit running number. AlbumFileCopyAndRename drives the
' loop and records each placed photo with SetAlbumPicInfo. When a copy or rename leaves no file
' behind, it retries with the Windows SHFileOperation API. If the retry also fails,
' SetPicArrayStringEmpty blanks that photo slot and redraws it. The ReTry helpers stage files
' through the TempCopyReNameFolderName subfolder, and AdjustExPicRatio re-derives a page style's
' picture ratio from the selected photo's pixel size.
Option Strict Off
Option Explicit On

Imports System.IO
Namespace FreePhotomasterPro.NET
Partial Module cAlbum1

	'********************************************************************************
	'　機能：
	'　　　　アルバムの更新後のデータを「一時データフォルダ」にコピー後にファイル名変更する
	'　　　　
	'　戻り値：成功則true、失敗則false
	' 
	'　機能説明：
	'
	'　備考：
	'
	'　更新履歴：
	'
	'********************************************************************************
    Public Function AlbumFileCopyAndRename(ByVal strDestFolderPath As String, ByVal IntWk As Integer, ByRef tmpMaxPicNum As Integer) As Boolean
		' The selection count, PicNumStorage and strMyFile are all read from shared module state,
		' so the caller must fill them before calling.
		Dim SelectedTotalNum As Integer = cPublicVar.m_SelectedTotalNum

        Dim FlagProgressDraw As Boolean '写真コピー途中経過場表示用
		Dim tmpVerInfo As System.Version
        Dim i As Integer 'カウンター
        Dim tmpPicNum As Integer
		Dim PrevDestFolderPath As String
		Dim strDestFilePath As String
		Dim temp As String
        Dim strSrcFilePath As String
        Dim strCopyFilePath As String
        Dim strSearchFilePath As String
        Dim retValue As Integer
        Dim flagWin70OS As Boolean
        Dim PicNumStorage() As Integer
        Dim tmpMyFile() As String
        Dim FileAttributeWk As FileAttributes
        Dim j As Integer
        Dim strExtension As String
        Dim HEICWarning As Boolean
        Dim ProgressDrawMinNum As Integer

        ' Major version 5 or lower sets flagWin70OS to False, and that flag decides whether file
        ' names are trimmed when the copied file is located later.
        tmpVerInfo = System.Environment.OSVersion.Version
        flagWin70OS = True

        ' Both arrays are copied locally so the loop uses a fixed snapshot even if the shared
        ' arrays change while DoEvents runs.
        ReDim PicNumStorage(cDrawPicture.GetUbound(cPublicVar.PicNumStorage, 0))
        ReDim tmpMyFile(cDrawPicture.GetUbound(cDrawPicture.strMyFile, 0))

        For i = 0 To cDrawPicture.GetUbound(cPublicVar.PicNumStorage, 0)
            PicNumStorage(i) = cPublicVar.PicNumStorage(i)
        Next i
        For i = 0 To cDrawPicture.GetUbound(cDrawPicture.strMyFile, 0)
            tmpMyFile(i) = cDrawPicture.strMyFile(i)
        Next i

        If tmpVerInfo.Major <= 5 Then '5はXP
		flagWin70OS = False
		End If

		' A separator is always appended here, so later code concatenates file names directly onto
		' strDestFolderPath without adding one.
		strDestFolderPath = strDestFolderPath & cPublicVar.m_strPathSeparatorChar
		strCopyFilePath = strDestFolderPath & TempCopyReNameFolderName
		
		' The trailing separator is dropped so the path names the folder itself for
		' DirectoryExists and DeleteDirectory.
		If strCopyFilePath.Substring(strCopyFilePath.Length - 1, 1) = cPublicVar.m_strPathSeparatorChar Then
			strCopyFilePath = strCopyFilePath.Substring(0, strCopyFilePath.Length - 1)
		End If
		
		' Leftovers from an earlier run are removed with all their contents, and any failure to
		' delete is ignored.
		If DirectoryExists(strCopyFilePath) Then
            Try
                My.Computer.FileSystem.DeleteDirectory(strCopyFilePath, Microsoft.VisualBasic.FileIO.DeleteDirectoryOption.DeleteAllContents)
            Catch
            End Try
		End If
		
		' The source folder is the folder the thumbnails were listed from; it is compared with the
		' destination below.
		PrevDestFolderPath = cDrawPicture.mstrPath
		
        If mWPD.IsWPD(Thumbnail.m_Csh1.Path) = True Then
            ProgressDrawMinNum = 10
        Else
            ProgressDrawMinNum = 10
        End If

        '写真が10枚以上なら写真のコピー状況を示すフォームを表す
        If SelectedTotalNum >= ProgressDrawMinNum Then
            FlagProgressDraw = True
        Else
            FlagProgressDraw = False
        End If

        ' For ten or more photos, the progress form is shown over whichever form owns the album,
        ' and DoEvents lets it paint before copying starts.
        If FlagProgressDraw = True Then
			empicStatusFrom = picStatusFrom.MM_FileCopy
			If m_AlbumForm Is My.Forms.m_Thumbnail Then
				frmPicStatus.Show(Thumbnail)
			Else
                frmPicStatus.Show(frmAlbum)
            End If
			frmPicStatus.Refresh()
			System.Windows.Forms.Application.DoEvents()
		End If
		
		' When source and destination are the same folder, the function closes the progress form
		' and reaches End Function with no Return, so it yields False and copies nothing.
		If PrevDestFolderPath = strDestFolderPath AndAlso FlagProgressDraw = True Then
			frmPicStatus.Close()
		End If
		' From here on, copies go straight into the destination folder under a "photomasterpro"
		' prefix, not into the temp subfolder.
		If PrevDestFolderPath <> strDestFolderPath Then
			If strDestFolderPath.Substring(strDestFolderPath.Length - 1) = cPublicVar.m_strPathSeparatorChar Then
				strCopyFilePath = strDestFolderPath.Substring(0, strDestFolderPath.Length - 1)
			Else
				strCopyFilePath = strDestFolderPath
			End If
			
			HEICWarning = False
			
			' PicNumStorage is read from index 1, and each photo's list index is offset by one
			' into tmpMyFile.
			For i = 1 To SelectedTotalNum
                tmpPicNum = PicNumStorage(i)

                temp = tmpMyFile(tmpPicNum + 1)

                strSearchFilePath = PrevDestFolderPath & temp
				
				' A HEIC or HEIF source shows the warning once per call and is converted first. A
				' failed conversion skips the photo without consuming a running number, and after
				' a success the file name is re-read from strSearchFilePath.
				strExtension = GetKAKUTYOSI(strSearchFilePath)
				If (strExtension = ".HEIC") Or (strExtension = ".HEIF") Then
					If HEICWarning = False Then
						ShowHEICMessage()
						HEICWarning = True
					End If
					If GetConvertedHEICToJPEGFile(strSearchFilePath) = False Then
						Continue For
					Else
						temp = Path.GetFileName(strSearchFilePath)
					End If
				End If
				
                Try
                    ' Copy exceptions are swallowed because success is judged only by checking
                    ' whether the target file exists on the next line.
                    CopyFile(strSearchFilePath, strCopyFilePath & cPublicVar.m_strPathSeparatorChar & "photomasterpro" & temp)
                Catch
                End Try

                ' AndAlso runs the SHFileOperation retry only when the plain copy left no file.
                ' When the retry also fails, the running number is still consumed so later photos
                ' keep their numbers.
                If My.Computer.FileSystem.FileExists(strCopyFilePath & cPublicVar.m_strPathSeparatorChar & "photomasterpro" & temp) = False AndAlso RetryAndShowAlbumFileCopyBySHFileOperationAndRenameErrorMessage(PrevDestFolderPath & temp, strDestFolderPath, "photomasterpro" & temp, IntWk + i - 1, EnumCopyReName.MM_Copy) = False Then
                    tmpMaxPicNum = tmpMaxPicNum + 1
                Else
                    ' On Windows 7 and later the name is trimmed when the copy is located,
                    ' although the copy itself was made with the untrimmed name.
                    If flagWin70OS = False Then
                        strSrcFilePath = strDestFolderPath & "photomasterpro" & temp
                    Else
                        strSrcFilePath = strDestFolderPath & "photomasterpro" & temp.Trim()
                    End If
                    Try 'file属性変更（コピーをコピー元と同じにする）
                        ' The ReadOnly bit is cleared so the later rename and any deletion of an
                        ' existing file can proceed; errors here are ignored.
                        FileAttributeWk = File.GetAttributes(strSrcFilePath)
                        If (FileAttributeWk And FileAttributes.ReadOnly) <> 0 Then
                            File.SetAttributes(strSrcFilePath, FileAttributeWk And Not FileAttributes.ReadOnly)
                        End If
                    Catch
                    End Try

                    ' The original list name is re-read here, so a HEIC photo is renamed from its
                    ' original name and then gets its extension swapped.
                    tmpPicNum = PicNumStorage(i)

                    temp = tmpMyFile(tmpPicNum + 1)

                    If flagWin70OS = False Then
                        strSearchFilePath = strDestFolderPath & "photomasterpro" & temp
                    Else
                        strSearchFilePath = strDestFolderPath & "photomasterpro" & temp.Trim()
                    End If

                    ' The number is zero-padded to at least five digits. For example, tmpMaxPicNum
                    ' 7 and "IMG.HEIC" give "00007IMG.HEIC", which becomes "00007IMG.jpg".
                    temp = String.Format("{0:D5}", tmpMaxPicNum) & temp
                    strExtension = GetKAKUTYOSI(temp)
                    If (strExtension = ".HEIC") Or (strExtension = ".HEIF") Then
                        temp = Path.GetFileNameWithoutExtension(temp) & ".jpg"
                    End If
                    strDestFilePath = strDestFolderPath & temp

                    ' Any file already holding the numbered name is deleted so the rename cannot
                    ' collide with it.
                    If File.Exists(strDestFilePath) = True Then
                        My.Computer.FileSystem.DeleteFile(strDestFilePath)
                    End If

                    ' The counter advances before the rename, so a failed rename still uses up its
                    ' number.
                    tmpMaxPicNum = tmpMaxPicNum + 1

                    ' The parentheses pass copies of the values, so the callee cannot change
                    ' strSearchFilePath or temp even if its parameters are ByRef.
                    SafelyFileReName((strSearchFilePath), (temp), False)
                    If My.Computer.FileSystem.FileExists(strDestFilePath) = False Then
                        RetryAndShowAlbumFileCopyBySHFileOperationAndRenameErrorMessage(strSearchFilePath, strDestFolderPath, temp, IntWk + i - 1, EnumCopyReName.MM_ReName)
                    End If
                    ' The album slot index is IntWk + i - 1; for example IntWk 3 and i 1 give slot
                    ' 3. The info array is grown to GetTotalKosu(m_TotalpageNum) when that slot
                    ' lies past its upper bound.
                    If GetUbound(cPublicVar.m_AlbumPicInfo, 0) < (IntWk + i - 1) Then
                        j = GetTotalKosu(cPublicVar.m_TotalpageNum)
                        ReDim Preserve cPublicVar.m_AlbumPicInfo(j)
                    End If
                    ' The slot records the photo's original source path (mstrPath plus its list
                    ' name), not the renamed copy.
                    SetAlbumPicInfo(IntWk + i - 1, cPublicVar.PicArray(IntWk + i - 1), cDrawPicture.mstrPath & cDrawPicture.strMyFile(cPublicVar.PicNumStorage(i) + 1), cPublicVar.m_FlagExcludePicNum)
                End If

                If FlagProgressDraw = True Then
                    System.Windows.Forms.Application.DoEvents()
                    ' Progress is the fraction done; for example photo 5 of 20 reports 0.25.
                    UpdateStatus(frmPicStatus.PicStatus, CSng(i) / CSng(SelectedTotalNum))
                    ' A break request or a closed thumbnail form resets album drawing, redraws the
                    ' pictures and returns False, leaving the files already copied in place.
                    If m_FlagBreak = True Or m_FlagThumbNailFormClosed = True Then
                        m_dataArray = Nothing
                        frmPicStatus.Close()
                        cAlbumLayout.m_FlagDraw = False
                        cAlbumLayout.m_FlagPrePrint = False
                        m_AlbumForm.NewlyReset()
                        PictureRenewal()
                        Return False
                    End If
                End If
			Next i
			
			' The status form is closed only after a completed loop; the early-exit path closes it
			' itself.
			If FlagProgressDraw = True Then
				frmPicStatus.Close()
			End If
			
			m_dataArray = Nothing 'バッファ開放
			
			Return True
			
		End If
		
	End Function
	'********************************************************************************
	'　機能：指定位置にあるアルバム写真欄をクリアする
	'　　　　
	'　戻り値：成功則true、失敗則false
	' 
	'　機能説明：
	'
	'　備考：
	'
	'　更新履歴：
	'
	'********************************************************************************
	Private Function ShowCopyAndRenameErrorMessage(ByVal strSrcFilePath As String, ByVal IntWk As Integer, ByVal tmpCopyReName As EnumCopyReName) As Boolean
		' Builds the copy or rename failure message from the file name, blanks the slot, shows the
		' warning and always returns False.
		Dim strFileName As String
		Dim strMessage As String
		
		strFileName = Path.GetFileName(strSrcFilePath)
		
		If tmpCopyReName = EnumCopyReName.MM_Copy Then
			strMessage = """" & strFileName & """の一時フォルダへのコピーに失敗しました。この写真欄を空白にします。"
		Else
			strMessage = """" & strFileName & """の連番付きファイル名変更に失敗しました。この写真欄を空白にします。"
		End If
		
		Call SetPicArrayStringEmpty(IntWk)
		
		MessageBox.Show(strMessage, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
		
		System.Windows.Forms.Application.DoEvents()
		
		Return False
	End Function
	'********************************************************************************
	'　機能：写真データをアルバム一時データフォルダにコピー＆ファイル名変更する
	'　　　　（SHFileOperation使用）
	'　　　　
	'　戻り値：成功則true、失敗則false
	' 
	'　機能説明：
	'
	'　備考：
	'
	'　更新履歴：
	'
	'********************************************************************************
	Public Function RetryAndShowAlbumFileCopyBySHFileOperationAndRenameErrorMessage(ByVal strSrcFilePath As String, ByVal strDestFolderPath As String, ByVal strFileName As String, ByVal IntWk As Integer, ByVal tmpCopyReName As EnumCopyReName) As Boolean
		' Retries one copy or rename through SHFileOperation and returns True only if the target
		' file exists afterwards. On failure it blanks slot IntWk and shows a warning.
		Dim FileOp As cAPIFunctions.SHFILEOPSTRUCT
		Dim fFlags As Integer
		Dim retValue As Integer
		Dim strMessage As String
		
		' The flags are summed into one value and narrowed to Short for the struct field.
		fFlags = 4
		fFlags = fFlags + 16
		fFlags = fFlags + 1024
		
		' The destination is forced to end with a separator because strFileName is appended
		' directly to it.
		If strDestFolderPath.Substring(strDestFolderPath.Length - 1, 1) <> cPublicVar.m_strPathSeparatorChar Then
			strDestFolderPath = strDestFolderPath & cPublicVar.m_strPathSeparatorChar
		End If
		
		If tmpCopyReName = EnumCopyReName.MM_Copy Then
			strMessage = """" & strFileName & """の一時フォルダへのコピーに失敗しました。この写真欄を空白にします。"
		Else
			strMessage = """" & strFileName & """の連番付きファイル名変更に失敗しました。この写真欄を空白にします。"
		End If
		
		FileOp.hwnd = cAlbumLayout.GetAlbumHandle
		' SHFileOperation takes double-null-terminated path lists, so each single path gets two
		' null characters.
		FileOp.pFrom = strSrcFilePath & vbNullChar & vbNullChar
		FileOp.pTo = strDestFolderPath & strFileName & vbNullChar & vbNullChar
		FileOp.fFlags = CShort(fFlags)
		
        'コピーの場合
        If tmpCopyReName = EnumCopyReName.MM_Copy Then
            ' The return code is ignored. If the shell copy left no file, a managed copy that
            ' overwrites is tried, and only then does control go to the error block.
            FileOp.wFunc = 2
            retValue = cAPIFunctions.SHFileOperation(FileOp)

            If File.Exists(strDestFolderPath & strFileName) = False Then
                Try
                    My.Computer.FileSystem.CopyFile(strSrcFilePath, strDestFolderPath & strFileName, True)
                Catch
                End Try
                If File.Exists(strDestFolderPath & strFileName) = False Then GoTo ERR_Renamed
            End If

            Return True

            'ファイル名付け直しの場合
        ElseIf tmpCopyReName = EnumCopyReName.MM_ReName Then
            ' Rename success is likewise judged only by whether the target file exists, not by
            ' retValue.
            FileOp.wFunc = 4
            retValue = cAPIFunctions.SHFileOperation(FileOp)

            If My.Computer.FileSystem.FileExists(strDestFolderPath & strFileName) = True Then
                Return True
            Else
                strMessage = """" & strFileName & """の一時フォルダへのコピーに失敗しました。この写真欄を空白にします。"
                GoTo ERR_Renamed
            End If
        End If

        '実行時エラーが発生した場合
ERR_Renamed:
        ' Any tmpCopyReName value other than MM_Copy or MM_ReName also falls through to this block
        ' and returns False.
        Call SetPicArrayStringEmpty(IntWk)

        System.Windows.Forms.MessageBox.Show(strMessage, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

        System.Windows.Forms.Application.DoEvents()

        Return False
		
	End Function
	'********************************************************************************
	'　機能：指定位置にあるアルバム写真欄をクリアする
	'　　　　
	'　戻り値：なし
	' 
	'　機能説明：
	'
	'　備考：
	'
	'　更新履歴：
	'
	'********************************************************************************
	Private Sub SetPicArrayStringEmpty(ByVal IntWk As Integer)
        ' Clears slot IntWk in PicArray. If that slot is on a page currently shown, it frees the
        ' slot's bitmap and refreshes the matching ExPic control.
        Dim IntPageNum As Integer
        Dim IntPicNumL As Integer
		Dim IntKosuL As Integer
		Dim OffsetKosu As Integer
		
        IntPageNum = GetPicPageNum(IntWk)
        IntKosuL = GetKosu(m_PageNumL)
		' The slot is emptied before any display work, so it is cleared even when its page is not
		' on screen.
		PicArray(IntWk) = String.Empty

        ' In a two-page layout with the left page index 0, display indices are shifted by that
        ' page's count; in every other case the offset is 0.
        If LayoutType = LayoutPage.SinglePage Then
            OffsetKosu = 0
        Else
            Select Case m_PageNumL
                Case 0
                    OffsetKosu = IntKosuL
                Case m_TotalpageNum
                    OffsetKosu = 0
                Case Else
                    OffsetKosu = 0
            End Select
        End If

        ' For the left page, the index is IntWk - GetTotalKosu(page - 1) - 1. For example, if
        ' GetTotalKosu returns 6 and IntWk is 8, the index is 1. Pages not shown give -1.
        If LayoutType = LayoutPage.SinglePage Then
            If IntPageNum = m_PageNumL Then
                IntPicNumL = IntWk - GetTotalKosu(IntPageNum - 1) - 1
            Else
                IntPicNumL = -1
            End If
        Else
            If IntPageNum = m_PageNumL Then
                IntPicNumL = IntWk - GetTotalKosu(IntPageNum - 1) - 1
            ElseIf IntPageNum = m_PageNumL + 1 Then
                ' The right page subtracts the count through two pages back, so its indices
                ' continue after the left page's slots; for example GetTotalKosu 6 and IntWk 12
                ' give 5.
                IntPicNumL = IntWk - GetTotalKosu(IntPageNum - 2) - 1
            Else
                IntPicNumL = -1
            End If
        End If
		
		If IntPicNumL >= 0 Then
			'写真を削除する
			If IsExPichBitmapValid(ExPichBitmap(IntPicNumL + OffsetKosu).Handle) = True Then
                ' A valid handle is deleted, and the placeholder stored depends on
                ' m_FlagYohakuShow; an invalid handle is simply reset to 0.
                Call DeleteObject((ExPichBitmap(IntPicNumL + OffsetKosu).Handle))
                If m_FlagYohakuShow = True Then
                    ExPichBitmap(IntPicNumL + OffsetKosu).Handle = -1
                Else
                    ExPichBitmap(IntPicNumL + OffsetKosu).Handle = 0
                End If
            Else
                ExPichBitmap(IntPicNumL + OffsetKosu).Handle = 0
            End If

            m_AlbumForm.ExPic(IntPicNumL + OffsetKosu).Refresh()
        End If
	End Sub
	'********************************************************************************
	'　機能：一時データフォルダからアルバムデータフォルダにコピーする
	'　　　　
	'　戻り値：
	' 
	'　機能説明：
	'　　　
	'　備考：
	'
	'　更新履歴：
	'********************************************************************************
	Private Function ReTryCopy(ByVal strSrcFilePath As String, ByVal strDestFolderPath As String) As Boolean
        ' Copies a file into the temp subfolder and then from there into strDestFolderPath,
        ' returning False as soon as either step leaves no file.
        Dim strSrcTempFolderPath As String
        Dim strFileName As String

        strFileName = Path.GetFileName(strSrcFilePath)
		
		'ファイルコピー
		If ReTryCopyToTempFolder(strSrcFilePath, strDestFolderPath) = False Then
			Return False
		End If
		
		' The trailing separator is added because the temp folder name is appended directly to
		' this path.
		If strDestFolderPath.Substring(strDestFolderPath.Length - 1, 1) <> cPublicVar.m_strPathSeparatorChar Then
			strDestFolderPath = strDestFolderPath & cPublicVar.m_strPathSeparatorChar
		End If
		
		strSrcTempFolderPath = strDestFolderPath & TempCopyReNameFolderName
		
		' The file name is appended to TempCopyReNameFolderName with no separator, so this check
		' finds the copy only when that name ends with the separator.
		If File.Exists(strSrcTempFolderPath & strFileName) = False Then Return False
		
		'rename後のファイルコピー
		If ReTryCopyToAlbumTempFolder(strSrcTempFolderPath & strFileName, strDestFolderPath) = False Then
			Return False
		End If
		
		Return True
		
	End Function
	'********************************************************************************
	'　機能：アルバム地点を一覧地点のデータフォルダにコピーする
	'　　　　
	'　戻り値：
	' 
	'　機能説明：
	'　　　
	'　備考：
	'
	'　更新履歴：
	'********************************************************************************
	Private Function ReTryCopyToTempFolder(ByVal strSrcFilePath As String, ByVal strDestParentFolderPath As String) As Boolean
		' Ensures the temp subfolder exists under strDestParentFolderPath, copies the source into
		' it, and returns whether the copy appears there.
		Dim FileOp As cAPIFunctions.SHFILEOPSTRUCT
		Dim fFlags As Integer
		Dim retValue As Integer
		
		Dim strOnlyFileName As String
		
		Dim strDestTempFolderPath As String
		
		strOnlyFileName = Path.GetFileName(strSrcFilePath)
		
		If strDestParentFolderPath.Substring(strDestParentFolderPath.Length - 1, 1) <> cPublicVar.m_strPathSeparatorChar Then
			strDestParentFolderPath = strDestParentFolderPath & cPublicVar.m_strPathSeparatorChar
		End If
		strDestTempFolderPath = strDestParentFolderPath & TempCopyReNameFolderName
		
		' The trailing separator is dropped so the path names the folder for creation and for the
		' pTo field.
		If strDestTempFolderPath.Substring(strDestTempFolderPath.Length - 1, 1) = cPublicVar.m_strPathSeparatorChar Then
			strDestTempFolderPath = strDestTempFolderPath.Substring(0, strDestTempFolderPath.Length - 1)
		End If
		' If the folder cannot be created, False is returned without trying the copy.
		If DirectoryExists(strDestTempFolderPath) = False Then
            Try
                My.Computer.FileSystem.CreateDirectory(strDestTempFolderPath)
            Catch
                Return False
            End Try
		End If
		
		fFlags = 4 '画面変更を更新する
		fFlags = fFlags + 1024 'エラーメッセージを表示しない
		FileOp.hwnd = GetAlbumHandle
		FileOp.wFunc = 2
		FileOp.pFrom = strSrcFilePath & vbNullChar & vbNullChar
		FileOp.pTo = strDestTempFolderPath & vbNullChar & vbNullChar
		FileOp.fFlags = CShort(fFlags)
		
		'コピー処理の実行
		retValue = cAPIFunctions.SHFileOperation(FileOp)
		
		' The shell return code is ignored; only the file's presence under the folder decides the
		' result.
		If My.Computer.FileSystem.FileExists(strDestTempFolderPath & cPublicVar.m_strPathSeparatorChar & strOnlyFileName) = True Then
			Return True
		Else
			Return False
		End If
		
	End Function
	'********************************************************************************
	'　機能：アルバム地点を一覧地点のデータフォルダにコピーする
	'　　　　
	'　戻り値：
	' 
	'　機能説明：
	'　　　
	'　備考：
	'
	'　更新履歴：
	'********************************************************************************
	Private Function ReTryCopyToAlbumTempFolder(ByVal strSrcFilePath As String, ByVal strDestFolderPath As String) As Boolean
		' Copies strSrcFilePath into strDestFolderPath and reports whether a file of the same name
		' exists there afterwards.
		Dim FileOp As cAPIFunctions.SHFILEOPSTRUCT
		Dim fFlags As Integer
		Dim retValue As Integer
		
		Dim strOnlyFileName As String
		
		strOnlyFileName = Path.GetFileName(strSrcFilePath)
		
		' pTo is given as a folder without a trailing separator, so the copied file keeps its
		' source name.
		If strDestFolderPath.Substring(strDestFolderPath.Length - 1, 1) = cPublicVar.m_strPathSeparatorChar Then
			strDestFolderPath = strDestFolderPath.Substring(0, strDestFolderPath.Length - 1)
		End If
		
		fFlags = 4 '画面変更を更新する
		fFlags = fFlags + 1024 'エラーメッセージを表示しない
		FileOp.hwnd = GetAlbumHandle
		FileOp.wFunc = 2
		FileOp.pFrom = strSrcFilePath & vbNullChar & vbNullChar
		FileOp.pTo = strDestFolderPath & vbNullChar & vbNullChar
		FileOp.fFlags = CShort(fFlags)
		
		'コピー処理の実行
		retValue = cAPIFunctions.SHFileOperation(FileOp)
		
		If File.Exists(strDestFolderPath & cPublicVar.m_strPathSeparatorChar & strOnlyFileName) = True Then
			Return True
		Else
			Return False
		End If
		
	End Function
	'********************************************************************************
	'　機能：指定位置にあるアルバム写真欄をクリアする
	'　　　　
	'　戻り値：なし
	' 
	'　機能説明：
	'
	'　備考：
	'
	'　更新履歴：
	'
	'********************************************************************************
	Private Function ReTryReName(ByVal strSrcFilePath As String, ByVal strRenamedFileName As String, ByVal strDestParentFolderPath As String) As Boolean
		' Stages the file in the temp subfolder, renames it there to strRenamedFileName, then runs
		' a third operation to the parent folder and returns True only if the renamed file exists
		' there.
		Dim FileOp As cAPIFunctions.SHFILEOPSTRUCT
		Dim fFlags As Integer
		Dim retValue As Integer
		Dim strSrcTempCopyFolderPath As String
		Dim strOnlyFileName As String
		
		strOnlyFileName = Path.GetFileName(strSrcFilePath)
		
		' The temp subfolder copy is the first stage; if it fails, no rename is attempted.
		If ReTryCopyToTempFolder(strSrcFilePath, strDestParentFolderPath) = False Then
			Return False
		End If
		
		If strDestParentFolderPath.Substring(strDestParentFolderPath.Length - 1, 1) <> cPublicVar.m_strPathSeparatorChar Then
			strDestParentFolderPath = strDestParentFolderPath & cPublicVar.m_strPathSeparatorChar
		End If
		
		strSrcTempCopyFolderPath = strDestParentFolderPath & TempCopyReNameFolderName
		
		' A separator is ensured here because both file names are appended directly to this folder
		' path.
		If strSrcTempCopyFolderPath.Substring(strSrcTempCopyFolderPath.Length - 1, 1) <> cPublicVar.m_strPathSeparatorChar Then
			strSrcTempCopyFolderPath = strSrcTempCopyFolderPath & cPublicVar.m_strPathSeparatorChar
		End If
		
		'ファイル名変更
		fFlags = 4
		fFlags = fFlags + 1024
		FileOp.hwnd = cAlbumLayout.GetAlbumHandle
		' The rename stays inside the temp subfolder; pFrom and pTo differ only in the file name.
		FileOp.wFunc = 4
		FileOp.pFrom = strSrcTempCopyFolderPath & strOnlyFileName & vbNullChar & vbNullChar
		FileOp.pTo = strSrcTempCopyFolderPath & strRenamedFileName & vbNullChar & vbNullChar
		FileOp.fFlags = CShort(fFlags)
		
		'rename処理の実行
		retValue = cAPIFunctions.SHFileOperation(FileOp)
		
		' The last step is skipped when the renamed file did not appear.
		If My.Computer.FileSystem.FileExists(strSrcTempCopyFolderPath & strRenamedFileName) = False Then Return False
		
		FileOp.hwnd = cAlbumLayout.GetAlbumHandle
		' fFlags is reused unchanged, and the target is the parent folder with the renamed file
		' name.
		FileOp.wFunc = 1
		FileOp.pFrom = strSrcTempCopyFolderPath & strRenamedFileName & vbNullChar & vbNullChar
		FileOp.pTo = strDestParentFolderPath & strRenamedFileName & vbNullChar & vbNullChar
		FileOp.fFlags = CShort(fFlags)
		
		retValue = cAPIFunctions.SHFileOperation(FileOp)
		
		If File.Exists(strDestParentFolderPath & strRenamedFileName) = True Then
			Return True
		Else
			Return False
		End If
		
	End Function
    ''' <summary>
    ''' Returns the stored tmnRatio of the layout style used by the page holding the selected photo,
    ''' indexed by that page's style, sheet and paper values.
    ''' </summary>
    Public Function GetExPicRatio() As Single
        Dim pos As Integer

        pos = GetPicPageNum(m_SelectedPicNum)
        With tmStyle(tmPageInfo(pos).tmLayoutStyle, tmPageInfo(pos).tmSelectedPicSheetNum, tmPageInfo(pos).tmFlagSelectedPaper)
            GetExPicRatio = .tmnRatio
        End With
    End Function
    ''' <summary>
    ''' Measures the selected photo, offers its height-to-width ratio in a dialog, and on
    ''' confirmation stores the result in the page's style. It then rescales objects on all pages
    ''' and records an undo entry; any exception is swallowed.
    ''' </summary>
    Public Sub AdjustExPicRatio()
        Dim i As Single
        Dim j As Single
        Dim tmpwidth As Integer
        Dim tmpheight As Integer
        Dim tmpStatus As Integer
        Dim tmphSingleBMP As Integer
        Dim nSingleBMPHeight As Integer
        Dim nSingleBMPWidth As Integer
        Dim buf As String
        Dim pos As Integer
        Dim tmpPos As Integer
        Dim bWarnLevel As Short
        Dim selectpage As Integer
        Dim aftersize As SizeF
        Dim zurewariai As Single
        Dim beforeSize As SizeF
        Try
            ' An empty slot has nothing to measure, so the method returns at once.
            buf = PicArray(m_SelectedPicNum)
            If buf = String.Empty Then Exit Sub

            buf = m_AlbumTempDataFolderPath & buf

            ' tmpPos is the index into ExPic. On a right-hand page it is shifted by the left
            ' page's count, which tmpwidth briefly holds before it is reused as a width.
            pos = GetPicPageNum(m_SelectedPicNum)
            'アルバム写真の位置を求める
            If LayoutType = LayoutPage.SinglePage Then
                tmpPos = GetPicPos(m_SelectedPicNum) - 1
            ElseIf LayoutType = LayoutPage.Single_DoublePage Then
                tmpwidth = GetKosu(m_PageNumL)
                bWarnLevel = CShort(GetPicPageNum(m_SelectedPicNum))
                If bWarnLevel = m_PageNumL Then
                    tmpPos = GetPicPos(m_SelectedPicNum) - 1
                Else
                    tmpPos = tmpwidth + GetPicPos(m_SelectedPicNum) - 1
                End If
            Else
                tmpwidth = GetKosu(m_PageNumL)
                ' With the left page index 0, the index is shifted by the count of page 1; for
                ' example GetKosu 4 and GetPicPos 2 give tmpPos 5.
                If m_PageNumL = 0 Then
                    tmpheight = GetKosu(m_PageNumL + 1)
                    tmpPos = GetPicPos(m_SelectedPicNum) + tmpheight - 1
                Else
                    bWarnLevel = CShort(GetPicPageNum(m_SelectedPicNum))
                    If bWarnLevel = m_PageNumL Then
                        tmpPos = GetPicPos(m_SelectedPicNum) - 1
                    Else
                        tmpPos = tmpwidth + GetPicPos(m_SelectedPicNum) - 1
                    End If
                End If
            End If

            ' The size before the change is captured so ObjectSizeAdjustByPage can scale from the
            ' old size to the new one.
            GetAlbumPictureSize(pos, beforeSize, m_FlagPaperSize, True)
            tmpwidth = CInt(m_AlbumForm.ExPic(tmpPos).Width)
            tmpheight = CInt(m_AlbumForm.ExPic(tmpPos).Height)
            ' DrawPic loads the image at the control's size and returns its pixel height and width
            ' through the ByRef arguments.
            tmpStatus = DrawPic((buf), _
                                    tmphSingleBMP, _
                                    tmpwidth, tmpheight, _
                                    False, _
                                    nSingleBMPHeight, _
                                    nSingleBMPWidth, _
                                    0, False, False)


            ' The method proceeds only with status 0 and a nonzero bitmap handle. The bitmap is
            ' deleted once its size is read, and a zero dimension exits so the ratio cannot be 0
            ' or non-finite.
            If tmpStatus = 0 Then
                If tmphSingleBMP <> 0 Then
                    i = nSingleBMPHeight
                    j = nSingleBMPWidth
                    Call DeleteObject(tmphSingleBMP)
                    If i = 0 Or j = 0 Then Exit Sub
                Else
                    Exit Sub
                End If
            Else
                Exit Sub
            End If

            ' The ratio is height over width, rounded to four places; for example 3000 by 4000
            ' pixels gives 0.75.
            zurewariai = i / j
            m_PicRatio = CSng(Math.Round(zurewariai, 4))
            ' The dialog reads and may change m_PicRatio, and Cancel is reported through
            ' m_ReturnDialog.
            frmPicRatio.ShowDialog()
            If m_ReturnDialog = DialogResult.Cancel Then
                Exit Sub
            End If
            System.Windows.Forms.Application.DoEvents()
            zurewariai = m_PicRatio
            selectpage = pos
            ' Writing into tmStyle changes the ratio for every page that shares this style, sheet
            ' and paper combination.
            tmStyle(tmPageInfo(selectpage).tmLayoutStyle, tmPageInfo(selectpage).tmSelectedPicSheetNum, tmPageInfo(selectpage).tmFlagSelectedPaper).tmnRatio = CSng(Math.Round(zurewariai, 4))

            Call GetAlbumPictureSize(pos, aftersize, m_FlagPaperSize, True)
            ' Objects on pages 1 through m_TotalpageNum are rescaled from the old to the new
            ' picture size before the layout is redrawn and marked dirty.
            Call ObjectSizeAdjustByPage(1, m_TotalpageNum, aftersize, beforeSize, New SizeF, New SizeF, tmPageInfo(pos))
            m_AlbumForm.LayoutChange(False)
            PictureRenewal()
            SetAlbumDirty()
            ReserveAlbumReDoUnDo(m_AlbumTabIndex, mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_PicnRatio, 0, 0)

        Catch

        End Try


    End Sub
	
End Module
End Namespace

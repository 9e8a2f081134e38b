' Shared album state and helpers: extension checks that treat HEIC/HEIF as JPEG, Shift_JIS
' encoding helpers, picture and mamezu file names built from five-digit sequence numbers, a
' Shell-based count of image files in a folder, page and side selection for single and double
' layouts, and handling of header and footer logo files. The logo methods work as a chain: a
' chosen file is copied into a registered folder under the settings folder, which is emptied
' first, and the first image found there names the registered logo. That file is then copied into
' the album temp folder, and from there it can be saved out to a user-chosen path. The public
' fields are module-wide, so every caller reads and writes the same values.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices
Imports System
Imports System.Drawing
Imports System.Text
Imports System.Windows.Forms
Imports System.IO
Namespace FreePhotomasterPro.NET
Partial Friend Module cAlbum1

    Public m_AlbumForm As Object
    Public m_Flag写真追加MouseOn As Boolean = False
    Public m_FlagText As Boolean
    Public FlagPageInfoAdd As PageInfoAddOption
    Public FlagPagePanelPaint As Boolean = False

    ''' <summary>
    ''' The extension is upper-cased before the test, so ".heic" and ".Heif" also match; a path with
    ''' no extension gives an empty string and returns False.
    ''' </summary>
    Public Function IsHeic(ByVal strFilePath As String) As Boolean
        Dim strExt As String
        strExt = Path.GetExtension(strFilePath).ToUpper
        If strExt = ".HEIC" Or strExt = ".HEIF" Then
            Return True
        End If
        Return False
    End Function

#Region "基本設定値用定数"
    Public m_OldsPictureSize() As SizeF
    Public m_OldsMamezuSize() As SizeF
    Public m_sPictureSize() As SizeF
    Public m_sMamezuSize() As SizeF
    Public m_PicRatio As Single
    Public Function SendMessage(ByVal hWnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
        Return User32.SendMessageA(hWnd, wMsg, wParam, lParam)
    End Function
    Private Function GetParent(ByVal hwnd As Integer) As Integer
        Return User32.GetParent(hwnd)
    End Function
    Private Const WM_SETREDRAW As Integer = 11
    Public TempCopyReNameFolderName As String
    Public m_LastSelectedNum As Integer
    ''' <summary>
    ''' ThumbNailWidth is set once from the initial height at 4:3, so 115 * 4 / 3 = 153.33 rounds to
    ''' 153; later changes to ThumbNailHeight do not update it.
    ''' </summary>
    Public Const ThumbNailDetailRowHeight As Integer = 51
    Public Const ThumbNailBT As Integer = 4
    Public Const LowQuality As Integer = 60
    Public ThumbNailHeight As Integer = 115
    Public ThumbNailWidth As Integer = CInt(ThumbNailHeight * 4 / 3)
    Public m_FlagRestoreBusy As Boolean = False
    Private TempPicArray() As String
    Private TempstrMyFile() As String
    Private TempmstrPath As String
    Public m_EnumOtherAppDragDropKind As EnumOtherAppDragDropKind
    Public m_OverWriteReturnKind As EnumOverWriteReturnKind
#End Region

    ''' <summary>
    ''' Both parameters are ignored, so every file is read or saved as Shift_JIS whatever its path
    ''' or direction; the CSV variant below behaves the same way.
    ''' </summary>
    Public Function GetPhotomasEncoding(ByVal strFilePath As String, ByVal tmpFileReadOrSave As EnumFileReadOrSave) As System.Text.Encoding

        Return System.Text.Encoding.GetEncoding("shift_jis")

    End Function


    Public Function GetPhotomasEncodingOnCSV(ByVal strFilePath As String, ByVal tmpFileReadOrSave As EnumFileReadOrSave) As System.Text.Encoding

        Return System.Text.Encoding.GetEncoding("shift_jis")

    End Function

    Public Function GetPhotomasEncodingShift_JisOnly() As System.Text.Encoding

        Return System.Text.Encoding.GetEncoding("shift_jis")

    End Function

    ''' <summary>
    ''' Counts bytes in Shift_JIS, so ASCII characters count 1 and full-width characters count 2;
    ''' for example "ab写真" gives 2 + 4 = 6. In VB a Nothing string equals String.Empty, so Nothing
    ''' also returns 0.
    ''' </summary>
    Public Function GetLenB(ByVal strTarget As String) As Integer
        If strTarget = String.Empty Then Return 0
        Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("shift_jis")
        Return enc.GetByteCount(strTarget)
    End Function

    Public Sub CheckPicNumUserFormatArray()
        Dim strNewPicNumForm As String = mPicNum.m_strPicNumFormatLeft & "#" & mPicNum.m_strPicNumFormatRight
        Dim n As Integer
        ' A negative upper bound means the list has no slots yet, so it is created with one slot
        ' and the new format is stored there.
        If GetUbound(cPublicVar.m_PicNumUserFormatArray, 0) >= 0 Then
            ' A new format goes to the front and the rest move down one; the last entry falls off
            ' because the array keeps its size. Example: {"A","B","C"} with "X" becomes
            ' {"X","A","B"}. A format already listed moves to the front, and only the entries
            ' before it move down one.
            n = Array.IndexOf(cPublicVar.m_PicNumUserFormatArray, strNewPicNumForm)
            ' When the format is not listed, shifting starts from the last slot, so the oldest
            ' entry is overwritten.
            If n < 0 Then n = GetUbound(cPublicVar.m_PicNumUserFormatArray, 0)
            For i As Integer = n - 1 To 0 Step -1
                cPublicVar.m_PicNumUserFormatArray(i + 1) = cPublicVar.m_PicNumUserFormatArray(i)
            Next
        Else
            ReDim cPublicVar.m_PicNumUserFormatArray(0)
        End If
        cPublicVar.m_PicNumUserFormatArray(0) = strNewPicNumForm
    End Sub
    ''' <summary>
    ''' フォルダ内ファイル数を得る
    ''' </summary>
    ''' <param name="csi">対象フォルダ</param>
    ''' <param name="FlagAlbumDataFolder">フォルダ内のアルバムデータファイルの有無</param>
    ''' <param name="lngCounter">画像ファイル数</param>
    Public Sub PicFileNumSearch(ByVal csi As cShItem, ByRef FlagAlbumDataFolder As Boolean, ByRef lngCounter As Integer)
        Static snglSize As IntPtr
        Static Index As IntPtr
        Static SnglIndex As Integer

        Dim hresult As Integer, IDL As Integer, IUseDir As Integer
        Dim pEnumIDList As ShellDll.IEnumIDList = Nothing
        Dim pParentFolder As ShellDll.IShellFolder = Nothing
        Dim pEnumeratedFolder As ShellDll.IShellFolder = Nothing
        Dim targetEnumList As ShellDll.IEnumIDList = Nothing
        Dim pKiniFolder As ShellDll.IShellFolder
        Dim strExt As String
        Dim SHFileInfoFlags As Integer
        Dim KinilpPIDL As IntPtr
        Dim pOrgPIDL As IntPtr
        Dim intTrimPIDLPosition As Integer
        Dim shfi As New ShellDll.SHFILEINFO()
        Dim pFileBonname As String
        Dim dwAttribo As System.IO.FileAttributes
        Dim intI As Integer
        Dim strTargetPath As String
        Dim lnghWnd As IntPtr
        Dim EnumHwnd As Integer
        Dim lnghWndPar As Integer
        Dim tmpSharedPIDL As IntPtr
        Dim strAlbumExt As String

        pKiniFolder = Nothing

        On Error Resume Next

        pOrgPIDL = csi.PIDL
        KinilpPIDL = csi.relPIDL

        strTargetPath = csi.Path


        '機種依存文字にmatchしないように
        If Not IsWPD(strTargetPath) Then
            strTargetPath = GetPathFromPIDL(pOrgPIDL)
            If strTargetPath <> String.Empty Then
                strTargetPath = gGetStrFromBuffer(strTargetPath)
                If Not DirectoryExists(strTargetPath) Then
                    lngCounter = -1
                    Exit Sub
                End If
                If strTargetPath.Substring(strTargetPath.Length - 1, 1) <> m_strPathSeparatorChar Then
                    strTargetPath = strTargetPath & m_strPathSeparatorChar
                End If
            Else
                lngCounter = -1
                Exit Sub
            End If
        End If

        ' The counter is reset only after the path checks pass. FlagAlbumDataFolder is only ever
        ' set to True here, never cleared, so the caller must pass it in as False.
        lngCounter = 0

        If Index <> IntPtr.Zero Then
            Marshal.FreeCoTaskMem(Index)
            Index = IntPtr.Zero
        End If

        If snglSize <> IntPtr.Zero Then
            Marshal.FreeCoTaskMem(snglSize)
            snglSize = IntPtr.Zero
        End If

        hresult = ShellDll.SHGetDesktopFolder(pParentFolder)
        hresult = pParentFolder.BindToObject(pOrgPIDL, IntPtr.Zero, ShellDll.IID_IShellFolder, pEnumeratedFolder)

        If pEnumeratedFolder Is Nothing Then pEnumeratedFolder = pParentFolder

        '--- Release ComObject for m_isfParentFolder
        If mListViewCompare.m_isfParentFolder IsNot Nothing Then
            Marshal.ReleaseComObject(mListViewCompare.m_isfParentFolder)
        End If

        mListViewCompare.m_isfParentFolder = pEnumeratedFolder

        Dim FileObjectAttributes As ShellDll.SFGAO = ShellDll.SFGAO.HASSUBFOLDER Or ShellDll.SFGAO.SHARE
        ' The parent PIDL from TrimPidl is bound, and the folder's own attributes are read through
        ' it with its relative PIDL; the trimmed PIDL and its folder are freed right after.
        intTrimPIDLPosition = CInt(cShItem.TrimPidl(pOrgPIDL, snglSize))

        ' snglSize is cleared here so the enumeration loop starts with a zero pointer.
        If snglSize <> IntPtr.Zero Then
            Marshal.FreeCoTaskMem(snglSize)
            snglSize = IntPtr.Zero
        End If
        If intTrimPIDLPosition <> IntPtr.Zero Then

            hresult = pParentFolder.BindToObject(intTrimPIDLPosition, IntPtr.Zero, ShellDll.IID_IShellFolder, pKiniFolder)
            If pKiniFolder Is Nothing Then pKiniFolder = pParentFolder
            Dim apidl() As IntPtr = New IntPtr(0) {}
            apidl(0) = KinilpPIDL
            pKiniFolder.GetAttributesOf(1, apidl, FileObjectAttributes)
            Marshal.FreeCoTaskMem(intTrimPIDLPosition)
            If pKiniFolder IsNot pParentFolder Then Marshal.ReleaseComObject(pKiniFolder)
        End If

        IUseDir = 0
        ' The top-level window that owns the thumbnail tree view is passed to EnumObjects as the
        ' owner for any Shell UI.
        lnghWnd = Thumbnail.Tv1.Handle
        EnumHwnd = lnghWnd.ToInt32
        lnghWndPar = GetTopLevelParent(EnumHwnd)

        strAlbumExt = GetAlbumExt()

        ' Only non-folder items are listed, hidden ones included, so subfolders are never counted.
        hresult = pEnumeratedFolder.EnumObjects(lnghWndPar, ShellDll.SHCONTF.INCLUDEHIDDEN Or ShellDll.SHCONTF.NONFOLDERS, pEnumIDList)
        '対象となるフォルダを列挙(EnumTarget)
        If SUCCEEDED(hresult) = True Then
            If Not pEnumIDList Is Nothing Then
                ' GetNext returns 0 for each item fetched and stops the loop on any other result.
                ' Each relative PIDL is joined to the folder's absolute PIDL for SHGetFileInfo,
                ' and both are freed on every pass.
                While (pEnumIDList.GetNext(1, snglSize, 0) = 0)
                    '対象を取得して以下の処理を実行
                    'Enumrateしたファイルに合体してファイル情報取得
                    Index = cShItem.concatPidls(pOrgPIDL, snglSize)
                    '思い通りの値が取れなかったらcontinue
                    If Index <> IntPtr.Zero Then
                        'フラグにより動的に代えた場合における拡張子取り出し
                        SHFileInfoFlags = CInt(ShellDll.SHGFI.PIDL Or _
                                ShellDll.SHGFI.SYSICONINDEX Or _
                                ShellDll.SHGFI.TYPENAME Or _
                                ShellDll.SHGFI.DISPLAYNAME)
                        If ShellDll.SHGetFileInfo(Index, 0, _
                            shfi, Marshal.SizeOf(shfi), _
                            SHFileInfoFlags) <> IntPtr.Zero Then
                            pFileBonname = GetStrFromBufferA(shfi.szDisplayName)
                            strExt = GetKAKUTYOSI(pFileBonname)
                            ' An extension counts only when its format flag is on. For example,
                            ' a.jpg, b.JPEG and c.png with m_FlagPNG False give 2. Any other
                            ' extension is not counted, but a match with the album extension sets
                            ' FlagAlbumDataFolder.
                            Select Case strExt
                                Case ".JPG", ".JPEG"
                                    If m_FlagJPEG = True Then
                                        lngCounter = lngCounter + 1
                                    End If
                                Case ".BMP"
                                    If m_FlagBMP = True Then
                                        lngCounter = lngCounter + 1
                                    End If
                                Case ".GIF"
                                    If m_FlagGIF = True Then
                                        lngCounter = lngCounter + 1
                                    End If
                                Case ".TIF", ".TIFF"
                                    If m_FlagTIFF = True Then
                                        lngCounter = lngCounter + 1
                                    End If
                                Case ".PNG"
                                    If m_FlagPNG = True Then
                                        lngCounter = lngCounter + 1
                                    End If

                                Case ".HEIC", ".HEIF"
                                    If m_FlagHEIC = True Then
                                        lngCounter = lngCounter + 1
                                    End If
                                Case Else
                                    If strExt = strAlbumExt.ToUpper Then
                                        FlagAlbumDataFolder = True
                                    End If
                            End Select
                        End If
                        Marshal.FreeCoTaskMem(Index)
                        Index = IntPtr.Zero
                    End If
                    Marshal.FreeCoTaskMem(snglSize)
                    snglSize = IntPtr.Zero
                End While
            End If
        End If

        If Not IsNothing(pEnumIDList) Then
            Marshal.ReleaseComObject(pEnumIDList)
        End If

        If pEnumeratedFolder IsNot mListViewCompare.m_isfParentFolder Then Marshal.ReleaseComObject(pEnumeratedFolder)
        If pParentFolder IsNot mListViewCompare.m_isfParentFolder Then Marshal.ReleaseComObject(pParentFolder)

    End Sub

    Public Function frmAlbumThumbNailShown() As Boolean
        Return IsFormShown("frmAlbumThumbNail")
    End Function

    Public Function GetWorkingAreaRect(ByVal s As Screen) As Rectangle
        Dim Rect As Rectangle = s.WorkingArea
        GetWorkingAreaRect = New Rectangle(Rect.Left, s.WorkingArea.Top, s.WorkingArea.Width, s.WorkingArea.Height)
    End Function

    ''' <summary>
    ''' m_FlagImageViewCloseFromExternal is True only while Close runs, so code reached during the
    ''' close can tell this path from other closes.
    ''' </summary>
    Public Sub ImageViewClose()
        If IsFormShown("ImageView") Then
            m_FlagImageViewCloseFromExternal = True
            ImageView.Close()
            m_FlagImageViewCloseFromExternal = False
        End If
    End Sub

    Public m_FlagThumbNailFormClosed As Boolean = False
    Public m_FlagKillLeave As Boolean = False
    Public m_FlagKillEnter As Boolean = False
    Public m_FlagKillWordWrap As Boolean = False
    Public m_FlagBusyHFContentsEdit As Boolean = False
    Public m_FlagImageViewCloseFromExternal As Boolean = False

    ''' <summary>
    ''' Uses the current number and then increments it. For example, 7 with "IMG_1.HEIC" stores
    ''' "00007IMG_1.jpg" and leaves 8. Path.GetFileNameWithoutExtension also drops any folder part
    ''' of the name.
    ''' </summary>
    Public Sub SetPicArray(ByRef tmpMaxPicNum As Integer, ByVal strPicFileName As String, ByVal IntWk As Integer)
        Dim strExt As String = GetKAKUTYOSI(strPicFileName)
        If strExt = ".HEIC" Or strExt = ".HEIF" Then
            strPicFileName = Path.GetFileNameWithoutExtension(strPicFileName) & ".jpg"
        End If
        PicArray(IntWk) = String.Format("{0:D5}", tmpMaxPicNum) & strPicFileName
        tmpMaxPicNum = tmpMaxPicNum + 1
    End Sub

    ''' <summary>
    ''' Unlike SetPicArray, this increments first and then replaces the first five characters of an
    ''' already numbered name. For example, 7 with "00003cat.png" gives "00008cat.png". A name
    ''' shorter than five characters makes Substring throw.
    ''' </summary>
    Public Function GetNewPicFileName(ByRef tmpMaxPicNum As Integer, ByVal strPicFileName As String) As String
        Dim strExt As String = GetKAKUTYOSI(strPicFileName)
        If strExt = ".HEIC" Or strExt = ".HEIF" Then
            strPicFileName = Path.GetFileNameWithoutExtension(strPicFileName) & ".jpg"
        End If
        tmpMaxPicNum = tmpMaxPicNum + 1
        Return String.Format("{0:D5}", tmpMaxPicNum) & strPicFileName.Substring(5)
    End Function
    ''' <summary>
    ''' The source is taken as "d" plus five digits plus the rest, and only the rest from index 6 on
    ''' is kept. For example, 12 with "d00004abc.bmp" gives "d00013abc.bmp".
    ''' </summary>
    Public Function GetNewMamezuFileName(ByRef tmpMaxMamezuNum As Integer, ByVal strMamezuFileName As String) As String
        tmpMaxMamezuNum = tmpMaxMamezuNum + 1
        Return "d" & tmpMaxMamezuNum.ToString("00000") & strMamezuFileName.Substring(6)
    End Function

    ''' <summary>
    ''' Turns an item index on the shown spread into a 1-based picture number, starting from
    ''' GetTotalKosu of the previous page. In two-page layouts it also sets m_FlagPageSelected.
    ''' </summary>
    Public Function GetMouseDownPicPageNum(ByVal Index As Integer) As Integer
        Dim intContentsCount As Integer
        Dim intPicNumCountFrom As Integer
        Dim PageNoL As Integer

        intContentsCount = GetKosu(m_PageNumL)

        If LayoutType = LayoutPage.SinglePage Then
            PageNoL = m_PageNumL
            intPicNumCountFrom = 0
        Else
            m_FlagPageSelected = True

            ' With left page 0, the index runs on from page 0's items, so page 1 is used and page
            ' 0's count is subtracted. For example, 3 items on page 0 and Index 4 give
            ' GetTotalKosu(0) + 4 + 1 - 3.
            If m_PageNumL = 0 Then
                PageNoL = 1
                intPicNumCountFrom = intContentsCount
            Else
                PageNoL = m_PageNumL
                intPicNumCountFrom = 0
            End If
        End If
        Return GetTotalKosu(PageNoL - 1) + Index + 1 - intPicNumCountFrom
    End Function

    'ファイル切換の度、ファイル未保存としないため
    Public Sub SetAlbumDirty()
        m_FlagAlbumDirty = True
    End Sub

    Public Sub ResetAlbumDirty()
        m_FlagAlbumDirty = False
    End Sub

    Public Function IsAlbumDirty() As Boolean
        Return m_FlagAlbumDirty
    End Function

    ''' <summary>
    ''' Owner-draw handler that centres text in each combo item by measuring it. Index -1 is the
    ''' area with no list item, which shows the control's Text instead. The brush is made and
    ''' disposed on every call.
    ''' </summary>
    Public Sub ComboDrawItemCenter(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs)
        Dim strText As String
        Dim br As Brush
        Dim OffX As Single, OffY As Single
        e.DrawBackground()
        With CType(sender, ComboBox)
            If (e.Index > -1) Then
                strText = .Items(e.Index).ToString
            Else
                strText = .Text
            End If
            br = New SolidBrush(e.ForeColor)
            OffX = (e.Bounds.Width - e.Graphics.MeasureString(strText, .Font).Width) / 2
            OffY = (e.Bounds.Height - e.Graphics.MeasureString(strText, .Font).Height) / 2

            e.Graphics.DrawString(strText, .Font, br, e.Bounds.X + OffX, e.Bounds.Y + OffY)
            br.Dispose()
            e.DrawFocusRectangle()
        End With
    End Sub

    'ComboBoxのテキストを中央ぞろえ
    Public Sub CenterComboText(ByVal cbo As ComboBox)
        ' Only the editable DropDown style has an Edit child window whose margin can be set.
        If cbo.DropDownStyle <> ComboBoxStyle.DropDown Then Exit Sub

        Dim hWnd As System.IntPtr = cbo.Handle
        Dim hEdit As System.IntPtr = IntPtr.Zero
        hEdit = FindWindowEx(hWnd, System.IntPtr.Zero, "Edit", Nothing)
        If hEdit.Equals(System.IntPtr.Zero) Then Exit Sub

        Dim pW As Integer = TextRenderer.MeasureText(cbo.Text, cbo.Font).Width
        Dim pRct As New RECTEx

        GetWindowRect(hEdit, pRct)
        ' &HD3 is EM_SETMARGINS, and wParam 1 sets the left margin to half the free width. For
        ' example, an edit box 120 pixels wide with 40-pixel text gets a 40-pixel margin. The
        ' margin is based on the current text, so it must be set again after the text changes.
        Dim pM As Integer = ((pRct.intRight - pRct.intLeft - pW) \ 2)
        SendMessage(hEdit, &HD3, &H1, pM)
    End Sub

    Private Function AssocQueryString _
           (ByVal flags As AssocF, _
           ByVal str As AssocStr, _
           ByVal pszAssoc As String, _
           ByVal pszExtra As String, _
           ByVal pszOut As StringBuilder, _
           ByRef pcchOut As UInteger) As UInteger '// S_OK = 0
        ' The 32-bit mask turns a negative result into its unsigned form, so -1 becomes 4294967295
        ' instead of overflowing CUInt.
        Return CUInt(Shell32Api.AssocQueryString(flags, str, pszAssoc, pszExtra, pszOut, pcchOut) And &HFFFFFFFFL)
    End Function


    'ロゴファイル一時ファイル保存

    Public Function SaveLogoFile(ByVal tmpPHFTCSelect As EnumPHFTC) As Boolean
        Dim strExt As String, strSelectExt As String
        Dim sfMPD As SaveFileDialog
        Dim strNewPathFileName As String
        Dim blnReturn As Boolean
        Dim strSrcPathFileName As String = GetHeaderFooterLogoFilePath(tmpPHFTCSelect)
        Dim strSrcExt As String = Path.GetExtension(strSrcPathFileName)
        Dim strFileName As String = Path.GetFileName(strSrcPathFileName)

        ' The logo must already be in the temp folder; otherwise a warning is shown and nothing is
        ' copied.
        If Not My.Computer.FileSystem.FileExists(strSrcPathFileName) = True Then
            System.Windows.Forms.MessageBox.Show("一時フォルダ内にロゴファイルがありません。", "フリー版フォトマスターII Pro", _
                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End If
        Dim strMsg As String
        If tmpPHFTCSelect = cPublicVar.EnumPHFTC.mm_TextHeader Then
            strMsg = "現在のヘッダ欄に表示してある一時フォルダ内のロゴマーク(" & strFileName & ")をコピー保存します。"
        Else
            strMsg = "現在のフッタ欄に表示してある一時フォルダ内のロゴマーク(" & strFileName & ")をコピー保存します。"
        End If

        sfMPD = New SaveFileDialog
        With sfMPD
            .InitialDirectory = m_LogoSaveFolderPath
            .FileName = strFileName

            ' The filter label and pattern both come from the source extension. For example,
            ' ".png" gives "pngファイル(*.png)'|*.png".
            .Filter = strSrcExt.Substring(1) & "ファイル(*" & strSrcExt & ")'|*" & strSrcExt

            .FilterIndex = 1
            .Title = strMsg
            .DefaultExt = strSrcExt
            .OverwritePrompt = True
            .AddExtension = True
            .RestoreDirectory = True
        End With
        If sfMPD.ShowDialog = Windows.Forms.DialogResult.OK Then
            strNewPathFileName = sfMPD.FileName
            sfMPD.Dispose()
        Else
            sfMPD.Dispose()
            Return False

        End If

        ' Lets pending window messages run after the dialog closes and before the copy starts.
        Application.DoEvents()

        ' The chosen name must keep the source's extension. The save folder is remembered as soon
        ' as the extension matches, even if the copy then fails. The copy overwrites, because the
        ' dialog has already asked about overwriting.
        strSelectExt = GetKAKUTYOSI(strNewPathFileName)
        If strSelectExt = strSrcExt.ToUpper Then
            m_LogoSaveFolderPath = GetParentFolderPath(strNewPathFileName)
            Try
                My.Computer.FileSystem.CopyFile(strSrcPathFileName, strNewPathFileName, True)
                blnReturn = True
            Catch
                blnReturn = False
            End Try
        Else
            System.Windows.Forms.MessageBox.Show("ファイルタイプが違います。", "フリー版フォトマスターII Pro", _
                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End If
        Return blnReturn
    End Function

    ''' <summary>
    ''' Returns the selected page number and sets Index to the side it sits on, 0 or 1. A selection
    ''' outside the shown spread falls back to the left page, or to page 1 when the left page is 0.
    ''' </summary>
    Public Function GetSelectedPage(ByRef Index As Integer) As Integer
        Dim intSPage As Integer

        If LayoutType = LayoutPage.SinglePage Then
            intSPage = m_PageNumL
            Index = 0
        Else
            If m_SelectedPageNum = m_PageNumL Or m_SelectedPageNum = m_PageNumL + 1 Then
                If m_SelectedPageNum <> 0 Then
                    intSPage = m_SelectedPageNum
                ElseIf m_PageNumL <> 0 Then
                    intSPage = m_PageNumL + 1
                Else
                    intSPage = 1
                End If
            ElseIf m_PageNumL <> 0 Then
                intSPage = m_PageNumL
            Else
                intSPage = 1
            End If

            ' The two layouts put odd pages on opposite sides. For example, page 3 gives Index 0
            ' in Single_DoublePage and Index 1 in DoublePage.
            If cPublicVar.LayoutType = cPublicVar.LayoutPage.Single_DoublePage Then '1Album分
                If intSPage Mod 2 = 1 Then 'SPageが奇数
                    Index = 0
                Else 'SPageが偶数
                    Index = 1
                End If
            ElseIf cPublicVar.LayoutType = cPublicVar.LayoutPage.DoublePage Then
                If intSPage Mod 2 = 0 Then 'SPageが偶数
                    Index = 0
                Else 'SPageが奇数
                    Index = 1
                End If

            End If
        End If

        Return intSPage

    End Function

    ''' <summary>
    ''' A logo counts as registered when the registered folder holds a supported image. Finding one
    ''' also clears its read-only attribute, because GetRegLogoFileName does that.
    ''' </summary>
    Public Function IsHeaderFooterLogoRegged(ByVal tmpPHFTCSelect As EnumPHFTC) As Boolean
        Dim strLogoPath As String = GetRegHeaderFooterLogoFileName(tmpPHFTCSelect)
        If strLogoPath <> String.Empty Then
            Return True
        Else
            Return False
        End If
    End Function


    Public Function GetRegHeaderFooterLogoFolderPath(ByVal tmpPHFTCSelect As EnumPHFTC) As String
        Dim strSettingFolderPath As String
        Dim strRegLogoParentFolder As String
        Dim strRegLogoFolder As String

        strSettingFolderPath = GetSettingFileFolderPath() & m_strPathSeparatorChar
        If tmpPHFTCSelect = EnumPHFTC.mm_TextHeader Then
            strRegLogoFolder = RegHeaderLogoFolder
        Else
            strRegLogoFolder = RegFooterLogoFolder
        End If
        Return strSettingFolderPath & strRegLogoFolder

    End Function
    Public Sub DeleteRegHeaderFooterLogoFile(ByVal tmpPHFTCSelect As EnumPHFTC)
        Dim strDelExistFolderPath As String
        strDelExistFolderPath = GetRegHeaderFooterLogoFolderPath(tmpPHFTCSelect)

        Thumbnail.DeleteFolderPicFile(strDelExistFolderPath)

    End Sub
    Public Function RegHeaderFooterLogoFile(ByVal strSrcFilePath As String, ByVal tmpPHFTCSelect As EnumPHFTC) As Boolean
        Dim strSettingFolderPath As String, strRegLogoFolder As String
        Dim strRegistLogoFilePath As String
        Dim blnReturn As Boolean
        Try
            strSettingFolderPath = GetSettingFileFolderPath() & m_strPathSeparatorChar
            If tmpPHFTCSelect = EnumPHFTC.mm_TextHeader Then
                strRegLogoFolder = RegHeaderLogoFolder
            Else
                strRegLogoFolder = RegFooterLogoFolder
            End If
            strRegistLogoFilePath = strSettingFolderPath & strRegLogoFolder & Path.GetFileName(strSrcFilePath)
            If strSrcFilePath.ToLower = strRegistLogoFilePath.ToLower Then
                Return True
            End If

            MakeSubFolder(strSettingFolderPath, strRegLogoFolder)
            ' The folder is emptied before the copy so it holds a single logo; GetRegLogoFileName
            ' returns only the first image it finds.
            Thumbnail.DeleteFolderPicFile(strSettingFolderPath & strRegLogoFolder)
            My.Computer.FileSystem.CopyFile(strSrcFilePath, strRegistLogoFilePath, True)

            blnReturn = True
        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", _
                     MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            blnReturn = False
        End Try
        Return blnReturn
    End Function

    Public Function GetRegHeaderFooterLogoFileName(ByVal tmpPHFTCSelect As EnumPHFTC) As String
        Dim strRegLogoFolderPath As String

        strRegLogoFolderPath = GetRegHeaderFooterLogoFolderPath(tmpPHFTCSelect)

        Return GetRegLogoFileName(strRegLogoFolderPath)
    End Function

    Public Function HeaderFooterLogoFileExists(ByVal tmpPHFTCSelect As EnumPHFTC) As Boolean
        Dim strRegHFLogoFolderPath As String
        Dim strLogoFolderPath As String

        ' Checks the working copy in the album temp folder, not the registered one.
        strLogoFolderPath = GetHeaderFooterLogoFilePath(tmpPHFTCSelect)
        Return My.Computer.FileSystem.FileExists(strLogoFolderPath)

    End Function
    Public Function HeaderFooterLogoFileCopyFromRegFolder(ByVal tmpPHFTCSelect As EnumPHFTC) As Boolean
        Dim strHeaderFooterLogoFolder As String
        Dim strHeaderFooterLogoFilePath As String
        Dim strRegLogoFileName As String
        Dim strRegLogoFolderPath As String
        Dim strLogoFolderName As String
        strRegLogoFolderPath = GetRegHeaderFooterLogoFolderPath(tmpPHFTCSelect)

        strRegLogoFileName = GetRegHeaderFooterLogoFileName(tmpPHFTCSelect)

        If strRegLogoFileName <> String.Empty Then

            If tmpPHFTCSelect = EnumPHFTC.mm_TextHeader Then
                strLogoFolderName = HeaderLogoFolder
            Else
                strLogoFolderName = FooterLogoFolder
            End If
            strHeaderFooterLogoFolder = m_AlbumTempDataParentFolderPath & strLogoFolderName

            ' The temp logo folder is created if needed and emptied before the copy, so after a
            ' failed copy it is left empty.
            MakeSubFolder(m_AlbumTempDataParentFolderPath, strLogoFolderName)
            Thumbnail.DeleteFolderPicFile(strHeaderFooterLogoFolder)

            If My.Computer.FileSystem.FileExists(strRegLogoFolderPath & strRegLogoFileName) Then
                Try
                    My.Computer.FileSystem.CopyFile(strRegLogoFolderPath & strRegLogoFileName, _
                        strHeaderFooterLogoFolder & strRegLogoFileName, True)

                    ' The stored file name is updated and the cached bitmap is released, so the
                    ' logo is drawn from the new file. The logo kind becomes the own-registered
                    ' one.
                    If tmpPHFTCSelect = EnumPHFTC.mm_TextHeader Then
                        m_HeaderFooterLogoInfo.HeaderLogoInfo.strFileName = strRegLogoFileName
                        DeleteHeaderFooterLogohBitmap(m_HeaderFooterLogoInfo.HeaderLogoInfo.hBitmap)
                        m_RegHeaderLogoKind = EnumRegLogoKind.MM_OwnRegLogo
                    Else
                        m_HeaderFooterLogoInfo.FooterLogoInfo.strFileName = strRegLogoFileName
                        DeleteHeaderFooterLogohBitmap(m_HeaderFooterLogoInfo.FooterLogoInfo.hBitmap)
                        m_RegFooterLogoKind = EnumRegLogoKind.MM_OwnRegLogo
                    End If

                    Return True
                Catch
                End Try

            End If
        End If

        Return False

    End Function

    ''' <summary>
    ''' Returns the name, without folder, of the first JPEG, BMP, GIF, PNG or TIFF file in the top
    ''' level of the folder; HEIC is not accepted. Directory.GetFiles does not guarantee any order.
    ''' </summary>
    Public Function GetRegLogoFileName(ByVal strFolderPath As String) As String
        If strFolderPath = String.Empty Then Return String.Empty
        Dim strExt As String
        Dim dwAttribo As System.IO.FileAttributes
        If Not DirectoryExists(strFolderPath) Then Return String.Empty
        If strFolderPath.Substring(strFolderPath.Length - 1, 1) <> m_strPathSeparatorChar Then
            strFolderPath = strFolderPath & m_strPathSeparatorChar
        End If
        If DirectoryExists(strFolderPath) Then
            Dim filePaths As String() = System.IO.Directory.GetFiles(strFolderPath, "*.*", SearchOption.TopDirectoryOnly)
            If Not filePaths Is Nothing Then
                For i As Integer = 0 To filePaths.Length - 1
                    strExt = GetKAKUTYOSI(filePaths(i))
                    Select Case strExt
                        Case ".JPG", ".JPEG", ".BMP", ".GIF", ".PNG", ".TIF", ".TIFF"
                            dwAttribo = File.GetAttributes(filePaths(i))
                            ' With Option Strict Off, a nonzero masked value converts to True.
                            ' Clearing read-only lets the file be deleted or overwritten later.
                            If dwAttribo And System.IO.FileAttributes.ReadOnly Then
                                File.SetAttributes(filePaths(i), dwAttribo And Not System.IO.FileAttributes.ReadOnly)
                            End If
                            Return System.IO.Path.GetFileName(filePaths(i))
                    End Select
                Next
            End If
        End If
        Return String.Empty
    End Function

    ''' <summary>
    ''' Fills the list with the heights from tmpMinLogoHeight to 30 as strings; for example, 10
    ''' gives 21 entries, "10" through "30".
    ''' </summary>
    Public Sub SetstrItems(ByRef strItems() As String, ByVal tmpMinLogoHeight As Integer)
        ReDim strItems(30 - tmpMinLogoHeight)
        For i As Integer = tmpMinLogoHeight To 30
            strItems(i - tmpMinLogoHeight) = i.ToString
        Next
    End Sub

#Region "インデクス取得用"
    Private LogFilePath As String
    Private intNo As Integer
#End Region

End Module
End Namespace

' Checks start-up state and screen scaling, and loads or resets layout settings for the
' cDrawPicture module. A registry flag under HKCU catches an unfinished previous start:
' ReadLastBootKeyAndReturnSuccessOrNot sets it to 1 and DeleteLastBootKeyValue puts it back to 0.
' GetResolution and GetMaxScreenSize query display modes through EnumDisplaySettings. GetDPI,
' IsDPINormal and GetDPIAdjustRatio compare those pixel counts, and the Graphics DPI of the
' Thumbnail form's panel, with SystemInformation.PrimaryMonitorSize to derive scale factors.
' ReadLayoutSettingInitialFile picks a reader from the version on the first line of
' RayoutSettings.ini in the folder given by GetSettingFileFolderPath, and rewrites the file from
' embedded resources when it is missing, unrecognised or unreadable. ResetAlbumDataSection reloads
' that file, and PublicVarInput then copies the selected style into the module's current-layout
' variables.
Imports Microsoft.Win32
Imports System
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Windows
Imports System.Windows.Forms
Imports System.Security.Permissions
Imports System.IO
Imports System.Runtime.InteropServices
Imports Microsoft.WindowsAPICodePack.Shell
Imports Microsoft.WindowsAPICodePack.Shell.PropertySystem
Imports FreePhotomasterPro.NET.cAlbum1
Imports FreePhotomasterPro.NET.cDrawPicture
Imports FreePhotomasterPro.NET.cMemoryDeviceContext
Imports FreePhotomasterPro.NET.cMmTool
Imports FreePhotomasterPro.NET.cPrinterSetting
Imports FreePhotomasterPro.NET.cPublicVar
Imports FreePhotomasterPro.NET.cPlayAlbumMusicWav
Imports FreePhotomasterPro.NET.cRectSelect
Imports FreePhotomasterPro.NET.mD_AlbumData
Imports FreePhotomasterPro.NET.mFileSave
Imports FreePhotomasterPro.NET.mFileOpenNew
Imports FreePhotomasterPro.NET.mPicNum
Imports FreePhotomasterPro.NET.AlbumCommon
Imports FreePhotomasterPro.NET.CommonConst
Imports FreePhotomasterPro.NET.cSelectStampKind
Imports FreePhotomasterPro.NET.cAlbumMultiShow
Imports FreePhotomasterPro.NET.mObjectCommon
Imports AxXlsxReport

Namespace FreePhotomasterPro.NET
Partial Module cDrawPicture

    Public m_colPidlFQ As New ArrayList()
    Public m_strInstanceName As String = String.Empty

    ''' <summary>
    ''' Clears the start-up flag by writing 0. If the Startup key does not exist nothing is written,
    ''' and the next ReadLastBootKeyAndReturnSuccessOrNot creates the key with 1 and still succeeds.
    ''' </summary>
    Public Sub DeleteLastBootKeyValue()
        Dim strKey As String
        Dim regKey As Microsoft.Win32.RegistryKey
        Dim strSoftKeyPath As String

        strKey = "boot"

        strSoftKeyPath = "Software\VB and VBA Program Settings\Civil_Works_PhotoMasterNet\Startup"
        regKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(strSoftKeyPath, True)
        If regKey Is Nothing Then
            Exit Sub
        End If
        regKey.SetValue(strKey, 0)
        regKey.Close()
    End Sub



    ''' <summary>
    ''' Works as a crash sentinel. A missing key, or a value of 0, is switched to 1 and the start
    ''' goes on with True. A value already at 1 means DeleteLastBootKeyValue never ran after the
    ''' previous start, so a warning is shown and False is returned. The flag is left at 1 in that
    ''' case, so the warning repeats until something writes 0.
    ''' </summary>
    Public Function ReadLastBootKeyAndReturnSuccessOrNot() As Boolean
        Dim strKey As String
        Dim regKey As Microsoft.Win32.RegistryKey
        Dim intValue As Integer
        Dim strSoftKeyPath As String
        Dim strText As String

        '起動時にレジストリーのbootが1になっていたら、起動を停止する
        strKey = "boot"

        strSoftKeyPath = "Software\VB and VBA Program Settings\Civil_Works_PhotoMasterNet\Startup"
        regKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(strSoftKeyPath, True)
        If regKey Is Nothing Then
            regKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(strSoftKeyPath)
            regKey.SetValue(strKey, 1)
            regKey.Close()
            Return True
        Else
            ' GetValue with a default of 0 treats an absent value the same as a clean previous
            ' exit.
            intValue = CInt(regKey.GetValue(strKey, 0))
            If intValue = 0 Then
                regKey.SetValue(strKey, 1)
                regKey.Close()
                Return True
            End If
            regKey.Close()
        End If

        strText = "前回、起動が正常に完了できなかつた可能性があります。その場合は、" & _
                  "フォトマスターの初期設定フォルダ(下記)を手動で削除したうえで起動してみて下さい。問題が解決する可能性があります。" + vbCrLf + _
                  "C:\Users\(ここはユーザー名)\AppData\Roaming\PhotomasterPro"

        MessageBox.Show(strText, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Return False
    End Function

    ''' <summary>
    ''' Returns 0 (Nothing for an Integer) without saving when CheckShiftJIS rejects the file name.
    ''' Otherwise it passes every argument unchanged to SaveThumbnail and returns that result.
    ''' </summary>
    Public Function SaveCatalogThumbnail(ByVal strFileName As String, ByVal pHDC As Integer, ByVal hBitmap As Integer, _
    ByVal PicW As Integer, ByVal PicH As Integer, ByVal bitCount As Integer, ByVal bW As Integer, _
    ByVal bH As Integer, ByVal Handle As Integer) As Integer
        If CheckShiftJIS(strFileName) = False Then
            Return Nothing
        End If
        Return SaveThumbnail(strFileName, pHDC, hBitmap, PicW, PicH, bitCount, bW, bH, Handle)
    End Function

    ''' <summary>
    ''' Uses the same guard as SaveCatalogThumbnail but forwards to SaveForAppendThumbnail, adding
    ''' the catalog file path and folder and taking no window handle.
    ''' </summary>
    Public Function SaveForAppendCatalogThumbnail(ByVal CatalogFilePath As String, ByVal strPath As String, ByVal strFileName As String, ByVal pHDC As Integer, ByVal hBitmap As Integer, _
    ByVal PicW As Integer, ByVal PicH As Integer, ByVal bitCount As Integer, ByVal bW As Integer, _
    ByVal bH As Integer) As Integer
        If CheckShiftJIS(strFileName) = False Then
            Return Nothing
        End If
        Return SaveForAppendThumbnail(CatalogFilePath, strPath, strFileName, pHDC, hBitmap, PicW, PicH, bitCount, bW, bH)
    End Function

    ''' <summary>
    ''' Returns True when the current-user AppCompatFlags Layers key has a value named after this
    ''' executable's full path, compared case-insensitively, whose data contains the per-process
    ''' system-DPI-off and high-DPI-aware flags. Otherwise the answer comes from
    ''' cRegisterAlbum.Is64RegDataExist for the same path. Any exception closes the key and yields
    ''' False.
    ''' </summary>
    Public Function IsPERPROCESSSYSTEMDPIFORCEOFF_HIGHDPIAWARE() As Boolean
        Dim strExePath As String
        Dim regKey As Microsoft.Win32.RegistryKey
        Dim strSoftKeyPath As String
        Dim strValue As String
        Dim strNameArray() As String

        strExePath = My.Application.Info.DirectoryPath
        If strExePath.Substring(strExePath.Length - 1, 1) <> cPublicVar.m_strPathSeparatorChar Then
            strExePath = strExePath + cPublicVar.m_strPathSeparatorChar
        End If
        ' Layers values are named by full executable path, so the path is built as the directory,
        ' a separator if one is missing, then AssemblyName plus .exe.
        strExePath = strExePath + My.Application.Info.AssemblyName + ".exe"

        'ここでPERPROCESSSYSTEMDPIFORCEOFF HIGHDPIAWAREがあるか調べる
        regKey = Nothing
        Try
            strSoftKeyPath = "SOFTWARE\Microsoft\Windows NT\CurrentVersion\AppCompatFlags\Layers"
            regKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(strSoftKeyPath, False)
            If regKey IsNot Nothing Then
                strNameArray = regKey.GetValueNames()
                If GetUbound(strNameArray, 0) >= 0 Then
                    For Each strName As String In strNameArray
                        '大文字にして比較しないとうまい具合に行かなかった
                        If strName.ToUpper() = strExePath.ToUpper() Then
                            '存在するなら，PERPROCESSSYSTEMDPIFORCEOFF HIGHDPIAWAREが設定されているか調べる
                            strValue = CStr(regKey.GetValue(strName))
                            ' Contains is case-sensitive, so the tilde and both flags must appear
                            ' in exactly this order and spacing. A matching name whose data lacks
                            ' them just lets the loop continue.
                            If strValue.Contains("~ PERPROCESSSYSTEMDPIFORCEOFF HIGHDPIAWARE") Then
                                regKey.Close()
                                Return True
                            End If
                        End If
                    Next
                    strNameArray = Nothing
                End If
                regKey.Close()
                regKey = Nothing
            End If

            ' Also reached when the Layers key is missing or no value matched.
            Return cRegisterAlbum.Is64RegDataExist(strExePath)
        Catch ex As Exception
            If regKey IsNot Nothing Then
                regKey.Close()
                regKey = Nothing
            End If
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns the pixel size of the current display mode: -1 selects the current settings, and a
    ''' Nothing device name means the current display device. If the call fails, the primary monitor
    ''' size from SystemInformation is used instead.
    ''' </summary>
    Public Sub GetResolution(ByRef ScreenWidth As Integer, ByRef ScreenHeight As Integer)
        Dim Devm As DEVMODE
        Dim modenum As Integer
        Dim bRet As Integer

        Devm = New DEVMODE
        modenum = -1
        ' dmSize has to hold the structure size before the call, or EnumDisplaySettings does not
        ' accept the DEVMODE.
        Devm.dmSize = CShort(Marshal.SizeOf(Devm))
        bRet = EnumDisplaySettings(Nothing, modenum, Devm)
        If bRet = 0 Then
            ScreenWidth = SystemInformation.PrimaryMonitorSize.Width
            ScreenHeight = SystemInformation.PrimaryMonitorSize.Height
            Exit Sub
        End If
        ScreenWidth = Devm.dmPelsWidth
        ScreenHeight = Devm.dmPelsHeight
    End Sub

    ''' <summary>
    ''' Enumerates display modes from index 0 until EnumDisplaySettings returns 0, collecting each
    ''' width and height in growing arrays. The arrays are sorted independently, so the returned
    ''' width and height are each the largest seen and may come from different modes. If GetUbound
    ''' reports -1, the ByRef arguments are left as passed.
    ''' </summary>
    Public Sub GetMaxScreenSize(ByRef MaxScreenWidth As Integer, ByRef MaxScreenHeight As Integer)
        Dim Devm As DEVMODE
        Dim idx As Integer
        Dim nRet As Integer
        Dim iScreenWidth() As Integer = Nothing
        Dim iScreenHeight() As Integer = Nothing
        Dim I As Integer


        Devm = New DEVMODE
        idx = 0

        I = 0
        Devm.dmSize = CShort(Marshal.SizeOf(Devm))
        Do
            nRet = EnumDisplaySettings(vbNullString, idx, Devm)
            ReDim Preserve iScreenWidth(I)
            ReDim Preserve iScreenHeight(I)
            iScreenWidth(I) = Devm.dmPelsWidth
            iScreenHeight(I) = Devm.dmPelsHeight
            I += 1
            idx += 1
        Loop While nRet <> 0
        If GetUbound(iScreenWidth, 0) = -1 Then
            Exit Sub
        End If
        System.Array.Sort(Of Integer)(iScreenWidth)
        System.Array.Sort(Of Integer)(iScreenHeight)
        MaxScreenWidth = iScreenWidth(GetUbound(iScreenWidth, 0))
        MaxScreenHeight = iScreenHeight(GetUbound(iScreenHeight, 0))
    End Sub

    ''' <summary>
    ''' Returns the Graphics DPI divided by the DPI from GetDPI. For example, Graphics DPI 96,
    ''' DEVMODE width 1920 and PrimaryMonitorSize width 1536 make GetDPI 120, so ratioX is 96/120 =
    ''' 0.8. ratioY also uses the horizontal Graphics DPI.
    ''' </summary>
    Public Sub GetDPIRatio(ByRef ratioX As Single, ByRef ratioY As Single)
        Dim graphic As Graphics
        Dim screenDPIX As Integer
        Dim DPIX As Single
        Dim DPIY As Single
        Dim ScreenWidth As Integer
        Dim ScreenHeight As Integer
        Dim intDPIX As Integer
        Dim intDPIY As Integer

        ' DPIX and DPIY are still 0 here. The converted values only seed the ByRef arguments,
        ' which GetDPI overwrites.
        intDPIX = CInt(DPIX)
        intDPIY = CInt(DPIY)
        Call GetDPI(intDPIX, intDPIY)
        DPIY = intDPIY
        DPIX = intDPIX
        'Thumbnailはアルバムページキャプチャーを行わないフォーム
        graphic = Thumbnail.PageBackPanel.CreateGraphics()
        screenDPIX = CInt(graphic.DpiX)
        graphic.Dispose()
        ratioX = screenDPIX / DPIX
        ratioY = screenDPIX / DPIY
    End Sub

    ''' <summary>
    ''' Scales the panel's Graphics DPI by the ratio of display-mode pixels to PrimaryMonitorSize:
    ''' 96 × 1920 / 1536 = 120. Int rounds down before CInt, so fractional results drop their
    ''' fraction. When the two sizes are equal, the Graphics DPI comes back unchanged.
    ''' </summary>
    Public Sub GetDPI(ByRef DPIX As Integer, ByRef DPIY As Integer)
        Dim graphic As Graphics
        Dim screenDPIX As Integer
        Dim intScreenWidth As Integer
        Dim intScreenHeight As Integer
        Dim ScreenWidth As Integer
        Dim ScreenHeight As Integer

        'Thumbnailはアルバムページキャプチャーを行わないフォーム
        graphic = Thumbnail.PageBackPanel.CreateGraphics()
        screenDPIX = CInt(graphic.DpiX)
        graphic.Dispose()

        Call GetResolution(ScreenWidth, ScreenHeight)
        intScreenWidth = SystemInformation.PrimaryMonitorSize.Width
        intScreenHeight = SystemInformation.PrimaryMonitorSize.Height

        DPIX = CInt(Int(CSng(screenDPIX) * CSng(ScreenWidth) / intScreenWidth))
        DPIY = CInt(Int(CSng(screenDPIX) * CSng(ScreenHeight) / intScreenHeight))
    End Sub

    ''' <summary>
    ''' Returns True only when the Graphics DPI is at most 96 and the PrimaryMonitorSize width is at
    ''' least the display-mode width; both ratios are then 100. Above 96 DPI it derives an effective
    ''' DPI from the current-to-maximum mode ratio and reports the percentage against it: 120 DPI at
    ''' 1920 of a 1920 maximum gives 96, then 125. At 96 DPI with PrimaryMonitorSize 1536 against
    ''' 1920, the ratio is 1920/1536 × 100 = 125 and the result is False.
    ''' </summary>
    Public Function IsDPINormal(ByRef ratioX As Single, ByRef ratioY As Single) As Boolean
        Dim graphic As Graphics
        Dim screenDPIX As Integer
        Dim screenDPIY As Integer
        Dim DPIX As Single
        Dim DPIY As Single
        Dim ScreenWidth As Integer
        Dim ScreenHeight As Integer
        Dim MaxScreenWidth As Integer
        Dim MaxScreenHeight As Integer
        Dim intScreenWidth As Integer
        Dim intScreenHeight As Integer

        graphic = Thumbnail.PageBackPanel.CreateGraphics()
        screenDPIX = CInt(graphic.DpiX)
        screenDPIY = CInt(graphic.DpiY)
        graphic.Dispose()

        Call GetResolution(ScreenWidth, ScreenHeight)
        If screenDPIX > 96 Then
            Call GetMaxScreenSize(MaxScreenWidth, MaxScreenHeight)
            DPIX = CSng(96 * ScreenWidth / MaxScreenWidth)
            DPIY = CSng(96 * ScreenHeight / MaxScreenHeight)
            ratioX = screenDPIX / DPIX * 100
            ratioY = screenDPIY / DPIY * 100
            Return False
        End If
        intScreenWidth = SystemInformation.PrimaryMonitorSize.Width
        intScreenHeight = SystemInformation.PrimaryMonitorSize.Height

        If intScreenWidth >= ScreenWidth Then
            ratioX = 100
            ratioY = ratioX
            Return True
        End If
        ratioX = CSng(ScreenWidth) / CSng(intScreenWidth) * 100
        ratioY = CSng(ScreenHeight) / CSng(intScreenHeight) * 100
        Return False
    End Function

    ''' <summary>
    ''' True when the panel's horizontal Graphics DPI is 96 or less. GetDPIAdjustRatio uses it to
    ''' tell a high-DPI display from a size mismatch.
    ''' </summary>
    Private Function IsNormalMonitor() As Boolean
        Dim graphic As Graphics
        Dim screenDPIX As Integer

        graphic = Thumbnail.PageBackPanel.CreateGraphics()
        screenDPIX = CInt(graphic.DpiX)
        graphic.Dispose()

        If screenDPIX > 96 Then Return False

        Return True
    End Function

    '横100%あたりの何パーセントに拡大しているのか調べる
    Public Function GetDPIAdjustRatio() As Single
        Dim ratioX As Single
        Dim ratioY As Single
        Dim Result As Boolean

        ratioX = 100
        ratioY = 100
        Result = IsDPINormal(ratioX, ratioY)
        If Result = False Then
            If IsNormalMonitor() = True Then ratioX = 100
        End If
        ratioX = ratioX / 100
        Return ratioX
    End Function

    ''' <summary>
    ''' Sets bW and bH to a box with aspect RbW:RbH that covers PictW × PictH. Height is tried
    ''' first; if the width it implies is too narrow, width is fixed and height recomputed. Example:
    ''' ratio 3:4 over 400 × 400 gives width 300, which is too narrow, so the result is 400 × 533.
    ''' RbW and RbH must be nonzero, because CInt of an infinite or NaN quotient throws.
    ''' </summary>
    Public Sub picRectSize(ByVal RbW As Integer, ByVal RbH As Integer, ByVal PictW As Integer, ByVal PictH As Integer, _
    ByRef bW As Integer, ByRef bH As Integer)

        bH = PictH
        bW = CInt(PictH * RbW / RbH)
        If bW < PictW Then
            bW = PictW
            bH = CInt(PictW * RbH / RbW)
        End If

    End Sub

    ''' <summary>
    ''' LockWindowUpdate locks one window at a time, and a later call with 0 releases the lock.
    ''' </summary>
    Public Sub LockWindow(ByVal hwnd As Integer)
        Call LockWindowUpdate(hwnd)
    End Sub

    ''' <summary>
    ''' Returns the whole album to its initial state: every tab group is reinitialised, layout
    ''' settings are reloaded, then the form, tab names and album path are reset.
    ''' ReadLayoutSettingInitialFile must run before PublicVarInput, because PublicVarInput copies
    ''' tmStyle and tmNumberInfomation entries that the file read fills.
    ''' </summary>
    Public Sub ResetAlbumDataSection()

        Dim I As Integer

        m_AlbumTabIndex = -1
        For I = 0 To m_AlbumTabNum - 1
            cAlbumMultiShow.InitializeIndicatedAlbumGroup(cAlbum1.m_AlbumForm.TabControl2, I, True, False)
        Next
        ' The tab index is -1 while the groups are reinitialised, then 0, which is the value
        ' passed to SetTabIndex below.
        m_AlbumTabIndex = 0

        ReadLayoutSettingInitialFile()
        mSettingFileReadAndWrite.RegWordInitialSetting(RegWordArray, cPublicVar.m_RegWordGroupName, cPublicVar.m_FlagGroupListShow)
        Call PublicVarInput()
        LayoutType = OrgLayoutType
        mSettingFileReadAndWrite.CoverFormatInitialSetting()
        Call GroupTitleDataSetting(cPublicVar.m_GroupTitleFormatSetting)
        I = m_SelectedPageNum
        With cAlbum1.m_AlbumForm
            .NewlyReset(False)
            .SetTabIndex(m_AlbumTabIndex, -1, False)
        End With
        ResetmP()
        AlbumMultiShowSetData(m_AlbumTabIndex)

        ' Each tab's group name is set to the default folder name of the album index mapped to
        ' that tab, and then its tab text is refreshed.
        For I = 0 To m_AlbumTabNum - 1
            SetAlbumGroupName(I, GetDefaultGroupFolderName(GetAlbumIndex(I)))
            cAlbumMultiShow.SetTabPageText(cAlbum1.m_AlbumForm.TabControl2, I, m_FlagMode, True, False)
        Next
        ResetCommentShowMultiSelect()
        ' The album-data registry name is deleted only for MM_AlbumData albums that still have a
        ' path, and before SetAlbumPath is called with empty strings.
        If cPublicVar.m_AlbumDataKind = EnumAlbumDataKind.MM_AlbumData Then
            If m_AlbumPath <> String.Empty Then
                cRegisterAlbum.DeleteRegAlbumDataName()
            End If
        End If
        Call SetAlbumPath(String.Empty, String.Empty, String.Empty)

    End Sub

    ''' <summary>
    ''' Resets the selection to tab 0, paper 0 and no selected pictures, then loads the
    ''' current-layout variables from the settings tables. m_SelectedPicSheetNum is not set here, so
    ''' the tmPageInfo entry and the tmStyle lookup use whatever value it holds at those points.
    ''' </summary>
    Public Sub PublicVarInput()
        Dim tmNumber As Integer

        m_FlagPaperSize = 0
        m_SelectedTabNum = 0
        ' LayoutStyle is one-based while m_SelectedTabNum is zero-based, so tab 0 gives style 1.
        LayoutStyle = m_SelectedTabNum + 1
        m_TYFlag = 0
        m_FlagSelectedPaper = 0
        m_SelectedTotalNum = 0

        Call cAlbum1.ReSetAlbumSelectedFlag()

        ' PicSheetNum slots 1 to 4 all start at 6; slot 0 is not touched.
        For tmNumber = 1 To 4
            PicSheetNum(tmNumber) = 6
        Next tmNumber

        LayoutFileName = "既定レイアウト"
        ' ReDim without Preserve drops earlier page information, and entries 0 and 1 both end up
        ' holding the first page's settings.
        ReDim tmPageInfo(1)
        tmNumber = 1
        tmPageInfo(tmNumber).tmLayoutStyle = m_SelectedTabNum
        tmPageInfo(tmNumber).tmSelectedPicSheetNum = m_SelectedPicSheetNum
        tmPageInfo(tmNumber).tmFlagSelectedPaper = m_FlagSelectedPaper
        tmPageInfo(0) = tmPageInfo(1)

        ' Number-display settings come from the entry for the selected paper, which is 0 at this
        ' point.
        tmNumber = m_FlagSelectedPaper
        m_FlagShowNumber = tmNumberInfomation(tmNumber).tmFlagShowNumber
        m_FlagTBSelect = tmNumberInfomation(tmNumber).tmFlagTBSelect
        m_FlagPosition = tmNumberInfomation(tmNumber).tmFlagPosition
        m_TBSpace = tmNumberInfomation(tmNumber).tmTBSpace
        m_NumFontName = tmNumberInfomation(tmNumber).tmNumFontName
        m_NumFontSize = tmNumberInfomation(tmNumber).tmNumFontSize

        ReadAndSetInitialInfo()

        tmNumber = m_SelectedTabNum
        ' Every style value comes from one tmStyle entry, indexed by tab, picture-sheet number and
        ' paper, in that order.
        m_FlagKeisenShow = tmStyle(tmNumber, m_SelectedPicSheetNum, m_FlagSelectedPaper).tmKeisenShow
        m_FlagYohakuShow = tmStyle(tmNumber, m_SelectedPicSheetNum, m_FlagSelectedPaper).tmYohakuShow
        m_TitleShowOneSelect = tmStyle(tmNumber, m_SelectedPicSheetNum, m_FlagSelectedPaper).tmTitleShowSelect
        m_CommentShowMultiSelect = tmStyle(tmNumber, m_SelectedPicSheetNum, m_FlagSelectedPaper).tmCommentShowSelect
        m_FileExtention = tmStyle(tmNumber, m_SelectedPicSheetNum, m_FlagSelectedPaper).tmFileExtention
        m_PictureDateFormat = tmStyle(tmNumber, m_SelectedPicSheetNum, m_FlagSelectedPaper).tmPictureDateFormat
        m_FlagDatePrefix = tmStyle(tmNumber, m_SelectedPicSheetNum, m_FlagSelectedPaper).tmFlagDatePrefix
        m_strDatePrefix = tmStyle(tmNumber, m_SelectedPicSheetNum, m_FlagSelectedPaper).tmstrDatePrefix
        m_strPicNumFormatLeft = tmStyle(tmNumber, m_SelectedPicSheetNum, m_FlagSelectedPaper).tmstrPicNumFormatLeft
        m_strPicNumFormatRight = tmStyle(tmNumber, m_SelectedPicSheetNum, m_FlagSelectedPaper).tmstrPicNumFormatRight
        m_PicStartNum = tmStyle(tmNumber, m_SelectedPicSheetNum, m_FlagSelectedPaper).tmPicStartNum
        m_PicNumFormat = tmStyle(tmNumber, m_SelectedPicSheetNum, m_FlagSelectedPaper).tmPicNumFormat
        'コメントの線種
        m_FlagCommentKeisenDraw = m_FlagKeisenShow
        m_StartNumKind = EnumStartNumKind.MM_StartNum

    End Sub

    Public Function GetSettingFileVersion(ByVal strPath As String, ByVal line As Integer) As String
        Dim stFileWrite As StreamReader
        Dim strReadPath As String
        Dim strVersion As String = String.Empty

        strReadPath = Nothing
        stFileWrite = Nothing
        Try
            If System.IO.File.Exists(strPath) Then
                stFileWrite = New StreamReader(strPath, cAlbum1.GetPhotomasEncoding(strPath, cAlbum1.EnumFileReadOrSave.MM_FileRead))
                If line = 1 Then strVersion = stFileWrite.ReadLine
                If line = 2 Then
                    strReadPath = stFileWrite.ReadLine
                    strVersion = stFileWrite.ReadLine
                End If
                strVersion = strVersion.Replace(ChrW(34), String.Empty)
                stFileWrite.Close()
                stFileWrite = Nothing
            End If
        Catch
            If Not stFileWrite Is Nothing Then
                stFileWrite.Close()
                stFileWrite = Nothing
            End If
        End Try
        Return strVersion
    End Function


    ''' <summary>
    ''' Loads RayoutSettings.ini from the settings folder into the layout tables. The version string
    ''' on the first line chooses the reader: the tests are tried in order and the first that passes
    ''' decides. An unmatched version rewrites the file from the embedded resource. An empty
    ''' version, a failing reader or any exception leads to ShowMess, which warns and then reloads
    ''' from the resource.
    ''' </summary>
    Public Sub ReadLayoutSettingInitialFile()

        Dim Sno As Integer
        Dim TateIndex As Integer
        Dim YokoIndex As Integer
        Dim strVersion As String = Nothing
        Dim strTagPath As String
        Dim strPathFolder As String
        Dim strPathFile As String
        Dim strNewVersion As String
        Dim I As Integer
        Dim J As Integer
        Dim K As Integer
        Dim nFile As Integer

        nFile = 0
        strTagPath = Nothing
        strPathFolder = GetSettingFileFolderPath() + cPublicVar.m_strPathSeparatorChar

        strPathFile = strPathFolder + "RayoutSettings.ini"

        Try
            If System.IO.File.Exists(strPathFile) Then

                '読み出したファイルをバージョン確認してみる
                '（Ver1.00とVer1.01の違いは不明）
                strVersion = GetSettingFileVersion(strPathFile, 1)
                If strVersion = String.Empty Then GoTo ShowMess

                '設定項目のプレセットだけ行っておく
                PresetLayoutSettingItem()
                If IsVersionNameOver(strVersion, "ProVer3.01.04", String.Empty) = True Then

                    If mSettingFileReadAndWrite.StreamReadLayoutSettingFile(strPathFile, True, True) = True Then
                        ' Only this ProVer3.01.04 branch jumps to EndRead, skipping the logo and
                        ' tmPTV/tmTCV resets that follow CloseAndEndRead.
                        GoTo EndRead           'ファイルを読み込み完了
                    Else
                        GoTo ShowMess
                    End If
                End If

                'ファイルをオープン
                nFile = FreeFile()
                ' The older formats are read through the Visual Basic file-number API; nFile stays
                ' 0 until FreeFile assigns a number here.
                FileOpen(nFile, strPathFile, OpenMode.Input)

                ' FileSystem is named because Imports System.Windows makes a bare Input mean the
                ' System.Windows.Input namespace.
                FileSystem.Input(nFile, strVersion)
                If IsVersionNameOver(strVersion, "Ver1.01", "Ver1.02") = True Then

                    If FirstReadLayoutSettingInitialFile(nFile, strVersion, True) = True Then
                        GoTo CloseAndEndRead           'ファイルを読み込み完了
                    Else
                        FileClose(nFile) : GoTo ShowMess
                    End If
                End If

                If IsVersionNameOver(strVersion, "Ver1.10", "Ver1.10") = True Then

                    If SecondReadLayoutSettingInitialFile(nFile, strVersion, True) = True Then
                        GoTo CloseAndEndRead           'ファイルを読み込み完了
                    Else
                        FileClose(nFile) : GoTo ShowMess
                    End If
                End If

                If IsVersionNameOver(strVersion, "Ver1.20", "ProVer1.07") = True Then

                    If ThirdReadLayoutSettingInitialFile(nFile, strVersion, True) = True Then
                        GoTo CloseAndEndRead           'ファイルを読み込み完了
                    Else
                        FileClose(nFile) : GoTo ShowMess
                    End If
                End If

                If IsVersionNameOver(strVersion, "ProVer1.10", "ProVer2.03.16") = True Then

                    If FifthReadLayoutSettingInitialFile(nFile, strVersion, True) = True Then
                        GoTo CloseAndEndRead           'ファイルを読み込み完了
                    Else
                        FileClose(nFile) : GoTo ShowMess
                    End If
                End If

                If IsVersionNameOver(strVersion, "ProVer2.03.17", String.Empty) = True Then

                    If SixthReadLayoutSettingInitialFile(nFile, strVersion, True) = True Then
                        GoTo CloseAndEndRead           'ファイルを読み込み完了
                    Else
                        FileClose(nFile) : GoTo ShowMess
                    End If
                End If

                ' Reached only when none of the version tests matched.
                FileClose(nFile)

                '該当するバージョンがなければResourceから書く
                '
                'ファイル作成する場所は、AppData\Roaming下の"SettingPro"フォルダ
                'ファイル名は RayoutSettings.iniにする。
                strNewVersion = My.Resources.RayoutSettings
                ' The unrecognised file is replaced by the embedded default and read back, and
                ' execution then falls into CloseAndEndRead.
                File.WriteAllText(strPathFile, strNewVersion, cAlbum1.GetPhotomasEncoding(strPathFile, cAlbum1.EnumFileReadOrSave.MM_FileRead))
                Call ReadResorceLayoutSettingData(strPathFile, False, True)

' Covers styles 0–3, paper slots 0–9 and sheets 0–5, with tmStyle indexed (style, sheet, paper),
' so K is the sheet and J the paper. Header and footer logos are hidden, centred and given the
' header or footer height.
CloseAndEndRead:
                '設定できた項目のプレセットを行えばよい
                For Sno = 0 To 3
                    For J = 0 To 9
                        For K = 0 To 5
                            tmStyle(Sno, K, J).tmHeaderLogoinfo.LogoHeight = tmStyle(Sno, K, J).tmHeadH
                            tmStyle(Sno, K, J).tmHeaderLogoinfo.FlagShow = False
                            tmStyle(Sno, K, J).tmHeaderLogoinfo.AlignH = nAlignH.mm_Center
                            tmStyle(Sno, K, J).tmHeaderLogoinfo.AlignV = nAlignV.mm_vCenter
                            tmStyle(Sno, K, J).tmFooterLogoinfo.LogoHeight = tmStyle(Sno, K, J).tmFootH
                            tmStyle(Sno, K, J).tmFooterLogoinfo.FlagShow = False
                            tmStyle(Sno, K, J).tmFooterLogoinfo.AlignH = nAlignH.mm_Center
                            tmStyle(Sno, K, J).tmFooterLogoinfo.AlignV = nAlignV.mm_vCenter
                        Next
                    Next
                Next

                'Logo追加に伴い、既存データの値がおかしくならないための対応
                For Sno = 0 To 3
                    For J = 0 To 9
                        For K = 0 To 5
                            ' tmPTV and tmTCV are forced to 1 for every entry after a legacy read
                            ' or a resource reload.
                            tmStyle(Sno, K, J).tmPTV = 1
                        Next
                    Next
                Next

                For Sno = 0 To 3
                    For J = 0 To 9
                        For K = 0 To 5
                            tmStyle(Sno, K, J).tmTCV = 1
                        Next
                    Next
                Next
' Reached from the ProVer3.01.04 branch and by falling through from CloseAndEndRead.
' SetRegularMamezuData runs when IsVerNameOverVersion109 is False for the version read.
EndRead:
                '前より進んだバージョンが読まれた場合の対応

                If IsVerNameOverVersion109(strVersion) = False Then
                    SetRegularMamezuData()
                End If

            Else
                'ファイルがなければResourceから書いて読み込む
                strNewVersion = My.Resources.RayoutSettings
                File.WriteAllText(strPathFile, strNewVersion, cAlbum1.GetPhotomasEncoding(strPathFile, cAlbum1.EnumFileReadOrSave.MM_FileSave))
                Call ReadResorceLayoutSettingData(strPathFile, False, True)
            End If
        Catch
            ' Any exception, from a reader or from the resource write, closes the file number and
            ' continues on the warning path.
            FileClose(nFile)
            GoTo ShowMess
        End Try
        Exit Sub
        '************************************************************************
        'ファイル読み込み失敗＝必要な読み込みができない場合
        '============================================================================
ShowMess:
        ' After this warning the file is always rewritten from the resource and read again. A
        ' failure there ends in ReadResorceLayoutSettingData's exit path.
        MessageBox.Show("Reyoutsetting.iniファイルが読み込めませんでしたので、" & _
                        "レイアウトを初期設定に戻します。レイアウト設定を保存されている場合は、" & _
                        "起動後、必要に応じて読み込んで再設定して下さい。" & _
                        "", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        System.Windows.Forms.Application.DoEvents()

        strPathFile = strPathFolder + "RayoutSettings.ini"

        'これまでのレイアウト
        strNewVersion = My.Resources.RayoutSettings
        File.WriteAllText(strPathFile, strNewVersion, cAlbum1.GetPhotomasEncoding(strPathFile, EnumFileReadOrSave.MM_FileSave))
        Call ReadResorceLayoutSettingData(strPathFile, False, True)
        '************************************************************************

    End Sub

    'リソースからA4相当データを読み込む時の設定方法
    '内部データはA4で設定されているリソースデータを使う
    '（利用は限られると思うが）
    Public Sub SetDefaultUserLayoutSetting()

        Dim strPath As String
        Dim strValue As String
        Dim strFolderPath As String

        strFolderPath = GetSettingFileFolderPath()
        strFolderPath += cPublicVar.m_strPathSeparatorChar
        strValue = My.Resources.DefaultA4Rayout

        'ファイルパスを決定してStream書き込み
        strPath = strFolderPath + "DefaultA4Rayout.ini"
        File.WriteAllText(strPath, strValue, cAlbum1.GetPhotomasEncoding(strPath, cAlbum1.EnumFileReadOrSave.MM_FileSave))

        'ファイルパスを設定して、書き込んだファイルを読む。
        Call ReadDefaultA4LayoutSettingData(strPath, 8, 9)

    End Sub

    'リソースの情報をA4横のデータにコピーする場合に使用
    Public Sub CopyDefaultA4LayoutSettingData(ByVal TateIndex As Integer, ByVal YokoIndex As Integer)
        Dim I As Integer
        Dim K As Integer

        Lmargin(TateIndex) = Lmargin(4)
        Rmargin(TateIndex) = Rmargin(4)
        Umargin(TateIndex) = Umargin(4)
        Dmargin(TateIndex) = Dmargin(4)

        Lmargin(YokoIndex) = Lmargin(5)
        Rmargin(YokoIndex) = Rmargin(5)
        Umargin(YokoIndex) = Umargin(5)
        Dmargin(YokoIndex) = Dmargin(5)

        tmNumberInfomation(TateIndex) = tmNumberInfomation(4)
        tmNumberInfomation(YokoIndex) = tmNumberInfomation(5)
        For I = 0 To 3
            For K = 0 To 5
                tmLayoutName(I, K, TateIndex) = tmLayoutName(I, K, 4)
            Next
            For K = 0 To 5
                tmStyle(I, K, TateIndex) = tmStyle(I, K, 4)
            Next
            For K = 0 To 5
                tmLayoutName(I, K, YokoIndex) = tmLayoutName(I, K, 5)
            Next
            For K = 0 To 5
                tmStyle(I, K, YokoIndex) = tmStyle(I, K, 5)
            Next
        Next
        Call cAlbum1.AdjustMargin(TateIndex, 257, 182)
        Call cAlbum1.AdjustMargin(YokoIndex, 257, 182)
    End Sub

    ''' <summary>
    ''' Reads a layout file with StreamReadLayoutSettingFile and, if asked, deletes it afterwards,
    ''' ignoring delete errors. A missing file, a False result or an exception shows a message and
    ''' calls Application.Exit. Application.Exit closes the forms and then returns, so the caller
    ''' keeps running after this method.
    ''' </summary>
    Public Sub ReadResorceLayoutSettingData(ByVal strPath As String, ByVal blnDelete As Boolean, ByVal FlagInitialSetting As Boolean)
        Dim strTagPath As String
        Dim strVersion As String = Nothing

        strTagPath = Nothing
        Try
            'ファイルがない時（＝新規作成時）は読まない
            If System.IO.File.Exists(strPath) = True Then
                If StreamReadLayoutSettingFile(strPath, True, FlagInitialSetting) = False Then GoTo ShowMessage
                If blnDelete = True Then
                    Try
                        If My.Computer.FileSystem.FileExists(strPath) Then System.IO.File.Delete(strPath)
                    Catch
                    End Try
                End If
            Else
                GoTo ShowMessage
            End If
        Catch
            GoTo ShowMessage
        End Try
        Exit Sub
ShowMessage:
        MessageBox.Show("レイアウトデータを読み込みできませんので、フリー版フォトマスターII Proを終了します。", _
            "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        System.Windows.Forms.Application.Exit()

    End Sub

    ''' <summary>
    ''' Strips one trailing separator, except from a drive root of length 3 whose last two
    ''' characters are a colon and the separator: C:\Photos\ becomes C:\Photos, while C:\ comes back
    ''' unchanged. strPath must not be empty, since Substring at length − 1 then throws.
    ''' </summary>
    Private Function RemoveEndPathSeparator(ByVal strPath As String) As String
        If strPath.Length = 3 AndAlso strPath.Substring(1).Equals(":" + cPublicVar.m_strPathSeparatorChar) Then Return strPath
        If strPath.Substring(strPath.Length - 1, 1) = cPublicVar.m_strPathSeparatorChar Then
            Return strPath.Substring(0, strPath.Length - 1)
        End If
        Return strPath
    End Function

    ''' <summary>
    ''' Trims one trailing m_strTVPathSeparatorChar in the same way, with no drive-root exception.
    ''' </summary>
    Private Function RemoveEndTVPathSeparator(ByVal strPath As String) As String
        If strPath.Substring(strPath.Length - 1, 1) = cPublicVar.m_strTVPathSeparatorChar Then
            Return strPath.Substring(0, strPath.Length - 1)
        End If
        Return strPath
    End Function

    ''' <summary>
    ''' Builds the SettingPro folder path inside the roaming application-data folder, adding a
    ''' separator only if the root lacks one. The result has no trailing separator, so callers
    ''' append one before a file name.
    ''' </summary>
    Public Function GetSettingFileFolderPath() As String
        Dim strRootPath As String

        strRootPath = Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData)
        If strRootPath.Substring(strRootPath.Length - 1, 1) <> cPublicVar.m_strPathSeparatorChar Then
            strRootPath += cPublicVar.m_strPathSeparatorChar
        End If
        strRootPath = strRootPath + "PhotomasterPro" + cPublicVar.m_strPathSeparatorChar + "SettingPro"
        Return strRootPath
    End Function

End Module
End Namespace

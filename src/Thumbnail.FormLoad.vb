' Startup and layout code for the main thumbnail window. The Load handler runs once: it builds
' helper controls, prepares shared settings, and checks for required libraries, ending the
' application if one is missing. It then resets folders, arrays and per-group album data, runs the
' update check, and only then shows the window at its saved or corrected position. Most settings
' live in shared fields of other classes (cPublicVar, mFileSave, cAlbumMultiShow and others), so
' later calls read what earlier calls stored. The smaller methods validate a saved window
' position, strip a cloud-synced segment from the documents path, size the favourites column and
' show or repaint the page-edit buttons.
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices
Imports System.IO
Imports mshtml
Imports System.Media
' (Imports Interop: no namespace of that name exists here; a referenced assembly's Friend type Interop made it an error)
Imports System.Data.OleDb
Imports System.Drawing.Imaging
Imports System.Drawing.Text


Namespace FreePhotomasterPro.NET
Partial Public Class Thumbnail

    Inherits System.Windows.Forms.Form

    Private Sub ThumbNail_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Kept False for the whole setup and set True only once the arrays and per-group data are
        ' built, just before the window is positioned and shown.
        emFlagLoadCompleted = False

        ' A hidden RichTextBoxEx is added to the form's controls so it has a parent, but it never
        ' takes part in the visible layout.
        rtb = New RichTextBoxEx()
        Me.Controls.Add(rtb)
        rtb.Visible = False

        ' All warning texts are built before any check runs, so each check below only has to pick
        ' one and show it.
        Dim strMsgText As String = "アプリケーションフォルダ内に""""albumjpegNET1.dll""""が存在しない可能性がありますので" & vbCrLf & _
            "JPEG画像を表示できません。"
        Dim strMsgTextTIF As String = "アプリケーションフォルダ内に""""albumtif.dll""""が存在しない可能性があります。"
        Dim strMsgTextPNG As String = "アプリケーションフォルダ内に""""albumpng.dll""""が存在しない可能性があります。"
        Dim strMsgTextPHOTOLIB As String = "エラー!。必要なライブラリが一部みつからないためプログラムを起動できません。問題の解決のため、setup.exeを起動してプログラムを「修復」することを強くお勧めします。"
        Dim strMessage As String = "アプリケーションフォルダ内に""""CustomTabControl.dll""""が存在しない可能性があります。"

        ファイル名の一括リネームMToolStripMenuItem.Enabled = False
        btnReName.Enabled = False

        cPublicVar.m_FlagDisasterAssessment = True


#If DEBUG Then
        画像コピーToolStripMenuItem.Visible = False
#Else
        画像コピーToolStripMenuItem.Visible = False
#End If

        ' Lets the worker be stopped through CancelAsync; without this, cancelling throws
        ' InvalidOperationException.
        BackgroundWorker1.WorkerSupportsCancellation = True

        ' Opacity is a fraction, and values above 1.0 are clamped, so the form is fully opaque.
        Opacity = 100

        Me.Visible = False


        ' Double buffering with user painting in WM_PAINT only; the same styles are set again
        ' after the library checks.
        Me.SetStyle(ControlStyles.DoubleBuffer Or _
                ControlStyles.UserPaint Or _
                ControlStyles.AllPaintingInWmPaint, True)
        Me.DoubleBuffered = True

        ' Registered before anything that might fail, so exceptions from the steps below already
        ' reach these handlers.
        AddHandler Application.ThreadException, AddressOf Application_ThreadException
        AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf CurrentDomain_UnhandledException

        Tv1.Visible = False
        Tv3.Visible = True
        Tv3.BringToFront()


        Dim hExpandItem As IntPtr = IntPtr.Zero
        Dim hExpandParent As IntPtr = IntPtr.Zero
        Dim st As Single
        Dim sy As Single
        ' IsDPINormal fills st and sy, which are divided by 100, so values of 150 give a tab item
        ' of 180 by 30; the item size is set again further down in fixed mode.
        cDrawPicture.IsDPINormal(st, sy)
        TabControl1.ItemSize = New System.Drawing.Size(CInt(120.0! * st / 100.0!), CInt(20.0! * sy / 100.0!))

        mAdministrator.DeleteAdministrator()

        cRegisterAlbum.DeleteRegAlbumDataName()

        Dim strPath As String
        Dim blnStartUpFile As Boolean

        blnStartUpFile = False
        ' A log left by an earlier start is deleted first, and WritefrmSplashErrorLogFile then
        ' writes a fresh one.
        strPath = cDrawPicture.GetSettingFileFolderPath() & cPublicVar.m_strPathSeparatorChar & "frmSplashErrorLog.txt"
        If System.IO.File.Exists(strPath) Then
            System.IO.File.Delete(strPath)
            blnStartUpFile = True
        End If

        WritefrmSplashErrorLogFile()

        mFileSave.ResetExcludeSaveFlag()

        ' FlagCheck is True only while Checked is assigned, so the change made here can be told
        ' apart from one the user makes.
        FlagCheck = True
        OptAlbumData.Checked = True
        FlagCheck = False

        btnFlagReset.Parent = Me.PanelButton1
        cPublicVar.m_SeparatorColor = cAlbum2.ToColor(RGB(129, 129, 129))

        TabControl1.ItemSize = New System.Drawing.Size(120, IconColWidth)
        TabControl1.SizeMode = TabSizeMode.Fixed
        TabControl1.DrawMode = TabDrawMode.OwnerDrawFixed

        LabelGroupName.Visible = False
        emAlbumDataTreeViewIcon = My.Resources.アルバムフォルダアイコン16

        PanelAlbumDataNumSearch.Parent = Me.Split5.Panel2
        PanelAlbumDataNumSearch.Visible = False

        lblAlbumDataSearchTV2Busy.Parent = Me.PanelAlbumDataNumSearch
        Label4.Parent = Me.PanelAlbumDataNumSearch

        'データ数 検索中...
        lblAlbumDataSearchTV2Busy.Text = Space(4) & "データ数 検索中です・・・"
        ' Centres the label in the panel and moves it 2 pixels right; a 300 by 100 panel with a
        ' 200 by 20 label puts it at (52, 40).
        Me.lblAlbumDataSearchTV2Busy.Location = New System.Drawing.Point((PanelAlbumDataNumSearch.Width - lblAlbumDataSearchTV2Busy.Width) / 2 + 2, (PanelAlbumDataNumSearch.Height - lblAlbumDataSearchTV2Busy.Height) / 2)

        Label4.Left = lblAlbumDataSearchTV2Busy.Left
        Me.Label4.BringToFront()

        Me.lblAlbumDataSearchTV2Busy.Visible = True
        Me.Label4.Visible = True

        Me.Label2.Visible = False
        ' Set Up Button
        一つ上の階層へButton1.Enabled = False

        ' フォント名の配列設定
        mFontName.SetFontNameArray()

        Me.LabelAlbumData.Parent = Me.PageBackPanel
        Me.LabelGroupName.Parent = Me.PageBackPanel
        cAlbumLayout.SetLabelAlbumDataText(Me.LabelAlbumData, String.Empty) '全ページということを示す
        レイアウト既定登録.Enabled = False

        cAlbumMultiShow.m_AlbumTabIndex = 0
        emOldAlbumTabIndex = cAlbumMultiShow.m_AlbumTabIndex

        cAlbumMultiShow.m_AlbumTabNum = MaxStep
        ' ReDim Preserve sizes mP to MaxStep entries, indexes 0 to MaxStep - 1, and ResetmP then
        ' brings every entry to its initial values.
        ReDim Preserve cAlbumMultiShow.mP(cAlbumMultiShow.m_AlbumTabNum - 1)
        cAlbumMultiShow.ResetmP()

        CreateTabControl2()

        AlbumPageInitialSetting()

        ' Each folder name ends with the separator, so callers can join a parent path in front of
        ' it and a file name after it.
        cAlbumMamezuArray.MamezuFolder = "illust" & cPublicVar.m_strPathSeparatorChar
        cAlbumMamezuArray.MamezuWorkFolder = "work" & cPublicVar.m_strPathSeparatorChar
        cAlbum1.TempCopyReNameFolderName = "TempCopyReName" & cPublicVar.m_strPathSeparatorChar
        cAlbumPageEdit.AlbumWorkFolder = "albumwork" & cPublicVar.m_strPathSeparatorChar
        cAlbumObjectDraw.ClipFolder = "clipboard" & cPublicVar.m_strPathSeparatorChar

        cPublicVar.HeaderLogoFolder = "logo" & cPublicVar.m_strPathSeparatorChar & "headerlogo" & cPublicVar.m_strPathSeparatorChar
        cPublicVar.FooterLogoFolder = "logo" & cPublicVar.m_strPathSeparatorChar & "footerlogo" & cPublicVar.m_strPathSeparatorChar
        cPublicVar.RegHeaderLogoFolder = "logo" & cPublicVar.m_strPathSeparatorChar & "regheaderlogo" & cPublicVar.m_strPathSeparatorChar
        cPublicVar.RegFooterLogoFolder = "logo" & cPublicVar.m_strPathSeparatorChar & "regfooterlogo" & cPublicVar.m_strPathSeparatorChar
        cPublicVar.m_ExcelVersion = cAlbum1.GetExcelVersion()

        Dim strUpDatePath As String
        strUpDatePath = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
        ' Adds a trailing separator only if one is missing, so the folder name can be appended
        ' directly.
        If strUpDatePath.Substring(strUpDatePath.Length - 1, 1) <> cPublicVar.m_strPathSeparatorChar Then
            strUpDatePath = strUpDatePath & cPublicVar.m_strPathSeparatorChar
        End If

        ' Any error while deleting the update folder is swallowed, so a locked or half-deleted
        ' folder never stops start-up.
        Try
            strUpDatePath = strUpDatePath & "PhotomasterPro" & cPublicVar.m_strPathSeparatorChar & "PhotomasUpdate"
            If cAlbum1.DirectoryExists(strUpDatePath) Then
                My.Computer.FileSystem.DeleteDirectory(strUpDatePath, FileIO.DeleteDirectoryOption.DeleteAllContents)
            End If
        Catch

        End Try


        FlagVBReportDLLExist = True


        ' Application.Exit does not leave this method, so the method returns right after it and no
        ' step below runs. Only the image libraries checked further down are warnings; this one
        ' is the case that ends the program.
        If cAlbum1.IsVBReportDllExists() = False Then
            FlagVBReportDLLExist = False
            If cPublicVar.m_FlagfrmSplashShow = True Then
                frmSplash.Close()
                cPublicVar.m_FlagfrmSplashShow = False
            End If

            MessageBox.Show(strMsgTextPHOTOLIB, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Application.Exit()
            Exit Sub
        End If

        ' The form is registered only after the required library is found, because the branch
        ' above returns before this point.
        cAlbum1.m_AlbumForm = Me

        Me.FlagFormLoad = False
        Me.FlagFormClosed = False
        Me.KeyPreview = True

        Dim BasePath As String
        BasePath = My.Application.Info.DirectoryPath
        If BasePath.Substring(BasePath.Length - 1, 1) <> cPublicVar.m_strPathSeparatorChar Then
            BasePath = BasePath & cPublicVar.m_strPathSeparatorChar
        End If

        ' Each image library check only warns; loading continues, so only the formats whose
        ' libraries are present can be used.
        If System.IO.File.Exists(BasePath & "albumjpegNET1.dll") = False Then
            MessageBox.Show(strMsgText, _
                                 "フリー版フォトマスターII Pro", _
                                 MessageBoxButtons.OK, _
                                 MessageBoxIcon.Exclamation)

        End If

        If System.IO.File.Exists(BasePath & "albumtif.dll") = False Then
            MessageBox.Show(strMsgTextTIF, _
                                 "フリー版フォトマスターII Pro", _
                                 MessageBoxButtons.OK, _
                                 MessageBoxIcon.Exclamation)

        End If

        If System.IO.File.Exists(BasePath & "albumpng.dll") = False Then
            MessageBox.Show(strMsgTextPNG, _
                                 "フリー版フォトマスターII Pro", _
                                 MessageBoxButtons.OK, _
                                 MessageBoxIcon.Exclamation)

        End If


        ' The title uses the version text from its fourth character on, lowercased, between single
        ' spaces.
        Me.Text = "フォトマスターII Pro" & Space(1) & mFileSave.NewVersion.Substring(3).ToLower & Space(1) & "【フリー版】"


        cDrawPicture.m_FlagBootFromPhotomaster = False
        Me.SetStyle(ControlStyles.DoubleBuffer Or _
                ControlStyles.UserPaint Or _
                ControlStyles.AllPaintingInWmPaint, True)

        Me.DoubleBuffered = True

        ' FlagTab is held True only while the first tab is selected.
        FlagTab = True
        TabControl1.SelectedIndex = 0
        FlagTab = False

        ToolStrip2.Visible = False
        ToolStrip3.Visible = False
        Split1.Visible = False

        縮小ToolStripButton2.Enabled = False
        縮小ToolStripButton3.Enabled = False
        進むButton1.Enabled = False
        戻るButton1.Enabled = False


        PicPanel.AllowDrop = True
        ' Both list views keep their selection visible when they lose focus.
        ListFavorite.MultiSelect = False
        ' Set whether the items stay selected when focus is lost.

        ListFavorite.HideSelection = False
        AlbumFavorite.MultiSelect = False
        AlbumFavorite.HideSelection = False
        ListView1.MultiSelect = False
        ListFavorite.HideSelection = False

        'マージン
        SetScreenResolution()

        ' UserPreferenceChanged is a static event, so it holds a reference to this form for as
        ' long as the handler stays attached.
        AddHandler Microsoft.Win32.SystemEvents.UserPreferenceChanged, _
AddressOf SystemEvents_UserPreferencesChanged

        cPublicVar.m_strTVPathSeparatorChar = Tv1.PathSeparator

        cDrawPicture.m_DeskTopFolderName = cDrawPicture.GetDeskTopFolderName()

        ' The desktop folder is expanded once with the selection flag held True, and the tree is
        ' then cleared with ClearTree.
        cPublicVar.m_FlagTVSelected = True
        TV1DoExpand(cDrawPicture.m_DeskTopFolderName, hExpandItem, hExpandParent, False)
        cPublicVar.m_FlagTVSelected = False

        Tv1.ClearTree()


        cPublicVar.m_InitialVirtualPath = cDrawPicture.GetMyComputerVirtualFolderPath()
        cPublicVar.m_strMyDocumentsPath = cDrawPicture.GetMyDocumentsFolderPath()
        cPublicVar.m_RecycleBinVirtualPath = cDrawPicture.GetRecycleBinVirtualFolderPath()

        mFileOpenNew.SetAlbumPath(cPublicVar.m_strMyDocumentsPath & cPublicVar.m_strPathSeparatorChar, String.Empty, String.Empty)


        mFileSave.m_NewAlbumDataPath = String.Empty
        ' Every default folder for opened and saved files starts at My Documents with a trailing
        ' separator; file names start empty.
        mFileSave.m_LayoutSettingFolderPath = cPublicVar.m_strMyDocumentsPath & cPublicVar.m_strPathSeparatorChar
        mFileSave.m_LayoutSettingFileName = String.Empty
        mFileSave.m_RegWordFileName = String.Empty
        mFileSave.m_LayoutSettingFileName = String.Empty
        mFileSave.m_ExcelSaveFileName = String.Empty
        mFileSave.m_ShortCutKeysFolderPath = cPublicVar.m_strMyDocumentsPath & cPublicVar.m_strPathSeparatorChar
        mFileSave.m_ShortCutKeysFileName = String.Empty
        ' CheckMyDocumentPath may cut the documents path back to a parent folder, so the temp data
        ' parent folder can differ from the other defaults.
        cPublicVar.m_DefaultAlbumTempDataParentFolderPath = CheckMyDocumentPath(cPublicVar.m_strMyDocumentsPath) & cPublicVar.m_strPathSeparatorChar & "AlbumTempData" & cPublicVar.m_strPathSeparatorChar
        mSendAlbumData.m_CompressedAlbumDataFolderPath = cPublicVar.m_strMyDocumentsPath
        mFileSave.m_AutoLevelCorrectConditionFileName = String.Empty

        cAlbumMultiShow.ResetmP()

        MetricSetting()


        mFileOpenNew.SetAlbumPath(cPublicVar.m_strMyDocumentsPath & cPublicVar.m_strPathSeparatorChar, String.Empty, String.Empty)

        cDrawPicture.InitialSetting()
        cAlbumBackUp.SetBackUpTimer()
        SetTVFontSize()

        ' Any size other than MM_16 gives all three tool strips 32 by 32 images.
        If cPublicVar.m_ToolBarSize = cPublicVar.EnumToolBarSize.MM_16 Then
            ToolStrip1.ImageScalingSize = New System.Drawing.Size(16, 16)
            ToolStrip2.ImageScalingSize = New System.Drawing.Size(16, 16)
            ToolStrip3.ImageScalingSize = New System.Drawing.Size(16, 16)
        Else
            ToolStrip1.ImageScalingSize = New System.Drawing.Size(32, 32)
            ToolStrip2.ImageScalingSize = New System.Drawing.Size(32, 32)
            ToolStrip3.ImageScalingSize = New System.Drawing.Size(32, 32)
        End If

        ToolStrip1.CanOverflow = True
        ToolStrip2.CanOverflow = True
        ToolStrip3.CanOverflow = True

        With ToolStrip2
            ' The tool strip's length is the right edge of its last item plus 3 pixels; a last
            ' item at left 400 with width 24 gives 427.
            ToolBar2Length = .Items(.Items.Count - 1).Bounds.Left + .Items(.Items.Count - 1).Bounds.Width + 3
        End With
        With ToolStrip3
            ToolBar3Length = .Items(.Items.Count - 1).Bounds.Left + .Items(.Items.Count - 1).Bounds.Width + 3
        End With

        With Split1
            ' The right panel can never be narrower than the point where the layout-change button
            ' ends, plus the width of the minimize button.
            .Panel2MinSize = ToolStrip2.Left + レイアウト変更ToolStripButton2.Bounds.Left + レイアウト変更ToolStripButton2.Bounds.Width + btnAlbumWindowMinimize.Width
        End With

        ' Temp data folders are kept when starting from an album backup. Otherwise the folders of
        ' all 15 groups an album (and so its backup) can have are emptied.
        If cPublicVar.m_FlagBootFromFile <> cPublicVar.BootFileType.MM_ALBUMBACKUP Then


            Dim i As Integer
            For i = 0 To 14
                DeleteTempFolderFile(cAlbumMultiShow.GetAlbumTempDataFolderPath(i))
            Next
        End If

        cAlbum1.HeaderFooterLogoFileCopyFromRegFolder(cPublicVar.EnumPHFTC.mm_TextHeader)
        cAlbum1.HeaderFooterLogoFileCopyFromRegFolder(cPublicVar.EnumPHFTC.mm_TextFooter)

        Dim dateCurrent As Date
        Dim strRegPath As String
        dateCurrent = Date.Now
        ' DateSerial drops the time of day, so the comparison with m_UpDateCheckTime is by whole
        ' days.
        dateCurrent = DateSerial(dateCurrent.Year, dateCurrent.Month, dateCurrent.Day)

        FlagRunningVersionCheck = False
        ' With no initial file, a pending "notify later" allows a check only once the saved date
        ' has passed, and then clears itself; otherwise the boot setting alone decides. Boot
        ' information is fetched in either case.
        If mWPD.PhotomasterInitialFileExists() = False Then


            If cPublicVar.m_FlagNoticeAfter = True Then
                If dateCurrent > cPublicVar.m_UpDateCheckTime Then
                    If cPublicVar.m_FlagBootCheckUpDate = True Then
                        UpDateInfoTextDownLoad()
                    End If

                    cPublicVar.m_FlagNoticeAfter = False
                End If
            Else
                If cPublicVar.m_FlagBootCheckUpDate = True Then
                    UpDateInfoTextDownLoad()
                End If

            End If
            cPublicVar.PhotomasterInfoKind = cPublicVar.EnumPhotomasterInfoKind.MM_Boot
            DownLoadPhotomasterInfo()


        Else
            ' When the initial file exists, the info file is deleted instead, and a failed delete
            ' is ignored.
            strRegPath = GetPhotomasterInfoFilePath()
            If My.Computer.FileSystem.FileExists(strRegPath) = True Then
                Try
                    My.Computer.FileSystem.DeleteFile(strRegPath)
                Catch

                End Try
            End If
        End If

        PublicVarSetting()
        ArrayInitialize()
        ' Builds arrays for groups 0 to m_AlbumTabNum - 1, which is MaxStep groups, as sized
        ' above.
        cAlbumMultiShow.SetAlbumMultiArrays(0, cAlbumMultiShow.m_AlbumTabNum - 1)
        ' Every group starts with the page view (幅で見る/高さで見る) of the screen mode the window
        ' starts in, which ScreenChange gives only the group shown.
        If OrgFlagMode <= cPublicVar.AlbumModeSelection.FolderThumbnailUpDownMode Then cPublicVar.OptWH = cPublicVar.psOptWH(OrgFlagMode)
        cAlbumMultiShow.SetInitializeEachGroupData()

        cAlbumGroupNum.InitializeTabPageText(TabControl2)

        cAlbumLayout.GetPagePictBitmap()

        emFlagLoadCompleted = True

        ' A saved position that fails the check is replaced by a maximized window, and
        ' SetThumbnailWindowPos writes new bounds into the same fields read below.
        If Me.IsLocationValid(cPublicVar.m_ThumbnailLeft, cPublicVar.m_ThumbnailTop, cPublicVar.m_ThumbnailWidth, cPublicVar.m_ThumbnailHeight, cPublicVar.m_ThumbnailWindowState) = False Then
            cPublicVar.m_ThumbnailWindowState = FormWindowState.Maximized
            Call cDrawPicture.SetThumbnailWindowPos()
        End If

        ' The state is set to Normal first, so SetBounds gives the restored size and not a
        ' maximized one.
        WindowState = System.Windows.Forms.FormWindowState.Normal

        SetBounds(cPublicVar.m_ThumbnailLeft, cPublicVar.m_ThumbnailTop, cPublicVar.m_ThumbnailWidth, cPublicVar.m_ThumbnailHeight)

        ' Shown before the saved state is applied: on Mono, showing a form hidden in its Load
        ' after it was set maximized never returns (it waits for a map that does not come).
        Me.Visible = True
        WindowState = cPublicVar.m_ThumbnailWindowState

        Me.Refresh()

        ' The menu sits at the top, the tool strip below it, and Split1 fills the rest; a 1000 by
        ' 700 client area with a 24 high menu and a 39 high tool strip puts Split1 at y 63, 637
        ' high.
        MenuStrip1.Top = 0
        MenuStrip1.SendToBack()
        ToolStrip1.Top = MenuStrip1.Height

        MenuStrip1.Refresh()
        ToolStrip1.Refresh()

        ' FlagSplitter is held True only while Split1 is resized.
        FlagSplitter = True
        Split1.SetBounds(0, MenuStrip1.Height + ToolStrip1.Height, Me.ClientRectangle.Width, Me.ClientRectangle.Height - MenuStrip1.Height - ToolStrip1.Height)

        FlagSplitter = False
        MenuStrip1.Enabled = True
        ToolStrip1.Enabled = True

        MakeAlbumDataFolderBitmapAndIcon()
        SetSmallIconSize()

        ComboAddress.DrawMode = DrawMode.OwnerDrawFixed
        'コンボックスの幅を拡張
        Dim ToolTipHandle As Object
        ' ToolTip has no public Handle, so the non-public property is read through reflection to
        ' get the native window to send the message to. Mono's ToolTip has no such property
        ' (MissingMethodException): the tip then keeps its own width.
        Try
            ToolTipHandle = GetType(ToolTip).InvokeMember("Handle", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.GetProperty, Nothing, ToolTipComboAddress, Nothing)
            ' Sends message 1048 to the tool tip's native window, with ToolTipWidth as the last
            ' argument.
            cAlbum1.SendMessage(CType(ToolTipHandle, IntPtr), 1048, 0, ToolTipWidth)
        Catch ex As MissingMethodException
        End Try

        PictureBox1.Visible = True
        PictureBox1.Refresh()
        PictureBox2.Visible = False
        PictureBox2.Refresh()


        SetComboAddress()

        ' Undo and redo data is reset only after the album arrays are built, since it works on
        ' album groups.
        mAlbumReDoUnDoDef.ResetReDoUnDoAlbumGroup(-1)
        mAlbumReDoUnDoReserve.ReserveInitialReDoUnDo(-1)

        ' FlagCombo is held True only while the address text is cleared.
        FlagCombo = True
        ComboAddress.Text = String.Empty
        FlagCombo = False

        mAlbumReDoUnDoDef.m_FlagKeyDown = False

        cAlbum1.m_FlagKillLeave = False
        cAlbum1.m_FlagKillEnter = False
        cAlbum1.m_FlagKillWordWrap = False

        cPrintAttr.SetExcelSizeAdjust()

        Refresh()


    End Sub

    ''' <summary>
    ''' Finds a fixed folder name in the path, first in its given case and then in lower case. If it
    ''' is found and the part before it is an existing folder, that part is returned; otherwise the
    ''' path is returned unchanged. A match at index 11 gives Substring(0, 10), keeping characters 0
    ''' to 9, which drops the separator just before the match. The caller then appends its own
    ''' separator.
    ''' </summary>
    Public Function CheckMyDocumentPath(ByVal strFolderPath As String) As String


        Dim strMatch As String


        Dim Lenght1 As Integer
        Dim Lenght2 As Integer


        strMatch = "OneDrive"
        Lenght1 = strFolderPath.IndexOf(strMatch)


        strMatch = strMatch.ToLower
        Lenght2 = strFolderPath.IndexOf(strMatch)


        Dim nLenght As Integer
        nLenght = -1
        ' The match in the given case wins; the lower-case search is used only when that one
        ' fails.
        If Lenght1 >= 0 Then
            nLenght = Lenght1
        ElseIf Lenght2 >= 0 Then
            nLenght = Lenght2

        End If



        If nLenght = -1 Then

            Return strFolderPath

        Else


            Dim strPath As String
            strPath = strFolderPath.Substring(0, nLenght - 1)

            ' If the shortened folder does not exist, the full path is kept, so the result is
            ' always either the input or an existing parent.
            If cAlbum1.DirectoryExists(strPath) = True Then
                Return strPath

            Else
                Return strFolderPath

            End If

        End If

    End Function

    ''' <summary>
    ''' Checks whether a window with these bounds can be seen on any screen. A zero or negative size
    ''' fails at once. A normal window passes if any of its four corners lies in some screen's work
    ''' area, so 100, 100, 800, 600 tests (100,100), (900,100), (900,700) and (100,700). A maximized
    ''' window passes only if its centre does.
    ''' </summary>
    Public Function IsLocationValid(ByVal pL As Integer, _
                                    ByVal pT As Integer, _
                                    ByVal pW As Integer, _
                                    ByVal pH As Integer, _
                                    ByVal ws As FormWindowState) As Boolean

        Dim rect As Rectangle

        If pW <= 0 Or pH <= 0 Then Return False

        If ws <> FormWindowState.Maximized Then
            'each screen in the array of screens
            For Each scr As Screen In Screen.AllScreens
                'Frame in which drawing is permitted: work area
                'i.e. screen minus toolbars
                rect = cAlbum1.GetWorkingAreaRect(scr)
                ' Rectangle.Contains excludes the right and bottom edges, so a corner lying
                ' exactly on a work area's far edge is not counted as inside it.
                If rect.Contains(pL, pT) Then
                    Return True
                ElseIf rect.Contains(pL + pW, pT) Then
                    Return True
                ElseIf rect.Contains(pL + pW, pT + pH) Then
                    Return True
                ElseIf rect.Contains(pL, pT + pH) Then
                    Return True
                End If
            Next
        Else
            Dim nCenterX As Integer '10;ウィンドウの中心座標X
            Dim nCenterY As Integer '10;ウィンドウの中心座標Y

            ' The same bounds as above give a centre of (500, 400); CInt rounds half values to the
            ' nearest even number.
            nCenterX = CInt(pL + pW / 2.0R)
            nCenterY = CInt(pT + pH / 2.0R)

            For Each scr As Screen In Screen.AllScreens
                'Frame in which drawing is permitted: work area
                'i.e. screen minus toolbars
                rect = cAlbum1.GetWorkingAreaRect(scr)

                If rect.Contains(nCenterX, nCenterY) Then
                    Return True
                End If
            Next

        End If
        Return False

    End Function

    ''' <summary>
    ''' Repaints the panel from its off-screen image only when a folder label was selected, so
    ''' calling it with nothing selected draws nothing.
    ''' </summary>
    Private Sub ThumbNailFolderDeSelect()


        If FlagFolderLabelNameSelected = True Then

            FlagFolderLabelNameSelected = False

            ThumbNailRefreshFromOffScreen(PicPanel.CreateGraphics)

        End If


    End Sub

    ''' <summary>
    ''' Fits the single favourites column to the list so that no horizontal scroll bar appears. The
    ''' column is first added on the assumption that a vertical bar is present, so the list lays
    ''' itself out. The WS_VSCROLL style bit then shows whether a bar is really there, and the
    ''' column is rebuilt. With a 17 pixel bar and a 200 wide list the column is 178, and 195
    ''' without a bar.
    ''' </summary>
    Private Sub ListFavoriteNoHScrollBar(ByVal lst As System.Windows.Forms.ListView)


        With lst
            .Visible = True
            .Refresh()

            Dim X As Integer
            Dim Y As Integer
            Y = cAPIFunctions.GetSystemMetrics(2) 'SM_CXVSCROLL
            ListFavoriteMargin = Y + 5


            .Columns.Clear()
            .Columns.Add("お気に入りフォルダ", .Width - ListFavoriteMargin, HorizontalAlignment.Left)
            .Refresh()

            ' The style is read only after the first column and Refresh, so it reflects the list's
            ' real layout.
            X = cPublicVar.GetWindowLong(.Handle, cPublicVar.GWL_nIndex.GWL_STYLE)
            X = X And &H200000 'WS_VSCROLL

            If X <> 0 Then
                Dim retValue As Integer
                retValue = cAPIFunctions.GetSystemMetrics(2) 'SM_CXVSCROLL
                ListFavoriteMargin = retValue + 5
            Else
                ListFavoriteMargin = 5
            End If


            .Columns.Clear()
            .Columns.Add("お気に入りフォルダ", .Width - ListFavoriteMargin, HorizontalAlignment.Left)
            .Refresh()


        End With

    End Sub

    ''' <summary>
    ''' Shows or hides the page layout controls together, repainting each at once so the change
    ''' appears without waiting for the next paint.
    ''' </summary>
    Private Sub MainButtonVisible(ByVal blnVisible As Boolean)

        Frame1.Visible = blnVisible
        Frame1.Refresh()
        LabelPaper.Visible = blnVisible
        LabelPaper.Refresh()
        LabelLayoutName.Visible = blnVisible
        LabelLayoutName.Refresh()
        新規作成.Visible = blnVisible
        新規作成.Refresh()
        レイアウト設定.Visible = blnVisible
        レイアウト設定.Refresh()
        表紙設定.Visible = blnVisible
        表紙設定.Refresh()
        コメント入力.Visible = blnVisible
        コメント入力.Refresh()
        Excel保存.Visible = blnVisible
        Excel保存.Refresh()
        写真追加.Visible = blnVisible
        写真追加.Refresh()
        Frame2.Visible = blnVisible
        Frame2.Refresh()
        Option1.Visible = blnVisible
        Option1.Refresh()
        Option2.Visible = blnVisible
        Option2.Refresh()
        Frame3.Visible = blnVisible
        Frame3.Refresh()
        CheckHeader.Visible = blnVisible
        CheckHeader.Refresh()
        CheckTitle.Visible = blnVisible
        CheckTitle.Refresh()
        CheckComment.Visible = blnVisible
        CheckComment.Refresh()
        CheckFooter.Visible = blnVisible
        CheckFooter.Refresh()
        CheckPageNumber.Visible = blnVisible
        CheckPageNumber.Refresh()
        CheckCommentKeisen.Visible = blnVisible
        CheckYohaku.Visible = blnVisible
        CheckYohaku.Refresh()
        Frame4.Visible = blnVisible
        Frame4.Refresh()
        OptGyokan0.Visible = blnVisible
        OptGyokan0.Refresh()
        OptGyokan1.Visible = blnVisible
        OptGyokan1.Refresh()
        レイアウト既定登録.Visible = blnVisible
        レイアウト既定登録.Refresh()

    End Sub

    ''' <summary>
    ''' Repaints the same layout controls plus the page and navigation buttons without changing
    ''' whether they are visible.
    ''' </summary>
    Private Sub MainButtonRefresh()

        BackPanel4.Refresh()
        Frame1.Refresh()
        LabelPaper.Refresh()
        LabelLayoutName.Refresh()
        新規作成.Refresh()
        レイアウト設定.Refresh()
        表紙設定.Refresh()
        コメント入力.Refresh()
        Excel保存.Refresh()
        写真追加.Refresh()
        Frame2.Refresh()
        Option1.Refresh()
        Option2.Refresh()
        Frame3.Refresh()
        CheckHeader.Refresh()
        CheckTitle.Refresh()
        CheckComment.Refresh()
        CheckFooter.Refresh()
        CheckPageNumber.Refresh()
        CheckCommentKeisen.Refresh()
        CheckYohaku.Refresh()
        Frame4.Refresh()
        OptGyokan0.Refresh()
        OptGyokan1.Refresh()
        レイアウト既定登録.Refresh()

        PanelButton.Refresh()
        PanelButton2.Refresh()
        btnPageDelete.Refresh()
        btnPageInsert.Refresh()
        btnPageAdd.Refresh()
        btnAddPasteLastPage.Refresh()
        btnTurnPage.Refresh()
        btnPageIndicate.Refresh()
        PanelButton1.Refresh()
        btnFirstPage.Refresh()
        btnBackWard.Refresh()
        btnForward.Refresh()
        btnLastPage.Refresh()

    End Sub

End Class
End Namespace

' Adds an album data file as a new first entry in the thumbnail form's parallel display tables.
' Every table is shifted one place to the right and slot 0 is filled with the album file's name,
' date and a drawn image or shell icon. The same code builds and releases the GDI bitmap and icon
' used for album data folders, clears temporary album work files and folders, picks the sort
' routine for the current sort settings, and toggles date display under thumbnails. The table
' helpers grow arrays with ReDim Preserve, so every caller must pass arrays by reference and
' reread them afterwards.
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Drawing.Imaging

Namespace FreePhotomasterPro.NET
Partial Public Class Thumbnail
    Inherits System.Windows.Forms.Form
#Region "変数など"
    '****************************************************************
    '    FileName       : Thumbnail.frm
    '    Summary        : サムネイル 画像一覧表示フォーム
    '    Date           : 2002/03/08
    '****************************************************************

#End Region

#Region "アルバムＤＡＴＡファイル追加メソッド"
    ''' <summary>
    ''' Inserts the album file found in the current tree folder at index 0 and increments the
    ''' caller's folder count through the ByRef tmpintFolderKen. pHDC and bmpInfo describe the DIB
    ''' to create in thumbnail modes, and pL and pT place the icon inside it. If any guard fails,
    ''' the method returns with the count and all tables unchanged.
    ''' </summary>
    Private Sub AddAlbumFile(ByRef tmpintFolderKen As Integer, pHDC As Integer, bmpInfo As BITMAPINFO, pL As Integer, pT As Integer)
        '****************************************************************
        ' 機能      :アルバムＤＡＴＡファイルを追加する
        ' 返り値    : なし
        '****************************************************************
        Dim hBmp As Integer
        ' mDC is a memory DC that holds the new DIB while it is painted, and old is the bitmap it
        ' held before, which is restored before the DC is deleted.
        Dim mDC As Integer
        Dim old As Integer
        Dim rect As RECTEx
        Dim MyhBrush As Integer
        Dim MyOldBrush As Integer
        Dim ppvBits As Integer
        Dim shfi As ShellDll.SHFILEINFO
        Dim SHFlags As Integer
        shfi = New ShellDll.SHFILEINFO()
        Dim MyFileNm As String = String.Empty
        'アルバムＤＡＴＡフォルダアイコンの取り出し
        Dim hIconLink As IntPtr = My.Resources.Shortcut.Handle
        Dim hIconSmX As Integer = cAPIFunctions.GetSystemMetrics(11)    'SM_CXICON
        Dim hIconSmY As Integer = cAPIFunctions.GetSystemMetrics(12)    'SM_CYICON
        If cAlbum1.DirectoryExists(m_Tree1NodePath) = False Then
            Exit Sub
        End If
        If m_Csh1.FlagAlbumDataFolder = False Then
            Exit Sub
        End If
        ' TargetAlbumFileExist also returns the album file path in MyFileNm, which every later
        ' step uses.
        If TargetAlbumFileExist(m_Tree1NodePath, MyFileNm) = False Then
            Exit Sub
        End If
        ' The count is raised before the tables are resized, because the new upper bounds are
        ' derived from it.
        tmpintFolderKen = tmpintFolderKen + 1
        'フォルダ内にデータフォルダがある場合
        If cDrawPicture.m_colPidlFQ IsNot Nothing Then
            ' A zero PIDL is put at the front so that shell item positions stay aligned with the
            ' tables after the shift; the album file has no shell item of its own.
            cDrawPicture.m_colPidlFQ.Insert(0, IntPtr.Zero)
        End If
        If mListViewCompare.m_colPidlRels IsNot Nothing Then
            mListViewCompare.m_colPidlRels.Insert(0, IntPtr.Zero)
        End If

        ' Thumbnail modes keep the entry in Q and the bitmap tables, while list mode keeps it in L
        ' and the icon tables. The two branches resize to different upper bounds: tmpintFolderKen
        ' - 1 here and tmpintFolderKen in list mode.
        If m_ThumbNailMode <> EnumThumbNailMode.MM_ListMode Then
            Me.intTotalKen = tmpintFolderKen
            ' Q holds storage indices, so the increment flag adds 1 to each moved value. Those
            ' values still point at their entries after every storage table has also moved one
            ' slot right.
            Call IncrementAndMoveArray(Q, tmpintFolderKen - 1, True)    'インデックステーブル
            Call IncrementAndMoveArray(ThumbBitmap, tmpintFolderKen - 1, False)   'イメージテーブル
            Call IncrementAndMoveArray(ThumbFileName, tmpintFolderKen - 1)
            Call IncrementAndMoveArray(ThumbDateTime, tmpintFolderKen - 1)
            Call IncrementAndMoveArray(FolderBitmapIndex, tmpintFolderKen - 1, False)    ' ピクチャーボックスの並びでなく実際の並びテーブル
            ' FolderInitQ is sized to the upper bound of Q after Q has grown, so the selection
            ' table stays the same length as the index table.
            Call IncrementAndMoveArray(FolderInitQ, cDrawPicture.GetUbound(Q, 0), True)    '選択テーブル
            ' Slot 0 now belongs to the album file, so its index points at storage slot 0 and it
            ' starts unselected.
            Q(0) = 0
            FolderInitQ(0) = 0

            SHFlags = &H100     'SHGFI_ICON
            '写真ファイルの場合
            ShellDll.SHGetFileInfo(MyFileNm, 0, shfi, Marshal.SizeOf(shfi), SHFlags)    'API
            ' Paints a light grey cell of MyW by MyH, draws the file's shell icon at (pL, pT), and
            ' then draws the shortcut icon 5 pixels lower at system icon size. The finished DIB
            ' handle is appended to FolderBitmapImage.
            hBmp = CreateDIBSection(pHDC, bmpInfo, 0, ppvBits, 0, 0)
            If hBmp <> 0 Then
                mDC = CreateCompatibleDC(pHDC)
                old = SelectObject(mDC, hBmp)
                Call SetRect(rect, 0, 0, MyW, MyH)
                MyhBrush = CreateSolidBrush(RGB(224, 224, 224))
                MyOldBrush = SelectObject(mDC, MyhBrush)
                Call FillRect(mDC, rect, MyhBrush)
                ' The old brush is put back before DeleteObject, because a brush still selected
                ' into a DC must not be deleted.
                SelectObject(mDC, MyOldBrush)
                DeleteObject(MyhBrush)
                If shfi.hIcon <> IntPtr.Zero Then
                    Call DrawIcon(mDC, pL, pT, shfi.hIcon)
                End If
                If hIconLink <> IntPtr.Zero Then
                    Call DrawIconEx(mDC, pL, pT + 5, hIconLink, hIconSmX, hIconSmY, 0, 0, 3)    'DI_NORMAL
                End If
                ' The original bitmap is reselected before DeleteDC so that the DIB is released
                ' from the DC and stays usable as a stored handle.
                SelectObject(mDC, old)
                DeleteDC(mDC)
                ReDim Preserve FolderBitmapImage(cDrawPicture.GetUbound(FolderBitmapImage, 0) + 1)
                FolderBitmapImage(cDrawPicture.GetUbound(FolderBitmapImage, 0)) = hBmp
            End If
            ' SHGetFileInfo with SHGFI_ICON hands the icon to the caller. Here it has already been
            ' drawn into the bitmap, so it is destroyed.
            If shfi.hIcon <> IntPtr.Zero Then
                Call DestroyIcon(shfi.hIcon)
            End If
            If hIconLink <> IntPtr.Zero Then
                Call DestroyIcon(hIconLink)
            End If
            ' Slot 0's image index is the last position in FolderBitmapImage, which is where the
            ' new DIB was just appended.
            FolderBitmapIndex(0) = cDrawPicture.GetUbound(FolderBitmapImage, 0)
            ThumbBitmap(0) = 0
            ThumbFileName(0) = System.IO.Path.GetFileName(MyFileNm)
            ' The date is read only when date display is on. mnuDate_Click fills all dates when
            ' the display is switched on later.
            If FlagDate = True Then
                ThumbDateTime(0) = Directory.GetLastWriteTime(MyFileNm)
            End If
        Else
            Me.intTotalKen = tmpintFolderKen
            Call IncrementAndMoveArray(L, tmpintFolderKen, True)    'インデックステーブル
            Call IncrementAndMoveArray(ThumbFileName, tmpintFolderKen)
            Call IncrementAndMoveArray(FolderhIconIndex, tmpintFolderKen, False)    ' ピクチャーボックスの並びでなく実際の並びテーブル
            Call IncrementAndMoveArray(FolderInitQ, cDrawPicture.GetUbound(L, 0), True)    '選択テーブル
            L(0) = 0
            FolderInitQ(0) = 0
            ThumbFileName(0) = System.IO.Path.GetFileName(MyFileNm)
            ' &H101 is SHGFI_ICON plus SHGFI_SMALLICON. Unlike the thumbnail branch, the icon
            ' handle is kept in FolderhIcon and not destroyed, so that array owns it.
            SHFlags = &H101     'SHGFI_ICON Or SHGFI_LARGEICON(0) Or SHGFI_SMALLICON
            'アイコンハンドルの取得
            ShellDll.SHGetFileInfo(MyFileNm, 0, shfi, Marshal.SizeOf(shfi), SHFlags)
            ReDim Preserve FolderhIcon(cDrawPicture.GetUbound(FolderhIcon, 0) + 1)
            FolderhIcon(cDrawPicture.GetUbound(FolderhIcon, 0)) = shfi.hIcon
            FolderhIconIndex(0) = cDrawPicture.GetUbound(FolderhIcon, 0)
        End If
    End Sub
    ''' <summary>
    ''' Replaces tmpArray with the list's contents only when the list exists and is not empty;
    ''' otherwise the caller's array is left as it was. ToArray with a type throws if an element
    ''' cannot be stored as that type.
    ''' </summary>
    Private Sub ArrayListToArray(ByRef tmpArray() As Integer, tmpArrayList As ArrayList)
        If tmpArrayList Is Nothing = False Then
            If tmpArrayList.Count > 0 Then
                tmpArray = CType(tmpArrayList.ToArray(GetType(Integer)), Integer())
            End If
        End If
    End Sub
    Private Sub ArrayListToArray(ByRef tmpArray() As String, tmpArrayList As ArrayList)
        If tmpArrayList Is Nothing = False Then
            If tmpArrayList.Count > 0 Then
                tmpArray = CType(tmpArrayList.ToArray(GetType(String)), String())
            End If
        End If
    End Sub

#End Region

#Region "配列関連メソッド"
    ''' <summary>
    ''' Grows tmpArray to upper bound UB and shifts every element one place right, adding 1 to each
    ''' moved value when FlagIncrement is set. Example: {5,7} grown to upper bound 2 with increment
    ''' on becomes {5,7,0}, then a(2)=7+1=8 and a(1)=5+1=6, giving {5,6,8}. Slot 0 keeps its old
    ''' value, and the caller overwrites it.
    ''' </summary>
    Private Sub IncrementAndMoveArray(ByRef tmpArray() As Integer, UB As Integer, FlagIncrement As Boolean)
        Dim I As Integer
        Dim Uub As Integer = 0
        If FlagIncrement = True Then
            Uub = 1
        End If
        ReDim Preserve tmpArray(UB)
        ' The loop runs downward so that each value is copied before its slot is overwritten.
        For I = cDrawPicture.GetUbound(tmpArray, 0) - 1 To 0 Step -1
            tmpArray(I + 1) = tmpArray(I) + Uub
        Next
    End Sub
    ''' <summary>
    ''' The string version only shifts elements, with no increment. Slot 0 keeps a copy of the old
    ''' first element until the caller replaces it.
    ''' </summary>
    Private Sub IncrementAndMoveArray(ByRef tmpArray() As String, UB As Integer)
        Dim I As Integer
        ReDim Preserve tmpArray(UB)
        For I = cDrawPicture.GetUbound(tmpArray, 0) - 1 To 0 Step -1
            tmpArray(I + 1) = tmpArray(I)
        Next
    End Sub
    ''' <summary>
    ''' Searches iIconArray for iIcon. If it is found, iIconIndex is set to its position and the
    ''' function returns True. If not, iIcon is appended, iIconIndex is set to the new last
    ''' position, and the function returns False. Example: with {3,9}, looking up 9 gives index 1
    ''' and True; looking up 4 makes the array {3,9,4} and gives index 2 and False.
    ''' </summary>
    Private Function IsIconExists(iIcon As Integer, ByRef iIconIndex As Integer, ByRef iIconArray() As Integer) As Boolean
        Dim I As Integer
        Dim UB As Integer
        For I = 0 To cDrawPicture.GetUbound(iIconArray, 0)
            If iIconArray(I) = iIcon Then
                iIconIndex = I
                Return True
            End If
        Next
        UB = cDrawPicture.GetUbound(iIconArray, 0)
        ReDim Preserve iIconArray(UB + 1)
        iIconArray(UB + 1) = iIcon
        iIconIndex = UB + 1
        Return False
    End Function
#End Region

#Region "アルバムデータフォルダのビットマップ＆アイコン作成・削除メソッド"
    ''' <summary>
    ''' Builds a MyW by MyH 24-bit DIB filled light grey with the large application icon centred on
    ''' it, and stores it in emAlbumDataFolderhBitmap. It also keeps the small application icon in
    ''' emAlbumDataFolderIcon. DeleteAlbumDataFolderBitmapAndIcon frees both.
    ''' </summary>
    Private Sub MakeAlbumDataFolderBitmapAndIcon()
        Dim pDC As Graphics = PicPanel.CreateGraphics()
        ' The HDC taken from PicPanel must be given back with ReleaseHdc before the Graphics is
        ' disposed, and the code does this in that order at the end.
        Dim hDeskDC As Integer = pDC.GetHdc.ToInt32
        Dim tmpBmpInfo As New BITMAPINFO
        Dim tmpEmAlbumDataFolderIconBitmap As Integer
        Dim MyhBrush As Integer
        Dim ppvBits As Integer
        Dim hMemDC As Integer
        Dim OldBitmap As Integer
        Dim OldBrush As Integer
        Dim rect As RECTEx
        Dim tmpIcon As Icon = My.Resources.アプリケーション用アイコン大
        Dim hIcon As IntPtr = tmpIcon.Handle
        Dim Col As Integer = RGB(224, 224, 224)
        Dim hIconSmX As Integer = cAPIFunctions.GetSystemMetrics(11)    'SM_CXICON
        Dim hIconSmY As Integer = cAPIFunctions.GetSystemMetrics(12)    'SM_CYICON
        ' Centres the icon in the cell. "/" is floating division, and the result is rounded when
        ' stored as Integer; for example, MyW 100 and icon width 32 give L = 34. This local L
        ' hides the form's L list table inside this method.
        Dim L As Integer = (MyW - hIconSmX) / 2
        Dim T As Integer = (MyH - hIconSmY) / 2

        'データフォルダーシンボルビットマップの作成
        tmpBmpInfo.Initialize()                 'BITMAPヘッダーの初期化
        tmpBmpInfo.bmiHeader.biSize = Marshal.SizeOf(tmpBmpInfo.bmiHeader)
        tmpBmpInfo.bmiHeader.biBitCount = 24
        ' A negative height makes a top-down DIB, so row 0 is the top of the image, as it is for
        ' FillRect and DrawIcon coordinates.
        tmpBmpInfo.bmiHeader.biHeight = -MyH
        tmpBmpInfo.bmiHeader.biWidth = MyW
        tmpBmpInfo.bmiHeader.biPlanes = 1       'biPlanes 常に１
        tmpBmpInfo.bmiHeader.biCompression = 0  'biCompression BI_RGB:無圧縮

        tmpEmAlbumDataFolderIconBitmap = CreateDIBSection(hDeskDC, tmpBmpInfo, 0, ppvBits, 0, 0)
        If tmpEmAlbumDataFolderIconBitmap <> 0 Then
            'データフォルダーシンボルビットマップへの操作
            hMemDC = CreateCompatibleDC(hDeskDC)
            OldBitmap = SelectObject(hMemDC, tmpEmAlbumDataFolderIconBitmap)
            Call SetRect(rect, 0, 0, MyW, MyH)
            MyhBrush = CreateSolidBrush(Col)
            OldBrush = SelectObject(hMemDC, MyhBrush)
            Call FillRect(hMemDC, rect, MyhBrush)
            SelectObject(hMemDC, OldBrush)
            DeleteObject(MyhBrush)
            If hIcon <> IntPtr.Zero Then
                Call DrawIcon(hMemDC, L, T, hIcon)
            End If
            SelectObject(hMemDC, OldBitmap)
            DeleteDC(hMemDC)
            ' The handle is stored only if creation succeeded, so the field stays unchanged when
            ' CreateDIBSection returns 0.
            emAlbumDataFolderhBitmap = tmpEmAlbumDataFolderIconBitmap
        End If
        pDC.ReleaseHdc(hDeskDC)
        pDC.Dispose()
        ' The icon can be disposed here because DrawIcon has already copied its pixels into the
        ' bitmap.
        tmpIcon.Dispose()
        'アルバムデータフォルダアイコン
        emAlbumDataFolderIcon = My.Resources.アプリケーション用アイコン小
    End Sub
    Private Sub DeleteAlbumDataFolderBitmapAndIcon()
        ' The field is reset to 0 after deletion so that a second call does not delete the same
        ' handle again. emAlbumDataFolderIcon must already have been set by
        ' MakeAlbumDataFolderBitmapAndIcon before Dispose is called on it.
        If emAlbumDataFolderhBitmap <> 0 Then
            DeleteObject(emAlbumDataFolderhBitmap)
            emAlbumDataFolderhBitmap = 0
        End If
        emAlbumDataFolderIcon.Dispose()
    End Sub
#End Region

#Region "ワークフォルダを削除する"
    ''' <summary>
    ''' Deletes temporary album files in several places. First it removes selected file types from
    ''' the temporary data folder and from its clip and mamezu subfolders. Then it removes whole
    ''' work, logo, clip and mamezu folders under the parent temporary path, then .ALM and .DAT
    ''' files in that parent, and finally the rename-copy and work folders under the temporary data
    ''' folder.
    ''' </summary>
    Public Sub DeleteTempFolderFile(tmpAlbumTempDataFolderPath As String)
        Dim I As Integer
        Dim MyExt As String
        Dim attr As FileAttributes
        Dim pPath As String
        Dim MyStr() As String

        'フリーフォトプロアルバム一時データフォルダ内のフォルダ内にある画像を削除する
        Call cAlbumMultiShow.WaitForEasyBackUp()   'ＥＡＳＹデータバックアップ中は待機する
        ' With On Error Resume Next, a file or folder that cannot be removed does not stop the
        ' remaining deletions.
        On Error Resume Next
        pPath = tmpAlbumTempDataFolderPath
        If cAlbum1.DirectoryExists(pPath) = True Then
            MyStr = Directory.GetFiles(pPath, "*.*", SearchOption.TopDirectoryOnly)
            If MyStr IsNot Nothing Then
                For I = 0 To MyStr.Length - 1
                    MyExt = cAlbum1.GetKAKUTYOSI(MyStr(I))
                    Select Case MyExt
                        ' The case labels are upper case, so these matches depend on GetKAKUTYOSI
                        ' returning the extension with a dot in that form.
                        Case ".JPG", ".JPEG", ".BMP", ".GIF", ".PNG", ".TIF", ".TIFF", ".PHM", ".alm".ToUpper(), ".alb".ToUpper(), ".DAT", ".HEIC", ".HEIF"
                            attr = File.GetAttributes(MyStr(I))
                            ' The read-only flag is cleared first, because File.Delete refuses
                            ' read-only files.
                            If (attr And FileAttributes.ReadOnly) = FileAttributes.ReadOnly Then File.SetAttributes(MyStr(I), attr And Not FileAttributes.ReadOnly)
                            File.Delete(MyStr(I))
                        Case Else
                    End Select
                Next I
            End If
        End If
        'シェイプオブジェクトフォルダ内の画像の削除
        pPath = tmpAlbumTempDataFolderPath & cAlbumObjectDraw.ClipFolder
        If cAlbum1.DirectoryExists(pPath) = True Then
            MyStr = Directory.GetFiles(pPath, "*.*", SearchOption.TopDirectoryOnly)
            If MyStr IsNot Nothing Then
                For I = 0 To MyStr.Length - 1
                    MyExt = cAlbum1.GetKAKUTYOSI(MyStr(I))
                    Select Case MyExt
                        Case ".JPG", ".JPEG", ".EMF"
                            attr = File.GetAttributes(MyStr(I))
                            If (attr And FileAttributes.ReadOnly) = FileAttributes.ReadOnly Then File.SetAttributes(MyStr(I), attr And Not FileAttributes.ReadOnly)
                            File.Delete(MyStr(I))
                        Case Else
                    End Select
                Next I
            End If
        End If
        'フリーフォトプロアルバムマメズフォルダ内の画像の削除
        pPath = tmpAlbumTempDataFolderPath & cAlbumMamezuArray.MamezuFolder
        If cAlbum1.DirectoryExists(pPath) = True Then
            MyStr = Directory.GetFiles(pPath, "*.*", SearchOption.TopDirectoryOnly)
            If MyStr IsNot Nothing Then
                For I = 0 To MyStr.Length - 1
                    MyExt = cAlbum1.GetKAKUTYOSI(MyStr(I))
                    Select Case MyExt
                        Case ".JPG", ".JPEG", ".BMP", ".GIF", ".PNG", ".TIF", ".TIFF", ".EMF"
                            attr = File.GetAttributes(MyStr(I))
                            If (attr And FileAttributes.ReadOnly) = FileAttributes.ReadOnly Then File.SetAttributes(MyStr(I), attr And Not FileAttributes.ReadOnly)
                            File.Delete(MyStr(I))
                        Case Else
                    End Select
                Next I
            End If
        End If
        'フリーフォトプロアルバムシェイプオブジェクトフォルダの削除
        pPath = m_AlbumTempDataParentFolderPath & cAlbumObjectDraw.ClipFolder
        If cAlbum1.DirectoryExists(pPath) Then
            Call My.Computer.FileSystem.DeleteDirectory(pPath, FileIO.DeleteDirectoryOption.DeleteAllContents)
        End If
        'フリーフォトプロアルバムマメズフォルダの削除
        pPath = m_AlbumTempDataParentFolderPath & cAlbumMamezuArray.MamezuFolder
        If cAlbum1.DirectoryExists(pPath) Then
            Call My.Computer.FileSystem.DeleteDirectory(pPath, FileIO.DeleteDirectoryOption.DeleteAllContents)
        End If
        'フリーフォトプロアルバムワークアシストフォルダの削除
        pPath = m_AlbumTempDataParentFolderPath & cAlbumPageEdit.AlbumWorkFolder
        If cAlbum1.DirectoryExists(pPath) Then
            Call My.Computer.FileSystem.DeleteDirectory(pPath, FileIO.DeleteDirectoryOption.DeleteAllContents)
        End If
        'フリーフォトプロアルバムマメズワークアシストフォルダの削除
        pPath = m_AlbumTempDataParentFolderPath & cAlbumMamezuArray.MamezuWorkFolder
        If cAlbum1.DirectoryExists(pPath) Then
            Call My.Computer.FileSystem.DeleteDirectory(pPath, FileIO.DeleteDirectoryOption.DeleteAllContents)
        End If
        'フリーフォトプロアルバムヘッダーロゴフォルダの削除
        pPath = m_AlbumTempDataParentFolderPath & HeaderLogoFolder
        If cAlbum1.DirectoryExists(pPath) Then
            Call My.Computer.FileSystem.DeleteDirectory(pPath, FileIO.DeleteDirectoryOption.DeleteAllContents)
        End If
        'フリーフォトプロアルバムフッターロゴフォルダの削除
        pPath = m_AlbumTempDataParentFolderPath & FooterLogoFolder
        If cAlbum1.DirectoryExists(pPath) Then
            Call My.Computer.FileSystem.DeleteDirectory(pPath, FileIO.DeleteDirectoryOption.DeleteAllContents)
        End If
        'フリーフォトプロアルバムの違うフォルダへの個別変更/一時保存されているアルバムファイルの削除
        pPath = m_AlbumTempDataParentFolderPath
        If cAlbum1.DirectoryExists(pPath) = True Then
            MyStr = Directory.GetFiles(pPath, "*.*", SearchOption.TopDirectoryOnly)
            If MyStr IsNot Nothing Then
                For I = 0 To MyStr.Length - 1
                    MyExt = cAlbum1.GetKAKUTYOSI(MyStr(I))
                    Select Case MyExt
                        Case ".alm".ToUpper(), ".DAT"
                            attr = File.GetAttributes(MyStr(I))
                            If (attr And FileAttributes.ReadOnly) = FileAttributes.ReadOnly Then File.SetAttributes(MyStr(I), attr And Not FileAttributes.ReadOnly)
                            File.Delete(MyStr(I))
                        Case Else
                    End Select
                Next I
            End If
        End If
        'フリーフォトプロアルバム一時データフォルダ内の一時複写リネームフォルダの削除
        pPath = tmpAlbumTempDataFolderPath & cAlbum1.TempCopyReNameFolderName
        ' A trailing separator is stripped so that the folder check and the directory delete get
        ' the bare folder path.
        If pPath.Substring(pPath.Length - 1, 1) = m_strPathSeparatorChar Then
            pPath = pPath.Substring(0, pPath.Length - 1)
        End If
        If cAlbum1.DirectoryExists(pPath) Then
            Call My.Computer.FileSystem.DeleteDirectory(pPath, FileIO.DeleteDirectoryOption.DeleteAllContents)
        End If
        'フリーフォトプロアルバムワークアシストフォルダの削除
        pPath = tmpAlbumTempDataFolderPath & cAlbumPageEdit.AlbumWorkFolder
        If pPath.Substring(pPath.Length - 1, 1) = m_strPathSeparatorChar Then
            pPath = pPath.Substring(0, pPath.Length - 1)
        End If
        If cAlbum1.DirectoryExists(pPath) Then
            Call My.Computer.FileSystem.DeleteDirectory(pPath, FileIO.DeleteDirectoryOption.DeleteAllContents)
        End If
    End Sub
#End Region

#Region "GetShfialFile/GetShellFolder"
    ''' <summary>
    ''' Deletes only image files (JPEG, BMP, GIF, PNG, TIFF, HEIC/HEIF) at the top level of
    ''' strFolderPath. It leaves subfolders and other files in place.
    ''' </summary>
    Public Sub DeleteFolderPicFile(strFolderPath As String)
        '****************************************************************
        ' 機能      :指定したフォルダ内に有る写真ファイルを削除する
        ' 返り値    : なし
        '****************************************************************
        Dim attr As FileAttributes
        Dim MyExt As String
        Dim I As Integer
        Dim MyStr() As String
        Try
            If cAlbum1.DirectoryExists(strFolderPath) = False Then
                Exit Sub
            End If
            ' A separator is appended when missing, so the file search runs on a path ending in
            ' the separator.
            If strFolderPath.Substring(strFolderPath.Length - 1, 1) <> m_strPathSeparatorChar Then
                strFolderPath += m_strPathSeparatorChar
            End If
            If cAlbum1.DirectoryExists(strFolderPath) Then
                MyStr = Directory.GetFiles(strFolderPath, "*.*", SearchOption.TopDirectoryOnly)
                If MyStr IsNot Nothing Then
                    For I = 0 To MyStr.Length - 1
                        MyExt = cAlbum1.GetKAKUTYOSI(MyStr(I))
                        Select Case MyExt
                            Case ".JPG", ".JPEG", ".BMP", ".GIF", ".PNG", ".TIF", ".TIFF", ".HEIC", ".HEIF"
                                attr = File.GetAttributes(MyStr(I))
                                If (attr And FileAttributes.ReadOnly) = FileAttributes.ReadOnly Then File.SetAttributes(MyStr(I), attr And Not FileAttributes.ReadOnly)
                                ' Each delete has its own Try, so one locked file does not stop
                                ' the loop over the rest. The outer Try silently ends the method
                                ' on any other failure.
                                Try
                                    File.Delete(MyStr(I))
                                Catch
                                End Try
                            Case Else
                        End Select
                    Next I
                End If
            End If
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Picks the sort routine from m_SortMethodType and passes m_FlagSortOrder to it. A file-name
    ''' sort uses logical string order when m_SortString is MM_LogicalString and plain name order
    ''' otherwise. mm_SortNone leaves the arrays as they are.
    ''' </summary>
    Private Sub DoArraySort()
#Region "配列のソート"
        Select Case m_SortMethodType
            Case EnumSortMethod.mm_SortbyFileName
                If m_SortString = EnumSortString.MM_LogicalString Then
                    Call SortArrayByLogicalString(m_FlagSortOrder)
                Else
                    Call SortArrayByFileName(m_FlagSortOrder)
                End If
            Case EnumSortMethod.mm_SortbyPictureDate
                Call SortArrayByPictureDate(m_FlagSortOrder)
            Case EnumSortMethod.mm_SortbyFileDate
                Call SortArrayByFileDate(m_FlagSortOrder)
            Case EnumSortMethod.mm_SortbyFileSize
                Call SortArrayByFileSize(m_FlagSortOrder)
            Case EnumSortMethod.mm_SortbyFileExt
                Call SortArrayByFileExt(m_FlagSortOrder)
            Case EnumSortMethod.mm_SortNone
        End Select
#End Region
    End Sub
#End Region

#Region "日付表示"
    ''' <summary>
    ''' Toggles the date line under each thumbnail. When no items are shown, only the flag and the
    ''' check mark change. Otherwise drawing is blocked with m_FlagDraw, the cell height is
    ''' recomputed, dates are filled in when the line is being turned on, and the panel is re-laid
    ''' out and repainted.
    ''' </summary>
    Private Sub mnuDate_Click(sender As Object, e As EventArgs) Handles mnuDate.Click
        If cAlbumLayout.m_FlagDraw = True Then Exit Sub            '描画中なら終了
        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub        '印刷前処理中なら終了
        If mnuThumbnail.Enabled = False Then Exit Sub
        Application.DoEvents()
        Dim MyNum As Integer
        Dim I As Integer
        Dim CurNum As Integer
        Dim IL As Integer
        MyNum = intTotalKen
        CurNum = intFolderKen
        If MyNum = 0 Then
            If FlagDate = True Then
                FlagDate = False
                mnuDate.CheckState = CheckState.Unchecked
            Else
                FlagDate = True
                mnuDate.CheckState = CheckState.Checked
            End If
            Exit Sub
        End If
        ' From here errors are skipped, so m_FlagDraw is still cleared at the end even if a date
        ' lookup fails.
        On Error Resume Next
        cAlbumLayout.m_FlagDraw = True
        Call ThumbNailPictFolderDeselect()
        If FlagDate = True Then
            FlagDate = False
            mnuDate.CheckState = CheckState.Unchecked
            ' The cell height drops one label line. For example, with VBT 10, MyH 100, LBT 5 and
            ' MyLH 15, it is 130 with dates off and 145 with dates on.
            totalBT = VBT + MyH + LBT + MyLH
        Else
            mnuDate.CheckState = CheckState.Checked
            FlagDate = True
            totalBT = VBT + MyH + LBT + 2 * MyLH
            For I = 0 To CurNum - 1
                IL = Q(I)
                ThumbDateTime(IL) = Directory.GetLastWriteTime(GetShellFolderRealPath(Q(I), False))
            Next
            For I = CurNum To MyNum - 1
                IL = Q(I)
                ThumbDateTime(IL) = File.GetLastWriteTime(cDrawPicture.mstrPath & cDrawPicture.strMyFile(I - CurNum + 1))
            Next
        End If
        Call ArrangePanel(True, 0)
        Call ThumbNailRefreshFromOffScreen(PicPanel.CreateGraphics())
        cAlbumLayout.m_FlagDraw = False
    End Sub
#End Region

End Class
End Namespace

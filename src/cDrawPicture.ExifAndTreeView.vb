' Fills a ListView with Exif and JPEG details, adds catalog rows from a native callback, and walks
' Win32 tree-view items to match folder nodes by path. For JPEG files the native GetExifInfo and
' GetJPEGFileInfo are each called twice: first to learn the text size, then to fill a buffer whose
' CR-separated "key: value" records become list rows. The tree helpers step through items with
' TVM_GETNEXTITEM, read the cShItem held in each node's Tag, and turn its PIDL into a file-system
' path or a display path. IsTreeViewFolderShown must run before reading hItemArray and
' FlagParentFolderFound, because it clears both and then lets TreeViewTraceChildren refill them.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.IO
Imports System.Runtime.InteropServices
Imports FreePhotomasterPro.NET.FastPictureViewer_Con_DLL
Imports FreePhotomasterPro.NET.FastPictureViewer_Sub_DLL
Imports FreePhotomasterPro.NET.Win32API
Imports FreePhotomasterPro.NET.ShellDll
Imports FreePhotomasterPro.NET.ShellAPI
Imports System.Drawing.Imaging
Imports VBIO = Microsoft.VisualBasic.FileIO

Namespace FreePhotomasterPro.NET
Partial Module cDrawPicture

#Region "カタログ情報の表示"


#End Region 'カタログ情報の表示

#Region "Exif情報の表示"

    'Exif情報の表示
    Public Sub ExifDataShow(ByVal strFilePath As String, ByVal strFileName As String, ByVal objListView As System.Windows.Forms.ListView)
        Dim lngStart As Integer, lngfind As Integer, lngEnd As Integer
        Dim RecordData As String = String.Empty
        Dim strKoumoku As String
        Dim strNaiyo As String
        Dim lngKak As Integer
        Dim objItem As ListViewItem
        Dim strKakutyousi As String
        Dim lngRetVal As Integer
        Dim lngRecDataStartPos As Integer
        ' Set once the JPEG has been renamed to a temporary name, so that both the normal path and
        ' the Catch block know the file must be renamed back to strOriginalJPEGFilePath.
        Dim bFlagChangedFileName As Boolean

        Dim strOriginalJPEGFilePath As String = String.Empty   '元の日本語ファイル名
        Dim strNewJPEGFilePath As String ''これにすげかえる
        Dim strOriginalFileName As String
        Dim strNewFileName As String

        bFlagChangedFileName = False

        Try
            strKakutyousi = GetKAKUTYOSI(strFilePath)

            If strKakutyousi = ".JPEG" Or strKakutyousi = ".JPG" Then
                '元の日本語ファイル名をコピー
                If cCheckShiftJIF.CheckShiftJIS(strFilePath) = False Then
                    strOriginalJPEGFilePath = strFilePath '元の日本語ファイル名
                    strNewJPEGFilePath = mFileSaveReName.GetOneAndOnlyName(strFilePath)  ''これにすげかえる
                    ' An empty result leaves strFilePath unchanged and bFlagChangedFileName False,
                    ' so no rename back is attempted.
                    If strNewJPEGFilePath <> String.Empty Then

                        strOriginalFileName = IO.Path.GetFileName(strNewJPEGFilePath)

                        SafelyFileReName(strFilePath, strOriginalFileName, False)

                        ' The rename is judged by whether the new path exists afterwards, not by
                        ' the call itself. Only then is the native library pointed at the new path
                        ' and the flag set that triggers the rename back.
                        If My.Computer.FileSystem.FileExists(strNewJPEGFilePath) Then
                            strFilePath = strNewJPEGFilePath
                            bFlagChangedFileName = True
                        Else
                            strFilePath = strOriginalJPEGFilePath
                            bFlagChangedFileName = False
                        End If
                    End If
                End If
            ElseIf strKakutyousi = ".HEIC" Or strKakutyousi = ".HEIF" Then
                GetConvertedHEICToJPEGFile(strFilePath)
                ' The extension is read again after the conversion call, so the JPEG test below
                ' follows whatever strFilePath names at that point. A file that is still non-JPEG
                ' gets the single "no Exif" row.
                strKakutyousi = GetKAKUTYOSI(strFilePath)
            End If

            With objListView
                ' Rows are rebuilt from scratch on each call. The first row always shows the
                ' caller's strFileName, so a temporary name never appears in the list.
                .Items.Clear()

                '画面更新を停止
                .BeginUpdate()

                objItem = New ListViewItem()
                objItem.ForeColor = Color.FromArgb(CType(255, Byte), CType(0, Byte), CType(0, Byte))
                objItem.Text = "ファイル名"
                objItem.SubItems.Add(strFileName)
                '項目を追加
                .Items.Add(objItem)

                If strKakutyousi = ".JPEG" Or strKakutyousi = ".JPG" Then
                    ' Two-call buffer pattern: passing Nothing returns the needed length, then a
                    ' buffer of that length plus 100 NUL characters is filled. For example, a
                    ' reported length of 900 gives a 1000-character buffer.
                    lngKak = GetExifInfo(strFilePath, Nothing)
                    strExifInfo = New String(Chr(0), lngKak + 100)
                    lngRetVal = GetExifInfo(strFilePath, strExifInfo)

                    ' A zero return means the library found no Exif text. In that case a "not
                    ' found" row and a blank row are shown instead of the records.
                    If lngRetVal <> 0 Then
                        lngStart = 0
                        Do
                            ''findは改行コード\rの位置
                            lngfind = strExifInfo.IndexOf(ControlChars.Cr, lngStart)
                            If lngfind = -1 Then Exit Do
                            lngEnd = lngfind - lngStart
                            ' Each record is the text from lngStart up to the next CR. For
                            ' example, with lngStart = 0 and a CR at index 12, characters 0 to 11
                            ' are taken.
                            RecordData = strExifInfo.Substring(lngStart, lngEnd)

                            ' The split is at the first colon only, so values that contain colons
                            ' stay whole. For example, "Time : 12:30:45" gives the key "Time" and
                            ' the value "12:30:45". A record with no colon becomes a key with an
                            ' empty value.
                            lngRecDataStartPos = RecordData.IndexOf(":")
                            If lngRecDataStartPos <> -1 Then
                                strKoumoku = RecordData.Substring(0, lngRecDataStartPos).Trim
                                strNaiyo = RecordData.Substring(lngRecDataStartPos + 1).Trim
                            Else
                                strKoumoku = RecordData
                                strNaiyo = String.Empty
                            End If
                            ' Section headings arrive as records and are drawn in red. The GPS
                            ' heading also gets a blank spacer row before it.
                            If strKoumoku = "(Exif 撮影情報)" Then

                                objItem = New ListViewItem()
                                objItem.ForeColor = Color.FromArgb(CType(255, Byte), CType(0, Byte), CType(0, Byte))
                                objItem.Text = strKoumoku
                                objItem.SubItems.Add(strNaiyo)

                                '項目を追加
                                .Items.Add(objItem)

                            ElseIf strKoumoku = "(GPS情報)" Then
                                objItem = New ListViewItem()

                                objItem.Text = Space(1)
                                objItem.SubItems.Add(Space(1))

                                '項目を追加
                                .Items.Add(objItem)

                                objItem = New ListViewItem()
                                objItem.ForeColor = Color.FromArgb(CType(255, Byte), CType(0, Byte), CType(0, Byte))
                                objItem.Text = strKoumoku
                                objItem.SubItems.Add(strNaiyo)

                                '項目を追加
                                .Items.Add(objItem)

                            Else
                                'Exif 詳細情報
                                objItem = New ListViewItem()
                                objItem.ForeColor = Color.FromArgb(CType(0, Byte), CType(0, Byte), CType(0, Byte))  '黒色
                                objItem.Text = strKoumoku
                                objItem.SubItems.Add(strNaiyo)

                                '項目を追加
                                .Items.Add(objItem)
                            End If
                            ' Skips the CR and the one character after it. The loop stops when no
                            ' further CR is found, or when the next start lies past the length the
                            ' library returned.
                            lngStart = lngfind + 2 ''vbCrvbCrの次からスタート
                            If lngStart > lngRetVal Then Exit Do
                        Loop While True
                        ' The shared buffer is released here so the large Exif text is not kept
                        ' after parsing.
                        strExifInfo = String.Empty

                        objItem = New ListViewItem()
                        objItem.Text = Space(1)
                        objItem.SubItems.Add(Space(1))
                        '項目を追加
                        .Items.Add(objItem)
                    Else
                        objItem = New ListViewItem()
                        objItem.Text = Space(1)
                        objItem.SubItems.Add("Exif情報が見つかりません")
                        '項目を追加
                        .Items.Add(objItem)

                        objItem = New ListViewItem()
                        objItem.Text = Space(1)
                        objItem.SubItems.Add(Space(1))
                        '項目を追加
                        .Items.Add(objItem)
                    End If

                    'JPEG関係の情報
                    lngKak = GetJPEGFileInfo(strFilePath, Nothing)
                    strExifInfo = New String(Chr(0), lngKak + 100)
                    ' Same two-call sizing as for Exif. The buffer is overwritten with the JPEG
                    ' file information text.
                    lngRetVal = GetJPEGFileInfo(strFilePath, strExifInfo)

                    ' The rename back happens as soon as both native reads are done and before the
                    ' JPEG text is parsed, so the file holds its temporary name only as long as
                    ' the library needs it. Failures of the rename back are swallowed.
                    If bFlagChangedFileName = True Then
                        Try
                            strNewFileName = IO.Path.GetFileName(strOriginalJPEGFilePath)
                            SafelyFileReName(strFilePath, strNewFileName, False)
                        Catch

                        End Try
                        bFlagChangedFileName = False
                    End If

                    If lngRetVal <> 0 Then
                        lngStart = 0
                        Do
                            ''findは改行コード\rの位置
                            lngfind = strExifInfo.IndexOf(ControlChars.Cr, lngStart)
                            If lngfind = -1 Then Exit Do
                            lngEnd = lngfind - lngStart
                            RecordData = strExifInfo.Substring(lngStart, lngEnd)

                            lngRecDataStartPos = RecordData.IndexOf(":")
                            If lngRecDataStartPos <> -1 Then
                                strKoumoku = RecordData.Substring(0, lngRecDataStartPos).Trim
                                strNaiyo = RecordData.Substring(lngRecDataStartPos + 1).Trim
                            Else
                                strKoumoku = RecordData
                                strNaiyo = String.Empty
                            End If

                            objItem = New ListViewItem()
                            ' Only the "(JPEGファイル情報)" heading is red; every other JPEG record is
                            ' black. Parsing uses the same first-colon split and CR stepping as
                            ' the Exif loop.
                            If strKoumoku = "(JPEGファイル情報)" Then
                                objItem.ForeColor = Color.FromArgb(CType(255, Byte), CType(0, Byte), CType(0, Byte))
                            Else
                                objItem.ForeColor = Color.FromArgb(CType(0, Byte), CType(0, Byte), CType(0, Byte))
                            End If

                            objItem.Text = strKoumoku
                            objItem.SubItems.Add(strNaiyo)

                            '項目を追加
                            .Items.Add(objItem)

                            lngStart = lngfind + 2 ''vbCrvbCrの次からスタート
                            If lngStart > lngRetVal Then Exit Do
                        Loop While True
                        strExifInfo = String.Empty
                    End If
                Else
                    'Exif情報はありません
                    objItem = New ListViewItem()
                    objItem.Text = Space(1)
                    objItem.SubItems.Add("Exif情報はありません")
                    '項目を追加
                    .Items.Add(objItem)
                End If
                .EndUpdate()
            End With

        Catch ex As Exception
            ' On any failure, the file is first given back its original name if it had been
            ' renamed. EndUpdate is then called so the list does not stay frozen, and the
            ' exception is only written to the debug output.
            If bFlagChangedFileName = True Then
                Try
                    SafelyFileReName(strFilePath, IO.Path.GetFileName(strOriginalJPEGFilePath), False)
                Catch

                End Try
            End If
            If objListView IsNot Nothing Then objListView.EndUpdate()
            System.Diagnostics.Debug.WriteLine(ex.ToString())
        End Try
    End Sub

#End Region 'Exif情報の表示

#Region "カタログ画面表示"

    ''' <summary>
    ''' Called once per catalog entry with native pointers to ANSI strings passed as Integers. It
    ''' appends one row (name, dimensions and bit depth, date, size) to frfrmCatalogInfo's ListView
    ''' and always returns 1.
    ''' </summary>
    Public Function CatalogCallBack( _
    ByVal lpstrFileName As Integer, _
    ByVal bW As Integer, _
    ByVal bH As Integer, _
    ByVal bitCount As Integer, _
    ByVal lpstrDate As Integer, _
    ByVal nSize As Integer _
    ) As Integer

        Dim nRet As Integer

        Dim objItem As ListViewItem = New ListViewItem()
        Dim hWndList As ListView = frmCatalogInfo.ListView1 '//リストコントロール
        Dim nsizeInKB As Integer

        '//ファイル名
        objItem.Text = GetVBString(lpstrFileName)

        '//サイズ
        If bW <> 0 And bH <> 0 And bitCount <> 0 Then
            ' Dimensions are shown only when width, height and bit count are all non-zero;
            ' otherwise "-----" is shown.
            objItem.SubItems.Add(bW.ToString & "×" & bH.ToString & Space(1) & bitCount.ToString & "bit")
        Else
            objItem.SubItems.Add("-----")
        End If

        '//作成日時
        objItem.SubItems.Add(GetVBString(lpstrDate))

        '//サイズ
        nsizeInKB = ((nSize + 1023) \ 1024)
        If nsizeInKB < 1024 Then
            objItem.SubItems.Add(nsizeInKB.ToString & "KB")
        Else
            nsizeInKB = CInt(nsizeInKB / 1024)
            objItem.SubItems.Add(nsizeInKB.ToString & "MB")
        End If


        hWndList.Items.Add(objItem)

        hWndList = Nothing

        ' Lets the form repaint between callbacks, so rows appear while the native enumeration is
        ' still running.
        System.Windows.Forms.Application.DoEvents()
        nRet = 1
        CatalogCallBack = nRet
    End Function

    ''' <summary>
    ''' Copies a NUL-terminated ANSI string from a native address into a .NET string.
    ''' </summary>
    Private Function GetVBString(ByVal Ptr As Integer) As String
        Dim iLen As Integer
        Dim vbString As String

        iLen = lstrlenAnsi(Ptr)
        ' One extra character leaves room for the terminator that lstrcpy writes. Substring then
        ' drops it, so the result holds exactly iLen characters.
        vbString = New String(ControlChars.NullChar, iLen + 1)
        lstrcpyAnsi(vbString, New IntPtr(Ptr))
        GetVBString = vbString.Substring(0, iLen)
    End Function

#End Region 'カタログ画面表示

#Region "TreeView 制御"

#Region "ドライブからフォルダパスを取得"

    ''' <summary>
    ''' Turns a PIDL into a file-system path. The result is empty when SHGetPathFromIDList fails,
    ''' for example for a virtual folder with no file-system path.
    ''' </summary>
    Public Function GetPathFromPIDL(ByVal pidl As Integer) As String

        Dim tmpPath As String
        Dim i As Integer

        'Create a buffer
        tmpPath = New String(ControlChars.NullChar, 1040)

        'Get the path from IDList
        i = SHGetPathFromIDList(pidl, tmpPath)

        'If success, returns the path, or a null string
        If i Then
            ' The fixed 1040-character buffer is filled with trailing NULs, so it is cut at the
            ' first NUL.
            Return GetStrFromBufferA(tmpPath)
        Else
            Return String.Empty
        End If

    End Function

    '親フォルダのパスを取得
    '  「\」の場合、ドライブルート

    Public Function GetParentFolderPath(ByVal strPath As String) As String
        Try
            ' An empty path returns empty, which also avoids a Substring on a zero-length string
            ' below.
            If strPath = String.Empty Then Return String.Empty

            ' A trailing separator is removed first, because GetDirectoryName would otherwise
            ' return the same folder. With a backslash separator, "C:\A\B\" becomes "C:\A\B" and
            ' yields "C:\A". Any exception returns an empty string.
            If strPath.Substring(strPath.Length - 1, 1) = cPublicVar.m_strPathSeparatorChar Then
                strPath = strPath.Substring(0, strPath.Length - 1)
            End If
            Return IO.Path.GetDirectoryName(strPath)
        Catch
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Applies GetParentFolderPath twice. An empty result from the first step stays empty after the
    ''' second.
    ''' </summary>
    Public Function GetParentParentFolderPath(ByVal strPath As String) As String
        Try
            strPath = GetParentFolderPath(strPath)
            strPath = GetParentFolderPath(strPath)

            Return strPath
        Catch
            Return String.Empty
        End Try
    End Function


    ''' <summary>
    ''' Returns the text before the first NUL, or the whole string when there is none. For example,
    ''' "abc" followed by NULs gives "abc".
    ''' </summary>
    Public Function GetStrFromBufferA(ByVal sz As String) As String

        'If there is a Chr$(0) then truncate the string
        If sz.IndexOf(vbNullChar) <> -1 Then
            Return sz.Substring(0, sz.IndexOf(ControlChars.NullChar))
        Else
            Return sz
        End If

    End Function

    Public Function GetDeskTopFolderName() As String
        Dim shinfo As SHFILEINFO
        Dim pidlDesktop As IntPtr

        Dim vFlags As Integer
        Dim r As Integer
        Dim strDisplayName As String


        'デスクトップパスを取得
        r = SHGetSpecialFolderLocation(0, 0, pidlDesktop)

        shinfo = New SHFILEINFO

        ' SHGFI_PIDL tells SHGetFileInfo that the first argument is a PIDL rather than a path
        ' string; SHGFI_DISPLAYNAME asks for the shell display name in szDisplayName.
        vFlags = SHGFI_DISPLAYNAME Or SHGFI_PIDL

        SHGetFileInfo(pidlDesktop, 0, shinfo, cbFileInfo, vFlags)

        strDisplayName = GetStrFromBufferA(shinfo.szDisplayName)
        Marshal.FreeCoTaskMem(pidlDesktop)

        Return strDisplayName
    End Function


#End Region '**ドライブからフォルダパスを取得

#End Region 'TreeView 制御

#Region "Basic"
    ''' <summary>
    ''' Gets the special folder's PIDL using the Thumbnail form as owner window, turns it into a
    ''' display path with GetPIDLNames, and frees the PIDL. The two functions that follow use the
    ''' same pattern with other folder numbers.
    ''' </summary>
    Public Function GetMyComputerVirtualFolderPath() As String
        Dim pidl As Integer
        Dim hwnd As Integer
        Dim Ret As Integer
        Dim strFullPath As String
        Dim nFolder As Integer

        hwnd = My.Forms.Thumbnail.Handle.ToInt32

        'マイコンピュータのパス
        nFolder = CSIDL_DRIVES
        Ret = SHGetSpecialFolderLocation(hwnd, nFolder, pidl)

        strFullPath = GetPIDLNames(pidl)

        Marshal.FreeCoTaskMem(pidl)

        Return strFullPath
    End Function

    Public Function GetMyDocumentVirtualFolderPath() As String
        Dim pidl As Integer
        Dim hwnd As Integer
        Dim Ret As Integer
        Dim strFullPath As String
        Dim nFolder As Integer

        hwnd = My.Forms.Thumbnail.Handle.ToInt32

        'マイドキュメントのパス
        nFolder = 5
        Ret = SHGetSpecialFolderLocation(hwnd, nFolder, pidl)

        strFullPath = GetPIDLNames(pidl)

        Marshal.FreeCoTaskMem(pidl)

        Return strFullPath
    End Function

    ''' <summary>
    ''' Unlike the virtual-path functions, this returns the real file-system path from the .NET
    ''' environment.
    ''' </summary>
    Public Function GetMyDocumentsFolderPath() As String
        Dim strPath As String
        strPath = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)

        Return strPath
    End Function

    Public Function GetRecycleBinVirtualFolderPath() As String
        Dim pidl As Integer
        Dim hwnd As Integer
        Dim Ret As Integer
        Dim strFullPath As String
        Dim nFolder As Integer

        hwnd = My.Forms.Thumbnail.Handle.ToInt32

        '「ごみ箱」のパス
        nFolder = CSIDL_BITBUCKET
        Ret = SHGetSpecialFolderLocation(hwnd, nFolder, pidl)

        strFullPath = GetPIDLNames(pidl)

        Marshal.FreeCoTaskMem(pidl)

        Return strFullPath
    End Function

#End Region 'Basic

#Region "カスタム関数"
    ''' <summary>
    ''' Returns -1 for Nothing, so a ReDim Preserve to (0 To GetUbound + 1) grows an unset array to
    ''' a single element. Otherwise it returns the length of the given dimension minus 1.
    ''' </summary>
    Public Function GetUbound(tmpArray As Array, Optional Dimension As Integer = 0) As Integer
        Dim nTop As Integer
        If tmpArray Is Nothing Then
            nTop = -1
        Else
            nTop = tmpArray.GetLength(Dimension) - 1
        End If

        Return nTop
    End Function

    ''' <summary>
    ''' Same convention for an ArrayList: -1 for Nothing, otherwise Count - 1.
    ''' </summary>
    Public Function GetUboundArrayList(tmpArrayList As ArrayList) As Integer
        Dim nTop As Integer
        If tmpArrayList Is Nothing Then
            nTop = -1
        Else
            nTop = tmpArrayList.Count - 1
        End If

        Return nTop
    End Function
#End Region 'カスタム関数

#Region "PIDL"
    ''' <summary>
    ''' Because pidl is passed ByRef, the caller's pointer is zeroed even if freeing throws. A
    ''' second call on the same variable then does nothing.
    ''' </summary>
    Public Sub FreePIDL(ByRef pidl As IntPtr)
        Try
            If pidl <> IntPtr.Zero Then Marshal.FreeCoTaskMem(pidl)
            pidl = IntPtr.Zero
        Catch
            pidl = IntPtr.Zero
        End Try
    End Sub
#End Region ' PIDL

#Region "TreeView 制御関連"

#Region "TreeView Nodeの存在チェック関連"
    ''指定したhItemの子ノードにtmpKeyと同じパスのノードが存在すればTrueを返す。なければFalseを返す。
    Public Function IsNodeExists(ByVal objTV As TreeView, ByVal hItem As IntPtr, ByVal tmpKey As String) As Boolean
        Dim cTv As TreeNode
        Dim lhItemNEXT As IntPtr
        Dim tmpCShitem As cShItem
        Dim hwndTV As Integer

        ' The handle is used for raw TVM_GETNEXTITEM messages. Each returned item handle is mapped
        ' back to its managed TreeNode with TreeNode.FromHandle.
        hwndTV = objTV.Handle.ToInt32

        '１レベル下位のhItemを取得
        lhItemNEXT = TreeView_GetChild(hwndTV, hItem)

        If lhItemNEXT <> 0 Then
            cTv = TreeNode.FromHandle(objTV, lhItemNEXT)
            If cTv Is Nothing = False Then
                tmpCShitem = cTv.Tag
                If tmpCShitem Is Nothing = False Then
                    ''cShItemは表示名で検索されるため
                    Dim tmpDispPath As String
                    ' The comparison is on the display path from GetPIDLNames, not the file-system
                    ' path. Its trailing separator is removed, so tmpKey must be given without one
                    ' to match.
                    tmpDispPath = GetPIDLNames(tmpCShitem.PIDL)
                    If tmpDispPath.Substring(tmpDispPath.Length - 1, 1) = cPublicVar.m_strPathSeparatorChar Then
                        tmpDispPath = tmpDispPath.Substring(0, tmpDispPath.Length - 1)
                    End If
                    If tmpDispPath.Equals(tmpKey) Then
                        Return True
                    End If
                End If
            End If
        End If

        ' Nodes whose Tag is not a cShItem are skipped. The loop ends when TVM_GETNEXTITEM returns
        ' 0 after the last sibling.
        Do While lhItemNEXT <> 0
            lhItemNEXT = TreeView_GetNextSibling(hwndTV, lhItemNEXT)
            If lhItemNEXT <> 0 Then
                cTv = TreeNode.FromHandle(objTV, lhItemNEXT)
                If cTv Is Nothing = False Then
                    tmpCShitem = cTv.Tag
                    If tmpCShitem Is Nothing = False Then
                        ''cShItemは表示名で検索されるため
                        Dim tmpDispPath As String
                        tmpDispPath = GetPIDLNames(tmpCShitem.PIDL)
                        If tmpDispPath.Substring(tmpDispPath.Length - 1, 1) = cPublicVar.m_strPathSeparatorChar Then
                            tmpDispPath = tmpDispPath.Substring(0, tmpDispPath.Length - 1)
                        End If
                        If tmpDispPath.Equals(tmpKey) Then
                            Return True
                        End If
                    End If
                End If
            End If
        Loop
        Return False
    End Function
#End Region 'TreeView Nodeの存在チェック関連

#Region "TreeViewに指定したフォルダが表示されているかどうか関連"
    ''' <summary>
    ''' Clears hItemArray and the found flag, then searches the whole tree from the root. It returns
    ''' whether any node's path equals strParentFolderPath, and on any exception returns False.
    ''' </summary>
    Public Function IsTreeViewFolderShown(ByVal objTV As TV, ByVal strParentFolderPath As String) As Boolean
        If objTV Is Nothing Then Return False

        Dim hItemROOT As IntPtr
        Dim hwnd As Integer

        Try
            Erase hItemArray
            hwnd = objTV.Handle.ToInt32
            FlagParentFolderFound = False

            hItemROOT = TreeView_GetRoot(hwnd)
            TreeViewTraceChildren(objTV, hItemROOT, strParentFolderPath)

            Return FlagParentFolderFound
        Catch
            Return False
        End Try
    End Function

    'TreeViewの全ノード pSHItemIDListをchildrenを走査して取り出す
    Public Sub TreeViewTraceChildren(ByVal objTV As TV, ByVal hItem As IntPtr, ByVal strParentFolderPath As String)
        ' Depth-first search below hItem. Every node whose file-system path, with a separator
        ' appended, equals strParentFolderPath is appended to hItemArray, so strParentFolderPath
        ' must end with the separator. The search collects all matches rather than stopping at the
        ' first.
        Dim lhItemNEXT As Integer
        Dim nextCShItem As cShItem
        Dim nextcTV As TreeNode
        Dim hwndTV As Integer
        Dim tmpPath As String

        hwndTV = objTV.Handle.ToInt32

        '１レベル下位のhItemを取得
        lhItemNEXT = TreeView_GetChild(hwndTV, hItem)

        If lhItemNEXT Then
            nextcTV = TreeNode.FromHandle(objTV, lhItemNEXT)
            If nextcTV Is Nothing = False Then
                nextCShItem = nextcTV.Tag
                If nextCShItem Is Nothing = False Then
                    tmpPath = GetPathFromPIDL(nextCShItem.PIDL)
                    If tmpPath <> String.Empty Then
                        ' A separator is appended when missing so that "C:\A" and "C:\A\" compare
                        ' the same. An empty path, such as from a virtual folder, is left empty.
                        If tmpPath.Substring(tmpPath.Length - 1, 1) <> cPublicVar.m_strPathSeparatorChar Then
                            tmpPath = tmpPath & cPublicVar.m_strPathSeparatorChar
                        End If
                    End If
                    If tmpPath.Equals(strParentFolderPath) Then
                        '所定のフォルダを検索中
                        '配列に追加
                        FlagParentFolderFound = True
                        ' Grows the array by one and stores the handle in the new last slot. When
                        ' the array is unset, GetUbound returns -1, so the first match lands at
                        ' index 0.
                        ReDim Preserve hItemArray(0 To GetUbound(hItemArray) + 1)
                        hItemArray(GetUbound(hItemArray)) = lhItemNEXT
                    End If
                End If
            End If
        End If

        ' Each loop pass first recurses into the current node, then moves to its next sibling and
        ' tests it. The recursion into that sibling comes on the following pass.
        Do While lhItemNEXT <> 0
            '下位にさがる
            TreeViewTraceChildren(objTV, lhItemNEXT, strParentFolderPath)
            lhItemNEXT = TreeView_GetNextSibling(hwndTV, lhItemNEXT)
            If lhItemNEXT Then
                nextcTV = TreeNode.FromHandle(objTV, lhItemNEXT)
                If nextcTV Is Nothing = False Then
                    nextCShItem = nextcTV.Tag
                    If nextCShItem Is Nothing = False Then
                        tmpPath = GetPathFromPIDL(nextCShItem.PIDL)
                        If tmpPath <> String.Empty Then
                            If tmpPath.Substring(tmpPath.Length - 1, 1) <> cPublicVar.m_strPathSeparatorChar Then
                                tmpPath = tmpPath & cPublicVar.m_strPathSeparatorChar
                            End If
                        End If
                        If tmpPath.Equals(strParentFolderPath) Then
                            '配列に追加

                            FlagParentFolderFound = True
                            ReDim Preserve hItemArray(0 To GetUbound(hItemArray) + 1)
                            hItemArray(GetUbound(hItemArray)) = lhItemNEXT
                        End If
                    End If

                End If
            End If

        Loop

    End Sub


    ''' <summary>
    ''' Visits every item at and below htvitem, depth first, without reading or collecting anything;
    ''' level only counts the depth. A zero handle ends each level.
    ''' </summary>
    Public Sub WalkTreeView(ByVal objTV As TreeView, ByVal htvitem As IntPtr, ByVal level As Integer)

        'この実装例ではツリーからの情報を表示しません、代わりに
        'ノードを遍歴する単純なメソッドを提供します。

        Dim hwnd As Integer
        Dim hItemChild As IntPtr   '1 level down from hItem, if it exists

        hwnd = objTV.Handle.ToInt32

        Do While htvitem <> 0
            hItemChild = TreeView_GetChild(hwnd, htvitem)

            'この子の子を反復
            WalkTreeView(objTV, hItemChild, level + 1)

            'その兄弟の項目を反復
            htvitem = TreeView_GetNextSibling(hwnd, htvitem)
        Loop
    End Sub

    'hItem

    'Return 1 level down

    'If this item has no children, function will return 0

    Public Function TreeView_GetChild(ByVal hwnd As Integer, ByVal hItem As IntPtr) As IntPtr
        Return TreeView_GetNextItem(hwnd, hItem, mTreeVeiw.TVGN_CHILD)
    End Function

    '指定したhItemのFromParentのエントリのIntptrを返し,なければ0を返す。
    Public Function TreeView_GetNextItem(ByVal hwnd As Integer, ByVal hItem As IntPtr, ByVal Flag As Integer) As IntPtr
        ' Sends TVM_GETNEXTITEM with the given relation flag. The wrappers below pass child, next,
        ' previous, root and parent, and each returns 0 when no such item exists.
        Return cAlbum1.SendMessage(hwnd, TVM_GETNEXTITEM, Flag, hItem)
    End Function

    'hItem

    'Return next sibling

    'If there is no next sibling, function will return 0

    Function TreeView_GetNextSibling(ByVal hwnd As Integer, ByVal hItem As IntPtr) As IntPtr

        Return TreeView_GetNextItem(hwnd, hItem, mTreeVeiw.TVGN_NEXT)

    End Function

    Function TreeView_GetPrevSibling(ByVal hwnd As Integer, ByVal hItem As IntPtr) As IntPtr

        Return TreeView_GetNextItem(hwnd, hItem, mTreeVeiw.TVGN_PREVIOUS)

    End Function

    Function TreeView_GetRoot(ByVal hwnd As Integer) As IntPtr

        Return TreeView_GetNextItem(hwnd, 0, mTreeVeiw.TVGN_ROOT)

    End Function

    Function TreeView_GetParent(ByVal hwnd As Integer, ByVal hItem As IntPtr) As IntPtr

        Return TreeView_GetNextItem(hwnd, hItem, mTreeVeiw.TVGN_PARENT)

    End Function
    ''TOP PIDL から fully qualified pidl まで(1つのpidlから　PIDL名を取得する場合も含む)のフォルダ名を取得したいとき、
    Public Function GetPIDLNames(ByVal pidlFQ As IntPtr) As String
        Dim nLevels As Integer
        Dim i As Integer
        Dim psfMainNamespace As IShellFolder = Nothing
        Dim psfCurrentFolder As IShellFolder = Nothing
        Dim hRes As Integer
        Dim tmpTotalDisplayName As String = String.Empty
        Dim tmpItemDisplayName As String
        Dim tmpStrPath As String    '　ドライブ名、または/remove/floppy1」「/remove/floppy2

        Dim pidlTempFQ As IntPtr
        Dim pidlZero As IntPtr = IntPtr.Zero
        Dim cchEaten As Integer
        Dim lpBuffer As IntPtr

        Dim ppidlArray() As IntPtr

        pidlZero = New IntPtr(0)

        tmpTotalDisplayName = m_DeskTopFolderName & cPublicVar.m_strTVPathSeparatorChar

        ' nLevels is the number of item IDs in pidlFQ. DecomposePIDL splits pidlFQ into
        ' single-level pieces that are indexed 0 to nLevels - 1.
        nLevels = cShItem.PidlCount(pidlFQ) '//ルートドライブからのフォルダの階層数を数える

        lpBuffer = New IntPtr(PointerOfInteger(cchEaten))

        hRes = SHGetDesktopFolder(psfMainNamespace)
        ppidlArray = cShItem.DecomposePIDL(pidlFQ)

        If nLevels <> 0 Then
            psfCurrentFolder = psfMainNamespace
            For i = 1 To nLevels
                pidlTempFQ = ppidlArray(i - 1)

                If pidlTempFQ.Equals(IntPtr.Zero) = False Then
                    ' Appends level i onto the PIDL built so far. The previous combined PIDL is
                    ' freed just before pidlZero takes the new one, so only the latest stays
                    ' allocated.
                    lpBuffer = cShItem.concatPidls(lpBuffer, pidlTempFQ) '//新しいIDの生成

                    If pidlZero.Equals(IntPtr.Zero) = False Then
                        Marshal.FreeCoTaskMem(pidlZero)
                        pidlZero = IntPtr.Zero
                    End If
                    pidlZero = lpBuffer

                    'pidlZeroは先頭から　「１階層目からi階層目」（iは階層）までの相対PIDLが入っている。
                    tmpItemDisplayName = GetShellDisplayNameOf(pidlZero)
                    tmpStrPath = GetPathFromPIDL(pidlZero)

                    '//ex.(3)        /\xx\yy
                    If tmpStrPath.Length = 3 AndAlso tmpStrPath.Substring(1).Equals(":" & cPublicVar.m_strTVPathSeparatorChar) Then
                        '「C:\」「D:\」など

                        '／以降
                        tmpTotalDisplayName = GetDiskNodeName(tmpTotalDisplayName, tmpItemDisplayName, tmpStrPath)
                    Else
                        tmpTotalDisplayName = tmpTotalDisplayName & tmpItemDisplayName & cPublicVar.m_strTVPathSeparatorChar

                    End If


                    Dim psfNextFolder As IShellFolder = Nothing
                    ' Binds to the next shell folder. The previous folder is released unless it is
                    ' the desktop root, which is released separately below. A failed bind ends the
                    ' walk, so the path stops at the last name already added.
                    hRes = psfCurrentFolder.BindToObject(pidlTempFQ, _
                       Nothing, IID_IShellFolder, psfNextFolder)
                    If psfCurrentFolder IsNot psfMainNamespace AndAlso Marshal.IsComObject(psfCurrentFolder) Then
                        Marshal.ReleaseComObject(psfCurrentFolder)
                    End If
                    psfCurrentFolder = psfNextFolder

                    If SUCCEEDED(hRes) = False Then
                        Exit For
                    End If

                End If
            Next

            ' Frees the last combined PIDL. The single-level pieces from DecomposePIDL are freed
            ' in the loop that follows.
            If pidlZero.Equals(IntPtr.Zero) = False Then
                Marshal.FreeCoTaskMem(pidlZero)
            End If

        End If


        If psfCurrentFolder Is Nothing = False AndAlso Marshal.IsComObject(psfCurrentFolder) Then
            Marshal.ReleaseComObject(psfCurrentFolder)
        End If

        If Marshal.IsComObject(psfMainNamespace) Then Marshal.ReleaseComObject(psfMainNamespace)

        For Each pidlZero In ppidlArray
            '//後始末
            Marshal.FreeCoTaskMem(pidlZero)
        Next

        If tmpTotalDisplayName.Substring(tmpTotalDisplayName.Length - 1) = cPublicVar.m_strTVPathSeparatorChar Then
            tmpTotalDisplayName = tmpTotalDisplayName.Substring(0, tmpTotalDisplayName.Length - 1)
        End If


        Return tmpTotalDisplayName

    End Function

    ''' <summary>
    ''' Chooses the text for a drive level. Network and no-root-directory drives keep the shell
    ''' display name. Other drives use the path without its trailing separator, so "C:\" becomes
    ''' "C:" before the tree separator is added.
    ''' </summary>
    Private Function GetDiskNodeName(tmpName As String, itemDisplayName As String, itemPath As String) As String
        Dim retStr As String
        Dim DriveDef As IO.DriveType
        DriveDef = GetDriveType(itemPath)

        If DriveDef = IO.DriveType.Network Or DriveDef = IO.DriveType.NoRootDirectory Then
            '「\ネットワーク」対策
            '以下にネットワーク上のコンピュータ名などが存在するため処理しない
            retStr = tmpName & itemDisplayName & cPublicVar.m_strTVPathSeparatorChar
        Else
            ''「itemPath」末尾の「\」が余分なので取る
            retStr = tmpName & itemPath.Substring(0, itemPath.Length - 1) & cPublicVar.m_strTVPathSeparatorChar
        End If

        Return retStr
    End Function

#End Region 'TreeViewに指定したフォルダが表示されているかどうか関連

#End Region 'TreeView 制御関連

End Module
End Namespace

' Launches two external helper programs and provides bitmap-copy and album-path helpers for the
' picture module. Each launcher gets the program's install path from cRegisterAlbum and offers an
' install dialog when the path is missing. It then builds a space-separated string of
' double-quoted arguments and starts the program with ShellExecute, with the Thumbnail window as
' owner. The GPS launcher also compares the installed file version with a version string
' downloaded over HTTP. It passes only pictures for which cGPS.HasIDOKEIDOInfo returns True.
' CopyhBitmap duplicates a GDI bitmap into a new 24-bit DIB section, and GetAlbumVirtualPath maps
' a file's real folder to a virtual path from the second tree view's state before using a fallback
' lookup.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.IO
Namespace FreePhotomasterPro.NET
Partial Module cDrawPicture

    ''' <summary>
    ''' Members carry explicit values 0 through 22, so code that stores or compares these numbers
    ''' keeps working only while existing values stay unchanged; new members belong at the end.
    ''' </summary>
    Public Enum ProgressBarFrom
        MM_PrintPreview = 0
        MM_GPSSearch = 1
        MM_ThumbNailResize = 2
        MM_DownLoad = 3
        MM_PicToFit = 4
        MM_MakeAlbumThumbnail = 5
        MM_ThumbAdded = 6
        MM_MultiSelectedPicCopy = 7
        MM_MultiSelectedPicCut = 8
        MM_MultiSelectedPicPaste = 9
        MM_MultiSelectedPicDelete = 10
        MM_MultiSelectedPicProcess = 11
        MM_GPSInfoDelete = 12
        MM_AlbumAfterResize = 13
        MM_ZipCompress = 14
        MM_CompressResize = 15
        MM_CopyFileForMakePanorama = 16
        MM_AutoLevelAnalysis = 17
        MM_AutoLevelCorrect = 18
        MM_ExcelSave = 19
        MM_PicCopy = 20
        MM_ThumbNailRotate = 21
        MM_OtherAppPicAdd = 22
    End Enum

    ''' <summary>
    ''' Explicit values 0 through 4 fix each member's number, in the same way as ProgressBarFrom.
    ''' </summary>
    Public Enum AlertMessageType
        MM_NotOpen = 0
        MM_NotFileDelete = 1
        MM_NotFolderDelete = 2
        MM_NotFileNameChange = 3
        MM_NotFolderNameChange = 4
    End Enum

    ''' <summary>
    ''' All six parameters are Integer, including the two named like string pointers, so a method
    ''' bound to this delegate receives raw 32-bit values rather than .NET strings and must return
    ''' an Integer.
    ''' </summary>
    Public Delegate Function CatalogCallBackDelegate( _
                            ByVal lpstrFileName As Integer, ByVal bW As Integer, _
                            ByVal bH As Integer, ByVal bitCount As Integer, _
                            ByVal lpstrDate As Integer, ByVal nSize As Integer) _
                            As Integer

    ''' <summary>
    ''' Tries three sources in order. First it uses the cached m_Tree2LastVirtualPath when the
    ''' parent folder equals m_Tree2NodePath. Next it searches the children of Tv2's selected node
    ''' when the grandparent equals m_Tree2NodePath. Last it calls
    ''' GetVirtualFolderPathFromFileRealPath, and only an empty result from the first two steps
    ''' leads there.
    ''' </summary>
    Public Function GetAlbumVirtualPath(ByVal tmpAlbumPath As String) As String
        Dim returnpath As String = String.Empty
        Dim targetFullPath As String
        targetFullPath = GetParentFolderPath(tmpAlbumPath)
        ' Makes the parent path end in the separator, so for example C:\A\B becomes C:\A\B\;
        ' equality with m_Tree2NodePath can only succeed if that value is stored in the same form.
        ' This Substring needs a non-empty path and sits outside any Try.
        If targetFullPath.Substring(targetFullPath.Length - 1, 1) <> cPublicVar.m_strPathSeparatorChar Then
            targetFullPath = targetFullPath & cPublicVar.m_strPathSeparatorChar
        End If
        ' When no tree node path is recorded, both tree-based lookups are skipped and the fallback
        ' at the end decides the result.
        If cPublicVar.m_Tree2NodePath <> String.Empty Then
            If targetFullPath = cPublicVar.m_Tree2NodePath Then
                '同じならファイルのパスが分かる
                returnpath = cPublicVar.m_Tree2LastVirtualPath
            Else
                '一つ上のパスが探しているパスと同じなら次にTv2のSelectedノード
                '以下からさがすノードのパスと同じものを見つければよい
                Try
                    ' Climbs one more level: if the folder's parent equals m_Tree2NodePath, the
                    ' folder should appear among the selected node's children. Any exception in
                    ' this block is swallowed by the empty Catch and leaves returnpath empty for
                    ' the fallback.
                    Dim m_strTargetupperFullPath As String
                    m_strTargetupperFullPath = GetParentFolderPath(targetFullPath)
                    If m_strTargetupperFullPath.Substring(m_strTargetupperFullPath.Length - 1, 1) <> cPublicVar.m_strPathSeparatorChar Then
                        m_strTargetupperFullPath = m_strTargetupperFullPath & cPublicVar.m_strPathSeparatorChar
                    End If
                    If m_strTargetupperFullPath = cPublicVar.m_Tree2NodePath Then
                        'このときtv2のSelectedフォルダはターゲットの一つ上のパス
                        Dim directoryinfoNode As DirectoryInfo
                        directoryinfoNode = New DirectoryInfo(targetFullPath)
                        ' DirectoryInfo.Name gives the last folder name of targetFullPath. That
                        ' name is matched against each child node's Text, but the value returned
                        ' is the matching node's Name.
                        Dim m_strNodeText As String = directoryinfoNode.Name
                        Dim m_SelectedNode As System.Windows.Forms.TreeNode
                        'Tree2のnode.SelectedのChildrenでname
                        m_SelectedNode = Thumbnail.Tv2.SelectedNode 'SelectedNodeはユーザーが選択したノード
                        If Not m_SelectedNode Is Nothing Then
                            ' Children are searched only while the selected node is expanded, and
                            ' a collapsed node leaves returnpath empty. If an expanded node has no
                            ' children, FirstNode is Nothing and reading its Text throws, which
                            ' the Catch absorbs.
                            If m_SelectedNode.IsExpanded Then
                                Dim tmpChildNode As System.Windows.Forms.TreeNode
                                tmpChildNode = Thumbnail.Tv2.SelectedNode.FirstNode
                                If m_strNodeText = tmpChildNode.Text Then
                                    '同じであれば終了
                                    returnpath = tmpChildNode.Name
                                Else
                                    'choose the next node, if any.
                                    Do
                                        ' Walks siblings with NextNode until a Text match or the
                                        ' end of the list, where NextNode is Nothing and the loop
                                        ' stops; if several children share a name, the first match
                                        ' wins.
                                        tmpChildNode = tmpChildNode.NextNode
                                        If Not tmpChildNode Is Nothing Then
                                            If m_strNodeText = tmpChildNode.Text Then
                                                '同じであれば終了
                                                returnpath = tmpChildNode.Name
                                                Exit Do
                                            End If
                                        End If
                                    Loop While Not tmpChildNode Is Nothing
                                End If

                            End If
                        End If
                    End If

                Catch
                End Try
            End If
        End If
        If returnpath = String.Empty Then
            '下で配列のインデックスを求めた上で、配列の添え字を求める
            returnpath = GetVirtualFolderPathFromFileRealPath(tmpAlbumPath)
        End If
        Return returnpath

    End Function


    'ビットマップハンドルをコピーする
    Public Function CopyhBitmap(ByVal hBitmap As Integer) As Integer
        ' Creates a new 24-bit DIB section the same size as hBitmap, copies the pixels into it and
        ' returns the new handle, or 0 when CreateDIBSection fails. The caller owns the returned
        ' bitmap and must delete it. hBitmap is only borrowed: it is selected into a temporary DC
        ' and deselected again before return.
        Dim i As Integer

        Dim bt As BitmapEx
        Dim bi As BITMAPINFO
        Dim npBits As Integer
        Dim Dc As Integer
        Dim hBmp As Integer

        Dim OldBmp As Integer
        Dim w As Integer
        Dim h As Integer

        ' 描画掃き出し先ＤＣ
        Dim DestDc As Integer
        Dim res As Integer
        ' 一時用ブラシ格納用
        Dim hBuf As Integer
        ' 描画掃き出し元矩形
        Dim rc As RECTEx
        Dim Old As Integer

        bi = New BITMAPINFO()
        If (hBitmap = 0) Then

            ' ビットマップデータのないコンテキストは存在しないので
            ' 初期化のまま返せばよろしい
            CopyhBitmap = 0

        End If

        ' 返すコンテキストの設定
        Dim hWnd As Integer
        ' The desktop window's DC is the reference for both compatible DCs and for the DIB
        ' section; it is released only at the end, after both temporary DCs are deleted.
        hWnd = GetDesktopWindow()
        Dc = cPictureShow.GetDC(hWnd)

        Dim retVal As Integer
        ' bt is read right after this call, but only bmWidth and bmHeight are used, so the copy
        ' keeps the source size but not its bit depth.
        retVal = GetBitmapObject(hBitmap, _
                                System.Runtime.InteropServices.Marshal.SizeOf(GetType(BitmapEx)), bt)

        ' ビットマップ幅、高さの設定
        w = bt.bmWidth
        h = bt.bmHeight

        ' ビットマップ情報構造体設定

        bi.Initialize()
        ' GDI expects biSize to hold the header's marshalled size. A positive biHeight gives a
        ' bottom-up DIB, and biCompression 0 means uncompressed RGB. For a 640x480 source each row
        ' takes 640*3 = 1920 bytes, which is already a multiple of four.
        bi.bmiHeader.biSize = System.Runtime.InteropServices.Marshal.SizeOf(bi.bmiHeader)
        bi.bmiHeader.biBitCount = 24
        bi.bmiHeader.biHeight = h
        bi.bmiHeader.biWidth = w
        bi.bmiHeader.biPlanes = 1
        bi.bmiHeader.biCompression = 0

        ' 描画先ＤＣ生成
        DestDc = CreateCompatibleDC(Dc)
        ' hBitmap must be selected into a DC to act as a BitBlt source. The previous object is
        ' kept in OldBmp and restored before DestDc is deleted, because a bitmap can be selected
        ' into only one DC at a time.
        OldBmp = SelectObject(DestDc, hBitmap)

        ' ＤＩＢセクションでビットマップ作成

        hBmp = CreateDIBSection(Dc, bi, _
                                0, npBits, _
                                0, 0)

        ' All work on the new bitmap runs only for a non-zero handle. Otherwise only the DestDc
        ' and desktop DC cleanup below runs, and 0 is returned.
        If (hBmp) Then
            ' ＤＩＢ生成に成功した場合処理継続

            Dim SrcDc As Integer
            Dim tmpBmp As Integer

            ' 描画元ＤＣ生成（描画先と異なりＤＩＢセクション解放時に同時開放します）
            SrcDc = CreateCompatibleDC(Dc)
            ' Despite the names, SrcDc holds the new DIB and is the BitBlt destination, while
            ' DestDc holds hBitmap and is the source. The copy therefore runs from DestDc into
            ' SrcDc at full w x h size with SrcCopy, over the white fill painted first.
            tmpBmp = SelectObject(SrcDc, hBmp)

            ' 描画元ビットマップを白く塗りつぶす処理をここで行います
            ' 矩形設定
            SetRect(rc, 0, 0, w, h)

            ' ブラシ生成
            hBuf = CreateSolidBrush(RGB(255, 255, 255))
            ' ブラシ格納
            Old = SelectObject(SrcDc, hBuf)
            ' 矩形を塗りつぶし
            FillRect(SrcDc, rc, hBuf)
            ' 退避先に古いブラシをセット
            SelectObject(SrcDc, Old)
            ' ブラシオブジェクト解放
            DeleteObject(hBuf)

            ' 描画元ビットマップにコピーできる状態にして下さい
            ' （上レイヤの場合描画データコピー処理が必要と予想されます）

            ' ＳＴＲＥＴＣＨＢＬＴに設定されているモードを設定
            SetStretchBltMode(SrcDc, STRETCH_HALFTONE)

            ' ＳｅｔＳｔｒｅｔｃｈＢｌｔＭｏｄｅを使用した場合必ず発生させる処理
            SetBrushOrgEx(SrcDc, 0, 0, 0)


            ' 描画元ビットマップから描画先ビットマップへの最大１／４縮小転送
            i = BitBlt(SrcDc, 0, 0, w, h, DestDc, 0, 0, SrcCopy)


            ' 描画先サーフェースの選択解除
            SelectObject(SrcDc, tmpBmp)
            ' 一時用ＤＣの開放
            DeleteDC(SrcDc)

        End If

        ' 描画元ビットマップの選択解除
        SelectObject(DestDc, OldBmp)

        ' 一時用ＤＣの開放
        DeleteDC(DestDc)

        Dim retIntVal As Integer
        ' Releases the desktop DC with the same hWnd that was passed to GetDC.
        retIntVal = cPictureShow.ReleaseDC(hWnd, Dc)

        ' 返すコンテキストの設定
        CopyhBitmap = hBmp


    End Function


    ''' <summary>
    ''' Starts the external viewer with the GPS-tagged pictures from the current thumbnail folder or
    ''' album, first installing or updating it when needed. It returns early if installation is
    ''' cancelled or fails, if the version download throws, or if no chosen picture has location
    ''' data.
    ''' </summary>
    Public Sub BootSky_Eye()
        Dim m_SubKey As String
        Dim m_specString As String
        Dim MyFileName As String
        Dim i As Integer
        Dim k As Integer
        Dim m_stmpPath As String
        Dim m_sTmpFileName As String
        Dim m_pid As Integer
        Dim m_str As String
        Dim flagLocationInfoExists As Boolean

        m_SubKey = "Software\LanraRen\Sky-eye2(画像ビューア)"
        MyFileName = "Sky-eye2.exe"

        'Google Mapがある場合は終了する
        Try
            ' FindWindow returns a window handle, not a process id, despite the variable name. A
            ' top-level window titled Google Map is closed by posting WM_CLOSE, which does not
            ' wait, and any error is ignored.
            m_pid = cPrintPreviewEx.FindWindow(vbNullString, "Google Map")
            If m_pid <> 0 Then
                PostMessage(m_pid, WM_CLOSE, 0, 0)
            End If
        Catch
        End Try
        ' An empty path means the program is not registered. The dialog then runs in new-install
        ' mode and the path is looked up again; the method continues only if the file now exists.
        m_specString = cRegisterAlbum.GetOtherApplicationInstalledPath(m_SubKey, MyFileName)
        Dim m_tmpString As String
        If m_specString = String.Empty Then
            cPublicVar.m_Sky_eyeInstallInfo.Sky_eyeInstallKind = EnumSky_eyeInstallKind.MM_NewInstall
            frmSkyeye.ShowDialog()
            ' m_ReturnDialog is read after the dialog closes; Cancel stops here without checking
            ' the install again.
            If m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
            'インストールが成功したかフォルダを調べるテスト
            m_specString = cRegisterAlbum.GetOtherApplicationInstalledPath(m_SubKey, MyFileName)
            If File.Exists(m_specString) Then
                m_tmpString = "「Sky-eye」のインストールが成功しました。"
                System.Windows.Forms.MessageBox.Show(m_tmpString, _
                                                       "フリー版フォトマスターII Pro", System.Windows.Forms.MessageBoxButtons.OK, _
                                                       System.Windows.Forms.MessageBoxIcon.Asterisk)
            Else
                Exit Sub
            End If

        Else
            Dim fv As FileVersionInfo
            fv = FileVersionInfo.GetVersionInfo(m_specString)
            Dim m_VersionNumber As String
            Dim m_firstVersion As String
            Dim m_firstVersion2 As String
            m_VersionNumber = fv.FileVersion
            m_VersionNumber = m_VersionNumber.Replace(".", "")
            m_firstVersion = m_VersionNumber.Substring(0, 1)
            m_firstVersion2 = m_VersionNumber.Substring(2, 2)
            m_VersionNumber = m_firstVersion & m_firstVersion2
            m_VersionNumber = m_VersionNumber.Insert(1, ".")
            Dim m_NewVersionNumber As String
            m_NewVersionNumber = String.Empty
            Dim WDownload As System.Net.WebClient = Nothing
            ' Any download failure is shown to the user and ends the method, so the viewer is not
            ' launched. The Finally disposes the client in every case.
            Try
                Dim Tramp As String
                Tramp = "http://downloads.example/freetool/skyeye/skyeye.txt"
                WDownload = New System.Net.WebClient
                ' Encoding.Default decodes the response with the system's ANSI code page.
                WDownload.Encoding = System.Text.Encoding.Default
                m_NewVersionNumber = WDownload.DownloadString(Tramp)
            Catch ex As Exception
                System.Windows.Forms.MessageBox.Show(ex.Message, _
                                                      "フリー版フォトマスターII Pro", System.Windows.Forms.MessageBoxButtons.OK, _
                                                    System.Windows.Forms.MessageBoxIcon.Exclamation)
                Exit Sub
            Finally
                If Not WDownload Is Nothing Then
                    WDownload.Dispose()
                End If
            End Try
            ' The two values are compared as strings, character by character, so 2.60 is greater
            ' than 2.50. The downloaded text is used unchanged, including any trailing line break.
            ' The update dialog's result is not checked, and the launch continues either way.
            If m_NewVersionNumber <> String.Empty AndAlso m_NewVersionNumber > m_VersionNumber Then
                'インストールされたのは一つ前か
                'バージョンアップ
                cPublicVar.m_Sky_eyeInstallInfo.OldSky_eyeVersionName = m_VersionNumber
                cPublicVar.m_Sky_eyeInstallInfo.NewSky_eyeVersionName = m_NewVersionNumber
                cPublicVar.m_Sky_eyeInstallInfo.Sky_eyeInstallKind = EnumSky_eyeInstallKind.MM_Update
                frmSkyeye.ShowDialog()
            End If
        End If
        Dim m_DoubleQuart As String
        ' Each argument is wrapped in Chr(34) and followed by one space, so paths containing
        ' spaces stay single arguments. The first argument is a fixed token, followed by the
        ' display tool name only when it is Earth or Map.
        m_DoubleQuart = Chr(34)
        m_str = m_DoubleQuart & "Photomaster" & m_DoubleQuart & Space(1)

        If emDisplayTool = DisplayTool.MM_Google_Earth Then
            m_str = m_str & m_DoubleQuart & _
                "Google_Earth" & m_DoubleQuart & Space(1)
        ElseIf emDisplayTool = DisplayTool.MM_Google_Map Then
            m_str = m_str & m_DoubleQuart & _
                       "Google_Map" & m_DoubleQuart & Space(1)
        End If
        ' A finished string looks like "token" "Google_Map" "D:\Pics\" "a.jpg" "c.jpg" with a
        ' trailing space. File names are relative to the folder argument.
        flagLocationInfoExists = False
        ' Thumbnail mode sends mstrPath and names from strMyFile, while album mode sends
        ' m_AlbumTempDataFolderPath and names from PicArray. The GPS check joins folder and name
        ' directly, so the folder must already end in a separator to form a valid path.
        If emDisplayPic = DisplayPic.MM_Thumbnail Then
            m_str = m_str & m_DoubleQuart & _
                mstrPath & m_DoubleQuart & Space(1)
            If m_FlagDisplayAllPic = False Then

                ' Each PicNumStorage entry is one less than its strMyFile position, so a stored 0
                ' reads strMyFile(1).
                For i = 1 To m_SelectedTotalNum
                    'Y座標の場所にアルバムのパスを付け加える
                    'フォルダーファイルピックアップ
                    m_sTmpFileName = strMyFile(PicNumStorage(i) + 1)
                    'GPS情報があるか判断する
                    If cGPS.HasIDOKEIDOInfo(mstrPath & m_sTmpFileName) Then
                        m_str = m_str & m_DoubleQuart & _
                      m_sTmpFileName & m_DoubleQuart & Space(1)
                        flagLocationInfoExists = True
                    End If

                Next i
            Else
                ' All pictures: strMyFile is walked from 1 to Thumbnail.intFileKen, so element 0
                ' is never sent.
                For k = 1 To Thumbnail.intFileKen
                    'Y座標の場所にアルバムのパスを付け加える
                    'フォルダーファイルピックアップ
                    m_sTmpFileName = strMyFile(k)
                    'フォルダーファイルピックアップ
                    'GPS情報があるか判断する
                    If cGPS.HasIDOKEIDOInfo(mstrPath & m_sTmpFileName) Then
                        m_str = m_str & m_DoubleQuart & _
                      m_sTmpFileName & m_DoubleQuart & Space(1)
                        flagLocationInfoExists = True
                    End If
                Next k
            End If
        Else
            m_str = m_str & m_DoubleQuart & _
                  m_AlbumTempDataFolderPath & m_DoubleQuart & Space(1)
            If m_FlagDisplayAllPic = False Then
                'ユーザーの参照するフォルダは一つ
                If GetUbound(cAlbumMultiPicCopyCut.m_SelectedPicNumArray, 0) <= 0 Then
                    m_sTmpFileName = PicArray(m_SelectedPicNum)
                    If m_sTmpFileName <> "" Then
                        If cGPS.HasIDOKEIDOInfo(m_AlbumTempDataFolderPath & m_sTmpFileName) Then
                            m_str = m_str & m_DoubleQuart & _
                            m_sTmpFileName & m_DoubleQuart & Space(1)
                            flagLocationInfoExists = True
                        End If
                    End If
                Else
                    For i = 0 To GetUbound(cAlbumMultiPicCopyCut.m_SelectedPicNumArray, 0)
                        ' Selections beyond PicArray's upper bound are skipped rather than
                        ' indexed, and empty names are ignored.
                        If GetUbound(PicArray, 0) >= cAlbumMultiPicCopyCut.m_SelectedPicNumArray(i) Then
                            m_sTmpFileName = PicArray(cAlbumMultiPicCopyCut.m_SelectedPicNumArray(i))
                            If Not m_sTmpFileName = "" Then
                                'GPS情報があるか判断する
                                If cGPS.HasIDOKEIDOInfo(m_AlbumTempDataFolderPath & m_sTmpFileName) Then
                                    m_str = m_str & m_DoubleQuart & _
                                    m_sTmpFileName & m_DoubleQuart & Space(1)
                                    flagLocationInfoExists = True
                                End If
                            End If

                        End If
                    Next i
                End If
            Else
                ' All album pictures: PicArray is walked from 1 to its upper bound, so element 0
                ' is never sent and empty slots are skipped.
                For k = 1 To GetUbound(PicArray, 0)
                    'Y座標の場所にアルバムのパスを付け加える
                    'フォルダーファイルピックアップ
                    m_sTmpFileName = PicArray(k)
                    'フォルダーファイルピックアップ
                    If m_sTmpFileName <> "" Then
                        If cGPS.HasIDOKEIDOInfo(m_AlbumTempDataFolderPath & m_sTmpFileName) Then
                            m_str = m_str & m_DoubleQuart & _
                            m_sTmpFileName & m_DoubleQuart & Space(1)
                            flagLocationInfoExists = True
                        End If
                    End If

                Next k
            End If
        End If
        ' Without any GPS-tagged picture the user is told and nothing is started.
        If flagLocationInfoExists = False Then
            System.Windows.Forms.MessageBox.Show("GPS情報の存在する写真がありません。", _
                                               "フリー版フォトマスターII Pro", System.Windows.Forms.MessageBoxButtons.OK, _
                                     System.Windows.Forms.MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        ' Runs the resolved executable with the built argument string and the Thumbnail window as
        ' owner; the return value is stored in m_pid.
        m_pid = ShellExecute(Thumbnail.Handle.ToInt32, "open", m_specString, m_str, vbNullString, SW_SHOWNORMAL)
    End Sub

    ''' <summary>
    ''' Starts the external compression program with the source path, target folder and file count.
    ''' If the program is not installed and the install dialog does not produce it, strFolderPath is
    ''' deleted with all its contents and nothing is launched.
    ''' </summary>
    Public Sub BootZipCompress(ByVal strFilePath As String, ByVal strFolderPath As String, ByVal TotalFileNum As Integer)
        Dim m_SubKey As String
        Dim m_specString As String
        Dim MyFileName As String
        Dim i As Integer
        Dim m_str As String
        Dim m_pid As Integer
        Dim m_tmpString As String

        m_SubKey = "Software\LanraRen\ZipCompress"
        MyFileName = "ZipCompress.exe"
        m_specString = cRegisterAlbum.GetOtherApplicationInstalledPath(m_SubKey, MyFileName)
        If m_specString = String.Empty Then
            ' Unlike the viewer launcher, this path does not check the dialog result before
            ' looking up the path again; success is judged only by File.Exists.
            frmZipCompress.ShowDialog()
            'インストールが成功したかフォルダを調べるテスト
            m_specString = cRegisterAlbum.GetOtherApplicationInstalledPath(m_SubKey, MyFileName)
            If File.Exists(m_specString) Then
                m_tmpString = "「ZipCompress」のインストールが成功しました。"
                System.Windows.Forms.MessageBox.Show(m_tmpString, _
                                                       "フリー版フォトマスターII Pro", System.Windows.Forms.MessageBoxButtons.OK, _
                                                       System.Windows.Forms.MessageBoxIcon.Asterisk)
            Else
                ' When the dialog returned OK but the program is still missing, Process.Start
                ' opens a web page through the shell's default handler; any failure is ignored.
                If m_ReturnDialog = System.Windows.Forms.DialogResult.OK Then


                    Try
                        Dim pr As New System.Diagnostics.Process()
                        'Visual J
                        pr.StartInfo.FileName =
                            "https://blogs.msdn.microsoft.com/dd_jpn/2007/06/26/visual-j-2-0-second-edition-langpack/"
                        pr.Start()
                    Catch

                    End Try
                End If
                ' Because nothing will be launched to use strFolderPath, the folder is removed
                ' recursively; errors are swallowed so the method still exits.
                If cAlbum1.DirectoryExists(strFolderPath) = True Then
                    Try
                        My.Computer.FileSystem.DeleteDirectory(strFolderPath, FileIO.DeleteDirectoryOption.DeleteAllContents)
                    Catch

                    End Try
                End If
                Exit Sub
            End If
        End If
        ' Builds four quoted, space-terminated arguments in a fixed order: token, strFilePath,
        ' strFolderPath, and TotalFileNum as text. For example, 12 files gives "12" as the last
        ' argument.
        m_str = Chr(34) & "Photomaster" & Chr(34) & Space(1)
        m_str = m_str & Chr(34) & strFilePath & Chr(34) & Space(1)
        m_str = m_str & Chr(34) & strFolderPath & Chr(34) & Space(1)
        m_str = m_str & Chr(34) & TotalFileNum.ToString & Chr(34) & Space(1)
        m_pid = ShellExecute(Thumbnail.Handle.ToInt32, "open", m_specString, m_str, vbNullString, SW_SHOWNORMAL)


    End Sub

End Module
End Namespace

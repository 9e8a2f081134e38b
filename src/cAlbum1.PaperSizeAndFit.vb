' Converts album paper codes to larger group-output sizes and back, returns paper dimensions in
' millimetres for a paper code, scales page margins for paper smaller than the base size, and
' crops or stretches album pictures to fit their page frames. Paper size codes 0 to 4 go with an
' orientation flag, while selected-paper codes 0 to 9 fold both into one number; for the fixed
' sizes, even codes are portrait and odd ones landscape. The module shares state with the rest of
' the album code through fields such as m_FlagPaperSize, m_FlagSelectedPaper, m_OrgFlagPaperSize
' and the per-album tempAlbum arrays. Smaller helpers fill null entries of the shared text arrays,
' drop the reserve header and footer arrays, wait while pumping messages, split a date string,
' format page numbers and open a shell folder object.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System
Imports System.IO
Imports System.Runtime.InteropServices
Namespace FreePhotomasterPro.NET
Partial Module cAlbum1

    ''' <summary>
    ''' Walks indices from 1 up to the upper bound of PicArray and replaces Nothing with an empty
    ''' string in each picture, title, comment, RTF and MamezuPicArray entry at that index, if that
    ''' array reaches it. Later comparisons with String.Empty and string calls then do not meet a
    ''' null. A second loop does the same for the header and footer arrays, bounded by HeaderArray.
    ''' Index 0 is never touched, and entries past the bound of the array that drives each loop are
    ''' left as they are.
    ''' </summary>
    Public Sub FillStringEmptyArray()

        ' An error on any element is skipped and the next statement runs, so one failing array
        ' does not stop the others from being filled.
        On Error Resume Next
        Dim i As Integer

        '各配列内の各項目がEmpty（数値として破棄されたのか）なら初期化
        For i = 1 To cDrawPicture.GetUbound(cPublicVar.PicArray, 0)
            If cDrawPicture.GetUbound(cPublicVar.PicArray, 0) >= i Then
                If cPublicVar.PicArray(i) Is Nothing Then
                    cPublicVar.PicArray(i) = String.Empty
                End If
            End If

            If cDrawPicture.GetUbound(cPublicVar.TitleArray, 0) >= i Then
                If cPublicVar.TitleArray(i) Is Nothing Then
                    cPublicVar.TitleArray(i) = String.Empty
                End If
            End If

            If cDrawPicture.GetUbound(cPublicVar.CommentArray, 0) >= i Then
                If cPublicVar.CommentArray(i) Is Nothing Then
                    cPublicVar.CommentArray(i) = String.Empty
                End If
            End If

            If cDrawPicture.GetUbound(cPublicVar.RTFTitleArray, 0) >= i Then
                If cPublicVar.RTFTitleArray(i) Is Nothing Then
                    cPublicVar.RTFTitleArray(i) = String.Empty
                End If
            End If

            If cDrawPicture.GetUbound(cPublicVar.RTFCommentArray, 0) >= i Then
                If cPublicVar.RTFCommentArray(i) Is Nothing Then
                    cPublicVar.RTFCommentArray(i) = String.Empty
                End If
            End If

            If cDrawPicture.GetUbound(cAlbumMamezuArray.MamezuPicArray, 0) >= i Then
                If cAlbumMamezuArray.MamezuPicArray(i) Is Nothing Then
                    cAlbumMamezuArray.MamezuPicArray(i) = String.Empty
                End If
            End If
        Next

        For i = 1 To cDrawPicture.GetUbound(cPublicVar.HeaderArray, 0)
            If cDrawPicture.GetUbound(cPublicVar.HeaderArray, 0) >= i Then
                If cPublicVar.HeaderArray(i) Is Nothing Then
                    cPublicVar.HeaderArray(i) = String.Empty
                End If
            End If

            If cDrawPicture.GetUbound(cPublicVar.FooterArray, 0) >= i Then
                If cPublicVar.FooterArray(i) Is Nothing Then
                    cPublicVar.FooterArray(i) = String.Empty
                End If
            End If

            If cDrawPicture.GetUbound(cPublicVar.RTFHeaderArray, 0) >= i Then
                If cPublicVar.RTFHeaderArray(i) Is Nothing Then
                    cPublicVar.RTFHeaderArray(i) = String.Empty
                End If
            End If

            If cDrawPicture.GetUbound(cPublicVar.RTFFooterArray, 0) >= i Then
                If cPublicVar.RTFFooterArray(i) Is Nothing Then
                    cPublicVar.RTFFooterArray(i) = String.Empty
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Sets the four reserve arrays for headers and footers, plain and RTF, to Nothing as a whole
    ''' rather than clearing their elements.
    ''' </summary>
    Public Sub EraseReserveArray()

        cPublicVar.m_ReserveRTFHeaderArray = Nothing
        cPublicVar.m_ReserveHeaderArray = Nothing
        cPublicVar.m_ReserveRTFFooterArray = Nothing
        cPublicVar.m_ReserveFooterArray = Nothing

    End Sub
    '============================================================================
    '機能：指定された時間待機する
    '
    '引数：st       - 待機する時間（ミリ秒）
    '
    '戻値：なし
    '
    Public Sub WaitTime(ByVal st As Integer)

        Dim etime As Date

        Try

            ' MsgWaitForMultipleObjects with no handles sleeps until input matching the wake mask
            ' arrives or the remaining milliseconds run out. A return of 0 means input arrived, so
            ' the queue is pumped with DoEvents, and the loop recomputes the remaining time. For
            ' st = 500 the loop ends once Now passes the end time, about half a second later, and
            ' the UI keeps responding meanwhile.
            etime = Now.AddMilliseconds(st)
            Do While etime >= Now
                If cAPIFunctions.MsgWaitForMultipleObjects(0, 0, 0, CInt(etime.Subtract(Now).TotalMilliseconds()), &HFF) = 0 Then
                    Application.DoEvents()
                End If
            Loop

        Catch exp As Exception
            ' Any failure is shown in a warning box instead of being thrown, so the caller carries
            ' on as if the wait had finished.
            MessageBox.Show(exp.Message,
                            "フリー版フォトマスターII Pro",
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Warning)
        End Try
    End Sub

    ''' <summary>
    ''' Splits a string of the form year/month/day, then a space, then the time. Outputs are filled
    ''' step by step: the year after the first slash, the month after the second, and the day and
    ''' time only after the space. A string with no slash leaves every output untouched, and a
    ''' partial match leaves the later outputs as the caller passed them.
    ''' </summary>
    Public Sub DateTimeDevide(ByVal strDate As String, ByRef strYear As String, ByRef strMonth As String, ByRef strDay As String, ByRef strTime As String)

        Dim strSeparateString As String
        Dim lngPos As Integer

        strSeparateString = strDate

        lngPos = strSeparateString.IndexOf("/")
        If lngPos >= 0 Then
            strYear = strSeparateString.Substring(0, lngPos)
            strSeparateString = strSeparateString.Substring(lngPos + 1)
            lngPos = strSeparateString.IndexOf("/")

            If lngPos >= 0 Then
                strMonth = strSeparateString.Substring(0, lngPos)
                strSeparateString = strSeparateString.Substring(lngPos + 1)
                lngPos = strSeparateString.IndexOf(Space$(1))
                If lngPos >= 0 Then
                    strDay = strSeparateString.Substring(0, lngPos)
                    strTime = strSeparateString.Substring(lngPos + 1)
                    ' Only once the whole pattern matched is the year text replaced by what
                    ' GetFormattedNengou returns for the year and month.
                    strYear = GetFormattedNengou(strYear, strMonth)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fills the template m_PageNumFormat: each # becomes the page number shifted by
    ''' m_PageStartNum, and each n becomes the last page number with the same shift. With the format
    ''' "# / n", page 3, start 1 and 10 pages, the result is "3 / 10"; with start 5 it is "7 / 14".
    ''' Any letter n elsewhere in the template is replaced too, and the addition on the Object
    ''' argument is late bound.
    ''' </summary>
    Public Function GetFormattedPageNum(ByVal tmpPageNum As Object) As String
        Dim strTemp As String
        strTemp = m_PageNumFormat
        strTemp = strTemp.Replace("#", (tmpPageNum + m_PageStartNum - 1).ToString())
        strTemp = strTemp.Replace("n", (m_TotalpageNum + m_PageStartNum - 1).ToString())
        GetFormattedPageNum = strTemp
    End Function

    ''' <summary>
    ''' Creates the Windows Shell.Application object from its ProgID and calls its NameSpace method
    ''' by reflection with the given folder argument, returning the result as a Shell32.Folder. The
    ''' shell object itself is released right after the call, while the returned Folder stays with
    ''' the caller.
    ''' </summary>
    Public Function GetShell32NameSpace(ByVal folder As Object) As Shell32.Folder

        Dim objShell As Object
        Dim objShellType As Type
        Dim objFolder As Shell32.Folder

        objShellType = Type.GetTypeFromProgID("Shell.Application")
        objShell = Activator.CreateInstance(objShellType)

        objFolder = CType(objShellType.InvokeMember("NameSpace", Reflection.BindingFlags.InvokeMethod,
                         Nothing, objShell, New Object() {folder}),
                         Shell32.Folder)
        Marshal.ReleaseComObject(objShell)

        GetShell32NameSpace = objFolder
    End Function
    ''' <summary>
    ''' Shrinks the margins of paper selection n in proportion to the paper when it is smaller than
    ''' the base of 210 x 297 mm, with a floor of 5 mm. The top margin is 15 and the bottom 10,
    ''' scaled by height/297; the left is 25 and the right 10, scaled by width/210. Results pass
    ''' through the Integer strTemp and are rounded: a height of 257 gives 12.98 to 13 top and 8.65
    ''' to 9 bottom, and a width of 182 gives 21.67 to 22 left and 8.67 to 9 right. Dimensions at or
    ''' above the base leave stored values unchanged.
    ''' </summary>
    Public Sub AdjustMargin(ByVal tmpFlagSelectedPaper As Integer, ByVal tmpTate As Single, ByVal tmpYoko As Single)

        Dim n As Integer
        Dim strTemp As Integer
        Dim i As Integer
        Dim j As Integer

        ' For even selections, the number spacing and comment minimum width follow the height; for
        ' odd selections, the same updates follow the width in the Else branch.
        If tmpFlagSelectedPaper Mod 2 = 0 Then

            n = tmpFlagSelectedPaper
            If tmpTate < 297 Then
                strTemp = 15 * tmpTate / 297
                If strTemp < 5 Then strTemp = 5
                Umargin(n) = strTemp
                strTemp = 10 * tmpTate / 297
                If strTemp < 5 Then strTemp = 5
                Dmargin(n) = strTemp
                strTemp = 10 * tmpTate / 297
                If strTemp < 0 Then strTemp = 0
                ' tmTBSpace is 10 scaled by height/297 with no 5 mm floor, so a height of 257
                ' gives 9.
                tmNumberInfomation(n).tmTBSpace = strTemp

                ' Each of the 4 x 6 style entries for this paper gets a comment minimum width of
                ' 20.
                For i = 0 To 3
                    For j = 0 To 5
                        tmStyle(i, j, n).tmCommentMinW = 20
                    Next
                Next

            End If

            If tmpYoko < 210 Then
                strTemp = 25 * tmpYoko / 210
                If strTemp < 5 Then strTemp = 5
                Lmargin(n) = strTemp
                strTemp = 10 * tmpYoko / 210
                If strTemp < 5 Then strTemp = 5
                Rmargin(n) = strTemp
            End If

        Else

            n = tmpFlagSelectedPaper
            If tmpTate < 297 Then
                strTemp = 15 * tmpTate / 297
                If strTemp < 5 Then strTemp = 5
                Umargin(n) = strTemp
                strTemp = 10 * tmpTate / 297
                If strTemp < 5 Then strTemp = 5
                Dmargin(n) = strTemp
            End If

            If tmpYoko < 210 Then
                strTemp = 25 * tmpYoko / 210
                If strTemp < 5 Then strTemp = 5
                Lmargin(n) = strTemp
                strTemp = 10 * tmpYoko / 210
                If strTemp < 5 Then strTemp = 5
                Rmargin(n) = strTemp
                strTemp = 10 * tmpYoko / 210
                If strTemp < 0 Then strTemp = 0
                ' This is the same spacing rule scaled by width/210 for odd selections, so a width
                ' of 182 gives 9.
                tmNumberInfomation(n).tmTBSpace = strTemp

                For i = 0 To 3
                    For j = 0 To 5
                        tmStyle(i, j, n).tmCommentMinW = 20
                    Next
                Next
            End If

        End If

    End Sub

    ''' <summary>
    ''' Moves every group-output album, then the current album, to a larger paper: size code 0
    ''' becomes 1 and code 3 becomes 2. The selected paper becomes the odd, wider entry of the new
    ''' pair when the default orientation flag is 0, and the even entry otherwise. For example, code
    ''' 0 with flag 0 becomes selected paper 3, which GetAlbumPaperSize sizes at 420 x 297 before
    ''' the deduction, twice the 210 mm width of code 0's portrait page. Other codes stay unchanged.
    ''' </summary>
    Public Sub SetGroupFolderPaperSize()

        Dim i As Integer

        '全てのアルバムの用紙サイズを取得
        For i = 0 To m_AlbumTabNum - 1
            ' Only tabs flagged in m_GroupTabOutPut are converted, and each is reached through
            ' GetAlbumIndex(i), so the per-album arrays are indexed by album index, not by tab
            ' position.
            If m_GroupTabOutPut(i) Then
                Select Case tempAlbumFlagPaperSize(cAlbumMultiShow.GetAlbumIndex(i))
                    Case 0  'A4
                        tempAlbumFlagPaperSize(cAlbumMultiShow.GetAlbumIndex(i)) = 1
                        If tempAlbumGetDefaultFlagTY(cAlbumMultiShow.GetAlbumIndex(i)) = 0 Then
                            tempAlbumFlagSelectedPaper(cAlbumMultiShow.GetAlbumIndex(i)) = 3
                        Else
                            tempAlbumFlagSelectedPaper(cAlbumMultiShow.GetAlbumIndex(i)) = 2
                        End If
                    Case 3  '長3
                        tempAlbumFlagPaperSize(cAlbumMultiShow.GetAlbumIndex(i)) = 2
                        If tempAlbumGetDefaultFlagTY(cAlbumMultiShow.GetAlbumIndex(i)) = 0 Then
                            tempAlbumFlagSelectedPaper(cAlbumMultiShow.GetAlbumIndex(i)) = 5
                        Else
                            tempAlbumFlagSelectedPaper(cAlbumMultiShow.GetAlbumIndex(i)) = 4
                        End If
                End Select
            End If
        Next i

        Select Case m_FlagPaperSize
            Case 0  'A4
                ' The current album's original size code is saved in m_OrgFlagPaperSize only when
                ' it is converted; for other codes the field keeps its previous value.
                m_OrgFlagPaperSize = m_FlagPaperSize
                m_FlagPaperSize = 1
                If cPageAttribute.GetDefaultFlagTY() = 0 Then
                    m_FlagSelectedPaper = 3
                Else
                    m_FlagSelectedPaper = 2
                End If
            Case 3  '長3
                m_OrgFlagPaperSize = m_FlagPaperSize
                m_FlagPaperSize = 2
                If cPageAttribute.GetDefaultFlagTY() = 0 Then
                    m_FlagSelectedPaper = 5
                Else
                    m_FlagSelectedPaper = 4
                End If
        End Select

    End Sub

    ''' <summary>
    ''' Copies both arrays back entry by entry at positions 0 to m_AlbumTabNum - 1, so each needs at
    ''' least that many elements. The current album's size and selection are then read at
    ''' GetAlbumIndex of the current tab, and m_OrgFlagPaperSize is set to -1.
    ''' </summary>
    Public Sub ResetGroupFolerPaperSize(ByVal tmpFlagPaperSize() As Integer, ByVal tmpFlagSelectedPaper() As Integer)

        Dim i As Integer

        '全てのアルバムの用紙サイズを取得
        For i = 0 To m_AlbumTabNum - 1
            tempAlbumFlagPaperSize(i) = tmpFlagPaperSize(i)
            tempAlbumFlagSelectedPaper(i) = tmpFlagSelectedPaper(i)
        Next

        '戻り値の設定
        m_OrgFlagPaperSize = -1
        m_FlagPaperSize = tmpFlagPaperSize(cAlbumMultiShow.GetAlbumIndex(cAlbumMultiShow.m_AlbumTabIndex))
        m_FlagSelectedPaper = tmpFlagSelectedPaper(cAlbumMultiShow.GetAlbumIndex(cAlbumMultiShow.m_AlbumTabIndex))

    End Sub

    ''' <summary>
    ''' Copies the per-album size and selection codes for positions 0 to m_AlbumTabNum - 1 into the
    ''' caller's arrays, in the same layout ResetGroupFolerPaperSize reads back. The arrays are
    ''' written, not resized, so they must already be large enough.
    ''' </summary>
    Public Sub GetGroupPaperSize(ByRef tmpFlagPaperSize() As Integer, ByRef tmpFlagSelectedPaper() As Integer)

        Dim i As Integer

        '全てのアルバムの用紙サイズを取得
        For i = 0 To m_AlbumTabNum - 1
            tmpFlagPaperSize(i) = tempAlbumFlagPaperSize(i)
            tmpFlagSelectedPaper(i) = tempAlbumFlagSelectedPaper(i)
        Next

    End Sub

    '============================================================================
    '機能  : アルバムの用紙サイズを返す
    '
    '
    '============================================================================
    Public Sub GetAlbumPaperSize(ByVal tmFlagSelectedPaper As Integer, ByRef PaperW As Single, ByRef PaperH As Single, Optional ByVal FlagMargin As Boolean = True)

        ' Returns the page width and height in millimetres for selected-paper codes 0 to 9, less a
        ' deduction tmMM. The deduction is 1 mm for codes 0 to 5 and 0.5 mm for codes 6 and 7. For
        ' custom codes 8 and 9 it is 1 mm when the user height exceeds 257 or the user width
        ' exceeds 182, and 0.5 mm otherwise; FlagMargin False makes it 0. Code 7 thus gives 256.5
        ' x 181.5. Code 8 takes the user width and height as they are, and code 9 swaps them. A
        ' code outside 0 to 9 leaves PaperW and PaperH as passed in.
        Dim tmMM As Single

        '定型じゃない場合は標準余白を１にする
        If FlagMargin = True Then
            Select Case tmFlagSelectedPaper
                Case 0, 1   'A4  ok
                    tmMM = 1
                Case 2, 3   'A3
                    tmMM = 1
                Case 4, 5   '２穴ファイル ok
                    tmMM = 1
                Case 6, 7   '長3 ok
                    tmMM = 0.5
                Case 8, 9
                    If cPublicVar.mUserTate > 257 Or cPublicVar.mUserYoko > 182 Then
                        tmMM = 1
                    Else
                        tmMM = 0.5
                    End If
            End Select
        Else
            tmMM = 0
        End If

        Select Case tmFlagSelectedPaper
            Case 0  'A4  ok
                PaperW = 210 - tmMM
                PaperH = 297 - tmMM
            Case 1  'A4  ok
                PaperW = 297 - tmMM
                PaperH = 210 - tmMM
            Case 2  'A3
                PaperW = 297 - tmMM
                PaperH = 420 - tmMM
            Case 3  'A3
                PaperW = 420 - tmMM
                PaperH = 297 - tmMM
            Case 4  '２穴ファイル
                PaperW = 257 - tmMM
                PaperH = 364 - tmMM
            Case 5  '２穴ファイル
                PaperW = 364 - tmMM
                PaperH = 257 - tmMM
            Case 6  '長3
                PaperW = 182 - tmMM
                PaperH = 257 - tmMM
            Case 7  '長3
                PaperW = 257 - tmMM
                PaperH = 182 - tmMM
            Case 8  'オールカスタム定形縦
                PaperW = cPublicVar.mUserYoko - tmMM
                PaperH = cPublicVar.mUserTate - tmMM
            Case 9  'オールカスタム定形横
                PaperW = cPublicVar.mUserTate - tmMM
                PaperH = cPublicVar.mUserYoko - tmMM
        End Select

    End Sub

    '============================================================================
    '機能  : アルバムの用紙サイズを返す
    '
    '
    '============================================================================
    Public Sub GetAlbumPaperSizeEx(ByVal tmpFlagPaperSize As Integer, ByVal tmFlagTY As Integer, ByRef paperW As Single, ByRef paperH As Single, Optional ByVal FlagMargin As Boolean = True)

        ' Gives the same dimensions as GetAlbumPaperSize, addressed by size code 0 to 4 plus an
        ' orientation flag of 0 for portrait or 1 for landscape. Checked case by case, size s with
        ' flag t matches selected code 2*s+t, deduction included; size 3 with flag 1 gives 256.5 x
        ' 181.5, like code 7.
        Dim tmMM As Single

        '定型じゃない場合は標準余白を１にする
        If FlagMargin = True Then
            Select Case tmpFlagPaperSize
                Case 0  'A4  ok
                    tmMM = 1
                Case 1  'A3
                    tmMM = 1
                Case 2  '２穴ファイル ok
                    tmMM = 1
                Case 3  '長3 ok
                    tmMM = 0.5
                Case 4
                    If cPublicVar.mUserTate > 257 Or cPublicVar.mUserYoko > 182 Then
                        tmMM = 1
                    Else
                        tmMM = 0.5
                    End If
            End Select
        Else
            tmMM = 0
        End If

        Select Case tmpFlagPaperSize
            Case 0  'A4
                If tmFlagTY = 0 Then
                    paperW = 210 - tmMM
                    paperH = 297 - tmMM
                Else
                    paperW = 297 - tmMM
                    paperH = 210 - tmMM
                End If
            Case 1  'A3
                If tmFlagTY = 0 Then
                    paperW = 297 - tmMM
                    paperH = 420 - tmMM
                Else
                    paperW = 420 - tmMM
                    paperH = 297 - tmMM
                End If
            Case 2  '２穴ファイル
                If tmFlagTY = 0 Then
                    paperW = 257 - tmMM
                    paperH = 364 - tmMM
                Else
                    paperW = 364 - tmMM
                    paperH = 257 - tmMM
                End If
            Case 3  '長3
                If tmFlagTY = 0 Then
                    paperW = 182 - tmMM
                    paperH = 257 - tmMM
                Else
                    paperW = 257 - tmMM
                    paperH = 182 - tmMM
                End If
            Case 4  'オールカスタム定形縦
                If tmFlagTY = 0 Then
                    paperW = cPublicVar.mUserYoko - tmMM
                    paperH = cPublicVar.mUserTate - tmMM
                Else
                    paperW = cPublicVar.mUserTate - tmMM
                    paperH = cPublicVar.mUserYoko - tmMM
                End If
        End Select

    End Sub

    ''' <summary>
    ''' Asks through frmPictureFit how pictures should fit their page frames, then applies the
    ''' choice to one picture or to all. Side-cut mode crops centrally to the frame's aspect ratio,
    ''' and the other mode marks pictures to be stretched and redraws them. Afterwards the status
    ''' strip, thumbnails and page view are refreshed, the album is marked dirty and a redo/undo
    ''' entry is reserved. Early exits and jumps to merr skip all of these steps.
    ''' </summary>
    Public Sub AlbumPictureFit(ByVal tmpPicNum As Integer, ByVal Pict As PictureBox)

        Dim tmPageNo As Integer
        Dim tmpBitmapEx As cPublicVar.BitmapEx
        Dim lRet As Integer
        Dim hBitmap As Integer

        Dim tmpGetHeight As Integer
        Dim tmpGetWidth As Integer
        Dim tmpCutHeight As Integer
        Dim tmpCutWidth As Integer
        Dim tmpCutRect As cAPIFunctions.RECTEx
        Dim tmPageScale As Single
        Dim tmPicScale As Single
        Dim tmPictSize As SizeF
        Dim tmppage As Integer
        Dim tmFlagChangePicSize As Boolean
        Dim tmpPicNum2 As Integer
        Dim str As String

        tmPageNo = cPageAttribute.GetPicPageNum(tmpPicNum)

        'タグから今表示されている画像のページ番号を返す
        tmppage = CInt(Pict.Tag)

        Application.DoEvents()
        ' When a picture is selected but its slot has no file, the dialog is not shown.
        If m_FlagPicSelected = True And PicArray(tmpPicNum) = String.Empty Then Exit Sub

        Call My.Forms.frmPictureFit.ShowDialog()

        ' The dialog's choices come back through m_ReturnDialog, m_HowPicToFit and m_WhatPicToFit,
        ' which are read only after it closes.
        If m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel Then Exit Sub
        Application.DoEvents()

        If m_HowPicToFit = EnumHowPicToFit.MM_SideCut Then
            If m_WhatPicToFit = EnumWhatPicToFit.MM_ThisPic Then

                str = m_AlbumTempDataFolderPath & PicArray(tmpPicNum)
                If File.Exists(str) = False Then
                    Exit Sub
                End If
                ' DrawPic loads the file into a bitmap handle and returns its full width and
                ' height; a nonzero result jumps to merr with no refresh or undo entry.
                lRet = cDrawPicture.DrawPic(str, hBitmap, 0, 0, False, tmpGetWidth, tmpGetHeight, 0, False, False)
                If lRet <> 0 Then GoTo merr
                If hBitmap = 0 Then
                    Exit Sub
                End If

                '用紙サイズを求める
                Call cAlbumObjectDraw.GetAlbumPictureSize(tmPageNo, tmPictSize, m_FlagPaperSize, True)
                ' Only a picture larger than the frame in at least one dimension is cropped; a
                ' smaller one is released and the routine ends at merr.
                If Not (tmpGetWidth > tmPictSize.Width Or tmpGetHeight > tmPictSize.Height) Then
                    cAPIFunctions.DeleteObject(hBitmap)
                    GoTo merr
                End If

                'ページサイズと写真サイズの縦横比が異なる場合はサイズ変更する
                tmPageScale = tmPictSize.Width / tmPictSize.Height
                tmPicScale = CSng(tmpGetWidth) / CSng(tmpGetHeight)
                ' Ratios equal to two decimals count as already fitting, so 1.333 and 1.334 both
                ' round to 1.33 and nothing is cut.
                If Math.Round(tmPicScale, 2) = Math.Round(tmPageScale, 2) Then
                    cAPIFunctions.DeleteObject(hBitmap)
                    Exit Sub
                End If

                ' The crop keeps the whole of one side and centres the other. A 4000 x 3000
                ' picture (1.33) in a square frame (1.0) keeps a width of 3000: left (4000-3000)/2
                ' = 500, right 3500, full height. A 3000 x 4000 picture in a 1.5 frame keeps a
                ' height of 3000/1.5 = 2000: top 1000, bottom 3000, full width.
                If tmPicScale > tmPageScale Then
                    'この時点でスケールは画像の方が大きいので幅をあわせる
                    '横基準
                    Call cAPIFunctions.SetRect(tmpCutRect, CInt((tmpGetWidth - tmpGetHeight * tmPageScale) / 2), 0, CInt((tmpGetWidth + tmpGetHeight * tmPageScale) / 2), tmpGetHeight)
                Else
                    '縦基準
                    Call cAPIFunctions.SetRect(tmpCutRect, 0, CInt((tmpGetHeight - tmpGetWidth / tmPageScale) / 2), tmpGetWidth, CInt((tmpGetHeight + tmpGetWidth / tmPageScale) / 2))
                End If

                ' CutBitmap returns a new bitmap handle, or 0. On success, the original is deleted
                ' and the new handle's real size is read back; on failure, the original is deleted
                ' and the picture stays as it was.
                lRet = cDrawPicture.CutBitmap(hBitmap, tmpCutRect.intLeft, tmpCutRect.intTop, tmpCutRect.intRight, tmpCutRect.intBottom)
                If lRet <> 0 Then
                    cAPIFunctions.DeleteObject(hBitmap)
                    hBitmap = lRet

                    Call cAPIFunctions.GetBitmapObject(hBitmap, Marshal.SizeOf(GetType(cPublicVar.BitmapEx)), tmpBitmapEx)
                    tmpCutWidth = tmpBitmapEx.bmWidth
                    tmpCutHeight = tmpBitmapEx.bmHeight

                Else
                    cAPIFunctions.DeleteObject(hBitmap)
                    Exit Sub
                End If

                If hBitmap <> 0 Then
                    ' The flag tells mPictureShow whether the cropped size differs from the loaded
                    ' size.
                    If tmpCutWidth <> tmpGetWidth Or tmpCutHeight <> tmpGetHeight Then
                        tmFlagChangePicSize = True
                    Else
                        tmFlagChangePicSize = False
                    End If
                    Call mPictureShow(hBitmap, tmpPicNum, tmpCutWidth, tmpCutHeight, Pict, tmFlagChangePicSize)
                End If

            ElseIf AllAlbumPicToFit(m_AlbumForm) Then

                ' The completion message appears only when AllAlbumPicToFit ran to the end. A
                ' cancelled run returns False and skips the message, but still falls through to
                ' the refresh and undo steps below.
                MessageBox.Show("完了しました。",
                                "フリー版フォトマスターII Pro",
                                MessageBoxButtons.OK,
                                MessageBoxIcon.Information)

            End If
        Else
            If m_WhatPicToFit = EnumWhatPicToFit.MM_ThisPic Then
                SetAlbumPicInfoFlagPicStretch(tmpPicNum, True)
            Else
                ' Stretch mode flags every picture slot from 1 up to the count GetTotalKosu
                ' returns, empty slots included, and reads no files.
                For tmpPicNum2 = 1 To cPageAttribute.GetTotalKosu(m_TotalpageNum)
                    SetAlbumPicInfoFlagPicStretch(tmpPicNum2, True)
                Next
            End If

            PictureRenewal()
        End If

        AlbumStatusStripRefresh()

        If IsFormShown("frmAlbumThumbNail") = True Then
            My.Forms.frmAlbumThumbnail.picThumbNailDetailRefresh()
        End If

        cAlbumPageViewLayout.RenewalPageView()
        Call SetAlbumDirty()

        ' The redo/undo entry is reserved for the current album tab after the views and the dirty
        ' state are updated.
        Call mAlbumReDoUnDoReserve.ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_PictureFit, 0, 0)

' This is the jump target for load failures and for pictures too small to crop, placed after every
' refresh and undo step.
merr:
    End Sub
    ''' <summary>
    ''' Crops every non-empty picture to its frame's aspect ratio by the same centred rule as the
    ''' single-picture path. Unlike that path, it writes each result over the picture file with
    ''' ViewSaveOverWrite instead of redisplaying it. A progress window shown with Frm as owner
    ''' tracks the count. The function returns False if m_FlagBreak is set after a picture, and True
    ''' after the last one.
    ''' </summary>
    Public Function AllAlbumPicToFit(ByVal Frm As Form) As Boolean

        Dim tmpGetWidth As Integer
        Dim tmpGetHeight As Integer
        Dim tmpDrawOption As Integer
        Dim tmpPageScale As Single
        Dim tmpPicScale As Single
        Dim tmpCutRect As cAPIFunctions.RECTEx
        Dim tmpHBitmap As Integer
        Dim tmpLRet As Integer
        Dim tmpPicNum As Integer, tmpPageNum As Integer
        Dim tmpPictSize As SizeF
        Dim str As String
        Dim lRet As Integer

        ' tmpPageNum holds the picture count that GetTotalKosu gives for the page total, and it
        ' drives both the loop and the progress maximum; a count of 0 runs no iterations.
        tmpPageNum = cPageAttribute.GetTotalKosu(m_TotalpageNum)

        ' The break flag is cleared before the loop, so an earlier cancel does not end this run at
        ' once.
        m_FlagBreak = False

        m_ProgressBarFrom = cDrawPicture.ProgressBarFrom.MM_PicToFit
        With My.Forms.frmProgressBar
            Call My.Forms.frmProgressBar.Show(Frm)
            .Refresh()
            .ProgressBar1.Maximum = tmpPageNum
            .ProgressBar1.Value = 0
            .Label1.Text = CStr(1) & "/" & tmpPageNum.ToString
            .lblPercent.Text = "(0%)"
        End With

        For tmpPicNum = 1 To tmpPageNum
            If PicArray(tmpPicNum) <> String.Empty Then
                str = m_AlbumTempDataFolderPath & PicArray(tmpPicNum)

                'ページサイズを導出する
                Call cAlbumObjectDraw.GetAlbumPictureSize(cPageAttribute.GetPicPageNum(tmpPicNum), tmpPictSize, m_FlagPaperSize, True)

                ' Any exception for one picture is swallowed by the empty Catch, so that picture
                ' stays as it was and the loop goes on to the next.
                Try

                    ' tmpDrawOption is never assigned, so DrawPic receives 0 as its option here.
                    lRet = cDrawPicture.DrawPic(str, tmpHBitmap, 0, 0, False, tmpGetWidth, tmpGetHeight, tmpDrawOption, False, False)
                    If lRet = 0 Then

                        ' Zero dimensions are skipped, which also keeps the ratio below from
                        ' dividing by zero.
                        If tmpGetWidth <> 0 And tmpGetHeight <> 0 Then
                            If tmpGetWidth > tmpPictSize.Width Or tmpGetHeight > tmpPictSize.Height Then

                                'ページサイズと写真サイズの縦横比が異なる場合はサイズ変更する
                                tmpPageScale = tmpPictSize.Width / tmpPictSize.Height
                                tmpPicScale = CSng(tmpGetWidth) / CSng(tmpGetHeight)

                                If Math.Round(tmpPicScale, 2) <> Math.Round(tmpPageScale, 2) Then

                                    If tmpPicScale > tmpPageScale Then
                                        '横基準
                                        Call cAPIFunctions.SetRect(tmpCutRect, CInt((tmpGetWidth - tmpGetHeight * tmpPageScale) / 2), 0, CInt((tmpGetWidth + tmpGetHeight * tmpPageScale) / 2), tmpGetHeight)
                                    Else
                                        '縦基準
                                        Call cAPIFunctions.SetRect(tmpCutRect, 0, CInt((tmpGetHeight - tmpGetWidth / tmpPageScale) / 2), tmpGetWidth, CInt((tmpGetHeight + tmpGetWidth / tmpPageScale) / 2))
                                    End If

                                    tmpLRet = cDrawPicture.CutBitmap(tmpHBitmap, tmpCutRect.intLeft, tmpCutRect.intTop, tmpCutRect.intRight, tmpCutRect.intBottom)

                                    ' The source handle is deleted whether or not the crop
                                    ' succeeded; on success, the new handle is saved over the file
                                    ' and then deleted as well.
                                    Call cAPIFunctions.DeleteObject(tmpHBitmap)

                                    If tmpLRet <> 0 Then
                                        'ファイルへの上書き保存
                                        tmpHBitmap = tmpLRet
                                        Call cDrawPicture.ViewSaveOverWrite(cAlbumMultiShow.m_AlbumTabIndex, tmpHBitmap, tmpPicNum, True, False, True)
                                        Call cAPIFunctions.DeleteObject(tmpHBitmap)
                                    End If

                                Else
                                    Call cAPIFunctions.DeleteObject(tmpHBitmap)
                                End If

                            Else
                                Call cAPIFunctions.DeleteObject(tmpHBitmap)
                            End If
                        End If

                    End If
                Catch
                End Try

            End If

            Application.DoEvents()

            With My.Forms.frmProgressBar
                .ProgressBar1.Value += 1
                .Label1.Text = tmpPicNum.ToString & "/" & tmpPageNum.ToString
                ' The percentage is rounded by CInt, which rounds halves to even: picture 3 of 8
                ' gives 37.5, shown as 38%.
                .lblPercent.Text = "(" & CInt(tmpPicNum / tmpPageNum * 100).ToString & "%)"
                ' On cancel, files already overwritten stay overwritten, later pictures are
                ' untouched, and the album is not marked dirty on this path.
                If m_FlagBreak = True Then
                    .Hide()
                    .Close()
                    PictureRenewal()
                    Return False
                End If
            End With

        Next tmpPicNum

        Call My.Forms.frmProgressBar.Hide()
        Call My.Forms.frmProgressBar.Close()

        ' Pictures are redrawn from the rewritten files, and the album is marked dirty only when
        ' the whole loop has completed.
        PictureRenewal()
        Call SetAlbumDirty()

        Return True

    End Function

End Module
End Namespace

' Loads an album file into shared module state. OpenVersionNinethFile first reads every line of
' the file into strXData, starting at index 1. It then moves one cursor, i, through that array:
' single values are read with Val or CBool, and multi-line text blocks are read with GetstrText,
' which also moves the cursor past each block's "#####" terminator. Every field is found only by
' counting lines, so the read order must match the write order exactly, and VerName decides how
' many per-paper entries are read and whether user paper data is present. After parsing, it copies
' pictures unless backing up or previewing, hands the remaining cursor to the layout loader and
' rebuilds the tab names.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Namespace FreePhotomasterPro.NET
Partial Module mFileOpenNew



    ''' <summary>
    ''' Applies ConvertOldCommentShowMultiSelect to the main setting and to every per-album entry,
    ''' from index 0 up to the bound that cDrawPicture.GetUbound returns.
    ''' </summary>
    Private Sub CheckCommentShowMultiSelect() 'J02 2012/10/25 ADD START

        ConvertOldCommentShowMultiSelect(mPicNum.m_CommentShowMultiSelect)

        For i As Integer = 0 To cDrawPicture.GetUbound(cAlbumMultiShow.tempAlbumCommentShowMultiSelect, 0)
            ConvertOldCommentShowMultiSelect(cAlbumMultiShow.tempAlbumCommentShowMultiSelect(i))
        Next

    End Sub

    ''' <summary>
    ''' Maps the old values 1, 2 and 3 to 4, 8 and 16. Any other value, including 0 and the new
    ''' values themselves, is left as it is, so converting a value a second time changes nothing;
    ''' for example, 2 becomes 8 and then stays 8.
    ''' </summary>
    Public Sub ConvertOldCommentShowMultiSelect(ByRef tmCommentShowMultiSelect As Integer)
        If tmCommentShowMultiSelect = 1 Then '1行
            tmCommentShowMultiSelect = 4
        ElseIf tmCommentShowMultiSelect = 2 Then '2行
            tmCommentShowMultiSelect = 8
        ElseIf tmCommentShowMultiSelect = 3 Then '全て
            tmCommentShowMultiSelect = 16
        End If
    End Sub

    ''' <summary>
    ''' Sets the main setting and every per-album entry to 0. Because 0 is not one of the old
    ''' values, a later conversion leaves these entries at 0.
    ''' </summary>
    Public Sub ResetCommentShowMultiSelect()
        mPicNum.m_CommentShowMultiSelect = 0
        For i As Integer = 0 To cDrawPicture.GetUbound(cAlbumMultiShow.tempAlbumCommentShowMultiSelect, 0)
            cAlbumMultiShow.tempAlbumCommentShowMultiSelect(i) = 0
        Next
    End Sub 'J02 2012/10/25 ADD END

#Region " 第９版ファイル（Proバージョン2.0.3 ～）"
    ''' <summary>
    ''' Copies the whole of mPicNum.m_ShowSelectOrder into one column of tempAlbumShowSelectOrders.
    ''' The tab position passed in is first turned into an album index, and that index picks the
    ''' column; since Index is ByVal, the caller's value is not changed.
    ''' </summary>
    Public Sub SettempAlbumShowSelectOrder(ByVal Index As Integer) 'J02 2012/02/02 ADD
        Index = cAlbumMultiShow.GetAlbumIndex(Index)
        For i As Integer = 0 To cDrawPicture.GetUbound(mPicNum.m_ShowSelectOrder, 0) 'J02 2012/02/02 ADD
            cAlbumMultiShow.tempAlbumShowSelectOrders(i, Index) = mPicNum.m_ShowSelectOrder(i)
        Next
    End Sub
#End Region

    ''' <summary>
    ''' Joins lines from strXData(k) onward with CRLF until the next line equals "#####", then
    ''' leaves k on the line after that marker. For example, with k=10 and lines "a", "b", "#####",
    ''' it returns "a" &amp; vbCrLf &amp; "b" and k becomes 13.
    ''' </summary>
    Public Function GetstrText(ByRef k As Integer) As String
        Dim strText As String
        Dim j As Integer

        strText = String.Empty

        j = 0 'J00 2007/06/16
        Do 'J00 2007/06/16
            ' Line k is always taken before any test, so a line "#####" at position k counts as
            ' text. An empty block must therefore be written as at least one line before its
            ' marker.
            If j >= 1 Then
                strText = strText & vbCrLf & strXData(k + j)
            Else
                strText = strXData(k + j)
            End If
            j = j + 1
        Loop While strXData(k + j) <> "#####"

        ' Skips the j lines just read plus the marker line itself.
        k = k + j + 1

        GetstrText = strText

    End Function

    ''' <summary>
    ''' Returns 1 when parsing and copying succeed and 0 on any failure. FlagAlbumAdd keeps the
    ''' current picture and mamezu counts and sends the layout data to the temporary loader,
    ''' FlagBackUp or FlagAlbumPreview skips the picture copying, and CP runs OpenSubProc at the
    ''' end.
    ''' </summary>
    Public Function OpenVersionNinethFile(ByVal VerName As String, ByVal tmpAlbumPath As String, ByVal tmpAlbumFolderPath As String, ByVal CP As Boolean, ByVal FlagBackUp As Boolean, ByVal FlagAlbumAdd As Boolean, ByVal FlagAlbumPreview As Boolean) As Integer 'J00 2008/03/06
        Dim intFileNo As Integer 'J00 2009/05/18
        Dim k As Integer
        Dim j As Integer 'J00 2007/10/25
        Dim d As Integer
        Dim NumberOfGroups As Integer 'J01 2010/10/14
        Dim i As Integer 'J00 2010/12/10

        'J00 2008/02/17 ADD START
        Dim PaperSizeVar As Integer


        ' Version names are compared as text, character by character, after lowering case. Names
        ' at or above "ProVer2.03.17" give every per-paper array 10 entries (0 to 9); older names
        ' give 4 entries (0 to 3).
        If VerName.ToLower >= "ProVer2.03.17".ToLower Then
            PaperSizeVar = 9
        Else
            PaperSizeVar = 3
        End If

        Dim NextMaxDim As Integer

        NextMaxDim = strXDataLen

        ' ReDim without Preserve clears any data left from an earlier load before the file is
        ' read.
        ReDim strXData(NextMaxDim)

        Try


            intFileNo = FreeFile()

            FileOpen(intFileNo, tmpAlbumPath, OpenMode.Input)

            ' File lines are stored from index 1; when i passes strXDataLen, the array grows by
            ' exactly one slot for each further line.
            i = 1
            While Not EOF(intFileNo)
                If i > strXDataLen Then
                    NextMaxDim = NextMaxDim + 1
                    ReDim Preserve strXData(NextMaxDim) '3.00,2.13 2007/09/24 修正
                End If
                strXData(i) = LineInput(intFileNo)
                i = i + 1
            End While

            FileClose(intFileNo)

        Catch
            FileClose(intFileNo)

            cAlbumLayout.m_FlagDraw = False

            cAlbum1.m_AlbumForm.Cursor = System.Windows.Forms.Cursors.Default

            mFileSave.intErrorNo = mFileSave.ErrorFaultNO.DataReadFault
            cAPIFunctions.MessageBeep(cAPIFunctions.MB_ICONEXCLAMATION)
            frmErrorDialog.ShowDialog()

            System.Windows.Forms.Application.DoEvents()

            OpenVersionNinethFile = 0

            Exit Function


        End Try

        Try

            i = 2
            cPublicVar.m_FlagTYArray = CBool(strXData(i + 1))

            If FlagAlbumAdd = False Then
                ' In add mode, the current m_MaxPicNum is kept. Offsets here are fixed, so the
                ' cursor is not affected either way.
                cPublicVar.m_MaxPicNum = Val(strXData(i + 2))
            End If
            cPublicVar.m_SelectedTabNum = Val(strXData(i + 3))
            cPublicVar.LastPicNum = Val(strXData(i + 4))
            cPublicVar.m_TotalpageNum = Val(strXData(i + 5))

            cPublicVar.m_FlagPaperSize = Val(strXData(i + 6)) 'J00 2008/01/20
            ' k is the per-picture count: the picture, title and comment arrays are sized to k and
            ' filled from 1 to k, while the header and footer arrays follow m_TotalpageNum.
            k = Val(strXData(i + 7))
            ReDim cPublicVar.PicArray(k)
            ReDim cPublicVar.TitleArray(k)
            ReDim cPublicVar.CommentArray(k)
            ReDim cPublicVar.HeaderArray(cPublicVar.m_TotalpageNum)
            ReDim cPublicVar.FooterArray(cPublicVar.m_TotalpageNum)
            ReDim cPublicVar.RTFCommentArray(k) 'J00 2007/11/15
            ReDim cPublicVar.RTFTitleArray(k) 'J00 2007/11/21
            ReDim cPublicVar.RTFHeaderArray(cPublicVar.m_TotalpageNum) 'J00 2007/10/03
            ReDim cPublicVar.RTFFooterArray(cPublicVar.m_TotalpageNum) 'J00 2007/10/03

            i = i + 8

            ' The text blocks come in a set order: five groups of k blocks each, then four groups
            ' of m_TotalpageNum blocks each. GetstrText advances i, so swapping any two loops
            ' would shift every field after them.
            For d = 1 To k
                cPublicVar.PicArray(d) = GetstrText(i)
            Next d
            For d = 1 To k
                cPublicVar.TitleArray(d) = GetstrText(i)
            Next d
            For d = 1 To k 'J00 2007/11/21
                cPublicVar.RTFTitleArray(d) = GetstrText(i) 'J00 2007/11/21
            Next d 'J00 2007/11/21
            For d = 1 To k
                cPublicVar.CommentArray(d) = GetstrText(i)
            Next d
            For d = 1 To k
                cPublicVar.RTFCommentArray(d) = GetstrText(i) 'J00 2007/11/15
            Next d
            For d = 1 To cPublicVar.m_TotalpageNum
                cPublicVar.HeaderArray(d) = GetstrText(i)
            Next d
            For d = 1 To cPublicVar.m_TotalpageNum 'J00 2007/10/03
                cPublicVar.RTFHeaderArray(d) = GetstrText(i)
            Next d 'J00 2007/10/03
            For d = 1 To cPublicVar.m_TotalpageNum
                cPublicVar.FooterArray(d) = GetstrText(i)
            Next d
            For d = 1 To cPublicVar.m_TotalpageNum 'J00 2007/10/03
                cPublicVar.RTFFooterArray(d) = GetstrText(i)
            Next d 'J00 2007/10/03

            ' GetstrText has already left i on the first line after the last block, so the offsets
            ' start at 0 here.
            cPublicVar.m_SelectedPicSheetNum = Val(strXData(i))
            cPublicVar.m_FlagSelectedPaper = Val(strXData(i + 1))

            i = i + 2

            ' Each of the 11 per-paper groups reads PaperSizeVar+1 lines and moves the cursor by
            ' the same amount. With PaperSizeVar=9, this section uses 110 lines; with 3, it uses
            ' 44.
            For d = 0 To PaperSizeVar  'J00 2008/02/17
                cPublicVar.Lmargin(d) = Val(strXData(i + d))
            Next d

            i = i + PaperSizeVar + 1  'J00 2008/02/17

            For d = 0 To PaperSizeVar  'J00 2008/02/17
                cPublicVar.Rmargin(d) = Val(strXData(i + d))
            Next d

            i = i + PaperSizeVar + 1  'J00 2008/02/17

            For d = 0 To PaperSizeVar  'J00 2008/02/17
                cPublicVar.Umargin(d) = Val(strXData(i + d))
            Next d

            i = i + PaperSizeVar + 1  'J00 2008/02/17

            For d = 0 To PaperSizeVar  'J00 2008/02/17
                cPublicVar.Dmargin(d) = Val(strXData(i + d))
            Next d

            i = i + PaperSizeVar + 1  'J00 2008/02/17

            For d = 0 To PaperSizeVar  'J00 2008/02/17
                ' CBool on text accepts "True", "False" or a number. Any other text throws, and
                ' the outer Catch reports it as AnyReason.
                cPublicVar.tmNumberInfomation(d).tmFlagShowNumber = CBool(strXData(i + d))
            Next d

            i = i + PaperSizeVar + 1  'J00 2008/02/17

            For d = 0 To PaperSizeVar  'J00 2008/02/17
                cPublicVar.tmNumberInfomation(d).tmFlagTBSelect = CBool(strXData(i + d))
            Next d

            i = i + PaperSizeVar + 1  'J00 2008/02/17

            For d = 0 To PaperSizeVar  'J00 2008/02/17
                cPublicVar.tmNumberInfomation(d).tmFlagPosition = Val(strXData(i + d))
            Next d

            i = i + PaperSizeVar + 1  'J00 2008/02/17

            For d = 0 To PaperSizeVar  'J00 2008/02/17
                cPublicVar.tmNumberInfomation(d).tmTBSpace = Val(strXData(i + d))
            Next d

            i = i + PaperSizeVar + 1  'J00 2008/02/17

            For d = 0 To PaperSizeVar  'J00 2008/02/17
                cPublicVar.tmNumberInfomation(d).tmLRSpace = Val(strXData(i + d))
            Next d

            i = i + PaperSizeVar + 1  'J00 2008/02/17

            For d = 0 To PaperSizeVar  'J00 2008/02/17
                cPublicVar.tmNumberInfomation(d).tmNumFontName = Val(strXData(i + d))
            Next d

            i = i + PaperSizeVar + 1  'J00 2008/02/17

            For d = 0 To PaperSizeVar  'J00 2008/02/17
                cPublicVar.tmNumberInfomation(d).tmNumFontSize = Val(strXData(i + d))
            Next d

            i = i + PaperSizeVar + 1  'J00 2008/02/17

            cPublicVar.OptWH = CBool(strXData(i))
            cPublicVar.m_FlagKeisenShow = CBool(strXData(i + 1))  'J04 2006/03/10 ADD
            cPublicVar.m_FlagYohakuShow = CBool(strXData(i + 2))  'J04 2006/03/10 ADD

            i = i + 3 'J04 2006/03/10

            mPicNum.m_TitleShowOneSelect = CType(Val(strXData(i)), mPicNum.EnumShowSelect) 'J03 2005/09/05
            mPicNum.m_CommentShowMultiSelect = Val(strXData(i + 1))   'J03 2005/09/05 'J02 2012/10/25 MOD
            mPicNum.m_FileExtention = Val(strXData(i + 2))
            mPicNum.m_PicNumFormat = Val(strXData(i + 3)) 'J00 2007/08/28

            i = i + 4

            ' Two text blocks come first, then three single lines; the cursor is already past the
            ' second marker.
            mPicNum.m_strPicNumFormatLeft = GetstrText(i) 'J04 2006/02/03
            mPicNum.m_strPicNumFormatRight = GetstrText(i) 'J04 2006/02/03

            mPicNum.m_PicStartNum = Val(strXData(i)) 'J04 2006/02/03
            mPicNum.m_PictureDateFormat = Val(strXData(i + 1)) 'J04 2006/02/03
            mPicNum.m_FlagDatePrefix = CBool(strXData(i + 2)) 'J04 2006/02/03

            i = i + 3

            mPicNum.m_strDatePrefix = GetstrText(i) 'J04 2006/02/03

            cPublicVar.m_FlagShowNumber = CBool(strXData(i))
            cPublicVar.m_FlagTBSelect = CBool(strXData(i + 1))
            cPublicVar.m_FlagPosition = Val(strXData(i + 2))
            cPublicVar.m_TBSpace = Val(strXData(i + 3))
            cPublicVar.m_LRSpace = Val(strXData(i + 4))
            cPublicVar.m_NumFontName = Val(strXData(i + 5))
            cPublicVar.m_NumFontSize = Val(strXData(i + 6))

            i = i + 7

            cPublicVar.m_RegWordTabTC = Val(strXData(i))
            cPublicVar.m_RegWordTabHF = Val(strXData(i + 1))

            Dim MaxPicNum As Integer 'J00 2007/05/21
            ' This local 15 is separate from cPublicVar.m_MaxPicNum. The loops read 45 blocks in
            ' column order: rows 1 to 15 of column 0 first, then column 1, then column 2.
            MaxPicNum = 15

            i = i + 2

            For j = 0 To 2 'J00 2007/10/24
                For d = 0 To MaxPicNum - 1
                    cPublicVar.RegWordArray(d + 1, j) = GetstrText(i) 'J00 2007/10/24
                Next d
            Next j 'J00 2007/10/24

            cPrinterSetting.m_FlagPageFolder = CBool(strXData(i)) 'J00 2008/03/06
            cPrinterSetting.m_FlagPageRoll = CBool(strXData(i + 1))
            cPrinterSetting.m_FlagShowCover = CBool(strXData(i + 2)) 'G00 2009/06/02

            ' Enum.Parse takes either a member name or a number as text. With Option Strict Off,
            ' the Object it returns is assigned without a cast, and an unknown name throws.
            cPublicVar.LayoutType = [Enum].Parse(GetType(cPublicVar.LayoutPage), strXData(i + 3))

            i = i + 4

            'J00 2009/02/13 ADD START
            cPublicVar.CoverTitleIndex = Val(strXData(i))

            i = i + 1

            For d = 0 To 9
                cPublicVar.FlagCoverShowCheck(d) = CBool(strXData(i + d))
            Next d
            i = i + 10

            ' A count line is followed by that many text blocks. When the count is 0, the array is
            ' not resized and keeps its earlier contents, and the loop does not run.
            NumberOfGroups = Val(strXData(i))

            i = i + 1

            If NumberOfGroups > 0 Then
                ReDim cPublicVar.CoverTitleCandidates(NumberOfGroups - 1)
            End If
            For d = 0 To NumberOfGroups - 1
                cPublicVar.CoverTitleCandidates(d) = GetstrText(i)
            Next d

            NumberOfGroups = Val(strXData(i))

            i = i + 1

            If NumberOfGroups > 0 Then
                ReDim cPublicVar.CoverItemCandidates(NumberOfGroups - 1)
            End If
            For d = 0 To NumberOfGroups - 1
                cPublicVar.CoverItemCandidates(d) = GetstrText(i)
            Next d
            ' The ten item indexes start on the line right after the last candidate block.
            For d = 0 To 9
                cPublicVar.CoverItemIndex(d) = Val(strXData(i + d))
            Next d
            i = i + 10

            For d = 0 To 9
                ' Cover contents are stored as raw single lines, not as blocks, so one entry
                ' cannot span several lines.
                cPublicVar.CoverContents(d) = strXData(i + d)
            Next d
            i = i + 10

            ' The 19 cover style values sit at offsets 0 to 18, and the cursor then moves by 19.
            cPublicVar.CoverOuterLineIndex = Val(strXData(i))
            cPublicVar.CoverOuterLineBoldIndex = Val(strXData(i + 1))
            cPublicVar.CoverTitleFontNameIndex = Val(strXData(i + 2))
            cPublicVar.CoverTitleFontSizeIndex = Val(strXData(i + 3))
            cPublicVar.CoverTitleFontBoldIndex = Val(strXData(i + 4))
            cPublicVar.CoverTitleUnderLineIndex = Val(strXData(i + 5))

            cPublicVar.CoverItemFontNameIndex = Val(strXData(i + 6))
            cPublicVar.CoverItemFontSizeIndex = Val(strXData(i + 7))
            cPublicVar.CoverItemFontBoldIndex = Val(strXData(i + 8))
            cPublicVar.CoverItemAlignIndex = Val(strXData(i + 9))
            cPublicVar.CoverItemWidthIndex = Val(strXData(i + 10))
            cPublicVar.CoverItemUnderLineIndex = Val(strXData(i + 11))

            cPublicVar.CoverContentsFontNameIndex = Val(strXData(i + 12))
            cPublicVar.CoverContentsFontSizeIndex = Val(strXData(i + 13))
            cPublicVar.CoverContentsFontBoldIndex = Val(strXData(i + 14))
            cPublicVar.CoverContentsAlignIndex = Val(strXData(i + 15))
            cPublicVar.CoverContentsWidthIndex = Val(strXData(i + 16))
            cPublicVar.CoverContentsUnderLineIndex = Val(strXData(i + 17))

            cPublicVar.FlagCoverPrintOrientation = Val(strXData(i + 18))

            i = i + 19

            ' Runs only after every cover field has been read and before the per-page records.
            mFileOpenNewest.CheckCoverVar()

            'J00 2008/02/28 ADD START
            ReDim cPublicVar.tmPageInfo(cPublicVar.m_TotalpageNum)

            For d = 0 To cPublicVar.m_TotalpageNum
                With cPublicVar.tmPageInfo(d)
                    .tmLayoutStyle = Val(strXData(i))
                    .tmSelectedPicSheetNum = Val(strXData(i + 1))
                    .tmFlagSelectedPaper = Val(strXData(i + 2))
                End With
                i = i + 3
            Next d
            'J00 2008/02/28 ADD END

            cPublicVar.m_FlagStepByStepInput = CBool(strXData(i))
            i = i + 1

            ' Object information for set 0 is read from the current cursor, and reading continues
            ' from the value i holds on return.
            ReadObjectInfo(0, i, VerName, FlagAlbumAdd, FlagAlbumPreview, False)

            If FlagAlbumAdd = False Then
                ' The mamezu count is kept in add mode, but the cursor still moves by one so the
                ' lines after it stay aligned.
                cAlbumMamezuArray.m_MaxMamezuNum = Val(strXData(i))
            End If
            i = i + 1

            ' Next come k mamezu text blocks, then k flag lines, then k size lines. The d-1 offset
            ' maps d=1 to the line at i.
            For d = 1 To k
                cAlbumMamezuArray.MamezuPicArray(d) = GetstrText(i)
            Next d

            For d = 1 To k 'J04 2006/02/28
                cAlbumMamezuArray.MamezuShowArray(d) = CBool(strXData(i + d - 1))
            Next d

            i = i + k

            For d = 1 To k
                cAlbumMamezuArray.MamezuSizeArray(d) = Val(strXData(i + d - 1))
            Next d

            i = i + k

            ' Eight single-line drawing settings, each followed by a one-line move.
            cAlbumObjectDraw.m_OptPicInfoIndex = Val(strXData(i))
            i = i + 1
            cAlbumObjectDraw.m_OptInsertTargetIndex = Val(strXData(i))
            i = i + 1
            cAlbumObjectDraw.m_SATUEIBIFormatIndex = Val(strXData(i)) 'G02 2011/10/02 MOD
            i = i + 1
            cAlbumObjectDraw.m_CheckPrefixIndex = Val(strXData(i))
            i = i + 1
            cAlbumObjectDraw.m_strPrefix = strXData(i)
            i = i + 1
            cAlbumObjectDraw.m_SATUEIBIArrangeIndex = Val(strXData(i))
            i = i + 1
            cAlbumObjectDraw.m_strFormat = strXData(i)
            i = i + 1
            cAlbumObjectDraw.m_AlphaBlend = CType(Val(strXData(i)), Single)
            i = i + 1


            ' User paper lines exist only for version names at or above "ProVer2.03.18" and only
            ' when the paper size flag is 4. In every other case nothing is read and the user
            ' paper names are cleared.
            If VerName.ToLower >= "ProVer2.03.18".ToLower Then 'J00 2009/12/22 ADD
                If cPublicVar.m_FlagPaperSize = 4 Then
                    'J00 2009/02/20 ADD START
                    cPublicVar.m_UserPaperName = strXData(i)
                    i = i + 1
                    cPublicVar.mUserTate = CType(Val(strXData(i)), Single)
                    i = i + 1
                    cPublicVar.mUserYoko = CType(Val(strXData(i)), Single)
                    i = i + 1

                    'J00 2011/07/23 ADD START
                    Dim DefaultPrinterDeviceName As String
                    Dim UserPaperPrinterDeviceName As String

                    DefaultPrinterDeviceName = strXData(i)
                    i = i + 1
                    UserPaperPrinterDeviceName = strXData(i)
                    i = i + 1

                    ' A saved printer that fails IsPrinterValid leaves the current default printer
                    ' unchanged, while the user paper printer is cleared instead.
                    If IsPrinterValid(DefaultPrinterDeviceName) Then
                        cPrinterSetting.PrinterDeviceName = DefaultPrinterDeviceName
                    End If

                    If IsPrinterValid(UserPaperPrinterDeviceName) Then
                        cPublicVar.UserPaperPrinterDeviceName = UserPaperPrinterDeviceName
                    Else
                        cPublicVar.UserPaperPrinterDeviceName = String.Empty
                    End If
                    'J00 2011/07/23 ADD END

                    'J00 2009/02/20 ADD END
                    cPublicVar.m_DefaultUserPaperName = cPublicVar.m_UserPaperName 'J00 2011/04/08 
                Else
                    cPublicVar.UserPaperPrinterDeviceName = String.Empty 'J00 2011/07/23
                    cPublicVar.m_UserPaperName = String.Empty 'J00 2009/12/22 ADD
                    cPublicVar.m_DefaultUserPaperName = String.Empty 'J00 2011/04/08 ADD
                End If
            Else
                cPublicVar.UserPaperPrinterDeviceName = String.Empty 'J00 2011/07/23
                cPublicVar.m_UserPaperName = String.Empty 'J00 2009/12/22 ADD
                cPublicVar.m_DefaultUserPaperName = String.Empty 'J00 2011/04/08 ADD
            End If

            ' Object information for set 1 is read from wherever the cursor ended after the user
            ' paper section.
            ReadObjectInfo(1, i, VerName, FlagAlbumAdd, FlagAlbumPreview, False)

            ' Pictures are copied only on a normal open or add, never for a backup or preview.
            ' Copies run in order (album, clip, mamezu), the first failure stops the rest, and a
            ' failure returns 0 without an error dialog from this method.
            If FlagBackUp = False Then
                If FlagAlbumPreview = False Then
                    If mFileOpenNew.CopyAlbumPicForOpen(tmpAlbumFolderPath, k, FlagAlbumAdd, True, -1, -1, False) = False Then
                        cAlbumLayout.m_FlagDraw = False
                        cAlbum1.m_AlbumForm.Cursor = System.Windows.Forms.Cursors.Default
                        OpenVersionNinethFile = 0 'J00 2008/03/06
                        Exit Function
                    End If

                    If mFileOpenNew.CopyClipPicForOpen(tmpAlbumFolderPath, k, FlagAlbumAdd) = False Then 'J01 2010/05/17
                        cAlbumLayout.m_FlagDraw = False
                        cAlbum1.m_AlbumForm.Cursor = System.Windows.Forms.Cursors.Default
                        OpenVersionNinethFile = 0 'J00 2008/03/06
                        Exit Function
                    End If

                    If mFileOpenNew.CopyMamezuPicForOpen(tmpAlbumFolderPath, k, FlagAlbumAdd) = False Then
                        cAlbumLayout.m_FlagDraw = False
                        cAlbum1.m_AlbumForm.Cursor = System.Windows.Forms.Cursors.Default
                        OpenVersionNinethFile = 0 'J00 2008/03/06
                        Exit Function
                    End If
                End If
            End If

            ' All remaining lines from i onward are layout settings. In add mode they go to the
            ' temporary preview settings instead of the live ones.
            If FlagAlbumAdd = False Then
                SetLayoutSettingData(VerName, i, False)
            Else
                cAlbumAddPreview.SetTempLayoutSettingData(VerName, i, False)
            End If

            ' Runs after every successful parse; the method itself acts only on a normal open.
            SetForOlderVersion(FlagAlbumAdd, FlagAlbumPreview)

            If CP = True Then
                cAlbum1.m_AlbumForm.OpenSubProc()
            End If

            OpenVersionNinethFile = 1 'J00 2008/03/06

        Catch
            cAlbumLayout.m_FlagDraw = False

            cAlbum1.m_AlbumForm.Cursor = System.Windows.Forms.Cursors.Default

            mFileSave.intErrorNo = mFileSave.ErrorFaultNO.AnyReason
            cAPIFunctions.MessageBeep(cAPIFunctions.MB_ICONEXCLAMATION)
            frmErrorDialog.ShowDialog()

            System.Windows.Forms.Application.DoEvents()

            OpenVersionNinethFile = 0 'J00 2008/03/06

            Exit Function

        End Try
    End Function

    ''' <summary>
    ''' Only on a normal open, neither an add nor a preview, this resets each tab's group name to
    ''' the default folder name for that tab's album index. It then refreshes the tab text and
    ''' restores the multi-show data for index 0.
    ''' </summary>
    Public Sub SetForOlderVersion(ByVal FlagAlbumAdd As Boolean, ByVal FlagAlbumPreview As Boolean)

        If (FlagAlbumAdd = False) And (FlagAlbumPreview = False) Then 'J02 2011/06/20 MOD

            For i As Integer = 0 To cAlbumMultiShow.m_AlbumTabNum - 1 'J00 2010/09/25 D01 2010/08/25 MOD START

                cAlbumMultiShow.SetAlbumGroupName(i, cAlbumMultiShow.GetDefaultGroupFolderName(cAlbumMultiShow.GetAlbumIndex(i))) 'J00 2010/09/25

                cAlbumMultiShow.SetTabPageText(cAlbum1.m_AlbumForm.TabControl2, i, cPublicVar.m_FlagMode, True, False) 'J000 2010/09/25 CONST 'J02 2011/04/09 MOD
            Next i 'J00 2010/09/25 D01 2010/08/25 MOD END

            cAlbumMultiShow.AlbumMultiShowRestoreData(0, False)
        End If

    End Sub

End Module
End Namespace

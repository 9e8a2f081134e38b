' Reorders every picture slot of the current album by picture file name, shooting date, file write
' time or title, in ascending or descending order as held in m_SortInfo. AlbumPictureSort is the
' entry point: it asks for confirmation when layouts differ, optionally shows the sort dialog,
' dispatches to one sort routine, then marks the album dirty and reserves an undo step. Each
' routine follows the same sequence. StoreAlbumDataForSort fills the 1-based PicArray or
' TitleArray, then one key is built per slot, with a filler key for empty slots. The keys are
' sorted while an array of original positions is moved in step, and the resulting 1-based position
' list goes to RestoreAlbumDataForSort before PictureRenewal redraws. Dictionary and date sorts
' use an inline Shell sort, while logical-string sorts hand a key array to Array.Sort with
' mLogicalStringComparer.
Option Explicit On 
Imports System.IO
Imports System.Windows.Forms

Namespace FreePhotomasterPro.NET
Module mAlbumPictureSort

    ''' <summary>
    ''' Filler key of 126 copies of one character; GetstrNULL hands it out for empty slots when the
    ''' order is ascending.
    ''' </summary>
    Dim emMaxString As String = New String((ChrW(&H9ED1)), 126)
    ''' <summary>
    ''' Filler key of 126 NUL characters, handed out by GetstrNULL for empty slots when the order is
    ''' descending.
    ''' </summary>
    Dim emMinString As String = New String((Chr(0)), 126)

    ''' <summary>
    ''' Picks the empty-slot filler from m_SortInfo.SortOrder as it stands at call time; the name
    ''' and title sorts call it after the dialog step in AlbumPictureSort.
    ''' </summary>
    Private Function GetstrNULL() As String
        If m_SortInfo.SortOrder = EnumSortOrder.MM_AscendingOrder Then
            Return emMaxString
        Else
            Return emMinString
        End If
    End Function

    ''' <summary>
    ''' Returns the shooting-time text of a JPEG. It returns strNULL instead when GetKAKUTYOSI gives
    ''' anything other than exactly ".JPEG" or ".JPG", when GetTimeInfo returns 0, or when any call
    ''' throws. The caller picks strNULL so that unreadable files get a known sort position.
    ''' </summary>
    Public Function GetPictureDate(ByVal strFilePath As String, _
                                            ByVal strNULL As String) As String

        Dim Kakutyosi As String
        Dim Ret As Integer
        Dim strTmp As String

        Try
            Kakutyosi = GetKAKUTYOSI(strFilePath)
            If Kakutyosi = ".JPEG" Or Kakutyosi = ".JPG" Then
                ' GetTimeInfo writes into this 30-character NUL-filled buffer, and
                ' gGetStrFromBuffer then extracts the text from it.
                strTmp = New String(Chr(0), 30)
                Ret = GetTimeInfo(strFilePath, strTmp)
                If Ret <> 0 Then
                    Return gGetStrFromBuffer(strTmp)
                Else
                    Return strNULL
                End If
            Else
                Return strNULL
            End If
        Catch
            Return strNULL
        End Try
    End Function
     
    ''' <summary>
    ''' Passing blnDialogShow as False skips the dialog and sorts with whatever m_SortInfo already
    ''' holds.
    ''' </summary>
    Public Sub AlbumPictureSort(Optional ByVal blnDialogShow As Boolean = True)

Start0: 'アルバムのレイアウトの存在をチェックする
        ' The sort ignores layouts and treats the album as one flat run of slots, so the user is
        ' asked first; answering No returns before any data changes and before any undo entry is
        ' reserved.
        If IsDifferentLayoutExists() = True Then
            Dim smsg As String
            smsg = "現在のアルバムは複数のレイアウトで構成されています。" &
                   "レイアウトを無視して全写真をソートしますがよろしいですか?"
            Dim result As DialogResult = MessageBox.Show(smsg, "フリー版フォトマスターII Pro",
                   MessageBoxButtons.YesNo, MessageBoxIcon.Information)
            If result = DialogResult.No Then Exit Sub
        End If

Start1: 'SortInfoダイアログを表示する
        If blnDialogShow = True Then '通常はTRUE
            frmAlbumPictureSort.ShowDialog()
            ' m_ReturnDialog is read after the modal dialog closes; Cancel returns before any
            ' album data is touched.
            If m_ReturnDialog = DialogResult.Cancel Then
                Exit Sub
            Else
                ' Lets pending window messages run so the closed dialog is repainted away before
                ' the long sort starts.
                Application.DoEvents()
            End If
        End If

Start2: 'ソート処理を行う
        ' Shooting date and write time ignore SortString. Only the name and title sorts choose
        ' between dictionary order (Shell sort with String.Compare) and logical order
        ' (mLogicalStringComparer).
        Select Case m_SortInfo.SortKind

            Case EnumSortKind.MM_PicName
                If m_SortInfo.SortString = EnumSortString.MM_Dictionary Then
                    SortByPicNameOnDictionary()
                Else
                    SortByPicNameOnLogicalString()
                End If

            Case EnumSortKind.MM_SATUEIBI
                SortBySATUEIBI()

            Case EnumSortKind.MM_LastWriteTime
                SortByLastWriteTime()

            Case EnumSortKind.MM_title
                If m_SortInfo.SortString = EnumSortString.MM_Dictionary Then
                    SortByTitleOnDictionary()
                Else
                    SortByTitleOnLogicalString()
                End If

        End Select

Start3: 'ソート後、元に戻せるようにReDoUnDoを設定する
        ' Runs after whichever sort routine returns, so the album is flagged as changed and an
        ' MM_AlbumSort undo entry is reserved for the current album tab.
        SetAlbumDirty()
        ReserveAlbumReDoUnDo(m_AlbumTabIndex, EnumAlbumReDoUnDoKind.MM_AlbumSort, 0, 0)

    End Sub

    ''' <summary>
    ''' Sorts slots by JPEG shooting-time text, breaking ties by picture file name. It shows a
    ''' progress form while reading the dates because each slot may need a file read.
    ''' </summary>
    Private Sub SortBySATUEIBI()

        Dim intForNum As Integer
        Dim intLoopNum As Integer
        Dim TotalKosu As Integer
        Dim intChangeSavePicNum As Integer
        Dim intSaveTmpPicNum As Integer
        Dim strSaveTmpPicName As String
        Dim strSaveTmpPicDate As String
        Dim Staticpage As String
        Dim StrPicDate As String
        Dim SortMaxTime As String
        Dim SortMinTime As String
        Dim strSortOrderedPicNameArray() As String
        Dim SortOrderedPicNum() As Integer
        Dim setPicDateInfo() As String

        Dim errMessage As Exception

        ' The arrays get upper bound TotalKosu, one slot more than the sort itself uses; the spare
        ' top slot is needed by the shift to 1-based positions at the end.
        TotalKosu = GetTotalKosu(m_TotalpageNum)

        ReDim strSortOrderedPicNameArray(TotalKosu)
        ReDim SortOrderedPicNum(TotalKosu)
        ReDim setPicDateInfo(TotalKosu)
        Try

SETSORTTIME:  '昇順・降順を考慮した最大の日付を設定する
            ' The two filler keys make real dates come first in both orders, then unreadable
            ' JPEGs, then empty slots. In ascending order, "8999..." sorts after any key with a
            ' lower year and "9999..." sorts after that. In descending order, "1000..." sorts
            ' below higher years and "0000..." sorts lower still, so both end up last.
            If m_SortInfo.SortOrder = EnumSortOrder.MM_AscendingOrder Then
                SortMaxTime = "8999:99:99 99:99:99"
                SortMinTime = "9999:99:99 99:99:99"
            Else
                SortMaxTime = "1000:00:00 00:00:00"
                SortMinTime = "0000:00:00 00:00:00"
            End If

SETSORTDATEARRAY: ''ソート用の配列に表示順にに写真情報をセット

            StoreAlbumDataForSort()

            empicStatusFrom = picStatusFrom.MM_ThumbnailPicMove
            ' The progress form is shown owned by the album form and forced to paint before the
            ' slow date loop starts.
            frmPicStatus.Show(m_AlbumForm)
            frmPicStatus.Refresh()
            Application.DoEvents()

            For intForNum = 0 To TotalKosu - 1
                ' PicArray is 1-based while the key arrays are 0-based, hence the +1. An
                ' unreadable or non-JPEG file gets SortMaxTime through GetPictureDate, and an
                ' empty slot gets SortMinTime.
                If PicArray(intForNum + 1) <> "" Then
                    Staticpage = m_AlbumTempDataFolderPath & PicArray(intForNum + 1)
                    StrPicDate = GetPictureDate(Staticpage, SortMaxTime)
                    setPicDateInfo(intForNum) = StrPicDate
                Else
                    setPicDateInfo(intForNum) = SortMinTime '写真がない場合はソートの最後にもってゆきたい
                End If

                strSortOrderedPicNameArray(intForNum) = PicArray(intForNum + 1)
                SortOrderedPicNum(intForNum) = intForNum
                Application.DoEvents()
                ' The progress fraction runs from 0 up to (TotalKosu-1)/TotalKosu, for example 0.9
                ' at the last of 10 slots.
                UpdateStatus(frmPicStatus.PicStatus, CSng(intForNum) / TotalKosu)
            Next

SETSORTDATE:    ''日付をソート(シェルソート)
            ' Shell sort with gaps 1, 4, 13, 40 and so on. The gap grows while it is below
            ' TotalKosu/3, which is a floating-point quotient; with 20 slots, 20/3 is about 6.67,
            ' so the gap grows 1 to 4 to 13 and the passes use 13, 4, 1. Each pass is an insertion
            ' sort over elements that are one gap apart.
            If m_SortInfo.SortOrder = EnumSortOrder.MM_AscendingOrder Then
                intLoopNum = 1
                While intLoopNum < (TotalKosu / 3)
                    intLoopNum = 3 * intLoopNum + 1
                End While

                While intLoopNum > 0
                    For intForNum = intLoopNum To TotalKosu - 1
                        For intChangeSavePicNum = intForNum - intLoopNum To 0 Step -intLoopNum
                            ' Stops moving back once the pair is in order: left date below right
                            ' date, or equal dates with left name <= right name, both compared
                            ' case-insensitively. Otherwise the three parallel arrays are swapped
                            ' together, so each date, name and original index stay aligned.
                            If String.Compare(setPicDateInfo(intChangeSavePicNum), setPicDateInfo(intChangeSavePicNum + intLoopNum), True) <= 0 AndAlso
                               (String.Compare(setPicDateInfo(intChangeSavePicNum), setPicDateInfo(intChangeSavePicNum + intLoopNum), True) <> 0 OrElse
                                String.Compare(strSortOrderedPicNameArray(intChangeSavePicNum), strSortOrderedPicNameArray(intChangeSavePicNum + intLoopNum), True) <= 0) Then Exit For

                            strSaveTmpPicName = strSortOrderedPicNameArray(intChangeSavePicNum)
                            strSortOrderedPicNameArray(intChangeSavePicNum) = strSortOrderedPicNameArray(intChangeSavePicNum + intLoopNum)
                            strSortOrderedPicNameArray(intChangeSavePicNum + intLoopNum) = strSaveTmpPicName

                            strSaveTmpPicDate = setPicDateInfo(intChangeSavePicNum)
                            setPicDateInfo(intChangeSavePicNum) = setPicDateInfo(intChangeSavePicNum + intLoopNum)
                            setPicDateInfo(intChangeSavePicNum + intLoopNum) = strSaveTmpPicDate

                            intSaveTmpPicNum = SortOrderedPicNum(intChangeSavePicNum)
                            SortOrderedPicNum(intChangeSavePicNum) = SortOrderedPicNum(intChangeSavePicNum + intLoopNum)
                            SortOrderedPicNum(intChangeSavePicNum + intLoopNum) = intSaveTmpPicNum
                        Next intChangeSavePicNum
                    Next intForNum
                    ' Int truncates the quotient, giving 13 to 4 to 1 to 0. Because the last pass
                    ' uses a gap of 1, it is a plain insertion sort that leaves the whole range
                    ' ordered.
                    intLoopNum = Int(intLoopNum / 3)
                End While
            Else
                intLoopNum = 1
                While intLoopNum < (TotalKosu / 3)
                    intLoopNum = 3 * intLoopNum + 1
                End While

                While intLoopNum > 0
                    For intForNum = intLoopNum To TotalKosu - 1
                        For intChangeSavePicNum = intForNum - intLoopNum To 0 Step -intLoopNum
                            ' Mirror of the ascending test: stops when the left date is above the
                            ' right date, or the dates are equal and left name >= right name, so
                            ' ties come out in descending name order.
                            If String.Compare(setPicDateInfo(intChangeSavePicNum), setPicDateInfo(intChangeSavePicNum + intLoopNum), True) >= 0 AndAlso
                               (String.Compare(setPicDateInfo(intChangeSavePicNum), setPicDateInfo(intChangeSavePicNum + intLoopNum), True) <> 0 OrElse
                                String.Compare(strSortOrderedPicNameArray(intChangeSavePicNum), strSortOrderedPicNameArray(intChangeSavePicNum + intLoopNum), True) >= 0) Then Exit For

                            strSaveTmpPicName = strSortOrderedPicNameArray(intChangeSavePicNum)
                            strSortOrderedPicNameArray(intChangeSavePicNum) = strSortOrderedPicNameArray(intChangeSavePicNum + intLoopNum)
                            strSortOrderedPicNameArray(intChangeSavePicNum + intLoopNum) = strSaveTmpPicName

                            strSaveTmpPicDate = setPicDateInfo(intChangeSavePicNum)
                            setPicDateInfo(intChangeSavePicNum) = setPicDateInfo(intChangeSavePicNum + intLoopNum)
                            setPicDateInfo(intChangeSavePicNum + intLoopNum) = strSaveTmpPicDate

                            intSaveTmpPicNum = SortOrderedPicNum(intChangeSavePicNum)
                            SortOrderedPicNum(intChangeSavePicNum) = SortOrderedPicNum(intChangeSavePicNum + intLoopNum)
                            SortOrderedPicNum(intChangeSavePicNum + intLoopNum) = intSaveTmpPicNum
                        Next intChangeSavePicNum
                    Next intForNum
                    intLoopNum = Int(intLoopNum / 3)
                End While
            End If


RENEWAL:    '順番に合わせた順番通りに写真情報をリセット

            ' Moves the 0-based original indices into slots 1..TotalKosu and adds 1 to make them
            ' 1-based. Walking downward reads slot i-1 before it is overwritten. For example,
            ' sorted indices [2,0,1] become slots 1..3 = 3,1,2, while slot 0 keeps its old value.
            For intForNum = TotalKosu To 1 Step -1
                SortOrderedPicNum(intForNum) = SortOrderedPicNum(intForNum - 1) + 1
            Next intForNum

            RestoreAlbumDataForSort(SortOrderedPicNum)

            ' The progress form is closed before PictureRenewal repaints the album.
            frmPicStatus.Close()
            PictureRenewal() '画像を更新
            Exit Sub

        Catch errMessage
            ' On error the progress form may still be open, so it is closed only if shown.
            ' RestoreAlbumDataForSort is skipped on this path.
            If IsFormShown("frmPicStatus") Then frmPicStatus.Close()
            MessageBox.Show(errMessage.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub

        End Try
    
    End Sub

    ''' <summary>
    ''' Sorts by picture file name through mLogicalStringComparer instead of a Shell sort, so the
    ''' comparer alone decides the order, including ties.
    ''' </summary>
    Private Sub SortByPicNameOnLogicalString()

        Dim forCounter As Integer
        Dim logicalSortInfo() As LogicalStringSortInfo
        Dim settedPicNum As String
        Dim TotalKosu As Integer
        Dim tmpStr As String
        Dim MaxMinString As String
        Dim errMessage As Exception

        TotalKosu = GetTotalKosu(m_TotalpageNum)
        ' Upper bound TotalKosu; only slots 1..TotalKosu are filled below.
        Dim SortOrderedPicNum(TotalKosu) As Integer

        Try
START0:  'データ作成
            StoreAlbumDataForSort()

START1: 'ソート用のデータをセット
            ' Empty slots get the filler key for the current order from GetstrNULL.
            MaxMinString = GetstrNULL()
            ' Exactly TotalKosu elements, so Array.Sort sees no spare slot; with 0 slots this
            ' gives an empty array.
            ReDim logicalSortInfo(TotalKosu - 1)
            For forCounter = 0 To TotalKosu - 1
                If PicArray(forCounter + 1) <> String.Empty Then
                    tmpStr = PicArray(forCounter + 1)
                    ' The first five characters of the stored name are skipped and only the rest
                    ' is compared. A name shorter than five characters throws
                    ' ArgumentOutOfRangeException and ends in the Catch with nothing restored.
                    settedPicNum = tmpStr.Substring(5)
                    logicalSortInfo(forCounter).strFileName = settedPicNum
                Else
                    logicalSortInfo(forCounter).strFileName = MaxMinString
                End If
                ' PicNum carries the 1-based original slot through the sort, because Array.Sort
                ' moves whole elements.
                logicalSortInfo(forCounter).PicNum = forCounter + 1
            Next

START2: 'ソート処理実施
            Dim lc As New mLogicalStringComparer '数値に対応できるように変更
            If m_SortInfo.SortOrder = EnumSortOrder.MM_AscendingOrder Then
                lc.Order = SortOrder.Ascending
            Else
                lc.Order = SortOrder.Descending
            End If
            ' Array.Sort is not a stable sort, so entries the comparer ranks as equal may come out
            ' in any relative order.
            System.Array.Sort(logicalSortInfo, lc)

START3: 'ソート完了後、元の番号に戻す。
            ' PicNum is already 1-based, so no downward shift is needed here, unlike in the Shell
            ' sort routines.
            For forCounter = 1 To TotalKosu
                SortOrderedPicNum(forCounter) = logicalSortInfo(forCounter - 1).PicNum
            Next forCounter

START4: 'データのリセット
            RestoreAlbumDataForSort(SortOrderedPicNum)

            'サムネール、タイトルを更新
            PictureRenewal()

            Exit Sub

        Catch errMessage
            MessageBox.Show(errMessage.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub

        End Try

    End Sub

    ''' <summary>
    ''' Dictionary-order name sort: keys are prepared as in the logical version, then sorted by an
    ''' inline Shell sort using case-insensitive String.Compare, with the original-index array moved
    ''' in step.
    ''' </summary>
    Private Sub SortByPicNameOnDictionary()
        Dim intForNum As Integer
        Dim intSortNum As Integer
        Dim TotalKosu As Integer
        Dim intChangeSavePicNum As Integer
        Dim intSaveTmpPicNum As Integer
        Dim strSaveTmpPicNum As String
        Dim settedPicNum As String
        Dim tmpStr As String
        Dim MaxMinString As String
        Dim SortOrderedPicNum() As Integer
        Dim strSortOrderedPicNameArray() As String
        Dim errMessage As Exception

        TotalKosu = GetTotalKosu(m_TotalpageNum)
        ReDim SortOrderedPicNum(TotalKosu)
        ReDim strSortOrderedPicNameArray(TotalKosu)

        Try
START0:  'データの作成
            StoreAlbumDataForSort()

START1: 'ソート用のデータを作成
            MaxMinString = GetstrNULL()
            For intForNum = 0 To TotalKosu - 1
                If PicArray(intForNum + 1) <> String.Empty Then
                    tmpStr = PicArray(intForNum + 1)
                    ' Same five-character skip as the logical name sort, with the same exception
                    ' on short names.
                    settedPicNum = tmpStr.Substring(5)
                    strSortOrderedPicNameArray(intForNum) = settedPicNum
                Else
                    strSortOrderedPicNameArray(intForNum) = MaxMinString
                End If
                ' 0-based original index, converted to 1-based in START3.
                SortOrderedPicNum(intForNum) = intForNum
            Next intForNum

START2: 'ソート処理　(シェルソート)
            ' Same gap sequence as the date sort. The ascending pass stops moving when left <=
            ' right; there is no tie-breaker, so equal names keep whatever order the passes leave.
            If m_SortInfo.SortOrder = EnumSortOrder.MM_AscendingOrder Then
                intSortNum = 1
                While intSortNum < (TotalKosu / 3)
                    intSortNum = 3 * intSortNum + 1
                End While

                While intSortNum > 0
                    For intForNum = intSortNum To TotalKosu - 1
                        For intChangeSavePicNum = intForNum - intSortNum To 0 Step -intSortNum
                            If String.Compare(strSortOrderedPicNameArray(intChangeSavePicNum), strSortOrderedPicNameArray(intChangeSavePicNum + intSortNum), True) <= 0 Then Exit For
                            strSaveTmpPicNum = strSortOrderedPicNameArray(intChangeSavePicNum)
                            strSortOrderedPicNameArray(intChangeSavePicNum) = strSortOrderedPicNameArray(intChangeSavePicNum + intSortNum)
                            strSortOrderedPicNameArray(intChangeSavePicNum + intSortNum) = strSaveTmpPicNum

                            intSaveTmpPicNum = SortOrderedPicNum(intChangeSavePicNum)
                            SortOrderedPicNum(intChangeSavePicNum) = SortOrderedPicNum(intChangeSavePicNum + intSortNum)
                            SortOrderedPicNum(intChangeSavePicNum + intSortNum) = intSaveTmpPicNum
                        Next intChangeSavePicNum
                    Next intForNum
                    intSortNum = Int(intSortNum / 3)
                End While
            Else
                intSortNum = 1
                While intSortNum < (TotalKosu / 3)
                    intSortNum = 3 * intSortNum + 1
                End While

                While intSortNum > 0
                    For intForNum = intSortNum To TotalKosu - 1
                        For intChangeSavePicNum = intForNum - intSortNum To 0 Step -intSortNum
                            ' The descending pass stops moving when left >= right.
                            If String.Compare(strSortOrderedPicNameArray(intChangeSavePicNum), strSortOrderedPicNameArray(intChangeSavePicNum + intSortNum), True) >= 0 Then Exit For
                            strSaveTmpPicNum = strSortOrderedPicNameArray(intChangeSavePicNum)
                            strSortOrderedPicNameArray(intChangeSavePicNum) = strSortOrderedPicNameArray(intChangeSavePicNum + intSortNum)
                            strSortOrderedPicNameArray(intChangeSavePicNum + intSortNum) = strSaveTmpPicNum

                            intSaveTmpPicNum = SortOrderedPicNum(intChangeSavePicNum)
                            SortOrderedPicNum(intChangeSavePicNum) = SortOrderedPicNum(intChangeSavePicNum + intSortNum)
                            SortOrderedPicNum(intChangeSavePicNum + intSortNum) = intSaveTmpPicNum
                        Next intChangeSavePicNum
                    Next intForNum
                    intSortNum = Int(intSortNum / 3)
                End While
            End If

START3: 'ソート結果の反映
            ' Same downward shift to 1-based positions as in SortBySATUEIBI.
            For intForNum = TotalKosu To 1 Step -1
                SortOrderedPicNum(intForNum) = SortOrderedPicNum(intForNum - 1) + 1
            Next intForNum

            RestoreAlbumDataForSort(SortOrderedPicNum)

            'サムネール、タイトルを更新
            PictureRenewal()

            Exit Sub

        Catch errMessage
            MessageBox.Show(errMessage.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub

        End Try

    End Sub

    ''' <summary>
    ''' Sorts by each picture file's last write time, with the file name as tie-breaker. It uses the
    ''' same Shell sort as the date sort but shows no progress form.
    ''' </summary>
    Private Sub SortByLastWriteTime()

        Dim intForNum As Integer
        Dim intLoopNum As Integer
        Dim TotalKosu As Integer
        Dim strChangeSavePicNum As Integer
        Dim intSaveTmpPicNum As Integer
        Dim strSaveTmpPicTime As String
        Dim strTmpTime As String
        Dim SortMinTime As String
        Dim strSortOrderedPicNameArray() As String
        Dim SortOrderedPicNum() As Integer
        Dim setPicTimeInfo() As String

        Dim errMessage As Exception

        TotalKosu = GetTotalKosu(m_TotalpageNum)

        ReDim strSortOrderedPicNameArray(TotalKosu)
        ReDim SortOrderedPicNum(TotalKosu)
        ReDim setPicTimeInfo(TotalKosu)
        Try
START0: '昇順・降順を考慮した最大の日付を設定する
            ' Empty slots get a key that lands last. In ascending order "9999/99/99 ..." is above
            ' any formatted time, and in descending order "0000/00/00 ..." is below any.
            If m_SortInfo.SortOrder = EnumSortOrder.MM_AscendingOrder Then
                SortMinTime = "9999/99/99 99:99:99"
            Else
                SortMinTime = "0000/00/00 00:00:00"
            End If

START1: 'ソートデータの作成
            StoreAlbumDataForSort()

            For intForNum = 0 To TotalKosu - 1
                If PicArray(intForNum + 1) <> String.Empty Then
                    ' The DateTime is stored as fixed-width invariant text and compared as text.
                    strTmpTime = Directory.GetLastWriteTime(m_AlbumTempDataFolderPath & PicArray(intForNum + 1)).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture)
                    setPicTimeInfo(intForNum) = strTmpTime
                Else
                    setPicTimeInfo(intForNum) = SortMinTime '写真がない場合はソートの最後にもってゆきたい
                End If
                SortOrderedPicNum(intForNum) = intForNum
                strSortOrderedPicNameArray(intForNum) = PicArray(intForNum + 1)
            Next

START2: '時間をソート(シェルソート)
            If m_SortInfo.SortOrder = EnumSortOrder.MM_AscendingOrder Then
                intLoopNum = 1
                While intLoopNum < (TotalKosu / 3)
                    intLoopNum = 3 * intLoopNum + 1
                End While

                While intLoopNum > 0
                    For intForNum = intLoopNum To TotalKosu - 1
                        For strChangeSavePicNum = intForNum - intLoopNum To 0 Step -intLoopNum
                            ' Same ordering rule as the date sort: the earlier time comes first,
                            ' and ties go by case-insensitive name in ascending order.
                            If String.Compare(setPicTimeInfo(strChangeSavePicNum), setPicTimeInfo(strChangeSavePicNum + intLoopNum), True) <= 0 AndAlso
                               (String.Compare(setPicTimeInfo(strChangeSavePicNum), setPicTimeInfo(strChangeSavePicNum + intLoopNum), True) <> 0 OrElse
                                String.Compare(strSortOrderedPicNameArray(strChangeSavePicNum), strSortOrderedPicNameArray(strChangeSavePicNum + intLoopNum), True) <= 0) Then Exit For

                            strSaveTmpPicTime = setPicTimeInfo(strChangeSavePicNum)
                            setPicTimeInfo(strChangeSavePicNum) = setPicTimeInfo(strChangeSavePicNum + intLoopNum)
                            setPicTimeInfo(strChangeSavePicNum + intLoopNum) = strSaveTmpPicTime

                            ' strSaveTmpPicTime is reused here as the temporary for the name swap.
                            strSaveTmpPicTime = strSortOrderedPicNameArray(strChangeSavePicNum)
                            strSortOrderedPicNameArray(strChangeSavePicNum) = strSortOrderedPicNameArray(strChangeSavePicNum + intLoopNum)
                            strSortOrderedPicNameArray(strChangeSavePicNum + intLoopNum) = strSaveTmpPicTime

                            intSaveTmpPicNum = SortOrderedPicNum(strChangeSavePicNum)
                            SortOrderedPicNum(strChangeSavePicNum) = SortOrderedPicNum(strChangeSavePicNum + intLoopNum)
                            SortOrderedPicNum(strChangeSavePicNum + intLoopNum) = intSaveTmpPicNum
                        Next strChangeSavePicNum
                    Next intForNum
                    intLoopNum = Int(intLoopNum / 3)
                End While
            Else
                intLoopNum = 1
                While intLoopNum < (TotalKosu / 3)
                    intLoopNum = 3 * intLoopNum + 1
                End While

                While intLoopNum > 0
                    For intForNum = intLoopNum To TotalKosu - 1
                        For strChangeSavePicNum = intForNum - intLoopNum To 0 Step -intLoopNum
                            ' Descending version: the later time comes first, and ties go by name
                            ' in descending order.
                            If String.Compare(setPicTimeInfo(strChangeSavePicNum), setPicTimeInfo(strChangeSavePicNum + intLoopNum), True) >= 0 AndAlso
                               (String.Compare(setPicTimeInfo(strChangeSavePicNum), setPicTimeInfo(strChangeSavePicNum + intLoopNum), True) <> 0 OrElse
                                String.Compare(strSortOrderedPicNameArray(strChangeSavePicNum), strSortOrderedPicNameArray(strChangeSavePicNum + intLoopNum), True) >= 0) Then Exit For

                            strSaveTmpPicTime = setPicTimeInfo(strChangeSavePicNum)
                            setPicTimeInfo(strChangeSavePicNum) = setPicTimeInfo(strChangeSavePicNum + intLoopNum)
                            setPicTimeInfo(strChangeSavePicNum + intLoopNum) = strSaveTmpPicTime

                            strSaveTmpPicTime = strSortOrderedPicNameArray(strChangeSavePicNum)
                            strSortOrderedPicNameArray(strChangeSavePicNum) = strSortOrderedPicNameArray(strChangeSavePicNum + intLoopNum)
                            strSortOrderedPicNameArray(strChangeSavePicNum + intLoopNum) = strSaveTmpPicTime

                            intSaveTmpPicNum = SortOrderedPicNum(strChangeSavePicNum)
                            SortOrderedPicNum(strChangeSavePicNum) = SortOrderedPicNum(strChangeSavePicNum + intLoopNum)
                            SortOrderedPicNum(strChangeSavePicNum + intLoopNum) = intSaveTmpPicNum
                        Next strChangeSavePicNum
                    Next intForNum
                    intLoopNum = Int(intLoopNum / 3)
                End While
            End If

START3: '順番に合わせた順番通りに写真情報をリセット

            ' Same downward shift to 1-based positions before restoring.
            For intForNum = TotalKosu To 1 Step -1
                SortOrderedPicNum(intForNum) = SortOrderedPicNum(intForNum - 1) + 1
            Next intForNum

            RestoreAlbumDataForSort(SortOrderedPicNum)

            'サムネール、タイトルを更新
            PictureRenewal()
            Exit Sub

        Catch errMessage
            MessageBox.Show(errMessage.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub

        End Try
    End Sub

    ''' <summary>
    ''' Rewrites the first picture-number label in a title so that its number is zero-padded to the
    ''' digit count of TotalKosu, letting text comparison order numbered titles by number. With
    ''' TotalKosu 120, a title containing m_strPicNumFormatLeft + "7" + m_strPicNumFormatRight
    ''' becomes Left + "007" + Right.
    ''' </summary>
    Private Function GetFormattedPicNumTitleText(ByVal strText As String, ByVal TotalKosu As Integer) As String

        Dim SortPicNum As Integer
        Dim PicNumIndex As Integer
        Dim NumIndex As Integer
        Dim strFormat As String
        Dim strNumString As String
        Dim SortKosuString As String = String.Empty
        Dim tmpStr As String
        Dim strTmp As String
        Dim tmpStr2 As String

        'タイトルの表示桁数を求める
        If TotalKosu < 10 Then
            ' The width is the digit count of TotalKosu: up to 9 gives "0", up to 99 "00", up to
            ' 999 "000", up to 9999 "0000". At 10000 or more the format stays empty, and ToString
            ' then adds no padding.
            SortKosuString = New String("0", 1)
        ElseIf TotalKosu < 100 Then
            SortKosuString = New String("0", 2)
        ElseIf TotalKosu < 1000 Then
            SortKosuString = New String("0", 3)
        ElseIf TotalKosu < 10000 Then
            SortKosuString = New String("0", 4)
        End If

        '写真番号のsortの場合の変換第一ルーチン
        tmpStr = m_strPicNumFormatLeft
        tmpStr2 = m_strPicNumFormatRight
        ' Without the left marker the title is returned unchanged.
        PicNumIndex = strText.IndexOf(tmpStr)
        If PicNumIndex >= 0 Then
            NumIndex = PicNumIndex + tmpStr.Length
            strNumString = strText.Substring(NumIndex)
            ' At most three characters after the marker are read as the number.
            If strNumString.Length > 3 Then
                strTmp = strText.Substring((PicNumIndex + tmpStr.Length), 3)
            Else
                strTmp = strNumString
            End If

            ' The number ends at a half-width or full-width space; Val then parses the leading
            ' digits and yields 0 when there are none.
            NumIndex = strTmp.IndexOf(Space(1)) '半角スペース
            If NumIndex >= 0 Then strTmp = strTmp.Substring(0, NumIndex)
            NumIndex = strTmp.IndexOf("　") '全角スペース　firefoxでは全角スペースが". "になるため
            If NumIndex >= 0 Then strTmp = strTmp.Substring(0, NumIndex)
            SortPicNum = CInt(Val(strTmp))
            ' strFormat rebuilds the label as written without padding, which is the text Replace
            ' has to find.
            strFormat = tmpStr + SortPicNum.ToString + tmpStr2
            '写真番号の後にスペースが付く場合
            If PicNumIndex + strFormat.Length < strText.Length Then
                strTmp = strText.Substring((PicNumIndex + strFormat.Length), 1)
            Else
                strTmp = String.Empty
            End If
            Dim strSp As String = String.Empty
            If strTmp = " " Then
                strFormat += " "
                strSp = " "
            End If
            If strTmp = "　" Then
                strFormat += "　"
                strSp = "　"
            End If
            ' Start 1 and Count 1 make Replace change only the first occurrence of the label.
            strText = Replace(strText, strFormat, tmpStr + SortPicNum.ToString(SortKosuString) + tmpStr2 + strSp, 1, 1)
        End If
        Return strText

    End Function

    ''' <summary>
    ''' Logical title sort: titles, optionally normalized by GetFormattedPicNumTitleText, are sorted
    ''' with mLogicalStringComparer, and empty titles get the GetstrNULL filler.
    ''' </summary>
    Private Sub SortByTitleOnLogicalString()

        Dim intForNum As Integer
        Dim logicalSortInfo() As LogicalStringSortInfo
        Dim TotalKosu As Integer
        Dim tmpStr As String
        Dim MaxMinString As String
        Dim errMessage As Exception


START0: '総頁と並び順を考慮したソート順を作成する
        TotalKosu = GetTotalKosu(m_TotalpageNum)
        Dim SortOrderedPicNum(TotalKosu) As Integer

START1: 'アルバムデータを作成
        Try
            StoreAlbumDataForSort()

START2: '並び順を考慮した最大タイトルを作成
            MaxMinString = GetstrNULL()
            ReDim logicalSortInfo(TotalKosu - 1)
            For intForNum = 0 To TotalKosu - 1
                If TitleArray(intForNum + 1) <> String.Empty Then
                    tmpStr = TitleArray(intForNum + 1)
                    ' Number padding applies only when titles are shown with the picture number
                    ' included; otherwise the raw title is the key.
                    If TitleShowSelectIncludePicNum() = True Then
                        logicalSortInfo(intForNum).strFileName = GetFormattedPicNumTitleText(tmpStr, TotalKosu)
                    Else
                        logicalSortInfo(intForNum).strFileName = tmpStr
                    End If

                Else
                    logicalSortInfo(intForNum).strFileName = MaxMinString
                End If
                ' The 1-based original slot is carried through Array.Sort.
                logicalSortInfo(intForNum).PicNum = intForNum + 1
            Next

START3: 'ソート処理を実行
            Dim lc As New mLogicalStringComparer
            If m_SortInfo.SortOrder = EnumSortOrder.MM_AscendingOrder Then
                lc.Order = SortOrder.Ascending
            Else
                lc.Order = SortOrder.Descending
            End If

            ' As in the logical name sort, Array.Sort is not stable, so equal titles may come out
            ' in any relative order.
            System.Array.Sort(logicalSortInfo, lc)

START4: 'ソート順をもとに戻す
            ' PicNum is already 1-based, so the positions are copied straight into slots
            ' 1..TotalKosu.
            For intForNum = 1 To TotalKosu
                SortOrderedPicNum(intForNum) = logicalSortInfo(intForNum - 1).PicNum
            Next intForNum


START5: 'アルバムデータを再作成
            RestoreAlbumDataForSort(SortOrderedPicNum)

            'サムネール、タイトルを更新
            PictureRenewal()
            Exit Sub

        Catch errMessage
            MessageBox.Show(errMessage.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub

        End Try

    End Sub

    ''' <summary>
    ''' Dictionary title sort: it builds the same keys as the logical title sort and orders them
    ''' with the inline Shell sort, using case-insensitive String.Compare and no tie-breaker.
    ''' </summary>
    Private Sub SortByTitleOnDictionary()

        Dim intForNum As Integer
        Dim intSortNum As Integer
        Dim TotalKosu As Integer
        Dim intChangeSavePicNum As Integer
        Dim intSaveTmpPicNum As Integer
        Dim strSaveTmpTitle As String
        Dim tmpStr As String
        Dim MaxMinString As String
        Dim SortOrderedPicNum() As Integer
        Dim strSortOrderedPicTitleArray() As String
        Dim errMessage As Exception

        TotalKosu = GetTotalKosu(m_TotalpageNum)
        ReDim SortOrderedPicNum(TotalKosu)
        ReDim strSortOrderedPicTitleArray(TotalKosu)

        Try
START0: 'アルバムデータの作成

            StoreAlbumDataForSort()

START1: '並び順を考慮したソート関連データの作成
            MaxMinString = GetstrNULL()
            For intForNum = 0 To TotalKosu - 1
                If TitleArray(intForNum + 1) <> String.Empty Then
                    tmpStr = TitleArray(intForNum + 1)
                    If TitleShowSelectIncludePicNum() = True Then
                        ' Title normalization as in the logical title sort.
                        strSortOrderedPicTitleArray(intForNum) = GetFormattedPicNumTitleText(tmpStr, TotalKosu)
                    Else
                        strSortOrderedPicTitleArray(intForNum) = tmpStr
                    End If
                Else
                    strSortOrderedPicTitleArray(intForNum) = MaxMinString
                End If
                SortOrderedPicNum(intForNum) = intForNum
            Next intForNum


START2: 'タイトルをソート(シェルソート)

            If m_SortInfo.SortOrder = EnumSortOrder.MM_AscendingOrder Then
                intSortNum = 1
                While intSortNum < (TotalKosu / 3)
                    intSortNum = 3 * intSortNum + 1
                End While

                While intSortNum > 0
                    For intForNum = intSortNum To TotalKosu - 1
                        For intChangeSavePicNum = intForNum - intSortNum To 0 Step -intSortNum
                            ' Ascending stop test: no swap once left <= right.
                            If String.Compare(strSortOrderedPicTitleArray(intChangeSavePicNum), strSortOrderedPicTitleArray(intChangeSavePicNum + intSortNum), True) <= 0 Then Exit For
                            strSaveTmpTitle = strSortOrderedPicTitleArray(intChangeSavePicNum)
                            strSortOrderedPicTitleArray(intChangeSavePicNum) = strSortOrderedPicTitleArray(intChangeSavePicNum + intSortNum)
                            strSortOrderedPicTitleArray(intChangeSavePicNum + intSortNum) = strSaveTmpTitle

                            intSaveTmpPicNum = SortOrderedPicNum(intChangeSavePicNum)
                            SortOrderedPicNum(intChangeSavePicNum) = SortOrderedPicNum(intChangeSavePicNum + intSortNum)
                            SortOrderedPicNum(intChangeSavePicNum + intSortNum) = intSaveTmpPicNum
                        Next intChangeSavePicNum
                    Next intForNum
                    intSortNum = Int(intSortNum / 3)
                End While
            Else
                intSortNum = 1
                While intSortNum < (TotalKosu / 3)
                    intSortNum = 3 * intSortNum + 1
                End While

                While intSortNum > 0
                    For intForNum = intSortNum To TotalKosu - 1
                        For intChangeSavePicNum = intForNum - intSortNum To 0 Step -intSortNum
                            ' Descending stop test: no swap once left >= right.
                            If String.Compare(strSortOrderedPicTitleArray(intChangeSavePicNum), strSortOrderedPicTitleArray(intChangeSavePicNum + intSortNum), True) >= 0 Then Exit For
                            strSaveTmpTitle = strSortOrderedPicTitleArray(intChangeSavePicNum)
                            strSortOrderedPicTitleArray(intChangeSavePicNum) = strSortOrderedPicTitleArray(intChangeSavePicNum + intSortNum)
                            strSortOrderedPicTitleArray(intChangeSavePicNum + intSortNum) = strSaveTmpTitle

                            intSaveTmpPicNum = SortOrderedPicNum(intChangeSavePicNum)
                            SortOrderedPicNum(intChangeSavePicNum) = SortOrderedPicNum(intChangeSavePicNum + intSortNum)
                            SortOrderedPicNum(intChangeSavePicNum + intSortNum) = intSaveTmpPicNum
                        Next intChangeSavePicNum
                    Next intForNum
                    intSortNum = Int(intSortNum / 3)
                End While
            End If

START3: 'ソート結果をもとにアルバムデータを再設定
            ' Same downward shift to 1-based positions before restoring.
            For intForNum = TotalKosu To 1 Step -1
                SortOrderedPicNum(intForNum) = SortOrderedPicNum(intForNum - 1) + 1
            Next intForNum

            RestoreAlbumDataForSort(SortOrderedPicNum)

            'サムネール、タイトルを更新
            PictureRenewal()
            Exit Sub

        Catch errMessage
            ' On failure nothing is restored here, but AlbumPictureSort still marks the album
            ' dirty and reserves the undo entry after this returns.
            MessageBox.Show(errMessage.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub

        End Try

    End Sub

End Module
End Namespace

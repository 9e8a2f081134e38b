' Merges a selected album into the album now on screen. AlbumAdd checks the thumbnail selection
' and the paper size, then shows the add dialog. It saves the current album with StoreAlbumData
' and loads the selected one through AlbumFileOpen. Next it merges layout styles through
' SetAddAlbumPageInfo and AddtmStyle, then restores the combined data and updates page counts,
' object sizes, the multi-tab view and undo. The steps share module state: m_AddstrAlbumPath,
' m_AddstrAlbumFolderPath, tmStyle and tempStyle, and tmPageInfo and tempPageInfo. The paper-size
' helpers turn integer flags into the size names that are compared here.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.IO

Namespace FreePhotomasterPro.NET
Partial Module cAlbumAddPreview

    ''' <summary>
    ''' Returns True only after the whole merge has finished. Each early exit returns False, and the
    ''' later ones first call EraseArray or ResetAlbumPublicVar to roll back shared state.
    ''' </summary>
    Public Function AlbumAdd() As Boolean
        Dim FlagReserve As Boolean
        Dim FlagPicAdded() As Boolean
        Dim FlagLayoutUsed(,) As Boolean
        Dim i, j As Integer
        Dim LocalAlbumPath, AlbumFolderPath As String
        Dim strSelectedAlbumPath As String
        Dim MultiMode As Integer
        Dim NewAlbumPageSize() As String
        Dim NewAlbumPageFolder As String
        Dim TotalValidGroupNum As Integer
        Dim LastAlbumGroupNum() As Integer
        Dim grCode As Integer
        Dim NewAlbumStyle(,,) As cPublicVar.StyleInfo
        Dim AlbumFolderOrAlbumPath As String
        Dim AlbumTabIndex As Integer

        If Thumbnail.ListView1.SelectedItems.Count = 0 Then
            MessageBox.Show("データが未選択です。現在のアルバムに追加するデータを選択して下さい。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End If

        LocalAlbumPath = String.Empty
        AlbumFolderPath = String.Empty
        ' GetSelectedListViewPath fills both paths ByRef. The album file path must exist on disk
        ' before any group information is read.
        Thumbnail.GetSelectedListViewPath(LocalAlbumPath, AlbumFolderPath)
        If My.Computer.FileSystem.FileExists(LocalAlbumPath) = False Then Return False

        TotalValidGroupNum = 0
        MultiMode = 0
        FlagPicAdded = Nothing
        NewAlbumPageSize = Nothing
        LastAlbumGroupNum = Nothing
        AlbumFolderOrAlbumPath = String.Empty
        cPublicVar.m_SavedDPI = 0.0!
        ' Fills TotalValidGroupNum, FlagPicAdded, NewAlbumPageSize, LastAlbumGroupNum and
        ' MultiMode ByRef. The group count chooses between the single-album and multi-album checks
        ' below.
        If GetGroupAlbumDataInfo(LocalAlbumPath, TotalValidGroupNum, FlagPicAdded, NewAlbumPageSize, LastAlbumGroupNum, MultiMode, False) = False Then Return False

        ' Single-album group. The album's version name decides which file holds the data: the path
        ' from GetALBFilePath when IsVersionNameOver returns True, otherwise the local path
        ' itself.
        If TotalValidGroupNum = 1 Then
            'このグループは1つのアルバムで構成されている．
            strSelectedAlbumPath = String.Empty
            If GetAlbumVersionName(LocalAlbumPath, strSelectedAlbumPath) = False Then Return False
            If strSelectedAlbumPath = String.Empty Then Return False

            If IsVersionNameOver(strSelectedAlbumPath, "ProVer2.08.23", "") = True Then
                AlbumFolderOrAlbumPath = GetALBFilePath(LocalAlbumPath)
            Else
                AlbumFolderOrAlbumPath = LocalAlbumPath
            End If

            ' The stored paper flag is mapped to a size name. A user-defined size is always
            ' rejected, and any other name must equal GetstrPaperSize exactly.
            NewAlbumPageFolder = ReadAlbumDataPaperSize(strSelectedAlbumPath, AlbumFolderOrAlbumPath)

            'アルバムの用紙サイズ が同じかどうかを呼び出して調べる
            If NewAlbumPageFolder = "ユーザー定義" Then
                'ユーザー定義用紙の場合は追加できない．
                MessageBox.Show("ユーザー定義用紙のアルバムデータは追加できません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            ElseIf GetstrPaperSize() = NewAlbumPageFolder Then
                '用紙サイズが同じなので継続する．
            Else
                '用紙サイズが一致しないので追加できない．
                MessageBox.Show("現在表示されているアルバムデータと用紙サイズが一致しないので選択されたアルバムデータを追加できません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If
        Else
            'このグループは複数のアルバムで構成されている
            '他のアルバムと連結しているかしら？．
            If DoesAlbumGroupContainMatchingPaperSize(AlbumFolderPath, GetstrPaperSize(), NewAlbumPageSize) = False Then
                MessageBox.Show("現在表示されているアルバムデータと用紙サイズが一致するグループがないので選択されたアルバムデータを追加できません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If
        End If

        ' These module fields are the paths AlbumFileOpen reads below. For a single album, the
        ' folder gets a trailing separator, so "C:\a\b.alb" gives "C:\a" and then "C:\a\".
        If TotalValidGroupNum = 1 Then
            'グループ内に一つだけアルバムがある場合
            m_AddstrAlbumPath = AlbumFolderOrAlbumPath

            m_AddstrAlbumFolderPath = Path.GetDirectoryName(AlbumFolderOrAlbumPath)

            If m_AddstrAlbumFolderPath.Substring(m_AddstrAlbumFolderPath.Length - 1, 1) <> m_strPathSeparatorChar Then
                m_AddstrAlbumFolderPath = m_AddstrAlbumFolderPath & m_strPathSeparatorChar
            End If
        Else
            m_AddstrAlbumPath = LocalAlbumPath
            m_AddstrAlbumFolderPath = AlbumFolderPath
        End If

        m_TotalValidGroupNum = TotalValidGroupNum

        'デフォルトのレイアウトのチェックをする
        frmAlbumAdd.ShowDialog()

        Application.DoEvents()

        If m_ReturnDialog = DialogResult.Cancel Then
            Return False
        End If

        'アルバムのデータをとっとく
        If StoreAlbumData() = False Then
            '保存に失敗した時だ
            EraseArray()
            Return False
        End If

        FlagReserve = False

        ' The active tab index is saved because the load runs between here and the point where it
        ' is put back. Both the failure path and the success path restore it.
        AlbumTabIndex = cAlbumMultiShow.m_AlbumTabIndex

        'アルバムの追加データを呼び出す
        If AlbumFileOpen(m_AddstrAlbumPath, m_AddstrAlbumFolderPath, FlagReserve, False, True, False, False) = 0 Then
            'アルバムデータの読み込みに失敗したのでキャンセル
            cAlbum1.m_AlbumForm.Cursor = Cursors.Default
            MessageBox.Show("アルバムデータの読み込みに失敗しました。アルバムデータは追加できません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            m_FlagReadAlbumDataBusy = False
            cAlbumMultiShow.m_AlbumTabIndex = AlbumTabIndex

            ResetAlbumPublicVar(EnumAddPreview.mm_AlbumAdd)
            Return False
        End If

        ' NewAlbumStyle is sized from tmStyle's bounds. Store, SettempStyle, SetPicMamezuSize and
        ' ReStoretmStyle then let SetPicMamezuSize run while tmStyle holds tempStyle, after which
        ' the saved tmStyle is put back.
        ReDim NewAlbumStyle(GetUbound(tmStyle, 0), GetUbound(tmStyle, 1), GetUbound(tmStyle, 2))

        StoretmStyle(NewAlbumStyle)

        SettempStyle()

        cAlbum1.SetPicMamezuSize(cAlbum1.m_OldsPictureSize, cAlbum1.m_OldsMamezuSize, m_FlagPaperSize)

        ReStoretmStyle(NewAlbumStyle)

        cAlbum1.m_AlbumForm.Cursor = Cursors.Default
        cAlbumMultiShow.m_AlbumTabIndex = AlbumTabIndex
        m_FlagReadAlbumDataBusy = False

        ' Four layout styles by six sheet slots, matching the fixed k = 0 To 5 scan in AddtmStyle.
        ' ReDim already clears the array, and the loop sets False again explicitly.
        ReDim FlagLayoutUsed(3, 5)

        For i = 0 To GetUbound(FlagLayoutUsed, 0)
            For j = 0 To GetUbound(FlagLayoutUsed, 1)
                FlagLayoutUsed(i, j) = False
            Next
        Next

        If SetAddAlbumPageInfo(FlagLayoutUsed) = False Then
            MessageBox.Show("レイアウトが設定できないためアルバムデータは追加できません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ResetAlbumPublicVar(EnumAddPreview.mm_AlbumAdd)
            Return False
        End If

        ' grCode is the upper bound of the picture array for the chosen add direction. For
        ' example, Forward with PicArray upper bound 10 and tempLastPicNum 5 gives LastPicNum 15.
        If m_AlbumAddWhere = EnumAlbumAdd.MM_Forward Then
            grCode = GetUbound(PicArray, 0)
        Else
            grCode = GetUbound(tempPicArray, 0)
        End If

        'アルバムのデータを移す
        If RestoreAlbumData() = True Then
            If m_AlbumAddWhere = EnumAlbumAdd.MM_Forward Then
                LastPicNum = tempLastPicNum + (grCode)
            Else
                LastPicNum = LastPicNum + (grCode)
            End If
            m_TotalpageNum = m_TotalpageNum + tempTotalpageNum
        End If

        ' Single-page and single/double layouts number their first page 1. Every other layout
        ' starts at 0.
        If LayoutType = LayoutPage.SinglePage Then
            m_PageNumL = 1
        ElseIf LayoutType = LayoutPage.Single_DoublePage Then
            m_PageNumL = 1
        Else
            m_PageNumL = 0
        End If

        cAlbum1.SetPicMamezuSize(cAlbum1.m_sPictureSize, cAlbum1.m_sMamezuSize, m_FlagPaperSize)

        'すべて大きさ調整する
        ObjectSizeAdjustByPicByPic(emStartPicNum, emEndPicNum, cAlbum1.m_sPictureSize, cAlbum1.m_OldsPictureSize, cAlbum1.m_sMamezuSize, cAlbum1.m_OldsMamezuSize)
        cAlbum1.m_sPictureSize = Nothing
        cAlbum1.m_sMamezuSize = Nothing
        cAlbum1.m_OldsPictureSize = Nothing
        cAlbum1.m_OldsMamezuSize = Nothing


        '複数画面アルバムの設定を行う
        AlbumMultiShowRestoreData(cAlbumMultiShow.m_AlbumTabIndex, True)

        ' Viewer mode skips the layout change and the picture check.
        If m_FlagMode <> AlbumModeSelection.ViewerMode Then
            cAlbum1.m_AlbumForm.LayoutChange()
            'メイン画面でアルバムの各ファイルをチェックする
            cAlbum1.PictureRenewal()
        End If

        'ここでツリービューをリセットする
        Thumbnail.ResetThumbAdded()
        Thumbnail.CheckAutoPicAdded(m_FlagCheckPicAddedOnReadAlbum)
        'アルバムファイルのメニューのバー
        cAlbum1.SetAlbumDirty()

        ' The undo entry is recorded last, after the merged album is complete.
        ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, EnumAlbumReDoUnDoKind.MM_AlbumAdd, 0, 0)

        Return True
    End Function

    ''' <summary>
    ''' Copies every element of tmStyle into OldtmpStyle. The loops use tmStyle's bounds, so the
    ''' target must be at least that large, which the ReDim in AlbumAdd guarantees.
    ''' </summary>
    Private Sub StoretmStyle(ByRef OldtmpStyle(,,) As cPublicVar.StyleInfo)
        Dim i, j, k As Integer

        For k = 0 To GetUbound(tmStyle, 2)
            For j = 0 To GetUbound(tmStyle, 0)
                For i = 0 To GetUbound(tmStyle, 1)
                    OldtmpStyle(j, i, k) = cPublicVar.tmStyle(j, i, k)
                Next
            Next
        Next
    End Sub

    ''' <summary>
    ''' Overwrites tmStyle with tempStyle over tmStyle's bounds. tempStyle must be at least as large
    ''' in every dimension.
    ''' </summary>
    Private Sub SettempStyle()
        Dim i, j, k As Integer

        For k = 0 To GetUbound(tmStyle, 2)
            For j = 0 To GetUbound(tmStyle, 0)
                For i = 0 To GetUbound(tmStyle, 1)
                    tmStyle(j, i, k) = tempStyle(j, i, k)
                Next
            Next
        Next
    End Sub

    ''' <summary>
    ''' Reverse of StoretmStyle: writes the saved copy back into tmStyle element by element. The
    ''' source array is only read.
    ''' </summary>
    Private Sub ReStoretmStyle(ByVal OldtmpStyle(,,) As cPublicVar.StyleInfo)
        Dim i, j, k As Integer

        For k = 0 To GetUbound(tmStyle, 2)
            For j = 0 To GetUbound(tmStyle, 0)
                For i = 0 To GetUbound(tmStyle, 1)
                    tmStyle(j, i, k) = OldtmpStyle(j, i, k)
                Next
            Next
        Next
    End Sub

    ''' <summary>
    ''' First marks each (layout, sheet) pair used by tempPageInfo as taken. It then calls
    ''' AddtmStyle for the first tmPageInfo entry and for each entry whose pair differs from the one
    ''' before it. Runs of the same pair trigger one call, but a pair that comes back later is
    ''' processed again. Any failure makes the whole function return False.
    ''' </summary>
    Private Function SetAddAlbumPageInfo(ByRef FlagLayoutUsed(,) As Boolean) As Boolean
        Dim i As Integer
        'ADDするアルバムデータのフラグをonにする．

        For i = 0 To GetUbound(tempPageInfo, 0)
            FlagLayoutUsed(tempPageInfo(i).tmLayoutStyle, tempPageInfo(i).tmSelectedPicSheetNum) = True
        Next

        'これはアルバムtmpStyleをセットする

        For i = 0 To GetUbound(tmPageInfo, 0)
            'すで囲うもの同士じゃなきゃ分けない
            If i > 0 Then
                If tmPageInfo(i).tmLayoutStyle <> tmPageInfo(i - 1).tmLayoutStyle Or tmPageInfo(i).tmSelectedPicSheetNum <> tmPageInfo(i - 1).tmSelectedPicSheetNum Then
                    If AddtmStyle(tmPageInfo(i).tmLayoutStyle, tmPageInfo(i).tmSelectedPicSheetNum, tmPageInfo(i).tmFlagSelectedPaper, FlagLayoutUsed) = False Then
                        Return False
                    End If
                End If
            Else
                If AddtmStyle(tmPageInfo(i).tmLayoutStyle, tmPageInfo(i).tmSelectedPicSheetNum, tmPageInfo(i).tmFlagSelectedPaper, FlagLayoutUsed) = False Then
                    Return False
                End If
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Fits one layout into tmStyle's six sheet slots. The cell count is tmTatenum × tmYokonum from
    ''' tempStyle; for example, 2×3 gives 6. A tmStyle slot of the same layout and paper with the
    ''' same count, such as 3×2, counts as a match.
    ''' </summary>
    Private Function AddtmStyle(ByVal tmLayoutStyle As Integer, ByVal tmSelectedPicSheetNum As Integer, ByVal tmFlagSelectedPaper As Integer, ByRef FlagLayoutUsed(,) As Boolean) As Boolean
        Dim FlagUsedSameLayout As Boolean
        Dim TotalLayoutNum As Integer
        Dim Tp As Boolean
        Dim k, i As Integer

        FlagUsedSameLayout = False
        Tp = False


        TotalLayoutNum = tempStyle(tmLayoutStyle, tmSelectedPicSheetNum, tmFlagSelectedPaper).tmTatenum * tempStyle(tmLayoutStyle, tmSelectedPicSheetNum, tmFlagSelectedPaper).tmYokonum

        'すでにレイアウト上で同じものがあれば追加しない．
        For k = 0 To 5
            If tmStyle(tmLayoutStyle, k, tmFlagSelectedPaper).tmTatenum * tmStyle(tmLayoutStyle, k, tmFlagSelectedPaper).tmYokonum = TotalLayoutNum Then
                FlagUsedSameLayout = True
                ' On a match in a different slot, tmPageInfo entries that point at the old sheet
                ' number are redirected to slot k, so pages keep a style with the same cell count.
                If k <> tmSelectedPicSheetNum Then
                    'レイアウトが一致するということは既に複数表示されている
                    For i = 0 To GetUbound(tmPageInfo, 0)
                        If tmPageInfo(i).tmLayoutStyle = tmLayoutStyle And tmPageInfo(i).tmSelectedPicSheetNum = tmSelectedPicSheetNum Then
                            tmPageInfo(i).tmSelectedPicSheetNum = k
                        End If
                    Next
                End If
                ' The style is copied into slot k only when tempPageInfo does not already use this
                ' pair. The match returns True either way.
                For i = 1 To GetUbound(tempPageInfo, 0)
                    If tempPageInfo(i).tmLayoutStyle = tmLayoutStyle And tempPageInfo(i).tmSelectedPicSheetNum = tmSelectedPicSheetNum Then
                        Tp = True
                        Exit For
                    End If
                Next i
                If Tp = False Then
                    'else make two different style
                    'そしてコピー
                    tmStyle(tmLayoutStyle, k, tmFlagSelectedPaper) = tempStyle(tmLayoutStyle, tmSelectedPicSheetNum, tmFlagSelectedPaper)
                    tmLayoutName(tmLayoutStyle, k, tmFlagSelectedPaper) = tempLayoutName(tmLayoutStyle, tmSelectedPicSheetNum, tmFlagSelectedPaper)
                End If

                Return True
            End If
        Next

        '1レイアウトが一致しないということはレイアウトが空いている
        If FlagUsedSameLayout = False Then
            'new layout so add this layout 
            For k = 0 To GetUbound(FlagLayoutUsed, 1)
                If FlagLayoutUsed(tmLayoutStyle, k) = False Then
                    'そしてコピー
                    tmStyle(tmLayoutStyle, k, tmFlagSelectedPaper) = tempStyle(tmLayoutStyle, tmSelectedPicSheetNum, tmFlagSelectedPaper)
                    tmLayoutName(tmLayoutStyle, k, tmFlagSelectedPaper) = tempLayoutName(tmLayoutStyle, tmSelectedPicSheetNum, tmFlagSelectedPaper)
                    FlagLayoutUsed(tmLayoutStyle, k) = True
                    Return True
                End If
            Next
            Return False
        End If

        Return False
    End Function

    ''' <summary>
    ''' Maps a combined flag from 0 to 9 to a size-and-orientation name. Even values are portrait
    ''' (縦) and odd values are landscape (横); for example, 3 gives "A3横". Out-of-range values give
    ''' an empty string.
    ''' </summary>
    Public Function GetPaperSizeAndOrientationFromFlagSelectedPaper(ByVal tmpFlagSelectedPaper As Integer) As String

        Select Case tmpFlagSelectedPaper
            Case 0
                Return "A4縦"
            Case 1
                Return "A4横"
            Case 2
                Return "A3縦"
            Case 3
                Return "A3横"
            Case 4
                Return "B4縦"
            Case 5
                Return "B4横"
            Case 6
                Return "B5縦"
            Case 7
                Return "B5横"
            Case 8
                Return "ユーザー定義縦"
            Case 9
                Return "ユーザー定義横"
        End Select

        Return String.Empty
    End Function

    ''' <summary>
    ''' The size comes from the first flag (0 to 4) and the orientation from the second: 0 means
    ''' portrait, any other value landscape. For example, (2, 1) gives "B4横". IIf returns Object,
    ''' which is converted to String at return.
    ''' </summary>
    Private Function GetPaperSizeAndOrientationFromFlagpaperSize(ByVal tmpFlagPaperSize As Integer, ByVal tmpTYFlag As Integer) As String
        Select Case tmpFlagPaperSize
            Case 0
                Return IIf(tmpTYFlag = 0, "A4縦", "A4横")
            Case 1
                Return IIf(tmpTYFlag = 0, "A3縦", "A3横")
            Case 2
                Return IIf(tmpTYFlag = 0, "B4縦", "B4横")
            Case 3
                Return IIf(tmpTYFlag = 0, "B5縦", "B5横")
            Case 4
                Return IIf(tmpTYFlag = 0, "ユーザー定義縦", "ユーザー定義横")
        End Select

        Return String.Empty
    End Function

    Private Function ReadAlbumDataPaperSize(ByVal VerName As String, ByVal tmpAlbumPath As String) As String
        Dim FileNumber As Integer
        Dim FileData As String
        Dim i As Integer
        Dim tmpPaperFlag As Integer
        Dim pos As Integer

        If IsVersionNameOver(VerName, "ProVer2.11.04", "") = True Then
            pos = 9
        ElseIf IsVersionNameOver(VerName, "ProVer1.01", "ProVer2.11.03") = True Then
            pos = 7
        Else
            pos = 6
        End If

        Try
            FileNumber = FreeFile()

            'エラーが発生する箇所
            FileOpen(FileNumber, tmpAlbumPath, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)

            For i = 1 To pos
                FileData = LineInput(FileNumber)
            Next

            ' Val turns a non-numeric or empty line into 0, which maps to "A4". Flags outside 0 to
            ' 4 fall through to an empty string.
            tmpPaperFlag = CInt(Val(LineInput(FileNumber)))  '5:紙サイズ(写真ごとも)
            ' The file is closed before the Select, so every successful return leaves it closed.
            FileClose(FileNumber)

            Select Case tmpPaperFlag
                Case 0
                    Return "A4"
                Case 1
                    Return "A3"
                Case 2
                    Return "B4"
                Case 3
                    Return "B5"
                Case 4
                    Return "ユーザー定義"
            End Select

        Catch
            ' Any failure, such as a missing file or reading past the end, closes the file number
            ' and returns an empty string.
            FileClose(FileNumber)
            Return String.Empty
        End Try

        Return String.Empty
    End Function

End Module
End Namespace

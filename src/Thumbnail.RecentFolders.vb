' Builds the numbered labels of the ordinary and album recent-folder menus, and handles picking or
' clearing their entries, next to a set of small toolbar, paint and hover handlers of the form.
' Opening either menu passes its stored path list to SetRecentFolder. Album paths come from column
' 0 of a two-dimensional list, so MakeOneDimensionArrayFromTwoDimensionArray flattens them first.
' Each recent-folder menu item's Tag holds the index that the click handlers use to read the same
' arrays back. Most handlers return at once while m_FlagDraw or m_FlagPrePrint is set, and most
' mouse-down handlers disable ToolBar2 and ToolBar3.
Option Strict Off
Option Explicit On

Imports FreePhotomasterPro.NET
Imports System.IO
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.FileIO
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Data.SqlClient
Imports Microsoft.Win32
Imports CustomTabControl

Namespace FreePhotomasterPro.NET
Partial Public Class Thumbnail
    Inherits System.Windows.Forms.Form

''' <summary>
''' Rebuilds the album recent-folder item labels from the current album list each time the parent
''' menu is clicked, so the texts reflect any change made since the last opening.
''' </summary>
Private Sub mnuAlbumFolder_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAlbumFolder.Click
    '****************************************
    ' ｱﾙﾊﾞﾑ最近使ったﾌｫﾙﾀﾞ ｸﾘｯｸ時の処理
    '****************************************
    If m_FlagDraw Then Exit Sub
    ' While a draw or pre-print pass is running, the labels are left as they were.
    If m_FlagPrePrint Then Exit Sub

    ' Filled by MakeOneDimensionArrayFromTwoDimensionArray, which ReDims it, so it needs no size
    ' here.
    Dim Folder() As String

    'ワン次元配列化
    MakeOneDimensionArrayFromTwoDimensionArray(Folder, strRecentAlbumFolderPath)
    ' True selects the album labelling, which shows the album name before the folder in
    ' parentheses.
    SetRecentFolder(mnuRecentAlbumFolder, Folder, True)
End Sub

''' <summary>
''' Does the same work as the click handler so the labels are also current when the dropdown opens
''' without a click.
''' </summary>
Private Sub mnuAlbumFolder_DropDownOpened(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAlbumFolder.DropDownOpened
    '***************************************************
    ' ｱﾙﾊﾞﾑ最近更新したﾌｫﾙﾀﾞ ドロップダウン オープン時処理
    '***************************************************
    If m_FlagDraw Then Exit Sub
    If m_FlagPrePrint Then Exit Sub

    Dim Folder() As String

    'ワン次元配列化
    MakeOneDimensionArrayFromTwoDimensionArray(Folder, strRecentAlbumFolderPath)
    ' Album labels are built from the flattened column 0 only.
    SetRecentFolder(mnuRecentAlbumFolder, Folder, True)
End Sub

''' <summary>
''' Ordinary recent folders are kept in a one-dimensional list, so no flattening is needed before
''' building labels.
''' </summary>
Private Sub mnuThumbNailFolder_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuThumbNailFolder.Click
    '****************************************
    ' 通常画面 最近使ったﾌｫﾙﾀﾞ ｸﾘｯｸ時の処理
    '****************************************
    If m_FlagDraw Then Exit Sub
    If m_FlagPrePrint Then Exit Sub

    ' False selects the plain labelling, where each item shows only its number and the shortened
    ' folder path.
    SetRecentFolder(Me.mnuRecentFolder, strRecentFolderPath, False)
End Sub

''' <summary>
''' Repeats the label rebuild on dropdown opening, matching the album menu's pair of handlers.
''' </summary>
Private Sub mnuThumbNailFolder_DropDownOpened(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuThumbNailFolder.DropDownOpened
    '***************************************************
    ' 通常画面 最近使ったﾌｫﾙﾀﾞ ドロップダウン オープン時処理
    '***************************************************
    If m_FlagDraw Then Exit Sub
    If m_FlagPrePrint Then Exit Sub

    SetRecentFolder(Me.mnuRecentFolder, strRecentFolderPath, False)
End Sub

    ''' <summary>
    ''' Copies column 0 of each row into a new one-dimensional array. The result has one element per
    ''' row, sized from GetUbound of the first dimension; column 1 and beyond are dropped.
    ''' </summary>
    Public Sub MakeOneDimensionArrayFromTwoDimensionArray(ByRef OneDimensionArray() As String, ByVal TwoDimensionArray(,) As String) '最近使用再現処理2
        '************************************************************
        '２次元配列を１次元配列に変換
        '************************************************************
        ReDim OneDimensionArray(GetUbound(TwoDimensionArray, 0))
        ' Bounded by the freshly sized array, which equals the row bound of the source, so every
        ' row is read once.
        For i As Integer = 0 To GetUbound(OneDimensionArray, 0)
            OneDimensionArray(i) = TwoDimensionArray(i, 0)
        Next
    End Sub

    ''' <summary>
    ''' Sets the Text of each non-Nothing menu item to "n." plus a shortened form of the matching
    ''' path, n counting from 1. Paths with few separators are shown whole; deeper ones keep the
    ''' part before the third separator, "･･･", and the last two folder levels. Empty entries show a
    ''' dash placeholder.
    ''' </summary>
    Public Sub SetRecentFolder(ByVal mnuFolder() As ToolStripMenuItem, ByVal tmpRecentFolderPath() As String, ByVal FlagAlbumFolder As Boolean) '最近使用再現
        '************************************************************
        '最近使用したﾌｫﾙﾀﾞ再現
        '************************************************************
        Dim rpt As Integer

        ' Nothing is relabelled before the main form has been shown, so the items keep their
        ' earlier texts.
        If m_MainFormShow = False Then Exit Sub
        ' Any exception inside the loop is swallowed by the empty Catch; it ends the pass, leaving
        ' the remaining items with their previous labels.
        Try

            ' The index runs over the path list, so mnuFolder must have at least as many elements
            ' as the list, or the out-of-range access ends the pass through the Catch.
            For i As Integer = 0 To GetUbound(tmpRecentFolderPath, 0)
                ' Items that were never created are skipped, and their paths are not shown
                ' anywhere.
                If mnuFolder(i) IsNot Nothing Then
                    ' Menu numbering is 1-based while the arrays are 0-based.
                    Dim Index1 As Integer = i + 1

                    Dim str1_3 As String
                    Dim str1_5 As String
                    Dim FindFlag As Integer
                    '-----------------------------------------
                    ' アドレス文字列作成
                    '-----------------------------------------
                    If FlagAlbumFolder = False Then
                        '通常

                        str1_3 = tmpRecentFolderPath(i)
                        ' Plain entries carry no album name part.
                        str1_5 = String.Empty

                        ' The threshold of separator count up to which a plain path is shown in
                        ' full; album paths use 3.
                        FindFlag = 4

                    Else
                        'アルバムの場合
                        If tmpRecentFolderPath(i) <> String.Empty Then

                            ' For an album entry the stored value is a file path, so its folder is
                            ' taken first and then reduced again by GetParentFolderPath before it
                            ' is shown.
                            str1_3 = IO.Path.GetDirectoryName(tmpRecentFolderPath(i))
                            str1_3 = GetParentFolderPath(str1_3)
                            ' The album name is the file name without extension, padded with one
                            ' space on each side so it sits apart from the number and the
                            ' parenthesised folder.
                            str1_5 = Space(1) & IO.Path.GetFileNameWithoutExtension(tmpRecentFolderPath(i)) & Space(1)

                        Else
                            str1_3 = String.Empty
                            str1_5 = String.Empty

                        End If

                        ' Albums allow one separator fewer than plain folders before shortening,
                        ' since the album name already lengthens the label.
                        FindFlag = 3

                    End If

                    ' An empty folder part, from an empty slot, falls through to the dash
                    ' placeholder at the end.
                    If str1_3 <> String.Empty Then
                        '-----------------------------------------
                        ' 共有フォルダの場合、スラッシュが三つある
                        ' 共有フォルダの三つ目の"\"の前の部分が短縮名称となる
                        '-----------------------------------------
                        'ネットドライブの場合、
                        ' 短縮名称の前にドライブ名がつく
                        '-----------------------------------------

                        '文字列"\"の数を算出
                        Dim start1 As Integer = 1
                        ' InStr is 1-based and returns 0 when the separator is not found, which
                        ' ends the loop; each hit moves the search start past it. For
                        ' "C:\Users\Me\Pictures\Trip\Day1" this counts 5.
                        Dim slashnum As Integer = 0
                        Do
                            rpt = InStr(start1, str1_3, m_strPathSeparatorChar)

                            If rpt > 0 Then
                                start1 = rpt + 1
                                slashnum += 1
                            End If
                        Loop While rpt > 0

                        '----------------------------------
                        'ルートの場合、最後の"\"はつける
                        '----------------------------------
                        If slashnum >= 2 Then
                            ' The count was taken before the trailing separator is removed, so
                            ' "C:\A\" counts 2 and becomes "C:\A", while a root such as "C:\"
                            ' counts 1 and keeps its separator.
                            If str1_3.Substring(str1_3.Length - 1, 1) = m_strPathSeparatorChar Then
                                str1_3 = str1_3.Substring(0, str1_3.Length - 1)
                            End If
                        End If

                        ' With the plain limit of 4, "C:\A\B\C" (3 separators) is shown whole;
                        ' anything deeper goes to the shortening branch.
                        If slashnum <= FindFlag Then
                            If FlagAlbumFolder = False Then
                                ' Plain label form, e.g. "1.C:\A\B\C".
                                mnuFolder(i).Text = Index1 & "." & str1_3
                            Else
                                ' Album label form: number, padded album name, then the folder in
                                ' parentheses.
                                mnuFolder(i).Text = Index1 & "." & str1_5 & "(" & str1_3 & ")"
                            End If
                        Else
                            'フォルダ深い
                            Dim str1_7 As String = String.Empty
                            ' str1_7 is the leading part with the ellipsis and str1_8 the trailing
                            ' part; either stays empty if its separators cannot be found.
                            Dim str1_8 As String = String.Empty
                            ' These hold 1-based InStr positions of the first three separators.
                            Dim rpt_first As Integer = 0
                            Dim rpt_second As Integer = 0
                            Dim rpt_third As Integer = 0

                            '--- 最初の"\"を探す
                            rpt_first = InStr(1, str1_3, m_strPathSeparatorChar)

                            If rpt_first > 0 Then
                                '---- 最初の"\"があったら次を探す
                                rpt_second = InStr(rpt_first + 1, str1_3, m_strPathSeparatorChar)

                                If rpt_second > 0 Then
                                    '--- 次の"\"があったら次を探す
                                    rpt_third = InStr(rpt_second + 1, str1_3, m_strPathSeparatorChar)

                                    If rpt_third > 0 Then
                                        ' Substring is 0-based, so length rpt_third - 1 keeps
                                        ' everything before the third separator. For
                                        ' "C:\Users\Me\Pictures\Trip\Day1" the third separator is
                                        ' at 12, giving "C:\Users\Me･･･".
                                        str1_7 = str1_3.Substring(0, rpt_third - 1) & "･･･"
                                    End If

                                End If

                            End If

                            ' The position variables are reused for a backward search, so they are
                            ' reset first.
                            rpt_first = 0
                            rpt_second = 0
                            ' InStrRev finds the last separator; searching again from just before
                            ' it finds the second-to-last one.
                            rpt_first = InStrRev(str1_3, m_strPathSeparatorChar)
                            If rpt_first <> 0 Then
                                rpt_second = InStrRev(str1_3, m_strPathSeparatorChar, rpt_first - 1)
                                If rpt_second <> 0 Then
                                    ' Keeps from the second-to-last separator to the end,
                                    ' including that separator. In the example the positions are
                                    ' 26 and 21, giving "\Trip\Day1", so the label becomes
                                    ' "1.C:\Users\Me･･･\Trip\Day1".
                                    str1_8 = str1_3.Substring(rpt_second - 1)
                                End If
                            End If

                            ' If either part could not be built, the label is taken from the drive
                            ' and folder name of the original entry instead of the two pieces.
                            If str1_7 = String.Empty Or str1_8 = String.Empty Then
                                'ネットドライブ？
                                If GetDriveType(tmpRecentFolderPath(i)) <> DriveType.Network Then

                                    Dim strShortName As String
                                    Dim strShortFolder As String
                                    Dim strShortDrive As String

                                    ' Built from the original list entry, not from the trimmed
                                    ' str1_3; its Name is the last path element.
                                    Dim d1 As DirectoryInfo = New DirectoryInfo(tmpRecentFolderPath(i))
                                    strShortFolder = d1.Name

                                    ' DriveInfo.Name is the drive root such as "C:\"; a path it
                                    ' cannot parse throws, which the outer Catch absorbs.
                                    Dim d2 As DriveInfo = New DriveInfo(tmpRecentFolderPath(i))
                                    strShortDrive = d2.Name

                                    ' Makes sure the drive text ends with the separator so the
                                    ' ellipsis follows a root such as "E:\".
                                    If strShortDrive.Substring(strShortDrive.Length - 1, 1) <> m_strPathSeparatorChar Then
                                        strShortDrive = strShortDrive & m_strPathSeparatorChar
                                    End If

                                    If strShortFolder <> String.Empty Then
                                        ' For example drive "D:\" and folder "Trip" give
                                        ' "D:\･･･Trip".
                                        strShortName = strShortDrive + "･･･" + strShortFolder
                                        If FlagAlbumFolder = False Then
                                            mnuFolder(i).Text = Index1 & "." & strShortName
                                        Else
                                            mnuFolder(i).Text = Index1 & "." & str1_5 & "(" & strShortName & ")"
                                        End If
                                    Else
                                        '外付けドライブE の表示を E:\ にする
                                        If FlagAlbumFolder = False Then
                                            ' When the entry yields no folder name, only the drive
                                            ' root is shown.
                                            mnuFolder(i).Text = Index1 & "." & strShortDrive
                                        Else
                                            mnuFolder(i).Text = Index1 & "." & str1_5 & "(" & strShortDrive & ")"
                                        End If
                                    End If

                                Else
                                    If FlagAlbumFolder = False Then
                                        ' Network fallback keeps the full trimmed path in the
                                        ' label.
                                        mnuFolder(i).Text = Index1 & "." & str1_3
                                    Else
                                        mnuFolder(i).Text = Index1 & "." & str1_5 & "(" & str1_3 & ")"
                                    End If
                                End If
                            Else

                                If FlagAlbumFolder = False Then
                                    ' Joins the leading part with its ellipsis and the trailing
                                    ' two levels; str1_8 starts with a separator, so the two join
                                    ' cleanly.
                                    mnuFolder(i).Text = Index1 & "." & str1_7 & str1_8
                                Else
                                    mnuFolder(i).Text = Index1 & "." & str1_5 & "(" & str1_7 & str1_8 & ")"
                                End If

                            End If
                        End If
                    Else
                        '-----
                        mnuFolder(i).Text = Index1 & "." & Space(5) & "-----"
                    End If
                End If
            Next

        Catch ex As Exception
        End Try
    End Sub
    
    ''' <summary>
    ''' Empties every album recent-folder slot and then lets SetComboAddress refresh from the
    ''' cleared lists. Besides the draw and pre-print flags, it also refuses while an album save,
    ''' open or read is busy, so the lists are not cleared under an album operation.
    ''' </summary>
    Private Sub mnuRecentAlbumFolderReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        '****************************************
        ' ｱﾙﾊﾞﾑ 最近使ったﾌｫﾙﾀﾞ クリア ｸﾘｯｸ時の処理
        '       ２００７．１２．２７
        '****************************************
        If m_FlagDraw Then Exit Sub
        If m_FlagPrePrint Then Exit Sub
        If m_FlagAlbumSaveOrOpenBusy Then Exit Sub
        If m_FlagReadAlbumDataBusy = True Then Exit Sub


        '再表示
        Application.DoEvents()

        ' Both album columns and the virtual path are cleared at the same index, so
        ' strRecentAlbumVirtualPath must be at least as long as the album list's row count.
        For i As Integer = 0 To GetUbound(strRecentAlbumFolderPath, 0)
            strRecentAlbumFolderPath(i, 0) = String.Empty
            strRecentAlbumFolderPath(i, 1) = String.Empty
            strRecentAlbumVirtualPath(i) = String.Empty
        Next

        ' The cleared labels appear on the next menu opening, because the open handlers rebuild
        ' them.
        SetComboAddress()
    End Sub

    ''' <summary>
    ''' Opens the album stored at the index held in the clicked item's Tag. If the album file no
    ''' longer exists, it first tries to restore it through mFileSave; only when that fails does it
    ''' warn and stop.
    ''' </summary>
    Private Sub mnuRecentAlbumFolder_Click(ByVal sender As Object, ByVal e As System.EventArgs) '最近使ったフォルダを押した時の処理
        '****************************************
        ' ｱﾙﾊﾞﾑ 最近使ったﾌｫﾙﾀﾞ 押された時の処理
        '   2007.11.13
        '****************************************
        If m_FlagDraw Then Exit Sub
        If m_FlagPrePrint Then Exit Sub
        If m_FlagAlbumSaveOrOpenBusy Then Exit Sub
        ' Album opening is refused while another album save, open or read is in progress.
        If m_FlagReadAlbumDataBusy = True Then Exit Sub

        '再表示
        Application.DoEvents()

        Dim sel_index As Integer
        ' The Tag must hold a value CInt can convert to a valid row index of the album list.
        sel_index = CInt(DirectCast(sender, ToolStripMenuItem).Tag)

        ' Column 0 is the album file path; a missing file triggers the restore attempt instead of
        ' an immediate error.
        If Not My.Computer.FileSystem.FileExists(strRecentAlbumFolderPath(sel_index, 0)) Then

            'PMAファイルの置き場を含んでいるフォルダを抽出
            Dim AlbumFolderPath As String
            ' The restore is given the parent folder of the album file, not the file itself.
            AlbumFolderPath = GetParentFolderPath(strRecentAlbumFolderPath(sel_index, 0))

            ' False ends the handler with a warning; on True the code goes on to open the same
            ' stored path.
            If mFileSave.RestoreAlbumDataFromTempPhotomasterFolder(AlbumFolderPath, False) = False Then
                MessageBox.Show("このアルバムデータのパスが存在しません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

        End If
        ' Reached when the file exists or the restore reported success.
        ShowAlbumData(strRecentAlbumFolderPath(sel_index, 0))
    End Sub

    ''' <summary>
    ''' Empties every ordinary recent-folder slot and its virtual path, then lets SetComboAddress
    ''' refresh, with the same busy guards as the album reset.
    ''' </summary>
    Private Sub mnuRecentFolderReset_Click(ByVal sender As Object, ByVal e As System.EventArgs) '最近使ったフォルダをクリアする処理
        '****************************************
        ' ｱﾙﾊﾞﾑ以外で 最近使ったﾌｫﾙﾀﾞをクリア
        '   2011.01.04
        '****************************************
        If m_FlagDraw Then Exit Sub
        If m_FlagPrePrint Then Exit Sub
        If m_FlagAlbumSaveOrOpenBusy Then Exit Sub
        If m_FlagReadAlbumDataBusy Then Exit Sub

        '再表示
        Application.DoEvents()

        ' strRecentVirtualPath must be at least as long as strRecentFolderPath, since both are
        ' cleared at the same index.
        For i As Integer = 0 To GetUbound(strRecentFolderPath, 0)
            strRecentFolderPath(i) = String.Empty
            strRecentVirtualPath(i) = String.Empty
        Next

        ' Labels are rebuilt from the emptied list the next time the menu opens.
        SetComboAddress()

    End Sub

    ''' <summary>
    ''' Selects the stored folder in the folder tree when its item is clicked, using the virtual
    ''' path kept alongside the real path at the same index.
    ''' </summary>
    Private Sub mnuRecentFolder_Click(ByVal sender As Object, ByVal e As System.EventArgs) '最近使ったフォルダを押した時の処理
        '****************************************
        ' 通常表示 最近使ったﾌｫﾙﾀﾞ 押された時の処理
        '   2007.11.13
        '****************************************
        Dim SelIndex As Integer
        ' The Tag is read before the busy checks, so a Tag that cannot be converted raises here
        ' even while drawing.
        SelIndex = CInt(DirectCast(sender, ToolStripMenuItem).Tag)

        If m_FlagDraw Then Exit Sub
        If m_FlagPrePrint Then Exit Sub
        ' Does nothing while tab index 1 is selected.
        If TabControl1.SelectedIndex = 1 Then Exit Sub

        ' From here on any runtime error skips to the next statement, so the flag reset after
        ' TV1DoSelect still runs if that call fails.
        On Error Resume Next
        Dim FolderPath As String
        Dim TmpVirtualFolder As String
        Dim VirtualFolder As String

        FolderPath = strRecentFolderPath(SelIndex)

        ' An empty slot, shown as the dash placeholder, does nothing when clicked.
        If FolderPath = String.Empty Then Exit Sub
        ' The real folder is checked for existence, but selection below uses the virtual path.
        If Not DirectoryExists(FolderPath) Then
            MessageBox.Show("'" & Space(1) & FolderPath & Space(1) & "'" & "が見つかりません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        Application.DoEvents()
        ' Raised only for the duration of TV1DoSelect, so code reacting to the tree selection can
        ' tell it was made by code.
        m_FlagFolderSelectedByCode = True

        TmpVirtualFolder = strRecentVirtualPath(SelIndex)
        VirtualFolder = TmpVirtualFolder

        ' The tree is driven by the virtual path, which can differ in form from the real folder
        ' path checked above.
        TV1DoSelect(VirtualFolder, True, False)

        m_FlagFolderSelectedByCode = False
    End Sub

    Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) '終了
        'DoEventsで各処理を受け付ける
        Application.DoEvents()
        ' Closing goes through the form's normal close events rather than ending the process
        ' directly.
        Close()   'フォームをアンロードする
    End Sub

    ''' <summary>
    ''' Switches to the width-based view only by checking Option1; the change itself is carried by
    ''' that radio button.
    ''' </summary>
    Private Sub mnuByPageWidth_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) '幅で見る左右にスクロール
        'メニューを横に見る
        If m_FlagDraw Then Exit Sub
        If m_FlagPrePrint Then Exit Sub
        'DoEventsで各処理を受け付ける
        Application.DoEvents()
        ' Checking a radio button unchecks the others in its group, so Option2 is cleared.
        Option1.Checked = True
    End Sub

    ''' <summary>
    ''' Mirror of the width handler, switching to the height-based view through Option2.
    ''' </summary>
    Private Sub mnuByPageHeight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) '高さで見る上下にスクロール
        'メニューを縦に見る
        If m_FlagDraw Then Exit Sub
        If m_FlagPrePrint Then Exit Sub
        'DoEventsで各処理を受け付ける
        Application.DoEvents()
        Option2.Checked = True
    End Sub

    Private Sub 写真追加_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) '写真追加ボタンの絵を書く
        ' All drawing of this button is delegated, with the sender as the target control.
        Draw写真追加Image(sender, e.Graphics)
    End Sub

    Private Sub 写真追加_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The hover flag lives on cAlbum1 so the drawing routine can read it; Refresh repaints at
        ' once so the hover look appears without waiting.
        cAlbum1.m_Flag写真追加MouseOn = True
        DirectCast(sender, Button).Refresh()
    End Sub

    Private Sub 写真追加_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Clearing the flag and repainting restores the normal look when the pointer leaves.
        cAlbum1.m_Flag写真追加MouseOn = False
        DirectCast(sender, Button).Refresh()
    End Sub

    Private Sub 写真追加_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    End Sub

    Private Sub BackPanel4_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' -1 marks that the pointer is over no tab.
        m_MouseOnTabIndex = -1
    End Sub

    ''' <summary>
    ''' Opens the format dialog for inserting shooting date and similar information, after hiding
    ''' the colour panel and recording that the call comes from the album side.
    ''' </summary>
    Private Sub 撮影日等の挿入削除ToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 撮影日等の挿入削除ToolStripButton2.Click
        '****************************************
        ' 撮影日時等の情報挿入ツールバーを押した時
        '****************************************
        If m_FlagPrePrint Then Exit Sub
        If m_FlagDraw Then Exit Sub

        PanelColorVisibleFalse()

        ' Set before the modal dialog opens so the dialog sees the album caller.
        m_SATUEIBICallFrom = PictureFrom.MM_FromAlbum

        ' ShowDialog blocks until the dialog is closed.
        frmCommentInfoPicInfoFormat.ShowDialog()
    End Sub

    Private Sub 写真追加_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' This pair of calls is repeated in every mouse-down handler below, disabling both
        ' toolbars as soon as a button is pressed, before its click runs.
        ToolBar2_Enabled_False()
        '2011.01.001
        ToolBar3_Enabled_False()
    End Sub

    Private Sub btnForward_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnForward.MouseDown

        ToolBar2_Enabled_False()
        '2011.01.001
        ToolBar3_Enabled_False()
    End Sub

    Private Sub btnBackWard_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnBackWard.MouseDown

        ToolBar2_Enabled_False()
        '2011.01.001
        ToolBar3_Enabled_False()
    End Sub

    Private Sub btnFirstPage_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnFirstPage.MouseDown

        ToolBar2_Enabled_False()
        '2011.01.001
        ToolBar3_Enabled_False()
    End Sub

    Private Sub btnLastPage_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnLastPage.MouseDown

        ToolBar2_Enabled_False()
        '2011.01.001
        ToolBar3_Enabled_False()
    End Sub

    Private Sub btnBreak_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        ToolBar2_Enabled_False()
        '2011.01.001
        ToolBar3_Enabled_False()
    End Sub

    Private Sub btnSmaller_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        ToolBar2_Enabled_False()
        '2011.01.001
        ToolBar3_Enabled_False()
    End Sub

    Private Sub btnBigger_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ToolBar2_Enabled_False()
        '2011.01.001
        ToolBar3_Enabled_False()
    End Sub

    Private Sub btnPageAdd_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnPageAdd.MouseDown

        ToolBar2_Enabled_False()
        '2011.01.001
        ToolBar3_Enabled_False()
    End Sub
    Private Sub btnPageDelete_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnPageDelete.MouseDown

        ToolBar2_Enabled_False()
        '2011.01.001
        ToolBar3_Enabled_False()
    End Sub

    Private Sub btnTurnPage_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnTurnPage.MouseDown

        ToolBar2_Enabled_False()
        '2011.01.001
        ToolBar3_Enabled_False()
    End Sub

    Private Sub btnPageIndicate_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnPageIndicate.MouseDown

        ToolBar2_Enabled_False()
        '2011.01.001
        ToolBar3_Enabled_False()
    End Sub

    Private Sub btnPageInsert_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnPageInsert.MouseDown

        ToolBar2_Enabled_False()
        '2011.01.001
        ToolBar3_Enabled_False()
    End Sub

    Private Sub レイアウト既定登録_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles レイアウト既定登録.MouseDown

        ToolBar2_Enabled_False()
        '2011.01.001
        ToolBar3_Enabled_False()
    End Sub

    Private Sub レイアウト設定_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles レイアウト設定.MouseDown

        ToolBar2_Enabled_False()
        '2011.01.001
        ToolBar3_Enabled_False()
    End Sub

    Private Sub BackPanel3_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        ' Panel presses also hide the colour panel before disabling the toolbars.
        PanelColorVisibleFalse()
        ToolBar2_Enabled_False()
        '2011.01.001
        ToolBar3_Enabled_False()
    End Sub

    Private Sub BackPanel6_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        PanelColorVisibleFalse()
        ToolBar2_Enabled_False()
        '2011.01.001
        ToolBar3_Enabled_False()
    End Sub

    Private Sub btnSaveAs_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnSaveAs.MouseDown

        ToolBar2_Enabled_False()
        '2011.01.001
        ToolBar3_Enabled_False()
    End Sub

    ''' <summary>
    ''' Enabled state is shown by colour: an RGB value converted through cAlbum2.ToColor when
    ''' enabled, the system control colour when disabled.
    ''' </summary>
    Private Sub btnSaveAs_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSaveAs.EnabledChanged
        If DirectCast(sender, Button).Enabled = True Then
            ' RGB packs red into the low byte of an Integer, which is why it passes through
            ' ToColor rather than being used as a Color.
            DirectCast(sender, Button).BackColor = cAlbum2.ToColor(RGB(255, 255, 128))
        Else
            DirectCast(sender, Button).BackColor = System.Drawing.SystemColors.Control
        End If
    End Sub

    Private Sub btnSave_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSave.EnabledChanged
        If DirectCast(sender, Button).Enabled = True Then
            DirectCast(sender, Button).BackColor = cAlbum2.ToColor(RGB(255, 255, 128))
        Else
            DirectCast(sender, Button).BackColor = System.Drawing.SystemColors.Control
        End If
    End Sub

    Private Sub btnRead_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRead.EnabledChanged
        If DirectCast(sender, Button).Enabled = True Then
            ' The read button uses its own RGB value, but the same disabled colour as the others.
            DirectCast(sender, Button).BackColor = cAlbum2.ToColor(RGB(255, 170, 255))
        Else
            DirectCast(sender, Button).BackColor = System.Drawing.SystemColors.Control
        End If
    End Sub

    Private Sub btnDelete_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDelete.EnabledChanged
        If DirectCast(sender, Button).Enabled = True Then
            ' The delete button shows plain white when enabled.
            DirectCast(sender, Button).BackColor = Color.White
        Else
            DirectCast(sender, Button).BackColor = System.Drawing.SystemColors.Control
        End If
    End Sub

    Private Sub btnSave_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnSave.MouseDown

        ToolBar2_Enabled_False()
        '2011.01.001
        ToolBar3_Enabled_False()
    End Sub

    Private Sub btnRead_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnRead.MouseDown

        ToolBar2_Enabled_False()
        '2011.01.001
        ToolBar3_Enabled_False()
    End Sub

    Private Sub btnDelete_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnDelete.MouseDown

        ToolBar2_Enabled_False()
        '2011.01.001
        ToolBar3_Enabled_False()
    End Sub

    Private Sub btnRefresh1_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        ToolBar2_Enabled_False()
        '2011.01.001
        ToolBar3_Enabled_False()
    End Sub

    Private Sub btnRefresh2_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        ToolBar2_Enabled_False()
        '2011.01.001
        ToolBar3_Enabled_False()
    End Sub

    Private Sub btnNewFolder_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        ToolBar2_Enabled_False()
        '2011.01.001
        ToolBar3_Enabled_False()
    End Sub

    Private Sub CheckFavorite_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        ToolBar2_Enabled_False()
        '2011.01.001
        ToolBar3_Enabled_False()
    End Sub

    Private Sub CheckAlbumFavorite_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        ToolBar2_Enabled_False()
        '2011.01.001
        ToolBar3_Enabled_False()
    End Sub

    Private Sub 表紙設定_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles 表紙設定.MouseDown

        ToolBar2_Enabled_False()
        '2011.01.001
        ToolBar3_Enabled_False()
    End Sub

    Private Sub コメント入力_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles コメント入力.MouseDown

        ToolBar2_Enabled_False()
        '2011.01.001
        ToolBar3_Enabled_False()
    End Sub

    Private Sub Excel保存_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Excel保存.MouseDown

        ToolBar2_Enabled_False()
        '2011.01.001
        ToolBar3_Enabled_False()
    End Sub

    Private Sub TabPage2_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        PanelColorVisibleFalse()
        ToolBar2_Enabled_False()
        '2011.01.001
        ToolBar3_Enabled_False()
    End Sub

    Private Sub Panel1_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel1.MouseDown

        PanelColorVisibleFalse()
        ToolBar2_Enabled_False()
        '2011.01.001
        ToolBar3_Enabled_False()
    End Sub

    Private Sub Panel2_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel2.MouseDown

        PanelColorVisibleFalse()
        ToolBar2_Enabled_False()
        '2011.01.001
        ToolBar3_Enabled_False()
    End Sub

    ''' <summary>
    ''' Scans pictures 1 through LastPicNum and reports as soon as a title or comment is empty in
    ''' one of its plain and RTF forms but not in the other; element 0 is never checked.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim i As Integer
        For i = 1 To LastPicNum
            ' Only a one-sided empty pair counts; both empty or both filled passes.
            If RTFTitleArray(i) = String.Empty _
                And TitleArray(i) <> String.Empty Then
                MessageBox.Show("見つかりました", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            If RTFTitleArray(i) <> String.Empty And TitleArray(i) = String.Empty Then
                MessageBox.Show("見つかりました", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            ' Comments are checked the same way as titles, after the title checks for the same
            ' picture.
            If RTFCommentArray(i) = String.Empty _
                And CommentArray(i) <> String.Empty Then
                MessageBox.Show("見つかりました", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            If RTFCommentArray(i) <> String.Empty And CommentArray(i) = String.Empty Then
                MessageBox.Show("見つかりました", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
        Next i
        ' Reached only when every picture in range has matching title and comment pairs, or when
        ' LastPicNum is below 1.
        MessageBox.Show("見つかりませんでした", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

    End Sub

    Private Sub Frame1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Frame1.Paint
        ' The group box border is drawn by cAlbum1 on the paint Graphics of each frame.
        cAlbum1.GroupBoxDraw3DStyle(Frame1, e.Graphics)

    End Sub


    Private Sub Frame2_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        cAlbum1.GroupBoxDraw3DStyle(Frame2, e.Graphics)
    End Sub

    Private Sub Frame4_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Frame4.Paint
        cAlbum1.GroupBoxDraw3DStyle(Frame4, e.Graphics)
    End Sub


    Private Sub 詳細表示ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Nothing opens when no pictures are loaded, and no second copy opens while one is already
        ' shown.
        If LastPicNum = 0 Then Exit Sub
        If IsFormShown("frmAlbumThumbnail") Then Exit Sub
        ' Passing Me makes this form the owner, so the detail window stays above it and minimizes
        ' with it.
        frmAlbumThumbnail.Show(Me)

    End Sub
End Class
End Namespace

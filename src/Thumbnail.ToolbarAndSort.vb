' Handles the Thumbnail form's toolbar buttons, its window messages and the sorting of the
' thumbnail list. The toolbar handlers return early while pre-print or other busy flags are set.
' They then clear the panel colours, record m_FlagMode and rebuild the layout through
' ScreenChange, ViewerChange or OnlyAlbumShow. Sort requests from the menus, the two combo boxes
' and SortStart store the order in cPublicVar.m_FlagSortOrder and the method in m_SortMethodType,
' resync the controls with CheckMenuSortBy and call DoSort. DoSort picks a SortBy wrapper, which
' reorders the folder and file ranges of Q and repaints PicPanel from the off-screen image.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices
Imports CustomTabControl
Imports FreePhotomasterPro.NET.cAlbumLayout
Imports FreePhotomasterPro.NET.cDrawPicture
Imports FreePhotomasterPro.NET.cFileSort
Imports FreePhotomasterPro.NET.cNewFolder
Imports FreePhotomasterPro.NET.cPublicVar
Imports FreePhotomasterPro.NET.mDeviceChange

Namespace FreePhotomasterPro.NET
Partial Public Class Thumbnail
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Steps VirtualFolderPoint forward through ThumbNailpidlFQ and selects that folder in the
    ''' tree. Example: with an upper bound of 3 and the pointer at 2, the pointer becomes 3, the
    ''' forward button is disabled and the back button enabled. From 3 the pointer would become 4,
    ''' fail the bound check and be clamped back to 3.
    ''' </summary>
    Private Sub 進むButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 進むButton1.Click
        Dim ThumbNailFolder As String
        'Virtual Folder
        If m_FlagPrePrint = True Then Exit Sub
        If cPublicVar.m_FlagAlbumSaveOrOpenBusy = True Then Exit Sub

        PanelColorVisibleFalse()

        ToolStrip1.Refresh()

        VirtualFolderPoint = VirtualFolderPoint + 1
        If VirtualFolderPoint <= GetUbound(ThumbNailpidlFQ, 0) Then
            If VirtualFolderPoint = GetUbound(ThumbNailpidlFQ, 0) Then
                進むButton1.Enabled = False
            End If
            戻るButton1.Enabled = True

            ' An empty result skips the separator and existence checks and goes straight to the
            ' selection. The Substring call inside depends on this non-empty test.
            ThumbNailFolder = GetPathFromPIDL(CInt(ThumbNailpidlFQ(VirtualFolderPoint)))
            If ThumbNailFolder <> vbNullString Then
                If ThumbNailFolder.Substring(ThumbNailFolder.Length - 1, 1) <> cPublicVar.m_strPathSeparatorChar Then
                    ThumbNailFolder = String.Concat(ThumbNailFolder, cPublicVar.m_strPathSeparatorChar)
                End If
                If cAlbum1.DirectoryExists(ThumbNailFolder) = False Then
                    Exit Sub
                End If
            End If

            ' FlagDoUnDoFunction is True only while TV1DoSelect runs, so code reached from that
            ' selection can tell it was made by this forward step.
            FlagDoUnDoFunction = True
            Dim name As String = GetPIDLNames(ThumbNailpidlFQ(VirtualFolderPoint))
            TV1DoSelect(name, True, False)
            FlagDoUnDoFunction = False
        Else
            ' Past the end the pointer is clamped to the last index, so repeated clicks cannot
            ' move it beyond the list.
            VirtualFolderPoint = GetUbound(ThumbNailpidlFQ, 0)
            進むButton1.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Returns the text after the last m_strTVPathSeparatorChar, the whole string when there is no
    ''' separator, and an empty string for empty input. A path ending in the separator also gives an
    ''' empty string, because Substring starts just past the last character.
    ''' </summary>
    Private Function GetVirtualFolderName(ByVal strVirtualFolderPath As String) As String
        Dim myPos As Integer
        GetVirtualFolderName = ""

        If strVirtualFolderPath = vbNullString Then Exit Function

        myPos = strVirtualFolderPath.LastIndexOf(m_strTVPathSeparatorChar)
        If myPos >= 0 Then
            GetVirtualFolderName = strVirtualFolderPath.Substring(myPos + 1)
        Else
            GetVirtualFolderName = strVirtualFolderPath
        End If
        Exit Function
    End Function

    ''' <summary>
    ''' Switches to thumbnail mode. The mode handlers below share one sequence: refuse while
    ''' pre-print or album save/open runs, clear the panel colours, re-enable menu commands and
    ''' close frmAlbum, the form the split mode opens. They then record the mode, check its toolbar
    ''' button and rebuild the layout.
    ''' </summary>
    Private Sub サムネイル主体モードToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim intMode As Integer
        If m_FlagPrePrint = True Then Exit Sub
        If cPublicVar.m_FlagAlbumSaveOrOpenBusy = True Then Exit Sub

        PanelColorVisibleFalse()

        MenuCommandEnableChange(True)

        If cAlbum1.IsFormShown("frmAlbum") = True Then
            frmAlbum.Close()
        End If

        m_FlagMode = AlbumModeSelection.ThumbnailMode
        SetToolbar1FlagModeChecked(m_FlagMode)

        ' FlagResize is True only while ScreenChange runs, so code reached from the relayout can
        ' see that a mode change is in progress.
        FlagResize = True
        ScreenChange(True)
        FlagResize = False
    End Sub

    ''' <summary>
    ''' Same sequence as the thumbnail mode handler, selecting StandardMode.
    ''' </summary>
    Private Sub 標準モードToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim intMode As Integer
        If m_FlagPrePrint = True Then Exit Sub
        If cPublicVar.m_FlagAlbumSaveOrOpenBusy = True Then Exit Sub

        PanelColorVisibleFalse()

        MenuCommandEnableChange(True)

        If cAlbum1.IsFormShown("frmAlbum") = True Then
            frmAlbum.Close()
        End If

        m_FlagMode = AlbumModeSelection.StandardMode
        SetToolbar1FlagModeChecked(m_FlagMode)

        FlagResize = True
        ScreenChange(True)
        FlagResize = False
    End Sub

    ''' <summary>
    ''' Unlike the other mode handlers, this one lays out through ViewerChange instead of
    ''' ScreenChange. It disables btnNewFolder and refreshes it at once, so the disabled state shows
    ''' before the relayout.
    ''' </summary>
    Private Sub フォルダ欄とサムネイル欄のみ表示ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim intMode As Integer
        If m_FlagPrePrint = True Then Exit Sub
        If cPublicVar.m_FlagAlbumSaveOrOpenBusy = True Then Exit Sub

        PanelColorVisibleFalse()

        MenuCommandEnableChange(True)

        If cAlbum1.IsFormShown("frmAlbum") = True Then
            frmAlbum.Close()
        End If

        m_FlagMode = AlbumModeSelection.ViewerMode
        SetToolbar1FlagModeChecked(m_FlagMode)

        btnNewFolder.Enabled = False
        btnNewFolder.Refresh()
        Call ViewerChange(True)
    End Sub

    ''' <summary>
    ''' Same sequence, selecting FolderThumbnailUpDownMode.
    ''' </summary>
    Private Sub フォルダ欄とサムネイル欄を上下に表示ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If m_FlagPrePrint = True Then Exit Sub
        If cPublicVar.m_FlagAlbumSaveOrOpenBusy = True Then Exit Sub

        PanelColorVisibleFalse()

        MenuCommandEnableChange(True)

        If cAlbum1.IsFormShown("frmAlbum") = True Then
            frmAlbum.Close()
        End If

        m_FlagMode = AlbumModeSelection.FolderThumbnailUpDownMode
        SetToolbar1FlagModeChecked(m_FlagMode)

        FlagResize = True
        ScreenChange(True)
        FlagResize = False
    End Sub


    ''' <summary>
    ''' Same sequence, selecting AlbumMode.
    ''' </summary>
    Private Sub アルバム主体モードToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim intMode As Integer
        If m_FlagPrePrint = True Then Exit Sub
        If cPublicVar.m_FlagAlbumSaveOrOpenBusy = True Then Exit Sub

        PanelColorVisibleFalse()

        MenuCommandEnableChange(True)

        If cAlbum1.IsFormShown("frmAlbum") = True Then
            frmAlbum.Close()
        End If

        m_FlagMode = AlbumModeSelection.AlbumMode
        SetToolbar1FlagModeChecked(m_FlagMode)

        FlagResize = True
        ScreenChange(True)
        FlagResize = False
    End Sub

    ''' <summary>
    ''' Also refuses while m_FlagDraw is set, and builds its layout through OnlyAlbumShow rather
    ''' than ScreenChange.
    ''' </summary>
    Private Sub アルバム欄全表示ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If m_FlagPrePrint = True Then Exit Sub
        If m_FlagDraw = True Then Exit Sub
        If cPublicVar.m_FlagAlbumSaveOrOpenBusy = True Then Exit Sub

        PanelColorVisibleFalse()

        MenuCommandEnableChange(True)

        If cAlbum1.IsFormShown("frmAlbum") = True Then
            frmAlbum.Close()
        End If
        m_FlagMode = AlbumModeSelection.OnlyAlbumMode
        SetToolbar1FlagModeChecked(m_FlagMode)
        OnlyAlbumShow()
    End Sub

    ''' <summary>
    ''' Opens the split album layout. It closes the image view and any panorama form, keeps the
    ''' current mode in emOldFlagMode before replacing it, switches to AlbumSplitMode and shows
    ''' frmAlbum next to the viewer layout.
    ''' </summary>
    Private Sub アルバム欄分割表示ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim I, kosu, kosu1, kosu2 As Integer

        If m_FlagPrePrint = True Then Exit Sub
        If cPublicVar.m_FlagAlbumSaveOrOpenBusy = True Then Exit Sub

        PanelColorVisibleFalse()

        cAlbum1.ImageViewClose()
        If cAlbum1.IsFormShown("frmMakePanorama") Then
            frmMakePanorama.Close()
        End If

        If FlagFirstLayoutChanged Then
            Dim FirstDrawNum, LastDrawNum As Integer
            kosu2 = 0
            kosu1 = cPageAttribute.GetKosu(m_PageNumL)
            If LayoutType = LayoutPage.SinglePage Then
                FirstDrawNum = 0
                LastDrawNum = kosu1
            Else
                kosu2 = cPageAttribute.GetKosu(m_PageNumL + 1)
                Select Case m_PageNumL
                    Case 0
                        FirstDrawNum = kosu1
                        LastDrawNum = kosu2
                    Case m_TotalpageNum
                        FirstDrawNum = 0
                        LastDrawNum = kosu1
                    Case Else
                        FirstDrawNum = 0
                        LastDrawNum = kosu1 + kosu2
                End Select
            End If
        End If

        ' Menu commands are disabled here, where every other mode handler in this file enables
        ' them.
        MenuCommandEnableChange(False)
        emOldFlagMode = m_FlagMode
        m_FlagMode = AlbumModeSelection.AlbumSplitMode
        SetToolbar1FlagModeChecked(m_FlagMode)

        ' The first split-album menu item becomes the checked one and the second is cleared.
        mnuSplitAlbum(1).Checked = False
        mnuSplitAlbum(0).Checked = True

        btnNewFolder.Enabled = False
        btnNewFolder.Refresh()
        Call ViewerChange(True)

        ' Lets queued messages from ViewerChange, such as repaints, be processed before frmAlbum
        ' is shown.
        System.Windows.Forms.Application.DoEvents()

        frmAlbum.Show()
    End Sub

    Private Sub 撮影位置の表示ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 撮影位置の表示ToolStripButton1.Click
        '撮影位置の選択を行う
        If m_FlagPrePrint = True Then Exit Sub
        If m_FlagDraw = True Then Exit Sub
        PanelColorVisibleFalse()
        ' The dialog is modal, so this handler waits here until frmDisplaySelect closes.
        frmDisplaySelect.ShowDialog()
    End Sub

    Private Sub 動作設定ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        '動作設定を行う
        If m_FlagPrePrint = True Then Exit Sub
        If m_FlagDraw = True Then Exit Sub

        PanelColorVisibleFalse()

        ' Remembers the auto-rotation setting before the options dialog, because only a change to
        ' it calls for rebuilding the thumbnails. Clicking btnThumbNailRefresh reuses that
        ' button's own refresh path.
        Dim FlagNowRotation As Boolean = cPublicVar.m_FlagThumbNailAutoRotation
        frmOption.ShowDialog(Me)
        If FlagNowRotation <> cPublicVar.m_FlagThumbNailAutoRotation Then
            Call btnThumbNailRefresh.PerformClick()
        End If
    End Sub

    Private Sub ヘルプToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Panel colours are cleared before the busy checks here, so they are hidden even when the
        ' help request is refused.
        PanelColorVisibleFalse()
        If m_FlagDraw = True Then Exit Sub
        If m_FlagPrePrint = True Then Exit Sub
        'ヘルプファイルが無いときの処理
        If System.IO.File.Exists(cDrawPicture.m_HelpFilePath) = False Then
            System.Windows.Forms.MessageBox.Show("ヘルプファイルが見つかりません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Else
            ' DoEvents lets pending messages be handled before Help.ShowHelp opens the help file
            ' for this form.
            System.Windows.Forms.Application.DoEvents()
            System.Windows.Forms.Help.ShowHelp(Me, cDrawPicture.m_HelpFilePath)
        End If
    End Sub

    'Flag マウスのダブルクリックによる、キャプション・タイトル反転を防止
    'キャプション・タイトル反転(WndProc処理)防止処理
    <System.Security.Permissions.SecurityPermission(System.Security.Permissions.SecurityAction.LinkDemand, Flags:=System.Security.Permissions.SecurityPermissionFlag.UnmanagedCode)> Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        ' WPDNum receives the fresh portable-device count, which is compared with mWPD.m_WPDNum to
        ' decide whether the trees need refreshing.
        Dim WPDNum As Integer
        ' Everything before the base call sits in its own Try block. An error in this handling is
        ' dropped, and the message still reaches MyBase.WndProc below.
        Try
            'キャプションがダブルクリックされたので
            'ウィンドウを反転されないようにCPUにその処理を
            '投げるよう仕向ける
            'フォームのタイトルバーで, マウスボタンが押されたことを示す
            If (m.Msg = &HA1) AndAlso m.WParam.ToInt32 = HTCAPTION Then
                'キャプションターイトルはマウスダウン中
                FlagCaptionTitleMouseDown = True
            End If

            'フォームのタイトルバーで, マウスボタンが押されたことを示す
            If (m.Msg = &HA1) AndAlso m.WParam.ToInt32 <> HTCAPTION Then
                'キャプションターイトルはマウスダウン中ではないので
                'キャプションダブルクリック制御解除
                FlagCaptionTitleMouseDown = False
            End If


            'お使いのコンピュータのデバイスが変更された場合、Windowsはシステムメッセージを送信します。
            'Windows Formsにおいて、これはWndProcメソッドのオーバーライドで受けることができます。

            'Windows Formsは、WndProcメソッドをオーバーライドすることで、Windowsメッセージを受信す「前に」メッセージをチェックすることが出来ます。
            Select Case m.Msg
                ' Message &H86 is passed on to frmAlbumThumbnail with the same WParam while that
                ' form is open. m_Flag_now_nc_activing is set during the SendMessage, so a nested
                ' call into this method does not forward again. The flag is cleared afterwards in
                ' either case.
                Case Is = &H86
                    If cAlbum1.IsFormShown("frmAlbumThumbnail") = True Then
                        If cPublicVar.m_Flag_now_nc_activing = False Then
                            cPublicVar.m_Flag_now_nc_activing = True
                            cAlbum1.SendMessage(frmAlbumThumbnail.Handle.ToInt32, &H86, CInt(m.WParam), CInt(IntPtr.Zero))
                        End If
                        cPublicVar.m_Flag_now_nc_activing = False
                    End If

                ' Device changes are handled only when m_FlagDeviceChange is set and the
                ' thumbnails have finished showing. Before that, the message goes straight to the
                ' base class.
                Case Is = cPublicVar.WM_DEVICECHANGE
                    If cPublicVar.m_FlagDeviceChange = True Then
                        If FlagThumbNailShowCompleted = False Then Exit Select
                        Dim parameters As mDeviceChange.DEV_BROADCAST_VOLUME = New mDeviceChange.DEV_BROADCAST_VOLUME()
                        ' A non-zero LParam points to a broadcast header, copied into a
                        ' DEV_BROADCAST_VOLUME so its device type can be read. Only volume
                        ' arrivals and completed volume removals refresh the trees.
                        If m.LParam.ToInt32 <> 0 Then
                            cAPIFunctions.CopyMemoryDEV_BROADCAST_VOLUME(parameters, m.LParam.ToInt32, Marshal.SizeOf(GetType(mDeviceChange.DEV_BROADCAST_VOLUME)))
                            Select Case parameters.dbcv_devicetype
                                'デバイスの種類がボリューム（ドライブ関連）の処理
                                Case DEVICE_TYPES.VOLUME
                                    Select Case m.WParam.ToInt32
                                        Case DBT_DEVICEARRIVAL
                                            'ボリュームが挿入された
                                            TreeViewRefresh()
                                        Case DBT_DEVICEREMOVECOMPLETE
                                            'ボリュームが取り除かれた
                                            TreeViewRefresh()
                                    End Select
                            End Select
                        Else
                            ' With a zero LParam and a non-zero WParam, the portable devices are
                            ' recounted. The trees are refreshed and the stored count updated only
                            ' when the count changed, for example from a stored 1 to a new count
                            ' of 2.
                            If m.WParam <> IntPtr.Zero Then
                                'LParamがIntPtr.Zeroになっており、
                                'wParamが0x8000（DBT_DEVICEARRIVAL）になっていれば、携帯電話を接続したのかもしれません。
                                '携帯電話以外の装置だと、lParamにバッファが渡されるそうです。携帯電話だった場合、
                                'lParamはnullになるのだそうです。
                                WPDNum = mWPD.RefreshWPDNum()
                                If mWPD.m_WPDNum <> WPDNum Then
                                    TreeViewRefresh()
                                    mWPD.m_WPDNum = WPDNum
                                End If
                            End If
                        End If
                    End If
            End Select

        Catch ex As Exception
        End Try

        ' The base call keeps normal window processing going, and any exception it raises is also
        ' dropped.
        Try
            MyBase.WndProc(m)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the folder trees after a device change. If Tv1 has no selection the method returns
    ''' at once, so Tv2 is not refreshed either. When the selected node is My Computer, True goes to
    ''' the refresh and the My Computer expansion is skipped. Otherwise the tree is refreshed and My
    ''' Computer is expanded again.
    ''' </summary>
    Private Sub TreeViewRefresh()
        Dim CompurterFlag As Boolean = False
        Dim objTemp As TreeNode = Tv1.SelectedNode
        If objTemp Is Nothing Then Exit Sub
        If objTemp.Text = cShItem.strMyComputer Then
            CompurterFlag = True
        Else
            CompurterFlag = False
        End If
        DoRefresh1(False, CompurterFlag)

        If CompurterFlag = False Then
            MyComputerExpand(Tv1)
        End If

        ' Tv2 takes part only when FlagNewTab1 is set, and follows the same rule as Tv1 through
        ' DoRefresh2.
        If FlagNewTab1 = True Then
            objTemp = Tv2.SelectedNode
            If objTemp Is Nothing Then Exit Sub
            If objTemp.Text = cShItem.strMyComputer Then
                CompurterFlag = True
            Else
                CompurterFlag = False
            End If
            DoRefresh2(False, CompurterFlag)
            If CompurterFlag = False Then
                MyComputerExpand(Tv2)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Looks only at the direct children of tv.RetRoot and stops at the first one whose text equals
    ''' cShItem.strMyComputer. A collapsed match is expanded and an expanded one is scrolled into
    ''' view. Nothing happens when there is no root, no child or no match.
    ''' </summary>
    Private Sub MyComputerExpand(ByVal tv As FreePhotomasterPro.NET.TV)
        Dim Nd As TreeNode
        'MyComputerに拡張する
        Dim objTemp As TreeNode = tv.RetRoot
        If objTemp Is Nothing Then Exit Sub

        Nd = objTemp.FirstNode
        If Nd Is Nothing Then Exit Sub

        Do
            If Nd.Text = cShItem.strMyComputer Then
                If Nd.IsExpanded = False Then
                    Nd.Expand()
                Else
                    Nd.EnsureVisible()
                End If
                Exit Do
            End If
            Nd = Nd.NextNode
        Loop While Not Nd Is Nothing
    End Sub

    ''' <summary>
    ''' Stores descending order (False) and re-sorts. Nothing happens while mnuThumbnail is
    ''' disabled, and DoEvents lets pending messages be handled before the sort.
    ''' </summary>
    Private Sub mnuByDec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuByDec.Click
        If m_FlagDraw = True Then Exit Sub
        If m_FlagPrePrint = True Then Exit Sub
        If mnuThumbnail.Enabled = False Then Exit Sub
        System.Windows.Forms.Application.DoEvents()
        cPublicVar.m_FlagSortOrder = False
        CheckMenuSortBy()
        DoSort()
    End Sub
    ''' <summary>
    ''' Ascending counterpart of mnuByDec_Click, storing True in m_FlagSortOrder.
    ''' </summary>
    Private Sub mnuByInc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuByInc.Click
        If m_FlagDraw = True Then Exit Sub
        If m_FlagPrePrint = True Then Exit Sub
        If mnuThumbnail.Enabled = False Then Exit Sub
        System.Windows.Forms.Application.DoEvents()
        cPublicVar.m_FlagSortOrder = True
        CheckMenuSortBy()
        DoSort()
    End Sub

    ''' <summary>
    ''' Index 0 of ComboSortOrder means ascending and any other index means descending, the same
    ''' mapping CheckMenuSortBy writes back. Changes are ignored until FlagThumbNailShowCompleted is
    ''' set.
    ''' </summary>
    Private Sub ComboSortOrder_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If m_FlagDraw = True Then Exit Sub
        If m_FlagPrePrint = True Then Exit Sub
        If FlagThumbNailShowCompleted = False Then Exit Sub
        If Me.ComboSortOrder.SelectedIndex = 0 Then
            cPublicVar.m_FlagSortOrder = True
        Else
            cPublicVar.m_FlagSortOrder = False
        End If

        Call CheckMenuSortBy()
        Call DoSort()
    End Sub

    ''' <summary>
    ''' The combo index is passed straight to SortStart, so the combo items must follow the
    ''' EnumSortMethod order.
    ''' </summary>
    Private Sub ComboSortItem_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If m_FlagDraw = True Then Exit Sub
        If m_FlagPrePrint = True Then Exit Sub
        If FlagThumbNailShowCompleted = False Then Exit Sub
        SortStart(Me.ComboSortItem.SelectedIndex)
    End Sub
    ''' <summary>
    ''' Each sort menu item carries its sort method number in Tag, which is read before the busy
    ''' checks.
    ''' </summary>
    Private Sub mnuSortItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim Index As Integer
        Index = CInt(DirectCast(sender, System.Windows.Forms.ToolStripMenuItem).Tag)
        If mnuThumbnail.Enabled = False Then Exit Sub
        If m_FlagDraw = True Then Exit Sub
        If m_FlagPrePrint = True Then Exit Sub
        System.Windows.Forms.Application.DoEvents()
        SortStart(Index)
    End Sub

    ''' <summary>
    ''' Maps the index onto EnumSortMethod, and any other value falls back to file-name order. The
    ''' choice is then reflected in the controls and applied.
    ''' </summary>
    Private Sub SortStart(ByVal Index As Integer)
        Select Case Index
            Case EnumSortMethod.mm_SortbyFileName   'ファイル名順
                m_SortMethodType = EnumSortMethod.mm_SortbyFileName
            Case EnumSortMethod.mm_SortbyPictureDate    '撮影日時順
                m_SortMethodType = EnumSortMethod.mm_SortbyPictureDate
            Case EnumSortMethod.mm_SortbyFileDate   'ファイル日時順
                m_SortMethodType = EnumSortMethod.mm_SortbyFileDate
            Case EnumSortMethod.mm_SortbyFileSize   'サイズ順
                m_SortMethodType = EnumSortMethod.mm_SortbyFileSize
            Case EnumSortMethod.mm_SortbyFileExt '種類順
                m_SortMethodType = EnumSortMethod.mm_SortbyFileExt
            Case EnumSortMethod.mm_SortNone 'ソートなし
                m_SortMethodType = EnumSortMethod.mm_SortNone
            Case Else
                m_SortMethodType = EnumSortMethod.mm_SortbyFileName
        End Select
        CheckMenuSortBy()
        Call DoSort()
    End Sub

    ''' <summary>
    ''' Turns all four sort controls on or off together.
    ''' </summary>
    Private Sub ControlSortEnableChange(ByVal blnWk As Boolean)
        Me.mnuSorting.Enabled = blnWk
        Me.mnuSortMethod.Enabled = blnWk
        Me.ComboSortItem.Enabled = blnWk
        Me.ComboSortOrder.Enabled = blnWk
    End Sub

    ''' <summary>
    ''' Makes the sort menus and combos show m_SortMethodType and m_FlagSortOrder. All item checks
    ''' are cleared first, so exactly one stays checked. A sort type beyond the last combo item is
    ''' reset to file name, for example 7 when there are six items, because it would be out of range
    ''' for SelectedIndex.
    ''' </summary>
    Private Sub CheckMenuSortBy()
        Dim I As Integer

        For I = 0 To GetUbound(mnuSortItem, 0)
            mnuSortItem(I).Checked = False
        Next I

        ' FlagCombo is True while the combos are set from code below, so handlers that check it
        ' can tell these changes from the user's.
        FlagCombo = True
        If CInt(m_SortMethodType) > (Me.ComboSortItem.Items.Count - 1) Then
            m_SortMethodType = EnumSortMethod.mm_SortbyFileName
        End If
        mnuSortItem(m_SortMethodType).Checked = True
        Me.ComboSortItem.SelectedIndex = m_SortMethodType

        If cPublicVar.m_FlagSortOrder = True Then
            mnuByInc.Checked = True
            mnuByDec.Checked = False
            ComboSortOrder.SelectedIndex = 0
        Else
            mnuByInc.Checked = False
            mnuByDec.Checked = True
            ComboSortOrder.SelectedIndex = 1
        End If

        ' Gives the focus back to PicPanel, but only when the panel is visible.
        If PicPanel.Visible = True Then
            PicPanel.Select()
        End If
        FlagCombo = False
    End Sub

    ''' <summary>
    ''' Dispatches on cPublicVar.m_SortMethodType and does nothing until FlagFormShown is set.
    ''' File-name order uses the logical comparer when m_SortString is MM_LogicalString and the
    ''' shell sort otherwise. The no-sort case goes through SortReset.
    ''' </summary>
    Public Sub DoSort()
        If FlagFormShown = False Then
            Exit Sub
        End If

        Select Case cPublicVar.m_SortMethodType
            Case EnumSortMethod.mm_SortbyFileName   'ファイル名順
                If m_SortString = EnumSortString.MM_LogicalString Then  '文字順
                    SortByLogicalString(cPublicVar.m_FlagSortOrder)
                Else
                    SortByFileName(cPublicVar.m_FlagSortOrder)
                End If
            Case EnumSortMethod.mm_SortbyPictureDate   '撮影日時順
                SortByPictureDate(cPublicVar.m_FlagSortOrder)
            Case EnumSortMethod.mm_SortbyFileDate   'ファイル日時順
                SortByFileDate(cPublicVar.m_FlagSortOrder)
            Case EnumSortMethod.mm_SortbyFileSize   'サイズ順
                SortByFileSize(cPublicVar.m_FlagSortOrder)
            Case EnumSortMethod.mm_SortbyFileExt  'ファイル種類順
                SortByFileExt(cPublicVar.m_FlagSortOrder)
            Case EnumSortMethod.mm_SortNone 'ソートなし
                SortReset()
        End Select
    End Sub

    ''' <summary>
    ''' Each SortBy wrapper follows the same steps. It focuses PicPanel, calls
    ''' ThumbNailPictFolderDeselect and turns 写真追加 off through cAlbum1. It then reorders the arrays
    ''' and repaints the panel from the off-screen image with new Graphics from PicPanel.
    ''' </summary>
    Private Sub SortByLogicalString(ByVal Flag As Boolean)
        Me.PicPanel.Select()
        Call ThumbNailPictFolderDeselect()
        cAlbum1.写真追加EnabledChange(False)
        SortArrayByLogicalString(Flag)

        Call ThumbNailRefreshFromOffScreen(PicPanel.CreateGraphics())
    End Sub

    Private Sub SortByFileName(ByVal Flag As Boolean)
        Me.PicPanel.Select()
        Call ThumbNailPictFolderDeselect()
        cAlbum1.写真追加EnabledChange(False)
        SortArrayByFileName(Flag)

        Call ThumbNailRefreshFromOffScreen(PicPanel.CreateGraphics())
    End Sub

    Private Sub SortByPictureDate(ByVal Flag As Boolean)
        Me.PicPanel.Select()
        Call ThumbNailPictFolderDeselect()
        cAlbum1.写真追加EnabledChange(False)
        SortArrayByPictureDate(Flag)

        Call ThumbNailRefreshFromOffScreen(PicPanel.CreateGraphics())
        ' Picture-date sorting also puts the cursor back to the default afterwards.
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub SortByFileDate(ByVal Flag As Boolean)
        Me.PicPanel.Select()
        Call ThumbNailPictFolderDeselect()
        cAlbum1.写真追加EnabledChange(False)
        SortArrayByFileDate(Flag)

        Call ThumbNailRefreshFromOffScreen(PicPanel.CreateGraphics())
    End Sub

    Private Sub SortByFileSize(ByVal Flag As Boolean)
        Me.PicPanel.Select()
        Call ThumbNailPictFolderDeselect()
        cAlbum1.写真追加EnabledChange(False)
        SortArrayByFileSize(Flag)

        Call ThumbNailRefreshFromOffScreen(PicPanel.CreateGraphics())
    End Sub

    Private Sub SortByFileExt(ByVal Flag As Boolean)
        Me.PicPanel.Select()
        Call ThumbNailPictFolderDeselect()
        cAlbum1.写真追加EnabledChange(False)
        SortArrayByFileExt(Flag)

        Call ThumbNailRefreshFromOffScreen(PicPanel.CreateGraphics())
    End Sub

    ''' <summary>
    ''' Unlike the other wrappers, this one checks the draw and pre-print flags itself.
    ''' </summary>
    Private Sub SortReset()
        If m_FlagDraw = True Then Exit Sub
        If m_FlagPrePrint = True Then Exit Sub
        Me.PicPanel.Select()
        Call ThumbNailPictFolderDeselect()
        cAlbum1.写真追加EnabledChange(False)
        SortArrayReset()

        Call ThumbNailRefreshFromOffScreen(PicPanel.CreateGraphics())
    End Sub

    ''' <summary>
    ''' Sorts with mLogicalStringComparer in the order chosen by Flag. The first intFolderKen
    ''' entries of Q are ordered by folder names and the next intFileKen entries by file names, so
    ''' the two ranges are never mixed. Here LastPoint is the folder count and FirstPoint the file
    ''' count.
    ''' </summary>
    Private Sub SortArrayByLogicalString(ByVal Flag As Boolean)
        Dim KenorIndex As Integer
        Dim FirstPoint As Integer
        Dim LastPoint As Integer

        Dim LogicalStringSortArray() As LogicalStringSortInfo

        Dim LogicalStringSortComparer As mLogicalStringComparer

        FirstPoint = intFileKen
        LastPoint = intFolderKen
        LogicalStringSortComparer = New mLogicalStringComparer()
        If Flag = True Then
            LogicalStringSortComparer.Order = Windows.Forms.SortOrder.Ascending
        Else
            LogicalStringSortComparer.Order = Windows.Forms.SortOrder.Descending
        End If

        ' Pairs each folder name from GetShellFolderName with the Q entry at the same index, so
        ' sorting the pairs carries the Q values along with their names.
        If LastPoint <> 0 Then
            ReDim LogicalStringSortArray(LastPoint - 1)

            For KenorIndex = 0 To LastPoint - 1
                LogicalStringSortArray(KenorIndex).strFileName = GetShellFolderName(KenorIndex)
                LogicalStringSortArray(KenorIndex).PicNum = Q(KenorIndex)
            Next KenorIndex

            'ソート
            System.Array.Sort(LogicalStringSortArray, LogicalStringSortComparer)

            ' An empty name that sorts last is moved to the front. For example, with sorted pairs
            ' named a, b and empty holding 5, 6 and 7, Q becomes 7, 5, 6. Folder names are not
            ' written back.
            If LogicalStringSortArray(GetUbound(LogicalStringSortArray, 0)).strFileName <> vbNullString Then
                For KenorIndex = 0 To LastPoint - 1
                    Q(KenorIndex) = LogicalStringSortArray(KenorIndex).PicNum
                Next KenorIndex
            Else
                Q(0) = LogicalStringSortArray(GetUbound(LogicalStringSortArray, 0)).PicNum
                For KenorIndex = 1 To LastPoint - 1
                    Q(KenorIndex) = LogicalStringSortArray(KenorIndex - 1).PicNum
                Next KenorIndex
            End If
        End If
        ' strMyFile is read from index 1, so file k pairs with Q(LastPoint + k). Both arrays are
        ' written back in sorted order.
        If FirstPoint <> 0 Then
            ReDim LogicalStringSortArray(FirstPoint - 1)
            For KenorIndex = 0 To FirstPoint - 1
                LogicalStringSortArray(KenorIndex).strFileName = strMyFile(KenorIndex + 1)
                LogicalStringSortArray(KenorIndex).PicNum = Q(KenorIndex + LastPoint)
            Next KenorIndex

            'ソート
            System.Array.Sort(LogicalStringSortArray, LogicalStringSortComparer)

            For KenorIndex = 0 To FirstPoint - 1
                strMyFile(KenorIndex + 1) = LogicalStringSortArray(KenorIndex).strFileName
                Q(KenorIndex + LastPoint) = LogicalStringSortArray(KenorIndex).PicNum
            Next KenorIndex
        End If
    End Sub

    ''' <summary>
    ''' Case-insensitive shell sort of the same two ranges, which swaps Q entries together with
    ''' their names. On Error Resume Next lets a failing statement be skipped and the sort continue.
    ''' </summary>
    Private Sub SortArrayByFileName(ByVal Flag As Boolean)
        On Error Resume Next

        Dim I As Integer '対象文字列のポインタ
        Dim J As Integer 'ソート位置のポインタ
        Dim Temp As Integer '置換用変数
        Dim Temp2 As Integer '置換用変数

        Dim KenorIndex As Integer
        Dim FirstPoint As Integer
        Dim LastPoint As Integer

        Dim strTemp() As String '置換用変数
        Dim strTemp4 As String

        LastPoint = intFolderKen
        If LastPoint <> 0 Then
            ReDim strTemp(LastPoint)
            For KenorIndex = 0 To LastPoint - 1
                strTemp(KenorIndex) = GetShellFolderName(KenorIndex)
            Next KenorIndex
            If Flag Then
                I = 1
                ' The gap grows through 1, 4, 13, 40 until it is no less than a third of the
                ' count. For 10 folders it stops at 4, then shrinks to 1 and finally to 0, which
                ' ends the sort.
                Do While I < (LastPoint / 3)
                    I = 3 * I + 1
                Loop
                Do While I > 0
                    '/* ソート開始 */
                    For J = I To LastPoint - 1
                        For Temp = J - I To 0 Step -I
                            ' Empty folder names are never moved. An empty left element skips the
                            ' comparison, and an empty right element jumps to Labell, which goes
                            ' on to the next smaller Temp instead of ending the step.
                            If strTemp(Temp) <> vbNullString Then
                                If strTemp(Temp + I) = vbNullString Then GoTo Labell
                                ' Ascending pass: when the left name is greater than the right one
                                ' they are swapped, otherwise this insertion step stops.
                                If String.Compare(strTemp(Temp), strTemp(Temp + I), True) > 0 Then
                                    strTemp4 = strTemp(Temp)
                                    strTemp(Temp) = strTemp(Temp + I)
                                    strTemp(Temp + I) = strTemp4
                                    Temp2 = Q(Temp)
                                    Q(Temp) = Q(Temp + I)
                                    Q(Temp + I) = Temp2
                                Else
                                    Exit For
                                End If
                            End If
Labell:
                        Next Temp
                    Next J
                    I = Int(I / 3)
                Loop

            Else
                I = 1
                Do While I < (LastPoint / 3)
                    I = 3 * I + 1
                Loop
                Do While I > 0
                    '/* ソート開始 */
                    For J = I To LastPoint - 1
                        For Temp = J - I To 0 Step -I
                            If strTemp(Temp) <> vbNullString Then
                                If strTemp(Temp + I) = vbNullString Then GoTo Labell2
                                ' Descending pass, mirroring the ascending one by swapping when
                                ' the left name is smaller.
                                If String.Compare(strTemp(Temp), strTemp(Temp + I), True) < 0 Then
                                    strTemp4 = strTemp(Temp)
                                    strTemp(Temp) = strTemp(Temp + I)
                                    strTemp(Temp + I) = strTemp4
                                    Temp2 = Q(Temp)
                                    Q(Temp) = Q(Temp + I)
                                    Q(Temp + I) = Temp2
                                Else
                                    Exit For
                                End If
                            End If
Labell2:
                        Next Temp
                    Next J
                    I = Int(I / 3)
                Loop
            End If
        End If

        ' Files are sorted the same way without the empty-name checks. Their Q entries sit after
        ' the LastPoint folder entries, hence the + LastPoint offsets.
        FirstPoint = intFileKen
        If FirstPoint <> 0 Then
            ReDim strTemp(FirstPoint)
            For KenorIndex = 0 To FirstPoint - 1
                strTemp(KenorIndex) = strMyFile(KenorIndex + 1)
            Next KenorIndex
            If Flag Then
                I = 1
                Do While I < (FirstPoint / 3)
                    I = 3 * I + 1
                Loop
                Do While I > 0
                    '/* ソート開始 */
                    For J = I To FirstPoint - 1
                        For Temp = J - I To 0 Step -I
                            If String.Compare(strTemp(Temp), strTemp(Temp + I), True) > 0 Then
                                strTemp4 = strTemp(Temp)
                                strTemp(Temp) = strTemp(Temp + I)
                                strTemp(Temp + I) = strTemp4
                                Temp2 = Q(Temp + LastPoint)
                                Q(Temp + LastPoint) = Q(Temp + I + LastPoint)
                                Q(Temp + I + LastPoint) = Temp2
                            Else
                                Exit For
                            End If
                        Next Temp
                    Next J
                    I = Int(I / 3)
                Loop
            Else
                I = 1
                Do While I < (FirstPoint / 3)
                    I = 3 * I + 1
                Loop
                Do While I > 0
                    '/* ソート開始 */
                    For J = I To FirstPoint - 1
                        For Temp = J - I To 0 Step -I
                            If String.Compare(strTemp(Temp), strTemp(Temp + I), True) < 0 Then
                                strTemp4 = strTemp(Temp)
                                strTemp(Temp) = strTemp(Temp + I)
                                strTemp(Temp + I) = strTemp4
                                Temp2 = Q(Temp + LastPoint)
                                Q(Temp + LastPoint) = Q(Temp + I + LastPoint)
                                Q(Temp + I + LastPoint) = Temp2
                            Else
                                Exit For
                            End If
                        Next Temp
                    Next J
                    I = Int(I / 3)
                Loop
            End If
            ' Unlike the folder names, the sorted file names are copied back into strMyFile from
            ' index 1.
            For KenorIndex = 0 To FirstPoint - 1
                strMyFile(KenorIndex + 1) = strTemp(KenorIndex)
            Next KenorIndex
        End If
    End Sub
End Class
End Namespace

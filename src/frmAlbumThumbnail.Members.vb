Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices

Namespace FreePhotomasterPro.NET
Partial Public Class frmAlbumThumbnail

#Region "型"
    ''' <summary>A page layout's template picture (GDI bitmap handle) and its name, kept in colLayoutInfo.</summary>
    Public Structure PageLayoutInfo
        Public tmhBitmap As Integer
        Public tmLayoutName As String
    End Structure

    ''' <summary>The first or the last picture of a row of the list.</summary>
    Private Enum EnumTopLast
        MM_Top = 0
        MM_Last = 1
    End Enum

    ''' <summary>What a click on the list hit: a picture's line (MM_Detail) or a page number (MM_Page).</summary>
    Private Enum EnumSelectStyle
        MM_Detail = 0
        MM_Page = 1
    End Enum

    ''' <summary>The row and the column (1-based) where a picture is listed.</summary>
    Private Structure RowColInfo
        Public Row As Integer
        Public col As Integer
    End Structure
#End Region

    ''' <summary>The group tab last under the mouse (its tool tip is set once per tab).</summary>
    Private m_OldTabIndex As Integer = -1

#Region "列幅・行の高さ"
    ' Fixed widths of the page and number columns and of the file name column (page list).
    Private Const PageColWidth As Integer = 40
    Private Const PicNumColWidth As Integer = 40
    Private Const FileNameColWidth As Integer = 400
    Private Const MinColWidth As Integer = 20

    ''' <summary>The height of one line of the list, by the thumbnail size chosen (拡大・縮小).</summary>
    Private Sub SetRowHeight()
        Select Case cPublicVar.m_AlbumThumbNailSize
            Case EnumAlbumThumbNailSize.MM_SmallSize
                emRowHeight = 60
            Case EnumAlbumThumbNailSize.MM_LargeSize
                emRowHeight = 120
            Case Else
                emRowHeight = 80
        End Select
    End Sub

    ''' <summary>Width of the picture column: a 4:3 thumbnail of the line's height with a margin.</summary>
    Private Function GetImageColWidth() As Integer
        Return CInt(emRowHeight * 4 / 3) + 8
    End Function

    ''' <summary>
    ''' The right edges of the columns in ThumbNailDetailColWidth. Picture list (per block of one
    ''' column of pictures): 0 page, 1 number, 2 picture, 3 title, 4 comment (the block's width).
    ''' Page list: 0 page, 1 page picture, 2 layout name, 3 file names. Title, comment and layout
    ''' name widths are the user's (m_ColN..., m_ColPageLayoutNameWidth).
    ''' </summary>
    Private Sub SetThumbNailDetailColWidth()
        Dim TitleWidth As Integer
        Dim CommentWidth As Integer
        If cPublicVar.m_FlagDisplayStyle = EnumDisplayStyle.MM_PictureStyle Then
            Select Case cPublicVar.m_FlagColStyle
                Case EnumColStyle.MM_1Col
                    TitleWidth = cPublicVar.m_Col1TitleWidth
                    CommentWidth = cPublicVar.m_Col1CommentWidth
                Case EnumColStyle.MM_3Col
                    TitleWidth = cPublicVar.m_Col3TitleWidth
                    CommentWidth = cPublicVar.m_Col3CommentWidth
                Case Else
                    TitleWidth = cPublicVar.m_Col5TitleWidth
                    CommentWidth = cPublicVar.m_Col5CommentWidth
            End Select
            TitleWidth = Math.Max(MinColWidth, TitleWidth)
            CommentWidth = Math.Max(MinColWidth, CommentWidth)
            ThumbNailDetailColWidth(0) = PageColWidth
            ThumbNailDetailColWidth(1) = ThumbNailDetailColWidth(0) + PicNumColWidth
            ThumbNailDetailColWidth(2) = ThumbNailDetailColWidth(1) + GetImageColWidth()
            ThumbNailDetailColWidth(3) = ThumbNailDetailColWidth(2) + TitleWidth
            ThumbNailDetailColWidth(4) = ThumbNailDetailColWidth(3) + CommentWidth
            ThumbNailDetailColWidth2PictureStyle = ThumbNailDetailColWidth(4)
        Else
            ThumbNailDetailColWidth(0) = PageColWidth
            ThumbNailDetailColWidth(1) = ThumbNailDetailColWidth(0) + GetImageColWidth()
            ThumbNailDetailColWidth(2) = ThumbNailDetailColWidth(1) + Math.Max(MinColWidth, cPublicVar.m_ColPageLayoutNameWidth)
            ThumbNailDetailColWidth(3) = ThumbNailDetailColWidth(2) + FileNameColWidth
            ThumbNailDetailColWidth(4) = ThumbNailDetailColWidth(3)
            ThumbNailDetailColWidth2PageStyle = ThumbNailDetailColWidth(2)
        End If
    End Sub

    ''' <summary>Rows and columns of the pictures of the shown group (after a group change).</summary>
    Private Sub SetRowColSize()
        ReDim PicRowCol(cPageAttribute.GetTotalKosu(cPublicVar.m_TotalpageNum))
        GetRowCol()
    End Sub

    ''' <summary>Widens (Factor over 1) or narrows the text columns: title and comment, or the layout name.</summary>
    Private Sub ChangeColWidth(ByVal Factor As Double)
        If cPublicVar.m_FlagDisplayStyle = EnumDisplayStyle.MM_PictureStyle Then
            Select Case cPublicVar.m_FlagColStyle
                Case EnumColStyle.MM_1Col
                    cPublicVar.m_Col1TitleWidth = Math.Max(MinColWidth, CInt(cPublicVar.m_Col1TitleWidth * Factor))
                    cPublicVar.m_Col1CommentWidth = Math.Max(MinColWidth, CInt(cPublicVar.m_Col1CommentWidth * Factor))
                Case EnumColStyle.MM_3Col
                    cPublicVar.m_Col3TitleWidth = Math.Max(MinColWidth, CInt(cPublicVar.m_Col3TitleWidth * Factor))
                    cPublicVar.m_Col3CommentWidth = Math.Max(MinColWidth, CInt(cPublicVar.m_Col3CommentWidth * Factor))
                Case Else
                    cPublicVar.m_Col5TitleWidth = Math.Max(MinColWidth, CInt(cPublicVar.m_Col5TitleWidth * Factor))
                    cPublicVar.m_Col5CommentWidth = Math.Max(MinColWidth, CInt(cPublicVar.m_Col5CommentWidth * Factor))
            End Select
        Else
            cPublicVar.m_ColPageLayoutNameWidth = Math.Max(MinColWidth, CInt(cPublicVar.m_ColPageLayoutNameWidth * Factor))
        End If
        SetThumbNailDetailColWidth()
        AddArrangeThumbNailDetail()
        picThumbNailDetail.Refresh()
    End Sub

    ''' <summary>Makes the lines (and their thumbnails) larger (+1) or smaller (-1).</summary>
    Private Sub ChangeThumbNailSize(ByVal StepSize As Integer)
        Dim n As Integer = CInt(cPublicVar.m_AlbumThumbNailSize) + StepSize
        If n < EnumAlbumThumbNailSize.MM_SmallSize Or n > EnumAlbumThumbNailSize.MM_LargeSize Then Exit Sub
        cPublicVar.m_AlbumThumbNailSize = CType(n, EnumAlbumThumbNailSize)
        SetRowHeight()
        SetThumbNailDetailColWidth()
        SetToolBarEnabledChange(cPublicVar.m_FlagDisplayStyle)
        AddArrangeThumbNailDetail()
        picThumbNailDetailRefresh()
    End Sub
#End Region

#Region "ツールバー・メニューの状態"
    ''' <summary>The column count box: 1, 3 or 5 pictures side by side.</summary>
    Private Sub SetCombo()
        FlagCombo = True
        Combo1.Items.Clear()
        Combo1.Items.Add("画像表示(1列)")
        Combo1.Items.Add("画像表示(3列)")
        Combo1.Items.Add("画像表示(5列)")
        Select Case cPublicVar.m_FlagColStyle
            Case EnumColStyle.MM_1Col
                Combo1.SelectedIndex = 0
            Case EnumColStyle.MM_3Col
                Combo1.SelectedIndex = 1
            Case Else
                Combo1.SelectedIndex = 2
        End Select
        FlagCombo = False
    End Sub

    ''' <summary>Checks the column buttons and items of the list shown (none in the page list).</summary>
    Private Sub Set列表示ToolStripButtonCheckedChange()
        Dim FlagPicture As Boolean = (cPublicVar.m_FlagDisplayStyle = EnumDisplayStyle.MM_PictureStyle)
        一列表示ToolStripButton1.Checked = FlagPicture And cPublicVar.m_FlagColStyle = EnumColStyle.MM_1Col
        三列表示ToolStripButton1.Checked = FlagPicture And cPublicVar.m_FlagColStyle = EnumColStyle.MM_3Col
        五列表示ToolStripButton1.Checked = FlagPicture And cPublicVar.m_FlagColStyle = EnumColStyle.MM_5Col
        mnu1ColShow.Checked = 一列表示ToolStripButton1.Checked
        mnu3ColShow.Checked = 三列表示ToolStripButton1.Checked
        mnu5ColShow.Checked = 五列表示ToolStripButton1.Checked
        mnuPageShow.Checked = Not FlagPicture
    End Sub

    ''' <summary>
    ''' The tool bar for the list shown: the column count belongs to the picture list; the size
    ''' buttons stop at the smallest and largest line.
    ''' </summary>
    Private Sub SetToolBarEnabledChange(ByVal DisplayStyle As EnumDisplayStyle)
        Combo1.Enabled = (DisplayStyle = EnumDisplayStyle.MM_PictureStyle)
        縮小ToolStripButton1.Enabled = (cPublicVar.m_AlbumThumbNailSize > EnumAlbumThumbNailSize.MM_SmallSize)
        拡大ToolStripButton1.Enabled = (cPublicVar.m_AlbumThumbNailSize < EnumAlbumThumbNailSize.MM_LargeSize)
        mnuThumbNailSmaller.Enabled = 縮小ToolStripButton1.Enabled
        mnuThumbNailBigger.Enabled = 拡大ToolStripButton1.Enabled
    End Sub

    ''' <summary>
    ''' Joins the menu items that share a handler into the arrays; the number at the end of an
    ''' item's name is its index, kept in Tag.
    ''' </summary>
    Private Sub AlbumMenuSetting()
        SetMenuArray(mnuPictureEdit, AddressOf mnuPictureEdit_Click, mnuPictureEdit0, Nothing, Nothing, Nothing, mnuPictureEdit4, mnuPictureEdit5, mnuPictureEdit6, mnuPictureEdit7, Nothing, mnuPictureEdit9, mnuPictureEdit10)
        SetMenuArray(mnuPictureChange, AddressOf mnuPictureChange_Click, mnuPictureChange0, mnuPictureChange1, mnuPictureChange2, Nothing, mnuPictureChange4, mnuPictureChange5)
        SetMenuArray(mnuPictureAttribute, AddressOf mnuPictureAttribute_Click, mnuPictureAttribute0, mnuPictureAttribute1, mnuPictureAttribute2, mnuPictureAttribute3, mnuPictureAttribute4)
        SetMenuArray(mnuAlbumPageEdit, AddressOf mnuAlbumPageEdit_Click, mnuAlbumPageEdit0, mnuAlbumPageEdit1, mnuAlbumPageEdit2)
        SetMenuArray(mnuSelectedLayoutChange, AddressOf mnuSelectedLayoutChange_Click, mnuSelectedLayoutChange0, mnuSelectedLayoutChange1, Nothing, mnuSelectedLayoutChange3, mnuSelectedLayoutChange4)
        SetMenuArray(mnuSubAlbum2, AddressOf mnuSubAlbum2_Click, mnuSubAlbum20, mnuSubAlbum21, mnuSubAlbum22, mnuSubAlbum23, Nothing, mnuSubAlbum25, mnuSubAlbum26, mnuSubAlbum27)
        SetMenuArray(mnuPictureViewChange, AddressOf mnuPictureViewChange_Click, mnuPictureViewChange0, mnuPictureViewChange1, mnuPictureViewChange2, mnuPictureViewChange3, mnuPictureViewChange4)
    End Sub

    Private Sub SetMenuArray(ByVal arr() As ToolStripMenuItem, ByVal handler As EventHandler, ByVal ParamArray items() As ToolStripMenuItem)
        For i As Integer = 0 To Math.Min(arr.Length, items.Length) - 1
            If items(i) Is Nothing Then Continue For
            ' Already joined (the window is opened again): the handler is not added twice.
            If arr(i) Is items(i) Then Continue For
            arr(i) = items(i)
            items(i).Tag = i
            AddHandler items(i).Click, handler
        Next
    End Sub

    ''' <summary>The アルバム menu follows the selection of the list and the copied pages.</summary>
    Private Sub mnuAlbum_DropDownOpening(ByVal sender As Object, ByVal e As EventArgs) Handles mnuAlbum.DropDownOpening
        Dim FlagPic As Boolean = cPublicVar.m_FlagPicSelected And cPublicVar.m_SelectedPicNum > 0
        Dim FlagAnyPic As Boolean = (cPublicVar.m_FlagDisplayStyle = EnumDisplayStyle.MM_PictureStyle) And SelectedDetailNum > 0
        Dim FlagAnyPage As Boolean
        If cPublicVar.m_FlagDisplayStyle = EnumDisplayStyle.MM_PictureStyle Then
            FlagAnyPage = SelectedPageNum > 0
        Else
            FlagAnyPage = SelectedDetailNum > 0
        End If
        Dim MinPage As Integer
        If cPublicVar.LayoutType = cPublicVar.LayoutPage.SinglePage Then MinPage = 1 Else MinPage = 2

        mnuSubAlbum20.Enabled = FlagPic
        mnuSubAlbum21.Enabled = True
        mnuSubAlbum22.Enabled = cPublicVar.m_TotalpageNum > MinPage
        mnuSubAlbum23.Enabled = True
        mnuSubAlbum25.Enabled = cPublicVar.LastPicNum > 0 And FlagPic
        mnuSubAlbum26.Enabled = cPublicVar.LastPicNum > 0 And (FlagPic Or FlagAnyPic)
        mnuSubAlbum27.Enabled = FlagPic AndAlso cPublicVar.PicArray(cPublicVar.m_SelectedPicNum) <> String.Empty
        mnuPageMove3.Enabled = FlagAnyPage
        mnuPageCut3.Enabled = FlagAnyPage
        mnuPagePaste3.Enabled = cAlbumPageEdit.m_HasCutPageInfo Or cAlbumPageEdit.m_HasCopyPageInfo
        mnuViewChange.Enabled = FlagPic Or FlagAnyPic
        mnuPicMove.Enabled = FlagPic Or FlagAnyPic
        mnuAlbumResize.Enabled = cPublicVar.LastPicNum > 0
    End Sub
#End Region

#Region "アルバムの写真のサムネイル"
    ''' <summary>
    ''' True when every picture of the shown group has its thumbnail, made from the same file
    ''' (m_AlbumThumbBitmap(n).strFileName = PicArray(n)).
    ''' </summary>
    Private Function IsAlbumThumbBitmapValid() As Boolean
        Dim kosu As Integer = cPageAttribute.GetTotalKosu(cPublicVar.m_TotalpageNum)
        If kosu <= 0 Then Return True
        If cDrawPicture.GetUbound(cPublicVar.m_AlbumThumbBitmap, 0) < kosu Then Return False
        For i As Integer = 1 To Math.Min(kosu, cDrawPicture.GetUbound(cPublicVar.PicArray, 0))
            Dim strPic As String = cPublicVar.PicArray(i)
            If strPic Is Nothing OrElse strPic = String.Empty Then Continue For
            If cPublicVar.m_AlbumThumbBitmap(i).hBitmap = 0 Then Return False
            If cPublicVar.m_AlbumThumbBitmap(i).strFileName <> strPic Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' Makes the thumbnails of the shown group's pictures from their files in the album's folder;
    ''' FlagPictureStyle True redraws the picture list when they are made.
    ''' </summary>
    Private Sub MakeAlbumThumbNail(ByVal FlagPictureStyle As Boolean)
        Dim kosu As Integer = cPageAttribute.GetTotalKosu(cPublicVar.m_TotalpageNum)
        If kosu <= 0 Then Exit Sub
        If cDrawPicture.GetUbound(cPublicVar.m_AlbumThumbBitmap, 0) < kosu Then
            ReDim Preserve cPublicVar.m_AlbumThumbBitmap(kosu)
        End If
        Dim OldCursor As Cursor = Me.Cursor
        Me.Cursor = Cursors.WaitCursor
        Try
            For i As Integer = 1 To Math.Min(kosu, cDrawPicture.GetUbound(cPublicVar.PicArray, 0))
                Dim strPic As String = cPublicVar.PicArray(i)
                If strPic Is Nothing OrElse strPic = String.Empty Then Continue For
                If cPublicVar.m_AlbumThumbBitmap(i).hBitmap <> 0 AndAlso cPublicVar.m_AlbumThumbBitmap(i).strFileName = strPic Then Continue For
                If cPublicVar.m_AlbumThumbBitmap(i).hBitmap <> 0 Then
                    cAPIFunctions.DeleteObject(cPublicVar.m_AlbumThumbBitmap(i).hBitmap)
                    cPublicVar.m_AlbumThumbBitmap(i).hBitmap = 0
                End If
                cAlbumPageEdit.MakeAlbumThumbNailWhenCopyPaste(i)
                cPublicVar.m_AlbumThumbBitmap(i).strFileName = strPic
            Next
            ' The group's stored data keeps the thumbnails too.
            cAlbumMultiShow.AlbumMultiShowRestoreData(cAlbumMultiShow.m_AlbumTabIndex, True)
        Finally
            Me.Cursor = OldCursor
        End Try
        If FlagPictureStyle And FlagFormShown Then picThumbNailDetail.Refresh()
    End Sub
#End Region

#Region "選択の受け渡し・ページ編集"
    ''' <summary>
    ''' Hands the pictures selected in the list to the album's multiple selection
    ''' (m_SelectedPicNumArray, in ascending order). False when none is selected.
    ''' </summary>
    Private Function CopySelectedDetailArray() As Boolean
        If SelectedDetailNum <= 0 OrElse SelectedDetailArray Is Nothing Then
            cAlbumMultiPicCopyCut.m_SelectedPicNumArray = Nothing
            Return False
        End If
        Dim n As Integer = Math.Min(SelectedDetailNum, SelectedDetailArray.Length)
        Dim arr(n - 1) As Integer
        Array.Copy(SelectedDetailArray, arr, n)
        Array.Sort(arr)
        cAlbumMultiPicCopyCut.m_SelectedPicNumArray = arr
        If n = 1 Then
            cPublicVar.m_SelectedPicNum = arr(0)
            cPublicVar.m_FlagPicSelected = True
        End If
        Return True
    End Function

    ''' <summary>The first and last selected page of the list (pages, or page lines in the page list).</summary>
    Private Function GetSelectedPageRange(ByRef PageFrom As Integer, ByRef PageTo As Integer) As Boolean
        If cPublicVar.m_FlagDisplayStyle = EnumDisplayStyle.MM_PictureStyle Then
            If SelectedPageNum > 0 Then
                PageFrom = GetMinPageNum()
                PageTo = GetMaxPageNum()
                Return True
            End If
            If SelectedDetailNum > 0 Then
                PageFrom = cPageAttribute.GetPicPageNum(GetMinDetailNum())
                PageTo = cPageAttribute.GetPicPageNum(GetMaxDetailNum())
                Return True
            End If
        ElseIf SelectedDetailNum > 0 Then
            PageFrom = GetMinDetailNum()
            PageTo = GetMaxDetailNum()
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Moves the selected pages (a run of them) to the place chosen in the page move dialog; with
    ''' none selected, the album's present page.
    ''' </summary>
    Private Sub MultiPageMove()
        Dim PageFrom, PageTo As Integer
        If GetSelectedPageRange(PageFrom, PageTo) Then
            If cPublicVar.m_FlagDisplayStyle = EnumDisplayStyle.MM_PictureStyle And SelectedPageNum > 0 Then
                If Not IsSequence(SelectedPageArray) Then Exit Sub
            ElseIf cPublicVar.m_FlagDisplayStyle <> EnumDisplayStyle.MM_PictureStyle Then
                If Not IsSequence(SelectedDetailArray) Then Exit Sub
            End If
        Else
            PageFrom = cAlbum1.GetValidSrcFromPageNum()
            PageTo = PageFrom
        End If
        cPublicVar.m_PageMoveInfo.PageSrcFrom = PageFrom
        cPublicVar.m_PageMoveInfo.PageSrcTo = PageTo
        cAlbumPageEdit.PageMove()
        ResetSelect()
        picThumbNailDetailRefresh()
    End Sub

    ''' <summary>
    ''' Deletes the selected pages of the list; with no page selected, the album's present page
    ''' (after asking).
    ''' </summary>
    Private Sub RevisedMultiPageDelete()
        If cAlbumLayout.m_FlagDraw Or cAlbumLayout.m_FlagPrePrint Then Exit Sub
        Application.DoEvents()
        If cPublicVar.m_FlagDisplayStyle = EnumDisplayStyle.MM_PictureStyle Then
            If SelectedPageNum > 0 Then
                MultiPageDelete()
            Else
                AlbumThumNailPageDelete()
            End If
        Else
            If SelectedDetailNum > 0 Then
                MultiDetailPageDelete()
            Else
                AlbumThumNailPageDelete()
            End If
        End If
        ResetSelect()
        picThumbNailDetailRefresh()
    End Sub

    ''' <summary>The longest start of Text whose Shift_JIS length is at most LenB bytes.</summary>
    Private Function fStrCut(ByVal Text As String, ByVal LenB As Integer) As String
        If Text Is Nothing OrElse LenB <= 0 Then Return String.Empty
        Dim enc As System.Text.Encoding = cAlbum1.GetPhotomasEncodingShift_JisOnly()
        Dim n As Integer = 0
        For i As Integer = 0 To Text.Length - 1
            Dim b As Integer = enc.GetByteCount(Text.Substring(i, 1))
            If n + b > LenB Then Return Text.Substring(0, i)
            n += b
        Next
        Return Text
    End Function
#End Region

#Region "フォーム"
    ''' <summary>Coming back to the list shows the album as it is now.</summary>
    Private Sub frmAlbumThumbnail_Activated(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Activated
        If FlagFormShown = False Then Exit Sub
        If cAlbumLayout.m_FlagDraw Or cAlbumLayout.m_FlagPrePrint Then Exit Sub
        picThumbNailDetailRefresh()
    End Sub

    ''' <summary>The window's place and state are kept for the next time.</summary>
    Private Sub frmAlbumThumbnail_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        cPublicVar.m_frmAlbumThumbNailWindowState = Me.WindowState
        If Me.WindowState = FormWindowState.Normal Then
            cPublicVar.m_frmAlbumThumbNailLeft = Me.Left
            cPublicVar.m_frmAlbumThumbNailTop = Me.Top
            cPublicVar.m_frmAlbumThumbNailWidth = Math.Max(MinWidth, Me.Width)
            cPublicVar.m_frmAlbumThumbNailHeight = Math.Max(MinHeight, Me.Height)
        End If
    End Sub

    ''' <summary>The layout pictures made for the page list are released; the album shows its own selection again.</summary>
    Private Sub frmAlbumThumbnail_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        FlagFormShown = False
        If colLayoutInfo IsNot Nothing Then
            For Each o As Object In colLayoutInfo.Values
                Try
                    Dim info As PageLayoutInfo = CType(o, PageLayoutInfo)
                    If info.tmhBitmap <> 0 Then cAPIFunctions.DeleteObject(info.tmhBitmap)
                Catch
                End Try
            Next
            colLayoutInfo.Clear()
        End If
        ' The album's own page view follows the group shown here.
        Try
            cAlbum1.PagePanelRefresh()
        Catch
        End Try
    End Sub

    ''' <summary>Another group is chosen only by the user, and not while the album is busy.</summary>
    Private Sub TabControl2_Selecting(ByVal sender As Object, ByVal e As TabControlCancelEventArgs) Handles TabControl2.Selecting
        If Not FlagTabControl2Changed Or cAlbumLayout.m_FlagDraw Or cAlbumLayout.m_FlagPrePrint Or cPublicVar.m_FlagAlbumSaveOrOpenBusy Then
            e.Cancel = True
        End If
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClose.Click
        閉じる()
    End Sub

    ''' <summary>The close button shows a cross before its caption.</summary>
    Private Sub btnClose_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles btnClose.Paint
        Dim b As Control = CType(sender, Control)
        Dim s As Integer = Math.Min(10, b.ClientSize.Height - 8)
        If s <= 2 Then Exit Sub
        Dim x As Integer = 6
        Dim y As Integer = (b.ClientSize.Height - s) \ 2
        Using p As New Pen(If(b.Enabled, Color.Black, SystemColors.GrayText), 2)
            e.Graphics.DrawLine(p, x, y, x + s, y + s)
            e.Graphics.DrawLine(p, x + s, y, x, y + s)
        End Using
    End Sub

    Private Sub mnuRefresh_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuRefresh.Click
        表示更新()
    End Sub
#End Region

#Region "表示"
    Private Sub ShowPictureList(ByVal ColStyle As EnumColStyle)
        If cAlbumLayout.m_FlagDraw Or cAlbumLayout.m_FlagPrePrint Then Exit Sub
        cPublicVar.m_FlagColStyle = ColStyle
        画像一覧表示()
        SetToolBarEnabledChange(cPublicVar.m_FlagDisplayStyle)
    End Sub

    Private Sub ShowPageList()
        If cAlbumLayout.m_FlagDraw Or cAlbumLayout.m_FlagPrePrint Then Exit Sub
        ページ一覧表示()
        SetToolBarEnabledChange(cPublicVar.m_FlagDisplayStyle)
    End Sub

    Private Sub Combo1_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Combo1.SelectedIndexChanged
        If FlagCombo Then Exit Sub
        Select Case Combo1.SelectedIndex
            Case 0
                ShowPictureList(EnumColStyle.MM_1Col)
            Case 1
                ShowPictureList(EnumColStyle.MM_3Col)
            Case 2
                ShowPictureList(EnumColStyle.MM_5Col)
        End Select
    End Sub

    Private Sub 一列表示_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnu1ColShow.Click, 一列表示ToolStripButton1.Click
        ShowPictureList(EnumColStyle.MM_1Col)
    End Sub

    Private Sub 三列表示_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnu3ColShow.Click, 三列表示ToolStripButton1.Click
        ShowPictureList(EnumColStyle.MM_3Col)
    End Sub

    Private Sub 五列表示_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnu5ColShow.Click, 五列表示ToolStripButton1.Click
        ShowPictureList(EnumColStyle.MM_5Col)
    End Sub

    Private Sub mnuPageShow_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuPageShow.Click
        ShowPageList()
    End Sub

    Private Sub サムネイル拡大_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuThumbNailBigger.Click, 拡大ToolStripButton1.Click
        ChangeThumbNailSize(1)
    End Sub

    Private Sub サムネイル縮小_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuThumbNailSmaller.Click, 縮小ToolStripButton1.Click
        ChangeThumbNailSize(-1)
    End Sub

    Private Sub 列幅拡大_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuColWidthBigger.Click, 列幅拡大ToolStripButton1.Click
        ChangeColWidth(1.2)
    End Sub

    Private Sub 列幅縮小_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuColWidthSmaller.Click, 列幅縮小ToolStripButton1.Click
        ChangeColWidth(1 / 1.2)
    End Sub
#End Region

#Region "リストのマウス"
    ''' <summary>
    ''' A press on a divider of the header starts moving it. A press on a line selects it (Shift:
    ''' the run from the last one chosen; an item already among several chosen keeps them, so they
    ''' can be dragged); a right press also sets the menu that fits the selection.
    ''' </summary>
    Private Sub picThumbNailDetail_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles picThumbNailDetail.MouseDown
        If cAlbumLayout.m_FlagDraw Or cAlbumLayout.m_FlagPrePrint Then Exit Sub
        picThumbNailDetail.Select()

        If e.Button = MouseButtons.Left Then
            If cPublicVar.m_FlagDisplayStyle = EnumDisplayStyle.MM_PictureStyle Then
                If PtOnPictureStyleHeader(e.X, e.Y) Then
                    FlagLineMove = True
                    SeparatorLeft = e.X
                    Exit Sub
                End If
            Else
                If PtOnPageStyleHeader(e.X, e.Y) Then
                    FlagLineMove = True
                    Exit Sub
                End If
            End If
        End If
        FlagLineMove = False

        Dim SelectStyle As EnumSelectStyle = EnumSelectStyle.MM_Detail
        Dim Num As Integer = GetIndex(e.X, e.Y, SelectStyle)
        If Num = -1 Then
            dragBox = Rectangle.Empty
            If e.Button = MouseButtons.Right Then picThumbNailDetail.ContextMenuStrip = Nothing
            Exit Sub
        End If

        Dim FlagPageItem As Boolean = (cPublicVar.m_FlagDisplayStyle = EnumDisplayStyle.MM_PictureStyle And SelectStyle = EnumSelectStyle.MM_Page)
        Dim Shift As Keys = Control.ModifierKeys

        If (Shift And Keys.Shift) = Keys.Shift And e.Button = MouseButtons.Left And cAlbum1.m_LastSelectedNum > 0 Then
            ' The run from the last chosen item to this one.
            Dim a As Integer = Math.Min(cAlbum1.m_LastSelectedNum, Num)
            Dim b As Integer = Math.Max(cAlbum1.m_LastSelectedNum, Num)
            Dim arr(b - a) As Integer
            For i As Integer = a To b
                arr(i - a) = i
            Next
            If FlagPageItem Then
                SelectedDetailNum = 0
                ReDim SelectedDetailArray(0)
                SelectedPageNum = arr.Length
                SelectedPageArray = arr
            Else
                SelectedPageNum = 0
                ReDim SelectedPageArray(0)
                SelectedDetailNum = arr.Length
                SelectedDetailArray = arr
                If cPublicVar.m_FlagDisplayStyle = EnumDisplayStyle.MM_PictureStyle Then
                    CopySelectedDetailArray()
                    cAlbum1.PagePanelRefresh()
                End If
            End If
            picThumbNailDetail.Refresh()
        ElseIf (Shift And Keys.Control) = Keys.Control And e.Button = MouseButtons.Left Then
            ' Ctrl toggles the item when the button is released (MouseUp).
        Else
            Dim FlagSelected As Boolean
            If FlagPageItem Then
                FlagSelected = IsPageSelected(Num)
            Else
                FlagSelected = IsDetailSelected(Num)
            End If
            If Not FlagSelected Then
                If FlagPageItem Then
                    SelectedDetailNum = 0
                    ReDim SelectedDetailArray(0)
                    SelectedPageNum = 1
                    ReDim SelectedPageArray(0)
                    SelectedPageArray(0) = Num
                Else
                    SelectedPageNum = 0
                    ReDim SelectedPageArray(0)
                    SelectedDetailNum = 1
                    ReDim SelectedDetailArray(0)
                    SelectedDetailArray(0) = Num
                    If cPublicVar.m_FlagDisplayStyle = EnumDisplayStyle.MM_PictureStyle Then
                        CopySelectedDetailArray()
                        cAlbum1.PagePanelRefresh()
                    End If
                End If
                cAlbum1.m_LastSelectedNum = Num
                picThumbNailDetail.Refresh()
                SelectPicPage(Num)
            End If
        End If

        If e.Button = MouseButtons.Left Then
            Dim dragSize As Size = SystemInformation.DragSize
            dragBox = New Rectangle(New Point(e.X - (dragSize.Width \ 2), e.Y - (dragSize.Height \ 2)), dragSize)
        ElseIf e.Button = MouseButtons.Right Then
            dragBox = Rectangle.Empty
            SetpicThumbNailDetailMenu()
        End If
    End Sub
#End Region

#Region "ページ・写真の編集"
    Private Function IsAlbumIdle() As Boolean
        If cAlbumLayout.m_FlagDraw Or cAlbumLayout.m_FlagPrePrint Or cPublicVar.m_FlagAlbumSaveOrOpenBusy Then Return False
        Application.DoEvents()
        Return True
    End Function

    Private Sub ページ削除ToolStripButton1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ページ削除ToolStripButton1.Click
        RevisedMultiPageDelete()
    End Sub

    Private Sub ページ前方挿入ToolStripButton1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ページ前方挿入ToolStripButton1.Click
        mnuPageInsertForward_Click(sender, e)
        picThumbNailDetailRefresh()
    End Sub

    Private Sub ページ追加ToolStripButton1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ページ追加ToolStripButton1.Click
        If Not IsAlbumIdle() Then Exit Sub
        cAlbum1.PageAdd()
        picThumbNailDetailRefresh()
    End Sub

    Private Sub ページ追加最終ページ情報複写ToolStripButton1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ページ追加最終ページ情報複写ToolStripButton1.Click
        If Not IsAlbumIdle() Then Exit Sub
        cAlbum1.m_AlbumForm.AddPasteLastPage()
        picThumbNailDetailRefresh()
    End Sub

    Private Sub 改ページToolStripButton1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles 改ページToolStripButton1.Click
        mnuTurnPage_Click(sender, e)
        picThumbNailDetailRefresh()
    End Sub

    Private Sub ページ入れ替え_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ページ入れ替えToolStripButton1.Click, mnuPageMove3.Click, mnuPageMove4.Click, mnuPageMove5.Click
        If Not IsAlbumIdle() Then Exit Sub
        MultiPageMove()
    End Sub

    Private Sub ページの切り取り_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuPageCut3.Click, mnuPageCut4.Click
        If Not IsAlbumIdle() Then Exit Sub
        MultiPageCut()
        ResetSelect()
        picThumbNailDetailRefresh()
    End Sub

    ''' <summary>Copies the first selected page (shown in the album first), or the album's present page.</summary>
    Private Sub ページのコピー_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuPageCopy.Click, mnuPageCopy2.Click
        If Not IsAlbumIdle() Then Exit Sub
        Dim PageFrom, PageTo As Integer
        If GetSelectedPageRange(PageFrom, PageTo) Then
            ThisPageSelect(True, PageFrom)
            If cPublicVar.LayoutType = cPublicVar.LayoutPage.SinglePage Then cAlbum1.ShowIndicatedPage(PageFrom, True, True)
        End If
        cAlbumPageEdit.PageCopy()
        picThumbNailDetailRefresh()
    End Sub

    Private Sub mnuPasteForward3_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuPasteForward3.Click
        If Not IsAlbumIdle() Then Exit Sub
        If cAlbumPageEdit.m_HasCutPageInfo = False And cAlbumPageEdit.m_HasCopyPageInfo = False Then Exit Sub
        cAlbumPageEdit.PagePaste(cPublicVar.EnumPageMoveWhere.MM_MoveForward)
        picThumbNailDetailRefresh()
    End Sub

    Private Sub mnuPasteBackward3_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuPasteBackward3.Click
        If Not IsAlbumIdle() Then Exit Sub
        If cAlbumPageEdit.m_HasCutPageInfo = False And cAlbumPageEdit.m_HasCopyPageInfo = False Then Exit Sub
        cAlbumPageEdit.PagePaste(cPublicVar.EnumPageMoveWhere.MM_MoveBackward)
        picThumbNailDetailRefresh()
    End Sub

    Private Sub mnuMultiPageDelete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuMultiPageDelete.Click
        RevisedMultiPageDelete()
    End Sub

    ''' <summary>Cuts the selected pictures (they are pasted with 写真貼り付け).</summary>
    Private Sub mnuMultiPicCut_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuMultiPicCut.Click
        If Not IsAlbumIdle() Then Exit Sub
        If CopySelectedDetailArray() = False Then Exit Sub
        cAlbumMultiPicCopyCut.MultiPicCut()
        cAlbum1.SetAlbumDirty()
        ResetSelect()
        picThumbNailDetailRefresh()
    End Sub

    ''' <summary>Copies the picture selected (or the selected pictures).</summary>
    Private Sub mnuPictureCopy_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuPictureCopy.Click
        If Not IsAlbumIdle() Then Exit Sub
        If CopySelectedDetailArray() = False Then
            If cPublicVar.m_SelectedPicNum <= 0 Then Exit Sub
            ReDim cAlbumMultiPicCopyCut.m_SelectedPicNumArray(0)
            cAlbumMultiPicCopyCut.m_SelectedPicNumArray(0) = cPublicVar.m_SelectedPicNum
        End If
        cAlbumMultiPicCopyCut.MultiPicCopy()
        cAlbum1.SetAlbumDirty()
    End Sub

    Private Sub 検索と置換_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuSearchAndReplace.Click, 検索と置換ToolStripButton1.Click
        If Not IsAlbumIdle() Then Exit Sub
        If cAlbum1.IsFormShown("frmSearchAndReplace") Then Return
        frmSearchAndReplace.Show(Me)
    End Sub

    Private Sub アルバム写真のリサイズ_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuAlbumResize.Click, mnuAlbumResizeShortCut1.Click, mnuAlbumResizeShortCut2.Click, アルバム写真のリサイズToolStripButton1.Click
        If Not IsAlbumIdle() Then Exit Sub
        If cPublicVar.m_FlagDisplayStyle = EnumDisplayStyle.MM_PictureStyle Then CopySelectedDetailArray()
        cAlbumPicResize.AlbumPicResize(cAlbum1.m_AlbumForm)
        picThumbNailDetailRefresh()
    End Sub

    ''' <summary>
    ''' The アルバム menu's page and picture items (mnuSubAlbum2 index): 0 改ページ, 1 page insert,
    ''' 2 page delete, 3 page add, 5 blank box, 6 picture/blank delete, 7 Exif.
    ''' </summary>
    Private Sub mnuSubAlbum2_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim Index As Integer = CInt(CType(sender, ToolStripMenuItem).Tag)
        If Not IsAlbumIdle() Then Exit Sub
        Select Case Index
            Case 0
                mnuTurnPage_Click(sender, e)
            Case 1
                mnuPageInsertForward_Click(sender, e)
            Case 2
                RevisedMultiPageDelete()
                Exit Sub
            Case 3
                cAlbum1.PageAdd()
            Case 5
                mnuPictureAttribute_Click(mnuPictureAttribute(0), e)
            Case 6
                If SelectedDetailNum > 1 Then
                    mnuMultiPicDelete.PerformClick()
                Else
                    mnuPictureAttribute_Click(mnuPictureAttribute(1), e)
                End If
            Case 7
                mnuPictureAttribute_Click(mnuPictureAttribute(4), e)
        End Select
        picThumbNailDetailRefresh()
    End Sub

    ''' <summary>写真の回転/反転 (0 left, 1 right, 2 180°, 3 left-right, 4 up-down) as in the picture menu.</summary>
    Private Sub mnuPictureViewChange_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim Index As Integer = CInt(CType(sender, ToolStripMenuItem).Tag)
        Dim ChangeIndex() As Integer = {0, 1, 2, 4, 5}
        If Index < 0 Or Index > ChangeIndex.Length - 1 Then Exit Sub
        mnuPictureChange_Click(mnuPictureChange(ChangeIndex(Index)), e)
    End Sub
#End Region

End Class
End Namespace

' Handles the album's index labels and several other form events. Clicking a label finds the page
' that holds the label's picture, moves the left page number to suit the page layout, rebuilds the
' layout only when that page changed, and then selects the picture; painting draws the label text
' rotated or vertical and outlines the hovered label in red. Other handlers open tool windows,
' react to activation and display-setting changes, look up boot file names, toggle font controls,
' renumber picture numbers in title or comment text, draw child counts beside tree nodes and run
' folder-tree drag and drop. State is shared through cPublicVar, cAlbumTag and cPageAttribute
' fields, and SelectPicFromLabelIndex depends on m_PageNumL having been set by its caller first.
Imports System.Runtime.InteropServices
Imports Microsoft.Win32

Namespace FreePhotomasterPro.NET
Partial Public Class Thumbnail
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' The label's Tag is an offset that is added to cAlbumTag.m_LeftStartIndex to index
    ''' cAlbumTag.m_D. The left page is chosen by layout: single page uses the picture's page
    ''' itself; Single_DoublePage keeps odd pages on the left; any other layout keeps even pages on
    ''' the left. For example, a picture on page 5 gives 5 under Single_DoublePage and 4 otherwise,
    ''' while page 4 gives 3 and 4.
    ''' </summary>
    Private Sub LabelIndex_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim tmpIndex, tmpPageNumL As Integer
        Dim tmpPageNum As Integer

        tmpIndex = CType(sender, Label).Tag
        ' Runs before the bounds checks, so the color panel hides even when the click selects
        ' nothing.
        PanelColorVisibleFalse()
        ' Exits when cAlbumTag.m_D is empty (upper bound -1) or when the label points past its
        ' last entry.
        If GetUbound(cAlbumTag.m_D, 0) = -1 Then Exit Sub
        If GetUbound(cAlbumTag.m_D, 0) < tmpIndex + cAlbumTag.m_LeftStartIndex Then Exit Sub

        ' Keeps the old left page so the code can tell below whether the visible spread changes.
        tmpPageNumL = cPublicVar.m_PageNumL
        tmpPageNum = cPageAttribute.GetPicPageNum(cAlbumTag.m_D(tmpIndex + cAlbumTag.m_LeftStartIndex))
        If cPublicVar.LayoutType = cPublicVar.LayoutPage.SinglePage Then
            cPublicVar.m_PageNumL = tmpPageNum
        ElseIf cPublicVar.LayoutType = cPublicVar.LayoutPage.Single_DoublePage Then
            If tmpPageNum Mod 2 = 1 Then
                cPublicVar.m_PageNumL = tmpPageNum
            Else
                cPublicVar.m_PageNumL = tmpPageNum - 1
            End If
        Else
            If tmpPageNum Mod 2 = 0 Then
                cPublicVar.m_PageNumL = tmpPageNum
            Else
                cPublicVar.m_PageNumL = tmpPageNum - 1
            End If
        End If

        ' With the same left page, only the selection changes. Otherwise LayoutChange(True) runs
        ' before the selection, so the picture is chosen after the page switch, and PictureRenewal
        ' follows it.
        If tmpPageNumL = cPublicVar.m_PageNumL Then
            SelectPicFromLabelIndex(tmpIndex + cAlbumTag.m_LeftStartIndex)
        Else
            LayoutChange(True)
            SelectPicFromLabelIndex(tmpIndex + cAlbumTag.m_LeftStartIndex)
            PictureRenewal()
        End If
    End Sub

    ''' <summary>A right click on a tag opens the tag menu on that tag's picture, chosen as a click chooses it.</summary>
    Private Sub mnuPicTag_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles mnuPicTag.Opening
        ' SourceControl goes in as the sender, which LabelIndex_Click casts to Label, so this menu
        ' only works when it is opened from a label.
        LabelIndex_Click(mnuPicTag.SourceControl, e)
        PicTagMenuEnableHandle()
    End Sub


    ''' <summary>
    ''' LabelIndex is already an absolute index into cAlbumTag.m_D and must not be offset again. The
    ''' position of the picture control is PicNum minus the count through the previous page, minus
    ''' 1, plus tmpIndex. For example, with GetTotalKosu(2) = 10, picture 13 on page 3 in
    ''' single-page layout lands at 13 - 10 - 1 + 0 = 2. The method reads m_PageNumL, so the caller
    ''' must set that value first.
    ''' </summary>
    Private Sub SelectPicFromLabelIndex(ByVal LabelIndex As Integer)
        Dim tmpIndex, tmpPageNumL, tmpPicIndex, PicNum, NextPicStartIndex As Integer

        tmpPageNumL = cPageAttribute.GetKosu(cPublicVar.m_PageNumL)
        PicNum = cAlbumTag.m_D(LabelIndex)
        NextPicStartIndex = cPageAttribute.GetTotalKosu(cPublicVar.m_PageNumL - 1)

        If cPublicVar.LayoutType = cPublicVar.LayoutPage.SinglePage Then
            tmpIndex = 0
        Else
            cPublicVar.m_FlagPageSelected = True

            ' Labels below m_LeftMaxIndex count as the left page; the rest count as the right
            ' page, m_PageNumL + 1.
            If LabelIndex < cAlbumTag.m_LeftMaxIndex Then
                cPublicVar.m_SelectedPageNum = cPublicVar.m_PageNumL
            Else
                cPublicVar.m_SelectedPageNum = cPublicVar.m_PageNumL + 1
            End If

            ' On left page 0 of a two-page layout, the index is shifted by GetKosu(0), the count
            ' of page 0.
            If cPublicVar.m_PageNumL = 0 Then
                tmpIndex = tmpPageNumL
            Else
                tmpIndex = 0
            End If
        End If
        ' Clears any multi-picture copy/cut selection so that only this picture is selected.
        cAlbumMultiPicCopyCut.m_SelectedPicNumArray = Nothing
        tmpPicIndex = PicNum - NextPicStartIndex - 1 + tmpIndex

        cPublicVar.m_FlagPicSelected = True

        ' Marks a picture as the focused item and clears the header and footer selections (-1), so
        ' that only one kind of element counts as selected.
        cPublicVar.m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_ExPic
        emTempPHFTCSelect = cPublicVar.EnumPHFTC.mm_ExPic
        FlagMamezuGetFocus = False
        FlagPicGetFocus = True
        cPublicVar.m_FlagHeaderSelectedIndex = -1
        cPublicVar.m_FlagFooterSelectedIndex = -1
        cPublicVar.m_GetFocusPTCIndex = tmpPicIndex
        cPublicVar.m_PicAddIndex = tmpPicIndex
        cPublicVar.m_PicAddPageNum = cPublicVar.m_PageNumL
        FlagExPicFocused = True
        cPublicVar.m_PicAddPageNum = cPublicVar.m_PageNumL
        cPublicVar.m_SelectedPicNum = PicNum

        ' Focuses the control only when ExPic has an entry at this index; the page refresh and
        ' status text still run either way.
        If GetUbound(ExPic, 0) >= tmpPicIndex Then
            ExPicGotFocus(tmpPicIndex)
            ExPic(tmpPicIndex).Select()
        End If
        PagePanelRefresh()
        StatusStripPicInfoShow(StatusStrip1, PicNum)
    End Sub

    ''' <summary>
    ''' Draws only when the label maps to an entry in cAlbumTag.m_D and that picture number is
    ''' inside m_AlbumPicInfo. Any exception leaves the label partly drawn and is swallowed by the
    ''' empty Catch. Text is drawn only when FlagTY = 1 with standard size, or when FlagTY is not 1
    ''' and string contents use large size. The red hover outline is drawn in every case that passes
    ''' the guards.
    ''' </summary>
    Private Sub LabelIndex_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim tmpIndexString, ff As String
        Dim High, Wide As Single
        Dim tmpIndex, pagenum, FlagTY As Integer
        Dim FontAdjust As Font
        Dim L As System.Drawing.RectangleF
        Dim sf As New System.Drawing.StringFormat

        tmpIndex = CType(sender, Label).Tag
        Try
            If GetUbound(cAlbumTag.m_D, 0) = -1 Then Exit Sub
            If GetUbound(cAlbumTag.m_D, 0) < tmpIndex + cAlbumTag.m_LeftStartIndex Then Exit Sub
            If GetUbound(cPublicVar.m_AlbumPicInfo, 0) < cAlbumTag.m_D(tmpIndex + cAlbumTag.m_LeftStartIndex) Then Exit Sub

            pagenum = cPageAttribute.GetPicPageNum(cAlbumTag.m_D(tmpIndex + cAlbumTag.m_LeftStartIndex))
            FlagTY = cPageAttribute.GetFlagTY(pagenum)
            Wide = CType(sender, System.Windows.Forms.Label).ClientRectangle.Width
            High = CType(sender, System.Windows.Forms.Label).ClientRectangle.Height
            ' Default drawing rectangle, used by the vertical-text branch; the rotated branch
            ' replaces it.
            L = New Rectangle(0, 0, CInt(Wide - 1), CInt(High - 1))

            If FlagTY = 1 Then
                If cPublicVar.m_IndexSize = cPublicVar.EnumIndexSize.MM_Standard Then
                    If cPublicVar.m_IndexContents = cPublicVar.EnumIndexContents.MM_Page Then
                        tmpIndexString = cPageAttribute.GetPicPageNum(cAlbumTag.m_D(tmpIndex + cAlbumTag.m_LeftStartIndex)).ToString
                    Else
                        tmpIndexString = cPublicVar.m_AlbumPicInfo(cAlbumTag.m_D(tmpIndex + cAlbumTag.m_LeftStartIndex)).tmpTagIndexInfo.tmpIndexString
                    End If
                    ff = CType(sender, System.Windows.Forms.Label).Font.Name
                    FontAdjust = New System.Drawing.Font(ff, CType(sender, System.Windows.Forms.Label).Font.Size, CType(sender, System.Windows.Forms.Label).Font.Style)
                    sf.LineAlignment = StringAlignment.Center
                    sf.Alignment = StringAlignment.Near

                    ' Moves the origin to the bottom edge and rotates by 270°, so the text reads
                    ' from bottom to top. Width and height swap in the rectangle, so a 20×100
                    ' label draws into 99×19.
                    e.Graphics.TranslateTransform(0, High - 1)
                    e.Graphics.RotateTransform(270)
                    L = New RectangleF(0, 0, High - 1, Wide - 1)

                    Using br As New SolidBrush(CType(sender, System.Windows.Forms.Label).ForeColor)
                        e.Graphics.DrawString(tmpIndexString, FontAdjust, br, L, sf)
                    End Using
                    ' Undoes the rotation so the hover outline below uses normal label
                    ' coordinates.
                    e.Graphics.ResetTransform()

                    FontAdjust.Dispose()
                End If

            Else
                If cPublicVar.m_IndexContents = cPublicVar.EnumIndexContents.MM_String Then
                    If cPublicVar.m_IndexSize = cPublicVar.EnumIndexSize.MM_Large Then
                        sf.FormatFlags = StringFormatFlags.DirectionVertical Or StringFormatFlags.FitBlackBox  '縦書きにする
                        sf.Alignment = StringAlignment.Near
                        sf.LineAlignment = StringAlignment.Near
                        tmpIndexString = cPublicVar.m_AlbumPicInfo(cAlbumTag.m_D(tmpIndex + cAlbumTag.m_LeftStartIndex)).tmpTagIndexInfo.tmpIndexString
                        ' An "@" before a font name picks the vertical form of a Windows font,
                        ' which lets CJK glyphs stand upright in vertical text.
                        ff = "@" & CType(sender, System.Windows.Forms.Label).Font.Name
                        FontAdjust = New System.Drawing.Font(ff, CType(sender, System.Windows.Forms.Label).Font.Size, CType(sender, System.Windows.Forms.Label).Font.Style)

                        If cPublicVar.LayoutType <> cPublicVar.LayoutPage.SinglePage Then
                            ' In two-page layouts, labels with an index past m_LeftMaxIndex also
                            ' get right-to-left direction.
                            If tmpIndex > cAlbumTag.m_LeftMaxIndex Then sf.FormatFlags = sf.FormatFlags Or StringFormatFlags.DirectionRightToLeft
                        Else
                            sf.LineAlignment = StringAlignment.Near
                        End If

                        Using br As New SolidBrush(CType(sender, System.Windows.Forms.Label).ForeColor)
                            e.Graphics.DrawString(tmpIndexString, FontAdjust, br, L, sf)
                        End Using
                        FontAdjust.Dispose()
                    End If
                End If
            End If

            ' A negative m_MouseOverLabelIndex means no label is hovered.
            If cAlbumTag.m_MouseOverLabelIndex >= 0 AndAlso tmpIndex = cAlbumTag.m_MouseOverLabelIndex Then
                e.Graphics.DrawRectangle(System.Drawing.Pens.Red, New Rectangle(0, 0, CType(sender, System.Windows.Forms.Label).ClientRectangle.Width - 1, CType(sender, System.Windows.Forms.Label).ClientRectangle.Height - 1))
            End If
        Catch
        End Try
    End Sub

    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearchAndReplace.Click
        ' Blocked while an album is being saved or opened, and when the search window is already
        ' open, so only one can exist.
        If cPublicVar.m_FlagAlbumSaveOrOpenBusy Then Return
        If IsFormShown("frmSearchAndReplace") Then Return
        frmSearchAndReplace.Show(Me)
    End Sub

    ''' <summary>
    ''' Does not run while pre-print or drawing flags are set. It shares its checks with the
    ''' button-3 handler below.
    ''' </summary>
    Private Sub RegWordListToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RegWordListToolStripButton2.Click
        If cAlbumLayout.m_FlagPrePrint Then Exit Sub
        If cAlbumLayout.m_FlagDraw Then Exit Sub
        PanelColorVisibleFalse()
        If IsFormShown("frmRegWordList") Then Return
        frmRegWordList.Show(Me)
    End Sub

    Private Sub RegWordListToolStripButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RegWordListToolStripButton3.Click
        If cAlbumLayout.m_FlagPrePrint Then Exit Sub
        If cAlbumLayout.m_FlagDraw Then Exit Sub
        PanelColorVisibleFalse()
        If IsFormShown("frmRegWordList") Then Return
        frmRegWordList.Show(Me)
    End Sub


    ''' <summary>
    ''' If loading never finished, the handler warns that startup failed and closes the application.
    ''' The flag is set before the message box, so the activation that follows when the box closes
    ''' does not show the warning again.
    ''' </summary>
    Private Sub Thumbnail_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        If emFlagLoadCompleted = False Then
            Dim msg As String
            msg = "起動が完了しませんでした。セキュリティソフトが誤ブロックした可能性があります。フリー版PhotomasterIIProを終了します。"

            emFlagLoadCompleted = True
            FlagInstall = True
            MessageBox.Show(msg, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            If cAlbum1.IsFormShown("frmSplash") Then frmSplash.Close()
            Me.Close()
            Application.Exit()
            Exit Sub
        End If

        ' the comment rules (cAlbum1.CommentDrawLine) are drawn once the window has been activated
        FlagFormActivated = True
        ' Does nothing while minimized. After a hand-off from another instance, the window
        ' matching the boot file type comes forward, and the flag is cleared so this happens only
        ' once.
        If Me.WindowState <> FormWindowState.Minimized Then
            If cPublicVar.m_FlagNextInstance Then
                If cPublicVar.m_FlagBootFromNextInstance = cPublicVar.BootFileType.MM_ALBUMTYPE Then
                    If cAlbum1.IsFormShown("frmAlbum") Then
                        ' Calls the Win32 SetWindowPos API twice on frmAlbum's handle before
                        ' selecting it.
                        cAPIFunctions.SetWindowPos(frmAlbum.Handle.ToInt32, -1, 0, 0, 0, 0, 3)
                        cAPIFunctions.SetWindowPos(frmAlbum.Handle.ToInt32, -2, 0, 0, 0, 0, 3)
                        frmAlbum.Select()
                    End If
                ElseIf cPublicVar.m_FlagBootFromNextInstance = cPublicVar.BootFileType.MM_PICTYPE Then
                    If cAlbum1.IsFormShown("ImageView") Then ImageView.Select()
                End If
                cPublicVar.m_FlagNextInstance = False
            Else
                Me.Select()
            End If
        End If
    End Sub

    Private Sub SystemEvents_UserPreferencesChanged(ByVal sender As Object, ByVal e As Microsoft.Win32.UserPreferenceChangedEventArgs)
        ' Only Window-category changes recompute the scale factors and the tree view font size.
        Select Case e.Category
            Case Microsoft.Win32.UserPreferenceCategory.Window  'Windowの設定が変わったとき
                SetScreenResolution()
                SetTVFontSize()
        End Select
    End Sub
    ''' <summary>
    ''' Both factors reset to 1.0, then are set from the primary screen size. Widths of 1280 or more
    ''' give 1.0, 1152 gives 0.9, and 800 or 1024 give 0.8 along with a 30-pixel status strip; other
    ''' widths stay at 1.0. Heights of 1024 or more give 1.0, listed heights scale by height/1024
    ''' (900 → about 0.879), and any other height gives 0.75.
    ''' </summary>
    Private Sub SetScreenResolution()
        Dim ScreenXsize, ScreenYsize As Integer
        ScreenXsize = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width
        ScreenYsize = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height

        cPublicVar.m_SCX = 1.0
        cPublicVar.m_SCY = 1.0

        Select Case ScreenXsize
            Case Is >= 1280
                cPublicVar.m_SCX = 1.0
            Case 1152
                cPublicVar.m_SCX = 0.9
            Case 800, 1024
                Me.StatusStrip1.Height = 30
                cPublicVar.m_SCX = 0.8
        End Select
        Call SetControlPos(1024)   'X幅1024がスタンダードだが、今のところXY独立で調整してるため、未使用

        Select Case ScreenYsize
            Case Is >= 1024
                cPublicVar.m_SCY = 1.0
            Case 1050
                cPublicVar.m_SCY = 1050 / 1024
            Case 960
                cPublicVar.m_SCY = 960 / 1024
            Case 900
                cPublicVar.m_SCY = 900 / 1024
            Case 864
                cPublicVar.m_SCY = 864 / 1024
            Case 800
                cPublicVar.m_SCY = 800 / 1024
            Case Else
                cPublicVar.m_SCY = 3 / 4
                Call SetControlPos(ScreenYsize)
        End Select
    End Sub
    Private Sub SetControlPos(ByVal ScreenYsize As Integer)
    End Sub

    ''' <summary>
    ''' Returns -1 when intFileKen is 0 or the extension is not one of the listed image types;
    ''' ToUpper makes ".jpg" match. Otherwise it compares only the file name, with case, against
    ''' strMyFile(1..intFileKen) and returns the zero-based position of the first match. A match at
    ''' strMyFile(3) returns 2.
    ''' </summary>
    Public Function GetBootFileNum(ByVal strFilePath As String) As Integer
        Dim FileName As String

        If intFileKen = 0 Then Return -1

        FileName = System.IO.Path.GetExtension(strFilePath).ToUpper
        'Photomasterのファイル以外ならリターン
        Select Case FileName
            Case ".JPEG", ".JPG", ".BMP", ".GIF", ".PNG", ".TIF", ".TIFF", ".HEIC", ".HEIF"
            Case Else
                Return -1
        End Select

        Dim i As Integer
        Dim SourceFile As String = System.IO.Path.GetFileName(strFilePath)

        GetBootFileNum = -1
        For i = 1 To intFileKen
            If SourceFile = strMyFile(i) Then
                GetBootFileNum = i - 1
                Exit For
            End If
        Next
    End Function

    ''' <summary>
    ''' Enables or disables together the alignment, underline, bold, font-color and outline controls
    ''' of toolbar sets 2 and 3, plus the font name, size and outline combos.
    ''' </summary>
    Public Sub FontButtonEnabled(ByVal blnWk As Boolean)
        Me.左寄せToolStripButton2.Enabled = blnWk
        Me.左右中央揃えToolStripButton2.Enabled = blnWk
        Me.右寄せToolStripButton2.Enabled = blnWk
        Me.上詰めToolStripButton2.Enabled = blnWk
        Me.上下中央揃えToolStripButton2.Enabled = blnWk
        Me.下詰めToolStripButton2.Enabled = blnWk

        Me.下線ToolStripButton2.Enabled = blnWk
        Me.文字太さToolStripButton2.Enabled = blnWk
        Me.フォントの色ToolStripSplitButton2.Enabled = blnWk
        Me.枠線の色ToolStripSplitButton2.Enabled = blnWk

        Me.下線ToolStripButton3.Enabled = blnWk
        Me.文字太さToolStripButton3.Enabled = blnWk
        Me.フォントの色ToolStripSplitButton3.Enabled = blnWk
        Me.枠線の色ToolStripSplitButton3.Enabled = blnWk

        Me.ComboFontName2.Enabled = blnWk
        Me.ComboFontSize2.Enabled = blnWk
        Me.ComboOuterLine2.Enabled = blnWk
        Me.ComboOuterLine3.Enabled = blnWk
    End Sub
    Public Sub TCPicNumTextBoxRefresh(ByVal PicName As String, ByVal strText As String, ByVal Index As Integer, _
                                       ByVal CP As Integer, ByVal tmpPicNum As Integer)
        ' Any runtime error, such as Substring reading past the end of the text, moves on to the
        ' next statement instead of stopping.
        On Error Resume Next
        Dim ii, jj As Integer
        Dim StartStr, EndStr, OKStr As String
        Dim ProcessStr As String

        If mPicNum.m_PicStartNum < 1 Then mPicNum.m_PicStartNum = 1

        StartStr = m_strPicNumFormatLeft
        EndStr = m_strPicNumFormatRight

        ' The new number is tmpPicNum + m_PicStartNum - 1, plus the 1 added below. With a start of
        ' 1 and tmpPicNum = 4, the text gets 5.
        tmpPicNum = tmpPicNum + m_PicStartNum - 1
        ProcessStr = strText
        If PicName <> String.Empty Then
            If strText <> String.Empty Then
                ' Only the first left marker is used. Up to three characters after it are cut at a
                ' half-width or full-width space and read with Val.
                ii = strText.IndexOf(StartStr)
                If ii <> -1 Then
                    Dim MS, MS2, MS3 As String
                    Dim tmpPicNumStr As Integer
                    MS = strText.Substring(ii + StartStr.Length, 3)

                    jj = MS.IndexOf(Space(1))
                    If jj <> -1 Then
                        MS = MS.Substring(0, jj)
                    End If
                    jj = MS.IndexOf("　")
                    If jj >= 0 Then
                        MS = MS.Substring(0, jj)
                    End If

                    tmpPicNumStr = Val(MS)
                    OKStr = StartStr & tmpPicNumStr & EndStr
                    ' A space of either width right after the old number is kept, so the
                    ' replacement keeps the same spacing.
                    MS2 = strText.Substring(ii + OKStr.Length, 1)
                    MS3 = String.Empty

                    '半角スペース
                    If MS2 = Space(1) Then
                        OKStr = OKStr & Space(1)
                        MS3 = Space(1)
                    ElseIf MS2 = "　" Then
                        OKStr = OKStr & "　"
                        MS3 = "　"
                    End If

                    tmpPicNum = tmpPicNum + 1

                    ' Replaces only the first occurrence, starting at position 1.
                    ProcessStr = Replace(strText, OKStr, StartStr & tmpPicNum & EndStr & MS3, 1, 1)
                End If
            End If
        End If
        ' CP = 0 writes into the title box at Index; any other value writes into the comment box.
        If CP = 0 Then
            VerticalAlignment(ProcessStr, ExTitle(Index), Index, cPublicVar.TextBoxType.TitleType, -1, True)
        Else
            VerticalAlignment(ProcessStr, ExComment(Index), Index, cPublicVar.TextBoxType.CommentType, -1, True)
        End If
    End Sub

    ''' <summary>
    ''' Reads the custom-draw structure from the message's LParam and skips items whose x1 or y1 is
    ''' 0. It finds the node one pixel inside that point and draws its child count, for example "( 3
    ''' )", in blue 5 pixels past the node's right edge.
    ''' </summary>
    Public Sub TreeViewPaint(ByRef m As System.Windows.Forms.Message)
        Dim G As Graphics
        Dim nmc As cAPIFunctions.NMCUSTOMDRAW = CType(Marshal.PtrToStructure(m.LParam, nmc.GetType()), cAPIFunctions.NMCUSTOMDRAW)
        Dim objNode As System.Windows.Forms.TreeNode
        Dim NodeString As String
        Dim x, y As Integer

        If nmc.x1 = 0 Or nmc.y1 = 0 Then Exit Sub
        G = System.Drawing.Graphics.FromHwnd(Me.Tv1.Handle)
        Try

        objNode = Tv1.GetNodeAt(nmc.x1 + 1, nmc.y1 + 1)
        x = nmc.x1 + objNode.Bounds.X + objNode.Bounds.Width + 5
        y = nmc.y1
        NodeString = "( " + objNode.Nodes.Count.ToString + " )"
        G.DrawString(NodeString, Tv1.Font, System.Drawing.Brushes.Blue, x, y, System.Drawing.StringFormat.GenericTypographic)
        Finally
            ' The Graphics comes from FromHwnd and is disposed here even if drawing throws.
            G.Dispose()
        End Try
    End Sub

    Private Sub Tv1_BeforeSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles Tv1.BeforeSelect
        ' Stops the selection from changing while an album is being saved or opened.
        If cPublicVar.m_FlagAlbumSaveOrOpenBusy Then e.Cancel = True
    End Sub

    Private Sub Tv1_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles Tv1.ItemDrag
        ' A drag starts only once dragBox is set and the cursor has left it.
        If dragBox = System.Drawing.Rectangle.Empty Then Return
        Dim pt As Point = Tv1.PointToClient(System.Windows.Forms.Cursor.Position)
        If dragBox.Contains(pt.X, pt.Y) = False Then

            Dim drivetype As System.IO.DriveType
            Dim strPath As String

            strPath = GetPathFromPIDL(CType(CType(e.Item, System.Windows.Forms.TreeNode).Tag, cShItem).PIDL)
            If strPath <> String.Empty Then
                ' Adds a trailing separator so GetDriveType gets a folder path. A CD-ROM source
                ' sets m_FlagReadOnly.
                If strPath.Substring(strPath.Length - 1, 1) <> cPublicVar.m_strPathSeparatorChar Then
                    strPath = strPath & cPublicVar.m_strPathSeparatorChar
                End If
                drivetype = cAlbum1.GetDriveType(strPath)
                If drivetype = IO.DriveType.CDRom Then
                    m_FlagReadOnly = True
                Else
                    m_FlagReadOnly = False
                End If
            End If

            ' Album temp-data folders cannot be dragged; dragBox is reset so no drag starts until
            ' a new dragBox is set.
            If IsAlbumTempDataFolder(strPath) Then
                MessageBox.Show("このフォルダは一時フォルダです。", "フリー版フォトマスターII Pro", _
                                MessageBoxButtons.OK, MessageBoxIcon.Error)

                dragBox = System.Drawing.Rectangle.Empty
                Return
            End If

            m_nodeHighlight = Nothing
            m_nodeDrag = CType(e.Item, TreeNode)
            If m_nodeDrag Is Nothing Then Return

            FlagTV1ItemDragDrop = True          'Tv1ドラッグ開始フラグON
            m_OldnodeHighlight = clickedNode
            clickedNode = Nothing

            ' DoDragDrop does not return until the drop ends, so the cleanup below runs only after
            ' the drag is over.
            Tv1.DoDragDrop(m_nodeDrag, DragDropEffects.Move Or DragDropEffects.Copy)

            FlagTV1ItemDragDrop = False         'Tv1ドラッグ開始フラグOFF
            m_OldnodeHighlight = Nothing
            m_nodeHighlight = Nothing
            dragBox = System.Drawing.Rectangle.Empty

            ' Restores the dragged node's colors: gray on white text if it is selected, the tree's
            ' defaults otherwise.
            If m_nodeDrag.IsSelected Then
                m_nodeDrag.BackColor = ToColor(cPublicVar.RGBGrayColor)
                m_nodeDrag.ForeColor = System.Drawing.Color.White
            Else
                m_nodeDrag.BackColor = Tv1.BackColor
                m_nodeDrag.ForeColor = Tv1.ForeColor
            End If

            m_nodeDrag = Nothing

            If m_nodeHighlight IsNot Nothing Then
                If m_nodeHighlight.IsSelected Then
                    m_nodeHighlight.BackColor = ToColor(cPublicVar.RGBGrayColor)
                    m_nodeHighlight.ForeColor = System.Drawing.Color.White
                Else
                    m_nodeHighlight.BackColor = Tv1.BackColor
                    m_nodeHighlight.ForeColor = Tv1.ForeColor
                End If

                m_nodeHighlight = Nothing
            End If
            Tv1.Refresh()
        End If
    End Sub

    Private Sub Tv1_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Tv1.DragEnter
        ' Refuses drops while an album is being saved or opened, or while an album picture is
        ' being dragged.
        If cPublicVar.m_FlagAlbumSaveOrOpenBusy Then e.Effect = DragDropEffects.None : Exit Sub
        If FlagAlbumPicDragDrop Then e.Effect = DragDropEffects.None : Exit Sub
        ' Checks the dropped files unless all three internal drag flags are set. The drag is
        ' marked as coming from another app only when the list holds a suitable picture file, and
        ' this form is activated if the album window is not open.
        If Not cPublicVar.m_FlagThumbNailPicDragDrop _
        Or Not FlagThumbNailFolderDragDrop _
        Or Not FlagTV1ItemDragDrop Then

            Dim fileArr() As String

            fileArr = CType(e.Data.GetData(DataFormats.FileDrop, False), String())
            cPublicVar.m_FlagOtherAppDragDrop = False
            If GetUbound(fileArr, 0) >= 0 Then
                If DoesOtherAppPicFileInCludeProperPicFile(fileArr) Then
                    cPublicVar.m_FlagOtherAppDragDrop = True
                    If cAlbum1.IsFormShown("frmAlbum") = False Then
                        Me.Activate()
                    End If
                Else
                    e.Effect = DragDropEffects.None
                End If
            Else
                e.Effect = DragDropEffects.None
            End If
        End If
    End Sub

    Private Sub Tv1_DragLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Tv1.DragLeave
        ' Clears the click and highlight trackers and refreshes the tree so no drag highlight
        ' stays drawn.
        clickedNode = Nothing

        m_OldnodeHighlight = Nothing
        m_nodeHighlight = Nothing
        Tv1.Refresh()
    End Sub

End Class
End Namespace

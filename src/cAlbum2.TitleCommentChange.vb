' Keeps the album's per-frame title and comment stores in step with edits in the rich text boxes,
' syncs the alignment toolbar buttons, and inserts the thumbnails selected for insertion into the
' album at a dropped-on frame. The edit handlers turn a box's Tag and the current page position
' into an absolute slot index. They apply the page's color, bold and underline through
' SetRichText, then store the plain text in TitleArray or CommentArray and the formatted text
' through the InPut...Array calls. DropToBlankPic uses the empty slots at the target first,
' enlarges the arrays or layout when those run out, shifts PicArray, TitleArray and CommentArray
' to open room, and redraws the visible frames. All of these read and write module-level state
' such as m_PageNumL, m_TotalpageNum, LastPicNum and the saved selection, so that state must
' describe the spread currently shown.
Option Strict Off
Option Explicit On

Imports System.Drawing.Printing
Imports FreePhotomasterPro.NET.cUtility
Imports AxXlsxReport
Imports Microsoft.WindowsAPICodePack.Shell

Namespace FreePhotomasterPro.NET
Partial Module cAlbum2
#Region "タイトルエディット変更時のルーチン"
    ''' <summary>
    ''' Stores a title box's current content into the album's title arrays. The box's Tag is its
    ''' position among the displayed frames, and the page lookups below turn it into the absolute
    ''' slot used by TitleArray and RTFTitleArray.
    ''' </summary>
    Public Sub ExTitleChange(ByVal ExTitle As RichTextBoxEx)
        Dim emTitleBold As Boolean
        Dim emTitleULine As Boolean
        Dim emPageBase As Integer
        Dim LeftPageEndNum As Integer
        Dim LeftPageNum As Integer
        Dim RightPageNum As Integer
        Dim intFontColorIndex As Integer
        Dim intPicAddIndex As Integer
        Dim intTextBoxIndex As Integer
        intTextBoxIndex = ExTitle.Tag
        ' With On Error Resume Next a failing line is only skipped, so execution still reaches the
        ' end where m_FlagText is cleared; the flag is True only while this handler runs.
        On Error Resume Next
        m_FlagText = True
        LeftPageEndNum = GetKosu(m_PageNumL)
        ' In single-page layout the box always belongs to m_PageNumL. In a spread, the left page
        ' is chosen first, and the box lies on the right page when its Tag is at or beyond the
        ' left page's frame count.
        Select Case LayoutType
            Case cPublicVar.LayoutPage.SinglePage
                emPageBase = 0
                LeftPageNum = m_PageNumL
                RightPageNum = m_PageNumL
            Case Else
                Select Case m_PageNumL
                    Case 0
                        ' The first spread shows only the right page, whose boxes are numbered
                        ' after the left page's frames; emPageBase removes that offset and page 1
                        ' becomes the base page.
                        emPageBase = LeftPageEndNum
                        LeftPageNum = 1
                    Case m_TotalpageNum
                        emPageBase = 0
                        LeftPageNum = m_TotalpageNum
                    Case Else
                        emPageBase = 0
                        LeftPageNum = m_PageNumL
                End Select
                ' RightPageNum ends as the page that actually holds this box. For example, with
                ' m_PageNumL = 3 and four frames on page 3, Tag 5 lies on page 4, and that page's
                ' font defaults are read below.
                If intTextBoxIndex < LeftPageEndNum Then
                    RightPageNum = m_PageNumL
                Else
                    RightPageNum = m_PageNumL + 1
                End If
        End Select
        emTitleBold = GetTitleFontBold(RightPageNum)
        emTitleULine = GetTitleULine(RightPageNum)
        intFontColorIndex = GetTitleFontColor(RightPageNum)
        ' In MM_FromAlbum mode the start is not taken here, so m_SelectedStart still holds the
        ' caret saved at the end of the previous change, and SetRichText formats only the text
        ' typed since then.
        If emFontSettingFrom <> FontSettingFrom.MM_FromAlbum Then m_SelectedStart = ExTitle.SelectionStart
        m_SelectedEnd = ExTitle.SelectionLength


        ' Absolute slot = frames on the pages before LeftPageNum, plus the box position, plus 1,
        ' minus emPageBase. For example, if GetTotalKosu(2) is 8, Tag is 5 and emPageBase is 0,
        ' the slot is 14.
        intPicAddIndex = GetTotalKosu(LeftPageNum - 1) + CInt(ExTitle.Tag) + 1 - emPageBase


        ' Formatting is applied and the RTF stored when the current font setting differs from the
        ' page default, or when the slot already holds RTF. The upper bound is checked before the
        ' slot is read; otherwise only plain text is kept.
        If m_FontColorIndex <> intFontColorIndex Or m_FontBold <> emTitleBold Or m_FontULine <> emTitleULine Then
            SetRichText(ExTitle)
            InPutRTFTitleArray(ExTitle, intPicAddIndex)
        Else
            If GetUbound(RTFTitleArray, 0) >= intPicAddIndex Then
                If RTFTitleArray(intPicAddIndex) <> String.Empty Then
                    SetRichText(ExTitle)
                    InPutRTFTitleArray(ExTitle, intPicAddIndex)
                End If
            End If
        End If

        ' The plain text is stored in every case, and emptying the box also drops the stored RTF
        ' so no formatting outlives the text.
        TitleArray(intPicAddIndex) = ExTitle.Text
        If ExTitle.Text = String.Empty Then
            RTFTitleArray(intPicAddIndex) = String.Empty
        End If

        '変更後の文字位置を取得する
        m_emFontSetting = FontSetting.MM_None
        ' The caret is saved as the start of the next typing run. VerticalAlignment then re-lays
        ' out the box from its text, and the caret and focus are restored because the re-layout
        ' can move them. Select is skipped for hidden boxes.
        If emFontSettingFrom = FontSettingFrom.MM_FromAlbum Then
            m_SelectedStart = ExTitle.SelectionStart
            VerticalAlignment(ExTitle.Text, ExTitle, ExTitle.Tag, TextBoxType.TitleType, -1, True)
            ExTitle.SelectionStart = m_SelectedStart
            If ExTitle.Visible Then ExTitle.Select()
        End If
        SetAlbumDirty()
        m_FlagText = False
    End Sub
    '----------------------------------------------------------------------------------------
    ' 機能： 文字表示コントロールの選択状態からRichText形式への変換
    '
    ' 機能説明  文字表示コントロールの選択状態からRichText形式への変換を行う。
    '
    ' 返り値： なし
    '
    ' 機能種別： モジュール関数
    '
    '----------------------------------------------------------------------------------------
    Private Sub SetRichText(ByVal RichText As RichTextBoxEx)
        Dim SelStart As Integer
        Dim emFontStyle As FontStyle = FontStyle.Regular
        ' Only the two modes below act; any other emFontSettingFrom value leaves the box
        ' unchanged, and any exception is swallowed by the empty Catch.
        Try
            With (RichText)
                If emFontSettingFrom = FontSettingFrom.MM_FromfrmForm Then
                    ' When a font setting is pending, the saved selection is restored first, with
                    ' m_SelectedEnd used as a length; with none pending, the box's current
                    ' selection is styled.
                    If m_emFontSetting <> FontSetting.MM_None Then
                        .SelectionStart = m_SelectedStart
                        .SelectionLength = m_SelectedEnd
                    End If
                    .SelectionColor = ToColor(GetAlbumRGBColor(m_FontColorIndex))
                    ' Bold and underline are combined with Or, so both flags give Bold plus
                    ' Underline and neither gives Regular.
                    If m_FontBold = True Then emFontStyle = FontStyle.Bold
                    If m_FontULine = True Then emFontStyle = emFontStyle Or FontStyle.Underline
                    ' The new Font keeps the current selection font's family and size and swaps
                    ' only the style. When SelectionFont is Nothing the style step is skipped and
                    ' only the color changes.
                    If Not .SelectionFont Is Nothing Then
                        .SelectionFont = New Font(.SelectionFont, emFontStyle)
                    End If

                ElseIf emFontSettingFrom = FontSettingFrom.MM_FromAlbum Then
                    SelStart = RichText.SelectionStart
                    .SelectionStart = m_SelectedStart
                    ' Selects from the saved run start up to the caret. For example, start 3 and
                    ' caret 7 select 4 characters; if the caret is before the start, as after
                    ' deleting, length 0 is used and nothing is restyled.
                    If SelStart - m_SelectedStart >= 0 Then .SelectionLength = SelStart - m_SelectedStart Else .SelectionLength = 0
                    .SelectionColor = ToColor(GetAlbumRGBColor(m_FontColorIndex))
                    If m_FontBold = True Then emFontStyle = FontStyle.Bold
                    If m_FontULine = True Then emFontStyle = emFontStyle Or FontStyle.Underline
                    If Not .SelectionFont Is Nothing Then
                        .SelectionFont = New Font(.SelectionFont, emFontStyle)
                    End If
                    ' The caret goes back to where typing left it, with no selection, so the next
                    ' keystroke does not replace the styled range.
                    .SelectionStart = SelStart
                    .SelectionLength = 0
                End If
            End With
        Catch
        End Try
    End Sub
#End Region

#Region "コメントエディット変更時のルーチン"
    ''' <summary>
    ''' Follows ExTitleChange for comment boxes, with one extra case: a box whose whole text is a
    ''' single line feed counts as having no comment.
    ''' </summary>
    Public Sub ExCommentChange(ByVal ExComment As RichTextBoxEx)
        Dim emCommentBold As Boolean
        Dim emPageBase As Integer
        Dim emCommentULine As Boolean
        Dim LeftPageEndNum As Integer
        Dim LeftPageNum As Integer
        Dim RightPageNum As Integer
        Dim intFontColorIndex As Integer
        Dim emFontStyle As FontStyle = FontStyle.Regular
        Dim intTextBoxIndex As Integer
        Dim intPicAddIndex As Integer
        intTextBoxIndex = ExComment.Tag
        On Error Resume Next
        m_FlagText = True

        LeftPageEndNum = GetKosu(m_PageNumL)

        ' Same page and slot mapping as in ExTitleChange, giving the page that holds the box and
        ' its absolute comment slot.
        Select Case LayoutType
            Case cPublicVar.LayoutPage.SinglePage
                emPageBase = 0
                LeftPageNum = m_PageNumL
                RightPageNum = m_PageNumL
            Case Else
                Select Case m_PageNumL
                    Case 0
                        emPageBase = LeftPageEndNum
                        LeftPageNum = 1
                    Case m_TotalpageNum
                        emPageBase = 0
                        LeftPageNum = m_TotalpageNum
                    Case Else
                        emPageBase = 0
                        LeftPageNum = m_PageNumL
                End Select
                If intTextBoxIndex < LeftPageEndNum Then
                    RightPageNum = m_PageNumL
                Else
                    RightPageNum = m_PageNumL + 1
                End If
        End Select

        emCommentBold = GetCommentFontBold(RightPageNum)
        emCommentULine = GetCommentULine(RightPageNum)
        intFontColorIndex = GetCommentFontColor(RightPageNum)
        intPicAddIndex = GetTotalKosu(LeftPageNum - 1) + CInt(ExComment.Tag) + 1 - emPageBase
        ' A comment that is exactly vbLf clears both stored forms instead of being saved, so it is
        ' treated as empty.
        If ExComment.Text <> vbLf Then
            If m_FontColorIndex <> intFontColorIndex Or m_FontBold <> emCommentBold Or m_FontULine <> emCommentULine Then
                SetRichText(ExComment)
                InPutRTFCommentArray(ExComment, intPicAddIndex)
            Else
                If GetUbound(RTFCommentArray, 0) >= intPicAddIndex Then
                    If RTFCommentArray(intPicAddIndex) <> String.Empty Then
                        SetRichText(ExComment)
                        InPutRTFCommentArray(ExComment, intPicAddIndex)
                    End If
                End If
            End If


            CommentArray(intPicAddIndex) = ExComment.Text
            If ExComment.Text = String.Empty Then
                RTFCommentArray(intPicAddIndex) = String.Empty
            End If
        Else
            '20121106 当たり判定をBytesではなくtextにしているので修正
            CommentArray(intPicAddIndex) = String.Empty
            RTFCommentArray(intPicAddIndex) = String.Empty
        End If

        ' Unlike ExTitleChange, the caret is saved after storing in every mode, and m_SelectedEnd
        ' is not updated here.
        m_SelectedStart = ExComment.SelectionStart
        m_emFontSetting = FontSetting.MM_None
        If emFontSettingFrom = FontSettingFrom.MM_FromAlbum Then
            VerticalAlignment(ExComment.Text, ExComment, ExComment.Tag, TextBoxType.CommentType, -1, True)
            ExComment.SelectionStart = m_SelectedStart
            If ExComment.Visible = True Then ExComment.Select()
        End If

        SetAlbumDirty()

        m_FlagText = False

    End Sub
#End Region

#Region "HAlignToolStripCheck(ダブルバッファ側のボタンが選択されたときのルーチン"
    ''' <summary>
    ''' Makes the horizontal-alignment buttons act as a radio group on whichever form is the album
    ''' form: all three are unchecked, the passed button is checked and the strip is repainted.
    ''' Passing a button outside this set leaves all three unchecked.
    ''' </summary>
    Public Sub HAlignToolStripCheck(ByVal emToolStripButton As System.Windows.Forms.ToolStripButton)
        If m_AlbumForm Is My.Forms.m_Thumbnail Then
            With My.Forms.Thumbnail
                .左寄せToolStripButton2.Checked = False
                .右寄せToolStripButton2.Checked = False
                .左右中央揃えToolStripButton2.Checked = False
                emToolStripButton.Checked = True
                .ToolStrip2.Refresh()
            End With
        Else
            With frmAlbum
                .左寄せToolStripButton2.Checked = False
                .右寄せToolStripButton2.Checked = False
                .左右中央揃えToolStripButton2.Checked = False
                emToolStripButton.Checked = True
                .ToolStrip2.Refresh()
            End With
        End If
    End Sub
#End Region

#Region "VAlignToolStripCheck(ダブルバッファ側のボタンが選択されたときのルーチン"
    ''' <summary>
    ''' Vertical counterpart of HAlignToolStripCheck, over the top, bottom and center buttons of the
    ''' same strip.
    ''' </summary>
    Public Sub VAlignToolStripCheck(ByVal emToolStripButton As System.Windows.Forms.ToolStripButton)
        If m_AlbumForm Is My.Forms.m_Thumbnail Then
            With My.Forms.Thumbnail
                .上詰めToolStripButton2.Checked = False
                .下詰めToolStripButton2.Checked = False
                .上下中央揃えToolStripButton2.Checked = False
                emToolStripButton.Checked = True
                .ToolStrip2.Refresh()
            End With
        Else
            With frmAlbum
                .上詰めToolStripButton2.Checked = False
                .下詰めToolStripButton2.Checked = False
                .上下中央揃えToolStripButton2.Checked = False
                emToolStripButton.Checked = True
                .ToolStrip2.Refresh()
            End With
        End If
    End Sub
#End Region

#Region "DropToBlankPic"
    ''' <summary>
    ''' Inserts the m_SelectedTotalNum chosen pictures into the album, starting at frame
    ''' m_PicAddIndex of the shown page or spread. Blank slots at the target are used first; any
    ''' shortfall is made by enlarging the arrays and shifting later entries. The visible frames are
    ''' then redrawn from the updated arrays.
    ''' </summary>
    Public Sub DropToBlankPic()
        '表紙を使用している時に最後に左をクリックすると画像が入らない問題対処
        Dim emNowPage As Integer
        Dim Width As Integer
        Dim Height As Integer
        Dim intPicAddIndex As Integer
        Dim CurrentPage As Integer
        Dim LeftNum As Integer
        Dim RightNum As Integer
        Dim intSelectedTotalNum As Integer
        Dim intPageNumL As Integer
        Dim intLastPicNum As Integer
        Dim intTotalpageNum As Integer
        Dim intAddPage As Integer
        Dim blnLpageShowByDoubleClick As Boolean
        Dim strPicFile As String
        Dim RightAddPic As Boolean
        Dim intKosu As Integer
        Dim intMaxKosu As Integer
        Dim intPagePos As Integer
        Dim intTotalKosu As Integer
        Dim intTemp As Integer
        Dim intTotalB As Integer
        Dim intKosuN As Integer
        Dim intKosuB As Integer
        Dim intSetNum As Integer
        Dim intEndNum As Integer
        Dim intPageAddKosu As Integer
        Dim intHeadNum As Integer
        Dim intPageNum As Integer
        Dim intZero As Integer
        Dim blnComplexLayout As Boolean
        Dim intTopNum As Integer
        Dim intFileNumsa As Integer

        ' Errors skip single lines, so the cursor reset, the m_FlagDraw reset and the final
        ' refreshes are still reached if a step fails.
        On Error Resume Next
        '選択枠を消す
        ReSetAlbumSelectedFlag()
        PagePanelRefresh()
        m_AlbumForm.MenuEnableFalse()
        m_AlbumForm.Cursor = Cursors.WaitCursor
        m_FlagDraw = True
        blnLpageShowByDoubleClick = False
        ' These are snapshots of the shared counters. Later steps change m_TotalpageNum,
        ' LastPicNum and the arrays, but the original values decide where and how far to shift.
        intSelectedTotalNum = m_SelectedTotalNum
        intPageNumL = m_PageNumL
        intLastPicNum = LastPicNum
        intTotalpageNum = m_TotalpageNum
        intAddPage = m_TotalpageNum
        RightAddPic = False

        LeftNum = GetKosu(intPageNumL)

        intPicAddIndex = m_PicAddIndex
        '実際のページと画像の位置を求める。
        If LayoutType = cPublicVar.LayoutPage.SinglePage Then
            CurrentPage = intPageNumL
            emNowPage = intPicAddIndex
        Else '見開き

            RightNum = GetKosu(intPageNumL + 1)


            ' ダブルクリック選択タブ、左ページの場合??
            If intPageNumL = 0 Then
                ' On the first spread only the right page holds frames, and its boxes come after
                ' the left page's count. For example, 4 left frames and m_PicAddIndex 5 give frame
                ' 1 of page 1.
                emNowPage = intPicAddIndex - LeftNum
                CurrentPage = 1
            Else
                ' 最後のページか??
                If intPageNumL = intAddPage Then
                    emNowPage = intPicAddIndex
                    CurrentPage = intAddPage
                Else
                    ' In a middle spread the frame is on the left page when its index is below
                    ' LeftNum. For example, LeftNum 4 and index 6 on page 3 give frame 2 of page
                    ' 4.
                    If intPicAddIndex < LeftNum Then
                        CurrentPage = intPageNumL
                        emNowPage = intPicAddIndex
                    Else
                        CurrentPage = intPageNumL + 1
                        emNowPage = intPicAddIndex - LeftNum
                    End If
                End If
            End If
        End If

        '追加枚数の処理(見開きの場合1ページのaコマ目に選択された場合の処理)


        intHeadNum = GetTotalKosu(CurrentPage - 1) + emNowPage + 1
        ' intHeadNum is the absolute slot of the drop target. intPageNum gets no other assignment
        ' in this method, so the complex-layout steps below use whatever value this call leaves in
        ' it.
        blnComplexLayout = IsOnComplexLayout(intHeadNum, intPageNum)


        '追加する枚数と空白の数を求める。
        intKosu = intHeadNum

        intTotalB = GetTotalKosu(intTotalpageNum)

        ' Counts the run of empty slots starting at the target, stopping at the first picture or
        ' past the last slot of the last page. For example, target 10 with slots 10 and 11 empty
        ' and 12 filled gives intKosuB = 2. The target slot is always tested because the condition
        ' follows the body.
        Do
            If PicArray(intKosu) <> String.Empty Then Exit Do
            intKosu = intKosu + 1
        Loop While intKosu <= intTotalB

        intKosuB = intKosu - intHeadNum

        ' In a complex layout the usable blanks are limited to those ending at
        ' GetTotalKosu(intPageNum - 1), that is before page intPageNum.
        If blnComplexLayout Then
            intTotalKosu = GetTotalKosu(intPageNum - 1)
            If intKosuB > intTotalKosu - intHeadNum + 1 Then
                intKosuB = intTotalKosu - intHeadNum + 1
            End If
        End If


        ' There are more pictures than blanks, so room must be made for the shortfall
        ' intSelectedTotalNum - intKosuB.
        If intSelectedTotalNum > intKosuB Then
            intEndNum = 0
            If blnComplexLayout Then
                '特殊レイアウトの場合は複雑になる。
                intTotalKosu = GetTotalKosu(intPageNum - 1)
                '新しいページの最後か?
                intEndNum = intTotalKosu + 1

                If CurrentPage + 1 = intPageNum And intKosuB = intTotalKosu - intHeadNum + 1 Then
                    ' When the target is on the page just before intPageNum and the blanks run to
                    ' that page's end, the full selection count is requested; otherwise only the
                    ' shortfall is requested. Width, Height and intSetNum are read after this call
                    ' and have no other assignment here.
                    AddArraySizeWithPageInfoForComplexLayout(intHeadNum, intPageNum, Width, Height, intSelectedTotalNum, intSetNum)
                Else
                    AddArraySizeWithPageInfoForComplexLayout(intHeadNum, intPageNum, Width, Height, intSelectedTotalNum - intKosuB, intSetNum)
                End If

                '追加した領域を飛ばして追加する処理
                PseudAddAlbumObjectByPic(intTotalKosu, Width * GetKosu(intPageNum - 1))
                ' The same two calls are made on the album objects and on the RTF arrays, so both
                ' stay aligned slot for slot. First a block of Width * GetKosu(intPageNum - 1)
                ' goes in at intTotalKosu, then the shortfall goes in after the last blank,
                ' bounded by GetTotalKosu(intPageNum + Width - 1).
                PseudAddMoveAlbumObjectByPic(intHeadNum + intKosuB - 1, GetTotalKosu(intPageNum + Width - 1), intSelectedTotalNum - intKosuB)

                PseudAddRTFArrayByPic(intTotalKosu, Width * GetKosu(intPageNum - 1))
                PseudAddMoveRTFArrayByPic(intHeadNum + intKosuB - 1, GetTotalKosu(intPageNum + Width - 1), intSelectedTotalNum - intKosuB)

                '複数行が追加されたことを示す処理
                If intSetNum <> 0 Then RightAddPic = True
                ' If the enlarged page is the right page of the shown spread, the layout is
                ' rebuilt now and the left page's frames are flagged for redraw further down.
                If LayoutType <> cPublicVar.LayoutPage.SinglePage Then
                    '追加されたページが現在のページなら更新する。
                    If m_PageNumL + 1 = intPageNum Then
                        m_AlbumForm.LayoutChange()
                        blnLpageShowByDoubleClick = True
                    End If
                End If
                '表紙があるとき両面レイアウトのときおかしくなる
                HeaderFooterArrayMoveAndShow(intPageNum, Width)
            Else
                ' In a plain layout the shortfall is inserted right after the last blank of the
                ' run, in both the album objects and the RTF arrays.
                PseudAddAlbumObjectByPic(intHeadNum + intKosuB - 1, intSelectedTotalNum - intKosuB)

                PseudAddRTFArrayByPic(intHeadNum + intKosuB - 1, intSelectedTotalNum - intKosuB)

                RightAddPic = True
            End If
        End If


        '選択されたページのテンプレート数を求める。
        LeftNum = GetKosu(intPageNumL)

        ' intKosuN is the number of frames on screen. intPagePos is the index of the first
        ' on-screen box that belongs to the current page or pages; on the first spread the right
        ' page's boxes start after the left page's count.
        If LayoutType = cPublicVar.LayoutPage.SinglePage Then
            intKosuN = LeftNum
            intPagePos = 0
        Else
            RightNum = GetKosu(intPageNumL + 1)

            ' ダブルクリック選択タブ、左ページの場合??
            If intPageNumL = 0 Then
                ' 右ページの総コマ数をセット
                intKosuN = RightNum

                intPagePos = LeftNum
            Else
                ' 最後のページか??
                If intPageNumL = intAddPage Then
                    intKosuN = LeftNum
                    intPagePos = 0
                Else
                    ' 左ページの表示領域位置をセット
                    intPagePos = 0

                    ' 左右ページの総コマ数をセット
                    intKosuN = LeftNum + RightNum
                End If
            End If
        End If

        '追加する指定場所を決定する。
        If LayoutType = cPublicVar.LayoutPage.SinglePage Then
            ' Single page: if the selection fits between the clicked frame and the page end,
            ' filling stops after it. For example, 6 frames, index 2 and 3 pictures give 3 <= 4,
            ' so boxes 3 to 5 take new pictures. Otherwise every frame to the page end is filled.
            If intSelectedTotalNum <= intKosuN - (intPicAddIndex + 1) + 1 Then
                intMaxKosu = intSelectedTotalNum + intPicAddIndex
            Else
                intMaxKosu = intKosuN
            End If
        Else
            'そこに追加する場合
            If intPageNumL = intAddPage Then
                ' On the last spread, intTopNum counts the left-page frames after the last
                ' picture's position, and these are added to the blanks when the target comes
                ' before LastPicNum.
                If intHeadNum < intLastPicNum Then
                    intTopNum = cPageAttribute.GetPicPos(intLastPicNum)
                    intTopNum = LeftNum - intTopNum
                Else
                    intTopNum = 0
                End If

                If intSelectedTotalNum <= intKosuB + intTopNum Then
                    intMaxKosu = intSelectedTotalNum + intPicAddIndex
                Else
                    '追加枚数は行の大きさ+選択枚数-現在選択中の数
                    intKosuN = LeftNum + GetAddKosu(intAddPage + 1)

                    ' There is not enough room, so a right page of GetAddKosu frames is added and
                    ' shown. intKosuN becomes the frame count of both pages, and when the target
                    ' lies past the last picture the new frames also count as blanks.
                    PseudAddAlbumArray(intKosuN)
                    ' The two conditions are complementary, so exactly one branch runs.
                    If intSelectedTotalNum <= intKosuN - (intPicAddIndex + 1) Then

                        If intHeadNum > intLastPicNum Then
                            intKosuB = intKosuB + intKosuN
                        End If

                        intMaxKosu = intSelectedTotalNum + intPicAddIndex
                        RightAddPic = True
                        RightPageShow()
                    ElseIf intSelectedTotalNum > intKosuN - (intPicAddIndex + 1) Then
                        If intHeadNum > intLastPicNum Then
                            intKosuB = intKosuB + intKosuN
                        End If

                        intMaxKosu = intKosuN
                        RightAddPic = True
                        RightPageShow()
                    End If
                End If
            Else
                ' Middle spreads compare the selection with the frames remaining after the target,
                ' measured from intPagePos.
                If intSelectedTotalNum <= intKosuN - (intPicAddIndex - intPagePos) Then
                    intMaxKosu = intSelectedTotalNum + intPicAddIndex - intPagePos
                Else
                    intMaxKosu = intKosuN
                End If
            End If
        End If

        With m_AlbumForm
            ' After LayoutChange, the left page's frames up to the target are redrawn from the
            ' arrays together with their titles and comments.
            If blnLpageShowByDoubleClick Then
                intTotalKosu = GetTotalKosu(m_PageNumL - 1)
                For intKosu = 1 To intPicAddIndex - intPagePos
                    intTopNum = intKosu + intTotalKosu
                    strPicFile = PicArray(intTopNum)
                    Call cPictureShow.PictureShow(.ExPic(intKosu - 1 + intPagePos), strPicFile, cAlbumObjectDraw.PictureFrom.MM_FromAlbum, 0, True)
                    strPicFile = TitleArray(intTopNum)
                    VerticalAlignment(strPicFile, .ExTitle(intKosu - 1 + intPagePos), intKosu - 1 + intPagePos, TextBoxType.TitleType, -1, True)
                    strPicFile = CommentArray(intTopNum)
                    VerticalAlignment(strPicFile, .ExComment(intKosu - 1 + intPagePos), intKosu - 1 + intPagePos, TextBoxType.CommentType, -1, True)
                Next intKosu
            End If

            '画像が与えられた場合
            For intKosu = intPicAddIndex - intPagePos + 1 To intMaxKosu

                ' intTotalB is the 1-based position in the selection. For example, with
                ' intPicAddIndex 2 and intPagePos 0, box index 3 shows the first selected file,
                ' looked up through PicNumStorage into strMyFile.
                intTotalB = intKosu - intPicAddIndex + intPagePos
                Call cPictureShow.PictureShow(.ExPic(intKosu - 1 + intPagePos), strMyFile(PicNumStorage(intTotalB) + 1), cAlbumObjectDraw.PictureFrom.MM_FromThumbnail, 0, True)
            Next intKosu


            'サムネイルの画像をアルバムへセット
            intZero = intPicAddIndex - intPagePos + intSelectedTotalNum + 1

            ' Boxes after the new pictures show what follows them in the album. If blanks remain
            ' after the selection, that content starts at target + selection; otherwise it starts
            ' at the first slot after the blank run, where the pictures to be shifted currently
            ' sit.
            If intSelectedTotalNum < intKosuB Then
                intHeadNum = GetTotalKosu(CurrentPage - 1) + emNowPage + intSelectedTotalNum + 1
            Else
                intHeadNum = GetTotalKosu(CurrentPage - 1) + emNowPage + intKosuB + 1
            End If

            For intKosu = intZero To intKosuN
                ' Maps the screen box back to its album slot; in a complex layout, slots from
                ' intEndNum on are shown empty.
                intMaxKosu = intKosu + intHeadNum - intZero

                If blnComplexLayout Then
                    If intEndNum <> 0 Then
                        If intMaxKosu >= intEndNum Then
                            strPicFile = String.Empty
                        Else
                            strPicFile = PicArray(intMaxKosu)
                        End If
                    Else
                        strPicFile = PicArray(intMaxKosu)
                    End If
                Else
                    strPicFile = PicArray(intMaxKosu)
                End If
                Call cPictureShow.PictureShow(.ExPic(intKosu - 1 + intPagePos), strPicFile, cAlbumObjectDraw.PictureFrom.MM_FromAlbum, 0, True)
            Next
        End With

        intTopNum = GetTotalKosu(CurrentPage - 1) + emNowPage + 1

        ' When slots were added, LastPicNum moves. It grows by the shortfall when pictures follow
        ' the target, by the added block in a complex layout, or becomes the last inserted slot
        ' when the target is past the last picture. The page count grows if that lands on a later
        ' page.
        If RightAddPic Then
            intTemp = intLastPicNum
            If intLastPicNum > intTopNum Then
                If blnComplexLayout = False Then
                    LastPicNum = intTemp + intSelectedTotalNum - intKosuB
                    intHeadNum = GetPicPageNum(LastPicNum)
                Else
                    LastPicNum = intTemp + Width * GetKosu(intPageNum - 1)
                    intHeadNum = intTotalpageNum + Width
                End If
            Else
                LastPicNum = intTopNum + intSelectedTotalNum - 1
                intHeadNum = GetPicPageNum(LastPicNum)
            End If

            If intTotalpageNum < intHeadNum Then
                m_TotalpageNum = intHeadNum
                m_AlbumForm.LabelPageNumShow(intPageNumL, m_TotalpageNum)
                If blnComplexLayout = False Then
                    AddArraySizeWithPageInfo(m_TotalpageNum, intTotalpageNum, GetTotalKosu(intTotalpageNum))
                End If
            End If


            ' Shifts the following entries up by the shortfall, walking downward from the end so
            ' each source is read before it is overwritten. For example, with a shortfall of 2,
            ' target 10 and one blank, slots 13 to the end take from 11 onward, freeing 10 to 12
            ' for three pictures.
            If blnComplexLayout = False Then
                If intTemp > intTopNum Then
                    intTotalB = intSelectedTotalNum - intKosuB
                    intHeadNum = GetTotalKosu(CurrentPage - 1) + emNowPage + 1 + intKosuB + intTotalB
                    intZero = GetTotalKosu(m_TotalpageNum)

                    For intKosu = intZero To intHeadNum Step -1
                        PicArray(intKosu) = PicArray(intKosu - intTotalB)
                    Next
                    For intKosu = intZero To intHeadNum Step -1
                        TitleArray(intKosu) = TitleArray(intKosu - intTotalB)
                    Next intKosu
                    For intKosu = intZero To intHeadNum Step -1
                        CommentArray(intKosu) = CommentArray(intKosu - intTotalB)
                    Next intKosu
                End If
            End If
        Else
            ' No slots were added; if the target lies after the last picture, LastPicNum becomes
            ' the last inserted slot.
            If intLastPicNum < intTopNum Then
                intLastPicNum = intTopNum + intSelectedTotalNum - 1
                'シングルの時なんかエラー
                LastPicNum = intLastPicNum
            End If
        End If

        ' Complex layout: every entry after page intPageNum - 1 moves up by the added block Width
        ' * GetKosu(intPageNum - 1), again from the end downward.
        If blnComplexLayout And Width <> 0 Then
            intTotalB = GetTotalKosu(m_TotalpageNum)
            intHeadNum = GetTotalKosu(intPageNum - 1)
            intMaxKosu = Width * GetKosu(intPageNum - 1)

            For intKosu = intTotalB To intHeadNum + 1 Step -1
                PicArray(intKosu) = PicArray(intKosu - intMaxKosu)
            Next
            For intKosu = intTotalB To intHeadNum + 1 Step -1
                TitleArray(intKosu) = TitleArray(intKosu - intMaxKosu)
            Next intKosu
            For intKosu = intTotalB To intHeadNum + 1 Step -1
                CommentArray(intKosu) = CommentArray(intKosu - intMaxKosu)
            Next intKosu
        End If

        ' The shortfall is then opened after the blank run, up to the end of the added pages, and
        ' the last Height slots of that range are emptied.
        If blnComplexLayout Then
            If intSelectedTotalNum > intKosuB Then
                intTotalB = intSelectedTotalNum - intKosuB
                intHeadNum = GetTotalKosu(CurrentPage - 1) + emNowPage + 1 + intKosuB + intTotalB
                intZero = GetTotalKosu(intPageNum + Width - 1)

                For intKosu = intZero To intHeadNum Step -1
                    PicArray(intKosu) = PicArray(intKosu - intTotalB)
                Next
                For intKosu = intZero To intHeadNum Step -1
                    TitleArray(intKosu) = TitleArray(intKosu - intTotalB)
                Next intKosu
                For intKosu = intZero To intHeadNum Step -1
                    CommentArray(intKosu) = CommentArray(intKosu - intTotalB)
                Next intKosu
                '下をクリア
                For intKosu = intZero - Height + 1 To intZero
                    PicArray(intKosu) = String.Empty
                    TitleArray(intKosu) = String.Empty
                    CommentArray(intKosu) = String.Empty
                Next intKosu
            End If
        End If

        'サムネイル側
        intPageAddKosu = m_MaxPicNum + 1


        ' ページ数に該当する配列を生成する。同じキー用


        intHeadNum = GetTotalKosu(CurrentPage - 1) + emNowPage + 1
        ' Records each selected file in the picture store at consecutive slots from the target,
        ' all with intPageAddKosu = m_MaxPicNum + 1.
        For intKosu = 1 To intSelectedTotalNum
            intTotalB = intHeadNum + intKosu - 1
            SetPicArray(intPageAddKosu, strMyFile(PicNumStorage(intKosu) + 1), intTotalB)
        Next

        ' The first inserted slot is kept for FileCopyToAlbumTempFolder at the end, since
        ' intHeadNum is reused below.
        intFileNumsa = intHeadNum


        '画像をアルバムオブジェクトに割り振る。
        MakeAlbumThumbBitmapFromThumbNail(intHeadNum, intSelectedTotalNum)

        TCShowSelectChangeFromThumbNail(1, intSelectedTotalNum, 1 - intHeadNum, 0)

        ' The first spread's frames are based on page 1, which matches the intPagePos offset set
        ' earlier.
        If intPageNumL = 0 Then
            intPageNumL = 1
        End If
        With m_AlbumForm
            'タイトルとコメント
            intHeadNum = GetTotalKosu(intPageNumL - 1)
            ' Titles and comments for all on-screen frames are reloaded from the shifted arrays;
            ' in a complex layout, slots from intEndNum on are shown blank, matching the pictures.
            For intKosu = 1 To intKosuN
                intTotalB = intHeadNum + intKosu
                If blnComplexLayout Then
                    If intEndNum <> 0 Then
                        If intTotalB >= intEndNum Then
                            strPicFile = String.Empty
                        Else
                            strPicFile = TitleArray(intTotalB)
                        End If
                    Else
                        strPicFile = TitleArray(intTotalB)
                    End If
                Else
                    strPicFile = TitleArray(intTotalB)
                End If
                VerticalAlignment(strPicFile, .ExTitle(intKosu - 1 + intPagePos), intKosu - 1 + intPagePos, TextBoxType.TitleType, -1, True)
            Next intKosu

            For intKosu = 1 To intKosuN
                intTotalB = intHeadNum + intKosu
                If blnComplexLayout Then
                    If intEndNum <> 0 Then
                        If intTotalB >= intEndNum Then
                            strPicFile = String.Empty
                        Else
                            strPicFile = CommentArray(intTotalB)
                        End If
                    Else
                        strPicFile = CommentArray(intTotalB)
                    End If
                Else
                    strPicFile = CommentArray(intTotalB)
                End If
                VerticalAlignment(strPicFile, .ExComment(intKosu - 1 + intPagePos), intKosu - 1 + intPagePos, TextBoxType.CommentType, -1, True)
            Next intKosu

        End With
        If LayoutType = cPublicVar.LayoutPage.DoublePage Then DoDoublePage(True)

        m_AlbumForm.FlagDragOverDrawRectangle = False
        PagePanelRefresh()
        SetAlbumObjectArray()
        SetRTFArray()
        PageStripeVisible()
        AlbumStatusStripRefresh()
        PictureChange()
        If IsFormShown("frmAlbumThumbNail") Then
            frmAlbumThumbnail.picThumbNailDetailRefresh()
        End If
        RenewalPageView()
        SetAlbumDirty()
        ' m_FlagDraw is cleared only after every refresh above, so it stays True for the whole
        ' redraw.
        m_FlagDraw = False

        'ページ数を求めて、テンポラリフォルダにコピーする
        FileCopyToAlbumTempFolder(intFileNumsa)

        m_AlbumForm.Cursor = Cursors.Default
        m_AlbumForm.撮影日等の挿入削除ToolStripButton2EnabledChange()

    End Sub
#End Region

End Module
End Namespace

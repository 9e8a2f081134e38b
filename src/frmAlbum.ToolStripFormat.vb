' Handles the album form's formatting toolbars: horizontal and vertical alignment, underline,
' bold, font and border colour drop-downs, the comment line-mode radio buttons and single or
' double page view. Almost every handler first returns when cAlbumLayout.m_FlagPrePrint or
' m_FlagDraw is set. Each handler then routes the change to the element marked by the focus flags
' FlagHGetFocus, FlagFGetFocus, FlagTGetFocus, FlagCGetFocus, FlagPicGetFocus and
' FlagMamezuGetFocus, tested in that order so the first set flag wins. Text settings live in the
' tmStyle entry picked by the current page's layout style, picture sheet number and paper flag,
' and cAlbum1 or cAlbum2 helpers apply them. Matching buttons on ToolStrip2 and ToolStrip3 call
' the same routines, and m_FlagAllCtrlFormatChange chooses between the two paths in DoFontULine
' and DoFontBold.
Namespace FreePhotomasterPro.NET
Partial Public Class frmAlbum
    Inherits System.Windows.Forms.Form

#Region "ツールバーメニューの作成"

    ''' <summary>
    ''' Right-aligns the focused element. The page number is read before the guards, but nothing is
    ''' written until both guards pass, so an early exit leaves every style value untouched.
    ''' </summary>
    Private Sub 右寄せToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim intPageNum As Integer = GetPageNum()
        If (cAlbumLayout.m_FlagPrePrint = True) Then
            Exit Sub
        End If
        If (cAlbumLayout.m_FlagDraw = True) Then
            Exit Sub
        End If
        ToolStrip2.Select()
        ' The cAlbum2 align routines called below take no alignment argument, so the kind of
        ' change reaches them through m_emFontSetting, which has to be set before they run.
        cAlbum2.m_emFontSetting = cAlbum2.FontSetting.MM_FontHAlign
        ' Hides the colour panel, as each formatting action in this file does before it changes
        ' anything.
        Call PanelColorVisibleFalse()
        cAlbum2.HAlignToolStripCheck(右寄せToolStripButton2)
        'ヘッダーフッタータイトル等）
        If FlagHGetFocus Then
            ' Text alignment is stored as a plain integer in the style chosen by the page's layout
            ' style, picture sheet number and paper flag. This handler writes 1 into tmAlignH for
            ' the header, footer, title, comment and tmMamezuFont branches alike.
            tmStyle(tmPageInfo(intPageNum).tmLayoutStyle, _
                    tmPageInfo(intPageNum).tmSelectedPicSheetNum, _
                    tmPageInfo(intPageNum).tmFlagSelectedPaper).tmHeaderFont.tmAlignH = 1
            ' Header and footer share TextHeaderFooterAlign and are told apart only by the
            ' TextBoxType argument.
            cAlbum2.TextHeaderFooterAlign(cPublicVar.TextBoxType.HeaderType)
        ElseIf FlagFGetFocus Then
            tmStyle(tmPageInfo(intPageNum).tmLayoutStyle, _
                    tmPageInfo(intPageNum).tmSelectedPicSheetNum, _
                    tmPageInfo(intPageNum).tmFlagSelectedPaper).tmFooterFont.tmAlignH = 1
            cAlbum2.TextHeaderFooterAlign(cPublicVar.TextBoxType.FooterType)
        ElseIf FlagTGetFocus Then
            tmStyle(tmPageInfo(intPageNum).tmLayoutStyle, _
                    tmPageInfo(intPageNum).tmSelectedPicSheetNum, _
                    tmPageInfo(intPageNum).tmFlagSelectedPaper).tmTitleFont.tmAlignH = 1
            cAlbum2.ExTitleAlign()
        ElseIf FlagCGetFocus Then
            tmStyle(tmPageInfo(intPageNum).tmLayoutStyle, _
                    tmPageInfo(intPageNum).tmSelectedPicSheetNum, _
                    tmPageInfo(intPageNum).tmFlagSelectedPaper).tmCommentFont.tmAlignH = 1
            cAlbum2.ExCommentAlign()
        ElseIf FlagPicGetFocus Then
            ' A picture keeps its own alignment in m_PicAlignH, indexed by m_SelectedPicNum, as a
            ' named enum value rather than the integer used for text. The undo button text is set
            ' before that value changes.
            mAlbumReDoUnDoReserve.SetUnDoToolStripButtonText( _
                cPublicVar.EnumPHFTC.mm_ExPic)
            m_PicAlignH(m_SelectedPicNum) = _
                    mObjectCommon.nAlignH.mm_hRight
            ' Raised before PictureRenewal runs, and set again at the end of the handler for every
            ' branch.
            m_FlagTextFormatChanged = True
            cAlbum1.PictureRenewal()
        ElseIf (FlagMamezuGetFocus = True) Then
            ' Only this horizontal handler has a tmMamezuFont branch; the vertical handlers below
            ' leave that element unchanged.
            tmStyle(tmPageInfo(intPageNum).tmLayoutStyle, _
                    tmPageInfo(intPageNum).tmSelectedPicSheetNum, _
                    tmPageInfo(intPageNum).tmFlagSelectedPaper).tmMamezuFont.tmAlignH = 1
            cAlbum2.ExMamezuAlign()
        End If
        ' Runs whichever branch was taken, even when no focus flag was set, and
        ' m_FlagTextFormatChanged is then set True in that case too.
        Call HFTCGetFocus()
        m_FlagTextFormatChanged = True
    End Sub

    ''' <summary>
    ''' Vertical counterpart of the right-align handler, with the same guards and focus order, but
    ''' it sets m_emFontSetting to MM_FontVAlign and writes tmAlignV. The text code 0 written here
    ''' goes with mm_vUp for a picture.
    ''' </summary>
    Private Sub 上詰めToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim intPageNum As Integer = GetPageNum()
        If (cAlbumLayout.m_FlagPrePrint = True) Then
            Exit Sub
        End If
        If (cAlbumLayout.m_FlagDraw = True) Then
            Exit Sub
        End If
        ToolStrip2.Select()
        cAlbum2.m_emFontSetting = cAlbum2.FontSetting.MM_FontVAlign
        Call PanelColorVisibleFalse()
        cAlbum2.VAlignToolStripCheck(上詰めToolStripButton2)
        If FlagHGetFocus Then
            tmStyle(tmPageInfo(intPageNum).tmLayoutStyle, _
                    tmPageInfo(intPageNum).tmSelectedPicSheetNum, _
                    tmPageInfo(intPageNum).tmFlagSelectedPaper).tmHeaderFont.tmAlignV = 0
            Call cAlbum2.TextHeaderFooterAlign( _
                        cPublicVar.TextBoxType.HeaderType)
        ElseIf FlagFGetFocus Then
            tmStyle(tmPageInfo(intPageNum).tmLayoutStyle, _
                    tmPageInfo(intPageNum).tmSelectedPicSheetNum, _
                    tmPageInfo(intPageNum).tmFlagSelectedPaper).tmFooterFont.tmAlignV = 0
            Call cAlbum2.TextHeaderFooterAlign( _
                        cPublicVar.TextBoxType.FooterType)
        ElseIf FlagTGetFocus Then
            tmStyle(tmPageInfo(intPageNum).tmLayoutStyle, _
                    tmPageInfo(intPageNum).tmSelectedPicSheetNum, _
                    tmPageInfo(intPageNum).tmFlagSelectedPaper).tmTitleFont.tmAlignV = 0
            Call cAlbum2.ExTitleAlign()
        ElseIf FlagCGetFocus Then
            tmStyle(tmPageInfo(intPageNum).tmLayoutStyle, _
                    tmPageInfo(intPageNum).tmSelectedPicSheetNum, _
                    tmPageInfo(intPageNum).tmFlagSelectedPaper).tmCommentFont.tmAlignV = 0
            Call cAlbum2.ExCommentAlign()
        ElseIf (FlagPicGetFocus = True) Then
            mAlbumReDoUnDoReserve.SetUnDoToolStripButtonText( _
                cPublicVar.EnumPHFTC.mm_ExPic)
            m_PicAlignV(m_SelectedPicNum) = _
                    mObjectCommon.nAlignV.mm_vUp
            m_FlagTextFormatChanged = True
            cAlbum1.PictureRenewal()
        End If
        Call HFTCGetFocus()
        m_FlagTextFormatChanged = True
    End Sub

    ''' <summary>
    ''' Writes 2 into tmAlignV for text and mm_vCenter for a picture. Across the three vertical
    ''' handlers the text codes pair as 0 with mm_vUp, 1 with mm_vDown and 2 with mm_vCenter, so a
    ''' code cannot be taken from a button's place in the toolbar.
    ''' </summary>
    Private Sub 上下中央揃えToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim intPageNum As Integer = GetPageNum()
        If (cAlbumLayout.m_FlagPrePrint = True) Then
            Exit Sub
        End If
        If (cAlbumLayout.m_FlagDraw = True) Then
            Exit Sub
        End If
        ToolStrip2.Select()
        cAlbum2.m_emFontSetting = cAlbum2.FontSetting.MM_FontVAlign
        Call PanelColorVisibleFalse()
        cAlbum2.VAlignToolStripCheck(上下中央揃えToolStripButton2)
        If FlagHGetFocus Then
            tmStyle(tmPageInfo(intPageNum).tmLayoutStyle, _
                    tmPageInfo(intPageNum).tmSelectedPicSheetNum, _
                    tmPageInfo(intPageNum).tmFlagSelectedPaper).tmHeaderFont.tmAlignV = 2
            Call cAlbum2.TextHeaderFooterAlign( _
                        cPublicVar.TextBoxType.HeaderType)
        ElseIf FlagFGetFocus Then
            tmStyle(tmPageInfo(intPageNum).tmLayoutStyle, _
                    tmPageInfo(intPageNum).tmSelectedPicSheetNum, _
                    tmPageInfo(intPageNum).tmFlagSelectedPaper).tmFooterFont.tmAlignV = 2
            Call cAlbum2.TextHeaderFooterAlign( _
                        cPublicVar.TextBoxType.FooterType)
        ElseIf FlagTGetFocus Then
            tmStyle(tmPageInfo(intPageNum).tmLayoutStyle, _
                    tmPageInfo(intPageNum).tmSelectedPicSheetNum, _
                    tmPageInfo(intPageNum).tmFlagSelectedPaper).tmTitleFont.tmAlignV = 2
            Call cAlbum2.ExTitleAlign()
        ElseIf FlagCGetFocus Then
            tmStyle(tmPageInfo(intPageNum).tmLayoutStyle, _
                    tmPageInfo(intPageNum).tmSelectedPicSheetNum, _
                    tmPageInfo(intPageNum).tmFlagSelectedPaper).tmCommentFont.tmAlignV = 2
            Call cAlbum2.ExCommentAlign()
        ElseIf (FlagPicGetFocus = True) Then
            mAlbumReDoUnDoReserve.SetUnDoToolStripButtonText( _
                cPublicVar.EnumPHFTC.mm_ExPic)
            m_PicAlignV(m_SelectedPicNum) = _
                    mObjectCommon.nAlignV.mm_vCenter
            m_FlagTextFormatChanged = True
            cAlbum1.PictureRenewal()
        End If
        Call HFTCGetFocus()
        m_FlagTextFormatChanged = True
    End Sub

    ''' <summary>
    ''' Writes 1 into tmAlignV for text and mm_vDown for a picture. The picture case sets the same
    ''' undo button text as the other alignment handlers.
    ''' </summary>
    Private Sub 下詰めToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim intPageNum As Integer = GetPageNum()
        If (cAlbumLayout.m_FlagPrePrint = True) Then
            Exit Sub
        End If
        If (cAlbumLayout.m_FlagDraw = True) Then
            Exit Sub
        End If
        ToolStrip2.Select()
        cAlbum2.m_emFontSetting = cAlbum2.FontSetting.MM_FontVAlign
        Call PanelColorVisibleFalse()
        cAlbum2.VAlignToolStripCheck(下詰めToolStripButton2)
        If FlagHGetFocus Then
            tmStyle(tmPageInfo(intPageNum).tmLayoutStyle, _
                    tmPageInfo(intPageNum).tmSelectedPicSheetNum, _
                    tmPageInfo(intPageNum).tmFlagSelectedPaper).tmHeaderFont.tmAlignV = 1
            Call cAlbum2.TextHeaderFooterAlign( _
                        cPublicVar.TextBoxType.HeaderType)
        ElseIf FlagFGetFocus Then
            tmStyle(tmPageInfo(intPageNum).tmLayoutStyle, _
                    tmPageInfo(intPageNum).tmSelectedPicSheetNum, _
                    tmPageInfo(intPageNum).tmFlagSelectedPaper).tmFooterFont.tmAlignV = 1
            Call cAlbum2.TextHeaderFooterAlign( _
                        cPublicVar.TextBoxType.FooterType)
        ElseIf FlagTGetFocus Then
            tmStyle(tmPageInfo(intPageNum).tmLayoutStyle, _
                    tmPageInfo(intPageNum).tmSelectedPicSheetNum, _
                    tmPageInfo(intPageNum).tmFlagSelectedPaper).tmTitleFont.tmAlignV = 1
            Call cAlbum2.ExTitleAlign()
        ElseIf FlagCGetFocus Then
            tmStyle(tmPageInfo(intPageNum).tmLayoutStyle, _
                    tmPageInfo(intPageNum).tmSelectedPicSheetNum, _
                    tmPageInfo(intPageNum).tmFlagSelectedPaper).tmCommentFont.tmAlignV = 1
            Call cAlbum2.ExCommentAlign()
        ElseIf (FlagPicGetFocus = True) Then
            mAlbumReDoUnDoReserve.SetUnDoToolStripButtonText( _
                cPublicVar.EnumPHFTC.mm_ExPic)
            m_PicAlignV(m_SelectedPicNum) = _
                    mObjectCommon.nAlignV.mm_vDown
            m_FlagTextFormatChanged = True
            cAlbum1.PictureRenewal()
        End If
        Call HFTCGetFocus()
        m_FlagTextFormatChanged = True
    End Sub

    ''' <summary>
    ''' Shows frmCommentInfoPicInfoFormat as a modal dialog after recording the album as the caller.
    ''' Unlike the alignment handlers, it does not select ToolStrip2 first.
    ''' </summary>
    Private Sub 撮影日等の挿入削除ToolStripButton2_Click( _
                        ByVal sender As System.Object, _
                        ByVal e As System.EventArgs)
        If cAlbumLayout.m_FlagPrePrint Then Exit Sub
        If (cAlbumLayout.m_FlagDraw = True) Then
            Exit Sub
        End If
        Call PanelColorVisibleFalse()
        ' The caller kind sits in a shared field on cAlbumObjectDraw, so it has to be set before
        ' ShowDialog, which does not return until the dialog closes.
        cAlbumObjectDraw.m_SATUEIBICallFrom = cAlbumObjectDraw.PictureFrom.MM_FromAlbum
        Call frmCommentInfoPicInfoFormat.ShowDialog()
    End Sub

#End Region

#Region "ToolStrip2関連"

    ''' <summary>
    ''' Gives every existing header, title, comment and footer box a white background, then clears
    ''' m_FlagAllCtrlFormatChange so the next DoFontULine or DoFontBold takes its first branch.
    ''' </summary>
    Private Sub ResetCtrlBackColor()
        Dim I As Integer
        ' The loop limit comes from cDrawPicture.GetUbound once, and the inner test re-reads it on
        ' each pass. Nothing slots are skipped, so a partly filled control array is handled.
        For I = 0 To cDrawPicture.GetUbound(Me.TextHeader, 0)
            If I <= cDrawPicture.GetUbound(Me.TextHeader, 0) Then
                If (Me.TextHeader(I) Is Nothing) Then
                Else
                    Me.TextHeader(I).BackColor = System.Drawing.Color.White
                End If
            End If
        Next

        For I = 0 To cDrawPicture.GetUbound(Me.ExTitle, 0)
            If I <= cDrawPicture.GetUbound(Me.ExTitle, 0) Then
                If (Me.ExTitle(I) Is Nothing) Then
                Else
                    Me.ExTitle(I).BackColor = System.Drawing.Color.White
                End If
            End If
        Next

        For I = 0 To cDrawPicture.GetUbound(Me.ExComment, 0)
            If I <= cDrawPicture.GetUbound(Me.ExComment, 0) Then
                If (Me.ExComment(I) Is Nothing) Then
                Else
                    Me.ExComment(I).BackColor = System.Drawing.Color.White
                End If
            End If
        Next

        For I = 0 To cDrawPicture.GetUbound(Me.TextFooter, 0)
            If I <= cDrawPicture.GetUbound(Me.TextFooter, 0) Then
                If (Me.TextFooter(I) Is Nothing) Then
                Else
                    Me.TextFooter(I).BackColor = System.Drawing.Color.White
                End If
            End If
        Next
        ' Cleared only after all four loops finish, so the flag stays set if any loop throws.
        m_FlagAllCtrlFormatChange = False
    End Sub

    ''' <summary>
    ''' Both underline buttons select ToolStrip2 and then share DoFontULine, so a click toggles
    ''' underline once, whichever toolbar it came from.
    ''' </summary>
    Private Sub 下線ToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If (cAlbumLayout.m_FlagPrePrint = True) Then
            Exit Sub
        End If
        If (cAlbumLayout.m_FlagDraw = True) Then
            Exit Sub
        End If
        ToolStrip2.Select()
        Call PanelColorVisibleFalse()
        Call DoFontULine()
    End Sub

    Private Sub 下線ToolStripButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If (cAlbumLayout.m_FlagPrePrint = True) Then
            Exit Sub
        End If
        If (cAlbumLayout.m_FlagDraw = True) Then
            Exit Sub
        End If
        ToolStrip2.Select()
        Call PanelColorVisibleFalse()
        Call DoFontULine()
    End Sub

    ''' <summary>
    ''' Toggles underline either through cAlbum2's shared font state or through the stored style of
    ''' the focused element; m_FlagAllCtrlFormatChange decides which.
    ''' </summary>
    Private Sub DoFontULine()
        Dim intPageNum As Integer
        Dim FlagULine As Boolean
        intPageNum = GetPageNum()
        cAlbum2.m_emFontSetting = cAlbum2.FontSetting.MM_FontULine
        ' The shared m_FontULine toggle runs before the branch, so it flips on every call. On the
        ' second path the stored tmULine is then flipped as well.
        cAlbum2.m_FontULine = Not cAlbum2.m_FontULine
        'まとめて入力（ヘッダーフッタータイトル等）
        If (m_FlagAllCtrlFormatChange = False) Then
            If FlagHGetFocus Then
                'ヘッダー
                cAlbum2.TextHeaderFooterAlign( _
                    cPublicVar.TextBoxType.HeaderType)
            ElseIf FlagFGetFocus Then
                'フッター
                cAlbum2.TextHeaderFooterAlign( _
                    cPublicVar.TextBoxType.FooterType)
            ElseIf FlagTGetFocus Then
                'タイトル
                Call cAlbum2.ExTitleAlign()
            ElseIf FlagCGetFocus Then
                'コメント
                Call cAlbum2.ExCommentAlign()
            End If
            Call HFTCGetFocus()
        Else
            '個別入力（ヘッダーフッタータイトル等）
            If FlagHGetFocus Then
                'ヘッダー
                FlagULine = _
                    tmStyle(tmPageInfo(intPageNum).tmLayoutStyle, _
                        tmPageInfo(intPageNum).tmSelectedPicSheetNum, _
                        tmPageInfo(intPageNum).tmFlagSelectedPaper).tmHeaderFont.tmULine
                ' Example: a stored tmULine of False becomes True, both underline buttons then
                ' show as checked, and AlbumCharFormatChange is called with HeaderType.
                FlagULine = Not FlagULine
                tmStyle(tmPageInfo(intPageNum).tmLayoutStyle, _
                        tmPageInfo(intPageNum).tmSelectedPicSheetNum, _
                        tmPageInfo(intPageNum).tmFlagSelectedPaper).tmHeaderFont.tmULine = _
                    FlagULine
                下線ToolStripButton2.Checked = FlagULine
                下線ToolStripButton3.Checked = FlagULine
                ' Both toolbars are refreshed so that the two copies of the button show the new
                ' check state together.
                ToolStrip2.Refresh()
                ToolStrip3.Refresh()

                ' AlbumCharFormatChange receives the page number, the attribute kind and the
                ' element type. The new value itself exists only in tmStyle.
                Call cAlbum1.AlbumCharFormatChange(intPageNum, _
                    cAlbum2.FontSetting.MM_FontULine, cPublicVar.TextBoxType.HeaderType)
                Call HFTCGetFocus()
                ' Header and footer boxes are picked by their own selected-index fields, while
                ' title and comment boxes both use m_GetFocusPTCIndex.
                With TextHeader(m_FlagHeaderSelectedIndex)
                    ' The selection held in cAlbum2 is written back after HFTCGetFocus, so it is
                    ' the last change made to the box.
                    .SelectionStart = cAlbum2.m_SelectedStart
                    .SelectionLength = cAlbum2.m_SelectedEnd
                End With

            ElseIf FlagFGetFocus Then
                'フッター
                FlagULine = _
                    tmStyle(tmPageInfo(intPageNum).tmLayoutStyle, _
                        tmPageInfo(intPageNum).tmSelectedPicSheetNum, _
                        tmPageInfo(intPageNum).tmFlagSelectedPaper).tmFooterFont.tmULine
                FlagULine = Not FlagULine
                tmStyle(tmPageInfo(intPageNum).tmLayoutStyle, _
                        tmPageInfo(intPageNum).tmSelectedPicSheetNum, _
                        tmPageInfo(intPageNum).tmFlagSelectedPaper).tmFooterFont.tmULine = _
                    FlagULine
                下線ToolStripButton2.Checked = FlagULine
                下線ToolStripButton3.Checked = FlagULine
                ToolStrip2.Refresh()
                ToolStrip3.Refresh()

                Call cAlbum1.AlbumCharFormatChange(intPageNum, _
                    cAlbum2.FontSetting.MM_FontULine, cPublicVar.TextBoxType.FooterType)
                Call HFTCGetFocus()
                With TextFooter(m_FlagFooterSelectedIndex)
                    .SelectionStart = cAlbum2.m_SelectedStart
                    .SelectionLength = cAlbum2.m_SelectedEnd
                End With
            ElseIf FlagTGetFocus Then
                'タイトル
                FlagULine = _
                    tmStyle(tmPageInfo(intPageNum).tmLayoutStyle, _
                        tmPageInfo(intPageNum).tmSelectedPicSheetNum, _
                        tmPageInfo(intPageNum).tmFlagSelectedPaper).tmTitleFont.tmULine
                FlagULine = Not FlagULine
                tmStyle(tmPageInfo(intPageNum).tmLayoutStyle, _
                        tmPageInfo(intPageNum).tmSelectedPicSheetNum, _
                        tmPageInfo(intPageNum).tmFlagSelectedPaper).tmTitleFont.tmULine = _
                    FlagULine
                下線ToolStripButton2.Checked = FlagULine
                下線ToolStripButton3.Checked = FlagULine
                ToolStrip2.Refresh()
                ToolStrip3.Refresh()

                Call cAlbum1.AlbumCharFormatChange(intPageNum, _
                    cAlbum2.FontSetting.MM_FontULine, cPublicVar.TextBoxType.TitleType)
                Call HFTCGetFocus()
                With ExTitle(m_GetFocusPTCIndex)
                    .SelectionStart = cAlbum2.m_SelectedStart
                    .SelectionLength = cAlbum2.m_SelectedEnd
                End With
            ElseIf FlagCGetFocus Then
                'コメント
                FlagULine = _
                    tmStyle(tmPageInfo(intPageNum).tmLayoutStyle, _
                        tmPageInfo(intPageNum).tmSelectedPicSheetNum, _
                        tmPageInfo(intPageNum).tmFlagSelectedPaper).tmCommentFont.tmULine
                FlagULine = Not FlagULine
                tmStyle(tmPageInfo(intPageNum).tmLayoutStyle, _
                        tmPageInfo(intPageNum).tmSelectedPicSheetNum, _
                        tmPageInfo(intPageNum).tmFlagSelectedPaper).tmCommentFont.tmULine = _
                    FlagULine
                下線ToolStripButton2.Checked = FlagULine
                下線ToolStripButton3.Checked = FlagULine
                ToolStrip2.Refresh()
                ToolStrip3.Refresh()

                Call cAlbum1.AlbumCharFormatChange(intPageNum, _
                    cAlbum2.FontSetting.MM_FontULine, cPublicVar.TextBoxType.CommentType)
                Call HFTCGetFocus()
                With ExComment(m_GetFocusPTCIndex)
                    .SelectionStart = cAlbum2.m_SelectedStart
                    .SelectionLength = cAlbum2.m_SelectedEnd
                End With
            End If
        End If
        ' Set on every call, whichever path ran and even when no element had focus.
        m_FlagTextFormatChanged = True
    End Sub

    Private Sub 文字太さToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If (cAlbumLayout.m_FlagPrePrint = True) Then
            Exit Sub
        End If
        If (cAlbumLayout.m_FlagDraw = True) Then
            Exit Sub
        End If
        ToolStrip2.Select()
        Call PanelColorVisibleFalse()
        Call DoFontBold()
    End Sub

    Private Sub 文字太さToolStripButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If (cAlbumLayout.m_FlagPrePrint = True) Then
            Exit Sub
        End If
        If (cAlbumLayout.m_FlagDraw = True) Then
            Exit Sub
        End If
        ToolStrip2.Select()
        Call PanelColorVisibleFalse()
        Call DoFontBold()
    End Sub

    ''' <summary>
    ''' Follows the same two paths as DoFontULine, except that m_emFontSetting and m_FontBold change
    ''' only on the first path. On the second path cAlbum2's shared bold state stays as it was.
    ''' </summary>
    Private Sub DoFontBold()
        Dim intPageNum As Integer
        Dim FlagBold As Boolean
        intPageNum = GetPageNum()
        If (m_FlagAllCtrlFormatChange = False) Then
            'まとめて入力
            cAlbum2.m_emFontSetting = cAlbum2.FontSetting.MM_FontBold
            cAlbum2.m_FontBold = Not cAlbum2.m_FontBold
            If FlagHGetFocus Then
                'ヘッダー
                cAlbum2.TextHeaderFooterAlign( _
                    cPublicVar.TextBoxType.HeaderType)
            ElseIf FlagFGetFocus Then
                'フッター
                cAlbum2.TextHeaderFooterAlign( _
                    cPublicVar.TextBoxType.FooterType)
            ElseIf FlagTGetFocus Then
                'タイトル
                Call cAlbum2.ExTitleAlign()
            ElseIf FlagCGetFocus Then
                'コメント
                Call cAlbum2.ExCommentAlign()
            End If

            Call HFTCGetFocus()
        Else
            If FlagHGetFocus Then
                'ヘッダー
                FlagBold = _
                    tmStyle(tmPageInfo(intPageNum).tmLayoutStyle, _
                        tmPageInfo(intPageNum).tmSelectedPicSheetNum, _
                        tmPageInfo(intPageNum).tmFlagSelectedPaper).tmHeaderFont.tmFontBold
                ' The toggle is per element: header, footer, title and comment each keep their own
                ' tmFontBold in the current style, so bolding the header leaves the footer's value
                ' alone.
                FlagBold = Not FlagBold
                tmStyle(tmPageInfo(intPageNum).tmLayoutStyle, _
                        tmPageInfo(intPageNum).tmSelectedPicSheetNum, _
                        tmPageInfo(intPageNum).tmFlagSelectedPaper).tmHeaderFont.tmFontBold = _
                    FlagBold
                文字太さToolStripButton2.Checked = FlagBold
                文字太さToolStripButton3.Checked = FlagBold
                ToolStrip2.Refresh()
                ToolStrip3.Refresh()

                Call cAlbum1.AlbumCharFormatChange(intPageNum, _
                    cAlbum2.FontSetting.MM_FontBold, cPublicVar.TextBoxType.HeaderType)
                Call HFTCGetFocus()
                With TextHeader(m_FlagHeaderSelectedIndex)
                    .SelectionStart = cAlbum2.m_SelectedStart
                    .SelectionLength = cAlbum2.m_SelectedEnd
                End With
            ElseIf FlagFGetFocus Then
                'フッター
                FlagBold = _
                    tmStyle(tmPageInfo(intPageNum).tmLayoutStyle, _
                        tmPageInfo(intPageNum).tmSelectedPicSheetNum, _
                        tmPageInfo(intPageNum).tmFlagSelectedPaper).tmFooterFont.tmFontBold
                FlagBold = Not FlagBold
                tmStyle(tmPageInfo(intPageNum).tmLayoutStyle, _
                        tmPageInfo(intPageNum).tmSelectedPicSheetNum, _
                        tmPageInfo(intPageNum).tmFlagSelectedPaper).tmFooterFont.tmFontBold = _
                    FlagBold
                文字太さToolStripButton2.Checked = FlagBold
                文字太さToolStripButton3.Checked = FlagBold
                ToolStrip2.Refresh()
                ToolStrip3.Refresh()

                Call cAlbum1.AlbumCharFormatChange(intPageNum, _
                    cAlbum2.FontSetting.MM_FontBold, cPublicVar.TextBoxType.FooterType)
                Call HFTCGetFocus()
                With TextFooter(m_FlagFooterSelectedIndex)
                    .SelectionStart = cAlbum2.m_SelectedStart
                    .SelectionLength = cAlbum2.m_SelectedEnd
                End With
            ElseIf FlagTGetFocus Then
                'タイトル
                FlagBold = _
                    tmStyle(tmPageInfo(intPageNum).tmLayoutStyle, _
                        tmPageInfo(intPageNum).tmSelectedPicSheetNum, _
                        tmPageInfo(intPageNum).tmFlagSelectedPaper).tmTitleFont.tmFontBold
                FlagBold = Not FlagBold
                tmStyle(tmPageInfo(intPageNum).tmLayoutStyle, _
                        tmPageInfo(intPageNum).tmSelectedPicSheetNum, _
                        tmPageInfo(intPageNum).tmFlagSelectedPaper).tmTitleFont.tmFontBold = _
                    FlagBold
                文字太さToolStripButton2.Checked = FlagBold
                文字太さToolStripButton3.Checked = FlagBold
                ToolStrip2.Refresh()
                ToolStrip3.Refresh()

                Call cAlbum1.AlbumCharFormatChange(intPageNum, _
                    cAlbum2.FontSetting.MM_FontBold, cPublicVar.TextBoxType.TitleType)
                Call HFTCGetFocus()
                With ExTitle(m_GetFocusPTCIndex)
                    .SelectionStart = cAlbum2.m_SelectedStart
                    .SelectionLength = cAlbum2.m_SelectedEnd
                End With
            ElseIf FlagCGetFocus Then
                'コメント
                FlagBold = _
                    tmStyle(tmPageInfo(intPageNum).tmLayoutStyle, _
                        tmPageInfo(intPageNum).tmSelectedPicSheetNum, _
                        tmPageInfo(intPageNum).tmFlagSelectedPaper).tmCommentFont.tmFontBold
                FlagBold = Not FlagBold
                tmStyle(tmPageInfo(intPageNum).tmLayoutStyle, _
                        tmPageInfo(intPageNum).tmSelectedPicSheetNum, _
                        tmPageInfo(intPageNum).tmFlagSelectedPaper).tmCommentFont.tmFontBold = _
                    FlagBold
                文字太さToolStripButton2.Checked = FlagBold
                文字太さToolStripButton3.Checked = FlagBold
                ToolStrip2.Refresh()
                ToolStrip3.Refresh()

                Call cAlbum1.AlbumCharFormatChange(intPageNum, _
                    cAlbum2.FontSetting.MM_FontBold, cPublicVar.TextBoxType.CommentType)
                Call HFTCGetFocus()
                With ExComment(m_GetFocusPTCIndex)
                    .SelectionStart = cAlbum2.m_SelectedStart
                    .SelectionLength = cAlbum2.m_SelectedEnd
                End With
            End If
        End If
        m_FlagTextFormatChanged = True
    End Sub

    ''' <summary>
    ''' If the colour panel is showing, opening the drop-down only hides it, so a second open acts
    ''' as a close. Otherwise the font colour target is recorded and the panel is shown for this
    ''' button.
    ''' </summary>
    Private Sub フォントの色ToolStripSplitButton2_DropDownOpening( _
                       ByVal sender As System.Object, ByVal e As System.EventArgs)
        If (cAlbumLayout.m_FlagPrePrint = True) Then
            Exit Sub
        End If
        If (cAlbumLayout.m_FlagDraw = True) Then
            Exit Sub
        End If
        If (FlagPanelColorShow = True) Then 'Close
            PanelColor.Visible = False
            FlagPanelColorShow = False
            Exit Sub
        End If
        ToolStrip2.Select()
        ' m_ColorSelect is set here and the same value is passed to ShowPicColor, so both agree on
        ' which colour is being picked.
        m_ColorSelect = cPublicVar.EnumColorSelect.mm_FontColor
        Call ShowPicColor(フォントの色ToolStripSplitButton2, cPublicVar.EnumColorSelect.mm_FontColor)
    End Sub

    Private Sub フォントの色ToolStripSplitButton3_DropDownOpening( _
                       ByVal sender As System.Object, ByVal e As System.EventArgs)
        If (cAlbumLayout.m_FlagPrePrint = True) Then
            Exit Sub
        End If
        If (cAlbumLayout.m_FlagDraw = True) Then
            Exit Sub
        End If
        If (FlagPanelColorShow = True) Then 'Close
            PanelColor.Visible = False
            FlagPanelColorShow = False
            Exit Sub
        End If
        ToolStrip2.Select()
        m_ColorSelect = cPublicVar.EnumColorSelect.mm_FontColor
        Call ShowPicColor(フォントの色ToolStripSplitButton3, cPublicVar.EnumColorSelect.mm_FontColor)
    End Sub

    ''' <summary>
    ''' Switches the comment line mode from the radio button's Tag. Tag 0 clears
    ''' m_FlagStepByStepInput and calls RemoveVBLF, and Tag 1 sets it and calls AttachVBLF.
    ''' </summary>
    Private Sub OptGyokan_CheckedChanged( _
                    ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The Tag is converted before any guard, so it is read even when the event is then
        ' ignored.
        Dim intAlbumCommentTag As Integer = CInt(DirectCast(sender, RadioButton).Tag)
        Dim I As Integer
        If (m_FlagAlbumSaveOrOpenBusy = True) Then
            Exit Sub
        End If
        If (cAlbumLayout.m_FlagPrePrint = True) Then
            Exit Sub
        End If

        If (cAlbumLayout.m_FlagDraw = True) Then
            Exit Sub
        End If

        ' Returns while m_FlagOpt is set, so radio changes made in that state cause no mode change
        ' and no dirty mark.
        If m_FlagOpt Then Exit Sub
        ' CheckedChanged also fires for the radio button that loses its check, so only the newly
        ' checked one changes the mode.
        If DirectCast(sender, RadioButton).Checked Then
            Select Case intAlbumCommentTag
                Case 0
                    m_FlagStepByStepInput = False
                    Call cAlbum1.RemoveVBLF(True)
                Case 1
                    m_FlagStepByStepInput = True
                    Call cAlbum1.AttachVBLF(True)
                ' Any other Tag changes nothing, but the comment boxes are still refreshed and the
                ' album is still marked dirty.
                Case Else
            End Select
            ' Every comment box is repainted so the new line mode shows at once.
            For I = 0 To cDrawPicture.GetUbound(Me.ExComment, 0)
                ExComment(I).Refresh()
            Next
        End If
        ' This call is outside the Checked test, so once the guards pass the album is marked dirty
        ' even for the event of the button being unchecked.
        Call cAlbum1.SetAlbumDirty()
    End Sub

    ''' <summary>
    ''' The button part of the border colour split button only hides the colour panel. It runs
    ''' without the pre-print and draw guards and never opens the picker.
    ''' </summary>
    Private Sub 枠線の色ToolStripSplitButton2_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ToolStrip2.Select()
        Call PanelColorVisibleFalse()
    End Sub

    Private Sub 枠線の色ToolStripSplitButton3_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ToolStrip2.Select()
        Call PanelColorVisibleFalse()
    End Sub

    ''' <summary>
    ''' Border colour counterpart of the font colour drop-down, with the same close-on-second-open
    ''' behaviour and mm_BorderColor as the target.
    ''' </summary>
    Private Sub 枠線の色ToolStripSplitButton2_DropDownOpening( _
                       ByVal sender As System.Object, ByVal e As System.EventArgs)
        If cAlbumLayout.m_FlagPrePrint Then Exit Sub
        If (cAlbumLayout.m_FlagDraw = True) Then
            Exit Sub
        End If
        If (FlagPanelColorShow = True) Then 'Close
            PanelColor.Visible = False
            FlagPanelColorShow = False
            Exit Sub
        End If
        ToolStrip2.Select()
        m_ColorSelect = cPublicVar.EnumColorSelect.mm_BorderColor
        Call ShowPicColor(枠線の色ToolStripSplitButton2, _
                    cPublicVar.EnumColorSelect.mm_BorderColor)
    End Sub

    Private Sub 枠線の色ToolStripSplitButton3_DropDownOpening( _
                        ByVal sender As System.Object, ByVal e As System.EventArgs)
        If (cAlbumLayout.m_FlagPrePrint = True) Then
            Exit Sub
        End If
        If (cAlbumLayout.m_FlagDraw = True) Then
            Exit Sub
        End If
        If (FlagPanelColorShow = True) Then 'Close
            PanelColor.Visible = False
            FlagPanelColorShow = False
            Exit Sub
        End If
        ToolStrip2.Select()
        m_ColorSelect = cPublicVar.EnumColorSelect.mm_BorderColor
        Call ShowPicColor(枠線の色ToolStripSplitButton3, _
                    cPublicVar.EnumColorSelect.mm_BorderColor)
    End Sub

    ''' <summary>
    ''' The single and double page buttons on both toolbars pass the same two trailing arguments to
    ''' AlbumPageChange and differ only in the LayoutPage value.
    ''' </summary>
    Private Sub 単ページ表示ToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If cAlbumLayout.m_FlagPrePrint Then Exit Sub
        If (cAlbumLayout.m_FlagDraw = True) Then
            Exit Sub
        End If
        Call PanelColorVisibleFalse()
        Call cAlbum1.AlbumPageChange( _
                cPublicVar.LayoutPage.SinglePage, False, True)
    End Sub

    Private Sub 単ページ表示ToolStripButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If cAlbumLayout.m_FlagPrePrint Then Exit Sub
        If (cAlbumLayout.m_FlagDraw = True) Then
            Exit Sub
        End If
        Call PanelColorVisibleFalse()
        Call cAlbum1.AlbumPageChange( _
                cPublicVar.LayoutPage.SinglePage, False, True)
    End Sub

    Private Sub 複ページ表示ToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If cAlbumLayout.m_FlagPrePrint Then Exit Sub
        If (cAlbumLayout.m_FlagDraw = True) Then
            Exit Sub
        End If
        Call PanelColorVisibleFalse()
        Call cAlbum1.AlbumPageChange( _
                cPublicVar.LayoutPage.Single_DoublePage, False, True)
    End Sub

    Private Sub 複ページ表示ToolStripButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If cAlbumLayout.m_FlagPrePrint Then Exit Sub
        If (cAlbumLayout.m_FlagDraw = True) Then
            Exit Sub
        End If
        Call PanelColorVisibleFalse()
        Call cAlbum1.AlbumPageChange( _
                cPublicVar.LayoutPage.Single_DoublePage, False, True)
    End Sub
#End Region

End Class
End Namespace

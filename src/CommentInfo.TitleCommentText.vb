' Manages the title and comment rich text boxes of the CommentInfo form for the current picture:
' it loads each picture's text, renders it, re-applies formatting and records the edits. Each
' picture keeps its text twice, as plain text in TitleArray and CommentArray and optionally as RTF
' in RTFTitleArray and RTFCommentArray. Once a picture's text is loaded into strTitleText,
' strRTFTitleText, strCommentText and strRTFCommentText, the render paths use the RTF when it is
' non-empty and otherwise build the box from plain text with the configured font attributes. The
' shared FlagTextChange flag is raised around every programmatic change, so the TextChanged
' handlers skip work the code itself triggered. Typed text is re-formatted from the caret range
' remembered in emSelectedStart.
#Region "インポートリスト"
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Runtime.InteropServices
Imports System.Drawing.Printing
Imports FreePhotomasterPro.NET.cFileFolderRegistry
Imports FreePhotomasterPro.NET.cPublicVar
Imports FreePhotomasterPro.NET.cSetMyComputer
Imports FreePhotomasterPro.NET.cSetPictureObject
Imports FreePhotomasterPro.NET.cDrawMultiPicturePicture
Imports FreePhotomasterPro.NET.cDrawPaperLayoutPicture
Imports FreePhotomasterPro.NET.cSetObjectFrame
Imports FreePhotomasterPro.NET.CCustomTabs
Imports FreePhotomasterPro.NET.cObjectCommon1
Imports FreePhotomasterPro.NET.mObjectCommon
Imports FreePhotomasterPro.NET.cAlbum1
Imports FreePhotomasterPro.NET.cAlbum2
Imports FreePhotomasterPro.NET.cWindowPosition
Imports FreePhotomasterPro.NET.cCallAPI
Imports FreePhotomasterPro.NET.cAlbumLayout
Imports FreePhotomasterPro.NET.cObjectOperationMenu
Imports FreePhotomasterPro.NET.cAlbumScrapBook
Imports FreePhotomasterPro.NET.cDrawScrapBookPicture
Imports FreePhotomasterPro.NET.cTwipPixcelChange
Imports FreePhotomasterPro.NET.cPageAttribute
Imports FreePhotomasterPro.NET.cPageLayout1
Imports FreePhotomasterPro.NET.cPageData
Imports FreePhotomasterPro.NET.cDrawPicture
Imports FreePhotomasterPro.NET.cDrawMovieFrame
Imports FreePhotomasterPro.NET.cMovieFrameCreate
Imports FreePhotomasterPro.NET.cMulti
Imports FreePhotomasterPro.NET.cCommentInfomationSetting
Imports FreePhotomasterPro.NET.cCalendarSetting
Imports FreePhotomasterPro.NET.mAlbumReDoUnDoDef
Imports FreePhotomasterPro.NET.mFontName
Imports FreePhotomasterPro.NET.cPrint
Imports FreePhotomasterPro.NET.cPrintMain
Imports FreePhotomasterPro.NET.cPrintPhoto
Imports FreePhotomasterPro.NET.cCheckShiftJIF
Imports FreePhotomasterPro.NET.mCommentInfo
#End Region 

Namespace FreePhotomasterPro.NET
Partial Friend Class CommentInfo
    Inherits System.Windows.Forms.Form

#Region "Windows フォーム デザイナで生成されたコード "
#End Region 

#Region "メンバー変数定義"

    '文字ブロックのスペース用に付加(2006/08/30)

#End Region

#Region "タイトル指定のテキストエリア表示処理(RefreshTitleText)"
    ''' <summary>
    ''' Loads the title of picture tmpPicNum into the working strings and the TextTitle box. The
    ''' title controls are enabled only when GetFlagTitle is true for the picture's page; otherwise
    ''' the box is emptied and disabled and nothing else is loaded.
    ''' </summary>
    Private Sub RefreshTitleText(ByRef tmpPicNum As Integer)
        Dim CancelExit1 As Integer

        '文字情報の再表示
        If GetFlagTitle(GetPicPageNum(tmpPicNum)) Then
            Label1.Enabled = True
            btnAllPictureForPresentTitle.Enabled = True
            ' Picture 1 has no earlier picture, so the button that copies from the previous title
            ' is disabled there.
            If tmpPicNum = 1 Then
                btnForBeforeTitle.Enabled = False
            Else
                btnForBeforeTitle.Enabled = True
            End If
            TextTitle.Enabled = True
        Else
            ' Titles are off for this page: clearing strTitleText as well as the box keeps later
            ' render calls from bringing back stale text.
            Label1.Enabled = False
            btnAllPictureForPresentTitle.Enabled = False
            btnForBeforeTitle.Enabled = False
            TextTitle.Text = ""
            strTitleText = String.Empty
            TextTitle.Enabled = False
            Exit Sub
        End If

        ' Raised so that writing into TextTitle below is not treated as a user edit by
        ' CommentInfoTitleChanged.
        FlagTextChange = True
        strTitleText = TitleArray(tmpPicNum)
        ' Makes sure RTFTitleArray reaches index tmpPicNum and that the slot read on the next line
        ' holds an empty string; index 0 is never written by this loop.
        If GetUbound(RTFTitleArray, 0) < tmpPicNum Then
            ReDim Preserve RTFTitleArray(tmpPicNum)
            For CancelExit1 = GetUbound(RTFTitleArray, 0) To tmpPicNum
                If CancelExit1 > 0 Then
                    RTFTitleArray(CancelExit1) = String.Empty
                End If
            Next CancelExit1
        End If
        ' An empty RTF string here makes SetTextTitle fall back to the plain-text path.
        strRTFTitleText = RTFTitleArray(tmpPicNum)
        SetTextTitle()
        FlagTextChange = False
        ' The first time a title is shown with no undo entry yet (index -1), an initial undo point
        ' is reserved so the first edit can be undone back to this state.
        If emTitleReDoUnDoIndex = -1 Then
            ReserveInitialReDoUnDo(EnumReDoUnDoKind.MM_Title, 0)
        End If
    End Sub
#End Region

#Region "タイトルの文字列位置設定処理(CommentInfoExTitleAlign)"
    ''' <summary>
    ''' Applies the pending font setting to the title box, returns focus to it so typing continues
    ''' there, and marks the text format as changed.
    ''' </summary>
    Private Sub CommentInfoExTitleAlign()

        RichTextAlign(TextTitle)
        TextTitle.Select()
        m_FlagTextFormatChanged = True
    End Sub
#End Region

#Region "文字の書式設定処理(RichTextAlign)"
    ''' <summary>
    ''' Applies the pending colour, bold or underline setting in emCommentInfoFontSetting to myText,
    ''' then re-renders whichever box FlagCTSelected names. When nothing is selected, the setting
    ''' only changes the caret's typing attributes and the method returns early without touching the
    ''' stored RTF. When text is selected, the setting is applied to that range, the RTF is captured
    ''' again, and the box is redrawn.
    ''' </summary>
    Private Sub RichTextAlign(ByVal myText As RichTextBoxEx)
        Dim tmpFontBold As Boolean, tmpFontULine As Boolean
        Dim tmpFontColorIndex As Integer
        ' Any runtime error inside this routine is ignored and execution continues with the next
        ' statement.
        On Error Resume Next

        FlagTextChange = True

        ' The stored attributes of the box being edited are the baseline used later to decide
        ' whether the RTF must be captured again.
        If FlagCTSelected = TextBoxType.CommentType Then
            tmpFontBold = emCommentFontAttri.FontBold
            tmpFontULine = emCommentFontAttri.FontULine
            tmpFontColorIndex = emCommentFontAttri.FontColorIndex
        Else
            tmpFontBold = emTitleFontAttri.FontBold
            tmpFontULine = emTitleFontAttri.FontULine
            tmpFontColorIndex = emTitleFontAttri.FontColorIndex
        End If

        With myText
            ' No selection: the change affects only text typed next, so FlagTextChange is lowered
            ' and the routine leaves before any RTF capture or redraw.
            If (.SelectionLength = 0) Then
                If emCommentInfoFontSetting = CommentInfoFontSetting.mm_FontColor Then
                    .SelectionColor = ToColor(GetAlbumRGBColor(CommentInfoFontColorIndex))
                    FlagTextChange = False
                    Exit Sub
                ElseIf emCommentInfoFontSetting = CommentInfoFontSetting.MM_FontBold Then
                    If CommentInfoFontBold = True Then
                        If Not .SelectionFont Is Nothing Then
                            ' Or adds the Bold bit to whatever style the font already has; the
                            ' matching removal uses Xor only after checking the bit is set, so a
                            ' clear bit is never switched on by mistake.
                            .SelectionFont = New System.Drawing.Font(.SelectionFont, .SelectionFont.Style Or FontStyle.Bold)
                        End If
                    Else
                        If (.SelectionFont.Style And FontStyle.Bold) Then
                            If Not .SelectionFont Is Nothing Then
                                If (.SelectionFont.Style And FontStyle.Bold) <> 0 Then
                                    .SelectionFont = New Font(.SelectionFont, .SelectionFont.Style Xor FontStyle.Bold)
                                End If
                            End If
                        End If
                    End If
                    FlagTextChange = False
                    Exit Sub

                ElseIf emCommentInfoFontSetting = CommentInfoFontSetting.MM_FontULine Then
                    If CommentInfoFontULine = True Then
                        If Not .SelectionFont Is Nothing Then
                            .SelectionFont = New System.Drawing.Font(.SelectionFont, .SelectionFont.Style Or FontStyle.Underline)
                        End If
                    Else
                        If Not .SelectionFont Is Nothing Then
                            If (.SelectionFont.Style And FontStyle.Underline) <> 0 Then
                                .SelectionFont = New Font(.SelectionFont, (.SelectionFont.Style Xor FontStyle.Underline))
                            End If
                        End If
                    End If
                    FlagTextChange = False
                    Exit Sub
                End If
            End If

            ' With a selection, the same three settings are applied to the selected characters
            ' instead of the caret.
            If emCommentInfoFontSetting = CommentInfoFontSetting.mm_FontColor Then
                If .SelectionLength > 0 Then
                    .SelectionColor = ToColor(GetAlbumRGBColor(CommentInfoFontColorIndex))
                End If
            ElseIf emCommentInfoFontSetting = CommentInfoFontSetting.MM_FontBold Then
                If .SelectionLength > 0 Then
                    If CommentInfoFontBold = True Then
                        If Not .SelectionFont Is Nothing Then
                            .SelectionFont = New System.Drawing.Font(.SelectionFont, .SelectionFont.Style Or FontStyle.Bold)
                        End If
                    Else
                        If Not .SelectionFont Is Nothing Then
                            If (.SelectionFont.Style And FontStyle.Bold) <> 0 Then
                                .SelectionFont = New Font(.SelectionFont, (.SelectionFont.Style Xor FontStyle.Bold))
                            End If
                        End If
                    End If
                End If
            ElseIf emCommentInfoFontSetting = CommentInfoFontSetting.MM_FontULine Then
                If .SelectionLength > 0 Then
                    If CommentInfoFontULine = True Then

                        If Not .SelectionFont Is Nothing Then
                            .SelectionFont = New System.Drawing.Font(.SelectionFont, .SelectionFont.Style Or FontStyle.Underline)
                        End If
                    Else
                        If Not .SelectionFont Is Nothing Then
                            If (.SelectionFont.Style And FontStyle.Underline) <> 0 Then
                                .SelectionFont = New Font(.SelectionFont, (.SelectionFont.Style Xor FontStyle.Underline))
                            End If
                        End If
                    End If
                End If
            End If
        End With
        ' After a colour, bold or underline change the box is captured as RTF again. If the
        ' pending value differs from the box's stored attribute (for example stored bold False and
        ' CommentInfoFontBold True), it is captured even when no RTF existed yet, which turns
        ' plain text into RTF. If nothing differs, it is captured only when RTF already exists.
        If emCommentInfoFontSetting = CommentInfoFontSetting.mm_FontColor Or _
            emCommentInfoFontSetting = CommentInfoFontSetting.MM_FontBold Or _
            emCommentInfoFontSetting = CommentInfoFontSetting.MM_FontULine Then
            '* ﾃｷｽﾄの書式設定を変更した場合、strRTF?TitleText更新

            If CommentInfoFontColorIndex <> tmpFontColorIndex Or CommentInfoFontBold <> tmpFontBold Or CommentInfoFontULine <> tmpFontULine Then
                If FlagCTSelected = TextBoxType.CommentType Then
                    CommentInfoInPutRTFCommentText()
                Else
                    CommentInfoInPutRTFTitleText()
                End If
            Else
                ' The settings match the stored defaults: RTF that already exists must still be
                ' refreshed because the selected range changed, but plain text stays plain.
                If FlagCTSelected = TextBoxType.CommentType Then
                    If strRTFCommentText <> String.Empty Then
                        CommentInfoInPutRTFCommentText()
                    End If
                Else
                    If strRTFTitleText <> String.Empty Then
                        CommentInfoInPutRTFTitleText()
                    End If
                End If
            End If
        End If
        ' Redraws the edited box from the strings updated above, so what the user sees matches
        ' what is stored.
        If FlagCTSelected = TextBoxType.CommentType Then
            SetTextComment()
        Else
            SetTextTitle()
        End If
        FlagTextChange = False
    End Sub
#End Region

#Region "コメントの文字列位置設定処理(CommentInfoExCommentAlign)"
    Private Sub CommentInfoExCommentAlign()
        RichTextAlign(TextComment)
        TextComment.Select()
        m_FlagTextFormatChanged = True
    End Sub
#End Region

#Region "タイトル指定のテキストエリア表示処理(SetTextTitle)"
    ''' <summary>
    ''' Renders the current title into TextTitle and re-centres it vertically. Errors are swallowed,
    ''' so a failed render leaves the box as it was.
    ''' </summary>
    Private Sub SetTextTitle()
        Dim NowStartPosition, nowSelectLength As Integer
        Try
            ' Stored RTF takes priority; the plain-text branch is used only when no per-character
            ' formatting has been recorded.
            If strRTFTitleText <> String.Empty Then
                CommentInfoOutPutRTFTitleText()
            Else
                ' Assigning Text resets the caret, so the selection is saved here and restored
                ' after the fonts are applied.
                NowStartPosition = TextTitle.SelectionStart
                nowSelectLength = TextTitle.SelectionLength

                TextTitle.Text = strTitleText
                SetRichTextSelFontInitialAttri(TextTitle, _
                 GetFontNameArray(CommentInfoTitleFontName), _
                 CommentInfoTitleFontSize, _
                 CommentInfoTitleFontAlignH, _
                 emTitleFontAttri.FontBold, _
                 emTitleFontAttri.FontULine, _
                 emTitleFontAttri.FontColorIndex, _
                 True)
                ' Line spacing is applied after the font attributes because setting Text clears
                ' the paragraph formatting.
                SetLineSpace(TextTitle, 1, TextBoxType.TitleType)
                TextTitle.SelectionStart = NowStartPosition
                TextTitle.SelectionLength = nowSelectLength
            End If
            '文字位置設定
            TextTitleVerticalAlignment()
            ' Vertical alignment depends on the final line count, so it runs only after the text
            ' and fonts are in place.
            TextTitle.Refresh()

        Catch
        End Try
    End Sub
#End Region

#Region "タイトル文字の上下位置設定処理(TextTitleVerticalAlignment)"
    ''' <summary>
    ''' Moves the title text vertically inside TextTitle by changing the rich edit formatting
    ''' rectangle. The client rectangle is read, the text height is measured and multiplied by the
    ''' line count, and the top of the rectangle is set to match the chosen alignment.
    ''' </summary>
    Private Sub TextTitleVerticalAlignment()
        Dim CharHeited, intPadding, intRTop, clientWidth, clientHeight As Integer
        Dim intLineGap As Integer
        Dim tmpAlignV As nAlignV, CharFromHeight As Integer
        Dim newPictAutoArrageDX As Int32, newPictAutoArrageDY As Int32
        Dim RectORG As New cAPIFunctions.RECTEx, RectNEW As New cAPIFunctions.RECTEx
        Dim hRet, hDC As Int32
        Dim result As SizeF
        Dim myGraphics As System.Drawing.Graphics

        ' The alignment setting is read once so that every branch below uses the same value.
        tmpAlignV = CommentInfoTitleFontAlignV
        ' Two system metric values are used as the horizontal and vertical inset of the formatting
        ' rectangle on every side.
        newPictAutoArrageDX = cAPIFunctions.GetSystemMetrics(45)
        newPictAutoArrageDY = cAPIFunctions.GetSystemMetrics(46)
        ' TextTitleのハンドルを取得し、描画先とする 
        hDC = TextTitle.Handle.ToInt32
        ' TextTitleのクライアント座標を取得する 
        hRet = cAPIFunctions.GetClientRect(hDC, RectORG)
        ' Only the right and bottom values are used later as the client width and height; intRTop
        ' and intPadding are recomputed below.
        intRTop = RectORG.intTop
        intPadding = RectORG.intLeft
        clientWidth = RectORG.intRight
        clientHeight = RectORG.intBottom

        ' A first formatting rectangle is set before the line count is read, so the count reflects
        ' wrapping at the final width.
        RectNEW = New cAPIFunctions.RECTEx
        RectNEW.intTop = newPictAutoArrageDY
        RectNEW.intLeft = newPictAutoArrageDX
        RectNEW.intRight = clientWidth - newPictAutoArrageDX
        RectNEW.intBottom = clientHeight + 1
        ' EM_SETRECT makes the control lay out its text inside RectNEW rather than its full client
        ' area.
        hRet = cAPIFunctions.SendMessageRectangle(hDC, cAPIFunctions.EM_SETRECT, 0, RectNEW)

        ' EM_GETLINECOUNT reports at least one line even for empty text; the check below still
        ' forces at least 1 so the height is never zero.
        CharFromHeight = cAPIFunctions.SendMessageByRefInt(hDC, cAPIFunctions.EM_GETLINECOUNT, 0, 0)
        If CharFromHeight < 1 Then
            CharFromHeight = 1
        End If

        ' Alignment values beyond mm_vDown are not positioned here; the rectangle set above, with
        ' its top at the vertical inset, stays in force.
        If tmpAlignV > mObjectCommon.nAlignV.mm_vDown Then
            Exit Sub
        End If

        With TextTitle
            'Graphics変数に対象ﾊﾝﾄﾞﾙをｾｯﾄする
            myGraphics = .CreateGraphics
            'フォントにあった間隔を指定する
            Using tmpMeasureFont As New System.Drawing.Font((.SelectionFont.Name), .SelectionFont.Size)
                ' The height of one "A" in the current selection font serves as the height of one
                ' line.
                result = System.Windows.Forms.TextRenderer.MeasureText( _
                    myGraphics, _
                    "A", _
                    tmpMeasureFont)
            End Using
            myGraphics.Dispose()
            ' The measured height is truncated to whole pixels before it is multiplied by the line
            ' count.
            CharHeited = CInt(result.Height)

            intPadding = 2
            CharHeited = CharHeited * CharFromHeight
            CharHeited = CharHeited + intLineGap * (CharFromHeight - 1)

            '上詰めだと
            intRTop = clientHeight - CharHeited
            ' intRTop is the free vertical space. With a client height of 100 and text 40 high it
            ' is 60; when the text fills or overflows the box, it is pinned to the top inset.
            If intRTop > 0 Then
                If tmpAlignV = mObjectCommon.nAlignV.mm_vCenter Then
                    ' Centring puts half the free space above the text: 60 / 2 gives a top of 30.
                    RectNEW.intTop = intRTop / 2
                ElseIf tmpAlignV = mObjectCommon.nAlignV.mm_vUp Then
                    RectNEW.intTop = newPictAutoArrageDY
                Else
                    ' Bottom alignment puts all the free space above the text minus the inset (60
                    ' minus the inset); if that would leave no room, the top inset is used
                    ' instead.
                    If intRTop - newPictAutoArrageDY > 0 Then
                        RectNEW.intTop = intRTop - newPictAutoArrageDY
                    Else
                        RectNEW.intTop = newPictAutoArrageDY
                    End If
                End If
            Else
                RectNEW.intTop = newPictAutoArrageDY
            End If

            ' Left, right and bottom are set again to the same values as the first rectangle, so
            ' only the top moves.
            RectNEW.intLeft = newPictAutoArrageDX
            RectNEW.intRight = clientWidth - newPictAutoArrageDX
            RectNEW.intBottom = clientHeight + 1

            ' The second EM_SETRECT applies the computed top, and the refresh repaints the text at
            ' its new position.
            hRet = cAPIFunctions.SendMessageRectangle(hDC, cAPIFunctions.EM_SETRECT, 0, RectNEW)
            TextTitle.Refresh()
        End With
    End Sub
#End Region

#Region "行間の設定処理(CommentInfoSetLineSpace)"
    ''' <summary>
    ''' Re-applies the single line spacing to the title or the comment box, depending on
    ''' tmpTextBoxType.
    ''' </summary>
    Private Sub CommentInfoSetLineSpace(ByVal tmpTextBoxType As TextBoxType)
        If tmpTextBoxType = TextBoxType.TitleType Then
            SetLineSpace(TextTitle, 1, TextBoxType.TitleType)
        Else
            SetLineSpace(TextComment, 1, TextBoxType.CommentType)
        End If
    End Sub
#End Region

#Region "コメント指定のテキストエリア表示処理(SetTextComment)"
    ''' <summary>
    ''' Renders the current comment into TextComment and decides where the caret goes afterwards.
    ''' Errors are swallowed, so a failure leaves the box unchanged.
    ''' </summary>
    Private Sub SetTextComment()
        Dim NewSelectionStart As Integer
        Dim nowSelectLength As Integer
        Try
            ' When RTF is rendered, the selection is always collapsed, and the caret is either
            ' moved to a remembered position or put at the start.
            If strRTFCommentText <> String.Empty Then
                CommentInfoOutPutRTFCommentText()
                nowSelectLength = 0
                ' After a picture change the caret goes to CommentCopyCutSelectionStart only if
                ' that is before the last character. With text "abc", 1 stays 1, but 2 or more
                ' moves the caret to the end, 3.
                If FlagPicChange Then
                    Try
                        ' The inner Try keeps a failure in this position check from aborting the
                        ' whole render.
                        If CommentCopyCutSelectionStart < TextComment.Text.Length - 1 Then
                            NewSelectionStart = CommentCopyCutSelectionStart
                        Else
                            NewSelectionStart = TextComment.TextLength
                        End If
                    Catch
                    End Try
                Else
                    NewSelectionStart = 0
                End If
            Else
                ' Plain-text path: the user's selection is saved because assigning Text resets it.
                NewSelectionStart = TextComment.SelectionStart
                nowSelectLength = TextComment.SelectionLength
                TextComment.Text = strCommentText

                SetRichTextSelFontInitialAttri(TextComment, _
                    GetFontNameArray(CommentInfoCommentFontName), _
                    CommentInfoCommentFontSize, _
                    CommentInfoCommentFontAlignH, _
                    emCommentFontAttri.FontBold, _
                    emCommentFontAttri.FontULine, _
                    emCommentFontAttri.FontColorIndex, _
                    True)

                SetLineSpace(TextComment, 1, TextBoxType.CommentType)
                ' With step-by-step input after a picture change, an empty comment gets a single
                ' line feed and the caret is placed after it. CommentInfoCommentChanged treats
                ' that lone line feed as empty text.
                If FlagPicChange AndAlso m_FlagStepByStepInput Then
                    If TextComment.Text = String.Empty Then
                        ' EM_SETSEL with 1,1 puts the caret just after the inserted line feed.
                        TextComment.Text = String.Empty & vbLf
                        cAPIFunctions.SendMessageInt(TextComment.Handle.ToInt32, cAPIFunctions.EM_SETSEL, 1, 1)
                        NewSelectionStart = TextComment.TextLength
                        nowSelectLength = 0
                    Else
                        Try
                            If CommentCopyCutSelectionStart < TextComment.Text.Length - 1 Then
                                NewSelectionStart = CommentCopyCutSelectionStart
                            Else
                                NewSelectionStart = TextComment.TextLength
                            End If
                        Catch
                        End Try
                    End If
                End If
            End If
            ' The caret and selection chosen by either branch are applied last, after all text and
            ' format changes.
            With TextComment
                .SelectionStart = NewSelectionStart
                .SelectionLength = nowSelectLength
                .Refresh()
            End With
        Catch
        End Try
    End Sub
#End Region

#Region "IMEで入力した文字をRTFの書式に変換する処理(CommentInfoInPutRTFTitleText)"
    ''' <summary>
    ''' Captures TextTitle as RTF through the two font-name helpers, using the configured title
    ''' font, and stores the result as the title RTF that later renders use.
    ''' </summary>
    Private Sub CommentInfoInPutRTFTitleText()
        Dim strRTF As String

        ' DeleteSecondFontName works on the box itself and returns RTF text; DeleteSecondFont then
        ' processes that RTF string.
        strRTF = DeleteSecondFontName(TextTitle, GetFontNameArray(CommentInfoTitleFontName))
        strRTFTitleText = DeleteSecondFont(strRTF)
    End Sub
#End Region

#Region "IMEで入力した文字をRTFの書式に変換する処理(CommentInfoInPutRTFCommentText)"
    ''' <summary>
    ''' Comment counterpart of CommentInfoInPutRTFTitleText: it captures TextComment with the
    ''' configured comment font.
    ''' </summary>
    Private Sub CommentInfoInPutRTFCommentText()
        Dim strRTF As String
        strRTF = DeleteSecondFontName(TextComment, GetFontNameArray(CommentInfoCommentFontName))
        strRTFCommentText = DeleteSecondFont(strRTF)
    End Sub
#End Region

#Region "RTF書式をテキストに直す処理(CommentInfoOutPutRTFTitleText)"
''' <summary>
''' Rebuilds TextTitle from strRTFTitleText. The RTF is first loaded into a hidden temporary rich
''' text box, where the title font and line spacing are applied and the RTF is processed by
''' DeleteSecondFont. The result is then loaded into TextTitle with the caret kept in place.
''' </summary>
Private Sub CommentInfoOutPutRTFTitleText()
    Dim tmpRichTextBox As RichTextBoxEx, strRTF As String, NowStartPosition, nowSelectLength As Integer

    ' Errors do not stop the routine, so the temporary box is still disposed and FlagTextChange is
    ' still lowered even if a step fails.
    On Error Resume Next
    FlagTextChange = True

    '* 基準からはずれたフォント名があればそのフォント名をもつ文字列に置き換える
    tmpRichTextBox = cAlbum1.MakeRichTextBox1()
    ' TextTitle gets the configured title font attributes before its content is replaced; the
    ' temporary box below is called with False instead of True.
    SetRichTextSelFontAttri(TextTitle, GetFontNameArray(CommentInfoTitleFontName), CommentInfoTitleFontSize, CommentInfoTitleFontAlignH, True)
    ' The temporary box is hidden and given the title font size as its base font before the RTF is
    ' loaded into it.
    With tmpRichTextBox
        .Visible = False
        .Font = New Font(.Font.Name, CommentInfoTitleFontSize, FontStyle.Regular)
        .Text = strTitleText
        ' Setting Rtf after Text replaces the plain text with the formatted content.
        .Rtf = strRTFTitleText

        ' The font attributes and line spacing are applied in the temporary box, so the visible
        ' box changes only once.
        SetRichTextSelFontAttri(tmpRichTextBox, GetFontNameArray(CommentInfoTitleFontName), CommentInfoTitleFontSize, CommentInfoTitleFontAlignH, False)
        SetLineSpace(tmpRichTextBox, 1, TextBoxType.TitleType)

        ' The formatted RTF is read back from the temporary box after processing, and this becomes
        ' the content of TextTitle.
        strRTF = DeleteSecondFont(.Rtf)
    End With
    With TextTitle
        ' The caret is saved before the content is replaced and put back afterwards, so redrawing
        ' does not move the user's cursor.
        NowStartPosition = .SelectionStart
        nowSelectLength = .SelectionLength

        .Text = strTitleText
        .Rtf = strRTF

        ' RTFLastLfFontSetting receives the saved caret position along with the rebuilt box.
        RTFLastLfFontSetting(TextTitle, NowStartPosition)

        .SelectionStart = NowStartPosition
        .SelectionLength = nowSelectLength
        .Visible = True
    End With
    ' The temporary box from MakeRichTextBox1 is released through its matching dispose call.
    cAlbum1.DisposeRichTextBox1(tmpRichTextBox)
    FlagTextChange = False
End Sub
#End Region

#Region "RTF書式をテキストに直す処理(CommentInfoOutPutRTFCommentText)"
''' <summary>
''' Comment counterpart of CommentInfoOutPutRTFTitleText: it rebuilds TextComment from
''' strRTFCommentText through a hidden temporary box, using the comment font settings.
''' </summary>
Private Sub CommentInfoOutPutRTFCommentText()
    Dim tmpRichTextBox As RichTextBoxEx, strRTF As String, NowStartPosition, nowSelectLength As Integer

    On Error Resume Next


    FlagTextChange = True

    '* 基準からはずれたフォント名があればそのフォント名をもつ文字列に置き換える
    tmpRichTextBox = cAlbum1.MakeRichTextBox1()
    ' As in the title version, the visible box gets the attributes with True and the temporary box
    ' with False.
    SetRichTextSelFontAttri(TextComment, GetFontNameArray(CommentInfoCommentFontName), CommentInfoCommentFontSize, CommentInfoCommentFontAlignH, True)

    With tmpRichTextBox
        .Visible = False
        .Font = New Font(.Font.Name, CommentInfoCommentFontSize, FontStyle.Regular)
        .Text = strCommentText
        .Rtf = strRTFCommentText

        SetRichTextSelFontAttri(tmpRichTextBox, GetFontNameArray(CommentInfoCommentFontName), CommentInfoCommentFontSize, CommentInfoCommentFontAlignH, False)
        SetLineSpace(tmpRichTextBox, 1, TextBoxType.CommentType)

        strRTF = DeleteSecondFont(.Rtf)
    End With
    With TextComment
        NowStartPosition = .SelectionStart
        nowSelectLength = .SelectionLength
        .Text = strCommentText
        .Rtf = strRTF

        ' The caret position saved above is passed in before the selection is restored.
        RTFLastLfFontSetting(TextComment, NowStartPosition)

        .SelectionStart = NowStartPosition
        .SelectionLength = nowSelectLength
        .Visible = True
    End With

    cAlbum1.DisposeRichTextBox1(tmpRichTextBox)
    FlagTextChange = False
End Sub
#End Region

#Region "コメント指定のテキストエリア表示処理(RefreshCommentText)"
    ''' <summary>
    ''' Loads the comment of picture tmpPicNum into the working strings and TextComment, and enables
    ''' the comment controls only when GetFlagComment is true for the picture's page.
    ''' </summary>
    Private Sub RefreshCommentText(ByRef tmpPicNum As Integer)
        Dim CancelExit1 As Integer

        ' Raised at the start so that clearing or loading the box below does not run the
        ' comment-changed handler.
        FlagTextChange = True
        If GetFlagComment(GetPicPageNum(tmpPicNum)) Then
            Label2.Enabled = True
            Frame2.Enabled = True
            OptGyokan(0).Enabled = True
            OptGyokan(1).Enabled = True
            If tmpPicNum = 1 Then
                btnForBeforeComment.Enabled = False
                btnForBeforeMamezu.Enabled = False
            Else
                btnForBeforeComment.Enabled = True
                btnForBeforeMamezu.Enabled = True
            End If
            TextComment.Enabled = True
        Else
            Label2.Enabled = False
            Frame2.Enabled = False
            OptGyokan(0).Enabled = False
            OptGyokan(1).Enabled = False
            ' The previous-picture button at btnForBeforeMamezu depends only on the picture
            ' number, so it stays usable past picture 1 even when comments are off.
            btnForBeforeComment.Enabled = False
            If tmpPicNum = 1 Then
                btnForBeforeMamezu.Enabled = False
            Else
                btnForBeforeMamezu.Enabled = True
            End If
            TextComment.Text = ""
            TextComment.Enabled = False
            strCommentText = String.Empty
            FlagTextChange = False
            Exit Sub
        End If

        ' strCommentText must be set before SetTextComment, which reads it on the plain-text path.
        strCommentText = CommentArray(tmpPicNum)
        ' Makes sure RTFCommentArray reaches index tmpPicNum and that the slot read below holds an
        ' empty string; index 0 is skipped.
        If GetUbound(RTFCommentArray, 0) < tmpPicNum Then
            ReDim Preserve RTFCommentArray(tmpPicNum)
            For CancelExit1 = GetUbound(RTFCommentArray, 0) To tmpPicNum
                If CancelExit1 > 0 Then
                    RTFCommentArray(CancelExit1) = String.Empty
                End If
            Next CancelExit1
        End If
        strRTFCommentText = RTFCommentArray(tmpPicNum)
        SetTextComment()
        FlagTextChange = False
        ' Reserves an initial comment undo point the first time one is needed (index -1).
        If emCommentReDoUnDoIndex = -1 Then
            ReserveInitialReDoUnDo(EnumReDoUnDoKind.MM_Comment, 0)
        End If
    End Sub
#End Region

#Region "フォント名を選択フォント名に統一する処理(CommentInfoDeleteSecondFontName)"
    ''' <summary>
    ''' Sets the face name of the rich text box to SelFontName with EM_SETCHARFORMAT, so text with a
    ''' different font name takes the selected one.
    ''' </summary>
    Private Sub CommentInfoDeleteSecondFontName(ByVal myText As RichTextBoxEx, ByVal SelFontName As String)
        Dim CarFormat As cAPIFunctions.CharFormat

        CarFormat = New cAPIFunctions.CharFormat
        With myText
            ' cbSize must hold the marshalled size of the structure for the control to read it.
            CarFormat.cbSize = Marshal.SizeOf(CarFormat)
            CarFormat.dwMask = &H20000000
            ' Only the face name is filled in; the mask chooses which CharFormat fields the
            ' message applies.
            CarFormat.szFaceName = SelFontName
            cAPIFunctions.SendMessageCharFormat(.Handle.ToInt32, cAPIFunctions.EM_SETCHARFORMAT, 4, CarFormat)
        End With
    End Sub
#End Region

#Region "生成済テキストボックスで変更があった場合の処理(CommentInfoTitleChanged)"
	''' <summary>
	''' Handles a user edit in the title box: it re-formats the typed text, captures and redraws RTF
	''' when needed, updates the stored plain text and re-aligns the title vertically.
	''' </summary>
	Private Sub CommentInfoTitleChanged(ByVal sender As Object)
		Dim tmpFontBold As Boolean, tmpFontULine As Boolean, tmpFontColorIndex As Integer
        ' Programmatic changes made with FlagTextChange raised are ignored here, which stops this
        ' handler from triggering itself when it rewrites the box.
        If FlagTextChange Then Exit Sub
        Try
            tmpFontBold = emTitleFontAttri.FontBold
			tmpFontULine = emTitleFontAttri.FontULine
			tmpFontColorIndex = emTitleFontAttri.FontColorIndex
			FlagTextChange = True

			'* ﾃｷｽﾄの書式設定を変更した場合、strRTF?TitleText更新
            If (CommentInfoFontColorIndex <> tmpFontColorIndex) Or (CommentInfoFontBold <> tmpFontBold) Or (CommentInfoFontULine <> tmpFontULine) Then
                ' The pending colour, bold or underline differs from the title defaults, so the
                ' typed range is formatted and the title becomes RTF.
                SetRichText(TextTitle)
                CommentInfoInPutRTFTitleText()
			Else
				If strRTFTitleText <> String.Empty Then
                    SetRichText(TextTitle)
                    CommentInfoInPutRTFTitleText()
				End If
			End If
            ' Redraws from the captured RTF; with no RTF, the plain text only has its font name
            ' set to the configured title font.
            If strRTFTitleText <> String.Empty Then
                CommentInfoOutPutRTFTitleText()
            Else
                ' sender is passed as a RichTextBoxEx, so this handler expects to be called only
                ' from the title box's event.
                CommentInfoDeleteSecondFontName(sender, GetFontNameArray(CommentInfoTitleFontName))
            End If
            ' The plain text is always saved, even when RTF exists, because the RTF render loads
            ' Text before Rtf.
            strTitleText = CType(sender, RichTextBoxEx).Text
            ' Clearing all title text also drops the RTF, so the next render takes the plain-text
            ' path.
            If TextTitle.Text = String.Empty Then
                strRTFTitleText = String.Empty
            End If
            '表示設定
            TextTitleVerticalAlignment()
            ' The caret after this edit becomes the start of the range that SetRichText formats on
            ' the next edit.
            emSelectedStart = CType(sender, RichTextBoxEx).SelectionStart
            FlagTextChange = False
        Catch
            ' The flag must be lowered on failure too; otherwise every later title edit would be
            ' ignored.
            FlagTextChange = False
        End Try
    End Sub
#End Region

#Region "TextTitleテキストボックス変更によるイベント(TextTitle_TextChanged)"
    ''' <summary>
    ''' Title box TextChanged handler: it marks keyboard edits for undo, captures RTF when the text
    ''' fails the Shift-JIS check, and hands on to CommentInfoTitleChanged.
    ''' </summary>
    Private Sub TextTitle_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextTitle.TextChanged
        ' Only edits made while m_FlagKeyDown is set update the undo button and the format-changed
        ' flag.
        If m_FlagKeyDown Then
            SetUnDoToolStripButton4Text(EnumPHFTC.mm_ExTitle)
            m_FlagTextFormatChanged = True
        End If
        ' When CheckShiftJIS returns False, the box's RTF is kept as the title RTF, which sends
        ' CommentInfoTitleChanged down its RTF branches.
        If CheckShiftJIS(CType(sender, RichTextBoxEx).Text) = False Then
            strRTFTitleText = CType(sender, RichTextBoxEx).Rtf
        End If
        CommentInfoTitleChanged(sender)
    End Sub
#End Region

#Region "生成済テキストボックスで変更があった場合の処理(CommentInfoCommentChanged)"
	''' <summary>
	''' Handles a user edit in the comment box, in the same way as CommentInfoTitleChanged but
	''' without vertical alignment, and with a lone line feed counted as empty.
	''' </summary>
	Private Sub CommentInfoCommentChanged(ByVal sender As Object)
		Dim tmpFontBold As Boolean, tmpFontULine As Boolean, tmpFontColorIndex As Integer
        If FlagTextChange Then Exit Sub
        Try
            tmpFontBold = emCommentFontAttri.FontBold
			tmpFontULine = emCommentFontAttri.FontULine
			tmpFontColorIndex = emCommentFontAttri.FontColorIndex
			FlagTextChange = True

            ' A comment consisting only of the line feed inserted by SetTextComment counts as
            ' empty, so no formatting or RTF capture happens for it.
            If TextComment.Text <> vbLf Then

                '* ﾃｷｽﾄの書式設定を変更した場合、strRTF?CommentText更新
                If (CommentInfoFontColorIndex <> tmpFontColorIndex) Or (CommentInfoFontBold <> tmpFontBold) Or (CommentInfoFontULine <> tmpFontULine) Then
                    SetRichText(TextComment)
                    CommentInfoInPutRTFCommentText()
                Else
                    If strRTFCommentText <> String.Empty Then
                        SetRichText(TextComment)
                        CommentInfoInPutRTFCommentText()
                    End If
                End If
                If strRTFCommentText <> String.Empty Then
                    CommentInfoOutPutRTFCommentText()
                Else
                    CommentInfoDeleteSecondFontName(sender, GetFontNameArray(CommentInfoCommentFontName))
                End If

                strCommentText = TextComment.Text
                If TextComment.Text = String.Empty Then
                    strRTFCommentText = String.Empty
                End If
            Else
                ' Both stored forms are cleared, so the placeholder line feed is never saved as
                ' comment text.
                strCommentText = String.Empty
                strRTFCommentText = String.Empty
            End If

			' Records the caret as the start of the next range that SetRichText formats.
			emSelectedStart = TextComment.SelectionStart
			TextComment.Refresh()

            FlagTextChange = False
        Catch
            ' Lowering the flag here keeps a failed edit from blocking all later comment edits.
            FlagTextChange = False
        End Try
    End Sub
#End Region

#Region "テキストボックス上でクリックがあった時のイベント処理(TextComment_Click)"
	''' <summary>
	''' A click on the comment box runs ExCommentGotFocus first, then gives the box focus.
	''' </summary>
	Private Sub TextComment_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextComment.Click
		ExCommentGotFocus()
		CType(sender, RichTextBoxEx).Select()
	End Sub
#End Region

#Region "テキストボックスがフォーカスを受け取った時のイベント処理(TextComment_GotFocus)"
    ''' <summary>
    ''' Records that the comment box has received focus.
    ''' </summary>
    Private Sub TextComment_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextComment.GotFocus
        FlagTCGetFocus = True
    End Sub
#End Region

#Region "TextCommentテキストボックス変更によるイベント(TextComment_TextChanged)"
    ''' <summary>
    ''' Comment box TextChanged handler: it marks keyboard edits for undo, captures RTF when the
    ''' text fails the Shift-JIS check, and hands on to CommentInfoCommentChanged.
    ''' </summary>
    Private Sub TextComment_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextComment.TextChanged
        If m_FlagKeyDown Then
            SetUnDoToolStripButton4Text(EnumPHFTC.mm_ExComment)
            m_FlagTextFormatChanged = True
        End If
        ' Text that fails CheckShiftJIS is kept as RTF, so the comment handler treats it as
        ' formatted text.
        If CheckShiftJIS(CType(sender, RichTextBoxEx).Text) = False Then
            strRTFCommentText = CType(sender, RichTextBoxEx).Rtf
        End If
        CommentInfoCommentChanged(sender)
    End Sub
#End Region

#Region "選択した文字列部分を全て書式設定する"
''' <summary>
''' Applies the current colour, bold and underline settings to a range of RichText. With a
''' selection, that range is the selection; if a font setting is active, it is the range at
''' emSelectedStart with emSelectedEnd as its length. Without a selection, it is the text typed
''' since emSelectedStart.
''' </summary>
Private Sub SetRichText(ByVal RichText As RichTextBoxEx)
    Dim MyEndPosition As Integer
	Dim MyStyle As FontStyle = FontStyle.Regular
	With RichText
        ' When emCommentInfoFontSetting is MM_None, the user's own selection is kept unchanged.
        If .SelectionLength > 0 Then
            If emCommentInfoFontSetting = CommentInfoFontSetting.MM_None Then
            Else
                ' emSelectedEnd is used as the selection length, not as an end position.
                .SelectionStart = emSelectedStart
                .SelectionLength = emSelectedEnd
            End If
            .SelectionColor = ToColor(GetAlbumRGBColor(CommentInfoFontColorIndex))
            If CommentInfoFontBold = True Then
                If Not .SelectionFont Is Nothing Then
                    .SelectionFont = New Font(.SelectionFont, .SelectionFont.Style Or FontStyle.Bold)
                End If
            Else
                If Not .SelectionFont Is Nothing Then
                    ' Bold is removed with Xor only when the bit is set; Or above adds it whatever
                    ' the current style is.
                    If (.SelectionFont.Style And FontStyle.Bold) <> 0 Then
                        .SelectionFont = New Font(.SelectionFont, (.SelectionFont.Style Xor FontStyle.Bold))
                    End If
                End If
            End If
            If CommentInfoFontULine = True Then
                If Not .SelectionFont Is Nothing Then
                    .SelectionFont = New Font(.SelectionFont, .SelectionFont.Style Or FontStyle.Underline)
                End If
            Else
                If Not .SelectionFont Is Nothing Then
                    If (.SelectionFont.Style And FontStyle.Underline) <> 0 Then
                        .SelectionFont = New Font(.SelectionFont, (.SelectionFont.Style Xor FontStyle.Underline))
                    End If
                End If
            End If

        Else 'SelectionLengthが0(length=0;)
            ' No selection: the range from emSelectedStart to the caret is the text just typed.
            ' For example, start 5 and caret 8 select 3 characters, which are formatted before the
            ' caret goes back to 8.
            MyEndPosition = .SelectionStart
            .SelectionStart = emSelectedStart
            ' If the caret is now before emSelectedStart, as after deleting text, the length is 0
            ' and only typing attributes at that point change.
            If MyEndPosition - emSelectedStart >= 0 Then
                .SelectionLength = MyEndPosition - emSelectedStart
            Else
                .SelectionLength = 0
            End If
            .SelectionColor = ToColor(GetAlbumRGBColor(CommentInfoFontColorIndex))
            If CommentInfoFontBold = True Then
                If Not .SelectionFont Is Nothing Then
                    .SelectionFont = New Font(.SelectionFont, .SelectionFont.Style Or FontStyle.Bold)
                End If
            Else
                If Not .SelectionFont Is Nothing Then
                    If (.SelectionFont.Style And FontStyle.Bold) <> 0 Then
                        .SelectionFont = New Font(.SelectionFont, (.SelectionFont.Style Xor FontStyle.Bold))
                    End If
                End If
            End If
            If CommentInfoFontULine = True Then
                If Not .SelectionFont Is Nothing Then
                    .SelectionFont = New Font(.SelectionFont, .SelectionFont.Style Or FontStyle.Underline)
                End If
            Else
                If Not .SelectionFont Is Nothing Then
                    If (.SelectionFont.Style And FontStyle.Underline) <> 0 Then
                        .SelectionFont = New Font(.SelectionFont, (.SelectionFont.Style Xor FontStyle.Underline))
                    End If
                End If
            End If

            '再選択
            .SelectionStart = MyEndPosition
            .SelectionLength = 0
        End If
    End With
End Sub


#End Region

#Region "テキストボックス上でキー入力があった時のイベント処理(TextComment_KeyUp)"
    ''' <summary>
    ''' Runs after a key is released in the comment box, but only once IME composition has
    ''' completed. Arrow keys update the comment selection, and Space, or Enter while FlagZenkaku is
    ''' set, can trigger automatic horizontal scrolling.
    ''' </summary>
    Private Sub TextComment_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextComment.KeyUp
        Dim KeyCode As Integer = e.KeyCode
        ' While the IME is still composing, key releases are ignored, so half-composed input does
        ' not move the selection or scroll.
        If DirectCast(sender, RichTextBoxEx).FlagIMECompleted = False Then
            Exit Sub
        End If
        
        ' Clearing m_FlagKeyDown here means a TextChanged raised after key release is not recorded
        ' as a keyboard edit for undo.
        m_FlagKeyDown = False
        Try
            '* カーソル移動時
            If KeyCode = Keys.Up Or KeyCode = Keys.Down Or KeyCode = Keys.Left Or KeyCode = Keys.Right Then
                ' After caret movement only the selection state is updated; the scroll logic below
                ' is skipped.
                SetTextCommentSel()
                Exit Sub
            End If

            '* Enter , スペースキーで入力した時(押した時)
            '* Add 10/01/21
            If (FlagZenkaku And KeyCode = Keys.Enter) Or KeyCode = Keys.Space Then
                ' Automatic scrolling runs only when the horizontal comment scrollbar is shown,
                ' and FlagZenkaku is cleared only in that case.
                If HScrollComment.Visible = True Then
                    DoAutoHScroll(KeyCode)
                    FlagZenkaku = False
                End If
            End If
        Catch
        End Try
    End Sub
#End Region

End Class
End Namespace

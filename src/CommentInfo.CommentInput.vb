' Handles text entry and teardown for the comment editing form. In step-by-step input mode, Enter
' at the end of the comment is intercepted: CommentInfoRemoveLastLf trims trailing line feeds from
' the plain text and from the shared RTF field strRTFCommentText, then
' CommentInfoAttachLastDoubleLf appends exactly two and writes the result back to TextComment.
' Mouse and focus handlers keep the formatting toolbar (colour, bold, underline, alignment, font
' combos) in step with the current title or comment selection. On FormClosed the form resets
' undo/redo, frees GDI bitmaps, metafiles, images and cursors, and detaches handlers from its
' control arrays.
Option Strict Off
Option Explicit On

Imports FreePhotomasterPro.NET.CUnDoInfList
Imports FreePhotomasterPro.NET.mCommentInfoDef
Imports System
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Windows.Forms
Imports Microsoft.VisualBasic.CompilerServices

Namespace FreePhotomasterPro.NET
Partial Friend Class CommentInfo
    Inherits System.Windows.Forms.Form
#Region "コード・パージング処理"

    ''' <summary>
    ''' Strips every trailing LF from strText and, when the form field strRTFCommentText holds RTF,
    ''' strips the same number of trailing characters from that RTF. For example, with "abc" &amp;
    ''' vbLf &amp; vbLf both loops run twice and strText ends as "abc". With strRTFCommentText
    ''' empty, strRTFText comes back empty and only the plain text is trimmed. On Error Resume Next
    ''' means a failing step is skipped rather than raised.
    ''' </summary>
    Private Sub CommentInfoRemoveLastLf(ByRef strText As String, ByRef strRTFText As String)

        '文章内の改行文字LF(chr(10))を除去する
        'strText:取り出す文章
        'strRTFText:取り出すリッチテキスト形式（テキスト内に飾りを残したい場合）
        On Error Resume Next
        strRTFText = String.Empty
        ' The caller's strRTFText is always overwritten here; its incoming value is ignored.
        If Not strRTFCommentText = String.Empty Then strRTFText = strRTFCommentText
        If Not strRTFText = String.Empty Then
            Dim reWork As RichTextBoxEx
            reWork = cAlbum1.MakeRichTextBox1()
            ' Each pass reloads the RTF produced by the previous pass into the hidden box, so
            ' every iteration removes exactly one more trailing character from the RTF while
            ' strText loses one LF.
            While strText.Length > 0
                If strText.Substring(strText.Length - 1, 1) = vbLf Then
                    With reWork
                        ' The font size is set before loading the RTF so the scratch box lays out
                        ' text at the comment font size.
                        .Font = New System.Drawing.Font(reWork.Font.Name, CommentInfoCommentFontSize, reWork.Font.Style)
                        .Visible = False
                        .Rtf = strRTFText
                        ' Deletes the last character of the box's text, which is taken to match
                        ' the trailing LF just found in strText.
                        .SelectionStart = reWork.Text.Length - 1
                        .SelectionLength = 1
                        .SelectedText = String.Empty
                        ' Font attributes and line spacing are re-applied after the deletion, then
                        ' DeleteSecondFont post-processes the RTF before it is carried into the
                        ' next pass.
                        cAlbum1.SetRichTextSelFontAttri(reWork, mFontName.GetFontNameArray(CommentInfoCommentFontName), CommentInfoCommentFontSize, CommentInfoCommentFontAlignH, False)
                        cAlbumLayout.SetLineSpace(reWork, 1, cPublicVar.TextBoxType.CommentType)
                        strRTFText = cAlbum1.DeleteSecondFont(.Rtf)
                    End With
                    '最後のLFを除去する場合は、次行のみ書き込む
                    strText = strText.Substring(0, strText.Length - 1)
                Else
                    ' Stops at the first non-LF character from the end, so line feeds inside the
                    ' text are kept.
                    Exit While
                End If
            End While
            ' The scratch box is released only after all passes, because each pass reuses it.
            cAlbum1.DisposeRichTextBox1(reWork)
        End If

        'LFを除去する
        While strText.Length > 0
            If strText.Substring(strText.Length - 1, 1) = vbLf Then
                strText = strText.Substring(0, strText.Length - 1)
            Else
                Exit While
            End If
        End While

    End Sub
    ''' <summary>
    ''' Appends two LFs to the comment and pushes the result into TextComment, keeping the caret
    ''' where it was. The RTF path edits a hidden scratch box, stores the new RTF in
    ''' strRTFCommentText and returns its plain text in strText; the plain path just concatenates
    ''' and assigns Text. strCommentText is refreshed from the box at the end in both paths.
    ''' </summary>
    Private Sub CommentInfoAttachLastDoubleLf(ByRef strText As String, ByRef strRTFText As String)

        ' 文章の後ろに2個のLF(chr(10))を付加する
        'strText:取り出す文章
        'strRTFText:取り出すリッチテキスト形式（テキスト内に飾りを残したい場合）
        Dim intSelpoint As Integer
        On Error Resume Next

        ' strCommentChangeMode is set to 2 and FlagTextChange is held True for the whole rewrite,
        ' then cleared near the end.
        strCommentChangeMode = 2
        FlagTextChange = True
        If Not strRTFText = String.Empty Then
            Dim reWork As RichTextBoxEx
            reWork = cAlbum1.MakeRichTextBox1()
            With reWork
                .Font = New System.Drawing.Font(reWork.Font.Name, CommentInfoCommentFontSize, reWork.Font.Style)
                .Visible = False '無いと文字が垂れ流しになる
                .Rtf = strRTFText
                ' Attributes and line spacing are applied before appending so the inserted LFs
                ' inherit the comment font, alignment and spacing.
                cAlbum1.SetRichTextSelFontAttri(reWork, mFontName.GetFontNameArray(CommentInfoCommentFontName), CommentInfoCommentFontSize, CommentInfoCommentFontAlignH, False)
                cAlbumLayout.SetLineSpace(reWork, 1, cPublicVar.TextBoxType.CommentType)
                .SelectionStart = reWork.Text.Length
                .SelectionLength = 0
                ' With SelectionStart at the text length and length 0, assigning SelectedText
                ' inserts at the very end instead of replacing anything.
                .SelectedText = vbLf & vbLf
                 '2009/6/14追加ここから To_2009.1.0.1 cAlbum1.DeleteSecondFontは、リッチテキストの二重抱合せ飾りを除去する
                cAlbum1.SetRichTextSelFontAttri(reWork, mFontName.GetFontNameArray(CommentInfoCommentFontName), CommentInfoCommentFontSize, CommentInfoCommentFontAlignH, False)
                ' The stored RTF is built at the comment font size from
                ' CommentInfoCommentFontSize; the box is then rebuilt below at the on-screen
                ' TextComment size for display.
                strRTFCommentText = cAlbum1.DeleteSecondFont(.Rtf)
                '2009/6/14追加ここまで To_2009.1.0.1
                strText = .Text
                .Font = New System.Drawing.Font(reWork.Font.Name, Me.TextComment.Font.Size, reWork.Font.Style)
                .Rtf = strRTFCommentText
                '2004/01/09追加 戻らない為
                cAlbum1.SetRichTextSelFontAttri(reWork, Me.TextComment.SelectionFont.Name, Me.TextComment.SelectionFont.SizeInPoints, CommentInfoCommentFontAlignH, False)
                cAlbumLayout.SetLineSpace(reWork, 1, cPublicVar.TextBoxType.CommentType)
                ' The caret is saved before Rtf is replaced, because assigning Rtf resets the
                ' selection; it is restored right after.
                intSelpoint = Me.TextComment.SelectionStart
                Me.TextComment.Rtf = cAlbum1.DeleteSecondFont(.Rtf) '戻したRtfを再度処理する
                Me.TextComment.SelectionStart = intSelpoint

                '2004/01/09追加ここまで
                Me.TextComment.Refresh()
            End With
            cAlbum1.DisposeRichTextBox1(reWork)
        Else
            ' Plain path: for "abc" this yields "abc" & vbLf & vbLf, set as Text with the caret
            ' put back at its saved index.
            strText = strText & vbLf & vbLf
            intSelpoint = Me.TextComment.SelectionStart
            Me.TextComment.Text = strText
            cAlbumLayout.SetLineSpace(Me.TextComment, 1, cPublicVar.TextBoxType.CommentType)
            Me.TextComment.SelectionStart = intSelpoint '2004/01/09追加 戻らない為
        End If
        FlagTextChange = False
        ' strCommentText mirrors the box after either path, so later code reads the same text the
        ' user now sees.
        strCommentText = Me.TextComment.Text
    End Sub

#End Region

#Region "テキスト入力処理"

    ''' <summary>
    ''' Key handling for the comment box. Enter is intercepted only in step-by-step mode and only
    ''' when the caret sits right after the last non-LF character; other keys handle F3, the context
    ''' menu key, arrow suppression and manual horizontal scrolling. Any exception is swallowed.
    ''' </summary>
    Private Sub TextComment_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextComment.KeyDown
        Dim KeyCode As System.Windows.Forms.Keys = e.KeyCode
        Dim Shift As System.Windows.Forms.Keys
        Dim Start As Integer
        Dim unWk As Integer
        Dim strRTFText As String = String.Empty
        Dim strWork As String
        Shift = System.Windows.Forms.Control.ModifierKeys


        Try '2004/01/29追加
            ' Marks that a key is being processed; the FormClosed handler clears this flag again.
            mAlbumReDoUnDoDef.m_FlagKeyDown = True

            Select Case KeyCode
                Case Keys.Enter
                    If cPublicVar.m_FlagStepByStepInput Then
                        ' strWork gets the trimmed text and strRTFText the trimmed RTF; both feed
                        ' the append call below.
                        strWork = Me.TextComment.Text
                        '文章内の改行文字LF(chr(10))を除去する
                        CommentInfoRemoveLastLf(strWork, strRTFText)
                        With Me.TextComment
                            Start = .SelectionStart
                            ' The caret is compared with the trimmed length. For "abc" & vbLf with
                            ' the caret at 3, Start equals 3, so the text becomes "abc" & vbLf &
                            ' vbLf and the caret moves to 5; a caret inside the text falls through
                            ' to the box's own Enter handling.
                            If Start = strWork.Length Then
                                ' 文章の後ろに2個のLF(chr(10))を付加する
                                CommentInfoAttachLastDoubleLf(strWork, strRTFText)
                                ' テキスト内のカーソルの位置・長さの設定
                                unWk = cAPIFunctions.lstrlen(.Text)
                                ' EM_SETSEL with equal start and end collapses the native
                                ' selection to the end; SelectionStart and SelectionLength then
                                ' set the same position through the control.
                                cAPIFunctions.SendMessageInt(.Handle.ToInt32, cAPIFunctions.EM_SETSEL, unWk, unWk)
                                .SelectionStart = .Text.Length
                                .SelectionLength = 0
                                CommentInfoCommentChanged(sender)
                                ' Marking the key handled stops the box from inserting its own
                                ' newline on top of the two just added.
                                e.Handled = True
                                .Refresh()
                            End If
                        End With
                    End If
                Case Keys.F3
                    ' F3 acts only when the comment box is the selected text target.
                    If FlagCTSelected = cPublicVar.TextBoxType.CommentType Then btnForBeforeComment.PerformClick()
                Case Keys.Apps
                    '右ボタンクリック時の処理
                    SetCommentMenuTextEdit()
                    ' Returns early, so the context menu key never reaches the horizontal scroll
                    ' handling below.
                    Exit Sub
                Case Keys.Left, Keys.Right, Keys.Up, Keys.Down
                    If FlagPicChange Then
                        ' Only the first arrow key after FlagPicChange was set is swallowed,
                        ' because the flag is cleared right after.
                        e.Handled = True
                    End If
                    FlagPicChange = False
            End Select

            'エディットボックスの水平スクロールを手動にした際の処理
            If HScrollComment.Visible Then
                TextComment.Refresh()
                ' ProcessKey marks input through the IME; FlagZenkaku then stays True until a key
                ' other than Enter or Space arrives.
                If KeyCode = Keys.ProcessKey Then '全角入力モードON
                    FlagZenkaku = True
                ElseIf Not FlagZenkaku And KeyCode = Keys.Enter Then
                    ' Enter outside IME input returns the scroll position to the left edge.
                    HScrollComment.Value = 0
                ElseIf KeyCode = Keys.Space Then
                Else
                    FlagZenkaku = False
                    ' Space leaves both the flag and the scroll untouched; every other key clears
                    ' the IME flag and lets DoAutoHScroll adjust the scroll for that key.
                    DoAutoHScroll(KeyCode)
                End If
            End If
        Catch '2004/01/29追加
        End Try '2004/01/29追加
    End Sub
    ''' <summary>
    ''' Splits strText into one-character strings and their Asc codes, growing both arrays by one
    ''' per character. For "ab" the results are {"a","b"} and {97,98}. The loop body runs before the
    ''' test, so the text must hold at least one character.
    ''' </summary>
    Private Sub DrawText(ByVal strText As String, ByRef intCodes() As Integer, ByRef strChars() As String)
        Dim cntr As Integer
        Dim strOne As String

        cntr = 0
        Do
            strOne = strText.Substring(cntr, 1)
            ReDim Preserve intCodes(cntr)
            ReDim Preserve strChars(cntr)
            strChars(cntr) = strOne
            intCodes(cntr) = Asc(strOne)
            cntr = cntr + 1
        Loop While cntr <= strText.Length - 1


    End Sub


    Private Sub TextComment_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TextComment.MouseMove
        Dim Button As System.Windows.Forms.MouseButtons = e.Button
        ' Repaints while the left button drags, so the selection highlight follows the mouse.
        If Button = System.Windows.Forms.MouseButtons.Left Then TextComment.Refresh()
    End Sub
    ''' <summary>
    ''' After a click, an empty comment in step-by-step mode is reset to a single LF with the caret
    ''' after it; the toolbar is then synced to the selection either way.
    ''' </summary>
    Private Sub TextComment_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TextComment.MouseUp
        Try
            If cPublicVar.m_FlagStepByStepInput Then
                If Me.TextComment.Text = String.Empty Or Me.TextComment.Text = vbLf Then
                    Me.TextComment.Text = String.Empty & vbLf
                    ' Start and end of 1 put the caret after the lone LF.
                    cAPIFunctions.SendMessageInt(Me.TextComment.Handle.ToInt32, cAPIFunctions.EM_SETSEL, 1, 1)
                    Me.TextComment.SelectionLength = 0
                End If
            End If
            SetTextCommentSel()
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Reads the comment selection into emSelectedStart and emSelectedEnd (emSelectedEnd holds the
    ''' length, not an end index) and updates the toolbar to match.
    ''' </summary>
    Private Sub SetTextCommentSel()

        'コメントのSelection情報を取得する
        Try '2004/01/29追加
            With TextComment
                emSelectedStart = .SelectionStart
                emSelectedEnd = .SelectionLength
            End With
            ' The selection colour is mapped to an album palette index and back, so the colour
            ' button shows the palette colour rather than the raw RTF colour.
            CommentInfoFontColorIndex = cAlbum1.GetAlbumColorIndexFromRTFRGB(cAlbum2.FromColor(Me.TextComment.SelectionColor))
            Me.PicFontButton2.BackColor = cAlbum2.ToColor(cAlbum1.GetAlbumRGBColor(CommentInfoFontColorIndex))
            PicFontButton2.Enabled = True
            下線ToolStripButton2.Enabled = True
            文字太さToolStripButton2.Enabled = True
            フォントの色ToolStripSplitButton2.Enabled = True
            '2004/01/27Mod↓
            CommentInfoFontBold = TextComment.SelectionFont IsNot Nothing AndAlso TextComment.SelectionFont.Bold
            ' SelectionFont is Nothing when the selection mixes fonts; bold and underline then
            ' read as False.
            CommentInfoFontULine = TextComment.SelectionFont IsNot Nothing AndAlso TextComment.SelectionFont.Underline
            Me.TextComment.SelectionLength = emSelectedEnd
            If CommentInfoFontBold Then
                Me.文字太さToolStripButton2.Checked = True
            Else
                Me.文字太さToolStripButton2.Checked = False
            End If
            If CommentInfoFontULine Then
                Me.下線ToolStripButton2.Checked = True
            Else
                Me.下線ToolStripButton2.Checked = False
            End If

            '選択区間が0ならば書式ボタンを有効にし、不可ならば無効にする
            If emSelectedEnd = 0 Then
                CommentTextFormatButtonEnabledChange(True)
            Else
                CommentTextFormatButtonEnabledChange(False)
            End If
        Catch '2004/01/29追加
        End Try '2004/01/29追加
    End Sub

    ''' <summary>
    ''' blnWk switches the font size and name combos and the three horizontal alignment buttons; the
    ''' colour button, underline, bold and colour menu are always enabled.
    ''' </summary>
    Private Sub CommentTextFormatButtonEnabledChange(ByVal blnWk As Boolean)
        PicFontButton2.Enabled = True
        ComboFontSize2.Enabled = blnWk
        ComboFontName2.Enabled = blnWk
        左寄せToolStripButton2.Enabled = blnWk
        左右中央揃えToolStripButton2.Enabled = blnWk
        右寄せToolStripButton2.Enabled = blnWk
        下線ToolStripButton2.Enabled = True
        文字太さToolStripButton2.Enabled = True
        フォントの色ToolStripSplitButton2.Enabled = True
    End Sub

    ''' <summary>
    ''' Each wheel notch moves the vertical scrollbar three SmallChange steps, clamped to 0 at the
    ''' top and Maximum - LargeChange + 1 at the bottom, the highest value a scrollbar reaches by
    ''' user input. With SmallChange 10 and Value 20, scrolling up gives 20 - 30 &lt; 0, so Value
    ''' becomes 0.
    ''' </summary>
    Private Sub TextComment_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TextComment.MouseWheel
        Try
            With Me.VScrollComment
                If .Visible Then
                    If e.Delta > 0 Then
                        If .Value - .SmallChange * 3 >= 0 Then
                            .Value = .Value - .SmallChange * 3
                        Else
                            .Value = 0
                        End If
                    Else
                        If .Value + .SmallChange * 3 <= .Maximum - .LargeChange + 1 Then
                            .Value = .Value + .SmallChange * 3
                        Else
                            .Value = .Maximum - .LargeChange + 1
                        End If
                    End If
                End If
            End With
        Catch
            ' If setting the value throws, the bar jumps to whichever end the wheel pointed at.
            If e.Delta > 0 Then
                VScrollComment.Value = 0
            Else
                VScrollComment.Value = VScrollComment.Maximum - VScrollComment.LargeChange + 1
            End If
        End Try
    End Sub

#End Region

#Region "2014年に追加された部分"

    ''' <summary>
    ''' Detaches event handlers the form attached to its control and menu arrays and disposes some
    ''' of them. The brush and colour labels are 5 rows by 8 columns, addressed as row * 8 + column,
    ''' giving indices 0 to 39.
    ''' </summary>
    Private Sub ControlHandlerDispose()
        Dim cntr1, cntr2 As Integer
        For cntr1 = 0 To 4
            For cntr2 = 0 To 7
                RemoveHandler lblBrush(cntr1 * 8 + cntr2).Click, AddressOf Me.lblBrush_Click
                If lblBrush(cntr1 * 8 + cntr2) IsNot Nothing Then
                    lblBrush(cntr1 * 8 + cntr2).Dispose()
                End If
            Next cntr2
        Next cntr1

        For cntr1 = 0 To 4
            For cntr2 = 0 To 7
                RemoveHandler LabelColor(cntr1 * 8 + cntr2).Click, AddressOf Me.LabelColor_Click
                If LabelColor(cntr1 * 8 + cntr2) IsNot Nothing Then
                    LabelColor(cntr1 * 8 + cntr2).Dispose()
                End If
            Next cntr2
        Next cntr1

        For cntr1 = 0 To cDrawPicture.GetUbound(LineWeight, 0)
            RemoveHandler LineWeight(cntr1).Click, AddressOf Me.LineWeight_Click
            RemoveHandler LineWeight(cntr1).MouseMove, AddressOf Me.LineWeight_MouseMove
        Next cntr1
        For cntr1 = 0 To cDrawPicture.GetUbound(PenStyle, 0)
            RemoveHandler PenStyle(cntr1).Click, AddressOf Me.PenStyle_Click
            RemoveHandler PenStyle(cntr1).MouseMove, AddressOf Me.PenStyle_MouseMove
        Next cntr1
        For cntr1 = 0 To cDrawPicture.GetUbound(PoleWidth, 0)
            RemoveHandler PoleWidth(cntr1).Click, AddressOf Me.PoleWidth_Click
            RemoveHandler PoleWidth(cntr1).MouseMove, AddressOf Me.PoleWidth_MouseMove
        Next cntr1
        RemoveHandler OptGyokan(0).Click, AddressOf Me.OptGyokan_CheckedChanged
        RemoveHandler OptGyokan(1).Click, AddressOf Me.OptGyokan_CheckedChanged
        ' Each non-empty menu item's Tag is set to its own array index.
        For cntr1 = 0 To mnuMamezuEdit2.Length - 1
            If mnuMamezuEdit2(cntr1) IsNot Nothing Then
                mnuMamezuEdit2(cntr1).Tag = cntr1
            End If
        Next cntr1

        ' Only these thirteen indices have mnuMamezuEdit2_Click removed; the other items are left
        ' as they are.
        RemoveHandler mnuMamezuEdit2(2).Click, AddressOf mnuMamezuEdit2_Click
        RemoveHandler mnuMamezuEdit2(4).Click, AddressOf mnuMamezuEdit2_Click
        RemoveHandler mnuMamezuEdit2(5).Click, AddressOf mnuMamezuEdit2_Click
        RemoveHandler mnuMamezuEdit2(7).Click, AddressOf mnuMamezuEdit2_Click
        RemoveHandler mnuMamezuEdit2(8).Click, AddressOf mnuMamezuEdit2_Click
        RemoveHandler mnuMamezuEdit2(9).Click, AddressOf mnuMamezuEdit2_Click
        RemoveHandler mnuMamezuEdit2(11).Click, AddressOf mnuMamezuEdit2_Click
        RemoveHandler mnuMamezuEdit2(12).Click, AddressOf mnuMamezuEdit2_Click
        RemoveHandler mnuMamezuEdit2(14).Click, AddressOf mnuMamezuEdit2_Click
        RemoveHandler mnuMamezuEdit2(15).Click, AddressOf mnuMamezuEdit2_Click
        RemoveHandler mnuMamezuEdit2(16).Click, AddressOf mnuMamezuEdit2_Click
        RemoveHandler mnuMamezuEdit2(17).Click, AddressOf mnuMamezuEdit2_Click
        RemoveHandler mnuMamezuEdit2(18).Click, AddressOf mnuMamezuEdit2_Click

        ' The twenty registered-word menu items are also disposed and their slots cleared.
        For cntr1 = 0 To 19
            RemoveHandler mnuRegWord(cntr1).Click, AddressOf mnuRegWord_Click
            If mnuRegWord(cntr1) IsNot Nothing Then
                mnuRegWord(cntr1).Dispose()
                mnuRegWord(cntr1) = Nothing
            End If
        Next cntr1
        For cntr1 = 0 To cDrawPicture.GetUbound(mnuGroupe, 0)
            RemoveHandler mnuGroupe(cntr1).Click, AddressOf mnuGroupe_Click
        Next cntr1

        If mnuOtherRegWord IsNot Nothing Then
            mnuOtherRegWord.Dispose()
            mnuOtherRegWord = Nothing
        End If

    End Sub
#End Region

#Region "Dibの破棄・スライドショーの停止"

    ''' <summary>
    ''' Frees the GDI bitmaps of the drawing mode. hBitmap is deleted and cleared only when
    ''' blnDeletePresenthBitmap is True; PicViewhBitmap is always freed.
    ''' </summary>
    Private Sub DeletehBitmap(ByVal blnDeletePresenthBitmap As Boolean)
        '描画モードで使用されるDibを破棄する
        If blnDeletePresenthBitmap AndAlso hBitmap <> Nothing Then cAPIFunctions.DeleteObject((hBitmap))
        If Not PicViewhBitmap = Nothing Then cAPIFunctions.DeleteObject((PicViewhBitmap)) : PicViewhBitmap = Nothing
        ' OrghBitmap is not deleted when it holds the same handle as hBitmap, so one handle is
        ' never freed twice; with the flag False that shared handle stays alive as hBitmap.
        If Not OrghBitmap = Nothing And Not OrghBitmap = hBitmap Then cAPIFunctions.DeleteObject((OrghBitmap))
        If blnDeletePresenthBitmap Then hBitmap = Nothing
        OrghBitmap = Nothing
        ' PrehBitmap and PoshBitmap are cleared here without a DeleteObject call.
        PrehBitmap = Nothing
        PoshBitmap = Nothing
    End Sub

    ''' <summary>
    ''' Frees every drawing-mode bitmap, then the stored shape image by its type: DeleteObject for a
    ''' bitmap, DeleteEnhMetaFile for an enhanced metafile handle.
    ''' </summary>
    Private Sub DeleteAllhBitmap()  '全てのDibを破棄する
        DeletehBitmap(True)
        If IsMamezuFileType = cAlbumMamezuArray.MamezuFileType.MM_MamezuBitmap Then
            If hMamezuBitmap <> Nothing Then cAPIFunctions.DeleteObject((hMamezuBitmap)) : hMamezuBitmap = Nothing
        Else
            If hMamezuEMF <> Nothing Then cAPIFunctions.DeleteEnhMetaFile((hMamezuEMF)) : hMamezuEMF = Nothing
        End If
    End Sub

    ''' <summary>
    ''' The timer, FlagSlideShow and the shared slide show kind are set to halted before
    ''' SlideShowSetImage runs, so it sees the stopped state.
    ''' </summary>
    Private Sub StopSlideShow()   'スライドショーを停止する
        SlideShowTimer.Enabled = False
        FlagSlideShow = False
        cPublicVar.m_SlideShowKind = cPublicVar.EnumSlideShowKind.MM_Halt
        SlideShowSetImage()
    End Sub

#End Region

    ''' <summary>
    ''' Closing teardown: undo/redo is reset and its pending copies dropped first, then clip
    ''' pictures, collections, bitmaps, images, handlers and custom cursors are released, and shared
    ''' settings are written back.
    ''' </summary>
    Private Sub CommentInfo_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        '2009/8/6追加ここから Version 2.2.8.1
        '2009/11/5追加ここから Version 2.3.2.6 cAlbumPlugin->cAlbum1
        'アンドゥ・リドゥが中断している場合、リセットする
        ResetReDoUnDo()
        '2009/11/5追加ここまで Version 2.3.2.6 cAlbumPlugin->cAlbum1
        '2009/8/6追加ここまで Version 2.2.8.1

        MamezuEndProc()
        cAlbumMamezuArray.DeleteMamezuCopyObject() '中断しているアンドゥ・リドゥオブジェクトの破棄 090523

        DeleteClipPic(0)
        DeleteClipPic(1)
        AllFreeCollection()

        ' The picture box's image reference is cleared before the images are disposed below.
        SelectedPict.Image = Nothing
        YokoText.Parent = Me

        '各種Windows DIBの破棄
        DeleteAllhBitmap()

        '各種イメージの破棄
        DisposeMamezuImage()
        ' Images are disposed after the Windows bitmap handles are deleted.
        DisposePicViewImage()

        'ハンドラの破棄
        ControlHandlerDispose()

        'カスタムカーソルの破棄
        cCustomCursor.DestroyCursor(cCustomCursor.m_PencurPtr, cCustomCursor.m_PenCursor)
        cCustomCursor.DestroyCursor(cCustomCursor.m_RotatePtr, cCustomCursor.m_RotateCursor)

        ' An open word list window is closed and shown again owned by the main album form, so it
        ' stays open once this form is gone.
        If cAlbum1.IsFormShown("frmRegWordList") Then
            frmRegWordList.Close()
            frmRegWordList.Show(cAlbum1.m_AlbumForm)
        End If
        '2004/01/27追加↓
        'ショートカットキーを更新する
        mShortCutKey.SetShortCutKeysCommand()
        '2004/01/27追加ここまで
        '2009/7/13追加ここから Version 2.2.8.1 移転不能
        If Not TrimPastedhBitmap = Nothing Then
            ' The pasted trim bitmap is a GDI handle and needs an explicit DeleteObject.
            cAPIFunctions.DeleteObject((TrimPastedhBitmap))
            TrimPastedhBitmap = Nothing
        End If
        '2009/7/13追加ここまで Version 2.2.8.1 移転不能

        If Not ReservedClipBoardPic Is Nothing Then
            ReservedClipBoardPic.Dispose()
            ReservedClipBoardPic = Nothing
        End If
        '2009/8/6追加ここから Version 2.3.2.1

        cPublicVar.m_FlagCommentInfoShowTopMost = CheckShowTopMost.Checked
        ' A minimized form is restored to Normal before it finishes closing.
        If Me.WindowState = FormWindowState.Minimized Then Me.WindowState = FormWindowState.Normal
        '2009/8/6追加ここまで Version 2.3.2.1 
        mAlbumReDoUnDoDef.m_FlagKeyDown = False '2012/3/25修正  To_2012.1.2.0
    End Sub

    Private Sub ListView1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView1.MouseUp
        Dim Button As System.Windows.Forms.MouseButtons = e.Button
        If Button = System.Windows.Forms.MouseButtons.Right Then
            ' The popup menu is attached only on a right-button release.
            ListView1.ContextMenuStrip = mnuPopup
        End If
    End Sub

	''' <summary>
	''' Shortcut menu items forward to the matching button through PerformClick, so both paths run
	''' the same code.
	''' </summary>
	Public Sub mnuBackwardShortCut_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuBackwardShortCut.Click
		btnBack.PerformClick()
	End Sub

	Public Sub mnuCloseShortCut_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuCloseShortCut.Click
		btnOK.PerformClick()
    End Sub

    '2004/01/20
	Public Sub mnuExifCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExifCopy.Click
        Dim cntr As Integer
        Dim intText As Integer
        Dim intIndex() As Integer = Nothing '2014/09/17追加 To_2014_8_0_0

		'2004/01/20
		'フォームのマウスカーソルを砂時計型に変える
		Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
		' First pass collects the indices of selected rows; intText serves as the running count
		' here and as a row index in the second pass.
		With ListView1
			For cntr = 0 To .Items.Count - 1
				If .Items(cntr).Selected Then
					ReDim Preserve intIndex(intText)
					intIndex(intText) = cntr
					intText = intText + 1
				End If
			Next cntr
			strExifInfo = String.Empty

			'選択されたアイテムのExif情報をクリップボードへコピーする
			'選択された画像ファイルが複数の場合に対応する(Upd 2005/02/03)
			For cntr = 0 To cDrawPicture.GetUbound(intIndex, 0)
				intText = intIndex(cntr)
				' Each row becomes "name" & vbTab & "value" & vbCrLf, taking the value from the
				' first subitem.
				strExifInfo = strExifInfo & .Items(intText).Text & vbTab & .Items(intText).SubItems(1).Text & vbCrLf
			Next cntr
		End With

		' Clipboard errors are swallowed, including the one SetText raises for an empty string
		' when nothing was collected.
		Try
			My.Computer.Clipboard.Clear()
			My.Computer.Clipboard.SetText(strExifInfo)
		Catch
		End Try

		' strExifInfo is emptied after copying, so it holds text only while a copy is in progress.
		strExifInfo = String.Empty
		Me.Cursor = System.Windows.Forms.Cursors.Default
	End Sub


	''' <summary>
	''' Copies every row of the list, not only selected ones, in the same tab-separated format as
	''' the menu command.
	''' </summary>
	Private Sub btnExifCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExifCopy.Click
        Dim intText As Integer
		'ドラフト枠外にマウスを移動した時の不要な枠を消去する
        ResetObjectDrawMode(True)

        '2004/01/20
        'フォームのマウスカーソルを砂時計型に変える
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        With ListView1
            strExifInfo = String.Empty
            For intText = 0 To .Items.Count - 1
                strExifInfo = strExifInfo & .Items(intText).Text & vbTab & .Items(intText).SubItems(1).Text & vbCrLf
            Next intText
        End With

        Try
            My.Computer.Clipboard.Clear()
            My.Computer.Clipboard.SetText(strExifInfo)
        Catch
        End Try

        strExifInfo = String.Empty
        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub

	Public Sub mnuFowardShortCut_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFowardShortCut.Click
		btnForward.PerformClick()
    End Sub

    Public Sub mnuL90RotateShortCut_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuL90RotateShortCut.Click
        ' The rotate and invert handlers are called directly, with their own menu item as sender.
        mnuL90rotate_Click(mnuL90rotate, New System.EventArgs())
    End Sub

    Public Sub mnuLRInvertShortCut_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuLRInvertShortCut.Click
        mnuLRInvert_Click(mnuLRInvert, New System.EventArgs())
    End Sub

    ''' <summary>
    ''' Moves focus to the title box and loads the title's colour, alignment, underline, bold, font
    ''' name and size into the toolbar. It returns at once unless the shared selector already names
    ''' the title.
    ''' </summary>
    Private Sub ExTitleGotFocus()
        Dim intPicNum As Integer
        If cPublicVar.m_PHFTCSelect <> cPublicVar.EnumPHFTC.mm_ExTitle Then Exit Sub
        cPublicVar.m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_ExTitle
        FlagTGetFocus = True
        FlagCGetFocus = False
        intPicNum = cPageAttribute.GetPicPageNum(emPicNum)
        If cAlbum2.m_emFontSetting <> cAlbum2.FontSetting.MM_None Then
            With TextTitle
                ' When a font setting is active, the selection saved in cAlbum2 is restored into
                ' the title box.
                .SelectionStart = cAlbum2.m_SelectedStart
                .SelectionLength = cAlbum2.m_SelectedEnd
            End With
        End If
        ' FlagCombo stays True while the combo boxes and buttons are set and is cleared only after
        ' focus moves to the box.
        FlagCombo = True
        FontButtonEnabled(True)

        PicFontButton2.Enabled = True
        PicFontButton2.BackColor = cAlbum2.ToColor(cAlbum1.GetAlbumRGBColor(CommentInfoFontColorIndex))
        PicFontButton2.Refresh()
        ' Any alignment value other than left or right checks the centre button.
        If CommentInfoTitleFontAlignH = mObjectCommon.nAlignH.mm_hLeft Then
            emHAlignToolStripCheck(左寄せToolStripButton2)
        ElseIf CommentInfoTitleFontAlignH = mObjectCommon.nAlignH.mm_hRight Then
            emHAlignToolStripCheck(右寄せToolStripButton2)
        Else
            emHAlignToolStripCheck(左右中央揃えToolStripButton2)
        End If

        If CommentInfoTitleFontAlignV = mObjectCommon.nAlignV.mm_vUp Then
            emVAlignToolStripCheck(上詰めToolStripButton2)
        ElseIf CommentInfoTitleFontAlignV = mObjectCommon.nAlignV.mm_vDown Then
            emVAlignToolStripCheck(下詰めToolStripButton2)
        Else
            emVAlignToolStripCheck(上下中央揃えToolStripButton2)
        End If
        If emTitleFontAttri.FontULine Then
            下線ToolStripButton2.Checked = True
        Else
            下線ToolStripButton2.Checked = False
        End If
        If emTitleFontAttri.FontBold Then
            文字太さToolStripButton2.Checked = True
        Else
            文字太さToolStripButton2.Checked = False
        End If
        ComboFontName2.SelectedIndex = CommentInfoTitleFontName
        ' The combo holds a list of sizes, so the point size is converted to its list index; the
        ' font name setting is already an index.
        ComboFontSize2.SelectedIndex = cDrawPicture.retFontListIndex(CommentInfoTitleFontSize)

        Me.TextTitle.Select()
        FlagCombo = False
        Me.ToolStrip2.Refresh()
    End Sub
    ''' <summary>
    ''' Comment counterpart of ExTitleGotFocus; it also looks up the line length limit for the
    ''' current picture page and disables and unchecks the three vertical alignment buttons.
    ''' </summary>
    Private Sub ExCommentGotFocus()
        Dim intPicNum As Integer
        If cPublicVar.m_PHFTCSelect <> cPublicVar.EnumPHFTC.mm_ExComment Then Exit Sub
        FlagTGetFocus = False
        FlagCGetFocus = True
        intPicNum = cPageAttribute.GetPicPageNum(emPicNum)
        cAlbumLayout.GetCommentInfoCommentLineStrMaxLength(intPicNum)
        If cAlbum2.m_emFontSetting <> cAlbum2.FontSetting.MM_None Then
            With TextComment
                .SelectionStart = cAlbum2.m_SelectedStart
                .SelectionLength = cAlbum2.m_SelectedEnd
            End With
        End If
        FlagCombo = True
        FontButtonEnabled(True)
        上詰めToolStripButton2.Enabled = False
        上下中央揃えToolStripButton2.Enabled = False
        下詰めToolStripButton2.Enabled = False
        上詰めToolStripButton2.Checked = False
        上下中央揃えToolStripButton2.Checked = False
        下詰めToolStripButton2.Checked = False
        PicFontButton2.Enabled = True
        PicFontButton2.BackColor = cAlbum2.ToColor(cAlbum1.GetAlbumRGBColor(CommentInfoFontColorIndex))
        PicFontButton2.Refresh()
        If CommentInfoCommentFontAlignH = mObjectCommon.nAlignH.mm_hLeft Then
            ' Horizontal alignment here is checked through cAlbum2.HAlignToolStripCheck rather
            ' than the form's own helper.
            cAlbum2.HAlignToolStripCheck(左寄せToolStripButton2)
        ElseIf CommentInfoCommentFontAlignH = mObjectCommon.nAlignH.mm_hRight Then
            cAlbum2.HAlignToolStripCheck(右寄せToolStripButton2)
        Else
            cAlbum2.HAlignToolStripCheck(左右中央揃えToolStripButton2)
        End If
        If emCommentFontAttri.FontULine Then
            下線ToolStripButton2.Checked = True
        Else
            下線ToolStripButton2.Checked = False
        End If
        If emCommentFontAttri.FontBold Then
            文字太さToolStripButton2.Checked = True
        Else
            文字太さToolStripButton2.Checked = False
        End If
        ComboFontName2.SelectedIndex = CommentInfoCommentFontName
        ComboFontSize2.SelectedIndex = cDrawPicture.retFontListIndex(CommentInfoCommentFontSize)

        Me.TextComment.Select()
        FlagCombo = False
        Me.ToolStrip2.Refresh()
    End Sub
    ''' <summary>
    ''' Enables or disables every alignment, style and font control on the second toolbar together.
    ''' </summary>
    Public Sub FontButtonEnabled(ByVal blnWk As Boolean)
        左寄せToolStripButton2.Enabled = blnWk
        左右中央揃えToolStripButton2.Enabled = blnWk
        右寄せToolStripButton2.Enabled = blnWk
        上詰めToolStripButton2.Enabled = blnWk
        上下中央揃えToolStripButton2.Enabled = blnWk
        下詰めToolStripButton2.Enabled = blnWk
        下線ToolStripButton2.Enabled = blnWk
        文字太さToolStripButton2.Enabled = blnWk
        フォントの色ToolStripSplitButton2.Enabled = blnWk
        ComboFontName2.Enabled = blnWk
        ComboFontSize2.Enabled = blnWk
    End Sub
    ''' <summary>
    ''' Makes the three horizontal alignment buttons act as a radio group: all are unchecked, then
    ''' only the given one is checked.
    ''' </summary>
    Private Sub emHAlignToolStripCheck(ByVal emToolStripButton As System.Windows.Forms.ToolStripButton)
        With Me
            .左寄せToolStripButton2.Checked = False
            .右寄せToolStripButton2.Checked = False
            .左右中央揃えToolStripButton2.Checked = False
            emToolStripButton.Checked = True
            .ToolStrip2.Refresh()
        End With
    End Sub
    ''' <summary>
    ''' Same radio-group behaviour for the three vertical alignment buttons.
    ''' </summary>
    Private Sub emVAlignToolStripCheck(ByVal emToolStripButton As System.Windows.Forms.ToolStripButton)
        With Me
            .上詰めToolStripButton2.Checked = False
            .下詰めToolStripButton2.Checked = False
            .上下中央揃えToolStripButton2.Checked = False
            emToolStripButton.Checked = True
            .ToolStrip2.Refresh()
        End With
    End Sub

End Class
End Namespace

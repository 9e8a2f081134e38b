' Copies formatted text for the title, comment, header and footer boxes between per-picture or
' per-page RTF string arrays and RichTextBoxEx controls, and places newly chosen photos on the
' album pages. The OutPutRTF* routines load a stored entry into a hidden scratch box from
' MakeRichTextBox1. They reapply the font through SetRichTextSelFontAttri and the line spacing
' through SetLineSpace, then copy the result into the visible box and patch the trailing line feed
' with RTFLastLfFontSetting. The InPutRTF* routines go the other way: DeleteSecondFontName
' rewrites the page's font name on a copy of the box, and the result goes back into the array.
' m_FlagText is held True while these routines change a box in code. PictureFirstAdd shows the
' template dialog, fills the picture slots on the displayed pages, grows the page information when
' photos run past the last page, and then refreshes the album state.
Option Strict Off
Option Explicit On

Imports microsoft.VisualBasic
Imports System.Drawing.Printing
Imports System.Windows.Forms
Imports Microsoft.VisualBasic.FileIO
Imports Microsoft.Office.Interop
Imports System.Runtime.InteropServices
Imports System.Management
Imports Microsoft.WindowsAPICodePack.Shell
Imports System.Drawing

Namespace FreePhotomasterPro.NET
Partial Module cAlbum1

    ''' <summary>
    ''' Restyles the whole text of a title or comment box from the attributes stored for page
    ''' tmpPageNum. These are colour, font name, bold, underline and horizontal alignment, and the
    ''' page's text flag decides whether the box is shown. The caret position is saved first and
    ''' restored last, so the user's insertion point survives the restyling.
    ''' </summary>
    Public Sub SetExCommentAttri(ByVal TextComment As RichTextBoxEx, ByVal tmpPageNum As Integer)
        '-------------------------------------------------------------------------------
        '　機能：　２．０　テキスト属性設定関数
        '　引数：　Ver2.0 tmpPageNum:頁番号
        '　戻値：　なし
        '　備考：　コメント・タイトルの属性設定
        '-------------------------------------------------------------------------------
        Dim wkInt As Integer

        ' Any exception jumps to the Catch, which only clears m_FlagText; steps after the failing
        ' one are not applied.
        Try
            Dim m_CommentFlag As Boolean
            Dim m_CommentFontStyle As FontStyle

            ' m_CommentFontStyle starts at its default of zero (Regular), and each enabled
            ' attribute is Or-ed in, so bold plus underline gives Bold Or Underline.
            m_CommentFlag = cPageAttribute.GetFlagComment(tmpPageNum) 'テキスト表示フラグ
            '初期化

            If cPageAttribute.GetCommentFontBold(tmpPageNum) Then
                m_CommentFontStyle = m_CommentFontStyle Or FontStyle.Bold
            End If
            If cPageAttribute.GetCommentULine(tmpPageNum) Then
                m_CommentFontStyle = m_CommentFontStyle Or FontStyle.Underline
            End If

            ' m_FlagText stays True only while the box is being changed in code, and both the
            ' normal path and the Catch reset it.
            m_FlagText = True
            With TextComment
                'RichTextBox操作中のビジー状態は常に発生するため、
                'コメント入力前のカーソル位置を記録
                wkInt = .SelectionStart
                'Font

                .ForeColor = ToColor(GetAlbumRGBColor(cPageAttribute.GetCommentFontColor(tmpPageNum)))

                ' The control font keeps its current size and takes the page's font name and
                ' style, so the size is never changed here.
                .Font = New Font(mFontName.GetFontNameArray(cPageAttribute.GetCommentFontName(tmpPageNum)), _
                .Font.Size, m_CommentFontStyle)
                ' Everything is selected so the same face and style reach every character, not
                ' only the default font. If the selected text mixes fonts, SelectionFont can be
                ' Nothing, and reading its Size then throws into the Catch.
                .SelectAll()
                .SelectionFont = New Font(mFontName.GetFontNameArray(cPageAttribute.GetCommentFontName(tmpPageNum)), _
                 .SelectionFont.Size, m_CommentFontStyle)
                .SelectionAlignment = cPageAttribute.GetCommentAlignH(tmpPageNum)

                .SelectionColor = ToColor(GetAlbumRGBColor(cPageAttribute.GetCommentFontColor(tmpPageNum)))

                ' The selection is collapsed before SelectionStart is restored, so no text is left
                ' highlighted after the whole-text formatting.
                .SelectionLength = 0
                .SelectionStart = wkInt
                ' The box is hidden or shown from the page's text flag, after all formatting has
                ' been applied.
                .Visible = m_CommentFlag
            End With
            m_FlagText = False

        Catch
            m_FlagText = False
        End Try
    End Sub

    ''' <summary>
    ''' Each call returns a new control that is not placed on any form; the caller owns it and
    ''' releases it with DisposeRichTextBox1.
    ''' </summary>
    Public Function MakeRichTextBox1() As RichTextBoxEx
        '-------------------------------------------------------------------------------
        '　機能：　ＲｉｃｈTextBoxを生成
        '　引数：　なし
        '　戻値：　なし
        '　備考：
        '-------------------------------------------------------------------------------
        Dim RichTextBox1 As RichTextBoxEx = New RichTextBoxEx

        Return RichTextBox1

    End Function
    ''' <summary>
    ''' Disposes a scratch box and swallows any exception from Dispose.
    ''' </summary>
    Public Sub DisposeRichTextBox1(ByVal RichTextBox1 As RichTextBoxEx)

        Try
            If RichTextBox1 Is Nothing = False Then
                RichTextBox1.Dispose()
                ' Because the parameter is ByVal, this clears only the local copy; the caller's
                ' variable still refers to the disposed control.
                RichTextBox1 = Nothing
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Every RTF string passes through here on both the store and the load paths. Empty input
    ''' returns String.Empty, and any other input comes back unchanged.
    ''' </summary>
    Public Function DeleteSecondFont(ByVal TextRTF As String) As String
        '-------------------------------------------------------------------------------
        '　機能：　RTF書式を返す（空の場合は空文字列）
        '　引数：　TextRTF: RTF書式
        '　戻値：　RTF書式
        '　備考：
        '-------------------------------------------------------------------------------
        If TextRTF = String.Empty Then Return String.Empty

        DeleteSecondFont = TextRTF


    End Function

    ''' <summary>
    ''' Carries the character formatting next to the final line feed over to the caret position at
    ''' the very end of the text, so a new empty last line keeps the look of the text before it.
    ''' Nothing happens unless k equals the text length and the last character is vbLf. For example,
    ''' with "ab" &amp; vbLf (length 3) and k = 3, the format is read at position 2 and applied at
    ''' position 3; with k = 2 nothing changes.
    ''' </summary>
    Public Sub RTFLastLfFontSetting(RichTextBox1 As RichTextBoxEx, ByVal k As Integer)
        Dim strText As String = RichTextBox1.Text
        If strText.Length = 0 Then Exit Sub
        With RichTextBox1
            ' k is the caret position the caller saved before replacing the box contents, so the
            ' patch applies only when the caret was at the end of the new text.
            If k = strText.Length And strText.Substring(strText.Length - 1, 1).Equals(vbLf) Then
                ' A zero-length selection just before the line feed is used to read colour, bold
                ' and underline without selecting any text.
                .SelectionStart = strText.Length - 1
                .SelectionLength = 0
                '最終行が改行コードなら、すなわち、文字がない行の場合、
                'フォント属性をチェック(改行コードはStartPosまで入る）
                Dim lo_color As Color = .SelectionColor
                Dim lo_bold As Boolean = .SelectionFont.Bold
                Dim lo_uline As Boolean = .SelectionFont.Underline
                '改行コードへ行く
                .SelectionStart = strText.Length
                ' The caret moves past the last character, so only the insertion formatting
                ' changes and no existing character is restyled.
                .SelectionLength = 0
                '改行コード時の属性設定
                .SelectionColor = lo_color
                ' Bold is set with Or, or removed with Xor only after checking that the bit is on,
                ' so Xor always clears it and never switches it on by mistake.
                If lo_bold Then
                    If .SelectionFont IsNot Nothing Then
                        .SelectionFont = New Font(.SelectionFont, .SelectionFont.Style Or FontStyle.Bold)
                    End If
                Else
                    If .SelectionFont IsNot Nothing Then
                        ' The And test guards the Xor: Xor on a style without Bold would add Bold
                        ' instead of removing it.
                        If ((.SelectionFont.Style And FontStyle.Bold) <> 0) Then
                            .SelectionFont = New Font(.SelectionFont, .SelectionFont.Style Xor FontStyle.Bold)
                        End If
                    End If
                End If
                ' Underline, colour and bold are all copied from the final line feed.
                If lo_uline Then
                    ' Underline follows the same Or-to-set and test-then-Xor-to-clear pattern as
                    ' bold.
                    If .SelectionFont IsNot Nothing Then
                        .SelectionFont = New Font(.SelectionFont, .SelectionFont.Style Or FontStyle.Underline)
                    End If
                Else
                    If .SelectionFont IsNot Nothing Then
                        If ((.SelectionFont.Style And FontStyle.Underline) <> 0) Then
                            .SelectionFont = New Font(.SelectionFont, .SelectionFont.Style Xor FontStyle.Underline)
                        End If
                    End If
                End If

            End If
        End With

    End Sub

    ''' <summary>
    ''' Loads entry IntWk of RTFCommentArray into the comment box ExComment. It leaves the call
    ''' early when the array's upper bound is below IntWk. The alignment comes from the page that
    ''' holds picture IntWk, and the line spacing from tmpPageScale.
    ''' </summary>
    Public Sub OutPutRTFCommentArray( _
            ByVal ExComment As RichTextBoxEx, _
            ByVal IntWk As Integer, _
            ByVal tmpPageScale As Single)
        '-------------------------------------------------------------------------------
        '　機能：　コメントを配列からテキストボックスに表示する関数
        '　引数：　ExComment   :Control オブジェクト
        '　　　　：　IntWk        :Integer    作業用
        '        ：  tmpPageScale :頁サイズ　*対象
        '　戻値：　なし
        '　備考：
        '-------------------------------------------------------------------------------
        Dim wkInt As Integer
        ' With On Error Resume Next, a failing step is skipped and the next one runs, so the box
        ' can end up partly updated while the routine still returns normally.
        On Error Resume Next

        '配列が未定義になる場合がある
        If GetUbound(RTFCommentArray) < IntWk Then
            Exit Sub
        End If

        ' SetTextBoxPropertyRich runs before the font is read, so FontSize1 and FontName1 below
        ' reflect the box's settings after that call.
        Call SetTextBoxPropertyRich(ExComment)

        ' All reformatting happens on this hidden box, so the visible box changes only once, when
        ' the finished RTF is assigned.
        Dim TextRTFComment1 As RichTextBoxEx = MakeRichTextBox1()

        m_FlagText = True
        With TextRTFComment1
            .Visible = False
            ' The scratch box takes the target box's current selection font, with the style reset
            ' to Regular; bold and underline then come only from the stored RTF.
            Dim FontSize1 As Single = ExComment.SelectionFont.Size
            Dim FontName1 As String = ExComment.SelectionFont.Name
            .Font = New Font(FontName1, FontSize1, FontStyle.Regular)
            ' Plain text is assigned before the RTF: if assigning the stored RTF raises, execution
            ' continues and the scratch box still holds the unformatted comment text.
            .Text = CommentArray(IntWk)
            .Rtf = RTFCommentArray(IntWk)
            'コメントのフォント定義
            SetRichTextSelFontAttri(TextRTFComment1, FontName1, FontSize1, cPageAttribute.GetCommentAlignH(cPageAttribute.GetPicPageNum(IntWk)), False)
            'コメントのアラインメント定義
            Call SetLineSpace(TextRTFComment1, tmpPageScale, TextBoxType.CommentType)
            '行間設定する
            '2010.01.13
            Dim TmpStr = .Rtf
            ' The RTF goes out of the box, through DeleteSecondFont and back in, after font and
            ' line-spacing changes have been applied to the scratch box.
            TmpStr = DeleteSecondFont(TmpStr)
            .Rtf = TmpStr
        End With
        With ExComment
            ' The caret is saved before the contents are replaced, and the same value is passed to
            ' RTFLastLfFontSetting and then restored.
            wkInt = .SelectionStart
            .Text = CommentArray(IntWk)
            .Rtf = TextRTFComment1.Rtf
            'RTF書式をコメントボックスに貼り付け
            Call RTFLastLfFontSetting(ExComment, wkInt)
            ' Restored after the line-feed patch, because RTFLastLfFontSetting moves the caret to
            ' the end of the text.
            .SelectionStart = wkInt
            .Refresh()
        End With

        m_FlagText = False

        ' The scratch box is disposed after its RTF has been copied, and this also happens after
        ' errors because Resume Next keeps going.
        DisposeRichTextBox1(TextRTFComment1)

    End Sub

    ''' <summary>
    ''' Same path as OutPutRTFCommentArray, using TitleArray and RTFTitleArray with the title
    ''' alignment of the page holding picture IntWk and the title line-spacing type.
    ''' </summary>
    Public Sub OutPutRTFTitleArray( _
            ByVal ExTitle As RichTextBoxEx, _
            ByVal IntWk As Integer, _
            ByVal tmpPageScale As Single)
        '-------------------------------------------------------------------------------
        '　機能：　タイトルを配列からられたテキストボックスに表示する関数
        '　引数：　ExTitle   :Control オブジェクト
        '　　　　：　IntWk        :Integer    作業用
        '        ：  tmpPageScale :頁サイズ　*対象
        '　戻値：　なし
        '　備考：
        '-------------------------------------------------------------------------------
        Dim wkInt As Integer

        On Error Resume Next

        '配列が未定義になる場合がある
        If GetUbound(RTFTitleArray) < IntWk Then
            Exit Sub
        End If

        Call SetTextBoxPropertyRich(ExTitle)

        Dim TextRTFTitle1 As RichTextBoxEx = MakeRichTextBox1()

        m_FlagText = True
        With TextRTFTitle1
            .Visible = False
            Dim FontSize1 As Single = ExTitle.SelectionFont.Size
            Dim FontName1 As String = ExTitle.SelectionFont.Name
            .Font = New Font(FontName1, FontSize1, FontStyle.Regular)
            .Text = TitleArray(IntWk)
            .Rtf = RTFTitleArray(IntWk)
            SetRichTextSelFontAttri(TextRTFTitle1, FontName1, FontSize1, cPageAttribute.GetTitleAlignH(cPageAttribute.GetPicPageNum(IntWk)), False)
            'タイトルのアラインメント
            Call SetLineSpace(TextRTFTitle1, tmpPageScale, TextBoxType.TitleType)
            '行間設定する
            '2010.01.13
            Dim TmpStr = .Rtf
            TmpStr = DeleteSecondFont(TmpStr)
            .Rtf = TmpStr
        End With
        With ExTitle
            wkInt = .SelectionStart
            .Text = TitleArray(IntWk)
            .Rtf = TextRTFTitle1.Rtf
            'RTF書式をタイトルボックスに貼り付け
            Call RTFLastLfFontSetting(ExTitle, wkInt)
            .SelectionStart = wkInt
            .Refresh()
        End With

        m_FlagText = False
        DisposeRichTextBox1(TextRTFTitle1)

    End Sub

    ''' <summary>
    ''' Same path as OutPutRTFCommentArray for headers. The alignment is still looked up through
    ''' GetPicPageNum(IntWk), and the header line-spacing type is used.
    ''' </summary>
    Public Sub OutPutRTFHeaderArray( _
            ByVal TextHeader As RichTextBoxEx, _
            ByVal IntWk As Integer, _
            ByVal tmpPageScale As Single)
        '-------------------------------------------------------------------------------
        '　機能：　ヘッダーを配列からられたテキストボックスに表示する関数
        '　引数：　TextHeader   :Control オブジェクト
        '　　　　：　IntWk        :Integer    作業用
        '　戻値：　なし
        '　備考：
        '-------------------------------------------------------------------------------
        Dim wkInt As Integer
        On Error Resume Next

        '配列が未定義になる場合がある
        If GetUbound(RTFHeaderArray) < IntWk Then
            Exit Sub
        End If

        Call SetTextBoxPropertyRich(TextHeader)

        Dim TextRTFHeader1 As RichTextBoxEx = MakeRichTextBox1()

        m_FlagText = True


        With TextRTFHeader1
            .Visible = False
            Dim FontSize1 As Single = TextHeader.SelectionFont.Size
            Dim FontName1 As String = TextHeader.SelectionFont.Name
            .Font = New Font(FontName1, FontSize1, FontStyle.Regular)
            .Text = HeaderArray(IntWk)
            .Rtf = RTFHeaderArray(IntWk)

            SetRichTextSelFontAttri(TextRTFHeader1, FontName1, FontSize1, cPageAttribute.GetHeaderAlignH(cPageAttribute.GetPicPageNum(IntWk)), False)
            Call SetLineSpace(TextRTFHeader1, tmpPageScale, TextBoxType.HeaderType)
            '行間設定する
            '2010.01.13
            Dim TmpStr = .Rtf
            TmpStr = DeleteSecondFont(TmpStr)
            .Rtf = TmpStr

        End With
        With TextHeader
            wkInt = .SelectionStart
            .Text = HeaderArray(IntWk)
            .Rtf = TextRTFHeader1.Rtf
            'RTF書式をヘッダーボックスに貼り付け
            Call RTFLastLfFontSetting(TextHeader, wkInt)
            .SelectionStart = wkInt
            .Refresh()
        End With

        m_FlagText = False
        DisposeRichTextBox1(TextRTFHeader1)

    End Sub

    ''' <summary>
    ''' Same path as OutPutRTFCommentArray for footers, with the footer alignment looked up through
    ''' GetPicPageNum(IntWk) and the footer line-spacing type.
    ''' </summary>
    Public Sub OutPutRTFFooterArray( _
       ByVal TextFooter As RichTextBoxEx, _
       ByVal IntWk As Integer, _
       ByVal tmpPageScale As Single)
        '-------------------------------------------------------------------------------
        '　機能：　フッダーを配列からられたテキストボックスに表示する関数
        '　引数：　TextFooter   :Control オブジェクト
        '　　　　：　IntWk        :Integer    作業用
        '　戻値：　なし
        '　備考：
        '-------------------------------------------------------------------------------
        Dim wkInt As Integer
        On Error Resume Next

        '配列が未定義になる場合がある
        If GetUbound(RTFFooterArray) < IntWk Then
            Exit Sub
        End If

        Call SetTextBoxPropertyRich(TextFooter)

        Dim TextRTFFooter1 As RichTextBoxEx = MakeRichTextBox1()

        m_FlagText = True

        With TextRTFFooter1
            .Visible = False
            Dim FontSize1 As Single = TextFooter.SelectionFont.Size
            Dim FontName1 As String = TextFooter.SelectionFont.Name
            .Font = New Font(FontName1, FontSize1, FontStyle.Regular)
            .Text = FooterArray(IntWk)
            .Rtf = RTFFooterArray(IntWk)
            SetRichTextSelFontAttri(TextRTFFooter1, FontName1, FontSize1, cPageAttribute.GetFooterAlignH(cPageAttribute.GetPicPageNum(IntWk)), False)
            Call SetLineSpace(TextRTFFooter1, tmpPageScale, TextBoxType.FooterType)
            '行間設定する
            '2010.01.13
            Dim TmpStr = .Rtf
            TmpStr = DeleteSecondFont(TmpStr)
            .Rtf = TmpStr
        End With
        With TextFooter
            wkInt = .SelectionStart
            .Text = FooterArray(IntWk)
            .Rtf = TextRTFFooter1.Rtf
            'RTF書式をフッタボックスに貼り付け
            Call RTFLastLfFontSetting(TextFooter, wkInt)
            .SelectionStart = wkInt
            .Refresh()
        End With

        m_FlagText = False
        DisposeRichTextBox1(TextRTFFooter1)

    End Sub
    ''' <summary>
    ''' Returns the RTF of rtb after the face name SelFontName has been applied on a hidden copy, so
    ''' the source box itself is never changed. The result starts as String.Empty, which is what the
    ''' caller gets if an exception escapes before the final assignment.
    ''' </summary>
    Public Function DeleteSecondFontName(ByVal rtb As RichTextBoxEx, ByVal SelFontName As String) As String
        '-------------------------------------------------------------------------------
        '　機能：　RichTextBox2のフォントにあふフォント名を削除する
        '　引数：　RichTextBox1:コントロール
        '　戻値：　RTF書式
        '　備考：
        '-------------------------------------------------------------------------------
        Dim cf As cAPIFunctions.CharFormat

        DeleteSecondFontName = String.Empty

        cf = New cAPIFunctions.CharFormat

        ' The copy is a new control that is not placed on any form, and it is disposed at the end
        ' of the function.
        Dim SysRox1 As New RichTextBoxEx
        With SysRox1
            .Visible = False

            ' If rtb's RTF cannot be loaded, the copy falls back to the plain text, and the
            ' returned RTF then carries no formatting from rtb.
            Try
                .Rtf = rtb.Rtf
            Catch
                .Text = rtb.Text
            End Try

            ' The caret is placed at the end before and after the message, so the RTF is read with
            ' no text selected.
            .SelectionStart = .Text.Length
            .SelectionLength = 0
            cf.cbSize = Marshal.SizeOf(cf)
            'フォント名のみ設定
            cf.dwMask = &H20000000
            cf.szFaceName = SelFontName
            ' The CharFormat structure, holding only the face name under the mask that the
            ' existing comment describes, is sent to the copy's window handle with the same
            ' message and flag arguments used by the other senders in this module.
            Call cAPIFunctions.SendMessageCharFormat(.Handle.ToInt32, &H444, 4, cf)
            .SelectionStart = .Text.Length
            .SelectionLength = 0
            ' The returned value is the copy's complete RTF after the face change.
            DeleteSecondFontName = .Rtf

        End With
        SysRox1.Dispose()

    End Function

    ''' <summary>
    ''' Stores the comment box's formatted text into RTFCommentArray(IntWk), after rewriting its
    ''' face to the comment font of the page that holds picture IntWk. Empty text or a lone vbLf
    ''' returns before storing, so the array keeps its previous entry.
    ''' </summary>
    Public Sub InPutRTFCommentArray(ByVal ExComment As RichTextBoxEx, ByVal IntWk As Integer)
        '-------------------------------------------------------------------------------
        '　機能：　コメント配列にテキスト入値をする関数
        '　引数：　ExComment       コメントテキストボックスコントロール
        '　　　　　IntWk        :Integer    作業用
        '　戻値：　なし
        '　備考：
        '-------------------------------------------------------------------------------
        If ExComment.Text = String.Empty Or ExComment.Text = vbLf Then Exit Sub

        ' The page is found through GetPicPageNum(IntWk), so IntWk here is a picture index. The
        ' header and footer variants pass IntWk straight in as the page.
        Dim TextRTF1 As String = DeleteSecondFontName(ExComment, mFontName.GetFontNameArray(cPageAttribute.GetCommentFontName(cPageAttribute.GetPicPageNum(IntWk))))
        RTFCommentArray(IntWk) = DeleteSecondFont(TextRTF1)


    End Sub
    ''' <summary>
    ''' Stores the title box's RTF into RTFTitleArray(IntWk), using the title font of the page that
    ''' holds picture IntWk. Only empty text is skipped; a lone vbLf is stored, unlike in the
    ''' comment variant.
    ''' </summary>
    Public Sub InPutRTFTitleArray(ByVal Extitle As RichTextBoxEx, ByVal IntWk As Integer)
        '-------------------------------------------------------------------------------
        '　機能：　タイトル配列にテキスト入値をする関数
        '　引数：　ExTitle       コメントテキストボックスコントロール
        '　　　　　IntWk        :Integer    作業用
        '　戻値：　なし
        '　備考：
        '-------------------------------------------------------------------------------

        If Extitle.Text = String.Empty Then Exit Sub

        Dim TextRTF1 As String = DeleteSecondFontName(Extitle, mFontName.GetFontNameArray(cPageAttribute.GetTitleFontName(cPageAttribute.GetPicPageNum(IntWk))))
        RTFTitleArray(IntWk) = DeleteSecondFont(TextRTF1)
    End Sub
    ''' <summary>
    ''' Stores the header box's RTF into RTFHeaderArray(IntWk), and only empty text is skipped.
    ''' </summary>
    Public Sub InPutRTFHeaderArray(ByVal TextHeader As RichTextBoxEx, ByVal IntWk As Integer)
        '-------------------------------------------------------------------------------
        '　機能：　ヘッダー配列にテキスト入値をする関数
        '　引数：　TextHeader       ヘッダーテキストボックスコントロール
        '　　　　　IntWk        :Integer    作業用
        '　戻値：　なし
        '　備考：
        '-------------------------------------------------------------------------------

        If TextHeader.Text = String.Empty Then Exit Sub

        ' IntWk is passed directly as the page number for the header font, without GetPicPageNum.
        Dim TextRTF1 As String = DeleteSecondFontName(TextHeader, mFontName.GetFontNameArray(cPageAttribute.GetHeaderFontName(IntWk)))
        RTFHeaderArray(IntWk) = DeleteSecondFont(TextRTF1)
    End Sub
    ''' <summary>
    ''' Stores the footer box's RTF into RTFFooterArray(IntWk), with IntWk used directly as the page
    ''' for the footer font; only empty text is skipped.
    ''' </summary>
    Public Sub InPutRTFFooterArray(ByVal TextFooter As RichTextBoxEx, ByVal IntWk As Integer)
        '-------------------------------------------------------------------------------
        '　機能：　フッター配列にテキスト入値をする関数
        '　引数：　TextFooter       フッターテキストボックスコントロール
        '　　　　　IntWk        :Integer    作業用
        '　戻値：　なし
        '　備考：
        '-------------------------------------------------------------------------------

        If TextFooter.Text = String.Empty Then Exit Sub

        Dim TextRTF1 As String = DeleteSecondFontName(TextFooter, mFontName.GetFontNameArray(cPageAttribute.GetFooterFontName(IntWk)))
        RTFFooterArray(IntWk) = DeleteSecondFont(TextRTF1)

    End Sub


    ''' <summary>
    ''' Applies face name and size through the character-format message, then sets the horizontal
    ''' alignment over the whole text, and puts the caller's selection back. The box always ends
    ''' with Visible = blnVisible, which is False by default, whatever its visibility was before.
    ''' Any exception is swallowed, which can leave the box hidden.
    ''' </summary>
    Public Sub SetRichTextSelFontAttri( _
        ByVal RichTextBox1 As RichTextBoxEx, _
        ByVal SelFontName As String, _
        ByVal SelFontSize As Single, _
        ByVal SelFontAlignH As nAlignH, _
        Optional ByVal blnVisible As Boolean = False)
        '-------------------------------------------------------------------------------
        '　機能：　選択範囲のフォント名、フォントサイズ、配置を設定する
        '　引数：　RichTextBox1      :設定を型RchTextbox
        '　　　　：　SelFontName      :フォント名
        '　　　　：　SelFontSize      :フォントサイズ
        '　　　　：　SelFontAlignH    :左右位置
        '　　　　：　blnVisible       :Visibleプロパティ
        '　戻値：　なし
        '　備考：　2010.04.05
        '-------------------------------------------------------------------------------
        Dim cf As cAPIFunctions.CharFormat
        cf = New cAPIFunctions.CharFormat

        Try
            With RichTextBox1
                Dim WkStart1 As Integer = .SelectionStart
                Dim WkLength1 As Integer = .SelectionLength
                ' The box is hidden during the changes unless m_emFontSetting is MM_None.
                If m_emFontSetting <> FontSetting.MM_None Then
                    .Visible = False
                End If
                ' cbSize must hold the marshalled size of the structure before it is sent, because
                ' the receiving control reads the structure at that size.
                cf.cbSize = Marshal.SizeOf(cf)
                cf.dwMask = &HA0000000
                ' yHeight below is CInt(SelFontSize * CPointToTwip), so a fractional product is
                ' rounded to the nearest whole number, with .5 going to the even neighbour.
                cf.szFaceName = SelFontName
                '2010.01.21
                cf.yHeight = CInt(SelFontSize * CPointToTwip)
                '-------------------------------
                Call cAPIFunctions.SendMessageCharFormat(.Handle.ToInt32, &H444, 4, cf)
                ' Alignment is a paragraph property, so everything is selected to reach every
                ' paragraph. The saved start and length then restore the original selection.
                .SelectAll()
                .SelectionAlignment = SelFontAlignH
                .SelectionLength = 0
                .SelectionStart = WkStart1
                .SelectionLength = WkLength1
                ' Set last, so the box becomes visible only after all formatting is done.
                .Visible = blnVisible

            End With
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Like SetRichTextSelFontAttri, but it also sends bold, underline and colour, and it makes the
    ''' selection background transparent. It is used to apply a complete initial style rather than
    ''' only face and size.
    ''' </summary>
    Public Sub SetRichTextSelFontInitialAttri( _
       ByVal RichTextBox1 As RichTextBoxEx, _
       ByVal SelFontName As String, _
       ByVal SelFontSize As Single, _
       ByVal SelFontAlignH As nAlignH, _
       ByVal SelFontBold As Boolean, _
       ByVal SelFontULine As Boolean, _
       ByVal SelFontColorIndex As Integer, _
       Optional ByVal blnVisible As Boolean = False)
        '-------------------------------------------------------------------------------
        '　機能：　選択範囲のフォント名、フォントサイズ、配置を設定する
        '　引数：　RichTextBox1      :設定を型RchTextbox
        '　　　　：　SelFontName      :フォント名
        '　　　　：　SelFontSize      :フォントサイズ
        '　　　　：　SelFontAlignH    :左右位置
        '　　　　：　blnVisible       :Visibleプロパティ
        '　戻値：　なし
        '　備考：　2010.04.05
        '-------------------------------------------------------------------------------
        Dim cf As cAPIFunctions.CharFormat
        cf = New cAPIFunctions.CharFormat

        Try
            With RichTextBox1
                ' The background colour is changed before the selection is saved, so it acts on
                ' the selection that was current on entry.
                .SelectionBackColor = System.Drawing.Color.Transparent

                Dim WkStart1 As Integer = .SelectionStart
                Dim WkLength1 As Integer = .SelectionLength
                If m_emFontSetting <> FontSetting.MM_None Then
                    .Visible = False
                End If
                cf.cbSize = Marshal.SizeOf(cf)
                cf.dwMask = &HE0000005
                ' dwEffects starts at 0, takes 1 when bold is requested and Or 4 when underline is
                ' requested, so bold plus underline gives 5. When neither is requested, the value
                ' stays 0.
                cf.dwEffects = 0
                If SelFontBold Then
                    cf.dwEffects = 1
                End If
                If SelFontULine Then
                    cf.dwEffects = cf.dwEffects Or 4
                End If
                cf.szFaceName = SelFontName
                '2010.01.21
                cf.yHeight = CInt(SelFontSize * CPointToTwip)
                '-------------------------------
                cf.crTextColor = GetAlbumRGBColor(SelFontColorIndex)

                Call cAPIFunctions.SendMessageCharFormat(.Handle.ToInt32, &H444, 4, cf)
                .SelectAll()
                .SelectionAlignment = SelFontAlignH
                ' Unlike SetRichTextSelFontAttri, the selection length is not cleared before the
                ' start is restored; the saved start and length are simply assigned in turn.
                .SelectionStart = WkStart1
                .SelectionLength = WkLength1
                .Visible = blnVisible

            End With
        Catch
        End Try
    End Sub


    ''' <summary>
    ''' Places the photos chosen in the thumbnail view onto the album, beginning at picture slot
    ''' Index of the current page. Index = -1 means the album is filled from its first picture. It
    ''' returns False only when the template dialog is cancelled; under On Error Resume Next, every
    ''' other failure still ends in True. The routine sets the page and picture arrays, redraws the
    ''' picture slots and then refreshes the dependent views.
    ''' </summary>
    Public Function PictureFirstAdd(Optional ByVal Index As Integer = -1) As Boolean
        '-------------------------------------------------------------------------------
        '　機能：　取り込んだ写真の初期配置
        '
        '　戻値：　True:配置した　False:キャンセル
        '　備考：　2013.05.27
        '-------------------------------------------------------------------------------

        On Error Resume Next
        ' wkInt1 and wkInt2 are reused for different meanings further down. wkInt2 is first the
        ' last slot to fill, then the album-wide picture total, then the last title or comment row
        ' to align.
        Dim wkInt1 As Integer
        Dim wkInt2 As Integer
        Dim templateWK As Integer = 1
        Dim Num_pre As Integer
        Dim Num_pre2 As Integer
        Dim ShowKosu As Integer
        Dim SelectedTotalCount As Integer
        Dim TotalpageNum As Integer
        Dim PageNumL As Integer
        Dim Kosu_pre As Integer
        Dim Kosu As Integer
        Dim Kosu_next As Integer
        Dim i As Integer
        Dim wkNum As Integer


        ' Module state is copied at entry. TotalpageNum keeps the page count from before the add
        ' even after m_TotalpageNum is raised further down.
        SelectedTotalCount = m_SelectedTotalNum
        TotalpageNum = m_TotalpageNum
        PageNumL = m_PageNumL

        'PageNumL > 1で前頁までの合計写真数
        Num_pre = cPageAttribute.GetTotalKosu(PageNumL - 1)

        'PictureArray()の格納ポイント
        If Index = -1 Then
            ' With no Index, the photos are written from the first PicArray position, and Index
            ' becomes 0 for the slot loops below.
            Num_pre2 = 0
            Index = 0
        Else
            ' Num_pre2 is the album-wide picture position just before the first photo written, for
            ' example Num_pre = 8 earlier pictures and Index = 2 give 10.
            Num_pre2 = Num_pre + Index
        End If


        'カレント頁表示枚数 0 origin
        Kosu = cPageAttribute.GetKosu(PageNumL)

        ' ShowKosu counts the picture slots on the displayed pages, and Kosu_pre offsets the ExPic
        ' index past slots of a page that is not shown.
        If LayoutType = LayoutPage.SinglePage Then
            '左ページだけのレイアウト
            ShowKosu = Kosu
            Kosu_next = 0
        ElseIf LayoutType = LayoutPage.Single_DoublePage Then
            '見開きレイアウト
            '次の頁の表示枚数を取得
            Kosu_next = cPageAttribute.GetKosu(PageNumL + 1)
            Kosu_pre = 0 'False
            ' In the spread layout, the last page is shown on its own, so only its own slots
            ' count.
            If PageNumL = m_TotalpageNum Then
                ShowKosu = Kosu
            Else
                ShowKosu = Kosu + Kosu_next
            End If
        Else
            '通常のレイアウト
            Kosu_next = cPageAttribute.GetKosu(PageNumL + 1) '次の頁の表示枚数を取得
            ' Normal layout: on page 0 only the next page is shown, and Kosu_pre = Kosu skips page
            ' 0's slots. For example, with 4 pictures on page 0, filling starts at ExPic(4).
            Select Case PageNumL 'カレント頁が０、又は最終頁かで分岐
                Case 0  '一ページめ
                    ShowKosu = Kosu_next '前の頁は表示しない
                    Kosu_pre = Kosu
                Case m_TotalpageNum '最終頁
                    ShowKosu = Kosu
                    Kosu_pre = 0
                Case Else
                    ShowKosu = Kosu + Kosu_next   '＊２頁同時の時
                    Kosu_pre = 0 'False
            End Select
        End If

        '-------------------------------------------------------
        'テンプレート選択(写真数が揃った時)
        '-------------------------------------------------------
        frmPicReg.ShowDialog()
        ' Pending messages are processed after the dialog closes, before the dialog result is
        ' checked and drawing starts.
        Application.DoEvents()
        m_AlbumForm.FlagDragOverDrawRectangle = False

        ' On cancel, the pages are redrawn to their earlier state and nothing is written to the
        ' arrays.
        If m_ReturnDialog = DialogResult.Cancel Then
            PagePanelRefresh()  '2010.08.25 キャンセルのときはもとに戻す
            Return False
        End If


        'フラグをセットする
        m_FlagDraw = True
        '----------------------------------------------------------------
        'テンプレートを張り付ける
        '---------------------------------------------------------------
        '２．０　アルバムフォームからサムネイルフォームを識別する

        If m_AlbumForm Is My.Forms.m_Thumbnail Then
            ' The wait cursor goes on whichever form m_AlbumForm currently is, and the same test
            ' restores the default cursor at the end.
            Thumbnail.Cursor = Cursors.WaitCursor
        Else
            frmAlbum.Cursor = Cursors.WaitCursor
        End If

        Call ReSetAlbumSelectedFlag() '2010.02.08 追加
        '2010.09.06
        tmPageInfo(0) = tmPageInfo(1)   '保存し画像削除を行う
        ' The page information is saved into slot 0, and the cover print orientation is reset from
        ' the page defaults, before the pages are redrawn.
        FlagCoverPrintOrientation = cPageAttribute.GetDefaultFlagTY()

        If LayoutType = LayoutPage.SinglePage Then
            PagePanelRefresh(0)  '2010.05.16
        Else
            PagePanelRefresh()  '修正++
        End If


        ' wkInt2 becomes the last displayed slot to fill: 0 if the new photos end before the
        ' displayed pages, the offset into them if they end inside, or ShowKosu if they run past.
        ' For example, with Num_pre = 8, ShowKosu = 6 and 3 photos after Num_pre2 = 10, the end
        ' position 13 lies in 9 to 14, so wkInt2 = 5.
        If LayoutType = LayoutPage.SinglePage Then
            '左ページだけの時

            If SelectedTotalCount + Num_pre2 <= Num_pre Then
                wkInt2 = 0
            ElseIf SelectedTotalCount + Num_pre2 > Num_pre And SelectedTotalCount + Num_pre2 <= ShowKosu + Num_pre Then
                wkInt2 = SelectedTotalCount + Num_pre2 - Num_pre
            ElseIf SelectedTotalCount + Num_pre2 > Num_pre And SelectedTotalCount + Num_pre2 > ShowKosu + Num_pre Then
                wkInt2 = ShowKosu
            End If

        Else
            '通常の写真表示の時

            If PageNumL < TotalpageNum Then
                If SelectedTotalCount + Num_pre2 <= Num_pre Then
                    wkInt2 = 0
                ElseIf SelectedTotalCount + Num_pre2 > Num_pre And SelectedTotalCount + Num_pre2 <= ShowKosu + Num_pre Then
                    wkInt2 = SelectedTotalCount + Num_pre2 - Num_pre
                ElseIf SelectedTotalCount + Num_pre2 > Num_pre And SelectedTotalCount + Num_pre2 > ShowKosu + Num_pre Then
                    wkInt2 = ShowKosu
                End If
            ElseIf PageNumL = TotalpageNum Then


                ' On the last page, any result below zero is clamped to 0. If the photos run past
                ' the album's total, the count is widened by the pictures added for the page after
                ' it and the right page is shown.
                If SelectedTotalCount + Num_pre2 <= cPageAttribute.GetTotalKosu(TotalpageNum) Then
                    wkInt2 = SelectedTotalCount + Num_pre2 - Num_pre
                    If wkInt2 < 0 Then wkInt2 = 0
                Else
                    ShowKosu = cPageAttribute.GetVisibleKosu(TotalpageNum) + cPageAttribute.GetAddKosu(TotalpageNum + 1)
                    Kosu_pre = 0 'False
                    If SelectedTotalCount + Num_pre2 <= cPageAttribute.GetTotalKosu(TotalpageNum) + cPageAttribute.GetAddKosu(TotalpageNum + 1) Then
                        wkInt2 = SelectedTotalCount + Num_pre2 - Num_pre
                    Else
                        wkInt2 = ShowKosu
                    End If
                    Call RightPageShow()
                End If

            End If
        End If


        ' LastPicNum is the selected count plus Index, which is the last slot number written on
        ' the current pages.
        LastPicNum = SelectedTotalCount + Index

        'IndexまでのExPicを削除
        For i = 1 To Index
            ' Slots before Index are cleared by passing an empty file name, and only slots that
            ' exist are touched.
            If m_AlbumForm.ExPic(i - 1 + Kosu_pre) IsNot Nothing Then
                PictureShow(m_AlbumForm.ExPic(i - 1 + Kosu_pre), String.Empty, cAlbumObjectDraw.PictureFrom.MM_FromThumbnail, 0, True)  '2010.08.20
            End If
        Next
        'IndexからSelectedTotalCountまで写真を貼り付け
        For i = Index + 1 To wkInt2

            ' The k-th new photo in this loop (k = i - Index) takes file
            ' strMyFile(PicNumStorage(k) + 1), and the ExPic index is shifted by Kosu_pre.
            PictureShow(m_AlbumForm.ExPic(i - 1 + Kosu_pre), strMyFile(PicNumStorage(i - Index) + 1), cAlbumObjectDraw.PictureFrom.MM_FromThumbnail, 0, True) '2010.08.20

        Next


        '残りのExPicを削除
        For i = wkInt2 + 1 To ShowKosu
            ' Slots after the last filled one, up to ShowKosu, are cleared so no photo from before
            ' the add stays visible.
            If m_AlbumForm.ExPic(i - 1 + Kosu_pre) IsNot Nothing Then
                PictureShow(m_AlbumForm.ExPic(i - 1 + Kosu_pre), String.Empty, cAlbumObjectDraw.PictureFrom.MM_FromThumbnail, 0, True)   '2010.08.20
            End If
        Next

        ' wkInt1 is the storage point passed to SetPicArray, and wkInt2 now holds the picture
        ' total of the album before the add.
        wkInt1 = m_MaxPicNum + 1    '配列へ保存するポイント
        wkInt2 = cPageAttribute.GetTotalKosu(TotalpageNum)  'アルバム全体の写真数

        ' When the new photos run past the album, the page count becomes the page of the last
        ' photo plus one. In the double-page layout, an odd count is rounded up, for example 5
        ' becomes 6, so spreads stay complete.
        If SelectedTotalCount + Num_pre2 > wkInt2 Then
            wkNum = cPageAttribute.GetPicPageNum(SelectedTotalCount + Num_pre2) + 1
            If LayoutType = LayoutPage.DoublePage Then
                If wkNum Mod 2 = 1 Then
                    wkNum = wkNum + 1
                End If
            End If
            m_TotalpageNum = wkNum
            Call m_AlbumForm.LabelPageNumShow(PageNumL, m_TotalpageNum)

            'アルバムの総頁数が増えた時は頁情報を更新
            cPageAttribute.AddArraySizeWithPageInfo(wkNum, TotalpageNum, wkInt2)
            'ＲＴＦ書式変数
            cPageAttribute.SetRTFArray()
        End If

        ' Every selected photo is stored at album position Num_pre2 + 1 onward, including photos
        ' beyond the displayed pages.
        For Index1 As Integer = 1 To SelectedTotalCount
            SetPicArray(wkInt1, strMyFile(PicNumStorage(Index1) + 1), Index1 + Num_pre2)
        Next

        'PictureArrayクリア
        For Index1 As Integer = SelectedTotalCount + Num_pre2 + 1 To GetUbound(PicArray, 1)
            PicArray(Index1) = String.Empty
        Next

        'サムネイル用配列に展開
        MakeAlbumThumbBitmapFromThumbNail(Num_pre2 + 1, SelectedTotalCount) '2012.08.18

        'ポイントを保存
        SetAlbumObjectArray()
        'テンプレート選択内の合計約物表示
        TCShowSelectChangeFromThumbNail(1, SelectedTotalCount, -Num_pre2, 0)


        'テンプレート選択内のタイトル表示選択
        With m_AlbumForm
            ' When the title setting covers the picture count, titles are aligned over all
            ' ShowKosu slots rather than only up to the last filled one.
            If TitleShowSelectIncludePicNum() = True Then
                wkInt2 = ShowKosu
            End If

            If m_TitleShowOneSelect <> EnumShowSelect.mm_UserInput Then  '２．０
                For i = Index + 1 To wkInt2

                    ' The title text is taken at position i + Num_pre, the page-relative offset,
                    ' not at i + Num_pre2.
                    VerticalAlignment(TitleArray(i + Num_pre), .ExTitle(i - 1 + Kosu_pre), i - 1 + Kosu_pre, TextBoxType.TitleType)
                Next

            End If
            'テンプレート選択内のコメント表示選択
            If CommentShowSelectIncludePicNum() = True Then
                wkInt2 = ShowKosu
            End If

            If m_CommentShowMultiSelect <> 0 Then

                For i = Index + 1 To wkInt2

                    VerticalAlignment(CommentArray(i + Num_pre), .ExComment(i - 1 + Kosu_pre), i - 1 + Kosu_pre, TextBoxType.CommentType)
                Next

            End If
        End With

        ' The RTF arrays are set up again after the title and comment boxes have been filled.
        cPageAttribute.SetRTFArray()
        PageStripeVisible()

        'フラグをクリアする
        m_FlagDraw = False


        'アルバムの撮影日等の編集ボタンのEnabledを設定する
        m_AlbumForm.撮影日等の挿入削除ToolStripButton2EnabledChange()

        ' m_PictureFirstAdd and m_FlagDraw stay True only around the copy to the album temporary
        ' folder, and both are cleared directly after it.
        m_PictureFirstAdd = True

        'フラグをセットする
        m_FlagDraw = True
        Call FileCopyToAlbumTempFolder(templateWK)
        'フラグをクリアする
        m_FlagDraw = False

        m_PictureFirstAdd = False

        '2010.05.13ステータスバーの更新
        Call AlbumStatusStripRefresh()

        PictureChange()
        'フォーム状態
        If IsFormShown("frmAlbumThumbNail") Then
            ' The thumbnail detail is refreshed only when that form is open.
            frmAlbumThumbnail.picThumbNailDetailRefresh()
        End If
        '2010.09.06 見開き
        'pageviewbox1の再貼り付け
        Call RenewalPageView()  '2010.10.31
        '2010.11.26
        SetAlbumDirty()

        '２．０　アルバムフォームからサムネイルフォームを識別する

        If m_AlbumForm Is My.Forms.m_Thumbnail Then
            Thumbnail.Cursor = Cursors.Default
        Else
            frmAlbum.Cursor = Cursors.Default
        End If

        ' Reached after every step, including steps that failed under On Error Resume Next; only
        ' the dialog cancel path returns False.
        Return True
    End Function


End Module
End Namespace

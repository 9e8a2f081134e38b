' Holds album-module helpers for page navigation, character formatting of the album's text boxes,
' and bulk defaults for the style table tmStyle. ShowIndicatedPage turns a requested page into the
' left-page number m_PageNumL and redraws the album. AlbumCharFormatChange later reads m_PageNumL
' to decide which on-screen boxes to realign after it has rewritten the stored RTF arrays through
' RichTextCharFormat. SetRegularMamezuData fills default flags and then calls
' InitialSetMamezuAlighH, which borrows and restores tmPageInfo(1) to measure comment sizes. The
' remaining routines toggle toolbars, test or clear the clipboard, draw a group box border and
' count picture files.
Option Strict Off
Option Explicit On

Imports System.Drawing.Printing
Imports FreePhotomasterPro.NET.cAPIFunctions
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports System.Drawing
Imports System.IO
Namespace FreePhotomasterPro.NET
Partial Module cAlbum1

    ''' <summary>
    ''' Maps any page number to the left page of the view the current layout would show, then
    ''' optionally clears the selection and repaints. blnShow False only updates m_PageNumL, so a
    ''' caller can reposition without redrawing.
    ''' </summary>
    Public Sub ShowIndicatedPage(ByVal tmpPageNum As Integer, Optional ByVal blnReset As Boolean = True, Optional ByVal blnShow As Boolean = True)

        '指定ページを表示
        'blnReset : 選択枠リセット フラグ

        '中央の ページ表示
        If LayoutType = LayoutPage.SinglePage Then
            ' Single-page layout shows exactly the requested page.
            m_PageNumL = tmpPageNum
        ElseIf LayoutType = LayoutPage.Single_DoublePage Then
            '見開き１ページ配置モード
            If tmpPageNum Mod 2 = 1 Then
                ' In this mode odd pages sit on the left, so an odd request is already the left
                ' page.
                m_PageNumL = tmpPageNum
            Else
                ' An even page is the right half of its spread: asking for 4 sets the left page to
                ' 3.
                m_PageNumL = tmpPageNum - 1
            End If
        Else
            ' Spread layout with page 1 alone on the right: the left page is 0 for page 1, the
            ' total for the last page, and otherwise the even page of the pair.
            Select Case tmpPageNum
                ' Tested before the last-page case, so a one-page album still resolves to 0.
                Case 1
                    m_PageNumL = 0
                ' The last page stands alone as its own left page, whether odd or even.
                Case m_TotalpageNum
                    m_PageNumL = m_TotalpageNum
                Case Else
                    ' Middle pages pair as (even, odd): asking for 4 or 5 both set the left page
                    ' to 4.
                    If tmpPageNum Mod 2 = 0 Then
                        m_PageNumL = tmpPageNum
                    Else
                        m_PageNumL = tmpPageNum - 1
                    End If
            End Select
        End If

        ' The selection reset runs even when nothing is redrawn.
        If blnReset Then
            ReSetAlbumSelectedFlag()
        End If

        ' The order matters: the page attributes are read first so that LayoutChange and
        ' PictureRenewal work from the new page's spread settings.
        If blnShow Then

            'ページ見開き属性取得
            SetPageAttribute(m_AlbumForm)

            With m_AlbumForm

                .LayoutChange()

                '選択枠描画（左右両方）
                PictureRenewal()

                .MenuEnablePicHandle(0)

                .LabelPageNumShow(m_PageNumL, m_TotalpageNum)

                PagePanelRefresh()

                ' Records the page move as an undo/redo step for the current album tab.
                Call ReserveAlbumReDoUnDo(m_AlbumTabIndex, EnumAlbumReDoUnDoKind.MM_PageChange, 0, 0)

            End With

        End If

    End Sub

	''' <summary>
	''' Paints an etched 3D border for a group box with its caption cut out of the border line.
	''' </summary>
	Public Sub GroupBoxDraw3DStyle(ByVal GroupBox1 As System.Windows.Forms.GroupBox, ByVal g As System.Drawing.Graphics)
        Dim offset As Integer
        Dim textSize As SizeF
        Dim shadowBrush As Brush
        Dim lightBrush As Brush
        ' Set font offset value.
        offset = 0
        ' textSize stays at its default of zero when there is no caption, so the excluded
        ' rectangle below has no area.
        If GroupBox1.Text <> String.Empty Then
            ' Get actual size of string to be printed.

            textSize = g.MeasureString(GroupBox1.Text, GroupBox1.Font)
            If GroupBox1.Font.Bold = True Then
                ' A bold caption measures narrower than it draws, so the gap is widened by 10
                ' pixels.
                offset = 10
            End If
        End If
        ' 描画の準備をする

        ' テキストがない場合を考慮して条件分岐を追加
        Dim topOffset As Integer
        If GroupBox1.Text <> String.Empty Then
            ' The border starts at half the caption height so the line runs through the middle of
            ' the text: a caption 14 high puts the top edge at y = 7.
            topOffset = CInt(textSize.Height / 2)
        Else
            ' Without a caption the border is drawn 5 pixels down.
            topOffset = 5
        End If

        ' 描画
        g.ExcludeClip(New Rectangle(5, 0, CInt(textSize.Width + offset), CInt(textSize.Height)))
        ' ExcludeClip keeps the border from painting over the caption area at x = 5, so the
        ' caption must already be drawn or drawn later into that gap.
        ControlPaint.DrawBorder3D(g, 0, topOffset, GroupBox1.Width, GroupBox1.Height - topOffset, Border3DStyle.Etched)
    End Sub

	''' <summary>
	''' Writes the rule-line visibility and style into every tmStyle entry, across layout 0–3, sheet
	''' 0–5 and style 0–9.
	''' </summary>
	Public Sub SetAllLayoutKeisenShow(ByVal blnWk As Boolean, ByVal tmpStyle2 As Integer)
		'総てのレイアウトの罫線表示を設定する
		Dim c2 As Integer
		Dim c1 As Integer
		Dim c0 As Integer
		
		' A style outside 0–3 falls back to 0: passing 5 stores 0.
		If tmpStyle2 < 0 Or tmpStyle2 > 3 Then
			tmpStyle2 = 0
		End If
		
		' Any error ends the sub silently, and entries written before the error keep their new
		' values.
		On Error GoTo err_Renamed
		
		' The bounds here cover style indexes 0–9, while the other loops in this file reach only
		' 0–3 or 0–7.
		For c0 = 0 To 9
			For c1 = 0 To 3
				For c2 = 0 To 5
					tmStyle(c1, c2, c0).tmKeisenShow = blnWk
					tmStyle(c1, c2, c0).tmKeisenStyle2 = tmpStyle2
				Next c2
			Next c1
		Next c0
		
		Exit Sub
		
err_Renamed: 
		
	End Sub
	
	''' <summary>
	''' Same sweep as SetAllLayoutKeisenShow, but only for the margin-visibility flag.
	''' </summary>
	Public Sub SetAllLayoutYohakuShow(ByVal blnWk As Boolean)
		'総てのレイアウトの余白表示を設定する
		Dim c2 As Integer
		Dim c1 As Integer
		Dim c0 As Integer
		
		' An error stops the sweep silently and leaves the entries already written in place.
		On Error GoTo err_Renamed
		
		For c0 = 0 To 9
			For c1 = 0 To 3
				For c2 = 0 To 5
					tmStyle(c1, c2, c0).tmYohakuShow = blnWk
				Next c2
			Next c1
		Next c0
		
		Exit Sub
		
err_Renamed: 
		
		
	End Sub
	
	''' <summary>
	''' Returns True only when the clipboard holds one of three picture formats.
	''' </summary>
	Public Function ClipBoardDataExists() As Boolean
        Dim format(2) As Integer
		
		' An empty clipboard returns False without asking for a priority match.
		If mClipBoard.CountClipFormats > 0 Then
			format(0) = 14
			format(1) = CF_BITMAP
			format(2) = CF_METAFILEPICT
			' The three formats are passed as a priority list starting at format(0). The call
			' returns whichever listed format is available, and any of the three counts as picture
			' data.
			Select Case mClipBoard.GetPriorityClipboardFormat(format(0), 3)
				Case 14
					ClipBoardDataExists = True
				Case CF_BITMAP
					ClipBoardDataExists = True
				Case CF_METAFILEPICT
					ClipBoardDataExists = True
				Case Else
					ClipBoardDataExists = False
			End Select
		Else
			ClipBoardDataExists = False
		End If
	End Function
	
	''' <summary>
	''' Empties the system clipboard and reports success.
	''' </summary>
	Public Function ClipClear() As Boolean  '2006/05/22★
		Try
			My.Computer.Clipboard.Clear()
			ClipClear = True  '2006/05/22★
		Catch ex As Exception
			' The cursor is reset before the message box, because a wait cursor may still be set
			' when this is called mid-operation.
			m_AlbumForm.Cursor = Cursors.Default
            MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
			ClipClear = False  '2006/05/22★
		End Try
	End Function
	
    ''' <summary>
    ''' Reapplies one character attribute (colour, bold or underline) to every stored RTF text of
    ''' one kind, headers, footers, titles or comments. It only touches pages whose layout matches
    ''' PageNum, then realigns the text boxes currently on screen.
    ''' </summary>
    Public Sub AlbumCharFormatChange(ByVal PageNum As Integer, ByVal emFontFormat As FontSetting, ByVal nType As TextBoxType)
        'アルバム　文字属性変更

        Dim blnWkBold As Boolean
        Dim blnWkULine As Boolean
        Dim tmpRegColor As Integer
        Dim intRegColor As Integer
        Dim tmpRegULine As Boolean
        Dim tmpRegBold As Boolean
        Dim intTextPage As Integer
        Dim blnCommentReflect As Boolean
        Dim PageOfset As Integer
        Dim i As Integer

        ' A scratch rich text box is reloaded with each stored RTF in turn, so the formatting work
        ' never touches the visible boxes.
        Dim rtb As RichTextBoxEx = MakeRichTextBox1()
        Dim j As Integer
        ' The total picture count bounds the title and comment loops, which are indexed per
        ' picture rather than per page.
        Dim lngTotalKosu As Integer = cPageAttribute.GetTotalKosu(m_TotalpageNum)

        '2006.03.08↓
        m_AlbumForm.Cursor = Cursors.WaitCursor
        ' m_FlagText stays True for the whole update and is cleared both inside and after the Try,
        ' so an exception does not leave it set.
        m_FlagText = True
        '2006.03.08↑

        'アルバムテキストボックスの書式設定
        m_AlbumForm.Cursor = Cursors.WaitCursor
        Try
            Select Case nType
                ' Header and footer RTF is stored per page, so these branches loop 1 to
                ' m_TotalpageNum and compare layouts by that same page index.
                Case TextBoxType.HeaderType

                    'reDo/unDo変更書き込み
                    Call SetUnDoToolStripButtonText(EnumPHFTC.mm_TextHeader)

                    '選択ページの書式を取得
                    tmpRegBold = cPageAttribute.GetHeaderFontBold(PageNum)
                    ' The reference page's bold, underline and colour are passed to
                    ' RichTextCharFormat, which compares each character against them to decide
                    ' whether to rewrite.
                    tmpRegULine = cPageAttribute.GetHeaderULine(PageNum)
                    intRegColor = cPageAttribute.GetHeaderFontColor(PageNum) '2006.01.26.色追加

                    For intTextPage = 1 To m_TotalpageNum
                        ' Pages with empty stored text are skipped, because there is nothing to
                        ' reformat.
                        If RTFHeaderArray(intTextPage) <> String.Empty Then
                            'ch . If . End If追加 
                            rtb.Text = String.Empty
                            ' Text is cleared first so no earlier page's content survives in the
                            ' scratch box when the new RTF is loaded.
                            rtb.Rtf = RTFHeaderArray(intTextPage)

                            ' 書式を修正
                            With rtb

                                '2007.02.23↓　見開きレイアウトの対象外の解消不具合追加
                                '-------------------------------------------------------
                                If cPageAttribute.IsLayoutDifferent(PageNum, intTextPage) = False Then

                                    ' Only the variable for the chosen attribute is assigned here.
                                    ' The other two keep earlier or default values, which is
                                    ' harmless because RichTextCharFormat reads only the one
                                    ' matching emFontFormat.
                                    Select Case emFontFormat

                                        Case FontSetting.mm_FontColor
                                            'フォント色変更
                                            tmpRegColor = GetAlbumRGBColor(cPageAttribute.GetHeaderFontColor(i)) '2006.01.26.色追加
                                            '既存色の置き換え
                                        Case FontSetting.MM_FontBold
                                            '太字
                                            blnWkBold = cPageAttribute.GetHeaderFontBold(i)
                                        Case FontSetting.MM_FontULine
                                            '下線
                                            blnWkULine = cPageAttribute.GetHeaderULine(i)
                                    End Select

                                    '2007.02.23↑
                                    '-------------------------------------------------------

                                    RTFHeaderArray(intTextPage) = RichTextCharFormat(rtb, tmpRegColor, blnWkBold, blnWkULine, intRegColor, tmpRegBold, tmpRegULine, emFontFormat) '2006.01.26.色追加

                                End If 'EL0005.2007.02.23
                            End With '2007.02.16
                        End If
                    Next

                ' Comment RTF is stored per picture, so i maps each picture index to its page
                ' before the layout comparison.
                Case TextBoxType.CommentType

                    'reDo/unDo変更書き込み
                    Call SetUnDoToolStripButtonText(EnumPHFTC.mm_ExComment)

                    '選択ページの書式を取得
                    tmpRegBold = cPageAttribute.GetCommentFontBold(PageNum)
                    tmpRegULine = cPageAttribute.GetCommentULine(PageNum)
                    intRegColor = cPageAttribute.GetCommentFontColor(PageNum) '2006.01.26.色追加

                    'ダイアログボックスの文字設定を読み込み

                    For intTextPage = 1 To lngTotalKosu
                        If RTFCommentArray(intTextPage) <> String.Empty Then
                            'ch . If . End If追加 
                            rtb.Text = String.Empty
                            rtb.Rtf = RTFCommentArray(intTextPage)
                            ' Example: with pages holding 2 and 3 pictures, picture 4 maps to page
                            ' 2, and that page's layout and comment attributes are used.
                            i = cPageAttribute.GetPicPageNum(intTextPage) 'ch

                            ' 書式を修正

                            With rtb

                                '2007.02.23↓　見開きレイアウトの対象外の解消不具合追加
                                '-------------------------------------------------------
                                If cPageAttribute.IsLayoutDifferent(PageNum, i) = False Then

                                    Select Case emFontFormat

                                        Case FontSetting.mm_FontColor
                                            'フォント色変更
                                            tmpRegColor = GetAlbumRGBColor(cPageAttribute.GetCommentFontColor(i)) '2006.01.26.色追加
                                            '既存色の置き換え
                                        Case FontSetting.MM_FontBold
                                            '太字
                                            blnWkBold = cPageAttribute.GetCommentFontBold(i)
                                        Case FontSetting.MM_FontULine
                                            '下線
                                            blnWkULine = cPageAttribute.GetCommentULine(i)
                                    End Select

                                    '2007.02.23↑
                                    '-------------------------------------------------------

                                    RTFCommentArray(intTextPage) = RichTextCharFormat(rtb, tmpRegColor, blnWkBold, blnWkULine, intRegColor, tmpRegBold, tmpRegULine, emFontFormat) '2006.01.26.色追加

                                End If 'EL0010.2007.02.23
                            End With '2007.02.16
                        End If
                    Next

                ' Same per-picture handling as comments, using the title attributes and
                ' RTFTitleArray.
                Case TextBoxType.TitleType

                    'reDo/unDo変更書き込み
                    Call SetUnDoToolStripButtonText(EnumPHFTC.mm_ExTitle)

                    '選択ページの書式を取得
                    tmpRegBold = cPageAttribute.GetTitleFontBold(PageNum)
                    tmpRegULine = cPageAttribute.GetTitleULine(PageNum)
                    intRegColor = cPageAttribute.GetTitleFontColor(PageNum) '2006.01.26.色追加

                    'ダイアログボックスの文字設定を読み込み

                    For intTextPage = 1 To lngTotalKosu
                        If RTFTitleArray(intTextPage) <> String.Empty Then
                            'ch . If . End If追加 
                            rtb.Text = String.Empty
                            rtb.Rtf = RTFTitleArray(intTextPage)

                            ' 書式を修正

                            i = cPageAttribute.GetPicPageNum(intTextPage) 'ch
                            With rtb

                                '2007.02.23↓　見開きレイアウトの対象外の解消不具合追加
                                '-------------------------------------------------------
                                If cPageAttribute.IsLayoutDifferent(PageNum, i) = False Then

                                    Select Case emFontFormat

                                        Case FontSetting.mm_FontColor
                                            'フォント色変更
                                            tmpRegColor = GetAlbumRGBColor(cPageAttribute.GetTitleFontColor(i)) '2006.01.26.色追加
                                            '既存色の置き換え
                                        Case FontSetting.MM_FontBold
                                            '太字
                                            blnWkBold = cPageAttribute.GetTitleFontBold(i)
                                        Case FontSetting.MM_FontULine
                                            '下線
                                            blnWkULine = cPageAttribute.GetTitleULine(i)
                                    End Select

                                    ' The reformatted RTF replaces the stored text in place. Pages
                                    ' that failed the layout check keep their old RTF.
                                    RTFTitleArray(intTextPage) = RichTextCharFormat(rtb, tmpRegColor, blnWkBold, blnWkULine, intRegColor, tmpRegBold, tmpRegULine, emFontFormat) '2006.01.26.色追加

                                End If 'EL0015.2007.02.23
                            End With '2007.02.16
                        End If
                    Next

                ' Same per-page handling as headers, using the footer attributes and
                ' RTFFooterArray.
                Case TextBoxType.FooterType

                    'reDo/unDo変更書き込み
                    Call SetUnDoToolStripButtonText(EnumPHFTC.mm_TextFooter)

                    '選択ページの書式を取得
                    tmpRegBold = cPageAttribute.GetFooterFontBold(PageNum)
                    tmpRegULine = cPageAttribute.GetFooterULine(PageNum)
                    intRegColor = cPageAttribute.GetFooterFontColor(PageNum) '2006.01.26.色追加

                    For intTextPage = 1 To m_TotalpageNum
                        If RTFFooterArray(intTextPage) <> String.Empty Then
                            'ch . If . End If追加 
                            rtb.Text = String.Empty
                            rtb.Rtf = RTFFooterArray(intTextPage)

                            ' 書式を修正
                            With rtb

                                '2007.02.23↓　見開きレイアウトの対象外の解消不具合追加
                                '-------------------------------------------------------
                                If cPageAttribute.IsLayoutDifferent(PageNum, intTextPage) = False Then

                                    Select Case emFontFormat

                                        Case FontSetting.mm_FontColor
                                            'フォント色変更
                                            tmpRegColor = GetAlbumRGBColor(cPageAttribute.GetFooterFontColor(i)) '2006.01.26.色追加
                                            '既存色の置き換え
                                        Case FontSetting.MM_FontBold
                                            '太字
                                            blnWkBold = cPageAttribute.GetFooterFontBold(i)
                                        Case FontSetting.MM_FontULine
                                            '下線
                                            blnWkULine = cPageAttribute.GetFooterULine(i)
                                    End Select

                                    '2007.02.23↑
                                    '-------------------------------------------------------
                                    RTFFooterArray(intTextPage) = RichTextCharFormat(rtb, tmpRegColor, blnWkBold, blnWkULine, intRegColor, tmpRegBold, tmpRegULine, emFontFormat) '2006.01.26.色追加

                                End If 'EL0020.2007.02.23
                            End With '2007.02.16
                        End If
                    Next

            End Select

           
            '2006.03.08↓
            m_AlbumForm.Cursor = Cursors.Default
            '2006.03.08↑

            Dim intTotalCommentCount As Integer
            Dim OpCommentCount As Integer
            Dim intTotalTitleCount As Integer
            Dim lngCmmentTitlePicNum As Integer
            Dim pageW As Integer


            intTotalCommentCount = 0
            ' What follows works out which stored titles and comments feed which on-screen boxes
            ' for the current view, starting at left page m_PageNumL.
            OpCommentCount = cPageAttribute.GetKosu(m_PageNumL)

            ' In single-page view, pictures before this page are skipped using GetTotalKosu of the
            ' previous page, and boxes start at index 0.
            If LayoutType = LayoutPage.SinglePage Then
                intTotalTitleCount = cPageAttribute.GetTotalKosu(m_PageNumL - 1)
                lngCmmentTitlePicNum = m_PageNumL
                PageOfset = 0
                pageW = OpCommentCount
                i = 0
            Else
                intTotalCommentCount = cPageAttribute.GetKosu(m_PageNumL + 1)
                Select Case m_PageNumL
                    ' Left page 0 shows only the right page: boxes start after the left page's
                    ' count, and header/footer box 1 is used.
                    Case 0
                        intTotalTitleCount = 0
                        lngCmmentTitlePicNum = 1
                        blnCommentReflect = False
                        PageOfset = OpCommentCount
                        pageW = intTotalCommentCount
                        i = 1
                    ' The last page is shown alone on the left, so only its own pictures are
                    ' aligned.
                    Case m_TotalpageNum
                        intTotalTitleCount = cPageAttribute.GetTotalKosu(m_PageNumL - 1)
                        lngCmmentTitlePicNum = m_TotalpageNum
                        blnCommentReflect = False
                        PageOfset = 0
                        pageW = OpCommentCount
                        i = 0
                    ' A middle spread aligns both pages: with 3 pictures on the left and 2 on the
                    ' right, pageW is 5 and boxes 0–4 take titles base+1 to base+5.
                    Case Else
                        intTotalTitleCount = cPageAttribute.GetTotalKosu(m_PageNumL - 1)
                        lngCmmentTitlePicNum = m_PageNumL
                        blnCommentReflect = True
                        PageOfset = 0
                        pageW = (OpCommentCount + intTotalCommentCount)
                        i = 0
                End Select
            End If

            '2006.03.07☆'テキストデータ　位相チェック
            With m_AlbumForm

                ' The header box is realigned only if that page has headers switched on. Box i is
                ' 0 for a left page and 1 for the right-only opening view.
                If cPageAttribute.GetFlagHeader(lngCmmentTitlePicNum) = True Then

                    cDrawPicture.VerticalAlignment(HeaderArray(lngCmmentTitlePicNum), .TextHeader(i), i, TextBoxType.HeaderType, -1, True) '2006.06.07 

                End If

                If LayoutType <> LayoutPage.SinglePage Then
                    ' In a full spread the right page's header, page number + 1, goes into box 1.
                    If blnCommentReflect = True AndAlso cPageAttribute.GetFlagHeader(lngCmmentTitlePicNum + 1) = True Then

                        cDrawPicture.VerticalAlignment(HeaderArray(lngCmmentTitlePicNum + 1), .TextHeader(1), 1, TextBoxType.HeaderType, -1, True) '2006.06.07 

                    End If
                End If

                If cPageAttribute.GetFlagFooter(lngCmmentTitlePicNum) = True Then

                    cDrawPicture.VerticalAlignment(FooterArray(lngCmmentTitlePicNum), .TextFooter(i), i, TextBoxType.FooterType, -1, True) '2006.06.07 

                End If

                If LayoutType <> LayoutPage.SinglePage Then
                    If blnCommentReflect = True AndAlso cPageAttribute.GetFlagFooter(lngCmmentTitlePicNum + 1) = True Then

                        cDrawPicture.VerticalAlignment(FooterArray(lngCmmentTitlePicNum + 1), .TextFooter(1), 1, TextBoxType.FooterType, -1, True) '2006.06.07 


                    End If
                End If

                ' Each title at global index base + j goes to the box at j - 1 + PageOfset, so the
                ' opening view fills from the right page's first box.
                For j = 1 To pageW

                    cDrawPicture.VerticalAlignment(TitleArray((intTotalTitleCount + j)), .ExTitle((j - 1 + PageOfset)), j - 1 + PageOfset, TextBoxType.TitleType, -1, True) '2006.06.07 

                Next

                ' Comments use the same index mapping as titles but pass False as the last
                ' argument, unlike the header, footer and title calls.
                For j = 1 To pageW
                    cDrawPicture.VerticalAlignment(CommentArray((intTotalTitleCount + j)), .ExComment(j - 1 + PageOfset), j - 1 + PageOfset, TextBoxType.CommentType, -1, False) '2006.06.07 
                Next

            End With

            '2006.03.08↓
            m_FlagText = False
            '2006.03.08↑
        Catch ex As Exception
            ' Any failure is shown to the user. The flag reset, dirty mark and format-changed flag
            ' below still run.
            MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

        End Try

        '2006.03.08↓
        m_AlbumForm.Cursor = Cursors.Default
        ' The album is marked changed and m_FlagTextFormatChanged is set after every call,
        ' including one that changed no text.
        m_FlagText = False
        '2006.03.08↑

        '変更フラグセット
        SetAlbumDirty()

        '日時：2007/06/25-------------------
        m_FlagTextFormatChanged = True
        '---------------------------------

    End Sub

    '2012.02.19 ADD START
    Public Function RichTextCharFormat(ByVal RichTextBox1 As RichTextBoxEx, _
                                        ByVal emFontColor As Integer, _
                                       ByVal emFontBold As Boolean, _
                                       ByVal emFontULine As Boolean, _
                                       ByVal RegColor As Integer, _
                                       ByVal blnRegBold As Boolean, _
                                       ByVal blnRegULine As Boolean, _
                                       ByVal emFontFormat As FontSetting) As String

        ' Returns the RTF of RichTextBox1 with one attribute (colour, bold or underline) set
        ' across the whole text. It returns the RTF unchanged when no character differs from the
        ' reference page in the checked attributes.
        Dim tmpCharFormat As CharFormat
        ' f walks character positions. blnFlag becomes True as soon as one character shows a
        ' reason to apply the new format.
        Dim f As Integer
        Dim blnFlag As Boolean
        Dim strTmpRTF As String
        Dim retRTF As String
        Dim wkColor As Integer
        Dim strLen As Integer

        tmpCharFormat = New CharFormat
        blnFlag = False
        ' The reference colour is converted with GetAlbumRGBColor so it can be compared with the
        ' colour read from each character's RTF.
        wkColor = GetAlbumRGBColor(RegColor)


        strLen = RichTextBox1.Text.Length
        f = 0
        ' Do…Loop While runs once even for empty text. At f = 0 with no characters, the selection
        ' is empty, and the checks run on whatever RTF that yields.
        Do

            With RichTextBox1
                ' Selecting one character and reading SelectedRtf lets the cPictureShow and
                ' cPrintPreviewEx helpers inspect that character's own formatting.
                .SelectionStart = f
                .SelectionLength = 1
                strTmpRTF = .SelectedRtf
            End With

            Select Case emFontFormat
                ' When changing colour, the text counts as differing if any character's bold or
                ' underline differs from the reference page.
                Case FontSetting.mm_FontColor
                    ' A bold character on a non-bold reference page, or the reverse, sets the flag
                    ' and ends the scan.
                    If cPictureShow.IsFontBold(strTmpRTF) = True Then
                        '更新する
                        If blnRegBold = True Then
                            '何もしない
                        Else
                            blnFlag = True
                            Exit Do
                        End If
                    Else
                        If blnRegBold = True Then
                            '更新する
                            blnFlag = True
                            Exit Do
                        Else
                            '更新しない
                        End If
                    End If
                    ' The underline test mirrors the bold test: any mismatch with blnRegULine
                    ' triggers the update.
                    If cPictureShow.IsFontULine(strTmpRTF) = True Then
                        If blnRegULine = True Then

                        Else
                            blnFlag = True
                            Exit Do
                        End If
                    Else
                        If blnRegULine = True Then
                            blnFlag = True
                            Exit Do
                        Else

                        End If
                    End If

                ' When changing bold, the checks are colour first, then underline, and the first
                ' mismatch ends the scan.
                Case FontSetting.MM_FontBold
                    '以下何より色が異なるなら
                    '    c) の条件に同じフォントが含まれるだけで十分  '2007/02/06
                    If wkColor <> cPrintPreviewEx.GetFontColor(strTmpRTF) Then

                        blnFlag = True

                        Exit Do
                    End If
                    If cPictureShow.IsFontULine(strTmpRTF) = True Then
                        If blnRegULine = True Then
                            '何もしない

                        Else
                            blnFlag = True

                            Exit Do
                        End If
                    Else
                        If blnRegULine = True Then
                            '更新する
                            blnFlag = True

                            Exit Do
                        Else
                            '更新しない

                        End If
                    End If

                ' When changing underline, the checks are colour first, then bold.
                Case FontSetting.MM_FontULine
                    '以下何より色が異なるなら
                    '    c) の条件に同じフォントが含まれるだけで十分  '2007/02/06
                    If wkColor <> cPrintPreviewEx.GetFontColor(strTmpRTF) Then

                        blnFlag = True

                        Exit Do
                    End If


                    If cPictureShow.IsFontBold(strTmpRTF) = True Then
                        '更新する

                        If blnRegBold = True Then
                            '何もしない

                        Else
                            blnFlag = True

                            Exit Do
                        End If
                    Else
                        If blnRegBold = True Then
                            blnFlag = True

                            Exit Do

                        Else
                            '更新しない

                        End If
                    End If
            End Select
            f = f + 1
        Loop While f < strLen

        ' No mismatch in the attributes that were not chosen means the whole text already matches
        ' the reference, so the RTF is returned untouched.
        If blnFlag = False Then
            '変更なし
            RichTextCharFormat = RichTextBox1.Rtf
            Exit Function
        End If

        With RichTextBox1
            ' The caret is collapsed to position 0 before the format message is sent.
            .SelectionStart = 0
            .SelectionLength = 0

            ' cbSize must hold the marshalled structure size or the control rejects the message.
            tmpCharFormat.cbSize = Marshal.SizeOf(tmpCharFormat)
            ' dwEffects starts at 0, so with the bold or underline mask set, a False argument
            ' turns that effect off rather than leaving it alone.
            tmpCharFormat.dwEffects = 0

            Select Case emFontFormat
                Case FontSetting.mm_FontColor
                    ' Only the colour bit is in the mask, so crTextColor is applied and bold and
                    ' underline stay as they are.
                    tmpCharFormat.dwMask = CFM_COLOR
                    tmpCharFormat.crTextColor = emFontColor

                Case FontSetting.MM_FontBold
                    tmpCharFormat.dwMask = CFM_BOLD

                    If emFontBold = True Then
                        tmpCharFormat.dwEffects = CFE_BOLD
                    End If
                Case FontSetting.MM_FontULine
                    tmpCharFormat.dwMask = CFM_UNDERLINE

                    If emFontULine = True Then
                        tmpCharFormat.dwEffects = CFE_UNDERLINE
                    End If
            End Select

        End With

        ' The structure is sent straight to the control's window handle, with 4 as the flag
        ' argument, and the control's full RTF is then read back.
        SendMessageCharFormat(RichTextBox1.Handle.ToInt32, EM_SETCHARFORMAT, 4, tmpCharFormat)

        RichTextCharFormat = RichTextBox1.Rtf
    End Function
    '2012.02.19 ADD END

	
	Public Sub AlbumToolStripEnabled(ByVal blnWk As Boolean)

        ' Every failing line, for example a control that does not exist yet, is skipped and the
        ' rest still run.
        On Error Resume Next

        ' When the current album form is m_frmAlbum, the controls of both Thumbnail and frmAlbum
        ' are toggled. Otherwise only Thumbnail's are.
        If m_AlbumForm Is My.Forms.m_frmAlbum Then
            '見開きアルバム
            With My.Forms.Thumbnail

                .MenuStrip1.Enabled = blnWk
                .ToolStrip1.Enabled = blnWk
                .ToolStrip2.Enabled = blnWk
                .ToolStrip3.Enabled = blnWk
                .TabControl2.Enabled = blnWk
                .PanelSlideBar.Enabled = blnWk

                ' Refresh repaints each control right away, so the enabled or disabled look shows
                ' even while a long operation blocks the message loop.
                .MenuStrip1.Refresh()
                .ToolStrip1.Refresh()
                .ToolStrip2.Refresh()
                .ToolStrip3.Refresh()
                .TabControl2.Refresh()
                .PanelSlideBar.Refresh()

            End With

            ' frmAlbum's ToolStrip1 is left as it is in this branch, and only its other listed
            ' controls change.
            With My.Forms.frmAlbum

                .MenuStrip1.Enabled = blnWk
                .ToolStrip2.Enabled = blnWk
                .ToolStrip3.Enabled = blnWk
                .TabControl2.Enabled = blnWk
                .PanelSlideBar.Enabled = blnWk

                .MenuStrip1.Refresh()
                .ToolStrip2.Refresh()
                .ToolStrip3.Refresh()
                .TabControl2.Refresh()
                .PanelSlideBar.Refresh()

            End With

        Else
            With My.Forms.Thumbnail

                .MenuStrip1.Enabled = blnWk
                .ToolStrip1.Enabled = blnWk
                .ToolStrip2.Enabled = blnWk
                .ToolStrip3.Enabled = blnWk
                .TabControl2.Enabled = blnWk
                .PanelSlideBar.Enabled = blnWk

                .MenuStrip1.Refresh()
                .ToolStrip1.Refresh()
                .ToolStrip2.Refresh()
                .ToolStrip3.Refresh()
                .TabControl2.Refresh()
                .PanelSlideBar.Refresh()

            End With
        End If

    End Sub
	
	''' <summary>
	''' Returns Thumbnail's window handle when the current album form is m_Thumbnail, and frmAlbum's
	''' handle otherwise.
	''' </summary>
	Public Function GetAlbumHandle() As IntPtr
		If m_AlbumForm Is My.Forms.m_Thumbnail Then
            'アルバムフォームが通常の場合
            GetAlbumHandle = My.Forms.Thumbnail.Handle.ToInt32
        Else
            'アルバムフォームが見開きの場合
            GetAlbumHandle = My.Forms.frmAlbum.Handle.ToInt32
        End If
	End Function

    ''' <summary>
    ''' Resets the small-figure font and visibility defaults for style indexes 0–3 across all 4
    ''' layouts and 6 sheets, then derives their horizontal alignment. Indexes above 3 get no flag
    ''' defaults here.
    ''' </summary>
    Public Sub SetRegularMamezuData()
        '豆図の書式を標準に設定

        Dim IntLayout As Integer
        Dim intStyle1 As Integer
        Dim intStyle2 As Integer

        '標準環境設定
        For IntLayout = 0 To 3
            For intStyle1 = 0 To 5
                ' tmStyle1 0, tmStyle2 1, tmStyleColor 1 and show True are written identically for
                ' each of the four style blocks below.
                tmStyle(IntLayout, intStyle1, 0).tmMamezuFont.tmStyle1 = 0
            Next
        Next
        For IntLayout = 0 To 3
            For intStyle1 = 0 To 5
                tmStyle(IntLayout, intStyle1, 0).tmMamezuFont.tmStyle2 = 1
            Next
        Next
        For IntLayout = 0 To 3
            For intStyle1 = 0 To 5
                tmStyle(IntLayout, intStyle1, 0).tmMamezuFont.tmStyleColor = 1
            Next
        Next
        For IntLayout = 0 To 3
            For intStyle1 = 0 To 5
                tmStyle(IntLayout, intStyle1, 0).tmMamezuShow = True
            Next
        Next

        '標準設定
        For IntLayout = 0 To 3
            For intStyle1 = 0 To 5
                tmStyle(IntLayout, intStyle1, 1).tmMamezuFont.tmStyle1 = 0
            Next
        Next
        For IntLayout = 0 To 3
            For intStyle1 = 0 To 5
                tmStyle(IntLayout, intStyle1, 1).tmMamezuFont.tmStyle2 = 1
            Next
        Next
        For IntLayout = 0 To 3
            For intStyle1 = 0 To 5
                tmStyle(IntLayout, intStyle1, 1).tmMamezuFont.tmStyleColor = 1
            Next
        Next
        For IntLayout = 0 To 3
            For intStyle1 = 0 To 5
                tmStyle(IntLayout, intStyle1, 1).tmMamezuShow = True
            Next
        Next

        '実寸印刷標準設定
        For IntLayout = 0 To 3
            For intStyle1 = 0 To 5
                tmStyle(IntLayout, intStyle1, 2).tmMamezuFont.tmStyle1 = 0
            Next
        Next
        For IntLayout = 0 To 3
            For intStyle1 = 0 To 5
                tmStyle(IntLayout, intStyle1, 2).tmMamezuFont.tmStyle2 = 1
            Next
        Next
        For IntLayout = 0 To 3
            For intStyle1 = 0 To 5
                tmStyle(IntLayout, intStyle1, 2).tmMamezuFont.tmStyleColor = 1
            Next
        Next
        For IntLayout = 0 To 3
            For intStyle1 = 0 To 5
                tmStyle(IntLayout, intStyle1, 2).tmMamezuShow = True
            Next
        Next

        'A4設定
        For IntLayout = 0 To 3
            For intStyle1 = 0 To 5
                tmStyle(IntLayout, intStyle1, 3).tmMamezuFont.tmStyle1 = 0
            Next
        Next
        For IntLayout = 0 To 3
            For intStyle1 = 0 To 5
                tmStyle(IntLayout, intStyle1, 3).tmMamezuFont.tmStyle2 = 1
            Next
        Next
        For IntLayout = 0 To 3
            For intStyle1 = 0 To 5
                tmStyle(IntLayout, intStyle1, 3).tmMamezuFont.tmStyleColor = 1
            Next
        Next
        For IntLayout = 0 To 3
            For intStyle1 = 0 To 5
                tmStyle(IntLayout, intStyle1, 3).tmMamezuShow = True
            Next
        Next

        ' Runs last so the alignment is filled in after the flag defaults. It covers style indexes
        ' 0–7, more than the four reset above.
        InitialSetMamezuAlighH()

    End Sub

    ''' <summary>
    ''' For each layout, sheet and style, measures the comment area and stores tmAlignH = 2 when the
    ''' area is tall relative to its width, and 1 otherwise.
    ''' </summary>
    Private Sub InitialSetMamezuAlighH()
        'コメントのサイズにより、豆図を縦表示にするかどうかを初期設定

        Dim intLayout As Int16
        Dim intSheel As Int16
        Dim intStyle As Int16
        Dim LSize As SizeF
        Dim tmPageInfoBk As PageInfo
        Dim intKosu As Integer

        ' tmPageInfo(1) is overwritten inside the loop to drive GetAlbumCommentSize, so a copy is
        ' kept and put back at the end.
        tmPageInfoBk = tmPageInfo(1)

        For intStyle = 0 To 7

            'すべてのレイアウトパターンに対し
            For intLayout = 0 To 3
                For intSheel = 0 To 5

                    ' These three fields stand in for the page being measured, so the size call
                    ' sees each layout, sheet and style combination in turn.
                    With tmPageInfo(1)
                        .tmLayoutStyle = intLayout
                        .tmSelectedPicSheetNum = intSheel
                        .tmFlagSelectedPaper = intStyle
                    End With

                    '2016/01/30　ellipse GetAlbumCommentSize 関数使用
                    Select Case intStyle
                        ' Styles pair up by count: 0–1 use 0, 2–3 use 1, 4–5 use 2 and 6–7 use 3,
                        ' so style 5 measures with 2.
                        Case 0, 1
                            intKosu = 0
                        Case 2, 3
                            intKosu = 1
                        Case 4, 5
                            intKosu = 2
                        Case 6, 7
                            intKosu = 3
                    End Select
                    GetAlbumCommentSize(1, LSize, intKosu, True)

                    ' A zero width leaves tmAlignH unchanged and avoids dividing by zero.
                    If LSize.Width > 0 Then
                        ' Ratio ≥ 0.75 selects 2: an area 300 wide by 240 high gives 0.8, so 2.
                        ' One 300 by 200 gives about 0.67, so 1.
                        If LSize.Height / LSize.Width >= (3 / 4) Then
                            '豆図のサイズ調整したほうがよい
                            tmStyle(intLayout, intSheel, intStyle).tmMamezuFont.tmAlignH = 2
                        Else
                            '豆図はサイズ調整をせず、横表示にしたほうがよい
                            tmStyle(intLayout, intSheel, intStyle).tmMamezuFont.tmAlignH = 1
                        End If
                    End If

                Next
            Next
        Next

        ' Restores the page info that the measuring loop borrowed.
        tmPageInfo(1) = tmPageInfoBk

    End Sub

    ''' <summary>
    ''' Counts the pictures of album tab Index whose files still exist in that tab's temp data
    ''' folder. Missing files are not counted, so the result never exceeds the tab's total picture
    ''' count.
    ''' </summary>
    Private Function GetTotalPicNum(ByVal Index As Integer) As Integer
        '少なく見積もった画像数を返す（削除途中チェック用）

        Dim flg As Boolean
        Dim intKosu As Integer
        Dim intCount As Integer

        intCount = 0
        ' With a total of zero the loop body never runs and the result is 0.
        For intKosu = 1 To tempAlbumGetTotalKosu(Index, tempAlbumTotalpageNum(Index))
            ' The file name is appended directly to the folder path, so the stored folder path
            ' must already end in a separator for this lookup to hit.
            If File.Exists(tempAlbumTempDataFolderPath(Index) & tempAlbumPicArray(Index)(intKosu)) = True Then
                intCount = intCount + 1
            End If
        Next

        GetTotalPicNum = intCount
    End Function


End Module
End Namespace

' Switches the album between single, double and single-double page layouts, lays out the
' page-number labels, and appends line feeds to titles, headers and footers. AlbumPageChange sets
' cPublicVar.LayoutType, picks the visible left page and selected page, recomputes the total page
' count, then grows or trims the shared page and photo arrays in cPublicVar. When blnFlagShow is
' True it also redraws m_AlbumForm and records an undo step. The redraw path reaches
' LabelPageNumShow, which uses GetSpaceNum to decide how many blanks to leave in the label for the
' page-number text box. The three Attach routines each add one line feed to both the RTF store and
' the plain-text store of one item, then re-run vertical alignment.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
Partial Module cAlbum1

	' アルバムページのレイアウト切り替え
	Public Sub AlbumPageChange(ByVal tmpLayoutType As cPublicVar.LayoutPage, Optional ByVal CP As Boolean = False, Optional ByVal blnFlagShow As Boolean = True)
		
		Dim TT_TotalpageNum As Integer 'ページ数
		Dim OldTotalpageNum As Integer
		Dim TT_TotalKosu As Integer
		Dim i As Integer
		
		
		' Nothing is changed while the save/open flag is set, so the arrays resized below are not
		' touched during that operation.
		If m_FlagAlbumSaveOrOpenBusy Then
			Exit Sub
		End If
		
		
		' m_AlbumForm is either the thumbnail form or frmAlbum, and the same toolbar is selected
		' on whichever one hosts the album.
		If m_AlbumForm Is My.Forms.m_Thumbnail Then
			With Thumbnail
				.ToolStrip2.Select()
			End With
		Else
			With frmAlbum
				.ToolStrip2.Select()
			End With
		End If
		
		
		
        ' When shown, the zoom state is reset: ChangeIndex goes to 0, zoom-out is disabled, and
        ' enlarge and fit-all are enabled on both toolbars. LayoutType is set on every path, so it
        ' is current before DoDoublePage, UnDoDoublePage and SetToolStripForAlbumPageChange run.
        If blnFlagShow Then
            If m_AlbumForm Is My.Forms.m_Thumbnail Then
                With Thumbnail
                    .ChangeIndex = 0
                    .拡大ToolStripButton2.Enabled = True
                    .縮小ToolStripButton2.Enabled = False
                    .全体表示ToolStripButton2.Enabled = True

                    .拡大ToolStripButton3.Enabled = True
                    .縮小ToolStripButton3.Enabled = False
                    .全体表示ToolStripButton3.Enabled = True

                    .ToolStrip2.Refresh()
                    .ToolStrip3.Refresh()
                    ' 表示モード
                    cPublicVar.LayoutType = tmpLayoutType
                End With
            Else
                With frmAlbum
                    .ChangeIndex = 0
                    .拡大ToolStripButton2.Enabled = True
                    .縮小ToolStripButton2.Enabled = False
                    .全体表示ToolStripButton2.Enabled = True

                    .拡大ToolStripButton3.Enabled = True
                    .縮小ToolStripButton3.Enabled = False
                    .全体表示ToolStripButton3.Enabled = True

                    .ToolStrip2.Refresh()
                    .ToolStrip3.Refresh()
                    ' 表示モード
                    cPublicVar.LayoutType = tmpLayoutType
                End With
            End If

            SetToolStripForAlbumPageChange()

        Else
			' 表示モード
            cPublicVar.LayoutType = tmpLayoutType
        End If

		

        If tmpLayoutType = cPublicVar.LayoutPage.DoublePage Then
            DoDoublePage(blnFlagShow)
        Else
            UnDoDoublePage()
        End If
		
		
        ' The old total is kept so the array step below can tell whether pages were added, and how
        ' many photo slots already exist.
        OldTotalpageNum = cPublicVar.m_TotalpageNum
		' ページ番号の調整
		
		If CP = False Then
            ' With CP False the view resets to the start: the left page becomes 1 for single and
            ' single-double, 0 for double (its left slot lies before page 1), and page 1 is
            ' selected.
            If tmpLayoutType = cPublicVar.LayoutPage.SinglePage Then
                cPublicVar.m_PageNumL = 1
            ElseIf tmpLayoutType = cPublicVar.LayoutPage.Single_DoublePage Then
                cPublicVar.m_PageNumL = 1
            Else
                cPublicVar.m_PageNumL = 0 '
            End If
            cPublicVar.m_FlagPageSelected = True
            cPublicVar.m_SelectedPageNum = 1
        Else
			' ダブルページのときのみ
            If tmpLayoutType = cPublicVar.LayoutPage.DoublePage Then
                ' ページ数がシングルページのときは偶数に
                If cPublicVar.m_PageNumL Mod 2 = 1 Then
                    ' In double layout the left page must be even, so spreads are (0,1), (2,3),
                    ' (4,5); a left page of 5 becomes 4.
                    cPublicVar.m_PageNumL = cPublicVar.m_PageNumL - 1
                    If cPublicVar.m_PageNumL < 0 Then
                        cPublicVar.m_PageNumL = 0
                    End If
                End If
                ' ページ番号の修正
                If cPublicVar.m_SelectedPageNum <> cPublicVar.m_PageNumL And cPublicVar.m_SelectedPageNum <> cPublicVar.m_PageNumL + 1 Then
                    ' The selection is kept only if it is one of the two pages on screen;
                    ' otherwise it moves to the left page. For example, with left 4 and selected
                    ' 7, the selection becomes 4.
                    cPublicVar.m_SelectedPageNum = cPublicVar.m_PageNumL
                End If
                ' ページ番号が0の時 1に修正
                If cPublicVar.m_SelectedPageNum = 0 Then
                    ' Page 0 is the empty left half of the first spread, so a selection there is
                    ' moved to page 1.
                    cPublicVar.m_SelectedPageNum = 1
                End If
                cPublicVar.m_FlagPageSelected = True
                '
            Else
                ' With CP True but a layout other than double, the same reset as the CP False case
                ' applies.
                If tmpLayoutType = cPublicVar.LayoutPage.SinglePage Then
                    cPublicVar.m_PageNumL = 1
                ElseIf tmpLayoutType = cPublicVar.LayoutPage.Single_DoublePage Then
                    cPublicVar.m_PageNumL = 1
                Else
                    cPublicVar.m_PageNumL = 0 '
                End If
                cPublicVar.m_FlagPageSelected = True
                cPublicVar.m_SelectedPageNum = 1
            End If
        End If
		' ページ数の修正
        TT_TotalpageNum = GetSubstantialTotalPageNum()
        ' Double layout rounds the total up to even (7 becomes 8) so the last spread is full.
        ' Single-double turns a one-page album into two. Single keeps the count unchanged.
        If tmpLayoutType = cPublicVar.LayoutPage.DoublePage Then
            If TT_TotalpageNum Mod 2 = 1 Then
                TT_TotalpageNum = TT_TotalpageNum + 1
            End If
        ElseIf tmpLayoutType = cPublicVar.LayoutPage.Single_DoublePage Then
            If TT_TotalpageNum = 1 Then
                TT_TotalpageNum = 2
            End If
        End If


		'2013.1.27
        '
        cPublicVar.m_TotalpageNum = TT_TotalpageNum
        ' アルバムのページ数 + m_IniPhotoKosu (2 <-> m_HenshuuArea + m_IniPhotoKosu)
        If cPublicVar.m_TotalpageNum > OldTotalpageNum Then
            ' On growth, AddArraySizeWithPageInfo extends the arrays from the old page count and
            ' old photo count.
            AddArraySizeWithPageInfo(cPublicVar.m_TotalpageNum, OldTotalpageNum, cPageAttribute.GetTotalKosu(OldTotalpageNum))

        Else
            ' Otherwise every array is ReDim Preserve'd to the new size. Page-indexed arrays get
            ' upper bound m_TotalpageNum, and photo-indexed arrays get upper bound GetTotalKosu of
            ' the new total, which drops the trailing entries.
            ReDim Preserve cPublicVar.tmPageInfo(cPublicVar.m_TotalpageNum)
            '
            TT_TotalKosu = cPageAttribute.GetTotalKosu(cPublicVar.m_TotalpageNum)
            '
            ReDim Preserve cPublicVar.HeaderArray(cPublicVar.m_TotalpageNum)
            ReDim Preserve cPublicVar.FooterArray(cPublicVar.m_TotalpageNum)
            '
            ReDim Preserve cPublicVar.RTFHeaderArray(cPublicVar.m_TotalpageNum) '
            ReDim Preserve cPublicVar.RTFFooterArray(cPublicVar.m_TotalpageNum) '
            '
            ReDim Preserve cPublicVar.PicArray(TT_TotalKosu) '〜 m_TotalKosu
            '
            ReDim Preserve cPublicVar.TitleArray(TT_TotalKosu)
            ReDim Preserve cPublicVar.CommentArray(TT_TotalKosu)
        End If
		' オブジェクトサイズと位置の再設定
		SetAlbumObjectArray()
		' 新しく入る文字のフォント配列の再構築
		cPageAttribute.SetRTFArray()

        ' The redraw order is: clear selection flags, apply page attributes, relayout, rebuild
        ' page marks, refresh thumbnails, show page numbers, update the menus, then store an
        ' MM_AlbumShowMode undo entry.
        If blnFlagShow Then
            ReSetAlbumSelectedFlag()
            SetPageAttribute(m_AlbumForm)
            ' ページ数、ページ表示方向が変わったときの処理
            m_AlbumForm.LayoutChange()
            ' ダブルページページ数変化に伴う、マークの再構成(変数に読み込み)
            m_AlbumForm.CreatePicPageView_Arrange()
            '' サムネイル
            PictureRenewal()
            ' ページ番号
            m_AlbumForm.LabelPageNumShow(cPublicVar.m_PageNumL, cPublicVar.m_TotalpageNum)
            ' 表示モード　メニュー項目の可能/不能 制御
            m_AlbumForm.MenuEnablePageHandle()
            '20130712
            ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_AlbumShowMode, 0, 0)
        End If
    End Sub

    ''' <summary>
    ''' Returns one more than the number of "1" digits after "〈 " needed to exceed the left
    ''' page-number box width plus 20, measured in the label's font. For example, if "〈 111" is the
    ''' first string that is too wide, Kosu is 3 and the result is 4. Any exception yields 0.
    ''' </summary>
    Public Function GetSpaceNum() As Integer
		
		Dim PageNumFontName As String
		Dim PageNumFontSize As Single
		Dim Kosu As Integer
		Dim PageNumLong As Integer
		Dim g As System.Drawing.Graphics 'キャンバスを表すGraphicsオブジェクト
        Dim ret As System.Drawing.SizeF 'MeasureStringあ加え
        Dim TargetString As String
        Dim myFont As Font '描画に使用するフォントの指定
		
		Try
			
			
			PageNumFontName = m_AlbumForm.LabelPageNum(0).Font.Name
			PageNumFontSize = m_AlbumForm.LabelPageNum(0).Font.Size
			
			myFont = New System.Drawing.Font(PageNumFontName, PageNumFontSize, System.Drawing.FontStyle.Regular)
			'フォームのCreateGraphicsメソッドを呼び出し、
			'キャンバスを表すGraphicsオブジェクトを取得する
			Kosu = 0
            ' The width limit is the text box width plus 20 pixels, measured against the label.
            PageNumLong = m_AlbumForm.txtLeftPageNum.Width + 20 ' 半分までは使える 2009.1.26
            g = m_AlbumForm.LabelPageNum(0).CreateGraphics()
			' Each pass adds one digit, so the measured width keeps growing until it passes the
			' limit.
			Do 
				Kosu = Kosu + 1
                TargetString = "〈 " & New String("1"c, Kosu)
                ' 幅
                ret = g.MeasureString(TargetString, myFont)
				If ret.Width > PageNumLong Then
					Exit Do
				End If
			Loop 
			
			
			' 開放
			myFont.Dispose()
			g.Dispose()
			GetSpaceNum = Kosu + 1
		Catch 
			'例外が発生したときの処理
			GetSpaceNum = 0
		End Try
		
		
	End Function
	
	
	
	''' <summary>
	''' Shows each page number as a label reading "〈 &lt;blanks&gt;/total 〉" with a text box holding
	''' the current page number.
	''' </summary>
	Public Sub LabelPageNumShow(ByVal tmpPageNum As Integer, ByVal tmpTotalpageNum As Integer)
		
		Dim PageNumFontName As String
		Dim PageNumFontSize As Single
		Dim SpaceNum As Integer
		Dim g As System.Drawing.Graphics 'キャンバスを表すGraphicsオブジェクト
        Dim ret As System.Drawing.SizeF 'MeasureStringあ加え
        Dim TargetString As String
        Dim myFont As Font '描画に使用するフォントの指定


        ' Only the left controls are required in single layout; the right controls are checked
        ' only for the two-page layouts.
        If m_AlbumForm.LabelPageNum(0) Is Nothing Then Exit Sub
        If m_AlbumForm.txtLeftPageNum Is Nothing Then Exit Sub

		If cPublicVar.LayoutType <> cPublicVar.LayoutPage.SinglePage Then
			If m_AlbumForm.LabelPageNum(1) Is Nothing Then Exit Sub
			If m_AlbumForm.txtRightPageNum Is Nothing Then Exit Sub
		End If
		
		Try
			SpaceNum = GetSpaceNum()
			' A result of 0 means measuring failed in GetSpaceNum, so the labels are left as they
			' are.
			If SpaceNum = 0 Then Exit Sub
			
			PageNumFontName = m_AlbumForm.LabelPageNum(0).Font.Name
			PageNumFontSize = m_AlbumForm.LabelPageNum(0).Font.Size
			
			
			myFont = New System.Drawing.Font(PageNumFontName, PageNumFontSize, System.Drawing.FontStyle.Regular)
			'フォームのCreateGraphicsメソッドを呼び出し、
			'キャンバスを表すGraphicsオブジェクトを取得する
			
			g = m_AlbumForm.LabelPageNum(0).CreateGraphics()
			
			' The width is measured with "1" digits in place of the blanks, so each label is as
			' wide as the digits it reserves room for, not as wide as the narrower spaces.
			ret = g.MeasureString("〈 " & New String("1"c, SpaceNum) & "/" & tmpTotalpageNum.ToString() & " 〉", myFont)
			
            With m_AlbumForm
                ' The left side is updated only for pages 1 to total. A double-layout left page of
                ' 0 leaves it unchanged.
                If tmpPageNum >= 1 And tmpPageNum <= cPublicVar.m_TotalpageNum Then '
                    '左ペーーージ
                    .LabelPageNum(0).Width = ret.Width
                    .LabelPageNum(0).Text = "〈 " & New String(" "c, SpaceNum) & "/" & tmpTotalpageNum.ToString() & " 〉"
                    .LabelPageNum(0).Visible = True
                    .LabelPageNum(0).Refresh()
                    '
                    .txtLeftPageNum.Text = tmpPageNum.ToString()
                    .txtLeftPageNum.Visible = True
                    .txtLeftPageNum.Refresh()
                End If
                ' In double or single-double layout, the right side shows page tmpPageNum + 1 when
                ' that page is within 1 to total. For example, a double-layout left page of 0
                ' shows 1 on the right.
                If cPublicVar.LayoutType = cPublicVar.LayoutPage.DoublePage Or cPublicVar.LayoutType = cPublicVar.LayoutPage.Single_DoublePage Then
                    '右人ページ
                    If tmpPageNum + 1 >= 1 And tmpPageNum + 1 <= cPublicVar.m_TotalpageNum Then '
                        If Not (cPublicVar.LayoutType = cPublicVar.LayoutPage.DoublePage And tmpPageNum = cPublicVar.m_TotalpageNum) Then
                            .LabelPageNum(1).Width = ret.Width
                            .LabelPageNum(1).Text = "〈 " & New String(" "c, SpaceNum) & "/" & tmpTotalpageNum.ToString() & " 〉"
                            .LabelPageNum(1).Visible = True
                            .LabelPageNum(1).Refresh()
                            '
                            .txtRightPageNum.Text = (tmpPageNum + 1).ToString()
                            .txtRightPageNum.Visible = True
                            .txtRightPageNum.Refresh()
                        End If
                    End If
                End If

                ' The slide buttons are updated whichever labels were changed.
                .SetPageSlideButton()

            End With
            ' 開放
			myFont.Dispose()
			g.Dispose()
			
		Catch 
			'例外が発生したときの処理
		End Try
		
	End Sub
	
	
	' 1行あたりの幅を求める 2点リーダー用
	Public Function GetLfKosu(ByVal strText As String) As Integer
		
		Dim i As Integer
		Dim strWk As String
		Dim lfKosu As Integer
		
		lfKosu = 0
		GetLfKosu = 0
		
		'
		If strText = String.Empty Then
			GetLfKosu = 0
			Exit Function
		Else
			' Counts vbLf characters one at a time. "a" & vbLf & "b" & vbLf gives 2, a CR-LF pair
			' counts once, and an empty string returns 0 early.
			For i = 0 To strText.Length - 1
				strWk = strText.Substring(i, 1)
				If strWk = vbLf Then
					lfKosu = lfKosu + 1
				End If
			Next 
		End If
		
		GetLfKosu = lfKosu
		
	End Function
	
	' 手動改行分の高さを得るためのテキストの追加
	' 一番下の方（アルバムの段組み第1列下）に追加していく 2013.6.11
    Public Sub AttachTitleLastVBLF(ByVal PicNum As Integer, ByVal ExTitle As RichTextBoxEx)

        Dim i As Integer
        Dim j As Integer
        Dim ALINE As Integer
        Dim RTFTitle As String
        Dim tmpExTitleFont As String
        Dim tmpExTitleAlignH As Integer
        Dim AttachVBLFKosu As Integer

        ' tag : 何行割り当てられていることをあらわしている
        AttachVBLFKosu = ExTitle.Tag

        ' 必要な改行分の文の追加
        Dim txtAttachWork As RichTextBoxEx
        ' The new line is added in a separate hidden box from MakeRichTextBox1, so the visible
        ' title box is not edited directly.
        txtAttachWork = MakeRichTextBox1()

        ' タイトル

        RTFTitle = RTFTitleArray(PicNum)
        If RTFTitle <> vbNullString Then
            With txtAttachWork
                ' The box is set to the title size of the photo's page before the RTF is loaded.
                .Font = New System.Drawing.Font(.Font.Name, CSng(GetTitleFontSize(GetPicPageNum(PicNum))), .Font.Style) '
                .Visible = False
                .Rtf = RTFTitle
                ' RTFTitle.Length includes RTF markup, so it is never less than the plain text
                ' length and points at the end of the text.
                .SelectionStart = RTFTitle.Length     'カーソル位置を文字列の最後へ
                .SelectionLength = 0    '選択を解絨数
                .SelectedText = vbLf '実際の選択を文字で置き換え
                ' 右端のスペースを白抜き改行文字に置き換える 一つでいいような気がする
                SetRichTextSelFontAttri(txtAttachWork, GetFontNameArray(GetTitleFontName(GetPicPageNum(PicNum))), GetTitleFontSize(GetPicPageNum(PicNum)), GetTitleAlignH(GetPicPageNum(PicNum)), False)
                '
                ' 行間を戻す
                SetLineSpace(txtAttachWork, 1, TextBoxType.TitleType)


                ' The edited RTF, after DeleteSecondFont, replaces the stored RTF title. This
                ' happens only when a stored RTF title exists.
                RTFTitleArray(PicNum) = DeleteSecondFont(.Rtf)

            End With
        End If
		
		' 文の追加
		If TitleArray(PicNum) <> vbNullString Then
			' The plain-text title always gains the line feed; an empty title becomes just vbLf.
			TitleArray(PicNum) = TitleArray(PicNum) & vbLf
		Else
			TitleArray(PicNum) = vbLf
		End If
		
		' 垂直中央か下付けにする場合は再設定を行う
        VerticalAlignment(TitleArray(PicNum), ExTitle, AttachVBLFKosu, cPublicVar.TextBoxType.TitleType, -1, True)
		
		' カーソル位置設定
		ExTitle.SelectionStart = Len(ExTitle.Text)
		
	End Sub
	
	' 必要な改行分の文の追加
	' 一番下の方（アルバムの段組み第1列下）に追加していく 2013.6.11
	Public Sub AttachHeaderLastVBLF(ByVal PageNum As Integer, ByVal TextHeader As RichTextBoxEx)
		
		Dim i As Integer
		Dim j As Integer
		Dim ALINE As Integer
		Dim RTFHeader As String
		Dim tmpExHeaderFont As String
		Dim tmpExHeaderAlignH As Integer
		Dim AttachVBLFKosu As Integer
        Dim StartOBJ As Integer
		
		' tag : 何行割り当てられていることをあらわしている
		AttachVBLFKosu = TextHeader.Tag
		
		'
		Dim txtAttachWork As RichTextBoxEx
		' Same steps as the title routine, but keyed by page number and using the page's header
		' font, size and alignment.
		txtAttachWork = MakeRichTextBox1()

        ' ヘッダー

        RTFHeader = RTFHeaderArray(PageNum)

        If RTFHeader <> vbNullString Then
            With txtAttachWork
                .Font = New System.Drawing.Font(.Font.Name, CSng(GetHeaderFontSize(PageNum)), .Font.Style) '
                .Visible = False
                .Rtf = RTFHeader
                .SelectionStart = RTFHeader.Length     'カーソル位置を文字列の最後へ
                .SelectionLength = 0    '選択を解絨数
                .SelectedText = vbLf '実際の選択を文字で置き換え
                ' 右端のスペースを白抜き改行文字に置き換える 一つでいいような気がする

                SetRichTextSelFontAttri(txtAttachWork, GetFontNameArray(GetHeaderFontName(PageNum)), GetHeaderFontSize(PageNum), GetHeaderAlignH(PageNum), False)
                '
                ' 行間を戻す
                SetLineSpace(txtAttachWork, 1, TextBoxType.HeaderType)
                ' The stored RTF header is replaced only when one existed; the plain-text header
                ' below is always extended.
                RTFHeaderArray(PageNum) = DeleteSecondFont(.Rtf)

            End With
        End If
		
		
		' 文の追加
		If HeaderArray(PageNum) <> vbNullString Then
			' An empty header becomes just vbLf, so the plain text and the RTF both end with the
			' new line.
			HeaderArray(PageNum) = HeaderArray(PageNum) & vbLf
		Else
			HeaderArray(PageNum) = vbLf
		End If

        
		
		' 垂直中央か下付けにする場合は再設定を行う
        VerticalAlignment(HeaderArray(PageNum), TextHeader, AttachVBLFKosu, cPublicVar.TextBoxType.HeaderType, -1, True)
		
		' カーソル位置設定
		TextHeader.SelectionStart = Len(TextHeader.Text)
		
		
	End Sub

    ' 必要な改行分の文の追加
    ' 一番下の方（アルバムの段組み第1列下）に追加していく 2013.6.11
    Public Sub AttachFooterLastVBLF(ByVal PageNum As Integer, ByVal TextFooter As RichTextBoxEx)

        Dim i As Integer
        Dim j As Integer
        Dim ALINE As Integer
        Dim RTFFooter As String
        Dim tmpExFooterFont As String
        Dim tmpExFooterAlignH As Integer
        Dim AttachVBLFKosu As Integer
        Dim StartOBJ As Integer

        ' tag : 何行割り当てられていることをあらわしている
        AttachVBLFKosu = TextFooter.Tag

        '
        Dim txtAttachWork As RichTextBoxEx
        ' Footer version of the same steps, keyed by page number with the page's footer font, size
        ' and alignment.
        txtAttachWork = MakeRichTextBox1()


        ' フッター

        RTFFooter = RTFFooterArray(PageNum)
        If RTFFooter <> vbNullString Then
            With txtAttachWork
                .Font = New System.Drawing.Font(.Font.Name, CSng(GetFooterFontSize(PageNum)), .Font.Style)  '
                .Visible = False
                .Rtf = RTFFooter
                .SelectionStart = RTFFooter.Length     'カーソル位置を文字列の最後へ
                .SelectionLength = 0    '選択を解絨数
                .SelectedText = vbLf '実際の選択を文字で置き換え
                ' 右端のスペースを白抜き改行文字に置き換える 一つでいいような気がする


                SetRichTextSelFontAttri(txtAttachWork, GetFontNameArray(GetFooterFontName(PageNum)), GetFooterFontSize(PageNum), GetFooterAlignH(PageNum), False)
                '
                ' 行間を戻す
                SetLineSpace(txtAttachWork, 1, TextBoxType.FooterType)
                ' DeleteSecondFont is applied to the edited RTF before it replaces the stored
                ' footer.
                RTFFooterArray(PageNum) = DeleteSecondFont(.Rtf)

            End With
        End If

        ' 文の追加
        If FooterArray(PageNum) <> vbNullString Then
            ' The plain-text footer always gains one line feed, and an empty footer becomes vbLf.
            ' VerticalAlignment then re-lays it out.
            FooterArray(PageNum) = FooterArray(PageNum) & vbLf
        Else
            FooterArray(PageNum) = vbLf
        End If

        ' 垂直中央か下付けにする場合は再設定を行う
        VerticalAlignment(FooterArray(PageNum), TextFooter, AttachVBLFKosu, cPublicVar.TextBoxType.FooterType, -1, True)

        ' カーソル位置設定
        TextFooter.SelectionStart = Len(TextFooter.Text)


    End Sub

End Module
End Namespace

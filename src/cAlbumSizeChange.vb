' Grows, auto-fits and shows or hides the title, header, footer and comment bands of the album
' page layout, then resizes the page's objects to fit. Each operation reads a page's layout style,
' selected picture-sheet number and paper flag from tmPageInfo, and edits the tmStyle entry for
' that triple, so the edit reaches every page that uses the same triple. Height changes take
' picture and Mamezu size snapshots before and after the change. They restore the old height when
' IsLayoutValid rejects the new one, and otherwise pass both snapshots to ObjectSizeAdjustByPage
' for pages 1 to m_TotalpageNum. The visible spread is m_PageNumL and m_PageNumL + 1, and most
' paths end by re-laying out m_AlbumForm, calling PictureRenewal and reserving an undo step.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
Module cAlbumSizeChange
	
	'タイトル・ヘッダー・フッターストリングス
	Private Const emLineSpaceHeaderFooter As Single = 0.3 'タイトル・ヘッダー・フッター　行間
	''' <summary>
	''' Zero spacing, so an auto-fitted header or footer height is just the character height times
	''' the line count.
	''' </summary>
	Private Const emOptimizedLineSpaceHeaderFooter As Single = 0#  '自動最適化で使用
	
	
	'タイトルの文字数によるタイトルの縦高さが小さい場合の調整関数
	Public Sub ExTitleEnterKey(ByVal ExTitle As RichTextBoxEx)
		Dim TmpPageNum As Integer
		'選択されているピクチャからページナンバーを取得
		TmpPageNum = GetPicPageNum(m_SelectedPicNum)
		
		' Acts only when the selected picture's page is on the visible spread; otherwise neither
		' the height nor the caret is touched.
		If TmpPageNum = m_PageNumL Or TmpPageNum = m_PageNumL + 1 Then
			' Grows the title by one line per call, so a title that is several lines short needs
			' several calls to catch up.
			If IsTitleHeightSmall((TmpPageNum), ExTitle.Text) = True Then
				'タイトル縦幅の調整
				TitleHeightChange(ExTitle.Text)
			End If
			

			'タイトル後ろにカーソルを集める
			ExTitle.SelectionStart = ExTitle.TextLength
			' Puts the caret at the end with nothing selected, then gives the box focus again
			' after any relayout.
			ExTitle.SelectionLength = 0
			ExTitle.Select()
		End If
		
	End Sub
	
	'ヘッダーの文字数によるヘッダーの縦高さが小さい場合の調整関数
	Public Sub TextHeaderEnterKey(ByVal TextHeader As RichTextBoxEx)
		Dim FlagPage As Integer
		Dim tmpPageNum As Integer
		
		' Tag chooses the page: 0 means the left page and any other value the right page.
		' CInt(Nothing) is 0, so a box with no Tag counts as the left page.
		FlagPage = CInt(TextHeader.Tag)
		If FlagPage = 0 Then
			tmpPageNum = m_PageNumL
		Else
			tmpPageNum = m_PageNumL + 1
		End If
		
		' When the header band is too small for the current text, it grows by exactly one line.
		If IsHeaderHeightSmall(tmpPageNum, TextHeader.Text) = True Then
			'ヘッダー縦幅の調整
			HeaderHeightChange(TextHeader.Text, FlagPage)
		End If
		
		'ヘッダー後ろにカーソルを集める
		TextHeader.SelectionStart = TextHeader.TextLength
		TextHeader.SelectionLength = 0
		TextHeader.Select()
		
	End Sub
	
	'フッターの文字数によるフッターの縦高さが小さい場合の調整関数
	Public Sub TextFooterEnterKey(ByVal TextFooter As RichTextBoxEx)
		Dim FlagPage As Integer
		Dim tmpPageNum As Integer
	
		' Same page selection as the header: 0 means the left page, anything else the right page.
		FlagPage = CInt(TextFooter.Tag)
		If FlagPage = 0 Then
			tmpPageNum = m_PageNumL
		Else
			tmpPageNum = m_PageNumL + 1
		End If
		
		If IsFooterHeightSmall(tmpPageNum, TextFooter.Text) = True Then
			'フッター縦幅の調整
			FooterHeightChange(TextFooter.Text, FlagPage)
		End If
		
		'フッター後ろにカーソルを集める
		TextFooter.SelectionStart = TextFooter.TextLength
		TextFooter.SelectionLength = 0
		TextFooter.Select()
		
	End Sub
	
	
	'タイトルの縦高さを変えた時の関数
	Public Sub TitleHeightChange(ByVal strText As String)
		Dim LayoutStyle As Integer
		Dim PicNum, FlagPaper As Integer
		Dim OldTitleH As Integer
		Dim tmTitleCharHeight As Object
		Dim TmpTitleSingleH As Single
		Dim TmpTitleIntH As Integer
		
		Dim TmpMamezuRealSize As SizeF
		Dim TmpPicRealSize As SizeF
		Dim TmpMamezuRealSize2 As SizeF
		Dim TmpPicRealSize2 As SizeF
		Dim tmpPageNum As Integer
		
		' Any exception ends the routine silently, and a title height written before the failure
		' stays in tmStyle.
		Try
			' The page comes from the selected picture, not from strText.
			tmpPageNum = GetPicPageNum(m_SelectedPicNum)
			With tmPageInfo(tmpPageNum)
				LayoutStyle = .tmLayoutStyle
				PicNum = .tmSelectedPicSheetNum
				FlagPaper = .tmFlagSelectedPaper
			End With
			
			' Snapshot of the sizes before the change, used as the "old" sizes for
			' ObjectSizeAdjustByPage.
			GetAlbumPictureSize(tmpPageNum, TmpPicRealSize, m_FlagPaperSize, True)
			GetMamezuRealSize(tmpPageNum, TmpMamezuRealSize, m_FlagPaperSize)
			tmTitleCharHeight = GetTitleCharHeight(tmpPageNum) 'タイトル数に応じた文字の高さ
			OldTitleH = tmStyle(LayoutStyle, PicNum, FlagPaper).tmTitleH
			' tmTitleCharHeight is an Object, so this addition is late-bound under Option Strict
			' Off. Example: a height of 40 with a character height of 12.5 gives 40 + 12.5 + 2 =
			' 54.5, which GetRoundedUp turns into the stored integer.
			TmpTitleSingleH = tmStyle(LayoutStyle, PicNum, FlagPaper).tmTitleH + tmTitleCharHeight + 2 '2はtitle描画時の上下の分
			TmpTitleIntH = GetRoundedUp(TmpTitleSingleH)
			tmStyle(LayoutStyle, PicNum, FlagPaper).tmTitleH = TmpTitleIntH
			
			'レイアウトの状態チェック
			If Not IsLayoutValid(tmpPageNum) Then
				'リストアしてリターン
				tmStyle(LayoutStyle, PicNum, FlagPaper).tmTitleH = OldTitleH
				Exit Sub
			End If
			
			' The after-change snapshot. ObjectSizeAdjustByPage gets the new and old picture
			' sizes, then the new and old Mamezu sizes, for every page, along with this page's
			' info.
			GetAlbumPictureSize(tmpPageNum, TmpPicRealSize2, m_FlagPaperSize, True)
			GetMamezuRealSize(tmpPageNum, TmpMamezuRealSize2, m_FlagPaperSize)
			ObjectSizeAdjustByPage(1, m_TotalpageNum, TmpPicRealSize2, TmpPicRealSize, TmpMamezuRealSize2, TmpMamezuRealSize, tmPageInfo(tmpPageNum))
			'レイアウト
			LayoutChange()
			
		Catch
		End Try
	End Sub
	
	
	' frmAlbum の LayoutChange(CP)：アルバムフォームのページを組み直すだけ（描き直しと元に戻すの予約はしない）
	Public Sub LayoutChange(ByVal CP As Boolean)
		' Only re-lays out the form pages. Unlike the private overload, it does no PictureRenewal
		' and reserves no undo step.
		m_AlbumForm.LayoutChange(CP)
	End Sub

	'レイアウト
	Private Sub LayoutChange()
		'レイアウトChangeの始まり
		m_AlbumForm.FlagLayoutChange = False
		' For the duration of the form's relayout, FlagLayoutChange is cleared and m_FlagText is
		' set; both are restored before the redraw.
		m_FlagText = True
		m_AlbumForm.LayoutChange(False)
		m_FlagText = False
		m_AlbumForm.FlagLayoutChange = True
		PictureRenewal()
		' Records the step as MM_LayoutSetting. This path does not call SetAlbumDirty.
		ReserveAlbumReDoUnDo(m_AlbumTabIndex, EnumAlbumReDoUnDoKind.MM_LayoutSetting, 0, 0)
		'レイアウトChangeの終り
	End Sub
	
	'自動最適化ヘッダーヘイト取得
	Public Function CalcOptimizedHeaderHeight(ByVal tmpPageNum As Integer) As Integer
		
		Dim i As Integer
		Dim tmpHeight As Integer
		Dim OptiHeadHeight As Integer
		Dim LayoutStyle As Integer
		Dim PicNum, FlagPaper As Integer
		Dim TmpNumpie As RichTextBoxEx
		Dim NowHeadLf As Integer
		Dim w_HeadText As String
		Dim tmHeaderCharHeight As Object
		Dim TmpHeadSingleH As Single
		Dim TmpHeadIntH As Integer
		
		' The temporary RichTextBoxEx only turns stored RTF into plain text for counting lines,
		' and it is disposed after the loop.
		TmpNumpie = New RichTextBoxEx
		
		' 新ヘッダーの高さの中の最大を求める。
		tmpHeight = 0
		
		' Only pages with the same style, picture-sheet number and paper flag as tmpPageNum share
		' this header height, so only those pages are scanned.
		With tmPageInfo(tmpPageNum)
			LayoutStyle = .tmLayoutStyle
			PicNum = .tmSelectedPicSheetNum
			FlagPaper = .tmFlagSelectedPaper
		End With
		
		' HeaderArray and RTFHeaderArray are read with 1-based page indexes.
		For i = 1 To m_TotalpageNum
			' 取得したページがタイトル、目次以外の高さ
			If LayoutStyle = tmPageInfo(i).tmLayoutStyle And PicNum = tmPageInfo(i).tmSelectedPicSheetNum And FlagPaper = tmPageInfo(i).tmFlagSelectedPaper Then
				w_HeadText = ""
				' Plain text wins, and the RTF text is used only when the plain entry is empty. A
				' page with neither is counted as "".
				If HeaderArray(i) <> vbNullString Then
					w_HeadText = HeaderArray(i)
				ElseIf RTFHeaderArray(i) <> vbNullString Then 
					TmpNumpie.Rtf = RTFHeaderArray(i)
					w_HeadText = TmpNumpie.Text
				End If
				
				' 行数
				NowHeadLf = GetLfKosu(w_HeadText)
				If NowHeadLf > tmpHeight Then
					tmpHeight = NowHeadLf
				End If
			End If
		Next 
		TmpNumpie.Dispose()
		'新しいヘッダーの高さ
		'ヘッダー文字の垂直方向最大高さ取得
		tmHeaderCharHeight = GetHeaderCharHeight(tmpPageNum)
		' Line count is line feeds + 1. Example: at most 2 line feeds and a character height of
		' 10.4 give (10.4 + 0) * 3 = 31.2 before rounding.
		TmpHeadSingleH = (tmHeaderCharHeight + emOptimizedLineSpaceHeaderFooter) * (tmpHeight + 1)
		TmpHeadIntH = GetRoundedUp(TmpHeadSingleH)
		CalcOptimizedHeaderHeight = TmpHeadIntH
	End Function
	
	'オートシェイプとともにヘッダー高さを変える
	Public Sub ChangeHeaderHeightWithAutoShape(ByVal tmpPageNum As Integer, ByVal HeadH As Integer)
		Dim LayoutStyle As Integer
		Dim PicNum, FlagPaper As Integer
		Dim OldHeadH As Integer
		Dim TmpMamezuRealSize As SizeF
		Dim TmpPicRealSize As SizeF
		Dim TmpMamezuRealSize2 As SizeF
		Dim TmpPicRealSize2 As SizeF
		With tmPageInfo(tmpPageNum)
			LayoutStyle = .tmLayoutStyle
			PicNum = .tmSelectedPicSheetNum
			FlagPaper = .tmFlagSelectedPaper
			' The old height is read before SetHeadH so it can be restored if the layout rejects
			' the new one.
			OldHeadH = tmStyle(LayoutStyle, PicNum, FlagPaper).tmHeadH
		End With
		
		' TmpMamezuRealSize receives the picture size here and TmpPicRealSize the Mamezu size. The
		' resize call therefore gets the same argument order as in TitleHeightChange.
		GetAlbumPictureSize(tmpPageNum, TmpMamezuRealSize, m_FlagPaperSize, True)
		GetMamezuRealSize(tmpPageNum, TmpPicRealSize, m_FlagPaperSize)
		
		'ヘッダーの高さセット
		cPageAttribute.SetHeadH(tmpPageNum, HeadH)
		
		
		'レイアウトの状態チェック
		If Not IsLayoutValid(tmpPageNum) Then
			'リストアしてリターン
			tmStyle(LayoutStyle, PicNum, FlagPaper).tmHeadH = OldHeadH
			Exit Sub
		End If
		
		' Reached only when the new header height gave a valid layout.
		GetAlbumPictureSize(tmpPageNum, TmpMamezuRealSize2, m_FlagPaperSize, True)
		GetMamezuRealSize(tmpPageNum, TmpPicRealSize2, m_FlagPaperSize)
		
		'ヘッダーの高さのもとづいてピクチャの大きさ変える
		ObjectSizeAdjustByPage(1, m_TotalpageNum, TmpMamezuRealSize2, TmpMamezuRealSize, TmpPicRealSize2, TmpPicRealSize, tmPageInfo(tmpPageNum))
	End Sub
	
	'ヘッダー高さを自動最適化
	Public Sub OptimizeHeaderHeight(ByVal tmpPageNum As Integer)
		Dim HeadH As Integer
		' Calculates the fitted height, then applies it. LayoutChange runs even when
		' ChangeHeaderHeightWithAutoShape rolled the height back.
		HeadH = CalcOptimizedHeaderHeight(tmpPageNum)
		ChangeHeaderHeightWithAutoShape(tmpPageNum, HeadH)
		
		'レイアウト
		LayoutChange()
	End Sub
	
	'自動最適化フッターヘイト取得
	Public Function CalcOptimizedFooterHeight(ByVal tmpPageNum As Integer) As Integer
		
		Dim i As Integer
		Dim tmpHeight As Integer
		Dim Flag As Boolean
		Dim OptiFootHeight As Integer
		Dim LayoutStyle As Integer
		Dim PicNum, FlagPaper As Integer
		Dim TmpNumpie As RichTextBoxEx
		Dim NowFootLf As Integer
		Dim w_FootText As String
		Dim tmHeaderCharHeight As Object
		Dim TmpFootSingleH As Single
		Dim TmpFootIntH As Integer
		
		' Mirrors CalcOptimizedHeaderHeight, using the footer arrays and GetFooterCharHeight.
		TmpNumpie = New RichTextBoxEx
		
		' 新フッターの高さの中の最大を求める。
		tmpHeight = 0
		
		With tmPageInfo(tmpPageNum)
			LayoutStyle = .tmLayoutStyle
			PicNum = .tmSelectedPicSheetNum
			FlagPaper = .tmFlagSelectedPaper
		End With
		
		For i = 1 To m_TotalpageNum
			' 取得したページがタイトル、目次以外の高さ
			If LayoutStyle = tmPageInfo(i).tmLayoutStyle And PicNum = tmPageInfo(i).tmSelectedPicSheetNum And FlagPaper = tmPageInfo(i).tmFlagSelectedPaper Then
				w_FootText = ""
				If FooterArray(i) <> vbNullString Then
					w_FootText = FooterArray(i)
				ElseIf RTFFooterArray(i) <> vbNullString Then 
					TmpNumpie.Rtf = RTFFooterArray(i)
					w_FootText = TmpNumpie.Text
				End If
				
				' 行数
				NowFootLf = GetLfKosu(w_FootText)
				If NowFootLf > tmpHeight Then
					tmpHeight = NowFootLf
				End If
			End If
		Next 
		TmpNumpie.Dispose()
		'新しいフットーの高さ
		'フットー文字の垂直方向最大高さ取得
		tmHeaderCharHeight = GetFooterCharHeight(tmpPageNum)
		' Same formula as the header: (character height + 0) * (largest line-feed count + 1).
		TmpFootSingleH = (tmHeaderCharHeight + emOptimizedLineSpaceHeaderFooter) * (tmpHeight + 1)
		TmpFootIntH = GetRoundedUp(TmpFootSingleH)
		CalcOptimizedFooterHeight = TmpFootIntH
	End Function
	
	'オートシェイプとともにフッター高さを変える
	Public Sub ChangeFooterHeightWithAutoShape(ByVal tmpPageNum As Integer, ByVal FootH As Integer)
		Dim LayoutStyle As Integer
		Dim PicNum, FlagPaper As Integer
		Dim OldFootH As Integer
		Dim TmpMamezuRealSize As SizeF
		Dim TmpPicRealSize As SizeF
		Dim TmpMamezuRealSize2 As SizeF
		Dim TmpPicRealSize2 As SizeF
		With tmPageInfo(tmpPageNum)
			LayoutStyle = .tmLayoutStyle
			PicNum = .tmSelectedPicSheetNum
			FlagPaper = .tmFlagSelectedPaper
			' Same snapshot, set, validate-or-restore sequence as the header, applied to tmFootH.
			OldFootH = tmStyle(LayoutStyle, PicNum, FlagPaper).tmFootH
		End With
		
		' As in the header routine, the variable names are swapped relative to what they hold, and
		' the argument order passed to the resize is unchanged.
		GetAlbumPictureSize(tmpPageNum, TmpMamezuRealSize, m_FlagPaperSize, True)
		GetMamezuRealSize(tmpPageNum, TmpPicRealSize, m_FlagPaperSize)
		
		'フッターの高さセット
		cPageAttribute.SetFootH(tmpPageNum, FootH)
		
		
		'レイアウトの状態チェック
		If Not IsLayoutValid(tmpPageNum) Then
			'リストアしてリターン
			tmStyle(LayoutStyle, PicNum, FlagPaper).tmFootH = OldFootH
			Exit Sub
		End If
		
		GetAlbumPictureSize(tmpPageNum, TmpMamezuRealSize2, m_FlagPaperSize, True)
		GetMamezuRealSize(tmpPageNum, TmpPicRealSize2, m_FlagPaperSize)
		
		'フッターの高さのもとづいてピクチャの大きさ変える
		ObjectSizeAdjustByPage(1, m_TotalpageNum, TmpMamezuRealSize2, TmpMamezuRealSize, TmpPicRealSize2, TmpPicRealSize, tmPageInfo(tmpPageNum))
	End Sub
	
	'フッター高さを自動最適化
	Public Sub OptimizeFooterHeight(ByVal tmpPageNum As Integer)
		Dim FootH As Integer
		' The footer is relaid out even if the fitted height was rejected and restored.
		FootH = CalcOptimizedFooterHeight(tmpPageNum)
		ChangeFooterHeightWithAutoShape(tmpPageNum, FootH)
		
		'レイアウト
		LayoutChange()
	End Sub
	
	
	'ヘッダー高さ調整
	Public Sub HeaderHeightChange(ByVal strText As String, ByVal Index As Integer)
		Dim LayoutStyle, PicNum, FlagPaper As Integer
		Dim tmpPageNum As Integer
		
		' Index 0 means the left page and 1 the right page. Any other value leaves tmpPageNum at
		' its default of 0. Exceptions are swallowed.
		Try
			'Index = 0 以外なら参照ページ(ヘッダー高さを再計算)
			If Index = 0 Or Index = 1 Then
				If Index = 0 Then
					tmpPageNum = m_PageNumL
				Else
					tmpPageNum = m_PageNumL + 1
				End If
			End If
			
			'ヘッダーの高さセット
			With tmPageInfo(tmpPageNum)
				LayoutStyle = .tmLayoutStyle
				PicNum = .tmSelectedPicSheetNum
				FlagPaper = .tmFlagSelectedPaper
			End With
			
			Dim HeaderCharHeight As Single : HeaderCharHeight = GetHeaderCharHeight(tmpPageNum) ' ヘッダー文字の垂直方向最大高さ取得
			' Grows by one header line. Example: tmHeadH 30 with a character height of 10.4 gives
			' 30 + 10.4 + 0.3 = 40.7 before rounding.
			Dim TmpHeadSingleH As Single : TmpHeadSingleH = tmStyle(LayoutStyle, PicNum, FlagPaper).tmHeadH + HeaderCharHeight + emLineSpaceHeaderFooter
			Dim TmpHeadIntH As Integer : TmpHeadIntH = GetRoundedUp(TmpHeadSingleH)
			
			' The grown height still passes the validity check and is rolled back if the layout
			' rejects it.
			ChangeHeaderHeightWithAutoShape(tmpPageNum, TmpHeadIntH)
			
			'レイアウト
			LayoutChange()
			
		Catch
		End Try
	End Sub
	
	'フッター高さ調整
	Public Sub FooterHeightChange(ByVal strText As String, ByVal Index As Integer)
		Dim LayoutStyle, PicNum, FlagPaper As Integer
		Dim tmpPageNum As Integer
		
		' Same page selection and error handling as HeaderHeightChange, applied to the footer.
		Try
			'Index = 0 以外なら参照ページ(ヘッダー高さを再計算)
			If Index = 0 Or Index = 1 Then
				If Index = 0 Then
					tmpPageNum = m_PageNumL
				Else
					tmpPageNum = m_PageNumL + 1
				End If
			End If
			
			'フッターの高さセット
			With tmPageInfo(tmpPageNum)
				LayoutStyle = .tmLayoutStyle
				PicNum = .tmSelectedPicSheetNum
				FlagPaper = .tmFlagSelectedPaper
			End With
			
			Dim tmCarHeight As Object : tmCarHeight = GetFooterCharHeight(tmpPageNum) ' フッター文字の垂直方向最大高さ取得
			' tmCarHeight is an Object, so the sum is late-bound; it grows the footer by one line
			' plus 0.3.
			Dim TmpFootSingleH As Single : TmpFootSingleH = tmStyle(LayoutStyle, PicNum, FlagPaper).tmFootH + tmCarHeight + emLineSpaceHeaderFooter
			Dim TmpFootIntH As Integer : TmpFootIntH = GetRoundedUp(TmpFootSingleH)
			
			ChangeFooterHeightWithAutoShape(tmpPageNum, TmpFootIntH)
			
			'レイアウト
			LayoutChange()
		Catch
		End Try
		
	End Sub
	
	'タイトルの文字数によるタイトルの縦高さが小さいかのチェック関数
	Public Function IsTitleHeightSmall(ByVal tmpPageNum As Integer, ByVal strText As String) As Boolean
		Dim LayoutStyle As Integer
		Dim PicNum, FlagPaper As Integer
		Dim LineTitle As Integer
		Dim tmTitleCharHeight As Single
		
		'タイトル行数
		LineTitle = GetLfKosu(strText) + 1
		
		' タイトル文字の垂直方向最大高さ取得
		tmTitleCharHeight = GetTitleCharHeight(tmpPageNum)
		' The band counts as small when it is below the height of one line more than the text
		' holds. Example: text with 1 line feed makes 2 lines, and a character height of 12 gives
		' (12 + 2) * 3 = 42, so a title height of 40 is small.
		With tmPageInfo(tmpPageNum)
			LayoutStyle = .tmLayoutStyle
			PicNum = .tmSelectedPicSheetNum
			FlagPaper = .tmFlagSelectedPaper
		End With
		'タイトル縦幅を判定
		If tmStyle(LayoutStyle, PicNum, FlagPaper).tmTitleH < (tmTitleCharHeight + 2) * (LineTitle + 1) Then
			IsTitleHeightSmall = True
		Else
			IsTitleHeightSmall = False
		End If
	End Function
	
	'ヘッダーの文字数によるヘッダーの縦高さが小さいかのチェック関数
	Public Function IsHeaderHeightSmall(ByVal tmpPageNum As Integer, ByVal strText As String) As Boolean
		Dim LayoutStyle As Integer
		Dim PicNum, FlagPaper As Integer
		Dim LineStr As Integer
		Dim tmCarHeight As Single
		
		'ヘッダー行数
		LineStr = GetLfKosu(strText) + 1
		
		'ヘッダー文字の垂直方向最大高さ取得
		tmCarHeight = GetHeaderCharHeight(tmpPageNum)
		' Same test as the title but with 0.3 spacing. Example: 2 lines with a character height of
		' 10 need (10.3) * 3 = 30.9.
		With tmPageInfo(tmpPageNum)
			LayoutStyle = .tmLayoutStyle
			PicNum = .tmSelectedPicSheetNum
			FlagPaper = .tmFlagSelectedPaper
		End With
		'ヘッダー縦幅を判定
		If tmStyle(LayoutStyle, PicNum, FlagPaper).tmHeadH < (tmCarHeight + emLineSpaceHeaderFooter) * (LineStr + 1) Then
			IsHeaderHeightSmall = True
		Else
			IsHeaderHeightSmall = False
		End If
	End Function
	
	'フッターの文字数によるフッターの縦高さが小さいかのチェック関数
	Public Function IsFooterHeightSmall(ByVal tmpPageNum As Integer, ByVal strText As String) As Boolean
		Dim LayoutStyle As Integer
		Dim PicNum, FlagPaper As Integer
		Dim LineFoot As Integer
		Dim tmCarHeight As Single
		
		'フッター行数
		LineFoot = GetLfKosu(strText) + 1
		
		' フッター文字の垂直方向最大高さ取得
		tmCarHeight = GetFooterCharHeight(tmpPageNum)
		' Same test as the header, against tmFootH and the footer character height.
		With tmPageInfo(tmpPageNum)
			LayoutStyle = .tmLayoutStyle
			PicNum = .tmSelectedPicSheetNum
			FlagPaper = .tmFlagSelectedPaper
		End With
		'フッター縦幅を判定
		If tmStyle(LayoutStyle, PicNum, FlagPaper).tmFootH < (tmCarHeight + emLineSpaceHeaderFooter) * (LineFoot + 1) Then
			IsFooterHeightSmall = True
		Else
			IsFooterHeightSmall = False
		End If
	End Function
	
	'タイトルのディスプレイを設定する関数
	Public Sub TitleShowChange(ByVal FlagTitleShow As Boolean)
		Dim LayoutStyle As Integer
		Dim PicNum, FlagPaper As Integer
		Dim TmpMamezuRealSize As SizeF
		Dim TmpPicRealSize As SizeF
		Dim TmpMamezuRealSize2 As SizeF
		Dim TmpPicRealSize2 As SizeF
		' For a single-page layout the left page is used. Otherwise the selected page is used if
		' it is on the visible spread, and the left page if it is not.
		Dim tmpPageNum As Integer
		' 1ページ(片面)なら
		If LayoutType = cPublicVar.LayoutPage.SinglePage Then
			tmpPageNum = m_PageNumL
		ElseIf m_SelectedPageNum = m_PageNumL Or m_SelectedPageNum = m_PageNumL + 1 Then 
			tmpPageNum = m_SelectedPageNum
		Else
			tmpPageNum = m_PageNumL
		End If
		
		With tmPageInfo(tmpPageNum)
			LayoutStyle = .tmLayoutStyle
			PicNum = .tmSelectedPicSheetNum
			FlagPaper = .tmFlagSelectedPaper
		End With
		' Sizes are taken before the flag changes so the objects can be scaled from the old band
		' layout to the new one.
		GetAlbumPictureSize(tmpPageNum, TmpMamezuRealSize, m_FlagPaperSize, True)
		GetMamezuRealSize(tmpPageNum, TmpPicRealSize, m_FlagPaperSize)
		
		' The show flag is stored on the shared style, so every page with this triple shows or
		' hides the title together.
		tmStyle(LayoutStyle, PicNum, FlagPaper).tmFlagTitle = FlagTitleShow
		' Relayout runs straight on the form, with no validity check and no rollback, unlike the
		' height changes.
		m_AlbumForm.LayoutChange(False)
		GetAlbumPictureSize(tmpPageNum, TmpMamezuRealSize2, m_FlagPaperSize, True)
		GetMamezuRealSize(tmpPageNum, TmpPicRealSize2, m_FlagPaperSize)
		ObjectSizeAdjustByPage(1, m_TotalpageNum, TmpMamezuRealSize2, TmpMamezuRealSize, TmpPicRealSize2, TmpPicRealSize, tmPageInfo(tmpPageNum))
		PictureRenewal()
		' Marks the album changed, then records the step as MM_Title.
		SetAlbumDirty()
		ReserveAlbumReDoUnDo(m_AlbumTabIndex, EnumAlbumReDoUnDoKind.MM_Title, 0, 0)
	End Sub
	
	'ヘッダーのディスプレイを設定する関数
	Public Sub HeaderShowChange(ByVal FlagShowHeader As Boolean)
		Dim LayoutStyle As Integer
		Dim PicNum, FlagPaper As Integer
		Dim TmpMamezuRealSize As SizeF
		Dim TmpPicRealSize As SizeF
		Dim TmpMamezuRealSize2 As SizeF
		Dim TmpPicRealSize2 As SizeF
		Dim tmpPageNum As integer
		' 1ページ(片面)なら
		If LayoutType = cPublicVar.LayoutPage.SinglePage Then
			tmpPageNum = m_PageNumL
		ElseIf m_SelectedPageNum = m_PageNumL Or m_SelectedPageNum = m_PageNumL + 1 Then 
			tmpPageNum = m_SelectedPageNum
		Else
			tmpPageNum = m_PageNumL
		End If
		With tmPageInfo(tmpPageNum)
			LayoutStyle = .tmLayoutStyle
			PicNum = .tmSelectedPicSheetNum
			FlagPaper = .tmFlagSelectedPaper
		End With
		GetAlbumPictureSize(tmpPageNum, TmpMamezuRealSize, m_FlagPaperSize, True)
		GetMamezuRealSize(tmpPageNum, TmpPicRealSize, m_FlagPaperSize)
		
		' Same sequence as TitleShowChange, toggling tmFlagHeader and recording MM_Header.
		tmStyle(LayoutStyle, PicNum, FlagPaper).tmFlagHeader = FlagShowHeader
		m_AlbumForm.LayoutChange(False)
		GetAlbumPictureSize(tmpPageNum, TmpMamezuRealSize2, m_FlagPaperSize, True)
		GetMamezuRealSize(tmpPageNum, TmpPicRealSize2, m_FlagPaperSize)
		ObjectSizeAdjustByPage(1, m_TotalpageNum, TmpMamezuRealSize2, TmpMamezuRealSize, TmpPicRealSize2, TmpPicRealSize, tmPageInfo(tmpPageNum))
		PictureRenewal()
		SetAlbumDirty()
		ReserveAlbumReDoUnDo(m_AlbumTabIndex, EnumAlbumReDoUnDoKind.MM_Header, 0, 0)
	End Sub
	
	'コメントのディスプレイを設定する関数
	Public Sub CommentShowChange(ByVal FlagShowComment As Boolean)
		Dim LayoutStyle As Integer
		Dim PicNum, FlagPaper As Integer
		Dim TmpMamezuRealSize As SizeF
		Dim TmpPicRealSize As SizeF
		Dim TmpMamezuRealSize2 As SizeF
		Dim TmpPicRealSize2 As SizeF
		Dim tmpPageNum As Integer
		' 1ページ(片面)なら
		If LayoutType = cPublicVar.LayoutPage.SinglePage Then
			tmpPageNum = m_PageNumL
		ElseIf m_SelectedPageNum = m_PageNumL Or m_SelectedPageNum = m_PageNumL + 1 Then 
			tmpPageNum = m_SelectedPageNum
		Else
			tmpPageNum = m_PageNumL
		End If
		With tmPageInfo(tmpPageNum)
			LayoutStyle = .tmLayoutStyle
			PicNum = .tmSelectedPicSheetNum
			FlagPaper = .tmFlagSelectedPaper
		End With
		GetAlbumPictureSize(tmpPageNum, TmpMamezuRealSize, m_FlagPaperSize, True)
		GetMamezuRealSize(tmpPageNum, TmpPicRealSize, m_FlagPaperSize)
		
		' Same sequence, toggling tmFlagComment and recording MM_Comment.
		tmStyle(LayoutStyle, PicNum, FlagPaper).tmFlagComment = FlagShowComment
		m_AlbumForm.LayoutChange(False)
		GetAlbumPictureSize(tmpPageNum, TmpMamezuRealSize2, m_FlagPaperSize, True)
		GetMamezuRealSize(tmpPageNum, TmpPicRealSize2, m_FlagPaperSize)
		ObjectSizeAdjustByPage(1, m_TotalpageNum, TmpMamezuRealSize2, TmpMamezuRealSize, TmpPicRealSize2, TmpPicRealSize, tmPageInfo(tmpPageNum))
		PictureRenewal()
		SetAlbumDirty()
		ReserveAlbumReDoUnDo(m_AlbumTabIndex, EnumAlbumReDoUnDoKind.MM_Comment, 0, 0)
	End Sub
	
	'フッターのディスプレイを設定する関数
	Public Sub FooterShowChange(ByVal FlagShowFooter As Boolean)
		Dim LayoutStyle As Integer
		Dim PicNum, FlagPaper As Integer
		Dim TmpMamezuRealSize As SizeF
		Dim TmpPicRealSize As SizeF
		Dim TmpMamezuRealSize2 As SizeF
		Dim TmpPicRealSize2 As SizeF
		Dim tmpPageNum As Integer
		' 1ページ(片面)なら
		If LayoutType = cPublicVar.LayoutPage.SinglePage Then
			tmpPageNum = m_PageNumL
		ElseIf m_SelectedPageNum = m_PageNumL Or m_SelectedPageNum = m_PageNumL + 1 Then 
			tmpPageNum = m_SelectedPageNum
		Else
			tmpPageNum = m_PageNumL
		End If
		With tmPageInfo(tmpPageNum)
			LayoutStyle = .tmLayoutStyle
			PicNum = .tmSelectedPicSheetNum
			FlagPaper = .tmFlagSelectedPaper
		End With
		GetAlbumPictureSize(tmpPageNum, TmpMamezuRealSize, m_FlagPaperSize, True)
		GetMamezuRealSize(tmpPageNum, TmpPicRealSize, m_FlagPaperSize)
		
		' Same sequence, toggling tmFlagFooter, followed by the resize, redraw and dirty mark.
		tmStyle(LayoutStyle, PicNum, FlagPaper).tmFlagFooter = FlagShowFooter
		m_AlbumForm.LayoutChange(False)
		GetAlbumPictureSize(tmpPageNum, TmpMamezuRealSize2, m_FlagPaperSize, True)
		GetMamezuRealSize(tmpPageNum, TmpPicRealSize2, m_FlagPaperSize)
		ObjectSizeAdjustByPage(1, m_TotalpageNum, TmpMamezuRealSize2, TmpMamezuRealSize, TmpPicRealSize2, TmpPicRealSize, tmPageInfo(tmpPageNum))
		PictureRenewal()
		SetAlbumDirty()
	End Sub
	
End Module
End Namespace

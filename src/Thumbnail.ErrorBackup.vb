' Part of the Thumbnail form that handles several separate jobs: highlighting every header, title,
' comment or footer control for a shared format change, running timed backups, checking that tab
' albums' picture files still exist, handling unhandled exceptions with a backup of all album tabs
' before exit, the page move, cut, copy and paste commands, and keeping menu and zoom button
' states current. Most handlers first check the shared flags cAlbumLayout.m_FlagDraw and
' m_FlagPrePrint and do nothing while either is set. The backup paths share BackUpTimer,
' m_BackUpMethod and cAlbumMultiShow.m_AlbumTabIndex. SaveMultiAlbumBackUpData changes these
' temporarily and puts them back afterwards.
Option Strict Off
Option Explicit On
Imports Excel = Microsoft.Office.Interop.Excel
Imports System.IO
Imports System.Runtime.InteropServices
Imports Microsoft.WindowsAPICodePack.Dialogs
Imports FreePhotomasterPro.NET.cCustomDataConverter
Imports FreePhotomasterPro.NET.cSharpCodeUtil

Namespace FreePhotomasterPro.NET
Partial Public Class Thumbnail
	Inherits System.Windows.Forms.Form

    Private Sub AllControlSelect()
        ' Like the page-edit handlers below, this returns at once while a layout is being drawn or
        ' pre-printed, so no control is recolored during that work.
        If cAlbumLayout.m_FlagPrePrint Then Exit Sub    'Add 080425
        If cAlbumLayout.m_FlagDraw Then Exit Sub        'Add 080425

        PanelColorVisibleFalse()

        If m_PHFTCSelect = EnumPHFTC.mm_None Then
            MessageBox.Show("書式を変更するコントロールを選択して下さい。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        ' Lets pending window messages run before the controls are recolored.
        Application.DoEvents()

        Dim SelectIndexStart As Integer
        Dim SelectIndexEnd As Integer
        Dim FlagFirstForBold As Boolean
        Dim FlagFirstForULin As Boolean

        Dim index As Integer
        Dim LCtrlEnd As Integer
        Dim RCtrlStart As Integer
        Dim RCtrlEnd As Integer
        Dim MaxControl As Integer
		Dim tmpPageNumR As Integer
		Dim SelectIndex As Integer
		Dim SelectColorIndex As Color = SystemColors.Highlight

		' LCtrlEnd is the control count on the left page. In a spread layout RCtrlStart is the
		' right page's count and RCtrlEnd is 2, the number of visible pages. Example: 4 controls
		' on the left and 3 on the right, with focus on index 5. Since 5 >= 4, attributes are read
		' from page m_PageNumL + 1, and MaxControl becomes 7.
		LCtrlEnd = cPageAttribute.GetKosu(m_PageNumL)
		RCtrlStart = 0
		RCtrlEnd = 1
		tmpPageNumR = m_PageNumL
		' On a single page, RCtrlStart stays 0, so MaxControl equals the left page count and only
		' one header or footer control is used.
		If LayoutType <> LayoutPage.SinglePage Then
			RCtrlStart = cPageAttribute.GetKosu(m_PageNumL + 1)
			RCtrlEnd = 2
			If m_GetFocusPTCIndex >= LCtrlEnd Then
				tmpPageNumR = m_PageNumL + 1
			End If
		End If
		MaxControl = LCtrlEnd + RCtrlStart

		ResetCtrlBackColor()
        ' This flag stays set when the method returns, because nothing in this method clears it.
        m_FlagAllCtrlFormatChange = True

        ' Headers and footers have one control per visible page, so their loops run to RCtrlEnd.
        ' Titles and comments have one per picture across both pages, so those loops run to
        ' MaxControl. In every case the caret selection is collapsed and cAlbum2.m_SelectedEnd is
        ' reset before highlighting.
        Select Case m_PHFTCSelect
            Case EnumPHFTC.mm_TextHeader
                ' The bold, underline and color shown on the toolbar come from the page that holds
                ' the focused control, not from each highlighted control.
                FlagFirstForBold = cPageAttribute.GetHeaderFontBold(tmpPageNumR)
                FlagFirstForULin = cPageAttribute.GetHeaderULine(tmpPageNumR)
				SelectIndex = cPageAttribute.GetHeaderFontColor(tmpPageNumR)
				TextHeader(m_FlagHeaderSelectedIndex).SelectionLength = 0
				cAlbum2.m_SelectedEnd = 0
				For index = 0 To RCtrlEnd - 1
					TextHeader(index).BackColor = SelectColorIndex
				Next
			Case EnumPHFTC.mm_ExTitle
				FlagFirstForBold = cPageAttribute.GetTitleFontBold(tmpPageNumR)
				FlagFirstForULin = cPageAttribute.GetTitleULine(tmpPageNumR)
				SelectIndex = cPageAttribute.GetTitleFontColor(tmpPageNumR)
				'GetTitleFontColor関数を元の位置へ(080428)
				ExTitle(m_GetFocusPTCIndex).SelectionLength = 0
				cAlbum2.m_SelectedEnd = 0
				For index = 0 To MaxControl - 1
					ExTitle(index).BackColor = SelectColorIndex
				Next
            Case EnumPHFTC.mm_ExComment
                FlagFirstForBold = cPageAttribute.GetCommentFontBold(tmpPageNumR)
                FlagFirstForULin = cPageAttribute.GetCommentULine(tmpPageNumR)
				SelectIndex = cPageAttribute.GetCommentFontColor(tmpPageNumR)
                ExComment(m_GetFocusPTCIndex).SelectionLength = 0
				cAlbum2.m_SelectedEnd = 0
				For index = 0 To MaxControl - 1
					ExComment(index).BackColor = SelectColorIndex
				Next
            Case EnumPHFTC.mm_TextFooter
                FlagFirstForBold = cPageAttribute.GetFooterFontBold(tmpPageNumR)
                FlagFirstForULin = cPageAttribute.GetFooterULine(tmpPageNumR)
				SelectIndex = cPageAttribute.GetFooterFontColor(tmpPageNumR)
				TextFooter(m_FlagFooterSelectedIndex).SelectionLength = 0
				cAlbum2.m_SelectedEnd = 0
				For index = 0 To RCtrlEnd - 1
					TextFooter(index).BackColor = SelectColorIndex
				Next
        End Select

        ' The stored color index and both color buttons are set from the same value, so toolbar 2
        ' and toolbar 3 show the same starting state. Toolbar 3's check boxes are updated only
        ' when FlagToolBar3 is set.
        m_AlbumFontColorIndex = SelectIndex
		Me.PicFontButton2.BackColor = cAlbum2.ToColor(SelectIndex)
		Me.PicFontButton3.BackColor = cAlbum2.ToColor(SelectIndex)
		Me.PicFontButton2.Refresh()
		Me.PicFontButton3.Refresh()
		Me.文字太さToolStripButton2.Checked = FlagFirstForBold
		Me.下線ToolStripButton2.Checked = FlagFirstForULin
		If FlagToolBar3 Then
			Me.文字太さToolStripButton3.Checked = FlagFirstForBold
			Me.下線ToolStripButton3.Checked = FlagFirstForULin
		End If
	End Sub

	''' <summary>
	''' This menu item and the one below both run the same selection routine. The kind of control
	''' comes from m_PHFTCSelect, not from the menu item that was clicked.
	''' </summary>
	Private Sub mnuAllCTSelect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAllCTSelect.Click
		AllControlSelect()
	End Sub

	Private Sub mnuAllHFSelect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAllHFSelect.Click
		AllControlSelect()
	End Sub

	''' <summary>
	''' This only applies the draw, pre-print and recycle-bin guards and then pumps messages. It
	''' does no resizing here.
	''' </summary>
	Private Sub mnuPicResize_Click(ByVal sender As Object, ByVal e As System.EventArgs)  'Add(080425)
		If cAlbumLayout.m_FlagPrePrint Then Exit Sub
		If cAlbumLayout.m_FlagDraw Then Exit Sub
		If m_FlagRecycleBin Then Exit Sub	'Add 080623

		Application.DoEvents()
	End Sub

	Private Sub アルバム欄詳細表示ToolStripButton1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles アルバム欄詳細表示ToolStripButton2.Click
		' IsFormShown keeps a second Show call from being made while the form is already open. The
		' form is shown modeless and owned by this form.
		If cAlbum1.IsFormShown("frmAlbumThumbnail") Then Exit Sub
		frmAlbumThumbnail.Show(Me)
	End Sub

	Private Sub バックアップ設定アルバムToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles バックアップ設定アルバムToolStripMenuItem.Click
		' The timer is reset after the modal dialog closes, so new backup settings take effect at
		' once. The status bar of frmAlbum is refreshed only if that form is open.
		frmBackUpSetting.ShowDialog()
		cAlbumBackUp.SetBackUpTimer()
		StatusStripRefresh(StatusStrip1)
		If cAlbum1.IsFormShown("frmAlbum") Then frmAlbum.StatusStripRefresh()
	End Sub

	Private Sub BackgroundWorker1_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
		' Runs on the worker's thread when BackUpTimer_Tick calls RunWorkerAsync.
		cAlbumBackUp.SaveAlbumBackUpData()
	End Sub

	Private Sub BackUpTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles BackUpTimer.Tick
		Try
			' For easy backup the save runs in the background. Any other method only raises
			' m_FlagDoFullBackUp, and no backup work starts in this handler.
			If m_BackUpMethod = EnumBackUpMethod.MM_EasyBackUp Then
				If Me.WindowState = FormWindowState.Minimized Then Exit Sub
				' A BackgroundWorker rejects RunWorkerAsync while it is still busy, so a tick that
				' overlaps a running save is skipped rather than queued. Ticks are also skipped
				' while minimized or during a restore.
				If cAlbum1.m_FlagRestoreBusy Or BackgroundWorker1.IsBusy Then Exit Sub
				' SetDPIX is called on the UI thread before the worker starts.
				mFileSave.SetDPIX()
				BackgroundWorker1.RunWorkerAsync()
			Else
				m_FlagDoFullBackUp = True
			End If
		Catch
		End Try
	End Sub

	Private Sub FinalCheckPicFileExist()
		Dim ClipFolderPath As String
		Dim TotalClipPicNum As Integer
		Dim index As Integer
		Dim GetClipPicIndex As Integer
		Dim ClipPicName As String
		Dim adr As Integer
		Dim tmpClipPicNum As Integer
		Dim tmpClipPic As cClipPic
		Dim srcClip As String
		Dim srcThumbnail As String
		Dim tmpC As Integer

		Dim k As Integer

		k = 0
		'アルバムタブの数だけループ　Add 091210
		For tmpC = k To cAlbumMultiShow.m_AlbumTabNum - 1
			adr = cAlbumMultiShow.GetAlbumIndex(tmpC)
			TotalClipPicNum = cAlbumMultiShow.tempAlbumGetTotalKosu(adr, cAlbumMultiShow.tempAlbumTotalpageNum(adr))
			'Cap変形前に存在する写真定数（削除されない）をカウントしている　Add 091210
			ClipFolderPath = cAlbumMultiShow.tempAlbumTempDataFolderPath(adr) & cAlbumObjectDraw.ClipFolder
			'全ページにおいて、存在する（実現化された）写真のみループ(全てのページの写真表示）　Add 091210
			For index = 1 To TotalClipPicNum
				' The entry at picture number index holds how many framed clip pictures that
				' picture has. Each clip is keyed as (index - 1) * 1000 + n. For example, picture
				' 3's second clip has the key "2002".
				GetClipPicIndex = cAlbumMultiShow.tempAlbumClipPicArray(adr)(0)(index)			'実現化された写真定数
				' VB evaluates the For upper bound only once. Decrementing the count inside the
				' loop therefore does not shorten it, and every original key is still visited.
				For tmpClipPicNum = 1 To GetClipPicIndex
					tmpClipPic = cAlbumMultiShow.tempAlbumcolClipPic(adr)(0)(CStr((index - 1) * 1000 + tmpClipPicNum))
					'ClipPic変数実態＝クリップ枠付き写真情報（枠付き写真が格納されているオブジェクト配列番号（ユニーク番号）を示す）
					If Not tmpClipPic Is Nothing Then
						ClipPicName = ClipFolderPath & tmpClipPic.FileName		'枠付き写真があるフォルダパスと、枠付き写真のファイル名をパス指定
						' A missing clip file removes the entry and lowers the count. The count is
						' lowered in both the success path and the Catch path, so each missing
						' clip reduces it exactly once, even when the key is already absent.
						If IO.File.Exists(ClipPicName) = False Then
							'"((index - 1) * 1000 + tmpClipPicNum)"というKey（キー)と、ClipPicインスタンスをアイテムとして持つColClipPicコレクションインスタンスにおいて、
							'指定キー値を持つアイテムを削除
							Try
								cAlbumMultiShow.tempAlbumcolClipPic(adr)(0).Remove(CStr((index - 1) * 1000 + tmpClipPicNum))
								cAlbumMultiShow.tempAlbumClipPicArray(adr)(0)(index) -= 1
								'削除失敗（キーに対応するアイテムが存在しない場合）
							Catch
								'写真数管理配列数をデクリメントする
								cAlbumMultiShow.tempAlbumClipPicArray(adr)(0)(index) -= 1
							End Try
						End If
					Else
						'Cap変形前に写真が存在しない場合、キーに対応するアイテムは存在しない　Insert 20090910
						'Cap変形前に枠付き写真が存在している（Not（Cap変形前に枠付き写真が存在していない））場合、写真数を示す配列を減らす処理
						Try
							' A key with no clip object is also treated as missing. The Remove is
							' tried and the count is still lowered if Remove fails.
							cAlbumMultiShow.tempAlbumcolClipPic(adr)(0).Remove(CStr((index - 1) * 1000 + tmpClipPicNum))
							cAlbumMultiShow.tempAlbumClipPicArray(adr)(0)(index) -= 1
						Catch
							cAlbumMultiShow.tempAlbumClipPicArray(adr)(0)(index) -= 1
						End Try
					End If
					tmpClipPic = Nothing
				Next
				' A missing picture file leaves an empty name in tempAlbumPicArray for that slot.
				srcClip = cAlbumMultiShow.tempAlbumTempDataFolderPath(adr) & cAlbumMultiShow.tempAlbumPicArray(adr)(index)
				If My.Computer.FileSystem.FileExists(srcClip) = False Then
					'例外処理　何らかの理由で写真が存在しない時
					cAlbumMultiShow.tempAlbumPicArray(adr)(index) = String.Empty
				End If
				' A missing thumbnail file hides that slot's thumbnail, clears its name and resets
				' its size to MM_Large.
				srcThumbnail = cAlbumMultiShow.tempAlbumTempDataFolderPath(adr) & cAlbumMamezuArray.MamezuFolder & cAlbumMultiShow.tempAlbumMamezuPicArray(adr)(index)
				If My.Computer.FileSystem.FileExists(srcThumbnail) = False Then
					'例外処理　何らかの理由で写真が存在しない時
					cAlbumMultiShow.tempAlbumMamezuShowArray(adr)(index) = False
					cAlbumMultiShow.tempAlbumMamezuPicArray(adr)(index) = String.Empty
					cAlbumMultiShow.tempAlbumMamezuSizeArray(adr)(index) = cAlbumMamezuArray.EnumMamezuSize.MM_Large
				End If
			Next
		Next
	End Sub

	''' <summary>
	''' Both global handlers send the exception to ErrorHandle. With Option Strict Off,
	''' ExceptionObject is converted to Exception at run time.
	''' </summary>
	Public Sub Application_ThreadException(ByVal sender As Object, ByVal e As System.Threading.ThreadExceptionEventArgs)
		ErrorHandle(e.Exception)
	End Sub

	Public Sub CurrentDomain_UnhandledException(ByVal sender As Object, ByVal e As System.UnhandledExceptionEventArgs)
		ErrorHandle(e.ExceptionObject)
	End Sub

	Private Sub ErrorHandle(ByVal e As Exception)	'Add 080630
		Dim tmpStr As String = "プログラムに問題が発生しました！プログラムを起動できないため、このまま閉じます。" & vbCrLf & vbCrLf & "【解決方法】この問題は、以下の操作で解決します。" & vbCrLf & "→ プログラムを再インストール(もしくは修復)する。"
		Dim flg As Integer
		Try	'Add 080919
			' During album save or open, the error is only reported and the application keeps
			' running, so the input or output work can finish.
			If m_FlagAlbumSaveOrOpenBusy Then
				MessageBox.Show("エラーが発生しましたが、アルバムデータ入出力を続行します。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning)
				Exit Sub
			End If

			' The timer is stopped first so that no timed backup starts during the shutdown below.
			BackUpTimer.Enabled = False				'Add(080525)
			'***********************************	'Insert 080524
			If cAlbum1.IsFormShown("CommentInfo") Then
				CommentInfo.SetAlbumData()			'Add 080720
			End If
			'アルバムステータスバーフォーム以外表示されていたら閉じる	'Add 080609
			Dim tmpFrm As System.Windows.Forms.Form
			' The loop runs backwards because closing a form removes it from OpenForms. Going
			' forwards would shift the indices and skip forms. Only the form named "Thumbnail" is
			' left open.
			For flg = Application.OpenForms.Count - 1 To 0 Step -1
				tmpFrm = Application.OpenForms.Item(flg)
				If tmpFrm.Name <> "Thumbnail" Then	'ステータスバーと親メインフォーム以外閉じる 'Change 081014 "Form1"→"Thumbnail"
					tmpFrm.Close()					'Add 080609
				End If
			Next flg

			'例外情報の設定
			m_Exception.Message = e.Message
			' The details are copied into m_Exception so that frmExceptionDialog can show them.
			' They are cleared after the dialog closes.
			m_Exception.StackTrace = e.StackTrace
			m_Exception.Source = e.Source

			' For the "class not registered" message, the reinstall notice is shown and
			' FlagVBReportDLLExist is cleared. No backup is made on this path before exit.
			If e.Message.IndexOf("クラスが登録されていません") >= 0 Then
				MessageBox.Show(tmpStr, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning)		'Change 080610
				FlagVBReportDLLExist = False		'Add 080826
			Else
				' flg, the loop counter above, is reused to hold the return value of MessageBeep.
				flg = cAPIFunctions.MessageBeep(48)	'システム警告音を鳴らす		'Add 080614
				frmExceptionDialog.ShowDialog()			'Add 080614
				'例外情報の初期化
				m_Exception.Message = String.Empty
				m_Exception.StackTrace = String.Empty
				m_Exception.Source = String.Empty
				' Clearing m_FlagPrePrint here means SaveMultiAlbumBackUpData passes its pre-print
				' check and copies the current tab's data before saving.
				cAlbumLayout.m_FlagDraw = False			'Add(080522)
				cAlbumLayout.m_FlagPrePrint = False		'Add(080627)
				'タブ付きアルバム自動保存
				SaveMultiAlbumBackUpData()				'Add 080843
			End If
			m_FlagErrorRaised = True
			Application.Exit()
		Catch ex As Exception		'Add 080630
			' If error handling itself fails, the flag is still raised and the application still
			' exits, after showing the message of the second exception.
			m_FlagErrorRaised = True		'Add 080714
			MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning)	'Change 080610
			Application.Exit()
		End Try
	End Sub
	''' <summary>
	''' Saves backup data for every album tab. It temporarily forces easy backup on normal album
	''' data and stops the timer so no tick overlaps the loop. On both success and failure it
	''' restores the tab index, backup method, data kind, timer state and cursor.
	''' </summary>
	Public Sub SaveMultiAlbumBackUpData()			'Add 080628
		Dim tmpNum As Integer			'現在のアルバムのインデックス
		Dim tmpBackUpMethod As EnumBackUpMethod		'バックアップメソッドを使用中の一時保存用
		Dim tmpAlbumDataKind As EnumAlbumDataKind	'作成中のアルバム種別を一時保存用
		Dim tmpTimerEnabled As Boolean				'タイマーがアクティブかどうかの一時保存用
		Dim i As Integer

		tmpNum = cAlbumMultiShow.m_AlbumTabIndex		'現在表示されているアルバムのインデックスを一時的に記録
		tmpBackUpMethod = m_BackUpMethod		'バックアップメソッドを使用中の一時保存用
		tmpAlbumDataKind = m_AlbumDataKind		'作成中のアルバム種別を一時保存用
		tmpTimerEnabled = BackUpTimer.Enabled	'タイマーがアクティブかどうかの一時保存用
		m_BackUpMethod = EnumBackUpMethod.MM_EasyBackUp	'簡易バックアップをしているかどうかのステータス設定
		m_AlbumDataKind = EnumAlbumDataKind.MM_AlbumData		'通常のアルバムで作成を行っていることを示すステータス設定
		BackUpTimer.Enabled = False
		Try
			cAlbum1.m_AlbumForm.Cursor = Cursors.WaitCursor
			'tempAlbumクラス配列にtempAlbumKosuData配列を格納する　092303
			cAlbumMultiShow.WaitForEasyBackUp()
			' The current tab's edits are moved into the tab storage only when no save or open and
			' no pre-print is in progress. Otherwise that data is left as it is.
			If m_FlagAlbumSaveOrOpenBusy = False And cAlbumLayout.m_FlagPrePrint = False Then	'Add 080621
				'異なるアルバムが複数ある場合、現在表示されているindexのアルバムのtempAlbumクラス配列の値を
				'現在表示されているアルバムのクラス配列に格納する　092303
				'アルバムが一つしか無くても、サムネイル画面を表示中に行ったページ類の変更を、クラス配列に反映する必要有
				'正確には、タブindexはそれと等しいアルバムindexと等しくない
				cAlbumMultiShow.AlbumMultiShowRestoreData(cAlbumMultiShow.m_AlbumTabIndex, True)	'ゴミ箱からの自動設定を防ぐ	'Change 091203
			End If

			mFileSave.SetDPIX()						'Add 080829

			'タブが複数のアルバムあったら最初のタブから開始し、その後順番にタブの数だけループ処理する 092303
			For i = 0 To cAlbumMultiShow.m_AlbumTabNum - 1
				' m_AlbumTabIndex must point at tab i before SetData and SaveAlbumBackUpData run,
				' so that each tab's data is loaded and then saved under its own index.
				cAlbumMultiShow.m_AlbumTabIndex = i
				'タブと等しいアルバムインデックス値を添字として、tempAlbumクラス配列の値を現在のアルバムクラス配列に格納する
				cAlbumMultiShow.AlbumMultiShowSetData(i)
				cAlbumBackUp.SaveAlbumBackUpData()
			Next
			'現在表示されるアルバムのインデックスに戻す
			cAlbumMultiShow.m_AlbumTabIndex = tmpNum
			' When a save or open was in progress, the tab being saved by mFileSave is reloaded
			' instead of the displayed one.
			If m_FlagAlbumSaveOrOpenBusy = False And cAlbumLayout.m_FlagPrePrint = False Then	'Add 080621
				'現在表示されているアルバムのクラス配列の値をtempAlbumクラス配列に格納する　092303
				cAlbumMultiShow.AlbumMultiShowSetData(cAlbumMultiShow.m_AlbumTabIndex)
			Else
				cAlbumMultiShow.AlbumMultiShowSetData(mFileSave.m_SavingAlbumTabIndex)
			End If
			'現在保有している全てのアルバムタブのアルバム名をCAPED形式で書き込む 092303
			cAlbumBackUp.SaveAlbumName(m_AlbumTempDataParentFolderPath)

			m_BackUpMethod = tmpBackUpMethod		'Add 090924
			m_AlbumDataKind = tmpAlbumDataKind		'Add 090924
			BackUpTimer.Enabled = tmpTimerEnabled	'Add 090924
			cAlbum1.m_AlbumForm.Cursor = Cursors.Default
		Catch
			'タブが複数のアルバムあったら現在表示されるアルバムのクラス配列の値をtempAlbumクラス配列に格納する 092303
			'クラス配列の添え字は現在のタブインデックス
			cAlbumMultiShow.m_AlbumTabIndex = tmpNum								'Add 092303
			' The Catch path does not save any album names. It only brings back the displayed
			' tab's data when no save, open or pre-print is in progress.
			If m_FlagAlbumSaveOrOpenBusy = False And cAlbumLayout.m_FlagPrePrint = False Then	'Add 080621
				cAlbumMultiShow.AlbumMultiShowSetData(cAlbumMultiShow.m_AlbumTabIndex)
			End If
			'*********************************************************
			m_BackUpMethod = tmpBackUpMethod
			m_AlbumDataKind = tmpAlbumDataKind
			BackUpTimer.Enabled = tmpTimerEnabled
			cAlbum1.m_AlbumForm.Cursor = Cursors.Default
		End Try
	End Sub

	Private Sub ShowErrorMessage(ByVal ex As Exception, ByVal extraMessage As String) 'Add(080617)
		' The message joins the caller's text, a separator, a fixed notice, the exception message
		' and the stack trace, using line feeds.
		MessageBox.Show(extraMessage & vbLf & "――――――――" & vbLf & vbLf & _
		  "エラーが発生しました。開発元にお知らせください" & vbLf & vbLf & _
		  "【エラー内容】" & vbLf & ex.Message & vbLf & vbLf & _
		  "【スタックトレース】" & vbLf & ex.StackTrace)
	End Sub

	Private Sub mnuPageMove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuPageMove.Click
		Dim ValidSrcPg As Integer

		If cAlbumLayout.m_FlagDraw Then Exit Sub		'Add 080533
		If cAlbumLayout.m_FlagPrePrint Then Exit Sub	'Add 080627
		Application.DoEvents()

		' Both ends of the move range are set to the same valid source page, so PageMove starts
		' with a one-page range. PageMove reads m_PageMoveInfo.
		ValidSrcPg = cAlbum1.GetValidSrcFromPageNum()	'Add 081006
		m_PageMoveInfo.PageSrcFrom = ValidSrcPg			'Change 081006
		m_PageMoveInfo.PageSrcTo = ValidSrcPg			'Change 081006
		' The numbered copies of these handlers below run the same commands for other menu items,
		' each with the same draw and pre-print guards.
		cAlbumPageEdit.PageMove()
	End Sub

	Private Sub mnuPageCut_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuPageCut.Click
		If cAlbumLayout.m_FlagDraw Then Exit Sub		'Add 080533
		If cAlbumLayout.m_FlagPrePrint Then Exit Sub	'Add 080627
		Application.DoEvents()
		cAlbumPageEdit.PageCut()
	End Sub

	Private Sub mnuPageCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuPageCopy.Click
		If cAlbumLayout.m_FlagDraw Then Exit Sub		'Add 080825
		If cAlbumLayout.m_FlagPrePrint Then Exit Sub	'Add 080825
		Application.DoEvents()
		cAlbumPageEdit.PageCopy()
	End Sub

	Private Sub mnuPageCopy2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuPageCopy2.Click
		If cAlbumLayout.m_FlagDraw Then Exit Sub		'Add 080825
		If cAlbumLayout.m_FlagPrePrint Then Exit Sub	'Add 080825
		Application.DoEvents()
		cAlbumPageEdit.PageCopy()
	End Sub

	Private Sub mnuPasteForward_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuPasteForward.Click
		If cAlbumLayout.m_FlagDraw Then Exit Sub		'Add 080825
		If cAlbumLayout.m_FlagPrePrint Then Exit Sub	'Add 080825
		Application.DoEvents()
		cAlbumPageEdit.PagePaste(EnumPageMoveWhere.MM_MoveForward)
	End Sub

	Private Sub mnuPasteBackward_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuPasteBackward.Click
		If cAlbumLayout.m_FlagDraw Then Exit Sub		'Add 080825
		If cAlbumLayout.m_FlagPrePrint Then Exit Sub	'Add 080825
		Application.DoEvents()
		cAlbumPageEdit.PagePaste(EnumPageMoveWhere.MM_MoveBackward)
	End Sub

	Private Sub mnuPageMove2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuPageMove2.Click
		Dim ValidSrcPg As Integer

		If cAlbumLayout.m_FlagDraw Then Exit Sub		'Add 080825
		If cAlbumLayout.m_FlagPrePrint Then Exit Sub	'Add 080825
		Application.DoEvents()

		ValidSrcPg = cAlbum1.GetValidSrcFromPageNum()	'Add 081006
		m_PageMoveInfo.PageSrcFrom = ValidSrcPg			'Change 081006
		m_PageMoveInfo.PageSrcTo = ValidSrcPg			'Change 081006
		cAlbumPageEdit.PageMove()
    End Sub
    Private Sub mnuPageCut2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuPageCut2.Click
        If cAlbumLayout.m_FlagDraw Then Exit Sub        'Add 080825
        If cAlbumLayout.m_FlagPrePrint Then Exit Sub    'Add 080825
        Application.DoEvents()
        cAlbumPageEdit.PageCut()
    End Sub
    Private Sub mnuPasteForward2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuPasteForward2.Click
        If cAlbumLayout.m_FlagDraw Then Exit Sub        'Add 080825
        If cAlbumLayout.m_FlagPrePrint Then Exit Sub    'Add 080825
        Application.DoEvents()
        cAlbumPageEdit.PagePaste(EnumPageMoveWhere.MM_MoveForward)
    End Sub
    Private Sub mnuPasteBackward2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuPasteBackward2.Click
        If cAlbumLayout.m_FlagDraw Then Exit Sub        'Add 080825
        If cAlbumLayout.m_FlagPrePrint Then Exit Sub    'Add 080825
        Application.DoEvents()
        cAlbumPageEdit.PagePaste(EnumPageMoveWhere.MM_MoveBackward)
    End Sub

	Private Sub mnuPageMove3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuPageMove3.Click
		Dim ValidSrcPg As Integer

		If cAlbumLayout.m_FlagDraw Then Exit Sub		'Add 080825
		If cAlbumLayout.m_FlagPrePrint Then Exit Sub	'Add 080825
		' A disabled item can still be activated by Enter, so the item's own Enabled state is
		' checked before the move runs.
		If CType(sender, ToolStripMenuItem).Enabled = False Then Exit Sub		'Add 081022
		'↑が無いとメニューが使用不能の状態でもEnterキーで使用出来てしまう

		Application.DoEvents()

		ValidSrcPg = cAlbum1.GetValidSrcFromPageNum()	'Add 081006
		m_PageMoveInfo.PageSrcFrom = ValidSrcPg			'Change 081006
		m_PageMoveInfo.PageSrcTo = ValidSrcPg			'Change 081006
		cAlbumPageEdit.PageMove()
	End Sub

	Private Sub mnuPageCut3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuPageCut3.Click
		If cAlbumLayout.m_FlagDraw Then Exit Sub        'Add 080825
		If cAlbumLayout.m_FlagPrePrint Then Exit Sub    'Add 080825
		If CType(sender, ToolStripMenuItem).Enabled = False Then Exit Sub		'Add 081022

		Application.DoEvents()
		cAlbumPageEdit.PageCut()
	End Sub

	Private Sub mnuPasteForward3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuPasteForward3.Click
		If cAlbumLayout.m_FlagDraw Then Exit Sub        'Add 080825
		If cAlbumLayout.m_FlagPrePrint Then Exit Sub    'Add 080825

		' Paste is allowed only with a cut or copied page, the same test MenuAlbumDropDownOpening
		' uses to enable this menu; the menu state is refreshed here as well as when its list opens.
		mnuPagePaste3.Enabled = cAlbumPageEdit.m_HasCutPageInfo Or cAlbumPageEdit.m_HasCopyPageInfo
		If mnuPagePaste3.Enabled = False Then Exit Sub
		If cAlbumPageEdit.m_HasCutPageInfo = False And cAlbumPageEdit.m_HasCopyPageInfo = False Then Exit Sub		'Add 081022

		Application.DoEvents()
		cAlbumPageEdit.PagePaste(EnumPageMoveWhere.MM_MoveForward)
	End Sub

	Private Sub mnuPasteBackward3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuPasteBackward3.Click
		If cAlbumLayout.m_FlagDraw Then Exit Sub        'Add 080825
		If cAlbumLayout.m_FlagPrePrint Then Exit Sub    'Add 080825

		' Same test as the forward paste above. The paste menu state is refreshed and nothing is
		' pasted unless a page was cut or copied.
		mnuPagePaste3.Enabled = cAlbumPageEdit.m_HasCutPageInfo Or cAlbumPageEdit.m_HasCopyPageInfo
		If mnuPagePaste3.Enabled = False Then Exit Sub
		If cAlbumPageEdit.m_HasCutPageInfo = False And cAlbumPageEdit.m_HasCopyPageInfo = False Then Exit Sub		'Add 081022

		Application.DoEvents()
		cAlbumPageEdit.PagePaste(EnumPageMoveWhere.MM_MoveBackward)
	End Sub

	''' <summary>
	''' Delegates to the routine that resets every album menu item's state before the list opens.
	''' </summary>
	Private Sub mnuAlbum_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs)
		MenuAlbumDropDownOpening()
	End Sub

	Private Sub MenuAlbumDropDownOpening()		'Add 080825
		If cAlbumPageEdit.m_HasCutPageInfo Or cAlbumPageEdit.m_HasCopyPageInfo Then		'Add 080825
			mnuPagePaste3.Enabled = True
		Else
			mnuPagePaste3.Enabled = False
		End If

		' Page view items are enabled only in album-only or album split mode. Their label follows
		' m_FlagPageViewShow in both branches, so it stays correct even when the item is disabled.
		If m_FlagMode = AlbumModeSelection.OnlyAlbumMode Or m_FlagMode = AlbumModeSelection.AlbumSplitMode _
		  Then											'AlbumSplitModeの追加はアルバム欄の無い写真閲覧でアルバム編集に戻れないから 081126 Change 
			ページビュー表示非表示ToolStripMenuItem.Enabled = True	'Add 080905
			ページビュー表示段数ToolStripMenuItem.Enabled = True	'Add 080905
			If m_FlagPageViewShow Then										'Add 080907
				ページビュー表示非表示ToolStripMenuItem.Text = "ページビュー非表示"
			Else
				ページビュー表示非表示ToolStripMenuItem.Text = "ページビュー表示"
			End If
		Else												'Add 080906
			ページビュー表示非表示ToolStripMenuItem.Enabled = False
			ページビュー表示段数ToolStripMenuItem.Enabled = False
			If m_FlagPageViewShow Then										'Add 080907
				ページビュー表示非表示ToolStripMenuItem.Text = "ページビュー非表示"
			Else
				ページビュー表示非表示ToolStripMenuItem.Text = "ページビュー表示"
			End If
		End If

		'*********タグ用********* 'Add 100323
		If cAlbum1.IsOnlyOnePicSelected(False) = True Then 'Ctrl+A以外で1つだけ選択されていたらTrue
			mnuAlbumAddTagIndex.Enabled = True		'Add 100621
			If cDrawPicture.GetUbound(m_AlbumPicInfo, 0) >= m_SelectedPicNum Then
				If m_AlbumPicInfo(m_SelectedPicNum).tmpTagIndexInfo.tmpFlagIndexShow = True Then	'Add 100621
					mnuAlbumTagCopy.Enabled = True	'Add 100621
					mnuAlbumTagCut.Enabled = True	'Add 100621
				Else									'Add 100621
					mnuAlbumTagCopy.Enabled = False	'Add 100621
					mnuAlbumTagCut.Enabled = False	'Add 100621
				End If
			Else									'Add 100621
				mnuAlbumTagCopy.Enabled = False		'Add 100621
				mnuAlbumTagCut.Enabled = False		'Add 100621
			End If
			If cAlbumTag.m_FlagCopyTagIndexInfo = True Then	'Add 100621
				mnuAlbumTagPaste.Enabled = True		'Add 100621
			Else									'Add 100621
				mnuAlbumTagPaste.Enabled = False	'Add 100621
			End If
			mnuAlbumDeleteThisTag.Enabled = True	'Add 100624
		Else										'Add 100621
			mnuAlbumAddTagIndex.Enabled = False		'Add 100621		
			mnuAlbumTagCopy.Enabled = False			'Add 100621
			mnuAlbumTagCut.Enabled = False			'Add 100621
			mnuAlbumTagPaste.Enabled = False		'Add 100621
			mnuAlbumDeleteThisTag.Enabled = False	'Add 100624
		End If
		Dim tmpFlagTagExist As Boolean = False		'Add 100624
		' Picture numbers start at 1. The loop stops at the first picture with a visible tag,
		' which is enough to enable the delete items. If no picture qualifies, they are disabled.
		For i As Integer = 1 To cPageAttribute.GetTotalKosu(m_TotalpageNum)		'タグが一つでもあればTrue
			If cDrawPicture.GetUbound(m_AlbumPicInfo, 0) >= i Then	'Add 100626
				If m_AlbumPicInfo(i).tmpTagIndexInfo.tmpFlagIndexShow = True Then
					tmpFlagTagExist = True
					Exit For
				End If
			End If
		Next i
		If tmpFlagTagExist = True Then			'Add 100624
			mnuAlbumTagDelete.Enabled = True	'Add 100624
			mnuAlbumAllTagDelete.Enabled = True	'Add 100621
		Else									'Add 100621
			mnuAlbumTagDelete.Enabled = False	'Add 100624
			mnuAlbumAllTagDelete.Enabled = False	'Add 100621
		End If
		'*********ここまで********* 'Add 100323

		If m_FlagPicSelected = True Then		'Add 100111
			' Pasting the previous picture's thumbnail needs a selected picture that has a
			' predecessor with a non-empty thumbnail name. For example, when m_SelectedPicNum is 1
			' there is no predecessor, so the item is disabled.
			If m_SelectedPicNum > 1 And cDrawPicture.GetUbound(cAlbumMamezuArray.MamezuShowArray, 0) >= m_SelectedPicNum - 1 Then		'Add 100209
				If cAlbumMamezuArray.MamezuPicArray(m_SelectedPicNum - 1) <> String.Empty Then
					前写真の豆図を貼り付けToolStripMenuItem.Enabled = True		'Add 100111
				Else
					前写真の豆図を貼り付けToolStripMenuItem.Enabled = False	'Add 100111
				End If
			Else											'Add 100310
				前写真の豆図を貼り付けToolStripMenuItem.Enabled = False	'Add 100312
			End If
		Else									'Add 100310
			前写真の豆図を貼り付けToolStripMenuItem.Enabled = False	'Add 100312
		End If
	End Sub

	Private Sub btnPageMove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPageMove.Click
		Dim ValidSrcPg As Integer

		' Unlike the menu versions, this button also refuses while an album is being saved or
		' opened, and it does not pump messages before the move.
		If m_FlagAlbumSaveOrOpenBusy Then Exit Sub	'Add 080613
		If cAlbumLayout.m_FlagDraw Then Exit Sub		'Add 080825
		If cAlbumLayout.m_FlagPrePrint Then Exit Sub	'Add 080825

		ValidSrcPg = cAlbum1.GetValidSrcFromPageNum()	'Add 081006
		m_PageMoveInfo.PageSrcFrom = ValidSrcPg			'Change 081006
		m_PageMoveInfo.PageSrcTo = ValidSrcPg			'Change 081006
		cAlbumPageEdit.PageMove()
	End Sub

    ''' <summary>
    ''' The sort controls simply follow blnWk. The zoom buttons also depend on where UDValue lies
    ''' between 0 and StepUDValue * MaxStep.
    ''' </summary>
    Private Sub ThumbnailButtonEnabled(ByVal blnWk As Boolean)
        Me.ComboSortItem.Enabled = blnWk
        Me.ComboSortOrder.Enabled = blnWk
        Me.mnuSorting.Enabled = blnWk
        Me.mnuSortMethod.Enabled = blnWk

        If blnWk = True Then
            ' With StepUDValue 10 and MaxStep 5, the maximum is 50. A value of 0 enables only
            ' Bigger, 30 enables both, and 50 enables only Smaller. A value that matches none of
            ' the three cases leaves the zoom buttons as they were.
            If UDValue = 0 Then
                btnSmaller.Enabled = False
                btnBigger.Enabled = True
                mnuSmaller.Enabled = False
                mnuBigger.Enabled = True
            End If

            If UDValue > 0 And UDValue < StepUDValue * MaxStep Then
                btnSmaller.Enabled = True
                btnBigger.Enabled = True
                mnuSmaller.Enabled = True
                mnuBigger.Enabled = True
            End If

            If UDValue = StepUDValue * MaxStep Then
                btnSmaller.Enabled = True
                btnBigger.Enabled = False
                mnuSmaller.Enabled = True
                mnuBigger.Enabled = False
            End If
        Else
            ' When blnWk is False, both zoom directions are disabled whatever UDValue is.
            btnSmaller.Enabled = False
            mnuSmaller.Enabled = False
			btnBigger.Enabled = False
			mnuBigger.Enabled = False
		End If
	End Sub

End Class
End Namespace

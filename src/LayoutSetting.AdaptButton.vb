' Applies the layout chosen on this form to the album and paints icons on the confirm and cancel
' buttons. On confirm, the click handler checks the chosen tab, sheet and paper with FlagStyle and
' may ask through frmOtherGroupApply whether to apply the layout to other groups. It then saves
' the current numbering and comment settings held in mPicNum and loads the new layout's stored
' settings from cPublicVar.tmStyle. Depending on cPublicVar.LayoutSettingChangeFromWhere, it
' restores the saved settings, clears or reformats picture numbers, or commits the layout to the
' album's pages. It finishes by recording undo or other-group application, marking the album dirty
' and closing the form.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
Partial Public Class LayoutSetting
	Inherits System.Windows.Forms.Form

    Public WithEvents btnCancel As System.Windows.Forms.Button
    Public WithEvents CheckOtherGroupApply As System.Windows.Forms.CheckBox
    Public WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Public WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Public WithEvents btnInitialize As System.Windows.Forms.Button

    ''' <summary>
    ''' Shared, so one value serves every LayoutSetting instance and lasts between openings of the
    ''' form; it starts at MM_SelectGroup.
    ''' </summary>
    Private Shared GroupTarget As cPublicVar.EnumGroupTarget = cPublicVar.EnumGroupTarget.MM_SelectGroup
	
    ''' <summary>
    ''' Runs on every repaint and hands the button and its Graphics to cAlbum1, which draws the OK
    ''' icon.
    ''' </summary>
    Private Sub btnAdapt_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles btnAdapt.Paint
        cAlbum1.btnOKDrawIcon(sender, e.Graphics)
    End Sub

    ''' <summary>
    ''' Draws the cancel icon through cAlbum1 on every repaint of the cancel button.
    ''' </summary>
    Private Sub btnCancel_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles btnCancel.Paint
        cAlbum1.btnCancelDrawIcon(sender, e.Graphics)
    End Sub
	
	''' <summary>
	''' Scans pages 1 through m_TotalpageNum of tmPageInfo and returns True at the first page that
	''' cPageAttribute.IsPageInfoEqual matches; entry 0 is never compared. With no pages the loop
	''' does not run and the result is False. For example, with three pages and a match on page 2,
	''' it returns after two comparisons.
	''' </summary>
	Private Function IncludeSamePageInfo(ByVal emPageInfo As cPublicVar.PageInfo) As Boolean
		Dim i As Integer
		
		For i = 1 To cPublicVar.m_TotalpageNum
			' The Then branch is empty, so the Else branch is the match case.
			If Not cPageAttribute.IsPageInfoEqual(cPublicVar.tmPageInfo(i), emPageInfo) Then
			Else
				IncludeSamePageInfo = True
				Exit Function
			End If
		Next 
		
		IncludeSamePageInfo = False
		
	End Function
	Private Sub btnAdapt_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnAdapt.Click
        ' With this in effect, any statement that raises a runtime error is skipped and the
        ' handler goes on to the next one.
        On Error Resume Next

        Dim i As Integer
        Dim lTotalKosu As Integer
        Dim emMessage As String
        Dim emOriginalSelectedTabNum, emOriginalPicSheetNum As Integer
        Dim emForwardPageSheetNum, emBackWardPageSheetNum As Integer
        Dim emShowNumberSelected As Integer
        Dim emCommentShowMultiSelect As Integer
        Dim emPicNumFormatLeft, emPicNumFormatRight As String
        Dim emPictureDateFormat, emFileExtention As Integer
        Dim emFlagDatePrefix As Integer
        Dim emstrDatePrefix As String
        Dim emPicNumStart, emPicNumFormat As Integer

        Dim emPageFlag, emFinalPage, emTotalKosu As Integer
        Dim msgrt1 As System.Windows.Forms.DialogResult
        Dim msgrt2 As System.Windows.Forms.DialogResult

        ' An unsuitable tab, sheet and paper combination only shows a warning; nothing is applied
        ' and the form stays open.
        If FlagStyle(emSelectedTabNum, emSelectedPicSheetNum, emFlagSelectedPaper) = False Then
            emMessage = "指定されたレイアウトは適切ではありません。"
            MessageBox.Show(emMessage, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        ' The other-group dialog reports back through the shared cDrawPicture.m_ReturnDialog, and
        ' a No answer cancels the whole apply with this form still open.
        If CheckOtherGroupApply.Checked = True Then
            frmOtherGroupApply.ShowDialog()
            If cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.No Then
                Exit Sub
            End If
            System.Windows.Forms.Application.DoEvents()
        End If

        ' m_ReturnDialog is reset to OK so a No left by the dialog does not carry over to later
        ' readers of this shared field.
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.OK

        emOriginalSelectedTabNum = emSelectedTabNum
        emOriginalPicSheetNum = emSelectedPicSheetNum


        ' The editing frames and the tab control are hidden, and the form is faded, while the
        ' layout is applied.
        Frame1.Visible = False
        Frame2.Visible = False
        Frame3.Visible = False
        Frame4.Visible = False
        Frame5.Visible = False
        Frame6.Visible = False
        SSTab1.Visible = False

        cAlbum1.DoOpacity((Me))

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        ' m_FlagDraw stays True throughout the apply and is cleared only near the end of the
        ' handler.
        cAlbumLayout.m_FlagDraw = True
        ' This picture total across all pages is the upper bound when picture numbers are removed
        ' or reformatted below.
        lTotalKosu = cPageAttribute.GetTotalKosu(cPublicVar.m_TotalpageNum)
        ' These locals keep the numbering and comment settings from before the switch, because the
        ' assignments that follow overwrite mPicNum. They are later compared with the new values
        ' or restored.
        emShowNumberSelected = mPicNum.m_TitleShowOneSelect
        emCommentShowMultiSelect = mPicNum.m_CommentShowMultiSelect 'last modified 2010/12/02
        emPicNumFormatLeft = mPicNum.m_strPicNumFormatLeft
        emPicNumFormatRight = mPicNum.m_strPicNumFormatRight
        emFileExtention = mPicNum.m_FileExtention
        emPictureDateFormat = mPicNum.m_PictureDateFormat
        emFlagDatePrefix = mPicNum.m_FlagDatePrefix
        emstrDatePrefix = mPicNum.m_strDatePrefix
        emPicNumStart = mPicNum.m_PicStartNum
        emPicNumFormat = mPicNum.m_PicNumFormat

        '写真番号・写真コメント表示フラグ設定

        cPublicVar.m_FlagYohakuShow = cPublicVar.tmStyle(emSelectedTabNum, emSelectedPicSheetNum, emFlagSelectedPaper).tmYohakuShow
        ' The comment frame line flag takes the new layout's line flag, so the comment frame lines
        ' follow it at each layout selection.
        cPublicVar.m_FlagKeisenShow = cPublicVar.tmStyle(emSelectedTabNum, emSelectedPicSheetNum, emFlagSelectedPaper).tmKeisenShow
        cPublicVar.m_FlagCommentKeisenDraw = cPublicVar.m_FlagKeisenShow 'last modified 2008/02/01    横線固有情報としてユーザーが設定。新規レイアウト選択時にそれをコメント枠の線の表示フラグに初期設定する。

        ' mPicNum now takes the numbering, comment, extension, date and start-number settings
        ' stored with the newly chosen style entry.
        mPicNum.m_TitleShowOneSelect = cPublicVar.tmStyle(emSelectedTabNum, emSelectedPicSheetNum, emFlagSelectedPaper).tmTitleShowSelect
        mPicNum.m_CommentShowMultiSelect = cPublicVar.tmStyle(emSelectedTabNum, emSelectedPicSheetNum, emFlagSelectedPaper).tmCommentShowSelect
        mPicNum.m_FileExtention = cPublicVar.tmStyle(emSelectedTabNum, emSelectedPicSheetNum, emFlagSelectedPaper).tmFileExtention
        mPicNum.m_PictureDateFormat = cPublicVar.tmStyle(emSelectedTabNum, emSelectedPicSheetNum, emFlagSelectedPaper).tmPictureDateFormat
        mPicNum.m_FlagDatePrefix = cPublicVar.tmStyle(emSelectedTabNum, emSelectedPicSheetNum, emFlagSelectedPaper).tmFlagDatePrefix
        mPicNum.m_strDatePrefix = cPublicVar.tmStyle(emSelectedTabNum, emSelectedPicSheetNum, emFlagSelectedPaper).tmstrDatePrefix
        mPicNum.m_strPicNumFormatLeft = cPublicVar.tmStyle(emSelectedTabNum, emSelectedPicSheetNum, emFlagSelectedPaper).tmstrPicNumFormatLeft
        mPicNum.m_strPicNumFormatRight = cPublicVar.tmStyle(emSelectedTabNum, emSelectedPicSheetNum, emFlagSelectedPaper).tmstrPicNumFormatRight
        mPicNum.m_PicStartNum = cPublicVar.tmStyle(emSelectedTabNum, emSelectedPicSheetNum, emFlagSelectedPaper).tmPicStartNum
        mPicNum.m_PicNumFormat = cPublicVar.tmStyle(emSelectedTabNum, emSelectedPicSheetNum, emFlagSelectedPaper).tmPicNumFormat
        cPublicVar.m_FlagPicAutoRotation = emFlagPicAutoRotation

        '２点以上一括変更されている可能性がある場合

        If IsLayoutChanged(emSelectedTabNum, emSelectedPicSheetNum, emFlagSelectedPaper) Then
            If cPublicVar.LastPicNum > 0 Then
                ' If either the title or the comment selection differs between the old and new
                ' layout, the old selections win. They are put back into mPicNum and written into
                ' the new style entry, so the user's mode carries over.
                If emShowNumberSelected <> mPicNum.m_TitleShowOneSelect Or _
                    emCommentShowMultiSelect <> mPicNum.m_CommentShowMultiSelect Then
                    mPicNum.m_CommentShowMultiSelect = emCommentShowMultiSelect
                    mPicNum.m_TitleShowOneSelect = emShowNumberSelected
                    cPublicVar.tmStyle(emSelectedTabNum, emSelectedPicSheetNum, emFlagSelectedPaper).tmTitleShowSelect = mPicNum.m_TitleShowOneSelect
                    cPublicVar.tmStyle(emSelectedTabNum, emSelectedPicSheetNum, emFlagSelectedPaper).tmCommentShowSelect = mPicNum.m_CommentShowMultiSelect
                Else
                    ' When the selections match, only a change started from the button can clear
                    ' sequential numbers. Title and comment numbers are handled separately, each
                    ' either after a Yes/No question or at once.
                    If cPublicVar.LayoutSettingChangeFromWhere = cPublicVar.EnumLayoutSettingChangeFromWhere.MM_ChangeFromButton Then
                        emMessage = "「ユーザー情報入力」内の「写真番号(連番入力)」が設定解除されました。" & vbCrLf
                        emMessage = emMessage & "現在、アルバム写真に入力されている「写真番号(連番入力)」はすべて消去しますか?" & vbCrLf
                        emMessage = emMessage & vbCrLf
                        emMessage = emMessage & "消去する場合は「はい」を、消去しない場合は「いいえ」のボタンを押して下さい。" & vbCrLf
                        emMessage = emMessage & "(消去しない場合、写真番号は残りますが自動連番機能はなくなります)"
                        ' A title selection of 3 asks first only when the new selection is
                        ' mm_UserInput; otherwise the numbers are removed without asking.
                        If emShowNumberSelected = 3 Then
                            If mPicNum.m_TitleShowOneSelect = mPicNum.EnumShowSelect.mm_UserInput Then
                                msgrt1 = MessageBox.Show(emMessage, "写真番号(連番入力)について", MessageBoxButtons.YesNo, MessageBoxIcon.Warning)
                                If msgrt1 = System.Windows.Forms.DialogResult.Yes Then
                                    ' Numbers on pictures 1 through lTotalKosu are removed using
                                    ' the old left and right format strings, and the title RTF
                                    ' array is blanked from index 1 up. Index 0 is left as is.
                                    mPicNum.PicNumRemove(1, lTotalKosu, emPicNumFormatLeft, emPicNumFormatRight, False) 'last modified 2012/09/01
                                    For i = 1 To cDrawPicture.GetUbound(cPublicVar.RTFTitleArray, 0)
                                        cPublicVar.RTFTitleArray(i) = String.Empty
                                    Next
                                End If
                            Else
                                mPicNum.PicNumRemove(1, lTotalKosu, emPicNumFormatLeft, emPicNumFormatRight, False) 'last modified 2012/09/01
                                For i = 1 To cDrawPicture.GetUbound(cPublicVar.RTFTitleArray, 0)
                                    cPublicVar.RTFTitleArray(i) = String.Empty
                                Next
                            End If
                        End If

                        ' For comment selections 3 or 16, if the new comment mode still shows
                        ' picture numbers, the numbers are rewritten from the old format strings
                        ' to the new ones instead of being removed.
                        If emCommentShowMultiSelect = 3 Or emCommentShowMultiSelect = 16 Then 'last modified 2014/10/09
                            If cAlbumMultiShow.CommentIncludePicNum(mPicNum.m_CommentShowMultiSelect) Then
                                mPicNum.TCPicNumFormatRefresh(1, lTotalKosu, emPicNumFormatLeft, emPicNumFormatRight, mPicNum.m_strPicNumFormatLeft, mPicNum.m_strPicNumFormatRight, cPublicVar.EnumPHFTC.mm_ExComment)
                            Else
                                ' A new comment selection of 0 asks before removing; any other
                                ' selection removes the comment numbers and blanks the comment RTF
                                ' array without asking.
                                If mPicNum.m_CommentShowMultiSelect = 0 Then
                                    msgrt2 = MessageBox.Show(emMessage, "写真番号(連番入力)について", MessageBoxButtons.YesNo, MessageBoxIcon.Warning)
                                    If msgrt2 = System.Windows.Forms.DialogResult.Yes Then
                                        mPicNum.PicNumRemove(1, lTotalKosu, emPicNumFormatLeft, emPicNumFormatRight, True) 'last modified 2012/09/01
                                        For i = 1 To cDrawPicture.GetUbound(cPublicVar.RTFCommentArray, 0)
                                            cPublicVar.RTFCommentArray(i) = String.Empty
                                        Next
                                    End If
                                Else
                                    mPicNum.PicNumRemove(1, lTotalKosu, emPicNumFormatLeft, emPicNumFormatRight, True)
                                    For i = 1 To cDrawPicture.GetUbound(cPublicVar.RTFCommentArray, 0)
                                        cPublicVar.RTFCommentArray(i) = String.Empty
                                    Next
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If

        ' The form's alignment, arrangement and alternation choices are committed on every path,
        ' whatever the change came from.
        cPublicVar.m_FlagCommentAlign = emFlagCommentAlign
        cPublicVar.m_FlagTYArray = emFlagTYArray

        cPublicVar.m_FlagTCAlternated = CheckTCAlternated.Checked
        ' The page-number flag is stored both globally and in the selected paper's
        ' tmNumberInfomation record, so the two stay in agreement.
        If CheckPageNumber.Checked Then
            cPublicVar.m_FlagShowNumber = True
            cPublicVar.tmNumberInfomation(emFlagSelectedPaper).tmFlagShowNumber = True
        Else
            cPublicVar.m_FlagShowNumber = False
            cPublicVar.tmNumberInfomation(emFlagSelectedPaper).tmFlagShowNumber = False
        End If

        ' The other page-number settings are read from the per-paper record, not from the form's
        ' controls.
        cPublicVar.m_FlagTBSelect = cPublicVar.tmNumberInfomation(emFlagSelectedPaper).tmFlagTBSelect
        cPublicVar.m_FlagPosition = cPublicVar.tmNumberInfomation(emFlagSelectedPaper).tmFlagPosition
        cPublicVar.m_TBSpace = cPublicVar.tmNumberInfomation(emFlagSelectedPaper).tmTBSpace
        cPublicVar.m_LRSpace = cPublicVar.tmNumberInfomation(emFlagSelectedPaper).tmLRSpace
        cPublicVar.m_NumFontName = cPublicVar.tmNumberInfomation(emFlagSelectedPaper).tmNumFontName
        cPublicVar.m_NumFontSize = cPublicVar.tmNumberInfomation(emFlagSelectedPaper).tmNumFontSize

        ' For changes started from adding pictures or from the menu, the saved numbering settings
        ' are put back into mPicNum and into the new style entry. The layout therefore changes
        ' while numbering stays as it was. The chosen layout is then stored in tmAddPageInfo
        ' rather than applied to the existing pages.
        If cPublicVar.LayoutSettingChangeFromWhere = cPublicVar.EnumLayoutSettingChangeFromWhere.MM_ChangeFromAddPic Or _
            cPublicVar.LayoutSettingChangeFromWhere = cPublicVar.EnumLayoutSettingChangeFromWhere.MM_ChangeFromMenu Then 'last modified 2011/08/08
            mPicNum.m_CommentShowMultiSelect = emCommentShowMultiSelect 'last modified 2010/12/02
            mPicNum.m_TitleShowOneSelect = emShowNumberSelected
            mPicNum.m_strPicNumFormatLeft = emPicNumFormatLeft
            mPicNum.m_strPicNumFormatRight = emPicNumFormatRight
            mPicNum.m_FileExtention = emFileExtention
            mPicNum.m_PictureDateFormat = emPictureDateFormat
            mPicNum.m_FlagDatePrefix = emFlagDatePrefix
            mPicNum.m_strDatePrefix = emstrDatePrefix
            mPicNum.m_PicStartNum = emPicNumStart
            mPicNum.m_PicNumFormat = emPicNumFormat
            cPublicVar.tmStyle(emSelectedTabNum, emSelectedPicSheetNum, emFlagSelectedPaper).tmTitleShowSelect = emShowNumberSelected
            cPublicVar.tmStyle(emSelectedTabNum, emSelectedPicSheetNum, emFlagSelectedPaper).tmCommentShowSelect = emCommentShowMultiSelect 'last modified 2010/12/02
            cPublicVar.tmStyle(emSelectedTabNum, emSelectedPicSheetNum, emFlagSelectedPaper).tmstrPicNumFormatLeft = emPicNumFormatLeft
            cPublicVar.tmStyle(emSelectedTabNum, emSelectedPicSheetNum, emFlagSelectedPaper).tmstrPicNumFormatRight = emPicNumFormatRight
            cPublicVar.tmStyle(emSelectedTabNum, emSelectedPicSheetNum, emFlagSelectedPaper).tmFileExtention = emFileExtention
            cPublicVar.tmStyle(emSelectedTabNum, emSelectedPicSheetNum, emFlagSelectedPaper).tmPictureDateFormat = emPictureDateFormat
            cPublicVar.tmStyle(emSelectedTabNum, emSelectedPicSheetNum, emFlagSelectedPaper).tmFlagDatePrefix = emFlagDatePrefix
            cPublicVar.tmStyle(emSelectedTabNum, emSelectedPicSheetNum, emFlagSelectedPaper).tmstrDatePrefix = emstrDatePrefix
            cPublicVar.tmStyle(emSelectedTabNum, emSelectedPicSheetNum, emFlagSelectedPaper).tmPicNumFormat = emPicNumFormat
            cPublicVar.tmStyle(emSelectedTabNum, emSelectedPicSheetNum, emFlagSelectedPaper).tmPicStartNum = emPicNumStart

            cPageAttribute.tmAddPageInfo.tmLayoutStyle = emSelectedTabNum
            cPageAttribute.tmAddPageInfo.tmSelectedPicSheetNum = emSelectedPicSheetNum
            cPageAttribute.tmAddPageInfo.tmFlagSelectedPaper = emFlagSelectedPaper
            ' The total is read again after tmAddPageInfo is set, and TCShowSelectChangeFromTemp
            ' receives that total.
            lTotalKosu = cPageAttribute.GetTotalKosu(cPublicVar.m_TotalpageNum)

            mPicNum.TCShowSelectChangeFromTemp(lTotalKosu)

            ' When pictures are being added, page bounds are derived around m_PageNumL. In
            ' two-page mode, page 0 counts forward from itself. The last page behaves like
            ' single-page mode. A middle page adds the next page's count to its own: for example,
            ' 4 pictures plus 6 on the next page give emFinalPage 10.
            If cPublicVar.LayoutSettingChangeFromWhere = cPublicVar.EnumLayoutSettingChangeFromWhere.MM_ChangeFromAddPic Then
                emPageFlag = 0
                emTotalKosu = cPageAttribute.GetKosu(cPublicVar.m_PageNumL)
                If cPublicVar.LayoutType = cPublicVar.LayoutPage.SinglePage Then
                    emBackWardPageSheetNum = cPageAttribute.GetTotalKosu(cPublicVar.m_PageNumL - 1)
                    emForwardPageSheetNum = 0
                    emFinalPage = emTotalKosu
                Else
                    emPageFlag = cPageAttribute.GetKosu(cPublicVar.m_PageNumL + 1)
                    Select Case cPublicVar.m_PageNumL
                        Case 0
                            emBackWardPageSheetNum = 0
                            emForwardPageSheetNum = emTotalKosu
                            emFinalPage = emPageFlag
                        Case cPublicVar.m_TotalpageNum
                            emBackWardPageSheetNum = cPageAttribute.GetTotalKosu(cPublicVar.m_PageNumL - 1)
                            emForwardPageSheetNum = 0
                            emFinalPage = emTotalKosu
                        Case Else
                            emBackWardPageSheetNum = cPageAttribute.GetTotalKosu(cPublicVar.m_PageNumL - 1)
                            emForwardPageSheetNum = 0
                            emFinalPage = emTotalKosu + emPageFlag
                    End Select
                End If

                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
                ' The album form is relaid out first, and its pictures are refreshed after that.
                cAlbum1.m_AlbumForm.LayoutChange()
                cAlbum1.PictureRenewal()
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            End If
        ElseIf cPublicVar.LayoutSettingChangeFromWhere = cPublicVar.EnumLayoutSettingChangeFromWhere.MM_ChangeFromButton Then
            'last modified 2014/03/02
            cPublicVar.m_FlagPaperSize = emFlagPaperSize
            ' A change from the button commits paper size, paper and the selected style to the
            ' globals and to page entry 0. LayoutStyle is one-based, so tab 0 becomes style 1.
            cPublicVar.m_TYFlag = emTYFlag
            cPublicVar.m_FlagSelectedPaper = emFlagSelectedPaper
            cPublicVar.LayoutStyle = emSelectedTabNum + 1
            cPublicVar.m_SelectedTabNum = emSelectedTabNum
            cPublicVar.m_SelectedPicSheetNum = emSelectedPicSheetNum
            cPublicVar.tmPageInfo(0).tmLayoutStyle = emSelectedTabNum
            cPublicVar.tmPageInfo(0).tmSelectedPicSheetNum = emSelectedPicSheetNum
            cPublicVar.tmPageInfo(0).tmFlagSelectedPaper = emFlagSelectedPaper

            ' The page attributes are set before the relayout and refresh, and the album selection
            ' flags are reset last.
            cAlbum1.SetPageAttributeByLayoutChange(emSelectedTabNum, emSelectedPicSheetNum, emFlagSelectedPaper, emFlagPaperSize)
            cAlbum1.m_AlbumForm.LayoutChange()
            cAlbum1.PictureRenewal() 'last modified 2014/03/02
            cAlbum1.ReSetAlbumSelectedFlag()
        End If

        ' Multi-show data for the current album tab is restored after every path, whatever the
        ' change came from.
        cAlbumMultiShow.AlbumMultiShowRestoreData(cAlbumMultiShow.m_AlbumTabIndex, True)
        If cPublicVar.LayoutSettingChangeFromWhere = cPublicVar.EnumLayoutSettingChangeFromWhere.MM_ChangeFromButton Then 'last modified 2013/06/14
            ' Applying to other groups sets m_FlagDraw again and calls SetOtherGroupApply, and no
            ' undo entry is reserved here on that path. Otherwise one MM_LayoutSetting undo entry
            ' is reserved for the current tab.
            If CheckOtherGroupApply.Checked Then
                cAlbumLayout.m_FlagDraw = True
                SetOtherGroupApply(emSelectedTabNum, emSelectedPicSheetNum) 'last modified 2014/06/03
            Else
                mAlbumReDoUnDoReserve.ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_LayoutSetting, 0, 0)
            End If
        End If

        ' The pane's paper and layout labels name the new layout.
        cAlbum1.SetPageAttribute(cAlbum1.m_AlbumForm)
        ' The draw flag is cleared only after the page attributes are refreshed, and the album is
        ' then marked as changed.
        cAlbumLayout.m_FlagDraw = False
        cAlbum1.SetAlbumDirty()

        ' The wait cursor set at the start is cleared, and the form closes on every path that gets
        ' this far.
        System.Windows.Forms.Cursor.Current = Cursors.Default
        Me.Close()

    End Sub
End Class
End Namespace

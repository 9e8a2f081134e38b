' Edits the settings for stamping either a shooting date or free text onto album photos and shows
' a live preview of the result. The settings live in shared fields of CAlbumObjectDraw. Load
' builds the controls: ControlArrange binds the radio-button arrays and fills the combos, and
' lblBrushLoad creates the colour swatches. Shown calls SetControl to copy the stored settings
' into the controls, and only then sets FlagfrmShown so the change handlers start writing back.
' Each handler updates CAlbumObjectDraw and repaints PicPreview, whose Paint runs DrawPreview; the
' apply and delete buttons hand the work to CommentInfo or cAlbum1, and closing saves through
' PubVarInput(False).
Namespace FreePhotomasterPro.NET
Friend Class frmCommentInfoPicInfoFormat
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' False until the Shown handler finishes, and reset to False first thing in FormClosed; the
	''' preview paint and every change handler return early while it is False.
	''' </summary>
	Private FlagfrmShown As Boolean = False
    ''' <summary>
    ''' Set to True at the end of Load.
    ''' </summary>
    Public FlagCommentInfoPicInfoFormatLoad As Boolean
	'lblBrush(Color)タグ表示用ラベル
    Private lblBrush(39) As Label

	''' <summary>
	''' True while the popup colour palette is open; the colour combo handlers use it as a toggle,
	''' so a second click on the combo only closes the palette.
	''' </summary>
	Private FlagPanelBrushShow As Boolean

	'塗りつぶしカラー設定選択フラグ用声明
	Private Enum EnumBrushSelect
		mm_BrushColor
		mm_LineColor
		mm_FontColor
	End Enum

	''' <summary>
	''' Chooses which setting a palette click writes: lblBrush_Click handles mm_BrushColor and
	''' mm_FontColor, lblNoBrush_Click handles only mm_BrushColor, and ArrangelblBrush uses it to
	''' pick the palette's top margin.
	''' </summary>
	Private BrushSelect As EnumBrushSelect

	''' <summary>
	''' Filled in ControlArrange from the designer radio buttons, with each button's Tag set to its
	''' array index so the shared CheckedChanged handlers can recover which option fired.
	''' </summary>
	Private OptInfo(1) As RadioButton
	Private OptPictureDate(5) As RadioButton
	Private OptTarget(1) As RadioButton

	'Flag用変数
	Private FlagCalling As Boolean
	''' <summary>
	''' Guard flags that are raised while code itself sets controls, so the matching CheckedChanged,
	''' SelectedIndexChanged and TextChanged handlers return at once instead of writing back into
	''' CAlbumObjectDraw.
	''' </summary>
	Private FlagOpt As Boolean
	Private FlagCombo As Boolean
	Private FlagCheck As Boolean
	Private FlagText As Boolean

	'DrawPanel用
	Private Const PenSelectedColor As Integer = &H8080FF
	''' <summary>
	''' PanelBrush_Paint outlines this rectangle in black; while it is Rectangle.Empty, no outline
	''' is drawn.
	''' </summary>
	Private SelectedLabelColorRect As Rectangle = Rectangle.Empty

    ''' <summary>
    ''' Copy of the opacity percentage, refreshed from NumericUpDown1 in SetControl, Leave and
    ''' ValueChanged; the preview reads CAlbumObjectDraw.m_AlphaBlendPercent, which PubVarInput
    ''' copies from the control.
    ''' </summary>
    Private emAlphaBlendPercent As Integer

    ''' <summary>
    ''' The close button's icon is drawn by cAlbum1.btnOKDrawIcon on the button's own Graphics.
    ''' </summary>
    Private Sub btnClose_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles btnClose.Paint
        cAlbum1.btnOKDrawIcon(sender, e.Graphics)
    End Sub
    ''' <summary>
    ''' Refresh repaints PicPreview at once, which runs PicPreview_Paint and so DrawPreview.
    ''' </summary>
    Private Sub cmdRefresh_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnRefresh.Click
        PicPreview.Refresh()
    End Sub

    ''' <summary>
    ''' Draws the preview of the stamp onto PicPreview's Graphics. It first copies every control
    ''' into CAlbumObjectDraw, builds the text, sizes and centres PicPreview in Frame4 to fit that
    ''' text, then fills the background and draws the text centred.
    ''' </summary>
    Private Sub DrawPreview(ByVal g As Graphics)
        'PreviewDraw
        Dim strFontName As String
        Dim sngFontSize As Single
        Dim lngFontColor As Color
        Dim strPicInfo As String = String.Empty
        ' Before Shown, the controls do not yet hold the stored settings, so nothing is drawn.
        If Not FlagfrmShown Then
            Exit Sub
        End If
        ' The Catch is empty: any exception in drawing, such as a bad font or colour index, leaves
        ' the preview partly drawn and shows no message.
        Try
            ' Copies all control values into CAlbumObjectDraw with the range check on, so the
            ' preview matches the controls even where a handler was held back by a guard flag.
            PubVarInput(True) '//引数(->右下)等追加//2004/04/08
            Dim strWriteObject As String
            ' Index 0 is the automatic date mode; index 1 shows the free text from TextFormat
            ' unchanged.
            If cAlbumObjectDraw.m_OptPicInfoIndex = 0 Then
                '自動選択なら
                Dim DBTemp As Date
                Dim strTempYear, strTempMonth, strTempDay, strTempHour, strTempMinute As String
                'EXIF情報(現在日付)
                DBTemp = Now()
                ' The current clock time is split into text parts and formatted by
                ' GetFormattedDate in the style chosen by m_SATUEIBIFormatIndex.
                strTempYear = CStr(Year(DBTemp))
                strTempMonth = CStr(Month(DBTemp))
                strTempDay = CStr(Microsoft.VisualBasic.DateAndTime.Day(DBTemp))
                strTempHour = CStr(Hour(DBTemp))
                strTempMinute = CStr(Minute(DBTemp))
                '//撮影日表示形式(6種)//2004/02/18
                strPicInfo = cAlbumObjectDraw.GetFormattedDate(strTempYear, strTempMonth, strTempDay, strTempHour, strTempMinute)
                ' With the prefix box checked, the prefix and one space go in front; for prefix
                ' "P", the text becomes "P " followed by the formatted date.
                strWriteObject = strPicInfo
                If cAlbumObjectDraw.m_CheckPrefixIndex = 1 Then 'チェックアリ(頭に指定文字を表示)なら//2004/02/19
                    strWriteObject = cAlbumObjectDraw.m_strPrefix & Microsoft.VisualBasic.Space(1) & strWriteObject
                End If
            Else
                ' Free-text mode shows m_strFormat exactly as typed, with no prefix.
                strWriteObject = cAlbumObjectDraw.m_strFormat
            End If
            ' Font name, size and colour are looked up from the stored indexes; bold is added on
            ' top of Regular when the bold flag is set.
            strFontName = mFontName.GetFontNameArray(cAlbumObjectDraw.m_SATUEIBIFontNameIndex)
            ' The size from retFontSize is enlarged by 1.2 for the preview, so a size of 10 is
            ' drawn at 12.
            sngFontSize = cDrawPicture.retFontSize(cAlbumObjectDraw.m_SATUEIBIFontSizeIndex) * 1.2!
            lngFontColor = cAlbum2.ToColor(mObjectDraw.retColor(cAlbumObjectDraw.m_SATUEIBIFontColorIndex))
            Dim lngFontStyle As FontStyle = FontStyle.Regular
            If cAlbumObjectDraw.m_SATUEIBIFlagFontBold Then
                lngFontStyle = lngFontStyle Or FontStyle.Bold
            End If
            ' This font is disposed at the end of the Try; an exception before that point skips
            ' the disposal.
            Dim lngObjFont As Font = New Font(strFontName, sngFontSize, lngFontStyle)

            '新規--------------------------------------------------------------------------------------------------------//2004/04/07
            Dim tmpSizeF As SizeF = g.MeasureString(strWriteObject, lngObjFont)
            ' Two pixels are added to each measured dimension so the text is not clipped at the
            ' control's edges.
            tmpSizeF.Width() = tmpSizeF.Width + 2
            tmpSizeF.Height() = tmpSizeF.Height + 2
            '新規終了----------------------------------------------------------------------------------------------------//2004/04/07

            'パネルのサイズ
            With PicPreview
                ' PicPreview takes the text's size and is centred in Frame4; the vertical centre
                ' is taken over Frame4.Height + 5.
                .Width = CInt(tmpSizeF.Width)
                .Height = CInt(tmpSizeF.Height)
                '//エラーのため変更//2004/02/08
                .Left = CInt((Frame4.Width - .Width) / 2)
                ' If the text is taller than the frame allows, the height is clamped. Example:
                ' Frame4.Height 60 and text height 70 give Top = CInt(-2.5) = -2, which is below
                ' 2, so Height becomes 55 and Top becomes CInt(10 / 2) = 5.
                .Top = CInt(((Frame4.Height + 5) - .Height) / 2)
                If .Top < 2 Then
                    '上部３ドットの所まで大きくなったら
                    .Height = Frame4.Height - 5
                    ' Recentres using the clamped height.
                    .Top = CInt(((Frame4.Height + 5) - .Height) / 2)
                End If
            End With

            ' A background colour index of -1 means no background: the fill is skipped and the
            ' text is drawn over the control's own background.
            Dim lngSATUEIBIBackColor As Integer = mObjectDraw.retColor(cAlbumObjectDraw.m_SATUEIBIBackColorIndex)
            Dim DrawRectF As New RectangleF(0, 0, PicPreview.ClientRectangle.Width, PicPreview.ClientRectangle.Height)
            Dim brushObj As SolidBrush
            ' GetAlphaBlendSolidBrush receives the checkbox state, the colour and the stored
            ' percentage, so semi-transparency shows in the preview as soon as the box is checked.
            If lngSATUEIBIBackColor <> -1 Then
                Dim bolAlphaBlend As Boolean
                bolAlphaBlend = chkAlphaBlend.Checked
                brushObj = mObjectCommon.GetAlphaBlendSolidBrush(bolAlphaBlend, lngSATUEIBIBackColor, cAlbumObjectDraw.m_AlphaBlendPercent)
                g.FillRectangle(brushObj, DrawRectF)
                brushObj.Dispose()
            End If
            ' Both alignments are Center, so the text sits in the middle of the whole client
            ' rectangle that PicPreview was just sized to.
            Dim sf As StringFormat = New StringFormat()
            sf.Alignment = StringAlignment.Center
            sf.LineAlignment = StringAlignment.Center

            brushObj = New SolidBrush(lngFontColor)

            g.DrawString(strWriteObject, lngObjFont, brushObj, DrawRectF, sf)
            brushObj.Dispose()
            sf.Dispose()
            lngObjFont.Dispose()
        Catch
        End Try
    End Sub

	''' <summary>
	''' Measures, with GDI, the box needed for strText in the stored font name and bold setting at
	''' emFontSize points. It creates a font, selects it into pHDC, measures, then restores the old
	''' font and deletes the new one. The final lpSize comes from the rectangle DrawTextExLong fills
	''' for strText, which replaces the single-character extent measured first. Example: a rectangle
	''' from 0 to 100 wide and 0 to 16 high gives 104 by 20 with the margin of 2.
	''' </summary>
	Private Sub GetTextBoxSizeEx(ByVal pHDC As Integer, ByVal strText As String, ByRef lpSize As Size, ByVal emFontSize As Single)

		'指定するフォントによってTextBoxの大きさを求めるプロシージャ
		Dim lngTextLen As Integer
		Dim lngTextBoxWidth, lngTextBoxHeight As Integer
		Dim lngMargin As Integer '余白
		Dim strFontName As String
		Dim emFontWeight As Integer
		Dim RECT_Renamed As cAPIFunctions.RECTEx
		Dim sngFontHeightPixel As Single
		Dim lngFontNew, lngFontOld As Integer
		Dim lngResult As Integer
		Dim lngFontHeightTemp As Integer

		' Converts points to pixels with the vertical factor CPointToPixelY.
		sngFontHeightPixel = emFontSize * cPublicVar.CPointToPixelY
		lngFontHeightTemp = -1
		strFontName = mFontName.GetFontNameArray(CAlbumObjectDraw.m_SATUEIBIFontNameIndex)
		If CAlbumObjectDraw.m_SATUEIBIFlagFontBold Then
			emFontWeight = 700
		Else
			emFontWeight = 400
		End If
		' Weight 700 is used for bold and 400 for normal; the other arguments are passed as they
		' stand.
		lngFontNew = cAPIFunctions.CreateFont(CInt(sngFontHeightPixel), 0, 0, 0, emFontWeight, 0, 0, 0, 128, 0, 0, 0, 0, strFontName)
		lngFontOld = cAPIFunctions.SelectObject(pHDC, lngFontNew)
		'文字個数(バイト数)を求める
		lngTextLen = cAlbum1.GetLenB("あ")
		' GetTextExtentPoint32 needs the length that GetLenB reports for the sample character.
		lngResult = cAPIFunctions.GetTextExtentPoint32(pHDC, "あ", lngTextLen, lpSize)
		'一旦文字の高さを求める
		lngResult = cAPIFunctions.DrawTextExLong(pHDC, "あ", lngFontHeightTemp, RECT_Renamed, 1024, 0)
		'文字の横幅及び高さを求める
		lngTextBoxWidth = lpSize.Width
		lngTextBoxHeight = lpSize.Height
		'余白を決定する
		lngMargin = 2
		'文字の横幅及び高さをセットする(余白も)
		lngResult = cAPIFunctions.DrawTextExLong(pHDC, strText, lngFontHeightTemp, RECT_Renamed, 3072, 0)
		' The old font is reselected before the new one is deleted, since a font still selected
		' into a device context is not released by DeleteObject.
		cAPIFunctions.SelectObject(pHDC, lngFontOld)
		cAPIFunctions.DeleteObject(lngFontNew)
		' Width gets the margin plus 2, and height gets twice the margin, both added to the
		' measured rectangle.
		lpSize.Width = RECT_Renamed.intRight - RECT_Renamed.intLeft + lngMargin + 2
		lpSize.Height = RECT_Renamed.intBottom - RECT_Renamed.intTop + 2 * lngMargin
	End Sub

	''' <summary>
	''' Copies every control into CAlbumObjectDraw; SetControl does the reverse. With the argument
	''' True and semi-transparency on, an out-of-range percentage shows a warning and returns before
	''' anything is copied. FormClosed passes False to skip the check and the dialog.
	''' </summary>
	Private Sub PubVarInput(ByVal FlagCheck As Boolean) '//引数(->右下)等追加//2004/04/08
		'値の入力

		'数値範囲チェック
		If FlagCheck Then
			' The percentage is checked only while semi-transparency is on, since it is not used
			' otherwise.
			If chkAlphaBlend.Checked Then
				If NumericUpDown1.Value < NumericUpDown1.Minimum Or NumericUpDown1.Value > NumericUpDown1.Maximum Then
					MessageBox.Show("半透明の透明度の設定値は0%～100%の範囲に設定して下さい。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
					Exit Sub
				End If
			End If
		End If

		' The guards are raised for the whole copy and lowered at the end, so a handler fired in
		' between exits at once.
		FlagOpt = True
		FlagCombo = True
		FlagCheck = True
		FlagText = True

		'//変数詰め直し//
		'オプション(指定/自動)//
		If OptInfo(0).Checked Then
			' Option 0 is automatic date and option 1 is free text, the same index scheme as
			' OptInfo_CheckedChanged and DrawPreview.
			CAlbumObjectDraw.m_OptPicInfoIndex = 0
		Else
			CAlbumObjectDraw.m_OptPicInfoIndex = 1
		End If

		'//指定対象(1枚/全部)//
		If OptTarget(0).Checked Then
			' Option 0 targets the selected photos and option 1 targets all photos.
			CAlbumObjectDraw.m_OptInsertTargetIndex = 0
		Else
			CAlbumObjectDraw.m_OptInsertTargetIndex = 1
		End If

		'撮影日の表示設定
		If OptPictureDate(0).Checked Then
			' The first checked of the six date-style buttons sets the index; if none is checked,
			' the stored index keeps its old value.
			CAlbumObjectDraw.m_SATUEIBIFormatIndex = 0
		ElseIf OptPictureDate(1).Checked Then
			CAlbumObjectDraw.m_SATUEIBIFormatIndex = 1
		ElseIf OptPictureDate(2).Checked Then
			CAlbumObjectDraw.m_SATUEIBIFormatIndex = 2
		ElseIf OptPictureDate(3).Checked Then
			CAlbumObjectDraw.m_SATUEIBIFormatIndex = 3
		ElseIf OptPictureDate(4).Checked Then
			CAlbumObjectDraw.m_SATUEIBIFormatIndex = 4
		ElseIf OptPictureDate(5).Checked Then
			CAlbumObjectDraw.m_SATUEIBIFormatIndex = 5
		End If
		'頭に文字列を表示するか否か//2004/02/02
		If CheckPrefix.Checked Then
			CAlbumObjectDraw.m_CheckPrefixIndex = 1
		Else
			CAlbumObjectDraw.m_CheckPrefixIndex = 0
		End If
		'表示文字//2004/02/02
		CAlbumObjectDraw.m_strPrefix = TextPrefix.Text
		CAlbumObjectDraw.m_SATUEIBIFontNameIndex = ObjFontName.SelectedIndex
		'フォント太さ
		If ObjFontBold.SelectedIndex = 0 Then
			CAlbumObjectDraw.m_SATUEIBIFlagFontBold = False
		Else
			CAlbumObjectDraw.m_SATUEIBIFlagFontBold = True
		End If
		'半透明
		If chkAlphaBlend.Checked Then
			' A value of 0.5 in m_AlphaBlend marks semi-transparency as on, which SetControl tests
			' to restore the checkbox; the percentage is copied only in that case, so turning it
			' off keeps the last percentage.
			CAlbumObjectDraw.m_AlphaBlend = 0.5
			CAlbumObjectDraw.m_AlphaBlendPercent = NumericUpDown1.Value
		Else
			CAlbumObjectDraw.m_AlphaBlend = 0
		End If
		' Stores raw combo indexes, so the order of items added in ControlArrange is what these
		' values mean.
		CAlbumObjectDraw.m_SATUEIBIFontSizeIndex = ObjFontSize.SelectedIndex
		CAlbumObjectDraw.m_SATUEIBIArrangeIndex = ObjSATUEIBIArrange.SelectedIndex
		'自動表示形式を文字列にする//2004/02/19
		CAlbumObjectDraw.m_strFormat = TextFormat.Text

		FlagOpt = False
		FlagCombo = False
		FlagCheck = False
		FlagText = False
	End Sub


	''' <summary>
	''' Pushes the stored settings from CAlbumObjectDraw into the controls with all guard flags
	''' raised, so no handler writes back while values are set. Each combo index is set inside Try:
	''' if the stored index does not fit the list, a default is stored and applied instead.
	''' </summary>
	Private Sub SetControl()
		' Raised so the Checked, SelectedIndex and Text assignments below do not trigger
		' write-back.
		FlagOpt = True
		FlagCombo = True
		FlagCheck = True
		FlagText = True


        '//変数先に読込んでおく//

        'オプション(指定/自動)//
        OptInfo(CAlbumObjectDraw.m_OptPicInfoIndex).Checked = True

        '指定対象(1枚/全部)//
        OptTarget(CAlbumObjectDraw.m_OptInsertTargetIndex).Checked = True

        '撮影日の表示設定//
        OptPictureDate(CAlbumObjectDraw.m_SATUEIBIFormatIndex).Checked = True
        '頭に文字列を表示するか否か//2004/02/02
        CheckPrefix.CheckState = CAlbumObjectDraw.m_CheckPrefixIndex
        '表示文字//2004/02/02
        TextPrefix.Text = CAlbumObjectDraw.m_strPrefix
        '自動表示形式を文字列にする//2004/02/19
        TextFormat.Text = CAlbumObjectDraw.m_strFormat

        '文字設定//
        Try
            ' Fallback for a bad font index is entry 2 of the font list.
            ObjFontName.SelectedIndex = CAlbumObjectDraw.m_SATUEIBIFontNameIndex
        Catch
            CAlbumObjectDraw.m_SATUEIBIFontNameIndex = 2
            ObjFontName.SelectedIndex = CAlbumObjectDraw.m_SATUEIBIFontNameIndex
        End Try

        'フォント太さ
        Try
            If CAlbumObjectDraw.m_SATUEIBIFlagFontBold = True Then
                ObjFontBold.SelectedIndex = 1
            Else
                ObjFontBold.SelectedIndex = 0
            End If
        Catch
            CAlbumObjectDraw.m_SATUEIBIFlagFontBold = False
            ObjFontBold.SelectedIndex = 0
        End Try

        'フォントサイズ
        Try
            ObjFontSize.SelectedIndex = CAlbumObjectDraw.m_SATUEIBIFontSizeIndex
        Catch
            ' Fallback for a bad size index is the list index that retFontListIndex returns for 8.
            CAlbumObjectDraw.m_SATUEIBIFontSizeIndex = retFontListIndex(8)
            ObjFontSize.SelectedIndex = CAlbumObjectDraw.m_SATUEIBIFontSizeIndex
        End Try

        '配置
        Try
            ObjSATUEIBIArrange.SelectedIndex = CAlbumObjectDraw.m_SATUEIBIArrangeIndex
        Catch
            ' Fallback for a bad placement is MM_LeftDown.
            CAlbumObjectDraw.m_SATUEIBIArrangeIndex = CAlbumObjectDraw.SATUEIBIArrange.MM_LeftDown
            ObjSATUEIBIArrange.SelectedIndex = CAlbumObjectDraw.m_SATUEIBIArrangeIndex
        End Try

        '写真が選択されていないのならば//
        OptTarget(0).Enabled = True
        ' When opened from the album with no photo selected, the target is forced to all photos
        ' and the single-photo option is disabled; in every other case it stays enabled.
        If CAlbumObjectDraw.m_SATUEIBICallFrom = CAlbumObjectDraw.PictureFrom.MM_FromAlbum Then
            If m_FlagPicSelected = False Then
                OptTarget(0).Checked = False
                OptTarget(1).Checked = True
                OptTarget(0).Enabled = False
            End If
        End If

        ' The box is checked exactly when m_AlphaBlend is 0.5, the value that PubVarInput and
        ' chkAlphaBlend_CheckedChanged store for on.
        If CAlbumObjectDraw.m_AlphaBlend = 0.5 Then
            chkAlphaBlend.Checked = True
        Else
            chkAlphaBlend.Checked = False
        End If
        ' The stored percentage must lie between the control's Minimum and Maximum, since the
        ' NumericUpDown Value setter throws for anything outside that range.
        NumericUpDown1.Value = CAlbumObjectDraw.m_AlphaBlendPercent

        ' The percentage box and its labels are enabled only when semi-transparency is on.
        emAlphaBlendPercent = CAlbumObjectDraw.m_AlphaBlendPercent
        NumericalUpDownEnabledChange()

        FlagOpt = False
        FlagCombo = False
        FlagCheck = False
        FlagText = False
    End Sub

    ''' <summary>
    ''' Builds and lays out controls once, from Load: it binds the radio-button arrays and their
    ''' handlers, places the colour panels over their combos, fills the combos and enables the group
    ''' for the current mode.
    ''' </summary>
    Private Sub ControlArrange()
        Dim emControlSpace2 As Integer
        Dim bGraphicsG As Graphics
        Dim Ctr As Integer
        '等間隔に挿入
        emControlSpace2 = 3

        ' With On Error Resume Next, a statement that fails is skipped and the rest still runs, so
        ' a missing control does not stop the layout.
        On Error Resume Next
        ' PanelBrush is added to the form so the popup palette can be shown above the other
        ' controls.
        Me.Controls.Add(PanelBrush)

        ' The Tag of each button holds its array index; OptInfo_CheckedChanged and
        ' OptPictureDate_CheckedChanged read it back as the stored value.
        OptInfo(0) = OptInfo0
        OptInfo(1) = OptInfo1
        For Ctr = 0 To OptInfo.Length - 1
            If OptInfo(Ctr) IsNot Nothing Then
                OptInfo(Ctr).Tag = Ctr
                AddHandler OptInfo(Ctr).CheckedChanged, AddressOf Me.OptInfo_CheckedChanged
            End If
        Next

        OptPictureDate(0) = OptPictureDate0
        OptPictureDate(1) = OptPictureDate1
        OptPictureDate(2) = OptPictureDate2
        OptPictureDate(3) = OptPictureDate3
        OptPictureDate(4) = OptPictureDate4
        OptPictureDate(5) = OptPictureDate5
        For Ctr = 0 To OptPictureDate.Length - 1
            If OptPictureDate(Ctr) IsNot Nothing Then
                OptPictureDate(Ctr).Tag = Ctr
                AddHandler OptPictureDate(Ctr).CheckedChanged, AddressOf Me.OptPictureDate_CheckedChanged
            End If
        Next

        OptTarget(0) = OptTarget0
        OptTarget(1) = OptTarget1
        For Ctr = 0 To OptTarget.Length - 1
            If OptTarget(Ctr) IsNot Nothing Then
                OptTarget(Ctr).Tag = Ctr
                AddHandler OptTarget(Ctr).CheckedChanged, AddressOf Me.OptTarget_CheckedChanged
            End If
        Next

        ' The colour panel is inset 3 px inside ObjBackColor and 17 px narrower again. Example: a
        ' 120 by 21 combo gives a 97 by 15 panel at Left + 3, Top + 3.
        With PanelBackColor
            .Left = ObjBackColor.Left + emControlSpace2
            .Top = ObjBackColor.Top + emControlSpace2
            .Width = ObjBackColor.Width - emControlSpace2 * 2 - 17
            .Height = ObjBackColor.Height - emControlSpace2 * 2

            ' For background index -1, the panel turns white and shows the text "なし";
            ' PanelBackColor_Paint draws the same text again on each repaint.
            If CAlbumObjectDraw.m_SATUEIBIBackColorIndex <> -1 Then
                '(透明ではなかったら)
                .BackColor = cAlbum2.ToColor(mObjectDraw.retColor(CAlbumObjectDraw.m_SATUEIBIBackColorIndex))
            Else
                '(透明だったら)
                .BackColor = Color.White
                ' Text drawn through CreateGraphics is not kept; the panel's own Paint handler
                ' redraws it whenever the panel repaints.
                Dim strMessage As String
                strMessage = "なし"
                bGraphicsG = .CreateGraphics
                Dim fontObj As Font = New Font("S UI Gothic", 10)
                Dim sizeObj As SizeF = bGraphicsG.MeasureString(strMessage, fontObj)
                ' 塗りを行う
                bGraphicsG.DrawString(strMessage, fontObj, Brushes.Black, .Left + (.Width - sizeObj.Width) / 2, (.Height - sizeObj.Height) / 2)
                fontObj.Dispose()
                bGraphicsG.Dispose()
            End If

            ' Brought to front so the panel covers the combo it sits on.
            .BringToFront()
            .Refresh()
        End With

        'コンボボックスの設定//2004/04/05
        Call mComboSetting.ComboFontNameSetting(ObjFontName)

        ' Index 0 is normal weight and 1 is bold, matching the tests in PubVarInput, SetControl
        ' and ObjFontBold_SelectedIndexChanged.
        With ObjFontBold
            .Items.Clear()
            .Items.Add("標準")
            .Items.Add("太字")
        End With

        ' Sizes 6 to 20 in steps of one, so list index i shows size i + 6.
        With ObjFontSize
            .Items.Clear()
            .Items.Add("6")
            .Items.Add("7")
            .Items.Add("8")
            .Items.Add("9")
            .Items.Add("10")
            .Items.Add("11")
            .Items.Add("12")
            .Items.Add("13")
            .Items.Add("14")
            .Items.Add("15")
            .Items.Add("16")
            .Items.Add("17")
            .Items.Add("18")
            .Items.Add("19")
            .Items.Add("20")
        End With

        ' Index 0 is lower left, 1 upper left, 2 lower right and 3 upper right of the photo.
        With ObjSATUEIBIArrange
            .Items.Clear()
            .Items.Add("写真左下")
            .Items.Add("写真左上")
            .Items.Add("写真右下")
            .Items.Add("写真右上")
        End With

        ' The font colour panel gets the same inset as the background panel; the font colour has
        ' no "none" state, so it always takes a palette colour.
        With PanelFontColor
            .Left = ObjFontColor.Left + emControlSpace2
            .Top = ObjFontColor.Top + emControlSpace2
            .Width = ObjFontColor.Width - emControlSpace2 * 2 - 17
            .Height = ObjFontColor.Height - emControlSpace2 * 2
            .BackColor = cAlbum2.ToColor(mObjectDraw.retColor(CAlbumObjectDraw.m_SATUEIBIFontColorIndex))
            .BringToFront()
            .Refresh()
        End With

        '表示枠有効・無効設定//
        If CAlbumObjectDraw.m_OptPicInfoIndex = 0 Then
            '自動表示----------------------------------------------------
            FramePictureDate.Enabled = True
            ' Enables either the date-style group or the free-text box to match the stored mode;
            ' OptInfo_CheckedChanged has the same switch and both must stay in step.
            Frame1.Enabled = True
            For Ctr = 0 To 5
                OptPictureDate(Ctr).Enabled = True
            Next
            CheckPrefix.Enabled = True
            Label1.Enabled = True
            TextPrefix.Enabled = True
            '指定表示---------------------------------------------------
            Label4.Enabled = False
            TextFormat.Enabled = False
        Else
            '自動表示--------------------------------------------------
            FramePictureDate.Enabled = False
            Frame1.Enabled = False
            For Ctr = 0 To 5
                OptPictureDate(Ctr).Enabled = False
            Next
            CheckPrefix.Enabled = False
            '//頭に文字を表示するか否か//2004/02/02
            Label1.Enabled = False
            TextPrefix.Enabled = False
            '指定表示--------------------------------------------------
            Label4.Enabled = True
            TextFormat.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' The percentage box and its two labels are enabled only while the semi-transparency box is
    ''' checked.
    ''' </summary>
    Private Sub NumericalUpDownEnabledChange()
        If chkAlphaBlend.Checked Then
            Label83.Enabled = True
            NumericUpDown1.Enabled = True
            Label82.Enabled = True

        Else
            Label83.Enabled = False
            NumericUpDown1.Enabled = False
            Label82.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Writes the on or off value straight into m_AlphaBlend and refreshes the preview; the
    ''' percentage itself is copied by PubVarInput during the redraw.
    ''' </summary>
    Private Sub chkAlphaBlend_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAlphaBlend.CheckedChanged
        If FlagCheck Then
            Exit Sub
        End If

        If Not FlagfrmShown Then
            Exit Sub
        End If

        ' Every user action closes the colour palette first, so the palette never stays open
        ' behind another change.
        PanelBrush.Visible = False
        FlagPanelBrushShow = False

        If chkAlphaBlend.Checked Then
            CAlbumObjectDraw.m_AlphaBlend = 0.5
        Else
            CAlbumObjectDraw.m_AlphaBlend = 0
        End If
        NumericalUpDownEnabledChange()
        PicPreview.Refresh()
    End Sub
    ''' <summary>
    ''' Stores 1 for checked and 0 otherwise, the values DrawPreview tests before adding the prefix.
    ''' </summary>
    Private Sub CheckPrefix_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CheckPrefix.CheckedChanged
        If FlagCheck Then
            Exit Sub
        End If

        If Not FlagfrmShown Then
            Exit Sub
        End If

        PanelBrush.Visible = False
        FlagPanelBrushShow = False


        '頭に文字列を表示するか//2004/02/02
        If CheckPrefix.CheckState = System.Windows.Forms.CheckState.Checked Then
            CAlbumObjectDraw.m_CheckPrefixIndex = 1
        Else
            CAlbumObjectDraw.m_CheckPrefixIndex = 0
        End If
        PicPreview.Refresh()
    End Sub
    ''' <summary>
    ''' Deletes every stamped date after a Yes/No confirmation, through CommentInfo or through the
    ''' album, and then renews the pictures.
    ''' </summary>
    Private Sub btnAllDelete_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnAllDelete.Click
        Dim dlgResult As System.Windows.Forms.DialogResult
        ' FlagCalling blocks a second apply or delete while one is running.
        If FlagCalling = True Then
            Exit Sub
        End If
        PanelBrush.Visible = False
        FlagPanelBrushShow = False

        dlgResult = MessageBox.Show("写真上に挿入した「撮影日」をすべて削除します。よろしいですか？", "フリー版フォトマスターII Pro", MessageBoxButtons.YesNo, MessageBoxIcon.Asterisk)
        If dlgResult = System.Windows.Forms.DialogResult.No Then
            Exit Sub
        End If

        ' Pending window messages are processed before the buttons are disabled and the deletion
        ' starts.
        System.Windows.Forms.Application.DoEvents()
        btnPicInfoSet.Enabled = False
        btnAllDelete.Enabled = False

        FlagCalling = True

        'CommentInfoを呼び出して処理を行う
        '＜即ち自分自身で処理を行わない＞
        If CAlbumObjectDraw.m_SATUEIBICallFrom = CAlbumObjectDraw.PictureFrom.MM_FromCommentInfo Then
            ' When opened from CommentInfo, that form does the deletion itself.
            CommentInfo.DeleteAllSATUEIBI()
        Else
            ' The album path also books an undo and redo step for the current album tab.
            Call cAlbum1.DeleteAllAlbumSATUEIBI()
            ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_SATUEIBI, 0, 0)
        End If

        ' Pictures are renewed after deletion on both paths.
        Call cAlbum1.PictureRenewal()
        FlagCalling = False

        btnPicInfoSet.Enabled = True
        btnAllDelete.Enabled = True
    End Sub
    ''' <summary>
    ''' Applies the current settings to the target photos. Free text is checked for length first,
    ''' then all controls are copied in and the insertion is handed to CommentInfo or to the album,
    ''' followed by a result message.
    ''' </summary>
    Private Sub btnPicInfoSet_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnPicInfoSet.Click
        Dim strMessage As String
        Dim bolRet As Boolean

        If FlagCalling = True Then
            Exit Sub
        End If
        PanelBrush.Visible = False
        FlagPanelBrushShow = False


        ' The length check applies only in free-text mode.
        If OptInfo(1).Checked = True Then
            Dim strDataText As String
            strDataText = TextFormat.Text
            ' The limit is 40 as counted by GetLenB; the message states it as 20 full-width
            ' characters. On failure the text is selected and focused for correction, and nothing
            ' is applied.
            If cAlbum1.GetLenB(strDataText) > 40 Then
                strMessage = "任意文字が全角換算で20文字を超えています。20文字以内に変更して下さい。"
                With TextFormat
                    .SelectAll()
                    .Select()
                End With
                MessageBox.Show(strMessage, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
        End If

        ' Both action buttons stay disabled until the insertion and its message box have finished.
        btnPicInfoSet.Enabled = False
        btnAllDelete.Enabled = False


        FlagCalling = True

        ' Copies the controls into CAlbumObjectDraw so the insertion uses exactly what the preview
        ' shows.
        Call PubVarInput(True) '//引数(->右下)等追加//2004/04/08
        'CommentInfoを呼び出して処理を行う
        '＜即ち自分自身で処理を行わない＞
        If CAlbumObjectDraw.m_SATUEIBICallFrom = CAlbumObjectDraw.PictureFrom.MM_FromCommentInfo Then
            ' The True or False result is used below only in automatic date mode.
            bolRet = CommentInfo.AddSATUEIBI()
        Else
            ' The album path also books an undo and redo step for the current album tab.
            bolRet = cAlbum1.AddAlbumSATUEIBI()
            ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_SATUEIBI, 0, 0)
        End If
        ' In date mode, False means the photo's Exif data had no shooting date; in free-text mode
        ' the success message shows whatever the result.
        If OptInfo(0).Checked = True Then
            If bolRet = True Then
                MsgBox("アルバム写真に「撮影日情報」を挿入しました。", MsgBoxStyle.Information)
            Else
                MsgBox("写真のExif情報に「撮影日」がなく、撮影日を挿入できませんでした。", MsgBoxStyle.Information)
            End If
        Else
            MsgBox("アルバム写真に「撮影日情報」を挿入しました。", MsgBoxStyle.Information)
        End If

        FlagCalling = False

        btnPicInfoSet.Enabled = True
        btnAllDelete.Enabled = True
        ' The album is marked as changed after every apply, whatever the result.
        cAlbum1.SetAlbumDirty()
    End Sub
    ''' <summary>
    ''' Calls cAlbum1.DoOpacity on this form before it closes, as btnClose_Click also does.
    ''' </summary>
    Private Sub frmCommentInfoPicInfoFormat_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Call cAlbum1.DoOpacity(Me) '透過解除
    End Sub

    ''' <summary>
    ''' Sets up the controls before the form is shown. FlagCombo is raised here and stays raised
    ''' until Shown, so combo events fired while ControlArrange fills the lists are ignored. The
    ''' stored values are not loaded yet; SetControl does that in Shown.
    ''' </summary>
    Private Sub frmCommentInfoPicInfoFormat_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Load

        Me.Opacity = 100

        '全般設定
        FlagCombo = True

        '各種コントール設定
        '配置・リサイズ・等間隔挿入
        Call ControlArrange()

        ' The label shows the upper bound of the selection array plus one. Example: an upper bound
        ' of 3 gives 4 photos, while an upper bound of 0 or less shows 1.
        If cDrawPicture.GetUbound(cAlbumMultiPicCopyCut.m_SelectedPicNumArray, 0) <= 0 Then
            '１枚も挿入されていなければ
            OptTarget0.Text = "選択中の写真(1枚)"
        Else
            OptTarget0.Text = "選択中の写真(" & (cDrawPicture.GetUbound(cAlbumMultiPicCopyCut.m_SelectedPicNumArray, 0) + 1).ToString() & "枚)"
        End If

        ' The swatch labels must exist before ControlHandlerDispose runs at close, since it
        ' indexes all 40 of them.
        Call lblBrushLoad()

        FlagCommentInfoPicInfoFormatLoad = True

        ' Clearing FlagCalling allows the apply and delete buttons to run.
        FlagCalling = False

    End Sub

    ''' <summary>
    ''' Clicking anywhere on the form closes the palette; the MouseDown handlers of the frames and
    ''' combos below do the same for their areas.
    ''' </summary>
    Private Sub frmCommentInfoPicInfoFormat_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        PanelBrush.Visible = False
        FlagPanelBrushShow = False
    End Sub

	''' <summary>
	''' Removes the handlers added in lblBrushLoad and ControlArrange and disposes the 40 swatch
	''' labels; it runs from FormClosed.
	''' </summary>
	Private Sub ControlHandlerDispose()
		Dim Ctr1 As Integer
		Dim Ctr2 As Integer

		For Ctr1 = 0 To 4
			For Ctr2 = 0 To 7
				' RemoveHandler with a new delegate still works, because delegates compare equal
				' when they have the same target object and the same method.
				RemoveHandler lblBrush(Ctr1 * 8 + Ctr2).Click, New System.EventHandler(AddressOf Me.lblBrush_Click)
				If lblBrush(Ctr1 * 8 + Ctr2) IsNot Nothing Then
					lblBrush(Ctr1 * 8 + Ctr2).Dispose()
				End If
			Next Ctr2
		Next Ctr1


		For Ctr1 = 0 To OptInfo.Length - 1
			If OptInfo(Ctr1) IsNot Nothing Then
				RemoveHandler OptInfo(Ctr1).CheckedChanged, New System.EventHandler(AddressOf Me.OptInfo_CheckedChanged)
			End If
		Next
		For Ctr1 = 0 To OptPictureDate.Length - 1
			If OptPictureDate(Ctr1) IsNot Nothing Then
				RemoveHandler OptPictureDate(Ctr1).CheckedChanged, New System.EventHandler(AddressOf Me.OptPictureDate_CheckedChanged)
			End If
		Next
		For Ctr1 = 0 To OptTarget.Length - 1
			If OptTarget(Ctr1) IsNot Nothing Then
				RemoveHandler OptTarget(Ctr1).CheckedChanged, New System.EventHandler(AddressOf Me.OptTarget_CheckedChanged)
			End If
		Next Ctr1
	End Sub

	''' <summary>
	''' Marks the form as no longer shown, saves the controls into CAlbumObjectDraw without the
	''' range check or dialog, then detaches handlers.
	''' </summary>
	Private Sub frmCommentInfoPicInfoFormat_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
		' Cleared first so any event raised during saving or disposal is ignored by the handlers.
		FlagfrmShown = False

		'変数に値保存
		Call PubVarInput(False) '//引数(->右下)等追加//2004/04/08

        ControlHandlerDispose()
	End Sub


	''' <summary>
	''' The palette closes as soon as it loses focus.
	''' </summary>
	Private Sub PanelBrush_LostFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles PanelBrush.LostFocus
		PanelBrush.Visible = False
		FlagPanelBrushShow = False
	End Sub

    ''' <summary>
    ''' Draws a raised 3D border round the palette, and an outline round the selected swatch when
    ''' one is set and the swatches are enabled.
    ''' </summary>
    Private Sub PanelBrush_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PanelBrush.Paint
        ControlPaint.DrawBorder3D(e.Graphics, 0, 0, CType(sender, Panel).ClientRectangle.Width, CType(sender, Panel).ClientRectangle.Height, Border3DStyle.Raised)
        If lblBrush(0).Enabled AndAlso Not SelectedLabelColorRect.IsEmpty Then
            e.Graphics.DrawRectangle(System.Drawing.Pens.Black, SelectedLabelColorRect)
        End If
    End Sub

	''' <summary>
	''' Applies the clicked swatch to whichever setting opened the palette; the Tag holds the colour
	''' index, row * 8 + column, which is also what retColor takes. For any BrushSelect other than
	''' background or font, only the palette closes and the preview refreshes.
	''' </summary>
	Private Sub lblBrush_Click(ByVal sender As Object, ByVal e As System.EventArgs)
		Dim lngBrushColor As Integer

		lngBrushColor = CInt(CType(sender, Label).Tag)
        PanelBrush.Visible = False
        FlagPanelBrushShow = False

		' The panel colour and the stored index are set together, so the panel always matches what
		' the preview and the insertion use.
		Select Case BrushSelect
			Case EnumBrushSelect.mm_BrushColor
                PanelBackColor.BackColor = cAlbum2.ToColor(mObjectDraw.retColor(lngBrushColor))
                CAlbumObjectDraw.m_SATUEIBIBackColorIndex = lngBrushColor
			Case EnumBrushSelect.mm_FontColor
                CAlbumObjectDraw.m_SATUEIBIFontColorIndex = lngBrushColor
                PanelFontColor.BackColor = cAlbum2.ToColor(mObjectDraw.retColor(lngBrushColor))
		End Select
		PicPreview.Refresh()
	End Sub

    ''' <summary>
    ''' For background index -1 this paints the panel white with "なし" centred, on every repaint; for
    ''' a real colour it draws nothing and the BackColor set elsewhere shows.
    ''' </summary>
    Private Sub PanelBackColor_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PanelBackColor.Paint
        '透明色の場合
        Dim sfObj As New StringFormat
        Dim drawRectF As New RectangleF(0, 0, CType(sender, Panel).ClientRectangle.Width, CType(sender, Panel).ClientRectangle.Height)
        If CAlbumObjectDraw.m_SATUEIBIBackColorIndex = -1 Then
            '透明(白)で塗りつぶす
            DirectCast(sender, Panel).BackColor = Color.White
            e.Graphics.FillRectangle(Brushes.White, New Rectangle(0, 0, CType(sender, Panel).ClientRectangle.Width, CType(sender, Panel).ClientRectangle.Height))
            '文字を描画
            sfObj.Alignment = StringAlignment.Center
            sfObj.LineAlignment = StringAlignment.Center
            Using fontObj As New Font("MS UI Gothic", 10)
                e.Graphics.DrawString("なし", fontObj, Brushes.Black, drawRectF, sfObj)
            End Using
        End If
    End Sub

    ''' <summary>
    ''' The "none" entry exists only for the background colour: it stores -1, which DrawPreview
    ''' treats as no fill; with the font colour selected, only the palette closes.
    ''' </summary>
    Private Sub lblNoBrush_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblNoBrush.Click
        Dim g As Graphics
        Dim drawFont As Font
        Dim textSize As SizeF
        Dim message As String

        PanelBrush.Visible = False
        FlagPanelBrushShow = False

        Select Case BrushSelect
            Case EnumBrushSelect.mm_BrushColor
                ' -1 is the stored value for no background, tested by DrawPreview, ControlArrange
                ' and PanelBackColor_Paint.
                CAlbumObjectDraw.m_SATUEIBIBackColorIndex = -1
                With Me.PanelBackColor
                    .BackColor = Color.White
                    message = "なし"
                    g = .CreateGraphics
                    drawFont = New Font("S UI Gothic", 10)
                    textSize = g.MeasureString(message, drawFont)
                    g.DrawString(message, drawFont, System.Drawing.Brushes.Black _
                      , .Left + (.Width - textSize.Width) / 2 _
                      , (.Height - textSize.Height) / 2)
                    drawFont.Dispose()
                    g.Dispose()
                End With
        End Select

        PicPreview.Refresh()
    End Sub

    ''' <summary>
    ''' Opens the palette for the background colour, or closes it if it is already open; it does
    ''' nothing before the form is shown.
    ''' </summary>
    Private Sub ObjBackColor_ComboLButtonDown(ByVal hwnd As Integer) Handles ObjBackColor.ComboLButtonDown
        If FlagfrmShown = False Then
            Exit Sub
        End If

        If FlagPanelBrushShow Then
            PanelBrush.Visible = False
            FlagPanelBrushShow = False
            Exit Sub
        End If

        ' BrushSelect is set before the palette opens so that a later swatch click writes the
        ' background colour.
        BrushSelect = EnumBrushSelect.mm_BrushColor
        PanelBrushShow()


    End Sub

	''' <summary>
	''' Same toggle as the background combo, but the palette then writes the font colour.
	''' </summary>
	Private Sub ObjFontColor_ComboLButtonDown(ByVal hwnd As Integer) Handles ObjFontColor.ComboLButtonDown
		If FlagfrmShown = False Then
			Exit Sub
		End If

		If FlagPanelBrushShow = True Then
			PanelBrush.Visible = False
			FlagPanelBrushShow = False
			Exit Sub
		End If

		BrushSelect = EnumBrushSelect.mm_FontColor
		PanelBrushShow()
	End Sub

	''' <summary>
	''' Creates the 40 swatch labels in a 5 by 8 grid inside PanelBrush and attaches the shared
	''' click handler; ArrangelblBrush later positions and colours them.
	''' </summary>
	Private Sub lblBrushLoad()
		Dim loopX As Integer
		Dim Loopy As Integer
		For loopX = 0 To 4
			For Loopy = 0 To 7
				' Array index = row * 8 + column, and the same number goes into Tag for
				' lblBrush_Click.
				lblBrush(loopX * 8 + Loopy) = New System.Windows.Forms.Label
				lblBrush(loopX * 8 + Loopy).BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
				PanelBrush.Controls.Add(lblBrush(loopX * 8 + Loopy))
				lblBrush(loopX * 8 + Loopy).Tag = loopX * 8 + Loopy
				AddHandler lblBrush(loopX * 8 + Loopy).Click, New System.EventHandler(AddressOf Me.lblBrush_Click)
			Next
		Next
		' Tooltips name the colours in index order; they must follow the order of
		' mObjectDraw.retColor, since ArrangelblBrush paints label i with retColor(i).
		ToolTip1.SetToolTip(lblBrush(0), "黒")
		ToolTip1.SetToolTip(lblBrush(1), "茶")
		ToolTip1.SetToolTip(lblBrush(2), "オリーブ")
		ToolTip1.SetToolTip(lblBrush(3), "濃い緑")
		ToolTip1.SetToolTip(lblBrush(4), "濃い青緑")
		ToolTip1.SetToolTip(lblBrush(5), "濃い青")
		ToolTip1.SetToolTip(lblBrush(6), "インディゴ")
		ToolTip1.SetToolTip(lblBrush(7), "80%灰色")

		ToolTip1.SetToolTip(lblBrush(8), "濃い赤")
		ToolTip1.SetToolTip(lblBrush(9), "オレンジ")
		ToolTip1.SetToolTip(lblBrush(10), "濃い黄")
		ToolTip1.SetToolTip(lblBrush(11), "緑")
		ToolTip1.SetToolTip(lblBrush(12), "青緑")
		ToolTip1.SetToolTip(lblBrush(13), "青")
		ToolTip1.SetToolTip(lblBrush(14), "ブルーグレー")
		ToolTip1.SetToolTip(lblBrush(15), "50%灰色")

		ToolTip1.SetToolTip(lblBrush(16), "赤")
		ToolTip1.SetToolTip(lblBrush(17), "薄いオレンジ")
		ToolTip1.SetToolTip(lblBrush(18), "ライム")
		ToolTip1.SetToolTip(lblBrush(19), "シーグリーン")
		ToolTip1.SetToolTip(lblBrush(20), "アクア")
		ToolTip1.SetToolTip(lblBrush(21), "薄い青")
		ToolTip1.SetToolTip(lblBrush(22), "紫")
		ToolTip1.SetToolTip(lblBrush(23), "40%灰色")

		ToolTip1.SetToolTip(lblBrush(24), "ピンク")
		ToolTip1.SetToolTip(lblBrush(25), "ゴールド")
		ToolTip1.SetToolTip(lblBrush(26), "黄")
		ToolTip1.SetToolTip(lblBrush(27), "明るい緑")
		ToolTip1.SetToolTip(lblBrush(28), "水色")
		ToolTip1.SetToolTip(lblBrush(29), "スカイブルー")
		ToolTip1.SetToolTip(lblBrush(30), "プラム")
		ToolTip1.SetToolTip(lblBrush(31), "25%灰色")

		ToolTip1.SetToolTip(lblBrush(32), "ローズ")
		ToolTip1.SetToolTip(lblBrush(33), "ベージュ")
		ToolTip1.SetToolTip(lblBrush(34), "薄い黄")
		ToolTip1.SetToolTip(lblBrush(35), "薄い緑")
		ToolTip1.SetToolTip(lblBrush(36), "薄い水色")
		ToolTip1.SetToolTip(lblBrush(37), "ペールブルー")
		ToolTip1.SetToolTip(lblBrush(38), "ラベンダー")
		ToolTip1.SetToolTip(lblBrush(39), "白")
	End Sub

	''' <summary>
	''' Lays out the palette: a grid of 15 px swatches on a 20 px pitch, with room at the top for
	''' the "none" label when the background colour is being picked, then sizes PanelBrush around
	''' the grid.
	''' </summary>
	Private Sub ArrangelblBrush()
		Dim X As Integer
		Dim Y As Integer
		Dim lngBrushMarginTop As Integer

		' Background mode leaves 15 px plus the "none" label's height above the grid; font mode
		' leaves 10 px.
		If BrushSelect = EnumBrushSelect.mm_BrushColor Then
			lngBrushMarginTop = 15 + lblNoBrush.Height
		Else
			lngBrushMarginTop = 10
		End If

		For Y = 0 To 4
			For X = 0 To 7
				With lblBrush(Y * 8 + X)
					' A 20 px pitch with 15 px squares leaves 5 px gaps; column 7 starts at 10 +
					' 140 = 150.
					.Left = 10 + X * 20
					.Top = lngBrushMarginTop + 5 + Y * 20
					.Width = 15
					.Height = 15
					.BackColor = cAlbum2.ToColor(mObjectDraw.retColor(Y * 8 + X))
					.Visible = True
				End With
			Next
		Next
		' Width = 150 + 15 - 10 + 20 = 175, which gives a 10 px margin on each side of the grid.
		PanelBrush.Width = lblBrush(7).Left + lblBrush(7).Width - lblBrush(0).Left + 20
		With lblNoBrush
			.Top = 15
			' The "none" label spans the client width less 10, leaving 5 px on each side.
			.Width = PanelBrush.ClientRectangle.Width - 10
			.Left = (PanelBrush.ClientRectangle.Width - .Width) / 2
		End With
		' Height ends 10 px below the last row. Example in font mode: row 4 top = 10 + 5 + 80 =
		' 95, so the height is 95 + 15 + 10 = 120.
		PanelBrush.Height = lblBrush(39).Top + lblBrush(39).Height + 10
	End Sub


	''' <summary>
	''' Index 0 stores normal weight and any other index stores bold, then the preview is redrawn.
	''' </summary>
	Private Sub ObjFontBold_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ObjFontBold.SelectedIndexChanged
		If FlagCombo = True Then
			Exit Sub
		End If

		If Not FlagfrmShown Then
			Exit Sub

		End If

		PanelBrush.Visible = False
		FlagPanelBrushShow = False
		' Focus moves to the apply button, off the combo.
		btnPicInfoSet.Focus()

		'フォント太さ
		If ObjFontBold.SelectedIndex = 0 Then
            CAlbumObjectDraw.m_SATUEIBIFlagFontBold = False
		Else
            CAlbumObjectDraw.m_SATUEIBIFlagFontBold = True
		End If
		PicPreview.Refresh()

	End Sub

	Private Sub ObjFontName_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ObjFontName.MouseDown
		PanelBrush.Visible = False
		FlagPanelBrushShow = False
	End Sub

    ''' <summary>
    ''' Stores the font list index; DrawPreview turns it into a name with
    ''' mFontName.GetFontNameArray.
    ''' </summary>
    Private Sub ObjFontName_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ObjFontName.SelectedIndexChanged

        If FlagCombo Then
            Exit Sub
        End If

        If Not FlagfrmShown Then
            Exit Sub
        End If

        PanelBrush.Visible = False
        FlagPanelBrushShow = False
        btnPicInfoSet.Focus()

        CAlbumObjectDraw.m_SATUEIBIFontNameIndex = ObjFontName.SelectedIndex

        PicPreview.Refresh()
    End Sub

	Private Sub ObjFontSize_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ObjFontSize.MouseDown
		PanelBrush.Visible = False
		FlagPanelBrushShow = False
	End Sub

	''' <summary>
	''' Stores the size list index; DrawPreview turns it into a size with cDrawPicture.retFontSize.
	''' </summary>
	Private Sub ObjFontSize_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ObjFontSize.SelectedIndexChanged
		If FlagCombo = True Then
			Exit Sub
		End If

		If Not FlagfrmShown Then
			Exit Sub
		End If

		PanelBrush.Visible = False
		FlagPanelBrushShow = False
		btnPicInfoSet.Focus()

        CAlbumObjectDraw.m_SATUEIBIFontSizeIndex = ObjFontSize.SelectedIndex
		PicPreview.Refresh()

	End Sub

	Private Sub ObjSATUEIBIArrange_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ObjSATUEIBIArrange.MouseDown
		PanelBrush.Visible = False
		FlagPanelBrushShow = False
	End Sub

	''' <summary>
	''' The placement is not stored here; PubVarInput copies it before an apply and at close, and
	''' the preview does not depend on it.
	''' </summary>
	Private Sub ObjSATUEIBIArrange_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ObjSATUEIBIArrange.SelectedIndexChanged
		If FlagCombo = True Then
			Exit Sub
		End If

		If Not FlagfrmShown Then
			Exit Sub
		End If

		PanelBrush.Visible = False
		FlagPanelBrushShow = False
		btnPicInfoSet.Focus()
	End Sub

	''' <summary>
	''' Switches between automatic date mode (Tag 0) and free-text mode (Tag 1), enabling the
	''' matching group of controls and storing the mode.
	''' </summary>
	Private Sub OptInfo_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
		Dim Index As Integer
		Dim Ctr As Integer

		' The Tag is read before the guards, but nothing is changed unless both guards let the
		' call through.
		Index = CType(sender, RadioButton).Tag

		If FlagOpt Then
			Exit Sub
		End If

		If FlagfrmShown = False Then
			Exit Sub

		End If
		' CheckedChanged fires for the button being unchecked too; only the newly checked one
		' acts, so the work runs once per switch.
		If CType(sender, RadioButton).Checked Then
			PanelBrush.Visible = False
			FlagPanelBrushShow = False

			'表示枠有効・無効設定//
			If Index = 0 Then
				'自動表示----------------------------------------------------
				FramePictureDate.Enabled = True
				Frame1.Enabled = True
				For Ctr = 0 To 5
					OptPictureDate(Ctr).Enabled = True
				Next Ctr
				CheckPrefix.Enabled = True
				Label1.Enabled = True
				TextPrefix.Enabled = True
				'指定表示---------------------------------------------------
				Label4.Enabled = False
				TextFormat.Enabled = False
			Else
				'自動表示--------------------------------------------------
				FramePictureDate.Enabled = False
				Frame1.Enabled = False
				For Ctr = 0 To 5
					OptPictureDate(Ctr).Enabled = False
				Next Ctr
				CheckPrefix.Enabled = False
				'//頭に文字を表示するか否か//2004/02/02
				Label1.Enabled = False
				TextPrefix.Enabled = False
				'指定表示--------------------------------------------------
				Label4.Enabled = True
				TextFormat.Enabled = True
			End If

            ' Stored at once so DrawPreview shows the new mode on the next repaint.
            CAlbumObjectDraw.m_OptPicInfoIndex = Index

			PicPreview.Refresh()
		End If
	End Sub

	''' <summary>
	''' Stores the chosen date style, 0 to 5 from the button's Tag, and redraws the preview.
	''' </summary>
	Private Sub OptPictureDate_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
		Dim Index As Integer

		Index = CType(sender, RadioButton).Tag

		If FlagOpt Then
			Exit Sub
		End If

		If Not FlagfrmShown Then
			Exit Sub

		End If
		' sender is typed as Object, so Checked is resolved at run time; only the newly checked
		' button stores its index.
		If sender.Checked Then
			PanelBrush.Visible = False
			FlagPanelBrushShow = False
            CAlbumObjectDraw.m_SATUEIBIFormatIndex = Index
			PicPreview.Refresh()
		End If
	End Sub

	''' <summary>
	''' The target choice is not stored here; PubVarInput reads OptTarget when settings are copied.
	''' </summary>
	Private Sub OptTarget_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
		PanelBrush.Visible = False
		FlagPanelBrushShow = False
	End Sub

	''' <summary>
	''' Stores the free text on every change so the preview follows typing; its length is checked
	''' only in btnPicInfoSet_Click.
	''' </summary>
	Private Sub TextFormat_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TextFormat.TextChanged


        If FlagText Then
            Exit Sub
        End If

        If Not FlagfrmShown Then
            Exit Sub
        End If

        CAlbumObjectDraw.m_strFormat = TextFormat.Text
        PicPreview.Refresh()

    End Sub
	''' <summary>
	''' Stores the prefix on every change; it is shown only while the prefix box is checked and the
	''' mode is automatic date.
	''' </summary>
	Private Sub TextPrefix_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TextPrefix.TextChanged

		If FlagText Then
			Exit Sub
		End If

		If Not FlagfrmShown Then
			Exit Sub
		End If

        CAlbumObjectDraw.m_strPrefix = TextPrefix.Text
		PicPreview.Refresh()
	End Sub

    ''' <summary>
    ''' Calls cAlbum1.DoOpacity before closing; FormClosing calls it as well.
    ''' </summary>
    Private Sub btnClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnClose.Click
        Call cAlbum1.DoOpacity(Me) '透過解除
        Me.Close()
    End Sub

    ''' <summary>
    ''' The order is required: SetControl runs while FlagfrmShown is still False, so every handler
    ''' ignores the values it sets; only afterwards are FlagCombo lowered and FlagfrmShown raised,
    ''' and the first preview drawn.
    ''' </summary>
    Private Sub frmCommentInfoPicInfoFormat_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Loads the stored settings into the controls.
        SetControl()
        Me.Refresh()
        ' FlagCombo was raised in Load and stays raised up to this point.
        FlagCombo = False
        FlagfrmShown = True
        PicPreview.Refresh()
    End Sub

	''' <summary>
	''' Clicks inside any frame close the palette, like clicks on the form itself.
	''' </summary>
	Private Sub Frame1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Frame1.MouseDown
		PanelBrush.Visible = False
		FlagPanelBrushShow = False
	End Sub

	Private Sub Frame17_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Frame17.MouseDown
		PanelBrush.Visible = False
		FlagPanelBrushShow = False
	End Sub

	Private Sub Frame2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Frame2.MouseDown
		PanelBrush.Visible = False
		FlagPanelBrushShow = False
	End Sub

	Private Sub Frame3_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Frame3.MouseDown
		PanelBrush.Visible = False
		FlagPanelBrushShow = False
	End Sub

	Private Sub Frame4_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Frame4.MouseDown
		PanelBrush.Visible = False
		FlagPanelBrushShow = False
	End Sub

	Private Sub FramePictureDate_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles FramePictureDate.MouseDown
		PanelBrush.Visible = False
		FlagPanelBrushShow = False
	End Sub

	''' <summary>
	''' Each frame's border is drawn by cAlbum1.GroupBoxDraw3DStyle on its own Graphics.
	''' </summary>
	Private Sub Frame1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Frame1.Paint
        cAlbum1.GroupBoxDraw3DStyle(Me.Frame1, e.Graphics)
    End Sub

    Private Sub Frame17_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Frame17.Paint
        cAlbum1.GroupBoxDraw3DStyle(Me.Frame17, e.Graphics)
    End Sub

	Private Sub Frame2_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Frame2.Paint
        cAlbum1.GroupBoxDraw3DStyle(Me.Frame2, e.Graphics)
    End Sub

	Private Sub Frame3_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Frame3.Paint
        cAlbum1.GroupBoxDraw3DStyle(Me.Frame3, e.Graphics)
    End Sub

	Private Sub Frame4_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Frame4.Paint
        cAlbum1.GroupBoxDraw3DStyle(Me.Frame4, e.Graphics)
    End Sub

	Private Sub FramePictureDate_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles FramePictureDate.Paint
        cAlbum1.GroupBoxDraw3DStyle(Me.FramePictureDate, e.Graphics)
    End Sub


	'指定濃度(NumericUpDown)
	Private Sub NumericUpDown1_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles NumericUpDown1.KeyPress
		' Backspace, '.' and the digits 0 to 9 are allowed. Any other character is dropped by setting
		' Handled.
		Dim KeyAscii As Integer = AscW(eventArgs.KeyChar)
		' An empty Case leaves Handled False, so those characters reach the control; every other
		' case sets Handled to True and the key is discarded.
		Select Case KeyAscii
			Case System.Windows.Forms.Keys.Back
				'BS
			Case 46, 48 To 57

			Case 96 To 105
				eventArgs.Handled = True
			Case Else
                eventArgs.Handled = True
		End Select
	End Sub

	''' <summary>
	''' When focus leaves the box, typed text is parsed and clamped to the control's range. Example:
	''' with a maximum of 100, typing 150 gives a Value of 100. Empty text leaves the Value
	''' unchanged.
	''' </summary>
	Private Sub NumericUpDown1_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles NumericUpDown1.Leave
		If CType(sender, NumericUpDown).Text = String.Empty Then
			Exit Sub
		End If
		' FlagText makes ValueChanged return at once while the clamped Value is written, so no
		' extra preview redraw happens here.
		FlagText = True
		Dim decValue As Decimal
		If Decimal.TryParse(CType(sender, NumericUpDown).Text, decValue) Then
			' Text that does not parse is left alone, and the current Value is kept.
			CType(sender, NumericUpDown).Value = Math.Max(CType(sender, NumericUpDown).Minimum, Math.Min(CType(sender, NumericUpDown).Maximum, decValue))
		End If
		emAlphaBlendPercent = CType(sender, NumericUpDown).Value
		FlagText = False
	End Sub

	''' <summary>
	''' Keeps the value within range and redraws the preview; DrawPreview's call to PubVarInput then
	''' copies the new percentage into m_AlphaBlendPercent.
	''' </summary>
	Private Sub NumericUpDown1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles NumericUpDown1.ValueChanged
		If Not FlagfrmShown Then
			Exit Sub
		End If

		If FlagText Then
			Exit Sub
		End If

		' Raised so that writing a clamped Value does not call this handler again.
		FlagText = True
		If CType(sender, NumericUpDown).Value > CType(sender, NumericUpDown).Maximum Then
			CType(sender, NumericUpDown).Value = CType(sender, NumericUpDown).Maximum
		End If
		If CType(sender, NumericUpDown).Value < CType(sender, NumericUpDown).Minimum Then
			CType(sender, NumericUpDown).Value = CType(sender, NumericUpDown).Minimum
		End If
		FlagText = False
		' Updated after the clamp, so it holds the final in-range value.
		emAlphaBlendPercent = CType(sender, NumericUpDown).Value
		PicPreview.Refresh()
	End Sub

    ''' <summary>
    ''' The preview is drawn only once the form is shown, when the controls hold the stored
    ''' settings.
    ''' </summary>
    Private Sub PicPreview_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PicPreview.Paint
        If Not FlagfrmShown Then
            Exit Sub
        End If
        Call DrawPreview(e.Graphics)
    End Sub
End Class
End Namespace

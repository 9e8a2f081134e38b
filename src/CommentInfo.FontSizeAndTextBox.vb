' Applies font size changes and text-box editing for the comment settings dialog's drawing
' objects, page title and page comment. A font size picked in ComboFontSize2 goes one of three
' ways depending on cPublicVar.m_PHFTCSelect. It can go onto each selected shape that carries
' text. Otherwise it becomes the dialog's title or comment font size, once FontSizeCheck finds it
' fits the page area, and an undo entry is reserved. mnuAddTextBox_Click moves a selected shape's
' text box between adding, input and move modes, and AddYokoTextToClass copies the YokoText
' editor's contents back into the single selected object. Selected objects come from
' SelectedObjectClass, whose row 0 holds each object's type and row 1 a value kept alongside it.
Option Strict Off
Option Explicit On

Imports FreePhotomasterPro.NET
Namespace FreePhotomasterPro.NET
Partial Friend Class CommentInfo
	Inherits System.Windows.Forms.Form
    'コメント設定ダイアログダイアログ	'InitCommentInfo.FrmからCommentInfo.Frmへ変更
	'Out：cPageList（PageCommentArray, TitleArray, LinkFileArray）

    Private Function FontSizeCheck(tmpPageNum As Integer, tmpFontSize As Integer, CP As cPublicVar.TextBoxType) As Boolean
        Dim ErrMessage As String
        Dim LPICHeight As Integer
        Dim NameText As String = String.Empty
        Dim m_textbox As RichTextBoxEx = Nothing

        If (CP = cPublicVar.TextBoxType.TitleType) Then
            m_textbox = TextTitle
        ElseIf (CP = cPublicVar.TextBoxType.CommentType) Then
            m_textbox = TextComment
        End If
        ' Character height uses the font name currently on TextTitle or TextComment, so only the
        ' size varies between checks.
        Dim LCharHeight As Single = cAlbum1.GetCharHeight(m_textbox.Font.Name, tmpFontSize)
        Select Case CP
            Case cPublicVar.TextBoxType.TitleType
                NameText = "タイトル"
                LPICHeight = cPageAttribute.GetTitleH(tmpPageNum)
            Case cPublicVar.TextBoxType.CommentType
                ' Comment heights are checked only for layout styles 3 and 4; for any other layout
                ' Exit Function leaves the result at the Boolean default False. The caller runs
                ' this check only under the same layout test.
                If cPageAttribute.GetLayoutStyle(tmpPageNum) = 3 Or cPageAttribute.GetLayoutStyle(tmpPageNum) = 4 Then
                    NameText = "コメント"
                    LPICHeight = cPageAttribute.GetCommentH(tmpPageNum)
                Else
                    Exit Function
                End If
            Case Else
        End Select

        ' Only strictly greater fails: a character height equal to the area height is accepted.
        If LCharHeight > LPICHeight Then
            ErrMessage = NameText + "欄の高さに対してフォントサイズが大きすぎます。"
            MessageBox.Show(ErrMessage, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End If

        Return True
    End Function

    Private Sub ComboFontSize2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboFontSize2.SelectedIndexChanged
        Dim FlagExTitle As Boolean
        Dim LFontSize As Integer
        Dim SI As Integer
        Dim i As Integer
        Dim LPGNum As Integer
        Dim j As Integer
        Dim OT As mObjectCommon.EnumObjectSelect
        Dim Object0 As Object
        Dim m_Measure As cMeasure
        Dim BoolMeasureDraw() As Boolean

        ' The combo's index is mapped to a size by cDrawPicture.retFontSize rather than parsed
        ' from the item text.
        LFontSize = cDrawPicture.retFontSize(ComboFontSize2.SelectedIndex)
        SI = GetSelectedIndex()
        ' One flag per measure object, indexed by MeasureObjNum, so a measure with several of its
        ' arrows selected gets its font size set only once during this change.
        If MeasureNum(0) >= 0 Then ReDim BoolMeasureDraw(MeasureNum(0))
        For i = 0 To cDrawPicture.GetUbound(BoolMeasureDraw, 0) : BoolMeasureDraw(i) = False : Next
        ' Both popup panels close before the FlagCombo test, so they close even when the handler
        ' otherwise does nothing.
        PanelPenBrushVisibleFalse()
        PanelFontColorVisibleFalse()

        ' While FlagCombo is True the selection change is ignored; nothing is stored or redrawn.
        If FlagCombo = True Then Exit Sub

        SetDrawStyle(LFontSize, cPublicVar.EnumDrawStyle.MM_FontSize)
        ' The same page number feeds both the title and the comment checks below.
        LPGNum = cPageAttribute.GetPicPageNum(emPicNum)    '建物表の一連の(画像,EXIFアルバム)で最初にでてくる画像アルバムのページ番号を取得

        ' In picture mode each selected object's column is visited, and its type in row 0 decides
        ' how the new size is applied.
        If cPublicVar.m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_ExPic Then
            For j = 0 To cDrawPicture.GetUbound(SelectedObjectClass, 1)
                OT = SelectedObjectClass(0, j)
                ' Object0 is typed Object, so RectFontSize, AutoSize and the other members are
                ' late bound at run time, which Option Strict Off permits.
                Object0 = mObjectCommon.GetSelectedObjectClass(SI, j)

                If OT = mObjectCommon.EnumObjectSelect.mm_YokoTextBox _
                Or OT = mObjectCommon.EnumObjectSelect.mm_TateTextBox _
                Or OT = mObjectCommon.EnumObjectSelect.mm_LineBalloon Then

                    Object0.RectFontSize = LFontSize
                    ' Fixed-size boxes keep their rectangle. Auto-sized boxes are refitted to the
                    ' new text size on PicView before the redraw.
                    If Object0.AutoSize = False Then
                        DrawAutoShape(Nothing)
                    Else
                        mYokoTextBoxDraw.AdjustTextBoxSize(PicView)
                        DrawAutoShape(Nothing)
                    End If

                ElseIf OT = mObjectCommon.EnumObjectSelect.mm_Lead Then

                    Object0.RectFontSize = LFontSize
                    DrawAutoShape(Nothing)

                ElseIf OT = mObjectCommon.EnumObjectSelect.mm_Arrow Then
                    ' Arrows take the size only when attached to a measure; a plain arrow is left
                    ' unchanged.
                    If Object0.FlagMeasured Then
                        ' The measure is looked up in colMeasure(0) using its number as a string
                        ' key.
                        m_Measure = colMeasure(0)(Object0.MeasureObjNum.ToString)
                        If Not m_Measure Is Nothing Then
                            If BoolMeasureDraw(Object0.MeasureObjNum) = False Then
                                ' The measure itself is resized only when all of its members are
                                ' in the grouped selection; otherwise only this arrow changes.
                                If IsAllMeasureMemberGrouped(0, m_Measure) Then
                                    m_Measure.RectFontSize = LFontSize
                                    BoolMeasureDraw(Object0.MeasureObjNum) = True
                                End If
                            End If
                            m_Measure = Nothing
                        End If
                        Object0.RectFontSize = LFontSize
                        DrawAutoShape(Nothing)
                    End If

                ElseIf OT = mObjectCommon.EnumObjectSelect.mm_Rect Or _
                    OT = mObjectCommon.EnumObjectSelect.mm_Ellipse Or _
                    OT = mObjectCommon.EnumObjectSelect.mm_Brackets Or _
                    OT = mObjectCommon.EnumObjectSelect.mm_CurlyBrace Or _
                    OT = mObjectCommon.EnumObjectSelect.mm_LeftBracket Then

                    ' These shapes take the size only when their text box is shown.
                    If Object0.FlagTextBoxShow Then
                        Object0.RectFontSize = LFontSize
                        If Object0.AutoSize = False Then
                            DrawAutoShape(Nothing)
                        Else
                            mYokoTextBoxDraw.AdjustTextBoxSize(PicView)
                            DrawAutoShape(Nothing)
                        End If
                    End If
                End If
                Object0 = Nothing
            Next j
            ' Focus returns to the OK button after the loop.
            btnOK.Select()

        ElseIf cPublicVar.m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_ExTitle Then

            emCommentInfoFontSetting = CommentInfoFontSetting.MM_None
            ' In title mode the size is stored and the title redrawn only if it passes
            ' FontSizeCheck. A rejected size leaves CommentInfoTitleFontSize as it was and puts
            ' focus in TextTitle.
            FlagExTitle = FontSizeCheck(LPGNum, LFontSize, cPublicVar.TextBoxType.TitleType)
            If FlagExTitle = True Then
                CommentInfoTitleFontSize = LFontSize
                CommentInfoExTitleAlign() 'MainFrom側のタイトルの文字列を再描画
                ' An undo entry is reserved only for an accepted change.
                ReserveReDoUnDo(EnumReDoUnDoKind.MM_Title, 0, "")
            Else
                TextTitle.Select()
            End If

        ElseIf cPublicVar.m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_ExComment Then

            emCommentInfoFontSetting = CommentInfoFontSetting.MM_None
            ' Starts as accepted, so layouts other than 3 and 4, which have no comment height
            ' check, take any size.
            FlagExTitle = True
            If cPageAttribute.GetLayoutStyle(LPGNum) = 3 Or cPageAttribute.GetLayoutStyle(LPGNum) = 4 Then
                FlagExTitle = FontSizeCheck(LPGNum, LFontSize, cPublicVar.TextBoxType.CommentType)
            End If
            If FlagExTitle = True Then
                CommentInfoCommentFontSize = LFontSize
                CommentInfoExCommentAlign()

                ReserveReDoUnDo(EnumReDoUnDoKind.MM_Comment, 0, "")
            Else
                TextComment.Select()
            End If
        End If
    End Sub

	''' <summary>
	''' A mouse press on the form's own surface, outside child controls, closes both popup panels
	''' before the drawing mode is reset.
	''' </summary>
	Private Sub CommentInfo_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown

        PanelPenBrushVisibleFalse()
		PanelFontColorVisibleFalse()
		ResetObjectDrawMode(True)
	End Sub

	''' <summary>
	''' Works only when exactly one object is selected, meaning the upper bound of dimension 1 is 0.
	''' It writes the YokoText editor's text into that object while its text box is in input mode,
	''' then hides the editor and empties it. With more than one object selected, nothing happens.
	''' </summary>
	Private Sub AddYokoTextToClass()
		Dim SI As Integer
		Dim Object0 As Object
		Dim OT As mObjectCommon.EnumObjectSelect

		SI = GetSelectedIndex()
		If cDrawPicture.GetUbound(SelectedObjectClass, 1) = 0 Then
			OT = SelectedObjectClass(0, 0)
			Object0 = mObjectCommon.GetSelectedObjectClass(SI, 0)

			If OT = mObjectCommon.EnumObjectSelect.mm_YokoTextBox _
			Or OT = mObjectCommon.EnumObjectSelect.mm_TateTextBox _
			Or OT = mObjectCommon.EnumObjectSelect.mm_LineBalloon Then

				If mYokoTextBoxObject.TextBoxSelectedMode = mYokoTextBoxObject.SelectedMode.mm_Input Then
					YokoText.Visible = False
					Object0.strText = YokoText.Text
				End If

			End If

			' Rectangle-like shapes take the text only when their text box is shown.
			If OT = mObjectCommon.EnumObjectSelect.mm_Rect _
			Or OT = mObjectCommon.EnumObjectSelect.mm_Ellipse _
			Or OT = mObjectCommon.EnumObjectSelect.mm_Brackets _
			Or OT = mObjectCommon.EnumObjectSelect.mm_CurlyBrace _
			Or OT = mObjectCommon.EnumObjectSelect.mm_LeftBracket Then

				If Object0.FlagTextBoxShow = True Then
					If mYokoTextBoxObject.TextBoxSelectedMode = mYokoTextBoxObject.SelectedMode.mm_Input Then
						YokoText.Visible = False
						Object0.strText = YokoText.Text
					End If

				End If
			End If

			' FlagText is True only while the editor is being emptied. The editor is cleared for
			' any single selected object, including types that take no text.
			FlagText = True
			YokoText.Text = String.Empty
			Object0 = Nothing
			FlagText = False
		End If
	End Sub

	''' <summary>
	''' The page number label only closes the popup panels.
	''' </summary>
	Private Sub LabelPageNum_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles LabelPageNum.Click
		
		PanelPenBrushVisibleFalse()
		PanelFontColorVisibleFalse()

	End Sub

	''' <summary>
	''' Returns True, after a warning naming the cap, when the count for objType has already reached
	''' InitSetting; returns False when another object may be drawn. Index picks the entry in each
	''' per-type count array. Example: with InitSetting 20, RectNum(Index) 20 refuses a rectangle,
	''' while 19 allows it.
	''' </summary>
	Private Function IsObjectKosuLimits(ByVal Pict As System.Windows.Forms.PictureBox, ByVal Index As Integer, ByVal objType As mObjectCommon.EnumObjectSelect) As Boolean

		' The result is preset to True, so each Exit Function inside a limit branch returns True;
		' only reaching the end sets False.
		IsObjectKosuLimits = True
        ' Timer2 is stopped on every call, whether or not a limit is hit.
        Timer2.Enabled = False
        Select Case objType
			' mm_NonObject and any type not listed never hit a limit.
			Case mObjectCommon.EnumObjectSelect.mm_NonObject

			Case mObjectCommon.EnumObjectSelect.mm_YokoTextBox
				If mYokoTextBoxObject.YokoTextBoxNum(Index) >= InitSetting Then
					' Pict is cleared before the warning for most types; the Pole, Lead and
					' AddLine branches warn without clearing.
					cPictureShow.PictClear(Pict)
                    MessageBox.Show("描画できる横書きテキストボックスオブジェクトは" & InitSetting & "個までです。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Function
				End If

			Case mObjectCommon.EnumObjectSelect.mm_TateTextBox
				If mTateTextBoxObject.TateTextBoxNum(Index) >= InitSetting Then
					cPictureShow.PictClear(Pict)
                    MessageBox.Show("描画できる縦書きテキストボックスオブジェクトは" & InitSetting & "個までです。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

                    Exit Function
				End If

			Case mObjectCommon.EnumObjectSelect.mm_Arrow
				If mArrowObject.ArrowNum(Index) >= InitSetting Then
					cPictureShow.PictClear(Pict)
                    MessageBox.Show("描画できる矢印オブジェクトは" & InitSetting & "個までです。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Function
				End If

			Case mObjectCommon.EnumObjectSelect.mm_Ellipse
				If mEllipseObject.EllipseNum(Index) >= InitSetting Then
					cPictureShow.PictClear(Pict)
                    MessageBox.Show("描画できる楕円オブジェクトは" & InitSetting & "個までです。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Function
				End If

			Case mObjectCommon.EnumObjectSelect.mm_Rect
				If mRectObject.RectNum(Index) >= InitSetting Then
					cPictureShow.PictClear(Pict)
                    MessageBox.Show("描画できる長方形オブジェクトは" & InitSetting & "個までです。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Function
				End If

			Case mObjectCommon.EnumObjectSelect.mm_Line
				If mLineObject.LineNum(Index) >= InitSetting Then
					cPictureShow.PictClear(Pict)
                    MessageBox.Show("描画できる直線オブジェクトは" & InitSetting & "個までです。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Function
				End If

			Case mObjectCommon.EnumObjectSelect.mm_Brackets
				If mBracketsObject.BracketsNum(Index) >= InitSetting Then
					cPictureShow.PictClear(Pict)
                    MessageBox.Show("描画できる大括弧オブジェクトは" & InitSetting & "個までです。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Function
				End If

			Case mObjectCommon.EnumObjectSelect.mm_CurlyBrace
				If mCurlyBraceObject.CurlyBraceNum(Index) >= InitSetting Then
					cPictureShow.PictClear(Pict)
                    MessageBox.Show("描画できる中括弧オブジェクトは" & InitSetting & "個までです。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Function
				End If

			Case mObjectCommon.EnumObjectSelect.mm_LeftBracket
				If mLeftBracketObject.LeftBracketNum(Index) >= InitSetting Then
					cPictureShow.PictClear(Pict)
                    MessageBox.Show("描画できる左大括弧オブジェクトは" & InitSetting & "個までです。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Function
				End If

			Case mObjectCommon.EnumObjectSelect.mm_ClipPic
				If mClipPicObject.ClipPicNum(Index) >= InitSetting Then
					cPictureShow.PictClear(Pict)
                    MessageBox.Show("描画できるクリップボードビットマップオブジェクトは" & InitSetting & "個までです。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Function
				End If

			Case mObjectCommon.EnumObjectSelect.mm_LineBalloon
				If mLineBalloonObject.LineBalloonNum(Index) >= InitSetting Then
					cPictureShow.PictClear(Pict)
                    MessageBox.Show("描画できる線吹き出しオブジェクトは" & InitSetting & "個までです。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Function
				End If

			Case mObjectCommon.EnumObjectSelect.mm_Polygon
				If mPolygonObject.PolygonNum(Index) >= InitSetting Then
					cPictureShow.PictClear(Pict)
                    MessageBox.Show("描画できる多角形オブジェクトは" & InitSetting & "個までです。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Function
				End If

			Case mObjectCommon.EnumObjectSelect.mm_Pole
				If mPoleObject.PoleNum(Index) >= InitSetting Then
                    MessageBox.Show("描画できる赤白帯オブジェクトは" & InitSetting & "個までです。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Function
				End If

			Case mObjectCommon.EnumObjectSelect.mm_Lead
				If mLeadObject.LeadNum(Index) >= InitSetting Then
                    MessageBox.Show("描画できる線引き出し線オブジェクト、または文字オブジェクトは" & InitSetting & "個までです。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Function
                End If
                '追加 補助線 20220207
            Case mObjectCommon.EnumObjectSelect.mm_AddLine
                If mAddLineObject.AddLineNum(Index) >= InitSetting Then
                    MessageBox.Show("描画できる補助線オブジェクトは" & InitSetting & "個までです。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Function
                End If
                '追加 補助線 ここまで
            Case Else

        End Select
        IsObjectKosuLimits = False
    End Function

    ''' <summary>
    ''' Acts on the menu item's current caption: adding text to the selected shape, entering text
    ''' input, or ending input and returning to move mode.
    ''' </summary>
    Public Sub mnuAddTextBox_Click(eventSender As Object, eventArgs As EventArgs) Handles mnuAddTextBox.Click
        Dim SI As Integer
        Dim Object0 As Object
        Dim OT As mObjectCommon.EnumObjectSelect
        Dim K As Integer
        Dim m_objectDrawStyle As DrawStyle

        SI = GetSelectedIndex()
        If mnuAddTextBox.Text = "テキストの追加" Then

            ' Adding works on the first selected object only.
            OT = SelectedObjectClass(0, 0)
            K = SelectedObjectClass(1, 0)
            Object0 = mObjectCommon.GetSelectedObjectClass(SI, 0)

            'オブジェクトの属性をテキストボックスに与える
            Try
                ' Font colour, name, size, alignment, bold and underline come from the draw style
                ' for the object's family: text boxes and line balloons, bracket shapes, or
                ' RectDrawStyle for the rest. The Try swallows a late-bound failure on an object
                ' lacking any of these members and skips the remaining assignments.
                If OT = mObjectCommon.EnumObjectSelect.mm_YokoTextBox _
            Or OT = mObjectCommon.EnumObjectSelect.mm_TateTextBox _
            Or OT = mObjectCommon.EnumObjectSelect.mm_LineBalloon Then
                    m_objectDrawStyle = TextBoxDrawStyle
                ElseIf OT = mObjectCommon.EnumObjectSelect.mm_Brackets _
            Or OT = mObjectCommon.EnumObjectSelect.mm_CurlyBrace _
            Or OT = mObjectCommon.EnumObjectSelect.mm_LeftBracket Then
                    m_objectDrawStyle = BracketDrawStyle
                Else
                    m_objectDrawStyle = RectDrawStyle
                End If
                Object0.RectFontColorIndex = m_objectDrawStyle.PicFontColorIndex
                Object0.RectFontName = m_objectDrawStyle.FontNameIndex
                Object0.RectFontSize = m_objectDrawStyle.FontSize
                Object0.RectAlignH = m_objectDrawStyle.AlignH
                Object0.RectAlignV = m_objectDrawStyle.AlignV

                Object0.RectFontBold = m_objectDrawStyle.FontBold
                Object0.RectULine = m_objectDrawStyle.ULIne
            Catch
            End Try

            ' The selection is erased and the drawing redrawn. The selection is then rebuilt as
            ' one column holding only this object's type and row 1 value, so any other selected
            ' objects are deselected.
            EraseSelectedObjectClass()
            DrawAutoShape(Nothing)
            ReDim SelectedObjectClass(1, 0)
            SelectedObjectClass(0, 0) = OT
            SelectedObjectClass(1, 0) = K

            ToolBarFormatButtonsEnabledChange()
            ' The text box is shown and put straight into input mode.
            Object0.FlagTextBoxShow = True
            mYokoTextBoxObject.TextBoxSelectedMode = mYokoTextBoxObject.SelectedMode.mm_Input
            Try
                ' Width and height are unlinked for ellipses and rectangles, inside its own Try
                ' for objects without that member.
                If OT = mObjectCommon.EnumObjectSelect.mm_Ellipse Or OT = mObjectCommon.EnumObjectSelect.mm_Rect Then
                    Object0.FlagSameWidthAndheight = False
                End If
            Catch ex As Exception
            End Try
            If OT = mObjectCommon.EnumObjectSelect.mm_Ellipse Then
                ' For an ellipse, the text box rectangle is derived from the ellipse before
                ' redrawing.
                mEllipseObject.GetTextBoxRectFromEllipse(Object0)
            End If
            ReDrawObjectWithTextBox(False)

            Object0 = Nothing

        ElseIf mnuAddTextBox.Text = "テキストの編集" Then
            mYokoTextBoxObject.TextBoxSelectedMode = mYokoTextBoxObject.SelectedMode.mm_Input
            DrawAutoShape(Nothing)

        ElseIf mnuAddTextBox.Text = "テキスト編集の終了" Then

            mYokoTextBoxObject.TextBoxSelectedMode = mYokoTextBoxObject.SelectedMode.mm_Move
            DrawAutoShape(Nothing)
        End If

        ' Toolbar format buttons are refreshed again so they reflect the mode set by whichever
        ' branch ran. With an unmatched caption, only this refresh runs.
        ToolBarFormatButtonsEnabledChange()
    End Sub

End Class
End Namespace

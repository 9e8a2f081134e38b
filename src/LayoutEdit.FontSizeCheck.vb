' Checks that the font size chosen for the header, title, comment or footer area still fits the
' row height typed for that area, and checks that the spacing values are not negative. Each size
' combo's SelectedIndexChanged handler passes its index, the parsed height text and a TextBoxType
' to FontSizeCheck. FontSizeCheck then enlarges the height text, reverts the combo to the stored
' size, or stores the new size in the em* fields. FlagCombo is set around programmatic combo
' changes so those handlers return early and FontSizeCheck is not entered again, and FlagfrmShown
' keeps them idle until the form is shown. Several drop-down handlers hide the shared colour
' panel.
#Region "Imports..."

Option Strict Off
Option Explicit On

Imports System.Math
Imports FreePhotomasterPro.NET.cPublicVar

#End Region

Namespace FreePhotomasterPro.NET
Partial Public Class LayoutEdit
    Inherits System.Windows.Forms.Form

#Region "変数"


    ''フォントサイズが文字高より大きくなる自動増加する時に自動認識するサイズを取得

#End Region

    ''' <summary>
    ''' Cancelling copies the em* values back into the tmStyle entry for the current tab, sheet and
    ''' selected paper, reverting its date, prefix, extension and picture-number format fields. The
    ''' colour panel is hidden first, and m_ReturnDialog is set to Cancel before Close so the caller
    ''' can read the result.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        'パネルがあったら消去
        If Me.FlagPanelColorShow Then
            Me.PanelColor.Visible = False
            FlagPanelColorShow = False
        End If

        Call cAlbum1.DoOpacity(Me)
        cDrawPicture.m_ReturnDialog = DialogResult.Cancel
        With tmStyle(TabNum, SheetNum, emFlagSelectedPaper)
            .tmPictureDateFormat = emPictureDateFormat
            .tmFlagDatePrefix = emFlagDatePrefix
            .tmstrDatePrefix = emstrDatePrefix
            .tmFileExtention = emFileExtention
            .tmPicNumFormat = emPicNumFormat
            .tmstrPicNumFormatLeft = emstrPicNumFormatLeft
            .tmstrPicNumFormatRight = emstrPicNumFormatRight
            .tmPicStartNum = emPicStartNum

        End With
        Me.Close()
    End Sub

    ''' <summary>
    ''' tmpListIndex is the size combo's index, tmpHeight is the row height parsed from the matching
    ''' text box, and CP selects one of the four areas. The index becomes a font size through
    ''' retFontSize. GetCharHeight gives the character height for that size and the area's font, and
    ''' that height is compared with tmpHeight.
    ''' </summary>
    Private Sub FontSizeCheck(ByVal tmpListIndex As Short, ByVal tmpHeight As Single, ByVal CP As TextBoxType)

        Dim tmspMsg As String
        Dim tmFFP As String = ""
        Dim FontName As String = ""
        Dim CharH As Single
        Dim FontList As Integer
        Dim DlgRet As DialogResult
        Dim i As Integer
        Dim tmFontIndex As Integer

        '選択したフォントサイズに応じたフォントリストを取り出す。
        FontList = cDrawPicture.retFontSize(tmpListIndex)

        ' Each branch reads the font-name combo of the area chosen by CP and maps its index to a
        ' font name with GetFontNameArray.
        Select Case CP
            Case TextBoxType.HeaderType
                tmFontIndex = Me.HFontName.SelectedIndex
                FontName = FreePhotomasterPro.NET.mFontName.GetFontNameArray(tmFontIndex)
                Me.HFontName.SelectedIndex = tmFontIndex
            Case TextBoxType.TitleType
                tmFontIndex = Me.TFontName.SelectedIndex
                FontName = FreePhotomasterPro.NET.mFontName.GetFontNameArray(tmFontIndex)
                Me.TFontName.SelectedIndex = tmFontIndex
            Case TextBoxType.CommentType
                tmFontIndex = Me.CFontName.SelectedIndex
                FontName = FreePhotomasterPro.NET.mFontName.GetFontNameArray(tmFontIndex)
                Me.CFontName.SelectedIndex = tmFontIndex
            Case TextBoxType.FooterType
                tmFontIndex = Me.FFontName.SelectedIndex
                FontName = FreePhotomasterPro.NET.mFontName.GetFontNameArray(tmFontIndex)
                Me.FFontName.SelectedIndex = tmFontIndex

        End Select

        '文字高さに足るかチェック
        CharH = cAlbum1.GetCharHeight(FontName, FontList)
        ' Equality counts as too tall, so a character height of 10 in a row height of 10 still
        ' brings up the prompt.
        If CharH >= tmpHeight Then '文字高さが足りない

            Select Case CP
                Case TextBoxType.HeaderType
                    tmFFP = "ヘッダ"
                Case TextBoxType.TitleType
                    tmFFP = "タイトル"
                Case TextBoxType.CommentType
                    ' For the comment area the prompt appears only on tabs 2 and 3. On any other
                    ' tab the sub exits here, so the new size is neither stored in
                    ' emCommentFontSize nor reverted in the combo.
                    If TabNum = 2 Or TabNum = 3 Then
                        tmFFP = "コメント"
                    Else
                        Exit Sub
                    End If
                Case TextBoxType.FooterType
                    tmFFP = "フッタ"
            End Select

            tmspMsg = tmFFP & "文字高が欄高より大きくなりました。" & tmFFP & "欄に収まるように欄高を大きくします。よろしいですか?"

            ' The MsgBox result is held as a DialogResult. Its Yes value has the same number as
            ' DialogResult.Yes, so the comparison below holds.
            DlgRet = MsgBox(tmspMsg, MsgBoxStyle.Critical Or MsgBoxStyle.YesNo Or MsgBoxStyle.Question)

            If DlgRet = System.Windows.Forms.DialogResult.Yes Then
                '欄高を大きくする
                i = cAlbum1.GetRoundedUp(tmpHeight)

                ' The loop adds 1 at least once before testing, and stops at the first whole value
                ' strictly above CharH. For example, if GetRoundedUp returns 9 and CharH is 8.5,
                ' the result is 10. If it returns 8 and CharH is 9.5, the values 9 and then 10 are
                ' tried, giving 10.
                Do
                    i = i + 1
                Loop Until CharH < i

                ' After the height text box is updated, control falls through to the code below,
                ' which stores FontList as the accepted size.
                Select Case CP
                    Case TextBoxType.HeaderType
                        Me.TextH.Text = CStr(i)
                    Case TextBoxType.TitleType
                        Me.TextTitleH.Text = CStr(i)
                    Case TextBoxType.CommentType
                        Me.TextCommentH.Text = CStr(i)
                    Case TextBoxType.FooterType
                        Me.TextF.Text = CStr(i)
                End Select
            Else
                '文字高さを大きくする

                FlagCombo = True

                ' On No, the combo goes back to the index of the last accepted size (the
                ' em*FontSize value) through retFontListIndex, and focus returns to the combo.
                Select Case CP
                    Case TextBoxType.HeaderType
                        Me.HFontSize.SelectedIndex = cDrawPicture.retFontListIndex(emHeaderFontSize)
                        Me.HFontSize.Focus()
                    Case TextBoxType.TitleType
                        Me.TFontSize.SelectedIndex = cDrawPicture.retFontListIndex(emTitleFontSize)
                        Me.TFontSize.Focus()
                    Case TextBoxType.CommentType
                        Me.CFontSize.SelectedIndex = cDrawPicture.retFontListIndex(emCommentFontSize)
                        Me.CFontSize.Focus()
                    Case TextBoxType.FooterType
                        Me.FFontSize.SelectedIndex = cDrawPicture.retFontListIndex(emFooterFontSize)
                        Me.FFontSize.Focus()
                End Select
                FlagCombo = False
                ' Leaving here keeps the rejected size out of the em* fields.
                Exit Sub

            End If
        End If

        '最適文字高より文字高さが小さければそのままメモリに格納
        FlagCombo = True

        ' Both when the size fits and after the height was enlarged, FontList becomes the stored
        ' size that a later No answer reverts to.
        Select Case CP
            Case TextBoxType.HeaderType
                emHeaderFontSize = FontList '元に戻す文字高の設定
            Case TextBoxType.TitleType
                emTitleFontSize = FontList '元に戻す文字高の設定
            Case TextBoxType.CommentType
                emCommentFontSize = FontList '元に戻す文字高の設定
            Case TextBoxType.FooterType
                emFooterFontSize = FontList '元に戻す文字高の設定
        End Select
        FlagCombo = False

    End Sub

    ''' <summary>
    ''' Val reads the leading number of the height text and gives 0 when there is none. Then any
    ''' character height of 0 or more triggers the prompt in FontSizeCheck.
    ''' </summary>
    Private Sub FFontSize_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FFontSize.SelectedIndexChanged
        If FlagCombo Then Exit Sub
        If FlagfrmShown = False Then Exit Sub

        ' CShort keeps an index of -1 (no selection) as -1 when it is passed to retFontSize.
        FontSizeCheck(CShort(Me.FFontSize.SelectedIndex), CSng(Val(Me.TextF.Text)), TextBoxType.FooterType)

    End Sub

    ''' <summary>
    ''' Header version of the footer handler above. It uses TextH as the row height.
    ''' </summary>
    Private Sub HFontSize_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HFontSize.SelectedIndexChanged
        If FlagCombo Then Exit Sub
        If FlagfrmShown = False Then Exit Sub

        FontSizeCheck(CShort(Me.HFontSize.SelectedIndex), CSng(Val(Me.TextH.Text)), TextBoxType.HeaderType)

    End Sub

    ''' <summary>
    ''' Opening this list hides the colour panel if it is showing and clears FlagPanelColorShow. The
    ''' title drop-down handlers below do the same thing.
    ''' </summary>
    Private Sub TFontBold_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles TFontBold.DropDown

        If FlagPanelColorShow Then
            Me.PanelColor.Visible = False
            FlagPanelColorShow = False
        End If

    End Sub

    Private Sub TFontColor_Dropdown(ByVal sender As Object, ByVal e As System.EventArgs) Handles TFontColor.DropDown

        If FlagPanelColorShow Then
            Me.PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub

    Private Sub TFontName_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles TFontName.DropDown

        If FlagPanelColorShow Then
            Me.PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub


    ''' <summary>
    ''' Title version of the size handler. It uses TextTitleH as the row height.
    ''' </summary>
    Private Sub TFontSize_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TFontSize.SelectedIndexChanged
        If FlagCombo Then Exit Sub
        If FlagfrmShown = False Then Exit Sub

        FontSizeCheck(CShort(Me.TFontSize.SelectedIndex), CSng(Val(Me.TextTitleH.Text)), TextBoxType.TitleType)
    End Sub

    ''' <summary>
    ''' Comment version of the size handler. It uses TextCommentH as the row height, and
    ''' FontSizeCheck limits its prompt to tabs 2 and 3.
    ''' </summary>
    Private Sub CFontSize_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CFontSize.SelectedIndexChanged
        If FlagCombo Then Exit Sub
        If FlagfrmShown = False Then Exit Sub

        FontSizeCheck(CShort(Me.CFontSize.SelectedIndex), CSng(Val(Me.TextCommentH.Text)), TextBoxType.CommentType)

    End Sub

    Private Sub TFontSize_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles TFontSize.DropDown

        If FlagPanelColorShow Then
            Me.PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub

    Private Sub TSTyle1_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles TStyle1.DropDown

        If FlagPanelColorShow Then
            Me.PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub

    Private Sub TStyle2_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles TStyle2.DropDown

        If FlagPanelColorShow Then
            Me.PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub

    Private Sub TStyleColor_Dropdown(ByVal sender As Object, ByVal e As System.EventArgs) Handles TStyleColor.DropDown

        If FlagPanelColorShow Then
            Me.PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub

    Private Sub TULine_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles TULine.DropDown
        If FlagPanelColorShow Then
            Me.PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub

    ''' <summary>
    ''' 写真のスキマについての値
    ''' </summary>
    Private Function CheckDistance() As Boolean
        ' The spacing fields are checked in a fixed order, and the check stops at the first
        ' negative value. It shows a message, selects that box's text, focuses it and returns
        ' False. Empty or non-numeric text reads as 0 through Val and passes.
        Dim tmpMsg As String

        '写真間隔上下
        If Val(TextPPV.Text) < 0 Then
            tmpMsg = "写真と写真の離れ(上下方向)は負数にはできません。"
            System.Windows.Forms.MessageBox.Show(tmpMsg, "フリー版フォトマスターII Pro", _
                                                     System.Windows.Forms.MessageBoxButtons.OK, _
                                                     System.Windows.Forms.MessageBoxIcon.Exclamation)
            ' SelectAll followed by Select leaves the whole value highlighted in the focused box,
            ' ready to be retyped.
            TextPPV.SelectAll()
            TextPPV.Select()
            Return False

        End If
        '写真間隔左右
        If Val(TextPPH.Text) < 0 Then
            tmpMsg = "写真と写真の離れ(水平方向)は負数にはできません。"
            System.Windows.Forms.MessageBox.Show(tmpMsg, "フリー版フォトマスターII Pro", _
                                                     System.Windows.Forms.MessageBoxButtons.OK, _
                                                     System.Windows.Forms.MessageBoxIcon.Exclamation)
            TextPPH.SelectAll()
            TextPPH.Select()
            Return False

        End If
        '写真コメント間離れ上下
        If TextPCV.Enabled = True Then
            If Val(TextPCV.Text) < 0 Then
                tmpMsg = "写真とコメント欄の離れは負数にはできません。"
                System.Windows.Forms.MessageBox.Show(tmpMsg, "フリー版フォトマスターII Pro", _
                                                         System.Windows.Forms.MessageBoxButtons.OK, _
                                                         System.Windows.Forms.MessageBoxIcon.Exclamation)
                TextPCV.SelectAll()
                TextPCV.Select()
                Return False

            End If
        End If
        '写真コメント間離れ左右
        If TextPCH.Enabled = True Then
            If Val(TextPCH.Text) < 0 Then
                tmpMsg = "写真とコメント欄の離れは負数にはできません。"
                System.Windows.Forms.MessageBox.Show(tmpMsg, "フリー版フォトマスターII Pro", _
                                                         System.Windows.Forms.MessageBoxButtons.OK, _
                                                         System.Windows.Forms.MessageBoxIcon.Exclamation)
                TextPCH.SelectAll()
                TextPCH.Select()
                Return False

            End If
        End If
        'ヘッダーと写真の間隔
        If Val(TextHPV.Text) < 0 Then
            tmpMsg = "ヘッダと写真の離れは負数にはできません。"
            System.Windows.Forms.MessageBox.Show(tmpMsg, "フリー版フォトマスターII Pro", _
                                                     System.Windows.Forms.MessageBoxButtons.OK, _
                                                     System.Windows.Forms.MessageBoxIcon.Exclamation)
            TextHPV.SelectAll()
            TextHPV.Select()
            Return False

        End If
        'フッタと写真の間隔
        If Val(TextFPV.Text) < 0 Then
            tmpMsg = "フッタと写真の離れは負数にはできません。"
            System.Windows.Forms.MessageBox.Show(tmpMsg, "フリー版フォトマスターII Pro", _
                                                     System.Windows.Forms.MessageBoxButtons.OK, _
                                                     System.Windows.Forms.MessageBoxIcon.Exclamation)
            TextFPV.SelectAll()
            TextFPV.Select()
            Return False

        End If
        'タイトル欄と写真の間隔
        If Val(TextPTV.Text) < 0 Then
            tmpMsg = "写真とタイトル欄の離れは負数にはできません。"
            System.Windows.Forms.MessageBox.Show(tmpMsg, "フリー版フォトマスターII Pro", _
                                                     System.Windows.Forms.MessageBoxButtons.OK, _
                                                     System.Windows.Forms.MessageBoxIcon.Exclamation)
            TextPTV.SelectAll()
            TextPTV.Select()
            Return False

        End If
        'タイトル欄とコメント欄の間隔
        If Val(TextTCV.Text) < 0 Then
            tmpMsg = "タイトル欄とコメント欄の離れは負数にはできません。"
            System.Windows.Forms.MessageBox.Show(tmpMsg, "フリー版フォトマスターII Pro", _
                                                     System.Windows.Forms.MessageBoxButtons.OK, _
                                                     System.Windows.Forms.MessageBoxIcon.Exclamation)
            TextTCV.SelectAll()
            TextTCV.Select()
            Return False

        End If
        ' True is reached only when no checked field was negative.
        Return True
    End Function

#Region "フォーム部品"

    'フォーム部品


#End Region

End Class
End Namespace

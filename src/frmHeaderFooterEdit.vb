' Provides a dialog for editing the header or footer text and band height of the album, one page
' at a time. Load fixes whether it edits headers or footers, snapshots the page texts, and fills
' the height list, the page label, the pick list of earlier texts and the edit box for the current
' page. Each page move first saves the current page through SetHeaderFooterText, then either turns
' the album to another spread or moves to the other page slot of the same spread. OK saves and
' redraws. Cancel writes the snapshot back.
Namespace FreePhotomasterPro.NET
Public Class frmHeaderFooterEdit
    ''' <summary>
    ''' Shared by all instances. It is set on the first Load in the process, after the designer's
    ''' item height of ComboText has been copied into ComboTextItemHeight.
    ''' </summary>
    Private Shared FlagfrmHeaderFooterEditOnceLoad As Boolean

    ''' <summary>
    ''' RTF counterpart of ComboText.Text. It is emptied whenever the box text changes and refilled
    ''' when a list item is picked or a page is loaded.
    ''' </summary>
    Private strRTFText As String
    ''' <summary>
    ''' Snapshot of the page texts taken at Load, indexed by page number from 1. btnCancel writes it
    ''' back.
    ''' </summary>
    Private strHFTextArray() As String
    Private strRTFHFTextArray() As String
    ''' <summary>
    ''' Distinct non-empty texts for the pick list. ComboItemRTFArray is parallel to it, so the same
    ''' index gives an item's RTF.
    ''' </summary>
    Private ComboItemArray() As String
    Private ComboItemRTFArray() As String
    ''' <summary>
    ''' Band height read from the album for the current page before it is clamped to 2..30.
    ''' HeaderFooterRenewal compares it with the box to decide between a light refresh and a full
    ''' relayout.
    ''' </summary>
    Private emOldHFHeight As Integer
    ''' <summary>
    ''' Page number being edited, counted from 1. It must stay within 1..m_TotalpageNum.
    ''' </summary>
    Private emPageNum As Integer
    Private ComboTextItemHeight As Integer
    Private Enum EnumPageMoveKind
        MM_None
        MM_Forward
        MM_Backward
    End Enum

    ''' <summary>
    ''' Header or footer mode, copied from m_PHFTCSelect at Load. Every branch in the class switches
    ''' on it.
    ''' </summary>
    Private emPHFTCSelect As cPublicVar.EnumPHFTC

    Private Sub frmHeaderFooterEdit_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' The texts' copy stays: btnCancel (a Cancel button) may close the dialog before it restores them.
        ComboItemArray = Nothing
        ComboItemRTFArray = Nothing
    End Sub

    Private Sub frmHeaderFooterEdit_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Saves the dialog position under the header or footer slot, so the two dialogs reopen at
        ' separate places.
        DoOpacity(Me)
        If emPHFTCSelect = EnumPHFTC.mm_TextHeader Then
            m_frmHeaderEditLeft = Me.Left
            m_frmHeaderEditTop = Me.Top
        Else
            m_frmFooterEditLeft = Me.Left
            m_frmFooterEditTop = Me.Top
        End If

    End Sub

    Private Sub ComboHFHeight_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles ComboHFHeight.DrawItem
        ComboDrawItemCenter(sender, e)
    End Sub

    Private Sub ComboHFHeight_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboHFHeight.TextChanged
        ' The text is re-centred on every change, so typed values stay centred like the
        ' owner-drawn items.
        CenterComboText(CType(sender, ComboBox))
    End Sub

    Private Sub frmHeaderFooterEdit_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Opacity is a fraction from 0 to 1, and WinForms clamps larger values to 1, so the dialog
        ' starts fully opaque.
        Me.Opacity = 100
        With ComboHFHeight
            .DrawMode = DrawMode.OwnerDrawFixed
        End With
        emPHFTCSelect = m_PHFTCSelect
        If FlagfrmHeaderFooterEditOnceLoad = False Then
            ' Read before ItemHeight is set to 25 further down, so MeasureItem uses the designer's
            ' height rather than 25.
            ComboTextItemHeight = ComboText.ItemHeight
            FlagfrmHeaderFooterEditOnceLoad = True
        End If
        Dim iHFHeight As Integer
        Dim i As Integer
        ' With no usable saved position, the dialog is centred on its owner. For example, an owner
        ' at Left 100 with Width 800 and a dialog Width 400 gives Left 100 + (800 - 400) / 2 =
        ' 300. The result is stored so the next opening reuses it.
        If IsLocationValid() = False Then
            Me.Location = New System.Drawing.Point(CInt(Me.Owner.Left + (Me.Owner.Width - Me.Width) / 2), CInt(Me.Owner.Top + (Me.Owner.Height - Me.Height) / 2))
            If emPHFTCSelect = EnumPHFTC.mm_TextHeader Then
                m_frmHeaderEditLeft = Me.Left
                m_frmHeaderEditTop = Me.Top
            Else
                m_frmFooterEditLeft = Me.Left
                m_frmFooterEditTop = Me.Top
            End If
        Else
            If emPHFTCSelect = EnumPHFTC.mm_TextHeader Then
                Me.Location = New Point(m_frmHeaderEditLeft, m_frmHeaderEditTop)
            Else
                Me.Location = New Point(m_frmFooterEditLeft, m_frmFooterEditTop)
            End If

        End If

        lblPage.BackColor = Color.FromKnownColor(KnownColor.Control)
        If emPHFTCSelect = EnumPHFTC.mm_TextHeader Then


            ' The selected index is the page slot within the shown spread (0 or 1), so adding it
            ' to the spread's left page number gives the page being edited.
            emPageNum = m_PageNumL + m_FlagHeaderSelectedIndex
            Me.Text = "ヘッダ情報の入力/編集"
            btnOptimizeHF.Text = "ヘッダ高を自動調整する"
            Label1.Text = "■ヘッダ欄高："
            Label2.Text = "■ヘッダ情報(既入力リストから選択可。但し最大20個まで)"
            btnForBeforeText.Text = "      前頁のヘッダ情報"
            btnAllPictureForPresentText.Text = "      現頁のヘッダ情報を全頁に入力"
            GroupBox1.Text = "ヘッダ情報の入力"
            ' Element-by-element copy from index 1 up. Later edits to HeaderArray therefore do not
            ' change this snapshot.
            ReDim strHFTextArray(GetUbound(HeaderArray, 0))
            ReDim strRTFHFTextArray(GetUbound(RTFHeaderArray, 0))
            For i = 1 To GetUbound(strHFTextArray, 0)
                strHFTextArray(i) = HeaderArray(i)
                strRTFHFTextArray(i) = RTFHeaderArray(i)
            Next
            ' The lower end of the height list is 2 unless a logo is loaded and shown on this
            ' page, in which case the logo's height is used.
            If Not (m_HeaderFooterLogoInfo.HeaderLogoInfo.hBitmap = 0) And GetHeaderLogoFlagShow(emPageNum) Then
                iHFHeight = GetHeaderLogoHeight(emPageNum)
            Else
                iHFHeight = 2
            End If
        Else
            emPageNum = m_PageNumL + m_FlagFooterSelectedIndex
            Me.Text = "フッタ情報の入力/編集"
            btnOptimizeHF.Text = "フッタ高を自動調整する"
            Label1.Text = "■フッタ欄高："
            Label2.Text = "■フッタ情報(既入力リストから選択可。但し最大20個まで)"
            btnForBeforeText.Text = "      前頁のフッタ情報"
            btnAllPictureForPresentText.Text = "      現頁のフッタ情報を全頁に入力"
            GroupBox1.Text = "フッタ情報の入力"
            ReDim strHFTextArray(GetUbound(FooterArray, 0))
            ReDim strRTFHFTextArray(GetUbound(RTFFooterArray, 0))
            For i = 1 To GetUbound(strHFTextArray, 0)
                strHFTextArray(i) = FooterArray(i)
                strRTFHFTextArray(i) = RTFFooterArray(i)
            Next
            If Not (m_HeaderFooterLogoInfo.FooterLogoInfo.hBitmap = 0) And GetFooterLogoFlagShow(emPageNum) Then
                iHFHeight = GetFooterLogoHeight(emPageNum)
            Else
                iHFHeight = 2
            End If
        End If

        ' Variable owner-draw makes WinForms raise MeasureItem for each item, which applies
        ' ComboTextItemHeight.
        ComboText.DrawMode = DrawMode.OwnerDrawVariable
        ComboText.ItemHeight = 25

        Dim tmpstr() As String = Nothing
        ' tmpstr comes back filled and becomes the list of heights offered in ComboHFHeight.
        SetstrItems(tmpstr, iHFHeight)
        With ComboHFHeight
            .Items.Clear()
            .BeginUpdate()
            .Items.AddRange(tmpstr)
            .EndUpdate()
        End With
        ' The text is loaded last, after the pick list has been rebuilt.
        SetComboHFHeight(emPageNum)
        SetlblPage(emPageNum)
        SetComboPullDownItems()
        InputComboText(emPageNum)
    End Sub

    Private Sub InputComboText(ByVal tmpPageNum As Integer)
        ' Pages beyond the array bound leave the box and strRTFText as they were.
        If GetUbound(HeaderArray, 0) < tmpPageNum Then
            Exit Sub
        End If
        If emPHFTCSelect = EnumPHFTC.mm_TextHeader Then

            If GetFlagHeader(tmpPageNum) Then
                ComboText.Font = New Font(GetFontNameArray(GetHeaderFontName(tmpPageNum)), ComboText.Font.Size)
                ' Text is set before strRTFText because setting Text raises TextChanged, which
                ' empties strRTFText. The reverse order would lose the RTF.
                ComboText.Text = HeaderArray(tmpPageNum)
                strRTFText = RTFHeaderArray(tmpPageNum)

            Else
                ComboText.Text = String.Empty
                strRTFText = String.Empty

            End If
        Else

            If GetFlagFooter(emPageNum) Then
                ComboText.Font = New Font(GetFontNameArray(GetFooterFontName(tmpPageNum)), ComboText.Font.Size)
                ComboText.Text = FooterArray(tmpPageNum)
                strRTFText = RTFFooterArray(tmpPageNum)

            Else
                ComboText.Text = String.Empty
                strRTFText = String.Empty

            End If
        End If
        ComboTextSelect()
    End Sub

    Private Sub ComboTextSelect()
        ' Selecting all and focusing the box lets the user overtype the loaded text at once.
        ComboText.SelectAll()
        ComboText.Select()
    End Sub

    Private Sub SetlblPage(ByVal tmpPageNum As Integer)
        ' Shows the page as "current/total", for example 3/12.
        lblPage.Text = "ページ移動(" + tmpPageNum.ToString + "/" + m_TotalpageNum.ToString + ")"
    End Sub

    Private Sub SetComboHFHeight(ByVal tmpPageNum As Integer)
        Dim iHFHeight As Integer
        If emPHFTCSelect = EnumPHFTC.mm_TextHeader Then
            iHFHeight = GetHeadH(tmpPageNum)
        Else
            iHFHeight = GetFootH(tmpPageNum)
        End If
        ' Recorded unclamped. If the album height is 1, the box shows 2 while this field holds 1,
        ' so OK sees a change and relayouts.
        emOldHFHeight = iHFHeight

        ' The box only shows heights from 2 to 30, the same range ComboHeight_Leave enforces.
        If iHFHeight < 2 Then
            iHFHeight = 2
        End If
        If iHFHeight > 30 Then
            iHFHeight = 30
        End If
        ComboHFHeight.Text = iHFHeight.ToString
    End Sub

    Private Sub SetComboPullDownItems()
        Dim ComboCount As Integer = 0
        Dim i As Integer
        Dim tmptext() As String = Nothing
        Dim tmpRtfText() As String = Nothing
        ' Both arrays are set to Nothing, which the -1 bound check below treats as empty.
        Erase ComboItemArray
        Erase ComboItemRTFArray
        If emPHFTCSelect = EnumPHFTC.mm_TextHeader Then
            tmptext = HeaderArray
            tmpRtfText = RTFHeaderArray
        Else
            tmptext = FooterArray
            tmpRtfText = RTFFooterArray
        End If
        ' Pages are scanned from 1 to the total, and the scan stops at the end of the text array.
        ' Duplicates are judged by plain text only, so the RTF of the first page holding a text is
        ' the one kept.
        For i = 1 To m_TotalpageNum
            If GetUbound(tmptext, 0) < i Then Exit For
            If tmptext(i) <> String.Empty Then

                If GetUbound(ComboItemArray, 0) = -1 Then

                    ReDim ComboItemArray(ComboCount)
                    ReDim ComboItemRTFArray(ComboCount)
                    ComboItemArray(ComboCount) = tmptext(i)
                    ComboItemRTFArray(ComboCount) = tmpRtfText(i)
                    ComboCount = ComboCount + 1
                ElseIf ComboItemArray.Contains(tmptext(i)) = False Then
                    ReDim Preserve ComboItemArray(ComboCount)
                    ReDim Preserve ComboItemRTFArray(ComboCount)
                    ComboItemArray(ComboCount) = tmptext(i)
                    ComboItemRTFArray(ComboCount) = tmpRtfText(i)
                    ComboCount = ComboCount + 1
                    ' The cap is checked only after an addition, so the list holds at most 20
                    ' texts. For example, 25 distinct page texts give the first 20 in page order.
                    If ComboCount >= 20 Then Exit For
                End If

            End If
        Next

        ' When no page has text, the items already in the list are left unchanged.
        If GetUbound(ComboItemArray, 0) >= 0 Then
            With ComboText
                .Items.Clear()
                .BeginUpdate()
                .Items.AddRange(ComboItemArray)
                .EndUpdate()
            End With
        End If

    End Sub

    Private Function IsLocationValid() As Boolean
        Dim tmpScreenRect As Rectangle
        Dim locx As Integer
        Dim locy As Integer
        If emPHFTCSelect = EnumPHFTC.mm_TextHeader Then
            locx = m_frmHeaderEditLeft
            locy = m_frmHeaderEditTop
        Else
            locx = m_frmFooterEditLeft
            locy = m_frmFooterEditTop
        End If
        ' -100000 marks a position that was never saved.
        If locx = -100000 Or locy = -100000 Then Return False

        ' The position counts as valid if any corner of the dialog, placed at the saved point with
        ' its current size, lies inside any screen. A window half off a monitor is therefore still
        ' restored.
        For Each s As Screen In Screen.AllScreens
            tmpScreenRect = s.Bounds
            If tmpScreenRect.Contains(locx, locy) Then Return True
            If tmpScreenRect.Contains(locx + Me.Width, locy) Then Return True
            If tmpScreenRect.Contains(locx + Me.Width, locy + Me.Height) Then Return True
            If tmpScreenRect.Contains(locx, locy + Me.Height) Then Return True
        Next
        Return False
    End Function

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' A rejected height keeps the dialog open and puts the cursor in the height box.
        If SetHeaderFooterText() = False Then
            ComboHFHeight.SelectAll()
            ComboHFHeight.Select()
            Exit Sub
        End If

        DoOpacity(Me)
        HeaderFooterRenewal()
        SetAlbumDirty()
        Me.Close()
    End Sub

    Private Sub HeaderFooterRenewal()
        ' Val reads the leading number of the box text, with "" giving 0. An unchanged height only
        ' needs the header or footer refreshed; a changed one needs the album relaid out.
        If emOldHFHeight = Val(ComboHFHeight.Text) Then

            If emPHFTCSelect = EnumPHFTC.mm_TextHeader Then
                HeaderRenewal()
            Else
                FooterRenewal()
            End If
            PagePanelRefresh()
        Else
            ' The selected slot is saved before LayoutChange and PictureRenewal and assigned back
            ' afterwards, so the highlighted header or footer slot is the same after the relayout.
            Dim tmpFlagFHSelectedIndex As Integer
            If emPHFTCSelect = EnumPHFTC.mm_TextHeader Then
                tmpFlagFHSelectedIndex = m_FlagHeaderSelectedIndex
            Else
                tmpFlagFHSelectedIndex = m_FlagFooterSelectedIndex
            End If
            m_AlbumForm.LayoutChange()
            PictureRenewal()
            m_PHFTCSelect = emPHFTCSelect
            If emPHFTCSelect = EnumPHFTC.mm_TextHeader Then
                m_FlagHeaderSelectedIndex = tmpFlagFHSelectedIndex
            Else
                m_FlagFooterSelectedIndex = tmpFlagFHSelectedIndex
            End If
            PagePanelRefresh()
        End If
        RenewalPageView()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        DoOpacity(Me)
        ' Writes the Load snapshot back over the live arrays, then relays out the album so the
        ' restored texts are drawn.
        For i As Integer = 1 To GetUbound(HeaderArray, 0)
            If emPHFTCSelect = EnumPHFTC.mm_TextHeader Then
                HeaderArray(i) = strHFTextArray(i)
                RTFHeaderArray(i) = strRTFHFTextArray(i)
            Else
                FooterArray(i) = strHFTextArray(i)
                RTFFooterArray(i) = strRTFHFTextArray(i)
            End If
        Next
        m_AlbumForm.LayoutChange()
        PictureRenewal()
        Me.Close()
    End Sub

    Private Sub btnOK_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles btnOK.Paint
        btnOKDrawIcon(CType(sender, Button), e.Graphics)
    End Sub
    Private Sub btnCancel_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles btnCancel.Paint
        btnCancelDrawIcon(CType(sender, Button), e.Graphics)
    End Sub

    ''' <summary>
    ''' Only digits and Backspace pass. No decimal point or minus sign can be typed, so heights
    ''' are whole numbers. Enter and everything else are swallowed.
    ''' </summary>
    Private Sub ComboHeaderHeight_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ComboHFHeight.KeyPress
        ' Enter is swallowed so it does not reach the box as a character.
        Select Case e.KeyChar
            Case ControlChars.Cr
                e.Handled = True
            Case ControlChars.Back
            Case "0"c To "9"c
            Case Else
                e.Handled = True
        End Select
    End Sub

    Private Sub ComboHeight_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboHFHeight.Leave
        ' On leaving the box, the value is clamped to 2..30. Empty text gives Val 0 and becomes 2.
        If Val(CType(sender, ComboBox).Text) < 2 Then
            CType(sender, ComboBox).Text = 2.ToString
        End If
        If Val(CType(sender, ComboBox).Text) > 30 Then
            CType(sender, ComboBox).Text = 30.ToString
        End If
    End Sub

    Private Sub CalcIndex(ByVal tmpPageNumL As Integer, ByRef Index As Integer)
        If emPHFTCSelect = EnumPHFTC.mm_TextHeader Then
            If GetFlagHeader(tmpPageNumL) Then Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Index is the page slot (0 or 1) before the move and is updated to the slot after it;
    ''' tmpPageNumL returns the left page of the target spread. True means the album must turn to
    ''' the next spread, and False means the move stays within the current spread or is blocked at
    ''' the end.
    ''' </summary>
    Private Function CanAlbumPageMoveForward(ByRef Index As Integer, ByRef tmpPageNumL As Integer) As Boolean
        tmpPageNumL = m_PageNumL


        ' Single pages: each step advances one page until the last page.
        If LayoutType = LayoutPage.SinglePage Then
            If m_PageNumL < m_TotalpageNum Then
                tmpPageNumL = tmpPageNumL + 1
                Return True
            Else
                Return False
            End If
        ElseIf LayoutType = LayoutPage.Single_DoublePage Then
            If m_PageNumL = m_TotalpageNum - 1 Or m_PageNumL = m_TotalpageNum Then
                If m_PageNumL = m_TotalpageNum - 1 AndAlso Index = 0 Then
                    Index = Index + 1
                End If
                Return False
            Else
                If Index = 0 Then    '移動前は１頁目
                    Index = Index + 1
                    Return False
                Else                        '移動前は２頁目
                    Index = Index - 1
                    tmpPageNumL = tmpPageNumL + 2
                    Return True
                End If
            End If
        Else
            ' Spreads here start on even pages, 0-1, 2-3 and so on, with page 1 alone in slot 1 of
            ' spread 0. From spread 0 the move goes to slot 0 of spread 2, which is page 2.
            If m_PageNumL = 0 Then
                If Index = 1 Then
                    Index = Index - 1
                End If
                tmpPageNumL = tmpPageNumL + 2
                Return True
            ElseIf m_PageNumL = m_TotalpageNum Then
                Return False
            Else
                If Index = 0 Then    '移動前は１頁目
                    Index = Index + 1
                    Return False
                Else                        '移動前は２頁目
                    Index = Index - 1
                    tmpPageNumL = tmpPageNumL + 2
                    Return True
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Mirror of CanAlbumPageMoveForward: slot 1 steps back to slot 0 within the spread, and slot 0
    ''' goes to slot 1 of the spread two pages back.
    ''' </summary>
    Private Function CanAlbumPageMoveBackward(ByRef Index As Integer, ByRef tmpPageNumL As Integer) As Boolean
        tmpPageNumL = m_PageNumL
        If LayoutType = LayoutPage.SinglePage Then
            If m_PageNumL = 1 Then
                Return False
            Else
                tmpPageNumL = tmpPageNumL - 1
                Return True
            End If

        ElseIf LayoutType = LayoutPage.Single_DoublePage Then
            If m_PageNumL = 1 Then
                If Index = 1 Then
                    Index = Index - 1
                End If
                Return False

            Else
                If Index = 1 Then
                    Index = Index - 1
                    Return False
                Else
                    Index = Index + 1
                    tmpPageNumL = tmpPageNumL + (-2)
                    Return True
                End If
            End If
        Else

            If m_PageNumL >= 2 Then
                If Index = 0 Then    '移動前は１頁目
                    Index = Index + 1
                    tmpPageNumL = tmpPageNumL + (-2)
                    Return True
                Else                        '移動前は２頁目
                    Index = Index - 1
                    Return False
                End If
            ElseIf m_PageNumL = 0 Then
                Return False
            End If

        End If
    End Function

    Private Function GetIndex() As Integer
        Dim Index As Integer
        ' Derives the slot from the page's parity. With odd-left spreads, page 5 gives slot 0 and
        ' page 6 gives slot 1. With even-left spreads, page 5 gives slot 1 of spread 4.
        If LayoutType = LayoutPage.SinglePage Then
            Index = 0
        ElseIf LayoutType = LayoutPage.Single_DoublePage Then
            If emPageNum Mod 2 = 1 Then
                Index = 0
            Else
                Index = 1
            End If
        Else
            If emPageNum Mod 2 = 0 Then
                Index = 0
            Else
                Index = 1
            End If
        End If
        Return Index
    End Function

    Private Sub SetSelectedIndex(ByVal Index As Integer, ByVal tmpPageNumL As Integer)

        ' The page is the spread's left page plus the slot. A page without the flag gets -1,
        ' meaning nothing is selected.
        Dim TmpPageNum As Integer = tmpPageNumL + Index
        If emPHFTCSelect = EnumPHFTC.mm_TextHeader Then
            If GetFlagHeader(TmpPageNum) Then
                m_FlagHeaderSelectedIndex = Index
            Else
                m_FlagHeaderSelectedIndex = -1
            End If
        Else
            If GetFlagFooter(TmpPageNum) Then
                m_FlagFooterSelectedIndex = Index
            Else
                m_FlagFooterSelectedIndex = -1
            End If
        End If

    End Sub

    Private Function GetDefPage() As Integer
        Dim DefPage As Integer
        If LayoutType = LayoutPage.SinglePage Then
            DefPage = 1
        Else
            DefPage = 2
        End If

    End Function

    Private Function ReadHeaderFooterText(ByVal tmpPageNum As Integer) As Boolean
        ' Pages outside 1..total are refused, and the dialog keeps showing the current page.
        If tmpPageNum < 1 Or tmpPageNum > m_TotalpageNum Then Return False
        SetComboHFHeight(tmpPageNum)
        InputComboText(tmpPageNum)
        SetlblPage(tmpPageNum)
        Return True
    End Function

    Private Function SetHeaderFooterHeight(ByVal tmpPageNum As Integer) As Boolean
        ' Val of an empty or non-numeric box is 0, so it is refused with a warning. The caller
        ' returns without moving or closing.
        If Val(ComboHFHeight.Text) <= 0 Then
            If emPHFTCSelect = EnumPHFTC.mm_TextHeader Then
                ComboText.SelectAll()
                ComboText.Select()
                MessageBox.Show("ヘッダ欄の高さが適切ではありません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            Else
                ComboText.SelectAll()
                ComboText.Select()
                MessageBox.Show("フッタ欄の高さが適切ではありません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If
        End If
        If emPHFTCSelect = EnumPHFTC.mm_TextHeader Then
            ' The height is applied to emPageNum; the page argument is not used.
            cAlbumSizeChange.ChangeHeaderHeightWithAutoShape(emPageNum, CInt(Val(ComboHFHeight.Text)))
        Else
            cAlbumSizeChange.ChangeFooterHeightWithAutoShape(emPageNum, CInt(Val(ComboHFHeight.Text)))
        End If
        Return True
    End Function

    Private Function SetHeaderFooterText() As Boolean
        Dim TmpPageNum As Integer = emPageNum
        Dim Index As Integer = GetIndex()

        If emPHFTCSelect = EnumPHFTC.mm_TextHeader Then
            ' A page without the header flag has nothing to store. It counts as saved, so
            ' navigation and OK proceed.
            If GetFlagHeader(emPageNum) = False Then
                Return True
            End If
        Else
            If GetFlagFooter(emPageNum) = False Then
                Return True
            End If
        End If

        If SetHeaderFooterHeight(TmpPageNum) = False Then
            Return False
        End If

        If emPHFTCSelect = EnumPHFTC.mm_TextHeader Then
            If GetUbound(HeaderArray, 0) >= TmpPageNum Then

                ' The text is written only when it differs from the stored one, so an unchanged
                ' box keeps its stored RTF. The text is then laid out vertically in the album text
                ' box for this slot.
                If HeaderArray(TmpPageNum) <> ComboText.Text Then
                    HeaderArray(TmpPageNum) = ComboText.Text
                    RTFHeaderArray(TmpPageNum) = strRTFText
                    VerticalAlignment(HeaderArray(TmpPageNum), DirectCast(m_AlbumForm.TextHeader(Index), RichTextBoxEx), Index, TextBoxType.HeaderType, -1, True)
                End If
            End If
        Else
            If GetUbound(FooterArray, 0) >= TmpPageNum Then
                If FooterArray(TmpPageNum) <> ComboText.Text Then
                    FooterArray(TmpPageNum) = ComboText.Text
                    RTFFooterArray(TmpPageNum) = strRTFText
                    VerticalAlignment(FooterArray(TmpPageNum), DirectCast(m_AlbumForm.TextFooter(Index), RichTextBoxEx), Index, TextBoxType.FooterType, -1, True)
                End If
            End If
        End If
        ' Rebuilt so a newly typed text appears in the pick list.
        SetComboPullDownItems()
        Return True
    End Function

    Private Sub btnForward_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnForward.Click
        ' The slot is taken before emPageNum changes, because CanAlbumPageMoveForward needs the
        ' slot of the page being left.
        Dim Index As Integer = GetIndex()
        If SetHeaderFooterText() = False Then
            Exit Sub
        End If
        emPageNum = emPageNum + 1
        ' At the last page the increment is undone and the box just regains focus.
        If emPageNum > m_TotalpageNum Then
            emPageNum = emPageNum - 1
            ComboTextSelect()
            Exit Sub
        End If
        Dim tmpPageNumL As Integer
        If CanAlbumPageMoveForward(Index, tmpPageNumL) Then
            SetSelectedIndex(Index, tmpPageNumL)
            ReadHeaderFooterText(tmpPageNumL + Index)
            ' The selection is set before the page turn so the loaded page matches. m_PHFTCSelect
            ' and the slot are assigned again after PageForward, so they hold this dialog's values
            ' whatever the turn left in them.
            m_AlbumForm.PageForward()

            m_PHFTCSelect = emPHFTCSelect
            SetSelectedIndex(Index, tmpPageNumL)
            PagePanelRefresh()

        Else
            ' Same spread: the album is redrawn with the saved text and only the highlighted slot
            ' moves.
            HeaderFooterRenewal()
            SetSelectedIndex(Index, tmpPageNumL)
            ReadHeaderFooterText(tmpPageNumL + Index)
            PagePanelRefresh()
            SetAlbumDirty()

        End If

    End Sub

    Private Sub btnBackWard_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBackWard.Click
        Dim Index As Integer = GetIndex()
        If SetHeaderFooterText() = False Then
            Exit Sub
        End If
        emPageNum = emPageNum - 1
        ' At page 1 the dialog stays put and refocuses the box.
        If emPageNum < 1 Then
            emPageNum = 1
            ComboTextSelect()
            Exit Sub
        End If
        Dim tmpPageNumL As Integer
        If CanAlbumPageMoveBackward(Index, tmpPageNumL) Then
            SetSelectedIndex(Index, tmpPageNumL)
            ReadHeaderFooterText(tmpPageNumL + Index)
            m_AlbumForm.Pagebackward()

            m_PHFTCSelect = emPHFTCSelect
            SetSelectedIndex(Index, tmpPageNumL)
            PagePanelRefresh()
        Else
            HeaderFooterRenewal()
            SetSelectedIndex(Index, tmpPageNumL)
            ReadHeaderFooterText(tmpPageNumL + Index)
            PagePanelRefresh()
            SetAlbumDirty()

        End If

    End Sub

    Private Sub btnLastPage_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLastPage.Click
        Dim LastIndex As Integer
        Dim TmpPageNumL As Integer
        ' Finds the last spread and slot. With odd-left spreads, 7 pages give spread 7 slot 0, and
        ' 6 pages give spread 5 slot 1, which is page 6.
        If LayoutType = LayoutPage.SinglePage Then

            TmpPageNumL = m_TotalpageNum
            LastIndex = 0
        ElseIf LayoutType = LayoutPage.Single_DoublePage Then

            If m_TotalpageNum Mod 2 = 1 Then
                TmpPageNumL = m_TotalpageNum
                LastIndex = 0
            Else
                TmpPageNumL = m_TotalpageNum - 1
                LastIndex = 1
            End If
        Else
            LastIndex = 0
            TmpPageNumL = m_TotalpageNum
        End If
        ' Already on the last page: nothing is saved and only focus is restored.
        If m_PageNumL = TmpPageNumL AndAlso emPageNum = m_TotalpageNum Then

            ComboTextSelect()
            Exit Sub
        End If
        If SetHeaderFooterText() = False Then
            Exit Sub
        End If
        emPageNum = m_TotalpageNum
        SetSelectedIndex(LastIndex, TmpPageNumL)
        ReadHeaderFooterText(TmpPageNumL + LastIndex)
        m_AlbumForm.PageLast()

        m_PHFTCSelect = emPHFTCSelect
        SetSelectedIndex(LastIndex, TmpPageNumL)
        PagePanelRefresh()
        SetAlbumDirty()

    End Sub

    Private Sub btnFirstPage_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFirstPage.Click
        Dim FirstIndex As Integer
        Dim FirstPagenumL As Integer
        ' Only even-left spreads put page 1 in slot 1 of spread 0. The other layouts start at
        ' spread 1 slot 0.
        If Not LayoutType = LayoutPage.DoublePage Then
            FirstIndex = 0
            FirstPagenumL = 1
        Else
            FirstIndex = 1
            FirstPagenumL = 0
        End If
        If m_PageNumL = FirstPagenumL AndAlso emPageNum = 1 Then


            ComboTextSelect()
            Exit Sub
        End If
        If SetHeaderFooterText() = False Then
            Exit Sub
        End If
        emPageNum = 1
        SetSelectedIndex(FirstIndex, FirstPagenumL)
        ReadHeaderFooterText(FirstPagenumL + FirstIndex)
        m_AlbumForm.PageFirst()

        m_PHFTCSelect = emPHFTCSelect
        SetSelectedIndex(FirstIndex, FirstPagenumL)
        PagePanelRefresh()
        SetAlbumDirty()

    End Sub

    Private Sub frmHeaderFooterEdit_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Me.Refresh()
    End Sub


    Private Sub btnAllPictureForPresentText_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAllPictureForPresentText.Click
        Dim msgStr As String
        If emPHFTCSelect = EnumPHFTC.mm_TextHeader Then
            msgStr = "現頁のヘッダ情報を全頁に入力します。よろしいですか？"
        Else
            msgStr = "現頁のフッタ情報を全頁に入力します。よろしいですか？"
        End If
        ' DoEvents lets the window repaint after the message box closes, before the loop runs.
        Dim CloseResult As DialogResult = MessageBox.Show(msgStr, "フリー版フォトマスターII Pro", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
        Application.DoEvents()
        If CloseResult = Windows.Forms.DialogResult.No Then

            ComboText.SelectAll()
            ComboText.Select()
            Exit Sub
        End If
        Dim i As Integer
        If emPHFTCSelect = EnumPHFTC.mm_TextHeader Then
            ' Every page from 1 to the total gets the box text and its RTF, whether or not the
            ' page shows a header.
            For i = 1 To m_TotalpageNum
                HeaderArray(i) = ComboText.Text
                RTFHeaderArray(i) = strRTFText
            Next
        Else
            For i = 1 To m_TotalpageNum
                FooterArray(i) = ComboText.Text
                RTFFooterArray(i) = strRTFText
            Next
        End If
        HeaderFooterRenewal()
        SetComboPullDownItems()
        ComboText.SelectAll()
        ComboText.Select()
        SetAlbumDirty()

    End Sub

    Private Sub btnInputGroupName_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnInputGroupName.Click
        Dim tmpPageNum As Integer = emPageNum
        Dim GroupName As String
        If tmpPageNum < 1 Or tmpPageNum > m_TotalpageNum Then

            ComboText.SelectAll()
            ComboText.Select()
            Exit Sub
        End If

        ' The group name of the current album tab replaces the box text as plain text, so the RTF
        ' is dropped. In this class it reaches the page arrays through SetHeaderFooterText when OK
        ' or a page button is used.
        GroupName = GetAlbumGroupName(m_AlbumTabIndex)
        ComboText.Text = GroupName
        strRTFText = String.Empty

        HeaderFooterRenewal()
        SetComboPullDownItems()
        ComboText.SelectAll()
        ComboText.Select()
        SetAlbumDirty()
    End Sub

    Private Sub btnForBeforeText_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnForBeforeText.Click
        ' Copies the previous page's text into the box. On page 1 the target is 0, which is
        ' refused.
        Dim tmpPageNum As Integer = emPageNum - 1
        If tmpPageNum < 1 Or tmpPageNum > m_TotalpageNum Then

            ComboText.SelectAll()
            ComboText.Select()
            Exit Sub
        End If
        If emPHFTCSelect = EnumPHFTC.mm_TextHeader Then
            ComboText.Text = HeaderArray(tmpPageNum)
            ' Set after Text, because the TextChanged raised by the line above empties strRTFText.
            strRTFText = RTFHeaderArray(tmpPageNum)
        Else
            ComboText.Text = FooterArray(tmpPageNum)
            strRTFText = RTFFooterArray(tmpPageNum)
        End If
        HeaderFooterRenewal()
        SetComboPullDownItems()
        ComboText.SelectAll()
        ComboText.Select()
        SetAlbumDirty()
    End Sub

    Private Sub ComboText_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles ComboText.DrawItem
        e.DrawBackground()
        Dim txt As String
        Dim cmb As ComboBox = CType(sender, ComboBox)

        ' Index -1 is the edit portion, which draws the box's own text.
        If e.Index > -1 Then
            txt = cmb.Items(e.Index).ToString
        Else
            txt = cmb.Text
        End If
        Dim fc As Brush = New SolidBrush(e.ForeColor)
        ' Vertical centring. A 25-pixel row with a 15-pixel text height gives (25 - 15) / 2 = 5
        ' pixels above the text.
        Dim hSpace As Single = (e.Bounds.Height - e.Graphics.MeasureString(txt, cmb.Font).Height) / 2
        e.Graphics.DrawString(txt, cmb.Font, fc, e.Bounds.X, e.Bounds.Y + hSpace)
        fc.Dispose()
        e.DrawFocusRectangle()
    End Sub

    Private Sub ComboText_MeasureItem(ByVal sender As Object, ByVal e As System.Windows.Forms.MeasureItemEventArgs) Handles ComboText.MeasureItem
        e.ItemHeight = ComboTextItemHeight
    End Sub

    Private Sub SetMenuTextEdit(ByVal cmbBox As ComboBox)
        ' Paste is offered only when the clipboard holds text. Cut and copy need a selection, and
        ' delete needs any text.
        If My.Computer.Clipboard.ContainsText Then
            mnuTextPaste.Enabled = True
        Else
            mnuTextPaste.Enabled = False
        End If

        If cmbBox.SelectedText = String.Empty Then
            mnuTextCut.Enabled = False
            mnuTextCopy.Enabled = False
        Else
            mnuTextCut.Enabled = True
            mnuTextCopy.Enabled = True
        End If
        If cmbBox.Text = String.Empty Then
            mnuTextDelete.Enabled = False
        Else
            mnuTextDelete.Enabled = True
        End If

    End Sub

    Private Sub ComboText_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ComboText.MouseDown
        Dim tmpdummy As Windows.Forms.MouseButtons
        tmpdummy = e.Button
        ' The menu is removed first and attached only for a right click. Other clicks therefore
        ' open no menu, and a right click always sees item states just refreshed.
        CType(sender, ComboBox).ContextMenuStrip = Nothing
        If tmpdummy = Windows.Forms.MouseButtons.Right Then
            SetMenuTextEdit(CType(sender, ComboBox))
            CType(sender, ComboBox).ContextMenuStrip = Me.mnuTextEdit
        End If

    End Sub

    Private Sub ComboText_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboText.SelectedIndexChanged
        ' Picking a list item restores its RTF from the parallel array. The bound check guards an
        ' index beyond that array.
        If CType(sender, ComboBox).SelectedIndex >= 0 AndAlso GetUbound(ComboItemRTFArray, 0) >= CType(sender, ComboBox).SelectedIndex Then
            strRTFText = ComboItemRTFArray(CType(sender, ComboBox).SelectedIndex)
        End If
    End Sub

    Private Sub ComboText_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboText.TextChanged
        ' Any edit drops the RTF, so typed plain text is never paired with formatting from another
        ' text.
        strRTFText = String.Empty
    End Sub

    Private Sub ComboHeight_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboHFHeight.SelectedIndexChanged
        ' Picking a height from the list moves focus to OK, so Enter or Space then confirms.
        btnOK.Select()
    End Sub

    Private Sub btnClear_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClear.Click
        ComboText.Text = String.Empty
        ComboText.Select()
    End Sub

    Private Sub mnuTextCut_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuTextCut.Click
        Application.DoEvents()
        Dim cmbBox As ComboBox = ComboText

        ' Nothing is copied unless ClipClear succeeds.
        If ClipClear() = False Then Exit Sub

        If cmbBox.SelectedText Is Nothing Then
        Else
            ' If setting the clipboard fails, the clipboard is cleared, and any error from that is
            ' ignored too. The selection is still removed from the box.
            Try
                My.Computer.Clipboard.SetText(cmbBox.SelectedText)
            Catch
                Try
                    My.Computer.Clipboard.Clear()
                Catch
                End Try

            End Try
            cmbBox.SelectedText = ""
            cmbBox.Select()
        End If
        cmbBox = Nothing

    End Sub

    Private Sub mnuTextCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuTextCopy.Click
        Application.DoEvents()
        Dim cmbBox As ComboBox = ComboText

        If ClipClear() = False Then Exit Sub

        If cmbBox.SelectedText Is Nothing Then
        Else
            Try
                My.Computer.Clipboard.SetText(cmbBox.SelectedText)
            Catch
                Try
                    My.Computer.Clipboard.Clear()
                Catch
                End Try

            End Try
        End If
        cmbBox = Nothing
    End Sub

    Private Sub mnuTextPaste_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuTextPaste.Click
        Application.DoEvents()
        Dim cmbBox As ComboBox
        Try
            cmbBox = ComboText
            ' Replaces the selection with the clipboard text. Any failure is silently ignored and
            ' the box is left as it was.
            cmbBox.SelectedText = My.Computer.Clipboard.GetText()
            cmbBox.Select()
            cmbBox = Nothing
        Catch
        End Try
    End Sub

    Private Sub mnuTextDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuTextDelete.Click
        Application.DoEvents()
        Dim cmbBox As ComboBox
        cmbBox = ComboText
        cmbBox.SelectedText = String.Empty
        cmbBox.Select()
        cmbBox = Nothing
    End Sub

    Private Sub btnHeaderFooterRefresh_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHeaderFooterRefresh.Click
        ' Applies the height and text of the current page without closing. The result is not
        ' checked, because a refused height has already shown its warning.
        SetHeaderFooterText()

        ComboText.SelectAll()
        ComboText.Select()

    End Sub

    Private Sub GroupBox1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles GroupBox1.Paint
        GroupBoxDraw3DStyle(CType(sender, GroupBox), e.Graphics)
    End Sub

    Private Sub btnOptimizeHF_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOptimizeHF.Click

        If emPHFTCSelect = EnumPHFTC.mm_TextHeader Then
            ' Only fills the box with the computed height for this page. It is applied when the
            ' page is next saved.
            ComboHFHeight.Text = CStr(cAlbumSizeChange.CalcOptimizedHeaderHeight(emPageNum))
        Else
            ComboHFHeight.Text = CStr(cAlbumSizeChange.CalcOptimizedFooterHeight(emPageNum))
        End If
    End Sub
End Class
End Namespace

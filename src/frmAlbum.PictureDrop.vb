' Handles dragging pictures onto the album's page panels and sets up the form's toolbar and page
' controls. While a drag passes over a slot, AlbumDropOverDrawRectangle decides the allowed effect
' and draws or hides the highlight rectangle. A drop then goes to one of three handlers: one moves
' a single album picture, one moves several selected pictures, and one adds thumbnail pictures.
' Each handler turns the slot index on the visible left or right page into a 1-based picture
' number using GetKosu, GetTotalKosu and the current LayoutType. They share form-level state such
' as DragIndex, m_PicPageViewDropTargetPicNum and the drag flags, which the handlers reset after a
' drop. ControlSetting builds the page labels and combos, TCPicNumTextBoxRefresh renumbers a
' caption, and the ToolBar*_Enabled_False methods reset the formatting toolbars.
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports System.Drawing

Imports System.Drawing.Imaging
Imports _XlsxReport
Imports FreePhotomasterPro.NET.cCommonDialog
Namespace FreePhotomasterPro.NET
Partial Public Class frmAlbum
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' ControlSetting copies this button into OptGyokan(1), with Tag 1.
    ''' </summary>
    Public WithEvents OptGyokan1 As System.Windows.Forms.RadioButton
    ''' <summary>
    ''' ControlSetting copies this button into OptGyokan(0), with Tag 0.
    ''' </summary>
    Public WithEvents OptGyokan0 As System.Windows.Forms.RadioButton
    ''' <summary>
    ''' Holds the two page-number labels made in ControlSetting, which copy its BackColor so they
    ''' blend in.
    ''' </summary>
    Public WithEvents PageBackPanel As System.Windows.Forms.Panel
    ''' <summary>
    ''' ControlSetting sets the interval to 100 ms, which matches the 100 that doubleClickTimer_Tick
    ''' adds to milliseconds on each tick.
    ''' </summary>
    Private WithEvents doubleClickTimer As System.Windows.Forms.Timer

    '2008/3/29追加

    Public Sub TCPicNumTextBoxRefresh(ByVal PicName As String, ByVal strText As String, ByVal Index As Integer, ByVal CP As Integer, ByVal tmpPicNum As Integer)
        ' With On Error Resume Next, a failing Substring or Replace does not stop the method, so
        ' the box is still refreshed with whatever TextBox holds. A Nothing text leaves the box
        ' untouched.
        On Error Resume Next
        If strText Is Nothing Then Exit Sub
        Dim strTextFormatLeft As String = mPicNum.m_strPicNumFormatLeft
        Dim strTextFormatRight As String = mPicNum.m_strPicNumFormatRight
        ' Shifts the running number by the configured start number. With m_PicStartNum = 1 the
        ' value is unchanged, and with 11 it grows by 10.
        tmpPicNum += mPicNum.m_PicStartNum - 1
        Dim ret As Integer = 0
        Dim pos As Integer
        Dim TextBox As String
        Dim strPicNumTextTmp As String
        Dim txt As String

        strPicNumTextTmp = strText
        TextBox = strText
        ' ret = -1 means no renumbering, so TextBox keeps the original text. This happens when
        ' there is no picture name, when the text is empty, or when the left marker does not occur
        ' in the text.
        If PicName = String.Empty Then
            ret = -1
        Else
            If strText = String.Empty Then
                ret = -1
            Else
                ret = strText.IndexOf(strTextFormatLeft)
            End If
        End If

        If ret <> -1 Then
            '++++++++++++++++++++++++++
            'ベースとなる番号
            '++++++++++++++++++++++++++
            txt = strText.Substring(ret + strTextFormatLeft.Length, 3)
            ' Only three characters after the left marker are read. They are cut at the first
            ' half-width space here, and below at the first full-width space, so only the digits
            ' and the right marker remain.
            pos = txt.IndexOf(Space(1))
            If pos <> -1 Then
                txt = txt.Substring(0, pos)
            End If
            pos = txt.IndexOf("　")
            If pos >= 0 Then
                txt = txt.Substring(0, pos)
            End If
            ' Val reads the leading digits and ignores a trailing right marker. For example, "3]"
            ' gives 3.
            Dim Number As Integer = CInt(Val(txt))
            '++++++++++++++++++++++++++
            '空白コードと番号
            '++++++++++++++++++++++++++
            strPicNumTextTmp = strTextFormatLeft & CStr(Number) & strTextFormatRight
            ' Rebuilds the exact marker text that is in the caption, then checks the one character
            ' after it. A following half-width or full-width space is kept and put back after the
            ' new number.
            txt = strText.Substring(ret + strPicNumTextTmp.Length, 1)
            Dim strSpace As String = String.Empty
            If txt = Space(1) Then
                strPicNumTextTmp = strPicNumTextTmp & Space(1)
                strSpace = Space(1)
            End If
            If txt = "　" Then
                strPicNumTextTmp = strPicNumTextTmp & "　"
                strSpace = "　"
            End If
            '++++++++++++++++++++++++++
            '連番数字
            '++++++++++++++++++++++++++
            tmpPicNum = tmpPicNum + 1
            ' Only the first occurrence is replaced. Example with markers "[" and "]", text "[3]
            ' Sunset", tmpPicNum 4 and start number 1: txt "3]" gives 3, the old marker is "[3] ",
            ' and the result is "[5] Sunset".
            TextBox = Replace(strText, strPicNumTextTmp, strTextFormatLeft & CStr(tmpPicNum) & strTextFormatRight & strSpace, 1, 1)
        End If

        ' CP = 0 sends the text to the slot's title box as TitleType. Any other value sends it to
        ' the comment box as CommentType.
        If CP = 0 Then
            cDrawPicture.VerticalAlignment(TextBox, ExTitle(Index), Index, cPublicVar.TextBoxType.TitleType, -1, True)
        Else
            cDrawPicture.VerticalAlignment(TextBox, ExComment(Index), Index, cPublicVar.TextBoxType.CommentType, -1, True)
        End If
    End Sub
    'メニュー作成関連
    Private Sub ControlSetting()
        ' The 100 ms interval must match the step in doubleClickTimer_Tick, or the elapsed time
        ' counted there would drift from real time.
        doubleClickTimer.Interval = 100

        ArrangeLabelColor()

        ' Puts the two radio buttons into an array, stores each array index in Tag, and routes
        ' both to one CheckedChanged handler.
        OptGyokan(0) = OptGyokan0
        OptGyokan(1) = OptGyokan1
        For i As Integer = 0 To OptGyokan.Length - 1
            OptGyokan(i).Tag = i
            AddHandler OptGyokan(i).CheckedChanged, AddressOf OptGyokan_CheckedChanged
        Next
        '色設定パネル
        Me.Controls.Add(PanelColor)
        'アルバムメニュー作成
        AlbumMenuSetting()
        'アルバムページパネル作成
        CreatePagePanel(0)
        ' The header, footer and stripe are created for page panel 0, right after that panel.
        CreateHeader(0)
        CreateFooter(0)
        CreatePageStripe(0)
        'ページ左上作成
        LabelPageNum(0) = New Label
        ' The two labels are added to PageBackPanel rather than to a page panel. Both are fixed at
        ' 100 x 15 with white text.
        PageBackPanel.Controls.Add(LabelPageNum(0))
        With LabelPageNum(0)
            .ForeColor = Color.White
            .AutoSize = False
            .Size = New Size(100, 15)
            .BackColor = PageBackPanel.BackColor
            .TextAlign = ContentAlignment.MiddleLeft
        End With
        'ページ右上作成
        LabelPageNum(1) = New Label
        PageBackPanel.Controls.Add(LabelPageNum(1))
        With LabelPageNum(1)
            .ForeColor = Color.White
            .AutoSize = False
            .Size = New Size(100, 15)
            .BackColor = PageBackPanel.BackColor
            .TextAlign = ContentAlignment.MiddleLeft
        End With
        'ツールバー関連設定
        'フォント名称設定
        FlagCombo = True
        ' FlagCombo is set True just above and cleared at the end of this method, so it stays True
        ' while the font name, font size and line-width combos are filled.
        mFontName.InitialSetComboFontName(ComboFontName2)

        'フォントサイズ設定
        mComboSetting.InitialSetComboFontSize(ComboFontSize2)
        '外枠実線幅設定
        mComboSetting.InitialSetComboBoxOuterLine(ComboOuterLine2)
        mComboSetting.InitialSetComboBoxOuterLine(ComboOuterLine3)
        ' The two line-width combos are owner-drawn, so their items are painted by the DrawItem
        ' handlers attached below.
        ComboOuterLine2.ComboBox.DrawMode = DrawMode.OwnerDrawFixed
        ComboOuterLine3.ComboBox.DrawMode = DrawMode.OwnerDrawFixed
        AddHandler ComboOuterLine2.ComboBox.DrawItem, AddressOf ComboBoxOuterLine2_DrawItem
        AddHandler ComboOuterLine3.ComboBox.DrawItem, AddressOf ComboBoxOuterLine3_DrawItem

        'ステータスバー初回処理
        StatusStrip1.Tag = 1
        FlagCombo = False

    End Sub
    ''' <summary>
    ''' Sets Effect through ByRef during drag-over and draws or removes the magenta highlight around
    ''' the target slot. Thumbnail, folder and tree-item drags get None here, so this path only
    ''' accepts drags of album pictures.
    ''' </summary>
    Private Sub AlbumDropOverDrawRectangle(ByVal Index As Integer, _
                                           ByRef Effect As DragDropEffects, _
                                       ByVal State As cPublicVar.DragOverState)
        ' Each of these three drag sources is rejected before any geometry is computed.
        If m_FlagThumbNailPicDragDrop Then
            Effect = DragDropEffects.None
            Exit Sub
        End If
        If Thumbnail.FlagThumbNailFolderDragDrop = True Then
            Effect = DragDropEffects.None
            Exit Sub
        End If
        '2008/4/23追加
        If Thumbnail.FlagTV1ItemDragDrop = True Then
            Effect = DragDropEffects.None
            Exit Sub
        End If
        'ドラック単独アイテムの場合
        If cDrawPicture.GetUbound(m_SelectedPicNumArray, 0) <= 0 Then
            ' For a single dragged picture, hovering over its own slot is refused. Over any other
            ' slot, Effect is left as the caller passed it until the Enter branch below sets Move.
            If DragIndex = Index Then
                Effect = DragDropEffects.None
                Exit Sub
            End If
        Else
            '複数選択の場合の連続かどうか判定
            Select Case GetSelectedPicNumArrayAttri()
                ' For a multi-selection, only a consecutive run of picture numbers can be dropped,
                ' and only onto a slot outside that run. Any other selection shape gets None.
                Case EnumSelectedPicNumArrayAttri.mm_Sequence   '連続している
                    Dim TmpPicNum As Integer = GetPicNum(Index)
                    If System.Array.IndexOf(m_SelectedPicNumArray, TmpPicNum) <> -1 Then
                        Effect = DragDropEffects.None
                        Exit Sub
                    Else
                        Effect = DragDropEffects.Move
                    End If
                Case Else
                    Effect = DragDropEffects.None
                    Exit Sub
            End Select
        End If
        Dim CurPageIndex As Integer
        Dim CurPageNum As Integer
        ' Maps the slot index to a panel (0 = left, 1 = right) and a page number. Slots below the
        ' left page's count belong to the left page. In double layout, page 0 shows only the right
        ' panel as page 1.
        If LayoutType = cPublicVar.LayoutPage.SinglePage Then
            CurPageIndex = 0
            CurPageNum = m_PageNumL
        ElseIf LayoutType = LayoutPage.Single_DoublePage Then
            Dim FixedKosu As Integer = cPageAttribute.GetKosu(m_PageNumL)
            If Index < FixedKosu Then
                CurPageIndex = 0
                CurPageNum = m_PageNumL
            Else
                CurPageIndex = 1
                CurPageNum = m_PageNumL + 1
            End If
        Else
            Dim FixedKosu As Integer = cPageAttribute.GetKosu(m_PageNumL)
            If m_PageNumL = 0 Then
                CurPageIndex = 1
                CurPageNum = m_PageNumL + 1
            Else
                If Index < FixedKosu Then
                    CurPageIndex = 0
                    CurPageNum = m_PageNumL
                Else
                    CurPageIndex = 1
                    CurPageNum = m_PageNumL + 1
                End If
            End If
        End If
        Dim currpicpos As Integer
        Dim currpicsize As Integer
        Dim currpictitleline As Integer
        Dim currlinewidth As Integer
        With ExPic(Index)
            ' Only Enter draws the rectangle; Leave removes it. Any other state leaves the display
            ' unchanged.
            If State = cPublicVar.DragOverState.mm_vbEnter Then
                Dim SelectedRect As cAPIFunctions.RECTEx
                SelectedRect = cAlbum2.GetWholeSelectedRect(CurPageNum, Index, currpicpos, currpicsize, currpictitleline, currlinewidth)
                Dim tmpLeft As Integer = SelectedRect.intLeft
                Dim tmpTop As Integer = SelectedRect.intTop
                Dim tmpRight As Integer = SelectedRect.intRight
                Dim tmpBottom As Integer = SelectedRect.intBottom
                Effect = DragDropEffects.Move

                tmpLeft = tmpLeft - currpicpos + PagePanel(CurPageIndex).Left
                tmpTop = tmpTop - currpicpos + PagePanel(CurPageIndex).Top
                tmpRight = tmpRight + currpicsize + PagePanel(CurPageIndex).Left
                tmpBottom = tmpBottom + currpictitleline + PagePanel(CurPageIndex).Top

                cAlbum2.SetLabelRect(DragOverRect, tmpLeft, tmpTop, tmpRight, tmpBottom, _
                                           currlinewidth, currpicpos, currpicsize, currpictitleline, _
                                           cAlbum2.ToColor(RGB(255, 0, 255)))
            ElseIf State = cPublicVar.DragOverState.mm_vbLeave Then
                ' Hides the highlight, repaints the page panel and disables the menu when the drag
                ' leaves the slot.
                cAlbum2.DragOverRectVisibleFalse(DragOverRect)
                cAlbum1.PagePanelRefresh()
                MenuEnableFalse()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Moves the one selected album picture (m_SelectedPicNum) to the dropped slot by cutting and
    ''' pasting its picture info. It then refreshes the view, optionally saves a background backup,
    ''' marks the album dirty and records an undo step.
    ''' </summary>
    Private Sub DropAlbumPictureToAlbum(ByVal Index As Integer, ByRef e As DragEventArgs)

        Dim CurTitleFontColor As Integer = 0
        If Thumbnail.FlagTV1ItemDragDrop = True Then
            Exit Sub
        End If
        If DragIndex = Index Then
            DragIndex = -1
            Exit Sub
        End If
        Dim PicHandleMode As Integer
        Dim TmpFromPageIndex As Integer
        Dim FixedKosu As Integer
        Dim dropType As Boolean
        Try
            FixedKosu = cPageAttribute.GetKosu(m_PageNumL)
            Dim TmpToPageIndex As Integer

            ' Works out the page shown in the drop panel. In Single_DoublePage the last page, and
            ' in double layout the first and last pages, are shown alone, so the slot index is not
            ' split there.
            If LayoutType = LayoutPage.SinglePage Then
                TmpToPageIndex = m_PageNumL
                TmpFromPageIndex = TmpToPageIndex
            ElseIf LayoutType = LayoutPage.Single_DoublePage Then
                If m_PageNumL = m_TotalpageNum Then
                    TmpToPageIndex = m_PageNumL
                    TmpFromPageIndex = TmpToPageIndex
                Else
                    If Index < FixedKosu Then
                        TmpToPageIndex = m_PageNumL
                    Else
                        TmpToPageIndex = m_PageNumL + 1
                    End If
                    If DragIndex < FixedKosu Then
                        TmpFromPageIndex = m_PageNumL
                    Else
                        TmpFromPageIndex = m_PageNumL + 1
                    End If
                End If
            Else
                Dim m_PageNum As Integer = m_PageNumL
                Select Case m_PageNum
                    Case 0
                        TmpToPageIndex = 1
                        TmpFromPageIndex = TmpToPageIndex
                        CurTitleFontColor = cPageAttribute.GetKosu(m_PageNumL)
                    Case m_TotalpageNum
                        TmpToPageIndex = m_TotalpageNum
                        TmpFromPageIndex = TmpToPageIndex
                    Case Else
                        If Index < FixedKosu Then
                            TmpToPageIndex = m_PageNumL
                        Else
                            TmpToPageIndex = m_PageNumL + 1
                        End If

                        If DragIndex < FixedKosu Then
                            TmpFromPageIndex = m_PageNumL
                        Else
                            TmpFromPageIndex = m_PageNumL + 1
                        End If
                End Select
            End If

            ' Builds the 1-based target picture number as the pictures counted by GetTotalKosu
            ' before the target page, plus the slot's position on its own page, plus 1. Example:
            ' GetTotalKosu(2) = 8, FixedKosu = 4 and Index 5 on the right page give 8 + 1 + 1 =
            ' 10.
            If Index < FixedKosu Then
                m_PicPageViewDropTargetPicNum = cPageAttribute.GetTotalKosu(TmpToPageIndex - 1) + Index + 1
            Else
                m_PicPageViewDropTargetPicNum = cPageAttribute.GetTotalKosu(TmpToPageIndex - 1) + (Index - FixedKosu) + 1
            End If

            ' In option mode, the dialog decides and its answer is read from m_ReturnDialog.
            ' Otherwise m_FlagDragDropPos is set from the setting: True for placing before the
            ' target, False for after it.
            If m_PicMovePos = cPublicVar.EnumPicMovePos.MM_Option Then
                cAPIFunctions.MessageBeep(64)

                frmAlbumThumbNailDragDropInfo.ShowDialog(Me)
                Application.DoEvents()
                If m_ReturnDialog = DialogResult.Cancel Then
                    DragIndex = -1
                    cAlbum1.PagePanelRefresh()
                    Exit Sub
                End If
            Else
                If m_PicMovePos = cPublicVar.EnumPicMovePos.MM_MoveForward Then
                    m_FlagDragDropPos = True
                Else
                    m_FlagDragDropPos = False
                End If
            End If

            ' Placing after the target is treated as placing before the next picture, so the
            ' number moves up by one.
            If m_FlagDragDropPos = False Then
                m_PicPageViewDropTargetPicNum = m_PicPageViewDropTargetPicNum + 1
            End If

            ' These two cases would leave the picture where it already is, so the drop is
            ' abandoned. Example: with picture 5 selected, dropping before 6 or after 4 changes
            ' nothing.
            If m_FlagDragDropPos Then
                If m_PicPageViewDropTargetPicNum = m_SelectedPicNum + 1 Then
                    DragIndex = -1
                    Exit Sub
                End If
            Else
                If m_PicPageViewDropTargetPicNum = m_SelectedPicNum Then
                    DragIndex = -1
                    Exit Sub
                End If
            End If

            ' dropType is False when the destination lies after the dragged picture and True when
            ' it lies before it.
            If m_PicPageViewDropTargetPicNum > m_SelectedPicNum Then
                dropType = False
            ElseIf m_PicPageViewDropTargetPicNum < m_SelectedPicNum Then
                dropType = True
            End If
            ' After the cut, every later picture moves down by one, so a forward move needs its
            ' target reduced by one. Example: moving 3 to after 6 makes target 7, which becomes 6
            ' after the cut, and that place follows the old picture 6, now numbered 5.
            cAlbumPicCopyCut.CutPicInfo(False, False)
            If dropType = False Then
                m_PicPageViewDropTargetPicNum = m_PicPageViewDropTargetPicNum - 1
            End If


            ' The target page is recomputed from the final number, and the view jumps only when
            ' that page is not already on screen.
            TmpToPageIndex = cPageAttribute.GetPicPageNum(m_PicPageViewDropTargetPicNum)

            Select Case LayoutType
                Case cPublicVar.LayoutPage.SinglePage
                    If TmpToPageIndex <> m_PageNumL Then
                        cAlbum1.ShowIndicatedPage(TmpToPageIndex, True, True)
                    End If
                Case cPublicVar.LayoutPage.DoublePage, cPublicVar.LayoutPage.Single_DoublePage
                    If TmpToPageIndex <> m_PageNumL And TmpToPageIndex <> m_PageNumL + 1 Then
                        cAlbum1.ShowIndicatedPage(TmpToPageIndex, True, True)
                    End If
            End Select
            ' The destination is selected first, so the paste that follows uses the new position.
            ThisPicSelect(m_PicPageViewDropTargetPicNum)
            cAlbumPicCopyCut.PastePicInfo(True, False, True)
            cAlbum1.frmAlbumThumbNailSelectChange()
            PicPageViewRefresh()
            '表紙バックアップ
            If m_FlagDoAlbumBackUp Then
                cAlbum1.BackGroundSave(Me)
            End If
            MenuEnablePicHandle(PicHandleMode)
            DragIndex = -1
            m_PicPageViewDropTargetPicNum = -1
            MenuEnablePicHandle(PicHandleMode)
            cAlbum1.SetAlbumDirty()
            ' The move is recorded as one undo step of kind MM_PicMove.
            ReserveAlbumReDoUnDo(m_AlbumTabIndex, mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_PicMove, 0, 0)
        Catch ex As Exception
            ' Any exception clears the drag index and is shown as a warning instead of ending the
            ' drag operation.
            DragIndex = -1
            MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Moves a consecutive run of selected album pictures to the dropped slot with one
    ''' cut-and-paste. The target number is worked out in the same way as in
    ''' DropAlbumPictureToAlbum.
    ''' </summary>
    Private Sub DropAlbumMultiPictureToAlbum(ByVal Index As Integer, ByVal e As DragEventArgs)

        '2011.05.24 追加
        Dim CurTitleFontColor As Integer = 0
        If Thumbnail.FlagTV1ItemDragDrop = True Then
            Exit Sub
        End If
        If DragIndex = Index Then
            DragIndex = -1
            Exit Sub
        End If
        Dim TmpFromPageIndex As Integer
        Dim FixedKosu As Integer
        Dim dropType As Boolean
        Dim TmpPicNum() As Integer
        Try
            FixedKosu = cPageAttribute.GetKosu(m_PageNumL)
            Dim TmpToPageIndex As Integer

            If LayoutType = LayoutPage.SinglePage Then
                TmpToPageIndex = m_PageNumL
                TmpFromPageIndex = TmpToPageIndex
            ElseIf LayoutType = LayoutPage.Single_DoublePage Then
                If m_PageNumL = m_TotalpageNum Then
                    TmpToPageIndex = m_PageNumL
                    TmpFromPageIndex = TmpToPageIndex
                Else
                    If Index < FixedKosu Then
                        TmpToPageIndex = m_PageNumL
                    Else
                        TmpToPageIndex = m_PageNumL + 1
                    End If

                    If DragIndex < FixedKosu Then
                        TmpFromPageIndex = m_PageNumL
                    Else
                        TmpFromPageIndex = m_PageNumL + 1
                    End If
                End If
            Else
                Dim m_PageNum As Integer = m_PageNumL
                Select Case m_PageNum
                    Case 0
                        TmpToPageIndex = 1
                        TmpFromPageIndex = TmpToPageIndex
                        CurTitleFontColor = cPageAttribute.GetKosu(m_PageNumL)
                    Case m_TotalpageNum
                        TmpToPageIndex = m_TotalpageNum
                        TmpFromPageIndex = TmpToPageIndex
                    Case Else
                        If Index < FixedKosu Then
                            TmpToPageIndex = m_PageNumL
                        Else
                            TmpToPageIndex = m_PageNumL + 1
                        End If

                        If DragIndex < FixedKosu Then
                            TmpFromPageIndex = m_PageNumL
                        Else
                            TmpFromPageIndex = m_PageNumL + 1
                        End If
                End Select
            End If

            If Index < FixedKosu Then
                m_PicPageViewDropTargetPicNum = cPageAttribute.GetTotalKosu(TmpToPageIndex - 1) + Index + 1
            Else
                m_PicPageViewDropTargetPicNum = cPageAttribute.GetTotalKosu(TmpToPageIndex - 1) + (Index - FixedKosu) + 1
            End If

            If m_PicMovePos = cPublicVar.EnumPicMovePos.MM_Option Then
                cAPIFunctions.MessageBeep(64)

                frmAlbumThumbNailDragDropInfo.ShowDialog(Me)
                Application.DoEvents()
                If m_ReturnDialog = DialogResult.Cancel Then
                    DragIndex = -1
                    cAlbum1.PagePanelRefresh()
                    Exit Sub
                End If
            Else
                If m_PicMovePos = cPublicVar.EnumPicMovePos.MM_MoveForward Then
                    m_FlagDragDropPos = True
                Else
                    m_FlagDragDropPos = False
                End If
            End If

            If m_FlagDragDropPos = False Then
                m_PicPageViewDropTargetPicNum = m_PicPageViewDropTargetPicNum + 1
            End If

            ' Sorts a copy of the selection so that element 0 is the lowest picture number and the
            ' last element is the highest, without reordering m_SelectedPicNumArray.
            ReDim TmpPicNum(cDrawPicture.GetUbound(m_SelectedPicNumArray, 0))
            Array.Copy(m_SelectedPicNumArray, TmpPicNum, cDrawPicture.GetUbound(m_SelectedPicNumArray, 0) + 1)
            Array.Sort(TmpPicNum)

            '範囲を飛び越えている場合は処理は行わない
            If m_PicPageViewDropTargetPicNum >= TmpPicNum(0) And m_PicPageViewDropTargetPicNum <= TmpPicNum(cDrawPicture.GetUbound(TmpPicNum, 0)) Then
                ' A target inside the selected span would move the run into itself, so nothing
                ' happens.
                DragIndex = -1
                Exit Sub
            End If

            ' Dropping just after the last selected picture, or just before the first, leaves the
            ' run in place.
            If m_FlagDragDropPos Then
                If m_PicPageViewDropTargetPicNum = TmpPicNum(cDrawPicture.GetUbound(TmpPicNum, 0)) + 1 Then
                    DragIndex = -1
                    Exit Sub
                End If
            Else
                If m_PicPageViewDropTargetPicNum = TmpPicNum(0) Then
                    DragIndex = -1
                    Exit Sub
                End If
            End If

            If m_PicPageViewDropTargetPicNum > TmpPicNum(cDrawPicture.GetUbound(TmpPicNum, 0)) Then
                dropType = False
            ElseIf m_PicPageViewDropTargetPicNum < TmpPicNum(0) Then
                dropType = True
            End If

            ' A forward move subtracts the size of the run, because cutting it shifts later
            ' pictures down. Example: moving {4,5,6} to after 9 gives target 10, and 10 - 3 = 7,
            ' which is the place right after the old picture 9.
            If dropType = False Then
                m_PicPageViewDropTargetPicNum = m_PicPageViewDropTargetPicNum - (cDrawPicture.GetUbound(TmpPicNum, 0) + 1)
            End If

            ' PreMultiPicCut runs before MultiPicCutPaste, which then moves the selection to the
            ' adjusted target.
            cAlbumMultiPicCopyCut.PreMultiPicCut()
            cAlbumMultiPicCopyCut.MultiPicCutPaste(cAlbumPageEdit.EnumPageEdit.MM_Move, m_PicPageViewDropTargetPicNum)

            DragIndex = -1
            m_PicPageViewDropTargetPicNum = -1
            cAlbum1.SetAlbumDirty()
        Catch ex As Exception
            DragIndex = -1
            MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Adds the selected thumbnail pictures at the dropped slot. An empty album goes through
    ''' PictureFirstAdd. A free slot uses DropToBlankPic. An occupied slot opens the PicAdd dialog
    ''' so the user can choose how to proceed.
    ''' </summary>
    Public Sub DropThumbnailPictureToAlbum(ByVal Index As Integer)
        Dim TmpPageNum As Integer, TmpIndex As Integer, FixedKosu As Integer, TmpPageIndex As Integer
        Try
            ' With nothing selected, the method goes straight to the cleanup at ClearOut.
            If m_SelectedTotalNum = 0 Then
                GoTo ClearOut
            End If

            ' LastPicNum = 0 marks an empty album, and that path does not use the slot mapping
            ' below.
            If LastPicNum = 0 Then
                If Not cAlbum1.PictureFirstAdd(Index) Then
                    GoTo ClearOut
                End If
                FlagDragOverDrawRectangle = False
            Else
                FlagExPicDrop = True
                FixedKosu = cPageAttribute.GetKosu(m_PageNumL)
                ' Every layout other than SinglePage, including Single_DoublePage, uses the split
                ' below. On page 0 the slot index is counted from the right panel by subtracting
                ' FixedKosu.
                If LayoutType = LayoutPage.SinglePage Then
                    TmpPageNum = m_PageNumL
                    TmpIndex = Index
                Else
                    Dim m_PageNum As Integer = m_PageNumL
                    Select Case m_PageNum
                        Case 0
                            TmpPageNum = 1
                            TmpIndex = Index - FixedKosu
                        Case m_TotalpageNum
                            TmpPageNum = m_PageNumL
                            TmpIndex = Index
                        Case Else
                            If Index < FixedKosu Then
                                TmpIndex = Index
                                TmpPageNum = m_PageNumL
                            Else
                                TmpIndex = Index - FixedKosu
                                TmpPageNum = m_PageNumL + 1
                            End If
                    End Select
                End If
                ' This is the 1-based picture number of the slot, used as an index into PicArray.
                ' For example, GetTotalKosu = 8 before the page and slot 2 give 11.
                TmpPageIndex = cPageAttribute.GetTotalKosu(TmpPageNum - 1) + TmpIndex + 1

                m_PicAddIndex = Index
                m_FlagPicDragDrop = True
                ' A non-empty entry means the slot already holds a picture, so the PicAdd dialog
                ' is shown. Cancelling it goes to ClearOut.
                If PicArray(TmpPageIndex) <> String.Empty Then
                    m_FlagPicAdd = False
                    PicAdd.ShowDialog()
                    FlagDragOverDrawRectangle = False
                    cAlbum1.PagePanelRefresh()
                    If m_ReturnDialog = DialogResult.Cancel Then
                        GoTo ClearOut
                    End If
                Else
                    cAlbum2.DropToBlankPic()
                End If
            End If
            ' Resets the drag-over drawing flag and updates the menus for the new picture count.
            FlagDragOverDrawRectangle = False
            If LastPicNum > 0 Then
                mnuSubAlbum12.Enabled = True
            End If

            MenuEnableFalse()
            MenuEnablePageHandle()

            m_FlagPicDragDrop = False
            DragIndex = -1
            If emFlagReserveThumbNailPicDragDrop Then
                Thumbnail.SetThumbAdded()
            End If

            ' A drag from another application has its thumbnail file restored. This also happens
            ' in the error handler and at ClearOut, and the flag is cleared afterward.
            If m_FlagOtherAppDragDrop Then
                cAlbum1.RestoreThumbNailPicFile()
            End If
            m_FlagOtherAppDragDrop = False
            cAlbum1.SetAlbumDirty()
        Catch ex As Exception
            If m_FlagOtherAppDragDrop Then
                cAlbum1.RestoreThumbNailPicFile()
            End If
            m_FlagOtherAppDragDrop = False
            m_FlagDraw = False
            m_FlagPicDragDrop = False
            DragIndex = -1
            Cursor = Cursors.Default
            MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
        ' Keeps the normal path and the error path from falling through into the ClearOut cleanup.
        Exit Sub
ClearOut:
        DragIndex = -1
        m_FlagPicDragDrop = False
        If m_FlagOtherAppDragDrop Then
            cAlbum1.RestoreThumbNailPicFile()
        End If
        m_FlagOtherAppDragDrop = False
        FlagDragOverDrawRectangle = False
    End Sub

    Private Sub doubleClickTimer_Tick(sender As System.Object, e As System.EventArgs)
        ' Adds the timer interval on each tick. With a DoubleClickTime of 500 ms, the reset
        ' happens on the fifth tick.
        milliseconds += 100
        ' ダブルクリック待ちがタイム・アウトしたら始めからやり直し 
        If (milliseconds >= SystemInformation.DoubleClickTime) Then
            ' Stops the timer and goes back to waiting for a first click once the double-click
            ' window has passed.
            doubleClickTimer.Stop()
            isFirstClick = True
            isDoubleClick = False
            milliseconds = 0
        End If
    End Sub

    ''' <summary>
    ''' Unchecks and disables all formatting controls on toolbar 2, greys its colour buttons with
    ''' album colour 27 and hides the colour panel. It also clears the six focus flags that mark
    ''' which element is being edited.
    ''' </summary>
    Public Sub ToolBar2_Enabled_False()
        ' Each line runs even if an earlier control assignment throws.
        On Error Resume Next

        左寄せToolStripButton2.Checked = False
        左右中央揃えToolStripButton2.Checked = False
        右寄せToolStripButton2.Checked = False
        上詰めToolStripButton2.Checked = False
        上下中央揃えToolStripButton2.Checked = False
        下詰めToolStripButton2.Checked = False
        下線ToolStripButton2.Checked = False
        文字太さToolStripButton2.Checked = False

        左寄せToolStripButton2.Enabled = False
        左右中央揃えToolStripButton2.Enabled = False
        右寄せToolStripButton2.Enabled = False
        上詰めToolStripButton2.Enabled = False
        上下中央揃えToolStripButton2.Enabled = False
        下詰めToolStripButton2.Enabled = False
        下線ToolStripButton2.Enabled = False
        文字太さToolStripButton2.Enabled = False
        フォントの色ToolStripSplitButton2.Enabled = False
        枠線の色ToolStripSplitButton2.Enabled = False

        ' The colour buttons are painted with the same album colour, so the disabled buttons no
        ' longer show the last chosen colour.
        PicLineButton2.Enabled = False
        PicLineButton2.BackColor = cAlbum2.ToColor(cAlbum1.GetAlbumRGBColor(27))
        PicFontButton2.Enabled = False
        PicFontButton2.BackColor = cAlbum2.ToColor(cAlbum1.GetAlbumRGBColor(27))
        ComboFontName2.Enabled = False
        ComboFontSize2.Enabled = False
        ComboOuterLine2.Enabled = False
        PanelColor.Visible = False

        ' Clearing all six flags means no header, footer, title, comment, mamezu or picture
        ' element counts as focused afterwards.
        FlagHGetFocus = False
        FlagFGetFocus = False
        FlagTGetFocus = False
        FlagCGetFocus = False
        FlagMamezuGetFocus = False
        FlagPicGetFocus = False
    End Sub

    ''' <summary>
    ''' Does the same reset as ToolBar2_Enabled_False for the smaller toolbar 3, which has only
    ''' underline, bold, colour and outer-line controls.
    ''' </summary>
    Public Sub ToolBar3_Enabled_False()
        On Error Resume Next

        下線ToolStripButton3.Checked = False
        文字太さToolStripButton3.Checked = False

        下線ToolStripButton3.Enabled = False
        文字太さToolStripButton3.Enabled = False
        フォントの色ToolStripSplitButton3.Enabled = False
        枠線の色ToolStripSplitButton3.Enabled = False

        PicLineButton3.Enabled = False
        PicLineButton3.BackColor = cAlbum2.ToColor(cAlbum1.GetAlbumRGBColor(27))
        PicFontButton3.Enabled = False
        PicFontButton3.BackColor = cAlbum2.ToColor(cAlbum1.GetAlbumRGBColor(27))
        ComboOuterLine3.Enabled = False
        PanelColor.Visible = False

        ' The same six focus flags are cleared here as for toolbar 2.
        FlagHGetFocus = False
        FlagFGetFocus = False
        FlagTGetFocus = False
        FlagCGetFocus = False
        FlagMamezuGetFocus = False
        FlagPicGetFocus = False
    End Sub
End Class
End Namespace

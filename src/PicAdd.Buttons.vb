' Handles the Add and Cancel buttons and the layout-change check box of a form that adds pictures
' through DoPicAdd. With the box clear, Add calls DoPicAdd at once. With it ticked, Add first
' shows LayoutSetting, then finds the page targeted by SelectedOptionButton. It calls DoPicAdd
' only if that page's tmPageInfo equals tmAddPageInfo, and otherwise calls
' DoPicAddAfterLayoutChanged. m_ReturnDialog is shared state: a Cancel value there closes the form
' without adding.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
Partial Friend Class PicAdd
    Inherits System.Windows.Forms.Form

    Private WithEvents Option15 As System.Windows.Forms.RadioButton
    Private WithEvents Option10 As System.Windows.Forms.RadioButton
    Private WithEvents Option11 As System.Windows.Forms.RadioButton
    Private WithEvents Option12 As System.Windows.Forms.RadioButton
    Private WithEvents Option13 As System.Windows.Forms.RadioButton
    Private WithEvents Option14 As System.Windows.Forms.RadioButton
    Public WithEvents CheckResize As System.Windows.Forms.CheckBox
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents btnVerify As System.Windows.Forms.Button
    Public WithEvents CheckDirection As System.Windows.Forms.CheckBox
    Public WithEvents CheckIDOKEIDO As System.Windows.Forms.CheckBox
    Public WithEvents CheckPicNum As System.Windows.Forms.CheckBox
    Public WithEvents CheckSATUEIBI As System.Windows.Forms.CheckBox
    Public WithEvents CheckFileName As System.Windows.Forms.CheckBox
    Public WithEvents CheckExcludePicNum As System.Windows.Forms.CheckBox
    Public WithEvents CheckUserInput As System.Windows.Forms.CheckBox

    '-------------------------------------------------チェックボックス編集モードに使用

    Private Sub btnAdd_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles btnAdd.Paint
        ' Runs on every repaint, so the icon is drawn again after the btnAdd.Refresh calls that
        ' change the button text.
        btnOKDrawIcon(sender, e.Graphics)
    End Sub

    Private Sub btnCancel_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles btnCancel.Paint
        btnCancelDrawIcon(sender, e.Graphics)
    End Sub

    Private Sub chkLayoutChange_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkLayoutChange.CheckedChanged
        ' CheckState is used as a Boolean under Option Strict Off, so Checked and Indeterminate
        ' both take this branch.
        If chkLayoutChange.CheckState Then
            btnAdd.Text = strNext
            btnAdd.Refresh()

            ' Option1(4) and Option1(5) cannot be used in layout-change mode, so a selection on
            ' either is moved to Option1(0) and no disabled button stays selected.
            Option1(4).Enabled = False
            Option1(5).Enabled = False

            If Option1(4).Checked Or Option1(5).Checked Then
                Option1(0).Checked = True
            End If


        Else
            btnAdd.Text = strAdd
            btnAdd.Refresh()

            ' Unticking re-enables the two buttons but does not restore a selection that was moved
            ' to Option1(0).
            Option1(4).Enabled = True
            Option1(5).Enabled = True
        End If

        btnAdd.Focus()

    End Sub

    Private Sub キャンセル_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCancel.Click
        ' Both button handlers call DoOpacity on the form before doing anything else.
        Call DoOpacity(Me)
        m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel '2015.01.25 名前衝突回避 ReturnDialog => m_ReturnDialog
        Me.Close()
    End Sub

    Private Sub 写真を追加_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnAdd.Click
        Call DoOpacity(Me)

        ' The resize choice is stored before either add path runs, so both paths read the same
        ' m_FlagPicResize.
        m_FlagPicResize = CheckResize.Checked
        PagePanelRefresh()

        Dim iPicPageNum As Integer, iKosu As Integer, iPageNum As Integer


        '-------------------------------------------------１P時にデフォルトレイアウトから変更されている場合は、それに応じて追加する場所を設定する
        If chkLayoutChange.Checked = False Then
            ' The wait cursor is set here and never reset in this handler.
            Me.Cursor = Cursors.WaitCursor
            ReSetAlbumSelectedFlag()
            Call DoPicAdd()
        ElseIf chkLayoutChange.Checked = True Then

            LayoutSettingChangeFromWhere = EnumLayoutSettingChangeFromWhere.MM_ChangeFromAddPic
            LayoutSetting.ShowDialog()
            ' The layout dialog's outcome is read from m_ReturnDialog, not from ShowDialog's
            ' return value; Cancel closes the form and jumps to EXIT_SUB without adding.
            If m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel Then
                Me.Close()
                GoTo EXIT_SUB
            End If

            '書式設定フォームで描画していた選択写真枠はRefreeshで消去
            ReSetAlbumSelectedFlag()

            ' The resize size is recalculated for tab m_AlbumTabIndex after the layout dialog,
            ' before the target page is chosen.
            CalcAutoResizedPicSize(m_AlbumTabIndex, 0, m_PicQualityIndex, m_AlbumResizeAutoSetting.bW, m_AlbumResizeAutoSetting.bH)
            SetResizeCondition()

            ' Page holding LastPicNum; only case 0 compares this page.
            iPicPageNum = GetPicPageNum(LastPicNum)

            Me.Cursor = Cursors.WaitCursor

            ' Each case picks a target page and adds the normal way if its layout already matches
            ' tmAddPageInfo. Values outside 0 to 3, or a mismatch, fall through to
            ' DoPicAddAfterLayoutChanged.
            Select Case SelectedOptionButton

                Case 0 '選択写真の後ろに追加
                    If IsPageInfoEqual(tmPageInfo(iPicPageNum), tmAddPageInfo) = True Then
                        Call DoPicAdd()
                        Exit Sub
                    End If

                Case 1 '最初の頁に追加
                    If IsPageInfoEqual(tmPageInfo(1), tmAddPageInfo) = True Then
                        Call DoPicAdd()
                        Exit Sub
                    End If

                Case 2 '選択写真頁と次の頁の間に追加
                    ' In Single_DoublePage, the insert index decides between the left and the next
                    ' page. For example, with m_PageNumL = 3, GetKosu(3) = 4 and m_PicAddIndex =
                    ' 5, 5 < 4 fails, so iPageNum = 4.
                    iKosu = GetKosu(m_PageNumL)
                    If LayoutType = LayoutPage.SinglePage Then
                        iPageNum = m_PageNumL
                    ElseIf LayoutType = LayoutPage.Single_DoublePage Then
                        If m_PicAddIndex < iKosu Then
                            iPageNum = m_PageNumL
                        Else
                            iPageNum = m_PageNumL + 1
                        End If

                    Else
                        ' Page 0 maps to page 1 here, not to page 0.
                        If m_PageNumL = 0 Then '2015.07.14 表紙の次頁の背景での写真追加バグ修正
                            iPageNum = 1
                        Else
                            If m_PicAddIndex < iKosu Then
                                iPageNum = m_PageNumL
                            Else
                                iPageNum = m_PageNumL + 1
                            End If
                        End If
                    End If

                    If IsPageInfoEqual(tmPageInfo(iPageNum), tmAddPageInfo) = True Then
                        Call DoPicAdd()
                        Exit Sub
                    End If

                Case 3 '前頁と選択写真頁の間に追加

                    iKosu = GetKosu(m_PageNumL)
                    If LayoutType = LayoutPage.SinglePage Then
                        iPageNum = m_PageNumL
                    ElseIf LayoutType = LayoutPage.Single_DoublePage Then
                        If m_PicAddIndex < iKosu Then
                            iPageNum = m_PageNumL
                        Else
                            iPageNum = m_PageNumL + 1
                        End If

                        ' An insert index of 0 overrides the choice above. For example, with
                        ' m_PageNumL = 3, iPageNum becomes 2, the page before.
                        If m_PicAddIndex = 0 Then
                            iPageNum = m_PageNumL - 1
                        End If

                    Else
                        If m_PageNumL = 0 Then
                            iPageNum = 1 '2015.07.07 表紙の次頁の背景での写真追加バグ修正
                        Else
                            If m_PicAddIndex < iKosu Then
                                iPageNum = m_PageNumL
                            Else
                                iPageNum = m_PageNumL + 1
                            End If

                            If m_PicAddIndex = 0 Then
                                iPageNum = m_PageNumL - 1
                            End If
                        End If
                    End If

                    If IsPageInfoEqual(tmPageInfo(iPageNum), tmAddPageInfo) = True Then
                        Call DoPicAdd()
                        Exit Sub
                    End If

            End Select
            ' Reached when the target page's layout differs from tmAddPageInfo or no case matched.
            Call DoPicAddAfterLayoutChanged()

        End If
EXIT_SUB:

    End Sub

End Class
End Namespace

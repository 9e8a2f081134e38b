' Lays out the photo comment editing form: it wires the edit menus, sizes the right-hand tab pane,
' places toolbars, splitter, panels and buttons, and fits the page preview into the left pane at
' the current zoom step. The resize handler, the photo-size toggle button and
' RenewalControlArrange each end in ControlArrange, which first needs SSTabWidth from
' SetSSTabWidth. ControlArrange then calls PicViewArrange. PicViewArrange reads BackPanel's final
' size and SizeIndex to set VirtualAlbumWidth/Height, SizeRate and PageScale. FlagSplitter is
' raised while the splitter is moved so that step can be told apart from a user drag.
Option Strict Off
Option Explicit On


Imports FreePhotomasterPro.NET
Imports System.Drawing.Printing

Namespace FreePhotomasterPro.NET
Partial Friend Class CommentInfo
    Inherits System.Windows.Forms.Form


#Region "メニュー設定"
    ''' <summary>
    ''' Stores the designer menu items in mnuMamezuEdit2 in menu order. Nothing marks slots with no
    ''' clickable item. It then builds the registered-word and group menus at run time.
    ''' </summary>
    Private Sub MenuSetting()
        mnuMamezuEdit2(0) = 豆図ToolStripMenuItem
        mnuMamezuEdit2(1) = Nothing
        mnuMamezuEdit2(2) = 切り取りToolStripMenuItem
        mnuMamezuEdit2(3) = Nothing
        mnuMamezuEdit2(4) = コピー画像のみToolStripMenuItem
        mnuMamezuEdit2(5) = 豆図コピーToolStripMenuItem
        mnuMamezuEdit2(6) = Nothing
        mnuMamezuEdit2(7) = 画像貼り付けToolStripMenuItem
        mnuMamezuEdit2(8) = 豆図貼り付けToolStripMenuItem
        mnuMamezuEdit2(9) = オートシェイプ貼り付けToolStripMenuItem
        mnuMamezuEdit2(Nmax) = Nothing
        mnuMamezuEdit2(11) = 前写真の豆図を貼り付けF4キーToolStripMenuItem
        mnuMamezuEdit2(12) = ファイルを指定して貼り付けToolStripMenuItem
        mnuMamezuEdit2(13) = Nothing
        mnuMamezuEdit2(14) = 拡大ToolStripMenuItem
        mnuMamezuEdit2(15) = 縮小ToolStripMenuItem
        mnuMamezuEdit2(16) = 削除この豆図のみDELキーToolStripMenuItem
        mnuMamezuEdit2(17) = 削除これより後方全部ToolStripMenuItem
        mnuMamezuEdit2(18) = 削除全豆図ToolStripMenuItem

        ' Tag records each item's own array slot, so the one shared Click handler gets a slot
        ' number from whichever item raised it. Nothing slots are skipped to avoid a null
        ' reference.
        Dim I As Integer
        For I = 0 To mnuMamezuEdit2.Length - 1
            If mnuMamezuEdit2(I) Is Nothing = False Then
                mnuMamezuEdit2(I).Tag = I
            End If
        Next

        ' Slot 0 and the Nothing slots get no handler. Only the 13 listed actionable items are
        ' routed to mnuMamezuEdit2_Click.
        AddHandler mnuMamezuEdit2(2).Click, AddressOf mnuMamezuEdit2_Click
        AddHandler mnuMamezuEdit2(4).Click, AddressOf mnuMamezuEdit2_Click
        AddHandler mnuMamezuEdit2(5).Click, AddressOf mnuMamezuEdit2_Click
        AddHandler mnuMamezuEdit2(7).Click, AddressOf mnuMamezuEdit2_Click
        AddHandler mnuMamezuEdit2(8).Click, AddressOf mnuMamezuEdit2_Click
        AddHandler mnuMamezuEdit2(9).Click, AddressOf mnuMamezuEdit2_Click
        AddHandler mnuMamezuEdit2(11).Click, AddressOf mnuMamezuEdit2_Click
        AddHandler mnuMamezuEdit2(12).Click, AddressOf mnuMamezuEdit2_Click
        AddHandler mnuMamezuEdit2(14).Click, AddressOf mnuMamezuEdit2_Click
        AddHandler mnuMamezuEdit2(15).Click, AddressOf mnuMamezuEdit2_Click
        AddHandler mnuMamezuEdit2(16).Click, AddressOf mnuMamezuEdit2_Click
        AddHandler mnuMamezuEdit2(17).Click, AddressOf mnuMamezuEdit2_Click
        AddHandler mnuMamezuEdit2(18).Click, AddressOf mnuMamezuEdit2_Click

        ' ReDim(19) gives 20 entries. Items 0-14 sit directly in mnuTextEdit, and items 15-19 go
        ' under the "16～20 その他" submenu, whose label counts from 1. Their Text is not set here.
        ReDim mnuRegWord(19)
        For I = 0 To 14
            mnuRegWord(I) = New ToolStripMenuItem
            mnuTextEdit.Items.Add(mnuRegWord(I))
            mnuRegWord(I).Tag = I
            AddHandler mnuRegWord(I).Click, AddressOf mnuRegWord_Click
        Next

        mnuOtherRegWord = New ToolStripMenuItem
        mnuTextEdit.Items.Add(mnuOtherRegWord)
        mnuOtherRegWord.Text = "16～20 その他"
        For I = 15 To mnuRegWord.Length - 1
            mnuRegWord(I) = New ToolStripMenuItem
            mnuOtherRegWord.DropDownItems.Add(mnuRegWord(I))
            mnuRegWord(I).Tag = I
            AddHandler mnuRegWord(I).Click, AddressOf mnuRegWord_Click
        Next

        mnuGroupe(0) = mnuGroupe0
        mnuGroupe(1) = mnuGroupe1
        mnuGroupe(2) = mnuGroupe2
        mnuGroupe(3) = mnuGroupe3
        mnuGroupe(4) = mnuGroupe4
        mnuGroupe(5) = mnuGroupe5
        ' The six group items are wired the same way, with Tag holding the index 0-5.
        For I = 0 To mnuGroupe.Length - 1
            mnuGroupe(I).Tag = I
            AddHandler mnuGroupe(I).Click, AddressOf mnuGroupe_Click
        Next

    End Sub
#End Region

#Region "リサイズ処理"
    Private Sub CommentInfo_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Dim cW, cH As Integer
        ' Does nothing until loading has finished, while FlagResize is set, or while minimized, so
        ' a minimized client area never reaches the layout code.
        If FlagFormLoad = False Then Exit Sub

        If FlagResize = True Then Exit Sub
        If Me.WindowState = FormWindowState.Minimized Then Exit Sub
        cAlbum1.CheckOldScaleWidthAndOldScaleHeight(OldScaleWidth, OldScaleHeight)
        ' On a restore from maximized, the remembered normal-window client size is used rather
        ' than the current one. Any other size below 600 x 466, scaled by m_SCX/m_SCY, is ignored.
        ' OldWindowState is still reset to Normal in that case.
        If OldWindowState = FormWindowState.Maximized And Me.WindowState = FormWindowState.Normal Then
            cW = OldScaleWidth
            cH = OldScaleHeight
        Else
            If Me.Width < 600 * cPublicVar.m_SCX Then
                OldWindowState = FormWindowState.Normal
                Exit Sub
            End If
            If Me.Height < 466 * cPublicVar.m_SCY Then
                OldWindowState = FormWindowState.Normal
                Exit Sub
            End If
            cW = Me.ClientRectangle.Width
            cH = Me.ClientRectangle.Height
        End If

        Dim SW, SH As Integer
        Try
            ' Paired with LockWindow(0) after the whole rearrangement, so the many SetBounds calls
            ' below are done as one batch.
            cDrawPicture.LockWindow(Me.Handle.ToInt32())

            FlagSplitter = True
            GetScaleWH(SW, SH)

            SetSSTabWidth(SH)
            ControlArrange(SW, SH, True)
            ChangeTextBoxSelectedModeToMove(True)

            ' SizeIndex is raised by one right before 縮小描画 and the mamezu redraw.
            ' btnPicSizeChange_Click uses the same order.
            SizeIndex += 1
            縮小描画()
            CommentInfoMamezuPictureShow()
            FlagSplitter = False

            OldWindowState = Me.WindowState
            ' Only a normal window updates the remembered size, and each dimension only if it fits
            ' the screen work area. A window larger than the screen therefore keeps the last size
            ' that fit.
            If Me.WindowState = FormWindowState.Normal Then
                'ワークエリアを越えない範囲でOldScaleWidthを取得
                If Me.ClientRectangle.Width <= My.Computer.Screen.WorkingArea.Width Then
                    OldScaleWidth = Me.ClientRectangle.Width
                End If
                If Me.ClientRectangle.Height <= My.Computer.Screen.WorkingArea.Height Then
                    OldScaleHeight = Me.ClientRectangle.Height
                End If
            End If

            cDrawPicture.LockWindow(0)
        Catch
            ' On failure FlagSplitter is cleared, so a later splitter event is not mistaken for a
            ' programmatic move.
            FlagSplitter = False
        End Try
    End Sub
#End Region

#Region "写真欄拡大縮小ボタンクリック"
    Private Sub btnPicSizeChange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPicSizeChange.Click
        ' Toggles the enlarged-photo mode. The tooltip always names the action the next click will
        ' perform.
        If emFlagPicSizeMaximized = False Then
            emFlagPicSizeMaximized = True
            ToolTip1.SetToolTip(btnPicSizeChange, "写真欄の縮小")
        Else
            emFlagPicSizeMaximized = False
            ToolTip1.SetToolTip(btnPicSizeChange, "写真欄の拡大")
        End If

        ' Same layout sequence as the resize handler, without locking window updates. The final
        ' Refresh repaints the whole form.
        Dim SW, SH As Integer
        GetScaleWH(SW, SH)
        SetSSTabWidth(SH)
        ControlArrange(SW, SH, True)
        ChangeTextBoxSelectedModeToMove(True)


        SizeIndex += 1
        縮小描画()
        CommentInfoMamezuPictureShow()
        Me.Refresh()
    End Sub
#End Region

    ''' <summary>
    ''' Fits a bW x bH page into a PicW x PicH box, keeping its aspect ratio. It fits height first,
    ''' and if that width overflows, fits width instead and centres vertically. Example: page
    ''' 297x210 in 500x400 gives pw 566 and PL -33. That fails PL &lt; 0.1, so pw = 500, ph = 354,
    ''' PL = 0, pT = 23.
    ''' </summary>
    Private Sub PicViewRect(ByRef PL As Integer, ByRef pw As Integer, ByRef pT As Integer, ByRef ph As Integer, ByVal bW As Integer, ByVal bH As Integer, ByVal PicH As Integer, ByVal PicW As Integer)
        ph = PicH
        pw = CInt(bW * ph / bH)
        PL = CInt((PicW - pw) / 2)
        pT = 0
        If PL < 0.1 Then
            pw = PicW
            ph = CInt(bH * pw / bW)
            PL = 0
            pT = CInt((PicH - ph) / 2)
        End If
    End Sub

    Private Sub PicViewArrange()
        Dim PL As Integer
        Dim ph As Integer
        Dim pT As Integer
        Dim pw As Integer
        Dim NowPageAlbumPictureSizeF As SizeF

        Call cAlbumObjectDraw.GetAlbumPictureSize(emPageNum, NowPageAlbumPictureSizeF, cPublicVar.m_FlagPaperSize, True)

        ' Note the argument order: BackPanel height is passed before its width, to match the PicH,
        ' PicW parameters.
        PicViewRect(PL, pw, pT, ph, NowPageAlbumPictureSizeF.Width, NowPageAlbumPictureSizeF.Height, BackPanel.ClientRectangle.Height, BackPanel.ClientRectangle.Width)

        Dim SizeR As Single

        ' Each zoom step multiplies the fitted size by 1.3. Step 0 is the fitted size and step 2
        ' is 1.69 times it.
        SizeR = CType((1.3 ^ (SizeIndex)), Single)

        'アルバムサイズ（画面表示用）の大きさを変える
        If VirtualAlbumWidth <> 0 Then
            ' SizeRate is the ratio of the new width to the previous one. Example: previous 500,
            ' fitted 500, step 1 gives 650 / 500 = 1.3. It is skipped on the first call, while
            ' VirtualAlbumWidth is still 0, to avoid division by zero.
            SizeRate = (pw * SizeR) / VirtualAlbumWidth
        End If
        VirtualAlbumWidth = CInt(pw * SizeR)
        VirtualAlbumHeight = CInt(ph * SizeR)

        Dim nLeft, nWidth As Integer
        Dim nTop, nHeight As Integer

        ' A zoomed album larger than BackPanel makes PicView fill that axis from 0. A smaller one
        ' is centred on that axis.
        If VirtualAlbumWidth > BackPanel.ClientRectangle.Width Then
            nLeft = 0
            nWidth = BackPanel.ClientRectangle.Width
        Else
            nLeft = CInt((BackPanel.ClientRectangle.Width - VirtualAlbumWidth) / 2)
            nWidth = VirtualAlbumWidth
        End If

        If VirtualAlbumHeight > BackPanel.ClientRectangle.Height Then
            nTop = 0
            nHeight = BackPanel.ClientRectangle.Height
        Else
            nTop = CInt((BackPanel.ClientRectangle.Height - VirtualAlbumHeight) / 2)
            nHeight = VirtualAlbumHeight
        End If
        'ピクチャボックスの表示位置を決める
        PicView.SetBounds(nLeft, nTop, nWidth, nHeight)

        With PicView
            MaxPictW = .ClientRectangle.Width
            MaxPictH = .ClientRectangle.Height
            ' PageScale is screen pixels per page unit along the width. The status text shows it
            ' as a percentage, e.g. 0.85 shows "ズーム：  85.00 %".
            PageScale = VirtualAlbumWidth / NowPageAlbumPictureSizeF.Width
            .Refresh()
        End With

        ' The shrink button is disabled at the fitted size, and the enlarge button once SizeIndex
        ' reaches Nmax, which bounds the zoom steps.
        If SizeIndex = 0 Then
            縮小ToolStripButton1.Enabled = False
        Else
            縮小ToolStripButton1.Enabled = True
        End If
        If SizeIndex >= Nmax Then
            拡大ToolStripButton1.Enabled = False
        Else
            拡大ToolStripButton1.Enabled = True
        End If
        ToolStrip1.Refresh()
        StatusStrip1.Items(4).Text = "ズーム：" & Space(2) & CType(PageScale * 100, Single).ToString("##0.00") & Space(1) & "%"
        StatusStrip1.Refresh()

    End Sub

    ''' <summary>
    ''' Returns the zoomed on-screen album size in pixels as last set by PicViewArrange.
    ''' </summary>
    Public Sub GetVirtualAlbumSize(ByRef VirtualAlbumSizeF As SizeF)
        VirtualAlbumSizeF.Width = VirtualAlbumWidth
        VirtualAlbumSizeF.Height = VirtualAlbumHeight
    End Sub

    Private Sub ClosefrmLeadStringSetting()
        ' Closes the form only if its load flag says it is open, then clears the flag so a repeat
        ' call does nothing.
        If cPublicVar.m_frmLeadStringSettingLoad = True Then
            frmLeadStringSetting.Close()
            cPublicVar.m_frmLeadStringSettingLoad = False
        End If
    End Sub
    Private Sub ClosefrmAngle()
        If cPublicVar.m_frmAngleLoad = True Then
            frmAngle.Close()
            cPublicVar.m_frmAngleLoad = False
        End If
    End Sub

    ''' <summary>
    ''' Re-lays the form after switching from picture OldPicNum to emPicNum. It resets zoom and
    ''' scrolling, and enables or clears the title and comment inputs by the new page's attributes.
    ''' </summary>
    Private Sub RenewalControlArrange(ByVal OldPicNum As Integer)

        Call GetFontAttri(emPageNum)

        'frmLeadStringSettingを閉じる
        ClosefrmLeadStringSetting()

        ' The mamezu frame starts collapsed for pictures whose show flag is False.
        If cAlbumMamezuArray.MamezuShowArray(emPicNum) = False Then
            FlagMamezuMinimized = True
        Else
            FlagMamezuMinimized = False
        End If

        '再表示初期化ー－－－－－－－－－－－－－－－－－－－－－－
        SizeIndex = 0
        HScrollValue = 0
        VScrollvalue = 0
        HScroll1.Visible = False
        VScroll1.Visible = False
        PanelCorner.Visible = False

        cDrawPicture.LockWindow(ListView1.Handle.ToInt32())

        Dim FlagUseNewFont As Boolean
        Dim SH As Integer
        Dim SW As Integer
        Dim oldPictPageNum As Integer
        Dim nowPictPageNum As Integer

        GetScaleWH(SW, SH)
        SetCommentTitleFont()


        oldPictPageNum = cPageAttribute.GetPicPageNum(OldPicNum)
        nowPictPageNum = cPageAttribute.GetPicPageNum(emPicNum)
        ' Field r carries a pending width recalculation between calls. A layout change onto a
        ' picture with no image path defers it by setting r. The next switch within the same
        ' layout onto a picture with an image applies it once and clears r.
        If cPageAttribute.IsLayoutDifferent(oldPictPageNum, nowPictPageNum) = True Then
            FlagUseNewFont = True
            If cPublicVar.PicArray(emPicNum) = String.Empty Then
                FlagUseNewFont = False
                r = True
            End If
        Else
            FlagUseNewFont = False
            If cPublicVar.PicArray(emPicNum) <> String.Empty Then
                If r = True Then
                    FlagUseNewFont = True
                    r = False
                End If
            End If
        End If

        If FlagUseNewFont = True Then
            SetSSTabWidth(SH)
        End If

        If cPageAttribute.GetFlagTitle(nowPictPageNum) = True Then
            Label1.Enabled = True
            btnAllPictureForPresentTitle.Enabled = True
            ' Picture 1 has no previous picture, so the copy-from-previous buttons are disabled
            ' for it.
            If emPicNum = 1 Then
                btnForBeforeTitle.Enabled = False
            Else
                btnForBeforeTitle.Enabled = True
            End If
            TextTitle.Enabled = True
        Else
            Label1.Enabled = False
            btnAllPictureForPresentTitle.Enabled = False
            btnForBeforeTitle.Enabled = False
            TextTitle.Text = String.Empty
            TextTitle.Enabled = False
        End If
        If cPageAttribute.GetFlagComment(nowPictPageNum) = True Then
            Label2.Enabled = True
            Frame2.Enabled = True
            OptGyokan(0).Enabled = True
            OptGyokan(1).Enabled = True
            If emPicNum = 1 Then
                btnForBeforeComment.Enabled = False
                btnForBeforeMamezu.Enabled = False
            Else
                btnForBeforeComment.Enabled = True
                btnForBeforeMamezu.Enabled = True
            End If
            TextComment.Enabled = True
        Else
            Label2.Enabled = False
            Frame2.Enabled = False
            OptGyokan(0).Enabled = False
            OptGyokan(1).Enabled = False
            btnForBeforeComment.Enabled = False
            ' The mamezu copy-from-previous button depends only on the picture number, even when
            ' comments are disabled.
            If emPicNum = 1 Then
                btnForBeforeMamezu.Enabled = False
            Else
                btnForBeforeMamezu.Enabled = True
            End If
            ' FlagTextChange is raised around the clear, so emptying the box is flagged as a
            ' programmatic change rather than an edit.
            FlagTextChange = True
            strCommentText = String.Empty
            strRTFCommentText = String.Empty
            TextComment.Text = String.Empty
            FlagTextChange = False
            TextComment.Enabled = False
        End If

        ControlArrange(SW, SH, FlagUseNewFont)

        cDrawPicture.LockWindow(0)

        Call ToolBarVisibleTrue()
    End Sub


    Private Sub SetSSTabWidth(ByVal ScaleH As Integer)
        Dim FlagSSTabWidthValid As Boolean
        ' Sets SSTabWidth, the width of the right-hand pane. Normally it is the larger of the
        ' comment text width and Frame2's right edge, with the text width capped at a third of the
        ' client width. Extra room is added for the comment scrollbar, the splitter, TabSpace 8
        ' and 5. Enlarged-photo mode uses a fixed 210 with the mamezu collapsed.
        If emFlagPicSizeMaximized = False Then
            Dim TabSpace As Integer
            Dim TextCommentWidth As Integer
            TabSpace = 8
            '解説本文の現在の最大幅を求める
            TextCommentWidth = CInt(cAlbumLayout.GetTextCommentWidth(emPageNum, TextComment))
            'タブコントロールの幅を決める
            If TextCommentWidth + 0 + VScrollComment.Width > Me.ClientRectangle.Width / 3 Then
                TextCommentWidth = CInt(Me.ClientRectangle.Width / 3 - 0 - VScrollComment.Width)
            End If
            If TextCommentWidth >= Frame2.Left + Frame2.Width + 0 + VScrollComment.Width Then
                SSTabWidth = TextCommentWidth + 0 + VScrollComment.Width + Split1.SplitterWidth + TabSpace + 5
            Else
                SSTabWidth = Frame2.Left + Frame2.Width + 0 + VScrollComment.Width + Split1.SplitterWidth + TabSpace + 5
            End If
            FlagMamezuMaximized = False
            ' FlagMamezuMaximized was just cleared, so a height shortage here takes the
            ' button-disabling branch of IsSSTabWidthValid, not the mamezu-shrinking one.
            FlagSSTabWidthValid = IsSSTabWidthValid(ScaleH)
            If FlagMamezuMinimized = True Then
                ToolTip1.SetToolTip(btnMaximize, "豆図枠再表示")
            Else
                ToolTip1.SetToolTip(btnMaximize, "豆図最大化")
            End If
        Else
            FlagMamezuMinimized = True
            FlagMamezuMaximized = False
            ToolTip1.SetToolTip(btnMaximize, "豆図枠再表示")
            SSTabWidth = 210
        End If

    End Sub

    ''' <summary>
    ''' Checks whether the right pane, at the current SSTabWidth, leaves the comment area at least
    ''' GetCommentMinHeight tall. The mamezu picture is assumed to be 4:3 and as wide as the pane
    ''' minus the comment scrollbar.
    ''' </summary>
    Private Function IsSSTabWidthValid(ByVal ScaleH As Integer) As Boolean
        Dim FrameTotalHeight As Integer
        Dim mmH As Integer
        Dim CommentMinHeight As Integer

        Dim cH As Integer

        FlagSSTabWidthValid = True
        ' The mamezu buttons are re-enabled first, so a pass with enough height restores them
        ' after a short one disabled them.
        btnForBeforeMamezu.Enabled = True
        btnMamezuOpenFile.Enabled = True
        btnMinimize.Enabled = True
        btnMaximize.Enabled = True

        cH = Frame1.Height + 6

        CommentMinHeight = GetCommentMinHeight()
        ' Example: SSTabWidth 300 and scrollbar 17 give a mamezu height of 283 * 3 / 4 = 212.
        mmH = (SSTabWidth - VScrollComment.Width - 0) * 3 / 4
        FrameTotalHeight = ScaleH - SSTab1.Top - (cH + (mmH + btnPanel3.Height + 6 + 0)) - PanelComment.Top
        If FrameTotalHeight < CommentMinHeight Then
            If FlagMamezuMaximized = True Then
                ' When maximized, the mamezu takes all height left after the minimum comment area,
                ' but not below Nmax. SSTabWidth is then rebuilt from that height at 4:3, so the
                ' pane narrows to fit.
                mmH = ScaleH - SSTab1.Top - (cH + (btnPanel3.Height + 6 + 0)) - CommentMinHeight - PanelComment.Top
                If mmH < Nmax Then mmH = Nmax
                SSTabWidth = (mmH * 4 / 3) + 0 + VScrollComment.Width + Split1.SplitterWidth
                IsSSTabWidthValid = False
            Else
                ' When not maximized the width is kept, but the mamezu controls are disabled and
                ' the shared FlagSSTabWidthValid field is cleared.
                FlagSSTabWidthValid = False
                btnForBeforeMamezu.Enabled = False
                btnMamezuOpenFile.Enabled = False
                btnMinimize.Enabled = False
                btnMaximize.Enabled = False
                btnUp.Enabled = False
                btnDown.Enabled = False
                IsSSTabWidthValid = False
            End If
        Else
            IsSSTabWidthValid = True
        End If

    End Function

    ''' <summary>
    ''' The minimum comment height is 4.2 times the measured height of "A" in the comment font. A 15
    ''' px line gives 63. The Graphics object is disposed straight after measuring.
    ''' </summary>
    Private Function GetCommentMinHeight() As Integer
        Dim TempGraphics As System.Drawing.Graphics
        TempGraphics = TextComment.CreateGraphics
        Dim tmpSize As SizeF
        tmpSize = TempGraphics.MeasureString("A", TextComment.Font)
        TempGraphics.Dispose()
        GetCommentMinHeight = CInt(4.2 * tmpSize.Height)
    End Function
    Private Sub ControlArrange(ByVal ScaleW As Integer, ByVal ScaleH As Integer, Optional ByVal blnFlagChange As Boolean = True)
        ' With On Error Resume Next, a failing placement step does not stop the later ones.
        On Error Resume Next
        Dim SpaceH As Integer   '枠間隔
        Dim SpaceW As Integer   '枠間隔
        Dim CommentW As Integer 'フレームの幅
        Dim FrameComH As Integer    'Frame1、ツールバーの高さ
        Dim BackH As Integer
        Dim BackW As Integer
        Dim FlagBuruValue As Boolean

        Dim DMamezuGraphics As System.Drawing.Graphics

        ChangeTextBoxSelectedModeToMove(True)

        SpaceW = 2
        SpaceH = 1
        FrameComH = Frame1.Height + 6
        Dim BtnLeft2 As Integer
        ' Centres btnPanel1 within the left pane, whose width is ScaleW - SSTabWidth. Example:
        ' 1000 - 300 - 200 gives a left of 250.
        BtnLeft2 = CInt((ScaleW - SSTabWidth - btnPanel1.Width) / 2)    'センタリング

        'ツールバー配置処理(Top)

        With ToolStrip4
            ' The toolbars stack under ToolStrip1 in the order 4, 2, then 5 only when visible. The
            ' splitter starts under the last visible one.
            .Left = 0
            .Top = ToolStrip1.Top + ToolStrip1.Height
            .Width = ScaleW
            .Refresh()
        End With

        With ToolStrip2
            .Left = 0
            .Top = ToolStrip1.Top + ToolStrip1.Height + ToolStrip4.Height
            .Width = ScaleW
            .Refresh()
        End With
        If ToolStrip5.Visible = True Then
            With ToolStrip5
                .Left = 0
                .Top = ToolStrip1.Top + ToolStrip1.Height + ToolStrip4.Height + ToolStrip2.Height
                .Width = ScaleW
                .Refresh()
            End With
        End If

        '枠線ボタン配置処理

        PicBrushButton2.Visible = True
        PicLineButton2.Visible = True
        PicFontButton2.Visible = True

        '=================================================
        '
        '　　コメント欄を右側に移動する動作
        '
        '=================================================

        FlagSplitter = True
        Dim SplitTop As Integer
        If ToolStrip5.Visible = False Then
            SplitTop = ToolStrip2.Top + ToolStrip2.Height
            Split1.SetBounds(0, SplitTop, ScaleW, ScaleH - PanelUnder.Height)
        Else
            SplitTop = ToolStrip2.Top + ToolStrip2.Height + ToolStrip5.Height
            Split1.SetBounds(0, SplitTop, ScaleW, ScaleH - PanelUnder.Height)
        End If
        With Split1
            ' Putting the splitter at the client width minus SSTabWidth gives Panel2 exactly
            ' SSTabWidth pixels.
            .SplitterDistance = .ClientRectangle.Width - SSTabWidth
        End With
        FlagSplitter = False
        Split1.Refresh()


        '写真枠情報取得処理
        CommentW = Split1.Panel1.ClientRectangle.Width - SpaceW * 2

        With PanelUnder
            .Left = 0
            .Top = Split1.Top + Split1.Height
            .Width = ScaleW
            .Refresh()
        End With

        With btnPanel1
            .Left = BtnLeft2
            .Top = SpaceW
            .Refresh()
        End With
        '写真拡大縮小ボタン
        With btnPicSizeChange
            .Left = Split1.Panel1.ClientRectangle.Width - btnPicSizeChange.Width - SpaceW
            btnPicSizeChange.Top = btnPanel1.Top + (btnPanel1.Height - btnPicSizeChange.Height) / 2
            If emFlagPicSizeMaximized = True Then
                ToolTip1.SetToolTip(btnPicSizeChange, "写真欄の縮小")
            Else
                ToolTip1.SetToolTip(btnPicSizeChange, "写真欄の拡大")
            End If
            .Refresh()
        End With

        'タブコントロールの位置変更処理
        With Panel1
            .SetBounds(0, 0, Split1.Panel2.ClientRectangle.Width, Split1.Panel2.ClientRectangle.Height)
        End With

        With SSTab1
            .SetBounds(0, Nmax, Panel1.ClientRectangle.Width, Panel1.ClientRectangle.Height - Nmax)
        End With

        SSTab1.Refresh()

        '編集枠の変更

        With BackPanel
            .Left = SpaceW
            ' BackPanel fills the left pane below btnPanel1 and must be sized before
            ' PicViewArrange, which reads its client size.
            .Top = btnPanel1.Top + btnPanel1.Height + SpaceH
            .Width = CommentW
            .Height = Split1.Panel1.ClientRectangle.Height - .Top
            .Refresh()
        End With
        ' When both scrollbars show, each is shortened by the other's thickness (BackH, BackW).
        ' PanelCorner then fills the square where they meet.
        If VScroll1.Visible = True Then
            BackH = HScroll1.Height
        Else
            BackH = 0
        End If
        If HScroll1.Visible = True Then
            BackW = VScroll1.Width
        Else
            BackW = 0
        End If
        If VScroll1.Visible = True Then
            Call SetVScrollPos(BackPanel.ClientRectangle.Width, BackPanel.ClientRectangle.Height, BackH)
            VScroll1.BringToFront()
        End If
        If HScroll1.Visible = True Then
            Call SetHScrollPos(BackPanel.ClientRectangle.Width, BackPanel.ClientRectangle.Height, BackW)
            HScroll1.BringToFront()
        End If
        If VScroll1.Visible = True And HScroll1.Visible = True Then
            PanelCorner.Parent = Me
            PanelCorner.SetBounds(HScroll1.Left + HScroll1.Width, VScroll1.Top + VScroll1.Height, VScroll1.Width, HScroll1.Height)
            PanelCorner.BringToFront()
        End If

        PicViewArrange()

        With Frame1
            .Top = 3
            .Left = SpaceW
            .Refresh()
            CheckShowTopMost.Top = .Top + .Height - CheckShowTopMost.Height - 5
            CheckShowTopMost.Left = .Left + .Width + 5
            CheckShowTopMost.Refresh
        End With

        With btnPanel2
            ' btnOKをパネルの右端に配置
            btnPanel2.Left = Split1.Panel1.Width - btnHelp.Width
            btnPanel2.Width = Split1.Panel2.Width + btnHelp.Width
            btnOK.Left = btnPanel2.ClientRectangle.Width - btnOK.Width - Nmax
            btnCancel.Left = btnOK.Left - btnCancel.Width - 7
            btnHelp.Left = 0

            btnPanel2.Top = Frame1.Top + Frame1.Height - btnPanel2.Height - 5
            '     btnHelpが元からあるボタン（列2）に重なってしまいならば、プレヴュー等の不気味な背景が覗いて見えるので、btnPanel2を下に持っていく
            If Frame1.Left + Frame1.Width > btnPanel2.Left Then
                btnHelp.Visible = False
                btnPanel2.SendToBack()
            Else
                btnHelp.Visible = True
                btnPanel2.BringToFront()
            End If
            btnPanel2.Refresh()
        End With

        'btnHelpが元からあるボタン（列2 or btnPanel2）に重なりならば、CheckShowTopMostを隠します
        If CheckShowTopMost.Left + CheckShowTopMost.Width > btnPanel2.Left Then
            CheckShowTopMost.Visible = False
        Else
            CheckShowTopMost.Visible = True
        End If
        ControlArrangeSSTab(blnFlagChange)

        ' While busy, the progress bar panel is laid over the status strip at the strip's current
        ' bounds.
        If FlagBusy = True Then
            With ProgressBar1
                .SetBounds(0, 0, Split1.Panel1.ClientRectangle.Width, 18)
            End With
            With PanelProgressBar
                .SetBounds(0, StatusStrip1.Top, StatusStrip1.Width, StatusStrip1.Height)
                .BringToFront()
                FlagBuruValue = .Visible
            End With
        End If

        ' The blank-picture label is moved into BackPanel and centred over PicView, whose position
        ' was just set.
        lblKUHAKU.Parent = BackPanel
        With lblKUHAKU
            .Left = PicView.Left + (PicView.ClientRectangle.Width - lblKUHAKU.Width) / 2
            .Top = PicView.Top + (PicView.ClientRectangle.Height - lblKUHAKU.Height) / 2
        End With

        ' The mamezu image is rebuilt at the control's current size and filled gray. The old
        ' bitmap is disposed first, and a clone is kept in MamezuImage.
        With ExMamezu
            If .Image Is Nothing = False Then
                .Image.Dispose()
                .Image = Nothing
            End If
            .Image = New Bitmap(.Width, .Height)
            DMamezuGraphics = System.Drawing.Graphics.FromImage(.Image)
            DMamezuGraphics.Clear(cAlbum2.ToColor(RGB(192, 192, 192)))
            DMamezuGraphics.Dispose()
            MamezuImage = .Image.Clone

            .Refresh()
        End With

    End Sub

End Class
End Namespace

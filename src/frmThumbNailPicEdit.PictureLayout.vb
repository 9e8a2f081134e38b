' Handles how the thumbnail editor's picture is loaded, zoomed, placed and reflected in the
' toolbars. PicViewArrange fits the image into BackPanel with PicViewRect, derives a per-step zoom
' factor from GetN, and sizes PicView from SizeIndex. Shared state such as VirtualPicWidth,
' PageScale, SizeRate and Nmax carries the results to the other members. MakeAllPictureBitmap goes
' through MakePictureBitmap, which replaces hBitmap via cDrawPicture.DrawPic and ends in
' PicturePaint. GetCanvashBitmap later composites hBitmap onto a canvas-sized DIB. SetFontBold,
' SetAlignH and SetAlignV fold the values of several selected objects into one FormatInfoEx, one
' object per call.
#Region "Option"
Option Explicit On
#End Region

#Region "Imports"
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports System.Drawing.Printing
#End Region

Namespace FreePhotomasterPro.NET
Partial Class frmThumbNailPicEdit
    Inherits System.Windows.Forms.Form

#Region "宣言"

    '//Valueプロパティの値の場合には、Nothingのチェックはできない。

#End Region

#Region "関数"
    ''' <summary>
    ''' Call once per selected object with the same tmpFormatInfo. The first call, while the field
    ''' still holds InitSetting, copies the object's value. Later calls switch it to InValidSetting
    ''' on any mismatch, and after that it stays invalid. For example, objects with 1, 1, 0 give 1,
    ''' then 1, then InValidSetting. objClass is late-bound, so it must expose RectFontBold.
    ''' </summary>
    Private Sub SetFontBold(ByVal objClass As Object, ByRef tmpFormatInfo As FormatInfoEx)
        If tmpFormatInfo.RectFontBoldIndex = InitSetting Then
            'インスタンス最初のリスト選択状態を反映する
            tmpFormatInfo.RectFontBoldIndex = objClass.RectFontBold
        ElseIf tmpFormatInfo.RectFontBoldIndex <> InValidSetting Then
            ' Reached only when an earlier object already set a real value, so this compares
            ' against the first object's choice.
            If tmpFormatInfo.RectFontBoldIndex <> objClass.RectFontBold Then
                '複数のオブジェクトのリスト選択状態が異なるなら無効にする
                tmpFormatInfo.RectFontBoldIndex = InValidSetting
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same first-value-then-invalidate merge as SetFontBold, applied to horizontal alignment. The
    ''' stored values are cast to nAlignH.
    ''' </summary>
    Private Sub SetAlignH(ByVal objClass As Object, ByRef tmpFormatInfo As FormatInfoEx)
        If tmpFormatInfo.RectAlignH = InitSetting Then
            'インスタンス最初のリスト選択状態を反映する
            tmpFormatInfo.RectAlignH = CType(objClass.RectAlignH, nAlignH)
        ElseIf tmpFormatInfo.RectAlignH <> InValidSetting Then
            If tmpFormatInfo.RectAlignH <> objClass.RectAlignH Then
                '複数のオブジェクトのリスト選択状態が異なるなら無効にする
                tmpFormatInfo.RectAlignH = CType(InValidSetting, nAlignH)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same merge rule for vertical alignment, with the stored values cast to nAlignV.
    ''' </summary>
    Private Sub SetAlignV(ByVal objClass As Object, ByRef tmpFormatInfo As FormatInfoEx)
        If tmpFormatInfo.RectAlignV = InitSetting Then
            'インスタンス最初のリスト選択状態を反映する
            tmpFormatInfo.RectAlignV = CType(objClass.RectAlignV, nAlignV)
        ElseIf tmpFormatInfo.RectAlignV <> InValidSetting Then
            If tmpFormatInfo.RectAlignV <> objClass.RectAlignV Then
                '複数のオブジェクトのリスト選択状態が異なるなら無効にする
                tmpFormatInfo.RectAlignV = CType(InValidSetting, nAlignV)
            End If
        End If
    End Sub

    ''' <summary>
    ''' An upper bound of -1 on dimension 1 of SelectedObjectClass means nothing is selected. The
    ''' bring-forward and send-back buttons are enabled only when at least one object is selected.
    ''' </summary>
    Private Sub ToolbarZorderButtonEnabledChange()

        If cDrawPicture.GetUbound(SelectedObjectClass, 1) = -1 Then
            前面に移動ToolStripButton2.Enabled = False
            背面に移動ToolStripButton2.Enabled = False
        Else
            前面に移動ToolStripButton2.Enabled = True
            背面に移動ToolStripButton2.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Acts only when exactly one object is selected, that is, when the upper bound is 0. Passing
    ''' CP as False switches the mode without the DrawAutoShape repaint.
    ''' </summary>
    Private Sub ChangeTextBoxSelectedModeToMove(Optional ByVal CP As Boolean = True)
        'ＴｅｘｔＢｏｘをInput状態からMove状態に変える
        'オブジェクトが複数の時はchangeしない
        If cDrawPicture.GetUbound(SelectedObjectClass, 1) = -1 Or _
        cDrawPicture.GetUbound(SelectedObjectClass, 1) > 0 Then Exit Sub
        ' Element (0, 0) holds the kind of the single selected object.
        Select Case CType(SelectedObjectClass(0, 0), EnumObjectSelect)
            Case EnumObjectSelect.mm_YokoTextBox, EnumObjectSelect.mm_TateTextBox, _
            EnumObjectSelect.mm_LineBalloon
                If TextBoxSelectedMode = SelectedMode.mm_Input Then
                    TextBoxSelectedMode = SelectedMode.mm_Move
                    If CP Then DrawAutoShape(Nothing)
                End If
            ' These shapes only have a text input state when their FlagTextBoxShow is set, so
            ' without it the mode is left untouched.
            Case EnumObjectSelect.mm_Brackets, EnumObjectSelect.mm_CurlyBrace, _
             EnumObjectSelect.mm_Ellipse, EnumObjectSelect.mm_Rect, EnumObjectSelect.mm_LeftBracket
                Dim tmpobjClass As Object = GetSelectedObjectClass(0, 0)
                ' GetSelectedObjectClass can return Nothing here, and the method then leaves
                ' without changing the mode.
                If tmpobjClass Is Nothing Then Exit Sub
                If tmpobjClass.FlagTextBoxShow Then
                    If TextBoxSelectedMode = SelectedMode.mm_Input Then
                        TextBoxSelectedMode = SelectedMode.mm_Move
                        If CP Then DrawAutoShape(Nothing)
                    End If
                End If
                tmpobjClass = Nothing

        End Select
    End Sub

    ''' <summary>
    ''' Pins the vertical bar to the right edge of the area that starts 4 pixels inside BackPanel,
    ''' and shortens it by h. With ScaleW 800 and a bar width of 17, its left edge is BackPanel.Left
    ''' + 787.
    ''' </summary>
    Private Sub SetVScrollPos(ByVal ScaleW As Integer, ByVal ScaleH As Integer, ByVal h As Integer)
        With VScroll1
            .Parent = Me
            .SetBounds(BackPanel.Left + 4 + ScaleW - .Width, BackPanel.Top + 4, .Width, ScaleH - h)
            .BringToFront()
        End With
    End Sub
    ''' <summary>
    ''' Mirror of SetVScrollPos: the bar is pinned to the bottom edge and narrowed by w.
    ''' </summary>
    Private Sub SetHScrollPos(ByVal ScaleW As Integer, ByVal ScaleH As Integer, ByVal w As Integer)
        With HScroll1
            .Parent = Me
            .SetBounds(BackPanel.Left + 4, BackPanel.Top + 4 + ScaleH - .Height, ScaleW - w, .Height)
            .BringToFront()
        End With
    End Sub
    ''' <summary>
    ''' Returns the root exponent used by PicViewArrange for the zoom step. As side effects it sets
    ''' Nmax, the highest SizeIndex, and m_LineHandleBT, both chosen by image-width bracket. For
    ''' example, bW 2000 gives 4, Nmax 16 and a handle size of 15.
    ''' </summary>
    Private Function GetN(ByVal bW As Integer) As Double
        If bW < 1200 Then
            GetN = 3 'たしか左右に行けて・・３段　３の３乗　文字サイズ2.7cmで8倍
            Nmax = 12 '約15倍でお終い
            m_LineHandleBT = 5
        ElseIf bW < 3000 Then
            GetN = 4
            Nmax = 16
            m_LineHandleBT = 15
        ElseIf bW < 5000 Then
            GetN = 6 'たしか左右に行けて・・３段　３の３乗　文字サイズ2.7cmで16倍
            Nmax = 20 '約65倍でお終い
            m_LineHandleBT = 20 '線のハンドル　たてよこ各方向±20pix
        Else
            GetN = 10 'たしか左右に行けて・・３段　10の10乗
            Nmax = 30
            m_LineHandleBT = 30 '線のハンドル　たてよこ各方向±30pix
        End If
    End Function
    ''' <summary>
    ''' Note the parameter order: PicH comes before PicW. If either dimension exceeds the box, the
    ''' image is fitted keeping its aspect ratio and centred; otherwise it keeps its own size and is
    ''' centred. For example, 4000×3000 in an 800×500 box first fits the height, giving pw 667 and
    ''' PL 67.
    ''' </summary>
    Private Sub PicViewRect( _
           ByRef PL As Integer, ByRef pw As Integer, ByRef pT As Integer, _
           ByRef ph As Integer, ByVal bW As Integer, ByVal bH As Integer, _
           ByVal PicH As Integer, ByVal PicW As Integer)
        If bW > PicW Or bH > PicH Then
            ph = PicH
            pw = CInt(bW * ph / bH)
            PL = CInt((PicW - pw) / 2)
            pT = 0
            ' PL is an Integer, so this means the height fit was wider than the box. For example,
            ' 4000×1000 in 800×500 gives pw 2000 and PL -600, so it refits to the width: pw 800,
            ' ph 200, pT 150.
            If PL < 0.1 Then
                pw = PicW
                ph = CInt(bH * pw / bW)
                PL = 0
                pT = CInt((PicH - ph) / 2)
            End If
        Else
            pw = bW
            ph = bH
            PL = CInt((PicW - bW) / 2)
            pT = CInt((PicH - bH) / 2)
        End If
    End Sub
    ''' <summary>
    ''' Recomputes the zoomed virtual size from SizeIndex and ChangeSizeRate, then positions PicView
    ''' and updates the zoom buttons and the zoom text in the status bar. GetN must run before the
    ''' Nmax checks below, because it sets Nmax.
    ''' </summary>
    Private Sub PicViewArrange() 'Changed on 20081224
        'Changed on 20081214 for FlickeringPanel
        '           スクロールバー出現、非出現時に　再描画に黒い四角が付加されるのを防止
        'Changed on 20081223 for FlickeringPicView
        '           スクロールバー出現、非出現時に　再描画に黒い四角が付加されるのを防止
        'Changed on 20081224
        '■■■電車の最後尾車両の先頭車両とでは大きさが異なる　理由不明　修正のため■■■
        'OriginalSize1 For FlickeringPicViewExtend
        '　　　　　　 *****************************
        '　　　　　　 描画画素がオリジナル画像サイズより大きい場合(オリジナル画像表示サイズ）に
        '　　　　　　 Bitmap描画で隣接画素を取り込み、補間するため　ちらちら感はまぬがれないはず
        '               オリジナル画像表示サイズではBitmap作成時に　黒などの見たくないゴミが紛れ込む場合がある
        '　　　　　　 オリジナル画像表示サイズはこの補間をすることなく　描画した場合にである
        Dim tmpDpiX As Single
        Dim cgView As Graphics
        cgView = Me.CreateGraphics
        tmpDpiX = cgView.DpiX
        cgView.Dispose()
        cgView = Nothing
        Dim Border As Single = 2.0!
        With Me
            Dim PicViewPicHeight, PicViewPicWidth As Integer
            Dim PicViewTop, PicViewLeft, PicViewMaxHeight, PicViewMaxWidth As Integer
            ' The available area is the BackPanel client area minus a 2-pixel border on each side.
            ' Height is passed before width to match PicViewRect.
            .PicViewRect(PicViewLeft, PicViewMaxWidth, PicViewTop, PicViewMaxHeight, _
                emPicInfo.width, emPicInfo.height, _
                CInt(.BackPanel.ClientRectangle.Height - (Border * 2)), _
                CInt(.BackPanel.ClientRectangle.Width - (Border * 2)))
            Dim n As Double = .GetN(emPicInfo.width)
            ' The rate is chosen so that (1+rate)^n equals the original width divided by the
            ' fitted width, so n steps reach 100%. For example, width 2000 fitted to 500 with n 4
            ' gives 4^(1/4) - 1 ≈ 0.414.
            .ChangeSizeRate = ((emPicInfo.width / PicViewMaxWidth) ^ (1 / n)) - 1
            ' A ratio of 1 or less would give a zero or negative step. The 0.15 floor keeps each
            ' zoom step at least 15%.
            If .ChangeSizeRate <= 0.15 Then
                .ChangeSizeRate = 0.15
            End If
            ' SizeIndex 0 gives 1, which is the fitted size. With a rate of 0.414, SizeIndex 2
            ' gives about 2.0.
            Dim NewSizeRate As Single = CSng(((1 + .ChangeSizeRate) ^ .SizeIndex))
            ' SizeRate is the new virtual width divided by the previous one. It is skipped while
            ' VirtualPicWidth is still 0, which avoids dividing by zero.
            If .VirtualPicWidth <> 0 Then
                .SizeRate = (PicViewMaxWidth * NewSizeRate) / .VirtualPicWidth
            End If
            .VirtualPicWidth = CInt(PicViewMaxWidth * NewSizeRate)
            .VirtualPicHeight = CInt(PicViewMaxHeight * NewSizeRate)

            ' When the zoomed picture is larger than the panel, PicView fills the panel from its
            ' edge. Otherwise it is centred at its full virtual size. The same rule applies to the
            ' height below.
            If .VirtualPicWidth > .BackPanel.ClientRectangle.Width Then
                PicViewLeft = 0
                PicViewPicWidth = .BackPanel.ClientRectangle.Width
            Else
                PicViewLeft = CInt((.BackPanel.ClientRectangle.Width - .VirtualPicWidth) / 2)
                PicViewPicWidth = .VirtualPicWidth
            End If
            If .VirtualPicHeight > .BackPanel.ClientRectangle.Height Then
                PicViewTop = 0
                PicViewPicHeight = .BackPanel.ClientRectangle.Height
            Else
                PicViewTop = CInt((.BackPanel.ClientRectangle.Height - .VirtualPicHeight) / 2)
                PicViewPicHeight = .VirtualPicHeight
            End If
            .PicView.SetBounds(PicViewLeft, PicViewTop, PicViewPicWidth, PicViewPicHeight)
            .PicView.Visible = True
            .PicView.Refresh()
            With .PicView
                MaxPictW = .ClientRectangle.Width
                MaxPictH = .ClientRectangle.Height
                ' PageScale is virtual width over original width. For example, 1000 over 2000
                ' shows "ズーム：  50.00 %".
                PageScale = CSng(VirtualPicWidth) / CSng(emPicInfo.width)
                .Refresh()
            End With
            ' Zoom-out stops at the fitted size (SizeIndex 0). Zoom-in stops at the Nmax that GetN
            ' just set.
            If .SizeIndex = 0 Then
                .縮小ToolStripButton1.Enabled = False
            Else
                .縮小ToolStripButton1.Enabled = True
            End If
            If .SizeIndex >= .Nmax Then
                .拡大ToolStripButton1.Enabled = False
            Else
                .拡大ToolStripButton1.Enabled = True
            End If
            .ToolStrip1.Refresh()
            .StatusStrip1.Items(4).Text = "ズーム：" & Space(2) & (.PageScale * 100).ToString("##0.00") & Space(1) & "%"
            .StatusStrip1.Refresh()
        End With
    End Sub

    ''' <summary>
    ''' Refresh and DoEvents let the form paint before ShowPicture runs. FlagResize is cleared and
    ''' FlagFormShown set only after the picture and panels are shown.
    ''' </summary>
    Private Sub frmThumbNailPicEdit_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Me.Refresh()
        Application.DoEvents()
        ShowPicture(emTargetThumbNailNum)
        PanelUnder.Visible = True
        PanelUnder.Refresh()
        BackPanel.Refresh()
        PicView.Refresh()
        FlagResize = False
        FlagFormShown = True
        If btnOK.Visible = True Then btnOK.Select()
        ToolBarVisibleTrue()
    End Sub
    ''' <summary>
    ''' Closes frmFillBorderOption if it is open, then reloads the current file into hBitmap.
    ''' </summary>
    Private Sub MakeAllPictureBitmap()
        'オリジナル画像表示bitmap作成
        'ロード時、元サイズ   大きくするとき 縮小するとき
        'オリジナル画像表示Bitmapは抱き枕　たいして変わらないのでこの発想は無効
        'オリジナル画像＞表示画像の場合に　元サイズで開始　ｘｘに単純に行くすべがあるのだろうか？

        'ただ　bitmap作成時間の短い小さい画像で　画素数が表示画素より小さい時に　ｘｘするすべもあるのだろうか（要検討）
        '画像天地指定でＰｉｃｔｕｒｅオブジェクトもあるが     横×縦　指定で作成するほうがよいかも
        '画像（拡大、縮小）が基本であることの認識
        'ｘｘだと画像に重なっていることが自明にわかるか？

        'ウインドウを大きくすればはみ出た部分が表示されるようにする必要があるか？？？？？？

        If cAlbum1.IsFormShown("frmFillBorderOption") Then frmFillBorderOption.Close()
        MakePictureBitmap(Me.emstrFileName)
    End Sub
    ''' <summary>
    ''' On Error Resume Next makes any runtime error move on to the next statement, so the cleanup
    ''' and PicturePaint still run. strFile is ByRef and is blanked for HEIC/HEIF files.
    ''' </summary>
    Private Sub MakePictureBitmap(ByRef strFile As String)
        On Error Resume Next

        Dim tmpWidth As Integer
        Dim tmpHeight As Integer
        Dim Result As Integer

        Dim hOrgBitmap As Integer '読み込まれるDIBハンドル
        'ImageUndoRedoを計算してくれる新たに作った関数
        InterruptProc()
        ReDoUnDoEnableChange(False)
        DeletehBitmap(True)

        ' The extension is compared against upper-case ".HEIC" and ".HEIF". For those files a
        ' message is shown and the load path is emptied, so the view is cleared instead.
        Dim fexe As String = cAlbum1.GetKAKUTYOSI(emstrFileName)
        If fexe = ".HEIC" Or fexe = ".HEIF" Then
            ShowHEICMessage()
            strFile = String.Empty
        End If

        ' With no file, both GDI handles are deleted, the PicView image is disposed and the shapes
        ' are redrawn. The method then returns without calling PicturePaint.
        If strFile = String.Empty Then
            If hBitmap <> Nothing Then DeleteObject(hBitmap)
            hBitmap = Nothing
            With PicView
                If Not .Image Is Nothing Then
                    .Image.Dispose()
                    .Image = Nothing
                End If
                .Refresh()
            End With
            If PicViewhBitmap <> Nothing Then DeleteObject(PicViewhBitmap)
            PicViewhBitmap = Nothing
            '以下の追加コードで、ビットマップがクリアされないバグを解決
            DrawAutoShape(Nothing)
            PicView.Visible = True
            Exit Sub
        End If
        ' No separator is inserted, so emstrFolderPath must already end with one.
        Dim strFileName As String = emstrFolderPath & strFile
        m_ExifFileName = strFileName
        ' A result of 0 is treated as success, with hOrgBitmap and the width and height filled in.
        Result = cDrawPicture.DrawPic(strFileName, hOrgBitmap, 0, 0, False, tmpWidth, tmpHeight, embitCount, False, False)
        Dim tmpSize As Size
        ' The old hBitmap is deleted before the new handle replaces it. The new handle is also
        ' registered with SetOrghBitmap and as the initial undo entry; tmpSize is passed as an
        ' empty Size.
        If Result = 0 Then
            If hBitmap <> Nothing Then DeleteObject(hBitmap)
            hBitmap = Nothing
            hBitmap = hOrgBitmap
            emWidth = tmpWidth
            emHeight = tmpHeight
            Call SetOrghBitmap(hOrgBitmap)
            Call ReserveInitialReDoUnDo(EnumReDoUnDoKind.MM_Pic, hOrgBitmap, tmpSize)
        Else
            ' On failure hBitmap becomes Nothing, yet PicturePaint below still runs with it.
            If hBitmap <> Nothing Then DeleteObject(hBitmap)
            hBitmap = Nothing
            hBitmap = Nothing
        End If
        'オリジナル画像にする
        Call PicturePaint(hBitmap, tmpWidth, tmpHeight)
    End Sub
    ''' <summary>
    ''' At mm_Rate1 horizontal alignment is meaningful only when the picture leaves more than 1
    ''' pixel of margin (pL &gt; 1). At any other size rate it is always allowed.
    ''' </summary>
    Private Function IsPicAlignHValid(ByVal pL As Integer) As Boolean
        If emPicSizeRate = cPicSizeRate.EnumPicSizeRate.mm_Rate1 Then
            If pL > 1 Then
                IsPicAlignHValid = True
            Else
                IsPicAlignHValid = False
            End If
        Else
            IsPicAlignHValid = True
        End If
    End Function
    ''' <summary>
    ''' Vertical counterpart of IsPicAlignHValid, using the top offset pT.
    ''' </summary>
    Private Function IsPicAlignVValid(ByVal pT As Integer) As Boolean
        If emPicSizeRate = cPicSizeRate.EnumPicSizeRate.mm_Rate1 Then
            If pT > 1 Then
                IsPicAlignVValid = True
            Else
                IsPicAlignVValid = False
            End If
        Else
            IsPicAlignVValid = True
        End If
    End Function
    ''' <summary>
    ''' Picture alignment buttons are refreshed only while no object is selected.
    ''' </summary>
    Private Sub SetPicAllAlignButton()
        If cDrawPicture.GetUbound(SelectedObjectClass, 1) = -1 Then
            SetPicAlignHButton()
            SetPicAlignVButton()
        End If
    End Sub
    ''' <summary>
    ''' emFlagPicAlignH enables all three buttons together, and emPicAlignH decides which one is
    ''' checked. When alignment is disabled all three are unchecked. A value outside the three cases
    ''' leaves the checks as they were.
    ''' </summary>
    Private Sub SetPicAlignHButton()

        左寄せToolStripButton2.Enabled = emFlagPicAlignH
        左右中央揃えToolStripButton2.Enabled = emFlagPicAlignH
        右寄せToolStripButton2.Enabled = emFlagPicAlignH
        If emFlagPicAlignH = True Then
            Select Case emPicAlignH
                Case nAlignH.mm_hLeft
                    左寄せToolStripButton2.Checked = True
                    左右中央揃えToolStripButton2.Checked = False
                    右寄せToolStripButton2.Checked = False
                Case nAlignH.mm_Center
                    左寄せToolStripButton2.Checked = False
                    左右中央揃えToolStripButton2.Checked = True
                    右寄せToolStripButton2.Checked = False
                Case nAlignH.mm_hRight
                    左寄せToolStripButton2.Checked = False
                    左右中央揃えToolStripButton2.Checked = False
                    右寄せToolStripButton2.Checked = True
            End Select
        Else
            左寄せToolStripButton2.Checked = False
            左右中央揃えToolStripButton2.Checked = False
            右寄せToolStripButton2.Checked = False
        End If

    End Sub
    ''' <summary>
    ''' Same scheme as SetPicAlignHButton, driven by emFlagPicAlignV and emPicAlignV.
    ''' </summary>
    Private Sub SetPicAlignVButton()
        上詰めToolStripButton2.Enabled = emFlagPicAlignV
        上下中央揃えToolStripButton2.Enabled = emFlagPicAlignV
        下詰めToolStripButton2.Enabled = emFlagPicAlignV
        If emFlagPicAlignV = True Then
            Select Case emPicAlignV
                Case nAlignV.mm_vUp
                    上詰めToolStripButton2.Checked = True
                    上下中央揃えToolStripButton2.Checked = False
                    下詰めToolStripButton2.Checked = False
                Case nAlignV.mm_vCenter
                    上詰めToolStripButton2.Checked = False
                    上下中央揃えToolStripButton2.Checked = True
                    下詰めToolStripButton2.Checked = False
                Case nAlignV.mm_vDown
                    上詰めToolStripButton2.Checked = False
                    上下中央揃えToolStripButton2.Checked = False
                    下詰めToolStripButton2.Checked = True
            End Select
        Else
            上詰めToolStripButton2.Checked = False
            上下中央揃えToolStripButton2.Checked = False
            下詰めToolStripButton2.Checked = False
        End If

    End Sub
    ''' <summary>
    ''' Places a bW×bH picture, scaled by tmpPageScale, in one of nine grid positions inside the
    ''' virtual area. For example, a 1000-wide area with a 600-wide picture at a centre position
    ''' gives pL 200. A larger picture gives negative offsets, and an unmatched emPicPos leaves pL
    ''' and pT unchanged.
    ''' </summary>
    Private Sub SetPicturePosOnCanvas(ByRef pL As Integer, ByRef pT As Integer, _
        ByVal bW As Integer, ByVal bH As Integer, _
        ByVal tmpVirtualPicWidth As Integer, ByVal tmpVirtualPicHeight As Integer, _
        ByVal tmpPageScale As Single) '090624
        Dim tmpPicWidth, tmpPicHeight As Integer
        tmpPicWidth = CInt(bW * tmpPageScale)
        tmpPicHeight = CInt(bH * tmpPageScale)
        Select Case emPicPos
            Case EnumPicPos.MM_LeftTop
                pL = 0
                pT = 0
            Case EnumPicPos.MM_CenterTop
                pL = CInt((tmpVirtualPicWidth - tmpPicWidth) / 2)
                pT = 0
            Case EnumPicPos.MM_RightTop
                pL = tmpVirtualPicWidth - tmpPicWidth
                pT = 0
            Case EnumPicPos.MM_LeftCenter
                pL = 0
                pT = CInt((tmpVirtualPicHeight - tmpPicHeight) / 2)
            Case EnumPicPos.MM_CenterCenter
                pL = CInt((tmpVirtualPicWidth - tmpPicWidth) / 2)
                pT = CInt((tmpVirtualPicHeight - tmpPicHeight) / 2)
            Case EnumPicPos.MM_RightCenter
                pT = CInt((tmpVirtualPicHeight - tmpPicHeight) / 2)
                pL = tmpVirtualPicWidth - tmpPicWidth
            Case EnumPicPos.MM_LeftBottom
                pL = 0
                pT = tmpVirtualPicHeight - tmpPicHeight
            Case EnumPicPos.MM_CenterBottpm
                pL = CInt((tmpVirtualPicWidth - tmpPicWidth) / 2)
                pT = tmpVirtualPicHeight - tmpPicHeight
            Case EnumPicPos.MM_RightBottom
                pL = tmpVirtualPicWidth - tmpPicWidth
                pT = tmpVirtualPicHeight - tmpPicHeight
        End Select
    End Sub
    ''' <summary>
    ''' Fits bW×bH into VirtualPicWidth×VirtualPicHeight keeping the aspect ratio, enlarging if
    ''' needed, and stores the result in m_PicRect. A zero dimension falls back to the full virtual
    ''' size. For example, 400×400 in 800×600 gives the rectangle (100, 0, 700, 600).
    ''' </summary>
    Private Sub SetPicturePosAndSize( _
    ByRef pL As Integer, ByRef pT As Integer, ByRef pW As Integer, ByRef pH As Integer, _
    ByVal bW As Integer, ByVal bH As Integer)
        If bW = 0 Or bH = 0 Then
            bW = VirtualPicWidth
            bH = VirtualPicHeight
        End If
        Dim sH As Integer = VirtualPicHeight
        Dim sW As Integer = CInt(CSng(bW) * sH / bH)
        Dim vL As Integer = CInt((VirtualPicWidth - sW) / 2.0!)
        Dim vT As Integer = 0
        ' vL of 0 or less means the height fit is too wide, so the picture is refitted to the
        ' virtual width and centred vertically.
        If vL < 0.1 Then
            sW = VirtualPicWidth
            sH = CInt(CSng(bH) * sW / bW)
            vL = 0
            vT = CInt((VirtualPicHeight - sH) / 2.0!)
        End If
        pL = vL
        pT = vT
        pW = sW
        pH = sH
        SetRect(m_PicRect, pL, pT, pL + pW, pT + pH)
    End Sub
    ''' <summary>
    ''' Builds a 24-bit DIB of CanvasInfo size, filled with the thumbnail background colour, with
    ''' hBitmap copied at its unscaled emPicPos offset. It returns the DIB handle, which the caller
    ''' must delete, or Nothing if creation fails.
    ''' </summary>
    Private Function GetCanvashBitmap() As Integer
        Dim bmi As BITMAPINFO
        Dim hdc As Integer
        Dim hDIB As Integer
        Dim pvData As Integer
        Dim TKdc As Integer
        Dim dOldObject As Integer
        Dim cOldObject As Integer
        Dim iOldSBM As Integer
        Dim Brush, OldBrush As Integer

        Dim BltMode, Result As Integer
        Dim tmpPicW, tmpPicH As Integer
        Dim pictureRect As RECTEx
        Dim pL, pT As Integer
        Dim PicView_cg As Graphics

        Call GetPicSizeLong(tmpPicW, tmpPicH)
        ' CanvasInfo dimensions act as the virtual area and the scale is 1, so the offsets come
        ' out in canvas pixels.
        Call SetPicturePosOnCanvas(pL, pT, tmpPicW, tmpPicH, CanvasInfo.width, CanvasInfo.height, 1)
        PicView_cg = PicView.CreateGraphics()
        hdc = PicView_cg.GetHdc.ToInt32
        bmi = New BITMAPINFO
        bmi.Initialize()
        ' A positive biHeight makes this a bottom-up DIB.
        bmi.bmiHeader.biSize = Marshal.SizeOf(bmi.bmiHeader)
        bmi.bmiHeader.biBitCount = 24
        bmi.bmiHeader.biHeight = CanvasInfo.height
        bmi.bmiHeader.biWidth = CanvasInfo.width
        bmi.bmiHeader.biPlanes = 1
        bmi.bmiHeader.biCompression = BI_RGB
        hDIB = CreateDIBSection(CType(hdc, IntPtr), bmi, DIB_RGB_COLORS, pvData, 0, 0)
        ' On failure only the borrowed HDC is released, and Nothing is returned.
        If hDIB = Nothing Then
            PicView_cg.ReleaseHdc(hdc)
            PicView_cg.Dispose()
            Return hDIB
        End If
        TKdc = CreateCompatibleDC(hdc)
        ' The source DC holds hBitmap. Its previous object is kept so it can be restored before
        ' DeleteDC.
        dOldObject = SelectObject(TKdc, hBitmap) '上記のBrush対向用
        '出力先ＤＩＢコンテキストの選択元ビットマップバックアップ
        cOldObject = CreateCompatibleDC(hdc) '出力先ＤＩＢコンテキスト
        iOldSBM = SelectObject(cOldObject, hDIB) '出力先 出力先ＤＩＢコンテキストに出力先ＤＩＢをセット
        BltMode = SetStretchBltMode(cOldObject, 4)
        Result = SetBrushOrgEx(cOldObject, 0, 0, 0)
        SetRect(pictureRect, 0, 0, CanvasInfo.width, CanvasInfo.height)
        Brush = CreateSolidBrush(cPublicVar.m_ThumbNailPicEditBackColor) '変更点（背景色変更の為）
        OldBrush = SelectObject(cOldObject, Brush) '上記のBrush対向用
        ' The whole canvas is painted first, so any area the picture does not cover keeps the
        ' background colour.
        Result = FillRect(CType(cOldObject, IntPtr), pictureRect, Brush)
        SelectObject(cOldObject, OldBrush) '上記のOldBrush対向用

        Call DeleteObject(Brush)
        ' A 1:1 copy at (pL, pT). Parts that fall outside the canvas are clipped.
        Result = BitBlt(cOldObject, pL, pT, _
            tmpPicW, tmpPicH, _
            TKdc, 0, 0, SRCCOPY)
        'オリジナル画像
        SelectObject(cOldObject, iOldSBM)
        Call DeleteDC(cOldObject)
        SetStretchBltMode(cOldObject, BltMode)
        SelectObject(TKdc, dOldObject)
        DeleteDC(TKdc)
        ' The HDC must be released before the Graphics object is disposed.
        PicView_cg.ReleaseHdc(hdc)
        PicView_cg.Dispose()
        Return hDIB
    End Function
#End Region
End Class
End Namespace

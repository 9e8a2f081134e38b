' Holds the form's private and public enums and the event handlers that tie its menus and buttons
' to the rest of the form. Most menu items only forward to a matching toolbar button through
' PerformClick, so the menu and the toolbar run the same code. Each forwarding handler first
' checks cAlbumLayout.m_FlagDraw and does nothing while it is True. The other handlers recompute
' menu Enabled states as a drop-down opens, lay out the thumbnail panel when a side group box
' appears, tint the Next buttons by their Enabled state, and start a web page.
Option Strict Off
Option Explicit On

Imports FreePhotomasterPro.NET.frmMainMenu
Imports FreePhotomasterPro.NET.frmImageBoard
Imports FreePhotomasterPro.NET.vb6


Imports System.Diagnostics
Imports Microsoft.Win32

Namespace FreePhotomasterPro.NET
Partial Public Class frmMakePanorama
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Values are implicit, so MM_TrimNone is 0 and MM_TrimLeft through MM_TrimBottom are 1 to 4.
    ''' </summary>
    Private Enum EnumTrimKind
        MM_TrimNone
        MM_TrimLeft
        MM_TrimRight
        MM_TrimTop
        MM_TrimBottom
    End Enum

    ''' <summary>
    ''' Implicit numbering gives MM_None 0, MM_SaveQuality 1 and MM_SaveFileSize 2.
    ''' </summary>
    Public Enum EnumResizedFileSizeType
        MM_None
        MM_SaveQuality
        MM_SaveFileSize
    End Enum

    ''' <summary>
    ''' MM_OneStage is set to 1, so MM_TwoStage is 2 and no member has the value 0 that an
    ''' unassigned variable of this type holds.
    ''' </summary>
    Private Enum EnumStage
        MM_OneStage = 1
        MM_TwoStage
    End Enum

    ''' <summary>
    ''' MM_SmallSizeForPreview is 0, so it is also the default of an unassigned variable of this
    ''' type; MM_RealSize is 1.
    ''' </summary>
    Public Enum EnumPanoramaSize
        MM_SmallSizeForPreview = 0
        MM_RealSize
    End Enum

    ''' <summary>
    ''' MM_None is -1, which makes MM_One 0 and MM_Two 1, so the two real members fit a zero-based
    ''' index with -1 as the empty case.
    ''' </summary>
    Private Enum EnumPicViewKind
        MM_None = -1
        MM_One
        MM_Two
    End Enum
    ''' <summary>
    ''' Every forwarding handler below uses this pattern: leave at once while
    ''' cAlbumLayout.m_FlagDraw is True, otherwise call DoEvents and then PerformClick on the
    ''' toolbar button for the same command. Any change to a command therefore belongs in the
    ''' button's Click handler.
    ''' </summary>
    Private Sub 範囲設定矩形ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 範囲設定矩形ToolStripMenuItem.Click
        If cAlbumLayout.m_FlagDraw = True Then
            Exit Sub
        End If
        ' DoEvents lets pending window messages, such as the ones from the menu closing, be
        ' processed before the button's work starts.
        System.Windows.Forms.Application.DoEvents()
        Call 範囲設定ToolStripButton1.PerformClick()
    End Sub
    Private Sub 範囲設定任意系ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 範囲設定任意系ToolStripMenuItem.Click
        If cAlbumLayout.m_FlagDraw = True Then
            Exit Sub
        End If
        System.Windows.Forms.Application.DoEvents()
        Call 任意形範囲設定ToolStripButton1.PerformClick()
    End Sub
    Private Sub 範囲設定解除ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 範囲設定解除ToolStripMenuItem.Click
        If cAlbumLayout.m_FlagDraw = True Then
            Exit Sub
        End If
        System.Windows.Forms.Application.DoEvents()
        Call 範囲枠取り消しToolStripButton1.PerformClick()
    End Sub
    Private Sub 画像トリミングToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 画像トリミングToolStripMenuItem.Click
        If cAlbumLayout.m_FlagDraw = True Then
            Exit Sub
        End If
        System.Windows.Forms.Application.DoEvents()
        Call 画像のトリミングToolStripButton1.PerformClick()
    End Sub
    Private Sub アンドウ1つ前に戻るToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles アンドウ1つ前に戻るToolStripMenuItem.Click
        If cAlbumLayout.m_FlagDraw = True Then
            Exit Sub
        End If
        System.Windows.Forms.Application.DoEvents()
        Call アンドゥToolStripButton1.PerformClick()
    End Sub

    Private Sub リドウToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles リドウToolStripMenuItem.Click
        If cAlbumLayout.m_FlagDraw = True Then
            Exit Sub
        End If
        System.Windows.Forms.Application.DoEvents()

        Call リドゥToolStripButton1.PerformClick()
    End Sub

    Private Sub 現在の画像を画質調整前に戻すリセットToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 現在の画像を画質調整前に戻すリセットToolStripMenuItem.Click
        If cAlbumLayout.m_FlagDraw = True Then
            Exit Sub
        End If
        System.Windows.Forms.Application.DoEvents()
        Call リセットToolStripButton1.PerformClick()
    End Sub
    Private Sub 明るさコントラストガンマ補正ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 明るさコントラストガンマ補正ToolStripMenuItem.Click
        If cAlbumLayout.m_FlagDraw = True Then
            Exit Sub
        End If
        System.Windows.Forms.Application.DoEvents()
        Call 明るさコントラストガンマ補正ToolStripButton1.PerformClick()
    End Sub
    Private Sub レベル補正ヒストグラムToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles レベル補正ヒストグラムToolStripMenuItem.Click
        If cAlbumLayout.m_FlagDraw = True Then
            Exit Sub
        End If
        System.Windows.Forms.Application.DoEvents()
        Call レベル補正ヒストグラムToolStripButton1.PerformClick()
    End Sub


    Private Sub 自動レベル補正ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 自動レベル補正ToolStripMenuItem.Click
        If cAlbumLayout.m_FlagDraw = True Then
            Exit Sub
        End If
        System.Windows.Forms.Application.DoEvents()
        Call 自動レベル補正ToolStripButton1.PerformClick()
    End Sub
    Private Sub 自動コントラスト補正ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 自動コントラスト補正ToolStripMenuItem.Click
        If cAlbumLayout.m_FlagDraw = True Then
            Exit Sub
        End If
        System.Windows.Forms.Application.DoEvents()
        Call 自動コントラスト補正ToolStripButton1.PerformClick()
    End Sub
    Private Sub 黒つぶれ暗部補正ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 黒つぶれ暗部補正ToolStripMenuItem.Click
        If cAlbumLayout.m_FlagDraw = True Then
            Exit Sub
        End If
        System.Windows.Forms.Application.DoEvents()
        Call 黒つぶれ暗部補正ToolStripButton1.PerformClick()
    End Sub
    ''' <summary>
    ''' Zoom does not go through a toolbar button; it calls 拡大 directly, still behind the same
    ''' m_FlagDraw guard.
    ''' </summary>
    Private Sub 拡大ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 拡大ToolStripMenuItem.Click
        If cAlbumLayout.m_FlagDraw = True Then
            Exit Sub
        End If
        System.Windows.Forms.Application.DoEvents()
        Call 拡大()
    End Sub

    ''' <summary>
    ''' 縮小 is called with False here, while the 全体表示 item below calls the same routine with True.
    ''' </summary>
    Private Sub 縮小ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 縮小ToolStripMenuItem.Click
        If cAlbumLayout.m_FlagDraw = True Then
            Exit Sub
        End If
        System.Windows.Forms.Application.DoEvents()
        Call 縮小(False)
    End Sub

    Private Sub 全体表示ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 全体表示ToolStripMenuItem.Click
        If cAlbumLayout.m_FlagDraw = True Then
            Exit Sub
        End If
        System.Windows.Forms.Application.DoEvents()
        Call 縮小(True)
    End Sub

    ''' <summary>
    ''' The Enabled states are recomputed by MenuEnableChange each time the drop-down opens, so they
    ''' show the state at that moment. The mnuEdit and 画質調整 drop-downs use the same call.
    ''' </summary>
    Private Sub mnuPic_DropDownOpening(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPic.DropDownOpening

        Call MenuEnableChange()  'メニュー Enabled 設定
    End Sub
    Private Sub mnuEdit_DropDownOpening(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEdit.DropDownOpening

        Call MenuEnableChange()  'メニュー Enabled 設定
    End Sub

    Private Sub 画質調整ToolStripMenuItem_DropDownOpening(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 画質調整ToolStripMenuItem.DropDownOpening
        Call MenuEnableChange()  'メニュー Enabled 設定
    End Sub

    ''' <summary>
    ''' Both close buttons draw their icon with the same cAlbum1.btnOKDrawIcon call, which gets the
    ''' button and the paint Graphics.
    ''' </summary>
    Private Sub btnClose1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles btnClose1.Paint

        Call cAlbum1.btnOKDrawIcon(CType(sender, Button), e.Graphics)  'ボタンにチェックマークを付加
    End Sub
    Private Sub btnClose2_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles btnClose2.Paint

        Call cAlbum1.btnOKDrawIcon(CType(sender, Button), e.Graphics)  'ボタンにチェックマークを付加
    End Sub

    Private Sub 並びを左右反転ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 並びを左右反転ToolStripMenuItem.Click
        If cAlbumLayout.m_FlagDraw = True Then
            Exit Sub
        End If
        System.Windows.Forms.Application.DoEvents()

        Call 並びを左右反転ToolStripButton1.PerformClick()
    End Sub
    ''' <summary>
    ''' This runs only when the box becomes visible; hiding it leaves the layout unchanged until
    ''' another box is shown. GroupBoxPreview has a matching handler with the same layout steps.
    ''' </summary>
    Private Sub GroupBoxInstruction_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles GroupBoxInstruction.VisibleChanged
        If CType(sender, GroupBox).Visible Then

            ' btnInstruction is bottom-aligned with the group box, for example Top 100 and Height
            ' 300 with a 40-high button give Top 360. The thumbnail panel is then cut to end
            ' PanoramaBT pixels left of the box, for example box Left 800, PanoramaBT 8 and panel
            ' Left 10 give Width 782.
            btnInstruction.Top = CType(sender, GroupBox).Top + CType(sender, GroupBox).Height - btnInstruction.Height
            PanelThumbNail.Width = CType(sender, GroupBox).Left - PanoramaBT - PanelThumbNail.Left
            PanelThumbNail.Refresh()

            'GroupBoxInstructionが見えるとき
            btnInstruction.Text = Space(4) & "操作説明"
            btnInstruction.Refresh()
        End If
    End Sub


    ''' <summary>
    ''' The layout is the same as for GroupBoxInstruction; only the button caption differs.
    ''' </summary>
    Private Sub GroupBoxPreview_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles GroupBoxPreview.VisibleChanged
        If CType(sender, GroupBox).Visible Then
            btnInstruction.Top = CType(sender, GroupBox).Top + CType(sender, GroupBox).Height - btnInstruction.Height
            PanelThumbNail.Width = CType(sender, GroupBox).Left - PanoramaBT - PanelThumbNail.Left
            PanelThumbNail.Refresh()

            'GroupBoxPreviewが見えるとき
            btnInstruction.Text = Space(2) & "プレビュー" & vbCrLf & Space(2) & " 拡大"
            btnInstruction.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' An enabled button gets the colour RGB(ThumbNailHeightConst2, 255, ThumbNailHeightConst2),
    ''' converted by cAlbum2.ToColor, which is full green with equal red and blue. A disabled button
    ''' goes back to SystemColors.Control, and both branches repaint at once.
    ''' </summary>
    Private Sub btnNext2_EnabledChanged(sender As Object, e As System.EventArgs) Handles btnNext2.EnabledChanged
        If CType(sender, Button).Enabled Then
            btnNext2.BackColor = cAlbum2.ToColor(RGB(ThumbNailHeightConst2, 255, ThumbNailHeightConst2))
            btnNext2.Refresh()
        Else
            btnNext2.BackColor = SystemColors.Control
            btnNext2.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Same colouring as btnNext2, but it works through sender and repaints once after either
    ''' branch.
    ''' </summary>
    Private Sub btnNext1_EnabledChanged(sender As Object, e As System.EventArgs) Handles btnNext1.EnabledChanged
        If CType(sender, Button).Enabled Then
            CType(sender, Button).BackColor = cAlbum2.ToColor(RGB(ThumbNailHeightConst2, 255, ThumbNailHeightConst2))
        Else
            CType(sender, Button).BackColor = SystemColors.Control
        End If
        CType(sender, Button).Refresh()
    End Sub
	
	''' <summary>
	''' The web address is given as the process FileName and Start is called. The empty Catch
	''' swallows any failure to start it, so a failed click shows nothing to the user.
	''' </summary>
	Private Sub btnNavi_Click(sender As Object, e As System.EventArgs) Handles btnNavi.Click
		Try
			Dim p As New System.Diagnostics.Process()
			p.StartInfo.FileName = "http://www.photo-tools.example/software/photostitch_movie.html"
			p.Start()

		Catch
		End Try
		
	End Sub

    ''' <summary>
    ''' Label1 always follows the visibility of lblDescription, in both directions.
    ''' </summary>
    Private Sub lblDescription_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblDescription.VisibleChanged
        Label1.Visible = CType(sender, Label).Visible
    End Sub

End Class
End Namespace

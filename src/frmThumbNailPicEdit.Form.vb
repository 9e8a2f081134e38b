' Prepares the picture editor and lays it out. Load sets the flags, bitmap handles and trim state
' to their idle values, builds the colour, line weight, pen style and pole width panels from
' control arrays, restores the saved window bounds, and runs a first ControlArrange. ShowPicture
' loads one name from emThumbNailFileNameArray, resets the drawing and undo state, reads JPEG info
' and sizes the canvas before laying the view out. Resize, the scroll bars and the wheel go back
' through ControlArrange, CommentInfoPictureShow or the zoom routines. FormClosing stops work in
' progress and closes helper forms, and FormClosed stores the window place and styles, then frees
' bitmaps, cursors and the handlers Load attached.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Runtime.InteropServices

Namespace FreePhotomasterPro.NET
Partial Friend Class frmThumbNailPicEdit
    Inherits System.Windows.Forms.Form

    ' The form itself: it opens on the thumbnails selected in the main window (the folder of the
    ' thumbnail list), lays out its toolbars, picture and buttons, and steps from one picture to
    ' the next after a save.

#Region "起動・終了"

    ''' <summary>
    ''' Resize does nothing while FlagFormLoad is False or FlagResize is True, so the SetBounds and
    ''' WindowState changes below cannot trigger a layout mid-load. Load sets FlagResize True here
    ''' and does not clear it; only Resize's own Finally sets it back to False.
    ''' </summary>
    Private Sub frmThumbNailPicEdit_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Opacity = 1
        FlagFormShown = False
        FlagFormLoad = False
        FlagResize = True
        FlagPaint = False

        ' All three strips take the same icon size from the shared setting: 16 x 16 for MM_16, 32
        ' x 32 for any other value.
        If cPublicVar.m_ToolBarSize = cPublicVar.EnumToolBarSize.MM_16 Then
            ToolStrip1.ImageScalingSize = New Size(16, 16)
            ToolStrip2.ImageScalingSize = New Size(16, 16)
            ToolStrip5.ImageScalingSize = New Size(16, 16)
        Else
            ToolStrip1.ImageScalingSize = New Size(32, 32)
            ToolStrip2.ImageScalingSize = New Size(32, 32)
            ToolStrip5.ImageScalingSize = New Size(32, 32)
        End If
        StatusStrip1Item0Width = StatusStrip1.Items(0).Width

        ' The pictures to edit: the thumbnails selected in the main window, in their order.
        emstrFolderPath = cDrawPicture.mstrPath
        Dim names As New List(Of String)
        ' Each stored picture number is offset by one to index strMyFile, and slot 0 is never read
        ' here; for example a stored 4 reads strMyFile(5). Numbers outside 1 to the array's upper
        ' bound and empty names are dropped, so the list can be shorter than the selection, or
        ' empty.
        For i As Integer = 1 To cPublicVar.m_SelectedTotalNum
            Dim n As Integer = cPublicVar.PicNumStorage(i) + 1
            If n >= 1 AndAlso n <= cDrawPicture.GetUbound(cDrawPicture.strMyFile, 0) Then
                If cDrawPicture.strMyFile(n) <> String.Empty Then names.Add(cDrawPicture.strMyFile(n))
            End If
        Next
        ' No picture is loaded yet: emstrFileName stays empty until ShowPicture sets it from this
        ' array.
        emThumbNailFileNameArray = names.ToArray()
        emTargetThumbNailNum = 0
        emstrFileName = String.Empty

        ' Upper bounds, not counts: 40 brush and colour labels, 10 line weights and names, 5 pen
        ' styles and 7 pole widths, matching the 0-to-n loops of the builders below.
        ReDim lblBrush(39)
        ReDim LabelColor(39)
        ReDim lblName(9)
        ReDim LineWeight(9)
        ReDim PenStyle(4)
        ReDim PoleWidth(6)
        ReDim lblPoleWidthName(6)

        newProcAddr = New ProgressCountDelegate(AddressOf ProgressCount)
        ' Every bitmap handle starts at 0, which this form treats as no bitmap;
        ' CommentInfoPictureShow, for one, shows the empty panel instead of painting when hBitmap
        ' is 0.
        PicViewSubhBitmap = 0
        FlagInterrupt = False
        FlagBusy = False
        ' Reparenting the progress bar and the drop-down panels to the form puts their positions
        ' in form coordinates.
        PanelProgressBar.Parent = Me
        PanelProgressBar.Visible = False
        FlagSequentialDraw = False
        hBitmap = 0
        OrghBitmap = 0
        PrehBitmap = 0
        PoshBitmap = 0
        PicViewhBitmap = 0
        FlagTrimPicPasted = 0
        TrimPastedhBitmap = 0
        cAPIFunctions.SetRectEmpty(TrimPastedPicRect)
        ReservedhBitmap = 0
        FlagSpoidSampling = False
        emFlagAngleMode = False
        emFlagDirty = False
        emFlagPicSaved = False

        PanelBrush.Parent = Me
        PanelFontColor.Parent = Me
        PanelLineWeight.Parent = Me
        PanelPenStyle.Parent = Me
        PanelPoleWidth.Parent = Me
        ' The in-place text editor lives inside PicView and starts hidden; FormClosed moves it
        ' back to the form before PicView's image is released.
        YokoText.Parent = PicView
        YokoText.Visible = False

        FlagTrimShown = False
        FlagTrimPolygonShown = False
        FlagTrimLassoShown = False
        cAPIFunctions.SetRectEmpty(cPublicVar.m_TrimRect)
        cPublicVar.m_TrimPolygon = Nothing
        cPublicVar.m_TrimLasso = Nothing
        ' Both cursor pointers start at IntPtr.Zero and are handed to DestroyCursor when the form
        ' closes.
        cCustomCursor.m_PencurPtr = IntPtr.Zero
        cCustomCursor.m_RotatePtr = IntPtr.Zero
        m_FlagPole1 = False : m_FlagPole2 = False
        m_FlagLead1 = False : m_FlagLead2 = False : m_FlagLead3 = False
        FlagMeasureDrawMode = False
        FlagPoleLinkDrawMode = False
        emFlagLeadStringAngleMode = False
        emFlagLeadStringPointMode = False
        cPublicVar.m_frmLeadStringSettingLoad = False
        emFlagEdgeTrimMode = False
        FlagEllipseDraw = False
        FlagScroll = False
        FlagTrimDrawStart = False : FlagTrimPolygonDrawStart = False : FlagTrimLassoDrawStart = False
        FlagDragUpSelectDrawStart = False
        FlagTrimDraw = False : FlagTrimPolygonDraw = False : FlagTrimLassoDraw = False
        FlagDragUpSelectDraw = False
        m_PolygonMove = EnumPolygonMoveMode.mm_MoveAllPoint
        ' The view starts at zoom step 0, unscrolled, with the scroll bars and corner hidden and
        ' the shrink button disabled.
        SizeIndex = 0
        HScrollValue = 0
        VScrollvalue = 0
        HScroll1.Visible = False
        VScroll1.Visible = False
        PanelCorner.Visible = False
        縮小ToolStripButton1.Enabled = False

        SetDrawStyleModuleVar()
        ' lblBrushLoad must run before ArrangeLabelColor, which copies each tooltip from
        ' lblBrush(i); reversing them would read labels that do not exist yet.
        lblBrushLoad()
        ArrangeLabelColor()
        MakePanelLineWeight()
        MakePanelPenStyle()
        MakePoleWidth()
        SetCombo()
        AddLineShowToolStripSetting()
        ResetSubLineAngle(True)

        ' The drawing state, selection and undo history are cleared before the toolbar buttons are
        ' enabled or disabled for that empty state.
        InitialAllReset(True)
        EraseSelectedObjectClass()
        ToolbarZorderButtonEnabledChange()
        ToolBarFormatButtonsEnabledChange()
        ResetReDoUnDo()
        SetBackPanelBackColor()

        ' The result shared through cDrawPicture starts as Cancel each time the form loads.
        cDrawPicture.m_ReturnDialog = DialogResult.Cancel

        ' The saved position and size are used when they still fit on a screen.
        If Thumbnail.IsLocationValid(cPublicVar.m_frmThumbNailPicEditLeft, cPublicVar.m_frmThumbNailPicEditTop, _
                                     cPublicVar.m_frmThumbNailPicEditWidth, cPublicVar.m_frmThumbNailPicEditHeight, _
                                     cPublicVar.m_frmThumbNailPicEditWindowState) = False Then
            ' Only the fallback position is computed here; SetBounds below always applies whatever
            ' the stored values are afterwards.
            cDrawPicture.SetfrmThumbNailPicEditWindowPos()
        End If
        Me.SetBounds(cPublicVar.m_frmThumbNailPicEditLeft, cPublicVar.m_frmThumbNailPicEditTop, _
                     cPublicVar.m_frmThumbNailPicEditWidth, cPublicVar.m_frmThumbNailPicEditHeight)
        ' For a maximized start OldScaleWidth and OldScaleHeight are read before maximizing, so in
        ' both branches they hold the normal client size.
        If cPublicVar.m_frmThumbNailPicEditWindowState = FormWindowState.Maximized Then
            OldScaleWidth = Me.ClientRectangle.Width
            OldScaleHeight = Me.ClientRectangle.Height
            Me.WindowState = FormWindowState.Maximized
        Else
            Me.WindowState = FormWindowState.Normal
            OldScaleWidth = Me.ClientRectangle.Width
            OldScaleHeight = Me.ClientRectangle.Height
        End If
        OldWindowState = Me.WindowState

        ' The first layout uses the client size just set; FlagFormLoad turns True only after it.
        Dim SW, SH As Integer
        GetScaleWH(SW, SH)
        ControlArrange(SW, SH, True)
        FlagFormLoad = True
    End Sub

    Private Sub frmThumbNailPicEdit_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Work in progress is stopped before the helper windows are closed.
        InterruptProc()
        If cAlbum1.IsFormShown("frmFillBorderOption") Then frmFillBorderOption.Close()
        ClosefrmLeadStringSetting()
        ClosefrmAngle()
        Call cAlbum1.DoOpacity(Me)
    End Sub

    Private Sub frmThumbNailPicEdit_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' The window's place is kept for the next opening (a minimized one reopens normal).
        cPublicVar.m_frmThumbNailPicEditWindowState = If(Me.WindowState = FormWindowState.Minimized, FormWindowState.Normal, Me.WindowState)
        ' Bounds are stored only for a normal window; a maximized one keeps the bounds stored
        ' earlier, so it restores to them next time.
        If Me.WindowState = FormWindowState.Normal Then
            cPublicVar.m_frmThumbNailPicEditLeft = Me.Left
            cPublicVar.m_frmThumbNailPicEditTop = Me.Top
            cPublicVar.m_frmThumbNailPicEditWidth = Me.Width
            cPublicVar.m_frmThumbNailPicEditHeight = Me.Height
        End If

        ' The current draw styles are written back before any cleanup, then undo history, clip
        ' pictures and collections are released.
        SetDrawStylePublicVar()
        ResetReDoUnDo()
        DeleteClipPic(0)
        AllFreeCollection()
        ' YokoText goes back to the form before PicView's image is disposed and set to Nothing.
        YokoText.Parent = Me
        If PicView.Image IsNot Nothing Then
            PicView.Image.Dispose()
            PicView.Image = Nothing
        End If
        DeletehBitmap(True)
        ' The pasted-trim bitmap is not freed by DeletehBitmap here; it is deleted on its own and
        ' its handle set to 0.
        If TrimPastedhBitmap <> 0 Then
            cAPIFunctions.DeleteObject(TrimPastedhBitmap)
            TrimPastedhBitmap = 0
        End If
        If ReservedClipBoardPic IsNot Nothing Then
            ReservedClipBoardPic.Dispose()
            ReservedClipBoardPic = Nothing
        End If
        ControlHandlerDispose()
        cCustomCursor.DestroyCursor(cCustomCursor.m_PencurPtr, cCustomCursor.m_PenCursor)
        cCustomCursor.DestroyCursor(cCustomCursor.m_RotatePtr, cCustomCursor.m_RotateCursor)
        cAPIFunctions.SetRectEmpty(cPublicVar.m_TrimRect)
        cPublicVar.m_TrimPolygon = Nothing
        cPublicVar.m_TrimLasso = Nothing
        ' Both flags return to False, so Resize and ControlArrange treat the form as neither
        ' loaded nor shown.
        FlagFormShown = False
        FlagFormLoad = False
    End Sub

    ''' <summary>
    ''' Shows picture Index of the pictures chosen (a name that is no longer there shows an empty
    ''' view): its autoshapes and history start empty, the view fits the whole picture.
    ''' </summary>
    Private Sub ShowPicture(ByVal Index As Integer)
        ' OldPicNum is the number before the switch and goes to RenewalControlArrange. An
        ' out-of-range Index clears only the name and leaves emTargetThumbNailNum unchanged; with
        ' three names, Index 3 gives an empty view while the old number stays.
        Dim OldPicNum As Integer = emTargetThumbNailNum
        If Index < 0 Or Index > cDrawPicture.GetUbound(emThumbNailFileNameArray, 0) Then
            emstrFileName = String.Empty
        Else
            emTargetThumbNailNum = Index
            emstrFileName = emThumbNailFileNameArray(Index)
        End If
        ' The path is emstrFolderPath joined directly to the name, so the folder path must already
        ' end with a separator; a missing file is treated like an out-of-range index.
        If emstrFileName <> String.Empty AndAlso Not File.Exists(emstrFolderPath & emstrFileName) Then
            emstrFileName = String.Empty
        End If

        ' Drawing state and undo history are reset, and the change, dirty and saved flags cleared,
        ' before the title is rebuilt for the new name.
        Preset()
        InitialAllReset(True)
        ResetReDoUnDo()
        cPublicVar.m_FlagGasituChange = False
        emFlagDirty = False
        emFlagPicSaved = False
        SetFormTitle()

        ' The picture is read first (it is painted once the view is laid out for its size).
        FlagPaint = True
        ' FlagPaint is True only while the bitmaps are made and is cleared right after.
        MakeAllPictureBitmap()
        FlagPaint = False

        Dim bW, bH As Integer
        GetPicSizeLong(bW, bH)
        ' emPicInfo is reset for each picture, so values from the previous picture never carry
        ' over.
        emPicInfo = Nothing
        If emstrFileName <> String.Empty Then
            Dim ext As String = cAlbum1.GetKAKUTYOSI(emstrFileName)
            ' Only names whose extension comes back as .JPG or .JPEG have their info read; other
            ' files keep the reset values until the fallbacks below.
            If ext = ".JPG" Or ext = ".JPEG" Then
                cDrawPicture.JPGInfo(emstrFolderPath & emstrFileName, 0, 0, emPicInfo)
            End If
        End If
        ' A loaded bitmap's own size overrides the size JPGInfo read.
        If bW > 0 Then
            emPicInfo.width = bW
            emPicInfo.height = bH
        End If
        ' Missing values fall back to 96 dpi each way and quality 90; a PNG with no info thus gets
        ' 96 x 96 dpi and quality 90.
        If emPicInfo.x_dencity <= 0 Then emPicInfo.x_dencity = 96
        If emPicInfo.y_dencity <= 0 Then emPicInfo.y_dencity = 96
        If emPicInfo.quality <= 0 Then emPicInfo.quality = 90
        If emPicInfo.width <= 0 Or emPicInfo.height <= 0 Then
            ' An empty view keeps the proportions of the panel.
            emPicInfo.width = Math.Max(1, BackPanel.ClientRectangle.Width)
            emPicInfo.height = Math.Max(1, BackPanel.ClientRectangle.Height)
        End If
        ' emWidth, emHeight and CanvasInfo all take the final size, including the panel-sized
        ' fallback for an empty view.
        emWidth = emPicInfo.width
        emHeight = emPicInfo.height
        CanvasInfo = emPicInfo

        RenewalControlArrange(OldPicNum)
        ' ControlArrange repaints only once the form is shown; the first picture is painted here.
        If Not FlagFormShown Then CommentInfoPictureShow()
        StatusBarPicInfoShow()
        SetReDoUnDoButtons()
    End Sub

#End Region

#Region "配置"

    ''' <summary>
    ''' The client area left for the toolbars' rows below the menu: ScaleH leaves out the menu,
    ''' the toolbars shown and the status bar.
    ''' </summary>
    Private Sub GetScaleWH(ByRef ScaleW As Integer, ByRef ScaleH As Integer)
        ' For example a 1000-pixel-high client area with a 24 menu, 22 status bar and toolbars of
        ' 25 and 39 gives ScaleH 890, less ToolStrip5's height when it is visible.
        ScaleW = Me.ClientRectangle.Width
        ScaleH = Me.ClientRectangle.Height - MenuStrip1.Height - StatusStrip1.Height - ToolStrip1.Height - ToolStrip2.Height
        If ToolStrip5.Visible Then ScaleH -= ToolStrip5.Height
    End Sub

    ''' <summary>
    ''' Places the picture panel between the toolbars and the button row, the colour swatches of
    ''' the colour buttons, and lays the picture out in the panel.
    ''' </summary>
    Private Sub ControlArrange(ByVal ScaleW As Integer, ByVal ScaleH As Integer, Optional ByVal blnFlagChange As Boolean = True)
        ' On Error Resume Next makes a failing step be skipped, and layout goes on with the next
        ' line.
        On Error Resume Next
        ChangeTextBoxSelectedModeToMove(True)

        ' The picture panel starts under the lowest visible toolbar, ToolStrip5 when shown, else
        ' ToolStrip2. Its height is ScaleH less the bottom button panel, never below 1; ScaleH 890
        ' with a 40-high PanelUnder gives 850.
        Dim topY As Integer = ToolStrip2.Top + ToolStrip2.Height
        If ToolStrip5.Visible Then topY = ToolStrip5.Top + ToolStrip5.Height
        Dim backH As Integer = ScaleH - PanelUnder.Height
        If backH < 1 Then backH = 1
        BackPanel.SetBounds(0, topY, ScaleW, backH)

        With btnPanel2
            ' btnPanel2 is right-aligned in PanelUnder with a 4-pixel margin.
            .Left = PanelUnder.ClientRectangle.Width - .Width - 4
        End With

        SetPicButtons()

        ' The scroll bars and corner are hidden first; any showing of them is left to
        ' PicViewArrange for the new size.
        HScroll1.Visible = False
        VScroll1.Visible = False
        PanelCorner.Visible = False
        PicViewArrange()
        If FlagFormShown Then CommentInfoPictureShow()
    End Sub

    ''' <summary>
    ''' The small colour swatches under the fill, line and font colour buttons.
    ''' </summary>
    Private Sub SetPicButtons()
        With PicBrushButton2
            .Parent = Me
            ' Each swatch sits 3 pixels in from its split button's left edge with its bottom on
            ' the button's bottom edge, measured from the strip's top in form coordinates, which
            ' is why its Parent is the form. Colours come from TextBoxDrawStyle.
            .Left = ToolStrip2.Left + 塗りつぶしの色ToolStripSplitButton2.Bounds.Left + 3
            .Top = ToolStrip2.Top + 塗りつぶしの色ToolStripSplitButton2.Bounds.Height - .Height
            .BackColor = cAlbum2.ToColor(mObjectDraw.retColor(TextBoxDrawStyle.PanelBrushColorIndex))
            .BringToFront()
        End With
        With PicLineButton2
            .Parent = Me
            .Left = ToolStrip2.Left + 線の色ToolStripSplitButton2.Bounds.Left + 3
            .Top = ToolStrip2.Top + 線の色ToolStripSplitButton2.Bounds.Height - .Height
            .BackColor = cAlbum2.ToColor(mObjectDraw.retColor(TextBoxDrawStyle.PicLineColorIndex))
            .BringToFront()
        End With
        With PicFontButton2
            .Parent = Me
            .Left = ToolStrip2.Left + フォントの色ToolStripSplitButton2.Bounds.Left + 3
            .Top = ToolStrip2.Top + フォントの色ToolStripSplitButton2.Bounds.Height - .Height
            .BackColor = cAlbum2.ToColor(mObjectDraw.retColor(TextBoxDrawStyle.PicFontColorIndex))
            .BringToFront()
        End With
    End Sub

    Private Sub frmThumbNailPicEdit_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        If FlagFormLoad = False Then Exit Sub
        If FlagResize = True Then Exit Sub
        If Me.WindowState = FormWindowState.Minimized Then Exit Sub
        ' A window smaller than MinWidth or MinHeight keeps its previous layout.
        If Me.ClientRectangle.Width < MinWidth Or Me.ClientRectangle.Height < MinHeight Then Exit Sub
        Try
            ' While FlagResize is True any Resize raised by this layout returns at once; Finally
            ' clears it even if a step throws.
            FlagResize = True
            Dim SW, SH As Integer
            GetScaleWH(SW, SH)
            ControlArrange(SW, SH, True)
            ' The zoom step is kept: one step up, then down again lays the view out at it.
            SizeIndex += 1
            縮小描画()
            ' Only a normal window updates the stored client size, so a maximized one keeps its
            ' restored size.
            If Me.WindowState = FormWindowState.Normal Then
                OldScaleWidth = Me.ClientRectangle.Width
                OldScaleHeight = Me.ClientRectangle.Height
            End If
            OldWindowState = Me.WindowState
        Finally
            FlagResize = False
        End Try
    End Sub

#End Region

#Region "色パレットと線の太さ・スタイルのパネル"

    Private Sub lblBrushLoad()
        ' The tooltip names follow palette index 0 to 39, and ArrangeLabelColor reuses them by the
        ' same index, so this array must keep exactly 40 entries in that order.
        Dim names() As String = {"黒", "茶", "オリーブ", "濃い緑", "濃い青緑", "濃い青", "インディゴ", "80%灰色", _
                                 "濃い赤", "オレンジ", "濃い黄", "緑", "青緑", "青", "ブルーグレー", "50%灰色", _
                                 "赤", "薄いオレンジ", "ライム", "シーグリーン", "アクア", "薄い青", "紫", "40%灰色", _
                                 "ピンク", "ゴールド", "黄", "明るい緑", "水色", "スカイブルー", "プラム", "25%灰色", _
                                 "ローズ", "ベージュ", "薄い黄", "薄い緑", "薄い水色", "ペールブルー", "ラベンダー", "白"}
        For i As Integer = 0 To 39
            ' Each label's Tag holds its palette index for lblBrush_Click; no position or colour
            ' is set here.
            lblBrush(i) = New System.Windows.Forms.Label
            lblBrush(i).BorderStyle = BorderStyle.Fixed3D
            lblBrush(i).Tag = i
            PanelBrush.Controls.Add(lblBrush(i))
            AddHandler lblBrush(i).Click, AddressOf lblBrush_Click
            ToolTip1.SetToolTip(lblBrush(i), names(i))
        Next
    End Sub

    ''' <summary>
    ''' The colour labels of the font colour panel (shown with the selection frame of the colour
    ''' chosen).
    ''' </summary>
    Private Sub ArrangeLabelColor()
        ' Five rows of eight: label i = row * 8 + column, placed at 10 + column * 20, 15 + row *
        ' 20. Index 13 is row 1, column 5, at (110, 35), coloured by retColor(13).
        For sw As Integer = 0 To 4
            For lh As Integer = 0 To 7
                Dim i As Integer = sw * 8 + lh
                LabelColor(i) = New System.Windows.Forms.Label
                PanelFontColor.Controls.Add(LabelColor(i))
                With LabelColor(i)
                    .BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
                    .Left = 10 + lh * 20
                    .Top = 15 + sw * 20
                    .Width = 15
                    .Height = 15
                    .BackColor = cAlbum2.ToColor(mObjectDraw.retColor(i))
                    .Tag = i
                    .Visible = True
                End With
                ToolTip1.SetToolTip(LabelColor(i), ToolTip1.GetToolTip(lblBrush(i)))
            Next
        Next
        ' The width spans label 0 to label 7 plus 20 and the height reaches 10 below label 39:
        ' (150 + 15 - 10 + 20) = 175 by (95 + 15 + 10) = 120.
        PanelFontColor.Width = LabelColor(7).Left + LabelColor(7).Width - LabelColor(0).Left + 20
        PanelFontColor.Height = LabelColor(39).Top + LabelColor(39).Height + 10
    End Sub

    Private Sub MakePanelLineWeight()
        Dim LblHeight, PicHeight, PicLeft As Integer

        PanelLineWeight.Visible = False
        ' The designer controls are gathered into arrays so each array index equals its Tag; the
        ' handlers added below are removed again in ControlHandlerDispose.
        lblName(0) = lblName0 : lblName(1) = lblName1 : lblName(2) = lblName2 : lblName(3) = lblName3 : lblName(4) = lblName4
        lblName(5) = lblName5 : lblName(6) = lblName6 : lblName(7) = lblName7 : lblName(8) = lblName8 : lblName(9) = lblName9
        LineWeight(0) = LineWeight0 : LineWeight(1) = LineWeight1 : LineWeight(2) = LineWeight2 : LineWeight(3) = LineWeight3
        LineWeight(4) = LineWeight4 : LineWeight(5) = LineWeight5 : LineWeight(6) = LineWeight6 : LineWeight(7) = LineWeight7
        LineWeight(8) = LineWeight8 : LineWeight(9) = LineWeight9

        For lineNum As Integer = 0 To 9
            LineWeight(lineNum).Tag = lineNum
            lblName(lineNum).Tag = lineNum
            AddHandler LineWeight(lineNum).Click, AddressOf LineWeight_Click
            AddHandler LineWeight(lineNum).MouseMove, AddressOf LineWeight_MouseMove
        Next

        LblHeight = lblName(0).Height
        With LineWeight(0)
            .Left = 7 + lblName(0).Width + 5
            .Top = 10
            PicLeft = .Left
            PicHeight = .Height
        End With
        ' Rows are spaced PicHeight + 2 from top 10, and each name label is centred on its row:
        ' with PicHeight 20 and a 12-high label, row 3 sits at 76 and its label at 80.
        For lineNum As Integer = 0 To 9
            With LineWeight(lineNum)
                .Left = PicLeft
                .Top = 10 + (PicHeight + 2) * lineNum
            End With
            With lblName(lineNum)
                .Left = 7
                .Top = CInt(LineWeight(lineNum).Top + (PicHeight - LblHeight) / 2)
            End With
        Next
        PanelLineWeight.Width = LineWeight(0).Left + LineWeight(0).Width + 7
        PanelLineWeight.Height = LineWeight(9).Top + LineWeight(9).Height + 5
    End Sub

    Private Sub MakePanelPenStyle()
        Dim PicHeight As Integer
        PanelPenStyle.Visible = False
        ' PenStyle_MouseMove is attached here with Tag set to the button's index, which is how
        ' that handler learns which button is hovered.
        PenStyle(0) = PenStyle0 : PenStyle(1) = PenStyle1 : PenStyle(2) = PenStyle2 : PenStyle(3) = PenStyle3 : PenStyle(4) = PenStyle4
        For i As Integer = 0 To 4
            PenStyle(i).Tag = i
            AddHandler PenStyle(i).Click, AddressOf PenStyle_Click
            AddHandler PenStyle(i).MouseMove, AddressOf PenStyle_MouseMove
        Next
        PicHeight = PenStyle(0).Height
        ' The five buttons stack at left 7 with the same spacing as the line weights; the tooltips
        ' are set by index, so index order must match the order of the styles.
        For i As Integer = 0 To 4
            PenStyle(i).Left = 7
            PenStyle(i).Top = 10 + (PicHeight + 2) * i
        Next
        ToolTip1.SetToolTip(PenStyle(0), "実線")
        ToolTip1.SetToolTip(PenStyle(1), "丸点線")
        ToolTip1.SetToolTip(PenStyle(2), "角点線")
        ToolTip1.SetToolTip(PenStyle(3), "破線")
        ToolTip1.SetToolTip(PenStyle(4), "一点鎖線")
        PanelPenStyle.Width = PenStyle(4).Left + PenStyle(4).Width + 7
        PanelPenStyle.Height = PenStyle(4).Top + PenStyle(4).Height + 5
    End Sub

    Private Sub MakePoleWidth()
        Dim LblHeight, PicHeight, PicLeft As Integer
        PanelPoleWidth.Visible = False
        lblPoleWidthName(0) = lblPoleWidthName0 : lblPoleWidthName(1) = lblPoleWidthName1 : lblPoleWidthName(2) = lblPoleWidthName2
        lblPoleWidthName(3) = lblPoleWidthName3 : lblPoleWidthName(4) = lblPoleWidthName4 : lblPoleWidthName(5) = lblPoleWidthName5
        lblPoleWidthName(6) = lblPoleWidthName6
        PoleWidth(0) = PoleWidth0 : PoleWidth(1) = PoleWidth1 : PoleWidth(2) = PoleWidth2 : PoleWidth(3) = PoleWidth3
        PoleWidth(4) = PoleWidth4 : PoleWidth(5) = PoleWidth5 : PoleWidth(6) = PoleWidth6
        ' The same pattern as the line weight panel with seven rows; the panel ends 7 right of the
        ' buttons and 5 below row 6.
        For i As Integer = 0 To 6
            PoleWidth(i).Tag = i
            lblPoleWidthName(i).Tag = i
            AddHandler PoleWidth(i).Click, AddressOf PoleWidth_Click
            AddHandler PoleWidth(i).MouseMove, AddressOf PoleWidth_MouseMove
        Next
        LblHeight = lblPoleWidthName(0).Height
        With PoleWidth(0)
            .Left = 7 + lblPoleWidthName(0).Width + 5
            .Top = 10
            PicLeft = .Left
            PicHeight = .Height
        End With
        For i As Integer = 0 To 6
            PoleWidth(i).Left = PicLeft
            PoleWidth(i).Top = 10 + (PicHeight + 2) * i
            lblPoleWidthName(i).Left = 7
            lblPoleWidthName(i).Top = CInt(PoleWidth(i).Top + (PicHeight - LblHeight) / 2)
        Next
        PanelPoleWidth.Width = PoleWidth(0).Left + PoleWidth(0).Width + 7
        PanelPoleWidth.Height = PoleWidth(6).Top + PoleWidth(6).Height + 5
    End Sub

    ''' <summary>
    ''' The font name and size lists of the format toolbar.
    ''' </summary>
    Private Sub SetCombo()
        ' FlagCombo is True only while both lists are filled.
        FlagCombo = True
        mFontName.InitialSetComboFontName(ComboFontName2)
        mToolStripCombo.InitialSetComboFontSize(ComboFontSize2)
        FlagCombo = False
    End Sub

    ''' <summary>
    ''' Detaches the handlers added when the form was loaded and disposes the colour labels.
    ''' </summary>
    Private Sub ControlHandlerDispose()
        ' Only lblBrush and LabelColor are disposed and cleared, as the other arrays hold designer
        ' controls and lose only their handlers. LabelColor has no handler removed because none
        ' was added at load, and lblName is not touched.
        If lblBrush IsNot Nothing Then
            For i As Integer = 0 To lblBrush.Length - 1
                If lblBrush(i) IsNot Nothing Then
                    RemoveHandler lblBrush(i).Click, AddressOf lblBrush_Click
                    lblBrush(i).Dispose()
                    lblBrush(i) = Nothing
                End If
            Next
        End If
        If LabelColor IsNot Nothing Then
            For i As Integer = 0 To LabelColor.Length - 1
                If LabelColor(i) IsNot Nothing Then
                    LabelColor(i).Dispose()
                    LabelColor(i) = Nothing
                End If
            Next
        End If
        If LineWeight IsNot Nothing Then
            For i As Integer = 0 To LineWeight.Length - 1
                If LineWeight(i) IsNot Nothing Then
                    RemoveHandler LineWeight(i).Click, AddressOf LineWeight_Click
                    RemoveHandler LineWeight(i).MouseMove, AddressOf LineWeight_MouseMove
                End If
            Next
        End If
        If PenStyle IsNot Nothing Then
            For i As Integer = 0 To PenStyle.Length - 1
                If PenStyle(i) IsNot Nothing Then
                    RemoveHandler PenStyle(i).Click, AddressOf PenStyle_Click
                    RemoveHandler PenStyle(i).MouseMove, AddressOf PenStyle_MouseMove
                End If
            Next
        End If
        If PoleWidth IsNot Nothing Then
            For i As Integer = 0 To PoleWidth.Length - 1
                If PoleWidth(i) IsNot Nothing Then
                    RemoveHandler PoleWidth(i).Click, AddressOf PoleWidth_Click
                    RemoveHandler PoleWidth(i).MouseMove, AddressOf PoleWidth_MouseMove
                End If
            Next
        End If
    End Sub

#End Region

#Region "スクロールとホイール"

    Private Sub HScroll1_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles HScroll1.Scroll
        ' While FlagScroll is set the value is being set from code, and nothing is repainted.
        If FlagScroll = True Then Exit Sub
        ' Only these event types move the view; ThumbPosition, First and Last change nothing.
        ' OldHScrollValue is updated only after CommentInfoPictureShow has run.
        Select Case e.Type
            Case ScrollEventType.ThumbTrack, ScrollEventType.EndScroll, ScrollEventType.SmallIncrement, _
                 ScrollEventType.SmallDecrement, ScrollEventType.LargeIncrement, ScrollEventType.LargeDecrement
                HScrollValue = e.NewValue
                CommentInfoPictureShow()
                OldHScrollValue = HScrollValue
        End Select
    End Sub

    Private Sub VScroll1_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles VScroll1.Scroll
        If FlagScroll = True Then Exit Sub
        ' Same rule as the horizontal bar, on VScrollvalue and OldVScrollValue.
        Select Case e.Type
            Case ScrollEventType.ThumbTrack, ScrollEventType.EndScroll, ScrollEventType.SmallIncrement, _
                 ScrollEventType.SmallDecrement, ScrollEventType.LargeIncrement, ScrollEventType.LargeDecrement
                VScrollvalue = e.NewValue
                CommentInfoPictureShow()
                OldVScrollValue = VScrollvalue
        End Select
    End Sub

    ''' <summary>
    ''' The wheel on the picture zooms it as the main window's thumbnail wheel setting says
    ''' (the Ctrl wheel always zooms).
    ''' </summary>
    Private Sub PicView_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PicView.MouseWheel
        Dim MouseDirection As Single = e.Delta
        ' Without Ctrl the wheel zooms only when m_ThumbNailWheel is MM_PicScale; otherwise the
        ' event is left alone.
        If (Control.ModifierKeys And Keys.Control) = 0 AndAlso cPublicVar.m_ThumbNailWheel <> cPublicVar.EnumWheelKind.MM_PicScale Then
            Exit Sub
        End If
        ' With the direction flag False the sign flips: a Delta of +120 becomes -120 and calls
        ' 拡大描画 instead of 縮小描画. The status bar is refreshed after either.
        If cPublicVar.m_FlagPicScaleWheelDirection = False Then MouseDirection = -MouseDirection
        If MouseDirection > 0 Then
            縮小描画()
        Else
            拡大描画()
        End If
        StatusBarPicInfoShow()
    End Sub

#End Region

End Class
End Namespace

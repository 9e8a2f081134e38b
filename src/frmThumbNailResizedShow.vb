Namespace FreePhotomasterPro.NET
Public Class frmThumbNailResizedShow
    ''' <summary>
    ''' Shared, so these outlive one form instance: FormClosing and ResizeEnd store the bounds and
    ''' state, and Load restores them once FlagThumbNailResizedShowOnceLoad is True.
    ''' </summary>
    Private Shared ThumbNailResizedShowLeft As Integer
    Private Shared ThumbNailResizedShowTop As Integer
    Private Shared ThumbNailResizedShowWidth As Integer
    Private Shared ThumbNailResizedShowHeight As Integer
    Private Shared ThumbNailResizedShowWindowState As FormWindowState
    ''' <summary>
    ''' Client size recorded at the end of each Normal-state resize; Resize lays the panes out with
    ''' it when the window goes from Maximized back to Normal.
    ''' </summary>
    Private Shared OldScaleWidth As Integer
    Private Shared OldScaleHeight As Integer
    ''' <summary>
    ''' False until the first Load finishes; while it is False, Load centres the form over its owner
    ''' at a default size instead of restoring saved bounds.
    ''' </summary>
    Private Shared FlagThumbNailResizedShowOnceLoad As Boolean
    ''' <summary>
    ''' Window state at the end of the previous Resize, used to spot the Maximized-to-Normal
    ''' transition.
    ''' </summary>
    Private OldWindowState As FormWindowState
    ''' <summary>
    ''' Set True while Load changes bounds and WindowState, so the Resize handler ignores the events
    ''' those changes raise.
    ''' </summary>
    Private FlagResize As Boolean
    ''' <summary>
    ''' GDI bitmap handle of the source image held as Integer; 0 means no image. It is passed to
    ''' DeleteObject before being overwritten and when the form closes.
    ''' </summary>
    Private hBitmapBefore As Integer
    ''' <summary>
    ''' Offset, in scaled-image pixels, of the top-left corner of the visible part of the source
    ''' image; kept between 0 and HMaxValueBefore and copied into the After offsets on every pan.
    ''' </summary>
    Private HScrollValueBefore As Single
    Private VScrollvalueBefore As Single
    ''' <summary>
    ''' Largest allowed scroll offset, set to the scaled size minus the pane size whenever the
    ''' scaled image overflows the pane on that axis.
    ''' </summary>
    Private HMaxValueBefore As Integer
    Private VMaxValueBefore As Integer
    ''' <summary>
    ''' Scroll offsets as they stood after the last redraw; the drag, timer and zoom code write them
    ''' back after each update.
    ''' </summary>
    Private OldVScrollValueBefore As Single
    Private OldHScrollValueBefore As Single
    ''' <summary>
    ''' Pixel size of the source bitmap as ReadFile reports it; 0 after a failed read on the After
    ''' side.
    ''' </summary>
    Private bWBefore As Integer
    Private bHBefore As Integer
    ''' <summary>
    ''' Client size of BackPanel2, the limit the scaled source image is compared against for
    ''' overflow and scrolling; refreshed after every layout.
    ''' </summary>
    Private MaxPictWBefore As Integer
    Private MaxPictHBefore As Integer
    ''' <summary>
    ''' Size of the whole source image at the current zoom step, before any cropping to the pane.
    ''' </summary>
    Private PictWBefore As Integer
    Private PictHBefore As Integer
    ''' <summary>
    ''' Destination rectangle inside the pane: when the scaled image overflows an axis, left or top
    ''' is 0 and width or height is the pane size; otherwise the image is centred and drawn at its
    ''' scaled size.
    ''' </summary>
    Private PicLeftBefore As Integer
    Private PicTopBefore As Integer
    Private PicWidthBefore As Integer
    Private PicHeightBefore As Integer
    ''' <summary>
    ''' Per-axis permission for left-button panning, read by MouseMove and cleared on MouseUp.
    ''' </summary>
    Private FlagPicMoveXBefore As Boolean
    Private FlagPicMoveYBefore As Boolean
    ''' <summary>
    ''' Per-axis middle-button auto-scroll switches; while one is set, MouseMove stores a speed in
    ''' MiddleHshift/MiddleVshift and the timer tick applies it.
    ''' </summary>
    Private FlagMiddleMoveXBefore As Boolean
    Private FlagMiddleMoveYBefore As Boolean
    ''' <summary>
    ''' Auto-scroll speed in pixels per tick, 1.5 times the pointer's distance from
    ''' MiddleMouseDownX/Y.
    ''' </summary>
    Private MiddleHshiftBefore As Integer
    Private MiddleVshiftBefore As Integer
    Private MiddleMouseDownXBefore As Integer
    Private MiddleMouseDownYBefore As Integer
    ''' <summary>
    ''' Pointer position at the previous left-drag MouseMove, so each move scrolls by the increment
    ''' since then.
    ''' </summary>
    Private OldXBefore As Single
    Private OldYBefore As Single
    ''' <summary>
    ''' Tracks whether PictBefore has focus, so MouseMove calls Focus only when it is needed.
    ''' </summary>
    Private FlagPictBeforeHasFocus As Boolean = False
    ''' <summary>
    ''' The After fields below mirror the Before fields one for one, for the resized image in
    ''' PictAfter and BackPanel3.
    ''' </summary>
    Private hBitmapAfter As Integer
    Private HScrollValueAfter As Single
    Private VScrollvalueAfter As Single
    Private HMaxValueAfter As Integer
    Private VMaxValueAfter As Integer
    Private OldVScrollValueAfter As Single
    Private OldHScrollValueAfter As Single
    Private bWAfter As Integer
    Private bHAfter As Integer
    Private MaxPictWAfter As Integer
    Private MaxPictHAfter As Integer
    Private PictWAfter As Integer
    Private PictHAfter As Integer
    Private PicLeftAfter As Integer
    Private PicTopAfter As Integer
    Private PicWidthAfter As Integer
    Private PicHeightAfter As Integer
    Private FlagPicMoveXAfter As Boolean
    Private FlagPicMoveYAfter As Boolean
    Private FlagMiddleMoveXAfter As Boolean
    Private FlagMiddleMoveYAfter As Boolean
    Private MiddleHshiftAfter As Integer
    Private MiddleVshiftAfter As Integer
    Private MiddleMouseDownXAfter As Integer
    Private MiddleMouseDownYAfter As Integer
    Private OldXAfter As Single
    Private OldYAfter As Single
    Private FlagPictAfterHasFocus As Boolean = False
    ''' <summary>
    ''' Fractional size change per zoom step, 0.15 by default; FixChangeSizeRate may replace it so
    ''' that exactly Nmin steps down fit the source into the pane.
    ''' </summary>
    Private ChangeSizeRate As Single
    ''' <summary>
    ''' Zoom step shared by both panes: a positive value scales by (1 + ChangeSizeRate) ^ Index, a
    ''' negative one by (1 - ChangeSizeRate) ^ -Index; the zoom code keeps it between -Nmin and
    ''' Nmax.
    ''' </summary>
    Private Index As Integer
    ''' <summary>
    ''' Nmin is the number of steps down from 100% that fits the source into the pane, and Nmax is
    ''' the fixed upper step set in FixChangeSizeRate.
    ''' </summary>
    Private Nmin As Integer
    Private Nmax As Integer
    ''' <summary>
    ''' Cursor image and rectangle drawn over a pane while middle-button auto-scroll runs; MouseUp
    ''' disposes the cursor and empties the rectangle.
    ''' </summary>
    Private NoMove2DCursorBefore As Cursor = Nothing
    Private NoMoveRectangleBefore As Rectangle = Rectangle.Empty
    Private NoMove2DCursorAfter As Cursor = Nothing
    Private NoMoveRectangleAfter As Rectangle = Rectangle.Empty
    ''' <summary>
    ''' While True, all three Paint handlers return without drawing, so nothing paints from handles
    ''' that are being deleted or replaced.
    ''' </summary>
    Private FlagPaint As Boolean = False
    ''' <summary>
    ''' False until Shown has loaded the first picture; it makes Resize do nothing, and makes
    ''' PictureShow fit the whole image instead of keeping the zoom and centring.
    ''' </summary>
    Private FlagFormShown As Boolean = False
    ''' <summary>
    ''' Rectangle drawn in red on PictAll and dragged there to pan both panes; emptied when a
    ''' picture fails to load or the form closes.
    ''' </summary>
    Private RedRect As Rectangle
    Private FlagRedRectMove As Boolean = False
    ''' <summary>
    ''' Last pointer position over PictAll, updated on every move, so red-rectangle drags move by
    ''' increments.
    ''' </summary>
    Private OldX As Single
    Private OldY As Single
    ''' <summary>
    ''' One-based position of the shown file in cPublicVar.m_ResizeFiles; the array index is
    ''' emPicNum - 1.
    ''' </summary>
    Dim emPicNum As Integer = 1
    ''' <summary>
    ''' True while the code itself writes txtPicNum; the Enter handling in txtPicNum_KeyPress does
    ''' nothing while it is set.
    ''' </summary>
    Dim FlagText As Boolean = False
    ''' <summary>
    ''' Load sets ResizeKind to MM_Album when the owner form is named "frmResizeSetting", otherwise
    ''' to MM_ThumbNail.
    ''' </summary>
    Public Enum EnumResizeKind
        MM_Album = 0
        MM_ThumbNail = 1
    End Enum
    Public ResizeKind As EnumResizeKind

    ''' <summary>
    ''' The two MouseDown handlers are attached with AddHandler here because they are not declared
    ''' with Handles.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        AddHandler PictBefore.MouseDown, AddressOf PictBefore_MouseDown
        AddHandler PictAfter.MouseDown, AddressOf PictAfter_MouseDown
    End Sub

    ''' <summary>
    ''' Deletes both bitmaps with painting held off before closing, so no Paint can use a freed
    ''' handle; FormClosing then finds both handles at 0 and skips them.
    ''' </summary>
    Private Sub btnClose_Click(ByVal sender As Object, _
                              ByVal e As System.EventArgs) Handles btnClose.Click
        FlagPaint = True
        If hBitmapBefore Then
            cAPIFunctions.DeleteObject(hBitmapBefore)
            hBitmapBefore = 0
        End If
        If hBitmapAfter Then
            cAPIFunctions.DeleteObject(hBitmapAfter)
            hBitmapAfter = 0
        End If
        cAlbum1.DoOpacity(Me)
        Me.Close()
    End Sub

    ''' <summary>
    ''' Leaves the form in Normal state after closing if it was minimized, so the next display does
    ''' not start minimized.
    ''' </summary>
    Private Sub frmThumbNailResizedShow_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        If Me.WindowState = FormWindowState.Minimized Then Me.WindowState = FormWindowState.Normal
    End Sub

    ''' <summary>
    ''' Frees the bitmaps, clears the overview rectangle and stores the window placement for the
    ''' next instance.
    ''' </summary>
    Private Sub frmThumbNailResizedShow_FormClosing(ByVal sender As Object, _
                                          ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        FlagPaint = True
        If hBitmapBefore Then
            cAPIFunctions.DeleteObject(hBitmapBefore)
            hBitmapBefore = 0
        End If
        If hBitmapAfter Then
            cAPIFunctions.DeleteObject(hBitmapAfter)
            hBitmapAfter = 0
        End If
        If RedRect <> Rectangle.Empty Then
            RedRect = Rectangle.Empty
        End If
        ' Restoring from Minimized first makes Left and Top the real window position rather than
        ' the minimized placement.
        If Me.WindowState = FormWindowState.Minimized Then Me.WindowState = FormWindowState.Normal
        ThumbNailResizedShowWindowState = Me.WindowState
        ThumbNailResizedShowLeft = Me.Left
        ThumbNailResizedShowTop = Me.Top
        ' Width and height are kept only when not maximized, so a maximized size never overwrites
        ' the size used for the next Normal opening.
        If ThumbNailResizedShowWindowState <> FormWindowState.Maximized Then
            ThumbNailResizedShowWidth = Me.Width
            ThumbNailResizedShowHeight = Me.Height
        End If
        cAlbum1.DoOpacity(Me)
    End Sub

    ''' <summary>
    ''' Returns the parent folder of the current file with a trailing path separator appended when
    ''' it lacks one.
    ''' </summary>
    Private Function GetFolderPath() As String
        Dim strFolderPath As String = ""
        strFolderPath = cDrawPicture.GetParentFolderPath(cPublicVar.m_ResizeFiles(emPicNum - 1))
        If strFolderPath.Substring(strFolderPath.Length - 1, 1) <> cPublicVar.m_strPathSeparatorChar Then
            strFolderPath = strFolderPath & cPublicVar.m_strPathSeparatorChar
        End If
        Return strFolderPath
    End Function

    Private Sub frmThumbNailResizedShow_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Leave
    End Sub

    ''' <summary>
    ''' Resets zoom, pan and focus state, fills the setting labels, places the window, then lays out
    ''' the panes and records their sizes before Shown loads the first picture.
    ''' </summary>
    Private Sub frmThumbNailResizedShow_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Opacity = 100

        ' Labels are cleared first so that no text from a previous run shows if
        ' ShowResizeCondition leaves one empty.
        ResetResizeCondition()
        FlagPaint = True
        ' Starting step; FixChangeSizeRate recomputes it once a bitmap is loaded.
        ChangeSizeRate = 0.15!
        Index = 0
        FlagPicMoveXBefore = False
        FlagPicMoveYBefore = False
        FlagPicMoveXAfter = False
        FlagPicMoveYAfter = False
        FlagPictBeforeHasFocus = False
        FlagPictAfterHasFocus = False
        FlagFormShown = False
        FlagText = False
        FlagRedRectMove = False
        emPicNum = 1

        ' PanelWaiting is parented to the form and hidden; ShowPanelWaiting later shows it over
        ' BackPanel2 while a picture loads.
        Me.PanelWaiting.Parent = Me
        Me.PanelWaiting.Visible = False

        Me.lblFolderPath.Text = GetFolderPath()
        ShowResizeCondition()
        ' Holds off the Resize handler while SetBounds and WindowState below raise resize events.
        FlagResize = True
        Dim DPIRate As Single = cDrawPicture.GetDPIAdjustRatio()
        ' First opening: width 1100 scaled by the DPI ratio and a height from
        ' GetFormValidInitialHeight; if that height is the minimum, the width drops to the minimum
        ' as well.
        If FlagThumbNailResizedShowOnceLoad = False Then
            ThumbNailResizedShowWindowState = FormWindowState.Normal
            ThumbNailResizedShowWidth = CInt(1100 * DPIRate)
            ThumbNailResizedShowHeight = cDrawPicture.GetFormValidInitialHeight(Me)
            If ThumbNailResizedShowHeight = Me.MinimumSize.Height Then
                ThumbNailResizedShowWidth = Me.MinimumSize.Width
            End If
            ' Centres the form over its owner: for an owner at Left 100 with Width 1400 and a form
            ' 1100 wide, the left edge is 100 + 300 / 2 = 250.
            Me.SetBounds(Me.Owner.Left + (Me.Owner.Width - ThumbNailResizedShowWidth) / 2, _
                         Me.Owner.Top + (Me.Owner.Height - ThumbNailResizedShowHeight) / 2, _
                         ThumbNailResizedShowWidth, ThumbNailResizedShowHeight)
            OldScaleWidth = Me.ClientRectangle.Width
            OldScaleHeight = Me.ClientRectangle.Height
            Me.WindowState = ThumbNailResizedShowWindowState
        ElseIf ThumbNailResizedShowWindowState = FormWindowState.Normal Or ThumbNailResizedShowWindowState = FormWindowState.Minimized Then
            Me.SetBounds(ThumbNailResizedShowLeft, ThumbNailResizedShowTop, ThumbNailResizedShowWidth, ThumbNailResizedShowHeight)
            Me.WindowState = FormWindowState.Normal
            OldScaleWidth = Me.ClientRectangle.Width
            OldScaleHeight = Me.ClientRectangle.Height
        ElseIf ThumbNailResizedShowWindowState = FormWindowState.Maximized Then
            Me.Location = New Point(ThumbNailResizedShowLeft, ThumbNailResizedShowTop)
            Me.WindowState = ThumbNailResizedShowWindowState
        End If

        FlagResize = False
        FlagThumbNailResizedShowOnceLoad = True

        ' Layout has to run before the pane sizes are read, since it sets BackPanel2 and
        ' BackPanel3 to their final size.
        Me.ArrangeThumbNailResizedShow(Me.ClientRectangle.Width, Me.ClientRectangle.Height)

        MaxPictWBefore = Me.BackPanel2.ClientRectangle.Width
        MaxPictHBefore = Me.BackPanel2.ClientRectangle.Height
        MaxPictWAfter = Me.BackPanel3.ClientRectangle.Width
        MaxPictHAfter = Me.BackPanel3.ClientRectangle.Height

        ' Reads the owner's Name, so the form has to be shown with an owner, which the
        ' first-opening SetBounds also requires.
        If Me.Owner.Name = "frmResizeSetting" Then
            ResizeKind = EnumResizeKind.MM_Album
        Else
            ResizeKind = EnumResizeKind.MM_ThumbNail
        End If

    End Sub

    ''' <summary>
    ''' Empties the size and compression labels and the before/after detail lines.
    ''' </summary>
    Private Sub ResetResizeCondition()
        Me.lblPicSize.Text = String.Empty
        Me.lblCompVal.Text = String.Empty
        Me.lblPanoramaSize.Text = String.Empty
        Me.lblPanoramaCompVal.Text = String.Empty
        Me.lblResizeBefore.Text = String.Empty
        Me.lblResizeAfter.Text = String.Empty
    End Sub

    ''' <summary>
    ''' Fills the labels from cPublicVar.m_CommonUnitedResizeSetting, once for the normal-photo
    ''' setting and once for the panorama setting, and decides which controls are visible.
    ''' </summary>
    Private Sub ShowResizeCondition()

        ' The picture settings button is shown in thumbnail display mode, or in other modes when
        ' the album resize method is not MM_Auto.
        If cPublicVar.m_CommonUnitedResizeSetting.FlagDisplayPic = cPublicVar.DisplayPic.MM_Thumbnail Then
            Me.btnPicResizeSetting.Visible = True
        Else
            If cPublicVar.m_AlbumResizeAuto_UserSetting = cPublicVar.EnumAlbumResizeMethod.MM_Auto Then
                Me.btnPicResizeSetting.Visible = False
            Else
                Me.btnPicResizeSetting.Visible = True
            End If
        End If

        ' The panorama group box is shown only when a panorama setting is enabled.
        If cPublicVar.m_CommonUnitedResizeSetting.FlagPanoramaSetting = False Then
            Me.GroupBox2.Visible = False
        Else
            Me.GroupBox2.Visible = True
        End If

        ' OptionIndex 0 shows the unchanged-size text, 10 shows a percentage of (20 -
        ' IntRatioIndex) * 5, and any other value shows the fixed bW × bH size.
        If cPublicVar.m_CommonUnitedResizeSetting.PicResizeSetting.OptionIndex = 0 Then
            Me.lblPicSize.Text = "元サイズ(変更なし)"
        ElseIf cPublicVar.m_CommonUnitedResizeSetting.PicResizeSetting.OptionIndex = 10 Then
            ' For example, IntRatioIndex 6 gives (20 - 6) * 5 = 70 percent.
            Me.lblPicSize.Text = "元サイズの" & ((20 - cPublicVar.m_CommonUnitedResizeSetting.PicResizeSetting.IntRatioIndex) * 5).ToString & "%"
        Else
            Me.lblPicSize.Text = cPublicVar.m_CommonUnitedResizeSetting.PicResizeSetting.bW.ToString & "×" & cPublicVar.m_CommonUnitedResizeSetting.PicResizeSetting.bH.ToString
        End If
        Me.lblPicSize.Refresh()
        'リサイズ後サイズ変更後の容量表示テキスト
        Me.lblCompVal.Visible = True
        Me.lblCompUnit.Visible = True
        ' MM_None hides the value and unit labels, MM_SaveQuality shows SaveQuality with "%", and
        ' any other type shows SaveFileSize with "KB".
        If cPublicVar.m_CommonUnitedResizeSetting.PicResizeSetting.SelectFileSizeType = cPublicVar.EnumResizedFileSizeType.MM_None Then
            Me.lblComp.Text = "②保存容量・品質指定なし"
            Me.lblCompVal.Visible = False
            Me.lblCompUnit.Visible = False
        ElseIf cPublicVar.m_CommonUnitedResizeSetting.PicResizeSetting.SelectFileSizeType = cPublicVar.EnumResizedFileSizeType.MM_SaveQuality Then
            Me.lblComp.Text = "②保存品質指定"
            Me.lblCompVal.Text = cPublicVar.m_CommonUnitedResizeSetting.PicResizeSetting.SaveQuality.ToString()
            Me.lblCompUnit.Text = "%"
        Else
            Me.lblComp.Text = "②保存容量指定"
            Me.lblCompVal.Text = cPublicVar.m_CommonUnitedResizeSetting.PicResizeSetting.SaveFileSize.ToString()
            Me.lblCompUnit.Text = "KB"
        End If
        ' Refresh repaints each label at once rather than waiting for the message loop.
        Me.lblComp.Refresh() : Me.lblCompVal.Refresh() : Me.lblCompUnit.Refresh()

        ' Same rules as above, applied to the panorama setting and its own labels.
        If cPublicVar.m_CommonUnitedResizeSetting.PanoramaResizeSetting.OptionIndex = 0 Then
            Me.lblPanoramaSize.Text = "元サイズ(変更なし)"
        ElseIf cPublicVar.m_CommonUnitedResizeSetting.PanoramaResizeSetting.OptionIndex = 10 Then
            Me.lblPanoramaSize.Text = "元サイズの" & ((20 - cPublicVar.m_CommonUnitedResizeSetting.PanoramaResizeSetting.IntRatioIndex) * 5).ToString & "%"
        Else
            Me.lblPanoramaSize.Text = cPublicVar.m_CommonUnitedResizeSetting.PanoramaResizeSetting.bW.ToString & "×" & cPublicVar.m_CommonUnitedResizeSetting.PanoramaResizeSetting.bH.ToString
        End If
        Me.lblPanoramaSize.Refresh()

        Me.lblPanoramaCompVal.Visible = True
        Me.lblPanoramaCompUnit.Visible = True
        ' The value and unit labels are made visible again above, so a switch away from MM_None
        ' shows them once more.
        If cPublicVar.m_CommonUnitedResizeSetting.PanoramaResizeSetting.SelectFileSizeType = cPublicVar.EnumResizedFileSizeType.MM_None Then
            Me.lblPanoramaComp.Text = "②保存容量・品質指定なし"
            Me.lblPanoramaCompVal.Visible = False
            Me.lblPanoramaCompUnit.Visible = False
        ElseIf cPublicVar.m_CommonUnitedResizeSetting.PanoramaResizeSetting.SelectFileSizeType = cPublicVar.EnumResizedFileSizeType.MM_SaveQuality Then
            Me.lblPanoramaComp.Text = "②保存品質指定"
            Me.lblPanoramaCompVal.Text = cPublicVar.m_CommonUnitedResizeSetting.PanoramaResizeSetting.SaveQuality.ToString()
            Me.lblPanoramaCompUnit.Text = "%"
        Else
            Me.lblPanoramaComp.Text = "②保存容量指定"
            Me.lblPanoramaCompVal.Text = cPublicVar.m_CommonUnitedResizeSetting.PanoramaResizeSetting.SaveFileSize.ToString()
            Me.lblPanoramaCompUnit.Text = "KB"
        End If
        Me.lblPanoramaComp.Refresh() : Me.lblPanoramaCompVal.Refresh() : Me.lblPanoramaCompUnit.Refresh()

    End Sub

    ''' <summary>
    ''' Re-lays out the panes after a size change, recomputes the zoom step and minimum, keeps Index
    ''' at or above -Nmin, and redraws both panes centred at the current zoom.
    ''' </summary>
    Private Sub frmThumbNailResizedShow_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Any run-time error in this handler is skipped and execution continues with the next
        ' statement.
        On Error Resume Next
        ' The guards skip minimized windows, the resizes Load makes itself, and any resize before
        ' the first picture is loaded.
        If Me.WindowState = FormWindowState.Minimized Then Exit Sub
        If FlagResize = True Then Exit Sub
        If FlagFormShown = False Then Exit Sub
        If Me.WindowState = FormWindowState.Minimized Then Exit Sub

        cAlbum1.CheckOldScaleWidthAndOldScaleHeight(OldScaleWidth, OldScaleHeight)

        Dim emScaleWidth As Integer, emScaleHeight As Integer
        ' Going from Maximized back to Normal, the layout uses the client size saved at the last
        ' Normal resize instead of the current ClientRectangle.
        If OldWindowState = FormWindowState.Maximized And Me.WindowState = FormWindowState.Normal Then
            emScaleWidth = OldScaleWidth
            emScaleHeight = OldScaleHeight
        Else
            emScaleWidth = Me.ClientRectangle.Width
            emScaleHeight = Me.ClientRectangle.Height
        End If

        ArrangeThumbNailResizedShow(emScaleWidth, emScaleHeight)

        ' Pane sizes may have changed, so Nmin and ChangeSizeRate are recomputed before the
        ' redraw.
        FixChangeSizeRate()

        ' After the pane shrinks or grows, Index is raised to -Nmin if it fell below, so the view
        ' is never smaller than fit-to-pane.
        If Index < -1 * Nmin Then
            Index = -1 * Nmin
        End If

        縮小描画Before(False, True)
        縮小描画After(False, True)

        SetRedRect()
        Me.PictAll.Refresh()

        ' Only Normal-state sizes are stored, which keeps the Maximized-to-Normal branch above
        ' working.
        OldWindowState = Me.WindowState
        If Me.WindowState = FormWindowState.Normal Then
            OldScaleWidth = Me.ClientRectangle.Width
            OldScaleHeight = Me.ClientRectangle.Height
        End If

    End Sub

    ''' <summary>
    ''' Places the two image panes side by side at 4:3 with PictArrow between them, then aligns
    ''' labels, buttons and the waiting panel to them and records the new pane sizes.
    ''' </summary>
    Private Sub ArrangeThumbNailResizedShow(ByVal emScaleWidth As Integer, ByVal emScaleHeight As Integer)

        Dim LeftStart As Integer = 15
        Dim VPictHeight As Integer

        ' Each pane takes half of the width left after two 15-pixel margins, the arrow and a
        ' 2-pixel gap: client width 1100 with a 40-pixel arrow gives (1100 - 30 - 40 - 2) / 2 =
        ' 514 wide and CInt(385.5) = 386 high.
        Dim HPictWidth As Integer = CInt((emScaleWidth - LeftStart * 2 - Me.PictArrow.Width - 2) / 2)
        VPictHeight = CInt(HPictWidth * 3 / 4)

        ' If the panes plus the labels, close button and gaps below would overflow the height, the
        ' height is taken from the space left, the width is derived as 4:3, and the left margin is
        ' widened to centre the pair.
        If BackPanel2.Top + VPictHeight + 5 + lblResizeBefore.Height + 5 + Me.btnClose.Height + 10 > emScaleHeight Then
            ' For example, height 500, pane top 60, label 20 and button 30 need 516 > 500, so the
            ' height becomes 500 - 130 = 370, the width CInt(493.3) = 493 and the left margin
            ' (1100 - 986 - 40 - 2) / 2 = 36.
            VPictHeight = emScaleHeight - (BackPanel2.Top + 5 + lblResizeBefore.Height + 5 + Me.btnClose.Height + 10)
            HPictWidth = CInt(VPictHeight * 4 / 3)
            LeftStart = CInt((emScaleWidth - 2 * HPictWidth - Me.PictArrow.Width - 2) / 2)
        End If

        ' BackPanel3 starts right after the arrow plus a 2-pixel gap, and the arrow is centred
        ' vertically on BackPanel2.
        Me.BackPanel2.SetBounds(LeftStart, Me.BackPanel2.Top, HPictWidth, VPictHeight)
        Me.BackPanel3.SetBounds(Me.BackPanel2.Left + Me.BackPanel2.Width + Me.PictArrow.Width + 2, Me.BackPanel2.Top, HPictWidth, VPictHeight)
        Me.PictArrow.SetBounds(Me.BackPanel2.Left + Me.BackPanel2.Width + 2, Me.BackPanel2.Top + (Me.BackPanel2.Height - Me.PictArrow.Height) / 2, Me.PictArrow.Width, Me.PictArrow.Height)

        Me.lblPhotoTypeBefore.Left = Me.BackPanel2.Left
        Me.lblPhotoTypeBefore.Top = Me.BackPanel2.Top - Me.lblPhotoTypeBefore.Height
        ' Label4 and Label6 are centred together above BackPanel2 as one line.
        Me.Label4.Left = Me.BackPanel2.Left + (Me.BackPanel2.Width - Me.Label4.Width - Me.Label6.Width) / 2
        Me.Label4.Top = Me.BackPanel2.Top - Me.Label4.Height
        Me.Label6.Left = Me.Label4.Left + Me.Label4.Width
        Me.Label6.Top = Me.BackPanel2.Top - Me.Label6.Height
        Me.lblResizeBefore.Left = Me.BackPanel2.Left
        Me.lblResizeBefore.Top = Me.BackPanel2.Top + Me.BackPanel2.Height + 5
        Me.lblResizeBefore.Width = Me.BackPanel2.Width
        Me.lblZoomBefore.Left = Me.BackPanel2.Left + Me.BackPanel2.Width - Me.lblZoomBefore.Width

        Me.lblPhotoTypeAfter.Left = Me.BackPanel3.Left
        Me.lblPhotoTypeAfter.Top = Me.BackPanel3.Top - Me.lblPhotoTypeAfter.Height
        Me.Label5.Left = Me.BackPanel3.Left + (Me.BackPanel3.Width - Me.Label5.Width) / 2
        Me.Label5.Top = Me.BackPanel3.Top - Me.Label5.Height
        Me.lblResizeAfter.Left = Me.BackPanel3.Left
        Me.lblResizeAfter.Top = Me.BackPanel3.Top + Me.BackPanel3.Height + 5
        Me.lblResizeAfter.Width = Me.BackPanel3.Width
        Me.lblZoomAfter.Left = Me.BackPanel3.Left + Me.BackPanel3.Width - Me.lblZoomAfter.Width
        ' Panel1 is centred across the whole client width, not under a pane.
        Me.Panel1.Left = (emScaleWidth - Me.Panel1.Width) / 2
        Me.btnClose.Left = Me.BackPanel3.Left + Me.BackPanel3.Width - Me.btnClose.Width
        ' The close button sits 10 pixels above the bottom unless that would overlap the After
        ' label; it then goes 5 pixels below that label.
        If emScaleHeight - Me.btnClose.Height - 10 >= Me.lblResizeAfter.Top + Me.lblResizeAfter.Height Then
            Me.btnClose.Top = emScaleHeight - Me.btnClose.Height - 10
        Else
            Me.btnClose.Top = Me.lblResizeAfter.Top + Me.lblResizeAfter.Height + 5
        End If

        ' Pane limits are refreshed on every layout so that later zoom and scroll clamping use the
        ' new sizes.
        MaxPictWBefore = Me.BackPanel2.ClientRectangle.Width
        MaxPictHBefore = Me.BackPanel2.ClientRectangle.Height
        MaxPictWAfter = Me.BackPanel3.ClientRectangle.Width
        MaxPictHAfter = Me.BackPanel3.ClientRectangle.Height

    End Sub

    ''' <summary>
    ''' Saves the bounds after the user finishes moving or resizing, so a later opening restores
    ''' them even if the form closes while maximized.
    ''' </summary>
    Private Sub frmThumbNailResizedShow_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
        ThumbNailResizedShowLeft = Me.Left
        ThumbNailResizedShowTop = Me.Top
        ThumbNailResizedShowWidth = Me.Width
        ThumbNailResizedShowHeight = Me.Height
    End Sub

    ''' <summary>
    ''' Loads the first picture only after the form is on screen.
    ''' </summary>
    Private Sub frmThumbNailResizedShow_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Paints the form first so the window is visible before the first picture is read and
        ' resized.
        Me.Refresh()
        ' Uses element 0 directly, which matches emPicNum = 1 as set in Load.
        PictureShow(cPublicVar.m_ResizeFiles(0))
        ' Set after the first picture so that PictureShow fits the whole image and Resize events
        ' are ignored during that first load.
        FlagFormShown = True
    End Sub

    ''' <summary>
    ''' Both group boxes are drawn with the same 3D style helper.
    ''' </summary>
    Private Sub GroupBox1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles GroupBox1.Paint
        cAlbum1.GroupBoxDraw3DStyle(GroupBox1, e.Graphics)
    End Sub

    Private Sub GroupBox2_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles GroupBox2.Paint
        cAlbum1.GroupBoxDraw3DStyle(GroupBox2, e.Graphics)
    End Sub

    ''' <summary>
    ''' Loads the source file, builds and reads a resized copy, fills the number, name, size and
    ''' type labels, then recomputes the zoom and redraws all three views; it handles a failed
    ''' source read and a failed resize separately.
    ''' </summary>
    Private Sub PictureShow(ByVal strFilePath As String)
        Dim flag As Boolean, filesizeR As Single, filesize As Single, resizedratio As Single
        Dim strOriginalSizeAndSize As String, strResizedSizeAndSize As String
        Dim strFolderPath As String, strResizedFilePath As String, strFileName As String
        Dim emResizeMode As cThumbNailResize.EnumPhotoType

        Try
            ' Painting stays off until the new bitmaps and sizes are in place; every exit path
            ' below sets FlagPaint back to False.
            FlagPaint = True
            Me.lblFolderPath.Text = GetFolderPath()
            Call ShowPanelWaiting()

            ' The previous handle is deleted before ReadFile overwrites it, so no GDI bitmap is
            ' left behind.
            If hBitmapBefore Then cAPIFunctions.DeleteObject(hBitmapBefore) : hBitmapBefore = 0
            hBitmapBefore = ReadFile(strFilePath, bWBefore, bHBefore)

            ' The source could not be read: the After bitmap is dropped, the detail lines and
            ' overview rectangle are cleared, and the repaints show the error message in each
            ' pane.
            If hBitmapBefore = 0 Then
                Me.PanelWaiting.Visible = False
                If hBitmapAfter Then cAPIFunctions.DeleteObject(hBitmapAfter) : hBitmapAfter = 0
                FlagText = True
                Me.txtPicNum.Text = emPicNum.ToString
                Me.lblTotalNum.Text = "/" & cPublicVar.m_ResizeFiles.Length.ToString & "枚目"
                FlagText = False
                Me.lblFileName.Text = "<" & emPicNum.ToString & "/" & cPublicVar.m_ResizeFiles.Length.ToString & ">" & Space(2) & System.IO.Path.GetFileName(strFilePath)
                Me.lblResizeBefore.Text = String.Empty
                Me.lblResizeAfter.Text = String.Empty
                'サムネイル
                If RedRect <> Rectangle.Empty Then RedRect = Rectangle.Empty
                FlagPaint = False
                Me.PictAll.Refresh()
                Me.PictBefore.Refresh()
                Me.PictAfter.Refresh()
                Exit Sub
            Else
                ' The work folder is the temp data path plus MamezuWorkFolder without its last
                ' character; it is created if missing and the separator is then added back.
                strFolderPath = cPublicVar.m_AlbumTempDataFolderPath & cAlbumMamezuArray.MamezuWorkFolder.Substring(0, cAlbumMamezuArray.MamezuWorkFolder.Length - 1)
                If cAlbum1.DirectoryExists(strFolderPath) = False Then _
                    My.Computer.FileSystem.CreateDirectory(strFolderPath)
                strFolderPath = strFolderPath & cPublicVar.m_strPathSeparatorChar
                ' The resized copy keeps the source file name inside that work folder.
                strResizedFilePath = strFolderPath & System.IO.Path.GetFileName(strFilePath)
                ' The resize result decides whether the copy is read at all; on failure
                ' hBitmapAfter stays 0.
                flag = cThumbNailResize.GetThumbNailResizedFile(strFilePath, strResizedFilePath, cPublicVar.m_CommonUnitedResizeSetting)
                If hBitmapAfter Then cAPIFunctions.DeleteObject(hBitmapAfter) : hBitmapAfter = 0
                If flag Then
                    hBitmapAfter = ReadFile(strResizedFilePath, bWAfter, bHAfter)
                Else
                    hBitmapAfter = 0
                End If
                ' FlagText is raised around the write to txtPicNum so the KeyPress handler does
                ' not treat it as user input.
                FlagText = True
                Me.txtPicNum.Text = emPicNum.ToString
                Me.lblTotalNum.Text = "/" & cPublicVar.m_ResizeFiles.Length.ToString & "枚目"
                FlagText = False
                Me.lblFileName.Text = "<" & emPicNum.ToString & "/" & cPublicVar.m_ResizeFiles.Length.ToString & ">" & Space(2) & System.IO.Path.GetFileName(strFilePath)

                ' Source size in KB for the Before line and for the size ratio below.
                filesizeR = GetFileSize(strFilePath)
                Me.lblResizeBefore.Text = "画像サイズ" & Space(2) & bWBefore.ToString() & "×" & bHBefore.ToString() & Space(3) & "画像容量" & Space(2) & filesizeR.ToString("########0.0") & "KB"

                ' The resized copy could not be made or read: its size is zeroed, only the Before
                ' pane is zoomed and drawn, and PictAfter paints the error message.
                If hBitmapAfter = 0 Then
                    Me.PanelWaiting.Visible = False
                    bWAfter = 0
                    bHAfter = 0

                    FixChangeSizeRate()
                    If Index < -1 * Nmin Then Index = -1 * Nmin

                    FlagPaint = False
                    ' The first load fits the whole image; later loads keep the current Index and
                    ' centre the image.
                    If FlagFormShown = False Then
                        縮小描画Before(True)
                    Else
                        縮小描画Before(False, True)
                    End If

                    SetRedRect()
                    Me.lblResizeAfter.Text = String.Empty
                    Me.PictAll.Refresh()
                    Me.PictAfter.Refresh()
                    Exit Sub
                End If

                ' Ratio of resized to source file size in percent: 2048 KB reduced to 512 KB shows
                ' 25%.
                filesize = GetFileSize(strResizedFilePath)
                resizedratio = filesize / filesizeR * 100

                Me.lblResizeAfter.Text = "画像サイズ" & Space(2) & bWAfter.ToString() & "×" & bHAfter.ToString() & Space(3) & "画像容量" & Space(2) & filesize.ToString("########0.0") & "KB" & Space(1) & "(" & CInt(resizedratio).ToString & "%)"

                ' Both type labels show the source file's photo type, normal or panorama.
                emResizeMode = cThumbNailResize.GetPhotoType(strFilePath)
                If emResizeMode = cThumbNailResize.EnumPhotoType.MM_NormalPhoto Then
                    Me.lblPhotoTypeBefore.Text = "(通常写真)"
                    Me.lblPhotoTypeAfter.Text = "(通常写真)"
                Else
                    Me.lblPhotoTypeBefore.Text = "(パノラマ合成写真)"
                    Me.lblPhotoTypeAfter.Text = "(パノラマ合成写真)"
                End If

                ' The temporary copy is deleted once its bitmap is loaded; drawing uses only the
                ' handle after this.
                If System.IO.File.Exists(strResizedFilePath) = True Then My.Computer.FileSystem.DeleteFile(strResizedFilePath)
            End If

            ' Both bitmaps are loaded: zoom limits are recomputed from the new source size and
            ' Index is kept at or above -Nmin.
            FixChangeSizeRate()
            If Index < -1 * Nmin Then Index = -1 * Nmin
            FlagPaint = False
            Me.PanelWaiting.Visible = False
            ' Before Shown, both panes fit the whole image by setting Index to -Nmin; afterwards
            ' the current zoom is kept and both images are centred.
            If FlagFormShown = False Then
                縮小描画Before(True)
                縮小描画After(True)
            Else
                縮小描画Before(False, True)
                縮小描画After(False, True)
            End If
            SetRedRect()
            Me.PictAll.Refresh()

        Catch ex As Exception
            ' Any exception stops the load: painting is turned back on, the waiting panel is
            ' hidden and the message is shown in a box.
            FlagPaint = False
            Me.PanelWaiting.Visible = False
            MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

    End Sub

    ''' <summary>
    ''' File length in bytes divided by 1024 as a Single, so 1536 bytes gives 1.5.
    ''' </summary>
    Private Function GetFileSize(ByVal tmpFilePath As String) As Single
        Dim fi As System.IO.FileInfo = New System.IO.FileInfo(tmpFilePath)
        Dim filevolume As Single = fi.Length
        filevolume = filevolume / 1024
        Return filevolume
    End Function

    '整数型であることに注意
    Private Function ReadFile(ByVal strFilePath As String, _
                              ByRef bW As Integer, _
                              ByRef bH As Integer) As Integer
        ' Returns the bitmap handle left in hBitmap after DrawPic, or 0 when the file is missing;
        ' with On Error Resume Next, a failing call leaves the handle at its starting value of 0.
        Dim flag As Integer, hBitmap As Integer = 0
        On Error Resume Next
        If System.IO.File.Exists(strFilePath) = False Then
            Return 0
        End If

        ' Callers take bW and bH as the bitmap's pixel size after this call.
        flag = cDrawPicture.DrawPic(strFilePath, hBitmap, 0, 0, False, bW, bH, 0, False, False)
        Return hBitmap
    End Function

    ''' <summary>
    ''' Fits a bW × bH bitmap into a PicW × PicH area with its aspect kept and centred, returning
    ''' left, width, top and height; note that PicH comes before PicW in the parameters.
    ''' </summary>
    Private Sub GetResizedPicRect(ByRef pL As Integer, ByRef pw As Integer, ByRef pT As Integer, ByRef ph As Integer, ByVal bW As Integer, ByVal bH As Integer, ByVal PicH As Integer, ByVal PicW As Integer)
        ' Fits to the height first: 4000 × 3000 into 200 × 100 gives width 133, left CInt(33.5) =
        ' 34, top 0.
        ph = PicH
        pw = (bW * ph) / bH
        pL = (PicW - pw) / 2
        pT = 0
        ' If the height fit leaves no left margin, it is too wide, so it fits to the width
        ' instead: 4000 × 1000 into 200 × 100 gives width 200, height 50, top 25.
        If pL < 0.1 Then
            pw = PicW
            ph = (bH * pw) / bW
            pL = 0
            pT = (PicH - ph) / 2
        End If
    End Sub

    Private Sub ArrangePict()
    End Sub

    ''' <summary>
    ''' Derives ChangeSizeRate and Nmin from the source size against the Before pane, then sets the
    ''' scaled sizes of both images for the current Index.
    ''' </summary>
    Private Sub FixChangeSizeRate()
        Dim TateRateMin As Integer, YokoRateMin As Integer, TempH As Integer, TempW As Integer
        Dim Hikaku As Integer

        On Error Resume Next
        ' Without a source bitmap or size, the previous rate, Nmin and scaled sizes stay as they
        ' were.
        If hBitmapBefore = 0 Then Exit Sub
        If bWBefore = 0 Or bHBefore = 0 Then Exit Sub

        TempH = bWBefore * 3 / 4
        TempW = MaxPictWBefore
        Hikaku = MaxPictHBefore
        ' A source smaller than the pane on both axes keeps 0.15, and Nmin becomes Log(1) /
        ' Log(0.85) + 1 = 1.
        If bWBefore < TempW And bHBefore < Hikaku Then
            ChangeSizeRate = 0.15
            Nmin = Math.Log(1) / Math.Log(1 - ChangeSizeRate) + 1
        Else
            ChangeSizeRate = 0.15
            ' Steps of 15% needed to bring each axis down to the pane, rounded to Integer: 4000
            ' pixels into 500 gives Log(0.125) / Log(0.85) = 12.8, so 13.
            YokoRateMin = Math.Log(TempW / bWBefore) / Math.Log(1 - ChangeSizeRate)
            TateRateMin = Math.Log(Hikaku / bHBefore) / Math.Log(1 - ChangeSizeRate)
            ' The axis that needs more steps sets Nmin, so fitting that axis also fits the other.
            If YokoRateMin >= TateRateMin Then
                Nmin = YokoRateMin
            Else
                Nmin = TateRateMin
            End If
            If Nmin > 1 Then
                Dim firstratio As Double
                ' TempH is three quarters of the source width, so a source at least as wide as 4:3
                ' takes its ratio from the width and a taller one from the height.
                If TempH >= bHBefore Then
                    firstratio = CDbl(MaxPictWBefore) / CDbl(bWBefore)
                Else
                    firstratio = CDbl(MaxPictHBefore) / CDbl(bHBefore)
                End If
                ' ChangeSizeRate becomes 1 - firstratio ^ (1 / Nmin), so that Nmin steps down land
                ' exactly on the fitted size: 0.125 over 13 steps gives about 0.148.
                Dim powerEef As Double = 1 / Nmin
                ChangeSizeRate = 1 - firstratio ^ powerEef
            Else
                ChangeSizeRate = 0.15
            End If
        End If

        ' Nmax is the highest step 拡大描画Before allows.
        Nmax = 20
        Dim ChangeSizerateSingle As Single
        If Index >= 0 Then
            ChangeSizerateSingle = (1 + ChangeSizeRate) ^ Index
            PictWBefore = bWBefore * ChangeSizerateSingle
            PictHBefore = bHBefore * ChangeSizerateSingle
            ' The After size is multiplied by bWBefore / bWAfter so it has the same width as the
            ' Before image: a 4000-wide source and a 1000-wide copy at a factor of 0.125 both come
            ' out 500 wide.
            If bWAfter > 0 Then
                ChangeSizerateSingle = ((1 + ChangeSizeRate) ^ Index) * bWBefore / bWAfter
                PictWAfter = bWAfter * ChangeSizerateSingle
                PictHAfter = bHAfter * ChangeSizerateSingle
            End If
        Else
            ChangeSizerateSingle = (1 - ChangeSizeRate) ^ -Index
            PictWBefore = bWBefore * ChangeSizerateSingle
            PictHBefore = bHBefore * ChangeSizerateSingle
            If bWAfter > 0 Then
                ChangeSizerateSingle = ((1 - ChangeSizeRate) ^ -Index) * bWBefore / bWAfter
                PictWAfter = bWAfter * ChangeSizerateSingle
                PictHAfter = bHAfter * ChangeSizerateSingle
            End If
        End If
    End Sub

    ''' <summary>
    ''' Draws the fixed message centred in the pane's client area in place of an image; the font is
    ''' disposed after drawing.
    ''' </summary>
    Private Sub ErrorMessageShow(ByVal Pict As PictureBox, ByVal g As Graphics)
        Dim strMessage As String, drawStringLayoutRectF As RectangleF, drawStringFont As Font
        Dim sft As StringFormat
        drawStringLayoutRectF = New RectangleF(0, 0, Pict.ClientRectangle.Width, Pict.ClientRectangle.Height)
        drawStringFont = New Font("ＭＳ Ｐゴシック", 11, FontStyle.Bold)
        strMessage = "画像を表示できません"
        sft = New StringFormat()
        sft.Alignment = StringAlignment.Center
        sft.LineAlignment = StringAlignment.Center
        g.DrawString(strMessage, _
                     drawStringFont, _
                     Brushes.Black, _
                     drawStringLayoutRectF, _
                     sft)
        drawStringFont.Dispose()
    End Sub

    ''' <summary>
    ''' Skips drawing until a scaled size exists and the rectangle is set; draws it with a 2-pixel
    ''' red pen.
    ''' </summary>
    Private Sub DrawRedRect(ByVal g As Graphics)
        If PictWBefore = 0 Then Exit Sub
        If RedRect.IsEmpty = True Then Exit Sub
        Using redPen As New Pen(Color.Red, 2)
            g.DrawRectangle(redPen, RedRect)
        End Using
    End Sub

    ''' <summary>
    ''' Draws the Before bitmap into PictBefore through GDI: if the scaled image overflows the pane
    ''' on both axes, only the visible part of the source is stretched into the pane; otherwise the
    ''' whole bitmap is stretched to its scaled size.
    ''' </summary>
    Private Sub PicturePaintBefore(ByVal g As Graphics)
        On Error Resume Next
        If hBitmapBefore = 0 Then
            ErrorMessageShow(Me.PictBefore, g)
            Exit Sub
        End If
        If PictWBefore = 0 Then Exit Sub

        Dim ret As Integer, hBitmapDC As Integer, hOldObj As Integer, hOldmods As Integer
        Dim sbLeft As Integer, sbTop As Integer, BitMapWidth As Integer, BitmapHeight As Integer
        Dim ShowPictLeft As Integer, ShowPictTOp As Integer, ShowPictWidth As Integer, ShowPictHeight As Integer
        Dim PictDP As Integer, Rate As Single, ShowAllRate As Single
        Dim ShowPicLeft As Integer, ShowPicTop As Integer
        ' ShowAllRate converts scaled pixels back to source pixels: with a 4000-pixel source at
        ' 8000 scaled, scroll 1000 and pane 500, the source region starts at 500 and is 250 wide.
        ShowAllRate = bWBefore / PictWBefore
        sbLeft = HScrollValueBefore * ShowAllRate
        sbTop = VScrollvalueBefore * ShowAllRate
        BitMapWidth = PicWidthBefore * ShowAllRate
        BitmapHeight = PicHeightBefore * ShowAllRate
        Rate = PictWBefore / bWBefore
        With PictBefore
            ' GetHdc locks the Graphics; ReleaseHdc must follow before the Graphics is used again
            ' for the cursor overlay below.
            PictDP = g.GetHdc()  'PictureBoxオブジェクトのハンドルを取得
            If hBitmapBefore Then
                ' The bitmap is selected into a memory DC for the blit; afterwards the old object
                ' is selected back and the DC deleted, so the bitmap is not left selected.
                hBitmapDC = cAPIFunctions.CreateCompatibleDC(PictDP)

                hOldObj = cAPIFunctions.SelectObject(hBitmapDC, hBitmapBefore)
                ret = cAPIFunctions.SetStretchBltMode(PictDP, 3)
                ret = cAPIFunctions.SetBrushOrgEx(PictDP, 0, 0, 0)
                ' Both axes must overflow for the cropped copy; if only one does, the whole bitmap
                ' is drawn at scaled size and the overflowing axis is moved by the negative scroll
                ' offset.
                If PictWBefore > PicWidthBefore And PictHBefore > PicHeightBefore Then
                    ret = cAPIFunctions.StretchBlt(PictDP, _
                                   PicLeftBefore, PicTopBefore, PicWidthBefore, _
                                   PicHeightBefore, _
                                   hBitmapDC, _
                                   sbLeft, sbTop, _
                                   BitMapWidth, BitmapHeight, _
                                   13369376)

                Else
                    ' A nonzero scroll offset shifts the image left or up by that amount; a zero
                    ' one keeps the centred PicLeft or PicTop position.
                    If HScrollValueBefore Then
                        ShowPictLeft = -HScrollValueBefore
                    Else
                        ShowPictLeft = PicLeftBefore
                    End If
                    If VScrollvalueBefore Then
                        ShowPictTOp = -VScrollvalueBefore
                    Else
                        ShowPictTOp = PicTopBefore
                    End If
                    ret = cAPIFunctions.StretchBlt(PictDP, _
                                   ShowPictLeft, ShowPictTOp, PictWBefore, _
                                   PictHBefore, _
                                   hBitmapDC, _
                                   0, 0, _
                                   bWBefore, bHBefore, _
                                   13369376)
                End If

                cAPIFunctions.SelectObject(hBitmapDC, hOldObj)
                ret = cAPIFunctions.DeleteDC(hBitmapDC)
            End If
            g.ReleaseHdc(PictDP)

            ' While middle-button auto-scroll runs, the cursor image is drawn over the picture at
            ' NoMoveRectangleBefore.
            If FlagMiddleMoveXBefore = True Or FlagMiddleMoveYBefore = True Then
                NoMove2DCursorBefore.Draw(g, NoMoveRectangleBefore)
            End If
        End With

    End Sub

    ''' <summary>
    ''' Same drawing as PicturePaintBefore, using the After bitmap, sizes and scroll offsets in
    ''' PictAfter.
    ''' </summary>
    Private Sub PicturePaintAfter(ByVal g As Graphics)

        On Error Resume Next
        If hBitmapAfter = 0 Then
            ErrorMessageShow(Me.PictAfter, g)
            Exit Sub
        End If
        If PictWAfter = 0 Then Exit Sub

        Dim ret As Integer, hBitmapDC As Integer, hOldObj As Integer, hOldmods As Integer
        Dim sbLeft As Integer, sbTop As Integer, BitMapWidth As Integer, BitmapHeight As Integer
        Dim ShowPictLeft As Integer, ShowPictTOp As Integer, ShowPictWidth As Integer, ShowPictHeight As Integer
        Dim PictDP As Integer, Rate As Single, ShowAllRate As Single
        Dim ShowPicLeft As Integer, ShowPicTop As Integer
        ShowAllRate = bWAfter / PictWAfter
        sbLeft = HScrollValueAfter * ShowAllRate
        sbTop = VScrollvalueAfter * ShowAllRate
        BitMapWidth = PicWidthAfter * ShowAllRate
        BitmapHeight = PicHeightAfter * ShowAllRate
        Rate = PictWAfter / bWAfter
        With PictAfter
            PictDP = g.GetHdc()  'PictureBoxオブジェクトのハンドルを取得
            If hBitmapAfter Then
                hBitmapDC = cAPIFunctions.CreateCompatibleDC(PictDP)

                hOldObj = cAPIFunctions.SelectObject(hBitmapDC, hBitmapAfter)
                ret = cAPIFunctions.SetStretchBltMode(PictDP, 3)
                ret = cAPIFunctions.SetBrushOrgEx(PictDP, 0, 0, 0)
                If PictWAfter > PicWidthAfter And PictHAfter > PicHeightAfter Then
                    ret = cAPIFunctions.StretchBlt(PictDP, _
                                   PicLeftAfter, PicTopAfter, PicWidthAfter, _
                                   PicHeightAfter, _
                                   hBitmapDC, _
                                   sbLeft, sbTop, _
                                   BitMapWidth, BitmapHeight, _
                                   13369376)

                Else
                    If HScrollValueAfter Then
                        ShowPictLeft = -HScrollValueAfter
                    Else
                        ShowPictLeft = PicLeftAfter
                    End If
                    If VScrollvalueAfter Then
                        ShowPictTOp = -VScrollvalueAfter
                    Else
                        ShowPictTOp = PicTopAfter
                    End If
                    ret = cAPIFunctions.StretchBlt(PictDP, _
                                   ShowPictLeft, ShowPictTOp, PictWAfter, _
                                   PictHAfter, _
                                   hBitmapDC, _
                                   0, 0, _
                                   bWAfter, bHAfter, _
                                   13369376)
                End If

                cAPIFunctions.SelectObject(hBitmapDC, hOldObj)
                ret = cAPIFunctions.DeleteDC(hBitmapDC)
            End If
            g.ReleaseHdc(PictDP)

            If FlagMiddleMoveXAfter = True Or FlagMiddleMoveYAfter = True Then
                NoMove2DCursorAfter.Draw(g, NoMoveRectangleAfter)
            End If
        End With

    End Sub

    ''' <summary>
    ''' Draws the whole source bitmap into PictAll, fitted with its aspect kept into BackPanel1's
    ''' client area by GetResizedPicRect.
    ''' </summary>
    Private Sub PicturePaintAll(ByVal g As Graphics)

        On Error Resume Next
        If hBitmapBefore = 0 Then
            ErrorMessageShow(Me.PictAll, g)
            Exit Sub
        End If
        If PictWBefore = 0 Then Exit Sub

        Dim ret As Integer, hBitmapDC As Integer, hOldObj As Integer, hOldmods As Integer
        Dim GetPicRect As Boolean
        Dim BitmapRectLeft As Integer, BitmapRectTop As Integer, BitMapWidth As Integer, BitmapHeight As Integer
        Dim PictDP As Integer
        Call GetResizedPicRect(BitmapRectLeft, BitMapWidth, BitmapRectTop, BitmapHeight, _
                               bWBefore, bHBefore, BackPanel1.ClientRectangle.Height, BackPanel1.ClientRectangle.Width)

        With PictBefore
            PictDP = g.GetHdc()  'PictureBoxオブジェクトのハンドルを取得
            If hBitmapBefore Then
                hBitmapDC = cAPIFunctions.CreateCompatibleDC(PictDP)

                hOldObj = cAPIFunctions.SelectObject(hBitmapDC, hBitmapBefore)
                ret = cAPIFunctions.SetStretchBltMode(PictDP, 3)
                ret = cAPIFunctions.SetBrushOrgEx(PictDP, 0, 0, 0)
                ret = cAPIFunctions.StretchBlt(PictDP, _
                               BitmapRectLeft, BitmapRectTop, BitMapWidth, _
                               BitmapHeight, _
                               hBitmapDC, _
                               0, 0, _
                               bWBefore, bHBefore, _
                               13369376)
                cAPIFunctions.SelectObject(hBitmapDC, hOldObj)
                ret = cAPIFunctions.DeleteDC(hBitmapDC)
            End If
            g.ReleaseHdc(PictDP)
        End With

    End Sub

    ''' <summary>
    ''' Draws the overview image and then the red rectangle, so the rectangle lies on top; nothing
    ''' is drawn while FlagPaint is True.
    ''' </summary>
    Private Sub PicAll_Paint(ByVal sender As Object, _
                              ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictAll.Paint
        If FlagPaint = True Then Exit Sub
        PicturePaintAll(e.Graphics)
        DrawRedRect(e.Graphics)
    End Sub

    ''' <summary>
    ''' The focus flags let MouseMove skip calling Focus when the pane already has it.
    ''' </summary>
    Private Sub PictBefore_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictBefore.GotFocus
        FlagPictBeforeHasFocus = True
    End Sub

    Private Sub PictBefore_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictBefore.LostFocus
        FlagPictBeforeHasFocus = False
    End Sub

    ''' <summary>
    ''' Middle-button auto-scroll for the Before pane: each tick moves both panes by the stored
    ''' speed, clamped to 0 through the maximum, then repaints all three views.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Dim tempX As Single, tempY As Single
        Dim HValueBefore As Single, VValueBefore As Single
        Dim HShiftBefore As Integer = MiddleHshiftBefore, VShiftBefore As Integer = MiddleVshiftBefore
        ' ShowCursor takes the shifts by reference and snaps them to the chosen direction, so only
        ' the snapped values move the view.
        Me.PictBefore.Cursor = ShowCursor(HShiftBefore, VShiftBefore)

        ' Each axis moves only while its middle-move flag is set; both panes get the same offset
        ' so they stay aligned.
        If FlagMiddleMoveXBefore = True Then
            HValueBefore = HScrollValueBefore + HShiftBefore
            If HValueBefore < 0 Then
                HValueBefore = 0
            ElseIf HValueBefore > HMaxValueBefore Then
                HValueBefore = HMaxValueBefore
            End If
            HScrollValueBefore = HValueBefore
            HScrollValueAfter = HValueBefore
        End If
        If FlagMiddleMoveYBefore = True Then
            VValueBefore = VScrollvalueBefore + VShiftBefore
            If VValueBefore < 0 Then
                VValueBefore = 0
            ElseIf VValueBefore > VMaxValueBefore Then
                VValueBefore = VMaxValueBefore
            End If
            VScrollvalueBefore = VValueBefore
            VScrollvalueAfter = VValueBefore
        End If

        SetRedRect()
        Me.PictAll.Refresh()
        Me.PictBefore.Refresh()
        Me.PictAfter.Refresh()

        ' The Old values are synced to the new positions after each tick.
        OldVScrollValueBefore = VScrollvalueBefore
        OldHScrollValueBefore = HScrollValueBefore
        OldVScrollValueAfter = VScrollvalueAfter
        OldHScrollValueAfter = HScrollValueAfter
    End Sub

    ''' <summary>
    ''' Mirror of Timer1_Tick for the After pane, driven by MiddleHshiftAfter and MiddleVshiftAfter.
    ''' </summary>
    Private Sub Timer2_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer2.Tick
        Dim tempX As Single, tempY As Single
        Dim HValueAfter As Single, VValueAfter As Single
        Dim HShiftAfter As Integer = MiddleHshiftAfter, VShiftAfter As Integer = MiddleVshiftAfter
        Me.PictAfter.Cursor = ShowCursor(HShiftAfter, VShiftAfter)

        If FlagMiddleMoveXAfter = True Then
            HValueAfter = HScrollValueAfter + HShiftAfter
            If HValueAfter < 0 Then
                HValueAfter = 0
            ElseIf HValueAfter > HMaxValueAfter Then
                HValueAfter = HMaxValueAfter
            End If
            HScrollValueAfter = HValueAfter
            HScrollValueBefore = HValueAfter
        End If
        If FlagMiddleMoveYAfter = True Then
            VValueAfter = VScrollvalueAfter + VShiftAfter
            If VValueAfter < 0 Then
                VValueAfter = 0
            ElseIf VValueAfter > VMaxValueAfter Then
                VValueAfter = VMaxValueAfter
            End If
            VScrollvalueAfter = VValueAfter
            VScrollvalueBefore = VValueAfter
        End If

        SetRedRect()
        Me.PictAll.Refresh()
        Me.PictAfter.Refresh()
        Me.PictBefore.Refresh()

        OldVScrollValueAfter = VScrollvalueAfter
        OldHScrollValueAfter = HScrollValueAfter
        OldVScrollValueBefore = VScrollvalueBefore
        OldHScrollValueBefore = HScrollValueBefore
    End Sub

    ''' <summary>
    ''' Picks a pan cursor for the shift direction and snaps the shifts by reference to one of eight
    ''' directions; angles are measured from the vertical by Atan2(H, V), and zero shifts give
    ''' NoMove2D with no change.
    ''' </summary>
    Private Function ShowCursor(ByRef Hshift As Integer, ByRef Vshift As Integer) As Cursor
        Dim cur As Cursor = Cursors.NoMove2D
        Dim tempAtan As Single

        ' A purely horizontal shift, with a vertical part near 0, gives east or west directly.
        If Hshift > 0 And Math.Abs(Vshift) < 0.1 Then
            cur = Cursors.PanEast
            Vshift = 0
        ElseIf Hshift < 0 And Math.Abs(Vshift) < 0.1 Then
            cur = Cursors.PanWest
            Vshift = 0
        ElseIf Hshift >= 0 And Vshift > 0 Then
            tempAtan = Math.Atan2(Hshift, Vshift) * 180 / Math.PI
            ' H 10 and V 10 give 45 degrees, so PanSE, and both shifts stay 10.
            If tempAtan < 22.5 Then
                cur = Cursors.PanSouth
                Hshift = 0
            ElseIf tempAtan < 67.5 Then
                cur = Cursors.PanSE
                If Hshift > Vshift Then
                    Vshift = Hshift
                Else
                    Hshift = Vshift
                End If
            ElseIf tempAtan <= 90 Then
                cur = Cursors.PanEast
                Vshift = 0
            End If
        ElseIf Hshift <= 0 And Vshift > 0 Then
            tempAtan = Math.Atan2(-Hshift, Vshift) * 180 / Math.PI
            If tempAtan < 22.5 Then
                cur = Cursors.PanSouth
                Hshift = 0
            ElseIf tempAtan < 67.5 Then
                cur = Cursors.PanSW
                If -Hshift > Vshift Then
                    Vshift = -Hshift
                Else
                    Hshift = -Vshift
                End If
            ElseIf tempAtan <= 90 Then
                cur = Cursors.PanWest
                Vshift = 0
            End If
        ElseIf Hshift <= 0 And Vshift < 0 Then
            tempAtan = Math.Atan2(-Hshift, -Vshift) * 180 / Math.PI
            If tempAtan < 22.5 Then
                cur = Cursors.PanNorth
                Hshift = 0
            ElseIf tempAtan < 67.5 Then
                cur = Cursors.PanNW
                If -Hshift > -Vshift Then
                    Vshift = Hshift
                Else
                    Hshift = Vshift
                End If
            ElseIf tempAtan <= 90 Then
                cur = Cursors.PanWest
                Vshift = 0
            End If
        ElseIf Hshift >= 0 And Vshift < 0 Then
            tempAtan = Math.Atan2(Hshift, -Vshift) * 180 / Math.PI
            If tempAtan < 22.5 Then
                cur = Cursors.PanNorth
                Hshift = 0
            ElseIf tempAtan < 67.5 Then
                cur = Cursors.PanNE
                If Hshift > -Vshift Then
                    Vshift = -Hshift
                Else
                    Hshift = -Vshift
                End If
            ElseIf tempAtan <= 90 Then
                cur = Cursors.PanEast
                Vshift = 0
            End If
        End If
        Return cur
    End Function

    ''' <summary>
    ''' Hovering takes focus so that wheel zoom reaches this pane; a left drag pans both panes, and
    ''' a middle drag sets the auto-scroll speed that Timer1 applies.
    ''' </summary>
    Private Sub PictBefore_MouseMove(ByVal sender As Object, _
                                      ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictBefore.MouseMove

        Dim Button As Long = e.Button, X As Single = e.X, Y As Single = e.Y

        Dim tempOldX As Single, tempOldY As Single, tempX As Single, tempY As Single
        Dim HValueBefore As Single, VValueBefore As Single
        If FlagPictBeforeHasFocus = False Then
            If Me.PictBefore.Visible = True Then Me.PictBefore.Focus()
        End If
        ' No panning until a scaled size exists.
        If PictWBefore = 0 Then Exit Sub

        If Button = MouseButtons.Left Then
            If FlagPicMoveXBefore = True Then
                tempOldX = OldXBefore
                ' The scroll moves opposite to the pointer, so the image follows it: dragging 10
                ' pixels right lowers the offset by 10, clamped to 0 through HMaxValueBefore.
                tempX = -(X - tempOldX)
                OldHScrollValueBefore = HScrollValueBefore
                HValueBefore = OldHScrollValueBefore + tempX
                If HValueBefore < 0 Then
                    HValueBefore = 0
                ElseIf HValueBefore > HMaxValueBefore Then
                    HValueBefore = HMaxValueBefore
                End If
                HScrollValueBefore = HValueBefore
                HScrollValueAfter = HValueBefore
            End If
            If FlagPicMoveYBefore = True Then
                tempOldY = OldYBefore
                tempY = -(Y - tempOldY)
                OldVScrollValueBefore = VScrollvalueBefore
                VValueBefore = OldVScrollValueBefore + tempY
                If VValueBefore < 0 Then
                    VValueBefore = 0
                ElseIf VValueBefore > VMaxValueBefore Then
                    VValueBefore = VMaxValueBefore
                End If
                VScrollvalueBefore = VValueBefore
                VScrollvalueAfter = VValueBefore
            End If

            SetRedRect()
            Me.PictAll.Refresh()
            Me.PictBefore.Refresh()
            Me.PictAfter.Refresh()

            ' The Old values and the pointer position are stored so the next move scrolls only by
            ' the new increment.
            OldVScrollValueBefore = VScrollvalueBefore
            OldHScrollValueBefore = HScrollValueBefore
            OldVScrollValueAfter = VScrollvalueAfter
            OldHScrollValueAfter = HScrollValueAfter
            OldXBefore = X
            OldYBefore = Y

        ElseIf Button = MouseButtons.Middle Then

            ' Speed is 1.5 times the distance from where the middle button went down: 20 pixels
            ' right gives 30 per tick.
            If FlagMiddleMoveXBefore = True Then
                MiddleHshiftBefore = CInt((e.X - MiddleMouseDownXBefore) * 1.5)
            Else
                ' Assigning Nothing to an Integer stores 0, so that axis does not move.
                MiddleHshiftBefore = Nothing
            End If
            If FlagMiddleMoveYBefore = True Then
                MiddleVshiftBefore = CInt((e.Y - MiddleMouseDownYBefore) * 1.5)
            Else
                MiddleVshiftBefore = Nothing
            End If
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Ends any drag or auto-scroll on this pane: stops Timer1, drops the overlay cursor, resets
    ''' the pointer and clears all move flags and speeds.
    ''' </summary>
    Private Sub PictBefore_MouseUp(ByVal sender As Object, _
                          ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictBefore.MouseUp

        If Timer1.Enabled = True Then Timer1.Enabled = False
        If Not (NoMove2DCursorBefore Is Nothing) Then NoMove2DCursorBefore.Dispose()
        If NoMoveRectangleBefore <> Rectangle.Empty Then NoMoveRectangleBefore = Rectangle.Empty
        Me.PictBefore.Cursor = Cursors.Default
        ' Repaints only when auto-scroll was active, to remove the cursor image drawn over the
        ' picture.
        If FlagMiddleMoveXBefore = True Or FlagMiddleMoveYBefore = True Then
            Me.PictBefore.Refresh()
            Me.PictAfter.Refresh()
        End If

        FlagPicMoveXBefore = False
        FlagPicMoveYBefore = False
        FlagMiddleMoveXBefore = False
        FlagMiddleMoveYBefore = False
        MiddleHshiftBefore = 0
        MiddleVshiftBefore = 0
    End Sub

    ''' <summary>
    ''' A positive wheel delta calls 縮小 (Index down) and any other delta calls 拡大 (Index up).
    ''' </summary>
    Private Sub PictBefore_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictBefore.MouseWheel
        If e.Delta > 0 Then
            縮小()
        Else
            拡大()
        End If
    End Sub

    ''' <summary>
    ''' Painting is skipped while FlagPaint is True.
    ''' </summary>
    Private Sub PicBefore_Paint(ByVal sender As Object, _
                              ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictBefore.Paint
        If FlagPaint = True Then Exit Sub
        PicturePaintBefore(e.Graphics)
    End Sub

    Private Sub PictAfter_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictAfter.GotFocus
        FlagPictAfterHasFocus = True
    End Sub

    Private Sub PictAfter_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictAfter.LostFocus
        FlagPictAfterHasFocus = False
    End Sub

    ''' <summary>
    ''' Mirror of PictBefore_MouseMove for the After pane; it writes the After offsets into the
    ''' Before offsets as well.
    ''' </summary>
    Private Sub PictAfter_MouseMove(ByVal sender As Object, _
                                        ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictAfter.MouseMove
        Dim Button As Long = e.Button, X As Single = e.X, Y As Single = e.Y

        Dim tempOldX As Single, tempOldY As Single, tempX As Single, tempY As Single
        Dim HValueAfter As Single, VValueAfter As Single
        If FlagPictAfterHasFocus = False Then
            If Me.PictAfter.Visible = True Then PictAfter.Focus()
        End If
        If PictWAfter = 0 Then Exit Sub

        If Button = MouseButtons.Left Then
            If FlagPicMoveXAfter = True Then
                tempOldX = OldXAfter
                tempX = -(X - tempOldX)
                OldHScrollValueAfter = HScrollValueAfter
                HValueAfter = OldHScrollValueAfter + tempX
                If HValueAfter < 0 Then
                    HValueAfter = 0
                ElseIf HValueAfter > HMaxValueAfter Then
                    HValueAfter = HMaxValueAfter
                End If
                HScrollValueAfter = HValueAfter
                HScrollValueBefore = HValueAfter
            End If
            If FlagPicMoveYAfter = True Then
                tempOldY = OldYAfter
                tempY = -(Y - tempOldY)
                OldVScrollValueAfter = VScrollvalueAfter
                VValueAfter = OldVScrollValueAfter + tempY
                If VValueAfter < 0 Then
                    VValueAfter = 0
                ElseIf VValueAfter > VMaxValueAfter Then
                    VValueAfter = VMaxValueAfter
                End If
                VScrollvalueAfter = VValueAfter
                VScrollvalueBefore = VValueAfter
            End If

            SetRedRect()
            Me.PictAll.Refresh()
            Me.PictAfter.Refresh()
            Me.PictBefore.Refresh()

            OldVScrollValueAfter = VScrollvalueAfter
            OldHScrollValueAfter = HScrollValueAfter
            OldVScrollValueBefore = VScrollvalueBefore
            OldHScrollValueBefore = HScrollValueBefore
            OldXAfter = X
            OldYAfter = Y

        ElseIf Button = MouseButtons.Middle Then

            If FlagMiddleMoveXAfter = True Then
                MiddleHshiftAfter = CInt((e.X - MiddleMouseDownXAfter) * 1.5)
            Else
                MiddleHshiftAfter = Nothing
            End If
            If FlagMiddleMoveYAfter = True Then
                MiddleVshiftAfter = CInt((e.Y - MiddleMouseDownYAfter) * 1.5)
            Else
                MiddleVshiftAfter = Nothing
            End If
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Mirror of PictBefore_MouseUp for the After pane and Timer2.
    ''' </summary>
    Private Sub PictAfter_MouseUp(ByVal sender As Object, _
                                   ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictAfter.MouseUp

        If Timer2.Enabled = True Then Timer2.Enabled = False
        If Not (NoMove2DCursorAfter Is Nothing) Then NoMove2DCursorAfter.Dispose()
        If NoMoveRectangleAfter <> Rectangle.Empty Then NoMoveRectangleAfter = Rectangle.Empty
        Me.PictAfter.Cursor = Cursors.Default
        If FlagMiddleMoveXAfter = True Or FlagMiddleMoveYAfter = True Then
            Me.PictAfter.Refresh()
            Me.PictBefore.Refresh()
        End If

        FlagPicMoveXAfter = False
        FlagPicMoveYAfter = False
        FlagMiddleMoveXAfter = False
        FlagMiddleMoveYAfter = False
        MiddleHshiftAfter = 0
        MiddleVshiftAfter = 0
    End Sub

    ''' <summary>
    ''' Same wheel mapping as on the Before pane.
    ''' </summary>
    Private Sub PictAfter_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictAfter.MouseWheel
        If e.Delta > 0 Then
            縮小()
        Else
            拡大()
        End If
    End Sub

    ''' <summary>
    ''' Painting is skipped while FlagPaint is True.
    ''' </summary>
    Private Sub PicAfter_Paint(ByVal sender As Object, _
                              ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictAfter.Paint
        If FlagPaint = True Then Exit Sub
        PicturePaintAfter(e.Graphics)
    End Sub

    ''' <summary>
    ''' A red-rectangle drag starts only on a left press inside RedRect.
    ''' </summary>
    Private Sub PictAll_MouseDown(ByVal sender As Object, _
                                      ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictAll.MouseDown
        Dim Button As Long = e.Button, X As Single = e.X, Y As Single = e.Y
        OldX = X
        OldY = Y
        FlagRedRectMove = False
        If Button = MouseButtons.Left Then
            If RedRect.Contains(CInt(X), CInt(Y)) Then
                FlagRedRectMove = True
            Else
                FlagRedRectMove = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Shows a hand cursor over the red rectangle and, while it is dragged, moves it and scrolls
    ''' both panes to match.
    ''' </summary>
    Private Sub PictAll_MouseMove(ByVal sender As Object, _
                                      ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictAll.MouseMove
        Dim Button As Long = e.Button, X As Single = e.X, Y As Single = e.Y

        Dim bW As Integer, bH As Integer, pL As Integer, pw As Integer, pT As Integer, ph As Integer
        Dim tempLeft As Single, tempRight As Single, tempTop As Single, tempBottom As Single
        If RedRect.Contains(CInt(X), CInt(Y)) Then
            PictAll.Cursor = Cursors.Hand
        Else
            PictAll.Cursor = Cursors.Default
        End If

        If Button = MouseButtons.Left Then
            If FlagRedRectMove = True Then
                ' The fitted image rectangle in the overview bounds the drag.
                Call GetResizedPicRect(pL, pw, pT, ph, _
                                           bWBefore, bHBefore, _
                                           Me.BackPanel1.ClientRectangle.Height, Me.BackPanel1.ClientRectangle.Width)

                tempLeft = RedRect.Left + X - OldX
                tempRight = RedRect.Right + X - OldX
                tempTop = RedRect.Top + Y - OldY
                tempBottom = RedRect.Bottom + Y - OldY
                ' Each axis moves only if the moved rectangle stays inside the fitted image on
                ' that axis.
                If tempLeft >= pL And tempRight <= pL + pw Then
                    RedRect.Offset(CInt(X - OldX), 0)
                    ' Overview pixels become scroll pixels by PictWBefore / pw: a scaled width of
                    ' 8000 over an overview width of 400 makes one pixel worth 20.
                    HScrollValueBefore = HScrollValueBefore + ((X - OldX) * PictWBefore / pw)
                    HScrollValueAfter = HScrollValueBefore
                End If
                ' The vertical move uses the same width ratio, which matches the height ratio
                ' because the overview fit keeps the aspect.
                If tempTop >= pT And tempBottom <= pT + ph Then
                    RedRect.Offset(0, CInt(Y - OldY))
                    VScrollvalueBefore = VScrollvalueBefore + ((Y - OldY) * PictWBefore / pw)
                    VScrollvalueAfter = VScrollvalueBefore
                End If

                PictAll.Refresh()
                PictBefore.Refresh()
                PictAfter.Refresh()
            End If
        End If
        ' Updated on every move, dragging or not, so a drag starts from the last known position.
        OldX = X
        OldY = Y
    End Sub

    Private Sub PictAll_MouseUp(ByVal sender As Object, _
                                   ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictAll.MouseUp
        FlagRedRectMove = False
    End Sub

    ''' <summary>
    ''' Raises Index by one and redraws Before, the overview and After in that order; the After
    ''' scale uses the Index left by 拡大描画Before.
    ''' </summary>
    Private Sub 拡大()
        Index = Index + 1
        拡大描画Before()
        PictAll.Refresh()
        拡大描画After()

    End Sub

    Private Sub btn拡大_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn拡大.Click
        拡大()
    End Sub

    ''' <summary>
    ''' Lowers Index by one and redraws Before, the overview and After in that order, keeping the
    ''' current centre.
    ''' </summary>
    Private Sub 縮小()
        Index = Index - 1
        縮小描画Before(False)
        Me.PictAll.Refresh()
        縮小描画After(False)
    End Sub

    Private Sub btn縮小_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn縮小.Click
        縮小()
    End Sub

    ''' <summary>
    ''' Sets the fit-to-pane zoom, since blnAllShow makes Index -Nmin.
    ''' </summary>
    Private Sub btn全体表示_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn全体表示.Click
        縮小描画Before(True)
        Me.PictAll.Refresh()
        縮小描画After(True)
    End Sub

    ''' <summary>
    ''' Navigation buttons set emPicNum and reload through PictureShow.
    ''' </summary>
    Private Sub btnFirst_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFirst.Click
        emPicNum = 1
        PictureShow(cPublicVar.m_ResizeFiles(emPicNum - 1))
    End Sub

    Private Sub btnBack_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBack.Click
        emPicNum = emPicNum - 1
        ' At the first file, Back keeps emPicNum at 1 and does nothing else.
        If emPicNum < 1 Then
            emPicNum = 1
            Exit Sub
        End If
        PictureShow(cPublicVar.m_ResizeFiles(emPicNum - 1))
    End Sub

    Private Sub btnForward_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnForward.Click
        emPicNum = emPicNum + 1
        ' At the last file, Forward keeps emPicNum at the last file and does nothing else.
        If emPicNum > cPublicVar.m_ResizeFiles.Length Then
            emPicNum = cPublicVar.m_ResizeFiles.Length
            Exit Sub
        End If
        PictureShow(cPublicVar.m_ResizeFiles(emPicNum - 1))
    End Sub

    Private Sub btnLast_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLast.Click
        emPicNum = cPublicVar.m_ResizeFiles.Length
        PictureShow(cPublicVar.m_ResizeFiles(emPicNum - 1))
    End Sub

    ''' <summary>
    ''' Applies the new, higher Index to the Before pane: sets the scaled size and zoom label, and
    ''' moves the scroll so the point at the pane centre stays at the centre.
    ''' </summary>
    Private Sub 拡大描画Before()
        On Error Resume Next
        ' Nothing to scale without a source bitmap.
        If hBitmapBefore = 0 Then Exit Sub
        Dim Rate As Single, tempW As Integer, tempH As Integer
        If Index > 0 Then
            Rate = (1 + ChangeSizeRate) ^ Index
            tempW = bWBefore * Rate
            tempH = bHBefore * Rate
        Else
            Rate = (1 - ChangeSizeRate) ^ -Index
            tempW = bWBefore * Rate
            tempH = bHBefore * Rate
        End If

        ' Past Nmax the step is undone and nothing changes; the rate computed above is not used.
        If Index > Nmax Then Index = Index - 1 : Exit Sub

        Dim IndexRate As Single
        ' IndexRate is the new scaled width over the old one, the factor by which every scaled
        ' coordinate moves.
        IndexRate = CSng(tempW) / PictWBefore
        PictWBefore = tempW
        PictHBefore = tempH
        ' The zoom label shows the rate as a percentage to two decimals: Index 2 with a rate of
        ' 0.15 shows 132.25.
        Me.lblZoomBefore.Text = "ズーム：" & Space(1) & Math.Round(Rate * 100, 2).ToString("0.00")
        Me.lblZoomBefore.Refresh()

        Dim tempPictLeft As Single, tempOldPictLeft As Single
        Dim tempPictTop As Single, tempOldPictTop As Single

        ' If the image already overflowed, the centre is the scroll offset plus half the pane;
        ' otherwise half the pane width is used. It is scaled by IndexRate and half the pane is
        ' taken off: pane 500, scroll 250 and IndexRate 1.15 give 325.
        If PictWBefore > MaxPictWBefore Then
            If PicLeftBefore = 0 Then
                tempPictLeft = HScrollValueBefore + MaxPictWBefore / 2
            Else
                tempPictLeft = PictBefore.ClientRectangle.Width / 2
            End If
            tempPictLeft = tempPictLeft * IndexRate - MaxPictWBefore / 2
            If tempPictLeft < 0 Then tempPictLeft = 0
            tempOldPictLeft = HScrollValueBefore * IndexRate
        Else
            tempPictLeft = 0
            tempOldPictLeft = HScrollValueBefore * IndexRate
        End If

        If PictHBefore > MaxPictHBefore Then
            If PicTopBefore = 0 Then
                tempPictTop = VScrollvalueBefore + MaxPictHBefore / 2
            Else
                tempPictTop = PictBefore.ClientRectangle.Height / 2
            End If
            tempPictTop = tempPictTop * IndexRate - MaxPictHBefore / 2
            If tempPictTop < 0 Then tempPictTop = 0
            tempOldPictTop = VScrollvalueBefore * IndexRate
        Else
            tempPictTop = 0
            tempOldPictTop = VScrollvalueBefore * IndexRate
        End If

        ' An overflowing axis starts at 0 with the pane's size and is clamped to the new maximum;
        ' a fitting axis is centred with no scroll.
        If PictHBefore > MaxPictHBefore Then
            PicTopBefore = 0
            PicHeightBefore = MaxPictHBefore
            VMaxValueBefore = PictHBefore - MaxPictHBefore
            If tempPictTop > VMaxValueBefore Then
                tempPictTop = VMaxValueBefore
            End If
            OldVScrollValueBefore = tempOldPictTop
            VScrollvalueBefore = tempPictTop
        Else
            VScrollvalueBefore = 0
            OldVScrollValueBefore = tempOldPictTop
            PicTopBefore = (MaxPictHBefore - PictHBefore) / 2
            PicHeightBefore = PictHBefore
        End If
        If PictWBefore > MaxPictWBefore Then
            PicLeftBefore = 0
            PicWidthBefore = MaxPictWBefore
            HMaxValueBefore = PictWBefore - MaxPictWBefore
            If tempPictLeft > HMaxValueBefore Then
                tempPictLeft = HMaxValueBefore
            End If
            OldHScrollValueBefore = tempOldPictLeft
            HScrollValueBefore = tempPictLeft
        Else
            PicLeftBefore = (MaxPictWBefore - PictWBefore) / 2
            PicWidthBefore = PictWBefore
            HScrollValueBefore = 0
            OldHScrollValueBefore = tempOldPictLeft
        End If

        ' The overview rectangle and the Old values follow the final scroll values.
        SetRedRect()
        Me.PictBefore.Refresh()
        OldVScrollValueBefore = VScrollvalueBefore
        OldHScrollValueBefore = HScrollValueBefore

    End Sub

    ''' <summary>
    ''' Same as 拡大描画Before for the After pane, with the rate multiplied by bWBefore / bWAfter; if
    ''' the Before call had already undone a step past Nmax, IndexRate is 1 and nothing moves.
    ''' </summary>
    Private Sub 拡大描画After()
        On Error Resume Next
        If hBitmapAfter = 0 Then Exit Sub
        Dim Rate As Single, tempW As Integer, tempH As Integer
        If Index > 0 Then
            Rate = ((1 + ChangeSizeRate) ^ Index) * bWBefore / bWAfter
            tempW = bWAfter * Rate
            tempH = bHAfter * Rate
        Else
            Rate = ((1 - ChangeSizeRate) ^ -Index) * bWBefore / bWAfter
            tempW = bWAfter * Rate
            tempH = bHAfter * Rate
        End If

        If Index > Nmax Then Index = Index - 1 : Exit Sub

        Dim IndexRate As Single
        IndexRate = CSng(tempW) / PictWAfter


        PictWAfter = tempW
        PictHAfter = tempH
        Me.lblZoomAfter.Text = "ズーム：" & Space(1) & Math.Round(Rate * 100, 2).ToString("0.00")
        Me.lblZoomAfter.Refresh()

        Dim tempPictLeft As Single, tempOldPictLeft As Single
        Dim tempPictTop As Single, tempOldPictTop As Single

        If PictWAfter > MaxPictWAfter Then
            If PicLeftAfter = 0 Then
                tempPictLeft = HScrollValueAfter + MaxPictWAfter / 2
            Else
                tempPictLeft = PictAfter.ClientRectangle.Width / 2
            End If
            tempPictLeft = tempPictLeft * IndexRate - MaxPictWAfter / 2
            If tempPictLeft < 0 Then tempPictLeft = 0
            tempOldPictLeft = HScrollValueAfter * IndexRate
        Else
            tempPictLeft = 0
            tempOldPictLeft = HScrollValueAfter * IndexRate
        End If

        If PictHAfter > MaxPictHAfter Then
            If PicTopAfter = 0 Then
                tempPictTop = VScrollvalueAfter + MaxPictHAfter / 2
            Else
                tempPictTop = PictAfter.ClientRectangle.Height / 2
            End If
            tempPictTop = tempPictTop * IndexRate - MaxPictHAfter / 2
            If tempPictTop < 0 Then tempPictTop = 0
            tempOldPictTop = VScrollvalueAfter * IndexRate
        Else
            tempPictTop = 0
            tempOldPictTop = VScrollvalueAfter * IndexRate
        End If

        If PictHAfter > MaxPictHAfter Then
            PicTopAfter = 0
            PicHeightAfter = MaxPictHAfter
            VMaxValueAfter = PictHAfter - MaxPictHAfter
            If tempPictTop > VMaxValueAfter Then
                tempPictTop = VMaxValueAfter
            End If
            OldVScrollValueAfter = tempOldPictTop
            VScrollvalueAfter = tempPictTop
        Else
            VScrollvalueAfter = 0
            OldVScrollValueAfter = tempOldPictTop
            PicTopAfter = (MaxPictHAfter - PictHAfter) / 2
            PicHeightAfter = PictHAfter
        End If
        If PictWAfter > MaxPictWAfter Then
            PicLeftAfter = 0
            PicWidthAfter = MaxPictWAfter
            HMaxValueAfter = PictWAfter - MaxPictWAfter
            If tempPictLeft > HMaxValueAfter Then
                tempPictLeft = HMaxValueAfter
            End If
            OldHScrollValueAfter = tempOldPictLeft
            HScrollValueAfter = tempPictLeft
        Else
            PicLeftAfter = (MaxPictWAfter - PictWAfter) / 2
            PicWidthAfter = PictWAfter
            HScrollValueAfter = 0
            OldHScrollValueAfter = tempOldPictLeft
        End If

        ' Only PictAfter is repainted here; the overview rectangle follows the Before pane.
        Me.PictAfter.Refresh()
        OldVScrollValueAfter = VScrollvalueAfter
        OldHScrollValueAfter = HScrollValueAfter

    End Sub

    ''' <summary>
    ''' Applies a lower or fit-to-pane zoom to the Before pane; blnAllShow forces Index to -Nmin,
    ''' and FlagCentering centres the scaled image instead of keeping the current centre point.
    ''' </summary>
    Private Sub 縮小描画Before(ByVal blnAllShow As Boolean, Optional ByVal FlagCentering As Boolean = False)

        On Error Resume Next
        If hBitmapBefore = 0 Then Exit Sub
        Dim Rate As Single, tempW As Integer, tempH As Integer

        ' Without blnAllShow, a step below -Nmin is undone and nothing changes.
        If blnAllShow = False Then
            If Index < 0 Then
                Rate = (1 - ChangeSizeRate) ^ -Index
                tempW = bWBefore * Rate
                tempH = bHBefore * Rate
            Else
                Rate = (1 + ChangeSizeRate) ^ Index
                tempW = bWBefore * Rate
                tempH = bHBefore * Rate
            End If

            If Index < -1 * Nmin Then Index = Index + 1 : Exit Sub
        Else
            ' Fit-to-pane: Index becomes -Nmin, which with the rate from FixChangeSizeRate brings
            ' the larger axis to the pane size.
            Index = -1 * Nmin
            Rate = (1 - ChangeSizeRate) ^ -Index
            tempW = bWBefore * Rate
            tempH = bHBefore * Rate
        End If
        Dim tempPictLeft As Single, tempOldPictLeft As Single
        Dim tempPictTop As Single, tempOldPictTop As Single

        Dim IndexRate As Single
        ' Scale factor from the old scaled width to the new one, used to carry the scroll position
        ' across.
        IndexRate = CSng(tempW) / PictWBefore
        PictWBefore = tempW
        PictHBefore = tempH
        Me.lblZoomBefore.Text = "ズーム：" & Space(1) & Math.Round(Rate * 100, 2).ToString("0.00")
        Me.lblZoomBefore.Refresh()

        If PictWBefore > MaxPictWBefore Then
            ' Keeping the centre works as in 拡大描画Before, with the offset floored at 0.
            If FlagCentering = False Then
                If PicLeftBefore = 0 Then
                    tempPictLeft = HScrollValueBefore + MaxPictWBefore / 2
                Else
                    tempPictLeft = PictBefore.ClientRectangle.Width / 2
                End If
                tempPictLeft = tempPictLeft * IndexRate - MaxPictWBefore / 2
                tempOldPictLeft = HScrollValueBefore * IndexRate
                If tempPictLeft < 0 Then
                    tempPictLeft = 0
                    tempOldPictLeft = HScrollValueBefore * IndexRate
                End If
            Else
                ' Centring sets the offset to half the overflow: 1150 scaled in a 500 pane gives
                ' 325.
                tempPictLeft = PictWBefore / 2 - MaxPictWBefore / 2
            End If
        Else
            tempPictLeft = 0
            tempOldPictLeft = HScrollValueBefore * IndexRate
        End If

        If PictHBefore > MaxPictHBefore Then
            If FlagCentering = False Then
                If PicTopBefore = 0 Then
                    tempPictTop = VScrollvalueBefore + MaxPictHBefore / 2
                Else
                    tempPictTop = PictBefore.ClientRectangle.Height / 2
                End If
                tempPictTop = tempPictTop * IndexRate - MaxPictHBefore / 2
                If tempPictTop < 0 Then tempPictTop = 0
                tempOldPictTop = VScrollvalueBefore * IndexRate
                If tempPictTop < 0 Then
                    tempPictTop = 0
                    tempOldPictTop = VScrollvalueBefore * IndexRate
                End If
            Else
                tempPictTop = PictHBefore / 2 - MaxPictHBefore / 2
            End If
        Else
            tempPictTop = 0
            tempOldPictTop = VScrollvalueBefore * IndexRate
        End If


        ' An overflowing axis is clamped to the new maximum; a fitting axis is centred with no
        ' scroll.
        If PictHBefore > MaxPictHBefore Then
            PicTopBefore = 0
            PicHeightBefore = MaxPictHBefore
            VMaxValueBefore = PictHBefore - MaxPictHBefore
            If tempPictTop > VMaxValueBefore Then
                tempPictTop = VMaxValueBefore
            End If
            OldVScrollValueBefore = tempOldPictTop
            VScrollvalueBefore = tempPictTop
        Else
            PicTopBefore = (MaxPictHBefore - PictHBefore) / 2
            PicHeightBefore = PictHBefore
            VScrollvalueBefore = 0
            OldVScrollValueBefore = tempOldPictTop
        End If
        If PictWBefore > MaxPictWBefore Then
            PicLeftBefore = 0
            PicWidthBefore = MaxPictWBefore
            HMaxValueBefore = PictWBefore - MaxPictWBefore
            If tempPictLeft > HMaxValueBefore Then
                tempPictLeft = HMaxValueBefore
            End If
            OldHScrollValueBefore = tempOldPictLeft
            HScrollValueBefore = tempPictLeft
        Else
            PicLeftBefore = (MaxPictWBefore - PictWBefore) / 2
            PicWidthBefore = PictWBefore
            HScrollValueBefore = 0
            OldHScrollValueBefore = tempOldPictLeft
        End If
        ' The overview rectangle and the Old values follow the final scroll values.
        SetRedRect()
        Me.PictBefore.Refresh()
        OldVScrollValueBefore = VScrollvalueBefore
        OldHScrollValueBefore = HScrollValueBefore

    End Sub

    ''' <summary>
    ''' Same as 縮小描画Before for the After pane, with the rate multiplied by bWBefore / bWAfter so
    ''' both panes keep the same on-screen width.
    ''' </summary>
    Private Sub 縮小描画After(ByVal blnAllShow As Boolean, Optional ByVal FlagCentering As Boolean = False)
        On Error Resume Next
        If hBitmapAfter = 0 Then Exit Sub
        Dim Rate As Single, tempW As Integer, tempH As Integer
        If blnAllShow = False Then
            If Index < 0 Then
                Rate = ((1 - ChangeSizeRate) ^ -Index) * bWBefore / bWAfter
                tempW = bWAfter * Rate
                tempH = bHAfter * Rate
            Else
                Rate = ((1 + ChangeSizeRate) ^ Index) * bWBefore / bWAfter
                tempW = bWAfter * Rate
                tempH = bHAfter * Rate
            End If
            ' Below -Nmin, Index is raised back by one and this pane keeps its current drawing.
            If Index < -1 * Nmin Then Index = Index + 1 : Exit Sub
        Else
            Index = -1 * Nmin
            Rate = ((1 - ChangeSizeRate) ^ -Index) * bWBefore / bWAfter
            tempW = bWAfter * Rate
            tempH = bHAfter * Rate
        End If

        Dim IndexRate As Single, tempPictLeft As Single, tempOldPictLeft As Single
        Dim tempPictTop As Single, tempOldPictTop As Single

        IndexRate = CSng(tempW) / PictWAfter

        PictWAfter = tempW
        PictHAfter = tempH
        Me.lblZoomAfter.Text = "ズーム：" & Space(1) & Math.Round(Rate * 100, 2).ToString("0.00")
        Me.lblZoomAfter.Refresh()

        If PictWAfter > MaxPictWAfter Then
            If FlagCentering = False Then
                If PicLeftAfter = 0 Then
                    tempPictLeft = HScrollValueAfter + MaxPictWAfter / 2
                Else
                    tempPictLeft = PictAfter.ClientRectangle.Width / 2
                End If
                tempPictLeft = tempPictLeft * IndexRate - MaxPictWAfter / 2
                tempOldPictLeft = HScrollValueAfter * IndexRate
                If tempPictLeft < 0 Then
                    tempPictLeft = 0
                    tempOldPictLeft = HScrollValueAfter * IndexRate
                End If
            Else
                tempPictLeft = PictWAfter / 2 - MaxPictWAfter / 2
            End If
        Else
            tempPictLeft = 0
            tempOldPictLeft = HScrollValueAfter * IndexRate
        End If

        If PictHAfter > MaxPictHAfter Then
            If FlagCentering = False Then
                If PicTopAfter = 0 Then
                    tempPictTop = VScrollvalueAfter + MaxPictHAfter / 2
                Else
                    tempPictTop = PictAfter.ClientRectangle.Height / 2
                End If
                tempPictTop = tempPictTop * IndexRate - MaxPictHAfter / 2
                If tempPictTop < 0 Then tempPictTop = 0
                tempOldPictTop = VScrollvalueAfter * IndexRate
                If tempPictTop < 0 Then
                    tempPictTop = 0
                    tempOldPictTop = VScrollvalueAfter * IndexRate
                End If
            Else
                tempPictTop = PictHAfter / 2 - MaxPictHAfter / 2
            End If
        Else
            tempPictTop = 0
            tempOldPictTop = VScrollvalueAfter * IndexRate
        End If


        If PictHAfter > MaxPictHAfter Then
            PicTopAfter = 0
            PicHeightAfter = MaxPictHAfter
            VMaxValueAfter = PictHAfter - MaxPictHAfter
            If tempPictTop > VMaxValueAfter Then
                tempPictTop = VMaxValueAfter
            End If
            OldVScrollValueAfter = tempOldPictTop
            VScrollvalueAfter = tempPictTop
        Else
            PicTopAfter = (MaxPictHAfter - PictHAfter) / 2
            PicHeightAfter = PictHAfter
            VScrollvalueAfter = 0
            OldVScrollValueAfter = tempOldPictTop
        End If
        If PictWAfter > MaxPictWAfter Then
            PicLeftAfter = 0
            PicWidthAfter = MaxPictWAfter
            HMaxValueAfter = PictWAfter - MaxPictWAfter
            If tempPictLeft > HMaxValueAfter Then
                tempPictLeft = HMaxValueAfter
            End If
            OldHScrollValueAfter = tempOldPictLeft
            HScrollValueAfter = tempPictLeft
        Else
            PicLeftAfter = (MaxPictWAfter - PictWAfter) / 2
            PicWidthAfter = PictWAfter
            HScrollValueAfter = 0
            OldHScrollValueAfter = tempOldPictLeft
        End If

        PictAfter.Refresh()
        OldVScrollValueAfter = VScrollvalueAfter
        OldHScrollValueAfter = HScrollValueAfter
    End Sub

    ''' <summary>
    ''' Enter jumps to the typed picture number when it lies between 1 and the file count, then
    ''' moves focus to the close button; Backspace and digits pass, and every other key is
    ''' discarded.
    ''' </summary>
    Private Sub txtPicNum_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPicNum.KeyPress
        Dim strNum As String, Keychar As Char

        Keychar = e.KeyChar
        Select Case Keychar
            Case Chr(13)
                If FlagText = False Then
                    strNum = DirectCast(sender, TextBox).Text
                    ' Val turns the text into a number; out-of-range entries are ignored without a
                    ' message.
                    If Val(strNum) >= 1 AndAlso Val(strNum) <= cPublicVar.m_ResizeFiles.Length Then
                        emPicNum = Val(strNum)
                        PictureShow(cPublicVar.m_ResizeFiles(emPicNum - 1))
                    End If
                End If
                ' Focus leaves the box after Enter whether or not the number was valid, and the
                ' key is marked handled.
                btnClose.Select()
                e.Handled = True
            Case Chr(8), _
                 Chr(48) To Chr(57)
            Case Else
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' Shows the waiting panel, centred horizontally over BackPanel2 with its top at the pane's
    ''' vertical middle, and paints it at once.
    ''' </summary>
    Private Sub ShowPanelWaiting()
        Dim px As Integer, py As Integer, pw As Integer, ph As Integer, PanelStr As String, PanelRect As RectangleF
        With Me.PanelWaiting
            .Parent = Me
            .Location = New Point(Me.BackPanel2.Left + (Me.BackPanel2.Width - .Width) / 2, Me.BackPanel2.Top + Me.BackPanel2.Height * 0.5)
            .Visible = True
            ' Painting at once makes the panel visible even though the picture load that follows
            ' runs on the UI thread.
            .Refresh()
            Me.Label1.Refresh()
        End With

    End Sub

    ''' <summary>
    ''' Draws a 2-pixel white frame inset by one pixel around the waiting label.
    ''' </summary>
    Private Sub Label1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Label1.Paint
        Dim lblPanel As Label = DirectCast(sender, Label)
        Using framePen As New Pen(Color.White, 2)
            e.Graphics.DrawRectangle(framePen, 1, 1, lblPanel.Width - 2, lblPanel.Height - 2)
        End Using
        lblPanel = Nothing
    End Sub

    ''' <summary>
    ''' Opens the settings dialog on the panorama setting; on OK, refreshes the labels and rebuilds
    ''' the current picture with the new setting.
    ''' </summary>
    Private Sub btnPanoramaResizeSetting_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPanoramaResizeSetting.Click
        cPublicVar.ResizeSettingFrom = cPublicVar.EnumResizeSettingFrom.MM_PanoramaResizeSetting
        frmEasyResizeSetting.ShowDialog()
        ' The dialog result is read from cDrawPicture.m_ReturnDialog, not from the value
        ' ShowDialog returns.
        If cDrawPicture.m_ReturnDialog = DialogResult.OK Then
            ShowResizeCondition()
            PictureShow(cPublicVar.m_ResizeFiles(emPicNum - 1))
        End If
    End Sub

    ''' <summary>
    ''' Opens the settings dialog on the normal picture setting, with this form as owner, and on OK
    ''' refreshes the labels and rebuilds the current picture.
    ''' </summary>
    Private Sub btnPicResizeSetting_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPicResizeSetting.Click
        cPublicVar.ResizeSettingFrom = cPublicVar.EnumResizeSettingFrom.MM_PicResizeSetting

        frmEasyResizeSetting.ShowDialog(Me)
        If cDrawPicture.m_ReturnDialog = DialogResult.OK Then
            ShowResizeCondition()
            PictureShow(cPublicVar.m_ResizeFiles(emPicNum - 1))
        End If
    End Sub

End Class
End Namespace

' Draws a brightness histogram of the uncorrected bitmap and lets the user set lower and upper
' levels, either in two numeric boxes or through two marker panels under the graph. Each change
' rebuilds the corrected bitmap from a fresh copy of the source. Load must set the histogram
' geometry (Xorg, Yorg, XLen, YLen) before ResetMaxMinPanel and any drawing, because the markers,
' bars and curve are all placed from it. FlagText and FlagFormShown keep the ValueChanged handlers
' from running during programmatic updates or before Shown. Two timers keep the scroll offsets of
' the before and after panes in step while they pan.
Namespace FreePhotomasterPro.NET
Partial Public Class frmAutoLevelCorrectCompare
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Draws in two passes. First, on the control surface, it draws a temporary frame and a busy
    ''' message while the histogram is computed. Then it builds a persistent Image holding the axes,
    ''' the level gradient, one bar per level and the optional fitted curve.
    ''' </summary>
    Private Sub DrawHistgram()

        Dim Xstart As Integer
        Dim i As Integer
        ' Holds 256 counts, indices 0 to 255, one for each pixel column of the 256-wide plot.
        Dim iHistNum(255) As UInteger
        Dim XYStart() As Point
        Dim Ygraph As Single
        Dim maxhist As Single
        Dim PenKinji As Pen

        maxhist = 0
        Xstart = 0
        PenKinji = New Pen(Color.Black, 1)

        ' Frees the previous Image so the refresh below clears the control before the temporary
        ' drawing.
        If Not Pict.Image Is Nothing Then
            Pict.Image.Dispose()
            Pict.Image = Nothing
        End If
        Pict.Refresh()

        ' Anything drawn through CreateGraphics is not kept; it is wiped once a new Image is
        ' assigned and refreshed.
        Dim g As Graphics = Pict.CreateGraphics()
        g.DrawRectangle(Pens.Black, New Rectangle(CInt(Xorg - 1), CInt(Yorg - YLen), CInt(XLen + 1), CInt(YLen)))

        ' With no source bitmap, only the empty frame is left and nothing is computed.
        If hBitmapCorrectBefore = 0 Then
            g.Dispose()
            Exit Sub
        End If
        Try


            '全点の輝度値のヒストグラムを取る
            ReDim XYStart(0)
            Dim xSpacePtoNum As Integer = 0
            Dim r As New cAPIFunctions.RECTEx
            cAPIFunctions.SetRectEmpty(r)
            Dim sf As New StringFormat
            Dim CurrentRectF As New RectangleF(0, 0, Pict.ClientRectangle.Width, Pict.ClientRectangle.Height)
            Dim fArial12 = New Drawing.Font("MS UI Gothic", 9)
            Dim fArial8 = New Drawing.Font("MS UI Gothic", 8)
            Dim msize As SizeF = g.MeasureString("あ", fArial8)

            sf.Alignment = StringAlignment.Center
            sf.LineAlignment = StringAlignment.Center

            g.DrawString("現在計算中です。しばらくお待ち下さい・・・", fArial12, Brushes.Black, CurrentRectF, sf)

            ' Fills iHistNum from the source bitmap, passing a zeroed rectangle, zero offsets and
            ' the single element of XYStart.
            cDrawPicture.GetHistogram(hBitmapCorrectBefore, iHistNum, r, xSpacePtoNum, XYStart(0), Xstart)

            '最大度数を求める:先頭の２レベル目から、 最後の２レベル前まで求める
            For i = 2 To cDrawPicture.GetUbound(iHistNum, 0) - 2
                ' With an upper bound of 255 this scans bins 2 to 253, so counts at the extreme
                ' ends do not set the vertical scale.
                If iHistNum(i) > maxhist Then maxhist = iHistNum(i)
            Next i
            ' Keeps the bar-height division below from dividing by zero when the scanned bins are
            ' all empty.
            If maxhist = 0 Then maxhist = 1

            g.Dispose()

            With Pict
                ' Draws into a bitmap the size of the control so the graph survives later
                ' repaints.
                .Image = New Bitmap(.Width, .Height)
                g = Graphics.FromImage(.Image)
                g.Clear(SystemColors.Control)
                g.FillRectangle(Brushes.White, New Rectangle(CInt(Xorg - 1), CInt(Yorg - YLen), CInt(XLen + 1), CInt(YLen)))
                g.DrawRectangle(Pens.Black, New Rectangle(CInt(Xorg - 1), CInt(Yorg - YLen), CInt(XLen + 1), CInt(YLen)))

                g.DrawString("0", fArial12, Brushes.Black, Xorg - 15, Yorg - 7)
                g.DrawString(strMaxValue, fArial12, Brushes.Black, Xorg + XLen + 3, Yorg - 7)
                g.DrawString("輝度", fArial8, Brushes.Black, Xorg + XLen, Yorg - 25)
                g.DrawString("(ピク", fArial8, Brushes.Black, Xorg - msize.Width * 2 + 2, Yorg - YLen)
                g.DrawString("セル", fArial8, Brushes.Black, Xorg - msize.Width * 2 + 2, Yorg - YLen + 12)
                g.DrawString("数)", fArial8, Brushes.Black, Xorg - msize.Width * 2 + 2, Yorg - YLen + 24)

                ' The markers are children of GroupBox1, so subtracting Pict.Top converts their
                ' positions into Pict coordinates.
                g.DrawLine(Pens.DarkGray, CInt(PanelMin.Left + PanelMin.Width / 2), PanelMin.Top - Pict.Top + 1, CInt(PanelMax.Left + PanelMax.Width / 2), PanelMax.Top - Pict.Top + 1)

                Dim rect As New Rectangle(CInt(PanelMin.Left + PanelMin.Width / 2 - Pict.Left), PanelMin.Top + PanelMin.Height + 5 - Pict.Top, PanelMax.Left - PanelMin.Left, 6)
                ' A LinearGradientBrush cannot be built on a zero-width rectangle, and the width
                ' is zero or negative when the upper marker is not to the right of the lower one.
                If rect.Width > 0 Then
                    Dim lgbh As New System.Drawing.Drawing2D.LinearGradientBrush(rect, Color.Black, Color.White, System.Drawing.Drawing2D.LinearGradientMode.Horizontal)
                    lgbh.GammaCorrection = True
                    g.FillRectangle(lgbh, rect)
                    lgbh.Dispose()
                End If

                For i = 0 To cDrawPicture.GetUbound(iHistNum, 0)
                    ' Bar height is count × YLen × HistScale / maxhist. With YLen 190 and
                    ' HistScale 0.8, a bin equal to maxhist rises 152 pixels, and taller results
                    ' are clipped to the top of the frame.
                    Ygraph = Yorg - iHistNum(i) * YLen * HistScale / maxhist
                    If Ygraph < Yorg - YLen Then
                        Ygraph = Yorg - YLen
                    End If
                    ' Level i is drawn at x = Xorg + i, one pixel per level.
                    g.DrawLine(PenKinji, Xorg + i, Yorg, Xorg + i, Ygraph)
                Next
                PenKinji.Dispose()

                ' Overlays a degree-12 polynomial fitted by CalcKinji, drawn only over the valid
                ' brightness range of the current condition.
                If CheckShowKinji.Checked = True Then
                    Dim MinBrightness As Integer = m_LevelCorrectCondition.ValidMinBrightness
                    Dim MaxBrightness As Integer = m_LevelCorrectCondition.ValidMaxBrightness
                    Dim nPolyDegree As Integer = 12
                    ' Holds 13 coefficients, a(0) to a(12).
                    Dim a(nPolyDegree) As Double
                    Call CalcKinji(iHistNum, a, MinBrightness, MaxBrightness)
                    Dim Hsample As Single = 1
                    PenKinji = New Pen(KinjiColor, 2)

                    Dim BeforeX As Single
                    Dim BeforeY As Single

                    ' The first point is computed before the loop, so each loop pass draws a
                    ' segment from the previous point to the next sample one level further on.
                    Dim sampleX As Single = MinBrightness
                    Dim kP As Single = 0

                    For k = 0 To nPolyDegree
                        ' Evaluates the power sum a(0) + a(1)x + … + a(12)x^12 at the current
                        ' level.
                        kP = kP + a(k) * sampleX ^ k
                    Next
                    BeforeX = Xorg + sampleX
                    sampleX = sampleX + Hsample
                    Ygraph = Yorg - kP * YLen * HistScale / maxhist
                    If Ygraph < Yorg - YLen Then
                        Ygraph = Yorg - YLen
                    End If
                    BeforeY = Ygraph
                    ' The loop body always runs at least once. For example, with Min 10 and Max 12
                    ' it draws 10→11 and 11→12, then stops when sampleX reaches 13.
                    Do
                        kP = 0
                        For k = 0 To nPolyDegree
                            kP = kP + a(k) * sampleX ^ k
                        Next
                        Ygraph = Yorg - kP * YLen * HistScale / maxhist
                        If Ygraph < Yorg - YLen Then
                            Ygraph = Yorg - YLen
                        End If
                        g.DrawLine(PenKinji, BeforeX, BeforeY, Xorg + sampleX, Ygraph)
                        BeforeX = Xorg + sampleX
                        BeforeY = Ygraph
                        sampleX = sampleX + Hsample
                    Loop Until Not sampleX <= MaxBrightness
                End If

                .Refresh()
                g.Dispose()
            End With
            PenKinji.Dispose()
            fArial12.Dispose()
            fArial8.Dispose()
            sf.Dispose()
        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", _
           System.Windows.Forms.MessageBoxButtons.OK, _
           System.Windows.Forms.MessageBoxIcon.Exclamation)
        End Try

    End Sub
    ''' <summary>
    ''' Sets both levels in the numeric boxes, markers and labels without starting a recalculation.
    ''' FlagText makes both ValueChanged handlers return at once.
    ''' </summary>
    Private Sub ShowCorrectLevel(ByVal LowerLevel As Integer, ByVal UpperLevel As Integer, ByVal rh As Integer)

        FlagText = True

        NumericLowerLevel.Value = LowerLevel
        NumericUpperLevel.Value = UpperLevel

        ' Centres the marker on its level: Xorg 20, level 128, width 12 and Pict.Left 8 give a
        ' Left of 150. Pict.Left is added because the marker belongs to GroupBox1.
        PanelMin.Left = CInt(Xorg + LowerLevel - PanelMin.Width / 2 + Pict.Left)
        PanelMax.Left = CInt(Xorg + UpperLevel - PanelMax.Width / 2 + Pict.Left)
        lblSP.Text = LowerLevel.ToString
        lblWP.Text = UpperLevel.ToString

        lblCorrectKindRefresh(UpperLevel, LowerLevel, rh)

        FlagText = False

    End Sub
    ''' <summary>
    ''' Draws a short sample stroke in the curve colour beside the checkbox. It also draws a gray
    ''' line and a gradient bar across the full plot width in group-box coordinates.
    ''' </summary>
    Private Sub GroupBox1_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles GroupBox1.Paint
        cAlbum1.GroupBoxDraw3DStyle(CType(sender, GroupBox), e.Graphics)

        Dim PenKinji As New Pen(KinjiColor, 2)

        Dim PictKinjiStartX As Single = CheckShowKinji.Left + CheckShowKinji.Width + 3
        Dim PictKinjiStartY As Single = CheckShowKinji.Top + CheckShowKinji.Height / 2
        Dim PictKinjiFinishX As Single = PictKinjiStartX + 15
        Dim PictKinjiFinishY As Single = PictKinjiStartY
        e.Graphics.DrawLine(PenKinji, PictKinjiStartX, PictKinjiStartY, PictKinjiFinishX, PictKinjiFinishY)

        e.Graphics.DrawLine(Pens.DarkGray, Xorg + 1, PanelMin.Top + 1, Xorg + XLen + 1, PanelMax.Top + 1)

        Dim rect As New Rectangle(CInt(Xorg), PanelMin.Top + PanelMin.Height + 5, CInt(XLen), 6)
        Dim lgbh As New System.Drawing.Drawing2D.LinearGradientBrush(rect, Color.Black, Color.White, System.Drawing.Drawing2D.LinearGradientMode.Horizontal)
        lgbh.GammaCorrection = True
        e.Graphics.FillRectangle(lgbh, rect)
        lgbh.Dispose()
        PenKinji.Dispose()

    End Sub

    ''' <summary>
    ''' Releases the histogram Image and the GDI handle of the corrected bitmap when the form goes
    ''' away.
    ''' </summary>
    Private Sub frmAutoLevelCorrectCompare_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        With Pict
            If Not .Image Is Nothing Then
                .Image.Dispose()
                .Image = Nothing
            End If
        End With

        DeletehBitmap()

    End Sub

    Private Sub frmAutoLevelCorrectCompare_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing

        ' Saved here so the next Load restores the same window state.
        frmAutoLevelCorrectCompareWindowState = Me.WindowState

    End Sub

    ''' <summary>
    ''' Restores the saved bounds and state, or on the first load centres the form at its minimum
    ''' size. It then sets up the histogram geometry, markers, layout and initial picture.
    ''' </summary>
    Private Sub frmAutoLevelCorrectCompare_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.Opacity = 100

        FlagFormShown = False
        FlagMouseDown = False
        FlagText = False
        FlagBreak = False

        PictAll.Dock = DockStyle.Fill
        PictBefore.Dock = DockStyle.Fill
        PictAfter.Dock = DockStyle.Fill
        FlagPaint = True

        Dim i, l, t, width, height, ww, wh As Integer

        ' Runs only once per session: it computes default centred bounds and records the original
        ' widths of the status strip items.
        If FlagfrmAutoLevelCorrectCompareOnceLoad = False Then
            ww = My.Computer.Screen.WorkingArea.Width
            wh = My.Computer.Screen.WorkingArea.Height
            width = Me.MinimumSize.Width
            height = Me.MinimumSize.Height
            ' Centres the form in the working area; a width of 1920 and a minimum width of 800
            ' give a left edge of 560.
            l = CInt(My.Computer.Screen.WorkingArea.Left + (ww - width) / 2)
            t = CInt(My.Computer.Screen.WorkingArea.Top + (wh - height) / 2)

            frmAutoLevelCorrectCompareLeft = l
            frmAutoLevelCorrectCompareTop = t
            frmAutoLevelCorrectCompareWidth = width
            frmAutoLevelCorrectCompareHeight = height
            frmAutoLevelCorrectCompareWindowState = FormWindowState.Normal
            FlagfrmAutoLevelCorrectCompareOnceLoad = True

            FlagShowKinji = True

            For i = 0 To cDrawPicture.GetUbound(OrgStatusStripItemWidth, 0)
                OrgStatusStripItemWidth(i) = StatusStrip1.Items(i).Width
            Next i

        End If

        ' Bounds are applied before WindowState, so a form restored to maximized still has its
        ' normal bounds to return to.
        Me.SetBounds(frmAutoLevelCorrectCompareLeft, frmAutoLevelCorrectCompareTop, frmAutoLevelCorrectCompareWidth, frmAutoLevelCorrectCompareHeight)

        OldScaleWidth = frmAutoLevelCorrectCompareWidth
        OldScaleHeight = frmAutoLevelCorrectCompareHeight

        Me.WindowState = frmAutoLevelCorrectCompareWindowState

        ChangeSizeRate = 0.15
        Index = 0

        FlagPicMoveXBefore = False
        FlagPicMoveYBefore = False
        FlagPicMoveXAfter = False
        FlagPicMoveYAfter = False
        FlagPictBeforeHasFocus = False
        FlagPictAfterHasFocus = False

        With Pict
            ' The plot is 256 pixels wide, one per level, and centred: a Pict width of 300 gives
            ' Xorg 22. The frame leaves a 5-pixel margin at the top and bottom.
            XLen = 256
            Xorg = (.Width - XLen) / 2
            Yorg = .Height - 5
            YLen = .Height - 10
            .SendToBack()
        End With

        ResetMaxMinPanel()
        HistScale = 0.8

        btnBigger.Enabled = True
        btnSmaller.Enabled = True
        btnHistRefresh.Visible = False

        ControlSetting(Me.ClientRectangle.Width, Me.ClientRectangle.Height)

        MaxPictWBefore = BackPanel2.ClientRectangle.Width
        MaxPictHBefore = BackPanel2.ClientRectangle.Height
        MaxPictWAfter = BackPanel3.ClientRectangle.Width
        MaxPictHAfter = BackPanel3.ClientRectangle.Height

        ShowResult()

        CheckShowKinji.Checked = FlagShowKinji

        Dim TotalPicNum As Integer = GetTotalTargetPicNum(m_TargetPicForAutoLevelCorrect)
        lblTotalPicNum.Text = "/全" & TotalPicNum.ToString & "枚"

        ' The dialog result stays Cancel unless later code changes it.
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel
    End Sub
    ''' <summary>
    ''' Zeroing the handle after deleting it makes repeated calls do nothing.
    ''' </summary>
    Private Sub DeletehBitmap()
        If hBitmapCorrectAfter <> 0 Then
            cAPIFunctions.DeleteObject(hBitmapCorrectAfter)
            hBitmapCorrectAfter = 0
        End If
    End Sub
    ''' <summary>
    ''' Moves both markers into GroupBox1 and sets them 6 pixels below the plot baseline, centred on
    ''' the left end (Xorg) and the right end (Xorg + XLen) of the axis.
    ''' </summary>
    Private Sub ResetMaxMinPanel()

        With PanelMin
            .Parent = GroupBox1
            .Size = New Size(12, 11)
            .Location = New Point(CInt(Xorg - .Width / 2 + Pict.Left), CInt(Yorg + Pict.Top + 6))
            .BackColor = SystemColors.Control
        End With

        With PanelMax
            .Parent = GroupBox1
            .Size = New Size(12, 11)
            .Location = New Point(CInt(Xorg + XLen - .Width / 2 + Pict.Left), CInt(Yorg + Pict.Top + 6))
            .BackColor = SystemColors.Control
        End With

    End Sub

    Private Sub frmAutoLevelCorrectCompare_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

        ' An error in any step is ignored and the next step runs.
        On Error Resume Next

        If WindowState = FormWindowState.Minimized Then Exit Sub
        If FlagFormShown = False Then Exit Sub
        If Me.WindowState = FormWindowState.Minimized Then Exit Sub

        Call cAlbum1.CheckOldScaleWidthAndOldScaleHeight(OldScaleWidth, OldScaleHeight)
        Dim OldWidth, OldHeight As Integer
        ' When restoring from maximized, it lays out with the client size saved in the last normal
        ' state rather than the size being reported now.
        If OldWindowState = FormWindowState.Maximized And WindowState = FormWindowState.Normal Then
            OldWidth = OldScaleWidth
            OldHeight = OldScaleHeight
        Else
            OldWidth = Me.ClientRectangle.Width
            OldHeight = Me.ClientRectangle.Height
        End If

        ControlSetting(OldWidth, OldHeight)

        FixChangeSizeRate()

        If Index < -1 * Nmin Then Index = -1 * Nmin

        縮小描画Before(False, True)
        縮小描画After(False, True)
        SetRedRect()
        PictAll.Refresh()

        ' The normal-state client size is recorded only while the form is normal, so a maximize
        ' does not overwrite it.
        OldWindowState = WindowState
        If OldWindowState = FormWindowState.Normal Then

            OldScaleWidth = Me.ClientRectangle.Width
            OldScaleHeight = Me.ClientRectangle.Height
        End If

    End Sub

    ''' <summary>
    ''' Lays out the before and after panes side by side at 4:3 with the arrow between them, then
    ''' positions the labels and buttons around them and records the pane client sizes.
    ''' </summary>
    Private Sub ControlSetting(ByVal emScaleWidth As Integer, ByVal emScaleHeight As Integer)

        Dim PictWidth As Integer = 15
        Dim PictHeight, PicWhith As Integer

        ' With margins of 15, a width of 800 and an arrow width of 30, each pane is (800 − 30 − 30
        ' − 6) / 2 = 367 wide and 275 high.
        PicWhith = CInt((emScaleWidth - PictWidth * 2 - PictArrow.Width - 6) / 2)
        PictHeight = CInt(PicWhith * 3 / 4)

        ' If 4:3 panes would push the buttons and status strip off the form, the height is taken
        ' from the space left, the width from that height, and the side margin is recomputed to
        ' centre the pair.
        If BackPanel2.Top + PictHeight + 5 + btnOK.Height + 10 + StatusStrip1.Height > emScaleHeight Then
            PictHeight = emScaleHeight - (BackPanel2.Top + 5 + btnOK.Height + 10 + StatusStrip1.Height)
            PicWhith = CInt(PictHeight * 4 / 3)
            PictWidth = CInt((emScaleWidth - (2 * PicWhith) - PictArrow.Width - 4) / 2)

        End If

        BackPanel2.SetBounds(PictWidth, BackPanel2.Top, PicWhith, PictHeight)
        BackPanel3.SetBounds(BackPanel2.Left + BackPanel2.Width + PictArrow.Width + 4, _
                             BackPanel2.Top, PicWhith, PictHeight)
        PictArrow.SetBounds(BackPanel2.Left + BackPanel2.Width + 2, _
            CInt(BackPanel2.Top + (BackPanel2.Height - PictArrow.Height) / 2), _
             PictArrow.Width, PictArrow.Height)

        Label4.Left = CInt(BackPanel2.Left + (BackPanel2.Width - Label4.Width - Label6.Width) / 2)
        Label4.Top = BackPanel2.Top - Label4.Height
        Label6.Left = Label4.Left + Label4.Width
        Label6.Top = BackPanel2.Top - Label6.Height

        lblZoomBefore.Left = BackPanel2.Left + BackPanel2.Width - lblZoomBefore.Width
        lblZoomBefore.Top = BackPanel2.Top - lblZoomBefore.Height - 2

        Label5.Left = CInt(BackPanel3.Left + (BackPanel3.Width - Label5.Width) / 2)
        Label5.Top = BackPanel3.Top - Label5.Height

        lblZoomAfter.Left = BackPanel3.Left + BackPanel3.Width - lblZoomAfter.Width
        lblZoomAfter.Top = BackPanel3.Top - lblZoomAfter.Height - 2

        Panel2.Left = BackPanel3.Left + BackPanel3.Width - Panel2.Width

        Panel1.Left = CInt((emScaleWidth - Panel1.Width) / 2)
        ' Keeps Panel1 from overlapping Panel2 when the form is narrow.
        If Panel1.Left + Panel1.Width > Panel2.Left Then
            Panel1.Left = Panel2.Left - Panel1.Width
        End If
        Panel3.Left = CInt((emScaleWidth - Panel3.Width) / 2)
        Panel3.Top = CInt(btnOK.Top + (btnOK.Height - Panel3.Height) / 2)

        Label9.Left = CInt((GroupBox2.ClientRectangle.Width - Label9.Width) / 2)
        Label9.Top = BackPanel1.Top + BackPanel1.Height + 3

        btnVerify.Left = CInt(BackPanel3.Left + (BackPanel3.Width - btnVerify.Width) / 2)
        btnVerify.Top = BackPanel3.Top + BackPanel3.Height + 3

        MaxPictWBefore = BackPanel2.ClientRectangle.Width
        MaxPictHBefore = BackPanel2.ClientRectangle.Height
        MaxPictWAfter = BackPanel3.ClientRectangle.Width
        MaxPictHAfter = BackPanel3.ClientRectangle.Height
    End Sub

    ''' <summary>
    ''' Fires after a move as well as after a resize, and saves the bounds for the next Load.
    ''' </summary>
    Private Sub frmAutoLevelCorrectCompare_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
        frmAutoLevelCorrectCompareLeft = Me.Left
        frmAutoLevelCorrectCompareTop = Me.Top
        frmAutoLevelCorrectCompareWidth = Me.Width
        frmAutoLevelCorrectCompareHeight = Me.Height
    End Sub

    ''' <summary>
    ''' FlagFormShown is set only after the first picture is shown, which enables the Resize and
    ''' ValueChanged handlers from then on.
    ''' </summary>
    Private Sub frmAutoLevelCorrectCompare_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown

        FlagPaint = False
        Call Me.Refresh()
        PictureShow(0)
        FlagFormShown = True

    End Sub

    ''' <summary>
    ''' Press-and-hold zoom. Each pass raises HistScale by 0.1 and redraws, and DoEvents lets
    ''' MouseUp set FlagBreak to end the loop. At 3.5 or above the button is disabled and focus
    ''' moves to btnSmaller, and a value above 3.5 is clamped and ends the loop without a redraw.
    ''' </summary>
    Private Sub btnBigger_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnBigger.MouseDown

        FlagBreak = False
        Do
            Application.DoEvents()
            If FlagBreak = True Then Exit Do

            HistScale = CSng(HistScale + 0.1)
            If HistScale >= 3.5 Then
                btnBigger.Enabled = False
                btnSmaller.Select()

            End If
            btnSmaller.Enabled = True
            If HistScale > 3.5 Then
                HistScale = 3.5
                Exit Do
            Else
                Call DrawHistgram()
            End If
        Loop Until HistScale > 3.5
    End Sub

    Private Sub btnBigger_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnBigger.MouseUp
        FlagBreak = True
    End Sub

    ''' <summary>
    ''' Mirrors btnBigger_MouseDown in the other direction, stepping down by 0.1 with a floor of
    ''' 0.1.
    ''' </summary>
    Private Sub btnSmaller_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnSmaller.MouseDown
        FlagBreak = False
        Do
            Application.DoEvents()
            If FlagBreak = True Then Exit Do

            HistScale = CSng(HistScale - 0.1)
            If HistScale <= 0.1 Then
                btnSmaller.Enabled = False
                btnBigger.Select()
            End If
            btnBigger.Enabled = True
            If HistScale < 0.1 Then
                HistScale = 0.1
                Exit Do
            Else
                Call DrawHistgram()
            End If
        Loop Until HistScale < 0.1

    End Sub
    Private Sub btnSmaller_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnSmaller.MouseUp
        FlagBreak = True

    End Sub

    Private Sub btnHistRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHistRefresh.Click
    End Sub


    ''' <summary>
    ''' Enter applies the level at once and is swallowed. Backspace and characters in the digit and
    ''' keypad ranges reach the control, and any other key is dropped.
    ''' </summary>
    Private Sub NumericLowerLevel_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles NumericLowerLevel.KeyPress

        Select Case e.KeyChar

            Case ChrW(Keys.Enter)
                Call DoLowerLevel()
                e.Handled = True
                Exit Sub

            Case ChrW(Keys.Back)

            Case "0"c To "9"c

            Case ChrW(Keys.NumPad0) To ChrW(Keys.NumPad9)

            Case Else
                e.Handled = True
                Exit Sub

        End Select

    End Sub
    Private Sub NumericLowerLevel_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles NumericLowerLevel.ValueChanged

        If FlagText = True Then Exit Sub
        If FlagFormShown = False Then Exit Sub
        Call DoLowerLevel()

    End Sub

    ''' <summary>
    ''' Clamps the lower level to 0 to strMaxValue, moves the marker and writes the value back.
    ''' DoEvents lets the labels repaint before the slower DoLinearContrast call.
    ''' </summary>
    Private Sub DoLowerLevel()

        Label7.Text = "補正値：SP="
        Label7.Refresh()

        Dim LowerLevel As Integer = CInt(Val(NumericLowerLevel.Value))
        If LowerLevel < 0 Then LowerLevel = 0.0#
        If LowerLevel > CInt(strMaxValue) Then LowerLevel = CInt(strMaxValue)

        lblSP.Text = LowerLevel.ToString
        lblSP.Refresh()
        PanelMin.Left = CInt(Xorg + LowerLevel - PanelMin.Width / 2 + Pict.Left)

        NumericLowerLevel.Value = LowerLevel
        Call Application.DoEvents()
        Call DoLinearContrast()

    End Sub

    Private Sub NumericUpperLevel_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles NumericUpperLevel.KeyPress

        Select Case e.KeyChar

            Case ChrW(Keys.Enter)
                Call DoUpperLevel()
                e.Handled = True
                Exit Sub

            Case ChrW(Keys.Back)

            Case "0"c To "9"c

            Case ChrW(Keys.NumPad0) To ChrW(Keys.NumPad9)

            Case Else
                e.Handled = True
                Exit Sub

        End Select

    End Sub

    Private Sub NumericUpperLevel_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles NumericUpperLevel.ValueChanged

        If FlagText = True Then Exit Sub
        If FlagFormShown = False Then Exit Sub
        Call DoUpperLevel()

    End Sub
    ''' <summary>
    ''' Same as DoLowerLevel, for the upper level and the right marker.
    ''' </summary>
    Private Sub DoUpperLevel()

        Label7.Text = "補正値：SP="
        Label7.Refresh()

        Dim WpLevel As Integer = CInt(Val(NumericUpperLevel.Value))
        If WpLevel < 0 Then WpLevel = 0.0#
        If WpLevel > CInt(strMaxValue) Then WpLevel = CInt(strMaxValue)
        lblWP.Text = WpLevel.ToString
        lblWP.Refresh()

        PanelMax.Left = CInt(Xorg + WpLevel - PanelMax.Width / 2 + Pict.Left)

        NumericUpperLevel.Value = WpLevel
        Call Application.DoEvents()
        Call DoLinearContrast()

    End Sub
    ''' <summary>
    ''' Rebuilds the corrected bitmap from a new copy of frmAutoLevelCorrect's source each time, so
    ''' corrections never stack. It applies a linear stretch and then, optionally, gamma and
    ''' contrast.
    ''' </summary>
    Public Sub DoLinearContrast()

        Dim sgUpper As Integer = CInt(NumericUpperLevel.Value)
        Dim sgLower As Integer = CInt(NumericLowerLevel.Value)

        If sgUpper < 0 Then sgUpper = 0
        If sgUpper > 255 Then sgUpper = 255
        If sgLower < 0 Then sgLower = 0
        If sgLower > 255 Then sgLower = 255
        Call DeletehBitmap()

        hBitmapCorrectAfter = cDrawPicture.CopyDIBSection(frmAutoLevelCorrect.hBitmapCorrectBefore)
        Dim ReturnValue As Integer

        Dim Xstart As Integer = 0
        Dim XYStart() As Point
        ReDim XYStart(0)
        Dim SpacePtoNum As Integer = 0
        Dim r As New cAPIFunctions.RECTEx
        cAPIFunctions.SetRectEmpty(r)

        If m_LevelCorrectCondition.FlagDoAutoLevelCorrect Then
            ' The stretch runs only if the user range is narrower than the measured range. For
            ' example, measured levels 12 and 240 with user levels 12 and 240 skip it.
            If sgLower > m_LevelCorrectCondition.MinBrightLevel Or sgUpper < m_LevelCorrectCondition.MaxBrightLevel Then
                ReturnValue = cDrawPicture.AdjustLinearContrast(hBitmapCorrectAfter, sgLower, sgUpper, r, SpacePtoNum, XYStart(0), Xstart)
            End If
        End If
        If m_LevelCorrectCondition.FlagDoGammaCorrect Then
            Dim uHist(255) As UInteger
            ' The histogram is taken from the already stretched copy, so the gamma amount reflects
            ' the linear step.
            cDrawPicture.GetHistogram(hBitmapCorrectAfter, uHist, r, SpacePtoNum, XYStart(0), Xstart)

            Call mAutoLevel.ガンマ補正計算(uHist, emrh, emCh, emKh)
            '補正量からガンマ乗数を求める
            If Math.Abs(emrh) > m_LevelCorrectCondition.GammaMinCorrectLevel Then
                ' Maps the correction amount to a gamma exponent: emrh 50 gives 2, −50 gives 0.5,
                ' and 0 gives 1.
                Dim em As Double = (0.5 ^ ((-emrh) / 50.0#))
                Dim emContrast As Double = emCh
                ReturnValue = cDrawPicture.AdjustGamma(hBitmapCorrectAfter, em, r, SpacePtoNum, XYStart(0), 0)
                ReturnValue = cDrawPicture.AdjustContrast(hBitmapCorrectAfter, emContrast, r, SpacePtoNum, XYStart(0), 0)
            End If
        End If

        PictAfter.Refresh()

        lblCorrectKindRefresh(sgUpper, sgLower, emrh)


    End Sub
    ''' <summary>
    ''' While the before pane is being panned, it adds the per-tick shift to its scroll offset,
    ''' clamped to 0 through the maximum. A value of 3 with a shift of −8 becomes 0. It copies the
    ''' result to the after pane so both show the same region.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        '前画像
        Dim hShift1 As Integer = MiddleHshiftBefore
        Dim vShift1 As Integer = MiddleVshiftBefore
        PictBefore.Cursor = ShowCursor(hShift1, vShift1)
        If FlagMiddleMoveXBefore = True Then
            Dim hTemp As Single = (HScrollValueBefore + hShift1)
            If hTemp < 0 Then
                hTemp = 0
            ElseIf hTemp > HMaxValueBefore Then
                hTemp = HMaxValueBefore
            End If
            HScrollValueBefore = hTemp
            HScrollValueAfter = hTemp
        End If

        If FlagMiddleMoveYBefore = True Then
            Dim vTemp As Single = (VScrollvalueBefore + vShift1)
            If vTemp < 0 Then
                vTemp = 0
            ElseIf vTemp > VMaxValueBefore Then
                vTemp = VMaxValueBefore
            End If
            VScrollvalueBefore = vTemp
            VScrollvalueAfter = vTemp
        End If

        SetRedRect()

        PictAll.Refresh()
        PictBefore.Refresh()
        PictAfter.Refresh()

        ' Records the positions just applied for both panes.
        OldVScrollValueBefore = VScrollvalueBefore
        OldHScrollValueBefore = HScrollValueBefore
        OldVScrollValueAfter = VScrollvalueAfter
        OldHScrollValueAfter = HScrollValueAfter

    End Sub

    ''' <summary>
    ''' Mirrors Timer1_Tick, with the after pane driving the before pane.
    ''' </summary>
    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick
        '後画像
        Dim hShift1 As Integer = MiddleHshiftAfter
        Dim vShift1 As Integer = MiddleVshiftAfter
        PictAfter.Cursor = ShowCursor(hShift1, vShift1)
        If FlagMiddleMoveXAfter = True Then
            Dim hTemp As Single = (HScrollValueAfter + hShift1)
            If hTemp < 0 Then
                hTemp = 0
            ElseIf hTemp > HMaxValueAfter Then
                hTemp = HMaxValueAfter
            End If
            HScrollValueAfter = hTemp
            HScrollValueBefore = hTemp
        End If

        If FlagMiddleMoveYAfter = True Then
            Dim vTemp As Single = (VScrollvalueAfter + vShift1)
            If vTemp < 0 Then
                vTemp = 0
            ElseIf vTemp > VMaxValueAfter Then
                vTemp = VMaxValueAfter
            End If
            VScrollvalueAfter = vTemp
            VScrollvalueBefore = vTemp
        End If

        SetRedRect()

        PictAll.Refresh()
        PictAfter.Refresh()
        PictBefore.Refresh()

        OldVScrollValueAfter = VScrollvalueAfter
        OldHScrollValueAfter = HScrollValueAfter
        OldVScrollValueBefore = VScrollvalueBefore
        OldHScrollValueBefore = HScrollValueBefore

    End Sub

End Class
End Namespace

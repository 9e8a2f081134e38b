' Displays one image file in a form panel and handles zooming, scrolling, animated GIF playback
' and painting. ReadFile loads the file into either a GDI bitmap handle (hBitmap) or
' AnimationImage. FixChangeSizeRate then derives a per-step zoom rate from the image and panel
' sizes, and 縮小描画(True) shows the image fitted to the panel. Zoom steps are integer or fractional
' exponents held in emDblIndex, bounded by DblNmin and DblNmax; 拡大描画 and 縮小描画 turn the exponent
' into PictW/PictH, set the scrollbars and PicLeft/PicTop, and keep the pixel under the mouse
' pointer in place. PicturePaint copies the visible part of the image from those shared fields,
' and the timer routines step animated GIF frames.
Option Strict Off
Option Explicit On

Imports System.Drawing.Imaging
Imports System.IO

Namespace FreePhotomasterPro.NET
Partial Friend Class ImageView
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fits a bW×bH image into a PicW×PicH area and returns left, width, top and height through the
    ''' ByRef arguments; the area arguments come height first, then width. A larger image is scaled
    ''' down keeping its aspect ratio, a smaller one keeps its size, and both are centred.
    ''' </summary>
    Private Sub PicViewRect(ByRef PL As Integer, ByRef pW As Integer, ByRef pT As Integer, ByRef PH As Integer, ByVal bW As Integer, ByVal bH As Integer, ByVal PicH As Integer, ByVal PicW As Integer)
        If bW > PicW Or bH > PicH Then
            PH = PicH
            ' Tries fitting the height first; with Option Strict Off the Double results are
            ' rounded to Integer on assignment (banker's rounding). For example, bW=4000 and
            ' bH=3000 in an 800×500 area gives PH=500, pW=667 and PL=66.
            pW = bW * PH / bH
            PL = (PicW - pW) / 2
            pT = 0
            ' A left offset below 0.1 means the height-fitted width does not fit, so the width is
            ' fitted instead. For example, 4000×1000 in 800×500 first gives pW=2000 and PL=-600,
            ' then pW=800, PH=200, PL=0 and pT=150.
            If PL < 0.1 Then
                pW = PicW
                PH = bH * pW / bW
                PL = 0
                pT = (PicH - PH) / 2
            End If
        Else
            ' The image fits in both directions, so it keeps its 1:1 size and is only centred.
            pW = bW
            PH = bH
            PL = (PicW - bW) / 2
            pT = (PicH - bH) / 2
        End If
    End Sub

    ''' <summary>
    ''' Returns how many zoom steps N lead from the fitted size to actual size, fewer for smaller
    ''' images so each step changes the size more. Widths below 1200, 3000 and 5000 give 3, 4 and 6;
    ''' anything wider gives 10. As a side effect, every branch sets the shared upper zoom index
    ''' DblNmax to 30.
    ''' </summary>
    Private Function GetN(ByVal bW As Integer) As Double
        '画像サイズが小さい場合、変化率を大きくしている
        Dim N As Double
        If bW < 1200 Then
            N = 3
            DblNmax = 30
        ElseIf bW < 3000 Then
            N = 4
            DblNmax = 30
        ElseIf bW < 5000 Then
            N = 6
            DblNmax = 30
        Else
            N = 10
            DblNmax = 30
        End If
        GetN = N
    End Function

    ''' <summary>
    ''' Derives ChangeSizeRate, the fractional size change per zoom step, and the lowest zoom index
    ''' DblNmin from the current image and panel sizes. It then recomputes PictW/PictH for the
    ''' current emDblIndex with the new rate. Errors are ignored, and nothing happens until a bitmap
    ''' has been loaded.
    ''' </summary>
    Private Sub FixChangeSizeRate()
        '　comment  :　変化率を設定
        Dim N As Double
        Dim DblTmp As Double
        Dim Pw As Integer, Ph As Integer, PL As Integer, pT As Integer
        Dim Nw As Integer, NH As Integer
        Dim dblScale As Double
        Dim sngX As Single, sngY As Single
        Dim sngDpi As Single

        On Error Resume Next

        If FlaghBitMapSuccess = False Then Exit Sub

        'DPIを取得
        Using g1 As Graphics = CreateGraphics()
            sngDpi = g1.DpiX
        End Using

        ' A total of 2×(96/DPI) pixels is taken off the panel's width and height before fitting;
        ' at 96 DPI that is 2 pixels.
        sngX = 96 / sngDpi
        sngY = sngX

        PicViewRect(PL, Pw, pT, Ph, bW, bH, CInt(Split.Panel1.ClientRectangle.Height - 2 * sngY), CInt(Split.Panel1.ClientRectangle.Width - 2 * sngX))

        N = GetN(bW)
        ' The rate is chosen so that N enlarging steps lead from the fitted width to the full
        ' width: (1+rate)^N = bW/Pw. For bW=4000, Pw=667 and N=6 the ratio is about 6.0 and the
        ' rate about 0.348, so index -6 is the fitted size and index 0 is 100%.
        ChangeSizeRate = ((bW / Pw) ^ (1 / N)) - 1

        If (ChangeSizeRate > 0.1) Then
            ' When the rate is above 10%, the fitted size sits at index -N, so DblNmin = -N-2
            ' allows two steps below the fit. 縮小描画(True) uses DblNmin+2 to show the fit.
            DblNmin = -N - 2
        Else
            '変化率0.1（10%縮小）
            ChangeSizeRate = 0.1
            ' For small or slightly oversized images the rate is fixed at 10% and DblNmin is
            ' solved from the height, which keeps DblNmin+2 at the fitted height. With bH=1000 and
            ' Ph=800, log(0.8)/log(1.1) ≈ -2.341, so DblNmin ≈ -4.341. An image that already fits
            ' gives Ph=bH, so DblNmin=-2 and the fit index is 0 (100%).
            DblNmin = Math.Log(Ph / bH) / Math.Log(1 + ChangeSizeRate) - 2
        End If

        dblScale = (1 + ChangeSizeRate) ^ DblNmax
        NH = (bH * dblScale)
        Nw = (bW * dblScale)

        ' Keeps the current zoom index but applies the new rate, so PictW/PictH stay consistent
        ' with ChangeSizeRate; the zoom routines use PictW as the previous width when computing
        ' their scroll ratio.
        DblTmp = GetDblIndex(emDblIndex)
        dblScale = (1 + ChangeSizeRate) ^ DblTmp
        PictW = (bW * dblScale)
        PictH = (bH * dblScale)

    End Sub

    ''' <summary>
    ''' Loads strFile and resets the view for it. The path is mstrPath plus strFile, or strFile
    ''' alone in recycle-bin mode. A missing file shows LabelMessage and leaves FlaghBitMapSuccess
    ''' False, which makes the zoom and paint routines do nothing. Animated GIFs go to
    ''' AnimationImage and return early; other files go through DrawPic, and a nonzero handle in
    ''' mPictH becomes hBitmap. Success runs FixChangeSizeRate and then 縮小描画(True) for a fitted
    ''' first view; a failure hides the scrollbars and shows LabelMessage.
    ''' </summary>
    Public Sub ReadFile(ByVal strFile As String)
        Dim stExt As String
        Dim Ret As Integer
        Dim strPath As String

        strPath = mstrPath
        On Error Resume Next

        LabelMessage.Visible = False

        SetTrimRectEmpty()
        If m_FlagRecycleBin = False Then
            strPath = strPath & strFile
        Else
            strPath = strFile
        End If

        emFilePath = strPath

        SetbtnAddGPSEnableChange()
        If HasIDOKEIDOInfo(strPath) Then
            mnuShowMap.Enabled = True
        Else
            mnuShowMap.Enabled = False
        End If

        ' Cleared before loading so the paint and zoom code ignore the old image until the new one
        ' has loaded.
        FlaghBitMapSuccess = False

        If (File.Exists(strPath) = False) Then
            FlaghBitMapSuccess = False
            SetEnabledChange()

            With LabelMessage
                ' Centres the message label in Pict while keeping its size.
                .SetBounds((Pict.ClientRectangle.Width - .Width) / 2, (Pict.ClientRectangle.Height - .Height) / 2, .Width, .Height)
                .Visible = True

            End With
            ShowFormTitle()
            Exit Sub
        End If

        ' The previous image's GDI bitmap is freed with DeleteObject before loading. hBitmap is
        ' reset to 0 so PicturePaint skips drawing if the load fails.
        If hBitmap <> 0 Then
            DeleteObject(hBitmap)
            hBitmap = 0
        End If

        stExt = System.IO.Path.GetExtension(strPath).ToUpper

        ' HEIC/HEIF only triggers a message here; loading then continues the same way as for other
        ' formats.
        If stExt = ".HEIC" Or stExt = ".HEIF" Then
            ShowHEICMessage()
        End If

        Dim emMultiFrame As EnumMultiFrame
        Dim mPictH As Integer
        ' Refresh repaints before the multi-frame check, and FlagBusy is raised while that check
        ' runs.
        If stExt = ".GIF" Then
            Refresh()
            FlagBusy = True
            emMultiFrame = IsMultiFramePic(strPath, mPictH)
            Cursor = Cursors.Default
            FlagBusy = False

            ' An animated GIF with AnimationImage set is fitted and drawn through the animation
            ' path. When AnimationImage is Nothing, the same failure view as further down is
            ' shown.
            If emMultiFrame = EnumMultiFrame.mm_AnimationGif Then
                If AnimationImage IsNot Nothing Then
                    FlaghBitMapSuccess = True
                    FixChangeSizeRate()
                    縮小描画(True)

                Else
                    Pict.Refresh()
                    ' FlagScroll brackets these programmatic resets of the scrollbar values, in
                    ' the same way the zoom routines bracket theirs.
                    FlagScroll = True
                    VScroll1.Value = 0
                    HScroll1.Value = 0
                    FlagScroll = False
                    VScroll1.Visible = False
                    HScroll1.Visible = False
                    PicCorner.Visible = False

                    FlaghBitMapSuccess = False
                    With LabelMessage
                        ' Only the location changes here (BoundsSpecified.Location), so the zero
                        ' width and height are ignored.
                        .SetBounds((Pict.ClientRectangle.Width - .Width) / 2, (Pict.ClientRectangle.Height - .Height) / 2, 0, 0, BoundsSpecified.Location)
                        .Visible = True

                    End With
                End If
                If FlagExifDataShow Then
                    ExifDataShow(strPath, strFile, ListView1)
                End If
                SetEnabledChange()
                ShowFormTitle()
                ' This early return means the thumbnail refresh further down does not run for
                ' animated GIFs.
                Exit Sub
            End If
        Else
            FlagBusy = True
            emMultiFrame = IsMultiFramePic(strPath, 0)

            ' Ret = 0 together with a nonzero mPictH is treated below as a successful load.
            Ret = DrawPic(strPath, mPictH, 0, 0, False, bW, bH, bitCount, True, False)
            Cursor = Cursors.Default
            FlagBusy = False
        End If

        ' A non-animated GIF reaches here with Ret still 0, because Ret is only assigned in the
        ' non-GIF branch. For such files, mPictH as left by IsMultiFramePic decides the outcome.
        If Ret = 0 Then
            If mPictH <> 0 Then
                FlaghBitMapSuccess = True
                ' The form takes over the handle; it is freed with DeleteObject on the next
                ' ReadFile.
                hBitmap = mPictH
                ' FixChangeSizeRate needs FlaghBitMapSuccess already True, otherwise it exits
                ' without setting the rate.
                FixChangeSizeRate()
                縮小描画(True)
            Else
                Pict.Refresh()
                FlagScroll = True
                VScroll1.Value = 0
                HScroll1.Value = 0
                FlagScroll = False
                VScroll1.Visible = False
                HScroll1.Visible = False
                PicCorner.Visible = False

                FlaghBitMapSuccess = False
                With LabelMessage
                    .SetBounds((Pict.ClientRectangle.Width - .Width) / 2, (Pict.ClientRectangle.Height - .Height) / 2, 0, 0, BoundsSpecified.Location)
                    .Visible = True

                End With
            End If
        Else
            Pict.Refresh()
            FlagScroll = True
            VScroll1.Value = 0
            HScroll1.Value = 0
            FlagScroll = False
            VScroll1.Visible = False
            HScroll1.Visible = False
            PicCorner.Visible = False

            FlaghBitMapSuccess = False
            With LabelMessage
                .SetBounds((Pict.ClientRectangle.Width - .Width) / 2, (Pict.ClientRectangle.Height - .Height) / 2, .Width, .Height)
                .Visible = True

            End With

        End If

        ' Runs for every outcome except a missing file or an animated GIF, which both returned
        ' earlier.
        GetThumbViewhBitmap()
        PicView.Refresh()
        PanelThumbView.Refresh()

        '開いたページを更新
        If FlagExifDataShow Then
            ExifDataShow(strPath, strFile, ListView1)
        End If
        SetEnabledChange()
        ShowFormTitle()

    End Sub

    ''' <summary>
    ''' Moves the mouse pointer to a point given in Pict client coordinates. The zoom routines use
    ''' it to keep the pointer over the same image pixel.
    ''' </summary>
    Private Sub SetCursor(ByVal PX As Single, ByVal PY As Single)
        Cursor.Position = Pict.PointToScreen(New Point(PX, PY))
    End Sub

    ''' <summary>
    ''' Snaps zoom indices with 0 ≤ x &lt; 1 to 0 and returns all others unchanged, so stepping up
    ''' from a fractional index lands exactly on 100% once. For example, from DblNmin+2 = -2.341 the
    ''' steps are -1.341 and -0.341, then 0.659, which is returned as 0 (scale 1), then 1.659.
    ''' </summary>
    Private Function GetDblIndex(ByVal tmpDblIndex As Double) As Double
        '0以下の場合は本来の指数を返す

        Dim dblReturn As Double

        ' Fix(x) = 0 holds for -1 < x < 1, and within that range Fix(x+1) <> 0 holds only for x ≥
        ' 0.
        If Fix(tmpDblIndex) = 0 Then
            If Fix(tmpDblIndex + 1) <> 0 Then
                dblReturn = 0
            Else
                dblReturn = tmpDblIndex
            End If
        Else
            dblReturn = tmpDblIndex
        End If
        GetDblIndex = dblReturn

    End Function

    ''' <summary>
    ''' Zooms in one step, keeping the image point under the mouse pointer fixed when the pointer is
    ''' over Pict, otherwise zooming about the panel centre. It increments emDblIndex, sizes the
    ''' image from ChangeSizeRate and recomputes scroll positions from the ratio of new to old
    ''' width. It then lays out the scrollbars and corner box and repaints.
    ''' </summary>
    Private Sub 拡大描画()
        Dim DblTmp As Double
        Dim NHS As Integer, NWS As Integer
        Dim dblScale As Double
        Dim dirW As Integer, dirH As Integer
        Dim sngPicLeft As Single, sngPicTop As Single
        Dim NowResult As Boolean
        Dim CurPointX As Single
        Dim NoScrollH As Single
        Dim CurPointY As Single
        Dim NoScrollV As Single
        Dim DblRate As Single
        Dim DirScrollL As Single
        Dim DirScrollT As Single
        Dim c As Integer

        ' The old offsets are kept because PicLeft/PicTop are overwritten below but are still
        ' needed to map the pointer back to image coordinates.
        sngPicLeft = PicLeft
        sngPicTop = PicTop

        On Error Resume Next

        If FlaghBitMapSuccess = False Then
            Exit Sub
        End If

        ' Any step up makes a step down possible again.
        btn縮小.Enabled = True
        emDblIndex = emDblIndex + 1
        DblTmp = GetDblIndex(emDblIndex)
        dblScale = (1 + ChangeSizeRate) ^ DblTmp
        NWS = (bW * dblScale)
        NHS = (bH * dblScale)

        ' Zoom-in is disabled once DblNmax is reached.
        If (emDblIndex >= DblNmax) Then
            btn拡大.Enabled = False

        End If


        ' Past the limit, the increment is undone before anything else changes.
        If emDblIndex > DblNmax Then
            emDblIndex = emDblIndex - 1
            Exit Sub
        End If


        PicCorner.Visible = False

        If PictW > 0 Then
            ' Ratio of the new displayed width to the previous one, used to scale scroll positions
            ' and the pointer position; it is 1 when there is no previous width.
            DblRate = CSng(NWS) / CSng(PictW)
        Else
            DblRate = 1
        End If

        PictW = NWS
        PictH = NHS

        ' Shows the zoom as a percentage with two decimals.
        StatusStrip1.Items(3).Text = "ズーム：" & Space(1) & Math.Round((dblScale * 100), 2).ToString("0.00")
        StatusStrip1.Refresh()

        CurPointX = Pict.PointToClient(Cursor.Position).X
        CurPointY = Pict.PointToClient(Cursor.Position).Y
        NowResult = True


        ' A pointer outside Pict means zooming about the centre, and the pointer is not moved
        ' afterwards.
        If Pict.ClientRectangle.Contains(CurPointX, CurPointY) = False Then

            CurPointX = Pict.ClientRectangle.Width / 2
            CurPointY = Pict.ClientRectangle.Height / 2

            NowResult = False
        End If

        If PictW > MaxPictW Then
            ' New scroll offset = (old offset + pointer x) × ratio − pointer x, which keeps the
            ' same image pixel under the pointer. For example, offset 100, pointer 200 and ratio
            ' 1.348 give 300×1.348−200 = 204.4. Negative results are clamped to 0 here; the upper
            ' clamp follows once the scrollbar range is known.
            DirScrollL = HScrollValue + CurPointX
            DirScrollL = DirScrollL * DblRate - CurPointX
            If DirScrollL < 0 Then
                DirScrollL = 0
            End If

            NoScrollH = HScrollValue * DblRate

            ' dirW holds the horizontal bar's height and is used to shorten the vertical bar when
            ' both bars show; dirH likewise holds the vertical bar's width.
            dirW = HScroll1.Height
        Else
            DirScrollL = 0
            NoScrollH = HScrollValue * DblRate

            dirW = 0
        End If


        If PictH > MaxPictH Then


            DirScrollT = VScrollvalue + CurPointY
            DirScrollT = DirScrollT * DblRate - CurPointY
            If DirScrollT < 0 Then
                DirScrollT = 0
            End If
            NoScrollV = VScrollvalue * DblRate

            dirH = VScroll1.Width
        Else
            DirScrollT = 0
            NoScrollV = VScrollvalue * DblRate

            dirH = 0
        End If

        ' FlagScroll stays True while both bars' values are set in code.
        FlagScroll = True

        With VScroll1
            .Visible = False

            If PictH > MaxPictH Then
                .Value = 0
                PicTop = 0
                PicHeight = MaxPictH
                ' The vertical bar runs along the right edge of the MaxPictW×MaxPictH area, and
                ' the image then starts at the top and fills the area's height.
                .SetBounds(MaxPictW - .Width, 0, .Width, MaxPictH - dirW)
                .BringToFront()

                ' A WinForms scrollbar reaches at most Maximum − LargeChange + 1, so adding
                ' LargeChange − 1 makes the reachable maximum equal to the hidden overflow. For
                ' example, PictH 2000, MaxPictH 600 and dirW 17 give VMaxValue 1417.
                .Maximum = PictH - (MaxPictH - dirW) + .LargeChange - 1
                VMaxValue = .Maximum - .LargeChange + 1
                ' Clamped so the view never scrolls past the image's bottom edge.
                If DirScrollT > VMaxValue Then
                    DirScrollT = VMaxValue
                End If

                .Value = CInt(DirScrollT)
                OldVScrollValue = NoScrollV

                ' Maps the pointer y into the new layout: old client y minus old image top plus
                ' old scroll gives the image y, which is scaled by the ratio and then reduced by
                ' the new scroll.
                CurPointY = (CurPointY - sngPicTop + VScrollvalue) * DblRate - DirScrollT

                VScrollvalue = DirScrollT
                .Visible = True

                .Refresh()
            Else
                .Visible = False
                .Value = 0
                ' The hidden bar gets a placeholder range of 500, and the image is centred
                ' vertically.
                .Maximum = 500 + .LargeChange - 1
                PicTop = (MaxPictH - PictH) / 2
                PicHeight = PictH

                ' Same mapping as above, but because the image is centred, the new top offset is
                ' added instead of subtracting a scroll.
                CurPointY = (CurPointY - sngPicTop + VScrollvalue) * DblRate + PicTop
                VScrollvalue = 0
                OldVScrollValue = NoScrollV

            End If
        End With

        With HScroll1
            .Visible = False
            If PictW > MaxPictW Then
                .Value = 0
                PicLeft = 0
                PicWidth = MaxPictW
                .SetBounds(0, MaxPictH - .Height, MaxPictW - dirH, .Height)
                .BringToFront()
                .Maximum = PictW - (MaxPictW - dirH) + .LargeChange - 1

                ' The horizontal SmallChange is the vertical one scaled by the ratio of the two
                ' scroll ranges, so an arrow click moves both bars by the same fraction. For
                ' example, vertical SmallChange 10 with ranges 2000 and 1000 gives 20. It is at
                ' least 1, and 80 when the vertical range is 0; the vertical bar is set up first
                ' because this reads its values.
                If (VScroll1.Maximum - VScroll1.LargeChange + 1) <> 0 Then
                    c = Int(CSng(VScroll1.SmallChange) * CSng(.Maximum - .LargeChange + 1) / CSng(VScroll1.Maximum - VScroll1.LargeChange + 1))
                    If c < 1 Then
                        c = 1
                    End If
                Else
                    c = 80
                End If
                .SmallChange = c

                HMaxValue = .Maximum - .LargeChange + 1
                If DirScrollL > HMaxValue Then
                    DirScrollL = HMaxValue
                End If
                .Value = CInt(DirScrollL)

                CurPointX = (CurPointX - sngPicLeft + HScrollValue) * DblRate - DirScrollL
                OldHScrollValue = NoScrollH

                HScrollValue = DirScrollL

                .Visible = True

                .Refresh()
            Else
                .Visible = False
                .Value = 0
                .Maximum = 500 + .LargeChange - 1
                PicLeft = (MaxPictW - PictW) / 2
                PicWidth = PictW
                CurPointX = (CurPointX - sngPicLeft + HScrollValue) * DblRate + PicLeft
                HScrollValue = 0
                OldHScrollValue = NoScrollH

            End If
        End With

        FlagScroll = False

        ' The pointer is moved only when it started inside Pict.
        If NowResult Then
            SetCursor(CurPointX, CurPointY)
        End If

        ' PicCorner fills the square where the two bars meet.
        If HScroll1.Visible And VScroll1.Visible Then

            With PicCorner
                .SetBounds(HScroll1.Left + HScroll1.Width, VScroll1.Top + VScroll1.Height, VScroll1.Width, HScroll1.Height)
                .BringToFront()
                .Visible = True
            End With

        End If

        ' An animated GIF restarts from its first frame on each zoom; static images are just
        ' repainted.
        If FlagAnimationGIF Then
            AnimationStart()
        Else
            Pict.Refresh()
        End If

        PicView.Refresh()
        PanelThumbView.Refresh()

        ' The final Old* values equal the new scroll positions, replacing the ratio-scaled values
        ' set earlier.
        OldVScrollValue = VScrollvalue
        OldHScrollValue = HScrollValue

    End Sub

    ''' <summary>
    ''' Zooms out one step, or with blnAllShow True jumps to the fitted size (index DblNmin+2)
    ''' without moving the pointer. Otherwise the layout, pointer anchoring and scrollbar setup
    ''' match 拡大描画. ReadFile and Split_SplitterMoved call it with True right after
    ''' FixChangeSizeRate.
    ''' </summary>
    Private Sub 縮小描画(ByVal blnAllShow As Boolean)
        Dim DblTmp As Double
        Dim NHS As Integer, NWS As Integer
        Dim dblScale As Double
        Dim dirW As Integer, dirH As Integer
        Dim sngPicLeft As Single, sngPicTop As Single
        Dim NowResult As Boolean
        Dim CurPointX As Single
        Dim NoScrollH As Single
        Dim CurPointY As Single
        Dim NoScrollV As Single
        Dim DblRate As Single
        Dim DirScrollL As Single
        Dim DirScrollT As Single
        Dim c As Integer

        sngPicLeft = PicLeft
        sngPicTop = PicTop
        On Error Resume Next

        If FlaghBitMapSuccess = False Then
            Exit Sub
        End If

        ' Any step down, or a jump to the fit, allows zooming in again.
        btn拡大.Enabled = True

        If Not blnAllShow Then
            emDblIndex = emDblIndex - 1
            DblTmp = GetDblIndex(emDblIndex)
            dblScale = (1 + ChangeSizeRate) ^ DblTmp
            NWS = (bW * dblScale)
            NHS = (bH * dblScale)

            ' Zoom-out is disabled on reaching DblNmin; stepping past it undoes the decrement and
            ' exits.
            If (emDblIndex <= DblNmin) Then
                btn縮小.Enabled = False

            End If

            If (emDblIndex < DblNmin) Then
                emDblIndex = emDblIndex + 1
                Exit Sub
            End If

        Else
            ' DblNmin+2 is the fitted index set up by FixChangeSizeRate, for example -6 when N=6
            ' and the rate exceeds 10%.
            emDblIndex = DblNmin + 2
            DblTmp = GetDblIndex(emDblIndex)
            dblScale = (1 + ChangeSizeRate) ^ DblTmp
            NWS = (bW * dblScale)
            NHS = (bH * dblScale)

            ' If the fitted size still exceeds the MaxPictW×MaxPictH area, one step lower is used
            ' and the zoom-out button is disabled.
            If (NWS > MaxPictW Or NHS > MaxPictH) Then
                emDblIndex = DblNmin + 1
                DblTmp = GetDblIndex(emDblIndex)
                btn縮小.Enabled = False
                dblScale = (1 + ChangeSizeRate) ^ emDblIndex
                NWS = (bW * dblScale)
                NHS = (bH * dblScale)
            End If
        End If

        PicCorner.Visible = False

        StatusStrip1.Items(3).Text = "ズーム：" & Space(1) & Math.Round((dblScale * 100), 2).ToString("0.00")
        StatusStrip1.Refresh()

        ' In fit mode the ratio still scales the scroll positions, but the pointer position is not
        ' remapped.
        If PictW > 0 Then
            DblRate = CSng(NWS) / CSng(PictW)
        Else
            DblRate = 1
        End If

        PictW = NWS
        PictH = NHS

        CurPointX = Pict.PointToClient(Cursor.Position).X
        CurPointY = Pict.PointToClient(Cursor.Position).Y
        NowResult = True


        If Pict.ClientRectangle.Contains(CurPointX, CurPointY) = False Then
            CurPointX = Pict.ClientRectangle.Width / 2
            CurPointY = Pict.ClientRectangle.Height / 2

            NowResult = False
        End If


        If PictW > MaxPictW Then
            ' Uses the same pointer-anchoring formula as 拡大描画, followed by the same clamping to 0.
            DirScrollL = HScrollValue + CurPointX

            '↑スクロール補正
            'スクロールを補正した値×率ーポインタのパネル内座標
            DirScrollL = DirScrollL * DblRate - CurPointX

            NoScrollH = HScrollValue * DblRate

            If DirScrollL < 0 Then
                DirScrollL = 0
                NoScrollH = HScrollValue * DblRate

            End If


            dirW = HScroll1.Height
        Else
            DirScrollL = 0
            NoScrollH = HScrollValue * DblRate

            dirW = 0
        End If


        If PictH > MaxPictH Then
            DirScrollT = VScrollvalue + CurPointY

            '↑スクロール補正
            'スクロールを補正した値×率ーポインタのパネル内座標
            DirScrollT = DirScrollT * DblRate - CurPointY

            NoScrollV = VScrollvalue * DblRate

            If DirScrollT < 0 Then

                DirScrollT = 0
                NoScrollV = VScrollvalue * DblRate
            End If

            dirH = VScroll1.Width
        Else
            DirScrollT = 0
            NoScrollV = VScrollvalue * DblRate

            dirH = 0
        End If

        FlagScroll = True

        With VScroll1
            .Visible = False
            If PictH > MaxPictH Then
                .Value = 0
                .SetBounds(MaxPictW - .Width, 0, .Width, MaxPictH - dirW)
                .BringToFront()
                PicTop = 0
                PicHeight = MaxPictH

                .Maximum = PictH - (MaxPictH - dirW) + .LargeChange - 1

                VMaxValue = .Maximum - .LargeChange + 1
                If DirScrollT > VMaxValue Then
                    DirScrollT = VMaxValue
                End If
                .Value = CInt(DirScrollT)
                OldVScrollValue = NoScrollV

                ' In fit mode the pointer stays where it is, so its mapped position is not
                ' computed.
                If Not blnAllShow Then
                    CurPointY = (CurPointY - sngPicTop + VScrollvalue) * DblRate - DirScrollT
                End If
                VScrollvalue = DirScrollT

                .Visible = True
                .Refresh()
            Else
                .Visible = False
                .Value = 0
                .Maximum = 500 + .LargeChange - 1
                PicTop = (MaxPictH - PictH) / 2
                PicHeight = PictH

                If Not blnAllShow Then
                    CurPointY = (CurPointY - sngPicTop + VScrollvalue) * DblRate + PicTop
                End If
                VScrollvalue = 0
                OldVScrollValue = NoScrollV


            End If
        End With

        With HScroll1
            ' The value is reset before the bar is hidden or given a new range.
            .Value = 0
            .Visible = False
            If PictW > MaxPictW Then

                .Value = 0
                .SetBounds(0, MaxPictH - .Height, MaxPictW - dirH, .Height)
                .BringToFront()

                PicLeft = 0
                PicWidth = MaxPictW

                .Maximum = PictW - (MaxPictW - dirH) + .LargeChange - 1

                If (VScroll1.Maximum - VScroll1.LargeChange + 1) <> 0 Then
                    c = Int(CSng(VScroll1.SmallChange) * CSng(.Maximum - .LargeChange + 1) / CSng(VScroll1.Maximum - VScroll1.LargeChange + 1))
                    If c < 1 Then
                        c = 1

                    End If
                Else
                    c = 80
                End If

                .SmallChange = c

                HMaxValue = .Maximum - .LargeChange + 1
                If DirScrollL > HMaxValue Then
                    DirScrollL = HMaxValue
                End If
                .Value = CInt(DirScrollL)
                OldHScrollValue = NoScrollH

                If Not blnAllShow Then
                    CurPointX = (CurPointX - sngPicLeft + HScrollValue) * DblRate - DirScrollL
                End If
                HScrollValue = DirScrollL

                .Visible = True
                .Refresh()

            Else
                .Visible = False
                .Value = 0
                .Maximum = 500 + .LargeChange - 1
                PicLeft = (MaxPictW - PictW) / 2
                PicWidth = PictW

                If Not blnAllShow Then
                    CurPointX = (CurPointX - sngPicLeft + HScrollValue) * DblRate + PicLeft
                End If
                HScrollValue = 0
                OldHScrollValue = NoScrollH

            End If
        End With

        FlagScroll = False

        If HScroll1.Visible And VScroll1.Visible Then

            With PicCorner
                .SetBounds(HScroll1.Left + HScroll1.Width, VScroll1.Top + VScroll1.Height, VScroll1.Width, HScroll1.Height)
                .BringToFront()
                .Visible = True
            End With
        End If

        ' The pointer is moved only for a single step, and only when it started inside Pict.
        If blnAllShow = False Then
            If NowResult Then
                SetCursor(CurPointX, CurPointY)
            End If
        End If


        If FlagAnimationGIF Then
            AnimationStart()
        Else
            Pict.Refresh()
        End If

        PicView.Refresh()
        PanelThumbView.Refresh()


        OldVScrollValue = VScrollvalue
        OldHScrollValue = HScrollValue


    End Sub


    ''' <summary>
    ''' Restarts the animation at frame 1 with the loop counter cleared and arms the timer with the
    ''' first frame's delay. Timer.Interval is in milliseconds, so each FrameDelays entry counts as
    ''' 10 ms units, scaled by AnimationSpeed(AnimationSpeedIndex). A product below 1 makes the
    ''' Interval setter throw, and the empty Catch then leaves the timer as it was.
    ''' </summary>
    Private Sub AnimationStart()
        FrameCount = 1
        LoopCnt = 0
        Try
            AnimationTimer.Interval = FrameDelays(0) * 10 * AnimationSpeed(AnimationSpeedIndex)
            AnimationTimer.Enabled = True
        Catch

        End Try

    End Sub

    ''' <summary>
    ''' Advances the 1-based FrameCount by one, wrapping to 1 after MaxFrameCount and counting
    ''' completed passes in LoopCnt; with MaxLoopCnt 0 it never stops. With FlagAnimationLoop False
    ''' it stops on the last frame once LoopCnt equals MaxLoopCnt; for MaxLoopCnt 2 and 3 frames
    ''' that is the end of the third pass. With FlagAnimationLoop True the same point resets both
    ''' counters and playback continues.
    ''' </summary>
    Private Sub IncreaseFrame()

        If FlagAnimationLoop = False Then
            If MaxLoopCnt <> 0 Then
                If LoopCnt = MaxLoopCnt Then
                    If FrameCount = MaxFrameCount Then
                        AnimationTimer.Enabled = False
                        Exit Sub
                    End If
                End If
            End If

        Else
            '連続再生
            If MaxLoopCnt <> 0 Then
                If LoopCnt = MaxLoopCnt Then
                    If FrameCount = MaxFrameCount Then
                        FrameCount = 1
                        LoopCnt = 0
                    End If
                End If
            End If
        End If

        If FrameCount = MaxFrameCount Then
            LoopCnt = LoopCnt + 1
            FrameCount = 1
        Else
            FrameCount = FrameCount + 1
        End If

        Try
            ' SelectActiveFrame takes a 0-based index; a failure is ignored, so the previous frame
            ' stays shown.
            AnimationImage.SelectActiveFrame(Dimension, FrameCount - 1)
        Catch ex As Exception
        End Try

        Try
            ' Each frame gets its own delay before the panel repaints it.
            AnimationTimer.Interval = FrameDelays(FrameCount - 1) * 10 * AnimationSpeed(AnimationSpeedIndex)
            Pict.Refresh()
        Catch

        End Try
    End Sub

    ''' <summary>
    ''' Frames advance only while FlagAnimationGIF is set; ticks arriving otherwise do nothing.
    ''' </summary>
    Private Sub AnimationTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AnimationTimer.Tick

        If FlagAnimationGIF = False Then
        Else
            IncreaseFrame()
        End If

    End Sub

    ''' <summary>
    ''' Paints the visible part of the image into g using PictW/PictH, the scroll offsets,
    ''' PicLeft/PicTop and PicWidth/PicHeight set by the zoom routines. Animated GIFs use
    ''' Graphics.DrawImage, while static images use GDI StretchBlt from hBitmap through a temporary
    ''' memory DC. Nothing is drawn before a successful load or while any size is 0, which also
    ''' keeps the divisions below from dividing by zero.
    ''' </summary>
    Private Sub PicturePaint(ByVal g As Graphics)
        Dim hDestDC As Integer
        Dim hSrcDC As Integer
        Dim hPreviousBitmap As Integer
        Dim lHalftoneMode As Integer
        Dim sngRateHPic As Single
        Dim SetX As Integer, SetY As Integer
        Dim iX As Integer, StretchH As Integer
        Dim iY As Integer, StretchV As Integer
        Dim retValue As Integer
        Dim sngRect As Rectangle
        Dim DestRect As Rectangle

        If FlaghBitMapSuccess = False Then Exit Sub

        If FlagAnimationGIF = False Then
            If hBitmap = 0 Then
                Exit Sub
            End If
        Else
            If AnimationImage Is Nothing Then
                Exit Sub
            End If
        End If

        If PictW = 0 Then
            Exit Sub
        End If

        If bW = 0 Or bH = 0 Then
            Exit Sub
        End If

        Try
            ' Source pixels per displayed pixel. StretchH/StretchV are the scroll offsets and
            ' iX/iY the viewport size, all in source pixels; for example, bW 4000, PictW 8000,
            ' scroll 1000 and PicWidth 800 give 0.5, 500 and 400. The vertical offset uses the
            ' same ratio because both sides are scaled by the same factor.
            sngRateHPic = bW / PictW
            StretchH = (HScrollValue * sngRateHPic)
            StretchV = (VScrollvalue * sngRateHPic)
            iX = (PicWidth * sngRateHPic)
            iY = (PicHeight * sngRateHPic)
            sngRateHPic = PictW / bW

            If FlagAnimationGIF Then
                ' When both sides overflow, only the visible source rectangle is scaled into the
                ' viewport.
                If PictW > PicWidth And PictH > PicHeight Then
                    sngRect = New Rectangle(StretchH, StretchV, iX, iY)
                    DestRect = New Rectangle(PicLeft, PicTop, PicWidth, PicHeight)
                Else
                    ' Otherwise the whole image is drawn at full display size. It is shifted by
                    ' minus the scroll offset on a scrolled axis, or placed at the centring offset
                    ' on the other axis, and clipping hides whatever lies outside.
                    Dim SxPoint As Integer
                    Dim sYPoint As Integer

                    If HScrollValue <> 0 Then
                        SxPoint = -HScrollValue
                    Else
                        SxPoint = PicLeft
                    End If

                    If VScrollvalue <> 0 Then
                        sYPoint = -VScrollvalue
                    Else
                        sYPoint = PicTop
                    End If

                    sngRect = New Rectangle(0, 0, bW, bH)
                    DestRect = New Rectangle(SxPoint, sYPoint, PictW, PictH)
                End If
                g.DrawImage(AnimationImage, DestRect, sngRect, GraphicsUnit.Pixel)

                ' The pan cursor is drawn after the image so it appears on top.
                If FlagMiddleMoveX Or FlagMiddleMoveY Then
                    If Not NoMove2DCursor Is Nothing Then
                        NoMove2DCursor.Draw(g, NoMoveRectangle)
                    End If
                End If
                Exit Sub
            End If

            With Pict
                ' From here g is used through its HDC, which must be released before g is drawn on
                ' again.
                hDestDC = CInt(g.GetHdc())
                If hBitmap <> 0 Then

                    ' The bitmap is selected into a memory DC compatible with the target so
                    ' StretchBlt can read from it.
                    hSrcDC = CreateCompatibleDC(hDestDC)
                    hPreviousBitmap = SelectObject(hSrcDC, hBitmap)

                    ' Stretch mode 4 is HALFTONE, which gives smoother scaling, and Win32 expects
                    ' the brush origin to be reset after selecting it; the old mode is kept for
                    ' restoring.
                    lHalftoneMode = SetStretchBltMode(hDestDC, 4)
                    SetBrushOrgEx(hDestDC, 0, 0, 0)

                    If PictW > PicWidth And PictH > PicHeight Then
                        retValue = StretchBlt(hDestDC, PicLeft, PicTop, PicWidth, PicHeight, hSrcDC, StretchH, StretchV, iX, iY, cAPIFunctions.SRCCOPY)
                    Else
                        Dim SxPoint As Integer
                        Dim sYPoint As Integer

                        If HScrollValue <> 0 Then
                            SxPoint = -HScrollValue
                        Else
                            SxPoint = PicLeft
                        End If

                        If VScrollvalue <> 0 Then
                            sYPoint = -VScrollvalue
                        Else
                            sYPoint = PicTop
                        End If

                        ' SetX and SetY are never assigned, so the source is the whole bitmap
                        ' starting at 0,0.
                        retValue = StretchBlt(hDestDC, SxPoint, sYPoint, PictW, PictH, hSrcDC, SetX, SetY, bW, bH, cAPIFunctions.SRCCOPY)

                    End If

                    ' The previous mode and bitmap are put back before DeleteDC, so hBitmap is no
                    ' longer selected into the temporary DC and stays with the form.
                    SetStretchBltMode(hDestDC, lHalftoneMode)
                    SelectObject(hSrcDC, hPreviousBitmap)

                    retValue = DeleteDC(hSrcDC)

                End If

                ' ReleaseHdc has to come before NoMove2DCursor.Draw uses g.
                g.ReleaseHdc(hDestDC)
                hDestDC = 0

                If FlagMiddleMoveX Or FlagMiddleMoveY Then
                    If Not NoMove2DCursor Is Nothing Then
                        NoMove2DCursor.Draw(g, NoMoveRectangle)
                    End If
                End If

            End With

        Catch ex As Exception
            ' On an error the HDC is released if it is still held, and the message is shown to the
            ' user.
            If hDestDC <> 0 Then
                g.ReleaseHdc(hDestDC)
            End If
            MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the selected ListView1 rows to the clipboard as text, one CRLF-terminated line per
    ''' row, with the first column and the second column separated by a tab. Clipboard errors are
    ''' ignored, and the shared strExifInfo buffer is emptied afterwards.
    ''' </summary>
    Private Sub コピーToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles コピーToolStripMenuItem.Click
        '　comment  :　クリップボードにコピー
        '　argument :　sender: イベントの発生元
        Dim i As Integer

        If ListView1.SelectedItems.Count = 0 Then Exit Sub

        Cursor = Cursors.WaitCursor

        With ListView1
            strExifInfo = String.Empty
            For i = 0 To .SelectedItems.Count - 1
                strExifInfo = strExifInfo & .SelectedItems(i).Text & vbTab & .SelectedItems(i).SubItems(1).Text & vbCrLf
            Next
        End With

        Try
            My.Computer.Clipboard.Clear()
            My.Computer.Clipboard.SetText(strExifInfo)
        Catch
        End Try

        strExifInfo = String.Empty

        Cursor = Cursors.Default

    End Sub
    ''' <summary>
    ''' Relays out the form after the splitter moves, recalculates the zoom rate for the new panel
    ''' size and returns to the fitted view. The event is ignored before the form is shown and while
    ''' FlagSplitter is set.
    ''' </summary>
    Private Sub Split_SplitterMoved(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles Split.SplitterMoved

        If FlagFormShown = False Then Exit Sub
        If FlagSplitter = True Then Exit Sub

        DirectCast(sender, System.Windows.Forms.SplitContainer).Cursor = Cursors.Default
        Pict.Select()

        ArrangeImageView(Me.ClientRectangle.Width, Me.ClientRectangle.Height)

        ' The rate is recomputed after ArrangeImageView because it is derived from the current
        ' client size of Split.Panel1.
        FixChangeSizeRate()

        縮小描画(True)

    End Sub

End Class
End Namespace

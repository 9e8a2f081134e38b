' Builds a two-photo panorama from the marker points the user placed on two views, then either
' saves it as a full-size JPEG or keeps it as a preview bitmap. MakePanorama asks GetPolygon for
' the part of the second photo that should be drawn. GetPolygon tests which image edges the line
' through the two view-2 markers crosses, and one Getlppt builder lists the polygon vertices.
' GetPolygon then rotates and shifts those vertices to match the rotated bitmap. MakePanorama
' pastes the first photo, clips to that polygon and pastes the rotated second photo, aligned on
' the first marker. The remaining members drive preview display, status text, marker hit tests and
' middle-button auto-scroll.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Namespace FreePhotomasterPro.NET
Partial Public Class frmMakePanorama
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Lists the polygon vertices for the case where the marker line crosses the right and bottom
    ''' edges: the right-edge crossing, the bottom-right corner, then the bottom-edge crossing. This
    ''' is the corner piece on the bottom-right side of the line. A crossing is added only when
    ''' mPanoramaCalc.Kouten1 returns true and IncludeSameValue finds no vertex at the same rounded
    ''' pixel. If neither test passes, the array holds only the corner.
    ''' </summary>
    Private Sub Getlppt23(ByVal bW2 As Integer, ByVal bH2 As Integer, ByRef lppt() As PointF)

        Dim CrossPointF As PointF

        Dim P1, P2, P3, P4 As PointF
        Dim X4 As Integer
        Dim Top2, Left2 As Integer

        P1 = ResizedPicview2PointF(0)
        P2 = ResizedPicview2PointF(1)
        ' Corners are inset to the range 1..size-1, so a 100x50 bitmap yields a bottom-right
        ' corner at (99,49) and a top-left at (1,1).
        bW2 = bW2 - 1
        bH2 = bH2 - 1
        Top2 = 1
        Left2 = 1
        ' X4 starts at -1, so the first ReDim Preserve sizes the array to one element and vertices
        ' are written from index 0 in order.
        X4 = -1

        P3 = New PointF(bW2, Top2)
        P4 = New PointF(bW2, bH2)

        If mPanoramaCalc.Kouten1(P1, P2, P3, P4, CrossPointF) Then
            If IncludeSameValue(lppt, CrossPointF) = False Then
                X4 = X4 + 1
                ReDim Preserve lppt(X4)
                lppt(X4) = CrossPointF
            End If
        End If

        P3 = New PointF(bW2, bH2)
        X4 = X4 + 1
        ReDim Preserve lppt(X4)
        lppt(X4) = P3

        P3 = New PointF(bW2, bH2)
        P4 = New PointF(Left2, bH2)

        If mPanoramaCalc.Kouten1(P1, P2, P3, P4, CrossPointF) Then
            If IncludeSameValue(lppt, CrossPointF) = False Then
                X4 = X4 + 1
                ReDim Preserve lppt(X4)
                lppt(X4) = CrossPointF
            End If
        End If
    End Sub

    ''' <summary>
    ''' Handles a line that crosses the right and left edges. It lists the right-edge crossing, the
    ''' bottom-right and bottom-left corners, then the left-edge crossing, which keeps the lower
    ''' side of the line.
    ''' </summary>
    Private Sub Getlppt24(ByVal bW2 As Integer, ByVal bH2 As Integer, ByRef lppt() As PointF)

        Dim CrossPointF As PointF

        Dim P1, P2, P3, P4 As PointF
        Dim X4 As Integer
        Dim Top2, Left2 As Integer

        P1 = ResizedPicview2PointF(0)
        P2 = ResizedPicview2PointF(1)
        bW2 = bW2 - 1
        bH2 = bH2 - 1
        Top2 = 1
        Left2 = 1
        X4 = -1

        P3 = New PointF(bW2, Top2)
        P4 = New PointF(bW2, bH2)

        If mPanoramaCalc.Kouten1(P1, P2, P3, P4, CrossPointF) Then
            If IncludeSameValue(lppt, CrossPointF) = False Then
                X4 = X4 + 1
                ReDim Preserve lppt(X4)
                lppt(X4) = CrossPointF
            End If
        End If

        P3 = New PointF(bW2, bH2)
        X4 = X4 + 1
        ReDim Preserve lppt(X4)
        lppt(X4) = P3

        P3 = New PointF(Left2, bH2)
        X4 = X4 + 1
        ReDim Preserve lppt(X4)
        lppt(X4) = P3

        ' The left edge is tested from bottom to top, continuing the clockwise order of the
        ' vertices so far.
        P3 = New PointF(Left2, bH2)
        P4 = New PointF(Left2, Top2)

        If mPanoramaCalc.Kouten1(P1, P2, P3, P4, CrossPointF) Then
            If IncludeSameValue(lppt, CrossPointF) = False Then
                X4 = X4 + 1
                ReDim Preserve lppt(X4)
                lppt(X4) = CrossPointF
            End If
        End If
    End Sub

    ''' <summary>
    ''' Handles a line that crosses the bottom and left edges. The polygon is every part of the
    ''' image except the bottom-left corner cut off by the line: top-left, top-right, bottom-right,
    ''' then the two crossings.
    ''' </summary>
    Private Sub Getlppt34(ByVal bW2 As Integer, ByVal bH2 As Integer, ByRef lppt() As PointF)

        Dim CrossPointF As PointF

        Dim P1, P2, P3, P4 As PointF
        Dim X4 As Integer
        Dim Top2, Left2 As Integer

        P1 = ResizedPicview2PointF(0)
        P2 = ResizedPicview2PointF(1)
        bW2 = bW2 - 1
        bH2 = bH2 - 1
        Top2 = 1
        Left2 = 1
        X4 = -1

        P3 = New PointF(Left2, Top2)
        X4 = X4 + 1
        ReDim Preserve lppt(X4)
        lppt(X4) = P3

        P3 = New PointF(bW2, Top2)
        X4 = X4 + 1
        ReDim Preserve lppt(X4)
        lppt(X4) = P3

        P3 = New PointF(bW2, bH2)
        X4 = X4 + 1
        ReDim Preserve lppt(X4)
        lppt(X4) = P3

        P3 = New PointF(bW2, bH2)
        P4 = New PointF(Left2, bH2)

        If mPanoramaCalc.Kouten1(P1, P2, P3, P4, CrossPointF) Then
            If IncludeSameValue(lppt, CrossPointF) = False Then
                X4 = X4 + 1
                ReDim Preserve lppt(X4)
                lppt(X4) = CrossPointF
            End If
        End If

        P3 = New PointF(Left2, bH2)
        P4 = New PointF(Left2, Top2)

        If mPanoramaCalc.Kouten1(P1, P2, P3, P4, CrossPointF) Then
            If IncludeSameValue(lppt, CrossPointF) = False Then
                X4 = X4 + 1
                ReDim Preserve lppt(X4)
                lppt(X4) = CrossPointF
            End If
        End If
    End Sub

    ''' <summary>
    ''' Flags each image edge (top, right, bottom, left) that mPanoramaCalc.Kouten1 reports for the
    ''' line through the two view-2 markers. The first matching pair of flags picks the vertex
    ''' builder; if no pair matches, lppt stays as passed in. It then rotates the vertices by angle
    ''' and shifts them so they line up with the rotated bitmap. pt2 returns the first marker
    ''' transformed the same way, for alignment.
    ''' </summary>
    Private Sub GetPolygon(ByVal bW2 As Integer, ByVal bH2 As Integer, ByVal angle As Single, ByRef lppt() As PointF, ByRef pt2 As PointF)

        Dim X As Integer
        Dim Top2, Left2 As Single
        Dim tmpX, tmpY, dTx, dTy As Single
        Dim radAngle As Single
        Dim Kl, Kt, Kr, Kb As Boolean
        Dim DS, DE As PointF
        Dim P1, P2 As PointF

        P1 = ResizedPicview2PointF(0)
        P2 = ResizedPicview2PointF(1)

        X = -1
        Kl = False
        Kt = False
        Kr = False
        Kb = False

        ' Edge tests use the full size (0..bW2), while the builders use inset corners, so the flag
        ' and the vertex list can disagree only in a one-pixel margin.
        DS = New PointF(0, 0)
        DE = New PointF(bW2, 0)

        If mPanoramaCalc.Kouten1(P1, P2, DS, DE, Nothing) Then
            Kt = True
        End If

        DS = New PointF(bW2, 0)
        DE = New PointF(bW2, bH2)

        If mPanoramaCalc.Kouten1(P1, P2, DS, DE, Nothing) Then
            Kr = True
        End If

        DS = New PointF(bW2, bH2)
        DE = New PointF(0, bH2)

        If mPanoramaCalc.Kouten1(P1, P2, DS, DE, Nothing) Then
            Kb = True
        End If

        DS = New PointF(0, bH2)
        DE = New PointF(0, 0)

        If mPanoramaCalc.Kouten1(P1, P2, DS, DE, Nothing) Then
            Kl = True
        End If

        ' When the line runs exactly through a corner, more than two flags can be set; the If
        ' order decides which builder runs.
        If Kt And Kr Then
            Getlppt12(bW2, bH2, lppt)
        ElseIf Kt And Kb Then
            Getlppt13(bW2, bH2, lppt)
        ElseIf Kt And Kl Then
            Getlppt14(bW2, bH2, lppt)
        ElseIf Kr And Kb Then
            Getlppt23(bW2, bH2, lppt)
        ElseIf Kr And Kl Then
            Getlppt24(bW2, bH2, lppt)
        ElseIf Kb And Kl Then
            Getlppt34(bW2, bH2, lppt)
        End If

        ' Folds angle into 0..360: -30 becomes 330, and 725 becomes 365 and then 5. Exactly 360 is
        ' kept and lands in the last branch below.
        Do While angle < 0
            angle = angle + 360
        Loop

        Do While angle > 360
            angle = angle - 360
        Loop

        radAngle = angle * Math.PI / 180
        For X = 0 To cDrawPicture.GetUbound(lppt, 0)
            Call mArrowObject.RotateXY(lppt(X).X, lppt(X).Y, radAngle, tmpX, tmpY)
            lppt(X).X = tmpX
            lppt(X).Y = tmpY
        Next

        ' Each quadrant branch reduces radAngle into 0..pi/2 and picks the shift (dTx,dTy) for the
        ' vertices. Example: bW2=100, bH2=50 at 30 degrees gives Left2=100*cos30+50*sin30=111.6,
        ' Top2=100*sin30+50*cos30=93.3, dTx=50*sin30=25 and dTy=0.
        If radAngle >= 0 And radAngle <= Math.PI * 0.5 Then
            Left2 = CSng(bW2 * System.Math.Cos(radAngle) + bH2 * System.Math.Sin(radAngle))
            Top2 = CSng(bW2 * System.Math.Sin(radAngle) + bH2 * System.Math.Cos(radAngle))
            dTx = CSng(bH2 * System.Math.Sin(radAngle))
            dTy = 0
        ElseIf radAngle >= Math.PI * 0.5 And radAngle <= Math.PI Then
            radAngle = radAngle - Math.PI * 0.5
            Left2 = CSng(bW2 * System.Math.Sin(radAngle) + bH2 * System.Math.Cos(radAngle))
            Top2 = CSng(bW2 * System.Math.Cos(radAngle) + bH2 * System.Math.Sin(radAngle))
            dTx = Left2
            dTy = CSng(bH2 * System.Math.Sin(radAngle))
        ElseIf radAngle >= Math.PI And radAngle <= Math.PI * 1.5 Then
            radAngle = radAngle - Math.PI
            Left2 = CSng(bW2 * System.Math.Cos(radAngle) + bH2 * System.Math.Sin(radAngle))
            Top2 = CSng(bW2 * System.Math.Sin(radAngle) + bH2 * System.Math.Cos(radAngle))
            dTx = CSng(bW2 * System.Math.Cos(radAngle))
            dTy = Top2
        ElseIf radAngle >= Math.PI * 1.5 And radAngle <= Math.PI * 2 Then
            radAngle = radAngle - Math.PI * 1.5
            Left2 = CSng(bW2 * System.Math.Sin(radAngle) + bH2 * System.Math.Cos(radAngle))
            Top2 = CSng(bW2 * System.Math.Cos(radAngle) + bH2 * System.Math.Sin(radAngle))
            dTx = 0
            dTy = CSng(bW2 * System.Math.Cos(radAngle))
        End If

        For X = 0 To cDrawPicture.GetUbound(lppt, 0)
            lppt(X).X = lppt(X).X + dTx
            lppt(X).Y = lppt(X).Y + dTy
        Next

        ' radAngle was reduced inside the chosen branch, so it is rebuilt from angle before the
        ' marker is rotated. The marker then gets the same rotation and shift as the vertices.
        radAngle = angle * Math.PI / 180
        Call mArrowObject.RotateXY(P1.X, P1.Y, radAngle, tmpX, tmpY)
        pt2.X = tmpX + dTx
        pt2.Y = tmpY + dTy

    End Sub

    ''' <summary>
    ''' Reports whether Q1 matches an existing vertex after both are rounded with CInt, so
    ''' (10.4,5.6) matches (10,6). CInt rounds halves to even, so 2.5 and 2.4 both give 2.
    ''' </summary>
    Private Function IncludeSameValue(ByVal lppt() As PointF, ByVal Q1 As PointF) As Boolean

        Dim X1 As Integer

        For X1 = 0 To cDrawPicture.GetUbound(lppt, 0)
            If CInt(Q1.X) = CInt(lppt(X1).X) And CInt(Q1.Y) = CInt(lppt(X1).Y) Then
                IncludeSameValue = True
                Exit Function
            End If
        Next

        IncludeSameValue = False
    End Function

    ''' <summary>
    ''' Returns True on success. It returns False when either view has fewer than two markers, on
    ''' any allocation failure, or on an exception. The guard exit leaves the cursor unchanged. With
    ''' FlagResetCursor False the wait cursor is left on for the caller to reset.
    ''' </summary>
    Public Function MakePanorama(ByVal tmpPanoramaSize As EnumPanoramaSize, ByVal tmphBitmap As Integer, ByVal _
        strSaveFilePath As String, Optional ByVal FlagResetCursor As Boolean = True) As Boolean

        Dim strMM_OutOfMemory As String = "メモリが不足しています。"
        Dim hMemDC2, hMemDC, hPTMemDC, hLPTMemDC As Integer
        Dim hBitmap, hBitmapRel, hLPTBitmapRel As Integer
        Dim BottomHeight, RightWidth As Integer
        Dim BH, BW As Integer
        Dim X12 As Integer
        Dim pt1 As PointF
        Dim bW2, bH2 As Integer
        Dim rtn As Integer
        Dim angle As Single
        Dim lppt() As PointF
        Dim pt2 As PointF
        Dim tmpX As Single

        '3-4個の写真でパノラマにすると、第1写真でも表示された時にサイズが変わって
        '微妙にマウス座標と合わなくなる症状を発生する場合がある。
        'それで(ResizedPicView1)の代わりにOrgPicView1,2で判断するようにした 23/02/08
        If cDrawPicture.GetUbound(OrgPicView1PointF, 0) < 1 Or cDrawPicture.GetUbound(OrgPicView2PointF, 0) < 1 Then
            Exit Function
        End If

        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

        ' hBitmapRel is pasted unclipped as the base image. hLPTBitmapRel is rotated and clipped
        ' to the polygon.
        Call MakePanoramaBitmap(hBitmapRel, hLPTBitmapRel, tmpPanoramaSize, tmphBitmap)

        If hBitmapRel = 0 Or hLPTBitmapRel = 0 Then
            Me.Cursor = System.Windows.Forms.Cursors.Default
            System.Windows.Forms.MessageBox.Show(strMM_OutOfMemory, "フリー版フォトマスターII Pro", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation)
            MakePanorama = False
            Exit Function
        End If

        angle = GetAngle()

        ' The polygon is computed from the unrotated size, because GetPolygon does the rotation
        ' and shift itself. The size is read again after DoRotate, since rotation changes it.
        Call GetBitmapSize(hLPTBitmapRel, bW2, bH2)
        lppt = Nothing
        Call GetPolygon(bW2, bH2, angle, lppt, pt2)

        hBitmap = DoRotate(hLPTBitmapRel, angle)

        If hBitmap = 0 Then
            Me.Cursor = System.Windows.Forms.Cursors.Default
            Call cAPIFunctions.DeleteObject(hBitmapRel)
            hBitmapRel = 0
            System.Windows.Forms.MessageBox.Show(strMM_OutOfMemory, "フリー版フォトマスターII Pro", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation)
            Exit Function
        Else
            ' From here hLPTBitmapRel holds the rotated bitmap returned by DoRotate, and that
            ' handle is the one later freed.
            hLPTBitmapRel = hBitmap
        End If

        Call GetBitmapSize(hLPTBitmapRel, bW2, bH2)
        Call GetBitmapSize(hBitmapRel, BW, BH)

        pt1.X = ResizedPicView1PointF(0).X
        pt1.Y = ResizedPicView1PointF(0).Y

        ' tmpX,tmpY is how far the rotated second image must move so its first marker lands on the
        ' first view's first marker.
        tmpX = pt1.X - pt2.X
        Dim tmpY As Single
        tmpY = pt1.Y - pt2.Y

        Dim w1, h1, w2, h2 As Single

        ' Chooses the canvas width and both paste offsets. Example: BW=800, bW2=700. With
        ' tmpX=300, the second image goes at x=300 and the width is max(1000,800)=1000. With
        ' tmpX=-100, the first image moves to x=100 and the width is max(900,700)=900.
        If tmpX >= 0 Then
            w1 = 0
            w2 = tmpX
            If w2 + bW2 >= BW Then
                RightWidth = CInt(w2 + bW2)
            Else
                RightWidth = BW
            End If
        Else
            w1 = -tmpX
            w2 = 0
            If w1 + BW >= bW2 Then
                RightWidth = CInt(w1 + BW)
            Else
                RightWidth = bW2
            End If
        End If

        If tmpY >= 0 Then
            h1 = 0
            h2 = tmpY
            If h2 + bH2 >= BH Then
                BottomHeight = CInt(h2 + bH2)
            Else
                BottomHeight = BH
            End If
        Else
            h1 = -tmpY
            h2 = 0
            If h1 + BH >= bH2 Then
                BottomHeight = CInt(h1 + BH)
            Else
                BottomHeight = bH2
            End If
        End If

        ' The polygon is shifted by the second image's paste offset so the clip region covers
        ' exactly where that image lands.
        For X12 = 0 To cDrawPicture.GetUbound(lppt, 0)
            lppt(X12).X = lppt(X12).X + w2
            lppt(X12).Y = lppt(X12).Y + h2
        Next

        Try
            'メモリDC作成
            hBitmap = CreateBitmap(RightWidth, BottomHeight)

            If hBitmap = 0 Then
                Me.Cursor = System.Windows.Forms.Cursors.Default
                Call cAPIFunctions.DeleteObject(hBitmapRel)
                hBitmapRel = 0
                Call cAPIFunctions.DeleteObject(hLPTBitmapRel)
                hLPTBitmapRel = 0
                System.Windows.Forms.MessageBox.Show(strMM_OutOfMemory, "フリー版フォトマスターII Pro", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation)
                Return False
            End If

            Dim g As System.Drawing.Graphics
            ' The panel's screen DC is only a template for the memory DCs and its DPI. It is
            ' released as soon as both DCs exist, before any drawing.
            g = PicPanel.CreateGraphics
            Dim DpiX As Integer = CInt(g.DpiX)
            Dim hDc As Integer = g.GetHdc
            hMemDC = cAPIFunctions.CreateCompatibleDC(hDc)
            hPTMemDC = cAPIFunctions.SelectObject(hMemDC, hBitmapRel)
            hMemDC2 = cAPIFunctions.CreateCompatibleDC(hDc)
            hLPTMemDC = cAPIFunctions.SelectObject(hMemDC2, hBitmap)
            g.ReleaseHdc(hDc)
            hDc = 0
            g.Dispose()

            Dim RCDEST As cAPIFunctions.RECTEx
            Dim hBrush, hOldBrush As Integer

            ' The whole canvas is filled white, so any area that neither image covers stays white.
            cAPIFunctions.SetRect(RCDEST, 0, 0, RightWidth, BottomHeight)
            hBrush = cAPIFunctions.CreateSolidBrush(VB.RGB(255, 255, 255))
            hOldBrush = cAPIFunctions.SelectObject(hMemDC2, hBrush)
            Call cAPIFunctions.FillRect(hMemDC2, RCDEST, hBrush)

            Call cAPIFunctions.SelectObject(hMemDC2, hOldBrush)
            Call cAPIFunctions.DeleteObject(hBrush)

            ' Mode 3 is COLORONCOLOR. SRCCOPY is a plain copy.
            Call cAPIFunctions.SetStretchBltMode(hMemDC2, 3)
            Call cAPIFunctions.SetBrushOrgEx(hMemDC2, 0, 0, 0)
            ' Pastes the first image unclipped at (w1,h1). Restoring the DC's original object
            ' first unselects hBitmapRel, so the same DC can then take the rotated second bitmap.
            rtn = cAPIFunctions.BitBlt(hMemDC2, CInt(w1), CInt(h1), BW, BH, hMemDC, 0, 0, cAPIFunctions.SRCCOPY)
            Call cAPIFunctions.SelectObject(hMemDC, hPTMemDC)

            hPTMemDC = cAPIFunctions.SelectObject(hMemDC, hLPTBitmapRel)

            ' GDI needs integer vertices, so each PointF is rounded with CInt before the polygon
            ' region is built.
            Dim Pst(cDrawPicture.GetUbound(lppt, 0)) As Point
            For X12 = 0 To cDrawPicture.GetUbound(Pst, 0)
                Pst(X12).X = CInt(lppt(X12).X)
                Pst(X12).Y = CInt(lppt(X12).Y)
            Next

            Dim rgnc As Integer
            rgnc = cAPIFunctions.CreatePolygonRgn(Pst(0), cDrawPicture.GetUbound(Pst, 0) + 1, cAPIFunctions.ALTERNATE)
            Call cAPIFunctions.SelectClipRgn(hMemDC2, rgnc)

            ' With the clip region selected, only pixels inside the polygon overwrite the first
            ' image. The rest of the first image stays visible where the photos overlap.
            rtn = cAPIFunctions.BitBlt(hMemDC2, CInt(w2), CInt(h2), bW2, bH2, hMemDC, 0, 0, cAPIFunctions.SRCCOPY)    'Right

            ' The clip is removed before the region is deleted so the DC holds no reference to it.
            Call cAPIFunctions.SelectClipRgn(hMemDC2, 0)

            If rgnc <> 0 Then
                Call cAPIFunctions.DeleteObject(rgnc)
                rgnc = 0
            End If

            ' Each DC gets its original object back before DeleteDC, so the bitmaps are unselected
            ' and can be deleted or kept.
            Call cAPIFunctions.SelectObject(hMemDC2, hLPTMemDC)
            Call cAPIFunctions.DeleteDC(hMemDC2)
            hMemDC2 = 0

            Call cAPIFunctions.DeleteDC(hMemDC)
            hMemDC = 0

            Call cAPIFunctions.DeleteObject(hBitmapRel)
            hBitmapRel = 0
            Call cAPIFunctions.DeleteObject(hLPTBitmapRel)
            hLPTBitmapRel = 0

            ' At full size the canvas is saved as a JPEG with quality 95, 4:2:2 subsampling and
            ' the panel's DPI, then freed. Otherwise the previous preview bitmap is deleted and
            ' PanoramaPreviewhBitmap takes ownership of the new one.
            If tmpPanoramaSize = EnumPanoramaSize.MM_RealSize Then
                Call cDrawPicture.SaveJpeg(strSaveFilePath, hBitmap, DpiX, 95, cPublicVar.EnumSubSampling.MM_422)
                Call cAPIFunctions.DeleteObject(hBitmap)
                hBitmap = 0
            Else
                DeletePanoramaPreviewhBitmap()
                PanoramaPreviewhBitmap = hBitmap
            End If
            If FlagResetCursor = True Then Me.Cursor = System.Windows.Forms.Cursors.Default
            Return True

        Catch ex As Exception
            Me.Cursor = System.Windows.Forms.Cursors.Default
            ' Cleanup checks each handle for zero, because the exception may occur before any
            ' given object was created. DCs are restored and deleted before bitmaps are freed.
            If hMemDC2 <> 0 Then
                Call cAPIFunctions.SelectClipRgn(hMemDC2, 0)
                Call cAPIFunctions.SelectObject(hMemDC2, hLPTMemDC)
                Call cAPIFunctions.DeleteDC(hMemDC2)
                hMemDC2 = 0
            End If
            If hMemDC <> 0 Then
                Call cAPIFunctions.SelectObject(hMemDC, hPTMemDC)
                Call cAPIFunctions.DeleteDC(hMemDC)
                hMemDC = 0
            End If
            If hBitmapRel <> 0 Then
                Call cAPIFunctions.DeleteObject(hBitmapRel)
                hBitmapRel = 0
            End If
            If hLPTBitmapRel <> 0 Then
                Call cAPIFunctions.DeleteObject(hLPTBitmapRel)
                hLPTBitmapRel = 0
            End If
            If hBitmap <> 0 Then
                Call cAPIFunctions.DeleteObject(hBitmap)
                hBitmap = 0
            End If
            System.Windows.Forms.MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Draws PanoramaPreviewhBitmap scaled to fit the PanoramaPreview client area and hides the
    ''' instruction group. It does nothing when there is no preview bitmap. The caller owns g; only
    ''' the HDC taken from it is released here.
    ''' </summary>
    Private Sub DoPanoramaPreview(ByVal g As System.Drawing.Graphics)

        Dim rtn, hDc As Integer
        Dim TmphBitmap As cPublicVar.BitmapEx
        Dim tmpW, tmpH As Integer
        Dim Dw, Dh, X, Y, DestW, DestH As Integer
        Dim hLPTMemDC, hLPTMemDC2 As Integer

        If PanoramaPreviewhBitmap = 0 Then Exit Sub

        Try
            GroupBoxInstruction.Visible = False
            GroupBoxPreview.Visible = True
            DestW = PanoramaPreview.ClientRectangle.Width
            DestH = PanoramaPreview.ClientRectangle.Height
            hDc = g.GetHdc
            hLPTMemDC = cAPIFunctions.CreateCompatibleDC(hDc)
            hLPTMemDC2 = cAPIFunctions.SelectObject(hLPTMemDC, PanoramaPreviewhBitmap)

            ' The bitmap's real pixel size comes from its GDI object, because the preview was
            ' built at the preview size, not the size of the photos.
            Call cAPIFunctions.GetBitmapObject(PanoramaPreviewhBitmap, System.Runtime.InteropServices.Marshal.SizeOf(GetType(cPublicVar.BitmapEx)), TmphBitmap)
            Dw = TmphBitmap.bmWidth
            Dh = TmphBitmap.bmHeight

            ' My.Forms.Thumbnail.PicRect supplies the destination position and size
            ' (X,Y,tmpW,tmpH) for a Dw x Dh source inside DestW x DestH. StretchBlt then scales
            ' the whole bitmap into that rectangle.
            Call My.Forms.Thumbnail.PicRect(X, tmpW, Y, tmpH, Dw, Dh, DestH, DestW)

            Call cAPIFunctions.SetStretchBltMode(hDc, 4)
            Call cAPIFunctions.SetBrushOrgEx(hDc, 0, 0, 0)
            rtn = cAPIFunctions.StretchBlt(hDc, X, Y, tmpW, tmpH, hLPTMemDC, 0, 0, Dw, Dh, cAPIFunctions.SRCCOPY)
            Call cAPIFunctions.SelectObject(hLPTMemDC, hLPTMemDC2)
            Call cAPIFunctions.DeleteDC(hLPTMemDC)
            g.ReleaseHdc(hDc)
            hDc = 0

        Catch ex As Exception
            ' The HDC is released on failure so the caller's Graphics stays usable.
            If hDc <> 0 Then
                g.ReleaseHdc()
                hDc = 0
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Sets the second status item from the stage, whether more photos remain after the current
    ''' pair and the marker counts. With no markers it asks for four points, two per photo. With two
    ''' markers per view it says the pair was merged: press Next if more photos remain, otherwise
    ''' save. A count of one marker leaves the text as it was.
    ''' </summary>
    Private Sub ShowStatusBar()

        If PresentStage = EnumStage.MM_OneStage Then
            StatusStrip1.Items(1).Text = "写真を左側から１枚ずつ順番に合成します。写真の順番を確認し、「次へ」ボタンを押して下さい。"
        ElseIf Stage2SelectedIndexArray(1) < cDrawPicture.GetUbound(emstrFileNameArray, 0) Then
            If (cDrawPicture.GetUbound(OrgPicView1PointF, 0) = -1 And cDrawPicture.GetUbound(OrgPicView2PointF, 0) = -1) Then
                StatusStrip1.Items(1).Text = "上記2枚の写真を合成します。左右の写真上の同一点をそれぞれ２点ずつ、計４点マウス指示して下さい(接合点指示)。"
            ElseIf (cDrawPicture.GetUbound(OrgPicView1PointF, 0) = 1 And cDrawPicture.GetUbound(OrgPicView2PointF, 0) = 1) Then
                StatusStrip1.Items(1).Text = "照合ポイントを用いて写真を合成しました。合成結果に問題なければ「次へ」ボタンを押して下さい。なお指示点はマウス移動可能です。"
            End If
        Else
            If (cDrawPicture.GetUbound(OrgPicView1PointF, 0) = -1 And cDrawPicture.GetUbound(OrgPicView2PointF, 0) = -1) Then
                StatusStrip1.Items(1).Text = "上記2枚の写真を合成します。左右の写真上の同一点をそれぞれ２点ずつ、計４点マウス指示して下さい(接合点指示)。"
            ElseIf (cDrawPicture.GetUbound(OrgPicView1PointF, 0) = 1 And cDrawPicture.GetUbound(OrgPicView2PointF, 0) = 1) Then
                StatusStrip1.Items(1).Text = "すべての写真を合成しました。合成結果に問題なければ、「合成写真を保存」ボタンを押して保存して下さい。"
            End If
        End If

        StatusStrip1.Refresh()
    End Sub

    ''' <summary>
    ''' Returns False in stage one or when either view has fewer than two markers. In the second
    ''' case it also discards the old preview so an outdated result is not shown. On success it
    ''' builds a preview-size panorama, enables btnNext2 when more photos remain and returns True.
    ''' It never disables btnNext2.
    ''' </summary>
    Private Function ShowPanoramaPreview(Optional ByVal tmphBitmap As Integer = 0) As Boolean

        If PresentStage = EnumStage.MM_OneStage Then
            Return False
        Else
            '２点以上ないとMakePanoramaで実体が作成されず、Setting PointF配列でエラー
            '3-4個の写真でパノラマにすると、第1写真でも表示された時にサイズが変わって
            '微妙にマウス座標と合わなくなる症状を発生する場合がある。
            'それで(ResizedPicView1)の代わりにOrgPicView1,2で判断するようにした 23/02/08
            If cDrawPicture.GetUbound(OrgPicView1PointF, 0) < 1 Or cDrawPicture.GetUbound(OrgPicView2PointF, 0) < 1 Then
                Call DeletePanoramaPreviewhBitmap()
                Return False
            End If
        End If

        ' DoEvents lets pending UI messages run before the wait cursor and the panorama build.
        System.Windows.Forms.Application.DoEvents()
        Call ShowStatusBar()

        btnInstruction.Text = Space(2) & "プレビュー" & vbCrLf & Space(2) & " 拡大"

        If MakePanorama(EnumPanoramaSize.MM_SmallSizeForPreview, tmphBitmap, System.String.Empty, True) = False Then
            Return False
        End If

        Call ExchangeGroupBox()

        btnInstruction.Refresh()

        If Stage2SelectedIndexArray(1) < cDrawPicture.GetUbound(emstrFileNameArray, 0) Then btnNext2.Enabled = True
        Return True

    End Function

    ''' <summary>
    ''' A double-click on the first view ends polygon trimming, but only while that drawing mode is
    ''' on.
    ''' </summary>
    Private Sub PicView1_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles PicView1.DoubleClick
        If FlagTrimPolygonDraw = True Then
            Call TrimPolygonEnd()
        End If
    End Sub

    ''' <summary>
    ''' Hit-tests a square PanoramaBT wide centred on marker 0, converted from original image
    ''' coordinates to view coordinates. Example: a marker at view (100,50) with PanoramaBT=8 gives
    ''' (96,46,8,8). RectangleF.Contains accepts X from 96 up to but not including 104. The marker
    ''' array must hold index 0.
    ''' </summary>
    Private Function PtInPoint1Marker(ByVal X As Single, ByVal Y As Single, ByVal tmpPicViewKind As EnumPicViewKind) As Boolean
        Dim rt As RectangleF

        If tmpPicViewKind = EnumPicViewKind.MM_One Then
            rt = New RectangleF(GetPicX(OrgPicView1PointF(0).X, EnumPicViewKind.MM_One) - PanoramaBT / 2, GetPicY(OrgPicView1PointF(0).Y, EnumPicViewKind.MM_One) - PanoramaBT / 2, PanoramaBT, PanoramaBT)
        Else
            rt = New RectangleF(GetPicX(OrgPicView2PointF(0).X, EnumPicViewKind.MM_Two) - PanoramaBT / 2, GetPicY(OrgPicView2PointF(0).Y, EnumPicViewKind.MM_Two) - PanoramaBT / 2, PanoramaBT, PanoramaBT)
        End If

        If rt.Contains(X, Y) Then
            PtInPoint1Marker = True
        Else
            PtInPoint1Marker = False
        End If
    End Function

    ''' <summary>
    ''' Same square hit test as PtInPoint1Marker but for marker 1, so the array must hold at least
    ''' two points.
    ''' </summary>
    Private Function PtInPoint2Marker(ByVal X As Single, ByVal Y As Single, ByVal tmpPicViewKind As EnumPicViewKind) As Boolean
        Dim rt As RectangleF

        If tmpPicViewKind = EnumPicViewKind.MM_One Then
            rt = New RectangleF(GetPicX(OrgPicView1PointF(1).X, EnumPicViewKind.MM_One) - PanoramaBT / 2, GetPicY(OrgPicView1PointF(1).Y, EnumPicViewKind.MM_One) - PanoramaBT / 2, PanoramaBT, PanoramaBT)
        Else
            rt = New RectangleF(GetPicX(OrgPicView2PointF(1).X, EnumPicViewKind.MM_Two) - PanoramaBT / 2, GetPicY(OrgPicView2PointF(1).Y, EnumPicViewKind.MM_Two) - PanoramaBT / 2, PanoramaBT, PanoramaBT)
        End If

        If rt.Contains(X, Y) Then
            PtInPoint2Marker = True
        Else
            PtInPoint2Marker = False
        End If
    End Function

    ''' <summary>
    ''' Middle-button auto-scroll for whichever view PicViewKind selects. On each tick it adds
    ''' MiddleHshift/MiddleVshift to the scroll value when that axis is enabled. The cursor is
    ''' chosen by ShowCursor from the shift values.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Timer1.Tick

        Dim tmpValue As Single
        Dim tmpXValue, tmpYValue As Integer

        FlagScroll = False

        Dim picView As System.Windows.Forms.PictureBox
        Dim tmpHScrollValue As Single
        Dim tmpVScrollValue As Single
        Dim tmpOldHScrollValue As Single
        Dim tmpOldVScrollValue As Single
        Dim HS As System.Windows.Forms.HScrollBar
        Dim VS As System.Windows.Forms.VScrollBar

        If PicViewKind = EnumPicViewKind.MM_One Then
            picView = PicView1
            tmpHScrollValue = HScrollValue1
            tmpVScrollValue = VScrollValue1
            tmpOldHScrollValue = OldHScrollValue1
            tmpOldVScrollValue = OldVScrollValue1
            HS = HScroll1
            VS = VScroll1
        Else
            picView = PicView2
            tmpHScrollValue = HScrollValue2
            tmpVScrollValue = VScrollValue2
            tmpOldHScrollValue = OldHScrollValue2
            tmpOldVScrollValue = OldVScrollValue2
            HS = HScroll2
            VS = VScroll2
        End If

        tmpXValue = MiddleHshift
        tmpYValue = MiddleVshift

        picView.Cursor = ShowCursor(tmpXValue, tmpYValue)

        If FlagMiddleMoveX = True Then
            tmpValue = tmpHScrollValue + tmpXValue
            ' The value is clamped to Minimum..Maximum-LargeChange+1, the highest value a user can
            ' reach with a scroll bar. Example: Maximum=1000 and LargeChange=200 give 801.
            If tmpValue < HS.Minimum Then
                tmpValue = HS.Minimum
            ElseIf tmpValue > (HS.Maximum - HS.LargeChange + 1) Then
                tmpValue = HS.Maximum - HS.LargeChange + 1
            End If

            HS.Value = CInt(tmpValue)
            tmpHScrollValue = tmpValue
        End If

        If FlagMiddleMoveY = True Then
            tmpValue = tmpVScrollValue + tmpYValue
            If tmpValue < VS.Minimum Then
                tmpValue = VS.Minimum
            ElseIf tmpValue > (VS.Maximum - VS.LargeChange + 1) Then
                tmpValue = VS.Maximum - VS.LargeChange + 1
            End If
            VS.Value = CInt(tmpValue)
            tmpVScrollValue = tmpValue
        End If

        ' Refreshing repaints the view at the new scroll position on every tick, even when neither
        ' axis moved.
        picView.Refresh()

        tmpOldVScrollValue = tmpVScrollValue
        tmpOldHScrollValue = tmpHScrollValue
    End Sub

End Class
End Namespace

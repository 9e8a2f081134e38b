Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Runtime.InteropServices

Namespace FreePhotomasterPro.NET
Partial Friend Class frmThumbNailPicEdit
    Inherits System.Windows.Forms.Form

    ' Members that the other frmThumbNailPicEdit files use and none of them holds. The editor shows one
    ' picture file (page 0 of the drawing objects, as the photo of CommentInfo) with its
    ' autoshapes; most members follow their counterparts in CommentInfo.

    ''' <summary>
    ''' 線のハンドルのつかみ幅（GetN が画像の幅から決める）。
    ''' </summary>
    Private m_LineHandleBT As Integer

#Region "アンドゥ・リドゥ"
    ' One list of steps (ReDoUnDoKind, with each step's command name in ReDoUnDoPicComment);
    ' emMainReDoUnDoIndex is the step now shown, 0 the state loaded. The autoshapes and the
    ' picture keep their own snapshot lists and the index of the snapshot shown.

    Private Sub MakeReDoUnDoLists()
        If ReDoUnDoKind IsNot Nothing Then Exit Sub
        ReDoUnDohBitmap = New ArrayList
        ReDoUnDoAutoShape = New ArrayList
        ReDoUnDoKind = New ArrayList
        ReDoUnDoPicComment = New ArrayList
        ReDoUnDoKind.Add(EnumReDoUnDoKind.MM_None)
        ReDoUnDoPicComment.Add(String.Empty)
        emMainReDoUnDoIndex = 0
        emAutoShapeReDoUnDoIndex = -1
        emPicReDoUnDoIndex = -1
    End Sub

    Private Sub ReserveReDoUnDoPart(ByVal Kind As EnumReDoUnDoKind, ByVal Index As Integer, ByVal tmphBitmap As Integer)
        Select Case Kind
            Case EnumReDoUnDoKind.MM_AutoShape
                ' Later snapshots are released and cut off; the new one goes at the end.
                For i As Integer = cDrawPicture.GetUboundArrayList(ReDoUnDoAutoShape) To Index Step -1
                    Try
                        DirectCast(ReDoUnDoAutoShape(i), cAutoShape).DeleteReDoUnDoAutoShape()
                    Catch
                    End Try
                Next
                RemoveRange(ReDoUnDoAutoShape, Index)
                Dim wk As New cAutoShape()
                wk.ReserveAsReDoUnDoAutoShape(Index)
                ReDoUnDoAutoShape.Add(wk)
            Case EnumReDoUnDoKind.MM_Pic
                DeleteRedoUnDohBitmap(Index)
                RemoveRange(ReDoUnDohBitmap, Index)
                ReDoUnDohBitmap.Add(tmphBitmap)
        End Select
    End Sub

    Private Sub SetFromReDoUnDoPart(ByVal Kind As EnumReDoUnDoKind, ByVal Index As Integer)
        Select Case Kind
            Case EnumReDoUnDoKind.MM_AutoShape
                If Index <= cDrawPicture.GetUboundArrayList(ReDoUnDoAutoShape) Then
                    DirectCast(ReDoUnDoAutoShape(Index), cAutoShape).SetFromReDoUnDoAutoShape()
                End If
                DrawAutoShape(Nothing)
            Case EnumReDoUnDoKind.MM_Pic
                If Index > cDrawPicture.GetUboundArrayList(ReDoUnDohBitmap) Then Exit Sub
                Dim picW, picH As Integer
                hBitmap = CInt(ReDoUnDohBitmap(Index))
                ' Back at the picture as loaded the picture counts as unchanged.
                cPublicVar.m_FlagGasituChange = (hBitmap <> OrghBitmap)
                GetPicSizeLong(picW, picH)
                ShowPicSize(hBitmap)
                PicturePaint(hBitmap, picW, picH)
        End Select
    End Sub

    Private Function GetReDoUnDoPartIndex(ByVal Kind As EnumReDoUnDoKind) As Integer
        If Kind = EnumReDoUnDoKind.MM_AutoShape Then Return emAutoShapeReDoUnDoIndex
        If Kind = EnumReDoUnDoKind.MM_Pic Then Return emPicReDoUnDoIndex
        Return -1
    End Function

    Private Sub SetReDoUnDoPartIndex(ByVal Kind As EnumReDoUnDoKind, ByVal Index As Integer)
        If Kind = EnumReDoUnDoKind.MM_AutoShape Then emAutoShapeReDoUnDoIndex = Index
        If Kind = EnumReDoUnDoKind.MM_Pic Then emPicReDoUnDoIndex = Index
    End Sub

    ''' <summary>
    ''' Records the state the editing starts from for the given kind (snapshot 0).
    ''' </summary>
    Private Sub ReserveInitialReDoUnDo(ByVal Kind As EnumReDoUnDoKind, ByVal tmphBitmap As Integer, ByVal tmpSize As Size)
        MakeReDoUnDoLists()
        SetReDoUnDoPartIndex(Kind, 0)
        ReserveReDoUnDoPart(Kind, 0, tmphBitmap)
    End Sub

    ''' <summary>
    ''' Records one editing step: the state after the change is kept, the steps that could be
    ''' redone are dropped, and undo is offered.
    ''' </summary>
    Private Sub ReserveReDoUnDo(ByVal Kind As EnumReDoUnDoKind, ByVal tmphBitmap As Integer, ByVal strCommandName As String)
        MakeReDoUnDoLists()
        Dim idx As Integer = GetReDoUnDoPartIndex(Kind)
        If idx < 0 Then
            ' No starting state was kept for this kind: the present state stands for it.
            ReserveReDoUnDoPart(Kind, 0, tmphBitmap)
            idx = 0
        End If
        idx += 1
        SetReDoUnDoPartIndex(Kind, idx)
        ReserveReDoUnDoPart(Kind, idx, tmphBitmap)

        RemoveRange(ReDoUnDoKind, emMainReDoUnDoIndex + 1)
        RemoveRange(ReDoUnDoPicComment, emMainReDoUnDoIndex + 1)
        ReDoUnDoKind.Add(Kind)
        ReDoUnDoPicComment.Add(strCommandName)
        emMainReDoUnDoIndex = ReDoUnDoKind.Count - 1
        If strCommandName <> String.Empty Then emUnDoCommandName = strCommandName
        emFlagDirty = True

        SetReDoUnDoButtons()
    End Sub

    ''' <summary>
    ''' Records the present autoshapes as one step.
    ''' </summary>
    Public Sub ReserveReDoUnDoCommentInfoAutoShape()
        ReserveReDoUnDo(EnumReDoUnDoKind.MM_AutoShape, 0, "オートシェイプ")
    End Sub

    Private Sub UnDo()
        MakeReDoUnDoLists()
        If emMainReDoUnDoIndex <= 0 Then Exit Sub
        Dim Kind As EnumReDoUnDoKind = CType(ReDoUnDoKind(emMainReDoUnDoIndex), EnumReDoUnDoKind)
        Dim idx As Integer = GetReDoUnDoPartIndex(Kind)
        If idx > 0 Then
            idx -= 1
            SetReDoUnDoPartIndex(Kind, idx)
            SetFromReDoUnDoPart(Kind, idx)
        End If
        emMainReDoUnDoIndex -= 1
        SetReDoUnDoButtons()
    End Sub

    Private Sub ReDo()
        MakeReDoUnDoLists()
        If emMainReDoUnDoIndex >= ReDoUnDoKind.Count - 1 Then Exit Sub
        emMainReDoUnDoIndex += 1
        Dim Kind As EnumReDoUnDoKind = CType(ReDoUnDoKind(emMainReDoUnDoIndex), EnumReDoUnDoKind)
        Dim idx As Integer = GetReDoUnDoPartIndex(Kind) + 1
        SetReDoUnDoPartIndex(Kind, idx)
        SetFromReDoUnDoPart(Kind, idx)
        SetReDoUnDoButtons()
    End Sub

    ''' <summary>
    ''' Undo is offered while a step lies behind the one shown, redo while one lies after it; the
    ''' reset while the picture differs from the one loaded.
    ''' </summary>
    Private Sub SetReDoUnDoButtons()
        mPicEditCommon.SetReDoUnDoButtons(アンドゥToolStripButton4, mnuUnDo, リドゥToolStripButton4, mnuReDo, ReDoUnDoPicComment, emMainReDoUnDoIndex, ReDoUnDoKind.Count)
        Dim canReset As Boolean = (hBitmap <> 0 AndAlso hBitmap <> OrghBitmap)
        リセットToolStripButton4.Enabled = canReset
        mnuReSet.Enabled = canReset
    End Sub

    ''' <summary>
    ''' Forgets the whole history (another picture is shown, or the editor closes).
    ''' </summary>
    Private Sub ResetReDoUnDo()
        If ReDoUnDoKind IsNot Nothing Then
            DeleteRedoUnDohBitmap(0)
            For i As Integer = 0 To cDrawPicture.GetUboundArrayList(ReDoUnDoAutoShape)
                Try
                    DirectCast(ReDoUnDoAutoShape(i), cAutoShape).DeleteReDoUnDoAutoShape()
                Catch
                End Try
            Next
            ReDoUnDoKind = Nothing
        End If
        MakeReDoUnDoLists()
        ReDoUnDoEnableChange(False)
    End Sub

    ''' <summary>
    ''' Releases the picture handles kept from snapshot Index on, except the one shown, the
    ''' original and any still kept by an earlier snapshot.
    ''' </summary>
    Private Sub DeleteRedoUnDohBitmap(ByVal Index As Integer)
        mPicEditCommon.DeleteRedoUnDohBitmap(ReDoUnDohBitmap, Index, hBitmap, OrghBitmap)
    End Sub

#End Region

#Region "座標"
    ''' <summary>
    ''' Picture units to PicView pixels (the reverse of dividing by PageScale).
    ''' </summary>
    Public Function GetScaleX(ByVal X As Single) As Single
        GetScaleX = X * PageScale
    End Function
    Public Function GetScaleY(ByVal Y As Single) As Single
        GetScaleY = Y * PageScale
    End Function
    ''' <summary>
    ''' PicView pixels to picture units.
    ''' </summary>
    Private Function GetX(ByVal X As Single) As Single
        GetX = X / PageScale
    End Function
    Private Function GetY(ByVal Y As Single) As Single
        GetY = Y / PageScale
    End Function

    ''' <summary>
    ''' When hBitmap is 0, bW and bH are not written, so callers must zero them first.
    ''' </summary>
    Public Sub GetPicSizeLong(ByRef bW As Integer, ByRef bH As Integer)
        Dim uBM As cPublicVar.BitmapEx
        If hBitmap <> 0 Then
            Call cAPIFunctions.GetBitmapObject(hBitmap, Marshal.SizeOf(GetType(cPublicVar.BitmapEx)), uBM)
            bW = uBM.bmWidth
            bH = uBM.bmHeight
        End If
    End Sub
#End Region

#Region "表示"
    ''' <summary>
    ''' Renders the picture into a new MaxPictW by MaxPictH bitmap that becomes PicView.Image (kept
    ''' as the 24-bit DIB section PicViewhBitmap), then draws the autoshapes over it. With no
    ''' picture only the autoshapes are drawn.
    ''' </summary>
    Public Sub PicturePaint(ByVal tmphDIBitmap As Integer, ByVal bW As Integer, ByVal bH As Integer)
        Dim g As Graphics = Nothing
        Try
            EndPolygonDraw()
            ChangeTextBoxSelectedModeToMove(True)
            EraseSelectedObjectClass()
            ' Lead and pole drawing and measure mode survive a repaint; any other draw mode is
            ' reset.
            If DrawObjectClass <> EnumObjectSelect.mm_Lead _
                And DrawObjectClass <> EnumObjectSelect.mm_Pole _
                And Not FlagMeasureDrawMode Then
                DrawObjectClass = EnumObjectSelect.mm_NonObject
            End If

            If tmphDIBitmap = 0 Then
                emFlagPicAlignH = False
                emFlagPicAlignV = False
                SetPicAllAlignButton()
                If PicView.Image IsNot Nothing Then
                    PicView.Image.Dispose()
                    PicView.Image = Nothing
                End If
                If PicViewhBitmap <> 0 Then
                    cAPIFunctions.DeleteObject(PicViewhBitmap)
                    PicViewhBitmap = 0
                End If
                Dim l, t, w, h As Integer
                SetPicturePosAndSize(l, t, w, h, bW, bH)
                Call DrawPicObject(PicView, 0, -HScrollValue, -VScrollvalue, Nothing)
                PicView.Visible = True
                Exit Sub
            End If

            If MaxPictW <= 0 Or MaxPictH <= 0 Then Exit Sub

            Dim pL, pT, pW, pH As Integer
            SetPicturePosAndSize(pL, pT, pW, pH, bW, bH)

            Dim rectLeft, rectTop, rectWidth, rectHeight As Integer
            If SizeIndex > 0 Then
                GetSourceRect(pL, pT, pW, pH, bW, rectLeft, rectTop, rectWidth, rectHeight)
            End If

            If PicView.Image IsNot Nothing Then
                PicView.Image.Dispose()
                PicView.Image = Nothing
            End If
            PicView.Image = New Bitmap(MaxPictW, MaxPictH)
            g = Graphics.FromImage(PicView.Image)
            g.Clear(Color.Black)

            Dim readDC As Integer = g.GetHdc().ToInt32
            Dim capDC As Integer = cAPIFunctions.CreateCompatibleDC(readDC)
            Dim OldBmap As Integer = cAPIFunctions.SelectObject(capDC, tmphDIBitmap)

            Dim hDib As New cPublicVar.BITMAPINFO
            hDib.Initialize()
            hDib.bmiHeader.biSize = Marshal.SizeOf(hDib.bmiHeader)
            hDib.bmiHeader.biBitCount = 24
            hDib.bmiHeader.biHeight = MaxPictH
            hDib.bmiHeader.biWidth = MaxPictW
            hDib.bmiHeader.biPlanes = 1
            hDib.bmiHeader.biCompression = 0
            Dim pbits As Integer
            Dim hDIBitmap As Integer = cAPIFunctions.CreateDIBSection(CType(readDC, IntPtr), hDib, 0, pbits, 0, 0)
            If hDIBitmap = 0 Then
                cAPIFunctions.SelectObject(capDC, OldBmap)
                cAPIFunctions.DeleteDC(capDC)
                g.ReleaseHdc(readDC)
                g.Dispose()
                Exit Sub
            End If

            Dim brushDC As Integer = cAPIFunctions.CreateCompatibleDC(readDC)
            Dim CmpBmap As Integer = cAPIFunctions.SelectObject(brushDC, hDIBitmap)
            Dim oldStretchBltMode As Integer = cAPIFunctions.SetStretchBltMode(brushDC, cAPIFunctions.HALFTONE)
            cAPIFunctions.SetBrushOrgEx(brushDC, 0, 0, 0)

            ' The viewport around the picture shows the editor's background colour.
            Dim lR As cAPIFunctions.RECTEx
            cAPIFunctions.SetRect(lR, 0, 0, MaxPictW, MaxPictH)
            Dim hBrush As Integer = cAPIFunctions.CreateSolidBrush(cPublicVar.m_ThumbNailPicEditBackColor)
            Dim oldBrsh As Integer = cAPIFunctions.SelectObject(brushDC, hBrush)
            cAPIFunctions.FillRect(CType(brushDC, IntPtr), lR, hBrush)
            cAPIFunctions.SelectObject(brushDC, oldBrsh)
            cAPIFunctions.DeleteObject(hBrush)

            If SizeIndex > 0 Then
                cAPIFunctions.StretchBlt(brushDC, pL, pT, pW, pH, capDC, rectLeft, rectTop, rectWidth, rectHeight, cAPIFunctions.SRCCOPY)
            Else
                cAPIFunctions.StretchBlt(brushDC, pL, pT, pW, pH, capDC, 0, 0, bW, bH, cAPIFunctions.SRCCOPY)
            End If
            cAPIFunctions.SetStretchBltMode(brushDC, oldStretchBltMode)
            cAPIFunctions.SelectObject(capDC, OldBmap)
            cAPIFunctions.DeleteDC(capDC)

            cAPIFunctions.BitBlt(readDC, 0, 0, MaxPictW, MaxPictH, brushDC, 0, 0, cAPIFunctions.SRCCOPY)
            cAPIFunctions.SelectObject(brushDC, CmpBmap)
            cAPIFunctions.DeleteDC(brushDC)

            ' PicViewhBitmap owns the new DIB section; the previous one is deleted first.
            If PicViewhBitmap <> 0 Then
                cAPIFunctions.DeleteObject(PicViewhBitmap)
                PicViewhBitmap = 0
            End If
            PicViewhBitmap = hDIBitmap

            g.ReleaseHdc(readDC)
            g.Dispose()
            g = Nothing

            Call DrawPicObject(PicView, 0, -HScrollValue, -VScrollvalue, Nothing)

            PicView.Visible = True
            PicView.Refresh()
            SetPicAllAlignButton()
        Catch ex As Exception
            If g IsNot Nothing Then g.Dispose()
            MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Paints the picture onto the caller's g (while the view is being moved), then the
    ''' autoshapes; PicView.Image is dropped.
    ''' </summary>
    Public Sub PicturePaintEx(ByVal g As Graphics, ByVal tmphDIBitmap As Integer, ByVal bW As Integer, ByVal bH As Integer)
        EndPolygonDraw()
        ChangeTextBoxSelectedModeToMove(True)
        EraseSelectedObjectClass()
        DrawObjectClass = EnumObjectSelect.mm_NonObject

        If PicView.Image IsNot Nothing Then
            PicView.Image.Dispose()
            PicView.Image = Nothing
        End If

        If tmphDIBitmap = 0 Then
            emFlagPicAlignH = False
            emFlagPicAlignV = False
            SetPicAllAlignButton()
            If PicViewhBitmap <> 0 Then
                cAPIFunctions.DeleteObject(PicViewhBitmap)
                PicViewhBitmap = 0
            End If
            Dim l, t, w, h As Integer
            SetPicturePosAndSize(l, t, w, h, bW, bH)
            Call DrawPicObject(PicView, 0, -HScrollValue, -VScrollvalue, g)
            PicView.Visible = True
            Exit Sub
        End If

        Dim pL, pT, pW, pH As Integer
        SetPicturePosAndSize(pL, pT, pW, pH, bW, bH)
        Dim dstLeft, dstTop, dstWidth, dstHeight As Integer
        If SizeIndex > 0 Then
            GetSourceRect(pL, pT, pW, pH, bW, dstLeft, dstTop, dstWidth, dstHeight)
        End If

        Dim readDC As Integer = g.GetHdc().ToInt32
        Dim capDC As Integer = cAPIFunctions.CreateCompatibleDC(readDC)
        Dim OldBmap As Integer = cAPIFunctions.SelectObject(capDC, tmphDIBitmap)
        Dim oldStretchBltMode As Integer = cAPIFunctions.SetStretchBltMode(readDC, cAPIFunctions.HALFTONE)
        cAPIFunctions.SetBrushOrgEx(readDC, 0, 0, 0)
        If SizeIndex > 0 Then
            cAPIFunctions.StretchBlt(readDC, pL, pT, pW, pH, capDC, dstLeft, dstTop, dstWidth, dstHeight, cAPIFunctions.SRCCOPY)
        Else
            cAPIFunctions.StretchBlt(readDC, pL, pT, pW, pH, capDC, 0, 0, bW, bH, cAPIFunctions.SRCCOPY)
        End If
        cAPIFunctions.SetStretchBltMode(readDC, oldStretchBltMode)
        cAPIFunctions.SelectObject(capDC, OldBmap)
        cAPIFunctions.DeleteDC(capDC)
        g.ReleaseHdc(readDC)

        Call DrawPicObject(PicView, 0, -HScrollValue, -VScrollvalue, g)

        ' Drawn last so the middle-button scroll cursor stays above the objects.
        If (FlagMiddleMoveX Or FlagMiddleMoveY) AndAlso NoMove2DCursor IsNot Nothing Then
            NoMove2DCursor.Draw(g, NoMoveRectangle)
        End If
    End Sub

    ''' <summary>
    ''' For a zoomed view: the part of the bW-wide picture (pL, pT, pW, pH on the virtual view)
    ''' that the PicView window shows, as a source rectangle; pL..pH become the place in PicView.
    ''' </summary>
    Private Sub GetSourceRect(ByRef pL As Integer, ByRef pT As Integer, ByRef pW As Integer, ByRef pH As Integer, ByVal bW As Integer, _
                              ByRef srcLeft As Integer, ByRef srcTop As Integer, ByRef srcWidth As Integer, ByRef srcHeight As Integer)
        Dim CalPx As Single = CSng(bW / pW)

        If HScrollValue <= pL Then
            srcLeft = 0
        Else
            srcLeft = CInt((HScrollValue - pL) * CalPx)
        End If
        If VScrollvalue < pT Then
            srcTop = 0
        Else
            srcTop = CInt((VScrollvalue - pT) * CalPx)
        End If

        If (HScrollValue <= pL And HScrollValue + MaxPictW >= pL + pW) Then
            srcWidth = CInt(pW * CalPx)
        ElseIf (HScrollValue <= pL And HScrollValue + MaxPictW < pL + pW) Then
            srcWidth = CInt((MaxPictW - (pL - HScrollValue)) * CalPx)
            pW = CInt(MaxPictW - (pL - HScrollValue))
        ElseIf (HScrollValue > pL And HScrollValue + MaxPictW >= pL + pW) Then
            srcWidth = CInt((pL + pW - HScrollValue) * CalPx)
            pW = CInt(pL + pW - HScrollValue)
        Else
            srcWidth = CInt(MaxPictW * CalPx)
            pW = MaxPictW
        End If

        If (VScrollvalue <= pT And VScrollvalue + MaxPictH >= pT + pH) Then
            srcHeight = CInt(pH * CalPx)
        ElseIf (VScrollvalue <= pT And VScrollvalue + MaxPictH < pT + pH) Then
            srcHeight = CInt((MaxPictH - (pT - VScrollvalue)) * CalPx)
            pH = CInt(MaxPictH - (pT - VScrollvalue))
        ElseIf (VScrollvalue > pT And VScrollvalue + MaxPictH >= pT + pH) Then
            srcHeight = CInt((pT + pH - VScrollvalue) * CalPx)
            pH = CInt(pT + pH - VScrollvalue)
        Else
            srcHeight = CInt(MaxPictH * CalPx)
            pH = MaxPictH
        End If

        If HScrollValue <= pL Then
            pL = CInt(pL - HScrollValue)
        Else
            pL = 0
        End If
        If VScrollvalue <= pT Then
            pT = CInt(pT - VScrollvalue)
        Else
            pT = 0
        End If
    End Sub

    ''' <summary>
    ''' Draws the autoshapes of the picture (page 0), shifted by the scroll position.
    ''' </summary>
    Public Sub DrawAutoShape(Optional ByVal gPaint As System.Drawing.Graphics = Nothing)
        DrawPicObject(PicView, 0, -HScrollValue, -VScrollvalue, gPaint)
    End Sub

    ''' <summary>
    ''' Zoom and scroll return to zero before PicViewArrange lays the view out again.
    ''' </summary>
    Private Sub ResetPicView()
        SizeIndex = 0
        HScrollValue = 0
        VScrollvalue = 0
        HScroll1.Visible = False
        VScroll1.Visible = False
        PanelCorner.Visible = False
        PicViewArrange()
    End Sub

    ''' <summary>
    ''' Before a picture of another size is painted (after a rotation or a canvas change): its
    ''' size becomes the one the view is laid out for; FlagReset also returns to the whole view.
    ''' </summary>
    Private Sub PicViewPreSet(ByVal tmphDIBitmap As Integer, ByVal FlagReset As Boolean)
        Dim uBM As cPublicVar.BitmapEx
        If tmphDIBitmap <> 0 Then
            cAPIFunctions.GetBitmapObject(tmphDIBitmap, Marshal.SizeOf(GetType(cPublicVar.BitmapEx)), uBM)
            emPicInfo.width = uBM.bmWidth
            emPicInfo.height = uBM.bmHeight
            emWidth = uBM.bmWidth
            emHeight = uBM.bmHeight
            CanvasInfo.width = uBM.bmWidth
            CanvasInfo.height = uBM.bmHeight
        End If
        If FlagReset Then
            ResetPicView()
        Else
            PicViewArrange()
        End If
    End Sub

    Private Sub DeletehBitmap(ByVal blnDeletePresenthBitmap As Boolean)
        ' The DIBs of the view are released; the original is kept when it is the one shown.
        If blnDeletePresenthBitmap AndAlso hBitmap <> 0 Then cAPIFunctions.DeleteObject(hBitmap)
        If PicViewhBitmap <> 0 Then cAPIFunctions.DeleteObject(PicViewhBitmap) : PicViewhBitmap = 0
        If OrghBitmap <> 0 And OrghBitmap <> hBitmap Then cAPIFunctions.DeleteObject(OrghBitmap)
        If blnDeletePresenthBitmap Then hBitmap = 0
        OrghBitmap = 0
        PrehBitmap = 0
        PoshBitmap = 0
    End Sub
#End Region

#Region "ステータスバー"
    ''' <summary>
    ''' File name, file size, picture size, date and zoom of the picture shown.
    ''' </summary>
    Private Sub StatusBarPicInfoShow()
        On Error Resume Next
        Dim strPicFile As String = emstrFolderPath & emstrFileName

        StatusStrip1.Items(0).Width = StatusStrip1Item0Width
        StatusStrip1.Items(0).ForeColor = Color.Black

        If emstrFileName <> String.Empty AndAlso File.Exists(strPicFile) Then
            Dim fi As New FileInfo(strPicFile)
            Dim FS As Single = CSng(fi.Length / 1024)
            Dim strFS As String = FS.ToString("#####0.00") & "KB"
            If FS >= 1024 Then strFS = (FS / 1024).ToString("#####0.00") & "MB"
            With StatusStrip1
                .Items(0).Text = "ファイル名：" & Space(1) & emstrFileName
                .Items(1).Text = "画像容量：" & Space(1) & strFS
                ShowPicSize(hBitmap)
                .Items(3).Text = "更新日時：" & Space(1) & File.GetLastWriteTime(strPicFile)
                .Items(4).Text = "ズーム：" & Space(2) & (PageScale * 100).ToString("##0.00") & Space(1) & "%"
                .Refresh()
            End With
        Else
            With StatusStrip1
                .Items(0).Text = "ファイル名：" & Space(1) & String.Empty
                .Items(1).Text = "画像容量：" & Space(1) & String.Empty
                .Items(2).Text = "画像サイズ：" & Space(1) & String.Empty
                .Items(3).Text = "更新日時：" & Space(1) & String.Empty
                .Items(4).Text = "ズーム：" & Space(2) & (PageScale * 100).ToString("##0.00") & Space(1) & "%"
                .Refresh()
            End With
        End If
    End Sub

    ''' <summary>
    ''' Turns the first status field into a red prompt across the bar.
    ''' </summary>
    Private Sub ClearStatusBar()
        With StatusStrip1
            .Items(0).ForeColor = Color.Red
            .Items(0).Width = .Width - 20
            .Items(0).Text = String.Empty
        End With
    End Sub

    ''' <summary>
    ''' The title names the picture edited (and marks it changed).
    ''' </summary>
    Private Sub SetFormTitle()
        If emstrFileName = String.Empty Then
            Me.Text = "サムネイル画像の画質調整/編集"
        Else
            Me.Text = "サムネイル画像の画質調整/編集 - " & emstrFileName
        End If
    End Sub
#End Region

#Region "トリミング枠"
    Private Sub SetTrimRectEmpty()
        FlagTrimDrawStart = False
        cAPIFunctions.SetRectEmpty(cPublicVar.m_TrimRect)
        範囲設定ToolStripButton1.Checked = False
        Timer2.Enabled = False
        FlagTrimShown = False
        PicView.Refresh()
        PicView.Cursor = Cursors.Default
    End Sub

    Private Sub SetTrimPolygonEmpty()
        Timer2.Enabled = False
        FlagTrimPolygonDraw = False
        FlagTrimPolygonDrawStart = False
        cPublicVar.m_TrimPolygon = Nothing
        NewDrawClass = Nothing
        任意形範囲設定ToolStripButton1.Checked = False
        FlagTrimPolygonShown = False
        PicView.Refresh()
        PicView.Cursor = Cursors.Default
    End Sub

    Private Sub SetTrimLassoEmpty()
        Timer2.Enabled = False
        FlagTrimLassoDraw = False
        FlagTrimLassoDrawStart = False
        cPublicVar.m_TrimLasso = Nothing
        NewDrawClass = Nothing
        投げ縄ToolStripButton1.Checked = False
        FlagTrimLassoShown = False
        PicView.Refresh()
        PicView.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Freeform and lasso selection share one cPolygon draw class: the frames of both are cleared
    ''' and a new dotted frame is prepared.
    ''' </summary>
    Private Sub InitDrawPolygonClass()
        PicView.Refresh()
        cPublicVar.m_TrimPolygon = Nothing
        NewDrawClass = Nothing
        FlagTrimPolygonShown = False
        cPublicVar.m_TrimLasso = Nothing
        FlagTrimLassoShown = False
        PicView.Cursor = Cursors.Cross
        mPolygonObject.m_PolygonIndex = -1
        mPolygonObject.m_DrawingPolygonNum = 0
        mPolygonObject.m_PolygonMove = mPolygonObject.EnumPolygonMoveMode.mm_MoveAllPoint
        NewDrawClass = New cPolygon
        With NewDrawClass
            .LineWeightIndex = 3
            .LineColorIndex = 0
            .PenStyle = mObjectCommon.cPenStyle.mm_PS_DOT
        End With
    End Sub

    Private Sub TrimPolygonEnd()
        If NewDrawClass Is Nothing Then Exit Sub
        Try
            FlagTrimPolygonDraw = False
            ' A trim polygon of one side or none is discarded.
            If m_PolygonIndex <= 1 Then
                DrawAutoShape(Nothing)
                InitDrawPolygonClass()
                Exit Sub
            End If
            CalcCenter(NewDrawClass)
            CalcBoundingBox(NewDrawClass)
            NewDrawClass = Nothing
            m_PolygonIndex = -1
            m_DrawingPolygonNum = 0
            FlagTrimPolygonShown = True
            DrawAutoShape(Nothing)
            TrimPolygonDrawSelectedLine(cPublicVar.m_TrimPolygon)
            Timer2.Enabled = True
        Catch ex As Exception
        End Try
    End Sub

    Private Sub TrimLassoEnd()
        Dim NumPoint As Integer = 0
        BorderLinelppt = Nothing
        If NewDrawClass Is Nothing Then Exit Sub
        Try
            If m_FlagPolyLineType = EnumPolyLineType.mm_LineTypeLasso Then
                If FlagTrimLassoDraw Then
                    FlagTrimLassoDraw = False
                    If cPublicVar.m_TrimLasso IsNot Nothing Then NumPoint = cPublicVar.m_TrimLasso.NumPoint
                    If NumPoint <= 1 Then
                        DrawAutoShape(Nothing)
                        InitDrawPolygonClass()
                        Exit Sub
                    End If
                    CalcCenter(NewDrawClass)
                    CalcBoundingBox(NewDrawClass)
                    NewDrawClass = Nothing
                    FlagTrimLassoShown = True
                    TrimPolygonDrawSelectedLine(cPublicVar.m_TrimLasso)
                    Timer2.Enabled = True
                End If
            ElseIf m_FlagPolyLineType = EnumPolyLineType.mm_LineTypeFreeHand Then
                If Not (FlagObjectDraw And DrawObjectClass = EnumObjectSelect.mm_Polygon) Then Exit Sub
                NumPoint = NewDrawClass.NumPoint
                FlagObjectDraw = False
                If NumPoint = 0 Then
                    PicView.Cursor = Cursors.Default
                    NewDrawClass = Nothing
                    EraseSelectedObjectClass()
                    DrawAutoShape(Nothing)
                    Exit Sub
                ElseIf NumPoint < 2 Then
                    colPolygon(0).Remove(PolygonNum(0).ToString)
                    PolygonNum(0) -= 1
                    MaxZorder(0) -= 1
                    PicView.Cursor = Cursors.Default
                    NewDrawClass = Nothing
                    EraseSelectedObjectClass()
                    DrawAutoShape(Nothing)
                    Exit Sub
                End If
                ConnectStartAndEnd(NewDrawClass)
                CalcBoundingBox(NewDrawClass)
                ReDim SelectedObjectClass(1, 0)
                SelectedObjectClass(1, 0) = PolygonNum(0)
                SelectedObjectClass(0, 0) = EnumObjectSelect.mm_Polygon
                DrawAutoShape(Nothing)
                ReserveReDoUnDoCommentInfoAutoShape()
            End If
        Catch ex As Exception
        End Try
    End Sub
#End Region

#Region "オートシェイプの描画モード"
    ''' <summary>
    ''' Closes a freeform being drawn: one with too few points is dropped, otherwise it becomes the
    ''' selected object and an undo step.
    ''' </summary>
    Private Sub PolygonEnd()
        Dim off_value As Integer
        If NewDrawClass Is Nothing Then Exit Sub
        Try
            If (NewDrawClass.FreeFormType = EnumFreeFormType.mm_Polygon) Or (NewDrawClass.PolyLineType = EnumPolyLineType.mm_LineTypeCurve) Then
                off_value = 1
            Else
                off_value = 0
            End If
            FlagObjectDraw = False
            If m_PolygonIndex <= off_value Then
                colPolygon(0).Remove(PolygonNum(0).ToString)
                PolygonNum(0) -= 1
                MaxZorder(0) -= 1
                PicView.Cursor = Cursors.Default
                NewDrawClass = Nothing
                m_PolygonIndex = -1
                m_DrawingPolygonNum = 0
                DrawAutoShape(Nothing)
                Exit Sub
            End If
            ConnectStartAndEnd(NewDrawClass)
            If NewDrawClass.FreeFormType = EnumFreeFormType.mm_Polygon Then
                CalcCenter(NewDrawClass)
            End If
            CalcBoundingBox(NewDrawClass)
            m_PolygonIndex = -1
            m_DrawingPolygonNum = 0
            ReDim SelectedObjectClass(1, 0)
            SelectedObjectClass(1, 0) = PolygonNum(0)
            SelectedObjectClass(0, 0) = EnumObjectSelect.mm_Polygon
            DrawAutoShape(Nothing)
            ReserveReDoUnDoCommentInfoAutoShape()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Closes an unfinished freeform or trim polygon (ResetObjectDrawMode leaves them alone).
    ''' </summary>
    Private Sub EndPolygonDraw()
        If FlagObjectDraw And DrawObjectClass = EnumObjectSelect.mm_Polygon Then
            PolygonEnd()
        End If
        If FlagObjectDraw And FlagTrimPolygonDraw Then
            TrimPolygonEnd()
        End If
    End Sub

    Private Sub ToolBar2CheckedFalse()
        左寄せToolStripButton2.Checked = False
        左右中央揃えToolStripButton2.Checked = False
        右寄せToolStripButton2.Checked = False
        上詰めToolStripButton2.Checked = False
        上下中央揃えToolStripButton2.Checked = False
        下詰めToolStripButton2.Checked = False
        下線ToolStripButton2.Checked = False
        文字太さToolStripButton2.Checked = False
    End Sub

    Private Sub ToolBarFormatButtonsEnabledFalse()
        左寄せToolStripButton2.Enabled = False
        左右中央揃えToolStripButton2.Enabled = False
        右寄せToolStripButton2.Enabled = False
        上詰めToolStripButton2.Enabled = False
        上下中央揃えToolStripButton2.Enabled = False
        下詰めToolStripButton2.Enabled = False
        下線ToolStripButton2.Enabled = False
        文字太さToolStripButton2.Enabled = False
        ComboFontName2.Enabled = False
        ComboFontSize2.Enabled = False
    End Sub

    ''' <summary>
    ''' Leaves object drawing mode (the draw buttons are released, the selection is cleared).
    ''' CP = False skips the update of the format buttons.
    ''' </summary>
    Private Sub ResetObjectDrawMode(Optional ByVal CP As Boolean = True)
        If FlagObjectDraw And DrawObjectClass = EnumObjectSelect.mm_Polygon Then Exit Sub
        If FlagObjectDraw And FlagTrimPolygonDraw Then Exit Sub

        オブジェクトを選択ToolStripButton2.Checked = False
        FlagDragUpSelectDrawStart = False
        FlagDragUpSelectDraw = False
        PicView.Cursor = Cursors.Default
        ChangeTextBoxSelectedModeToMove(True)
        EraseSelectedObjectClass()
        Call ToolbarZorderButtonEnabledChange()
        Call ToolBar2CheckedFalse()
        If CP Then ToolBarFormatButtonsEnabledChange()
        ' The mode goes to mm_NonObject only after the selection has been erased.
        DrawObjectClass = EnumObjectSelect.mm_NonObject
        FlagObjectDraw = False
        DrawAutoShape(Nothing)
    End Sub

    ''' <summary>
    ''' The line colour, weight and style of a dimension are given to its lines and arrows.
    ''' </summary>
    Private Sub SetMeasureMemberAttri(ByVal ObjNum As Integer)
        Dim objMeasure As cMeasure = colMeasure(0)(ObjNum.ToString)
        If objMeasure Is Nothing Then Exit Sub
        Dim objLine As cLine
        For I As Integer = 0 To Int(objMeasure.LineNum) - 1
            objLine = colLine(0)(objMeasure.LineObjNum(I).ToString)
            If objLine IsNot Nothing Then
                objLine.LineColorIndex = objMeasure.LineColorIndex
                objLine.LineWeightIndex = objMeasure.LineWeightIndex
                objLine.PenStyle = objMeasure.PenStyle
            End If
        Next
        For I As Integer = 0 To Int(objMeasure.ArrowNum) - 1
            objLine = colArrow(0)(objMeasure.ArrowObjNum(I).ToString)
            If objLine IsNot Nothing Then
                objLine.LineColorIndex = objMeasure.LineColorIndex
                objLine.LineWeightIndex = objMeasure.LineWeightIndex
                objLine.PenStyle = objMeasure.PenStyle
                objLine.BeginArrowHeadStyle = objMeasure.BeginArrowHeadStyle
                objLine.BeginArrowHeadSize = objMeasure.ArrowHeadSize
                objLine.EndArrowHeadStyle = objMeasure.EndArrowHeadStyle
                objLine.EndArrowHeadSize = objMeasure.ArrowHeadSize
            End If
        Next
    End Sub

    ''' <summary>
    ''' Saves the text typed in YokoText into the selected text object.
    ''' </summary>
    Public Sub AddYokoTextToClass()
        If cDrawPicture.GetUbound(SelectedObjectClass, 1) <> 0 Then Exit Sub
        Dim OT As EnumObjectSelect = SelectedObjectClass(0, 0)
        Dim Object0 As Object = mObjectCommon.GetSelectedObjectClass(0, 0)
        If Object0 Is Nothing Then Exit Sub
        If OT = EnumObjectSelect.mm_YokoTextBox Or OT = EnumObjectSelect.mm_TateTextBox Or OT = EnumObjectSelect.mm_LineBalloon Then
            If TextBoxSelectedMode = SelectedMode.mm_Input Then
                YokoText.Visible = False
                Object0.strText = YokoText.Text
            End If
        End If
        If OT = EnumObjectSelect.mm_Rect Or OT = EnumObjectSelect.mm_Ellipse Or OT = EnumObjectSelect.mm_Brackets _
           Or OT = EnumObjectSelect.mm_CurlyBrace Or OT = EnumObjectSelect.mm_LeftBracket Then
            If Object0.FlagTextBoxShow = True AndAlso TextBoxSelectedMode = SelectedMode.mm_Input Then
                YokoText.Visible = False
                Object0.strText = YokoText.Text
            End If
        End If
        FlagText = True
        YokoText.Text = String.Empty
        FlagText = False
    End Sub

    ''' <summary>
    ''' Releases the picture handles of the clip pictures of page Index (the entries stay).
    ''' </summary>
    Public Sub DeleteClipPic(ByVal Index As Integer)
        For i As Integer = 1 To mClipPicObject.ClipPicNum(Index)
            Dim PicObject As cClipPic = CType(colClipPic(Index)(CStr(i)), cClipPic)
            If PicObject Is Nothing Then Continue For
            If PicObject.Handle <> 0 Then
                If PicObject.PicType = EnumPicType.MM_Bitmap Then
                    cAPIFunctions.DeleteObject(PicObject.Handle)
                Else
                    cAPIFunctions.DeleteEnhMetaFile(PicObject.Handle)
                End If
                PicObject.Handle = 0
            End If
        Next
    End Sub

    ''' <summary>
    ''' The first selected bitmap clip picture (no blackboard, not a background), or Nothing.
    ''' </summary>
    Private Function GetGasituTargetClipPic() As cClipPic
        If cDrawPicture.GetUbound(SelectedObjectClass, 0) <> 1 Then Return Nothing
        For i As Integer = 0 To cDrawPicture.GetUbound(SelectedObjectClass, 1)
            If SelectedObjectClass(0, i) <> EnumObjectSelect.mm_ClipPic Then Continue For
            Dim TmpObject As cClipPic = TryCast(mObjectCommon.GetSelectedObjectClass(0, i), cClipPic)
            If TmpObject Is Nothing Then Continue For
            If TmpObject.m_cBKBoard Is Nothing AndAlso TmpObject.FlagBKBoard = False AndAlso TmpObject.PicType = EnumPicType.MM_Bitmap Then
                Return TmpObject
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Shows a corrected picture (tmpHandle) in place of the selected bitmap clip picture while
    ''' the correction dialog is open.
    ''' </summary>
    Public Sub DrawGasituClipPic(ByVal tmpHandle As Integer, Optional ByVal FlagShow As Boolean = True)
        Dim cClipPicTmp As cClipPic = GetGasituTargetClipPic()
        If cClipPicTmp Is Nothing Then Exit Sub
        cClipPicTmp.Handle = tmpHandle
        If FlagShow Then DrawAutoShape(Nothing)
    End Sub

    ''' <summary>
    ''' Replaces the selected bitmap clip picture by a copy holding the corrected picture, on top,
    ''' as one undo step.
    ''' </summary>
    Public Function DrawGasituChangedClipPic(ByVal tmpHandle As Integer) As Boolean
        Dim cClipPicTmp As cClipPic = GetGasituTargetClipPic()
        If cClipPicTmp Is Nothing Then Return False
        Dim TmpObject As New cClipPic
        cAlbumObjectArray.cClipPicCopy(cClipPicTmp, TmpObject)
        Call DeleteSelectedObject(0, -HScrollValue, -VScrollvalue, False)
        MaxZorder(0) = MaxZorder(0) + 1
        ClipPicNum(0) = ClipPicNum(0) + 1
        TmpObject.Handle = tmpHandle
        TmpObject.Zorder = MaxZorder(0)
        colClipPic(0).Add(CStr(ClipPicNum(0)), TmpObject)
        ReDim SelectedObjectClass(1, 0)
        SelectedObjectClass(0, 0) = EnumObjectSelect.mm_ClipPic
        SelectedObjectClass(1, 0) = ClipPicNum(0)
        Call DrawAutoShape(Nothing)
        Call ReserveReDoUnDoCommentInfoAutoShape()
        Return True
    End Function
#End Region

#Region "処理の中断と進捗"
    Private Sub InterruptProc()
        ' Interrupt requests are ignored during a window resize and when no work is running.
        If FlagResize = True Then Exit Sub
        If FlagBusy = False Then Exit Sub
        FlagInterrupt = True
        Application.DoEvents()
        cPublicVar.m_FlagGasituChange = False
        If PicViewSubhBitmap <> 0 Then
            Call cAPIFunctions.DeleteObject(PicViewSubhBitmap)
            PicViewSubhBitmap = 0
        End If
        PanelProgressBar.Visible = False
    End Sub

    ''' <summary>
    ''' Progress of a long correction (the image library calls it); False asks it to stop.
    ''' </summary>
    Public Function ProgressCount(ByVal prgValue As Integer) As Boolean
        If prgValue >= ProgressBar1.Minimum And prgValue <= ProgressBar1.Maximum Then
            ProgressBar1.Value = prgValue
        End If
        Application.DoEvents()
        If FlagInterrupt Then Return False
        If Not FlagBusy Then Return False
        Return True
    End Function
#End Region

#Region "ペンのスタイル"
    Private ReadOnly PenStyleOfBox() As mObjectCommon.cPenStyle = { _
        mObjectCommon.cPenStyle.mm_PS_SOLID, mObjectCommon.cPenStyle.mm_PS_FLATDOT, mObjectCommon.cPenStyle.mm_PS_DOT, _
        mObjectCommon.cPenStyle.mm_PS_DASH, mObjectCommon.cPenStyle.mm_PS_DASHDOT, mObjectCommon.cPenStyle.mm_PS_NULL}

    ''' <summary>
    ''' The pen style of pen style box Index (0 to 4: 実線, 丸点線, 角点線, 破線, 一点鎖線).
    ''' </summary>
    Private Function GetPenStyle(ByVal Index As Integer) As mObjectCommon.cPenStyle
        If Index < 0 Or Index > PenStyleOfBox.Length - 1 Then Return mObjectCommon.cPenStyle.mm_PS_SOLID
        Return PenStyleOfBox(Index)
    End Function

    Private Function GetSelectedPenStyleIndex(ByVal tmpPenStyle As mObjectCommon.cPenStyle) As Integer
        Dim i As Integer = Array.IndexOf(PenStyleOfBox, tmpPenStyle)
        If i < 0 Then i = 0
        Return i
    End Function
#End Region

#Region "選択範囲のコピー・貼り付け"
    ''' <summary>
    ''' The corners of the shown trimming frame (rectangle, polygon or lasso) in picture pixels,
    ''' or Nothing when no frame is shown.
    ''' </summary>
    Private Function GetTrimAreaPoints() As Point()
        Dim bW, bH As Integer
        GetPicSizeLong(bW, bH)
        Return mPicEditCommon.GetTrimAreaPoints(FlagTrimShown, FlagTrimPolygonShown, FlagTrimLassoShown, bW, PageScale)
    End Function

    ''' <summary>
    ''' Copies the part of the photo inside the trimming frame to the clipboard and keeps it, with
    ''' its frame, for a later paste into an area.
    ''' </summary>
    Private Sub CopyTrimPic()
        mPicEditCommon.CopyTrimPic(hBitmap, GetTrimAreaPoints(), ReservedClipBoardPic, TrimPastedPicRect, TrimPastedPicPoint)
    End Sub

    ''' <summary>
    ''' Pastes the picture on the clipboard into the trimming frame of the photo, stretched to the
    ''' frame and kept inside it, as one image-editing step.
    ''' </summary>
    Private Sub DrawTrimPastedPicInSelectedArea()
        Dim hNew As Integer = mPicEditCommon.PasteInTrimArea(hBitmap, GetTrimAreaPoints())
        If hNew = 0 Then Exit Sub
        Try
            Dim bW, bH As Integer
            GetPicSizeLong(bW, bH)
            cPublicVar.m_FlagGasituChange = True
            PicturePaint(hNew, bW, bH)
            SetPrePoshBitmap(hBitmap, hNew, "範囲内に貼り付け")
            hBitmap = hNew
        Catch
        End Try
    End Sub
#End Region

#Region "斜め寸法の寸法線"
    ''' <summary>
    ''' The dimension lines of a slanting dimension: one arrow between each two neighbouring
    ''' measured points, at the foot of the perpendicular from the dimension's position on the
    ''' direction Theta (as the extension lines of MakeMeasureDiagonalSubLine), and for two rows
    ''' one more arrow from the first point to the last, a row length further out.
    ''' </summary>
    Private Sub MakeMeasureDiagonalArrow(ByRef k As Integer, ByVal Theta As Double, ByVal MeasureRow As EnumMeasureRow, ByVal SubLineTheta As Single)
        Dim pagenum As Integer = 0
        Dim ssx As Single = HScrollValue
        Dim ssy As Single = VScrollvalue
        Dim last As Integer = cDrawPicture.GetUbound(MeasurePointF, 0)
        Dim SubLineLength As Double = NewMeasureClass.RowLength * cPublicVar.CMillToPixelY * PageScale

        For i As Integer = 0 To last - 1
            Dim p1 As PointF = GetDiagonalArrowEnd(i, Theta, SubLineTheta, 0)
            Dim p2 As PointF = GetDiagonalArrowEnd(i + 1, Theta, SubLineTheta, 0)
            AddMeasureArrow(pagenum, k, p1, p2, ssx, ssy)
        Next i

        If MeasureRow = EnumMeasureRow.MM_Double And last >= 1 Then
            Dim sgn As Double = GetSignature(CSng(Theta), MeasurePointF(0).X, MeasurePointF(0).Y, MeasureHeightF)
            Dim p1 As PointF = GetDiagonalArrowEnd(0, Theta, SubLineTheta, SubLineLength * sgn)
            Dim p2 As PointF = GetDiagonalArrowEnd(last, Theta, SubLineTheta, SubLineLength * sgn)
            AddMeasureArrow(pagenum, k, p1, p2, ssx, ssy)
        End If
    End Sub

    ''' <summary>
    ''' The end (picture-box pixels) of a slanting dimension line over measured point i, moved
    ''' Extra further along the extension line.
    ''' </summary>
    Private Function GetDiagonalArrowEnd(ByVal i As Integer, ByVal Theta As Double, ByVal SubLineTheta As Single, ByVal Extra As Double) As PointF
        Dim H As Double = GetVerticalLineFootH(MeasurePointF(i).X, MeasurePointF(i).Y, MeasureHeightF.X, MeasureHeightF.Y, CSng(Theta), True) + Extra
        Dim rotateX As Single = 0
        Dim rotateY As Single = CSng(H)
        Dim ox, oy As Double
        GetMeasureXY(rotateX, rotateY, 0, 0, SubLineTheta, EnumMeasureType.MM_Horz)
        RotateXY(rotateX, rotateY, Theta, ox, oy)
        Return New PointF(CSng(GetScaleX(MeasurePointF(i).X) + ox), CSng(GetScaleY(MeasurePointF(i).Y) + oy))
    End Function

    Private Sub AddMeasureArrow(ByVal pagenum As Integer, ByRef k As Integer, ByVal p1 As PointF, ByVal p2 As PointF, ByVal ssx As Single, ByVal ssy As Single)
        Dim x1 As Single = p1.X, y1 As Single = p1.Y, x2 As Single = p2.X, y2 As Single = p2.Y
        MaxZorder(pagenum) = MaxZorder(pagenum) + 1
        Dim tmpArrowClass As New cLine
        CheckMeasuredObjectSize(x1, y1, x2, y2)
        With tmpArrowClass
            .PX1 = (ssx + x1) / PageScale
            .PY1 = (ssy + y1) / PageScale
            .PX2 = (ssx + x2) / PageScale
            .PY2 = (ssy + y2) / PageScale
            .Zorder = MaxZorder(pagenum)
        End With
        SetAttri(tmpArrowClass, EnumObjectSelect.mm_Arrow)
        ArrowNum(pagenum) = ArrowNum(pagenum) + 1
        colArrow(pagenum).Add(ArrowNum(pagenum).ToString, tmpArrowClass)
        ReDim Preserve SelectedObjectClass(1, k)
        SelectedObjectClass(0, k) = EnumObjectSelect.mm_Arrow
        SelectedObjectClass(1, k) = ArrowNum(pagenum)
        k = k + 1
    End Sub
#End Region

#Region "曲線とフリーハンドを閉じる"
    Private Sub ConnectStartAndEnd(ByVal objClass As cPolygon)
        Dim Xa As Single
        Dim Xe As Single
        Dim LineLength As Single
        If objClass Is Nothing Then Exit Sub

        If objClass.PolyLineType = EnumPolyLineType.mm_LineTypeCurve Then
            Dim NumPoint As Integer
            Dim Ya As Single
            Dim Ye As Single
            Try
                With objClass
                    NumPoint = .NumPoint
                    Xa = GetScaleX(.Point(0).x)
                    Ya = GetScaleY(.Point(0).y)
                    Xe = GetScaleX(.Point(NumPoint - 1).x)
                    Ye = GetScaleY(.Point(NumPoint - 1).y)
                End With
                LineLength = Math.Sqrt((Xa - Xe) * (Xa - Xe) + (Ya - Ye) * (Ya - Ye))
                ' The endpoints are compared in scaled units. For example, start (0,0) and end
                ' (12,15) give about 19.2, so the curve closes. End (12,16) gives exactly 20, so
                ' it stays open. On closing, the last point is removed, and the closed curve comes
                ' back round to the start by itself.
                If LineLength < 20 Then
                    objClass.FlagClosedCurve = True
                    objClass.RemoveAtPoint(NumPoint - 1)
                End If
            Catch ex As Exception
            End Try

        ElseIf objClass.PolyLineType = EnumPolyLineType.mm_LineTypeFreeHand Then
            Dim NumPoint As Integer
            Dim Ya As Single
            Dim Ye As Single
            Dim tmpLen As Single
            Try
                With objClass
                    NumPoint = .NumPoint
                    Xa = GetScaleX(.Point(0).x)
                    Ya = GetScaleY(.Point(0).y)
                    Xe = GetScaleX(.Point(NumPoint - 1).x)
                    Ye = GetScaleY(.Point(NumPoint - 1).y)
                End With
                tmpLen = Math.Sqrt((Xa - Xe) * (Xa - Xe) + (Ya - Ye) * (Ya - Ye))
                ' Freehand uses a wider gap of 30, and it keeps every point when it closes.
                If tmpLen < 30 Then
                    objClass.FlagClosedCurve = True
                End If
            Catch ex As Exception
            End Try

        End If

    End Sub

#End Region

#Region "オブジェクトを Z オーダー順に描く（保存・寸法のコピー）"
    ''' <summary>
    ''' The editor object KeyOrder of kind ObjectSelect on page Index, or Nothing.
    ''' </summary>
    Private Function GetEditorObject(ByVal Index As Integer, ByVal ObjectSelect As EnumObjectSelect, ByVal KeyOrder As Integer) As Object
        Dim col As Hashtable = Nothing
        Select Case ObjectSelect
            Case EnumObjectSelect.mm_Rect : col = colRect(Index)
            Case EnumObjectSelect.mm_Brackets : col = colBrackets(Index)
            Case EnumObjectSelect.mm_CurlyBrace : col = colCurlyBrace(Index)
            Case EnumObjectSelect.mm_LeftBracket : col = colLeftBracket(Index)
            Case EnumObjectSelect.mm_Line : col = colLine(Index)
            Case EnumObjectSelect.mm_Arrow : col = colArrow(Index)
            Case EnumObjectSelect.mm_Ellipse : col = colEllipse(Index)
            Case EnumObjectSelect.mm_TateTextBox : col = colTateTextBox(Index)
            Case EnumObjectSelect.mm_YokoTextBox : col = colYokoTextBox(Index)
            Case EnumObjectSelect.mm_LineBalloon : col = colLineBalloon(Index)
            Case EnumObjectSelect.mm_ClipPic : col = colClipPic(Index)
            Case EnumObjectSelect.mm_Polygon : col = colPolygon(Index)
            Case EnumObjectSelect.mm_Pole : col = colPole(Index)
            Case EnumObjectSelect.mm_Lead : col = colLead(Index)
        End Select
        If col Is Nothing Then Return Nothing
        Return col(CStr(KeyOrder))
    End Function

    ''' <summary>
    ''' Draws object KeyOrder of kind ObjectSelect of page Index at scale tmpPageScale, offset by
    ''' the destination rectangle and (Xorg, Yorg), through g and its device context pHDC; both are
    ''' taken back for the caller after a GDI+ drawing.
    ''' </summary>
    Private Sub DrawThumbNailPicObjectByZorder(ByVal Index As Integer, ByRef g As Graphics, ByRef pHDC As Integer, _
                                               ByVal tmpPageScale As Single, ByVal KeyOrder As Integer, _
                                               ByVal ObjectSelect As EnumObjectSelect, ByVal PicRect As cAPIFunctions.RECTEx, _
                                               ByVal Xorg As Single, ByVal Yorg As Single)
        If KeyOrder <= 0 Then Exit Sub
        Dim obj As Object = GetEditorObject(Index, ObjectSelect, KeyOrder)
        If obj Is Nothing Then Exit Sub
        ' Blackboard parts are drawn by the board picture itself.
        If ObjectSelect <> EnumObjectSelect.mm_ClipPic AndAlso CBool(obj.FlagBKBoard) Then Exit Sub
        Dim x As Single = PicRect.intLeft + Xorg
        Dim y As Single = PicRect.intTop + Yorg
        Select Case ObjectSelect
            Case EnumObjectSelect.mm_Brackets
                DrawBrackets(pHDC, tmpPageScale, obj, PicRect, x, y)
            Case EnumObjectSelect.mm_CurlyBrace
                DrawCurlyBrace(pHDC, tmpPageScale, obj, PicRect, x, y)
            Case EnumObjectSelect.mm_LeftBracket
                DrawLeftBracket(pHDC, tmpPageScale, obj, PicRect, x, y)
            Case EnumObjectSelect.mm_ClipPic
                DrawClipPic(pHDC, tmpPageScale, obj, x, y)
            Case Else
                g.ReleaseHdc(pHDC)
                mObjectCommon.SetAntiAlias(g)
                DrawObjectGDIPlus(g, Index, tmpPageScale, KeyOrder, ObjectSelect, obj, x, y)
                pHDC = g.GetHdc().ToInt32
        End Select
    End Sub

    ''' <summary>
    ''' The GDI+ drawing of one object (all kinds but the brackets and the clip pictures).
    ''' </summary>
    Private Sub DrawObjectGDIPlus(ByVal g As Graphics, ByVal Index As Integer, ByVal tmpPageScale As Single, ByVal KeyOrder As Integer, _
                                  ByVal ObjectSelect As EnumObjectSelect, ByVal obj As Object, ByVal x As Single, ByVal y As Single)
        Select Case ObjectSelect
            Case EnumObjectSelect.mm_YokoTextBox : GDIPlusDrawYokoText(g, tmpPageScale, obj, x, y)
            Case EnumObjectSelect.mm_TateTextBox : GDIPLusmTateTextBoxDraw.GDIPlusDrawTateText(g, tmpPageScale, obj, x, y)
            Case EnumObjectSelect.mm_Arrow : GDIPlusDrawArrow(g, tmpPageScale, obj, Index, KeyOrder, 0, EnumDrawMeasureTarget.MM_CommentInfo, x, y)
            Case EnumObjectSelect.mm_Line : GDIPlusDrawLineEx(g, tmpPageScale, obj, x, y)
            Case EnumObjectSelect.mm_Ellipse : GDIPlusmEllipseDraw.GDIPlusDrawEllipse(g, tmpPageScale, obj, x, y)
            Case EnumObjectSelect.mm_Rect : GDIPlusDrawRect(g, tmpPageScale, obj, x, y)
            Case EnumObjectSelect.mm_LineBalloon : GDIPlusDrawLineBalloon(g, tmpPageScale, obj, x, y, True)
            Case EnumObjectSelect.mm_Polygon : mPolygonObject.DrawPolygon(g, tmpPageScale, obj, x, y)
            Case EnumObjectSelect.mm_Pole : DrawPole(g, tmpPageScale, obj, x, y)
            Case EnumObjectSelect.mm_Lead : GDIPlusDrawLead(g, tmpPageScale, obj, x, y)
        End Select
    End Sub

    ''' <summary>
    ''' Draws the selected objects (a dimension: its lines, arrows and texts) of page Index on g at
    ''' their own size, the corner of rc at (10, 10). False when nothing could be drawn.
    ''' </summary>
    Private Function DrawMetaMeasure(ByVal Index As Integer, ByVal g As Graphics, ByVal rc As RectangleF) As Boolean
        Dim drawn As Boolean = False
        Try
            mObjectCommon.SetAntiAlias(g)
            Dim x As Single = 10 - rc.Left
            Dim y As Single = 10 - rc.Top
            For i As Integer = 0 To cDrawPicture.GetUbound(SelectedObjectClass, 1)
                Dim kind As EnumObjectSelect = SelectedObjectClass(0, i)
                Dim num As Integer = SelectedObjectClass(1, i)
                Dim obj As Object = GetEditorObject(Index, kind, num)
                If obj Is Nothing Then Continue For
                Select Case kind
                    Case EnumObjectSelect.mm_Brackets, EnumObjectSelect.mm_CurlyBrace, EnumObjectSelect.mm_LeftBracket, EnumObjectSelect.mm_ClipPic
                        Dim hdc As Integer = g.GetHdc().ToInt32
                        Dim r As cAPIFunctions.RECTEx
                        Select Case kind
                            Case EnumObjectSelect.mm_Brackets : DrawBrackets(hdc, 1.0F, obj, r, x, y)
                            Case EnumObjectSelect.mm_CurlyBrace : DrawCurlyBrace(hdc, 1.0F, obj, r, x, y)
                            Case EnumObjectSelect.mm_LeftBracket : DrawLeftBracket(hdc, 1.0F, obj, r, x, y)
                            Case Else : DrawClipPic(hdc, 1.0F, obj, x, y)
                        End Select
                        g.ReleaseHdc(hdc)
                    Case Else
                        DrawObjectGDIPlus(g, Index, 1.0F, num, kind, obj, x, y)
                End Select
                drawn = True
            Next
        Catch
            Return False
        End Try
        Return drawn
    End Function
#End Region

#Region "色パレット"
    ''' <summary>
    ''' Lays out the 40 colour labels of PanelBrush; the "no colour" label stands above them for
    ''' fill and line colour.
    ''' </summary>
    Private Sub ArrangelblBrush()
        Dim lPos As Integer
        If BrushSelect = EnumBrushSelect.mm_BrushColor Or BrushSelect = EnumBrushSelect.mm_LineColor Then
            lPos = 15 + lblNoBrush.Height
            lblNoBrush.Visible = True
        Else
            lPos = 10
            lblNoBrush.Visible = False
        End If
        For j As Integer = 0 To 4
            For i As Integer = 0 To 7
                With lblBrush(j * 8 + i)
                    .Left = 10 + i * 20
                    .Top = lPos + 5 + j * 20
                    .Width = 15
                    .Height = 15
                    .BackColor = cAlbum2.ToColor(mObjectDraw.retColor(j * 8 + i))
                    .Visible = True
                End With
            Next
        Next
        PanelBrush.Width = lblBrush(7).Left + lblBrush(7).Width - lblBrush(0).Left + 20
        With lblNoBrush
            .Top = 15
            .Width = PanelBrush.ClientRectangle.Width - 10
            .Left = CInt((PanelBrush.ClientRectangle.Width - .Width) / 2)
        End With
        PanelBrush.Height = lblBrush(39).Top + lblBrush(39).Height + 10
    End Sub

    ''' <summary>
    ''' The drop-down of a colour button opens the colour panel under the button for that colour
    ''' (fill, line or font); the other panels close. Opening it again closes the panel.
    ''' </summary>
    Private Sub ToolStripButtonDropDownOpening(ByVal emToolStrip As ToolStrip, ByVal emToolStripSplitButton As ToolStripSplitButton)
        PanelFontColorVisibleFalse()
        PanelLineWeight.Visible = False
        PanelPenStyle.Visible = False
        線の太さToolStripButton2.Checked = False
        線のスタイルToolStripButton2.Checked = False
        If FlagPanelBrushShow Then
            PanelBrush.Visible = False
            FlagPanelBrushShow = False
            Exit Sub
        End If
        Select Case emToolStripSplitButton.Text
            Case "塗りつぶしの色"
                BrushSelect = EnumBrushSelect.mm_BrushColor
            Case "線の色"
                BrushSelect = EnumBrushSelect.mm_LineColor
            Case "フォントの色"
                BrushSelect = EnumBrushSelect.mm_FontColor
            Case Else
                Exit Sub
        End Select
        ArrangelblBrush()
        With PanelBrush
            .Left = emToolStrip.Left + emToolStripSplitButton.Bounds.Left
            .Top = emToolStrip.Top + emToolStripSplitButton.Bounds.Top + emToolStripSplitButton.Bounds.Height
            .BringToFront()
            .Visible = True
            .Refresh()
        End With
        FlagPanelBrushShow = True
    End Sub
#End Region

#Region "ハンドルと回転"
    ''' <summary>
    ''' True when the pointer is on no handle of the selected objects.
    ''' </summary>
    Private Function IsHandlePosNone() As Boolean
        Return mArrowObject.ArrowHandlePos = mArrowObject.EnumArrowHandlePos.mm_None _
            AndAlso mLineBalloonObject.LineBalloonHandlePos = mLineBalloonObject.BalloonHandlePos.mm_None _
            AndAlso mLeadObject.LeadHandlePos = mLeadObject.EnumLeadHandlePos.mm_None _
            AndAlso mRectObject.RectHandlePos = mRectObject.EnumRectHandlePos.mm_None _
            AndAlso mTateTextBoxObject.TateTextHandlePos = mYokoTextBoxObject.TextBoxHandlePos.mm_None _
            AndAlso mYokoTextBoxObject.YokoTextHandlePos = mYokoTextBoxObject.TextBoxHandlePos.mm_None
    End Function

    ''' <summary>
    ''' Prepares turning ellipse ObjNum by its rotate handle: its centre in pixels, and the angle at
    ''' which the handle was taken, from which the drag's added angle is measured.
    ''' </summary>
    Private Sub SetCenterPTForRotateEllipse(ByVal Index As Integer, ByVal ObjNum As Integer)
        Dim objClass As Object = colEllipse(Index)(CStr(ObjNum))
        If objClass Is Nothing Then Exit Sub
        EllipseCenterPT = GetBoxCenterPT(objClass)
        OldEllipseRotation = mEllipseObject.GetRotateAngle(m_MouseDownX, m_MouseDownY, EllipseCenterPT, Keys.None)
        m_IncrementRotateAngle = 0
    End Sub

    Private Sub SetCenterPTForRotateRect(ByVal Index As Integer, ByVal ObjNum As Integer)
        Dim objClass As Object = colRect(Index)(CStr(ObjNum))
        If objClass Is Nothing Then Exit Sub
        RectCenterPT = GetBoxCenterPT(objClass)
        OldRectRotation = mEllipseObject.GetRotateAngle(m_MouseDownX, m_MouseDownY, RectCenterPT, Keys.None)
        m_IncrementRotateAngle = 0
    End Sub

    Private Sub SetCenterPTForRotatePolygon(ByVal Index As Integer, ByVal ObjNum As Integer)
        Dim objClass As Object = colPolygon(Index)(CStr(ObjNum))
        If objClass Is Nothing Then Exit Sub
        PolygonCenterPT = New PointF(-HScrollValue + objClass.CenterX * PageScale, -VScrollvalue + objClass.CenterY * PageScale)
        OldPolygonRotation = mEllipseObject.GetRotateAngle(m_MouseDownX, m_MouseDownY, PolygonCenterPT, Keys.None)
        m_IncrementRotateAngle = 0
    End Sub

    Private Function GetBoxCenterPT(ByVal objClass As Object) As PointF
        Return New PointF(-HScrollValue + (objClass.PX1 + objClass.PX2) / 2 * PageScale, -VScrollvalue + (objClass.PY1 + objClass.PY2) / 2 * PageScale)
    End Function
#End Region

#Region "JPEG 保存の条件"
    ''' <summary>
    ''' JPEG に保存するときのサブサンプリングとプログレッシブ形式（1）
    ''' （frmThumbNailPicEditJPEGSaveCondition が決める）。
    ''' </summary>
    Public Sub SetJPEGSaveCondition(ByVal SubSampling As cPublicVar.EnumSubSampling, ByVal JPEGProgressive As Integer)
        emSubSampling = SubSampling
        emJPEGProgressive = JPEGProgressive
    End Sub
#End Region

End Class
End Namespace

' Works out display sizes for two embedded pictures and for thumbnails, and toggles the toolbar
' buttons that depend on the selection. FixChangeSizeRate1 and FixChangeSizeRate2 apply the same
' arithmetic to separate field sets. Each finds a minimum step count that fits the picture within
' the maximum size, fixes the maximum at 10 steps, and scales from the signed step index.
' SetThumbNailSize picks thumbnail metrics from PresentStage.
Namespace FreePhotomasterPro.NET
Partial Public Class frmMakePanorama
    Inherits System.Windows.Forms.Form

    Private Sub FixChangeSizeRate1()
        '往復するので log(1) で 0 除算になるのを回避
        On Error Resume Next

        Dim maxW, maxH, n1, n2 As Integer

        maxW = MaxPictW1
        maxH = MaxPictH1

        ' When both dimensions already fit, Nmin1 comes out as 1. Otherwise each dimension needs
        ' Int(log(max/emb)/log(1-r))+1 shrink steps: max/emb = 0.5 with r = 0.1 gives Int(6.58)+1
        ' = 7, and 0.9^7 ≈ 0.48 fits.
        If embW1 < maxW And embH1 < maxH Then
            Nmin1 = Int((Math.Log(1)) / (Math.Log(1 - ChangeSizeRate1))) + 1
        Else
            n1 = Int((Math.Log(maxW / embW1)) / Math.Log(1 - ChangeSizeRate1)) + 1
            n2 = Int((Math.Log(maxH / embH1)) / Math.Log(1 - ChangeSizeRate1)) + 1
            ' The larger count is kept so that both width and height fit.
            If n1 >= n2 Then Nmin1 = n1 Else Nmin1 = n2
        End If

        Nmax1 = 10

        '拡大率
        Dim w, h As Single
        Dim iw, ih As Integer
        w = (1 + ChangeSizeRate1) ^ Nmax1
        iw = embW1 * w
        ih = embH1 * w

        ' Positive indices grow by (1+r) per step, so r = 0.1 and emIndex1 = 2 give 1.21 times the
        ' embedded size.
        If emIndex1 >= 0 Then
            'emInndex>=0

            w = (1 + ChangeSizeRate1) ^ emIndex1
            PictW1 = embW1 * w
            PictH1 = embH1 * w
        Else
            'emInndex<0
            'emInndex=-N=>拡大率=((1-r) ^ N)

            w = (1 - ChangeSizeRate1) ^ (-emIndex1)
            PictW1 = embW1 * w
            PictH1 = embH1 * w
        End If
    End Sub

    Private Sub FixChangeSizeRate2()
        '往復するので log(1) で 0 除算になるのを回避
        On Error Resume Next

        Dim maxW, maxH, n1, n2 As Integer

        maxW = MaxPictW2
        maxH = MaxPictH2

        ' Same calculation as FixChangeSizeRate1, applied to the second picture's fields.
        If embW2 < maxW And embH2 < maxH Then
            Nmin2 = Int((Math.Log(1)) / (Math.Log(1 - ChangeSizeRate2))) + 1
        Else
            n1 = Int((Math.Log(maxW / embW2)) / Math.Log(1 - ChangeSizeRate2)) + 1
            n2 = Int((Math.Log(maxH / embH2)) / Math.Log(1 - ChangeSizeRate2)) + 1
            If n1 >= n2 Then Nmin2 = n1 Else Nmin2 = n2
        End If

        Nmax2 = 10

        '拡大率
        Dim w, h As Single
        Dim iw, ih As Integer
        w = (1 + ChangeSizeRate2) ^ Nmax2
        iw = embW2 * w
        ih = embH2 * w

        If emIndex2 >= 0 Then
            'emInndex>=0

            w = (1 + ChangeSizeRate2) ^ emIndex2
            PictW2 = embW2 * w
            PictH2 = embH2 * w
        Else
            'emInndex<0
            'emInndex=-N=>拡大率=((1-r) ^ N)

            w = (1 - ChangeSizeRate2) ^ (-emIndex2)
            PictW2 = embW2 * w
            PictH2 = embH2 * w
        End If
    End Sub

    Private Sub SetThumbNailSize()
        ' Any other stage leaves every thumbnail field unchanged.
        Select Case PresentStage
            Case EnumStage.MM_OneStage
                ThumbNailHeightConst = ThumbNailHeightConst1
                ThumbNailColBT = 10
                LabelRowBT = 5
                LabelHeightConst = PanoramaBT

                ' Each emIndex step above 1 multiplies the base height by 1.5. A base of 60 with
                ' emIndex 3 gives 135 high and 180 wide at the fixed 4:3 ratio.
                ThumbNailHeight = CInt(ThumbNailHeightConst * (1.5 ^ (emIndex - 1)))
                ThumbNailWidth = CInt(ThumbNailHeight * 4 / 3)
            Case EnumStage.MM_TwoStage
                ThumbNailHeightConst = ThumbNailHeightConst2
                ThumbNailColBT = 5
                LabelRowBT = 3
                LabelHeightConst = PanoramaBT

                ThumbNailHeight = ThumbNailHeightConst
                ThumbNailWidth = CInt(ThumbNailHeight * 4 / 3)
        End Select
    End Sub

    Private Sub ThumbNailSelectedToolStripEnabledChange()
        Dim e As Boolean

        ' An upper bound of -1 is read as no selection, which disables rotate and delete.
        If Not (cDrawPicture.GetUbound(SelectedIndexArray, 0) = -1) Then e = True

        左90度ToolStripButton1.Enabled = e
        右90度ToolStripButton1.Enabled = e
        回転角入力ToolStripButton1.Enabled = e
        削除ToolStripButton1.Enabled = e

        ' Mirroring the order needs at least two selected items, so an upper bound of 0 or less
        ' disables it.
        If cDrawPicture.GetUbound(SelectedIndexArray, 0) <= 0 Then
            並びを左右反転ToolStripButton1.Enabled = False
        Else
            並びを左右反転ToolStripButton1.Enabled = True
        End If
    End Sub
End Class
End Namespace

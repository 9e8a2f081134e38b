' Drives the drop-down palettes of the auto shape drawing form: one 5 by 8 color grid shared by
' fill, line and font color, a ten-row line weight list and a four-row line style list. Opening a
' ToolStrip2 split button runs ToolStripButtonDropDownOpening, which records the target in
' BrushSelect and places PanelBrush under the button. A click on a cell or on lblNoBrush then
' reads BrushSelect to decide which attribute to change. Each pick updates a form-level index
' field and its swatch, passes a FormatInfo holding just that attribute to SetFormatInfo under the
' attribute's Japanese name, then calls DrawAutoShape and ReDrawObjectWithTextBox.
' MakePanelLineWeight and MakePanelPenStyle fill the LineWeight, lblName and PenStyle arrays, set
' each Tag to its row and attach the click and hover handlers, so they have to run before those
' handlers can fire.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices.Marshal

Namespace FreePhotomasterPro.NET
Partial Friend Class frmBKBoardAutoShapeDraw
    Inherits System.Windows.Forms.Form

#Region " 一覧表示 "
    ''' <summary>
    ''' Applies the clicked color cell to whichever attribute BrushSelect names, so BrushSelect must
    ''' already have been set by ToolStripButtonDropDownOpening when the panel opened. The cell
    ''' position comes from the sender's Tag and indexes both lblBrush and the mObjectDraw.retColor
    ''' palette, so cell k always applies palette entry k. The value stored is that index, not the
    ''' Color.
    ''' </summary>
    Private Sub lblBrush_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim lblWork As Label
        Dim Index As Integer
        Dim x1 As Integer
        Dim y1 As Integer
        Dim x2 As Integer
        Dim y2 As Integer
        Dim gWork As Graphics

        Index = CInt(CType(sender, Label).Tag)
        lblWork = lblBrush(Index)
        ' The frame starts 2 pixels left of and 3 pixels above the cell and ends at its right and
        ' bottom edges. For example, a 15 by 15 cell at (30, 40) gives a 17 by 18 rectangle from
        ' (28, 37). Drawing done through CreateGraphics is not kept across repaints.
        x1 = lblWork.Left - 2
        y1 = lblWork.Top - 3
        x2 = lblWork.Left + lblWork.Width
        y2 = lblWork.Top + lblWork.Height
        lblWork = Nothing
        gWork = Me.PanelBrush.CreateGraphics
        gWork.DrawRectangle(Pens.Black, x1, y1, x2 - x1, y2 - y1)
        gWork.Dispose()
        ' Hiding the panel and clearing FlagPanelBrushShow together keeps the toggle in
        ' ToolStripButtonDropDownOpening in step, so the next drop-down opens the panel instead of
        ' closing it.
        Me.PanelBrush.Visible = False
        Me.FlagPanelBrushShow = False
        ' Only the field matching the attribute name passed to SetFormatInfo is filled in; that
        ' name string tells SetFormatInfo which field to apply to the selected objects.
        Dim formatInfo As FormatInfo
        If BrushSelect = EnumBrushSelect.mm_BrushColor Then
            PanelBrushColorIndex = Index
            Me.PicBrushButton2.BackColor = ToColor(mObjectDraw.retColor(PanelBrushColorIndex))
            Me.PicBrushButton2.BorderStyle = System.Windows.Forms.BorderStyle.None
            formatInfo.BackColorIndex = Index
            SetFormatInfo(GetSelectedIndex, "塗りつぶしの色", formatInfo)

            DrawAutoShape(Nothing)
        ElseIf BrushSelect = EnumBrushSelect.mm_LineColor Then
            ' A line color pick is stored only while m_PHFTCSelect is mm_ExPic. In any other mode
            ' the panel still closes and the redraw at the end still runs, but no index changes.
            If m_PHFTCSelect = EnumPHFTC.mm_ExPic Then
                PicLineColorIndex = Index

                Me.PicLineButton2.BackColor = ToColor(mObjectDraw.retColor(PicLineColorIndex))
                Me.PicLineButton2.BorderStyle = System.Windows.Forms.BorderStyle.None
                formatInfo.LineColorIndex = Index
                SetFormatInfo(GetSelectedIndex, "線の色", formatInfo)
                DrawAutoShape(Nothing)
            End If
        ElseIf BrushSelect = EnumBrushSelect.mm_FontColor Then
            PicFontColorIndex = Index

            PicFontButton2.BackColor = ToColor(mObjectDraw.retColor(PicFontColorIndex))
            Me.PicFontButton2.BackColor = ToColor(mObjectDraw.retColor(PicFontColorIndex))
            formatInfo.RectFontColorIndex = Index
            SetFormatInfo(GetSelectedIndex, "フォントの色", formatInfo)
            DrawAutoShape(Nothing)
        End If
        ReDrawObjectWithTextBox(True)
    End Sub

    ''' <summary>
    ''' Clears the fill or line color instead of setting one, and does nothing while the code's
    ''' selection array has an upper bound of -1, meaning nothing is selected. Clearing a fill
    ''' stores -1 as BackColorIndex. Clearing a line color sets the pen style to mm_PS_NULL and
    ''' leaves LineColorIndex as it is. Both reset the swatch to the system control color with a
    ''' single border to mark the empty state. With font color targeted, neither branch runs, yet
    ''' the panel is still hidden and the objects redrawn.
    ''' </summary>
    Private Sub lblNoBrush_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblNoBrush.Click
        Dim formatInfo As FormatInfo

        If GetUbound(mObjectCommon.SelectedObjectClass, 1) = -1 Then
            Exit Sub
        End If
        Me.lblNoBrush.BackColor = ToColor(PenSelectedColor)
        Me.PanelBrush.Visible = False
        Me.FlagPanelBrushShow = False
        If BrushSelect = EnumBrushSelect.mm_BrushColor Then
            PanelBrushColorIndex = -1

            Me.PicBrushButton2.BackColor = System.Drawing.SystemColors.Control
            Me.PicBrushButton2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
            formatInfo.BackColorIndex = -1
            SetFormatInfo(GetSelectedIndex, "塗りつぶしの色", formatInfo)
            DrawAutoShape(Nothing)
        ElseIf BrushSelect = EnumBrushSelect.mm_LineColor Then
            PicLineColorIndex = -1
            Me.PicLineButton2.BackColor = System.Drawing.SystemColors.Control
            Me.PicLineButton2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
            formatInfo.PenStyle = cPenStyle.mm_PS_NULL
            SetFormatInfo(GetSelectedIndex, "線のスタイル", formatInfo)
            DrawAutoShape(Nothing)
        End If
        ReDrawObjectWithTextBox(True)
    End Sub

    ''' <summary>
    ''' Lays out the 40 color cells as 5 rows of 8 at a 20-pixel pitch and colors each from
    ''' mObjectDraw.retColor by the row-major index j * 8 + i. It then sizes PanelBrush around them.
    ''' The grid's top depends on BrushSelect, so the layout reflects whichever mode is current when
    ''' this is called.
    ''' </summary>
    Private Sub ArrangelblBrush()
        Dim i As Integer
        Dim j As Integer
        Dim lPos As Integer
        ' Fill and line color reserve a strip above the grid for lblNoBrush, while font color
        ' starts the grid at 10. With font color, row 0 therefore sits at top 15 and row 4 at top
        ' 95.
        If BrushSelect = EnumBrushSelect.mm_BrushColor Or BrushSelect = EnumBrushSelect.mm_LineColor Then
            lPos = 15 + Me.lblNoBrush.Height
        Else
            lPos = 10
        End If
        For j = 0 To 4
            For i = 0 To 7
                With Me.lblBrush(j * 8 + i)
                    .Left = 10 + i * 20
                    .Top = lPos + 5 + j * 20
                    .Width = 15
                    .Height = 15
                    .BackColor = ToColor(mObjectDraw.retColor(j * 8 + i))
                    .Visible = True
                End With
            Next
        Next
        ' The width is the span of row 0 plus a 10-pixel margin on each side. Cell 7 has left 10 +
        ' 7 * 20 = 150, so the width is 150 + 15 - 10 + 20 = 175.
        PanelBrush.Width = lblBrush(7).Left + lblBrush(7).Width - lblBrush(0).Left + 20
        With Me.lblNoBrush
            .Top = 15
            ' lblNoBrush spans the client width less 10 pixels, and centering it leaves a left of
            ' 5 whatever the width is.
            .Width = PanelBrush.ClientRectangle.Width - 10
            .Left = (PanelBrush.ClientRectangle.Width - .Width) / 2
        End With
        ' The height ends 10 pixels below cell 39, the last cell of row 4. With lPos 10 that gives
        ' 95 + 15 + 10 = 120.
        PanelBrush.Height = lblBrush(39).Top + lblBrush(39).Height + 10
        ' Tooltip text is fixed per cell position rather than read from the palette, so each
        ' string stays tied to index k and not to the color actually shown there.
        Call ToolTip1.SetToolTip(lblBrush(0), "黒")
        Call ToolTip1.SetToolTip(lblBrush(1), "茶")
        Call ToolTip1.SetToolTip(lblBrush(2), "オリーブ")
        Call ToolTip1.SetToolTip(lblBrush(3), "濃い緑")
        Call ToolTip1.SetToolTip(lblBrush(4), "濃い青緑")
        Call ToolTip1.SetToolTip(lblBrush(5), "濃い青")
        Call ToolTip1.SetToolTip(lblBrush(6), "インディゴ")
        Call ToolTip1.SetToolTip(lblBrush(7), "80%灰色")
        Call ToolTip1.SetToolTip(lblBrush(8), "濃い赤")
        Call ToolTip1.SetToolTip(lblBrush(9), "オレンジ")
        Call ToolTip1.SetToolTip(lblBrush(10), "濃い黄")
        Call ToolTip1.SetToolTip(lblBrush(11), "緑")
        Call ToolTip1.SetToolTip(lblBrush(12), "青緑")
        Call ToolTip1.SetToolTip(lblBrush(13), "青")
        Call ToolTip1.SetToolTip(lblBrush(14), "ブルーグレー")
        Call ToolTip1.SetToolTip(lblBrush(15), "50%灰色")
        Call ToolTip1.SetToolTip(lblBrush(16), "赤")
        Call ToolTip1.SetToolTip(lblBrush(17), "薄いオレンジ")
        Call ToolTip1.SetToolTip(lblBrush(18), "ライム")
        Call ToolTip1.SetToolTip(lblBrush(19), "シーグリーン")
        Call ToolTip1.SetToolTip(lblBrush(20), "アクア")
        Call ToolTip1.SetToolTip(lblBrush(21), "薄い青")
        Call ToolTip1.SetToolTip(lblBrush(22), "紫")
        Call ToolTip1.SetToolTip(lblBrush(23), "40%灰色")
        Call ToolTip1.SetToolTip(lblBrush(24), "ピンク")
        Call ToolTip1.SetToolTip(lblBrush(25), "ゴールド")
        Call ToolTip1.SetToolTip(lblBrush(26), "黄")
        Call ToolTip1.SetToolTip(lblBrush(27), "明るい緑")
        Call ToolTip1.SetToolTip(lblBrush(28), "水色")
        Call ToolTip1.SetToolTip(lblBrush(29), "スカイブルー")
        Call ToolTip1.SetToolTip(lblBrush(30), "プラム")
        Call ToolTip1.SetToolTip(lblBrush(31), "25%灰色")
        Call ToolTip1.SetToolTip(lblBrush(32), "ローズ")
        Call ToolTip1.SetToolTip(lblBrush(33), "ベージュ")
        Call ToolTip1.SetToolTip(lblBrush(34), "薄い黄")
        Call ToolTip1.SetToolTip(lblBrush(35), "薄い緑")
        Call ToolTip1.SetToolTip(lblBrush(36), "薄い水色")
        Call ToolTip1.SetToolTip(lblBrush(37), "ペールブルー")
        Call ToolTip1.SetToolTip(lblBrush(38), "ラベンダー")
        Call ToolTip1.SetToolTip(lblBrush(39), "白")
    End Sub

    ''' <summary>
    ''' Builds the line weight list from ten designer pictures and their name labels. Each pair is
    ''' tagged with its row so LineWeight_Click and LineWeight_MouseMove can recover it. The rows
    ''' are then stacked and PanelLineWeight is sized to fit, with the panel left hidden. The
    ''' handlers are attached with AddHandler, so calling this more than once adds them again.
    ''' </summary>
    Private Sub MakePanelLineWeight()
        Dim i As Integer
        Dim bWidth As Integer
        Dim bHeight As Integer
        Dim pWidth As Integer
        Dim pHeight As Integer

        PanelLineWeight.Visible = False
        lblName(0) = lblName0
        lblName(1) = lblName1
        lblName(2) = lblName2
        lblName(3) = lblName3
        lblName(4) = lblName4
        lblName(5) = lblName5
        lblName(6) = lblName6
        lblName(7) = lblName7
        lblName(8) = lblName8
        lblName(9) = lblName9
        LineWeight(0) = LineWeight0
        LineWeight(1) = LineWeight1
        LineWeight(2) = LineWeight2
        LineWeight(3) = LineWeight3
        LineWeight(4) = LineWeight4
        LineWeight(5) = LineWeight5
        LineWeight(6) = LineWeight6
        LineWeight(7) = LineWeight7
        LineWeight(8) = LineWeight8
        LineWeight(9) = LineWeight9
        For i = 0 To 9
            LineWeight(i).Tag = i
            lblName(i).Tag = i
            AddHandler LineWeight(i).Click, AddressOf LineWeight_Click
            AddHandler LineWeight(i).MouseMove, AddressOf LineWeight_MouseMove

        Next i

        ' Every row reuses row 0's sizes: pictures start at 7 + label width + 5, and each row sits
        ' pHeight + 2 below the last, starting from top 10.
        bWidth = lblName(0).Width
        bHeight = lblName(0).Height
        With LineWeight(0)
            .Left = 7 + lblName(0).Width + 5
            .Top = 10
            pWidth = .Left
            pHeight = .Height
        End With
        With lblName(0)
            .Left = 7
            ' Each label is centered vertically on its picture. The division yields a Double that
            ' Option Strict Off rounds to even when stored. With pHeight 21 and bHeight 12, row 0
            ' gets 10 + 4.5 = 14.5, stored as 14, while a row at top 33 gets 37.5, stored as 38.
            .Top = LineWeight(0).Top + (pHeight - bHeight) / 2
        End With
        For i = 1 To 9
            With LineWeight(i)
                .Left = pWidth
                .Top = 10 + ((pHeight + 2) * i)
            End With
            With lblName(i)
                .Left = 7
                .Top = LineWeight(i).Top + (pHeight - bHeight) / 2
            End With
        Next i
        ' The width covers row 0's picture plus a 7-pixel right margin, and the height ends 5
        ' pixels under row 9. With pHeight 20, row 9 sits at 10 + 22 * 9 = 208, giving a panel
        ' height of 233.
        PanelLineWeight.Width = LineWeight(0).Left + LineWeight(0).Width + 7
        PanelLineWeight.Height = LineWeight(9).Top + LineWeight(9).Height + 5
    End Sub

    ''' <summary>
    ''' Builds the four-row line style list the same way, without name labels: tags, handlers, rows
    ''' pHeight + 2 apart from top 10 at left 7, and a panel sized to the last row plus margins of 7
    ''' and 5. The tooltips fix the row order as solid, dotted, dashed and dash-dot.
    ''' </summary>
    Private Sub MakePanelPenStyle()
        Dim i As Integer
        Dim pWidth As Integer
        Dim pHeight As Integer

        PanelPenStyle.Visible = False
        PenStyle(0) = PenStyle0
        PenStyle(1) = PenStyle1
        PenStyle(2) = PenStyle2
        PenStyle(3) = PenStyle3

        For i = 0 To 3
            AddHandler PenStyle(i).Click, AddressOf PenStyle_Click
            AddHandler PenStyle(i).MouseMove, AddressOf PenStyle_MouseMove
        Next i

        For i = 0 To 3
            PenStyle(i).Tag = i
        Next
        pHeight = PenStyle(0).Height
        For i = 0 To 3
            With PenStyle(i)
                .Left = 7
                .Top = 10 + ((pHeight + 2) * i)
            End With
        Next i
        ToolTip1.SetToolTip(PenStyle(0), "実線")
        ToolTip1.SetToolTip(PenStyle(1), "点線")
        ToolTip1.SetToolTip(PenStyle(2), "破線")
        ToolTip1.SetToolTip(PenStyle(3), "一点鎖線")
        PanelPenStyle.Width = PenStyle(3).Left + PenStyle(3).Width + 7
        PanelPenStyle.Height = PenStyle(3).Top + PenStyle(3).Height + 5
    End Sub

    ''' <summary>
    ''' Applies the clicked weight row to the selection. The row index itself becomes
    ''' PicLineWeightIndex and LineWeightIndex, so row k always means weight index k. With nothing
    ''' selected, the click is ignored and the panel stays open.
    ''' </summary>
    Private Sub LineWeight_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Index As Integer
        Dim formatInfo As FormatInfo
        Index = CInt(CType(sender, System.Windows.Forms.PictureBox).Tag)

        If GetUbound(mObjectCommon.SelectedObjectClass, 1) = -1 Then
            Exit Sub
        End If
        Me.PanelLineWeight.Visible = False
        ' Only the clicked row is painted here; the other rows keep whatever background the hover
        ' handlers or PanelLineWeightEnabledChange last gave them.
        LineWeight(Index).BackColor = ToColor(PenSelectedColor)
        PicLineWeightIndex = Index

        formatInfo.LineWeightIndex = Index
        SetFormatInfo(GetSelectedIndex, "線の太さ", formatInfo)
        DrawAutoShape(Nothing)
        ReDrawObjectWithTextBox(True)
    End Sub

    'クリックすると枠消える用
    Private Sub PanelPenStyle_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PanelPenStyle.Click
        ' Unchecking the toolbar item found by the name 線のスタイル keeps its checked state in step
        ' with the panel that was just hidden.
        Me.PanelPenStyle.Visible = False
        CType(ToolStrip2.Items("線のスタイル"), ToolStripButton).Checked = False
    End Sub

    ''' <summary>
    ''' Applies the clicked style row. Rows and cPenStyle values differ in order: rows 0 and 3 pass
    ''' through unchanged, row 1 becomes 2 and row 2 becomes 1, so the dotted row yields value 2.
    ''' The reverse lookups in the MouseMove handlers and in PanelPenStyleEnabledChange map
    ''' mm_PS_DOT to row 1 and mm_PS_DASH to row 2, so changing one mapping means changing the
    ''' others with it.
    ''' </summary>
    Private Sub PenStyle_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Index As Integer
        Dim dWK As Integer
        Dim formatInfo As FormatInfo

        Index = CInt(CType(sender, System.Windows.Forms.PictureBox).Tag)

        If GetUbound(mObjectCommon.SelectedObjectClass, 1) = -1 Then
            Exit Sub
        End If
        PenStyle(Index).BackColor = ToColor(PenSelectedColor)
        Me.PanelPenStyle.Visible = False
        Select Case Index
            Case 0
                dWK = 0
            Case 1
                dWK = 2
            Case 2
                dWK = 1
            Case 3
                dWK = 3
        End Select
        PicLineStyle = CType(dWK, cPenStyle)
        formatInfo.PenStyle = CType(dWK, cPenStyle)
        SetFormatInfo(GetSelectedIndex, "線のスタイル", formatInfo)
        ' lblNoBrush_Click sets mm_PS_NULL without touching OldPenStyle, so OldPenStyle keeps the
        ' last style chosen from this list.
        OldPenStyle = dWK
        DrawAutoShape(Nothing)
        ReDrawObjectWithTextBox(True)
    End Sub

    ''' <summary>
    ''' Hover highlight for the weight list. It runs only when exactly one object is selected (upper
    ''' bound 0), because it compares against that single object's LineWeightIndex. The row holding
    ''' the current weight is skipped so its selected color stays, the row under the pointer gets
    ''' PenMouseMoveColor, and all others are reset. selObj is typed Object, so LineWeightIndex is
    ''' resolved late, at run time.
    ''' </summary>
    Private Sub LineWeight_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim Index As Integer
        Dim i As Integer
        Dim selObj As Object
        Dim Index2 As Integer

        Index = CInt(CType(sender, System.Windows.Forms.PictureBox).Tag)
        If (GetUbound(mObjectCommon.SelectedObjectClass, 1) = -1) Or (GetUbound(mObjectCommon.SelectedObjectClass, 1) > 0) Then
            Exit Sub
        End If
        selObj = mObjectCommon.GetSelectedObjectClass(GetSelectedIndex, 0)
        If selObj Is Nothing Then
            Exit Sub
        Else
            Index2 = selObj.LineWeightIndex
        End If
        For i = 0 To 9
            If i <> Index2 Then
                If i = Index Then
                    LineWeight(i).BackColor = ToColor(PenMouseMoveColor)
                Else
                    LineWeight(i).BackColor = System.Drawing.SystemColors.Control
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Moving over the panel outside the rows clears any hover color, again skipping the row of the
    ''' single selected object's current weight.
    ''' </summary>
    Private Sub PanelLineWeight_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelLineWeight.MouseMove
        Dim i As Integer
        Dim selObj As Object
        Dim Index2 As Integer

        If (GetUbound(mObjectCommon.SelectedObjectClass, 1) = -1) Or (GetUbound(mObjectCommon.SelectedObjectClass, 1) > 0) Then
            Exit Sub
        End If
        selObj = mObjectCommon.GetSelectedObjectClass(GetSelectedIndex, 0)
        If selObj Is Nothing Then
            Exit Sub
        Else
            Index2 = selObj.LineWeightIndex
        End If
        For i = 0 To 9
            If i <> Index2 Then
                LineWeight(i).BackColor = System.Drawing.SystemColors.Control
            End If
        Next
    End Sub

    ''' <summary>
    ''' Clears hover color for the style list after mapping the object's cPenStyle to its row.
    ''' mm_PS_NULL maps to -1, so all four rows are reset. A style outside the five cases leaves
    ''' Index3 at its default of 0, so row 0 is skipped.
    ''' </summary>
    Private Sub PanelPenStyle_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelPenStyle.MouseMove
        Dim i As Integer
        Dim selObj As Object
        Dim Index2 As cPenStyle
        Dim Index3 As Integer

        If (GetUbound(mObjectCommon.SelectedObjectClass, 1) = -1) Or (GetUbound(mObjectCommon.SelectedObjectClass, 1) > 0) Then
            Exit Sub
        End If
        selObj = mObjectCommon.GetSelectedObjectClass(GetSelectedIndex, 0)
        If selObj Is Nothing Then
            Exit Sub
        Else
            Index2 = selObj.PenStyle
        End If
        Select Case Index2
            Case cPenStyle.mm_PS_SOLID
                Index3 = 0
            Case cPenStyle.mm_PS_DOT
                Index3 = 1
            Case cPenStyle.mm_PS_DASH
                Index3 = 2
            Case cPenStyle.mm_PS_DASHDOT
                Index3 = 3
            Case cPenStyle.mm_PS_NULL
                Index3 = -1
        End Select
        For i = 0 To 3
            If i <> Index3 Then
                PenStyle(i).BackColor = System.Drawing.SystemColors.Control
            End If
        Next
    End Sub

    ''' <summary>
    ''' Hover highlight for the style list, following LineWeight_MouseMove but with the
    ''' cPenStyle-to-row mapping in front. For example, an object with mm_PS_DASH and the pointer on
    ''' row 0 leaves row 2 untouched, paints row 0 with PenMouseMoveColor and resets rows 1 and 3.
    ''' </summary>
    Private Sub PenStyle_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim Index As Integer
        Dim i As Integer
        Dim selObj As Object
        Dim Index2 As cPenStyle
        Dim Index3 As Integer

        Index = CInt(CType(sender, System.Windows.Forms.PictureBox).Tag)
        If (GetUbound(mObjectCommon.SelectedObjectClass, 1) = -1) Or (GetUbound(mObjectCommon.SelectedObjectClass, 1) > 0) Then
            Exit Sub
        End If
        selObj = mObjectCommon.GetSelectedObjectClass(GetSelectedIndex, 0)
        If selObj Is Nothing Then
            Exit Sub
        Else
            Index2 = selObj.PenStyle
        End If
        Select Case Index2
            Case cPenStyle.mm_PS_SOLID
                Index3 = 0
            Case cPenStyle.mm_PS_DOT
                Index3 = 1
            Case cPenStyle.mm_PS_DASH
                Index3 = 2
            Case cPenStyle.mm_PS_DASHDOT
                Index3 = 3
            Case cPenStyle.mm_PS_NULL
                Index3 = -1
        End Select
        For i = 0 To 3
            If i <> Index3 Then
                If i = Index Then
                    PenStyle(i).BackColor = ToColor(PenMouseMoveColor)
                Else
                    PenStyle(i).BackColor = System.Drawing.SystemColors.Control
                End If
            End If
        Next
    End Sub
#End Region
    ''' <summary>
    ''' Routes a split button's main click by its Text to DoBrushColor, DoLineColor or DoFontColor
    ''' after calling PanelFontColorVisibleFalse. A button with any other text only gets that call.
    ''' </summary>
    Private Sub ToolStripCommonSplitButtonClick(ByVal emToolStripSplitButton As ToolStripSplitButton)
        PanelFontColorVisibleFalse()
        Select Case emToolStripSplitButton.Text
            Case "塗りつぶしの色"
                DoBrushColor()
            Case "線の色"
                DoLineColor()
            Case "フォントの色"
                DoFontColor()
        End Select
    End Sub
    ''' <summary>
    ''' All three ToolStrip2 split buttons share one opening routine that tells them apart by Text.
    ''' The variants ending in 3 also pass ToolStrip2, so their panel is placed relative to that
    ''' strip.
    ''' </summary>
    Private Sub 線の色ToolStripSplitButton2_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles 線の色ToolStripSplitButton2.DropDownOpening
        ToolStripButtonDropDownOpening(ToolStrip2, CType(sender, ToolStripSplitButton))
    End Sub

    Private Sub 塗りつぶしの色ToolStripSplitButton2_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles 塗りつぶしの色ToolStripSplitButton2.DropDownOpening
        ToolStripButtonDropDownOpening(ToolStrip2, CType(sender, ToolStripSplitButton))
    End Sub

    Private Sub フォントの色ToolStripSplitButton2_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles フォントの色ToolStripSplitButton2.DropDownOpening
        ToolStripButtonDropDownOpening(ToolStrip2, CType(sender, ToolStripSplitButton))
    End Sub

    Private Sub 線の色ToolStripSplitButton3_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs)
        ToolStripButtonDropDownOpening(ToolStrip2, CType(sender, ToolStripSplitButton))
    End Sub

    Private Sub 塗りつぶしの色ToolStripSplitButton3_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs)
        ToolStripButtonDropDownOpening(ToolStrip2, CType(sender, ToolStripSplitButton))
    End Sub

    Private Sub フォントの色ToolStripSplitButton3_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs)
        ToolStripButtonDropDownOpening(ToolStrip2, CType(sender, ToolStripSplitButton))
    End Sub

    ''' <summary>
    ''' Toggles the shared color panel under a split button. Every call first runs
    ''' PanelFontColorVisibleFalse, hides the weight and style panels and unchecks their buttons. If
    ''' FlagPanelBrushShow is set, the call only closes the color panel. Otherwise it records the
    ''' target in BrushSelect for lblBrush_Click and lblNoBrush_Click, enables or disables the grid,
    ''' and shows the panel.
    ''' </summary>
    Private Sub ToolStripButtonDropDownOpening(ByVal emToolStrip As ToolStrip, ByVal emToolStripSplitButton As ToolStripSplitButton)
        Dim wk As String
        PanelFontColorVisibleFalse()
        Me.PanelLineWeight.Visible = False
        Me.PanelPenStyle.Visible = False
        Me.線の太さToolStripButton2.Checked = False
        Me.線のスタイルToolStripButton2.Checked = False
        If FlagPanelBrushShow Then
            Me.PanelBrush.Visible = False
            Me.FlagPanelBrushShow = False
        Else
            wk = emToolStripSplitButton.Text
            Select Case wk
                Case "塗りつぶしの色"
                    BrushSelect = EnumBrushSelect.mm_BrushColor
                    ' Enablement differs per target: fill and font color ask mObjectCommon whether
                    ' the selected object accepts that attribute, while line color only requires
                    ' that something is selected.
                    If mObjectCommon.IsBackColorValid(GetSelectedIndex) Then
                        PanelBrushEnabledChange(True)
                    Else
                        PanelBrushEnabledChange(False)
                    End If
                    With PanelBrush
                        ' The panel's top-left corner sits just under the button: strip left plus
                        ' button left, and strip top plus button top and height. A strip at (0,
                        ' 25) with a button at bounds (40, 0) and height 22 puts the panel at (40,
                        ' 47).
                        .Left = emToolStrip.Left + emToolStripSplitButton.Bounds.Left
                        .Top = emToolStrip.Top + emToolStripSplitButton.Bounds.Top + emToolStripSplitButton.Bounds.Height
                        .BringToFront()
                        .Visible = True
                        .Refresh()
                    End With
                    Me.FlagPanelBrushShow = True
                Case "線の色"
                    BrushSelect = EnumBrushSelect.mm_LineColor
                    If GetUbound(mObjectCommon.SelectedObjectClass, 1) = -1 Then
                        Call PanelBrushEnabledChange(False)
                    Else
                        Call PanelBrushEnabledChange(True)
                    End If
                    With PanelBrush
                        .Left = emToolStrip.Left + emToolStripSplitButton.Bounds.Left
                        .Top = emToolStrip.Top + emToolStripSplitButton.Bounds.Top + emToolStripSplitButton.Bounds.Height
                        .BringToFront()
                        .Visible = True
                        .Refresh()
                    End With
                    Me.FlagPanelBrushShow = True
                Case "フォントの色"
                    BrushSelect = EnumBrushSelect.mm_FontColor
                    If mObjectCommon.IsFontColorValid(GetSelectedIndex) Then
                        PanelBrushEnabledChange(True)
                    Else
                        PanelBrushEnabledChange(False)
                    End If
                    With PanelBrush
                        .Left = emToolStrip.Left + emToolStripSplitButton.Bounds.Left
                        .Top = emToolStrip.Top + emToolStripSplitButton.Bounds.Top + emToolStripSplitButton.Bounds.Height
                        .BringToFront()
                        .Visible = True
                        .Refresh()
                    End With
                    Me.FlagPanelBrushShow = True
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Shows the line weight list as enabled or disabled for the current selection. Enabled rows
    ''' get images 0 to 6: rows 0 to 2 share 0, rows 3 and 4 share 1, and rows 5 to 9 use i - 3.
    ''' Disabled rows get the image seven places later (7, 8 and i + 4), so the image list must hold
    ''' the enabled set first and the disabled set after it at the same offsets.
    ''' </summary>
    Private Sub PanelLineWeightEnabledChange(ByVal blnWk As Boolean)
        Dim i As Integer
        Dim j As Integer = -1
        Dim formatInfoEx As FormatInfoEx
        ' formatInfoEx is read right after this call, so the current weight shown comes from what
        ' SetSelectedObjectRectAttri leaves in it.
        Call SetSelectedObjectRectAttri(formatInfoEx, True)
        If blnWk Then
            ' InValidSetting and InitSetting both mean there is no single weight to show. In that
            ' case j stays -1, so no row is highlighted and every row is reset.
            If formatInfoEx.LineWeightIndex <> InValidSetting And formatInfoEx.LineWeightIndex <> InitSetting Then
                j = formatInfoEx.LineWeightIndex
                LineWeight(j).BackColor = ToColor(PenSelectedColor)
            End If
            For i = 0 To 9
                If i <> j Then
                    LineWeight(i).BackColor = System.Drawing.SystemColors.Control
                End If
            Next
            lblName(0).Enabled = blnWk
            LineWeight(0).Enabled = blnWk
            LineWeight(0).Image = ImageListLineWeight.Images(0)
            lblName(1).Enabled = blnWk
            LineWeight(1).Enabled = blnWk
            LineWeight(1).Image = ImageListLineWeight.Images(0)
            lblName(2).Enabled = blnWk
            LineWeight(2).Enabled = blnWk
            LineWeight(2).Image = ImageListLineWeight.Images(0)
            lblName(3).Enabled = blnWk
            LineWeight(3).Enabled = blnWk
            LineWeight(3).Image = ImageListLineWeight.Images(1)
            lblName(4).Enabled = blnWk
            LineWeight(4).Enabled = blnWk
            LineWeight(4).Image = ImageListLineWeight.Images(1)
            For i = 5 To 9
                lblName(i).Enabled = blnWk
                LineWeight(i).Enabled = blnWk
                LineWeight(i).Image = ImageListLineWeight.Images(i - 3)
            Next i
        Else
            lblName(0).Enabled = blnWk
            LineWeight(0).BackColor = System.Drawing.SystemColors.Control
            LineWeight(0).Enabled = blnWk
            LineWeight(0).Image = ImageListLineWeight.Images(7)
            lblName(1).Enabled = blnWk
            LineWeight(1).BackColor = System.Drawing.SystemColors.Control
            LineWeight(1).Enabled = blnWk
            LineWeight(1).Image = ImageListLineWeight.Images(7)
            lblName(2).Enabled = blnWk
            LineWeight(2).BackColor = System.Drawing.SystemColors.Control
            LineWeight(2).Enabled = blnWk
            LineWeight(2).Image = ImageListLineWeight.Images(7)
            lblName(3).Enabled = blnWk
            LineWeight(3).BackColor = System.Drawing.SystemColors.Control
            LineWeight(3).Enabled = blnWk
            LineWeight(3).Image = ImageListLineWeight.Images(8)
            lblName(4).Enabled = blnWk
            LineWeight(4).BackColor = System.Drawing.SystemColors.Control
            LineWeight(4).Enabled = blnWk
            LineWeight(4).Image = ImageListLineWeight.Images(8)
            For i = 5 To 9
                lblName(i).Enabled = blnWk
                LineWeight(i).BackColor = System.Drawing.SystemColors.Control
                LineWeight(i).Enabled = blnWk
                LineWeight(i).Image = ImageListLineWeight.Images(i + 4)
            Next i
        End If
    End Sub

    ''' <summary>
    ''' Style counterpart of PanelLineWeightEnabledChange. The object's cPenStyle is mapped to its
    ''' row with the same mapping the MouseMove handlers use, and mm_PS_NULL or any unlisted style
    ''' leaves j at -1 so no row is highlighted. Enabled rows use images 0 to 3 and disabled rows
    ''' images 4 to 7, each the same row plus 4.
    ''' </summary>
    Private Sub PanelPenStyleEnabledChange(ByVal blnWk As Boolean)
        Dim i As Integer
        Dim j As Integer = -1
        Dim formatInfoEx As FormatInfoEx

        Call SetSelectedObjectRectAttri(formatInfoEx, True)
        If blnWk Then
            If formatInfoEx.PenStyle <> InValidSetting Then
                Select Case formatInfoEx.PenStyle
                    Case cPenStyle.mm_PS_SOLID
                        j = 0
                    Case cPenStyle.mm_PS_DOT
                        j = 1
                    Case cPenStyle.mm_PS_DASH
                        j = 2
                    Case cPenStyle.mm_PS_DASHDOT
                        j = 3
                End Select
                If j <> -1 Then
                    PenStyle(j).BackColor = ToColor(PenSelectedColor)
                End If
            End If
            For i = 0 To 3
                If i <> j Then
                    PenStyle(i).BackColor = System.Drawing.SystemColors.Control
                End If
                PenStyle(i).Enabled = blnWk
                PenStyle(i).Image = ImageListPenStyle.Images(i)
            Next i
        Else
            For i = 0 To 3
                PenStyle(i).BackColor = System.Drawing.SystemColors.Control
                PenStyle(i).Enabled = blnWk
                PenStyle(i).Image = ImageListPenStyle.Images(i + 4)
            Next i
        End If
    End Sub
    ''' <summary>
    ''' The paste button hands all its work to PasteClipPic.
    ''' </summary>
    Private Sub btnPicPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPicPaste.Click
        PasteClipPic()
    End Sub

End Class
End Namespace

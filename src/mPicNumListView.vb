' Shows, reads back and enables a checkbox list of fields whose check states are packed into one
' integer. Rows follow the order in mPicNum.m_ShowSelectOrder, so in all three methods row i
' stands for m_ShowSelectOrder(i), and the list must be built by ShowMultiSelectListView before
' the other two are called. In the integer, 4, 8, 16, 32 and 64 are bits for file name, shooting
' date, picture number, position and direction, while the plain values 1, 2 and 3 check file name,
' date or picture number alone.
Namespace FreePhotomasterPro.NET
Module mPicNumListView
    ''' <summary>
    ''' Rebuilds the list from scratch as one headerless column of checkable rows and checks each
    ''' row selected in tmCommentShowMultiSelect; e.g. 20 (4 + 16) checks file name and picture
    ''' number, and 3 checks only picture number.
    ''' </summary>
    Public Sub ShowMultiSelectListView(ByVal lst As System.Windows.Forms.ListView , ByVal tmCommentShowMultiSelect As Integer )
        Dim lstWidth As Integer

        With lst
            ' When the list can scroll, 25 pixels are left off the column width for a vertical
            ' scrollbar.
            If .Scrollable = False Then
                lstWidth = .ClientRectangle.Width
            Else
                lstWidth = .ClientRectangle.Width - 25
            End If
            .Columns.Clear()
            .Columns.Add("項目", lstWidth, System.Windows.Forms.HorizontalAlignment.Left)
            .HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None

            .Items.Clear()
            .BeginUpdate()
            .CheckBoxes = True
            ' The list is hidden and redraws are suspended while rows are added; both are undone
            ' after the loop.
            .Visible = False
            .BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
            .MultiSelect = False
            .FullRowSelect = False
            .View = System.Windows.Forms.View.Details
            .HideSelection = True
            Dim i As Integer
            ' One row is added per entry, which keeps row i aligned with m_ShowSelectOrder(i) only
            ' while every entry matches one of the five cases.
            For i = 0 To cDrawPicture.GetUbound(mPicNum.m_ShowSelectOrder, 0)
                Select Case mPicNum.m_ShowSelectOrder(i)
                    Case mPicNum.EnumShowSelectOrder.mm_FileName
                        .Items.Add("ファイル名")
                        ' Checks the row for either the plain value 1 or bit 4; position and
                        ' direction below have no plain value and respond only to their bits.
                        If tmCommentShowMultiSelect = 1 Or (tmCommentShowMultiSelect And 4) Then .Items(i).Checked = True
                    Case mPicNum.EnumShowSelectOrder.mm_SATUEIBI
                        .Items.Add("撮影日")
                        If tmCommentShowMultiSelect = 2 Or (tmCommentShowMultiSelect And 8) Then .Items(i).Checked = True
                    Case mPicNum.EnumShowSelectOrder.mm_PicNum
                        .Items.Add("写真番号")
                        If tmCommentShowMultiSelect = 3 Or (tmCommentShowMultiSelect And 16) Then .Items(i).Checked = True
                    Case mPicNum.EnumShowSelectOrder.mm_IDOKEIDO
                        .Items.Add("撮影位置")
                        If (tmCommentShowMultiSelect And 32) Then .Items(i).Checked = True
                    Case mPicNum.EnumShowSelectOrder.mm_Direction
                        .Items.Add("撮影方向")
                        If (tmCommentShowMultiSelect And 64) Then .Items(i).Checked = True
                End Select
            Next
            .EndUpdate()
            .Visible = True
        End With

    End Sub

    ''' <summary>
    ''' Writes the checked rows back as a sum of bits, so the result never takes the plain values 1
    ''' to 3; e.g. date and direction checked gives 8 + 64 = 72, and nothing checked gives 0.
    ''' </summary>
    Public Sub SetCommentShowMultiSelect(ByVal lst As System.Windows.Forms.ListView , ByRef tmCommentShowMultiSelect As Integer )
        Dim tmpCommentShow As Integer
        ' Keeps the incoming value so that an exception while reading rows leaves the caller's
        ' value unchanged instead of a partial sum.
        tmpCommentShow = tmCommentShowMultiSelect
        Try
            tmCommentShowMultiSelect = 0
            Dim i As Integer
            For i = 0 To lst.Items.Count - 1
                If lst.Items(i) IsNot Nothing Then

                    If lst.Items(i).Checked Then
                        Select Case mPicNum.m_ShowSelectOrder(i)
                            Case mPicNum.EnumShowSelectOrder.mm_FileName
                                tmCommentShowMultiSelect = tmCommentShowMultiSelect + 4
                            Case mPicNum.EnumShowSelectOrder.mm_SATUEIBI
                                tmCommentShowMultiSelect = tmCommentShowMultiSelect + 8
                            Case mPicNum.EnumShowSelectOrder.mm_PicNum
                                tmCommentShowMultiSelect = tmCommentShowMultiSelect + 16
                            Case mPicNum.EnumShowSelectOrder.mm_IDOKEIDO
                                tmCommentShowMultiSelect = tmCommentShowMultiSelect + 32
                            Case mPicNum.EnumShowSelectOrder.mm_Direction
                                tmCommentShowMultiSelect = tmCommentShowMultiSelect + 64
                        End Select
                    End If
                End If
            Next i
        Catch
            tmCommentShowMultiSelect = tmpCommentShow
        End Try
    End Sub

    ''' <summary>
    ''' Switches between an active look with checkboxes and a greyed look without them, then
    ''' repaints.
    ''' </summary>
    Public Sub SetListViewEnabledChange(ByRef lst As System.Windows.Forms.ListView , ByVal tmCommentShowMultiSelect As Integer )
        If lst.Enabled Then
            Dim i As Integer
            With lst
                ' After checkboxes return, the selected rows are checked again from
                ' tmCommentShowMultiSelect; this only sets checks and never clears one.
                .CheckBoxes = True
                For i = 0 To cDrawPicture.GetUbound(mPicNum.m_ShowSelectOrder, 0)
                    Select Case mPicNum.m_ShowSelectOrder(i)
                        Case mPicNum.EnumShowSelectOrder.mm_FileName
                            If tmCommentShowMultiSelect = 1 Or (tmCommentShowMultiSelect And 4) Then .Items(i).Checked = True
                        Case mPicNum.EnumShowSelectOrder.mm_SATUEIBI
                            If tmCommentShowMultiSelect = 2 Or (tmCommentShowMultiSelect And 8) Then .Items(i).Checked = True
                        Case mPicNum.EnumShowSelectOrder.mm_PicNum
                            If tmCommentShowMultiSelect = 3 Or (tmCommentShowMultiSelect And 16) Then .Items(i).Checked = True
                        Case mPicNum.EnumShowSelectOrder.mm_IDOKEIDO
                            If tmCommentShowMultiSelect And 32 Then .Items(i).Checked = True
                        Case mPicNum.EnumShowSelectOrder.mm_Direction
                            If tmCommentShowMultiSelect And 64 Then .Items(i).Checked = True
                    End Select
                Next i
            End With
            lst.ForeColor = Color.Black
            lst.BackColor = SystemColors.Control
        Else
            lst.CheckBoxes = False
            lst.ForeColor = Color.DarkGray
            lst.BackColor = SystemColors.Control
        End If
        lst.Refresh()
    End Sub

End Module
End Namespace

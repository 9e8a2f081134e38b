' Startup checks, the collapsible thumbnail viewer pane, separator painting between toolbar
' buttons and the switch into list thumbnail mode for the Thumbnail form. The constructor builds
' the form only if certain DLLs sit in the application folder, and it starts with the menu and
' toolbar disabled. Selection state is shared by several methods. PicNumStorage holds selected
' thumbnail indices in slots 1 to m_SelectedTotalNum, and strMyFile holds the file for thumbnail
' index n at slot n + 1. Toggling the viewer flips m_FlagThumbViewOnOff, acquires or frees
' ThumbViewhBitmap, and then calls SetThumbViewOnOff, which reads that flag to move Split6's
' splitter.
Imports System.Drawing.Printing
Imports VB = Microsoft.VisualBasic
Imports System.IO
Imports System.Drawing.Imaging
Namespace FreePhotomasterPro.NET
Partial Public Class Thumbnail
    Inherits System.Windows.Forms.Form
#Region "ヘッダー・フッーダーイベント"
#Region "元ファイル Thumbnail Thumbnail.vb"
#End Region
#End Region
#Region "フォームイベント"
#Region "元ファイル Thumbnail Thumbnail.vb"
    ''' <summary>
    ''' Runs the DLL checks before InitializeComponent. When a file is missing, it shows a warning
    ''' and stops the process with End, so no form or control is ever created.
    ''' </summary>
    Sub New()
        Dim ModulePath, strError As String
        ModulePath = My.Application.Info.DirectoryPath

        ' Appends the separator when DirectoryPath lacks a trailing one, so that concatenating a
        ' file name yields a path inside the application folder.
        If ModulePath.Substring(ModulePath.Length - 1, 1) <> m_strPathSeparatorChar Then
            ModulePath &= m_strPathSeparatorChar
        End If

        ' Each doubled quote inside a literal yields one quote character, so the DLL name appears
        ' wrapped in two quote characters on each side.
        strError = "アプリケーションフォルダ内に""""" & "CustomTabControl.dll" & """""が存在しない可能性がありますので、Photomaster II Proを起動できません。" _
                      & "プログラムを「修復」することをお勧めします。"
        If File.Exists(ModulePath & "CustomTabControl.dll") = False Then
            MessageBox.Show(strError, "フリー版フォトマスターII Pro", _
                                MessageBoxButtons.OK, MessageBoxIcon.Warning)
            ' DoEvents lets pending window messages run after the message box closes and before
            ' the program ends.
            Application.DoEvents()
            End
        End If
        strError = "アプリケーションフォルダ内に""""" & "Interop.PortableDeviceTypesLib.dll" & """""または""""" _
                    & "Interop.PortableDeviceApiLib.dll" & """""が存在しない可能性がありますので、Photomaster II Proを起動できません。" _
                     & "プログラムを「修復」することをお勧めします。"
        ' Or evaluates both File.Exists calls, and the warning appears if either interop DLL is
        ' absent.
        If File.Exists(ModulePath & "Interop.PortableDeviceTypesLib.dll") = False Or _
            File.Exists(ModulePath & "Interop.PortableDeviceApiLib.dll") = False Then
            MessageBox.Show(strError, "フリー版フォトマスターII Pro", _
                    MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Application.DoEvents()
            End
        End If
        InitializeComponent()
        '初期化中にMenuStrip1を操作しない
        MenuStrip1.Enabled = False
        ' Both strips start disabled, so no menu or toolbar command can arrive while
        ' initialization is still under way.
        ToolStrip1.Enabled = False
    End Sub
#End Region
#End Region
#Region "PanelThumbItem関係変数"
#Region "元ファイル Thumbnail Thumbnail.vb"

    ''' <summary>
    ''' Linear scan of PicNumStorage over slots 1 to m_SelectedTotalNum; slot 0 is never read. A
    ''' count of zero returns False, and any exception, such as a count larger than the array, is
    ''' also reported as not selected.
    ''' </summary>
    Private Function IsThumbIndexSelected(ByVal Index As Integer) As Boolean
        Dim i As Integer

        Try
            For i = 1 To m_SelectedTotalNum
                If Index = PicNumStorage(i) Then
                    Return True
                End If
            Next i
            Return False
        Catch
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Draws a raised border and the view icon. When the viewer is open, a thumbnail is selected
    ''' and the thumbnail under the last mouse-down is part of the selection, it also draws that
    ''' file's name beside the icon. Any exception is swallowed so painting never throws.
    ''' </summary>
    Private Sub PanelThumbView_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PanelThumbView.Paint
        Dim strViewItem As String
        Dim ItemFont As Font

        Try
            ControlPaint.DrawBorder3D(e.Graphics, 0, 0, CType(sender, Panel).Width, _
                                       CType(sender, Panel).Height, Border3DStyle.Raised)
            e.Graphics.DrawIcon(My.Resources.ビュー, 3, 4)

            ItemFont = New Font("MS UI Gothic", 9)
            If m_FlagThumbViewOnOff = True And FlagThumbnailSelected = True Then
                If IsThumbIndexSelected(ThumbViewMouseDownIndex) = True Then
                    ' The +1 offset maps a thumbnail index to strMyFile; index 0 reads
                    ' strMyFile(1).
                    strViewItem = strMyFile(ThumbViewMouseDownIndex + 1)
                    e.Graphics.DrawString(strViewItem, ItemFont, Brushes.Black, 23, 6)
                End If
            End If
            ItemFont.Dispose()
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Wraps the prompt into lines that fit 85% of PicThumbView's width, using the average
    ''' character width (measured width divided by character count). It then centres the wrapped
    ''' block in the client area.
    ''' </summary>
    Private Sub DrawStringForThumbViewEmpty(ByVal g As System.Drawing.Graphics)
        Dim i, j, LineCharNum, StartIndex As Integer
        Dim X, Y, dbLineNum, AllHeight, LineLengthv As Single
        Dim strMaster, strSplit, strStringShow As String, sizef As SizeF
        Dim fontMain As Font
        Dim PanelRect As SizeF

        strMaster = "サムネイル画像を選択してください。"
        strStringShow = String.Empty
        fontMain = New Font("ＭＳ Ｐゴシック", 9, FontStyle.Bold)

        sizef = g.MeasureString(strMaster, fontMain)
        LineLengthv = sizef.Width / strMaster.Length
        ' Adding 0.5 and assigning to an Integer uses CInt rounding (ties to even). When the sum
        ' minus the quotient comes back as exactly 0.5, the else branch rounds the plain quotient
        ' instead, for example 14.17 gives 14.
        dbLineNum = PicThumbView.ClientRectangle.Width * 0.85 / LineLengthv + 0.5
        If dbLineNum - PicThumbView.ClientRectangle.Width * 0.85 / LineLengthv <> 0.5 Then
            j = dbLineNum
        Else
            j = CInt(PicThumbView.ClientRectangle.Width * 0.85 / LineLengthv)
        End If
        ' A pane narrower than one character would give j = 0; forcing 1 avoids dividing by zero
        ' below.
        If j < 1 Then j = 1
        ' Line count is the character count divided by j, rounded the same way. The prompt has 17
        ' characters, so with j = 6, 17 / 6 = 2.83 gives 3 lines: 6, 6 and then the remaining 5
        ' characters.
        dbLineNum = strMaster.Length / j + 0.5
        If dbLineNum - strMaster.Length / j <> 0.5 Then
            LineCharNum = dbLineNum
        Else
            LineCharNum = strMaster.Length / j
        End If
        StartIndex = 0
        strSplit = strMaster
        For i = 1 To LineCharNum
            If strSplit.Length > j Then
                strStringShow += strSplit.Substring(0, j) + vbCrLf
                StartIndex = StartIndex + j
                ' Slices from strMaster at the running StartIndex, so each pass continues where
                ' the previous line ended.
                strSplit = strMaster.Substring(StartIndex)
            Else
                strStringShow += strSplit
            End If
        Next i
        PanelRect.Width = PicThumbView.ClientRectangle.Width
        PanelRect.Height = PicThumbView.ClientRectangle.Height

        sizef = g.MeasureString(strStringShow, fontMain)
        ' 位置を決定
        X = (PanelRect.Width - sizef.Width) / 2
        Y = (PanelRect.Height - sizef.Height) / 2

        g.DrawString(strStringShow, fontMain, Brushes.DarkGray, X, Y)
        fontMain.Dispose()
    End Sub
    ''' <summary>
    ''' FlagPicThumbViewPaint is True only while the button and splitter are being changed; it is
    ''' cleared before the final Refresh. When open, the viewer's target height is 3/4 of Panel2's
    ''' width, capped so that it fits within 80% of Split6's height.
    ''' </summary>
    Private Sub SetThumbViewOnOff()
        Dim PicThumbViewWidth As Integer
        Dim Split6SplitterDistance As Single

        FlagPicThumbViewPaint = True
        If m_FlagThumbViewOnOff = True Then
            With btnThumbView
                If .Image IsNot Nothing Then .Image.Dispose()
                .Image = My.Resources.ウインドウの最小化2.ToBitmap
                .Left = PanelThumbView.ClientRectangle.Width - .Width - 5
                .Top = 1
                .Refresh()
            End With
            ToolTip1.SetToolTip(btnThumbView, "サムネイル写真ビューアを最小化する")
            PicThumbViewWidth = CInt(Split6.Panel2.ClientRectangle.Width * 3 / 4) '//080226幅3:高さ4比率
            ' Example: Panel2 width 200 gives 150. With a 24-pixel header, a 4-pixel splitter and
            ' a 600-pixel container, 182 is not above 480. The splitter therefore goes to 600 −
            ' 174 − 4 − 4 = 418.
            If PicThumbViewWidth + PanelThumbView.Height + Split6.SplitterWidth + 4 > Split6.ClientRectangle.Height * 0.8 Then
                Split6SplitterDistance = Split6.ClientRectangle.Height * 0.2 - PanelThumbView.Height - Split6.SplitterWidth - 4
                If Split6SplitterDistance > 0 Then Split6.SplitterDistance = Split6SplitterDistance
            Else
                Split6SplitterDistance = Split6.ClientRectangle.Height - (PicThumbViewWidth + PanelThumbView.Height) - Split6.SplitterWidth - 4
                If Split6SplitterDistance > 0 Then Split6.SplitterDistance = Split6SplitterDistance
            End If
        Else
            With btnThumbView
                If .Image IsNot Nothing Then .Image.Dispose()
                .Image = My.Resources.ウインドウを元のサイズに戻す2.ToBitmap
                .Left = PanelThumbView.ClientRectangle.Width - .Width - 5
                .Top = 1
                .Refresh()
            End With
            ToolTip1.SetToolTip(btnThumbView, "サムネイル写真ビューアを元に戻す")
            ' Collapsed, Panel2 keeps only the header strip. Panel2MinSize then stops the user
            ' from dragging it smaller; a non-positive distance leaves the splitter untouched.
            Split6SplitterDistance = Split6.ClientRectangle.Height - PanelThumbView.Height - Split6.SplitterWidth - 4
            If Split6SplitterDistance > 0 Then
                Split6.SplitterDistance = Split6SplitterDistance
                Split6.Panel2MinSize = PanelThumbView.Height + Split6.SplitterWidth + 4
            End If
        End If
        FlagPicThumbViewPaint = False
        PicThumbView.Refresh() '//080226 最大最小化の時に再描画
    End Sub
    ''' <summary>
    ''' The flag is flipped first because SetThumbViewOnOff reads it. On closing, the GDI bitmap
    ''' handle is released with DeleteObject and reset to 0, so a later close does not free it
    ''' again.
    ''' </summary>
    Private Sub btnThumbView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnThumbView.Click
        m_FlagThumbViewOnOff = Not m_FlagThumbViewOnOff
        If m_FlagThumbViewOnOff Then
            GetThumbViewhBitmap()
        Else
            If ThumbViewhBitmap <> 0 Then
                DeleteObject(ThumbViewhBitmap)
                ThumbViewhBitmap = 0
            End If
        End If
        SetThumbViewOnOff()
    End Sub
    Private Sub PicThumbView_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles PicThumbView.DoubleClick
        If FlagThumbnailSelected = True Then
            If m_SelectedTotalNum = 1 Then '2枚以上選択されている場合、何もしない。
                ImageView.Show()
            End If
        End If
    End Sub
#End Region
#End Region
#Region "サムネイルパネル"
#Region "元ファイル Thumbnail Thumbnail.vb"
    ''' <summary>
    ''' Each separator is drawn at the midpoint of the gap between two adjacent buttons. Example: a
    ''' button at Left 10 with Width 40 and the next at Left 60 gives 50 + 10 / 2 = 55. The raised
    ''' border is drawn only while the panel sits in Split2.Panel2.
    ''' </summary>
    Private Sub PanelThumbNailMode_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PanelThumbNailMode.Paint
        Dim g As Graphics
        Dim myPen As New Pen(ToColor(RGB(100, 170, 255)), 1)
        Dim PenStartX As Integer

        g = e.Graphics
        If CType(sender, Panel).Parent Is Split2.Panel2 Then
            ControlPaint.DrawBorder3D(g, 0, 0, CType(sender, Panel).Width, CType(sender, Panel).Height, Border3DStyle.Raised)
        End If
        PenStartX = CheckThumbNailMode4.Left + CheckThumbNailMode4.Width + (btnPicResize.Left - CheckThumbNailMode4.Left - CheckThumbNailMode4.Width) / 2
        g.DrawLine(myPen, PenStartX, 5, PenStartX, PanelThumbNailMode.ClientRectangle.Height - 5)

        PenStartX = btnPicResize.Left + btnPicResize.Width + (btnThumbAdded.Left - btnPicResize.Left - btnPicResize.Width) / 2
        g.DrawLine(myPen, PenStartX, 5, PenStartX, PanelThumbNailMode.ClientRectangle.Height - 5)

        PenStartX = btnThumbAdded.Left + btnThumbAdded.Width + (btnMakePanorama.Left - btnThumbAdded.Left - btnThumbAdded.Width) / 2
        g.DrawLine(myPen, PenStartX, 5, PenStartX, PanelThumbNailMode.ClientRectangle.Height - 5)

        PenStartX = btnMakePanorama.Left + btnMakePanorama.Width + (btnThumbNailAutoLevel.Left - btnMakePanorama.Left - btnMakePanorama.Width) / 2
        g.DrawLine(myPen, PenStartX, 5, PenStartX, PanelThumbNailMode.ClientRectangle.Height - 5)

        PenStartX = btnThumbNailAutoLevel.Left + btnThumbNailAutoLevel.Width + (btnThumbNailPicEdit.Left - btnThumbNailAutoLevel.Left - btnThumbNailAutoLevel.Width) / 2
        g.DrawLine(myPen, PenStartX, 5, PenStartX, PanelThumbNailMode.ClientRectangle.Height - 5)
        myPen.Dispose()
    End Sub
    ''' <summary>
    ''' Draws two separators using the same midpoint rule: between the refresh and smaller buttons,
    ''' and between 一つ上の階層へButton1 and btnAllSelect.
    ''' </summary>
    Private Sub PanelThumbNail_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim g As Graphics
        Dim myPen As New Pen(ToColor(RGB(100, 170, 255)), 1)
        Dim PenStartX As Integer

        g = e.Graphics

        PenStartX = btnThumbNailRefresh.Left + btnThumbNailRefresh.Width + (btnSmaller.Left - btnThumbNailRefresh.Left - btnThumbNailRefresh.Width) / 2
        g.DrawLine(myPen, PenStartX, 3, PenStartX, PanelThumbNail.ClientRectangle.Height - 3)

        PenStartX = 一つ上の階層へButton1.Left + 一つ上の階層へButton1.Width + (btnAllSelect.Left - 一つ上の階層へButton1.Left - 一つ上の階層へButton1.Width) / 2
        g.DrawLine(myPen, PenStartX, 3, PenStartX, PanelThumbNail.ClientRectangle.Height - 3)
        myPen.Dispose()
    End Sub
    Private Sub TabPage1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim PenStartX As Integer, myPen As New Pen(ToColor(RGB(100, 170, 255)), 1)

        If m_FlagMode <> AlbumModeSelection.FolderThumbnailUpDownMode Then
            If PanelThumbNail.Visible Then
                PenStartX = PanelThumbNail.Left + PanelThumbNail.Width + 5
                e.Graphics.DrawLine(myPen, PenStartX, PanelThumbNail.Top + 3, PenStartX, PanelThumbNail.Top + PanelThumbNail.Height - 3)
            End If
        End If
        myPen.Dispose()
    End Sub
#End Region
#Region "PanelThumbNailMode"
    ''' <summary>
    ''' Switching to list mode keeps the selection by name, because thumbnail indices change with
    ''' the new order. If the list is already loaded and the sizes match, indices are converted in
    ''' place. Otherwise the names are captured, the folder is reloaded and the names are mapped
    ''' back. Any failure clears the selection rather than leaving stale indices.
    ''' </summary>
    Private Sub CheckThumbNailMode4_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckThumbNailMode4.CheckedChanged
        'サムネイル写真のリストモードに変更
        '全て選択ボタン用
        'サムネイル写真のサイズ変更時にも使用
        Dim Index As Integer, i As Integer, arrstrMyFile() As String = Nothing
        ' folderCount bounds FolderLabelNameIndex before it indexes Q.
        Dim folderCount As Integer = intFolderKen, strFolderLabelName As String = String.Empty

        ' Returns immediately while FlagCheck is set.
        If FlagCheck = True Then Exit Sub
        PicPanel.Select()
        ' A thumbnail load still in progress is asked to stop through m_FlagBreak, and its break
        ' button is hidden.
        If FlagThumbNailShowCompleted = False Then
            m_FlagBreak = True
            btnBreak.Visible = False
        End If
        '処理追加
        If CType(sender, CheckBox).Checked = True Then
            PicPanel.BackColor = Color.White
            lblMessage1.BackColor = Color.White '//120211
            PanelMessage1.BackColor = Color.White '//120211

            m_OldThumbNailMode = m_ThumbNailMode
            ThumbnailButtonEnabled(False)
            m_ThumbNailMode = EnumThumbNailMode.MM_ListMode
            ResetCheckThumbNail(m_ThumbNailMode)
            If FlagListThumbNailShown = True Then
                FlagThumbNailShowCompleted = True
                ProgressBar1.Visible = False
                SetBtnThumbNailVisible(True)
                If m_OldThumbNailMode <> EnumThumbNailMode.MM_ListMode Then
                    ' The selection is converted in place only when the thumbnail order Q and the list
                    ' order L have the same upper bound. Any failure falls through to Rin for a full
                    ' reload.
                    If GetUbound(Q, 0) = GetUbound(L, 0) Then
                        Try
                            If FlagFolderLabelNameSelected = True Then
                                If FolderLabelNameIndex >= 0 And FolderLabelNameIndex <= folderCount Then
                                    ' The folder selection is carried across as the name at
                                    ' Q(FolderLabelNameIndex), then remapped for the new mode.
                                    ConvertFolderSelectedIndex(ThumbFileName(Q(FolderLabelNameIndex)), m_ThumbNailMode)
                                End If
                                ConvertstrMyFile(EnumThumbNailMode.MM_ListMode)
                            Else
                                ' Captures the selected file names into slots 1 to
                                ' m_SelectedTotalNum before ConvertstrMyFile reorders strMyFile;
                                ' ConvertPicNumStorage then turns these names back into indices.
                                ReDim arrstrMyFile(m_SelectedTotalNum)
                                For i = 1 To m_SelectedTotalNum
                                    arrstrMyFile(i) = strMyFile(PicNumStorage(i) + 1)
                                Next i
                                ConvertstrMyFile(EnumThumbNailMode.MM_ListMode)
                                ConvertPicNumStorage(arrstrMyFile)
                            End If
                            ArrangePanel(False, 0)
                            PicPanel.Visible = True
                            PicPanelReDraw()
                        Catch
                            GoTo Rin
                        End Try
                        ' A successful in-place conversion skips the reload below.
                        Exit Sub
                    End If
Rin:
                    If FlagFolderLabelNameSelected = True Then
                        If FolderLabelNameIndex >= 0 And FolderLabelNameIndex <= folderCount Then
                            strFolderLabelName = ThumbFileName(Q(FolderLabelNameIndex))
                        End If
                    Else
                        ReDim arrstrMyFile(m_SelectedTotalNum)
                        For i = 1 To m_SelectedTotalNum
                            arrstrMyFile(i) = strMyFile(PicNumStorage(i) + 1)
                        Next i
                    End If
                    ' FlagDoUnDoFunction is True only for the duration of the reload call.
                    ' Recycle-bin folders are searched and shown by their own routines instead of
                    ' ThumbNailShow.
                    FlagDoUnDoFunction = True
                    If m_FlagRecycleBin = False Then
                        ThumbNailShow(m_Tree1NodePath, m_Csh1.PIDL, m_Csh1.relPIDL, False)
                    Else
                        RecycleBinFileSearch(m_Csh1.PIDL, m_Csh1.relPIDL)
                        RecycleBinShow(m_Csh1.PIDL, m_Csh1.relPIDL)
                    End If
                    FlagDoUnDoFunction = False
                    ' A captured folder name restores the folder selection, and a failure there
                    ' only clears FlagFolderLabelNameSelected. Otherwise the file names are
                    ' restored, and a failure sets the selection count to zero.
                    If strFolderLabelName <> String.Empty Then
                        Try
                            ConvertFolderSelectedIndex(strFolderLabelName, m_ThumbNailMode)
                        Catch
                            FlagFolderLabelNameSelected = False
                        End Try
                    Else
                        Try
                            ConvertPicNumStorage(arrstrMyFile)
                        Catch
                            m_SelectedTotalNum = 0
                        End Try
                    End If
                    PicPanelReDraw()
                End If
            Else
                ' When the list was not loaded before, the same capture, reload and restore
                ' sequence runs, unless the previous mode was already list mode.
                If m_OldThumbNailMode <> EnumThumbNailMode.MM_ListMode Then
                    If FlagFolderLabelNameSelected = True Then
                        If FolderLabelNameIndex >= 0 And FolderLabelNameIndex <= folderCount Then
                            strFolderLabelName = ThumbFileName(Q(FolderLabelNameIndex))
                        End If
                    Else
                        ReDim arrstrMyFile(m_SelectedTotalNum)
                        For i = 1 To m_SelectedTotalNum
                            arrstrMyFile(i) = strMyFile(PicNumStorage(i) + 1)
                        Next i
                    End If
                    FlagDoUnDoFunction = True
                    If m_FlagRecycleBin = False Then
                        ThumbNailShow(m_Tree1NodePath, m_Csh1.PIDL, m_Csh1.relPIDL, False)
                    Else
                        RecycleBinFileSearch(m_Csh1.PIDL, m_Csh1.relPIDL)
                        RecycleBinShow(m_Csh1.PIDL, m_Csh1.relPIDL)
                    End If
                    FlagDoUnDoFunction = False
                    If strFolderLabelName <> String.Empty Then
                        Try
                            ConvertFolderSelectedIndex(strFolderLabelName, m_ThumbNailMode)
                        Catch
                            FlagFolderLabelNameSelected = False
                        End Try
                    Else
                        Try
                            ConvertPicNumStorage(arrstrMyFile)
                        Catch
                            m_SelectedTotalNum = 0
                        End Try
                    End If

                Else
                    ' Already in list mode, so only the layout is rearranged without reloading.
                    ArrangePanel(False, 0)
                End If
                PicPanelReDraw()
            End If
        End If
        Exit Sub
    End Sub
#End Region
    ''' <summary>
    ''' The resize dialog is refused while pre-printing, while drawing, or while the recycle bin is
    ''' shown.
    ''' </summary>
    Private Sub btnPicResize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPicResize.Click
        If m_FlagPrePrint = True Then Exit Sub '2017/06/15
        If m_FlagDraw = True Then Exit Sub
        If m_FlagRecycleBin = True Then Exit Sub '//080318
        frmThumbNailResize.ShowDialog()
    End Sub

    ''' <summary>
    ''' Keeps FlagListThumbNailGetFocus in step with the list's focus; it is cleared again on
    ''' LostFocus.
    ''' </summary>
    Private Sub ListThumbNail_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        FlagListThumbNailGetFocus = True
    End Sub

    Private Sub ListThumbNail_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        FlagListThumbNailGetFocus = False
    End Sub

    ''' <summary>
    ''' Shows at most one album thumbnail window, owned by this form, and not while drawing or
    ''' pre-printing.
    ''' </summary>
    Private Sub アルバム欄詳細表示ToolStripButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles アルバム欄詳細表示ToolStripButton3.Click
        If IsFormShown("frmAlbumThumbnail") = True Then
            Exit Sub
        Else
            If m_FlagDraw = True Then Exit Sub '2017/06/07
            If m_FlagPrePrint = True Then Exit Sub '2017/06/13
            frmAlbumThumbnail.Show(Me) 'Mod 2014/09/05
        End If
    End Sub

#Region "写真解説欄関係"
#Region "元ファイル Thumbnail Thumbnail.ToolBarItem.vb"

#End Region
#Region "元ファイル Thumbnail Thumbnail.StatusBarItem.vb"

#End Region
#End Region
#Region "PicPanel関係"
    ''' <summary>
    ''' After a splitter drag, restores the default cursor and returns focus to PicPanel.
    ''' </summary>
    Private Sub Split1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        CType(sender, SplitContainer).Cursor = Cursors.Default
        PicPanel.Select()
    End Sub
#End Region
#Region "スプリットコンテナ:PicPanel"
    ''' <summary>
    ''' Not available in viewer or album split mode. After the backup settings dialog closes, the
    ''' backup timer is reset and the status strip is refreshed, including the album form's strip
    ''' when that form is open.
    ''' </summary>
    Private Sub ToolStripStatusLabel7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If m_FlagMode = AlbumModeSelection.ViewerMode Or m_FlagMode = AlbumModeSelection.AlbumSplitMode Then Exit Sub
        frmBackUpSetting.ShowDialog()
        SetBackUpTimer()
        StatusStripRefresh(StatusStrip1)
        If IsFormShown("frmAlbum") = True Then
            frmAlbum.StatusStripRefresh()
        End If
    End Sub
#End Region
#End Region
End Class
End Namespace

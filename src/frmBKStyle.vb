' Implements a picker for BK board styles: eight style previews sit in a scrollable two-column
' panel, and the user can select one by clicking, edit it through frmBKStyleEdit, save it to or
' load it from a .sty file, register it as the default, or reset to the defaults. All of this
' works on a working copy (emBKBoardStyleInfo, emRowItemList, emBKBoardStyleIndex) that
' CopyBKBoardStyleInfo takes from the shared m_ data on load. Only btnAdapt_Click writes that copy
' back, through SetBKBoardStyleInfo, and FormClosed clears it. Layout runs SetBKSheetRectF, then
' PanelSheet sizing and the scrollbar, then CreateBKSheet. Each preview PictureBox draws itself by
' loading its style into the single emBKBoardObject and rendering a metafile, and Shared fields
' keep the window's bounds and state between openings.
Imports System.IO
Imports FreePhotomasterPro.NET.mBKBoard
Imports FreePhotomasterPro.NET.cDrawPicture
Imports FreePhotomasterPro.NET.cAlbum1

Namespace FreePhotomasterPro.NET
Partial Friend Class frmBKStyle

    ''' <summary>
    ''' Shared, so these bounds outlive each form instance. They are captured on the first load,
    ''' updated by ResizeEnd and FormClosed, and reapplied on later loads.
    ''' </summary>
    Private Shared frmBKStyleLeft As Integer
    Private Shared frmBKStyleTop  As Integer
    Private Shared frmBKStyleWidth As Integer
    Private Shared frmBKStyleHeight As Integer
    Private Shared frmBKStyleWindowState As FormWindowState
    ''' <summary>
    ''' False until the first Load has recorded the designer bounds, so the first opening uses the
    ''' form's own size and position.
    ''' </summary>
    Private Shared FlagfrmBKStyleOnceLoad As Boolean = False

    ''' <summary>
    ''' One preview per style slot 0 to 7. Each box's Tag holds its slot index, which the mouse and
    ''' paint handlers read back.
    ''' </summary>
    Private BKSheet(7) As PictureBox
    ''' <summary>
    ''' Layout slot of each style inside PanelSheet, filled by SetBKSheetRectF. The preview box is
    ''' fitted inside its slot, and the selection frame and name label are placed from the slot
    ''' rather than from the box.
    ''' </summary>
    Private BKSheetRectF(7) As RectangleF
    ''' <summary>
    ''' Working copy edited by this form and its child dialogs; the shared m_BKBoardStyleInfo
    ''' changes only when the user adapts.
    ''' </summary>
    Public emBKBoardStyleInfo(7) As BKBoardStyleInfo
    Public emBKBoardStyleIndex As Integer
    Public emRowItemList() As String

    ''' <summary>
    ''' Stays 0, so the scroll handlers reduce to PanelSheet.Top = -scroll value.
    ''' </summary>
    Private PanelSheetTop As Integer
    Private emBKBoardObject As cBKBoard

    ''' <summary>
    ''' True while CreateBKSheet rebuilds the previews after an edit, so BKSheet_Paint skips
    ''' rendering during the rebuild.
    ''' </summary>
    Private FlagPaint As Boolean
    ''' <summary>
    ''' Set in Shown. Until then, previews do not render and Resize does not touch the scrollbar.
    ''' </summary>
    Private FlagFormShown As Boolean
    ''' <summary>
    ''' Raised only while FormClosed restores a minimized window, so the Resize handler ignores that
    ''' state change.
    ''' </summary>
    Private FlagResize As Boolean = False

    ''' <summary>
    ''' Slot size 180 by 135 (4:3). The 30-pixel column gap is repeated as a literal in
    ''' PanelSheet_Paint.
    ''' </summary>
    Private Const BKSheetWidth As Integer = 180
    Private Const BKSheetHeight As Integer = 135
    Private Const BKSheetTop As Integer = 20
    Private Const BKSheetLeft As Integer = 20
    Private Const BKSheetBT As Integer = 30

    ''' <summary>
    ''' Previews and the working copy are released first. Then the window state is recorded, and a
    ''' minimized window is set back to Normal with FlagResize raised so the Resize handler stays
    ''' out.
    ''' </summary>
    Private Sub frmBKStyle_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        DisposeBKSheet()
        emBKBoardObject = Nothing

        DeleteBKBoardStyleInfo()

        frmBKStyleWindowState = Me.WindowState
        If Me.WindowState = FormWindowState.Minimized Then
            FlagResize = True
            Me.WindowState = FormWindowState.Normal
            FlagResize = False
        End If
    End Sub

    Private Sub frmBKStyle_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        cAlbum1.DoOpacity(Me)
    End Sub

    ''' <summary>
    ''' Scrolls so the selected slot's top sits mid-panel. Example: slot top 500 and panel height
    ''' 400 give 300, which is applied only if it lies strictly between 0 and Maximum; otherwise the
    ''' value set before the call stays. The assignment raises ValueChanged, which moves PanelSheet.
    ''' </summary>
    Private Sub SetVScrollValue()
        Dim tmpPos As Integer

        tmpPos = CInt(BKSheetRectF(emBKBoardStyleIndex).Top - BackPanel.ClientRectangle.Height / 2)
        If tmpPos > 0 AndAlso tmpPos < VScroll1.Maximum Then
            VScroll1.Value = tmpPos
        End If
    End Sub

    ''' <summary>
    ''' Runs before the form is visible. It restores the saved placement, then builds the working
    ''' copy and the previews.
    ''' </summary>
    Private Sub frmBKStyle_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        Me.Opacity = 100

        FlagPaint = False
        FlagFormShown = False
        ' Defaults to Cancel, so closing any way other than btnAdapt reports Cancel to the caller
        ' through m_ReturnDialog.
        m_ReturnDialog = DialogResult.Cancel

        PanelSheetTop = 0
        FlagResize = False

        If FlagfrmBKStyleOnceLoad = False Then
            frmBKStyleLeft = Me.Left
            frmBKStyleTop = Me.Top
            frmBKStyleWidth = Me.Width
            frmBKStyleHeight = Me.Height
            FlagfrmBKStyleOnceLoad = True
        Else
            ' Saved bounds that Thumbnail.IsLocationValid rejects are replaced with a centered
            ' default.
            If Thumbnail.IsLocationValid(frmBKStyleLeft, frmBKStyleTop, frmBKStyleWidth, frmBKStyleHeight, frmBKStyleWindowState) = False Then
                SetfrmBKStyleWindowPos()
            End If
            ' A window closed while minimized reopens as Normal. For Maximized, the saved normal
            ' bounds are applied before maximizing, so restoring down returns to them.
            If frmBKStyleWindowState = FormWindowState.Normal Or frmBKStyleWindowState = FormWindowState.Minimized Then
                Me.SetBounds(frmBKStyleLeft, frmBKStyleTop, frmBKStyleWidth, frmBKStyleHeight)
                Me.WindowState = FormWindowState.Normal
            ElseIf frmBKStyleWindowState = FormWindowState.Maximized Then
                Me.SetBounds(frmBKStyleLeft, frmBKStyleTop, frmBKStyleWidth, frmBKStyleHeight)
                Me.WindowState = frmBKStyleWindowState
            End If
        End If

        ' Must exist before any preview paints, because BKSheet_Paint renders every style through
        ' this one object.
        emBKBoardObject = New cBKBoard()
        ShowBKSheet()
    End Sub

    ''' <summary>
    ''' Default placement is 672 by 652, centered in the primary working area, or MinimumSize when
    ''' that does not fit. Example: a 1366 by 728 area keeps 672 by 652 at Left (1366-672)/2 = 347
    ''' and Top (728-652)/2 = 38.
    ''' </summary>
    Private Sub SetfrmBKStyleWindowPos()
        Dim ScreenW As Integer
        Dim ScreenH As Integer
        Dim fAdjust As Single

        frmBKStyleWindowState = FormWindowState.Normal
        frmBKStyleHeight = 652
        frmBKStyleWidth = 672
        ScreenW = My.Computer.Screen.WorkingArea.Width
        ScreenH = My.Computer.Screen.WorkingArea.Height
        fAdjust = cDrawPicture.GetDPIAdjustRatio()

        If frmBKStyleWidth > ScreenW Or frmBKStyleHeight > ScreenH Then
            frmBKStyleWidth = MinimumSize.Width
            frmBKStyleHeight = MinimumSize.Height
        End If

        frmBKStyleLeft = CInt((ScreenW - frmBKStyleWidth) / 2)
        frmBKStyleTop = CInt((ScreenH - frmBKStyleHeight) / 2)
    End Sub

    ''' <summary>
    ''' The copy must come first, because the layout and previews read emBKBoardStyleInfo.
    ''' </summary>
    Private Sub ShowBKSheet()
        CopyBKBoardStyleInfo()
        BKSheetRefresh()
    End Sub

    ''' <summary>
    ''' Rebuilds layout and previews from the current working copy. PanelSheet height runs to the
    ''' bottom of slot 7 plus the top margin. Example: slot 7 at top 600 with height 135 gives 755;
    ''' against a 500-high BackPanel the scrollbar shows with Maximum 755-500+200 = 455.
    ''' </summary>
    Private Sub BKSheetRefresh()

        SetBKSheetRectF()

        PanelSheet.SetBounds(0, 0, BackPanel.ClientRectangle.Width, CInt(BKSheetRectF(7).Top + BKSheetRectF(7).Height + BKSheetTop))
        If PanelSheet.Height > BackPanel.ClientRectangle.Height Then
            VScroll1.SetBounds(BackPanel.ClientRectangle.Width - VScroll1.Width, 0, VScroll1.Width, BackPanel.ClientRectangle.Height)
            VScroll1.BringToFront()
            ' Value is zeroed before Maximum changes, so the current value cannot fall outside the
            ' new range.
            VScroll1.Value = 0
            VScroll1.Maximum = PanelSheet.Height - BackPanel.ClientRectangle.Height + 200
            VScroll1.Visible = True
            SetVScrollValue()
        Else
            VScroll1.Visible = False
        End If

        CreateBKSheet()

        Refresh()
    End Sub

    ''' <summary>
    ''' Because BKBoardStyleInfo has Initialize called right after being set to Nothing elsewhere,
    ''' it is a structure. Nothing resets each element to its default, dropping its array
    ''' references.
    ''' </summary>
    Private Sub DeleteBKBoardStyleInfo()
        For intDim As Integer = 0 To GetUbound(emBKBoardStyleInfo, 0)
             emBKBoardStyleInfo(intDim) = Nothing
        Next
    End Sub

    ''' <summary>
    ''' Element-wise copy from the shared data into the working copy. Initialize runs before the row
    ''' loop, so the row arrays exist to be written into; rows are fixed at seven (0 to 6). The loop
    ''' bound comes from m_BKBoardStyleInfo, so emBKBoardStyleInfo needs at least that many
    ''' elements.
    ''' </summary>
    Private Sub CopyBKBoardStyleInfo()
        Dim intDim As Integer
        Dim intDim2 As Integer
        Dim intDim3 As Integer

        DeleteBKBoardStyleInfo()

        For intDim = 0 To GetUbound(m_BKBoardStyleInfo, 0)
            emBKBoardStyleInfo(intDim) = Nothing
            emBKBoardStyleInfo(intDim).Initialize()

            For intDim2 = 0 To 6
                emBKBoardStyleInfo(intDim).tmRowDesign(intDim2) = m_BKBoardStyleInfo(intDim).tmRowDesign(intDim2)
                emBKBoardStyleInfo(intDim).tmRowItem1ListString(intDim2) = m_BKBoardStyleInfo(intDim).tmRowItem1ListString(intDim2)
                emBKBoardStyleInfo(intDim).tmRowItem2ListString(intDim2) = m_BKBoardStyleInfo(intDim).tmRowItem2ListString(intDim2)
            Next

            emBKBoardStyleInfo(intDim).tmBKBoardStyle = m_BKBoardStyleInfo(intDim).tmBKBoardStyle
            emBKBoardStyleInfo(intDim).tmRowItemFont = m_BKBoardStyleInfo(intDim).tmRowItemFont
            emBKBoardStyleInfo(intDim).tmRowContentFont = m_BKBoardStyleInfo(intDim).tmRowContentFont
            emBKBoardStyleInfo(intDim).tmStyleName = m_BKBoardStyleInfo(intDim).tmStyleName
        Next

        emBKBoardStyleIndex = m_BKBoardStyleIndex
        ' Resized to the shared list's bound before copying. Preserve keeps any existing entries,
        ' which are then overwritten one by one.
        ReDim Preserve emRowItemList(GetUbound(m_RowItemList, 0))
        For intDim3 = 0 To GetUbound(emRowItemList, 0)
            emRowItemList(intDim3) = m_RowItemList(intDim3)
        Next
    End Sub

    ''' <summary>
    ''' Reverse of CopyBKBoardStyleInfo: writes the working copy into the existing shared arrays
    ''' element by element. The shared row arrays keep their identity, and m_RowItemList keeps its
    ''' size.
    ''' </summary>
    Private Sub SetBKBoardStyleInfo()
        Dim intDim As Integer
        Dim intDim2 As Integer
        Dim intDim3 As Integer

        For intDim = 0 To GetUbound(m_BKBoardStyleInfo, 0)
            For intDim2 = 0 To 6
                m_BKBoardStyleInfo(intDim).tmRowDesign(intDim2) = emBKBoardStyleInfo(intDim).tmRowDesign(intDim2)
                m_BKBoardStyleInfo(intDim).tmRowItem1ListString(intDim2) = emBKBoardStyleInfo(intDim).tmRowItem1ListString(intDim2)
                m_BKBoardStyleInfo(intDim).tmRowItem2ListString(intDim2) = emBKBoardStyleInfo(intDim).tmRowItem2ListString(intDim2)
            Next

            m_BKBoardStyleInfo(intDim).tmBKBoardStyle = emBKBoardStyleInfo(intDim).tmBKBoardStyle
            m_BKBoardStyleInfo(intDim).tmRowItemFont = emBKBoardStyleInfo(intDim).tmRowItemFont
            m_BKBoardStyleInfo(intDim).tmRowContentFont = emBKBoardStyleInfo(intDim).tmRowContentFont
            m_BKBoardStyleInfo(intDim).tmStyleName = emBKBoardStyleInfo(intDim).tmStyleName
        Next

        m_BKBoardStyleIndex = emBKBoardStyleIndex
        For intDim3 = 0 To GetUbound(m_RowItemList, 0)
            m_RowItemList(intDim3) = emRowItemList(intDim3)
        Next
    End Sub

    ''' <summary>
    ''' Recreates all eight preview boxes. Each box size comes from the board width (GetBKBoardWidth
    ''' times CMillToPixelX) and ratio (height = width times GetBKBoardRatio), scaled by BKSheetRect
    ''' to fit the 180 by 135 slot and offset inside it.
    ''' </summary>
    Private Sub CreateBKSheet()
        Dim intDim As Integer
        Dim PicW As Integer
        Dim PicH As Integer
        Dim pL As Integer
        Dim pt As Integer
        Dim pW As Integer
        Dim pH As Integer

        DisposeBKSheet()

        For intDim = 0 To 7
            BKSheet(intDim) = New PictureBox()
            ' The slot index travels with the box, so one shared handler set serves all eight.
            BKSheet(intDim).Tag = intDim
            BKSheet(intDim).Parent = PanelSheet
            PicW = CInt(GetBKBoardWidth(emBKBoardStyleInfo(intDim).tmBKBoardStyle.tmWidthIndex) * cPublicVar.CMillToPixelX)
            PicH = CInt(PicW * GetBKBoardRatio(emBKBoardStyleInfo(intDim).tmBKBoardStyle.tmRatioIndex))
            ' Argument order matters: the board size goes in as bW and bH, while the slot height
            ' and width go into the parameters named PicH and PicW.
            BKSheetRect(pL, pW, pt, pH, PicW, PicH, BKSheetHeight, BKSheetWidth)
            BKSheet(intDim).SetBounds(CInt(BKSheetRectF(intDim).Left + pL), CInt(BKSheetRectF(intDim).Top + pt), pW, pH)
            BKSheet(intDim).BackColor = SystemColors.Control
            AddHandler BKSheet(intDim).MouseDown, AddressOf BKSheet_MouseDown
            AddHandler BKSheet(intDim).Paint, AddressOf BKSheet_Paint
            AddHandler BKSheet(intDim).DoubleClick, AddressOf BKSheet_DoubleClick
            ' Gives the box its background according to tmBackColorIndex before the first paint.
            SetBKTransparentImage(BKSheet(intDim), emBKBoardStyleInfo(intDim).tmBKBoardStyle.tmBackColorIndex)
            BKSheet(intDim).Visible = True
            BKSheet(intDim).Refresh()
        Next
    End Sub

    ''' <summary>
    ''' Fits a bW by bH board into a PicW by PicH slot, keeping its aspect. It tries full height
    ''' first and, if that overflows the width, switches to full width and centers vertically.
    ''' Example: a 300 by 200 board in 180 by 135 gives width 202 at height 135, pL -11, so it
    ''' becomes 180 by 120 with pt 8; a 200 by 300 board gives 90 by 135 with pL 45.
    ''' </summary>
    Private Sub BKSheetRect(ByRef pL As Integer, ByRef pW As Integer, ByRef pt As Integer, ByRef pH As Integer, _
                             ByRef bW As Integer, ByRef bH As Integer, ByVal PicH As Integer, ByVal PicW As Integer)
        pH = PicH
        pW = CInt((bW * pH) / bH)
        pL = CInt((PicW - pW) / 2)
        pt = 0
        ' pL is an Integer, so this test means the fitted width met or exceeded the slot width.
        If pL < 0.1 Then
            pW = PicW
            pH = CInt((bH * pW) / bW)
            pL = 0
            pt = CInt((PicH - pH) / 2)
        End If
    End Sub

    ''' <summary>
    ''' Handlers are detached before Dispose, and each slot is set to Nothing, so a repeated call
    ''' skips it.
    ''' </summary>
    Private Sub DisposeBKSheet()
        For intDim As Integer = 0 To 7
            If BKSheet(intDim) IsNot Nothing Then
                RemoveHandler BKSheet(intDim).MouseDown, AddressOf BKSheet_MouseDown
                RemoveHandler BKSheet(intDim).Paint, AddressOf BKSheet_Paint
                RemoveHandler BKSheet(intDim).DoubleClick, AddressOf BKSheet_DoubleClick
                BKSheet(intDim).Dispose()
                BKSheet(intDim) = Nothing
            End If
        Next
    End Sub

    Private Sub frmBKStyle_RegionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.RegionChanged
    End Sub

    ''' <summary>
    ''' Only the scrollbar is recalculated here; previews and PanelSheet width are not rebuilt.
    ''' </summary>
    Private Sub frmBKStyle_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

        If Not FlagFormShown Then Exit Sub
        If FlagResize = True Then Exit Sub

        If PanelSheet.Height > BackPanel.ClientRectangle.Height Then
            VScroll1.SetBounds(BackPanel.ClientRectangle.Width - VScroll1.Width, 0, VScroll1.Width, BackPanel.ClientRectangle.Height)
            VScroll1.BringToFront()
            VScroll1.Value = 0
            VScroll1.Maximum = PanelSheet.Height - BackPanel.ClientRectangle.Height + 200
            VScroll1.Visible = True
            SetVScrollValue()
        Else
            VScroll1.Visible = False
            ' With the scrollbar hidden, ValueChanged will not move the panel, so it is reset to
            ' the top directly.
            PanelSheet.Top = 0
        End If

        PanelSheet.Refresh()
    End Sub

    ''' <summary>
    ''' WinForms raises ResizeEnd after a move as well as after a resize, so both are remembered.
    ''' </summary>
    Private Sub frmBKStyle_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
        frmBKStyleLeft = Me.Left
        frmBKStyleTop = Me.Top
        frmBKStyleWidth = Me.Width
        frmBKStyleHeight = Me.Height
    End Sub

    ''' <summary>
    ''' The first Refresh paints while FlagFormShown is still False, so previews skip rendering.
    ''' After the flag is set, PanelSheet.Refresh also invalidates the previews, and they draw.
    ''' </summary>
    Private Sub frmBKStyle_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Me.Refresh()

        FlagFormShown = True
        PanelSheet.Refresh()
    End Sub

    Private Sub GroupBox1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles GroupBox1.Paint
        cAlbum1.GroupBoxDraw3DStyle(GroupBox1, e.Graphics)
    End Sub

    ''' <summary>
    ''' Relies on frmBKStyleEdit leaving m_ReturnDialog at something other than Cancel to mean the
    ''' edit was accepted. The flag is reset to Cancel right after, so an old OK cannot trigger a
    ''' later rebuild.
    ''' </summary>
    Private Sub btnStyleEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStyleEdit.Click

        frmBKStyleEdit.ShowDialog(Me)

        If m_ReturnDialog = DialogResult.Cancel Then
            Exit Sub
        End If
        m_ReturnDialog = DialogResult.Cancel

        ' Lets pending paint messages run so the area under the closed dialog repaints before the
        ' rebuild.
        Application.DoEvents()
        For intDim As Integer = 0 To GetUbound(BKSheet, 0)
            If BKSheet(intDim).BackgroundImage IsNot Nothing Then
                BKSheet(intDim).BackgroundImage.Dispose()
                BKSheet(intDim).BackgroundImage = Nothing
            End If

            ' A tmBackColorIndex of -1 gets the image resource as background; any other index gets
            ' the plain control color.
            If emBKBoardStyleInfo(intDim).tmBKBoardStyle.tmBackColorIndex <> -1 Then
                BKSheet(intDim).BackColor = SystemColors.Control
            Else
                BKSheet(intDim).BackgroundImage = My.Resources.透明用背景
            End If
        Next

        ' Redraw of PanelSheet is locked and FlagPaint raised, so the eight boxes are replaced
        ' without rendering each one mid-rebuild. LockWindow(0) releases the lock.
        LockWindow(PanelSheet.Handle.ToInt32)
        FlagPaint = True
        CreateBKSheet()
        FlagPaint = False
        LockWindow(0)

        If BKSheet(emBKBoardStyleIndex) IsNot Nothing Then
            BKSheet(emBKBoardStyleIndex).Refresh()
        End If

        PanelSheet.Refresh()

    End Sub

    ''' <summary>
    ''' Writes the working copy, including the current selection, to BKBoardStyle.ini in the
    ''' settings folder. The confirmation is shown once WriteBKBoardStyleInfo returns.
    ''' </summary>
    Private Sub btnRegged_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRegged.Click

        Dim filFolder As String = GetSettingFileFolderPath() & cPublicVar.m_strPathSeparatorChar

        Dim filName As String = filFolder & "BKBoardStyle.ini"

        mBKBoard.WriteBKBoardStyleInfo(filName, emBKBoardStyleIndex, emBKBoardStyleInfo, emRowItemList)
        MessageBox.Show("既定に登録しました。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    ''' <summary>
    ''' The dialog starts from the folder and name last used for styles, kept in mFileSave. Both
    ''' branches dispose it before continuing.
    ''' </summary>
    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSave.Click

        Try

            Dim SaveFileDialog1 As SaveFileDialog = New SaveFileDialog()
            With SaveFileDialog1
                .InitialDirectory = mFileSave.m_BKBoardStyleInfoFolderPath
                .FileName = mFileSave.m_BKBoardStyleInfoFileName
                .Filter = "styファイル(*.sty)|*.sty|すべてのファイル(*.*)|*.*"
                .FilterIndex = 1
                .Title = "黒板スタイルを名前を付けて保存"
                .DefaultExt = ".sty"
                .AddExtension = True
                .RestoreDirectory = True
                .OverwritePrompt = True
            End With

            Dim filPathName As String
            If SaveFileDialog1.ShowDialog() = DialogResult.OK Then
                filPathName = SaveFileDialog1.FileName
                SaveFileDialog1.Dispose()
            Else
                SaveFileDialog1.Dispose()
                Exit Sub
            End If

            Application.DoEvents()
            Dim filExt As String = GetKAKUTYOSI(filPathName)
            ' The comparison is exact against ".STY". A file picked with another extension through
            ' the all-files filter ends the handler without writing and without a message.
            If filExt = ".STY" Then

                ' The chosen location is remembered only when a .sty file is actually written.
                mFileSave.m_BKBoardStyleInfoFolderPath = GetParentFolderPath(filPathName)
                mFileSave.m_BKBoardStyleInfoFileName = Path.GetFileName(filPathName)

                WriteBKBoardStyleInfo(filPathName, emBKBoardStyleIndex, emBKBoardStyleInfo, emRowItemList)
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End Try
    End Sub

    Private Sub btnRead_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRead.Click
        Dim CurDir As String = Nothing
        Dim filExt As String
        Dim fret As Boolean

        Try
            ' Loading is refused while BKBoardExists reports a board already set in the current
            ' album.
            If BKBoardExists() Then
                Dim strWork As String = "現在のアルバムに電子黒板が設定済みのため、異なる黒板スタイルの読み込みはできません。黒板が未設定の状態で読み込んで下さい。"
                MessageBox.Show(strWork, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            Dim OpenFileDialog1 As OpenFileDialog = New OpenFileDialog()
            With OpenFileDialog1
                .InitialDirectory = mFileSave.m_BKBoardStyleInfoFolderPath
                .FileName = mFileSave.m_BKBoardStyleInfoFileName
                .Filter = "styファイル(*.sty)|*.sty|すべてのファイル(*.*)|*.*"
                .FilterIndex = 1
                .Title = "黒板スタイル読み込み"
                .CheckFileExists = True
                .CheckPathExists = True
                .RestoreDirectory = True
                .DefaultExt = ".sty"
            End With

            Dim filPathName As String
            If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
                filPathName = OpenFileDialog1.FileName
                OpenFileDialog1.Dispose()
            Else
                OpenFileDialog1.Dispose()
                Exit Sub
            End If

            Application.DoEvents()

            filExt = GetKAKUTYOSI(filPathName)
            If filExt = ".STY" Then

                mFileSave.m_BKBoardStyleInfoFolderPath = GetParentFolderPath(filPathName)
                mFileSave.m_BKBoardStyleInfoFileName = Path.GetFileName(filPathName)

                ' Reads straight into the working copy. On failure, CopyBKBoardStyleInfo rebuilds
                ' the copy from the shared data, which also discards edits not yet adapted.
                fret = mBKBoard.ReadBKBoardStyleInfo(filPathName, emBKBoardStyleIndex, emBKBoardStyleInfo, emRowItemList)
                If fret = False Then
                    CopyBKBoardStyleInfo()
                End If
                ' Relays out the slots and recreates the previews for the loaded styles; the loop
                ' below then repaints each box.
                BKSheetRefresh()

                For intDim As Integer = 0 To GetUbound(BKSheet, 0)
                    If BKSheet(intDim) IsNot Nothing Then
                        BKSheet(intDim).Refresh()
                    End If
                Next

                PanelSheet.Refresh()
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Only sets the result and closes; FormClosed then discards the working copy.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        cAlbum1.DoOpacity(Me)
        m_ReturnDialog = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub btnAdapt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdapt.Click
        ' The write-back must happen before the form closes, because FormClosed clears
        ' emBKBoardStyleInfo.
        cAlbum1.DoOpacity(Me)
        m_ReturnDialog = DialogResult.OK
        SetBKBoardStyleInfo()

        m_BKBoardStyleIndex = emBKBoardStyleIndex
        
        ' The dialog closes by its result, as キャンセル does: Mono refuses Close() while another
        ' modal window (the board dialog) holds the input focus, and the click then did nothing.
        Me.DialogResult = DialogResult.OK

    End Sub

    ''' <summary>
    ''' MouseDown fires before DoubleClick, so the double-clicked preview is already the selection
    ''' when the edit dialog opens.
    ''' </summary>
    Private Sub BKSheet_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)
        btnStyleEdit.PerformClick()
    End Sub

    ''' <summary>
    ''' Selects the clicked style through its Tag. Refreshing PanelSheet moves the red frame and
    ''' repaints the previews.
    ''' </summary>
    Private Sub BKSheet_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        Dim tmpTag As Integer

        tmpTag = CInt(DirectCast(sender, PictureBox).Tag)
        emBKBoardStyleIndex = tmpTag

        PanelSheet.Refresh()
    End Sub

    ''' <summary>
    ''' Scroll supplies NewValue while the thumb is dragged. Programmatic changes to Value raise
    ''' only ValueChanged, so both events move the panel.
    ''' </summary>
    Private Sub VScroll1_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles VScroll1.Scroll
        PanelSheet.Top = PanelSheetTop - e.NewValue
    End Sub

    Private Sub VScroll1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles VScroll1.ValueChanged
        PanelSheet.Top = PanelSheetTop - VScroll1.Value
    End Sub

    ''' <summary>
    ''' Giving PanelSheet the focus on hover lets it receive MouseWheel, since wheel events go to
    ''' the focused control.
    ''' </summary>
    Private Sub PanelSheet_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelSheet.MouseMove
        PanelSheet.Select()
    End Sub

    ''' <summary>
    ''' Scrolls 70 pixels per notch, clamped to 0 and to Maximum - LargeChange + 1, the highest
    ''' value the scrollbar can reach. Example: Maximum 455 and LargeChange 10 cap at 446, so 400
    ''' moves to 446 rather than 470. A zero Delta takes the backward branch.
    ''' </summary>
    Private Sub PanelSheet_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelSheet.MouseWheel
        Try

            With VScroll1
                If .Visible = True Then
                    'スクロール量大きさ
                    If e.Delta > 0 Then
                        'ホイールが前方向に回転している
                        If (.Value - 70) >= 0 Then
                            .Value -= 70
                        Else
                            .Value = 0
                        End If
                    Else
                        'ホイールが後方向に回転している
                        If (.Value + 70) < ((.Maximum - .LargeChange) + 1) Then
                            .Value += 70
                        Else
                            .Value = (.Maximum - .LargeChange) + 1
                        End If
                    End If
                End If
            End With
        Catch
            ' If setting Value throws, the scrollbar jumps straight to the end matching the wheel
            ' direction.
            If e.Delta > 0 Then
                'ホイールが前方向に回転している
                VScroll1.Value = 0
            Else
                'ホイールが後方向に回転している
                VScroll1.Value = (VScroll1.Maximum - VScroll1.LargeChange) + 1
            End If

        End Try
    End Sub

    ''' <summary>
    ''' Draws the selection frame and the style names on the panel itself, beneath the preview
    ''' boxes.
    ''' </summary>
    Private Sub PanelSheet_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PanelSheet.Paint

        Dim StringPoint As New StringFormat()
        Dim RectF1 As System.Drawing.RectangleF
        Dim sFont As Font = New Font("MS UI Gothic", 9)
        Dim extMargin As Integer = 5
        Dim Rect As Rectangle
        Dim Pen1 As Pen

        ' The rectangle is one pixel smaller because DrawRectangle covers width+1 pixels.
        ' Inflating it by 3 on each side puts the 3-pixel frame just outside the slot.
        Rect = New Rectangle(CInt(BKSheetRectF(emBKBoardStyleIndex).Left), _
                             CInt(BKSheetRectF(emBKBoardStyleIndex).Top), _
                             CInt(BKSheetRectF(emBKBoardStyleIndex).Width - 1), _
                             CInt(BKSheetRectF(emBKBoardStyleIndex).Height - 1))

        Pen1 = New Pen(Color.Red, 3)

        Rect.Inflate(3, 3)
        e.Graphics.DrawRectangle(Pen1, Rect)

        StringPoint.Alignment = StringAlignment.Center
        StringPoint.LineAlignment = StringAlignment.Near

        ' Labels are placed 5 pixels below each slot in a 30-pixel band: even slots at x 20, odd
        ' slots at x 20+180+30 = 230. The left column thus follows the even indices and the right
        ' column the odd ones.
        For intDim As Integer = 0 To 7 Step 2

            RectF1 = New RectangleF(BKSheetLeft, BKSheetRectF(intDim).Top + BKSheetRectF(intDim).Height + extMargin, BKSheetWidth, 30)
            e.Graphics.DrawString(emBKBoardStyleInfo(intDim).tmStyleName, sFont, Brushes.Black, RectF1, StringPoint)
        Next

        For intDim As Integer = 1 To 7 Step 2
            RectF1 = New RectangleF(BKSheetLeft + BKSheetWidth + 30, BKSheetRectF(intDim).Top + BKSheetRectF(intDim).Height + extMargin, BKSheetWidth, 30)
            e.Graphics.DrawString(emBKBoardStyleInfo(intDim).tmStyleName, sFont, Brushes.Black, RectF1, StringPoint)
        Next

        sFont.Dispose()
        Pen1.Dispose()
        StringPoint.Dispose()

    End Sub

    ''' <summary>
    ''' Renders one style into its box on every paint. The style is loaded into emBKBoardObject, a
    ''' metafile is built, it is stretched over the client area, and then it is disposed. The box
    ''' was already sized to the board's aspect by BKSheetRect, so the stretch does not distort it.
    ''' </summary>
    Private Sub BKSheet_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)

        Dim tmpTag As Integer
        Dim Mataf As System.Drawing.Imaging.Metafile
        Dim g As Graphics
        Dim PictureMode As Integer

        tmpTag = CInt(DirectCast(sender, PictureBox).Tag)
        g = e.Graphics

        If FlagPaint Then
            Exit Sub
        End If

        If Not FlagFormShown Then
            Exit Sub
        End If

        SetBKBoardObject(emBKBoardStyleInfo(tmpTag))

        ' The render mode follows the OptPic choice on frmBKBoardSetting: picture mode when it is
        ' checked, print mode otherwise.
        If frmBKBoardSetting.OptPic.Checked Then
            PictureMode = CreateBKBoardMode.PictureMode
        Else
            PictureMode = CreateBKBoardMode.PrintMode
        End If

        Mataf = MakeMetaBKBoard(PictureMode, emBKBoardObject, Nothing, False)
        ' With no metafile, the box keeps only the background set in CreateBKSheet.
        If Mataf Is Nothing Then
            Return
        End If

        g.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic
        g.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.HighQuality
        g.PixelOffsetMode = System.Drawing.Drawing2D.PixelOffsetMode.HighQuality
        g.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAliasGridFit
        g.CompositingQuality = Drawing2D.CompositingQuality.HighQuality

        g.DrawImage(Mataf, New Rectangle(0, 0, DirectCast(sender, PictureBox).ClientRectangle.Width, DirectCast(sender, PictureBox).ClientRectangle.Height))

        Mataf.Dispose()

    End Sub

    ''' <summary>
    ''' Copies every field of one style onto the single shared cBKBoard. Because all eight previews
    ''' share that object, it must be reloaded right before each render.
    ''' </summary>
    Private Sub SetBKBoardObject(ByVal tmpBKBoardStyleInfo As BKBoardStyleInfo)
        Dim intDim As Integer

        With emBKBoardObject

            .StyleName = tmpBKBoardStyleInfo.tmStyleName

            For intDim = 0 To 6
                .RowDesign(intDim) = tmpBKBoardStyleInfo.tmRowDesign(intDim)
                .RowItem1ListString(intDim) = tmpBKBoardStyleInfo.tmRowItem1ListString(intDim)
                .RowItem2ListString(intDim) = tmpBKBoardStyleInfo.tmRowItem2ListString(intDim)
            Next

            .RatioIndex = tmpBKBoardStyleInfo.tmBKBoardStyle.tmRatioIndex
            .BackColorIndex = tmpBKBoardStyleInfo.tmBKBoardStyle.tmBackColorIndex
            .LineColorIndex = tmpBKBoardStyleInfo.tmBKBoardStyle.tmLineColorIndex
            .OuterLineWeightIndex = tmpBKBoardStyleInfo.tmBKBoardStyle.tmOuterLineWeightIndex
            .InnerLineWeightIndex = tmpBKBoardStyleInfo.tmBKBoardStyle.tmInnerLineWeightIndex
            .AddShade = tmpBKBoardStyleInfo.tmBKBoardStyle.tmAddShade
            .ShadeLocationIndex = tmpBKBoardStyleInfo.tmBKBoardStyle.tmShadeLocationIndex
            .WidthIndex = tmpBKBoardStyleInfo.tmBKBoardStyle.tmWidthIndex
            .LocationIndex = tmpBKBoardStyleInfo.tmBKBoardStyle.tmLocationIndex
            .LocationOffset = tmpBKBoardStyleInfo.tmBKBoardStyle.tmLocationOffset

            .ItemFontName = tmpBKBoardStyleInfo.tmRowItemFont.tmFontName
            .ItemFontBold = tmpBKBoardStyleInfo.tmRowItemFont.tmFontBold
            .ItemFontSizeIndex = tmpBKBoardStyleInfo.tmRowItemFont.tmFontSizeIndex
            .ItemFontColorIndex = tmpBKBoardStyleInfo.tmRowItemFont.tmFontColorIndex
            .BKItemAlignH = tmpBKBoardStyleInfo.tmRowItemFont.tmBKItemAlignH
            .Item1Adjust = tmpBKBoardStyleInfo.tmRowItemFont.tmItem1Adjust
            .Item2Adjust = tmpBKBoardStyleInfo.tmRowItemFont.tmItem2Adjust
            .ContentFontName = tmpBKBoardStyleInfo.tmRowContentFont.tmFontName
            .ContentFontBold = tmpBKBoardStyleInfo.tmRowContentFont.tmFontBold
            .ContentFontSizeIndex = tmpBKBoardStyleInfo.tmRowContentFont.tmFontSizeIndex
            .ContentFontColorIndex = tmpBKBoardStyleInfo.tmRowContentFont.tmFontColorIndex
            .BKContentAlignH = tmpBKBoardStyleInfo.tmRowContentFont.tmBKContentAlignH
        End With
    End Sub

    ''' <summary>
    ''' Only the working copy is reset: each style is cleared and initialized, then filled by
    ''' ReadDefaultBKBoardStyleInfo, which also receives the selection index. The shared data
    ''' changes only if the user then adapts.
    ''' </summary>
    Private Sub btnRegularStyle_Click(sender As Object, e As EventArgs) Handles btnRegularStyle.Click
        Dim strMsg As String = "黒板スタイルを既定スタイルに戻します。よろしいですか？"
        Dim dr As DialogResult = MessageBox.Show(strMsg, "フリー版フォトマスターII Pro", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
        If dr = DialogResult.No Then
            Exit Sub
        End If

        Application.DoEvents()
        DeleteBKBoardStyleInfo()

        For intDim As Integer = 0 To GetUbound(emBKBoardStyleInfo, 0)
            emBKBoardStyleInfo(intDim) = Nothing
            emBKBoardStyleInfo(intDim).Initialize()
        Next

        ReadDefaultBKBoardStyleInfo(emBKBoardStyleInfo, emBKBoardStyleIndex, emRowItemList)
        ' Rebuilds the layout and previews so the panel shows the default styles.
        BKSheetRefresh()
    End Sub

End Class
End Namespace

' Drives the panorama save window: Load resets view and trim state, creates a temporary folder
' tree under emstrParentFolderPath, restores the saved window bounds and fills the quality and
' file-size controls. Shown copies the preview image into the display subfolder, passes it to
' DrawPic with the GDI handle hBitmap and draws a scaled view. FixChangeSizeRate turns bW, bH, the
' Pict size and Index into the zoom limits and the drawn size, and Resize reruns it. FlagFormShown
' blocks Resize until Shown has loaded the image. Closing saves the window state, frees hBitmap,
' deletes the temporary folders and clears the trim state.
Imports System.IO
Imports System.Runtime.InteropServices

Namespace FreePhotomasterPro.NET
Partial Public Class frmPanoramaSave
    Inherits System.Windows.Forms.Form

    Public WithEvents Frame2 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Holds quality strings "100" down to "5" in steps of 5, so item index i stands for quality
    ''' (20 - i) * 5.
    ''' </summary>
    Public WithEvents ComboSaveQuality0 As System.Windows.Forms.ComboBox
    Public WithEvents txtSaveFileSize0 As System.Windows.Forms.TextBox
    ''' <summary>
    ''' OptFileSize00, 01 and 02 map to MM_None, MM_SaveQuality and MM_SaveFileSize in both
    ''' ControlSetting and VarSetting.
    ''' </summary>
    Public WithEvents OptFileSize02 As System.Windows.Forms.RadioButton
    Public WithEvents OptFileSize01 As System.Windows.Forms.RadioButton
    Public WithEvents OptFileSize00 As System.Windows.Forms.RadioButton
    Public WithEvents ListView1 As System.Windows.Forms.ListView

    '－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－
    '名前：btnClose_Click()
    '機能：フォームを閉じるボタンを押した時にフォームを閉じる
    '－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        DoOpacity(Me)

        ' Close raises FormClosing and then FormClosed, and those handlers do the cleanup.
        Me.Close()

    End Sub

    Private Sub btnClose_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles btnClose.Paint
        ' The drawing is handed to btnOKDrawIcon with the button as sender.
        btnOKDrawIcon(sender, e.Graphics)
    End Sub
    '－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－
    '名前：UserFormq_Closed()
    '機能：フォームを閉じた時の処理
    '－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－
    Private Sub frmPanoramaSave_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' The GDI handle is released before the folders that held the loaded file are removed.
        Call DeletehBitmap()

        'パノラマ保存用一時フォルダの中のファイルとフォルダを全部削除
        If My.Computer.FileSystem.DirectoryExists(emstrParentFolderPath) Then
            Try
                ' Exceptions are swallowed so that a locked file cannot stop the trim reset that
                ' follows.
                My.Computer.FileSystem.DeleteDirectory(emstrParentFolderPath, FileIO.DeleteDirectoryOption.DeleteAllContents)
            Catch
            End Try
        End If

        '矩形トリミング情報をクリアし、画像をセットして表示
        Call ResetEdgeTrim()

        Call SetTrimEmpty()

        'ウィンドウの状態を保存
        If Me.WindowState = FormWindowState.Minimized Then
            ' The window state to remember was already captured in FormClosing, so this change
            ' does not alter what Load restores.
            Me.WindowState = FormWindowState.Normal
        End If

    End Sub

    '－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－
    '名前：frmPanoramaSave_FormClosing()
    '機能：フォームが閉じ際
    '－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－
    Private Sub frmPanoramaSave_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        DoOpacity(Me)
        Call ResetAngleDraw()
        ' FormClosing runs before FormClosed, so this can record Minimized; Load reopens Minimized
        ' as Normal.
        m_frmPanoramaSaveWindowState = Me.WindowState
    End Sub

    '－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－
    '名前：CreateFolder()
    '機能：フォルダを作る
    '返送値：フォルダが作れたらTru
    '－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－
    Private Function CreateFolder(ByVal FolderName As String) As Boolean
        Dim strFolderPath As String

        ' Plain concatenation with no separator, so emstrParentFolderPath must end with one or
        ' FolderName must start with one.
        strFolderPath = emstrParentFolderPath & FolderName
        If My.Computer.FileSystem.DirectoryExists(strFolderPath) = False Then
            Try
                My.Computer.FileSystem.CreateDirectory(strFolderPath)
            Catch ex As Exception
                MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", _
                                         MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End Try

        End If

        ' True also when the folder already existed; False only after a failed create and its
        ' message box.
        Return True
    End Function


    '－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－
    '名前：CreateTempFolder()
    '機能：パノラマ保存用一時フォルダの中に表示用、前用、後用、表示前の全てのアングルを含む元ファイル用フォルダを作る
    '－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－
    Private Sub CreateTempFolder()

        Dim Success As Boolean

        ' Results are not checked, so after one failure the remaining folders are still tried.
        Success = CreateFolder(ThisShowFolderName)
        Success = CreateFolder(PreFolderName)
        Success = CreateFolder(PosFolderName)
        Success = CreateFolder(OrgFolderName)

    End Sub

    '－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－
    '名前：MakeTempFolderEmpty()
    '機能：引数のフォルダの中を空にする
    '－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－
    Private Sub MakeTempFolderEmpty(ByVal strFolderName As String)

        Dim strFilePath As String
        Dim buf As String()
        Dim FileObject As String
        Dim i As Integer

        strFilePath = emstrParentFolderPath & strFolderName

        If My.Computer.FileSystem.DirectoryExists(strFilePath) = True Then

            FileObject = emstrParentFolderPath & strFolderName
            ' GetFiles returns an empty array for an empty folder, so the loop then does nothing;
            ' subfolders are left untouched.
            buf = IO.Directory.GetFiles(FileObject, "*", IO.SearchOption.TopDirectoryOnly)

            If buf IsNot Nothing Then
                For i = 0 To buf.Length - 1

                    Try
                        ' Deleted permanently rather than moved to the Recycle Bin; a failure on
                        ' one file is ignored and the loop moves on.
                        FileIO.FileSystem.DeleteFile(buf(i), FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently)
                    Catch
                    End Try
                Next
            End If


        Else
            'パノラマ保存用一時フォルダを作る
            Try
                ' A missing folder is created instead, so the folder exists and is empty on either
                ' path.
                My.Computer.FileSystem.CreateDirectory(strFilePath)
            Catch ex As Exception
                MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", _
                                         MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End Try

        End If


    End Sub

    '－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－
    '名前：frmPanoramaSave_KeyDown()
    '機能：KeyDownイベント
    '－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－
    Private Sub frmPanoramaSave_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Dim KeyCode As Keys
        Dim CurPos As Point
        Dim NewPos As Point

        KeyCode = e.KeyCode

        '現在のカーソル位置
        CurPos = Cursor.Position

        '座標の位置
        NewPos = Pict.PointToClient(CurPos)

        ' Delete takes the newest polygon point off while a polygon is being drawn; Escape leaves
        ' the active mode.
        If KeyCode = Keys.Delete Then
            '削除キーならばポイントを１つ減らす
            If FlagTrimPolygonDraw Then

                ' Stays 0 when NewDrawClass is Nothing, which the check below treats like too few
                ' points.
                Dim SelIndex As Integer

                If NewDrawClass IsNot Nothing Then
                    SelIndex = NewDrawClass.NumPoint
                End If

                ' At least two points must remain before removal; with 3 points, index 2 is
                ' removed and 2 are left.
                If SelIndex >= 2 Then
                    m_PolygonIndex -= 1
                    NewDrawClass.RemoveAtPoint(SelIndex - 1)

                    Dim picMain As Graphics
                    picMain = Pict.CreateGraphics

                    ' Redrawn on a temporary Graphics from CreateGraphics, disposed straight
                    ' after.
                    DrawPolyLine(picMain)

                    picMain.Dispose()

                    If m_PolygonIndex >= 0 Then
                        ' Passes the cursor position in Pict client coordinates and the negated
                        ' scroll offsets; the return value updates FlagAddPointToPolygon.
                        FlagAddPointToPolygon = DrawPolygonBorderLine(Pict, 0, NewPos.X, NewPos.Y, -HScrollValue, -VScrollvalue)
                    End If
                End If
            End If
        ElseIf KeyCode = Keys.Escape Then
            ' Only the first matching mode in this order reacts to one Escape press.
            If FlagTrimPolygonDraw Then
                Call TrimPolygonEnd()
            ElseIf FlagTrimPolygonShown Then
                ' In a shown polygon, the first Escape only leaves single-point move and the
                ' second clears the polygon.
                If m_PolygonMove = EnumPolygonMoveMode.mm_MoveOnePoint Then
                    m_PolygonMove = EnumPolygonMoveMode.mm_MoveAllPoint
                    Pict.Refresh()
                Else
                    Call SetTrimPolygonEmpty()
                End If
            ElseIf FlagTrimLassoDraw Then
                Call TrimLassoEnd()
            ElseIf FlagTrimLassoShown Then
                Call SetTrimLassoEmpty()
            ElseIf FlagTrimDrawStart Or FlagTrimShown Then
                Call SetTrimRectEmpty()
            ElseIf emFlagEdgeTrimMode Then
                Call ResetEdgeTrim()
            ElseIf emFlagAngleMode Then
                Call ResetAngleDraw()
            End If
        End If
    End Sub

    '－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－
    '名前：UserForm_Load()
    '機能：フォームを表示したときの処理
    '－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－
    Private Sub frmPanoramaSave_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim ListWidth As Integer

        Opacity = 100

        ListView1.Visible = False
        PanelWaitingMessage.Visible = False

        '幅の取得
        ListWidth = ListView1.Width

        '項目名のタイトルを表示
        ListView1.Columns.Clear()
        ' Column one takes 42% of the width; column two takes 58% but never less than 300, so a
        ' 400-wide list gets 168 and 300 and scrolls.
        ListView1.Columns.Add("項目名", CInt(0.42 * ListWidth), HorizontalAlignment.Left)
        If 0.58 * ListWidth > 300 Then
            ListView1.Columns.Add("情報", CInt(0.58 * ListWidth), HorizontalAlignment.Left)
        Else
            ListView1.Columns.Add("情報", 300, HorizontalAlignment.Left)
        End If

        'Undo,Redoの選択不可
        Call UnDoReDoEnableChange(False)


        'フォームを開いた状態で保存以外のボタンを押した時にフォームに戻った時に入っている値を保存するため、最初にフォームが開いたときのみ初期化
        If FlagfrmPanoramaSaveOnceLoad = False Then
            ' Defaults are set only while FlagfrmPanoramaSaveOnceLoad is False, so values chosen
            ' earlier survive a reopen.
            emResizedFileSizeType = EnumResizedFileSizeType.MM_None
            emSaveQuality = 95
            emFlagOpenFolderAfterSave = True
        End If

        FlagScroll = False
        HScrollValue = 0
        VScrollvalue = 0
        ' Each zoom step multiplies the size by 1.15 when Index is positive and by 0.85 when it is
        ' negative.
        ChangeSizeRate = 0.15    '拡大縮小率

        ' Index 0 draws the image at its own size.
        Index = 0
        FlagPicMoveX = False
        FlagPicMoveY = False

        ' 0 means no bitmap is held; DeletehBitmap tests this.
        hBitmap = 0
        ' Keeps Resize from redrawing until Shown has read the image.
        FlagFormShown = False

        VScroll1.Visible = False
        HScroll1.Visible = False
        PicCorner.Visible = False

        FlagEdgeTrimMove = False
        FlagTrimShown = False
        FlagTrimPolygonShown = False
        FlagTrimLassoShown = False

        'トリミング範囲をクリア
        SetRectEmpty(m_TrimRect)

        'トリミングポリゴンをクリア
        m_TrimPolygon = Nothing

        'トリミングラッソをクリア
        m_TrimLasso = Nothing

        m_PencurPtr = IntPtr.Zero
        emFlagAngleMode = False

        'パノラマ保存用一時フォルダが無ければ作る
        If My.Computer.FileSystem.DirectoryExists(emstrParentFolderPath) = False Then
            Try
                My.Computer.FileSystem.CreateDirectory(emstrParentFolderPath)
            Catch
            End Try

        End If

        ' Runs after the parent folder step; if the parent could not be made, CreateFolder shows
        ' the error for each subfolder.
        Call CreateTempFolder()

        ' Saved bounds that IsLocationValid rejects are replaced through
        ' SetfrmPanoramaSaveWindowPos before they are applied.
        If Thumbnail.IsLocationValid(m_frmPanoramaSaveLeft, m_frmPanoramaSaveTop, m_frmPanoramaSaveWidth, m_frmPanoramaSaveHeight, m_frmPanoramaSaveWindowState) = False Then
            Call SetfrmPanoramaSaveWindowPos()
        End If

        'ウィンドウの状態を復元
        If m_frmPanoramaSaveWindowState = FormWindowState.Normal Or m_frmPanoramaSaveWindowState = FormWindowState.Minimized Then
            Me.SetBounds(m_frmPanoramaSaveLeft, m_frmPanoramaSaveTop, m_frmPanoramaSaveWidth, m_frmPanoramaSaveHeight)
            Me.WindowState = FormWindowState.Normal
        ElseIf m_frmPanoramaSaveWindowState = FormWindowState.Maximized Then
            ' Bounds are set before maximizing, so restoring the window returns to the saved
            ' normal bounds.
            Me.SetBounds(m_frmPanoramaSaveLeft, m_frmPanoramaSaveTop, m_frmPanoramaSaveWidth, m_frmPanoramaSaveHeight)
            Me.WindowState = m_frmPanoramaSaveWindowState
        End If

        'コントロールの初期設定
        Call ControlSetting()

        Me.Refresh()
    End Sub

    '－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－
    '名前：ControlSetting()
    '機能：各種コントロールの設定
    '－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－
    Private Sub ControlSetting()


        ' Default name joins both source names without extensions, e.g. IMG_01.jpg and IMG_05.jpg
        ' give IMG_01_IMG_05.
        txtFileName.Text = System.IO.Path.GetFileNameWithoutExtension(frmMakePanorama.emstrFileNameArray(0)) & "_" & System.IO.Path.GetFileNameWithoutExtension(frmMakePanorama.PicView2strFileName)
        lblFolderPath.Text = mstrPath

        Select Case emResizedFileSizeType
            Case EnumResizedFileSizeType.MM_None
                OptFileSize00.Checked = True
            Case EnumResizedFileSizeType.MM_SaveQuality
                OptFileSize01.Checked = True
            Case EnumResizedFileSizeType.MM_SaveFileSize
                OptFileSize02.Checked = True
        End Select

        Dim Arr_buf As Integer
        With ComboSaveQuality0

            .BringToFront()
            .BeginUpdate()
            .Items.Clear()

            For Arr_buf = 20 To 1 Step -1
                .Items.Add((Arr_buf * 5).ToString)
            Next Arr_buf
            .EndUpdate()

            ' Quality 95 gives index 1, item "95"; a quality that is not a multiple of 5 rounds to
            ' the nearest item, and indexes outside 0 to 19 other than -1 make the setter throw.
            .SelectedIndex = CInt(20 - emSaveQuality / 5)

        End With

        btnThisFolderSave.BackColor = ToColor(RGB(255, 192, 255))

        ' These controls start disabled, then follow the checked option.
        ComboSaveQuality0.Enabled = False
        Label17.Enabled = False
        txtSaveFileSize0.Enabled = False
        Label16.Enabled = False
        ' After the blanket disable, only the controls belonging to the checked option are enabled
        ' again.
        Call ControlEnabledChange()

        CheckCopyOrgPics.Checked = True

    End Sub

    '－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－
    '名前：ControlEnabledChange()
    '機能：Enabled,Visible等各種コントロールの有効無効化
    '－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－
    Private Sub ControlEnabledChange()


        ' If no option is checked, the enabled states are left as they are.
        If OptFileSize00.Checked = True Then
            ComboSaveQuality0.Enabled = False
            Label17.Enabled = False

            txtSaveFileSize0.Enabled = False
            Label16.Enabled = False
        ElseIf OptFileSize01.Checked = True Then

            ComboSaveQuality0.Enabled = True
            Label17.Enabled = True

            txtSaveFileSize0.Enabled = False
            Label16.Enabled = False
        ElseIf OptFileSize02.Checked = True Then


            ComboSaveQuality0.Enabled = False
            Label17.Enabled = False

            txtSaveFileSize0.Enabled = True
            Label16.Enabled = True
        End If

    End Sub

    '－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－
    '名前：VarSetting()
    '機能：各種変数への値設定
    '－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－
    Private Function VarSetting() As Boolean


        If OptFileSize00.Checked = True Then
            emResizedFileSizeType = EnumResizedFileSizeType.MM_None

        ElseIf OptFileSize01.Checked = True Then
            emResizedFileSizeType = EnumResizedFileSizeType.MM_SaveQuality

        Else
            ' Any state other than the first two options counts as the file-size mode.
            emResizedFileSizeType = EnumResizedFileSizeType.MM_SaveFileSize

            ' Val reads a leading number, so "abc" or "" gives 0 and is rejected; the mode above
            ' has already been stored.
            If Val(txtSaveFileSize0.Text) <= 0 Then
                MessageBox.Show("保存容量の設定値が適切ではありません。", "フリー版フォトマスターII Pro", _
                                     MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If
        End If


        '保存時画質
        emSaveQuality = (20 - ComboSaveQuality0.SelectedIndex) * 5

        '保存時のファイルサイズ
        emSaveFileSize = CSng(Val(txtSaveFileSize0.Text) * 1024)

        emFlagOpenFolderAfterSave = CheckOpenFolder.Checked

        Return True

    End Function

    '－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－
    '名前：MADTIFF1_Paint()
    '機能：フォームの再描画の必要がある時に行う処理
    '－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－
    Private Sub frmPanoramaSave_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint

        Using linePen As New Pen(Color.Black)
            ' Draws a horizontal line from just inside the right edge of CheckOpenFolder to just
            ' left of btnSaveAs, 3 pixels above the checkbox middle.
            e.Graphics.DrawLine(linePen, CheckOpenFolder.Left + CheckOpenFolder.Width - 3, CheckOpenFolder.Top + CInt(CheckOpenFolder.Height / 2) - 3 _
                                , btnSaveAs.Left - 3, CheckOpenFolder.Top + CInt(CheckOpenFolder.Height / 2) - 3)
        End Using

    End Sub


    '－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－
    '名前：frmPanoramaSave_Resize()
    '機能：Resizeイベント
    '－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－
    Private Sub frmPanoramaSave_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' A minimized form has no usable client size, so nothing is recomputed then.
        If Me.WindowState = FormWindowState.Minimized Then Return
        If FlagFormShown = False Then Return

        MaxPictW = Pict.ClientRectangle.Width
        MaxPictH = Pict.ClientRectangle.Height

        Call FixChangeSizeRate()

        ' Index is first kept at or above -Nmin and then raised one step; with Nmin 3 and Index -5
        ' it becomes -3, then -2.
        If Index < -1 * Nmin Then
            Index = -1 * Nmin
        End If

        Index += 1

        縮小描画(True)

    End Sub

    '－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－
    '名前：frmPanoramaPreview_ResizeEnd()
    '機能：Resizeイベント
    '－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－
    Private Sub frmPanoramaPreview_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd

        'フォームの位置を保存
        m_frmPanoramaSaveLeft = Me.Left
        ' ResizeEnd follows a finished user move or resize, so these are the bounds Load applies
        ' next time.
        m_frmPanoramaSaveTop = Me.Top
        m_frmPanoramaSaveWidth = Me.Width
        m_frmPanoramaSaveHeight = Me.Height
    End Sub
    '－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－
    '名前：frmPanoramaSave_Shown()
    '機能：フォームが表示された後に行う処理
    '－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－
    Private Sub frmPanoramaSave_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Dim CopyFileName As String
        Dim CopyFileName2 As String

        Me.Refresh()
        ' Lets the form paint and Pict reach its final client size before the slow copy and read.
        Application.DoEvents()

        MaxPictW = Pict.ClientRectangle.Width
        MaxPictH = Pict.ClientRectangle.Height

        Cursor = Cursors.WaitCursor

        'パノラマ表示用一時ファイルをコピー
        CopyFileName = frmMakePanorama.PanoramaPreviewstrFilePath
        ' The copy overwrites any earlier display file at this path.
        CopyFileName2 = emstrParentFolderPath & ThisShowFolderName & PanoramaThisShowFileName

        Call CreateFolder(ThisShowFolderName)

        ' If the preview file is missing, ReadFile still reads whatever display file already sits
        ' in the folder.
        If My.Computer.FileSystem.FileExists(CopyFileName) Then
            Try
                My.Computer.FileSystem.CopyFile(CopyFileName, CopyFileName2, True)
            Catch ex As Exception
                Cursor = Cursors.Default
                MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", _
                                         MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' Leaving here keeps FlagFormShown False, so later Resize events do not redraw.
                Exit Sub
            End Try
        End If

        Call ReadFile()

        Call ShowFileSize()

        FlagFormShown = True

        Cursor = Cursors.Default
    End Sub

    '－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－
    '名前：DeletehBitmap()
    '機能：Bitmapハンドルを削除し、変数を初期化
    '－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－
    Private Sub DeletehBitmap()

        ' A nonzero handle converts to True; DeleteObject frees the GDI bitmap and the field is
        ' reset so it is not freed twice.
        If hBitmap Then
            DeleteObject(hBitmap)
            hBitmap = 0
        End If
    End Sub

    '－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－
    '名前：ReadFile()
    '機能：ファイルを読み込む
    '－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－
    Private Sub ReadFile()
        Dim Success As Integer
        Dim strFilePath As String

        'Bitmapがある場合は削除、変数を初期化
        Call DeletehBitmap()

        strFilePath = emstrParentFolderPath & ThisShowFolderName & PanoramaThisShowFileName
        ' Success is not checked; FixChangeSizeRate then works from bW and bH as they stand after
        ' the call.
        Success = DrawPic(strFilePath, hBitmap, 0, 0, False, bW, bH, bitCount, True, False)

        Call FixChangeSizeRate()

        縮小描画(True)

    End Sub

    '※============================================================================
    '機能    :拡大率の調節
    '引数    :なし
    '返り値  :なし
    '機能説明:描画する際に画像が描画画面からはみ出さず、
    '         Buttonを40回で最大になるような拡大率を返す
    '※============================================================================
    Private Sub FixChangeSizeRate()
        ' Any runtime error, such as CInt of an infinite ratio when bW or bH is 0, is skipped and
        ' the next line runs.
        On Error Resume Next
        Dim NUp As Integer
        Dim NLeft As Integer
        Dim Fixeds As Single
        Dim PictWFixed As Integer
        Dim PictHFixed As Integer

        PictWFixed = MaxPictW
        PictHFixed = MaxPictH

        If bW < PictWFixed And bH < PictHFixed Then

            ' Log(1) is 0, so an image smaller than Pict on both axes gets Nmin 1.
            Nmin = CInt(Int(Math.Log(1) / Math.Log(1 - ChangeSizeRate)) + 1)

        Else

            ' For Pict 800 wide and bW 2000, Log(0.4)/Log(0.85) is about 5.64, giving 6 steps;
            ' 0.85^6 times 2000 is about 754, which fits.
            NLeft = CInt(Int(Math.Log(PictWFixed / bW) / Math.Log(1 - ChangeSizeRate)) + 1)
            NUp = CInt(Int(Math.Log(PictHFixed / bH) / Math.Log(1 - ChangeSizeRate)) + 1)

            ' The larger step count wins so both axes fit; an axis that already fits yields a
            ' negative count and loses.
            If NLeft >= NUp Then
                Nmin = NLeft
            Else
                Nmin = NUp
            End If
        End If

        Nmax = 10 '(+10)の拡大を限度とする

        ' Ten steps in give 1.15^10, about 4.05, so bW 1000 reaches about 4046 at the top step.
        Fixeds = CSng(Math.Pow(1 + ChangeSizeRate, Nmax))

        Dim PictWMaxed As Integer
        Dim PictHMaxed As Integer

        PictWMaxed = CInt(bW * Fixeds)
        PictHMaxed = CInt(bH * Fixeds)

        If Index >= 0 Then

            ' Zooming in and out are not inverses: one step each way gives 1.15 * 0.85 = 0.9775 of
            ' the size.
            Fixeds = CSng(Math.Pow(1 + ChangeSizeRate, Index))

            PictW = CInt(bW * Fixeds)
            PictH = CInt(bH * Fixeds)

        Else

            ' For Index -2 and bW 2000 the factor is 0.7225, giving a drawn width of 1445.
            Fixeds = CSng(Math.Pow(1 - ChangeSizeRate, -Index))

            PictW = CInt(bW * Fixeds)
            PictH = CInt(bH * Fixeds)

        End If
    End Sub

    Private Sub SetCursor(ByVal PX As Single, ByVal PY As Single)
        ' Takes Pict client coordinates, converts them to screen coordinates and moves the mouse
        ' pointer there; CInt rounds half to even.
        Cursor.Position = Pict.PointToScreen(New Point(CInt(PX), CInt(PY)))
    End Sub

End Class

End Namespace

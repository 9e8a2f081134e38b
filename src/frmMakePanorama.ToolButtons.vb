' Toolbar commands for the panorama form: each button's Click handler passes the button's caption
' to one dispatcher, which checks the selection, clears any trim frame and then runs the matching
' action. The actions work on two parallel arrays: file names in emstrFileNameArray and thumbnail
' bitmap handles in hBitmapArray. SelectedIndexArray holds indices into both arrays. Undo keeps
' one step on disk: SetPreFile moves the current file into the Pre folder, UnDo parks the shown
' file in the Pos folder and brings the Pre copy back, and ReDo returns the Pos copy. Reset copies
' from the Org folders and clears both temporary folders. In each of these, PresentStage chooses
' the thumbnail variant (one-stage) or the panorama-view variant (two-stage).
Option Strict Off
Option Explicit On

Imports FreePhotomasterPro.NET
Imports Microsoft.WindowsAPICodePack.Dialogs
Imports Microsoft.WindowsAPICodePack
Imports PortableDevices.NET
Imports System.Windows.Forms
Imports System.IO.Path
Imports ClsXMLkun
Imports System.Drawing.Drawing2D
Imports System.Data.OleDb
Imports XlsxReport

Namespace FreePhotomasterPro.NET

    Partial Public Class frmMakePanorama
        Inherits System.Windows.Forms.Form

        ''' <summary>
        ''' Dispatches a toolbar command by its caption, so every Case string must match a button's
        ''' Text exactly. The order is fixed: guard checks first, then clearing of trim frames and
        ''' polyline mode, then the action itself. Nothing runs while cAlbumLayout.m_FlagDraw is
        ''' set.
        ''' </summary>
        Private Sub ToolStrip1ButtonClick(ByVal ButtonName As String)
            If cAlbumLayout.m_FlagDraw Then Exit Sub
            Dim blnFlagCheck As Boolean
            blnFlagCheck = True
            '元に戻す　2014/6/21
            If PresentStage = EnumStage.MM_OneStage AndAlso (ButtonName = "左90°" Or ButtonName = "右90°" Or ButtonName = "回転角入力" Or ButtonName = "削除") Then
                ' In the one-stage thumbnail view, rotating or deleting needs at least one
                ' selected thumbnail. A GetUbound result of -1 means the selection is empty.
                If cDrawPicture.GetUbound(SelectedIndexArray, 0) = -1 Then blnFlagCheck = False
            End If
            ' In the two-stage view, every command needs an active picture view, because the
            ' commands act on PicView1 or PicView2.
            If PresentStage = EnumStage.MM_TwoStage AndAlso PicViewKind = EnumPicViewKind.MM_None Then blnFlagCheck = False
            If blnFlagCheck = False Then
                MessageBox.Show("画像を選択して下さい。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            ' The trim button's checked state is read before ResetEdgeTrim runs, so the "画像のトリミング"
            ' case below toggles from the state the user saw when clicking, whatever ResetEdgeTrim
            ' changes.
            Dim blnPushState As Boolean = 画像のトリミングToolStripButton1.Checked
            '2014/5/3
            ResetEdgeTrim()
            mPolygonObject.m_FlagPolyLineType = mPolygonObject.EnumPolyLineType.mm_None

            '全てラジオボタン　2014/5/2
            Select Case ButtonName
                ' Zoom commands return here, so they never reach the trim-clearing branch or the
                ' action Select below.
                Case "拡大"
                    Call 拡大()
                    Exit Sub
                Case "縮小"
                    Call 縮小(False)
                    Exit Sub
                Case "全体表示"
                    Call 縮小(True)
                    Exit Sub
                Case "画像コピー", "拡大", "縮小", "全体表示", "範囲枠取り消し"
                    ' While a rectangle or polygon frame is being started, the active view shows a
                    ' cross cursor for the first click.
                    If FlagTrimDrawStart Or FlagTrimPolygonDrawStart Then
                        '新規に第1回目のクリックをした時　2014/5/4
                        If PicViewKind = EnumPicViewKind.MM_One Then
                            PicView1.Cursor = Cursors.Cross
                        Else
                            PicView2.Cursor = Cursors.Cross
                        End If
                    End If
                Case Else
                    Select Case ButtonName
                        ' Each range tool clears only the other kind of frame, so pressing the
                        ' same tool again keeps its own frame for the toggle below. Every other
                        ' command clears both kinds of frame.
                        Case "範囲設定(任意形)"
                            SetTrimRectEmpty()
                            mPolygonObject.m_FlagPolyLineType = mPolygonObject.EnumPolyLineType.mm_None
                        Case "範囲設定(矩形)"
                            SetTrimPolygonEmpty()
                            mPolygonObject.m_FlagPolyLineType = mPolygonObject.EnumPolyLineType.mm_None
                        Case Else
                            SetTrimEmpty()
                            mPolygonObject.m_FlagPolyLineType = mPolygonObject.EnumPolyLineType.mm_None
                    End Select
            End Select

            '全てチェックボタン　2014/5/2
            Select Case ButtonName
                Case "開く"
                    Call OpenThumbNailFile()
                Case "全選択"
                    'ツールバーをクリックしても　2015/1/5
                    Call AllSelect()
                Case "全解除"
                    Call AllDeSelect()
                Case "左90°"
                    ' Rotation and deletion change the images or their order, so panorama point
                    ' mode is reset first.
                    Call ResetPanoramaPointMode(True)
                    Call L90Rotate()
                Case "右90°"
                    Call ResetPanoramaPointMode(True)
                    Call R90Rotate()
                Case "回転角入力"
                    Call ResetPanoramaPointMode(True)
                    Call RotateAnyAngle()
                Case "並びを左右反転"
                    Call 並びを左右反転()
                Case "削除"
                    Call ResetPanoramaPointMode(True)
                    Call DeleteSelectedThumbNail()
                Case "範囲設定(矩形)"
                    Call ResetPanoramaPointMode(True)
                    範囲設定ToolStripButton1.Checked = Not 範囲設定ToolStripButton1.Checked
                    If 範囲設定ToolStripButton1.Checked Then
                        SetTrimPolygonEmpty()
                        FlagTrimDrawStart = True
                    Else
                        SetTrimRectEmpty()
                    End If
                Case "範囲設定(任意形)"
                    Call ResetPanoramaPointMode(True)
                    任意形範囲設定ToolStripButton1.Checked = Not 任意形範囲設定ToolStripButton1.Checked
                    If 任意形範囲設定ToolStripButton1.Checked Then
                        SetTrimRectEmpty()
                        ' Starting a freehand frame discards the shared trim polygon and the
                        ' drawing object, then builds a fresh one, so earlier points cannot carry
                        ' over.
                        FlagTrimPolygonDrawStart = True
                        cPublicVar.m_TrimPolygon = Nothing
                        NewDrawClass = Nothing
                        Call InitDrawPolygonClass()
                    Else
                        SetTrimPolygonEmpty()
                    End If
                Case "範囲枠取り消し"
                    SetTrimEmpty()
                Case "画像のトリミング"
                    'OrgSeikeiの外のギザギザ　2014/3/2
                    Call ResetPanoramaPointMode(True)
                    ' If the button was up, edge-trim mode is entered with kind MM_TrimNone, the
                    ' toolbar button and the menu item are both checked, and both views repaint.
                    ' If the button was already down, ResetEdgeTrim leaves the mode instead.
                    If Not blnPushState Then
                        emEdgeTrimKind = EnumTrimKind.MM_TrimNone
                        emFlagEdgeTrimMode = True
                        画像のトリミングToolStripButton1.Checked = True
                        画像トリミングToolStripMenuItem.Checked = True
                        '画像トリミングセット　2014/2/26
                        PicView1.Refresh()
                        PicView2.Refresh()
                    Else
                        Call ResetEdgeTrim()
                    End If
                Case "明るさ/コントラスト/ガンマ補正"
                    Call 明るさ_コントラスト_ガンマ補正()
                Case "レベル補正(ヒストグラム)"
                    Call レベル補正_ヒストグラム()
                Case "自動レベル補正"
                    Call 自動レベル補正()
                Case "自動コントラスト補正"
                    Call 自動コントラスト補正()
                Case "黒つぶれ(暗部)補正"
                    Call 黒つぶれ_暗部_補正()
            End Select
        End Sub
        ''' <summary>
        ''' Reverses the order of the selected images inside their own slots and leaves unselected
        ''' slots untouched. Example: the selection {5,2,7} is sorted to {2,5,7}; if those slots
        ''' held names A,B,C, they now hold C,B,A, and each bitmap handle moves with its name.
        ''' </summary>
        Private Sub 並びを左右反転()
            If PresentStage = EnumStage.MM_TwoStage Then Exit Sub
            If cDrawPicture.GetUbound(SelectedIndexArray, 0) = -1 Then Exit Sub
            Try
                Dim ubnd As Integer = cDrawPicture.GetUbound(SelectedIndexArray, 0)
                'ソードしてしまってはだめ　2014/3/1
                Dim intWkArray1() As Integer
                ' The selection is sorted in a copy, so SelectedIndexArray itself keeps its order.
                ReDim intWkArray1(ubnd)
                Array.Copy(SelectedIndexArray, intWkArray1, ubnd + 1)
                Array.Sort(intWkArray1)
                Dim strWkArray1() As String
                Dim i As Integer
                ReDim strWkArray1(ubnd)
                Dim intWkArray2() As Integer
                ReDim intWkArray2(ubnd)
                ' Names and handles are gathered in ascending slot order, so reversing this list
                ' mirrors the sequence as it appears on screen.
                For i = 0 To ubnd
                    strWkArray1(i) = emstrFileNameArray(intWkArray1(i))
                    intWkArray2(i) = hBitmapArray(intWkArray1(i))
                Next
                Dim strWkArray2() As String
                Dim intWkArray3() As Integer
                ReDim strWkArray2(ubnd)
                ReDim intWkArray3(ubnd)
                Dim j As Integer
                For j = 0 To ubnd
                    strWkArray2(j) = strWkArray1(ubnd - j)
                    intWkArray3(j) = intWkArray2(ubnd - j)
                Next
                Dim k As Integer
                ' The reversed values are written back into the same sorted slots. Each handle is
                ' only moved, never freed, so no bitmap is lost or duplicated.
                For k = 0 To ubnd
                    emstrFileNameArray(intWkArray1(k)) = strWkArray2(k)
                    hBitmapArray(intWkArray1(k)) = intWkArray3(k)
                Next

                PicPanel.Refresh()
            Catch
            End Try
        End Sub
        ''' <summary>
        ''' Lets the user pick several JPEG files, keeps only those with a .JPG or .JPEG extension
        ''' as reported by GetKAKUTYOSI, and hands them to CopyFileAndMakeBitmap1. It then remembers
        ''' their folder for the next time. It does nothing in the two-stage view.
        ''' </summary>
        Private Sub OpenThumbNailFile()
            If PresentStage = EnumStage.MM_TwoStage Then Exit Sub
            Dim strOpenFileNames() As String = Nothing 'ファイル名配列
            Dim dlg As OpenFileDialog = New OpenFileDialog
            '使用フォルダ設定
            With dlg
                ' 初期表示するディレクトリをセット
                If My.Computer.FileSystem.DirectoryExists(m_PanoramaOpenFolderPath) Then
                    .InitialDirectory = m_PanoramaOpenFolderPath
                Else
                    ' Falls back to the Documents path when the remembered folder no longer
                    ' exists, appending the separator so that InitialDirectory is a folder path.
                    .InitialDirectory = m_strMyDocumentsPath & m_strPathSeparatorChar
                End If
                ' 格納先のファイル名をセット
                .FileName = String.Empty
                ' ファイルタイプの表示 JPEGファイルのみ
                .Filter = "JPEGファイル(*.jpg,*.jpeg)|*.jpg;*.jpeg" 'ファイルタイプ指定
                ' タイトル部にセットする文字列をセット
                .Title = "JPEGファイルを開く"
                ' 既定（.で指定した文字列以外を入力したとき）の拡張子をセット
                .DefaultExt = ".jpg"
                '複数選択　2014/2/26
                .Multiselect = True '複数選択可
                ' ファイルが存在しない場合警告とメッセージ表示する
                .CheckFileExists = True 'ファイルが存在しない時に警告
                .CheckPathExists = True 'ファイルが存在しない時に警告
                .RestoreDirectory = True 'フォルダを元に戻す
            End With

            '「開く」ダイアログボックスをオープン
            If dlg.ShowDialog = Windows.Forms.DialogResult.OK Then
                Application.DoEvents()

                Dim j As Integer = 0
                Dim strKakutyosi As String
                Dim i As Integer
                'フォルダなどを削除した時　2014/4/14
                For i = 0 To cDrawPicture.GetUbound(dlg.FileNames, 0)
                    strKakutyosi = cAlbum1.GetKAKUTYOSI(dlg.FileNames(i))
                    If strKakutyosi = ".JPG" Or strKakutyosi = ".JPEG" Then
                        ReDim Preserve strOpenFileNames(j)
                        strOpenFileNames(j) = dlg.FileNames(i)
                        j = j + 1
                    End If
                Next i
                dlg.Dispose()
                If strOpenFileNames Is Nothing Then Exit Sub

                Call CopyFileAndMakeBitmap1(strOpenFileNames)
                PicPanel.Refresh()
                ' The next starting folder is the parent of the first file kept. A separator is
                ' appended if missing, because other code builds paths by concatenating this
                ' folder with a file name.
                m_PanoramaOpenFolderPath = cDrawPicture.GetParentFolderPath(strOpenFileNames(0))
                '開いた末尾が\か判断する　2014/4/16
                If m_PanoramaOpenFolderPath.Substring(m_PanoramaOpenFolderPath.Length - 1, 1) <> m_strPathSeparatorChar Then
                    m_PanoramaOpenFolderPath += m_strPathSeparatorChar
                End If
            Else
                dlg.Dispose()
            End If
        End Sub
        ''' <summary>
        ''' Deletes the selected thumbnails after confirmation. It removes their files from the
        ''' shown and Org folders, compacts the parallel arrays and frees the removed bitmap
        ''' handles. Example: with four images and selection {1,3}, slots 0 and 2 survive as the new
        ''' slots 0 and 1.
        ''' </summary>
        Private Sub DeleteSelectedThumbNail()
            If PresentStage = EnumStage.MM_TwoStage Then Exit Sub
            If cDrawPicture.GetUbound(emstrFileNameArray, 0) = -1 Then Exit Sub
            If cDrawPicture.GetUbound(SelectedIndexArray, 0) = -1 Then Exit Sub
            Dim ii As DialogResult
            ii = MessageBox.Show("現在選択されている写真を削除します。よろしいですか？", "フリー版フォトマスターII Pro", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
            If ii = Windows.Forms.DialogResult.No Then Exit Sub
            Application.DoEvents()

            Dim ubnd As Integer = cDrawPicture.GetUbound(emstrFileNameArray, 0)
            Dim strWkArray1() As String
            ReDim strWkArray1(ubnd)
            ' Names and handles are copied first, because the originals are erased and rebuilt
            ' below. An emptied name in the copy marks a slot for removal.
            Array.Copy(emstrFileNameArray, strWkArray1, ubnd + 1)
            Dim intWkArray1() As Integer
            ReDim intWkArray1(cDrawPicture.GetUbound(hBitmapArray, 0))
            Array.Copy(hBitmapArray, intWkArray1, cDrawPicture.GetUbound(hBitmapArray, 0) + 1)
            Dim i As Integer
            Dim myFileName As String

            'ファイルコピー　2014/3/6
            Call MakePrePosFolderEmpty()

            ' File deletion errors are ignored, so a locked file stays on disk while its entry is
            ' still removed from the arrays.
            For i = 0 To cDrawPicture.GetUbound(SelectedIndexArray, 0)
                strWkArray1(SelectedIndexArray(i)) = String.Empty
                myFileName = emstrParentFolderPath & ThumbNailThisShowFolderName & emstrFileNameArray(SelectedIndexArray(i))
                If My.Computer.FileSystem.FileExists(myFileName) = True Then
                    Try
                        'ｓｈｕイメージ修正　2014/11/11
                        My.Computer.FileSystem.DeleteFile(myFileName)
                    Catch
                    End Try
                End If
                myFileName = emstrParentFolderPath & ThumbNailOrgFolderName & emstrFileNameArray(SelectedIndexArray(i))
                If My.Computer.FileSystem.FileExists(myFileName) = True Then
                    Try
                        'ｓｈｕイメージ修正　2014/11/11
                        My.Computer.FileSystem.DeleteFile(myFileName)
                    Catch
                    End Try
                End If
            Next i
            Erase emstrFileNameArray
            Erase hBitmapArray

            Dim intCount As Integer = 0
            ' Kept slots are appended in order, which keeps the relative order of the remaining
            ' images. A removed slot's GDI bitmap is released with DeleteObject, so its handle is
            ' not leaked once the array forgets it.
            For i = 0 To cDrawPicture.GetUbound(strWkArray1, 0)
                If strWkArray1(i) <> String.Empty Then
                    ReDim Preserve emstrFileNameArray(intCount), hBitmapArray(intCount)
                    emstrFileNameArray(intCount) = strWkArray1(i)
                    hBitmapArray(intCount) = intWkArray1(i)
                    intCount += 1
                Else
                    If intWkArray1(i) <> 0 Then
                        Call cAPIFunctions.DeleteObject(intWkArray1(i))
                        intWkArray1(i) = 0
                    End If
                End If
            Next
            ' The selection is cleared, because its indices no longer match the compacted arrays.
            Erase SelectedIndexArray
            FlagThumbNailSelected = False
            ' Next is enabled only when the upper bound is above 0, that is, when at least two
            ' images remain. A single image leaves it disabled.
            If cDrawPicture.GetUbound(emstrFileNameArray, 0) > 0 Then
                btnNext1.Enabled = True
            Else
                btnNext1.Enabled = False
            End If
            PicPanel.Refresh()
        End Sub

        ''' <summary>
        ''' Each toolbar Click handler forwards its button's Text to ToolStrip1ButtonClick, which
        ''' chooses the action from that caption.
        ''' </summary>
        Private Sub 全選択ToolStripButton1_Click(sender As System.Object, e As System.EventArgs) Handles 全選択ToolStripButton1.Click
            Call ToolStrip1ButtonClick(CType(sender, System.Windows.Forms.ToolStripButton).Text)

        End Sub

        Private Sub 全解除ToolStripButton1_Click(sender As System.Object, e As System.EventArgs) Handles 全解除ToolStripButton1.Click
            Call ToolStrip1ButtonClick(CType(sender, System.Windows.Forms.ToolStripButton).Text)

        End Sub

        Private Sub 範囲設定ToolStripButton1_Click(sender As System.Object, e As System.EventArgs) Handles 範囲設定ToolStripButton1.Click
            Call ToolStrip1ButtonClick(CType(sender, System.Windows.Forms.ToolStripButton).Text)
        End Sub
        Private Sub 任意形範囲設定ToolStripButton1_Click(sender As System.Object, e As System.EventArgs) Handles 任意形範囲設定ToolStripButton1.Click
            Call ToolStrip1ButtonClick(CType(sender, System.Windows.Forms.ToolStripButton).Text)
        End Sub
        Private Sub 範囲枠取り消しToolStripButton1_Click(sender As System.Object, e As System.EventArgs) Handles 範囲枠取り消しToolStripButton1.Click
            Call ToolStrip1ButtonClick(CType(sender, System.Windows.Forms.ToolStripButton).Text)
        End Sub

        Private Sub 画像のトリミングToolStripButton1_Click(sender As System.Object, e As System.EventArgs) Handles 画像のトリミングToolStripButton1.Click
            Call ToolStrip1ButtonClick(CType(sender, System.Windows.Forms.ToolStripButton).Text)
        End Sub

        Private Sub 開くToolStripButton1_Click(sender As System.Object, e As System.EventArgs) Handles 開くToolStripButton1.Click
            Call ToolStrip1ButtonClick(CType(sender, System.Windows.Forms.ToolStripButton).Text)
        End Sub

        Private Sub 左90度ToolStripButton1_Click(sender As System.Object, e As System.EventArgs) Handles 左90度ToolStripButton1.Click
            Call ToolStrip1ButtonClick(CType(sender, System.Windows.Forms.ToolStripButton).Text)
        End Sub

        Private Sub 右90度ToolStripButton1_Click(sender As System.Object, e As System.EventArgs) Handles 右90度ToolStripButton1.Click
            Call ToolStrip1ButtonClick(CType(sender, System.Windows.Forms.ToolStripButton).Text)
        End Sub

        Private Sub 回転角入力ToolStripButton1_Click(sender As System.Object, e As System.EventArgs) Handles 回転角入力ToolStripButton1.Click
            Call ToolStrip1ButtonClick(CType(sender, System.Windows.Forms.ToolStripButton).Text)
        End Sub
        Private Sub 削除ToolStripButton1_Click(sender As System.Object, e As System.EventArgs) Handles 削除ToolStripButton1.Click
            Call ToolStrip1ButtonClick(CType(sender, System.Windows.Forms.ToolStripButton).Text)
        End Sub

        Private Sub 並びを左右反転ToolStripButton1_Click(sender As System.Object, e As System.EventArgs) Handles 並びを左右反転ToolStripButton1.Click
            Call ToolStrip1ButtonClick(CType(sender, System.Windows.Forms.ToolStripButton).Text)

        End Sub
        Private Sub 明るさコントラストガンマ補正ToolStripButton4_Click(sender As System.Object, e As System.EventArgs) Handles 明るさコントラストガンマ補正ToolStripButton1.Click
            Call ToolStrip1ButtonClick(CType(sender, System.Windows.Forms.ToolStripButton).Text)
        End Sub

        Private Sub レベル補正ヒストグラムToolStripButton4_Click(sender As System.Object, e As System.EventArgs) Handles レベル補正ヒストグラムToolStripButton1.Click
            Call ToolStrip1ButtonClick(CType(sender, System.Windows.Forms.ToolStripButton).Text)
        End Sub


        Private Sub 自動レベル補正ToolStripButton4_Click(sender As System.Object, e As System.EventArgs) Handles 自動レベル補正ToolStripButton1.Click
            Call ToolStrip1ButtonClick(CType(sender, System.Windows.Forms.ToolStripButton).Text)
        End Sub

        Private Sub 自動コントラスト補正ToolStripButton4_Click(sender As System.Object, e As System.EventArgs) Handles 自動コントラスト補正ToolStripButton1.Click
            Call ToolStrip1ButtonClick(CType(sender, System.Windows.Forms.ToolStripButton).Text)
        End Sub

        Private Sub 黒つぶれ暗部補正ToolStripButton4_Click(sender As System.Object, e As System.EventArgs) Handles 黒つぶれ暗部補正ToolStripButton1.Click
            Call ToolStrip1ButtonClick(CType(sender, System.Windows.Forms.ToolStripButton).Text)
        End Sub

        ''' <summary>
        ''' Selects every slot whose bitmap handle is non-zero, so slots without a thumbnail bitmap
        ''' are skipped. The selected flag is set only if at least one slot was selected. The panel
        ''' repaints and the tool buttons that depend on a selection are updated.
        ''' </summary>
        Private Sub AllSelect()
            '全選択ボタンクリック　2014/4/2
            If PresentStage = EnumStage.MM_TwoStage Then Exit Sub
            If cDrawPicture.GetUbound(hBitmapArray, 0) = -1 Then Exit Sub
            Erase SelectedIndexArray
            Dim i As Integer
            For i = 0 To cDrawPicture.GetUbound(hBitmapArray, 0)
                If hBitmapArray(i) <> 0 Then
                    ' The array grows by one and the index goes into its new last slot. Starting
                    ' from an erased array, GetUbound gives -1, so the first index lands in slot
                    ' 0.
                    ReDim Preserve SelectedIndexArray(cDrawPicture.GetUbound(SelectedIndexArray, 0) + 1)
                    SelectedIndexArray(cDrawPicture.GetUbound(SelectedIndexArray, 0)) = i
                End If
            Next i
            If cDrawPicture.GetUbound(SelectedIndexArray, 0) >= 0 Then
                FlagThumbNailSelected = True
            End If
            PicPanel.Refresh()
            ThumbNailSelectedToolStripEnabledChange()
        End Sub

        ''' <summary>
        ''' Clears the selection and the selected flag, then repaints and updates the
        ''' selection-dependent buttons. It does nothing in the two-stage view.
        ''' </summary>
        Private Sub AllDeSelect()
            '全選択解除ボタンクリック　2014/4/2
            If PresentStage = EnumStage.MM_TwoStage Then Exit Sub
            FlagThumbNailSelected = False
            Erase SelectedIndexArray
            PicPanel.Refresh()
            ThumbNailSelectedToolStripEnabledChange()
        End Sub

        ''' <summary>
        ''' Discards the single undo and redo step by emptying both temporary folders and disabling
        ''' all undo, redo and reset controls.
        ''' </summary>
        Private Sub MakePrePosFolderEmpty()
            SubMakeTempFolderEmpty(PreFolderName)
            SubMakeTempFolderEmpty(PosFolderName)
            Call UnDoReDoEnableChange(False)
        End Sub
        ''' <summary>
        ''' Saves an undo point before an edit and writes the edited bitmap. When FlagDoFolderEmpty
        ''' is set, any earlier step is dropped first, so only one step is ever kept.
        ''' </summary>
        Private Sub SetPreFile(ByVal hBitmap As Integer, ByVal strFileName As String, ByVal strFolderName As String, ByVal strCommandName As String, FlagDoFolderEmpty As Boolean)
            If FlagDoFolderEmpty Then Call MakePrePosFolderEmpty()
            emUnDoCommandName = strCommandName
            Dim myFileName As String
            myFileName = emstrParentFolderPath & strFolderName & strFileName
            'ファイルコピー　2014/3/6
            Dim myPreFileName As String
            myPreFileName = emstrParentFolderPath & PreFolderName & strFileName
            Dim myWkFileName As String
            ' The current file is copied to a fixed work name in the same folder before the move
            ' below removes it. That work copy is then passed to SavehBitmap along with the
            ' destination.
            myWkFileName = emstrParentFolderPath & strFolderName & "photomasterphotomaster.jpg"
            If My.Computer.FileSystem.FileExists(myFileName) = True Then
                Try
                    'ｓｈｕイメージ修正　2014/11/11
                    My.Computer.FileSystem.CopyFile(myFileName, myWkFileName, True)
                Catch
                End Try
            End If
            ' Moving the current file into the Pre folder is what makes undo possible. If the move
            ' fails, undo stays disabled and its caption is not updated, but the new bitmap is
            ' still saved.
            Try
                'ｓｈｕイメージ修正　2014/11/11
                My.Computer.FileSystem.MoveFile(myFileName, myPreFileName, True)
                アンドゥToolStripButton1.Text = "アンドゥ" & "(" & emUnDoCommandName & ")" & "の取り消し"
                UnDoReDoEnableChange(True)
            Catch
            End Try

            'JPEG繰り返し圧縮によるノイズ　2010/12/25
            cAlbum1.SavehBitmap(hBitmap, myFileName, myWkFileName, 100, True)
        End Sub
        ''' <summary>
        ''' Undo, redo and reset first cancel edge trimming, any trim frame and polyline mode, so no
        ''' frame drawn over the old image survives the swap.
        ''' </summary>
        Private Sub アンドゥToolStripButton1_Click(sender As System.Object, e As System.EventArgs) Handles アンドゥToolStripButton1.Click
            Call ResetEdgeTrim()
            SetTrimEmpty()
            mPolygonObject.m_FlagPolyLineType = mPolygonObject.EnumPolyLineType.mm_None
            Call UnDo()
        End Sub

        Private Sub リドゥToolStripButton1_Click(sender As System.Object, e As System.EventArgs) Handles リドゥToolStripButton1.Click
            '2014/5/3
            Call ResetEdgeTrim()
            SetTrimEmpty()
            mPolygonObject.m_FlagPolyLineType = mPolygonObject.EnumPolyLineType.mm_None
            Call ReDo()
        End Sub
        Private Sub リセットToolStripButton1_Click(sender As System.Object, e As System.EventArgs) Handles リセットToolStripButton1.Click
            '      全ての編集を取り消して、元の画像に戻す 
            Call ResetEdgeTrim()
            SetTrimEmpty()
            mPolygonObject.m_FlagPolyLineType = mPolygonObject.EnumPolyLineType.mm_None
            ' Reset returns False when the user declines. Nothing further happens here in either
            ' case.
            If Reset() = False Then Exit Sub
        End Sub
        ''' <summary>
        ''' Performs one undo step: undo is disabled and redo is enabled with the command's name in
        ''' its caption. The shown file is parked in Pos before the Pre copy overwrites it. That
        ''' order is required, because reversing it would lose the file that redo needs.
        ''' </summary>
        Private Sub UnDo()
            アンドゥToolStripButton1.Enabled = False
            アンドウ1つ前に戻るToolStripMenuItem.Enabled = False

            'UNDOボタン、UNDOボタン追加　2006/10/30　⑥　⑦
            リドゥToolStripButton1.Enabled = True
            リドゥToolStripButton1.Text = "リドゥ" & "(" & emUnDoCommandName & ")" & "の再実行"
            リドウToolStripMenuItem.Enabled = True
            Application.DoEvents()

            ' The Pos folder is created if needed and emptied, so it holds only the state being
            ' undone.
            CreateFolder(PosFolderName)
            Call SubMakeTempFolderEmpty(PosFolderName)

            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            'PreFolderName PosFolderName
            If PresentStage = EnumStage.MM_OneStage Then
                Call ThumbNailReplaceFile(ThumbNailThisShowFolderName, PosFolderName, False)
                Call ThumbNailReplaceFile(PreFolderName, ThumbNailThisShowFolderName, True)
            ElseIf PresentStage = EnumStage.MM_TwoStage Then
                ' In the two-stage view, only the file of the active picture view is swapped, and
                ' the preview is redrawn afterward.
                Call PanoramaReplaceFile(ThisShowFolderName, PosFolderName, False)
                Call PanoramaReplaceFile(PreFolderName, ThisShowFolderName, True)
                ShowPanoramaPreview(0)
            End If
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End Sub
        ''' <summary>
        ''' Restores the state saved in Pos by UnDo and flips the buttons back, so undo is again the
        ''' only available step. The Pos file is copied rather than moved.
        ''' </summary>
        Private Sub ReDo()
            'リドゥボタン処理　2014/2/26
            リドゥToolStripButton1.Enabled = False
            リドウToolStripMenuItem.Enabled = False
            アンドゥToolStripButton1.Enabled = True
            アンドウ1つ前に戻るToolStripMenuItem.Enabled = True

            Application.DoEvents()
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            If PresentStage = EnumStage.MM_OneStage Then
                Call ThumbNailReplaceFile(PosFolderName, ThumbNailThisShowFolderName, True)
            ElseIf PresentStage = EnumStage.MM_TwoStage Then
                Call PanoramaReplaceFile(PosFolderName, ThisShowFolderName, True)
                ShowPanoramaPreview(0)
            End If

            Me.Cursor = System.Windows.Forms.Cursors.Default
        End Sub
        ''' <summary>
        ''' Asks for confirmation, then copies the Org files over the shown ones for the current
        ''' selection or active view. It clears the undo history and disables undo, redo and reset.
        ''' Declining exits through Exit Function, which returns the default False.
        ''' </summary>
        Private Function Reset() As Boolean
            '全ての編集を取り消して、元の画像に戻す 2008/6/26
            Dim ret As DialogResult
            ret = MessageBox.Show("現在選択中の画像をリセットします。よろしいですか？", "フリー版フォトマスターII Pro", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
            If ret = Windows.Forms.DialogResult.No Then Exit Function
            Application.DoEvents()
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            'ファイルコピー　2014/3/6
            SubMakeTempFolderEmpty(PreFolderName)
            SubMakeTempFolderEmpty(PosFolderName)
            If PresentStage = EnumStage.MM_OneStage Then
                Call ThumbNailReplaceFile(ThumbNailOrgFolderName, ThumbNailThisShowFolderName, True)
            ElseIf PresentStage = EnumStage.MM_TwoStage Then
                Call PanoramaReplaceFile(OrgFolderName, ThisShowFolderName, True)
                ShowPanoramaPreview(0)
            End If
            Call UnDoReDoEnableChange(False)
            Me.Cursor = System.Windows.Forms.Cursors.Default
            Return True
        End Function
        ''' <summary>
        ''' Copies each selected image's file from the source folder into the destination folder.
        ''' With FlagShow set, it rebuilds that image's thumbnail from the new file and draws it.
        ''' Selected files missing from the source are skipped.
        ''' </summary>
        Private Sub ThumbNailReplaceFile(ByVal strSrcFoldername As String, ByVal strDestFolderName As String, ByVal FlagShow As Boolean)
            Dim strTransFolderName As String = emstrParentFolderPath & strSrcFoldername
            Dim strOrgFolderName As String = emstrParentFolderPath & strDestFolderName
            '        ファイル登録　2008/3/6　ファイルコピー
            '2016/10/24
            Dim bmi As cPublicVar.BITMAPINFO = Nothing
            ' The header describes an uncompressed 24-bit bitmap of thumbnail size, which
            ' MakeThumbNail uses with the panel's device context to build each thumbnail.
            bmi.Initialize()
            bmi.bmiHeader.biSize = System.Runtime.InteropServices.Marshal.SizeOf(bmi.bmiHeader)
            bmi.bmiHeader.biBitCount = 24
            bmi.bmiHeader.biHeight = ThumbNailHeight
            bmi.bmiHeader.biWidth = ThumbNailWidth
            bmi.bmiHeader.biPlanes = 1
            bmi.bmiHeader.biCompression = BI_RGB
            'ThumbNailWidth, ThumbNailHeightを　百分率に　2008/9/11
            Dim g As Graphics = PicPanel.CreateGraphics
            ' A single device context taken from the panel serves every thumbnail in the loop. It
            ' is released and the Graphics object disposed only after the loop ends.
            Dim hDC As Integer
            hDC = CInt(g.GetHdc())

            Dim i As Integer
            Dim myFileName As String
            For i = 0 To cDrawPicture.GetUbound(SelectedIndexArray, 0)
                myFileName = emstrFileNameArray(SelectedIndexArray(i))
                '写真ファイル存在チェック　2008/6/19
                If My.Computer.FileSystem.FileExists(strTransFolderName & myFileName) = True Then
                    'ファイルコピー　2014/3/6
                    Try
                        'ｓｈｕイメージ修正　2014/11/11
                        My.Computer.FileSystem.CopyFile(strTransFolderName & myFileName, strOrgFolderName & myFileName, True)
                    Catch
                    End Try
                    If FlagShow = True Then
                        ' The old GDI bitmap is freed before its slot receives the new handle, so
                        ' replacing a thumbnail does not leak a handle.
                        If hBitmapArray(SelectedIndexArray(i)) <> 0 Then
                            Call cAPIFunctions.DeleteObject(hBitmapArray(SelectedIndexArray(i)))
                        End If
                        hBitmapArray(SelectedIndexArray(i)) = MakeThumbNail(hDC, bmi, strOrgFolderName & myFileName)
                        Call DrawDetailThumbNail(hDC, SelectedIndexArray(i) - emPicCol, SelectedIndexArray(i))
                    End If
                End If
            Next i
            g.ReleaseHdc(hDC)
            g.Dispose()
        End Sub

        ''' <summary>
        ''' Copies the active view's file from the source folder to the destination folder and, with
        ''' FlagShow set, reloads it into that view. If no view is active, the file name stays empty
        ''' and no file is copied.
        ''' </summary>
        Private Sub PanoramaReplaceFile(ByVal strSrcFoldername As String, ByVal strDestFolderName As String, ByVal FlagShow As Boolean)
            Dim strSrcBitmapFileName As String = String.Empty
            If PicViewKind = EnumPicViewKind.MM_One Then
                strSrcBitmapFileName = PicView1strFileName
            ElseIf PicViewKind = EnumPicViewKind.MM_Two Then
                strSrcBitmapFileName = PicView2strFileName
            End If

            Dim strTransFolderName As String = emstrParentFolderPath & strSrcFoldername
            Dim myOrgFileName As String
            Dim strOrgFolderName As String = emstrParentFolderPath & strDestFolderName
            myOrgFileName = strOrgFolderName & strSrcBitmapFileName
            '        ファイル登録　2008/3/6　ファイルコピー
            '写真ファイル存在チェック　2008/6/19
            If My.Computer.FileSystem.FileExists(strTransFolderName & strSrcBitmapFileName) = True Then
                'ファイルコピー　2014/3/6
                Try
                    'ｓｈｕイメージ修正　2014/11/11
                    My.Computer.FileSystem.CopyFile(strTransFolderName & strSrcBitmapFileName, myOrgFileName, True)
                Catch
                End Try
                If FlagShow = True Then
                    Call ReadFile(myOrgFileName, PicViewKind)
                End If
            End If
        End Sub

        ''' <summary>
        ''' Reports whether the shown panorama file is present in the shown folder.
        ''' </summary>
        Private Function IsPanoramaExists() As Boolean
            Dim myFileName As String = emstrParentFolderPath & ThisShowFolderName & PanoramaThisShowFileName
            Return My.Computer.FileSystem.FileExists(myFileName)
        End Function

        ''' <summary>
        ''' True turns on undo and reset but always turns redo off, since a fresh edit or undo point
        ''' makes any redo stale. False turns off all six toolbar buttons and menu items. Only UnDo
        ''' turns redo on.
        ''' </summary>
        Public Sub UnDoReDoEnableChange(ByVal blnWk As Boolean)
            If blnWk Then
                アンドゥToolStripButton1.Enabled = blnWk
                リドゥToolStripButton1.Enabled = False
                リセットToolStripButton1.Enabled = blnWk
                アンドウ1つ前に戻るToolStripMenuItem.Enabled = blnWk
                リドウToolStripMenuItem.Enabled = False
                現在の画像を画質調整前に戻すリセットToolStripMenuItem.Enabled = blnWk
            Else
                アンドゥToolStripButton1.Enabled = blnWk
                リドゥToolStripButton1.Enabled = blnWk
                リセットToolStripButton1.Enabled = blnWk
                アンドウ1つ前に戻るToolStripMenuItem.Enabled = blnWk
                リドウToolStripMenuItem.Enabled = blnWk
                現在の画像を画質調整前に戻すリセットToolStripMenuItem.Enabled = blnWk
            End If
        End Sub
    End Class

End Namespace

' Applies noise removal to the displayed photo or to one selected clip picture, clears album
' working folders and shape-object arrays, copies files through the shell, and handles the
' text-box, copy, cut, paste and group menus for drawn shape objects. The noise handler copies the
' source bitmap, runs the median filter on the copy with a progress callback, and clips the result
' to a polygon or lasso trim when one is shown. It then either records the old and new bitmaps and
' swaps the copy into hBitmap, or hands the copy to the clip redraw. FlagBusy and the progress
' panel are set before filtering and reset on every exit that follows. The object menus work
' through the shared SelectedObjectClass array: row 0 holds the object kind and row 1 its index,
' and the redraw routine reads both.
Imports FreePhotomasterPro.NET.CommentInfo

Namespace FreePhotomasterPro.NET
Partial Friend Class frmThumbNailPicEdit
    Inherits System.Windows.Forms.Form

#Region "メソッド"
    'メソッド
#Region "編集"
#Region "ノイズ除去"
    ''' <summary>
    ''' Picks the source from the album selection: no clip means the main picture, a bitmap clip is
    ''' filtered and redrawn as a clip, and an enhanced metafile clip is refused. Each source is
    ''' filtered on a copy, so nothing changes until the filter reports success.
    ''' </summary>
    Private Sub ノイズ除去ToolStripButton4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ノイズ除去ToolStripButton4.Click
        '画質調整
        Dim intError As Integer
        Dim blnResult As cAPIFunctions.BOOL
        Dim intIndex As mCommentInfo.EnumSelectedClipPicType
        Dim ClipBitmap As Integer
        Dim ClipIndex As Integer
        Dim ClipWidth As Integer
        Dim ClipHeight As Integer
        ' Returns the kind of the single selected clip and fills ClipBitmap and ClipIndex by
        ' reference. ClipWidth and ClipHeight are filled only later, from the main picture size.
        intIndex = mCommentInfo.GetSelectedAlbumOneClipPicType(ClipBitmap, ClipIndex)
        ' Because of operator precedence this reads as (emstrFileName = String.Empty) = True, so
        ' the warning appears only when no clip is selected and no file name is set.
        If intIndex = mCommentInfo.EnumSelectedClipPicType.MM_None AndAlso _
                emstrFileName = String.Empty = True Then
            Dim ResultMessageBoxShow As System.Windows.Forms.DialogResult = MessageBox.Show("表示されている写真がありません。", "フリー版フォトマスターII Pro", System.Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        ' Runs before any branch, so the trim state is checked even when the operation then stops
        ' for a metafile clip.
        VerifyTrimRectEmpty()
        ' The clip is reselected and the shapes are redrawn before the refusal message, so the
        ' selection stays visible while the message is open.
        If intIndex = mCommentInfo.EnumSelectedClipPicType.MM_EnhanceMetaFile Then
            mCommentInfo.SelectOneClipPic(ClipIndex)
            DrawAutoShape(Nothing)
            Dim ResultMessageBoxShow As System.Windows.Forms.DialogResult = MessageBox.Show("拡張メタファイルは画質調整できません。", "フリー版フォトマスターII Pro", System.Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        ' A bitmap clip is reselected and redrawn here, then processed in the Else branch below.
        If intIndex = mCommentInfo.EnumSelectedClipPicType.MM_Bitmap Then
            mCommentInfo.SelectOneClipPic(ClipIndex)
            DrawAutoShape(Nothing)
        End If

        If intIndex = mCommentInfo.EnumSelectedClipPicType.MM_None Then
            ' A zero handle means no picture is loaded, so the method returns without a message
            ' and before any busy state is set.
            If hBitmap = 0 Then Exit Sub
            ' The filter runs on a copy so that hBitmap stays intact for SetPrePoshBitmap and for
            ' the failure and cancel paths. A zero result is treated as a failed copy.
            PicViewSubhBitmap = cDrawPicture.CopyDIBSection(hBitmap)
            If PicViewSubhBitmap = 0 Then
                Dim ResultMessageBoxShow As System.Windows.Forms.DialogResult = MessageBox.Show("メモリ不足により、ビットマップのコピーができないため、操作を続行できません。", "フリー版フォトマスターII Pro", System.Windows.Forms.MessageBoxButtons.OK)
                Exit Sub
            End If
            ' FlagBusy is set before the progress UI appears. The cancel branch below checks it to
            ' see whether cleanup has already been done.
            FlagInterrupt = False
            FlagResize = False
            FlagBusy = True
            With ProgressBar1
                .Maximum = 100 '0ではいけない
                .Minimum = 0
                .Value = 0
                ' The bar fills the width of BackPanel and is 18 pixels high. The panel that holds
                ' it is placed over the status strip.
                .SetBounds(0, 0, BackPanel.ClientRectangle.Width, 18)
                .Visible = True
            End With
            With PanelProgressBar
                .BackColor = System.Drawing.SystemColors.ButtonFace
                .SetBounds(0, StatusStrip1.Top, StatusStrip1.Width, StatusStrip1.Height)
                .BringToFront()
                .Visible = True
            End With
            ' pntArray starts with one element, so pntArray(0) is a valid argument even when no
            ' trim is shown and PointCount stays 0.
            Dim pntArray(0) As System.Drawing.Point
            Dim PointCount As Integer
            Dim tmpTrimBoundingRectEx As cAPIFunctions.RECTEx
            ' With a rectangle, polygon or lasso trim shown, the filter gets the trim's bounding
            ' rectangle and its points. Otherwise it gets an empty rectangle from SetRectEmpty.
            If FlagTrimShown = True Or FlagTrimPolygonShown = True Or FlagTrimLassoShown = True Then
                tmpTrimBoundingRectEx = cAlbum1.GetDrawFormTrimArea(PointCount, pntArray, hBitmap, Me, False)
            Else
                blnResult = cAPIFunctions.SetRectEmpty(tmpTrimBoundingRectEx)
            End If
            ' The result is read three ways: 0 takes the failure path, -1 takes the cancel path,
            ' and any other value lets the filtered copy be used.
            intError = cDrawPicture.MedianFilter(PicViewSubhBitmap, tmpTrimBoundingRectEx, PointCount, _
                                            pntArray(0), AddressOf ProgressCount)
            ' On failure the copy is deleted, the busy state and panel are cleared and the trim is
            ' reset. No message is shown.
            If intError = 0 Then
                If PicViewSubhBitmap <> 0 Then
                    blnResult = cAPIFunctions.DeleteObject(PicViewSubhBitmap)
                    PicViewSubhBitmap = 0
                End If
                PanelProgressBar.Visible = False
                FlagBusy = False
                SetTrimEmpty()
                Exit Sub
            End If
            If intError = -1 Then
                'キャンセルの場合だけに設定
                If FlagBusy = False Then
                    Exit Sub
                End If
                ' On a cancel the copy is freed but the trim is left in place, unlike the failure
                ' path.
                If PicViewSubhBitmap <> 0 Then
                    blnResult = cAPIFunctions.DeleteObject(PicViewSubhBitmap)
                    PicViewSubhBitmap = 0
                End If
                PanelProgressBar.Visible = False
                FlagBusy = False
                Exit Sub
            End If
            ' Only polygon and lasso trims are clipped afterwards. IsRectEmpty returning 0 means
            ' the bounding rectangle is not empty. MakeBitmapByClipping takes the filtered copy
            ' and the unfiltered hBitmap and returns the bitmap that replaces PicViewSubhBitmap.
            If (FlagTrimPolygonShown = True Or FlagTrimLassoShown = True) Then
                If cAPIFunctions.IsRectEmpty(tmpTrimBoundingRectEx) = 0 Then
                    PicViewSubhBitmap = cAlbum1.MakeBitmapByClipping(PicViewSubhBitmap, hBitmap)
                    ' A zero result from clipping counts as failure. The cursor, panel, busy flag
                    ' and trim are reset, and hBitmap keeps the original picture.
                    If PicViewSubhBitmap = 0 Then
                        Cursor = System.Windows.Forms.Cursors.Default
                        PanelProgressBar.Visible = False
                        FlagBusy = False
                        SetTrimEmpty()
                        Exit Sub
                    End If
                End If
            End If

            ' The old and new bitmaps are recorded under the operation name before hBitmap is
            ' overwritten. The previous handle is not deleted here.
            SetPrePoshBitmap(hBitmap, PicViewSubhBitmap, "ノイズ除去")
            hBitmap = PicViewSubhBitmap
            ' The picture size is read into ClipWidth and ClipHeight and then used to repaint the
            ' new bitmap.
            GetPicSizeLong(ClipWidth, ClipHeight)
            PicturePaint(hBitmap, ClipWidth, ClipHeight)

            ' Marks that picture quality has been changed, after the new bitmap is in place.
            cPublicVar.m_FlagGasituChange = True
        Else 'If intIndex = mCommentInfo.EnumSelectedClipPicType.MM_None Then
            'MM_Bitmap
            PicViewSubhBitmap = cDrawPicture.CopyDIBSection(ClipBitmap)
            If PicViewSubhBitmap = 0 Then
                Dim ResultMessageBoxShow As System.Windows.Forms.DialogResult = MessageBox.Show("メモリ不足により、ビットマップのコピーができないため、操作を続行できません。", "フリー版フォトマスターII Pro", System.Windows.Forms.MessageBoxButtons.OK)
                Exit Sub
            End If
            FlagInterrupt = False
            FlagResize = False
            FlagBusy = True
            With ProgressBar1
                .Maximum = 100 '0ではいけない
                .Minimum = 0
                .Value = 0
                .SetBounds(0, 0, BackPanel.ClientRectangle.Width, 18)
                .Visible = True
            End With
            With PanelProgressBar
                .BackColor = System.Drawing.SystemColors.ButtonFace
                .SetBounds(0, StatusStrip1.Top, StatusStrip1.Width, StatusStrip1.Height)
                .BringToFront()
                .Visible = True
            End With
            Dim pntArray(0) As System.Drawing.Point
            Dim PointCount As Integer
            Dim tmpTrimBoundingRectEx As cAPIFunctions.RECTEx
            blnResult = cAPIFunctions.SetRectEmpty(tmpTrimBoundingRectEx)
            ' The same result rules apply: 0 means failure, -1 means cancel, and any other value
            ' means the filtered copy is used.
            intError = cDrawPicture.MedianFilter(PicViewSubhBitmap, tmpTrimBoundingRectEx, PointCount, _
                                            pntArray(0), AddressOf ProgressCount)
            If intError = 0 Then
                If PicViewSubhBitmap <> 0 Then
                    blnResult = cAPIFunctions.DeleteObject(PicViewSubhBitmap)
                    PicViewSubhBitmap = 0
                End If
                PanelProgressBar.Visible = False
                FlagBusy = False
                SetTrimEmpty()
                Exit Sub
            End If
            If intError = -1 Then
                'キャンセルの場合だけに設定
                If FlagBusy = False Then
                    Exit Sub
                End If
                If PicViewSubhBitmap <> 0 Then
                    blnResult = cAPIFunctions.DeleteObject(PicViewSubhBitmap)
                    PicViewSubhBitmap = 0
                End If
                PanelProgressBar.Visible = False
                FlagBusy = False
                Exit Sub
            End If
            If (FlagTrimPolygonShown = True Or FlagTrimLassoShown = True) Then
                If cAPIFunctions.IsRectEmpty(tmpTrimBoundingRectEx) = 0 Then
                    ' The clipping step here still passes hBitmap, the main picture, as its second
                    ' argument, not ClipBitmap.
                    PicViewSubhBitmap = cAlbum1.MakeBitmapByClipping(PicViewSubhBitmap, hBitmap)
                    If PicViewSubhBitmap = 0 Then
                        Cursor = System.Windows.Forms.Cursors.Default
                        PanelProgressBar.Visible = False
                        FlagBusy = False
                        SetTrimEmpty()
                        Exit Sub
                    End If
                End If
            End If

            ' Instead of replacing hBitmap, the filtered copy is handed over to redraw the
            ' selected clip.
            DrawGasituChangedClipPic(PicViewSubhBitmap)
        End If 'If intIndex = mCommentInfo.EnumSelectedClipPicType.MM_None Then

        ' Only the two success paths reach here. They share the teardown and the completion
        ' message.
        PanelProgressBar.Visible = False
        FlagBusy = False
        Dim ResultMessageBoxShow1 As System.Windows.Forms.DialogResult = MessageBox.Show("「ノイズ除去」を実施しました。", "フリー版フォトマスターII Pro", System.Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub
#End Region
#End Region

#Region "ｻﾑﾈｲﾙ情報処理"
    '搬入前
    Private Sub DeleteWorkFolder(ByVal strFolderPath As String)
        ' With On Error Resume Next, any failing statement is skipped. A locked or undeletable
        ' file therefore does not stop the loop or raise an error to the caller.
        On Error Resume Next
        If cAlbum1.DirectoryExists(strFolderPath) = False Then Exit Sub

        If cAlbum1.DirectoryExists(strFolderPath) = True Then
            Dim strExt As String
            Dim Attribute As IO.FileAttributes
            Dim fs() As String
            '写真ファイル一覧の取得
            fs = IO.Directory.GetFiles(strFolderPath)
            If fs Is Nothing = False Then
                Dim I As Integer
                For I = 0 To fs.Length - 1
                    strExt = GetKAKUTYOSI(fs(I))
                    ' Only files whose extension, as returned by GetKAKUTYOSI, matches one of
                    ' these image forms are deleted. All other files are kept.
                    Select Case strExt
                        Case ".JPG", ".JPEG", ".BMP", ".GIF", ".PNG", ".TIF", ".TIFF"
                            Attribute = IO.File.GetAttributes(fs(I))
                            ' The read-only bit is cleared first, keeping every other attribute,
                            ' so the following DeleteFile is not refused for that reason.
                            If (Attribute And IO.FileAttributes.ReadOnly) <> 0 Then
                                IO.File.SetAttributes(fs(I), Attribute And (Not IO.FileAttributes.ReadOnly))
                            End If
                            My.Computer.FileSystem.DeleteFile(fs(I))
                        Case Else

                    End Select
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sets every element of each shape array to Nothing and then drops the arrays themselves. Any
    ''' code that reads these arrays afterwards must expect Nothing.
    ''' </summary>
    Private Sub DeleteCopyObject()
        Dim I As Integer

        ' Each loop runs from 0 to the upper bound of dimension 0 that GetUbound reports for its
        ' array.
        For I = 0 To cDrawPicture.GetUbound(cAlbumMamezuArray.MamezuYokoTextBoxObject, 0)
            cAlbumMamezuArray.MamezuYokoTextBoxObject(I) = Nothing
        Next I

        For I = 0 To cDrawPicture.GetUbound(cAlbumMamezuArray.MamezuTateTextBoxObject, 0)
            cAlbumMamezuArray.MamezuTateTextBoxObject(I) = Nothing
        Next I

        For I = 0 To cDrawPicture.GetUbound(cAlbumMamezuArray.MamezuArrowObject, 0)
            cAlbumMamezuArray.MamezuArrowObject(I) = Nothing
        Next I

        For I = 0 To cDrawPicture.GetUbound(cAlbumMamezuArray.MamezuEllipseObject, 0)
            cAlbumMamezuArray.MamezuEllipseObject(I) = Nothing
        Next I

        For I = 0 To cDrawPicture.GetUbound(cAlbumMamezuArray.MamezuRectObject, 0)
            cAlbumMamezuArray.MamezuRectObject(I) = Nothing
        Next I

        For I = 0 To cDrawPicture.GetUbound(cAlbumMamezuArray.MamezuLineObject, 0)
            cAlbumMamezuArray.MamezuLineObject(I) = Nothing
        Next I

        For I = 0 To cDrawPicture.GetUbound(cAlbumMamezuArray.MamezuBracketsObject, 0)
            cAlbumMamezuArray.MamezuBracketsObject(I) = Nothing
        Next I

        For I = 0 To cDrawPicture.GetUbound(cAlbumMamezuArray.MamezuCurlyBraceObject, 0)
            cAlbumMamezuArray.MamezuCurlyBraceObject(I) = Nothing
        Next I

        For I = 0 To cDrawPicture.GetUbound(cAlbumMamezuArray.MamezuLeftBracketObject, 0)
            cAlbumMamezuArray.MamezuLeftBracketObject(I) = Nothing
        Next I

        For I = 0 To cDrawPicture.GetUbound(cAlbumMamezuArray.MamezuLineBalloonObject, 0)
            cAlbumMamezuArray.MamezuLineBalloonObject(I) = Nothing
        Next I

        For I = 0 To cDrawPicture.GetUbound(cAlbumMamezuArray.MamezuPolygonObject, 0)
            cAlbumMamezuArray.MamezuPolygonObject(I) = Nothing
        Next I

        For I = 0 To cDrawPicture.GetUbound(cAlbumMamezuArray.MamezuPoleObject, 0)
            cAlbumMamezuArray.MamezuPoleObject(I) = Nothing
        Next I

        For I = 0 To cDrawPicture.GetUbound(cAlbumMamezuArray.MamezuGroupObject, 0)
            cAlbumMamezuArray.MamezuGroupObject(I) = Nothing
        Next I

        For I = 0 To cDrawPicture.GetUbound(cAlbumMamezuArray.MamezuMeasureObject, 0)
            cAlbumMamezuArray.MamezuMeasureObject(I) = Nothing
        Next I

        For I = 0 To cDrawPicture.GetUbound(cAlbumMamezuArray.MamezuLeadObject, 0)
            cAlbumMamezuArray.MamezuLeadObject(I) = Nothing
        Next I

        ' The arrays are released only after their elements have been cleared.
        cAlbumMamezuArray.MamezuYokoTextBoxObject = Nothing
        cAlbumMamezuArray.MamezuTateTextBoxObject = Nothing
        cAlbumMamezuArray.MamezuArrowObject = Nothing
        cAlbumMamezuArray.MamezuEllipseObject = Nothing
        cAlbumMamezuArray.MamezuRectObject = Nothing
        cAlbumMamezuArray.MamezuLineObject = Nothing
        cAlbumMamezuArray.MamezuBracketsObject = Nothing
        cAlbumMamezuArray.MamezuCurlyBraceObject = Nothing
        cAlbumMamezuArray.MamezuLeftBracketObject = Nothing
        cAlbumMamezuArray.MamezuLineBalloonObject = Nothing
        cAlbumMamezuArray.MamezuPolygonObject = Nothing
        cAlbumMamezuArray.MamezuPoleObject = Nothing
        cAlbumMamezuArray.MamezuGroupObject = Nothing
        cAlbumMamezuArray.MamezuMeasureObject = Nothing
        cAlbumMamezuArray.MamezuLeadObject = Nothing
    End Sub
#End Region

#Region "ﾌｧｲﾙﾉｰﾄⅡ連携部分"

    ''' <summary>
    ''' Creates the folder only when it is missing. An exception is shown in a message box and not
    ''' rethrown, so the caller carries on either way.
    ''' </summary>
    Private Sub CreatWorkFolder(ByVal strTempFolderPath As String)
        Try
            If cAlbum1.DirectoryExists(strTempFolderPath) = False Then
                IO.Directory.CreateDirectory(strTempFolderPath)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", System.Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Copies one file into a folder with SHFileOperation, then always calls ReTryCopyFileByVBNET
    ''' with the same source and destination. The shell call's return value is stored but not
    ''' checked.
    ''' </summary>
    Private Sub FileToFolderCopy(ByVal strSrcFile As String, ByVal strDestFolderPath As String)
        Const FO_COPY = &H2&
        Dim udtFileOp As New cAPIFunctions.SHFILEOPSTRUCT
        Dim intFlags As Integer

        ' パラメータのセット
        'flags設定
        intFlags = &H4 '/* don't display progress UI (confirm prompts may be back!) */
        ' The three flags add up to 4 + 16 + 1024 = 1044 (&H414), which fits in the Int16 that
        ' fFlags is narrowed to.
        intFlags = intFlags + &H10 ' /* respond with yes to all for any dialog box that is displayed */
        intFlags = intFlags + &H400 ' /* don't ask if we want to creat a directory */

        With udtFileOp
            .hwnd = Me.Handle.ToInt32
            .wFunc = FO_COPY
            '2つのNUL文字がないと、エラーになります。
            .pFrom = strSrcFile & vbNullChar & vbNullChar
            .pTo = strDestFolderPath & vbNullChar & vbNullChar
            'リクエストしてる動作の為のフラグを設定しています。
            .fFlags = CType(intFlags, System.Int16)
        End With
        Dim intReturnValue As Integer
        ' ファイル操作を実行します。
        intReturnValue = cAPIFunctions.SHFileOperation(udtFileOp)
        Call cAlbum1.ReTryCopyFileByVBNET(strSrcFile, strDestFolderPath)
    End Sub

#End Region

#Region "Object関連処理"

    ''' <summary>
    ''' The menu text decides the action. Adding text applies the matching default text style to the
    ''' selected object and opens its text box for input. Editing switches text boxes to input mode,
    ''' and ending the edit switches them back to move mode.
    ''' </summary>
    Public Sub mnuAddTextBox_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAddTextBox.Click
        Dim intIndex As Integer = 0
        Dim ObjectSelect As mObjectCommon.EnumObjectSelect
        Dim SelectedIndex As Integer
        Dim WorkClass As Object
        If mnuAddTextBox.Text = "テキストの追加" Then
            ' Reads the object kind from row 0 and the object's index from row 1 of the first
            ' selected column. GetSelectedObjectClass is given intIndex starting at 0.
            ObjectSelect = CType(SelectedObjectClass(0, 0), EnumObjectSelect)
            SelectedIndex = SelectedObjectClass(1, 0)
            WorkClass = GetSelectedObjectClass(intIndex, 0)
            Dim tmpDrawStyle As DrawStyle
            ' WorkClass is late-bound Object, so these property sets are resolved at run time. The
            ' Try discards the error if the selected object lacks one of them.
            Try
                ' Horizontal and vertical text boxes and line balloons use TextBoxDrawStyle. The
                ' three bracket kinds use BracketDrawStyle, and all other kinds use RectDrawStyle.
                If ObjectSelect = mObjectCommon.EnumObjectSelect.mm_YokoTextBox Or _
                    ObjectSelect = mObjectCommon.EnumObjectSelect.mm_TateTextBox Or _
                    ObjectSelect = mObjectCommon.EnumObjectSelect.mm_LineBalloon Then
                    tmpDrawStyle = TextBoxDrawStyle
                ElseIf ObjectSelect = mObjectCommon.EnumObjectSelect.mm_Brackets Or _
                        ObjectSelect = mObjectCommon.EnumObjectSelect.mm_CurlyBrace Or _
                        ObjectSelect = mObjectCommon.EnumObjectSelect.mm_LeftBracket Then
                    tmpDrawStyle = BracketDrawStyle
                Else
                    tmpDrawStyle = RectDrawStyle
                End If
                WorkClass.RectFontColorIndex = tmpDrawStyle.PicFontColorIndex
                WorkClass.RectFontName = tmpDrawStyle.FontNameIndex
                WorkClass.RectFontSize = tmpDrawStyle.FontSize
                WorkClass.RectAlignH = tmpDrawStyle.AlignH
                WorkClass.RectAlignV = tmpDrawStyle.AlignV
                WorkClass.RectFontBold = tmpDrawStyle.FontBold
                WorkClass.RectULine = tmpDrawStyle.ULIne
            Catch ex As Exception
            End Try
            ' The selection is erased and redrawn, then rebuilt as a two-row, one-column array
            ' that holds only the same object. This leaves exactly one item for the text redraw
            ' below.
            EraseSelectedObjectClass()
            DrawAutoShape(Nothing)
            SelectedObjectClass = New Integer(1, 0) {}
            SelectedObjectClass(0, 0) = CInt(ObjectSelect)
            SelectedObjectClass(1, 0) = SelectedIndex
            ToolBarFormatButtonsEnabledChange()
            ' The text box is shown and set to input mode before redrawing, so the redraw draws
            ' the text box and its handles.
            WorkClass.FlagTextBoxShow = True
            mYokoTextBoxObject.TextBoxSelectedMode = mYokoTextBoxObject.SelectedMode.mm_Input
            Try
                ' Ellipses and rectangles with text are not held to equal width and height. Other
                ' kinds may lack this property, so errors are discarded.
                If ObjectSelect = mObjectCommon.EnumObjectSelect.mm_Ellipse Or _
                    ObjectSelect = mObjectCommon.EnumObjectSelect.mm_Rect Then
                    WorkClass.FlagSameWidthAndheight = False
                End If
            Catch ex As Exception
            End Try
            If ObjectSelect = mObjectCommon.EnumObjectSelect.mm_Ellipse Then
                ' For an ellipse, the text box rectangle is derived from the ellipse shape before
                ' drawing.
                mEllipseObject.GetTextBoxRectFromEllipse(CType(WorkClass, cEllipse))
            End If
            ReDrawObjectWithTextBox(False)
            WorkClass = Nothing
        ElseIf mnuAddTextBox.Text = "テキストの編集" Then
            mYokoTextBoxObject.TextBoxSelectedMode = mYokoTextBoxObject.SelectedMode.mm_Input
            DrawAutoShape(Nothing)
        ElseIf mnuAddTextBox.Text = "テキスト編集の終了" Then
            mYokoTextBoxObject.TextBoxSelectedMode = mYokoTextBoxObject.SelectedMode.mm_Move
            DrawAutoShape(Nothing)
        End If

        ' Runs after every branch, including when the menu text matches none of the three, so the
        ' format buttons follow the current mode.
        ToolBarFormatButtonsEnabledChange()
    End Sub

    ''' <summary>
    ''' Redraws the first selected object together with its text box and handles, directly onto the
    ''' picture. When blnDouble is True, the handles are drawn twice instead of once.
    ''' </summary>
    Private Sub ReDrawObjectWithTextBox(ByVal blnDouble As Boolean)
        Dim I As Integer
        Dim g As System.Drawing.Graphics
        Dim hdc As Integer
        Dim limit As Integer
        Dim intIndex As Integer = 0

        ' Returns when GetUbound reports -1 for dimension 1, meaning there is no selected column
        ' to read.
        If cDrawPicture.GetUbound(SelectedObjectClass, 1) = -1 Then Exit Sub

        Dim ObjectSelect As mObjectCommon.EnumObjectSelect
        Dim SelectedIndex As Integer
        Dim WorkClass As Object
        ObjectSelect = CType(SelectedObjectClass(0, 0), EnumObjectSelect)
        SelectedIndex = SelectedObjectClass(1, 0)
        WorkClass = GetSelectedObjectClass(intIndex, 0)
        Dim HOffset As Single
        Dim VOffset As Single
        ' An intIndex of 0 shifts drawing by the negative scroll values. An intIndex of 1 draws
        ' without an offset.
        Select Case intIndex
            Case 0
                HOffset = -HScrollValue
                VOffset = -VScrollvalue
            Case 1
                HOffset = 0
                VOffset = 0
        End Select
        ' When PicView has an image, drawing goes into that image, so it lasts until the image
        ' changes. Otherwise it goes onto the control surface and is lost on the next repaint.
        If PicView.Image Is Nothing = False Then
            g = System.Drawing.Graphics.FromImage(PicView.Image)
        Else
            g = PicView.CreateGraphics()
        End If
        hdc = g.GetHdc
        If blnDouble = True Then
            limit = 2
        Else
            limit = 1
        End If
        Select Case ObjectSelect
            Case mObjectCommon.EnumObjectSelect.mm_YokoTextBox
                ' A Graphics object cannot be used for GDI+ drawing while its device context is
                ' held. The handle is therefore released before the Set routine, which takes g,
                ' and acquired again for the handle drawing.
                g.ReleaseHdc(hdc)
                mYokoTextBoxDraw.SetYokoTextBox(PicView, g, CType(WorkClass, cTextBox), SelectedIndex, HOffset, VOffset, SelectedIndex)
                hdc = g.GetHdc
                For I = 1 To limit
                    mYokoTextBoxObject.DrawTextBoxHandle(PicView, g, hdc, CType(WorkClass, cTextBox), HOffset, VOffset, ObjectSelect)
                Next I
            Case mObjectCommon.EnumObjectSelect.mm_LineBalloon
                g.ReleaseHdc(hdc)
                mLineBalloonDraw.SetLineBalloon(PicView, g, CType(WorkClass, cLineBalloon), SelectedIndex, HOffset, VOffset, SelectedIndex)
                hdc = g.GetHdc
                For I = 1 To limit
                    mLineBalloonObject.DrawLineBalloonHandle(PicView, g, hdc, CType(WorkClass, cLineBalloon), HOffset, VOffset)
                Next I
            Case mObjectCommon.EnumObjectSelect.mm_TateTextBox
                g.ReleaseHdc()
                mTateTextBoxDraw.SetTateTextBox(PicView, g, CType(WorkClass, cTextBox), SelectedIndex, HOffset, VOffset, SelectedIndex)
                hdc = g.GetHdc
                For I = 1 To limit
                    mYokoTextBoxObject.DrawTextBoxHandle(PicView, g, hdc, CType(WorkClass, cTextBox), HOffset, VOffset, ObjectSelect)
                Next I
            Case mObjectCommon.EnumObjectSelect.mm_Ellipse
                ' Ellipses and rectangles are redrawn only when their text box is shown. Because
                ' WorkClass is late-bound, the flag is read at run time.
                If WorkClass.FlagTextBoxShow = True Then
                    g.ReleaseHdc(hdc)
                    mEllipseDraw.SetEllipse(PicView, g, CType(WorkClass, cEllipse), SelectedIndex, HOffset, VOffset, SelectedIndex)
                    hdc = g.GetHdc
                    For I = 1 To limit
                        mEllipseObject.DrawEllipseRectHandle(PicView, g, hdc, WorkClass, HOffset, VOffset, ObjectSelect)
                    Next I
                End If
            Case mObjectCommon.EnumObjectSelect.mm_Rect
                If WorkClass.FlagTextBoxShow = True Then
                    g.ReleaseHdc(hdc)
                    mRectDraw.SetRectEx(PicView, g, CType(WorkClass, cRect), SelectedIndex, HOffset, VOffset, SelectedIndex)
                    hdc = g.GetHdc
                    For I = 1 To limit
                        mEllipseObject.DrawEllipseRectHandle(PicView, g, hdc, WorkClass, HOffset, VOffset, ObjectSelect)
                    Next I
                End If
            Case mObjectCommon.EnumObjectSelect.mm_Brackets
                If WorkClass.FlagTextBoxShow = True Then
                    ' The bracket kinds are drawn through the device context that is still held,
                    ' so it is not released first.
                    mBracketsDraw.SetBrackets(PicView, hdc, CType(WorkClass, cRect), SelectedIndex, HOffset, VOffset, SelectedIndex)
                    For I = 1 To limit
                        mRectObject.DrawRectHandle(PicView, g, hdc, WorkClass, HOffset, VOffset, ObjectSelect)
                    Next I
                End If
            Case mObjectCommon.EnumObjectSelect.mm_CurlyBrace
                If WorkClass.FlagTextBoxShow = True Then
                    mCurlyBraceDraw.SetCurlyBrace(PicView, hdc, CType(WorkClass, cRect), SelectedIndex, HOffset, VOffset, SelectedIndex)
                    For I = 1 To limit
                        mRectObject.DrawRectHandle(PicView, g, hdc, WorkClass, HOffset, VOffset, ObjectSelect)
                    Next I
                End If
            Case mObjectCommon.EnumObjectSelect.mm_LeftBracket
                If WorkClass.FlagTextBoxShow = True Then
                    mLeftBracketDraw.SetLeftBracket(PicView, hdc, CType(WorkClass, cRect), SelectedIndex, HOffset, VOffset, SelectedIndex)
                    For I = 1 To limit
                        mRectObject.DrawRectHandle(PicView, g, hdc, WorkClass, HOffset, VOffset, ObjectSelect)
                    Next I
                End If
        End Select
        WorkClass = Nothing
        ' The device context is released before the Graphics object is disposed. Refresh then
        ' repaints PicView to show the change.
        g.ReleaseHdc(hdc)
        g.Dispose()
        PicView.Refresh()
    End Sub

#End Region

#Region "グループ処理"
    ''' <summary>
    ''' Has no Handles clause, so it runs only for the menu items it is attached to at run time. The
    ''' item's Tag is converted with CInt: a missing Tag gives 0, and a non-numeric Tag throws an
    ''' error.
    ''' </summary>
    Public Sub mnuGroupe_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim SelectedIndex As Integer = CInt(CType(sender, ToolStripMenuItem).Tag)
        Application.DoEvents()
        m_RegWordTabTC = SelectedIndex
    End Sub

#End Region

#Region "コピー"
    ''' <summary>
    ''' Pending window messages are processed first. FlagMenuWhereFrom then chooses between copying
    ''' the shape object in the picture and copying text in the horizontal text box.
    ''' </summary>
    Public Sub mnuObjectCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuObjectCopy.Click
        Application.DoEvents()
        If FlagMenuWhereFrom = frmThumbNailPicEdit.MenuWhereFrom.mm_FromPicView Then
            ObjectCopy()
        ElseIf FlagMenuWhereFrom = frmThumbNailPicEdit.MenuWhereFrom.mm_FromYokoText Then
            YokoTextCopy()
        End If
    End Sub

#End Region

#Region "切取り"
    Public Sub mnuObjectCut_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuObjectCut.Click
        Application.DoEvents()
        If FlagMenuWhereFrom = frmThumbNailPicEdit.MenuWhereFrom.mm_FromPicView Then
            'PicViewに関する処理
            ObjectCut(PicView, 0, -HScrollValue, -VScrollvalue)
        ElseIf FlagMenuWhereFrom = frmThumbNailPicEdit.MenuWhereFrom.mm_FromYokoText Then
            YokoTextCut()
        End If
    End Sub

#End Region

#Region "貼り付け"
    ''' <summary>
    ''' Paste acts only when the menu was opened from the horizontal text box. From the picture it
    ''' does nothing.
    ''' </summary>
    Public Sub mnuObjectPaste_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuObjectPaste.Click
        Application.DoEvents()
        If FlagMenuWhereFrom = frmThumbNailPicEdit.MenuWhereFrom.mm_FromYokoText Then
            YokoTextPaste()
        End If
    End Sub

#End Region

#End Region
End Class
End Namespace

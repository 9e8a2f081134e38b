' Saves and restores undo/redo snapshots for the form's auto shapes, picture handle, Mamezu
' arrays, title and comment, and resets the drawing, trimming and angle modes. It also adds or
' removes the date text boxes flagged PicInfo, for the current picture or for every picture in the
' album. Each ReserveAsReDoUnDo* routine truncates its ArrayList at the given index and appends
' one snapshot. Each SetFromReDoUnDo* routine reads the entry at that index back into the live
' fields and ignores an index past the list's upper bound. Callers therefore pass the same index
' to a Reserve and its matching SetFrom.
Imports FreePhotomasterPro.NET.cReDoUnDoClass
Imports FreePhotomasterPro.NET.cCommentFormat
Imports System.Runtime.InteropServices
Imports FreePhotomasterPro.NET.mCommentInfo
Imports FreePhotomasterPro.NET.cPublicVar
Imports FreePhotomasterPro.NET.cPageAttribute
Imports FreePhotomasterPro.NET.cAutoShape
Imports FreePhotomasterPro.NET.mObjectCommon
Imports FreePhotomasterPro.NET.CommentInfo.EnumMamezuKind
Imports FreePhotomasterPro.NET.mPengyou_Kankei
Imports FreePhotomasterPro.NET.CommentInfo.EnumMamezuSize
Imports FreePhotomasterPro.NET.mPengyou_Kankei.cPengyou_Kankei
Imports FreePhotomasterPro.NET.cCommentInfoCommon
Imports FreePhotomasterPro.NET.cExportFile
Imports FreePhotomasterPro.NET.cAlbum1
Imports FreePhotomasterPro.NET.cAlbumObjectDraw
Imports FreePhotomasterPro.NET.mYokoTextBoxObject
Imports FreePhotomasterPro.NET.cDrawPicture
Imports FreePhotomasterPro.NET.cAlbumPublicVar
Imports FreePhotomasterPro.NET.cDrawAlbumPage
Imports FreePhotomasterPro.NET.cAlbumObjectArray
Imports FreePhotomasterPro.NET.cAlbumMamezuArray
Imports FreePhotomasterPro.NET.cGaikyou
Imports System.Runtime.InteropServices.Marshal
Imports FreePhotomasterPro.NET.RitchCommentInfo
Imports FreePhotomasterPro.NET.frmCommentInfo

Namespace FreePhotomasterPro.NET
Partial Friend Class CommentInfo
    Inherits System.Windows.Forms.Form
    '**************************************************************************************************
    ' ReDoUnDohBitmapクラスにより、GDI+の一連のRedoUndo処理を行う
    '**************************************************************************************************

    '
    '
    'テキストコメント入力ボックス関係変数

    'テキストコメント入力ボックスのフォント情報（コメント）

    'テキストコメント入力ボックスのフォント情報（タイトル）


    'ラインボックスフォーム関係
    '

    '****************************************************************
    'Comment情報ボックスにおけるMeasureObject属性
    '****************************************************************
    '
    '
    '****************************************************************
    '   Comment情PoleLinkの描画にかかわる変数
    '****************************************************************
    ' 描画ModeFarg
    ' 描画中の座標格納配列
    '描画Modeフラグ
    '座標配列数
    '

    '
    '****************************************************************
    '   Measureのサブ線（垂線）に関する変数
    '****************************************************************
    '


    '
    '******************************************************************
    '   Angleに関する変数宣言
    '******************************************************************
    '

    Private Sub btnOK_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles btnOK.Paint
        ' Runs on every paint of the OK button, so the icon is redrawn over the standard button
        ' face each time it is invalidated.
        cAlbum1.btnOKDrawIcon(DirectCast(sender, Button), e.Graphics)
    End Sub
    Private Sub btnCancel_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles btnCancel.Paint
        ' Same as the OK button: the cancel icon is drawn on each paint.
        cAlbum1.btnCancelDrawIcon(DirectCast(sender, Button), e.Graphics)
    End Sub
    ''' <summary>
    ''' Keeps the auto-shape history as a stack cut at tmpReDoUnDoIndex: entries from that index to
    ''' the end (the redo branch) are released and removed, then a fresh snapshot is appended.
    ''' </summary>
    Private Sub ReserveAsReDoUnDoAutoShape(ByVal tmpReDoUnDoIndex As Integer)
        Dim ReDoUnDoAutoShapeWk As cAutoShape
        Dim i As Integer
        Try
            '
            i = GetUboundArrayList(ReDoUnDoAutoShape)
            '保存されていたRedoUndoオブジェクトを削除しておく
            For i = i To tmpReDoUnDoIndex Step -1
                ReDoUnDoAutoShapeWk = DirectCast(ReDoUnDoAutoShape(i), cAutoShape)
                ' Each stored entry frees its own resources before it is dropped from the list, so
                ' the loop must run before RemoveRange.
                ReDoUnDoAutoShapeWk.DeleteReDoUnDoAutoShape()
            Next
            RemoveRange(ReDoUnDoAutoShape, tmpReDoUnDoIndex)
            ' With a list of upper bound 4 and index 2, entries 4, 3 and 2 are released and
            ' removed, and the new snapshot lands at position 2.
            ReDoUnDoAutoShapeWk = New cAutoShape()
            ReDoUnDoAutoShapeWk.ReserveAsReDoUnDoAutoShape(tmpReDoUnDoIndex)
            ReDoUnDoAutoShape.Add(ReDoUnDoAutoShapeWk)
        Catch ex As Exception
            ' Any failure is only reported to the user; the list may be left truncated without the
            ' new snapshot.
            MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro",
                    MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub
    Private Sub SetFromReDoUnDoAutoShape(ByVal tmpReDoUnDoIndex As Integer)
        Dim ReDoUnDoAutoShapeWk As cAutoShape
        ' An index past the stored snapshots is ignored, so the live auto shapes stay as they are.
        If GetUboundArrayList(ReDoUnDoAutoShape) < tmpReDoUnDoIndex Then
        Else
            Try
                ReDoUnDoAutoShapeWk = DirectCast(ReDoUnDoAutoShape(tmpReDoUnDoIndex), cAutoShape)
                ReDoUnDoAutoShapeWk.SetFromReDoUnDoAutoShape()
            Catch ex As Exception
                MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro",
                       MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End Try
        End If
    End Sub


    ''' <summary>
    ''' The picture history stores raw bitmap handles as Integers; DeleteRedoUnDohBitmap runs before
    ''' the entries are removed so the handles from the index onward are released first.
    ''' </summary>
    Private Sub ReserveAsReDoUnDoPic(ByVal tmpReDoUnDoIndex As Integer, ByVal tmphBitmap As Integer)
        DeleteRedoUnDohBitmap(tmpReDoUnDoIndex)
        RemoveRange(ReDoUnDohBitmap, tmpReDoUnDoIndex)
        ReDoUnDohBitmap.Add(tmphBitmap)
    End Sub
    ''' <summary>
    ''' Unlike the picture history, nothing is released here before RemoveRange; the dropped
    ''' MamezuInfo entries are simply discarded.
    ''' </summary>
    Private Sub ReserveAsReDoUnDoMamezu(ByVal tmpReDoUnDoIndex As Integer)
        Dim ReDoUnDoMamezuWk As MamezuInfo
        RemoveRange(ReDoUnDoMamezuInfo, tmpReDoUnDoIndex)
        ' Only two file types are kept: any value other than the bitmap type is stored as EMF.
        If IsMamezuFileType = cAlbumMamezuArray.MamezuFileType.MM_MamezuBitmap Then
            ReDoUnDoMamezuWk.FileType = cAlbumMamezuArray.MamezuFileType.MM_MamezuBitmap
        Else
            ReDoUnDoMamezuWk.FileType = cAlbumMamezuArray.MamezuFileType.MM_MamezuEMF
        End If
        ReDoUnDoMamezuWk.MamezuPicArray = emMamezuPicArray
        ReDoUnDoMamezuWk.MamezuSizeArray = emMamezuSizeArray
        ReDoUnDoMamezuWk.MamezuShowArray = emMamezuShowArray
        ReDoUnDoMamezuInfo.Add(ReDoUnDoMamezuWk)
    End Sub
    ''' <summary>
    ''' The title history is three parallel lists (plain text, RTF text, font attributes). All three
    ''' are cut at the same index and each gets exactly one append, so entry i in each list belongs
    ''' to the same snapshot.
    ''' </summary>
    Private Sub ReserveAsReDoUnDoTitle(ByVal tmpReDoUnDoIndex As Integer)
        Dim ReDoUnDoTitleAttributeWk As FontAttribute
        RemoveRange(ReDoUnDoTitleText, tmpReDoUnDoIndex)
        RemoveRange(ReDoUnDoRTFTitleText, tmpReDoUnDoIndex)
        RemoveRange(ReDoUnDoTitleFontAttribute, tmpReDoUnDoIndex)
        ReDoUnDoTitleText.Add(strTitleText)
        ReDoUnDoRTFTitleText.Add(strRTFTitleText)
        ' FontAttribute is filled field by field on a variable declared without New, so it is a
        ' value type and each Add stores its own copy.
        ReDoUnDoTitleAttributeWk.FontName = CommentInfoTitleFontName
        ReDoUnDoTitleAttributeWk.FontSize = CommentInfoTitleFontSize
        ReDoUnDoTitleAttributeWk.FontAlignH = CommentInfoTitleFontAlignH
        ReDoUnDoTitleAttributeWk.FontAlignV = CommentInfoTitleFontAlignV
        ReDoUnDoTitleFontAttribute.Add(ReDoUnDoTitleAttributeWk)
    End Sub
    Private Sub SetFromReDoUnDoTitle(ByVal tmpReDoUnDoIndex As Integer)
        Dim ReDoUnDoTitleAttributeWk As FontAttribute
        Dim tmpTitleFontAttri As Object
        ' Only the plain-text list's bound is checked; the RTF and attribute lists are read at the
        ' same index on the strength of the alignment kept by ReserveAsReDoUnDoTitle.
        If GetUboundArrayList(ReDoUnDoTitleText) < tmpReDoUnDoIndex Then
            Return
        End If
        tmpTitleFontAttri = ReDoUnDoTitleFontAttribute(tmpReDoUnDoIndex)
        ' A Nothing entry becomes a default FontAttribute, so the font fields below are set to
        ' their default values rather than throwing.
        ReDoUnDoTitleAttributeWk = If(tmpTitleFontAttri Is Nothing, Nothing, DirectCast(tmpTitleFontAttri, FontAttribute))
        strTitleText = CType(ReDoUnDoTitleText(tmpReDoUnDoIndex), String)
        strRTFTitleText = CType(ReDoUnDoRTFTitleText(tmpReDoUnDoIndex), String)

        CommentInfoTitleFontName = ReDoUnDoTitleAttributeWk.FontName
        CommentInfoTitleFontSize = ReDoUnDoTitleAttributeWk.FontSize
        CommentInfoTitleFontAlignH = ReDoUnDoTitleAttributeWk.FontAlignH
        CommentInfoTitleFontAlignV = ReDoUnDoTitleAttributeWk.FontAlignV
        ' FlagTextChange is True only while SetTextTitle rewrites the box and is cleared right
        ' after, so code that checks it can tell this text came from the history and not from
        ' typing.
        FlagTextChange = True
        SetTextTitle()

        FlagTextChange = False
        ' Focus returns to the title box so the user sees the restored text where they were
        ' editing.
        TextTitle.Select()
    End Sub
    ''' <summary>
    ''' Same parallel-list scheme as the title history: text, RTF text and attributes are cut at one
    ''' index and appended together.
    ''' </summary>
    Private Sub ReserveAsReDoUnDoComment(ByVal tmpReDoUnDoIndex As Integer)
        Dim ReDoUnDoCommentAttributeWk As FontAttribute
        RemoveRange(ReDoUnDoCommentText, tmpReDoUnDoIndex)
        RemoveRange(ReDoUnDoRTFCommentText, tmpReDoUnDoIndex)
        RemoveRange(ReDoUnDoCommentFontAttribute, tmpReDoUnDoIndex)
        ReDoUnDoCommentText.Add(strCommentText)
        ReDoUnDoRTFCommentText.Add(strRTFCommentText)
        ReDoUnDoCommentAttributeWk.FontName = CommentInfoCommentFontName
        ReDoUnDoCommentAttributeWk.FontSize = CommentInfoCommentFontSize
        ReDoUnDoCommentAttributeWk.FontAlignH = CommentInfoCommentFontAlignH
        ReDoUnDoCommentAttributeWk.FontAlignV = CommentInfoTitleFontAlignV
        ReDoUnDoCommentFontAttribute.Add(ReDoUnDoCommentAttributeWk)
    End Sub
    Private Sub SetFromReDoUnDoComment(ByVal tmpReDoUnDoIndex As Integer)
        Dim ReDoUnDoCommentAttributeWk As FontAttribute
        Dim tmpCommentFontAttri As Object
        ' Only the text list's bound is checked; the other two lists are read at the same index
        ' because they are kept in step.
        If GetUboundArrayList(ReDoUnDoCommentText) < tmpReDoUnDoIndex Then
            Return
        End If
        tmpCommentFontAttri = ReDoUnDoCommentFontAttribute(tmpReDoUnDoIndex)
        ' A Nothing entry becomes a default FontAttribute instead of throwing.
        ReDoUnDoCommentAttributeWk = If(tmpCommentFontAttri Is Nothing, Nothing, DirectCast(tmpCommentFontAttri, FontAttribute))

        strCommentText = CType(ReDoUnDoCommentText(tmpReDoUnDoIndex), String)
        strRTFCommentText = CType(ReDoUnDoRTFCommentText(tmpReDoUnDoIndex), String)
        CommentInfoCommentFontName = ReDoUnDoCommentAttributeWk.FontName
        CommentInfoCommentFontSize = ReDoUnDoCommentAttributeWk.FontSize
        CommentInfoCommentFontAlignH = ReDoUnDoCommentAttributeWk.FontAlignH
        ' The flag is raised only for the duration of SetTextComment, the same way as in
        ' SetFromReDoUnDoTitle.
        FlagTextChange = True
        SetTextComment()

        FlagTextChange = False
        TextComment.Select()
    End Sub
    Private Sub SetFromReDoUnDoPic(ByVal tmpReDoUnDoIndex As Integer)
        Dim picHeight, picWidth As Integer
        If GetUboundArrayList(ReDoUnDohBitmap) < tmpReDoUnDoIndex Then
            Return
        End If

        ' The handle is restored as is; no new bitmap is created here.
        hBitmap = CType(ReDoUnDohBitmap(tmpReDoUnDoIndex), Integer)
        ' m_FlagGasituChange records whether the restored image differs from the original handle
        ' OrghBitmap. Undoing back to the first entry clears it; any other handle sets it.
        If hBitmap = OrghBitmap Then
            m_FlagGasituChange = False
        Else
            m_FlagGasituChange = True
        End If
        ' GetPicSizeLong fills picWidth and picHeight, which PicturePaint then uses to redraw the
        ' restored bitmap.
        GetPicSizeLong(picWidth, picHeight)
        ShowPicSize(hBitmap)
        PicturePaint(hBitmap, picWidth, picHeight)
    End Sub

    Private Sub SetFromReDoUnDoMamezu(ByVal tmpReDoUnDoIndex As Integer)
        Dim MamezuInfoWk As MamezuInfo
        Dim tmpcTideShadowSetting As Object
        ' An index past the stored entries leaves the current Mamezu state unchanged.
        If GetUboundArrayList(ReDoUnDoMamezuInfo) < tmpReDoUnDoIndex Then
            Return
        End If
        tmpcTideShadowSetting = ReDoUnDoMamezuInfo(tmpReDoUnDoIndex)
        MamezuInfoWk = If(tmpcTideShadowSetting Is Nothing, Nothing, DirectCast(tmpcTideShadowSetting, MamezuInfo))
        IsMamezuFileType = MamezuInfoWk.FileType
        emMamezuPicArray = MamezuInfoWk.MamezuPicArray
        emMamezuSizeArray = MamezuInfoWk.MamezuSizeArray
        emMamezuShowArray = MamezuInfoWk.MamezuShowArray
        ' After the arrays are restored, the Mamezu bitmap is rebuilt from them in the undo/redo
        ' mode so the display matches the snapshot.
        MakeMamezuPictureBitmap(emMamezuPicArray, True, MM_MmaezuUnDoReDo)
    End Sub

    '**************************************************************************************************
    'タイトル位置情報、フォント情報取得
    '**************************************************************************************************
    '
    Private Sub GetFontAttri(ByVal tmpPageNum As Integer)
        '
        With emTitleFontAttri
            ' Reads the title and comment color index, bold and underline settings for page
            ' tmpPageNum from cPageAttribute; font name, size and alignment are not touched here.
            .FontColorIndex = cPageAttribute.GetTitleFontColor(tmpPageNum)
            .FontBold = cPageAttribute.GetTitleFontBold(tmpPageNum)
            .FontULine = cPageAttribute.GetTitleULine(tmpPageNum)
        End With
        With emCommentFontAttri
            .FontColorIndex = cPageAttribute.GetCommentFontColor(tmpPageNum)
            .FontBold = cPageAttribute.GetCommentFontBold(tmpPageNum)
            .FontULine = cPageAttribute.GetCommentULine(tmpPageNum)
        End With

    End Sub

#Region "MeasureObject編集"
    '****************************************************************
    'Comment情報ボックスにおけるMeasureObject属性
    '****************************************************************
    Public Sub SetMeasureDraw()
        ' Starts a measure: the point count is set to -1 and the height point to (-1,-1).
        ' ResetMeasureDraw sets the count to 0 instead, so the two routines leave the counter at
        ' different values.
        MeasurePointNum = -1
        MeasurePointF = Nothing
        MeasureHeightF.X = -1
        MeasureHeightF.Y = -1
        '
        FlagMeasureDrawMode = True
        ' The drawing flag is turned on and the points are marked as not yet complete, so a fresh
        ' set of measure points is collected.
        FlagMeasurePointFCompleted = False
    End Sub
    Private Sub ResetPoleDraw()
        ' Clears the pole drawing state and both pole flags but, unlike the lead, angle and
        ' measure resets, does not refresh PicView; callers needing a redraw must request it.
        FlagObjectDraw = False
        DrawObjectClass = EnumObjectSelect.mm_NonObject
        mPoleObject.m_FlagPole1 = False
        mPoleObject.m_FlagPole2 = False
        FlagObjectMoveReady = False
        NewDrawClass = Nothing

    End Sub
    Private Sub ResetLeadDraw()
        ' The lead-string settings window is closed first, then every lead flag and both
        ' lead-string sub-modes are cleared before the picture is repainted.
        ClosefrmLeadStringSetting()
        FlagObjectDraw = False
        DrawObjectClass = EnumObjectSelect.mm_NonObject
        mLeadObject.m_FlagLead1 = False
        mLeadObject.m_FlagLead2 = False
        mLeadObject.m_FlagLead3 = False
        FlagObjectMoveReady = False
        NewDrawClass = Nothing
        '
        emFlagLeadStringAngleMode = False
        emFlagLeadStringPointMode = False
        '
        PicView.Refresh()

    End Sub
    Private Sub ResetAngleDraw()
        ' Closes the angle window, drops both angle points and leaves angle mode, then repaints so
        ' the partial angle disappears.
        ClosefrmAngle()
        AnglePointF1 = Nothing
        AnglePointF2 = Nothing
        emFlagAngleMode = False
        '
        PicView.Refresh()

    End Sub

    Public Sub ResetMeasureDraw()
        ' Leaves measure mode, drops any collected points and the pending draw object, then
        ' repaints.
        FlagMeasureDrawMode = False
        FlagObjectDraw = False
        MeasurePointNum = 0
        MeasurePointF = Nothing
        FlagObjectMoveReady = False
        NewDrawClass = Nothing
        PicView.Refresh()
    End Sub

#End Region
#Region " PoleLinkObjectの描画に関わる変数 "

    Public Sub ResetPoleLinkDraw()
        ' Clears the pole-link mode, its point count and points, and the pending draw object; no
        ' repaint is done here.
        FlagPoleLinkDrawMode = False
        FlagObjectDraw = False
        PoleLinkPointNum = 0
        PoleLinkPointF = Nothing
        FlagObjectMoveReady = False
        NewDrawClass = Nothing
    End Sub
#End Region
#Region "Measureのサブ線（垂線）に関する事項"
    '****************************************************************
    '   Measureのサブ線（垂線）に関する変数
    '****************************************************************
    '
    Public Sub ResetSubLineAngle(Optional ByVal blnReset As Boolean = True)
        ' Clears both sub-line angle flags, the sub-line angle mode and both diagonal angle flags.
        mMeasureObject.m_FlagSubLineAngle1 = False
        mMeasureObject.m_FlagSubLineAngle2 = False
        emFlagMeasureSubLineAngleMode = False
        mMeasureObject.m_FlagDiagonalAngle1 = False
        mMeasureObject.m_FlagDiagonalAngle2 = False
        ' emDiagonalTheta is set to -1000 only when blnReset is True; passing False clears the
        ' flags but keeps the last diagonal angle.
        If blnReset Then
            emDiagonalTheta = -1000
        End If
    End Sub
#End Region

    Private Sub SetTrimEmpty()
        ' The fill/border option window is closed first if it is open, then the rectangle, polygon
        ' and lasso trim selections are all emptied.
        If cAlbum1.IsFormShown("frmFillBorderOption") Then
            My.Forms.frmFillBorderOption.Close()
        End If
        SetTrimRectEmpty()
        SetTrimPolygonEmpty()
        SetTrimLassoEmpty()
    End Sub

    Private Sub ResetEdgeTrim()
        ' Ends edge trimming and unchecks both the toolbar button and the menu item so the two
        ' controls stay in step.
        emEdgeTrimKind = EnumTrimKind.MM_TrimNone
        emFlagEdgeTrimMode = False
        画像のトリミングToolStripButton1.Checked = False
        画像トリミングToolStripMenuItem.Checked = False

        PicView.Refresh()
    End Sub

    Public Function ProgressCount(ByVal prgValue As Integer) As Boolean
        ' A value outside Minimum..Maximum is skipped, not clamped: with a range 0..100, a value
        ' of 150 leaves the bar where it was.
        If prgValue >= ProgressBar1.Minimum And prgValue <= ProgressBar1.Maximum Then
            ProgressBar1.Value = prgValue
        End If
        ' DoEvents lets pending UI messages run, which is how FlagInterrupt or FlagBusy can change
        ' during a long job.
        Application.DoEvents()
        ' Returns False when the job was interrupted or is no longer busy, so the caller's loop
        ' can stop; True means continue.
        If FlagInterrupt Then
            Return False
        End If
        If Not FlagBusy Then
            Return False
        End If
        Return True
    End Function

    Public Sub DeleteAllSATUEIBI()
        ' The picture view is made the selected picture and the parent of YokoText before the
        ' current box is removed and the shapes redrawn.
        SelectedPict = PicView
        YokoText.Parent = PicView
        DeleteCommentInfoSATUEIBI()
        DrawAutoShape(Nothing)
        ' Removes the date boxes from the album pages too, then records one auto-shape undo
        ' snapshot covering both removals.
        DeleteAllAlbumSATUEIBI()
        ReserveReDoUnDoCommentInfoAutoShape()
    End Sub


    Public Function AddSATUEIBI() As Boolean
        'すべてのページアルバムに設定
        If m_OptInsertTargetIndex = 0 Then
            AddSATUEIBI = RegYokoTextBoxClassForOnePic(emPicNum)
        Else
            AddSATUEIBI = RegYokoTextBoxClassForAllPic()
        End If
        ' The album pictures are renewed and an undo snapshot is recorded whether or not any box
        ' was added.
        cAlbum1.PictureRenewal()
        ReserveReDoUnDoCommentInfoAutoShape()
    End Function

    'テキストボックスコントロール・クラスを登録する
    Private Function RegYokoTextBoxClassForOnePic(ByVal IntWk As Integer) As Boolean
        ' Returns True only when a non-empty text was found and a box was built; an empty text
        ' leaves everything unchanged and returns False.
        RegYokoTextBoxClassForOnePic = False
        ' Any runtime error jumps to ErrorHandler and leaves silently, keeping whatever return
        ' value had been set by then.
        On Error GoTo ErrorHandler
        Dim szTextBox As Size
        Dim YokoTextBoxClass As cTextBox
        Dim strText As String
        ' m_OptPicInfoIndex 0 builds the text from this picture's own data; any other value uses
        ' the single format string m_strFormat for all pictures.
        If m_OptPicInfoIndex = 0 Then
            strText = cAlbumObjectDraw.GetFormattedSATUEIBI(IntWk)

        Else
            strText = cAlbumObjectDraw.m_strFormat

        End If


        If strText <> String.Empty Then
            RegYokoTextBoxClassForOnePic = True

            SelectedPict = PicView
            YokoText.Parent = PicView
            ' The existing PicInfo box is removed first, so adding again replaces the current date
            ' box rather than stacking a second one.
            DeleteCommentInfoSATUEIBI()
            'コントロールクラスを追加
            YokoTextBoxClass = New cTextBox
            '
            MaxZorder(0) = MaxZorder(0) + 1
            With YokoTextBoxClass
                '***********************************************
                '表示属性
                .PicInfo = True

                If cAlbumObjectDraw.m_AlphaBlend = 0 Then
                    .FlagAlphaBlend = False
                Else
                    .FlagAlphaBlend = True
                    .AlphaBlendPercent = cAlbumObjectDraw.m_AlphaBlendPercent
                End If
                .BackColorIndex = cAlbumObjectDraw.m_SATUEIBIBackColorIndex

                '***********************************************
                '表示属性
                .RectFontName = cAlbumObjectDraw.m_SATUEIBIFontNameIndex
                ' The stored value is a size index; retFontSize turns it into the font size used
                ' for the box.
                .RectFontSize = retFontSize(cAlbumObjectDraw.m_SATUEIBIFontSizeIndex)


                '影の線の色格納
                .RectFontColorIndex = cAlbumObjectDraw.m_SATUEIBIFontColorIndex

                'ペン属性
                .PenStyle = cPenStyle.mm_PS_NULL
                .RectAlignH = mObjectCommon.nAlignH.mm_Center
                .RectAlignV = mObjectCommon.nAlignV.mm_vCenter
                'パディング付での自動サイズ変更
                .AutoSize = True

                .RectFontBold = cAlbumObjectDraw.m_SATUEIBIFlagFontBold

                .strText = strText   '登録
                '***********************************************
                mYokoTextBoxDraw.GetTextBoxSize(YokoTextBoxClass, YokoTextBoxClass.RectFontSize, szTextBox, EnumObjectSelect.mm_YokoTextBox)
                .pW = szTextBox.Width
                .pH = szTextBox.Height
                '写真位置の換算 , True はアルバムを印刷するための準備の場合に設定する、アルバム印刷でない場合は False
                Dim dblww, dblHH As Single, picSize As SizeF
                ' The picture's size on its page gives the area the box is placed inside.
                cAlbumObjectDraw.GetAlbumPictureSize(GetPicPageNum(IntWk), picSize, m_FlagPaperSize, True)
                dblww = picSize.Width
                dblHH = picSize.Height

                ' The box is inset 3 units from the chosen corner. For a 200 x 150 picture and a
                ' 60 x 20 box, MM_RightDown gives PL = 200 - 60 - 3 = 137 and pt = 150 - 20 - 3 =
                ' 127. An arrange value matching no case leaves PL and pt as cTextBox sets them.
                Select Case cAlbumObjectDraw.m_SATUEIBIArrangeIndex
                    Case SATUEIBIArrange.MM_LeftDown
                        .PL = 3.0#
                        .pt = dblHH - .pH - 3
                    Case SATUEIBIArrange.MM_LeftUp
                        .PL = 3.0#
                        .pt = 3
                    Case SATUEIBIArrange.MM_RightDown
                        .PL = dblww - .pW - 3
                        .pt = dblHH - .pH - 3
                    Case SATUEIBIArrange.MM_RightUp
                        .PL = dblww - .pW - 3
                        .pt = 3
                End Select

                .Zorder = MaxZorder(0)
            End With
            '
            YokoTextBoxNum(0) = YokoTextBoxNum(0) + 1   'KeyをColletionに登録して設定する
            colYokoTextBox(0).Add(CType(YokoTextBoxNum(0), String), YokoTextBoxClass)        'コレクションに保存する

            ' The local reference is dropped once the box is stored; then the shapes are redrawn
            ' to show it.
            YokoTextBoxClass = Nothing
            DrawAutoShape(Nothing)

        Else
        End If
        Exit Function
ErrorHandler:
        Exit Function
    End Function

    'テキストボックスコントロール・クラスを登録する
    Private Function RegYokoTextBoxClassForAllPic() As Boolean
        ' Returns True if at least one picture got a box. The result of the current-picture call
        ' below is not used.
        RegYokoTextBoxClassForAllPic = False
        On Error GoTo ErrorHandler

        ' The current picture gets its box on the form first, then all album boxes are removed
        ' before the loop rebuilds one for each picture.
        RegYokoTextBoxClassForOnePic(emPicNum)

        DeleteAllAlbumSATUEIBI()


        Dim iTextBoxNum, intAllKosu As Integer
        '
        Dim SizeWk As Size
        Dim YokoTextBoxClass As cTextBox

        '
        Dim BackColorIndexWk As Integer
        Dim FontColorIndexWk, FontSizeIndexWk As Integer
        Dim FontColorIndexWk2 As Integer
        Dim FontNameIndexWk As Integer
        Dim FlagFontBoldWk As Boolean
        Dim strText As String


        ' The format settings are read once before the loop, so every picture's box uses the same
        ' colors, font and size.
        BackColorIndexWk = cAlbumObjectDraw.m_SATUEIBIBackColorIndex
        FontColorIndexWk = cAlbumObjectDraw.m_SATUEIBIFontColorIndex
        FontSizeIndexWk = cAlbumObjectDraw.m_SATUEIBIFontSizeIndex
        FontColorIndexWk2 = cAlbumObjectDraw.m_SATUEIBIFontColorIndex
        FontNameIndexWk = cAlbumObjectDraw.m_SATUEIBIFontNameIndex
        FlagFontBoldWk = cAlbumObjectDraw.m_SATUEIBIFlagFontBold
        'すべてのページアルバムに設定
        intAllKosu = cPageAttribute.GetTotalKosu(cPublicVar.m_TotalpageNum)
        frmCommentInfoPicInfoFormat.ProgressBar1.Maximum = intAllKosu
        frmCommentInfoPicInfoFormat.ProgressBar1.Value = 0
        frmCommentInfoPicInfoFormat.ProgressBar1.Visible = True
        For iTextBoxNum = 1 To intAllKosu

            ' The same choice as for one picture: per-picture text when m_OptPicInfoIndex is 0,
            ' otherwise the shared format string.
            If m_OptPicInfoIndex = 0 Then
                strText = cAlbumObjectDraw.GetFormattedSATUEIBI(iTextBoxNum)

            Else
                strText = cAlbumObjectDraw.m_strFormat

            End If

            If strText <> String.Empty Then
                RegYokoTextBoxClassForAllPic = True
                'KeyをColletionに登録して設定する

                Dim intYokoTextBoxNumWk As Integer = cAlbumObjectArray.YokoTextBoxArray(0, iTextBoxNum)
                YokoTextBoxClass = New cTextBox
                With YokoTextBoxClass
                    '***********************************************
                    '表示属性
                    .PicInfo = True

                    If cAlbumObjectDraw.m_AlphaBlend = 0 Then
                        .FlagAlphaBlend = False
                    Else
                        .FlagAlphaBlend = True
                        .AlphaBlendPercent = cAlbumObjectDraw.m_AlphaBlendPercent
                    End If
                    .BackColorIndex = BackColorIndexWk

                    '***********************************************
                    '表示属性
                    .RectFontName = FontNameIndexWk
                    .RectFontSize = retFontSize(FontSizeIndexWk)

                    '影の線の色格納
                    .RectFontColorIndex = FontColorIndexWk2
                    'ペン属性
                    .PenStyle = mObjectCommon.cPenStyle.mm_PS_NULL
                    .RectAlignH = mObjectCommon.nAlignH.mm_Center
                    .RectAlignV = mObjectCommon.nAlignV.mm_vCenter
                    'パディング付での自動サイズ変更
                    .AutoSize = True

                    .RectFontBold = FlagFontBoldWk

                    '時系列に関する追加情報
                    .strText = strText   '登録
                    '***********************************************
                    mYokoTextBoxDraw.GetTextBoxSize(YokoTextBoxClass, YokoTextBoxClass.RectFontSize, SizeWk, EnumObjectSelect.mm_YokoTextBox)
                    .pW = SizeWk.Width
                    .pH = SizeWk.Height
                    Dim dblww, dblHH As Single, picSize As SizeF
                    ' The size of each picture on its own page drives the corner placement, which
                    ' uses the same 3-unit inset as the single-picture path.
                    cAlbumObjectDraw.GetAlbumPictureSize(cPageAttribute.GetPicPageNum(iTextBoxNum), picSize, m_FlagPaperSize, True)
                    dblww = picSize.Width
                    dblHH = picSize.Height

                    Select Case cAlbumObjectDraw.m_SATUEIBIArrangeIndex
                        Case SATUEIBIArrange.MM_LeftDown
                            .PL = 3.0#
                            .pt = dblHH - .pH - 3
                        Case SATUEIBIArrange.MM_LeftUp
                            .PL = 3.0#
                            .pt = 3
                        Case SATUEIBIArrange.MM_RightDown
                            .PL = dblww - .pW - 3
                            .pt = dblHH - .pH - 3
                        Case SATUEIBIArrange.MM_RightUp
                            .PL = dblww - .pW - 3
                            .pt = 3
                    End Select

                    ' The z-order is one above the highest on that picture, so each picture's new
                    ' box is on top.
                    .Zorder = GetMaxZorder(0, iTextBoxNum) + 1
                End With
                ' The key is (picture - 1) * InitSetting + old count + 1. Picture 3 with 2 boxes
                ' gets 2 * InitSetting + 3, so each picture uses its own block of InitSetting keys
                ' while its count stays below InitSetting.
                cAlbumObjectArray.YokoTextBoxArray(0, iTextBoxNum) = cAlbumObjectArray.YokoTextBoxArray(0, iTextBoxNum) + 1   'KeyをColletionに登録して設定する
                m_colYokoTextBox(0).Add(CType(((iTextBoxNum - 1) * InitSetting + intYokoTextBoxNumWk + 1), String), YokoTextBoxClass)        'コレクションに保存する
                YokoTextBoxClass = Nothing
            End If

            ' DoEvents on every picture keeps the form and its progress bar repainting during a
            ' long album.
            frmCommentInfoPicInfoFormat.ProgressBar1.Value = frmCommentInfoPicInfoFormat.ProgressBar1.Value + 1
            Application.DoEvents()

        Next
        frmCommentInfoPicInfoFormat.ProgressBar1.Visible = False
        Exit Function
ErrorHandler:
        ' The progress bar is hidden on both the normal exit and the error exit.
        frmCommentInfoPicInfoFormat.ProgressBar1.Visible = False
        Exit Function
    End Function

    '写真情報のテキストボックスを削除する
    Private Sub DeleteCommentInfoSATUEIBI()
        ' A key missing from the collection raises an error. Under Resume Next the assignment is
        ' skipped, and since YokoTextBoxClass is Nothing at the start of each pass, the Nothing
        ' check below skips that key.
        On Error Resume Next
        Dim FlagDeleted As Boolean = False
        Dim iTextBoxNum As Integer
        Dim intTextBoxCount As Integer = YokoTextBoxNum(0)
        Dim YokoTextBoxClass As cTextBox
        Dim intDeletedNum, intDeletedZorder As Integer
        For iTextBoxNum = 1 To intTextBoxCount
            YokoTextBoxClass = CType(colYokoTextBox(0)(CStr(iTextBoxNum)), cTextBox)
            If YokoTextBoxClass Is Nothing Then
                Continue For
            End If
            ' Only the first box flagged PicInfo is removed and the search stops there; other text
            ' boxes are left alone.
            If YokoTextBoxClass.PicInfo Then
                colYokoTextBox(0).Remove(CStr(iTextBoxNum))
                FlagDeleted = True
                intDeletedNum = iTextBoxNum
                intDeletedZorder = YokoTextBoxClass.Zorder
                YokoTextBoxClass = Nothing
                Exit For
            End If
            YokoTextBoxClass = Nothing
        Next
        If FlagDeleted Then
            ' The removed box's z-order is passed to DecrementZorder so the remaining boxes' order
            ' can close the gap.
            DecrementZorder(0, intDeletedZorder)
            'キーを詰め直す
            For iTextBoxNum = intDeletedNum + 1 To intTextBoxCount
                YokoTextBoxClass = CType(colYokoTextBox(0)(CStr(iTextBoxNum)), cTextBox)
                If YokoTextBoxClass Is Nothing Then
                    Continue For
                End If
                colYokoTextBox(0).Remove(CStr(iTextBoxNum))
                colYokoTextBox(0).Add(CStr(iTextBoxNum - 1), YokoTextBoxClass)
                YokoTextBoxClass = Nothing
            Next
            ' The count drops only when a box was actually removed, keeping it equal to the
            ' highest key.
            YokoTextBoxNum(0) = YokoTextBoxNum(0) - 1
        End If
    End Sub
End Class
End Namespace

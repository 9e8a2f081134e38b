' Resizes the image canvas, toggles auto-size on selected text-bearing shapes, starts auto level
' correction and resets auto-shape formatting. A canvas resize goes from the dialog to
' GetCanvashBitmap, which builds a new canvas-sized bitmap filled with the background colour and
' copies the current picture into it at the offset from SetPicturePosOnCanvas; the old and new
' handles are then recorded for undo, hBitmap is replaced and the view is reset. Auto-size works
' in two passes over the same filtered selection: SetInitialSelectedObjectAutoSizeAttri folds each
' object's AutoSize into a three-state value that sets the menu, and
' SetSelectedObjectAutoSizeAttri writes the toggled value back. Both passes reach AutoSize,
' FlagBKBoard and FlagTextBoxShow through late binding on Object, which Option Strict Off allows.
Option Strict Off
Option Explicit On


Imports System.Runtime.InteropServices

Namespace FreePhotomasterPro.NET
Partial Friend Class CommentInfo
    Inherits System.Windows.Forms.Form

    Friend Enum EnumMamezuKind
        MM_MmaezuFirstShow = 0
        MM_MamezuExchange
        MM_MmaezuUnDoReDo
    End Enum

    Private Structure MamezuInfo
        Dim FileType As cAlbumMamezuArray.MamezuFileType
        Dim MamezuPicArray As String
        Dim MamezuSizeArray As EnumMamezuSize
        Dim MamezuShowArray As Boolean
    End Structure

    Public Delegate Function ProgressCountDelegate(ByVal nNum As Integer) As Boolean


    Public Enum EnumMamezuSize
        MM_Large = 0
        MM_Medium
        MM_Small
    End Enum

    Public Enum EnumReDoUnDoKind
        MM_None = 0
        MM_AutoShape
        MM_Title
        MM_Comment
        MM_Pic
        MM_Mamezu_AutoShape
        MM_Mamezu_AutoShape_Title_Comment
    End Enum

    Private Enum EnumPasteKind
        MM_NormalPaste = 0
        MM_SelectedAreaPaste
    End Enum

    Private Enum EnumBrushSelect
        mm_BrushColor
        mm_LineColor
        mm_FontColor
    End Enum

    Private Enum MenuWhereFrom
        mm_FromPicView
        mm_FromYokoText
        mm_FromExMamezu
    End Enum

    ''' <summary>
    ''' MM_None is -1, so the members after it count on from there: mm_FontColor is 0, MM_FontBold
    ''' is 1 and MM_FontULine is 2.
    ''' </summary>
    Private Enum CommentInfoFontSetting
        MM_None = -1
        mm_FontColor  '太字の設定はしない。
        MM_FontBold
        MM_FontULine
    End Enum



    ''' <summary>
    ''' PreSet(False) runs before the dialog. The outcome is read from m_ReturnDialog rather than
    ''' from the ShowDialog return value, and nothing changes unless it is OK.
    ''' </summary>
    Private Sub キャンバスサイズToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles カンバスサイズToolStripButton1.Click
        PreSet(False)
        frmCanvasSize.ShowDialog(Me)
        System.Windows.Forms.Application.DoEvents()
        If m_ReturnDialog = Windows.Forms.DialogResult.OK Then
            Dim tmpBitmap As Integer
            tmpBitmap = GetCanvashBitmap()
            ' A zero handle means the new bitmap could not be created; the handler leaves before
            ' hBitmap or the undo record is touched.
            If tmpBitmap = 0 Then
                MessageBox.Show("メモリ不足によりビットマップが作成できません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK)
                Exit Sub
            End If

            '----- ここから ---------------------------
            m_FlagGasituChange = True
            ' Both the old and the new handle are passed here, before hBitmap is overwritten on
            ' the next statement.
            Call SetPrePoshBitmap(hBitmap, tmpBitmap, "キャンバスサイズ")
            '----- ここまで ---------------------------

            hBitmap = tmpBitmap


            ' The picture dimensions take the canvas size because the new bitmap is exactly
            ' CanvasInfo.width by CanvasInfo.height.
            emPicInfo.width = CanvasInfo.width
            emPicInfo.height = CanvasInfo.height

            SetPicViewBackColor()

            ' The zoom index and both scroll offsets are reset, and the scrollbars are hidden,
            ' before SizeIndex is set to 1 and 縮小描画 redraws the view.
            SizeIndex = 0
            Me.HScrollValue = 0
            Me.VScrollvalue = 0

            Me.HScroll1.Visible = False
            Me.VScroll1.Visible = False
            Me.PanelCorner.Visible = False

            Me.ChangeTextBoxSelectedModeToMove(True)

            Me.SizeIndex = 1

            縮小描画()

            Me.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Returns a 24-bit DIB of the canvas size filled with m_ThumbNailPicEditBackColor, with the
    ''' current hBitmap copied into it unscaled, or 0 if the DIB cannot be created.
    ''' </summary>
    Private Function GetCanvashBitmap() As Integer
        'キャンバスサイズ変更でメモリ不足になったときは戻り値が０となる

        Dim pWidth, pHeight As Integer
        Call GetPicSizeLong(pWidth, pHeight)

        Dim hCreatedBitmap As Integer
        Dim pL, pT As Integer

        ' The scale is 1, so the placement uses the picture's own pixel size. For example, a
        ' 400x300 picture centred on a 600x400 canvas gets pL = 100 and pT = 50.
        Call SetPicturePosOnCanvas(pL, pT, pWidth, pHeight, Me.CanvasInfo.width, Me.CanvasInfo.height, 1)

        Dim hdc As Integer
        Dim tmpGraphics As System.Drawing.Graphics = PicView.CreateGraphics
        ' The PicView device context serves only as the reference for CreateDIBSection and the
        ' compatible DCs; every path releases it with ReleaseHdc before disposing the Graphics.
        hdc = tmpGraphics.GetHdc.ToInt32
        Dim BitMapInfo As cPublicVar.BITMAPINFO
        BitMapInfo.Initialize()
        Dim pSize As Integer = Marshal.SizeOf(BitMapInfo.bmiHeader) 'Structureのサイズを取得
        BitMapInfo.bmiHeader.biSize = pSize
        ' 24 bits per pixel with BI_RGB means an uncompressed true-colour DIB, and the positive
        ' biHeight makes it bottom-up.
        BitMapInfo.bmiHeader.biBitCount = 24
        BitMapInfo.bmiHeader.biHeight = Me.CanvasInfo.height
        BitMapInfo.bmiHeader.biWidth = Me.CanvasInfo.width
        BitMapInfo.bmiHeader.biPlanes = 1
        BitMapInfo.bmiHeader.biCompression = BI_RGB
        Dim lpBits1 As Integer
        hCreatedBitmap = cAPIFunctions.CreateDIBSection(hdc, BitMapInfo, DIB_RGB_COLORS, lpBits1, 0, 0)

        ' On failure only the borrowed hdc and the Graphics need cleaning up, because no memory
        ' DCs exist yet.
        If hCreatedBitmap = 0 Then
            tmpGraphics.ReleaseHdc(hdc)
            tmpGraphics.Dispose()
            Return hCreatedBitmap
        End If


        Dim hPrevBitmapdc As Integer
        Dim hPrevBitmap As Integer

        Dim hSrcdc As Integer
        hSrcdc = cAPIFunctions.CreateCompatibleDC(hdc)

        ' The previous object returned by each SelectObject is put back before its DeleteDC, so
        ' each memory DC is deleted with its original bitmap selected again.
        hPrevBitmap = cAPIFunctions.SelectObject(hSrcdc, Me.hBitmap)

        Dim hDestdc As Integer
        hDestdc = cAPIFunctions.CreateCompatibleDC(hdc)
        hPrevBitmapdc = cAPIFunctions.SelectObject(hDestdc, hCreatedBitmap)

        Dim pOldMode As Integer
        ' HALFTONE mode is set first and the brush origin is reset immediately after, which is the
        ' order GDI expects for that mode.
        pOldMode = cAPIFunctions.SetStretchBltMode(hDestdc, cAPIFunctions.HALFTONE)

        '----- 2003.08.29 -----
        Call cAPIFunctions.SetBrushOrgEx(hDestdc, 0, 0, 0)
        Dim hBrush As Integer
        Dim hPreBrush As Integer
        Dim tmpRect As cAPIFunctions.RECTEx
        ' The fill covers the whole canvas, so any area the picture does not cover keeps the
        ' background colour, such as the 100-pixel bands on each side in the centred example.
        Call cAPIFunctions.SetRect(tmpRect, 0, 0, Me.CanvasInfo.width, Me.CanvasInfo.height)
        hBrush = cAPIFunctions.CreateSolidBrush(m_ThumbNailPicEditBackColor)
        hPreBrush = cAPIFunctions.SelectObject(hDestdc, hBrush)
        Call cAPIFunctions.FillRect(hDestdc, tmpRect, hBrush)
        Call cAPIFunctions.SelectObject(hDestdc, hPreBrush)
        Call cAPIFunctions.DeleteObject(hBrush)
        '----- ここまで ----------------------

        Call cAPIFunctions.BitBlt(hDestdc, pL, pT, pWidth, pHeight, hSrcdc, 0, 0, SRCCOPY)

        Call cAPIFunctions.SelectObject(hDestdc, hPrevBitmapdc)
        Call cAPIFunctions.DeleteDC(hDestdc)

        Call cAPIFunctions.SetStretchBltMode(hDestdc, pOldMode)

        Call cAPIFunctions.SelectObject(hSrcdc, hPrevBitmap)
        Call cAPIFunctions.DeleteDC(hSrcdc)

        tmpGraphics.ReleaseHdc(hdc)
        tmpGraphics.Dispose()

        Return hCreatedBitmap
    End Function

    ''' <summary>
    ''' Computes the top-left offset of a picture scaled by tmpPageScale, for each of the nine
    ''' emPicPos positions. Centring uses CInt, which rounds halves to even: (601-400)/2 = 100.5
    ''' gives 100, and (603-400)/2 = 101.5 gives 102. A canvas smaller than the picture gives
    ''' negative offsets, for example -50 for a centred 400-pixel picture on a 300-pixel canvas, and
    ''' BitBlt clips the overhang. If emPicPos matches no case, pL and pT keep the caller's values.
    ''' </summary>
    Private Sub SetPicturePosOnCanvas(ByRef pL As Integer, ByRef pT As Integer, ByVal bW As Integer, ByVal bH As Integer, ByVal tmpVirtualPicWidth As Integer, ByVal tmpVirtualPicHeight As Integer, ByVal tmpPageScale As Single)

        Dim tmpBitmapWidth As Integer = CInt(bW * tmpPageScale) '読み込んだピクチャボックスのサイズ(バーチャルサイズ)
        Dim tmpBitmapHeight As Integer = CInt(bH * tmpPageScale) '読み込んだピクチャボックスのサイズ(バーチャルサイズ)

        Select Case emPicPos
            Case mCommentInfo.EnumPicPos.MM_LeftTop
                pL = 0
                pT = 0
            Case mCommentInfo.EnumPicPos.MM_CenterTop
                pL = CInt((tmpVirtualPicWidth - tmpBitmapWidth) / 2)
                pT = 0
            Case mCommentInfo.EnumPicPos.MM_RightTop
                pL = tmpVirtualPicWidth - tmpBitmapWidth
                pT = 0
            Case mCommentInfo.EnumPicPos.MM_LeftCenter
                pL = 0
                pT = CInt((tmpVirtualPicHeight - tmpBitmapHeight) / 2)
            Case mCommentInfo.EnumPicPos.MM_CenterCenter
                pL = CInt((tmpVirtualPicWidth - tmpBitmapWidth) / 2)
                pT = CInt((tmpVirtualPicHeight - tmpBitmapHeight) / 2)
            Case mCommentInfo.EnumPicPos.MM_RightCenter
                pT = CInt((tmpVirtualPicHeight - tmpBitmapHeight) / 2)
                pL = tmpVirtualPicWidth - tmpBitmapWidth
            Case mCommentInfo.EnumPicPos.MM_LeftBottom
                pL = 0
                pT = tmpVirtualPicHeight - tmpBitmapHeight
            Case mCommentInfo.EnumPicPos.MM_CenterBottpm
                pL = CInt((tmpVirtualPicWidth - tmpBitmapWidth) / 2)
                pT = tmpVirtualPicHeight - tmpBitmapHeight
            Case mCommentInfo.EnumPicPos.MM_RightBottom
                pL = tmpVirtualPicWidth - tmpBitmapWidth
                pT = tmpVirtualPicHeight - tmpBitmapHeight
        End Select

    End Sub


    ''' <summary>
    ''' Refreshes the checked and enabled state of mnuAutoSize from the current selection each time
    ''' the menu opens.
    ''' </summary>
    Private Sub mnuAutoShapeEx_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAutoShapeEx.DropDownOpening
        SetInitialSelectedObjectAutoSizeAttri()
    End Sub

    ''' <summary>
    ''' The menu state is recomputed first, so the toggle starts from the current selection. When
    ''' the selection is mixed the item shows unchecked, so a click turns auto-size on for every
    ''' eligible object.
    ''' </summary>
    Private Sub mnuAutoSize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAutoSize.Click
        System.Windows.Forms.Application.DoEvents()

        SetInitialSelectedObjectAutoSizeAttri()

        If DirectCast(sender, ToolStripMenuItem).Enabled = False Then Return

        DirectCast(sender, ToolStripMenuItem).Checked = Not DirectCast(sender, ToolStripMenuItem).Checked
        Dim FlagAutoSize As Boolean = DirectCast(sender, ToolStripMenuItem).Checked
        SetSelectedObjectAutoSizeAttri(FlagAutoSize)
    End Sub

    '選択されているオートシェイプのごとで、AutoSizePropertyをしらべる
    '同じものなら初期値を上書きする。
    Private Sub SetAutoSize(ByVal objClass As Object, ByRef tmpAutoSizeIndex As Integer)
        ' Folds one object into a three-state value. It starts at InitSetting; the first eligible
        ' object sets it to 0 or 1, and a later object that differs sets it to InValidSetting,
        ' which then stays. For example, on, on, off gives 1, 1, then InValidSetting.
        Dim tmpAutoSize As Integer
        If objClass.AutoSize Then
            tmpAutoSize = 1
        Else
            tmpAutoSize = 0
        End If
        If tmpAutoSizeIndex = Me.InitSetting Then
            tmpAutoSizeIndex = tmpAutoSize
        ElseIf tmpAutoSizeIndex <> Me.InValidSetting Then
            If tmpAutoSizeIndex <> tmpAutoSize Then
                tmpAutoSizeIndex = Me.InValidSetting
            End If
        End If
    End Sub


    '初期値

    '選択したすべてにおいて色設定が異なる

    Private Sub SetInitialSelectedObjectAutoSizeAttri()
        ' Walks the columns of SelectedObjectClass, where row 0 holds the object kind and row 1
        ' its index, and fetches each object with GetSelectedObjectClass.
        Dim CurrentTemp As Integer
        Dim CurrentIndex As Integer = mObjectCommon.m_GetSelectedIndex()
        Dim FlagFrmBKBoardShown As Boolean = mObjectCommon.IsfrmBKBoardAutoShapeDrawShown()
        Dim ClassBKBoardObject As cClipPic = mObjectCommon.GetBKBoardObject(CInt(PicNameIndex.mm_CommentInfo))

        Dim SelectedClass As Object
        Dim ObjectIndex As Integer
        Dim tmpAutoSizeIndex As Integer = InitSetting
        For CurrentTemp = 0 To GetUbound(mObjectCommon.SelectedObjectClass, 1)
            Dim tmpSelectedKind As mObjectCommon.EnumObjectSelect = mObjectCommon.SelectedObjectClass(0, CurrentTemp)
            ObjectIndex = mObjectCommon.SelectedObjectClass(1, CurrentTemp)
            SelectedClass = mObjectCommon.GetSelectedObjectClass(CurrentIndex, CurrentTemp)
            If SelectedClass Is Nothing Then GoTo NextObject
            ' When the board form is hidden, board objects are skipped. When it is shown, only
            ' board objects that are not registered members of the board object are considered,
            ' and every other object is skipped.
            If FlagFrmBKBoardShown = False Then
                If SelectedClass.FlagBKBoard = True Then GoTo NextObject
            Else
                If SelectedClass.FlagBKBoard = True Then
                    If mObjectCommon.IsReggedBKBoardObjectMember(ClassBKBoardObject, tmpSelectedKind, ObjectIndex) = True Then
                        GoTo NextObject
                    End If
                Else
                    GoTo NextObject
                End If
            End If
            ' Horizontal and vertical text boxes and line balloons always count; ellipses,
            ' rectangles, brackets and braces count only while their text box is shown; other
            ' kinds are ignored.
            Select Case tmpSelectedKind
                Case mObjectCommon.EnumObjectSelect.mm_YokoTextBox, mObjectCommon.EnumObjectSelect.mm_TateTextBox, mObjectCommon.EnumObjectSelect.mm_LineBalloon
                    SetAutoSize(SelectedClass, tmpAutoSizeIndex)
                Case mObjectCommon.EnumObjectSelect.mm_Ellipse, mObjectCommon.EnumObjectSelect.mm_Rect, mObjectCommon.EnumObjectSelect.mm_Brackets, _
                     mObjectCommon.EnumObjectSelect.mm_CurlyBrace, mObjectCommon.EnumObjectSelect.mm_LeftBracket
                    If SelectedClass.FlagTextBoxShow = True Then
                        SetAutoSize(SelectedClass, tmpAutoSizeIndex)
                    End If
            End Select
NextObject:
            SelectedClass = Nothing
        Next CurrentTemp

        ' A mixed selection leaves the item unchecked but enabled; a selection with no eligible
        ' objects leaves it unchecked and disabled; a uniform selection checks it to match and
        ' enables it.
        If tmpAutoSizeIndex = Me.InValidSetting Then
            mnuAutoSize.Checked = False
            mnuAutoSize.ForeColor = SystemColors.WindowText
            mnuAutoSize.Enabled = True
        ElseIf tmpAutoSizeIndex = Me.InitSetting Then
            mnuAutoSize.Checked = False
            mnuAutoSize.ForeColor = SystemColors.WindowText
            mnuAutoSize.Enabled = False
        Else
            mnuAutoSize.ForeColor = SystemColors.WindowText
            If tmpAutoSizeIndex = 0 Then
                mnuAutoSize.Checked = False
            Else
                mnuAutoSize.Checked = True
            End If
            mnuAutoSize.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Uses the same filter and kind rules as SetInitialSelectedObjectAutoSizeAttri, so the objects
    ''' changed here are exactly those that set the menu state; change both together.
    ''' </summary>
    Private Sub SetSelectedObjectAutoSizeAttri(ByVal FlagAutoSize As Boolean)
        Dim CurrentTemp As Integer
        Dim CurrentIndex As Integer = mObjectCommon.m_GetSelectedIndex()
        Dim FlagFrmBKBoardShown As Boolean = mObjectCommon.IsfrmBKBoardAutoShapeDrawShown()
        Dim ClassBKBoardObject As cClipPic = mObjectCommon.GetBKBoardObject(CInt(PicNameIndex.mm_CommentInfo))

        Dim SelectedClass As Object
        Dim ObjectIndex As Integer
        For CurrentTemp = 0 To GetUbound(mObjectCommon.SelectedObjectClass, 1)
            Dim tmpSelectedKind As mObjectCommon.EnumObjectSelect = mObjectCommon.SelectedObjectClass(0, CurrentTemp)
            ObjectIndex = mObjectCommon.SelectedObjectClass(1, CurrentTemp)
            SelectedClass = mObjectCommon.GetSelectedObjectClass(CurrentIndex, CurrentTemp)
            If SelectedClass Is Nothing Then GoTo NextObject
            If FlagFrmBKBoardShown = False Then
                If SelectedClass.FlagBKBoard = True Then GoTo NextObject
            Else
                If SelectedClass.FlagBKBoard = True Then
                    If mObjectCommon.IsReggedBKBoardObjectMember(ClassBKBoardObject, tmpSelectedKind, ObjectIndex) = True Then
                        GoTo NextObject
                    End If
                Else
                    GoTo NextObject
                End If
            End If
            Select Case tmpSelectedKind
                Case mObjectCommon.EnumObjectSelect.mm_YokoTextBox, mObjectCommon.EnumObjectSelect.mm_TateTextBox, mObjectCommon.EnumObjectSelect.mm_LineBalloon
                    SelectedClass.AutoSize = FlagAutoSize
                Case mObjectCommon.EnumObjectSelect.mm_Ellipse, mObjectCommon.EnumObjectSelect.mm_Rect, mObjectCommon.EnumObjectSelect.mm_Brackets, _
                     mObjectCommon.EnumObjectSelect.mm_CurlyBrace, mObjectCommon.EnumObjectSelect.mm_LeftBracket
                    If SelectedClass.FlagTextBoxShow = True Then
                        SelectedClass.AutoSize = FlagAutoSize
                    End If
            End Select
NextObject:
            SelectedClass = Nothing
        Next CurrentTemp

        ' After the values are written, text boxes are put back in move mode and all auto-shapes
        ' are redrawn with DrawAutoShape(Nothing).
        mYokoTextBoxObject.TextBoxSelectedMode = mYokoTextBoxObject.SelectedMode.mm_Move
        Call DrawAutoShape(Nothing)
    End Sub

    ''' <summary>
    ''' The menu item reuses the toolbar handler through PerformClick, so both entry points follow
    ''' the same steps.
    ''' </summary>
    Private Sub キャンバスサイズToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles カンバスサイズToolStripMenuItem.Click
        Me.カンバスサイズToolStripButton1.PerformClick()
    End Sub

    ''' <summary>
    ''' Refuses to run when no picture is shown or when the image has fewer than 24 bits per pixel,
    ''' which means it uses a palette. Otherwise it calls VerifyTrimRectEmpty and InterruptProc
    ''' before handing off to DoAutoLevel.
    ''' </summary>
    Private Sub AutoLevelToolStripButton4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AutoLevelToolStripButton4.Click

        'プレセットをする
        Me.PreSet(False)

        If PicArray(emPicNum) = String.Empty Then
            MessageBox.Show("表示されている写真がありません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        If embitCount < 24 Then
            MessageBox.Show("カラーパレットがある画像には適用できません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        VerifyTrimRectEmpty()

        Me.InterruptProc()

        System.Windows.Forms.Application.DoEvents()

        ' These shared fields are set just before DoAutoLevel. The path joins
        ' m_AlbumTempDataFolderPath with the current picture's file name from PicArray(emPicNum).
        m_AutoLevelCorrectTargetPic = PicFromWhere.mm_CommentInfo
        m_AutoLevelCorrectTargetFilePath = m_AlbumTempDataFolderPath & PicArray(emPicNum)
        DoAutoLevel(Me)
    End Sub

    Private Sub オートシェイプの書式を初期値に戻すToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles オートシェイプの書式を初期値に戻すToolStripMenuItem.Click
        ' Answering No leaves before any defaults are reset; the reset applies to all auto-shape
        ' formatting, not only the selection.
        Dim tmpRet As System.Windows.Forms.DialogResult = System.Windows.Forms.MessageBox.Show("すべてのオートシェイプの書式を初期値に戻します。よろしいですか？", "フリー版フォトマスターII Pro", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
        System.Windows.Forms.Application.DoEvents()
        If tmpRet = Windows.Forms.DialogResult.No Then Exit Sub

        Call SetDrawStyleInitialPublicVar()
        Call SetMeasurePublicVar()
        Call SetPolePublicVar()
        Call SetAddLinePublicVar()
        Call SetMeasurePolePublicVar()

        ' The module-level style setter runs last, after the five public default setters.
        Call SetDrawStyleModuleVar()
    End Sub

End Class
End Namespace

' Draws, hit-tests and applies edge-trim handles around the displayed picture, handles mouse-up,
' wheel and paint for the second picture view, and runs the color-correction workflows. Color
' correction follows a fixed order: a prepare step captures a working bitmap handle (the full
' image of the first selected file in one-stage mode, or the active view's handle while the other
' view is rendered into a static Image). The correction then hands its result to AdapthBitmap, or
' undoes it through CancelhBitmap. A restore step then frees the working handle or reloads the
' frozen view from its file. PresentStage, PicViewKind, the scroll values and the many trim and
' move flags are shared by all of these methods and decide which branch each one takes.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices.Marshal
Imports Microsoft.Office.Interop
Imports Microsoft.WindowsAPICodePack.Dialogs
Imports System.Drawing.Drawing2D

Namespace FreePhotomasterPro.NET
Partial Public Class frmMakePanorama
    Inherits System.Windows.Forms.Form

    'スクロール処理用変数

    '選択枠描画用関連のメンバー変数定義

    '選択枠描画用関連のメンバー変数定義終わり

    '再描画処理用変数

    'ピクチャー移動用関連のメンバー変数定義

    Private Sub DrawEdgeTrimIcon(ByVal g As Graphics, ByVal PicRect As RECTEx, _
                        ByVal Xorg As Single, ByVal Yorg As Single)    '描画処理

        ' Places four icons at the middles of the left, right, top and bottom edges of PicRect,
        ' then outlines PicRect with a dashed line. Xorg and Yorg are subtracted to turn picture
        ' coordinates into client coordinates. Example: intLeft 100, intTop 50, intBottom 250,
        ' icon height 32, Xorg 20, Yorg 0 gives the left icon at X 80, Y 50 + (200 - 32) / 2 =
        ' 134.
        Dim ic1 As System.Drawing.Icon
        Dim fImageWidth As Single
        Dim fImageHeight As Single
        Dim fImgX As Single
        Dim fImgY As Single

        Dim x As Integer
        Dim y As Integer
        Dim W As Integer
        Dim h As Integer

        Dim nowpen As Pen

        ic1 = My.Resources.トリミングL

        '画像の幅
        fImageWidth = ic1.Width

        '画像の高さ
        fImageHeight = ic1.Height

        '画像の左上のX座標
        fImgX = -Xorg + PicRect.intLeft

        '画像の左上のY座標
        fImgY = -Yorg + PicRect.intTop + (PicRect.intBottom - PicRect.intTop - fImageHeight) / 2

        '画像の描画
        g.DrawIcon(ic1, CInt(fImgX), CInt(fImgY))

        ' Each icon is loaded from resources, drawn and disposed before ic1 is reused for the next
        ' edge.
        ic1.Dispose()


        ic1 = My.Resources.トリミングR

        '画像の幅
        fImageWidth = ic1.Width

        '画像の高さ
        fImageHeight = ic1.Height

        '画像の左上のX座標
        fImgX = -Xorg + PicRect.intRight - fImageWidth

        '画像の左上のY座標
        fImgY = -Yorg + PicRect.intTop + (PicRect.intBottom - PicRect.intTop - fImageHeight) / 2

        '画像の描画
        g.DrawIcon(ic1, CInt(fImgX), CInt(fImgY))

        ic1.Dispose()

        ic1 = My.Resources.トリミングU

        '画像の幅
        fImageWidth = ic1.Width

        '画像の高さ
        fImageHeight = ic1.Height

        '画像の左上のX座標
        fImgX = -Xorg + PicRect.intLeft + (PicRect.intRight - PicRect.intLeft - fImageWidth) / 2

        '画像の左上のY座標
        fImgY = -Yorg + PicRect.intTop

        '画像の描画
        g.DrawIcon(ic1, CInt(fImgX), CInt(fImgY))

        ic1.Dispose()

        ic1 = My.Resources.トリミングD

        '画像の幅
        fImageWidth = ic1.Width

        '画像の高さ
        fImageHeight = ic1.Height

        '画像の左上のX座標
        fImgX = -Xorg + PicRect.intLeft + (PicRect.intRight - PicRect.intLeft - fImageWidth) / 2

        '画像の左上のY座標
        fImgY = -Yorg + PicRect.intBottom - fImageHeight

        '画像の描画
        g.DrawIcon(ic1, CInt(fImgX), CInt(fImgY))

        ic1.Dispose()

        '描画開始座標の設定
        x = CInt(-Xorg + PicRect.intLeft)
        ' Width and height are reduced by 1 because DrawRectangle with a 1-pixel pen covers width
        ' + 1 pixels, so the outline spans exactly intRight - intLeft pixels.
        y = CInt(-Yorg + PicRect.intTop)

        '幅の設定
        W = PicRect.intRight - PicRect.intLeft - 1

        '高さの設定
        h = PicRect.intBottom - PicRect.intTop - 1

        nowpen = New Pen(Color.Gray, 1.0!)

        ' With a pen width of 1, the pattern draws 3 pixels, skips 3 pixels and repeats.
        nowpen.DashPattern = New Single() {3, 3}

        g.DrawRectangle(nowpen, New Rectangle(x, y, W, h))

        nowpen.Dispose()

    End Sub

    ''' <summary>
    ''' Hit-tests the same four handle boxes that DrawEdgeTrimIcon draws, checking left, right, top
    ''' and bottom in that order, so where boxes overlap on a small picture the earlier edge wins.
    ''' On a hit it sets the split cursor on the active view and returns the edge. When nothing is
    ''' hit, execution reaches End Function and the default value of EnumTrimKind is returned, with
    ''' the cursor left unchanged.
    ''' </summary>
    Private Function IsEdgeTrimIconSelected(ByVal X As Single, ByVal Y As Single) As EnumTrimKind

        Dim ic1 As System.Drawing.Icon
        Dim fImageWidth As Single
        Dim fImageHeight As Single
        Dim fImgX As Single
        Dim fImgY As Single

        Dim PicRect As RECTEx
        Dim recF As RectangleF

        Dim Xorg As Single
        Dim Yorg As Single
        Dim tmpPictureBox As PictureBox

        ' The bottom icon's width and height are used for all four boxes.
        ic1 = My.Resources.トリミングD
        PicRect = GetPicRect(PicViewKind)

        ' The scroll origin and picture box are taken from whichever view is active.
        If PicViewKind = EnumPicViewKind.MM_One Then
            Xorg = HScrollValue1
            Yorg = VScrollValue1
            tmpPictureBox = PicView1
        Else
            Xorg = HScrollValue2
            Yorg = VScrollValue2
            tmpPictureBox = PicView2
        End If

        ' Adding the scroll origin reverses the subtraction done when drawing. Example: a click at
        ' X 80 with Xorg 20 becomes 100, which equals intLeft and falls inside the left box.
        X += Xorg
        Y += Yorg

        '画像の幅
        fImageWidth = ic1.Width

        '画像の高さ
        fImageHeight = ic1.Height

        ' Only the icon size is needed, so the icon is disposed at once.
        ic1.Dispose()

        '画像の左上のX座標
        fImgX = PicRect.intLeft

        '画像の左上のY座標
        fImgY = PicRect.intTop + (PicRect.intBottom - PicRect.intTop - fImageHeight) / 2

        recF = New RectangleF(fImgX, fImgY, fImageWidth, fImageHeight)

        ' RectangleF.Contains includes the left and top edges but excludes the right and bottom
        ' ones.
        If recF.Contains(X, Y) Then
            tmpPictureBox.Cursor = Cursors.VSplit

            Return EnumTrimKind.MM_TrimLeft
        End If

        '画像の左上のX座標
        fImgX = PicRect.intRight - fImageWidth

        '画像の左上のY座標
        fImgY = PicRect.intTop + (PicRect.intBottom - PicRect.intTop - fImageHeight) / 2

        recF = New RectangleF(fImgX, fImgY, fImageWidth, fImageHeight)

        If recF.Contains(X, Y) Then
            tmpPictureBox.Cursor = Cursors.VSplit

            Return EnumTrimKind.MM_TrimRight
        End If

        '画像の左上のX座標
        fImgX = PicRect.intLeft + (PicRect.intRight - PicRect.intLeft - fImageWidth) / 2

        '画像の左上のY座標
        fImgY = PicRect.intTop

        recF = New RectangleF(fImgX, fImgY, fImageWidth, fImageHeight)

        If recF.Contains(X, Y) Then
            tmpPictureBox.Cursor = Cursors.HSplit

            Return EnumTrimKind.MM_TrimTop
        End If

        '画像の左上のX座標
        fImgX = PicRect.intLeft + (PicRect.intRight - PicRect.intLeft - fImageWidth) / 2

        '画像の左上のY座標
        fImgY = PicRect.intBottom - fImageHeight

        recF = New RectangleF(fImgX, fImgY, fImageWidth, fImageHeight)

        If recF.Contains(X, Y) Then
            tmpPictureBox.Cursor = Cursors.HSplit

            Return EnumTrimKind.MM_TrimBottom
        End If

    End Function

    ''' <summary>
    ''' Uses the same box geometry as IsEdgeTrimIconSelected, but the caller supplies the picture
    ''' box, rectangle and scroll origin. It also resets the cursor to Default when the point is
    ''' over no handle, so the cursor never stays a split arrow after the pointer leaves a handle.
    ''' </summary>
    Private Sub SetEdgeTrimCursor(ByVal Pict As PictureBox, ByVal PicRect As RECTEx, _
                ByVal X As Single, ByVal Y As Single, ByVal Xorg As Single, ByVal Yorg As Single)

        Dim ic1 As System.Drawing.Icon
        Dim fImageWidth As Single
        Dim fImageHeight As Single
        Dim fImgX As Single
        Dim fImgY As Single
        Dim recF As RectangleF

        ic1 = My.Resources.トリミングD

        X += Xorg
        Y += Yorg

        '画像の幅
        fImageWidth = ic1.Width

        '画像の高さ
        fImageHeight = ic1.Height

        ic1.Dispose()

        '画像の左上のX座標
        fImgX = PicRect.intLeft

        '画像の左上のY座標
        fImgY = PicRect.intTop + (PicRect.intBottom - PicRect.intTop - fImageHeight) / 2

        recF = New RectangleF(fImgX, fImgY, fImageWidth, fImageHeight)

        If recF.Contains(X, Y) Then
            Pict.Cursor = Cursors.VSplit

            Exit Sub
        End If

        '画像の左上のX座標
        fImgX = PicRect.intRight - fImageWidth

        '画像の左上のY座標
        fImgY = PicRect.intTop + (PicRect.intBottom - PicRect.intTop - fImageHeight) / 2

        recF = New RectangleF(fImgX, fImgY, fImageWidth, fImageHeight)

        If recF.Contains(X, Y) Then
            Pict.Cursor = Cursors.VSplit

            Exit Sub
        End If

        '画像の左上のX座標
        fImgX = PicRect.intLeft + (PicRect.intRight - PicRect.intLeft - fImageWidth) / 2

        '画像の左上のY座標
        fImgY = PicRect.intTop

        recF = New RectangleF(fImgX, fImgY, fImageWidth, fImageHeight)

        If recF.Contains(X, Y) Then
            Pict.Cursor = Cursors.HSplit

            Exit Sub
        End If

        '画像の左上のX座標
        fImgX = PicRect.intLeft + (PicRect.intRight - PicRect.intLeft - fImageWidth) / 2

        '画像の左上のY座標
        fImgY = PicRect.intBottom - fImageHeight

        recF = New RectangleF(fImgX, fImgY, fImageWidth, fImageHeight)

        If recF.Contains(X, Y) Then
            Pict.Cursor = Cursors.HSplit

            Exit Sub
        End If

        ' Reached only when none of the four boxes contains the point.
        Pict.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Ends whichever gesture is active in the second view: a panorama point drag, a trim rectangle
    ''' draw or move, a polygon draw or move, or an edge trim. Each finished trim gesture jumps
    ''' straight to label 1000 and skips the general pan and scroll cleanup below. All other cases
    ''' fall through to that cleanup.
    ''' </summary>
    Private Sub PicView2_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles PicView2.MouseUp
        Dim ButtonIndex As MouseButtons = eventArgs.Button
        Dim X As Single = eventArgs.X
        Dim Y As Single = eventArgs.Y

        If emFlagSetPanoramaPointMode Then

            ' An upper bound of 1 means both panorama points of this view exist. Only then is a
            ' dragged point dropped at the converted release position.
            If GetUbound(OrgPicView2PointF, 0) = 1 Then
                If FlagPanoramaPoint1Move Then
                    OrgPicView2PointF(0).X = GetMapX(X, EnumPicViewKind.MM_Two)
                    OrgPicView2PointF(0).Y = GetMapY(Y, EnumPicViewKind.MM_Two)
                ElseIf FlagPanoramaPoint2Move Then
                    OrgPicView2PointF(1).X = GetMapX(X, EnumPicViewKind.MM_Two)
                    OrgPicView2PointF(1).Y = GetMapY(Y, EnumPicViewKind.MM_Two)
                End If

                ' The preview is rebuilt only when the first view also has both of its points. If
                ' the rebuild fails, the drag flags are cleared and the general cleanup is
                ' skipped.
                If GetUbound(OrgPicView1PointF, 0) = 1 Then
                    If Not ShowPanoramaPreview(0) Then
                        FlagPanoramaPoint1Move = False
                        FlagPanoramaPoint2Move = False
                        GoTo 1000
                    End If
                End If

            End If

            FlagPanoramaPoint1Move = False
            FlagPanoramaPoint2Move = False

            ' The left button continues to the general cleanup only when this view has both
            ' points. The middle button always continues, and any other button skips the cleanup.
            If ButtonIndex = MouseButtons.Left Then
                If FlagPanoramaPoint1Move Or FlagPanoramaPoint2Move Then GoTo 1000
                If GetUbound(OrgPicView2PointF, 0) <> 1 Then GoTo 1000
            ElseIf ButtonIndex = MouseButtons.Middle Then
                '中ボタンの場合は特に何もない
            Else
                GoTo 1000
            End If

        Else
            ' Adding HScrollValue2 or VScrollValue2 to both sides leaves each comparison equal to
            ' comparing raw positions. The rectangle is registered only if the pointer moved on
            ' both axes. Example: a press at (10, 10) and a release at (10, 40) has equal X and
            ' registers nothing.
            If FlagTrimDraw And Not FlagTrimMove Then

                If Not (m_MouseDownX + HScrollValue2 = X + HScrollValue2) And _
                            Not (m_MouseDownY + VScrollValue2 = Y + VScrollValue2) Then

                    ' Both corners are shifted by the scroll values, so the rectangle is stored in
                    ' picture coordinates rather than client coordinates.
                    RegTrimRect(m_MouseDownX + HScrollValue2, m_MouseDownY + VScrollValue2, _
                                X + HScrollValue2, Y + VScrollValue2)
                    FlagTrimShown = True
                    Timer2.Enabled = True
                End If

                FlagTrimDraw = False

                GoTo 1000

            ElseIf FlagTrimShown And FlagTrimMove Then
                FlagTrimMove = False

                ' TrimMoveRect holds the rectangle's position at the end of the drag and is
                ' committed as the new trim rectangle.
                RegTrimRect(TrimMoveRect.intLeft, TrimMoveRect.intTop, _
                            TrimMoveRect.intRight, TrimMoveRect.intBottom)

                Timer2.Enabled = True

                FlagTrimMove = False
                FlagTrimMoveReady = False

                GoTo 1000

            ElseIf FlagTrimPolygonDraw Then    '多角形選択枠の描画
                ' Each release adds a vertex. The polygon object is registered at the first
                ' vertex, when the index goes from -1 to 0, or whenever a point is being added to
                ' an existing polygon.
                m_PolygonIndex = m_PolygonIndex + 1    '多角形選択枠の配列のインデックスを更新

                If m_PolygonIndex = 0 Or FlagAddPointToPolygon Then
                    RegTrimPolygonClass()
                End If

                GoTo 1000

            ElseIf FlagTrimPolygonShown And FlagTrimPolygonMove Then    '多角形選択枠の再移動
                ' The whole polygon is shifted in move-all mode or when no single vertex is
                ' selected (index -1). Otherwise only the selected vertex is updated.
                If m_PolygonMove = EnumPolygonMoveMode.mm_MoveAllPoint Then
                    TrimRenewalAllPointPolygonClass(m_TrimPolygon)
                Else
                    If m_PolygonIndex = -1 Then
                        TrimRenewalAllPointPolygonClass(m_TrimPolygon)
                    Else
                        TrimRenewalOnePointPolygonClass()
                    End If
                End If

                Timer2.Enabled = True

                FlagTrimPolygonMove = False
                FlagTrimPolygonMoveReady = False

                GoTo 1000
            ElseIf emFlagEdgeTrimMode Then

                ' The edge trim is applied at the release position and then the edge-trim state is
                ' cleared.
                EdgeTrimPic(X, Y)
                ResetEdgeTrim()

                GoTo 1000

            End If
        End If


        ' General cleanup for panning and middle-button scrolling: stops Timer1, frees the
        ' temporary cursor and clears the no-move area.
        If Timer1.Enabled = True Then
            Timer1.Enabled = False
        End If

        If NoMove2DCursor IsNot Nothing Then
            NoMove2DCursor.Dispose()
            NoMove2DCursor = Nothing
        End If

        If NoMoveRectangle <> Rectangle.Empty Then
            NoMoveRectangle = Rectangle.Empty
        End If

        If FlagMiddleMoveX Or FlagMiddleMoveY Then
            FlagMiddleMoveX = False
            FlagMiddleMoveY = False
            ' Repaints once so that middle-button scrolling leaves nothing on the view.
            DirectCast(eventSender, PictureBox).Refresh()
        End If

        FlagPicMoveX = False
        FlagPicMoveY = False
        MiddleHshift = 0
        MiddleVshift = 0

        FlagTrimMove = False

        ' A shown rectangle or polygon is repainted and Timer2 is restarted after any pan.
        If FlagTrimShown Then
            DirectCast(eventSender, PictureBox).Refresh()
            Timer2.Enabled = True
        ElseIf FlagTrimPolygonShown Then
            DirectCast(eventSender, PictureBox).Refresh()
            Timer2.Enabled = True
        End If

        DirectCast(eventSender, PictureBox).Cursor = Cursors.Default
1000:
        FlagPicMoveX = False
        FlagPicMoveY = False


        FlagScroll = False

    End Sub

    ''' <summary>
    ''' Ignored while Timer1 runs. A positive delta (wheel rolled away from the user) calls 縮小描画2,
    ''' and any other delta calls 拡大描画2.
    ''' </summary>
    Private Sub PicView2_MouseWheel(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles PicView2.MouseWheel
        Dim ButtonIndex As MouseButtons = eventArgs.Button
        Dim ShiftIndex As Keys = Control.ModifierKeys
        Dim fMouseDelta As Single

        If Timer1.Enabled Then Exit Sub

        fMouseDelta = eventArgs.Delta

        If fMouseDelta > 0 Then
            縮小描画2(False)
        Else
            拡大描画2()
        End If

    End Sub

    Private Sub PicView2_Paint(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.PaintEventArgs) Handles PicView2.Paint
        Try
            ' Once SetImage has put a rendered bitmap into Image, the PictureBox shows that bitmap
            ' and the custom drawing is skipped. Any exception while drawing is swallowed, so a
            ' failed paint leaves the view as it was.
            If DirectCast(eventSender, PictureBox).Image IsNot Nothing Then Exit Sub
            DrawPaint2(eventArgs.Graphics)

        Catch

        End Try
    End Sub

    ''' <summary>
    ''' Draws the picture, then at most one overlay: the first matching branch in this order wins.
    ''' Trim overlays appear only when the second view is the active one, while panorama markers are
    ''' drawn regardless of which view is active. FlagFill is passed through; SetImage passes True
    ''' when rendering into a bitmap.
    ''' </summary>
    Private Sub DrawPaint2(ByVal g As Graphics, Optional ByVal FlagFill As Boolean = False)
        Dim Xorg As Single
        Dim Yorg As Single
        Dim PictPanel As Panel

        PicturePaint2(g, FlagFill)

        If emFlagSetPanoramaPointMode Then
            DrawCrossLineAndPanoramaPointMarker(g, OrgPicView2PointF, EnumPicViewKind.MM_Two)

        ElseIf FlagTrimShown And Not FlagTrimMove Then
            If PicViewKind = EnumPicViewKind.MM_Two Then
                TrimDrawSelectedLine(g)
            End If
        ElseIf FlagTrimShown And FlagTrimMove Then
            If PicViewKind = EnumPicViewKind.MM_Two Then
                TrimDrawMoveLine(g, emKeyValues, OldX, OldY)
            End If
        ElseIf FlagTrimDrawStart And FlagTrimDraw Then
            If PicViewKind = EnumPicViewKind.MM_Two Then
                DrawTrimBorderLine(g, emKeyValues, OldX, OldY)
            End If
        ElseIf FlagTrimPolygonDrawStart And FlagTrimPolygonDraw Then    '多角形選択枠の描画処理中
            If PicViewKind = EnumPicViewKind.MM_Two Then
                DrawPolyLine(g)
            End If
        ElseIf FlagTrimPolygonShown And Not FlagTrimPolygonMove Then
            If PicViewKind = EnumPicViewKind.MM_Two Then
                TrimPolygonDrawSelectedLine(g, m_TrimPolygon)
            End If
        ElseIf FlagTrimPolygonShown And FlagTrimPolygonMove Then
            If PicViewKind = EnumPicViewKind.MM_Two Then
                TrimPolygonDrawMoveLine(g, m_TrimPolygon, emKeyValues, OldX, OldY)
            End If
        ElseIf emFlagEdgeTrimMode And FlagEdgeTrimMove Then    'エッジトリミング移動中処理
            If PicViewKind = EnumPicViewKind.MM_Two Then
                ' The ratio of PictW2 to embW2 is passed to the move-line drawing. For example,
                ' 800 and 1600 give 0.5.
                Dim fRatio As Single = CSng(PictW2 / embW2)

                DrawEdgeTrimMoveLine(g, GetPicRect(EnumPicViewKind.MM_Two), _
                            OldX, OldY, HScrollValue2, VScrollValue2, fRatio)
            End If
        ElseIf emFlagEdgeTrimMode Then    'エッジトリミング処理
            If PicViewKind = EnumPicViewKind.MM_Two Then
                DrawEdgeTrimIcon(g, GetPicRect(EnumPicViewKind.MM_Two), _
                            HScrollValue2, VScrollValue2)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Receives the bitmap handle produced by a correction and takes one of four paths. In
    ''' one-stage mode, a preview rebuilds the selected thumbnail and a finished run replaces the
    ''' thumbnail. In two-stage mode, a preview puts the handle into the active view and a finished
    ''' run commits it through RenewalPicView. In both preview paths the caller's handle is used
    ''' directly and not copied.
    ''' </summary>
    Public Sub AdapthBitmap(ByRef tmphBitmap As Integer, ByVal FlagFinished As Boolean, ByVal strCommandName As String)
        If PresentStage = EnumStage.MM_OneStage Then

            If Not FlagFinished Then

                Dim bmi As New BITMAPINFO
                Dim g As Graphics
                Dim hDC As Integer

                bmi.Initialize()
                ' GDI requires biSize to hold the header size before it accepts the structure.
                bmi.bmiHeader.biSize = SizeOf(bmi.bmiHeader)

                ' A 24-bit uncompressed DIB. A positive biHeight means the rows are stored
                ' bottom-up.
                bmi.bmiHeader.biBitCount = 24
                bmi.bmiHeader.biHeight = ThumbNailHeight
                bmi.bmiHeader.biWidth = ThumbNailWidth
                bmi.bmiHeader.biPlanes = 1
                bmi.bmiHeader.biCompression = BI_RGB

                g = PicPanel.CreateGraphics
                hDC = g.GetHdc

                Dim i As Integer

                i = SelectedIndexArray(0)
                ' The slot's old thumbnail handle is deleted before the new one is stored so that
                ' the old GDI object is not leaked.
                If hBitmapArray(i) <> 0 Then
                    DeleteObject(hBitmapArray(i))
                    hBitmapArray(i) = 0
                End If

                hBitmapArray(i) = SubMakeThumbNail(hDC, bmi, tmphBitmap, False)

                ' The device context must be released before the Graphics object is disposed.
                g.ReleaseHdc(hDC)
                g.Dispose()

                '再描画
                PicPanel.Refresh()

            Else
                If ThumbNailhBitmap <> 0 Then
                    DeleteObject(ThumbNailhBitmap)
                    ' Before the new thumbnail is installed, the working copy is freed and the
                    ' neighbouring folders are emptied into the temporary folder. Undo and redo
                    ' are then disabled.
                    ThumbNailhBitmap = 0
                End If

                '１つ前のフォルダにある画像を一時フォルダに移動
                SubMakeTempFolderEmpty(PreFolderName)

                '１つ後のフォルダにある画像を一時フォルダに移動
                SubMakeTempFolderEmpty(PosFolderName)

                'Undo、Redoの機能を無効にする 
                UnDoReDoEnableChange(False)

                'サムネイルの入れ替え
                RenewalThumbNail(tmphBitmap, SelectedIndexArray(0), strCommandName)

            End If
        Else

            If Not FlagFinished Then
                '画像フィルタ処理実行時
                If PicViewKind = EnumPicViewKind.MM_One Then
                    ' The previous handle of the view is not deleted here. The prepare step kept
                    ' it in ReservedPicViewhBitmap so that CancelhBitmap can put it back.
                    PicView1hBitmap = tmphBitmap
                    PicView1.Refresh()
                Else
                    PicView2hBitmap = tmphBitmap
                    PicView2.Refresh()
                End If

                '新しくパノラマプレビュー表示
                ShowPanoramaPreview(tmphBitmap)

            Else
                ' On commit the kept original is no longer needed, so it is deleted before the
                ' view is renewed.
                If ReservedPicViewhBitmap <> 0 Then
                    DeleteObject(ReservedPicViewhBitmap)
                    ReservedPicViewhBitmap = 0
                End If

                'フォルダビュー形式の表示処理
                RenewalPicView(tmphBitmap, strCommandName)

            End If
        End If
    End Sub

    ''' <summary>
    ''' Undoes a preview by drawing the pre-correction image again. In one-stage mode the thumbnail
    ''' is rebuilt from ThumbNailhBitmap, which is deleted only when FlagDeletehBitmap is set. In
    ''' two-stage mode the kept original goes back into the active view. Only the reserve variable
    ''' is cleared, not the object, because the view now holds that handle.
    ''' </summary>
    Public Sub CancelhBitmap(ByVal FlagDeletehBitmap As Boolean)
        If PresentStage = EnumStage.MM_OneStage Then
            Dim bmi As New BITMAPINFO
            Dim g As Graphics
            Dim hDC As Integer

            bmi.Initialize()
            bmi.bmiHeader.biSize = SizeOf(bmi.bmiHeader)

            bmi.bmiHeader.biBitCount = 24
            bmi.bmiHeader.biHeight = ThumbNailHeight
            bmi.bmiHeader.biWidth = ThumbNailWidth
            bmi.bmiHeader.biPlanes = 1
            bmi.bmiHeader.biCompression = BI_RGB

            g = PicPanel.CreateGraphics
            hDC = g.GetHdc

            Dim i As Integer

            i = SelectedIndexArray(0)
            If hBitmapArray(i) <> 0 Then
                DeleteObject(hBitmapArray(i))
                hBitmapArray(i) = 0
            End If

            hBitmapArray(i) = SubMakeThumbNail(hDC, bmi, ThumbNailhBitmap, False)

            '一次bitmapの削除処理
            If FlagDeletehBitmap Then
                DeleteObject(ThumbNailhBitmap)
                ThumbNailhBitmap = 0
            End If

            g.ReleaseHdc(hDC)
            g.Dispose()

            '再描画
            PicPanel.Refresh()

        Else
            If PicViewKind = EnumPicViewKind.MM_One Then
                PicView1hBitmap = ReservedPicViewhBitmap
                If FlagDeletehBitmap Then ReservedPicViewhBitmap = 0
                PicView1.Refresh()
            Else
                PicView2hBitmap = ReservedPicViewhBitmap
                If FlagDeletehBitmap Then ReservedPicViewhBitmap = 0
                PicView2.Refresh()
            End If

            '新しくパノラマプレビュー表示
            ShowPanoramaPreview(0)

        End If
    End Sub

    ''' <summary>
    ''' Captures the working handle before a correction. One-stage mode loads the selected file into
    ''' ThumbNailhBitmap. Two-stage mode calls 縮小(True), freezes the inactive view into a static
    ''' Image, and keeps the active view's handle as the original for cancel and commit.
    ''' </summary>
    Private Sub PrepareBeforeColorCorrection()
        If PresentStage = EnumStage.MM_OneStage Then
            ThumbNailhBitmap = MakeThumbNailhBitmap()
        Else
            Call 縮小(True)
            If PicViewKind = EnumPicViewKind.MM_One Then
                SetImage(EnumPicViewKind.MM_Two)
                ReservedPicViewhBitmap = PicView1hBitmap
            Else
                SetImage(EnumPicViewKind.MM_One)
                ReservedPicViewhBitmap = PicView2hBitmap
            End If
        End If
    End Sub

    ''' <summary>
    ''' Freezes both views into static Images. SetAfterPanoramaSaveOrPreview reloads them from their
    ''' files afterwards.
    ''' </summary>
    Private Sub PrepareBeforePanoramaSaveOrPreview()
        SetImage(EnumPicViewKind.MM_One)
        SetImage(EnumPicViewKind.MM_Two)
    End Sub

    ''' <summary>
    ''' Reverses PrepareBeforeColorCorrection: frees the working thumbnail handle, or reloads the
    ''' frozen inactive view from its file.
    ''' </summary>
    Private Sub SetAfterColorCorrection()
        If PresentStage = EnumStage.MM_OneStage Then
            If ThumbNailhBitmap <> 0 Then
                DeleteObject(ThumbNailhBitmap)
                ThumbNailhBitmap = 0
            End If
        Else
            If PicViewKind = EnumPicViewKind.MM_One Then
                DisposeImageAndRemakehBitmap(EnumPicViewKind.MM_Two)
            Else
                DisposeImageAndRemakehBitmap(EnumPicViewKind.MM_One)
            End If
        End If
    End Sub

    Private Sub SetAfterPanoramaSaveOrPreview()
        DisposeImageAndRemakehBitmap(EnumPicViewKind.MM_Two)
        DisposeImageAndRemakehBitmap(EnumPicViewKind.MM_One)
    End Sub

    ''' <summary>
    ''' Frees any earlier ThumbNailhBitmap, then loads the full image of the first selected file.
    ''' The path is built by plain string concatenation, so the folder parts must already end with
    ''' separators. With no selection the function reaches End Function and returns 0.
    ''' </summary>
    Private Function MakeThumbNailhBitmap() As Integer
        If ThumbNailhBitmap <> 0 Then
            DeleteObject(ThumbNailhBitmap)
            ThumbNailhBitmap = 0
        End If

        Dim idx As Integer
        Dim strFileName As String
        Dim lBytes As Integer
        Dim lwidth As Integer
        Dim lheight As Integer
        Dim hBitmap As Integer
        Dim FuncRet As Integer

        If GetUbound(SelectedIndexArray, 0) <> -1 Then
            strFileName = emstrParentFolderPath + ThumbNailThisShowFolderName + emstrFileNameArray(SelectedIndexArray(0))

            FuncRet = DrawPic(strFileName, hBitmap, 0, 0, False, lBytes, lwidth, lheight, True, False)

            Return hBitmap
        End If

    End Function

    ''' <summary>
    ''' Returns the working handle that the prepare step captured for the current stage.
    ''' </summary>
    Public Function GethBitmap() As Integer
        If PresentStage = EnumStage.MM_OneStage Then
            Return ThumbNailhBitmap
        Else
            Return ReservedPicViewhBitmap
        End If
    End Function

    ''' <summary>
    ''' Renders one view into a new black bitmap of its client size and installs it as Image, so
    ''' later Paint events show this snapshot. DeletePicViewhBitmap for that view runs only after
    ''' the drawing is done.
    ''' </summary>
    Private Sub SetImage(ByVal tmpPicViewKind As EnumPicViewKind)
        Dim temp_bmp As Bitmap
        Dim tmpPictureBoxGraphics As Graphics
        Dim PictureClientRectangle As Rectangle

        If tmpPicViewKind = EnumPicViewKind.MM_One Then

            If PicView1.Image IsNot Nothing Then
                ' The old snapshot is disposed before being replaced, so its bitmap memory is
                ' freed.
                PicView1.Image.Dispose()
                PicView1.Image = Nothing
            End If

            PictureClientRectangle = PicView1.ClientRectangle
            temp_bmp = New Bitmap(PictureClientRectangle.Width, PicView1.ClientRectangle.Height)
            PicView1.Image = temp_bmp

            tmpPictureBoxGraphics = Graphics.FromImage(temp_bmp)
            tmpPictureBoxGraphics.Clear(Color.Black)

            DrawPaint1(tmpPictureBoxGraphics, True)
            PicView1.Refresh()

        Else
            If PicView2.Image IsNot Nothing Then
                PicView2.Image.Dispose()
                PicView2.Image = Nothing
            End If

            PictureClientRectangle = PicView2.ClientRectangle
            temp_bmp = New Bitmap(PictureClientRectangle.Width, PicView2.ClientRectangle.Height)
            PicView2.Image = temp_bmp

            tmpPictureBoxGraphics = Graphics.FromImage(temp_bmp)
            tmpPictureBoxGraphics.Clear(Color.Black)

            DrawPaint2(tmpPictureBoxGraphics, True)

            PicView2.Refresh()

        End If

        DeletePicViewhBitmap(tmpPicViewKind)

        tmpPictureBoxGraphics.Dispose()

    End Sub

    ''' <summary>
    ''' Removes a view's snapshot so that Paint draws it again, and loads its bitmap handle again
    ''' from the file shown in that view.
    ''' </summary>
    Private Sub DisposeImageAndRemakehBitmap(ByVal tmpPicViewKind As EnumPicViewKind)
        Dim strFileName As String
        Dim lBytes As Integer
        Dim lwidth As Integer
        Dim lheight As Integer
        Dim hBitmap As Integer
        Dim FuncRet As Integer

        If tmpPicViewKind = EnumPicViewKind.MM_One Then
            If PicView1.Image IsNot Nothing Then
                PicView1.Image.Dispose()
                PicView1.Image = Nothing
            End If
            strFileName = emstrParentFolderPath + ThisShowFolderName + PicView1strFileName
            FuncRet = DrawPic(strFileName, hBitmap, 0, 0, False, lBytes, lwidth, lheight, True, False)
            PicView1hBitmap = hBitmap
            PicView1.Refresh()
        Else

            If PicView2.Image IsNot Nothing Then
                PicView2.Image.Dispose()
                PicView2.Image = Nothing
            End If
            strFileName = emstrParentFolderPath + ThisShowFolderName + PicView2strFileName
            FuncRet = DrawPic(strFileName, hBitmap, 0, 0, False, lBytes, lwidth, lheight, True, False)
            PicView2hBitmap = hBitmap
            PicView2.Refresh()

        End If

    End Sub

    ''' <summary>
    ''' Prepare, modal dialog, restore: the working handle stays valid for the whole time the dialog
    ''' is open.
    ''' </summary>
    Private Sub 明るさ_コントラスト_ガンマ補正()
        PrepareBeforeColorCorrection()

        frmArrange.ShowDialog(Me)

        SetAfterColorCorrection()

    End Sub

    Private Sub レベル補正_ヒストグラム()
        PrepareBeforeColorCorrection()

        frmHist.ShowDialog(Me)

        SetAfterColorCorrection()
    End Sub

    ''' <summary>
    ''' Runs the automatic level correction without a dialog. It captures the working handle as the
    ''' prepare step does, applies the correction to a copy and commits the copy through
    ''' AdapthBitmap. On any failure it restores the views, with a message only when the copy cannot
    ''' be made.
    ''' </summary>
    Private Sub 自動レベル補正()
        Dim tmphBitmap As Integer

        If PresentStage = EnumStage.MM_OneStage Then
            tmphBitmap = MakeThumbNailhBitmap()
            ThumbNailhBitmap = tmphBitmap
        Else
            Call 縮小(True)

            If PicViewKind = EnumPicViewKind.MM_One Then
                SetImage(EnumPicViewKind.MM_Two)
                tmphBitmap = PicView1hBitmap
            Else
                SetImage(EnumPicViewKind.MM_One)
                tmphBitmap = PicView2hBitmap
            End If

            ReservedPicViewhBitmap = tmphBitmap

        End If


        Me.Cursor = Cursors.WaitCursor

        'tmphBitmapはThumbNailhBitmap又は、tmphBitmapと同じ
        Dim tmphBitmap2 As Integer
        Dim PtArray() As Point
        Dim PolygonEditMode As Integer
        Dim SelectRect As RECTEx
        ' The correction runs on a copy, so the original handle is never changed and stays
        ' available for the restore step. A result of 0 means the copy failed.
        tmphBitmap2 = CopyDIBSection(tmphBitmap)

        If tmphBitmap2 = 0 Then
            SetAfterColorCorrection()
            Me.Cursor = Cursors.Default
            MessageBox.Show("メモリ不足により、ビットマップのコピーができないため、" & _
                 "操作を続行できません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK)
            Exit Sub
        End If

        SetRectEmpty(SelectRect)

        PolygonEditMode = 0
        ' PtArray is declared without bounds. ReDim gives it one element so that PtArray(0) can be
        ' passed by reference without a null reference.
        ReDim PtArray(0)

        ' A return of 0 counts as failure: the copy is deleted and the views are restored with no
        ' message.
        If AutoLevelCorrect(tmphBitmap2, SelectRect, PolygonEditMode, PtArray(0)) = 0 Then
            If tmphBitmap2 <> 0 Then
                DeleteObject(tmphBitmap2)
                tmphBitmap2 = 0
            End If

            SetAfterColorCorrection()
            Me.Cursor = Cursors.Default
            Exit Sub
        End If

        ' Committing with FlagFinished True makes AdapthBitmap replace the thumbnail or view and
        ' delete the kept original in two-stage mode. The lines after it repeat the restore step.
        AdapthBitmap(tmphBitmap2, True, "自動レベル補正")

        If PresentStage = EnumStage.MM_OneStage Then
            If ThumbNailhBitmap <> 0 Then
                DeleteObject(ThumbNailhBitmap)
                ThumbNailhBitmap = 0
            End If
        Else
            If PicViewKind = EnumPicViewKind.MM_One Then
                DisposeImageAndRemakehBitmap(EnumPicViewKind.MM_Two)
            Else
                DisposeImageAndRemakehBitmap(EnumPicViewKind.MM_One)
            End If
        End If

        Me.Cursor = Cursors.Default

        MessageBox.Show("「自動レベル補正」を実施しました。", "フリー版フォトマスターII Pro", _
                                MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    ''' <summary>
    ''' Same flow as the automatic level correction, except that AutoContrastCorrect is applied to
    ''' the copy and the command name differs.
    ''' </summary>
    Private Sub 自動コントラスト補正()
        Dim tmphBitmap As Integer

        If PresentStage = EnumStage.MM_OneStage Then
            tmphBitmap = MakeThumbNailhBitmap()
            ThumbNailhBitmap = tmphBitmap
        Else
            Call 縮小(True)

            If PicViewKind = EnumPicViewKind.MM_One Then
                SetImage(EnumPicViewKind.MM_Two)
                tmphBitmap = PicView1hBitmap
            Else
                SetImage(EnumPicViewKind.MM_One)
                tmphBitmap = PicView2hBitmap
            End If

            ReservedPicViewhBitmap = tmphBitmap

        End If


        Me.Cursor = Cursors.WaitCursor

        'tmphBitmapはThumbNailhBitmap又は、tmphBitmapと同じ
        Dim tmphBitmap2 As Integer
        Dim PtArray() As Point
        Dim PolygonEditMode As Integer
        Dim SelectRect As RECTEx
        tmphBitmap2 = CopyDIBSection(tmphBitmap)

        If tmphBitmap2 = 0 Then
            SetAfterColorCorrection()
            Me.Cursor = Cursors.Default
            MessageBox.Show("メモリ不足により、ビットマップのコピーができないため、" & _
                 "操作を続行できません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK)
            Exit Sub
        End If

        SetRectEmpty(SelectRect)

        PolygonEditMode = 0
        ReDim PtArray(0)

        If AutoContrastCorrect(tmphBitmap2, SelectRect, PolygonEditMode, PtArray(0)) = 0 Then
            If tmphBitmap2 <> 0 Then
                DeleteObject(tmphBitmap2)
                tmphBitmap2 = 0
            End If

            SetAfterColorCorrection()
            Me.Cursor = Cursors.Default
            Exit Sub
        End If

        AdapthBitmap(tmphBitmap2, True, "自動コントラスト補正")

        If PresentStage = EnumStage.MM_OneStage Then
            If ThumbNailhBitmap <> 0 Then
                DeleteObject(ThumbNailhBitmap)
                ThumbNailhBitmap = 0
            End If
        Else
            If PicViewKind = EnumPicViewKind.MM_One Then
                DisposeImageAndRemakehBitmap(EnumPicViewKind.MM_Two)
            Else
                DisposeImageAndRemakehBitmap(EnumPicViewKind.MM_One)
            End If
        End If

        Me.Cursor = Cursors.Default

        MessageBox.Show("「自動コントラスト補正」を実施しました。", "フリー版フォトマスターII Pro", _
                                MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub
End Class
End Namespace

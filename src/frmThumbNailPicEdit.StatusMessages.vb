' Resets the per-slot drawing tables and counters, rebuilds the PicView backing image through GDI
' calls, writes step-by-step prompts to the first status strip item, and recomputes the arrows and
' sub-lines of measure objects. Each drawing kind lives in a Hashtable keyed by its object number
' as a string, one per slot Index (0 and 1 here), with a matching counter. InitialObjectReset
' clears the drawing mode and counters and then hands off to FreeCollection to replace the tables.
' The prompt methods read the form's mode flags and point arrays, and fall back to
' StatusBarPicInfoShow when no step is pending. RenewalMeasureGroup always works on slot 0 and
' updates arrows before sub-lines, because the sub-line pass reads the arrow endpoints just
' written.
Namespace FreePhotomasterPro.NET
Partial Friend Class frmThumbNailPicEdit
    Inherits System.Windows.Forms.Form
    '表示写真の左上位置（ビットマップ単位）
    '表示写真の表示サイズ
    '寸法線描画モード
    'グループ化を戻す時のバックアップ
    '赤白帯の連続描画モード
    '引き出し線文字画位置指示モード
    '補助線の角度指示モード

    Private Sub AllFreeCollection()
        ' Slots 0 and 1 are the two indices reset here; each call replaces that slot's tables and
        ' zeroes its counters.
        FreeCollection(0)
        FreeCollection(1)
    End Sub

    Public Sub FreeCollection(ByVal Index As Integer, Optional ByVal CP As Boolean = True)
        Dim objNum As Integer
        ' Each existing table is cleared before a new one is assigned, so code still holding a
        ' reference to the old Hashtable sees it empty rather than stale. A Nothing entry, as for
        ' a slot never filled, is simply skipped.
        If (colYokoTextBox(Index) Is Nothing) = False Then
            colYokoTextBox(Index).Clear()
        End If
        If (colTateTextBox(Index) Is Nothing) = False Then
            colTateTextBox(Index).Clear()
        End If
        If (colArrow(Index) Is Nothing) = False Then
            colArrow(Index).Clear()
        End If
        If (colEllipse(Index) Is Nothing) = False Then
            colEllipse(Index).Clear()
        End If
        If (colRect(Index) Is Nothing) = False Then
            colRect(Index).Clear()
        End If
        If (colLine(Index) Is Nothing) = False Then
            colLine(Index).Clear()
        End If
        If (colBrackets(Index) Is Nothing) = False Then
            colBrackets(Index).Clear()
        End If
        If (colCurlyBrace(Index) Is Nothing) = False Then
            colCurlyBrace(Index).Clear()
        End If
        If (colLeftBracket(Index) Is Nothing) = False Then
            colLeftBracket(Index).Clear()
        End If
        If (colClipPic(Index) Is Nothing) = False Then
            colClipPic(Index).Clear()
        End If
        If (colLineBalloon(Index) Is Nothing) = False Then
            colLineBalloon(Index).Clear()
        End If
        If (colPolygon(Index) Is Nothing) = False Then
            colPolygon(Index).Clear()
        End If
        If (colPole(Index) Is Nothing) = False Then
            colPole(Index).Clear()
        End If
        If (colGroup(Index) Is Nothing) = False Then
            colGroup(Index).Clear()
        End If
        If (colMeasure(Index) Is Nothing) = False Then
            colMeasure(Index).Clear()
        End If
        If (colLead(Index) Is Nothing) = False Then
            colLead(Index).Clear()
        End If
        If (colAddLine(Index) Is Nothing) = False Then
            colAddLine(Index).Clear()
        End If

        ' Fresh tables are assigned whether or not the slot had tables before, so after this call
        ' every kind in the slot has a usable, empty table.
        colYokoTextBox(Index) = New Hashtable
        colTateTextBox(Index) = New Hashtable
        colArrow(Index) = New Hashtable
        colEllipse(Index) = New Hashtable
        colRect(Index) = New Hashtable
        colLine(Index) = New Hashtable
        colBrackets(Index) = New Hashtable
        colCurlyBrace(Index) = New Hashtable
        colLeftBracket(Index) = New Hashtable
        colClipPic(Index) = New Hashtable
        colLineBalloon(Index) = New Hashtable
        colPolygon(Index) = New Hashtable
        colPole(Index) = New Hashtable
        colGroup(Index) = New Hashtable
        colMeasure(Index) = New Hashtable
        colLead(Index) = New Hashtable
        colAddLine(Index) = New Hashtable
        ' Counters are zeroed together with their tables, so a kind's count and its table's
        ' contents start again from the same empty state.
        YokoTextBoxNum(Index) = 0
        TateTextBoxNum(Index) = 0
        ArrowNum(Index) = 0
        EllipseNum(Index) = 0
        RectNum(Index) = 0
        LineNum(Index) = 0
        BracketsNum(Index) = 0
        CurlyBraceNum(Index) = 0
        LeftBracketNum(Index) = 0
        ClipPicNum(Index) = 0
        LineBalloonNum(Index) = 0
        PolygonNum(Index) = 0
        PoleNum(Index) = 0
        GroupNum(Index) = 0
        MeasureNum(Index) = 0
        LeadNum(Index) = 0
        AddLineNum(Index) = 0

        ' These flags and the ungroup backup are not indexed by slot, so freeing either slot also
        ' drops group and measure selection for the whole form.
        m_FlagGroupSelected = Nothing
        m_FlagMeasureSelected = Nothing
        m_FlagSingleMeasuredLineSelected = False '単独寸法線選択
        m_FlagSingleMeasuredLineMove = False

        ' Each element is set to Nothing before the array itself is released, so the backup used
        ' for undoing a grouping is gone after any slot is freed.
        For objNum = 0 To cDrawPicture.GetUbound(emUnGroupObjectArray, 0)
            emUnGroupObjectArray(objNum) = Nothing
        Next
        emUnGroupObjectArray = Nothing
    End Sub

    ''' <summary>
    ''' Resets the grouping buttons first, then both slots in turn; CP is passed through unchanged.
    ''' </summary>
    Private Sub InitialAllReset(ByVal CP As Boolean)
        'グループボタン初期状態
        ReSetGroupingButton()

        '図形およびコレクションの初期化
        InitialObjectReset(0, CP)
        InitialObjectReset(1, CP)
    End Sub

    ''' <summary>
    ''' Order matters here. The drawing mode is cleared first, so the status prompt and the
    ''' selected-object erase see no active tool. Then the per-slot counters, MaxZorder and the
    ''' polygon edit state are reset. FreeCollection replaces the tables last.
    ''' </summary>
    Public Sub InitialObjectReset(ByVal Index As Integer, ByVal CP As Boolean)
        ' Moving off mm_AddLine here means the ShowStatusAddLineMsg call below can never meet its
        ' add-line condition, so it always restores the picture info text.
        If DrawObjectClass = EnumObjectSelect.mm_AddLine Then
            DrawObjectClass = EnumObjectSelect.mm_NonObject
        End If

        '補助線選択状況をクリア
        ShowStatusAddLineMsg()

        '図形描画状態の初期化
        NewDrawClass = Nothing
        DrawObjectClass = EnumObjectSelect.mm_NonObject
        EraseSelectedObjectClass()
        FlagObjectDraw = False
        YokoTextBoxNum(Index) = 0
        TateTextBoxNum(Index) = 0
        ArrowNum(Index) = 0
        EllipseNum(Index) = 0
        RectNum(Index) = 0
        LineNum(Index) = 0
        BracketsNum(Index) = 0
        CurlyBraceNum(Index) = 0
        LeftBracketNum(Index) = 0
        ClipPicNum(Index) = 0
        LineBalloonNum(Index) = 0
        PolygonNum(Index) = 0
        PoleNum(Index) = 0
        GroupNum(Index) = 0
        MeasureNum(Index) = 0
        LeadNum(Index) = 0
        AddLineNum(Index) = 0
        ' MaxZorder is reset only in this method; FreeCollection does not touch it, so a caller
        ' that runs FreeCollection alone keeps the old stacking counter.
        MaxZorder(Index) = 0

        'ポリゴン描画状態の初期化
        m_PolygonIndex = -1
        ' The polygon index goes back to -1 and the move mode back to moving all points, so the
        ' next polygon edit starts from the default state.
        m_PolygonMove = EnumPolygonMoveMode.mm_MoveAllPoint

        'グループ化を戻す時のバックアップ
        m_FlagGroupSelected = Nothing

        FreeCollection(Index, CP)
    End Sub

    '*****************************************
    '**Graphicクラスを戻す、アフィン変換、やめ
    '*****************************************
    Public Function GetGraphicsByAPIImage(ByVal Index As Integer, ByRef pHDC As Integer) As Graphics
        ' Rebuilds PicView.Image at the client-area size from the current image and returns a
        ' Graphics on it whose HDC is still acquired. That HDC comes back in pHDC, and ReleaseHdc
        ' must be called on the returned Graphics before drawing with GDI+ or disposing it.
        Dim objGraphic As Graphics = Nothing
        Dim ObjhBitmap As Integer
        Dim srcDC As Integer, DeskTophBrush As Integer, pResult As Integer
        Dim APIRect As cAPIFunctions.RECTEx, wHeight As Integer
        Dim h0 As Integer, pHDC0 As Integer
        Dim Width As Integer, Height As Integer
        Width = PicView.ClientRectangle.Width
        Height = PicView.ClientRectangle.Height
        ' The old pixels are copied into a GDI bitmap handle before the image is disposed, which
        ' lets them be blitted onto the replacement below. PicView.Image must be a Bitmap or the
        ' cast throws.
        ObjhBitmap = CType(PicView.Image, Bitmap).GetHbitmap
        PicView.Image.Dispose()
        PicView.Image = Nothing
        ' The new image takes the client rectangle's size, not the old image's, so the picture is
        ' copied at 1:1 from its top-left corner and any part beyond the client area is cut off.
        PicView.Image = New Bitmap(Width, Height)
        objGraphic = Graphics.FromImage(PicView.Image)
        objGraphic.Clear(Color.Black)
        pHDC = objGraphic.GetHdc()
        srcDC = cAPIFunctions.CreateCompatibleDC(pHDC)
        pResult = cAPIFunctions.SelectObject(srcDC, ObjhBitmap)
        ' The previous stretch mode returned here is put back during cleanup.
        wHeight = cAPIFunctions.SetStretchBltMode(pHDC, 3)
        Call cAPIFunctions.SetRect(APIRect, 0, 0, Width, Height)
        ' The destination is filled white with a temporary brush, which is then selected out and
        ' deleted, so no brush stays selected in the HDC.
        DeskTophBrush = cAPIFunctions.CreateSolidBrush(RGB(255, 255, 255))
        h0 = cAPIFunctions.SelectObject(pHDC, DeskTophBrush)
        Call cAPIFunctions.FillRect(pHDC, APIRect, DeskTophBrush)
        Call cAPIFunctions.SelectObject(pHDC, h0)
        Call cAPIFunctions.DeleteObject(DeskTophBrush)
        ' SRCCOPY is the raster operation in which source pixels overwrite the destination
        ' unchanged.
        pHDC0 = cAPIFunctions.BitBlt(pHDC, 0, 0, Width, Height, srcDC, 0, 0, cAPIFunctions.SRCCOPY)

        ' Cleanup restores the memory DC's original object before deleting the DC, then deletes
        ' the handle made by GetHbitmap; PicView.Image keeps the copied pixels.
        Call cAPIFunctions.SelectObject(srcDC, pResult)
        Call cAPIFunctions.DeleteDC(srcDC)
        Call cAPIFunctions.SetStretchBltMode(pHDC, wHeight)
        Call cAPIFunctions.DeleteObject(ObjhBitmap)

        Return objGraphic
    End Function

    ''' <summary>
    ''' Recreates PicView.Image at MaxPictW by MaxPictH and paints it from PicViewhBitmap, creating
    ''' that bitmap as a white 24-bit DIB section on first use. The returned Graphics still holds
    ''' the HDC passed back in pHDC, so ReleaseHdc must follow before GDI+ drawing.
    ''' </summary>
    Public Function SetPicViewImage(ByRef pHDC As Integer) As Graphics
        Dim objGraphic As Graphics = Nothing
        Dim DeskTophBitmap As Integer, srcDC As Integer, DeskTophBrush As Integer, pResult As Integer
        Dim APIRect As cAPIFunctions.RECTEx, wHeight As Integer
        Dim h0 As Integer, pHDC0 As Integer
        Dim DIB As cPublicVar.BITMAPINFO, DeskTophBits As Integer

        ' A zero width or height returns Nothing and leaves both pHDC and the current image
        ' untouched, so callers must check for Nothing.
        If MaxPictW = 0 Or MaxPictH = 0 Then
            Return Nothing
        End If

        With PicView
            ' The old image is disposed before being replaced, so its GDI+ resources are freed at
            ' once.
            If .Image Is Nothing = False Then
                .Image.Dispose()
                .Image = Nothing
            End If
            .Image = New Bitmap(MaxPictW, MaxPictH)
            objGraphic = Graphics.FromImage(.Image)
            objGraphic.Clear(Color.Black)
            pHDC = objGraphic.GetHdc()
            ' Any nonzero handle counts as True, so a stored bitmap is reused. Once the Else
            ' branch below has stored its new DIB, later calls take this branch.
            If PicViewhBitmap Then
                srcDC = cAPIFunctions.CreateCompatibleDC(pHDC)
                pResult = cAPIFunctions.SelectObject(srcDC, PicViewhBitmap)
                wHeight = cAPIFunctions.SetStretchBltMode(pHDC, 3)
                Call cAPIFunctions.SetRect(APIRect, 0, 0, MaxPictW, MaxPictH)
                DeskTophBrush = cAPIFunctions.CreateSolidBrush(RGB(255, 255, 255))
                h0 = cAPIFunctions.SelectObject(pHDC, DeskTophBrush)
                Call cAPIFunctions.FillRect(pHDC, APIRect, DeskTophBrush)
                Call cAPIFunctions.SelectObject(pHDC, h0)
                Call cAPIFunctions.DeleteObject(DeskTophBrush)
                ' The stored bitmap is copied 1:1 from its top-left corner. Its handle is not
                ' deleted afterwards, because PicViewhBitmap keeps ownership of it.
                pHDC0 = cAPIFunctions.BitBlt(pHDC, 0, 0, MaxPictW, MaxPictH, srcDC, 0, 0, cAPIFunctions.SRCCOPY)

                Call cAPIFunctions.SelectObject(srcDC, pResult)
                Call cAPIFunctions.DeleteDC(srcDC)
                Call cAPIFunctions.SetStretchBltMode(pHDC, wHeight)
            Else

                DIB = New cPublicVar.BITMAPINFO
                Call DIB.Initialize()

                ' biSize must hold the header's marshalled size for the GDI call to accept the
                ' structure, and the positive biHeight gives a bottom-up DIB.
                DIB.bmiHeader.biSize = Runtime.InteropServices.Marshal.SizeOf(DIB.bmiHeader)
                'ビットマップのサイズなど
                DIB.bmiHeader.biBitCount = 24
                DIB.bmiHeader.biHeight = MaxPictH
                DIB.bmiHeader.biWidth = MaxPictW
                DIB.bmiHeader.biPlanes = 1
                DIB.bmiHeader.biCompression = 0

                '新規ビットマップを作成  
                DeskTophBitmap = cAPIFunctions.CreateDIBSection(pHDC, DIB, 0, DeskTophBits, 0, 0)
                'デバイスコンテキストの作成   
                srcDC = cAPIFunctions.CreateCompatibleDC(pHDC)
                'ビットマップをデバイスコンテキストに選択   
                pResult = cAPIFunctions.SelectObject(srcDC, DeskTophBitmap)
                Call cAPIFunctions.SetRect(APIRect, 0, 0, MaxPictW, MaxPictH)
                DeskTophBrush = cAPIFunctions.CreateSolidBrush(RGB(255, 255, 255))
                ' Here the white fill goes into the new DIB through srcDC, whereas the branch
                ' above fills the destination, so the stored bitmap itself starts out white.
                h0 = cAPIFunctions.SelectObject(srcDC, DeskTophBrush)
                Call cAPIFunctions.FillRect(srcDC, APIRect, DeskTophBrush)
                Call cAPIFunctions.SelectObject(srcDC, h0)
                Call cAPIFunctions.DeleteObject(DeskTophBrush)
                'デスクトップをビットデバイスコンテキストにコピー   
                pHDC0 = cAPIFunctions.BitBlt(pHDC, 0, 0, MaxPictW, MaxPictH, srcDC, 0, 0, cAPIFunctions.SRCCOPY)
                '選択を解除   
                Call cAPIFunctions.SelectObject(srcDC, pResult)
                'デバイスコンテキストの破棄   
                Call cAPIFunctions.DeleteDC(srcDC)
                ' The DIB section is kept rather than deleted, because its handle is stored for
                ' reuse on the next call.
                PicViewhBitmap = DeskTophBitmap
            End If
        End With

        Return objGraphic
    End Function

    ''' <summary>
    ''' Chooses the prompt by phase. Until FlagMeasurePointFCompleted is set, it asks for the start,
    ''' middle and end points, finished by a right-click. After that it asks for the height at which
    ''' to draw the line.
    ''' </summary>
    Private Sub ShowStatusMeasureMsg()
        '寸法線の描画在処理
        If FlagMeasureDrawMode Then
            ClearStatusBar()
            If FlagMeasurePointFCompleted = False Then
                StatusStrip1.Items(0).Text = "寸法線の描画開始点、中間点、終了点をマウスで指示して下さい(最後に右クリックにて指示完了)"
            Else
                StatusStrip1.Items(0).Text = "次に、寸法線を描画する位置(高さ)を指定して下さい。マウスを移動して描画位置にてクリック。"
            End If
        Else
            ' Outside measure drawing mode, the status bar goes back to the picture information.
            StatusBarPicInfoShow()
        End If
    End Sub

    ''' <summary>
    ''' Shows the pole start/end prompt until m_FlagPole2 is set, then the picture info.
    ''' ShowStatusPoleMsg below tests the same flag with a different text.
    ''' </summary>
    Private Sub ShowStatusMeasurePoleMsg()
        '測量ポールの描画在処理
        If Not m_FlagPole2 Then
            ClearStatusBar()
            StatusStrip1.Items(0).Text = "測量ポールの描画開始点と終了点をマウスで指定してください。"
        Else
            StatusBarPicInfoShow()
        End If
    End Sub

    Private Sub ShowStatusPoleMsg()
        '赤白帯の描画在処理
        If Not m_FlagPole2 Then
            ClearStatusBar()
            StatusStrip1.Items(0).Text = "赤白帯の描画開始点と終了点をマウスで指定してください。"
        Else
            StatusBarPicInfoShow()
        End If
    End Sub

    ''' <summary>
    ''' Driven by FlagPoleLinkDrawMode alone, with no point flags, so the same prompt stays for
    ''' every point until that mode flag is cleared.
    ''' </summary>
    Private Sub ShowStatusPoleLinkMsg()
        '赤白帯の連続描画処理
        If FlagPoleLinkDrawMode Then
            ClearStatusBar()
            StatusStrip1.Items(0).Text = "赤白帯の描画開始点、中間点、終了点をマウスで指定してください(右クリックで終了)。"
        Else
            StatusBarPicInfoShow()
        End If
    End Sub

    ''' <summary>
    ''' The three-point prompt stays until m_FlagLead3 records the third point.
    ''' </summary>
    Private Sub ShowStatusLeadMsg()
        '引き出し線の描画在処理
        If Not m_FlagLead3 Then
            ClearStatusBar()
            StatusStrip1.Items(0).Text = "引き出し線の描画開始点、中間点、終了点をマウスで指定してください(３点指示。ESCでキャンセル)。"
        Else
            StatusBarPicInfoShow()
        End If
    End Sub

    ''' <summary>
    ''' Angle mode takes priority over point mode. In angle mode, neither flag set asks for the
    ''' first point, only m_FlagLead2 asks for the second, and both show the picture info.
    ''' m_FlagLead3 without m_FlagLead2 matches no branch and leaves the bar cleared and empty.
    ''' </summary>
    Public Sub ShowStatusLeadStringMsg()
        '引き出し線文字回転角度指定処理
        If emFlagLeadStringAngleMode Then
            ClearStatusBar()
            If m_FlagLead2 = False And m_FlagLead3 = False Then
                StatusStrip1.Items(0).Text = "配置角を写真上の2点指示にて指定して下さい。まず1点目を指示して下さい。"
            ElseIf m_FlagLead2 = True And m_FlagLead3 = False Then
                StatusStrip1.Items(0).Text = "次に、2点目を指示して下さい。"
            ElseIf m_FlagLead2 = True And m_FlagLead3 = True Then
                StatusBarPicInfoShow()
            End If
            '引き出し線文字位置再指示
        ElseIf emFlagLeadStringPointMode Then
            ClearStatusBar()
            StatusStrip1.Items(0).Text = "文字を描画する位置をマウスで指定してください(ESCでキャンセル)。"
        Else
            ' With neither mode active and m_FlagLead2 unset, the status bar is left as it was.
            If Not m_FlagLead2 Then
            Else
                StatusBarPicInfoShow()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Progress is read from the upper bounds of the two point arrays. Pairs (-1,-1), (0,-1),
    ''' (1,-1) and (1,0) ask for the first base point, the second base point, the first rotated
    ''' point and the second rotated point. Any other pair, such as (1,1), shows the picture info;
    ''' outside angle mode nothing changes.
    ''' </summary>
    Public Sub ShowStatusAngleMsg()
        '角度指定の描画処理
        If emFlagAngleMode Then
            ClearStatusBar()

            If cDrawPicture.GetUbound(AnglePointF1, 0) = -1 And cDrawPicture.GetUbound(AnglePointF2, 0) = -1 Then
                StatusStrip1.Items(0).Text = "まず、基準線の2点をマウス指示してください。まず1点目を指示して下さい。"

            ElseIf cDrawPicture.GetUbound(AnglePointF1, 0) = 0 And cDrawPicture.GetUbound(AnglePointF2, 0) = -1 Then
                StatusStrip1.Items(0).Text = "次に、2点目を指示して下さい。"

            ElseIf cDrawPicture.GetUbound(AnglePointF1, 0) = 1 And cDrawPicture.GetUbound(AnglePointF2, 0) = -1 Then
                StatusStrip1.Items(0).Text = "次に、回転後の基準線の2点をマウス指示して指示して下さい。まず1点目を指示して下さい。"

            ElseIf cDrawPicture.GetUbound(AnglePointF1, 0) = 1 And cDrawPicture.GetUbound(AnglePointF2, 0) = 0 Then
                StatusStrip1.Items(0).Text = "次に、2点目を指示して下さい。"

            Else
                StatusBarPicInfoShow()
            End If
        End If
    End Sub

    ''' <summary>
    ''' In angle mode, a diagonal measure first asks for its own two direction points. It returns
    ''' early until m_FlagDiagonalAngle2 is set. After that, and for any other type, the sub-line
    ''' direction prompts follow, ending with the picture info once both sub-line flags are set.
    ''' </summary>
    Public Sub ShowStatusMeasureSubLineAngleMsg()
        '寸法線の補助線作図角度指定の描画処理
        If emFlagMeasureSubLineAngleMode Then
            ClearStatusBar()

            If m_SubLineAngleMeasureType = EnumMeasureType.MM_Diagonal Then
                If Not m_FlagDiagonalAngle1 And Not m_FlagDiagonalAngle2 Then
                    StatusStrip1.Items(0).Text = "まず、寸法線の作図方向をマウスで２点指示してください。まず1点目を指示して下さい。"
                    Exit Sub
                ElseIf m_FlagDiagonalAngle1 And Not m_FlagDiagonalAngle2 Then
                    StatusStrip1.Items(0).Text = "次に、2点目を指示して下さい。"
                    Exit Sub
                End If
            End If

            If Not m_FlagSubLineAngle1 And Not m_FlagSubLineAngle2 Then
                StatusStrip1.Items(0).Text = "次に、補助線の作図方向をマウスで２点指示してください。まず1点目を指示して下さい。"

            ElseIf m_FlagSubLineAngle1 And Not m_FlagSubLineAngle2 Then
                StatusStrip1.Items(0).Text = "次に、2点目を指示して下さい。"

            ElseIf m_FlagSubLineAngle1 And m_FlagSubLineAngle2 Then
                StatusBarPicInfoShow()
            End If
        Else
            ' Outside angle mode, the same sub-line prompts are shown, but without clearing the
            ' bar first and without the diagonal step.
            If Not m_FlagSubLineAngle1 And Not m_FlagSubLineAngle2 Then
                StatusStrip1.Items(0).Text = "補助線の作図方向をマウスで２点指示してください。まず1点目を指示して下さい。"

            ElseIf m_FlagSubLineAngle1 And Not m_FlagSubLineAngle2 Then
                StatusStrip1.Items(0).Text = "次に、2点目を指示して下さい。"

            ElseIf m_FlagSubLineAngle1 And m_FlagSubLineAngle2 Then
                StatusBarPicInfoShow()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only an active add-line drawing tool gets this prompt; every other state shows the picture
    ''' info.
    ''' </summary>
    Private Sub ShowStatusAddLineMsg()
        If FlagObjectDraw And DrawObjectClass = EnumObjectSelect.mm_AddLine Then
            ClearStatusBar()
            StatusStrip1.Items(0).Text = "補助線を描画する位置ををマウスで指示してください(「ESC」キーで終了)。"
        Else
            StatusBarPicInfoShow()
        End If
    End Sub
    '********************************************************
    '寸法線の矢印と寸法補助線が重なっている時の再現処理
    '********************************************************
    Private Sub RenewalMeasureGroup(ByVal ObjNum As Integer)
        ' Looks up a measure by number in slot 0 only. It re-lays the measure's arrows and then
        ' its sub-lines according to its orientation, and finally calls
        ' CopyArrowFontAttriFromMeasureObject with it.
        Dim Index As Integer
        Dim MeasureObject As cMeasure = Nothing

        Index = 0
        '寸法線が含まれていればマークを描画する
        MeasureObject = CType(colMeasure(Index)(ObjNum.ToString), cMeasure)
        ' A Hashtable returns Nothing for a missing key, so an unknown number ends the call with
        ' no changes.
        If MeasureObject Is Nothing Then Exit Sub
        Dim MeasureType As EnumMeasureType = MeasureObject.Type
        Dim Row As EnumMeasureRow = MeasureObject.Row
        Select Case MeasureType
            ' In each case the arrows come first, because the sub-line pass reads the arrow
            ' endpoints the arrow pass has just written. Any other type goes straight to the font
            ' copy.
            Case EnumMeasureType.MM_Horz
                '矢印描画位置と幅を再設定
                RenewalMeasureHorzArrow(MeasureObject)
                '補助線描画位置と幅を再設定
                RenewalMeasureHorzSubLine(MeasureObject)
            Case EnumMeasureType.MM_Vert
                '矢印描画位置と幅を再設定
                RenewalMeasureVertArrow(MeasureObject)
                '補助線描画位置と幅を再設定
                RenewalMeasureVertSubLine(MeasureObject)
            Case EnumMeasureType.MM_Diagonal
                RenewalMeasureDiagonalArrow(MeasureObject)
                RenewalMeasureDiagonalSubLine(MeasureObject)
        End Select
        CopyArrowFontAttriFromMeasureObject(MeasureObject)
    End Sub

    '2010/08/29追加関数
    Private Sub RenewalSubMeasureArrow(ByVal MeasureObject As cMeasure, ByVal MeasureType As EnumMeasureType)
        ' Arrow i spans the ends of sub-lines i and i+1. Its start is recomputed from line i's end
        ' point and its end from line i+1's end point, each through GetArcMeasureXY and then
        ' GetMeasureXY with the measure's SubLineAngle.
        Dim ArrownObject As cLine
        Dim LineObject1 As cLine
        Dim tLeadX1 As Single, tLeadY1 As Single
        Dim tLeadX2 As Single, tLeadY2 As Single
        Dim i As Integer
        Dim OldSubLineAngle As Single
        Dim SubLineAngle As Single
        Dim LineX As Single, LineY As Single
        Dim OldScrollPosX As Single = Me.HScrollValue
        Dim OldScrollPosY As Single = Me.VScrollvalue
        Dim Index As Integer = 0
        ' This local count hides the form's ArrowNum array for the whole method.
        Dim ArrowNum As Integer

        OldSubLineAngle = MeasureObject.OldSubLineAngle
        SubLineAngle = MeasureObject.SubLineAngle
        '矢印の数を得る
        If MeasureObject.Row = EnumMeasureRow.MM_Double Then
            ArrowNum = MeasureObject.ArrowNum - 1
        Else
            ArrowNum = MeasureObject.ArrowNum
        End If
        '四つの角度の寸法線の補助線を求める
        For i = 0 To ArrowNum - 1
            ArrownObject = CType(colArrow(Index)(MeasureObject.ArrowObjNum(i).ToString), cLine)
            ' A missing arrow or line skips that segment and leaves the arrow as it was, since the
            ' new points are only written at the end of each pass.
            If ArrownObject Is Nothing Then Continue For
            tLeadX1 = ArrownObject.PX1
            tLeadY1 = ArrownObject.PY1
            tLeadX2 = ArrownObject.PX2
            tLeadY2 = ArrownObject.PY2
            '寸法線の補助線１の開始位置（引き出し線の終了位置）を決める（要素として引き出し線）
            LineObject1 = CType(colLine(Index)(MeasureObject.LineObjNum(i).ToString), cLine)
            If LineObject1 Is Nothing Then Continue For
            LineX = LineObject1.PX2
            LineY = LineObject1.PY2
            LineObject1 = Nothing
            '開始位置を寸法線の傾きを元に45°にする
            GetArcMeasureXY(tLeadX1, tLeadY1, LineX, LineY, MeasureType)
            GetMeasureXY(tLeadX1, tLeadY1, LineX, LineY, SubLineAngle, MeasureType)
            '寸法線の補助線１の開始位置（引き出し線の終了位置）を決める（要素として引き出し線）
            LineObject1 = CType(colLine(Index)(MeasureObject.LineObjNum(i + 1).ToString), cLine)
            If LineObject1 Is Nothing Then Continue For
            LineX = LineObject1.PX2
            LineY = LineObject1.PY2
            LineObject1 = Nothing
            '開始位置を寸法線の傾きを元に45°にする
            GetArcMeasureXY(tLeadX2, tLeadY2, LineX, LineY, MeasureType)
            GetMeasureXY(tLeadX2, tLeadY2, LineX, LineY, SubLineAngle, MeasureType)
            '図形のサイズ設定
            CheckMeasuredObjectSize(tLeadX1, tLeadY1, tLeadX2, tLeadY2)
            With ArrownObject
                .PX1 = tLeadX1
                .PY1 = tLeadY1
                .PX2 = tLeadX2
                .PY2 = tLeadY2
            End With
            ArrownObject = Nothing
        Next
    End Sub

    '********************************************************
    '単独寸法線の寸法補助線を求めて変数に格納し、再描画する処理
    '********************************************************
    Private Sub RenewalMeasureHorzSubLine(ByVal MeasureObject As cMeasure)
        Dim ArrownObject As cLine
        Dim LineObject1 As cLine
        Dim tLeadX1 As Single, tLeadY1 As Single
        Dim tLeadX2 As Single, tLeadY2 As Single
        Dim i As Integer
        Dim Row As EnumMeasureRow
        Dim Index As Integer = 0
        Dim OldSubLineAngle As Single
        Dim Length As Single
        Dim SubLineAngle As Single
        Dim LineX As Single, LineY As Single
        ' The row offset and the extension length both come from measure values scaled by
        ' CMillToPixelY before use.
        Dim MeasureLength As Single = MeasureObject.RowLength * cPublicVar.CMillToPixelY
        Dim DM1 As Single

        Length = MeasureObject.ExtendLength * cPublicVar.CMillToPixelY
        Row = MeasureObject.Row
        '矢印１または線分１の開始点を求める
        ArrownObject = CType(colArrow(Index)(MeasureObject.ArrowObjNum(0).ToString), cLine)
        SubLineAngle = MeasureObject.SubLineAngle
        OldSubLineAngle = MeasureObject.OldSubLineAngle
        ' tAP holds the first arrow's start point. Each line's end is compared with it by
        ' GetSignature to give DM1, which sets the sign of the double-row shift.
        Dim tAP As PointF
        Try
            tAP.X = ArrownObject.PX1
            tAP.Y = ArrownObject.PY1
            ArrownObject = Nothing
            For i = 0 To MeasureObject.LineNum - 1
                LineObject1 = CType(colLine(Index)(MeasureObject.LineObjNum(i).ToString), cLine)
                If LineObject1 Is Nothing Then
                    Continue For
                End If

                If i < (MeasureObject.LineNum - 1) Then
                    ArrownObject = CType(colArrow(Index)(MeasureObject.ArrowObjNum(i).ToString), cLine)
                Else
                    ArrownObject = CType(colArrow(Index)(MeasureObject.ArrowObjNum(i - 1).ToString), cLine)
                End If
                If i < (MeasureObject.LineNum - 1) Then
                    tLeadX1 = ArrownObject.PX1
                    tLeadY1 = ArrownObject.PY1
                Else
                    tLeadX1 = ArrownObject.PX2
                    tLeadY1 = ArrownObject.PY2
                End If
                tLeadX2 = LineObject1.PX2
                tLeadY2 = LineObject1.PY2
                '寸法線の補助線１の開始位置（引き出し線の終了位置）を決める（要素として引き出し線）
                GetArcMeasureXY(tLeadX1, tLeadY1, tLeadX2, tLeadY2, EnumMeasureType.MM_Horz)
                DM1 = GetSignature(0, LineObject1.PX2, LineObject1.PY2, tAP)
                ' In a double row, only the first and last lines are shifted by the signed row
                ' offset, in line with the offset RenewalMeasureHorzArrow applies to the row
                ' arrow. Inner lines and single rows keep the start taken from the arrows.
                If i = 0 Or i = (MeasureObject.LineNum - 1) Then
                    If Row = EnumMeasureRow.MM_Double Then
                        tLeadY1 = tLeadY1 + (MeasureLength * DM1)
                    ElseIf Row = EnumMeasureRow.MM_Single Then
                    End If
                End If
                '開始位置を寸法線の傾きを元に45°にする
                GetMeasureXY(tLeadX1, tLeadY1, tLeadX2, tLeadY2, SubLineAngle, EnumMeasureType.MM_Horz)
                ' The start is worked on in separate variables, passed with the end point and the
                ' extension length to GetSubLineEndXY, and only then stored on the line.
                LineX = tLeadX1
                LineY = tLeadY1
                GetSubLineEndXY(LineX, LineY, tLeadX2, tLeadY2, Length)
                '図形のサイズ設定
                CheckMeasuredObjectSize(LineX, LineY, tLeadX2, tLeadY2)
                With LineObject1
                    .PX1 = LineX
                    .PY1 = LineY
                    .PX2 = tLeadX2
                    .PY2 = tLeadY2
                End With
                LineObject1 = Nothing
            Next i
            ArrownObject = Nothing
        Catch ex As Exception
            MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    '********************************************************
    '寸法線を再描画する処理
    '********************************************************
    Private Sub RenewalMeasureHorzArrow(ByVal MeasureObject As cMeasure)
        ' Inner arrows are refreshed first, so the double-row arrow below is built from the
        ' endpoints of arrow 0 and arrow ArrowNum-2 as that step leaves them.
        RenewalSubMeasureArrow(MeasureObject, EnumMeasureType.MM_Horz)
        Dim ArrownObject As cLine
        Dim tLeadX2 As Single, tLeadY2 As Single
        Dim Index As Integer = 0
        Dim LineObject1 As cLine
        Dim Row As EnumMeasureRow
        Dim RowArrowObject As cLine
        Dim OldSubLineAngle As Single
        Dim MeasureLength As Single = MeasureObject.RowLength * cPublicVar.CMillToPixelY
        Row = MeasureObject.Row
        Dim tLeadX1 As Single, tLeadY1 As Single
        Dim SubLineAngle As Single = MeasureObject.SubLineAngle
        OldSubLineAngle = MeasureObject.OldSubLineAngle

        ' Only a double row has an extra arrow to place; for a single row, nothing more is done
        ' after RenewalSubMeasureArrow.
        If Row = EnumMeasureRow.MM_Double Then
            Dim LineX As Single, LineY As Single
            '矢印１の終了点を求める
            RowArrowObject = CType(colArrow(Index)(MeasureObject.ArrowObjNum(MeasureObject.ArrowNum - 1).ToString), cLine)
            If RowArrowObject Is Nothing Then Exit Sub
            LineObject1 = CType(colLine(Index)(MeasureObject.LineObjNum(0).ToString), cLine)
            If LineObject1 Is Nothing Then Exit Sub
            ArrownObject = CType(colArrow(Index)(MeasureObject.ArrowObjNum(0).ToString), cLine)
            If ArrownObject Is Nothing Then Exit Sub
            If LineObject1.PY2 > ArrownObject.PY1 Then
                MeasureLength *= -1
            End If

            tLeadX1 = ArrownObject.PX1
            tLeadY1 = ArrownObject.PY1
            LineX = LineObject1.PX2
            LineY = LineObject1.PY2
            GetArcMeasureXY(tLeadX1, tLeadY1, LineX, LineY, EnumMeasureType.MM_Horz)

            ' The same signed offset is added to the start here and to the end below, each before
            ' it is passed to GetMeasureXY.
            tLeadY1 = tLeadY1 + MeasureLength
            GetMeasureXY(tLeadX1, tLeadY1, LineX, LineY, SubLineAngle, EnumMeasureType.MM_Horz)

            '矢印２の開始点を求める
            ArrownObject = CType(colArrow(Index)(MeasureObject.ArrowObjNum(MeasureObject.ArrowNum - 2).ToString), cLine)
            If ArrownObject Is Nothing Then Exit Sub
            LineObject1 = Nothing
            LineObject1 = CType(colLine(Index)(MeasureObject.LineObjNum(MeasureObject.LineNum - 1).ToString), cLine)
            If LineObject1 Is Nothing Then Exit Sub
            tLeadX2 = ArrownObject.PX2
            tLeadY2 = ArrownObject.PY2

            LineX = LineObject1.PX2
            LineY = LineObject1.PY2
            LineObject1 = Nothing
            GetArcMeasureXY(tLeadX2, tLeadY2, LineX, LineY, EnumMeasureType.MM_Horz)

            tLeadY2 = tLeadY2 + MeasureLength
            GetMeasureXY(tLeadX2, tLeadY2, LineX, LineY, SubLineAngle, EnumMeasureType.MM_Horz)

            CheckMeasuredObjectSize(tLeadX1, tLeadY1, tLeadX2, tLeadY2)

            ' Only the row arrow is written here; any Nothing lookup above exits without changing
            ' it.
            With RowArrowObject
                .PX1 = tLeadX1
                .PY1 = tLeadY1
                .PX2 = tLeadX2
                .PY2 = tLeadY2
            End With

            RowArrowObject = Nothing
        End If
        ArrownObject = Nothing

    End Sub
End Class
End Namespace

' Handles the comment information form's Mamezu panel sizing buttons and its mouse-wheel page and
' zoom actions, and draws the guide lines shown while the user measures. The size buttons share
' FlagMamezuMinimized, FlagMamezuMaximized and emMamezuSizeArray. Each layout change runs in the
' same order: GetScaleWH measures the usable client area, SetSSTabWidth or a direct SSTabWidth
' assignment sets the split, ControlArrange lays out the controls, then a Show routine redraws.
' The drawing helpers take a Graphics from the caller and read the shared cursor position
' OldX/OldY plus the point arrays MeasurePointF, AnglePointF1 and AnglePointF2. Each helper
' creates and disposes its own pens.
Imports System.Math
Imports FreePhotomasterPro.NET.cDrawPicture

Namespace FreePhotomasterPro.NET
Partial Friend Class CommentInfo
    Inherits System.Windows.Forms.Form

    '前回のＸ・Ｙ座標保存フィールド変数

    'コメント情報画面表示用パネルの幅　用（画面から一部を削除するため）

    '縮小版豆図の表示サイズ用変数宣言

    '縮小版豆図が最小化されかフラグ用グローバル変数宣言

    '選択したピクチャボックス変数宣言

    '測定時のX,Y座標を保持するためのポイント配列変数宣言

    'コメント情報画面の場合－＞斜めの場合
    '「斜めの補助直線を表示する」場合の設定角度（μm）用変数宣言

    'バックグラウンド時の補助直線角度設定用

    '測定オブジェクトのテキストが測定ラインを跨いではいないかチェックする為の、
    '測定オブジェクト頂点座標値を保持する為の構造体

    Private Sub btnMaximize_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnMaximize.Click
        ' FlagMamezuMinimizedOld keeps the minimized state from before the flags are reset below,
        ' so the branch choice can still tell whether this click restores a minimized panel.
        Dim FlagMamezuMinimizedOld As Boolean, FlagSSTabWidthValid As Boolean

        FlagMamezuMinimizedOld = FlagMamezuMinimized
        emFlagPicSizeMaximized = False

        ' Object selection and text edit state are cleared only when the Mamezu panel is the
        ' selected picture, because that panel is hidden further down.
        If SelectedPict Is ExMamezuPanel Then
            'テキスト編集モード貼付図形移動モードにする (ClassObjectText.vb)
            ChangeTextBoxSelectedModeToMove(True)
            '全体の選択オブジェクトをクリアにする  (ClassObjectCommon.vb)
            EraseSelectedObjectClass()
            '線枠等を再表示する -> 一旦消去（引数にvbNullをセットする)	(ClassObjectCommon.vb)
            DrawAutoShape(Nothing)
        End If

        Dim ScaleH As Integer, ScaleW As Integer

        'フォームのクライアントの幅 , 高さを格納する
        GetScaleWH(ScaleW, ScaleH)

        '自動的にフォームサイズを計算する
        If FlagMamezuMinimized = True Then
            ToolTip1.SetToolTip(btnMaximize, "豆図枠再表示")
            FlagMamezuMinimized = False
            FlagMamezuMaximized = False
        End If
        If Not FlagMamezuMinimizedOld And Not FlagMamezuMaximized Then
            ToolTip1.SetToolTip(btnMaximize, "豆図枠再表示")
            FlagMamezuMaximized = True
            '画面全体のサイズを求める 2008/12/13
            SSTabWidth = CInt(ScaleW / 2)
            FlagSSTabWidthValid = IsSSTabWidthValid(ScaleH)
        ElseIf FlagMamezuMinimizedOld And Not FlagMamezuMaximized Then
            ToolTip1.SetToolTip(btnMaximize, "豆図最大化")
            FlagMamezuMaximized = False
            SetSSTabWidth(ScaleH)
        ElseIf FlagMamezuMaximized Then
            ToolTip1.SetToolTip(btnMaximize, "豆図最大化")
            FlagMamezuMaximized = False
            SetSSTabWidth(ScaleH)
        End If

        '豆図の表示はしない
        ExMamezuPanel.Visible = False
        'コントロール配置を行う
        ControlArrange(ScaleW, ScaleH, True)

        'コメント画面を再表示する
        CommentInfoAllPictureShow()

    End Sub
    ''' <summary>
    ''' Returns the layout area through ByRef arguments. The width is the full client width. The
    ''' height is the client height minus the menu, the status bar and tool strips 1, 2 and 4, and
    ''' also tool strip 5 when it is visible.
    ''' </summary>
    Private Sub GetScaleWH(ByRef ScaleW As Integer, ByRef ScaleH As Integer)
        With Me
            ScaleW = .ClientRectangle.Width
            If ToolStrip5.Visible = False Then
                '編集モード用ツールバーが隠れている場合
                ScaleH = .ClientRectangle.Height - MenuStrip1.Height - StatusStrip1.Height - ToolStrip1.Height - ToolStrip2.Height - ToolStrip4.Height
            Else
                ScaleH = .ClientRectangle.Height - MenuStrip1.Height - StatusStrip1.Height - ToolStrip1.Height - ToolStrip2.Height - ToolStrip4.Height - ToolStrip5.Height
            End If
        End With
    End Sub

    ''' <summary>
    ''' Minimizing does not clear FlagMamezuMaximized. The next btnMaximize click clears both flags
    ''' and takes the restore path, which is why this tooltip is set on btnMaximize rather than on
    ''' this button.
    ''' </summary>
    Private Sub btnMinimize_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnMinimize.Click
        FlagMamezuMinimized = True
        ToolTip1.SetToolTip(btnMaximize, "豆図枠再表示")

        Dim ScaleH As Integer, ScaleW As Integer

        GetScaleWH(ScaleW, ScaleH)

        SetSSTabWidth(ScaleH)

        'コントロール配置を行う
        ControlArrange(ScaleW, ScaleH, True)

        'コメント画面を再表示する
        CommentInfoAllPictureShow()
    End Sub
    '縮小版豆図を小さくする
    Private Sub btnDown_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnDown.Click

        ' Steps the size down one level (Large to Medium to Small). At Small no case matches, so
        ' only the redraw runs. btnUp is re-enabled so the user can always step back.
        Select Case emMamezuSizeArray

            Case EnumMamezuSize.MM_Large    '大
                'サイズを小さくする
                emMamezuSizeArray = EnumMamezuSize.MM_Medium
                btnUp.Enabled = True

            Case EnumMamezuSize.MM_Medium   '中
                'サイズを小さくする
                emMamezuSizeArray = EnumMamezuSize.MM_Small
                btnDown.Enabled = False

        End Select

        'コメント画面に豆図だけ再表示する
        CommentInfoMamezuPictureShow()

    End Sub

    '縮小版豆図を大きくする
    Private Sub btnUp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnUp.Click

        ' Mirrors btnDown_Click: Small to Medium to Large, disabling btnUp at Large and
        ' re-enabling btnDown once the size leaves Small.
        Select Case emMamezuSizeArray
            Case EnumMamezuSize.MM_Small    '小

                emMamezuSizeArray = EnumMamezuSize.MM_Medium
                btnDown.Enabled = True

            Case EnumMamezuSize.MM_Medium   '中

                emMamezuSizeArray = EnumMamezuSize.MM_Large
                btnUp.Enabled = False

        End Select

        'コメント画面に豆図だけ再表示する
        CommentInfoMamezuPictureShow()

    End Sub

    'マウスホイールに関するソースを以降にまとめた
    '拡->縮
    Private Sub PicView_MouseWheel(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles PicView.MouseWheel

        ' Delta is positive when the wheel turns away from the user. A Delta of 0 falls into the
        ' Else branches below, the same as a negative value.
        Dim MouseDirection As Single
        Dim Keys As Keys = System.Windows.Forms.Control.ModifierKeys
        MouseDirection = eventArgs.Delta

        ' With Ctrl held, the action comes from m_CommentInfoCtrlWheel instead of
        ' m_CommentInfoWheel. Both Select blocks apply the same rules, and Exit Sub stops the
        ' plain-wheel setting from also running.
        If Keys And Keys.Control Then 'ctrl

            Select Case m_CommentInfoCtrlWheel
                Case EnumWheelKind.MM_None     '無し
                Case EnumWheelKind.MM_PicPageMove    'ページ切替
                    'ビュア機能でコメント情報でのマウスホイール制限 (2011/07/26)
                    If m_FlagGasituChange AndAlso m_FlagGasituChangeNoticeShow Then      '画面変化通知	ADD 2011/07/26
                        ' When the notice applies, the user hears a beep and sees a modal dialog
                        ' first. A Cancel result in m_ReturnDialog abandons the page move.
                        cAPIFunctions.MessageBeep(64)
                        '通知アラートの表示
                        frmGasituChangeNotice.ShowDialog(Me)
                        Application.DoEvents()
                        If m_ReturnDialog = DialogResult.Cancel Then Exit Sub
                    End If
                    ' The direction flag only inverts the sign. For example, Delta 120 with
                    ' m_FlagPageMoveWheelDirection False becomes -120, which triggers btnForward.
                    If m_FlagPageMoveWheelDirection = False Then MouseDirection = MouseDirection * -1

                    ' FlagPicChange is set when the comment text box has focus, before the page
                    ' buttons are clicked programmatically.
                    If TextComment.Focused = True Then FlagPicChange = True
                    If MouseDirection > 0 Then
                        btnBack.PerformClick()  '戻る
                    Else
                        btnForward.PerformClick()  '進む
                    End If
                Case EnumWheelKind.MM_PicScale   '画像拡大縮小
                    ' Zoom uses its own direction flag. After any inversion, a positive value
                    ' calls 縮小描画 and anything else calls 拡大描画.
                    If m_FlagPicScaleWheelDirection = False Then MouseDirection = MouseDirection * -1
                    If MouseDirection > 0 Then
                        縮小描画()
                    Else
                        拡大描画()
                    End If
            End Select
            Exit Sub
        End If

        Select Case m_CommentInfoWheel
            Case EnumWheelKind.MM_None     '無し
            Case EnumWheelKind.MM_PicPageMove    'ページ切替

                '画面変化通知	ADD 2011/07/26
                If m_FlagGasituChange AndAlso m_FlagGasituChangeNoticeShow Then
                    ' Same notice and Cancel check as the Ctrl branch, applied to the plain wheel
                    ' setting.
                    cAPIFunctions.MessageBeep(64)
                    '通知アラートの表示
                    frmGasituChangeNotice.ShowDialog(Me)
                    Application.DoEvents()
                    If m_ReturnDialog = DialogResult.Cancel Then Exit Sub
                End If
                If m_FlagPageMoveWheelDirection = False Then MouseDirection = MouseDirection * -1

                If TextComment.Focused = True Then FlagPicChange = True
                If MouseDirection > 0 Then
                    btnBack.PerformClick()  '戻る
                Else
                    btnForward.PerformClick()  '進む
                End If
            Case EnumWheelKind.MM_PicScale   '画像拡大縮小
                If m_FlagPicScaleWheelDirection = False Then MouseDirection = MouseDirection * -1
                If MouseDirection > 0 Then
                    縮小描画()
                Else
                    拡大描画()
                End If
        End Select

    End Sub

    'ガイドの水平九宮図を描画する
    Private Sub DrawHorzSubLine(ByVal g As Graphics)

        ' Draws the horizontal guides. Each measure point gets a line toward the cursor's row, and
        ' a full-width line is drawn through OldY.
        Dim MyColor As Color = Color.LightGreen
        Dim MyPen As New Pen(MyColor, 1)

		Dim NewX As Single, NewY As Single

		Dim CX As Single, CY As Single

		Dim I As Integer

		For I = 0 To GetUbound(MeasurePointF, 0)

			' Measure points are stored in image coordinates, so they are converted with
			' GetScaleX/GetScaleY before drawing. OldX/OldY are already in drawing coordinates.
			CX = GetScaleX(MeasurePointF(I).X)
			CY = GetScaleY(MeasurePointF(I).Y)
			' The end point starts at the cursor's row directly beside the point. GetMeasureXY
			' then adjusts it in place using emSubLineTheta for a horizontal measurement.
			NewX = CX : NewY = OldY

			GetMeasureXY(NewX, NewY, CX, CY, emSubLineTheta, mMeasureObject.EnumMeasureType.MM_Horz)

			'測定直線を描画する
			g.DrawLine(MyPen, CX, CY, NewX, NewY)


		Next I


		'描画中のポイントの水平直線を引く
		g.DrawLine(MyPen, 0, OldY, Me.PicView.ClientRectangle.Width, OldY)
		MyPen.Dispose()

    End Sub

    'ガイドの垂直九宮図を描画する
    Private Sub DrawVertSubLine(ByVal g As Graphics)

		Dim MyColor As Color = Color.LightGreen
		Dim MyPen As New Pen(MyColor, 1)

		Dim NewX As Single, NewY As Single
		Dim CX As Single, CY As Single
		Dim I As Integer

		For I = 0 To GetUbound(MeasurePointF, 0)

			CX = GetScaleX(MeasurePointF(I).X)
			CY = GetScaleY(MeasurePointF(I).Y)
			' Vertical counterpart: the end point starts at the cursor's column on the point's
			' row, then GetMeasureXY adjusts it as a vertical measurement.
			NewX = OldX : NewY = CY

			GetMeasureXY(NewX, NewY, CX, CY, emSubLineTheta, mMeasureObject.EnumMeasureType.MM_Vert)

			'測定直線を描画する
			g.DrawLine(MyPen, CX, CY, NewX, NewY)

		Next I


		'描画中のポイントの垂直直線を描画する
		g.DrawLine(MyPen, OldX, 0, OldX, Me.PicView.ClientRectangle.Height)
		MyPen.Dispose()

    End Sub

    'ガイドの斜め九宮図を描画する
    Private Sub DrawDiagonalSubLine(ByVal g As Graphics)
        Dim D1 As Single, D2 As Single, Theta As Single


		Dim MyColor As Color = Color.LightGreen
		Dim MyPen As New Pen(MyColor, 1)

		Dim I As Integer

		' Unlike the horizontal and vertical guides, nothing is drawn here unless GetUbound
		' reports more than 0, so a single measure point draws nothing.
		If cDrawPicture.GetUbound(MeasurePointF, 0) <= 0 Then MyPen.Dispose() : Exit Sub

		Dim NewX As Single, NewY As Single, Y1 As Single, Y2 As Single
		Dim NewY1 As Single

		Try
            Theta = emDiagonalTheta

            For I = 0 To cDrawPicture.GetUbound(MeasurePointF, 0)
                '現在座標からの補助直線の始点座標を算出する
                D1 = GetVerticalLineFootH(MeasurePointF(I).X, MeasurePointF(I).Y, GetX(OldX), GetY(OldY), Theta, False)

                Y1 = 0
                NewY1 = D1
                ' The offset (0, D1) is adjusted by GetMeasureXY and rotated by Theta, then
                ' shifted onto the point's drawing position. The result is the segment from the
                ' point to the guide line.
                GetMeasureXY(Y1, NewY1, 0, 0, emSubLineTheta, mMeasureObject.EnumMeasureType.MM_Horz)
                '指定ポイントの補助直線を算出する
                RotateXY(Y1, NewY1, Theta, NewX, NewY)
                '算出点を通常の座標系から描画座標に変換する
                NewX += GetScaleX(MeasurePointF(I).X)
                NewY += GetScaleY(MeasurePointF(I).Y)
                '算出した指定ポイントと始点座標から直線を描画する
                g.DrawLine(MyPen, GetScaleX(MeasurePointF(I).X), GetScaleY(MeasurePointF(I).Y), NewX, NewY)
            Next I

            'エラー対策 00/11/01
            If Theta <> (PI / 2) Then
                ' Uses y = tan(Theta)(x - OldX) + OldY, swept from x = -width to 2 x width, so the
                ' line crosses the whole view. For example, Theta 0 and OldY 50 in a 400-wide view
                ' give (-400,50) to (800,50). Steeper angles solve for x over -height to 2 x
                ' height, which keeps the slope term bounded.
                If Theta >= (-PI / 4) And Theta <= (PI / 4) Then
                    D1 = -Me.PicView.ClientRectangle.Width
                    Y1 = CSng(Tan(Theta) * D1 + OldY - Tan(Theta) * OldX)
                    D2 = (Me.PicView.ClientRectangle.Width * 2)
                    Y2 = CSng(Tan(Theta) * D2 + OldY - Tan(Theta) * OldX)
                Else
                    Y1 = -Me.PicView.ClientRectangle.Height
                    D1 = CSng(Y1 / Tan(Theta) + OldX - OldY / Tan(Theta))
                    Y2 = (Me.PicView.ClientRectangle.Height * 2)
                    D2 = CSng(Y2 / Tan(Theta) + OldX - OldY / Tan(Theta))
                End If
            Else
                ' At exactly PI/2 the tangent is unusable, so a plain vertical line is drawn
                ' through OldX.
                D1 = OldX : Y1 = 0 : D2 = OldX : Y2 = Me.PicView.ClientRectangle.Height
            End If

            '描画中のポイントの水平直線を描画する
            g.DrawLine(MyPen, D1, Y1, D2, Y2)

        Catch

        End Try
        MyPen.Dispose()

    End Sub

    ''' <summary>
    ''' Returns the signed perpendicular distance of (X1,Y1) from the line through (X0,Y0) with
    ''' direction (A,B), after scaling both points to drawing units. The term -1*B*-1*B equals B*B.
    ''' For example, with Theta 0, A = 100 and B = 0, so H = Y0 - Y2, and a point 10 units below the
    ''' line gives -10.
    ''' </summary>
    Private Function GetVerticalLineFootH(ByRef X1 As Double, ByRef Y1 As Double, ByVal X0 As Double, _
                                            ByVal Y0 As Double, ByVal Theta As Single, _
                                            Optional ByVal FlagCheck As Boolean = True) As Double
        Dim A As Double, B As Double, H As Single
        Dim X2 As Single, Y2 As Single

        If Theta = PI / 2 Or Theta = -PI / 2 Then
            A = 0 : B = 1
        Else
            A = 100
            B = 100 * Tan(Theta)
        End If

        X2 = X1 : Y2 = Y1

        X0 = GetScaleX(CSng(X0))
        Y0 = GetScaleY(CSng(Y0))
        X2 = GetScaleX(X2)
        Y2 = GetScaleY(Y2)

        H = CSng((B * X2 + -1 * A * Y2 + -1 * B * X0 + A * Y0) _
                                / Sqrt(A * A + -1 * B * -1 * B))

        ' When the point lies within 3 units of the line, the caller's X1/Y1 are moved by +7 each
        ' (ByRef) and the distance is recomputed from the moved point.
        If FlagCheck = True Then
            If Abs(H) <= 3 Then
                X1 = X1 + 7
                Y1 = Y1 + 7
                X2 = X1 : Y2 = Y1
                X2 = GetScaleX(X2)
                Y2 = GetScaleY(Y2)
                H = CSng((B * X2 + -1 * A * Y2 + -1 * B * X0 + A * Y0) _
                                        / Sqrt(A * A + -1 * B * -1 * B))
            End If
        End If

        GetVerticalLineFootH = H

    End Function

	''' <summary>
	''' Same distance formula and 3-unit nudge as GetVerticalLineFootH, but without
	''' GetScaleX/GetScaleY. The result is therefore in whatever coordinates the caller passes.
	''' </summary>
	Private Function GetRealVerticalLineFootH(ByRef X1 As Double, ByRef Y1 As Double, ByVal X0 As Double, _
											ByVal Y0 As Double, ByVal Theta As Single, _
											Optional ByVal FlagCheck As Boolean = True) As Double
		Dim A As Double, B As Double, H As Single


		If Theta = PI / 2 Or Theta = -PI / 2 Then
			A = 0 : B = 1
		Else
			A = 100
			B = 100 * Tan(Theta)
		End If


        H = CSng((B * X1 + -1 * A * Y1 + -1 * B * X0 + A * Y0) _
                                / Sqrt(A * A + -1 * B * -1 * B))

        If FlagCheck = True Then
            If Abs(H) <= 3 Then
                X1 = X1 + 7
                Y1 = Y1 + 7
                H = CSng((B * X1 + -1 * A * Y1 + -1 * B * X0 + A * Y0) _
                                        / Sqrt(A * A + -1 * B * -1 * B))
            End If
        End If

        GetRealVerticalLineFootH = H

	End Function

    ''' <summary>
    ''' Draws four trimming icons, centred on the left, right, top and bottom edges of PicRect, then
    ''' a dashed frame. Xorg/Yorg are subtracted from every position to shift into the target's
    ''' origin.
    ''' </summary>
    Private Sub DrawEdgeTrimIcon(ByVal g As Graphics, ByVal PicRect As cAPIFunctions.RECTEx, ByVal Xorg As Single, ByVal Yorg As Single)

        '指定のピクチャボックスにトリミングマークを描画する

		Dim xx As Single, yy As Single

        Dim Icon As System.Drawing.Icon
		Dim Width As Single, Height As Single


		Icon = My.Resources.トリミングL
		Width = Icon.Width
		Height = Icon.Height

		xx = -Xorg + PicRect.intLeft
		' Centred vertically: with top 50, bottom 150 and a 16-high icon, yy = 50 + (100 - 16) / 2
		' = 92 when Yorg is 0.
		yy = -Yorg + PicRect.intTop + (PicRect.intBottom - PicRect.intTop - Height) / 2

		g.DrawIcon(Icon, xx, yy)

        Icon.Dispose()

        Icon = My.Resources.トリミングR
		Width = Icon.Width
		Height = Icon.Height

		' Right-aligned so the icon's right edge sits on intRight rather than just past it.
		xx = -Xorg + PicRect.intRight - Width
		yy = -Yorg + PicRect.intTop + (PicRect.intBottom - PicRect.intTop - Height) / 2

		g.DrawIcon(Icon, xx, yy)
        Icon.Dispose()

        Icon = My.Resources.トリミングU
		Width = Icon.Width
		Height = Icon.Height

		xx = -Xorg + PicRect.intLeft + (PicRect.intRight - PicRect.intLeft - Width) / 2
		yy = -Yorg + PicRect.intTop

		g.DrawIcon(Icon, xx, yy)
        Icon.Dispose()

        Icon = My.Resources.トリミングD
		Width = Icon.Width
		Height = Icon.Height

		xx = -Xorg + PicRect.intLeft + (PicRect.intRight - PicRect.intLeft - Width) / 2
		yy = -Yorg + PicRect.intBottom - Height

		g.DrawIcon(Icon, xx, yy)
        Icon.Dispose()

        'Rectangle
		Dim myX As Integer
		myX = -Xorg + PicRect.intLeft
		Dim myY As Integer
		myY = -Yorg + PicRect.intTop
		Dim myWidth As Integer
		' One is taken from the width and height because DrawRectangle covers width+1 by height+1
		' pixels. This keeps the frame inside PicRect.
		myWidth = PicRect.intRight - PicRect.intLeft - 1
		Dim myHeight As Integer
		myHeight = PicRect.intBottom - PicRect.intTop - 1
		Dim myPen As Pen
		myPen = New Pen(Color.Gray, 1)
		myPen.DashPattern = New Single() {3, 3}
		g.DrawRectangle(myPen, New Rectangle(myX, myY, myWidth, myHeight))
		myPen.Dispose()

	End Sub

    Private Sub DrawLeadStringLine(ByVal g As Graphics, ByVal pic As PictureBox, ByVal MyColor As Color)

        'リードの文字列の描画領域を取得する
        Dim Pen As New Pen(MyColor, 1)
        Dim Points(4) As PointF

        ' A crosshair through the cursor spans the whole picture box before the lead text outline
        ' is added.
        g.DrawLine(Pen, 0, OldY, pic.ClientRectangle.Width, OldY)
        g.DrawLine(Pen, OldX, 0, OldX, pic.ClientRectangle.Height)

        ' GetVirtualLeadTextBackPolygon fills the five-element Points array with the text
        ' background outline for the cursor position, using NewDrawClass and PageScale. The
        ' outline is then drawn as a dashed 4-on/4-off polyline.
        GetVirtualLeadTextBackPolygon(NewDrawClass, PageScale, Points, OldX, OldY)

		Pen.DashStyle = System.Drawing.Drawing2D.DashStyle.Custom
		Pen.DashPattern = New Single() {4, 4}

		g.DrawLines(Pen, Points)
		Pen.Dispose()

	End Sub

    Private Sub DrawAngleLine(ByVal g As Graphics, ByVal pic As PictureBox, ByVal MyColor As Color)

		Dim Pen1 As Pen, Pen2 As Pen, NewX As Single, NewY As Single, X As Single, Y As Single

		'補助線をカーソル位置に描画する
		Pen1 = New Pen(MyColor, 1)


		g.DrawLine(Pen1, 0, OldY, pic.ClientRectangle.Width, OldY)
		g.DrawLine(Pen1, OldX, 0, OldX, pic.ClientRectangle.Height)

		' The crosshair pen is replaced by a 2-wide red pen for the first arm. The second arm uses
		' the same colour but dashed.
		Pen1.Dispose()
		Pen1 = New Pen(Color.Red, 2)
		Pen2 = New Pen(Color.Red, 2)

		Pen2.DashStyle = System.Drawing.Drawing2D.DashStyle.Custom
		Pen2.DashPattern = New Single() {4, 4}


		'測定角度直線を描画する
		If cDrawPicture.GetUbound(AnglePointF1, 0) = 0 And cDrawPicture.GetUbound(AnglePointF2, 0) = -1 Then
			X = AnglePointF1(0).X
			Y = AnglePointF1(0).Y
			NewX = OldX
			NewY = OldY
			'To 2011/07/20

			'じつはこれ、Ver1xxの頃から、Shift直線ロックは角度測定の起点倍率には適用されていない。
			'しかし今回は仕様が変更され、測定起点倍率も含めて、すべての Shift直線ロックの対象とする。
			If (m_KeyValues And Keys.Shift) = Keys.Shift Then
				AngleByStep(X, Y, NewX, NewY)
			End If

			g.DrawLine(Pen1, X, Y, NewX, NewY)
		ElseIf cDrawPicture.GetUbound(AnglePointF1, 0) = 1 And cDrawPicture.GetUbound(AnglePointF2, 0) = -1 Then
			X = AnglePointF1(0).X
			Y = AnglePointF1(0).Y
			NewX = AnglePointF1(1).X
			NewY = AnglePointF1(1).Y
			g.DrawLine(Pen1, X, Y, NewX, NewY)
		ElseIf cDrawPicture.GetUbound(AnglePointF1, 0) = 1 And cDrawPicture.GetUbound(AnglePointF2, 0) = 0 Then
			X = AnglePointF1(0).X
			Y = AnglePointF1(0).Y
			NewX = AnglePointF1(1).X
			NewY = AnglePointF1(1).Y
			g.DrawLine(Pen1, X, Y, NewX, NewY)

			X = AnglePointF2(0).X
			Y = AnglePointF2(0).Y
			NewX = OldX
			NewY = OldY

			'To 2011/07/20
			If (m_KeyValues And Keys.Shift) = Keys.Shift Then
				AngleByStep(X, Y, NewX, NewY)
			End If

			g.DrawLine(Pen2, X, Y, NewX, NewY)
		ElseIf cDrawPicture.GetUbound(AnglePointF1, 0) = 1 And cDrawPicture.GetUbound(AnglePointF2, 0) = 1 Then
			X = AnglePointF1(0).X
			Y = AnglePointF1(0).Y
			NewX = AnglePointF1(1).X
			NewY = AnglePointF1(1).Y
			g.DrawLine(Pen1, X, Y, NewX, NewY)

			X = AnglePointF2(0).X
			Y = AnglePointF2(0).Y
			NewX = AnglePointF2(1).X
			NewY = AnglePointF2(1).Y
			g.DrawLine(Pen2, X, Y, NewX, NewY)
		End If
		Pen1.Dispose()
		Pen2.Dispose()

	End Sub

End Class
End Namespace

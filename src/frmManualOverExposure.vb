' Runs a dialog that applies a manual over-exposure correction to the image in the CommentInfo
' preview, so the user can try parameters several times before keeping or dropping the result.
' Load takes a private DIB copy of the preview bitmap into hBitmap. Each run of the action button
' replaces that copy with a fresh one, corrects it through cDrawPicture.ManualOverExposureCorrect
' and paints it into the preview. OK hands the copy to CommentInfo once
' cPublicVar.m_FlagGasituChange marks a successful run, while Cancel or a plain window close
' deletes it and repaints the preview from its own bitmap. FlagCloseDialog and
' cDrawPicture.m_ReturnDialog record how the dialog closed, and shared fields carry the window
' position over to the next instance.
Imports System.Runtime.InteropServices
Imports System.Drawing
Imports System.Drawing.Imaging
Imports Microsoft.VisualBasic.FileIO

Namespace FreePhotomasterPro.NET
Public Class frmManualOverExposure

#Region "定数"
    Const FICC_RGB = &H0
#End Region

#Region "Window位置の保持用変数"
    '-----Window位置を保持する変数 
    Private Shared frmMannualOverExposureLeft As Integer
    ''' <summary>
    ''' These are Shared, so the left and top saved in FormClosing survive after this instance is
    ''' disposed, and the next instance's Load reopens the dialog at the same place.
    ''' </summary>
    Private Shared frmMannualOverExposureTop As Integer
    ''' <summary>
    ''' Stays False until the first Load of any instance. Until then the dialog is placed over the
    ''' preview instead of at a saved position, which would still be zero.
    ''' </summary>
    Private Shared FlagfrmMannualOverExposureOnceLoad As Boolean
#End Region

    ''' <summary>
    ''' GDI handle of this form's working DIB copy, where zero or Nothing means no copy is held. The
    ''' form deletes the handle itself unless OK passes it to CommentInfo.
    ''' </summary>
    Private hBitmap As Int32
    ''' <summary>
    ''' Load sets this to MM_Cancel and only OK changes it. So closing by the title bar is treated
    ''' like Cancel in FormClosing.
    ''' </summary>
    Private FlagCloseDialog As cPublicVar.EnumCloseDialogReason

    Private Sub frmMannualOverExposure_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        cAlbum1.DoOpacity(Me)

        ' Only a cancel-type close with a working copy still held reaches this branch. The copy is
        ' freed and the preview is repainted from CommentInfo's own bitmap, so no corrected pixels
        ' remain on screen.
        If FlagCloseDialog = cPublicVar.EnumCloseDialogReason.MM_Cancel Then     '-----キャンセルボタンでウィンドウを閉じた場合
            If hBitmap <> Nothing Then
                Call cAPIFunctions.DeleteObject(hBitmap)
                hBitmap = Nothing

                '-----処理前の画像に戻す
                Dim b As cPublicVar.BitmapEx
                '-----オリジナルのDIBを取得
                Call cAPIFunctions.GetBitmapObject(CommentInfo.hBitmap, Marshal.SizeOf(GetType(cPublicVar.BitmapEx)), b)
                ' BitmapEx is filled by GetBitmapObject, and only its width and height are used,
                ' to size the repaint.
                With b
                    '-----画像の横幅と縦幅を取得
                    Dim lngWidth As Int32
                    Dim lngHeight As Int32
                    lngWidth = .bmWidth             '-----画像の横幅(ビット数)
                    lngHeight = .bmHeight           '-----画像の縦幅(ビット数)

                    '-----画面描画
                    Call CommentInfo.PicturePaint(CommentInfo.hBitmap, lngWidth, lngHeight)
                End With
            End If
        End If

        '-----フォームの位置(LEFT,TOP)を保存
        frmMannualOverExposureLeft = Me.Left
        ' Saved on every close, whatever the reason, so the next Load reuses this spot.
        frmMannualOverExposureTop = Me.Top

    End Sub

    '-----フォーム初期化処理
    Private Sub frmMannualOverExposure_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        '-----透明度(不透明に設定)
        Me.Opacity = 100

        ' Defaults to Cancel, so any close that does not pass through btnOK reports Cancel to the
        ' caller.
        cDrawPicture.m_ReturnDialog = DialogResult.Cancel
        FlagCloseDialog = cPublicVar.EnumCloseDialogReason.MM_Cancel

        'タイトルバーとメニューバーを消すので、その高さを取り出す
        Dim YSize As Integer
        ' The caption height is added to the preview's Top so this dialog sits just below the
        ' preview's title bar, not over it.
        YSize = SystemInformation.CaptionHeight

        '-----プレビューがあればプレビューの起動場所に開始ウィンドウの位置を合わせる処理
        '-----2回目以降は、前回閉じた時のウィンドウの位置に開く

        If FlagfrmMannualOverExposureOnceLoad = False Then
            '-----プレビューがある場合、プレビューの左上に表示する
            Me.Top = CommentInfo.Top + YSize
            Me.Left = CommentInfo.Left
        Else
            '-----２回目以降は、前回閉じた時のウィンドウ位置に表示する
            Me.Location = New Point(frmMannualOverExposureLeft, frmMannualOverExposureTop)

        End If

        '-----一度でもLoad処理がなされたらTrueをセットする
        FlagfrmMannualOverExposureOnceLoad = True

        '-----ラベルのクリア
        lblA1.Text = String.Empty
        lblA2.Text = String.Empty
        lblA3.Text = String.Empty
        ' lblA4 is not cleared here, so it keeps its designer text until the first run.
        lblA3A2.Text = String.Empty

        '-----保存しておくビットマップのハンドルを０にセット
        hBitmap = 0

        '-----hBitmap保持用変数に現在のPreview表示中ビットマップをコピー
        hBitmap = cDrawPicture.CopyDIBSection(CommentInfo.GethBitmap)
        '-----ビットマップを正常にコピーできなかったらフォームを閉じる
        If hBitmap = Nothing Then
            ' CopyDIBSection returns zero when the copy fails. The dialog then closes at once, and
            ' FormClosing finds no handle to free or repaint.
            Call cAlbum1.DoOpacity(Me)
            MessageBox.Show("メモリ不足により、ビットマップのコピーができないため、操作を続行できません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK)
            Me.Close()
        End If

    End Sub

    '-----フォーム表示時の最後の処理
    Private Sub frmMannualOverExposure_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Focus starts on OK, so pressing Enter keeps the current state by default.
        btnOK.Select()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Call cAlbum1.DoOpacity(Me)

        ' FlagCloseDialog must be MM_OK before Close, otherwise FormClosing would free the copy
        ' and repaint the unprocessed image.
        cDrawPicture.m_ReturnDialog = DialogResult.OK
        FlagCloseDialog = cPublicVar.EnumCloseDialogReason.MM_OK

        ' The flag is set only after a correction succeeded. In that case ownership of the copy
        ' moves to CommentInfo, and clearing the local handle keeps this form from deleting it
        ' later.
        If cPublicVar.m_FlagGasituChange = True Then
            If hBitmap <> Nothing Then
                CommentInfo.SethBitmap(hBitmap)
                hBitmap = Nothing
            End If
        Else
            ' Without a successful run the copy is just freed. FormClosing will not touch it again
            ' because the reason is already MM_OK.
            Call cAPIFunctions.DeleteObject(hBitmap)           '-----保存していたビットマップオブジェクトの領域を開放
        End If

        Me.Close()

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Call cAlbum1.DoOpacity(Me)

        cDrawPicture.m_ReturnDialog = DialogResult.Cancel
        FlagCloseDialog = cPublicVar.EnumCloseDialogReason.MM_Cancel

        ' The copy is freed here and hBitmap is cleared, so FormClosing, which still sees
        ' MM_Cancel, skips its own delete and repaint.
        If hBitmap <> Nothing Then
            Call cAPIFunctions.DeleteObject(hBitmap)           '-----保存していたビットマップオブジェクトの領域を開放
            hBitmap = Nothing
        End If

        '-----補正を中断し画像を元に戻す
        Dim b As cPublicVar.BitmapEx
        Dim lngWidth As Int32
        Dim lngHeight As Int32
        Dim hWnd As Int32

        '-----オリジナルのDIBを取得
        hWnd = CommentInfo.GethBitmap
        ' The handle returned by CommentInfo.GethBitmap is the preview's own bitmap, so painting
        ' it shows the image without this dialog's correction.
        Call cAPIFunctions.GetBitmapObject(hWnd, Marshal.SizeOf(GetType(cPublicVar.BitmapEx)), b)
        lngWidth = b.bmWidth             '-----画像の横幅(ビット数)
        lngHeight = b.bmHeight           '-----画像の縦幅(ビット数)
        Call CommentInfo.PicturePaint(hWnd, lngWidth, lngHeight)

        ' Resetting the flag keeps a later OK in another dialog from committing a stale change.
        cPublicVar.m_FlagGasituChange = False

        Me.Close()

    End Sub

    Private Sub btnDoAction_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDoAction.Click

        '------初期化
        lblA1.Text = String.Empty
        lblA2.Text = String.Empty
        lblA3.Text = String.Empty
        lblA3A2.Text = String.Empty

        ' lngA1 to lngA4 are passed to the correction call and then shown in the labels. A3/A2 is
        ' shown as a ratio.
        Dim lngA1, lngA2, lngA3, lngA4 As Int32
        Dim lngReturn As Boolean

        '-----入力値チェック
        If Val(txtN1.Text) < 0 Or Val(txtN1.Text) > 255 Then
            MessageBox.Show("N1の値は0～255の範囲で指定して下さい。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            With txtN1
                .SelectAll()
                .Select()
            End With
            Exit Sub
        End If

        If Val(txtN2.Text) < 0 Or Val(txtN2.Text) > 255 Then
            MessageBox.Show("N2の値は0～255の範囲で指定して下さい。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            With txtN2
                .SelectAll()
                .Select()
            End With
            Exit Sub
        End If

        If Val(txtN3.Text) < 0 Or Val(txtN3.Text) > 255 Then
            MessageBox.Show("N3の値は0～255の範囲で指定して下さい。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            With txtN3
                .SelectAll()
                .Select()
            End With
            Exit Sub
        End If

        ' Each pair is rejected only when a value is greater than the next one, so equal values
        ' such as 50, 50, 200 pass. Val of an empty box is 0, which passes the range checks.
        If Val(txtN1.Text) > Val(txtN2.Text) Or Val(txtN2.Text) > Val(txtN3.Text) Or Val(txtN1.Text) > Val(txtN3.Text) Then
            MessageBox.Show("N1 < N2 < N3 の条件に当てはまるようにN1,N2,N3を指定して下さい。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            With txtN1
                .SelectAll()
                .Select()
            End With
            Exit Sub
        End If


        ' Each run starts from a fresh copy of the preview bitmap, so corrections do not pile up
        ' on the previous result. A nonzero handle counts as True here.
        If hBitmap Then Call cAPIFunctions.DeleteObject(hBitmap)
        hBitmap = cDrawPicture.CopyDIBSection(CommentInfo.GethBitmap)

        Dim arN(2) As Integer           'N1 - N3
        Dim arP(1) As Double            'P1 - P2
        Dim i As Integer

        ' N values come from digit-only boxes, while P1 and P2 are Doubles, and only P2's box
        ' accepts a decimal point.
        arN(0) = Val(txtN1.Text)
        arN(1) = Val(txtN2.Text)
        arN(2) = Val(txtN3.Text)

        arP(0) = Val(txtP1.Text)
        arP(1) = Val(txtP2.Text)

        i = 0

        Me.Cursor = Cursors.WaitCursor

        ' The correction works on the working copy inside the rectangle from
        ' cAlbum1.GetReverseTrimRect, using N1 to N3 and P1 and P2.
        lngReturn = cDrawPicture.ManualOverExposureCorrect(hBitmap, cAlbum1.GetReverseTrimRect(hBitmap, CommentInfo), arN(0), arN(1), arN(2), arP(0), arP(1), lngA1, lngA2, lngA3, lngA4, i)   '-----明るさの補正を行う
        '-----キャンセルされた場合
        If lngReturn = 0 Then
            ' A False result frees the new copy and leaves the preview and m_FlagGasituChange
            ' unchanged, but still shows the four counters and the ratio.
            If hBitmap Then
                Call cAPIFunctions.DeleteObject(hBitmap)
                hBitmap = Nothing
            End If
            Me.Cursor = Cursors.Default
            lblA1.Text = lngA1.ToString
            lblA2.Text = lngA2.ToString
            lblA3.Text = lngA3.ToString
            lblA4.Text = lngA4.ToString
            ' The ratio is A3 divided by A2 in Single, shown to three decimals. For example A3 =
            ' 150 and A2 = 100 give 1.500. Because this is floating-point division, A2 = 0 shows
            ' infinity or NaN instead of raising an error.
            lblA3A2.Text = (CType(lngA3, Single) / CType(lngA2, Single)).ToString("#####0.000")
            Exit Sub
        End If

        lblA1.Text = lngA1.ToString
        lblA2.Text = lngA2.ToString
        lblA3.Text = lngA3.ToString
        lblA4.Text = lngA4.ToString
        lblA3A2.Text = (CType(lngA3, Single) / CType(lngA2, Single)).ToString("#####0.000")

        '-----補正後画像の描画
        Dim b As cPublicVar.BitmapEx
        ' Width and height are read from the corrected copy itself to size the preview repaint.
        Call cAPIFunctions.GetBitmapObject(hBitmap, Marshal.SizeOf(GetType(cPublicVar.BitmapEx)), b)
        Dim lngWidth As Int32
        Dim lngHeight As Int32

        With b
            lngWidth = .bmWidth             '-----画像の横幅(ビット数)
            lngHeight = .bmHeight           '-----画像の縦幅(ビット数)

            '-----画面描画
            Call CommentInfo.PicturePaint(hBitmap, lngWidth, lngHeight)
        End With

        ' This marks the copy as worth keeping, so btnOK will hand it to CommentInfo.
        cPublicVar.m_FlagGasituChange = True
        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' While a working copy exists callers get the corrected image. Otherwise they get the
    ''' preview's bitmap.
    ''' </summary>
    Public Function GethBitmap() As Integer
        If hBitmap <> Nothing Then
            GethBitmap = hBitmap
        Else
            GethBitmap = CommentInfo.GethBitmap
        End If
    End Function

    ''' <summary>
    ''' The old copy is deleted before the new handle is stored, so only one handle is held at a
    ''' time. The form then owns tmphBitmap and frees it on cancel.
    ''' </summary>
    Public Sub SethBitmap(ByVal tmphBitmap As Integer)
        If hBitmap <> Nothing Then
            Call cAPIFunctions.DeleteObject(hBitmap)
            hBitmap = Nothing
        End If
        hBitmap = tmphBitmap
    End Sub

    ''' <summary>
    ''' The histogram is shown as a modal dialog over this form, and focus goes back to OK when it
    ''' closes.
    ''' </summary>
    Private Sub btnHist_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHist.Click
        frmHist.ShowDialog(Me)
        btnOK.Select()
    End Sub

    '----iKey押下時処理（KeyPressイベント）
    Private Sub txtN1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtN1.KeyPress


        '----押されたキーをInt32で評価する。
        Select Case Asc(e.KeyChar)
            '----＠Enterキーと判断した場合、
            Case 13

                '-----Enterは無効化とする
                e.Handled = True

                '----＠BackSpaceキーと判断した場合、
            Case 8
                '----＠バックスペースキー以外の場合、
            Case Else

                '----個数を入力する時に許可する文字列を列挙
                Select Case e.KeyChar
                    '----＠小数情報を入力する際に利用するものを列挙。
                    Case "0"c To "9"c

                    ' Codes 13 and 8 are handled in the outer Select, so Enter is swallowed and
                    ' Backspace passes. Here only 0 to 9 are let through, which keeps minus signs
                    ' and decimals out of N1.
                    Case Else
                        '-----文字列入力処理中断
                        e.Handled = True
                End Select
        End Select

    End Sub

    Private Sub txtN2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtN2.KeyPress


        '----押されたキーをInt32で評価する。
        Select Case Asc(e.KeyChar)
            '----＠Enterキーと判断した場合、
            Case 13

                '-----Enterは無効化とする
                e.Handled = True

                '----＠BackSpaceキーと判断した場合、
            Case 8
                '----＠バックスペースキー以外の場合、
            Case Else

                '----個数を入力する時に許可する文字列を列挙
                Select Case e.KeyChar
                    '----＠小数情報を入力する際に利用するものを列挙。
                    Case "0"c To "9"c

                    ' Same filter as txtN1, so N2 can only be typed as a non-negative whole
                    ' number.
                    Case Else
                        '-----文字列入力処理中断
                        e.Handled = True
                End Select
        End Select

    End Sub

    Private Sub txtN3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtN3.KeyPress

        '----押されたキーをInt32で評価する。
        Select Case Asc(e.KeyChar)
            '----＠Enterキーと判断した場合、
            Case 13

                '-----Enterは無効化とする
                e.Handled = True

                '----＠BackSpaceキーと判断した場合、
            Case 8
                '----＠バックスペースキー以外の場合、
            Case Else

                '----個数を入力する時に許可する文字列を列挙
                Select Case e.KeyChar
                    '----＠小数情報を入力する際に利用するものを列挙。
                    Case "0"c To "9"c

                    ' Same filter as txtN1, so N3 can only be typed as a non-negative whole
                    ' number.
                    Case Else
                        '-----文字列入力処理中断
                        e.Handled = True
                End Select
        End Select

    End Sub

    Private Sub txtP1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtP1.KeyPress


        '----押されたキーをInt32で評価する。
        Select Case Asc(e.KeyChar)
            '----＠Enterキーと判断した場合、
            Case 13

                '-----Enterは無効化とする
                e.Handled = True

                '----＠BackSpaceキーと判断した場合、
            Case 8
                '----＠バックスペースキー以外の場合、
            Case Else

                '----個数を入力する時に許可する文字列を列挙
                Select Case e.KeyChar
                    '----＠小数情報を入力する際に利用するものを列挙。
                    Case "0"c To "9"c

                    ' P1 takes digits only, so it reaches Val as a whole number even though it is
                    ' stored as a Double.
                    Case Else
                        '-----文字列入力処理中断
                        e.Handled = True
                End Select
        End Select

    End Sub

    Private Sub txtP2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtP2.KeyPress


        '----押されたキーをInt32で評価する。
        Select Case Asc(e.KeyChar)
            '----＠Enterキーと判断した場合、
            Case 13

                '-----Enterは無効化とする
                e.Handled = True

                '----＠BackSpaceキーと判断した場合、
            Case 8
                '----＠バックスペースキー以外の場合、
            Case Else

                '----個数を入力する時に許可する文字列を列挙
                Select Case e.KeyChar
                    '----＠小数情報を入力する際に利用するものを列挙。
                    Case "0"c To "9"c
                    ' P2 alone also allows ".", so a fractional value such as 1.5 can be typed.
                    ' Repeated points are not blocked here, and Val stops reading at the second
                    ' one.
                    Case "."c
                    Case Else
                        '-----文字列入力処理中断
                        e.Handled = True
                End Select
        End Select

    End Sub

End Class
End Namespace

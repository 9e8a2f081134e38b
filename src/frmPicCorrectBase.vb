' Shared behaviour for image-adjustment dialogs. Each time the form becomes visible it resets its
' settings and wraps the owner's picture in a cPicCorrectTarget. Every setting change restarts a
' 300 ms timer, whose tick builds an adjusted copy through MakeCorrected and previews it. OK
' builds the copy once more and commits it under CommandName, and closing without a commit cancels
' the preview on the target. While Apply runs, Cancel and closing only set m_Abort, which
' ProgressCount hands back as False so the processing can stop.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
''' <summary>
''' 画質調整ダイアログの共通の動き: 開いた画面（Owner）の画像（cPicCorrectTarget）を、設定を
''' 変えるたびに複製へ調整して表示し（プレビュー）、OK で確定（アンドゥの一段）、キャンセルや
''' 閉じるボタンで元に戻す。結果は cDrawPicture.m_ReturnDialog に入る。
''' 派生したダイアログは部品を並べ（Sub New）、Apply で複製に調整を掛ける。
''' </summary>
Friend Class frmPicCorrectBase
    Inherits System.Windows.Forms.Form

    Protected m_Target As cPicCorrectTarget
    Protected WithEvents btnOK As Button
    Protected WithEvents btnCancel As Button
    Protected WithEvents chkPreview As CheckBox
    Protected WithEvents tmrPreview As Timer
    Protected ProgressBar1 As ProgressBar
    ''' <summary>
    ''' m_Committed is set only by OK so that FormClosing skips the rollback, m_Abort asks a running
    ''' Apply to stop, and m_Busy is True only while Apply runs inside MakeCorrected.
    ''' </summary>
    Private m_Committed As Boolean
    Private m_Abort As Boolean
    Private m_Busy As Boolean

    ''' <summary>
    ''' この調整の名前（アンドゥの表示に使う）。
    ''' </summary>
    Protected Overridable ReadOnly Property CommandName() As String
        Get
            ' By default the window caption becomes the adjustment's name.
            Return Me.Text
        End Get
    End Property

    ''' <summary>
    ''' 複製 hWork の範囲 rect（多角形は PtCount, lppt）に調整を掛ける。False は失敗か中断。
    ''' </summary>
    Protected Overridable Function Apply(ByVal hWork As Integer, ByVal rect As cAPIFunctions.RECTEx, ByVal PtCount As Integer, ByVal lppt() As Point) As Boolean
        ' The base Apply changes nothing and reports success, so the unchanged copy would be
        ' previewed or committed.
        Return True
    End Function

    ''' <summary>
    ''' 開くたびに設定を初めの値に戻す。
    ''' </summary>
    Protected Overridable Sub ResetValues()
    End Sub

    ''' <summary>
    ''' プレビューのチェック、進み具合のバー、OK・キャンセルを Top から下に置く。
    ''' </summary>
    Protected Sub AddCommonControls(ByVal Top As Integer)
        chkPreview = New CheckBox()
        chkPreview.Text = "プレビュー"
        chkPreview.Checked = True
        chkPreview.SetBounds(12, Top, 120, 22)
        Me.Controls.Add(chkPreview)
        ' The progress bar sits 26 pixels below the check box and the buttons 46 pixels below it,
        ' both counted from Top.
        ProgressBar1 = mPicCorrectDialog.AddProgressBar(Me, Top + 26)
        mPicCorrectDialog.AddOKCancel(Me, Top + 46, btnOK, btnCancel)
        ' The timer is only created here; SettingChanged is what starts it.
        tmrPreview = New Timer()
        tmrPreview.Interval = 300
    End Sub

    ''' <summary>
    ''' 設定が変わった: 少し待ってからプレビューする。
    ''' </summary>
    Protected Sub SettingChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' Changes that arrive while no target exists are ignored, which keeps ResetValues from
        ' triggering a preview.
        If m_Target Is Nothing Then Exit Sub
        ' Stopping and restarting resets the 300 ms wait, so a burst of changes gives one preview,
        ' 300 ms after the last change.
        tmrPreview.Stop()
        tmrPreview.Start()
    End Sub

    Private Sub frmPicCorrectBase_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.VisibleChanged
        If Not Me.Visible Then Exit Sub
        m_Committed = False
        m_Abort = False
        cDrawPicture.m_ReturnDialog = DialogResult.Cancel
        ' The target is cleared before ResetValues so that control changes made while resetting
        ' fall into the early exit in SettingChanged.
        m_Target = Nothing
        ResetValues()
        m_Target = New cPicCorrectTarget(Me.Owner)
        ' A SourceBitmap of 0 means the owner shows no picture, so the dialog warns and closes.
        If m_Target.SourceBitmap = 0 Then
            MessageBox.Show("表示されている写真がありません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            m_Target = Nothing
            ' Close is queued with BeginInvoke instead of being called directly, so it runs after
            ' the current visibility change has finished.
            Me.BeginInvoke(New MethodInvoker(AddressOf Me.Close))
        End If
    End Sub

    ''' <summary>
    ''' 元画像の複製に今の設定で調整を掛けて返す（0 は失敗か中断）。
    ''' </summary>
    Protected Function MakeCorrected() As Integer
        If m_Target Is Nothing Then Return 0
        Dim hWork As Integer = m_Target.MakeWork()
        If hWork = 0 Then
            MessageBox.Show("メモリ不足により、ビットマップのコピーができないため、操作を続行できません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK)
            Return 0
        End If
        Dim PtCount As Integer
        Dim lppt() As Point = Nothing
        Dim rect As cAPIFunctions.RECTEx = m_Target.GetArea(PtCount, lppt)
        ' Apply always receives at least a one-element array, even when GetArea returned no
        ' points.
        If lppt Is Nothing OrElse lppt.Length = 0 Then ReDim lppt(0)
        Dim ok As Boolean
        m_Busy = True
        m_Abort = False
        Me.Cursor = Cursors.WaitCursor
        Try
            ' An exception from Apply counts as failure, and the Finally block clears m_Busy and
            ' hides the bar on every path.
            ok = Apply(hWork, rect, PtCount, lppt)
        Catch
            ok = False
        Finally
            m_Busy = False
            Me.Cursor = Cursors.Default
            ProgressBar1.Visible = False
        End Try
        If Not ok Then
            ' A failed copy is freed here; on success the caller owns hWork and passes it to
            ' Preview or Commit.
            cAPIFunctions.DeleteObject(hWork)
            Return 0
        End If
        Return hWork
    End Function

    ''' <summary>
    ''' 画像処理の進み具合（0～100）。False を返すと処理をやめる（キャンセル）。
    ''' </summary>
    Public Function ProgressCount(ByVal nNum As Integer) As Boolean
        If Not ProgressBar1.Visible Then ProgressBar1.Visible = True
        ' Values outside the bar's range are skipped rather than assigned, since assigning them
        ' would throw.
        If nNum >= ProgressBar1.Minimum And nNum <= ProgressBar1.Maximum Then ProgressBar1.Value = nNum
        ' DoEvents lets a Cancel click or a close request be handled mid-processing, and those set
        ' the m_Abort value returned here.
        Application.DoEvents()
        Return Not m_Abort
    End Function

    Private Sub tmrPreview_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmrPreview.Tick
        tmrPreview.Stop()
        ' A tick that arrives through DoEvents while Apply is running is dropped.
        If m_Busy Then Exit Sub
        If chkPreview Is Nothing OrElse Not chkPreview.Checked Then Exit Sub
        Dim h As Integer = MakeCorrected()
        If h <> 0 AndAlso m_Target IsNot Nothing Then m_Target.Preview(h)
    End Sub

    Private Sub chkPreview_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkPreview.CheckedChanged
        If m_Target Is Nothing Then Exit Sub
        If chkPreview.Checked Then
            SettingChanged(sender, e)
        Else
            ' Unchecking preview restores the original picture on the target.
            m_Target.Cancel()
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        If m_Busy Or m_Target Is Nothing Then Exit Sub
        tmrPreview.Stop()
        Dim h As Integer = MakeCorrected()
        ' When the copy fails, the dialog stays open.
        If h = 0 Then Exit Sub
        m_Target.Commit(h, CommandName)
        ' The flag is set before Close so that FormClosing does not roll back the committed
        ' picture.
        m_Committed = True
        cDrawPicture.m_ReturnDialog = DialogResult.OK
        Call cAlbum1.DoOpacity(Me)
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        If m_Busy Then
            ' A press during processing only asks Apply to stop and leaves the dialog open; a
            ' later press closes it.
            m_Abort = True
            Exit Sub
        End If
        Me.Close()
    End Sub

    Private Sub frmPicCorrectBase_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        If m_Busy Then
            m_Abort = True
            ' Closing is refused while Apply runs; the abort request is raised instead.
            e.Cancel = True
            Exit Sub
        End If
        tmrPreview.Stop()
        If Not m_Committed AndAlso m_Target IsNot Nothing Then
            m_Target.Cancel()
            cDrawPicture.m_ReturnDialog = DialogResult.Cancel
        End If
        ' The target is dropped so the next showing builds a fresh one.
        m_Target = Nothing
    End Sub

End Class
End Namespace

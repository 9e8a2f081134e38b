' Button handlers for a before/after comparison form. Each correction button resets the label,
' picks SP, WP and rh values, passes them to ShowCorrectLevel, swaps the after bitmap for a fresh
' copy taken from frmAutoLevelCorrect, and repaints both picture boxes. The auto button uses
' stored values for the selected file; the no-correction button uses the full range. The verify
' button shows the before image only while it is held down, and arrow and page keys drive the back
' and forward buttons.
Namespace FreePhotomasterPro.NET
Partial Public Class frmAutoLevelCorrectCompare
    Inherits System.Windows.Forms.Form


#Region "btnAutoLevelCorrect_Click"
    Private Sub btnAutoLevelCorrect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAutoLevelCorrect.Click
        Dim SP As Integer
        Dim WP As Integer
        Dim FileName As String

        Label7.Text = "自動補正値：SP="
        Label7.Refresh()

        ' -1 marks "no match". The loop below overwrites it only when an entry's strFileName
        ' equals the selected file name.
        SP = -1
        WP = -1
        FileName = frmAutoLevelCorrect.emSelectedPicFileNames

        ' Linear search where the first matching entry wins and later duplicates are ignored. emCh
        ' comes from frmAutoLevelCorrect, not from the entry.
        For i As Integer = 0 To cDrawPicture.GetUbound(mAutoLevel.m_LevelCorrectInfoArray, 0)
            If mAutoLevel.m_LevelCorrectInfoArray(i).strFileName = FileName Then
                SP = mAutoLevel.m_LevelCorrectInfoArray(i).SP
                WP = mAutoLevel.m_LevelCorrectInfoArray(i).WP
                emrh = mAutoLevel.m_LevelCorrectInfoArray(i).rh
                emKh = mAutoLevel.m_LevelCorrectInfoArray(i).Kh
                emCh = frmAutoLevelCorrect.emCh
                Exit For
            End If
        Next i

        ' No stored entry for this file, so fall back to frmAutoLevelCorrect's emSP and emWP and
        ' zero all three em values.
        If SP = -1 Then
            SP = frmAutoLevelCorrect.emSP
            WP = frmAutoLevelCorrect.emWP
            emrh = 0
            emKh = 0
            emCh = 0
        End If

        ShowCorrectLevel(SP, WP, emrh)
        ' The previous handle is released before the field is overwritten by the new copy.
        DeletehBitmap()
        hBitmapCorrectAfter = cDrawPicture.CopyDIBSection(frmAutoLevelCorrect.hBitmapCorrectAfter)
        ' A zero handle means the copy failed. The low-memory message is shown, but both boxes are
        ' still refreshed.
        If hBitmapCorrectAfter = 0 Then
            MessageBox.Show("メモリが不足しています。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If

        PictBefore.Refresh()
        PictAfter.Refresh()
    End Sub
#End Region

#Region "btnNoCorrect_Click"

    Private Sub btnNoCorrect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNoCorrect.Click
        Dim LowerLevel As Integer       '移営レベル下限
        Dim UpperLevel As Integer   '移営レベル上限

        Label7.Text = "補正値：SP="
        Label7.Refresh()

        ' The full range runs from 0 to strMaxValue with every em value zeroed. This matches the
        ' after image, which is copied from the unmodified before bitmap.
        LowerLevel = CInt("0")
        UpperLevel = CInt(strMaxValue)
        emrh = 0
        emKh = 0
        emCh = 0

        ShowCorrectLevel(LowerLevel, UpperLevel, emrh)
        DeletehBitmap()
        hBitmapCorrectAfter = cDrawPicture.CopyDIBSection(frmAutoLevelCorrect.hBitmapCorrectBefore)
        If hBitmapCorrectAfter = 0 Then
            MessageBox.Show("メモリが不足しています。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If

        PictBefore.Refresh()
        PictAfter.Refresh()
    End Sub
#End Region

#Region "LevelCorrect"
    Private Sub LevelCorrect(ByVal LowerLevel As Integer, ByVal UpperLevel As Integer, ByVal rh As Single)
        ' CInt rounds rh to an Integer. DoEvents lets the updated display paint before
        ' DoLinearContrast runs.
        ShowCorrectLevel(LowerLevel, UpperLevel, CInt(rh))
        Application.DoEvents()
        DoLinearContrast()
    End Sub
#End Region

#Region "btnAnalysisConditionChange_Click"
    Private Sub btnAnalysisConditionChange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' If the notice returns False, the condition dialog is not opened.
        If mAutoLevel.AutoLevelConditionChangeNotice() = False Then '人物解析中として"はい"を返されたとき
            Exit Sub
        End If

        frmAutoLevelCorrectCondition.ShowDialog()

        ' A Retry result calls DoOpacity and then closes this form.
        If cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.Retry Then  '最適化ｸﾘｯｸ
            cAlbum1.DoOpacity(Me)
            Me.Close()
        End If
    End Sub
#End Region


#Region "ProcessDialogKey"
    <System.Security.Permissions.UIPermission(System.Security.Permissions.SecurityAction.LinkDemand, Window:=System.Security.Permissions.UIPermissionWindow.AllWindows)>
    Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
        Dim modData As Keys = Control.ModifierKeys

        ' Only the key code is compared, so keys held with modifiers still navigate. Left, Down
        ' and PageDown go back; Right, Up and PageUp go forward; any other key falls through to
        ' the base handling.
        If (keyData And Keys.KeyCode) = Keys.Left Or (keyData And Keys.KeyCode) = Keys.Down Or (keyData And Keys.KeyCode) = Keys.PageDown Then
            btnBack.PerformClick()
            Return True
        ElseIf (keyData And Keys.KeyCode) = Keys.Right Or (keyData And Keys.KeyCode) = Keys.Up Or (keyData And Keys.KeyCode) = Keys.PageUp Then
            btnForward.PerformClick()
            Return True
        Else
            Return MyBase.ProcessDialogKey(keyData)
        End If

    End Function
#End Region

#Region "btnVerify_Click"
    Private Sub btnVerify_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnVerify.MouseDown
        ' While the button is held, the after box shows the before bitmap, and the after handle is
        ' parked in emReservehBitmap.
        emReservehBitmap = hBitmapCorrectAfter
        hBitmapCorrectAfter = hBitmapCorrectBefore
        PictAfter.Refresh()
    End Sub

    Private Sub btnVerify_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnVerify.MouseUp
        ' Restores the handle parked on MouseDown, so the corrected image returns when the button
        ' is released.
        hBitmapCorrectAfter = emReservehBitmap
        PictAfter.Refresh()
    End Sub
#End Region

End Class
End Namespace

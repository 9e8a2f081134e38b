Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
''' <summary>
''' Attributes of the selected poles: red-white scales (TargetPoleClass =
''' MM_SelectedSinglePoleLinkClass) or survey poles (MM_SelectedMeasurePoleClass). The values of
''' the first selected pole are shown; OK gives them to every selected pole and keeps them as the
''' defaults of that kind. The answer is left in m_ReturnDialog.
''' </summary>
Friend Class frmPoleSetting
    Inherits System.Windows.Forms.Form

    Friend PanelPole As PoleSettingPanel
    Friend WithEvents btnOK As Button
    Friend WithEvents btnCancel As Button

    Private FlagMeasurePole As Boolean

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.SuspendLayout()
        DlgSetDialogStyle(Me, "ポールの設定", 380, 210)
        PanelPole = New PoleSettingPanel()
        PanelPole.Location = New Point(10, 8)
        Me.Controls.Add(PanelPole)
        DlgAddOKCancel(Me, btnOK, btnCancel)
        Me.Name = "frmPoleSetting"
        Me.ResumeLayout(False)
    End Sub

    Private Function GetTargetPoles() As List(Of Object)
        Return DlgGetSelectedObjects(DlgGetOwnerSelectedIndex(Me.Owner), mObjectCommon.EnumObjectSelect.mm_Pole)
    End Function

    Private Sub frmPoleSetting_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        m_ReturnDialog = DialogResult.Cancel
        FlagMeasurePole = (mPoleObject.TargetPoleClass = mPoleObject.EnumTargetPoleClass.MM_SelectedMeasurePoleClass)
        PanelPole.Text = If(FlagMeasurePole, "測量ポール", "赤白帯")
        Dim poles As List(Of Object) = GetTargetPoles()
        If poles.Count > 0 Then
            PanelPole.SetFromPole(DirectCast(poles(0), cPole))
        Else
            PanelPole.LoadSettings(FlagMeasurePole)
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        For Each p As Object In GetTargetPoles()
            PanelPole.GetToPole(DirectCast(p, cPole))
        Next
        PanelPole.SaveSettings(FlagMeasurePole)
        m_ReturnDialog = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        m_ReturnDialog = DialogResult.Cancel
        Me.Close()
    End Sub

End Class
End Namespace

Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
''' <summary>
''' Opened before a survey pole (測量ポール) is drawn: its attributes, kept as the defaults of the
''' survey pole (m_PoleMeasure*, m_MeasureStartColorIndex, m_MeasureFlagEndRightAngle) that the
''' new pole takes. Cancel in m_ReturnDialog stops the drawing.
''' </summary>
Friend Class frmPoleSelect
    Inherits System.Windows.Forms.Form

    Friend PanelPole As PoleSettingPanel
    Friend WithEvents btnOK As Button
    Friend WithEvents btnCancel As Button

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.SuspendLayout()
        DlgSetDialogStyle(Me, "測量ポールの設定", 380, 210)
        PanelPole = New PoleSettingPanel()
        PanelPole.Text = "測量ポール"
        PanelPole.Location = New Point(10, 8)
        Me.Controls.Add(PanelPole)
        DlgAddOKCancel(Me, btnOK, btnCancel)
        Me.Name = "frmPoleSelect"
        Me.ResumeLayout(False)
    End Sub

    Private Sub frmPoleSelect_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        m_ReturnDialog = DialogResult.Cancel
        PanelPole.LoadSettings(True)
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        PanelPole.SaveSettings(True)
        m_ReturnDialog = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        m_ReturnDialog = DialogResult.Cancel
        Me.Close()
    End Sub

End Class
End Namespace

' Dialog shown before a red-white scale is drawn. Load presets m_ReturnDialog to Cancel, selects
' the radio button that matches m_PoleLinkSelect, and fills the shared PoleSettingPanel with
' argument False, as frmPoleLinkSetting does (frmPoleSelect passes True). OK writes the mode and
' the panel values back, then sets OK.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
''' <summary>
''' Opened before a red-white scale (赤白帯) is drawn: one scale between two points
''' (MM_SingleLinkPole) or scales joined through several points (MM_MultipleLinkPole), kept in
''' m_PoleLinkSelect, and the scale's attributes, kept as its defaults (m_Pole*). Cancel in
''' m_ReturnDialog stops the drawing.
''' </summary>
Friend Class frmPoleLinkSelect
    Inherits System.Windows.Forms.Form

    Friend WithEvents OptSingle As RadioButton
    Friend WithEvents OptMultiple As RadioButton
    Friend PanelPole As PoleSettingPanel
    Friend WithEvents btnOK As Button
    Friend WithEvents btnCancel As Button

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.SuspendLayout()
        DlgSetDialogStyle(Me, "赤白帯(距離スケール)の設定", 380, 250)
        Dim g As New GroupBox() With {.Text = "描き方", .Location = New Point(10, 6), .Size = New Size(360, 44)}
        OptSingle = New RadioButton() With {.Text = "2点間に描く", .AutoSize = True, .Location = New Point(12, 18)}
        OptMultiple = New RadioButton() With {.Text = "連続して描く(右クリックで終了)", .AutoSize = True, .Location = New Point(130, 18)}
        g.Controls.Add(OptSingle)
        g.Controls.Add(OptMultiple)
        Me.Controls.Add(g)
        PanelPole = New PoleSettingPanel()
        PanelPole.Location = New Point(10, 54)
        Me.Controls.Add(PanelPole)
        DlgAddOKCancel(Me, btnOK, btnCancel)
        Me.Name = "frmPoleLinkSelect"
        Me.ResumeLayout(False)
    End Sub

    Private Sub frmPoleLinkSelect_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        m_ReturnDialog = DialogResult.Cancel
        ' Any value other than MM_MultipleLinkPole, including an unset one, selects the two-point
        ' mode.
        If cPublicVar.m_PoleLinkSelect = cPublicVar.EnumPoleLinkSelect.MM_MultipleLinkPole Then
            OptMultiple.Checked = True
        Else
            OptSingle.Checked = True
        End If
        PanelPole.LoadSettings(False)
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If OptMultiple.Checked Then
            cPublicVar.m_PoleLinkSelect = cPublicVar.EnumPoleLinkSelect.MM_MultipleLinkPole
        Else
            cPublicVar.m_PoleLinkSelect = cPublicVar.EnumPoleLinkSelect.MM_SingleLinkPole
        End If
        ' The defaults are saved before OK is set, so code that acts on OK reads the updated
        ' values.
        PanelPole.SaveSettings(False)
        m_ReturnDialog = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        m_ReturnDialog = DialogResult.Cancel
        Me.Close()
    End Sub

End Class
End Namespace

' Load fills the three combos from cPublicVar; OK copies the choices back and only then calls
' mAddLineObject.SetAllAddLineClass, while Cancel or closing the window leaves cPublicVar
' untouched.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
''' <summary>
''' Colour, weight and style of the added lines (補助線), kept in m_AddLineColorIndex,
''' m_AddLineWeightIndex and m_AddLinePenStyle; OK gives them to every added line on the photo
''' (SetAllAddLineClass). The answer is left in m_ReturnDialog.
''' </summary>
Friend Class frmAddLineSetting
    Inherits System.Windows.Forms.Form

    Friend WithEvents ComboLineColor As ComboBox
    Friend WithEvents ComboLineWeight As ComboBox
    Friend WithEvents ComboPenStyle As ComboBox
    Friend WithEvents btnOK As Button
    Friend WithEvents btnCancel As Button

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.SuspendLayout()
        DlgSetDialogStyle(Me, "補助線の設定", 300, 150)
        DlgAddLabel(Me, "線の色", 12, 14) : ComboLineColor = DlgAddCombo(Me, 90, 14, 100)
        DlgAddLabel(Me, "線の太さ", 12, 44) : ComboLineWeight = DlgAddCombo(Me, 90, 44, 100)
        DlgAddLabel(Me, "線種", 12, 74) : ComboPenStyle = DlgAddCombo(Me, 90, 74, 100)
        DlgSetupColorCombo(ComboLineColor, False)
        DlgSetupLineWeightCombo(ComboLineWeight)
        DlgSetupPenStyleCombo(ComboPenStyle, False)
        DlgAddOKCancel(Me, btnOK, btnCancel)
        Me.Name = "frmAddLineSetting"
        Me.ResumeLayout(False)
    End Sub

    Private Sub frmAddLineSetting_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Preset so that closing with the title-bar button, rather than either dialog button,
        ' reports Cancel.
        m_ReturnDialog = DialogResult.Cancel
        DlgSetColorIndex(ComboLineColor, cPublicVar.m_AddLineColorIndex)
        DlgSetLineWeightIndex(ComboLineWeight, cPublicVar.m_AddLineWeightIndex)
        DlgSetPenStyle(ComboPenStyle, cPublicVar.m_AddLinePenStyle)
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        cPublicVar.m_AddLineColorIndex = DlgGetColorIndex(ComboLineColor)
        ' The weight is stored as the combo position itself, so the item order that
        ' DlgSetupLineWeightCombo builds is the stored value.
        cPublicVar.m_AddLineWeightIndex = ComboLineWeight.SelectedIndex
        cPublicVar.m_AddLinePenStyle = DlgGetPenStyle(ComboPenStyle)
        mAddLineObject.SetAllAddLineClass()
        m_ReturnDialog = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        m_ReturnDialog = DialogResult.Cancel
        Me.Close()
    End Sub

End Class
End Namespace

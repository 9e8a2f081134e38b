' Builds the lead-line dialog from the shared Dlg* helpers, fills it in Load and writes it back in
' btnOK_Click. GetTargets decides which objects both steps touch: NewDrawClass alone for a new
' lead, otherwise the owner's selected leads. Load reads from the first target or from the
' cPublicVar defaults. OK writes every control to each target and, for a new lead only, back into
' those defaults. Targets are plain Object, so their members are bound at run time, which relies
' on Option Strict Off.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
''' <summary>
''' Attributes of a lead line (引き出し線): its line and arrow head and the font and colours of
''' its text. For a new lead (TargetLeadClass = MM_NewLeadClass) the values start from the last
''' ones used (m_Lead*) and OK gives them to NewDrawClass, the lead about to be drawn, keeping
''' them as the defaults. For the selected leads (MM_SelectedLeadClass) OK gives them to each.
''' The answer is left in m_ReturnDialog.
''' </summary>
Friend Class frmLeadSetting
    Inherits System.Windows.Forms.Form

    Friend WithEvents ComboLineColor As ComboBox
    Friend WithEvents ComboLineWeight As ComboBox
    Friend WithEvents ComboPenStyle As ComboBox
    Friend WithEvents ComboArrow As ComboBox
    Friend WithEvents ComboArrowSize As ComboBox
    Friend WithEvents ComboFontName As ComboBox
    Friend WithEvents ComboFontSize As ComboBox
    Friend WithEvents ComboFontBold As ComboBox
    Friend WithEvents ComboFontColor As ComboBox
    Friend WithEvents ComboBackColor As ComboBox
    Friend WithEvents txtText As TextBox
    Friend WithEvents btnOK As Button
    Friend WithEvents btnCancel As Button

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.SuspendLayout()
        DlgSetDialogStyle(Me, "引き出し線の設定", 400, 300)
        Dim g1 As New GroupBox() With {.Text = "線", .Location = New Point(10, 8), .Size = New Size(380, 80)}
        DlgAddLabel(g1, "線の色", 10, 20) : ComboLineColor = DlgAddCombo(g1, 70, 20, 90)
        ComboLineWeight = DlgAddCombo(g1, 170, 20, 80)
        ComboPenStyle = DlgAddCombo(g1, 260, 20, 100)
        DlgAddLabel(g1, "矢印", 10, 48) : ComboArrow = DlgAddCombo(g1, 70, 48, 90)
        DlgAddLabel(g1, "サイズ", 180, 48) : ComboArrowSize = DlgAddCombo(g1, 230, 48, 60)
        Dim g2 As New GroupBox() With {.Text = "文字", .Location = New Point(10, 94), .Size = New Size(380, 160)}
        DlgAddLabel(g2, "フォント", 10, 20) : ComboFontName = DlgAddCombo(g2, 70, 20, 150)
        ComboFontSize = DlgAddCombo(g2, 230, 20, 60)
        ComboFontBold = DlgAddCombo(g2, 300, 20, 66)
        DlgAddLabel(g2, "文字の色", 10, 48) : ComboFontColor = DlgAddCombo(g2, 70, 48, 90)
        DlgAddLabel(g2, "背景色", 180, 48) : ComboBackColor = DlgAddCombo(g2, 230, 48, 90)
        DlgAddLabel(g2, "文字列", 10, 76)
        txtText = DlgAddText(g2, 70, 76, 296)
        txtText.Multiline = True
        txtText.Size = New Size(296, 72)
        DlgSetupColorCombo(ComboLineColor, False)
        DlgSetupLineWeightCombo(ComboLineWeight)
        DlgSetupPenStyleCombo(ComboPenStyle, False)
        DlgSetupArrowHeadCombo(ComboArrow)
        DlgSetupArrowSizeCombo(ComboArrowSize)
        DlgSetupFontNameCombo(ComboFontName)
        DlgSetupFontSizeCombo(ComboFontSize)
        DlgSetupFontBoldCombo(ComboFontBold)
        DlgSetupColorCombo(ComboFontColor, False)
        DlgSetupColorCombo(ComboBackColor, True)
        Me.Controls.Add(g1)
        Me.Controls.Add(g2)
        DlgAddOKCancel(Me, btnOK, btnCancel)
        Me.Name = "frmLeadSetting"
        Me.ResumeLayout(False)
    End Sub

    Private ReadOnly Property IsNewLead() As Boolean
        Get
            Return mLeadObject.TargetLeadClass = mLeadObject.EnumTargetLeadClass.MM_NewLeadClass
        End Get
    End Property

    ''' <summary>
    ''' For a new lead this returns an empty list rather than Nothing when NewDrawClass is unset, so
    ''' the loop in OK simply does nothing.
    ''' </summary>
    Private Function GetTargets() As List(Of Object)
        If IsNewLead Then
            Dim lst As New List(Of Object)
            If mObjectCommon.NewDrawClass IsNot Nothing Then lst.Add(mObjectCommon.NewDrawClass)
            Return lst
        End If
        Return DlgGetSelectedObjects(DlgGetOwnerSelectedIndex(Me.Owner), mObjectCommon.EnumObjectSelect.mm_Lead)
    End Function

    Private Sub frmLeadSetting_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        m_ReturnDialog = DialogResult.Cancel
        Dim targets As List(Of Object) = GetTargets()
        ' Defaults are used for a new lead and also when no lead is selected; an existing
        ' NewDrawClass contributes only its text.
        If IsNewLead OrElse targets.Count = 0 Then
            DlgSetColorIndex(ComboLineColor, cPublicVar.m_LeadLineColorIndex)
            DlgSetLineWeightIndex(ComboLineWeight, cPublicVar.m_LeadLineWeightIndex)
            DlgSetPenStyle(ComboPenStyle, cPublicVar.m_LeadPenStyle)
            DlgSetArrowHead(ComboArrow, cPublicVar.m_LeadBeginArrowHeadStyle)
            ' The arrow-size combo index is the EnumArrowHeadSize value itself, and OK converts it
            ' back with CType.
            ComboArrowSize.SelectedIndex = CInt(cPublicVar.m_LeadBeginArrowHeadSize)
            DlgSetFontNameIndex(ComboFontName, cPublicVar.m_LeadFontNameIndex)
            DlgSetFontSizeIndex(ComboFontSize, cPublicVar.m_LeadFontSizeIndex)
            ' Any stored value other than 1 shows as index 0, so only index 0 or 1 is set here.
            ComboFontBold.SelectedIndex = If(cPublicVar.m_LeadFontBoldIndex = 1, 1, 0)
            DlgSetColorIndex(ComboFontColor, cPublicVar.m_LeadFontColorIndex)
            DlgSetColorIndex(ComboBackColor, cPublicVar.m_LeadBackColorIndex)
            If targets.Count > 0 Then txtText.Text = CStr(If(targets(0).strText, String.Empty))
        Else
            ' With several leads selected the form shows the first one's values, and OK then
            ' applies them to all of them.
            Dim l As Object = targets(0)
            DlgSetColorIndex(ComboLineColor, l.LineColorIndex)
            DlgSetLineWeightIndex(ComboLineWeight, l.LineWeightIndex)
            DlgSetPenStyle(ComboPenStyle, l.PenStyle)
            DlgSetArrowHead(ComboArrow, l.BeginArrowHeadStyle)
            ComboArrowSize.SelectedIndex = CInt(l.BeginArrowHeadSize)
            DlgSetFontNameIndex(ComboFontName, l.RectFontName)
            ' Leads store the font size itself while the combo holds list positions;
            ' retFontListIndex maps the size to its position here, and retFontSize maps it back in
            ' OK.
            DlgSetFontSizeIndex(ComboFontSize, cDrawPicture.retFontListIndex(CInt(l.RectFontSize)))
            ComboFontBold.SelectedIndex = If(l.RectFontBold, 1, 0)
            DlgSetColorIndex(ComboFontColor, l.RectFontColorIndex)
            DlgSetColorIndex(ComboBackColor, l.BackColorIndex)
            txtText.Text = CStr(If(l.strText, String.Empty))
            ' The text is edited only when one lead is selected.
            txtText.Enabled = (targets.Count = 1)
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim targets As List(Of Object) = GetTargets()
        For Each l As Object In targets
            ' Every attribute is overwritten on every target, so values that differed between
            ' selected leads all become the one shown.
            l.LineColorIndex = DlgGetColorIndex(ComboLineColor)
            l.LineWeightIndex = ComboLineWeight.SelectedIndex
            l.PenStyle = DlgGetPenStyle(ComboPenStyle)
            l.BeginArrowHeadStyle = DlgGetArrowHead(ComboArrow)
            l.BeginArrowHeadSize = CType(ComboArrowSize.SelectedIndex, mArrowObject.EnumArrowHeadSize)
            l.RectFontName = ComboFontName.SelectedIndex
            l.RectFontSize = cDrawPicture.retFontSize(ComboFontSize.SelectedIndex)
            l.RectFontBold = (ComboFontBold.SelectedIndex = 1)
            l.RectFontColorIndex = DlgGetColorIndex(ComboFontColor)
            l.BackColorIndex = DlgGetColorIndex(ComboBackColor)
            ' txtText is disabled only when several leads are selected, which leaves each lead's
            ' own text in place.
            If txtText.Enabled Then l.strText = txtText.Text
            ' A new lead also takes the W1, W2 and T values kept in cPublicVar and has its line
            ' shown.
            If IsNewLead Then
                l.W1 = cPublicVar.m_LeadW1
                l.W2 = cPublicVar.m_LeadW2
                l.T = cPublicVar.m_LeadT
                l.FlagLineShow = True
            End If
        Next
        ' The defaults keep the font size as a combo index, unlike the lead itself, so
        ' SelectedIndex is stored here rather than the retFontSize value.
        If IsNewLead Then
            cPublicVar.m_LeadLineColorIndex = DlgGetColorIndex(ComboLineColor)
            cPublicVar.m_LeadLineWeightIndex = ComboLineWeight.SelectedIndex
            cPublicVar.m_LeadPenStyle = DlgGetPenStyle(ComboPenStyle)
            cPublicVar.m_LeadBeginArrowHeadStyle = DlgGetArrowHead(ComboArrow)
            cPublicVar.m_LeadBeginArrowHeadSize = CType(ComboArrowSize.SelectedIndex, mArrowObject.EnumArrowHeadSize)
            cPublicVar.m_LeadFontNameIndex = ComboFontName.SelectedIndex
            cPublicVar.m_LeadFontSizeIndex = ComboFontSize.SelectedIndex
            cPublicVar.m_LeadFontBoldIndex = ComboFontBold.SelectedIndex
            cPublicVar.m_LeadFontColorIndex = DlgGetColorIndex(ComboFontColor)
            cPublicVar.m_LeadBackColorIndex = DlgGetColorIndex(ComboBackColor)
        End If
        ' OK is reported even when the target list was empty.
        m_ReturnDialog = DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' Closing the form any other way skips this handler, but Load has already left Cancel in
    ''' m_ReturnDialog.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        m_ReturnDialog = DialogResult.Cancel
        Me.Close()
    End Sub

End Class
End Namespace

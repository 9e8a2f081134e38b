' Builds the slanted-text dialog, fills it in Load from the cPublicVar defaults or the first
' selected lead, and writes it back in btnOK_Click to the objects GetTargets returns. The angle is
' shown in degrees but stored on a lead in radians, while the kept default stays in degrees. When
' the angle is to come from two points, OK leaves Angle alone and sets a flag on the owner through
' late binding.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
''' <summary>
''' A text set at an angle (文字入力(傾斜文字対応)), drawn as a lead whose line may be hidden: the
''' text, its font and colours (m_LeadString*) and the angle (m_LeadStringAngle, degrees), which
''' can instead be given by two points on the photo (the owner's emFlagLeadStringAngleMode). For
''' a new text (TargetLeadClass = MM_NewLeadClass) OK gives the values to NewDrawClass and keeps
''' them as the defaults; for the selected leads (MM_SelectedLeadClass) to each of them.
''' m_frmLeadStringSettingLoad is set while the dialog is open; the answer is in m_ReturnDialog.
''' </summary>
Friend Class frmLeadStringSetting
    Inherits System.Windows.Forms.Form

    Friend WithEvents txtText As TextBox
    Friend WithEvents ComboFontName As ComboBox
    Friend WithEvents ComboFontSize As ComboBox
    Friend WithEvents ComboFontBold As ComboBox
    Friend WithEvents ComboFontColor As ComboBox
    Friend WithEvents ComboBackColor As ComboBox
    Friend WithEvents numAngle As NumericUpDown
    Friend WithEvents chkAnglePoint As CheckBox
    Friend WithEvents chkLineShow As CheckBox
    Friend WithEvents btnOK As Button
    Friend WithEvents btnCancel As Button

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.SuspendLayout()
        DlgSetDialogStyle(Me, "文字入力(傾斜文字対応)", 400, 300)
        DlgAddLabel(Me, "文字列", 12, 10)
        txtText = DlgAddText(Me, 80, 10, 306)
        txtText.Multiline = True
        txtText.Size = New Size(306, 70)
        DlgAddLabel(Me, "フォント", 12, 90) : ComboFontName = DlgAddCombo(Me, 80, 90, 150)
        ComboFontSize = DlgAddCombo(Me, 240, 90, 60)
        ComboFontBold = DlgAddCombo(Me, 310, 90, 76)
        DlgAddLabel(Me, "文字の色", 12, 118) : ComboFontColor = DlgAddCombo(Me, 80, 118, 90)
        DlgAddLabel(Me, "背景色", 190, 118) : ComboBackColor = DlgAddCombo(Me, 240, 118, 90)
        DlgAddLabel(Me, "配置角", 12, 150) : numAngle = DlgAddNumber(Me, 80, 150, 70, -90, 90, 1) : DlgAddLabel(Me, "度", 152, 150)
        chkAnglePoint = DlgAddCheck(Me, "配置角を写真上の2点で指示する", 180, 150)
        chkLineShow = DlgAddCheck(Me, "引き出し線を描く(3点で指示)", 12, 180)
        DlgSetupFontNameCombo(ComboFontName)
        DlgSetupFontSizeCombo(ComboFontSize)
        DlgSetupFontBoldCombo(ComboFontBold)
        DlgSetupColorCombo(ComboFontColor, False)
        DlgSetupColorCombo(ComboBackColor, True)
        DlgAddOKCancel(Me, btnOK, btnCancel)
        Me.Name = "frmLeadStringSetting"
        Me.ResumeLayout(False)
    End Sub

    Private ReadOnly Property IsNewLead() As Boolean
        Get
            Return mLeadObject.TargetLeadClass = mLeadObject.EnumTargetLeadClass.MM_NewLeadClass
        End Get
    End Property

    Private Function GetTargets() As List(Of Object)
        If IsNewLead Then
            Dim lst As New List(Of Object)
            If mObjectCommon.NewDrawClass IsNot Nothing Then lst.Add(mObjectCommon.NewDrawClass)
            Return lst
        End If
        Return DlgGetSelectedObjects(DlgGetOwnerSelectedIndex(Me.Owner), mObjectCommon.EnumObjectSelect.mm_Lead)
    End Function

    Private Sub frmLeadStringSetting_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        m_ReturnDialog = DialogResult.Cancel
        ' Cleared in FormClosed, which runs however the form is closed.
        cPublicVar.m_frmLeadStringSettingLoad = True
        Dim targets As List(Of Object) = GetTargets()
        ' For a new text the text box starts empty, even when NewDrawClass exists, and the line
        ' checkbox starts off.
        If IsNewLead OrElse targets.Count = 0 Then
            DlgSetFontNameIndex(ComboFontName, cPublicVar.m_LeadStringFontNameIndex)
            DlgSetFontSizeIndex(ComboFontSize, cPublicVar.m_LeadStringFontSizeIndex)
            ComboFontBold.SelectedIndex = If(cPublicVar.m_LeadStringFontBoldIndex = 1, 1, 0)
            DlgSetColorIndex(ComboFontColor, cPublicVar.m_LeadStringFontColorIndex)
            DlgSetColorIndex(ComboBackColor, cPublicVar.m_LeadStringBackColorIndex)
            DlgSetNumber(numAngle, cPublicVar.m_LeadStringAngle)
            chkLineShow.Checked = False
        Else
            Dim l As Object = targets(0)
            txtText.Text = CStr(If(l.strText, String.Empty))
            ' Several selected leads share one form, so their texts are kept by disabling the box,
            ' and the empty-text check in OK is then skipped too.
            txtText.Enabled = (targets.Count = 1)
            DlgSetFontNameIndex(ComboFontName, l.RectFontName)
            DlgSetFontSizeIndex(ComboFontSize, cDrawPicture.retFontListIndex(CInt(l.RectFontSize)))
            ComboFontBold.SelectedIndex = If(l.RectFontBold, 1, 0)
            DlgSetColorIndex(ComboFontColor, l.RectFontColorIndex)
            DlgSetColorIndex(ComboBackColor, l.BackColorIndex)
            ' Angle is held in radians, so for example 0.5236 becomes 0.5236 × 180 / π ≈ 30
            ' degrees.
            DlgSetNumber(numAngle, l.Angle * 180 / Math.PI)
            chkLineShow.Checked = l.FlagLineShow
            ' Drawing the line and the two-point angle are chosen only when the text is created,
            ' so both checkboxes are locked for existing leads.
            chkLineShow.Enabled = False
            chkAnglePoint.Enabled = False
        End If
        ' Run after both branches so the angle box matches the checkbox in either case;
        ' chkAnglePoint_CheckedChanged keeps them matched afterwards.
        numAngle.Enabled = Not chkAnglePoint.Checked
    End Sub

    Private Sub chkAnglePoint_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAnglePoint.CheckedChanged
        numAngle.Enabled = Not chkAnglePoint.Checked
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Whitespace-only text is refused, and Exit Sub keeps the dialog open with m_ReturnDialog
        ' still Cancel.
        If txtText.Enabled AndAlso txtText.Text.Trim = String.Empty Then
            MessageBox.Show("文字列を入力して下さい。", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        ' Converted once for all targets, e.g. 30 degrees gives 30 × π / 180 ≈ 0.5236 radians,
        ' narrowed to Single.
        Dim angle As Single = CSng(numAngle.Value * Math.PI / 180)
        For Each l As Object In GetTargets()
            If txtText.Enabled Then l.strText = txtText.Text
            l.RectFontName = ComboFontName.SelectedIndex
            l.RectFontSize = cDrawPicture.retFontSize(ComboFontSize.SelectedIndex)
            l.RectFontBold = (ComboFontBold.SelectedIndex = 1)
            l.RectFontColorIndex = DlgGetColorIndex(ComboFontColor)
            l.BackColorIndex = DlgGetColorIndex(ComboBackColor)
            ' When the angle comes from two points the box is disabled and Angle is not written
            ' here.
            If numAngle.Enabled Then l.Angle = angle
            If IsNewLead Then
                l.FlagLineShow = chkLineShow.Checked
                l.W1 = cPublicVar.m_LeadW1
                l.W2 = cPublicVar.m_LeadW2
                l.T = cPublicVar.m_LeadT
                ' A new text with a visible line borrows the line and arrow values last kept by
                ' frmLeadSetting; with the line hidden those fields are not touched.
                If chkLineShow.Checked Then
                    l.LineColorIndex = cPublicVar.m_LeadLineColorIndex
                    l.LineWeightIndex = cPublicVar.m_LeadLineWeightIndex
                    l.PenStyle = cPublicVar.m_LeadPenStyle
                    l.BeginArrowHeadStyle = cPublicVar.m_LeadBeginArrowHeadStyle
                    l.BeginArrowHeadSize = cPublicVar.m_LeadBeginArrowHeadSize
                End If
            End If
        Next
        If IsNewLead Then
            cPublicVar.m_LeadStringFontNameIndex = ComboFontName.SelectedIndex
            cPublicVar.m_LeadStringFontSizeIndex = ComboFontSize.SelectedIndex
            cPublicVar.m_LeadStringFontBoldIndex = ComboFontBold.SelectedIndex
            cPublicVar.m_LeadStringFontColorIndex = DlgGetColorIndex(ComboFontColor)
            cPublicVar.m_LeadStringBackColorIndex = DlgGetColorIndex(ComboBackColor)
            ' The default angle is kept in degrees straight from the box, unlike the radians
            ' written to each lead.
            cPublicVar.m_LeadStringAngle = CSng(numAngle.Value)
            ' The angle is then given by two points on the photo.
            If chkAnglePoint.Checked AndAlso Me.Owner IsNot Nothing Then
                ' The owner is typed Object, so the flag is set through late binding, and only for
                ' a new text.
                Dim own As Object = Me.Owner
                own.emFlagLeadStringAngleMode = True
            End If
        End If
        m_ReturnDialog = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        m_ReturnDialog = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub frmLeadStringSetting_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        ' Runs on every kind of close, so the flag is also cleared when the dialog is left without
        ' either button.
        cPublicVar.m_frmLeadStringSettingLoad = False
    End Sub

End Class
End Namespace

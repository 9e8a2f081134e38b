' Builds its controls in code through the shared Dlg helpers and fills them in Load from either
' the remembered defaults or the selected cMeasure. It keeps the dependent controls enabled
' through SetEnabled. On OK the same test as in Load picks the target, and SetToMeasure fills the
' object. Angles are shown in degrees but stored in radians on cMeasure and on the owner, while
' the remembered sub-line angle stays in degrees. The owner is reached by late binding, which
' Option Strict Off allows.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
''' <summary>
''' Settings of a dimension (寸法作図) in the photo detail editor, the picture editor and the
''' blackboard sketch. For a new dimension (TargetMeasureClass = MM_NewMeasureClass) the values
''' start from the last ones used (m_Measure*), OK makes NewMeasureClass from them, keeps them
''' as the new defaults and starts the owner's dimension drawing (SetMeasureDraw). For a selected
''' dimension (MM_SelectedMeasureClass) OK writes them into SelectedMeasureClass, which the owner
''' then renews. The answer is left in m_ReturnDialog; m_frmMeasureDrawLoad is set while the
''' dialog is open.
''' </summary>
Friend Class frmMeasureDraw
    Inherits System.Windows.Forms.Form

    Friend WithEvents ComboType As ComboBox
    Friend WithEvents ComboRow As ComboBox
    Friend WithEvents numDiagonalAngle As NumericUpDown
    Friend WithEvents chkSubLineAngle As CheckBox
    Friend WithEvents numSubLineAngle As NumericUpDown
    Friend WithEvents ComboLineColor As ComboBox
    Friend WithEvents ComboLineWeight As ComboBox
    Friend WithEvents ComboPenStyle As ComboBox
    Friend WithEvents ComboBeginArrow As ComboBox
    Friend WithEvents ComboEndArrow As ComboBox
    Friend WithEvents ComboArrowSize As ComboBox
    Friend WithEvents numRowLength As NumericUpDown
    Friend WithEvents numExtendLength As NumericUpDown
    Friend WithEvents ComboFontName As ComboBox
    Friend WithEvents ComboFontSize As ComboBox
    Friend WithEvents ComboFontBold As ComboBox
    Friend WithEvents ComboFontColor As ComboBox
    Friend WithEvents ComboBackColor As ComboBox
    Friend WithEvents chkDrawMeasure As CheckBox
    Friend WithEvents numDecimal As NumericUpDown
    Friend WithEvents chkPreFirst As CheckBox
    Friend WithEvents txtPreFirst As TextBox
    Friend WithEvents chkPostFirst As CheckBox
    Friend WithEvents txtPostFirst As TextBox
    Friend WithEvents chkPreSecond As CheckBox
    Friend WithEvents txtPreSecond As TextBox
    Friend WithEvents chkPostSecond As CheckBox
    Friend WithEvents txtPostSecond As TextBox
    Friend WithEvents btnOK As Button
    Friend WithEvents btnCancel As Button

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.SuspendLayout()
        DlgSetDialogStyle(Me, "寸法作図の設定", 520, 410)

        Dim g1 As New GroupBox() With {.Text = "寸法線", .Location = New Point(10, 8), .Size = New Size(500, 136)}
        DlgAddLabel(g1, "方向", 10, 20) : ComboType = DlgAddCombo(g1, 80, 20, 90)
        ComboType.Items.AddRange(New Object() {"水平", "垂直", "斜め"})
        DlgAddLabel(g1, "段数", 190, 20) : ComboRow = DlgAddCombo(g1, 240, 20, 80)
        ComboRow.Items.AddRange(New Object() {"一段", "二段"})
        DlgAddLabel(g1, "斜めの角度", 334, 20) : numDiagonalAngle = DlgAddNumber(g1, 410, 20, 60, -180, 180, 1) : DlgAddLabel(g1, "度", 472, 20)
        chkSubLineAngle = DlgAddCheck(g1, "補助線を傾ける", 10, 48) : numSubLineAngle = DlgAddNumber(g1, 120, 48, 60, -89, 89, 1) : DlgAddLabel(g1, "度", 182, 48)
        DlgAddLabel(g1, "補助線の長さ", 220, 48) : numRowLength = DlgAddNumber(g1, 310, 48, 60, 0, 100, 1) : DlgAddLabel(g1, "mm", 372, 48)
        DlgAddLabel(g1, "延長", 404, 48) : numExtendLength = DlgAddNumber(g1, 440, 48, 50, 0, 50, 1)
        DlgAddLabel(g1, "線の色", 10, 76) : ComboLineColor = DlgAddCombo(g1, 80, 76, 90)
        DlgAddLabel(g1, "線の太さ", 190, 76) : ComboLineWeight = DlgAddCombo(g1, 250, 76, 80)
        DlgAddLabel(g1, "線種", 344, 76) : ComboPenStyle = DlgAddCombo(g1, 390, 76, 100)
        DlgAddLabel(g1, "始点", 10, 104) : ComboBeginArrow = DlgAddCombo(g1, 80, 104, 90)
        DlgAddLabel(g1, "終点", 190, 104) : ComboEndArrow = DlgAddCombo(g1, 250, 104, 80)
        DlgAddLabel(g1, "矢印サイズ", 344, 104) : ComboArrowSize = DlgAddCombo(g1, 420, 104, 70)

        Dim g2 As New GroupBox() With {.Text = "寸法値", .Location = New Point(10, 150), .Size = New Size(500, 210)}
        chkDrawMeasure = DlgAddCheck(g2, "寸法値を表示する", 10, 20)
        DlgAddLabel(g2, "小数点以下の桁数", 190, 20) : numDecimal = DlgAddNumber(g2, 300, 20, 50, 0, 3, 0)
        DlgAddLabel(g2, "フォント", 10, 48) : ComboFontName = DlgAddCombo(g2, 80, 48, 170)
        DlgAddLabel(g2, "サイズ", 264, 48) : ComboFontSize = DlgAddCombo(g2, 310, 48, 60)
        ComboFontBold = DlgAddCombo(g2, 380, 48, 70)
        DlgAddLabel(g2, "文字の色", 10, 76) : ComboFontColor = DlgAddCombo(g2, 80, 76, 90)
        DlgAddLabel(g2, "背景色", 190, 76) : ComboBackColor = DlgAddCombo(g2, 250, 76, 90)
        DlgAddLabel(g2, "1段目", 10, 110)
        chkPreFirst = DlgAddCheck(g2, "前に付ける", 60, 110) : txtPreFirst = DlgAddText(g2, 150, 110, 110)
        chkPostFirst = DlgAddCheck(g2, "後に付ける", 280, 110) : txtPostFirst = DlgAddText(g2, 370, 110, 110)
        DlgAddLabel(g2, "2段目", 10, 140)
        chkPreSecond = DlgAddCheck(g2, "前に付ける", 60, 140) : txtPreSecond = DlgAddText(g2, 150, 140, 110)
        chkPostSecond = DlgAddCheck(g2, "後に付ける", 280, 140) : txtPostSecond = DlgAddText(g2, 370, 140, 110)
        DlgAddLabel(g2, "(例：前「L=」、後「m」で「L=1.50m」と表示します。2段目は全体の寸法です。)", 10, 172)

        DlgSetupColorCombo(ComboLineColor, False)
        DlgSetupLineWeightCombo(ComboLineWeight)
        DlgSetupPenStyleCombo(ComboPenStyle, False)
        DlgSetupArrowHeadCombo(ComboBeginArrow)
        DlgSetupArrowHeadCombo(ComboEndArrow)
        DlgSetupArrowSizeCombo(ComboArrowSize)
        DlgSetupFontNameCombo(ComboFontName)
        DlgSetupFontSizeCombo(ComboFontSize)
        DlgSetupFontBoldCombo(ComboFontBold)
        DlgSetupColorCombo(ComboFontColor, False)
        DlgSetupColorCombo(ComboBackColor, True)

        Me.Controls.Add(g1)
        Me.Controls.Add(g2)
        DlgAddOKCancel(Me, btnOK, btnCancel)
        Me.Name = "frmMeasureDraw"
        Me.ResumeLayout(False)
    End Sub

    Private ReadOnly Property IsNewMeasure() As Boolean
        Get
            Return mObjectCommon.TargetMeasureClass = mObjectCommon.EnumTargetMeasureClass.MM_NewMeasureClass
        End Get
    End Property

    Private Sub frmMeasureDraw_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        m_ReturnDialog = DialogResult.Cancel
        cPublicVar.m_frmMeasureDrawLoad = True

        ' With no selection the dialog falls back to the defaults, and btnOK_Click repeats this
        ' test, so it then creates a new dimension instead of writing into Nothing.
        If IsNewMeasure OrElse mObjectCommon.SelectedMeasureClass Is Nothing Then
            ' The stored enum values serve directly as list positions, so the items added in
            ' InitializeComponent must stay in enum order; SetEnabled compares against MM_Diagonal
            ' the same way.
            ComboType.SelectedIndex = CInt(cPublicVar.m_MeasureType)
            ComboRow.SelectedIndex = CInt(cPublicVar.m_MeasureRow)
            DlgSetColorIndex(ComboLineColor, cPublicVar.m_MeasureLineColorIndex)
            DlgSetLineWeightIndex(ComboLineWeight, cPublicVar.m_MeasureLineWeightIndex)
            DlgSetPenStyle(ComboPenStyle, cPublicVar.m_MeasurePenStyle)
            DlgSetArrowHead(ComboBeginArrow, cPublicVar.m_MeasureBeginArrowHeadStyle)
            DlgSetArrowHead(ComboEndArrow, cPublicVar.m_MeasureEndArrowHeadStyle)
            ComboArrowSize.SelectedIndex = CInt(cPublicVar.m_MeasureArrowHeadSize)
            DlgSetNumber(numRowLength, cPublicVar.m_MeasureRowLength)
            DlgSetNumber(numExtendLength, cPublicVar.m_MeasureExtendLength)
            DlgSetFontNameIndex(ComboFontName, cPublicVar.m_MeasureFontNameIndex)
            DlgSetFontSizeIndex(ComboFontSize, cPublicVar.m_MeasureFontSizeIndex)
            ' Any stored value other than 1 selects index 0, so an unexpected value cannot push
            ' SelectedIndex outside the two-item list.
            ComboFontBold.SelectedIndex = If(cPublicVar.m_MeasureFontBoldIndex = 1, 1, 0)
            DlgSetColorIndex(ComboFontColor, cPublicVar.m_MeasureFontColorIndex)
            DlgSetColorIndex(ComboBackColor, cPublicVar.m_MeasureBackColorIndex)
            chkDrawMeasure.Checked = cPublicVar.m_MeasureFlagDrawMeasure
            DlgSetNumber(numDecimal, cPublicVar.m_MeasureDecimal)
            chkPreFirst.Checked = cPublicVar.m_MeasureFlagAttachPreFirstLineText
            chkPostFirst.Checked = cPublicVar.m_MeasureFlagAttachPostFirstLineText
            chkPreSecond.Checked = cPublicVar.m_MeasureFlagAttachPreSecondLineText
            chkPostSecond.Checked = cPublicVar.m_MeasureFlagAttachPostSecondLineText
            txtPreFirst.Text = cPublicVar.m_MeasurePreFirstLineText
            txtPostFirst.Text = cPublicVar.m_MeasurePostFirstLineText
            txtPreSecond.Text = cPublicVar.m_MeasurePreSecondLineText
            txtPostSecond.Text = cPublicVar.m_MeasurePostSecondLineText
            chkSubLineAngle.Checked = cPublicVar.m_MeasureFlagCheckSubLineAngle
            ' The default sub-line angle is kept in degrees, because btnOK_Click stores the box
            ' value unchanged. cMeasure.SubLineAngle, by contrast, is in radians.
            DlgSetNumber(numSubLineAngle, cPublicVar.m_MeasureSubLineAngle)
            Dim theta As Single = 0
            Try
                ' Reads the owner's last diagonal angle by late binding. If the owner is Nothing
                ' or has no emDiagonalTheta, the exception is swallowed and 0 is used.
                theta = CSng(CObj(Me.Owner).emDiagonalTheta)
            Catch
            End Try
            ' Anything beyond one full turn either way counts as unset. Radians become degrees
            ' here, e.g. 0.5236 (π/6) shows as 30.
            If theta < -Math.PI * 2 Or theta > Math.PI * 2 Then theta = 0
            DlgSetNumber(numDiagonalAngle, theta * 180 / Math.PI)
        Else
            ' A drawn dimension keeps its direction; the rest is edited.
            With mObjectCommon.SelectedMeasureClass
                ComboType.SelectedIndex = CInt(.Type)
                ComboRow.SelectedIndex = CInt(.Row)
                DlgSetColorIndex(ComboLineColor, .LineColorIndex)
                DlgSetLineWeightIndex(ComboLineWeight, .LineWeightIndex)
                DlgSetPenStyle(ComboPenStyle, .PenStyle)
                DlgSetArrowHead(ComboBeginArrow, .BeginArrowHeadStyle)
                DlgSetArrowHead(ComboEndArrow, .EndArrowHeadStyle)
                ComboArrowSize.SelectedIndex = CInt(.ArrowHeadSize)
                DlgSetNumber(numRowLength, .RowLength)
                DlgSetNumber(numExtendLength, .ExtendLength)
                DlgSetFontNameIndex(ComboFontName, .RectFontName)
                ' The object keeps the font size itself while the combo works by list position.
                ' retFontListIndex maps the size to a position here, and retFontSize maps it back
                ' in SetToMeasure. The defaults keep the position directly.
                DlgSetFontSizeIndex(ComboFontSize, cDrawPicture.retFontListIndex(CInt(.RectFontSize)))
                ComboFontBold.SelectedIndex = If(.RectFontBold, 1, 0)
                DlgSetColorIndex(ComboFontColor, .RectFontColorIndex)
                DlgSetColorIndex(ComboBackColor, .BackColorIndex)
                chkDrawMeasure.Checked = .FlagDrawMeasure
                DlgSetNumber(numDecimal, .MeasureDecimal)
                chkPreFirst.Checked = .FlagAttachPreFirstLineText
                chkPostFirst.Checked = .FlagAttachPostFirstLineText
                chkPreSecond.Checked = .FlagAttachPreSecondLineText
                chkPostSecond.Checked = .FlagAttachPostSecondLineText
                txtPreFirst.Text = .PreFirstLineText
                txtPostFirst.Text = .PostFirstLineText
                txtPreSecond.Text = .PreSecondLineText
                txtPostSecond.Text = .PostSecondLineText
                ' cMeasure has no separate tilt flag, so the box is ticked whenever the stored
                ' angle is non-zero. A tilt saved as 0 therefore reloads unticked.
                chkSubLineAngle.Checked = (.SubLineAngle <> 0)
                DlgSetNumber(numSubLineAngle, .SubLineAngle * 180 / Math.PI)
                DlgSetNumber(numDiagonalAngle, .Angle * 180 / Math.PI)
            End With
            ' Once ComboType is disabled, SetEnabled no longer touches numDiagonalAngle, so the
            ' angle stays locked for a drawn dimension.
            ComboType.Enabled = False
            numDiagonalAngle.Enabled = False
        End If
        ' Setting a control to the value it already has raises no change event, so this call
        ' covers every dependent control once more.
        SetEnabled()
    End Sub

    Private Sub SetEnabled()
        ' The angle box is live only for the slanting type, and only while the type can still be
        ' changed.
        If ComboType.Enabled Then numDiagonalAngle.Enabled = (ComboType.SelectedIndex = mMeasureObject.EnumMeasureType.MM_Diagonal)
        numSubLineAngle.Enabled = chkSubLineAngle.Checked
        txtPreFirst.Enabled = chkPreFirst.Checked
        txtPostFirst.Enabled = chkPostFirst.Checked
        txtPreSecond.Enabled = chkPreSecond.Checked
        txtPostSecond.Enabled = chkPostSecond.Checked
    End Sub

    ''' <summary>
    ''' During Load these events fire as values are filled in, so SetEnabled may run several times
    ''' before the final call.
    ''' </summary>
    Private Sub Changed(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboType.SelectedIndexChanged, _
        chkSubLineAngle.CheckedChanged, chkPreFirst.CheckedChanged, chkPostFirst.CheckedChanged, _
        chkPreSecond.CheckedChanged, chkPostSecond.CheckedChanged
        SetEnabled()
    End Sub

    ''' <summary>
    ''' Writes the dialog's values into a dimension object.
    ''' </summary>
    Private Sub SetToMeasure(ByVal m As cMeasure, ByVal FlagNew As Boolean)
        ' Type is written only for a new dimension, matching the locked ComboType of a drawn one.
        ' Every other field is overwritten from the controls.
        With m
            If FlagNew Then .Type = CType(ComboType.SelectedIndex, mMeasureObject.EnumMeasureType)
            .Row = CType(ComboRow.SelectedIndex, mMeasureObject.EnumMeasureRow)
            .LineColorIndex = DlgGetColorIndex(ComboLineColor)
            .LineWeightIndex = ComboLineWeight.SelectedIndex
            .PenStyle = DlgGetPenStyle(ComboPenStyle)
            .BeginArrowHeadStyle = DlgGetArrowHead(ComboBeginArrow)
            .EndArrowHeadStyle = DlgGetArrowHead(ComboEndArrow)
            .ArrowHeadSize = CType(ComboArrowSize.SelectedIndex, mArrowObject.EnumArrowHeadSize)
            .RowLength = CSng(numRowLength.Value)
            .ExtendLength = CSng(numExtendLength.Value)
            .RectFontName = ComboFontName.SelectedIndex
            .RectFontSize = cDrawPicture.retFontSize(ComboFontSize.SelectedIndex)
            .RectFontBold = (ComboFontBold.SelectedIndex = 1)
            .RectFontColorIndex = DlgGetColorIndex(ComboFontColor)
            .BackColorIndex = DlgGetColorIndex(ComboBackColor)
            .FlagDrawMeasure = chkDrawMeasure.Checked
            .MeasureDecimal = CInt(numDecimal.Value)
            .FlagAttachPreFirstLineText = chkPreFirst.Checked
            .FlagAttachPostFirstLineText = chkPostFirst.Checked
            .FlagAttachPreSecondLineText = chkPreSecond.Checked
            .FlagAttachPostSecondLineText = chkPostSecond.Checked
            .PreFirstLineText = txtPreFirst.Text
            .PostFirstLineText = txtPostFirst.Text
            .PreSecondLineText = txtPreSecond.Text
            .PostSecondLineText = txtPostSecond.Text
            ' A ticked box converts degrees to radians, e.g. 30 becomes about 0.5236. Unticked
            ' stores 0, which Load reads back as unticked.
            Dim subAngle As Single = If(chkSubLineAngle.Checked, CSng(numSubLineAngle.Value * Math.PI / 180), 0)
            ' The previous angle is copied before SubLineAngle is replaced. For a new cMeasure
            ' this copies whatever the constructor left there.
            .OldSubLineAngle = .SubLineAngle
            .SubLineAngle = subAngle
        End With
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If IsNewMeasure OrElse mObjectCommon.SelectedMeasureClass Is Nothing Then
            ' The values become the defaults of the next dimension.
            cPublicVar.m_MeasureType = CType(ComboType.SelectedIndex, mMeasureObject.EnumMeasureType)
            cPublicVar.m_MeasureRow = CType(ComboRow.SelectedIndex, mMeasureObject.EnumMeasureRow)
            cPublicVar.m_MeasureLineColorIndex = DlgGetColorIndex(ComboLineColor)
            cPublicVar.m_MeasureLineWeightIndex = ComboLineWeight.SelectedIndex
            cPublicVar.m_MeasurePenStyle = DlgGetPenStyle(ComboPenStyle)
            cPublicVar.m_MeasureBeginArrowHeadStyle = DlgGetArrowHead(ComboBeginArrow)
            cPublicVar.m_MeasureEndArrowHeadStyle = DlgGetArrowHead(ComboEndArrow)
            cPublicVar.m_MeasureArrowHeadSize = CType(ComboArrowSize.SelectedIndex, mArrowObject.EnumArrowHeadSize)
            cPublicVar.m_MeasureRowLength = CSng(numRowLength.Value)
            cPublicVar.m_MeasureExtendLength = CSng(numExtendLength.Value)
            cPublicVar.m_MeasureFontNameIndex = ComboFontName.SelectedIndex
            ' The defaults keep the list position of the font size, not the size itself as
            ' cMeasure does.
            cPublicVar.m_MeasureFontSizeIndex = ComboFontSize.SelectedIndex
            cPublicVar.m_MeasureFontBoldIndex = ComboFontBold.SelectedIndex
            cPublicVar.m_MeasureFontColorIndex = DlgGetColorIndex(ComboFontColor)
            cPublicVar.m_MeasureBackColorIndex = DlgGetColorIndex(ComboBackColor)
            cPublicVar.m_MeasureFlagDrawMeasure = chkDrawMeasure.Checked
            cPublicVar.m_MeasureDecimal = CInt(numDecimal.Value)
            cPublicVar.m_MeasureFlagAttachPreFirstLineText = chkPreFirst.Checked
            cPublicVar.m_MeasureFlagAttachPostFirstLineText = chkPostFirst.Checked
            cPublicVar.m_MeasureFlagAttachPreSecondLineText = chkPreSecond.Checked
            cPublicVar.m_MeasureFlagAttachPostSecondLineText = chkPostSecond.Checked
            cPublicVar.m_MeasurePreFirstLineText = txtPreFirst.Text
            cPublicVar.m_MeasurePostFirstLineText = txtPostFirst.Text
            cPublicVar.m_MeasurePreSecondLineText = txtPreSecond.Text
            cPublicVar.m_MeasurePostSecondLineText = txtPostSecond.Text
            cPublicVar.m_MeasureFlagCheckSubLineAngle = chkSubLineAngle.Checked
            ' Stored in degrees even when the box is unticked, so the last typed angle comes back
            ' next time.
            cPublicVar.m_MeasureSubLineAngle = CSng(numSubLineAngle.Value)

            ' Each OK on this branch makes a fresh cMeasure that replaces any previous
            ' NewMeasureClass.
            mObjectCommon.NewMeasureClass = New cMeasure
            SetToMeasure(mObjectCommon.NewMeasureClass, True)

            ' The owner draws the dimension with these angles (radians): the slant of the
            ' extension lines and, for a slanting dimension, its direction.
            If Me.Owner IsNot Nothing Then
                Dim own As Object = Me.Owner
                ' Taken from the new object, so the owner gets the same radians (0 when unticked)
                ' that SetToMeasure stored.
                own.emSubLineTheta = mObjectCommon.NewMeasureClass.SubLineAngle
                ' For other types emDiagonalTheta is left unchanged, and Load shows that value
                ' next time.
                If ComboType.SelectedIndex = mMeasureObject.EnumMeasureType.MM_Diagonal Then own.emDiagonalTheta = CSng(numDiagonalAngle.Value * Math.PI / 180)
                ' Called only after both angles are set on the owner.
                own.SetMeasureDraw()
            End If
        Else
            ' FlagNew is False, so Type stays as drawn, and the diagonal angle box is never read
            ' for a selected dimension.
            SetToMeasure(mObjectCommon.SelectedMeasureClass, False)
        End If
        ' Set only after every write, so if anything above throws, the Cancel set in Load remains.
        m_ReturnDialog = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        m_ReturnDialog = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub frmMeasureDraw_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        ' FormClosed runs for OK, Cancel and any other way of closing, so the flag set in Load is
        ' cleared on each of them.
        cPublicVar.m_frmMeasureDrawLoad = False
    End Sub

End Class
End Namespace

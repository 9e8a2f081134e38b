' Edits the two analysis condition sets in a working copy, m_Cond, and commits them only on Retry.
' Each time the form becomes visible it reloads both sets from mAutoLevel and selects the one now
' in use. Switching the combo box first saves the on-screen values into the set last shown, then
' displays the other set. Cancel or closing the window leaves mAutoLevel and the settings file
' untouched.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
''' <summary>
''' おまかせ自動レベル補正の解析条件（簡易補正＝条件A、標準補正＝条件B）を変える。
''' 「この条件で解析し直す」で両方の条件を AutoLevelCorrectFile.ini に書き、今の方法の条件を
''' m_LevelCorrectCondition にして Retry、「キャンセル」で Cancel（cDrawPicture.m_ReturnDialog）。
''' </summary>
Friend Class frmAutoLevelCorrectCondition
    Inherits System.Windows.Forms.Form

    Private WithEvents cmbKind As ComboBox
    Private chkLevel As CheckBox
    Private numMinBright As NumericUpDown
    Private numMaxBright As NumericUpDown
    Private numValidMin As NumericUpDown
    Private numValidMax As NumericUpDown
    Private chkGamma As CheckBox
    Private numGammaMax As NumericUpDown
    Private numGammaMin As NumericUpDown
    Private WithEvents btnRetry As Button
    Private WithEvents btnCancel As Button
    ''' <summary>
    ''' Index 0 is condition A (簡易補正) and index 1 is condition B (標準補正), matching the order of the
    ''' combo box items, so SelectedIndex can index this array directly.
    ''' </summary>
    Private m_Cond(1) As mAutoLevel.LevelCorrectCondition
    ''' <summary>
    ''' Index of the set whose values are in the controls; -1 means no set has been shown yet, so
    ''' KeepCondition has nothing to save.
    ''' </summary>
    Private m_Shown As Integer = -1

    Public Sub New()
        Me.Text = "解析条件の変更"
        Dim l0 As New Label() : l0.Text = "補正の方法" : l0.SetBounds(12, 14, 110, 18)
        cmbKind = New ComboBox() : cmbKind.DropDownStyle = ComboBoxStyle.DropDownList : cmbKind.SetBounds(220, 11, 120, 20)
        cmbKind.Items.AddRange(New Object() {"簡易補正", "標準補正"})
        Me.Controls.AddRange(New Control() {l0, cmbKind})
        chkLevel = New CheckBox() : chkLevel.Text = "レベル補正（黒潰れ・白とび）を行う" : chkLevel.SetBounds(12, 42, 320, 22)
        Me.Controls.Add(chkLevel)
        numMinBright = AddNumber("補正しないシャドウの上限", 70, 0, 255)
        numMaxBright = AddNumber("補正しないハイライトの下限", 96, 0, 255)
        numValidMin = AddNumber("有効な明るさの範囲（下限）", 122, 0, 255)
        numValidMax = AddNumber("有効な明るさの範囲（上限）", 148, 0, 255)
        chkGamma = New CheckBox() : chkGamma.Text = "ガンマ補正（中間の明るさ）を行う" : chkGamma.SetBounds(12, 178, 320, 22)
        Me.Controls.Add(chkGamma)
        numGammaMax = AddNumber("ガンマ補正の最大量", 206, 1, 100)
        numGammaMin = AddNumber("ガンマ補正を行う最小量", 232, 0, 100)
        btnRetry = New Button() : btnRetry.Text = "この条件で解析し直す" : btnRetry.SetBounds(114, 270, 140, 26)
        btnCancel = New Button() : btnCancel.Text = "キャンセル" : btnCancel.SetBounds(260, 270, 80, 26)
        Me.Controls.AddRange(New Control() {btnRetry, btnCancel})
        ' Enter runs the Retry handler and Esc runs the Cancel handler, so keyboard use goes
        ' through the same code as the buttons.
        Me.AcceptButton = btnRetry
        Me.CancelButton = btnCancel
        Me.ClientSize = New Size(352, 308)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.CenterParent
    End Sub

    ''' <summary>
    ''' Adds one caption-and-spinner row at height Top. The label is shifted down 2 pixels so its
    ''' text lines up with the spinner. The spinner's range is what Clamp later enforces.
    ''' </summary>
    Private Function AddNumber(ByVal Caption As String, ByVal Top As Integer, ByVal Min As Integer, ByVal Max As Integer) As NumericUpDown
        Dim l As New Label() : l.Text = Caption : l.SetBounds(30, Top + 2, 186, 18)
        Dim n As New NumericUpDown() : n.Minimum = Min : n.Maximum = Max : n.SetBounds(220, Top, 70, 20)
        Me.Controls.AddRange(New Control() {l, n})
        Return n
    End Function

    ''' <summary>
    ''' VisibleChanged also fires when the form hides, so only the showing case reloads state.
    ''' </summary>
    Private Sub frm_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.VisibleChanged
        If Not Me.Visible Then Exit Sub
        ' Cancel is set in advance so that closing with the title-bar button, which runs neither
        ' button handler, still reports Cancel.
        cDrawPicture.m_ReturnDialog = DialogResult.Cancel
        m_Cond(0) = mAutoLevel.m_LevelCorrectConditionA
        m_Cond(1) = mAutoLevel.m_LevelCorrectConditionB
        ' Reset before setting SelectedIndex. The resulting SelectedIndexChanged call then skips
        ' KeepCondition and does not write old control values over the freshly loaded set.
        m_Shown = -1
        cmbKind.SelectedIndex = If(mAutoLevel.m_LevelCorrectConditionAB = mAutoLevel.EnumLevelCorrectConditionAB.MM_A, 0, 1)
    End Sub

    ''' <summary>
    ''' Assigning a NumericUpDown value outside Minimum..Maximum throws, so stored values are forced
    ''' into range first. For example, 300 for a 0–255 spinner becomes 255, and 0 for the 1–100
    ''' gamma maximum becomes 1.
    ''' </summary>
    Private Shared Function Clamp(ByVal v As Double, ByVal n As NumericUpDown) As Decimal
        Return CDec(Math.Max(CDbl(n.Minimum), Math.Min(CDbl(n.Maximum), v)))
    End Function

    Private Sub ShowCondition(ByVal i As Integer)
        With m_Cond(i)
            chkLevel.Checked = .FlagDoAutoLevelCorrect
            numMinBright.Value = Clamp(.MinBrightLevel, numMinBright)
            numMaxBright.Value = Clamp(.MaxBrightLevel, numMaxBright)
            numValidMin.Value = Clamp(.ValidMinBrightness, numValidMin)
            numValidMax.Value = Clamp(.ValidMaxBrightness, numValidMax)
            chkGamma.Checked = .FlagDoGammaCorrect
            numGammaMax.Value = Clamp(.GammaCorrectMaxvalue, numGammaMax)
            numGammaMin.Value = Clamp(.GammaMinCorrectLevel, numGammaMin)
        End With
        m_Shown = i
    End Sub

    ''' <summary>
    ''' Copies the controls back into the shown set. It must run before another set is displayed or
    ''' before committing, or the edits would be lost.
    ''' </summary>
    Private Sub KeepCondition()
        If m_Shown < 0 Then Exit Sub
        With m_Cond(m_Shown)
            .FlagDoAutoLevelCorrect = chkLevel.Checked
            .MinBrightLevel = CInt(numMinBright.Value)
            .MaxBrightLevel = CInt(numMaxBright.Value)
            .ValidMinBrightness = CInt(numValidMin.Value)
            .ValidMaxBrightness = CInt(numValidMax.Value)
            .FlagDoGammaCorrect = chkGamma.Checked
            .GammaCorrectMaxvalue = CSng(numGammaMax.Value)
            .GammaMinCorrectLevel = CInt(numGammaMin.Value)
        End With
    End Sub

    Private Sub cmbKind_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbKind.SelectedIndexChanged
        KeepCondition()
        ShowCondition(cmbKind.SelectedIndex)
    End Sub

    Private Sub btnRetry_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRetry.Click
        KeepCondition()
        ' The range must be strictly increasing. Equal bounds, such as 200 and 200, are rejected
        ' and the dialog stays open.
        If m_Cond(m_Shown).ValidMinBrightness >= m_Cond(m_Shown).ValidMaxBrightness Then
            MessageBox.Show("有効な明るさの範囲が正しくありません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        mAutoLevel.m_LevelCorrectConditionA = m_Cond(0)
        mAutoLevel.m_LevelCorrectConditionB = m_Cond(1)
        If cmbKind.SelectedIndex = 0 Then
            mAutoLevel.m_LevelCorrectConditionAB = mAutoLevel.EnumLevelCorrectConditionAB.MM_A
        Else
            mAutoLevel.m_LevelCorrectConditionAB = mAutoLevel.EnumLevelCorrectConditionAB.MM_B
        End If
        ' The selected set becomes the active condition used for re-analysis.
        mAutoLevel.m_LevelCorrectCondition = m_Cond(cmbKind.SelectedIndex)
        mSettingFileReadAndWrite.WriteAutoLevelCorrectInitialSetting(mSettingFileReadAndWrite.GetAutoLevelCorrectFilePath(), m_Cond(0), m_Cond(1))
        ' The outcome is passed back through this shared field rather than the form's own
        ' DialogResult.
        cDrawPicture.m_ReturnDialog = DialogResult.Retry
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        cDrawPicture.m_ReturnDialog = DialogResult.Cancel
        Me.Close()
    End Sub

End Class
End Namespace

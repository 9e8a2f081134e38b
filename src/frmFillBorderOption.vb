' Builds its controls in code and edits the shared cPublicVar.m_FillBoderOption for the form that
' owns it. Load copies the stored options and position into the controls. The colour buttons keep
' the chosen colours in two fields, and SaveOption copies everything back. Apply saves, then calls
' DrawFillBorder on the owner. Closing also saves, so edits are kept even if Apply was never
' pressed.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
''' <summary>
''' 選択範囲の境界線と塗り潰し（写真の編集画面から開く、モードレス）。境界線を描くか（色・太さ）、
''' 中を塗るか（色、塗り方: 塗り潰し・斜線）を選び、「適用」で開いた画面の DrawFillBorder に渡す。
''' 設定は m_FillBoderOption、位置は m_frmFillBorderOptionLeft/Top に残す。
''' </summary>
Friend Class frmFillBorderOption
    Inherits System.Windows.Forms.Form

    Private WithEvents chkBorder As CheckBox
    Private WithEvents btnBorderColor As Button
    Private cmbBorderWeight As ComboBox
    Private WithEvents chkFill As CheckBox
    Private WithEvents btnFillColor As Button
    Private cmbFillStyle As ComboBox
    Private WithEvents btnApply As Button
    Private WithEvents btnClose As Button
    ''' <summary>
    ''' Colours are kept as integers, which cAlbum2.ToColor and FromColor convert; each button's
    ''' BackColor only displays them.
    ''' </summary>
    Private m_BorderColor As Integer
    Private m_FillColor As Integer

    ''' <summary>
    ''' 開いた画面（遅延バインディングで使う）。
    ''' </summary>
    Private ReadOnly Property OwnerForm() As Object
        Get
            ' Typed as Object so that, with Option Strict Off, the DrawFillBorder call compiles
            ' and is resolved at run time on whichever form is the owner.
            Return Me.Owner
        End Get
    End Property

    Public Sub New()
        Me.Text = "境界線と塗り潰し"
        Me.FormBorderStyle = FormBorderStyle.FixedToolWindow
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.Manual

        chkBorder = New CheckBox() : chkBorder.Text = "境界線を描く" : chkBorder.SetBounds(12, 12, 120, 22)
        btnBorderColor = New Button() : btnBorderColor.Text = "線の色" : btnBorderColor.SetBounds(140, 10, 80, 24)
        cmbBorderWeight = New ComboBox() : cmbBorderWeight.DropDownStyle = ComboBoxStyle.DropDownList : cmbBorderWeight.SetBounds(226, 12, 90, 20)
        ' The ten entries line up with indexes 0 to 9 of mObjectDraw.retLineWeight, so the stored
        ' BorderLineWeightIndex maps straight back to a weight.
        For i As Integer = 0 To 9
            cmbBorderWeight.Items.Add(mObjectDraw.retLineWeight(i).ToString("0.00") & "pt")
        Next
        chkFill = New CheckBox() : chkFill.Text = "塗り潰す" : chkFill.SetBounds(12, 44, 120, 22)
        btnFillColor = New Button() : btnFillColor.Text = "塗る色" : btnFillColor.SetBounds(140, 42, 80, 24)
        cmbFillStyle = New ComboBox() : cmbFillStyle.DropDownStyle = ComboBoxStyle.DropDownList : cmbFillStyle.SetBounds(226, 44, 90, 20)
        cmbFillStyle.Items.AddRange(New Object() {"塗り潰し", "斜線"})
        btnApply = New Button() : btnApply.Text = "適用" : btnApply.SetBounds(150, 80, 80, 26)
        btnClose = New Button() : btnClose.Text = "閉じる" : btnClose.SetBounds(236, 80, 80, 26)
        Me.Controls.AddRange(New Control() {chkBorder, btnBorderColor, cmbBorderWeight, chkFill, btnFillColor, cmbFillStyle, btnApply, btnClose})
        Me.CancelButton = btnClose
        Me.ClientSize = New Size(328, 118)
    End Sub

    Private Sub frmFillBorderOption_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        With cPublicVar.m_FillBoderOption
            chkBorder.Checked = .FlagDrawBorder
            m_BorderColor = .BorederLineColor
            ' An out-of-range stored index is clamped: 12 selects 9 and -1 selects 0, so one
            ' weight is always selected.
            cmbBorderWeight.SelectedIndex = Math.Max(0, Math.Min(9, .BorderLineWeightIndex))
            chkFill.Checked = .FlagFill
            m_FillColor = .FillColor
            ' Any style other than MM_HATCH shows as the first entry.
            cmbFillStyle.SelectedIndex = If(.FillStyle = cPublicVar.EnumFillStyle.MM_HATCH, 1, 0)
        End With
        btnBorderColor.BackColor = cAlbum2.ToColor(m_BorderColor)
        btnFillColor.BackColor = cAlbum2.ToColor(m_FillColor)
        ' 前に置いた位置（画面の外なら開いた画面の中央）
        Dim l As Integer = cPublicVar.m_frmFillBorderOptionLeft
        Dim t As Integer = cPublicVar.m_frmFillBorderOptionTop
        ' If the saved point lies in no screen's working area, the window is centred on its owner.
        ' An owner at (100, 100) sized 800×600 with a 300×150 window gives (350, 325). With no
        ' owner, the saved point is used as it is.
        If Not Screen.AllScreens.Any(Function(s) s.WorkingArea.Contains(l, t)) AndAlso Owner IsNot Nothing Then
            l = Owner.Left + (Owner.Width - Me.Width) \ 2
            t = Owner.Top + (Owner.Height - Me.Height) \ 2
        End If
        Me.Location = New Point(l, t)
    End Sub

    Private Function PickColor(ByVal Current As Integer) As Integer
        Using dlg As New ColorDialog()
            dlg.Color = cAlbum2.ToColor(Current)
            ' A cancelled dialog returns the colour passed in, so callers can assign the result
            ' without checking.
            If dlg.ShowDialog(Me) = DialogResult.OK Then Return cAlbum2.FromColor(dlg.Color)
        End Using
        Return Current
    End Function

    Private Sub btnBorderColor_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnBorderColor.Click
        m_BorderColor = PickColor(m_BorderColor)
        btnBorderColor.BackColor = cAlbum2.ToColor(m_BorderColor)
    End Sub

    Private Sub btnFillColor_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnFillColor.Click
        m_FillColor = PickColor(m_FillColor)
        btnFillColor.BackColor = cAlbum2.ToColor(m_FillColor)
    End Sub

    Private Sub SaveOption()
        With cPublicVar.m_FillBoderOption
            .FlagDrawBorder = chkBorder.Checked
            .BorederLineColor = m_BorderColor
            .BorderLineWeightIndex = cmbBorderWeight.SelectedIndex
            .FlagFill = chkFill.Checked
            .FillColor = m_FillColor
            ' Index 1 gives MM_HATCH, and anything else, including -1, gives MM_SOLID; HATCHStyle
            ' follows the same index.
            .FillStyle = If(cmbFillStyle.SelectedIndex = 1, cPublicVar.EnumFillStyle.MM_HATCH, cPublicVar.EnumFillStyle.MM_SOLID)
            .HATCHStyle = If(cmbFillStyle.SelectedIndex = 1, 3, 0)
        End With
    End Sub

    Private Sub btnApply_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnApply.Click
        SaveOption()
        ' The options are saved first, so the shared value handed to the owner holds the current
        ' choices; with no owner, Apply only saves.
        If Owner IsNot Nothing Then OwnerForm.DrawFillBorder(cPublicVar.m_FillBoderOption)
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub frmFillBorderOption_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        ' This runs on every way of closing, including Escape through CancelButton and the title
        ' bar, so unapplied edits are stored along with the position.
        SaveOption()
        cPublicVar.m_frmFillBorderOptionLeft = Me.Left
        cPublicVar.m_frmFillBorderOptionTop = Me.Top
    End Sub

End Class
End Namespace

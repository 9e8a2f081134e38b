' Dialog that edits two shared settings: whether album backup runs, and the index of the chosen
' backup interval. It reads them from m_FlagDoAlbumBackUp and m_BackUpIntervalIndex on load and
' writes them back only when OK is clicked. Load fills the controls and Shown sets FlagFormShown;
' only after that do the radio-button handlers toggle the interval combo and its label. Each way
' out calls cAlbum1.DoOpacity before the form closes.
Namespace FreePhotomasterPro.NET
Public Class frmSetBackUp
    ''' <summary>
    ''' False from Load until Shown, so the CheckedChanged handlers ignore the Checked changes that
    ''' Load makes itself.
    ''' </summary>
    Private FlagFormShown As Boolean

    Private Sub GroupBox1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles GroupBox1.Paint
        Call cAlbum1.GroupBoxDraw3DStyle(GroupBox1, e.Graphics)
    End Sub

    Private Sub frmSetBackUp_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        'フォーム透過
        Call cAlbum1.DoOpacity(Me)

    End Sub


    Private Sub frmSetBackUp_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Opacity = 100
        FlagFormShown = False

        ' Checking a radio button here fires its CheckedChanged, but FlagFormShown is still False,
        ' so enablement is set directly below from the same flag.
        If m_FlagDoAlbumBackUp = True Then
            OptDoBackUp.Checked = True
        Else
            OptNotDoBackUp.Checked = True
        End If
        ComboInterval.Enabled = m_FlagDoAlbumBackUp
        Label1.Enabled = m_FlagDoAlbumBackUp

        With Me.ComboInterval
            .Items.Clear()
            .BeginUpdate()

            .Items.Add("2")
            .Items.Add("3")
            .Items.Add("5")
            .Items.Add("8")

            .Items.Add("10")
            .Items.Add("15")
            .Items.Add("20")
            .Items.Add("25")
            .Items.Add("30")
            .Items.Add("40")
            .Items.Add("50")

            .Items.Add("60")
            .Items.Add("90")
            .Items.Add("120")
            .Items.Add("180")

            ' The stored value is a position in this list, not minutes: index 0 is "2" and index
            ' 14 is "180". It must lie in -1..14, or setting SelectedIndex throws.
            .SelectedIndex = m_BackUpIntervalIndex

            .EndUpdate()

        End With

    End Sub


    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        'フォーム透過
        Call cAlbum1.DoOpacity(Me)
        Me.Close()
    End Sub


    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        'フォーム透過
        Call cAlbum1.DoOpacity(Me)

        If OptDoBackUp.Checked = True Then
            m_FlagDoAlbumBackUp = True
        Else
            m_FlagDoAlbumBackUp = False
        End If

        ' Only OK writes back, so Cancel and closing from the title bar leave both shared values
        ' unchanged.
        m_BackUpIntervalIndex = ComboInterval.SelectedIndex

        Me.Close()

    End Sub


    Private Sub OptDoBackUp_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptDoBackUp.CheckedChanged
        If FlagFormShown = False Then Exit Sub
        If CType(sender, RadioButton).Checked = True Then
            ComboInterval.Enabled = True
            Label1.Enabled = True
        Else
            ComboInterval.Enabled = False
            Label1.Enabled = False
        End If
    End Sub

    Private Sub OptNotDoBackUp_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptNotDoBackUp.CheckedChanged
        If FlagFormShown = False Then Exit Sub
        ' A switch fires both handlers, one for the button being cleared and one for the button
        ' being checked, and each sets the same enablement, so the result does not depend on their
        ' order.
        If CType(sender, RadioButton).Checked = True Then
            ComboInterval.Enabled = False
            Label1.Enabled = False
        Else
            ComboInterval.Enabled = True
            Label1.Enabled = True
        End If
    End Sub

    Private Sub frmSetBackUp_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown

        Me.Refresh()
        FlagFormShown = True

    End Sub

    Private Sub ComboInterval_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboInterval.SelectedIndexChanged
        ' Moves focus to the OK button once an interval is picked.
        btnOK.Select()
    End Sub
End Class
End Namespace

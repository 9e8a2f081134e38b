' Event handlers for the layout-editing form: they close the color panel whenever a combo box
' opens, enable or disable a group of controls from a check box, open a format dialog, paint the
' OK and Cancel buttons, and detach the handlers of the runtime color labels and option buttons.
' FlagPanelColorShow and PanelColor.Visible are set together, so the flag always says whether the
' panel is shown. FlagCheck is checked by the check-box handler, which ignores Checked changes
' while it is True. ControlHandlerDispose unhooks controls that are indexed arrays, so the arrays
' must already be filled when it runs.
Option Strict Off
Option Explicit On

Imports CustomTabControl
Imports FreePhotomasterPro.NET

Namespace FreePhotomasterPro.NET
Partial Public Class LayoutEdit
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The WithEvents declarations allow methods to bind to these controls through Handles clauses.
    ''' </summary>
    Public WithEvents Label59 As System.Windows.Forms.Label
    Public WithEvents ComboHeaderLogoAlignV As System.Windows.Forms.ComboBox
    Public WithEvents Label12 As System.Windows.Forms.Label
    Public WithEvents ComboHeaderLogoAlignH As System.Windows.Forms.ComboBox
    Public WithEvents Label11 As System.Windows.Forms.Label
    Public WithEvents lblHeaderLogoRegged As System.Windows.Forms.Label
    Public WithEvents Label73 As System.Windows.Forms.Label
    Public WithEvents Label74 As System.Windows.Forms.Label
    Public WithEvents ComboFooterLogoHeight As System.Windows.Forms.ComboBox
    Public WithEvents Label75 As System.Windows.Forms.Label
    Public WithEvents ComboFooterLogoAlignV As System.Windows.Forms.ComboBox
    Public WithEvents Label76 As System.Windows.Forms.Label
    Public WithEvents ComboFooterLogoAlignH As System.Windows.Forms.ComboBox
    Public WithEvents Label77 As System.Windows.Forms.Label
    Public WithEvents lblFooterLogoRegged As System.Windows.Forms.Label
    Public WithEvents Label71 As System.Windows.Forms.Label
    Public WithEvents Label72 As System.Windows.Forms.Label
    Public WithEvents GroupBoxPTV As System.Windows.Forms.GroupBox
    Public WithEvents TextPTV As System.Windows.Forms.TextBox
    Public WithEvents Label78 As System.Windows.Forms.Label
    Public WithEvents Label79 As System.Windows.Forms.Label
    Public WithEvents GroupTCV As System.Windows.Forms.GroupBox
    Public WithEvents TextTCV As System.Windows.Forms.TextBox
    Public WithEvents Label80 As System.Windows.Forms.Label
    Public WithEvents Label81 As System.Windows.Forms.Label

    'ユーザーコントロール　ハンドラ削除
    Private Sub ControlHandlerDispose()
        'ユーザーコントロール　ハンドラ削除
        For ii As Integer = 0 To 4
            ' The labels are laid out as 5 rows of 8, so index ii * 8 + j covers 0 to 39; for
            ' example, ii = 2 and j = 3 gives 19.
            For j As Integer = 0 To 7
                ' The handler is removed before Dispose so that a disposed label does not still
                ' refer to this form through LabelColor_Click.
                RemoveHandler LabelColor(ii * 8 + j).Click, AddressOf LabelColor_Click
                'ユーザーコントロール解放
                If LabelColor(ii * 8 + j) IsNot Nothing Then
                    LabelColor(ii * 8 + j).Dispose()
                End If
            Next
        Next
        'ユーザーコントロール　ハンドラ削除
        RemoveHandler Option1(0).CheckedChanged, AddressOf Option1_CheckedChanged
        ' The four option buttons, indices 0 to 3, share one CheckedChanged handler, so each must
        ' be detached separately.
        RemoveHandler Option1(1).CheckedChanged, AddressOf Option1_CheckedChanged
        RemoveHandler Option1(2).CheckedChanged, AddressOf Option1_CheckedChanged
        RemoveHandler Option1(3).CheckedChanged, AddressOf Option1_CheckedChanged
    End Sub

    ''' <summary>
    ''' Drawing is passed to cAlbum1 together with the button and its Graphics. The cast cannot fail
    ''' because this handler is bound only to btnOK.
    ''' </summary>
    Private Sub btnOK_Paint(sender As Object, e As PaintEventArgs) Handles btnOK.Paint
        cAlbum1.btnOKDrawIcon(CType(sender, Button), e.Graphics)
    End Sub

    ''' <summary>
    ''' This mirrors btnOK_Paint and draws the cancel icon through the same cAlbum1 helper.
    ''' </summary>
    Private Sub btnCancel_Paint(sender As Object, e As PaintEventArgs) Handles btnCancel.Paint
        cAlbum1.btnCancelDrawIcon(CType(sender, Button), e.Graphics)
    End Sub

    ''' <summary>
    ''' When any combo box opens its list, the color panel is hidden so that it does not overlap the
    ''' drop-down. The flag is cleared at the same time so that it keeps matching
    ''' PanelColor.Visible. Every DropDown handler below follows this same pattern.
    ''' </summary>
    Private Sub CAlignH_DropDown(sender As Object, e As EventArgs) Handles CAlignH.DropDown
        If FlagPanelColorShow = True Then
            'パネル　非表示
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub

    Private Sub CAlignV_DropDown(sender As Object, e As EventArgs) Handles CAlignV.DropDown
        If FlagPanelColorShow = True Then
            'パネル　非表示
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub

    Private Sub CFontBold_DropDown(sender As Object, e As EventArgs) Handles CFontBold.DropDown
        If FlagPanelColorShow = True Then
            'パネル　非表示
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub

    ''' <summary>
    ''' The color combo boxes also close the panel, so a combo color choice and a PanelColor choice
    ''' are never open at the same moment.
    ''' </summary>
    Private Sub CFontColor_Dropdown(sender As Object, e As EventArgs) Handles CFontColor.DropDown
        If FlagPanelColorShow = True Then
            'パネル　非表示
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub

    Private Sub CFontName_DropDown(sender As Object, e As EventArgs) Handles CFontName.DropDown
        If FlagPanelColorShow = True Then
            'パネル　非表示
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub

    Private Sub CFontSize_DropDown(sender As Object, e As EventArgs) Handles CFontSize.DropDown
        If FlagPanelColorShow = True Then
            'パネル　非表示
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub

    ''' <summary>
    ''' When FlagCheck is True the handler returns at once, so Checked can be set from code without
    ''' changing the Enabled state of the dependent controls.
    ''' </summary>
    Private Sub chkYohaku_CheckedChanged(sender As Object, e As EventArgs) Handles chkYohaku.CheckedChanged
        If FlagCheck = True Then Exit Sub
        ' All five dependent controls take the same Enabled value as Checked. For example,
        ' clearing the box disables Frame40, both P font combos, Label68 and Label70.
        If chkYohaku.Checked = True Then
            Frame40.Enabled = True
            PFontName.Enabled = True
            PFontSize.Enabled = True
            Label68.Enabled = True
            Label70.Enabled = True
        Else
            Frame40.Enabled = False
            PFontName.Enabled = False
            PFontSize.Enabled = False
            Label68.Enabled = False
            Label70.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' One handler serves both format buttons, so they behave the same way.
    ''' </summary>
    Private Sub cmdPicInfoFormat_Click(sender As Object, e As EventArgs) Handles btnPicInfoFormat1.Click, btnPicInfoFormat2.Click
        ' The calling form is recorded in the shared setting before the dialog opens. ShowDialog
        ' is modal and does not return until the dialog closes, so this value must be set before
        ' the call.
        cPublicVar.m_FlagSettingDialog = cPublicVar.EnumSettingDialogFrom.mm_FromLayoutEdit
        Call My.Forms.frmPicInfoFormat.ShowDialog()
    End Sub

    ''' <summary>
    ''' The style combo boxes close the color panel in the same way as the font combo boxes.
    ''' </summary>
    Private Sub CStyle1_DropDown(sender As Object, e As EventArgs) Handles CStyle1.DropDown
        If FlagPanelColorShow = True Then
            'パネル　非表示
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub

    Private Sub CStyle2_DropDown(sender As Object, e As EventArgs) Handles CStyle2.DropDown
        If FlagPanelColorShow = True Then
            'パネル　非表示
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub

    Private Sub CStyleColor_Dropdown(sender As Object, e As EventArgs) Handles CStyleColor.DropDown
        If FlagPanelColorShow = True Then
            'パネル　非表示
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub

    Private Sub CULine_DropDown(sender As Object, e As EventArgs) Handles CULine.DropDown
        If FlagPanelColorShow = True Then
            'パネル　非表示
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub

    ''' <summary>
    ''' The F-prefixed combo boxes repeat the C-prefixed handlers above, so opening any of them also
    ''' hides the color panel.
    ''' </summary>
    Private Sub FAlignH_DropDown(sender As Object, e As EventArgs) Handles FAlignH.DropDown
        If FlagPanelColorShow = True Then
            'パネル　非表示
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub

    Private Sub FAlignV_DropDown(sender As Object, e As EventArgs) Handles FAlignV.DropDown
        If FlagPanelColorShow = True Then
            'パネル　非表示
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub

    Private Sub FFontBold_DropDown(sender As Object, e As EventArgs) Handles FFontBold.DropDown
        If FlagPanelColorShow = True Then
            'パネル　非表示
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub

    Private Sub FFontColor_Dropdown(sender As Object, e As EventArgs) Handles FFontColor.DropDown
        If FlagPanelColorShow = True Then
            'パネル　非表示
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub

    Private Sub FFontName_DropDown(sender As Object, e As EventArgs) Handles FFontName.DropDown
        If FlagPanelColorShow = True Then
            'パネル　非表示
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub

    ''' <summary>
    ''' This is the last of the drop-down handlers. Because the state is checked before it is
    ''' cleared, opening a list while the panel is already hidden changes nothing.
    ''' </summary>
    Private Sub FFontSize_DropDown(sender As Object, e As EventArgs) Handles FFontSize.DropDown
        If FlagPanelColorShow = True Then
            'パネル　非表示
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub
End Class
End Namespace

' Partial form class holding the controls for formatting an object: orientation pictures, pole
' colour, width, weight and interval lists, an angle box, a brush panel and a lock-aspect-ratio
' check box. FlagfrmShown gates the check-box handler, so FlagLockAspectRatio follows the check
' box only after that flag is set. Cancel hides the brush panel, clears its flag, records a Cancel
' result, calls the blend-cancel routine and then closes.
Imports Microsoft.VisualBasic
Imports System
Imports System.Windows.Forms

Namespace FreePhotomasterPro.NET
Partial Public Class frmObjectFormat
    Inherits System.Windows.Forms.Form

    Public WithEvents FrameOrientation As System.Windows.Forms.GroupBox
    Friend WithEvents PicDownward As System.Windows.Forms.PictureBox
    Friend WithEvents PicUpward As System.Windows.Forms.PictureBox
    Friend WithEvents PicVert As System.Windows.Forms.PictureBox
    Friend WithEvents PicHorz As System.Windows.Forms.PictureBox
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents ObjPoleLineColor As FreePhotomasterPro.NET.ComboBoxEx
    Public WithEvents Label79 As System.Windows.Forms.Label
    Public WithEvents Label40 As System.Windows.Forms.Label
    Public WithEvents ObjPoleWidth As System.Windows.Forms.ComboBox
    Public WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents PanelPoleLineColor As System.Windows.Forms.Panel
    Friend WithEvents FramePole As System.Windows.Forms.GroupBox
    Friend WithEvents ObjPoleBackColor As FreePhotomasterPro.NET.ComboBoxEx
    Friend WithEvents ObjPoleForeColor As FreePhotomasterPro.NET.ComboBoxEx
    Friend WithEvents PanelPoleForeColor As System.Windows.Forms.Panel
    Friend WithEvents PanelPoleBackColor As System.Windows.Forms.Panel
    Public WithEvents Label77 As System.Windows.Forms.Label
    Public WithEvents Label78 As System.Windows.Forms.Label
    Public WithEvents ObjPoleLineWeight As System.Windows.Forms.ComboBox
    Public WithEvents Label80 As System.Windows.Forms.Label
    Public WithEvents Label81 As System.Windows.Forms.Label
    Friend WithEvents ImageListPoleWidth As System.Windows.Forms.ImageList
    Friend WithEvents ObjPoleInterval As System.Windows.Forms.ComboBox
    Public WithEvents lblDo As System.Windows.Forms.Label
    Public WithEvents txtAngle As System.Windows.Forms.TextBox
    Public WithEvents lblRotate As System.Windows.Forms.Label
    Public WithEvents chkSameWidthHeight As System.Windows.Forms.CheckBox
    Public WithEvents Label83 As System.Windows.Forms.Label
    Friend WithEvents Label82 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents TrackBar1 As System.Windows.Forms.TrackBar
    Public WithEvents PanelBrush As System.Windows.Forms.Panel
    Public WithEvents chkLockAspectRatio As System.Windows.Forms.CheckBox

    ''' <summary>
    ''' Tracks whether PanelBrush is meant to be showing; Cancel clears it together with hiding the
    ''' panel so the two stay in step.
    ''' </summary>
    Dim FlagPanelBrushShow As Boolean

    ''' <summary>
    ''' Mirrors chkLockAspectRatio, but only for changes made after FlagfrmShown becomes True.
    ''' </summary>
    Dim FlagLockAspectRatio As Boolean
    ''' <summary>
    ''' While False, check-state changes are ignored, so FlagLockAspectRatio keeps whatever value it
    ''' already held.
    ''' </summary>
    Dim FlagfrmShown As Boolean


    Private Sub chkLockAspectRatio_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkLockAspectRatio.CheckStateChanged
        If FlagfrmShown = False Then Exit Sub
        ' CheckState converts to Boolean: Unchecked (0) gives False, while Checked (1) and
        ' Indeterminate (2) both give True.
        If chkLockAspectRatio.CheckState Then
            FlagLockAspectRatio = True
        Else
            FlagLockAspectRatio = False
        End If


    End Sub


    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        DoOpacity(Me)
        PanelBrush.Visible = False
        FlagPanelBrushShow = False

        ' The result is stored before Me.Close, so it is already set when the close begins.
        m_ReturnDialog = Windows.Forms.DialogResult.Cancel
        CancelAlphaBlendSelectedObjectAttri()

        ' Closing comes last, after the panel, flag and return value have all been reset.
        Me.Close()
    End Sub

End Class
End Namespace

Namespace FreePhotomasterPro.NET
Partial Public Class LayoutEdit
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer

    ''' <summary>
    ''' Array bounds are upper indices, so Option1 holds 4 buttons, LabelColor 40 labels and FlagTab
    ''' 5 flags.
    ''' </summary>
    Private Option1(3) As RadioButton
    Private LabelColor(39) As Label
    Private FlagTab(4) As Boolean
    Private SelectedLabelColorRect As Rectangle = Rectangle.Empty

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Skipped when called from the finalizer.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

End Class
End Namespace

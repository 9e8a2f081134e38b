' Partial Windows Forms class that holds the designer-managed Dispose override, the form's control
' fields and private state for editing a background-board style. Dispose releases the designer's
' component container before handing off to the base form.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmBKStyleEdit
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Try/Finally makes sure the base form's Dispose still runs even if disposing the
        ' component container throws.
        Try
            ' The container is only disposed on an explicit Dispose call (disposing True), not
            ' when called from the finalizer, and only if the designer created one.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods with Handles clauses receive these controls' events, and assigning a
    ''' new control to a field rewires those handlers to it.
    ''' </summary>
    Friend WithEvents PanelBKLineColor As System.Windows.Forms.Panel
    Friend WithEvents ComboBKLineColor As FreePhotomasterPro.NET.ComboBoxEx
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents ComboInnerLineWeight As System.Windows.Forms.ComboBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents ComboOuterLineWeight As System.Windows.Forms.ComboBox
    Friend WithEvents CheckAddShade As System.Windows.Forms.CheckBox
    Friend WithEvents ComboShadeLocation As System.Windows.Forms.ComboBox
    Friend WithEvents ComboItemFontBold As System.Windows.Forms.ComboBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents ComboItemFontName As System.Windows.Forms.ComboBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents PanelItemFontColor As System.Windows.Forms.Panel
    Friend WithEvents ComboItemFontColor As FreePhotomasterPro.NET.ComboBoxEx
    Friend WithEvents PanelContentFontColor As System.Windows.Forms.Panel
    Friend WithEvents ComboContentFontBold As System.Windows.Forms.ComboBox
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents ComboContentFontName As System.Windows.Forms.ComboBox
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents ComboContentFontColor As FreePhotomasterPro.NET.ComboBoxEx
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents ImageListLineWeight As System.Windows.Forms.ImageList
    Friend WithEvents btnItemList As System.Windows.Forms.Button
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label

    Private emBKBoardStyleInfo As mBKBoard.BKBoardStyleInfo
    Private emBKBoardStyleIndex As Integer
    Public emRowItemList() As String
    ''' <summary>
    ''' VB array declarations give the upper bound, so each of these three arrays has seven ComboBox
    ''' slots, indices 0 to 6.
    ''' </summary>
    Private ComboStyle(6) As ComboBox
    Private ComboItem1(6) As ComboBox
    Private ComboItem2(6) As ComboBox
    Private emBKBoardObject As cBKBoard

    Private FlagCombo As Boolean
    Private FlagText As Boolean
    Private FlagFormShown As Boolean
    Private FlagCheck As Boolean
    ''' <summary>
    ''' Forty-two label slots, indices 0 through 41.
    ''' </summary>
    Private lblBrush(41) As Label
    ''' <summary>
    ''' Starts as Rectangle.Empty, with zero location and size, until a value is assigned.
    ''' </summary>
    Private SelectedLabelColorRect As Rectangle = Rectangle.Empty
    Private BrushSelect As EnumBrushSelect
    Private FlagPanelBrushShow As Boolean
    ''' <summary>
    ''' InitializeComponent must run first so the designer controls exist before any later setup
    ''' touches them.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    ''' <summary>
    ''' Twelve Integer entries, indices 0 through 11.
    ''' </summary>
    Private hBitmap(11) As Integer
    Private FlagPaint As Boolean
    Private Const AdjustValue As Integer = 40
    Private Const PenSelectedColor As Integer = 8421631
End Class
End Namespace

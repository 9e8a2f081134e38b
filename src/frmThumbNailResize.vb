' Declares the controls and state of a Windows Forms dialog whose inputs group into numbered
' width, height, size-ratio, quality and file-size settings, alongside folder, save-path and count
' labels. The constructor builds the controls through InitializeComponent, and Dispose releases
' the designer's component container before the base form tears down. The remaining fields hold
' flags, file lists, totals and a folder-browse callback delegate for the form's other members to
' share.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmThumbNailResize
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Only an explicit Dispose call (disposing True) releases the container; the finalizer
        ' path skips it, and a form with no components leaves it Nothing.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Runs in every case, so the base form's own resources are released even when the
        ' container is Nothing.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handler methods attach to these controls through Handles clauses; the 0 and
    ''' 1 suffixes separate two parallel sets of size inputs.
    ''' </summary>
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents PanelWaiting As System.Windows.Forms.Panel
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents CheckResizeOverDisable As System.Windows.Forms.CheckBox
    Friend WithEvents CheckPanoramaResizeOverDisable As System.Windows.Forms.CheckBox
    Friend WithEvents lblSavePath As System.Windows.Forms.Label
    Friend WithEvents CheckTimeStampOn As System.Windows.Forms.CheckBox
    Friend WithEvents lblTotalPicNum As System.Windows.Forms.Label
    Friend WithEvents lblSearchFolderPath As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnHelp As System.Windows.Forms.Button
    Friend WithEvents btnExclude As System.Windows.Forms.Button
    Friend WithEvents lblExcludeFolderNum As System.Windows.Forms.Label
    Friend WithEvents lblTargetFolderNum As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents txtHeight0 As System.Windows.Forms.TextBox
    Friend WithEvents txtWidth0 As System.Windows.Forms.TextBox
    Friend WithEvents ComboSizeRatio0 As System.Windows.Forms.ComboBox
    Friend WithEvents txtSaveFileSize1 As System.Windows.Forms.TextBox
    Friend WithEvents ComboSaveQuality1 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboSizeRatio1 As System.Windows.Forms.ComboBox
    Friend WithEvents txtHeight1 As System.Windows.Forms.TextBox
    Friend WithEvents txtWidth1 As System.Windows.Forms.TextBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label

    Private _tabPageManager As TabPageManager
    ''' <summary>
    ''' All flags start False and so read as not yet shown, not busy and unchecked until set.
    ''' </summary>
    Dim FlagFormShown As Boolean = False
    Dim FlagTab As Boolean = False
    Dim FlagTab1Checked As Boolean = False
    Public m_TotalFileSize As Single

    Dim emFiles() As String
    Dim FlagCheck As Boolean = False

    ''' <summary>
    ''' Holding the delegate in a field keeps that instance alive as long as the form.
    ''' </summary>
    Private newProcAddr As cAPIFunctions.VBSHBrowseCallbackProcDelegate

    Dim emVirtualSavePath As String
    Dim emintCount As Integer
    ''' <summary>
    ''' Sizes and totals are Single, so large sums keep only about seven significant digits.
    ''' </summary>
    Dim emMaxFileSize As Single
    Dim emMinFileSize As Single
    Dim emTotalFileSize As Single
    Dim emTotalFolderNum As Integer

    Dim FlagBusy As Boolean

    Public Sub New()
        InitializeComponent()
    End Sub

End Class
End Namespace

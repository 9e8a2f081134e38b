' Declares the designer half of a Windows Forms form: its control references, the state fields and
' text constants that the rest of the class works with, and the form's construction and disposal.
' The constructor must call InitializeComponent before any control field is used, because these
' fields start as Nothing. Dispose releases the components container and then always passes
' disposal on to the base form.
Imports System.ComponentModel

Namespace FreePhotomasterPro.NET
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmThumbNailRename
    Inherits System.Windows.Forms.Form

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declaring the controls WithEvents lets methods elsewhere in the class attach to their events
    ''' with Handles clauses. Assigning a different control to one of these fields moves those
    ''' handlers to the new control.
    ''' </summary>
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents ComboSeriesNumDigit As ComboBox
    Friend WithEvents ComboSeriesFirstNo As ComboBox
    Friend WithEvents Label4 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents txtSeriesNumString As TextBox
    Friend WithEvents ComboSeriesNumFormat As ComboBox
    Friend WithEvents OptAddString As RadioButton
    Friend WithEvents OptDate As RadioButton
    Friend WithEvents OptSeriesNum As RadioButton
    Friend WithEvents TabPage2 As TabPage
    Friend WithEvents GroupBox9 As GroupBox
    Friend WithEvents btnNow As Button
    Friend WithEvents ComboSecond As ComboBox
    Friend WithEvents Label18 As Label
    Friend WithEvents ComboMinute As ComboBox
    Friend WithEvents Label17 As Label
    Friend WithEvents ComboHour As ComboBox
    Friend WithEvents ComboDay As ComboBox
    Friend WithEvents Label16 As Label
    Friend WithEvents ComboMonth As ComboBox
    Friend WithEvents Label15 As Label
    Friend WithEvents ComboYear As ComboBox
    Friend WithEvents Label14 As Label
    Friend WithEvents Label13 As Label
    Friend WithEvents OptTimeStamp As RadioButton
    Friend WithEvents GroupBox8 As GroupBox
    Friend WithEvents OptHankakuToZenkaku As RadioButton
    Friend WithEvents OptZenkakuToHankaku As RadioButton
    Friend WithEvents OptAlphabetToHankaku As RadioButton
    Friend WithEvents OptNumToHankaku As RadioButton
    Friend WithEvents OptZenkakuHankaku As RadioButton
    Friend WithEvents GroupBox7 As GroupBox
    Friend WithEvents ComboDeleteLength As ComboBox
    Friend WithEvents ComboDeleteOption As ComboBox
    Friend WithEvents Label11 As Label
    Friend WithEvents Label12 As Label
    Friend WithEvents OptDelete As RadioButton
    Friend WithEvents GroupBox6 As GroupBox
    Friend WithEvents txtReplaceString As TextBox
    Friend WithEvents Label9 As Label
    Friend WithEvents Label10 As Label
    Friend WithEvents txtSearchString As TextBox
    Friend WithEvents OptReplace As RadioButton
    Friend WithEvents btnAction As Button
    Friend WithEvents btnClose As Button
    Friend WithEvents btnReadReg As Button
    Friend WithEvents Label20 As Label

    Private emReNameInfo As ReNameInfo

    ''' <summary>
    ''' These Public fields can be read and set by other classes, unlike the Private state around
    ''' them.
    ''' </summary>
    Public emActionKind As EnumActionKind
    Private AlreadyExistsFileName() As String
    Public RenameFailFileName(,) As String

    Private emSelectedIndexArray() As Integer

    Public UndoRedoFileName(,) As String
    Public UndoRedoTimeStamp(,) As String

    Private emOrgFileName() As String
    Private emOrgTimeStamp() As String
    Private emRenamedFileName() As String
    Private emDeletedFileName() As String
    Private emInitFileName() As String
    Private emSATUEIBI(,) As String

    Private FlagFormShown As Boolean

    Private nYear As Integer
    Private nMonth As Integer
    Private nDay As Integer

    Private nHour As Integer
    Private nMinute As Integer
    Private nSecond As Integer

    Private FlagNoInput As Boolean

    ''' <summary>
    ''' Each label names one way to combine the current file name, an added string and a serial
    ''' number, and gives the order of those parts.
    ''' </summary>
    Const SeriesNumFormat1 As String = "現在ファイル名 + 連番"
    Const SeriesNumFormat2 As String = "現在ファイル名 + 文字列 + 連番"
    Const SeriesNumFormat3 As String = "連番 + 現在ファイル名"
    Const SeriesNumFormat4 As String = "連番 + 文字列 + 現在ファイル名"
    Const SeriesNumFormat5 As String = "文字列 + 連番"
    Const SeriesNumFormat6 As String = "連番 + 文字列"

    ''' <summary>
    ''' Each sample shows the same day in a different layout. The first four use Western digits
    ''' joined directly, by underscore, by hyphen or by kanji. The next four repeat those layouts
    ''' with an era-prefixed year.
    ''' </summary>
    Const DateFormat1 As String = "20150115"
    Const DateFormat2 As String = "2015_01_15"
    Const DateFormat3 As String = "2015-01-15"
    Const DateFormat4 As String = "2015年01月15日"

    Const DateFormat5 As String = "H270115"
    Const DateFormat6 As String = "H27_01_15"
    Const DateFormat7 As String = "H27-01-15"
    Const DateFormat8 As String = "H27年01月15日"

    ''' <summary>
    ''' The three separators offered are underscore, space and hyphen.
    ''' </summary>
    Const ConnectingString1 As String = "_"
    Const ConnectingString2 As String = " "
    Const ConnectingString3 As String = "-"

    ''' <summary>
    ''' The extension constants are lowercase and include the leading dot. Each IconKind constant
    ''' holds the same text as the matching extension constant.
    ''' </summary>
    Const JPGExt1 As String = ".jpg"

    Const BMPExt1 As String = ".bmp"

    Const TIFFExt1 As String = ".tif"

    Const PNGExt1 As String = ".png"

    Const GIFExt1 As String = ".gif"

    Const IconKind_JPG As String = ".jpg"
    Const IconKind_TIFF As String = ".tif"
    Const IconKind_GIF As String = ".gif"
    Const IconKind_BMP As String = ".bmp"
    Const IconKind_PNG As String = ".png"

    Private FlagTab1 As Boolean
    Private FlagListViewItemSelected As Boolean

    Private LabelEditReNameErrorMessage As String

    Dim ColumnSortOrder() As SortOrder
    Dim ListViewItemSorter As ListViewItemComparer

    Public emSelectedFileName As String

    ''' <summary>
    ''' Starting at 0 means the first tab counts as the last selected one until the field is
    ''' changed.
    ''' </summary>
    Dim TabControlLastSelectedIndex As Integer = 0

    Private emFilter As String

    Private emFlagBusy As Boolean

    Public emFlagRegRead As EnumRegRead

    ''' <summary>
    ''' InitializeComponent creates and lays out the controls declared above. Code placed before
    ''' this call would find them still Nothing.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Managed components are released only when disposing is True, meaning an explicit
            ' Dispose call rather than finalization. The Nothing check covers a form whose
            ' designer created no container.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Placing this call in Finally ensures the base form still releases its window handle
            ' and child controls, even if disposing the container throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
End Namespace

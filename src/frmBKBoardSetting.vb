' Declares the controls, state fields and constants of a Windows Forms dialog class, and overrides
' Dispose so that owned components are released before the base form tears down. The class is
' Partial, so other declarations of it can add members and use these fields. The Friend WithEvents
' fields let handlers bind to control events through Handles clauses. The Private fields hold
' per-dialog state: flags, pending objects, sizes and seven-slot control arrays. The constants fix
' a message id, a sentinel, a label text and an index that are shared by the class's methods.
Namespace FreePhotomasterPro.NET
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class frmBKBoardSetting
    Inherits System.Windows.Forms.Form

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents means that any Handles clause on these fields follows the field: assigning a
    ''' different control unhooks handlers from the old one and hooks them to the new one. Friend
    ''' makes each control reachable from anywhere in the same assembly.
    ''' </summary>
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnBKAdd As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblBKStyleName As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' The combo and text box names form two sets of seven each, 10 to 16 and 20 to 26. The units
    ''' digit runs 0 to 6, the same range as the indexes of the four arrays declared below.
    ''' </summary>
    Friend WithEvents ComboItem10 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboItem11 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboItem12 As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ComboItem16 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboItem15 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboItem14 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboItem13 As System.Windows.Forms.ComboBox
    Friend WithEvents TextItem10 As System.Windows.Forms.TextBox
    Friend WithEvents ComboItem26 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboItem25 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboItem24 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboItem23 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboItem22 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboItem21 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboItem20 As System.Windows.Forms.ComboBox
    Friend WithEvents TextItem25 As System.Windows.Forms.TextBox
    Friend WithEvents TextItem24 As System.Windows.Forms.TextBox
    Friend WithEvents TextItem23 As System.Windows.Forms.TextBox
    Friend WithEvents TextItem22 As System.Windows.Forms.TextBox
    Friend WithEvents TextItem21 As System.Windows.Forms.TextBox
    Friend WithEvents TextItem20 As System.Windows.Forms.TextBox
    Friend WithEvents TextItem16 As System.Windows.Forms.TextBox
    Friend WithEvents TextItem15 As System.Windows.Forms.TextBox
    Friend WithEvents TextItem14 As System.Windows.Forms.TextBox
    Friend WithEvents TextItem13 As System.Windows.Forms.TextBox
    Friend WithEvents TextItem12 As System.Windows.Forms.TextBox
    Friend WithEvents TextItem11 As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TextItem26 As System.Windows.Forms.TextBox
    Friend WithEvents PicPreView As System.Windows.Forms.PictureBox
    Friend WithEvents ToolStrip2 As System.Windows.Forms.ToolStrip
    ''' <summary>
    ''' Visual Basic accepts these non-ASCII identifiers as they stand, so any code that refers to
    ''' these buttons must spell them exactly the same way.
    ''' </summary>
    Friend WithEvents 左寄せToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 左右中央揃えToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 右寄せToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 上詰めToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 上下中央揃えToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 下詰めToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 文字サイズ縮小ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents 文字サイズ拡大ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 下線ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 文字太さToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents インデントToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnBKStyleChange As System.Windows.Forms.Button
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents ComboBKWidth As System.Windows.Forms.ComboBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents btnBKDelete As System.Windows.Forms.Button
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents ComboBKOffset As System.Windows.Forms.ComboBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents ComboBKLocation As System.Windows.Forms.ComboBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents btnDraftDraw As System.Windows.Forms.Button
    Friend WithEvents btnFormerBKCopy As System.Windows.Forms.Button
    Friend WithEvents btnAllDelete As System.Windows.Forms.Button
    Friend WithEvents mnuFreeText As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuTextCut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTextCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTextPaste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FreeText As RichTextBoxEx
    Friend WithEvents lblBKRefresh As System.Windows.Forms.Label
    Friend WithEvents btnFreeSectionAllDelete As System.Windows.Forms.Button
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents btnActualSize As System.Windows.Forms.Button
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents OptMamezu As System.Windows.Forms.RadioButton
    Friend WithEvents OptPic As System.Windows.Forms.RadioButton
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Split1 As System.Windows.Forms.SplitContainer
    Friend WithEvents PicView As System.Windows.Forms.PictureBox
    Friend WithEvents MamezuView As System.Windows.Forms.PictureBox
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents lblMamezuName As System.Windows.Forms.Label
    Friend WithEvents lblTitleName As System.Windows.Forms.Label
    Friend WithEvents btnNavi As System.Windows.Forms.Button
    Friend WithEvents CheckAddShade As System.Windows.Forms.CheckBox
    Friend WithEvents CheckAllBKSame As System.Windows.Forms.CheckBox

    Private emFlagBKBoardAdded As Boolean    '一度でもフリーセクションコピーをしているかを示すフラグ
    ''' <summary>
    ''' This is a Public field, so code outside the class can replace or read the object directly,
    ''' with no property in between.
    ''' </summary>
    Public emBKBoardClipPicObject As cClipPic

    ''' <summary>
    ''' These arrays are declared without a size, so each one is Nothing until it is ReDim'd or
    ''' assigned, and indexing it before that throws a NullReferenceException.
    ''' </summary>
    Private ReservedObject() As Object '0:参照写真　1:デフォルト写真
    Private ReservedObjectType() As EnumObjectSelect '一時的にここにオブジェクトの計測値を保有する
    Private ReservedMeasureObject() As cMeasure
    ''' <summary>
    ''' As a Single field, PageScale starts at 0 until it is assigned, so any division by it before
    ''' then gives infinity or NaN rather than an exception.
    ''' </summary>
    Private PageScale As Single

    ''' <summary>
    ''' These four arrays hold the seven rows (0 to 6) that ControlSetting fills with the
    ''' ComboItem10 to ComboItem26 and TextItem10 to TextItem26 controls declared above.
    ''' </summary>
    Private ComboItem1(6) As ComboBox
    ''' <summary>
    ''' A bound of 6 gives seven elements, indexes 0 to 6, and every element is Nothing until it is
    ''' assigned. Touching a member of an unfilled slot therefore throws.
    ''' </summary>
    Private ComboItem2(6) As ComboBox
    Private TextItem1(6) As TextBox
    Private TextItem2(6) As TextBox

    ''' <summary>
    ''' All of these Boolean fields start as False when the form is constructed.
    ''' </summary>
    Private FlagText As Boolean
    Private FlagCombo As Boolean
    ''' <summary>
    ''' Like the Reserved arrays, FlagFocusArray has no size, so it must be allocated before any
    ''' element is read or written.
    ''' </summary>
    Private FlagFocusArray() As Boolean
    ''' <summary>
    ''' The Public Integer fields start at 0, which is also a valid index, so a 0 value cannot tell
    ''' "not yet set" apart from the first slot.
    ''' </summary>
    Public emBKBoardStyleIndex As Integer
    Private FlagPaint As Boolean
    Private FlagFormShown As Boolean
    Public FlagDirty As Boolean
    ''' <summary>
    ''' A SizeF field starts as SizeF.Empty, with both width and height 0, until it is assigned.
    ''' </summary>
    Private PicPreviewSizeF As SizeF
    Private InValidSizeF As SizeF
    'Project境界線のタイミングとか、ステータスがどうとか
    '渡されると思っている

    'でも、オリジナのスタイルと編集内容のチェックを
    'やるのはこっち
    Private FlagBKBoardReallyAdded As Boolean

    Private FlagOpt As Boolean
    Private FlagOptPicBusy As Boolean
    Private FlagOptMamezuBusy As Boolean

    Private FlagBusy As Boolean

    ''' <summary>
    ''' 203 is the decimal form of the Win32 EM_SETTABSTOPS message id, which asks an edit control
    ''' to set its tab-stop positions when it is sent with SendMessage.
    ''' </summary>
    Private Const EM_SETTABSTOPS As Int32 = 203
    ''' <summary>
    ''' The value -1 lies outside the 0 to 6 index range of the seven-slot arrays above.
    ''' </summary>
    Private Const RESET As Integer = -1
    Private Const DirtyText As String = "要更新"
    Private Const PicPreviewBT As Single = 50
    ''' <summary>
    ''' 6 is the highest index of the seven-slot combo arrays, so this constant names their last
    ''' slot.
    ''' </summary>
    Private Const MamezuComboWidthIndex As Integer = 6

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes MyBase.Dispose run even when components.Dispose throws, so the
        ' form's own handles are still released.
        Try
            ' When disposing is False the call comes from the finalizer, so managed components are
            ' left alone. The Nothing check covers a form whose components container was never
            ' created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
End Namespace

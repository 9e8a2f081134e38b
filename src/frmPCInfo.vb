' Builds a read-only report of the program, the machine and the working folders when the form
' loads, and lets the user copy it. Each value is fetched through Safe, so one failing lookup
' shows a placeholder and does not stop the report. The lines are gathered in a StringBuilder and
' put into the text box in a single assignment. The copy button puts the whole text on the
' clipboard.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
''' <summary>
''' 「パソコン情報」（サポートメニュー）：問い合わせのときに伝える、このソフトとパソコンの情報の一覧。
''' 「クリップボードにコピー」で全文をコピーする。
''' </summary>
Public Class frmPCInfo
    Inherits System.Windows.Forms.Form

    Friend WithEvents txtInfo As System.Windows.Forms.TextBox
    Friend WithEvents btnCopy As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.txtInfo = New System.Windows.Forms.TextBox()
        Me.btnCopy = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'txtInfo
        '
        Me.txtInfo.BackColor = System.Drawing.SystemColors.Window
        Me.txtInfo.Location = New System.Drawing.Point(12, 12)
        Me.txtInfo.Multiline = True
        Me.txtInfo.Name = "txtInfo"
        Me.txtInfo.ReadOnly = True
        Me.txtInfo.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtInfo.Size = New System.Drawing.Size(460, 280)
        Me.txtInfo.WordWrap = False
        '
        'btnCopy
        '
        Me.btnCopy.Location = New System.Drawing.Point(12, 302)
        Me.btnCopy.Name = "btnCopy"
        Me.btnCopy.Size = New System.Drawing.Size(150, 26)
        Me.btnCopy.Text = "クリップボードにコピー"
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Location = New System.Drawing.Point(392, 302)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(80, 26)
        Me.btnClose.Text = "閉じる"
        '
        'frmPCInfo
        '
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(484, 340)
        Me.Controls.Add(Me.txtInfo)
        Me.Controls.Add(Me.btnCopy)
        Me.Controls.Add(Me.btnClose)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPCInfo"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "パソコン情報"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    ''' <summary>
    ''' Runs the lookup lambda, turns a Nothing result into an empty string, and turns any exception
    ''' into the fixed "unavailable" text.
    ''' </summary>
    Private Shared Function Safe(ByVal f As Func(Of String)) As String
        Try
            Dim s As String = f()
            If s Is Nothing Then Return String.Empty
            Return s
        Catch
            Return "（取得できません）"
        End Try
    End Function

    Private Sub frmPCInfo_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim sb As New System.Text.StringBuilder
        sb.AppendLine("【ソフトウェア】")
        sb.AppendLine("フリー版フォトマスターII Pro " & Safe(Function() mFileSave.NewVersion))
        ' The licence flag is read directly, not through Safe: True shows the product wording,
        ' False shows the trial wording.
        sb.AppendLine("ライセンス：" & CStr(IIf(cPublicVar.m_FlagPassWord, "製品版", "体験版")))
        sb.AppendLine("実行ファイル：" & Safe(Function() Application.ExecutablePath))
        sb.AppendLine()
        sb.AppendLine("【パソコン】")
        sb.AppendLine("OS：" & Safe(Function() My.Computer.Info.OSFullName) & "（" & Safe(Function() Environment.OSVersion.VersionString) & "）")
        ' Each flag is wrapped in its own Safe call, so a failure in one does not hide the other.
        sb.AppendLine("64ビットOS：" & Safe(Function() CStr(IIf(Environment.Is64BitOperatingSystem, "はい", "いいえ"))) & "　64ビットプロセス：" & Safe(Function() CStr(IIf(Environment.Is64BitProcess, "はい", "いいえ"))))
        sb.AppendLine(".NET 実行環境：" & Safe(Function() Environment.Version.ToString()))
        sb.AppendLine("プロセッサ数：" & Safe(Function() Environment.ProcessorCount.ToString()))
        ' Byte counts are divided as ULong by integer division and formatted with thousands
        ' separators, e.g. 17,179,869,184 bytes becomes 16384 and prints as "16,384 MB".
        sb.AppendLine("物理メモリ：" & Safe(Function() Format(My.Computer.Info.TotalPhysicalMemory \ (1024UL * 1024UL), "#,##0") & " MB") & _
                      "（空き " & Safe(Function() Format(My.Computer.Info.AvailablePhysicalMemory \ (1024UL * 1024UL), "#,##0") & " MB") & "）")
        ' Size comes from the primary screen's bounds. DPI comes from a Graphics created on this
        ' form, which Using disposes, and only the horizontal DpiX is shown.
        sb.AppendLine("画面：" & Safe(Function() Screen.PrimaryScreen.Bounds.Width.ToString() & "×" & Screen.PrimaryScreen.Bounds.Height.ToString()) & _
                      "　解像度：" & Safe(Function()
                                              Using g As System.Drawing.Graphics = Me.CreateGraphics()
                                                  Return g.DpiX.ToString() & " dpi"
                                              End Using
                                          End Function))
        sb.AppendLine("既定のプリンタ：" & Safe(Function() cPrinterSetting.GetDefaultPrinter()))
        sb.AppendLine("Excel：" & Safe(Function() cPublicVar.m_ExcelVersion.ToString()))
        sb.AppendLine()
        sb.AppendLine("【フォルダ】")
        sb.AppendLine("設定ファイル：" & Safe(Function() cDrawPicture.GetSettingFileFolderPath()))
        sb.AppendLine("一時作業フォルダ：" & Safe(Function() cPublicVar.m_AlbumTempDataParentFolderPath))
        ' Zeroing the selection puts the caret at the start with no text highlighted.
        txtInfo.Text = sb.ToString()
        txtInfo.SelectionStart = 0
        txtInfo.SelectionLength = 0
    End Sub

    ''' <summary>
    ''' Clipboard errors, such as the clipboard being held by another process, are swallowed, so a
    ''' failed copy shows no message.
    ''' </summary>
    Private Sub btnCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCopy.Click
        Try
            My.Computer.Clipboard.Clear()
            My.Computer.Clipboard.SetText(txtInfo.Text)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Esc also closes the form, because btnClose is the CancelButton.
    ''' </summary>
    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

End Class
End Namespace

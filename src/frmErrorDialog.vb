' Builds the error text from the error number and file name left by the album load or save code,
' and shows it with an exclamation icon. GetMessage also tells Load whether the error can be
' skipped, which decides whether the dialog offers one OK button or three choices. Every button
' sets cDrawPicture.m_ReturnDialog and closes the form; only btnAll also changes
' mFileOpenNew.m_Flag続行.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
''' <summary>
''' アルバムデータの読み込み・保存でのエラーの知らせ（mFileSave.intErrorNo の種類と strErrorData のファイル名）。
''' 写真・マメ図・貼付画像が見つからない、コピーできないときは「続行」（その 1 つを除いて続ける）、
''' 「すべて続行」（以後は知らせずに除く：m_Flag続行）、「中止」を選べる。結果は cDrawPicture.m_ReturnDialog。
''' </summary>
Friend Class frmErrorDialog
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents picIcon As System.Windows.Forms.PictureBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnAll As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.picIcon = New System.Windows.Forms.PictureBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnAll = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        Me.picIcon.Location = New System.Drawing.Point(16, 16)
        Me.picIcon.Size = New System.Drawing.Size(32, 32)
        Me.picIcon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.lblMessage.Location = New System.Drawing.Point(60, 16)
        Me.lblMessage.Size = New System.Drawing.Size(380, 96)
        Me.btnOK.Location = New System.Drawing.Point(118, 124)
        Me.btnOK.Size = New System.Drawing.Size(100, 26)
        Me.btnOK.Text = "続行"
        Me.btnAll.Location = New System.Drawing.Point(226, 124)
        Me.btnAll.Size = New System.Drawing.Size(100, 26)
        Me.btnAll.Text = "すべて続行"
        Me.btnCancel.Location = New System.Drawing.Point(334, 124)
        Me.btnCancel.Size = New System.Drawing.Size(100, 26)
        Me.btnCancel.Text = "中止"
        Me.ClientSize = New System.Drawing.Size(456, 164)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.picIcon, Me.lblMessage, Me.btnOK, Me.btnAll, Me.btnCancel})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Name = "frmErrorDialog"
        Me.Text = "フリー版フォトマスターII Pro"
        Me.ResumeLayout(False)
    End Sub

    ''' <summary>エラーの種類とファイル名からの文。ファイルを除いて続けられる種類なら CanContinue を True にする。</summary>
    Private Function GetMessage(ByRef CanContinue As Boolean) As String
        ' A missing file name becomes an empty string, so the message text is still built.
        Dim f As String = If(mFileOpenNew.strErrorData, String.Empty)
        ' This stays False unless one of the skippable cases below sets it, so unknown error
        ' numbers fall to the generic message with no continue choice.
        CanContinue = False
        Select Case mFileSave.intErrorNo
            Case mFileSave.ErrorFaultNO.FileOpenFault
                Return "アルバムデータのファイルを開けませんでした。" & vbCrLf & "ファイルが他のアプリケーションで使われていないか確認してください。"
            Case mFileSave.ErrorFaultNO.DataReadFault
                Return "アルバムデータの読み込み中にエラーが発生しました。"
            Case mFileSave.ErrorFaultNO.VersionFault
                Return "このバージョンでは読み込めないアルバムデータです。"
            Case mFileSave.ErrorFaultNO.PictureMissing
                CanContinue = True
                Return "写真ファイル「" & f & "」が見つかりません。" & vbCrLf & "続行するとこの写真を除いて読み込みます。"
            Case mFileSave.ErrorFaultNO.MakeFolderFault
                Return "作業フォルダを作成できませんでした。"
            Case mFileSave.ErrorFaultNO.NotPhotomasterFile
                Return "フォトマスターのアルバムデータではありません。"
            Case mFileSave.ErrorFaultNO.PossibleOverWrite
                Return "アルバムデータのファイルが壊れているか、別のデータで上書きされている可能性があります。"
            Case mFileSave.ErrorFaultNO.MamezuMissing
                CanContinue = True
                Return "マメ図のファイル「" & f & "」が見つかりません。" & vbCrLf & "続行するとこのマメ図を除いて読み込みます。"
            Case mFileSave.ErrorFaultNO.ClipPicMissing
                CanContinue = True
                Return "貼り付けた画像のファイル「" & f & "」が見つかりません。" & vbCrLf & "続行するとこの画像を除いて読み込みます。"
            Case mFileSave.ErrorFaultNO.CopyFailure
                CanContinue = True
                Return "ファイル「" & f & "」をコピーできませんでした。" & vbCrLf & "続行するとこのファイルを除いて読み込みます。"
            Case Else
                Return "アルバムデータを読み込めませんでした。"
        End Select
    End Function

    Private Sub frmErrorDialog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim CanContinue As Boolean
        lblMessage.Text = GetMessage(CanContinue)
        picIcon.Image = System.Drawing.SystemIcons.Exclamation.ToBitmap()
        ' When the error cannot be skipped, btnAll and btnCancel are hidden and btnOK, relabelled
        ' OK, moves to x 334 where btnCancel sits, so the single button stays at the right edge.
        btnAll.Visible = CanContinue
        btnCancel.Visible = CanContinue
        If CanContinue Then
            ' The text and position are set again here because the same button serves as the plain
            ' OK button in the other branch.
            btnOK.Text = "続行"
            btnOK.Left = 118
        Else
            btnOK.Text = "OK"
            btnOK.Left = 334
        End If
        ' OK is the result if the window is closed without pressing a button.
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAll.Click
        ' btnAll differs from btnOK only by setting this flag; both report OK.
        mFileOpenNew.m_Flag続行 = True
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
End Namespace

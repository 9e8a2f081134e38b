' Shows progress for long work done elsewhere and runs no work of its own. It has no close box, so
' it goes away only when the caller hides or closes it. Its title is picked once at load from the
' kind of work held in shared state, and the only thing it sends back is the abort flag.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
''' <summary>
''' 進捗表示（写真の処理、印刷プレビューの準備、圧縮など）。呼び出し側が cDrawPicture.m_ProgressBarFrom を
''' 設定してから Show し、ProgressBar1 / Label1（n/N）/ lblPercent（(n%)）/ lblUnit を更新して、終わったら
''' Hide・Close する。「中止」は cPublicVar.m_FlagBreak を立て、呼び出し側が次の写真の前にそれを見て止める。
''' </summary>
Public Class frmProgressBar
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblMessage As System.Windows.Forms.Label
    ''' <summary>
    ''' Its range is set to 0 to 100 in InitializeComponent, so callers give it percentages. Setting
    ''' Value outside that range raises an exception unless Minimum or Maximum is changed first.
    ''' </summary>
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents lblUnit As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblPercent As System.Windows.Forms.Label
    Friend WithEvents btnAbort As System.Windows.Forms.Button

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.lblUnit = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblPercent = New System.Windows.Forms.Label()
        Me.btnAbort = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblMessage
        '
        Me.lblMessage.Location = New System.Drawing.Point(14, 12)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(330, 18)
        Me.lblMessage.Text = "処理中です。しばらくお待ちください。"
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(14, 36)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(330, 20)
        Me.ProgressBar1.Minimum = 0
        Me.ProgressBar1.Maximum = 100
        '
        'lblUnit
        '
        Me.lblUnit.Location = New System.Drawing.Point(14, 64)
        Me.lblUnit.Name = "lblUnit"
        Me.lblUnit.Size = New System.Drawing.Size(130, 18)
        Me.lblUnit.Text = "枚数"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(146, 64)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(90, 18)
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.Label1.Text = String.Empty
        '
        'lblPercent
        '
        Me.lblPercent.Location = New System.Drawing.Point(240, 64)
        Me.lblPercent.Name = "lblPercent"
        Me.lblPercent.Size = New System.Drawing.Size(60, 18)
        Me.lblPercent.Text = String.Empty
        '
        'btnAbort
        '
        Me.btnAbort.Location = New System.Drawing.Point(264, 88)
        Me.btnAbort.Name = "btnAbort"
        Me.btnAbort.Size = New System.Drawing.Size(80, 26)
        Me.btnAbort.Text = "中止"
        '
        'frmProgressBar
        '
        Me.ClientSize = New System.Drawing.Size(358, 124)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.lblUnit)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblPercent)
        Me.Controls.Add(Me.btnAbort)
        Me.ControlBox = False
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmProgressBar"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "処理中"
        Me.ResumeLayout(False)
    End Sub

    ''' <summary>
    ''' A later change to m_ProgressBarFrom does not retitle a form that has already loaded.
    ''' </summary>
    Private Sub frmProgressBar_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' 表題は、呼び出し側が表示前に設定した処理の種類で決まる（呼び出し側が後で Text を替えることもある）。
        Select Case cDrawPicture.m_ProgressBarFrom
            Case cDrawPicture.ProgressBarFrom.MM_PrintPreview : Me.Text = "〈印刷プレビュー準備中〉"
            Case cDrawPicture.ProgressBarFrom.MM_GPSSearch : Me.Text = "〈GPS情報の検索中〉"
            Case cDrawPicture.ProgressBarFrom.MM_ThumbNailResize : Me.Text = "〈写真のリサイズ中〉"
            Case cDrawPicture.ProgressBarFrom.MM_DownLoad : Me.Text = "〈ダウンロード中〉"
            Case cDrawPicture.ProgressBarFrom.MM_PicToFit : Me.Text = "〈写真を写真欄一杯に拡大中〉"
            Case cDrawPicture.ProgressBarFrom.MM_MakeAlbumThumbnail : Me.Text = "〈アルバムの写真を表示中〉"
            Case cDrawPicture.ProgressBarFrom.MM_ThumbAdded : Me.Text = "〈写真の追加中〉"
            Case cDrawPicture.ProgressBarFrom.MM_MultiSelectedPicCopy : Me.Text = "〈写真のコピー中〉"
            Case cDrawPicture.ProgressBarFrom.MM_MultiSelectedPicCut : Me.Text = "〈写真の切り取り中〉"
            Case cDrawPicture.ProgressBarFrom.MM_MultiSelectedPicPaste : Me.Text = "〈写真の貼り付け中〉"
            Case cDrawPicture.ProgressBarFrom.MM_MultiSelectedPicDelete : Me.Text = "〈写真の削除中〉"
            Case cDrawPicture.ProgressBarFrom.MM_MultiSelectedPicProcess : Me.Text = "〈写真の処理中〉"
            Case cDrawPicture.ProgressBarFrom.MM_GPSInfoDelete : Me.Text = "〈GPS情報の削除中〉"
            Case cDrawPicture.ProgressBarFrom.MM_AlbumAfterResize : Me.Text = "〈アルバムの写真のリサイズ中〉"
            Case cDrawPicture.ProgressBarFrom.MM_ZipCompress : Me.Text = "〈データの圧縮中〉"
            Case cDrawPicture.ProgressBarFrom.MM_CompressResize : Me.Text = "〈圧縮する写真のリサイズ中〉"
            Case cDrawPicture.ProgressBarFrom.MM_CopyFileForMakePanorama : Me.Text = "〈パノラマ写真用のコピー中〉"
            Case cDrawPicture.ProgressBarFrom.MM_AutoLevelAnalysis : Me.Text = "〈自動レベル補正の解析中〉"
            Case cDrawPicture.ProgressBarFrom.MM_AutoLevelCorrect : Me.Text = "〈自動レベル補正中〉"
            Case cDrawPicture.ProgressBarFrom.MM_ExcelSave : Me.Text = "〈Excel保存中〉"
            Case cDrawPicture.ProgressBarFrom.MM_PicCopy : Me.Text = "〈写真のコピー中〉"
            Case cDrawPicture.ProgressBarFrom.MM_ThumbNailRotate : Me.Text = "〈写真を回転して保存中〉"
            Case cDrawPicture.ProgressBarFrom.MM_OtherAppPicAdd : Me.Text = "〈写真の取り込み中〉"
            ' A kind of work with no title listed here gets the same plain title that
            ' InitializeComponent sets.
            Case Else : Me.Text = "処理中"
        End Select
    End Sub

    ''' <summary>
    ''' Only raises the flag: the form stays open, the work is not interrupted here, and nothing in
    ''' this form clears the flag again.
    ''' </summary>
    Private Sub btnAbort_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAbort.Click
        ' 呼び出し側の繰り返しが DoEvents の後にこの旗を見て止まる。
        cPublicVar.m_FlagBreak = True
    End Sub

End Class
End Namespace

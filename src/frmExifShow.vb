' Lists the Exif data of one photo in two columns and remembers the window's bounds and maximized
' state between openings. Load restores the bounds, then takes the file path and display name from
' shared cPublicVar and cDrawPicture state, by album or thumbnail source, and hands both to
' cDrawPicture.ExifDataShow to fill the list. FormClosing writes the bounds back, and the copy
' button turns whatever rows the list holds into tab-separated text.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
''' <summary>
''' 写真の Exif 撮影情報の一覧（cDrawPicture.ExifDataShow で ListView に並べる）。アルバムの写真
''' （cPublicVar.m_Flag_Thumb_Or_Album = mm_Album）は cPublicVar.m_ExifFileName、サムネイル欄の写真は選択中の
''' ファイル。画面の位置と大きさは cPublicVar.m_frmExifShow*（Option.ini）に残す。
''' </summary>
Public Class frmExifShow
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblFileName As System.Windows.Forms.Label
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents PanelButton As System.Windows.Forms.Panel
    Friend WithEvents btnExifCopy As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.lblFileName = New System.Windows.Forms.Label()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.PanelButton = New System.Windows.Forms.Panel()
        Me.btnExifCopy = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.PanelButton.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblFileName
        '
        Me.lblFileName.AutoEllipsis = True
        Me.lblFileName.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblFileName.Name = "lblFileName"
        Me.lblFileName.Padding = New System.Windows.Forms.Padding(4, 4, 4, 0)
        Me.lblFileName.Size = New System.Drawing.Size(380, 22)
        '
        'ListView1
        '
        Me.ListView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListView1.FullRowSelect = True
        Me.ListView1.GridLines = True
        Me.ListView1.HideSelection = False
        Me.ListView1.Name = "ListView1"
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'PanelButton
        '
        Me.PanelButton.Controls.Add(Me.btnExifCopy)
        Me.PanelButton.Controls.Add(Me.btnClose)
        Me.PanelButton.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelButton.Name = "PanelButton"
        Me.PanelButton.Size = New System.Drawing.Size(380, 40)
        '
        'btnExifCopy
        '
        Me.btnExifCopy.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left, System.Windows.Forms.AnchorStyles)
        Me.btnExifCopy.Location = New System.Drawing.Point(8, 7)
        Me.btnExifCopy.Name = "btnExifCopy"
        Me.btnExifCopy.Size = New System.Drawing.Size(150, 26)
        Me.btnExifCopy.Text = "クリップボードにコピー"
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Location = New System.Drawing.Point(292, 7)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(80, 26)
        Me.btnClose.Text = "閉じる"
        '
        'frmExifShow
        '
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(380, 460)
        Me.Controls.Add(Me.ListView1)
        Me.Controls.Add(Me.lblFileName)
        Me.Controls.Add(Me.PanelButton)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(260, 200)
        Me.Name = "frmExifShow"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Exif撮影情報"
        Me.PanelButton.ResumeLayout(False)
        Me.ResumeLayout(False)
    End Sub

    Private Sub frmExifShow_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim strFilePath As String = String.Empty
        Dim strFileName As String = String.Empty

        ' 前回の位置と大きさ（画面からはみ出すときは画面の中央）
        Dim r As New System.Drawing.Rectangle(cPublicVar.m_frmExifShowLeft, cPublicVar.m_frmExifShowTop, cPublicVar.m_frmExifShowWidth, cPublicVar.m_frmExifShowHeight)
        ' Saved bounds are used only if they meet the minimum size and overlap the primary
        ' screen's working area. A saved width of 200 is below the minimum 260, so the form is
        ' centred instead.
        If r.Width >= Me.MinimumSize.Width AndAlso r.Height >= Me.MinimumSize.Height AndAlso _
           My.Computer.Screen.WorkingArea.IntersectsWith(r) Then
            Me.Bounds = r
        Else
            Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        End If
        If cPublicVar.m_frmExifShowWindowState = FormWindowState.Maximized Then Me.WindowState = FormWindowState.Maximized

        ListView1.Columns.Clear()
        ListView1.Columns.Add("項目名", 140, HorizontalAlignment.Left)
        ListView1.Columns.Add("情報", 220, HorizontalAlignment.Left)

        ' Any error here is swallowed, leaving whatever path and name were already set; an empty
        ' path leads to the not-found rows below.
        Try
            If cPublicVar.m_Flag_Thumb_Or_Album = cPublicVar.PicFromWhere.mm_Album Then
                strFilePath = cPublicVar.m_ExifFileName
                ' アルバムの一時データのファイル名は先頭に番号が付いているので、元の名前で示す。
                Dim strEntry As String = String.Empty
                ' A selected index of -1, or one past the upper bound, skips PicArray, and the
                ' name then comes from the path.
                If cDrawPicture.GetUbound(cPublicVar.PicArray, 0) >= cPublicVar.m_SelectedPicNum AndAlso cPublicVar.m_SelectedPicNum >= 0 Then
                    strEntry = cPublicVar.PicArray(cPublicVar.m_SelectedPicNum)
                End If
                ' Entries of 5 characters or fewer fall back to the path's file name; a
                ' 12-character entry shows its last 7.
                If strEntry IsNot Nothing AndAlso strEntry.Length > 5 Then
                    strFileName = strEntry.Substring(5)
                Else
                    strFileName = System.IO.Path.GetFileName(strFilePath)
                End If
            Else
                ' The path is mstrPath and the name joined with no separator added, so mstrPath
                ' must already end with one.
                strFileName = cDrawPicture.strMyFile(cPublicVar.PicNumStorage(1) + 1)
                strFilePath = cDrawPicture.mstrPath & strFileName
            End If
        Catch
        End Try

        lblFileName.Text = strFileName
        If strFilePath <> String.Empty AndAlso System.IO.File.Exists(strFilePath) Then
            cDrawPicture.ExifDataShow(strFilePath, strFileName, ListView1)
        Else
            Dim item As New ListViewItem("ファイル名")
            item.SubItems.Add(strFileName)
            ListView1.Items.Add(item)
            item = New ListViewItem("Exif情報")
            item.SubItems.Add("ファイルが見つかりません")
            ListView1.Items.Add(item)
        End If
    End Sub

    Private Sub frmExifShow_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        cPublicVar.m_frmExifShowWindowState = Me.WindowState
        ' Bounds are stored only in the normal state, so closing while maximized or minimized
        ' keeps the last normal bounds.
        If Me.WindowState = FormWindowState.Normal Then
            cPublicVar.m_frmExifShowLeft = Me.Left
            cPublicVar.m_frmExifShowTop = Me.Top
            cPublicVar.m_frmExifShowWidth = Me.Width
            cPublicVar.m_frmExifShowHeight = Me.Height
        End If
    End Sub

    Private Sub btnExifCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExifCopy.Click
        ' 各行「項目名<Tab>情報」を改行でつないでクリップボードに入れる。
        Dim sb As New System.Text.StringBuilder
        For Each item As ListViewItem In ListView1.Items
            sb.Append(item.Text)
            sb.Append(ControlChars.Tab)
            ' Rows with no second column still give "name<Tab>", so every line has the same shape.
            If item.SubItems.Count > 1 Then sb.Append(item.SubItems(1).Text)
            sb.Append(vbCrLf)
        Next
        Try
            My.Computer.Clipboard.Clear()
            My.Computer.Clipboard.SetText(sb.ToString())
        Catch
        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

End Class
End Namespace

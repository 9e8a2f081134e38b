' Lists catalog files as rows of folder, catalog file name and last write time, and opens a detail
' dialog for the selected row. On load it adds three columns and calls ListViewRefresh. That
' method reads the table file two lines at a time, a key then a folder, and matches each key to a
' .phm file in the catalog folder by the numeric value of the name before its first dot. The
' matched path is kept in the row's Tag. btnInfo_Click copies the row's text and Tag into the two
' public fields, then shows FrmCatalogInfo.
Option Strict Off
Option Explicit On

Imports System.IO

Namespace FreePhotomasterPro.NET
''' <summary>
''' サムネイルのカタログファイルの一覧（カタログ保存フォルダの CatalogTable.lst：キー番号とフォルダの組）。
''' 選んだカタログの詳細は FrmCatalogInfo で見る（emCatalogFilePath / emstrFolderPath を読む）。
''' </summary>
Public Class frmCatalogTable
    Inherits System.Windows.Forms.Form

    ''' <summary>選んだカタログファイルのパス（FrmCatalogInfo が読む）</summary>
    Public emCatalogFilePath As String = String.Empty
    ''' <summary>選んだカタログのフォルダ（FrmCatalogInfo が読む）</summary>
    Public emstrFolderPath As String = String.Empty

    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents btnInfo As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.btnInfo = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'ListView1
        '
        Me.ListView1.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.ListView1.FullRowSelect = True
        Me.ListView1.GridLines = True
        Me.ListView1.HideSelection = False
        Me.ListView1.Location = New System.Drawing.Point(10, 10)
        Me.ListView1.MultiSelect = False
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(560, 300)
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'btnInfo
        '
        Me.btnInfo.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left, System.Windows.Forms.AnchorStyles)
        Me.btnInfo.Location = New System.Drawing.Point(10, 318)
        Me.btnInfo.Name = "btnInfo"
        Me.btnInfo.Size = New System.Drawing.Size(90, 26)
        Me.btnInfo.Text = "詳細..."
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Location = New System.Drawing.Point(490, 318)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(80, 26)
        Me.btnClose.Text = "閉じる"
        '
        'frmCatalogTable
        '
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(580, 354)
        Me.Controls.Add(Me.ListView1)
        Me.Controls.Add(Me.btnInfo)
        Me.Controls.Add(Me.btnClose)
        Me.MinimizeBox = False
        Me.Name = "frmCatalogTable"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "カタログファイルの一覧"
        Me.ResumeLayout(False)
    End Sub

    Private Sub frmCatalogTable_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ListView1.Columns.Clear()
        ListView1.Columns.Add("フォルダ", 300, HorizontalAlignment.Left)
        ListView1.Columns.Add("カタログファイル", 130, HorizontalAlignment.Left)
        ListView1.Columns.Add("更新日時", 120, HorizontalAlignment.Left)
        ListViewRefresh()
    End Sub

    ''' <summary>CatalogTable.lst（偶数行がキー番号、奇数行がフォルダ）から一覧を作る。</summary>
    Private Sub ListViewRefresh()
        Dim strCatalogFolder As String = Thumbnail.GetCatalogThumbFolderPath()
        Dim strTable As String = Thumbnail.GetThumbCatalogTableListFilePath(strCatalogFolder)
        ListView1.BeginUpdate()
        ListView1.Items.Clear()
        Try
            If File.Exists(strTable) Then
                Dim lines() As String = File.ReadAllLines(strTable, cAlbum1.GetPhotomasEncoding(strTable, cAlbum1.EnumFileReadOrSave.MM_FileRead))
                Dim files() As String = New String() {}
                If Directory.Exists(strCatalogFolder) Then files = Directory.GetFiles(strCatalogFolder, "*.phm", SearchOption.TopDirectoryOnly)
                For i As Integer = 0 To lines.Length - 2 Step 2
                    Dim strKey As String = lines(i).Trim()
                    Dim strFolder As String = lines(i + 1)
                    Dim strCatalogFile As String = String.Empty
                    For Each f As String In files
                        Dim strName As String = Path.GetFileName(f)
                        Dim Dot As Integer = strName.IndexOf(".")
                        ' Val compares numbers rather than text, so "007.phm" matches key "7"
                        ' because both give 7. Dot > 0 skips names with no dot or a leading dot,
                        ' and the first match wins.
                        If Dot > 0 AndAlso Val(strName.Substring(0, Dot)).ToString() = Val(strKey).ToString() Then
                            strCatalogFile = f
                            Exit For
                        End If
                    Next
                    Dim item As New ListViewItem(strFolder)
                    If strCatalogFile <> String.Empty Then
                        item.SubItems.Add(Path.GetFileName(strCatalogFile))
                        item.SubItems.Add(File.GetLastWriteTime(strCatalogFile).ToString("yyyy/MM/dd HH:mm"))
                    Else
                        item.SubItems.Add("（なし）")
                        item.SubItems.Add(String.Empty)
                    End If
                    ' Holds the full path, or an empty string when no file matched, and
                    ' btnInfo_Click passes it on as is.
                    item.Tag = strCatalogFile
                    ListView1.Items.Add(item)
                Next
            End If
        Catch ex As Exception
            ' On a read error the rows already added stay in the list.
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Finally
            ListView1.EndUpdate()
        End Try
        ' Info is enabled only when at least one row exists, even a row without a catalog file.
        btnInfo.Enabled = (ListView1.Items.Count > 0)
    End Sub

    Private Sub btnInfo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnInfo.Click
        If ListView1.SelectedItems.Count = 0 Then
            MessageBox.Show("項目を選択してください。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        emstrFolderPath = ListView1.SelectedItems(0).Text
        emCatalogFilePath = CStr(ListView1.SelectedItems(0).Tag)
        ' The caller flag is changed only while the dialog is open; afterwards it is set to
        ' From_Thumbnail, not to the value it had before.
        cDrawPicture.m_CatalogInfoCallFrom = cAPIFunctions.CallFromWhere.From_CatalogTable
        FrmCatalogInfo.ShowDialog(Me)
        cDrawPicture.m_CatalogInfoCallFrom = cAPIFunctions.CallFromWhere.From_Thumbnail
        ' Rebuilds the list after the dialog closes, so rows show the files as they are then.
        ListViewRefresh()
    End Sub

    Private Sub ListView1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.DoubleClick
        ' Double-click takes the same path, including the empty-selection message.
        btnInfo.PerformClick()
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

End Class
End Namespace

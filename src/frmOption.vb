' Builds a fixed-size options dialog entirely in code, with four tab pages of check boxes,
' drop-down lists and one spinner. Load copies the shared settings in cPublicVar and cDrawPicture
' into the controls and clamps stored indexes that fall outside a list. OK refuses to close until
' at least one file type is ticked, then writes every control back and sets
' cDrawPicture.m_ReturnDialog to OK. Any other way of closing leaves that result at Cancel, which
' Load sets first. SetEnabled greys out controls whose setting only matters while another box is
' ticked.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
''' <summary>
''' 動作設定：Option.ini に保存されるオプション（cPublicVar / cDrawPicture の m_* 設定）を変える。終了時の
''' Option.ini の書き込み（Thumbnail.FormClosing.vb）がそのまま保存し、次の起動で読み戻す（cDrawPicture.OptionFileSeventh.vb）。
''' OK で設定を書き、キャンセルは何も変えない（呼び出し側はサムネイルの自動回転が変わったときに表示し直す）。
''' </summary>
Public Class frmOption
    Inherits System.Windows.Forms.Form

    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabThumbNail As System.Windows.Forms.TabPage
    Friend WithEvents TabAlbum As System.Windows.Forms.TabPage
    Friend WithEvents TabBoot As System.Windows.Forms.TabPage
    Friend WithEvents TabWheel As System.Windows.Forms.TabPage
    ' サムネイル
    Friend WithEvents GroupFileType As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' These six boxes are checked together on OK, and at least one of them must be ticked before
    ''' anything is saved.
    ''' </summary>
    Friend WithEvents chkJPEG As System.Windows.Forms.CheckBox
    Friend WithEvents chkBMP As System.Windows.Forms.CheckBox
    Friend WithEvents chkTIFF As System.Windows.Forms.CheckBox
    Friend WithEvents chkGIF As System.Windows.Forms.CheckBox
    Friend WithEvents chkPNG As System.Windows.Forms.CheckBox
    Friend WithEvents chkHEIC As System.Windows.Forms.CheckBox
    Friend WithEvents chkThumbNailAutoRotation As System.Windows.Forms.CheckBox
    Friend WithEvents chkUseExifPic As System.Windows.Forms.CheckBox
    Friend WithEvents chkDoExploreLikeSort As System.Windows.Forms.CheckBox
    Friend WithEvents chkThumbAddedTempMarker As System.Windows.Forms.CheckBox
    Friend WithEvents chkUseCatalog As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' This label and ComboCatalogValid are enabled only while chkUseCatalog is ticked.
    ''' </summary>
    Friend WithEvents lblCatalogValid As System.Windows.Forms.Label
    Friend WithEvents ComboCatalogValid As System.Windows.Forms.ComboBox
    ' アルバム
    Friend WithEvents chkPicAutoRotation As System.Windows.Forms.CheckBox
    Friend WithEvents chkCheckPicAddedOnReadAlbum As System.Windows.Forms.CheckBox
    Friend WithEvents chkCheckPicAddedOnChangeGroup As System.Windows.Forms.CheckBox
    Friend WithEvents chkSaveExif As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' Enabled only while chkSaveExif is ticked.
    ''' </summary>
    Friend WithEvents chkSaveExifThumbnail As System.Windows.Forms.CheckBox
    Friend WithEvents chkExcelOpen As System.Windows.Forms.CheckBox
    ' 起動・終了
    Friend WithEvents chkBootCheckUpDate As System.Windows.Forms.CheckBox
    Friend WithEvents chkTree1FlagStartFolder As System.Windows.Forms.CheckBox
    Friend WithEvents chkTree2FlagStartFolder As System.Windows.Forms.CheckBox
    Friend WithEvents chkLastAlbumMode As System.Windows.Forms.CheckBox
    Friend WithEvents chkLastThumbNailMode As System.Windows.Forms.CheckBox
    Friend WithEvents chkLastLayoutType As System.Windows.Forms.CheckBox
    Friend WithEvents chkLastThumbNailSize As System.Windows.Forms.CheckBox
    ' マウスホイール
    Friend WithEvents lblThumbNailWheel As System.Windows.Forms.Label
    Friend WithEvents ComboThumbNailWheel As System.Windows.Forms.ComboBox
    Friend WithEvents lblScrollRows As System.Windows.Forms.Label
    ''' <summary>
    ''' Range 1 to 20. Load writes the stored row count here only when it falls inside that range.
    ''' </summary>
    Friend WithEvents NumScrollRows As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblAlbumWheel As System.Windows.Forms.Label
    Friend WithEvents ComboAlbumWheel As System.Windows.Forms.ComboBox
    Friend WithEvents lblAlbumCtrlWheel As System.Windows.Forms.Label
    Friend WithEvents ComboAlbumCtrlWheel As System.Windows.Forms.ComboBox
    Friend WithEvents lblAlbumShiftWheel As System.Windows.Forms.Label
    Friend WithEvents ComboAlbumShiftWheel As System.Windows.Forms.ComboBox
    Friend WithEvents lblImageViewWheel As System.Windows.Forms.Label
    Friend WithEvents ComboImageViewWheel As System.Windows.Forms.ComboBox
    Friend WithEvents lblImageViewCtrlWheel As System.Windows.Forms.Label
    Friend WithEvents ComboImageViewCtrlWheel As System.Windows.Forms.ComboBox
    Friend WithEvents lblCommentInfoWheel As System.Windows.Forms.Label
    Friend WithEvents ComboCommentInfoWheel As System.Windows.Forms.ComboBox
    Friend WithEvents lblCommentInfoCtrlWheel As System.Windows.Forms.Label
    Friend WithEvents ComboCommentInfoCtrlWheel As System.Windows.Forms.ComboBox
    Friend WithEvents chkPicScaleWheelDirection As System.Windows.Forms.CheckBox
    Friend WithEvents chkPageMoveWheelDirection As System.Windows.Forms.CheckBox

    Friend WithEvents btnOK As System.Windows.Forms.Button
    ''' <summary>
    ''' Its DialogResult is Cancel and it is the form's CancelButton, so Esc and a click both end in
    ''' Cancel.
    ''' </summary>
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    ''' <summary>ホイールの動作の一覧の並び（cPublicVar.EnumWheelKind の値の順）</summary>
    Private ReadOnly WheelKindNames() As String = {"なし", "上下にスクロール", "写真・ページの切り替え", "拡大・縮小"}

    ''' <summary>
    ''' The controls must exist before Load assigns their values, so the constructor builds them
    ''' first.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Check boxes are 20 high. The default width of 420 lets a caption fill a tab row. The control
    ''' is added to Parent and returned so the caller can keep it in a WithEvents field, which is
    ''' what connects handlers such as chk_CheckedChanged.
    ''' </summary>
    Private Function NewCheck(ByVal Parent As Control, ByVal strName As String, ByVal strText As String, ByVal X As Integer, ByVal Y As Integer, Optional ByVal W As Integer = 420) As CheckBox
        Dim c As New CheckBox
        c.Name = strName
        c.Text = strText
        c.Location = New System.Drawing.Point(X, Y)
        c.Size = New System.Drawing.Size(W, 20)
        Parent.Controls.Add(c)
        Return c
    End Function

    ''' <summary>
    ''' The label is placed 3 pixels below Y so its text lines up with a combo or spinner placed at
    ''' the same Y.
    ''' </summary>
    Private Function NewLabel(ByVal Parent As Control, ByVal strName As String, ByVal strText As String, ByVal X As Integer, ByVal Y As Integer, ByVal W As Integer) As Label
        Dim c As New Label
        c.Name = strName
        c.Text = strText
        c.Location = New System.Drawing.Point(X, Y + 3)
        c.Size = New System.Drawing.Size(W, 18)
        Parent.Controls.Add(c)
        Return c
    End Function

    ''' <summary>
    ''' DropDownList stops free typing, so SelectedIndex is the only value read back. AddRange
    ''' copies the strings into this combo's own collection, so several combos can share one array
    ''' such as WheelKindNames.
    ''' </summary>
    Private Function NewCombo(ByVal Parent As Control, ByVal strName As String, ByVal Items() As String, ByVal X As Integer, ByVal Y As Integer, ByVal W As Integer) As ComboBox
        Dim c As New ComboBox
        c.Name = strName
        c.DropDownStyle = ComboBoxStyle.DropDownList
        c.Items.AddRange(Items)
        c.Location = New System.Drawing.Point(X, Y)
        c.Size = New System.Drawing.Size(W, 20)
        Parent.Controls.Add(c)
        Return c
    End Function

    Private Sub InitializeComponent()
        Me.SuspendLayout()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabThumbNail = New System.Windows.Forms.TabPage("サムネイル")
        Me.TabAlbum = New System.Windows.Forms.TabPage("アルバム")
        Me.TabBoot = New System.Windows.Forms.TabPage("起動・終了")
        Me.TabWheel = New System.Windows.Forms.TabPage("マウスホイール")
        Me.TabThumbNail.Name = "TabThumbNail"
        Me.TabAlbum.Name = "TabAlbum"
        Me.TabBoot.Name = "TabBoot"
        Me.TabWheel.Name = "TabWheel"
        '
        'TabControl1
        '
        Me.TabControl1.Location = New System.Drawing.Point(10, 10)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.Size = New System.Drawing.Size(470, 330)
        Me.TabControl1.TabPages.AddRange(New System.Windows.Forms.TabPage() {Me.TabThumbNail, Me.TabAlbum, Me.TabBoot, Me.TabWheel})
        '
        'TabThumbNail
        '
        Me.GroupFileType = New System.Windows.Forms.GroupBox()
        Me.GroupFileType.Name = "GroupFileType"
        Me.GroupFileType.Text = "サムネイル欄に表示するファイルの種類"
        Me.GroupFileType.Location = New System.Drawing.Point(10, 8)
        Me.GroupFileType.Size = New System.Drawing.Size(440, 70)
        Me.TabThumbNail.Controls.Add(Me.GroupFileType)
        Me.chkJPEG = NewCheck(Me.GroupFileType, "chkJPEG", "JPEG", 14, 20, 90)
        Me.chkBMP = NewCheck(Me.GroupFileType, "chkBMP", "BMP", 110, 20, 90)
        Me.chkTIFF = NewCheck(Me.GroupFileType, "chkTIFF", "TIFF", 206, 20, 90)
        Me.chkGIF = NewCheck(Me.GroupFileType, "chkGIF", "GIF", 14, 42, 90)
        Me.chkPNG = NewCheck(Me.GroupFileType, "chkPNG", "PNG", 110, 42, 90)
        Me.chkHEIC = NewCheck(Me.GroupFileType, "chkHEIC", "HEIC/HEIF", 206, 42, 120)
        Me.chkThumbNailAutoRotation = NewCheck(Me.TabThumbNail, "chkThumbNailAutoRotation", "サムネイルを撮影時の向き（Exif）に合わせて回転して表示する", 14, 88)
        Me.chkUseExifPic = NewCheck(Me.TabThumbNail, "chkUseExifPic", "Exifの縮小画像を使ってサムネイルを速く表示する", 14, 112)
        Me.chkDoExploreLikeSort = NewCheck(Me.TabThumbNail, "chkDoExploreLikeSort", "ファイルをエクスプローラーと同じ順に並べる", 14, 136)
        Me.chkThumbAddedTempMarker = NewCheck(Me.TabThumbNail, "chkThumbAddedTempMarker", "アルバムに追加した写真に印を付ける", 14, 160)
        Me.chkUseCatalog = NewCheck(Me.TabThumbNail, "chkUseCatalog", "サムネイルのカタログファイルを使う（2回目から速く表示）", 14, 184)
        Me.lblCatalogValid = NewLabel(Me.TabThumbNail, "lblCatalogValid", "カタログファイルの保存期間：", 34, 208, 170)
        Me.ComboCatalogValid = NewCombo(Me.TabThumbNail, "ComboCatalogValid", New String() {"30日", "90日", "180日", "365日", "削除しない"}, 206, 208, 110)
        '
        'TabAlbum
        '
        Me.chkPicAutoRotation = NewCheck(Me.TabAlbum, "chkPicAutoRotation", "アルバムの写真を撮影時の向き（Exif）に合わせて回転する", 14, 14)
        Me.chkCheckPicAddedOnReadAlbum = NewCheck(Me.TabAlbum, "chkCheckPicAddedOnReadAlbum", "アルバムを開いたとき、追加済みの写真をサムネイル欄で調べる", 14, 38)
        Me.chkCheckPicAddedOnChangeGroup = NewCheck(Me.TabAlbum, "chkCheckPicAddedOnChangeGroup", "グループを切り替えたとき、追加済みの写真をサムネイル欄で調べる", 14, 62)
        Me.chkSaveExif = NewCheck(Me.TabAlbum, "chkSaveExif", "写真を保存するときExif情報を残す", 14, 86)
        Me.chkSaveExifThumbnail = NewCheck(Me.TabAlbum, "chkSaveExifThumbnail", "写真を保存するときExifの縮小画像を残す", 14, 110)
        Me.chkExcelOpen = NewCheck(Me.TabAlbum, "chkExcelOpen", "Excel保存の後、保存したファイルをExcelで開く", 14, 134)
        '
        'TabBoot
        '
        Me.chkBootCheckUpDate = NewCheck(Me.TabBoot, "chkBootCheckUpDate", "起動したときに新しいバージョンを確認する", 14, 14)
        Me.chkTree1FlagStartFolder = NewCheck(Me.TabBoot, "chkTree1FlagStartFolder", "フォルダ欄を前回表示したフォルダから始める", 14, 38)
        Me.chkTree2FlagStartFolder = NewCheck(Me.TabBoot, "chkTree2FlagStartFolder", "アルバムデータ欄を前回表示したフォルダから始める", 14, 62)
        Me.chkLastAlbumMode = NewCheck(Me.TabBoot, "chkLastAlbumMode", "前回終了時の画面モードで起動する", 14, 86)
        Me.chkLastThumbNailMode = NewCheck(Me.TabBoot, "chkLastThumbNailMode", "前回終了時のサムネイルの表示方法で起動する", 14, 110)
        Me.chkLastLayoutType = NewCheck(Me.TabBoot, "chkLastLayoutType", "前回終了時のアルバムのページ表示（単ページ・見開き）で起動する", 14, 134)
        Me.chkLastThumbNailSize = NewCheck(Me.TabBoot, "chkLastThumbNailSize", "前回終了時のサムネイルの大きさで起動する", 14, 158)
        '
        'TabWheel
        '
        Me.lblThumbNailWheel = NewLabel(Me.TabWheel, "lblThumbNailWheel", "サムネイル欄：ホイール", 14, 12, 190)
        Me.ComboThumbNailWheel = NewCombo(Me.TabWheel, "ComboThumbNailWheel", WheelKindNames, 210, 12, 180)
        Me.lblScrollRows = NewLabel(Me.TabWheel, "lblScrollRows", "　1回でスクロールする行数", 14, 38, 190)
        Me.NumScrollRows = New NumericUpDown()
        Me.NumScrollRows.Name = "NumScrollRows"
        Me.NumScrollRows.Minimum = 1
        Me.NumScrollRows.Maximum = 20
        Me.NumScrollRows.Location = New System.Drawing.Point(210, 38)
        Me.NumScrollRows.Size = New System.Drawing.Size(60, 19)
        Me.TabWheel.Controls.Add(Me.NumScrollRows)
        Me.lblAlbumWheel = NewLabel(Me.TabWheel, "lblAlbumWheel", "アルバム欄：ホイール", 14, 68, 190)
        Me.ComboAlbumWheel = NewCombo(Me.TabWheel, "ComboAlbumWheel", WheelKindNames, 210, 68, 180)
        Me.lblAlbumCtrlWheel = NewLabel(Me.TabWheel, "lblAlbumCtrlWheel", "アルバム欄：Ctrl＋ホイール", 14, 94, 190)
        Me.ComboAlbumCtrlWheel = NewCombo(Me.TabWheel, "ComboAlbumCtrlWheel", WheelKindNames, 210, 94, 180)
        Me.lblAlbumShiftWheel = NewLabel(Me.TabWheel, "lblAlbumShiftWheel", "アルバム欄：Shift＋ホイール", 14, 120, 190)
        Me.ComboAlbumShiftWheel = NewCombo(Me.TabWheel, "ComboAlbumShiftWheel", WheelKindNames, 210, 120, 180)
        Me.lblImageViewWheel = NewLabel(Me.TabWheel, "lblImageViewWheel", "拡大表示：ホイール", 14, 150, 190)
        Me.ComboImageViewWheel = NewCombo(Me.TabWheel, "ComboImageViewWheel", WheelKindNames, 210, 150, 180)
        Me.lblImageViewCtrlWheel = NewLabel(Me.TabWheel, "lblImageViewCtrlWheel", "拡大表示：Ctrl＋ホイール", 14, 176, 190)
        Me.ComboImageViewCtrlWheel = NewCombo(Me.TabWheel, "ComboImageViewCtrlWheel", WheelKindNames, 210, 176, 180)
        Me.lblCommentInfoWheel = NewLabel(Me.TabWheel, "lblCommentInfoWheel", "写真の詳細編集：ホイール", 14, 206, 190)
        Me.ComboCommentInfoWheel = NewCombo(Me.TabWheel, "ComboCommentInfoWheel", WheelKindNames, 210, 206, 180)
        Me.lblCommentInfoCtrlWheel = NewLabel(Me.TabWheel, "lblCommentInfoCtrlWheel", "写真の詳細編集：Ctrl＋ホイール", 14, 232, 190)
        Me.ComboCommentInfoCtrlWheel = NewCombo(Me.TabWheel, "ComboCommentInfoCtrlWheel", WheelKindNames, 210, 232, 180)
        Me.chkPicScaleWheelDirection = NewCheck(Me.TabWheel, "chkPicScaleWheelDirection", "ホイールを奥へ回すと拡大する", 14, 262)
        Me.chkPageMoveWheelDirection = NewCheck(Me.TabWheel, "chkPageMoveWheelDirection", "ホイールを奥へ回すと次の写真・ページへ進む", 14, 284)
        '
        'btnOK
        '
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnOK.Location = New System.Drawing.Point(310, 350)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(82, 26)
        Me.btnOK.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(398, 350)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(82, 26)
        Me.btnCancel.Text = "キャンセル"
        '
        'frmOption
        '
        Me.AcceptButton = Me.btnOK
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(490, 388)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOption"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "動作設定"
        Me.ResumeLayout(False)
    End Sub

    ''' <summary>
    ''' The enum's integer value is used directly as the list position, which works only while
    ''' WheelKindNames keeps the enum's order. An out-of-range value falls back to the first item;
    ''' with four items, a value of 7 selects index 0.
    ''' </summary>
    Private Shared Sub SetWheelCombo(ByVal Combo As ComboBox, ByVal Kind As cPublicVar.EnumWheelKind)
        Dim Index As Integer = CInt(Kind)
        If Index < 0 OrElse Index >= Combo.Items.Count Then Index = 0
        Combo.SelectedIndex = Index
    End Sub

    ''' <summary>
    ''' With no selection, SelectedIndex is -1; Math.Max turns it into 0, the first kind.
    ''' </summary>
    Private Shared Function GetWheelCombo(ByVal Combo As ComboBox) As cPublicVar.EnumWheelKind
        Return CType(Math.Max(Combo.SelectedIndex, 0), cPublicVar.EnumWheelKind)
    End Function

    Private Sub frmOption_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The result is preset to Cancel so that closing with the title bar, Esc or Cancel all
        ' report Cancel. Only btnOK_Click changes it.
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel

        chkJPEG.Checked = cPublicVar.m_FlagJPEG
        chkBMP.Checked = cPublicVar.m_FlagBMP
        chkTIFF.Checked = cPublicVar.m_FlagTIFF
        chkGIF.Checked = cPublicVar.m_FlagGIF
        chkPNG.Checked = cPublicVar.m_FlagPNG
        chkHEIC.Checked = cPublicVar.m_FlagHEIC
        chkThumbNailAutoRotation.Checked = cPublicVar.m_FlagThumbNailAutoRotation
        chkUseExifPic.Checked = cPublicVar.m_FlagUseExifPic
        chkDoExploreLikeSort.Checked = cPublicVar.m_FlagDoExploreLikeSort
        chkThumbAddedTempMarker.Checked = cPublicVar.m_FlagThumbAddedTempMarker
        chkUseCatalog.Checked = cPublicVar.m_FlagUseCatalog
        ' Five periods are listed, so a stored index of 5 or -1 shows the first period instead of
        ' throwing.
        If cDrawPicture.m_CatalogFileValidTimeIndex >= 0 AndAlso cDrawPicture.m_CatalogFileValidTimeIndex < ComboCatalogValid.Items.Count Then
            ComboCatalogValid.SelectedIndex = cDrawPicture.m_CatalogFileValidTimeIndex
        Else
            ComboCatalogValid.SelectedIndex = 0
        End If

        chkPicAutoRotation.Checked = cPublicVar.m_FlagPicAutoRotation
        chkCheckPicAddedOnReadAlbum.Checked = cPublicVar.m_FlagCheckPicAddedOnReadAlbum
        chkCheckPicAddedOnChangeGroup.Checked = cPublicVar.m_FlagCheckPicAddedOnChangeGroup
        chkSaveExif.Checked = cPublicVar.m_FlagSaveExif
        chkSaveExifThumbnail.Checked = cPublicVar.m_FlagSaveExifThumbnail
        chkExcelOpen.Checked = cPublicVar.m_FlagExcelOpen

        chkBootCheckUpDate.Checked = cPublicVar.m_FlagBootCheckUpDate
        chkTree1FlagStartFolder.Checked = cPublicVar.m_Tree1FlagStartFolder
        chkTree2FlagStartFolder.Checked = cPublicVar.m_Tree2FlagStartFolder
        chkLastAlbumMode.Checked = cPublicVar.m_FlagLastAlbumMode
        chkLastThumbNailMode.Checked = cPublicVar.m_FlagLastThumbNailMode
        chkLastLayoutType.Checked = cPublicVar.m_FlagLastLayoutType
        chkLastThumbNailSize.Checked = cPublicVar.m_FlagLastThumbNailSize

        SetWheelCombo(ComboThumbNailWheel, cPublicVar.m_ThumbNailWheel)
        SetWheelCombo(ComboAlbumWheel, cPublicVar.m_AlbumWheel)
        SetWheelCombo(ComboAlbumCtrlWheel, cPublicVar.m_AlbumCtrlWheel)
        SetWheelCombo(ComboAlbumShiftWheel, cPublicVar.m_AlbumShiftWheel)
        SetWheelCombo(ComboImageViewWheel, cPublicVar.m_ImageViewWheel)
        SetWheelCombo(ComboImageViewCtrlWheel, cPublicVar.m_ImageViewCtrlWheel)
        SetWheelCombo(ComboCommentInfoWheel, cPublicVar.m_CommentInfoWheel)
        SetWheelCombo(ComboCommentInfoCtrlWheel, cPublicVar.m_CommentInfoCtrlWheel)
        ' Assigning a Value outside Minimum..Maximum throws, so an out-of-range stored count is
        ' skipped. The spinner then stays at 1, because raising Minimum to 1 also raised its
        ' Value.
        If cPublicVar.m_ThumbnailScrollRows >= NumScrollRows.Minimum AndAlso cPublicVar.m_ThumbnailScrollRows <= NumScrollRows.Maximum Then
            NumScrollRows.Value = cPublicVar.m_ThumbnailScrollRows
        End If
        chkPicScaleWheelDirection.Checked = cPublicVar.m_FlagPicScaleWheelDirection
        chkPageMoveWheelDirection.Checked = cPublicVar.m_FlagPageMoveWheelDirection
        ' Setting Checked raises CheckedChanged only when the value actually changes, so the
        ' dependent controls are set explicitly here for their starting state.
        SetEnabled()
    End Sub

    ''' <summary>
    ''' Keeps the enabled state of dependent controls in step with their parent check boxes. This
    ''' only changes their appearance, not their saved values.
    ''' </summary>
    Private Sub SetEnabled()
        lblCatalogValid.Enabled = chkUseCatalog.Checked
        ComboCatalogValid.Enabled = chkUseCatalog.Checked
        chkSaveExifThumbnail.Enabled = chkSaveExif.Checked
    End Sub

    ''' <summary>
    ''' One handler serves both parent boxes, since SetEnabled recomputes every dependent control at
    ''' once.
    ''' </summary>
    Private Sub chk_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkUseCatalog.CheckedChanged, chkSaveExif.CheckedChanged
        SetEnabled()
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' When all six boxes are unchecked, a message is shown, the thumbnail tab is brought
        ' forward and the handler returns. Nothing is written and the dialog stays open.
        If Not (chkJPEG.Checked Or chkBMP.Checked Or chkTIFF.Checked Or chkGIF.Checked Or chkPNG.Checked Or chkHEIC.Checked) Then
            MessageBox.Show("サムネイル欄に表示するファイルの種類を一つ以上選んでください。", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            TabControl1.SelectedTab = TabThumbNail
            Exit Sub
        End If

        cPublicVar.m_FlagJPEG = chkJPEG.Checked
        cPublicVar.m_FlagBMP = chkBMP.Checked
        cPublicVar.m_FlagTIFF = chkTIFF.Checked
        cPublicVar.m_FlagGIF = chkGIF.Checked
        cPublicVar.m_FlagPNG = chkPNG.Checked
        cPublicVar.m_FlagHEIC = chkHEIC.Checked
        cPublicVar.m_FlagThumbNailAutoRotation = chkThumbNailAutoRotation.Checked
        cPublicVar.m_FlagUseExifPic = chkUseExifPic.Checked
        cPublicVar.m_FlagDoExploreLikeSort = chkDoExploreLikeSort.Checked
        cPublicVar.m_FlagThumbAddedTempMarker = chkThumbAddedTempMarker.Checked
        cPublicVar.m_FlagUseCatalog = chkUseCatalog.Checked
        ' With no selection, -1 is stored as 0, the same fallback Load uses.
        cDrawPicture.m_CatalogFileValidTimeIndex = Math.Max(ComboCatalogValid.SelectedIndex, 0)

        cPublicVar.m_FlagPicAutoRotation = chkPicAutoRotation.Checked
        cPublicVar.m_FlagCheckPicAddedOnReadAlbum = chkCheckPicAddedOnReadAlbum.Checked
        cPublicVar.m_FlagCheckPicAddedOnChangeGroup = chkCheckPicAddedOnChangeGroup.Checked
        cPublicVar.m_FlagSaveExif = chkSaveExif.Checked
        cPublicVar.m_FlagSaveExifThumbnail = chkSaveExifThumbnail.Checked
        cPublicVar.m_FlagExcelOpen = chkExcelOpen.Checked

        cPublicVar.m_FlagBootCheckUpDate = chkBootCheckUpDate.Checked
        cPublicVar.m_Tree1FlagStartFolder = chkTree1FlagStartFolder.Checked
        cPublicVar.m_Tree2FlagStartFolder = chkTree2FlagStartFolder.Checked
        cPublicVar.m_FlagLastAlbumMode = chkLastAlbumMode.Checked
        cPublicVar.m_FlagLastThumbNailMode = chkLastThumbNailMode.Checked
        cPublicVar.m_FlagLastLayoutType = chkLastLayoutType.Checked
        cPublicVar.m_FlagLastThumbNailSize = chkLastThumbNailSize.Checked

        cPublicVar.m_ThumbNailWheel = GetWheelCombo(ComboThumbNailWheel)
        cPublicVar.m_AlbumWheel = GetWheelCombo(ComboAlbumWheel)
        cPublicVar.m_AlbumCtrlWheel = GetWheelCombo(ComboAlbumCtrlWheel)
        cPublicVar.m_AlbumShiftWheel = GetWheelCombo(ComboAlbumShiftWheel)
        cPublicVar.m_ImageViewWheel = GetWheelCombo(ComboImageViewWheel)
        cPublicVar.m_ImageViewCtrlWheel = GetWheelCombo(ComboImageViewCtrlWheel)
        cPublicVar.m_CommentInfoWheel = GetWheelCombo(ComboCommentInfoWheel)
        cPublicVar.m_CommentInfoCtrlWheel = GetWheelCombo(ComboCommentInfoCtrlWheel)
        ' Value is a Decimal held between 1 and 20, so CInt cannot overflow.
        cPublicVar.m_ThumbnailScrollRows = CInt(NumScrollRows.Value)
        cPublicVar.m_FlagPicScaleWheelDirection = chkPicScaleWheelDirection.Checked
        cPublicVar.m_FlagPageMoveWheelDirection = chkPageMoveWheelDirection.Checked

        ' This is set before Close so that the caller sees OK when the dialog returns.
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' Sets the same Cancel result that Load preset, so a caller reading m_ReturnDialog gets Cancel
    ''' whichever way the form closed.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
End Namespace

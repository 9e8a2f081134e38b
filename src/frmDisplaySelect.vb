' Picks the map tool, the pane whose photos are used, and whether only the selected photos or all
' of them are shown, then starts the viewer. Load copies the current choices from cDrawPicture and
' cPublicVar into the radio buttons, and SetTarget keeps the target group consistent with the
' chosen pane. btnOK_Click writes the choices back to the same shared fields before calling
' cDrawPicture.BootSky_Eye, so the viewer reads the new values.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
''' <summary>
''' 撮影位置の表示：写真の位置（Exif の GPS 情報）を地図に表示するツールと、対象（選択中の写真かすべての写真か）を
''' 選び、画像ビューアに渡す（cDrawPicture.BootSky_Eye）。どの欄の写真か（cPublicVar.emDisplayPic：アルバム欄・
''' サムネイル欄）は呼び出し側が選んでおき、ここで変えられる（ツールバーの「撮影位置」は選ばずに開く）。
''' </summary>
Public Class frmDisplaySelect
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents GroupTool As System.Windows.Forms.GroupBox
    Friend WithEvents OptGoogleEarth As System.Windows.Forms.RadioButton
    Friend WithEvents OptGoogleMap As System.Windows.Forms.RadioButton
    Friend WithEvents GroupPic As System.Windows.Forms.GroupBox
    Friend WithEvents OptThumbnailPic As System.Windows.Forms.RadioButton
    Friend WithEvents OptAlbumPic As System.Windows.Forms.RadioButton
    Friend WithEvents GroupTarget As System.Windows.Forms.GroupBox
    Friend WithEvents OptSelectedPic As System.Windows.Forms.RadioButton
    Friend WithEvents OptAllPic As System.Windows.Forms.RadioButton
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.GroupTool = New System.Windows.Forms.GroupBox()
        Me.OptGoogleEarth = New System.Windows.Forms.RadioButton()
        Me.OptGoogleMap = New System.Windows.Forms.RadioButton()
        Me.GroupPic = New System.Windows.Forms.GroupBox()
        Me.OptThumbnailPic = New System.Windows.Forms.RadioButton()
        Me.OptAlbumPic = New System.Windows.Forms.RadioButton()
        Me.GroupTarget = New System.Windows.Forms.GroupBox()
        Me.OptSelectedPic = New System.Windows.Forms.RadioButton()
        Me.OptAllPic = New System.Windows.Forms.RadioButton()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.GroupTool.SuspendLayout()
        Me.GroupPic.SuspendLayout()
        Me.GroupTarget.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblMessage
        '
        Me.lblMessage.Location = New System.Drawing.Point(14, 12)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(350, 30)
        Me.lblMessage.Text = "GPS情報のある写真の撮影位置を地図上に表示します。"
        '
        'GroupTool
        '
        Me.GroupTool.Controls.Add(Me.OptGoogleEarth)
        Me.GroupTool.Controls.Add(Me.OptGoogleMap)
        Me.GroupTool.Location = New System.Drawing.Point(16, 44)
        Me.GroupTool.Name = "GroupTool"
        Me.GroupTool.Size = New System.Drawing.Size(348, 72)
        Me.GroupTool.Text = "表示する地図"
        '
        'OptGoogleEarth
        '
        Me.OptGoogleEarth.Location = New System.Drawing.Point(14, 20)
        Me.OptGoogleEarth.Name = "OptGoogleEarth"
        Me.OptGoogleEarth.Size = New System.Drawing.Size(320, 20)
        Me.OptGoogleEarth.Text = "Google Earth"
        '
        'OptGoogleMap
        '
        Me.OptGoogleMap.Location = New System.Drawing.Point(14, 44)
        Me.OptGoogleMap.Name = "OptGoogleMap"
        Me.OptGoogleMap.Size = New System.Drawing.Size(320, 20)
        Me.OptGoogleMap.Text = "Google Map"
        '
        'GroupPic
        '
        Me.GroupPic.Controls.Add(Me.OptThumbnailPic)
        Me.GroupPic.Controls.Add(Me.OptAlbumPic)
        Me.GroupPic.Location = New System.Drawing.Point(16, 122)
        Me.GroupPic.Name = "GroupPic"
        Me.GroupPic.Size = New System.Drawing.Size(348, 72)
        Me.GroupPic.Text = "写真の場所"
        '
        'OptThumbnailPic
        '
        Me.OptThumbnailPic.Location = New System.Drawing.Point(14, 20)
        Me.OptThumbnailPic.Name = "OptThumbnailPic"
        Me.OptThumbnailPic.Size = New System.Drawing.Size(320, 20)
        Me.OptThumbnailPic.Text = "サムネイル欄"
        '
        'OptAlbumPic
        '
        Me.OptAlbumPic.Location = New System.Drawing.Point(14, 44)
        Me.OptAlbumPic.Name = "OptAlbumPic"
        Me.OptAlbumPic.Size = New System.Drawing.Size(320, 20)
        Me.OptAlbumPic.Text = "アルバム欄"
        '
        'GroupTarget
        '
        Me.GroupTarget.Controls.Add(Me.OptSelectedPic)
        Me.GroupTarget.Controls.Add(Me.OptAllPic)
        Me.GroupTarget.Location = New System.Drawing.Point(16, 200)
        Me.GroupTarget.Name = "GroupTarget"
        Me.GroupTarget.Size = New System.Drawing.Size(348, 72)
        Me.GroupTarget.Text = "表示する写真"
        '
        'OptSelectedPic
        '
        Me.OptSelectedPic.Location = New System.Drawing.Point(14, 20)
        Me.OptSelectedPic.Name = "OptSelectedPic"
        Me.OptSelectedPic.Size = New System.Drawing.Size(320, 20)
        Me.OptSelectedPic.Text = "選択している写真"
        '
        'OptAllPic
        '
        Me.OptAllPic.Location = New System.Drawing.Point(14, 44)
        Me.OptAllPic.Name = "OptAllPic"
        Me.OptAllPic.Size = New System.Drawing.Size(320, 20)
        Me.OptAllPic.Text = "すべての写真"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(194, 284)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(82, 26)
        Me.btnOK.Text = "表示"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(282, 284)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(82, 26)
        Me.btnCancel.Text = "キャンセル"
        '
        'frmDisplaySelect
        '
        Me.AcceptButton = Me.btnOK
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(380, 322)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.GroupTool)
        Me.Controls.Add(Me.GroupPic)
        Me.Controls.Add(Me.GroupTarget)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDisplaySelect"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "撮影位置の表示"
        Me.GroupTool.ResumeLayout(False)
        Me.GroupPic.ResumeLayout(False)
        Me.GroupTarget.ResumeLayout(False)
        Me.ResumeLayout(False)
    End Sub

    Private Sub frmDisplaySelect_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The result stays Cancel until OK is pressed, so closing the window any other way reports
        ' Cancel.
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel
        If cDrawPicture.emDisplayTool = cPublicVar.DisplayTool.MM_Google_Map Then
            OptGoogleMap.Checked = True
        Else
            OptGoogleEarth.Checked = True
        End If

        If cPublicVar.emDisplayPic = cPublicVar.DisplayPic.MM_Album Then
            OptAlbumPic.Checked = True
        Else
            OptThumbnailPic.Checked = True
        End If
        ' Setting OptAlbumPic.Checked above has already run SetTarget through CheckedChanged,
        ' using an OptAllPic state that was not yet restored; this call applies the stored
        ' all-photos flag last.
        SetTarget(cPublicVar.m_FlagDisplayAllPic)
    End Sub

    Private Sub OptAlbumPic_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptAlbumPic.CheckedChanged
        ' This fires both when the album option is checked and when it is unchecked, so switching
        ' panes in either direction re-evaluates the target while keeping the current All choice
        ' where possible.
        SetTarget(OptAllPic.Checked)
    End Sub

    ' 選択している写真があるか（アルバム欄は選択中の写真、サムネイル欄は選択中のファイル）
    Private Sub SetTarget(ByVal FlagAllPic As Boolean)
        Dim FlagSelected As Boolean
        If OptAlbumPic.Checked Then
            FlagSelected = cPublicVar.m_FlagPicSelected
            GroupTarget.Text = "表示する写真（アルバム欄）"
        Else
            FlagSelected = (cPublicVar.m_SelectedTotalNum > 0)
            GroupTarget.Text = "表示する写真（サムネイル欄）"
        End If
        OptSelectedPic.Enabled = FlagSelected
        ' When there is no selection, OptSelectedPic is disabled and All is forced; for example,
        ' an empty thumbnail selection (m_SelectedTotalNum 0) checks OptAllPic even if FlagAllPic
        ' is False.
        If FlagSelected AndAlso FlagAllPic = False Then
            OptSelectedPic.Checked = True
        Else
            OptAllPic.Checked = True
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If OptGoogleMap.Checked Then
            cDrawPicture.emDisplayTool = cPublicVar.DisplayTool.MM_Google_Map
        Else
            cDrawPicture.emDisplayTool = cPublicVar.DisplayTool.MM_Google_Earth
        End If
        If OptAlbumPic.Checked Then
            cPublicVar.emDisplayPic = cPublicVar.DisplayPic.MM_Album
        Else
            cPublicVar.emDisplayPic = cPublicVar.DisplayPic.MM_Thumbnail
        End If
        cPublicVar.m_FlagDisplayAllPic = OptAllPic.Checked
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.OK
        Me.Close()
        ' Closing first and letting pending messages run lets the dialog disappear before
        ' BootSky_Eye starts.
        Application.DoEvents()
        cDrawPicture.BootSky_Eye()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
End Namespace

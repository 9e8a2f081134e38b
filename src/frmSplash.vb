Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
    ''' <summary>
    ''' The start window (the main form of My.MyApplication): shown while the program starts
    ''' (cPublicVar.m_FlagfrmSplashShow), it opens the password window (frmPassword unlocks or
    ''' continues as trial, then shows Thumbnail or the trial notice Limit). The main window closes it
    ''' once it is shown (Thumbnail_Shown), or when the main window cannot start (Thumbnail.FormLoad.vb,
    ''' Thumbnail.LabelIndex.vb). If the password window or the trial notice is closed without going on, the
    ''' splash closes too and the program ends.
    ''' </summary>
    Public Class frmSplash
        Inherits System.Windows.Forms.Form

        Friend WithEvents lblProductName As System.Windows.Forms.Label
        Friend WithEvents lblVersion As System.Windows.Forms.Label
        Friend WithEvents lblMessage As System.Windows.Forms.Label

        Public Sub New()
            MyBase.New()
            InitializeComponent()
        End Sub

        Private Sub InitializeComponent()
            Me.lblProductName = New System.Windows.Forms.Label()
            Me.lblVersion = New System.Windows.Forms.Label()
            Me.lblMessage = New System.Windows.Forms.Label()
            Me.SuspendLayout()
            '
            'lblProductName
            '
            Me.lblProductName.Font = New System.Drawing.Font(Me.Font.FontFamily, 16.0!, System.Drawing.FontStyle.Bold)
            Me.lblProductName.ForeColor = System.Drawing.Color.White
            Me.lblProductName.Location = New System.Drawing.Point(20, 40)
            Me.lblProductName.Name = "lblProductName"
            Me.lblProductName.Size = New System.Drawing.Size(380, 34)
            Me.lblProductName.Text = "フリー版フォトマスターII Pro"
            Me.lblProductName.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            '
            'lblVersion
            '
            Me.lblVersion.ForeColor = System.Drawing.Color.White
            Me.lblVersion.Location = New System.Drawing.Point(20, 80)
            Me.lblVersion.Name = "lblVersion"
            Me.lblVersion.Size = New System.Drawing.Size(380, 20)
            Me.lblVersion.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            '
            'lblMessage
            '
            Me.lblMessage.ForeColor = System.Drawing.Color.White
            Me.lblMessage.Location = New System.Drawing.Point(20, 150)
            Me.lblMessage.Name = "lblMessage"
            Me.lblMessage.Size = New System.Drawing.Size(380, 20)
            Me.lblMessage.Text = "起動しています…"
            Me.lblMessage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            '
            'frmSplash
            '
            Me.BackColor = System.Drawing.Color.FromArgb(40, 80, 140)
            Me.ClientSize = New System.Drawing.Size(420, 200)
            Me.Controls.Add(Me.lblProductName)
            Me.Controls.Add(Me.lblVersion)
            Me.Controls.Add(Me.lblMessage)
            Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
            Me.Name = "frmSplash"
            ' In the taskbar: it is the application's main form while the password window is open.
            Me.ShowInTaskbar = True
            Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
            Me.Text = "フリー版フォトマスターII Pro"
            ' Not TopMost: the password window opens in front of it.
            Me.TopMost = False
            Me.ResumeLayout(False)
        End Sub

        Private Sub frmSplash_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
            cPublicVar.m_FlagfrmSplashShow = True
            Dim strVersion As String = mFileSave.NewVersion
            If strVersion IsNot Nothing AndAlso strVersion.StartsWith("Pro") Then strVersion = strVersion.Substring(3)
            lblVersion.Text = strVersion
        End Sub

        Private Sub frmSplash_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Shown
            Me.Refresh()
            AddHandler frmPassword.FormClosed, AddressOf StartWindow_FormClosed
            frmPassword.Show()
            frmPassword.Activate()
        End Sub

        Private Sub frmSplash_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles MyBase.FormClosed
            cPublicVar.m_FlagfrmSplashShow = False
        End Sub

        ''' <summary>The password window or the trial notice closed: the start goes on only if it opened the next window.</summary>
        Friend Sub StartWindow_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs)
            RemoveHandler CType(sender, Form).FormClosed, AddressOf StartWindow_FormClosed
            ' A window that goes on fades out first (DoOpacity) and shows the next one just after its
            ' Close returns (frmPassword: Limit at once; Limit, frmPassword: Thumbnail after a
            ' DoEvents), so look once the pending messages have run. Until the main window is shown
            ' the splash stays: it is the application's main form, which owns every drop-down menu.
            Dim blnGoOn As Boolean = (CType(sender, Form).Opacity = 0)
            If Me.IsHandleCreated AndAlso Not Me.IsDisposed Then Me.BeginInvoke(New Action(Of Boolean)(AddressOf CloseIfStartStopped), blnGoOn)
        End Sub

        Private Sub CloseIfStartStopped(ByVal blnGoOn As Boolean)
            If cAlbum1.IsFormShown("Thumbnail") Then Exit Sub
            If cAlbum1.IsFormShown("Limit") Then
                AddHandler Limit.FormClosed, AddressOf StartWindow_FormClosed
                Exit Sub
            End If
            If cAlbum1.IsFormShown("frmPassword") Then Exit Sub
            ' The main window is opening: it closes the splash once shown (Thumbnail_Shown).
            If blnGoOn Then Exit Sub
            Me.Close()
        End Sub
    End Class
End Namespace

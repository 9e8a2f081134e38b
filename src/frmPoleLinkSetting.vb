Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
''' <summary>
''' Red-white scales joined through several points. After the points are given
''' (TargetPoleClass = MM_NewPoleClass) OK makes one scale between each two neighbouring points
''' of the owner's PoleLinkPointF, all carrying the number of the first as StartID, and keeps the
''' attributes as the defaults (m_Pole*). For a selected joined scale
''' (MM_SelectedMultiplePoleLinkClass) OK gives the attributes to every selected scale. The
''' answer is left in m_ReturnDialog.
''' </summary>
Friend Class frmPoleLinkSetting
    Inherits System.Windows.Forms.Form

    Friend PanelPole As PoleSettingPanel
    Friend WithEvents btnOK As Button
    Friend WithEvents btnCancel As Button

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.SuspendLayout()
        DlgSetDialogStyle(Me, "赤白帯(距離スケール)の設定", 380, 210)
        PanelPole = New PoleSettingPanel()
        PanelPole.Location = New Point(10, 8)
        Me.Controls.Add(PanelPole)
        DlgAddOKCancel(Me, btnOK, btnCancel)
        Me.Name = "frmPoleLinkSetting"
        Me.ResumeLayout(False)
    End Sub

    Private ReadOnly Property IsNewPole() As Boolean
        Get
            Return mPoleObject.TargetPoleClass = mPoleObject.EnumTargetPoleClass.MM_NewPoleClass
        End Get
    End Property

    Private Sub frmPoleLinkSetting_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        m_ReturnDialog = DialogResult.Cancel
        Dim poles As List(Of Object) = Nothing
        If Not IsNewPole Then poles = DlgGetSelectedObjects(DlgGetOwnerSelectedIndex(Me.Owner), mObjectCommon.EnumObjectSelect.mm_Pole)
        If poles IsNot Nothing AndAlso poles.Count > 0 Then
            PanelPole.SetFromPole(DirectCast(poles(0), cPole))
        Else
            PanelPole.LoadSettings(False)
        End If
    End Sub

    ''' <summary>
    ''' The points given on the owner's photo (album units).
    ''' </summary>
    Private Function GetLinkPoints() As PointF()
        If TypeOf Me.Owner Is CommentInfo Then Return DirectCast(Me.Owner, CommentInfo).PoleLinkPointF
        If TypeOf Me.Owner Is frmThumbNailPicEdit Then Return DirectCast(Me.Owner, frmThumbNailPicEdit).PoleLinkPointF
        Return Nothing
    End Function

    Private Sub MakeLinkPoles()
        Dim pts() As PointF = GetLinkPoints()
        If pts Is Nothing OrElse pts.Length < 2 Then Exit Sub
        Dim Index As Integer = DlgGetOwnerSelectedIndex(Me.Owner)
        If mPoleObject.colPole(Index) Is Nothing Then mPoleObject.colPole(Index) = New Hashtable
        Dim StartID As Integer = mPoleObject.PoleNum(Index) + 1
        For i As Integer = 0 To pts.Length - 2
            Dim p As cPole = DlgNewPoleFromSettings(False)
            p.PX1 = pts(i).X
            p.PY1 = pts(i).Y
            p.PX2 = pts(i + 1).X
            p.PY2 = pts(i + 1).Y
            p.StartID = StartID
            ' Only the last scale of the run gets the square end.
            If i < pts.Length - 2 Then p.FlagEndRightAngle = False
            mObjectCommon.MaxZorder(Index) = mObjectCommon.MaxZorder(Index) + 1
            p.Zorder = mObjectCommon.MaxZorder(Index)
            mPoleObject.PoleNum(Index) = mPoleObject.PoleNum(Index) + 1
            mPoleObject.colPole(Index).Add(CStr(mPoleObject.PoleNum(Index)), p)
        Next
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        PanelPole.SaveSettings(False)
        If IsNewPole Then
            MakeLinkPoles()
        Else
            For Each p As Object In DlgGetSelectedObjects(DlgGetOwnerSelectedIndex(Me.Owner), mObjectCommon.EnumObjectSelect.mm_Pole)
                PanelPole.GetToPole(DirectCast(p, cPole))
            Next
        End If
        m_ReturnDialog = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        m_ReturnDialog = DialogResult.Cancel
        Me.Close()
    End Sub

End Class
End Namespace

' Load picks the target photo from the owner window or from the album list, then fills the
' controls from the GPS data already in that photo. OK checks the input and turns each degree,
' minute and second value into a numerator and denominator pair in a cPublicVar.GPSDATA.
' cDrawPicture.AddExifGPS writes that data into a new copy, and the copy then takes the place of
' the photo. strTargetFilePath is set in Load and read in OK, and the window position is saved on
' close and read back on the next Load.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
''' <summary>
''' Adds position data (latitude, longitude and, when given, the shooting direction and altitude)
''' to the Exif of the JPEG photo shown in the photo detail editor. The photo is written to a
''' copy with the GPS tags, which then replaces it. OK in m_ReturnDialog when the photo was
''' rewritten. The window position is kept in m_frmGPSAddLeft/Top.
''' </summary>
Friend Class frmGPSAdd
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblFile As System.Windows.Forms.Label
    Friend WithEvents Frame1 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Item 0 stands for N and item 1 for S, both when reading the photo and when writing the
    ''' reference tag. ComboKEIDORef is ordered the same way for E and W.
    ''' </summary>
    Friend WithEvents ComboIDORef As System.Windows.Forms.ComboBox
    Friend WithEvents numIDODeg As System.Windows.Forms.NumericUpDown
    Friend WithEvents numIDOMin As System.Windows.Forms.NumericUpDown
    ''' <summary>
    ''' Three decimal places match the denominator of 1000 used for the seconds in btnOK_Click.
    ''' </summary>
    Friend WithEvents numIDOSec As System.Windows.Forms.NumericUpDown
    Friend WithEvents ComboKEIDORef As System.Windows.Forms.ComboBox
    Friend WithEvents numKEIDODeg As System.Windows.Forms.NumericUpDown
    Friend WithEvents numKEIDOMin As System.Windows.Forms.NumericUpDown
    Friend WithEvents numKEIDOSec As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkDirection As System.Windows.Forms.CheckBox
    Friend WithEvents ComboDirectionRef As System.Windows.Forms.ComboBox
    Friend WithEvents numDirection As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkAltitude As System.Windows.Forms.CheckBox
    Friend WithEvents numAltitude As System.Windows.Forms.NumericUpDown
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    ''' <summary>
    ''' Set once in Load and used by btnOK_Click as the photo to rewrite.
    ''' </summary>
    Private strTargetFilePath As String = String.Empty

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Minimum is left at the NumericUpDown default of 0, so no field takes a negative value. The
    ''' hemisphere comes only from the combo boxes.
    ''' </summary>
    Private Function MakeNum(ByVal x As Integer, ByVal y As Integer, ByVal w As Integer, ByVal max As Decimal, ByVal decimals As Integer) As System.Windows.Forms.NumericUpDown
        Dim n As New System.Windows.Forms.NumericUpDown()
        n.Location = New System.Drawing.Point(x, y)
        n.Size = New System.Drawing.Size(w, 19)
        n.Maximum = max
        n.DecimalPlaces = decimals
        Return n
    End Function

    ''' <summary>
    ''' The labels get no field. The parent control owns them once they are added.
    ''' </summary>
    Private Sub AddLabel(ByVal parent As System.Windows.Forms.Control, ByVal text As String, ByVal x As Integer, ByVal y As Integer)
        Dim l As New System.Windows.Forms.Label()
        l.AutoSize = True
        l.Location = New System.Drawing.Point(x, y)
        l.Text = text
        parent.Controls.Add(l)
    End Sub

    Private Sub InitializeComponent()
        Me.lblFile = New System.Windows.Forms.Label()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.ComboIDORef = New System.Windows.Forms.ComboBox()
        Me.ComboKEIDORef = New System.Windows.Forms.ComboBox()
        Me.ComboDirectionRef = New System.Windows.Forms.ComboBox()
        Me.chkDirection = New System.Windows.Forms.CheckBox()
        Me.chkAltitude = New System.Windows.Forms.CheckBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.numIDODeg = MakeNum(90, 22, 50, 90, 0)
        Me.numIDOMin = MakeNum(162, 22, 44, 59, 0)
        Me.numIDOSec = MakeNum(228, 22, 64, 59.999D, 3)
        Me.numKEIDODeg = MakeNum(90, 50, 50, 180, 0)
        Me.numKEIDOMin = MakeNum(162, 50, 44, 59, 0)
        Me.numKEIDOSec = MakeNum(228, 50, 64, 59.999D, 3)
        Me.numDirection = MakeNum(170, 80, 70, 359.99D, 2)
        Me.numAltitude = MakeNum(170, 108, 70, 9999, 0)
        Me.Frame1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblFile
        '
        Me.lblFile.AutoEllipsis = True
        Me.lblFile.Location = New System.Drawing.Point(12, 10)
        Me.lblFile.Name = "lblFile"
        Me.lblFile.Size = New System.Drawing.Size(340, 16)
        '
        'ComboIDORef
        '
        Me.ComboIDORef.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboIDORef.Items.AddRange(New Object() {"北緯", "南緯"})
        Me.ComboIDORef.Location = New System.Drawing.Point(12, 22)
        Me.ComboIDORef.Name = "ComboIDORef"
        Me.ComboIDORef.Size = New System.Drawing.Size(70, 20)
        '
        'ComboKEIDORef
        '
        Me.ComboKEIDORef.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboKEIDORef.Items.AddRange(New Object() {"東経", "西経"})
        Me.ComboKEIDORef.Location = New System.Drawing.Point(12, 50)
        Me.ComboKEIDORef.Name = "ComboKEIDORef"
        Me.ComboKEIDORef.Size = New System.Drawing.Size(70, 20)
        '
        'chkDirection
        '
        Me.chkDirection.AutoSize = True
        Me.chkDirection.Location = New System.Drawing.Point(12, 82)
        Me.chkDirection.Name = "chkDirection"
        Me.chkDirection.Text = "撮影方向"
        '
        'ComboDirectionRef
        '
        Me.ComboDirectionRef.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboDirectionRef.Items.AddRange(New Object() {"真方位", "磁気方位"})
        Me.ComboDirectionRef.Location = New System.Drawing.Point(90, 80)
        Me.ComboDirectionRef.Name = "ComboDirectionRef"
        Me.ComboDirectionRef.Size = New System.Drawing.Size(74, 20)
        '
        'chkAltitude
        '
        Me.chkAltitude.AutoSize = True
        Me.chkAltitude.Location = New System.Drawing.Point(12, 110)
        Me.chkAltitude.Name = "chkAltitude"
        Me.chkAltitude.Text = "高度"
        '
        'Frame1
        '
        Me.Frame1.Controls.Add(Me.ComboIDORef)
        Me.Frame1.Controls.Add(Me.numIDODeg)
        Me.Frame1.Controls.Add(Me.numIDOMin)
        Me.Frame1.Controls.Add(Me.numIDOSec)
        Me.Frame1.Controls.Add(Me.ComboKEIDORef)
        Me.Frame1.Controls.Add(Me.numKEIDODeg)
        Me.Frame1.Controls.Add(Me.numKEIDOMin)
        Me.Frame1.Controls.Add(Me.numKEIDOSec)
        Me.Frame1.Controls.Add(Me.chkDirection)
        Me.Frame1.Controls.Add(Me.ComboDirectionRef)
        Me.Frame1.Controls.Add(Me.numDirection)
        Me.Frame1.Controls.Add(Me.chkAltitude)
        Me.Frame1.Controls.Add(Me.numAltitude)
        AddLabel(Me.Frame1, "度", 142, 25)
        AddLabel(Me.Frame1, "分", 208, 25)
        AddLabel(Me.Frame1, "秒", 294, 25)
        AddLabel(Me.Frame1, "度", 142, 53)
        AddLabel(Me.Frame1, "分", 208, 53)
        AddLabel(Me.Frame1, "秒", 294, 53)
        AddLabel(Me.Frame1, "度", 242, 83)
        AddLabel(Me.Frame1, "m", 242, 111)
        Me.Frame1.Location = New System.Drawing.Point(12, 32)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(340, 140)
        Me.Frame1.Text = "位置情報"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(186, 182)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(80, 26)
        Me.btnOK.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(272, 182)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(80, 26)
        Me.btnCancel.Text = "キャンセル"
        '
        'frmGPSAdd
        '
        Me.AcceptButton = Me.btnOK
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(364, 220)
        Me.Controls.Add(Me.lblFile)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmGPSAdd"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "位置情報の追加・編集"
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Private Sub SetDMS(ByVal text As String, ByVal numDeg As System.Windows.Forms.NumericUpDown, ByVal numMin As System.Windows.Forms.NumericUpDown, ByVal numSec As System.Windows.Forms.NumericUpDown)
        ' text is the position as cGPS gives it, e.g. "北緯 35度40分48.00秒": its degrees as a Single
        ' would lose the seconds' decimals.
        Dim p() As String = text.Substring(text.IndexOf(" ") + 1).Split("度"c, "分"c, "秒"c)
        ' The trace for "35度40分48.00秒" splits into "35", "40", "48.00" and a trailing empty entry,
        ' giving 35, 40 and 48.00.
        Dim d As Integer = CInt(Val(p(0)))
        Dim m As Integer = CInt(Val(p(1)))
        Dim s As Decimal = CDec(Val(p(2)))
        ' Setting Value above Maximum throws, so every part is clamped first: seconds to 59.999,
        ' degrees to the box's 90 or 180, minutes to 59.
        If s >= 60 Then s = 59.999D
        numDeg.Value = Math.Min(d, CInt(numDeg.Maximum))
        numMin.Value = Math.Min(m, 59)
        numSec.Value = s
    End Sub

    Private Sub frmGPSAdd_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Preset to Cancel, so closing the window by any route other than a successful OK reports
        ' Cancel.
        m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel

        ' The position saved last time is used when it lies on a screen; otherwise the dialog is
        ' centred on its owner.
        Dim pt As New System.Drawing.Point(cPublicVar.m_frmGPSAddLeft, cPublicVar.m_frmGPSAddTop)
        Dim onScreen As Boolean = False
        ' Only the saved top-left point is tested against each screen's working area.
        For Each scr As Screen In Screen.AllScreens
            If scr.WorkingArea.Contains(pt) Then onScreen = True
        Next
        If onScreen Then
            Me.Location = pt
        ElseIf Me.Owner IsNot Nothing Then
            ' Integer halves of the size difference centre the dialog. For example, an owner at
            ' Left 100 and 800 wide with a 380-wide dialog gives 100 + 420 \ 2 = 310.
            Me.Location = New System.Drawing.Point(Owner.Left + (Owner.Width - Me.Width) \ 2, Owner.Top + (Owner.Height - Me.Height) \ 2)
        End If

        ' From the image viewer the photo is the one it shows (ImageView.m_GPSSelectedFilePath).
        If TypeOf Me.Owner Is ImageView Then
            strTargetFilePath = CType(Me.Owner, ImageView).m_GPSSelectedFilePath
        Else
            strTargetFilePath = m_AlbumTempDataFolderPath & PicArray(CommentInfo.emPicNum)
        End If
        lblFile.Text = "写真：" & System.IO.Path.GetFileName(strTargetFilePath)

        ComboIDORef.SelectedIndex = 0
        ComboKEIDORef.SelectedIndex = 0
        ComboDirectionRef.SelectedIndex = 0
        chkDirection.Checked = False
        chkAltitude.Checked = False

        ' Data already in the photo is shown for editing.
        Dim tmIDO, tmKEIDO As Single
        Dim strIDO As String = String.Empty
        Dim strKEIDO As String = String.Empty
        Dim strDirection As String = String.Empty
        Try
            If cGPS.GetGPSIDOKEIDOInfo(strTargetFilePath, tmIDO, tmKEIDO, strIDO, strKEIDO, strDirection) Then
                ' Only the sign of the returned Single is used, for the hemisphere. The digits
                ' come from the text, through SetDMS.
                ComboIDORef.SelectedIndex = If(tmIDO < 0, 1, 0)
                ComboKEIDORef.SelectedIndex = If(tmKEIDO < 0, 1, 0)
                SetDMS(strIDO, numIDODeg, numIDOMin, numIDOSec)
                SetDMS(strKEIDO, numKEIDODeg, numKEIDOMin, numKEIDOSec)
                ' The direction comes as "撮影方向：45度(真北)", the altitude as the line "高度 : 25m" of
                ' the photo's GPS text.
                chkDirection.Checked = strDirection <> String.Empty
                If chkDirection.Checked Then
                    ' For "撮影方向：45度(真北)", the text after "：" is "45度(真北)", and Val stops at 度,
                    ' giving 45.
                    numDirection.Value = CDec(Val(strDirection.Substring(strDirection.IndexOf("：") + 1)))
                    ComboDirectionRef.SelectedIndex = If(strDirection.Contains("磁北"), 1, 0)
                End If
                ' The first call's return value, plus 10, sets the length of a string of null
                ' characters. The second call receives that string.
                Dim strInfo As New String(CChar(vbNullChar), cDrawPicture.GetGPSIDOKEIDO(strTargetFilePath, Nothing) + 10)
                cDrawPicture.GetGPSIDOKEIDO(strTargetFilePath, strInfo)
                chkAltitude.Checked = strInfo.Contains("高度 :")
                ' The label "高度 :" is four characters long, so +4 starts right after it. Val reads
                ' " 25m" as 25.
                If chkAltitude.Checked Then numAltitude.Value = CDec(Val(strInfo.Substring(strInfo.IndexOf("高度 :") + 4)))
            End If
        Catch
        End Try
        ' These lines are needed because CheckedChanged does not fire when Load sets a box that
        ' was already False.
        numDirection.Enabled = chkDirection.Checked
        ComboDirectionRef.Enabled = chkDirection.Checked
        numAltitude.Enabled = chkAltitude.Checked
    End Sub

    Private Sub chkDirection_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkDirection.CheckedChanged
        numDirection.Enabled = chkDirection.Checked
        ComboDirectionRef.Enabled = chkDirection.Checked
    End Sub

    Private Sub chkAltitude_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAltitude.CheckedChanged
        numAltitude.Enabled = chkAltitude.Checked
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' This runs before any Value below is read.
        DlgTakeTypedNumbers(numIDODeg, numIDOMin, numIDOSec, numKEIDODeg, numKEIDOMin, numKEIDOSec, numDirection, numAltitude)
        ' And binds tighter than Or, so the check fails when the latitude or the longitude is 0 in
        ' all three parts.
        If numIDODeg.Value = 0 And numIDOMin.Value = 0 And numIDOSec.Value = 0 _
            Or numKEIDODeg.Value = 0 And numKEIDOMin.Value = 0 And numKEIDOSec.Value = 0 Then
            MessageBox.Show("緯度と経度を入力して下さい。", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        Dim udtGPSDATA As cPublicVar.GPSDATA
        ' GPS version 2.2.0.0.
        udtGPSDATA.version1 = 2
        udtGPSDATA.version2 = 2
        udtGPSDATA.version3 = 0
        udtGPSDATA.version4 = 0
        ' Asc gives the single character code that the Exif reference tags hold.
        udtGPSDATA.piLatRef = If(ComboIDORef.SelectedIndex = 0, Asc("N"), Asc("S"))
        udtGPSDATA.piLonRef = If(ComboKEIDORef.SelectedIndex = 0, Asc("E"), Asc("W"))
        udtGPSDATA.LatDegnum = CInt(numIDODeg.Value)
        udtGPSDATA.LatDegdenom = 1
        udtGPSDATA.LatMinnum = CInt(numIDOMin.Value)
        udtGPSDATA.LatMindenom = 1
        ' Seconds are rationals over 1000, the direction over 100 and the altitude over 1.
        udtGPSDATA.LatSecnum = CInt(numIDOSec.Value * 1000)
        udtGPSDATA.LatSecdenom = 1000
        udtGPSDATA.LonDegnum = CInt(numKEIDODeg.Value)
        udtGPSDATA.LonDegdenom = 1
        udtGPSDATA.LonMinnum = CInt(numKEIDOMin.Value)
        udtGPSDATA.LonMindenom = 1
        udtGPSDATA.LonSecnum = CInt(numKEIDOSec.Value * 1000)
        udtGPSDATA.LonSecdenom = 1000
        If chkDirection.Checked Then
            ' T stands for true north and M for magnetic north.
            udtGPSDATA.piImageDirectionRef = If(ComboDirectionRef.SelectedIndex = 0, Asc("T"), Asc("M"))
            udtGPSDATA.ImageDirectionnum = CInt(numDirection.Value * 100)
            udtGPSDATA.ImageDirectiondenom = 100
        End If
        If chkAltitude.Checked Then
            udtGPSDATA.Altitudenum = CInt(numAltitude.Value)
            udtGPSDATA.Altitudedenom = 1
        End If

        ' The tags are written into a copy beside the photo, which then takes the photo's name.
        Dim strExt As String = System.IO.Path.GetExtension(strTargetFilePath)
        Dim strBaseName As String = System.IO.Path.GetFileNameWithoutExtension(strTargetFilePath)
        Dim ParentFolderPath As String = System.IO.Path.GetDirectoryName(strTargetFilePath) & System.IO.Path.DirectorySeparatorChar
        Dim strCopiedFilePath As String = ParentFolderPath & strBaseName & "のコピー" & strExt
        Dim i As Integer = 1
        ' The search tries "<name>のコピー<ext>", then "<name>のコピー1<ext>", "<name>のコピー2<ext>" and so
        ' on. The first name that does not exist is used.
        Do While My.Computer.FileSystem.FileExists(strCopiedFilePath)
            strCopiedFilePath = ParentFolderPath & strBaseName & "のコピー" & i.ToString & strExt
            i = i + 1
        Loop

        Dim r As Integer
        Try
            ' Only a return of 1 counts as success, and an exception is treated as 0.
            r = cDrawPicture.AddExifGPS(strTargetFilePath, strCopiedFilePath, udtGPSDATA)
        Catch ex As Exception
            r = 0
        End Try
        If r = 1 Then
            Try
                My.Computer.FileSystem.DeleteFile(strTargetFilePath)
                ' RenameFile takes only the new file name, not a path. The copy moves into the
                ' original's name only after the original has been deleted.
                My.Computer.FileSystem.RenameFile(strCopiedFilePath, strBaseName & strExt)
            Catch ex As Exception
                MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' The dialog stays open, and m_ReturnDialog is left at Cancel.
                Exit Sub
            End Try
            m_ReturnDialog = System.Windows.Forms.DialogResult.OK
            Me.Close()
        Else
            MessageBox.Show("写真のExif情報の書き換えができません。写真を参照しているソフトがあれば閉じたうえで再試行して下さい。", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Try
                ' The copy is removed when it exists, and any failure to delete it is ignored.
                If My.Computer.FileSystem.FileExists(strCopiedFilePath) Then My.Computer.FileSystem.DeleteFile(strCopiedFilePath)
            Catch
            End Try
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub frmGPSAdd_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Load reads these values back the next time the dialog opens.
        cPublicVar.m_frmGPSAddLeft = Me.Left
        cPublicVar.m_frmGPSAddTop = Me.Top
    End Sub

End Class
End Namespace

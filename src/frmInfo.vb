' Shows the info and trial dialog, and works out how many trial days remain by checking one
' install day count that is stored in three places: a fixed-size .sys file under the common
' program files folder, a .lms file in the Windows directory, and a DWORD in the registry.
' frmInfo_Load calls CalcRemainedTime. That function returns 0 whenever a source is missing,
' unreadable or disagrees with the others, and otherwise returns the days left until one year
' after install. A result of zero or less makes Load call NextNoUse, which writes a flag into the
' .sys file; later runs read that flag in CalcRemainedTime and AddOverTimedNum and keep returning
' 0. AddOverTimedNum and NextNoUse share the DataArray buffer, and each fills and releases it
' within a single call.
Option Strict Off
Option Explicit On
Imports Microsoft.Win32.Registry
Imports Microsoft.Win32.RegistryKey
Imports Microsoft.Win32.RegistryValueKind
Imports Microsoft.Win32.RegistryKeyPermissionCheck
Imports System.Globalization.CultureInfo

Namespace FreePhotomasterPro.NET
Public Class frmInfo

#Region "定数"
  ''' <summary>
  ''' These wrappers pass straight through to the Kernel32 module, so the rest of the class can read
  ''' and rewrite the .sys file as raw bytes.
  ''' </summary>
  Private Function GetWindowsDirectory(ByRef lpBuffer As String, ByVal nSize As Integer) As Integer
      Return Kernel32.GetWindowsDirectoryA(lpBuffer, nSize)
  End Function
  Private Function CreateFileLong(ByVal lpFileName As String, ByVal dwDesiredAccess As Integer, ByVal dwShareMode As Integer, ByVal lpSecurityAttributes As Integer, ByVal dwCreationDisposition As Integer, ByVal dwFlagsAndAttributes As Integer, ByVal hTemplateFile As Integer) As Integer
      Return Kernel32.CreateFileA(lpFileName, dwDesiredAccess, dwShareMode, lpSecurityAttributes, dwCreationDisposition, dwFlagsAndAttributes, hTemplateFile)
  End Function
  Private Function ReadFile(ByVal hFile As Integer, ByRef lpBuffer As Byte, ByVal nNumberOfBytesToRead As Integer, ByRef lpNumberOfBytesRead As Integer, ByVal lpOverlapped As Integer) As Integer
      Return Kernel32.ReadFile(hFile, lpBuffer, nNumberOfBytesToRead, lpNumberOfBytesRead, lpOverlapped)
  End Function
  Private Function WriteFile(ByVal hFile As Integer, ByRef lpBuffer As Byte, ByVal nNumberOfBytesToWrite As Integer, ByRef lpNumberOfBytesWritten As Integer, ByVal lpOverlapped As Integer) As Integer
      Return Kernel32.WriteFile(hFile, lpBuffer, nNumberOfBytesToWrite, lpNumberOfBytesWritten, lpOverlapped)
  End Function
  Private Function FlushFileBuffers(ByVal hFile As Integer) As Integer
      Return Kernel32.FlushFileBuffers(hFile)
  End Function
  ''' <summary>
  ''' Copies Length bytes from an Integer into a byte buffer; with Length 4 it overwrites one 4-byte
  ''' slot in DataArray.
  ''' </summary>
  Private Sub MoveMemoryIntToByte(ByRef Dest As Byte, ByRef Source As Integer, ByVal Length As Integer)
      Kernel32.MoveBetween(Dest, Source, Length)
  End Sub
  Private Sub MoveMemoryByteToInt(ByRef Dest As Integer, ByRef Source As Byte, ByVal Length As Integer)
      Kernel32.MoveBetween(Dest, Source, Length)
  End Sub
  ''' <summary>
  ''' Buffer for the whole file, sized to the file length in AddOverTimedNum and NextNoUse and set
  ''' to Nothing after each write.
  ''' </summary>
  Private DataArray() As Byte
  ''' <summary>
  ''' The .sys file must be exactly this many bytes long; CalcRemainedTime treats any other length
  ''' as invalid and returns 0.
  ''' </summary>
  Private Const SYSFILELEN As Integer = 220000
  Private Const GENERIC_WRITE As Integer = &H40000000
  Private Const GENERIC_READ As Integer = &H80000000
  Private Const OPEN_EXISTING As Integer = 3
  Private Const FILE_ATTRIBUTE_NORMAL As Integer = &H80
  Private Const INVALID_HANDLE_VALUE As Integer = -1
#End Region


Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
  '透明度を元に戻す
  Call DoOpacity(Me)
  Me.Close()
End Sub

Private Sub frmInfo_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
  Call DoOpacity(Me)
End Sub

Private Sub frmInfo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
  Dim Remained As Integer

  Me.Opacity = 100

  lblOverUse.Visible = False
  lblLast10days1.Visible = False
  lblLast10Days2.Visible = False
  lblOverUse.Left = 42
  lblOverUse.Top = 70

  Call ClearLogFile()


  ' A result of 1 to 10 shows both last-ten-days labels, 11 or more shows only the count, and 0 or
  ' less marks the trial as over, which also covers every failed check.
  Remained = CalcRemainedTime()
  If Remained > 0 Then
    If Remained <= 10 Then
      lblLast10days1.Visible = True
      lblLast10Days2.Visible = True
    End If
    Label4.ForeColor = SystemColors.WindowText
    Label4.Text = "本ソフトの使用期間は、残り" & CStr(Remained) & "日です。"
    m_FlagTrialUseTimeOver = False
  Else
    lblOverUse.Visible = True
    Label4.Text = "本ソフトの使用期間は、残り 0日です。"
    m_FlagTrialUseTimeOver = True
    ' Writes the over-use flag into the .sys file so that later calls to CalcRemainedTime also
    ' return 0.
    Call NextNoUse()
  End If

  lblHyperLink.Text = "http://www.lanraren.jp/"
  lblHyperLink2.Text = "http://www.vector.co.jp/soft/winnt/business/se493672.html?_ga=1.257310413.739801084.1410133145"
  btnMovie.Image = My.Resources.解説ムービーボタン11


End Sub


Private Function GetProgramFilesCommonFolderPath() As String
  Dim strPath As String

  strPath = System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonProgramFiles)
  ' Adds a trailing separator so callers can append a folder name directly.
  If Not strPath.EndsWith(m_strPathSeparatorChar) Then strPath += m_strPathSeparatorChar
  Return strPath
End Function


Private Function CalcRemainedTime() As Integer
  Dim FreeNum As Integer
  Dim strCommonFilePath As String
  Dim strOSInfoFilePath As String, strFuncInfoFilePath As String
  Dim iFileNumOutput As Short, iFileNumInput As Short
  Dim InstalledDate As Date
  Dim InstalledDateFromSYS As Date, InstalledDateFromLMS As Date, InstalledDateFromREG As Date
  Dim FileInf As System.IO.FileInfo
  Dim LimitDate As Date
  Dim RemainedDays As Integer
  Dim test As String
  Dim ExpTermM As Date, ExpTermD As Date, ExpTermY As Date
  Dim dmp As Date
  Dim Flag As Integer
  Dim FlagUseOver As Integer
  Dim OverTimedNum As Integer
  Dim strTempFolderPath As String
  Dim IntegratedTime As Integer
  Dim bytSig As Integer
  Dim intReadData As Integer
  Dim KeyHand As Integer
  Dim Index As Integer, values As Integer, DataType As Integer
  Dim DataInt As Integer, CurrentCultureData As Globalization.CultureInfo
  Dim DataStr As String, DataStrLen As Integer
  Dim ValueData() As Byte
  Dim return_code As Integer, X As Integer, Y As Integer
  Dim strFromLMSFile As String, strTemp As String, strTemp2 As String

  ' If GetWindowsDirectory returns 0, strTempFolderPath stays empty and the .lms path below
  ' becomes just the bare file name.
  strTempFolderPath = String.Empty
  strTemp = New String(Chr(0), 520)
  X = GetWindowsDirectory(strTemp, 520)
  If X <> 0 Then
    strTemp = gGetStrFromBuffer(strTemp)
    If strTemp.Substring(strTemp.Length - 1, 1) <> m_strPathSeparatorChar Then strTemp += m_strPathSeparatorChar
    strTempFolderPath = strTemp
  End If
  Call AppendLogFile(strTempFolderPath)

  strCommonFilePath = Me.GetProgramFilesCommonFolderPath()
  AppendLogFile(strCommonFilePath)

  strOSInfoFilePath = strCommonFilePath & "LanraRen Shared" & m_strPathSeparatorChar & "PhotomasInfoPro.sys"
  strFuncInfoFilePath = strTempFolderPath & "PMCSETPro.lms"

  ' Each missing or malformed source returns 0, which frmInfo_Load handles the same way as an
  ' expired trial.
  If System.IO.File.Exists(strOSInfoFilePath) = False Then
    Return 0
  End If
  AppendLogFile("FileA")
  FileInf = New System.IO.FileInfo(strOSInfoFilePath)
  If FileInf.Length <> SYSFILELEN Then
    AppendLogFile("fA.Length <> SYSFILELEN")
    Return 0
  End If

  If System.IO.File.Exists(strFuncInfoFilePath) = False Then
    Return 0
  End If
  AppendLogFile("FileB")

  strFromLMSFile = String.Empty
  Try
    iFileNumInput = FreeFile()
    ' In Binary mode FileGet positions are 1-based bytes, so these read three 4-byte Integers at
    ' offsets 0, 4 and 8: the install day count, the over-use flag that NextNoUse sets, and the
    ' over-time counter that AddOverTimedNum increments.
    FileOpen(iFileNumInput, strOSInfoFilePath, OpenMode.Binary, OpenAccess.Read)
    FileGet(iFileNumInput, bytSig, 1)
    FileGet(iFileNumInput, FlagUseOver, 5)
    FileGet(iFileNumInput, OverTimedNum, 9)
    FileClose(iFileNumInput)
    AppendLogFile("FileA")
  Catch
    FileClose(iFileNumInput)
    Return 0
  End Try
  ' The comparison yields -1 or 0, so the bitwise And is nonzero only when FlagUseOver is nonzero
  ' and OverTimedNum is at least 1.
  If (FlagUseOver And OverTimedNum >= 1) <> 0 Then
    AppendLogFile("FlagUseOver = " & FlagUseOver.ToString & "OverTimedNum = " & OverTimedNum.ToString)
    Return 0
  End If

  ' The .sys day count is an offset in days from the fixed base date in this line.
  InstalledDateFromSYS = DateAdd(DateInterval.Day, bytSig, CDate("2000/1/1"))
  AppendLogFile(InstalledDateFromSYS.ToString)

  Try
    iFileNumInput = FreeFile()
    FileOpen(iFileNumInput, strFuncInfoFilePath, OpenMode.Binary, OpenAccess.Read)
    ' Each Input overwrites strFromLMSFile, so only the third field read is kept.
    Input(iFileNumInput, strFromLMSFile)
    Input(iFileNumInput, strFromLMSFile)
    Input(iFileNumInput, strFromLMSFile)
    FileClose(iFileNumInput)
    AppendLogFile("FileB")
  Catch
    FileClose(iFileNumInput)
    Return 0
  End Try
  ' The first five characters of that field are skipped and the rest is parsed with CInt as a day
  ' count from the same base as the .sys value, so both files must give the same install date.
  bytSig = CInt(strFromLMSFile.Substring(5))
  InstalledDateFromLMS = DateAdd(DateInterval.Day, bytSig, CDate("2000/1/1"))
  AppendLogFile(InstalledDateFromLMS.ToString)

  test = "SOFTWARE\Classes\PhmdefinefilePro"
  ' &H80000002 is HKEY_LOCAL_MACHINE; bytSig is reset to -1 so that a missing "value" entry can be
  ' detected after the loop.
  return_code = RegOpenKeyEx(&H80000002, test, 0, 1, KeyHand)
  intReadData = 0
  Index = 0
  values = 0
  bytSig = -1
  If return_code = ERROR_SUCCESS Then
    'キーに設定されている値の数を取得する
    return_code = RegQueryInfoKeyV3(KeyHand, Nothing, 0, 0, 0, 0, 0, PointerOfInteger(Y), 0, 0, 0, 0)
    DataInt = 4
    ReDim ValueData(DataInt - 1)
    For X = 0 To Y - 1
      DataStrLen = 256
      DataStr = New String(Chr(0), DataStrLen)
      DataInt = 4
      ' DataStrLen and DataInt are reset on every pass because RegEnumValue overwrites them with
      ' the actual name and data sizes.
      return_code = RegEnumValue(KeyHand, Index, DataStr, DataStrLen, intReadData, values, ValueData(0), DataInt)
      If return_code = ERROR_SUCCESS Then
        Select Case values
          Case REG_DWORD
            DataStr = gGetStrFromBuffer(DataStr)
            ' Rebuilds the little-endian DWORD from its bytes; 16^6 is 2^24, so bytes 01 02 00 00
            ' give 1 + 2*256 = 513.
            If DataStr = "value" Then bytSig = CInt(CLng(ValueData(3) * 16 ^ 6) _
                                                  Or CLng(ValueData(2) * 16 ^ 4) _
                                                  Or CLng(ValueData(1) * 16 ^ 2) Or ValueData(0))
        End Select
      End If
      Index += 1
    Next X
    RegCloseKey(KeyHand)
  End If
  AppendLogFile(bytSig.ToString)
  If bytSig = -1 Then
    AppendLogFile("IntegratedTime = -1")
    Return 0
  End If

  ' The registry count is offset from a different base date than the two files, so the three raw
  ' numbers differ even when the dates they produce agree.
  InstalledDateFromREG = DateAdd(DateInterval.Day, bytSig, CDate("1900/1/1"))
  AppendLogFile(InstalledDateFromREG.ToString)
  If InstalledDateFromSYS <> InstalledDateFromLMS Then
    AppendLogFile("InstalledDateFromSYS <> InstalledDateFromLMS")
    Return 0
  End If
  If InstalledDateFromSYS <> InstalledDateFromREG Then
    AppendLogFile("InstalledDateFromSYS <> InstalledDateFromREG")
    Return 0
  End If

  'Todayをカレントカルチャの暦で取得しても和暦にはならない
  CurrentCultureData = System.Globalization.CultureInfo.CurrentCulture
  ' The invariant culture is applied only while DateAdd and DateDiff run, and the caller's culture
  ' is restored afterwards.
  System.Threading.Thread.CurrentThread.CurrentCulture = System.Globalization.CultureInfo.InvariantCulture
  ' Example: with an install date 30 days before today and no Feb 29 in the span, LimitDate is 365
  ' days after install and FreeNum is 335.
  LimitDate = DateAdd(DateInterval.Year, 1, CDate(InstalledDateFromSYS))
  FreeNum = DateDiff(DateInterval.Day, Today, CDate(LimitDate), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
  AppendLogFile(FreeNum.ToString)
  System.Threading.Thread.CurrentThread.CurrentCulture = CurrentCultureData

  ' A system clock set earlier than the install date gives 0 days, which leads to the expired
  ' path.
  If Today < CDate(InstalledDateFromSYS) Then
    AppendLogFile("Today < InstalledDateFromSYS")
    FreeNum = 0
  End If

  AppendLogFile(FlagUseOver.ToString)
  ' This uses the same -1/0 And pattern: if the over-use flag is already set and days still
  ' remain, the counter at offset 8 is incremented, so the next run fails the earlier
  ' flag-and-counter test and returns 0.
  If (FlagUseOver And FreeNum > 0) <> 0 Then Call AddOverTimedNum()

  Return FreeNum
End Function


''' <summary>
''' Reads the whole .sys file, adds 1 to the Integer at byte offset 8 and writes the full buffer
''' back at the same length.
''' </summary>
Private Sub AddOverTimedNum()
  Dim FileNum As Integer, Data As Integer, count As Integer
  Dim FileLen As Integer, Output As Integer, xx As Integer
  Dim strCommonFilePath As String, strOSInfoFilePath As String
  Dim FileInf As System.IO.FileInfo, hFile As Integer

  strCommonFilePath = Me.GetProgramFilesCommonFolderPath()

  strOSInfoFilePath = strCommonFilePath & "LanraRen Shared" & m_strPathSeparatorChar & "PhotomasInfoPro.sys"

  AppendLogFile("FileA")
  If System.IO.File.Exists(strOSInfoFilePath) Then
    FileInf = New System.IO.FileInfo(strOSInfoFilePath)
    FileLen = FileInf.Length
    ReDim DataArray(FileLen - 1)
    ' Share mode 0 opens the file exclusively, which is why the read handle is closed before the
    ' write handle is opened.
    hFile = CreateFileLong(strOSInfoFilePath, GENERIC_READ, 0, 0, OPEN_EXISTING, FILE_ATTRIBUTE_NORMAL, 0)
    If hFile = INVALID_HANDLE_VALUE Then
      Exit Sub
    End If
    xx = ReadFile(hFile, DataArray(0), FileLen, count, 0)
    If xx <> 0 Then
      xx = CloseHandle(hFile)
    End If
    ' Offset 8 holds the counter that CalcRemainedTime reads as OverTimedNum.
    MoveMemoryByteToInt(Data, DataArray(8), 4)
    Data += 1 'フリー回数を+1とする
    MoveMemoryIntToByte(DataArray(8), Data, 4)
    hFile = CreateFileLong(strOSInfoFilePath, GENERIC_WRITE, 0, 0, OPEN_EXISTING, FILE_ATTRIBUTE_NORMAL, 0)
    If hFile = INVALID_HANDLE_VALUE Then
      Exit Sub
    End If
    xx = WriteFile(hFile, DataArray(0), FileLen, Output, 0)
    If xx <> 0 Then
      xx = FlushFileBuffers(hFile)
      xx = CloseHandle(hFile) '呼び出したファイルがメモリ上にある内にファイルの全てのオペレーションの強制実行（書き込みなど）を行わせて永続データを保証
    End If
    DataArray = Nothing
    AppendLogFile("ADDOveTimedNum")
  End If
End Sub

''' <summary>
''' Performs the same read-modify-write as AddOverTimedNum, but stores 1000 at byte offset 4, the
''' slot CalcRemainedTime reads as FlagUseOver; any nonzero value there counts as set.
''' </summary>
Private Sub NextNoUse()
  Dim File_handle As Integer, FileLen As Integer, Output As Integer
  Dim strCommonFilePath As String, strOSInfoFilePath As String
  Dim Data As Integer, count As Integer, xx As Integer
  Dim FileInf As System.IO.FileInfo

  strCommonFilePath = Me.GetProgramFilesCommonFolderPath()

  strOSInfoFilePath = strCommonFilePath & "LanraRen Shared" & m_strPathSeparatorChar & "PhotomasInfoPro.sys"

  AppendLogFile("FileA")
  If System.IO.File.Exists(strOSInfoFilePath) = True Then
    FileInf = New System.IO.FileInfo(strOSInfoFilePath)
    FileLen = FileInf.Length
    'ファイルのサイズに応じてバッファーサイズを再定義してストリームを読み込む
    ReDim DataArray(FileLen - 1)
    File_handle = CreateFileLong(strOSInfoFilePath, GENERIC_READ, 0, 0, OPEN_EXISTING, FILE_ATTRIBUTE_NORMAL, 0)
    If File_handle = INVALID_HANDLE_VALUE Then
      Exit Sub
    End If

    xx = ReadFile(File_handle, DataArray(0), FileLen, count, 0)
    If xx <> 0 Then
      xx = CloseHandle(File_handle) 'Call すべてのハンドルをここで Close（これをしないと次の書き込みでエラー）
    End If
    Data = 1000
    MoveMemoryIntToByte(DataArray(4), Data, 4)
    File_handle = CreateFileLong(strOSInfoFilePath, GENERIC_WRITE, 0, 0, OPEN_EXISTING, FILE_ATTRIBUTE_NORMAL, 0)
    If File_handle = INVALID_HANDLE_VALUE Then
      Exit Sub
    End If
    xx = WriteFile(File_handle, DataArray(0), FileLen, Output, 0)
    If xx <> 0 Then
      xx = FlushFileBuffers(File_handle)
      xx = CloseHandle(File_handle) '呼び出したファイルがメモリ上にある内にファイルの全てのオペレーションの強制実行（書き込みなど）を行わせて永続データを保証
    End If
    DataArray = Nothing
    AppendLogFile("NextNoUse")
  End If

End Sub


Private Sub PicInfoIcon_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PicInfoIcon.Paint
  Dim m_Graphics As System.Drawing.Graphics
  Dim buf As System.Drawing.Icon
  Dim PicureWidth, PictureHeight As Single

  m_Graphics = e.Graphics

  With PicInfoIcon
    ' 描画
    buf = SystemIcons.Information
    ' Centres the icon in the box: a 48-pixel-wide box with a 32-pixel icon gives an offset of 8.
    PicureWidth = (.Width - buf.Size.Width) / 2
    PictureHeight = (.Height - buf.Size.Height) / 2
    m_Graphics.DrawIcon(buf, PicureWidth, PictureHeight)
  End With
End Sub


Private Sub lblHyperLink_Click(sender As Object, e As EventArgs) Handles lblHyperLink.Click
  Dim p As System.Diagnostics.Process
  ' Any failure to launch the default handler is swallowed so the dialog stays open.
  Try
    p = New System.Diagnostics.Process()
    p.StartInfo.FileName = "http://www.lanraren.jp/"
    p.Start()
  Catch
  End Try
End Sub

Private Sub GroupBox1_Paint(sender As Object, e As PaintEventArgs) Handles GroupBox1.Paint
  Call GroupBoxDraw3DStyle(GroupBox1, e.Graphics)
End Sub

Private Sub lblHyperLink2_Click(sender As Object, e As EventArgs) Handles lblHyperLink2.Click
  Dim p As System.Diagnostics.Process
  Try
    p = New System.Diagnostics.Process()
    p.StartInfo.FileName = "http://px.a8.net/svt/ejp?a8mat=A8_AFFILIATE_ID&a8ejpredirect=http%3A%2F%2Fwww.vector.co.jp%2Fsoft%2Fwinnt%2Fbusiness%2Fse493672.html%3F_ga%3D1.268923319.739801084.1410133145"
    p.Start()
  Catch
  End Try
End Sub

Private Sub btnRegLicense_Click(sender As Object, e As EventArgs) Handles btnRegLicense.Click
  ' Shown modally, so this dialog waits until the license form closes.
  frmRegLicense.ShowDialog()
End Sub

Private Sub btnMovie_Click(sender As Object, e As EventArgs) Handles btnMovie.Click
  Dim p As System.Diagnostics.Process
  Try
    p = New System.Diagnostics.Process()
    p.StartInfo.FileName = "http://www.lanraren.jp/software/photomaster2/navimenu1.html"
    p.Start()
  Catch
  End Try
End Sub

''' <summary>
''' Swaps the button image on hover; MouseLeave restores the image that Load assigned.
''' </summary>
Private Sub btnMovie_MouseEnter(sender As Object, e As EventArgs) Handles btnMovie.MouseEnter
  CType(sender, Button).Image = My.Resources.解説ムービーボタン22
End Sub

Private Sub btnMovie_MouseLeave(sender As Object, e As EventArgs) Handles btnMovie.MouseLeave
  CType(sender, Button).Image = My.Resources.解説ムービーボタン11
End Sub
End Class
End Namespace

Option Strict Off
Option Explicit On

Imports System.IO

Namespace FreePhotomasterPro.NET
Partial Module cDrawPicture

    ''' <summary>Where folder tree 1 of the main window starts (set at start-up from the options).</summary>
    Public Structure FolderTreeStartFolderInfo
        Public StartFolderPath As String
        Public FlagStartFolder As Boolean
    End Structure

    Public m_ThumbnailFolderTreeStartFolderInfo As FolderTreeStartFolderInfo

    ''' <summary>True when the album given at start-up was already open in another window.</summary>
    Public FlagAlbumDataAlreadyShown As Boolean

    ''' <summary>True when a folder-tree error log of the last run was found (and removed) at start-up.</summary>
    Public m_FolderTreeErrorLogFileExists As Boolean

    Public m_FlagAllPrintMethodsValid As Boolean
    Public m_FlagPrinterManualSetting As Boolean

    ''' <summary>The map tool BootSky_Eye asks the viewer to show the photos in.</summary>
    Public emDisplayTool As DisplayTool = DisplayTool.MM_GoogleEarth

    ''' <summary>Makes the shell thumbnails of HEIC/HEIF files (GetPicture with FlagThumbNail).</summary>
    Public m_clsThumbNail As New clsThumbnail()

    ''' <summary>
    ''' Option files of ProVer2.03.01 to ProVer2.08.21. Their layout is not kept by this version,
    ''' so the options are set to their regular values, as for a file of unknown version.
    ''' </summary>
    Private Sub OptionFileReadVersionSixth(ByVal lines() As String)
        RegularOptionalData()
    End Sub

    ''' <summary>
    ''' Reads the A4 layouts of layout file strPath (DefaultA4Rayout.ini) into the paper slots
    ''' TateIndex (portrait) and YokoIndex (landscape), as CopyDefaultA4LayoutSettingData copies
    ''' them; the layouts of the other papers stay as they were.
    ''' </summary>
    Public Sub ReadDefaultA4LayoutSettingData(ByVal strPath As String, ByVal TateIndex As Integer, ByVal YokoIndex As Integer)
        Dim sL As Object = CloneArray(Lmargin)
        Dim sR As Object = CloneArray(Rmargin)
        Dim sU As Object = CloneArray(Umargin)
        Dim sD As Object = CloneArray(Dmargin)
        Dim sNum As Object = CloneArray(tmNumberInfomation)
        Dim sName As Object = CloneArray(tmLayoutName)
        Dim sStyle As Object = CloneArray(tmStyle)
        Try
            If Not File.Exists(strPath) Then Exit Sub
            If mSettingFileReadAndWrite.StreamReadLayoutSettingFile(strPath, True, False) = False Then
                RestorePaperLayouts(-1, -1, sL, sR, sU, sD, sNum, sName, sStyle)
                Exit Sub
            End If
            CopyDefaultA4LayoutSettingData(TateIndex, YokoIndex)
            RestorePaperLayouts(TateIndex, YokoIndex, sL, sR, sU, sD, sNum, sName, sStyle)
        Catch
            RestorePaperLayouts(-1, -1, sL, sR, sU, sD, sNum, sName, sStyle)
        End Try
    End Sub

    Private Function CloneArray(ByVal a As Array) As Object
        If a Is Nothing Then Return Nothing
        Return a.Clone()
    End Function

    ''' <summary>Puts back the saved layouts of every paper other than KeepTate and KeepYoko.</summary>
    Private Sub RestorePaperLayouts(ByVal KeepTate As Integer, ByVal KeepYoko As Integer, ByVal sL As Object, ByVal sR As Object, _
                                    ByVal sU As Object, ByVal sD As Object, ByVal sNum As Object, ByVal sName As Object, ByVal sStyle As Object)
        If sL Is Nothing Then Exit Sub
        For p As Integer = 0 To GetUbound(sL, 0)
            If p = KeepTate Or p = KeepYoko Then Continue For
            If p <= GetUbound(Lmargin, 0) Then
                Lmargin(p) = sL(p)
                Rmargin(p) = sR(p)
                Umargin(p) = sU(p)
                Dmargin(p) = sD(p)
            End If
            If sNum IsNot Nothing AndAlso p <= GetUbound(sNum, 0) AndAlso p <= GetUbound(tmNumberInfomation, 0) Then
                tmNumberInfomation(p) = sNum(p)
            End If
            If sStyle IsNot Nothing AndAlso p <= GetUbound(sStyle, 2) AndAlso p <= GetUbound(tmStyle, 2) Then
                For I As Integer = 0 To GetUbound(sStyle, 0)
                    For K As Integer = 0 To GetUbound(sStyle, 1)
                        tmStyle(I, K, p) = sStyle(I, K, p)
                        tmLayoutName(I, K, p) = sName(I, K, p)
                    Next K
                Next I
            End If
        Next p
    End Sub

End Module
End Namespace

Option Strict Off
Option Explicit On

Imports System.IO

Namespace FreePhotomasterPro.NET
    ''' <summary>
    ''' The program-side part of mWPD: HEIC/HEIF pictures (no HEIC decoder is available here, so they
    ''' are not converted) and the initial file that the update check looks for.
    ''' </summary>
    Partial Public Module mWPD

        ''' <summary>Tells that HEIC/HEIF pictures cannot be shown or added.</summary>
        Public Sub ShowHEICMessage()
            MessageBox.Show("HEIC/HEIF形式の画像は表示・変換できません。" & vbCrLf & _
                            "JPEG形式に変換してからご利用下さい。", "フリー版フォトマスターII Pro", _
                            MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Sub

        ''' <summary>
        ''' Converts a HEIC/HEIF file to a JPEG file and changes strFilePath to it; False when the
        ''' file cannot be converted (always here: there is no HEIC decoder), strFilePath unchanged.
        ''' </summary>
        Public Function GetConvertedHEICToJPEGFile(ByRef strFilePath As String) As Boolean
            Return False
        End Function

        ''' <summary>
        ''' The picture size of a HEIC/HEIF file, read from its image spatial extent ('ispe') box;
        ''' 0 × 0 when it cannot be read.
        ''' </summary>
        Public Sub GetHEICPicSize(ByVal strFilePath As String, ByRef nWidth As Integer, ByRef nHeight As Integer)
            nWidth = 0
            nHeight = 0
            Try
                Dim b() As Byte = File.ReadAllBytes(strFilePath)
                For i As Integer = 4 To b.Length - 20
                    If b(i) = AscW("i"c) AndAlso b(i + 1) = AscW("s"c) AndAlso b(i + 2) = AscW("p"c) AndAlso b(i + 3) = AscW("e"c) Then
                        ' box type 'ispe', then version/flags (4 bytes), width and height (big-endian)
                        nWidth = (CInt(b(i + 8)) << 24) Or (CInt(b(i + 9)) << 16) Or (CInt(b(i + 10)) << 8) Or b(i + 11)
                        nHeight = (CInt(b(i + 12)) << 24) Or (CInt(b(i + 13)) << 16) Or (CInt(b(i + 14)) << 8) Or b(i + 15)
                        Exit Sub
                    End If
                Next
            Catch
                nWidth = 0
                nHeight = 0
            End Try
        End Sub

        ''' <summary>
        ''' True when the initial settings file (InitialInfo.ini, placed in the settings folder with a
        ''' prepared installation) is there; the start then makes no update or notice checks.
        ''' </summary>
        Public Function PhotomasterInitialFileExists() As Boolean
            Try
                Return File.Exists(cDrawPicture.GetSettingFileFolderPath() & cPublicVar.m_strPathSeparatorChar & "InitialInfo.ini")
            Catch
                Return False
            End Try
        End Function

    End Module
End Namespace

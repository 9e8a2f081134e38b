' Stands in for albumpng.dll, the program's native PNG / GIF library: size, bits per pixel and
' density of a PNG (from its IHDR and pHYs chunks) and the size of a GIF (from its logical screen
' descriptor). Each Shared function is one entry point under its exported name; the Declares in
' cDrawPicture.vb are pointed at them.
Option Strict Off
Option Explicit On

Imports System.IO

Namespace FreePhotomasterPro.NET

    Public NotInheritable Class albumpng

        Private Sub New()
        End Sub

        Private Shared Function BigEndian(ByVal b() As Byte, ByVal p As Integer) As Long
            Return (CLng(b(p)) << 24) Or (CLng(b(p + 1)) << 16) Or (CLng(b(p + 2)) << 8) Or b(p + 3)
        End Function

        ''' <summary>Width, height, bits per pixel and density (dpi; 96 when the file gives none) of a PNG. 0 on success.</summary>
        Public Shared Function GetPNGInfo(ByVal FileSTR As String, ByVal OffSet As Integer, ByVal Mode As Integer, ByRef width As Integer, ByRef height As Integer,
                                          ByRef colorDepth As Integer, ByRef x_dencity As Integer, ByRef y_dencity As Integer, ByRef quality As Integer) As Integer
            Try
                Dim b() As Byte = File.ReadAllBytes(FileSTR)
                Dim sig() As Byte = {&H89, &H50, &H4E, &H47, &HD, &HA, &H1A, &HA}
                If b.Length < 33 OrElse Not b.Take(8).SequenceEqual(sig) Then Return -1
                Dim p As Integer = 8
                Dim gotHeader As Boolean = False
                x_dencity = 96
                y_dencity = 96
                quality = 0
                While p + 8 <= b.Length
                    Dim len As Long = BigEndian(b, p)
                    Dim type As String = Text.Encoding.ASCII.GetString(b, p + 4, 4)
                    If p + 12 + len > b.Length Then Exit While
                    Dim d As Integer = p + 8
                    Select Case type
                        Case "IHDR"
                            width = CInt(BigEndian(b, d))
                            height = CInt(BigEndian(b, d + 4))
                            Dim depth As Integer = b(d + 8)
                            Dim channels As Integer
                            Select Case b(d + 9)
                                Case 2 : channels = 3
                                Case 4 : channels = 2
                                Case 6 : channels = 4
                                Case Else : channels = 1
                            End Select
                            colorDepth = depth * channels
                            gotHeader = True
                        Case "pHYs"
                            If b(d + 8) = 1 Then
                                x_dencity = CInt(Math.Round(BigEndian(b, d) * 0.0254))
                                y_dencity = CInt(Math.Round(BigEndian(b, d + 4) * 0.0254))
                            End If
                        Case "IDAT", "IEND"
                            Exit While
                    End Select
                    p += CInt(12 + len)
                End While
                Return If(gotHeader, 0, -1)
            Catch
                Return -1
            End Try
        End Function

        ''' <summary>Width and height of a GIF. 0 on success.</summary>
        Public Shared Function GetGIFSize(ByVal FileSTR As String, ByRef nWidth As Integer, ByRef nHeight As Integer) As Integer
            Try
                Using fs As New FileStream(FileSTR, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                    Dim b(9) As Byte
                    If fs.Read(b, 0, 10) < 10 Then Return -1
                    If b(0) <> &H47 OrElse b(1) <> &H49 OrElse b(2) <> &H46 Then Return -1
                    nWidth = b(6) Or (CInt(b(7)) << 8)
                    nHeight = b(8) Or (CInt(b(9)) << 8)
                    Return 0
                End Using
            Catch
                Return -1
            End Try
        End Function

    End Class

End Namespace

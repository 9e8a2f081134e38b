' Defines a clipboard format constant for SetClipboardData; the private constructor prevents
' creating instances.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
    ''' <summary>
    ''' クリップボードの形式（SetClipboardData の wFormat）。
    ''' </summary>
    Public NotInheritable Class CClipBoardFormats
        Public Const CF_ENHMETAFILE As Integer = 14

        Private Sub New()
        End Sub
    End Class
End Namespace

' Exposes SRCCOPY as a class constant copied from cAPIFunctions; the private constructor stops
' instances.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
    ''' <summary>
    ''' API の定数。値は cAPIFunctions の同名定数と同じ（非修飾名が重ならないようクラスの定数として置く）。
    ''' </summary>
    Public NotInheritable Class cAPIConst
        Public Const SRCCOPY As Integer = cAPIFunctions.SRCCOPY

        Private Sub New()
        End Sub
    End Class
End Namespace

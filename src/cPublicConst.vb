' Re-exports three GDI constants from cAPIFunctions under a qualified class name; the private
' constructor prevents instances and NotInheritable prevents subclassing.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
    ''' <summary>
    ''' 共通の定数（GDI）。値は cAPIFunctions の同名定数と同じ。
    ''' モジュールにすると非修飾名（SRCCOPY など）が cAPIFunctions と重なるため、クラスの定数として置く。
    ''' </summary>
    Public NotInheritable Class cPublicConst
        Public Const BI_RGB As Integer = cAPIFunctions.BI_RGB
        Public Const MM_TEXT As Integer = cAPIFunctions.MM_TEXT
        Public Const SRCCOPY As Integer = cAPIFunctions.SRCCOPY

        Private Sub New()
        End Sub
    End Class
End Namespace

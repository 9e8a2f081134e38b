' Re-exports cAPIFunctions.R2_NOT as mm_R2_NOT; the private constructor prevents instances.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
    ''' <summary>
    ''' SetROP2 の描画モード。
    ''' </summary>
    Public NotInheritable Class cRop2Const
        Public Const mm_R2_NOT As Integer = cAPIFunctions.R2_NOT

        Private Sub New()
        End Sub
    End Class
End Namespace

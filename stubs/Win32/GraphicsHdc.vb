' Stands in for Graphics.ReleaseHdc(IntPtr) where the program passes back the hdc it kept in an
' Integer: on Mono 64-bit that Integer holds only the low 32 bits of the pointer GetHdc gave, and
' Graphics.ReleaseHdc(IntPtr) refuses a value that differs from it. This overload (an extension
' method, chosen for Integer arguments) releases the hdc the Graphics holds, and lets the Win32
' stand-ins forget the device context they kept under that value.
Option Strict Off
Option Explicit On

Imports System.Runtime.CompilerServices

Namespace FreePhotomasterPro.NET

    Public Module GraphicsHdc

        <Extension()>
        Public Sub ReleaseHdc(ByVal g As Graphics, ByVal hdc As Integer)
            Dim dc As GdiDC = TryCast(GdiHandles.Get(hdc), GdiDC)
            If dc IsNot Nothing AndAlso Not dc.IsMemory Then
                dc.Free()
                GdiHandles.Remove(hdc)
            End If
            g.ReleaseHdc()
        End Sub

    End Module

End Namespace

' Declares the two index values that choose which array of attached objects a call works on.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
Partial Module cAlbumObjectArray

    ''' <summary>貼付物の配列の種類（ObjectSizeAdjust などの Index：0 写真の貼付物、1 マメ図の貼付物）。</summary>
    Public Enum EnumObjectArray As Integer
        ''' <summary>
        ''' The values start at zero, so each one can be used directly as an array index.
        ''' </summary>
        mm_arrAlbumObject = 0
        mm_arrMamezuObject = 1
    End Enum

End Module
End Namespace

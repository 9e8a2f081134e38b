Option Strict Off
Option Explicit On
Namespace FreePhotomasterPro.NET

''' <summary>
''' Hatch patterns of a fill (the Win32 HS_* numbers).
''' </summary>
Public Enum EnumHATCHStyle
    MM_HS_HORIZONTAL = 0
    MM_HS_VERTICAL = 1
    MM_HS_FDIAGONAL = 2
    MM_HS_BDIAGONAL = 3
    MM_HS_CROSS = 4
    MM_HS_DIAGCROSS = 5
End Enum

''' <summary>
''' The rows of mObjectCommon.SelectedObjectClass: the object kind and its number.
''' </summary>
Public Enum EnumObjectMember
    mmObjectType = 0
    mmObjectClassNum = 1
End Enum


End Namespace

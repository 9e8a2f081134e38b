Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
    ''' <summary>
    ''' 電子黒板を置く台紙（cClipPic.Index と同じ: 0 写真、1 豆図）。
    ''' </summary>
    Public Enum EnumBKBoardLayoutType As Integer
        MM_Picture = 0
        MM_Mamezu = 1
    End Enum
End Namespace

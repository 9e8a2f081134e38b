' The value \ 2 gives the paper (A4 0, A3 1, B4 2, B5 3, user 4) and the value Mod 2 gives the
' letter: B4PaperY = 5 gives 2 and 1.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
    ''' <summary>
    ''' 用紙と向き（tmFlagSelectedPaper の値）。縦と横が交互に並ぶ。
    ''' </summary>
    Public Enum nSelectedPaperInfo As Integer
        A4PaperT = 0
        A4PaperY = 1
        A3PaperT = 2
        A3PaperY = 3
        B4PaperT = 4
        B4PaperY = 5
        B5PaperT = 6
        B5PaperY = 7
        UserPaperT = 8
        UserPaperY = 9
    End Enum
End Namespace

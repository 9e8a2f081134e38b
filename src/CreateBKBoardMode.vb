Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
    ''' <summary>
    ''' 黒板スタイルの見本をどちらの用途で描くか（frmBKStyle: frmBKBoardSetting の OptPic が
    ''' 選ばれていれば写真用、そうでなければ印刷用）。mBKBoard.MakeMetaBKBoard の第1引数に渡す。
    ''' </summary>
    Public Enum CreateBKBoardMode As Integer
        PictureMode = 0
        PrintMode = 1
    End Enum
End Namespace

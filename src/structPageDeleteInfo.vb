' A value type, so assigning it copies all three fields, and a new instance holds zero in each.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
    ''' <summary>
    ''' アルバム一覧画面でページを削除するときの、対象のグループとページの範囲。
    ''' </summary>
    Public Structure structPageDeleteInfo
        Public TabIndex As Integer
        Public StartPageNum As Integer
        Public EndPageNum As Integer
    End Structure
End Namespace

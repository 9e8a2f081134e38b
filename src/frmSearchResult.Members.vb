Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
Partial Public Class frmSearchResult

    ''' <summary>検索で見つかったアルバムデータのファイルのパス（開く前に呼び出し元が入れる）。</summary>
    Public m_AlbumSearchedFilePath() As String

End Class
End Namespace

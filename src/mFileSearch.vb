' Keeps one shared set of album search conditions and turns an album file's path into its album
' name, which is the name of the folder holding the file.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
    ''' <summary>
    ''' アルバムデータの検索の条件と、検索結果の表示に使う関数。
    ''' </summary>
    Module mFileSearch

        ''' <summary>
        ''' アルバムデータを探すときの条件
        ''' </summary>
        Public Structure AlbumFolderSearchInfo
            Public SearchPattern As String      '名前のパターン（* ? を使える）
            Public StartDateTime As Date        '更新日の範囲（FlagDate が True のとき）
            Public EndDateTime As Date
            Public FlagDate As Boolean
            Public FlagCase As Boolean          '大文字と小文字を区別する
            Public FlagSubFolder As Boolean     'サブフォルダも探す
        End Structure

        ''' <summary>
        ''' One module-wide copy of the conditions, so every caller reads and writes the same search
        ''' settings.
        ''' </summary>
        Public m_AlbumFolderSearchInfo As AlbumFolderSearchInfo

        ''' <summary>
        ''' アルバムファイルのあるフォルダの名前（アルバム名）。
        ''' </summary>
        Public Function GetFolderName(ByVal tmpAlbumPath As String) As String
            Dim strFolder As String = System.IO.Path.GetDirectoryName(tmpAlbumPath)
            ' With no folder part the file's own name is used instead, e.g. "trip.alb" gives
            ' "trip".
            If strFolder Is Nothing OrElse strFolder = String.Empty Then Return System.IO.Path.GetFileNameWithoutExtension(tmpAlbumPath)
            ' E.g. "C:\Albums\Trip\x.alb" gives folder "C:\Albums\Trip", so the result is "Trip".
            Return System.IO.Path.GetFileName(strFolder.TrimEnd(System.IO.Path.DirectorySeparatorChar))
        End Function

    End Module
End Namespace

' owner: P3 (in progress)
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
Partial Friend Module cAlbumAddPreview

    ''' <summary>表の縦の位置（古いアルバムファイルには無いので上詰めにする）。</summary>
    Public Enum EnumTabuleVertical
        Top = 0
        Center = 1
        Bottom = 2
    End Enum

    ''' <summary>カレンダーの縦の位置（古いアルバムファイルには無いので上詰めにする）。</summary>
    Public Enum EnumTabuleCarenderVertical
        Top = 0
        Center = 1
        Bottom = 2
    End Enum

    ''' <summary>プレビューの写真をどこから読むか。</summary>
    Public Enum EnumPicFromWhere
        MM_TempFolder = 0       'アルバムの一時フォルダ（表示中のアルバム）
        MM_AlbumFolder = 1      'アルバムデータのフォルダ（プレビューするアルバム）
    End Enum

    Public m_PicFromWhere As EnumPicFromWhere = EnumPicFromWhere.MM_TempFolder

End Module
End Namespace
' owner: P3 (in progress)

' Declares the vertical-position enums for tables and calendars, the preview photo source with its
' default, and FreeCollection. FreeCollection resets slots 0 and 1 of each object-type hashtable
' array held by cAlbumObjectDraw, clearing existing tables and creating any that are Nothing.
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

    ''' <summary>アルバムの貼付物の集合（写真用 0 とマメ図用 1）を空にする。</summary>
    Private Sub FreeCollection()
        ' Arrays are references, so setting cols(i) below writes into cAlbumObjectDraw's own
        ' array. A field that is Nothing itself is skipped, not created.
        For Each cols As Hashtable() In New Hashtable()() {cAlbumObjectDraw.m_colYokoTextBox, cAlbumObjectDraw.m_colTateTextBox, _
                cAlbumObjectDraw.m_colArrow, cAlbumObjectDraw.m_colEllipse, cAlbumObjectDraw.m_colRect, cAlbumObjectDraw.m_colLine, _
                cAlbumObjectDraw.m_colBrackets, cAlbumObjectDraw.m_colCurlyBrace, cAlbumObjectDraw.m_colLeftBracket, _
                cAlbumObjectDraw.m_colClipPic, cAlbumObjectDraw.m_colLineBalloon, cAlbumObjectDraw.m_colPolygon, _
                cAlbumObjectDraw.m_colPole, cAlbumObjectDraw.m_colGroup, cAlbumObjectDraw.m_colMeasure, _
                cAlbumObjectDraw.m_colLead, cAlbumObjectDraw.m_colAddLine}
            If cols Is Nothing Then Continue For
            ' Math.Min caps the range at slot 1: a one-element array resets only slot 0, a
            ' zero-length array gives 0 To -1 and nothing runs, and slots above 1 are left as they
            ' are.
            For i As Integer = 0 To Math.Min(1, cols.Length - 1)
                If cols(i) Is Nothing Then
                    cols(i) = New Hashtable
                Else
                    cols(i).Clear()
                End If
            Next
        Next
    End Sub

End Module
End Namespace

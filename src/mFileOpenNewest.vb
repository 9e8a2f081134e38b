' Reads the album's group information file and reports its version and its groups. GetAlmFilePath
' turns a folder into the first .alm or .almt file inside it, or passes a file path through, and
' both public readers start from that path. Each reader checks the first line against
' m_AlbumFileHeader before it trusts the rest. GetGroupAlbumDataInfo reads the optional count
' lines, then one separator-terminated name per group, and checks on disk which group data files
' exist. The module also clamps out-of-range cover settings and reads separator-terminated
' multi-line values from a StreamReader or from cDrawPicture.m_strData.
Option Strict Off
Option Explicit On

Imports System.IO

Namespace FreePhotomasterPro.NET
    ''' <summary>
    ''' 最新の形式のアルバムデータ（グループ情報ファイル .alm と、グループごとのデータ .alb）を
    ''' 読むための関数。
    ''' </summary>
    Module mFileOpenNewest

        Public Const m_AlbumFileHeader As String = "デジカメアルバム台帳"

        ''' <summary>
        ''' アルバムファイルの2行目のバージョン名を返す。1行目がアルバムファイルの見出しでなければ False。
        ''' フォルダを渡したときは、その中のグループ情報ファイルを読む。
        ''' </summary>
        Public Function GetAlbumVersionName(ByVal tmpAlbumPath As String, ByRef VerName As String) As Boolean
            ' Declared outside the Try so the Catch can close a reader left open by a failed
            ' ReadLine.
            Dim sr As StreamReader = Nothing
            ' Cleared before any return, so every False result leaves VerName empty.
            VerName = String.Empty
            Try
                Dim strPath As String = GetAlmFilePath(tmpAlbumPath)
                If strPath = String.Empty OrElse Not File.Exists(strPath) Then Return False
                sr = New StreamReader(strPath, cAlbum1.GetPhotomasEncoding(strPath, cAlbum1.EnumFileReadOrSave.MM_FileRead))
                Dim strLine1 As String = sr.ReadLine()
                Dim strLine2 As String = sr.ReadLine()
                sr.Close()
                sr = Nothing
                ' ReadLine returns Nothing past the end, so a file holding only the header line
                ' gives False. An empty file also gives False because Nothing does not equal the
                ' header.
                If strLine1 <> m_AlbumFileHeader OrElse strLine2 Is Nothing Then Return False
                VerName = strLine2
                Return True
            Catch
                ' sr is set to Nothing after the normal Close, so this closes only a reader left
                ' open by an exception.
                If sr IsNot Nothing Then sr.Close()
                Return False
            End Try
        End Function

        ''' <summary>
        ''' フォルダならその中のグループ情報ファイル（.alm/.almt）のパス、ファイルならそのまま。
        ''' </summary>
        Private Function GetAlmFilePath(ByVal tmpPath As String) As String
            ' An empty result makes both callers return False.
            If tmpPath Is Nothing OrElse tmpPath = String.Empty Then Return String.Empty
            If Directory.Exists(tmpPath) Then
                For Each strFile As String In Directory.GetFiles(tmpPath)
                    ' Lowercased, so .ALM and .Almt also match. The first matching file in the
                    ' order Directory.GetFiles lists them wins.
                    Dim strExt As String = Path.GetExtension(strFile).ToLower()
                    If strExt = ".alm" OrElse strExt = ".almt" Then Return strFile
                Next
                Return String.Empty
            End If
            ' A path that is not an existing folder is returned unchanged, even if no such file
            ' exists. The callers check File.Exists themselves.
            Return tmpPath
        End Function

        ''' <summary>
        ''' グループ情報ファイルを読み、保存されたグループを調べる。
        ''' TotalValidGroupNum: 保存されたグループの数（ファイルの値）、FlagGroup(i): グループ i の
        ''' データがあるか、GroupName(i): すべてのグループのフォルダ名（番号付き）、
        ''' GroupNo(): データのあるグループの番号の一覧、GroupCount: その数。
        ''' </summary>
        Public Function GetGroupAlbumDataInfo(ByVal tmpAlbumPath As String, _
                                              ByRef TotalValidGroupNum As Integer, _
                                              ByRef FlagGroup() As Boolean, _
                                              ByRef GroupName() As String, _
                                              ByRef GroupNo() As Integer, _
                                              ByRef GroupCount As Integer, _
                                              ByVal FlagShowMessage As Boolean) As Boolean
            Dim strPath As String = GetAlmFilePath(tmpAlbumPath)
            ' All outputs are reset before the first return, so any False result leaves the arrays
            ' Nothing and both counts 0.
            TotalValidGroupNum = 0
            GroupCount = 0
            FlagGroup = Nothing
            GroupName = Nothing
            GroupNo = Nothing
            If strPath = String.Empty OrElse Not File.Exists(strPath) Then
                If FlagShowMessage Then MsgBox("アルバムデータが見つかりません。" & vbCrLf & tmpAlbumPath, MsgBoxStyle.Exclamation, "フリー版フォトマスターII Pro")
                Return False
            End If
            Dim lines As New List(Of String)
            Try
                Using sr As New StreamReader(strPath, cAlbum1.GetPhotomasEncoding(strPath, cAlbum1.EnumFileReadOrSave.MM_FileRead))
                    Do While sr.Peek() > -1
                        lines.Add(sr.ReadLine())
                    Loop
                End Using
            Catch
                ' A read error returns False without a message, even when FlagShowMessage is True.
                Return False
            End Try
            ' At least 7 lines guarantees that lines(k) below is in range. k can reach at most 6
            ' after both labelled pairs.
            If lines.Count < 7 OrElse lines(0) <> m_AlbumFileHeader Then Return False

            Dim strFolder As String = Path.GetDirectoryName(strPath)
            If Not strFolder.EndsWith(cPublicVar.m_strPathSeparatorChar) Then strFolder = strFolder & cPublicVar.m_strPathSeparatorChar

            ' Index 2 skips the header and version lines.
            Dim k As Integer = 2
            Dim TotalGroupNum As Integer
            ' Each label is optional, and Val gives 0 for non-numeric text. For example, the lines
            ' グループ数, 3, 総グループ数, 5, グループリスト give TotalValidGroupNum 3, TotalGroupNum 5 and k 7.
            If lines(k) = "グループ数" Then
                TotalValidGroupNum = CInt(Val(lines(k + 1)))
                k = k + 2
            End If
            If lines(k) = "総グループ数" Then
                TotalGroupNum = CInt(Val(lines(k + 1)))
                k = k + 2
            Else
                TotalGroupNum = TotalValidGroupNum
            End If
            If lines(k) = "グループリスト" Then k = k + 1
            ' If neither count label is present, both counts stay 0 and the file is rejected here.
            If TotalGroupNum < 1 Then Return False

            ReDim GroupName(TotalGroupNum - 1)
            ReDim FlagGroup(TotalGroupNum - 1)
            Dim list As New List(Of Integer)
            For i As Integer = 0 To TotalGroupNum - 1
                ' GetstrTextNewFromList advances k past each name's separator line. Names missing
                ' at the end of the file come back as empty strings.
                GroupName(i) = mFileSave.ChangeRichTextFormat(mFileOpenNewestByBlock.GetstrTextNewFromList(lines, k))
                Dim strData As String
                ' The layout follows the count stored in the file. With more than one group, group
                ' 03Beach is looked for at folder\03Beach\03Beach.alb. Otherwise it is looked for
                ' at folder\03Beach.alb, and .albt is used instead when the file is .almt.
                If TotalValidGroupNum > 1 Then
                    strData = strFolder & GroupName(i) & cPublicVar.m_strPathSeparatorChar & GroupName(i) & Path.GetExtension(GetAlbumDataExtFor(strPath))
                Else
                    strData = strFolder & GroupName(i) & Path.GetExtension(GetAlbumDataExtFor(strPath))
                End If
                FlagGroup(i) = File.Exists(strData)
                If FlagGroup(i) Then list.Add(i)
            Next
            ' Indices are listed in ascending order. For example, 5 groups with data files for
            ' groups 0 and 3 give GroupNo {0, 3} and GroupCount 2.
            GroupNo = list.ToArray()
            GroupCount = list.Count
            Return True
        End Function

        ''' <summary>
        ''' グループ情報ファイルの拡張子（.alm / .almt）に対応するグループのデータの拡張子。
        ''' </summary>
        Public Function GetAlbumDataExtFor(ByVal strAlmPath As String) As String
            If Path.GetExtension(strAlmPath).ToLower() = ".almt" Then Return ".albt"
            Return ".alb"
        End Function

        ''' <summary>
        ''' 表紙の設定の値が範囲を超えていれば既定値に戻す。
        ''' </summary>
        Public Sub CheckCoverVar()
            ' Only upper bounds are checked, so a negative index is left as it is. Each index
            ' above its limit is replaced by a fixed value, not by the limit.
            If cPublicVar.CoverOuterLineIndex > 1 Then cPublicVar.CoverOuterLineIndex = 0
            If cPublicVar.CoverOuterLineBoldIndex > 1 Then cPublicVar.CoverOuterLineBoldIndex = 1
            ' The limit is the upper bound of mFontName.FontNameArray, so an index naming no font
            ' becomes 2.
            If cPublicVar.CoverTitleFontNameIndex > cDrawPicture.GetUbound(mFontName.FontNameArray, 0) Then cPublicVar.CoverTitleFontNameIndex = 2
            ' "/" is floating-point division here. With m_MaxFontSize 40 the limit is 13 + 10 + 1
            ' = 24, so 25 becomes 17 and 24 is kept.
            If cPublicVar.CoverTitleFontSizeIndex > 13 + (mComboSetting.m_MaxFontSize - 20) / 2 + 1 Then cPublicVar.CoverTitleFontSizeIndex = 17
            If cPublicVar.CoverTitleFontBoldIndex > 1 Then cPublicVar.CoverTitleFontBoldIndex = 1
            If cPublicVar.CoverTitleUnderLineIndex > 1 Then cPublicVar.CoverTitleUnderLineIndex = 1

            If cPublicVar.CoverItemFontNameIndex > cDrawPicture.GetUbound(mFontName.FontNameArray, 0) Then cPublicVar.CoverItemFontNameIndex = 2
            If cPublicVar.CoverItemFontSizeIndex > 13 + (mComboSetting.m_MaxFontSize - 20) / 2 + 1 Then cPublicVar.CoverItemFontSizeIndex = 6
            If cPublicVar.CoverItemFontBoldIndex > 1 Then cPublicVar.CoverItemFontBoldIndex = 1
            If cPublicVar.CoverItemAlignIndex > 3 Then cPublicVar.CoverItemAlignIndex = 3
            If cPublicVar.CoverItemWidthIndex > 4 Then cPublicVar.CoverItemWidthIndex = 2
            If cPublicVar.CoverItemUnderLineIndex > 1 Then cPublicVar.CoverItemUnderLineIndex = 1

            If cPublicVar.CoverContentsFontNameIndex > cDrawPicture.GetUbound(mFontName.FontNameArray, 0) Then cPublicVar.CoverContentsFontNameIndex = 2
            If cPublicVar.CoverContentsFontSizeIndex > 13 + (mComboSetting.m_MaxFontSize - 20) / 2 + 1 Then cPublicVar.CoverContentsFontSizeIndex = 6
            If cPublicVar.CoverContentsFontBoldIndex > 1 Then cPublicVar.CoverContentsFontBoldIndex = 1
            If cPublicVar.CoverContentsAlignIndex > 2 Then cPublicVar.CoverContentsAlignIndex = 0
            If cPublicVar.CoverContentsUnderLineIndex > 1 Then cPublicVar.CoverContentsUnderLineIndex = 0
            If cPublicVar.CoverContentsWidthIndex > 7 Then cPublicVar.CoverContentsWidthIndex = 5
        End Sub

        ''' <summary>
        ''' StreamReader から strSeparatorNew の行の前までを CRLF でつないで返す（区切りも読む）。
        ''' </summary>
        Public Function GetstrTextNew(ByVal sr As StreamReader) As String
            Dim sb As New System.Text.StringBuilder
            Dim j As Integer = 0
            Do
                Dim strLine As String = sr.ReadLine()
                ' End of stream also ends the value, so a missing separator returns whatever was
                ' read.
                If strLine Is Nothing Then Exit Do
                ' The first line is always part of the value, even when it equals the separator.
                ' An empty value is written as a blank line followed by a separator, so it reads
                ' back as "". The separator line itself is consumed.
                If j >= 1 Then
                    If strLine = mFileSave.strSeparatorNew Then Exit Do
                    sb.Append(vbCrLf)
                End If
                sb.Append(strLine)
                j = j + 1
            Loop
            Return sb.ToString()
        End Function

        ''' <summary>
        ''' 設定ファイルの行（cDrawPicture.m_strData）の k から文字列の値を読み、k を区切りの次の行にする。
        ''' </summary>
        Public Function GetstrTextNewEx(ByRef k As Integer) As String
            ' This reads from cDrawPicture.m_strData and moves k past the separator.
            Return mFileOpenNewestByBlock.GetstrTextNewFromList(cDrawPicture.m_strData, k)
        End Function

    End Module
End Namespace

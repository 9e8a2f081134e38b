' Reads and writes the user's shortcut-key table, a two-dimensional array of Keys values, as a
' text file whose first line is a version string. ReadShortCutKeysFile checks that the file exists
' and that its version is new enough. It then loads the rows into the module-level buffer
' emShortCutKeysArray, sized from the caller's array, and adds newer default bindings according to
' how old the version string is. Only after all that does it copy the buffer into the caller's
' array. WriteShortCutKeysFile writes the current version line and then the table, so a saved file
' gets none of the older-file upgrades. The buffer is module state, so read calls must not
' overlap.
Namespace FreePhotomasterPro.NET
Friend Module mShortCutKeysReadWrite
    ''' <summary>
    ''' Result of ReadShortCutKeysFile; the caller's array is changed only when MM_ReadSuccess is
    ''' returned.
    ''' </summary>
    Enum EnumShortCutKeysFileRead
        MM_ReadSuccess
        MM_ReadError
        MM_FileOlder
        MM_FileNoExists
    End Enum
    ''' <summary>
    ''' Working copy of the table while a file is read; cleared after a successful copy and on the
    ''' older-file and exception paths.
    ''' </summary>
    Private emShortCutKeysArray(,) As Keys
    '++++++++++++++++++++++++++++++++++++++++++++
    'ユーザー設定ショートカットキー設定ファイルの読込み
    '++++++++++++++++++++++++++++++++++++++++++++
    Function ReadShortCutKeysFile(ByVal tmpShortCutKeysFilePath As String, _
            ByRef tmpShortCutKeysArray(,) As Keys) As EnumShortCutKeysFileRead
        Dim tmpLineKeys As String
        Dim r As Integer
        Dim c As Integer
        Dim tmpUboundRow As Integer
        Dim tmpUboundColumn As Integer
        Dim sr As System.IO.StreamReader = Nothing

        Dim tmpReadLine As String = String.Empty

        Try
            If System.IO.File.Exists(tmpShortCutKeysFilePath) = True Then
                sr = New System.IO.StreamReader(tmpShortCutKeysFilePath, _
                    cAlbum1.GetPhotomasEncoding(tmpShortCutKeysFilePath, cAlbum1.EnumFileReadOrSave.MM_FileRead))

                tmpReadLine = sr.ReadLine
                'バージョン確認
                tmpLineKeys = tmpReadLine
                ' The buffer takes its bounds from the caller's array, so that array must already
                ' be allocated before the call.
                tmpUboundRow = cDrawPicture.GetUbound(tmpShortCutKeysArray, 0)
                tmpUboundColumn = cDrawPicture.GetUbound(tmpShortCutKeysArray, 1)

                ' A version that does not pass IsVersionNameOver against ProVer2.07.01 is rejected
                ' as too old, and the caller's array is left untouched.
                If Not mFileSave.IsVersionNameOver(tmpReadLine, "ProVer2.07.01", String.Empty) Then
                    emShortCutKeysArray = Nothing
                    Return EnumShortCutKeysFileRead.MM_FileOlder
                End If

                ' This is a plain string comparison on lowercase text, e.g. "prover2.07.01" passes
                ' but "prover2.07.11" does not; such old files are read into only 51 columns, 0 to
                ' 50, whatever the caller's width.
                If tmpLineKeys.ToLower <= "ProVer2.07.01".ToLower Then
                    tmpUboundColumn = 50
                    ReDim emShortCutKeysArray(tmpUboundRow, tmpUboundColumn)
                Else
                    ReDim emShortCutKeysArray(tmpUboundRow, tmpUboundColumn)
                End If
                ' If the remaining lines cannot be parsed, the reader is closed here and set to
                ' Nothing, so the Finally block has nothing left to close.
                If Not mSettingFileReadAndWrite.ReadShortCutKeys(tmpLineKeys, sr, emShortCutKeysArray, tmpUboundRow, tmpUboundColumn) Then
                    sr.Close()
                    sr = Nothing
                    Return EnumShortCutKeysFileRead.MM_ReadError
                End If
                ' Each version falls into one upgrade branch, e.g. "prover2.08.01" is above
                ' "prover2.07.11" (8 > 7) but below "prover2.08.11", so it gets
                ' SetAddedDefaultShortCutKeys2. The oldest files are first widened to 101 columns
                ' so the added defaults fit.
                If tmpLineKeys.ToLower() <= "ProVer2.07.01".ToLower Then
                    '!!!Ver2.07.11で再構成　すでにユーザーショートカットキーに設定されていれば
                    '設定されていなければ　スライドショーへ環栄
                    ReDim Preserve emShortCutKeysArray(tmpUboundRow, 100)
                    tmpUboundColumn = Math.Min(cDrawPicture.GetUbound(tmpShortCutKeysArray, 1), 100)
                    'デフォルトを追加で設定
                    SetAddedDefaultShortCutKeys1(emShortCutKeysArray)
                ElseIf tmpLineKeys.ToLower() <= "ProVer2.07.11".ToLower Then
                    'デフォルトを追加で設定
                    SetAddedDefaultShortCutKeys1(emShortCutKeysArray)
                ElseIf tmpLineKeys.ToLower() <= "ProVer2.08.11".ToLower Then
                    'デフォルトを追加で設定
                    SetAddedDefaultShortCutKeys2(emShortCutKeysArray)
                End If
                ' This is a separate test, so a file at or below ProVer3.02.02 also gets undo and
                ' redo on top of any earlier upgrade.
                If tmpLineKeys.ToLower() <= "ProVer3.02.02".ToLower Then
                    SetAddedDefaultShortCutKeys3(emShortCutKeysArray)
                End If
            Else
                Return EnumShortCutKeysFileRead.MM_FileNoExists
            End If
        Catch
            ' Any exception, such as an encoding or I/O failure, ends as MM_ReadError with the
            ' buffer cleared.
            emShortCutKeysArray = Nothing
            Return EnumShortCutKeysFileRead.MM_ReadError
        Finally
            If sr IsNot Nothing Then
                sr.Close()
                sr = Nothing
            End If
        End Try
        ' Reached only when every step succeeded. Columns past tmpUboundColumn are not copied; for
        ' files up to ProVer2.07.01 it is the caller's last column, at most 100.
        For r = 0 To tmpUboundRow
            For c = 0 To tmpUboundColumn
                tmpShortCutKeysArray(r, c) = emShortCutKeysArray(r, c)
            Next
        Next
        emShortCutKeysArray = Nothing
        ReadShortCutKeysFile = EnumShortCutKeysFileRead.MM_ReadSuccess
    End Function
    ''' <summary>
    ''' Places Alt+F3 at (4,48), Alt+F4 at (4,49) and Shift+F2 at (3,23) only when no cell already
    ''' holds that combination, so a user's own binding is never duplicated; whatever those slots
    ''' held is overwritten.
    ''' </summary>
    Private Sub SetAddedDefaultShortCutKeys1(ByRef emShortCutKeysArray(,) As Keys)
        Dim tmpAddF3 As Boolean = False
        Dim tmpAddF4 As Boolean = False
        Dim tmpAddF2 As Boolean = False
        Dim r As Integer
        Dim c As Integer
        Dim tmpUboundRow As Integer = cDrawPicture.GetUbound(emShortCutKeysArray, 0)
        Dim tmpUboundColumn As Integer = cDrawPicture.GetUbound(emShortCutKeysArray, 1)

        For r = 0 To tmpUboundRow
            For c = 0 To tmpUboundColumn
                ' A binding is a key code combined with a modifier flag, so the match needs both;
                ' plain F3 does not count.
                If emShortCutKeysArray(r, c) = (Keys.F3 Or Keys.Alt) Then
                    tmpAddF3 = True
                ElseIf emShortCutKeysArray(r, c) = (Keys.F4 Or Keys.Alt) Then
                    tmpAddF4 = True
                ElseIf emShortCutKeysArray(r, c) = (Keys.F2 Or Keys.Shift) Then
                    tmpAddF2 = True
                End If
            Next
        Next
        'とりあえず登録
        If tmpAddF3 = False Then
            emShortCutKeysArray(4, 48) = Keys.F3 Or Keys.Alt
        End If
        If tmpAddF4 = False Then
            emShortCutKeysArray(4, 49) = Keys.F4 Or Keys.Alt
        End If
        If tmpAddF2 = False Then
            emShortCutKeysArray(3, 23) = Keys.F2 Or Keys.Shift
        End If
    End Sub
    ''' <summary>
    ''' Same check-then-place step as SetAddedDefaultShortCutKeys1, limited to Shift+F2 at (3,23).
    ''' </summary>
    Private Sub SetAddedDefaultShortCutKeys2(ByRef emShortCutKeysArray(,) As Keys)
        Dim tmpAddF2 As Boolean = False
        Dim r As Integer
        Dim c As Integer
        Dim tmpUboundRow As Integer = cDrawPicture.GetUbound(emShortCutKeysArray, 0)
        Dim tmpUboundColumn As Integer = cDrawPicture.GetUbound(emShortCutKeysArray, 1)

        For r = 0 To tmpUboundRow
            For c = 0 To tmpUboundColumn
                If emShortCutKeysArray(r, c) = (Keys.F2 Or Keys.Shift) Then
                    tmpAddF2 = True
                End If
            Next
        Next
        'とりあえず登録
        If tmpAddF2 = False Then
            emShortCutKeysArray(3, 23) = Keys.F2 Or Keys.Shift
        End If
    End Sub
    ''' <summary>
    ''' Places Ctrl+Z at (4,60) and Ctrl+Y at (4,61) when absent, so the buffer needs at least 62
    ''' columns; the 101-column widening gives the oldest files that.
    ''' </summary>
    Private Sub SetAddedDefaultShortCutKeys3(ByRef emShortCutKeysArray(,) As Keys)
        Dim tmpAddRedo As Boolean = False
        Dim tmpAddUndo As Boolean = False
        Dim r As Integer
        Dim c As Integer
        Dim tmpUboundRow As Integer = cDrawPicture.GetUbound(emShortCutKeysArray, 0)
        Dim tmpUboundColumn As Integer = cDrawPicture.GetUbound(emShortCutKeysArray, 1)

        For r = 0 To tmpUboundRow
            For c = 0 To tmpUboundColumn
                If emShortCutKeysArray(r, c) = (Keys.Y Or Keys.Control) Then
                    tmpAddRedo = True
                ElseIf emShortCutKeysArray(r, c) = (Keys.Z Or Keys.Control) Then
                    tmpAddUndo = True
                End If
            Next
        Next
        'とりあえず登録
        If tmpAddUndo = False Then
            emShortCutKeysArray(4, 60) = Keys.Z Or Keys.Control
        End If
        If tmpAddRedo = False Then
            emShortCutKeysArray(4, 61) = Keys.Y Or Keys.Control
        End If

    End Sub

    ''' <summary>
    ''' Overwrites any existing file. The writer is opened before Try, so a failure to open reaches
    ''' the caller, while a failure during writing still closes the file. The version line goes
    ''' first because ReadShortCutKeysFile reads its first line as the version.
    ''' </summary>
    Sub WriteShortCutKeysFile(ByVal tmpShortCutKeysFilePath As String, _
                ByVal tmpShortCutKeysArray(,) As Keys)

        Dim sw As System.IO.StreamWriter = Nothing
        sw = New System.IO.StreamWriter(tmpShortCutKeysFilePath, False, _
                cAlbum1.GetPhotomasEncoding(tmpShortCutKeysFilePath, cAlbum1.EnumFileReadOrSave.MM_FileSave))
        Try
            sw.WriteLine(mFileSave.NewVersion)
            mSettingFileReadAndWrite.WriteShortCutKeys(sw, tmpShortCutKeysArray)
        Finally
            sw.Close()
        End Try


    End Sub

End Module
End Namespace

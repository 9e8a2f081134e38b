' Loads registered words from a file the user picks into the form's editing copies
' (emRegWordArray, emRegWordGroupName, emFlagGroupListShow), then redraws the tabs with
' SetRegWordText. btnRead_Click chooses the reader by extension: .csv goes to ReadRegWordByCSV and
' .tan to ReadRegWordByTan. ReadRegWordByTan loads every line after the header and version into
' the shared buffer cDrawPicture.m_strData, checks the header, and either passes the buffer to
' ReadRegWord or fills the old fixed layout itself. The buffer is cleared on every exit, and on
' each failure path focus returns to the edit box of the tab that was selected.
Option Strict Off
Option Explicit On

Imports System.IO

Namespace FreePhotomasterPro.NET
Partial Public Class frmRegWord

    ''' <summary>
    ''' 登録語をファイル（cmdSave_Click で保存した .csv / .tan）から読み込み、編集中の単語
    ''' （emRegWordArray / emRegWordGroupName / emFlagGroupListShow）を置き換えて表示する。
    ''' OK を押すまで登録語（RegWordArray）は変わらない。
    ''' </summary>
    Private Sub btnRead_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim strFilePath As String
        ' Read before the dialog opens, so every exit path can return focus to the same tab's edit
        ' box.
        Dim tabIndex As Integer = SSTab1.SelectedIndex

        Try
            Using dlg As New OpenFileDialog
                With dlg
                    .InitialDirectory = mFileSave.m_RegWordFolderPath
                    .FileName = mFileSave.m_RegWordFileName
                    .Filter = "csvファイル(*.csv)|*.csv|tanファイル(*.tan)|*.tan"
                    .DefaultExt = ".csv"
                    .FilterIndex = 1
                    .Title = "登録語読込"
                    .CheckFileExists = True
                    .CheckPathExists = True
                    .RestoreDirectory = True
                End With
                If dlg.ShowDialog() <> Windows.Forms.DialogResult.OK Then
                    EditBox(IndexNum, tabIndex).Select()
                    Exit Sub
                End If
                strFilePath = dlg.FileName
            End Using
            ' Lets pending messages run, so the form repaints where the dialog stood before the
            ' file is read.
            Application.DoEvents()

            Dim strExt As String = IO.Path.GetExtension(strFilePath).ToLower
            If strExt = ".csv" Then
                If ReadRegWordByCSV(strFilePath, emRegWordArray, emRegWordGroupName, emFlagGroupListShow) = False Then
                    EditBox(IndexNum, tabIndex).Select()
                    Exit Sub
                End If
            ElseIf strExt = ".tan" Then
                If ReadRegWordByTan(strFilePath) = False Then
                    MessageBox.Show("このファイルは、読込みできません。", "登録語読込", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    EditBox(IndexNum, tabIndex).Select()
                    Exit Sub
                End If
            Else
                MessageBox.Show("ファイルタイプが違います。" & vbCrLf & "正しいファイル名を指定して下さい。", "登録語読込", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                EditBox(IndexNum, tabIndex).Select()
                Exit Sub
            End If

            ' Stored only after a successful read, so the next dialog opens at this file; a failed
            ' or rejected file keeps the old location.
            mFileSave.m_RegWordFolderPath = cDrawPicture.GetParentFolderPath(strFilePath)
            mFileSave.m_RegWordFileName = IO.Path.GetFileName(strFilePath)

            '作成済みのタブに読み込んだ単語を出す
            SetRegWordText()
            EditBox(IndexNum, tabIndex).Select()

        Catch ex As Exception
            MessageBox.Show(ex.Message, "登録語読込エラー", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    ''' <summary>
    ''' .tan 形式（1行目が種類、2行目がバージョン、以降が WriteRegWord の本体）を読む。
    ''' 既定の登録語ファイルを読む RegWordInitialSetting と同じ読み方。
    ''' </summary>
    Private Function ReadRegWordByTan(ByVal strFilePath As String) As Boolean
        Dim strLine As String = String.Empty
        ' The version comes from the file's second line; a file without one is rejected before
        ' anything is read.
        Dim VerName As String = cDrawPicture.GetSettingFileVersion(strFilePath, 2)
        Dim n As Integer = 0
        If VerName = String.Empty Then Return False
        Try
            ' Files that pass this version check are read with the encoding GetPhotomasEncoding
            ' chooses; the others are read through the legacy file functions.
            If mFileSave.IsVersionNameOver(VerName, "ProVer3.01.04", String.Empty) Then
                Using sr As New StreamReader(strFilePath, cAlbum1.GetPhotomasEncoding(strFilePath, cAlbum1.EnumFileReadOrSave.MM_FileRead))
                    strLine = sr.ReadLine()
                    VerName = sr.ReadLine()
                    Do While sr.Peek > -1
                        n = n + 1
                        ' n is raised before the ReDim, so data starts at index 1 and slot 0 stays
                        ' empty; the readers below rely on this (ReadRegWord is given 1, and the
                        ' old layout starts k at 1).
                        ReDim Preserve cDrawPicture.m_strData(n)
                        cDrawPicture.m_strData(n) = sr.ReadLine()
                    Loop
                End Using
            Else
                Dim iFreeFile As Integer = FreeFile()
                FileOpen(iFreeFile, strFilePath, OpenMode.Input)
                Try
                    Input(iFreeFile, strLine)
                    Input(iFreeFile, VerName)
                    Do Until EOF(iFreeFile)
                        n = n + 1
                        ReDim Preserve cDrawPicture.m_strData(n)
                        cDrawPicture.m_strData(n) = LineInput(iFreeFile)
                    Loop
                Finally
                    FileClose(iFreeFile)
                End Try
            End If

            Dim objectType As String
            ' The expected header depends on the version: the two strings differ only in how the
            ' Roman numeral II is written.
            If mFileSave.IsVersionNameOver(VerName, "ProVer3.01.37", String.Empty) Then
                objectType = "フォトマスターII登録語"
            Else
                objectType = "フォトマスターⅡ登録語"
            End If
            If strLine <> objectType Then Return False

            If mFileSave.IsVersionNameOver(VerName, "ProVer2.03.10", String.Empty) Then
                ReadRegWord(VerName, 1, emRegWordArray, emRegWordGroupName, emFlagGroupListShow)
            Else
                '旧形式：3グループ×15語を列ごとに
                Dim k As Integer = 1
                ' The words are filled column by column: k 1–15 fill group 0, 16–30 group 1 and
                ' 31–45 group 2, so k = 16 lands at (1, 1). A file with fewer data lines raises an
                ' error, and the Catch returns False.
                For j As Integer = 0 To 2
                    For i As Integer = 1 To 15
                        emRegWordArray(i, j) = cDrawPicture.m_strData(k)
                        k = k + 1
                    Next
                Next
            End If
            Return True
        Catch
            Return False
        Finally
            ' Runs on every return, including the early False for a wrong header, so the shared
            ' buffer is never left filled.
            cDrawPicture.m_strData = Nothing
        End Try
    End Function

End Class
End Namespace
